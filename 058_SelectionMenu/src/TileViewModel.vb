' Keeps the full tile catalogue and a favorites subset, and shows each to a RadTileList through a
' collection view. Tiles come in through Add, which skips names in IgnoreTiles, and PresentView
' must run before Filter because it creates the views and groups the catalogue by Group. Each
' favorites change updates the favorites list and its parallel size list, saves the change through
' TileCare or an SQL update, then rebinds MainWindow.Instance.RadTileListFav. After that rebind,
' the context menu and the stored tile sizes are set again on the rebuilt tile items.
Imports Telerik.Windows.Controls
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Windows.Data
Imports System.Windows.Controls
Imports System.Windows


Public Class TileViewModel
    Public TileToBeTemplated As Tile
    Private _Tiles As New List(Of Tile)
    Private _TilesFavorite As New List(Of Tile)
    Private _TileView As ICollectionView
    Private _TileViewFavorites As ICollectionView
    ''' <summary>
    ''' Holds one TileType per favorite at the same index as _TilesFavorite, so every add or remove
    ''' must change both lists together.
    ''' </summary>
    Private _TilesFavoriteSize As New List(Of TileType)
    Private _IgnoreTiles As List(Of String)

#Region "Properties"
    Property Tiles As List(Of Tile)
        Get
            Return _Tiles
        End Get
        Set(value As List(Of Tile))
            _Tiles = value
        End Set
    End Property
    Property TilesFavorite As List(Of Tile)
        Get
            Return _TilesFavorite
        End Get
        Set(value As List(Of Tile))
            _TilesFavorite = value
        End Set
    End Property

    Property TileView As ICollectionView
        Get
            Return _TileView
        End Get
        Set(value As ICollectionView)
            _TileView = value
        End Set
    End Property
    Property TileViewFavorites As ICollectionView
        Get
            Return _TileViewFavorites
        End Get
        Set(value As ICollectionView)
            _TileViewFavorites = value
        End Set
    End Property
    Property TilesFavoriteSize As List(Of TileType)
        Get
            Return _TilesFavoriteSize
        End Get
        Set(value As List(Of TileType))
            _TilesFavoriteSize = value
        End Set
    End Property
    Property IgnoreTiles As List(Of String)
        Get
            Return _IgnoreTiles
        End Get
        Set(value As List(Of String))
            _IgnoreTiles = value
        End Set
    End Property
