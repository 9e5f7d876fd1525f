' Lets the user enter a report title, starting from the report's fixed original title if one
' exists, otherwise from the suggested one. A warning appears while the typed name belongs to
' another stored report, and confirming then only flashes it. The caller reads Bezeichnung after
' closing: the entered text on confirm, an empty string on cancel.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media


Public Class AlternativerBezeichnungstitelFenster

    Public Property Bezeichnung As String = String.Empty

    Private Property Original As String = String.Empty


    ''' <summary>
    ''' An empty or Nothing originalBez falls back to bez; Original keeps the raw value for the
    ''' duplicate check.
    ''' </summary>
    Public Sub New(bez As String, originalBez As String)
        InitializeComponent()

        'Sofern der aktuelle Bericht bereits einen unveränderlichen Titel hat, dann wird dieser übernommen
        If Not String.IsNullOrEmpty(originalBez) Then
            Bezeichnung = originalBez
        Else
            Bezeichnung = bez
        End If

        Original = originalBez
    End Sub


    Private Sub Abbruch()
        Close()
    End Sub


    Private Sub Weiter()
        If labelWarnung.Visibility = Visibility.Collapsed Then
            Bezeichnung = txtTitel.Text
            Close()
        Else
            labelWarnung.Background = Brushes.Red

            ' The reset waits on a separate thread so the window stays responsive, and goes
            ' through Dispatcher because only the UI thread may change the label.
            Dim blinkThread As New Thread(Sub()
                                              Thread.Sleep(1000)
                                              Dispatcher.Invoke(Sub()
                                                                    labelWarnung.Background = Brushes.Transparent
                                                                End Sub)
                                          End Sub)
            blinkThread.Start()
        End If
    End Sub

    Private Sub btnAbbruch_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnAbbruch.Click
        Bezeichnung = String.Empty
        Abbruch()
    End Sub

    Private Sub btnWeiter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub txtTitel_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs) Handles txtTitel.TextChanged
        ' A result above -1 means the name is already registered; comparing trimmed lowercase text
        ' with Original lets a report keep its own title, e.g. "Umsatz " against original "umsatz"
        ' shows no warning.
        If AuswertungenSQL.AuswertungIstEingetragen(txtTitel.Text) > -1 And Not Original.ToLower.Trim.Equals(txtTitel.Text.ToLower.Trim) Then
            labelWarnung.Visibility = Visibility.Visible
        Else
            labelWarnung.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub txtTitel_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles txtTitel.Loaded
        ' Setting the text raises TextChanged, so the warning state is already correct when the
        ' window appears.
        txtTitel.Text = Bezeichnung
    End Sub

    Private Sub AlternativerBezeichnungstitelFenster_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Bezeichnung = String.Empty
                Abbruch()
            Case Key.F4
                Weiter()
        End Select
    End Sub
End Class
