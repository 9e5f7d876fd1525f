' Holds a single plain string property, FEWAArt, on a DependencyObject, without registering any
' dependency property.
Imports System.Windows

Public Class DependencyObjectValidation
    Inherits DependencyObject

#Region "Properties"
    Private _fewaart As String
#End Region

#Region "Getter & Setter"
    Public Property FEWAArt As String
        Get
            Return _fewaart
        End Get
        Set(value As String)
            _fewaart = value
        End Set
    End Property
#End Region

End Class
