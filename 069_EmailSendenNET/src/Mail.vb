Imports brinoFen

Public Class Mail
	Public Property MailType As MailType
	Public Property CorrespondenceNumber As Long


	Public Property MailTo As String
	Public Property MailCc As String
	Public Property MailBcc As String
	Public Property Subject As String
	Public Property PlainText As String
	Public Property HTML As String
	Public Property Files As String
	Public Property Prio As String
	Public Property ReadReply As Boolean

	Public Property From As String
	Public Property Attachment As String
	Public Property PermissionLevel As Integer
	Public Property SendFromThisClient As Boolean
	Public Property ProjectNumber As String
	Private _Username As String
	Public Property Username As String
		Get
			' Falls back to altatecClass.Username when unset or empty. IIf evaluates both
			' branches, so altatecClass.Username is read on every get.
			Return IIf(String.IsNullOrEmpty(_Username), altatecClass.Username, _Username)
		End Get
		Set(value As String)
			_Username = value
		End Set
	End Property
	Public Property CorrespondenceName As String
	Public Property CreationDate As String
	Public Property IsDraft As Boolean
	Private _ProfileName As String
	Public Property ProfileName As String
		Get
			' An empty or unset name reads as "Standardprofil".
			Return IIf(String.IsNullOrEmpty(_ProfileName), "Standardprofil", _ProfileName)
		End Get
		Set(value As String)
			_ProfileName = value
		End Set
	End Property
	Public Property Notes As String

	Sub New(mailType As MailType)
		Me.MailType = mailType
		Me.PermissionLevel = 2
		Me.Notes = ""
	End Sub

	''' <summary>
	''' Leaves MailType at its default, PermissionLevel at 0 and Notes as Nothing, unlike the
	''' typed constructor.
	''' </summary>
	Sub New()

	End Sub
End Class
