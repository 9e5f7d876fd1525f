' A WPF user control that shows one group of email or fax items in a MyListBox and exposes that
' list through the AbstractEmailControl contract. It turns clicks, double-clicks, keys and
' context-menu commands into calls on the owning MainWindow, ComcenterSQL and the save helpers.
' The list box's SelectionChanged is mirrored into each EmailItem's Selected flag and then
' re-raised with this control as source. Most bulk actions hold the shared
' EmailgruppenPanel.SuppressUpdate at True while they run and end with a single Lade_EMails(-1)
' reload. ItemsSource must be assigned before Grouping and DeleteSelectedItems are used, because
' both read the list box's source or its default collection view.
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Navigation
Imports brinoFen
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports Microsoft.VisualStudio.OLE.Interop
Imports Telerik.Windows

Public Class EmailgruppenControl

    Implements INotifyPropertyChanged, AbstractEmailControl


    Public Property Titel As String Implements AbstractEmailControl.Titel
    ''' <summary>
    ''' IsOpen raises PropertyChanged so bindings follow it, while Titel is an auto property that
    ''' sends no notification.
    ''' </summary>
    Public Property IsOpen As Boolean Implements AbstractEmailControl.IsOpen
        Get
            Return _isOpen
        End Get
        Set(value As Boolean)
            _isOpen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsOpen"))
        End Set
    End Property

    ''' <summary>
    ''' Collapsed whenever MainWindow.IsShortContextMenu is set. The context menu's Opening handler
    ''' copies this value onto the long-menu entries.
    ''' </summary>
    Public ReadOnly Property MenuItemVisibility() As Visibility
        Get
            If (MainWindow.IsShortContextMenu) Then
                Return Windows.Visibility.Collapsed
            Else
                Return Windows.Visibility.Visible
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sets the listbox slection mode
    ''' </summary>
    Public Property ListSelectionMode As Object

    ''' <summary>
    ''' Every theme value, including unknown ones, yields Brushes.Orange, so the bound brush does
    ''' not change with LantelixThemeManager.Theme.
    ''' </summary>
    Public ReadOnly Property SelectedBorderBrush As SolidColorBrush
        Get
            Select Case brinoFen.GardeBex.LantelixThemeManager.Theme
                Case brinoFen.GardeBex.Enums.Theme.Classic
                    Return Brushes.Orange
                Case brinoFen.GardeBex.Enums.Theme.Dark
                    Return Brushes.Orange
                Case brinoFen.GardeBex.Enums.Theme.White
                    Return Brushes.Orange
                Case Else
                    Return Brushes.Orange
            End Select

        End Get

    End Property

    ''' <summary>
    ''' While True, which is the default, emailListBox_Loaded preselects the first item of the
    ''' source collection.
    ''' </summary>
    Public Property IsFirst As Boolean = True

    Private _isOpen As Boolean

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Holds the collection passed to ItemsSource. The getter returns this field rather than the
    ''' list box's source, so assigning emailListBox.ItemsSource directly would make the two
    ''' disagree.
    ''' </summary>
    Private _myItemssource As ObjectModel.ObservableCollection(Of EmailItem)

    Private isEmailSelectionChangeable As Boolean


    Public Event RoutedEventHandler()

    Property ListBox As MyListBox
        Get
            Return Me.emailListBox
        End Get
        Set(value As MyListBox)
            Me.emailListBox = value
        End Set
    End Property
    ''' <summary>
    ''' Die EMAIL ListControlKlasse hat eine eigene MaxHeigt-Eigenschaft, die die, der Listbox überschreibt
    ''' </summary>
    Public Property ListBoxMaxHeight As Double
        Get
            Return Me.emailListBox.MaxHeight
        End Get
        Set(value As Double)
            Me.emailListBox.MaxHeight = value
        End Set
    End Property

    Public Property ListBoxHeight As Double
        Get
            Return Me.emailListBox.Height
        End Get
        Set(value As Double)
            Me.emailListBox.Height = value

        End Set
    End Property
    ''' <summary>
    ''' The setter hands the collection to the list box, stores it and then notifies. Grouping
    ''' applied earlier is not carried over, because a new collection gets its own default view
    ''' without group descriptions.
    ''' </summary>
    Public Property ItemsSource As ObjectModel.ObservableCollection(Of EmailItem) Implements AbstractEmailControl.ItemsSource
        Set(value As Objectmodel.ObservableCollection(Of EmailItem))
            Me.emailListBox.ItemsSource = value
            Me._myItemssource = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ItemsSource"))
        End Set
        Get
            Return Me._myItemssource
        End Get
    End Property

    Public ReadOnly Property Items As Object
        Get
            Return Me.emailListBox.Items
        End Get
    End Property

    Public Property SelectedIndex As Nullable(Of Integer) Implements AbstractEmailControl.SelectedIndex
        Get
            Return Me.emailListBox.SelectedIndex
        End Get
        Set(value As Integer?)
            Me.emailListBox.SelectedIndex = value
        End Set
    End Property

    Public ReadOnly Property ItemContainerGenerator As Object
        Get
            Return Me.emailListBox.ItemContainerGenerator
        End Get
    End Property

    ''' <summary>
    ''' Stored separately from the list box and never assigned in this class, so it holds whatever a
    ''' caller set. The remark and security-level handlers act on this item, not on
    ''' emailListBox.SelectedItem.
    ''' </summary>
    Public Property SelectedItem As EmailItem Implements AbstractEmailControl.SelectedItem

    Public ReadOnly Property SelectedItems As Object Implements AbstractEmailControl.SelectedItems
        Get
            Return Me.emailListBox.SelectedItems
        End Get
    End Property
    ''' <summary>
    ''' ActualHeight stays 0 until the list box has gone through layout.
    ''' </summary>
    Public ReadOnly Property GroupHeight As Double
        Get
            Return Me.emailListBox.ActualHeight
        End Get
    End Property

    ''' <summary>
    ''' The setter passes the Control on to the MyListBox-typed ListBox property, so a value that is
    ''' not a MyListBox fails the conversion.
    ''' </summary>
    Public Property ContentControl As Control Implements AbstractEmailControl.ContentControl
        Get
            Return Me.ListBox
        End Get
        Set(value As Control)
            Me.ListBox = value
        End Set
    End Property

    Private _adressBezeichner As String
    Property AdressBezeichner As String Implements AbstractEmailControl.AdressBezeichner
        Get
            Return _adressBezeichner
        End Get
        Set(value As String)
            _adressBezeichner = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AdressBezeichner"))
        End Set
    End Property

    Private _datumssBezeichner As String
    Property DatumssBezeichner As String Implements AbstractEmailControl.DatumssBezeichner
        Get
            Return _datumssBezeichner
        End Get
        Set(value As String)
            _datumssBezeichner = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DatumssBezeichner"))
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            InitializeComponent()
            ' Making the control its own DataContext lets bindings in its markup resolve against
            ' the properties of this class. A failure here is only logged.
            Me.DataContext = Me
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Egc/New", "")
        End Try


    End Sub

    Private _grouping As Boolean

    ''' <summary>
    ''' Gibt an, ob die Gruppierung aktiviert ist. Als Gruppierung ist "Zeitgruppe" definiert
    ''' </summary>
    Public Property Grouping As Boolean
        Get
            Return _grouping
        End Get
        Set(value As Boolean)
            _grouping = value
            ' GetDefaultView returns the shared view of the current source. If ItemsSource is
            ' still unset, the call fails and only the log records it, while _grouping already
            ' holds the new value.
            Try
                If value Then
                    Dim view As CollectionView = CType(CollectionViewSource.GetDefaultView(Me.emailListBox.ItemsSource), CollectionView)
                    Dim groupDescription As New PropertyGroupDescription("Zeitgruppe")
                    ' Clearing before adding keeps a second assignment of True from stacking two
                    ' "Zeitgruppe" descriptions.
                    view.GroupDescriptions.Clear()
                    view.GroupDescriptions.Add(groupDescription)
                Else
                    CType(CollectionViewSource.GetDefaultView(Me.emailListBox.ItemsSource), CollectionView).GroupDescriptions.Clear()
                End If
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "Grouping", "")
            End Try
        End Set
    End Property

    Public Sub SelectAll() Implements AbstractEmailControl.SelectAll
        Try
            Me.emailListBox.SelectAll()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SelectAll", "")
        End Try
    End Sub

    Public Sub UnselectAll() Implements AbstractEmailControl.UnselectAll
        Try
            Me.emailListBox.UnselectAll()
            ' The loop clears Selected on every item, including items whose flag was set outside
            ' the list box's selection, which the SelectionChanged handler alone would not reset.
            For Each itm As EmailItem In Me.emailListBox.Items
                itm.Selected = False

            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "UnselectAll", "")
        End Try
    End Sub

    Protected Event _emailselectionChanged As SelectionChangedDelegate
    ''' <summary>
    ''' Subscribers are attached to the protected _emailselectionChanged. The RaiseEvent block is
    ''' empty, so notifications come only from RaiseEvent _emailselectionChanged in
    ''' emailListBox_SelectionChanged.
    ''' </summary>
    Public Custom Event SelectionChanged As SelectionChangedDelegate
        AddHandler(value As SelectionChangedDelegate)
            AddHandler _emailselectionChanged, value
        End AddHandler
        RemoveHandler(value As SelectionChangedDelegate)
            RemoveHandler _emailselectionChanged, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As SelectionChangedEventArgs)
        End RaiseEvent
    End Event
    Private Event AbstractEmailControl_emailselectionChanged As AbstractEmailControl.SelectionChangedDelegate Implements AbstractEmailControl._emailselectionChanged
    Private Event AbstractEmailControl_unselectAllEvent As AbstractEmailControl.UnselectAllDelegate Implements AbstractEmailControl._unselectAllEvent
    Protected Event _unselectAllEvent As UnselectAllDelegate
    ''' <summary>
    ''' Same pattern as SelectionChanged: handlers are stored on the protected _unselectAllEvent.
    ''' </summary>
    Public Custom Event UnselectAllEvent As UnselectAllDelegate
        AddHandler(value As UnselectAllDelegate)
            AddHandler _unselectAllEvent, value
        End AddHandler
        RemoveHandler(value As UnselectAllDelegate)
            RemoveHandler _unselectAllEvent, value
        End RemoveHandler
        RaiseEvent()
        End RaiseEvent
    End Event
    Private skipSelectionChange As Boolean
    ''' <summary>
    ''' Set by a double-click on the security-level spinner, so that the row's next MouseDoubleClick
    ''' is ignored once instead of opening the email.
    ''' </summary>
    Private suppressDoubleclick As Boolean = False
    Private Sub emailListBox_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles emailListBox.SelectionChanged
        Try
            ' Added items are flagged first and removed items cleared second, so each
            ' EmailItem.Selected matches the list box after every change.
            For Each itm As EmailItem In e.AddedItems
                itm.Selected = True
            Next
            For Each itm As EmailItem In e.RemovedItems
                itm.Selected = False
            Next
            ' The new args copy the routed event and both item lists but set Source to this
            ' control, letting a listener that watches several group controls tell which one
            ' changed.
            RaiseEvent _emailselectionChanged(Me, New SelectionChangedEventArgs(e.RoutedEvent, e.RemovedItems, e.AddedItems) With {.Source = Me})

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "emailListBox_SelectionChanged", "")
        End Try

    End Sub

    Private Sub emailListBox_PreviewMouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles emailListBox.PreviewMouseLeftButtonDown
        Try
            isEmailSelectionChangeable = False
            ' The press stays unhandled so the list box's normal mouse selection still runs.
            e.Handled = False
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "emailListBox_PreviewMouseLeftButtonDown", "")
        End Try

    End Sub


    Private Sub emailListBox_PreviewMouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles emailListBox.PreviewMouseLeftButtonUp
        Try
            isEmailSelectionChangeable = True


            Dim SourceItem As DependencyObject = e.OriginalSource
            ' Find the ListBoxItem to select
            Do While Not (SourceItem Is Nothing) And Not TypeOf SourceItem Is ListBoxItem
                SourceItem = VisualTreeHelper.GetParent(SourceItem)
            Loop
            Dim TargetItem As ListBoxItem = SourceItem
            If Not TargetItem Is Nothing Then
                ' Setting IsSelected raises the list box's SelectionChanged, which updates the
                ' Selected flags and the outer event.
                TargetItem.IsSelected = True
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "emailListBox_PreviewMouseLeftButtonUp", "")
        End Try


    End Sub

    Private Sub btnBemerkungen_Click(sender As Object, e As RoutedEventArgs)


        Try
            ' The button's DataContext is the row's EmailItem, which can differ from SelectedItem.
            Dim itm As EmailItem = CType(sender, Button).DataContext
            Dim eff As New StringEingabeFenster("Geben Sie eine Bemerkung ein.", "Bemerkung", itm.Bemerkungen)
            eff.ShowDialog()
            ' Unlike the subject dialog, an empty entry is applied as well, so clearing the text
            ' removes the remark. Both the row item and SelectedItem receive it, and
            ' speichereBemerkungen then persists the row item.
            itm.Bemerkungen = eff.EingegebenerString
            Me.SelectedItem.Bemerkungen = eff.EingegebenerString
            speichereBemerkungen(itm)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnBemerkungen_Click", "")
        End Try

    End Sub

    Private Sub btnAendereBetreff_Click(sender As Object, e As RoutedEventArgs)

        Try
            Dim itm As EmailItem = CType(sender, Button).DataContext
            Dim eff As New StringEingabeFenster("Geben Sie einen Betreff ein.", "Betreff", itm.Betreff)
            eff.ShowDialog()
            ' An empty entry leaves the subject unchanged and skips SpeichereBetreff.
            If Not String.IsNullOrEmpty(eff.EingegebenerString) Then
                itm.Betreff = eff.EingegebenerString
                SpeichereBetreff(itm)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAendereBetreff_Click", "")
        End Try

    End Sub

    Private Sub btnProjektnummer_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim itm As EmailItem = CType(sender, Button).DataContext
            Dim projfenster As New ProjektAuswahlFenster
            projfenster.ShowDialog()
            ' With an empty choice, an item that had no number is left as it is, and an item that
            ' had one triggers a question where only Yes goes on to store and save the empty
            ' number. A non-empty choice is always assigned and saved.
            If String.IsNullOrEmpty(projfenster.Projektnummer) Then
                If String.IsNullOrEmpty(itm.Projektnummer) Then Exit Sub
                If (altatecClass.MsgBox2("Möchten Sie die Projektnummer entfernen?", MessageBoxButton.YesNo, "Abfrage", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No) Then Exit Sub
            End If
            itm.Projektnummer = projfenster.Projektnummer
            SetzeProjektnummer(itm)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnProjektnummer_Click", "")
        End Try
    End Sub

    Private Sub comboSicherheitsstufe_Loaded(sender As Object, e As RoutedEventArgs)

        Try
            Dim co As ComboBox = CType(sender, ComboBox)
            ' The integers 0 to 9 are converted into this String array, giving the ten entries "0"
            ' through "9".
            Dim itms As String() = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9}
            co.ItemsSource = itms
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "comboSicherheitsstufe_Loaded", "")
        End Try

    End Sub

    Private Sub comboSicherheitsstufe_ValueChanged(sender As Object, e As Telerik.Windows.Controls.RadRangeBaseValueChangedEventArgs)

        Try

            ' Uses the SelectedItem property, so the level is saved only while a caller has set
            ' that property.
            If (Me.SelectedItem IsNot Nothing) Then
                SetzeSicherheitsStufe(Me.SelectedItem)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "comboSicherheitsstufe_ValueChanged", "")
        End Try

    End Sub

    Private Sub comboSicherheitsstufe_MouseLeave(sender As Object, e As MouseEventArgs)

        Try
            ' Moves keyboard focus back to the list as soon as the pointer leaves the spinner.
            Me.emailListBox.Focus()

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "comboSicherheitsstufe_MouseLeave", "")
        End Try

    End Sub
    ''' <summary>
    ''' Passes the item on to MyListBox.AddSelectedItems, which decides how it joins the selection.
    ''' </summary>
    Public Sub AddSelectedItems(itm As EmailItem) Implements AbstractEmailControl.AddSelectedItems
        Try
            Me.ListBox.AddSelectedItems(itm)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "AddSelectedItems", "")
        End Try
    End Sub
    Private Sub _lviewMacroActionsContextMenu_ItemClick(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles _lviewMacroActionsContextMenu.ItemClick

        Try
            ' The clicked RadMenuItem's Tag selects the command, so each Tag must match a Case
            ' string exactly, including umlauts and quotes.
            Dim selectedCommand = TryCast(e.OriginalSource, Telerik.Windows.Controls.RadMenuItem)
            Dim commandTag As String = selectedCommand.Tag
            Dim s_win As MainWindow = Me.ParentOfType(Of MainWindow)

            Dim emailGeaendert As Boolean = False
            ' SuppressUpdate is reset after the Catch, so it is cleared even when a command throws
            ' inside the loop.
            EmailgruppenPanel.SuppressUpdate = True
            ' Commands run once for each selected item unless their case ends with Exit For. Those
            ' cases either act through MainWindow without passing the item or handle only the
            ' first item.
            For Each it As EmailItem In Me.SelectedItems

                Select Case commandTag


                    ' An email opens only when exactly one item is selected, and a fax opens the
                    ' PDF of the current item with its default program. SetzeGelesen(True) runs in
                    ' both cases and the loop ends, so with three fax items selected only the
                    ' first PDF opens.
                    Case "Öffnen"
                        If Not s_win.SelectedPath.IstFax Then
                            If Me.SelectedItems.Count = 1 Then
                                SetzeUnGelesen(it.Nummer, False)
                                ShowEmailFunctions.ShowEmail(Me.SelectedItems(0), s_win)
                                emailGeaendert = False
                            End If
                        Else
                            Dim pdf As String = GetFaxPDF(it)
                            If Not String.IsNullOrEmpty(pdf) Then
                                Process.Start(pdf)
                                SetzeUnGelesen(it.Nummer, False)
                                emailGeaendert = False
                            End If

                        End If
                        s_win.SetzeGelesen(True)
                        Exit For
                    Case "Betreff ändern"
                        ' Runs per item, so three selected emails show three subject dialogs one
                        ' after another.
                        Dim eff As New StringEingabeFenster("Geben Sie einen Betreff ein.", "Betreff", it.Betreff)
                        eff.ShowDialog()
                        If Not String.IsNullOrEmpty(eff.EingegebenerString) Then
                            it.Betreff = eff.EingegebenerString
                            SpeichereBetreff(it)
                        End If
                    ' Antworten, AllenAntworten and Weiterleiten have no Exit For and are called
                    ' once for each selected item.
                    Case "Antworten"
                        s_win.Antworten()
                    Case "Allen antworten"
                        s_win.AllenAntworten()
                    Case "Weiterleiten"
                        s_win.Weiterleiten()
                    Case "Drucken"
                        it.PrintCommand.Execute(Nothing)
                    Case "Löschen"
                        s_win.Delete()
                        Exit For
                    Case "in Kundenakte springen"
                        altatecClass.AdresseOeffnen(it.ALTATECNummer)
                    Case "Einer Kundenakte hinzufügen (Alle)"
                        s_win.SetzeKundenakte(it, True)
                    Case "Einer Kundenakte hinzufügen (Diese)"
                        s_win.SetzeKundenakte(it, False)

                    Case "Auftrag anlegen"
                        MsgBox("TODO")
                    Case "in Ordner verschieben"
                        s_win.Move(False)
                        Exit For
                    Case "in Ordner 'Erledigt' verschieben"
                        s_win.VerschiebeNachErledigt()
                        Exit For
                    Case "Spam"
                        ' Spam goes to the folder of MainWindow.SelectedUsername, while the
                        ' own-folder move below uses the Posteingang of altatecClass.Username.
                        VerschiebeInOrdner(it, "Spam", MainWindow.SelectedUsername)

                        emailGeaendert = True
                    Case "Kein Spam"
                    Case "Als gelesen markieren"
                        s_win.SetzeGelesen(True)
                    Case "Als ungelesen markieren"
                        s_win.SetzeGelesen(False)
                    Case "Email Kopieren"
                        s_win.MoveTo(True)
                        emailGeaendert = True
                        Exit For
                    Case "In eigenen Ordner verschieben"
                        VerschiebeInOrdner(it, "Posteingang", altatecClass.Username)


                        emailGeaendert = True
                    Case "Ändern"
                        Dim aender As New AenderungenFenster(it)
                        aender.ShowDialog()
                    Case "Nochmal senden"
                        s_win.SendMail_NochmalsSenden(it)

                End Select

            Next
            ' A single reload follows the loop, and only when a case set emailGeaendert.
            If emailGeaendert = True Then s_win.Lade_EMails(-1)


        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "_lviewMacroActionsContextMenu_ItemClick", "")
        End Try
        EmailgruppenPanel.SuppressUpdate = False
    End Sub

    Private Sub runterklappRibbonB_Click(sender As Object, e As RoutedEventArgs)

        ' Clearing and then selecting makes this row the only selection before IsBigView expands
        ' it. The click stays unhandled, and UpdateFocus scrolls to the row and focuses it.
        Try
            Me.emailListBox.SelectedItems.Clear()
            Dim itm As EmailItem = CType(sender, RadRibbonButton).DataContext
            Me.emailListBox.SelectedItem = itm
            itm.IsBigView = True
            e.Handled = False
            UpdateFocus(itm.Nummer)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "runterklappRibbonB_Click", "")
        End Try


    End Sub

    Private Sub hochklappRibbonB_Click(sender As Object, e As RoutedEventArgs)

        Try
            ' Mirrors the expand handler: the row becomes the only selection, IsBigView is set to
            ' False, and focus returns to the row.
            Me.emailListBox.SelectedItems.Clear()
            Dim itm As EmailItem = CType(sender, RadRibbonButton).DataContext
            Me.emailListBox.SelectedItem = itm
            itm.IsBigView = False
            UpdateFocus(itm.Nummer)

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "hochklappRibbonB_Click", "")
        End Try

    End Sub

    Private Sub RadMenuItem_Loaded(sender As Object, e As RoutedEventArgs)

        Try
            Dim mnuItemA As Telerik.Windows.Controls.RadMenuItem = sender
            Dim iOInstance As New brinoFen.ImageHelper
            ' The account submenu is filled only while it has no items, because Loaded can fire
            ' again each time the menu is shown.
            If mnuItemA.Items.Count = 0 Then
                Dim s_Window As MainWindow = Me.ParentOfType(Of MainWindow)
                For Each uname As Konto In KontenVerwaltung.GibListeDerHinZuVerschiebendenAnwender
                    Dim rmenuitm As New RadMenuItem() With {.Header = uname.Name1, .Icon = New System.Windows.Controls.Image With {.Source = iOInstance.getUserPic(uname.Name1)}, .DataContext = uname}
                    mnuItemA.Items.Add(rmenuitm)
                    ' One Click handler is attached to the parent item per account. Click bubbles
                    ' up from the clicked child, e1.Source is that child, and only the handler
                    ' whose captured account name equals the child's header moves anything. With
                    ' four accounts, four handlers run per click and one of them matches.
                    AddHandler mnuItemA.Click, Sub(sender1 As Object, e1 As RoutedEventArgs)
                                                   Dim i As Int32 = 0
                                                   Dim selectedCommand = TryCast(e1.Source, Telerik.Windows.Controls.RadMenuItem)
                                                   Dim headerText As String = selectedCommand.Header
                                                   EmailgruppenPanel.SuppressUpdate = True
                                                   For Each selitm As EmailItem In Me.SelectedItems
                                                       If uname.Name1 = headerText Then

                                                           ComcenterSQL.VerschiebeInOrdner(selitm, "Posteingang", uname.Name1)
                                                           ' i counts every selected item, so the reload fires
                                                           ' once, after the last item; with three items
                                                           ' selected it fires when i is 2.
                                                           If i = Me.SelectedItems.Count - 1 Then s_Window.Lade_EMails(-1)

                                                       End If
                                                       i = i + 1

                                                   Next
                                                   EmailgruppenPanel.SuppressUpdate = False
                                               End Sub
                Next
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "RadMenuItem_Loaded", "")
        End Try

    End Sub

    Private Sub menuitmKopieren_Loaded(sender As Object, e As RoutedEventArgs) Handles menuitmKopieren.Loaded

        Try
            Dim mnuItemA As Telerik.Windows.Controls.RadMenuItem = sender
            Dim iOInstance As New brinoFen.ImageHelper
            If mnuItemA.Items.Count = 0 Then
                Dim s_Window As MainWindow = Me.ParentOfType(Of MainWindow)
                For Each uname As Konto In KontenVerwaltung.GibListeDerHinZuVerschiebendenAnwender
                    Dim rmenuitm As New RadMenuItem() With {.Header = uname.Name1, .Icon = New System.Windows.Controls.Image With {.Source = iOInstance.getUserPic(uname.Name1)}, .DataContext = uname}
                    mnuItemA.Items.Add(rmenuitm)
                    ' Same structure as the move submenu, but it copies with KopiereInOrdner and
                    ' does not touch SuppressUpdate.
                    AddHandler mnuItemA.Click, Sub(sender1 As Object, e1 As RoutedEventArgs)
                                                   Dim i As Int32 = 0
                                                   Dim selectedCommand = TryCast(e1.Source, Telerik.Windows.Controls.RadMenuItem)
                                                   Dim headerText As String = selectedCommand.Header
                                                   For Each selitm As EmailItem In Me.SelectedItems
                                                       If uname.Name1 = headerText Then

                                                           KopiereInOrdner(selitm, "Posteingang", uname.Name1)
                                                           If i = Me.SelectedItems.Count - 1 Then s_Window.Lade_EMails(-1)

                                                       End If
                                                       i = i + 1

                                                   Next

                                               End Sub
                Next
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "menuitmKopieren_Loaded", "")
        End Try

    End Sub

    Private Sub oeffneAnhang(sender As Object, e As MouseButtonEventArgs)

        Try
            ' The image's DataContext is the row's EmailItem, and MainWindow.OeffneAnhang handles
            ' the attachment from there.
            Dim itm As EmailItem = CType(sender, System.Windows.Controls.Image).DataContext
            Dim swin As MainWindow = Me.ParentOfType(Of MainWindow)
            swin.OeffneAnhang(itm)

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "oeffneAnhang", "")
        End Try
    End Sub

    Public Sub ListBoxItem_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Try
            ' Consumes the flag set by the spinner's double-click: one double-click is ignored,
            ' then normal behaviour resumes.
            If suppressDoubleclick = True Then
                suppressDoubleclick = False
                Exit Sub
            End If
            Dim s_win As MainWindow = Me.ParentOfType(Of MainWindow)
            Dim EI As EmailItem = CType(sender, ListBoxItem).DataContext
            ' Follows the same rules as the Öffnen command. SetzeGelesen(True) runs even when
            ' nothing opened, for example with two emails selected.
            If Not s_win.SelectedPath.IstFax Then
                If Me.SelectedItems.Count = 1 Then
                    SetzeUnGelesen(EI.Nummer, False)
                    ShowEmailFunctions.ShowEmail(Me.SelectedItems(0), s_win)

                End If
            Else
                Dim pdf As String = GetFaxPDF(EI)
                If Not String.IsNullOrEmpty(pdf) Then
                    Process.Start(pdf)
                    SetzeUnGelesen(EI.Nummer, False)
                End If

            End If
            s_win.SetzeGelesen(True)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "ListBoxItem_MouseDoubleClick", "")
        End Try
    End Sub


    Private Sub _lviewMacroActionsContextMenu_Opening(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles _lviewMacroActionsContextMenu.Opening
        Try
            Dim menu As RadContextMenu = CType(sender, RadContextMenu)
            ' With nothing selected the menu is closed and the event marked handled, but the
            ' visibility loop below still runs.
            If Me.SelectedItems.Count = 0 Then
                menu.IsOpen = False
                e.Handled = True
            End If
            ' Entries in this list follow MenuItemVisibility, so all of them collapse when
            ' IsShortContextMenu is set.
            Dim hiddenMenuItems As String() = {"Betreff ändern", "Antworten", "Allen antworten", "Weiterleiten", "in Ordner verschieben", "in Ordner 'Erledigt' verschieben", "Spam", "Email Kopieren", "In eigenen Ordner verschieben", "Verschieben", "Separator"}
            For Each obj As RadMenuItem In menu.Items
                If hiddenMenuItems.Contains(obj.Tag) Then obj.Visibility = Me.MenuItemVisibility
                ' "Ändern" appears only in fax mode with the short menu: IsFax True with
                ' MenuItemVisibility Collapsed gives Visible, and every other combination
                ' collapses the entry.
                If obj.Tag = "Ändern" Then
                    If MainWindow.IsFax Then
                        If Me.MenuItemVisibility = Visibility.Visible Then obj.Visibility = Visibility.Collapsed Else obj.Visibility = Visibility.Visible

                    Else
                        obj.Visibility = Visibility.Collapsed
                    End If

                End If
                If obj.Tag = "Drucken" Then
                    If MainWindow.IsPrintable Then obj.Visibility = Visibility.Visible Else obj.Visibility = Visibility.Collapsed
                End If
                If obj.Tag = "Nochmal senden" Then
                    If MainWindow.IstNochmalversendbar Then obj.Visibility = Visibility.Visible Else obj.Visibility = Visibility.Collapsed

                End If
                ' This check runs after the list check above, so IstBetreffEditierbar overrides
                ' the short-menu rule for "Betreff ändern".
                If obj.Tag = "Betreff ändern" Then
                    If EmailItem.IstBetreffEditierbar Then obj.Visibility = Visibility.Visible Else obj.Visibility = Visibility.Collapsed
                End If
                ' Both Kundenakte entries are hidden whenever KundenakteJN is True.
                If obj.Tag = "Einer Kundenakte hinzufügen (Alle)" Then
                    If MainWindow.KundenakteJN Then obj.Visibility = Visibility.Collapsed Else obj.Visibility = Visibility.Visible
                End If
                If obj.Tag = "Einer Kundenakte hinzufügen (Diese)" Then
                    If MainWindow.KundenakteJN Then obj.Visibility = Visibility.Collapsed Else obj.Visibility = Visibility.Visible
                End If

            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "_lviewMacroActionsContextMenu_Opening", "")
        End Try
    End Sub

    Private Sub btnAdresseOeffnen_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Marking the click handled keeps it from bubbling on to handlers higher up the row.
            e.Handled = True
            Dim itm As EmailItem = CType(sender, Button).DataContext
            Me.Cursor = Cursors.Wait
            altatecClass.AdresseOeffnen(itm.ALTATECNummer)
            ' The wait cursor is reset after a fixed two seconds by a separate thread. The reset
            ' goes through Dispatcher.BeginInvoke because the control's Cursor may only be changed
            ' on its UI thread.
            Dim bgw As New System.Threading.Thread(New System.Threading.ThreadStart(Sub()
                                                                                        System.Threading.Thread.Sleep(2000)
                                                                                        Me.Dispatcher.BeginInvoke(Sub()
                                                                                                                      Me.Cursor = Cursors.Arrow

                                                                                                                  End Sub)
                                                                                    End Sub))
            bgw.Start()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAdresseOeffnen_Click", "")
        End Try
    End Sub

    Private Sub comboSicherheitsstufe_PreviewMouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Try
            ' Marks the preview handled and sets suppressDoubleclick, so the row's double-click
            ' handler skips this gesture.
            suppressDoubleclick = True
            e.Handled = True
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "comboSicherheitsstufe_PreviewMouseDoubleClick", "")
        End Try
    End Sub

    Public Sub DeleteSelectedItems() Implements AbstractEmailControl.DeleteSelectedItems
        Try
            Dim index As Int32 = -1
            Dim selList As New List(Of EmailItem)
            ' The selection is copied first because removing items from the source changes
            ' SelectedItems during enumeration. index ends as the list position of the last item
            ' enumerated.
            For Each itm As EmailItem In Me.emailListBox.SelectedItems
                selList.Add(itm)
                index = Me.emailListBox.Items.IndexOf(itm)
            Next
            For Each itm As EmailItem In selList
                ' Requires ItemsSource to be an ObservableCollection(Of EmailItem).
                CType(Me.emailListBox.ItemsSource, ObjectModel.ObservableCollection(Of EmailItem)).Remove(itm)
            Next
            ' After removal, the same index points to the item that followed. For A,B,C,D,
            ' deleting C (index 2) leaves A,B,D and selects D; deleting D (index 3) leaves three
            ' items, 3 is not below 3, and the last item C is selected.
            If index < Me.emailListBox.Items.Count Then
                Me.emailListBox.SelectedItem = Me.emailListBox.Items(index)
            ElseIf Me.emailListBox.Items.Count > 0 Then
                Me.emailListBox.SelectedItem = Me.emailListBox.Items(Me.emailListBox.Items.Count - 1)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "EmailGruppenControl/DeleteSelectedItems", "")
        End Try

    End Sub

    Private Sub runterklappRibbonB_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)


    End Sub

    Private Sub comboSicherheitsstufe_Loaded_1(sender As Object, e As RoutedEventArgs)

        Try
            Dim Co As RadNumericUpDown = CType(sender, RadNumericUpDown)
            ' Caps the spinner's Maximum at MainWindow.Sicherheitsstufe every time it loads.
            Co.Maximum = MainWindow.Sicherheitsstufe
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "comboSicherheitsstufe_Loaded_1", "")
        End Try

    End Sub

    Private Sub emailListBox_KeyDown(sender As Object, e As KeyEventArgs) Handles emailListBox.KeyDown
        Try
            If e.Key = Key.Delete Then
                Try

                    Dim box As MyListBox = CType(sender, MyListBox)

                    EmailgruppenPanel.SuppressUpdate = True
                    ' The database delete uses a ToList snapshot and runs before
                    ' DeleteSelectedItems, which removes the rows and changes the selection.
                    ComcenterSQL.LoescheEmail(Me.emailListBox.SelectedItems.Cast(Of EmailItem)().ToList(), MainWindow.SelectedUsername)
                    DeleteSelectedItems()
                Catch ex As Exception
                    brinoFen.altatecClass.WriteErrLog(ex, "emailListBox_KeyDown", "")
                End Try

                ' Placed outside the inner Try, so SuppressUpdate is cleared even when the
                ' deletion fails.
                EmailgruppenPanel.SuppressUpdate = False


            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "emailListBox_KeyDown", "")
        End Try
    End Sub

    Private Sub emailListBox_Loaded(sender As Object, e As RoutedEventArgs) Handles emailListBox.Loaded
        Try
            If IsFirst Then
                ' FirstOrDefault returns Nothing for an empty collection and leaves nothing
                ' selected. Any failure here is swallowed without a log entry.
                Me.emailListBox.SelectedItem = CType(Me.emailListBox.ItemsSource, ObjectModel.ObservableCollection(Of EmailItem)).FirstOrDefault
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Sub UpdateFocus(nr As Long) Implements AbstractEmailControl.UpdateFocus
        Try
            ' Scrolling first gives a virtualized row the chance to get a container. If
            ' ContainerFromItem still returns Nothing, focus stays where it is, and errors are
            ' ignored.
            emailListBox.ScrollIntoView(Me.emailListBox.SelectedItem)

            Dim itm As ListBoxItem = Me.emailListBox.ItemContainerGenerator.ContainerFromItem(Me.emailListBox.SelectedItem)
            If Not itm Is Nothing Then itm.Focus()

        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveCommentsOfSelectedEmail() Implements AbstractEmailControl.SaveCommentsOfSelectedEmail

    End Sub

    ''' <summary>
    ''' The signature matches the list box's SelectionChanged handler, so the re-raised args pass
    ''' straight through.
    ''' </summary>
    Public Delegate Sub SelectionChangedDelegate(sender As Object, e As SelectionChangedEventArgs)
    Public Delegate Sub UnselectAllDelegate()
End Class
