''' <summary>
''' Ignores its guid argument; Check always returns False, and Terminate does nothing.
''' </summary>
Public Class Singleton
    Public Sub New(guid As String)

    End Sub

    Public Function Check() As Boolean
        Return False
    End Function

    Public Sub Terminate()

    End Sub
End Class
