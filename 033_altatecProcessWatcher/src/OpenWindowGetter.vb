''' <summary>
''' Lists the titles of the top-level windows by calling the user32 EnumWindows with a lambda
''' callback. The callback skips the shell's desktop window, invisible windows and windows with an
''' empty title, and it always returns True, so enumeration runs through every window. Each title
''' buffer is sized to the reported length, while GetWindowText receives length + 1 to leave room
''' for the terminating null. The private constructor leaves only shared members, and the watcher
''' loop in Main calls GetOpenWindows once per polling pass.
''' </summary>
Public NotInheritable Class OpenWindowGetter
    Private Sub New()
    End Sub
    <Runtime.InteropServices.DllImport("USER32.DLL")>
    Private Shared Function EnumWindows(enumFunc As EnumWindowsProc,
lParam As Integer) As Boolean
    End Function
    <Runtime.InteropServices.DllImport("USER32.DLL")>
    Private Shared Function GetWindowText(hWnd As IntPtr,
lpString As System.Text.StringBuilder,
nMaxCount As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("USER32.DLL")>
    Private Shared Function GetWindowTextLength(hWnd As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("USER32.DLL")>
    Private Shared Function IsWindowVisible(hWnd As IntPtr) As Boolean
    End Function
    <Runtime.InteropServices.DllImport("USER32.DLL")>
    Private Shared Function GetShellWindow() As IntPtr
    End Function
    Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As Integer) As Boolean
    Public Shared Function GetOpenWindows() As List(Of String)
        Dim shellWindow As IntPtr = GetShellWindow()
        Dim windows As New List(Of String)
        EnumWindows(Function(hWnd As IntPtr, lParam As Integer) As Boolean
                        If hWnd = shellWindow Then Return True
                        If Not IsWindowVisible(hWnd) Then Return True
                        Dim length As Integer = GetWindowTextLength(hWnd)
                        If length = 0 Then Return True
                        Dim builder As New System.Text.StringBuilder(length)
                        GetWindowText(hWnd, builder, length + 1)
                        windows.Add(builder.ToString())
                        hWnd = IntPtr.Zero
                        Return True
                    End Function, 0)
        Return windows
    End Function
    <System.Runtime.InteropServices.DllImport("KERNEL32.DLL")>
    Public Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
    End Function
End Class
