Public Class SMTPSettings

	Public Property Mail As String
	Public Property Server As String
	Public Property Password As String
	Public Property User As String
	Public Property Computer As String

	''' <summary>
	''' There is no parameterless constructor, so all five values must be supplied together.
	''' </summary>
	Sub New(mail As String, server As String, password As String, user As String, computer As String)
		Me.Mail = mail
		Me.Server = server
		Me.Password = password
		Me.User = user
		Me.Computer = computer
	End Sub
End Class
