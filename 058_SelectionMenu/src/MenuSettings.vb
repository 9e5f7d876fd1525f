''' <summary>
''' Settings that SettingsManager stores as XML; Links and WallpaperSettings start non-null, and
''' UseStandardSettings enables UseGoogleNews and calls the wallpaper's own UseStandardSettings.
''' </summary>
<Serializable> _
Public Class MenuSettings

#Region "Properties"
    Public Property Links As New List(Of TileLink)
    Public Property UseGoogleNews As Boolean
    Public Property WallpaperSettings As New WallpaperSettings

#End Region

#Region "Methods"
    Public Sub UseStandardSettings()
        Me.UseGoogleNews = True
        Me.WallpaperSettings.UseStandardSettings()
    End Sub

#End Region

End Class
