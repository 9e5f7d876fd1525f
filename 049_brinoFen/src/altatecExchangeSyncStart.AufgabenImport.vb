' Mirrors the task items of a team mailbox in Exchange into the wiedervorlage table over Exchange
' Web Services. AufgabenNeueInALTATECAnlegenEditDEL makes two passes. The first takes task items
' found in Deleted Items and hands each to AufgabenInAltatecDEL, which marks the matching rows
' done, clears their spooler entries and hard-deletes the item. The second looks up each item of
' the Tasks folder by its UniqueId in the OLID column and calls
' AufgabenAufgabeInALTATECAnlegenEdit with "U" when a row exists whose AID differs from the
' current ChangeKey, or with "I" when no row exists. Both paths finish by deleting the matching
' 'I' and 'U' rows of Modul 'WV' from s_exchange_sync_spooler. Option Compare Text makes every =
' and <> string comparison in this file case-insensitive, including Select Case.
Option Compare Text

Imports Microsoft.Exchange.WebServices.Data
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json

Imports adodb
Imports System.Data.SqlClient

Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' The two passes sit in separate Try blocks, and the first one's Catch exits the method, so a
    ''' failure while reading Deleted Items also skips the Tasks import. Any exception inside the
    ''' second loop ends processing of all remaining tasks for this run.
    ''' </summary>
    Public Shared Sub AufgabenNeueInALTATECAnlegenEditDEL(sAnwender As String,
                                                       service As Microsoft.Exchange.WebServices.Data.ExchangeService,
                                                       sTeamMailboxEmailAdress As String)
        Try
            ' In Outlook gelöschte Aufgaben (Ordner "Gelöschte Elemente") der Mailbox in altatec als erledigt setzen
            Dim targetFolderId As New FolderId(WellKnownFolderName.DeletedItems, sTeamMailboxEmailAdress)
            ' FindItems is called once with a page size of 5000 and MoreAvailable is never
            ' checked, so only the first 5000 items of the folder are visited in a run.
            Dim view As New ItemView(5000)

            Dim results As Microsoft.Exchange.WebServices.Data.FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = Nothing
            results = service.FindItems(targetFolderId, view)

            Dim i As Integer = 0
            For i = 0 To results.Count - 1
                ' Only items whose ItemClass is exactly IPM.Task are handled. Mails and
                ' appointments lying in Deleted Items are left untouched.
                If results.Items(i).ItemClass = "IPM.Task" Then
                    altatecClass.altatecWriteLine(" Wiedervorlage in altatec löschen (Erledigt setzen), Betreff: " & results.Items(i).Subject, "dunkelgelb", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
                    ' The ChangeKey and UniqueId are read here, before the call, because
                    ' AufgabenInAltatecDEL ends by hard-deleting the item itself.
                    Dim sChangeKeyId As String = results.Items(i).Id.ChangeKey.ToString
                    Dim sOLID As String = results.Items(i).Id.UniqueId
                    AufgabenInAltatecDEL(results.Items(i), sChangeKeyId, sOLID, sAnwender)
                End If
            Next
        Catch ex As Exception
            ' Because of Exit Sub, the Tasks-folder import below does not run after an error in
            ' this pass.
            altatecClass.altatecWriteLine("AufgabenNeueInALTATECAnlegenEditDEL(3) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
            Exit Sub
        End Try


        Try
            ' A single recordset and connection are reused: each loop iteration opens them and
            ' closes them again at its end.
            Dim rs_aufgVor As New ADODB.Recordset
            Dim cnAufgVor As New ADODB.Connection
            Dim strSQL_aufgVor As String = ""

            Dim targetFolderId As New FolderId(WellKnownFolderName.Tasks, sTeamMailboxEmailAdress)
            Dim view As New ItemView(5000)
            Dim results As Microsoft.Exchange.WebServices.Data.FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = Nothing

            results = service.FindItems(targetFolderId, view)
            altatecClass.altatecWriteLine(" Anzahl OL-Aufgaben: " & results.Count, "", 100, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

            Dim iAufg As Integer = 0

            For iAufg = 0 To results.Count - 1

                Dim sBetreff As String = results.Items(iAufg).Subject
                ' Each item of the Tasks folder is treated as a Task. DirectCast throws for any
                ' other item type, which lands in the outer Catch and stops the loop.
                Dim iStatus As Integer = DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).Status

                ' Defaults for the reminder date, reminder time and due date are today and 08:00,
                ' in the dd.MM.yyyy text form the update path later compares as strings.
                Dim sDatumFrom As String = Format(CDate(Now), "dd.MM.yyyy")
                Dim sUhrzeitFrom As String = "08:00"
                Dim sDatumTo As String = Format(CDate(Now), "dd.MM.yyyy")

                ' Startdatum
                Try
                    sDatumFrom = Format(DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).StartDate, "dd.MM.yyyy")
                    sUhrzeitFrom = "08:00"
                Catch ex As Exception
                    sDatumFrom = Format(CDate(Now), "dd.MM.yyyy")
                    sUhrzeitFrom = "08:00"
                End Try
                ' Erinnern am:
                Try
                    ' The reminder (ReminderDueBy) supplies both the date and the HH:mm time; a
                    ' reminder at 9:30 gives sUhrzeitFrom "09:30". If CDate fails, both fall back
                    ' to today at 08:00, so this block always decides the final sDatumFrom.
                    sDatumFrom = Format(CDate(DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).ReminderDueBy), "dd.MM.yyyy")
                    sUhrzeitFrom = Format(CDate(DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).ReminderDueBy), "HH:mm")
                Catch ex As Exception
                    sDatumFrom = Format(CDate(Now), "dd.MM.yyyy")
                    sUhrzeitFrom = "08:00"
                End Try

                ' A result that does not parse as a date resets both date and time to today at
                ' 08:00. The colon puts both assignments under the single-line If.
                If IsDate(sDatumFrom) = False Then sDatumFrom = Format(CDate(Now), "dd.MM.yyyy") : sUhrzeitFrom = "08:00"


                ' fällig bis:
                Try
                    ' A due date that cannot be formatted falls back to today, and the IsDate
                    ' check below applies the same fallback to an unparseable result.
                    sDatumTo = Format(DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).DueDate, "dd.MM.yyyy")
                Catch ex As Exception
                    sDatumTo = Format(CDate(Now), "dd.MM.yyyy")
                End Try
                If IsDate(sDatumTo) = False Then sDatumTo = Format(CDate(Now), "dd.MM.yyyy")



                ' The sender and the recipient of the follow-up are both the user running the
                ' sync.
                Dim sVonAnwender As String = sAnwender
                Dim sAnAnwender As String = sAnwender
                ' This holds the item's UniqueId, the same value stored as OLID. The insert path
                ' saves it as EntryID, which AufgabenInAltatecDEL later matches against.
                Dim sICalUid As String = DirectCast(results.Items(iAufg), Microsoft.Exchange.WebServices.Data.Task).Id.UniqueId

                Call cnAufgVor.Open(altatecClass.mySQL_ConnString)

                ' The MySQL binary keyword makes the OLID match byte-exact, independent of the
                ' column's collation.
                strSQL_aufgVor = "Select Nummer, AID from wiedervorlage Where OLID= binary '" & results.Items(iAufg).Id.UniqueId & "';"

                ' A client-side cursor makes RecordCount hold the real row count, so the existence
                ' check below works.
                rs_aufgVor.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                rs_aufgVor.Open(strSQL_aufgVor, cnAufgVor, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                ' When a row exists, it is only touched if its stored AID differs from the item's
                ' current ChangeKey. Items that have not changed since the last sync are skipped
                ' without loading their body.
                If rs_aufgVor.RecordCount <> 0 Then

                    If rs_aufgVor.Fields("AID").Value <> results.Items(iAufg).Id.ChangeKey Then
                        altatecClass.altatecWriteLine(" Wiedervorlage in altatec aktualisieren, Betreff: " & sBetreff, "blau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                        ' Load fetches the full property set, including Body, which FindItems does
                        ' not return.
                        results.Items(iAufg).Load()

                        ' Importance is passed to a String parameter and arrives as its numeric
                        ' text: Low "0", Normal "1", High "2". These are the values the Select
                        ' Case blocks in the called method expect.
                        Call AufgabenAufgabeInALTATECAnlegenEdit("U", rs_aufgVor.Fields("Nummer").Value, sVonAnwender, sAnAnwender, sDatumFrom, sUhrzeitFrom, sDatumTo, results.Items(iAufg).DateTimeCreated, results.Items(iAufg).Id.UniqueId, results.Items(iAufg).Id.ChangeKey, results.Items(iAufg).Importance, sBetreff, results.Items(iAufg).Body, sICalUid, iStatus)
                    End If

                Else

                    altatecClass.altatecWriteLine(" Wiedervorlage in altatec anlegen, Betreff: " & sBetreff, "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)

                    results.Items(iAufg).Load()
                    ' Insert path: 0 is passed as the primary number because the row does not
                    ' exist yet.
                    Call AufgabenAufgabeInALTATECAnlegenEdit("I", 0, sVonAnwender, sAnAnwender, sDatumFrom, sUhrzeitFrom, sDatumTo, results.Items(iAufg).DateTimeCreated, results.Items(iAufg).Id.UniqueId, results.Items(iAufg).Id.ChangeKey, results.Items(iAufg).Importance, sBetreff, results.Items(iAufg).Body, sICalUid, iStatus)

                End If
                ' Closing both objects at the end of every iteration lets the next task reopen
                ' them.
                rs_aufgVor.Close()
                cnAufgVor.Close()
            Next

        Catch ex As Exception
            altatecClass.altatecWriteLine("AufgabenNeueInALTATECAnlegenEditDEL(3) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try

    End Sub



    ''' <summary>
    ''' Marks the follow-up rows of a task deleted in Exchange as done, clears its queued spooler
    ''' work, and then hard-deletes the item. Deleting it permanently keeps the next run from
    ''' finding it in Deleted Items again. If any step throws, the later steps, including the
    ''' delete, are skipped, so the item is picked up again next run.
    ''' </summary>
    Public Shared Sub AufgabenInAltatecDEL(Item As Microsoft.Exchange.WebServices.Data.Item,
                                 sChangeKeyId As String,
                                 sOLID As String,
                                 sAnwender As String)

        ' Wiedervorlage in ALTATEC als erledigt setzen, wenn die Aufgabe in Outlook gelöscht wurde
        Try
            ' The UniqueId is matched against EntryID because the insert path stores it there. The
            ' second update also catches rows whose AID still equals the item's last ChangeKey. -1
            ' is the done value.
            altatecClass.SQLExecute("UPDATE wiedervorlage SET erledigt=-1 WHERE EntryID= binary '" & sOLID & "';", "", False)
            altatecClass.SQLExecute("UPDATE wiedervorlage SET erledigt=-1 WHERE AID= binary '" & sChangeKeyId & "';", "", False)

            ' Queued delete, insert and update entries for this item are all removed, so no
            ' spooler work remains for a task that no longer exists.
            altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sOLID & "'" &
                                        " And Aktion='D' And Modul='WV';", "", False)
            altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sOLID & "'" &
                                        " And Aktion='I' And Modul='WV';", "", False)
            altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sOLID & "'" &
                                        " And Aktion='U' And Modul='WV';", "", False)

            Item.Delete(DeleteMode.HardDelete)
        Catch ex As Exception
            altatecClass.altatecWriteLine("AufgabenInAltatecDEL | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try

    End Sub



    ''' <summary>
    ''' sAktion "U" compares the stored row with the Exchange values and rewrites it only if
    ''' something differs. "I" fills the shared altatecSET_WV.Instance and calls RunSaveWV. Any
    ''' other action only normalises the body. Dates arrive as dd.MM.yyyy text and times as HH:mm
    ''' text.
    ''' </summary>
    Public Shared Sub AufgabenAufgabeInALTATECAnlegenEdit(sAktion As String,
                                                       lAufgabePrimaryNummer As Long,
                                                       sVonAnwender As String,
                                                       sAnAnwender As String,
                                                       sDatum As String,
                                                       sUhrzeit As String,
                                                       sFaelligBis As String,
                                                       dDateTimeCreated As Date,
                                                       sId As String,
                                                       sIdChangeKey As String,
                                                       sImportance As String,
                                                       sSubject As String,
                                                       sBody As String,
                                                       sICalUid As String,
                                                       iStatus As Integer)
        Try

            ' Wiedervorlage in ALTATEC anlegen
            ' --------------------------------------------------------------
            If sBody = Nothing Then sBody = ""
            ' A null body was replaced with an empty string above, so this check cannot throw.
            ' Contains is case-sensitive, hence ToLower. Converting HTML to text keeps the
            ' comparison with the stored TextM and the stored value in the same form.
            If sBody.ToLower.Contains("<html") Then
                sBody = altatecClass.HTMLToText(sBody)
            End If


            If sAktion = "U" Then
                ' Gibt es schon einen Eintrag in sql? Falls ja, prüfen, ob sich Felder geändert haben
                Dim rs_aufgVor As New ADODB.Recordset
                Dim cnAufgVor As New ADODB.Connection
                Dim strSQL_aufgVor As String = ""

                Dim bUpdate As Boolean
                bUpdate = False

                Call cnAufgVor.Open(altatecClass.mySQL_ConnString)

                ' The row is read by its primary Nummer, which the caller took from the OLID
                ' lookup.
                strSQL_aufgVor = "Select Nummer, erledigt, TextM, text, FaelligBis, errinnern_am, Ue50, AID from wiedervorlage Where Nummer=" & lAufgabePrimaryNummer & ";"

                rs_aufgVor.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                rs_aufgVor.Open(strSQL_aufgVor, cnAufgVor, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                ' Update SQL-Felder Erledigt, Wvl selber
                If rs_aufgVor.RecordCount <> 0 Then
                    ' An update is needed when the done state disagrees in either direction:
                    ' completed in Exchange but open in the table, or the reverse.
                    If iStatus = Microsoft.Exchange.WebServices.Data.TaskStatus.Completed Then
                        ' Status in ALTATEC: NICHT erledigt
                        If altatecClass.NullConverter3(rs_aufgVor.Fields("erledigt").Value) = False Then
                            bUpdate = True
                        End If

                    Else
                        ' Status in altatec: erledigt, in Outlook aber nicht.
                        If altatecClass.NullConverter3(rs_aufgVor.Fields("erledigt").Value) = True Then
                            bUpdate = True
                        End If
                    End If

                    ' Every differing field sets bUpdate, and one difference is enough for the row
                    ' to be rewritten.
                    If altatecClass.NullConverter3(rs_aufgVor.Fields("AID").Value) <> sIdChangeKey Then bUpdate = True
                    ' Die beiden Felder sind unterschiedlich, wenn der Nutzer Start- und Endzeit nacheinander in Outlook (online) ändert
                    If altatecClass.NullConverter3(rs_aufgVor.Fields("TextM").Value.ToString.Replace("/n", "")) _
                        <> sBody.ToString.Replace("/n", "") Then bUpdate = True
                    If altatecClass.NullConverter3(rs_aufgVor.Fields("text").Value) <> sSubject Then bUpdate = True
                    If altatecClass.NullConverter3(rs_aufgVor.Fields("FaelligBis").Value) <> sFaelligBis Then bUpdate = True
                    ' The reminder is compared as text in the form date, space, HH:mm:00, so 09:30
                    ' becomes "09:30:00". The stored value must render the same way to count as
                    ' equal.
                    If altatecClass.NullConverter3(rs_aufgVor.Fields("errinnern_am").Value) <> sDatum & " " & sUhrzeit & ":00" Then bUpdate = True

                    ' The Exchange scale is inverted for Ue50: "0" (low) must match 3, "1" must
                    ' match 2, "2" (high) must match 1. Any other importance text leaves the
                    ' priority unchecked.
                    Select Case sImportance
                        Case "0"
                            ' niedrige Priorität (Importance.Low)
                            ' (1=hoch, 3=niedrig, wie im Wiedervorlage-Fenster)
                            If altatecClass.NullConverterZahl3(rs_aufgVor.Fields("Ue50").Value) <> 3 Then bUpdate = True
                        Case "1"
                            ' mittelwertige Priorität
                            If altatecClass.NullConverterZahl3(rs_aufgVor.Fields("Ue50").Value) <> 2 Then bUpdate = True
                        Case "2"
                            ' Hohe Priorität (Importance.High)
                            If altatecClass.NullConverterZahl3(rs_aufgVor.Fields("Ue50").Value) <> 1 Then bUpdate = True
                    End Select
                End If

                rs_aufgVor.Close()
                cnAufgVor.Close()

                ' FIX Wiedervorlage bearbeiten
                '-----------------------------
                If bUpdate = True Then

                    ' Seven field specs, each joined with ChrW(7): a type code, the column name,
                    ' the value, and for "T" entries a trailing number. MakeUpdateString turns
                    ' them into an UPDATE keyed on Nummer.
                    Dim sArray(6) As String
                    If iStatus = Microsoft.Exchange.WebServices.Data.TaskStatus.Completed Then
                        ' -1 is the same done value that AufgabenInAltatecDEL writes.
                        sArray(0) = "J" & ChrW(7) & "erledigt" & ChrW(7) & "-1"
                    Else
                        sArray(0) = "J" & ChrW(7) & "erledigt" & ChrW(7) & "0"
                    End If

                    sArray(1) = "M" & ChrW(7) & "TextM" & ChrW(7) & sBody
                    sArray(2) = "T" & ChrW(7) & "text" & ChrW(7) & sSubject & ChrW(7) & 250
                    sArray(3) = "D" & ChrW(7) & "FaelligBis" & ChrW(7) & sFaelligBis
                    sArray(4) = "DZ" & ChrW(7) & "errinnern_am" & ChrW(7) & sDatum & " " & sUhrzeit & ":00"

                    ' If sImportance is not "0" to "2", sArray(5) stays Nothing and is passed that
                    ' way.
                    Select Case sImportance
                        Case "0"
                            ' niedrige Priorität (Importance.Low)
                            sArray(5) = "L" & ChrW(7) & "Ue50" & ChrW(7) & 3
                        Case "1"
                            ' mittelwertige Priorität
                            sArray(5) = "L" & ChrW(7) & "Ue50" & ChrW(7) & 2
                        Case "2"
                            ' Hohe Priorität (Importance.High)
                            sArray(5) = "L" & ChrW(7) & "Ue50" & ChrW(7) & 1
                    End Select

                    ' Storing the new ChangeKey as AID is what lets the caller skip this task on
                    ' the next run until Exchange changes it again.
                    sArray(6) = "T" & ChrW(7) & "AID" & ChrW(7) & sIdChangeKey & ChrW(7) & 255

                    altatecClass.SQLExecute(altatecClass.MakeUpdateString("wiedervorlage", sArray, "Nummer", lAufgabePrimaryNummer), "", False)
                End If


                ' This cleanup runs even when bUpdate is False, so queued entries are cleared once
                ' the row matches Exchange. Insert entries are keyed by TerminID (the primary
                ' number); update entries are keyed by OutlookID.
                altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE TerminID=" & lAufgabePrimaryNummer &
                                    " And Aktion='I' And Modul='WV';", "", False)

                altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sId & "'" &
                                     " And Aktion='U' And Modul='WV';", "", False)

            End If
            ' Update-Teil Ende

            ' Insert-Teil Anfang
            If sAktion = "I" Then

                ' The done flag and all following values go into fields of the shared instance
                ' that RunSaveWV reads.
                If iStatus = Microsoft.Exchange.WebServices.Data.TaskStatus.Completed Then
                    ' Aufgabe ist in Outlook als erledigt markiert
                    altatecSET_WV.Instance.bErledigtJN = True
                Else
                    ' Aufgabe ist nicht erledigt
                    altatecSET_WV.Instance.bErledigtJN = False
                End If

                ' Date and time are left empty; the reminder carries them as one combined text
                ' value.
                altatecSET_WV.Instance.sDatum = ""
                altatecSET_WV.Instance.sUhrzeit = ""
                altatecSET_WV.Instance.sErinnernAm = (sDatum & " " & sUhrzeit & ":00")
                altatecSET_WV.Instance.sFaelligBis = sFaelligBis
                altatecSET_WV.Instance.sBetreff = sSubject
                altatecSET_WV.Instance.sALTATECNummer = "999999999"  ' Dient als Kennung für "keine Verknüpfung zu anderem ALTATEC-Vorgang"
                altatecSET_WV.Instance.sBemerkung = sBody
                altatecSET_WV.Instance.sAnMitarbeiter = sAnAnwender
                altatecSET_WV.Instance.sVonMitarbeiter = sVonAnwender
                ' The contact number "0" and the empty sASP are fixed defaults, since tasks from
                ' Exchange carry neither.
                altatecSET_WV.Instance.sASPNummer = "0"

                ' An importance outside "0" to "2" assigns no iPrio, so the value left on the
                ' shared instance by an earlier call is saved.
                Select Case sImportance
                    Case "0"
                        ' niedrige Priorität (Importance.Low)
                        altatecSET_WV.Instance.iPrio = 3
                    Case "1"
                        ' mittelwertige Priorität
                        altatecSET_WV.Instance.iPrio = 2
                    Case "2"
                        ' Hohe Priorität (Importance.High)
                        altatecSET_WV.Instance.iPrio = 1
                End Select

                altatecSET_WV.Instance.sASP = ""
                ' OLID receives the UniqueId and AID the ChangeKey, feeding the lookup and the
                ' change check in the caller. EntryID receives the same UniqueId, which the delete
                ' path matches.
                altatecSET_WV.Instance.sOLID = sId
                altatecSET_WV.Instance.sAID = sIdChangeKey
                altatecSET_WV.Instance.sEntryID = sICalUid

                ' This is always 0 here, because the caller only uses "I" for tasks without a row.
                altatecSET_WV.Instance.lAufgabePrimaryNummer = lAufgabePrimaryNummer

                Dim strNewWV As String = ""
                ' RunSaveWV returns the new row's number, which is then concatenated as TerminID
                ' into the spooler cleanup below.
                strNewWV = altatecSET_WV.Instance.RunSaveWV

                ' WV wurde mit Nummer strNewWV angelegt ==> Einträge aus Tabelle s_exchange_sync_spooler löschen
                altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE TerminID=" & strNewWV &
                                           " And Aktion='I' And Modul='WV';", "", False)
                ' Update entries for this item are removed as well, since the freshly inserted row
                ' already reflects its current state.
                altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE OutlookID= binary '" & sId & "'" &
                                        " And Aktion='U' And Modul='WV';", "", False)
            End If

        Catch ex As Exception
            ' Errors are logged under sAnAnwender, which the caller always sets to the running
            ' user.
            altatecClass.altatecWriteLine("AufgabenAufgabeInALTATECAnlegenEdit | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnAnwender, "altatecExchangeSync", False, True, False, "", "", 0)
        End Try

    End Sub

End Class
