' Runs two timed jobs for the server: printing scheduled reports to PDF from a schedule table, and
' importing address CSV files fetched from an FTP directory. The report job reads every schedule
' row on each call. When a row's time and weekday match now, it hands that row's report file,
' formulas and subreport settings to the report printer. The FTP job lists the configured
' directory and downloads each CSV to one shared temp file, imports it into the configured
' database and then renames it on the server so later listings skip it. Errors in both jobs are
' written to the shared log rather than thrown to the caller, and Option Compare Text makes the =
' and Select Case string checks below case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Globalization

Partial Public Class ServerClass


    ''' <summary>
    ''' Meant to be called repeatedly: a row prints on each call made during its minute, so how
    ''' often the caller fires decides how many PDFs one minute produces for that row.
    ''' </summary>
    Public Shared Sub ReadReportssheduler()
        Try
            Dim ssql As String = "SELECT * FROM s_drucksheduler;"
            Dim sError As String = ""
            ' A non-empty sError means the query failed; the table is then not read and the error
            ' is logged in the Else branch.
            Using dt As DataTable = altatecClass.getDataTable(ssql, sError, "")
                If sError = "" Then
                    ' An exception in any row, such as an Uhrzeit shorter than five characters or
                    ' a null OhneDB or QuerFormat, leaves this loop through the outer catch and
                    ' skips all later rows in this pass.
                    For i = 0 To dt.Rows.Count - 1 'Anz. Reports
                        Dim sRPTFullPath As String = ""
                        Dim sPDFPfad As String = ""
                        Dim sPDFDatei As String = ""
                        Dim sSelectionFormula As String = ""
                        Dim sReportFormula As String = ""
                        Dim sSortField As String = ""
                        Dim sSubRepAllSelectionFormula As String = ""
                        Dim sSubRep1Name As String = ""
                        Dim sSubRep2Name As String = ""
                        Dim sSubRep3Name As String = ""
                        Dim sSubRep4Name As String = ""
                        Dim sSubRep5Name As String = ""
                        Dim sSubRep1SelectionFormula As String = ""
                        Dim sSubRep2SelectionFormula As String = ""
                        Dim sSubRep3SelectionFormula As String = ""
                        Dim sSubRep4SelectionFormula As String = ""
                        Dim sSubRep5SelectionFormula As String = ""
                        Dim sEmailAdresse As String = ""
                        Dim sEmailBetreff As String = ""
                        Dim sEmailALTATECNummer As String = ""
                        Dim sEmailBody As String = ""
                        Dim bOhneDB As Boolean = False
                        Dim bQuerFormat As Boolean = False

                        Dim bmoechte As Boolean = False

                        ' Rows with a blank Uhrzeit are never printed.
                        If dt(i)("Uhrzeit").ToString.Trim <> "" Then
                            ' Compares only hours and minutes: a stored "10:45:00" gives "10:45",
                            ' which matches from 10:45:00 to 10:45:59 local time. The stored value
                            ' must use the same HH:mm layout, separator included.
                            If Now.ToString("HH:mm") = dt(i)("Uhrzeit").ToString.Substring(0, 5) Then '10.45 --> 10.45
                                Dim sNumber As String = dt(i)("Nummer").ToString
                                Dim sName As String = dt(i)("Bezeichnung").ToString
                                sRPTFullPath = dt(i)("RPTDatei").ToString
                                ' The stored file name is joined to the global report folder
                                ' without inserting a separator, so the resulting path depends on
                                ' how the folder value ends.
                                sRPTFullPath = altatecClass.gReportPfad & sRPTFullPath
                                sPDFPfad = dt(i)("PDFPfad").ToString
                                sPDFDatei = dt(i)("PDFDatei").ToString
                                sSelectionFormula = dt(i)("SelectionFormula").ToString
                                sReportFormula = dt(i)("ReportFormula").ToString
                                sSortField = dt(i)("SortField").ToString
                                sSubRepAllSelectionFormula = dt(i)("SubRepAllSelectionFormula").ToString
                                sSubRep1Name = dt(i)("SubRep1Name").ToString
                                sSubRep2Name = dt(i)("SubRep2Name").ToString
                                sSubRep3Name = dt(i)("SubRep3Name").ToString
                                sSubRep4Name = dt(i)("SubRep4Name").ToString
                                sSubRep5Name = dt(i)("SubRep5Name").ToString
                                sSubRep1SelectionFormula = dt(i)("SubRep1SelectionFormula").ToString
                                sSubRep2SelectionFormula = dt(i)("SubRep2SelectionFormula").ToString
                                sSubRep3SelectionFormula = dt(i)("SubRep3SelectionFormula").ToString
                                sSubRep4SelectionFormula = dt(i)("SubRep4SelectionFormula").ToString
                                sSubRep5SelectionFormula = dt(i)("SubRep5SelectionFormula").ToString
                                sEmailAdresse = dt(i)("EmailAdresse").ToString
                                sEmailBetreff = dt(i)("EmailBetreff").ToString
                                sEmailALTATECNummer = dt(i)("EmailALTATECNummer").ToString
                                sEmailBody = dt(i)("EmailBody").ToString
                                bOhneDB = CType(dt(i)("OhneDB"), Boolean)
                                bQuerFormat = CType(dt(i)("QuerFormat"), Boolean)

                                ' Each weekday flag set on the row is checked against today's full
                                ' day name, and any match enables printing, so a row with no flags
                                ' set never prints. The names are German, so a match needs a
                                ' current culture that formats dddd in German; Option Compare Text
                                ' makes letter case irrelevant.
                                bmoechte = False
                                If dt(i)("Montag") = True Then
                                    If Now.ToString("dddd") = "Montag" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Dienstag") = True Then
                                    If Now.ToString("dddd") = "Dienstag" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Mittwoch") = True Then
                                    If Now.ToString("dddd") = "Mittwoch" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Donnerstag") = True Then
                                    If Now.ToString("dddd") = "Donnerstag" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Freitag") = True Then
                                    If Now.ToString("dddd") = "Freitag" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Samstag") = True Then
                                    If Now.ToString("dddd") = "Samstag" Then
                                        bmoechte = True
                                    End If
                                End If
                                If dt(i)("Sonntag") = True Then
                                    If Now.ToString("dddd") = "Sonntag" Then
                                        bmoechte = True
                                    End If
                                End If
                                '#D# = Sa.,1.Jänner 2000:
                                '#d# = ,1.1.2000
                                '#f# = Sa.,1.Jänner 2000 00:00:01
                                '#F# = ,1.Jänner 2000 00:00:01 
                                '#g# = Sa.,1.Jänner 2000 00:00:01 
                                '#G# = ,1.Jänner 2000 00:00:01 
                                '#m# = 1. Jänner
                                '#M# = 1. Jänner
                                '#t# = 00:00:01
                                '#T# = 00:00:01 
                                '#U# = Sa.,1.Jänner 2000 00:17:05
                                '#Y# = Jänner 2000
                                '#y# = Jänner 2000
                                Try

                                    ' Placeholders in the PDF file name are replaced with the
                                    ' current time in a standard .NET format letter. The pattern
                                    ' takes a run of # signs, text without #, and a closing #, so
                                    ' "Bericht_#d#.pdf" yields the match "#d#" and under a German
                                    ' culture becomes "Bericht_01.01.2000.pdf" on that date. A
                                    ' match such as "##d#" hits no case and stays as text.
                                    For Each m As Match In Regex.Matches(sPDFDatei, "#+([^#]+)#")
                                        ' Select Case follows Option Compare Text, so each case
                                        ' matches either letter case. String.Replace is
                                        ' case-sensitive and replaces every occurrence, so each
                                        ' branch replaces both spellings; a later match of the
                                        ' same token then finds nothing left to replace.
                                        Select Case m.Value
                                            Case "#d#", "#D#"
                                                sPDFDatei = sPDFDatei.Replace("#d#", DateTime.Now.ToString("d", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#D#", DateTime.Now.ToString("D", CultureInfo.CurrentCulture))
                                            Case "#f#", "#F#"
                                                sPDFDatei = sPDFDatei.Replace("#f#", DateTime.Now.ToString("f", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#F#", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))
                                            Case "#g#", "#G#"
                                                sPDFDatei = sPDFDatei.Replace("#g#", DateTime.Now.ToString("g", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#G#", DateTime.Now.ToString("G", CultureInfo.CurrentCulture))
                                            Case "#m#", "#M#"
                                                sPDFDatei = sPDFDatei.Replace("#m#", DateTime.Now.ToString("m", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#M#", DateTime.Now.ToString("M", CultureInfo.CurrentCulture))
                                            Case "#t#", "#T#"
                                                sPDFDatei = sPDFDatei.Replace("#t#", DateTime.Now.ToString("t", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#T#", DateTime.Now.ToString("T", CultureInfo.CurrentCulture))
                                            Case "#U#"
                                                ' The U format converts to universal time, so this
                                                ' placeholder shows UTC rather than local time.
                                                sPDFDatei = sPDFDatei.Replace("#U#", DateTime.Now.ToString("U", CultureInfo.CurrentCulture))
                                            Case "#Y#", "#y#"
                                                sPDFDatei = sPDFDatei.Replace("#Y#", DateTime.Now.ToString("Y", CultureInfo.CurrentCulture))
                                                sPDFDatei = sPDFDatei.Replace("#y#", DateTime.Now.ToString("y", CultureInfo.CurrentCulture))
                                        End Select
                                    Next

                                Catch ex As Exception
                                    ' A failure here is logged, and processing goes on with the
                                    ' file name as far as it was substituted.
                                    altatecClass.altatecWriteLine("ReadReportssheduler-1 | " & altatecClass.getErr(ex), "drot", 15000, True, CStr(0), "", "", "ReadReportssheduler", False, True, False, "", "", 0L)
                                End Try

                                ' The weekday check decides only here; the file name above is
                                ' built even for rows that end up not printing.
                                If bmoechte = True Then
                                    altatecClass.altatecWriteLine("ReadReportssheduler-4 | Starte drucken...", "", 0, True, CStr(0), "", "", "ReadReportssheduler", False, True, False, "", "", 0L)
                                    ' PDF path and file name are concatenated directly, so PDFPfad
                                    ' must already end with a separator.
                                    Crystal_Report.Drucken(sRPTFullPath,
                                                               sPDFPfad & sPDFDatei,
                                                               sSelectionFormula,
                                                               sReportFormula,
                                                               sSortField,
                                                               sSubRepAllSelectionFormula,
                                                               sSubRep1Name,
                                                               sSubRep2Name,
                                                               sSubRep3Name,
                                                               sSubRep4Name,
                                                               sSubRep5Name,
                                                               sSubRep1SelectionFormula,
                                                               sSubRep2SelectionFormula,
                                                               sSubRep3SelectionFormula,
                                                               sSubRep4SelectionFormula,
                                                               sSubRep5SelectionFormula, False, True)
                                End If
                            End If
                        End If


                    Next

                Else
                    ' The query error is logged and no row is processed in this pass.
                    altatecClass.altatecWriteLine("ReadReportssheduler-2 | " & sError, "drot", 15000, True, CStr(0), "", "", "ReadReportssheduler", False, True, False, "", "", 0L)
                End If
            End Using
        Catch ex As Exception
            altatecClass.altatecWriteLine("ReadReportssheduler-3 | " & altatecClass.getErr(ex), "drot", 15000, True, CStr(0), "", "", "ReadReportssheduler", False, True, False, "", "", 0L)
        End Try
    End Sub


    ''' <summary>
    ''' FTP-Einstellungen über Systemvariablen
    ''' </summary>
    Public Shared Sub RALMELIN_TP_CSV_ADR_IMPORT()
        ' Reads FTP and database settings from system variables, each lookup given a default, and
        ' lists the FTP directory. Each CSV found is imported in turn through the per-file method.
        Try
            altatecClass.altatecWriteLine("Starte Ralmelin CSV-Import", "cyan", 0, False, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT", False, True, False, "", "", 0L)
            Dim sConnStrTP As String = altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_ConnStrTP", "RALMELIN-TP CSV-Adressimport ConnStr für TP Datenbank", "DRIVER={MySql ODBC 5.1 Driver};server=127.0.0.1;user id=root; password=<password>; database=altatec_ralmelin_tp; port=3306; pooling=false; Connect Timeout=1000;", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            Dim sDatei As String = System.IO.Path.GetTempPath & "braunimport.csv"
            Dim sFTPURL As String = altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_FTPServer", "RALMELIN-TP CSV-Adressimport FTP-Server", "203.0.113.10", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            Dim sFTPUser As String = altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_FTPUser", "RALMELIN-TP CSV-Adressimport FTP-User", "ftpuser01", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            ' The stored password goes through the helper's decryption before use; the empty check
            ' below applies to the decrypted result.
            Dim sFTPPWD As String = altatecClass.Entschlüsseln(altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_FTPPWD", "RALMELIN-TP CSV-Adressimport FTP-PWD", "<encrypted-password>", altatecClass.e_altatec_return_type.rt_string, False, False, "", False), 1)
            Dim sFTPPort As String = altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_FTPPort", "RALMELIN-TP CSV-Adressimport FTP-Port", "21", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            Dim sFTPPfad As String = altatecClass.getSVariable("RALMELIN_TP_CSV_ADR_IMPORT_FTPURL", "RALMELIN-TP CSV-Adressimport FTP-Pfad", "", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

            sFTPPfad = sFTPPfad.Replace("\", "/")
            If sFTPPfad.Trim <> "" Then
                If Right(sFTPPfad, 1) <> "/" Then sFTPPfad = sFTPPfad & "/"
            End If
            sFTPPfad = "ftp://" & sFTPURL & "/" & sFTPPfad

            ' A missing host, user or password stops the job with a configuration hint before any
            ' connection is tried.
            If sFTPURL.Trim = "" Or sFTPUser.Trim = "" Or sFTPPWD.Trim = "" Then
                altatecClass.altatecWriteLine("Bitte geben Sie die entsprechenden Systemvariablen ('RALMELIN_TP_CSV_*') in der Konfiguration von altatec.diny ein!", "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT", False, True, False, "", "", 0L)
                Exit Sub
            End If

            Try

                Dim request As FtpWebRequest = WebRequest.Create(sFTPPfad)
                ' NLST returns the directory's entry names one per line. Only names ending in .csv
                ' in any case are imported, so files already renamed to .old are skipped.
                request.Method = "NLST"
                request.Credentials = New NetworkCredential(sFTPUser, sFTPPWD)
                Dim response As FtpWebResponse = request.GetResponse
                Using sr As New StreamReader(response.GetResponseStream())
                    While Not sr.EndOfStream
                        Dim sFTPfile As String = sr.ReadLine
                        If sFTPfile.Contains(".") = True Then
                            If Right(sFTPfile.ToUpper, 4) = ".CSV" Then
                                ' Every file is downloaded to the same local temp path, so files
                                ' are handled strictly one after another in listing order, each
                                ' finishing before the next download starts.
                                RALMELIN_TP_CSV_ADR_IMPORT2(sDatei, sFTPPfad & sFTPfile, sFTPUser, sFTPPWD, sConnStrTP)
                            End If
                        End If
                    End While
                End Using
            Catch ex As Exception
                ' A listing failure is logged with -1 and the end message is still written; -2
                ' marks failures outside the listing.
                altatecClass.altatecWriteLine(altatecClass.getErr(ex) & vbNewLine & "-1", "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT", False, True, False, "", "", 0L)
            End Try

            altatecClass.altatecWriteLine("Beende Ralmelin CSV-Import", "white", 3000, False, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT2", False, True, False, "", "", 0L)

        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex) & vbNewLine & "-2", "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT", False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the CSV import directly on a fixed local file and database connection, without FTP
    ''' download or rename.
    ''' </summary>
    Public Shared Sub RALMELIN_TP_CSV_ADR_IMPORT_Test()
        Dim sConnStrTP As String = "DRIVER={MySql ODBC 5.1 Driver};server=192.168.17.200;user id=entwicklung; password=<password>; database=altatec_ralmelin_tp; port=3306; pooling=false; Connect Timeout=1000;"
        RALMELIN_TP_CSV_Einlesen_Importieren("g:\7\test-mit-20-teppichen.csv", sConnStrTP)
    End Sub

    ''' <summary>
    ''' Innerhalb von RALMELIN_TP_CSV_ADR_IMPORT (. neben eindeutigem Dateinamen wegen Arraystruktur)
    ''' </summary>
    ''' <param name="sDatei">Lokaler Pfad für Downloadspeicherung</param>
    ''' <param name="sFTPURL">Pfad der CSV, die auf den FTP-Server hochgeladen wurde (inkl. Host-Name da ohne Port)</param>
    ''' <param name="sFTPUser">FTP-Login</param>
    ''' <param name="sFTPPWD">FTP-PWD</param>
    ''' <param name="sConnStr">TP-Verbindung</param>
    ''' <remarks>
    ''' Ralmelin CSV-Adress-Importer ("RALMELIN_TP_CSV_ADR_IMPORT" eingetragen in altatec.dini unter [Schedulaufträge])
    ''' </remarks>
    Public Shared Sub RALMELIN_TP_CSV_ADR_IMPORT2(sDatei As String, sFTPURL As String, sFTPUser As String, sFTPPWD As String, sConnStr As String)
        ' Handles one listed CSV: downloads it to the shared temp path, imports it into the given
        ' database and then renames it on the server. The temp file from the previous CSV is
        ' deleted first.
        Try
            '************************
            'sFTPURL MUSS hier inkludiert sein!!
            '************************
            If altatecClass.FileExists(sDatei) Then Kill(sDatei)
            ' A non-empty error string from the download stops only this file; the caller moves on
            ' to the next listed name.
            Dim sError As String = altatecClass.FTPDownload(sDatei, sFTPURL, sFTPUser, sFTPPWD)
            If sError <> "" Then
                altatecClass.altatecWriteLine("Fehler beim Download der CSV-Datei. Abbruch des Imports!" & vbNewLine & sError, "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT2", False, True, False, "", "", 0L)
                Exit Sub
            End If
            altatecClass.altatecWriteLine("Dateiname: '" & sDatei & "' ('" & sFTPURL & "')", "dunkelgelb", 0, False, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT2", False, True, False, "", "", 0L)

            ' The rename runs only after the import returns. If the import throws, the catch below
            ' skips the rename, so the file keeps its .csv name and is listed again on the next
            ' run.
            RALMELIN_TP_CSV_Einlesen_Importieren(sDatei, sConnStr)
            RALMELIN_TP_FTP_Rename_To_OLD("old.csv", sFTPURL, sFTPUser, sFTPPWD)

        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_CSV_ADR_IMPORT2", False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' Renames the FTP file in its own directory by turning .csv into .old in its name, which takes
    ''' it out of the CSV listing used by the import.
    ''' </summary>
    Public Shared Sub RALMELIN_TP_FTP_Rename_To_OLD(Dateiname As String, sFTPURL As String, sFTPUser As String, sFTPPWD As String)
        Try
            Dim request As FtpWebRequest = WebRequest.Create(sFTPURL)
            request.Method = "RENAME"
            request.RenameTo = Strings.Replace(Right(sFTPURL, Len(sFTPURL) - (InStrRev(sFTPURL, "/"))), ".csv", ".old", 1, -1, CompareMethod.Text)
            request.UseBinary = True
            request.Credentials = New NetworkCredential(sFTPUser, sFTPPWD)
            Dim response As FtpWebResponse = request.GetResponse
            ' Closing the stream and the response ends the request and frees the FTP connection; a
            ' refused rename surfaces as an exception from GetResponse and is only logged.
            response.GetResponseStream().Close()
            response.Close()

        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "RALMELIN_TP_FTP_Rename_To_OLD", False, True, False, "", "", 0L)
        End Try
    End Sub

End Class
