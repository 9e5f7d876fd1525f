''' <summary>
''' Identifies one of two mail back ends by fixed integer codes that are not consecutive.
''' </summary>
Public Enum MailType As Integer
    Outlook = 2
    AltatecMail = 9
End Enum
