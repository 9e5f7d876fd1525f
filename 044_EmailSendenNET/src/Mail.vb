' Carries one mail's recipients, content, attachments and metadata as plain properties. Only
' Username and ProfileName add logic, and each falls back to a default when left null or empty.
Imports brinoFen.altatecClass
Public Class Mail

    Private _Username As String
    Private _ProfileName As String

#Region "Public Properties"
    Public Property MailType() As MailType
    Public Property CorrespondenceNumber() As Long
    Public Property MailTo() As String
    Public Property MailCc() As String
    Public Property MailBcc() As String
    Public Property Subject() As String
    Public Property PlainText() As String
    Public Property HTML() As String
    Public Property Files() As String
    Public Property Prio() As String
    Public Property ReadReply() As Boolean
    Public Property From As String
    Public Property Attachment As String
    Public Property PermissionLevel As Integer
    Public Property SendFromThisClient As Boolean
    Public Property ProjectNumber As Integer
    Public Property Username As String
        Get
            ' IIf evaluates both branches, so the shared Username is read even when _Username is
            ' set. Assigning an empty string restores the fallback.
            Return IIf(String.IsNullOrEmpty(_Username), brinoFen.altatecClass.Username, _Username)
        End Get
        Set(value As String)
            _Username = value
        End Set
    End Property
    Public Property CorrespondenceName As String
    Public Property CreationDate As String
    Public Property IsDraft As Boolean
#End Region

    Public Property ProfileName As String
        Get
            ' Returns Standardprofil until a non-empty name is assigned.
            Return IIf(String.IsNullOrEmpty(_ProfileName), "Standardprofil", _ProfileName)
        End Get
        Set(value As String)
            _ProfileName = value
        End Set
    End Property

#Region "Constructor"
    ''' <summary>
    ''' Sets PermissionLevel to 2 and Notes to an empty string, while the parameterless constructor
    ''' leaves them at 0 and Nothing.
    ''' </summary>
    Public Sub New(mailType As MailType)
        Me.MailType = mailType
        Me.PermissionLevel = 2
        Me.Notes = ""
    End Sub

    Public Sub New()

    End Sub
#End Region

    Public Property Notes As String

End Class
