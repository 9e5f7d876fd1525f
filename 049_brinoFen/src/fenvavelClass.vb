' Imports customer, supplier and article data from the NAV SQL Server database into altatec,
' assigns address groups by stored queries, and builds supplier info sheets. NAVImport runs a
' fixed chain of import steps and then the group assignment. The single-record imports first test
' the NAV connection with NAVCheckDBVerbindung, then read one NAV number from the registry and
' fill the shared altatecSET_ADR.Instance before RunSaveADR saves it. The shared path fields and
' the gNewInfoBlatt_* counters are module-wide state read and reset by these routines. Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows
Imports ADODB
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports Telerik.Windows.Controls
Imports System.Windows.Controls
Imports System.Drawing
Imports System.Windows.Ink
Imports Telerik.Windows.Controls.GridView
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail
Imports System.Windows.Forms
Imports Microsoft.Exchange.WebServices.Data
Imports ZUGFeRD
Imports It.Swiss
Imports System.Security.Cryptography
Imports wv_Basic
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports System.Data.SqlClient
Imports System.ServiceModel.Security.Tokens
Imports System.Runtime.InteropServices
Partial Public Class FENVAVEL


#Region "Variablen"

    'Datenablage Kundenbezogen
    Public Shared gFENVAVEL_NaviStatistikPfad As String = "" 'Pfad für aktuelle Kundenstatistik
    Public Shared gFENVAVEL_NaviArtikelPfad As String = "" 'Pfad für aktuelle Artikelliste
    Public Shared gFENVAVEL_NaviAuftrBestPfad As String = "" 'Pfad für aktuellen Auftragsbestand
    Public Shared gFENVAVEL_NaviGebindePfad As String = "" 'Pfad für aktuelle Gebindeliste
    Public Shared gFENVAVEL_NaviPreisePfad As String = "" 'Pfad für aktuelle Preisliste
    Public Shared gFENVAVEL_NaviReHistoriePfad As String = "" 'Pfad für aktuelle Rechnungshistorie
    Public Shared gFENVAVEL_NaviRetourePfad As String = "" 'Pfad für aktuelle Retourenübersicht
    Public Shared gFENVAVEL_NaviGebNrPfad As String = "" 'Pfad für aktuelle Gebindenummern-Übersicht
    Public Shared gFENVAVEL_NaviKundenPfad As String = "" 'Pfad für NAV Kundendaten
    Public Shared gFENVAVEL_NaviExportVISSSB As String = "" 'Pfad für Erstellung SB_EMi_Alle_Tabellen1.XLS
    Public Shared gFENVAVEL_NaviReHisKredPfad As String = "" 'Pfad für Rechnungshistorie (3 Monate) für die Wiedervorlage
    Public Shared gFENVAVEL_NaviKredPfad As String = "" 'Pfad für Kreditvorlage-Auftragsbestand
    Public Shared gFENVAVEL_PersonalDBPfad As String = "" 'Pfad für Personaldatenbank
    Public Shared gFENVAVEL_PersonalDBPWD As String = "" 'Passwort für Personaldatenbank
    Public Shared gFENVAVEL_VISSMDBPfad As String = "" 'Pfad für VIS_SSB_aktuell_PLZ.MDB
    Public Shared gFENVAVEL_NaviKredOrderPfad As String = "" 'Pfad für Order Lieferantensystem
    Public Shared gFENVAVEL_NaviKredPLPfad As String = "" 'Pfad für Lieferantenpreisliste
    Public Shared gFENVAVEL_NaviKuKrPfad As String = "" 'Pfad für Kundenkredite aus schon vorhandener Datei (kein Navi-Auszug)
    Public Shared gFENVAVEL_NaviKundenLAPfad As String = "" 'Pfad für Lieferadressen
    ''' <summary>
    ''' FENVAVEL_LieferantenInfoblatt replaces this with gWAVPfad &amp; "Infoblatt\" whenever the
    ''' directory does not exist, so a wrong setting is silently overwritten for the rest of the
    ''' process.
    ''' </summary>
    Public Shared gFENVAVEL_Infoblatt_Pfad As String = "" 'Pfad für Infoblaetter-Kunden
    Public Shared gFENVAVEL_NaviExportVendorStatisticPfad As String = "" 'Pfad für Erstellung ExportVendorStatisticButton
    Public Shared gFENVAVEL_NaviExportNAV_BBPfad As String = "" 'Pfad für Erstellung Export NAV BB
    Public Shared gFENVAVEL_NaviExportNAV_GNPfad As String = "" 'Pfad für Erstellung Export NAV GN
    Public Shared gFENVAVEL_NaviExportNAV_INTPfad As String = "" 'Pfad für Erstellung Export NAV INT
    Public Shared gFENVAVEL_NaviExportNAV_PKKPfad As String = "" 'Pfad für Erstellung Export NAV PKK
    'Statistiken
    Public Shared gNewInfoBlatt_adressen As Integer = 0
    ''' <summary>
    ''' These counters, together with gNewInfoBlatt_adressen, are zeroed at the start of
    ''' FENVAVEL_LieferantenInfoblatt and printed in its end summary, so they describe only the
    ''' latest run.
    ''' </summary>
    Public Shared gNewInfoBlatt_ansprechpartner As Integer = 0
    Public Shared gNewInfoBlatt_korrespondenz As Integer = 0
    Public Shared gNewInfoBlatt_telefoneinheiten As Integer = 0
    Public Shared gNewInfoBlatt_wiedervorlage As Integer = 0
    Public Shared gNewInfoBlatt_terminplaner As Integer = 0
    Public Shared gNewInfoBlatt_besuchsbericht As Integer = 0
    Public Shared gNewInfoBlatt_g_notizen As Integer = 0
