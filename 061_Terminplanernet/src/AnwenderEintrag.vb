''' <summary>
''' Plain data holder carrying one user name in a settable property.
''' </summary>
Public Class AnwenderEintrag
    Public Property Name As String
End Class
