' Keeps one shared OneItemSelected flag that the whole application reads through Instance, and
' raises PropertyChanged so bindings stay in sync. Writing the public _oneItemSelected field
' directly raises no notification; only the property setter does.
Imports System.ComponentModel

Public Class EmailSingleton
    Implements INotifyPropertyChanged

#Region "Fields"

    Public _oneItemSelected As Boolean = False

#End Region 'Fields

#Region "Events"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
#End Region 'Events
#Region "Properties"

    Private Shared _instance As New EmailSingleton
    Public Shared ReadOnly Property Instance As EmailSingleton
        Get
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Private, so Instance is the only way to get an object.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Property OneItemSelected As Boolean
        Get
            Return _oneItemSelected
        End Get
        Set(value As Boolean)
            _oneItemSelected = value
            ' Raised on every assignment, even when the value does not change.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("OneItemSelected"))
        End Set
    End Property

#End Region 'Properties

End Class