#End Region
    Sub New()

        For i As Integer = 0 To _TilesFavorite.Count - 1
            _TilesFavoriteSize.Add(_TilesFavorite(i).TileType)
        Next
        Me.IgnoreTiles = New List(Of String)

    End Sub

    Sub PresentView()
        Me._TileView = CollectionViewSource.GetDefaultView(_Tiles)
        Me._TileViewFavorites = CollectionViewSource.GetDefaultView(_TilesFavorite)
        _TileView.GroupDescriptions.Add(New PropertyGroupDescription("Group"))
    End Sub
    Sub Filter(pattern As String)
        ' Only the tile name is lowered, and Contains is case-sensitive, so the pattern must
        ' already be lowercase: "Mail" matches no name, while "mail" matches "Webmail".
        _TileView.Filter = Function(item As Object) CType(item, Tile).Name.ToLower().Contains(pattern)
    End Sub
    ''' <summary>
    ''' The tileType argument is not read. With favorites set, the stored sizes go by index to the
    ''' items of the first group; otherwise every tile in every group becomes Single.
    ''' </summary>
    Sub ResizeTiles(tileList As RadTileList, tileType As TileType, Optional favorites As Boolean = False)
        If favorites Then
            For i As Integer = 0 To _TilesFavoriteSize.Count - 1
                tileList.Groups.ElementAt(0).Items.Item(i).TileType = _TilesFavoriteSize(i)
            Next
        Else
            For Each group As TileGroup In tileList.Groups
                For Each item As Telerik.Windows.Controls.Tile In group.Items
                    item.TileType = Telerik.Windows.Controls.TileType.Single
                Next
            Next
        End If
    End Sub
    Sub DeleteIgnoredTiles()
        ' Also drops tiles added before their names were put in IgnoreTiles, which Add alone
        ' cannot catch.
        Tiles.RemoveAll(Function(x) IgnoreTiles.Contains(x.Name))
    End Sub
    Sub Add(category As String, name As String, caption As String, icon As TileIcon, Optional tileType As TileType = Telerik.Windows.Controls.TileType.Single)
        If Not IgnoreTiles.Contains(name) Then
            _Tiles.Add(New Tile(category, name, caption, icon, tileType))
        End If
    End Sub
    Sub AddToFavorite(index As Integer)
        ' SaveFavorite runs after the list call even when that tile was already a favorite.
        AddToFavorite(New List(Of Integer)() From {index})
        TileCare.SaveFavorite(_Tiles(index).Group, _Tiles(index).Name, True)
    End Sub

    Sub AddToFavorite(indices As List(Of Integer))
        For Each index As Integer In indices
            Dim selectedTile As Tile = _Tiles(index)
            ' A tile already in the favorites (matched by Name) ends the method at once, so later
            ' indices and the rebind below are skipped.
            If _TilesFavorite.Find(Function(x) x.Name = selectedTile.Name) IsNot Nothing Then
                Exit Sub
            End If
            _TilesFavorite.Add(_Tiles(index))
            _TilesFavoriteSize.Add(_Tiles(index).TileType)
        Next index
        Me._TileViewFavorites = CollectionViewSource.GetDefaultView(_TilesFavorite)


        ' Refresh
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Nothing
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Me.TileViewFavorites
        MainWindow.Instance.TileViewModelObject.AssignContextMenu(MainWindow.Instance.RadTileListFav, TileContextMenu.InstanceFavorite)
        MainWindow.Instance.TileViewModelObject.ResizeTiles(MainWindow.Instance.RadTileListFav, TileType.Single, True)
    End Sub

    Sub RemoveFromFavorite(index As Integer)
        ' Group and Name are read before RemoveAt, which is why saving comes first here.
        TileCare.SaveFavorite(_TilesFavorite(index).Group, _TilesFavorite(index).Name, False)

        _TilesFavorite.RemoveAt(index)
        _TilesFavoriteSize.RemoveAt(index)


        Me._TileViewFavorites = CollectionViewSource.GetDefaultView(_TilesFavorite)
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Nothing
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Me.TileViewFavorites
        RefreshFavorites()
        MainWindow.Instance.TileViewModelObject.AssignContextMenu(MainWindow.Instance.RadTileListFav, TileContextMenu.InstanceFavorite)

    End Sub
    Sub ModifyFavorite(index As Integer, tileType As TileType, Optional saveInDatabase As Boolean = True)
        ' The size list changes even when saveInDatabase is False, so the display keeps the new
        ' size without a database write.
        _TilesFavoriteSize(index) = tileType

        Dim favoriteTile As Tile = _TilesFavorite(index)
        If saveInDatabase Then
            ' Convert.ToInt32 writes the enum's numeric value. Username and tile name go through
            ' EscapeSql because they are placed inside quoted SQL literals.
            brinoFen.altatecClass.SQLExecute(String.Format("UPDATE `s_menue` SET `Groesse`={0} WHERE `User`='{1}' AND `Menuepunkt`='{2}';", Convert.ToInt32(tileType), EscapeSql(brinoFen.altatecClass.Username), EscapeSql(favoriteTile.Name)), "")
        End If

    End Sub

    Private Shared Function EscapeSql(value As String) As String
        If value Is Nothing Then Return value
        ' Backslashes are doubled first so that the quotes added next are not escaped a second
        ' time; for example, it's becomes it''s.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    Sub RefreshFavorites()


        ' Setting ItemsSource to Nothing and back makes the list rebuild its tile items. The items
        ' are new after that, so the context menu and sizes have to be applied again.
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Nothing
        CType(MainWindow.Instance.RadTileListFav, ItemsControl).ItemsSource = Me.TileViewFavorites
        MainWindow.Instance.TileViewModelObject.AssignContextMenu(MainWindow.Instance.RadTileListFav, TileContextMenu.InstanceFavorite)
        MainWindow.Instance.TileViewModelObject.ResizeTiles(MainWindow.Instance.RadTileListFav, TileType.Single, True)
    End Sub


    Sub AssignContextMenu(tileList As RadTileList, contextMenu As ContextMenu)
        For Each group As TileGroup In tileList.Groups
            For Each item As Telerik.Windows.Controls.Tile In group.Items
                ' Every tile gets the same ContextMenu instance, not a copy.
                item.ContextMenu = contextMenu
            Next
        Next group
    End Sub

End Class
