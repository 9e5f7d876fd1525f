Imports System.Runtime.InteropServices

Public Class HotkeyManager

    ''' Registers a hot key with Windows.
    ''' <summary>
    ''' Registers a hot key with Windows.
    ''' </summary>
    ''' <param name="hWnd">Handle to window that will receive hot key notifications.</param>
    ''' <param name="id">Identifier of the hot key.</param>
    ''' <param name="fsModifiers">Key modifiers.</param>
    ''' <param name="vk">Virtual key code of the hot key.</param>
    <DllImport("user32.dll", EntryPoint:="RegisterHotKey")> _
    Public Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    End Function

    ''' Unregisters a previously registered hot key.
    ''' <summary>
    ''' Unregisters a previously registered hot key.
    ''' </summary>
    ''' <param name="hWnd">Handle to window that will receive hot key notifications.</param>
    ''' <param name="id">Identifier of the hot key passed to RegisterHotKey.</param>
    <DllImport("user32.dll", EntryPoint:="UnregisterHotKey")> _
    Public Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The window receives this message when its registered hot key is pressed.
    ''' </summary>
    Public Const WM_HOTKEY As Integer = &H312
    ''' <summary>
    ''' Modifiers combine with Or, e.g. MOD_CONTROL Or MOD_ALT = &amp;H3.
    ''' </summary>
    Public Const MOD_ALT As Integer = &H1
    Public Const MOD_CONTROL As Integer = &H2
    Public Const MOD_SHIFT As Integer = &H4
End Class
