''' <summary>
''' Window class with no code-behind members of its own.
''' </summary>
Public Class PasswordGeneratorWindow

End Class
