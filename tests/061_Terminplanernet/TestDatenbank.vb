Imports brinoFen

' The tests share altatecSET_TP.Instance and altatecClass.Username, as the program does: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the connection as the programs do (altatecClass.StartLoadKonfig) from settings of this test's
''' own number, pointing at the MariaDB of this machine, and runs SQL with parameters for the tests' rows.
''' </summary>
Public Module TestDatenbank

    Public Const DBNummer As String = "_T061"
    Private _geladen As Boolean

    Public Sub Konfig()
        If _geladen Then Return
        altatecClass.gWAVPfad = IO.Path.Combine(IO.Path.GetTempPath(), "t061-" & Process.GetCurrentProcess().Id) & "/"
        IO.Directory.CreateDirectory(altatecClass.gWAVPfad)
        StartKonfig(DBNummer)
        _geladen = True
    End Sub

    ''' <summary>
    ''' New appointment numbers come from zaehlerid; other tests add rows to terminplaner by AUTO_INCREMENT,
    ''' so the counter is brought above them right before a save.
    ''' </summary>
    Public Sub ZaehlerNachziehen()
        Sql("UPDATE zaehlerid SET terminplaner = GREATEST(terminplaner, (SELECT COALESCE(MAX(Nummer), 0) FROM terminplaner)) WHERE Nummer = 1")
    End Sub

    ''' <summary>A user name of this run: prefix and 8 random characters.</summary>
    Public Function Anwender(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

End Module
