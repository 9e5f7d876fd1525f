' Handles the view side of the main window. Window and splitter size changes recompute the
' bindable layout widths and restart gridTimer. The e-mail display mode is read from and written
' to the registry. Selected e-mails can be moved or copied to another user's inbox, and e-mails
' can be assigned to a customer file, either one mail or every mail of its address or fax number.
' A filter setting can be stashed and restored. Smaller handlers start searches, open the absence
' rule wizard and set the slider ticks.
Imports Telerik.Windows
Imports System.ComponentModel
Imports brinoFen.altatecClass
Imports Telerik.Windows.Documents
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged


    ''' <summary>
    ''' Any window resize recomputes the browser width through the same routine the splitter uses,
    ''' so both paths give the same layout.
    ''' </summary>
    Private Sub MainWindow_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        Try

            BrowserUndTabellenBreiteAnpassen()

        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_SizeChanged", "")
        End Try
    End Sub

    Public Property GridSplitColumnWidth0 As GridLength
        Get
            Return _gridSplitColumnWidth0
        End Get
        Set(value As GridLength)
            ' PropertyChanged is raised on every set, even when the value has not changed; the
            ' string passed must match the property name exactly, or bindings will not refresh.
            _gridSplitColumnWidth0 = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GridSplitColumnWidth0"))
        End Set
    End Property
    Public Property GridSplitColumnWidth1 As GridLength
        Get
            Return _gridSplitColumnWidth1
        End Get
        Set(value As GridLength)
            _gridSplitColumnWidth1 = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GridSplitColumnWidth1"))
        End Set
    End Property
    Public Property GridSplitColumnHeight As GridLength
        Get
            Return _gridSplitColumnHeight
        End Get
        Set(value As GridLength)
            _gridSplitColumnHeight = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GridSplitColumnHeight"))
        End Set
    End Property

    ''' <summary>
    ''' BrowserWidth is the bindable width of the browser area, set only by
    ''' BrowserUndTabellenBreiteAnpassen in this code.
    ''' </summary>
    Public Property BrowserWidth As Double
        Get
            Return _browserWidth
        End Get
        Set(value As Double)
            _browserWidth = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BrowserWidth"))
        End Set
    End Property

    Public Property GridViewWidth As Double
        Get
            Return _gridViewWidth
        End Get
        Set(value As Double)
            _gridViewWidth = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GridViewWidth"))
        End Set
    End Property

    Private Sub comboEmailDarstellung_Loaded(sender As Object, e As RoutedEventArgs) Handles comboEmailDarstellung.Loaded
        Try
            ' Missing registry values fall back to "Tabelle", which is not "2", so only a stored
            ' "2" selects the tile view.
            Dim value As String = getREG(EMAIL_STIL_REG, "Tabelle")
            ' Setting SelectedValue here raises SelectionChanged, which writes the registry value
            ' back and sets the panel mode. RemovedItems is empty on this first selection, so no
            ' restart prompt appears.
            comboEmailDarstellung.ItemsSource = {"Kacheln", "Tabelle"}
            If value = "2" Then
                comboEmailDarstellung.SelectedValue = "Kacheln"
            Else
                comboEmailDarstellung.SelectedValue = "Tabelle"
            End If
        Catch ex As Exception
            WriteErrLog(ex, "comboEmailDarstellung_Loaded", "")
        End Try
    End Sub

    Private Sub comboEmailDarstellung_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboEmailDarstellung.SelectionChanged
        Try
            If Not comboEmailDarstellung.SelectedValue Is Nothing Then
                ' The registry stores "2" for "Kacheln" and "1" for every other choice, matching
                ' what the Loaded handler reads back.
                If comboEmailDarstellung.SelectedValue = "Kacheln" Then
                    WriteReg(EMAIL_STIL_REG, "2")
                    EmailgruppenPanel.Modus = AnzeigeModus.liste
                Else
                    WriteReg(EMAIL_STIL_REG, "1")
                    EmailgruppenPanel.Modus = AnzeigeModus.tabelle
                End If

                ' The restart prompt appears only for a real change from an earlier selection, not
                ' for the initial one or a reselection of the same value.
                If e.RemovedItems.Count > 0 AndAlso Not comboEmailDarstellung.SelectedValue.Equals(e.RemovedItems(0)) Then
                    MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "comboEmailDarstellung_SelectionChanged", "")
        End Try
    End Sub

    Private Sub GridSplitter_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        Try
            BrowserUndTabellenBreiteAnpassen()
        Catch ex As Exception
            WriteErrLog(ex, "GridSplitter_SizeChanged", "")
        End Try
    End Sub


    Private Sub BrowserUndTabellenBreiteAnpassen()
        Try
            ' The width is the window width minus 15 on each side, the left splitter column, and a
            ' further 28. For example, with a 1200 window and a 300 column: 1200 - 30 - 300 - 28 =
            ' 842.
            BrowserWidth = ActualWidth - 15 * 2 - splitColumn0.ActualWidth - 28
            ' Stopping before starting restarts gridTimer's countdown, so a run of size changes
            ' keeps pushing its tick later instead of adding more.
            gridTimer.Stop()
            gridTimer.Start()
        Catch ex As Exception
            WriteErrLog(ex, "BrowserUndTabellenBreiteAnpassen", "")
        End Try
    End Sub

    Private Sub btnMoveToPerson_Click(sender As Object, e As RoutedEventArgs) Handles btnMoveToPerson.Click
        Try
            ' The button always moves, because MoveTo's isCopy defaults to False, and then reloads
            ' the list.
            MoveTo()
            Lade_EMails(-1)
        Catch ex As Exception
            WriteErrLog(ex, "btnMoveToPerson_Click", "")
        End Try
    End Sub

    Public Sub SetzeKundenakte(ByVal mail As EmailItem, Optional ByVal changeForAllAddresses As Boolean = False)
        Try
            'ev emailadr in register eintragen
            gEmailAdr = mail.eFrom
            Dim kMaske = New brinoFen.AdressSuchMaske(0, "", "", "", "")
            kMaske.ShowDialog()
            ' A cancelled dialog leaves without reloading the e-mail list.
            If kMaske.Abgebrochen Then
                Exit Sub
            End If

            If Not changeForAllAddresses Then
                ComcenterSQL.SetzeKundenakte(mail, kMaske.ALTATECNummer, kMaske.ASPNummer, kMaske.AnsprechpartnerName)
            Else
                Dim email As String = ""
                Dim wasOutgoing = False
                ' Incoming mail ("EE") is matched by its sender and outgoing mail ("EA") by its
                ' recipient. Any other kz leaves email empty and treats the mail as incoming.
                If mail.kz = "EE" Then
                    email = mail.eFrom
                    wasOutgoing = False
                ElseIf mail.kz = "EA" Then
                    email = mail.eTo
                    wasOutgoing = True
                End If
                ' The plain And evaluates both sides; Abgebrochen is already known to be False
                ' here, so the user's Yes alone decides.
                If MsgBox2(String.Format("Wollen Sie wirklich {0} '{1}' der Kundenakte '{2}({3})' zuordnen?", If(IsFax, "alle Faxe der Faxnummer", "alle Emails der Emailadresse"), email, kMaske.Firmenbezeichnung, kMaske.AnsprechpartnerName), MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes And Not kMaske.Abgebrochen Then
                    ' The fax branch stores the fax number taken from the mail's Nummer instead of
                    ' an e-mail address.
                    If IsFax Then
                        'Email-Abage zum Ansprechpartner
                        ComcenterSQL.SaveFaxAdr(kMaske.ALTATECNummer, kMaske.ASPNummer, ComcenterSQL.GetFaxnummer(mail.Nummer))
                        ComcenterSQL.SetzeKundenakteFuerEmailAdresse(mail, kMaske.ALTATECNummer, kMaske.ASPNummer, kMaske.AnsprechpartnerName, ComcenterSQL.GetFaxnummer(mail.Nummer), IsFax)
                    Else
                        'Email-Abage zum Ansprechpartner
                        ComcenterSQL.SaveEmailAdr(kMaske.ALTATECNummer, kMaske.ASPNummer, email)

                        If Not wasOutgoing Then
                            ComcenterSQL.SetzeKundenakteFuerEmailAdresse(mail, kMaske.ALTATECNummer, kMaske.ASPNummer, kMaske.AnsprechpartnerName, mail.eFrom, IsFax)
                        Else
                            ComcenterSQL.SetzeKundenakteFuerEmailAdresse(mail, kMaske.ALTATECNummer, kMaske.ASPNummer, kMaske.AnsprechpartnerName, mail.eTo, IsFax)
                            ' Outgoing mail gets both update calls with the recipient address;
                            ' incoming mail gets only the first, with the sender address.
                            ComcenterSQL.SetzeKundenakteFuerEmailAdresse2(mail, kMaske.ALTATECNummer, kMaske.ASPNummer, kMaske.AnsprechpartnerName, mail.eTo, IsFax)

                        End If
                    End If
                End If
            End If
            ' The list is reloaded after every path that got past the dialog, even when the user
            ' answered No.
            Lade_EMails(-1)
        Catch ex As Exception
            WriteErrLog(ex, "SetzeKundenakte", "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves, or with isCopy copies, every selected e-mail into the "Posteingang" folder of the
    ''' user picked in the dialog. If no user is picked, nothing is changed.
    ''' </summary>
    Public Sub MoveTo(Optional ByVal isCopy As Boolean = False)
        Try
            Dim perAusw As New PersonenauswahlFenster("Email kopieren zu...")
            perAusw.ShowDialog()


            ' Panel updates are held back while the items are moved one by one.
            EmailgruppenPanel.SuppressUpdate = True
            For Each item As EmailItem In listEmails.SelectedItems
                If perAusw.Anwender IsNot Nothing Then
                    If isCopy Then
                        ComcenterSQL.KopiereInOrdner(item, "Posteingang", perAusw.Anwender.Name)
                    Else
                        ComcenterSQL.VerschiebeInOrdner(item, "Posteingang", perAusw.Anwender.Name)
                    End If
                End If
            Next

        Catch ex As Exception
            WriteErrLog(ex, "MoveTo", "")
        End Try
        ' The reset sits outside the Try, so SuppressUpdate is cleared even when a move fails
        ' partway.
        EmailgruppenPanel.SuppressUpdate = False

    End Sub

    Private Sub txtWarnung_PreviewMouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles txtWarnung.PreviewMouseLeftButtonDown
        Try
            ' Marking the event handled in the preview phase stops the click from reaching the
            ' text block or other handlers.
            e.Handled = True
            Oeffne_AbwesenheitsRegelassistent()

        Catch ex As Exception
            WriteErrLog(ex, "txtWarnung_PreviewMouseLeftButtonDown", "")
        End Try
    End Sub

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Try
            ' Closing the main window ends the whole application, including any other windows that
            ' are still open.
            Application.Current.Shutdown()
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_Closed", "")
        End Try
    End Sub

    Private Sub ImgFilter_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles ImgFilter.MouseDown
        Try
            ' Only the left button starts the search; other buttons are ignored.
            If e.ChangedButton = MouseButton.Left Then
                Suche()
            End If

        Catch ex As Exception
            WriteErrLog(ex, "ImgFilter_MouseDown", "")
        End Try
    End Sub


    Private Sub MainWindow_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            ' PreviewKeyDown reaches the window before the focused control, so every key press
            ' anywhere restarts timer's countdown.
            timer.Stop()
            timer.Start()
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_PreviewKeyDown", "")
        End Try
    End Sub

    Private Sub sliderUpdateInteval_Loaded(sender As Object, e As RoutedEventArgs) Handles sliderUpdateInteval.Loaded
        Try
            Dim slider As Telerik.Windows.Controls.RadSlider = sender
            Dim tickValues As New System.Windows.Media.DoubleCollection

            ' Ticks are 5, then 30 to 600 in steps of 30, which makes 21 ticks in all.
            tickValues.Add(5)
            For i = 30 To 600 Step 30
                tickValues.Add(i)
            Next

            slider.Ticks = tickValues
            slider.TickPlacement = Telerik.Windows.Controls.TickPlacement.BottomRight
        Catch ex As Exception
            WriteErrLog(ex, "sliderUpdateInteval_Loaded", "")
        End Try
    End Sub

    Private Sub sliderEmailMaximum_Loaded(sender As Object, e As RoutedEventArgs) Handles sliderEmailMaximum.Loaded
        Try
            Dim slider As Telerik.Windows.Controls.RadSlider = sender
            Dim tickValues As New System.Windows.Media.DoubleCollection

            ' Ten ticks, from 500 to 5000 in steps of 500.
            For i = 500 To 5000 Step 500
                tickValues.Add(i)
            Next

            slider.Ticks = tickValues
            slider.TickPlacement = Telerik.Windows.Controls.TickPlacement.BottomRight
        Catch ex As Exception
            WriteErrLog(ex, "sliderEmailMaximum_Loaded", "")
        End Try
    End Sub



    ''' <summary>
    ''' Returns True when the caller should stop because more than one e-mail is selected; zero or
    ''' one selected returns False. On an error it returns False, so the action continues.
    ''' </summary>
    Private Function InterruptActionOnManySelected() As Boolean

        Try
            If listEmails.SelectedItems.Count > 1 Then
                MsgBox2("Bitte wählen Sie nicht mehr als eine E-Mail aus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return True
            End If

            Return False

        Catch ex As Exception
            WriteErrLog(ex, "InterruptActionOnManySelected", "")
            Return False
        End Try

    End Function


    Private Sub btnSuche_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles btnSuche.MouseRightButtonDown
        Try
            ' A right-click runs executeSearch with True.
            executeSearch(True)
        Catch ex As Exception
            WriteErrLog(ex, "btnSuche_MouseRightButtonDown", "")
        End Try

    End Sub


    Private Sub saveSetting()
        ' The current setting is stashed and replaced by a fresh FilterSetting. Calling this twice
        ' before loadSetting overwrites the stash with the fresh object, and the original is lost.
        tmp_setting = setting
        setting = New FilterSetting()
    End Sub

    Private Sub loadSetting()
        ' The stash is not cleared after restoring, so later calls restore the same object again;
        ' with no stash, the current setting is kept.
        If tmp_setting IsNot Nothing Then
            setting = tmp_setting
        End If
    End Sub


End Class
