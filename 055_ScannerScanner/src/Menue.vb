''' <summary>
''' Plain data item held in lbSource2; its auto-properties never raise change notifications.
''' </summary>
Public Class Menue
    Inherits ViewModelBase

    Public Property Name As String
    Public Property Beschreibung As String
    Public Property Beschreibung2 As String
    Public Property Bild As String

End Class
