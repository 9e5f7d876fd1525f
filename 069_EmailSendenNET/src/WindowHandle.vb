' Holds native helpers for window placement, namely a POINT structure for ClientToScreen and an
' import of MoveWindow. It also holds a foreground check: IsApplicationActive asks isActive about
' each open WPF window, and isActive compares that window's HWND with GetForegroundWindow.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Interop
Public Class WindowHandle

    ' POINT structure required by WindowsHookEx
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure POINT
        ''' <summary>
        ''' Two 32-bit integers in sequence, matching the native POINT layout.
        ''' </summary>
        Public X As Integer
        Public Y As Integer

        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.X = x
            Me.Y = y
        End Sub

        ''' <summary>
        ''' Convert.ToInt32 rounds to the nearest integer with ties going to the even one, so 2.5
        ''' becomes 2 and 3.5 becomes 4.
        ''' </summary>
        Public Sub New(ByVal pt As Point)
            Me.X = Convert.ToInt32(pt.X)
            Me.Y = Convert.ToInt32(pt.Y)
        End Sub

    End Structure

    ''' <summary>
    ''' Rewrites lpPoint in place, turning coordinates relative to hWnd's client area into screen
    ''' coordinates.
    ''' </summary>
    <DllImport("user32.dll")> _
    Friend Shared Function ClientToScreen(ByVal hWnd As IntPtr, ByRef lpPoint As POINT) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Friend Shared Function MoveWindow(ByVal hWnd As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Boolean
    End Function

    Public Shared Function IsApplicationActive() As Boolean
        For Each wnd As Window In Application.Current.Windows.OfType(Of Window)()
            If isActive(wnd) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Shared Function isActive(ByVal wnd As Window) As Boolean
        If (wnd Is Nothing) Then
            Return False
        End If
        Dim handle As IntPtr = (New WindowInteropHelper(wnd)).Handle
        Return GetForegroundWindow() = handle

    End Function
    <Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

End Class
