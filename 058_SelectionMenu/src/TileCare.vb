Imports System.Windows
Imports Telerik.Windows.Controls

Public Class TileCare

    ''' <summary>
    ''' Gives the tile's position in one flat list over all groups. For example, groups of 3 and 5
    ''' tiles with this tile at position 2 of the second group give 3 + 2 = 5.
    ''' </summary>
    Private Function getIndex(ByVal tile As Telerik.Windows.Controls.Tile) As Integer
        Dim result As Integer
        For i As Integer? = 0 To tile.Group.DisplayIndex - 1 Step 1
            result += MainWindow.Instance.GroupInstance.Item(i).Items.Count
        Next
        result += tile.Group.Items.IndexOf(tile)
        Return result
    End Function

    ''' <summary>
    ''' Counts positions only within the first favorites group.
    ''' </summary>
    Private Function getIndex2(ByVal tile As Telerik.Windows.Controls.Tile) As Integer
        Dim result As Integer = MainWindow.Instance.RadTileListFav.Groups.ElementAt(0).Items.IndexOf(tile)
        Return result
    End Function

    Public Sub ModifyTile(ByVal tile As Telerik.Windows.Controls.Tile, ByVal tileType As TileType)
        Dim index As Integer = Me.getIndex2(tile)
        ' The size is stored before the refresh, so the template selector reads the new size.
        MainWindow.Instance.TileViewModelObject.ModifyFavorite(index, tileType, True)
        MainWindow.Instance.TileViewModelObject.RefreshFavorites()
    End Sub

    Public Sub RemoveTile(ByVal tile As Telerik.Windows.Controls.Tile)
        MainWindow.Instance.TileViewModelObject.RemoveFromFavorite(Me.getIndex(tile))
    End Sub

    Public Sub AddToFavorite(ByVal tile As Telerik.Windows.Controls.Tile)
        MainWindow.Instance.TileViewModelObject.AddToFavorite(Me.getIndex(tile))
    End Sub

End Class
