' Wraps user32 and kernel32 calls used to check whether this application's windows hold the
' foreground, to fake mouse clicks and keystrokes, to map a WPF key to the character it would
' type, and to post key messages to this program's processes. Key combinations are built from
' PressKey down and up calls, ordered so the modifier is pressed first and released last. SendKey
' goes through SendInput and the INPUT structures, and PostKey goes through PostMessage.
Imports System.Windows
Imports System.Runtime.InteropServices
Imports System.Windows.Interop
Imports System.Windows.Input
Imports System.Text
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' Class to handle windows focus
''' </summary>
Public Class Win32

    <DllImport("user32.dll")> _
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    ''' <summary>
    ''' Checks whether a WPF window is the foreground window
    ''' </summary>
    ''' <param name="wnd">The window to check</param>
    ''' <returns></returns>
    Public Shared Function isActive(ByVal wnd As Window) As Boolean
        If (wnd Is Nothing) Then
            Return False
        End If
        ' WindowInteropHelper.Handle is the window's HWND, or zero before that HWND exists, and it
        ' is compared directly with the foreground handle.
        Dim handle As IntPtr = (New WindowInteropHelper(wnd)).Handle
        Return GetForegroundWindow() = handle

    End Function
    Public Shared Function IsApplicationActive() As Boolean
        ' Checks each open window of the current WPF application and stops at the first one that
        ' holds the foreground.
        For Each wnd As Window In Application.Current.Windows.OfType(Of Window)()
            If isActive(wnd) Then
                Return True
            End If
        Next

        Return False
    End Function

    <DllImport("user32.dll", EntryPoint:="SetCursorPos")> _
    Private Shared Function SetCursorPos(ByVal x As Integer, ByVal y As Integer) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="mouse_event")> _
    Public Shared Sub mouse_event(ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)
    End Sub
    Public Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Public Const MOUSEEVENTF_LEFTUP As Integer = &H4

    ''' <summary>
    ''' Emulates a left mouse button click at the specified position
    ''' </summary>
    ''' <param name="xpos">The x coordinate</param>
    ''' <param name="ypos">The y coordinate</param>
    Public Shared Sub LeftMouseClick(ByVal xpos As Integer, ByVal ypos As Integer)
        ' The cursor is moved first so that the down and up events that follow act at that
        ' position; without this step the click lands wherever the cursor already was.
        SetCursorPos(xpos, ypos)
        mouse_event(MOUSEEVENTF_LEFTDOWN, xpos, ypos, 0, 0)
        mouse_event(MOUSEEVENTF_LEFTUP, xpos, ypos, 0, 0)
    End Sub

    ''' <summary>
    ''' Sends the specified key to the active application
    ''' </summary>
    ''' <param name="bKey">The ascii value of the key</param>
    ''' <param name="keyevent">The keyevent to fire</param>
    Public Shared Sub SendKey(ByVal bKey As Short, ByVal keyevent As Integer)

        ' Builds a single keyboard-type INPUT. wVk takes the virtual-key code and dwFlags takes
        ' the key event, for example 0 to press or KEYEVENTF_KEYUP (2) to release.
        Dim inputs As INPUT() = New INPUT(0) {}
        inputs(0).type = INPUT_KEYBOARD
        inputs(0).u.ki.wVk = bKey
        inputs(0).u.ki.dwFlags = keyevent
        ' SendInput checks cbSize against the native INPUT size, and Marshal.SizeOf derives that
        ' size from the layouts below, so those layouts must match the native ones.
        SendInput(1, inputs, Marshal.SizeOf(GetType(INPUT)))

    End Sub


    ''' <summary>
    ''' Sends a two-key chord as first down, second down, second up, first up. For Ctrl+C that is
    ''' Ctrl down, C down, C up, Ctrl up, so the target sees C while Ctrl is held.
    ''' </summary>
    Public Shared Sub ApplicationCommand(ByVal firstKey As Integer, ByVal secondKey As Integer)
        PressKey(firstKey, False)
        PressKey(secondKey, False)
        PressKey(secondKey, True)
        PressKey(firstKey, True)
    End Sub

    ''' <summary>
    ''' Sends ctrl+c to the current application
    ''' </summary>
    Public Shared Sub ClipboardCopy()
        ApplicationCommand(VK_CTRL, VK_C)
    End Sub

    ''' <summary>
    ''' Sends ctrl+x to the current application
    ''' </summary>
    Public Shared Sub ClipboardCut()

        ApplicationCommand(VK_CTRL, VK_X)
    End Sub

    ''' <summary>
    '''  Sends ctrl+v to the current application
    ''' </summary>
    Public Shared Sub ClipboardPaste()

        ApplicationCommand(VK_CTRL, VK_V)
    End Sub

    ''' <summary>
    ''' Sends the back key to the current application
    ''' </summary>
    Public Shared Sub PressBack()
        ' Each single-key helper is one press followed by one release of the same key.
        PressKey(VK_BACK, False)
        PressKey(VK_BACK, True)
    End Sub

    ''' <summary>
    ''' Sends the delete key to the current application
    ''' </summary>
    Public Shared Sub PressDelete()
        PressKey(VK_DELETE, False)
        PressKey(VK_DELETE, True)

    End Sub

    ''' <summary>
    ''' Sends the enter key to the current application
    ''' </summary>
    Public Shared Sub PressEnter()
        PressKey(VK_ENTER, False)
        PressKey(VK_ENTER, True)
    End Sub


    ''' <summary>
    ''' Sends the left key to the current application
    ''' </summary>
    Public Shared Sub PressLeft()
        PressKey(VK_LEFT, False)
        PressKey(VK_LEFT, True)
    End Sub

    ''' <summary>
    ''' Sends the up key to the current application
    ''' </summary>
    Public Shared Sub PressUp()
        PressKey(VK_UP, False)
        PressKey(VK_UP, True)
    End Sub


    ''' <summary>
    ''' Sends the right key to the current application
    ''' </summary>
    Public Shared Sub PressRight()
        PressKey(VK_RIGHT, False)
        PressKey(VK_RIGHT, True)
    End Sub


    ''' <summary>
    ''' Sends the down key to the current application
    ''' </summary>
    Public Shared Sub PressDown()
        PressKey(VK_DOWN, False)
        PressKey(VK_DOWN, True)
    End Sub

    ''' <summary>
    ''' Sends shift+enter to the current application
    ''' </summary>
    Public Shared Sub PressShiftEnter()
        ' Shift is held around the whole Enter press and released last, as in ApplicationCommand.
        PressKey(VK_SHIFT, False)
        PressKey(VK_ENTER, False)
        PressKey(VK_ENTER, True)
        PressKey(VK_SHIFT, True)
    End Sub

    ''' <summary>
    ''' Maps a WPF Key to the character it would type right now. The Key becomes a virtual-key code,
    ''' the current keyboard state supplies modifiers such as Shift, MapVirtualKey gives the scan
    ''' code, and ToUnicode writes the result into a two-character buffer. With Shift held, Key.A
    ''' gives 'A'; without it, 'a'.
    ''' </summary>
    Public Shared Function GetCharFromKey(ByVal key As Key) As Char

        Dim ch As Char = " "

        Dim virtualKey As Int32 = KeyInterop.VirtualKeyFromKey(key)
        ' One byte per virtual-key code, 256 in all, as GetKeyboardState expects.
        Dim keyState As Byte() = New Byte(255) {}
        Win32.GetKeyboardState(keyState)

        Dim scanCode As UInteger = Win32.MapVirtualKey(CUInt(virtualKey), Win32.MapType.MAPVK_VK_TO_VSC)
        Dim buffer As New StringBuilder(2)

        ' ToUnicode returns -1 for a dead key, 0 when the key has no translation, and otherwise
        ' the number of characters written; -1 and 0 leave the space in place.
        Dim result As Integer = Win32.ToUnicode(CUInt(virtualKey), scanCode, keyState, buffer, buffer.Capacity, 0)
        Select Case result
            Case -1
            Case 0
            Case 1
                ch = buffer(0)
            Case Else
                ' Return first character - in case more came back.
                ch = buffer(0)
                Exit Select
        End Select

        Return ch
    End Function
    Private Const VK_BACK As Short = &H8
    Private Const VK_ENTER As Short = &HD
    Private Const VK_SHIFT As Short = &H10
    Private Const VK_CTRL As Short = &H11

    Private Const VK_LEFT As Short = &H25
    Private Const VK_UP As Short = &H26
    Private Const VK_RIGHT As Short = &H27
    Private Const VK_DOWN As Short = &H28

    Private Const VK_DELETE As Short = &H2E

    ''' <summary>
    ''' Letter keys' virtual-key codes equal their uppercase ASCII codes, so VK_C is the code of
    ''' 'C'.
    ''' </summary>
    Private Const VK_C As Int16 = &H43
    Private Const VK_V As Int16 = &H56
    Private Const VK_X As Int16 = &H58

    ''' <summary>
    ''' The sequential layouts mirror the native structures field for field; changing field sizes or
    ''' order changes what SendInput reads.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure KEYBDINPUT
        Public wVk As Short
        Public wScan As Short
        Public dwFlags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure


    <StructLayout(LayoutKind.Sequential)> _
    Private Structure HARDWAREINPUT
        Public uMsg As Integer
        Public wParamL As Short
        Public wParamH As Short
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure MOUSEINPUT
        Public dx As Integer
        Public dy As Integer
        Public mouseData As Integer
        Public dwFlags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure

    ''' <summary>
    ''' The type field is followed by a union of the mouse, keyboard and hardware structs, aligned
    ''' for the platform.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure INPUT
        Public [type] As Integer
        Public u As INPUTUNION
    End Structure

    ''' <summary>
    ''' All three members start at offset 0, overlaying them like a C union, so INPUTUNION is as
    ''' large as its largest member, MOUSEINPUT.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)> _
    Private Structure INPUTUNION
        <FieldOffset(0)> Public mi As MOUSEINPUT
        <FieldOffset(0)> Public ki As KEYBDINPUT
        <FieldOffset(0)> Public hi As HARDWAREINPUT
    End Structure

    ''' <summary>
    ''' Values for INPUT.type that tell SendInput which union member to read.
    ''' </summary>
    Const INPUT_MOUSE As Integer = 0
    Const INPUT_KEYBOARD As Integer = 1
    Const INPUT_HARDWARE As Integer = 2

    ''' <summary>
    ''' PressKey passes this bit combined with KEYEVENTF_EXTENDEDKEY (1) as the literal 3.
    ''' </summary>
    Private Const KEYEVENTF_KEYUP As Integer = &H2


    <DllImport("user32", CharSet:=CharSet.Ansi, _
    ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function SendInput(ByVal nInputs As Integer, ByVal pInputs As INPUT(), ByVal cbSize As Integer) As Integer
    End Function
    <DllImport("user32", CharSet:=CharSet.Ansi, _
ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function AttachThreadInput(ByVal idAttach As IntPtr, ByVal idAttachTo As IntPtr, ByVal fAttach As Boolean) As Boolean
    End Function
    <DllImport("user32", CharSet:=CharSet.Ansi, _
ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByVal lpwdProcessId As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32", CharSet:=CharSet.Ansi, _
ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetCurrentThreadId() As IntPtr
    End Function
    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    <DllImport("user32", CharSet:=CharSet.Ansi, _
ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The buffer is marshalled as a UTF-16 string, and cchBuff tells ToUnicode how many characters
    ''' it may hold.
    ''' </summary>
    <DllImport("user32.dll")> _
    Public Shared Function ToUnicode(ByVal wVirtKey As UInteger, ByVal wScanCode As UInteger, ByVal lpKeyState As Byte(), <Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, ByVal cchBuff As Integer, ByVal wFlags As UInteger) As Integer
    End Function
    ''' <summary>
    ''' Fills the array with the state of each virtual key; the high bit of a byte is set while that
    ''' key is down.
    ''' </summary>
    <DllImport("user32.dll")> _
    Public Shared Function GetKeyboardState(ByVal lpKeyState As Byte()) As Boolean
    End Function
    <DllImport("user32.dll")> _
    Public Shared Function MapVirtualKey(ByVal uCode As UInteger, ByVal uMapType As MapType) As UInteger
    End Function
    ''' <summary>
    ''' Selects the translation MapVirtualKey performs; GetCharFromKey uses MAPVK_VK_TO_VSC to go
    ''' from a virtual-key code to a scan code.
    ''' </summary>
    Public Enum MapType As UInteger
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum

    ''' <summary>
    ''' PostMessage queues the message for the window's thread and returns without waiting for it to
    ''' be handled.
    ''' </summary>
    <DllImport("user32.dll")> _
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function


    Public Const WM_KEYDOWN As UInteger = &H100
    Public Const WM_KEYUP As UInteger = &H101

    ''' <summary>
    ''' Posts a key message to the main window of each process running this program. It tries the
    ''' name with the ".vshost" suffix first and falls back to the plain name, so only one of the
    ''' two sets is targeted. keyevent is the message (WM_KEYDOWN or WM_KEYUP), and bKey goes in
    ''' wParam as the virtual-key code.
    ''' </summary>
    Public Shared Sub PostKey(ByVal bKey As Short, ByVal keyevent As Integer)
        Dim emailProcesses As Process() = Process.GetProcessesByName("EmailSenden.NET.vshost")
        If (emailProcesses.Length = 0) Then
            emailProcesses = Process.GetProcessesByName("EmailSenden.NET")
        End If
        If (emailProcesses.Length <> 0) Then
            For Each emailProcess As Process In emailProcesses
                PostMessage(emailProcess.MainWindowHandle, keyevent, bKey, 0)

            Next
        End If


    End Sub

#Region "Key Press"

    Public Const VK_F5 As Integer = &H74

    <DllImport("user32.dll", SetLastError:=True)> _
    Private Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As UInt32, ByVal dwExtraInfo As UIntPtr)
    End Sub

    ''' <summary>
    ''' CByte throws OverflowException for codes above 255, so Keys values that carry modifier bits
    ''' such as Keys.Control cannot be passed here. Every key is sent with scan code &amp;H45 and
    ''' the extended-key flag: 1 presses and 3 adds KEYEVENTF_KEYUP to release.
    ''' </summary>
    Public Shared Sub PressKey(ByVal key As System.Windows.Forms.Keys, ByVal up As Boolean)
        If up Then
            keybd_event(CByte(key), &H45, 3, System.UIntPtr.Zero)
        Else
            keybd_event(CByte(key), &H45, 1, System.UIntPtr.Zero)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' This Integer overload is the one reached by ApplicationCommand and the Press helpers; it
    ''' sends the same events as the Keys overload and has the same 255 limit.
    ''' </summary>
    Public Shared Sub PressKey(ByVal key As Integer, ByVal up As Boolean)
        If up Then
            keybd_event(CByte(key), &H45, 3, System.UIntPtr.Zero)
        Else
            keybd_event(CByte(key), &H45, 1, System.UIntPtr.Zero)
        End If
    End Sub



End Class
