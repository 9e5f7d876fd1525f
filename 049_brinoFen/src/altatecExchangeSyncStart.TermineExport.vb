' Moves appointments between the local terminplaner data and an Exchange calendar, driven by rows
' in the s_exchange_sync_spooler table. Incoming Exchange appointments are written onto the shared
' altatecSET_TP.Instance and saved with RunSaveTP, after which their spooler rows are removed. The
' outgoing pass reads a user's pending spooler rows in the order delete, insert, update. It loads
' each referenced terminplaner row and hands it to TermineTerminInOLAnlegenEdit, or removes the
' calendar item through TermineInOLDEL. Option Compare Text makes the = and <> string comparisons
' in this file ignore case.
Option Compare Text

Imports Microsoft.Exchange.WebServices.Data
Imports MySql.Data.MySqlClient
Imports ADODB

Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' Maps one Exchange appointment onto the shared altatecSET_TP.Instance and saves it. sAktion
    ''' "U" (or "u", since comparison is text-based) saves an update and "I" saves an insert. Any
    ''' other value fills the fields but saves nothing and touches no spooler row. An exception
    ''' raised before RunSaveTP, such as CLng failing on a non-numeric reminder value, is logged and
    ''' ends the call, so nothing is saved and no spooler row is removed.
    ''' </summary>
    Public Shared Sub TermineTerminInALTATECAnlegenEdit(sAktion As String, lTerminPrimaryNummer As Long, sAnwender As String, dStart As Date, dEnd As Date, sDateTimeCreated As DateTime, sDateTimeReceived As String, sDateTimeSent As String, sId As String, sIdChangeKey As String, sImportance As String, sIsNew As String, bIsReminderSet As Boolean, sLastModifiedTime As String, sReminderMinutesBeforeStart As String, sSubject As String, sBody As String, sLocation As String, sSensitivity As String, sICalUid As String)
        Try
            ' Nothing and an empty string both pass this test, so sBody is never Nothing for the
            ' Contains and Replace calls below.
            If sBody = Nothing Then
                sBody = ""
            End If

            ' Two midnight times mark an all-day appointment. The end is moved back to 23:59 of
            ' the previous day, so an item running from 00:00 one day to 00:00 the next is stored
            ' as that single day from 00:00 to 23:59, and dDatumBis equals dDatumVon.
            If Format(dStart, "HH:mm") = "00:00" AndAlso Format(dEnd, "HH:mm") = "00:00" Then
                dEnd = dEnd.Date.AddMinutes(-1)
            End If

            ' Lower-casing lets the test match <HTML and <Html as well; only bodies containing
            ' such a tag start are converted.
            If sBody.ToLower.Contains("<html") = True Then
                sBody = HTMLToText(sBody)
            End If
            ' VB string literals have no escape sequences, so this removes the two-character text
            ' backslash-n, not real line breaks.
            sBody = sBody.Replace("\n", "")

            ' All fields are written to the shared instance before RunSaveTP is called further
            ' down; dates go in as dd.MM.yyyy text and times as HH:mm text.
            altatecSET_TP.Instance.dDatum = Format(dStart, "dd.MM.yyyy")
            altatecSET_TP.Instance.dDatumVon = Format(dStart, "dd.MM.yyyy")
            altatecSET_TP.Instance.dDatumBis = Format(dEnd, "dd.MM.yyyy")
            altatecSET_TP.Instance.sVon = Format(dStart, "HH:mm")
            altatecSET_TP.Instance.sBis = Format(dEnd, "HH:mm")
            altatecSET_TP.Instance.sAnwender = sAnwender
            altatecSET_TP.Instance.sBetreff = sSubject
            ' "U" gets "-1"; every other action gets "999999999".
            If sAktion = "U" Then
                altatecSET_TP.Instance.sALTATECNummer = "-1"
            Else
                altatecSET_TP.Instance.sALTATECNummer = "999999999"
            End If

            altatecSET_TP.Instance.sBemerkung = sBody
            altatecSET_TP.Instance.sOrt = sLocation
            altatecSET_TP.Instance.sKategorie = "1"
            ' The flag is True only for high importance ("2") and is set on every call.
            altatecSET_TP.Instance.bHervorhebenJN = (sImportance = "2")

            altatecSET_TP.Instance.bErinnern = bIsReminderSet
            ' The minutes string is converted only when a reminder is set, so "15" becomes 15.
            ' Text that is not a number throws, and the appointment is then not saved.
            If bIsReminderSet = True Then
                altatecSET_TP.Instance.lVorwarnzeit = CLng(sReminderMinutesBeforeStart)
            Else
                altatecSET_TP.Instance.lVorwarnzeit = 0

            End If

            altatecSET_TP.Instance.sTelefonnummer = ""
            ' Only the exact text "0" leaves the appointment public; an empty or any other
            ' sensitivity value marks it private.
            If sSensitivity = "0" Then
                altatecSET_TP.Instance.bPrivat = False
            Else
                altatecSET_TP.Instance.bPrivat = True
            End If

            altatecSET_TP.Instance.sAnsprechpartner = "-1"


            altatecSET_TP.Instance.sTaetigkeit = ""
            ' The log entry starts with the current local date and time in default string form,
            ' followed by the user.
            altatecSET_TP.Instance.sLOG = Date.Now & " | Erstellt von: " & sAnwender
            altatecSET_TP.Instance.bSchonErinnertJN = False
            altatecSET_TP.Instance.sFahrzeit = "0 Min."
            altatecSET_TP.Instance.lSerienNummer = 0
            ' sId is also the OutlookID key used below to clear this item's spooler rows.
            altatecSET_TP.Instance.sOLID = sId
            altatecSET_TP.Instance.sTID = sIdChangeKey
            altatecSET_TP.Instance.sEntryID = sICalUid


            altatecSET_TP.Instance.sAngelegtVon = "altatec.ExchangeSync"
            altatecSET_TP.Instance.dAngelegtAm = sDateTimeCreated
            altatecSET_TP.Instance.lTerminPrimaryNummer = lTerminPrimaryNummer

            ' Updates save without a log entry, then remove pending update rows for this Exchange
            ' id. BINARY makes MySQL compare OutlookID byte by byte, so ids differing only in case
            ' do not match.
            If sAktion = "U" Then 'Update
                altatecSET_TP.Instance.bLOGSpeichernJN = False
                altatecSET_TP.Instance.RunSaveTP()

                SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & SqlEscape(sId) & "' And Aktion='U' And Modul='TP';")
            End If

            ' Inserts save with logging and use the value RunSaveTP returns as the new TerminID to
            ' clear its insert rows. They then clear update rows for the same Exchange id, so no
            ' pending update for it remains.
            If sAktion = "I" Then 'Insert
                Dim sTerminID As String = ""
                altatecSET_TP.Instance.bLOGSpeichernJN = True
                sTerminID = altatecSET_TP.Instance.RunSaveTP()
                SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE TerminID= binary " & sTerminID & " And Aktion='I' And Modul='TP';")
                SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & SqlEscape(sId) & "' And Aktion='U' And Modul='TP';")
            End If

        Catch ex As Exception
            ' The error is logged with the user and not rethrown, so the caller sees a normal
            ' return.
            altatecWriteLine("TermineTerminInALTATECAnlegenEdit | " & getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync")
        End Try
    End Sub

    ''' <summary>
    ''' Works the user's TP spooler rows in three passes: deletes (only when bLoeschen is True),
    ''' then inserts, then updates, each limited to the 1000 lowest Nummer values. rs1 and cn1 are
    ''' reused across passes and must be closed before each reopen, while rs2 and cn2 are opened and
    ''' closed once per row. An exception ends the whole call and skips the remaining rows and
    ''' passes.
    ''' </summary>
    Public Shared Sub TermineNeueInOLAnlegenEditDEL(sAnwender As String, service As ExchangeService, iExchangeVersion As Integer, sTeamMailboxEmailAdress As String, bLoeschen As Boolean)
        Dim rs1 As New Recordset
        Dim rs2 As New Recordset
        Dim cn1 As New Connection
        Dim cn2 As New Connection
        Try
            Dim sSQL As String


            If bLoeschen = True Then
                cn1.Open(mySQL_ConnString)
                ' Delete rows are handled from the spooler's OutlookID alone, without reading
                ' terminplaner.
                sSQL = "SELECT Nummer, OutlookID FROM s_exchange_sync_spooler WHERE Aktion='D' And Modul='TP' And Anwender='" & SqlEscape(sAnwender) & "' Order By Nummer LIMIT 1000;"
                rs1.CursorLocation = CursorLocationEnum.adUseClient
                rs1.Open(sSQL, cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                While rs1.EOF = False
                    altatecWriteLine(" Termin in OL löschen", "dunkelgelb")
                    ' TermineInOLDEL also removes this spooler row by its Nummer.
                    TermineInOLDEL(service, NullConverter3(rs1.Fields("OutlookID").Value), CStr(rs1.Fields("Nummer").Value), sAnwender, sTeamMailboxEmailAdress)
                    ' DoEvents lets the Windows Forms message loop run between items, so the UI
                    ' stays responsive during long batches.
                    System.Windows.Forms.Application.DoEvents()
                    rs1.MoveNext()
                End While
                rs1.Close()
                cn1.Close()
            End If

            ' cn1 is closed at this point, either by the delete pass or because that pass was
            ' skipped, so it can be opened here.
            cn1.Open(mySQL_ConnString)

            sSQL = "SELECT Nummer, TerminID FROM s_exchange_sync_spooler WHERE Aktion='I' And Modul='TP' And Anwender='" & SqlEscape(sAnwender) & "' Order By Nummer LIMIT 1000;"
            rs1.CursorLocation = CursorLocationEnum.adUseClient
            rs1.Open(sSQL, cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            While rs1.EOF = False

                cn2.Open(mySQL_ConnString)

                ' TerminID is concatenated without quotes and must be numeric. The query fetches
                ' every column passed on below.
                sSQL = "SELECT Nummer, Anwender, ASP, Betreff, Ort, Bemerkung, Ue48, Ue49, Ue50, EntryID, Privat, OLID, Fahrt, TID, DatumUhrzeitVon, DatumUhrzeitBis, Kategorie, Errinnern FROM terminplaner Where Nummer=" & rs1.Fields("TerminID").Value & ";"
                rs2.CursorLocation = CursorLocationEnum.adUseClient
                rs2.Open(sSQL, cn2, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


                ' RecordCount is available because the cursor is client-side. Zero means no
                ' terminplaner row has that number, so the spooler row is deleted instead of being
                ' processed.
                If rs2.RecordCount <> 0 Then

                    altatecWriteLine(" Termin in OL anlegen, Betreff: " & NullConverter3(rs2.Fields("Betreff").Value), "grau")
                    ' True selects creating a new calendar item; the spooler Nummer travels along
                    ' with the appointment values.
                    TermineTerminInOLAnlegenEdit(service, True, NullConverterZahl3(rs1.Fields("Nummer").Value), NullConverterZahl3(rs2.Fields("Nummer").Value),
                    NullConverter3(rs2.Fields("Anwender").Value), NullConverter3(rs2.Fields("Betreff").Value), NullConverter3(rs2.Fields("Ort").Value), NullConverter3(rs2.Fields("Kategorie").Value), NullConverter3(rs2.Fields("Bemerkung").Value),
                    CLng(NullConverterZahl3(rs2.Fields("Ue48").Value)), CLng(NullConverterZahl3(rs2.Fields("Ue49").Value)), CLng(NullConverterZahl3(rs2.Fields("Ue50").Value)), NullConverter3(rs2.Fields("EntryID").Value),
                    NullConverterZahl3(rs2.Fields("Privat").Value), NullConverter3(rs2.Fields("OLID").Value), NullConverter3(rs2.Fields("Fahrt").Value), NullConverter3(rs2.Fields("TID").Value), rs2.Fields("DatumUhrzeitVon").Value, rs2.Fields("DatumUhrzeitBis").Value, iExchangeVersion, NullConverterZahl3(rs2.Fields("Errinnern").Value), NullConverter3(rs2.Fields("ASP").Value), sTeamMailboxEmailAdress)
                Else
                    sSQL = "DELETE From s_exchange_sync_spooler Where Nummer=" & NullConverterZahl3(rs1.Fields("Nummer").Value) & ";"
                    SQLExecute(sSQL)
                End If
                rs2.Close()
                cn2.Close()


                System.Windows.Forms.Application.DoEvents()
                rs1.MoveNext()
            End While
            rs1.Close()
            cn1.Close()

            cn1.Open(mySQL_ConnString)

            sSQL = "SELECT Nummer, TerminID FROM s_exchange_sync_spooler WHERE Aktion='U' And Modul='TP' And Anwender='" & SqlEscape(sAnwender) & "' Order By Nummer LIMIT 1000;"
            rs1.CursorLocation = CursorLocationEnum.adUseClient
            rs1.Open(sSQL, cn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            While rs1.EOF = False

                cn2.Open(mySQL_ConnString)

                sSQL = "SELECT Nummer, Anwender, ASP, Betreff, Ort, Bemerkung, Ue48, Ue49, Ue50, EntryID, Privat, OLID, Fahrt, TID, DatumUhrzeitVon, DatumUhrzeitBis, Kategorie, Errinnern FROM terminplaner Where Nummer=" & rs1.Fields("TerminID").Value & ";"
                rs2.CursorLocation = CursorLocationEnum.adUseClient
                rs2.Open(sSQL, cn2, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                If rs2.RecordCount <> 0 Then
                    altatecWriteLine(" Termin in OL aktualisieren, Betreff: " & NullConverter3(rs2.Fields("Betreff").Value), "blau")
                    ' False selects updating the existing calendar item.
                    TermineTerminInOLAnlegenEdit(service, False, NullConverterZahl3(rs1.Fields("Nummer").Value), NullConverterZahl3(rs2.Fields("Nummer").Value),
                    NullConverter3(rs2.Fields("Anwender").Value), NullConverter3(rs2.Fields("Betreff").Value), NullConverter3(rs2.Fields("Ort").Value), NullConverter3(rs2.Fields("Kategorie").Value), NullConverter3(rs2.Fields("Bemerkung").Value),
                    CLng(NullConverterZahl3(rs2.Fields("Ue48").Value)), CLng(NullConverterZahl3(rs2.Fields("Ue49").Value)), CLng(NullConverterZahl3(rs2.Fields("Ue50").Value)), NullConverter3(rs2.Fields("EntryID").Value),
                    NullConverterZahl3(rs2.Fields("Privat").Value), NullConverter3(rs2.Fields("OLID").Value), NullConverter3(rs2.Fields("Fahrt").Value), NullConverter3(rs2.Fields("TID").Value), rs2.Fields("DatumUhrzeitVon").Value, rs2.Fields("DatumUhrzeitBis").Value, iExchangeVersion, NullConverterZahl3(rs2.Fields("Errinnern").Value), NullConverterZahl3(rs2.Fields("ASP").Value), sTeamMailboxEmailAdress)


                Else
                    SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" & NullConverterZahl3(rs1.Fields("Nummer").Value) & ";")
                End If
                rs2.Close()
                cn2.Close()

                System.Windows.Forms.Application.DoEvents()
                rs1.MoveNext()
            End While
            rs1.Close()
            cn1.Close()

        Catch ex As Exception
            altatecWriteLine("TermineNeueInOLAnlegenEditDEL | " & getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync")
        Finally
            ' Closes whatever is still open after an exception, inner recordset first.
            CloseQuietly(rs2, cn2)
            CloseQuietly(rs1, cn1)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the calendar item whose UniqueId equals sOLID from the given mailbox's calendar,
    ''' then removes spooler row sSpoolerNummer. An empty sOLID skips Exchange and only removes the
    ''' row.
    ''' </summary>
    Public Shared Sub TermineInOLDEL(service As ExchangeService, sOLID As String, sSpoolerNummer As String, sAnwender As String, sTeamMailboxEmailAdress As String)
        If sOLID <> "" Then

            Dim folderIdTermine As New FolderId(WellKnownFolderName.Calendar, sTeamMailboxEmailAdress)
            ' Only the first 5000 calendar items are fetched. An item beyond that page is not
            ' found, yet its spooler row is still removed.
            Dim folderViewTermine As New ItemView(5000)

            Dim itemsTermine As FindItemsResults(Of Item) = Nothing
            ' FindItems sits outside the Try, so its errors reach the caller and the spooler row
            ' stays.
            itemsTermine = service.FindItems(folderIdTermine, folderViewTermine)

            Try
                Dim i As Long = 0
                For i = 0 To itemsTermine.Count - 1
                    ' Under Option Compare Text this id comparison ignores case. Each matching
                    ' item is moved to Deleted Items rather than removed for good.
                    If itemsTermine.Items(CInt(i)).Id.UniqueId = sOLID Then
                        itemsTermine.Items(CInt(i)).Delete(DeleteMode.MoveToDeletedItems)
                    End If
                Next
            Catch ex As Exception
                ' An item already gone from the store counts as deleted and is not logged. Any
                ' other error is logged, and in both cases the row removal below still runs.
                If ex.Message <> "The specified object was not found in the store." Then
                    altatecWriteLine("TermineInOLDEL | " & getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync")
                End If
                'Errror Microsoft.Exchange.WebServices.Data.ServiceResponseException: The specified object was not found in the store. 
            End Try
        End If
        Try
            ' The spooler Nummer is concatenated unquoted, so it must be a number.
            SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" & sSpoolerNummer & ";")
        Catch ex As Exception
            altatecWriteLine("TermineInOLDEL | " & getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync")
        End Try

    End Sub

    ''' <summary>
    ''' Returns "" for Nothing, otherwise MySqlHelper's escaped form, used for values placed inside
    ''' single-quoted SQL literals.
    ''' </summary>
    Private Shared Function SqlEscape(sWert As String) As String
        If sWert Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(sWert)
    End Function

End Class
