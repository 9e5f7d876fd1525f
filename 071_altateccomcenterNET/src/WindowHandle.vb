' Reports whether this WPF application currently owns the foreground window, by comparing each
' open window's native handle with the one Windows reports as foreground. It also declares user32
' calls and a matching point structure. Any exception is logged through WriteErrLog and treated as
' not active.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Interop

Public Class WindowHandle
    <DllImport("user32.dll")> Friend Shared Function ClientToScreen(ByVal hWnd As IntPtr, ByRef lpPoint As POINT) As Boolean
    End Function

    <DllImport("user32.dll")> Friend Shared Function MoveWindow(ByVal hWnd As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Two sequential Integer fields give the same layout as the native POINT, so ClientToScreen
    ''' can overwrite it in place through ByRef.
    ''' </summary>
    Structure POINT
        Dim X As Integer
        Dim Y As Integer
        Sub New(x As Integer, y As Integer)
            Try
                Me.X = x
                Me.Y = y
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "New", "")
            End Try
        End Sub
        Sub New(pt As Windows.Point)
            Try
                ' Convert.ToInt32 rounds to nearest with ties to even, so 2.5 becomes 2 and 3.5
                ' becomes 4.
                Me.X = Convert.ToInt32(pt.X)
                Me.Y = Convert.ToInt32(pt.Y)
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "New", "")
            End Try
        End Sub
    End Structure

    Public Shared Function IsApplicationActive() As Boolean
        Try
            ' Stops at the first foreground match, so with no open windows the result is False.
            For Each wnd As Window In Application.Current.Windows.OfType(Of Window)()
                If isActive(wnd) Then Return True
            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "IsApplicationActive", "")
        End Try
        Return False
    End Function

    Public Shared Function isActive(ByVal wnd As Window) As Boolean
        Try
            If wnd Is Nothing Then Return False
            ' Compares native handles, so it is True only when this exact window is the foreground
            ' one.
            Return WindowHandle.GetForegroundWindow() = New WindowInteropHelper(wnd).Handle
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "isActive", "")
        End Try
        Return False
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

End Class
