Namespace GardeBex

    ''' <summary>
    ''' Theme and colour helpers of the brinoFen controls. The gradient colours come from 040's
    ''' GardeBex.ThemeManager; the theme itself is the ALTATECStyle setting
    ''' (TelerikThemeSelection.THEME_REG) that AltatecFarben and TelerikThemeSelection read.
    ''' </summary>
    Public Class LantelixThemeManager
        Inherits Global.GardeBex.ThemeManager

        ''' <summary>
        ''' Reads the stored style name ("gray" when none is set, as TelerikThemeSelection does);
        ''' a name that is no Theme member gives Theme.undefined. Setting writes the name back.
        ''' </summary>
        Public Shared Shadows Property Theme As Enums.Theme
            Get
                Dim t As Enums.Theme
                If [Enum].TryParse(altatecClass.getREG(TelerikThemeSelection.THEME_REG, "gray"), True, t) Then Return t
                Return Enums.Theme.undefined
            End Get
            Set(value As Enums.Theme)
                altatecClass.WriteReg(TelerikThemeSelection.THEME_REG, value.ToString())
            End Set
        End Property

        ''' <summary>
        ''' A brush from a colour string such as "#505557".
        ''' </summary>
        Public Shared Function ToBrush(color As String) As Media.SolidColorBrush
            Return New Media.SolidColorBrush(CType(Media.ColorConverter.ConvertFromString(color), Media.Color))
        End Function

        ''' <summary>
        ''' A brush from an OLE colour (as VB6 stored them: red in the low byte, then green, then blue).
        ''' </summary>
        Public Shared Function ConvertOleToSolidBrush(oleColor As Integer) As Media.SolidColorBrush
            Dim c = System.Drawing.ColorTranslator.FromOle(oleColor)
            Return New Media.SolidColorBrush(Media.Color.FromRgb(c.R, c.G, c.B))
        End Function

        ''' <summary>
        ''' "#RRGGBB" of a colour, as HTML and CSS take it.
        ''' </summary>
        Public Shared Function ColorToHexString(color As Media.Color) As String
            Return String.Format("#{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B)
        End Function
    End Class

End Namespace
