' Looks up an e-mail autotext in the wordautotexte table by its short code and returns the stored
' text, or an empty string when nothing matches.
Imports brinoFen
Imports MySql.Data.MySqlClient

Namespace altatec.Database
    Public Class AutoText

        Public Shared Function getAutoTex(ByVal shortcut As String) As String
            ' All ## markers are stripped and the rest escaped, so "##Gruss##" searches KurzText
            ' 'Gruss' among rows with KZ 'EAT'.
            Dim SQL As String = "SELECT * FROM `wordautotexte` WHERE " &
                                "KZ='EAT' AND " &
                                String.Format("KurzText='{0}';", MySqlHelper.EscapeString(shortcut.Replace("##", "")))
            Dim errMSG As String = ""
            Using dt As DataTable = altatecClass.getDataTable(SQL, errMSG, "")

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    ' With several matches the first returned row wins.
                    Return dt.Rows(0)("Text").ToString

                End If
            End Using

            Return ""
        End Function

    End Class
End Namespace
