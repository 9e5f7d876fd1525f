Imports brinoFen
Imports MySql.Data.MySqlClient
Imports altatec.DiensteManager.net

''' <summary>
''' The Dienstemanager's jobs that do not live in its windows, on this machine's MariaDB: the log of one
''' service (s_mail_log, through Meldung), the timed report jobs (s_drucksheduler), the database backup
''' jobs (s_db_sicherung_spooler) and the Exchange sync accounts (s_exchange_sync), each saved through its
''' altatecSET_* writer of brinoFen and read back as the backstage grids do, and the service list on a
''' machine without Windows' service control. Rows carry this run's tag.
''' </summary>
Public Class DiensteManagerTests

    Private Shared ReadOnly Tag As String = "t030" & Guid.NewGuid().ToString("N").Substring(0, 10)

    Shared Sub New()
        Einstellungen()
        altatecClass.gConsoleJN = True
        altatecClass.getDBConn()
    End Sub

    Private Shared Sub Log(app As String, text As String)
        Sql("INSERT INTO s_mail_log (Betreff, Messages, Computer, Uhrzeit, `User`, App, Modul) VALUES ('Nachricht', @p0, 'PC', NOW(), 'T030', @p1, 'Dienst')", text, app)
    End Sub

    <Fact>
    Public Sub ServiceLog_ShowsTheRowsOfTheSelectedService_AndDeletesTheSelectedOnes()
        Log("altatecExchangeSync.net", Tag & " sync 1")
        Log("altatecExchangeSyncSRV", Tag & " sync 2")
        Log("priteVel.net", Tag & " pop3")
        Try
            ' What listServices_SelectionChanged loads for the Exchange sync service of ServiceCollection.
            Dim service = New ServiceCollection("").GetServices().Single(Function(s) s.Name = "altatecExchangeSyncService")
            Dim meldungen As New Meldung
            Dim zeilen = meldungen.LadeMeldungen(service.Name, service.srvName, service.srvName2).Where(Function(m) m.Bemerkung.StartsWith(Tag)).ToList()
            Assert.Equal({Tag & " sync 2", Tag & " sync 1"}, zeilen.Select(Function(m) m.Bemerkung).ToArray())
            Assert.True(meldungen.Count >= 2)

            ' The Delete key in the grid: the selected rows go, the others stay.
            zeilen(0).DeleteLog()
            zeilen = meldungen.LadeMeldungen(service.Name, service.srvName, service.srvName2).Where(Function(m) m.Bemerkung.StartsWith(Tag)).ToList()
            Assert.Equal({Tag & " sync 1"}, zeilen.Select(Function(m) m.Bemerkung).ToArray())

            Dim pop3 = meldungen.LadeMeldungen("altatecPOP3ReaderService", "priteVel.net").Where(Function(m) m.Bemerkung.StartsWith(Tag)).ToList()
            Assert.Equal(Tag & " pop3", Assert.Single(pop3).Bemerkung)
            Assert.Empty(meldungen.LadeMeldungen("unbekannterDienst", "priteVel.net"))
        Finally
            Sql("DELETE FROM s_mail_log WHERE Messages LIKE @p0", Tag & "%")
        End Try
    End Sub

    <Fact>
    Public Sub TimedReportJob_IsSavedUpdatedAndDeleted()
        Dim aufgabe As New ZeitAufgabe With {.Bezeichnung = Tag, .RPTDatei = "Umsatz.rpt", .PDFPfad = "C:\PDF\", .PDFDatei = "Umsatz #d#.pdf",
                                             .EmailAdresse = "chef@example.test", .Montag = True, .Freitag = True, .QuerFormat = True,
                                             .Uhrzeit = New TimeSpan(7, 30, 45)}
        Try
            aufgabe.InsertAufgabe()
            Dim geladen = New ZeitAufgabe().Einstellungen.Single(Function(a) a.Bezeichnung = Tag)
            Assert.Equal(aufgabe.Nummer, geladen.Nummer)
            Assert.Equal("Umsatz #d#.pdf", geladen.PDFDatei)
            Assert.Equal("C:\PDF\", geladen.PDFPfad)
            Assert.Equal("chef@example.test", geladen.EmailAdresse)
            Assert.True(geladen.Montag AndAlso geladen.Freitag AndAlso geladen.QuerFormat)
            Assert.False(geladen.Dienstag OrElse geladen.OhneDB)
            ' Stored to the minute.
            Assert.Equal(New TimeSpan(7, 30, 0), geladen.Uhrzeit)

            geladen.Montag = False
            geladen.Uhrzeit = New TimeSpan(18, 40, 0)
            geladen.UpdateAufgabe()
            Dim neu = New ZeitAufgabe().Einstellungen.Single(Function(a) a.Bezeichnung = Tag)
            Assert.False(neu.Montag)
            Assert.True(neu.Freitag)
            Assert.Equal(New TimeSpan(18, 40, 0), neu.Uhrzeit)

            neu.DeleteAufgabe()
            Assert.DoesNotContain(New ZeitAufgabe().Einstellungen, Function(a) a.Bezeichnung = Tag)
        Finally
            Sql("DELETE FROM s_drucksheduler WHERE Bezeichnung = @p0", Tag)
        End Try
    End Sub

    <Fact>
    Public Sub BackupJob_KeepsItsPasswordEncrypted_AndIsUpdatedAndDeleted()
        Dim sicherung As New DBSicherung With {.Bezeichnung = Tag, .DB_Name = "ALTATEC", .DB_Server = "127.0.0.1", .DB_Port = "3306", .DB_User = "altatec",
                                               .DB_PWD = "geheim", .Zieldatei = "\\server\sicherung\altatec.sql", .Computer = "PC-" & Tag,
                                               .Anwender_fuer_WVBenachrichtigung = "T030", .Email_fuer_Benachrichtigung = "it@example.test",
                                               .Mittwoch = True, .Uhrzeit = New TimeSpan(2, 10, 0)}
        Try
            sicherung.insertSicherung()
            Dim gespeichert = CStr(ErsterWert("SELECT DB_PWD FROM s_db_sicherung_spooler WHERE Nummer = @p0", sicherung.Nummer))
            Assert.NotEqual("geheim", gespeichert)

            Dim geladen = New DBSicherung().Einstellungen.Single(Function(s) s.Bezeichnung = Tag)
            Assert.Equal("geheim", geladen.DB_PWD)
            Assert.Equal("3306", geladen.DB_Port)
            Assert.Equal("PC-" & Tag, geladen.Computer)
            Assert.Equal("T030", geladen.Anwender_fuer_WVBenachrichtigung)
            Assert.True(geladen.Mittwoch)
            Assert.False(geladen.Inaktiv)
            Assert.Equal(New TimeSpan(2, 10, 0), geladen.Uhrzeit)

            ' Saving the loaded job again stores the same password, not an encryption of the encrypted one.
            geladen.Inaktiv = True
            geladen.updateSicherung()
            Dim neu = New DBSicherung().Einstellungen.Single(Function(s) s.Bezeichnung = Tag)
            Assert.True(neu.Inaktiv)
            Assert.Equal("geheim", neu.DB_PWD)

            neu.Delete_Sicherung()
            Assert.DoesNotContain(New DBSicherung().Einstellungen, Function(s) s.Bezeichnung = Tag)
        Finally
            Sql("DELETE FROM s_db_sicherung_spooler WHERE Bezeichnung = @p0", Tag)
        End Try
    End Sub

    <Fact>
    Public Sub JobLists_OnAnUnreachableDatabase_ReportTheError_InsteadOfShowingNoJobs()
        Dim alteVerbindung = altatecClass.DB_ConnString
        altatecClass.DB_ConnString = "server=127.0.0.1;port=1;database=ALTATEC;user id=altatec;pooling=false;Connect Timeout=2"
        Try
            Assert.Throws(Of InvalidOperationException)(Function() New ZeitAufgabe().Einstellungen)
            Assert.Throws(Of InvalidOperationException)(Function() New DBSicherung().Einstellungen)
            Assert.Throws(Of InvalidOperationException)(Function() ExchangeSyncEntity.getExchangeSyncEntities())
        Finally
            altatecClass.DB_ConnString = alteVerbindung
        End Try
    End Sub

    <Fact>
    Public Sub ExchangeSyncAccount_IsSavedDuplicatedUpdatedAndDeleted()
        Dim adresse = Tag & "@example.test"
        Dim konto As New ExchangeSyncEntity With {.Anwender = "T030", .Emailadresse = adresse, .Passwort = "pw", .Domain = "FIRMA",
                                                  .myURL = "https://mail.example.test/EWS/Exchange.asmx", .Termine = True, .FSchluessel = "schluessel",
                                                  .TeamEmail = "team@example.test", .ExchangeVersion = 4}
        Try
            ' "Neu": a new account is stored without its key.
            konto.Save()
            Dim geladen = ExchangeSyncEntity.getExchangeSyncEntities().Single(Function(k) k.Emailadresse = adresse)
            Assert.Equal("pw", geladen.Passwort)
            Assert.Equal("FIRMA", geladen.Domain)
            Assert.Equal("https://mail.example.test/EWS/Exchange.asmx", geladen.myURL)
            Assert.Equal("team@example.test", geladen.TeamEmail)
            Assert.True(geladen.Termine)
            Assert.False(geladen.Adressen)
            Assert.Equal(4L, geladen.ExchangeVersion)
            Assert.Equal("", geladen.FSchluessel)
            Assert.NotEqual("pw", CStr(ErsterWert("SELECT PWD FROM s_exchange_sync WHERE Nummer = @p0", geladen.Nummer)))

            ' "Bearbeiten" passes the key on.
            geladen.FSchluessel = "schluessel"
            geladen.Adressen = True
            geladen.Update()
            Dim neu = ExchangeSyncEntity.getExchangeSyncEntities().Single(Function(k) k.Emailadresse = adresse)
            Assert.Equal("schluessel", neu.FSchluessel)
            Assert.True(neu.Adressen)

            neu.Duplicate()
            Dim beide = ExchangeSyncEntity.getExchangeSyncEntities().Where(Function(k) k.Emailadresse = adresse).ToList()
            Assert.Equal(2, beide.Count)

            beide(0).Delete()
            Assert.Single(ExchangeSyncEntity.getExchangeSyncEntities(), Function(k) k.Emailadresse = adresse)
        Finally
            Sql("DELETE FROM s_exchange_sync WHERE Emailadresse = @p0", adresse)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceList_WithoutWindowsServiceControl_ShowsEveryServiceAsNotInstalled()
        ' There is no Windows service control here: every service counts as not installed (and is
        ' neither started nor stopped), its file stands in the installation path.
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), Tag)
        Dim services = New ServiceCollection(root).GetServices()
        Assert.Equal(7, services.Count)
        For Each s In services
            Assert.False(s.IsInstalled)
            Assert.False(s.IsRunning)
            Assert.Equal(root, IO.Path.GetDirectoryName(s.File))
        Next
        Dim pop3 = services.Single(Function(s) s.Name = "altatecPOP3ReaderService")
        Assert.Equal("priteVel.net.exe", IO.Path.GetFileName(pop3.File))
        Assert.Equal("altatec POP3-Reader", pop3.DisplayName)
    End Sub

    <Fact>
    Public Sub CopyServices_CopiesTheServiceExe_TheIniAndTheLibraries_ButNotTelerikOrCrystal()
        ' What btnKopiereDienste does for a chosen folder: each service, then the DLLs once.
        Dim wav = IO.Path.Combine(IO.Path.GetTempPath(), Tag & "-wav")
        Dim ziel = IO.Path.Combine(IO.Path.GetTempPath(), Tag & "-ziel")
        IO.Directory.CreateDirectory(wav)
        IO.Directory.CreateDirectory(ziel)
        For Each datei In {"altatec.service.ini", "brinoFen.dll", "priteVel.net.exe", "normeRel.net.exe", "MySql.Data.dll", "Telerik.Windows.Controls.dll", "CrystalDecisions.Shared.dll"}
            IO.File.WriteAllText(IO.Path.Combine(wav, datei), datei)
        Next
        Dim alterPfad = altatecClass.gWAVPfad
        altatecClass.gWAVPfad = wav
        Try
            Dim pop3 = New ServiceCollection(wav).GetServices().Single(Function(s) s.Name = "altatecPOP3ReaderService")
            Assert.Equal(IO.Path.Combine(ziel, "Dienste", "priteVel.net.exe"), ServiceControl.CreateLocalPathCopy(ziel, pop3))
            ServiceControl.CopyDLLFiles(ziel)

            Dim kopiert = IO.Directory.GetFiles(IO.Path.Combine(ziel, "Dienste")).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
            Assert.Equal({"MySql.Data.dll", "altatec.service.ini", "brinoFen.dll", "priteVel.net.exe"}, kopiert)
        Finally
            altatecClass.gWAVPfad = alterPfad
            IO.Directory.Delete(wav, True)
            IO.Directory.Delete(ziel, True)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceIni_IsWrittenToTheWavFolder_AndReadBack()
        ' The backstage "ALTATEC.ini": the folder gets a trailing backslash (on this machine part of
        ' the folder's name), the passwords are stored encoded.
        Dim wav = IO.Path.Combine(IO.Path.GetTempPath(), Tag & "-ini")
        IO.Directory.CreateDirectory(wav & "\")
        Dim alterPfad = altatecClass.gWAVPfad
        Dim alterEintrag = altatecClass.getREG("Pfad_WAV", "")
        altatecClass.gWAVPfad = wav
        Try
            Dim einstellungen As New Diensteinstellungen With {.Installationspfad = "D:\Dienste", .Report_Pfad = "D:\Reports", .Username = "T030",
                                                               .DB_Server = "dbhost", .DB_Datenbank = "ALTATEC", .DB_User = "altatec", .DB_PWD = "geheim",
                                                               .DB_Port = "3307", .SAP_DB_PWD = "sap"}
            Assert.True(einstellungen.Speichere_Einstellungen())
            Dim inhalt = IO.File.ReadAllText(IO.Path.Combine(wav & "\", Diensteinstellungen.ALTATEC_INI_FILE))
            Assert.Contains("WAVPFAD=D:\Dienste\" & vbNewLine, inhalt)
            Assert.Contains("DB_PORT=3307" & vbNewLine, inhalt)
            Assert.DoesNotContain("geheim", inhalt)

            Dim geladen As New Diensteinstellungen
            Assert.Equal("D:\Dienste\", geladen.Installationspfad)
            Assert.Equal("D:\Reports\", geladen.Report_Pfad)
            Assert.Equal("T030", geladen.Username)
            Assert.Equal("dbhost", geladen.DB_Server)
            Assert.Equal("geheim", geladen.DB_PWD)
            Assert.Equal("3307", geladen.DB_Port)
            Assert.Equal("sap", geladen.SAP_DB_PWD)
        Finally
            altatecClass.gWAVPfad = alterPfad
            altatecClass.WriteReg("Pfad_WAV", alterEintrag)
            IO.Directory.Delete(wav & "\", True)
        End Try
    End Sub
End Class
