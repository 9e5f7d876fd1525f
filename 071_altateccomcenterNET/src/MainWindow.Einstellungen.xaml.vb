' Runs the main window's folder context menu, settings page, picture download and keyboard
' shortcuts. Connection settings go both ways through getREG and WriteReg: fillConnectionSettings
' (called from initTemplate) loads the stored server, database, user, port, VPN and encrypted
' passwords into the settings controls, and btnSaveConnection_Click writes them back and checks
' the user password before storing the login. The folder menu depends on RadContextMenu_Opened
' storing and selecting the clicked tree item before OnContextMenuClick reads it. Keys go from
' MainWindow_KeyDown to HandleKeyEvent. hasWindowRendered, set after the first render, tells the
' theme handler whether folders may be reloaded.
Imports Telerik.Windows.Controls

Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports brinoFen.GardeBex
Imports System.ComponentModel

Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex.Enums

Partial Public Class MainWindow
    Inherits Window
    Implements IMainWindow
    Implements INotifyPropertyChanged

#Region "AttributeAndEvents"

#End Region

    ''' <summary>
    ''' Picks the action from the clicked menu item's header text, compared as literal German
    ''' strings, so a header changed in the markup no longer matches its case. Exceptions from any
    ''' branch are logged by WriteErrLog and not shown to the user.
    ''' </summary>
    Private Sub OnContextMenuClick(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            ' TryCast yields Nothing when the original source is not a RadMenuItem; reading Header
            ' on the next line then throws, and the catch logs it.
            Dim menuItem As RadMenuItem = TryCast(DirectCast(e, Telerik.Windows.RadRoutedEventArgs).OriginalSource, RadMenuItem)
            Dim header As String = menuItem.Header

            ' The branch is chosen by the clicked item, and the actions below use the tree's
            ' selected item, which RadContextMenu_Opened sets to the clicked item.
            Dim selectedItem As TreeViewModel.Basis = TreeOrdner.SelectedItem
            ' Dispatches on the runtime type of the clicked node's data item: Ordner nodes hold a
            ' collection of Archiv child nodes, and only these two types have menu actions.
            Select Case clickedElement.Item.[GetType]()
                Case GetType(TreeViewModel.Ordner)
                    Select Case header
                        Case "Ordner hinzufügen"
                            Dim window As StringEingabeFenster = New StringEingabeFenster("Ordner hinzufügen...", "Bitte geben Sie den Namen für den neuen Ordner ein!", "")
                            window.ShowDialog()

                            If Not String.IsNullOrEmpty(window.EingegebenerString) Then
                                Dim ParentName = selectedItem.Name
                                ' Any parent name beginning with "SMS" is cut to those three
                                ' characters, e.g. "SMS Eingang" becomes "SMS".
                                If ParentName.StartsWith("SMS") Then
                                    ParentName = ParentName.Substring(0, 3)
                                End If
                                ' Backslash-joined path, e.g. parent "Inbox" and input "Projekt"
                                ' give "Inbox\Projekt"; the same string is used for the duplicate
                                ' check and the insert.
                                Dim CompleteName = ParentName & "\" & window.EingegebenerString

                                ' On a duplicate the user only gets a message and nothing is
                                ' written.
                                If Not ComcenterSQL.doesFolderAlreadyExist(SelectedUsername, ParentName, CompleteName) Then
                                    Dim lastID = ComcenterSQL.OrdnerHinzufuegen(SelectedUsername, CompleteName, False)
                                    ' Only a positive returned index adds a tree node, so an
                                    ' insert returning zero or less leaves the tree unchanged and
                                    ' shows nothing.
                                    If lastID > 0 Then
                                        ' The new node can be deleted and renamed, and its SQLPfad
                                        ' is read back from the database by the new index rather
                                        ' than taken from CompleteName.
                                        DirectCast(TreeOrdner.SelectedItem, TreeViewModel.Ordner).Archiv.Add(New TreeViewModel.Archiv() With {.Name = window.EingegebenerString, .IsDeletable = True, .IsRenamable = True, .DB_Index = lastID, .Parent = TreeOrdner.SelectedItem, .SQLPfad = ComcenterSQL.GibOrdnerPfad(lastID)})
                                    End If
                                Else
                                    MsgBox2("Dieser Ordner existiert bereits!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                                End If

                            End If
                        Case "Ordnerinhalt leeren"
                            ' Clears through ComcenterSQL for the selected user, then reloads the
                            ' mail list so the display matches the database.
                            ComcenterSQL.ClearEmails(SelectedUsername)
                            Lade_EMails(-1)
                    End Select
                Case GetType(TreeViewModel.Archiv)
                    Select Case header
                        Case "Ordner umbenennen"
                            Dim selectedArchiv As TreeViewModel.Archiv = TreeOrdner.SelectedItem
                            Dim eingegebeneZeichenkette As String = selectedArchiv.Name
                            Dim window As StringEingabeFenster = New StringEingabeFenster("Ordner umbenennen...", "Bitte geben Sie den neuen Namen für diesen Ordner an!", selectedArchiv.Name)
                            window.ShowDialog()

                            If Not String.IsNullOrEmpty(window.EingegebenerString) Then
                                ' The stored path joins the parent's name, with the same SMS prefix
                                ' rule as at creation, and the new name. The current list contents
                                ' are passed along as the folder's mails.
                                Dim ParentName = selectedArchiv.Parent.Name
                                If ParentName.StartsWith("SMS") Then
                                    ParentName = ParentName.Substring(0, 3)
                                End If
                                Dim CompleteName = ParentName & "\" & window.EingegebenerString
                                ComcenterSQL.OrdnerUmbenennen(selectedArchiv.DB_Index, CompleteName, listEmails.ItemsSource.ToList())

                                ' The in-memory name changes only after OrdnerUmbenennen has
                                ' returned without throwing.
                                selectedArchiv.Name = window.EingegebenerString

                                ' Removing and re-adding the same node moves the renamed folder to
                                ' the end of its parent's child collection.
                                Dim tmp = selectedArchiv.Parent
                                tmp.Archiv.Remove(selectedArchiv)
                                tmp.Archiv.Add(selectedArchiv)
                            End If
                        Case "Ordner löschen"
                            ' Only an explicit No cancels; any other dialog result goes on to
                            ' delete.
                            If MsgBox2("Möchten Sie den Ordner wirklich löschen?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No Then
                                Return
                            End If
                            Dim selectedArchiv As TreeViewModel.Archiv = TreeOrdner.SelectedItem
                            ' The question about contained mails is asked only when the current
                            ' mail list is not empty.
                            If listEmails.ItemsSource.Count > 0 Then
                                If MsgBox2("Möchten Sie die enthaltenen E-Mails verschieben?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                                    listEmails.SelectAll()
                                Else
                                    ' Declining the move deletes every mail in the current list
                                    ' for the user before the folder row is removed.
                                    ComcenterSQL.LoescheEmail(listEmails.ItemsSource.ToList, SelectedUsername)
                                End If
                            End If
                            ' The database row goes first, then the node is removed from its
                            ' parent's children.
                            ComcenterSQL.OrdnerLoeschen(selectedArchiv.DB_Index)
                            selectedArchiv.Parent.Archiv.Remove(selectedArchiv)
                        Case "Ordnerinhalt leeren"
                        Case "Als Favoritenordner festlegen"
                            ' This entry only shows an information message.
                            MsgBox2("Archiv Als Favoritenordner festlegen", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End Select
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "OnContextMenuClick", "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the window content has been drawn.
    ''' </summary>
    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)
        Try

            ' Prompts the user to check the login data when rbiConnection.IsDefault is set.
            If rbiConnection.IsDefault Then
                MsgBox2("Überprüfen Sie Ihre Login-Daten", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If

            listEmails.Focus()

            ForceBrowserDraw()

            ' cbxThemes_SelectionChanged reads this flag so LadeOrdner runs only once the window
            ' has rendered.
            hasWindowRendered = True
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_ContentRendered", "")
        End Try
    End Sub

    ''' <summary>
    ''' fillThemes catches its own exceptions, so the connection fields are still filled if the
    ''' theme list fails.
    ''' </summary>
    Private Sub initTemplate()
        Try
            fillThemes()
            fillConnectionSettings()
        Catch ex As Exception
            WriteErrLog(ex, "initTemplate", "")
        End Try
    End Sub

    Private Sub fillThemes()
        Try
            ' Adds every Theme value except None, in enum order.
            For Each enumItem As brinoFen.GardeBex.Enums.Theme In [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
                If enumItem <> brinoFen.GardeBex.Enums.Theme.None Then
                    cbxThemes.Items.Add(enumItem)
                End If
            Next
            ' A programmatic selection change in WPF raises SelectionChanged, so if the handler is
            ' attached this first call sets userChangedTheme without asking for a restart.
            cbxThemes.SelectedItem = LantelixThemeManager.Theme
        Catch ex As Exception
            WriteErrLog(ex, "fillThemes", "")
        End Try
    End Sub

    Private Sub fillConnectionSettings()
        Try
            ' Each missing registry value falls back to an empty string.
            tbxServer.Text = getREG("ODBCSERVER", "")
            tbxDatabase.Text = getREG("ODBCDBName", "")
            tbxUser.Text = getREG("ODBCUser", "")
            ' Stored passwords are decrypted with the same parameter 1 that
            ' btnSaveConnection_Click passes to Verschlüsseln.
            pwbPasswordDatabase.PasswortFeld.Password = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
            tbxPort.Text = getREG("ODBCPORT", "")
            tbxVPN.Text = getREG("VPNConnect", "")
            pwbPasswordUser.PasswortFeld.Password = Entschlüsseln(getREG("StartPWD", ""), 1)
            Username = getREG("USERNAME_momentan", "")
        Catch ex As Exception
            WriteErrLog(ex, "fillConnectionSettings", "")
        End Try
    End Sub

    Private Sub cbxThemes_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        Try
            LantelixThemeManager.Theme = cbxThemes.SelectedItem

            ' Re-initialises the window control, then repaints every open window with the new
            ' background colour.
            LantelixWindow.LantelixWindowControl.Init(True, False, True)
            For Each win As Window In Application.Current.Windows
                win.Background = AltatecFarben.AltatecHintergrund
            Next
            InvalidateVisual()
            UpdateLayout()

            ' The first change, including the initial one from fillThemes, only sets the flag;
            ' every later change asks for a restart.
            If userChangedTheme Then
                MsgBox2("Bitte starten Sie die Anwendung neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                userChangedTheme = True
            End If

            If hasWindowRendered Then
                LadeOrdner()
            End If
        Catch ex As Exception
            WriteErrLog(ex, "cbxThemes_SelectionChanged", "")
        End Try
    End Sub

    Private Function checkUserBConnection() As Boolean
        Try
            ' Built from the current field values, not the stored ones, so unsaved entries can be
            ' tested; pooling=false makes each test open a new connection instead of reusing a
            ' pooled one.
            Dim strConn As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", tbxServer.Text, tbxUser.Text, pwbPasswordDatabase.PasswortFeld.Password, tbxDatabase.Text, tbxPort.Text)
            ' A trivial query: any non-Nothing table counts as a working connection, and an
            ' exception ends in the False return below.
            Dim tbl As DataTable = getDataTable("SELECT 1;", "", strConn)
            If Not tbl Is Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteErrLog(ex, "checkUserBConnection", "")
        End Try
        Return False
    End Function

    Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs) Handles btnTestConnection.Click
        Try
            Me.Cursor = Cursors.Wait
            ' Tests the values currently typed in, without saving them.
            If checkUserBConnection() Then
                MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            WriteErrLog(ex, "btnTestConnection_Click", "")
        End Try
    End Sub

    Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Clears these two stored keys before the connection values are written.
            WriteReg("ComCenterUserSave", "")
            WriteReg("ComCenterTreeSave", "")


            WriteReg("ODBCSERVER", tbxServer.Text)
            WriteReg("ODBCDBName", tbxDatabase.Text)
            WriteReg("ODBCUser", tbxUser.Text)
            WriteReg("ODBCKennwort", Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
            WriteReg("ODBCPORT", tbxPort.Text)
            WriteReg("VPNConnect", tbxVPN.Text)

            ' The typed password is compared with the value returned for the selected user; the
            ' connection settings above are already written whatever the result.
            Dim UserPWD As String = getUserPWD(cbxUsernameUser.Name)

            ' On a mismatch the stored current user and start password are cleared, the field is
            ' emptied and the method returns before getDBConn.
            If pwbPasswordUser.PasswortFeld.Password <> UserPWD Then
                WriteReg("USERNAME_momentan", "")
                WriteReg("StartPWD", "")
                pwbPasswordUser.PasswortFeld.Password = ""
                MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
                Return
            End If

            ' On a match the user name is stored in plain text and the password encrypted with
            ' parameter 1, the same way fillConnectionSettings reads them.
            WriteReg("USERNAME_momentan", cbxUsernameUser.Name)
            WriteReg("StartPWD", Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))

            Username = cbxUsernameUser.Name


            ' Rebuilds the connection, although the message tells the user the settings take
            ' effect after a restart.
            getDBConn()
            MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbNewLine & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Catch ex As Exception
            WriteErrLog(ex, "btnSaveConnection_Click", "")
        End Try
    End Sub


    Private Sub loadPictures()
        ' Starts loading only when CheckDBVerbindung returns Nothing or an empty string; otherwise
        ' nothing happens and no message is shown.
        If String.IsNullOrEmpty(CheckDBVerbindung()) Then

            Me.Cursor = Cursors.Wait
            BusyIndicatorBilderLaden.IsBusy = True
            BusyIndicatorBilderLaden2.IsBusy = True

            rrBusyInd.Visibility = Visibility.Visible

            ' BilderLaden gets a status callback, a flag and a progress callback; both callbacks
            ' may run off the UI thread, so they reach the controls through the Dispatcher.
            BilderLaden(True,
                        Sub(e As GrafikenDownloaderEventArgs)
                            ' Running reports show no message; a non-success end shows either the
                            ' "already loading" note or the error text.
                            If e.Status <> GrafikenDownloaderStatus.Running Then
                                If e.Status <> GrafikenDownloaderStatus.FinishedSuccessfully Then

                                    Dim message As String = e.Ex.Message
                                    ' Matches the exception text of an aborted thread literally,
                                    ' so the check depends on the German runtime message.
                                    If "Der Thread wurde abgebrochen.".Equals(message) Then
                                        MsgBox2("Die Bilder werden schon geladen.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                                    Else
                                        MsgBox2("Beim Laden der Bilder ist ein Fehler aufgetreten." & vbNewLine & e.Ex.Message, MessageBoxButton.OK, "Fehler", MessageBoxImage.Information, MessageBoxOptions.None)
                                    End If

                                End If
                            End If

                            ' The busy indicators and cursor are reset asynchronously at
                            ' background priority on every status callback, including Running
                            ' ones.
                            Dispatcher.BeginInvoke(Sub()
                                                       Me.Cursor = Cursors.Arrow
                                                       BusyIndicatorBilderLaden.IsBusy = False
                                                       BusyIndicatorBilderLaden2.IsBusy = False
                                                       rrBusyInd.Visibility = Visibility.Collapsed
                                                   End Sub, Threading.DispatcherPriority.Background)
                        End Sub, True, Sub(e As GrafikenDownloaderEventArgs)
                                           ' Invoke waits for the UI update; e.g. Counter 12 shows
                                           ' "Grafiken (Lädt 12)" above "aktualisieren".
                                           Dispatcher.Invoke(Sub()
                                                                 btnBilderLaden.Text = String.Format("Grafiken {0}" & vbNewLine & "aktualisieren", "(Lädt " & e.Counter & ")")
                                                             End Sub)
                                       End Sub)
        End If
    End Sub


    Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
        Try
            Close()
        Catch ex As Exception
            WriteErrLog(ex, "rbiClose_Click", "")
        End Try
    End Sub

    Private Sub btnTestUserLogin_Click(sender As Object, e As RoutedEventArgs)
        Try

            ' A failed connection test ends the check with no message of its own.
            If Not checkUserBConnection() Then Return

            ' The typed password is encrypted with parameter 1 before CheckUserLogin compares it.
            If CheckUserLogin(cbxUsernameUser.Name, Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1)) Then
                MsgBox2("Benutzerzugangsdaten sind korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                MsgBox2("Benutzerzugangsdaten sind nicht korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If

        Catch ex As Exception
            WriteErrLog(ex, "btnTestUserLogin_Click", "")
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
        Try
            Close()
        Catch ex As Exception
            WriteErrLog(ex, "btnClose_Click", "")
        End Try
    End Sub

    Private Sub RadContextMenu_Opened(sender As Object, e As RoutedEventArgs)
        Try
            ' Stores the tree item under the mouse in clickedElement, which OnContextMenuClick
            ' reads to pick its branch.
            clickedElement = TryCast(sender, RadContextMenu).GetClickedElement(Of RadTreeViewItem)()
            If clickedElement IsNot Nothing Then
                ' Selecting the clicked item makes TreeOrdner.SelectedItem the node the menu
                ' actions work on.
                clickedElement.IsSelected = True
            End If
        Catch ex As Exception
            WriteErrLog(ex, "RadContextMenu_Opened", "")
        End Try
    End Sub

    Private Sub MainWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            HandleKeyEvent(e)
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_KeyDown", "")
        End Try
    End Sub

    Private Sub MainWindow_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            ' Ctrl+F is handled on key release and moves focus to the search box.
            If My.Computer.Keyboard.CtrlKeyDown And e.Key = Key.F Then
                txtSuche.Focus()
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_KeyUp", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles all the KeyEvents in the Main Window
    ''' </summary>
    Private Sub HandleKeyEvent(e As KeyEventArgs)
        Try
            ' Set for the whole key handling. The reset sits in the Finally block, so neither a
            ' caught exception nor an early Return leaves it set.
            EmailgruppenPanel.SuppressUpdate = True
            ' Enter is left unhandled so other handlers see it; the Finally block still runs on
            ' this Return.
            If e.Key = Key.Enter Then
                e.Handled = False
                Return
            End If
            ' After this block the plain-key Select below still runs for the same key, so Ctrl+E
            ' reaches both Case Key.E branches and Ctrl+A both select-all calls.
            If My.Computer.Keyboard.CtrlKeyDown Then
                Select Case e.Key
                    Case Key.K
                        ' InterruptActionOnManySelected returning True stops the action.
                        If Not InterruptActionOnManySelected() Then
                            If EmailSingleton.Instance.OneItemSelected Then
                                Me.Cursor = Cursors.Wait
                                brinoFen.altatecClass.AdresseOeffnen(listEmails.SelectedItem.ALTATECNummer)
                                ' The thread only posts the cursor reset back to the Dispatcher,
                                ' so the reset is queued after AdresseOeffnen has returned.
                                Dim myThread As New System.Threading.Thread(Sub()
                                                                         Me.Dispatcher.BeginInvoke(Sub()
                                                                                                       Me.Cursor = Cursors.Arrow
                                                                                                   End Sub)
                                                                     End Sub)
                                myThread.Start()
                            End If
                        End If
                    Case Key.H
                        If EmailSingleton.Instance.OneItemSelected Then
                            SetzeKundenakte(listEmails.SelectedItem, True)
                        End If
                    Case Key.M
                        Move(False)
                    Case Key.E
                        VerschiebeNachErledigt()
                    Case Key.S
                        For Each Email As EmailItem In listEmails.SelectedItems
                            ' Each selected mail is moved to "Spam" one by one, and the list is
                            ' reloaded once afterwards.
                            ComcenterSQL.VerschiebeInOrdner(Email, "Spam", SelectedUsername)
                        Next
                        Lade_EMails(-1)
                    Case Key.G
                        SetzeGelesen(True)
                    Case Key.U
                        SetzeGelesen(False)
                    Case Key.P
                        ' Printing needs a selected mail, but setzeProjektNummer runs either way.
                        If listEmails.SelectedItem Is Nothing = False Then
                            Print(listEmails.SelectedItem, WebBrowser1.Document)
                        End If
                        setzeProjektNummer()
                    Case Key.A
                        listEmails.SelectAll()
                    Case Key.W
                        ' Resending is offered only when IstNochmalversendbar is set, and then for
                        ' every selected mail.
                        If IstNochmalversendbar Then
                            For Each Email As EmailItem In listEmails.SelectedItems
                                SendMail_NochmalsSenden(Email)
                            Next
                        End If
                    Case Else
                        'Nothing
                End Select
            End If
            Select Case e.Key
                Case Key.F1
                    HilfeOeffnenWIKI("ComCenter.net", "", False)
                Case Key.F3
                Case Key.F4
                    createNewMail()
                Case Key.F5
                    UpdateMails(-1)
                Case Key.F6
                    ' Exit Select and the Return below both leave through the Finally block.
                    If IsPrintable = False Then Exit Select
                    If InterruptActionOnManySelected() Then Return
                    ' And evaluates both operands, so the button visibility is read even with no
                    ' selection.
                    If listEmails.SelectedItem IsNot Nothing And btnDrucken.Visibility = Visibility.Visible Then
                        Print(listEmails.SelectedItem, WebBrowser1.Document)
                    End If
                Case Key.F9
                    erstelleWiedervorlage()
                Case Key.F11
                    ' Diese Taste soll an dieser Stelle nichts tun, deswegen gibt es keinen Code.
                Case Key.F12
                    Close()
                Case Key.E
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        For Each Email As EmailItem In listEmails.SelectedItems
                            If Email IsNot Nothing Then
                                ComcenterSQL.SetzeErledigt(Email.Nummer)
                            End If
                        Next
                        Lade_EMails(-1)
                    End If
                Case Key.Delete
                    Delete()
                Case Key.Escape
                    ' Damit Escape hier nicht mehr reingebribbelt wird.
                Case Else
                    If e.Key = Key.A And My.Computer.Keyboard.CtrlKeyDown Then
                        listEmails.SelectAll()
                    End If
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "HandleKeyEvent", "")
        Finally
            EmailgruppenPanel.SuppressUpdate = False
        End Try
    End Sub


End Class
