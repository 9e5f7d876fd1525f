Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' Loads the configuration as the services do (altatecClass.StartLoadKonfig reads the settings
''' that db/settings.sh seeds) and gives the tests a run folder of their own as gWAVPfad.
''' </summary>
Public Module TestDatabase

    Private _loaded As Boolean

    Public Sub Konfig()
        If _loaded Then Return
        altatecClass.gWAVPfad = RunFolder() & "/"
        Assert.True(altatecClass.StartLoadKonfig(""), "StartLoadKonfig")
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
