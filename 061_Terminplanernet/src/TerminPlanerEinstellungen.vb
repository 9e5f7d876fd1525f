Imports brinoFen

''' <summary>
''' Kalendereinstellungen im Backstage des Terminplaners: Tagesbeginn, Tagesende, Taktung (Minuten) und
''' Stundenhöhe ("*" = passend). Gespeichert im Registrywert TPConfig, die Felder durch Chr(7) getrennt.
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
        Content = panel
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
