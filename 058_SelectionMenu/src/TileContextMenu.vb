' Builds two shared context menus on first use. Instance has one item that adds a tile to the
' favourites; InstanceFavorite has a size submenu (Single, Double, Quadruple) and a remove item.
' Each menu is one object reused for every tile, so at click time the handlers find the tile
' through PlacementTarget and pass it to MainWindow.Instance.TileCare.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls

Public Class TileContextMenu

    Public Shared Property Instance() As ContextMenu
        Get
            ' Assigning Nothing through the setter makes the next read build a new menu; assigning
            ' some other menu means createContextMenu never runs.
            If _Instance Is Nothing Then
                createContextMenu()
            End If
            Return _Instance
        End Get
        Set(ByVal value As ContextMenu)
            _Instance = value
        End Set
    End Property
    Private Shared _Instance As ContextMenu

    Public Shared Property InstanceFavorite() As ContextMenu
        Get
            If _InstanceFavorite Is Nothing Then
                createFavContextMenu()
            End If
            Return _InstanceFavorite
        End Get
        Set(ByVal value As ContextMenu)
            _InstanceFavorite = value
        End Set
    End Property
    Private Shared _InstanceFavorite As ContextMenu

#Region "Methods"
    Private Shared Sub createContextMenu()
        _Instance = New ContextMenu()

        'Zu Favoriten hinzufügen'
        Dim add2Fav As New MenuItem()
        add2Fav.Header = "Zu Favoriten hinzufügen"
        AddHandler add2Fav.Click, _
            Sub(sender As Object, e As RoutedEventArgs)
                ' PlacementTarget is the element the menu was opened on, so the menu must be
                ' attached to a Telerik Tile or DirectCast throws. The handler reads the shared
                ' _Instance field at click time, not the menu it was added to.
                MainWindow.Instance.TileCare.AddToFavorite(DirectCast(_Instance.PlacementTarget, Telerik.Windows.Controls.Tile))
            End Sub
        _Instance.Items.Add(add2Fav)


    End Sub

    Private Shared Sub createFavContextMenu()
        _InstanceFavorite = New ContextMenu()
        'Größe ändern'
        Dim sizeType As New MenuItem()
        sizeType.Header = "Größe ändern"

        Dim [single] As New MenuItem()
        [single].Header = "Single"
        AddHandler [single].Click, _
            Sub(sender As Object, e As RoutedEventArgs)
                ' Each size item passes its own TileType to ModifyTile, which finds the tile by
                ' its position within the favourites group.
                MainWindow.Instance.TileCare.ModifyTile(DirectCast(_InstanceFavorite.PlacementTarget, Telerik.Windows.Controls.Tile), TileType.Single)
            End Sub

        sizeType.Items.Add([single])

        Dim [double] As New MenuItem()
        [double].Header = "Double"
        AddHandler [double].Click, _
            Sub(sender As Object, e As RoutedEventArgs)
                MainWindow.Instance.TileCare.ModifyTile(DirectCast(_InstanceFavorite.PlacementTarget, Telerik.Windows.Controls.Tile), TileType.Double)
            End Sub
        sizeType.Items.Add([double])

        Dim quadruple As New MenuItem()
        quadruple.Header = "Quadruple"
        AddHandler quadruple.Click, _
            Sub(sender As Object, e As RoutedEventArgs)
                MainWindow.Instance.TileCare.ModifyTile(DirectCast(_InstanceFavorite.PlacementTarget, Telerik.Windows.Controls.Tile), TileType.Quadruple)
            End Sub
        sizeType.Items.Add(quadruple)

        _InstanceFavorite.Items.Add(sizeType)

        'Von Favoriten entfernen'
        Dim rem2Fav As New MenuItem()
        rem2Fav.Header = "Von Favoriten entfernen"
        AddHandler rem2Fav.Click, _
            Sub(sender As Object, e As RoutedEventArgs)
                ' Removal goes through RemoveTile, which finds the tile by its index counted
                ' across all groups, not by the favourites-group position that resizing uses.
                MainWindow.Instance.TileCare.RemoveTile(DirectCast(_InstanceFavorite.PlacementTarget, Telerik.Windows.Controls.Tile))
            End Sub

        _InstanceFavorite.Items.Add(rem2Fav)


    End Sub

#End Region

End Class
