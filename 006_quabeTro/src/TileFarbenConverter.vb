''' <summary>
''' Each getter picks a brush from AltatecFarben.altatecTheme and builds a new converted brush on every
''' read when a hex value applies. Themes not listed fall to the Case Else colour.
''' </summary>
Public Class TileFarbenConverter

    ''' <summary>
    ''' Black for the three light themes, "#B5CFE6" for the rest; any exception inside the Try,
    ''' including one raised while reading the theme, gives opaque white instead.
    ''' </summary>
    Public Shared ReadOnly Property WidgetFarbe As System.Windows.Media.SolidColorBrush
        Get
            Try
                ' Select Case compares the current theme with each listed enum member in order and
                ' returns from the first match.
                Select Case brinoFen.AltatecFarben.altatecTheme
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeichtN
                        ' ConvertFrom returns Object, so returning it from a SolidColorBrush
                        ' property relies on a run-time conversion, and a failed one would land in
                        ' the Catch.
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeicht
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLight
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case Else
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#B5CFE6")
                End Select
            Catch
                ' FromRgb sets alpha to 255, so this fallback is fully opaque white.
                Return New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(255, 255, 255))
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Light themes get fixed tile colours: LeichtN "#DEE4E4", Leicht white and Light "#436072".
    ''' Four other themes hand back the EMISBC brush as it is, while unlisted themes and exceptions
    ''' follow the same fallbacks as WidgetFarbe.
    ''' </summary>
    Public Shared ReadOnly Property TileFarbe As System.Windows.Media.SolidColorBrush
        Get
            Try
                Select Case brinoFen.AltatecFarben.altatecTheme
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeichtN
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#DEE4E4")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeicht
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#FFFFFF")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLight
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#436072")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECDark
                        ' The dark, blue, green and red themes take their tile colour from
                        ' AltatecFarben.EMISBC instead of a fixed hex value.
                        Return brinoFen.AltatecFarben.EMISBC
                    ' Dark, Blue, ThemeGreen and ThemeRed are four separate Case lines with
                    ' identical bodies, so merging them into one Case list would give the same
                    ' result.
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECBlue
                        Return brinoFen.AltatecFarben.EMISBC
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECThemeGreen
                        Return brinoFen.AltatecFarben.EMISBC
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECThemeRed
                        Return brinoFen.AltatecFarben.EMISBC
                    Case Else
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#B5CFE6")
                End Select
            Catch
                ' The same opaque white fallback as WidgetFarbe.
                Return New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(255, 255, 255))
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Tile text is "#3D5768" for LeichtN, Leicht and unlisted themes, white for Light, and the
    ''' EMISFC brush for Dark, Blue, ThemeGreen and ThemeRed.
    ''' </summary>
    Public Shared ReadOnly Property TileBildTextFarbe As System.Windows.Media.SolidColorBrush
        Get
            Try
                Select Case brinoFen.AltatecFarben.altatecTheme
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeichtN
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#3D5768")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeicht
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#3D5768")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLight
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#FFFFFF")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECDark
                        ' The same four themes take their text colour from AltatecFarben.EMISFC.
                        Return brinoFen.AltatecFarben.EMISFC
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECBlue
                        Return brinoFen.AltatecFarben.EMISFC
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECThemeGreen
                        Return brinoFen.AltatecFarben.EMISFC
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECThemeRed
                        Return brinoFen.AltatecFarben.EMISFC
                    Case Else
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#3D5768")
                End Select

            Catch
                ' Unlike the other getters, an exception here gives the same "#3D5768" brush as
                ' the Case Else branch, not white.
                Return (New System.Windows.Media.BrushConverter).ConvertFrom("#3D5768")
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Every branch, Case Else included, returns "#000000", so the theme never changes the result;
    ''' only an exception swaps in opaque white.
    ''' </summary>
    Public Shared ReadOnly Property AnwenderFarbe As System.Windows.Media.SolidColorBrush
        Get
            Try
                Select Case brinoFen.AltatecFarben.altatecTheme
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeichtN
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLeicht
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case brinoFen.GardeBex.Enums.Theme.ALTATECLight
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                    Case Else
                        Return (New System.Windows.Media.BrushConverter).ConvertFrom("#000000")
                End Select
            Catch
                ' The same white fallback as WidgetFarbe and TileFarbe, built with alpha 255 by
                ' FromRgb.
                Return New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(255, 255, 255))
            End Try
        End Get
    End Property

End Class
