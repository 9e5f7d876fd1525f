''' <summary>
''' Tells whether a message is newly written, a reply or a forward.
''' </summary>
Public Enum MailAction As Integer
    [New] = 0
    Response = 1
    Forwarding = 2
End Enum
