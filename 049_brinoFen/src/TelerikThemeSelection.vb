Option Compare Text

Imports brinoFen.AltatecFarben
Imports System.Security.AccessControl
Imports System.Windows
Imports System.Windows.Media
Imports Telerik.Windows.Controls

''' <summary>
''' Applies the configured colour theme by merging Telerik and altatec resource dictionaries and
''' adjusting the Windows8 palette.
''' </summary>
Public Class TelerikThemeSelection


#Region "Konstante enthalten Namen der Elemente der theme Resource Dictionary"
    Public Const BLUE_THEME As String = "Office_Blue"
    Public Const BLACK_THEME As String = "Office_Black"
    Public Const WIN8_THEME As String = "Windows8"
    ''' <summary>
    ''' Name of the registry value that holds the selected theme.
    ''' </summary>
    Public Const THEME_REG As String = "ALTATECStyle"

#End Region

    Sub New()
    End Sub


    Public Sub SetTheme(Optional themeParam$ = "")
    End Sub
    '<summary> - bitte LadeAltatecFarben verwenden -</summary>
    <Obsolete("This method is deprecated, use LadeAltatecFarben instead.")>
    Public Shared Sub AltatecFarbeSetzen(ByVal window As System.Windows.Window)
    End Sub

    <Obsolete("This method is deprecated, use LadeAltatecFarben instead.")>
    Public Sub SetzeThemeExplizit(ByVal control As System.Windows.Controls.Control)
    End Sub
    '''' <summary>Diese function übernimmt die HG Farbe des Themes auf das Form, damit es nicht schnell aussiht und damit
    '''' wir sehen können, wo das Form endet, wenn die Maskengröße nicht 100% ist</summary>
    <Obsolete("This method is deprecated, use LadeAltatecFarben instead.")>
    Public Shared Sub SetzeHintergrundfarbe(ByVal win As Windows.Window)
        ' Passes "gray" to getREG as the fallback.
        Dim themeColor = getREG(THEME_REG, "gray")

        If "gray".Equals(themeColor.ToLower) Then
            themeColor = themeColor.ToLower

        End If
        Dim selectedColor As SolidColorBrush = Nothing

        ' Select Case compares case-insensitively under Option Compare Text, so "Blue" also
        ' matches. Any value other than gray or blue leaves Background set to Nothing.
        Select Case themeColor
            Case "gray", "gray"
                selectedColor = AltatecGrau
            Case "blue"
                selectedColor = AltatecHellBlau
        End Select
        win.Background = selectedColor

    End Sub


    ''' <summary>
    ''' Runs synchronously on the calling thread. The caller's dictionary is only appended to, never
    ''' cleared, so calling twice merges everything again.
    ''' </summary>
    Public Shared Sub LadeAltatecFarben(ByVal resources As ResourceDictionary, Optional isOfficeAddin As Boolean = False)
        LadeAltatecFarbenImHintergrund(resources, isOfficeAddin)
    End Sub

    ''' <summary>
    ''' Opens the file for read and write with no sharing. The low 16 bits of the HRESULT hold the
    ''' Win32 error code: for example, 0x80070020 And 0xFFFF = 32, a sharing violation; 33 is a lock
    ''' violation. Any other IOException, including a missing file, returns False. Non-IO exceptions
    ''' such as UnauthorizedAccessException propagate.
    ''' </summary>
    Public Shared Function IsFileLocked(ByVal filePath As String) As Boolean
        Try
            Using fs As System.IO.FileStream = System.IO.File.Open(filePath, System.IO.FileMode.Open)
            End Using
        Catch ex As System.IO.IOException
            Dim errorCode As Integer = Runtime.InteropServices.Marshal.GetHRForException(ex) And ((1 << 16) - 1)
            Return errorCode = 32 OrElse errorCode = 33
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks the file's ACL, or the parent directory's ACL when the file does not exist yet. Any
    ''' exception returns False.
    ''' </summary>
    Private Shared Function HasWritePermission(ByVal FilePath As String) As Boolean
        Try
            Dim writeAllow As Boolean = False
            Dim accessControlList As FileSystemSecurity

            If FileExists(FilePath) Then
                accessControlList = System.IO.File.GetAccessControl(FilePath)
            Else
                accessControlList = System.IO.Directory.GetAccessControl(System.IO.Path.GetDirectoryName(FilePath))
            End If

            If accessControlList Is Nothing Then
                Return False
            End If

            Dim accessRules = accessControlList.GetAccessRules(True, True, GetType(System.Security.Principal.NTAccount))
            If accessRules Is Nothing Then
                Return False
            End If

            Dim security As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent)

            For Each rule As FileSystemAccessRule In accessRules
                ' FileSystemRights.Write combines several write bits, so a rule holding any one of
                ' them counts here.
                If CBool(rule.FileSystemRights And FileSystemRights.Write) Then
                    ' Identities that cannot be translated to an account name stay as SID strings
                    ' and are checked as a SecurityIdentifier.
                    If rule.IdentityReference.Value.StartsWith("S-1-") Then
                        Dim sid As New System.Security.Principal.SecurityIdentifier(rule.IdentityReference.Value)
                        If Not security.IsInRole(sid) Then
                            Continue For
                        End If
                    Else
                        If Not security.IsInRole(rule.IdentityReference.Value) Then
                            Continue For
                        End If
                    End If
                    ' A matching Deny rule returns False immediately, wherever it stands in the
                    ' list. Allow rules only set the flag.
                    If rule.AccessControlType = AccessControlType.Deny Then
                        Return False
                    ElseIf rule.AccessControlType = AccessControlType.Allow Then
                        writeAllow = True
                    End If
                End If
            Next
            Return writeAllow
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the merged dictionaries in a fixed order: Telerik theme files, altatec grid and ribbon
    ''' styles, the Windows8 checkbox style, the palette, and AltatecStile.xaml last. WPF resolves a
    ''' key from the last merged dictionary that defines it, so moving AltatecStile.xaml earlier lets
    ''' theme styles win over it.
    ''' </summary>
    Private Shared Sub LadeAltatecFarbenImHintergrund(resources As ResourceDictionary, Optional IsOfficeAddin As Boolean = False)
        Dim themeString As String = getREG(THEME_REG, "gray")

        Dim themes As New List(Of GardeBex.Enums.Theme)
        themes.AddRange(CType([Enum].GetValues(GetType(GardeBex.Enums.Theme)), GardeBex.Enums.Theme())) 'nun über alle alternativen iterieren

        ' String.Equals compares ordinally and ignores Option Compare Text, so the registry value
        ' must match the enum name exactly, including case. With no match, FirstOrDefault gives
        ' the enum's zero value, not Nothing.
        Dim currentTheme = themes.Where(Function(e) e.ToString.Equals(themeString)).FirstOrDefault

        'relativer pfad zum theme (z.b. /Telerik.Windows.Themes.Windows8;component/themes/Telerik.Windows.Controls.Input.xaml)
        Dim relPathes As New List(Of String)({
                "System.Windows.dll",
                "Telerik.Windows.Controls.Data.dll",
                "Telerik.Windows.Controls.FixedDocumentViewers.dll",
                "Telerik.Windows.Controls.GridView.dll",
                "Telerik.Windows.Controls.Input.dll",
                "Telerik.Windows.Controls.Navigation.dll",
                "Telerik.Windows.Controls.Pivot.dll",
                "Telerik.Windows.Controls.ScheduleView.dll",
                "Telerik.Windows.Controls.RibbonView.dll",
                "Telerik.Windows.Controls.dll"
            })
        Dim themeName As String = ""

        ' Every theme listed here maps to the Windows8 assemblies; any other value leaves
        ' themeName empty.
        Select Case currentTheme
            Case GardeBex.Enums.Theme.light, GardeBex.Enums.Theme.blue, GardeBex.Enums.Theme.navy,
                 GardeBex.Enums.Theme.dark, GardeBex.Enums.Theme.default, GardeBex.Enums.Theme.purple,
                 GardeBex.Enums.Theme.pink, GardeBex.Enums.Theme.green
                themeName = WIN8_THEME
            Case Else
        End Select

        Dim basisPath As String = AppDomain.CurrentDomain.BaseDirectory
        'diese componenten der Reihe nach von unser Resource Dictionary laden und mergen
        For Each pth In relPathes
            Dim strArr = pth.Split("\")
            ' Example: "Telerik.Windows.Controls.Input.dll" with Windows8 gives
            ' "/Telerik.Windows.Themes.Windows8;component/Themes/Telerik.Windows.Controls.Input.xaml".
            Dim xamlFileName = pth.Replace(".dll", ".xaml")
            Dim stringUri As String = "/Telerik.Windows.Themes." & themeName & ";component/Themes/" & xamlFileName
            ' A theme file is merged only when the matching control assembly sits in the
            ' application base directory, so assemblies an application does not ship are skipped.
            If FileExists(System.IO.Path.Combine(basisPath, xamlFileName.Replace(".xaml", ".dll"))) Then
                ' Setting Source loads the dictionary at once. A failing file is dropped silently
                ' and the remaining files still load.
                Try
                    Dim stilRd As New ResourceDictionary()
                    Dim r As New Uri(stringUri, UriKind.RelativeOrAbsolute)
                    stilRd.Source = r
                    resources.MergedDictionaries.Add(stilRd)
                Catch ex As Exception
                End Try
            End If
        Next

        ' Grid and ribbon styles share one Try, so a failure loading the grid styles skips the
        ' ribbon styles too.
        Try
            'altatec Darstellungen dem Stil hinzufügen. Es wird empfohlen, es als 1. hinzuzufügen
            Dim rdemisGrid As New ResourceDictionary()
            Dim r2 As New Uri("/brinoFen;component/altatecMasken/Stile/altatec.Win8.GridView.xaml", UriKind.RelativeOrAbsolute)
            rdemisGrid.Source = r2
            resources.MergedDictionaries.Add(rdemisGrid)
            ' Office add-ins never get the ribbon styles.
            If Not IsOfficeAddin Then
                Dim rdemisRibbon As New ResourceDictionary()
                Dim r3 As New Uri("/brinoFen;component/altatecMasken/Stile/altatecRibbonView.xaml", UriKind.RelativeOrAbsolute)
                rdemisRibbon.Source = r3
                resources.MergedDictionaries.Add(rdemisRibbon)
            End If
        Catch exx As Exception
            'Fehler beim laden der ergänzungen
        End Try

        Try
            ' The checkbox style is merged only when a Windows8 theme was chosen.
            If WIN8_THEME.Equals(themeName) Then
                Dim checkboxres As New ResourceDictionary
                Dim rr As New Uri("/brinoFen;component/altatecMasken/Stile/CheckboxWindows8Style.xaml", UriKind.RelativeOrAbsolute)
                checkboxres.Source = rr
                resources.MergedDictionaries.Add(checkboxres)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message + "\n" + ex.StackTrace + "\n" + If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""))
        End Try

        Try
            ' Reads the theme from LantelixThemeManager, not from the registry value above. A failure
            ' here is only written to the console, so AltatecStile.xaml is still merged.
            SetWindows8ColorScheme()
        Catch ex As Exception
            'schimmer, aber alles andere beachten
            Console.WriteLine(ex.Message + "\n" + ex.StackTrace + "\n" + If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""))
        End Try

        'Altatec dedicated styles zuletzt ergänzen, damit sie override werden
        Dim altatecStilRd As New ResourceDictionary()
        ' This is outside any Try. A failure loading AltatecStile.xaml reaches the caller after the
        ' earlier dictionaries have already been added.
        Dim eR As New Uri("/brinoFen;component/altatecMasken/Stile/AltatecStile.xaml", UriKind.RelativeOrAbsolute)
        altatecStilRd.Source = eR
        resources.MergedDictionaries.Add(altatecStilRd)

    End Sub

    ''' <summary>
    ''' Makes local corrections to the Win8 color scheme. Needs to be called after updating the theme.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetWindows8ColorScheme()
        ' Windows8Palette.Palette is one shared palette, so these values apply to every
        ' Windows8-themed control in the process. The colours are taken from the AltatecFarben
        ' brushes as they stand at the time of the call.
        Select Case GardeBex.LantelixThemeManager.Theme
            ' The branches differ only in AccentColor and BasicColor. Dark takes EMISBCHauptForm
            ' as accent, blue takes EMISBCTo as basic colour, and the fallback uses ALTATECBtnBorder
            ' and EMISBCTo. Navy, green, pink, purple and light are identical.
            Case GardeBex.Enums.Theme.navy
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.green
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.pink
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.purple
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.light
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.dark
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISBCHauptForm.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = Colors.LightGray
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color

            Case GardeBex.Enums.Theme.blue
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = EMISFC.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = EMISBCTo.Color
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color
            Case Else
                'For buttons, for example. To make it somewhat lighter
                Windows8Palette.Palette.MainColor = EMISBC.Color
                'all binding setups in the theme, that indicate something active.
                Windows8Palette.Palette.AccentColor = ALTATECBtnBorder.Color
                'lighter variant of the accent color. It is used when some element is selected, it's hover color
                Windows8Palette.Palette.BasicColor = EMISBCTo.Color
                'Darkest variant of the accent color. It is used when on some of the accent elements is hovered/pressed.
                Windows8Palette.Palette.StrongColor = EMISFC.Color
                'Mark color is related to the color setups, used when when element has valid state (like for example - radio button)
                Windows8Palette.Palette.MarkerColor = EMISFC.Color
                'Validation color is related to the color setups, used when control has invalid state
                Windows8Palette.Palette.ValidationColor = EMISBCWeiss.Color
        End Select

        'Some other setups - fonts for example.
        Windows8Palette.Palette.FontSize = 12
        ' Large text is kept at the same size as normal text.
        Windows8Palette.Palette.FontSizeL = 12
        Windows8Palette.Palette.FontFamily = New FontFamily("Segoe UI")
        Windows8Palette.Palette.FontFamilyStrong = New FontFamily("Segoe UI")

    End Sub


End Class
