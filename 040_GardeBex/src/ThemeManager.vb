' Supplies theme colours based on a theme name stored in the current user's registry. Theme reads
' the string on every access. It falls back to Office_Blue when the string is empty or matches no
' theme, and it also accepts a case-insensitive match. GradientStart and GradientStop choose a
' colour for each theme, and Background turns GradientStop into a solid brush.
Imports Microsoft.Win32
Imports System.Windows.Media

Public Class ThemeManager

    Private _test As SolidColorBrush

    Private Shared _Theme As Theme

    Public Property Test() As SolidColorBrush
        Get
            Return _test
        End Get
        Set(value As SolidColorBrush)
            _test = value
        End Set
    End Property

    ''' <summary>
    ''' ConvertFromString returns Object, and it is converted to Color on return. The theme is
    ''' re-read from the registry each time this property is read.
    ''' </summary>
    Public Shared ReadOnly Property GradientStart As Color
        Get
            Select Case GardeBex.ThemeManager.Theme

                Case GardeBex.Theme.Office_Blue
                    Return ColorConverter.ConvertFromString("#9EC8FF")
                Case GardeBex.Theme.Office_Black
                    Return ColorConverter.ConvertFromString("#BABABA")
                Case GardeBex.Theme.Altatec
                    Return ColorConverter.ConvertFromString("#BABABA")
            End Select
        End Get
    End Property

    Public Shared ReadOnly Property GradientStop As Color
        Get
            Select Case GardeBex.ThemeManager.Theme

                Case GardeBex.Theme.Office_Blue
                    Return ColorConverter.ConvertFromString("#C1DCFF")
                Case GardeBex.Theme.Altatec
                    Return ColorConverter.ConvertFromString("#E4E4DE")
                Case GardeBex.Theme.Office_Black


            End Select
        End Get
    End Property

    ''' <summary>
    ''' A solid brush of GradientStop, built from its "#AARRGGBB" string. For Altatec this gives
    ''' "#FFE4E4DE".
    ''' </summary>
    Public Shared ReadOnly Property Background As Brush
        Get
            Dim b As New BrushConverter()
            Return b.ConvertFrom(GardeBex.ThemeManager.GradientStop.ToString)
        End Get
    End Property

    Public Shared Property Theme() As GardeBex.Theme
        Get
            Dim t = getTheme()
            If String.IsNullOrEmpty(t) Then Return GardeBex.Theme.Office_Blue
            ' IsDefined matches only exact, case-sensitive names. A name that differs only in case
            ' falls through to TryParse, which ignores case and also accepts a numeric string such
            ' as "1".
            If [Enum].IsDefined(GetType(GardeBex.Theme), t) Then
                Return [Enum].Parse(GetType(GardeBex.Theme), t)
            End If
            Dim parsed As GardeBex.Theme
            If [Enum].TryParse(t, True, parsed) Then Return parsed
            Return GardeBex.Theme.Office_Blue

        End Get
        Set(value As GardeBex.Theme)
            _Theme = value
        End Set
    End Property

    Private Shared Function getTheme() As String
        ' GetValue returns String.Empty when the value is absent but Nothing when the key is
        ' missing. The IsNullOrEmpty check in Theme covers both cases.
        Return Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\Lantelix EDV - Dienstleistungen\ALTATEC", "altatec_style", String.Empty)
    End Function

End Class
