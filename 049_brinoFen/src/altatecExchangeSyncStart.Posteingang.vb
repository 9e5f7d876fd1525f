' Creates Exchange mail items from database rows and drives the inbox sync over the configured
' mailboxes; Option Compare Text makes every = and <> test on strings in this file
' case-insensitive, so "posteingang" also matches. EmailsPosteingang_altatecExchangeSyncStarten
' loads the configuration, reads each s_exchange_sync row flagged for the inbox, checks its
' decrypted key against the mailbox address, builds an ExchangeService from the row's version,
' credentials and URL, and passes it on to EmailPosteingangNeueInALTATECAnlegenEditDEL.
' EmailInOLAnlegen turns one recordset row into a message saved in a given folder, then either
' passes its Exchange id to OLEntryIDVorhandenJN or writes it to an .eml file and deletes it.
' RemoveUnerlaubteZeihen cleans subject and body text before it reaches Exchange.
Option Compare Text
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover


Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' Builds one message from the current gRS1 row and saves it in exportfolder. Then it either
    ''' links the saved item to the row's ALTATECNummer or writes it to an .eml file and removes it
    ''' from the mailbox. Any exception is logged and the result is False.
    ''' </summary>
    Public Shared Function EmailInOLAnlegen(ByVal service As ExchangeService, ByVal gRS1 As ADODB.Recordset, ByVal iExchangeVersion As Integer, ByVal sAnwender As String, ByVal exportfolder As Folder, ByVal bNurTextJN As Boolean, ByVal WAS As String) As Boolean
        ' Starts as True and only the outer Catch sets False, so errors while building the body,
        ' which the inner Try swallows, still give True.
        EmailInOLAnlegen = True
        Try
            Dim sAttachmentFilesFS() As String
            Dim sAttachmentFilesXYZFS() As String
            Dim sAttachmentFiles As String = ""
            Dim sAttachDir As String = ""

            ' Inbox rows keep bare file names in AttachmentFiles and their folder in AttachDir;
            ' the two are joined in the attachment step below.
            If WAS = "Posteingang" Then
                sAttachmentFiles = DBNullConverterString(gRS1.Fields("AttachmentFiles").Value)
                sAttachDir = DBNullConverterString(gRS1.Fields("AttachDir").Value)
                ' Keeps the path from the fifth character of the marker onward and appends it to
                ' gPRIBETIXPfad. For example, "X:\PRIBETIX\USERHOME\a\" becomes gPRIBETIXPfad &
                ' "ITEC\USERHOME\a\".
                If sAttachDir.ToUpper.Contains("PRIBETIX\USERHOME\") Then sAttachDir = gPRIBETIXPfad & Microsoft.VisualBasic.Right(sAttachDir, Microsoft.VisualBasic.Len(sAttachDir) - Microsoft.VisualBasic.InStr(sAttachDir.ToUpper, "PRIBETIX\USERHOME\", CompareMethod.Text) - 3)
            End If

            ' Sent-item rows store full paths instead, so each path is rebased here and dropped if
            ' the file is missing, and AttachDir stays empty so the attachment step puts nothing
            ' in front of them.
            If WAS = "GesendeteObjekte" Then
                sAttachmentFiles = DBNullConverterString(gRS1.Fields("AttachmentFiles").Value)
                sAttachDir = ""
                If sAttachmentFiles.Trim <> "" Then
                    sAttachmentFilesXYZFS = sAttachmentFiles.Split("|")
                    sAttachmentFiles = ""
                    ' The loop stops one short of UBound because the list is expected to end with
                    ' "|": "a|b|" splits into a, b and an empty piece, so a and b are read, while
                    ' "a|b" would yield only a.
                    For i = 0 To UBound(sAttachmentFilesXYZFS) - 1
                        If sAttachmentFilesXYZFS(i).Trim <> "" Then
                            ' Same rebasing as in the inbox branch, but without checking for the
                            ' marker first; if it is absent, InStr returns 0 and only the first
                            ' three characters are cut off.
                            sAttachmentFilesXYZFS(i) = gPRIBETIXPfad & Microsoft.VisualBasic.Right(sAttachmentFilesXYZFS(i), Microsoft.VisualBasic.Len(sAttachmentFilesXYZFS(i)) - Microsoft.VisualBasic.InStr(sAttachmentFilesXYZFS(i).ToUpper, "PRIBETIX\USERHOME\", CompareMethod.Text) - 3)
                            If FileExists(sAttachmentFilesXYZFS(i)) Then
                                ' The rebuilt list again ends with "|", so the attachment loop
                                ' below reads every entry that was kept.
                                sAttachmentFiles = sAttachmentFiles & sAttachmentFilesXYZFS(i) & "|"
                            End If
                        End If
                    Next
                End If
            End If


            Dim sCC As String = ""
            Dim sVon As String = ""
            Dim sNach As String = ""
            Dim sUhrzeit As String = ""

            sCC = DBNullConverterString(gRS1.Fields("eCc").Value)
            sVon = DBNullConverterString(gRS1.Fields("eFrom").Value)
            sNach = DBNullConverterString(gRS1.Fields("eTo").Value)
            sUhrzeit = DBNullConverterString(gRS1.Fields("Uhrzeit").Value)
            ' An unreadable time is replaced by the current time, turned into text with the
            ' current culture, so the subject always ends in a time stamp.
            If IsDate(sUhrzeit) = False Then sUhrzeit = Now()


            Dim Mail1 As New EmailMessage(service)
            ' The subject is the cleaned subject field, then " | ", then the time text.
            Dim Betreff As String = RemoveUnerlaubteZeihen(DBNullConverterString(gRS1.Fields("Betreff").Value)) & " | " & sUhrzeit
            Mail1.Subject = Betreff

            ' Any failure while reading or setting the body is ignored, and the message is saved
            ' with whatever body it had at that point.
            Try
                Dim sText As String = ""
                ' HTML text is preferred; plain text is used when bNurTextJN is set or when the
                ' trimmed HTML field is empty.
                If bNurTextJN = False Then
                    sText = RemoveUnerlaubteZeihen(DBNullConverterString(gRS1.Fields("eHTMLText").Value).Trim)
                    If sText <> "" Then
                        sText = RemoveUnerlaubteZeihen(DBNullConverterString(gRS1.Fields("eHTMLText").Value).Trim)
                        Mail1.Body = New MessageBody(BodyType.HTML, sText)
                    Else
                        ' The single-argument MessageBody is an HTML body, so line breaks are
                        ' turned into <BR>, before RemoveUnerlaubteZeihen makes them dots.
                        sText = RemoveUnerlaubteZeihen(DBNullConverterString(gRS1.Fields("eText").Value).Replace(vbCrLf, "<BR>"))
                        Mail1.Body = New MessageBody(sText)
                    End If
                Else
                    sText = RemoveUnerlaubteZeihen(DBNullConverterString(gRS1.Fields("eText").Value).Replace(vbCrLf, "<BR>"))
                    Mail1.Body = New MessageBody(sText)
                End If
            Catch ex As Exception
            End Try

            ' Each address field is used as a single address string: From and Sender get the same
            ' value, and To and Cc each receive one recipient, with no splitting on separators.
            If sVon.Trim <> "" Then
                Mail1.From = sVon
                Mail1.Sender = sVon
            End If

            If sNach.Trim <> "" Then
                Mail1.ToRecipients.Add(sNach)
            End If

            If sCC.Trim <> "" Then
                Mail1.CcRecipients.Add(sCC)
            End If

            If sAttachmentFiles.Trim <> "" Then

                sAttachmentFilesFS = sAttachmentFiles.Split("|")

                ' Same trailing-"|" rule as above, so the last split piece is never read.
                For i = 0 To UBound(sAttachmentFilesFS) - 1
                    If sAttachmentFilesFS(i).Trim <> "" Then
                        ' Missing files are skipped silently; for sent items sAttachDir is empty,
                        ' so the stored full path is checked directly.
                        If FileExists(sAttachDir & sAttachmentFilesFS(i)) = True Then
                            Mail1.Attachments.AddFileAttachment(sAttachDir & sAttachmentFilesFS(i))
                        End If
                    End If
                Next

            End If

            ' An UnGelesenJN value of True keeps the saved item unread; otherwise it is marked
            ' read.
            If DBNullConverterBoolean(gRS1.Fields("UnGelesenJN").Value) = True Then
                Mail1.IsRead = False
            Else
                Mail1.IsRead = True
            End If

            ' Saving creates the item in exportfolder and gives it a server Id, which both
            ' branches below need before Load can be called.
            Mail1.Save(exportfolder.Id)

            ' With midano_FileExportJN False the item stays in the mailbox and is linked;
            ' otherwise it is exported to a file and removed. True is passed to getREG as its
            ' second argument.
            If CBool(getREG("midano_FileExportJN", True)) = False Then
                ' Load fetches properties set by the server, such as DateTimeCreated, which the
                ' local object does not have after Save.
                Mail1.Load()
                Dim sDateTimeCreated As String = Mail1.DateTimeCreated
                ' The time is turned into text and stripped of ".", ",", ":", spaces, "#" and "/",
                ' so for instance "12:30:05" becomes "123005".
                sDateTimeCreated = sDateTimeCreated.Replace(".", "").Replace(",", "").Replace(":", "").Replace(" ", "").Replace("#", "").Replace("/", "")
                ' If the creation time yields nothing, the receive time is used instead.
                If Trim(sDateTimeCreated) = "" Then
                    sDateTimeCreated = Mail1.DateTimeReceived
                End If
                ' Repeats the stripping so the fallback value has the same compact form.
                sDateTimeCreated = sDateTimeCreated.Replace(".", "").Replace(",", "").Replace(":", "").Replace(" ", "").Replace("#", "").Replace("/", "")

                ' The key passed on is the Exchange UniqueId followed directly by the stripped
                ' time, together with the row's ALTATECNummer and the user.
                OLEntryIDVorhandenJN(Mail1.Id.UniqueId & sDateTimeCreated, gRS1.Fields("ALTATECNummer").Value, sAnwender)
            Else
                ' Only the MIME content is requested, which is all the export needs.
                Mail1.Load(New PropertySet(ItemSchema.MimeContent))
                Dim MIMEContent As MimeContent = Mail1.MimeContent
                ' The export setting is joined to Nummer with no separator, so it must end in a
                ' path separator; FileMode.Create overwrites an existing file for the same Nummer.
                Dim FS_MailContent As New System.IO.FileStream(getREG("midano_Exportpfad", "") & gRS1.Fields("Nummer").Value & ".eml", System.IO.FileMode.Create)
                FS_MailContent.Write(MIMEContent.Content, 0, MIMEContent.Content.Length)
                FS_MailContent.Close()
                ' Deletion happens only after the file is written and closed, and HardDelete
                ' bypasses Deleted Items; if writing throws, the item stays in exportfolder.
                Mail1.Delete(DeleteMode.HardDelete)
            End If

        Catch ex As Exception
            altatecWriteLine("EmailInOLAnlegen | " & getErr(ex), "drot", 1000, True, 0, "", sAnwender)
            EmailInOLAnlegen = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces each control character, codes 0 to 31 including tab, line feed and carriage return,
    ''' with "." one at a time, so vbCrLf becomes ".." and codes 32 and above pass unchanged.
    ''' </summary>
    Public Shared Function RemoveUnerlaubteZeihen(ByVal sWert As String) As String
        sWert = Replace(sWert, Chr(0), ".")
        sWert = Replace(sWert, Chr(1), ".")
        sWert = Replace(sWert, Chr(2), ".")
        sWert = Replace(sWert, Chr(3), ".")
        sWert = Replace(sWert, Chr(4), ".")
        sWert = Replace(sWert, Chr(5), ".")
        sWert = Replace(sWert, Chr(6), ".")
        sWert = Replace(sWert, Chr(7), ".")
        sWert = Replace(sWert, Chr(8), ".")
        sWert = Replace(sWert, Chr(9), ".")
        sWert = Replace(sWert, Chr(10), ".")
        sWert = Replace(sWert, Chr(11), ".")
        sWert = Replace(sWert, Chr(12), ".")
        sWert = Replace(sWert, Chr(13), ".")
        sWert = Replace(sWert, Chr(14), ".")
        sWert = Replace(sWert, Chr(15), ".")
        sWert = Replace(sWert, Chr(16), ".")
        sWert = Replace(sWert, Chr(17), ".")
        sWert = Replace(sWert, Chr(18), ".")
        sWert = Replace(sWert, Chr(19), ".")
        sWert = Replace(sWert, Chr(20), ".")
        sWert = Replace(sWert, Chr(21), ".")
        sWert = Replace(sWert, Chr(22), ".")
        sWert = Replace(sWert, Chr(23), ".")
        sWert = Replace(sWert, Chr(24), ".")
        sWert = Replace(sWert, Chr(25), ".")
        sWert = Replace(sWert, Chr(26), ".")
        sWert = Replace(sWert, Chr(27), ".")
        sWert = Replace(sWert, Chr(28), ".")
        sWert = Replace(sWert, Chr(29), ".")
        sWert = Replace(sWert, Chr(30), ".")
        sWert = Replace(sWert, Chr(31), ".")
        Return sWert
    End Function

    ''' <summary>
    ''' bConsoleJN goes to gConsoleJN, sDBNummer is handed to StartLoadKonfig, and OhneAnlegenJN is
    ''' only passed through to the per-mailbox sync.
    ''' </summary>
    Public Shared Sub EmailsPosteingang_altatecExchangeSyncStarten(Optional bConsoleJN As Boolean = True, Optional sDBNummer As String = "", Optional OhneAnlegenJN As Boolean = False)

        gConsoleJN = bConsoleJN

        ' The configuration has to load first; on failure nothing is opened and the start message
        ' is not logged.
        If StartLoadKonfig(sDBNummer) = False Then
            Console.WriteLine("StartLoadKonfig (EmailPosteingang) = False   :-(")

            altatecWriteLine("StartLoadKonfig (EmailPosteingang) = False   :-(", , , , , , , , True)

            Exit Sub
        End If

        '==================================================

        altatecWriteLine("altatecExchangeSync 'Posteingang' wurde gestartet!")

        Try


            Dim rs As New ADODB.Recordset
            Dim sSQL As String
            Dim conn As New ADODB.Connection
            Dim exchangeService As Microsoft.Exchange.WebServices.Data.ExchangeService


            conn.Open(mySQL_ConnString)

            '==================================================

            sSQL = "SELECT Nummer, Anwender, Emailadresse, PWD, Domain, URL, ExchangeVersion, DateianhaengePosteingang, EMailsLoeschen, EMLFilePosteingang, "
            sSQL &= "Trace, DefaultCredentials, FSchluessel, TeamMailboxEmailAdress, TeamMailboxURL, TeamMailboxLifecycleState, Mailordner "
            sSQL &= "FROM s_exchange_sync WHERE "
            ' Only rows whose inbox flag is stored as -1 are read, and Sort sets the order in
            ' which mailboxes are processed.
            sSQL &= "EmailPosteingang =-1 "
            sSQL &= "Order By Sort;"

            '==================================================

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' A client-side, read-only cursor is used because the rows are only read and never
            ' written back.
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            '==================================================

            Do Until rs.EOF

                Dim sEmailadresse As String = DBNullConverterString(rs.Fields("Emailadresse").Value).Trim
                Dim sTeamMailboxEmailAdress As String = DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value).Trim

                ' The team mailbox address, if set, replaces the user address; the decrypted
                ' FSchluessel must match it, case-insensitively, or the row is skipped with a
                ' "Nicht OK" log line.
                Dim sFilterEmailadresse As String = ""
                If sTeamMailboxEmailAdress = "" Then
                    sFilterEmailadresse = sEmailadresse
                Else
                    sFilterEmailadresse = sTeamMailboxEmailAdress
                End If

                '==================================================

                If (Entschlüsseln(rs.Fields("FSchluessel").Value & "", 1) = sFilterEmailadresse) Then

                    altatecWriteLine(" Authentifizierung (Anwender: " & rs.Fields("Anwender").Value & ") '" & DBNullConverterString(rs.Fields("Emailadresse").Value) & "' OK!", , , False, , , rs.Fields("Anwender").Value)

                    ' The stored number is used as the service's ExchangeVersion, so it must be a
                    ' valid value of that enumeration.
                    Dim iExchangeVersion As Integer = rs.Fields("ExchangeVersion").Value
                    exchangeService = New Microsoft.Exchange.WebServices.Data.ExchangeService(iExchangeVersion)

                    Try
                        exchangeService.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(NullConverter3(rs.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(rs.Fields("PWD").Value), 1), NullConverter3(rs.Fields("Domain").Value))
                    Catch ex As Exception
                        altatecWriteLine("" & "EmailsPosteingang_altatecExchangeSyncStarten(1) (Anwender: " & rs.Fields("Anwender").Value & ") | " & getErr(ex), "drot", 15000, , , , rs.Fields("Anwender").Value)
                        ' Exit Sub ends the whole run, so later rows are not processed and the
                        ' closing message is not written.
                        Exit Sub
                    End Try

                    ' When DefaultCredentials is set, the identity of the running process is used
                    ' instead of the WebCredentials set above.
                    If rs.Fields("DefaultCredentials").Value = True Then
                        exchangeService.UseDefaultCredentials = True
                    End If

                    If rs.Fields("Trace").Value = True Then
                        exchangeService.TraceEnabled = True
                        exchangeService.TraceFlags = Microsoft.Exchange.WebServices.Data.TraceFlags.All
                    End If

                    Try
                        ' An empty URL triggers Autodiscover on the user address, with
                        ' RedirectionUrlValidationCallback deciding on redirects; otherwise the
                        ' stored URL is used as is.
                        If DBNullConverterString(rs.Fields("URL").Value).Trim = "" Then
                            exchangeService.AutodiscoverUrl(rs.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                        Else
                            exchangeService.Url = New Uri(rs.Fields("URL").Value)
                        End If
                    Catch ex As Exception

                        altatecWriteLine("" & "EmailsPosteingang_altatecExchangeSyncStarten(2) (Anwender: " & rs.Fields("Anwender").Value & ") | " & getErr(ex), "drot", 15000, , , , rs.Fields("Anwender").Value)
                        ' As above, a failure here ends the run for all remaining rows.
                        Exit Sub
                    End Try
                    ' The target mailbox is the team mailbox when one is set, otherwise the user's
                    ' own address.
                    Dim TeamMailAdr As String = DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value)
                    If TeamMailAdr.Trim = "" Then
                        TeamMailAdr = NullConverter3(rs.Fields("Emailadresse").Value)
                    End If

                    altatecWriteLine("" & " Anwender: " & rs.Fields("Anwender").Value & ", Edddmailadresse: " & rs.Fields("Emailadresse").Value, "gelb", 100, False, , , rs.Fields("Anwender").Value)

                    ' Mailordner, the attachment, EML and delete flags, OhneAnlegenJN and the
                    ' target mailbox are then passed with the service to
                    ' EmailPosteingangNeueInALTATECAnlegenEditDEL, which does the actual download.
                    Dim sSortFolder As String = DBNullConverterString(rs.Fields("Mailordner").Value)

                    '==================================================
                    'Start Neue Emails Download - Posteingang
                    EmailPosteingangNeueInALTATECAnlegenEditDEL(rs.Fields("Anwender").Value, exchangeService, rs.Fields("DateianhaengePosteingang").Value, rs.Fields("EMLFilePosteingang").Value, rs.Fields("EMailsLoeschen").Value, OhneAnlegenJN, sSortFolder, TeamMailAdr)
                    '==================================================


                Else

                    altatecWriteLine("" & " Authentifizierung '" & rs.Fields("Emailadresse").Value & "' Nicht OK!", "drot", 1000, , , , rs.Fields("Anwender").Value)

                End If

                ' Lets pending window messages run between mailboxes so a hosting form stays
                ' responsive.
                System.Windows.Forms.Application.DoEvents()

                rs.MoveNext()

            Loop

            rs.Close()
            conn.Close()

        Catch ex As Exception

            ' An error outside the per-row Try blocks stops the loop and is logged with marker
            ' (3); the closing message below is still written.
            altatecWriteLine("" & "EmailsPosteingang_altatecExchangeSyncStarten(3) | " & getErr(ex), "drot", 15000)
        End Try

        altatecWriteLine("altatecExchangeSync 'Posteingang' wird beendet!", , 200, False)

    End Sub

End Class
