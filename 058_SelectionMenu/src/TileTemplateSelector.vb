' Chooses a tile's DataTemplate: in Home view the ComCenter tile gets ComCenterTemplate when its
' favourite size is Quadruple, and every other case gets TileTemplate.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls

Public Class TileTemplateSelector
    Inherits DataTemplateSelector

#Region "Properties"
    Private _ComCenterTemplate As DataTemplate
    Public Property ComCenterTemplate() As DataTemplate
        Get
            Return _ComCenterTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _ComCenterTemplate = value
        End Set
    End Property

    Private _TileTemplate As DataTemplate
    Public Property TileTemplate() As DataTemplate
        Get
            Return _TileTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _TileTemplate = value
        End Set
    End Property

#End Region

#Region "Methods"
    Public Overrides Function SelectTemplate(ByVal item As Object, ByVal container As DependencyObject) As DataTemplate
        If MainWindow.Instance.ViewMode = ViewMode.Home Then
            ' In Home view every item must be a Tile, or DirectCast throws.
            Dim selectedTile As Tile = DirectCast(item, Tile)
            Dim index As Integer = MainWindow.Instance.TileViewModelObject.TilesFavorite.IndexOf(selectedTile)
            ' AndAlso stops at index -1, so TilesFavoriteSize is never read for a tile missing
            ' from the favourites. For example, ComCenter at index 2 with size Double still falls
            ' through to TileTemplate.
            If index > -1 AndAlso MainWindow.Instance.TileViewModelObject.TilesFavoriteSize(index) = TileType.Quadruple AndAlso selectedTile.Name = "ComCenter" Then
                Return ComCenterTemplate
            End If
        End If
        Return TileTemplate
    End Function

#End Region

End Class
