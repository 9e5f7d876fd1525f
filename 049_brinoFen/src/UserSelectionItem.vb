''' <summary>
''' One user in the user combo boxes of WiedervorlagenErstellFenster: the picture and the user name
''' (s_user.Username) that the item templates bind to.
''' </summary>
Partial Public Class UserSelectionItem
    Public Property Bild As Media.ImageSource
    Public Property Name As String
End Class
