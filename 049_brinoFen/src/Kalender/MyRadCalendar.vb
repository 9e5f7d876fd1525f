' Extends the Telerik RadCalendar with its own SelectedDate value, typed as Object, which raises
' PropertyChanged every time it is set.
Imports Telerik.Windows.Controls

Namespace Kalender
Public Class MyRadCalendar
    Inherits RadCalendar
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property SelectedDate As Object
        Get
            Return _selectedDate
        End Get
        Set(value As Object)
            ' The value is stored untyped and the event fires even if the value has not changed.
            _selectedDate = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SelectedDate"))
        End Set
    End Property
    Private _selectedDate As Object
End Class
End Namespace
