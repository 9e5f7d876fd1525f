' Carries a sender and a text message as event data, and passes a string notification on to a list
' of registered subscribers. MessageNotificator implements the same INotifyable(Of String)
' contract it forwards to, so one notificator can be registered as a subscriber of another.
Option Explicit

Imports System.ComponentModel
Imports System.Windows.Threading

Namespace Common

    Public Class MessageEventArgs
        Inherits EventArgs

        Public ReadOnly Property Sender As Object
            Get
                Return _sender
            End Get
        End Property

        Private _sender As Object

        Public ReadOnly Property Message As String
            Get
                Return _message
            End Get
        End Property

        Private _message As String

        Public Sub New(__sender As Object, __message As String)
            _sender = __sender
            _message = __message
        End Sub

    End Class

    Public Class MessageNotificator(Of T As INotifyable(Of String))
        Inherits BindableBase
        Implements INotifyable(Of String)

        Private Property Subscribers As IList(Of T)

        Public Sub New()
            Subscribers = New List(Of T)
        End Sub

        Public Sub Notify(args As String) Implements INotifyable(Of String).Notify

            ' Subscribers are notified in registration order. If a subscriber registers or
            ' unregisters from inside its own Notify, the list changes during enumeration, and
            ' List(Of T) rejects that with an InvalidOperationException.
            For Each [sub] As T In Subscribers
                [sub].Notify(args)
            Next

        End Sub

        ''' <summary>
        ''' There is no duplicate check, so a subscriber registered twice is notified twice per
        ''' call, and one Unregister removes only one of the copies.
        ''' </summary>
        Public Sub Register(subscriber As T)
            Subscribers.Add(subscriber)
        End Sub

        Public Sub Unregister(subscriber As T)
            If Subscribers.Contains(subscriber) Then
                Subscribers.Remove(subscriber)
            End If
        End Sub
    End Class

End Namespace
