Imports System.ComponentModel

''' <summary>
''' Shared data for the ComCenter live tile.
''' </summary>
Public Class ComCenterLiveTile
    Implements INotifyPropertyChanged

#Region "PropertyChangedEvent"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Properties"
    ''' <summary>
    ''' Computed on each read; e.g. 3 unread messages gives "Neue Nachrichten: 3".
    ''' </summary>
    Public ReadOnly Property UnreadMessagesText() As String
        Get
            Return String.Format("Neue Nachrichten: {0}", UnreadMessages)
        End Get
    End Property

    Private _UnreadMessages As Integer
    Public Property UnreadMessages() As Integer
        Get
            Return _UnreadMessages
        End Get
        Set(value As Integer)
            _UnreadMessages = value
            NotifyPropertyChanged("UnreadMessages")
        End Set
    End Property

    ''' <summary>
    ''' These properties raise no change notification, so bindings only see their values at bind
    ''' time.
    ''' </summary>
    Public Property Subject As String
    Public Property From As String
    Public Property Message As String

#End Region

#Region "NotifyPropertyChanged"
    Private Sub NotifyPropertyChanged(info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
#End Region

End Class
