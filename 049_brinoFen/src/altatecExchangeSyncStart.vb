' Connects to Exchange through the EWS managed API, using settings read with getREG. It can add a
' mail folder under the inbox, list the inbox's direct subfolders, or copy correspondence rows
' from the database into the Exchange inbox or sent items. Each method that talks to Exchange
' builds its own ExchangeService the same way: credentials first, then either autodiscover or a
' fixed URL, so no connection is shared between calls. The copy routine tracks progress in the
' Ue49 column, setting a row to 98 before handing it to EmailInOLAnlegen and to 99 after success,
' so that a second pass can retry rows left at 98. Option Compare Text makes every string =
' comparison here case-insensitive, including the sWas and folder-name checks.
Option Compare Text

#Region "Imports"
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data
Imports vb = Microsoft.VisualBasic
#End Region

Partial Public Class altatecExchangeSyncStart

#Region "Add_OL_Folder"
    ''' <summary>
    ''' Creates a mail subfolder named sFoldername directly under the inbox. A failure in the
    ''' credentials, the endpoint setup or the save ends the method silently, so the caller gets no
    ''' result telling whether the folder now exists.
    ''' </summary>
    Public Shared Sub Add_OL_Folder(sFoldername As String)
        Dim ExchangeVersionID As Integer = getREG("midano_ExchangeVersion", "1")
        Dim sUsername As String = getREG("midano_OL_Username", "")
        Dim sPasswort As String = Entschlüsseln(getREG("midano_OL_Passwort", ""), 1)
        Dim sDomain As String = getREG("midano_OL_Domain", "")
        Dim sExchangeURL As String = getREG("midano_OL_URL", "")
        ' The stored integer is converted to the ExchangeVersion enum for the constructor.
        Dim service As ExchangeService = New ExchangeService(ExchangeVersionID)

        Try
            service.Credentials = New WebCredentials(sUsername, sPasswort, sDomain)
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' A URL setting that is blank or only spaces switches to autodiscover, which uses the
            ' user name as the mailbox address and lets RedirectionUrlValidationCallback decide on
            ' redirects. Otherwise the stored URL is used directly, and a malformed one throws
            ' from the Uri constructor, which ends the method.
            If sExchangeURL.Trim = "" Then
                service.AutodiscoverUrl(sUsername, AddressOf RedirectionUrlValidationCallback)
            Else
                service.Url = New Uri(sExchangeURL)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            Dim NewFolder As New Folder(service)
            NewFolder.DisplayName = sFoldername
            ' IPF.Note gives the folder the mail item class, so it holds messages the way the
            ' inbox does.
            NewFolder.FolderClass = "IPF.Note"
            ' Save with a parent WellKnownFolderName creates the folder on the server. A name
            ' already in use under the inbox raises an error, which the empty catch swallows.
            NewFolder.Save(WellKnownFolderName.Inbox)
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "OL_FolderInCombo"
    ''' <summary>
    ''' Fills C1.Items with the display names of the inbox's direct subfolders, using the same
    ''' connection setup as Add_OL_Folder.
    ''' </summary>
    Public Shared Sub OL_FolderInCombo(C1 As Object)
        Dim ExchangeVersionID As Integer = getREG("midano_ExchangeVersion", "1")
        Dim sUsername As String = getREG("midano_OL_Username", "")
        Dim sPasswort As String = Entschlüsseln(getREG("midano_OL_Passwort", ""), 1)
        Dim sDomain As String = getREG("midano_OL_Domain", "")
        Dim sExchangeURL As String = getREG("midano_OL_URL", "")
        Dim service As ExchangeService = New ExchangeService(ExchangeVersionID)

        ' Items are cleared before connecting, so any failure below leaves the list empty rather
        ' than showing stale names.
        C1.Items.clear()

        Try
            service.Credentials = New WebCredentials(sUsername, sPasswort, sDomain)
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            If sExchangeURL.Trim = "" Then
                service.AutodiscoverUrl(sUsername, AddressOf RedirectionUrlValidationCallback)
            Else
                service.Url = New Uri(sExchangeURL)
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            Dim tempFolder As Folder = Folder.Bind(service, WellKnownFolderName.Inbox)
            ' The view's page size is the inbox's ChildFolderCount, so one FindFolders call
            ' returns all direct subfolders. Deeper levels are not listed, because the default
            ' traversal is shallow.
            For Each olFolder As Folder In tempFolder.FindFolders(New FolderView(tempFolder.ChildFolderCount))
                C1.Items.Add(olFolder.DisplayName)
            Next
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "midano_ImportTermine"
    Public Shared Sub midano_ImportTermine()


    End Sub
#End Region

#Region "midano_ImportOrdner"
    ''' <summary>
    ''' Copies one user's database correspondence into Exchange. With sWas "Posteingang" it targets
    ''' the inbox, or a named subfolder, and rows with KZ='EE'. With "GesendeteObjekte" it targets
    ''' sent items and rows with KZ='EA'. Pass 1 marks and sends rows never attempted; pass 2
    ''' resends every row still marked 98.
    ''' </summary>
    Public Shared Sub midano_ImportOrdner(sWas As String)

        '*****************************************************************************************************
        '*
        '* Lauf 1: Alle gewünschten Daten als 98 markieren
        '* Lauf 2: Alle 98er importieren
        '*
        '*****************************************************************************************************

        Try

            gConsoleJN = True

            InitAltatec(True)

            Dim sUOrdnerOL As String = getREG("midano_UOrdnerOutlook", "")
            Dim sUOrdnerALTATEC As String = getREG("midano_UOrdner_altatec", "")
            Dim sAnwender As String = getREG("midano_altatec_Anwender", "")

            Dim ExchangeVersionID As Integer = getREG("midano_ExchangeVersion", "1")
            Dim sUsername As String = getREG("midano_OL_Username", "")
            Dim sPasswort As String = Entschlüsseln(getREG("midano_OL_Passwort", ""), 1)
            Dim sDomain As String = getREG("midano_OL_Domain", "")
            Dim sExchangeURL As String = getREG("midano_OL_URL", "")

            ' CBool turns stored text such as "True" or "False" into a flag. Because the defaults
            ' are CStr of a Boolean, midano_KeinHTML defaults to on and the other two flags
            ' default to off.
            Dim bDefault_Credentials As Boolean = CBool(getREG("midano_DefaultCredentials", CStr(False)))
            Dim bTrace As Boolean = CBool(getREG("midano_Trace", CStr(False)))
            Dim bKeinHTML As Boolean = CBool(getREG("midano_KeinHTML", CStr(True)))

            ' Sent items are never split into subfolders. The Outlook subfolder is cleared and the
            ' altatec path is fixed.
            If sWas = "GesendeteObjekte" = True Then
                sUOrdnerOL = ""
                sUOrdnerALTATEC = "Gesendete Objekte"
            End If

            ' The log line names the source path in the database and the target inbox subfolder.
            If sWas = "Posteingang" = True Then
                altatecWriteLine("Email-Export (altatec2Outl) wurde gestartet. Von 'altatec " +
                              "Posteingang\" & sUOrdnerALTATEC & "' --> 'Outlook Posteingang\" & sUOrdnerOL & "'!",
                              "cyan", 0, True, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)
            End If
            If sWas = "GesendeteObjekte" = True Then
                altatecWriteLine("Email-Export (altatec2Outl) wurde gestartet. Von 'altatec " +
                              "Gesendete Objekte' --> 'Outlook Gesendete Objekte'!",
                              "cyan", 0, True, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)
            End If

            Dim service As ExchangeService = New ExchangeService(ExchangeVersionID)

            Try
                service.Credentials = New WebCredentials(sUsername, sPasswort, sDomain)
            Catch ex As Exception
                altatecWriteLine("midano_ImportOrdner (1) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sUsername, "altatecExchangeSync", False, True, False, "", "", 0L)
                Exit Sub
            End Try

            ' This is applied after the WebCredentials assignment, so when
            ' midano_DefaultCredentials is set the service is told to authenticate as the running
            ' Windows account.
            If bDefault_Credentials = True Then
                service.UseDefaultCredentials = True
            End If
            ' TraceEnabled makes the EWS library emit traces of its requests and responses.
            If bTrace = True Then
                service.TraceEnabled = True
            End If

            Try
                If sExchangeURL.Trim = "" Then
                    service.AutodiscoverUrl(sUsername, AddressOf RedirectionUrlValidationCallback)
                Else
                    service.Url = New Uri(sExchangeURL)
                End If
            Catch ex As Exception
                altatecWriteLine("midano_ImportOrdner (2) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sUsername, "altatecExchangeSync", False, True, False, "", "", 0L)
                Exit Sub
            End Try

            Dim FolderPost As Folder = Nothing
            Dim FolderUPost As Folder = Nothing

            Try

                ' Only the two known sWas values bind a folder. FolderPost is the root whose
                ' direct children are searched for the configured subfolder.
                If sWas = "Posteingang" = True Then
                    FolderPost = Folder.Bind(service, WellKnownFolderName.Inbox)
                End If
                If sWas = "GesendeteObjekte" = True Then
                    FolderPost = Folder.Bind(service, WellKnownFolderName.SentItems)
                End If

                ' With no Outlook subfolder configured, messages go straight into the bound
                ' folder. Sent items always take this path, because sUOrdnerOL was cleared above.
                If sUOrdnerOL.Trim = "" Then
                    FolderUPost = FolderPost
                Else

                    Dim bOrdnerVorhanden As Boolean = False
                    Try
                        For Each OlFolder As Folder In FolderPost.FindFolders(New FolderView(FolderPost.ChildFolderCount))
                            ' The match is case-insensitive under Option Compare Text, and the
                            ' first matching direct child wins.
                            If OlFolder.DisplayName = sUOrdnerOL Then
                                FolderUPost = OlFolder
                                bOrdnerVorhanden = True
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        altatecWriteLine("midano_ImportOrdner (3) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sUsername, "altatecExchangeSync", False, True, False, "", "", 0L)
                    End Try
                    ' A missing subfolder stops the run before any database row is touched,
                    ' whether it was not found or the search threw.
                    If bOrdnerVorhanden = False Then
                        altatecWriteLine("Unterordner: '" & sUOrdnerOL & "' konnte nicht gefunden werden!", "drot", 15000, True, CStr(0), "", sUsername, "altatecExchangeSync", False, True, False, "", "", 0L)
                        Exit Sub
                    End If

                End If

            Catch ex As Exception
                altatecWriteLine("midano_ImportOrdner (4) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sUsername, "altatecExchangeSync", False, True, False, "", "", 0L)
                Exit Sub
            End Try

            ' RS drives each pass, RS2 loads one full row for each pass-1 record, and CN is opened
            ' anew for each pass.
            Dim RS As New ADODB.Recordset
            Dim RS2 As New ADODB.Recordset
            Dim CN As New ADODB.Connection

            Dim sSQL As String

            Try

                CN.Open(mySQL_ConnString)

                sSQL = "SELECT Nummer FROM korrespondenz WHERE "
                ' Backslashes are doubled before quotes are doubled, so the user name stays one
                ' string literal in which backslash acts as an escape character.
                sSQL += "Anwender='" & Replace(Replace(sAnwender, "\", "\\"), "'", "''") & "' AND "
                ' Rows at 98 (in progress) or 99 (sent) are skipped, so pass 1 picks up only rows
                ' never attempted.
                sSQL += "(Ue49<>98 AND Ue49<>99) AND "
                If sWas = "Posteingang" = True Then
                    sSQL += "KZ='EE' AND "
                    If sUOrdnerALTATEC.Trim = "" Then
                        sSQL += "ePfad='Posteingang';"
                    Else
                        ' For example, subfolder Kunden\A produces ePfad='Posteingang\\Kunden\\A',
                        ' which matches the stored text Posteingang\Kunden\A.
                        sSQL += "ePfad='Posteingang\\" & Replace(Replace(sUOrdnerALTATEC, "\", "\\"), "'", "''") & "';"
                    End If
                End If
                If sWas = "GesendeteObjekte" = True Then
                    sSQL += "KZ='EA' AND "
                    sSQL += "ePfad='Gesendete Objekte';"
                End If

                Dim lCount As Long = 0

                altatecWriteLine("Die gewünschten Emails werden in der altatec Datenbank " +
                               "selektiert. Dies kann mehrere Minuten dauern. Bitte warten Sie...",
                               "gelb", 0, False, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

                ' A client-side cursor reads the whole result up front, which lets RecordCount
                ' report the real row count for the log line below.
                RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                RS.Open(sSQL, CN, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                altatecWriteLine("Lauf 1 Übertrage '" & RS.RecordCount & "' Email(s) nach Outlook!", "gelb", 0, True, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

                Do While RS.EOF = False

                    lCount = lCount + 1

                    sSQL = "SELECT Nummer, ALTATECNummer, Betreff, Anwender, KZ, ASP, ASPNr, eText, eHTMLText, eFrom, eTo, eCc, eBCc, "
                    sSQL += "AttachmentFiles, AttachDir, ePfad, UnGelesenJN, EMAIL_HTML_JN, Uhrzeit FROM korrespondenz WHERE "
                    ' The first query returns only keys. Each row's full content is then fetched
                    ' by its Nummer, so the large text columns are read one row at a time.
                    sSQL = sSQL & "Nummer=" & RS.Fields("Nummer").Value & ";"

                    RS2.Open(sSQL, CN, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    If RS2.EOF = False Then

                        altatecWriteLine(" Email (" & lCount & ") '" & Left(DBNullConverterString(RS2.Fields("Betreff").Value), 50) &
                                      "' wird von altatec nach Outlook übertragen...",
                                      "dunkelcyan", 0, False, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

                        ' Setting 98 before the Exchange call means a row whose transfer fails or
                        ' is interrupted stays at 98. Pass 2 then picks it up, either in this run
                        ' or a later one, and pass 1 does not select it again.
                        SQLExecute("UPDATE korrespondenz SET Ue49=98 WHERE Nummer=" & RS.Fields("Nummer").Value & ";", "", False)

                        Dim bAnlegenOKJN As Boolean = EmailInOLAnlegen(service, RS2, ExchangeVersionID, sAnwender, FolderUPost, bKeinHTML, sWas)
                        If bAnlegenOKJN = True Then
                            ' Only a True result from EmailInOLAnlegen moves the row to 99. On
                            ' False the row stays at 98 for pass 2.
                            SQLExecute("UPDATE korrespondenz SET Ue49=99 WHERE Nummer=" & RS.Fields("Nummer").Value & ";", "", False)
                        End If

                    End If

                    ' RS2 is closed on every iteration so it can be reopened for the next Nummer.
                    RS2.Close()
                    RS.MoveNext()

                Loop

                RS.Close()
                CN.Close()

            Catch ex As Exception
                altatecWriteLine("midano_ImportOrdner (Lauf 1) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L)
                ' After a pass-1 error the objects are closed and execution still continues into
                ' pass 2, which opens CN again.
                CloseQuietly(RS2, Nothing)
                CloseQuietly(RS, CN)
            End Try

            Try

                CN.Open(mySQL_ConnString)

                sSQL = "SELECT Nummer, ALTATECNummer, Betreff, Anwender, KZ, ASP, ASPNr, eText, eHTMLText, eFrom, eTo, eCc, eBCc, "
                sSQL += "AttachmentFiles, AttachDir, ePfad, UnGelesenJN, EMAIL_HTML_JN, Uhrzeit FROM korrespondenz WHERE "
                sSQL += "Anwender='" & Replace(Replace(sAnwender, "\", "\\"), "'", "''") & "' AND "
                ' Selects every row still at 98, including those pass 1 just failed on, with the
                ' same user, KZ and ePfad filters as pass 1.
                sSQL += "Ue49=98 AND "
                If sWas = "Posteingang" = True Then
                    sSQL += "KZ='EE' AND "
                    If sUOrdnerALTATEC.Trim = "" Then
                        sSQL += "ePfad='Posteingang';"
                    Else
                        sSQL += "ePfad='Posteingang\\" & Replace(Replace(sUOrdnerALTATEC, "\", "\\"), "'", "''") & "';"
                    End If
                End If
                If sWas = "GesendeteObjekte" = True Then
                    sSQL += "KZ='EA' AND "
                    sSQL += "ePfad='Gesendete Objekte';"
                End If

                Dim lCount As Long = 0

                RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                RS.Open(sSQL, CN, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                altatecWriteLine("Lauf 2 Übertrage '" & RS.RecordCount & "' Email(s) nach Outlook!", "gelb", 0, True, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

                Do While RS.EOF = False

                    lCount = lCount + 1

                    altatecWriteLine(" Email (" & lCount & ") '" & Left(DBNullConverterString(RS.Fields("Betreff").Value), 50) &
                                  "' wird von altatec nach Outlook übertragen...",
                                  "dunkelcyan", 0, False, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

                    ' The retry pass always passes True here, whatever midano_KeinHTML is set
                    ' to.
                    Dim bAnlegenOKJN As Boolean = EmailInOLAnlegen(service, RS, ExchangeVersionID, sAnwender, FolderUPost, True, sWas)
                    If bAnlegenOKJN = True Then
                        ' A row that fails again stays at 98 and is retried by pass 2 of the next
                        ' run.
                        SQLExecute("UPDATE korrespondenz SET Ue49=99 WHERE Nummer=" & RS.Fields("Nummer").Value & ";", "", False)
                    End If

                    RS.MoveNext()

                Loop

                RS.Close()
                CN.Close()

            Catch ex As Exception
                altatecWriteLine("midano_ImportOrdner (Lauf 2) | " + getErr(ex), "drot", 15000, True, CStr(0), "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L)
                CloseQuietly(RS, CN)
            End Try

        Catch ex As Exception
            altatecWriteLine("midano_ImportOrdner (3) | " + getErr(ex), "drot", 15000, True, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)
        End Try

        ' Reached after both passes even when either pass failed, but not after the early Exit Sub
        ' paths for credentials, endpoint or subfolder lookup.
        altatecWriteLine("altatecExchangeSync 'midano_ImportOrdner' wird beendet!", "", 4000, False, CStr(0), "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

    End Sub
#End Region

End Class
