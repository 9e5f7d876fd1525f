' Shows e-mail settings and writes them to persistent storage through altatecClass.getREG and
' WriteReg. Each checkbox and the numeric spinner reads its stored value, or a default, when it
' loads, and writes it back on every change, so toggling saves at once. Favorite attachments work
' differently: Load_Favorites fills ten rows when the control is built, the file button edits a
' row in memory, and nothing is stored until a caller runs Save_FavoriteAttachments. The vCard is
' stored only through Save_vCard. Every handler catches its exceptions and logs them under its own
' name, so a failed read or write leaves the UI as it was.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Data
Imports brinoFen

Public Class EmailEinstellungenControl
    Inherits UserControl

    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Only the FavoritenAnhaenge setter raises this event.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The instance is created when the field is initialised, before the constructor body runs, so
    ''' the constructor binds GridVCard to this object; assigning a different vCard later would not
    ''' rebind the grid.
    ''' </summary>
    Public Property vCard As New vCard 'Mitarbeiter user
    Public Property FavoritenAnhaenge As List(Of FavoritenAnhangdatei)
        Get
            Return _favoritenAnhaenge
        End Get
        Set(ByVal value As List(Of FavoritenAnhangdatei))
            _favoritenAnhaenge = value
            ' Notifies bindings that the whole list was replaced, not that an item changed; the
            ' favorites grid also gets the list directly through ItemsSource in Load_Favorites.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("FavoritenAnhaenge"))
        End Set
    End Property

    Private _favoritenAnhaenge As List(Of FavoritenAnhangdatei)

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.GridVCard.DataContext = Me.vCard
        ' Must follow InitializeComponent because Load_Favorites assigns
        ' gridViewFavoriten.ItemsSource, which needs the named grid to exist.
        Load_Favorites()
    End Sub

    Dim backgroundConverter As New NoTitleBackgroundConverter

    Private Sub RadNumericUpDown_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            Dim num As Telerik.Windows.Controls.RadNumericUpDown = DirectCast(sender, Telerik.Windows.Controls.RadNumericUpDown)
            ' A stored value that is not numeric falls back to 7 days; for example "14" shows 14
            ' and "abc" shows 7.
            Dim strVal As String = altatecClass.getREG("EmailsEndgültigLöschenSpamTage", "7")
            If IsNumeric(strVal) = True Then
                num.Value = CDbl(strVal)
            Else
                num.Value = 7
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "RadNumericUpDown_Loaded")
        End Try
    End Sub

    Private Sub RadNumericUpDown_ValueChanged(sender As Object, e As Telerik.Windows.Controls.RadRangeBaseValueChangedEventArgs)
        Try
            Dim num As Telerik.Windows.Controls.RadNumericUpDown = DirectCast(sender, Telerik.Windows.Controls.RadNumericUpDown)
            ' Value is a nullable Double, so an empty spinner makes .Value throw; the exception is
            ' logged and nothing is written.
            altatecClass.WriteReg("EmailsEndgültigLöschenSpamTage", CStr(num.Value.Value))
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "RadNumericUpDown_ValueChanged")
        End Try
    End Sub

    Private Sub cbxLeseBestaetigung_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxLeseBestaetigung.Loaded
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            Dim strVal As String = altatecClass.getREG("ComCenterLesebestätigungJN", "0")
            ' Only the exact string "0" means unchecked; any other stored text, such as "1" or
            ' "yes", checks the box.
            If strVal = "0" Then
                chk.IsChecked = False
            Else
                ' Setting IsChecked to True raises the Checked handler below, which writes "1"
                ' back, so a stored "yes" is normalised to "1" on load.
                chk.IsChecked = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxLeseBestaetigung_Loaded")
        End Try
    End Sub

    Private Sub cbxLeseBestaetigung_Checked(sender As Object, e As RoutedEventArgs) Handles cbxLeseBestaetigung.Checked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("ComCenterLesebestätigungJN", "1")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxLeseBestaetigung_Checked")
        End Try
    End Sub

    Private Sub cbxLeseBestaetigung_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbxLeseBestaetigung.Unchecked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("ComCenterLesebestätigungJN", "0")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxLeseBestaetigung_Unchecked")
        End Try
    End Sub

    Private Sub cbxBallonInfo_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxBallonInfo.Loaded
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            ' Same rule as the read-receipt box: only "0" leaves it unchecked.
            Dim strVal As String = altatecClass.getREG("NeueEmailsAbfragenJN", "0")
            If strVal = "0" Then
                chk.IsChecked = False
            Else
                chk.IsChecked = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxBallonInfo_Loaded")
        End Try
    End Sub

    Private Sub cbxBallonInfo_Checked(sender As Object, e As RoutedEventArgs) Handles cbxBallonInfo.Checked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("NeueEmailsAbfragenJN", "1")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxBallonInfo_Checked")
        End Try
    End Sub

    Private Sub cbxBallonInfo_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbxBallonInfo.Unchecked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("NeueEmailsAbfragenJN", "0")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxBallonInfo_Unchecked")
        End Try
    End Sub

    Private Sub cbxTonAusgabe_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxTonAusgabe.Loaded
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            ' Same rule: only "0" leaves it unchecked.
            Dim strVal As String = altatecClass.getREG("NeueEmailsAbfragenSoundJN", "0")
            If strVal = "0" Then
                chk.IsChecked = False
            Else
                chk.IsChecked = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxTonAusgabe_Loaded")
        End Try
    End Sub

    Private Sub cbxTonAusgabe_Checked(sender As Object, e As RoutedEventArgs) Handles cbxTonAusgabe.Checked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("NeueEmailsAbfragenSoundJN", "1")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxTonAusgabe_Checked")
        End Try
    End Sub

    Private Sub cbxTonAusgabe_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbxTonAusgabe.Unchecked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("NeueEmailsAbfragenSoundJN", "0")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxTonAusgabe_Unchecked")
        End Try
    End Sub

    Private Sub cbxSpellCheck_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxSpellCheck.Loaded
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            ' Same rule: only "0" leaves it unchecked.
            Dim strVal As String = altatecClass.getREG("ComCenter_RSPruefungBeimVersenden_JN", "0")
            If strVal = "0" Then
                chk.IsChecked = False
            Else
                chk.IsChecked = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSpellCheck_Loaded")
        End Try
    End Sub

    Private Sub cbxSendInKorrSave_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxSendInKorrSave.Loaded
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            ' Unlike the other checkboxes this defaults to "1", so an absent key shows the box
            ' checked, and the Checked handler then stores "1" on first load.
            Dim strVal As String = altatecClass.getREG("BeimSendenInKorrSpeichernJN", "1")
            If strVal = "0" Then
                chk.IsChecked = False
            Else
                chk.IsChecked = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSendInKorrSave_Loaded")
        End Try
    End Sub

    Private Sub cbxSpellCheck_Checked(sender As Object, e As RoutedEventArgs) Handles cbxSpellCheck.Checked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("ComCenter_RSPruefungBeimVersenden_JN", "1")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSpellCheck_Checked")
        End Try
    End Sub

    Private Sub cbxSpellCheck_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbxSpellCheck.Unchecked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("ComCenter_RSPruefungBeimVersenden_JN", "0")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSpellCheck_Unchecked")
        End Try
    End Sub

    Private Sub cbxSendInKorrSave_Checked(sender As Object, e As RoutedEventArgs) Handles cbxSendInKorrSave.Checked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("BeimSendenInKorrSpeichernJN", "1")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSendInKorrSave_Checked")
        End Try
    End Sub

    Private Sub cbxSendInKorrSave_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbxSendInKorrSave.Unchecked
        Try
            Dim chk As CheckBox = DirectCast(sender, CheckBox)
            altatecClass.WriteReg("BeimSendenInKorrSpeichernJN", "0")
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cbxSendInKorrSave_Unchecked")
        End Try
    End Sub

    Public Sub Save_vCard()
        Try
            ' Failures are only logged, so the caller cannot tell whether the card was saved.
            vCard.Save_vCard()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Save_vCard")
        End Try
    End Sub

    Public Sub Load_Favorites()
        Try
            Dim anhaenge As New List(Of FavoritenAnhangdatei)
            ' Always exactly ten slots, indexed 1 to 10, matching the key suffixes FavAnhangBesch1
            ' to FavAnhangDatei10; an absent key takes the blank default, so every slot still
            ' appears as a row.
            For i As Integer = 1 To 10
                anhaenge.Add(New FavoritenAnhangdatei() With {.Index = i, .Beschreibung = altatecClass.getREG("FavAnhangBesch" & i, ""), .Datei = altatecClass.getREG("FavAnhangDatei" & i, "")})
            Next
            ' Replacing the list through the property raises PropertyChanged before the grid is
            ' given the same instance.
            Me.FavoritenAnhaenge = anhaenge
            ' The grid edits these same item objects, so changes typed into the grid are what
            ' Save_FavoriteAttachments later reads and writes.
            Me.gridViewFavoriten.ItemsSource = Me.FavoritenAnhaenge
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Load_Favorites")
        End Try
    End Sub

    Private Sub btnFavoritenTabelleDateiauswahl_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The button sits inside a grid row, so its DataContext is that row's
            ' FavoritenAnhangdatei item.
            Dim anhang As FavoritenAnhangdatei = DirectCast(DirectCast(sender, Button).DataContext, FavoritenAnhangdatei)

            Dim dlg As New OpenFileDialog
            dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            dlg.ShowDialog()

            ' Cancelling leaves FileName empty, so the existing path is kept rather than cleared.
            If Not String.IsNullOrEmpty(dlg.FileName) Then
                ' Changes only the in-memory item; the path is stored only when
                ' Save_FavoriteAttachments runs.
                anhang.Datei = dlg.FileName
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "btnFavoritenTabelleDateiauswahl_Click")
        End Try
    End Sub

    Public Sub Save_FavoriteAttachments()
        Try
            Dim hasInvalidPaths As Boolean = False
            For Each item As FavoritenAnhangdatei In FavoritenAnhaenge
                ' Blank or whitespace-only paths count as unused slots and are not flagged; only a
                ' non-blank path naming a missing file sets the flag, for example "   " passes and
                ' a path to a deleted file is flagged.
                If Not String.IsNullOrEmpty(item.Datei.Trim()) AndAlso Not System.IO.File.Exists(item.Datei.Trim()) Then
                    hasInvalidPaths = True
                End If
            Next

            ' AndAlso means the question is shown only when a missing file was found; answering No
            ' returns before any slot is written, so either all ten slots are stored or none are.
            If hasInvalidPaths = True AndAlso altatecClass.MsgBox2("Eine Datei konnte nicht gefunden werden." & vbNewLine & "(Bitte überprüfen Sie die rot markierten Felder.)" & vbNewLine & vbNewLine & "Möchten Sie die Einstellungen trotzdem sichern?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information) = MessageBoxResult.No Then
                Return
            End If

            For Each item As FavoritenAnhangdatei In FavoritenAnhaenge
                ' Keys are built from item.Index, the same numbering Load_Favorites reads, so each
                ' row maps back to its own slot; values are written untrimmed, exactly as entered.
                altatecClass.WriteReg("FavAnhangBesch" & item.Index, item.Beschreibung)
                altatecClass.WriteReg("FavAnhangDatei" & item.Index, item.Datei)
            Next

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Save_FavoriteAttachments")
        End Try
    End Sub

    Private Sub txtBeschreibung_TextChanged(sender As Object, e As TextChangedEventArgs)
        Try

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "txtBeschreibung_TextChanged")
        End Try
    End Sub
End Class
