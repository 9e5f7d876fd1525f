Imports brinoFen

''' <summary>
''' The jobs of brinoFen.altatecClass on this machine's MariaDB and the user's VB settings:
''' start-up from the settings, settings kept in the database and in the registry, a counted
''' insert and its query, the stored-password encoding, error texts and the start key.
''' Every row and key carries the process id, so parallel runs do not meet.
''' </summary>
Public Class AltatecClassTests

    Private Shared ReadOnly Tag As String = "actest" & Process.GetCurrentProcess().Id

    Public Sub New()
        ' The programs run with German settings: "2,5" is a number with a decimal comma.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        If altatecClass.DB_ConnString = "" Then altatecClass.InitAltatec(True)
    End Sub

    <Fact>
    Public Sub InitAltatec_BuildsBothConnectionStringsFromTheSettings()
        altatecClass.InitAltatec(True)
        Assert.Equal(altatecClass.getREG("ODBCSERVER", "?"), altatecClass.DB_Server)
        Assert.Equal(altatecClass.getREG("ODBCDBName", "?"), altatecClass.DB_Datenbank)
        Assert.Contains("database=" & altatecClass.DB_Datenbank, altatecClass.DB_ConnString)
        Assert.Contains("UID=" & altatecClass.DB_User, altatecClass.mySQL_ConnString)
        Assert.Equal("", altatecClass.CheckDBVerbindung())
    End Sub

    <Fact>
    Public Sub SVariable_MissingSettingIsCreatedWithDefault_ThenWrittenAndRead()
        Dim sName = Tag & "_setting"
        Assert.Equal("vorgabe", altatecClass.getSVariable(sName, "Testeinstellung", "vorgabe", altatecClass.e_altatec_return_type.rt_string, False, False, "", False))
        Dim dt = Tabelle("SELECT Wert, StandardWert, Beschreibung FROM s_variablen WHERE Name=@p0;", sName)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Testeinstellung", dt.Rows(0)("Beschreibung"))

        Assert.Equal("", altatecClass.SetSVariable(sName, "neu", "", "", False, "", False))
        Assert.Equal("neu", altatecClass.getSVariable(sName, "Testeinstellung", "vorgabe", altatecClass.e_altatec_return_type.rt_string, False, False, "", False))
        ' per user: a value of its own, the plain one stays
        altatecClass.SetSVariable(sName, "nur fuer mich", "", "", True, "tester", False)
        Assert.Equal("nur fuer mich", altatecClass.getSVariable(sName, "", "", altatecClass.e_altatec_return_type.rt_string, False, True, "tester", False))
        Assert.Equal("neu", altatecClass.getSVariable(sName, "", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False))
        Sql("DELETE FROM s_variablen WHERE Name=@p0;", sName)
    End Sub

    <Fact>
    Public Sub RegistrySetting_WrittenAndRead()
        Dim sKey = Tag & "_reg"
        Assert.Equal("fehlt", altatecClass.getREG(sKey, "fehlt"))
        altatecClass.WriteReg(sKey, "gesetzt")
        Assert.Equal("gesetzt", altatecClass.getREG(sKey, "fehlt"))
        DeleteSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", sKey)
    End Sub

    <Fact>
    Public Sub CountedInsertThroughSQLManager_IsReadBack()
        Dim lNr1 = Database.Helpers.ZaehlerID("gruppen")
        Dim lNr2 = Database.Helpers.ZaehlerID("gruppen")
        Assert.True(lNr1 > 0)
        Assert.True(lNr2 > lNr1)

        Dim m As New SQLManager
        m.AddT(SQLDataType.Number, "Nummer", CStr(lNr2))
        m.AddT(SQLDataType.Text, "Gruppe", Tag)
        m.AddT(SQLDataType.Text, "Gruppenname", "O'Brien")
        m.AddT(SQLDataType.Double, "Gewicht", "2,5")
        m.AddT(SQLDataType.DateTime, "Datum", "24.12.2026 18:30:00")
        m.Insert("gruppen")

        Dim dt = Tabelle("SELECT Nummer, Gruppenname, Gewicht, Datum FROM gruppen WHERE Gruppe=@p0;", Tag)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(lNr2, CLng(dt.Rows(0)("Nummer")))
        Assert.Equal("O'Brien", dt.Rows(0)("Gruppenname"))
        Assert.Equal(2.5, CDbl(dt.Rows(0)("Gewicht")))
        Assert.Equal(New Date(2026, 12, 24, 18, 30, 0), CDate(dt.Rows(0)("Datum")))
        Assert.True(altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM gruppen WHERE Gruppe='" & Tag & "';"))
        Sql("DELETE FROM gruppen WHERE Gruppe=@p0;", Tag)
    End Sub

    <Fact>
    Public Sub PasswordEncoding_HasTheStoredFormatAndRoundTrips()
        Assert.Equal("660", altatecClass.Verschlüsseln("A", 1))
        Dim s = "Kennwort öäü 1!"
        Assert.Equal(s, altatecClass.Entschlüsseln(altatecClass.Verschlüsseln(s, 1), 1))
        Assert.Equal(s, altatecClass.Entschlüsseln(altatecClass.Verschlüsseln(s, 7), 7))
        Assert.NotEqual(s, altatecClass.Entschlüsseln(altatecClass.Verschlüsseln(s, 1), 2))
    End Sub

    <Fact>
    Public Sub FailingStatements_GiveTheErrorText()
        Dim sTab = Tag & "_fehlt"
        Assert.Contains(sTab, altatecClass.SQLExecute("DELETE FROM " & sTab & ";", "", False))
        Dim sErr As String = ""
        Dim dt = altatecClass.getDataTable("SELECT * FROM " & sTab & ";", sErr, "")
        Assert.Contains(sTab, sErr)
        Assert.Null(dt)
        ' The connection test of 030/028/016/061: Nothing means "no connection".
        Assert.Null(altatecClass.getDataTable("SELECT 1;", sErr, "server=127.0.0.1;user id=altatec; password=; database=" & Tag & "_fehlt; port=3306; pooling=false; Connect Timeout=1000;"))
        Assert.Equal("", altatecClass.SQLExecute("UPDATE gruppen SET Gruppe=Gruppe WHERE 1=0;", "", False))
    End Sub

    <Fact>
    Public Sub StartKey_OnlyAFreshKeyFromGetStartKeyPasses()
        Assert.False(altatecClass.CheckSartKeyOK("", False))
        Assert.False(altatecClass.CheckSartKeyOK("DRUCK 123456789", False))
        Dim sKey = altatecClass.GetStartKey(False)
        Assert.True(altatecClass.CheckSartKeyOK("DRUCK " & sKey, False))
        Assert.False(altatecClass.CheckSartKeyOK("DRUCK " & sKey.Substring(3), False))
    End Sub

    <Fact>
    Public Sub StartLoadKonfig_ReadsTheServiceIniOfItsNumber()
        Dim sNr = CStr(Process.GetCurrentProcess().Id)
        Dim sIni = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "altatec.service" & sNr & ".ini")
        Dim sRun = IO.Path.Combine(IO.Path.GetTempPath(), Tag)
        Dim sBasisIni = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "altatec.service.ini")
        IO.File.WriteAllLines(sIni, {"WAVPFAD=" & sRun, "USERNAME=" & Tag, "ANPASSUNGSNUMMER=TESTKUNDE",
                                     "DB_SERVER=" & altatecClass.getREG("ODBCSERVER", ""), "DB_DATENBANK=" & altatecClass.getREG("ODBCDBName", ""),
                                     "DB_USER=" & altatecClass.getREG("ODBCUser", ""), "DB_PWD=" & altatecClass.getREG("ODBCKennwort", ""),
                                     "DB_PORT=" & altatecClass.getREG("ODBCPORT", "")})
        Try
            Assert.True(altatecClass.StartLoadKonfig(sNr))
            Assert.Equal(sRun & "\", altatecClass.gWAVPfad)
            Assert.Equal(Tag, altatecClass.Username)
            Assert.Equal("TESTKUNDE", altatecClass.gAnpassungsnummer)
            ' "0" is the base configuration (032 passes it, 023/034 pass ""): altatec.service.ini.
            IO.File.Move(sIni, sBasisIni)
            altatecClass.Username = ""
            Assert.True(altatecClass.StartLoadKonfig("0"))
            Assert.Equal(Tag, altatecClass.Username)
            IO.File.WriteAllLines(sIni, {"DB_SERVER=127.0.0.1", "DB_DATENBANK=" & Tag & "_gibtsnicht", "DB_USER=" & altatecClass.DB_User, "DB_PORT=" & altatecClass.DB_Port})
            Assert.False(altatecClass.StartLoadKonfig(sNr))
        Finally
            IO.File.Delete(sIni)
            IO.File.Delete(sBasisIni)
            altatecClass.gAnpassungsnummer = ""
            altatecClass.InitAltatec(True)
        End Try
    End Sub

    <Fact>
    Public Sub MakeSMTPEintrag_QueuesTheMailWithTheUsersAccount()
        Dim lKonto = altatecClass.getZählerID("gruppen", "")
        altatecClass.SQLExecute(altatecClass.MakeInsertString("gruppen", "L" & altatecClass.C & "Nummer" & altatecClass.C & lKonto, "T" & altatecClass.C & "Gruppe" & altatecClass.C & "POP3",
                                "T" & altatecClass.C & "TEMP" & altatecClass.C & Tag, "T" & altatecClass.C & "SMTPUsername" & altatecClass.C & Tag & "@firma.example",
                                "T" & altatecClass.C & "SMTPKennwort" & altatecClass.C & altatecClass.Verschlüsseln("geheim", 1), "T" & altatecClass.C & "SMTPComputer" & altatecClass.C & "smtp.firma.example"), "", False)
        Dim lKorr = altatecClass.Make_SMTP_Eintrag(0, 0, "kunde@kunde.example", "", "", "Betreff " & Tag, "Text", "Text", "<p>Text</p>", "", True, False, "", "Standardprofil",
                                                   "", "2", "N", False, False, False, "", "", 0, "", Now, Tag, False, False, 0, False, 0, "")
        Try
            Assert.True(lKorr > 0)
            Dim dt = Tabelle("SELECT KZ, STATUS, eFrom, eTo, SMTP_USER, SMTP_PWD, SMTP_SERVER, Anwender FROM korrespondenz WHERE Nummer=@p0;", lKorr)
            Assert.Equal("EA", dt.Rows(0)("KZ"))
            Assert.Equal("Noch nicht gesendet!", dt.Rows(0)("STATUS"))
            Assert.Equal(Tag & "@firma.example", dt.Rows(0)("eFrom"))
            Assert.Equal("geheim", altatecClass.Entschlüsseln(CStr(dt.Rows(0)("SMTP_PWD")), 1))
            Assert.Equal("smtp.firma.example", dt.Rows(0)("SMTP_SERVER"))
        Finally
            Sql("DELETE FROM korrespondenz WHERE Nummer=@p0;", lKorr)
            Sql("DELETE FROM gruppen WHERE Nummer=@p0;", lKonto)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteSessionLookups_GiveTheAddressAndContactZeroWithoutContact()
        ' 043_cytevia writes its session log with CLng of the contact number these hand back.
        Dim lAdr = 900000000L + Process.GetCurrentProcess().Id
        Sql("INSERT INTO ticket (Betreff, ALTATECNummer) VALUES (@p0, @p1);", Tag, lAdr)
        Sql("INSERT INTO fernwartung (ALTATECNummer, IPAdresse) VALUES (@p0, @p1);", lAdr, Tag & " 42")
        Try
            Dim sTicket = CStr(Tabelle("SELECT Nummer FROM ticket WHERE Betreff=@p0;", Tag).Rows(0)(0))
            Dim sASP As String = ""
            Assert.Equal(CStr(lAdr), altatecClass.getALTATECNummerFromTicket(sTicket, sASP))
            Assert.Equal("0", sASP)
            sASP = ""
            Assert.Equal(CStr(lAdr), altatecClass.getALTATECNummerFromTeamViewer(Tag & "42", sASP))
            Assert.Equal("0", sASP)
        Finally
            Sql("DELETE FROM ticket WHERE Betreff=@p0;", Tag)
            Sql("DELETE FROM fernwartung WHERE ALTATECNummer=@p0;", lAdr)
        End Try
    End Sub

    <Fact>
    Public Sub WriteErrLog_StoresTheErrorInTheLogTable()
        altatecClass.WriteErrLog(New InvalidOperationException("kaputt " & Tag), "Quelle " & Tag, "Testmodul")
        Dim dt = Tabelle("SELECT Betreff, Modul, Messages FROM s_mail_log WHERE Messages LIKE @p0;", "%kaputt " & Tag & "%")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Fehler", dt.Rows(0)("Betreff"))
        Assert.Contains("Quelle " & Tag, CStr(dt.Rows(0)("Messages")))
        Sql("DELETE FROM s_mail_log WHERE Messages LIKE @p0;", "%kaputt " & Tag & "%")
    End Sub

    <Fact>
    Public Sub ContactLookups_GiveTheContactsMailAndOwnClosing()
        Dim lASP = 910000000L + Process.GetCurrentProcess().Id
        Sql("INSERT INTO ansprechpartner (`Zähler`, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname, `E-Mail`) VALUES (@p0, @p1, 'Eva', 'Muster', @p2);", lASP, lASP + 1, Tag & "@kunde.example")
        Try
            ' As 055's "E-Mail": the third argument becomes the To of EmailVersenden.
            Dim IDASP As Long = 999999999
            Dim aspInfo As String = ""
            Assert.Equal("Eva Muster", altatecClass.getASPName(CStr(lASP), IDASP, aspInfo))
            Assert.Equal(lASP + 1, IDASP)
            Assert.Equal(Tag & "@kunde.example", aspInfo)
            ' As 069: "" lets the user's MFGText setting in; the contact's own closing wins.
            Assert.Equal("", altatecClass.getASPAnredeGruss(CStr(lASP)))
            Sql("INSERT INTO anredeasp (ASPNummer, `User`, Gruss, TStamp) VALUES (@p0, @p1, 'Herzliche Grüße', NOW());", lASP, altatecClass.Username)
            Assert.Equal("Herzliche Grüße", altatecClass.getASPAnredeGruss(CStr(lASP)))
        Finally
            Sql("DELETE FROM ansprechpartner WHERE `Zähler`=@p0;", lASP)
            Sql("DELETE FROM anredeasp WHERE ASPNummer=@p0;", lASP)
        End Try
    End Sub

    ''' <summary>Runs the test with gWAVPfad on a folder of its own, deleted afterwards.</summary>
    Private Shared Sub MitWavOrdner(ByVal sName As String, ByVal test As Action)
        Dim sAlt = altatecClass.gWAVPfad
        altatecClass.gWAVPfad = IO.Path.Combine(IO.Path.GetTempPath(), Tag & sName) & "/"
        Try
            test()
        Finally
            IO.Directory.Delete(altatecClass.gWAVPfad, True)
            altatecClass.gWAVPfad = sAlt
        End Try
    End Sub

    <Fact>
    Public Sub UserHome_IsTheUserHomeFolderTheSMTPServiceMaps()
        MitWavOrdner("_home", Sub()
            Dim sHome = altatecClass.getUserHome(Tag)
            Assert.Equal(altatecClass.gWAVPfad & "UserHome\" & Tag & "\", sHome)
            Assert.True(IO.Directory.Exists(IO.Path.Combine(altatecClass.gWAVPfad, "UserHome", Tag)))
        End Sub)
    End Sub

    ''' <summary>An altatec program in gWAVPfad as a script: it waits a second, then notes its arguments.</summary>
    Private Shared Function Programm(ByVal sOrdner As String, ByVal sExe As String) As String
        IO.Directory.CreateDirectory(sOrdner)
        Dim sDatei = IO.Path.Combine(sOrdner, sExe)
        IO.File.WriteAllText(sDatei, "#!/bin/sh" & vbLf & "sleep 1; echo ""$@"" > """ & sDatei & ".lauf""" & vbLf)
        Process.Start("chmod", "+x """ & sDatei & """").WaitForExit()
        Return sDatei & ".lauf"
    End Function

    <Fact>
    Public Sub Shell3_StartsWithTheWindowTitleAsThirdArgument()
        MitWavOrdner("_shell", Sub()
            ' As 025's BtnStart.
            Dim sLauf = Programm(altatecClass.gWAVPfad, "altatecExchangeSync.net.exe")
            Assert.NotEqual(0, altatecClass.Shell3("altatecExchangeSync.net.exe", "midano_PE", "altatecExchangeSync.net", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, False))
            Assert.Equal("midano_PE", IO.File.ReadAllText(sLauf).Trim)
        End Sub)
    End Sub

    <Fact>
    Public Sub EmailVersenden_HandsOverTextAndCopyAndWaitsWhenAsked()
        MitWavOrdner("_mail", Sub()
            ' As 061's appointment confirmation, which deletes the attachment right after the call.
            Dim sLauf = Programm(altatecClass.gWAVPfad, "EmailSenden.exe")
            altatecClass.EmailVersenden(999999999, 0, "", "Eva Muster", "eva@kunde.example", "", "", "Terminbestätigung: " & Tag, "", "", "", "", "", False, False, False, False, False, False, False, False, False,
                                        0, "2", "normal", False, "Sehr geehrte Frau Muster,<br>" & Tag, "chef@firma.example", True, False, False, True)
            Assert.True(IO.File.Exists(sLauf))
            Assert.Equal("Sehr geehrte Frau Muster,<br>" & Tag, altatecClass.getREG("SendEmail_Mailtext5", ""))
            Assert.Equal("chef@firma.example", altatecClass.getREG("SendEmail_Cc", ""))
        End Sub)
    End Sub

    <Fact>
    Public Sub ScannerProgram_IsAltatecScan()
        ' As 006's scanner tile names the module.
        Assert.Equal("altatec.scan", Replace(altatecClass.gVelveTianEXE, ".exe", "", , , CompareMethod.Text))
    End Sub

    <Fact>
    Public Sub LoginStatistics_KeepTheCountsAndClearOnlyLoginsCountedForGood()
        Dim sFirma = "Firma " & Tag
        Sql("INSERT INTO emisloginstatistik (Datum, ALTATECNummer, Firma) VALUES (NOW(), 4711, @p0), (@p1, 4711, @p0);", sFirma, Now.AddDays(-400))
        Try
            ' As StartServer's command "altatecLoginStatistik".
            ServerClass.altatecLoginStatistik()
            ServerClass.altatecLoginStatistikFirmen()
            ServerClass.ClearemisLoginStatistik()
            Assert.Equal({"1:1", "365:1"}, Tabelle("SELECT CONCAT(Tage, ':', Anzahl) FROM emisloginstatistikfirmen WHERE Firma=@p0 AND Tage IN (1, 365) ORDER BY Tage;", sFirma).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
            Assert.Equal(1, Tabelle("SELECT Nummer FROM emisloginstatistik WHERE Firma=@p0;", sFirma).Rows.Count)
        Finally
            Sql("DELETE FROM emisloginstatistik WHERE Firma=@p0;", sFirma)
            Sql("DELETE FROM emisloginstatistikfirmen WHERE Firma=@p0;", sFirma)
        End Try
    End Sub

    <Fact>
    Public Sub FirstUse_LoadsTheUserOfTheSettings_SoAScanFiledAtAnAddressTakesHisLevel()
        ' As 055 files a scan at an address: no InitAltatec, no StartLoadKonfig. altatecClass's first use is in a domain of its own.
        Dim sUser = Tag & "_bs"
        Dim sVorher = altatecClass.getREG("USERNAME_momentan", "")
        Dim sScan = IO.Path.Combine(IO.Path.GetTempPath(), sUser & ".pdf")
        IO.File.WriteAllText(sScan, "%PDF-1.4")
        Sql("INSERT INTO s_user (Username, SSicherheitsstufe) VALUES (@p0, '3');", sUser)
        altatecClass.WriteReg("USERNAME_momentan", sUser)
        Dim domain = AppDomain.CreateDomain(sUser, Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            domain.SetData("scan", sScan)
            domain.DoCallBack(AddressOf ScanZurAdresse)
            Dim r = Tabelle("SELECT SicherheitsStufe, Anwender, WordPfad_TelefaxNummer FROM korrespondenz WHERE Nummer=@p0;", domain.GetData("korr")).Rows(0)
            IO.File.Delete(CStr(r("WordPfad_TelefaxNummer")))
            Assert.Equal({"3", sUser}, {CStr(r("SicherheitsStufe")), CStr(r("Anwender"))})
        Finally
            AppDomain.Unload(domain)
            altatecClass.WriteReg("USERNAME_momentan", sVorher)
            Sql("DELETE FROM korrespondenz WHERE Anwender=@p0;", sUser)
            Sql("DELETE FROM s_user WHERE Username=@p0;", sUser)
            IO.File.Delete(sScan)
        End Try
    End Sub

    Private Shared Sub ScanZurAdresse()
        Dim d = AppDomain.CurrentDomain
        d.SetData("korr", altatecClass.SaveAdressDokumentInDokument("Erika Muster", "0", "Scan", "4711", "", CStr(d.GetData("scan")), ""))
    End Sub

End Class
