' Turns mouse presses on numbered tiles into a modal video player. Each tile handler passes its
' fixed number to LadeVideo, which only opens anything after two presses in a row on the same
' tile. While the player dialog is open, this window's own Media1 playback is stopped, and it
' resumes afterwards. Media1 also plays on each activation of the window and stops when the window
' closes.
Imports System.ComponentModel
Partial Public Class MainWindow

  ''' <summary>
  ''' Number of the tile pressed last that has not yet been opened; 0 means nothing is armed. No
  ''' handler passes 0, so the first press after start-up or after a dialog always only arms a tile.
  ''' </summary>
  Dim letzteBildNummer As Integer

  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

  End Sub


  ''' <summary>
  ''' Each handler below only forwards its tile's fixed number. That number picks the entry in
  ''' LadeVideo's Select Case, so a new tile needs both a handler and a matching case.
  ''' </summary>
  Private Sub V001_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V001.MouseDown
    LadeVideo(1)

  End Sub

  Private Sub V002_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V002.MouseDown
    LadeVideo(2)
  End Sub

  Private Sub V003_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V003.MouseDown
    LadeVideo(3)
  End Sub

  Private Sub V005_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V005.MouseDown
    LadeVideo(5)
  End Sub

  Private Sub V006_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V006.MouseDown
    LadeVideo(6)
  End Sub

  Private Sub V007_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V007.MouseDown
    LadeVideo(7)
  End Sub

  Private Sub V008_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V008.MouseDown
    LadeVideo(8)
  End Sub

  Private Sub V009_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V009.MouseDown
    LadeVideo(9)
  End Sub

  Private Sub V011_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V011.MouseDown
    LadeVideo(11)

  End Sub

  Private Sub V013_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V013.MouseDown
    LadeVideo(13)
  End Sub

  Private Sub V014_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V014.MouseDown
    LadeVideo(14)
  End Sub

  Private Sub V015_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V015.MouseDown
    LadeVideo(15)
  End Sub

  Private Sub V016_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V016.MouseDown
    LadeVideo(16)
  End Sub

  Private Sub V017_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V017.MouseDown
    LadeVideo(17)
  End Sub

  Private Sub V018_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V018.MouseDown
    LadeVideo(18)
  End Sub

  Private Sub V019_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V019.MouseDown
    LadeVideo(19)
  End Sub

  Private Sub V020_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V020.MouseDown
    LadeVideo(20)
  End Sub

  Private Sub V021_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V021.MouseDown
    LadeVideo(21)
  End Sub

  Private Sub V022_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V022.MouseDown
    LadeVideo(22)
  End Sub

  Private Sub V023_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V023.MouseDown
    LadeVideo(23)
  End Sub

  Private Sub V024_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V024.MouseDown
    LadeVideo(24)
  End Sub

  Private Sub V025_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles V025.MouseDown
    LadeVideo(25)

  End Sub

  ''' <summary>
  ''' Opens the video for Nummer on the second consecutive press of the same tile. Example: pressing
  ''' V003 sets letzteBildNummer to 3 and returns. Pressing V005 next re-arms with 5, and only
  ''' pressing V005 again reaches the player.
  ''' </summary>
  Sub LadeVideo(ByVal Nummer As Integer)
    ' A press on a different tile than last time only records it, so a single press never opens
    ' the dialog.
    If letzteBildNummer <> Nummer Then letzteBildNummer = Nummer : Exit Sub

    ' Stops the background media so it does not play alongside the dialog's video.
    Media1.Stop()
    Dim myVideo As New Video
    ' Maps each tile number to one video address on the server; the address is stored on the
    ' dialog object before it is shown.
    Select Case Nummer
      Case 1 : myVideo.sVideo = "http://www.videoserver.example/video/Altatec CRM.mp4"
      Case 2 : myVideo.sVideo = "http://www.videoserver.example/video/ComCenter.mp4"

      Case 3 : myVideo.sVideo = "http://www.videoserver.example/video/Emails versenden.mp4"
      Case 4 : myVideo.sVideo = "http://www.videoserver.example/video/wv.wmv"
      Case 5 : myVideo.sVideo = "http://www.videoserver.example/video/Terminplaner.mp4"
      Case 6 : myVideo.sVideo = "http://www.videoserver.example/video/Adresse anlegen.mp4"
      Case 7 : myVideo.sVideo = "http://www.videoserver.example/video/Briefe schreiben.mp4"
      Case 8 : myVideo.sVideo = "http://www.videoserver.example/video/Faxe versenden.mp4"
      Case 9 : myVideo.sVideo = "http://www.videoserver.example/video/Serienbrief schreiben.mp4"
      Case 10 : myVideo.sVideo = "http://www.videoserver.example/video/ssssssssssssssssssssss.mp4"
      Case 11 : myVideo.sVideo = "http://www.videoserver.example/video/Ticket anlegen.mp4"
      Case 12 : myVideo.sVideo = "http://www.videoserver.example/video/ssssssssssssssssssssss.mp4"
      Case 13 : myVideo.sVideo = "http://www.videoserver.example/video/Auftragsschnellabwicklung.mp4"
      Case 14 : myVideo.sVideo = "http://www.videoserver.example/video/Angebot erstellen.mp4"
      Case 15 : myVideo.sVideo = "http://www.videoserver.example/video/Auftrag erstellen.mp4"
      Case 16 : myVideo.sVideo = "http://www.videoserver.example/video/Angebots-, Auftrags- und Bestellvorgang - komplett.mp4"
      Case 17 : myVideo.sVideo = "http://www.videoserver.example/video/Artikel anlegen.mp4"
      Case 18 : myVideo.sVideo = "http://www.videoserver.example/video/Wareneingang.mp4"
      Case 19 : myVideo.sVideo = "http://www.videoserver.example/video/Kassenverwaltung.mp4"
      Case 20 : myVideo.sVideo = "http://www.videoserver.example/video/Personalstamm.mp4"
      Case 21 : myVideo.sVideo = "http://www.videoserver.example/video/Kilometerabrechnung.mp4"
      Case 22 : myVideo.sVideo = "http://www.videoserver.example/video/Logistikverwaltung.mp4"
      Case 23 : myVideo.sVideo = "http://www.videoserver.example/video/Altatec to Go.mp4"
      Case 24 : myVideo.sVideo = "http://www.videoserver.example/video/Altatec to go - Service Report.mp4"
      Case 25 : myVideo.sVideo = "http://www.videoserver.example/video/Altatec Phone.mp4"
    End Select
    ' ShowDialog blocks until the video window closes, so the lines after it run only once the
    ' user is done watching.
    myVideo.ShowDialog()
    myVideo = Nothing
    ' Restarts the background media once the dialog has closed.
    Media1.Play()
    ' Reset so that the next press, even on the same tile, has to arm again before another video
    ' opens.
    letzteBildNummer = 0
  End Sub

  ''' <summary>
  ''' Plays Media1 on every activation, including on return from another window, so playback resumes
  ''' without a tile press.
  ''' </summary>
  Private Sub MainWindow_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
    Media1.Play()
  End Sub

  ''' <summary>
  ''' Stops playback when the window is closing so the media does not keep running.
  ''' </summary>
  Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    Media1.Stop()
  End Sub

End Class
