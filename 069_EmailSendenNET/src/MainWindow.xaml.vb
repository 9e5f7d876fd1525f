' Declares the state and control references of a WPF window that derives from Window and
' implements INotifyPropertyChanged, so data bindings can listen for property changes. The private
' fields hold window-wide state such as the chosen priority, the attachment reminder flags, saved
' size values, the last focused addressee box and close and send flags. One shared field holds an
' attachments width that is common to every instance. Each control field is declared WithEvents,
' so a method in the class can attach to that control's events with a Handles clause. Until a
' field is assigned it is Nothing and raises no events.
Imports Telerik.Windows.Controls

Imports Microsoft.Exchange.WebServices.Data
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports EmailSenden.NET.Options
Imports EmailSenden.NET.Classes
Imports EmailSenden.NET.ClassesPics
Imports System.Windows
Imports EmailSenden.NET.ClassKundenDB
Imports EmailSenden.NET.WaitBox
Imports EmailSenden.NET.Statistik
Imports Microsoft.Office
Imports System.Drawing
Imports System.Collections.ObjectModel
Imports System.Windows.Controls
Imports Telerik.Windows
Imports System.Runtime.CompilerServices
Imports MySql.Data.MySqlClient
Imports brinoFen
Imports brinoFen.Common
Imports SpiceLogic
Imports SpiceLogic.HtmlEditorControl

Partial Public Class MainWindow
    Inherits Global.System.Windows.Window
    Implements INotifyPropertyChanged

