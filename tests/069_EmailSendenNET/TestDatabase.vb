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

End Module
