' Shows the user's stored favorite attachments in a grid, lets them pick rows or change a row's
' file, and hands the chosen rows to the caller once the window closes. The constructor fills the
' grid through Load_Favorites. F4 or the continue button just closes the window. F3 or the cancel
' button clears the selection before closing, so SelectedAttachments then returns an empty list.
Imports System.IO
Imports System.Windows
Imports Microsoft.Win32
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports brinoFen
Imports brinoFen.GardeBex
Imports System.Windows.Input

Public Class AddFavoritesToAttachmentsWindow

    Public ReadOnly Property SelectedAttachments As List(Of FavoritenAnhangdatei)
        Get
            Dim liste As New List(Of FavoritenAnhangdatei)
            ' Builds a new list from the grid's current selection on each read, so it should be
            ' read after the window closes.
            For Each fd As FavoritenAnhangdatei In gridViewFavoriten.SelectedItems
                liste.Add(fd)
            Next
            Return liste
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        Load_Favorites()
    End Sub

    Private Sub AddFavoritesToAttachmentsWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Abbruch()
            Case Key.F4
                Weiter()
        End Select
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub Weiter()
        Close()
    End Sub

    Private Sub Abbruch()
        ' Clearing first is the only thing that tells cancel apart from continue for a caller
        ' reading SelectedAttachments.
        gridViewFavoriten.UnselectAll()
        Close()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch()
    End Sub

    Private Sub btnFavoritenTabelleDateiauswahl_Click(sender As Object, e As RoutedEventArgs)
        Dim btn As System.Windows.Controls.Button = DirectCast(sender, System.Windows.Controls.Button)
        Dim favAnhangdatei As FavoritenAnhangdatei = DirectCast(btn.DataContext, FavoritenAnhangdatei)
        Dim dateiDialog As New OpenFileDialog With {
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        }
        dateiDialog.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so the row keeps its previous file.
        If String.IsNullOrEmpty(dateiDialog.FileName) = False Then
            favAnhangdatei.Datei = dateiDialog.FileName
        End If
    End Sub

    Public Sub Load_Favorites()
        Dim liste As New List(Of FavoritenAnhangdatei)
        ' Reads ten numbered slots, for example FavAnhangBesch3 and FavAnhangDatei3 for slot 3. A
        ' slot appears only when both values are non-empty and the file exists, and each shown row
        ' keeps its slot number as Index, so gaps stay visible.
        For i As Integer = 1 To 10
            Dim favAnhangdatei As New FavoritenAnhangdatei With {
                .Index = i,
                .Beschreibung = altatecClass.getREG("FavAnhangBesch" & i, ""),
                .Datei = altatecClass.getREG("FavAnhangDatei" & i, "")}
            If String.IsNullOrEmpty(favAnhangdatei.Beschreibung) = False And
            String.IsNullOrEmpty(favAnhangdatei.Datei) = False Then
                If File.Exists(favAnhangdatei.Datei) = True Then
                    liste.Add(favAnhangdatei)
                End If
            End If
        Next
        gridViewFavoriten.ItemsSource = liste
    End Sub
End Class
