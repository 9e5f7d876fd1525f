' Supplies the WPF brushes and the background image that colour the application according to the
' user's theme. Most properties ask altatecTheme, which reads the ALTATECStyle setting once and
' keeps it in a shared field. They then map that theme to a colour through a Select or the
' getBrush helper, usually building a new brush on each read. Two brushes are filled on first use
' and keep that theme's colour afterwards, and getDesign, setDesign and Design read and write the
' per-user theme in the s_user and s_userzusatz tables apart from the kept theme. Option Compare
' Text makes the = and <> string comparisons in this file ignore case, but it does not affect
' calls to String.Equals.
Option Compare Text
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' Gibt die aktuellen AltatecFarben zurück, die sich unter Verwendung der von GardeBex implementierten, einstellbaren Themes richten
''' </summary>
Public Class AltatecFarben

    ''' <summary>
    ''' Zero means the theme has not been read yet; the altatecTheme getter then looks it up again from
    ''' the ALTATECStyle setting.
    ''' </summary>
    Private Shared _altatecTheme As GardeBex.Enums.Theme
    ''' <summary>
    ''' A new brush is converted from the hex string on every read, so callers never share an
    ''' instance; ConvertFrom returns Object, and the result relies on implicit conversion to
    ''' SolidColorBrush.
    ''' </summary>
    Public Shared ReadOnly Property AltatecGrau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#E4E4DE")
        End Get
    End Property

    ''' <summary>
    ''' This is a fixed colour that does not depend on the theme, built through
    ''' LantelixThemeManager.ToBrush rather than BrushConverter.
    ''' </summary>
    Public Shared ReadOnly Property AltatecMouseOverGrau() As SolidColorBrush
        Get
            Return GardeBex.LantelixThemeManager.ToBrush("#505557")
        End Get
    End Property

    Public Shared ReadOnly Property AltatecPressedGrau() As SolidColorBrush
        Get
            Return GardeBex.LantelixThemeManager.ToBrush("#373B3D")
        End Get
    End Property

    Public Shared ReadOnly Property AltatecBlau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#BBCEFD")
        End Get
    End Property

    Public Shared ReadOnly Property AltatecSchwarz() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#3D4244")
        End Get
    End Property

    ''' <summary>
    ''' _fontBrush is overwritten on every EMISFC read. _tbcGelbBrush and _tbcFokusBrush are filled
    ''' once and never cleared, not even by ResetFarben.
    ''' </summary>
    Private Shared _fontBrush As SolidColorBrush = Nothing
    Private Shared _tbcGelbBrush As SolidColorBrush = Nothing
    Private Shared _tbcFokusBrush As SolidColorBrush = Nothing
    Private Shared _EMISBCWeiss As SolidColorBrush = Nothing
    Private Shared _EMISBCTo As SolidColorBrush = Nothing
    Private Shared _ALTATECBtnBorder As SolidColorBrush = Nothing
    Private Shared _EMISBCGridEven As SolidColorBrush = Nothing
    Private Shared _EMISBCGridOdd As SolidColorBrush = Nothing

    ''' <summary>
    ''' Only gray and light get their own colour, while dark and every other theme share the Else
    ''' value. Each read resolves altatecTheme and builds a new brush.
    ''' </summary>
    Public Shared ReadOnly Property AltatecDunkelGelb() As SolidColorBrush
        Get
            Select Case altatecTheme
                Case GardeBex.Enums.Theme.gray
                    Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(12119806)
                Case GardeBex.Enums.Theme.light
                    Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14675967)
                Case GardeBex.Enums.Theme.dark
                    Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                Case Else
                    Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
            End Select
        End Get

    End Property

    Public Shared ReadOnly Property AltatecGelb() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#FFFFC0")
        End Get
    End Property

    Public Shared ReadOnly Property AltatecHellBlau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#E1EAF7")
        End Get
    End Property

    Public Shared ReadOnly Property AltatecHimmelBlau() As SolidColorBrush
        Get
            Return GardeBex.LantelixThemeManager.ToBrush("#79B0D2")
        End Get
    End Property

    Public Shared ReadOnly Property TabellenBlau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#95CAFF")
        End Get
    End Property

    Public Shared ReadOnly Property TabellenRot() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#FFB7DB")
        End Get
    End Property


    ''' <summary>
    ''' Private, and used by TitelleistenHintergrund when the style is blue.
    ''' </summary>
    Private Shared ReadOnly Property TitelBlau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#5A7FBB")
        End Get
    End Property

    Public Shared ReadOnly Property TitelGrau() As SolidColorBrush
        Get
            Return New System.Windows.Media.BrushConverter().ConvertFrom("#3D4244")
        End Get
    End Property

    Public Shared ReadOnly Property TitelleistenHintergrund() As SolidColorBrush
        Get
            ' Reads the ALTATECStyle setting, with "gray" when it is missing.
            Dim styleName As String = altatecClass.getREG("ALTATECStyle", "gray")
            If "altatec".Equals(styleName.ToLower()) Then
                styleName.ToLower()
            End If
            ' Because of Option Compare Text this test ignores case, so "Blue" or "BLUE" also
            ' selects TitelBlau. Any other value, including the "gray" default, gives TitelGrau.
            If styleName = "blue" Then
                Return TitelBlau
            Else
                Return TitelGrau
            End If
        End Get
    End Property

    Public Shared ReadOnly Property AltatecHintergrund() As SolidColorBrush
        Get
            Return EMISBC
        End Get
    End Property


    ''' <summary>
    ''' The theme is read once and kept in _altatecTheme. The setter replaces it without writing to the
    ''' setting or the database.
    ''' </summary>
    Public Shared Property altatecTheme() As GardeBex.Enums.Theme
        Get
            ' Zero is the enum's default value. A style name that matches no member makes
            ' FirstOrDefault return zero again, so the setting is read anew on every later call
            ' until a matching name is found.
            If _altatecTheme = 0 Then
                Dim t As New List(Of GardeBex.Enums.Theme)()
                t.AddRange([Enum].GetValues(GetType(GardeBex.Enums.Theme)))
                ' String.Equals compares exactly and ignores Option Compare Text, so the setting
                ' must match the member name's case: "gray" matches Theme.gray but "Gray" does
                ' not. The fallback here is "blue", unlike the "gray" default in
                ' TitelleistenHintergrund.
                _altatecTheme = (From e As GardeBex.Enums.Theme In t Where e.ToString().Equals(altatecClass.getREG("ALTATECStyle", "blue"))).FirstOrDefault()
            End If
            Return _altatecTheme
        End Get
        Set
            _altatecTheme = Value
        End Set
    End Property

    Public Shared ReadOnly Property HintergrundLogo() As BitmapImage
        Get
            ' A new BitmapImage is built on every call. The pack URI points into the brinoFen
            ' assembly, so the image must be compiled into it as a resource.
            Dim _hintergrundLogo As New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/BackgroundLogos/light_net_hg.jpg"))

            Return _hintergrundLogo
        End Get
    End Property

    Public Shared ReadOnly Property EMISBCHauptForm() As SolidColorBrush
        Get
            ' Any exception raised while resolving the theme or building the brush is caught here
            ' and turned into Nothing, so callers and bindings must cope with a missing brush.
            Try
                Select Case altatecTheme
                    Case GardeBex.Enums.Theme.navy
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(5909761)
                    Case GardeBex.Enums.Theme.green
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(4091904)
                    Case GardeBex.Enums.Theme.pink
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(10585814)
                    Case GardeBex.Enums.Theme.purple
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(9594499)
                    Case GardeBex.Enums.Theme.gray
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15000798)
                    Case GardeBex.Enums.Theme.dark
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(7495747)
                    Case GardeBex.Enums.Theme.light
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16646143)
                    ' Else covers blue and any theme without its own case, such as none.
                    Case Else
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15126453)
                End Select
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same contract as EMISBCHauptForm: Nothing on failure. AltatecHintergrund passes this value
    ''' straight through.
    ''' </summary>
    Public Shared ReadOnly Property EMISBC() As SolidColorBrush
        Get
            Try
                ' The same Try pattern as EMISBCHauptForm applies here, with one colour per theme
                ' and the Else branch serving blue and every unlisted theme.
                Select Case altatecTheme
                    Case GardeBex.Enums.Theme.navy
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15919068)
                    Case GardeBex.Enums.Theme.green
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(13886910)
                    Case GardeBex.Enums.Theme.pink
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15525369)
                    Case GardeBex.Enums.Theme.purple
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16772600)
                    Case GardeBex.Enums.Theme.gray
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14607588)
                    Case GardeBex.Enums.Theme.light
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16646143)
                    Case GardeBex.Enums.Theme.dark
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15000798)
                    Case Else
                        Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16247521) '' blue original
                End Select
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property EMISFC() As SolidColorBrush
        Get
            ' This property has no Try, unlike EMISBC, so an exception from resolving the theme
            ' reaches the caller.
            Select Case altatecTheme
                Case GardeBex.Enums.Theme.navy
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(5252096)
                Case GardeBex.Enums.Theme.green
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(2574080)
                Case GardeBex.Enums.Theme.pink
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(5588592)
                Case GardeBex.Enums.Theme.purple
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(5322054)
                Case GardeBex.Enums.Theme.gray
                    ' Gray, light and dark share one font colour.
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(7495747)
                Case GardeBex.Enums.Theme.light
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(7495747)
                Case GardeBex.Enums.Theme.dark
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(7495747)
                Case Else
                    _fontBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(7561540)
            End Select
            ' The shared field is returned right after being set. It holds only the last result
            ' and is never checked as a cache.
            Return _fontBrush
        End Get
    End Property

    Public Shared ReadOnly Property EMISTBCGelb() As SolidColorBrush
        Get
            ' The brush is built on the first read and reused afterwards. A later theme change
            ' through the altatecTheme setter or ResetFarben leaves it showing the first theme's
            ' colour for the rest of the process.
            If _tbcGelbBrush Is Nothing Then
                Select Case altatecTheme
                    Case GardeBex.Enums.Theme.navy
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                    Case GardeBex.Enums.Theme.green
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                    Case GardeBex.Enums.Theme.pink
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                    Case GardeBex.Enums.Theme.purple
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                    Case GardeBex.Enums.Theme.gray
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(12119806)
                    Case GardeBex.Enums.Theme.light
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14675967)
                    Case GardeBex.Enums.Theme.dark
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                    Case Else
                        _tbcGelbBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14811135)
                End Select
            End If
            Return _tbcGelbBrush
        End Get
    End Property

    Public Shared ReadOnly Property EMISTBCAktiv() As SolidColorBrush
        Get
            ' This uses the same one-time caching as EMISTBCGelb, kept in its own field.
            If _tbcFokusBrush Is Nothing Then
                Select Case altatecTheme
                    Case GardeBex.Enums.Theme.navy
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(15716787)
                    Case GardeBex.Enums.Theme.green
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(12968104)
                    Case GardeBex.Enums.Theme.pink
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14734580)
                    Case GardeBex.Enums.Theme.purple
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16771317)
                    Case GardeBex.Enums.Theme.gray
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(12119806)
                    Case GardeBex.Enums.Theme.light
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14675967)
                    Case GardeBex.Enums.Theme.dark
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(14733233)

                    ' Blue and any unlisted theme reuse the gray value.
                    Case Else
                        _tbcFokusBrush = GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(12119806)
                End Select
            End If
            Return _tbcFokusBrush
        End Get
    End Property

    ''' <summary>
    ''' Maps the current theme to one of eight values passed to ConvertOleToSolidBrush. The blue
    ''' argument is the fallback for blue and for any theme without its own case, such as none.
    ''' Arguments come in the order gray, light, dark, blue, green, navy, pink, purple, which
    ''' differs from the Case order. For example, EMISBCTo on the green theme returns the fifth
    ''' argument, 10467966.
    ''' </summary>
    Private Shared Function getBrush(grayColor As Integer, lightColor As Integer, darkColor As Integer, blueColor As Integer, greenColor As Integer, navyColor As Integer, pinkColor As Integer, purpleColor As Integer) As SolidColorBrush
        Select Case altatecTheme
            Case GardeBex.Enums.Theme.gray
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(grayColor)
            Case GardeBex.Enums.Theme.light
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(lightColor)
            Case GardeBex.Enums.Theme.dark
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(darkColor)
            Case GardeBex.Enums.Theme.green
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(greenColor)
            Case GardeBex.Enums.Theme.navy
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(navyColor)
            Case GardeBex.Enums.Theme.pink
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(pinkColor)
            Case GardeBex.Enums.Theme.purple
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(purpleColor)
            Case Else
                Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(blueColor)
        End Select
    End Function

    ''' <summary>
    ''' Returns WPF's shared, frozen Brushes.White instead of a new instance, so callers cannot
    ''' change its colour.
    ''' </summary>
    Public Shared ReadOnly Property EMISBCWeiss() As SolidColorBrush
        Get
            Return Brushes.White
        End Get
    End Property

    Public Shared ReadOnly Property EMISBCTo() As SolidColorBrush
        Get
            Return getBrush(12766669, 14541538, 8943191, 15126453, 10467966, 14859932, 14469631, 12364212)
        End Get
    End Property

    Public Shared ReadOnly Property ALTATECBtnBorder() As SolidColorBrush
        Get
            ' On blue, which falls into getBrush's Else branch, this gives 15126453, the same
            ' value EMISBCHauptForm uses in its Else branch.
            Return getBrush(10131087, 16646143, 15000798, 15126453, 13886910, 15919068, 15525369, 16772600)
        End Get
    End Property

    Public Shared ReadOnly Property EMISBCGridEven() As SolidColorBrush
        Get
            ' Blue, green, navy, pink and purple share one even-row colour, while gray, light and
            ' dark each differ.
            Return getBrush(15725812, 14541538, 14206889, 15916240, 15916240, 15916240, 15916240, 15916240)
        End Get
    End Property

    Public Shared ReadOnly Property EMISBCGridOdd() As SolidColorBrush
        Get
            Return getBrush(16382457, 16646143, 15000798, 16247521, 13888187, 16380133, 15986175, 16774394)
        End Get
    End Property


    Public Shared ReadOnly Property BCTextBorderColor() As SolidColorBrush
        Get
            ' Only two values occur: gray and blue share one border colour, and all other themes
            ' share the other.
            Return getBrush(10131087, 10457724, 10457724, 10131087, 10457724, 10457724, 10457724, 10457724)
        End Get
    End Property

    Public Shared ReadOnly Property EMISBCTitleFore() As SolidColorBrush
        Get
            ' The five coloured themes share one value, the same one EMISBC uses as its Else
            ' fallback.
            Return getBrush(14607588, 16646143, 15000798, 16247521, 16247521, 16247521, 16247521, 16247521)
        End Get
    End Property
    Public Shared ReadOnly Property EMISBCTitleBack() As SolidColorBrush
        Get
            Return getBrush(4473405, 7495747, 7495747, 15126453, 15126453, 15126453, 15126453, 15126453)
        End Get
    End Property

    Public Shared ReadOnly Property ALTATECBtnBCBis() As SolidColorBrush
        Get
            Return getBrush(10131087, 16646143, 15000798, 15126453, 15126453, 15126453, 15126453, 15126453)

        End Get
    End Property

    Public Shared ReadOnly Property ALTATECBtnBCVon() As SolidColorBrush
        Get
            Return getBrush(14607588, 14541538, 15000798, 16247521, 16247521, 16247521, 16247521, 16247521)

        End Get
    End Property

    Public Shared ReadOnly Property ALTATECBtnBorderHover() As SolidColorBrush
        Get
            ' Gray and the coloured themes share one hover value. Light and dark receive the same
            ' values as ALTATECBtnBorder, so their border does not change on hover.
            Return getBrush(33023, 16646143, 15000798, 33023, 33023, 33023, 33023, 33023)

        End Get
    End Property
    Private Shared _lightFontColor As SolidColorBrush = Nothing

    ''' <summary>
    ''' This is a plain alias of EMISFC, so it is rebuilt on each read.
    ''' </summary>
    Public Shared ReadOnly Property LightFontColor() As SolidColorBrush
        Get
            Return EMISFC
        End Get
    End Property

    Public Shared ReadOnly Property LightFontColor2() As SolidColorBrush
        Get
            ' The dark theme switches to white text, and every other theme uses EMISFC.
            If altatecTheme = GardeBex.Enums.Theme.dark Then
                Return EMISBCWeiss
            End If
            Return EMISFC
        End Get
    End Property


    Public Shared ReadOnly Property LightFontPopupForegroundColor() As SolidColorBrush
        Get
            ' Only blue uses ALTATECBtnBorder, which on blue is getBrush's blue argument 15126453.
            ' All other themes get white.
            If altatecTheme = GardeBex.Enums.Theme.blue Then
                Return ALTATECBtnBorder
            End If
            Return EMISBCWeiss
        End Get
    End Property


    Public Shared ReadOnly Property LightFontBorderColor() As SolidColorBrush
        Get
            ' Dark gives white, and every other theme gets the themed button border.
            If altatecTheme = GardeBex.Enums.Theme.dark Then
                Return EMISBCWeiss
            End If
            Return ALTATECBtnBorder
        End Get
    End Property

    Public Shared ReadOnly Property LightThemeBackgroundColor() As SolidColorBrush
        Get
            ' The value is fixed whatever the theme, and it equals the light-theme colour used by
            ' EMISBC and EMISBCHauptForm.
            Return GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(16646143)
        End Get
    End Property


    Public Shared Sub ResetFarben()
        ' Stores Theme.none, so the colour properties fall into their Else branches. The getter
        ' reads the setting again only if that value is zero, and the two once-filled brushes are
        ' not cleared.
        altatecTheme = GardeBex.Enums.Theme.none
    End Sub

    Public Shared Function getDesign() As GardeBex.Enums.Theme
        Dim ret As GardeBex.Enums.Theme
        Dim err As String = ""
        ' Single quotes in the username are doubled so that the name stays inside the SQL string
        ' literal.
        Dim qry As String = String.Format("SELECT s_userzusatz.Design FROM s_user INNER JOIN s_userzusatz ON s_user.Nummer = s_userzusatz.Nummer WHERE s_user.Username = '{0}';", Replace(altatecClass.Username, "'", "''"))
        Dim dt As DataTable = altatecClass.getDataTable(qry, err, "")
        ' No matching row, or a NULL Design column, yields gray.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            Dim t As New List(Of GardeBex.Enums.Theme)()
            t.AddRange([Enum].GetValues(GetType(GardeBex.Enums.Theme)))
            ' The stored text is lowercased before the exact comparison, so "Gray" as written by
            ' setDesign maps back to Theme.gray. An unknown name gives the enum's zero value.
            ret = (From e As GardeBex.Enums.Theme In t Where e.ToString().Equals(dt.Rows(0)(0).ToString().ToLower())).FirstOrDefault()
        Else
            ret = GardeBex.Enums.Theme.gray
        End If
        Return ret
    End Function

    Public Shared Sub setDesign(design As GardeBex.Enums.Theme)
        ' -1 means no user row was found, and in that case nothing is written.
        Dim Nummer As Int64 = -1
        Dim err As String = ""
        Dim qry As String = String.Format("SELECT Nummer FROM s_user WHERE username = '{0}';", Replace(altatecClass.Username, "'", "''"))
        Dim dt As DataTable = altatecClass.getDataTable(qry, err, "")
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            Nummer = dt.Rows(0)(0)
        End If
        If Nummer <> -1 Then
            Dim s As String = ""
            ' Capitalises the first letter of the member name, so gray becomes "Gray"; getDesign
            ' lowercases it again when reading.
            s = design.ToString().Substring(0, 1).ToUpper() + design.ToString().Substring(1, design.ToString().Length - 1)
            ' The column spec is passed as one string whose parts are joined by Chr(7), together
            ' with Nummer as both the key column name and its value.
            altatecClass.SQLExecute(altatecClass.MakeUpdateString("s_userzusatz", {"T" + Chr(7) + "Design" + Chr(7) + s}, "Nummer", Nummer), "", False)
        End If
    End Sub

    ''' <summary>
    ''' Each get and set goes to the database. Neither updates altatecTheme, so the cached colours keep
    ''' the old theme until altatecTheme is set.
    ''' </summary>
    Public Shared Property Design() As GardeBex.Enums.Theme
        Get
            Return getDesign()
        End Get
        Set
            setDesign(Value)
        End Set
    End Property

    ''' <summary>
    ''' Alpha is ignored. Each channel becomes two lowercase hex digits with no leading #, so R=255,
    ''' G=0, B=16 gives "ff" + "00" + "10" = "ff0010".
    ''' </summary>
    Public Shared Function getHexCode(brush As SolidColorBrush) As String
        Return getHexVal(brush.Color.R) + getHexVal(brush.Color.G) + getHexVal(brush.Color.B)
    End Function

    ''' <summary>
    ''' Converts a non-negative value to lowercase hex by collecting the remainders of repeated
    ''' division by 16 and reading them in reverse. Zero returns "00" directly and values below 16
    ''' get a leading zero, so every byte value from 0 to 255 yields exactly two digits.
    ''' </summary>
    Public Shared Function getHexVal(by As Integer) As String
        If by = 0 Then Return "00"
        Dim i As Integer = by
        Dim left As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        For index = 0 To 9
            left.Add(index, $"{index}")
        Next
        left.Add(10, "a")
        left.Add(11, "b")
        left.Add(12, "c")
        left.Add(13, "d")
        left.Add(14, "e")
        left.Add(15, "f")
        Dim l As List(Of Integer) = New List(Of Integer)()
        ' For 171: 171 Mod 16 = 11 is stored, and i becomes 10. Then 10 Mod 16 = 10 is stored, and
        ' i becomes 0. Reading the list backwards gives "a" then "b", so the result is "ab".
        While i > 0
            l.Add(i Mod 16)
            ' The Double quotient is floored and implicitly converted back to Integer.
            i = Math.Floor(i / 16)
        End While
        Dim s As String = ""
        For index = l.Count - 1 To 0 Step -1
            s += left(l(index))
        Next
        If by < 16 Then
            Return "0" + s
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Every theme returns white, including dark, purple and pink.
    ''' </summary>
    Public Shared ReadOnly Property SpecialBrush As SolidColorBrush
        Get
            Select Case altatecTheme
                Case GardeBex.Enums.Theme.dark, GardeBex.Enums.Theme.purple, GardeBex.Enums.Theme.pink
                    Return Brushes.White
            End Select
            Return Brushes.White
        End Get
    End Property

End Class
