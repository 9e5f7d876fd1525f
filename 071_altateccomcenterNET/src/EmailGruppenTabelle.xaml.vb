' Shows emails as a grouped, selectable Telerik RadGridView and exposes that grid to the rest of
' the application through AbstractEmailControl. The control is its own DataContext, so XAML
' bindings read its properties directly. Row edits, context-menu commands and drag starts all act
' on the grid's current selection. They write changes through ComcenterSQL and, where the list
' must change, ask the hosting MainWindow to reload. Bulk operations set the shared
' EmailgruppenPanel.SuppressUpdate flag to True and clear it afterwards. Several private flags
' (blockDragging, suppressDoubleclick, PreventOverflowBySelection) pass one-shot decisions from
' one event handler to a later one.
Imports System.Windows.Media
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Imports System
Imports Telerik.Windows
Imports Telerik.Windows.Data
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports Telerik.Windows.Controls.Animation
Imports Telerik.Windows.DragDrop.Behaviors
Imports Telerik.Windows.DragDrop
Imports Telerik.Windows.Persistence
Imports Telerik.Windows.Persistence.Storage
Imports Telerik.Windows.Persistence.Services
Imports brinoFen

''' <summary>
''' Every binding in the XAML resolves against this instance, because the constructor sets
''' DataContext to Me; computed properties such as BetreffHintergrund are therefore read straight
''' from here.
''' </summary>
Public Class EmailGruppenTabelle
    Implements INotifyPropertyChanged
    Implements AbstractEmailControl

    ''' <summary>
    ''' Has the same shape as the WPF SelectionChanged handler, so subscribers receive a normal
    ''' SelectionChangedEventArgs rebuilt from the grid's own event.
    ''' </summary>
    Public Delegate Sub SelectionChangedDelegate(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)
    Public Delegate Sub UnselectAllDelegate()

    ''' <summary>
    ''' Stays Nothing until the getter or setter runs; the getter then creates an empty collection.
    ''' </summary>
    Private _myItemssource As ObservableCollection(Of EmailItem)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' The getter never returns Nothing, but a collection it creates lazily is not handed to the
    ''' grid; only the setter assigns gridViewEmails.ItemsSource.
    ''' </summary>
    Public Property ItemsSource() As ObservableCollection(Of EmailItem) Implements AbstractEmailControl.ItemsSource
        Get
            If _myItemssource Is Nothing Then
                _myItemssource = New ObservableCollection(Of EmailItem)
            End If
            Return _myItemssource
        End Get
        Set(ByVal value As ObservableCollection(Of EmailItem))
            _myItemssource = value
            ' Notification is raised before the grid receives the new collection, so listeners
            ' that query the grid at this point still see the old rows.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ItemsSource"))
            gridViewEmails.ItemsSource = value
        End Set
    End Property

    ''' <summary>
    ''' The border is 1 only when the Office2013 theme is active and subjects are editable; any
    ''' other theme gives 0, whatever the editable flag says.
    ''' </summary>
    Public Shared ReadOnly Property CellTextBoxBorderThickness As System.Windows.Thickness
        Get
            If brinoFen.GardeBex.LantelixThemeManager.Theme = brinoFen.GardeBex.Enums.Theme.Office2013 Then
                If EmailItem.IstBetreffEditierbar Then
                    Return New Thickness(1)
                Else
                    Return New Thickness(0)
                End If
            Else
                Return New Thickness(0)
            End If
        End Get
    End Property
    Private _isOpen As Boolean
    Public Property IsOpen As Boolean Implements AbstractEmailControl.IsOpen
        Get
            Return _isOpen
        End Get
        Set(ByVal value As Boolean)
            _isOpen = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsOpen"))
        End Set
    End Property

    Private _Titel As String
    ''' <summary>
    ''' Unlike the other settable properties here, setting Titel raises no PropertyChanged, so
    ''' bindings keep the value they read first.
    ''' </summary>
    Public Property Titel As String Implements AbstractEmailControl.Titel
        Get
            Return _Titel
        End Get
        Set(ByVal value As String)
            _Titel = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the grid itself; the setter replaces the field that every other member of this class
    ''' operates on.
    ''' </summary>
    Public Property ContentControl As Control Implements AbstractEmailControl.ContentControl
        Get
            Return gridViewEmails
        End Get
        Set(ByVal value As Control)
            gridViewEmails = value
        End Set
    End Property

    ''' <summary>
    ''' Only ResetGridSettings sets this, and nothing in this class sets it back to False, so once a
    ''' reset has happened this instance never saves its layout again.
    ''' </summary>
    Dim doNotSaveSetting As Boolean = False
    ''' <summary>
    ''' The flag is set only after the file delete succeeds; if DeleteSetting throws, saving stays
    ''' enabled and the error is logged.
    ''' </summary>
    Friend Sub ResetGridSettings()
        Try

            GridViewSerializationHelper.DeleteSetting("Comcenter.bin")
            doNotSaveSetting = True
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "doNotSaveSetting")

        End Try
    End Sub


    ''' <summary>
    ''' Computed on every read and never announced through PropertyChanged, so bindings get the
    ''' IstBetreffEditierbar value from the moment they evaluate.
    ''' </summary>
    Public ReadOnly Property BetreffHintergrund As SolidColorBrush
        Get
            If (EmailItem.IstBetreffEditierbar) Then
                Return Brushes.White
            Else
                Return Brushes.Transparent
            End If
        End Get
    End Property

    ''' <summary>
    ''' The context-menu Opening handler applies this value to the list of entries in magicStrings,
    ''' which hides them all in short-menu mode.
    ''' </summary>
    Public ReadOnly Property MenuItemVisibility As Visibility
        Get
            If MainWindow.IsShortContextMenu Then
                Return Visibility.Collapsed
            Else
                Return Visibility.Visible
            End If
        End Get
    End Property

    ''' <summary>
    ''' The order matters: InitializeComponent creates gridViewEmails before any handler is attached
    ''' to it, and the persistence provider is registered before LoadGridSettings restores the
    ''' layout. An exception at any step skips all later steps and is logged; for example, if
    ''' DatenLaden fails, no layout or grouping is applied.
    ''' </summary>
    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            InitializeComponent()
            Me.DataContext = Me
            ' Drag start is routed to OnGridViewDragInitialize, which may cancel the drag or build
            ' the payload.
            DragDropManager.AddDragInitializeHandler(gridViewEmails, AddressOf OnGridViewDragInitialize)
            DragDropManager.AddGiveFeedbackHandler(gridViewEmails,
                 Sub()
                 End Sub)

            DragDropManager.AddDragDropCompletedHandler(gridViewEmails,
                Sub()
                End Sub)
            ' Registers the custom property provider for RadGridView with the Telerik persistence
            ' service, so it takes part when the layout is saved to or loaded from Comcenter.bin.
            ServiceProvider.RegisterPersistenceProvider(Of ICustomPropertyProvider)(GetType(RadGridView), New GridViewCustomSerialization.GridViewCustomPropertyProvider())

            altatecClass.DatenLaden()
            ' The saved layout is restored before the time grouping is added below.
            LoadGridSettings()
            LadeGruppen()
            Dim aNummer As String = altatecClass.gAnpassungsnummer
            ' The project-creation menu entry is shown for one specific customisation number only
            ' and is collapsed for all others.
            Select Case aNummer
                Case "CALNEDEX"
                    mnuProjekterstellen.Visibility = Windows.Visibility.Visible
                Case Else
                    mnuProjekterstellen.Visibility = Windows.Visibility.Collapsed
            End Select

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "New")
        End Try


    End Sub


    ''' <summary>
    ''' Groups the rows by the string property Zeitgruppe; gridViewEmails_DataLoaded then expands
    ''' every group after each load.
    ''' </summary>
    Private Sub LadeGruppen()
        Try

            Dim gd As GroupDescriptor = New GroupDescriptor
            gd.Member = "Zeitgruppe"
            gd.MemberType = GetType(System.String)
            gridViewEmails.GroupDescriptors.Add(gd)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "LadeGruppen")
        End Try

    End Sub

    ''' <summary>
    ''' The drag is cancelled when the mouse press began inside a TextBox, so text selection in
    ''' editable cells does not start a drag. Otherwise the selected emails are copied into a new
    ''' list, which keeps later selection changes from altering the payload.
    ''' </summary>
    Private Sub OnGridViewDragInitialize(sender As Object, e As DragInitializeEventArgs)
        Try
            If blockDragging Then
                e.Cancel = True
                Return
            End If

            Dim dropDetails as New DropIndicationDetails()
            Dim items As New List(Of EmailItem)()
            For Each itm As EmailItem In TryCast(sender, RadGridView).SelectedItems
                items.Add(itm)
            Next
            ' This code is catered for RadGridView. However you can adjust e.Data depending on the type of your view.
            Dim payload As IDragPayload = DragDropPayloadManager.GeneratePayload(Nothing)
            ' Drop targets read the payload by these two keys, "DraggedData" for the list and
            ' "DropDetails" for the indicator details, so the key strings must match on both
            ' sides.
            payload.SetData("DraggedData", items)
            payload.SetData("DropDetails", dropDetails)

            e.Data = payload



            ' Offsetting by the start point keeps the drag visual where the row was grabbed
            ' instead of jumping to the cursor's corner.
            e.DragVisualOffset = e.RelativeStartPoint
            e.AllowedEffects = System.Windows.DragDropEffects.All
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "OnGridViewDragInitialize")

        End Try
    End Sub

    Sub AddSelectedItems(itm As EmailItem) Implements AbstractEmailControl.AddSelectedItems

    End Sub

    ''' <summary>
    ''' Only stored here; it is not kept in step with the grid, so it does not follow clicks in the
    ''' grid and setting it selects no row.
    ''' </summary>
    Private _SelectedIndex As System.Nullable(Of Integer)


    Public Property SelectedIndex() As System.Nullable(Of Integer) Implements AbstractEmailControl.SelectedIndex
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _SelectedIndex = value
        End Set
    End Property


    ''' <summary>
    ''' Raised directly by gridViewEmails_SelectionChanged, because the RaiseEvent block of
    ''' SelectionChanged below is empty.
    ''' </summary>
    Protected Event _emailselectionChanged As SelectionChangedDelegate

    ''' <summary>
    ''' Adding or removing a handler is forwarded to _emailselectionChanged, which is where the
    ''' notifications actually come from.
    ''' </summary>
    Public Custom Event SelectionChanged As SelectionChangedDelegate
        AddHandler(ByVal value As SelectionChangedDelegate)
            AddHandler _emailselectionChanged, value
        End AddHandler
        RemoveHandler(ByVal value As SelectionChangedDelegate)
            RemoveHandler _emailselectionChanged, value
        End RemoveHandler
        RaiseEvent()
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Backing event behind the public UnselectAllEvent accessors.
    ''' </summary>
    Protected Event _unselectAllEvent As UnselectAllDelegate

    Private Event AbstractEmailControl__emailselectionChanged As AbstractEmailControl.SelectionChangedDelegate Implements AbstractEmailControl._emailselectionChanged
    Private Event AbstractEmailControl__unselectAllEvent As AbstractEmailControl.UnselectAllDelegate Implements AbstractEmailControl._unselectAllEvent

    Public Custom Event UnselectAllEvent As UnselectAllDelegate
        AddHandler(ByVal value As UnselectAllDelegate)
            AddHandler _unselectAllEvent, value
        End AddHandler
        RemoveHandler(ByVal value As UnselectAllDelegate)
            RemoveHandler _unselectAllEvent, value
        End RemoveHandler
        RaiseEvent()
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Each EmailItem's Selected flag is updated before the suppression check, so item flags stay
    ''' correct even when forwarding is skipped. When PreventOverflowBySelection is set, exactly one
    ''' change is swallowed and the flag clears itself. The forwarded args carry Source = Me, so
    ''' subscribers see this control rather than the inner grid.
    ''' </summary>
    Private Sub gridViewEmails_SelectionChanged(sender As Object, e As SelectionChangeEventArgs) Handles gridViewEmails.SelectionChanged
        Try
            For Each itm As EmailItem In e.AddedItems
                itm.Selected = True
            Next

            For Each itm As EmailItem In e.RemovedItems
                itm.Selected = False
            Next
            If PreventOverflowBySelection Then
                PreventOverflowBySelection = False
                Return
            End If
            RaiseEvent _emailselectionChanged(Me, New SelectionChangedEventArgs(e.RoutedEvent, e.RemovedItems, e.AddedItems) With {.Source = Me})
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gridViewEmails_SelectionChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the grid's selection raises gridViewEmails_SelectionChanged, which resets each
    ''' item's Selected flag and forwards the change.
    ''' </summary>
    Public Sub UnselectAll() Implements AbstractEmailControl.UnselectAll
        Try

            Me.gridViewEmails.SelectedItems.Clear()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "UnselectAll")
        End Try

    End Sub

    ''' <summary>
    ''' Clearing first means the result is exactly the items of ItemsSource, even if some rows were
    ''' already selected. If ItemsSource is Nothing, the loop throws and the error is logged.
    ''' </summary>
    Public Sub SelectAll() Implements AbstractEmailControl.SelectAll
        Try
            Me.gridViewEmails.SelectedItems.Clear()
            For Each itm As EmailItem In Me.gridViewEmails.ItemsSource
                Me.gridViewEmails.SelectedItems.Add(itm)
            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SelectAll")
        End Try

    End Sub

    Public Property SelectedItem() As EmailItem Implements AbstractEmailControl.SelectedItem
        Get
            Return Me.gridViewEmails.SelectedItem
        End Get
        Set(ByVal value As EmailItem)
            Me.gridViewEmails.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so callers such as the context-menu handler use it late-bound (For Each,
    ''' Count, index 0) on the grid's live collection.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As Object Implements AbstractEmailControl.SelectedItems
        Get
            Return Me.gridViewEmails.SelectedItems
        End Get
    End Property

    Private _adressBezeichner As String
    Public Property AdressBezeichner As String Implements AbstractEmailControl.AdressBezeichner
        Get
            Return _adressBezeichner
        End Get
        Set(ByVal value As String)
            _adressBezeichner = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AdressBezeichner"))
        End Set
    End Property
    Private _datumssBezeichner As String
    Public Property DatumssBezeichner As String Implements AbstractEmailControl.DatumssBezeichner
        Get
            Return _datumssBezeichner
        End Get
        Set(ByVal value As String)
            _datumssBezeichner = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DatumssBezeichner"))
        End Set
    End Property

    ''' <summary>
    ''' Only the top-level entries of Items.Groups are expanded; Groups is Nothing when no grouping
    ''' is in effect, and then nothing happens.
    ''' </summary>
    Public Sub ExpandAll()
        Try

            Dim g
            If gridViewEmails.Items.Groups IsNot Nothing Then
                For Each g In gridViewEmails.Items.Groups
                    gridViewEmails.ExpandGroup(g)
                Next

            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "ExpandAll")
        End Try
    End Sub

    ''' <summary>
    ''' The clicked image's DataContext is the row's EmailItem; if the control is not hosted in a
    ''' MainWindow, ParentOfType returns Nothing, the call throws and the error is logged.
    ''' </summary>
    Private Sub btnAttachment_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim email As EmailItem = DirectCast((sender), Image).DataContext
            Me.ParentOfType(Of MainWindow).OeffneAnhang(email)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnAttachment_PreviewMouseDown")
        End Try
    End Sub

    ''' <summary>
    ''' A right click selects its row only when it lands directly on a TextBlock; clicks on other
    ''' elements leave the selection as it is. e.Handled stays False so the context menu still opens
    ''' and its commands act on SelectedItems.
    ''' </summary>
    Private Sub gridViewEmails_PreviewMouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles gridViewEmails.PreviewMouseRightButtonDown
        Try
            Dim source As FrameworkElement = DirectCast(e.OriginalSource, FrameworkElement)
            If source.GetType() = GetType(System.Windows.Controls.TextBlock) Then
                Dim row As Telerik.Windows.Controls.GridView.GridViewRow = source.ParentOfType(Of Telerik.Windows.Controls.GridView.GridViewRow)()
                If row IsNot Nothing Then
                    row.IsSelected = True
                End If

            End If
            e.Handled = False
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gridViewEmails_PreviewMouseRightButtonDown")
        End Try
    End Sub
    ''' <summary>
    ''' Fires on every focus loss, so the subject is written to the database even when the text did
    ''' not change; rows without an EmailItem DataContext are skipped.
    ''' </summary>
    Private Sub TextBox_LostFocus(sender As Object, e As RoutedEventArgs)
        Try
            Dim tbx As TextBox = sender
            Dim email As EmailItem = DirectCast((tbx.DataContext), EmailItem)
            If Not (email Is Nothing) Then
                email.Betreff = tbx.Text
                ComcenterSQL.SpeichereBetreff(email)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "TextBox_LostFocus")
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the subject handler, there is no Nothing check, so a missing DataContext throws and
    ''' the error is logged.
    ''' </summary>
    Private Sub TextBox_LostFocus_1(sender As Object, e As RoutedEventArgs)
        Try
            Dim tbx As TextBox = sender
            Dim email As EmailItem = DirectCast((tbx.DataContext), EmailItem)
            email.Bemerkungen = tbx.Text
            ComcenterSQL.speichereBemerkungen(email)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "TextBox_LostFocus_1")
        End Try
    End Sub

    ''' <summary>
    ''' Used before every context-menu command and copy operation, so remarks typed into a row are
    ''' stored before the command changes or moves that email.
    ''' </summary>
    Private Sub SaveComments(email as EmailItem)
        ComcenterSQL.speichereBemerkungen(email)
    End Sub
    ''' <summary>
    ''' The clicked item's Tag string selects the command. SuppressUpdate is cleared both after the
    ''' loop and after the Catch, so an exception cannot leave it set. updateNeeded collects
    ''' requests from all iterations, so that, for example, marking three rows as spam moves three
    ''' emails and then reloads the list once.
    ''' </summary>
    Private Sub _lviewMacroActionsContextMenu_ItemClick(sender As Object, e As RadRoutedEventArgs) Handles _lviewMacroActionsContextMenu.ItemClick
        Try
            Dim source = TryCast(e.OriginalSource, RadMenuItem)
            Dim Command As String = source.Tag
            Dim hauptfenster As MainWindow = Me.ParentOfType(Of MainWindow)()
            Dim updateNeeded As Boolean = False
            EmailgruppenPanel.SuppressUpdate = True
            ' Every command first saves the comments of all selected items. Commands ending in
            ' Exit For act once for the whole selection; the others run once per selected item.
            ' The read markers take no item, so with three rows selected they run three times.
            For Each email As EmailItem In SelectedItems
                SaveComments(email)
                Select Case Command
                    Case "Öffnen"
                        Dim email_pdf As String
                        ' For normal mail the email is opened only when exactly one row is
                        ' selected; for fax folders the stored PDF is opened with the shell's
                        ' default program and a reload is requested.
                        If Not hauptfenster.SelectedPath.IstFax Then
                            If SelectedItems.Count = 1 Then
                                ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                                ShowEmailFunctions.ShowEmail(SelectedItems(0), hauptfenster)
                                updateNeeded = False
                            End If
                        Else
                            email_pdf = ComcenterSQL.GetFaxPDF(email)
                            If Not (String.IsNullOrEmpty(email_pdf)) Then
                                Process.Start(email_pdf)
                                ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                                updateNeeded = True
                            End If
                        End If
                        ' Runs in both branches, even when nothing was opened because several rows
                        ' were selected or no PDF path came back.
                        hauptfenster.SetzeGelesen(True)
                        Exit For
                    ' This case has no Exit For, so with three rows selected the user gets three
                    ' dialogs, each prefilled with that row's subject; an empty or cancelled entry
                    ' leaves that subject unchanged.
                    Case "Betreff ändern"
                        Dim sef As New StringEingabeFenster("Geben Sie einen Betreff ein.", "Betreff", email.Betreff)
                        sef.ShowDialog()
                        If Not String.IsNullOrEmpty(sef.EingegebenerString) Then
                            email.Betreff = sef.EingegebenerString
                            ComcenterSQL.SpeichereBetreff(email)
                        End If
                    Case "Antworten"
                        hauptfenster.Antworten()
                        Exit For
                    Case "Allen antworten"
                        hauptfenster.AllenAntworten()
                        Exit For
                    Case "Weiterleiten"
                        hauptfenster.Weiterleiten()
                        Exit For
                    Case "Drucken"
                        email.PrintCommand.Execute(Nothing)
                    ' The selection is copied first because DeleteSelectedItems removes rows from
                    ' ItemsSource, which changes the live SelectedItems collection that the outer
                    ' loop is iterating; Exit For then stops that loop.
                    Case "Löschen"
                        Try
                            Dim emailList As New List(Of EmailItem)
                            For Each markierteEmail As EmailItem In gridViewEmails.SelectedItems
                                emailList.Add(markierteEmail)
                            Next

                            ' Rows leave the grid only when the database delete reports success.
                            ' Any exception in this block is logged.
                            If ComcenterSQL.LoescheEmail(emailList, MainWindow.SelectedUsername) Then
                                DeleteSelectedItems()

                            End If
                        Catch ex As Exception
                            brinoFen.altatecClass.WriteErrLog(ex, "_lviewMacroActionsContextMenu_ItemClick/Löschen")
                        End Try
                        Exit For

                    ' These per-item cases run once for every selected row; the Boolean passed to
                    ' SetzeKundenakte tells the "(Alle)" entry apart from the "(Diese)" entry.
                    Case "in Kundenakte springen"
                        brinoFen.altatecClass.AdresseOeffnen(email.ALTATECNummer)
                    Case "Einer Kundenakte hinzufügen (Alle)"

                        hauptfenster.SetzeKundenakte(email, True)
                    Case "Einer Kundenakte hinzufügen (Diese)"
                        hauptfenster.SetzeKundenakte(email, False)
                    Case "Auftrag anlegen"
                        ' Opens the dialog once per selected row with fixed arguments; its result
                        ' is not read here.
                        Dim afw As New brinoFen.AnsprechpartnerAuswahlFenster(163L, "Firma Lantelix")
                        afw.ShowDialog()
                    Case "in Ordner verschieben"
                        hauptfenster.Move(False)
                        Exit For
                    Case "in Ordner 'Erledigt' verschieben"
                        hauptfenster.VerschiebeNachErledigt()
                        Exit For
                    ' Each selected email is moved to the Spam folder of the user chosen in
                    ' MainWindow, and a reload is requested after the loop.
                    Case "Spam"
                        ComcenterSQL.VerschiebeInOrdner(email, "Spam", MainWindow.SelectedUsername)
                        updateNeeded = True
                    ' Visual Basic Select Case has no fall-through, so the tags "Kein Spam" and
                    ' "Email Kopieren" run only the SaveComments call above.
                    Case "Kein Spam"
                    Case "Als gelesen markieren"
                        hauptfenster.SetzeGelesen(True)
                    Case "Als ungelesen markieren"
                        hauptfenster.SetzeGelesen(False)
                    Case "Email Kopieren"
                    Case "Email duplizieren"
                        ' The copy goes into the email's own folder (ePfad) and belongs to the
                        ' email's own user, which duplicates it in place.
                        ComcenterSQL.KopiereInOrdner(email, email.ePfad, email.Anwender)
                        updateNeeded = True
                    Case "Neues Projekt anlegen"

                        ' A project is created only when the email has no project number yet.
                        ' ALTATECNummer 999999999 and 0 both count as having no address and get the
                        ' same prompt.
                        If brinoFen.altatecClass.DBNullConverterString(email.Projektnummer).Trim = "" Then
                            If email.ALTATECNummer <> 999999999 Then
                                If email.ALTATECNummer <> 0 Then
                                    ' The new number returned by AddProjektCalnedex is stored on
                                    ' the item; attachments are mapped only when the email has any
                                    ' and the number is not empty, and SetzeProjektnummer persists
                                    ' the number either way.
                                    email.Projektnummer = brinoFen.altatecClass.AddProjektCalnedex(email.ALTATECNummer, email.AnsprechpartnerNummer)
                                    If email.HasAttachment And email.Projektnummer <> "" Then
                                        If ProjektDateianhang.MapEmailAnhangToProject(email) Then
                                            Console.WriteLine("Anhang den Projekten zugeordnet")
                                        Else
                                            Console.WriteLine("Anhang den Projekten NICHT zugeordnet")
                                        End If
                                    End If

                                    ComcenterSQL.SetzeProjektnummer(email)
                                Else
                                    brinoFen.altatecClass.MsgBox2("Bitte ordnen Sie diese Email noch einer Adresse zu!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                                End If
                            Else
                                brinoFen.altatecClass.MsgBox2("Bitte ordnen Sie diese Email noch einer Adresse zu!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Diese Email wurde schon einem Projekt zugeordnet!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                        End If

                    Case "In eigenen Ordner verschieben"
                        ' Uses the logged-in user's name, unlike the Spam case, which uses the
                        ' user selected in MainWindow.
                        ComcenterSQL.VerschiebeInOrdner(email, "Posteingang", brinoFen.altatecClass.Username)
                        updateNeeded = True
                    Case "Ändern"
                        Dim ae As New AenderungenFenster(email)
                        ae.ShowDialog()
                    Case "Nochmal senden"
                        hauptfenster.SendMail_NochmalsSenden(email)
                End Select
            Next
            EmailgruppenPanel.SuppressUpdate = False
            If updateNeeded Then
                hauptfenster.Lade_EMails()
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "_lviewMacroActionsContextMenu_ItemClick")
        End Try
        EmailgruppenPanel.SuppressUpdate = False
    End Sub

    ''' <summary>
    ''' By the time this runs, the grid has already removed the rows, for example after the Delete
    ''' key. If the database delete returns False, the rows are appended to the end of ItemsSource,
    ''' and the view's grouping places them again. If LoescheEmail throws instead, the rows stay
    ''' removed and the error is logged.
    ''' </summary>
    Private Sub gridViewEmails_Deleted(sender As Object, e As GridViewDeletedEventArgs) Handles gridViewEmails.Deleted
        Try
            EmailgruppenPanel.SuppressUpdate = True
            Dim emailList As New List(Of EmailItem)
            For Each email As EmailItem In e.Items
                emailList.Add(email)

            Next
            If Not ComcenterSQL.LoescheEmail(emailList, MainWindow.SelectedUsername) Then
                For Each em In emailList
                    Me.ItemsSource.Add(em)
                Next
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gridViewEmails_Deleted")
        End Try
        EmailgruppenPanel.SuppressUpdate = False
    End Sub

    ''' <summary>
    ''' The submenu is built only on the first Loaded, guarded by Items.Count = 0. One Click handler
    ''' per account is attached to the parent item, and child clicks bubble up to it. Each handler
    ''' acts only when the clicked header equals its own account name. With accounts A and B,
    ''' clicking B runs both handlers; only B's handler moves every selected email into B's
    ''' Posteingang and reloads after the last one.
    ''' </summary>
    Private Sub RadMenuItem_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            Dim parentItem As RadMenuItem = DirectCast((sender), RadMenuItem)
            Dim imgHelper As ImageHelper = New ImageHelper
            If parentItem.Items.Count = 0 Then
                Dim hauptfenster As MainWindow = Me.ParentOfType(Of MainWindow)()
                For Each anwenderKonto As Konto In KontenVerwaltung.GibListeDerHinZuVerschiebendenAnwender()
                    Dim adressen As New RadMenuItem With {.Header = anwenderKonto.Name1,
                         .Icon = New Image() With {.Source = imgHelper.getUserPic(anwenderKonto.Name1)}, .DataContext = anwenderKonto}
                    parentItem.Items.Add(adressen)
                    AddHandler parentItem.Click,
                        Sub(sender1 As Object, e1 As RoutedEventArgs)
                            Dim headerString As String = DirectCast(e1.Source, RadMenuItem).Header
                            Dim i As Integer
                            i = 0
                            EmailgruppenPanel.SuppressUpdate = True
                            For Each email As EmailItem In SelectedItems
                                If anwenderKonto.Name1 = headerString Then
                                    ComcenterSQL.VerschiebeInOrdner(email, "Posteingang", anwenderKonto.Name1)
                                    ' i counts every selected email, so the reload happens once,
                                    ' on the final iteration, after all moves are done.
                                    If i = SelectedItems.Count - 1 Then
                                        hauptfenster.Lade_EMails()
                                    End If
                                End If
                                i = i + 1
                            Next
                            EmailgruppenPanel.SuppressUpdate = False
                        End Sub
                Next
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "RadMenuItem_Loaded")
        End Try

    End Sub

    ''' <summary>
    ''' Built like RadMenuItem_Loaded but copies instead of moving. Each account's handler saves the
    ''' remarks of every selected email before the name check, so with N accounts the remarks are
    ''' saved N times per click.
    ''' </summary>
    Private Sub menuitmKopieren_Loaded(sender As Object, e As RoutedEventArgs) Handles menuitmKopieren.Loaded
        Try
            Dim parentItem As RadMenuItem = DirectCast((sender), RadMenuItem)
            Dim imgHelper As ImageHelper = New ImageHelper
            If parentItem.Items.Count = 0 Then
                Dim hauptfenster As MainWindow = Me.ParentOfType(Of MainWindow)()
                For Each anwenderKonto As Konto In KontenVerwaltung.GibListeDerHinZuVerschiebendenAnwender()
                    Dim adressen As New RadMenuItem With {.Header = anwenderKonto.Name1,
                         .Icon = New Image() With {.Source = imgHelper.getUserPic(anwenderKonto.Name1)}, .DataContext = anwenderKonto}
                    parentItem.Items.Add(adressen)
                    AddHandler parentItem.Click,
                        Sub(sender1 As Object, e1 As RoutedEventArgs)
                            Dim headerString As String = DirectCast(e1.Source, RadMenuItem).Header
                            Dim i As Integer
                            i = 0
                            For Each email As EmailItem In SelectedItems
                                SaveComments(email)
                                If anwenderKonto.Name1 = headerString Then
                                    ComcenterSQL.KopiereInOrdner(email, "Posteingang", anwenderKonto.Name1)
                                    If i = SelectedItems.Count - 1 Then
                                        hauptfenster.Lade_EMails()
                                    End If
                                End If
                                i = i + 1
                            Next
                        End Sub
                Next
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "menuitmKopieren_Loaded")
        End Try

    End Sub

    ''' <summary>
    ''' Expands the groups after each data load, so freshly loaded rows are visible without opening
    ''' each time group.
    ''' </summary>
    Private Sub gridViewEmails_DataLoaded(sender As Object, e As EventArgs) Handles gridViewEmails.DataLoaded
        Try
            ExpandAll()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gridViewEmails_DataLoaded")
        End Try

    End Sub

    ''' <summary>
    ''' Visibility is recomputed on every opening from MainWindow flags and the subject-edit flag.
    ''' When nothing is selected the menu is closed, but the loop below still runs. Later checks
    ''' overwrite earlier ones: "Betreff ändern" is first set from the short-menu rule and then by
    ''' IstBetreffEditierbar, so the editable flag decides its final visibility.
    ''' </summary>
    Private Sub _lviewMacroActionsContextMenu_Opening(sender As Object, e As RadRoutedEventArgs) Handles _lviewMacroActionsContextMenu.Opening
        Try
            Dim contextMenu = DirectCast(sender, RadContextMenu)
            If SelectedItems.Count = 0 Then
                contextMenu.IsOpen = False
                e.Handled = True
            End If
            ' Entries with these tags follow MenuItemVisibility, so all of them are hidden
            ' together in short-menu mode.
            Dim magicStrings() As String = {"Betreff ändern", "Antworten",
            "Allen antworten", "Weiterleiten", "in Ordner verschieben",
            "in Ordner 'Erledigt' verschieben", "Spam", "Email Kopieren",
            "In eigenen Ordner verschieben", "Verschieben", "Separator"}

            For Each itm As RadMenuItem In contextMenu.Items
                If magicStrings.Contains(DirectCast(itm.Tag, String)) Then
                    itm.Visibility = MenuItemVisibility
                End If
                ' "Ändern" is shown only in fax mode and only when the short menu is active, the
                ' opposite of the entries above; outside fax mode it is always hidden.
                If DirectCast(itm.Tag, String) = "Ändern" Then
                    If MainWindow.IsFax Then
                        If MenuItemVisibility = Windows.Visibility.Visible Then
                            itm.Visibility = Windows.Visibility.Collapsed
                        Else
                            itm.Visibility = Windows.Visibility.Visible
                        End If

                    Else

                        itm.Visibility = Windows.Visibility.Collapsed
                    End If
                End If
                If DirectCast(itm.Tag, String) = "Drucken" Then
                    If MainWindow.IsPrintable Then
                        itm.Visibility = Windows.Visibility.Visible
                    Else
                        itm.Visibility = Windows.Visibility.Collapsed
                    End If

                End If


                If DirectCast(itm.Tag, String) = "Nochmal senden" Then
                    If MainWindow.IstNochmalversendbar Then
                        itm.Visibility = Windows.Visibility.Visible
                    Else
                        itm.Visibility = Windows.Visibility.Collapsed
                    End If

                End If

                If DirectCast(itm.Tag, String) = "Betreff ändern" Then
                    If EmailItem.IstBetreffEditierbar Then
                        itm.Visibility = Windows.Visibility.Visible
                    Else
                        itm.Visibility = Windows.Visibility.Collapsed
                    End If

                End If

                ' Both customer-file entries are hidden when KundenakteJN is True and shown
                ' otherwise.
                If DirectCast(itm.Tag, String) = "Einer Kundenakte hinzufügen (Alle)" Then
                    If MainWindow.KundenakteJN = True Then
                        itm.Visibility = Windows.Visibility.Collapsed
                    Else
                        itm.Visibility = Windows.Visibility.Visible
                    End If

                End If
                If DirectCast(itm.Tag, String) = "Einer Kundenakte hinzufügen (Diese)" Then
                    If MainWindow.KundenakteJN = True Then
                        itm.Visibility = Windows.Visibility.Collapsed
                    Else
                        itm.Visibility = Windows.Visibility.Visible
                    End If

                End If


            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "_lviewMacroActionsContextMenu_Opening")
        End Try
    End Sub

    ''' <summary>
    ''' The row under the text box is selected first, added to the selection if Shift is held, so
    ''' the chooser dialog applies to that row. If the chooser returns nothing while the field
    ''' already holds a number, the user is asked whether to remove it, and No keeps it. For
    ''' example, with "P100" in the field and the dialog closed without a choice, Yes stores an
    ''' empty number.
    ''' </summary>
    Private Sub projectNrText_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim tbx As TextBox = sender
            Dim cell As GridViewCell = tbx.Parent


            ' selection when shift is pressed
            If My.Computer.Keyboard.ShiftKeyDown Then
                gridViewEmails.SelectedItems.Add(CType(cell, FrameworkElement).DataContext)
            Else
                gridViewEmails.SelectedItem = CType(cell, FrameworkElement).DataContext
            End If
            Dim projAuswahl As New ProjektAuswahlFenster
            projAuswahl.ShowDialog()

            Dim buttonBox As TextBox = sender

            If String.IsNullOrEmpty(projAuswahl.Projektnummer) And Not String.IsNullOrEmpty(tbx.Text) Then
                If brinoFen.altatecClass.MsgBox2("Möchten Sie die Projektnummer entfernen?", MessageBoxButton.YesNo, "Abfrage", MessageBoxImage.Information) = MessageBoxResult.No Then
                    Return
                End If
            End If

            Dim rowItem As EmailItem = DirectCast((buttonBox.DataContext), EmailItem)
            rowItem.Projektnummer = projAuswahl.Projektnummer

            ' Attachments are mapped only for a non-empty number, but SetzeProjektnummer persists
            ' the number even after it has been cleared.
            If rowItem.Projektnummer <> "" Then
                If ProjektDateianhang.MapEmailAnhangToProject(rowItem) Then
                    Console.WriteLine("Anhang den Projekten zugeordnet")
                Else
                    Console.WriteLine("Anhang den Projekten NICHT zugeordnet")
                End If
            End If
            ComcenterSQL.SetzeProjektnummer(rowItem)
            e.Handled = False
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "projectNrText_MouseDown")
        End Try
        e.Handled = False
    End Sub


    ''' <summary>
    ''' Nothing happens for a blank project number; both registry values are written even when the
    ''' executable is not found afterwards.
    ''' </summary>
    Private Sub BtnProjektoeffnen_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim rowItem As EmailItem = DirectCast((DirectCast((sender), Button).DataContext), EmailItem)
            If Trim(rowItem.Projektnummer) <> "" Then
                brinoFen.altatecClass.WriteReg("ProjektALTATECNummerOeffnen", "1")
                brinoFen.altatecClass.WriteReg("ProjektProjektNummerOeffnen", rowItem.Projektnummer)
                Dim Pfad = altatecClass.getREG("SUCHE", "")
                ' The last 13 characters of the SUCHE path are replaced, so "C:\App\ABCDEFGHI.EXE"
                ' becomes "C:\App\ALTATEC.EXE". A path shorter than 13 characters throws, and the
                ' exception is logged.
                Pfad = Pfad.Substring(0, Pfad.Length - 13)
                Pfad = Pfad & "ALTATEC.EXE"
                If brinoFen.altatecClass.FileExists(Pfad) Then
                    brinoFen.altatecClass.ShellWait(Pfad, "Projektverwaltung")
                End If

            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "projectNrText_MouseDown")
        End Try
    End Sub
    Private Sub EmailGruppenTabelle_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

    End Sub


    ''' <summary>
    ''' Writes the current column layout to Comcenter.bin unless ResetGridSettings has already run
    ''' on this instance.
    ''' </summary>
    Sub SaveGridSettings()
        Try
            If doNotSaveSetting Then
                Return
            End If
            GridViewSerializationHelper.SaveStream(gridViewEmails, "Comcenter.bin")
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SaveGridSettings")

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same file name as SaveGridSettings and ResetGridSettings; a failed load is logged
    ''' and the grid keeps its XAML layout.
    ''' </summary>
    Sub LoadGridSettings()
        Try
            GridViewSerializationHelper.LoadStream(gridViewEmails, "Comcenter.bin")
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "LoadGridSettings")

        End Try
    End Sub

    ''' <summary>
    ''' suppressDoubleclick is set by the security-level editor's double click, so that one double
    ''' click opens nothing; the flag clears itself on first use. The clicked row is marked read
    ''' locally in every case, but normal mail is only opened when exactly one row is selected.
    ''' </summary>
    Private Sub gridViewEmails_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles gridViewEmails.MouseDoubleClick
        Try
            If suppressDoubleclick Then
                suppressDoubleclick = False
                Return
            End If
            Dim hauptfenster As MainWindow = Me.ParentOfType(Of MainWindow)()
            Dim source As FrameworkElement = DirectCast(e.OriginalSource, FrameworkElement)
            If Not source Is Nothing Then
                Dim row As GridViewRow = source.ParentOfType(Of GridViewRow)()
                If Not row Is Nothing Then
                    Dim email As EmailItem = DirectCast(row.DataContext, EmailItem)
                    email.IstUngelesen = False
                    If Not hauptfenster.SelectedPath.IstFax Then
                        If SelectedItems.Count = 1 Then
                            ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                            ShowEmailFunctions.ShowEmail(SelectedItems(0), hauptfenster)
                            hauptfenster.SetzeGelesen(True)
                        End If
                    Else
                        Dim email_pdf = ComcenterSQL.GetFaxPDF(email)
                        If Not (String.IsNullOrEmpty(email_pdf)) Then
                            Process.Start(email_pdf)
                            ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "gridViewEmails_MouseDoubleClick")
        End Try
    End Sub
    ''' <summary>
    ''' e.Handled is set first so the click stays away from the grid. The background thread cannot
    ''' touch UI elements itself, so after two seconds it resets the cursor through the Dispatcher.
    ''' If AdresseOeffnen throws, the thread never starts and the wait cursor stays.
    ''' </summary>
    Private Sub btnKundenakte_Click(sender As Object, e As RoutedEventArgs)
        Try
            e.Handled = True
            Dim rowItem As EmailItem = DirectCast((DirectCast((sender), Button).DataContext), EmailItem)
            Me.Cursor = System.Windows.Input.Cursors.Wait
            brinoFen.altatecClass.AdresseOeffnen(rowItem.ALTATECNummer)
            Dim cursorThread As System.Threading.Thread
            cursorThread = New System.Threading.Thread(
                Sub()
                    System.Threading.Thread.Sleep(2000)
                    Me.Dispatcher.BeginInvoke(
                        Sub()
                            Me.Cursor = System.Windows.Input.Cursors.Arrow
                        End Sub)
                End Sub)
            cursorThread.Start()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "btnKundenakte_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the security-level editor, these double-click handlers set no suppressDoubleclick
    ''' flag.
    ''' </summary>
    Private Sub TextBox_PreviewMouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        e.Handled = True
    End Sub

    Private Sub TextBox_PreviewMouseDoubleClick_1(sender As Object, e As MouseButtonEventArgs)
        e.Handled = True
    End Sub


    ''' <summary>
    ''' The row is selected from the cell's DataContext, and Shift adds it to the existing
    ''' selection. e.Handled stays False, so the text box still receives the press and can be
    ''' edited.
    ''' </summary>
    Private Sub TextBox_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim cell As GridViewCell = CType(DirectCast(sender, TextBox).Parent, GridViewCell)
            If My.Computer.Keyboard.ShiftKeyDown Then
                Me.gridViewEmails.SelectedItems.Add((CType(cell, FrameworkElement)).DataContext)
            Else
                Me.gridViewEmails.SelectedItem = (CType(cell, FrameworkElement)).DataContext
            End If
            e.Handled = False
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "TextBox_PreviewMouseDown")
        End Try
    End Sub

    Private Sub TextBox_PreviewMouseDown_1(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim cell As GridViewCell = CType(DirectCast(sender, TextBox).Parent, GridViewCell)
            If My.Computer.Keyboard.ShiftKeyDown Then
                Me.gridViewEmails.SelectedItems.Add((CType(cell, FrameworkElement)).DataContext)
            Else
                Me.gridViewEmails.SelectedItem = (CType(cell, FrameworkElement)).DataContext
            End If
            e.Handled = False
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "TextBox_PreviewMouseDown_1")


        End Try
    End Sub

    ''' <summary>
    ''' Only persists the level; it relies on the editor's binding having already written the new
    ''' value into the EmailItem.
    ''' </summary>
    Private Sub numericUpDownBerechtigung_FocusLost(sender As Object, e As RoutedEventArgs)
        Try
            Dim numericUpDown As RadNumericUpDown = DirectCast((sender), RadNumericUpDown)
            Dim email As EmailItem = DirectCast((numericUpDown.DataContext), EmailItem)
            ComcenterSQL.SetzeSicherheitsStufe(email)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "numericUpDownBerechtigung_FocusLost")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the one-shot flag read by gridViewEmails_MouseDoubleClick, so double-clicking the
    ''' editor does not open the email.
    ''' </summary>
    Private Sub numericUpDownBerechtigung_PreviewMouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Try
            suppressDoubleclick = True
            e.Handled = True
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "numericUpDownBerechtigung_PreviewMouseDoubleClick")
        End Try
    End Sub

    Private Sub numericUpDownBerechtigung_Loaded(sender As Object, e As RoutedEventArgs)
        Try

            Dim numericUpDown As RadNumericUpDown = DirectCast((sender), RadNumericUpDown)
            ' The highest level that can be entered is limited to the current user's own
            ' Sicherheitsstufe, and the limit is applied each time the editor loads.
            numericUpDown.Maximum = MainWindow.Sicherheitsstufe
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "numericUpDownBerechtigung_Loaded")
        End Try
    End Sub
    Private Sub gridViewEmails_Loaded(sender As Object, e As RoutedEventArgs) Handles gridViewEmails.Loaded
        Try
            ' Selects the first row, or nothing for an empty list; if ItemsSource is Nothing,
            ' FirstOrDefault throws and the empty Catch discards the error without logging it.
            Me.SelectedItem = CType(gridViewEmails.ItemsSource, ObservableCollection(Of EmailItem)).FirstOrDefault
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Set while a mouse press that began in a TextBox-typed element is held, and cleared on
    ''' release. Because the preview events tunnel through this control before the grid sees the
    ''' press, the flag is set before any drag can start.
    ''' </summary>
    Dim blockDragging As Boolean = False
    Private Sub EmailGruppenTabelle_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseDown
        If e.OriginalSource.GetType().Name.StartsWith("TextBox") Then
            blockDragging = True
        End If
    End Sub
    Private Sub EmailGruppenTabelle_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseUp
        blockDragging = False
    End Sub

    ''' <summary>
    ''' index ends as the view position of the last email in the selection's iteration order, and
    ''' after removal the row now at that position is selected. For example, if rows 1 and 2 of five
    ''' are selected, index becomes 2, three rows remain and Items(2) is selected. With nothing
    ''' selected, or an empty list afterwards, Items(-1) throws and the error is logged.
    ''' </summary>
    Sub DeleteSelectedItems() Implements AbstractEmailControl.DeleteSelectedItems
        EmailgruppenPanel.SuppressUpdate = True
        Try
            Dim index As Integer = -1
            Dim toBeDeleted As New List(Of EmailItem)
            For Each email As EmailItem In gridViewEmails.SelectedItems
                toBeDeleted.Add(email)
                index = gridViewEmails.Items.IndexOf(email)
            Next
            For Each email As EmailItem In toBeDeleted
                DirectCast(gridViewEmails.ItemsSource, ObservableCollection(Of EmailItem)).Remove(email)
            Next
            If index < gridViewEmails.Items.Count Then
                gridViewEmails.SelectedItem = gridViewEmails.Items(index)
            Else
                gridViewEmails.SelectedItem = gridViewEmails.Items(gridViewEmails.Items.Count - 1)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "EmailGruppenTabelle/DeleteSelectedItems")
        End Try
        EmailgruppenPanel.SuppressUpdate = False
    End Sub
    ''' <summary>
    ''' When True, gridViewEmails_SelectionChanged skips forwarding one selection change and then
    ''' resets this flag.
    ''' </summary>
    Dim PreventOverflowBySelection As Boolean = False
    Dim suppressDoubleclick As Boolean = False
    ''' <summary>
    ''' Up and Down move a single selection by one row in view order; at either end the index runs
    ''' out of range, the exception is discarded and the selection stays where it is.
    ''' </summary>
    Sub someKeyDown(sender As Object, e As KeyEventArgs)
        Try
            Select Case e.Key
                Case Key.Up
                    Dim idx As Integer = gridViewEmails.Items.IndexOf(gridViewEmails.SelectedItem)
                    gridViewEmails.SelectedItem = gridViewEmails.Items(idx - 1)
                    gridViewEmails.Focus()
                Case Key.Down
                    Dim idx As Integer = gridViewEmails.Items.IndexOf(gridViewEmails.SelectedItem)
                    gridViewEmails.SelectedItem = gridViewEmails.Items(idx + 1)

                    gridViewEmails.Focus()
            End Select
        Catch ex As Exception
        End Try

    End Sub
    Public Sub UpdateFocus(nr As Long) Implements AbstractEmailControl.UpdateFocus
        gridViewEmails.Focus()
    End Sub

    Public Sub SaveCommentsOfSelectedEmail() Implements AbstractEmailControl.SaveCommentsOfSelectedEmail
    End Sub
End Class
