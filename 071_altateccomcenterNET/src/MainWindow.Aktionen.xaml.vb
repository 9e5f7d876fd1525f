' Runs the ribbon actions of the main window and moves the folder tree to a chosen folder. On the
' tree side, FindPath turns setting.Ordner into a call to GoToFolder or GoToSubFolder, which look
' up folders by SQL_Ordnerpfad and pass them to SelectTreeItem, with blockWhileNavigating raised
' for the whole walk. Each button handler wraps an action method in a Try block that logs to
' WriteErrLog, so a failure never reaches WPF. The actions work on listEmails.SelectedItems
' through ComcenterSQL and then refresh with Lade_EMails(-1) or UpdateMails(-1). Actions that need
' one mail call InterruptActionOnManySelected first, and replies and forwards write
' SendEmail_EmailAktionArt to the registry before calling EmailVersenden.
Imports System.IO
Imports brinoFen.altatecClass
Imports brinoFen
Imports Telerik.Windows.Controls.RibbonView
Imports Telerik.Windows.Controls.Grid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Interop
Imports wrapper_CEmailSenden
Imports altatec.comcenter.NET.TreeViewModel
Imports altatec.comcenter.NET.MarkLabeldGridCell
Imports System.Threading
Imports altatec.comcenter.NET.EmailItemComparer

