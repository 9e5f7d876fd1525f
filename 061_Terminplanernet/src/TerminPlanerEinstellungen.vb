Imports brinoFen

''' <summary>
''' Kalendereinstellungen im Backstage des Terminplaners: Tagesbeginn, Tagesende, Taktung (Minuten) und
''' Stundenhöhe ("*" = passend), gespeichert im Registrywert TPConfig (Felder durch Chr(7) getrennt);
''' Bundesland und Ferienanzeige; und die Fenster und Aufgaben des Kalenders, die sonst nichts öffnet:
''' Feiertage eintragen, Kategorien, ICS-Import und -Export, Text der Terminbestätigung.
''' </summary>
Public Class TerminPlanerEinstellungen
    Inherits UserControl

    Private Shared ReadOnly StandardWerte() As String = {"08:00", "18:00", "30", "*"}
    Private ReadOnly felder(3) As TextBox

    Public Sub New()
        Dim panel As New StackPanel With {.Margin = New Thickness(10), .Width = 200, .HorizontalAlignment = HorizontalAlignment.Left}
        Dim beschriftungen() As String = {"Tagesbeginn (hh:mm)", "Tagesende (hh:mm)", "Taktung (Minuten)", "Stundenhöhe (* = passend)"}
        Dim werte() As String = GetCheckedConfig().Split(Chr(7))
        For i As Integer = 0 To 3
            panel.Children.Add(New TextBlock With {.Text = beschriftungen(i)})
            felder(i) = New TextBox With {.Text = werte(i)}
            panel.Children.Add(felder(i))
        Next
        Dim speichern As New Button With {.Content = "Speichern", .Margin = New Thickness(0, 8, 0, 0)}
        AddHandler speichern.Click, Sub()
                                        altatecClass.WriteReg("TPConfig", String.Join(Chr(7), felder.Select(Function(t) t.Text.Trim)))
                                        Dim geprueft() As String = GetCheckedConfig().Split(Chr(7))
                                        For i As Integer = 0 To 3
                                            felder(i).Text = geprueft(i)
                                        Next
                                    End Sub
        panel.Children.Add(speichern)

        panel.Children.Add(New TextBlock With {.Text = My.Resources.MainWindowResources.LabelBundesland, .Margin = New Thickness(0, 12, 0, 0)})
        Dim bundesland As New ComboBox With {.ItemsSource = FeiertagParser.BLConverter.Keys.ToList(), .SelectedItem = altatecClass.getREG("Bundesland", "")}
        AddHandler bundesland.SelectionChanged, Sub() altatecClass.WriteReg("Bundesland", CStr(bundesland.SelectedItem))
        panel.Children.Add(bundesland)
        Dim ferien As New CheckBox With {.Content = My.Resources.MainWindowResources.chkFerienAnzeigen, .IsChecked = altatecClass.getREG("TPFerienJN", "0") = "1"}
        AddHandler ferien.Click, Sub() altatecClass.WriteReg("TPFerienJN", If(ferien.IsChecked = True, "1", "0"))
        panel.Children.Add(ferien)

        Knopf(panel, My.Resources.MainWindowResources.btnFeiertageEintragen, Sub() TermineModel.SpeichereFeiertage())
        Knopf(panel, My.Resources.MainWindowResources.btnAdminEinstellung, Sub() Fenster(New AdminEinstellungen))
        Knopf(panel, My.Resources.MainWindowResources.btnImportieren, Sub() TermineModel.ImportiereTermineAusICS())
        Knopf(panel, My.Resources.MainWindowResources.btnExportieren, Sub() Fenster(New StartEndDatumAuswahl))
        Knopf(panel, My.Resources.MainWindowResources.btnTerminbestaetigungsText, Sub() Fenster(New TerminbestaetigungsTextFenster))
        Content = panel
    End Sub

    Private Shared Sub Knopf(panel As StackPanel, text As String, aktion As Action)
        Dim b As New Button With {.Content = text, .Margin = New Thickness(0, 6, 0, 0)}
        AddHandler b.Click, Sub() aktion()
        panel.Children.Add(b)
    End Sub

    Private Sub Fenster(w As Window)
        w.Owner = Window.GetWindow(Me)
        w.ShowDialog()
    End Sub

    ''' <summary>
    ''' TPConfig aus der Registry; fehlende oder ungültige Felder durch die Standardwerte ersetzt.
    ''' </summary>
    Public Shared Function GetCheckedConfig() As String
        Dim werte() As String = altatecClass.getREG("TPConfig", "").Split(Chr(7))
        Dim ergebnis(3) As String
        For i As Integer = 0 To 3
            Dim wert As String = If(i < werte.Length, werte(i).Trim, "")
            Dim gueltig As Boolean
            Select Case i
                Case 0, 1
                    gueltig = Text.RegularExpressions.Regex.IsMatch(wert, "^([01]?\d|2[0-4]):[0-5]\d$")
                Case 2
                    gueltig = IsNumeric(wert) AndAlso Val(wert) > 0
                Case Else
                    gueltig = wert = "*" OrElse IsNumeric(wert)
            End Select
            ergebnis(i) = If(gueltig, wert, StandardWerte(i))
        Next
        Return String.Join(Chr(7), ergebnis)
    End Function

    ''' <summary>
    ''' Uhrzeit "hh:mm" als Zeitspanne, z.B. "18:30" = 18:30:00 und "24:00" = ein Tag.
    ''' </summary>
    Public Shared Function getTime(zeit As String) As TimeSpan
        Dim teile() As String = zeit.Split(":"c)
        Return New TimeSpan(CInt(teile(0)), If(teile.Length > 1, CInt(teile(1)), 0), 0)
    End Function

End Class
