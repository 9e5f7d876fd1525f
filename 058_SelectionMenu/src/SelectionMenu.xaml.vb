' Builds and runs the tile start menu window. The constructor creates the full set of module
' tiles, then reads the current user's s_menue rows to hide tiles, pick favorites and record tile
' sizes, and then loads the wallpaper and news settings and the live-tile data. Loaded switches to
' the favorites view and applies the recorded sizes; ContentRendered attaches the context menus
' and starts a timer that re-reads unread messages and open resubmissions. A popup search bar,
' opened by typing or by a button, queries several database tables and shows grouped results that
' open a module or an address. Wallpapers rotate through a WallpaperManager whose preview and
' change events fade one image brush into the next, the settings page edits a SettingsManager that
' is saved after each change, and a Win+E hotkey registered on the window handle brings the window
' back.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports brinoFen
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls

Partial Public Class MainWindow
    Inherits Window

#Region "Declarations"
    ''' <summary>
    ''' Set in the constructor to the window being built, so other classes can reach the running
    ''' menu through this shared field; a second MainWindow would overwrite it.
    ''' </summary>
    Public Shared Instance As MainWindow
    ''' <summary>
    ''' Filled in ContentRendered with the tile list's group collection, after the tile list has
    ''' been rendered.
    ''' </summary>
    Public Shared GroupInstance As ObservableCollection(Of Telerik.Windows.Controls.TileGroup)
    ''' <summary>
    ''' View model that holds the module tiles; it is also the window's DataContext, so the XAML
    ''' bindings read from this same object.
    ''' </summary>
    Public TileViewModelObject As TileViewModel
    Public TileCare As TileCare
    ''' <summary>
    ''' Which tile list is showing. It starts as AllApps and switchView flips it, so the switchView
    ''' call in Loaded opens the window on the favorites; PreviewKeyDown uses it to decide whether
    ''' typing filters tiles.
    ''' </summary>
    Public ViewMode As ViewMode
    ''' <summary>
    ''' Menu or Settings page. switchPageView flips it, and switchView first returns to the menu
    ''' when Settings is showing.
    ''' </summary>
    Private PageViewMode As PageViewMode
    ''' <summary>
    ''' Typed text used to filter the favorites view; PreviewKeyDown appends letters and digits and
    ''' drops the last character on Backspace.
    ''' </summary>
    Private filter As String = String.Empty

    Private AllModulesImage As System.Windows.Media.ImageSource

    ''' <summary>
    ''' Rotates the wallpaper images. It is created in loadSettings, so the wallpaper handlers and
    ''' buttons below depend on loadSettings having run in the constructor.
    ''' </summary>
    Private wManager As WallpaperManager

    ''' <summary>
    ''' Holds the menu settings; handlers here change MenuSettings and then call SaveSettings to
    ''' write them.
    ''' </summary>
    Private _SettingsManager As SettingsManager

    ''' <summary>
    ''' Handle the hotkey is registered against in SourceInitialized; Closing unregisters with this
    ''' same handle and id 1.
    ''' </summary>
    Private _WindowHandle As IntPtr

    ''' <summary>
    ''' Win32 call that turns a virtual key plus a keyboard state into text; GetCharFromKey uses it
    ''' so that the active layout and shift state decide the character.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function ToUnicode(ByVal wVirtKey As UInteger, ByVal wScanCode As UInteger, ByVal lpKeyState As Byte(), <Out, MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, ByVal cchBuff As Integer, ByVal wFlags As UInteger) As Integer
    End Function
    ''' <summary>
    ''' Fills a 256-byte array with the state of the virtual keys, which ToUnicode needs to apply
    ''' shift and similar modifiers.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetKeyboardState(ByVal lpKeyState As Byte()) As Boolean
    End Function
    ''' <summary>
    ''' Translates between virtual keys, scan codes and characters, depending on the MapType passed.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function MapVirtualKey(ByVal uCode As UInteger, ByVal uMapType As MapType) As UInteger
    End Function
    ''' <summary>
    ''' Translation modes for MapVirtualKey; GetCharFromKey uses MAPVK_VK_TO_VSC to get the scan
    ''' code that ToUnicode also takes.
    ''' </summary>
    Public Enum MapType As UInteger
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum

    Public Property _ComCenterLiveTile As ComCenterLiveTile
    ''' <summary>
    ''' Favorite tiles whose stored size parses to a non-zero TileType; collected in the constructor
    ''' and applied in Loaded, once the favorites list exists.
    ''' </summary>
    Private tileSizeToChange As Dictionary(Of Tile, Telerik.Windows.Controls.TileType) = New Dictionary(Of Tile, Telerik.Windows.Controls.TileType)

#End Region
    ' The main menu.
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Runs before the first getDataTable call below, which reads the s_menue rows.
        Call brinoFen.altatecClass.InitAltatec(True)
        ' Add any initialization after the InitializeComponent() call.
        Instance = Me

        Me.TileCare = New TileCare
        Me.ViewMode = ViewMode.AllApps
        Me.PageViewMode = PageViewMode.Menu

        ' Created before initAllModuleTiles, which adds the tiles to it, and set as DataContext so
        ' the XAML bindings see the same tiles.
        Me.TileViewModelObject = New TileViewModel()
        Me.DataContext = Me.TileViewModelObject

        ' The tiles must exist before the s_menue rows are read, because each row is matched to a
        ' tile by Name with Tiles.Find.
        initAllModuleTiles()

        ' Add favorite tiles.
        Dim listTiles As New List(Of Integer)

        ' Load tiles according.
        Dim strSql As String = String.Empty
        ' Reads the current user's menu rows ordered by Position; the user name goes through
        ' sqlEscape because it sits inside a quoted literal. The ordering makes the favorite
        ' indexes collected below follow the stored positions.
        Using dt As DataTable = getDataTable("SELECT * FROM `s_menue` WHERE `User`='" & sqlEscape(altatecClass.Username) & "' order by `Position` asc;", strSql, "")
            If dt Is Nothing = False Then
                If dt.Rows.Count > 0 Then
                    ' A row may set a tile's position, hide it, mark it as a favorite and request
                    ' a size; a row whose Menuepunkt matches no tile still reaches the hide check,
                    ' so its name can land in IgnoreTiles.
                    For Each dtRow In dt.Rows
                        ' Get tile information.
                        Dim tileTitle As String = [dtRow].Item("Menuepunkt")
                        ' Get the underlying tile object.
                        Dim currentTile As Tile = Me.TileViewModelObject.Tiles.Find(Function(x) x.Name = tileTitle)
                        ' Set position.
                        If currentTile Is Nothing = False Then
                            ' Position comes straight from the row; RadTileListFav_Drop later
                            ' writes the favorites' display indexes back into this column.
                            currentTile.Position = [dtRow].Item("Position")
                        End If

                        ' Hide tile.
                        Dim blnHide As Boolean = IIf([dtRow].Item("Aktiv") = "-1", True, False)
                        ' blnHide is True when Aktiv is "-1"; a row with any other Aktiv value
                        ' puts its name into IgnoreTiles, and DeleteIgnoredTiles removes those
                        ' tiles after the loop. For example Aktiv "0" removes the tile, while
                        ' Aktiv "-1" keeps it and lets the favorite check run.
                        If blnHide = False Then
                            Me.TileViewModelObject.IgnoreTiles.Add(tileTitle)
                        Else
                            ' Make tile only available in Favorites group.
                            Dim blnInFavoriteGroup As Boolean = IIf([dtRow].Item("Favorit") = "-1", True, False)
                            ' Only a kept tile that exists and has Favorit "-1" becomes a
                            ' favorite; its index in Tiles is recorded, and AddToFavorite receives
                            ' the whole list once after the loop.
                            If currentTile Is Nothing = False Then
                                If blnInFavoriteGroup = True Then
                                    listTiles.Add(Me.TileViewModelObject.Tiles.IndexOf(currentTile))
                                    ' Groesse must hold a TileType name or number, because
                                    ' Enum.Parse throws otherwise and the exception leaves the
                                    ' constructor.
                                    Dim requestedSize As Telerik.Windows.Controls.TileType = CType(System.Enum.Parse(GetType(Telerik.Windows.Controls.TileType), [dtRow].Item("Groesse")), Telerik.Windows.Controls.TileType)
                                    If requestedSize <> 0 Then
                                        ' Dictionary.Add throws on a repeated key, so a tile name
                                        ' may appear in at most one favorite row that carries a
                                        ' non-zero size.
                                        tileSizeToChange.Add(currentTile, requestedSize)
                                    End If
                                End If
                            End If
                            Dim tileInFavorites As Boolean = IIf([dtRow].Item("Hauptmenue") = "-1", True, False)
                        End If
                    Next

                    ' With no favorite rows AddToFavorite is not called at all.
                    If listTiles.Count > 0 Then
                        Me.TileViewModelObject.AddToFavorite(listTiles)
                    End If
                End If
            End If
        End Using


        ' Delete the ignored tiles.
        Me.TileViewModelObject.DeleteIgnoredTiles()

        ' Refresh the view.
        Me.TileViewModelObject.PresentView()

        ' And persist favorites for this user.
        Me.TileViewModelObject.RefreshFavorites()

        ' Creates _SettingsManager and wManager and applies the wallpaper and news settings; the
        ' settings and wallpaper handlers further down use both objects, so this call has to stay
        ' in the constructor.
        loadSettings()

        ' Fills the message and resubmission data once at start; ContentRendered repeats it on a
        ' timer.
        refreshLiveTileContent()

        ' The list is bound to the shared resubmission collection, which refreshLiveTileContent
        ' grows in place, so ItemsSource is not reassigned on later refreshes.
        lbxResubmissions.DataContext = StaticDataContext.Resubmission.Resubmissions
        lbxResubmissions.ItemsSource = StaticDataContext.Resubmission.Resubmissions
    End Sub

    ' Escapes a value for use inside a quoted SQL string literal.
    Private Shared Function sqlEscape(value As String) As String
        ' Nothing is handed back unchanged, so callers building SQL get an empty spot in the
        ' string for a null value.
        If value Is Nothing Then
            Return value
        End If
        ' Doubles backslashes and single quotes, e.g. a'b\c becomes a''b\\c; doubling the
        ' backslash keeps a trailing backslash in the value from escaping the closing quote where
        ' the database treats backslash as an escape character.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ' Adds the existing diashow images to the wallpaper manager.
    Private Sub useDiashow()
        ' Does nothing unless the diashow is switched on; paths whose file no longer exists are
        ' skipped, so wManager.Wallpapers can hold fewer entries than DiashowImages.
        If _SettingsManager.MenuSettings.WallpaperSettings.UseDiashow = True Then
            For Each imagePath In _SettingsManager.MenuSettings.WallpaperSettings.DiashowImages
                If File.Exists(imagePath) = True Then
                    wManager.Wallpapers.Add(imagePath)
                End If
            Next
        End If
    End Sub

    Private Sub loadSettings()
        _SettingsManager = New SettingsManager
        wManager = New WallpaperManager
        ' One setting drives both intervals: the preview interval is a tenth of the change
        ' interval, e.g. 60 seconds gives 6; the / operator yields a Double here.
        Dim interval As Integer = _SettingsManager.MenuSettings.WallpaperSettings.DiashowChangeInterval
        wManager.SetIntervalInSec(interval)
        wManager.SetPreviewIntervalInSec(interval / 10)
        ' The image list is filled before startDiashow, which uses its count to choose between
        ' rotating, showing one image, or doing nothing.
        useDiashow()
        If _SettingsManager.MenuSettings.WallpaperSettings.UseDiashow = True Then
            startDiashow()
        End If
        ' The change and preview handlers are attached after startDiashow has already called
        ' Start.
        AddHandler wManager.ChangingWallpaper, AddressOf WallpaperManager_ChangingWallpaper
        AddHandler wManager.PreviewChange, AddressOf WallpaperManager_PreviewChange

        ' The radio buttons and settings panels are brought in line with the stored choice; the
        ' image branch also loads the fixed background image through
        ' switchBackgroundDiashowSettings.
        If _SettingsManager.MenuSettings.WallpaperSettings.UseDiashow = True Then
            rdoDiashow.IsChecked = True
            switchBackgroundDiashowSettings(True)
        Else
            rdoImage.IsChecked = True
            switchBackgroundDiashowSettings(False)
        End If



        ' The list shows wManager.Wallpapers itself, the same collection that
        ' removeBackgroundImage indexes with the list's SelectedIndex.
        lbxImages.ItemsSource = wManager.Wallpapers
        ' The checkbox is restored from the settings before useGoogleNews reads it to show or hide
        ' the news panel.
        cbxGoogleNews.IsChecked = _SettingsManager.MenuSettings.UseGoogleNews
        useGoogleNews()
    End Sub

    Private Sub imagesInDiashow(available As Boolean)
        ' With images the label stops after its prefix; without images it appends the "none added"
        ' text.
        lblDiashow.Content = "Bilder in der Diashow: " & IIf(available = True, String.Empty, "Keine Bilder hinzugefügt.")
    End Sub

    Private Sub switchBackgroundDiashowSettings(diashow As Boolean)
        ' Diashow mode shows the image list panel and hides the single-image controls; image mode
        ' does the reverse.
        If diashow = True Then
            spBackgroundImage.Visibility = Windows.Visibility.Collapsed
            dpDiashow.Visibility = Windows.Visibility.Visible
            btnLoadBackgroundImage.Visibility = Windows.Visibility.Collapsed

            ' Emptiness is judged by the saved DiashowImages list, not by wManager.Wallpapers.
            If _SettingsManager.MenuSettings.WallpaperSettings.DiashowImages.Count = 0 Then
                lbxImages.Visibility = Windows.Visibility.Collapsed
                imagesInDiashow(False)
            Else
                lbxImages.Visibility = Windows.Visibility.Visible
                imagesInDiashow(True)
            End If

        Else
            spBackgroundImage.Visibility = Windows.Visibility.Visible
            dpDiashow.Visibility = Windows.Visibility.Collapsed
            btnLoadBackgroundImage.Visibility = Windows.Visibility.Visible

            Dim backgroundImage As String = _SettingsManager.MenuSettings.WallpaperSettings.BackgroundImage

            ' With no stored image the labels invite adding one; otherwise the file name is shown
            ' and the image is loaded, which shows a message box if the file cannot be found.
            If String.IsNullOrEmpty(backgroundImage) Then
                lblImagePath.Content = "Kein Bild ausgewählt."
                btnLoadBackgroundImage.Content = "Hintergrundbild hinzufügen"
            Else
                lblImagePath.Content = New FileInfo(backgroundImage).Name
                btnLoadBackgroundImage.Content = "Hintergrundbild ändern"
                loadBackgroundImage(backgroundImage)
            End If
        End If
    End Sub

    Private Sub switchView()

        ' From the settings page the first call only goes back to the menu; a second call is
        ' needed to flip the tile view.
        If PageViewMode = SelectionMenu.PageViewMode.Settings Then
            switchPageView()
            Exit Sub
        End If

        ' Toggles between the all-modules tile list and the favorites panel, swapping the title
        ' and which of the two switch buttons is visible; starting from AllApps, the call in
        ' Loaded moves to Favorites.
        If ViewMode = ViewMode.AllApps Then
            ViewMode = ViewMode.Favorites
            RadTileList.Visibility = Visibility.Collapsed
            dpFav.Visibility = Windows.Visibility.Visible

            lblTitle.Content = "altatec Dashboard - Ihre Favoriten"
            btnSwitchViewFavorites.Visibility = Visibility.Collapsed
            btnSwitchViewAllModules.Visibility = Visibility.Visible
        Else
            ViewMode = ViewMode.AllApps
            RadTileList.Visibility = Visibility.Visible
            dpFav.Visibility = Windows.Visibility.Collapsed

            lblTitle.Content = "altatec Dashboard - Alle Module"
            btnSwitchViewFavorites.Visibility = Visibility.Visible
            btnSwitchViewAllModules.Visibility = Visibility.Collapsed
        End If
    End Sub
    ' Init all modules for the AltatecTiles
    Private Sub initAllModuleTiles()

        ' Add all the other tiles as well.
        Me.TileViewModelObject.Add("ALTATEC-CRM", "ALTATEC - CRM", "ALTATEC - CRM", TileIcon.ALTATEC_CRM, Telerik.Windows.Controls.TileType.Single)
        ' Tiles are added in four groups named by the first argument, and every one starts as
        ' Single; the constructor then looks them up by Name to hide some, move others into the
        ' favorites and record their sizes.
        Me.TileViewModelObject.Add("ALTATEC-CRM", "ComCenter", "ComCenter", TileIcon.ComCenter, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Terminplaner", "Terminplaner", TileIcon.Terminplaner, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Serienassistent", "Serienassistent", TileIcon.Serienassistent, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Info - Datenbank", "Info - Datenb.", TileIcon.Info_Datenbank, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Projektverwaltung", "Projektverw.", TileIcon.Projektverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Schulungsverwaltung", "Schulungsverw.", TileIcon.Schulungsverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Besprechungsprotokoll", "Bespr.protokoll", TileIcon.Besprechungsprotokoll, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Scanner", "Scanner", TileIcon.Scanner, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Nachricht", "Nachricht", TileIcon.Nachricht, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Ticket", "Ticket", TileIcon.Ticket, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Servicereport", "Servicereport", TileIcon.Servicereport, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Anrufmonitor", "Anrufmonitor", TileIcon.Anrufmonitor, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Call Center out-bound", "Call Center", TileIcon.CallCenterout_bound, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-CRM", "Projektsteuerung", "Projektst.", TileIcon.Projektsteuerung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Angebote", "Angebote", TileIcon.Angebote2, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Auftragsverwaltung", "Auftragsverw.", TileIcon.Auftragsverwaltung2, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Lagerabfrage", "Lagerabfrage", TileIcon.Lagerabfrage, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Bestellungen", "Bestellungen", TileIcon.Bestellungen, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Ware buchen", "Ware buchen", TileIcon.Warebuchen, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Artikelstamm", "Artikelstamm", TileIcon.Artikelstamm, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Zahlungsverkehr", "Zahlungsverk", TileIcon.Zahlungsverkehr, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Kassenbuch", "Kassenbuch", TileIcon.Kassenbuch, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Offene Postenverw.", "Offene Posten.", TileIcon.OffenePostenverw, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Produktionsauftrag", "Produktionsa.", TileIcon.Produktionsauftrag, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "FIBU Schnittstelle", "FIBU Schnittst.", TileIcon.FIBUSchnittstelle, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Reklamation", "Reklamation", TileIcon.Reklamation, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Wareneingang", "Wareneingang", TileIcon.Wareneingang, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Ladenkasse", "Ladenkasse", TileIcon.Ladenkasse, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Bestellvorschlag", "Bestellvorschl.", TileIcon.Bestellvorschlag, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Montageplanung", "Montagepl.", TileIcon.Montageplanung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "SN Verwaltung", "SN Verwaltung", TileIcon.SNVerwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Chargen Verwaltung", "Chargen Verw.", TileIcon.ChargenVerwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Liquiditätsübersicht", "Liquiditätsüb.", TileIcon.Liquiditätsübersicht, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Preisanfrage", "Preisanfrage", TileIcon.Preisanfrage, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Werksauftrag", "Werksauftrag", TileIcon.Werksauftrag, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Versandmodul", "Versandmodul", TileIcon.Versandmodul, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Auftragsschnellerfassung", "Auftragsschn.", TileIcon.Auftragsschnellerfassung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "EasyLog", "EasyLog", TileIcon.EasyLog, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Reichweitenplanung", "Reichweitenpl.", TileIcon.Reichweitenplanung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Teileverwaltung", "Teileverwaltung", TileIcon.Teileverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Auftragsplaner", "Auftragsplaner", TileIcon.Auftragsplaner, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Zentraler Wareneingang", "Zentr. Warene.", TileIcon.ZentralerWareneingang, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Auftrag", "Lieferschein AM", "Liefersch. AM", TileIcon.LieferscheinAM, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Hilfe", "Hilfe", TileIcon.Hilfe, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "altatec to go", "altatec to go", TileIcon.altatecToGo, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "altatec phone", "altatec phone", TileIcon.altatecPhone, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Personal Zeiterfassung", "Pers. Zeiterf.", TileIcon.PersonalZeiterfassung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Personal Stempeluhr", "Pers. Stemp.", TileIcon.PersonalStempeluhr, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Verträge", "Verträge", TileIcon.Verträge, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Wer ist Online", "Wer ist Online", TileIcon.WeristOnline, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Projekt Zeiterfassung", "Proj. Zeiterf.", TileIcon.ProjektZeiterfassung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Projektz. Stempeluhr", "Proj. Stemp.", TileIcon.ProjektzStempeluhr, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Urlaubsverwaltung", "Urlaubsverw.", TileIcon.Urlaubsverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Spesenabrechnung", "Spesenabr.", TileIcon.Spesenabrechnung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Kilometerabrechnung", "Kilometerabr.", TileIcon.Kilometerabrechnung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Geburtstage", "Geburtstage", TileIcon.Geburtstage, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Tagesübersicht", "Tagesübersicht", TileIcon.Tagesübersicht, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Tourenverwaltung", "Tourenverw.", TileIcon.Tourenverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Sonstiges", "Tour-Anrufliste", "Tour-Anrufliste", TileIcon.Tour_Anrufliste, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Konfiguration", "Konfiguration", TileIcon.Konfiguration, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Dienstprogramme", "Dienstprog.", TileIcon.Dienstprogramme, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Mandantenverwaltung", "Mandantenv.", TileIcon.Mandantenverwaltung, Telerik.Windows.Controls.TileType.Single)
        ' This literal is the same name openModule checks for to start the updater instead of
        ' calling ModulOeffnen.
        Me.TileViewModelObject.Add("ALTATEC-Tools", "ALTATEC LiveUpdate", "LiveUpdate", TileIcon.ALTATECLiveUpdate, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Personalstamm", "Personalstamm", TileIcon.Personalstamm, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Kundenportal", "Kundenportal", TileIcon.Kundenportal, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Menü konfigurieren", "Menü konfig.", TileIcon.Menuekonfigurieren, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Client Update", "Client Update", TileIcon.ClientUpdate, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Datenbank Tool", "Datenbank Tool", TileIcon.DatenbankTool, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "ALTATEC Import", "ALTATEC Import", TileIcon.ALTATECImport, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Nummernverwaltung", "Nummernverw.", TileIcon.Nummernverwaltung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "SQL Execute", "SQL Execute", TileIcon.SQLExecute, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "altatec.fernwartung", "Fernwartung", TileIcon.emisfernwartung, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Was ist neu in altatec", "Neu in altatec", TileIcon.WasistneuInemis, Telerik.Windows.Controls.TileType.Single)
        Me.TileViewModelObject.Add("ALTATEC-Tools", "Lizenzverwaltung", "Lizenzverw.", TileIcon.Lizenzverwaltung, Telerik.Windows.Controls.TileType.Single)

    End Sub

    Private Sub openUserProfileContextMenu(sender As Object, e As MouseButtonEventArgs)
        ' Opens the profile context menu from a mouse button event.
        cmUserProfile.IsOpen = True
    End Sub
    Private Sub btnUserProfile_Click(sender As Object, e As RoutedEventArgs)
        ' The profile button toggles between the menu page and the settings page.
        switchPageView()
    End Sub
    Private Sub movePopupSearch()
        If Me.ActualHeight = Nothing Then
            ' Wir starten minimiert, deshalb wird noch nicht die 
            ' Fenstergröße übergeben.
            Exit Sub
        End If
        ' On a secondary monitor the popup's absolute horizontal offset is shifted by that
        ' monitor's left edge; on the primary monitor the shift stays 0.
        Dim hOffset As Double = 0
        Dim mHandle As System.IntPtr = New WindowInteropHelper(Me).Handle
        Dim sMon As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromHandle(mHandle)
        Dim sMonRec As System.Drawing.Rectangle = sMon.Bounds

        If sMon.Primary = False Then
            hOffset = sMonRec.X
        End If

        ' The popup spans the window height less the title bar and the window control's bottom
        ' margin, e.g. 900 − 32 − 8 = 860.
        popSearchBar.Height = Me.ActualHeight - Me.LantelixWindowControl.TitleBarHeight - LantelixWindowControl.Margin.Bottom
        ' Absolute placement makes the offsets screen coordinates, which is why LocationChanged
        ' recomputes them whenever the window moves.
        popSearchBar.Placement = System.Windows.Controls.Primitives.PlacementMode.Absolute
        If Me.WindowState = System.Windows.WindowState.Maximized Then
            ' Maximized: the popup is right-aligned to the bar, e.g. bar 1920, popup 400, monitor
            ' starting at X 1920 gives 1520 + 1920 = 3440.
            popSearchBar.HorizontalOffset = Me.bdrBar.ActualWidth - popSearchBar.Width + hOffset
            popSearchBar.VerticalOffset = Me.LantelixWindowControl.TitleBarHeight - 7
        Else
            ' Normal window: the window's Left is added instead of a monitor offset, e.g. Left
            ' 100, bar 1200, popup 400, right margin 8 gives 908.
            popSearchBar.HorizontalOffset = Me.bdrBar.ActualWidth - popSearchBar.Width + Me.Left + Me.LantelixWindowControl.Margin.Right
            popSearchBar.VerticalOffset = Me.Top + Me.LantelixWindowControl.TitleBarHeight + 1
        End If
    End Sub
    Private Sub openSearchbar()
        ' The popup is positioned before it opens so it appears at the window's current place, and
        ' the text box gets focus so typing continues there.
        movePopupSearch()
        popSearchBar.IsOpen = True
        Me.tbxSearch.Focus()
    End Sub
    Private Sub closeSearchBar(Optional clearSearch As Boolean = True)
        ' clearSearch False keeps the typed text; MainWindow_Deactivated uses that to restore an
        ' open search later.
        popSearchBar.IsOpen = False
        If clearSearch = True Then
            tbxSearch.Clear()
        End If
    End Sub
    Private Sub btnSearch_Click(sender As Object, e As RoutedEventArgs)
        openSearchbar()
    End Sub

    Private Sub btnSwitchView_Click(sender As Object, e As RoutedEventArgs)
        switchView()
    End Sub


    ' Loads and sets the prominent view, favorites or all, sets the tile sizes, 
    ' sets the stored tiles size, groups the tiles and assign context menus
    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)

        ' This first call flips AllApps to Favorites, so the window opens on the favorites view.
        switchView()

        For Each item In tileSizeToChange

            ' The sizes recorded in the constructor are applied now; the favorite's index is
            ' looked up by name in TilesFavorite, since its order differs from Tiles.
            TileViewModelObject.ModifyFavorite(TileViewModelObject.TilesFavorite.FindIndex(Function(x) x.Name = item.Key.Name), item.Value, False)
        Next
        ' RefreshFavorites runs once after the sizes have been changed.
        Me.TileViewModelObject.RefreshFavorites()

        lblUsername.Content = Username

        ' The all-modules list is set to Single size.
        TileViewModelObject.ResizeTiles(RadTileList, Telerik.Windows.Controls.TileType.Single, False)
        ' Runs on the UI thread and downloads thumbnails synchronously, so the window waits for it
        ' before it can respond.
        loadGoogleNews()
    End Sub
    ' Load GoogleNews from the menu table.
    Private Sub loadGoogleNews()
        ' Builds one news item per row of the 'News' group, turning its stored HTML description
        ' into a FlowDocument with a title, an optional thumbnail and a clickable summary.
        Dim googleItems As New List(Of GoogleNewsItem)

        ' SMTPUsername supplies the title, Homepage the link and Beschreibung the HTML
        ' description.
        Dim strSql As String = "SELECT `Beschreibung`, `Homepage`, `SMTPUsername` FROM gruppen where Gruppe='News'"
        Dim strError As String = String.Empty
        Using dt As DataTable = getDataTable(strSql, strError, "")
            If dt Is Nothing = False Then
                For Each dtRow In dt.Rows
                    Dim title As String = [dtRow].Item("SMTPUsername").ToString()
                    Dim link As String = [dtRow].Item("Homepage").ToString()
                    Dim rawDescription As String = [dtRow].Item("Beschreibung").ToString()

                    rawDescription = rawDescription.Replace("http://", "//").Replace("//t", "http://t")

                    Dim strStartPart As String = "<img src="""
                    ' The description must contain the img tag with a closing quote after it;
                    ' without the tag IndexOf gives −1 so startIdx becomes 9, and if no quote
                    ' follows, Substring throws.
                    Dim startIdx As Integer = rawDescription.IndexOf(strStartPart) + strStartPart.Length
                    Dim endIdx As Integer = rawDescription.IndexOf("""", startIdx)
                    Dim imgSource As String = rawDescription.Substring(startIdx, endIdx - startIdx)
                    If imgSource.Contains("http://") = False Then
                        imgSource = String.Empty
                    End If

                    strStartPart = "<font size=""-1"">"

                    startIdx = rawDescription.IndexOf(strStartPart) + strStartPart.Length
                    ' The start marker is 16 characters long; the first font block is skipped and
                    ' the text of the second one, up to its closing tag, becomes the description.
                    startIdx = rawDescription.IndexOf(strStartPart, startIdx) + strStartPart.Length
                    endIdx = rawDescription.IndexOf("</font>", startIdx)
                    rawDescription = rawDescription.Substring(startIdx, endIdx - startIdx)
                    ' Decodes the three entities used and removes a fixed leading phrase from the
                    ' text.
                    rawDescription = rawDescription.Replace("&nbsp;", " ").Replace("&quot;", """").Replace("&middot;", "·").Replace("Zur Startseite. 0 ", String.Empty)

                    ' Strips tags, including an unterminated tag at the end of the text thanks to
                    ' the $ alternative.
                    Dim rgx As New Regex("<[^>]*(>|$)")    ' matches all html tags
                    rawDescription = rgx.Replace(rawDescription, String.Empty)

                    Dim rgxSpace As New Regex("[\s\r\n]+")
                    ' Collapses runs of whitespace and line breaks into one space, e.g. "a \r\n
                    ' b" becomes "a b".
                    rawDescription = rgxSpace.Replace(rawDescription, " ").Replace(vbTab, " ")

                    Dim flowDoc As New System.Windows.Documents.FlowDocument()

                    Dim p As New System.Windows.Documents.Paragraph()
                    ' The title paragraph replaces the empty Paragraph created just above.
                    p = New Paragraph(New Run(title))
                    p.FontSize = 18
                    p.FontStyle = FontStyles.Italic
                    p.TextDecorations = TextDecorations.Underline
                    p.TextAlignment = TextAlignment.Left
                    flowDoc.Blocks.Add(p)

                    p = New Paragraph()
                    Dim descriptionRun As New Run(rawDescription)
                    ' The summary text itself is the hyperlink, drawn black without underline so
                    ' it reads as plain text.
                    Dim newsLink As New System.Windows.Documents.Hyperlink(descriptionRun)
                    newsLink.Foreground = Brushes.Black
                    newsLink.TextDecorations = Nothing
                    ' Homepage must hold an absolute URI, since the Uri constructor throws
                    ' otherwise.
                    newsLink.NavigateUri = New System.Uri(link)
                    AddHandler newsLink.RequestNavigate, Sub(sen, ee)
                                                             ' Opens the link through the shell with its default
                                                             ' handler.
                                                             Process.Start(New ProcessStartInfo(ee.Uri.AbsoluteUri))
                                                         End Sub

                    If String.IsNullOrEmpty(imgSource) = False Then
                        Dim img As New System.Windows.Controls.Image()
                        img.Width = 80
                        ' Clicking the thumbnail opens the same link as the summary.
                        AddHandler img.MouseLeftButtonDown, Sub(a, b) Process.Start(New ProcessStartInfo(link))
                        Dim src As New BitmapImage()
                        'Create memory stream and read buffer
                        Dim myBuffer As Integer = 100
                        Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(New Uri(imgSource, UriKind.Absolute))
                        ' −1 means no timeout, so a stalled server holds the UI thread until the
                        ' response arrives.
                        myWebRequest.Timeout = -1
                        'Get stream data out of webresponse 
                        Dim mystream As System.IO.Stream = myWebRequest.GetResponse().GetResponseStream()
                        'Memory stream audotmatically grows while reading from underlying stream
                        'Initial length of the MemoryStream is number of bytes
                        'read from underlyiung stream not the byte size of the underlying stream
                        Dim responseReader As BinaryReader = New BinaryReader(mystream)
                        Dim ms As MemoryStream = New MemoryStream()


                        ' Copies the response in 100-byte chunks until Read returns 0, so the
                        ' image is fully buffered before decoding.
                        Dim read() As Byte = New Byte(myBuffer - 1) {}
                        Dim count As Integer = responseReader.Read(read, 0, myBuffer)
                        'Read from response and write to memory stream
                        While (count > 0)
                            ms.Write(read, 0, count)
                            count = responseReader.Read(read, 0, myBuffer)
                        End While
                        'Reset memory stream position to begin
                        src.BeginInit()
                        ' Rewinds the buffer; BitmapImage reads from the current position, which
                        ' after the copy loop is the end of the data.
                        ms.Seek(0, SeekOrigin.Begin)
                        ' StreamSource is set between BeginInit and EndInit, where BitmapImage
                        ' accepts its property changes.
                        src.StreamSource = ms
                        src.EndInit()
                        img.Source = src

                        Dim container As System.Windows.Documents.BlockUIContainer = New System.Windows.Documents.BlockUIContainer()
                        container.Child = img
                        ' The 100-wide floater hosts the 80-pixel image with 3 of padding and
                        ' floats left, so the summary text wraps beside it.
                        Dim floater As System.Windows.Documents.Floater = New System.Windows.Documents.Floater(container)
                        floater.Width = 100
                        floater.Margin = New System.Windows.Thickness(0, 0, 5, 0)
                        floater.Padding = New System.Windows.Thickness(3)
                        floater.HorizontalAlignment = HorizontalAlignment.Left
                        p.Inlines.Add(floater)
                    End If

                    p.Inlines.Add(newsLink)
                    p.FontSize = 16
                    flowDoc.Blocks.Add(p)

                    ' The plain description text is kept next to the FlowDocument.
                    googleItems.Add(New GoogleNewsItem(title, link, rawDescription, flowDoc))

                Next
            End If
        End Using

        ' The list is assigned once at the end; a later call replaces the whole list rather than
        ' adding to it.
        lbxGoogleNews.ItemsSource = googleItems

    End Sub
    ' Get live tile content. Only unread comcenter messages and
    ' entries from the database table resubmissions (wiedervorlage) 
    ' for the user will be loaded.
    Private Sub refreshLiveTileContent()

        ' Any exception is caught and dropped, so values already set stay as they were and the
        ' timer keeps calling this method.
        Try
            ' Comcenter messages
            Dim strSql As String = "SELECT `Betreff`, `eFrom`, `eText`, `attachmentjn`, `Ue50`, COUNT(`ALTATECNummer`) as `COUNT` FROM `korrespondenz`" _
                        & " WHERE `KZ`='EE' AND `Anwender`='" & sqlEscape(Username) & "' AND `UnGelesenJN`=-1"
            ' The count query has an aggregate but no GROUP BY, so it returns one row even with no
            ' matches: COUNT is then 0 and the other columns can be NULL, which
            ' DBNullConverterString handles; with matches they come from one of the matching rows.
            Dim strError As String = String.Empty
            Using dt As DataTable = getDataTable(strSql, strError, "")
                If dt Is Nothing = False Then
                    If dt.Rows.Count = 1 Then
                        StaticDataContext.ComCenter.UnreadMessages = dt(0).Item("COUNT")
                        StaticDataContext.ComCenter.Subject = DBNullConverterString(dt(0).Item("Betreff"))
                        StaticDataContext.ComCenter.From = DBNullConverterString(dt(0).Item("eFrom"))
                        StaticDataContext.ComCenter.Message = DBNullConverterString(dt(0).Item("eText"))
                    End If
                End If
            End Using

            ' Reads resubmissions addressed to the current user that have erledigt 0.
            strSql = "SELECT `nummer`, `von_mitarbeiter`, `datum`, `uhrzeit`, `text`, `TextM` FROM `wiedervorlage`" _
                        & " WHERE `an_mitarbeiter`='" & sqlEscape(Username) & "' AND `erledigt`=0"
            Using dt As DataTable = getDataTable(strSql, strError, "")
                If dt Is Nothing = False Then
                    If dt.Rows.Count > 0 Then
                        For Each dtRow In dt.Rows
                            ' Set to the total row count on every pass through the loop, so the
                            ' value is the same throughout.
                            StaticDataContext.Resubmission.Count = dt.Rows.Count
                            ' Make sure we don't add duplicate resubmissions.
                            If New List(Of Resubmission)(StaticDataContext.Resubmission.Resubmissions).Exists(Function(x) x.Nummer = [dtRow].Item("nummer")) = False Then
                                StaticDataContext.Resubmission.Resubmissions.Add(New Resubmission() With {.Nummer = [dtRow].Item("nummer"), .Subject = DBNullConverterString([dtRow].Item("text")), .From = DBNullConverterString([dtRow].Item("von_mitarbeiter")), .Message = DBNullConverterString([dtRow].Item("TextM"))})
                            End If
                        Next
                    End If
                End If
            End Using

        Catch ex As Exception

        End Try
    End Sub
    ' Is called immediately after any existing layout passes have been completed. 
    ' When first displayed, the layout cycle is completed before the Rendered event
    ' and so the ContentRendered event will be raised before the Rendered event.
    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)

        ' The tile list's groups exist once content has rendered, so the shared reference and the
        ' context menus are set up here.
        GroupInstance = RadTileList.Groups
        TileViewModelObject.AssignContextMenu(RadTileList, TileContextMenu.Instance)


        ' The window background is cleared once the content is on screen.
        Me.Background = System.Windows.Media.Brushes.Transparent
        Dim Timer As New System.Windows.Threading.DispatcherTimer
        ' 100,000,000 ticks of 100 nanoseconds are 10 seconds between refreshes.
        Timer.Interval = New TimeSpan(100000000)
        ' refreshLiveTileContent takes no parameters; relaxed delegate conversion lets it handle
        ' Tick.
        AddHandler Timer.Tick, AddressOf refreshLiveTileContent
        Timer.Start()
    End Sub

    Private Sub MainWindow_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If Keyboard.FocusedElement IsNot GetType(System.Windows.Controls.TextBox) Then
            ' With the popup closed, a key that translates to a letter or digit opens the search
            ' bar; the key event continues, so in the favorites view it is also added to the
            ' filter below.
            If popSearchBar.IsOpen = False Then
                If Char.IsLetterOrDigit(GetCharFromKey(e.Key)) Then
                    openSearchbar()
                End If
            End If
        End If

        ' F11 switches between fullscreen and the normal screen mode.
        If e.Key = Key.F11 Then
            If LantelixWindowControl.ScreenMode = ScreenMode.Fullscreen Then
                LantelixWindowControl.ScreenMode = brinoFen.GardeBex.LantelixWindow.ScreenMode.Normal
            Else
                LantelixWindowControl.ScreenMode = ScreenMode.Fullscreen
            End If
        End If

        ' Filtering applies only in the favorites view.
        If Me.ViewMode = ViewMode.AllApps Then
            Return
        End If

        ' Update the filter.
        If e.Key = Key.Back Then
            ' Backspace on an empty filter leaves it empty; "ab" becomes "a".
            If filter.Length > 0 Then
                filter = filter.Substring(0, filter.Length - 1)
            End If
        Else
            Dim c As Char = GetCharFromKey(e.Key)
            ' GetCharFromKey returns a space for keys without text, which IsLetterOrDigit rejects.
            If Char.IsLetterOrDigit(c) Then
                filter &= c
            End If
        End If

        ' Filter and resize tiles.
        Me.TileViewModelObject.Filter(filter)
        ' After the filter changes, the tiles are resized and their context menus assigned again.
        Me.TileViewModelObject.ResizeTiles(Me.RadTileList, Telerik.Windows.Controls.TileType.Single, False)
        Me.TileViewModelObject.AssignContextMenu(Me.RadTileList, TileContextMenu.Instance)
    End Sub

    ' Converts key of typed keyboard event to character.
    Public Shared Function GetCharFromKey(key As Key) As Char
        ' A space is returned when the key produces no character.
        Dim ch As Char = " "c
        Dim virtualKey As Integer = KeyInterop.VirtualKeyFromKey(key)
        ' keyState(255) gives 256 bytes, the size GetKeyboardState writes.
        Dim keyState(255) As Byte
        GetKeyboardState(keyState)
        Dim scanCode As UInteger = MapVirtualKey(CType(virtualKey, UInteger), MapType.MAPVK_VK_TO_VSC)
        ' ToUnicode returns 1 if the keystroke translates to a character.
        ' Arguments are (VirtualKey, ScanCode, State Of Keys, Buffer, Buffer size, Does the menu Is active?
        Dim buffer As StringBuilder = New StringBuilder(2)
        ' Room for two characters, flags 0.
        Dim result As Integer = ToUnicode(CType(virtualKey, UInteger), scanCode, keyState, buffer, buffer.Capacity, 0)
        ' ToUnicode returns 1 for one character, −1 for a dead key, 0 for no translation and 2 or
        ' more for several characters; only the first character is taken, and −1 and 0 leave the
        ' space.
        Select Case result
            Case 1
                ch = buffer(0)
                Exit Select

            Case -1
                Exit Select

            Case 0
                Exit Select

            Case Else
                ch = buffer(0)
                Exit Select
        End Select

        Return ch
    End Function

    ' Switch from main view to profile settings.
    Private Sub switchPageView()
        ' Swaps which of the two page panels is visible and records the page now showing.
        If PageViewMode = SelectionMenu.PageViewMode.Menu Then
            dpViewMain.Visibility = Windows.Visibility.Collapsed
            dpViewProfile.Visibility = Windows.Visibility.Visible
            PageViewMode = SelectionMenu.PageViewMode.Settings

        ElseIf PageViewMode = SelectionMenu.PageViewMode.Settings Then
            dpViewMain.Visibility = Windows.Visibility.Visible
            dpViewProfile.Visibility = Windows.Visibility.Collapsed
            PageViewMode = SelectionMenu.PageViewMode.Menu
        End If
    End Sub

    Private Sub mimProfile_Click(sender As Object, e As RoutedEventArgs)
        switchPageView()
    End Sub


    Public Sub WallpaperManager_ChangingWallpaper()
        ' Raised when the WallpaperManager moves to the next image: both brushes are reloaded, the
        ' fade timer started by PreviewChange stops and full opacity returns. _Timer must have
        ' been set by an earlier PreviewChange, or this line has nothing to stop.
        loadWallpapers()
        _Timer.IsEnabled = False
        _ImageBrush.Opacity = 1
    End Sub
    ' Handles a preview coming from the WallpaperManager by fading out the current wallpaper.
    Public Sub WallpaperManager_PreviewChange()
        _Timer = New DispatcherTimer
        ' A new timer is made per preview: 1,000,000 ticks are 0.1 seconds, and each tick lowers
        ' opacity by 0.03, so after one second it is 0.7 and it reaches 0 after about 34 ticks;
        ' fading the front brush reveals the next image already placed on dpMainBackground.
        _Timer.Interval = New TimeSpan(1000000)
        ' dpMain.Background has to hold an ImageBrush, as set by loadWallpapers or loadBackground,
        ' for this assignment to succeed.
        _ImageBrush = dpMain.Background
        _ImageBrush.Opacity = 1
        AddHandler _Timer.Tick, Sub() _ImageBrush.Opacity -= 0.03
        _Timer.IsEnabled = True
    End Sub
    Private Sub loadWallpapers()
        ' The next image goes on the back panel and the current one on the front panel, so the
        ' fade in PreviewChange uncovers the next image.
        Dim imagePath As String = wManager.NextWallpaper
        Dim iB2 As New ImageBrush(New BitmapImage(New System.Uri(imagePath, UriKind.RelativeOrAbsolute)))
        iB2.Stretch = Stretch.UniformToFill
        dpMainBackground.Background = iB2

        imagePath = wManager.CurrentWallpaper
        Dim iB As New ImageBrush(New BitmapImage(New System.Uri(imagePath, UriKind.RelativeOrAbsolute)))
        iB.Stretch = Stretch.UniformToFill
        dpMain.Background = iB
    End Sub

    Private Sub loadBackground()
        ' Shows the first list entry as a fixed background; startDiashow uses this when exactly
        ' one image exists.
        Dim imagePath As String = wManager.Wallpapers(0)
        Dim iB As New ImageBrush(New BitmapImage(New System.Uri(imagePath, UriKind.RelativeOrAbsolute)))
        iB.Stretch = Stretch.UniformToFill
        dpMain.Background = iB

    End Sub
    Private Sub startDiashow()
        ' Three images start the rotation and load both brushes, one image is shown fixed, and
        ' zero leaves the current background as it is.
        If wManager.Wallpapers.Count > 1 Then
            wManager.Start()
            loadWallpapers()
        ElseIf wManager.Wallpapers.Count = 1 Then
            loadBackground()
        End If
    End Sub
    Private Sub MainWindow_SizeChanged(sender As Object, e As SizeChangedEventArgs)

        If e.NewSize.Height > 0 Then
            ' Both tile lists get the same height, e.g. 900 − 32 − 150 = 718.
            Dim height As Double = e.NewSize.Height - Me.LantelixWindowControl.TitleBarHeight - 150
            RadTileList.Height = height
            RadTileListFav.Height = height
        End If

        If e.NewSize.Width > 0 Then
            ' The profile page follows the window width, 20 less than it.
            dpViewProfile.Width = e.NewSize.Width - 20
        End If


    End Sub
    ''' <summary>
    ''' Shared between PreviewChange, which starts the fade, and ChangingWallpaper, which stops it
    ''' and resets the opacity.
    ''' </summary>
    Private _ImageBrush As ImageBrush
    Private _Timer As DispatcherTimer

    Private Sub popSearchBar_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' The popup is a separate window, so the main window is activated before keyboard focus
        ' can move into the search box.
        Me.Activate()
        Keyboard.Focus(tbxSearch)
    End Sub
    Private Sub btnBarSearch_Click(sender As Object, e As RoutedEventArgs)
        search()
    End Sub
    ' The search. Gets input from searchbox and searches the database for different
    ' input. Input will be filtered and readable categories will be used.
    Private Sub search()
        Dim listModulesResult As New List(Of SearchResult)
        ' Lowercased once; the module name test compares against lowercased names, and the same
        ' text goes into the queries.
        Dim searchInput As String = tbxSearch.Text.ToLower

        ' Search database for references.
        Try
            Dim strSql As String = String.Empty
            Dim strErrMSG As String = String.Empty

            Dim iResult As Integer = 0
            ' Integer input runs four number lookups, other input runs the module and match code
            ' lookups; both paths then search company names and contacts.
            If Integer.TryParse(searchInput, iResult) = True Then
                ' Seems the search input is only numbers.

                ' Find job number or invoice number.
                strSql = "SELECT `Auftragsnummer`, `Rechnungsnummer`, `FB1`"
                ' The input goes in without quotes because it parsed as an integer; a number can
                ' match either the job or the invoice column.
                strSql &= " FROM `auftrag0` WHERE `Auftragsnummer`=" & searchInput & " Or `Rechnungsnummer`=" & searchInput
                Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                    If dt Is Nothing = False Then
                        If dt.Rows.Count > 0 Then

                            ' Only the first matching row becomes a result.
                            Dim jobNum As String = dt(0).Item("Auftragsnummer")
                            Dim billNum As String = dt(0).Item("Rechnungsnummer")
                            Dim companyName As String = dt(0).Item("FB1")
                            ' The jobnumber or the billing/invoice number will be the same
                            ' as our input. That's our referral.
                            Dim searchRef As ResultType = IIf(searchInput = jobNum, ResultType.JobNumber, ResultType.InvoiceNumber)

                            ' The result text has three lines: company, invoice number, job
                            ' number. The label above compares text, so JobNumber is chosen when
                            ' the input equals the job number; input 007 that finds job 7 is
                            ' labeled InvoiceNumber.
                            Dim jobDetailsList As New List(Of String) From {companyName, billNum, jobNum}
                            Dim jobInfo As String = String.Join(vbCrLf, jobDetailsList)
                            listModulesResult.Add(New SearchResult(jobInfo, searchRef, jobNum))
                        End If
                    End If
                End Using

                ' Find altatec number.
                strSql = String.Format("SELECT `FB1`, `MatchCode` FROM `adressen` WHERE `AltatecNummer`={0}", searchInput)
                ' Looks up an address by its number; at most one result, carrying the input as its
                ' number.
                Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                    If dt Is Nothing = False Then
                        If dt.Rows.Count > 0 Then

                            Dim companyName As String = dt(0).Item("FB1")
                            Dim searchCode As String = dt(0).Item("MatchCode")
                            Dim clientInfo As String = String.Format("{0}{1}MatchCode: {2}", companyName, vbCrLf, searchCode)

                            listModulesResult.Add(New SearchResult(clientInfo, ResultType.altatecNumber, searchInput))
                        End If
                    End If
                End Using

                ' Find offer number.
                strSql = "SELECT `AuftragstextIntern`, `KundeMatchCode`, `FB1` FROM `angebotkopf`"
                strSql &= String.Format(" WHERE `Nummer`={0}", searchInput)
                ' Looks up an offer by number; the text reads "Angebotsnummer: 12", the internal
                ' job text, the company and "MatchCode: ..." on separate lines.
                Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                    If dt Is Nothing = False Then
                        If dt.Rows.Count > 0 Then

                            Dim intern As String = dt(0).Item("AuftragstextIntern")
                            Dim matchcode As String = dt(0).Item("KundeMatchCode")
                            Dim company As String = dt(0).Item("FB1")

                            Dim clientInfo As String = String.Format("Angebotsnummer: {1}{0}Auftrag: {4}{0}{2}{0}MatchCode: {3}", vbCrLf, searchInput, company, matchcode, intern)

                            listModulesResult.Add(New SearchResult(clientInfo, ResultType.OfferNumber, searchInput))
                        End If
                    End If
                End Using

                ' Find order number.
                strSql = "SELECT `Nummer`, `Lieferant`, `LieferantMatchCode` FROM `bestell`"
                strSql &= String.Format(" WHERE `Nummer`={0}", searchInput)
                ' Looks up a purchase order by number and shows the supplier and its match code.
                Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                    If dt Is Nothing = False Then
                        If dt.Rows.Count > 0 Then

                            Dim supplier As String = dt(0).Item("Lieferant")
                            Dim matchcode As String = dt(0).Item("LieferantMatchCode")

                            Dim clientInfo As String = String.Format("Bestellnummer: {1}{0}Lieferant: {2}{0}MatchCode: {3}", vbCrLf, searchInput, supplier, matchcode)

                            listModulesResult.Add(New SearchResult(clientInfo, ResultType.OrderNumber, searchInput))
                        End If
                    End If
                End Using
            Else
                ' Text input.

                TileViewModelObject.Tiles.ForEach(Sub(x)
                                                      ' Module tiles whose name starts with the input,
                                                      ' compared in lower case; the result carries the
                                                      ' tile name, which openSearchResult passes to
                                                      ' openModule.
                                                      If x.Name.ToLower.StartsWith(searchInput) = True Then
                                                          listModulesResult.Add(New SearchResult(x.Name, ResultType.altatecModule, x.Name))
                                                      End If
                                                  End Sub)


                ' Find match code.
                strSql = "SELECT `MatchCode`, `FB1`, `ALTATECNummer` FROM `adressen`"
                ' Exact match code lookup; several addresses can share it, and each becomes a
                ' result with its address number.
                strSql &= String.Format(" WHERE `MatchCode`='{0}'", sqlEscape(searchInput))
                Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                    If dt Is Nothing = False Then
                        If dt.Rows.Count > 0 Then
                            For Each dtRow In dt.Rows

                                Dim company As String = [dtRow].Item("FB1")

                                Dim clientInfo As String = String.Format("{0}", company)

                                listModulesResult.Add(New SearchResult(clientInfo, ResultType.MatchCode, [dtRow].Item("ALTATECNummer").ToString))
                            Next
                        End If
                    End If
                End Using
            End If

            ' Common search text.

            ' Find company name.
            ' Input: Part of company name.
            strSql = String.Format("Select `FB1`, `FB2`, `FB3`, `MatchCode`, `ALTATECNummer` FROM `adressen` WHERE `Kundennummer` Is Not NULL And `FB1` Like '{0}%' Limit 10", sqlEscape(searchInput))
            ' The company name search runs for numbers and text alike, limited to 10 addresses
            ' that have a Kundennummer; % after the escaped input makes it a prefix search.
            strErrMSG = String.Empty
            Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                If dt Is Nothing = False Then
                    If dt.Rows.Count > 0 Then
                        For Each dtRow In dt.Rows

                            Dim company As String = [dtRow].Item("FB1").ToString.Trim
                            Dim searchCode As String = [dtRow].Item("MatchCode")

                            Dim clientInfo As String = String.Format("{0}{1}MatchCode: {2}", company, vbCrLf, searchCode)

                            listModulesResult.Add(New SearchResult(clientInfo, ResultType.CompanyIdentification, [dtRow].Item("ALTATECNummer").ToString))
                        Next
                    End If
                End If
            End Using

            ' Find contact.
            ' Input: Part of firstname and/or part of lastname.
            strSql = "SELECT A.FB1, AP.AnsprechpartnerNachname, AP.AnsprechpartnerVorname, A.ALTATECNummer"
            strSql &= " From adressen AS A INNER JOIN ansprechpartner AS AP"
            strSql &= " On A.ALTATECNummer = AP.ALTATECNummer"

            ' Check for space as delimiter for Vorname and Nachname.
            If searchInput.Contains(" ") = True Then
                ' The text before the first space is the first name prefix and the next part the
                ' last name prefix: "max mu" filters both, "max " leaves the last name empty so
                ' only the first name filters, and parts after a second space are ignored.
                Dim searchTextSplit As String() = searchInput.Split(" ")
                Dim firstname As String = searchTextSplit(0)
                Dim lastName As String = searchTextSplit(1)
                strSql &= String.Format(" WHERE `AnsprechpartnerVorname` Like '{0}%'", sqlEscape(firstname))
                If String.IsNullOrEmpty(lastName) = False Then
                    strSql &= String.Format(" AND `AnsprechpartnerNachname` Like '{0}%'", sqlEscape(lastName))
                End If
            Else
                ' Without a space the whole input is a last name prefix.
                strSql &= String.Format(" WHERE `AnsprechpartnerNachname` Like '{0}%'", sqlEscape(searchInput))
            End If
            ' At most 10 contacts are returned.
            strSql &= " LIMIT 10"
            strErrMSG = String.Empty
            Using dt As DataTable = getDataTable(strSql, strErrMSG, "")
                If dt Is Nothing = False Then
                    If dt.Rows.Count > 0 Then
                        For Each dtRow In dt.Rows

                            Dim firstName As String = [dtRow].Item("AnsprechpartnerVorname").ToString.Trim
                            Dim lastName As String = [dtRow].Item("AnsprechpartnerNachname").ToString.Trim
                            Dim company As String = [dtRow].Item("FB1").ToString.Trim

                            Dim clientInfo As String = String.Empty
                            ' Without a first name the text is "Last (Company)", otherwise "First
                            ' Last (Company)".
                            If String.IsNullOrEmpty(firstName) = True Then
                                clientInfo = String.Format("{0} ({1})", lastName, company)
                            Else
                                clientInfo = String.Format("{0} {1} ({2})", firstName, lastName, company)
                            End If
                            listModulesResult.Add(New SearchResult(clientInfo, ResultType.Contact, [dtRow].Item("ALTATECNummer").ToString))
                        Next
                    End If
                End If
            End Using

            ' The handler focuses the selected result's container once it is generated; it is
            ' attached inside the Try, so a failing query skips it.
            AddHandler lvSearchResults.ItemContainerGenerator.StatusChanged, AddressOf ItemContainerGeneratorOnStatusChanged

        Catch ex As Exception

        End Try

        ' Set after the Catch, so results gathered before an exception are still shown.
        lvSearchResults.ItemsSource = listModulesResult

        ' Each search assigns a new list and thereby a new default view, so the group description
        ' is added to a fresh view; SearchResult's Group property decides the headers.
        Dim view As CollectionView = CollectionViewSource.GetDefaultView(lvSearchResults.ItemsSource)
        Dim groupDescription As New PropertyGroupDescription("Group")
        view.GroupDescriptions.Add(groupDescription)
    End Sub
    Private Sub ItemContainerGeneratorOnStatusChanged(ByVal sender As Object, ByVal eventArgs As EventArgs)
        ' When containers are generated the selected item has one, and focusing it puts keyboard
        ' focus on the list item so the arrow keys act on the results.
        If lvSearchResults.ItemContainerGenerator.Status = GeneratorStatus.ContainersGenerated Then
            Dim selected = lvSearchResults.SelectedIndex
            If selected >= 0 Then
                Dim item As ListBoxItem = TryCast(lvSearchResults.ItemContainerGenerator.ContainerFromIndex(selected), ListBoxItem)
                If Not item Is Nothing Then item.Focus()
            End If
        End If
    End Sub

    Private Sub MainWindow_PreviewMouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' Close the search when clicked beside it.
        Dim clickPos As Double = e.MouseDevice.GetPosition(popSearchBar).X
        ' Closes the popup when the click's X measured against the popup is below the window width
        ' minus the popup width, e.g. 1200 − 400 = 800.
        If clickPos < Me.ActualWidth - popSearchBar.Width Then
            popSearchBar.IsOpen = False
        End If
    End Sub

    Private Sub MainWindow_LocationChanged(sender As Object, e As EventArgs)
        ' Absolute placement does not follow the window, so the popup is repositioned on every
        ' move.
        movePopupSearch()
    End Sub

    Private Sub btnAddBackgroundImage_Click(sender As Object, e As RoutedEventArgs)
        Dim ofd As New OpenFileDialog

        ofd.Multiselect = True

        ' ShowDialog returns a nullable Boolean; cancelling yields False here.
        Dim result As Boolean = ofd.ShowDialog

        If result Then
            For Each imageFile As String In ofd.FileNames
                ' Adding to both lists at the same index keeps them parallel;
                ' removeBackgroundImage and useAsBackground index both by the list selection.
                wManager.Wallpapers.Add(imageFile)
                _SettingsManager.MenuSettings.WallpaperSettings.DiashowImages.Add(imageFile)

                Dim newFile As String = Path.Combine(_SettingsManager.Directory, Path.GetFileName(imageFile))
                ' A copy is placed in the settings directory, replacing a file of the same name,
                ' while the lists keep the original path.
                File.Copy(imageFile, newFile, True)
            Next


            _SettingsManager.SaveSettings()

            lbxImages.Visibility = Windows.Visibility.Visible
            imagesInDiashow(True)

            ' The diashow is started only if the manager is not already running.
            If wManager.Wallpapers.Count > 0 AndAlso wManager.IsEnabled = False Then
                startDiashow()
            End If
        End If


    End Sub

    Private Sub btnRemoveBackgroundImage_Click(sender As Object, e As RoutedEventArgs)
        removeBackgroundImage()
    End Sub

    Private Sub removeBackgroundImage()
        ' The rotation stops before the lists change.
        wManager.Stop()

        Dim selectedIdx As Integer = lbxImages.SelectedIndex
        ' With nothing selected no image is removed, but the settings are still saved and the
        ' diashow restarted.
        If selectedIdx > -1 Then

            wManager.Wallpapers.RemoveAt(selectedIdx)
            _SettingsManager.MenuSettings.WallpaperSettings.DiashowImages.RemoveAt(selectedIdx)
            If wManager.Wallpapers.Count > 0 Then
                ' Keeps the selection at the same index, or the one before when the last image was
                ' removed: with 3 images removing index 2 leaves 2 and selects index 1.
                If wManager.Wallpapers.Count - 1 >= selectedIdx Then
                    lbxImages.SelectedIndex = selectedIdx
                Else
                    lbxImages.SelectedIndex = selectedIdx - 1
                End If
            Else
                ' With no images left both background panels are cleared and the list hidden.
                dpMain.Background = Nothing
                dpMainBackground.Background = Nothing
                lbxImages.Visibility = Windows.Visibility.Collapsed
                imagesInDiashow(False)
            End If
        End If

        _SettingsManager.SaveSettings()

        ' Restarts with the remaining images; with none, startDiashow does nothing.
        startDiashow()
    End Sub

    Private Sub useGoogleNews()
        ' The news panel is visible only while the checkbox is checked.
        spGoogleNews.Visibility = IIf(cbxGoogleNews.IsChecked.Value = True, Windows.Visibility.Visible, Windows.Visibility.Collapsed)

    End Sub
    Private Sub cbxGoogleNews_Click(sender As Object, e As RoutedEventArgs)
        useGoogleNews()
        ' The choice is stored and saved right away.
        _SettingsManager.MenuSettings.UseGoogleNews = cbxGoogleNews.IsChecked.Value
        _SettingsManager.SaveSettings()
    End Sub

    Private Sub switchUseDiashow(sender As Object, e As RoutedEventArgs)
        Dim diashowActive As Boolean = rdoDiashow.IsChecked.Value

        ' The mode is saved before the panels switch.
        _SettingsManager.MenuSettings.WallpaperSettings.UseDiashow = diashowActive
        _SettingsManager.SaveSettings()

        ' Only the diashow mode starts the rotation; the image mode loads the fixed background in
        ' switchBackgroundDiashowSettings.
        If rdoDiashow.IsChecked Then
            startDiashow()
        End If

        switchBackgroundDiashowSettings(diashowActive)

        useDiashow()
    End Sub

    Private Sub MenuItem_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub deleteWallpaper(sender As Object, e As RoutedEventArgs)

        ' Context menu route to the same removal as the remove button.
        removeBackgroundImage()
    End Sub

    Private Sub useAsBackground(sender As Object, e As RoutedEventArgs)
        ' The chosen diashow image becomes the fixed background picture (as the image choice does).
        If lbxImages.SelectedIndex < 0 Then Exit Sub
        ' The list index also fits DiashowImages because the two lists are kept parallel;
        ' unchecking the diashow then saves UseDiashow False with the new image and loads it
        ' through switchUseDiashow.
        _SettingsManager.MenuSettings.WallpaperSettings.BackgroundImage = _SettingsManager.MenuSettings.WallpaperSettings.DiashowImages(lbxImages.SelectedIndex)
        wManager.Stop()
        rdoImage.IsChecked = True
        switchUseDiashow(sender, e)
    End Sub

    Private Sub loadBackgroundImage(filename As String)
        ' An absent file shows a message box instead of trying to decode the path.
        If File.Exists(filename) = True Then
            Dim iB As New ImageBrush(New BitmapImage(New System.Uri(filename, UriKind.RelativeOrAbsolute)))
            iB.Stretch = Stretch.UniformToFill
            dpMain.Background = iB
        Else
            MsgBox2("Das Hintergrundbild konnte nicht geladen werden." & vbNewLine _
            & "Die Datei konnte nicht gefunden werden." & vbNewLine _
            & "Bitte überprüfen Sie Ihre Einstellungen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
        End If
    End Sub

    Private Sub lbxGoogleNews_LostFocus(sender As Object, e As RoutedEventArgs)
        ' Clears the selection when the list loses focus, so no item stays highlighted.
        lbxGoogleNews.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Remembers whether the search was open when the window lost activation.
    ''' </summary>
    Private _WasOpen As Boolean

    Private Sub MainWindow_Deactivated(sender As Object, e As EventArgs)
        ' Escape when clicked away from search
        _WasOpen = popSearchBar.IsOpen
        ' An open popup closes but keeps its text; a closed popup has its text cleared.
        closeSearchBar(Not _WasOpen)
    End Sub

    Private Sub MainWindow_Activated(sender As Object, e As EventArgs)
        ' Reopen search if _WasOpen
        If _WasOpen = True Then
            ' Reopening repositions the popup and focuses the box again; the flag is reset so the
            ' next activation does not reopen it.
            openSearchbar()
            _WasOpen = False
        End If
    End Sub

    Private Sub btnLoadBackgroundImage_Click(sender As Object, e As RoutedEventArgs)
        Dim ofd As New OpenFileDialog

        Dim result As Boolean = ofd.ShowDialog

        If result = True Then
            Dim selFile As String = ofd.FileName
            ' The original path is stored and loaded, while a copy is placed in the settings
            ' directory, replacing a file of the same name.
            _SettingsManager.MenuSettings.WallpaperSettings.BackgroundImage = selFile
            Dim newFile As String = Path.Combine(_SettingsManager.Directory, Path.GetFileName(selFile))
            File.Copy(selFile, newFile, True)
            _SettingsManager.SaveSettings()


            loadBackgroundImage(selFile)
        End If

    End Sub

    Private Sub MainWindow_SourceInitialized(sender As Object, e As EventArgs)
        ' SourceInitialized is the first point at which the window handle exists, so the message
        ' hook and the hotkey are set up here.
        Dim source As HwndSource = HwndSource.FromVisual(Me)
        source.AddHook(AddressOf WndProc)
        _WindowHandle = New WindowInteropHelper(Application.Current.MainWindow).Handle
        ' Registers Win+E as hotkey id 1 on the application's main window handle; Closing
        ' unregisters the same pair.
        HotkeyManager.RegisterHotKey(_WindowHandle, 1, KeyModifier.Win, System.Windows.Forms.Keys.E)
    End Sub

    Private Function WndProc(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr, ByRef handled As Boolean) As IntPtr
        ' Id 1 is the hotkey registered above; the window is activated and restored if minimized,
        ' and handled stays False so other hooks still see the message.
        If msg = HotkeyManager.WM_HOTKEY Then
            Select Case wParam
                Case New IntPtr(1)
                    Me.Activate()
                    If Me.WindowState = WindowState.Minimized Then
                        Me.LantelixWindowControl.Restore()
                    End If
                    Exit Select
            End Select
        End If

        Return IntPtr.Zero
    End Function

    Private Sub btnResetSettings_Click(sender As Object, e As RoutedEventArgs)
        ' Replaces the settings with defaults and saves them.
        _SettingsManager.MenuSettings = New MenuSettings()
        _SettingsManager.MenuSettings.UseStandardSettings()

        _SettingsManager.SaveSettings()
    End Sub

    Private Sub btnImportSettings_Click(sender As Object, e As RoutedEventArgs)
        Dim ofd As New OpenFileDialog

        Dim result As Boolean = ofd.ShowDialog

        If result = True Then
            Dim selFile As String = ofd.FileName
            ' Imports the chosen file and saves it as the current settings.
            _SettingsManager.ImportSettings(selFile)
            _SettingsManager.SaveSettings()
        End If
    End Sub

    Private Sub btnExportSettings_Click(sender As Object, e As RoutedEventArgs)
        Dim sfd As New SaveFileDialog()
        Dim result As Boolean = sfd.ShowDialog

        If result = True Then
            Dim selFile As String = sfd.FileName
            ' Writes the current settings to the chosen file.
            _SettingsManager.ExportSettings(selFile)
        End If

    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs)
        ' Uses the handle and id from SourceInitialized.
        HotkeyManager.UnregisterHotKey(_WindowHandle, 1)
    End Sub

    Private Sub tbxSearch_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter runs the search, moves focus to the result list and selects the first result,
            ' so a second Enter opens it.
            search()
            lvSearchResults.Focus()
            System.Windows.Input.FocusManager.SetFocusedElement(System.Windows.Input.FocusManager.GetFocusScope(lvSearchResults), lvSearchResults)
            If lvSearchResults.Items.Count > 0 Then
                lvSearchResults.SelectedIndex = 0
            End If
        End If

        ' Escape closes the popup and clears the text.
        If e.Key = Key.Escape Then
            closeSearchBar()
        End If

        If e.Key = Key.Down Then
            ' Down moves into the results when there are some.
            If lvSearchResults.Items.Count > 0 Then
                lvSearchResults.Focus()
                System.Windows.Input.FocusManager.SetFocusedElement(System.Windows.Input.FocusManager.GetFocusScope(lvSearchResults), lvSearchResults)
                lvSearchResults.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub lvSearchResults_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        Dim incOrDec As Integer = 0
        ' Down moves unless the last item is selected, and Up moves unless the first is; e.g. with
        ' 5 results and index 4 selected, Down leaves it at 4. Up on the first result returns
        ' focus to the search box, and Enter opens the selected result.
        If e.Key = Key.Down AndAlso lvSearchResults.SelectedIndex <> lvSearchResults.Items.Count - 1 Then
            incOrDec = 1
        ElseIf e.Key = Key.Up AndAlso lvSearchResults.SelectedIndex > 0 Then
            incOrDec = -1
        ElseIf e.Key = Key.Up AndAlso lvSearchResults.SelectedIndex = 0 Then
            tbxSearch.Focus()
        ElseIf e.Key = Key.Enter Then
            openSearchResult(TryCast(lvSearchResults.SelectedItem, SearchResult))
        End If

        lvSearchResults.SelectedIndex += incOrDec
        ' Marks every key handled, so the list's own key handling does not move the selection a
        ' second time.
        e.Handled = True
    End Sub

    Private Sub lvSearchResults_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' A click chooses the result; the arrow keys and a new search only move the selection
        ' (Enter chooses, lvSearchResults_PreviewKeyDown).
        If Mouse.LeftButton = MouseButtonState.Pressed Then openSearchResult(TryCast(lvSearchResults.SelectedItem, SearchResult))
    End Sub

    ''' <summary>
    ''' Opens what a search result names: a module by its tile name, an address in the altatec
    ''' main program, an order, invoice, offer or purchase order in its module.
    ''' </summary>
    Private Sub openSearchResult(result As SearchResult)
        ' A missing selection ends here before the search bar closes.
        If result Is Nothing Then Exit Sub
        closeSearchBar()
        Select Case result.ResultType
            Case ResultType.Applications, ResultType.altatecModule
                openModule(result.Nummer)
            Case ResultType.altatecNumber, ResultType.MatchCode, ResultType.CompanyIdentification, ResultType.Contact
                ' Address-type results open only when their number is numeric, since CLng needs
                ' it.
                If IsNumeric(result.Nummer) Then AdresseOeffnen(CLng(result.Nummer))
            Case ResultType.JobNumber, ResultType.InvoiceNumber
                ' Job, invoice, offer and purchase order results open their module; the result's
                ' number is not passed on.
                openModule("Auftragsverwaltung")
            Case ResultType.OfferNumber
                openModule("Angebote")
            Case ResultType.OrderNumber
                openModule("Bestellungen")
        End Select
    End Sub

    ''' <summary>
    ''' Starts the module of a tile by its s_menue name through the tile actions of the altatec
    ''' menu (quabeTro); LiveUpdate starts the updater (001_altatecliveupdate) for the stable update.
    ''' </summary>
    Private Shared Sub openModule(name As String)
        ' The updater gets its own launch; every other name goes to ModulOeffnen.
        If name = "ALTATEC LiveUpdate" Then
            OpenSubModule("ALTATEC LiveUpdate", "altatec.liveupdate", "update")
        Else
            quabeTro.MainWindow.ModulOeffnen(name)
        End If
    End Sub

    Private Sub RadTileListFav_Drop(sender As Object, e As DragEventArgs) Handles RadTileListFav.Drop
        Dim strSql As String = String.Empty

        ' Builds one UPDATE per tile in the first favorites group, storing its DisplayIndex as
        ' Position, and sends them together; the constructor reads Position back to restore the
        ' order.
        For Each tileElement As Telerik.Windows.Controls.Tile In RadTileListFav.Groups(0).Items

            Dim favTile As Tile = CType(tileElement.Content, Tile)
            strSql &= String.Format("UPDATE `s_menue` SET `Position`={0} WHERE `User`='{1}' AND `Menuepunkt`='{2}';", tileElement.DisplayIndex, sqlEscape(Username), sqlEscape(favTile.Name))

        Next


        ' With no tiles the statement text stays empty.
        SQLExecute(strSql, "")
    End Sub

    Private Sub RadTileListFav_PreviewMouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Dim list As ItemsControl = CType(sender, ItemsControl)
        ' Finds the item container around the clicked element; a click outside a tile gives
        ' Nothing and nothing opens.
        Dim container As DependencyObject = ItemsControl.ContainerFromElement(list, TryCast(e.OriginalSource, DependencyObject))
        Dim tile As Tile = If(container Is Nothing, Nothing, TryCast(list.ItemContainerGenerator.ItemFromContainer(container), Tile))
        If tile IsNot Nothing Then openModule(tile.Name)
    End Sub

    Private Sub RadTileListFav_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim curr As Tile = CType(RadTileListFav.SelectedItem, Tile)
        ' Clears the selection right away so a tile does not stay selected after a click.
        RadTileListFav.SelectedIndex = -1
    End Sub

End Class
