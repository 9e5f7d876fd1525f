' Provides a WPF dialog for creating or editing one database backup job held in a DBSicherung
' object. One constructor wraps an existing job; the parameterless one builds a new job from the
' module-level connection values and marks it as new. The controls are bound through DataContext,
' but Weiter also copies every control value back into Sicherung, checks the target path and the
' e-mail addresses, then saves the job and closes. Cancelling by button or F3 sets Aborted, which
' callers can read after the window closes. The time picker is snapped down to 10-minute steps on
' lost focus, and both combo boxes are filled from database queries when they load.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex
Imports System.Text.RegularExpressions

Public Class DBSicherungsFenster
    ''' <summary>
    ''' The job being edited; it is also the DataContext, so bindings and Weiter write into the same
    ''' object.
    ''' </summary>
    Public Property Sicherung As DBSicherung
    ''' <summary>
    ''' Set only by the cancel button and F3; once it is True, checkEmail returns False, so Weiter
    ''' cannot save after a cancel.
    ''' </summary>
    Public Property Aborted As Boolean = False

    ''' <summary>
    ''' True only after the parameterless constructor succeeds; it makes Weiter call insertSicherung
    ''' after updateSicherung.
    ''' </summary>
    Private isNew As Boolean = False
    Private merkeTimeSpan As TimeSpan
    ''' <summary>
    ''' Text shown in txtHinweis when it loads; it starts with two line breaks.
    ''' </summary>
    Private pfadWarnung As String = vbNewLine & vbNewLine &
                "Hinweis:" & vbNewLine &
                "Das Zielverzeichnis muss auf dem Computer, auf dem der Server-Dienst eingerichtet wurde, " & vbNewLine &
                "vorhanden sein und über entsprechende Schreibrechte im angegebenen Verzeichnis verfügen. " & vbNewLine &
                "Sollte der Pfad auf einem Netzwerklaufwerk liegen, verwenden Sie bitte die UNC-Schreibweise."
    ''' <summary>
    ''' File name taken from the last Zieldatei when a folder is picked, so a new folder keeps the
    ''' old file name. It keeps its value between picks when Zieldatei is empty.
    ''' </summary>
    Private merkeFilenamen As String

    ''' <summary>
    ''' Edits an existing job: isNew stays False, so Weiter only updates it. Errors are logged and
    ''' the window is still created.
    ''' </summary>
    Public Sub New(eineSicherung As DBSicherung)

        Try
            InitializeComponent()
            Sicherung = eineSicherung
            Me.DataContext = Sicherung

            ' The password box is filled by hand here and read back by hand in Weiter.
            passDBPWD.Password = Sicherung.DB_PWD
        Catch ex As Exception
            Dim s As String = ""
            If ex.InnerException IsNot Nothing Then
                s = ex.InnerException.Message & vbNewLine & vbNewLine & ex.InnerException.StackTrace
            End If
            WriteErrLog(ex, "MainWindow/Sub New 2", s)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new job whose connection data comes from the global DB_* values.
    ''' </summary>
    Public Sub New()

        Try
            InitializeComponent()
            Sicherung = New DBSicherung
            Sicherung.DB_Name = DB_Datenbank
            Sicherung.DB_Port = DB_Port
            Sicherung.DB_PWD = DB_PWD
            Sicherung.DB_Server = DB_Server
            Sicherung.DB_User = DB_User

            passDBPWD.Password = DB_PWD

            ' Formatting to "HH:mm" and converting back drops the seconds, e.g. 02:37:45 becomes
            ' 02:37.
            timeUhrzeit.SelectedValue = CDate(Format(New DateTime(Sicherung.Uhrzeit.Ticks), "HH:mm"))

            Me.DataContext = Sicherung

            ' Set last, so a failure in any earlier step leaves the job treated as existing.
            isNew = True
        Catch ex As Exception
            Dim s As String = ""
            If ex.InnerException IsNot Nothing Then
                s = ex.InnerException.Message & vbNewLine & vbNewLine & ex.InnerException.StackTrace
            End If
            WriteErrLog(ex, "MainWindow/Sub New", s)
        End Try

    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Aborted = True
        Me.Close()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click

        Weiter()

    End Sub

    ''' <summary>
    ''' Copies all fields into Sicherung before checking them, so a failed check leaves the edited
    ''' values in the object while the window stays open. Only after both checks pass is the job
    ''' saved and the window closed.
    ''' </summary>
    Private Sub Weiter()
        Try

            Sicherung.Bezeichnung = txtBezeichnung.Text
            Sicherung.Computer = CStr(comboComputer.SelectedValue)
            Sicherung.DB_Name = txtdbname.Text
            Sicherung.DB_PWD = passDBPWD.Password
            ' Spaces are removed; the port is kept as text.
            Sicherung.DB_Port = txtPort.Text.Replace(" ", "")
            Sicherung.DB_Server = txtServer.Text
            Sicherung.DB_User = txtUser.Text
            Sicherung.Email_fuer_Benachrichtigung = txtEmail.Text
            Sicherung.Email_fuer_Benachrichtigung_cc = txtEmailCC.Text
            ' With no time chosen, the earlier Uhrzeit is kept.
            If timeUhrzeit.SelectedValue IsNot Nothing Then
                ' The DateTime ticks are used as a time of day, which matches the values set from
                ' Uhrzeit.Ticks at construction and load, whose date part is the minimum date.
                Sicherung.Uhrzeit = New TimeSpan(timeUhrzeit.SelectedValue.Value.Ticks)
            End If
            Sicherung.Zieldatei = txtZieldatei.Text

            'den Pfad checken
            If Not checkZielPfad() Then
                ' A caret index of 1000 puts the caret at the end of any shorter path so the user
                ' can fix the file name.
                txtZieldatei.CaretIndex = 1000
                txtZieldatei.Focus()
                Return
            End If


            'E-Mail-Adressen checken
            If Not checkEmail("Email für Benachrichtigung", Sicherung.Email_fuer_Benachrichtigung) Then Return
            ' byCC makes checkEmail focus the cc box instead of the main one.
            If Not checkEmail("Email für Benachrichtigung (cc)", Sicherung.Email_fuer_Benachrichtigung_cc, True) Then Return

            ' Every save runs the update; new jobs are inserted as well.
            Sicherung.updateSicherung()
            If isNew Then
                Sicherung.insertSicherung()
            End If

            Me.Close()

        Catch ex As Exception
            ' On an exception the window stays open.
            WriteErrLog(ex, "Weiter", "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks a target folder and keeps the current file name where one is known.
    ''' </summary>
    Private Sub btnPfadSuche_Click(sender As Object, e As RoutedEventArgs) Handles btnPfadSuche.Click
        Try
            Dim dlg As New Forms.FolderBrowserDialog
            dlg.Description = "Wählen Sie den Pfad."
            dlg.ShowDialog()

            If dlg.SelectedPath IsNot Nothing Then
                ' A cancelled dialog leaves the path empty, so nothing changes.
                If String.IsNullOrEmpty(dlg.SelectedPath) Then
                    Return
                End If

                If Not String.IsNullOrEmpty(Me.Sicherung.Zieldatei) Then
                    ' The last segment after a backslash is the file name, e.g. "D:\Backup\db.sql"
                    ' gives "db.sql"; a path ending in "\" gives an empty name.
                    Dim aryFilenamen() As String = Me.Sicherung.Zieldatei.Split("\"c)
                    If aryFilenamen.Length > 0 Then
                        merkeFilenamen = aryFilenamen(aryFilenamen.Length - 1)
                    End If
                End If


                If Not String.IsNullOrEmpty(merkeFilenamen) Then
                    ' E.g. folder "E:\Neu" with "db.sql" gives "E:\Neu\db.sql".
                    Sicherung.Zieldatei = IO.Path.Combine(dlg.SelectedPath, merkeFilenamen)
                Else
                    ' Without a file name the path ends in "\" so the user can type one;
                    ' checkZielPfad rejects it until it ends in ".sql".
                    Sicherung.Zieldatei = dlg.SelectedPath & "\"
                End If


                txtZieldatei.CaretIndex = 1000
                txtZieldatei.Focus()
            End If

        Catch ex As Exception
            WriteErrLog(ex, "btnPfadSuche_Click", "")
        End Try
    End Sub


    ''' <summary>
    ''' An empty target is accepted. A UNC path only needs the ".sql" ending. A local path needs a
    ''' backslash and the ending; a missing folder is rejected only when the job's computer is this
    ''' one, as the folder on another computer cannot be checked from here. Exceptions give False.
    ''' </summary>
    Private Function checkZielPfad() As Boolean
        Try
            If String.IsNullOrEmpty(Sicherung.Zieldatei) Then Return True

            If Sicherung.Zieldatei.StartsWith("\\") Then
                ' UNC-Pfad
                If Not Sicherung.Zieldatei.EndsWith(".sql") Then
                    MsgBox2("Der Dateiname ist ungültig. " & vbNewLine &
                            "Die Dateiendung muss 'sql' lauten." & vbNewLine & vbNewLine &
                            "Bitte geben Sie einen gültigen Pfad und einen Dateinamen mit der Endung 'sql' ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                Else
                    Return True
                End If
            Else
                ' A local path without a backslash is rejected without a message.
                If Not Sicherung.Zieldatei.Contains("\") Then Return False

                ' The folder is everything before the last backslash, e.g. "C:\Sich\db.sql" gives
                ' "C:\Sich". And does not short-circuit, so DirExists runs even when the computers
                ' differ.
                If DirExists(Sicherung.Zieldatei.Substring(0, Sicherung.Zieldatei.LastIndexOf("\")), False) And altatecClass.Computer.Equals(Sicherung.Computer) Then
                    If Sicherung.Zieldatei.EndsWith(".sql") Then
                        Return True
                    Else
                        MsgBox2("Der Dateiname ist ungültig. " & vbNewLine &
                            "Die Dateiendung muss 'sql' lauten." & vbNewLine & vbNewLine &
                            "Bitte geben Sie einen gültigen Pfad und einen Dateinamen mit der Endung 'sql' ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        Return False
                    End If
                Else
                    If Not Sicherung.Zieldatei.EndsWith(".sql") Then
                        MsgBox2("Der Dateiname ist ungültig. " & vbNewLine &
                            "Die Dateiendung muss 'sql' lauten." & vbNewLine & vbNewLine &
                            "Bitte geben Sie einen gültigen Pfad und einen Dateinamen mit der Endung 'sql' ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        Return False
                    End If
                    ' With no computer chosen, the folder test is skipped.
                    If Sicherung.Computer Is Nothing Then Return True
                    ' A job for another computer is accepted once the ending is right.
                    If Not Sicherung.Computer.Equals(altatecClass.Computer) Then Return True
                    MsgBox2("Der Dateipfad existiert nicht." & vbNewLine &
                            "Bitte wählen Sie einen gültigen Pfad.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "Main", "")
        End Try
        Return False

    End Function


    ''' <summary>
    ''' Empty addresses are allowed. An invalid one only moves focus to its box without a message;
    ''' the lost-focus handlers show the warning.
    ''' </summary>
    Private Function checkEmail(feld As String, email As String, Optional byCC As Boolean = False) As Boolean
        Try
            ' After a cancel the check fails, so Weiter returns without saving.
            If Aborted Then Return False

            If String.IsNullOrEmpty(email) Then Return True

            If Not altatecClass.Check_Email_Adress(email) Then
                If byCC Then
                    txtEmailCC.CaretIndex = 1000
                    txtEmailCC.Focus()
                Else
                    txtEmail.CaretIndex = 1000
                    txtEmail.Focus()
                End If
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteErrLog(ex, "checkEmail", "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the distinct computer names found in s_mail_log, skipping nulls; on a failure the
    ''' list is empty or partial.
    ''' </summary>
    Public Function GibComputer() As List(Of String)
        Dim l As New List(Of String)
        Try
            Dim ErrMeld As String = String.Empty
            Dim dt As DataTable = getDataTable("SELECT DISTINCT(Computer) FROM s_mail_log;", ErrMeld, "")
            If dt IsNot Nothing Then
                For Each zeile As DataRow In dt.Rows
                    If Not IsDBNull(zeile(0)) Then l.Add(CStr(zeile(0)))
                Next
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibComputer", "")
        End Try
        Return l
    End Function

    ''' <summary>
    ''' Returns active user names, led by an empty entry so that no user can be chosen.
    ''' </summary>
    Private Function GibAnwender() As List(Of String)
        Dim l As New List(Of String)
        Try
            Dim ErrMeld As String = String.Empty
            Dim dt As DataTable = getDataTable("SELECT username FROM s_user WHERE AnwenderInaktiv = 0;", ErrMeld, "")
            l.Add("")
            If dt IsNot Nothing Then
                For Each zeile As DataRow In dt.Rows
                    If Not IsDBNull(zeile(0)) Then l.Add(CStr(zeile(0)))
                Next
            End If
        Catch ex As Exception
            WriteErrLog(ex, "GibAnwender", "")
        End Try
        Return l
    End Function

    ''' <summary>
    ''' Loads the computer list each time the combo box loads.
    ''' </summary>
    Private Sub comboComputer_Loaded(sender As Object, e As RoutedEventArgs) Handles comboComputer.Loaded
        Try
            comboComputer.ItemsSource = GibComputer()
        Catch ex As Exception
            WriteErrLog(ex, "comboComputer_Loaded", "")
        End Try
    End Sub

    Private Sub comboAnwender_Loaded(sender As Object, e As RoutedEventArgs) Handles comboAnwender.Loaded
        Try
            comboAnwender.ItemsSource = GibAnwender()
        Catch ex As Exception
            WriteErrLog(ex, "comboAnwender_Loaded", "")
        End Try
    End Sub

    ''' <summary>
    ''' Input with no digit is rejected, so typed letters never reach the port box; spaces are
    ''' removed in Weiter and on lost focus.
    ''' </summary>
    Private Sub txtPort_PreviewTextInput(sender As Object, e As TextCompositionEventArgs) Handles txtPort.PreviewTextInput
        Dim regex As New Regex("[0-9]+")
        e.Handled = Not regex.IsMatch(e.Text)
    End Sub

    ''' <summary>
    ''' Suggests a label only while Bezeichnung is empty, e.g. database "kunden" at 02:30 gives
    ''' "kunden 02:30".
    ''' </summary>
    Private Sub txtBezeichnung_GotFocus(sender As Object, e As RoutedEventArgs) Handles txtBezeichnung.GotFocus
        Try
            If String.IsNullOrEmpty(Me.Sicherung.Bezeichnung) Then
                'Vorschlag für einen Text generieren
                txtBezeichnung.Text = Me.Sicherung.DB_Name & " " & Format(New DateTime(Sicherung.Uhrzeit.Ticks), "HH:mm")
                txtBezeichnung.CaretIndex = 1000
            End If
        Catch ex As Exception
            WriteErrLog(ex, "txtBezeichnung_GotFocus", "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps Uhrzeit in step with the picker, so the label suggestion and the save use the current
    ''' time.
    ''' </summary>
    Private Sub timeUhrzeit_ValueChanged(sender As Object, e As SelectionChangedEventArgs) Handles timeUhrzeit.SelectionChanged
        Try
            If timeUhrzeit.SelectedValue IsNot Nothing Then
                Sicherung.Uhrzeit = New TimeSpan(timeUhrzeit.SelectedValue.Value.Ticks)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "timeUhrzeit_ValueChanged", "")
        End Try
    End Sub

    ''' <summary>
    ''' PreviewKeyDown on the window catches F3 and F4 whichever control has focus.
    ''' </summary>
    Private Sub DBSicherungsFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            Select Case e.Key
                Case Key.F3
                    Me.Aborted = True
                    Me.Close()

                Case Key.F4
                    ' Moving focus to the save button makes the current control lose focus first,
                    ' so its lost-focus handlers such as port trimming and time rounding run
                    ' before Weiter reads the controls.
                    btnWeiter.Focus()
                    Keyboard.Focus(btnWeiter)

                    'auch die E-Mail-Adressen checken
                    If txtEmail.Text.Trim <> "" AndAlso Not altatecClass.Check_Email_Adress(txtEmail.Text) Then
                        MsgBox2("Die eingegebene E-Mail-Adresse ist wahrscheinlich nicht korrekt!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                        Exit Sub
                    End If
                    If txtEmailCC.Text.Trim <> "" AndAlso Not altatecClass.Check_Email_Adress(txtEmailCC.Text) Then
                        MsgBox2("Die eingegebene E-Mail-Adresse ist wahrscheinlich nicht korrekt!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                        Exit Sub
                    End If

                    'Weiter mit dem Speichern der Daten!
                    Weiter()
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "DBSicherungsFenster_KeyDown", "")
        End Try
    End Sub

    ''' <summary>
    ''' Warns when the minutes are not a multiple of ten, then rounds down. The empty Catch blocks
    ''' swallow errors, e.g. when no time is selected.
    ''' </summary>
    Private Sub timeUhrzeit_LostFocus(sender As Object, e As RoutedEventArgs) Handles timeUhrzeit.LostFocus
        Try
            With timeUhrzeit.SelectedValue
                ' Minute 40 gives "40" and passes; minute 5 gives "5" and warns.
                If Not (.Value.Minute & "").EndsWith("0") Then
                    MsgBox2("Sie dürfen nur volle 10-Minuten eingeben!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            End With
        Catch ex As Exception
        End Try

        Try
            With timeUhrzeit.SelectedValue
                Dim s As String = .Value.Minute.ToString("00")
                ' Dropping the last digit rounds down to a 10-minute step, e.g. 37 gives "3",
                ' AddMinutes(-37 + 30) = -7, so 02:37 becomes 02:30. Minutes below 10 are padded
                ' to two digits, so they leave "0" and round down to the full hour.
                s = s.Substring(0, s.Length - 1)
                Dim minuten As Integer = CInt(s)
                ' The new value raises SelectionChanged, which copies the rounded time into
                ' Uhrzeit.
                timeUhrzeit.SelectedValue = .Value.AddMinutes(0 - timeUhrzeit.SelectedValue.Value.Minute + (CDbl(s) * 10))
            End With
        Catch ex As Exception
        End Try
        Try
            Dim regex As New Regex("[0-9][0-9][0-5][0-9]")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Puts the first focus and the caret at the end of the database name.
    ''' </summary>
    Private Sub txtdbname_Loaded(sender As Object, e As RoutedEventArgs) Handles txtdbname.Loaded
        txtdbname.CaretIndex = 1000
        txtdbname.Focus()
    End Sub

    Private Sub txtHinweis_Loaded(sender As Object, e As RoutedEventArgs) Handles txtHinweis.Loaded
        txtHinweis.Text = pfadWarnung
    End Sub


    ''' <summary>
    ''' Runs after the constructor, so it replaces the picker value set there with Uhrzeit as a
    ''' DateTime on the minimum date.
    ''' </summary>
    Private Sub timeUhrzeit_Loaded(sender As Object, e As RoutedEventArgs) Handles timeUhrzeit.Loaded
        Try
            timeUhrzeit.SelectedValue = New DateTime(Me.Sicherung.Uhrzeit.Ticks)

        Catch ex As Exception
            WriteErrLog(ex, "timeUhrzeit_Loaded", "")
        End Try
    End Sub

    ''' <summary>
    ''' Only warns on a bad address and does not block; checkEmail and F4 do the blocking.
    ''' </summary>
    Private Sub txtEmail_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtEmail.LostFocus
        Try
            'auch die E-Mail-Adressen checken
            If txtEmail.Text.Trim <> "" AndAlso Not altatecClass.Check_Email_Adress(txtEmail.Text) Then
                MsgBox2("Die eingegebene E-Mail-Adresse ist wahrscheinlich nicht korrekt!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "txtEmail_LostFocus", "")
        End Try
    End Sub

    Private Sub txtEmailCC_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtEmailCC.LostFocus
        Try
            'auch die E-Mail-Adressen checken
            If txtEmailCC.Text.Trim <> "" AndAlso Not altatecClass.Check_Email_Adress(txtEmailCC.Text) Then
                MsgBox2("Die eingegebene E-Mail-Adresse ist wahrscheinlich nicht korrekt!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "txtEmailCC_LostFocus", "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes spaces in the same way that Weiter does.
    ''' </summary>
    Private Sub txtPort_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtPort.LostFocus
        Try
            txtPort.Text = txtPort.Text.Replace(" ", "")
        Catch ex As Exception
            WriteErrLog(ex, "txtPort_LostFocus", "")
        End Try
    End Sub

    ''' <summary>
    ''' Tests the values now in the controls, not those in Sicherung. An empty result means success;
    ''' any other result is error text and is shown under the failure message.
    ''' </summary>
    Private Sub BtnVerbindungTesten_Click(sender As Object, e As RoutedEventArgs) Handles BtnVerbindungTesten.Click
        Try
            Dim result = altatecClass.CheckDBVerbindung(txtdbname.Text, txtServer.Text, txtUser.Text, passDBPWD.Password, txtPort.Text)
            If result = "" Then
                altatecClass.MsgBox2("Datenbankverbindung ist OK!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                altatecClass.MsgBox2("Datenbankverbindung ist fehlerhaft!" & vbNewLine + result, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If

        Catch ex As Exception
            WriteErrLog(ex, "BtnVerbindungTesten_Click", "")
        End Try

    End Sub
End Class
