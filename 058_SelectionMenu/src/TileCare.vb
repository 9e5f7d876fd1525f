' Turns context-menu actions on Telerik tiles into calls on
' MainWindow.Instance.TileViewModelObject by translating a visual tile into a list index, and
' stores favourite marks in the s_menue table. getIndex counts the tile's position across all
' groups in display order, while getIndex2 counts only within the first group of RadTileListFav.
' ModifyTile uses getIndex2, while RemoveTile and AddToFavorite use getIndex.
Imports System.Windows
Imports Telerik.Windows.Controls

Public Class TileCare

    Private Function getIndex(ByVal tile As Telerik.Windows.Controls.Tile) As Integer
        Dim result As Integer
        ' Adds the item counts of every group shown before the tile's group. For example, with
        ' groups of 3 and 5 items and the tile third in the group at DisplayIndex 2, the result is
        ' 3 + 5 + 2 = 10. A tile in the first group skips the loop.
        For i As Integer? = 0 To tile.Group.DisplayIndex - 1 Step 1
            result += MainWindow.Instance.GroupInstance.Item(i).Items.Count
        Next
        result += tile.Group.Items.IndexOf(tile)
        Return result
    End Function

    Private Function getIndex2(ByVal tile As Telerik.Windows.Controls.Tile) As Integer
        ' Returns -1 if the tile is not in the first favourites group.
        Return MainWindow.Instance.RadTileListFav.Groups.ElementAt(0).Items.IndexOf(tile)
    End Function

    Public Sub ModifyTile(ByVal tile As Telerik.Windows.Controls.Tile, ByVal tileType As TileType)
        Dim index As Integer = Me.getIndex2(tile)
        MainWindow.Instance.TileViewModelObject.ModifyFavorite(index, tileType, True)
        MainWindow.Instance.TileViewModelObject.RefreshFavorites()
    End Sub

    Public Sub RemoveTile(ByVal tile As Telerik.Windows.Controls.Tile)
        MainWindow.Instance.TileViewModelObject.RemoveFromFavorite(Me.getIndex(tile))
    End Sub

    ''' <summary>
    ''' Writes a tile's favourite mark to the user's s_menue row (Favorit -1 or 0), so the next start
    ''' shows the same favourites. A tile without a row gets one (active, single size, at the end).
    ''' </summary>
    Public Shared Sub SaveFavorite(ByVal group As String, ByVal name As String, ByVal favorite As Boolean)
        Using con As New MySql.Data.MySqlClient.MySqlConnection(brinoFen.altatecClass.getDBConn())
            con.Open()
            Using cmd As New MySql.Data.MySqlClient.MySqlCommand("UPDATE `s_menue` SET `Favorit`=@f WHERE `User`=@u AND `Menuepunkt`=@m;", con)
                cmd.Parameters.AddWithValue("@f", If(favorite, -1, 0))
                cmd.Parameters.AddWithValue("@u", If(brinoFen.altatecClass.Username, ""))
                cmd.Parameters.AddWithValue("@m", name)
                ' @g is not used by the UPDATE, but it is added now so the same command can run
                ' the INSERT below with all its parameters in place.
                cmd.Parameters.AddWithValue("@g", group)
                If cmd.ExecuteNonQuery() = 0 Then
                    cmd.CommandText = "INSERT INTO `s_menue` (`User`, `Menue`, `Menuepunkt`, `Aktiv`, `Favorit`, `Groesse`, `Position`, `Hauptmenue`) VALUES (@u, @g, @m, -1, @f, 0, 99, 0);"
                    cmd.ExecuteNonQuery()
                End If
            End Using
        End Using
    End Sub

    Public Sub AddToFavorite(ByVal tile As Telerik.Windows.Controls.Tile)
        MainWindow.Instance.TileViewModelObject.AddToFavorite(Me.getIndex(tile))
    End Sub

End Class
