' Builds a route request from a start address and a destination address and opens it as a maps
' directions URL. The constructor fills the start boxes from stored settings and, when a customer
' record is passed, copies its address into the destination boxes. The save button writes the
' start boxes back to the same settings. The Weiter button and F4 both call weiter, while F3 and
' the cancel button close the window.
Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen
Imports Terminplaner.net.Kundenakte

Public Class GoogleMapsForm
    Private farben As New AltatecFarben

    '-------------------------------------------------------------------------------
    '   Konstruktor:
    '       Fenster anzeigen
    '-------------------------------------------------------------------------------
    Public Sub New(_kunde As Kundenakte)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf includen.
        Me.WindowStartupLocation = WindowStartupLocation.CenterScreen
        ' The start address always comes from the settings; with no customer the destination boxes
        ' are left untouched.
        datenHolen()

        If _kunde IsNot Nothing Then
            kundenDatenAuslesen(_kunde)
        End If




    End Sub

    '-------------------------------------------------------------------------------
    '   Selbsterklärend
    '-------------------------------------------------------------------------------
    Private Sub datenHolen()
        ' SaveB_Click stores street and number as one value, so a numeric last space-separated word is
        ' taken as the house number: "Hauptstraße 12" gives "Hauptstraße" and "12".
        Dim t As String = altatecClass.getREG("FirmaStrasse", "")
        Dim s() As String = t.Split(" "c)
        Dim s1 As String = s(s.Length - 1)
        ' letztes is the last word index kept for the street; it first leaves out the final word
        ' and is widened below when that word is not numeric, so "Am Markt" keeps both words.
        Dim letztes As Integer = s.Length - 2

        If IsNumeric(s1) Then
            HausNrTB.Text = s1
        Else
            letztes = s.Length - 1
        End If

        t = ""
        ' The street is rebuilt from every word but a numeric last one. An empty setting gives one empty
        ' word, so both boxes stay empty.
        For i = 0 To letztes
            If i > 0 Then t &= " "
            t &= s(i)
        Next

        StrasseTB.Text = t.Trim


        PLZTB.Text = altatecClass.getREG("FirmaPLZ", "")
        OrtTB.Text = altatecClass.getREG("FirmaOrt", "")
        LandTB.Text = altatecClass.getREG("FirmaLand", "")

    End Sub


    Private Sub AbbruchRB_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Me.Close()
    End Sub

    Private Sub WeiterRB_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click

        weiter()

    End Sub

    Private Sub weiter()
        Dim s As String = "https://www.google.de/maps/dir/"

        ' Start and destination become two path segments separated by "/", with "+" between
        ' address parts; neither country box enters the URL.
        s &= StrasseTB.Text & "+" & HausNrTB.Text & ",+" & PLZTB.Text & "+" & OrtTB.Text & "/"

        s &= Strasse2TB.Text & "+" & HausNr2TB.Text & "+" & PLZ2TB.Text & "+" & Ort2TB.Text

        ' Starting a URL hands it to the system's default handler, normally the browser.
        System.Diagnostics.Process.Start(s)

    End Sub

    Private Sub HelpRB_Click(sender As Object, e As RoutedEventArgs) Handles btnHelp.Click
        System.Diagnostics.Process.Start("http://wiki.example/index.php/Routenplaner")
    End Sub

    Private Sub SaveB_Click(sender As Object, e As RoutedEventArgs) Handles SaveB.Click

        ' Street and number are joined with a space and split again by datenHolen, so "Hauptstraße
        ' 12a" reloads as street "Hauptstraße 12a" with an empty house number, because "12a" is
        ' not numeric.
        altatecClass.WriteReg("FirmaStrasse", StrasseTB.Text.Trim & " " & HausNrTB.Text.Trim)
        altatecClass.WriteReg("FirmaPLZ", PLZTB.Text.Trim)
        altatecClass.WriteReg("FirmaLand", LandTB.Text.Trim)
        altatecClass.WriteReg("FirmaOrt", OrtTB.Text.Trim)

    End Sub

    Private Sub GMWin_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles GMWin.KeyUp

        ' F3 mirrors cancel and F4 mirrors Weiter.
        Select Case e.Key
            Case Input.Key.F3
                Me.Close()
            Case Input.Key.F4
                weiter()
        End Select

    End Sub

    Private Sub kundenDatenAuslesen(kunde As Kundenakte)

        Strasse2TB.Text = kunde.Strasse
        HausNr2TB.Text = kunde.Hausnummer
        PLZ2TB.Text = kunde.PLZ
        Ort2TB.Text = kunde.Ort
        Land2TB.Text = kunde.Land

    End Sub


End Class
