''' <summary>
''' Holds a company's name and email address as two settable strings.
''' </summary>
Public Class company
    Public Property companyName As String
    Public Property email As String
End Class
