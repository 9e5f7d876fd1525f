Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Controls.Primitives

''' <summary>
''' Joins MainWindow.xaml to the code. The window's fields and InitializeComponent stand in the code
''' files (MainWindow.xaml.vb, MainWindow.vb, MainWindow.Controls.vb, MainWindow.InitializeComponent.vb), so the XAML has
''' no x:Class (its root element is this class): InitializeComponent loads it into this window, and once
''' it is loaded each field gets the element of its name and the handlers are joined to their events.
''' </summary>
Partial Public Class MainWindow

    ''' <summary>The XAML carries no connection ids, so the loader never calls this.</summary>
    Private Sub Connect(connectionId As Integer, target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
    End Sub

    Protected Overrides Sub OnInitialized(e As EventArgs)
        MyBase.OnInitialized(e)
        ' WithEvents fields are properties (with a _name backing field): setting them joins their Handles clauses.
        For Each field As PropertyInfo In GetType(MainWindow).GetProperties(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            Dim element = If(field.CanWrite AndAlso field.GetIndexParameters().Length = 0, FindName(field.Name), Nothing)
            If element IsNot Nothing AndAlso field.PropertyType.IsInstanceOfType(element) Then field.SetValue(Me, element)
        Next

        AddHandler Loaded, AddressOf Window_Loaded
        AddHandler Loaded, AddressOf MainWindow_OnLoaded
        AddHandler ContentRendered, AddressOf EmailSendenDotNET_ContentRendered
        AddHandler Closing, AddressOf EmailSendenDotNET_Closing
        AddHandler PreviewKeyDown, AddressOf Window_PreviewKeyDown

        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnSend_Click), "btnSend", "btnSend2")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAbort_Click), "btnAbort")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(Sub(o, a) btnFensterPos_Click()), "btnFensterPos")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAddresseeTo_Click), "btnAddresseeTo")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAddresseeCC_Click), "btnAddresseeCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAddresseeBCC_Click), "btnAddresseeBCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnGroupsTo_Click), "btnGroupsTo")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnGroupsCC_Click), "btnGroupsCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnGroupsBCC_Click), "btnGroupsBCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnFavTo_Click), "btnFavTo")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnFavCC_Click), "btnFavCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnFavBCC_Click), "btnFavBCC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAddAttachment_Click), "btnAddAttachment")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnMediaAddFile_Click), "btnMediaAddFile")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnDeleteAttachment_Click), "btnDeleteAttachment")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnShowAttachment_Click), "btnShowAttachment")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnCDirectory_Click), "btnCDirectory")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnCustomerDirectory_Click), "btnCustomerDirectory")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnFavoritesDirectory_Click), "btnFavoritesDirectory")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnFavorites_Click), "btnFavorites")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnPrintCopyDirectory_Click), "btnPrintCopyDirectory")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnVCard_Click), "btnVCard")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnDocumentsmanagement_Click), "btnDocumentsmanagement")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnDocumentsmanagementProjekt_Click), "btnDocumentsmanagementProjekt")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnInfoDB_Click), "btnInfoDB")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnScan_Click), "btnScan")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLoadImages_Click), "btnLoadImages")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnMediaAddLink_Click), "btnMediaAddLinkC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnMediaAddImage_Click), "btnMediaAddImageC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnMediaAddVideo_Click), "btnMediaAddVideoC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnMediaAddSymbol_Click), "btnMediaAddSymbolC")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAttachmentReminder_Click), "btnAttachmentReminder")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnAttachmentReminderClose_Click), "btnAttachmentReminderClose")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnReminderAddAttachment_Click), "btnReminderAddAttachment")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnProjectNumber_Click), "btnProjectNumber")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnResubmission_Click), "btnResubmission")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf tglReadReply_Click), "btnReadReply")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf changePrio), "btnPrioHigh", "btnPrioMid", "btnPrioLow")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLeadingColor1_Click), "btnLeadingColor1")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLeadingColor2_Click), "btnLeadingColor2")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLeadingColor3_Click), "btnLeadingColor3")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLeadingColor4_Click), "btnLeadingColor4")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnLeadingColor5_Click), "btnLeadingColor5")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnIncreaseFontSize_Click), "btnIncreaseFontSize")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnDecreaseFontSize_Click), "btnDecreaseFontSize")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnTestConnection_Click), "btnTestConnection")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnSaveConnection_Click), "btnSaveConnection")
        Join(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf btnVersion_Click), "btnVersion")
        Join(ToggleButton.CheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_DE_Checked), "tgl_btn_DE")
        Join(ToggleButton.UncheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_DE_Unchecked), "tgl_btn_DE")
        Join(ToggleButton.CheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_EN_Checked), "tgl_btn_EN")
        Join(ToggleButton.UncheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_EN_Unchecked), "tgl_btn_EN")
        Join(ToggleButton.CheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_FR_Checked), "tgl_btn_FR")
        Join(ToggleButton.UncheckedEvent, New RoutedEventHandler(AddressOf RadRibbonToggleButton_FR_Unchecked), "tgl_btn_FR")
        Join(Telerik.Windows.Controls.RadRibbonBackstageItem.ClickEvent, New Telerik.Windows.RadRoutedEventHandler(AddressOf rbiClose_Click), "rbiClose")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf tablePropertiesToolStripMenuItem_Click), "contextMenuItem_tableProperties")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_cellProperties_Click), "contextMenuItem_cellProperties")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_imageProperties_Click), "contextMenuItem_imageProperties")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_linkProperties_Click), "contextMenuItem_linkProperties")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf insertRowBeforeToolStripMenuItem_Click), "insertRowBeforeToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf insertRowAfterToolStripMenuItem_Click), "insertRowAfterToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf deleteRowToolStripMenuItem_Click), "deleteRowToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf insertColumnBeforeToolStripMenuItem_Click), "insertColumnBeforeToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf insertColumnAfterToolStripMenuItem_Click), "insertColumnAfterToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf deleteColumnToolStripMenuItem_Click), "deleteColumnToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf mergeCellsToolStripMenuItem_Click), "mergeCellsToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf youTubeVideoPropertiesToolStripMenuItem_Click), "youTubeVideoPropertiesToolStripMenuItem")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_align_left_Click), "contextMenuItem_align_left")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_align_center_Click), "contextMenuItem_align_center")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_align_right_Click), "contextMenuItem_align_right")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_align_remove_Click), "contextMenuItem_align_remove")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_cut_Click), "contextMenuItem_cut")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_copy_Click), "contextMenuItem_copy")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_paste_Click), "contextMenuItem_paste")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_delete_Click), "contextMenuItem_delete")
        Join(MenuItem.ClickEvent, New RoutedEventHandler(AddressOf contextMenuItem_selectAll_Click), "contextMenuItem_selectAll")
        Join(UIElement.KeyUpEvent, New KeyEventHandler(AddressOf tbxAddressees_KeyUp), "tbxAddresseeTo", "tbxAddresseeCC", "tbxAddresseeBCC")
        Join(UIElement.GotFocusEvent, New RoutedEventHandler(AddressOf tbxAddressese_GotFocus), "tbxAddresseeTo", "tbxAddresseeCC", "tbxAddresseeBCC")
        Join(UIElement.LostFocusEvent, New RoutedEventHandler(AddressOf tbxAddressees_LostFocus), "tbxAddresseeTo", "tbxAddresseeCC", "tbxAddresseeBCC")
        Join(UIElement.GotFocusEvent, New RoutedEventHandler(AddressOf lbxAddresses_GotFocus), "lbxAddresses")
        Join(Selector.SelectionChangedEvent, New SelectionChangedEventHandler(AddressOf lbxAddresses_SelectionChanged), "lbxAddresses")
        Join(UIElement.PreviewDropEvent, New DragEventHandler(AddressOf lbxAttachment_PreviewDrop), "lbxAttachment")
        Join(UIElement.PreviewMouseWheelEvent, New MouseWheelEventHandler(AddressOf lbxAttachment_PreviewMouseWheel), "lbxAttachment")
        Join(UIElement.KeyDownEvent, New KeyEventHandler(AddressOf dtpSendDate_KeyDown), "dtpSendDate")
        Join(UIElement.LostFocusEvent, New RoutedEventHandler(AddressOf dtpSendDate_LostFocus), "dtpSendDate")
        Join(UIElement.KeyDownEvent, New KeyEventHandler(AddressOf tbxSendTime_KeyDown), "tbxSendTime")
        Join(UIElement.LostFocusEvent, New RoutedEventHandler(AddressOf tbxSendTime_LostFocus), "tbxSendTime")
        Join(UIElement.KeyDownEvent, New KeyEventHandler(AddressOf cbxPermissionLevel_KeyDown), "cbxPermissionLevel")
        Join(Selector.SelectionChangedEvent, New SelectionChangedEventHandler(AddressOf cbxThemes_SelectionChanged), "cbxThemes")
        Join(FrameworkElement.LoadedEvent, New RoutedEventHandler(AddressOf cbxFontName_Loaded), "CbxFontName")
        Join(FrameworkElement.LoadedEvent, New RoutedEventHandler(AddressOf cbxFontSize_Loaded), "CbxFontSize")
        Join(Telerik.Windows.Controls.RadRibbonView.ApplicationMenuOpenStateChangedEvent, New Telerik.Windows.RadRoutedEventHandler(AddressOf rrvMain_ApplicationMenuOpenStateChanged), "rrvMain")
    End Sub

    Private Sub Join(routedEvent As RoutedEvent, handler As [Delegate], ParamArray names As String())
        For Each elementName In names
            CType(FindName(elementName), UIElement).AddHandler(routedEvent, handler)
        Next
    End Sub
End Class
