' Declares the main window's private state and its WithEvents control references for composing
' mail with To, CC and BCC addressees, a subject, attachments, text formatting and Exchange Web
' Services types. The class holds no logic of its own. Because every control field is WithEvents,
' a method declared with a Handles clause on one is attached to whatever instance the field holds,
' and it moves to the new instance when the field is reassigned. Being Partial, these fields share
' one object with the rest of MainWindow's declarations, and the private fields hold only their
' type defaults until assigned.
Imports System.Media
Imports System.Collections.ObjectModel
Imports brinoFen
Imports brinoFen.ExistCheck
Imports brinoFen.GardeBex.LantelixWindow
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover

Partial Public Class MainWindow
    Inherits System.Windows.Window

#Region " Declarations "

    ' Exchange
    Private ExchangeService As ExchangeService

    ' Properties
    Private _ProjectNumber As String
    ''' <summary>
    ''' _ASP starts as Nothing, not as an empty string, so a reader must allow for Nothing before
    ''' calling string members on it.
    ''' </summary>
    Private _ASP As String
    ''' <summary>
    ''' _Prio is a String that starts as Nothing, separate from the three priority buttons, which
    ''' are controls and hold no value here.
    ''' </summary>
    Private _Prio As String
    ''' <summary>
    ''' Both reminder flags start as False and are independent Booleans, so nothing here stops both
    ''' from being True at once.
    ''' </summary>
    Private _AttachmentReminder As Boolean
    Private _AttachmentRemindMeLater As Boolean
    ''' <summary>
    ''' As a DateTime value type, _DateNow starts as DateTime.MinValue, not the current time, until
    ''' something assigns it.
    ''' </summary>
    Private _DateNow As DateTime

    ' Size of the main window for the "minimize" button
    Private _TempWidth As Double
    ''' <summary>
    ''' All four size fields start at 0.0, so they hold real window measurements only after being
    ''' written.
    ''' </summary>
    Private _TempHeight As Double
    ''' <summary>
    ''' Minimum sizes are kept apart from width and height, so both pairs can be stored and restored
    ''' independently.
    ''' </summary>
    Private _TempMinWidth As Double
    Private _TempMinHeight As Double

    ' Last addressee UI element focused (for adding addresses from addressbook to proper addresse type)
    Private _Addies As List(Of String)

    ''' <summary>
    ''' _CanClose and _CloseInstantly both default to False, so either one allows a close only after
    ''' it is explicitly set.
    ''' </summary>
    Private _CanClose As Boolean
    Private _CloseInstantly As Boolean

    ' Mail account for Exchange
    Private _MailAccount As String

    ''' <summary>
    ''' Defaults to False until assigned.
    ''' </summary>
    Private _SendDirectly As Boolean

    ''' <summary>
    ''' _FirstTick starts as False despite its name; it becomes True only when code sets it.
    ''' </summary>
    Private _FirstTick As Boolean
    Private _F4Pressed As Boolean

    ''' <summary>
    ''' _FontNames is Nothing until a list is created, so adding to it before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _FontNames As List(Of String)
    ''' <summary>
    ''' Shared and Public, so one value is common to every MainWindow instance, and any code can
    ''' read or change it without an instance.
    ''' </summary>
    Public Shared AttachmentsWidth As Double

    ' Font selection collections 

    ' Attachment Collection

    ' User-changed theme

    ' Force close

    ' Allow font selection update
    Private _AllowFontSelectionUpdate As Boolean

#End Region

