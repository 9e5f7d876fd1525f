Imports System.ComponentModel

Namespace Common
''' <summary>
''' Base for bindable view models: subclasses call OnPropertyChanged with a property name to notify
''' WPF bindings through INotifyPropertyChanged.
''' </summary>
Public MustInherit Class BindableBase

    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Returns the dispatcher of the calling thread, creating one if that thread has none.
    ''' </summary>
    Public ReadOnly Property DispatcherObject As System.Windows.Threading.Dispatcher
        Get
            Return System.Windows.Threading.Dispatcher.CurrentDispatcher
        End Get
    End Property

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class

End Namespace
