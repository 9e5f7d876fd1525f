<Serializable>
Public Class WallpaperSettings
    Property UseDiashow As Boolean
    Property BackgroundImage As String
    Property DiashowImages As New List(Of String)
    ''' <summary>
    ''' UTIL: The uninterrupted time how long an image is shown
    ''' </summary>
    ''' <value>The uninterrupted time in seconds.</value>
    Property DiashowChangeInterval As Integer


    ''' <summary>
    ''' Only sets the change interval to 10 seconds. Every other property keeps its value.
    ''' </summary>
    Sub UseStandardSettings()
        DiashowChangeInterval = 10

    End Sub
End Class
