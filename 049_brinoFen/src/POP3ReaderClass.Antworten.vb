' Helper routines for the mail reader: automatic absence replies and forwarding for an incoming
' message, turning Limilabs address lists into semicolon-separated text, and looking up message
' IDs and times in the MySQL tables import and Korrespondenz. EmailAntworten takes the message's
' metadata, filters out bounces and unknown senders, then hands replies and forwards to
' EMailSenden using the settings in Acc. The lookup functions each open their own connection from
' altatecClass.DB_ConnString. Option Compare Text makes every = comparison of strings here
' case-insensitive, including the ";" checks and the subject test in MSGIDExists3.
Option Compare Text

Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.RibbonView
Imports ADODB
Imports Limilabs.Client
Imports Limilabs.Client.IMAP
Imports Limilabs.Client.POP3
Imports Limilabs.Mail
Imports Limilabs.Mail.Headers
Imports Limilabs.Mail.MIME
Imports Limilabs.Mail.Templates
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.CallType
Imports Telerik.Windows.Data

Partial Public Class POP3ReaderClass


    Public Shared Function clearEmail(sEmailAdr As String) As String
        Dim s As String = sEmailAdr

        Try
            s = s.Trim
            If Left(s, 1) = ";" Then
                s = Right(s, s.Length - 1)
            End If
            s = s.Trim
            If Left(s, 1) = ";" Then
                s = Right(s, s.Length - 1)
            End If
            s = s.Trim
            If Left(s, 1) = ";" Then
                s = Right(s, s.Length - 1)
            End If

            s = s.Trim
            If Right(s, 1) = ";" Then
                s = Left(s, s.Length - 1)
            End If
            s = s.Trim
            If Right(s, 1) = ";" Then
                s = Left(s, s.Length - 1)
            End If
            s = s.Trim
            If Right(s, 1) = ";" Then
                s = Left(s, s.Length - 1)
            End If
            s = s.Trim
            If Right(s, 1) = ";" Then
                s = Left(s, s.Length - 1)
            End If
            s = s.Trim
        Catch ex As Exception

        End Try
        Return s
    End Function

    ''' <summary>
    ''' Sends at most one absence reply (rule 1 takes precedence over rule 2), then may forward the
    ''' message. Bounce or absence subjects, unknown senders in known-addresses-only mode, and mail
    ''' whose To equals From produce no mail at all.
    ''' </summary>
    Public Shared Sub EmailAntworten(ALTATECNr As Long, ssSubject As String, MailTo As String, MailFrom As String, llKorrID As Long,
                                     ssMailText As String, Pop3User As String, sUser As String, ssMailHTMLText As String)

        Dim IMKunden As Boolean = False
        Dim IMOnlyKunden As Boolean = False
        Dim Bounce As Boolean = False
        Dim AntwortTyp As Integer = 0
        Dim AntwortAddr As String = ""
        Dim sAttachments As String = ""

        ' When only known addresses may be answered, the sender's number decides. Otherwise every
        ' sender is treated as known.
        If Acc.Actions.KnownAddressesOnly = True Then
            Select Case ALTATECNr
                ' ALTATECNr 0 and 999999999 count as unknown senders when only known addresses may be
                ' answered.
                Case 0, 999999999
                    IMKunden = False
                Case Else
                    IMKunden = True
            End Select
        Else
            IMKunden = True
        End If

        Bounce = False
        ' Any of these subject fragments marks the message as an absence notice or delivery
        ' failure. Answering it could start a reply loop between two auto-responders. LCase
        ' together with text comparison makes the match case-insensitive.
        If InStr(1, LCase(ssSubject), "abwesenheit", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "absence", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "delivery fail", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "returning message", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "return message", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "returned mail", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If
        If InStr(1, LCase(ssSubject), "recipient unknown", CompareMethod.Text) <> 0 Then
            Bounce = True
        End If

        If (Bounce = True) Then Exit Sub
        If (IMOnlyKunden = True) Then Exit Sub

        If (IMKunden = True) Then
            AntwortTyp = 0
            ' A message whose recipient equals its sender gets neither a reply nor a forward.
            ' Answering it would send mail back to the mailbox itself.
            If LCase(MailTo) = LCase(MailFrom) Then
                altatecClass.altatecWriteLine("   Sende keine Antwort auf Regel, da Absender = Empfänger", "grau", 0, True, llKorrID, "", "", "EmailAntworten", False, True, False, "", "", 0)
                Exit Sub
            End If

            '***** Regeln:
            If Acc.Actions.AbsenceShort = True Then

                ' Rule 1 needs three things: the short absence action is on, the sender is not one
                ' of the own addresses, and getAbwesenheit reports an absence for this sender and
                ' POP3 user. AntwortTyp = 1 then blocks rule 2.
                If EigeneEmailAdresseExists(MailFrom) = False Then

                    If altatecClass.getAbwesenheit(MailFrom, Pop3User) = True Then
                        AntwortTyp = 1
                        altatecClass.altatecWriteLine("   Sende Antwort auf Nachricht (Regel 1) an: '" & MailFrom & "'", "grau", 0, True, llKorrID, "", "", "EmailAntworten", False, False, True, MailFrom, Pop3User, 0)
                        EMailSenden(MailFrom, "", Acc.AbsenceInfo1.Subject, Acc.AbsenceInfo1.Message,
                                "", "", "", True, "N", False, False, False, False, Pop3User, 0, 0,
                                "Standardprofil", False, Now, "", sUser, "", True, False)
                    End If

                End If

            End If

            ' Rule 2 is only tried when rule 1 sent nothing. It applies the same sender checks but
            ' uses the AbsenceInfo2 subject and text.
            If AntwortTyp = 0 Then
                If Acc.Actions.AbsenceLong = True Then

                    If EigeneEmailAdresseExists(MailFrom) = False Then

                        If altatecClass.getAbwesenheit(MailFrom, Pop3User) = True Then
                            AntwortTyp = 2
                            altatecClass.altatecWriteLine("   Sende Antwort auf Nachricht (Regel 2) an: '" & MailFrom & "'", "grau", 0, True, llKorrID, "", "", "EmailAntworten", False, False, True, MailFrom, Pop3User, 0)
                            EMailSenden(MailFrom, "", Acc.AbsenceInfo2.Subject, Acc.AbsenceInfo2.Message,
                                    "", "", "", True, "N", False, False, False, False, Pop3User, 0, 0,
                                    "Standardprofil", False, Now, "", sUser, "", True, False)
                        End If

                    End If


                End If
            End If

            If Acc.Actions.ForwardMail = True Then

                sAttachments = ""

                ' Collects only non-embedded attachments stored for this correspondence number.
                ' llKorrID is a Long, so the concatenated value is always numeric.
                sAttachments = LoadAttachments("SELECT Pfad, Dateiname FROM attachments WHERE KorrNummer = " & llKorrID & " AND embeddedjn = 0")

                ' The reply type decides which forward address is used. With no reply (0),
                ' AbsenceInfo1.ForwardAddress is used. With rule 1 or rule 2 it is AbsenceInfo1 or
                ' AbsenceInfo2 respectively. The Forward flags only reset AntwortTyp, which is not
                ' read after this point.
                Select Case AntwortTyp
                    Case 0
                        AntwortTyp = 0
                        AntwortAddr = Acc.AbsenceInfo1.ForwardAddress
                    Case 1
                        If Acc.AbsenceInfo1.Forward = True Then
                            AntwortTyp = 1
                        Else
                            AntwortTyp = 0
                        End If
                        AntwortAddr = Acc.AbsenceInfo1.ForwardAddress
                    Case 2
                        If Acc.AbsenceInfo2.Forward = True Then
                            AntwortTyp = 1
                        Else
                            AntwortTyp = 0
                        End If
                        AntwortAddr = Acc.AbsenceInfo2.ForwardAddress
                End Select

                ' Forwarding happens only when the chosen address contains "@", so an empty
                ' forward address sends nothing.
                If AntwortAddr.Contains("@") = True Then

                    altatecClass.altatecWriteLine("   Nachricht wird automatisch an " & AntwortAddr & " weitergeleitet.", "grau", 0, True, llKorrID, "", "", "EmailAntworten", False, False, False, "", "", 0)

                    If (ssSubject.Length > 180) Then
                        Dim sTmp As String = ssSubject.Substring(0, 180)
                    End If

                    ' The forward keeps both the plain and the HTML body and the collected
                    ' attachments. It marks the subject with a "WG: " prefix and a note naming the
                    ' POP3 user.
                    EMailSenden(AntwortAddr, "",
                                "WG: " & ssSubject & " / Automatisch weitergeleitete Email von: " & Pop3User,
                                ssMailText, sAttachments,
                                "", "", True, "N", False, False, False, False, Pop3User, 0, 0,
                                "Standardprofil", False, Now, ssMailHTMLText, sUser,
                                "", True, False)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    '''  Join the entries Of the Collection with Form, sperated by ';'.
    ''' </summary>
    ''' <param name="mailboxes">The mailboxes Of the message.</param>
    Public Shared Function JoinMailboxes(mailboxes As IList(Of MailBox), OnlyEmailAdrJN As Boolean) As String

        Dim sb As New StringBuilder()
        Dim sEMails As String

        ' Each mailbox is written as "Name, address; " or, when OnlyEmailAdrJN is set or the name
        ' is Nothing, as "address; ". An empty but non-Nothing name still yields ", address; ".
        For Each address As MailAddress In mailboxes
            If TypeOf address Is MailBox Then
                Dim m As MailBox = DirectCast(address, MailBox)
                If OnlyEmailAdrJN = False Then
                    If address.Name Is Nothing Then
                        sb.AppendFormat("{0}; ", m.Address)
                    Else
                        sb.AppendFormat("{0}, {1}; ", address.Name, m.Address)
                    End If
                Else
                    sb.AppendFormat("{0}; ", m.Address)
                End If
            End If
        Next address

        sEMails = sb.ToString.Trim

        If Right(sEMails, 1) = ";" Then
            sEMails = Left(sEMails, Len(sEMails) - 1)
        End If
        sEMails = Trim(sEMails)

        Return sEMails

    End Function

    ''' <summary>
    '''  Join the entries Of the Collection with Form, sperated by ';'.
    ''' </summary>
    ''' <param name="addresses">The addresses Of the message.</param>
    Public Shared Function JoinAddresses(addresses As IList(Of MailAddress), OnlyEmailAdrJN As Boolean) As String

        Dim sb As New StringBuilder()
        Dim sEMails As String

        For Each address As MailAddress In addresses
            If TypeOf address Is MailGroup Then
                Dim g As MailGroup = DirectCast(address, MailGroup)

                If OnlyEmailAdrJN = False Then
                    sb.AppendFormat("{0}: {1};, ", address.Name, JoinAddresses(g.Addresses, OnlyEmailAdrJN))
                Else
                    sb.AppendFormat("{0};, ", JoinAddresses(g.Addresses, OnlyEmailAdrJN))
                End If

            End If
            If TypeOf address Is MailBox Then
                Dim m As MailBox = DirectCast(address, MailBox)

                If OnlyEmailAdrJN = False Then
                    If address.Name Is Nothing Then
                        sb.AppendFormat("{0}; ", m.Address)
                    Else
                        sb.AppendFormat("{0}, {1}; ", address.Name, m.Address)
                    End If
                Else
                    sb.AppendFormat("{0}; ", m.Address)
                End If

            End If
        Next address

        sEMails = sb.ToString.Trim

        If Right(sEMails, 1) = ";" Then
            sEMails = Left(sEMails, Len(sEMails) - 1)
        End If
        sEMails = Trim(sEMails)

        Return sEMails

    End Function

    ''' <summary>
    ''' Looks for an import row whose Eintrag is the message ID joined by "|" to either the POP3
    ''' user or the user name, depending on MSGID_Pop3UserJN. Any database error is logged and
    ''' reported as True, so a failed lookup counts as an existing ID.
    ''' </summary>
    Public Shared Function MSGIDExists(sMailID As String, sAnwendername As String, sPop3User As String) As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String = ""
        Dim sEintrag As String = ""

        If MSGID_Pop3UserJN Then
            sSQL = "Select Nummer FROM import Where Eintrag=@Eintrag;"
            sEintrag = sMailID & "|" & sPop3User
        Else
            sSQL = "SELECT Nummer FROM import Where Eintrag=@Eintrag;"
            sEintrag = sMailID & "|" & sAnwendername
        End If

        Dim oMyCon As New MySqlConnection
        Try
            oMyCon.ConnectionString = altatecClass.DB_ConnString
            oMyCon.Open()
            Using cmd As New MySqlCommand(sSQL, oMyCon)
                cmd.Parameters.AddWithValue("@Eintrag", sEintrag)
                Using oMyDR As MySqlDataReader = cmd.ExecuteReader()
                    ' Any matching row counts as a hit; the row content is not read.
                    If oMyDR.HasRows Then
                        bResult = True
                    Else
                        bResult = False
                    End If
                    oMyDR.Close()
                    oMyDR.Dispose()
                End Using
                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()
            End Using

            oMyCon.Close()
            oMyCon.Dispose()

        Catch ex As Exception
            oMyCon.Dispose()
            altatecClass.altatecWriteLine("MSGIDExists | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "MSGIDExists", False, True, False, "", "", 0)
            Return True
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Checks Korrespondenz for the message ID. When MSGID_Pop3UserJN is set, the stored MSGID is
    ''' expected to be "id|pop3user" and the user name is not compared. Otherwise the plain ID must
    ''' match together with Anwender. As in MSGIDExists, an error yields True.
    ''' </summary>
    Public Shared Function MSGIDExists2(sMailID As String, sAnwendername As String, sPop3User As String) As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String = ""
        Dim sMSGID As String = ""

        If MSGID_Pop3UserJN Then
            sSQL = "SELECT Nummer FROM Korrespondenz Where MSGID=@MSGID;"
            sMSGID = sMailID & "|" & sPop3User
        Else
            sSQL = "SELECT Nummer FROM Korrespondenz Where MSGID=@MSGID And Anwender=@Anwender;"
            sMSGID = sMailID
        End If

        Dim oMyCon As New MySqlConnection
        Try
            oMyCon.ConnectionString = altatecClass.DB_ConnString
            oMyCon.Open()
            Using cmd As New MySqlCommand(sSQL, oMyCon)
                cmd.Parameters.AddWithValue("@MSGID", sMSGID)
                ' @Anwender is added for both queries but is only referenced by the second one.
                cmd.Parameters.AddWithValue("@Anwender", sAnwendername)
                Using oMyDR As MySqlDataReader = cmd.ExecuteReader()
                    If oMyDR.HasRows Then
                        bResult = True
                    Else
                        bResult = False
                    End If
                    oMyDR.Close()
                    oMyDR.Dispose()
                End Using
                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()
            End Using

            oMyCon.Close()
            oMyCon.Dispose()

        Catch ex As Exception
            oMyCon.Dispose()
            altatecClass.altatecWriteLine("MSGIDExists2 | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "MSGIDExists2", False, True, False, "", "", 0)
            Return True
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Returns False only for the subject "Re: test" and True for every other subject. Because of
    ''' Option Compare Text, "RE: TEST" also returns False.
    ''' </summary>
    Public Shared Function MSGIDExists3(sBetreff As String) As Boolean
        Dim bResult As Boolean = False

        If (sBetreff = "Re: test") Then
            bResult = False
            Return bResult
        Else
            bResult = True
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Returns the Uhrzeit of the Korrespondenz row matching message ID and user. If several rows
    ''' match, the last row read wins. With no match the result is Nothing, which for a Date is its
    ''' default value.
    ''' </summary>
    Public Shared Function getDatumFromKorr(sMailID As String, sAnwendername As String) As Date

        Dim sSQL As String = "SELECT Uhrzeit FROM Korrespondenz Where MSGID=@MSGID And Anwender=@Anwender;"
        Dim sUhrzeit As Date = Nothing

        Dim oMyCon As New MySqlConnection
        Try
            oMyCon.ConnectionString = altatecClass.DB_ConnString
            oMyCon.Open()
            Using cmd As New MySqlCommand(sSQL, oMyCon)
                cmd.Parameters.AddWithValue("@MSGID", sMailID)
                cmd.Parameters.AddWithValue("@Anwender", sAnwendername)
                Using oMyDR As MySqlDataReader = cmd.ExecuteReader()
                    While (oMyDR.Read())
                        Try
                            ' A row whose time cannot be converted is given the current time
                            ' instead of aborting the loop.
                            sUhrzeit = altatecClass.NullDatumConverter(oMyDR, "Uhrzeit")
                        Catch ex As Exception
                            sUhrzeit = Date.Now()
                        End Try
                    End While
                    oMyDR.Close()
                    oMyDR.Dispose()
                End Using
                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()
            End Using

            oMyCon.Close()
            oMyCon.Dispose()

        Catch ex As Exception
            oMyCon.Dispose()
            altatecClass.altatecWriteLine("getDatumFromKorr | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "getDatumFromKorr", False, True, False, "", "", 0)
            ' A connection or query failure is logged and returns the same default date as "no row
            ' found", so callers cannot tell the two apart.
            Return Nothing
        End Try

        Return sUhrzeit

    End Function

    ''' <summary>
    ''' Certificate callback for the mail client's TLS connection. It accepts the server certificate
    ''' exactly when the platform reported no SslPolicyErrors, and rejects any name mismatch, chain
    ''' problem or missing certificate.
    ''' </summary>
    Public Shared Sub ValidateCertificate(sender As Object, e As ServerCertificateValidateEventArgs)
        Try
            Dim s As String = e.Certificate.Subject
            If e.SslPolicyErrors = System.Net.Security.SslPolicyErrors.None Then
                e.IsValid = True
            Else
                e.IsValid = False
            End If
        Catch ex As Exception
            ' If reading the certificate throws, the error is logged and e.IsValid keeps whatever
            ' value it already had.
            altatecClass.altatecWriteLine("ValidateCertificate | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "ValidateCertificate", False, True, False, "", "", 0)
        End Try

    End Sub


End Class
