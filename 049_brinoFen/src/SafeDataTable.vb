' A DataTable whose two-argument indexer returns "" instead of throwing when there are no rows,
' the row index is out of range or the column is unknown. A present null cell still returns
' DBNull.Value.
Imports System.Data

Public Class SafeDataTable
    Inherits DataTable
    Public Sub New()
        MyBase.New
    End Sub

    Default Public Overloads ReadOnly Property Item(rowIndex As Integer, columnName As String) As Object
        Get
            If Me.Rows Is Nothing Then
                Return ""
            ElseIf Me.Rows.Count = 0 Then
                Return ""
            Else
                Try
                    Return DataTableExtensions.AsEnumerable(Me).ElementAtOrDefault(rowIndex)(columnName)
                Catch ex As Exception
                    Return ""
                End Try
            End If
        End Get
    End Property

    ''' <summary>
    ''' The row at rowIndex, for callers that read dt(i)("Spalte").
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(rowIndex As Integer) As DataRow
        Get
            ' Unlike the two-argument form, an out-of-range index throws here.
            Return Me.Rows(rowIndex)
        End Get
    End Property
End Class
