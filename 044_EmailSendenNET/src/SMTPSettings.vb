' Groups the mail address, server, password, user and computer for an SMTP connection.
Imports brinoFen.altatecClass
Public Class SMTPSettings
#Region "Public Properties"
    Public Property Mail() As String
    Public Property Server() As String
    Public Property Password() As String
    Public Property User() As String
    Public Property Computer() As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Fills all five properties at once without checking them, and they stay writable afterwards.
    ''' </summary>
    Public Sub New(ByVal mail As String, ByVal server As String, ByVal password As String, ByVal user As String, ByVal computer As String)
        Me.Mail = mail
        Me.Server = server
        Me.Password = password
        Me.User = user
        Me.Computer = computer
    End Sub
#End Region
End Class
