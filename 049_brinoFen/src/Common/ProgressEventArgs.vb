' Event data holding an integer progress value and, optionally, the object that reported it; the
' value is stored as given, with no range check.
Namespace Common
    Public Class ProgressEventArgs
        Inherits EventArgs
        Public ReadOnly Property Sender As Object
            Get
                Return _sender
            End Get
        End Property
        Private _sender As Object

        Public ReadOnly Property Progress As Integer
            Get
                Return _process
            End Get
        End Property
        Private _process As Integer

        Public Sub New(__sender As Object, __progress As Integer)
            _sender = __sender
            _process = __progress
        End Sub

        ''' <summary>
        ''' Leaves Sender as Nothing.
        ''' </summary>
        Public Sub New(__progress As Integer)
            _process = __progress
        End Sub
    End Class
End Namespace
