' Hosts a Crystal Reports WPF viewer window. At startup it loads data, builds a ReportDocument
' through Crystal_Report.CR_Drucken from the process command-line arguments, and then either shows
' the report or closes itself. The export, print and preview flags decide which viewer buttons
' appear. Loaded restores a saved window position, and Closing stores the zoom, both through the
' altatecClass registry helpers. The key ReportViewerZoomWPF and the four CRViewer_ position keys
' are written and read by this window, so writer and reader must use the same names.
Imports System.ComponentModel
Imports System.Windows
Imports CrystalDecisions.CrystalReports.Engine
Imports brinoFen

Partial Public Class MainWindow

    ''' <summary>
    ''' Runs before Loaded. Every failure path here closes the window, so the viewer stays open only
    ''' when preview is on and a report document was obtained.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As Object, e As System.EventArgs) Handles Me.Initialized
        ' Starting values passed to CR_Drucken are export off (0), printing allowed and preview
        ' on. They are read again after the call to decide how the viewer is set up.
        Dim ExportErmoeglichen As Integer = 0
        Dim DruckenErmoeglichen As Boolean = True
        Dim Vorschau As Boolean = True
        Dim crw As ReportDocument

        Try
            ' Data must be loaded before the report is built, so an exception here ends
            ' initialization.
            Call altatecClass.DatenLaden()
        Catch ex As Exception
            Call altatecClass.WriteErrLog(ex, "MainWindow_Initialized-1", "")
            ' Close does not leave this method, so it is left explicitly after a failed data
            ' load.
            Me.Close()
            Exit Sub
        End Try

        Try
            ' The whole argument array is passed on unchanged, including the program path at index
            ' 0.
            crw = Crystal_Report.CR_Drucken(Environment.GetCommandLineArgs.ToArray, ExportErmoeglichen, DruckenErmoeglichen, Vorschau, False)

            ' With preview off there is nothing to display, so the Else branch closes the window.
            If Vorschau = True Then
                '###############################################################################################################################################
                '###############################################################################################################################################
                '###############################################################################################################################################
                'Den CRViewer.NET-Parameter in den WPF-Report laden ...
                Me.ReportViewer1.ShowOpenFileButton = False                         'Ich hab hier die Schaltfläche "Datei öffnen" nicht angezeigt
                Me.ReportViewer1.ShowRefreshButton = False                          'Ich hab hier die Schaltfläche "Aktualisierungsdaten" nicht angezeigt
                ' The print button follows the print flag, while the open and refresh buttons are
                ' always hidden.
                Me.ReportViewer1.ShowPrintButton = DruckenErmoeglichen              'Ich hab hier die Schaltfläche "Drucken" angezeigt, wenn es erlaubt ist
                Me.ReportViewer1.ShowToggleSidePanelButton = True
                ' Opens the side panel on the group tree.
                Me.ReportViewer1.ViewerCore.ToggleSidePanel = (SAPBusinessObjects.WPF.Viewer.Constants.SidePanelKind.GroupTree)

                ' Uses the zoom that MainWindow_Closing stored on the previous run, or 150 when
                ' nothing is stored yet. The returned string is converted implicitly.
                Me.ReportViewer1.ViewerCore.Zoom(altatecClass.getREG("ReportViewerZoomWPF", "150"))
                'Die folgende Zeile ist wichtig, damit das Maximieren des WPF-Viewers beim Klick in der Titelleiste funktioniert
                Me.ReportViewer1.Owner = Window.GetWindow(Me)

                ' A value of 0 hides export and copy. Any other value switches both buttons on and
                ' is also handed to AllowedExportFormats as it stands.
                If ExportErmoeglichen = 0 Then                                      'Ich lasse auch hier die Schaltflächen nur anzeigen, wenn der Export erlaubt ist
                    Me.ReportViewer1.ShowExportButton = False
                    Me.ReportViewer1.ShowCopyButton = False
                Else
                    Me.ReportViewer1.ShowExportButton = True
                    Me.ReportViewer1.ShowCopyButton = True

                    Me.ReportViewer1.ViewerCore.AllowedExportFormats = ExportErmoeglichen 'Ich gebe hier notdürftiger Weise den Export frei, weil es sonst in WPF nicht funktioniert
                End If
                '###############################################################################################################################################
                '###############################################################################################################################################
                '###############################################################################################################################################

                'Falls doch kein Report geladen werden konnte ...
                If crw Is Nothing Then
                    ' Logs the missing report with the literal text Nothing. The Close that
                    ' follows ends the work, because nothing else runs in this branch.
                    Call altatecClass.WriteLog("Nothing", "MainWindow_Initialized-2", "Main", True)
                    Me.Close()
                Else
                    'Ich übergebe den Report an den WPF-Viewer 
                    Me.ReportViewer1.ViewerCore.ReportSource = crw

                End If
            Else
                ' Closing here still lets the Closing handler run, which writes the current zoom
                ' factor.
                Me.Close()
            End If

        Catch ex As Exception
            ' Any exception while building or attaching the report is logged under its own tag,
            ' and the window is closed.
            Call altatecClass.WriteErrLog(ex, "MainWindow_Initialized-3", "")
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Writes empty strings instead of deleting the keys. MainWindow_Loaded treats an empty string
    ''' as no saved value, so the next start keeps the default placement. Errors are swallowed.
    ''' </summary>
    Private Sub BtnFensterPOSLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles BtnFensterPOSLoeschen.Click
        'Fenster-Position löschen
        Try
            Call altatecClass.WriteReg("CRViewer_Top", "")
            Call altatecClass.WriteReg("CRViewer_Width", "")
            Call altatecClass.WriteReg("CRViewer_Height", "")
            Call altatecClass.WriteReg("CRViewer_Left", "")

        Catch ex As Exception
        End Try
    End Sub


    Private Sub BtnFensterPOSSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles BtnFensterPOSSpeichern.Click
        'Fenster-Position speichern
        Try
            ' Saves the current position and size under the same four keys that MainWindow_Loaded
            ' reads back. The numbers are passed to WriteReg.
            Call altatecClass.WriteReg("CRViewer_Top", Me.Top)
            Call altatecClass.WriteReg("CRViewer_Width", Me.Width)
            Call altatecClass.WriteReg("CRViewer_Height", Me.Height)
            Call altatecClass.WriteReg("CRViewer_Left", Me.Left)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs) Handles BtnInfo.Click
        Dim meldung As String = ""
        Dim meins As String() = Environment.GetCommandLineArgs

        Try
            ' The full raw command line goes to the clipboard, while the message box lists the
            ' individual arguments.
            Clipboard.Clear()
            Clipboard.SetText(Environment.CommandLine())

            ' Index 0 holds the program path, so only the arguments from index 1 on are listed,
            ' one per line. For a path plus two arguments, indices 1 and 2 are shown.
            If meins.Count - 1 >= 1 Then
                For i = 1 To meins.Count - 1
                    meldung = meldung & meins(i) & vbCrLf
                Next
            End If

            ' Each line appends name=value for one setting read through getSVariable, passing its
            ' description and a default value, here true.
            meldung = meldung & "cr_vorschau_printoutputcontroller_jn=" & altatecClass.getSVariable("cr_vorschau_printoutputcontroller_jn", "Wenn 'Ja' wird der PrintOutputController von Crystal-Report verwendet.", "true", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_vorschau_in_pdf_jn=" & altatecClass.getSVariable("cr_vorschau_in_pdf_jn", "Wenn 'Ja' wird die Druckvorschau immer als PDF-Dokument angezeigt.", "false", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_vorschau_wpf_jn=" & altatecClass.getSVariable("cr_vorschau_wpf_jn", "Wenn Ja wird bei der Vorschau der WPF-CR-Viewer geladen.", "false", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_raender_auf_0_setzen_jn=" & altatecClass.getSVariable("cr_raender_auf_0_setzen_jn", "Wenn 'Ja' werden alle 4 Ränder auf '0' gesetzt.", "true", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_drucken_ueber_foxitreader_jn=" & altatecClass.getSVariable("cr_drucken_ueber_foxitreader_jn", "Wenn 'Ja' beim Drucken eine TempPDF-Datei erstellt und diese dann über den Foyit-Reader ausgedruckt.", "false", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_drucken_ueber_telerik_pdf_jn=" & altatecClass.getSVariable("cr_drucken_ueber_telerik_pdf_jn", "Wenn 'Ja' beim Drucken eine TempPDF-Datei erstellt und diese dann über den Telerik-PDF ausgedruckt.", "false", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf
            meldung = meldung & "cr_drucken_printoptions_noprinter_jn=" & altatecClass.getSVariable("cr_drucken_printoptions_noprinter_jn", "Wenn 'Ja' wird beim Drucken die Option 'PrintOptions.NoPrinter = True' gesetzt.", "true", altatecClass.e_altatec_return_type.dokument, False, False, "", False) & vbCrLf

            ' Scans the assemblies loaded in the current domain and matches the Crystal Reports
            ' engine by the first 38 characters of its full name. The file version of its DLL is
            ' added to the message.
            For Each assemblies In AppDomain.CurrentDomain.GetAssemblies

                If assemblies.FullName.Substring(0, 38) = "CrystalDecisions.CrystalReports.Engine" Then 'Dies sollte der Runtime-Eintrag vom CrystalReport-Engine sein
                    Dim fi As FileVersionInfo = FileVersionInfo.GetVersionInfo(assemblies.Location)
                    meldung = meldung & "Runtime Version=" & fi.FileVersion.ToString & vbCrLf
                End If
            Next

            ' If any step above throws, the empty catch skips the message box entirely, although
            ' the clipboard may already have been set.
            meldung = meldung & "Die CommandLine wurde in die Zwischenablage kopiert!"
            MsgBox(meldung)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Initialized. Each non-empty stored value is applied on its own and forces the
    ''' normal window state, so a partly saved position still applies the parts that exist.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim stop_top As String = ""
        Dim stop_height As String = ""
        Dim stop_width As String = ""
        Dim stop_left As String = ""
        'Lade Fenster-Position
        Try
            stop_top = altatecClass.getREG("CRViewer_Top", "")
            stop_width = altatecClass.getREG("CRViewer_Width", "")
            stop_height = altatecClass.getREG("CRViewer_Height", "")
            stop_left = altatecClass.getREG("CRViewer_Left", "")
            If stop_top <> "" Then
                ' Stored strings are converted implicitly to numbers. A value that cannot be
                ' converted throws, and the empty catch then skips the remaining values.
                Me.Top = stop_top
                Me.WindowState = WindowState.Normal
            End If
            If stop_width <> "" Then
                Me.Width = stop_width
                Me.WindowState = WindowState.Normal
            End If
            If stop_height <> "" Then
                Me.Height = stop_height
                Me.WindowState = WindowState.Normal
            End If
            If stop_left <> "" Then
                Me.Left = stop_left
                Me.WindowState = WindowState.Normal
            End If
        Catch ex As Exception
        End Try
    End Sub

    '###############################################################################################################################################
    '###############################################################################################################################################
    '###############################################################################################################################################
    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'Schreibe die Zoom-Stufe in die Registry ...
        Try
            ' Saves the current zoom factor so that MainWindow_Initialized applies it on the next
            ' start. Exceptions are swallowed, and the close is not cancelled.
            Call altatecClass.WriteReg("ReportViewerZoomWPF", Me.ReportViewer1.ViewerCore.ZoomFactor)
        Catch ex As Exception
        End Try
    End Sub

    '################################################################################################
    Private Sub BtnBreite_Click(sender As Object, e As RoutedEventArgs) Handles BtnBreite.Click
        'Einpassen der Seitenbreite "-2"
        Try
            ' Fit modes use negative zoom values, while the fixed-size buttons below pass
            ' percentages.
            Me.ReportViewer1.ViewerCore.Zoom(-2)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnHoehe_Click(sender As Object, e As RoutedEventArgs) Handles BtnHoehe.Click
        'Einpassen der ganzen Seite "-1"
        Try
            Me.ReportViewer1.ViewerCore.Zoom(-1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn200_Click(sender As Object, e As RoutedEventArgs) Handles Btn200.Click
        Try
            ' Sets a fixed zoom of 200 percent. Like every zoom button here, it ignores failures.
            Me.ReportViewer1.ViewerCore.Zoom(200)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn150_Click(sender As Object, e As RoutedEventArgs) Handles Btn150.Click
        Try
            ' Sets 150 percent, the same value that is used at startup when no stored zoom exists.
            Me.ReportViewer1.ViewerCore.Zoom(150)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn100_Click(sender As Object, e As RoutedEventArgs) Handles Btn100.Click
        Try
            ' Sets 100 percent, which is the report's actual size.
            Me.ReportViewer1.ViewerCore.Zoom(100)
        Catch ex As Exception
        End Try
    End Sub
    '###############################################################################################################################################
    '###############################################################################################################################################
    '###############################################################################################################################################
End Class
