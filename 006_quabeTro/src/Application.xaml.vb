' Holds a small pair of search-result strings and sets up the WPF application as a whole. The
' Application constructor first checks the start key and quits early if it fails. Otherwise it
' shows a tray icon and starts an AdminCloseWatcher whose exit request shuts the application down
' on its dispatcher. The shared SNIL_Menu builds the menu entry list as one comma-separated string
' of quoted names, which depends on settings and global flags.
Imports brinoFen
Imports brinoFen.Common

Public Class SucheListing

    Private _SucheErgebnis As String
    Private _SucheIMG As String

    Public Property SucheErgebnis() As String
        Get
            Return _SucheErgebnis
        End Get
        Set(value As String)
            _SucheErgebnis = value
        End Set
    End Property

    Public Property SucheIMG() As String
        Get
            Return _SucheIMG
        End Get
        Set(value As String)
            _SucheIMG = value
        End Set
    End Property

End Class

Public Partial Class Application

    ''' <summary>
    ''' This is a Windows Forms tray icon used from WPF, so it needs an Icon built from a stream
    ''' rather than a WPF image source.
    ''' </summary>
    Private nIcon As New System.Windows.Forms.NotifyIcon

    Public Property AdminClose As AdminCloseWatcher

    Public Sub New()
        ' When the key check fails, Shutdown is requested and Exit Sub skips the window, icon and
        ' watcher setup.
        If Not altatecClass.CheckSartKeyOK(Command(), True) Then
            Shutdown()
            Exit Sub
        End If
        GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

        ' The icon is read as a pack resource from the brinoFen assembly.
        Dim iStream As System.IO.Stream = System.Windows.Application.GetResourceStream(New Uri("pack://application:,,,/brinoFen;component/Resources/altatec.net.transparent.ico")).Stream
        nIcon.Icon = New System.Drawing.Icon(iStream)
        nIcon.Text = "altatec - Auswahlmenü"
        nIcon.Visible = True

        ' If the watcher cannot be set up, the error goes to the trace and the menu runs without admin
        ' close.
        Try
            _AdminClose = New AdminCloseWatcher
            AddHandler _AdminClose.ExitRequest, AddressOf OnExitRequest
            ' The handler is attached before CheckFile runs, so any ExitRequest raised during the
            ' check already reaches OnExitRequest.
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try
        
    End Sub

    ''' <summary>
    ''' Invoke runs Shutdown on the application's dispatcher thread, whichever thread raises
    ''' ExitRequest.
    ''' </summary>
    Private Sub OnExitRequest()
        Current.Dispatcher.Invoke(Sub()
                                      Application.Current.Shutdown()
                                  End Sub)
    End Sub

    Public Shared Function SNIL_Menu() As String

        ' Every appended name is wrapped in single quotes and ends with a comma, and the trailing
        ' comma is cut off at the end.
        Dim sNeueMenu As String = ""

        sNeueMenu += "'Warenkorb',"
        sNeueMenu += "'Katalogverwaltung',"
        sNeueMenu += "'PDA Abgleich',"
        ' The scan-order entry is added only when the CipherLAB setting evaluates to false.
        If Not (IIf(brinoFen.altatecClass.getSVariable("CipherLABAktivieren", "CipherLAB-Scanner in altatec aktivieren!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, True, "", False), True, False)) Then
            sNeueMenu += "'Bestellung einscannen',"
        End If
        If IIf(brinoFen.altatecClass.getSVariable("menue_report_viewer_jn", "Wenn Ja wird das Programm 'Report Viewer' im altatec - Auswahlmenü aktiviert!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, False, "", False), False, True) Then
            sNeueMenu += "'Report Viewer',"
        End If
        If IIf(brinoFen.altatecClass.getSVariable("menue_handy_abgleich_jn", "Wenn Ja wird das Programm 'Handy Abgleich' im altatec - Auswahlmenü aktiviert!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, False, "", False), False, True) Then
            sNeueMenu += "'Handy Abgleich',"
        End If
        If IIf(brinoFen.altatecClass.getSVariable("menue_notiz_global_jn", "Wenn Ja wird das Programm 'Notiz Global' im altatec - Auswahlmenü aktiviert!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, False, "", False), False, True) Then
            sNeueMenu += "'Notiz Global',"
        End If
        If IIf(brinoFen.altatecClass.getSVariable("menue_notiz_privat_jn", "Wenn Ja wird das Programm 'Notiz Privat' im altatec - Auswahlmenü aktiviert!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, False, "", False), False, True) Then
            sNeueMenu += "'Notiz Privat',"
        End If
        If IIf(brinoFen.altatecClass.getSVariable("menue_internet_navigator_jn", "Wenn Ja wird das Programm 'Internet Navigator' im altatec - Auswahlmenü aktiviert!", "false", brinoFen.altatecClass.e_altatec_return_type.e_boolean, False, False, "", False), False, True) Then
            sNeueMenu += "'Internet Navigator',"
        End If
        sNeueMenu += "'Wetter',"
        sNeueMenu += "'Konfig. Assistent',"
        sNeueMenu += "'Artikelkalkulation',"

        ' The "APPA" customisation leaves out the pallet calculation and time overview entries.
        If altatecClass.gAnpassungsnummer <> "APPA" Then
            sNeueMenu += "'Palettenkalkulation',"
            sNeueMenu += "'Zeitübersicht',"
        End If

        sNeueMenu += "'Monteur Terminal',"

        ' "Lieferschein Filiale" is added unless gAuftragViewJN is True.
        If altatecClass.gAuftragViewJN <> True Then
            sNeueMenu += "'Lieferschein Filiale',"
        End If

        sNeueMenu = Trim(sNeueMenu)
        ' The string is never empty here because several entries are added unconditionally. So
        ' Left drops only the final comma, turning "'Wetter','Monteur Terminal'," into
        ' "'Wetter','Monteur Terminal'".
        sNeueMenu = Left(sNeueMenu, Len(sNeueMenu) - 1)

        Return sNeueMenu

    End Function

End Class
