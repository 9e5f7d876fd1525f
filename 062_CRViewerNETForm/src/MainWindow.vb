' Shows one report in a Crystal Reports viewer form. The form's window bounds, zoom factor and
' tooltip language come from stored settings read through brinoFen.altatecClass. Load restores
' those settings. The report itself is built later, on the first Invalidated event, which Shown
' forces by calling Invalidate, and the flag mSchonGeladenJN keeps that work to a single run. That
' run loads data, opens the database connection and passes the command-line arguments to
' CR_Drucken, which returns the ReportDocument. The layout buttons write or clear the stored
' bounds, ViewZoom stores each new zoom factor, and the info button lists the arguments and print
' settings.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Public Class MainWindow
    ''' <summary>
    ''' Set when the first Invalidated handling begins, so any later invalidation skips the report
    ''' building.
    ''' </summary>
    Private mSchonGeladenJN As Boolean = False

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim [sTop] As String = ""
        Dim sHeight As String = ""
        Dim sWidth As String = ""
        Dim sLeft As String = ""

        ' If CInt cannot convert a stored value, it throws into the outer Catch. That skips the
        ' remaining bounds and the zoom setup, and the form keeps whatever bounds it already had.
        Try
            [sTop] = brinoFen.altatecClass.getREG("CRViewerForm_Top", "")
            sWidth = brinoFen.altatecClass.getREG("CRViewerForm_Width", "")
            sHeight = brinoFen.altatecClass.getREG("CRViewerForm_Height", "")
            sLeft = brinoFen.altatecClass.getREG("CRViewerForm_Left", "")

            ' An empty string means no stored value. Each stored value also forces WindowState to
            ' Normal, so the form opens at the restored bounds rather than in another window
            ' state. For example, a stored Top of 120 alone moves the form to y=120 and leaves
            ' width, height and left as they were.
            If [sTop] <> "" Then
                Me.Top = CInt([sTop])
                Me.WindowState = FormWindowState.Normal
            End If

            If sWidth <> "" Then
                Me.Width = CInt(sWidth)
                Me.WindowState = FormWindowState.Normal
            End If

            If sHeight <> "" Then
                Me.Height = CInt(sHeight)
                Me.WindowState = FormWindowState.Normal
            End If

            If sLeft <> "" Then
                Me.Left = CInt(sLeft)
                Me.WindowState = FormWindowState.Normal
            End If

            Try
                ' Falls back to 150 percent when CrystalReportViewer1_ViewZoom has stored no zoom.
                ' A non-numeric stored value lands in the inner Catch, which also skips the tool
                ' panel setting on the next line but keeps the window bounds already applied.
                CrystalReportViewer1.Zoom(CInt(brinoFen.altatecClass.getREG("ReportViewerZoom", "150")))
                CrystalReportViewer1.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
            Catch ex As System.Exception

            End Try

        Catch ex As System.Exception
        End Try

        Try
            ' Only DE or an empty language setting selects German tooltips. Any other code, such
            ' as EN or FR, selects English tooltips and also relabels the two fit buttons, whose
            ' captions the German branch leaves untouched.
            Select Case brinoFen.altatecClass.getREG("ALTATECSprache", "DE").ToUpper
                Case "DE", ""
                    ToolTip1.SetToolTip(BtnLayoutDel, "Fensterposition zurücksetzen")
                    ToolTip1.SetToolTip(BtnLayoutSave, "Fensterposition speichern")
                    ToolTip1.SetToolTip(BtnInfo, "Informationen zum Beleg")
                    ToolTip1.SetToolTip(BtnBreite, "Beleg in ganzer Breite anzeigen")
                    ToolTip1.SetToolTip(BtnHoehe, "Beleg in ganzer Höhe anzeigen")
                    ToolTip1.SetToolTip(Btn200, "Beleg in 200% anzeigen")
                    ToolTip1.SetToolTip(Btn150, "Beleg in 150% anzeigen")
                    ToolTip1.SetToolTip(Btn100, "Beleg in 100% anzeigen")
                Case Else
                    ToolTip1.SetToolTip(BtnLayoutDel, "Reset Window Position")
                    ToolTip1.SetToolTip(BtnLayoutSave, "Save window position")
                    ToolTip1.SetToolTip(BtnInfo, "Information Document")
                    ToolTip1.SetToolTip(BtnBreite, "View document in full width")
                    ToolTip1.SetToolTip(BtnHoehe, "View document in full height")
                    ToolTip1.SetToolTip(Btn200, "View document in 200%")
                    ToolTip1.SetToolTip(Btn150, "View document in 150%")
                    ToolTip1.SetToolTip(Btn100, "View document in 100%")
                    BtnBreite.Text = "Full width"
                    BtnHoehe.Text = "Full height"
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the current bounds under the same four keys that MainWindow_Load reads back at the
    ''' next start. Failures are ignored.
    ''' </summary>
    Private Sub BtnLayoutSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLayoutSave.Click
        Try
            brinoFen.altatecClass.WriteReg("CRViewerForm_Top", Me.Top)
            brinoFen.altatecClass.WriteReg("CRViewerForm_Width", Me.Width)
            brinoFen.altatecClass.WriteReg("CRViewerForm_Height", Me.Height)
            brinoFen.altatecClass.WriteReg("CRViewerForm_Left", Me.Left)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes empty strings, which MainWindow_Load treats as no stored value, so the next start
    ''' keeps the form's default bounds. The open window is not moved.
    ''' </summary>
    Private Sub BtnLayoutDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLayoutDel.Click
        Try
            brinoFen.altatecClass.WriteReg("CRViewerForm_Top", "")
            brinoFen.altatecClass.WriteReg("CRViewerForm_Width", "")
            brinoFen.altatecClass.WriteReg("CRViewerForm_Height", "")
            brinoFen.altatecClass.WriteReg("CRViewerForm_Left", "")
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report once, in this order: data load, database connection, report creation. Each
    ''' step runs only after the earlier ones succeeded. A failure in either of the first two is
    ''' logged and closes the form.
    ''' </summary>
    Private Sub MainWindow_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        If Not mSchonGeladenJN Then
            ' Defaults handed to CR_Drucken. After the call, they decide the export formats, the
            ' print button and whether the viewer is shown at all.
            Dim intExportFormats As Integer = 0
            Dim bolPrintButton As Boolean = True
            Dim bolFormShow As Boolean = True
            Dim edit As Boolean
            ' Set before any work, so a failure or a repeated invalidation never starts a second
            ' attempt.
            mSchonGeladenJN = True

            Try
                brinoFen.altatecClass.DatenLaden()
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "MainWindow_Initialized-1", "")
                ' Close does not leave this handler, so it is left explicitly after a failed data
                ' load.
                Me.Close()
                Exit Sub
            End Try

            Try
                brinoFen.altatecClass.getDBConn()
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "MainWindow_Initialized-1", "")
                Me.Close()
                Exit Sub
            End Try

            Try
                Dim strArgs As String() = Environment.GetCommandLineArgs.ToArray
                ' All command-line arguments go to CR_Drucken, including the executable path at
                ' index 0.
                Dim ldoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = brinoFen.Crystal_Report.CR_Drucken(strArgs, intExportFormats, bolPrintButton, bolFormShow, False)
                If bolFormShow Then
                    CrystalReportViewer1.DisplayStatusBar = True
                    CrystalReportViewer1.DisplayToolbar = True
                    CrystalReportViewer1.ShowLogo = False
                    CrystalReportViewer1.ShowPrintButton = bolPrintButton
                    CrystalReportViewer1.ShowRefreshButton = False
                    CrystalReportViewer1.ShowGroupTreeButton = False
                    CrystalReportViewer1.ShowParameterPanelButton = False
                    CrystalReportViewer1.ShowGotoPageButton = False
                    ' Zero means no export formats are allowed, so export and copy are both
                    ' hidden. Any other value is assigned to AllowedExportFormats, which takes a
                    ' bit combination of export format flags.
                    If intExportFormats = 0 Then
                        CrystalReportViewer1.ShowExportButton = False
                        CrystalReportViewer1.ShowCopyButton = False
                    Else
                        CrystalReportViewer1.ShowExportButton = True
                        CrystalReportViewer1.ShowCopyButton = True
                        CrystalReportViewer1.AllowedExportFormats = intExportFormats
                    End If

                    ' A missing document is written to the log and closes the form, so the viewer
                    ' settings above never take visible effect.
                    If ldoc Is Nothing Then
                        brinoFen.altatecClass.WriteLog("Nothing", "MainWindow_Initialized-2", "Main", True)
                        Me.Close()
                    Else
                        ' The setting defaults to true, so the PrintOutputController mode is used
                        ' unless the setting is turned off.
                        edit = brinoFen.altatecClass.getSVariable("cr_vorschau_printoutputcontroller_jn", "Wenn 'Ja' wird der PrintOutputController von Crystal-Report verwendet.", "true", 1, False, False, "", False)
                        If edit Then
                            CrystalReportViewer1.PrintMode = CrystalDecisions.Windows.Forms.PrintMode.PrintOutputController
                        Else
                            CrystalReportViewer1.PrintMode = CrystalDecisions.Windows.Forms.PrintMode.ActiveX
                        End If
                        ' ReportSource is assigned last, so the viewer renders with the print mode
                        ' and buttons already configured.
                        CrystalReportViewer1.ReportSource = ldoc
                    End If
                Else
                    ' When bolFormShow ends up False, no viewer is needed and the process ends
                    ' here. End stops execution at once, without running further form events.
                    Application.Exit()
                    Application.ExitThread()
                    End
                End If
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "MainWindow_Initialized-3", "")
                Me.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On platforms that do raise Invalidated on first paint, this extra request finds
    ''' mSchonGeladenJN already set and does nothing.
    ''' </summary>
    Private Sub MainWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Mono raises no Invalidated while the form first shows: ask for one once it is visible.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Every zoom change is stored, whether it comes from the toolbar or from the buttons below, so
    ''' the next MainWindow_Load reopens at that factor.
    ''' </summary>
    Private Sub CrystalReportViewer1_ViewZoom(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.ZoomEventArgs) Handles CrystalReportViewer1.ViewZoom
        Try
            brinoFen.altatecClass.WriteReg("ReportViewerZoom", e.NewZoomFactor)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the full command line to the clipboard first, then builds a message from the
    ''' arguments, the print-related settings and the report engine's file version.
    ''' </summary>
    Private Sub BtnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInfo.Click
        Dim edit As String = ""
        Dim strArgs As String() = Environment.GetCommandLineArgs.ToArray

        Try
            Clipboard.Clear()
            Clipboard.SetText(Environment.CommandLine)
            ' Index 0 is the executable path, so the loop starts at 1. With no arguments, the list
            ' stays empty.
            If strArgs.Count - 1 >= 1 Then
                For intCount As Integer = 1 To strArgs.Count - 1
                    edit &= strArgs(intCount) & ControlChars.CrLf
                Next
            End If

            ' Each setting is read with the same description and default as its other uses. For
            ' example, cr_vorschau_printoutputcontroller_jn defaults to true here, just as in
            ' MainWindow_Invalidated.
            edit &= "cr_vorschau_printoutputcontroller_jn=" & brinoFen.altatecClass.getSVariable("cr_vorschau_printoutputcontroller_jn", "Wenn 'Ja' wird der PrintOutputController von Crystal-Report verwendet.", "true", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_vorschau_in_pdf_jn=" & brinoFen.altatecClass.getSVariable("cr_vorschau_in_pdf_jn", "Wenn 'Ja' wird die Druckvorschau immer als PDF-Dokument angezeigt.", "false", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_vorschau_wpf_jn=" & brinoFen.altatecClass.getSVariable("cr_vorschau_wpf_jn", "Wenn Ja wird bei der Vorschau der WPF-CR-Viewer geladen.", "false", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_raender_auf_0_setzen_jn=" & brinoFen.altatecClass.getSVariable("cr_raender_auf_0_setzen_jn", "Wenn 'Ja' werden alle 4 Ränder auf '0' gesetzt.", "false", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_drucken_ueber_foxitreader_jn=" & brinoFen.altatecClass.getSVariable("cr_drucken_ueber_foxitreader_jn", "Wenn 'Ja' beim Drucken eine TempPDF-Datei erstellt und diese dann über den Foyit-Reader ausgedruckt.", "false", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_drucken_ueber_telerik_pdf_jn=" & brinoFen.altatecClass.getSVariable("cr_drucken_ueber_telerik_pdf_jn", "Wenn 'Ja' beim Drucken eine TempPDF-Datei erstellt und diese dann über den Telerik-PDF ausgedruckt.", "false", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_drucken_printoptions_noprinter_jn=" & brinoFen.altatecClass.getSVariable("cr_drucken_printoptions_noprinter_jn", "Wenn 'Ja' wird beim Drucken die Option 'PrintOptions.NoPrinter = True' gesetzt.", "true", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_drucken_scaling=" & brinoFen.altatecClass.getSVariable("cr_drucken_scaling", "Scaling 0....2, z.B.: 0.8 (Direktdruck und Telerik)", "1", 1, False, False, "", False) & ControlChars.CrLf
            edit &= "cr_drucken_scalemode=" & brinoFen.altatecClass.getSVariable("cr_drucken_Scalemode", "'ScaleMode, FitToPage=2, FitToWidth=1, Normal=0 (Nur Telerik)", "0", 1, False, False, "", False) & ControlChars.CrLf

            For Each assembly As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies
                ' The engine assembly name is exactly 38 characters long, so comparing the first
                ' 38 characters of FullName matches it whatever version and key suffix follow. Its
                ' file version is then read from the loaded file's location.
                If assembly.FullName.Substring(0, 38) = "CrystalDecisions.CrystalReports.Engine" Then
                    Dim versionInfo As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo(assembly.Location)
                    edit &= "Runtime Version=" & versionInfo.FileVersion.ToString() & ControlChars.CrLf
                End If
            Next
            edit &= "Die CommandLine wurde in die Zwischenablage kopiert!"
            MsgBox(edit)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 1 and 2 are the viewer's special zoom factors for page width and whole page, matching the
    ''' tooltips set in MainWindow_Load. The other buttons pass plain percentages.
    ''' </summary>
    Private Sub BtnHoehe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHoehe.Click
        CrystalReportViewer1.Zoom(2)
    End Sub

    Private Sub BtnBreite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBreite.Click
        CrystalReportViewer1.Zoom(1)
    End Sub

    Private Sub Btn200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn200.Click
        CrystalReportViewer1.Zoom(200)
    End Sub

    Private Sub Btn150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn150.Click
        CrystalReportViewer1.Zoom(150)
    End Sub

    Private Sub Btn100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn100.Click
        CrystalReportViewer1.Zoom(100)
    End Sub

    Private Sub MainWindow_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlRemoved

    End Sub

    Private Sub MainWindow_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback

    End Sub

    Private Sub MainWindow_MenuStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MenuStart

    End Sub

    Private Sub MainWindow_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated

    End Sub

    Private Sub MainWindow_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

    End Sub
End Class
