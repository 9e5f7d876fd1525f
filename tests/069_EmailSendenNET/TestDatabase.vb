Imports MySql.Data.MySqlClient
Imports brinoFen

' The tests set altatecClass's shared globals (user, mail program, address number).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the configuration as the program does (altatecClass.StartLoadKonfig reads the settings
''' db/settings.sh seeds) and runs SQL with parameters for the tests' own rows.
''' </summary>
Public Module TestDatabase

    ''' <summary>A key part no other test run uses.</summary>
    Public ReadOnly Stamp As String = "em069-" & Process.GetCurrentProcess().Id & "-" & Environment.TickCount

    Public Sub Konfig()
        altatecClass.gWAVPfad = IO.Path.GetTempPath()
        Assert.True(altatecClass.StartLoadKonfig(""), "StartLoadKonfig")
        altatecClass.gAnpassungsnummer = ""
        altatecClass.gASPNummer = "0"
    End Sub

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
