''' <summary>
''' Declares the Video2 class with no members of its own.
''' </summary>
Public Class Video2
End Class