#Region "Fields"

    ''' <summary>
    ''' Exchange Web Services client object; declared with Dim at class level, so it is Private and
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Dim ExchangeService As ExchangeService


    Private _Prio As String
    ''' <summary>
    ''' This flag and the remind-me-later flag below both start as False, since VB initialises every
    ''' Boolean field to False.
    ''' </summary>
    Private _AttachmentReminder As Boolean    'True wenn einneuer Attachment gekommen ist, dann Reminder bis Text oder Betreff etwas
    'enthalten -> Broken Link!!

    Private _AttachmentRemindMeLater As Boolean

    ''' <summary>
    ''' A DateTime is a structure, so this starts at DateTime.MinValue rather than Nothing until it
    ''' is assigned.
    ''' </summary>
    Private _DateNow As System.DateTime

    ''' <summary>
    ''' Four Double size values, a width and a height plus their minimums, kept as a set; each
    ''' starts at 0 until it is assigned.
    ''' </summary>
    Private _TempWidth As Double
    Private _TempHeight As Double
    Private _TempMinWidth As Double
    Private _TempMinHeight As Double

    ''' <summary>
    ''' Reference to a TextBox kept between events; it is Nothing until a box has been stored, so
    ''' any code that reads it must allow for that.
    ''' </summary>
    Private _LastFocusedAddressee As TextBox

    ''' <summary>
    ''' Starts as False, like _SendDirectly and _FirstTick below.
    ''' </summary>
    Private _CanClose As Boolean

    Private _SendDirectly As Boolean

    Private _FirstTick As Boolean

    ''' <summary>
    ''' Shared, so one value is seen by every MainWindow instance and by code outside the class
    ''' without an instance; it starts at 0.
    ''' </summary>
    Public Shared AttachmentsWidth As Double

    ''' <summary>
    ''' Fixed name string; as a Const it is substituted at compile time and cannot be changed at run
    ''' time.
    ''' </summary>
    Private Const FOOTER_REG = "EmailSendenFooterJN"

    Private userChangedTheme As Boolean

#End Region

#Region "Properties"

#End Region '"Properties"

#Region "Properties"

#End Region

    ''' <summary>
    ''' Implements the INotifyPropertyChanged event; listeners such as WPF data bindings subscribe
    ''' here, and it fires only when the class raises it with RaiseEvent.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Typed as MainWindow itself, so it can refer to a window of this same class and handle that
    ''' window's events.
    ''' </summary>
    Friend WithEvents EmailSendenDotNET As Global.EmailSenden.NET.MainWindow

    Friend WithEvents dpMain As Global.System.Windows.Controls.DockPanel

    ''' <summary>
    ''' A Popup paired with a Telerik RadBusyIndicator, the control that displays a busy state.
    ''' </summary>
    Friend WithEvents popBusy As Global.System.Windows.Controls.Primitives.Popup

    Friend WithEvents radBusyIndicator As Global.Telerik.Windows.Controls.RadBusyIndicator

    Friend WithEvents rrvMain As Global.Telerik.Windows.Controls.RadRibbonView

    Friend WithEvents cbxThemes As Global.Telerik.Windows.Controls.RadComboBox

    Friend WithEvents btnLoadImages As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnVersion As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFensterPos As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents cboFooter As Global.System.Windows.Controls.CheckBox

    ''' <summary>
    ''' Connection-setting inputs follow: server, database, user, port and VPN boxes, two password
    ''' boxes, and test and save buttons.
    ''' </summary>
    Friend WithEvents tbxServer As Global.brinoFen.altatecTextbox

    Friend WithEvents tbxDatabase As Global.brinoFen.altatecTextbox

    Friend WithEvents tbxUser As Global.brinoFen.altatecTextbox

    Friend WithEvents cbxUsernameUser As Global.brinoFen.altatecAnwenderComboBox

    Friend WithEvents pwbPasswordDatabase As Global.brinoFen.altatecPasswordBox

    Friend WithEvents tbxPort As Global.brinoFen.altatecTextbox

    Friend WithEvents tbxVPN As Global.brinoFen.altatecTextbox

    Friend WithEvents pwbPasswordUser As Global.brinoFen.altatecPasswordBox

    Friend WithEvents btnTestConnection As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnSaveConnection As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents rbiClose As Global.Telerik.Windows.Controls.RadRibbonBackstageItem

    Friend WithEvents btnUndo As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnRedo As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnClipboardCut As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnClipboardCopy As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnClipboardPaste As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnPasteFromWord As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnDruecken As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFinder As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnSend2 As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ''' <summary>
    ''' The three priority buttons are plain WPF Buttons, unlike the Lantelix command buttons around
    ''' them, so they raise only the standard Button events.
    ''' </summary>
    Friend WithEvents btnPrioHigh As Global.System.Windows.Controls.Button

    Friend WithEvents btnPrioMid As Global.System.Windows.Controls.Button

    Friend WithEvents btnPrioLow As Global.System.Windows.Controls.Button

    Friend WithEvents CbxFontName As Global.Telerik.Windows.Controls.RadComboBox

    Friend WithEvents CbxFontSize As Global.Telerik.Windows.Controls.RadComboBox

    Friend WithEvents btnFormatBold As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFavCC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFavBCC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnAutotextB As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents cbxPermissionLevel As Global.System.Windows.Controls.ComboBox

    Friend WithEvents tbxBemerkungen As Global.System.Windows.Controls.TextBox

    Friend WithEvents tbxFirma As Global.System.Windows.Controls.TextBox

    Friend WithEvents lblAttachments As Global.System.Windows.Controls.Label

    Friend WithEvents btnDeleteAttachment As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnShowAttachment As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnAbort As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    ''' <summary>
    ''' A Telerik RadSplitButton rather than a command button, so it offers a main action plus a
    ''' drop-down part.
    ''' </summary>
    Friend WithEvents btnAddAttachment As Global.Telerik.Windows.Controls.RadSplitButton

    Friend WithEvents btnCDirectory As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnCustomerDirectory As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFavoritesDirectory As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnFavorites As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnPrintCopyDirectory As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnVCard As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnDocumentsmanagement As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnDocumentsmanagementProjekt As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnInfoDB As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnMediaAddLinkC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnMediaAddImageC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnMediaAddVideoC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnMediaAddSymbolC As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnScan As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnSend As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents dpAttachmentReminder As Global.System.Windows.Controls.DockPanel

    Friend WithEvents btnAttachmentReminderClose As Global.brinoFen.GardeBex.LantelixCommandButtonWithIcon

    Friend WithEvents btnAttachmentReminder As Global.System.Windows.Controls.Button

    Friend WithEvents btnReminderAddAttachment As Global.System.Windows.Controls.Button

    ''' <summary>
    ''' Context menu entries and a Separator; WithEvents lets Handles clauses handle their Click
    ''' events.
    ''' </summary>
    Friend WithEvents contextMenuItem_imageProperties As Global.System.Windows.Controls.MenuItem

    Friend WithEvents contextMenuItem_linkProperties As Global.System.Windows.Controls.MenuItem

    Friend WithEvents contextMenuItem_cellProperties As Global.System.Windows.Controls.MenuItem

    Friend WithEvents contextMenuItem_tableProperties As Global.System.Windows.Controls.MenuItem

    Friend WithEvents mergeCellsToolStripMenuItem As Global.System.Windows.Controls.MenuItem

    Friend WithEvents youTubeVideoPropertiesToolStripMenuItem As Global.System.Windows.Controls.MenuItem

    Friend WithEvents toolStripSeparator1Context As Global.System.Windows.Controls.Separator

    Friend WithEvents contextMenuItem_cut As Global.System.Windows.Controls.MenuItem

    Friend WithEvents contextMenuItem_copy As Global.System.Windows.Controls.MenuItem

    Friend WithEvents contextMenuItem_delete As Global.System.Windows.Controls.MenuItem

    ''' <summary>
    ''' Not a control but a SpellCheckerOption object from the SpiceLogic HTML editor; WithEvents
    ''' still lets Handles clauses handle any events it exposes.
    ''' </summary>
    Friend WithEvents spellcheckr As Global.SpiceLogic.HtmlEditorControl.Domain.BOs.UserOptions.SpellCheckerOption

End Class
