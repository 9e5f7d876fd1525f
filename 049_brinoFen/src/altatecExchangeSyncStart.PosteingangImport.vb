' Mirrors Exchange mail into the korrespondenz table through EWS. The inbox routine has two
' phases. When deletion is requested and no subfolder is named, it first removes database rows for
' messages found in Deleted Items. It then walks the inbox, or a named subfolder of it, and skips
' each message whose id plus creation stamp is already known. For each new message it saves
' attachments and an optional .eml file into a per-correspondence directory, then writes the
' record. The sent-items starter reads the sync configuration rows, builds an authenticated
' ExchangeService for each row and passes it to the sent-items routine. Option Compare Text makes
' every string = comparison here case-insensitive, including the folder-name, ItemClass and
' authentication checks.
Option Compare Text

Imports System.IO
Imports Microsoft.Exchange.WebServices.Data
Imports brinoFen.altatecClass


Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' bOhneAnlegenJN suppresses file writing and record creation, but the second
    ''' OLEntryIDVorhandenJN call still runs for each new message; sMail_Ordner, when not blank,
    ''' names a direct subfolder of the inbox.
    ''' </summary>
    Public Shared Sub EmailPosteingangNeueInALTATECAnlegenEditDEL(ByVal sAnwender As String, ByVal service As ExchangeService, ByVal bDateianhaengePosteingang As Boolean, ByVal bEMLFilePosteingang As Boolean, ByVal bEMailsLoeschen As Boolean, ByVal bOhneAnlegenJN As Boolean,
                                                            ByVal sMail_Ordner As String, ByVal sTeamMailboxEmailAdress As String)
        ' sZeile is reassigned before each step so the import-phase error log can report where it
        ' failed; the deletion-phase log does not include it.
        Dim sZeile As String = "2000"
        '----------------------------------------------------- EMails aus ALTATEC löschen
        If bEMailsLoeschen And sMail_Ordner.Trim = "" Then
            Try
                sZeile = "2010"
                Dim folder As New FolderId(WellKnownFolderName.DeletedItems, New Mailbox(sTeamMailboxEmailAdress)) 'Gelöschte Elemente
                ' One FindItems call with a 5000-item view and no paging, so at most 5000 deleted
                ' items are visited per run.
                Dim view As New ItemView(5000)
                Dim SerachResults As FindItemsResults(Of Item) = Nothing

                sZeile = "2020"
                SerachResults = service.FindItems(folder, view)
                ' serachresults enthält alle elemente im hauptverzeichnis des postfachs

                sZeile = "2030"
                Dim i As Integer = 0
                For i = 0 To SerachResults.Count - 1
                    ' Only items of class IPM.Note are handled; meeting requests and other classes
                    ' in Deleted Items are left alone.
                    If SerachResults.Items(i).ItemClass = "IPM.Note" Then 'nur emails
                        sZeile = "2040"
                        altatecClass.altatecWriteLine(" Email in altatec löschen, Betreff: " & SerachResults.Items(i).Subject, "dunkelgelb", 0, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                        sZeile = "2050"
                        Dim sZieleMSGID As String = SerachResults.Items(i).Id.UniqueId
                        sZeile = "2060"
                        Dim sIDChangeKey As String = SerachResults.Items(i).Id.ChangeKey

                        sZeile = "2070"
                        ' Each matched message costs two DELETE statements, issued one message at
                        ' a time.
                        EmailsInAltatecDEL(sZieleMSGID, sIDChangeKey)

                    End If
                Next
            Catch ex As Exception
                ' Any failure here ends the whole method, so the import phase does not run in this
                ' pass.
                altatecClass.altatecWriteLine("EmailPosteingangNeueInALTATECAnlegenEditDEL(1) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                Exit Sub
            End Try
        End If

        '----------------------------------------------------- Neue EMails in ALTATEC anlegen
        sZeile = "1000"
        Try
            Dim sKorrNummer As String = ""
            Dim sPfad As String = ""

            Dim folder As New FolderId(WellKnownFolderName.Inbox, New Mailbox(sTeamMailboxEmailAdress)) 'Posteingang
            sZeile = "1001"
            ' Same 5000-item cap without paging as in the deletion phase.
            Dim view As New ItemView(5000)
            sZeile = "1002"
            Dim SerachResults As FindItemsResults(Of Item) = Nothing

            sZeile = "1003"
            If sMail_Ordner.Trim <> "" Then
                ' Integer.MaxValue as page size lists all direct subfolders in one call; each
                ' folder whose name matches overwrites SerachResults, so with duplicate names the
                ' last one wins. If none matches, SerachResults stays Nothing, the count access
                ' below raises, and the outer handler logs and leaves.
                Dim searchfolders = service.FindFolders(folder, New FolderView(Integer.MaxValue))
                For Each fol As Folder In searchfolders.Folders
                    If fol.DisplayName = sMail_Ordner Then
                        Console.WriteLine(fol.DisplayName)
                        SerachResults = service.FindItems(fol.Id, view)
                    End If
                Next
            Else
                sZeile = "1026"
                SerachResults = service.FindItems(folder, view)
                sZeile = "1027"
            End If

            sZeile = "1030"
            altatecClass.altatecWriteLine(" Anzahl OL-Email´s im Ordner 'Posteingang': " & SerachResults.Count, "", 100, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

            sZeile = "1040"
            Dim i As Integer = 0
            For i = 0 To SerachResults.Count - 1
                Dim sAlleAttachments As String = ""

                sZeile = "1050"
                ' The duplicate key is the UniqueId plus the creation time as a string with
                ' separators removed, e.g. a culture string like "dd.MM.yyyy HH:mm:ss" becomes
                ' "ddMMyyyyHHmmss"; the received time is the fallback when that is empty.
                Dim sER As String = CType(SerachResults.Items(i).DateTimeCreated, String)
                sER = sER.Replace(".", "").Replace(",", "").Replace(":", "").Replace(" ", "").Replace("#", "").Replace("/", "")
                If Trim(sER) = "" Then
                    sER = CType(SerachResults.Items(i).DateTimeReceived, String)
                End If

                ' Repeats the stripping for the fallback value; for the first value it changes
                ' nothing.
                sER = sER.Replace(".", "").Replace(",", "").Replace(":", "").Replace(" ", "").Replace("#", "").Replace("/", "")
                ' Called with 0 and an empty user purely as an existence check; True means the
                ' message was imported before and is skipped.
                If OLEntryIDVorhandenJN(SerachResults.Items(i).Id.UniqueId & sER, 0, "") Then
                    sZeile = "1060"
                Else 'Email nicht in altatec vorhanden, anlegen
                    sZeile = "1070"
                    ' A fresh number from the Korrespondenz counter names the .eml file and, via
                    ' getEmailVerzeichnis, selects the directory; CLng requires the counter to
                    ' return a numeric string.
                    sKorrNummer = altatecClass.getZählerID("Korrespondenz", "")
                    sZeile = "1080"
                    sPfad = POP3ReaderClass.getEmailVerzeichnis(CLng(sKorrNummer), "IN", sAnwender)

                    sZeile = "1090"
                    ' FindItems returns only a summary, so Load fetches the body and attachment
                    ' collection that the following steps read.
                    SerachResults.Items(i).Load()

                    sZeile = "1110"
                    Dim sEBody As String = CType(SerachResults.Items(i).Body, String)

                    sZeile = "1120"
                    Dim sEReceiveDate As String = SerachResults.Items(i).DateTimeReceived

                    sZeile = "1130"
                    ' A received value that does not parse as a date is replaced by the current
                    ' time in dd.MM.yyyy HH:mm:ss.
                    If Not IsDate(sEReceiveDate) Then
                        sEReceiveDate = Date.Now.ToString("dd.MM.yyyy HH:mm:ss")
                    End If

                    sZeile = "1140"
                    Dim sECC As String = SerachResults.Items(i).DisplayCc
                    sZeile = "1150"
                    Dim sETo As String = SerachResults.Items(i).DisplayTo
                    sZeile = "1160"
                    ' The ChangeKey is stored as the MessageID, which is what the second
                    ' delete in EmailsInAltatecDEL matches on.
                    Dim sMessageID As String = SerachResults.Items(i).Id.ChangeKey
                    sZeile = "1170"
                    ' Capped at 255 characters; for shorter ids it equals the lookup key built
                    ' above.
                    Dim sMSGID As String = Left(SerachResults.Items(i).Id.UniqueId & sER, 255)

                    sZeile = "1180"
                    Dim imp As Importance = SerachResults.Items(i).Importance

                    sZeile = "1190"
                    Dim sens As Sensitivity = SerachResults.Items(i).Sensitivity

                    'Betreff
                    sZeile = "1200"
                    Dim sESubject As String = SerachResults.Items(i).Subject

                    'Body und HTML-Body
                    sZeile = "1210"
                    Dim sEBodyHTML As String = ""
                    ' sEBodyHTML receives the text output of HTMLToText; a conversion failure is
                    ' swallowed and leaves it empty, while sEBody keeps the raw body.
                    Try
                        If sEBody.Trim <> "" Then
                            sEBodyHTML = altatecClass.HTMLToText(sEBody)
                        End If
                    Catch exVB6 As Exception
                    End Try


                    sZeile = "1220"
                    ' These replace literal backslash sequences, not control characters. The first
                    ' three drop a literal escape that is directly followed by a real line break,
                    ' so "a\r\n" + CRLF + "b" becomes "a" CRLF "b" instead of a doubled break;
                    ' they must run before the last three, which turn remaining literals into real
                    ' control characters.
                    sEBodyHTML = sEBodyHTML.Replace("\r\n" & vbCrLf, vbCrLf)
                    sEBodyHTML = sEBodyHTML.Replace("\r" & vbCrLf, vbCr)
                    sEBodyHTML = sEBodyHTML.Replace("\n" & vbCrLf, vbLf)
                    sEBodyHTML = sEBodyHTML.Replace("\r\n", vbCrLf)
                    sEBodyHTML = sEBodyHTML.Replace("\r", vbCr)
                    sEBodyHTML = sEBodyHTML.Replace("\n", vbLf)

                    ' A body consisting of exactly eight CRLF pairs is treated as empty.
                    If sEBodyHTML = vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf Then
                        sEBodyHTML = ""
                    End If

                    '--------von
                    sZeile = "1230"
                    ' The cast requires each item in the folder to be an EmailMessage with a From
                    ' address; otherwise the outer handler logs and the remaining messages are not
                    ' processed.
                    Dim sEFrom As String = CType(SerachResults.Items(i), EmailMessage).From.Address

                    '--------sender
                    sZeile = "1240"
                    Dim sSender As String = CType(SerachResults.Items(i), EmailMessage).Sender.Address

                    '--------Abfragen, ob Adresse bereits in altatec vorhanden, wenn ja dann entsprechende Adressnummer ermitteln
                    Dim lAltatecNummer As Long = 999999999
                    Dim sAnsprechpartner As String = "0"
                    Dim sGUID As String = ""

                    ' Fixed markers stored with the record to classify it as received inbox mail.
                    Dim sVerzeichnis As String = "Posteingang"
                    Dim sRichtung As String = "Empfangen"
                    Dim sAdressArt As String = "EE"
                    sZeile = "1250"
                    ' Looks up the sender address; sAnsprechpartner and sGUID are handed on
                    ' unchanged to SchreibeMailInKorrespondenz.
                    lAltatecNummer = getALTATECNummerFromEmailFax(sEFrom, sAnsprechpartner, sGUID, "E", True)

                    sZeile = "1260"
                    altatecClass.altatecWriteLine(" Email in altatec anlegen, Betreff: '" & SerachResults.Items(i).Subject & "'", "grau", 0, False, sKorrNummer, sMSGID, sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                    '----------------------------------------------------- Dateianhänge speichern
                    If Not bOhneAnlegenJN Then
                        If bDateianhaengePosteingang Then
                            sZeile = "1270"
                            If SerachResults.Items(i).Attachments.Count > 0 Then
                                sZeile = "1280"
                                ' Only FileAttachment parts are written; item attachments such as
                                ' embedded messages are skipped. The first Load fetches the
                                ' content for the log line, the second writes it to the directory
                                ' under the name stripped of any path.
                                For Each oPart In SerachResults.Items(i).Attachments
                                    sZeile = "1290"
                                    If TypeOf oPart Is FileAttachment Then
                                        Dim att As FileAttachment = TryCast(oPart, FileAttachment)
                                        att.Load()
                                        altatecClass.altatecWriteLine(" - Attachment: '" & att.Name & "'", "grau", 0, True, sKorrNummer, sMSGID, sAnwender, "altatecExchangeSync", False, False, False, "", "", 0)
                                        att.Load(sPfad & AnhangDateiname(att.Name))
                                    End If
                                Next
                                'Prüfen, ob Attachments wirklich vorhanden sind
                                Dim i1 As Integer = 0
                                sZeile = "1300"
                                For i1 = 0 To CType(SerachResults.Items(i).Attachments, AttachmentCollection).Count - 1
                                    Dim sAnhangName As String = AnhangDateiname(CType(SerachResults.Items(i).Attachments, AttachmentCollection)(i1).Name)
                                    If FileExists(sPfad & sAnhangName) Then
                                        sAlleAttachments = sAlleAttachments & sAnhangName & "|"
                                    End If
                                Next
                            End If
                        End If

                        '----------------------------------------------------- EML-File anlegen
                        sZeile = "1310"
                        If bEMLFilePosteingang Then
                            sZeile = "1320"
                            ' MIME content is not in the default property set and has to be
                            ' requested explicitly.
                            SerachResults.Items(i).Load(New PropertySet(ItemSchema.MimeContent))

                            sZeile = "1330"
                            Dim mc As MimeContent = SerachResults.Items(i).MimeContent

                            sZeile = "1340"
                            ' FileMode.Create overwrites an existing file of the same number;
                            ' Finally closes the stream even when the write fails.
                            Dim fi As New System.IO.FileStream(sPfad & sKorrNummer & ".eml", System.IO.FileMode.Create)
                            Try
                                sZeile = "1350"
                                fi.Write(mc.Content, 0, mc.Content.Length)

                                sZeile = "1360"
                            Finally
                                fi.Close()
                            End Try

                            sZeile = "1370"
                            ' The .eml is appended to the list after the attachments, and only if
                            ' the file was really created.
                            If FileExists(sPfad & sKorrNummer & ".eml") Then
                                sZeile = "1380"
                                altatecClass.altatecWriteLine(" - Attachment: '" & sKorrNummer & ".eml'", "grau", 0, True, sKorrNummer, sMSGID, sAnwender, "altatecExchangeSync", False, False, False, "", "", 0)
                                sZeile = "1390"
                                sAlleAttachments = sAlleAttachments & sKorrNummer & ".eml|"
                            End If
                        End If

                    End If 'If Not bOhneAnlegenJN Then

                    '----------------------------------------------------- OLEntryVorhanden?
                    sZeile = "1400"
                    ' Runs whether or not records are created, now with the resolved address
                    ' number and the user.
                    OLEntryIDVorhandenJN(sMSGID, lAltatecNummer, sAnwender)

                    '----------------------------------------------------- Email in ALTATEC anlegen
                    sZeile = "1420"
                    If bOhneAnlegenJN = False Then
                        ' The user's security level is stored with the new correspondence record.
                        Dim sSicherheitsstufe As String = altatecClass.getSicherheitsstufe(sAnwender)
                        ' Receives both the raw body and its text conversion, the attachment list
                        ' with its directory, the capped MSGID and the ChangeKey as MessageID.
                        SchreibeMailInKorrespondenz(sESubject, sEBody, sEBodyHTML, sKorrNummer, CType(lAltatecNummer, String), sAnsprechpartner, sGUID, sEFrom, sETo, sECC, "", sVerzeichnis, sRichtung, sAdressArt, sEReceiveDate, sAlleAttachments, sPfad, "", imp, sMSGID, sAnwender, sMessageID, True, sMail_Ordner, sSicherheitsstufe)

                        ' Korrespondenz-Attachments auf Datei prüfen
                        sZeile = "1430"
                        ' Checks the stored attachments against the same pipe list and directory
                        ' used for the record.
                        altatecClass.KorrAttachments(sKorrNummer, sAlleAttachments, sPfad, "")

                    End If

                End If
            Next
        Catch ex As Exception
            ' Logs the step marker and leaves, so messages after the failing one wait for the next
            ' run and the final message is not written.
            altatecClass.altatecWriteLine("EmailPosteingangNeueInALTATECAnlegenEditDEL(3) | " & altatecClass.getErr(ex) & vbCrLf & "Zeile: " & sZeile, "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
            Exit Sub
        End Try

        altatecClass.altatecWriteLine("Fertig!", "", 5000, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

    End Sub

    '----------------------------------------------------  Dateiname eines Anhangs ohne Verzeichnisanteil
    Private Shared Function AnhangDateiname(ByVal sName As String) As String
        ' A missing name yields an empty file name rather than an exception.
        If sName Is Nothing Then Return ""
        ' LastIndexOfAny gives -1 when there is no separator, so +1 starts at 0 and keeps the
        ' whole name; "dir\file.txt" becomes "file.txt".
        Return sName.Substring(sName.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
    End Function

    '----------------------------------------------------  Emails in altatec DB löschen
    Public Shared Sub EmailsInAltatecDEL(ByVal sOLID As String, ByVal sIdChangeKey As String)

        ' Receives the SQLExecute results but is never examined.
        Dim bOK As String

        Try
            ' Backslashes and single quotes are doubled before embedding in the quoted literal.
            ' The binary keyword makes the match byte-exact instead of using the column's
            ' collation. Any exception is swallowed; if the first statement throws, the second is
            ' not run.
            bOK = SQLExecute("Delete FROM korrespondenz WHERE MSGID= binary '" & Replace(Replace(sOLID, "\", "\\"), "'", "''") & "';", "", False)
            bOK = SQLExecute("Delete FROM korrespondenz WHERE MessageID= binary '" & Replace(Replace(sIdChangeKey, "\", "\\"), "'", "''") & "';", "", False)


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for the sent-items sync. It loads the configuration for sDBNummer, then
    ''' processes every s_exchange_sync row flagged for sent items, in Sort order.
    ''' </summary>
    Public Shared Sub EmailsGesendeteElemente_altatecExchangeSyncStarten(Optional bConsoleJN As Boolean = True, Optional sDBNummer As String = "", Optional OhneAnlegenJN As Boolean = False)

        ' gConsoleJN is stored globally so the logging routines know whether to write to the
        ' console.
        gConsoleJN = bConsoleJN

        ' Without a loaded configuration there is no connection string, so the run stops before
        ' touching the database.
        If StartLoadKonfig(sDBNummer) = False Then
            Console.WriteLine("StartLoadKonfig (EmailGesendeteElemente) = False   :-(")
            altatecClass.altatecWriteLine("StartLoadKonfig (EmailGesendeteElemente) = False   :-(", "", 0, True, "0", "", "", "altatecExchangeSync", True, True, False, "", "", 0)
            Exit Sub
        End If

        altatecClass.altatecWriteLine("altatecExchangeSync 'Gesendete Elemente' wurde gestartet!", "", 0, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)

        Dim rs As New ADODB.Recordset
        Dim conn As New ADODB.Connection()
        Try

            conn.Open(mySQL_ConnString, "", "", -1)

            Dim SQL As String = "SELECT Nummer, Anwender, Emailadresse, PWD, Domain, URL, ExchangeVersion, TeamMailboxEmailAdress,DateianhaengeGesendeteElemente, EMLFileGesendeteElemente, Trace, DefaultCredentials, FSchluessel FROM s_exchange_sync WHERE EmailGesendeteElemente=-1 Order By Sort;"
            ' A client-side cursor reads the rows into memory for the read-only walk.
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, -1)
            Do While rs.EOF = False
                Dim sEmailadresse As String = DBNullConverterString(rs.Fields("Emailadresse").Value).Trim
                Dim sTeamMailboxEmailAdress As String = DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value).Trim

                Dim sEmail As String = ""
                ' The team mailbox address takes precedence over the account's own address.
                If sTeamMailboxEmailAdress = "" Then sEmail = sEmailadresse Else sEmail = sTeamMailboxEmailAdress

                'Eigener Authentifizierungscode
                If Entschlüsseln(rs.Fields("FSchluessel").Value & "", 1) = sEmail Then
                    altatecClass.altatecWriteLine(" Authentifizierung '" & rs.Fields("Emailadresse").Value & "' OK!", "", 0, False, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                    'Exchange Server
                    Dim version As Integer = rs.Fields("ExchangeVersion").Value
                    ' The stored integer is cast directly to the ExchangeVersion enum.
                    Dim service As New ExchangeService(CType(version, ExchangeVersion))
                    Try
                        'Admin-Modus mit definierter Mailbox
                        service.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(NullConverter3(rs.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(rs.Fields("PWD").Value), 1), NullConverter3(rs.Fields("Domain").Value))
                    Catch ex As Exception
                        altatecClass.altatecWriteLine("EmailsGesendeteElemente_altatecExchangeSyncStarten(1) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                        ' Exit Sub skips the remaining rows and the closing log line; the Finally
                        ' block still closes the recordset and connection.
                        Exit Sub
                    End Try

                    ' Switches to the process's own Windows identity in place of the stored
                    ' credentials.
                    If rs.Fields("DefaultCredentials").Value = True Then
                        service.UseDefaultCredentials = True
                    End If

                    If rs.Fields("Trace").Value = True Then
                        service.TraceEnabled = True
                        service.TraceFlags = TraceFlags.All
                    End If

                    Try
                        ' With no stored URL the endpoint is found by autodiscover, with
                        ' redirections checked by RedirectionUrlValidationCallback; a stored URL
                        ' is used directly.
                        If DBNullConverterString(rs.Fields("URL").Value).Trim = "" Then
                            service.AutodiscoverUrl(rs.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                        Else
                            service.Url = New Uri(rs.Fields("URL").Value)
                        End If
                    Catch ex As Exception
                        altatecClass.altatecWriteLine("EmailsGesendeteElemente_altatecExchangeSyncStarten(2) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                        Exit Sub
                    End Try

                    ' sMail_Ordner is set to the team mailbox address, or the account address if
                    ' there is none, and passed on to the sent-items routine.
                    Dim sMail_Ordner As String = ""
                    Dim sTeamMailbox As String = DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value)
                    If sTeamMailbox.Trim = "" Then
                        sMail_Ordner = altatecClass.NullConverter3(rs.Fields("Emailadresse").Value)
                    Else
                        sMail_Ordner = sTeamMailbox
                    End If

                    'Emails in Gesendete Elemente
                    altatecClass.altatecWriteLine(" Anwender: " & rs.Fields("Anwender").Value & ", Emailadresse: " & rs.Fields("Emailadresse").Value, "gelb", 100, False, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                    ' The attachment and EML flags come straight from the row and are converted
                    ' implicitly to the Boolean parameters.
                    EmailGesendeteElementeNeueInALTATECAnlegenEditDEL(rs.Fields("Anwender").Value, service, rs.Fields("DateianhaengeGesendeteElemente").Value, rs.Fields("EMLFileGesendeteElemente").Value, OhneAnlegenJN, sMail_Ordner)

                Else
                    altatecClass.altatecWriteLine(" Authentifizierung '" & rs.Fields("Emailadresse").Value & "' Nicht OK!", "drot", 1000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                End If

                ' Lets a hosting form process pending messages between accounts.
                System.Windows.Forms.Application.DoEvents()

                rs.MoveNext()
            Loop


            ' Normal close; CloseQuietly in Finally covers the error path and the early exits.
            rs.Close()
            conn.Close()


        Catch ex As Exception
            altatecClass.altatecWriteLine("EmailsGesendeteElemente_altatecExchangeSyncStarten(3) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rs, conn)
        End Try

        ' Reached after normal completion or after the outer handler, but not after an early Exit
        ' Sub inside the loop.
        altatecClass.altatecWriteLine("altatecExchangeSync 'Gesendete Elemente' wird beendet!", "", 1000, False, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)

    End Sub

End Class
