' A WPF dialog for creating and editing one appointment (Termin) and its copies for several users,
' built on Telerik ScheduleView controls. The default constructor prefills a new appointment from
' settings read with getREG, and clearREG empties those settings when the window closes. The
' second constructor edits an appointment handed over by MainWindow and follows that window's
' schedule view. Control values reach _termin only through hardUpdate, which both terminHochladen
' (creates rows for every listed user, plus travel appointments) and Button_TerminSpeichern_Click
' (updates existing rows) call first. Many selection handlers ignore their first event through
' ready flags, so selections made during startup do not enable the Anlegen or Speichern buttons.
' Option Compare Text makes the = comparisons of strings, such as the gAnpassungsnummer checks,
' case-insensitive, while Equals, Contains and StartsWith are not affected.
Option Compare Text
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Linq
Imports System.Collections.ObjectModel
Imports System.Threading
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.altatecClass
Imports Terminplaner.net.MainWindow
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Controls

Partial Public Class TerminAnlegenFenster
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Shared flag set to True at the end of every completed Button_TerminSpeichern_Click. Nothing
    ''' in this class resets it, so code that reads it has to clear it itself.
    ''' </summary>
    Public Shared sUpdatenJN As Boolean = False
    ''' <summary>
    ''' Setting keys read by the default constructor to prefill a new appointment. clearREG writes
    ''' them back as empty strings when a standalone window closes, so each prefill is used once.
    ''' </summary>
    Const REG_NAME As String = "TerminAF_Username"
    Const REG_DATEFROM As String = "TerminAF_DatumVon"
    Const REG_DATETO As String = "TerminAF_DatumBis"
    Const REG_TIMEFROM As String = "TerminAF_ZeitVon"
    Const REG_TIMETO As String = "TerminAF_ZeitBis"
    Const REG_CATEGORY As String = "TerminAF_Kategorie"
    Const REG_CUSTOMER As String = "TerminAF_Firmenname"
    Const REG_EMISNR As String = "TerminAF_ALTATECNummer"
    Const REG_LOCATION As String = "TerminAF_Ort"
    Const REG_NOTE As String = "TerminAF_Bemerkung"
    Const REG_ASP As String = "TerminAF_Ansprechpartner"
    Const REG_ASP_NR As String = "TerminAF_ASPNummer"
    Const REG_TEL As String = "TerminAF_Telefon"
    ''' <summary>
    ''' Both saving paths set this right after hardUpdate, before any validation. It therefore stays
    ''' True even when terminHochladen stops later because the subject is empty.
    ''' </summary>
    Public Property HasChanged As Boolean = False         ' Protokollierung !
    ''' <summary>
    ''' Set only after a save has run through: at the end of Button_TerminSpeichern_Click, or in
    ''' terminHochladen after its loop over the users.
    ''' </summary>
    Public Property TerminGesichert As Boolean = False     ' Protokollierung !
    Public Property IsCreateSuccess = True                ' Protokollierung !
    ''' <summary>
    ''' Only the editing constructor assigns this. clearREG checks for Nothing to recognise a window
    ''' opened with the default constructor.
    ''' </summary>
    Dim hauptfenster As MainWindow ' Das hoffentliche Hauptfenster
    Private _termin As Termin
    Private initialUsername As String
    ''' <summary>
    ''' Names whose array positions become agaCB indexes through userBoxMap in
    ''' initTerminTestFenster.
    ''' </summary>
    Private _nutzerUndGruppen() As String
    Private scheduleView As RadScheduleView
    ''' <summary>
    ''' Items for agaCB and the colleague popup. Names containing ":" or starting with "Selektion"
    ''' stand for groups and selections, and several methods filter them out before treating an
    ''' entry as a single user.
    ''' </summary>
    Private userCBItems As ObservableCollection(Of UserSelectionItem)
    Private tools As ImageHelper
    ''' <summary>
    ''' Maps a user name to its position in _nutzerUndGruppen. agaCB.SelectedIndex is then set from
    ''' this position, so both lists are expected to share one order.
    ''' </summary>
    Private userBoxMap As Dictionary(Of String, Integer)
    Private _gruppe As ResourceType
    Dim selected_names As List(Of String)
    ''' <summary>
    ''' Only the editing constructor sets this, to True when the appointment is not FromServer. With
    ''' the default constructor it stays False.
    ''' </summary>
    Dim isNewAppointment As Boolean
    Dim unchangedAppointment As Termin
    Dim beingCopied As Boolean = False
    Dim hasToCreateFarts As Boolean = False
    Dim terminWirdNurVerschoben = True
    Dim isFahrzeitCBReady As Boolean = False
    Dim isKategorieBoxReady As Boolean = False
    ''' <summary>
    ''' Ready flags: each handler below ignores its first event, which comes from the initial
    ''' selection during loading, and reacts only to later user changes. isReady is set by the first
    ''' change of the Ende picker, geladen and isCatBoxReady by the first two events that reach
    ''' SomeSelectionChanged.
    ''' </summary>
    Dim isReady As Boolean = False
    Dim isCatBoxReady = False
    Dim fahrzeitBereit As Boolean = False
    Dim isPersonSelectionReady As Boolean
    Dim VorwarnZeitRCBrdy As Boolean
    Dim geladen As Boolean
    Dim _kundenakte As Kundenakte
    Dim minTimeExtent As Double
    ''' <summary>
    ''' Set by KollegenPopupSchliessen. The next click on btnKollegenEinladen only clears it again
    ''' instead of reopening the popup.
    ''' </summary>
    Dim kollegenListeZuBeenden As Boolean = False
    ''' <summary>
    ''' Colleagues added through the popup. ausgewaehlterNutzerBestimmen appends them to every user
    ''' list it returns, so they stay included when the agaCB selection changes.
    ''' </summary>
    Dim aufgenommeneKollegen As New List(Of String)
    ''' <summary>
    ''' Category instances of this window: from createCategories in the default constructor, or from
    ''' the schedule view in the editing constructor. kategorieBox_SelectionChanged maps the
    ''' selection into this collection by name, and erstelleFahrtTermine looks up "Fahrt" here.
    ''' </summary>
    Dim _catSource As ObservableCollection(Of Category)
    Dim isVeranstaltung As String
    Dim lastSelectedPerson As String = ""
    Public Property MeinTermin As Termin
        Get
            Return _termin
        End Get
        Set(value As Termin)
            _termin = value
        End Set
    End Property

    Private _farben As AltatecFarben
    ''' <summary>
    ''' Created on the first read and then reused for the lifetime of the window.
    ''' </summary>
    Public ReadOnly Property Farben() As AltatecFarben
        Get
            If _farben Is Nothing Then
                _farben = New AltatecFarben()
            End If
            Return _farben
        End Get
    End Property
    ''' <summary>
    ''' Receives the message output of several getDataTable calls. Each call overwrites it.
    ''' </summary>
    Dim s As String

    ''' <summary>
    ''' Standardkonstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        _catSource = MainWindow.createCategories()
        Dim term As New Termin
        ' The stored category name defaults to "Telefontermin". With no matching name
        ' FirstOrDefault leaves Category as Nothing, and because of Option Compare Text the match
        ' ignores case.
        term.Category = _catSource.Where(Function(c As Category) c.CategoryName = getREG(REG_CATEGORY, "Telefontermin")).FirstOrDefault
        ' initialUsername keeps this stored name before later code may replace _termin.User.
        term.User = getREG(REG_NAME, "")
        initialUsername = term.User
        Dim fromDate As DateTime
        Dim toDate As DateTime
        ' After clearREG the stored date is empty, TryParse fails and today at midnight is used
        ' instead.
        If Not DateTime.TryParse(getREG(REG_DATEFROM, Date.Now.Date), fromDate) Then
            fromDate = Date.Now.Date
        End If
        If Not DateTime.TryParse(getREG(REG_DATETO, Date.Now.Date), toDate) Then
            toDate = Date.Now.Date
        End If
        Dim timeFrom As TimeSpan
        Dim timeTo As TimeSpan
        ' A failed parse leaves the TimeSpan at zero, so the time part becomes midnight.
        TimeSpan.TryParse(getREG(REG_TIMEFROM, "10:00:00"), timeFrom)
        TimeSpan.TryParse(getREG(REG_TIMETO, "11:00:00"), timeTo)
        ' The date part is midnight, so adding the ticks of the time gives the full start, e.g.
        ' today 00:00 plus 10:00:00 gives today 10:00.
        fromDate = fromDate.AddTicks(timeFrom.Ticks)
        toDate = toDate.AddTicks(timeTo.Ticks)
        term.AltatecNummer = getREG(REG_EMISNR, "999999999")
        ' A stored but empty number falls back to 999999999, the same value as the getREG default.
        If String.IsNullOrEmpty(term.AltatecNummer) Then term.AltatecNummer = 999999999
        term.Bemerkung = getREG(REG_NOTE, "")
        term.Subject = getREG(REG_CUSTOMER, "")
        term.Ort = getREG(REG_LOCATION, "")
        term.Telefon = getREG(REG_TEL, "")
        term.Ansprechpartner = getREG(REG_ASP, "")
        term.AngelegtVon = altatecClass.Username
        Dim aspNummerStr = getREG(REG_ASP_NR, "0")
        If String.IsNullOrEmpty(aspNummerStr) Then
            term.AnsprechpartnerNummer = 0
        Else
            ' CLng requires the stored contact number to be numeric. Any other text throws here
            ' and the window is not built.
            term.AnsprechpartnerNummer = CLng(aspNummerStr)
            Dim AltatecNummerString = ""
            ' Looks up the contact's phone by its Zähler. A non-empty result replaces the phone
            ' read from REG_TEL.
            Dim dt = altatecClass.getDataTable("SELECT Telefon FROM Ansprechpartner " +
                                              "WHERE Zähler = " + CStr(CLng(aspNummerStr)) + ";", AltatecNummerString, "")
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim rowCount = dt.Rows.Count
                If Not IsDBNull(dt.Rows(0)(0)) Then
                    Dim phoneNumber As String = dt.Rows(0)(0)
                    If Not String.IsNullOrEmpty(phoneNumber) Then
                        term.Telefon = phoneNumber
                    End If
                End If
            End If
        End If

        ' An end before the start ends the whole application after the message. Returning here
        ' skips init, so the window is never initialized.
        If (fromDate > toDate) Then
            altatecClass.MsgBox2(My.Resources.Serientermine.MsgAnfangvsEnde, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Application.Current.Shutdown()
            Return
        End If
        term.Start = fromDate
        term.End = toDate

        ' init must run before the user lists are read, because it creates userBoxMap and loads
        ' the controls that the code below fills.
        init(term)
        _nutzerUndGruppen = MainWindow.gibAnwenderListe().ToArray()
        ' Quick list for the combo box, loaded with False. The thread below then loads the full
        ' list with True and replaces it.
        Dim userCBItems = MainWindow.gibNutzerUndGruppen(Nothing, False)
        ' The worker reads the full user list off the UI thread. Dispatcher.Invoke runs the
        ' assignment back on the UI thread, because only that thread may touch UsersListView2 and
        ' agaCB.
        Dim someThread As Thread = New Thread(New ThreadStart(
                  Sub()
                      Dim nutzer = MainWindow.gibNutzerUndGruppen(Nothing, True)
                      Me.Dispatcher.Invoke(Sub()
                                               Me.userCBItems = nutzer
                                               Dim nutzerMinusGruppenUndKalendernamen = New ObservableCollection(Of UserSelectionItem)()
                                               ' The colleague popup lists only real users. Group
                                               ' entries with ":" and "Selektion" entries are left
                                               ' out here, while agaCB keeps the full list.
                                               nutzerMinusGruppenUndKalendernamen.AddRange(Me.userCBItems.Where(Function(f) Not f.Name.Contains(":") And Not f.Name.StartsWith("Selektion")))
                                               UsersListView2.ItemsSource = nutzerMinusGruppenUndKalendernamen
                                               agaCB.ItemsSource = nutzer
                                               ' Reselects the appointment's user, because
                                               ' replacing ItemsSource resets the selection.
                                               If userBoxMap.ContainsKey(_termin.User) Then agaCB.SelectedIndex = userBoxMap(_termin.User)
                                           End Sub, New Object() {})
                  End Sub), 4)
        someThread.Start()
        ' The worker's Dispatcher.Invoke waits until the UI thread is free, so it cannot run
        ' before this line. The quick list is therefore in place first and is replaced later by
        ' the full one.
        Me.userCBItems = userCBItems
    End Sub

    ''' <summary>
    ''' Shared setup of both constructors. _termin is assigned before InitializeComponent because
    ''' handlers wired with Handles, such as kategorieBox_SelectionChanged, can fire while the XAML
    ''' loads and they read _termin.
    ''' </summary>
    Private Sub init(term As Termin)
        userBoxMap = New Dictionary(Of String, Integer)()
        Me.tools = New ImageHelper()
        _termin = term
        InitializeComponent()
        ' Anlegen is enabled only for appointments that do not yet come from the server. Existing
        ' ones are changed through Speichern.
        If Not term.FromServer Then
            btnAnlegen.IsEnabled = True
        End If
        Fahrzeit.SelectedValue = _termin.Fahrzeit
        WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
        ' The window is its own binding source, so XAML bindings read MeinTermin and Farben from
        ' this instance.
        Me.DataContext = Me
        btnTB.Visibility = Windows.Visibility.Visible
    End Sub

    ''' <summary>
    ''' Konstruktor zum Anpassen eines Termins
    ''' </summary>
    ''' <param name="win"></param>
    ''' <param name="term"></param>
    ''' <remarks></remarks>

    Public Sub New(win As MainWindow, term As Termin, userAsItems As ObservableCollection(Of UserSelectionItem), gruppe As ResourceType, Neu_EDIT As String)

        init(term)
        Me.hauptfenster = win
        Me.scheduleView = win.scheduleView
        _catSource = scheduleView.CategoriesSource
        ' The name selected in the main window becomes the appointment user only when it is a
        ' single user, not a group ("...:") or a "Selektion" entry.
        If Not (win.selectedUsername.Contains(":") Or win.selectedUsername.StartsWith("Selektion")) Then
            _termin.User = win.selectedUsername
        End If
        _gruppe = gruppe
        Me.userCBItems = New ObservableCollection(Of UserSelectionItem)(userAsItems)

        '#Behandlung von neuen Terminen#'
        isNewAppointment = If(term.FromServer, False, True)
        ' A new appointment ending exactly at midnight of a later day is shown one minute earlier,
        ' e.g. 22:00 until 00:00 of the next day shows an end of 23:59.
        If isNewAppointment Then
            Dim myEndTime As String = Format(term.End, "HH:mm:ss")
            If term.End > term.Start And "00:00:00" = myEndTime Then
                Ende.SelectedValue = term.End.AddMinutes(-1)
            End If

            '#Ermittlung des Anwender#'
            _termin.AngelegtVon = MainWindow.anwenderName
            ' For new appointments the first resource of the slot selected in the schedule view
            ' sets the user, so it overrides the main window's selected name.
            If Not scheduleView.SelectedSlot Is Nothing AndAlso scheduleView.SelectedSlot.Resources.Count > 0 Then
                _termin.User = CType(scheduleView.SelectedSlot.Resources(0), EmployeeResource).ResourceName
            End If
        End If
        initialUsername = _termin.User
        _nutzerUndGruppen = win._nutzerUndGruppen
        'Owner-Eigenschaft auf  Main Window setzen
        Me.Owner = System.Windows.Application.Current.MainWindow

        ' Fenser für private Termine,
        ' wenn der eingeloggte Anwender nicht übereinstimmt, schließen. 
        If Not term.User Is Nothing AndAlso (term.Privat And Not term.User.Equals(MainWindow.anwenderName)) Then
            altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.MsgPrivat,
                              MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            AddHandler Me.Loaded, Sub(o As Object, args As RoutedEventArgs) Me.Close()
        End If
        ' Applies the same one-minute shift to the model, so _termin.End agrees with the Ende
        ' picker.
        If isNewAppointment AndAlso "00:00:00".Equals(Format(_termin.End, "HH:mm:ss")) Then _termin.End = _termin.End.AddMinutes(-1)
        ' Appointments tied to a ticket show the ticket button instead of the SMS button.
        If _termin.Ticketnummer > 0 Then
            btnTicket.Visibility = Windows.Visibility.Visible
            btnSMS.Visibility = Windows.Visibility.Collapsed
        End If
        ' For one customization code, new appointments get the reminder switched on with the
        ' second entry of the lead-time list.
        If Neu_EDIT = "NEU" AndAlso gAnpassungsnummer = "MELREZA" Then
            VorwarnZeitRCB.SelectedIndex = 1
            Me.cboErinnern.IsChecked = True
        End If

        ' Ticket data is loaded last, once the ticket number text box has its value.
        OpenTermin2(TicketNrTB.Text)

    End Sub

    ''' <summary>
    ''' Lädt bei Tickets die interne Bemerkung und die Maßnahmen in das Fenster und sperrt diese Felder.
    ''' </summary>
    ''' <param name="TicketNummer"></param>
    ''' <remarks></remarks>

    Sub OpenTermin2(TicketNummer As String)
        ' Declared outside the Try so that Finally can close whatever is still open. Both stay
        ' Nothing when the ticket branch is skipped.
        Dim rst As ADODB.Recordset
        Dim cnWV As ADODB.Connection
        Dim SQL As String
        Try
            ' Only the two customization codes checked here use ticket numbers. For a positive
            ' numeric ticket number the comment and task fields are locked and filled from the
            ' ticket.
            If gAnpassungsnummer = "RALVALOR" Or gAnpassungsnummer = "PELBERA" Then
                'Ticket
                If IsNumeric(TicketNummer) Then

                    If CLng(TicketNummer) > 0 Then
                        BemerkungTB.IsEnabled = False
                        BemerkungTB.Background = Background
                        TatTB.IsEnabled = False
                        TatTB.Background = Background
                        btnSpellcheckBemerkung.Visibility = Windows.Visibility.Collapsed
                        btnAutoTextBemerkung.Visibility = Windows.Visibility.Collapsed
                        btnSpellcheckTaetigkeiten.Visibility = Windows.Visibility.Collapsed
                        btnAutoTextTaetigkeiten.Visibility = Windows.Visibility.Collapsed
                        rst = New ADODB.Recordset()
                        cnWV = New ADODB.Connection()
                        SQL = ""
                        cnWV.Open(mySQL_ConnString)
                        SQL = "SELECT Nummer, InterneBem, MassnahmenAufgaben From ticket WHERE Nummer=" & CStr(CLng(TicketNummer)) & ";"
                        ' A client-side cursor is needed so that RecordCount gives the real row
                        ' count. Other cursor locations can report -1, which would pass the <> 0
                        ' check even without rows.
                        rst.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        rst.Open(SQL, cnWV, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                        If rst.RecordCount <> 0 Then

                            Try
                                ' Each field gets its own Try, so a failure in one still lets the
                                ' other field load and leaves the failed box empty.
                                BemerkungTB.Text = DBNullConverterString(rst.Fields("InterneBem").Value)
                            Catch ex As Exception
                                MsgBox(getErr(ex))
                                BemerkungTB.Text = ""
                            End Try
                            Try
                                TatTB.Text = DBNullConverterString(rst.Fields("MassnahmenAufgaben").Value)
                            Catch ex As Exception
                                MsgBox(getErr(ex))
                                TatTB.Text = ""
                            End Try

                        End If
                        rst.Close()
                        cnWV.Close()
                    End If
                End If
            End If
            If gAnpassungsnummer = "RALVALOR" Then
                kategorieBox.IsEnabled = False
            End If
        Catch ex As Exception
            MsgBox(getErr(ex))
        Finally
            ' The state bit is tested, so connections already closed in the normal path are not
            ' closed a second time. After an exception the still open ones are closed here.
            If rst IsNot Nothing AndAlso (rst.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rst.Close()
            If cnWV IsNot Nothing AndAlso (cnWV.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then cnWV.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Eventhandler for Loaded
    ''' </summary>
    ''' <remarks></remarks>
    '''
    Private Sub TerminAnlegenFenster_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Runs first because it builds userBoxMap and selects the user before the handlers it
        ' attaches can react.
        initTerminTestFenster()
        '"Telefon" kann in manchen Instanzen nicht vorhanden sein
        If gAnpassungsnummer = "RALVALOR" Or gAnpassungsnummer = "PELBERA" Then

            TelefonTB.Visibility = Windows.Visibility.Collapsed
            TicketNrTB.Visibility = Windows.Visibility.Visible
            TicketNrTB.IsReadOnly = True
            LabelTelefon.Text = "Ticketnummer:"

            If IsNumeric(TicketNrTB.Text) Then
                If CLng(TicketNrTB.Text) <= 0 Then
                    LabelTelefon.Text = ""
                    TicketNrTB.Visibility = Windows.Visibility.Collapsed
                End If
            End If
        Else
            TelefonTB.Visibility = Windows.Visibility.Visible
            TicketNrTB.Visibility = Windows.Visibility.Collapsed
        End If
        ' fahrzeitstring
        Dim MinuteStr As String = My.Resources.TerminAnlegenFenster.StringFahrzeitMinute
        Dim StundeStr As String = My.Resources.TerminAnlegenFenster.StringFahrzeitStunde
        Dim TagStr As String = My.Resources.TerminAnlegenFenster.StringFahrzeitTag
        Dim TageStr As String = My.Resources.TerminAnlegenFenster.StringFahrzeitTage
        ' These strings are the values compared with _termin.Fahrzeit. FahrzeitRCB_Loaded,
        ' Fahrzeit_SelectionChanged and erstelleFahrtTermine rely on the exact form, such as "0 "
        ' plus the minute word plus ".".
        Fahrzeit.ItemsSource = New String() {"0 " + MinuteStr + ".",
                                            "15 " + MinuteStr + ".",
                                            "30 " + MinuteStr + ".",
                                            "45 " + MinuteStr + ".",
                                            "1 " + StundeStr + ".",
                                            "1,25 " + StundeStr + ".",
                                            "1,5 " + StundeStr + ".",
                                            "1,75 " + StundeStr + ".",
                                           "2 " + StundeStr + ".",
                                            "2,5 " + StundeStr + ".",
                                            "3 " + StundeStr + ".",
                                            "3,5 " + StundeStr + ".",
                                            "4 " + StundeStr + ".",
                                            "4,5 " + StundeStr + ".",
                                            "5 " + StundeStr + ".",
                                            "5,5 " + StundeStr + ".",
                                            "6 " + StundeStr + ".",
                                            "7 " + StundeStr + ".",
                                            "8 " + StundeStr + ".",
                                            "9 " + StundeStr + ".",
                                            "10 " + StundeStr + "."}
        VorwarnZeitRCB.ItemsSource = New String() {"0 " + MinuteStr + ".",
                                            "10 " + MinuteStr + ".",
                                            "15 " + MinuteStr + ".",
                                            "30 " + MinuteStr + ".",
                                            "45 " + MinuteStr + ".",
                                            "1 " + StundeStr + ".",
                                            "2 " + StundeStr + ".",
                                            "4 " + StundeStr + ".",
                                            "8 " + StundeStr + ".",
                                            "1 " + TagStr,
                                            "2 " + TageStr}

        ' _termin.Url serves as a flag: "edited" keeps Speichern enabled when the window opens,
        ' and every save and every time change clears it.
        If "edited".Equals(_termin.Url) Then
            btnTerminSpeichern.IsEnabled = True
        Else
            btnTerminSpeichern.IsEnabled = False
        End If

        ' A snapshot of the appointment as it was when the window opened, taken after all initial
        ' values are set.
        unchangedAppointment = Termin.copyAppointment(_termin)
        'Ansprechpartner automatisch suchen und anzeigen
        Dim SuchALTATEC As Boolean = "true".Equals(getREG("ASMKonfig", "false").ToLower())

        ' With the ASMKonfig setting enabled, a new appointment opens the address search at once
        ' so that customer data can be taken over.
        If SuchALTATEC And isNewAppointment Then SearchButton_Click()

        ' Stored reminder defaults override the selection made in the constructor. The lead time
        ' must equal one of the VorwarnZeitRCB strings, or nothing is selected.
        If getREG("TerminplanerErinnernJN", "Nein") = "Ja" Then
            cboErinnern.IsChecked = True
            VorwarnZeitRCB.SelectedValue = getREG("TerminplanerErinnernVorwarnZeit", "0 Min.")
        End If
    End Sub

    ''' <summary>
    ''' Empties the prefill settings of a standalone window so that the next start uses the
    ''' defaults.
    ''' </summary>
    Private Sub TerminAnlegenFenster_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        clearREG()
    End Sub
    ''' <summary>
    ''' Function-key shortcuts: F3 closes, F5 creates a follow-up, F4 creates the appointment and F8
    ''' saves. F4 and F8 follow the enabled state of their buttons, so a shortcut cannot do what its
    ''' button currently cannot.
    ''' </summary>
    Private Sub TerminAnlegenFenster_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Input.Key.F3
                Close()
            Case Input.Key.F5
                WVErstellen()
            Case Input.Key.F4
                If btnAnlegen.IsEnabled Then
                    terminHochladen()
                Else
                    altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.MsgSchonAngelegt,
                                 MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            Case Input.Key.F6, Input.Key.F7, Input.Key.F9, Input.Key.F10, Input.Key.F11
                '; nix
            Case Input.Key.F8
                If btnTerminSpeichern.IsEnabled Then Button_TerminSpeichern_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Damit werden Bereiche im TerminAnlegenFenster entsprechend des Themas umrandet.
    ''' </summary>
    ''' <param name="theme"></param>
    ''' <remarks></remarks>
    Private Sub SetBorders(theme As String)
        ' The border is 1 wide only for the "Altatec" theme and 0 for every other theme.
        Dim bth As Short = 0
        If "Altatec".Equals(theme) Then
            bth = 1
        End If
        LogScroller.BorderThickness = New System.Windows.Thickness(bth)
    End Sub
    Private Sub initTerminTestFenster()

        agaCB.SelectedIndex = 0
        ' Only the first position of a duplicate name is kept, so agaCB selects its first
        ' occurrence.
        For anwenderAnzahl = 0 To _nutzerUndGruppen.Count() - 1
            If Not userBoxMap.ContainsKey(_nutzerUndGruppen(anwenderAnzahl)) Then
                userBoxMap.Add(_nutzerUndGruppen(anwenderAnzahl), anwenderAnzahl)
            End If
        Next

        ' Without a user the appointment belongs to the logged-in user.
        If String.IsNullOrEmpty(_termin.User) Then _termin.User = altatecClass.Username
        If userBoxMap.ContainsKey(_termin.User) Then
            agaCB.SelectedIndex = userBoxMap(_termin.User)
        Else
            userBoxMap.Add(_termin.User, userBoxMap.Count - 1)
            agaCB.SelectedIndex = userBoxMap(_termin.User)
        End If
        ' The handlers are attached only after the initial selection, so setting SelectedIndex
        ' above does not count as a user change.
        AddHandler kategorieBox.SelectionChanged, AddressOf SomeSelectionChanged
        AddHandler betreffTB.TextChanged, AddressOf SomeTextChanged

        AddHandler Fahrzeit.SelectionChanged, AddressOf SomeSelectionChanged

        AddHandler txtAsp.TextChanged, AddressOf SomeTextChanged
        AddHandler OrtTB.TextChanged, AddressOf SomeTextChanged
        AddHandler TelefonTB.TextChanged, AddressOf SomeTextChanged
        AddHandler BemerkungTB.TextChanged, AddressOf SomeTextChanged
        AddHandler TatTB.TextChanged, AddressOf SomeTextChanged
    End Sub
    Private Sub GoogleMapsButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles GoogleMapsButton.Click
        ' Opens the customer file for the appointment. A fresh Kundenakte replaces any one built
        ' by SearchButton_Click.
        _kundenakte = New Kundenakte
        _kundenakte.ladeKundenakte(_termin, Me)
    End Sub


    Private Sub anwenderGruppenRCB_Loaded(cb As Object, e As System.Windows.RoutedEventArgs)
        Dim comboBox As RadComboBox = CType(cb, RadComboBox)
        comboBox.ItemsSource = userCBItems
    End Sub
    ''' <summary>
    ''' Any text change enables Speichern, but only for a stored appointment whose user has a row in
    ''' kollList. Errors are swallowed, so typing never brings up an error.
    ''' </summary>
    Private Sub SomeTextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs)
        Try
            If (_termin Is Nothing) Then
                Exit Sub
            End If
            Dim ControlName As String = DirectCast(sender, TextBox).Name
            If (_termin.FromServer And kollList.ContainsKey(_termin.User)) Then
                btnTerminSpeichern.IsEnabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shared by kategorieBox and Fahrzeit. The first two events reaching it, from loading, only
    ''' set geladen and isCatBoxReady, and later events may enable Speichern.
    ''' </summary>
    Private Sub SomeSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        If _termin Is Nothing Or Not geladen Then
            geladen = True
            Exit Sub
        End If
        If Not isCatBoxReady Then
            isCatBoxReady = True
            Exit Sub
        End If

        Dim ControlName As String = DirectCast(sender, RadComboBox).Name
        If (_termin.FromServer And kollList.ContainsKey(_termin.User)) Then
            btnTerminSpeichern.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Diese Methode legt beim Buttonklick 'Anlegen' einen neuen Termin an
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TerminCreation_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        '#Neuer Termin wird auf andere zeit oder in andere zeile verschoben#'
        terminWirdNurVerschoben = False
        ' terminWirdNurVerschoben is cleared before uploading to mark an explicit create.
        terminHochladen()

    End Sub
    ''' <summary>
    ''' Diese Methode holt die, vom Benutzer geänderten,
    ''' Termindaten im zugrundeliegenden Objekt ab!
    ''' </summary>
    ''' <remarks>
    ''' Verändert werden Benutzername, angefangener Startzeit,
    ''' Endzeit u.a.
    ''' </remarks>

    Public Function Button_TerminSpeichern_Click() As Task
        ' An empty contact field also clears the stored contact number, so a removed contact is
        ' not saved with its old number.
        If String.IsNullOrEmpty(txtAsp.Text) Then _termin.AnsprechpartnerNummer = 0 ' S. HACK!
        hardUpdate()
        Me.HasChanged = True
        Dim kollegenList As New Dictionary(Of String, Long)

        Dim updateAll As Boolean = False
        ' With more than one colleague holding the appointment, the user chooses between updating
        ' all of them or only the user selected in agaCB.
        If kollList.Count > 1 Then
            If altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.MsgAenderungSpeichern,
                MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgInformationTitel, MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                updateAll = True
            End If
        End If
        If updateAll Then
            kollegenList = kollList
        Else
            ' Only the selected user is updated, using this window's appointment number.
            kollegenList.Add(DirectCast(agaCB.SelectedItem, UserSelectionItem).Name, _termin.Nummer)
        End If
        beingCopied = False
        Dim nummer As Long = _termin.Nummer
        Dim ServicePlanNummer As String = _termin.Serviceplan

        '# Ändern des Festgeplantterminierdatums in der ServicePlanung!#'
        If gAnpassungsnummer = "DRAVOVIK" Then

            ' For one customization code, a service plan whose FestGeplantTerminiertDatum is
            ' already set gets the new start date at 00:00. A failure is only logged and does not
            ' stop the save.
            If Not ServicePlanNummer = "" And Not ServicePlanNummer = "0" AndAlso getFestGeplantTerminiertDatum(ServicePlanNummer).Trim <> "" Then

                Try

                    SQLExecute("UPDATE tkb SET FestGeplantTerminiertDatum=" + getSQLDatumMitUhrzeit(CStr(_termin.Start.Date) + " 00:00:00") +
                               " WHERE Nummer=" + CStr(CLng(ServicePlanNummer)) + ";", "", False)

                Catch ex As Exception

                    WriteErrLog(ex, "Button_TerminSpeichern_Click", "")

                End Try

            End If

        End If
        ' For series appointments, after confirmation every row with the same SRNummer gets this
        ' window's data. Only the Nummer is swapped on one shared copy, and True is passed to
        ' speichereTermin.
        If _termin.SerienNummer > 0 AndAlso altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.txtSerienterminspeichern,
             MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then

            Dim term As Termin = Termin.copyAppointment(_termin)
            Dim serienNummern As List(Of String) = New List(Of String)
            Dim s As String = ""
            Dim dt = altatecClass.getDataTable(String.Format("SELECT Nummer FROM Terminplaner WHERE SRNummer = {0};", _termin.SerienNummer), s, "")
            If (Not dt Is Nothing) Then
                For Each row As DataRow In dt.Rows
                    If (Not IsDBNull(row(0))) AndAlso Not String.IsNullOrEmpty(row(0)) Then
                        serienNummern.Add(row(0))
                    End If
                Next
                For Each terminNummer In serienNummern
                    term.Nummer = CLng(terminNummer)
                    TermineModel.speichereTermin(term, True)
                    TermineModel.FahrzeitenAktualisieren(term)
                Next
            End If
        ElseIf Not kollegenList Is Nothing Then
            ' Walks the users shown in the list and saves one copy per user that also appears in
            ' kollegenList, under that user's own appointment number.
            For Each user As String In anwenderRLB.Items
                If kollegenList.ContainsKey(user) Then
                    Dim curTerm As Termin = Termin.copyAppointment(_termin)
                    curTerm.User = user
                    curTerm.Nummer = kollegenList(user)
                    TermineModel.speichereTermin(curTerm, False)
                    ' Travel appointments are created when none are linked to this number yet, and
                    ' otherwise only moved to the new times.
                    If sollFahrtErstellen(curTerm) Then
                        erstelleFahrtTermine(curTerm)
                    Else
                        TermineModel.FahrzeitenAktualisieren(curTerm)
                    End If
                End If
            Next
        Else
            TermineModel.FahrzeitenAktualisieren(_termin)
            TermineModel.speichereTermin(_termin, False)
            If sollFahrtErstellen(_termin) Then
                erstelleFahrtTermine(_termin)
            End If
        End If
        ' Marks the save as done: the edit flag in Url is cleared and Speichern is disabled until
        ' the next change.
        TerminGesichert = True
        _termin.Url = ""
        btnTerminSpeichern.IsEnabled = False
        sUpdatenJN = True
        Return Nothing

    End Function


    ''' <summary>
    ''' True when no row with kategorie 9 refers to the appointment through ue48. Any error, such as
    ''' an unreadable count, gives False, so no travel appointments are created then.
    ''' </summary>
    Private Function sollFahrtErstellen(term As Termin) As Boolean
        Try
            If DirectCast(altatecClass.getDataTable("SELECT count(*) FROM terminplaner WHERE kategorie = 9 AND ue48 = " & term.Nummer, s, ""), DataTable).Rows(0)(0) = 0 Then Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

        ''' <summary>
        ''' Wenn TerminAnlegenFenster als Termin-Maske benutzt wird,
        ''' sind alle Controls, die einen Wert anzeigen sollen mit Daten aus "terminX" zu versorgen.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>

    Private Sub FahrzeitRCB_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' The stored travel time uses the short words Std, Min and Tag(e). They are replaced with
        ' the resource words so that the value matches an entry built in the Loaded handler.
        With DirectCast(sender, RadComboBox)
            .SelectedValue = _termin.Fahrzeit.Replace("Std", My.Resources.TerminAnlegenFenster.StringFahrzeitStunde) _
                                             .Replace("Min", My.Resources.TerminAnlegenFenster.StringFahrzeitMinute) _
                                             .Replace("Tag", My.Resources.TerminAnlegenFenster.StringFahrzeitTag) _
                                             .Replace("Tage", My.Resources.TerminAnlegenFenster.StringFahrzeitTage)
        End With
    End Sub
    ''' <summary>
    ''' Refills the list with the users holding linked appointments. The local kollList hides the
    ''' field of the same name, so the field is not changed here.
    ''' </summary>
    Private Sub updateKollegen()
        Me.anwenderRLB.Items.Clear()
        Dim kollList As Dictionary(Of String, Long) = TermineModel.gibTerminnummernDerKollegen(_termin)
        For Each user As String In kollList.Keys
            Me.anwenderRLB.Items.Add(user)
        Next
    End Sub
    ''' <summary>
    ''' Creates the appointment for every listed user who does not have it yet, then switches the
    ''' window to editing mode. It returns False on an empty subject or when a create returns no
    ''' number; users after such a failure are not created.
    ''' </summary>
    Private Function terminHochladen() As Boolean
        If String.IsNullOrEmpty(txtAsp.Text) Then _termin.AnsprechpartnerNummer = 0
        hardUpdate()
        Me.HasChanged = True
        Dim success As Boolean = True
        updateKollegen()
        Dim users As List(Of String) = ausgewaehlterNutzerBestimmen()

        For Each kollege In users
            If Not anwenderRLB.Items.Contains(kollege) Then anwenderRLB.Items.Add(kollege)
        Next
        ' The copy is moved back by MainWindow.tageVerschieben days, so the colleague lookup at
        ' the end searches at the position from before a drag in the schedule view.
        Dim changedByDrag As Termin = Termin.copyAppointment(_termin)
        changedByDrag.Start = changedByDrag.Start.AddDays(-MainWindow.tageVerschieben)
        changedByDrag.End = changedByDrag.End.AddDays(-MainWindow.tageVerschieben)
        ' The check reads _termin.Subject, which hardUpdate has just copied from the subject box.
        If String.IsNullOrEmpty(_termin.Subject) Then
            altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.MsgBetreff,
            MessageBoxButton.OK, My.Resources.MainWindowResources.MsgInformationTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return False
        End If
        Dim formatDateTime = Function(t As DateTime) t.Hour & ":" & t.Minute
        Dim formatString = Function(s As String)
                               If s Is Nothing Or IsDBNull(s) Then
                                   Return ""
                               End If
                               Return s
                           End Function
        _termin.Category = DirectCast(kategorieBox.SelectedItem, ICategory)
        Dim subject As String = betreffTB.Text
        Dim bemerkung As String = BemerkungTB.Text
        Dim ort As String = OrtTB.Text
        If String.IsNullOrEmpty(_termin.Subject) Then _termin.Subject = " "
        Dim selectedUsers As New List(Of String)()
        selectedUsers.AddRange(Me.anwenderRLB.Items)
        ' Finds users who already have an appointment with the same subject, date, start and end.
        ' Comparing only the first five characters of Von and Bis matches at minute level, e.g.
        ' "09:30:00" matches "09:30".
        Dim sqlCommand = ("SELECT Anwender FROM terminplaner WHERE " +
                       "Betreff = '" + _termin.Subject.Replace("'", "''") + "' AND " +
                       "Datum = '" + Format(_termin.Start, "yyyy-MM-dd") + "' AND " +
                       "left(Von,5) = '" + Format(_termin.Start, "HH:mm") + "' AND " +
                       "left(Bis,5) = '" + Format(_termin.End, "HH:mm") + "';"
            )
        Dim existingUsers = New List(Of String)()
        Dim sqlMeldung As String = ""
        Dim dt As DataTable = altatecClass.getDataTable(sqlCommand, sqlMeldung, "")

        If Not dt Is Nothing Then
            For Each row As DataRow In dt.Rows
                existingUsers.Add(row(0))
            Next
        End If
        For Each user In selectedUsers
            ' Group and selection entries are skipped, so rows are created only for single users.
            If user.Contains(":") Or user.StartsWith("Selektion ") Then Continue For
            Dim term As Termin = Termin.copyAppointment(_termin)
            term.User = user
            If Not existingUsers.Contains(user) Then
                Dim resultNummer As String = TermineModel.erstelleTermin(term, False)
                If String.IsNullOrEmpty(resultNummer) Then
                    Return False
                Else
                    ' The log of the new row is shown at once. The new number is written to both
                    ' _termin and the copy, because the travel appointments link to it through
                    ' FremdNummer.
                    _termin.Log = TermineModel.GetLogByID(resultNummer)
                    LogTB.Text = _termin.Log
                    If Not String.IsNullOrEmpty(resultNummer) Then
                        _termin.Nummer = resultNummer
                        term.Nummer = resultNummer
                        Try
                            ' A failure while creating the travel appointments does not stop the
                            ' remaining users.
                            erstelleFahrtTermine(term)
                        Catch ex As Exception

                        End Try

                    End If
                End If
            End If


        Next
        Dim newAppointments As New List(Of String)
        newAppointments.AddRange(anwenderRLB.Items)

        ' From here on the window edits the stored appointment: Anlegen is disabled and the number
        ' is read again from the database.
        _termin.FromServer = True
        TerminGesichert = True
        btnAnlegen.IsEnabled = False
        _termin.Nummer = TermineModel.getNummer(_termin)
        ' The field kollList now holds the colleagues found at the pre-drag position, which
        ' decides whether later edits may enable Speichern.
        kollList = TermineModel.gibTerminnummernDerKollegen(changedByDrag)
        Me.anwenderRLB.Items.Clear()
        Dim kollListNeu As Dictionary(Of String, Long) = TermineModel.gibTerminnummernDerKollegen(_termin)
        For Each user As String In kollListNeu.Keys
            Me.anwenderRLB.Items.Add(user)
        Next
        Return success
    End Function

    Private Sub SaveOnCancel_Click()
        Close()
    End Sub

    ''' <summary>
    ''' Modal address search prefilled with the current customer data. A returned number above zero
    ''' means a hit was chosen.
    ''' </summary>
    Private Sub SearchButton_Click()
        '#Erstellung des Suchfensters durch Übergabe der Parameter "ALTATEC-Nummer, Ansprechpartner, Ort, Telefon" und "Firmenname"#'
        '#Wird die vom Benutzer ausgewählte ALTATEC-Nummer aus dem Suchfenster übergeben, so wird diese ALTATEC-Nummer für den neuen Termin übernommen#'
        Dim suchMaske As New AdressSuchMaske(_termin.AltatecNummer, _termin.Ansprechpartner, _termin.Ort, _termin.Telefon, _termin.Subject)
        suchMaske.ShowInTaskbar = False
        suchMaske.Owner = Application.Current.MainWindow
        suchMaske.ShowDialog()

        If (suchMaske.ALTATECNummer > 0) Then
            'DRAVOVIK/ALTATEC-Tabelle Hinweise: Sprungnotiz
            If (gAnpassungsnummer = "DRAVOVIK") Then
                ' For one customization code the order notes of the chosen customer are shown as
                ' well.
                AuftragsNotizen(suchMaske.ALTATECNummer, "Hinweise")
            End If

            '#Eintrag des Firmennamen in die Betreff-Box
            _termin.Subject = suchMaske.Firmenbezeichnung
            betreffTB.Text = suchMaske.Firmenbezeichnung
            _termin.Ansprechpartner = suchMaske.AnsprechpartnerName
            txtAsp.Text = suchMaske.AnsprechpartnerName
            '#Übergabe der ALTATEC-Nummer aus dem Suchfenster in den neuen Termin#'
            MeinTermin.AltatecNummer = suchMaske.ALTATECNummer
            AltatecNrTB.Text = suchMaske.ALTATECNummer
            _termin.Ort = suchMaske.Ort
            OrtTB.Text = suchMaske.Ort
            _termin.Telefon = suchMaske.Telefon
            TelefonTB.Text = suchMaske.Telefon
            _termin.Bild = suchMaske.Bild
            logo.Source = suchMaske.Bild
            _termin.AnsprechpartnerNummer = suchMaske.ASPNummer
            btnTerminAbbrechen.Focus()
            Try
                _kundenakte = New Kundenakte
                _kundenakte.Land = suchMaske.Land
                _kundenakte.Ort = suchMaske.Ort
                _kundenakte.PLZ = suchMaske.PLZ
                Dim anschrift As List(Of String) = New List(Of String)
                ' The last space-separated part of the street is the house number and the rest is
                ' the street, e.g. "Am Markt 12" gives "12" and "Am Markt " with its trailing
                ' space. Failures leave the address incomplete without a message.
                anschrift.AddRange(suchMaske.Strasse.Split(" "))
                _kundenakte.Hausnummer = anschrift(anschrift.Count - 1)
                _kundenakte.Strasse = suchMaske.Strasse.Substring(0, suchMaske.Strasse.Length - _kundenakte.Hausnummer.Length)
            Catch ex As Exception
            End Try
        End If
    End Sub

    '# Anpassen der Terminzeit nach Anpassung aus dem "ScheduleView"#'
    Private Sub TerminDialog_Changed(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        ' Handles both date pickers and uses the sender's name to tell Start from Ende.
        Dim pickerName As String = DirectCast(sender, RadDateTimePicker).Name
        '#Fehlerabfangroutine, falls kein Datum ausgewählt wird#'
        If e.AddedItems.Count = 0 Then
            Select Case pickerName
                Case "Start"
                    Start.SelectedValue = e.RemovedItems(0)
                Case "Ende"
                    Ende.SelectedValue = e.RemovedItems(0)
            End Select
        End If
        '#Verknüpfung der Terminuhr mit der Anpassung durch das "ScheduleView" bei Änderung der Startuhrzeit (Ende wird gleichzeitig mit angepasst)#'
        If Not Start Is Nothing And Not Ende Is Nothing Then
            ' An end moved before the start is reset to its old value when that value lay after
            ' the start. In both cases the handler stops here.
            If ("Ende".Equals(pickerName) AndAlso Start.SelectedValue > Ende.SelectedValue) Then
                If e.RemovedItems(0) > Start.SelectedValue Then
                    Ende.SelectedValue = e.RemovedItems(0)
                    Exit Sub
                Else
                    Exit Sub
                End If
            End If
            ' When Start changes, timeFrom becomes the duration from the old start to the end, so
            ' the duration can be kept across days.
            Dim timeFrom As Long = 0
            'wenn termin im scheduleView verschoben wird, werden die Zeiten verglichen und übernommen
            'wenn im anlegefenster der dauer geändert wird, werden die Zeiten nicht vergleichen
            If e.RemovedItems.Count > 0 Then
                Try
                    If "Start".Equals(pickerName) Then
                        timeFrom = Ende.SelectedValue.Value.Ticks - CType(e.RemovedItems(0), DateTime).Ticks
                    End If

                Catch ex As Exception

                End Try
            End If

            ' Within one day only an end at or before the new start is corrected, to one hour
            ' after it: start moved from 09:00 to 11:00 with end 10:30 gives end 12:00. Moving the
            ' start to another day keeps the duration instead: 09:00–10:30 moved to the next day
            ' at 09:00 gives end 10:30 there.
            If Start.SelectedValue.Value.Date = Ende.SelectedValue.Value.Date And New TimeSpan(timeFrom).Days = 0 Then
                If Start.SelectedValue >= Ende.SelectedValue Then
                    Ende.SelectedValue = Start.SelectedValue.Value.AddHours(1)
                End If
            Else

                If "Start".Equals(pickerName) Then
                    Dim timeInBetween As Long = Start.SelectedValue.Value.Ticks
                    Dim difference As Long = Math.Abs(timeInBetween - Ende.SelectedValue.Value.Ticks)
                    Ende.SelectedValue = Start.SelectedValue.Value.AddTicks(timeFrom)

                End If
            End If
        End If

        ' After the first Ende event from loading, every time change enables Anlegen again. This
        ' allows a stored appointment to be created anew at another time or for more people.
        If isReady And Not btnAnlegen Is Nothing Then

            If Not btnAnlegen.IsEnabled Then
                btnAnlegen.IsEnabled = True
            End If
            '# Abweichend von  allen verfügbaren Schematas 
            '# Der Anwender kann einen Termin anlegen 
            '# Und ehnach in allen Zeiten/Terminen hin- und herschieben bis der endgültig angelegt wird
            '# Also eine Ausnahme von VARIANTE_6a_ANSICHT.ppt 
            '# Solange der endgültige Termin nicht angelegt ist,
            '# kann er beliebig oft verschoben und Kollegen eingeladen werden.

            _termin.Url = ""

            '#Unterscheidung, ob ein neuer Termin vorliegt, oder ein Termin zur Aktualisierung steht. Bei einer Aktualisierung wird das "beingCopied" gesetzt
            If (Not isNewAppointment) Then
                ' For stored appointments a time change marks the window as working on a copy.
                beingCopied = True
            End If
            Dim fahrzeitConverter = New FahrzeitConverter()
            Dim fahrzeitIngesamtMin As Integer = fahrzeitConverter.Convert(_termin.Fahrzeit)
            Dim start2 = Start.SelectedValue.Value
            Dim ende2 = Ende.SelectedValue.Value
        Else
            If "Ende".Equals(DirectCast(sender, RadDateTimePicker).Name) Then isReady = True
        End If
        Dim isKollegeInList As Boolean = False
        ' Enables Speichern only when the user has a row among the colleagues of the stored
        ' appointment.
        If Not _termin.User Is Nothing Then
            If Not _termin Is Nothing Then
                If kollList.ContainsKey(_termin.User) Then
                    isKollegeInList = True
                End If
            End If
        End If
        If Not btnTerminSpeichern Is Nothing And _termin.FromServer And isKollegeInList Then
            btnTerminSpeichern.IsEnabled = True
        End If
    End Sub


    '# Anpassen der ausgewählten Person nach Anpassung aus dem "ScheduleView"#'
    Private Sub PersonSelection_Changed(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)

        ' The event with no added item, e.g. from clearing the selection, is ignored.
        If (e.AddedItems.Count = 0) Then
            Return
        End If
        'wenn vom Benutzer nur Anwender sichtbar sind, wird ein neuer kal. name angelegt
        'wenn vom Benutzer nur Anwender sichtbar sind, wird für bereits vorhandenen kal. name ein anderer angelegt
        If Not isPersonSelectionReady Then
            isPersonSelectionReady = True
            Return
        End If
        Dim userItem As UserSelectionItem = DirectCast(e.AddedItems(0), UserSelectionItem)

        _termin.User = userItem.Name
        ' Refilling the list recomputes kollList and adds the users of the new selection.
        FillanwenderRLB()
        If Not isNewAppointment Then
            beingCopied = True
        End If
        _termin.User = userItem.Name
        ' A user without their own row for a stored appointment can get one through Anlegen.
        If btnAnlegen.IsEnabled = False And _termin.FromServer AndAlso Not kollList.ContainsKey(_termin.User) Then
            btnAnlegen.IsEnabled = True
        End If
        If _termin.FromServer Then
            btnTerminSpeichern.IsEnabled = True
        End If
    End Sub

    Private Sub kategorieBox_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles kategorieBox.Loaded
        Dim box As RadComboBox = DirectCast(sender, RadComboBox)

        ' The box shows the main window's categories. Without a match for the appointment's
        ' category the first entry is selected.
        box.ItemsSource = MainWindow.KategorieSammlung
        box.SelectedItem = _termin.Category

        If box.SelectedItem Is Nothing Then
            box.SelectedIndex = 0
        End If
    End Sub

    Private Sub Fahrzeit_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Fahrzeit.SelectionChanged
        Dim ausgewählteFahrzeit As Integer
        If _termin.Fahrzeit IsNot Nothing Then
            ausgewählteFahrzeit = New FahrzeitConverter().Convert(_termin.Fahrzeit, Nothing, Nothing, Nothing)
        End If
        ' The first event, from setting the loaded value, only arms the handler.
        If Not fahrzeitBereit Then
            fahrzeitBereit = True
            Exit Sub
        End If
        _termin.Fahrzeit = e.AddedItems(0)
        ausgewählteFahrzeit = New FahrzeitConverter().Convert(_termin.Fahrzeit, Nothing, Nothing, Nothing)
        ' When the travel time leaves 0 minutes on a stored appointment, the number is reloaded,
        ' and with no row linked through ue48 travel appointments are marked as still to create.
        If ("0 " + My.Resources.TerminAnlegenFenster.StringFahrzeitMinute + ".").Equals(e.RemovedItems(0)) AndAlso Not isNewAppointment Then
            loadNummer()
            If Not (DirectCast(altatecClass.getDataTable("select count(ue48) from terminplaner where ue48 = " & _termin.Nummer, s, ""), DataTable).Rows(0)(0) > 0) Then
                hasToCreateFarts = True
            End If
        End If
        If e.AddedItems.Count <> 0 Then
            Dim fahrzeitConverter = New FahrzeitConverter()
            Dim fahrzeitIngesamtMin As Integer = fahrzeitConverter.Convert(e.AddedItems(0), Nothing, Nothing, Nothing)
            Dim startZeit = Start.SelectedValue.Value
            Dim endezeit = Ende.SelectedValue.Value
            ' Speichern is enabled here only when Anlegen is disabled, that is for an appointment
            ' already stored.
            If Not btnAnlegen.IsEnabled Then
                If _termin.FromServer And kollList.ContainsKey(_termin.User) Then btnTerminSpeichern.IsEnabled = True
            End If
        End If
    End Sub

    Private Sub VorwarnZeitRCB_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles VorwarnZeitRCB.SelectionChanged

        ' The first event comes from the initial selection and is skipped.
        If Not VorwarnZeitRCBrdy Then
            VorwarnZeitRCBrdy = True
            Exit Sub
        End If
        _termin.Vorwarnzeit = e.AddedItems(0)

        ' Unlike the other handlers this one does not check kollList. Any stored appointment gets
        ' Speichern enabled.
        If Not btnTerminSpeichern.IsEnabled And _termin.FromServer Then
            btnTerminSpeichern.IsEnabled = True
        End If

    End Sub
    Private Sub CheckBoxChanged(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Checkbox events can arrive before btnTerminSpeichern exists, hence the Nothing check.
        If Not btnTerminSpeichern Is Nothing Then
            If _termin.FromServer And kollList.ContainsKey(_termin.User) Then
                btnTerminSpeichern.IsEnabled = True
            End If
        End If
    End Sub
    Private Sub kategorieBox_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles kategorieBox.SelectionChanged
        ' The selection is mapped by name to the instance in _catSource. This also happens on the
        ' first event, which is then not allowed to enable Speichern.
        If _termin.Category IsNot Nothing Then

            Dim kategorieName As String = CType(kategorieBox.SelectedValue, Category).CategoryName
            _termin.Category = _catSource.Cast(Of Category)().FirstOrDefault(Function(c As Category) c.CategoryName = kategorieName)
            If Not isKategorieBoxReady Then
                isKategorieBoxReady = True
                Exit Sub
            End If
            If _termin.FromServer And kollList.ContainsKey(_termin.User) Then
                btnTerminSpeichern.IsEnabled = True
            End If
        End If
    End Sub
    Private Sub erstelleFahrtTermine(term As Termin)

        ' The travel time in minutes as calculated by FahrzeitConverter. Nothing is created when
        ' the string is empty or equals the "0 minutes" entry.
        Dim fahrtZeit As Integer = 0 ' angabe in min
        If term.Fahrzeit IsNot Nothing Then
            fahrtZeit = New FahrzeitConverter().Convert(term.Fahrzeit)
        End If

        If Not (String.IsNullOrEmpty(term.Fahrzeit) Or ("0 " + My.Resources.TerminAnlegenFenster.StringFahrzeitMinute + ".").Equals(term.Fahrzeit)) Then

            ' Pending edits in the schedule view are committed before new rows are written.
            If Not scheduleView Is Nothing Then
                scheduleView.Commit()
            End If

            Dim user As String = term.User

            Dim selectedCategory As ICategory = Nothing
            ' Without a category named "Fahrt" the travel appointments are saved without a
            ' category.
            Dim cats = From c As Category In Me._catSource.[Where](Function(c As [Category]) c.CategoryName = "Fahrt")
            If cats.Count() > 0 Then selectedCategory = cats(0)

            loadNummer()
            Dim fahrtanfahrt As New Termin
            ' The arrival ends one minute before the start, and the departure starts at the end.
            ' For 10:00–11:00 with 30 minutes this gives 09:30–09:59 and 11:00–11:30. Both refer
            ' to the main appointment through FremdNummer.
            fahrtanfahrt.Start = term.Start.AddMinutes(-fahrtZeit)
            fahrtanfahrt.End = term.Start.AddMinutes(-1)
            fahrtanfahrt.Subject = "Anfahrt"
            fahrtanfahrt.Category = selectedCategory
            fahrtanfahrt.User = user
            fahrtanfahrt.FremdNummer = term.Nummer
            Dim fahrtabfahrt As New Termin
            fahrtabfahrt.Start = term.End
            fahrtabfahrt.End = term.End.AddMinutes(fahrtZeit)
            fahrtabfahrt.Subject = "Abfahrt"
            fahrtabfahrt.Category = selectedCategory
            fahrtabfahrt.User = user
            fahrtabfahrt.FremdNummer = term.Nummer
            Fahrttermin_Erstellen(fahrtanfahrt, True)
            Fahrttermin_Erstellen(fahrtabfahrt, False)
        End If

    End Sub

    Private Sub loadNummer()
        ' Reads the number of the window's appointment back from the database.
        _termin.Nummer = TermineModel.getNummer(_termin)

    End Sub
    Private Sub Fahrttermin_Erstellen(term As Termin, istAnfahrt As Boolean)
        ' The number is fetched after saving, because the saved row is what assigns it.
        TermineModel.speichereFahrtTermin(term, istAnfahrt)
        term.Nummer = TermineModel.getNummer(term)
    End Sub
    Private Sub putAppointmentIntoGroup(t As Termin)
        ' Puts the appointment into the group resource whose name equals its user. With no match
        ' or no group the resources stay unchanged.
        If _gruppe IsNot Nothing Then
            Dim matchingResources = _gruppe.Resources.Where(Function(p) p.ResourceName = t.User)
            If (matchingResources.Count() > 0) Then
                t.Resources.Clear()
                t.Resources.Add(matchingResources.First())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the arrival or departure appointment to the current times of its main appointment
    ''' termP. With src the travel appointment is searched in that collection by subject and
    ''' FremdNummer; without src termP itself is treated as the travel appointment.
    ''' </summary>
    Public Shared Sub zeigeFahrzeiten(termP As Termin, betreff As String, Optional src As ObservableCollection(Of Termin) = Nothing)
        ' Without a number the link through FremdNummer cannot be found, so the number is fetched
        ' first.
        If termP.Nummer = 0 Then

            termP.Nummer = TermineModel.getNummer(termP)

        End If
        Dim fahrtZeit As Integer = 0 ' angabe in min
        If termP.Fahrzeit IsNot Nothing Then
            fahrtZeit = New FahrzeitConverter().Convert(termP.Fahrzeit, Nothing, Nothing, Nothing)
        End If
        ' Declared As Object, so the members of either a found item or termP are bound late.
        Dim term As Object
        If Not src Is Nothing Then
            term = src.Where(Function(t) t.Subject = betreff And t.FremdNummer = termP.Nummer).FirstOrDefault()
        Else
            term = termP
        End If

        If term IsNot Nothing Then
            term.User = termP.User
            Dim merkerSubject As Object = term.Subject
            ' Here the arrival ends exactly at the start: start 10:00 with 30 minutes gives
            ' 09:30–10:00. The departure runs from the end for the same length.
            If merkerSubject = "Anfahrt" Then
                term.Start = termP.Start.AddMinutes(-fahrtZeit)
                term.End = termP.Start
                term.Resources.Clear()
                TermineModel.speichereTermin(term, False)
            ElseIf merkerSubject = "Abfahrt" Then
                term.Start = termP.End
                term.End = termP.End.AddMinutes(fahrtZeit)
                term.Resources.Clear()
                TermineModel.speichereTermin(term, False)
            End If
            If src IsNot Nothing Then
                MainWindow.RefreshAppointment(term, src)
            End If
        End If
    End Sub
    ''' <summary>
    ''' ermittelt die Namen die für einen zu speichernden Termin eingetragen sind
    ''' </summary>
    ''' <returns>List(Of String)</returns>
    ''' <remarks></remarks>
    Public Function ausgewaehlterNutzerBestimmen() As List(Of String)
        Dim kollegenDataTable As DataTable
        ' An empty name means the logged-in user. A name starting with "Gruppe:" drops its first
        ' eight characters, i.e. the prefix and the following space, and then loads the group's
        ' active members.
        Dim gruppenName As String = DirectCast(agaCB.SelectedValue, UserSelectionItem).Name
        If "".Equals(gruppenName) Then
            gruppenName = MainWindow.anwenderName
        End If
        Dim users As New List(Of String)()
        If gruppenName.StartsWith("Gruppe:") Then
            gruppenName = gruppenName.Substring(8)
            kollegenDataTable = altatecClass.getDataTable("select user from s_usergruppen join s_user on s_user.Username = s_usergruppen.User where gruppe='" + gruppenName.Replace("'", "''") + "' and anwenderinaktiv = 0", s, "")
            For Each row As DataRow In kollegenDataTable.Rows
                users.Add(row(0))
            Next
        ElseIf gruppenName.StartsWith("Alle:") Then
            For Each user In userCBItems
                If user.Name.Contains(":") Or user.Name.StartsWith("Selektion") Then Continue For
                users.Add(user.Name)
            Next
        ElseIf gruppenName.StartsWith("Selektion") Then

            ' A selection is stored as the group "Selektion " plus the logged-in user's name, and
            ' only its active members are returned.
            Dim gruppenDataTable As DataTable = altatecClass.getDataTable("select user from s_usergruppen join s_user on s_user.Username = s_usergruppen.User where gruppe = 'Selektion " + MainWindow.anwenderName.Replace("'", "''") + "' and anwenderinaktiv = 0;", s, "")
            For Each row As DataRow In gruppenDataTable.Rows
                users.Add(row(0))
            Next

        Else
            users.Add(gruppenName)
        End If
        ' Colleagues invited through the popup are added last and without duplicates, so their
        ' order follows the selection.
        For Each kollege In aufgenommeneKollegen
            If Not users.Contains(kollege) Then users.Add(kollege)
        Next
        Return users
    End Function

    ''' <summary>
    ''' Returns the users from the list who have an appointment overlapping the given times. The
    ''' list must not be empty, because the last element is read directly.
    ''' </summary>
    Public Shared Function GibNutzerMitTerminKollision(startZeit As DateTime, endZeit As DateTime, users As List(Of String), aktTermin As Termin) As List(Of String)
        Dim inString As String = "("
        ' Builds the SQL IN list with doubled quotes, e.g. A and O'B give ('A', 'O''B').
        For i = 0 To users.Count() - 2
            inString = inString + "'" + users(i).Replace("'", "''") + "', "
        Next
        inString = inString + "'" + users(users.Count() - 1).Replace("'", "''") + "')"
        Dim strMessage As String = ""
        Dim strWvDatumVon As String
        Dim strWvVon As String
        Dim strWvBis As String
        strWvDatumVon = Format(startZeit, "yyyy-MM-dd")
        strWvVon = Format(startZeit, "HH:mm")
        strWvBis = Format(endZeit, "HH:mm")
        Dim sqlCommand As String = _
            "SELECT Anwender FROM Terminplaner WHERE "
        ' Only the start date is used. A row collides when it starts on that date between the
        ' start and the end, or when it starts before the start and ends after it. Comparing HH:mm
        ' strings works because both sides are zero-padded.
        sqlCommand = sqlCommand + "(((Datum >= '" + strWvDatumVon + "' AND SubStr(Von,1,5) >= '" + strWvVon + "') AND "
        sqlCommand = sqlCommand + "(Datum <= '" + strWvDatumVon + "' AND SubStr(Von,1,5) <= '" + strWvBis + "')) OR "
        sqlCommand = sqlCommand + "((Datum <= '" + strWvDatumVon + "' AND SubStr(Von,1,5) < '" + strWvVon + "') AND "
        sqlCommand = sqlCommand + "(Datum >= '" + strWvDatumVon + "' AND SubStr(Bis,1,5) > '" + strWvVon + "'))) AND "
        ' Rows that refer to the current appointment through ue48 and belong to one of the listed
        ' users are left out.
        sqlCommand = sqlCommand & "NOT (ue48 = " & aktTermin.Nummer & " AND "
        sqlCommand = sqlCommand + "Anwender In" + inString + ");"
        Dim datatable As DataTable
        datatable = altatecClass.getDataTable(sqlCommand, strMessage, "")
        Dim userWithAppointments As New List(Of String)()
        If Not datatable Is Nothing Then
            For Each row As DataRow In datatable.Rows
                ' Rows without a user are skipped.
                If Not IsDBNull(row(0)) Then
                    userWithAppointments.Add(row(0))
                End If
            Next
        End If
        Return userWithAppointments
    End Function
    ''' <summary>
    ''' Standardgruppen einblenden!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub anwenderRLB_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles anwenderRLB.Loaded
        FillanwenderRLB()
    End Sub
    ''' <summary>
    ''' Users with a row for this appointment, mapped to their row numbers. Whether a user appears
    ''' here decides in many handlers if Speichern may be enabled.
    ''' </summary>
    Dim kollList As New Dictionary(Of String, Long)
    ''' <summary>
    ''' Rebuilds the list: first the colleagues at the pre-drag position, then the users of the
    ''' current agaCB selection.
    ''' </summary>
    Private Sub FillanwenderRLB()
        anwenderRLB.Items.Clear()
        Dim merkerDatum As DateTime = _termin.Start
        Dim wvDatumVon As DateTime = merkerDatum.AddDays(-MainWindow.tageVerschieben)

        Dim strWvDatumVon As String = wvDatumVon.Year().ToString() + "-" + wvDatumVon.Month().ToString() + "-" + wvDatumVon.Day().ToString()
        Dim strWvVon As String = Format(_termin.Start, "HH:mm:ss")
        Dim strWvBis As String = Format(_termin.End, "HH:mm:ss")
        Dim changedByDrag As Termin = Termin.copyAppointment(_termin)
        ' The shift from the last drag is undone, so the colleagues are found at their stored
        ' date.
        changedByDrag.Start = changedByDrag.Start.AddDays(-MainWindow.tageVerschieben)
        changedByDrag.End = changedByDrag.End.AddDays(-MainWindow.tageVerschieben)
        kollList = TermineModel.gibTerminnummernDerKollegen(changedByDrag)
        ' A drag of whole days counts as a change and enables Speichern.
        If MainWindow.tageVerschieben <> 0 Then
            btnTerminSpeichern.IsEnabled = True
        End If
        ' The shared shift is reset after use, so later calls, including the one in
        ' terminHochladen, do not apply it again.
        MainWindow.tageVerschieben = 0
        For Each user As String In TermineModel.gibTerminnummernDerKollegen(changedByDrag).Keys

            anwenderRLB.Items.Add(user)
        Next
        Dim users = Me.ausgewaehlterNutzerBestimmen()
        If users.Count() > 0 Then
            For Each user As String In users
                If Not anwenderRLB.Items.Contains(user) Then anwenderRLB.Items.Add(user)
            Next
        End If
    End Sub

    Private Sub WVButton_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnWV.Click
        WVErstellen()
    End Sub


    '# Wiedervorlage automatisch erstellen #'
    Private Sub WVErstellen()
        ' A new appointment is uploaded first. The follow-up is created only when it is stored or
        ' the upload succeeded, because it needs _termin.Nummer.
        If _termin.FromServer OrElse terminHochladen() Then
            ' The contact number is looked up from the trimmed contact name and the customer
            ' number, not from _termin.AnsprechpartnerNummer.
            Dim ASPNummer As String = altatecClass.getASPNummerByNameAndEMISnr(New SMS.SMSVersender().trimAnsprechpartnerName(_termin.Ansprechpartner), _termin.AltatecNummer)
            '#Aufruf der Wiedervorlagen-Funktion aus der Globalen Copy
            WiedervorlageSetzen(_termin.Nummer, Format(_termin.Start, "dd.MM.yyyy"), Format(_termin.End, "dd.MM.yyyy"), Format(_termin.Start, "HH:mm"), Format(_termin.End, "HH:mm"), _termin.Subject, "", ASPNummer, _termin.AltatecNummer, New SMS.SMSVersender().trimAnsprechpartnerName(_termin.Ansprechpartner), _termin.Category.DisplayName, _termin.Ort, _termin.Bemerkung, _termin.Taetigkeit, "")
        End If
    End Sub
    '# Ende Wiedervorlagenfunktion#'

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises PropertyChanged so that bindings to this window read the named property again.
    ''' </summary>
    Protected Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub
    ''' <summary>
    ''' Builds the letter salutation from the contact's anrede and surname, e.g. "Frau" with a
    ''' German customer gives "Sehr geehrte Frau &lt;Nachname&gt;,". Every error, including a query
    ''' without rows, leads to the German general form at the end.
    ''' </summary>
    Private Function GibAnrede() As String
        Dim rv As String
        'Bei deutschsprachiger Email
        Dim deutscherText As Boolean = New EmailSender().checkDeutsch(_termin.AltatecNummer)
        Dim SQLehmal As String = String.Format("SELECT anrede, ansprechpartnerNachname FROM ansprechpartner WHERE Zähler = {0};", _termin.AnsprechpartnerNummer)
        Dim s As String = String.Empty
        Dim dt As DataTable
        Try
            dt = altatecClass.getDataTable(SQLehmal, s, "")
            If Not dt Is Nothing AndAlso Not IsDBNull(dt.Rows(0)("anrede")) Then
                Select Case dt.Rows(0)("anrede")
                    Case "Herr"
                        If deutscherText Then
                            rv = "Sehr geehrter Herr " & IIf(Not IsDBNull(dt.Rows(0)("ansprechpartnerNachname")), dt.Rows(0)("ansprechpartnerNachname"), String.Empty) & ","
                        Else
                            rv = "Dear Sir " & IIf(Not IsDBNull(dt.Rows(0)("ansprechpartnerNachname")), dt.Rows(0)("ansprechpartnerNachname"), String.Empty) & ","
                        End If
                        Return rv
                    Case "Frau"
                        If deutscherText Then
                            rv = "Sehr geehrte Frau " & IIf(Not IsDBNull(dt.Rows(0)("ansprechpartnerNachname")), dt.Rows(0)("ansprechpartnerNachname"), String.Empty) & ","
                        Else
                            rv = "Dear Madame " & IIf(Not IsDBNull(dt.Rows(0)("ansprechpartnerNachname")), dt.Rows(0)("ansprechpartnerNachname"), String.Empty) & ","
                        End If
                        Return rv
                    ' For non-German customers this case returns nothing and falls through to the
                    ' German general form below.
                    Case "Damen und Herren"
                        If deutscherText Then
                            rv = "Sehr geehrte Damen und Herren, "
                            Return rv
                        End If

                    Case Else
                        ' Any other salutation is used verbatim.
                        rv = CStr(dt.Rows(0)("anrede"))
                        Return rv
                End Select
            End If
        Catch ex As Exception
        End Try
        rv = "Sehr geehrte Damen und Herren, "
        Return rv
    End Function
    '7.4.2 Terminbestätigung RALVALOR
    Private Sub TBButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnTB.Click
        hardUpdate()
        ' "xXleerXx" marks a template key that is missing. Then the German or the English
        ' confirmation templates are created first.
        If "xXleerXx".Equals(getREG("TBT01", "xXleerXx")) Then TerminbestaetigungsTextFenster.registrieInitialisieren()
        If "xXleerXx".Equals(getREG("ETBT01", "xXleerXx")) Then TerminbestaetigungsTextFenster.registrieInitialisieren_E()
        ' Writes the appointment as an ICS file into the user's home folder, to be attached to the
        ' mail.
        Dim filePath As String = New ICSParser(altatecClass.Username, altatecClass.getUserHome(altatecClass.Username)).SaveToICSFile(TermineModel.GibTerminNachParameter(_termin), altatecClass.getUserHome(altatecClass.Username))
        Dim es As New EmailSender
        ' The copy goes to the address of the contact found by the appointment user's name under
        ' getALTATECNr().
        Dim CC As String = altatecClass.getEmailByASPNummer(CStr(altatecClass.getASPNummerByNameAndEMISnr(_termin.User, SMS.SMSVersender.getALTATECNr())))
        Dim bodyText As String = ""
        Dim terminbestaetigungBetreff = "Terminbestätigung: "
        ' Salutation, a blank line, then the appointment text from TBVar. The line breaks are
        ' turned into <br> when sending, because the mail body is HTML.
        bodyText = GibAnrede() & vbCrLf & vbCrLf
        bodyText += es.TBVar(_termin.Start, _termin.End, _termin.Ort, _termin.User, _termin.AltatecNummer)
        Try
            ' Customer number 0 is replaced by the placeholder 999999999 before sending.
            If _termin.AltatecNummer = 0 Then
                _termin.AltatecNummer = 999999999
            End If
            EmailVersenden(_termin.AltatecNummer, _termin.AnsprechpartnerNummer, "", New SMS.SMSVersender().trimAnsprechpartnerName(_termin.Ansprechpartner), altatecClass.getEmailByASPNummer(_termin.AnsprechpartnerNummer), "", "", terminbestaetigungBetreff + _termin.Betreff, "", "", "", "", filePath, False, False, False, False, False, False, False, False, False, 0, "2", "normal", False, bodyText.Replace(vbCrLf, "<br>"), CC, True, False, False, True)
            ' The attachment is deleted after sending, and the stored mail text is cleared.
            If FileExists(filePath) Then
                File.Delete(filePath)
            End If
            WriteReg("SendEmail_Mailtext5", "")
        Catch
            altatecClass.MsgBox2(My.Resources.TerminAnlegenFenster.MsgCheckAsp, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
    End Sub


    ''' <summary>
    ''' Returns hours and minutes with two digits each, e.g. 9:05 gives "09:05".
    ''' </summary>
    Public Shared Function convertTimeFormatForDB(dt As DateTime) As String
        Dim addZeroIfNeeded = Function(val As Integer)
                                  Dim rVal As String = ""
                                  If val < 10 Then
                                      rVal = "0" + CStr(val)
                                  Else
                                      rVal = CStr(val)
                                  End If
                                  Return rVal
                              End Function
        Return addZeroIfNeeded(dt.Hour) + ":" + addZeroIfNeeded(dt.Minute)

    End Function

    Private Sub CRMButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles CRMButton.Click
        Try
            ' Customer number and command word are joined without a separator, e.g. 4711 gives
            ' "AdrOeffnen4711". Errors are only logged.
            Shell3("DDE.exe", "AdrOeffnen" & _termin.AltatecNummer, "", "", False, ProcessWindowStyle.Maximized, True)
        Catch ex As Exception
            WriteErrLog(ex, "CRMButton_Click", "")
        End Try
    End Sub

    '#Diese Methode liest den ALTATEC-Nummer aus dem Termin aus und sucht die Daten zur geposteten ALTATEC-Nummer aus der ALTATEC-Datenbank#'
    '#Öffnet fenster zum bearbeiten der kurzinfo#'
    Private Sub SMSButton_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSMS.Click
        'Kurzmitteilung per SMS mitsenden von VorgensWiedervorlage
        Dim altatecNummer As Long = _termin.AltatecNummer
        Dim firmenname As String
        Dim strasse As String = ""
        Dim ort As String = ""
        ' The company name is read from the customer number. Street and town come back through the
        ' ByRef arguments but are not used here.
        firmenname = getFirmaName(altatecNummer, strasse, ort)
        ' Short text like "Termin yyyy.MM.dd HH:mm - yyyy.MM.dd HH:mm", followed by " bei: " and
        ' the company, and " Ort: " and the place when they are not empty.
        Dim shortinfo = "Termin " + Format(_termin.Start, "yyyy.MM.dd HH:mm") + " - " + Format(_termin.End, "yyyy.MM.dd HH:mm")
        If Not String.IsNullOrEmpty(firmenname) Then shortinfo = shortinfo + " bei: " + firmenname
        If Not String.IsNullOrEmpty(_termin.Ort) Then shortinfo = shortinfo + " Ort: " + _termin.Ort
        Dim popup As New KurzmitteilungViaSMS(_termin.Ansprechpartner, _termin.AltatecNummer, _termin.User, shortinfo)
        'Owner-Eigenschaft auf  Main Window setzen
        popup.Owner = Me.Owner
        popup.ShowInTaskbar = False

        popup.ShowDialog()

    End Sub
    'Rückgabe zum automatischen Speichern in ALTATEC
    Private Function gibWVBemerkung()
        ' Follow-up comment listing creator, dates, times, category, subject, place and comment. A
        ' missing category gives an empty field.
        Dim category As String = ""
        If _termin.Category IsNot Nothing Then category = _termin.Category.CategoryName
        Return String.Format("Termin erstellt von: {0}" & vbCrLf & "Datum von: {1}" & vbCrLf & "Datum bis: {2}" & vbCrLf & "Von: {3}" & vbCrLf & "Bis: {4}" & vbCrLf & "Kategorie: {5}" & vbCrLf & "Betreff: {6}" & vbCrLf & "Ort: {7}" & vbCrLf & "Bemerkung: {8}",
            _termin.User, Format(_termin.Start, "dd.MM.yyyy"), Format(_termin.End, "dd.MM.yyyy"), Format(_termin.Start, "HH:mm"), Format(_termin.End, "HH:mm"), category, _termin.Subject, _termin.Ort, _termin.Bemerkung)
    End Function
    Private Sub btnKollegenEinladen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnKollegenEinladen.Click
        ' Before the popup opens, users already in the list are ticked. A click right after the
        ' popup was closed only clears the flag.
        If Not kollegenListeZuBeenden Then
            For Each user As UserSelectionItem In UsersListView2.ItemsSource
                If anwenderRLB.Items.Contains(user.Name) Then
                    user.isSelected = True
                End If
            Next
            mitarbeiterP2.IsOpen = True
        Else
            kollegenListeZuBeenden = False

        End If


    End Sub

    Private Sub window2_ContentRendered(sender As Object, e As System.EventArgs) Handles window2.ContentRendered
        ' Syncs the ticks with the current list and shows only single users in the popup.
        For Each user In userCBItems

            If anwenderRLB.Items.Contains(user.Name) Then
                user.isSelected = True
            Else
                user.isSelected = False
            End If
        Next
        Dim zuBehandelnUser As New ObservableCollection(Of UserSelectionItem)
        zuBehandelnUser.AddRange(userCBItems.Where(Function(f) Not f.Name.Contains(":") And Not f.Name.StartsWith("Selektion")))
        Me.UsersListView2.ItemsSource = zuBehandelnUser
    End Sub

    Private Sub MAPopupButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnMAPopup.Click
        KollegenPopupSchliessen()
    End Sub
    ''' <summary>
    ''' Adds the ticked users not yet listed and records them in aufgenommeneKollegen. Unticking
    ''' does not remove anyone from the list.
    ''' </summary>
    Private Sub KollegenPopupSchliessen()
        mitarbeiterP2.IsOpen = False
        kollegenListeZuBeenden = True
        Dim ausgewaehlteUser As New Collection(Of UserSelectionItem)
        ausgewaehlteUser.AddRange(DirectCast(UsersListView2.ItemsSource, ObservableCollection(Of UserSelectionItem)).Where(Function(usr) usr.isSelected))

        For Each user In ausgewaehlteUser
            If Not anwenderRLB.Items.Contains(user.Name) Then
                anwenderRLB.Items.Add(user.Name)
                aufgenommeneKollegen.Add(user.Name)
            End If
        Next

        ' Newly invited colleagues need rows of their own, so Anlegen becomes available.
        If aufgenommeneKollegen.Count > 0 Then btnAnlegen.IsEnabled = True
    End Sub
    Private Sub btnSpellcheckBemerkung_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSpellcheckBemerkung.Click
        ' The spell checker returns its result through the setting ABCRechtschreibung, which
        ' replaces the box text and the appointment field.
        altatecClass.RunSpellChecker(BemerkungTB.Text, False)
        BemerkungTB.Text = altatecClass.getREG("ABCRechtschreibung", "")
        _termin.Bemerkung = BemerkungTB.Text
    End Sub

    Private Sub btnSpellcheckTaetigkeiten_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSpellcheckTaetigkeiten.Click
        altatecClass.RunSpellChecker(TatTB.Text, False)
        TatTB.Text = altatecClass.getREG("ABCRechtschreibung", "")
        _termin.Taetigkeit = TatTB.Text
    End Sub

    Private Sub btnAutoTextBemerkung_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnAutoTextBemerkung.Click
        ' The autotext module returns its text through ResultAT. "-1" means nothing was chosen;
        ' any other text is inserted at the caret.
        StarteAutoText()
        Dim ATResult As String = altatecClass.getREG("ResultAT", "")

        If ATResult <> "-1" Then BemerkungTB.Text = BemerkungTB.Text.Insert(BemerkungTB.CaretIndex, ATResult)

    End Sub


    Private Sub btnAutotextTaetigkeiten_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnAutoTextTaetigkeiten.Click
        StarteAutoText()
        Dim ATResult As String = altatecClass.getREG("ResultAT", "")

        If ATResult <> "-1" Then TatTB.Text = TatTB.Text.Insert(TatTB.CaretIndex, ATResult)

    End Sub

    Private Sub StarteAutoText()
        Try
            ' Runs Wordmodul.exe from gWAVPfad and waits for it to finish, so ResultAT is set when
            ' the caller reads it. A missing file is only logged.
            Dim WordModulPAth As String = gWAVPfad + "\Wordmodul.exe"

            If FileExists(WordModulPAth) Then
                ShellWait(WordModulPAth, "AT", ProcessWindowStyle.Normal)
            Else
                WriteLog("Fehler", WordModulPAth + " nicht gefunden", "Main", True)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "TerminAnlegeFenster/StartRechtschreibtest", "")
        End Try
    End Sub

    Private Sub clearREG()
        ' Only a window opened with the default constructor has prefill settings, so only it
        ' clears them.
        If hauptfenster Is Nothing Then
            WriteReg(REG_NAME, "")
            WriteReg(REG_DATEFROM, "")
            WriteReg(REG_DATETO, "")
            WriteReg(REG_TIMEFROM, "")
            WriteReg(REG_TIMETO, "")
            WriteReg(REG_CATEGORY, "")
            WriteReg(REG_CUSTOMER, "")
            WriteReg(REG_EMISNR, "")
            WriteReg(REG_LOCATION, "")
            WriteReg(REG_NOTE, "")
            WriteReg(REG_ASP, "")
            WriteReg(REG_ASP_NR, "")
            WriteReg(REG_TEL, "")
        End If
    End Sub

    ''' <summary>
    ''' Builds a context menu with a single remove entry on each click and opens it at once.
    ''' </summary>
    Public Sub ListViewContext_Click(sender As Object, e As Input.MouseButtonEventArgs)
        Dim listViewContextMenu As New ContextMenu
        Dim entfernen As New MenuItem()
        entfernen.Header = "Kollegen entfernen"
        entfernen.Icon = New Image With {.Source = New ImageConverter().Convert("abort.ico")}
        AddHandler entfernen.Click, AddressOf entferneKollegenTermin
        listViewContextMenu.Items.Add(entfernen)
        listViewContextMenu.IsOpen = True
    End Sub

    Public Sub ListView_KeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Delete Then
            entferneKollegenTermin()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected user's row that matches the date, start and end at minute level and the
    ''' subject, and logs the statement. With no selection the name is Nothing and the query looks
    ''' for an empty user name.
    ''' </summary>
    Private Sub entferneKollegenTermin()
        Dim name As String = anwenderRLB.SelectedValue
        Dim deleteAddition As String = "delete from terminplaner " +
                                    "where datum = '" + Format(_termin.Start.Date, "yyyy-MM-dd") + "' " +
                                    "and substring(von, 1, 5) = '" + Format(_termin.Start, "HH:mm") + "' " +
                                    "and substring(bis, 1 ,5) = '" + Format(_termin.End, "HH:mm") + "' " +
                                    "and betreff = '" + _termin.Subject.Replace("'", "''") + "' " +
                                    "and anwender = '" + If(name, "").Replace("'", "''") + "';"
        SQLExecute(deleteAddition, "", False)
        TermineModel.SchreibeProtokoll(_termin, deleteAddition)
        anwenderRLB.Items.Remove(name)
        ' Once no user is left, the appointment no longer exists and the window closes.
        If anwenderRLB.Items.Count = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub Start_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Start.MouseDoubleClick
        Start.IsDropDownOpen = False
    End Sub

    Private Sub Ende_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Ende.MouseDoubleClick
        Ende.IsDropDownOpen = False
    End Sub

    ''' <summary>
    ''' Copies every control value into _termin. Both saving paths and the confirmation mail call it
    ''' first, so they work with what is on screen. Start and Ende must have a value, or .Value
    ''' throws.
    ''' </summary>
    Private Sub hardUpdate()
        _termin.Subject = betreffTB.Text
        _termin.Start = Start.SelectedValue.Value
        _termin.End = Ende.SelectedValue.Value
        _termin.Category = kategorieBox.SelectedItem
        _termin.AltatecNummer = AltatecNrTB.Text
        _termin.Fahrzeit = Fahrzeit.SelectedValue
        _termin.Ansprechpartner = txtAsp.Text
        _termin.Ort = OrtTB.Text
        _termin.Telefon = TelefonTB.Text
        _termin.Privat = cboPrivat.IsChecked
        _termin.Hervorheben = cboHervorheben.IsChecked
        _termin.Erinnern = cboErinnern.IsChecked
        _termin.Vorwarnzeit = VorwarnZeitRCB.SelectedValue
        _termin.Bemerkung = BemerkungTB.Text
        _termin.Taetigkeit = TatTB.Text
        _termin.Log = LogTB.Text
    End Sub

    Private Sub anwenderRLB_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles anwenderRLB.MouseDoubleClick
        Dim selectedName As String = CStr(anwenderRLB.SelectedValue)

        ' Selects the double-clicked user in agaCB. A name not in the list clears the selection,
        ' which PersonSelection_Changed ignores.
        agaCB.SelectedItem = DirectCast(agaCB.ItemsSource, ObservableCollection(Of UserSelectionItem)).Where(Function(u As UserSelectionItem) u.Name = selectedName).FirstOrDefault()
    End Sub

    Private Sub btnTicket_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnTicket.Click

        Try
            'Starten des WordModuls über den Übergabeparamter Ticketnummer
            Shell3("WordModul.exe", "TicketOpen" & _termin.Ticketnummer, "", "", False, ProcessWindowStyle.Hidden, True)
        Catch
        End Try
    End Sub

    ' Text überprüfen und ggf. korrigieren
    Private Sub BemerkungTB_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles BemerkungTB.TextChanged
        Dim Text As String = BemerkungTB.Text
        Dim TextBoxName As String = ""
        Dim AutoTextZusatz As String = ""
        ' A non-empty autotext result replaces the text with RückgabeWert and moves the caret to
        ' CursorPos. Assigning Text raises this handler again, so it stops repeating only when
        ' Autotext returns an empty string.
        Dim ATB As String = Autotext(Text, TextBoxName, AutoTextZusatz)
        If Not ATB = "" Then
            BemerkungTB.Text = RückgabeWert
            BemerkungTB.SelectionStart = CursorPos
        End If
    End Sub

    ' Text überprüfen und ggf. korrigieren
    Private Sub betreffTB_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles betreffTB.TextChanged
        Dim Text As String = betreffTB.Text
        Dim TextBoxName As String = ""
        Dim AutoTextZusatz As String = ""
        ' Same autotext handling as for the comment box, applied to the subject.
        Dim ATB As String = Autotext(Text, TextBoxName, AutoTextZusatz)
        If Not ATB = "" Then
            betreffTB.Text = RückgabeWert
            betreffTB.SelectionStart = CursorPos
        End If
    End Sub


End Class
