' Edits one ZeitAufgabe in a dialog, either an existing task or a fresh one that is inserted on
' save. Saving (button or F4) runs Weiter, which copies the picked time, appends a backslash to
' the PDF folder and ".pdf" to the file name, checks the mail fields, the folder and the optional
' number, then calls UpdateAufgabe, plus InsertAufgabe for new tasks, and closes. The time picker
' is filled from Aufgabe.Uhrzeit when loaded, writes back on each selection change and is cut to a
' ten-minute step on losing focus. Errors go to WriteErrLog instead of propagating.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.AdressSuchMaske
Imports brinoFen.altatecClass

''' <summary>
''' Dialog for one ZeitAufgabe, which is bound as DataContext (its texts, weekdays and
''' e-mail fields). Aborted is True only after cancelling via the button or F3.
''' </summary>
Public Class ZeitAufgabeFenster

    Private _Aufgabe As ZeitAufgabe

    ''' <summary>
    ''' The same instance is set as DataContext in both constructors, so the bound controls read and
    ''' write this object.
    ''' </summary>
    Public Property Aufgabe As ZeitAufgabe
        Get
            Return _Aufgabe
        End Get
        Set
            _Aufgabe = Value
        End Set
    End Property

    Private _Aborted As Boolean = False

    Public Property Aborted As Boolean
        Get
            Return _Aborted
        End Get
        Set
            _Aborted = Value
        End Set
    End Property

    ''' <summary>
    ''' Edits an existing task; isNew stays False, so Weiter only updates it. If InitializeComponent
    ''' throws, the error is logged and Aufgabe stays Nothing.
    ''' </summary>
    Sub New(ByVal eineAufgabe As ZeitAufgabe)

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

            Aufgabe = eineAufgabe
            DataContext = Aufgabe

        Catch ex As Exception
            Dim sInnerException As String = ""
            If ex.InnerException IsNot Nothing Then
                sInnerException = ex.InnerException.Message + vbCrLf + vbCrLf + ex.InnerException.StackTrace
            End If
            WriteErrLog(ex, "ZeitAufgabeFenster/Sub New 2", sInnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Set only by the parameterless constructor; Weiter then calls InsertAufgabe after
    ''' UpdateAufgabe.
    ''' </summary>
    Private isNew As Boolean = False
    Sub New()

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

            Aufgabe = New ZeitAufgabe
            DataContext = Aufgabe
            isNew = True

        Catch ex As Exception
            Dim sInnerException As String = ""
            If ex.InnerException IsNot Nothing Then
                sInnerException = ex.InnerException.Message + vbCrLf + vbCrLf + ex.InnerException.StackTrace
            End If
            WriteErrLog(ex, "ZeitAufgabeFenster/Sub New", sInnerException)
        End Try
    End Sub

    Private merkeTimeSpan As TimeSpan
    ''' <summary>
    ''' Last segment of the earlier PDFPfad, kept between path searches; as a field it stays set
    ''' even if PDFPfad is later emptied.
    ''' </summary>
    Private merkeFilenamen As String
    Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Aborted = True
        Me.Close()
    End Sub

    Private Sub BtnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        weiter()
    End Sub

    Private Sub Weiter()

        Try

            ' The picker's ticks become a TimeSpan; timeUhrzeit_Loaded builds the DateTime from
            ' the same ticks, so the value round-trips.
            If timeUhrzeit.SelectedValue.HasValue Then
                Aufgabe.Uhrzeit = New TimeSpan(timeUhrzeit.SelectedValue.Value.Ticks)
            End If

            ' An empty path also becomes "\", because Right of an empty string is "" and so
            ' differs from "\".
            If Right(txtPDFPfad.Text, 1) <> "\" Then
                txtPDFPfad.Text = txtPDFPfad.Text + "\"
            End If

            If Right(Aufgabe.PDFPfad, 1) <> "\" Then
                Aufgabe.PDFPfad = Aufgabe.PDFPfad + "\"
            End If

            ' Subject and message are required only when a recipient is entered; with an empty
            ' recipient neither is checked.
            If txtAn.Text.Trim() <> "" Then
                If txtBetreff.Text.Trim() = "" Then
                    MsgBox2("Sie haben kein Betreff angegeben!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
                    Exit Sub
                End If
                If txtEmail.Text.Trim() = "" Then
                    MsgBox2("Sie haben keine Nachricht angegeben!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
                    Exit Sub
                End If
            End If

            ' Checks the trimmed text box value, not Aufgabe.PDFPfad; any failed check leaves the
            ' dialog open with nothing saved.
            If Not CheckPDFPfad(txtPDFPfad.Text.Trim()) Then
                MsgBox2("Der angegebene PDF-Pfad existiert nicht!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
                Exit Sub
            End If

            ' The number is optional; only a non-blank entry goes to ALTATECNummerCheck.
            If txtALTATECNummer.Text.Trim() <> "" Then
                If Not ALTATECNummerCheck(txtALTATECNummer.Text.Trim()) Then
                    MsgBox2("Die angegebene ALTATECNummer existiert nicht!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
                    Exit Sub
                End If
            End If

            ' The test is case-sensitive and matches anywhere in the name, so "a.pdf.bak" stays as
            ' it is while "a" becomes "a.pdf".
            If Not txtPDFDatei.Text.Contains(".pdf") Then
                txtPDFDatei.Text = txtPDFDatei.Text + ".pdf"
                Aufgabe.PDFDatei = Aufgabe.PDFDatei + ".pdf"
            End If

            ' Runs only when every check above passed; an exception here keeps the dialog open and
            ' shows the message.
            Aufgabe.UpdateAufgabe()
            If isNew Then
                Aufgabe.InsertAufgabe()
            End If
            Me.Close()
        Catch ex As Exception
            WriteErrLog(ex, "Weiter,ZeitaufgabeFenster", "")
            MsgBox2("Fehler beim Hinzufügen. Bitte erneut versuchen. Fehler:" & vbCrLf & ex.Message, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Hand, MessageBoxOptions.None)
        End Try

    End Sub

    ''' <summary>
    ''' Tests that a folder exists by listing its files. A missing folder returns False without
    ''' logging; other failures, such as an empty or invalid path or denied access, are logged and
    ''' also return False.
    ''' </summary>
    Private Function CheckPDFPfad(sPDFPfad As String) As Boolean
        Try
            Dim dateien
            dateien = Directory.GetFiles(sPDFPfad)

            Return True
        Catch ex As DirectoryNotFoundException
            Return False
        Catch ex As Exception
            WriteErrLog(ex, "CheckPDFPfad", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' F3 acts like the cancel button and F4 like the save button.
    ''' </summary>
    Private Sub ZeitAufgabeFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try

            Select Case e.Key
                Case Key.F3
                    Aborted = True
                    Me.Close()
                Case Key.F4
                    ' Focus moves to the save button first, so a text box still being edited loses
                    ' focus before Weiter reads the values.
                    btnWeiter.Focus()
                    Keyboard.Focus(btnWeiter)
                    Weiter()
            End Select

        Catch ex As Exception
            WriteErrLog(ex, "DBSicherungsFenster_KeyDown", "")
        End Try
    End Sub

    ''' <summary>
    ''' The first block only warns when the minute's last digit is not 0; the second rounds the
    ''' minute down to the ten below. An empty picker makes .Value throw, which both empty Catch
    ''' blocks swallow.
    ''' </summary>
    Private Sub timeUhrzeit_LostFocus(sender As Object, e As RoutedEventArgs) Handles timeUhrzeit.LostFocus

        Try
            If CStr(timeUhrzeit.SelectedValue.Value.Minute).EndsWith("0") = False Then
                MsgBox2("Sie dürfen nur volle 10-Minuten eingeben!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch

        End Try

        Try
            Dim sMinute = CStr(timeUhrzeit.SelectedValue.Value.Minute)
            Dim sEinerStelle As String = sMinute
            ' Dropping the last digit keeps the tens digit: minute 37 gives "3", and minute 5
            ' gives "", which becomes "0".
            sEinerStelle = sEinerStelle.Substring(0, sEinerStelle.Length - 1)
            If sEinerStelle = "" Then
                sEinerStelle = "0"
            End If

            Dim iEinerStelle As Integer = CInt(sEinerStelle)
            ' Subtracts the whole minute and adds back tens times ten, e.g. 14:37 becomes 14:37 −
            ' 37 + 30 = 14:30; the hour and date do not change, since the result stays within 0 to
            ' 50.
            timeUhrzeit.SelectedValue = timeUhrzeit.SelectedValue.Value.AddMinutes((0 - timeUhrzeit.SelectedValue.Value.Minute) + (CDbl(sEinerStelle) * 10))
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Keeps Aufgabe.Uhrzeit current on every selection change, with the same tick conversion as
    ''' Weiter; an empty selection leaves it unchanged.
    ''' </summary>
    Private Sub timeUhrzeit_ValueChanged(sender As Object, e As SelectionChangedEventArgs) Handles timeUhrzeit.SelectionChanged

        Try
            If timeUhrzeit.SelectedValue.HasValue Then
                Aufgabe.Uhrzeit = New TimeSpan(timeUhrzeit.SelectedValue.Value.Ticks)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "timeUhrzeit_ValueChanged", "")
        End Try
    End Sub

    Private Sub timeUhrzeit_Loaded(sender As Object, e As RoutedEventArgs) Handles timeUhrzeit.Loaded
        Try
            ' The stored TimeSpan's ticks become a DateTime on 1 January of year 1, showing only
            ' its time of day.
            timeUhrzeit.SelectedValue = New DateTime(Aufgabe.Uhrzeit.Ticks)
        Catch ex As Exception
            WriteErrLog(ex, "timeUhrzeit_Loaded", "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the chosen folder in front of the last segment of the old PDFPfad, or stores the folder
    ''' with a trailing backslash when there is no such segment.
    ''' </summary>
    Private Sub BtnPfadSuche_Click(sender As Object, e As RoutedEventArgs) Handles btnPfadSuche.Click

        Try
            Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
            FolderBrowserDialog1.Description = "Wählen Sie den PDF-Pfad."


            Dim Result = FolderBrowserDialog1.ShowDialog()

            ' The dialog result is not read; the handler returns only when SelectedPath is empty.
            If FolderBrowserDialog1.SelectedPath IsNot Nothing Then
                If String.IsNullOrEmpty(FolderBrowserDialog1.SelectedPath) Then
                    Exit Sub
                End If
                If Not String.IsNullOrEmpty(Aufgabe.PDFPfad) Then
                    ' For "C:\alt\x" the last segment is "x", so picking "D:\neu" gives
                    ' "D:\neu\x"; for "C:\alt\" the last segment is "", so the folder alone is
                    ' stored.
                    Dim sa() = Aufgabe.PDFPfad.Split("\"c)
                    If sa.Length > 0 Then
                        merkeFilenamen = sa(sa.Length - 1)
                    End If
                End If
                If Not String.IsNullOrEmpty(merkeFilenamen) Then
                    Aufgabe.PDFPfad = Path.Combine(FolderBrowserDialog1.SelectedPath, merkeFilenamen)
                Else
                    If FolderBrowserDialog1.SelectedPath.EndsWith("\") Then
                        Aufgabe.PDFPfad = FolderBrowserDialog1.SelectedPath
                    Else
                        Aufgabe.PDFPfad = FolderBrowserDialog1.SelectedPath + "\"
                    End If
                End If

                ' Moves the caret to the end of the path and focuses the box so the updated path
                ' is in view.
                txtPDFPfad.CaretIndex = 1000
                txtPDFPfad.Focus()

            End If
        Catch ex As Exception
            WriteErrLog(ex, "btnPfadSuche_Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the address search as a modal dialog; unless it was cancelled, the chosen number goes
    ''' into both the text box and Aufgabe.EmailALTATECNummer.
    ''' </summary>
    Private Sub btnAdressSuche_Click(sender As Object, e As RoutedEventArgs) Handles btnAdressSuche.Click
        Try
            Dim oAdressSuchMaske As AdressSuchMaske = New AdressSuchMaske(0, "", "", "", "")
            ' Shared setting on AdressSuchMaske, set before the dialog is shown.
            AdressSuchMaske.mASPAuswahlJN = False
            oAdressSuchMaske.ShowDialog()
            'Wenn nicht abgebrochen werden soll
            If oAdressSuchMaske.Abgebrochen = False Then
                Me.txtALTATECNummer.Text = oAdressSuchMaske.ALTATECNummer
                Me.Aufgabe.EmailALTATECNummer = oAdressSuchMaske.ALTATECNummer
            End If

        Catch ex As Exception
            WriteErrLog(ex, "btnAdressSuche_Click", "")
        End Try
    End Sub

    Private Sub TxtALTATECNummer_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        ' Rejects any typed text that contains a non-digit, so only the digits 0 to 9 get through.
        Dim regex As Regex = New Regex("[^0-9]+")
        e.Handled = regex.IsMatch(e.Text)
    End Sub

    ''' <summary>
    ''' Lists each #x# placeholder with the current time formatted by the matching standard format
    ''' letter in the current culture, so users see a sample result.
    ''' </summary>
    Private Sub HilfePDF_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfePDF.Click
        Dim sMeldung As String
        sMeldung = "Folgende Kürzel stehen für die PDFs zur Verfügung:" & vbCrLf & vbCrLf
        sMeldung += "#d# (kurzes Datumsmuster) -> " & DateTime.Now.ToString("d", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#D# (langes Datumsmuster) -> " & DateTime.Now.ToString("D", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#f# (Vollständiges Datums-/Zeitmuster (kurze Zeit)) -> " & DateTime.Now.ToString("f", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#F# (Vollständiges Datums-/Zeitmuster (lange Zeit)) -> " & DateTime.Now.ToString("F", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#g# (Allgemeines Datums-/Zeitmuster (kurze Zeit)) -> " & DateTime.Now.ToString("g", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#G# (Allgemeines Datums-/Zeitmuster (lange Zeit)) -> " & DateTime.Now.ToString("G", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#m# (Monatstagmuster) -> " & DateTime.Now.ToString("m", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#M# (Monatstagmuster) -> " & DateTime.Now.ToString("M", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#t# (Kurzes Zeitmuster) -> " & DateTime.Now.ToString("t", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#T# (Langes Zeitmuster) -> " & DateTime.Now.ToString("T", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#U# (Universelles Datums-/Zeitmuster (Koordinierte Weltzeit)) -> " & DateTime.Now.ToString("U", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#Y# (Jahr-Monat-Muster) -> " & DateTime.Now.ToString("Y", Globalization.CultureInfo.CurrentCulture) + vbCrLf
        sMeldung += "#y# (Jahr-Monat-Muster) -> " & DateTime.Now.ToString("y", Globalization.CultureInfo.CurrentCulture) + vbCrLf

        MsgBox2(sMeldung, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

    End Sub
End Class
