Imports System

Namespace Common
''' <summary>
''' Immutable pair of a command's sender and a typed argument, both fixed by the constructor because
''' the setters are private.
''' </summary>
Public Class CommandArgs(Of T)
    Private _argObj As T
    Public Property ArgObj As T
        Get
            Return _argObj
        End Get
        Private Set(value As T)
            _argObj = value
        End Set
    End Property
    Private _sender As Object = Nothing
    Public Property Sender As Object
        Get
            Return _sender
        End Get
        Private Set(value As Object)
            _sender = value
        End Set
    End Property

    Public Sub New(__sender As Object, arg As T)
        Me.Sender = __sender
        Me.ArgObj = arg
    End Sub

End Class
End Namespace
