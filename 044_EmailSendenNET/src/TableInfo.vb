' Maps each column of a MySQL table, taken from SHOW COLUMNS, to the number in its type's
' parentheses.
Imports brinoFen.altatecClass
Imports System.Text.RegularExpressions
Public Class TableInfo
    Public Shared Function GetColumnLengths(tableName As String) As Dictionary(Of String, Integer)
        Dim retVal As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        ' The name goes straight into the SQL text, so only letters, digits, _, $ and . pass.
        ' Otherwise an empty map is returned.
        If String.IsNullOrEmpty(tableName) OrElse Not Regex.IsMatch(tableName, "^[A-Za-z0-9_$.]+$") Then Return retVal
        Dim q As String = String.Format("SHOW COLUMNS FROM {0};", tableName)
        Dim s As String = ""
        Using dt As DataTable = getDataTable(q, s, "")
            For x As Integer = 0 To dt.Rows.Count - 1
                Dim typeDef As String = CStr(dt.Rows(x)("Type"))
                Dim open As Integer = typeDef.IndexOf("(")
                If open <> -1 Then
                    ' varchar(255) yields 255, while decimal(10,2) yields 10,2, which TryParse
                    ' rejects, so that column is skipped.
                    Dim typeLength As String = typeDef.Substring(open + 1, (typeDef.IndexOf(")") - open - 1))
                    Dim fieldName As String = CStr(dt.Rows(x)("Field"))
                    Dim length As Integer
                    If Integer.TryParse(typeLength, length) Then retVal.Add(fieldName, length)
                End If
            Next
        End Using
        Return retVal
    End Function
End Class
