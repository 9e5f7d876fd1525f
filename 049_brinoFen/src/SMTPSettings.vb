''' <summary>
''' Holds a mail address, server, password, user and computer name as five auto-properties. All five
''' are filled by one constructor call and can still be set afterwards.
''' </summary>
Public Class SMTPSettings
    Public Property Mail As String
    Public Property Server As String
    Public Property Password As String
    Public Property User As String
    Public Property Computer As String

    Public Sub New(ByVal mail As String, ByVal server As String, ByVal password As String, ByVal user As String, ByVal computer As String)
        Me.Mail = mail
        Me.Server = server
        Me.Password = password
        Me.User = user
        Me.Computer = computer
    End Sub
End Class
