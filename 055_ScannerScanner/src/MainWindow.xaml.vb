' Shows the PDFs of a configured scan folder in a window that lives in the system tray. A
' FileSystemWatcher on that folder calls DSneu, which moves to the UI thread, points the view
' model's document at the new file, shows the window and rebuilds the file list through
' Datei_Liste. The list holds the folder's PDFs, newest first, and clicking one opens it in the
' viewer through AusgewaehltePDFoeffnen. A menu built by PopulateMenue is handled in
' lvMenue_SelectionChanged by the entry's Name, to file, mail, copy, print or delete the selected
' file through the brinoFen helper class. The fields izLoaded and izLoaded2 are shared by DSneu,
' the tray click and Datei_Liste, and decide when the newest file is selected automatically.
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Forms


Public Class MainWindow
    ''' <summary>
    ''' Declared WithEvents so that tray_MouseClick can attach to it with Handles; its visibility is
    ''' switched off on every exit path so the icon does not stay in the taskbar.
    ''' </summary>
    Private WithEvents tray As NotifyIcon = New NotifyIcon()      ' Neues Icon in der Taskleiste erzeugen
    ''' <summary>
    ''' Set as the window's DataContext; the file list, menu, viewer document, visibility and focus
    ''' all go through this object rather than through the controls directly.
    ''' </summary>
    Private mainWindowViewModel As MainWindowViewModel = New MainWindowViewModel()
    ''' <summary>
    ''' Holds the list entry last read from lvDateien.SelectedItem; every menu action and
    ''' AusgewaehltePDFoeffnen re-reads it before use, so it never carries a stale choice between
    ''' actions.
    ''' </summary>
    Dim ausgewaehlt As PDFDatei
    ''' <summary>
    ''' Icon shown next to every entry that Datei_Liste builds.
    ''' </summary>
    Dim pdfBild As String = "pack://application:,,,/ScannerScanner;component/Assets/pdf.ico"
    ''' <summary>
    ''' The watched folder path, read once in StartWatch and reused by Datei_Liste and the error
    ''' messages; it is typed Object, so its uses bind late.
    ''' </summary>
    Dim sVERZEICHNIS As Object = ""
    ''' <summary>
    ''' Stays False until the first watcher event or tray click; after that, DSneu takes its second
    ''' branch, which can reset izLoaded2.
    ''' </summary>
    Dim izLoaded As Boolean = False
    ''' <summary>
    ''' Counts how many times Datei_Liste has auto-selected the first file; the selection only
    ''' happens while it is 0 or 1, so two list builds after each reset pick the newest file.
    ''' </summary>
    Dim izLoaded2 As Integer = 0

    Public Sub New()
        InitializeComponent()

        ' Darstellung des NotifyIcon
        Dim ico As System.IO.Stream = System.Windows.Application.GetResourceStream(New Uri("pack://application:,,,/ScannerScanner;component/Assets/scanner.ico")).Stream
        ' The tooltip text shown when hovering over the tray icon.
        tray.Text = "altatec.scanner"
        tray.Icon = New System.Drawing.Icon(ico)
        tray.Visible = True
        ' The DataContext is set before StartWatch, so a watcher event arriving early already
        ' finds the bindings in place.
        Me.DataContext = mainWindowViewModel
        ' Starts watching before the menu exists; PopulateMenue does not depend on the watcher, so
        ' the order only affects which message box appears first.
        StartWatch()
        PopulateMenue()
    End Sub

    Private Sub StartWatch()
        Try
            ' An empty folder setting fails the DirExists check below and leads to the "nicht
            ' finden" message instead of a watcher.
            sVERZEICHNIS = brinoFen.altatecClass.getREG("ScannerScannerScannPfad", "")
            If brinoFen.altatecClass.DirExists(sVERZEICHNIS, False) = True Then
                ' The watcher is kept only in this local variable; the handler attached below and
                ' EnableRaisingEvents are what keep it reporting.
                Dim fsw As New FileSystemWatcher

                fsw.Path = sVERZEICHNIS       ' nur ein Verzeichnis
                fsw.Filter = "*.PDF"  ' nur Dateien mit der Endung *.pdf
                fsw.IncludeSubdirectories = False ' =kein Unterverzeichnis miteinbeziehen
                ' The stored setting picks which single watcher event triggers DSneu, defaulting
                ' to Renamed; any value other than the three cases attaches no handler, so new
                ' files then go unnoticed.
                Select Case brinoFen.altatecClass.getREG("ScannerScannerReagiertAuf", "Renamed")
                    Case "Created"
                        AddHandler fsw.Created, AddressOf DSneu
                    Case "Changed"
                        AddHandler fsw.Changed, AddressOf DSneu
                    Case "Renamed"
                        AddHandler fsw.Renamed, AddressOf DSneu
                End Select

                ' Nothing is raised before this is set, so all of Path, Filter and the handler are
                ' in place by the time events start.
                fsw.EnableRaisingEvents = True
            Else
                ' A missing folder is only reported; the window still opens, with no watcher
                ' running.
                brinoFen.altatecClass.MsgBox2("Konnte Verzeichnis '" & sVERZEICHNIS & "' nicht finden. Bitte Stellen Sie den Pfad in den Einstellungen ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            End If
        Catch ex As Exception
            ' Any failure while setting up the watcher leaves the tool without one, and a message
            ' is shown.
            Dim msg As String = ex.Message
            brinoFen.altatecClass.MsgBox2("Das Verzeichnis '" & sVERZEICHNIS & "' konnte nicht überwacht werden: " & msg, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, System.Windows.MessageBoxOptions.None)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the action menu. The Name values are the keys lvMenue_SelectionChanged switches on.
    ''' </summary>
    Private Sub PopulateMenue()
        ' Built fresh on each call and then handed to the view model whole.
        Dim lbSource2 As New ObservableCollection(Of Menue)
        Dim bild As String = ""


        ' Each entry's Bild is a pack URI into the assembly's Assets folder; Beschreibung and
        ' Beschreibung2 are the two description lines shown under the Name.
        bild = "pack://application:,,,/ScannerScanner;component/Assets/emismann4.ico"
        lbSource2.Add(New Menue With {.Name = "Zur Adresse (Korrespondenz)", .Beschreibung = "aktuelles Dokument in die Kunden-", .Beschreibung2 = "korrespondenz von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/emismann4.ico"
        lbSource2.Add(New Menue With {.Name = "Zur Adresse", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/angebot.ico"
        lbSource2.Add(New Menue With {.Name = "Zum Angebot", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/auftrag.ico"
        lbSource2.Add(New Menue With {.Name = "Zum Auftrag", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/bestellung.ico"
        lbSource2.Add(New Menue With {.Name = "Zur Bestellung", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/artikelstamm2.ico"
        lbSource2.Add(New Menue With {.Name = "Zum Artikel", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/projekt_verzeichnis.ico"
        lbSource2.Add(New Menue With {.Name = "Zum Projekt", .Beschreibung = "aktuelles Dokument in die Dokumenten-", .Beschreibung2 = "verwaltung von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/info_db.ico"
        lbSource2.Add(New Menue With {.Name = "Zur Infodatenbank", .Beschreibung = "aktuelles Dokument in die Infodatenbank", .Beschreibung2 = "von altatec kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/email.ico"
        lbSource2.Add(New Menue With {.Name = "E-Mail", .Beschreibung = "aktuelles Dokument via E-Mail versenden...", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/drucker.ico"
        lbSource2.Add(New Menue With {.Name = "Drucken", .Beschreibung = "aktuelles Dokument drucken...", .Bild = bild})
        ' The Datev entry is only added when the configured Datev folder exists at startup, so the
        ' "Datev Online" case in lvMenue_SelectionChanged can only be reached in that situation.
        If brinoFen.altatecClass.DirExists(brinoFen.altatecClass.getREG("ScannerScannerDatevOnlinePfad", ""), False) Then
            bild = "pack://application:,,,/ScannerScanner;component/Assets/Datev.ico"
            lbSource2.Add(New Menue With {.Name = "Datev Online", .Beschreibung = "aktuelles Dokument im Datev-Online", .Beschreibung2 = "Verzeichnis ablegen.", .Bild = bild})
        End If
        bild = "pack://application:,,,/ScannerScanner;component/Assets/kopieren2.ico"
        lbSource2.Add(New Menue With {.Name = "Speichern unter", .Beschreibung = "aktuelles Dokument in einem anderen", .Beschreibung2 = "Verzeichnis speichern/kopieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/löschen.ico"
        lbSource2.Add(New Menue With {.Name = "Löschen", .Beschreibung = "aktuelles Dokument löschen...", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/hilfe.ico"
        lbSource2.Add(New Menue With {.Name = "Hilfe", .Beschreibung = "Öffnet die Hilfe zum altatec.scanner-Modul.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/konfig.ico"
        lbSource2.Add(New Menue With {.Name = "Einstellungen", .Beschreibung = "Öffnet die Einstellungen", .Beschreibung2 = "vom altatec.scanner-Modul.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/mini.ico"
        lbSource2.Add(New Menue With {.Name = "Minimieren", .Beschreibung = "altatec.scanner-Modul minimieren.", .Bild = bild})
        bild = "pack://application:,,,/ScannerScanner;component/Assets/tuer.ico"
        lbSource2.Add(New Menue With {.Name = "Beenden", .Beschreibung = "altatec.scanner-Modul beenden.", .Bild = bild})
        ' The list is cleared to Nothing first and then given the new collection, the same pattern
        ' Datei_Liste uses for lbSource.
        mainWindowViewModel.lbSource2 = Nothing
        mainWindowViewModel.lbSource2 = lbSource2

    End Sub

    ''' <summary>
    ''' Watcher handler for new PDFs; it is also the point where the hidden window comes back when a
    ''' scan arrives.
    ''' </summary>
    Public Sub DSneu(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' FileSystemWatcher raises its events on a worker thread; the handler calls itself again
        ' on the UI thread through the Dispatcher and waits for that call, since it changes bound
        ' properties.
        If Not Dispatcher.CheckAccess() Then
            Dispatcher.Invoke(New Action(Sub() DSneu(source, e)))
            Return
        End If
        ' Runs on the UI thread after the dispatch, so the window stalls for 200 ms before the new
        ' file is opened.
        System.Threading.Thread.Sleep(200)
        ' All three branches point the viewer at the new file in the same way; the only difference
        ' is that the branch for an already loaded but hidden window resets izLoaded2 to 0.
        If izLoaded = False Then
            mainWindowViewModel.DocumentUri = New Uri(e.FullPath)
            mainWindowViewModel.Dateiname = e.Name
            Debug.Print("1 " & e.FullPath)

        Else
            If mainWindowViewModel.IsVisible = False Then
                mainWindowViewModel.DocumentUri = New Uri(e.FullPath)
                mainWindowViewModel.Dateiname = e.Name
                Debug.Print("2 " & e.FullPath)
                ' With the counter back at 0, the Datei_Liste call at the end of this method
                ' selects the newest file again, and so does the next list build.
                izLoaded2 = 0
            Else
                mainWindowViewModel.DocumentUri = New Uri(e.FullPath)
                mainWindowViewModel.Dateiname = e.Name
                Debug.Print("3 " & e.FullPath)
            End If
        End If
        ' From here on, later events take the second branch.
        izLoaded = True
        ' Setting the visibility and focus makes the window come to the front for the new scan;
        ' each pair is set twice in a row.
        mainWindowViewModel.IsVisible = True
        mainWindowViewModel.IsFocused = True
        mainWindowViewModel.IsVisible = True
        mainWindowViewModel.IsFocused = True
        ' Rebuilds the list after the viewer was pointed at the file, so the list includes the
        ' file that triggered the event.
        Datei_Liste()
    End Sub

    ''' <summary>
    ''' Rebuilds the file list from sVERZEICHNIS; an empty or missing folder makes DirectoryInfo or
    ''' GetFiles throw, which the tray click catches and reports, while DSneu does not catch it.
    ''' </summary>
    Public Sub Datei_Liste()
        Dim lbSource As New ObservableCollection(Of PDFDatei)
        Dim directory As New DirectoryInfo(sVERZEICHNIS)
        Dim allFiles() As FileInfo = directory.GetFiles("*.pdf")
        ' Newest first by creation time, so FirstOrDefault below is the most recently created PDF.
        Dim files() As FileInfo = allFiles.OrderByDescending(Function(t) t.CreationTime).ToArray()
        For Each f As FileInfo In files
            ' Datum uses the German "g" pattern, short date plus short time; Groesse comes from a
            ' floating-point division, so a file of 1536 bytes gives 1.5 KB before any conversion
            ' to the property's type.
            lbSource.Add(New PDFDatei With {
                .Dateiname = f.Name,
                .Datum = f.CreationTime.ToString("g", System.Globalization.CultureInfo.CreateSpecificCulture("de-DE")),
                .Groesse = f.Length / 1024,
                .Dateipfad = f.FullName,
                .Bild = pdfBild
                         })
        Next
        mainWindowViewModel.lbSource = Nothing
        ' Replacing the collection drops the previous selection, which is why the first entry is
        ' selected again below when the counter allows it.
        mainWindowViewModel.lbSource = lbSource     'Liste füllen

        ' zum ersten mal geladen oder durch Watcher
        If izLoaded2 = 0 Or izLoaded2 = 1 Then
            'erste Datei der Liste wird gewählt
            mainWindowViewModel.SelectedValueListBox = mainWindowViewModel.lbSource.FirstOrDefault
            ' Trace: at startup the counter is 0, so the first build selects and sets 1, the
            ' second selects and sets 2, and later builds keep the user's selection empty until
            ' DSneu resets the counter.
            izLoaded2 += 1
        End If

    End Sub


    Private _lastSelection As Object

    Private Sub lvMenue_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles lvMenue.SelectionChanged
        Try
            ' sender is read late-bound; when the clear at the end raises this event again,
            ' SelectedItem is Nothing, m.Name throws, and the outer Catch swallows it without
            ' running any action.
            Dim m As Menue = sender.SelectedItem
            ' The case strings must match the Name values given in PopulateMenue exactly,
            ' including umlauts and spacing, or the click does nothing.
            Select Case m.Name
                Case "Einstellungen"
                    Try
                        ' Modal, so settings are changed while the rest of this window waits; a
                        ' changed scan folder does not restart the watcher made in StartWatch.
                        Dim meinfrmEinstellungen As New Einstellungen
                        meinfrmEinstellungen.ShowDialog()
                    Catch
                    End Try

                Case "Hilfe"
                    Try
                        ' Every action that calls into altatecClass first initializes it when
                        ' gWAVPfad is still empty.
                        If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)

                        ' Errors from opening the help are swallowed by the empty Catch, so a
                        ' failure shows nothing.
                        brinoFen.altatecClass.HilfeOeffnenWIKI("Altatec.scanner", "", False)
                    Catch
                    End Try

                Case "Zur Adresse (Korrespondenz)"
                    Try
                        If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            ' Builds the default subject from the file name. For
                            ' "X:\Scan\Brief.2.pdf", InStrRev gives the 1-based position of the
                            ' last backslash, and used as a 0-based start index it yields
                            ' "Brief.2.pdf"; splitting on the dot then keeps "Brief".
                            Dim name As String = ausgewaehlt.Dateipfad
                            Dim art As String

                            If name.Contains("\") Then
                                name = name.Substring(InStrRev(name, "\"))
                                If name.Contains(".") Then
                                    Dim iNr() As String = name.Split("."c)
                                    name = iNr(0)
                                End If
                            End If

                            ' Cancel in InputBox returns an empty string, which ends the action.
                            name = InputBox("Bitte geben Sie ein Betreff!", "Abfrage!", name)
                            ' Exit Try leaves this inner block, and the method continues with
                            ' clearing the menu selection.
                            If name = "" Then Exit Try

                            art = brinoFen.altatecClass.getREG("SUCHE", "")
                            ' Drops the last 13 characters of the SUCHE registry value and appends
                            ' ALTATEC.EXE, so the executable is taken from that shortened path. A
                            ' 40-character value keeps its first 27 characters. A value shorter
                            ' than 13 characters throws, and the empty Catch ends the action
                            ' silently.
                            art = art.Substring(0, art.Length - 13)
                            art = (art & "ALTATEC.EXE")

                            ' The external program is only started when the derived executable
                            ' path exists; otherwise the action ends without a message.
                            If brinoFen.altatecClass.FileExists(art) Then
                                ' The contact chosen in the started program is read back from the
                                ' ReturnASPSuche setting after the call returns; a blank value
                                ' means nothing was chosen and nothing is saved.
                                brinoFen.altatecClass.ShellWait(art, "ASPSuche", ProcessWindowStyle.Normal)
                                Dim asp As String = brinoFen.altatecClass.getREG("ReturnASPSuche", "")
                                If asp.Trim <> "" Then
                                    ' IDASP starts at 999999999 and is passed to getASPName
                                    ' together with the returned value, then on to the save call
                                    ' along with the subject and the file path.
                                    Dim IDASP As Long = 999999999
                                    Dim aspInfo As String = ""
                                    Dim IDNummer As String = brinoFen.altatecClass.getASPName(asp, IDASP, aspInfo)

                                    brinoFen.altatecClass.SaveAdressDokumentInDokument(IDNummer, asp, name, IDASP, "", ausgewaehlt.Dateipfad, "")
                                End If

                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine eingescannte Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If

                    Catch
                    End Try
                ' Unlike the Korrespondenz and E-Mail actions, this one and the similar filing
                ' cases below initialize the helper only after confirming that a file is selected.
                Case "Zur Adresse"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            ' The first argument names the target area, "Adresse" here, and
                            ' "Angebot", "Auftrag", "Bestell", "Artikel" or "Projekt" in the cases
                            ' below; the same file path and a fixed "betreff" string are passed
                            ' each time.
                            brinoFen.altatecClass.SaveDokumentInDokument("Adresse", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine eingescannte Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try

                Case "Zur Infodatenbank"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            ' Uses the separate InfoDB save call instead of
                            ' SaveDokumentInDokument, with no subject argument.
                            brinoFen.altatecClass.SaveDokumentInInfoDB("InfoDB", ausgewaehlt.Dateipfad, Nothing)
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine eingescannte Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try

                Case "Zum Angebot"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            brinoFen.altatecClass.SaveDokumentInDokument("Angebot", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try
                Case "Zum Auftrag"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            brinoFen.altatecClass.SaveDokumentInDokument("Auftrag", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try
                Case "Zur Bestellung"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            brinoFen.altatecClass.SaveDokumentInDokument("Bestell", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try
                Case "Zum Artikel"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            brinoFen.altatecClass.SaveDokumentInDokument("Artikel", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try
                Case "Zum Projekt"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                            brinoFen.altatecClass.SaveDokumentInDokument("Projekt", ausgewaehlt.Dateipfad, Nothing, "betreff")
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try


                Case "E-Mail"
                    Try
                        If brinoFen.altatecClass.gWAVPfad = "" Then brinoFen.altatecClass.InitAltatec(True)
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            Dim art As String
                            ' Derives the same executable path as the Korrespondenz action, by
                            ' cutting 13 characters off the SUCHE value and appending ALTATEC.EXE.
                            art = brinoFen.altatecClass.getREG("SUCHE", "")
                            art = art.Substring(0, art.Length - 13)
                            art = (art & "ALTATEC.EXE")

                            If brinoFen.altatecClass.FileExists(art) Then
                                brinoFen.altatecClass.ShellWait(art, "ASPSuche", ProcessWindowStyle.Normal)
                                Dim asp As String = brinoFen.altatecClass.getREG("ReturnASPSuche", "")
                                If asp.Trim <> "" Then
                                    Dim IDASP As Long = 999999999
                                    Dim aspInfo As String = ""
                                    Dim IDNummer As String = brinoFen.altatecClass.getASPName(asp, IDASP, aspInfo)

                                    ' Asked only after a contact was chosen; a cancelled box gives
                                    ' an empty subject, and the mail call still goes ahead with
                                    ' it.
                                    Dim name As String = InputBox("Bitte geben Sie ein Betreff!", "Abfrage!")
                                    ' The attachment argument is the selected path followed by a
                                    ' "|".
                                    brinoFen.altatecClass.EmailVersenden(IDASP, asp, "", IDNummer, aspInfo, "", "", name, "", "", "", "",
                                                               ausgewaehlt.Dateipfad & "|",
                                                               False, False, False, False, False, False, False, False, False,
                                                               0L, "", "", False, "", "", False, False, False, True)
                                End If
                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine eingescannte Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try


                Case "Datev Online"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            ' The new name is typed with no default; a blank or cancelled entry
                            ' copies nothing.
                            Dim name As String = InputBox("Bitte geben Sie einen neuen Dateiname ein!", "Abfrage!")
                            If name.Trim <> "" Then
                                ' Each of / \ , . : " ? * becomes "_" and ".pdf" is added, so
                                ' "Rechnung 3/24.1" becomes "Rechnung 3_24_1.pdf". The result is
                                ' appended directly to the stored folder value, so that value
                                ' needs its own trailing backslash for the file to end up inside
                                ' the folder.
                                FileCopy(ausgewaehlt.Dateipfad, brinoFen.altatecClass.getREG("ScannerScannerDatevOnlinePfad", "") & name.Replace("/", "_").Replace("\", "_").Replace(",", "_").Replace(".", "_").Replace(":", "_").Replace("""", "_").Replace("?", "_").Replace("*", "_") & ".pdf")
                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch ex As Exception
                        ' Unlike most actions here, copy failures are shown to the user with the
                        ' exception text.
                        brinoFen.altatecClass.MsgBox2("Die Datei konnte nicht abgelegt werden: " & ex.Message, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, System.Windows.MessageBoxOptions.None)
                    End Try
                Case "Speichern unter"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            Dim sfd As New SaveFileDialog
                            sfd.Filter = "PDF-Dokument|*.pdf"
                            sfd.Title = "PDF-Dokument speichern..."
                            ' The dialog's result is not checked; a cancel leaves FileName empty,
                            ' and the check below then skips the copy.
                            sfd.ShowDialog()
                            If sfd.FileName <> "" Then
                                FileCopy(ausgewaehlt.Dateipfad, sfd.FileName)
                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch ex As Exception
                        brinoFen.altatecClass.MsgBox2("Die Datei konnte nicht gespeichert werden: " & ex.Message, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, System.Windows.MessageBoxOptions.None)
                    End Try
                Case "Löschen"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            If brinoFen.altatecClass.MsgBox2("Wollen Sie die markierte Datei wirklich löschen?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Question, System.Windows.MessageBoxOptions.None) = MessageBoxResult.Yes Then
                                ' Deletes the file on disk without moving it elsewhere, then
                                ' rebuilds the list; since izLoaded2 is usually past 1 by then, no
                                ' file is selected afterwards.
                                Kill(ausgewaehlt.Dateipfad)
                                Datei_Liste()
                            End If
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try
                Case "Drucken"
                    Try
                        ausgewaehlt = lvDateien.SelectedItem
                        If Not ausgewaehlt Is Nothing Then
                            ' Prints whatever document the viewer currently shows; the list
                            ' selection is only checked for being non-null.
                            pdfViewer.Print()
                        Else
                            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine Datei aus.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
                        End If
                    Catch
                    End Try

                Case "Minimieren"
                    Try
                        ' Only hides the window through the view model; the watcher keeps running,
                        ' and a new scan or a tray click brings the window back.
                        mainWindowViewModel.IsVisible = False
                    Catch
                    End Try
                Case "Beenden"
                    Try
                        If brinoFen.altatecClass.MsgBox2("Wollen Sie das Programm wirklich beenden?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None) = MessageBoxResult.Yes Then
                            ' The icon is hidden before closing, so no orphan icon stays in the
                            ' notification area.
                            tray.Visible = False
                            Me.Close()
                        End If

                    Catch
                    End Try


            End Select
        Catch
        End Try
        ' Runs after every case, including ones that failed, so the menu never keeps a highlighted
        ' entry.
        lvMenue.SelectedItem = Nothing
    End Sub

    'überfallende Prozedur zum Vergrößern des Fensters. 
    Private Sub MainWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' Blocks the UI thread for 250 ms before maximizing, after MainWindow_Initialized has set
        ' the window to minimized.
        System.Threading.Thread.Sleep(250)
        Me.WindowState = System.Windows.WindowState.Maximized

    End Sub

    Private Sub tray_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tray.MouseClick
        ' A right click asks before exiting, the same as the Beenden menu entry; any other button
        ' brings the window up and reloads the list.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If brinoFen.altatecClass.MsgBox2("Wollen Sie das Programm wirklich beenden?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None) = MessageBoxResult.Yes Then
                tray.Visible = False
                Me.Close()
            End If
        Else
            System.Threading.Thread.Sleep(200)
            mainWindowViewModel.IsVisible = True
            mainWindowViewModel.IsFocused = True
            ' Marks the window as loaded, so the next watcher event takes DSneu's second branch.
            izLoaded = True
            Try
                ' This is the only caller that catches a failing folder read and explains it; the
                ' message points the user to the settings.
                Datei_Liste()
            Catch ex As Exception
                brinoFen.altatecClass.MsgBox2("Konnte Verzeichnis '" & sVERZEICHNIS & "' nicht lesen. Bitte Stellen Sie den Pfad in den Einstellungen ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            End Try
            ' Reopens whatever entry is still selected after the rebuild, which after the first
            ' two builds is usually nothing, so the viewer keeps its previous document.
            AusgewaehltePDFoeffnen()
        End If
    End Sub

    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles MyBase.Initialized
        ' Starts minimized; the Loaded handler maximizes the window right after, and DSneu and the
        ' tray click control visibility through the view model.
        Me.WindowState = System.Windows.WindowState.Minimized
    End Sub

    Private Sub lvDateien_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles lvDateien.MouseLeftButtonUp
        ' A single left-button release on the file list opens the selected entry, so keyboard
        ' changes to the selection do not open anything.
        AusgewaehltePDFoeffnen()
    End Sub

    ''' <summary>
    ''' Points the viewer at the selected entry; with no selection it does nothing, and a path that
    ''' cannot form a Uri is swallowed silently.
    ''' </summary>
    Private Sub AusgewaehltePDFoeffnen()
        Try
            ausgewaehlt = lvDateien.SelectedItem
            If Not ausgewaehlt Is Nothing Then
                mainWindowViewModel.DocumentUri = New Uri(ausgewaehlt.Dateipfad)
                mainWindowViewModel.Dateiname = ausgewaehlt.Dateiname
                Debug.Print("4 " & ausgewaehlt.Dateipfad)
            End If
        Catch
        End Try
    End Sub

    Private Sub MainWindow_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        ' Also hides the tray icon when the window unloads, covering closes that do not go through
        ' the two confirmation paths.
        tray.Visible = False
    End Sub

End Class
