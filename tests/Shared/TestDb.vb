Imports MySql.Data.MySqlClient

''' <summary>
''' Rows for the tests through the connection that altatecClass reads from the settings (db/settings.sh):
''' the values go in as the parameters @p0, @p1, … of the SQL text.
''' </summary>
Friend Module TestDb

    ''' <summary>This machine's database in the ALTATEC settings, under the ini's number (e.g. "_T025") where one is given.</summary>
    Friend Sub Einstellungen(Optional ByVal DBNummer As String = "")
        For Each setting In {({"ODBCSERVER", "127.0.0.1"}), ({"ODBCPORT", "3306"}), ({"ODBCDBName", "ALTATEC"}), ({"ODBCUser", "altatec"}), ({"ODBCKennwort", ""})}
            SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", setting(0) & DBNummer, setting(1))
        Next
    End Sub

    Private _geladen As Boolean

    ''' <summary>Loads the configuration as the programs do (StartLoadKonfig with the ini's number) from those settings, once a run.</summary>
    Friend Sub StartKonfig(ByVal DBNummer As String)
        If _geladen Then Return
        Einstellungen(DBNummer)
        Assert.True(brinoFen.altatecClass.StartLoadKonfig(DBNummer), "StartLoadKonfig")
        _geladen = True
    End Sub

    Private Function Befehl(ByVal con As MySqlConnection, ByVal text As String, ByVal werte() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(text, con)
        For i As Integer = 0 To werte.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, werte(i))
        Next
        Return cmd
    End Function

    Friend Sub Sql(ByVal text As String, ParamArray werte() As Object)
        Using con As New MySqlConnection(brinoFen.altatecClass.DB_ConnString)
            con.Open()
            Using cmd = Befehl(con, text, werte)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function ErsterWert(ByVal text As String, ParamArray werte() As Object) As Object
        Using con As New MySqlConnection(brinoFen.altatecClass.DB_ConnString)
            con.Open()
            Using cmd = Befehl(con, text, werte)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Function Tabelle(ByVal text As String, ParamArray werte() As Object) As DataTable
        Using con As New MySqlConnection(brinoFen.altatecClass.DB_ConnString)
            con.Open()
            Using cmd = Befehl(con, text, werte), rd = cmd.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(rd)
                Return dt
            End Using
        End Using
    End Function

End Module
