Option Compare Text

Imports System.Text

Module mySQL_Backup_Restore

    ''' <summary>
    ''' Unicode kernel32 call that writes the short form of an existing path into the StringBuilder
    ''' and returns its length; GetShortPathName2 is the only caller.
    ''' </summary>
    Declare Unicode Function GetShortPathName Lib "kernel32.dll" Alias "GetShortPathNameW" (
        ByVal longPath As String,
      ByVal ShortPath As StringBuilder, ByVal bufferSize As Integer) As Integer

    Public Sub ReadSicherungsspooler()

        Try

            Dim s As String
            ' Doubles backslashes and single quotes so the computer name stays one MySQL string
            ' literal, e.g. PC\A becomes 'PC\\A' and O'X becomes 'O''X'.
            s = "Select * From s_db_sicherung_spooler Where Inaktiv=0 And Computer='" & Replace(Replace(Computer, "\", "\\"), "'", "''") & "';"

            Dim sErr As String = ""
            ' getDataTable reports failure through sErr instead of throwing, so the rows are used
            ' only when sErr stays empty.
            Using dtS As DataTable = getDataTable(s, sErr, "")
                If sErr = "" Then

                    For i = 0 To dtS.Rows.Count - 1

                        Dim sSpoolerNummer As String = ""
                        Dim sBezeichnungSpooler As String = ""
                        Dim sDB_Datenbank As String = ""
                        Dim sDB_Server As String = ""
                        Dim sDB_Port As String = ""
                        Dim sDB_User As String = ""
                        Dim sDB_PWD As String = ""
                        Dim sSicherungsDatei As String = ""
                        Dim sEmail_fuer_Benachrichtigung As String = ""
                        Dim sEmail_fuer_Benachrichtigung_Cc As String = ""
                        Dim sAnwender_fuer_WVBenachrichtigung As String = ""
                        Dim sBackup_anlegen_JN As Boolean = False
                        Dim sNur_Fehler_melden As String = ""

                        ' Rows without a time are never run.
                        If Not dtS.Rows(i).Item("Uhrzeit").ToString.Trim = "" Then
                            ' A row fires only while the clock shows its first five characters,
                            ' e.g. Uhrzeit 07:30:00 matches from 07:30:00 to 07:30:59. A value
                            ' shorter than five characters makes Substring throw, and the outer
                            ' Catch then skips all remaining rows.
                            If Now.ToString("HH:mm") = dtS.Rows(i).Item("Uhrzeit").ToString.Substring(0, 5) Then

                                sSpoolerNummer = dtS.Rows(i).Item("Nummer").ToString
                                sBezeichnungSpooler = dtS.Rows(i).Item("Bezeichnung").ToString
                                sDB_Datenbank = dtS.Rows(i).Item("DB_Name").ToString
                                sDB_Server = dtS.Rows(i).Item("DB_Server").ToString
                                sDB_Port = dtS.Rows(i).Item("DB_Port").ToString
                                sDB_User = dtS.Rows(i).Item("DB_User").ToString
                                sDB_PWD = dtS.Rows(i).Item("DB_PWD").ToString
                                sSicherungsDatei = dtS.Rows(i).Item("Zieldatei").ToString
                                sEmail_fuer_Benachrichtigung = dtS.Rows(i).Item("Email_fuer_Benachrichtigung").ToString
                                sEmail_fuer_Benachrichtigung_Cc = dtS.Rows(i).Item("Email_fuer_Benachrichtigung_Cc").ToString
                                sAnwender_fuer_WVBenachrichtigung = dtS.Rows(i).Item("Anwender_fuer_WVBenachrichtigung").ToString

                                ' Only the text False, in any case under Option Compare Text,
                                ' turns error-only reporting off; any other value, including an
                                ' empty one, keeps it on. The string True/False is converted back
                                ' to Boolean when it is passed to mySQLBackup.
                                If dtS.Rows(i).Item("Nur_Fehler_melden").ToString = "False" Then
                                    sNur_Fehler_melden = False
                                Else
                                    sNur_Fehler_melden = True
                                End If

                                ' The day flags are compared with the current culture's long day
                                ' name, so a flag can match only where that name is the German
                                ' one, e.g. Montag.
                                sBackup_anlegen_JN = False
                                If dtS.Rows(i).Item("Montag") = True Then
                                    If Now.ToString("dddd") = "Montag" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Dienstag") = True Then
                                    If Now.ToString("dddd") = "Dienstag" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Mittwoch") = True Then
                                    If Now.ToString("dddd") = "Mittwoch" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Donnerstag") = True Then
                                    If Now.ToString("dddd") = "Donnerstag" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Freitag") = True Then
                                    If Now.ToString("dddd") = "Freitag" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Samstag") = True Then
                                    If Now.ToString("dddd") = "Samstag" Then sBackup_anlegen_JN = True
                                End If
                                If dtS.Rows(i).Item("Sonntag") = True Then
                                    If Now.ToString("dddd") = "Sonntag" Then sBackup_anlegen_JN = True
                                End If

                                If sBackup_anlegen_JN Then
                                    ' The spooler number text is converted implicitly to the Long
                                    ' spooler ID, and the stored password is always decrypted.
                                    mySQLBackup(sSicherungsDatei, sDB_Server, sDB_User, sDB_Port, sDB_PWD, sDB_Datenbank, sSpoolerNummer, True, sBezeichnungSpooler, sNur_Fehler_melden, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sAnwender_fuer_WVBenachrichtigung)
                                End If
                            End If
                        End If
                    Next
                Else
                    ' A failed schedule query is logged, and no backup runs in this pass.
                    altatecWriteLine("ReadSicherungsspooler-3 | " & sErr, "drot", 15000, True, 0, "", "", "ReadSicherungsspooler", True, True, False, "", "", 0)
                End If
            End Using
        Catch ex As Exception
            altatecWriteLine("ReadSicherungsspooler-4 | " & getErr(ex), "drot", 15000, True, 0, "", "", "ReadSicherungsspooler", False, True, False, "", "", 0)
        End Try
    End Sub
    ''' <summary>
    ''' Dumps one database to a .SQL file. Empty server, user, port, password or database values
    ''' fall back to the module defaults, and the password is decrypted with Entschlüsseln unless
    ''' bPWDEntschluesselnJN is False. Every success or failure is logged with the spooler ID and,
    ''' apart from success in error-only mode, sent through SicherungsMeldungSenden.
    ''' </summary>
    Public Sub mySQLBackup(ByVal sSicherungsDatei As String, sDB_Server As String, sDB_User As String, sDB_Port As String, sDB_PWD As String, sDB_Datenbank As String, sSpoolerID As Long, Optional bPWDEntschluesselnJN As Boolean = True, Optional ByVal sBezeichnung As String = "", Optional bNur_Fehler_melden As Boolean = True, Optional sEmail_fuer_Benachrichtigung As String = "", Optional sEmail_fuer_Benachrichtigung_Cc As String = "", Optional sAnwender_fuer_WVBenachrichtigung As String = "")

        Dim sCommand As String = ""
        Dim sPfad As String = ""
        Dim sMysqlVariablen As String = ""
        Dim sDateiname As String = ""
        ' Start time for the duration figure reported after the dump.
        Dim AnfangsZeit As Date = Date.Now

        If Not sBezeichnung.Trim = "" Then altatecWriteLine("Sicherungsauftrag: '" & sBezeichnung & "'", "gelb", 0, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
        If sDB_Server.Trim = "" Then sDB_Server = DB_Server
        If sDB_User.Trim = "" Then sDB_User = DB_User
        If sDB_Port.Trim = "" Then sDB_Port = DB_Port
        If sDB_PWD.Trim = "" Then sDB_PWD = DB_PWD
        If sDB_Datenbank.Trim = "" Then sDB_Datenbank = DB_Datenbank

        sSicherungsDatei = Trim(sSicherungsDatei)
        ' Adds .SQL unless .SQL already occurs anywhere in the name, in any case. Example:
        ' C:\Backup\altatec becomes C:\Backup\altatec.SQL, and "C:\Backup\altatec" becomes
        ' "C:\Backup\altatec.SQL" with the quotes put back around it.
        If InStr(1, UCase(sSicherungsDatei), ".SQL") = 0 Then
            If Right(sSicherungsDatei, 1) = Chr(34) Then
                sSicherungsDatei = Replace(sSicherungsDatei, Chr(34), "")
                sSicherungsDatei = Chr(34) & sSicherungsDatei & ".SQL" & Chr(34)
            Else
                sSicherungsDatei = sSicherungsDatei & ".SQL"
            End If
        End If

        ' A probe file in the target folder, e.g. C:\Backup\altatec.SQL gives C:\Backup\Text.txt.
        ' Without any backslash, Left returns an empty string, and the probe becomes Text.txt in
        ' the current directory.
        sDateiname = Left(sSicherungsDatei, InStrRev(sSicherungsDatei, "\"))
        sDateiname = Replace(sDateiname, Chr(34), "")
        sDateiname = sDateiname & "Text.txt"

        ' Errors while removing an old probe are ignored, because only the write below decides
        ' whether the folder is usable.
        Try
            System.IO.File.Delete(sDateiname)
        Catch ex As Exception

        End Try

        Try
            ' A write failure is only logged here; the FileExists check below then sends the run
            ' to the no-write-permission branch.
            Dim objWriter As New System.IO.StreamWriter(sDateiname)

            objWriter.WriteLine("Hello World")
            objWriter.Close()
        Catch ex As Exception
            altatecWriteLine(ex.Message, "rot", 6000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
        End Try


        If FileExists(sDateiname) Then


            ' Folder that must contain mysqldump.exe. Its short form is put on the command line
            ' without quotes, so it has to end with a backslash.
            sPfad = GetShortPathName2(gWAVPfad)


            'Ziel zusammenbauen
            sMysqlVariablen = Left(sSicherungsDatei, InStrRev(sSicherungsDatei, "\"))
            sMysqlVariablen = Replace(sMysqlVariablen, Chr(34), "")
            ' The folder must exist for a short path; otherwise GetShortPathName2 returns an empty
            ' string, and the target becomes the bare file name.
            sMysqlVariablen = GetShortPathName2(sMysqlVariablen)
            ' Appends the file name after the last backslash, which may still carry a closing
            ' quote; the next line removes it.
            sMysqlVariablen = sMysqlVariablen & Microsoft.VisualBasic.Right(sSicherungsDatei, Len(sSicherungsDatei) - InStrRev(sSicherungsDatei, "\"))
            sMysqlVariablen = Replace(sMysqlVariablen, Chr(34), "")

            altatecWriteLine("Sichere Datenbank '" & sDB_Datenbank & "' nach '" & sMysqlVariablen & "'. Bitte warten...", "weiss", 0, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
            Try

                ' Removes an earlier dump so the size measured later belongs to this run; errors
                ' are ignored.
                If FileExists(sMysqlVariablen) Then System.IO.File.Delete(sMysqlVariablen)
            Catch ex As Exception
            End Try

            'MySqlBefehl zusammenbauen
            sCommand = "/C " & sPfad & "mysqldump.exe"
            ' /C makes the shell run the line and exit. --lock-tables=false dumps without locking
            ' tables, and the large packet limit allows big rows.
            sCommand = sCommand & " --max_allowed_packet=2048M --lock-tables=false "
            sCommand = sCommand & "-h" & CmdArgument(sDB_Server) & " "
            sCommand = sCommand & "-u" & CmdArgument(sDB_User) & " "
            sCommand = sCommand & "-P" & CmdArgument(sDB_Port) & " "

            ' -p is joined to the quoted value with no space, which mysqldump needs in order to
            ' read it as the password rather than prompt for one.
            If bPWDEntschluesselnJN = True Then
                sCommand = sCommand & "-p" & CmdArgument(Entschlüsseln(sDB_PWD, 1)) & " "
            Else
                sCommand = sCommand & "-p" & CmdArgument(sDB_PWD) & " "
            End If

            ' --routines adds stored procedures and functions to the dump.
            sCommand = sCommand & "--routines "


            ' The shell's > redirection writes mysqldump's standard output into the target file,
            ' which is why the command runs through COMSPEC.
            sCommand = sCommand & CmdArgument(sDB_Datenbank) & " > " & CmdArgument(sMysqlVariablen)

            ' With the registry flag set to 1, the complete shell command line is copied to the
            ' clipboard before the dump starts.
            If getREG("mysql_dump_command_string_copy_to_clipboard", "0") = "1" Then
                System.Windows.Clipboard.Clear()
                System.Windows.Clipboard.SetText(Environ("COMSPEC") & " " & sCommand)

            End If

            If FileExists(sPfad & "mysqldump.exe") Then

                ' Shows a notice for the duration of the dump; it is cleared with an empty text
                ' after the Try.
                setPostIT("Der altatec.server wird nun eine Datensicherung durchführen!" & vbNewLine & _
                                "Dadurch kann es zu Verzögerungen beim Arbeiten In altatec kommen.")
                Try
                    ' Because the dump itself goes to the file, any text in the captured Output or
                    ' Error is treated as a problem below.
                    Dim Returns1 = Shell2(Environ("COMSPEC"), sCommand, True, True)
                    Dim output1 As String = Returns1.Output
                    Dim Errors1 As String = Returns1.Error
                    ' Bytes to megabytes, e.g. 52,428,800 / 1,048,576 = 50. If no file was
                    ' written, reading the length throws and the Catch reports the run as failed.
                    Dim dFileSize As Double = My.Computer.FileSystem.GetFileInfo(sMysqlVariablen).Length / (1024 * 1024)

                    ' The # placeholders drop a leading zero, so 0.5 MB shows as .50.
                    Dim sBackupSize As String = dFileSize.ToString("###,###,###.00")

                    Dim EndeZeit As Date = Date.Now

                    ' Whole seconds divided by 60, e.g. 90 s gives 1.50 minutes and 30 s gives
                    ' .50.
                    Dim sZeit As String = CDbl(DateDiff(DateInterval.Second, AnfangsZeit, EndeZeit) / 60).ToString("###,###,###.00")

                    altatecWriteLine("Sicherung erfolgreich beendet." & vbNewLine &
                                  vbNewLine &
                                  "Sicherungsauftrag: '" & sBezeichnung & "'" & vbNewLine &
                                  "Dauer: " & sZeit & " Minuten." & vbNewLine &
                                  "Dateigröße: " & sBackupSize & " MB", "weiss", 1000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)

                    If output1.Trim <> "" Then altatecWriteLine("Meldung: " & output1, "gelb", 1000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
                    If Errors1.Trim <> "" Then altatecWriteLine("Fehlermeldung: " & Errors1, "rot", 10000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)

                    ' Empty output and error count as success, which is mailed only when
                    ' bNur_Fehler_melden is False. Any text in either is always reported as an
                    ' error.
                    If output1.Trim & Errors1.Trim = "" Then
                        If bNur_Fehler_melden = False Then SicherungsMeldungSenden("Sicherungsauftrag: '" & sBezeichnung & "'" & vbNewLine &
                                                                                                    "Dauer: " & sZeit & " Minuten." & vbNewLine &
                                                                                                    "Dateigröße: " & sBackupSize & " MB", sAnwender_fuer_WVBenachrichtigung, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sSpoolerID, "Sicherungsprotokoll!", False)
                    Else
                        SicherungsMeldungSenden(output1 & vbNewLine & vbNewLine & Errors1 & vbNewLine & vbNewLine & "Sicherungsauftrag: '" & sBezeichnung & "'", sAnwender_fuer_WVBenachrichtigung, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sSpoolerID, "Fehler bei der altatec-Datensicherung!", True)
                    End If


                Catch ex As Exception
                    ' Any failure while running or measuring is logged and always reported,
                    ' regardless of error-only mode.
                    altatecWriteLine(ex.Message, "rot", 10000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
                    SicherungsMeldungSenden(ex.Message & vbNewLine & vbNewLine & "Sicherungsauftrag: '" & sBezeichnung & "'", sAnwender_fuer_WVBenachrichtigung, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sSpoolerID, "Fehler bei der altatec-Datensicherung!", True)
                End Try

                setPostIT("")
            Else
                ' A missing mysqldump.exe is always reported; no dump is attempted.
                altatecWriteLine("Konnte Datei '" & sPfad & "mysqldump.exe' nicht finden!", "rot", 6000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
                SicherungsMeldungSenden("Konnte Datei '" & sPfad & "mysqldump.exe' nicht finden!" & vbNewLine & vbNewLine & "Sicherungsauftrag: '" & sBezeichnung & "'", sAnwender_fuer_WVBenachrichtigung, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sSpoolerID, "Fehler bei der altatec-Datensicherung!", True)
            End If


        Else
            ' Reached when the probe file could not be created, so nothing was dumped.
            altatecWriteLine("Fehler! Vermutlich keine Schreibrechte im Ziel ('" & sSicherungsDatei & "')!", "rot", 6000, True, 0, "", "", "mySQLBackup", False, True, False, "", "", sSpoolerID)
            SicherungsMeldungSenden("Vermutlich keine Schreibrechte im Ziel ('" & sSicherungsDatei & "')!" & vbNewLine & vbNewLine & "Sicherungsauftrag: '" & sBezeichnung & "'", sAnwender_fuer_WVBenachrichtigung, sEmail_fuer_Benachrichtigung, sEmail_fuer_Benachrichtigung_Cc, sSpoolerID, "Fehler bei der altatec-Datensicherung!", True)
        End If

        ' The probe file is removed on every path, and errors are ignored.
        Try

            System.IO.File.Delete(sDateiname)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends one backup report. The email receives a greeting, a closing and the PDF log; the
    ''' follow-up entry receives the bare text. bFehlerJN selects the error or success wording for
    ''' both.
    ''' </summary>
    Public Sub SicherungsMeldungSenden(ByVal sMeldung As String,
                                      ByVal sAnwender_fuer_WVBenachrichtigung As String,
                                      ByVal sEmail_fuer_Benachrichtigung As String,
                                      ByVal sEmail_fuer_Benachrichtigung_Cc As String,
                                      ByVal s_SpoolerID As Long,
                                      ByVal sBetreff As String,
                                      ByVal bFehlerJN As Boolean)
        Dim sDateiname As String

        ' One PDF per spooler ID, overwritten on each report.
        sDateiname = gWAVPfad & "Kopien\Sicherungslogbuch_" & s_SpoolerID & ".PDF"

        Try
            ' Removes the previous PDF before the report is rendered again; errors are ignored.
            System.IO.File.Delete(sDateiname)
        Catch ex As Exception
        End Try

        ' Renders the log report filtered to this spooler number into the PDF path above, which
        ' the email then attaches.
        Crystal_Report.Drucken(gReportPfad & "Ausd_Sicherungslogbuch.rpt", sDateiname, "{s_db_sicherung_spooler1.Nummer} ~ " & s_SpoolerID, "", "", "", "", "", "", "", "", "", "", "", "", "", False, True)


        Dim sBody As String

        sBody = ""
        sBody = "Sehr geehrte altatec-Anwenderin," & vbNewLine
        sBody = sBody & "Sehr geehrter altatec-Anwender," & vbNewLine & vbNewLine
        If bFehlerJN = True Then
            sBody = sBody & "bei der altatec-Datensicherung ist folgender Fehler aufgetreten:" & vbNewLine & vbNewLine
            sBody = sBody & sMeldung & vbNewLine & vbNewLine
            sBody = sBody & "Bitte beheben Sie diesen Fehler oder senden Sie ein Ticket, mit dem Inhalt dieser Email," & vbNewLine
            sBody = sBody & "an den Support der Firma 'Muster Informatik AG'." & vbNewLine
        Else
            sBody = sBody & "die altatec-Sicherung wurde erfolgreich beendet." & vbNewLine & vbNewLine
            sBody = sBody & sMeldung & vbNewLine & vbNewLine
        End If

        sBody = sBody & "Im Anhang finden Sie ein ausführliches Protokoll." & vbNewLine & vbNewLine
        sBody = sBody & "Ihr altatec-Team"

        ' Mail goes out only if the recipient field contains an @. The SMTP server comes from a
        ' system variable with a default, and port 465 is used.
        If sEmail_fuer_Benachrichtigung.Contains("@") Then SMTPMailerClass.SendEmail("info@vendor.example", Entschlüsseln("SMTP_PASSWORD_PLACEHOLDER", 1), altatecClass.getSVariable("datensicherung_smtp_server", "SMTP-Server der Datensicherungs-Benachrichtigung", "203.0.113.10", altatecClass.e_altatec_return_type.rt_string, False, False, "", False), "info@vendor.example",
                     "info@vendor.example", "465",
                     "altatec-Support",
                     sBetreff,
                     sEmail_fuer_Benachrichtigung,
                     sEmail_fuer_Benachrichtigung_Cc,
                     "",
                     sBody,
                     sBody,
                     sDateiname & "|", True, False, "", "HIGH", "Server", False,
                     "", 2)

        sBody = ""


        ' A follow-up entry is created only when a user is named. The text repeats the email
        ' wording without greeting or closing and with a capitalised first word.
        If Not sAnwender_fuer_WVBenachrichtigung.Trim = "" Then
            If bFehlerJN = True Then
                sBody = sBody & "Bei der altatec-Datensicherung ist folgender Fehler aufgetreten:" & vbNewLine & vbNewLine
                sBody = sBody & sMeldung & vbNewLine & vbNewLine
                sBody = sBody & "Bitte beheben Sie diesen Fehler oder senden Sie ein Ticket, mit dem Inhalt dieser Email," & vbNewLine
                sBody = sBody & "an den Support der Firma 'Muster Informatik AG'." & vbNewLine
            Else
                sBody = sBody & "Die altatec-Datensicherung wurde erfolgreich beendet." & vbNewLine & vbNewLine
                sBody = sBody & sMeldung & vbNewLine & vbNewLine
            End If

            ' The shared instance's fields must all be set before RunSaveWV, which saves whatever
            ' they hold at that moment.
            altatecSET_WV.Instance.sAnMitarbeiter = sAnwender_fuer_WVBenachrichtigung
            altatecSET_WV.Instance.sBemerkung = sBody
            altatecSET_WV.Instance.sBetreff = sBetreff
            altatecSET_WV.Instance.RunSaveWV()

        End If
    End Sub
    ''' <summary>
    ''' Replaces a database with the contents of a dump file. The database is dropped and recreated,
    ''' and the file is fed to mysql.exe. Defaults and password decryption follow the same rules as
    ''' in mySQLBackup. Outcomes are only logged; no report is sent.
    ''' </summary>
    Public Sub mySQLRestore(ByVal sSicherungsDatei As String, sDB_Server As String, sDB_User As String, sDB_Port As String, sDB_PWD As String, sDB_Datenbank As String, sSpoolerID As Long, Optional bPWDEntschluesselnJN As Boolean = True)
        Dim sCommand As String = ""
        Dim sPfad As String = ""

        If sDB_Server.Trim = "" Then sDB_Server = DB_Server
        If sDB_User.Trim = "" Then sDB_User = DB_User
        If sDB_Port.Trim = "" Then sDB_Port = DB_Port
        If sDB_PWD.Trim = "" Then sDB_PWD = DB_PWD
        If sDB_Datenbank.Trim = "" Then sDB_Datenbank = DB_Datenbank

        sPfad = GetShortPathName2(gWAVPfad)

        ' The dump file path is checked as given, with no .SQL added and no short-path conversion.
        If FileExists(sSicherungsDatei) Then
            If FileExists(sPfad & "mysql.exe") Then
                altatecWriteLine("Starte Rücksicherung von '" & sSicherungsDatei & "' nach '" & sDB_Datenbank & "'!", "weiss", 0, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)

                Dim sServerConnString As String
                ' The connection names no database, so it can drop and create one. Pooling is off,
                ' and the connect timeout is 1000 seconds.
                sServerConnString = String.Format("server={0};user id={1}; password={2}; port={3}; pooling=false; Connect Timeout=1000;", sDB_Server, sDB_User, If(bPWDEntschluesselnJN, Entschlüsseln(sDB_PWD, 1), sDB_PWD), sDB_Port)

                Try
                    ' Backticks inside the name are doubled to keep it one identifier, e.g. a`b
                    ' becomes `a``b`. A failed drop, for example because the database does not
                    ' exist, is ignored.
                    SQLExecute("DROP DATABASE `" & Replace(sDB_Datenbank, "`", "``") & "`;", sServerConnString, True)
                Catch ex As Exception

                End Try

                Try
                    ' A failed create is logged, but the restore still runs.
                    SQLExecute("CREATE DATABASE `" & Replace(sDB_Datenbank, "`", "``") & "`;", sServerConnString, False)
                Catch ex As Exception
                    altatecWriteLine("Konnte Datenbank '" & sDB_Datenbank & "' nicht anlegen!", "rot", 10000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                End Try



                'MySqlBefehl zusammenbauen
                sCommand = "/C " & sPfad & "mysql.exe "
                ' Unlike mySQLBackup, the port is added after the password, which does not matter
                ' to mysql.exe.
                sCommand = sCommand & "-h" & CmdArgument(sDB_Server) & " "
                sCommand = sCommand & "-u" & CmdArgument(sDB_User) & " "

                If bPWDEntschluesselnJN = True Then
                    sCommand = sCommand & "-p" & CmdArgument(Entschlüsseln(sDB_PWD, 1)) & " "
                Else
                    sCommand = sCommand & "-p" & CmdArgument(sDB_PWD) & " "
                End If
                sCommand = sCommand & "-P" & CmdArgument(sDB_Port) & " "

                ' --force keeps mysql.exe executing the remaining statements after an SQL error.
                sCommand = sCommand & "--force "

                ' This packet limit is lower than the 2048M used for dumping, so rows larger than
                ' 256 MB in a dump file can fail to load.
                sCommand = sCommand & "--max_allowed_packet=256M "

                ' Selects the target database, and the shell's < redirection feeds the dump file
                ' to mysql.exe's standard input.
                sCommand = sCommand & "--database=" & CmdArgument(sDB_Datenbank) & " < "

                sCommand = sCommand & CmdArgument(sSicherungsDatei)

                Try
                    Dim Returns1 = Shell2(Environ("COMSPEC"), sCommand, True, True)
                    Dim output1 As String = Returns1.Output
                    Dim Errors1 As String = Returns1.Error

                    ' Completion is logged even when errors were captured; they follow as separate
                    ' lines.
                    altatecWriteLine("Rücksicherung beendet!", "weiss", 1000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                    If output1.Trim <> "" Then altatecWriteLine("Meldung: " & output1, "gelb", 1000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                    If Errors1.Trim <> "" Then altatecWriteLine("Fehlermeldung: " & Errors1, "rot", 10000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                Catch ex As Exception
                    altatecWriteLine(ex.Message, "rot", 10000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                End Try

            Else
                altatecWriteLine("Konnte Datei '" & sPfad & "mysql.exe' nicht finden!", "rot", 10000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
                Exit Sub

            End If


        Else
            altatecWriteLine("Konnte Datei '" & sSicherungsDatei & "' nicht finden!", "rot", 10000, True, 0, "", "", "mySQLRestore", False, True, False, "", "", sSpoolerID)
        End If

    End Sub

    Private Function CmdArgument(ByVal sWert As String) As String
        ' Double quotes and line breaks are removed, so a value containing a quote is passed
        ' without it and can never break out of its own quotes.
        Dim sArg As String = sWert.Replace(Chr(34), "").Replace(vbCr, "").Replace(vbLf, "")
        Dim iEnde As Integer = sArg.Length
        ' Counts trailing backslashes so they can be doubled; otherwise the last one would escape
        ' the closing quote.
        While iEnde > 0 AndAlso sArg(iEnde - 1) = "\"c
            iEnde -= 1
        End While
        ' Example: C:\Dir\ gives sArg length 7, iEnde stops at 6, and one extra backslash is
        ' added, which produces "C:\Dir\\".
        Return Chr(34) & sArg & New String("\"c, sArg.Length - iEnde) & Chr(34)
    End Function

    ''' <summary>
    ''' Returns the short form of an existing path. If the path does not exist, or its short form
    ''' needs 255 characters or more, the buffer stays empty and an empty string is returned.
    ''' </summary>
    Function GetShortPathName2(ByVal filespec As String)
        Dim strSB As New StringBuilder(255)
        GetShortPathName(filespec, strSB, 255)
        Return strSB.ToString
    End Function

End Module
