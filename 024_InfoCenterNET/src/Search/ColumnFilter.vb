' Holds one database column together with a filter expression text; both are plain properties with
' no checks or change notifications.
Imports brinoFen.Database

Namespace Search
Public Class ColumnFilter
    Public Sub New(ByVal newColumn As ColumnInfo)
        ' A null column leaves Column as Nothing.
        If newColumn Is Nothing Then Exit Sub

        Me.Column = newColumn
    End Sub

    Public Property Column() As ColumnInfo
        Get
            Return _column
        End Get
        Set(ByVal value As ColumnInfo)
            _column = value
        End Set
    End Property

    Public Property Expression() As String
        Get
            Return _expression
        End Get
        Set(ByVal value As String)
            _expression = value
        End Set
    End Property

    Private _column As ColumnInfo
    Private _expression As String
End Class
End Namespace
