' Extends User with a selection flag whose setter raises the "IsSelected" notification on every
' set, even when unchanged.
Imports brinoFen.Entities
Imports System

Public Class TerminPlanUser
    Inherits User
    Private _isSelected As Boolean


    Public Property IsSelected() As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)
            _isSelected = value
            OnPropertyChanged("IsSelected")
        End Set
    End Property
End Class
