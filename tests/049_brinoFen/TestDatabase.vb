Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' Loads the configuration as the services do (altatecClass.StartLoadKonfig with a database number)
''' from settings of this test's own number, pointing at the MariaDB of this machine, and gives the
''' tests a run folder of their own as gWAVPfad.
''' </summary>
Public Module TestDatabase

    Public Const DBNummer As String = "_T049"

    Private _loaded As Boolean

    Public Sub Konfig()
        If _loaded Then Return
        For Each setting In {({"ODBCSERVER", "127.0.0.1"}), ({"ODBCPORT", "3306"}), ({"ODBCDBName", "ALTATEC"}), ({"ODBCUser", "altatec"}), ({"ODBCKennwort", ""})}
            SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", setting(0) & DBNummer, setting(1))
        Next
        altatecClass.gWAVPfad = RunFolder() & "/"
        Assert.True(altatecClass.StartLoadKonfig(DBNummer), "StartLoadKonfig")
        _loaded = True
    End Sub

    Public Function RunFolder() As String
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "brinofen-tests-" & Process.GetCurrentProcess().Id)
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using con As New MySqlConnection(altatecClass.DB_ConnString)
            con.Open()
            Using cmd As New MySqlCommand(sql, con)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Execute(sql As String, ParamArray values() As Object)
        Using con As New MySqlConnection(altatecClass.DB_ConnString)
            con.Open()
            Using cmd As New MySqlCommand(sql, con)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
