' Applies per-user mail rules to incoming messages and handles the related bookkeeping.
' LoadMailRules fills the shared MailRules array from the gruppen table and must run before
' CheckMailWithRules, which walks those rules in order to pick a target folder and user and, for
' the first match, exports the text, forwards the mail or starts a program. Forwarding goes
' through EMailSenden, which checks and normalises its arguments before passing them to
' Make_SMTP_Eintrag. LoadEigeneEmailAdressen fills the shared EigeneEmailAdressen array that
' EigeneEmailAdresseExists searches, so it has to be called first. Option Compare Text makes the =
' comparisons of strings in this file case-insensitive.
Option Compare Text
Imports brinoFen.altatecClass
Imports System.Windows
Imports Telerik.Windows.Controls
Imports MySql
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net.Mail
Partial Public Class POP3ReaderClass

#Region "Functions-Emailreader"

    ''' <summary>
    ''' FolderInfo receives the chosen folder and user. The return value is settled last by the
    ''' target user, so a message that matched no rule can still return True. On an exception the
    ''' error is logged, and the function returns whatever result had been assigned by then, or
    ''' False if none had been.
    ''' </summary>
    Public Shared Function CheckMailWithRules(ByRef FolderInfo As t_altatec_mail_movetofolder,
                                              ByVal MailSubject As String,
                                              ByVal MailFrom As String,
                                              ByVal MailTo As String,
                                              ByVal MailText As String,
                                              ByVal MailHTMLText As String,
                                              ByVal KorrId As Long,
                                              ByVal MailAcc As t_altatec_mail_account,
                                              ByVal MailCc As String,
                                              ByVal sAnwendername As String,
                                              ByVal ssAttachments As String,
                                              ByVal ssAttachDir As String) As Boolean
        Dim dummy As Integer
        Dim chkDummy() As String
        Dim CheckText As String = ""
        Dim idx As Long
        Dim idy As Long
        Dim MailFolder As String = ""
        Dim TargetUser As String = ""
        Try

            ' Gateway delivery notices skip all rules. They go to a fixed SMS log folder for the
            ' current user, and no rule actions run.
            If InStr(1, MailText, "Ihre SMS ist an das Gateway übertragen worden", vbTextCompare) <> 0 Then
                MailFolder = "SMS\SMS Log"
                TargetUser = sAnwendername
            Else
                ' LoadMailRules uses the row count as the upper bound of the array, so UBound 0
                ' means no rules were loaded. In that case FolderInfo is left untouched.
                If UBound(MailRules) = 0 Then
                    CheckMailWithRules = False
                    Exit Function
                Else
                    ' Rules are tried in the order LoadMailRules read them, which is by
                    ' Gruppennummer. The first rule that yields a folder wins because of the Exit
                    ' For below.
                    For idx = 0 To UBound(MailRules)
                        ' CheckOption1 picks the field to test. Any other value leaves CheckText
                        ' as it was for the previous rule, or empty for the first rule.
                        Select Case MailRules(idx).CheckOption1
                            Case 1 'Betreff
                                CheckText = MailSubject
                            Case 2 'Absender-Email
                                CheckText = MailFrom
                            Case 3 'Empfaenger-Email
                                CheckText = MailTo
                            Case 4 'Text
                                CheckText = MailText
                        End Select
                        ' Rule strings are stored lowercased and trimmed, so lowercasing here
                        ' keeps both sides alike. Option Compare Text also makes the = tests
                        ' case-insensitive.
                        CheckText = LCase(CheckText)

                        Select Case MailRules(idx).CheckOption2
                            ' Example of a prefix rule: with CheckString 'rechnung' and subject
                            ' 'Rechnung 4711', CheckText becomes 'rechnung 4711'. Its first 8
                            ' characters equal the rule string, so the rule's folder is taken.
                            Case 1 'Anfang
                                If Left(CheckText, Len(MailRules(idx).CheckString)) = MailRules(idx).CheckString Then
                                    MailFolder = MailRules(idx).MailFolder
                                End If
                            Case 2 'Teilstring
                                If InStr(CheckText, MailRules(idx).CheckString, vbTextCompare) <> 0 Then
                                    MailFolder = MailRules(idx).MailFolder
                                End If
                            Case 3 'Endung
                                If Right(CheckText, Len(MailRules(idx).CheckString)) = MailRules(idx).CheckString Then
                                    MailFolder = MailRules(idx).MailFolder
                                End If
                                If MailCc.Length <> 0 Then
                                    If InStr(MailCc, ";", vbTextCompare) <> 0 Then
                                        chkDummy = Split(MailCc, ";")
                                    Else
                                        ReDim chkDummy(0)
                                        chkDummy(0) = MailCc
                                    End If
                                    If chkDummy(0).Length <> 0 Then
                                        For dummy = 0 To UBound(chkDummy)
                                            If Right(chkDummy(dummy), Len(MailRules(idx).CheckString)) = MailRules(idx).CheckString Then
                                                MailFolder = MailRules(idx).MailFolder
                                            End If
                                        Next
                                    End If
                                End If
                            Case 4 'Exakter Wert
                                If CheckText = MailRules(idx).CheckString Then
                                    MailFolder = MailRules(idx).MailFolder
                                End If
                        End Select
                        ' The target user is taken from every rule examined, not only from a
                        ' matching one. When nothing matches, the last rule's TargetUser remains
                        ' and is used below.
                        TargetUser = MailRules(idx).TargetUser

                        ' LoadMailRules turns a blank rule folder into Posteingang, so every rule
                        ' whose test succeeds reaches this block.
                        If MailFolder.Length <> 0 Then
                            If MailRules(idx).PrintMail Then
                            End If
                            ' Each export step has its own Try, so a failure to create the
                            ' directory or to write one file does not stop the others. Files are
                            ' named after KorrId, and a body that is blank after trimming and
                            ' removing line breaks is not written.
                            If MailRules(idx).SaveText Then
                                Try
                                    If Not DirExists(gWAVPfad & "EmailExport\", False) Then
                                        MkDir(gWAVPfad & "EmailExport\")
                                    End If
                                Catch ex As Exception
                                End Try
                                Try
                                    If MailText.Trim.Replace(vbNewLine, "") <> "" Then
                                        My.Computer.FileSystem.WriteAllText(gWAVPfad & "EmailExport\" & KorrId & ".TXT", MailText, False)
                                    End If
                                Catch ex As Exception
                                End Try
                                Try
                                    If MailHTMLText.Trim.Replace(vbNewLine, "") <> "" Then
                                        My.Computer.FileSystem.WriteAllText(gWAVPfad & "EmailExport\" & KorrId & ".HTML", MailHTMLText, False)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            ' Any '@' in the rule's forward address triggers forwarding. idy goes
                            ' into the address lookup, and its value afterwards is passed on as
                            ' the ASPNummer argument of EMailSenden.
                            If MailRules(idx).ForwardMail.Contains("@") Then
                                Dim ALTATECNr As Long = GetAltatecNummerByEmail(MailRules(idx).ForwardMail, idy, "0")
                                Dim ASPNummer As Long = CLng(idy)
                                Dim lASPAltatecNummer As Long = 0
                                Dim sASPEmail As String = ""
                                Call getASPName(ASPNummer, lASPAltatecNummer, sASPEmail)
                                ' The 'AutoWG: ' prefix is added before the cut to 250 characters,
                                ' so a long subject loses its end rather than the prefix.
                                Dim sBetreff As String = "AutoWG: " & MailSubject
                                If sBetreff.Length > 250 Then
                                    sBetreff = sBetreff.Substring(0, 250)
                                End If
                                Dim sAttachments As String = ""
                                ' ssAttachments is a '|'-separated list of file names. Each
                                ' non-blank name is prefixed with ssAttachDir and followed by '|'.
                                ' Example: 'a.pdf||b.doc' with directory 'C:\Att\' gives
                                ' 'C:\Att\a.pdf|C:\Att\b.doc|'.
                                Dim saAttachments As String() = ssAttachments.Split("|"c)
                                For iCount As Integer = 0 To saAttachments.Count - 1
                                    If Trim(saAttachments(iCount)) <> "" Then
                                        sAttachments = sAttachments & ssAttachDir & saAttachments(iCount) & "|"
                                    End If
                                Next
                                Call EMailSenden(MailRules(idx).ForwardMail, "", sBetreff, MailText, sAttachments, "", "", True, "N", False, False, False, False, "", ALTATECNr, idy, "Standardprofil", False, Now, MailHTMLText, sAnwendername, "")
                            End If
                            If MailRules(idx).StartProgramm.Length <> 0 Then
                                If MailRules(idx).SaveText Then
                                    ' With SaveText the program receives the stored .mail file as
                                    ' its argument: 'viewer.exe' becomes 'viewer.exe ' followed by
                                    ' MailAcc.MailDir, KorrId and '.mail'. The added space is
                                    ' written back into the shared rule, so later calls see 'exe '
                                    ' and add no second space.
                                    If Right(LCase(MailRules(idx).StartProgramm), 4) = ".exe" Then
                                        MailRules(idx).StartProgramm = MailRules(idx).StartProgramm & " "
                                    End If
                                    Interaction.Shell(MailRules(idx).StartProgramm & MailAcc.MailDir & KorrId & ".mail", vbNormalFocus)
                                Else
                                    Interaction.Shell(MailRules(idx).StartProgramm, vbNormalFocus)
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
            ' A folder found by a rule or by the SMS branch sets True; otherwise the message goes
            ' to Posteingang. The target-user check that follows can override either result.
            If MailFolder.Length <> 0 Then
                CheckMailWithRules = True
                FolderInfo.MailFolder = MailFolder
            Else
                CheckMailWithRules = False
                FolderInfo.MailFolder = "Posteingang"
            End If
            ' The target user decides the final result. Nothing falls back to the current user
            ' name and returns True, a non-empty name returns True, and an empty name returns
            ' False even when a folder was found.
            If TargetUser Is Nothing Then
                CheckMailWithRules = True
                FolderInfo.TargetUser = sAnwendername
            ElseIf TargetUser.Length <> 0 Then
                CheckMailWithRules = True
                FolderInfo.TargetUser = TargetUser
            Else
                CheckMailWithRules = False
                FolderInfo.TargetUser = TargetUser
            End If
        Catch ex As Exception
            altatecWriteLine("CheckMailWithRules | " & getErr(ex), "drot")
        End Try
    End Function

    ''' <summary>
    ''' Reads one user's rules in two passes over the same command: the first counts the rows and
    ''' the second fills MailRules. The array gets Count as its upper bound, so it has one slot more
    ''' than there are rules, and the last slot keeps default values. Returns True whether or not
    ''' loading succeeded; errors are only logged.
    ''' </summary>
    Public Shared Function LoadMailRules(ByVal UserName As String) As Boolean
        Dim ssSQL As String
        Dim Id As Long
        Dim Count As Integer = 0
        Try
            ssSQL = "SELECT Weiterleiten, URL, Gruppennummer2, Gruppennummer3, Gruppennummer4, "
            ssSQL = ssSQL & "Gruppennummer5, Name1, Name2, Strasse FROM gruppen "
            ssSQL = ssSQL & "WHERE Gruppe='Regelassistent' AND GruppennameE=@UserName Order By Gruppennummer;"
            Using DB_Connection As New MySqlConnection With {.ConnectionString = DB_ConnString}
            DB_Connection.Open()
            Using DB_Command = New MySqlCommand(ssSQL, DB_Connection)
                ' A UserName of Nothing is sent as an empty string.
                DB_Command.Parameters.AddWithValue("@UserName", If(UserName, ""))
                Using DB_Reader = DB_Command.ExecuteReader
                    While DB_Reader.Read
                        Count = Count + 1
                    End While
                    ReDim MailRules(Count)
                    DB_Reader.Close()
                    DB_Reader.Dispose()
                End Using
                Using DB_Reader = DB_Command.ExecuteReader
                    While DB_Reader.Read
                        ' Generic gruppen columns hold the rule fields. Gruppennummer2 is the
                        ' field to test and Gruppennummer3 the match mode. Name1 is the text and
                        ' Name2 the folder. Gruppennummer4 and Gruppennummer5 are the save and
                        ' print flags, URL the program, Weiterleiten the forward address and
                        ' Strasse the target user.
                        MailRules(Id).CheckOption1 = CInt(NullZahlConverter(DB_Reader, "Gruppennummer2"))
                        MailRules(Id).CheckOption2 = CInt(NullZahlConverter(DB_Reader, "Gruppennummer3"))
                        MailRules(Id).CheckString = NullConverter(DB_Reader, "Name1").ToLower.Trim
                        MailRules(Id).MailFolder = NullConverter(DB_Reader, "Name2")
                        MailRules(Id).PrintMail = CBool(NullZahlConverter(DB_Reader, "Gruppennummer5"))
                        MailRules(Id).SaveText = CBool(NullZahlConverter(DB_Reader, "Gruppennummer4"))
                        MailRules(Id).StartProgramm = NullConverter(DB_Reader, "URL")
                        MailRules(Id).ForwardMail = NullConverter(DB_Reader, "Weiterleiten")
                        MailRules(Id).TargetUser = NullConverter(DB_Reader, "Strasse")
                        ' A blank folder becomes Posteingang, so CheckMailWithRules sees a
                        ' non-empty folder whenever this rule's test succeeds.
                        If MailRules(Id).MailFolder.Length = 0 Then
                            MailRules(Id).MailFolder = "Posteingang"
                        End If
                        If MailRules(Id).MailFolder Is Nothing Then
                            MailRules(Id).MailFolder = "Posteingang"
                        End If
                        Id = Id + 1
                    End While
                    DB_Reader.Close()
                    DB_Reader.Dispose()
                End Using
                DB_Command.Connection.Close()
                DB_Command.Connection.Dispose()
                DB_Command.Dispose()
            End Using
            End Using
        Catch ex As Exception
            altatecWriteLine("LoadMailRules | " & getErr(ex), "drot")
        End Try

        LoadMailRules = True
    End Function
    ''' <summary>
    ''' Collects the non-blank UserEMail values of all users in two passes, first counting and then
    ''' filling. EigeneEmailAdressen gets the count as its upper bound, so its last slot stays
    ''' Nothing. Values are stored untrimmed, and EigeneEmailAdresseExists trims them when it
    ''' compares.
    ''' </summary>
    Public Shared Sub LoadEigeneEmailAdressen()
        Dim sSQL As String
        Dim idx As Long
        Dim iAnzahl As Integer = 0
        Try
            sSQL = "SELECT UserEMail FROM S_User;"
            Using DB_Connection As New MySqlConnection With {.ConnectionString = DB_ConnString}
            DB_Connection.Open()
            Using DB_Command = New MySqlCommand(sSQL, DB_Connection)
                Using DB_Reader = DB_Command.ExecuteReader
                    While DB_Reader.Read
                        If NullConverter(DB_Reader, "UserEMail").Trim <> "" Then
                            iAnzahl = iAnzahl + 1
                        End If
                    End While
                    ReDim EigeneEmailAdressen(iAnzahl)
                    DB_Reader.Close()
                    DB_Reader.Dispose()
                End Using
                Using DB_Reader = DB_Command.ExecuteReader
                    While DB_Reader.Read
                        If NullConverter(DB_Reader, "UserEMail").Trim <> "" Then
                            EigeneEmailAdressen(idx) = NullConverter(DB_Reader, "UserEMail")
                            idx = idx + 1
                        End If
                    End While
                    DB_Reader.Close()
                    DB_Reader.Dispose()
                End Using
                DB_Command.Connection.Close()
                DB_Command.Connection.Dispose()
                DB_Command.Dispose()
            End Using
            DB_Connection.Close()
            DB_Connection.Dispose()
            End Using
        Catch ex As Exception
            altatecWriteLine("LoadEigeneEmailAdressen | " & getErr(ex), "drot")
        End Try
    End Sub

    ''' <summary>
    ''' Compares trimmed, lowercased values and skips Nothing slots, such as the spare last one. If
    ''' the array was never loaded, UBound throws; the error is logged and False is returned.
    ''' </summary>
    Public Shared Function EigeneEmailAdresseExists(ByVal sEmailAdresse As String) As Boolean
        EigeneEmailAdresseExists = False
        Dim idx As Integer = 0
        Try
            For idx = 0 To UBound(EigeneEmailAdressen)
                If Not EigeneEmailAdressen(idx) Is Nothing Then
                    If EigeneEmailAdressen(idx).Trim.ToLower = sEmailAdresse.Trim.ToLower Then
                        EigeneEmailAdresseExists = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            altatecWriteLine("EigeneEmailAdresseExists | " & getErr(ex), "drot")
        End Try
    End Function
    ''' <summary>
    ''' Runs the given SQL as is, and its result must have Pfad and Dateiname columns. Example: Pfad
    ''' '%%WAVPFAD%%Anhang\' with Dateiname 'x.pdf' adds gWAVPfad followed by 'Anhang\x.pdf|'. No
    ''' rows yield an empty string; after an error, whatever was already collected is returned.
    ''' </summary>
    Public Shared Function LoadAttachments(ssSQL As String) As String
        LoadAttachments = ""
        Try
            Using DB_Connection As New MySqlConnection With {.ConnectionString = DB_ConnString}
            DB_Connection.Open()
            Using DB_Command = New MySqlCommand(ssSQL, DB_Connection)
                Using DB_Reader = DB_Command.ExecuteReader
                    While DB_Reader.Read
                        LoadAttachments = LoadAttachments & Replace(NullConverter(DB_Reader, "Pfad"), "%%WAVPFAD%%", gWAVPfad) & NullConverter(DB_Reader, "Dateiname") & "|"
                    End While
                    DB_Reader.Close()
                    DB_Reader.Dispose()
                End Using
                DB_Command.Connection.Close()
                DB_Command.Connection.Dispose()
                DB_Command.Dispose()
            End Using
            DB_Connection.Close()
            DB_Connection.Dispose()
            End Using
        Catch ex As Exception
            altatecWriteLine("LoadAttachments | " & getErr(ex), "drot")
        End Try
    End Function

    ''' <summary>
    ''' Checks and normalises the arguments, then hands everything to Make_SMTP_Eintrag in one call.
    ''' </summary>
    Public Shared Sub EMailSenden(ByVal StrTo As String, ByVal strCc As String, ByVal strBetreff As String, _
                                 ByVal strMailText As String, ByVal strDateien As String, _
                                 ByVal WAVD As String, ByVal BCC As String, gbHTMLEmailJN As Boolean, _
                                 ByVal Prio As String, ByVal Bestaetigung As Boolean, ByVal bDisplay As Boolean, _
                                 ByVal bEntwurf As Boolean, ByVal bDrucken As Boolean, ByVal ABSENDER As String, _
                                 ByVal ALTATECNummer As String, ByVal ASPNummer As String, ByVal sProfilname As String, _
                                 ByVal bLANTELIXLogInJN As Boolean, ByVal sZeit As String, ByVal strMailTextHTML As String, _
                                 ByVal ssUser As String, ByVal mKonfigNr As String, Optional altatec_smtp_starten As Boolean = True, Optional ByVal bSHTML_JN As Boolean = False)
        Try
            ' A message with no subject and no body at all is logged and dropped.
            If Trim(strBetreff & strMailText & strMailTextHTML) = "" Then
                altatecWriteLine("Fehler im Modul EMailSenden: Senden einer Email ohne Betreff und Emailtext!", "drot", 0)
                Exit Sub
            End If
            ' Without an HTML body, the plain text serves as both.
            If strMailTextHTML = "" Then
                strMailTextHTML = strMailText
            End If
            ' Non-numeric numbers are replaced by fixed defaults, so the CLng conversions below
            ' receive numeric text.
            If Not IsNumeric(ALTATECNummer) Then
                ALTATECNummer = "999999999"
            End If
            If Not IsNumeric(ASPNummer) Then
                ASPNummer = "0"
            End If
            ' Subjects are limited to 255 characters; forwarded ones arrive already cut to 250.
            If strBetreff.Length > 255 Then
                strBetreff = strBetreff.Substring(0, 255)
            End If
            Make_SMTP_Eintrag(CLng(ALTATECNummer), CLng(ASPNummer), StrTo, strCc, BCC, strBetreff, strMailText, strMailText, strMailTextHTML, _
                              strDateien, gbHTMLEmailJN, bSHTML_JN, ABSENDER, _
                              sProfilname, "", "2", Prio, Bestaetigung, bEntwurf, bLANTELIXLogInJN, "", WAVD, 0, "", sZeit, ssUser, False, False, False, 0)
        Catch ex As Exception
            altatecWriteLine("EMailSenden | " & getErr(ex), "drot", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a per-recipient count of new mails in NeueEmails\&lt;An&gt;.TXT under gWAVPfad and
    ''' adds Anzahl to the stored value. Errors go to getErr and are not rethrown.
    ''' </summary>
    Public Shared Sub SetNeueEmail(ByVal Anzahl As Long, ByVal An As String)
        Dim AnzahlText As String = ""
        Try

            Dim TextLine As String
            Dim Count As Integer
            Dim ssOFile As String = gWAVPfad & "NeueEmails\" & An & ".TXT"
            If FileExists(ssOFile) = True Then
                Dim VorhandeneTelefonate As New System.IO.StreamReader(ssOFile)
                ' Reads to the end of the file but keeps only the first line as the stored count.
                Do
                    TextLine = VorhandeneTelefonate.ReadLine
                    If Not TextLine Is Nothing Then
                        Count += 1
                        If Count = 1 Then AnzahlText = TextLine
                    End If
                Loop Until TextLine Is Nothing
                VorhandeneTelefonate.Close()
                ' The stored count is added to Anzahl. Example: file "3", Anzahl 2 writes 5. A
                ' non-numeric first line resets the count to 1, ignoring Anzahl. A missing file
                ' starts the count at Anzahl.
                If IsNumeric(AnzahlText) Then
                    Anzahl = Anzahl + CLng(AnzahlText)
                Else
                    Anzahl = 1
                End If

                Try
                    ' The old file is removed before the rewrite. If removal fails, the writer
                    ' below still replaces the content because append is False.
                    Kill(ssOFile)
                Catch ex As Exception
                    getErr(ex)
                End Try
            End If

            Try
                ' If the NeueEmails directory does not exist, the write fails and the exception
                ' goes to getErr.
                Dim AnrL As New System.IO.StreamWriter(ssOFile, False)
                AnrL.WriteLine(CStr(Anzahl))
                AnrL.Close()
            Catch ex As Exception
                getErr(ex)
            End Try
        Catch ex As Exception
            getErr(ex)
        End Try
    End Sub

#End Region

End Class
