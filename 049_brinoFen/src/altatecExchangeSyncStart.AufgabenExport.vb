' Drains the sync queue table s_exchange_sync_spooler for module 'WV' and one user into Exchange
' tasks, in three passes: deletions ('D'), then creations ('I'), then updates ('U'). Each pass
' reads at most 1000 queue rows in Nummer order. Creations and updates first load the matching
' wiedervorlage row, then create or change a Task in the Tasks folder of the mailbox given by
' sTeamMailboxEmailAdress. On success the Exchange ids go back into wiedervorlage and the queue
' row is deleted; errors are logged, not rethrown. Option Compare Text makes every string =, <>
' and Select Case here case-insensitive, including the item-id matches and error-message checks.
Option Compare Text

Imports brinoFen.altatecClass
Imports brinoFen.altatecExchangeSync
Imports brinoFen.altatecExchangeSyncMR
Imports brinoFen.altatecExchangeSyncStart
Imports brinoFen.frmMain
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports brinoFen.Module_Exchange
Imports Microsoft.Exchange
Imports System.Threading
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices
Imports MySql.Data.MySqlClient

Imports ADODB
Imports Renci.SshNet
Imports System.Web


Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' Entry point for one user's task sync, running the three passes in a fixed order. Any failure
    ''' inside one of the called methods is logged there, and only that queue row stays queued. A
    ''' failure in this method's own code skips the rest of the run.
    ''' </summary>
    Public Shared Sub AufgabenNeueInOLAnlegenEditDEL(ByVal sAnwender As String,
                                                   ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService,
                                                   ByVal iExchangeVersion As Integer,
                                                   ByVal sTeamMailboxEmailAdress As String)
        Try
            Dim rs_spooler As New Recordset
            Dim rs As New Recordset

            Dim conn_neu As New Connection
            Dim conn_bestand As New Connection

            ' Doubles backslashes and single quotes so the user name can sit inside a MySQL string
            ' literal, e.g. x'y becomes x''y and a\b becomes a\\b.
            Dim sAnwenderSQL As String = Replace(Replace(sAnwender, "\", "\\"), "'", "''")

            conn_neu.Open(altatecClass.mySQL_ConnString)
            Dim strSQL As String = "SELECT Nummer, OutlookID FROM s_exchange_sync_spooler WHERE Aktion='D' And Modul='WV' And Anwender='" & sAnwenderSQL & "' Order By Nummer LIMIT 1000;"
            ' The client-side cursor reads the whole result up front, so queue rows deleted by the
            ' called methods during the loop do not disturb the iteration.
            rs_spooler.CursorLocation = CursorLocationEnum.adUseClient
            rs_spooler.Open(strSQL, conn_neu, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs_spooler.EOF
                altatecWriteLine(" Wiedervorlage in OL löschen", "dunkelgelb", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
                ' AufgabenInOLDEL deletes the queue row itself once the task is gone, so this loop
                ' does not.
                altatecExchangeSyncStart.AufgabenInOLDEL(service, NullConverter3(rs_spooler.Fields("OutlookID").Value), rs_spooler.Fields("Nummer").Value, sAnwender, sTeamMailboxEmailAdress)
                ' Lets the Windows Forms message loop run between rows so the UI stays responsive
                ' during long runs.
                System.Windows.Forms.Application.DoEvents()
                rs_spooler.MoveNext()
            End While
            ' Both objects are closed before the next pass because they are reused, and ADO
            ' refuses to Open an object that is already open.
            rs_spooler.Close()
            conn_neu.Close()

            '#################################################################           

            conn_neu.Open(altatecClass.mySQL_ConnString)
            ' Creation pass: TerminID holds the Nummer of the wiedervorlage row to export.
            strSQL = "SELECT Nummer, TerminID FROM s_exchange_sync_spooler WHERE Aktion='I' And Modul='WV' And Anwender='" & sAnwenderSQL & "' Order By Nummer LIMIT 1000;"
            rs_spooler.CursorLocation = CursorLocationEnum.adUseClient
            rs_spooler.Open(strSQL, conn_neu, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs_spooler.EOF
                ' The second connection is opened and closed once per queue row, since it must be
                ' closed again before the next iteration's Open.
                conn_bestand.Open(altatecClass.mySQL_ConnString)
                strSQL = "SELECT Nummer, errinnern_am, FaelligBis, text, TextM, an_mitarbeiter, von_mitarbeiter, Ue50, OLID, AID, EntryID, erledigt FROM wiedervorlage Where Nummer=" & rs_spooler.Fields("TerminID").Value & ";"
                rs.CursorLocation = CursorLocationEnum.adUseClient
                rs.Open(strSQL, conn_bestand, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' With a client cursor RecordCount is the real row count, 0 or 1 for this key; VB
                ' turns any nonzero count into True.
                If rs.RecordCount Then
                    altatecWriteLine(" Wiedervorlage in OL anlegen, Betreff: " & NullConverter3(rs.Fields("text").Value), "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
                    ' The callee's sAnwender parameter receives an_mitarbeiter, so its log lines
                    ' carry that value, not the sync user. Ue50 becomes the priority string. The
                    ' erledigt value is converted to Boolean: 0 gives False, any other number
                    ' True. The two dates are passed unconverted, so a null there raises a
                    ' conversion error that lands in the outer Catch and ends the run.
                    altatecExchangeSyncStart.AufgabenAufgabeInOLAnlegenEdit(service,
                                                                         True,
                                                                         NullConverterZahl3(rs_spooler.Fields("Nummer").Value),
                                                                         NullConverterZahl3(rs.Fields("Nummer").Value),
                                                                         NullConverter3(rs.Fields("an_mitarbeiter").Value),
                                                                         NullConverter3(rs.Fields("text").Value),
                                                                         NullConverter3(rs.Fields("TextM").Value),
                                                                         NullConverter3(rs.Fields("EntryID").Value),
                                                                         NullConverter3(rs.Fields("OLID").Value),
                                                                         NullConverter3(rs.Fields("AID").Value),
                                                                         rs.Fields("errinnern_am").Value,
                                                                         rs.Fields("FaelligBis").Value,
                                                                         iExchangeVersion,
                                                                         NullConverterZahl3(rs.Fields("Ue50").Value),
                                                                         NullConverterZahl3(rs.Fields("erledigt").Value),
                                                                         sTeamMailboxEmailAdress)
                Else
                    ' The wiedervorlage row is gone, so the queue entry is dropped; otherwise it
                    ' would be read again on every run.
                    strSQL = "DELETE FROM s_exchange_sync_spooler WHERE Nummer=" & rs_spooler.Fields("Nummer").Value & ";"
                    altatecClass.SQLExecute(strSQL, "", False)
                End If
                rs.Close()
                conn_bestand.Close()
                System.Windows.Forms.Application.DoEvents()
                rs_spooler.MoveNext()
            End While
            rs_spooler.Close()
            conn_neu.Close()

            '#################################################################

            conn_neu.Open(altatecClass.mySQL_ConnString)
            ' Update pass: same per-row pattern as creation, but the callee looks up the existing
            ' task by the stored OLID instead of creating one.
            strSQL = "SELECT Nummer, TerminID FROM s_exchange_sync_spooler WHERE Aktion='U' And Modul='WV' And Anwender='" & sAnwenderSQL & "' Order By Nummer LIMIT 1000;"
            rs_spooler.CursorLocation = CursorLocationEnum.adUseClient
            rs_spooler.Open(strSQL, conn_neu, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs_spooler.EOF
                conn_bestand.Open(altatecClass.mySQL_ConnString)
                strSQL = "SELECT Nummer, errinnern_am, FaelligBis, text, TextM, an_mitarbeiter, von_mitarbeiter, Ue50, OLID, AID, EntryID, erledigt FROM wiedervorlage Where Nummer=" & rs_spooler.Fields("TerminID").Value & ";"
                rs.CursorLocation = CursorLocationEnum.adUseClient
                rs.Open(strSQL, conn_bestand, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.RecordCount Then
                    altatecWriteLine(" Wiedervorlage in OL aktualisieren, Betreff: " & NullConverter3(rs.Fields("text").Value), "blau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
                    altatecExchangeSyncStart.AufgabenAufgabeInOLAnlegenEdit(service, False, NullConverterZahl3(rs_spooler.Fields("Nummer").Value),
                                                                         NullConverterZahl3(rs.Fields("Nummer").Value),
                                                                         NullConverter3(rs.Fields("an_mitarbeiter").Value),
                                                                         NullConverter3(rs.Fields("text").Value),
                                                                         NullConverter3(rs.Fields("TextM").Value),
                                                                         NullConverter3(rs.Fields("EntryID").Value),
                                                                         NullConverter3(rs.Fields("OLID").Value),
                                                                         NullConverter3(rs.Fields("AID").Value),
                                                                         rs.Fields("errinnern_am").Value,
                                                                         rs.Fields("FaelligBis").Value,
                                                                         iExchangeVersion,
                                                                         NullConverterZahl3(rs.Fields("Ue50").Value),
                                                                         NullConverterZahl3(rs.Fields("erledigt").Value),
                                                                         sTeamMailboxEmailAdress)
                Else
                    strSQL = "DELETE FROM s_exchange_sync_spooler WHERE Nummer=" & rs_spooler.Fields("Nummer").Value & ";"
                    altatecClass.SQLExecute(strSQL, "", False)
                End If
                rs.Close()
                conn_bestand.Close()
                System.Windows.Forms.Application.DoEvents()
                rs_spooler.MoveNext()
            End While
            rs_spooler.Close()
            conn_neu.Close()
        Catch ex As Exception
            ' Ends the whole run. Queue rows not yet handled in this or later passes stay in the
            ' table for the next run.
            altatecClass.altatecWriteLine("AufgabenNeueInOLAnlegenEditDEL | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
        End Try
    End Sub
    ''' <summary>
    ''' Pages through the Tasks folder of the given mailbox and deletes every item whose UniqueId
    ''' equals sOLID. It then removes the queue row sSpoolerNummer, both on success and when
    ''' Exchange reports the item as not found.
    ''' </summary>
    Public Shared Sub AufgabenInOLDEL(ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService,
                                    ByVal sOLID As String,
                                    ByVal sSpoolerNummer As String,
                                    ByVal sAnwender As String,
                                    ByVal sTeamMailboxEmailAdress As String)
        Try
            ' A FolderId built from a well-known folder name plus a mailbox address targets that
            ' mailbox's Tasks folder, not the signed-in account's.
            Dim fFolder As New Microsoft.Exchange.WebServices.Data.FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Tasks, sTeamMailboxEmailAdress)
            ' Pages of up to 5000 items; with 12000 tasks the loop calls FindItems at offsets 0,
            ' 5000 and 10000.
            Dim iview As New Microsoft.Exchange.WebServices.Data.ItemView(5000)
            Dim foundItems As FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = Nothing
            Dim Counter As Long = 0
            Do
                foundItems = service.FindItems(fFolder, iview)
                For Counter = 0 To foundItems.Count - 1
                    ' Under Option Compare Text this id comparison ignores case. Scanning
                    ' continues after a match, so every matching item in the folder is deleted.
                    If foundItems.Items(Counter).Id.UniqueId = sOLID Then
                        ' Moves the task to the mailbox's Deleted Items folder rather than
                        ' removing it permanently.
                        foundItems.Items(Counter).Delete(Microsoft.Exchange.WebServices.Data.DeleteMode.MoveToDeletedItems)
                    End If
                Next
                ' Advances the view by the number of items this page returned; the loop ends once
                ' the server reports no more items.
                iview.Offset += foundItems.Items.Count
            Loop While foundItems.MoreAvailable
        Catch ex As Exception
            ' A not-found error counts as already deleted, so control falls through and the queue
            ' row is removed. Any other error is logged, and the early exit keeps the queue row
            ' for a retry. The check compares the server's message text.
            If ex.Message <> "The specified object was not found in the store." Then
                altatecClass.altatecWriteLine("AufgabenInOLDEL | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
                Exit Sub
            End If
        End Try
        Try
            ' Reached only when the search-and-delete step succeeded or hit the not-found case
            ' above.
            altatecClass.SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" + sSpoolerNummer + ";", "", False)
        Catch ex As Exception
            altatecClass.altatecWriteLine("AufgabenInOLDEL | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
        End Try
    End Sub
    ''' <summary>
    ''' Creates a task (bAddNewJN True) or updates the task whose UniqueId is sOLID, in the Tasks
    ''' folder of sTeamMailboxEmailAdress. Afterwards it deletes queue row sSpoolerNummer. Any error
    ''' before that point exits early, so the row stays queued. In the update branch an unmatched
    ''' sOLID changes nothing, yet the queue row is still deleted.
    ''' </summary>
    Public Shared Sub AufgabenAufgabeInOLAnlegenEdit(ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService,
                                                 ByVal bAddNewJN As Boolean,
                                                 ByVal sSpoolerNummer As String,
                                                 ByVal sNummer As String,
                                                 ByVal sAnwender As String,
                                                 ByVal sBetreff As String,
                                                 ByVal sBemerkung As String,
                                                 ByVal sEntryID As String,
                                                 ByVal sOLID As String,
                                                 ByVal sAID As String,
                                                 ByVal dErrinnern_Am As Date,
                                                 ByVal dFaelligDatum As Date,
                                                 ByVal iExchangeVersion As Integer,
                                                 ByVal sPrio As String,
                                                 ByVal bErledigtJN As Boolean,
                                                 ByVal sTeamMailboxEmailAdress As String)
        Try
            If bAddNewJN Then
                'Neu anlegen des Termins
                Dim Folder As New Microsoft.Exchange.WebServices.Data.FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Tasks, sTeamMailboxEmailAdress)

                ' The Task is bound to the service but exists on the server only after Save.
                Dim myAppointment As New Microsoft.Exchange.WebServices.Data.Task(service)

                'Termin einstellen
                myAppointment.Subject = sBetreff
                If bErledigtJN Then
                    myAppointment.Status = Microsoft.Exchange.WebServices.Data.TaskStatus.Completed
                Else
                    myAppointment.Status = Microsoft.Exchange.WebServices.Data.TaskStatus.InProgress
                End If

                ' The assigned string becomes the task body, which the managed API treats as HTML,
                ' so CRLF pairs become <BR> to keep the line breaks; e.g. "a" CRLF "b" becomes
                ' "a<BR>b". Lone LF characters are left as they are.
                myAppointment.Body = sBemerkung.Replace(vbCrLf, "<BR>")
                ' "1" and "3" both give High. Every other value, including "2", "0" and "", gives
                ' Normal; Low is never set.
                Select Case sPrio
                    Case "1" 'hoch
                        myAppointment.Importance = Microsoft.Exchange.WebServices.Data.Importance.High
                    Case "3" 'Wiedervorlage
                        myAppointment.Importance = Microsoft.Exchange.WebServices.Data.Importance.High ' 2 = Importance.High
                    Case Else
                        '"2"
                        ' 0 -> low
                        ' 1 -> normal
                        ' 2 -> high
                        myAppointment.Importance = Microsoft.Exchange.WebServices.Data.Importance.Normal

                End Select

                ' Start date and reminder time both come from errinnern_am; the due date comes
                ' from FaelligBis.
                myAppointment.DueDate = dFaelligDatum
                myAppointment.StartDate = dErrinnern_Am
                myAppointment.ReminderDueBy = dErrinnern_Am
                myAppointment.IsReminderSet = True
                myAppointment.ReminderMinutesBeforeStart = 0
                ' Saving creates the item in the team mailbox folder and fills in
                ' myAppointment.Id, which the search below looks for.
                myAppointment.Save(Folder)

                ' The folder is searched again for the new item just to load it and read its id
                ' and change key for the database.
                Dim folderItems As FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item)
                Dim iView As New Microsoft.Exchange.WebServices.Data.ItemView(5000)
                folderItems = Nothing
                Dim iCounter As Long = 0
                Do
                folderItems = service.FindItems(Folder, iView)
                For iCounter = 0 To folderItems.Count - 1
                    If folderItems.Items(iCounter).Id.UniqueId = myAppointment.Id.UniqueId Then
                        Dim apt As Microsoft.Exchange.WebServices.Data.Task
                        apt = folderItems.Items(iCounter)
                        ' Loads the item's properties from the server before its Id and ChangeKey
                        ' are read.
                        apt.Load()
                        Dim strOLID As String = apt.Id.UniqueId
                        Dim strASD As String = apt.Id.ChangeKey
                        'Neuen Termin gleich mal updaten und die ID's abspeichern
                        altatecClass.SQLExecute("UPDATE wiedervorlage SET " +
                                                         "EntryID = '" + strOLID + "', " +
                                                         "OLID = '" + strOLID + "', " +
                                                         "AID = '" + strASD + "' " +
                                                         "WHERE Nummer=" + sNummer + ";", "", False)
                    End If
                Next
                ' Same paging scheme as the search above: the offset grows by each page's item
                ' count until MoreAvailable is False.
                iView.Offset += folderItems.Items.Count
                Loop While folderItems.MoreAvailable
            Else
                Dim Folder As New Microsoft.Exchange.WebServices.Data.FolderId(Microsoft.Exchange.WebServices.Data.WellKnownFolderName.Tasks, sTeamMailboxEmailAdress)
                Dim iView As New Microsoft.Exchange.WebServices.Data.ItemView(5000)
                Dim folderItems As FindItemsResults(Of Microsoft.Exchange.WebServices.Data.Item) = Nothing
                Dim iCounter As Integer = 0
                Do
                folderItems = service.FindItems(Folder, iView)
                'Neuen Eintrag matchen
                For iCounter = 0 To folderItems.Count - 1
                    ' Matching is by the stored OLID, ignoring case under Option Compare Text.
                    If folderItems.Items(iCounter).Id.UniqueId = sOLID Then
                        'Objekt laden und anfassen
                        Dim apt As Microsoft.Exchange.WebServices.Data.Task
                        ' Edits the found item in place. The changed properties are sent to the
                        ' server only by the Update call below.
                        apt = folderItems.Items(iCounter)
                        apt.Subject = sBetreff
                        apt.Body = sBemerkung.Replace(vbCrLf, "<BR>")
                        If bErledigtJN Then
                            apt.Status = Microsoft.Exchange.WebServices.Data.TaskStatus.Completed
                        Else
                            apt.Status = Microsoft.Exchange.WebServices.Data.TaskStatus.InProgress
                        End If

                        Select Case sPrio
                            Case "1" 'hoch
                                apt.Importance = Microsoft.Exchange.WebServices.Data.Importance.High
                            Case "3" 'Wiedervorlage
                                apt.Importance = Microsoft.Exchange.WebServices.Data.Importance.High ' 2 = Importance.High
                            Case Else
                                ' 0 -> low
                                ' 1 -> normal
                                ' 2 -> high
                                apt.Importance = Microsoft.Exchange.WebServices.Data.Importance.Normal
                        End Select

                        apt.DueDate = dFaelligDatum
                        apt.StartDate = dErrinnern_Am
                        apt.ReminderDueBy = dErrinnern_Am
                        apt.IsReminderSet = True
                        apt.ReminderMinutesBeforeStart = 0

                        Try
                            ' AlwaysOverwrite applies these values even if the item was changed on
                            ' the server since it was read.
                            apt.Update(ConflictResolutionMode.AlwaysOverwrite, False)
                        Catch ex As Exception
                            ' An invalid-recipients error is ignored, so the AID write and queue
                            ' cleanup still run. Any other error is logged, and the exit keeps the
                            ' queue row for a retry.
                            If ex.Message <> "One or more recipients are invalid." Then
                                altatecClass.altatecWriteLine("AufgabenAufgabeInOLAnlegenEdit(2) | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L)
                                Exit Sub
                            End If
                        End Try
                        apt = folderItems.Items(iCounter)
                        'Neuen Termin gleich mal updaten und die ID's abspeichern
                        altatecClass.SQLExecute("UPDATE wiedervorlage SET " +
                                                     "AID = '" + apt.Id.ChangeKey + "' " +
                                                     "WHERE Nummer=" + sNummer + ";", "", False)
                        ' Adds one second to the run for every updated task.
                        altatecClass.Sleep(1000)
                        ' Clears every queued 'U' row for this task id, whatever its user or
                        ' module, so repeated queued updates are handled at once. BINARY makes
                        ' MySQL compare the id byte for byte, unlike the case-insensitive match
                        ' above. The queue row deleted later by Nummer may already be gone then,
                        ' and that delete simply affects no row.
                        altatecClass.SQLExecute("DELETE From s_exchange_sync_spooler Where Aktion='U' And OutlookID= binary '" + sOLID + "';", "", False)
                    End If
                Next
                iView.Offset += folderItems.Items.Count
                Loop While folderItems.MoreAvailable
            End If
        Catch ex As Exception
            ' Exits before the queue row is deleted, so the entry is handled again on a later run.
            altatecClass.altatecWriteLine("AufgabenAufgabeInOLAnlegenEdit | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
            Exit Sub
        End Try
        Try
            ' Runs after a create, and after an update pass whether or not a task matched.
            altatecClass.SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" + sSpoolerNummer + ";", "", False)
        Catch ex As Exception
            altatecClass.altatecWriteLine("AufgabenAufgabeInOLAnlegenEdit (2) | " + altatecClass.getErr(ex), "drot", 15000, True, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L) ' OK
        End Try
    End Sub
    ''' <summary>
    ''' Autodiscover redirection check: a redirect is accepted only when its URL uses HTTPS, e.g. an
    ''' https: URL returns True and an http: URL returns False.
    ''' </summary>
    Public Shared Function RedirectionUrlValidationCallback(ByVal redirectionUrl As String) As Boolean
        ' The default for the validation callback is to reject the URL.
        Dim result As Boolean = False

        ' A malformed URL string makes the Uri constructor throw, and nothing here catches it.
        Dim redirectionUri As Uri = New Uri(redirectionUrl)

        ' Validate the contents of the redirection URL. In this simple validation
        ' callback, the redirection URL is considered valid if it is using HTTPS
        ' to encrypt the authentication credentials. 
        If redirectionUri.Scheme = "https" Then
            ' Uri reports the scheme in lower case, and Option Compare Text would ignore case
            ' anyway.
            result = True
        End If
        Return result
    End Function

End Class
