' Bindable record for one resubmission entry, listed in ResubmissionLiveTile. Only Subject and
' Message raise PropertyChanged when set. Nummer and From are plain auto-properties, so a bound
' view does not update if they change after binding.
Imports System.ComponentModel

Public Class Resubmission
    Implements INotifyPropertyChanged

#Region "PropertyChangedEvent"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Properties"
    Public Property Nummer As String

    Private _Subject As String
    Public Property Subject As String
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
            NotifyPropertyChanged("Subject")
        End Set
    End Property

    Public Property From As String

    Private _Message As String
    Public Property Message As String
        Get
            Return _Message
        End Get
        Set(value As String)
            _Message = value
            NotifyPropertyChanged("Message")
        End Set
    End Property

#End Region

#Region "NotifyPropertyChanged"
    ''' <summary>
    ''' Callers pass the property name as a literal, so renaming a property also means changing that
    ''' string.
    ''' </summary>
    Private Sub NotifyPropertyChanged(info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
#End Region

End Class
