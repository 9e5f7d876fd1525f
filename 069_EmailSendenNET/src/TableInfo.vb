Imports brinoFen
Public Class TableInfo

    ''' <summary>
    ''' Gibt die Max Länge der Spalten einer Tabelle zurück
    ''' </summary>
    ''' <param name="tableName">Name der Datenbank Tabelle</param>
    ''' <returns>Dictionary mit den Spaltennamen und ihrer Größe, kann auch leer sein</returns>
    Public Shared Function GetColumnLengths(tableName As String) As Dictionary(Of String, Integer)
        Dim _result As New Dictionary(Of String, Integer)

        Dim SQL As String = String.Format("SHOW COLUMNS FROM {0};", tableName)
        Dim errMSG As String = ""
        Using dt As DataTable = altatecClass.getDataTable(SQL, errMSG, "")
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim type As String = dt.Rows(i)("Type")
                ' Only types with a parenthesised size are kept, e.g. varchar(50) yields 50; types
                ' such as text or date are skipped.
                Dim index As Integer = type.IndexOf("(")
                If index <> -1 Then
                    Dim lcounter As String = type.Substring(index + 1, type.IndexOf(")") - index - 1)
                    Dim name As String = dt.Rows(i)("Field")
                    ' Add throws on a repeated key, which relies on SHOW COLUMNS listing each
                    ' field once.
                    Dim length As Integer
                    If Integer.TryParse(lcounter, length) Then _result.Add(name, length)
                End If
            Next
        End Using

        Return _result
    End Function

End Class
