' Shows a window for writing a short SMS to a contact person and sending it immediately or at a
' scheduled time. The constructor builds an SMSModel from lookups on the contact, the company and
' the current user, and binds the window to it as its DataContext. The send button (or F2) passes
' the model's values to the SMS sender and stores the correspondence in the database. It then
' turns the returned status text into a short message for the user.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView

Public Class KurzmitteilungViaSMS

    ''' <summary>
    ''' The single bound model instance. All handlers read and write it, and it is created once in
    ''' the constructor.
    ''' </summary>
    Private Property Daten As SMSModel

    Public Property Farben As AltatecFarben

    ''' <summary>
    ''' A bindable model: each setter stores its value and raises PropertyChanged with the property
    ''' name, so the bound controls refresh.
    ''' </summary>
    Private Class SMSModel
        Implements INotifyPropertyChanged
        Private _betreff As String = ""
        Public Property Betreff As String
            Get
                Return _betreff
            End Get
            Set
                _betreff = Value
                myOnPropertyChanged("Betreff")
            End Set
        End Property

        Private _fb As String = ""
        Public Property Firmenbezeichnung As String
            Get
                Return _fb
            End Get
            Set
                _fb = Value
                myOnPropertyChanged("Firmenbezeichnung")
            End Set
        End Property

        Private _asp As String = ""
        Public Property Ansprechpartner As String
            Get
                Return _asp
            End Get
            Set
                _asp = Value
                myOnPropertyChanged("Ansprechpartner")
            End Set
        End Property

        Private _aspMobilNr As String = ""
        Public Property AnsprechpartnerMobilnummer As String
            Get
                Return _aspMobilNr
            End Get
            Set
                _aspMobilNr = Value
                myOnPropertyChanged("AnsprechpartnerMobilnummer")
            End Set
        End Property

        Private _antwortMobilNr As String = ""
        Public Property Antwortmobilnummer As String
            Get
                Return _antwortMobilNr
            End Get
            Set
                _antwortMobilNr = Value
                myOnPropertyChanged("Antwortmobilnummer")
            End Set
        End Property

        ''' <summary>
        ''' The starting value is 1, but once the combo box loads, its selected index of 1 picks the
        ''' value 2.
        ''' </summary>
        Private _bStufe As Int16 = 1
        Public Property BStufe As Int16
            Get
                Return _bStufe
            End Get
            Set
                _bStufe = Value
                myOnPropertyChanged("BStufe")
            End Set
        End Property

        Private _altatecNr As Int64 = 999999999
        Public Property ALTATECNummer As Int64
            Get
                Return _altatecNr
            End Get
            Set
                _altatecNr = Value
                myOnPropertyChanged("ALTATECNummer")
            End Set
        End Property

        Private _anwender As String = ""
        Public Property Anwender As String
            Get
                Return _anwender
            End Get
            Set
                _anwender = Value
                myOnPropertyChanged("Anwender")
            End Set
        End Property

        ''' <summary>
        ''' Set once when the model is created, so it records when the window opened, not when the
        ''' SMS was sent. The send handler saves it with the correspondence.
        ''' </summary>
        Private _datumZeit As Date = Date.Now
        Public Property DatumMitZeit As Date
            Get
                Return _datumZeit
            End Get
            Set
                _datumZeit = Value
                myOnPropertyChanged("DatumMitZeit")
            End Set
        End Property

        Private _istTerminVersand As Boolean = False
        Public Property IstTerminversand As Boolean
            Get
                Return _istTerminVersand
            End Get
            Set
                _istTerminVersand = Value
                myOnPropertyChanged("IstTerminversand")
                ' When scheduled sending is switched off, the send time is cleared so that a stale
                ' time cannot be passed to the sender.
                If Not Value Then
                    Me.SendeDatumMitZeit = Nothing
                End If
            End Set
        End Property

        Private _sendeDatumZeit As DateTime? = Nothing
        Public Property SendeDatumMitZeit As DateTime?
            Get
                Return _sendeDatumZeit
            End Get
            Set
                _sendeDatumZeit = Value
                myOnPropertyChanged("SendeDatumMitZeit")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Sub myOnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Hauptkonstruktor.
    ''' BeispielAufruf:
    ''' Dim smsWin as new brinoFen.KurzmitteilungViaSMS("Name des AP hier", 700234 , sms, dann Objekt für User USER.name) 
    ''' </summary>
    Sub New(ansprechpartnerName As String, ansprechpartnerALTATECNummer As Int64, anwenderName As String, Optional betreff As String = "")
        InitializeComponent()
        ' The model must exist before the subject is set and before it becomes the DataContext.
        ' Otherwise the subject would be written to a model that isn't bound.
        Me.Daten = initDaten(ansprechpartnerName, ansprechpartnerALTATECNummer, anwenderName)
        Me.Daten.Betreff = betreff

        Me.DataContext = Me.Daten
        Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
        ' Gives the subject, mobile number, priority level and send-time controls the same
        ' highlight background.
        FelderMarkieren()

        BetreffTextbox.Focus()
    End Sub

    Private Sub FelderMarkieren()
        BetreffTextbox.Background = AltatecFarben.AltatecDunkelGelb
        MobilnummerTextbox.Background = AltatecFarben.AltatecDunkelGelb
        BStufeRadComboBox.Background = AltatecFarben.AltatecDunkelGelb
        VersandDateTimePicker.Background = AltatecFarben.AltatecDunkelGelb
    End Sub

    ''' <summary>
    ''' Finds the contact's number from the trimmed name and the company number. It then fills the
    ''' model with the company name, the contact's mobile number and the current user's mobile
    ''' number, which serves as the reply number.
    ''' </summary>
    Private Function initDaten(aspName As String, altatecNr As Int64, anwenderName As String) As SMSModel

        Dim SMSSender As New SMS.SMSVersender
        Dim eigeneNummer As String = SMS.SMSVersender.getALTATECNr()

        Dim aspNr As Long
        aspNr = altatecClass.getASPNummerByNameAndEMISnr(SMSSender.trimAnsprechpartnerName(aspName), altatecNr)

        Dim versender As New SMS.SMSVersender
        ' An ALTATEC number of 0 is replaced by the model's default of 999999999 before the company
        ' name is looked up.
        If altatecNr = 0 Then
            altatecNr = 999999999
        End If
        Dim antwortMobil As String = CStr(versender.gibMobilnummerVomUser(Nothing))

        ' The model keeps the untrimmed name, while the lookup above used the trimmed form.
        Dim res As New SMSModel With {.Ansprechpartner = aspName, .ALTATECNummer = altatecNr}
        res.Firmenbezeichnung = altatecClass.getFirmaName(altatecNr, "", "")
        res.Anwender = anwenderName
        res.AnsprechpartnerMobilnummer = versender.gibMobilnummerVonAnsprechpartner(aspNr)
        res.Antwortmobilnummer = antwortMobil
        Return res
    End Function

    ''' <summary>
    ''' Offers the levels 1 to 3. Index 1 selects 2, so the model's starting value of 1 is replaced
    ''' whenever the combo box loads.
    ''' </summary>
    Private Sub BStufeRadComboBox_Loaded(sender As Object, e As RoutedEventArgs) Handles BStufeRadComboBox.Loaded
        Dim BStufen As New List(Of Int16)
        BStufen.Add(1)
        BStufen.Add(2)
        BStufen.Add(3)
        BStufeRadComboBox.ItemsSource = BStufen
        BStufeRadComboBox.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Both this button and the cancel button only close the window. Nothing is sent or saved
    ''' unless the send button was used first.
    ''' </summary>
    Private Sub WeiterRadButton_Click() Handles WeiterRadButton.Click
        Close()
    End Sub

    Private Sub AbbrechenRadButton_Click() Handles AbbrechenRadButton.Click
        Close()
    End Sub

    Private Sub SendenRadButton_Click() Handles SendenRadButton.Click
        Dim SMSSender As New SMS.SMSVersender

        ' Repeats the property setter's rule in case the send time was set while scheduled sending
        ' was off.
        If Not Daten.IstTerminversand Then
            Daten.SendeDatumMitZeit = Nothing
        End If

        ' A Nothing send time requests an immediate send. The returned status text is used both
        ' for the database record and for the message shown to the user.
        Dim statusMeldung As String = SMSSender.doSendSMS(Daten.AnsprechpartnerMobilnummer, Daten.Betreff, Daten.Ansprechpartner, altatecClass.gUserSMSUsername, altatecClass.gUserSMSKennwort, Daten.Antwortmobilnummer, Daten.SendeDatumMitZeit)
        ' The correspondence is saved on every send attempt, whatever the outcome, with the raw
        ' status text stored alongside it.
        SMSSender.KorrespondenzInDBSpeichern(Daten.ALTATECNummer, Daten.Betreff, "", Daten.DatumMitZeit, Daten.AnsprechpartnerMobilnummer, statusMeldung, Daten.Ansprechpartner, 2, -1)

        ' The outcome is found by searching the status text for fixed phrases. Any other text,
        ' including an empty one, is reported as a failure.
        If statusMeldung.Contains("wurde erfolgreich an das Gateway") Then
            MeldungsLabel.Content = "Die SMS wurde gesendet."
        ElseIf statusMeldung.Contains("Der Terminversand f") Then
            MeldungsLabel.Content = "Der Terminversand wurde in Auftrag gegeben."
        Else
            MeldungsLabel.Content = "Die SMS konnte nicht gesendet werden."
        End If
    End Sub

    Private Sub HilfeRadButton_Click(sender As Object, e As RoutedEventArgs) Handles HilfeRadButton.Click
        ' Opens the help page in the system's default handler for web addresses.
        Process.Start("http://wiki.softwarehaus.example/index.php/ComCenter#SMS")
    End Sub

    Private Sub SofortB_Click(sender As Object, e As RoutedEventArgs) Handles SofortB.Click
        ' Sets the send time to the current moment, but only while scheduled sending is on.
        ' Otherwise the click does nothing.
        If Me.Daten.IstTerminversand Then
            Me.Daten.SendeDatumMitZeit = Date.Now
        End If

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F2 sends, exactly like the send button, and F3 and F4 close the window.
    ''' All other keys are ignored.
    ''' </summary>
    Private Sub SMSWindow_KeyUp(sender As Object, e As KeyEventArgs) Handles SMSWindow.KeyUp
        Select Case e.Key
            Case Key.F2
                SendenRadButton_Click()
            Case Key.F3
                Close()
            Case Key.F4
                Close()
            Case Else
        End Select
    End Sub

    Private Sub TerminversandCheckBox_Loaded(sender As Object, e As RoutedEventArgs) Handles TerminversandCheckBox.Loaded
        ' The checkbox starts checked each time it loads.
        TerminversandCheckBox.IsChecked = True
    End Sub

    Private Sub VersandDateTimePicker_Loaded(sender As Object, e As RoutedEventArgs) Handles VersandDateTimePicker.Loaded
        ' Proposes the next full hour as the send time. For example, at 14:37 the date plus 15
        ' hours gives 15:00 today. At 23:10 it gives 24 hours, which is midnight at the start of
        ' the next day.
        VersandDateTimePicker.SelectedValue = Date.Now.Date.AddHours(Date.Now.Hour + 1)
    End Sub
End Class
