Imports System.Windows.Interop
Imports System.Windows
Imports System.Runtime.InteropServices

Public Class WindowHandle

#Region "DllImports"

    ''' <summary>
    ''' Sequential layout keeps X then Y as two 32-bit fields, matching the native POINT structure.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure POINT
        Public X As Integer
        Public Y As Integer

        Public Sub New(xPos As Integer, yPos As Integer)
            Me.X = xPos
            Me.Y = yPos
        End Sub

        Public Sub New(pt As System.Windows.Point)
            ' Convert.ToInt32 rounds WPF's double coordinates half to even: 10.5 becomes 10 and
            ' 11.5 becomes 12.
            Me.X = Convert.ToInt32(pt.X)
            Me.Y = Convert.ToInt32(pt.Y)
        End Sub
    End Structure

    <DllImport("user32.dll")>
    Friend Shared Function ClientToScreen(hWnd As IntPtr, ByRef lpPoint As POINT) As Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function MoveWindow(hWnd As IntPtr, X As Integer, Y As Integer, nWidth As Integer, nHeight As Integer, bRepaint As Boolean) As Boolean
    End Function

#End Region

#Region "Application Focus"

    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr

    End Function

    ''' <summary>
    ''' Test if application has focus
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function IsApplicationActive() As Boolean

        ' True as soon as any WPF window of this application is the foreground window.
        For Each wnd In Application.Current.Windows.OfType(Of Window)()
            If isActive(wnd) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Test if particular window has focus
    ''' </summary>
    ''' <param name="wnd"></param>
    ''' <returns></returns>
    Public Shared Function isActive(wnd As Window) As Boolean
        If wnd Is Nothing Then
            Return False
        End If
        Return GetForegroundWindow() = New WindowInteropHelper(wnd).Handle
    End Function

#End Region

End Class
