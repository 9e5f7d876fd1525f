Imports MySql.Data.MySqlClient

Partial Public Class altatecClass
    ''' <summary>
    ''' The fixed date of a service case (tkb.FestGeplantTerminiertDatum) as text; "" when it has none.
    ''' </summary>
    Public Shared Function getFestGeplantTerminiertDatum(ByVal sServicefallNummer As String) As String
        Try
            Using con As New MySqlConnection(DB_ConnString)
                con.Open()
                Using cmd As New MySqlCommand("SELECT FestGeplantTerminiertDatum FROM tkb WHERE Nummer = @nr;", con)
                    cmd.Parameters.AddWithValue("@nr", Val(sServicefallNummer))
                    Dim wert = cmd.ExecuteScalar()
                    If wert Is Nothing OrElse IsDBNull(wert) Then Return ""
                    Return CStr(wert)
                End Using
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "getFestGeplantTerminiertDatum", "")
            Return ""
        End Try
    End Function
End Class
