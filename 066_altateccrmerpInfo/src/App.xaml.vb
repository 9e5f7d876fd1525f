''' <summary>
''' Empty application class; it declares no members or event handlers of its own.
''' </summary>
Public Class Application

End Class
