' The main window of an appointment planner built on Telerik schedule and calendar controls.
' Process-wide Shared state is built lazily on first read and kept until set to Nothing: the
' blocked members, the group members, the categories and the colours. Per-window fields hold
' flags, dates and dialog state. The constructor applies the theme, loads the XAML, hooks the
' calendar's special-day model, tests the connection and fills the theme list. Once the content
' has rendered, the window is prepared, the categories are bound to the schedule view, and the
' start time and weekends are shown. Option Compare Text makes every string "=" in this file
' case-insensitive.
Option Compare Text

Imports brinoFen.altatecClass
Imports System.Data.SqlClient
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Documents
Imports System.Globalization
Imports System.Threading.Thread
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.ImageHelper
Imports Telerik.Windows.Controls.ScheduleView
Imports System.IO
Imports System.Windows.Documents
Imports Telerik.Windows.Controls.Navigation
Imports brinoFen.GardeBex.Enums
Imports brinoFen.GardeBex
Imports Telerik.Windows.Controls.RibbonView
Imports Telerik.Windows.Media.Imaging
Imports System.Windows.Threading.DispatcherPriority
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Collections.ObjectModel
Imports System.ComponentModel


Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Read once via getREG, with an empty-string default, when the class's Shared fields are
    ''' initialized. The lazy member lists below capture whatever value it holds at their first
    ''' access.
    ''' </summary>
    Public Shared anwenderName As String = getREG("USERNAME_momentan", "")
    Private s As String
    Private dTime As Long = 0
    Private Const TPCONF_WEEKHEIGHT As String = "TPConfigSWH"

    Public Shared IsCellHeightReset As Boolean = False

    Private Shared sUserNummerD As New Dictionary(Of String, Integer)
    Public Const ALL_USERS_SHORTCUT As String = "Alle:"
    Private Const TP_COLLAPSE_REGKEY As String = "TPCollapse"
    ''' <summary>
    ''' Resolved per instance against the application's install directory, not the working
    ''' directory, so it does not depend on how the program was started.
    ''' </summary>
    Private images_dir As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Images")
    Public Shared IstVerbindungOK As Boolean = True
    ''' <summary>
    ''' Computed once per window at construction from the maximized primary screen height minus 340,
    ''' for example 1040 - 340 = 700. It does not follow later resolution changes.
    ''' </summary>
    Private SCHEDULE_MAXHEIGHT As Double = SystemParameters.MaximizedPrimaryScreenHeight - 340


    ' Die Standard-Startzeit der Planung bei der Terminvergabe (8Uhr). 
    Private Shared STANDARD_STARTTIME As Integer = 8
    Private isDisplayDateActive As Boolean = True
    Private ignoreSelectedDate As Boolean
    Private isDropping As Boolean
    Private allowUpdate As Boolean = True
    Private Const UPDATE_INTERVALL As Integer = 30
    Public Property isDialogShowing As Object
    Private writeMode As Boolean = True
    Private cs As altatecConnectionString

    Private Shared firstFailure As Boolean = True


    Dim _myColor As Brush
    ' Liste mit den Usern, deren Termine in der Kalanderansicht angezeigt werden sollen
    Public Property selectedUsername As String

    Private isUpdating As Boolean = false
    Private updateThreadID As Long = 0
    'Blockierte Mitglieder in der Gruppe, dürfen nicht ausgewählt werden
    ''' <summary>
    ''' Built once per process on first access from two lists. Because it is a set, a person who
    ''' appears in both lists is stored only once. It uses anwenderName as it was at first access;
    ''' assign Nothing to force a rebuild.
    ''' </summary>
    Public Shared Property BlockierteMitglieder() As HashSet(Of String)
        Get
            If _blockierteMitglieder Is Nothing Then
                Dim berein As New BerechtigungsChecker()
                _blockierteMitglieder = New HashSet(Of String)()
                _blockierteMitglieder.AddRange(berein.gibSperrendePersonen(anwenderName))
                _blockierteMitglieder.AddRange(berein.nichtAnzuzeigendePersonenFiltern(anwenderName))
            End If
            Return _blockierteMitglieder
        End Get
        Set
            _blockierteMitglieder = Value
        End Set
    End Property
    Private Shared _alleGruppenMitglieder As List(Of String)
    ''' <summary>
    ''' Built on first read from GetAlleGruppenMitglieder, keeping only each entry's Username.
    ''' Because it passes BlockierteMitglieder, the first read here also builds the blocked set if
    ''' it does not exist yet. Unlike that set, this is a List, so duplicate user names returned by
    ''' the call would be kept. Assign Nothing to rebuild it on the next read.
    ''' </summary>
    Public Shared Property AlleGruppenMitglieder() As List(Of String)
        Get
            If _alleGruppenMitglieder Is Nothing Then
                _alleGruppenMitglieder = New List(Of String)
                _alleGruppenMitglieder.AddRange(GetAlleGruppenMitglieder(anwenderName, BlockierteMitglieder).ToList().Select(Function(usr) usr.Username))

            End If
            Return _alleGruppenMitglieder
        End Get
        Set
            _alleGruppenMitglieder = Value
        End Set
    End Property

    Private firstDay As Date
    Private lastDay As Date

    Private dialogModel As SchedulerDialogViewModel



    Private anwenderUgruppenCBReady As Object = False
    Public Shared Property statAppointment As Termin
    Private userCBItems As New ObservableCollection(Of UserSelectionItem)
    Private checkBoxPopupInitMap As String = String.Empty

    Private isShiftPressed As Boolean
    Private isCtrlPressed As Boolean

    ''' <summary>
    ''' The text is fixed when the window is constructed and does not roll over at midnight.
    ''' Date.Now.Date has a zero time part, so VB's Date-to-String conversion yields only the date.
    ''' </summary>
    Public Property HeuteIst As String = "Heute: " & Date.Now.Date
    Public Property IconName As String
    ' Wird benötigt, um das Context-Menü zu steuern, das per Rechtsclick aufgerufen wird
    Private _gruppe As ResourceType
    ' In diesem String Array wird die Job-Funktion der ausgewählten Anwender gespeichert
    ' So kann bestimmt welche Menü-, oder Ribbongruppen angezeigt werden
    Public Property _nutzerUndGruppen() As String()

    ' Sammlung der Termin-Kategorien
    Private Shared _kategorien As ObservableCollection(Of Category)
    ''' <summary>
    ''' Lazily created by createCategories and Shared, so every window reading it gets the same
    ''' collection instance. Assigning Nothing makes the next read create a fresh one.
    ''' </summary>
    Public Shared Property KategorieSammlung() As ObservableCollection(Of Category)
        Get
            If _kategorien Is Nothing Then
                _kategorien = createCategories()
            End If
            Return _kategorien
        End Get
        Set
            _kategorien = Value
        End Set
    End Property


    ' Wird gesetzt bevor ein Termin bearbeitet wird. Nachdem die Datenbank erfolgreich aktualisiert wurde,
    ' kann das Original somit mit den Ursprungsdaten abgeglichen und automatisch aktualisiert werden
    Private buffAppointment As Termin
    Private popupClosing As Boolean = False


    Public Property AdressPopupInfos() As ObservableCollection(Of String) = New ObservableCollection(Of String)()
    Private isReturnSuppressed As Boolean

	Private Property tools As ImageHelper


	Private sizeChanging As Boolean = False

    Public Shared Property startZeit As TimeSpan
    Public Shared Property endZeit As TimeSpan

    Private _einklappenIconWinkel As Short
    Private _ribbonVieweinklappenWinkel As Short
    Private Shared _farben As AltatecFarben
    ' Steuert die Drehung des Ein/Aus-Klappen-Icons der Ribbonbar
    Public Property EinklappIconRotation() As Short
        Get
            Return _einklappenIconWinkel
        End Get
        Set
            _einklappenIconWinkel = Value
            ' The string passed to MyPropertyChanged must match the property name exactly,
            ' otherwise bindings on the rotation will not refresh.
            MyPropertyChanged("EinklappIconRotation")
        End Set
    End Property

    ''' <summary>
    ''' Read-only and lazily created, so one AltatecFarben instance serves the whole process once it
    ''' has been read.
    ''' </summary>
    Public Shared ReadOnly Property Farben() As AltatecFarben
        Get
            If _farben Is Nothing Then
                _farben = New AltatecFarben()
            End If
            Return _farben
        End Get
    End Property


    ' Sammlung der arbeitsfreien Stunden
    Public Property NonWorkingHours() As ObservableCollection(Of Slot)

    ''' <summary>
    ''' Evaluated on every read: Black for the Light theme, White for any other theme value.
    ''' </summary>
    Public ReadOnly Property TodayTemplateForeground() As Brush
        Get
            If LantelixThemeManager.Theme = brinoFen.GardeBex.Enums.Theme.Light Then
                Return Brushes.Black
            Else
                Return Brushes.White
            End If
        End Get
    End Property

    ''' <summary>
    ''' The first day of the month current at construction. For example, a window opened on 17 March
    ''' starts with 1 March.
    ''' </summary>
    Private myDisplayDate As New Date(Date.Now.Year, Date.Now.Month, 1)
    Private specialDaysWerdenGeladen As Boolean = False
    Public Const LoggeNutzerComboboxInitialisierung As Boolean = True


    Private userChangedTheme As Boolean = False
    Private mBearbeitenRechtsKlick_JN As Boolean = False
    ''' <summary>
    ''' The field initializer runs during construction, before the statements of Sub New, so
    ''' getSVariable is already consulted before SetTheme and InitializeComponent.
    ''' </summary>
    Private wv_anderer_Nutzer_anzeigen As Boolean = Get_SS_terminplaner_wv_anderenusern_anz()
    Private maxID As Long
    Private appointmentCount As Long

    Private changedDates As List(Of DateTime)

    ' Mindestanzeigezeit in ms, bevor Termine grau hinterlegt werden
    Private myMinTimeExtent As Integer = 500


    Private initGruppenRetryCounter As Short = 0
    Private initGruppenIgnoreFirst As Boolean = True

    Private viewIndex As Integer
    Private oldUser As String = ""


    Public Shared tageVerschieben As Integer
    Private windowHasClosed As Boolean = False


    Private TimerCounter1 As Long
    Private TimerCounter2 As Long

    Private Shared EmptyDelegate As Action = Sub()
                                                 Return
                                             End Sub

    Private hasSelectionChanged As Boolean = False

    ' The main window's XAML (MainWindow.2.xaml) declares these controls now.
#If False Then
    Friend WithEvents window1 As MainWindow
    Friend WithEvents MainGrid As System.Windows.Controls.Grid
    Friend WithEvents RadMenuItem1 As Telerik.Windows.Controls.RadMenuItem
    Friend WithEvents myCanvas As System.Windows.Controls.Grid
    Friend WithEvents FensterIcon As System.Windows.Controls.Image
    Friend WithEvents TelerikMenu As Telerik.Windows.Controls.RadRibbonView
    Friend WithEvents ribbonMinButton As System.Windows.Controls.Button
    Friend WithEvents RibbonHochklappTransform As System.Windows.Media.RotateTransform
    Friend WithEvents RibbonBackstage As Telerik.Windows.Controls.RadRibbonBackstage
    Friend WithEvents BackstageEinstellungen As Telerik.Windows.Controls.RadRibbonBackstageItem
    Friend WithEvents cbxThemes As Telerik.Windows.Controls.RadComboBox
    Friend WithEvents btnVersion As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnLoadPictures As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnSavePosition As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents BusyIndicatorBilderLaden As Telerik.Windows.Controls.RadBusyIndicator
    Friend WithEvents BackstageVerbindungseinstellungen As Telerik.Windows.Controls.RadRibbonBackstageItem
    Friend WithEvents Text_Server As brinoFen.altatecTextbox
    Friend WithEvents Text_Datenbank As brinoFen.altatecTextbox
    Friend WithEvents Text_User As brinoFen.altatecTextbox
    Friend WithEvents LabelPasswort As System.Windows.Controls.TextBlock
    Friend WithEvents Text_PWD As System.Windows.Controls.PasswordBox
    Friend WithEvents Text_Port As brinoFen.altatecTextbox
    Friend WithEvents Text_VPN As brinoFen.altatecTextbox
    Friend WithEvents LabelAnwender As System.Windows.Controls.TextBlock
    Friend WithEvents Text_Anwender As brinoFen.altatecAnwenderComboBox
    Friend WithEvents Text_AnwenderPWD As System.Windows.Controls.PasswordBox
    Friend WithEvents btnBackStageTesten As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnBackStageSpeichern As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents BackstageKalendereinstellungen As Telerik.Windows.Controls.RadRibbonBackstageItem
    Friend WithEvents PlanerEinstellungen As TerminPlanerEinstellungen
    Friend WithEvents BackstageBeenden As Telerik.Windows.Controls.RadRibbonBackstageItem
    Friend WithEvents HauptRibbonTab As Telerik.Windows.Controls.RadRibbonTab
    Friend WithEvents AuswahlRibbonGroup As Telerik.Windows.Controls.RadRibbonGroup
    Friend WithEvents cboAnwenderUgruppen As Telerik.Windows.Controls.RadComboBox
    Friend WithEvents FunktionenRibbonGroup As Telerik.Windows.Controls.RadRibbonGroup
    Friend WithEvents HauptRibbonGruppe As System.Windows.Controls.Grid
    Friend WithEvents Paddington As System.Windows.Controls.ColumnDefinition
    Friend WithEvents btnNeuerTermin As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents cboMitarbeiterAuswaehlen As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents mitarbeiterP As System.Windows.Controls.Primitives.Popup
    Friend WithEvents UsersListView As System.Windows.Controls.ListView
    Friend WithEvents btnMAPopup As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnSerienTermin As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnDrucken As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnWv As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnTabelle As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnHome As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnTerminauswertung As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents btnKalendersuche As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents SpacePanel As System.Windows.Controls.StackPanel
    Friend WithEvents BeendenRibbonGroup As Telerik.Windows.Controls.RadRibbonGroup
    Friend WithEvents btnBeenden As brinoFen.GardeBex.LantelixCommandButtonWithIcon
    Friend WithEvents TopPanel As System.Windows.Controls.DockPanel
    Friend WithEvents Karl As Telerik.Windows.Controls.RadCalendar
    Friend WithEvents LabelHeute As System.Windows.Controls.Label
    Friend WithEvents TblWiedervorlagen As Telerik.Windows.Controls.RadGridView
    Friend WithEvents hochklappRibbonB As Telerik.Windows.Controls.RadRibbonButton
    Friend WithEvents hochklappIcon As System.Windows.Controls.Image
    Friend WithEvents ScheduleCanvas As System.Windows.Controls.Grid
    Friend WithEvents scheduleView As Telerik.Windows.Controls.RadScheduleView
    Friend WithEvents panelTerminTabelle As System.Windows.Controls.StackPanel
    Friend WithEvents labelTerminTabelle As System.Windows.Controls.TextBlock
    Friend WithEvents terminTabelle As Telerik.Windows.Controls.RadGridView
#End If

    ''' <summary>
    ''' The default differs by installation: "false" for DRAVOVIK, "true" everywhere else. Under
    ''' Option Compare Text the check is case-insensitive, so "TRUE" also counts, and any other
    ''' value means false.
    ''' </summary>
    Private Function Get_SS_terminplaner_wv_anderenusern_anz() As Boolean

        Dim terminplaner_wv_anderenusern_anz As Boolean = False

        If gAnpassungsnummer = "DRAVOVIK" Then
            Dim s As String = getSVariable("terminplaner_wv_anderenusern_anz", "Zeigt im Terminplaner beim Wechseln des Anwenders die Wiedervorlagen-Termine des ausgewählten Anwenders an.", "false", e_altatec_return_type.wert, False, False, "", False)

            ' The Integer 1 or 0 is converted to Boolean on assignment, giving 1 → True and 0 →
            ' False. For example, s = "True" yields True under text comparison, while s = "yes"
            ' yields False.
            terminplaner_wv_anderenusern_anz = If(s = "true", 1, 0)
        Else
            Dim s As String = getSVariable("terminplaner_wv_anderenusern_anz", "Zeigt im Terminplaner beim Wechseln des Anwenders die Wiedervorlagen-Termine des ausgewählten Anwenders an.", "true", e_altatec_return_type.wert, False, False, "", False)

            terminplaner_wv_anderenusern_anz = If(s = "true", 1, 0)
        End If

        Return terminplaner_wv_anderenusern_anz
    End Function

    Public Sub New()
        ' Runs before InitializeComponent, so it must not touch any named control; those fields
        ' are still Nothing until InitializeComponent assigns them.
        SetTheme()
        InitializeComponent()

        Try

            ' A class handler applies to every RepeatButton in the application, not only those in
            ' this window. Each call adds another registration, so every constructed MainWindow
            ' adds one.
            System.Windows.EventManager.RegisterClassHandler(
                GetType(RepeatButton),
                ButtonBase.ClickEvent,
                New RoutedEventHandler(AddressOf OnClickRepeatButton))

            ' Color the Calendar Days that will have Events in them
            Karl.DataContext = New SpecialDaysModel()
            ' FindResource throws if the key is missing. The Catch then logs the error and
            ' construction continues, leaving the calendar without this selector but with its
            ' DataContext already set.
            Karl.DayTemplateSelector = CType(FindResource("EventDayTemplateSelector"), DataTemplateSelector)


        Catch ex As Exception
            WriteErrLog(ex, "MainWindow/Sub New", "")
        End Try

        WindowHelper.ResetWindow()

        ' The result goes into a Shared flag, so it is visible to code outside this window. These
        ' calls sit outside the Try, so exceptions from them are not caught here.
        IstVerbindungOK = testeVerbindung()
        kategorienAnpassen()
        Get_SS_terminplaner_wv_anderenusern_anz()


        ' Filled last, after the connection test and the category adjustment.
        fillThemes()
    End Sub

    ' Wenn das Fenster aktiviert(in den Vordergrund geklickt) wird, müssen alle evtl geöffneten Popups (Terminerstellung/-bearbeitung oder Adresssuche) wieder in 
    ' den Normalzustand versetzt werden - sonst kann das Popup beim wiederholten Aufruf nicht angezeigt oder schon geöffnet werden
    Private Sub MainWindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Try
            ' Owned windows are reset only while this window is not minimized. Minimized and
            ' maximized owned windows alike are returned to Normal.
            If Me.WindowState <> WindowState.Minimized Then
                For Each w As Window In OwnedWindows
                    w.WindowState = WindowState.Normal
                Next
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow/MainWindow_Activated", "")
        End Try
    End Sub


    ' Nachdem das Fenster komplett gerendert wurde, können die Hintergrund-Slots eingezeichnet werden
    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        ' Called outside the Try, so an exception from it is not logged here and the remaining
        ' steps do not run.
        prepareWindow()
        Try
            ' Reading BlockierteMitglieder here builds the shared blocked set if no earlier access
            ' has done so.
            Dim f = GetAlleGruppenMitglieder(anwenderName, BlockierteMitglieder)
            ' Binds the Shared collection, so category changes made through KategorieSammlung
            ' appear in every schedule view bound to it.
            scheduleView.CategoriesSource = KategorieSammlung
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_ContentRendered", "")
        End Try


        ' These run after the Try, so the start time and the weekend marking are still applied
        ' when loading members or categories has failed.
        ShowStartTime()
        MarkiereWochendTage()


    End Sub


End Class
