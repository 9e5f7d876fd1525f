''' <summary>
''' Holds two strings: an output text and an error text.
''' </summary>
Public Class StandardOutput

    Public Property Output As String
    Public Property [Error] As String

End Class
