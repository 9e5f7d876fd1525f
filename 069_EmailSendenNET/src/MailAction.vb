''' <summary>
''' EmailAktion
''' </summary>
Public Enum MailAction
	''' <summary>
	''' New is bracketed because it is a Visual Basic keyword.
	''' </summary>
	[New] = 0
	Response = 1
	Forwarding = 2
End Enum

''' <summary>
''' EmailType
''' </summary>
Public Enum MailType
	Outlook = 2
	AltatecMail = 9
End Enum
