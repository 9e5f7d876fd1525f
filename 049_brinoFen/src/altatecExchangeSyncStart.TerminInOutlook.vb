Option Compare Text

Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data
Imports brinoFen.altatecClass
Imports ADODB

Partial Public Class altatecExchangeSyncStart
    Public Shared Sub TermineTerminInOLAnlegenEdit(ByVal service As Microsoft.Exchange.WebServices.Data.ExchangeService, ByVal bAddNewJN As Boolean, ByVal sSpoolerNummer As String, _
                                    ByVal sNummer As String, ByVal sAnwender As String, ByVal sBetreff As String, ByVal sOrt As String, _
                                    ByVal sKategorie As String, ByVal sBemerkung As String, ByVal lUe48 As Long, ByVal lUe49 As Long, _
                                    ByVal lUe50 As Long, _
                                    ByVal sEntryID As String, ByVal bPrivat As Boolean, _
                                    ByVal sOLID As String, ByVal sFahrt As String, _
                                    ByVal sTID As String, ByVal dDatumUhrzeitVon As DateTime, _
                                    ByVal dDatumUhrzeitBis As DateTime, ByVal iExchangeVersion As Integer, ByVal bErrinnern As Boolean, _
                                    ByVal sASP As String, ByVal sTeamMailboxEmailAdress As String)
        Try
            If bAddNewJN = True Then
                Dim folderIdTermine As Microsoft.Exchange.WebServices.Data.FolderId
                folderIdTermine = New Microsoft.Exchange.WebServices.Data.FolderId(WellKnownFolderName.Calendar, sTeamMailboxEmailAdress)
                Dim appointment As New Appointment(service)
                appointment.Subject = sBetreff
                Select Case sASP
                    Case "", "Damen und Herren"
                        appointment.Body = sBemerkung.Replace(vbNewLine, "<BR>")
                    Case Else
                        appointment.Body = sBemerkung.Replace(vbNewLine, "<BR>") & vbNewLine & sASP
                End Select

                appointment.Start = dDatumUhrzeitVon
                appointment.End = dDatumUhrzeitBis
                appointment.Location = sOrt
                If sKategorie.Length > 1 Then appointment.Importance = Importance.High
                appointment.IsReminderSet = bErrinnern
                appointment.ReminderMinutesBeforeStart = lUe49

                If bPrivat = True Then
                    appointment.Sensitivity = Sensitivity.Private
                End If
                appointment.Save(folderIdTermine, SendInvitationsMode.SendToNone)

                Dim itemView As ItemView = New ItemView(5000)
                Dim results As FindItemsResults(Of Item)
                results = Nothing
                results = service.FindItems(folderIdTermine, itemView)

                Dim i As Long = 0
                For i = 0 To results.Count - 1
                    If results.Items.Item(i).Id.UniqueId = appointment.Id.UniqueId Then
                        Dim key As Appointment = CType(results.Items(i), Appointment)
                        key.Load()
                        Dim sUID As String = key.ICalUid
                        SQLExecute("UPDATE terminplaner SET " & _
                                   "EntryID='" & sUID & "', " & _
                                   "OLID ='" & appointment.Id.UniqueId & "', " & _
                                   "TID ='" & appointment.Id.ChangeKey & "' " & _
                                   "WHERE Nummer=" & sNummer & ";")
                        SQLExecute("DELETE From s_exchange_sync_spooler Where Aktion='U' And TerminID='" & sNummer & "';")
                    End If
                Next i
            Else
                If sOLID.Trim <> "" Then
                    Dim folderIdTermine As Microsoft.Exchange.WebServices.Data.FolderId
                    folderIdTermine = New Microsoft.Exchange.WebServices.Data.FolderId(WellKnownFolderName.Calendar, sTeamMailboxEmailAdress)
                    Dim itemView As ItemView = New ItemView(5000)
                    Dim results As FindItemsResults(Of Item)
                    results = Nothing
                    results = service.FindItems(folderIdTermine, itemView)

                    Dim i As Integer = 0
                    For i = 0 To results.Count - 1
                        If results.Items.Item(i).Id.UniqueId = sOLID Then
                            Dim appointment As Appointment = CType(results.Items(i), Appointment)
                            appointment.Subject = sBetreff
                            Select Case sASP
                                Case "", "Damen und Herren"
                                    appointment.Body = sBemerkung.Replace(vbNewLine, "<BR>")
                                Case Else
                                    If sBemerkung.Contains(sASP) Then
                                        appointment.Body = sBemerkung.Replace(vbNewLine, "<BR>")
                                    Else
                                        appointment.Body = sBemerkung.Replace(vbNewLine, "<BR>") & vbNewLine & sASP
                                    End If
                            End Select


                            If sKategorie.Length > 1 Then appointment.Importance = Importance.High
                            appointment.IsReminderSet = bErrinnern
                            appointment.ReminderMinutesBeforeStart = lUe49

                            If bPrivat = True Then
                                appointment.Sensitivity = Sensitivity.Private
                            End If
                            appointment.StartTimeZone = TimeZoneInfo.Local
                            If iExchangeVersion > 0 Then appointment.EndTimeZone = TimeZoneInfo.Local

                            appointment.Start = dDatumUhrzeitVon
                            appointment.End = dDatumUhrzeitBis
                            appointment.Location = sOrt
                            Try
                                appointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone)
                            Catch ex As System.Exception
                                If ex.Message = "One or more recipients are invalid." Then
                                Else
                                    altatecWriteLine("TermineTerminInOLAnlegenEdit(2) | " & getErr(ex), "drot", 15000, True, , "", sAnwender, "altatecExchangeSync")
                                End If
                            End Try


                            appointment = CType(results.Items(i), Appointment)
                            SQLExecute("UPDATE terminplaner SET " & _
                                       "TID ='" & appointment.Id.ChangeKey & "' " & _
                                       "WHERE Nummer=" & sNummer & ";")
                            SQLExecute("DELETE From s_exchange_sync_spooler Where Aktion='U' And OutlookID= binary '" & sOLID & "';")
                        End If
                    Next i
                End If
            End If
            SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" & sSpoolerNummer & ";")
        Catch ex As Exception
            altatecWriteLine("TermineTerminInOLAnlegenEdit | " & getErr(ex), "drot", 15000, True, , "", sAnwender, "altatecExchangeSync")
            SQLExecute("DELETE From s_exchange_sync_spooler Where Nummer=" & sSpoolerNummer & ";")
        End Try
    End Sub

    Public Shared Sub Aufgaben_altatecExchangeSyncStarten(Optional bConsoleJN As Boolean = True, _
                                                       Optional sDBNummer As String = "")
        gConsoleJN = bConsoleJN
        If StartLoadKonfig(sDBNummer) = False Then
            Console.WriteLine("StartLoadKonfig (Aufgaben) = False   :-(")
            altatecWriteLine("StartLoadKonfig (Aufgaben) = False   :-(", , , , , , , "altatecExchangeSync", True)
            Return
        End If

        altatecWriteLine("altatecExchangeSync 'Wiedervorlagen' wurde gestartet!", , , , , , , "altatecExchangeSync")

        Dim Recordset As New ADODB.Recordset
        Dim Connection As New ADODB.Connection
        Try
            Connection.Open(mySQL_ConnString)
            Dim mySQL As String = "" & _
                                  "SELECT Nummer, " & _
                                  "Anwender, " & _
                                  "Emailadresse, " & _
                                  "PWD, " & _
                                  "Domain, " & _
                                  "URL, " & _
                                  "ExchangeVersion, " & _
                                  "Trace, " & _
                                  "DefaultCredentials, " & _
                                  "TeamMailboxEmailAdress, " & _
                                  "FSchluessel " & _
                                  "FROM s_exchange_sync " & _
                                  "WHERE Wiedervorlagen=-1 " & _
                                  "Order By Sort;"
            Recordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            Recordset.Open(mySQL, Connection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            Do While Recordset.EOF = False
                Dim sEmailSI As String = DBNullConverterString(Recordset.Fields("Emailadresse").Value).Trim
                Dim sTeamMailboxEmailAdress As String = DBNullConverterString(Recordset.Fields("TeamMailboxEmailAdress").Value).Trim
                Dim sEmailCheck_Data As String = ""
                If sTeamMailboxEmailAdress = "" Then
                    sEmailCheck_Data = sEmailSI
                Else
                    sEmailCheck_Data = sTeamMailboxEmailAdress
                End If
                If Entschlüsseln(Recordset.Fields("FSchluessel").Value & "", 1) = sEmailCheck_Data Then
                    altatecWriteLine(" Authentifizierung '" & Recordset.Fields("Emailadresse").Value & "' OK!", , , False, , , Recordset.Fields("Anwender").Value, "altatecExchangeSync")
                    Dim iVersion As Integer = Recordset.Fields("ExchangeVersion").Value
                    Dim service As New Microsoft.Exchange.WebServices.Data.ExchangeService(iVersion)

                    Try
                        service.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(NullConverter3(Recordset.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(Recordset.Fields("PWD").Value), 1), NullConverter3(Recordset.Fields("Domain").Value))
                    Catch ex As Exception
                        altatecWriteLine("Aufgaben_altatecExchangeSyncStarten(1) | " & getErr(ex), "drot", 15000, True, , "", Recordset.Fields("Anwender").Value, "altatecExchangeSync")
                        Recordset.MoveNext()
                        Continue Do
                    End Try
                    If Recordset.Fields("DefaultCredentials").Value = True Then service.UseDefaultCredentials = True
                    If Recordset.Fields("Trace").Value = True Then
                        service.TraceEnabled = True
                        service.TraceFlags = TraceFlags.All
                    End If
                    Try
                        If DBNullConverterString(Recordset.Fields("URL").Value).Trim = "" Then
                            service.AutodiscoverUrl(Recordset.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                        Else
                            service.Url = New Uri(Recordset.Fields("URL").Value)
                        End If
                    Catch ex As Exception
                        altatecWriteLine("Aufgaben_altatecExchangeSyncStarten(2) | " & getErr(ex), "drot", 15000, True, , "", Recordset.Fields("Anwender").Value, "altatecExchangeSync")
                        Recordset.MoveNext()
                        Continue Do
                    End Try


                    Dim sMailbox As String = ""
                    sMailbox = DBNullConverterString(Recordset.Fields("TeamMailboxEmailAdress").Value)
                    If sMailbox.Trim = "" Then
                        sMailbox = NullConverter3(Recordset.Fields("Emailadresse").Value)
                    End If
                    altatecWriteLine(" Anwender: " & Recordset.Fields("Anwender").Value & ", Emailadresse: " & Recordset.Fields("Emailadresse").Value, "gelb", 100, False, , , Recordset.Fields("Anwender").Value, "altatecExchangeSync")

                    AufgabenNeueInALTATECAnlegenEditDEL(Recordset.Fields("Anwender").Value, service, sMailbox)
                    AufgabenNeueInOLAnlegenEditDEL(Recordset.Fields("Anwender").Value, service, iVersion, sMailbox)

                Else
                    altatecWriteLine(" Authentifizierung '" & Recordset.Fields("Emailadresse").Value & "' Nicht OK!", , , False, , , Recordset.Fields("Anwender").Value, "altatecExchangeSync")
                End If
                System.Windows.Forms.Application.DoEvents()
                Recordset.MoveNext()
            Loop
            Recordset.Close()
            Connection.Close()
        Catch ex As Exception
            altatecWriteLine("Aufgaben_altatecExchangeSyncStarten(3) | " & getErr(ex), "drot", 15000, True, , "", , "altatecExchangeSync")
        Finally
            CloseQuietly(Recordset, Connection)
        End Try

        altatecWriteLine("altatecExchangeSync 'Wiedervorlagen' wird beendet!", , 200, False, , , , "altatecExchangeSync")
    End Sub

End Class
