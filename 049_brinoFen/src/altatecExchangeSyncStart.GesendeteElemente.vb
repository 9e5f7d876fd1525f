' Two Exchange Web Services sync passes. The first copies new items from a mailbox's Sent Items
' folder into the correspondence store. It skips any item whose unique id or conversation index is
' already recorded, and otherwise allocates a correspondence number, matches the recipient to an
' ALTATECNummer, can save attachments and an .eml copy, and writes the record. The second reads
' the s_exchange_sync rows flagged for addresses, checks each against its FSchluessel value, and
' builds a configured ExchangeService. It then hands each account to
' AdressenNeueInOLAnlegenEditDEL, which pushes that user's joined contact rows through
' AdresseInOLAnlegenEdit. Option Compare Text makes the = and <> string comparisons here
' case-insensitive.
Option Compare Text

Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Xml
Imports System.IO
Imports Microsoft.Exchange.WebServices.Data

Partial Public Class altatecExchangeSyncStart

#Region "EmailGesendeteElementeNeueInALTATECAnlegenEditDEL"

    ''' <summary>
    ''' Processes one mailbox's sent mail in a single pass. When bOhneAnlegenJN is True, new items
    ''' are only registered as known: no files are written and no correspondence record is created.
    ''' The next run then skips them as well.
    ''' </summary>
    Public Shared Sub EmailGesendeteElementeNeueInALTATECAnlegenEditDEL(ByVal sAnwender As String, ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService, bDateianhaengeGesendeteElemente As Boolean, bEMLFileGesendeteElemente As Boolean, bOhneAnlegenJN As Boolean, sTeamMailboxEmailAdress As String)

        Try

            Dim sKorrnummer As String = ""
            Dim sKorrnummerPath As String = ""
            ' Passing the mailbox address targets the Sent Items folder of that mailbox, such as a
            ' team mailbox, rather than the folder of the authenticated account.
            Dim folderId As New Microsoft.Exchange.WebServices.Data.FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.SentItems, sTeamMailboxEmailAdress)
            ' The view returns at most 1000 items and there is no paging loop, so a run handles
            ' only the first 1000 items the server returns.
            Dim iv As New Microsoft.Exchange.WebServices.Data.ItemView(1000)
            Dim findResults As Microsoft.Exchange.WebServices.Data.FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = Nothing

            findResults = service.FindItems(folderId, iv)

            altatecClass.altatecWriteLine(" Anzahl OL-Email´s im Ordner 'Gesendete Elemente': " & findResults.Count, "", 100, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

            ' Builds the conversation index as uppercase hex with two digits per byte. Hex gives
            ' one digit for values below 16, so "0" is prepended. For example, bytes 1 and 171
            ' give "01" and "AB", which makes "01AB".
            For i1 As Integer = 0 To findResults.Count - 1
                Dim sConversationIndex As String = ""
                Dim sGesAtts As String = ""
                Dim sConversationIndex_HEX As String = ""
                For i2 As Integer = 0 To CType(findResults.Items(i1), Microsoft.Exchange.WebServices.Data.EmailMessage).ConversationIndex.Count - 1
                    sConversationIndex_HEX = Hex(CType(findResults.Items(i1), Microsoft.Exchange.WebServices.Data.EmailMessage).ConversationIndex(i2))
                    If sConversationIndex_HEX.Length = 1 Then
                        sConversationIndex = sConversationIndex & "0" & sConversationIndex_HEX
                    Else
                        sConversationIndex = sConversationIndex & sConversationIndex_HEX
                    End If
                Next

                ' An item is new only if neither its EWS unique id nor its hex conversation index
                ' is known. Here the function is called with 0 and an empty user. The later call
                ' passes this item's id with the resolved number and the user.
                If OLEntryIDVorhandenJN(findResults.Items(i1).Id.UniqueId, 0, "") = False AndAlso OLEntryIDVorhandenJN(sConversationIndex, 0, "") = False Then

                    ' Each new item takes the next value of the "Korrespondenz" counter.
                    ' Attachments and the .eml file are written to the "OUT" directory for that
                    ' number. Because file names are appended to the path directly, the returned
                    ' path must end with a separator.
                    sKorrnummer = altatecClass.getZählerID("Korrespondenz", "")
                    sKorrnummerPath = POP3ReaderClass.getEmailVerzeichnis(sKorrnummer, "OUT", sAnwender)

                    'Load the EmailMessage
                    findResults.Items(i1).Load()

                    'Get the body
                    Dim sBodyText As String = findResults.Items(i1).Body

                    ' The Date is converted to a string through the current culture. If that
                    ' string does not parse as a date, the current time in dd.MM.yyyy HH:mm:ss is
                    ' used instead.
                    Dim sDateTimeSent As String = findResults.Items(i1).DateTimeSent

                    If IsDate(sDateTimeSent) = False Then
                        sDateTimeSent = Date.Now.ToString("dd.MM.yyyy HH:mm:ss")
                    End If

                    Dim sDisplayCc As String = findResults.Items(i1).DisplayCc

                    Dim sDisplayTo As String = findResults.Items(i1).DisplayTo

                    Dim sChangeKey As String = findResults.Items(i1).Id.ChangeKey

                    Dim sUniqueId As String = findResults.Items(i1).Id.UniqueId

                    Dim imp As Importance = findResults.Items.Item(i1).Importance
                    Dim sens As Sensitivity = findResults.Items.Item(i1).Sensitivity
                    Dim sSubject As String = findResults.Items.Item(i1).Subject

                    ' After HTML-to-text conversion, the literal two-character sequences \r, \n
                    ' and \r\n are replaced by real control characters. The forms followed by a
                    ' real CRLF must be handled first. For example, "a\r\n" + CRLF + "b" becomes
                    ' "a" + CRLF + "b"; doing the plain "\r\n" replacement first would leave two
                    ' line breaks.
                    Dim sBodyText2 As String = altatecClass.HTMLToText(sBodyText)
                    sBodyText2 = sBodyText2.Replace("\r\n" & vbCrLf, vbCrLf)
                    sBodyText2 = sBodyText2.Replace("\r" & vbCrLf, vbCr)
                    sBodyText2 = sBodyText2.Replace("\n" & vbCrLf, vbLf)
                    sBodyText2 = sBodyText2.Replace("\r\n", vbCrLf)
                    sBodyText2 = sBodyText2.Replace("\r", vbCr)
                    sBodyText2 = sBodyText2.Replace("\n", vbLf)

                    ' A body that is nothing but eight CRLF pairs is treated as empty.
                    If sBodyText2 = vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf Then
                        sBodyText2 = ""
                    End If

                    ' From is the visible sender. Sender carries the address the mail was actually
                    ' sent by, which differs when sending on behalf of someone.
                    Dim sSender As String = CType(findResults.Items(i1), Microsoft.Exchange.WebServices.Data.EmailMessage).From.Address

                    Dim sSenderOnBehalfOf As String = CType(findResults.Items(i1), Microsoft.Exchange.WebServices.Data.EmailMessage).Sender.Address

                    Dim sKorr As Int64 = 999999999

                    ' These start as "0" and empty. They are handed to the ALTATECNummer lookup
                    ' and then on to SchreibeMailInKorrespondenz.
                    Dim sAltatecMAnr As String = "0"
                    Dim sAltatecMatch As String = ""

                    ' Fixed classification values that mark the record as sent mail.
                    Dim sKorrArt As String = "Gesendete Objekte"
                    Dim sStatus As String = "Gesendet!"
                    Dim sHaken As String = "EA"

                    ' For sent mail the counterpart is the recipient, so the To display text is
                    ' the lookup key. If it holds no "@", the first ResolveName match supplies a
                    ' mailbox address. Any failure, such as no match, is swallowed and the display
                    ' text is kept.
                    Dim sSenderL As String = sDisplayTo
                    Try
                        If sSenderL.Contains("@") = False Then
                            sSenderL = service.ResolveName(findResults.Items(i1).DisplayTo)(0).Mailbox.Address
                        End If
                    Catch ex As Exception
                    End Try

                    '########################### ALTATECNummer bestimmen ################################
                    sKorr = altatecClass.getALTATECNummerFromEmailFax(sSenderL, sAltatecMAnr, sAltatecMatch, "E", True)
                    '##################################################################################

                    altatecClass.altatecWriteLine(" Email in altatec anlegen, Betreff: '" & findResults.Items(i1).Subject & "'", "grau", 0, False, sKorrnummer, sUniqueId, sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                    ' Attachment and .eml export runs only when records are really created.
                    If bOhneAnlegenJN = False Then

                        If bDateianhaengeGesendeteElemente = True Then
                            ' The attachment collection is available because the item was fully
                            ' loaded above.
                            If findResults.Items(i1).Attachments.Count > 0 Then
                                ' Only file attachments are saved; item attachments are skipped.
                                ' The first Load fetches the content, and the second Load writes
                                ' it to the sanitised file name in the number's directory.
                                For Each attachment As Attachment In findResults.Items(i1).Attachments
                                    If TypeOf (attachment) Is FileAttachment Then
                                        Dim fileAttachment As FileAttachment = TryCast(attachment, FileAttachment)
                                        fileAttachment.Load()
                                        altatecClass.altatecWriteLine(" - Attachment: '" & fileAttachment.Name & "'", "grau", 0, True, sKorrnummer, sUniqueId, sAnwender, "altatecExchangeSync", False, False, False, "", "", 0)
                                        fileAttachment.Load(sKorrnummerPath & AttachmentDateiname(fileAttachment.Name))
                                    End If
                                Next
                                ' A second pass keeps only names whose file now exists, each
                                ' followed by "|". For example, "a.pdf|b.png|". An empty sanitised
                                ' name is never added.
                                For i3 As Integer = 0 To findResults.Items(i1).Attachments.Count - 1
                                    Dim sAttName As String = AttachmentDateiname(findResults.Items(i1).Attachments(i3).Name)
                                    If sAttName <> "" AndAlso altatecClass.FileExists(sKorrnummerPath & sAttName) = True Then
                                        sGesAtts = sGesAtts & sAttName & "|"
                                    End If
                                Next
                            End If
                        End If

                        If bEMLFileGesendeteElemente = True Then

                            ' The item is reloaded with only MimeContent in the property set, so
                            ' the raw MIME can be written out. FileMode.Create overwrites an
                            ' existing <number>.eml.
                            findResults.Items(i1).Load(New Microsoft.Exchange.WebServices.Data.PropertySet(Microsoft.Exchange.WebServices.Data.ItemSchema.MimeContent))

                            Dim ms As Microsoft.Exchange.WebServices.Data.MimeContent = findResults.Items(i1).MimeContent
                            Using dataInputStream As New FileStream(sKorrnummerPath & sKorrnummer & ".eml", FileMode.Create)

                                dataInputStream.Write(ms.Content, 0, ms.Content.Length)
                                dataInputStream.Close()
                            End Using

                            ' The .eml file joins the attachment list only if it was actually
                            ' written.
                            If altatecClass.FileExists(sKorrnummerPath & sKorrnummer & ".eml") Then
                                altatecClass.altatecWriteLine(" - Attachment: '" & sKorrnummer & ".eml'", "grau", 0, True, sKorrnummer, sUniqueId, sAnwender, "altatecExchangeSync", False, False, False, "", "", 0)
                                sGesAtts = sGesAtts & sKorrnummer & ".eml" & "|"
                            End If

                        End If

                    End If

                    ' Registration happens for every new item, whether or not records are created.
                    ' Because it follows the file writes, an item that fails earlier stays
                    ' unregistered and is retried on the next run.
                    OLEntryIDVorhandenJN(sUniqueId, sKorr, sAnwender)

                    If bOhneAnlegenJN = False Then
                        ' Both the original HTML body and the plain text version are stored. The
                        ' same "|" list is passed to the record and to KorrAttachments.
                        Dim sVisibility As String = altatecClass.getSicherheitsstufe(sAnwender)
                        SchreibeMailInKorrespondenz(sSubject, sBodyText, sBodyText2, sKorrnummer, CStr(sKorr), sAltatecMAnr, sAltatecMatch, sSender, sDisplayTo, sDisplayCc, "", sKorrArt,
                                            sStatus, sHaken, sDateTimeSent, sGesAtts, sKorrnummerPath, "", imp, sUniqueId, sAnwender, sChangeKey,
                                            True, "", sVisibility)
                        altatecClass.KorrAttachments(sKorrnummer, sGesAtts, sKorrnummerPath, "")
                    End If

                End If
            Next

        Catch ex As Exception
            ' Any exception ends the whole pass, including a cast failure on an item that is not
            ' an EmailMessage. Items not yet registered are picked up again on the next run.
            altatecClass.altatecWriteLine("EmailGesendeteElementeNeueInALTATECAnlegenEditDEL(3) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' Reduces an attachment name to its last path segment after treating "/" like "\". When there
    ''' is no separator, LastIndexOf returns -1 and the whole name is kept. Returns "" for Nothing,
    ''' for names containing ":", and for names made only of dots and spaces. For example,
    ''' "x/y\z.pdf" gives "z.pdf", while " .. " gives "".
    ''' </summary>
    Private Shared Function AttachmentDateiname(ByVal sName As String) As String
        Dim sDatei As String = If(sName, "").Replace("/", "\")
        sDatei = sDatei.Substring(sDatei.LastIndexOf("\"c) + 1)
        If sDatei.Contains(":") OrElse sDatei.Trim.Trim("."c) = "" Then
            Return ""
        End If
        Return sDatei
    End Function

#End Region

#Region "AdressenNeueInOLAnlegenEditDEL"

    ''' <summary>
    ''' Entry point for the address pass. The console flag is stored globally before configuration
    ''' is loaded for the given database number. If loading fails, nothing else runs.
    ''' </summary>
    Public Shared Sub Adressen_altatecExchangeSyncStarten(Optional ByVal bConsoleJN As Boolean = True, Optional ByVal sDBNummer As String = "")

        '########################## StartWindow ##################################
        altatecClass.gConsoleJN = bConsoleJN

        If altatecClass.StartLoadKonfig(sDBNummer) = False Then
            Console.WriteLine("StartLoadKonfig (Adressen) = False   :-(")
            altatecClass.altatecWriteLine("StartLoadKonfig (Adressen) = False   :-(", "", 0, True, "0", "", "", "altatecExchangeSync", True, True, False, "", "", 0)
            Exit Sub
        End If

        altatecClass.altatecWriteLine("altatecExchangeSync 'Adressen' wurde gestartet!", "", 0, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)

        '########################## StartWindow ##################################

        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try


            'Open a connection. 
            cn.Open(altatecClass.mySQL_ConnString)

            ' Only accounts whose Adressen flag is -1 are processed, in Sort order.
            Dim sSQL As String = "SELECT Nummer, Anwender, Emailadresse, PWD, Domain, URL, ExchangeVersion, TeamMailboxEmailAdress, ASPBild, Trace, DefaultCredentials, FSchluessel " &
                                 "FROM s_exchange_sync " &
                                 "WHERE Adressen=-1 " &
                                 "Order By Sort;"

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            While Not rs.EOF

                ' The checked address is the team mailbox when one is set, otherwise the account's
                ' own email. The decrypted FSchluessel must equal it, compared case-insensitively
                ' because of Option Compare Text.
                Dim sEmailadresse As String = altatecClass.DBNullConverterString(rs.Fields("Emailadresse").Value).Trim
                Dim sTeamMailboxEmailAdress As String = altatecClass.DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value).Trim
                Dim sEmailadresseOrMailbox As String = ""

                If sTeamMailboxEmailAdress = "" Then
                    sEmailadresseOrMailbox = sEmailadresse
                Else
                    sEmailadresseOrMailbox = sTeamMailboxEmailAdress
                End If

                If altatecClass.Entschlüsseln(rs.Fields("FSchluessel").Value & "", 1) = sEmailadresseOrMailbox Then

                    altatecClass.altatecWriteLine(" Authentifizierung '" & rs.Fields("Emailadresse").Value & "' OK!",
                                            "", 0, False, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                    ' The stored integer is passed straight to the ExchangeService constructor as
                    ' its ExchangeVersion value. ASPBild becomes the picture flag, where any
                    ' nonzero value means True.
                    Dim iExchangeVersion As Integer = rs.Fields("ExchangeVersion").Value
                    Dim iBilder As Integer = rs.Fields("ASPBild").Value

                    Dim service As New Microsoft.Exchange.WebServices.Data.ExchangeService(iExchangeVersion)
                    Try
                        ' The login is the account email with the decrypted PWD and the Domain. If
                        ' building the credentials fails, the sub exits and all remaining accounts
                        ' are skipped. The Finally block still closes the recordset and
                        ' connection.
                        service.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(altatecClass.NullConverter3(rs.Fields("Emailadresse").Value),
                                                                                                     altatecClass.Entschlüsseln(altatecClass.NullConverter3(rs.Fields("PWD").Value), 1),
                                                                                                     altatecClass.NullConverter3(rs.Fields("Domain").Value))
                    Catch ex As Exception
                        altatecClass.altatecWriteLine("Adressen_altatecExchangeSyncStarten(1) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                        Exit Sub
                    End Try

                    ' When the DefaultCredentials column is True, the service authenticates as the
                    ' current Windows account instead of the WebCredentials set above.
                    If rs.Fields("DefaultCredentials").Value = True Then
                        service.UseDefaultCredentials = True
                    End If

                    If rs.Fields("Trace").Value = True Then
                        service.TraceEnabled = True
                        service.TraceFlags = TraceFlags.All
                    End If

                    Try
                        ' With no stored URL, the endpoint is found by autodiscover from the
                        ' account email, with redirects checked by
                        ' RedirectionUrlValidationCallback. Otherwise the stored URL is used as
                        ' given. Failure here also ends the whole pass.
                        If altatecClass.DBNullConverterString(rs.Fields("URL").Value).Trim = "" Then

                            'https://msdn.microsoft.com/en-us/library/office/dn567668(v=exchg.150).aspx
                            service.AutodiscoverUrl(rs.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)

                        Else

                            service.Url = New Uri(rs.Fields("URL").Value)

                        End If
                    Catch ex As Exception
                        altatecClass.altatecWriteLine("Adressen_altatecExchangeSyncStarten(2) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                        Exit Sub
                    End Try

                    ' Same mailbox choice as the authentication check, but the team mailbox
                    ' address is passed untrimmed.
                    Dim sMailbox As String = altatecClass.DBNullConverterString(rs.Fields("TeamMailboxEmailAdress").Value)
                    If sMailbox.Trim = "" Then sMailbox = altatecClass.NullConverter3(rs.Fields("Emailadresse").Value)

                    altatecClass.altatecWriteLine(" Anwender: " & rs.Fields("Anwender").Value & ", Emailadresse: " & rs.Fields("Emailadresse").Value,
                                            "gelb", 100, False, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                    AdressenNeueInOLAnlegenEditDEL(rs.Fields("Anwender").Value, service, iExchangeVersion, CBool(iBilder), sMailbox)

                Else

                    altatecClass.altatecWriteLine(" Authentifizierung '" & rs.Fields("Emailadresse").Value & "' Nicht OK!",
                                            "drot", 1000, True, "0", "", rs.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                End If

                ' Lets the Windows Forms message loop run between accounts so a hosting window
                ' stays responsive.
                System.Windows.Forms.Application.DoEvents()

                rs.MoveNext()

            End While

            ' The Finally block also runs CloseQuietly, which covers the error path and the early
            ' Exit Sub paths. The closing log line below is not written after an Exit Sub.
            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.altatecWriteLine("Adressen_altatecExchangeSyncStarten(3) | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rs, cn)
        End Try

        altatecClass.altatecWriteLine("altatecExchangeSync 'Adressen' wird beendet!", "", 200, False, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)

    End Sub

    ''' <summary>
    ''' Pushes every tkabgleich contact of sAnwender with Palm=-1 into the given mailbox, in
    ''' ALTATECNummer order.
    ''' </summary>
    Public Shared Sub AdressenNeueInOLAnlegenEditDEL(ByVal sAnwender As String, ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService, ByVal iExchangeVersion As Integer, ByVal bBilderAnlegen As Boolean, ByVal sTeamMailboxEmailAdress As String)

        ' A failure for one user ends only that user's contact loop. The caller then moves on to
        ' the next account.
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try


            'Open a connection. 
            cn.Open(altatecClass.mySQL_ConnString)

            ' Joins each sync row to its address and its contact person. Aliases keep apart the
            ' columns both tables share, such as Telefon, Telefax, E-Mail and Bemerkung. The
            ' Zähler column name is passed through DBFelderUmlauteConverter wherever it is used.
            Dim SQLString As String = "SELECT tkabgleich.Nummer, tkabgleich.OL_GUID, tkabgleich.ALTATECNummer As AdrALTATECNummer, tkabgleich.ASPNummer As ASPASPNummer, tkabgleich.User, adressen.FB1, adressen.FB2, adressen.FB3, "

            SQLString = SQLString & "adressen.Strasse, adressen.Land, adressen.PLZ, adressen.Ort, adressen.Telefon As AdrTelefon, adressen.Telefax As AdrTelefax, adressen.`E-Mail` As AdrEmail, adressen.Internet, "
            SQLString = SQLString & "adressen.MatchCode, adressen.Bundesland, adressen.Bemerkung As AdrBem, adressen.Adressgruppe, adressen.Brachne, adressen.Vertreter, "

            SQLString = SQLString & "ansprechpartner." & altatecClass.DBFelderUmlauteConverter("Zähler") & ", ansprechpartner.Anrede, ansprechpartner.Bemerkung As ASPBem, "

            SQLString = SQLString & "ansprechpartner.AnsprechpartnerVorname, ansprechpartner.AnsprechpartnerNachname, ansprechpartner.Telefon As ASPTelefon, ansprechpartner.P_Telefon As PASPTelefon, "
            SQLString = SQLString & "ansprechpartner.SkypeAdresse, ansprechpartner.AID, ansprechpartner.P_Strasse, ansprechpartner.P_Land, ansprechpartner.P_PLZ, ansprechpartner.P_Ort, ansprechpartner.Telefax As ASPTelefax, "
            SQLString = SQLString & "ansprechpartner.Geburtstag, ansprechpartner.Mobiltelefon, ansprechpartner.`E-Mail` As ASPEmail, ansprechpartner.`P_E-Mail` As PASPEmail, ansprechpartner.Funktion, ansprechpartner.Abteilung "
            SQLString = SQLString & "FROM (tkabgleich INNER JOIN adressen ON tkabgleich.ALTATECNummer = adressen.ALTATECNummer) INNER JOIN "
            SQLString = SQLString & "ansprechpartner ON tkabgleich.ASPNummer = ansprechpartner." & altatecClass.DBFelderUmlauteConverter("Zähler") & " "

            ' The "?" placeholder is bound by position to the parameter appended below. Only rows
            ' with Palm=-1 are selected.
            SQLString = SQLString & "WHERE tkabgleich.User=? And Palm=-1 Order by tkabgleich.ALTATECNummer;"

            Dim sUser As String = If(sAnwender, "")
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandText = SQLString
            ' A Nothing user becomes "". The parameter size is at least 1, so an empty user still
            ' gives a valid variable-length parameter.
            cmd.Parameters.Append(cmd.CreateParameter("User", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, sUser.Length), sUser))

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The Command is the source, so its connection is used and none is passed here.
            rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            While Not rs.EOF

                ' The recordset itself is passed, and AdresseInOLAnlegenEdit reads the row it is
                ' currently positioned on. MoveNext must come after the call.
                AdresseInOLAnlegenEdit(service, True, rs, iExchangeVersion, bBilderAnlegen, sAnwender, sTeamMailboxEmailAdress)

                System.Windows.Forms.Application.DoEvents()

                rs.MoveNext()

            End While

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.altatecWriteLine("AdressenNeueInOLAnlegenEditDEL | " & altatecClass.getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rs, cn)
        End Try

    End Sub

#End Region

End Class
