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
        altatecClass.gWAVPfad = RunFolder() & "/"
        StartKonfig(DBNummer)
        _loaded = True
    End Sub

    Public Function RunFolder() As String
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "brinofen-tests-" & Process.GetCurrentProcess().Id)
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

End Module
