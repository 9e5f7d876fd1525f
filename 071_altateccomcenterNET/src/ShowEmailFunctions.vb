' Opens a mail in one of two ways, chosen by its ePfad. "Backup" and "Entwurf" mails are passed
' back into the send dialog with their stored body. Any other mail may first prompt to send a
' requested read receipt. It is then shown in the external viewer exe. A background thread waits
' for the viewer to close, then refreshes the main window's mail list through its dispatcher.
Imports System.Windows
Imports brinoFen

Public Class ShowEmailFunctions
    Public Shared Sub ShowEmail(email As EmailItem, window As MainWindow)
        Try
            Select Case email.ePfad
                Case "Backup", "Entwurf"
                    WriteReg("SendEmail_EmailAktionArt", "0")

                    email.IstUngelesen = True
                    ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                    ' Passes the stored body and email.Nummer, so the send dialog works on the
                    ' existing mail record.
                    EmailVersenden(email.ALTATECNummer, email.AnsprechpartnerNummer, "", email.Ansprechpartner, email.eTo, "", "", email.Betreff, "", "", "", ComcenterSQL.getMailbody(email), "", False, False, False, False, False, False, False, False, False, email.Nummer, "2", "", False, "", "", True, True, False, False)
                Case Else
                    ' The prompt appears only while the status is NichtAbgefragt. Marking it as
                    ' asked before showing the box means answering No also stops it being asked
                    ' again.
                    If ComcenterSQL.GibLeseBestaetigungsStatus(email) = LeseBestaetigungsStatus.NichtAbgefragt Then

                        ComcenterSQL.SetzeLesebestaetigungAlsAbgefragt(email)
                        If MsgBox2(email.eFrom & vbNewLine & "hat eine Lesebestätigung angefordert, wenn die Nachricht" & vbNewLine & vbNewLine & "'" & email.Betreff & "'" & vbNewLine & vbNewLine & "gelesen wurde. Wollen Sie eine Bestätigung senden?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None) = MessageBoxResult.Yes Then

                            'Lesebestätigung senden.
                            Dim Meldung = ""
                            Meldung = "Die Nachricht" & vbNewLine & vbNewLine
                            Meldung = Meldung & "   An: " & email.eTo & vbNewLine
                            Meldung = Meldung & "   Betreff: " & email.Betreff & vbNewLine & vbNewLine
                            Meldung = Meldung & "wurde am " & Now() & " gelesen."

                            Dim Anlage = ""

                            Dim Returnpath = email.eFrom
                            Dim Betreff As String = "Gelesen / " & email.Betreff
                            ' Falls back for the receipt address: if eFrom holds no "@" (for
                            ' example, just a display name), GetReturnPath is tried, then
                            ' GetReplyTo.
                            If InStr(1, Returnpath, "@") = 0 Then
                                Returnpath = ComcenterSQL.GetReturnPath(email)
                            End If

                            If InStr(1, Returnpath, "@") = 0 Then
                                Returnpath = ComcenterSQL.GetReplyTo(email)
                            End If

                            ' The same Meldung text is passed for both body arguments. Anlage
                            ' stays empty, so the receipt carries no attachment.
                            Make_SMTP_Eintrag(email.ALTATECNummer, email.AnsprechpartnerNummer, Returnpath, "", "", Betreff, Meldung, Meldung, "", "", False, False, Anlage, "Standardprofil", "", "2", "N", False, False, False, "", "", 0, email.Ansprechpartner, Now, "", False, False, True, 0)
                        End If
                    End If

                    'EMAIL ALTATEC.exe Öffnen
                    Dim eMISexePfad = ""
                    ' Prefers the local exe folder when the viewer exists there, otherwise uses
                    ' gWAVPfad. The inline If only adds a separator for this existence check.
                    If FileExists(Trim(gLocalEXEPfad) & If(Right(Trim(gLocalEXEPfad), 1) = "\", "", "\") & "altatec.EmailShow.NET.exe") Then
                        eMISexePfad = gLocalEXEPfad
                    Else
                        eMISexePfad = gWAVPfad
                    End If
                    eMISexePfad = Trim(eMISexePfad)
                    ' The exe name is appended directly, so a trailing backslash is needed. For
                    ' example, "C:\app" becomes "C:\app\altatec.EmailShow.NET.exe".
                    If Right(eMISexePfad, 1) <> "\" Then
                        eMISexePfad = eMISexePfad & "\"
                    End If
                    Dim NeueInstanzexe As String = eMISexePfad & "altatec.EmailShow.NET.exe"


                    ' A separate thread keeps the UI responsive while the viewer runs. UpdateMails
                    ' touches the window, so it must be marshalled back with Dispatcher.Invoke.
                    Dim newThread As New System.Threading.Thread(
                New System.Threading.ThreadStart(
                Sub()
                    Open_Email_Show(NeueInstanzexe, email.Nummer)
                    window.Dispatcher.Invoke(Sub()
                                                 window.UpdateMails(email.Nummer)
                                             End Sub)
                End Sub)
                )
                    newThread.Start()
            End Select

        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller gets no failure signal.
            WriteErrLog(ex, "ShowEmail", "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the mail viewer (037) with the mail number and waits until it is closed, so the caller
    ''' can reload the list afterwards.
    ''' </summary>
    Private Shared Sub Open_Email_Show(exePfad As String, nummer As Long)
        Try
            ' The mail number is the only command-line argument. Start failures are caught here,
            ' so the list refresh still runs afterwards.
            Using p As Process = Process.Start(New ProcessStartInfo(exePfad, CStr(nummer)) With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "Open_Email_Show", "")
        End Try
    End Sub
End Class