Partial Public Class MainWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Walks up the parent chain from any tree node to the Anwender that owns it. Select Case on
    ''' GetType compares exact types, so a subclass of one of these types falls to Case Else and
    ''' yields Nothing. The hop counts follow the tree depth: Ordner sits directly under the user,
    ''' an Archiv two levels down and an Archiv2 three levels down via Parent2.
    ''' </summary>
    Private Function getUser(treeItm As Basis) As Anwender
        Try
            If treeItm IsNot Nothing Then
                Select Case treeItm.GetType
                    Case GetType(Anwender)
                        Return DirectCast(treeItm, Anwender)
                    Case GetType(Archiv)
                        ' An Archiv hangs under an Ordner, so its Parent is the folder and that
                        ' folder's Parent is the user.
                        Return DirectCast(treeItm, Archiv).Parent.Parent
                    Case GetType(Archiv2)
                        Return DirectCast(treeItm, Archiv2).Parent2.Parent.Parent
                    Case GetType(Ordner)
                        Return DirectCast(treeItm, Ordner).Parent

                    Case Else
                        Return Nothing
                End Select

            End If
        Catch ex As Exception
            ' A broken chain, such as a Nothing parent, lands here and the method falls through to
            ' the final Return Nothing.
            brinoFen.altatecClass.WriteErrLog(ex, "getUser")
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the tree folder named by setting.Ordner for the given user. blockWhileNavigating
    ''' stays True while the selection changes happen. It is cleared on the early exit and again
    ''' after the Try block; since the Catch does not rethrow, an exception still reaches that
    ''' reset.
    ''' </summary>
    Private Sub FindPath(user As Anwender)
        Try
            blockWhileNavigating = True

            If setting Is Nothing Then
                blockWhileNavigating = False
                Exit Sub
            End If

            Select Case setting.Ordner
                ' These two values are top-level folders directly under the user, so they are
                ' matched as a single path.
                Case "Posteingang", "Gesendete Objekte"
                    GoToFolder(user, setting.Ordner)

                ' This setting value does not match a folder path, so it is mapped to the
                ' SMS-Versand folder and its SMS Log archive.
                Case "SMS/SMS-Log"
                    GoToSubFolder(user, "SMS-Versand", "SMS Log")

                ' An empty setting leaves the current tree selection as it is.
                Case String.Empty
                    'do nothing

                Case Else
                    ' Any other name is treated as an archive under Posteingang. For example,
                    ' "Kunden" selects Posteingang first and then its archive whose SQL_Ordnerpfad
                    ' is "Kunden".
                    GoToSubFolder(user, "Posteingang", setting.Ordner)
            End Select
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "FindPath")
        End Try
        blockWhileNavigating = False
    End Sub

    ''' <summary>
    ''' Selects the first Unterordner of the user whose SQL_Ordnerpfad equals path. If none matches,
    ''' FirstOrDefault yields Nothing. SelectTreeItem then clears the old selection and throws on
    ''' the Nothing item, and it logs that itself.
    ''' </summary>
    Private Sub GoToFolder(user As Anwender, path As String)
        Try
            Dim zielOrdner As Ordner = user.Unterordner.Where(Function(o)
                                                                  Return o.SQL_Ordnerpfad = path
                                                              End Function).FirstOrDefault
            SelectTreeItem(zielOrdner)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "GoToFolder")
        End Try
    End Sub

    ''' <summary>
    ''' Two-step selection: the Ordner named path1 is expanded and selected, then its Archiv named
    ''' path2 is selected. Because SelectTreeItem clears the selection each time, only the archive
    ''' stays selected at the end. If path1 is not found, the Expanded call throws and the exception
    ''' is logged at the Catch with no selection change.
    ''' </summary>
    Private Sub GoToSubFolder(user As Anwender, path1 As String, path2 As String)
        Try
            Dim zielOrdner As Ordner = user.Unterordner.Where(Function(o)
                                                                  Return o.SQL_Ordnerpfad = path1
                                                              End Function).FirstOrDefault

            ' Expanding the parent folder first makes its archive children visible in the tree
            ' before one of them is selected.
            zielOrdner.Expanded = True
            SelectTreeItem(zielOrdner)

            Dim archiv1 As Archiv = zielOrdner.Archiv.Where(Function(o)
                                                                Return o.SQL_Ordnerpfad = path2
                                                            End Function).FirstOrDefault

            SelectTreeItem(archiv1)

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "GoToSubFolder")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves exactly one selected tree node. The old nodes' view-model Selected flags are reset
    ''' before TreeOrdner.SelectedItems is cleared, because after Clear those nodes are no longer
    ''' reachable through the collection. The new node is then marked on both the view model and the
    ''' control.
    ''' </summary>
    Private Sub SelectTreeItem(itm As Basis)
        Try
            For Each selected In TreeOrdner.SelectedItems
                selected.Selected = False
            Next
            TreeOrdner.SelectedItems.Clear()
            ' Expanding the target also opens its children, so a selected folder shows its
            ' archives.
            itm.Expanded = True
            itm.Selected = True
            TreeOrdner.SelectedItem = itm
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SelectTreeItem")
        End Try
    End Sub

    Private Sub btnNeueEmail_Click(sender As Object, e As RoutedEventArgs) Handles btnNeueEmail.Click
        Try
            createNewMail()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnNeueEmail_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the address search dialog, then starts either an SMS or an e-mail to the chosen
    ''' contact, depending on the selected tree node.
    ''' </summary>
    Private Sub createNewMail()
        Try
            If InterruptActionOnManySelected() Then Return

            Dim adressSuche As New AdressSuchMaske(0, "", "", "", "")
            adressSuche.ShowDialog()

            Dim ordnerItem = DirectCast(TreeOrdner.SelectedItem, TreeViewModel.Basis)
            ' Calling Equals on the literal means a Nothing SQL_Ordnerpfad gives False instead of
            ' throwing.
            If ordnerItem IsNot Nothing AndAlso "SMS".Equals(ordnerItem.SQL_Ordnerpfad) Then
                Dim smsWindow As New KurzmitteilungViaSMS(adressSuche.AnsprechpartnerName, adressSuche.ALTATECNummer, SelectedUsername, "")
                smsWindow.ShowDialog()
            Else
                If Not adressSuche.Abgebrochen Then
                    ' The recipient address is looked up from the chosen contact-person number.
                    ' The -1 sits in the position where replies and forwards pass the source
                    ' mail's Nummer, and the security level is taken from the current user.
                    brinoFen.altatecClass.EmailVersenden(adressSuche.ALTATECNummer, adressSuche.ASPNummer, String.Empty,
                                                        adressSuche.AnsprechpartnerName,
                                                        brinoFen.altatecClass.getEmailByASPNummer(adressSuche.ASPNummer),
                                                        String.Empty, String.Empty, " ",
                                                        String.Empty, String.Empty, String.Empty,
                                                        " ", String.Empty,
                                                        False, False, False, False, False, False, False, False, False,
                                                        -1,
                                                        brinoFen.altatecClass.getSicherheitsstufe(altatecClass.Username),
                                                        String.Empty, False, String.Empty, String.Empty,
                                                        True, True, False, False)
                End If
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "createNewMail")
        End Try
    End Sub

    Private Sub btnErledigt_Click(sender As Object, e As RoutedEventArgs) Handles btnErledigt.Click
        Try
            VerschiebeNachErledigt()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnErledigt_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Marks every selected mail as done in the database, one call per mail. It then reloads the
    ''' whole list so the grid shows the stored state. Nothing items in the selection are skipped.
    ''' </summary>
    Public Sub VerschiebeNachErledigt()
        Try
            For Each itm As EmailItem In listEmails.SelectedItems
                If itm IsNot Nothing Then
                    ComcenterSQL.SetzeErledigt(itm.Nummer)
                End If
            Next
            Lade_EMails(-1)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "VerschiebeNachErledigt")
        End Try
    End Sub

    Private Sub btnUngelesen_Click(sender As Object, e As RoutedEventArgs) Handles btnUngelesen.Click
        Try
            SetzeGelesen(False)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnUngelesen_Click")
        End Try
    End Sub

    Private Sub btnGelesen_Click(sender As Object, e As RoutedEventArgs) Handles btnGelesen.Click
        Try
            SetzeGelesen(True)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnGelesen_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the read state of every selected mail both in the database and on the EmailItem, so the
    ''' grid changes without a reload. SetzeUnGelesen takes the unread flag, so gelesen = True
    ''' passes False. After marking mails read, the mark-unread button is shown; after marking them
    ''' unread, it is collapsed. This button change happens even when nothing is selected.
    ''' </summary>
    Public Sub SetzeGelesen(gelesen As Boolean)
        Try
            If gelesen Then
                For Each itm As EmailItem In listEmails.SelectedItems
                    ComcenterSQL.SetzeUnGelesen(itm.Nummer, False)
                    itm.IstUngelesen = False
                Next
                btnUngelesen.Visibility = Visibility.Visible
            Else
                For Each itm As EmailItem In listEmails.SelectedItems
                    ComcenterSQL.SetzeUnGelesen(itm.Nummer, True)
                    itm.IstUngelesen = True
                Next
                btnUngelesen.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SetzeGelesen")
        End Try
    End Sub

    Private Sub btnKundeOeffnen_Click(sender As Object, e As RoutedEventArgs) Handles btnKundeOeffnen.Click
        Try
            ' Opens only the record of the single selected mail, and only when IstAltatecGestartet is
            ' set.
            If InterruptActionOnManySelected() Then Return
            If IstAltatecGestartet Then
                Dim itm As EmailItem = listEmails.SelectedItem
                If itm IsNot Nothing Then
                    ' The wait cursor is reset by a timer, not by AdresseOeffnen returning. A
                    ' background thread sleeps 2 seconds and then sets the arrow cursor through
                    ' Dispatcher.BeginInvoke, because window properties may only be changed on the
                    ' UI thread.
                    Me.Cursor = Cursors.Wait
                    brinoFen.altatecClass.AdresseOeffnen(itm.ALTATECNummer)

                    Dim thrd As New Thread(Sub()
                                               Thread.Sleep(2000)
                                               Dispatcher.BeginInvoke(Sub()
                                                                          Me.Cursor = Cursors.Arrow
                                                                      End Sub)
                                           End Sub)
                    thrd.Start()
                End If
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnKundeOeffnen_Click")
        End Try
    End Sub

    Private Sub btnWiedervorlage_Click(sender As Object, e As RoutedEventArgs) Handles btnWiedervorlage.Click
        Try
            erstelleWiedervorlage()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnWiedervorlage_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Creates a follow-up reminder for the single selected mail. The reminder text is a header
    ''' with the receive time, sender and subject, followed by the mail's plain text from
    ''' GibKlarText.
    ''' </summary>
    Private Sub erstelleWiedervorlage()
        Try
            If InterruptActionOnManySelected() Then Return

            Dim itm As EmailItem = listEmails.SelectedItem
            If itm IsNot Nothing Then

                Dim sText As String = String.Empty
                sText &= "Bitte beachten: email vom " & Format(itm.Uhrzeit, "dd.MM.yyyy HH: mm : ss") & vbNewLine & vbNewLine
                sText &= "Von:  " & itm.eFrom & vbNewLine
                sText &= "Betreff: " & itm.Betreff & vbNewLine & vbNewLine
                sText &= ComcenterSQL.GibKlarText(itm.Nummer)

                ' Start and end are both the current moment, with the times formatted as "HH:mm".
                ' The mail's Nummer and the "email" type link the reminder back to this mail.
                brinoFen.altatecClass.WiedervorlageSetzen(
                    Date.Now,
                    Date.Now,
                    Format$(Date.Now, "HH:mm"),
                    Format$(Date.Now, "HH:mm"),
                    itm.Betreff,
                    itm.AnsprechpartnerNummer,
                    itm.ALTATECNummer,
                    itm.Ansprechpartner,
                    sText,
                    itm.Projektnummer,
                    itm.Nummer,
                    "email"
                    )
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "erstelleWiedervorlage")
        End Try

    End Sub

    Private Sub btnMove_Click(sender As Object, e As RoutedEventArgs) Handles btnMove.Click
        Try
            ' The list is reloaded after Move even when the move dialog was cancelled.
            Move()

            Lade_EMails(-1)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnMove_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a target folder in MailMoveWindow and moves every selected mail there in the
    ''' database. EmailgruppenPanel.SuppressUpdate stays True while the dialog is open and the moves
    ''' run, so the panel does not refresh once per mail. It is cleared before UpdateMails so the
    ''' final refresh reaches the panel, and cleared again after the Try block to cover cancel and
    ''' exceptions.
    ''' </summary>
    Public Sub Move(Optional _isCopy As Boolean = False)
        Try
            Dim moveWindow = New MailMoveWindow()
            EmailgruppenPanel.SuppressUpdate = True
            moveWindow.ShowDialog()

            If Not moveWindow.Abgebrochen Then
                For Each itm As EmailItem In listEmails.SelectedItems
                    ' The target folder and the target user come from the dialog's SelectedPath,
                    ' so mails can move into another user's folders.
                    ComcenterSQL.VerschiebeInOrdner(itm, moveWindow.SelectedPath.SQL_Ordnerpfad, moveWindow.SelectedPath.Anwender)
                Next
                EmailgruppenPanel.SuppressUpdate = False
                UpdateMails(-1)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnMove_Click")
        End Try
        EmailgruppenPanel.SuppressUpdate = False
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As RoutedEventArgs) Handles btnDelete.Click
        Try
            Delete()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnDelete_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected mails in the database and removes their rows from the grid only when
    ''' LoescheEmail reports success. No reload is needed because the rows are dropped directly.
    ''' </summary>
    Public Sub Delete()
        Try
            If ComcenterSQL.LoescheEmail(listEmails.SelectedItems, SelectedUsername) Then
                listEmails.Container.DeleteSelectedItems()
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Delete")
        End Try
    End Sub

    Private Sub btnAnworten_Click(sender As Object, e As RoutedEventArgs) Handles btnAnworten.Click
        Try
            Antworten()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAnworten_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Replies to the sender of the single selected mail. The subject gets the "AW: " prefix, and
    ''' the body and attachment list are read from the database. The mail's Nummer and
    ''' Berechtigungsstufe are passed on so the reply is linked to the original.
    ''' </summary>
    Public Sub Antworten()
        Try
            If InterruptActionOnManySelected() Then Return

            Dim itm As EmailItem = listEmails.SelectedItem
            If itm IsNot Nothing Then
                ' Mode "1" marks the send window's action as a reply; the forward methods write
                ' "2".
                WriteReg("SendEmail_EmailAktionArt", "1")

                brinoFen.altatecClass.EmailVersenden(itm.ALTATECNummer, itm.AnsprechpartnerNummer, itm.Projektnummer,
                                                    itm.Ansprechpartner, itm.eFrom,
                                                    String.Empty, String.Empty, "AW: " & itm.Betreff,
                                                    String.Empty, String.Empty, String.Empty,
                                                    ComcenterSQL.getMailbody(itm),
                                                    ComcenterSQL.getAttachmentsString(itm.Nummer),
                                                    False, False, False, False, False, False, False, False, False,
                                                    itm.Nummer, itm.Berechtigungsstufe,
                                                    String.Empty, False, String.Empty, String.Empty,
                                                    True, True, False, False)
                UpdateMails(-1)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Antworten")
        End Try
    End Sub

    Private Sub btnAllenAntworten_Click(sender As Object, e As RoutedEventArgs) Handles btnAllenAntworten.Click
        Try
            AllenAntworten()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAllenAntworten_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Reply-all: the sender becomes the To address and the original To and CC addresses are merged
    ''' into the CC field. A multi-selection is rejected twice: first by
    ''' InterruptActionOnManySelected, then by SindMehrereEmailsSelektiert, which shows a message
    ''' box.
    ''' </summary>
    Public Sub AllenAntworten()
        Try
            If InterruptActionOnManySelected() Then Return

            If Not SindMehrereEmailsSelektiert Then
                Dim itm As EmailItem = listEmails.SelectedItem
                If itm IsNot Nothing Then
                    Dim CC As String = ""
                    CC = itm.CC
                    If Not CC.EndsWith(";") Then
                        CC &= ";"
                    End If
                    CC = ComcenterSQL.getToAlleAntworten(itm.eTo, CC)

                    WriteReg("SendEmail_EmailAktionArt", "1")
                    brinoFen.altatecClass.EmailVersenden(itm.ALTATECNummer, itm.AnsprechpartnerNummer, itm.Projektnummer,
                                                        itm.Ansprechpartner, itm.eFrom,
                                                        CC, String.Empty, "AW: " & itm.Betreff,
                                                        String.Empty, String.Empty, String.Empty,
                                                        ComcenterSQL.getMailbody(itm),
                                                        ComcenterSQL.getAttachmentsString(itm.Nummer),
                                                        False, False, False, False, False, False, False, False, False,
                                                        itm.Nummer, itm.Berechtigungsstufe,
                                                        String.Empty, False, String.Empty, String.Empty,
                                                        True, True, False, False)
                    UpdateMails(-1)
                End If
            Else
                brinoFen.altatecClass.MsgBox2("Es ist mehr als eine Email ausgewählt. Antworten nicht möglich." & vbNewLine &
                                    "Bitte wählen Sie nur eine Email aus.", MessageBoxButton.OK, "Antworten nicht möglich", MessageBoxImage.Information)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "AllenAntworten")
        End Try
    End Sub

    Private Sub btnWeiterleiten_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiterleiten.Click
        Try
            Weiterleiten()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnWeiterleiten_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the selected mail to a contact chosen in the address search. Cancelling the dialog
    ''' stops before the selection is read. The recipient address is looked up from the chosen
    ''' contact-person number, and the subject gets the "WG: " prefix.
    ''' </summary>
    Public Sub Weiterleiten()
        Try
            If InterruptActionOnManySelected() Then Return

            Dim adressSuche As New AdressSuchMaske(0, "", "", "", "")
            adressSuche.ShowDialog()

            If Not adressSuche.Abgebrochen Then

                Dim itm As EmailItem = listEmails.SelectedItem
                If itm IsNot Nothing Then
                    Dim NutzerEmailAdresse As String = brinoFen.altatecClass.getEmailByASPNummer(adressSuche.ASPNummer)

                    WriteReg("SendEmail_EmailAktionArt", "2")

                    brinoFen.altatecClass.EmailVersenden(adressSuche.ALTATECNummer, adressSuche.ASPNummer, itm.Projektnummer,
                                                        adressSuche.AnsprechpartnerName, NutzerEmailAdresse,
                                                        String.Empty, String.Empty, "WG: " & itm.Betreff,
                                                        String.Empty, String.Empty, String.Empty,
                                                        ComcenterSQL.getMailbody(itm),
                                                        ComcenterSQL.getAttachmentsString(itm.Nummer),
                                                        False, False, False, False, False, False, False, False, False,
                                                        itm.Nummer, itm.Berechtigungsstufe,
                                                        String.Empty, False, String.Empty, String.Empty,
                                                        True, True, False, False)
                    UpdateMails(-1)
                End If
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Weiterleiten")
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the selected mail like Weiterleiten but without asking for a recipient. The address
    ''' and contact numbers are passed as -1 and the names as empty strings, while body, attachments
    ''' and the mail's Nummer are still carried over.
    ''' </summary>
    Public Sub Weiterleiten2()
        Try
            If InterruptActionOnManySelected() Then Return

            Dim itm As EmailItem = listEmails.SelectedItem
            If itm IsNot Nothing Then

                WriteReg("SendEmail_EmailAktionArt", "2")

                brinoFen.altatecClass.EmailVersenden(-1, -1, String.Empty,
                                                    String.Empty, String.Empty,
                                                    String.Empty, String.Empty, "WG: " & itm.Betreff,
                                                    String.Empty, String.Empty, String.Empty,
                                                    ComcenterSQL.getMailbody(itm),
                                                    ComcenterSQL.getAttachmentsString(itm.Nummer),
                                                    False, False, False, False, False, False, False, False, False,
                                                    itm.Nummer, itm.Berechtigungsstufe,
                                                    String.Empty, False, String.Empty, String.Empty,
                                                    True, True, False, False)
                UpdateMails(-1)

            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Weiterleiten")
        End Try
    End Sub

    ''' <summary>
    ''' Shows whether the current user's out-of-office rule is active. When it is, the ribbon and
    ''' the warning text turn light coral and the warning group is shown. Both branches set all
    ''' three properties, so calling this again after the status changes switches the display back
    ''' cleanly.
    ''' </summary>
    Public Sub Zeige_AbwesenheitsRegel_Aktiv()
        Try
            If ComcenterSQL.GetAbwesenheits_Status(brinoFen.altatecClass.Username) Then
                Dim hintergrund As Brush = System.Windows.Media.Brushes.LightCoral

                rrvMain.Background = hintergrund
                txtWarnung.Background = hintergrund
                rrgWarnungBeiAbwesenheit.Visibility = Visibility.Visible
            Else
                Dim hintergrund As Brush = System.Windows.Media.Brushes.Transparent

                rrvMain.Background = hintergrund
                txtWarnung.Background = hintergrund
                rrgWarnungBeiAbwesenheit.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Zeige_AbwesenheitsRegel_Aktiv")
        End Try
    End Sub

    Private Sub btnSelectedAttachment_Click(sender As Object, e As RoutedEventArgs)
        Try
            attachmentButton_Clicked()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnSelectedAttachment_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Handled is set to False so the click keeps routing to parent elements after this handler
    ''' runs.
    ''' </summary>
    Private Sub btnAttachment_Click(sender As Object, e As RoutedEventArgs)
        Try
            e.Handled = False
            attachmentButton_Clicked()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAttachment_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the attachment list of the selected mail 100 ms after the click. A background thread
    ''' waits, then Dispatcher.Invoke runs the work on the UI thread. This way
    ''' listEmails.SelectedItem is read after the current click handling has returned.
    ''' </summary>
    Private Sub attachmentButton_Clicked()
        Try
            Dim t As New System.Threading.Thread(Sub()
                                              System.Threading.Thread.Sleep(100)
                                              Dispatcher.Invoke(Sub()
                                                                    Dim itm As EmailItem = listEmails.SelectedItem
                                                                    If itm IsNot Nothing Then
                                                                        ' The file names are joined into one string with a
                                                                        ' line break after each name.
                                                                        Dim files As List(Of String) = getEmailAttachments(itm.Nummer, False)
                                                                        Dim s As String = String.Empty
                                                                        For Each itm2 As String In files
                                                                            s &= itm2 & vbNewLine
                                                                        Next
                                                                    End If
                                                                End Sub)
                                          End Sub)

            t.Start()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "attachmentButton_Clicked")
        End Try
    End Sub

End Class
