' Saves and restores one WPF window's size, position and state as a single string in the registry
' under the key passed to the constructor. The format is "width;height;left;top~state".
' SpeichereFensterParameter writes this string, and FensterWiederherstellen and
' gibFensterParameter parse it. If parsing fails, the fallback values from setStandardSetting are
' applied and then written back, so the next start reads valid data. Option Compare Text makes the
' = comparisons of strings here case-insensitive.
Option Compare Text

Imports System.Windows

Public Class WindowHelper
    ''' <summary>
    ''' This is the default layout passed to getREG. A stored value equal to it counts as "nothing
    ''' customised yet".
    ''' </summary>
    Private standardSetting As String = "1200;1000;10;10~Maximized"
    ''' <summary>
    ''' This is used as the default only when forceNoMaximize is set. setStandardSetting does not
    ''' change it.
    ''' </summary>
    Private standardSetting2 As String = "1200;1000;10;10~Normal"
    Private Const DELIMIT_1 As String = ";"
    Private Const DELIMIT_2 As String = "~"
    ''' <summary>
    ''' These have no type and so hold Object values. Unless setStandardSetting runs first, the
    ''' failure path gives a 10 by 10 window at 800, 800.
    ''' </summary>
    Private _x = 800
    Private _y = 800
    Private _width = 10
    Private _height = 10
    Private _state As WindowState
    Private regKeyName As String
    Private _window As Window
    ''' <summary>
    ''' Creates a new Window Helper object
    ''' </summary>
    ''' <param name="window">The window to set the height</param>
    ''' <param name="regKey">The registry key where the setting will be stored as well as the key for the program settings</param>
    Public Sub New(window As Window, regKey As String)
        regKeyName = regKey
        _window = window
    End Sub
    Public Sub CenterSubWindow(ByVal window As Window)
        ' Centers the window over its owner: Left and Top are set so both centers match. Owner
        ' Left 100, Width 800, own Width 300 gives 350. Owner must be set.
        window.Left = window.Owner.Left + (window.Owner.Width - window.Width) / 2
        window.Top = window.Owner.Top + (window.Owner.Height - window.Height) / 2
    End Sub
    Public Sub setStandardSetting(width As Integer, height As Integer, x As Integer, y As Integer, state As WindowState)
        _x = x
        _y = y
        _width = width
        _height = height
        _state = state
        ' The enum is formatted by its name. For example, (1024, 768, 0, 0, Normal) gives
        ' "1024;768;0;0~Normal".
        standardSetting = String.Format("{0};{1};{2};{3}~{4}", width, height, x, y, state)
    End Sub
    Public Sub FensterWiederherstellen(Optional ByVal forceNoMaximize As Boolean = False, Optional ByVal KeepWindowDefinition As Boolean = False)
        Dim params As String = getREG(regKeyName, If(forceNoMaximize = False, standardSetting, standardSetting2))
        ' When the stored value is still a standard string, the window is centred on screen. With
        ' KeepWindowDefinition set, the method stops here and leaves the window's own size
        ' unchanged.
        If params = standardSetting Or params = standardSetting2 Then
            _window.WindowStartupLocation = WindowStartupLocation.CenterScreen
            If KeepWindowDefinition Then Exit Sub
        End If
        Dim settings As String = params.Split(DELIMIT_2)(0)
        Dim win_dimensions As String() = If(settings IsNot Nothing, settings.Split(DELIMIT_1), {standardSetting})
        Try
            ' A string without "~" has no index 1 and throws an exception, which leads to the
            ' fallback in the Catch block.
            Dim winState As String = params.Split(DELIMIT_2)(1)
            If winState IsNot Nothing Then
                ' String.Equals is case-sensitive, so any state other than exactly "Normal" gives
                ' Maximized, unless forceNoMaximize is set.
                If "Normal".Equals(winState) OrElse forceNoMaximize Then
                    _window.WindowState = WindowState.Normal
                Else
                    _window.WindowState = WindowState.Maximized
                End If
            Else
                _window.WindowState = WindowState.Maximized
            End If
            ' Conversion of the text to Double uses the current culture. Fewer than four parts, or
            ' text that is not a number, throws here and triggers the fallback.
            _window.Width = win_dimensions(0)
            _window.Height = win_dimensions(1)
            _window.Left = win_dimensions(2)
            _window.Top = win_dimensions(3)
        Catch e As Exception
            ' The state may already have been changed above before the exception. It is
            ' overwritten here with the fallback, and the fallback is then saved.
            _window.WindowState = _state
            _window.Width = _width
            _window.Height = _height
            _window.Left = _x
            _window.Top = _y
            SpeichereFensterParameter()
        End Try
    End Sub
    ''' <summary>
    ''' On success the result is five elements: width, height, left, top and state. On any failure
    ''' it is one element holding the standard string, so callers must check the length before
    ''' indexing.
    ''' </summary>
    Public Function gibFensterParameter() As String()
        Dim params As String = getREG(regKeyName, standardSetting)
        Dim outstring As String()
        Try
            Dim settings As String = params.Split(DELIMIT_2)(0)
            Dim win_dimensions As String() = If(settings IsNot Nothing, settings.Split(DELIMIT_1), {_width, _height, _x, _y})
            Dim winState As String = params.Split(DELIMIT_2)(1)
            outstring = {win_dimensions(0), win_dimensions(1), win_dimensions(2), win_dimensions(3), winState}
        Catch e As Exception
            outstring = {standardSetting}
        End Try
        Return outstring
    End Function
    Public Sub SpeichereFensterParameter()
        ' The Double values are joined with the current culture's formatting. This matches how
        ' FensterWiederherstellen converts them back.
        WriteReg(regKeyName, _window.Width & DELIMIT_1 & _window.Height & DELIMIT_1 & _window.Left & DELIMIT_1 & _window.Top & DELIMIT_2 & _window.WindowState.ToString())
    End Sub

End Class
