Partial Public Class altatecClass
    ''' <summary>
    ''' Length of the text the last Autotext call inserted (EmailSenden.NET puts the caret behind it).
    ''' </summary>
    Public Shared AutotextLaenge As Integer = 0
End Class