#Region " Controls "

    ' Main Window Root
    Friend WithEvents EmailSendenDotNET As MainWindow

    ' LantelixWindow
    Friend WithEvents LantelixWindow As brinoFen.GardeBex.LantelixWindow.LantelixWindowControl

    ' DockPanel
    Friend WithEvents dpMain As Windows.Controls.DockPanel

    ' IsBusy Indicator
    Friend WithEvents popBusy As Windows.Controls.Primitives.Popup
    ''' <summary>
    ''' Telerik types are written with their full namespace because Telerik.Windows.Controls is not
    ''' among the Imports.
    ''' </summary>
    Friend WithEvents radBusyIndicator As Telerik.Windows.Controls.RadBusyIndicator

    ' RibbonView
    Friend WithEvents rrvMain As Telerik.Windows.Controls.RadRibbonView
    ''' <summary>
    ''' The Global prefix resolves the name from the root namespace, so a project namespace or type
    ''' called Telerik cannot shadow it.
    ''' </summary>
    Friend WithEvents cbxThemes As Global.Telerik.Windows.Controls.RadComboBox

    ' Options
    Friend WithEvents btnLoadImages As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnVersion As brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ' Configuration
    Friend WithEvents tbxServer As brinoFen.altatecTextbox
    ''' <summary>
    ''' The brinoFen prefix is written even though brinoFen is imported; both forms name the same
    ''' type.
    ''' </summary>
    Friend WithEvents tbxDatabase As brinoFen.altatecTextbox
    Friend WithEvents tbxUser As brinoFen.altatecTextbox
    ''' <summary>
    ''' The database password uses altatecPasswordBox rather than a text box, separate from the user
    ''' password field below.
    ''' </summary>
    Friend WithEvents pwbPasswordDatabase As brinoFen.altatecPasswordBox

    Friend WithEvents tbxPort As brinoFen.altatecTextbox
    Friend WithEvents tbxVPN As brinoFen.altatecTextbox
    ''' <summary>
    ''' pwbPasswordUser is a different control from pwbPasswordDatabase, so a handler bound to one
    ''' does not run for the other.
    ''' </summary>
    Friend WithEvents pwbPasswordUser As brinoFen.altatecPasswordBox
    Friend WithEvents btnTestConnection As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnSaveConnection As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    ''' <summary>
    ''' rbiClose is a ribbon backstage item, not a command button, so it raises the events of
    ''' RadRibbonBackstageItem.
    ''' </summary>
    Friend WithEvents rbiClose As Telerik.Windows.Controls.RadRibbonBackstageItem

    ' Edit
    Friend WithEvents btnUndo As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnRedo As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnClipboardCut As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnClipboardCopy As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnClipboardPaste As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnClipboardShowContent As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    ' Send Toolbar
    Friend WithEvents btnSend2 As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    ''' <summary>
    ''' The three priority buttons are plain WPF Buttons, unlike the LantelixCommandButtonWithIcon
    ''' buttons around them.
    ''' </summary>
    Friend WithEvents btnPrioHigh As System.Windows.Controls.Button
    Friend WithEvents btnPrioMid As System.Windows.Controls.Button
    Friend WithEvents btnPrioLow As System.Windows.Controls.Button

    ' Font settings
    Friend WithEvents cboFontNames As Telerik.Windows.Controls.RadRibbonComboBox
    ''' <summary>
    ''' Font names and font sizes each have their own RadRibbonComboBox, so a change in one raises
    ''' events only on that control.
    ''' </summary>
    Friend WithEvents cboFontSizes As Telerik.Windows.Controls.RadRibbonComboBox
    Friend WithEvents btnDecreaseFontSize As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnIncreaseFontSize As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFormatBold As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFormatItalic As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFormatUnderline As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnStrikeThrough As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    ''' <summary>
    ''' The four leading-color buttons and the font-color button are RadButtons, and the color
    ''' choice itself comes from the RadColorSelector declared after them.
    ''' </summary>
    Friend WithEvents btnLeadingColor1 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor2 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor3 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnLeadingColor4 As Telerik.Windows.Controls.RadButton
    Friend WithEvents btnFontColor As Telerik.Windows.Controls.RadButton
    Friend WithEvents selColor As Telerik.Windows.Controls.RadColorSelector
    Friend WithEvents btnAlignLeft As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAlignCenter As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAlignRight As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnHorizontalRule As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnOrderedList As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnUnorderedList As brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ' Insert
    Friend WithEvents btnProjectNumber As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAutoText As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnResubmission As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnSpellCheck As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnReadReply As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnTranslate As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnHilfe As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnTable As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddFile As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddLink As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddImage As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddMap As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddVideo As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnMediaAddSmiley As brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ' Logo Grid
    Friend WithEvents imgLogo As System.Windows.Controls.Image

    ' Popup: Addresses
    Friend WithEvents btnAddresseeTo As Windows.Controls.Button
    Friend WithEvents btnAddresseeCC As Windows.Controls.Button
    Friend WithEvents btnAddresseeBCC As Windows.Controls.Button
    ''' <summary>
    ''' Together with the three addressee buttons, these declare nine buttons, one for each pairing
    ''' of address, group or favorite with To, CC or BCC.
    ''' </summary>
    Friend WithEvents btnGroupsTo As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnGroupsCC As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnGroupsBCC As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFavTo As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFavCC As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFavBCC As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    ''' <summary>
    ''' The send time is a plain TextBox, so whatever is typed there stays free text until some code
    ''' parses it.
    ''' </summary>
    Friend WithEvents tbxSendTime As System.Windows.Controls.TextBox
    ''' <summary>
    ''' The permission level is a standard WPF ComboBox, not a Telerik one.
    ''' </summary>
    Friend WithEvents cbxPermissionLevel As System.Windows.Controls.ComboBox
    Friend WithEvents tbxSubject As System.Windows.Controls.TextBox

    ' Attachments
    Friend WithEvents lblAttachments As System.Windows.Controls.Label
    ''' <summary>
    ''' Each attachment action is a separate button field, so each raises its events through its own
    ''' WithEvents reference.
    ''' </summary>
    Friend WithEvents btnDeleteAttachment As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnShowAttachment As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAbort As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAddAttachment As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnCDirectory As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnCustomerDirectory As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFavoritesDirectory As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnFavorites As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnPrintCopyDirectory As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnVCard As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnDocumentsmanagement As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnInfoDB As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnScan As brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ' Send button
    Friend WithEvents btnSend As brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ' List box for attachment

    ' Attachment reminder
    Friend WithEvents dpAttachmentReminder As Windows.Controls.DockPanel
    ''' <summary>
    ''' The reminder panel has its own close button and two plain Buttons, one of them for adding an
    ''' attachment from within the reminder.
    ''' </summary>
    Friend WithEvents btnAttachmentReminderClose As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnAttachmentReminder As Windows.Controls.Button
    Friend WithEvents btnReminderAddAttachment As Windows.Controls.Button

    ' Context menu for editor
    Friend WithEvents popContextMenu As brinoFen.GardeBex.BetterPopup
    ''' <summary>
    ''' The context menu pairs a BetterPopup with a Grid and a ListView, while popBusy above is a
    ''' standard WPF Popup.
    ''' </summary>
    Friend WithEvents grdContextMenu As Windows.Controls.Grid
    Friend WithEvents lvContextMenu As Windows.Controls.ListView

    ' Fancy editor popup
    Friend WithEvents popEditor As brinoFen.GardeBex.BetterPopup
    ''' <summary>
    ''' popEditor is a second BetterPopup, with a Border of its own for its content.
    ''' </summary>
    Friend WithEvents bdrEditor As Windows.Controls.Border

    ' Temp owner for browser popup
    Friend WithEvents bdrBrowserPlacementTarget As Windows.Controls.Border

#End Region

End Class
