' Returns the Text of the first wordautotexte row with KZ 'EAT' whose KurzText matches the
' shortcut, or an empty string when no row matches.
Imports brinoFen

Namespace altatec.Database
Public Class AutoText
    Public Shared Function getAutoTex(ByVal shortcut As String) As String
        Dim sql As String = ""

        sql = "SELECT * FROM `wordautotexte` WHERE "
        sql &= "KZ='EAT' AND "
        ' Every "##" is removed, so "##ABC" is queried as 'ABC'; backslashes and single quotes are
        ' doubled for the string literal.
        sql &= String.Format("KurzText='{0}';", shortcut.Replace("##", "").Replace("\", "\\").Replace("'", "''"))

        Dim strError As String = ""
        Using dt = altatecClass.getDataTable(sql, strError, "")
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt(0)("Text").ToString
            End If
        End Using

        Return ""
    End Function

End Class
End Namespace
