' Carries status and error text from any part of the program to whatever subscribes to the shared
' messenger. RegisterMessage raises MessageSubmitted with a GUIMessageEventArgs that holds the
' sender and the text. The exception overload walks the InnerException chain, raising one message
' per exception and writing each message and stack trace to altatecClass.LogFile when that is set.
' Instance also holds an observable string collection that Clear empties, but RegisterMessage
' never adds to it.
Imports System.Collections.ObjectModel


Public Class GUIMessageEventArgs
    Inherits EventArgs

    Private _sender As Object
    ReadOnly Property Sender As Object
        Get
            Return _sender
        End Get
    End Property

    Private _message As String
    ReadOnly Property Message As String
        Get
            Return _message
        End Get
    End Property

    Public Sub New(__sender As Object, __message As String)
        _sender = __sender
        _message = __message
    End Sub

End Class
Public NotInheritable Class GUIMessenger


#Region "singleton"
    ''' <summary>
    ''' Created once when the type initializes; with the private constructor this field is the only
    ''' way to reach a GUIMessenger.
    ''' </summary>
    Public Shared Instance As New GUIMessenger

    Private _messages As New ObservableCollection(Of String)
    Property Messages As ObservableCollection(Of String)
        Get
            Return _messages
        End Get
        Private Set(value As ObservableCollection(Of String))
            _messages = value
        End Set
    End Property

    Private Sub New()
    End Sub

    Public Sub Clear()
        If _messages IsNot Nothing Then
            _messages.Clear()
        End If
    End Sub
#End Region


#Region "Event"
    Public Delegate Sub MessageSubmittedEventHandler(eventargs As GUIMessageEventArgs)
    Public Event MessageSubmitted As MessageSubmittedEventHandler

    Public Sub RegisterMessage(sender As Object, message As String)
        ' With no handler attached, RaiseEvent does nothing and the message is lost.
        RaiseEvent MessageSubmitted(New GUIMessageEventArgs(sender, message))
    End Sub

    Public Sub RegisterMessage(sender As Object, ex As Exception)
        ' Raised through Instance, so handlers on the shared object receive it; each inner message
        ' is then sent with the messenger itself as sender rather than the caller.
        Instance.RegisterMessage(sender, "Fehler.")
        Dim msgException As Exception = ex
        ' A chain A wrapping B wrapping C with distinct messages yields "Fehler.", then A, B and
        ' C; a Nothing ex yields only "Fehler.".
        While msgException IsNot Nothing
            Instance.RegisterMessage(Me, "" & msgException.Message & "")
            Try
                If altatecClass.LogFile IsNot Nothing Then
                    altatecClass.LogFile.AddEntry(msgException.Message)
                    If String.IsNullOrEmpty(msgException.StackTrace) = False Then
                        altatecClass.LogFile.AddEntry(msgException.StackTrace)
                    End If
                End If

            Catch exs As Exception
                'Fehler beim loggen, ignorieren
            End Try
            ' Stops when the inner exception repeats both the outer message and HResult, so wrapped
            ' duplicates are not shown twice.
            If msgException.InnerException IsNot Nothing AndAlso _
                (msgException.Message = msgException.InnerException.Message AndAlso msgException.HResult = msgException.InnerException.HResult) Then
                Exit While
            End If
            msgException = msgException.InnerException
        End While

    End Sub

#End Region

End Class
