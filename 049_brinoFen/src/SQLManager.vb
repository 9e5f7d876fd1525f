' Collects column values for one table row and writes them as an insert or update through
' MakeInsertString or MakeUpdateString and SQLExecute. Each Data entry is data type, column name
' and value joined by Chr(7), kept in the order added. Execute picks the statement by Mode, using
' Table and, for updates, ColumnID and ColumnIDValue. A Mode other than Insert or Update does
' nothing.
Imports brinoFen.altatecClass

Public Class SQLManager

    Public Property Data As List(Of String)
    Public Property Mode As ExecutionMode
    Public Property Table As String
    Public Property ColumnID As String
    Public Property ColumnIDValue As String

    Public Sub New()
        Data = New List(Of String)
    End Sub

    ''' <summary>
    ''' Datentyp, Spalte, Wert
    ''' </summary>
    Public Sub Add(dataType As String, columnName As String, value As String)
        Data.Add(dataType & Chr(7) & columnName & Chr(7) & value)
    End Sub

    ''' <summary>
    ''' Datentyp, Spalte, Wert
    ''' </summary>
    Public Sub AddT(dataType As SQLDataType, columnName As String, value As String)
        Add(dataType.GetDescription, columnName, value)
    End Sub

    Public Sub Insert(table As String)
        SQLExecute(MakeInsertString(table, Data.ToArray), "", False)
    End Sub

    Public Sub Update(table As String, columnID As String, columnIDValue As String)
        SQLExecute(MakeUpdateString(table, Data.ToArray, columnID, columnIDValue), "", False)
    End Sub

    Public Sub Execute()

        If Mode = ExecutionMode.Insert Then
            Insert(Table)

        ElseIf Mode = ExecutionMode.Update Then
            Update(Table, ColumnID, ColumnIDValue)

        End If

    End Sub

End Class