#End Region

#Region "FENVAVEL - NAV-Import"
    ''' <summary>
    ''' One Try wraps the whole chain, so an exception escaping any step skips every later step and
    ''' is logged once by the Catch. The shown steps FENVAVEL_AG_Zuordnung and
    ''' FENVAVEL_LieferantenInfoblatt catch their own errors and let the chain continue.
    ''' </summary>
    Public Shared Sub NAVImport()
        ' The start time is kept as text and parsed back by DateDiff at the end, so both
        ' conversions use the same current culture.
        Dim start As String = Now.ToString
        Try
            altatecWriteLine("----****----  Starte Datenimport von NAV -> altatec.", "cyan", 800, True, , , , "FENVAVEL Import")


            ' Customer data is handled first, then suppliers, customer credits, articles and info
            ' sheets.
            FENVAVEL_NAV_Kunden_altatec()
            FENVAVEL_NAV_Kunden()
            FENVAVEL_RechHist()
            FENVAVEL_AuftrBest()
            FENVAVEL_KundenAuftragsBestand()
            FENVAVEL_Statistik()
            FENVAVEL_Lieferadressen()
            FENVAVEL_NAV_Kunden_altatec_SB()

            FENVAVEL_NAV_Lieferanten_altatec()
            FENVAVEL_NAV_Lieferanten()
            FENVAVEL_RechHist_Lieferanten()
            FENVAVEL_NAV_Lieferanten_PL()
            FENVAVEL_NAV_Lieferanten_Order()
            FENVAVEL_NAV_Lieferanten_Statistik()

            FENVAVEL_NAV_KuKr_altatec()

            FENVAVEL_Artikel()
            FENVAVEL_Artikel_Import()
            FENVAVEL_Artikel_Gebinde()
            FENVAVEL_Artikel_Preise()
            FENVAVEL_Artikel_ReOrg1()
            FENVAVEL_Artikel_ReOrg2()
            FENVAVEL_Artikel_Zusatzinformationen()
            FENVAVEL_Artikel_altatec()

            ' For FENVAVEL_LieferantenInfoblatt an empty sSQL selects its default query over all
            ' supplier addresses.
            FENVAVEL_KundenInfoblatt("", False)
            FENVAVEL_LieferantenInfoblatt("", False)
            ' The group assignment runs after every import step, so its queries see the addresses
            ' those steps wrote, and the groups it sets are not overwritten by later steps of this
            ' chain.
            FENVAVEL_AG_Zuordnung()

            ' DateDiff with "n" counts minute boundaries crossed, not elapsed minutes: a start at
            ' 10:59:50 and an end at 11:00:10 report 1 minute.
            altatecWriteLine("----****----  Ende Datenimport von NAV -> altatec. Dauer: " & DateDiff("n", start, Now.ToString) & " Minuten.", "cyan", 8000, True, , , , "FENVAVEL Import")
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, , , , "FENVAVEL Import")
        End Try
    End Sub

    ''' <summary>
    ''' The connection string is the stored NAV_DB_ConnString setting, or the template given as
    ''' default, with an ODBC driver prefix. The import runs only when the check returns an empty
    ''' string, and the check also returns empty when the test customer is missing, so only
    ''' connection or query errors stop it.
    ''' </summary>
    Public Shared Sub FENVAVEL_KundenImportFromNAV()
        Dim myCString As String = "Driver={SQL Server};" & getSVariable("NAV_DB_ConnString", "NAV_DB_ConnString", "Server={0};Database={3};User Id={1};Password={2};Application Name=altatec", e_altatec_return_type.rt_string, False)
        If NAVCheckDBVerbindung(myCString) = "" Then
            NAVKundendatenHolen(myCString)
        End If
    End Sub

    ''' <summary>
    ''' Same gate as the customer import, followed by the supplier fetch.
    ''' </summary>
    Public Shared Sub FENVAVEL_LieferantenImportFromNAV()
        Dim myCString As String = "Driver={SQL Server};" & getSVariable("NAV_DB_ConnString", "NAV_DB_ConnString", "Server={0};Database={3};User Id={1};Password={2};Application Name=altatec", e_altatec_return_type.rt_string, False)
        If NAVCheckDBVerbindung(myCString) = "" Then
            NAVLieferantendatenHolen(myCString)
        End If
    End Sub

    ''' <summary>
    ''' Reads the customer number from the registry key NAV_Kundennummer and looks it up in the NAV
    ''' Customer table through a parameterized query. The first matching row is copied field by
    ''' field into the shared altatecSET_ADR instance and then saved as a new altatec address.
    ''' </summary>
    Public Shared Sub NAVKundendatenHolen(ByVal sSQL_ConnString As String)
        altatecWriteLine("Hole Kundendaten aus NAV...", "grau")
        Dim rsNAV As New ADODB.Recordset
        Dim cnNAV As New ADODB.Connection
        Try
            Dim sSQL As String = ""
            Dim sNAV_Kundennummer As String = ""

            cnNAV.Open(sSQL_ConnString)

            sNAV_Kundennummer = getREG("NAV_Kundennummer", "")

            sSQL = "SELECT * FROM ""CDSPROD"".""dbo"".""FENVAVEL GmbH$Customer"" WHERE No_=?;"

            Dim cmdNAV As New ADODB.Command
            cmdNAV.ActiveConnection = cnNAV
            cmdNAV.CommandText = sSQL
            ' The declared parameter size is kept at least 1, because ADO rejects a
            ' variable-length parameter of size 0. An empty registry value therefore still runs
            ' the query rather than failing while the parameter is built.
            cmdNAV.Parameters.Append(cmdNAV.CreateParameter("No_", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sNAV_Kundennummer)), sNAV_Kundennummer))

            ' A client-side cursor makes RecordCount return the real row count. A server-side
            ' cursor can report -1, which would pass the <> 0 test with no row present.
            rsNAV.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsNAV.Open(cmdNAV, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If rsNAV.RecordCount <> 0 Then
                ' Only the current, first row is used. Every field must be set on the shared
                ' instance before RunSaveADR, which saves what the instance holds at that moment.
                altatecSET_ADR.Instance.sKundennummer = DBNullConverterString(rsNAV.Fields("No_").Value)
                altatecSET_ADR.Instance.sFB1 = DBNullConverterString(rsNAV.Fields("Name").Value)
                altatecSET_ADR.Instance.sFB2 = DBNullConverterString(rsNAV.Fields("Name 2").Value)
                altatecSET_ADR.Instance.sMatchCode = DBNullConverterString(rsNAV.Fields("Search Name").Value)
                altatecSET_ADR.Instance.sStrasse = DBNullConverterString(rsNAV.Fields("Address").Value)
                altatecSET_ADR.Instance.sLand = DBNullConverterString(rsNAV.Fields("Country_Region Code").Value)
                altatecSET_ADR.Instance.sPLZ = DBNullConverterString(rsNAV.Fields("Post Code").Value)
                altatecSET_ADR.Instance.sOrt = DBNullConverterString(rsNAV.Fields("City").Value)
                ' The address group is always set to Kunde here, and FENVAVEL_AG_Zuordnung may
                ' later overwrite it.
                altatecSET_ADR.Instance.sAdressgruppe = "Kunde"
                altatecSET_ADR.Instance.sEmail = DBNullConverterString(rsNAV.Fields("E-Mail").Value)
                altatecSET_ADR.Instance.sInternet = DBNullConverterString(rsNAV.Fields("Home Page").Value)
                altatecSET_ADR.Instance.sTelefon = DBNullConverterString(rsNAV.Fields("Phone No_").Value)
                altatecSET_ADR.Instance.sTelefax = DBNullConverterString(rsNAV.Fields("Fax No_").Value)
                altatecSET_ADR.Instance.sBemerkung = DBNullConverterString(rsNAV.Fields("Infotext").Value)
                ' Imported NAV customers are always stored as non-private addresses.
                altatecSET_ADR.Instance.bPrivat = False
                altatecSET_ADR.Instance.RunSaveADR()
                altatecWriteLine("Kunde wurde in altatec angelegt.", "grau", 2000,)
            Else
                altatecWriteLine("Kunde '" & sNAV_Kundennummer & "' wurde in Navision nicht gefunden.", "rot", 4000)
            End If

            ' The explicit closes cover the normal path; the Finally block calls CloseQuietly so
            ' the error path also releases the recordset and connection.
            rsNAV.Close()
            cnNAV.Close()
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True)
        Finally
            CloseQuietly(rsNAV, cnNAV)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of NAVKundendatenHolen for suppliers. It reads the registry key
    ''' NAV_Lieferantennummer, queries the NAV Vendor table, fills sLieferantennummer instead of
    ''' sKundennummer and sets the address group to Lieferant.
    ''' </summary>
    Public Shared Sub NAVLieferantendatenHolen(ByVal sSQL_ConnString As String)
        altatecWriteLine("Hole Lieferantendaten aus NAV...", "grau")
        Dim rsNAV As New ADODB.Recordset
        Dim cnNAV As New ADODB.Connection
        Try
            Dim sSQL As String = ""
            Dim sNAV_Lieferantennummer As String = ""

            cnNAV.Open(sSQL_ConnString)

            sNAV_Lieferantennummer = getREG("NAV_Lieferantennummer", "")

            sSQL = "SELECT * FROM ""CDSPROD"".""dbo"".""FENVAVEL GmbH$Vendor"" WHERE No_=?;"

            Dim cmdNAV As New ADODB.Command
            cmdNAV.ActiveConnection = cnNAV
            cmdNAV.CommandText = sSQL
            cmdNAV.Parameters.Append(cmdNAV.CreateParameter("No_", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sNAV_Lieferantennummer)), sNAV_Lieferantennummer))

            rsNAV.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsNAV.Open(cmdNAV, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If rsNAV.RecordCount <> 0 Then
                altatecSET_ADR.Instance.sLieferantennummer = DBNullConverterString(rsNAV.Fields("No_").Value)
                altatecSET_ADR.Instance.sFB1 = DBNullConverterString(rsNAV.Fields("Name").Value)
                altatecSET_ADR.Instance.sFB2 = DBNullConverterString(rsNAV.Fields("Name 2").Value)
                altatecSET_ADR.Instance.sMatchCode = DBNullConverterString(rsNAV.Fields("Search Name").Value)
                altatecSET_ADR.Instance.sStrasse = DBNullConverterString(rsNAV.Fields("Address").Value)
                altatecSET_ADR.Instance.sLand = DBNullConverterString(rsNAV.Fields("Country_Region Code").Value)
                altatecSET_ADR.Instance.sPLZ = DBNullConverterString(rsNAV.Fields("Post Code").Value)
                altatecSET_ADR.Instance.sOrt = DBNullConverterString(rsNAV.Fields("City").Value)
                altatecSET_ADR.Instance.sAdressgruppe = "Lieferant"
                altatecSET_ADR.Instance.sEmail = DBNullConverterString(rsNAV.Fields("E-Mail").Value)
                altatecSET_ADR.Instance.sInternet = DBNullConverterString(rsNAV.Fields("Home Page").Value)
                altatecSET_ADR.Instance.sTelefon = DBNullConverterString(rsNAV.Fields("Phone No_").Value)
                altatecSET_ADR.Instance.sTelefax = DBNullConverterString(rsNAV.Fields("Fax No_").Value)
                altatecSET_ADR.Instance.sBemerkung = DBNullConverterString(rsNAV.Fields("Infotext").Value)
                altatecSET_ADR.Instance.bPrivat = False
                altatecSET_ADR.Instance.RunSaveADR()
                altatecWriteLine("Lieferant wurde in altatec angelegt.", "grau", 2000,)
            Else
                altatecWriteLine("Lieferant '" & sNAV_Lieferantennummer & "' wurde in Navision nicht gefunden.", "rot", 4000, , , , , "NAVKundendatenHolen")
            End If

            rsNAV.Close()
            cnNAV.Close()
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True)
        Finally
            CloseQuietly(rsNAV, cnNAV)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the given connection and looks up customer 10101 as a probe. It returns an empty
    ''' string when the caller may proceed and the error text otherwise, and it logs the outcome in
    ''' either case.
    ''' </summary>
    Public Shared Function NAVCheckDBVerbindung(ByVal sSQL_ConnString As String) As String
        altatecWriteLine("Verbindung zur NAV Datenbank...", "grau")

        ' "-1" marks the state "connected and queried, but no row found". It can only survive to
        ' the Select if the query ran without throwing.
        Dim ret As String = "-1"
        Dim rsNAV As New ADODB.Recordset
        Dim cnNAV As New ADODB.Connection
        Try
            Dim sSQL As String = ""

            cnNAV.Open(sSQL_ConnString)
            sSQL = "SELECT No_ FROM ""CDSPROD"".""dbo"".""FENVAVEL GmbH$Customer"" WHERE No_=10101;"

            rsNAV.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsNAV.Open(sSQL, cnNAV, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            If rsNAV.RecordCount <> 0 Then
                ret = ""
            End If

            rsNAV.Close()
            cnNAV.Close()
        Catch ex As Exception
            ' Any failure to connect or query replaces the sentinel with the error text, which the
            ' Select then logs and returns unchanged.
            ret = getErr(ex)
        Finally
            CloseQuietly(rsNAV, cnNAV)
        End Try

        ' Examples of the three cases. A row is found: returns "" and logs OK. No row is found:
        ' logs the missing customer and still returns "", so callers import anyway. The server is
        ' unreachable: returns the error text and the caller skips its import.
        Select Case ret
            Case ""
                altatecWriteLine("OK", "gruen", 100,)
            Case "-1"
                altatecWriteLine("Kundennummer '10101' wurde nicht gefunden!", "rot", 3000, True)
                ret = ""
            Case Else
                altatecWriteLine(ret, "rot", 6000, True)
        End Select

        Return ret
    End Function
#End Region


#Region "AG_ Zuordnungen"
    ''' <summary>
    ''' Each row of group FENVAVEL_AGZuordnung pairs a query (Homepage) with a target address group
    ''' (Name3). Rows run in Nummer order, so an address hit by several queries ends with the group
    ''' of the highest Nummer.
    ''' </summary>
    Public Shared Sub FENVAVEL_AG_Zuordnung()

        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Try
            Dim start As String = Now.ToString

            Dim sSQL As String = ""

            altatecWriteLine("Start AG-Zuordnung...", "cyan", 0, True)

            ' mySQL_ConnString is the altatec database, unlike the NAV connection strings built in
            ' the import routines above.
            cn.Open(mySQL_ConnString)

            'Zieldaten auslesen
            sSQL = "SELECT Nummer, Name1, Name3, Homepage FROM gruppen WHERE Gruppe='FENVAVEL_AGZuordnung' Order By Nummer;"
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            ' Each row contributes one query and one target group. An empty Homepage value is
            ' still passed on, and its failure is reported by FENVAVEL_AG_Zuordnung2.
            While rs.EOF = False
                System.Console.WriteLine(" Ändere AG: " & rs.Fields("Name3").Value & ("..."))

                ' A failing query is logged inside FENVAVEL_AG_Zuordnung2 and does not stop the
                ' remaining rows.
                FENVAVEL_AG_Zuordnung2(DBNullConverterString(rs.Fields("Homepage").Value), DBNullConverterString(rs.Fields("Name3").Value))

                ' DoEvents lets the Windows Forms message loop run between rows, so the UI stays
                ' responsive during a long assignment.
                System.Windows.Forms.Application.DoEvents()
                rs.MoveNext()
            End While

            rs.Close()
            cn.Close()
            ' DateDiff with "s" counts second boundaries between the stored start text and now.
            altatecWriteLine("Ende AG-Zuordnung. Dauer: " & DateDiff("s", start, Now.ToString) & " Sekunden.", "cyan", 5000, True)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True)
        Finally
            CloseQuietly(rs, cn)
        End Try


    End Sub

    ''' <summary>
    ''' sSQL is run unchanged and must return the columns Adressgruppe and ALTATECNummer. ALTATECNummer
    ''' goes into the UPDATE unquoted, so it must be numeric.
    ''' </summary>
    Public Shared Sub FENVAVEL_AG_Zuordnung2(ByVal sSQL As String, ByVal sAG As String)
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Try
            Dim start As String = Now.ToString


            cn.Open(mySQL_ConnString)

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            While rs.EOF = False
                ' Under Option Compare Text this test ignores case: an address whose group is
                ' "kunde" counts as already in group "Kunde" and is not updated. A NULL group
                ' becomes an empty string and is always updated unless sAG is empty.
                If DBNullConverterString(rs.Fields("Adressgruppe").Value) <> sAG Then
                    ' Backslashes are doubled and then single quotes are doubled, so sAG stays
                    ' inside the SQL string literal. For example, O'Brien\X becomes 'O''Brien\\X'.
                    ' Each changed address costs one separate UPDATE statement.
                    SQLExecute("UPDATE adressen SET Adressgruppe='" & Replace(Replace(sAG, "\", "\\"), "'", "''") & "' WHERE ALTATECNummer=" & rs.Fields("ALTATECNummer").Value & ";")

                    System.Console.WriteLine("  ALTATECNummer: " & rs.Fields("ALTATECNummer").Value & ("... Geändert!"))
                Else
                    System.Console.WriteLine("  ALTATECNummer: " & rs.Fields("ALTATECNummer").Value & ("..."))
                End If
                ' Yields to the UI between addresses, as the caller does between queries.
                System.Windows.Forms.Application.DoEvents()
                rs.MoveNext()
            End While

            rs.Close()
            cn.Close()
        Catch ex As Exception
            ' The message carries the target group and the full query, so the failing row of the
            ' gruppen table can be identified. The caller's loop continues with the next row.
            altatecWriteLine(getErr(ex) & vbNewLine & "sAG: " & sAG & vbNewLine & "sSQL: " & sSQL, "rot", 6000, True)
        Finally
            CloseQuietly(rs, cn)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Builds a supplier info sheet for each selected address. An empty or blank sSQL selects the
    ''' default set, and a custom query must return ALTATECNummer and Lieferantennummer.
    ''' </summary>
    Public Shared Sub FENVAVEL_LieferantenInfoblatt(sSQL As String, PDFLoeschenJN As Boolean)
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Try
            Dim start As String = Now.ToString


            ' Zeroing all counters first makes the end summary show only the work of this call.
            gNewInfoBlatt_adressen = 0
            gNewInfoBlatt_ansprechpartner = 0
            gNewInfoBlatt_korrespondenz = 0
            gNewInfoBlatt_telefoneinheiten = 0
            gNewInfoBlatt_wiedervorlage = 0
            gNewInfoBlatt_terminplaner = 0
            gNewInfoBlatt_besuchsbericht = 0
            gNewInfoBlatt_g_notizen = 0

            altatecWriteLine("Start Lieferanten-Infoblatt...", "cyan", 0, True)

            ' The fallback is assigned to the shared field itself, so later runs in the same
            ' process use it without checking the directory again.
            If DirExists(gFENVAVEL_Infoblatt_Pfad) = False Then
                gFENVAVEL_Infoblatt_Pfad = gWAVPfad & "Infoblatt\"
            End If

            cn.Open(mySQL_ConnString)

            ' Under Option Compare Text, a blank or whitespace-only sSQL selects the default
            ' query. A Nothing value throws at Trim and is logged by the Catch without producing
            ' any sheet.
            If sSQL.Trim = "" Then
                ' By default, every address with a non-NULL, non-zero supplier number gets a
                ' sheet.
                sSQL = "SELECT ALTATECNummer, Lieferantennummer FROM adressen WHERE (Lieferantennummer IS NOT NULL AND Lieferantennummer <> 0);"
            End If

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            While rs.EOF = False
                System.Console.WriteLine("  ALTATECNummer: " & rs.Fields("ALTATECNummer").Value & ("..."))
                ' The field values are passed as they come from the recordset, relying on Option
                ' Strict Off for conversion. The report file name is fixed, and PDFLoeschenJN is
                ' forwarded unchanged for every address.
                FENVAVEL_LieferantenInfoblatt2(rs.Fields("ALTATECNummer").Value, "FENVAVEL_Lieferanten-Infoblatt.rpt", rs.Fields("Lieferantennummer").Value, PDFLoeschenJN)
                System.Windows.Forms.Application.DoEvents()
                rs.MoveNext()
            End While

            rs.Close()
            cn.Close()
            ' The summary lists the counters in a fixed order with short labels and adds the run
            ' time in seconds.
            altatecWriteLine("Ende Lieferanten-Infoblatt." & vbCrLf _
                                   & "Adr: " & gNewInfoBlatt_adressen _
                                   & " / ASP: " & gNewInfoBlatt_ansprechpartner _
                                   & " / Korr: " & gNewInfoBlatt_korrespondenz _
                                   & " / Telefon: " & gNewInfoBlatt_telefoneinheiten _
                                   & " / WV: " & gNewInfoBlatt_wiedervorlage _
                                   & " / Termin: " & gNewInfoBlatt_terminplaner _
                                   & " / BB: " & gNewInfoBlatt_besuchsbericht _
                                   & " / GN: " & gNewInfoBlatt_g_notizen _
                                   & vbCrLf & "Dauer: " & DateDiff("s", start, Now.ToString) & " Sekunden.", "cyan", 5000, True)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True)
        Finally
            CloseQuietly(rs, cn)
        End Try
    End Sub


End Class
