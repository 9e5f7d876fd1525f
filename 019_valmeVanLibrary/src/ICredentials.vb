''' <summary>
''' Exposes a single Password string that callers can both read and set.
''' </summary>
Public Interface ICredentials
	Property Password As String
End Interface
