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

End Module
