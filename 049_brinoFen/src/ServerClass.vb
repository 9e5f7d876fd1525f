' Runs the server's batch jobs after loading the configuration for a database number, either the
' one job named by a console command or, in timer mode, whichever jobs are due at the current
' clock time. Timer mode reads the clock once and checks it in three passes: the exact hour and
' minute for daily jobs, the two-digit minute for jobs several times an hour, and the last minute
' digit for jobs every ten or five minutes. Many branches depend on the customer code in
' altatecClass.gAnpassungsnummer, and Option Compare Text makes those string tests and Select Case
' matches case-insensitive.
Option Compare Text

Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls
Imports Newtonsoft.Json
Imports System.Net.Http.Formatting
Imports Newtonsoft.Json.Linq
Imports Telerik.Windows.Documents.Model
Imports System.Net.Mail

Partial Public Class ServerClass

    Private Shared _Converter As CRConverter

    Shared Sub StartServer(Optional bConsoleJN As Boolean = True, Optional sDBNummer As String = "", Optional sCommand As String = "")

        ' Configuration is loaded first, and if it fails the method returns before gConsoleJN is
        ' set or any job runs.
        If altatecClass.StartLoadKonfig(sDBNummer) = False Then Exit Sub

        ' This global flag is set before any job is called, so every job below sees the current
        ' mode.
        altatecClass.gConsoleJN = bConsoleJN

        If bConsoleJN Then
            ' A command that matches no case, including an empty sCommand, runs nothing. Matching
            ' ignores case, so "CEKOM" also selects Cardio_cekom(False), while "cekom2" passes
            ' True.
            Select Case sCommand
                Case "FENVAVEL_NAV_Kunden"
                    FENVAVEL.FENVAVEL_NAV_Kunden()

                Case "FENVAVEL_NACHT_Import"
                    FENVAVEL.NAVImport()

                Case "ReOrg_GeoPins"
                    altatecClass.GeoReOrg()

                Case "BRAUN_TP_CSV_ADR_IMPORT_TEST"
                    RALMELIN_TP_CSV_ADR_IMPORT_Test()

                Case "BRAUN_TP_CSV_ADR_IMPORT"
                    RALMELIN_TP_CSV_ADR_IMPORT()

                Case "cekom"
                    Cardio_cekom(False)

                Case "cekom2"
                    Cardio_cekom(True)

                Case "Auftragsstatistiken"
                    Auftragsstatistiken()

                Case "EmailsNochmalsZuordnen"
                    EmailsNochmalsZuordnen("EA")
                    EmailsNochmalsZuordnen("EE")

                ' These four calls use the same tables, in the same order, as the nightly 23:33
                ' run in timer mode.
                Case "VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL"
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("s_user")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Artikel")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Adressen")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Ansprechpartner")

                Case "VerwaisteEmailzuordnungenDEL"
                    VerwaisteEmailzuordnungenDEL("ALTATECNummer")
                    VerwaisteEmailzuordnungenDEL("ASPNummer")

                Case "SQL-Sheduler"
                    SQL_Sheduler()

                Case "CrefoPayAuftragsstatusAbfragen"
                    CrefoPayAuftragsstatusAbfragen()

                Case "DSGVOImport"
                    DSGVOImport()

                Case "ArtikelDurchschnitt_VK"
                    ArtikelDurchschnitt_VK()

                Case "ReOrgDEL"
                    ReOrgDEL()

                Case "altatecLoginStatistik"
                    ' Only for LANTELIX; for any other customer this command does nothing.
                    If altatecClass.gAnpassungsnummer = "LANTELIX" Then
                        altatecLoginStatistik()
                        altatecLoginStatistikFirmen()
                        ClearemisLoginStatistik()
                    End If

                Case "GildeDBTest"
                    ' Console Gilde commands call GildeConnect directly, without the
                    ' Gilde.Gilde_JN check that timer mode applies before its Gilde calls.
                    Gilde.GildeConnect("GildeDBTest")

                Case "GildeArtikel"
                    Gilde.GildeConnect("GildeArtikel")

                Case "GildeStueli"
                    Gilde.GildeConnect("GildeStueli")

                Case "GildeAuftrag"
                    Gilde.GildeConnect("GildeAuftrag")

                Case "GildeBestellung"
                    Gilde.GildeConnect("GildeBestellung")

                Case "GildeAufZurueckEinlesen"
                    Gilde.GildeConnect("GildeAufZurueckEinlesen")

                Case "GildeBestellPosEinlesen"
                    Gilde.GildeConnect("GildeBestellPosEinlesen")

                Case "GildeBestandsabgleich"
                    Gilde.GildeConnect("GildeBestandsabgleich")

                Case "GildeAuftragVersendetReOrg"
                    Gilde.GildeConnect("GildeAuftragVersendetReOrg")

                Case "DeleteSpamAndEmails"
                    altatecClass.DeleteSpamAndDeletedEmails()

                Case "ArtikelEANCodeReOrg"
                    ArtikelEANCodeReOrg()

                Case "CheckPWDmussGeaedertWerden"
                    altatecClass.CheckPWDmussGeaedertWerden()

                Case "HatAdrLieferAdr"
                    altatecClass.HatAdrLieferAdr()

                Case "ReOrgASPNameInKorrespondenz"
                    altatecClass.ReOrgASPNameInKorrespondenz()

                Case "DokuBit"
                    Export_DMS()

                Case "BelegeAdresse_DMS"
                    BelegeAdresse_DMS()

                Case "BelegeAuftrag_DMS"
                    BelegeAuftrag_DMS()

                Case "BelegeAngebot_DMS"
                    BelegeAngebot_DMS()

                Case "BelegeBestellung_DMS"
                    BelegeBestellung_DMS()

                Case "KlickTelStart"
                    KlickTel.KlickTelStarten()

                Case "DBReOrg"
                    altatecClass.mySQLDBReOrg()

                Case "GoogleNews"
                    altatecClass.GetNewsContent()

                Case "PDFDruck"

                Case "SR"
                    SRVersenden()

                Case "MySQLBackup"
                    mySQL_Backup_Restore.ReadSicherungsspooler()

                Case "DruckSpooler"
                    Crystal_Report.DruckSpooler(bConsoleJN)

                Case "RPT2PDF"
                    RPT2PDF(bConsoleJN)

                Case "ScannDokumenteEinlesen"
                    ' This matches the BRAUN check in the five-minute timer block but compares the
                    ' code untrimmed, so a padded value runs the scans there but not here.
                    If altatecClass.gAnpassungsnummer = "BRAUN" Then
                        ScannDokumenteEinlesen(altatecClass.getREG("ScannDokumenteEinlesenDinyPfad", "D:\scan\reinigungssysteme\"), 1)
                        ScannDokumenteEinlesen(altatecClass.getREG("ScannDokumenteEinlesenTeppichPfad", "D:\scan\teppichpflege\"), 2)
                    End If
            End Select

        Else
            ' Now is read once, so all three passes below test the same instant. For example,
            ' 23:33 runs both the 23:33 daily block and the minute "33" block in one call.
            Dim dJetzt As DateTime = Now
            ' Both parts are zero-padded, so 5:03 becomes "05:03" and matches the case labels
            ' exactly.
            Dim sZeitpunkt As String = Format(dJetzt.Hour, "00") & ":" & Format(dJetzt.Minute, "00")

            ' Each daily job runs only if a call lands in its exact minute. A minute with no call
            ' skips the job for that day, and two calls in the same minute run it twice.
            Select Case sZeitpunkt
                Case "02:16"

                    ' Not applies to the whole comparison, so this reads Not (gAnpassungsnummer =
                    ' "FENVAVEL") and is case-insensitive.
                    If Not gAnpassungsnummer = "FENVAVEL" Then
                        ArtikelDurchschnitt_VK()
                        Auftragsstatistiken()
                    End If
                    altatecClass.GeoReOrg()

                Case "12:36"
                    If Not gAnpassungsnummer = "FENVAVEL" Then
                        altatecClass.DeleteSpamAndDeletedEmails()
                    End If

                Case "05:36"
                    altatecClass.CheckPWDmussGeaedertWerden()
                    If Not gAnpassungsnummer = "FENVAVEL" Then
                        ArtikelEANCodeReOrg()
                        altatecClass.DeleteSpamAndDeletedEmails()
                    End If

                ' Two labels make this block run twice a day. DSGVOImport runs for every customer,
                ' including FENVAVEL.
                Case "04:37", "14:37"
                    If Not gAnpassungsnummer = "FENVAVEL" Then
                        altatecClass.HatAdrLieferAdr()
                    End If
                    DSGVOImport()

                Case "03:40"
                    ' Unlike the other fixed times, this block runs only for FENVAVEL and does
                    ' nothing for any other customer.
                    If gAnpassungsnummer = "FENVAVEL" Then
                        FENVAVEL.NAVImport()
                        FENVAVEL.FENVAVEL_KundenDatenExport()
                    End If

                ' For LANTELIX, the logins counted for good (older than a year) are cleared, then the counts
                ' per company stored; the minute "33" block below shows the totals after this in the same call.
                Case "23:33"
                    altatecClass.ReOrgASPNameInKorrespondenz()
                    If gAnpassungsnummer = "LANTELIX" Then
                        ClearemisLoginStatistik()
                        altatecLoginStatistikFirmen()
                    End If
                    ReOrgDEL()
                    EmailsNochmalsZuordnen("EA")
                    EmailsNochmalsZuordnen("EE")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("s_user")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Artikel")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Adressen")
                    VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL("Ansprechpartner")
                    VerwaisteEmailzuordnungenDEL("ALTATECNummer")
                    VerwaisteEmailzuordnungenDEL("ASPNummer")

                Case "20:05"
                    ' The setting is compared with "true" case-insensitively, so "TRUE" also
                    ' enables the conversion. Any other value skips it. The default passed in is
                    ' "true".
                    If altatecClass.getSVariable("altatec_server_RPT2PDF", "Wandelt automatisch alle RPT-Dokumente in PDF-Dokumente um", "true", altatecClass.e_altatec_return_type.rt_string, True, False, "", False) = "true" Then RPT2PDF(bConsoleJN)

                Case "23:56"
                    Select Case gAnpassungsnummer
                        ' The empty case leaves out BRAUN and FENVAVEL; every other customer gets the
                        ' export.
                        Case "BRAUN", "FENVAVEL"
                        Case Else
                            Export_DMS()
                    End Select

                ' A customer not listed here gets no document export at this time. MELTENO runs
                ' all four exports, SOLNOLIA two and LANTELIX one.
                Case "21:48"

                    Select Case altatecClass.gAnpassungsnummer
                        Case "MELTENO"
                            BelegeAdresse_DMS()
                            BelegeAuftrag_DMS()
                            BelegeAngebot_DMS()
                            BelegeBestellung_DMS()
                        Case "SOLNOLIA"
                            BelegeAdresse_DMS()
                            BelegeAuftrag_DMS()
                        Case "LANTELIX"
                            BelegeAuftrag_DMS()
                    End Select
                Case "22:22"
                    If altatecClass.getSVariable("altatec_server_dbreorg", "Datenbank-ReOrg aktivieren (22:22 Uhr) Ja/Nein", "true", altatecClass.e_altatec_return_type.rt_string, True, False, "", False) = "true" Then altatecClass.mySQLDBReOrg()

                Case "05:03"
                    ' Only the stock comparison runs at this time, and only when Gilde.Gilde_JN is
                    ' true.
                    If Gilde.Gilde_JN Then Gilde.GildeConnect("GildeBestandsabgleich")

                Case "06:45"
                    SQL_Sheduler()

            End Select


            ' The minute is tested as two-digit text. Minutes ending in 1 fetch news six times an
            ' hour, and 03 and 33 give the customer-specific jobs two runs an hour.
            Select Case Format(Format(dJetzt.Minute, "00"), "")
                Case "01", "11", "21", "31", "41", "51"
                    altatecClass.GetNewsContent()
                    Exit Select
                ' CARDIO queries the CrefoPay order status, LANTELIX refreshes login statistics,
                ' and any other customer does nothing here.
                Case "03", "33"
                    Select Case altatecClass.gAnpassungsnummer
                        Case "LANTELIX"
                            altatecLoginStatistik()
                        Case "CARDIO"
                            CrefoPayAuftragsstatusAbfragen()
                    End Select

            End Select


            Dim sMinutenZuo As String
            ' Substring(1) keeps only the second character of the two-digit minute. For example,
            ' minute 7 gives "07" and then "7", and minute 42 gives "2".
            sMinutenZuo = Format(Format(dJetzt.Minute, "00"), "").Substring(1)

            Select Case sMinutenZuo
                ' The last digit is "0" at :00, :10 through :50, so the backup spooler and report
                ' scheduler are read every ten minutes.
                Case "0"
                    mySQL_Backup_Restore.ReadSicherungsspooler()
                    ReadReportssheduler()

                ' Digits 2 and 7 fire at :02, :07, :12 and so on, every five minutes. The Gilde
                ' transfers run in this fixed order, and only when Gilde.Gilde_JN is true.
                Case "2", "7"
                    If Gilde.Gilde_JN Then
                        Gilde.GildeConnect("GildeArtikel")
                        Gilde.GildeConnect("GildeStueli")
                        Gilde.GildeConnect("GildeAuftrag")
                        Gilde.GildeConnect("GildeBestellung")
                        Gilde.GildeConnect("GildeAufZurueckEinlesen")
                        Gilde.GildeConnect("GildeBestellPosEinlesen")
                    End If
                    ' Here the value is trimmed, so a padded " FENVAVEL " also counts as FENVAVEL. The
                    ' fixed-time checks above compare it untrimmed.
                    If Not altatecClass.gAnpassungsnummer.Trim.ToUpper = "FENVAVEL" Then
                        SRVersenden()
                    End If
                    ' For BRAUN, the CSV address import and both scan folders are processed every
                    ' five minutes. The same path settings and folder numbers are used as in the
                    ' console command.
                    If altatecClass.gAnpassungsnummer.Trim.ToUpper = "BRAUN" Then
                        RALMELIN_TP_CSV_ADR_IMPORT()
                        ScannDokumenteEinlesen(altatecClass.getREG("ScannDokumenteEinlesenDinyPfad", "D:\scan\reinigungssysteme\"), 1)
                        ScannDokumenteEinlesen(altatecClass.getREG("ScannDokumenteEinlesenTeppichPfad", "D:\scan\teppichpflege\"), 2)
                    End If

            End Select

        End If

    End Sub

End Class
