' Bindable state for the resubmission live tile, shared through StaticDataContext.Resubmission: a
' Count and an observable list of Resubmission items. Count is stored on its own and is not
' computed from the list, so the two only match if whoever fills the list also sets Count.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Public Class ResubmissionLiveTile
    Implements INotifyPropertyChanged

#Region "PropertyChangedEvent"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Properties"
    Private _Count As Integer
    Public Property Count() As Integer
        Get
            Return _Count
        End Get
        Set(value As Integer)
            _Count = value
            NotifyPropertyChanged("Count")
        End Set
    End Property

    Private _Resubmissions As ObservableCollection(Of Resubmission)
    Public Property Resubmissions() As ObservableCollection(Of Resubmission)
        Get
            ' The list is created on first read, so bindings never get Nothing; this lazy creation
            ' raises no PropertyChanged.
            If _Resubmissions Is Nothing Then
                _Resubmissions = New ObservableCollection(Of Resubmission)
            End If
            Return _Resubmissions
        End Get
        Set(value As ObservableCollection(Of Resubmission))
            _Resubmissions = value
            NotifyPropertyChanged("Resubmissions")
        End Set
    End Property


#End Region

#Region "NotifyPropertyChanged"
    Private Sub NotifyPropertyChanged(info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
#End Region

End Class
