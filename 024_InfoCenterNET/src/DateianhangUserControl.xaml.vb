''' <summary>
''' Declares no members or handlers; the class body adds no behavior in code.
''' </summary>
Public Class DateianhangUserControl

End Class
