' Turns one service report number into a PDF, archives it, completes the report's tkb record and
' queues an e-mail with the PDF attached. SRVersenden2 drives every step: it renders a Crystal
' Reports template, stores the file bytes in tkb_pdf, resolves the mandant, reads contact and
' editor fields from tkb and writes derived values back, builds the mail text, hands it to
' Make_SMTP_Eintrag, and finally removes the report's 'SRErstellen' row from gruppen. Most stages
' sit in their own Try, so a failure is logged through altatecWriteLine and later stages still
' run. The two private helpers run one parameterized statement each on a fresh connection. Option
' Compare Text makes every = string comparison here case-insensitive.
Option Compare Text

Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Threading
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports System.Web


Partial Public Class ServerClass

    ''' <summary>
    ''' Handles one report number from start to finish. Every exception after the PDF name is built
    ''' is caught and logged, so callers see no errors. The gruppen entry is removed only when the
    ''' whole run reaches its end or the report no longer exists in tkb.
    ''' </summary>
    Public Shared Sub SRVersenden2(SRNummer As String)
        ' The same path is rendered to, read back, archived and attached to the mail, so it must
        ' stay unchanged for the whole run.
        Dim SRPfadDateiName As String = GetPDFName("Servicereport" & SRNummer, "")
        Try
            Dim SQLQuery As String = ""
            Dim mandant As String = ""
            Dim bearbeiter As String = ""
            Dim erstelltvon As String = ""
            Dim aspNummer As String = ""
            Dim emailText As String = ""
            Dim altatecNummer As String = ""
            Dim aspName As String = ""
            Dim emailEmpfaenger As String = ""
            Dim errAsString As String = ""
            Dim anpassungsnummer As String = ""
            Dim SRBelegPfad As String = ""
            ' A template named 1SRBeleg.rpt takes precedence over SRBeleg.rpt when both exist in
            ' gReportPfad.
            If FileExists(gReportPfad & "1SRBeleg.rpt") = True Then
                SRBelegPfad = gReportPfad & "1SRBeleg.rpt"
            ElseIf FileExists(gReportPfad & "SRBeleg.rpt") = True Then
                SRBelegPfad = gReportPfad & "SRBeleg.rpt"
            Else
                SRBelegPfad = ""
            End If
            ' Without a template nothing else happens: no PDF, no mail, and the gruppen entry
            ' stays in place.
            If SRBelegPfad = "" Then
                Call altatecWriteLine("SRVersenden2 | Beleg '" & gReportPfad & "SRBeleg.rpt" & "' oder '" & gReportPfad & "1SRBeleg.rpt" & "' konnte nicht gefunden werden!", "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
            Else
                Call altatecWriteLine(" Erstelle: '" & SRPfadDateiName & "'", "gelb", 0, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)
                ' The third argument joins the value of the tkb_nummer setting and the report
                ' number with " ~ ", e.g. "{tkb1.Nummer} ~ 4711" when the setting holds its
                ' default text and the number is 4711.
                Call Crystal_Report.Drucken(SRBelegPfad, SRPfadDateiName, getSVariable("tkb_nummer", "{tkb1.Nummer}", "{tkb1.Nummer}", e_altatec_return_type.rt_string, False, False, "", False) & " ~ " & SRNummer, "", "", "", "", "", "", "", "", "", "", "", "", "", False, True)
                ' These six sleeps give a fixed wait of 3 seconds. The file's existence is checked
                ' only once afterwards; if it appears later, the else branch logs a failure and
                ' the run stops.
                Thread.Sleep(500)
                Thread.Sleep(500)
                Thread.Sleep(500)
                Thread.Sleep(500)
                Thread.Sleep(500)
                Thread.Sleep(500)
                If FileExists(SRPfadDateiName) = True Then

                    ' Waits one more second after the file is seen, before it is opened for
                    ' reading.
                    Thread.Sleep(500)
                    Thread.Sleep(500)
                    Call altatecWriteLine(" '" & SRPfadDateiName & "' wurde erstellt.", "gelb", 0, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)
                    Try
                        ' The whole PDF is read into a byte array sized to the file length, so it
                        ' can be stored as a single binary parameter.
                        Dim myFileStream As New FileStream(SRPfadDateiName, FileMode.Open, FileAccess.Read)
                        Dim myFileLength As UInt32 = CUInt(myFileStream.Length)
                        Dim myData(CInt(myFileLength) - 1) As Byte
                        myFileStream.Read(myData, 0, myFileLength)
                        myFileStream.Close()

                        Using myConnection As New MySqlConnection()
                            myConnection.ConnectionString = DB_ConnString.Trim
                            myConnection.Open()

                            ' Keeps only the part after the last backslash, e.g.
                            ' "C:\pdf\Servicereport4711.pdf" gives "Servicereport4711.pdf". A path
                            ' without a backslash makes InStrRev return 0, so the whole string is
                            ' kept.
                            Dim NurDateiName As String = Right(SRPfadDateiName, Len(SRPfadDateiName) - InStrRev(SRPfadDateiName, "\", , vbTextCompare))

                            ' Nothing here checks for an existing row, so every run inserts a new
                            ' row with WEB_ID set to the report number.
                            SQLQuery = "INSERT INTO tkb_pdf (bin_data, filename, filesize, filetype, WEB_ID) VALUES (@pdf_data, @filename, @filesize, 'pdf', @web_id);"

                            Using myCommand As New MySqlCommand(SQLQuery)
                                myCommand.Connection = myConnection
                                myCommand.Parameters.AddWithValue("@pdf_data", myData)
                                myCommand.Parameters.AddWithValue("@filename", NurDateiName)
                                ' The size is stored as text and comes from getFileSize on the
                                ' file path, not from the length of the array that was read.
                                myCommand.Parameters.AddWithValue("@filesize", CStr(getFileSize(SRPfadDateiName)))
                                myCommand.Parameters.AddWithValue("@web_id", SRNummer)
                                myCommand.ExecuteNonQuery()

                            End Using
                        End Using
                        Call altatecWriteLine(" '" & SRPfadDateiName & "' wurde 'tkb_pdf' gespeichert.", "gelb", 0, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)

                    Catch ex As Exception
                        ' Error
                        Call altatecWriteLine("SRVersenden2 | 'PDF in TKB_PDF | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                    End Try

                    Try
                        ' The mandant comes from the ServiceReportDefaultMandant setting first,
                        ' then from the first non-hidden row of mandanten, and finally defaults to
                        ' "0".
                        mandant = getSVariable("ServiceReportDefaultMandant", "Mandantennummer beim Erstellen von Servicereports!", "", e_altatec_return_type.rt_string, False, False, "", False)
                        If mandant = "" Then 'Mandant holen
                            SQLQuery = "SELECT MandantenNummer From mandanten WHERE AusblendenJN=0;"

                            Using dt As DataTable = getDataTable(SQLQuery, errAsString, "")
                                If dt.Rows.Count <> 0 Then
                                    mandant = dt.Rows(0).Item("MandantenNummer").ToString
                                End If
                            End Using
                        End If

                        ' Trim also turns a value made only of spaces into "0".
                        If Trim(mandant) = "" Then mandant = "0"

                    Catch ex As Exception
                        Call altatecWriteLine("SRVersenden2 | Mandantnummer ermitteln | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                    End Try

                    Try
                        ' One row per report number is expected. Only the first row is used, and a
                        ' missing row means the report has been deleted.
                        SQLQuery = "Select Email, Bearbeiter, ALTATECNummer, ASPNr, ErstelltVon From tkb Where Nummer=@nummer;"
                        Using dtx As DataTable = SRAbfrageTabelle(SQLQuery, New MySqlParameter("@nummer", SRNummer))
                            If dtx.Rows.Count <> 0 Then
                                bearbeiter = dtx.Rows(0).Item("Bearbeiter").ToString
                                erstelltvon = dtx.Rows(0).Item("ErstelltVon").ToString
                                emailEmpfaenger = dtx.Rows(0).Item("Email").ToString
                                altatecNummer = dtx.Rows(0).Item("ALTATECNummer").ToString
                                aspNummer = dtx.Rows(0).Item("ASPNr").ToString
                            Else
                                'Servicereport wurde gelöscht und Gruppeneintrag soll entfernt werden
                                Try
                                    ' By this point the PDF is already in tkb_pdf. Only the queue
                                    ' entry is removed, and Exit Sub skips the mail.
                                    SRAbfrageAusfuehren("DELETE From gruppen WHERE Gruppennummer=@nummer AND Gruppe='SRErstellen';", New MySqlParameter("@nummer", SRNummer))
                                    Call altatecWriteLine("Servicereport '" & SRNummer & "' wurde gelöscht, da in TKB nicht gefunden!", "weiß", 3000, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)
                                Catch ex As Exception
                                    Call altatecWriteLine("SRVersenden2_4 | Eintrag in Gruppentabelle (SRErstellen) löschen | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                                End Try

                                Exit Sub
                            End If
                        End Using

                        ' Assigning 0 to this String field stores "0", so the CLng calls later get
                        ' a valid number.
                        If IsNumeric(aspNummer) = False Then
                            aspNummer = 0
                        End If

                        ' A missing or non-numeric ALTATECNummer falls back to the fixed value
                        ' 999999999.
                        If IsNumeric(altatecNummer) = False Then
                            altatecNummer = 999999999
                        End If

                        ' anpassungsnummer is still empty at this point; it receives
                        ' gAnpassungsnummer only later, just before the mail branch.
                        aspName = getASPName(CLng(aspNummer), 0, anpassungsnummer)

                        'MandantenNummer in TKB schreiben
                        SRAbfrageAusfuehren("UPDATE tkb SET MandantNr=@mandant WHERE Nummer=@nummer;", New MySqlParameter("@mandant", mandant), New MySqlParameter("@nummer", SRNummer))

                        'Bearbeiter in TKB schreiben
                        If bearbeiter.Trim = "" Then
                            ' When no editor is set, the creator is written as editor, and that
                            ' name is then used to sign the mail.
                            SRAbfrageAusfuehren("UPDATE tkb SET Bearbeiter=@bearbeiter WHERE Nummer=@nummer;", New MySqlParameter("@bearbeiter", erstelltvon), New MySqlParameter("@nummer", SRNummer))
                            bearbeiter = erstelltvon
                        End If

                        ' The three tkb updates run on separate connections without a transaction,
                        ' so an error here leaves the earlier updates in place.
                        SRAbfrageAusfuehren("UPDATE tkb SET ASPName=@aspname WHERE Nummer=@nummer;", New MySqlParameter("@aspname", aspName), New MySqlParameter("@nummer", SRNummer))
                    Catch ex As Exception
                        Call altatecWriteLine("SRVersenden2 | Weitere Info´s in TKB schreiben/holen | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                    End Try

                    Try
                        ' The greeting is built from aspNummer. If aspNummer is still "", CLng throws and
                        ' only this block's error is logged, leaving emailText empty.
                        emailText = Anrede_Zusammenbasteln(CLng(aspNummer), "-1") & vbNewLine & vbNewLine
                        ' For report 4711 the body is the greeting, a blank line, "anbei erhalten
                        ' Sie unseren Servicereport 4711 im Anhang als PDF-Datei.", a blank line,
                        ' the closing line and the editor's name.
                        emailText &= "anbei erhalten Sie unseren Servicereport " & SRNummer & " im Anhang als PDF-Datei." & vbNewLine & vbNewLine
                        emailText &= "Mit freundlichen Grüßen" & vbNewLine
                        emailText &= "" & bearbeiter

                    Catch ex As Exception
                        Call altatecWriteLine("SRVersenden2 | Emailtext erstellen | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                    End Try

                    ' The comparisons below ignore case because of Option Compare Text. Any value
                    ' other than the two listed codes takes the generic branch.
                    anpassungsnummer = gAnpassungsnummer
                    If anpassungsnummer = "LANTELIX" Then
                        ' CLng needs aspNummer and altatecNummer to be numeric. If reading tkb
                        ' failed before the numeric checks, they are still "", so this throws into
                        ' the outer handler and the group entry below is not removed.
                        Make_SMTP_Eintrag(CLng(altatecNummer), CLng(aspNummer), emailEmpfaenger, "", "techniker@kunde-eins.example", "Servicereport Nr.: " & SRNummer, emailText, emailText, emailText, SRPfadDateiName & "|", True, False, "info@kunde-eins.example", "Standardprofil", "", "2", "N", False, False, False, "", "", 0, aspName, Now(), bearbeiter, False, False, 0, False, 0, "")
                    ElseIf anpassungsnummer = "DRAVOVIK" Then
                        ' Unlike the first branch, this branch passes the fixed text "Service"
                        ' where the first passes bearbeiter, and passes the editor's name as the
                        ' last argument instead.
                        Make_SMTP_Eintrag(CLng(altatecNummer), CLng(aspNummer), emailEmpfaenger, "", "service@kunde-zwei.example", "Servicereport Nr.: " & SRNummer, emailText, emailText, emailText, SRPfadDateiName & "|", True, False, "service@kunde-zwei-eu.example", "Standardprofil", "", "2", "N", False, False, False, "", "", 0, aspName, Now(), "Service", False, False, 0, False, 0, bearbeiter)
                    Else
                        ' The generic branch leaves both sender address arguments empty. All
                        ' branches attach the PDF path followed by "|" and pass the same text for
                        ' all three body arguments.
                        Make_SMTP_Eintrag(CLng(altatecNummer), CLng(aspNummer), emailEmpfaenger, "", "", "Servicereport Nr.: " & SRNummer, emailText, emailText, emailText, SRPfadDateiName & "|", True, False, "", "Standardprofil", "", "2", "N", False, False, False, "", "", 0, aspName, Now(), bearbeiter, False, False, 0, False, 0, "")
                    End If
                    Call altatecWriteLine(" E-Mail an '" & emailEmpfaenger & "' wurde an den SMTPMailer übergeben.", "gelb", 0, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)
                    ' Removing the queue entry comes last. If it fails, it is only logged and the
                    ' entry stays.
                    Try
                        'Entfernen aus Gruppe
                        SRAbfrageAusfuehren("DELETE From gruppen WHERE Gruppennummer=@nummer AND Gruppe='SRErstellen';", New MySqlParameter("@nummer", SRNummer))
                        Call altatecWriteLine("Servicereport '" & SRNummer & "' wurde komplett bearbeitet.", "weiß", 3000, False, 0, "", "", "SRVersenden", False, False, False, "", "", 0)
                    Catch ex As Exception
                        Call altatecWriteLine("SRVersenden2 | Eintrag in Gruppentabelle (SRErstellen) löschen | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                    End Try
                Else
                    Call altatecWriteLine("SRVersenden2 | Fehler: Datei '" & SRPfadDateiName & "' konnte nicht erstellt werden!", "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)
                End If
            End If
        Catch ex As Exception
            Call altatecWriteLine("SRVersenden2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "SRVersenden", False, True, False, "", "", 0)

        End Try
    End Sub

    ''' <summary>
    ''' Runs a single statement with the given parameters on its own connection. Exceptions are not
    ''' caught here, so they reach the caller's Try.
    ''' </summary>
    Private Shared Sub SRAbfrageAusfuehren(SQLQuery As String, ParamArray parameter() As MySqlParameter)
        Using myConnection As New MySqlConnection(DB_ConnString.Trim)
            myConnection.Open()
            Using myCommand As New MySqlCommand(SQLQuery, myConnection)
                myCommand.Parameters.AddRange(parameter)
                myCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fills and returns a new DataTable from a parameterized query, which has zero rows when
    ''' nothing matches. Disposing the table is left to the caller, which wraps it in Using.
    ''' </summary>
    Private Shared Function SRAbfrageTabelle(SQLQuery As String, ParamArray parameter() As MySqlParameter) As DataTable
        Dim dt As New DataTable
        Using myConnection As New MySqlConnection(DB_ConnString.Trim)
            myConnection.Open()
            Using myCommand As New MySqlCommand(SQLQuery, myConnection)
                myCommand.Parameters.AddRange(parameter)
                Using da As New MySqlDataAdapter(myCommand)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

End Class
