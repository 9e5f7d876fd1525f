''' <summary>
''' Declares the video class, which has no members or handlers.
''' </summary>
Public Class video
End Class
