Imports System.Reflection
Imports System.Runtime.Serialization
Imports MySql.Data.MySqlClient
Imports brinoFen
Imports SelectionMenu

''' <summary>
''' The dashboard keeps its favourites in s_menue and its profile settings in MenuSettings.xml of
''' the user's home. The window is not built (Mono has no WPF): its tile lists are set as its XAML makes them.
''' </summary>
Public Class MenuTests

    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared ReadOnly Benutzer As String = "T058" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Shared Sub New()
        Einstellungen()
        altatecClass.getDBConn()
        altatecClass.Username = Benutzer
        altatecClass.gWAVPfad = IO.Path.Combine(IO.Path.GetTempPath(), "t058-" & Benutzer) & "/"
    End Sub

    Private Shared Function Zeilen(menuepunkt As String) As List(Of Object())
        Dim liste As New List(Of Object())
        Using con As New MySqlConnection(altatecClass.getDBConn())
            con.Open()
            Using cmd As New MySqlCommand("SELECT Menue, Aktiv, Favorit, Groesse FROM s_menue WHERE `User`=@u AND Menuepunkt=@m;", con)
                cmd.Parameters.AddWithValue("@u", Benutzer)
                cmd.Parameters.AddWithValue("@m", menuepunkt)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        liste.Add({r.GetString(0), r.GetInt32(1), r.GetInt32(2), r.GetInt32(3)})
                    End While
                End Using
            End Using
        End Using
        Return liste
    End Function

    <Fact>
    Public Sub FavouriteAddedAndRemovedIsWrittenToSMenue()
        TileCare.SaveFavorite("ALTATEC-CRM", "Terminplaner", True)
        Assert.Equal({New Object() {"ALTATEC-CRM", -1, -1, 0}}, Zeilen("Terminplaner"))

        TileCare.SaveFavorite("ALTATEC-CRM", "Terminplaner", False)
        Assert.Equal({New Object() {"ALTATEC-CRM", -1, 0, 0}}, Zeilen("Terminplaner"))

        TileCare.SaveFavorite("ALTATEC-CRM", "Terminplaner", True)
        Assert.Equal({New Object() {"ALTATEC-CRM", -1, -1, 0}}, Zeilen("Terminplaner"))
    End Sub

    <Fact>
    Public Sub TileAddedToFavouritesComesUpInTheFavouritesList()
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(MainWindow)), MainWindow)
        MainWindow.Instance = w
        w.TileCare = New TileCare()
        w.TileViewModelObject = New TileViewModel()
        GetType(MainWindow).GetMethod("initAllModuleTiles", Alle).Invoke(w, Nothing)
        Dim alleModule As New Telerik.Windows.Controls.RadTileList With {.ItemsSource = w.TileViewModelObject.Tiles}
        Dim favoriten As New Telerik.Windows.Controls.RadTileList
        GetType(MainWindow).GetField("_RadTileList", Alle).SetValue(w, alleModule)
        GetType(MainWindow).GetField("_RadTileListFav", Alle).SetValue(w, favoriten)
        w.TileViewModelObject.PresentView()
        MainWindow.GroupInstance = alleModule.Groups

        ' "Zu Favoriten hinzufügen" on the fourth tile of the second group (ALTATEC-Auftrag).
        w.TileCare.AddToFavorite(CType(alleModule.Groups(1).Items(3), Telerik.Windows.Controls.Tile))

        Assert.Equal({"Bestellungen"}, w.TileViewModelObject.TilesFavorite.Select(Function(t) t.Name).ToArray())
        Dim kachel = CType(favoriten.Groups.Single().Items.Single(), Telerik.Windows.Controls.Tile)
        Assert.Same(TileContextMenu.InstanceFavorite, kachel.ContextMenu)
        Assert.Equal({New Object() {"ALTATEC-Auftrag", -1, -1, 0}}, Zeilen("Bestellungen"))
    End Sub

    <Fact>
    Public Sub LiveTileOfAUserWithoutUnreadMailLoadsTheFollowUps()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Using con As New MySqlConnection(altatecClass.getDBConn())
            con.Open()
            Using cmd As New MySqlCommand("INSERT INTO wiedervorlage (Nummer, von_mitarbeiter, an_mitarbeiter, `text`, erledigt) VALUES (@n, 'Chef', @u, 'Rückruf', 0);", con)
                cmd.Parameters.AddWithValue("@n", nr)
                cmd.Parameters.AddWithValue("@u", Benutzer)
                cmd.ExecuteNonQuery()
                Try
                    Dim w = CType(FormatterServices.GetUninitializedObject(GetType(MainWindow)), MainWindow)
                    GetType(MainWindow).GetMethod("refreshLiveTileContent", Alle).Invoke(w, Nothing)

                    Assert.Equal(0, StaticDataContext.ComCenter.UnreadMessages)
                    Assert.Contains(StaticDataContext.Resubmission.Resubmissions, Function(r) r.Nummer = nr.ToString() AndAlso r.Subject = "Rückruf" AndAlso r.Message = "")
                Finally
                    cmd.CommandText = "DELETE FROM wiedervorlage WHERE Nummer=@n;"
                    cmd.ExecuteNonQuery()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExportedSettingsAreReadBackByImport()
        Dim quelle As New SettingsManager()
        quelle.MenuSettings.UseGoogleNews = Not quelle.MenuSettings.UseGoogleNews
        quelle.MenuSettings.WallpaperSettings.DiashowChangeInterval = 42
        quelle.MenuSettings.WallpaperSettings.DiashowImages.Add("/tmp/bild-" & Benutzer & ".jpg")
        Dim datei = IO.Path.Combine(quelle.Directory, "export.xml")
        quelle.ExportSettings(datei)

        Dim ziel As New SettingsManager()
        Assert.NotEqual(quelle.MenuSettings.UseGoogleNews, ziel.MenuSettings.UseGoogleNews)
        ziel.ImportSettings(datei)

        Assert.Equal(quelle.MenuSettings.UseGoogleNews, ziel.MenuSettings.UseGoogleNews)
        Assert.Equal(42, ziel.MenuSettings.WallpaperSettings.DiashowChangeInterval)
        Assert.Equal({"/tmp/bild-" & Benutzer & ".jpg"}, ziel.MenuSettings.WallpaperSettings.DiashowImages.ToArray())
    End Sub

    <Fact>
    Public Sub DiashowIntervalOfFiveMinutesCanBeSet()
        Dim manager As New WallpaperManager()
        manager.SetIntervalInSec(300)
        manager.SetPreviewIntervalInSec(30)

        Assert.Equal(300, manager.IntervalInSec)
        Assert.Equal(300000000L, manager.PreviewInterval)
    End Sub

    <Fact>
    Public Sub RemovingTheShownWallpaperStartsAgainAtTheFirst()
        Dim manager As New WallpaperManager()
        manager.Wallpapers = New ObjectModel.ObservableCollection(Of String) From {"/tmp/a.jpg", "/tmp/b.jpg", "/tmp/c.jpg"}
        Dim tick = GetType(WallpaperManager).GetMethod("Timer_Tick", Alle)
        tick.Invoke(manager, Nothing)
        tick.Invoke(manager, Nothing)
        Assert.Equal("/tmp/c.jpg", manager.CurrentWallpaper)

        ' The shown (last) image is removed, as "Bild entfernen" does: the rotation goes on with the first.
        manager.Wallpapers.RemoveAt(2)
        tick.Invoke(manager, Nothing)
        Assert.Equal("/tmp/a.jpg", manager.CurrentWallpaper)
    End Sub
End Class
