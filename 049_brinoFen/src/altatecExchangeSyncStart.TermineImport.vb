' Synchronises calendar appointments between Exchange mailboxes, reached through the EWS managed
' API, and the altatec MySQL table terminplaner. Termine_altatecExchangeSyncStarten loads the
' configuration and reads the s_exchange_sync rows with Termine=-1 in Sort order. For each row it
' checks FSchluessel against the mailbox address, builds an ExchangeService and runs two passes
' with the same service and mailbox. TermineNeueInALTATECAnlegenEditDEL applies Exchange deletions
' and new or changed items to terminplaner, and TermineNeueInOLAnlegenEditDEL follows it.
' TermineInAltatecDEL removes one appointment from terminplaner and the spooler by iCal UID, then
' hard-deletes the Exchange item. Option Compare Text makes every = and <> string comparison in
' this file case-insensitive.
Option Compare Text

Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Win32
Imports System.Globalization
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports MySql.Data.MySqlClient

Partial Public Class altatecExchangeSyncStart


#Region "Termine"

    ''' <param name="bConsoleJN">Console true/false</param>
    ''' <param name="sDBNummer">Für andere altatec-DB-Nummern als Standard =1</param>
    Public Shared Sub Termine_altatecExchangeSyncStarten(Optional bConsoleJN As Boolean = True, Optional sDBNummer As String = "")
        ' The console flag goes into the shared gConsoleJN before anything else runs, including
        ' StartLoadKonfig.
        gConsoleJN = bConsoleJN

        ' sDBNummer is passed straight through, with an empty string as its default; on False the
        ' run is reported and ends before any connection is opened.
        If StartLoadKonfig(sDBNummer) = False Then
            Console.WriteLine("StartLoadKonfig (Termine) = False   :-(")
            altatecWriteLine("StartLoadKonfig (Termine) = False   :-(", "", 0, True, "0", "", "", "altatecExchangeSync", True, True, False, "", "", 0)
            Exit Sub
        End If

        altatecWriteLine("altatecExchangeSync 'Termine' wurde gestartet!", "", 0, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)

        ' Both objects are declared outside the Try so the Finally block can hand them to
        ' CloseQuietly even when Open fails.
        Dim gRS1 As New ADODB.Recordset
        Dim mySQL_gConn As New ADODB.Connection
        Try

            mySQL_gConn.Open(mySQL_ConnString)

            ' Only rows with Termine=-1 take part, and ascending Sort fixes the order in which
            ' users are synchronised.
            Dim sSQL As String = "SELECT Nummer, Anwender, TermineInOL_Loeschen, TermineInALTATEC_Loeschen, Emailadresse, PWD, Domain, URL, ExchangeVersion, Trace, TeamMailboxEmailAdress, DefaultCredentials, FSchluessel FROM s_exchange_sync WHERE Termine=-1 Order By Sort;"
            ' A client-side cursor copies the whole result to the client, so the loop walks a
            ' fixed snapshot of the user rows.
            gRS1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            gRS1.Open(sSQL, mySQL_gConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            'Anmerkung: an obiger "MoveNext"-Schleife darf (/kann) nichts verändert werden (Bzw. rutschen dann andere Datensätze nach oben = doppelte Verarbeitung).
            While gRS1.EOF() = False

                'Anwender '

                Dim sEmailAdresse As String = DBNullConverterString(gRS1.Fields("Emailadresse").Value).Trim
                ' A non-blank team mailbox address replaces the user's own address as the value
                ' the key must match; with TeamMailboxEmailAdress empty or only spaces, the
                ' trimmed Emailadresse is used instead.
                Dim sTeamMailboxEmailAdress As String = DBNullConverterString(gRS1.Fields("TeamMailboxEmailAdress").Value).Trim
                Dim sEMail As String = ""

                If sTeamMailboxEmailAdress = "" Then
                    sEMail = sEmailAdresse
                Else
                    sEMail = sTeamMailboxEmailAdress
                End If

                ' A user is synchronised only when Entschlüsseln of FSchluessel, called with 1,
                ' equals sEMail, ignoring case under Option Compare Text; a null FSchluessel
                ' becomes an empty string through the & "" concatenation.
                If Entschlüsseln(gRS1.Fields("FSchluessel").Value & "", 1) = sEMail Then
                    altatecWriteLine(" Authentifizierung '" & gRS1.Fields("Emailadresse").Value & "' OK!", "", 0, False, "0", "", gRS1.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                    ' The stored integer is passed to the ExchangeService constructor as its
                    ' ExchangeVersion value.
                    Dim lExchangeVersion As Integer = gRS1.Fields("ExchangeVersion").Value
                    Dim service As New ExchangeService(lExchangeVersion)

                    Try
                        ' An exception here, or in the URL step below, skips this user. The
                        ' remaining users are still synchronised in this run.
                        service.Credentials = New WebCredentials(NullConverter3(gRS1.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(gRS1.Fields("PWD").Value), 1), NullConverter3(gRS1.Fields("Domain").Value))
                    Catch ex As Exception
                        ' The recordset is advanced here because Continue While jumps past the
                        ' MoveNext at the end of the loop; without it the same row would be read
                        ' again and again.
                        altatecWriteLine("Termine_altatecExchangeSyncStarten(1) | " & getErr(ex), "drot", 15000, True, "0", "", gRS1.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                        gRS1.MoveNext()
                        Continue While
                    End Try

                    ' When DefaultCredentials is True, the service authenticates with the
                    ' credentials of the account running the process.
                    If gRS1.Fields("DefaultCredentials").Value = True Then
                        service.UseDefaultCredentials = True
                    End If

                    ' Tracing with all flags is switched on for this user's service only.
                    If gRS1.Fields("Trace").Value = True Then
                        service.TraceEnabled = True
                        service.TraceFlags = TraceFlags.All
                    End If

                    ' An empty or blank URL falls back to Autodiscover on the user's own
                    ' Emailadresse, with RedirectionUrlValidationCallback deciding which redirects
                    ' to follow; otherwise the stored URL becomes the endpoint directly.
                    Try
                        If DBNullConverterString(gRS1.Fields("URL").Value).Trim = "" Then
                            service.AutodiscoverUrl(gRS1.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                        Else
                            service.Url = New Uri(gRS1.Fields("URL").Value)
                        End If
                    Catch ex As Exception
                        altatecWriteLine("Termine_altatecExchangeSyncStarten(2) | " & getErr(ex), "drot", 15000, True, "0", "", gRS1.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                        gRS1.MoveNext()
                        Continue While
                    End Try

                    ' This is the mailbox address both passes receive. A non-blank team address is
                    ' kept untrimmed, unlike sEMail above, and a blank one falls back to
                    ' Emailadresse through NullConverter3.
                    sTeamMailboxEmailAdress = DBNullConverterString(gRS1.Fields("TeamMailboxEmailAdress").Value)
                    If sTeamMailboxEmailAdress.Trim = "" Then
                        sTeamMailboxEmailAdress = NullConverter3(gRS1.Fields("Emailadresse").Value)
                    End If

                    altatecWriteLine(" Anwender: " & gRS1.Fields("Anwender").Value & ", Emailadresse: " & gRS1.Fields("Emailadresse").Value, "gelb", 100, False, "0", "", gRS1.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)

                    ' The altatec pass runs before the Outlook pass for each user, so deletions
                    ' and changes from Exchange reach terminplaner first; errors inside it are
                    ' caught there, so the second call still runs.
                    TermineNeueInALTATECAnlegenEditDEL(gRS1.Fields("Anwender").Value,
                                                    service,
                                                    sTeamMailboxEmailAdress,
                                                    gRS1.Fields("TermineInALTATEC_Loeschen").Value)
                    TermineNeueInOLAnlegenEditDEL(gRS1.Fields("Anwender").Value,
                                                  service,
                                                  lExchangeVersion,
                                                  sTeamMailboxEmailAdress,
                                                  gRS1.Fields("TermineInOL_Loeschen").Value)

                Else
                    altatecWriteLine(" Authentifizierung '" & gRS1.Fields("Emailadresse").Value & "' Nicht OK!", "drot", 1000, True, "0", "", gRS1.Fields("Anwender").Value, "altatecExchangeSync", False, True, False, "", "", 0)
                End If
                ' DoEvents lets the Windows Forms message loop process pending messages between
                ' users during a long run.
                System.Windows.Forms.Application.DoEvents()

                gRS1.MoveNext()
            End While
            ' Both objects are closed here on success, and the Finally block still calls
            ' CloseQuietly afterwards.
            gRS1.Close()
            mySQL_gConn.Close()

        Catch ex As Exception
            ' An error outside the per-user Try blocks, such as in opening the connection or the
            ' query, ends the whole run, and users not yet reached are skipped.
            altatecWriteLine("Termine_altatecExchangeSyncStarten(3) | " & getErr(ex), "drot", 15000, True, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)
        Finally
            CloseQuietly(gRS1, mySQL_gConn)
        End Try

        ' This line comes after the Finally block, so it is logged after a complete run and after
        ' an error caught above, but not after a failed StartLoadKonfig.
        altatecWriteLine("altatecExchangeSync 'Termine' wird beendet!", "", 200, False, "0", "", "", "altatecExchangeSync", False, True, False, "", "", 0)
    End Sub

    ''' <summary>
    ''' When bLoeschen is set, first removes from altatec every appointment found in the mailbox's
    ''' Deleted Items. It then imports new and changed calendar items. An error in the delete phase
    ''' ends the method before any import.
    ''' </summary>
    Public Shared Sub TermineNeueInALTATECAnlegenEditDEL(sAnwender As String, service As ExchangeService, sTeamMailboxEmailAdress As String, bLoeschen As Boolean)

        ' bLoeschen comes from TermineInALTATEC_Loeschen; when it is False, Deleted Items is not
        ' read and the method goes straight to the import.
        If bLoeschen = True Then

            Try

                ' A FolderId built with the mailbox address targets that mailbox's Deleted Items,
                ' which can be a team mailbox rather than the credentials' own.
                Dim folderId As FolderId = New FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.DeletedItems, sTeamMailboxEmailAdress)
                ' One page of at most 5000 items is requested; no further pages are fetched.
                Dim view As ItemView = New ItemView(5000)

                Dim results As FindItemsResults(Of Item) = Nothing

                results = service.FindItems(folderId, view)

                Dim j = 0
                ' With zero results iCount is -1 and the loop body never runs.
                Dim iCount As Integer = (results.Count - 1)
                For j = 0 To iCount

                    ' Only items whose ItemClass equals IPM.Appointment, ignoring case, are
                    ' removed; longer classes such as IPM.Appointment followed by a suffix do not
                    ' match and are left alone.
                    If results.Items(j).ItemClass = "IPM.Appointment" Then

                        altatecWriteLine(" Termin in altatec löschen, Betreff: " & CType(results.Items(j), Microsoft.Exchange.WebServices.Data.Item).Subject, "dunkelgelb", 0, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                        ' The iCal UID is the key TermineInAltatecDEL uses to find the
                        ' terminplaner row and the spooler rows.
                        Dim sICalUid As String = CType(results.Items(j), Microsoft.Exchange.WebServices.Data.Appointment).ICalUid
                        Dim sOLID As String = CType(results.Items(j), Microsoft.Exchange.WebServices.Data.Item).Id.UniqueId
                        ' TermineInAltatecDEL catches its own errors, so one failed item does not
                        ' stop the loop over the rest.
                        TermineInAltatecDEL(results.Items(j), sICalUid, sOLID, sAnwender)

                    End If

                Next
            Catch ex As Exception
                ' A failure in FindItems or in a cast ends the whole method, so the import below
                ' is skipped for this user.
                altatecWriteLine("TermineNeueInALTATECAnlegenEditDEL(1) | " & getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                Exit Sub
            End Try
        End If

        Dim gRS1 As New ADODB.Recordset
        Dim mySQL_gConn As New ADODB.Connection
        Try

            Dim sSQL As String = ""

            ' The import reads the mailbox's Calendar folder, again as a single page of up to 5000
            ' items.
            Dim folderId As FolderId = New FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Calendar, sTeamMailboxEmailAdress)
            Dim view As ItemView = New ItemView(5000)
            Dim results As FindItemsResults(Of Item) = Nothing
            results = service.FindItems(folderId, view)
            altatecWriteLine(" Anzahl OL-Termine: " & results.Count, "", 100, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

            Dim i = 0
            Dim iCount As Integer = (results.Count - 1)
            For i = 0 To iCount
                ' Start, End, Location and ICalUid come from the FindItems result; an item that is
                ' not an Appointment throws on the cast and ends the pass through the outer Catch.
                Dim dStartZeit As DateTime = CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Appointment).Start
                Dim dEndZeit As DateTime = CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Appointment).End
                Dim sOrt As String = CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Appointment).Location
                Dim sICalUid As String = CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Appointment).ICalUid


                ' An item with a blank UniqueId cannot be matched by OLID, so it is only logged.
                If CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Id.UniqueId.Trim <> "" Then

                    Dim flagNeuanlage As Boolean = False

                    ' The connection is opened and closed once per item, so every lookup starts
                    ' with both objects closed.
                    mySQL_gConn.Open(mySQL_ConnString)

                    ' The first match uses the Exchange UniqueId stored in OLID, and binary makes
                    ' MySQL compare it byte for byte. Backslashes and single quotes are doubled so
                    ' the id fits inside the quoted literal.
                    sSQL = "Select Nummer, TID from terminplaner Where OLID= binary '" & Replace(Replace(CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Id.UniqueId, "\", "\\"), "'", "''") & "';"
                    gRS1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    gRS1.Open(sSQL, mySQL_gConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    ' RecordCount is populated here because the cursor is client-side.
                    If gRS1.RecordCount <> 0 Then

                        flagNeuanlage = False

                        ' MoveLast followed by MoveFirst leaves the recordset on its first row,
                        ' ready for the count check and the field reads below.
                        gRS1.MoveLast()
                        gRS1.MoveFirst()

                        ' An update needs exactly one matching record; two or more are only logged
                        ' and the item is skipped.
                        If gRS1.RecordCount = 1 Then

                            'Record bearbeiten - oder doch nicht?

                            If gRS1.Fields("TID").Value <> CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Id.ChangeKey Then
                                'Record bearbeiten
                                altatecWriteLine(" Termin in altatec aktualisieren, Betreff: " & results.Items(i).Subject, "blau", 0, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                                ' TID is compared with the current ChangeKey, and only when they
                                ' differ is the item reloaded and updated. Load fetches the full
                                ' property set, including Body, which FindItems does not return.
                                CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Load()
                                ' Action U with the matched Nummer updates that record; the
                                ' current UniqueId and ChangeKey go along with the appointment
                                ' data, and the received and sent times are converted to strings.
                                TermineTerminInALTATECAnlegenEdit("U", gRS1.Fields("Nummer").Value, sAnwender, dStartZeit, dEndZeit,
                                                               results.Items(i).DateTimeCreated, CType(results.Items(i).DateTimeReceived, String), CType(results.Items(i).DateTimeSent, String),
                                                               CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).UniqueId,
                                                               CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).ChangeKey,
                                                               CType(results.Items(i).Importance, String),
                                                               results.Items(i).IsNew, results.Items(i).IsReminderSet, results.Items(i).LastModifiedTime,
                                                               results.Items(i).ReminderMinutesBeforeStart, results.Items(i).Subject, results.Items(i).Body,
                                                               sOrt, (CType(results.Items(i).Sensitivity, String)), sICalUid)
                            End If

                        Else
                            altatecWriteLine("TermineNeueInALTATECAnlegenEditDEL(5) | Termin mehrfach vorhanden (1)!  gRS1.RecordCount = " & gRS1.RecordCount, "drot", 1000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                        End If
                    Else
                        ' No record carries this UniqueId, so a second search by content follows
                        ' below.
                        flagNeuanlage = True
                    End If
                    gRS1.Close()
                    mySQL_gConn.Close()

                    If flagNeuanlage = True Then
                        'Neuanlage : mit Anwender, Startdatum und Enddatum suchen
                        sSQL = "select Nummer, TID from terminplaner where "
                        ' The fallback matches exact start, end, Anwender and subject, with dates
                        ' formatted yyyy-MM-dd HH:mm:ss on a 24-hour clock, so 9:05 becomes
                        ' 09:05:00; Anwender and subject are escaped like the id.
                        sSQL = sSQL & "DatumUhrzeitVon='" & Format(dStartZeit, "yyyy-MM-dd HH:mm:ss") & "' and "
                        sSQL = sSQL & "DatumUhrzeitBis='" & Format(dEndZeit, "yyyy-MM-dd HH:mm:ss") & "' and "
                        sSQL = sSQL & "Anwender='" & Replace(Replace(sAnwender, "\", "\\"), "'", "''") & "' and "
                        sSQL = sSQL & "Betreff='" & Replace(Replace(results.Items(i).Subject, "\", "\\"), "'", "''") & "';"

                        mySQL_gConn.Open(mySQL_ConnString)

                        gRS1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        gRS1.Open(sSQL, mySQL_gConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                        ' A content match is handled like an OLID match: one record is updated
                        ' only when its TID differs from the ChangeKey, and several records are
                        ' only logged.
                        If gRS1.RecordCount <> 0 Then

                            gRS1.MoveLast()
                            gRS1.MoveFirst()

                            If gRS1.RecordCount = 1 Then

                                'Record bearbeiten - oder doch nicht?

                                If gRS1.Fields("TID").Value <> CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).ChangeKey Then
                                    'Record bearbeiten
                                    altatecWriteLine(" Termin in altatec aktualisieren, Betreff: " & results.Items(i).Subject, "blau", 0, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                                    CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Load()
                                    TermineTerminInALTATECAnlegenEdit("U", gRS1.Fields("Nummer").Value, sAnwender, dStartZeit, dEndZeit,
                                                                  results.Items(i).DateTimeCreated, CType(results.Items(i).DateTimeReceived, String), CType(results.Items(i).DateTimeSent, String),
                                                                  CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).UniqueId,
                                                                  CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).ChangeKey,
                                                                  CType(results.Items(i).Importance, String),
                                                                  results.Items(i).IsNew, results.Items(i).IsReminderSet, results.Items(i).LastModifiedTime,
                                                                  results.Items(i).ReminderMinutesBeforeStart, results.Items(i).Subject, results.Items(i).Body,
                                                                  sOrt, (CType(results.Items(i).Sensitivity, String)), sICalUid)
                                End If

                            Else
                                altatecWriteLine("TermineNeueInALTATECAnlegenEditDEL(5) | Termin mehrfach vorhanden (2)! gRS1.RecordCount = " & gRS1.RecordCount, "drot", 1000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                            End If

                        Else

                            ' Neither the OLID search nor the content search found a record, so
                            ' the item is new to altatec.
                            altatecWriteLine(" Termin in altatec anlegen, Betreff: " & results.Items(i).Subject, "grau", 0, False, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                            ' Load must come before the insert because Body and the other full
                            ' properties are read from the item in the call below.
                            CType(results.Items(i), Microsoft.Exchange.WebServices.Data.Item).Load()
                            ' Action "I" with number 0 creates a new altatec record.
                            TermineTerminInALTATECAnlegenEdit("I", 0, sAnwender, dStartZeit, dEndZeit,
                                                          results.Items(i).DateTimeCreated, CType(results.Items(i).DateTimeReceived, String), CType(results.Items(i).DateTimeSent, String),
                                                          CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).UniqueId,
                                                          CType(results.Items(i).Id, Microsoft.Exchange.WebServices.Data.ServiceId).ChangeKey,
                                                          CType(results.Items(i).Importance, String),
                                                          results.Items(i).IsNew, results.Items(i).IsReminderSet, results.Items(i).LastModifiedTime,
                                                          results.Items(i).ReminderMinutesBeforeStart, results.Items(i).Subject, results.Items(i).Body,
                                                          sOrt, (CType(results.Items(i).Sensitivity, String)), sICalUid)

                        End If
                        ' This close covers only the fallback path; when flagNeuanlage is False
                        ' both objects were already closed above, so each iteration ends with them
                        ' closed.
                        gRS1.Close()
                        mySQL_gConn.Close()

                    End If

                Else
                    altatecWriteLine("TermineNeueInALTATECAnlegenEditDEL(4) | Termin.Items(X).Id.UniqueId.Trim ist leer", "drot", 1000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                End If

            Next

        Catch ex As Exception
            ' Any error, including a failed cast or Load, stops this pass for the user, and the
            ' remaining calendar items are not processed.
            altatecWriteLine("TermineNeueInALTATECAnlegenEditDEL(3) | " & getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
            ' CloseQuietly is needed only here because on the normal path the loop closes both
            ' objects itself.
            CloseQuietly(gRS1, mySQL_gConn)
            Exit Sub
        End Try

    End Sub

    Public Shared Sub TermineInAltatecDEL(Item As Microsoft.Exchange.WebServices.Data.Item, sICalUid As String, sOLID As String, sAnwender As String)

        Try
            ' The UID is escaped once and reused in all four statements, where binary forces an
            ' exact byte-wise match.
            Dim sICalUidSQL As String = Replace(Replace(sICalUid, "\", "\\"), "'", "''")
            SQLExecute("Delete from terminplaner Where EntryID= binary '" & sICalUidSQL & "';", "", False)
            SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sICalUidSQL & "' And Aktion='D' And Modul='TP';", "", False)
            SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sICalUidSQL & "' And Aktion='U' And Modul='TP';", "", False)
            SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sICalUidSQL & "' And Aktion='I' And Modul='TP';", "", False)

            ' HardDelete removes the item permanently, so the next scan of Deleted Items no longer
            ' finds it. Because it runs last, a database statement that throws leaves the item in
            ' place and it is found again on the next run.
            Item.Delete(DeleteMode.HardDelete)

        Catch ex As Exception
            ' Errors are only logged, and the caller's loop carries on with the next deleted item.
            altatecWriteLine("TermineInAltatecDEL | " & getErr(ex), "drot", 15000, True, "0", "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
            Exit Sub
        End Try

    End Sub


#End Region ' Termine

End Class
