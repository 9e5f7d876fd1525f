Imports MySql.Data.MySqlClient
Imports brinoFen
Imports SelectionMenu

''' <summary>
''' The dashboard keeps its favourites in s_menue and its profile settings in MenuSettings.xml of
''' the user's home. The search and the tile lists live in the window and cannot load under Mono.
''' </summary>
Public Class MenuTests

    Private Shared ReadOnly Benutzer As String = "T058" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Shared Sub New()
        For Each s In {({"ODBCSERVER", "127.0.0.1"}), ({"ODBCPORT", "3306"}), ({"ODBCDBName", "ALTATEC"}), ({"ODBCUser", "altatec"}), ({"ODBCKennwort", ""})}
            SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", s(0), s(1))
        Next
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
End Class
