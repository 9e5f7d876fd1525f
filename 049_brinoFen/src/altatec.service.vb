' Runs batch jobs for a background service against the database. It inserts login-statistics rows
' and converts stored .RPT report files to PDF, repointing their korrespondenz rows at the new
' files. It also passes scanned attachments of four document kinds to Export_DMS3 after looking up
' the numbers that belong to each. Belege_DMS reads the pending dateianhang rows for one kind and
' calls Belege_DMS2 for each row, which marks that row as handled. Export_DMS and SRVersenden
' follow the same read-and-loop pattern, passing each row to Export_DMS2 or SRVersenden2. Option
' Compare Text makes the =, <> and Select Case string tests in this file case-insensitive.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Data
Imports System.Text
Imports Mail
Imports System.Net.Mail
Imports System.IO.StringReader
Imports System.IO.StringWriter
Imports System.Net.NetworkInformation
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Printing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Net.Security
Imports Newtonsoft.Json

Partial Public Class ServerClass

    ''' <summary>
    ''' Appends one row to emisloginstatistikfirmen through an ADODB recordset. ALTATECNummer is
    ''' stored only when numeric and Firma only when not blank; otherwise each is stored as NULL. A
    ''' Nothing sFB throws at Trim, so nothing is inserted and the catch block logs the exception.
    ''' </summary>
    Public Shared Sub altatecLoginStatistikFirmen3(ByVal iAnzahl As String, ByVal lALTATECNummer As String, ByVal sFB As String, ByVal iTage As Integer)
        Dim RS As New ADODB.Recordset

        Dim CON As New ADODB.Connection

        Try
            CON.Open(mySQL_ConnString)
            ' A client-side cursor builds the recordset locally, and AddNew and Update then write
            ' the new row back through it.
            RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            Dim strSQL As String

            ' Nummer=-1 matches no row as long as no Nummer is -1. This opens an empty recordset
            ' that still has the column layout, so AddNew can fill the fields without loading
            ' existing rows.
            strSQL = "SELECT Nummer, Anzahl, ALTATECNummer, Firma, Tage From emisloginstatistikfirmen WHERE Nummer=-1;"
            RS.Open(strSQL, CON, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            RS.AddNew()

            RS.Fields("Anzahl").Value = iAnzahl

            ' For example, '12345' is stored as given, while 'abc' or '' becomes NULL.
            If IsNumeric(lALTATECNummer) Then
                RS.Fields("ALTATECNummer").Value = lALTATECNummer
            Else
                RS.Fields("ALTATECNummer").Value = System.DBNull.Value
            End If

            If sFB.Trim <> "" Then
                RS.Fields("Firma").Value = sFB
            Else
                RS.Fields("Firma").Value = System.DBNull.Value
            End If

            RS.Fields("Tage").Value = iTage

            ' Update sends the added row to the table. CloseQuietly in Finally runs on both paths,
            ' including after the explicit Close calls below.
            RS.Update()

            RS.Close()
            CON.Close()

        Catch ex As Exception
            altatecWriteLine("altatecLoginStatistikFirmen3 | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "altatecLoginStatistik", False, True, False, "", "", 0L)
        Finally
            CloseQuietly(RS, CON)
        End Try
    End Sub

    ''' <summary>
    ''' Takes every korrespondenz row whose Anwender_Telefax ends in .RPT, newest Nummer first. Each
    ''' file is backed up to KOPIEN\Sich_RPT and converted to PDF with the shared _Converter. On
    ''' success the .RPT is deleted and the row is rewritten to the .pdf name.
    ''' </summary>
    Public Shared Sub RPT2PDF(ByVal bConsoleJN As Boolean)
        altatecWriteLine("RPT2PDF wurde gestartet!", "weiss", 0, False, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)

        Dim sErr As String = ""

        Dim sSQL As String = ""
        Dim sDateiRPT As String = ""
        Dim sDateiPDF As String = ""
        Dim sDir As String = ""

        Dim bExportGeklappt As Boolean = False
        Dim iCount As Integer = 0

        ' Anwender_Telefax holds a file name relative to the KOPIEN folder, and the LIKE keeps
        ' only names ending in .RPT.
        sSQL = "SELECT Anwender_Telefax, Nummer From korrespondenz WHERE Anwender_Telefax Like '%.RPT' Order By Nummer DESC;"

        sDir = gWAVPfad & "KOPIEN\"

        Try
            ' MkDir raises an error when the backup folder already exists. The empty Catch lets
            ' every run after the first one continue.
            MkDir(sDir & "Sich_RPT")
        Catch ex As Exception

        End Try

        Try
            ' _Converter is a shared field. It is created here and replaced after every fifth file
            ' in the loop below.
            _Converter = New CRConverter()

            Using dt As DataTable = getDataTable(sSQL, sErr, "")
                If dt.Rows.Count <> 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        sDateiRPT = dt(i)("Anwender_Telefax").ToString.Trim

                        ' The replace ignores case and replaces every occurrence, so 'Brief.RPT'
                        ' becomes 'Brief.pdf'.
                        sDateiPDF = Replace(sDateiRPT, ".rpt", ".pdf", 1, -1, vbTextCompare)

                        If FileExists(sDir & sDateiRPT) Then

                            altatecWriteLine("KorrID: '" & dt(i)("Nummer").ToString & "' wird verarbeitet!", "weiss", 0, False, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)

                            ' The backup is made before conversion. Whether that backup exists
                            ' later decides if the original .RPT may be deleted.
                            FileCopy(sDir & sDateiRPT, sDir & "Sich_RPT\" & sDateiRPT)

                            Try

                                altatecWriteLine("RPT2PDF | Konvertiere: '" & sDir & sDateiRPT & "' nach '" & sDir & sDateiPDF & "'.", "weiss", 0, False, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)

                                _Converter.Convert(sDir & sDateiRPT, sDir & sDateiPDF)

                                bExportGeklappt = True
                            Catch ex As Exception
                                altatecWriteLine("RPT2PDF | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                                bExportGeklappt = False
                            End Try

                            ' The counter includes every file attempted, whether it converted or
                            ' not. Files 1 to 5 use the first converter instance, files 6 to 10
                            ' use a new one, and so on.
                            iCount += 1

                            If iCount >= 5 Then
                                _Converter.Dispose()
                                _Converter = New CRConverter()

                                iCount = 0
                            End If

                            ' The row is repointed whenever the PDF exists, even when the .RPT is
                            ' kept because its backup could not be found.
                            If bExportGeklappt = True Then
                                If FileExists(sDir & sDateiPDF) Then
                                    If FileExists(sDir & "Sich_RPT\" & sDateiRPT) Then
                                        Try
                                            Kill(sDir & sDateiRPT)
                                        Catch ex As Exception

                                        End Try
                                    Else
                                        altatecWriteLine("RPT2PDF | Konnte RPT-Datei '" & sDir & "Sich_RPT\" & sDateiRPT & "' nicht finden!", "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                                    End If

                                    ' Backslashes and single quotes are doubled so the name can
                                    ' sit inside a SQL string literal; for example, O'Neil.pdf
                                    ' becomes O''Neil.pdf. A non-blank return from SQLExecute is
                                    ' treated as error text and logged.
                                    Dim sErrUpdate As String = SQLExecute("UPDATE korrespondenz SET Anwender_Telefax='" & Replace(Replace(sDateiPDF, "\", "\\"), "'", "''") & "' WHERE Nummer=" & dt(i)("Nummer").ToString & ";", "", False)

                                    If sErrUpdate.Trim <> "" Then
                                        altatecWriteLine("RPT2PDF | " & sErrUpdate, "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                                    End If
                                Else
                                    altatecWriteLine("RPT2PDF | Konnte PDF-Datei '" & sDir & sDateiPDF & "' nicht finden!", "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                                End If
                            Else
                                ' Reached whenever Convert threw an exception; that exception was
                                ' already logged in the inner Catch.
                                altatecWriteLine("RPT2PDF | Konnte CRViewer-Datei '" & gWAVPfad & "CRViewer.NET.exe' nicht finden!", "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                            End If
                        Else
                            ' The row stays unchanged and still ends in .RPT, so it is picked up
                            ' again on the next run.
                            altatecWriteLine("KorrID: '" & dt(i)("Nummer").ToString & "' konnte nicht verarbeitet werden, da RPT-Datei ('" & sDir & sDateiRPT & "') fehlt!", "gelb", 0, False, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
                        End If

                        ' Called after every row, whether the row was processed or skipped.
                        Sleep(100)
                    Next
                End If
            End Using

            ' Any error text that getDataTable left in sErr is logged once, after the loop.
            If sErr.Trim <> "" Then
                altatecWriteLine("RPT2PDF | " & sErr, "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            altatecWriteLine("RPT2PDF | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
        End Try

        altatecWriteLine("RPT2PDF wird beendet.", "weiss", 1000, False, CStr(0), "", "", "RPT2PDF", False, True, False, "", "", 0L)
    End Sub

    ''' <summary>
    ''' Each of these four wrappers checks gScannPfad before passing its kind to Belege_DMS. The
    ''' kind string must match a Case in Belege_DMS2: 'Adresse', 'Auftrag', 'Angebot' or 'Bestell'.
    ''' </summary>
    Public Shared Sub BelegeAdresse_DMS()
        If DirExists(gScannPfad, False) Then
            Belege_DMS("Adresse")
        Else
            altatecWriteLine("'SCANNPFAD' wurde nicht gefunden! Bitte in der 'altatec.service.ini' korrigieren!", "drot", 15000, True, CStr(0), "", "", "BelegeAdresse_DMS", False, True, False, "", "", 0L)
        End If
    End Sub

    Public Shared Sub BelegeAuftrag_DMS()
        If DirExists(gScannPfad, False) Then
            Belege_DMS("Auftrag")
        Else
            altatecWriteLine("'SCANNPFAD' wurde nicht gefunden! Bitte in der 'altatec.service.ini' korrigieren!", "drot", 15000, True, CStr(0), "", "", "BelegeAuftrag_DMS", False, True, False, "", "", 0L)
        End If
    End Sub

    Public Shared Sub BelegeAngebot_DMS()
        If DirExists(gScannPfad, False) Then
            Belege_DMS("Angebot")
        Else
            altatecWriteLine("'SCANNPFAD' wurde nicht gefunden! Bitte in der 'altatec.service.ini' korrigieren!", "drot", 15000, True, CStr(0), "", "", "BelegeAngebote_DMS", False, True, False, "", "", 0L)
        End If
    End Sub

    ''' <summary>
    ''' The kind passed is 'Bestell', which matches both the Case label and the WAS value queried,
    ''' while the log tag reads BelegeBestellungen_DMS.
    ''' </summary>
    Public Shared Sub BelegeBestellung_DMS()
        If DirExists(gScannPfad, False) Then
            Belege_DMS("Bestell")
        Else
            altatecWriteLine("'SCANNPFAD' wurde nicht gefunden! Bitte in der 'altatec.service.ini' korrigieren!", "drot", 15000, True, CStr(0), "", "", "BelegeBestellungen_DMS", False, True, False, "", "", 0L)
        End If
    End Sub

    ''' <summary>
    ''' Loads the dateianhang rows of one kind whose dokubit is still 0 and passes each one to
    ''' Belege_DMS2. Belege_DMS2 sets dokubit to -1 whether the export worked or not, so once that
    ''' update succeeds the row is not selected again.
    ''' </summary>
    Public Shared Sub Belege_DMS(ByVal sWAS As String)
        altatecWriteLine("Starte Belege" & sWAS & "_DMS", "weiß", 0, True, CStr(0), "", "", "Belege_DMS_" & sWAS, False, True, False, "", "", 0L)

        Dim sErr As String = ""

        Try
            ' sWAS is escaped the same way as the file name in RPT2PDF before it is placed in the
            ' WAS literal.
            Using dt As DataTable = getDataTable("SELECT Nummer, DSNummer, Datei, Betreff, Anwender, Datum, SicherheitsStufe, Status " & _
                               "FROM dateianhang " & _
                               "WHERE WAS='" & Replace(Replace(sWAS, "\", "\\"), "'", "''") & "' " & _
                               "AND dokubit=0;", sErr, "")
                If dt.Rows.Count <> 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        Belege_DMS2(sWAS,
                                    dt(i)("Nummer").ToString,
                                    dt(i)("DSNummer").ToString,
                                    dt(i)("Datei").ToString,
                                    dt(i)("Betreff").ToString,
                                    dt(i)("Anwender").ToString,
                                    dt(i)("Datum").ToString,
                                    dt(i)("SicherheitsStufe").ToString,
                                    dt(i)("Status").ToString)
                    Next
                End If
            End Using

            If sErr.Trim <> "" Then
                altatecWriteLine("Belege" & sWAS & "_DMS | " & sErr, "drot", 15000, True, CStr(0), "", "", "Belege_DMS_" & sWAS, False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            altatecWriteLine("Belege" & sWAS & "_DMS | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "Belege_DMS_" & sWAS, False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the ALTATECNummer, order number and invoice number for one attachment according to its
    ''' kind, then passes them with the file and its metadata to Export_DMS3. sWo records the last
    ''' step reached, so the catch block can log where the failure happened.
    ''' </summary>
    Public Shared Sub Belege_DMS2(ByVal sWAS As String, ByVal sNummer As String, ByVal sDSNummer As String, ByVal sDatei As String,
                                  ByVal sBetreff As String, ByVal sAnwender As String, ByVal sDatum As String, ByVal sSicherheitsStufe As String, ByVal sStatus As String)

        Dim sWo As String = ""

        sWo = "10000"
        altatecWriteLine("Exportiere: '" & sNummer & "'", "weiß", 0, False, CStr(0), "", "", "Belege_DMS2", False, True, False, "", "", 0L)

        sWo = "10010"
        Dim sErr As String = ""
        Dim sDatumD As String = ""

        Dim sALTATECNummer As String = ""
        Dim sRechnungsnummer As String = ""
        Dim sAlleSeriennummern As String = ""
        Dim sAuftragsnummer As String = ""
        Dim sBeschreibung As String = ""

        Dim sDateiMIT_Pfad As String = ""

        Dim sName As String = ""
        Dim sMandant As String = ""
        Dim sMandantNummer As String = ""

        Try
            sWo = "10020"
            sDatumD = sDatum

            ' sDatei is appended directly, so gScannPfad must already end in a path separator.
            ' Trim removes blanks around the joined path.
            sDateiMIT_Pfad = gScannPfad & sDatei
            sDateiMIT_Pfad = sDateiMIT_Pfad.Trim

            sWo = "10030"
            ' A missing file is only logged. The row is still marked with dokubit=-1 further down.
            If FileExists(sDateiMIT_Pfad) = False Then
                sWo = "10040"
                altatecWriteLine("Belege_DMS2-3 | Zeile: '" & sWo & "'" & vbNewLine &
                              "Kann Datei '" & sDateiMIT_Pfad & "' nicht finden!", "drot", 15000, True, CStr(0), "", "", "Belege_DMS2", False, True, False, "", "", 0L)
            Else
                sWo = "10260"
                ' Matching ignores case because of Option Compare Text. Any other kind leaves all
                ' numbers blank, so ALTATECNummer falls back to 999999999 below.
                Select Case sWAS
                    Case "Adresse"
                        ' For addresses, the DSNummer itself is used as the ALTATECNummer, and no
                        ' order, invoice or serial numbers are set.
                        sALTATECNummer = sDSNummer
                        sRechnungsnummer = ""
                        sAuftragsnummer = ""
                        sAlleSeriennummern = ""
                    Case "Auftrag"
                        sALTATECNummer = ""
                        sRechnungsnummer = ""
                        sAuftragsnummer = ""

                        ' sDSNummer is placed in the query unquoted, so it must be numeric text
                        ' for the SQL to be valid.
                        Using dt As DataTable = getDataTable("SELECT Auftragsnummer, Rechnungsnummer,  ALTATECNummer FROM auftrag0 WHERE Nummer=" & sDSNummer & ";", sErr, "")
                            If dt.Rows.Count <> 0 Then
                                sWo = "10280"
                                sRechnungsnummer = dt(0)("Rechnungsnummer").ToString
                                sWo = "10290"
                                sAuftragsnummer = dt(0)("Auftragsnummer").ToString
                                sWo = "10300"
                                sALTATECNummer = dt(0)("ALTATECNummer").ToString
                                sWo = "10320"
                            End If
                        End Using

                        sAlleSeriennummern = ""

                        ' This comparison also ignores case. Serial numbers are joined in
                        ' Seriennummer order, each followed by '|', giving for example 'A1|B2|'.
                        ' Exceptions here are swallowed so the export continues without them.
                        If gAnpassungsnummer = "EVNENIX" Then
                            Try
                                Using dt2 As DataTable = getDataTable("SELECT Nummer, Seriennummer FROM seriennummern WHERE InterneAuftragsnummerNummer=" & sDSNummer & " ORDER BY Seriennummer;", sErr, "")
                                    If dt2.Rows.Count <> 0 Then
                                        For ii As Integer = 0 To dt2.Rows.Count - 1
                                            sAlleSeriennummern = sAlleSeriennummern & dt2(ii)("Seriennummer").ToString & "|"
                                        Next
                                    End If
                                End Using


                                ' sErr is not cleared here, so the same text is logged again after
                                ' the Select Case.
                                If sErr.Trim <> "" Then
                                    altatecWriteLine("Export_DMS | " & sErr, "drot", 15000, True, CStr(0), "", "", "Export_DMS", False, True, False, "", "", 0L)
                                End If
                            Catch ex As Exception

                            End Try
                        End If

                    ' For offers, the angebotkopf Nummer serves as the order number, and there is
                    ' no invoice number.
                    Case "Angebot"
                        sALTATECNummer = ""
                        sRechnungsnummer = ""
                        sAuftragsnummer = ""
                        sAlleSeriennummern = ""

                        Using dt2 As DataTable = getDataTable("SELECT Nummer, ALTATECNummer FROM angebotkopf WHERE Nummer=" & sDSNummer & ";", sErr, "")
                            If dt2.Rows.Count <> 0 Then
                                sRechnungsnummer = ""
                                sWo = "11290"
                                sAuftragsnummer = dt2(0)("Nummer").ToString
                                sWo = "11300"
                                sALTATECNummer = dt2(0)("ALTATECNummer").ToString
                                sWo = "11320"
                            End If
                        End Using

                    ' For Bestell, the Lieferantennummer is stored in sALTATECNummer and the
                    ' bestell Nummer serves as the order number.
                    Case "Bestell"
                        sALTATECNummer = ""
                        sRechnungsnummer = ""
                        sAuftragsnummer = ""
                        sAlleSeriennummern = ""

                        Using dt As DataTable = getDataTable("SELECT Nummer, Lieferantennummer FROM bestell WHERE Nummer=" & sDSNummer & ";", sErr, "")
                            If dt.Rows.Count <> 0 Then
                                sRechnungsnummer = ""
                                sWo = "12290"
                                sAuftragsnummer = dt(0)("Nummer").ToString
                                sWo = "12300"
                                sALTATECNummer = dt(0)("Lieferantennummer").ToString
                                sWo = "12320"
                            End If
                        End Using
                End Select


                sWo = "10330"
                If sErr.Trim <> "" Then
                    altatecWriteLine("Belege_DMS2-2 | " & sErr, "drot", 15000, True, CStr(0), "", "", "Belege_DMS2", False, True, False, "", "", 0L)
                End If

                sWo = "10340"
                ' Both checks end in the same fallback: for example, '' or 'K12' becomes
                ' 999999999, so CLng below always receives numeric text.
                If sALTATECNummer.Trim = "" Then
                    sALTATECNummer = "999999999"
                End If

                If IsNumeric(sALTATECNummer) = False Then
                    sALTATECNummer = "999999999"
                End If

                ' sName is built from sMandantNummer and sMandant after this call. For example,
                ' '17' and 'Main' give '17 Main', and two blank values give an empty name.
                sBeschreibung = getFirmaName(CLng(sALTATECNummer), sMandant, sMandantNummer)

                sName = Trim(sMandantNummer & " " & sMandant)

                ' For Angebot and Bestell the invoice number is always blank at this point, so it
                ' takes the document number.
                If sRechnungsnummer.Trim = "" Then sRechnungsnummer = sAuftragsnummer

                sWo = "10590"

                ' For example, with kind Auftrag and Nummer 123, this passes 'Dokument_Auftrag',
                ' 'DokumentAuftrag' and 'DA123', together with the resolved numbers, the full file
                ' path and the row's metadata.
                Export_DMS3(sNummer, sRechnungsnummer, _
                            "Dokument_" & sWAS, sDatumD, sAuftragsnummer, sALTATECNummer, sBeschreibung, _
                            sDateiMIT_Pfad, _
                           "Dokument" & sWAS, "DA" & sNummer, sBetreff, sStatus, _
                           "", sAnwender, "", sSicherheitsStufe, sName, sAlleSeriennummern, _
                            True)

                sWo = "10610"
            End If

            ' Marks the attachment as handled even when its file was missing.
            SQLExecute("UPDATE dateianhang SET dokubit=-1 WHERE Nummer=" & sNummer & ";", "", False)

        Catch ex As Exception
            altatecWriteLine("Belege_DMS2-3 | Zeile: '" & sWo & "'" & vbNewLine & _
            getErr(ex), "drot", 15000, True, CStr(0), "", "", "Belege_DMS2", False, True, False, "", "", 0L)

            ' The row is also marked when an exception occurred, so a failing attachment is not
            ' retried on later runs.
            SQLExecute("UPDATE dateianhang SET dokubit=-1 WHERE Nummer=" & sNummer & ";", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Walks all dms rows in ascending Nummer order and passes each Nummer and KorrNummer to
    ''' Export_DMS2. Query error text is logged after the loop.
    ''' </summary>
    Public Shared Sub Export_DMS()
        altatecWriteLine("Starte Export_DMS", "weiß", 0, True, CStr(0), "", "", "Export_DMS", False, True, False, "", "", 0L)

        Dim sErr As String = ""

        Try
            Using dt As DataTable = getDataTable("SELECT Nummer, KorrNummer FROM dms Order By Nummer;", sErr, "")
                If dt.Rows.Count <> 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        Export_DMS2(dt(i)("Nummer").ToString, dt(i)("KorrNummer").ToString)
                    Next
                End If
            End Using

            If sErr.Trim <> "" Then
                altatecWriteLine("Export_DMS | " & sErr, "drot", 15000, True, CStr(0), "", "", "Export_DMS", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            altatecWriteLine("Export_DMS | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "Export_DMS", False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' Takes at most 100 gruppen rows of group 'SRErstellen', lowest Nummer first, and passes each
    ''' Gruppennummer to SRVersenden2. LIMIT 100 caps how many reports one call handles.
    ''' </summary>
    Public Shared Sub SRVersenden()
        Dim sErr As String = ""

        Try
            Using dt As DataTable = getDataTable("SELECT Nummer, Gruppennummer FROM gruppen WHERE Gruppe='SRErstellen' ORDER BY Nummer ASC LIMIT 100;", sErr, "")
                If dt.Rows.Count <> 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        altatecWriteLine("Bearbeite Servicereport Nr.: '" & dt(i)("Gruppennummer").ToString & "'", "weiß", 0, False, CStr(0), "", "", "SRVersenden", False, False, False, "", "", 0L)

                        SRVersenden2(dt(i)("Gruppennummer").ToString)
                    Next
                Else
                    ' An empty result is logged as information, not as an error.
                    altatecWriteLine("Keine Servicereports in der Gruppentabelle vorhanden!", "weiß", 3000, False, CStr(0), "", "", "SRVersenden", False, False, False, "", "", 0L)
                End If
            End Using

            If sErr.Trim <> "" Then
                altatecWriteLine("SRVersenden | " & sErr, "drot", 15000, True, CStr(0), "", "", "SRVersenden", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            altatecWriteLine("SRVersenden | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "SRVersenden", False, True, False, "", "", 0L)
        End Try
    End Sub
End Class
