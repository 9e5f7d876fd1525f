''' <summary>
''' The folder MainWindow watches, the watcher event it reacts to and the DATEV folder. They take effect
''' at the next start.
''' </summary>
Public Class Einstellungen

    Private Sub Einstellungen_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        txtScannPfad.Text = brinoFen.altatecClass.getREG("ScannerScannerScannPfad", "")
        cbReagiertAuf.Text = brinoFen.altatecClass.getREG("ScannerScannerReagiertAuf", "Renamed")
        txtDatevOnlinePfad.Text = brinoFen.altatecClass.getREG("ScannerScannerDatevOnlinePfad", "")
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles btnSpeichern.Click
        brinoFen.altatecClass.WriteReg("ScannerScannerScannPfad", txtScannPfad.Text.Trim)
        brinoFen.altatecClass.WriteReg("ScannerScannerReagiertAuf", cbReagiertAuf.Text)
        ' MainWindow appends the file name directly to this folder.
        Dim sDatev As String = txtDatevOnlinePfad.Text.Trim
        If sDatev <> "" AndAlso Not sDatev.EndsWith("\") Then sDatev &= "\"
        brinoFen.altatecClass.WriteReg("ScannerScannerDatevOnlinePfad", sDatev)
        Me.DialogResult = True
    End Sub

End Class
