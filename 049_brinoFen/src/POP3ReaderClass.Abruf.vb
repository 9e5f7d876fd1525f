Option Compare Text

Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports Limilabs
Imports Limilabs.Client
Imports Limilabs.Client.IMAP
Imports Limilabs.Client.POP3
Imports Limilabs.Client.SMTP
Imports Limilabs.Mail
Imports Limilabs.Mail.MIME

Partial Public Class POP3ReaderClass

    Public Shared Sub EMailDelivery()
        Try
            ' Resetting to one empty slot first means a failed query still leaves a usable,
            ' non-empty array.
            ReDim EMailDeliveryBetreff(0)
            Dim cc As Integer = 0
            Dim anzahl As Integer = 0
            ' The reader is run twice, once to count rows and once to fill the array, because the
            ' row count is not known in advance.
            Dim tempstring As String = "SELECT Gruppenname FROM gruppen Where Gruppe='Email Failure' And Gruppenname<>'' and Gruppenname IS NOT NULL;"
            Dim myConnection As New MySqlConnection(DB_ConnString)
            myConnection.Open()
            Using myCommand As New MySqlCommand(tempstring, myConnection)
                Using myReader As MySqlDataReader = myCommand.ExecuteReader
                    While myReader.Read
                        anzahl += 1
                    End While
                    ' Sizing to the row count gives indexes 0 to anzahl, so the last slot always
                    ' stays Nothing; readers of this array must allow for empty entries.
                    ReDim EMailDeliveryBetreff(anzahl)

                    myReader.Close()
                    myReader.Dispose()
                End Using

                Using myReader As MySqlDataReader = myCommand.ExecuteReader
                    While myReader.Read
                        Dim tbr As String = NullConverter(myReader, "Gruppenname")
                        ' cc advances even for names that are blank after Trim, so such a row
                        ' leaves Nothing at its index instead of shifting later names down.
                        If tbr.Trim <> "" Then

                            EMailDeliveryBetreff(cc) = tbr
                        End If

                        cc += 1
                    End While
                    myReader.Close()
                    myReader.Dispose()
                End Using
                myCommand.Connection.Close()
                myCommand.Connection.Dispose()
                myCommand.Dispose()
            End Using
            myConnection.Close()
            myConnection.Dispose()
        Catch ex As Exception
            altatecWriteLine("EMailDelivery | " & getErr(ex), "drot", 15000, True, 0, "", "", "EMailDelivery", False, True, False, "", "", 0)
        End Try
    End Sub

    Public Shared Sub EmailKontoAbrufenFastOhneLoeschen(ByVal Server As String, ByVal User As String, ByVal Kennwort As String, ByVal Port As String, ByVal Anwendername As String, ByVal BStufe As String, ByVal MailsNICHTLoeschenJN As Integer, ByVal MailsNachXTagenLoeschen As Integer)

        Dim counterAlte As Integer = 0
        Dim Zeile As String = ""


        Dim DLL As String = ""

        ' This call is outside every Try, so an exception here reaches the caller and no mail is
        ' read.
        LoadMailRules(Anwendername)

        Try
            ' Field 1 of the assembly's full name holds its version, and it is used only in the
            ' log line below; if loading fails, the log shows an empty value.
            DLL = Reflection.Assembly.LoadFrom("Mail.dll").FullName.Split(CChar(","))(1).Trim

        Catch ex As Exception

        End Try

        Try
            ' Zeile records the last step reached and is added to the error log to show where a
            ' failure happened.
            Zeile = "20000"
            getUserHome(Anwendername)
            Kennwort = Entschlüsseln(Kennwort, 1)

            Zeile = "20010"
            altatecWriteLine("Lese Emails von: " & Anwendername & " / User: " & User & vbNewLine &
                          "WAV-Pfad: " & gWAVPfad & vbNewLine &
                          "DB-Server: " & DB_Server & vbNewLine &
                          "DB-Name: " & DB_Datenbank & vbNewLine &
                       "App-Pfad: " & My.Application.Info.DirectoryPath & vbNewLine &
                       "App-Version: " & My.Application.Info.Version.ToString & vbNewLine &
                       "Mail-DLL: " & DLL, "weiß", 0, True, 0, "", "", "EmailKontoAbrufenNeu", False, True, False, "", "", 0)
            Zeile = "20020"
            Using Mailserver As New POP3.Pop3
                AddHandler Mailserver.ServerCertificateValidate, AddressOf ValidateCertificate
                ' Every port other than "110" uses SSL; a port that is not numeric makes CInt
                ' throw and ends the run through the outer Catch.
                If Port <> "110" Then
                    Mailserver.ConnectSSL(Server, CInt(Port))
                Else
                    Mailserver.Connect(Server, CInt(Port))
                End If

                Zeile = "20030"
                Mailserver.Login(User, Kennwort)
                ' The 15-minute timeouts are set after Login, so connecting and signing in still
                ' use the library defaults.
                Dim sendTimeout As New TimeSpan(0, 15, 0)
                Mailserver.SendTimeout = sendTimeout
                Mailserver.ReceiveTimeout = sendTimeout
                Zeile = "20040"
                Dim MessagesArray As New ArrayList
                Dim existingClaims As String = ""
                Dim claimValues As New List(Of String)


                Dim uids As List(Of String) = Mailserver.GetAll()

                For Each uid In uids
                    MessagesArray.Add(uid)
                    ' One numbered parameter per UID (@claim0, @claim1, ...) lets a single query
                    ' check every mail on the server, whatever the UID contains.
                    existingClaims += "@claim" & claimValues.Count & ","
                    ' Imported mails are stored under the key "UID|account name", so the same UID
                    ' in two accounts counts as two different mails.
                    claimValues.Add(uid & "|" & Anwendername)
                Next
                Dim MessagesArrayCount As Long = MessagesArray.Count
                Dim existingClaimsCount As Long = 0
                If existingClaims <> "" Then
                    existingClaims = Left(existingClaims, existingClaims.Length - 1)
                    Dim tempstring As String = "SELECT distinct Eintrag " & "FROM import " & "Where Eintrag In (" & existingClaims & ");"
                    Dim myConnection As New MySqlConnection()
                    myConnection.ConnectionString = DB_ConnString
                    myConnection.Open()
                    Using myCommand As New MySqlCommand(tempstring, myConnection)
                        myCommand.CommandTimeout = 0
                        For paramIndex As Integer = 0 To claimValues.Count - 1
                            myCommand.Parameters.AddWithValue("@claim" & paramIndex, claimValues(paramIndex))
                        Next

                        Using myReader As MySqlDataReader = myCommand.ExecuteReader

                            While myReader.Read
                                existingClaimsCount += 1
                                Dim InMail As String = myReader.GetString("Eintrag")
                                For Each MailfromArray As String In MessagesArray
                                    ' Option Compare Text makes this match case-insensitive; a UID
                                    ' differing only in case is treated as already imported.
                                    If MailfromArray & "|" & Anwendername = InMail Then
                                        altatecWriteLine(" Email '" & MailfromArray & "' schon vorhanden!", "gelb", 0, False, 0, "", "", "StartSMTPMailer", False, True, False, "", "", 0)
                                        MessagesArray.Remove(MailfromArray)
                                        ' Leaving the loop right after Remove avoids changing the
                                        ' list while For Each is still walking it.
                                        Exit For
                                    End If
                                Next

                            End While
                            myReader.Close()
                            myReader.Dispose()
                        End Using
                        myCommand.Connection.Close()
                    End Using
                    myConnection.Close()
                End If


                altatecWriteLine("Anzahl Emails auf Server: " & MessagesArrayCount, "weiß", 0, False, 0, "", "", "StartSMTPMailer", False, True, False, "", "", 0)
                ' DISTINCT keeps each stored key to one row, so the count of new mails is the
                ' server total minus the matches; for example, 40 on the server and 35 found gives
                ' 5.
                altatecWriteLine("Anzahl neuer Emails: " & MessagesArrayCount - existingClaimsCount, "weiß", 0, False, 0, "", "", "StartSMTPMailer", False, True, False, "", "", 0)

                Dim myuids As List(Of String) = Mailserver.GetAll()
                For Each uid In myuids
                    ' Only UIDs still left in MessagesArray after the database check are fetched
                    ' and saved.
                    For Each elem As Object In MessagesArray
                        If uid = elem Then

                            Zeile = "20050"
                            Zeile = "20100"
                            Dim KorrID As String = getZählerID("Korrespondenz", "")
                            altatecWriteLine(" Lese Mail-ID: " & uid, "gelb", 0, True, KorrID, "", "", "EmailKontoAbrufenNeu", False, False, False, "", "", 0)

                            Zeile = "20110"
                            Dim Nachricht As IMail = New MailBuilder().CreateFromEml(Mailserver.GetMessageByUID(uid))
                            Zeile = "20120"
                            EmailInKorrSpeichern(Nachricht, BStufe, Anwendername, uid, KorrID, User)
                            Zeile = "20130"

                        End If

                    Next
                Next
                Zeile = "20140"
                ' Schließe Verbindung
                Mailserver.Close()
                Zeile = "20150"
            End Using
        Catch ex As Exception
            altatecWriteLine("EmailKontoAbrufenNeu | " & getErr(ex) & vbNewLine & "Zeile: " & Zeile, "drot", 15000, True, 0, "", "", "EmailKontoAbrufenNeu", False, True, False, "", "", 0)
        End Try

        If counterAlte > 0 Then
            altatecWriteLine(" (" & User & ") Anzahl schon vorhandener Emails: " & counterAlte, "gelb", 0, True, 0, "", Anwendername, "EmailKontoAbrufenNeu", False, False, False, "", "", 0)
        End If

    End Sub

    Public Shared Sub EmailKontoAbrufen(ByVal Server As String, ByVal User As String, ByVal Kennwort As String, ByVal Port As String, ByVal Anwendername As String, ByVal BStufe As String, ByVal MailsNICHTLoeschenJN As Integer, ByVal MailsNachXTagenLoeschen As Integer)

        Dim counterAlte As Integer = 0
        Dim Zeile As String = ""


        Dim DLL As String = ""

        LoadMailRules(Anwendername)

        Try
            DLL = Reflection.Assembly.LoadFrom("Mail.dll").FullName.Split(CChar(","))(1).Trim

        Catch ex As Exception

        End Try

        Try
            Zeile = "20000"
            getUserHome(Anwendername)
            Kennwort = Entschlüsseln(Kennwort, 1)

            Zeile = "20010"
            altatecWriteLine("Lese Emails von: " & Anwendername & " / User: " & User & vbNewLine &
                          "WAV-Pfad: " & gWAVPfad & vbNewLine &
                          "DB-Server: " & DB_Server & vbNewLine &
                          "DB-Name: " & DB_Datenbank & vbNewLine &
                       "App-Pfad: " & My.Application.Info.DirectoryPath & vbNewLine &
                       "App-Version: " & My.Application.Info.Version.ToString & vbNewLine &
                       "Mail-DLL: " & DLL, "weiß", 0, True, 0, "", "", "EmailKontoAbrufen", False, True, False, "", "", 0)
            Zeile = "20020"
            Using Mailserver As New POP3.Pop3
                AddHandler Mailserver.ServerCertificateValidate, AddressOf ValidateCertificate
                If Port <> "110" Then
                    Mailserver.ConnectSSL(Server, CInt(Port))
                Else
                    Mailserver.Connect(Server, CInt(Port))
                End If

                Zeile = "20030"
                Mailserver.Login(User, Kennwort)
                Dim sendTimeout As New TimeSpan(0, 15, 0)
                Mailserver.SendTimeout = sendTimeout
                Mailserver.ReceiveTimeout = sendTimeout

                Zeile = "20040"
                Dim listOfUIDs As List(Of String) = Mailserver.GetAll()

                For Each uid In listOfUIDs
                    Zeile = "20050"
                    Dim SQLAbfrage As Boolean = False
                    If MSGIDExists(uid, Anwendername, User) Then
                        SQLAbfrage = True
                    End If
                    If SQLAbfrage = False Then
                        ' The second lookup runs only when the first one finds nothing; a hit in
                        ' either one counts the mail as already present.
                        If MSGIDExists2(uid, Anwendername, User) Then
                            SQLAbfrage = True
                        End If
                    End If
                    If SQLAbfrage Then
                        Zeile = "20060"

                        ' MSGID_Pop3UserJN only picks whether the log shows the mail user or the
                        ' account name next to the UID.
                        If MSGID_Pop3UserJN Then

                            altatecWriteLine(" Mail-ID: " & uid & "|" & User & " in altatec schon vorhanden.", "gelb", 0, False, 0, "", "", "EmailKontoAbrufen", False, True, False, "", "", 0)
                        Else
                            altatecWriteLine(" Mail-ID: " & uid & "|" & Anwendername & " in altatec schon vorhanden.", "gelb", 0, False, 0, "", "", "EmailKontoAbrufen", False, True, False, "", "", 0)
                        End If
                        counterAlte += 1
                        ' Only mails already in the database can be deleted, and only when
                        ' MailsNICHTLoeschenJN is 0.
                        If MailsNICHTLoeschenJN = 0 Then
                            Zeile = "20070"
                            Dim EmailDatum As DateTime = getDatumFromKorr(uid, Anwendername)


                            ' DateDiff counts day boundaries crossed, and the test is strictly
                            ' greater; with 30 days, a mail dated 30 days ago stays and one dated
                            ' 31 days ago is deleted.
                            If DateDiff(DateInterval.Day, EmailDatum, DateTime.Now) > MailsNachXTagenLoeschen Then
                                Try
                                    Zeile = "20080"
                                    Mailserver.DeleteMessageByUID(uid)
                                    Zeile = "20090"
                                    altatecWriteLine(" Mail-ID: " & uid & " auf dem Mailserver gelöscht.", "gelb", 0, True, 0, uid, Anwendername, "EmailKontoAbrufen", False, False, False, "", "", 0)
                                Catch ex As Exception
                                    altatecWriteLine("DeleteMessageByUID | " & getErr(ex) & vbNewLine & "Zeile: " & Zeile, "drot", 15000, True, 0, "", "", "EmailKontoAbrufen", False, True, False, "", "", 0)
                                End Try
                            End If
                        End If
                    Else
                        Zeile = "20100"
                        ' The correspondence ID is drawn before the message is fetched, so a fetch
                        ' or save failure below still uses up an ID.
                        Dim KorrID As String = getZählerID("Korrespondenz", "")
                        altatecWriteLine(" Lese Mail-ID: " & uid, "gelb", 0, True, KorrID, "", "", "EmailKontoAbrufen", False, False, False, "", "", 0)

                        Zeile = "20110"
                        Try
                            Dim Nachricht As IMail = New MailBuilder().CreateFromEml(Mailserver.GetMessageByUID(uid))
                            Zeile = "20122"
                            EmailInKorrSpeichern(Nachricht, BStufe, Anwendername, uid, KorrID, User)
                            Zeile = "20130"

                        Catch ex As Exception
                            altatecWriteLine("EmailKontoAbrufen | 2 | " & getErr(ex) & vbNewLine & "Zeile:  " & Zeile, "drot", 15000, True, 0, "", "", "EmailKontoAbrufen", False, True, False, "", "", 0)
                        End Try
                    End If

                Next
                ' Under POP3, marked deletions take effect only when the session ends with QUIT;
                ' if the connection drops first, the server keeps the messages.
                Zeile = "20140"
                ' Schließe Verbindung
                Mailserver.Close()
                Zeile = "20150"
            End Using
        Catch ex As Exception

        End Try

        If counterAlte > 0 Then
            altatecWriteLine(" (" & User & ") Anzahl schon vorhandener Emails: " & counterAlte, "gelb", 0, True, 0, "", Anwendername, "EmailKontoAbrufen", False, False, False, "", "", 0)
        End If

    End Sub

End Class
