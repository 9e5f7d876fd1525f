' Runs a one-shot data transfer from the database behind SAP_DB_ConnString into local tables,
' driven by Start. Start first loads configuration through StartLoadKonfig, then prints a short
' report on the WAV directory and both database connections, then dispatches on sAktion. For
' "TRUNCATE" each table group is emptied after its own Yes/No prompt. For "COMPLETE" two SELECT
' statements are built and handed to Adressen and Ansprechpartner, and the contact rows are saved
' one by one through the shared altatecSET_ASP.Instance. UpdateAdressen and UpdateAnsprechpartner
' turn one reader row into a ChrW(7)-delimited field list for MakeUpdateString. Option Compare
' Text makes every string "=" and Select Case comparison here case-insensitive, so an sAktion of
' "truncate" still matches "TRUNCATE".
Option Compare Text

Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Windows
Imports brinoFen.altatecClass

''' <summary>
''' All members are Shared and the class keeps no fields of its own. Connection strings, paths and
''' the adjustment number come from shared values such as SAP_DB_ConnString, gWAVPfad and
''' gAnpassungsnummer, so StartLoadKonfig has to run before any other member is used.
''' </summary>
Public Class SAP2xRMClass

    ''' <summary>
    ''' Works in three independent Try blocks (configuration, analysis report, action), so a failure
    ''' in the report does not stop the action. Any sAktion other than TRUNCATE or COMPLETE only
    ''' logs the start message and then reaches the final pause.
    ''' </summary>
    Public Shared Sub Start(Optional bConsoleJN As Boolean = True, Optional sDBNummer As String = "", Optional sAktion As String = "")
        Dim sSQL As String

        'Konfig laden
        Try
            ' A False result ends the run before anything is checked or changed. If
            ' StartLoadKonfig throws instead, the error is logged and execution continues with
            ' whatever configuration is already in place.
            If StartLoadKonfig(sDBNummer) = False Then
                Exit Sub
            End If
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 15000, True, 0, "", "", "Start 1", False, True, False, "", "", 0)
        End Try

        Try
            Dim sAnalyse As String = ""
            Dim sErr As String = ""
            sAnalyse &= "Analyse:" & vbNewLine
            sAnalyse &= "============================================================================" & vbNewLine
            ' Only adds a status line; a missing directory does not stop the run.
            If DirExists(gWAVPfad, False) Then
                sAnalyse &= "WAV-Verzeichnis:                          OK!" & vbNewLine
            Else
                sAnalyse &= "WAV-Verzeichnis:                          Nicht OK!" & vbNewLine
            End If
            ' An empty return value means the connection works. Any other text is an error
            ' description, which is appended under the "Nicht OK!" line.
            sErr = CheckDBVerbindung()
            If sErr = "" Then
                sAnalyse &= "Datenbankverbindung zur altatec Datenbank:   OK!" & vbNewLine
            Else
                sAnalyse &= "Datenbankverbindung zur altatec Datenbank:   Nicht OK!" & vbNewLine
                sAnalyse &= sErr & vbNewLine
            End If

            ' Uses the same contract as above: "" for success, error text otherwise (see
            ' SAPCheckDBVerbindung below).
            sErr = SAPCheckDBVerbindung()
            If sErr = "" Then
                sAnalyse &= "Datenbankverbindung zur SAP Datenbank:    OK!" & vbNewLine
            Else
                sAnalyse &= "Datenbankverbindung zur SAP Datenbank:    Nicht OK!" & vbNewLine
                sAnalyse &= sErr & vbNewLine
            End If

            ' This line has no trailing vbNewLine because Console.WriteLine below ends the report.
            sAnalyse &= "Anpassungsnummer:                         " & gAnpassungsnummer

            Console.WriteLine(sAnalyse)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 15000, True, 0, "", "", "Start 2", False, True, False, "", "", 0)
        End Try

        '#####################################################################################
        '#####################################################################################
        'MANDANTENUNABHÄNGIGE TABELLEN 

        sSQL = ""

        ' Errors from the truncate prompts or from the COMPLETE import are logged as "Start 3".
        ' The method then still reaches the pause at the end.
        Try
            altatecWriteLine("SAP2xRM - " & sAktion & " gestartet!", "gelb", 0, True, "0", "", "", "Start", False, True, False, "", "", 0)

            Select Case sAktion
                Case "TRUNCATE"
                    ' Asks once per table group. Answering No skips only that group.
                    subTRUNCATE()

                ' Addresses are handled before contacts. The ANSPRECHPARTNER block reuses sSQL, so
                ' each query is complete before its call and is then overwritten.
                Case "COMPLETE"


                    'ADRESSEN lesen mit erweiterten Daten, die direkt aus SAP übertragen werden.
                    sSQL = "SELECT "

                    ' Maps the partner type letter to a German group name. For example 'C' becomes
                    ' 'Kunde', and any letter other than S, C or L becomes '???'.
                    sSQL &= "(case T0.[CardType] "
                    sSQL &= "when 'S' then 'Lieferant' "
                    sSQL &= "when 'C' then 'Kunde' "
                    sSQL &= "when 'L' then 'Interessent' "
                    sSQL &= "else '???' end) as 'Adressgruppe', "

                    sSQL &= "T0.[CardCode], "
                    sSQL &= "T0.[CardName] as 'Firmenbezeichnung1', "
                    sSQL &= "T0.AliasName as 'Alias/Matchcode', "
                    sSQL &= "T0.[GroupCode], "
                    sSQL &= "T1.[GroupName] as 'Branche', "
                    sSQL &= "T0.[Currency] as 'Waehrung', "
                    sSQL &= "T0.[Balance], "
                    sSQL &= "T0.[DNotesBal], "
                    sSQL &= "T0.[OrdersBal], "

                    sSQL &= "T0.[LicTradNum], "
                    sSQL &= "T0.[Phone1] as 'Tel1', "
                    sSQL &= "T0.[Phone2] as 'Tel2', "
                    sSQL &= "T0.[Cellular] as 'Mobil', "
                    sSQL &= "T0.[Fax], "
                    sSQL &= "T0.[E_Mail], "
                    sSQL &= "T0.[IntrntSite] as 'Internet', "
                    sSQL &= "T0.[ShipType] as 'Versandart-Code', "
                    sSQL &= "T4.[TrnspName] as 'Versandart', "

                    sSQL &= "T0.[ProjectCod], "
                    sSQL &= "T6.[PrjName], "
                    sSQL &= "T0.[CntctPrsn] as 'HauptASP', "

                    sSQL &= "T0.[Notes] as 'Bemerkungen', "

                    sSQL &= "T0.[SlpCode], "
                    sSQL &= "T7.[SlpName], "

                    sSQL &= "T5.[ShortName], "

                    sSQL &= "T0.[frozenFor], "

                    sSQL &= "T0.[BillToDef] as 'RechAdrMatchcocde', "
                    sSQL &= "T0.[ZipCode] as 'RechPLZ', "
                    sSQL &= "T0.[City] as 'RechOrt', "
                    sSQL &= "T0.[Address] as 'RechStrasse', "
                    sSQL &= "T0.[StreetNo] as 'RechStrassenNo', "

                    sSQL &= "T0.[ShipToDef] as 'LiefAdrMatchcocde', "
                    sSQL &= "T0.[MailZipCod] as 'LiefPLZ', "
                    sSQL &= "T0.[MailCity] as 'LiefOrt', "
                    sSQL &= "T0.[MailAddres] as 'LiefStrasse', "
                    sSQL &= "T0.[MailStrNo] as 'LiefStrassenNo', "

                    sSQL &= "T0.[GroupNum], "
                    sSQL &= "T2.[PymntGroup] as 'Zahlungsbedingungen', "
                    sSQL &= "T0.[ListNum], "
                    sSQL &= "T3.[ListName], "
                    ' Turns the VAT status letter into a tax-key string. For example 'N' gives
                    ' '4', and an unknown status gives '???'.
                    sSQL &= "(case T0.[VatStatus] "
                    sSQL &= "when 'Y' then '1' " 'Steuerpflichtig (Slevis 1)
                    sSQL &= "when 'N' then '4' " 'Steuerfrei innerhalb EU (Slevis 4) 
                    sSQL &= "when 'E' then '3' " 'Steuerfrei Drittland (Slevis 3)
                    sSQL &= "else '???' end) as 'Steuerschluessel', "
                    sSQL &= "T0.[ECVatGroup], "


                    sSQL &= "T0.[Free_Text] as 'Bemerkungen2', "

                    sSQL &= "T0.[updateDate] "

                    ' The INNER JOINs drop every partner that has no matching group, payment term,
                    ' price list, language or sales employee row. The two LEFT JOINs keep partners
                    ' without a shipping type or project and return NULL for TrnspName or PrjName.
                    sSQL &= "FROM OCRD T0 "
                    sSQL &= "INNER JOIN OCRG T1 ON T0.GroupCode = T1.GroupCode "
                    sSQL &= "INNER JOIN OCTG T2 ON T0.GroupNum = T2.GroupNum "
                    sSQL &= "INNER JOIN OPLN T3 ON T0.ListNum = T3.ListNum "
                    sSQL &= "left JOIN OSHP T4 ON T0.ShipType = T4.TrnspCode "
                    sSQL &= "INNER JOIN OLNG T5 ON T0.LangCode = T5.Code "
                    sSQL &= "left JOIN OPRJ T6 ON T0.ProjectCod = T6.PrjCode "
                    sSQL &= "INNER JOIN OSLP T7 ON T0.SlpCode = T7.SlpCode "

                    ' Sorting by type first groups suppliers, customers and leads, and within each
                    ' group rows follow CardCode.
                    sSQL &= "order by "
                    sSQL &= "T0.[CardType], T0.[CardCode];"
                    Adressen(True, sSQL)

                    'ANSPRECHPARTNER
                    sSQL = "SELECT "
                    sSQL &= "T0.[CntctCode], "
                    sSQL &= "T0.[CardCode], "
                    ' The full name is aliased as VorUndNachName. Ansprechpartner falls back to it
                    ' when both FirstName and LastName are empty.
                    sSQL &= "T0.[Name] as 'VorUndNachName', "

                    ' Produces the value that becomes Anrede. 'F' gives 'weibl.', 'E' gives an
                    ' empty string, and unknown codes give '???'.
                    sSQL &= "(case T0.[Gender] "
                    sSQL &= "when 'F' then 'weibl.' "
                    sSQL &= "when 'M' then 'männl.' "
                    sSQL &= "when 'E' then '' "
                    sSQL &= "else '???' end) as 'Geschlecht', "

                    sSQL &= "T0.[Title], "
                    sSQL &= "T0.[FirstName], "
                    sSQL &= "T0.[LastName], "
                    sSQL &= "T0.[Position], "
                    sSQL &= "T0.[Tel1], "
                    sSQL &= "T0.[Tel2], "
                    sSQL &= "T0.[Fax], "
                    ' Cellolar and E_MailL are looked up by exactly these names in
                    ' Ansprechpartner, so renaming a column here means changing the NullConverter
                    ' calls too.
                    sSQL &= "T0.[Cellolar], "
                    sSQL &= "T0.[E_MailL], "
                    sSQL &= "T0.[Notes1], "
                    sSQL &= "T0.[Notes2], "
                    sSQL &= "T0.[BirthDate], "
                    sSQL &= "T0.[updateDate], "
                    sSQL &= "T0.[updateTime] "
                    sSQL &= "FROM OCPR T0 "
                    sSQL &= "order by "
                    sSQL &= "T0.[CardCode], "
                    sSQL &= "T0.[Name] "
                    ' Runs the query row by row and saves each contact. The progress total comes
                    ' from a separate count over all of OCPR.
                    Ansprechpartner(True, sSQL)

                Case "ONLYCHANGES"
            End Select
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 15000, True, 0, "", "", "Start 3", False, True, False, "", "", 0)
        End Try

        ' Pauses before returning on every path that gets past the configuration step, including
        ' after logged errors.
        Sleep(3000)
    End Sub

    ''' <summary>
    ''' Returns the row count of one table in the source database. The name is appended verbatim, so
    ''' "OCPR" yields "SELECT count(*) AS Anz FROM OCPR" and it must be a plain table identifier. On
    ''' any error 0 is returned.
    ''' </summary>
    Public Shared Function getRowCountSAP(sTabelle As String) As Long
        Dim lAnz As Long = 0
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Dim sSQL As String = "SELECT count(*) AS Anz FROM " & sTabelle
        Dim OleDBConnection As SqlClient.SqlConnection = Nothing

        Try
            OleDBConnection = New SqlClient.SqlConnection(SAP_DB_ConnString)
            command = OleDBConnection.CreateCommand
            command.CommandText = sSQL
            OleDBConnection.Open()
            reader = command.ExecuteReader()

            If reader.HasRows Then
                While reader.Read
                    ' The trimmed text from NullConverter is converted implicitly to Long. A count
                    ' query returns one row, so the loop runs once.
                    lAnz = NullConverter(reader, "Anz").Trim
                End While
            End If

            ' Explicit close and dispose on the normal path. The Finally block disposes again,
            ' which ADO.NET objects accept without error.
            reader.Close()
            reader.Dispose()
            command.Connection.Close()
            command.Connection.Dispose()
            command.Dispose()
        Catch ex As Exception
            ' The error is printed in red only in console mode. Otherwise it is swallowed and the
            ' caller just receives 0.
            If gConsoleJN Then
                Console.ForegroundColor = ConsoleColor.Red
                Console.WriteLine(getErr(ex))
                Console.ForegroundColor = ConsoleColor.White
            End If
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If command IsNot Nothing Then command.Dispose()
            If OleDBConnection IsNot Nothing Then OleDBConnection.Dispose()
        End Try
        Return lAnz
    End Function

    ''' <summary>
    ''' Tests the source connection by opening it and reading one small table. It returns "" on
    ''' success and the formatted exception text otherwise. The rows read only prove that the query
    ''' ran and are not passed back.
    ''' </summary>
    Public Shared Function SAPCheckDBVerbindung() As String
        Dim OleDBConnection As SqlClient.SqlConnection = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Dim sSQL As String

        Dim sErr As String

        sSQL = "SELECT DiscType FROM ADG1;" 'Primary Keys abfragen

        Try
            OleDBConnection = New SqlClient.SqlConnection(SAP_DB_ConnString)
            command = OleDBConnection.CreateCommand
            command.CommandText = sSQL
            OleDBConnection.Open()
            reader = command.ExecuteReader()

            If reader.HasRows Then
                While reader.Read
                    sSQL = NullConverter(reader, "DiscType")
                End While
            End If

            reader.Close()
            reader.Dispose()
            command.Connection.Close()
            command.Connection.Dispose()
            command.Dispose()

            sErr = ""
        Catch ex As Exception
            sErr = getErr(ex)
        Finally
            ' State is used as a number here. ConnectionState.Closed is 0, so Close runs only for
            ' a non-zero state such as Open (1) or Broken (16), which covers the case where an
            ' exception left the connection open.
            If OleDBConnection IsNot Nothing AndAlso OleDBConnection.State Then OleDBConnection.Close()
        End Try
        ' Dispose happens after the Try, so it also runs when the connection was already closed on
        ' the normal path.
        If OleDBConnection IsNot Nothing Then OleDBConnection.Dispose()
        Return sErr
    End Function

    ''' <summary>
    ''' Clears the six groups in a fixed order. subTRUNCATETabelle catches its own errors, so one
    ''' failing group does not stop the later prompts, and this Catch only sees errors that escape
    ''' it.
    ''' </summary>
    Public Shared Sub subTRUNCATE()
        Try
            subTRUNCATETabelle("Adressen")
            subTRUNCATETabelle("Ansprechpartner")
            subTRUNCATETabelle("Artikel")
            subTRUNCATETabelle("Angebote")
            subTRUNCATETabelle("Auftrag")
            subTRUNCATETabelle("Bestellungen")
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 15000, True, 0, "", "", "subTRUNCATE", False, True, False, "", "", 0)
        End Try
    End Sub

    Public Shared Sub subTRUNCATETabelle(sTabelle As String)
        Try
            ' Nothing is deleted unless the user answers Yes. A table name that matches no Case
            ' below is still asked about but changes nothing, and the match ignores case because
            ' of Option Compare Text.
            If MsgBox2("Wollen Sie die Tabelle(n) '" & sTabelle & "' wirklich leeren?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None) = MessageBoxResult.Yes Then
                Select Case sTabelle
                    Case "Adressen"
                        ' Only Adressen and Ansprechpartner are cleared with DELETE and an
                        ' exclusion list, so rows with ALTATECNummer 1, 999999994, 999999998 or
                        ' 999999999 survive. Switching these to TRUNCATE would remove those rows
                        ' as well. The other groups below empty their tables completely.
                        SQLExecute("Delete From Adressen Where ALTATECNummer Not In (1,999999994,999999998,999999999);", "", False)

                    ' Contact rows are deleted with the same exclusion list as Adressen, but the
                    ' three dependent asp tables are emptied completely.
                    Case "Ansprechpartner"
                        SQLExecute("Delete From Ansprechpartner Where ALTATECNummer Not In (1,999999994,999999998,999999999);", "", False)
                        SQLExecute("TRUNCATE aspbankverbindung;", "", False)
                        SQLExecute("TRUNCATE aspgruppenzuordnung;", "", False)
                        SQLExecute("TRUNCATE aspnebenadressen;", "", False)

                    ' Empties all 17 article tables as separate statements, one after another.
                    ' Nothing in this code wraps them in a transaction.
                    Case "Artikel"
                        SQLExecute("TRUNCATE Artikel;", "", False)
                        SQLExecute("TRUNCATE artikellagerort;", "", False)
                        SQLExecute("TRUNCATE artikellieferant;", "", False)
                        SQLExecute("TRUNCATE artikelkunde;", "", False)
                        SQLExecute("TRUNCATE artikelkategorie;", "", False)
                        SQLExecute("TRUNCATE artikelkalkulation;", "", False)
                        SQLExecute("TRUNCATE artikelinventurstapel;", "", False)
                        SQLExecute("TRUNCATE artikelaktionen;", "", False)
                        SQLExecute("TRUNCATE artikelpreisgruppe;", "", False)
                        SQLExecute("TRUNCATE artikelse;", "", False)
                        SQLExecute("TRUNCATE artikelseleced;", "", False)
                        SQLExecute("TRUNCATE artikelselecedpaket;", "", False)
                        SQLExecute("TRUNCATE artikelsetemp;", "", False)
                        SQLExecute("TRUNCATE artikelstaffelpreise;", "", False)
                        SQLExecute("TRUNCATE artikelzusatz;", "", False)
                        SQLExecute("TRUNCATE artikelzusatzrf;", "", False)
                        SQLExecute("TRUNCATE artikelzusatztext;", "", False)

                    Case "Angebote"
                        SQLExecute("TRUNCATE angebotkopf;", "", False)
                        SQLExecute("TRUNCATE angebotpos;", "", False)

                    ' Empties order headers, positions, stock bookings and their extension tables:
                    ' nine tables in total.
                    Case "Auftrag"
                        SQLExecute("TRUNCATE auftrag0;", "", False)
                        SQLExecute("TRUNCATE auftrag0zusatz;", "", False)
                        SQLExecute("TRUNCATE auftraglager;", "", False)
                        SQLExecute("TRUNCATE auftraglagerbuchungen;", "", False)
                        SQLExecute("TRUNCATE auftraglagerbuchungenseriennummern;", "", False)
                        SQLExecute("TRUNCATE auftragpos0;", "", False)
                        SQLExecute("TRUNCATE auftragposvarianten;", "", False)
                        SQLExecute("TRUNCATE auftragposzusatz;", "", False)
                        SQLExecute("TRUNCATE auftragposzusatztext;", "", False)

                    Case "Bestellungen"
                        SQLExecute("TRUNCATE bestell;", "", False)
                        SQLExecute("TRUNCATE bestellpos;", "", False)
                        SQLExecute("TRUNCATE bestellposzusatztext;", "", False)

                End Select
            End If
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 15000, True, 0, "", "", "subTRUNCATETabelle", False, True, False, "", "", 0)
        End Try
    End Sub

    Public Shared Sub Adressen(KomplettJN As Boolean, Optional sSQL As String = "")

    End Sub

    ''' <summary>
    ''' Reads every row of sSQL from the source database and stores each contact through the shared
    ''' altatecSET_ASP.Instance. With KomplettJN False the rows are still read, but nothing is saved
    ''' or counted. A one-line console progress display is rewritten for each saved row.
    ''' </summary>
    Public Shared Sub Ansprechpartner(KomplettJN As Boolean, Optional sSQL As String = "")
        Dim OleDBConnection As SqlClient.SqlConnection = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Dim sVorname As String = ""
        Dim sNachname As String = ""
        Dim sAlleGefundeneAnsprechpartner As String = ""
        Dim lCounter As Long = 0

        Try
            ' The total used in the progress display is the count of the whole OCPR table,
            ' converted to text. If counting fails it is "0", so the display reads, for example,
            ' "12 von: 0".
            sAlleGefundeneAnsprechpartner = getRowCountSAP("OCPR")

            OleDBConnection = New SqlClient.SqlConnection(SAP_DB_ConnString)
            command = OleDBConnection.CreateCommand
            command.CommandText = sSQL
            OleDBConnection.Open()
            reader = command.ExecuteReader()

            If reader.HasRows Then
                While reader.Read

                    If KomplettJN = True Then
                        sVorname = NullConverter(reader, "FirstName").Trim
                        sVorname = NullConverter(reader, "FirstName").Trim
                        sNachname = NullConverter(reader, "LastName").Trim

                        ' Used only when both name parts are empty. The combined name is split at
                        ' spaces: "X Y Z" gives sVorname "X" and sNachname " Y Z", which is
                        ' trimmed to "Y Z" below. A single word stays entirely in sNachname.
                        ' Double spaces create empty pieces that the final Trim removes from the
                        ' ends.
                        If (sVorname & sNachname).Trim = "" Then
                            sVorname = ""
                            sNachname = NullConverter(reader, "VorUndNachName").Trim
                            If sNachname.Contains(" ") Then
                                Dim pieces As String() = sNachname.Split(New Char() {" "c})
                                sVorname = pieces(0)

                                sNachname = ""
                                For n As Integer = 1 To pieces.Count - 1
                                    sNachname &= " " & pieces(n)
                                Next
                            End If
                        End If

                        ' The shared altatecSET_ASP.Instance is filled field by field for each row.
                        ' RunSaveASP is then called once per row.
                        altatecSET_ASP.Instance.sVorname = sVorname.Trim
                        altatecSET_ASP.Instance.sNachname = sNachname.Trim
                        ' Every contact is handed over with the literal ALTATECNummer "TEMP", so
                        ' no counter value is drawn here.
                        altatecSET_ASP.Instance.sALTATECNummer = "TEMP"

                        altatecSET_ASP.Instance.sUe50 = NullConverter(reader, "CntctCode").Trim
                        ' Receives the text from the Geschlecht CASE expression, for example
                        ' "weibl." for 'F'.
                        altatecSET_ASP.Instance.sAnrede = NullConverter(reader, "Geschlecht").Trim
                        altatecSET_ASP.Instance.sTitel = NullConverter(reader, "Title").Trim
                        altatecSET_ASP.Instance.sFunktion = NullConverter(reader, "Position").Trim
                        altatecSET_ASP.Instance.sTelefon = NullConverter(reader, "Tel1").Trim
                        altatecSET_ASP.Instance.sTelefonPrivat = NullConverter(reader, "Tel2").Trim
                        altatecSET_ASP.Instance.sTelefax = NullConverter(reader, "Fax").Trim
                        altatecSET_ASP.Instance.sMobil = NullConverter(reader, "Cellolar").Trim
                        altatecSET_ASP.Instance.sEmail = NullConverter(reader, "E_MailL").Trim
                        ' The two note fields are not trimmed and are joined with a line break, so
                        ' two empty notes still give a single vbNewLine.
                        altatecSET_ASP.Instance.sBemerkung = NullConverter(reader, "Notes1") & vbNewLine & NullConverter(reader, "Notes2")
                        altatecSET_ASP.Instance.sGeburtstag = NullConverter(reader, "BirthDate").Trim
                        altatecSET_ASP.Instance.sGeaendetAm = NullConverter(reader, "updateDate").Trim

                        altatecSET_ASP.Instance.RunSaveASP()

                        ' Counts only rows that reached RunSaveASP. If an exception ends the loop
                        ' early, the final message reports the rows saved up to that point.
                        lCounter += 1
                        ' Moving to column 0 of the current line makes each Write overwrite the
                        ' previous progress text, for example "Ansprechpartner: 12 von: 340".
                        Console.SetCursorPosition(0, Console.CursorTop)
                        Console.Write("{0}: {1} {2} {3}", altatecLanguage.GetString("Ansprechpartner"), lCounter.ToString, "von:", sAlleGefundeneAnsprechpartner)
                    End If
                End While
            End If

            ' Closing on the normal path. If an exception is thrown, the Finally block closes the
            ' connection instead.
            reader.Close()
            reader.Dispose()
            command.Connection.Close()
            command.Connection.Dispose()
            command.Dispose()
        Catch ex As Exception
            Dim sFehler As String = getErr(ex)
            altatecWriteLine(sFehler, "rot", 15000, True, 0, "", "", "Ansprechpartner", False, True, False, "", "", 0)
        Finally
            ' Uses the same State test as in SAPCheckDBVerbindung: any non-zero state counts as
            ' open.
            If OleDBConnection IsNot Nothing AndAlso OleDBConnection.State Then OleDBConnection.Close()
        End Try
        If OleDBConnection IsNot Nothing Then OleDBConnection.Dispose()
        ' The closing message overwrites the progress line. It is also written after a logged
        ' error.
        Console.SetCursorPosition(0, Console.CursorTop)
        Console.Write("Ansprechpartner Fertig. Es wurden " & lCounter.ToString & " Datensätze angelegt.")
    End Sub

    ''' <summary>
    ''' Reads one row from a reader that the caller has already positioned, normalises phone
    ''' numbers, country and matchcode, and draws a new counter value. It then builds a field list
    ''' in which each entry is a type letter, ChrW(7), column name, ChrW(7), value, and for "T"
    ''' entries ChrW(7) plus a maximum length. The list is turned into one UPDATE by
    ''' MakeUpdateString.
    ''' </summary>
    Public Shared Sub UpdateAdressen(reader As SqlDataReader)
        Dim sFB1 As String = ""
        Dim sFB2 As String = ""
        Dim sFB3 As String = ""
        Dim sMatchcode As String = ""
        Dim sStra_se As String = ""
        Dim sOrt As String = ""
        Dim sLand As String = ""
        Dim sVertreter As String = ""
        Dim sTelefon As String = ""
        Dim sTelefax As String = ""
        Dim sEMail As String = ""
        Dim sInternet As String = ""

        Dim sCardCode As String = ""

        sCardCode = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")

        sFB1 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sFB2 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sFB3 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sMatchcode = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sStra_se = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sLand = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        Dim sStaat As String = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sOrt = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sVertreter = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sTelefon = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sTelefax = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sEMail = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sInternet = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")

        ' The value from the "Adressenzaehler" counter is written to the ALTATECNummer column. The
        ' update row itself is selected by sCardCode.
        Dim sALTATECNummer As String = getZählerID("Adressenzaehler", "")
        ' All spaces are removed from sStaat before it is passed along with sLand.
        ErmittleBundesland(Replace(sStaat, " ", ""), sLand)

        'Telefon und Telefax Durchsuchen, ob + vorne fehlt.
        sTelefon = CheckTelefonNummer(sTelefon, "DE").Trim
        sTelefax = CheckTelefonNummer(sTelefax, "DE").Trim

        ' An empty or blank matchcode is replaced by the first 30 characters of FB1 in upper case,
        ' for example "abc gmbh" becomes "ABC GMBH". Left returns the whole string when FB1 is
        ' shorter.
        If sMatchcode.Trim = "" Then
            sMatchcode = Left(sFB1.ToUpper, 30)
        End If

        'Länderkürzel auf ISO ISO 3166-1 alpha-2 umstellen
        sLand = getLandISOCode(sLand)

        '------------------ADRESS UPDATE -------------------------------------------------------------

        Dim sUPDATESQLStringArray() As String

        ' Starts at 0 and serves as both the next free index and the number of entries filled so
        ' far. Each assignment below advances it with ": iANZUPDATEFelder += 1".
        Dim iANZUPDATEFelder As Integer

        ' New String(100) creates 101 slots (indexes 0 to 100), far more than the entries written
        ' below.
        sUPDATESQLStringArray = New String(100) {} '100 stelliges Array melden um die Update Rows zu füllen

        'Mandantenunabhängige Felder
        sUPDATESQLStringArray(iANZUPDATEFelder) = "L" & ChrW(7) & "ALTATECNummer" & ChrW(7) & sALTATECNummer : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB1" & ChrW(7) & sFB1 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB2" & ChrW(7) & sFB2 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB3" & ChrW(7) & sFB3 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "MatchCode" & ChrW(7) & sMatchcode & ChrW(7) & "50" : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Vertreter" & ChrW(7) & sVertreter & ChrW(7) & "100" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Telefon" & ChrW(7) & sTelefon & ChrW(7) & "50" : iANZUPDATEFelder += 1
        ' Numbers longer than three characters lose their last character for StammRufNummer, for
        ' example "+49123456" becomes "+4912345". Shorter numbers are copied unchanged.
        If sTelefon.Length > 3 Then
            sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "StammRufNummer" & ChrW(7) & Left(sTelefon, Len(sTelefon) - 1) & ChrW(7) & "30" : iANZUPDATEFelder += 1
        Else
            sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "StammRufNummer" & ChrW(7) & sTelefon & ChrW(7) & "30" : iANZUPDATEFelder += 1
        End If
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Telefax" & ChrW(7) & sTelefax & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "E-Mail" & ChrW(7) & sEMail & ChrW(7) & "255" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Internet" & ChrW(7) & sInternet & ChrW(7) & "255" : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Strasse" & ChrW(7) & sStra_se & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Ort" & ChrW(7) & sOrt & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Land" & ChrW(7) & sLand & ChrW(7) & "50" : iANZUPDATEFelder += 1

        ' Column names with umlauts go through DBFelderUmlauteConverter before they are used. The
        ' value is the current Username.
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & DBFelderUmlauteConverter("Geändert_Von") & ChrW(7) & Username & ChrW(7) & "50" : iANZUPDATEFelder += 1 '06.06.2014
        ' This entry ends after the column name and carries no value or length.
        sUPDATESQLStringArray(iANZUPDATEFelder) = "D" & ChrW(7) & DBFelderUmlauteConverter("Geändert_Am") & ChrW(7) : iANZUPDATEFelder += 1

        ' These three values come from getREG settings and not from the reader, so every row
        ' updated here receives the same payment and delivery values.
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Zahlungsbedingungen" & ChrW(7) & getREG("Zahlungsbedingungen", "") & ChrW(7) & "200" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Lieferart" & ChrW(7) & getREG("Lieferart", "") & ChrW(7) & "100" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Lieferbedingungen" & ChrW(7) & getREG("Lieferbedingungen", "") & ChrW(7) & "100" : iANZUPDATEFelder += 1

        ' Shrinks the 101-slot buffer to upper bound iANZUPDATEFelder and keeps the filled entries
        ' before the list is handed to MakeUpdateString.
        ReDim Preserve sUPDATESQLStringArray(iANZUPDATEFelder)
        ' The update targets the Adressen table, with ALTATECNummer as the key column and sCardCode
        ' as the key value.
        SQLExecute(MakeUpdateString("Adressen", sUPDATESQLStringArray, "ALTATECNummer", sCardCode), "", False)
    End Sub

    ''' <summary>
    ''' Performs the same reads, normalisation, counter draw and field list as UpdateAdressen, and
    ''' also sends its UPDATE to the Adressen table keyed by ALTATECNummer. A change to one of the
    ''' two methods usually has to be repeated in the other.
    ''' </summary>
    Public Shared Sub UpdateAnsprechpartner(reader As SqlDataReader)
        Dim sFB1 As String = ""
        Dim sFB2 As String = ""
        Dim sFB3 As String = ""
        Dim sMatchcode As String = ""
        Dim sStra_se As String = ""
        Dim sOrt As String = ""
        Dim sLand As String = ""
        Dim sVertreter As String = ""
        Dim sTelefon As String = ""
        Dim sTelefax As String = ""
        Dim sEMail As String = ""
        Dim sInternet As String = ""

        Dim sCardCode As String = ""

        sCardCode = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")

        sFB1 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sFB2 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sFB3 = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sMatchcode = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sStra_se = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sLand = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        Dim sStaat As String = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sOrt = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sVertreter = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sTelefon = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sTelefax = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sEMail = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")
        sInternet = NullConverter(reader, "SSSSSSSSSSSSSSSSSS")

        ' Draws a value from "Adressenzaehler" on every call, just as UpdateAdressen does.
        Dim sALTATECNummer As String = getZählerID("Adressenzaehler", "")
        ErmittleBundesland(Replace(sStaat, " ", ""), sLand)

        'Telefon und Telefax Durchsuchen, ob + vorne fehlt.
        sTelefon = CheckTelefonNummer(sTelefon, "DE").Trim
        sTelefax = CheckTelefonNummer(sTelefax, "DE").Trim

        If sMatchcode.Trim = "" Then
            sMatchcode = Left(sFB1.ToUpper, 30)
        End If

        'Länderkürzel auf ISO ISO 3166-1 alpha-2 umstellen
        sLand = getLandISOCode(sLand)

        '------------------ADRESS UPDATE -------------------------------------------------------------

        Dim sUPDATESQLStringArray() As String

        Dim iANZUPDATEFelder As Integer

        sUPDATESQLStringArray = New String(100) {} '100 stelliges Array melden um die Update Rows zu füllen

        'Mandantenunabhängige Felder
        sUPDATESQLStringArray(iANZUPDATEFelder) = "L" & ChrW(7) & "ALTATECNummer" & ChrW(7) & sALTATECNummer : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB1" & ChrW(7) & sFB1 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB2" & ChrW(7) & sFB2 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "FB3" & ChrW(7) & sFB3 & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "MatchCode" & ChrW(7) & sMatchcode & ChrW(7) & "50" : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Vertreter" & ChrW(7) & sVertreter & ChrW(7) & "100" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Telefon" & ChrW(7) & sTelefon & ChrW(7) & "50" : iANZUPDATEFelder += 1
        ' Applies the same rule as in UpdateAdressen: drop the last character only when the number
        ' is longer than three characters.
        If sTelefon.Length > 3 Then
            sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "StammRufNummer" & ChrW(7) & Left(sTelefon, Len(sTelefon) - 1) & ChrW(7) & "30" : iANZUPDATEFelder += 1
        Else
            sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "StammRufNummer" & ChrW(7) & sTelefon & ChrW(7) & "30" : iANZUPDATEFelder += 1
        End If
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Telefax" & ChrW(7) & sTelefax & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "E-Mail" & ChrW(7) & sEMail & ChrW(7) & "255" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Internet" & ChrW(7) & sInternet & ChrW(7) & "255" : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Strasse" & ChrW(7) & sStra_se & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Ort" & ChrW(7) & sOrt & ChrW(7) & "50" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Land" & ChrW(7) & sLand & ChrW(7) & "50" : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & DBFelderUmlauteConverter("Geändert_Von") & ChrW(7) & Username & ChrW(7) & "50" : iANZUPDATEFelder += 1 '06.06.2014
        sUPDATESQLStringArray(iANZUPDATEFelder) = "D" & ChrW(7) & DBFelderUmlauteConverter("Geändert_Am") & ChrW(7) : iANZUPDATEFelder += 1

        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Zahlungsbedingungen" & ChrW(7) & getREG("Zahlungsbedingungen", "") & ChrW(7) & "200" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Lieferart" & ChrW(7) & getREG("Lieferart", "") & ChrW(7) & "100" : iANZUPDATEFelder += 1
        sUPDATESQLStringArray(iANZUPDATEFelder) = "T" & ChrW(7) & "Lieferbedingungen" & ChrW(7) & getREG("Lieferbedingungen", "") & ChrW(7) & "100" : iANZUPDATEFelder += 1

        ' Trims the buffer to upper bound iANZUPDATEFelder before the update string is built.
        ReDim Preserve sUPDATESQLStringArray(iANZUPDATEFelder)
        SQLExecute(MakeUpdateString("Adressen", sUPDATESQLStringArray, "ALTATECNummer", sCardCode), "", False)
    End Sub
End Class

Namespace Common
    ''' <summary>
    ''' An exception that carries only a directory path. Its text comes entirely from the Message
    ''' override, because the base constructor gets no message.
    ''' </summary>
    Public Class AdminCloseDirectoryNotFoundException
        Inherits Exception
        Public Property DirectoryPath As String

        ''' <summary>
        ''' Stores the path as given, without checking it.
        ''' </summary>
        Sub New(directoryPath As String)
            Me.DirectoryPath = directoryPath
        End Sub

        Public Overrides ReadOnly Property Message As String
            Get
                ' For a path "X:\a" the message reads "Der Pfad zu ADMINCLOSE: X:\a wurde nicht
                ' gefunden oder ist nicht erreichbar". A Nothing path becomes an empty piece in
                ' the concatenation.
                Return "Der Pfad zu ADMINCLOSE: " & DirectoryPath & " wurde nicht gefunden oder ist nicht erreichbar"
            End Get
        End Property
    End Class
End Namespace
