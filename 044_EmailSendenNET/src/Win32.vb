Imports System.Text
Imports System.Windows
Imports System.Windows.Interop
Imports System.Runtime.InteropServices

''' <summary>
''' Wrappers that simulate keyboard and mouse input into the window that has focus, post key
''' messages, and translate keys to characters.
''' </summary>
Public Class Win32

    <DllImport("user32.dll", EntryPoint:="SetCursorPos")>
    Private Shared Function SetCursorPos(ByVal x As Integer, ByVal y As Integer) As Boolean

    End Function

    <DllImport("user32.dll")>
    Public Shared Sub mouse_event(ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)

    End Sub

    Public Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Public Const MOUSEEVENTF_LEFTUP As Integer = &H4


    <DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function SendInput(ByVal nInputs As Integer, ByVal pInputs As INPUT(), ByVal cbSize As Integer) As Integer

    End Function

    <DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function AttachThreadInput(ByVal idAttach As IntPtr, ByVal idAttachTo As IntPtr, ByVal fAttach As Boolean) As Boolean
    End Function

    <DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByVal lpwdProcessId As IntPtr) As IntPtr

    End Function

    <DllImport("kernel32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function GetCurrentThreadId() As IntPtr

    End Function

    <DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Private Shared Function FindWindow(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpClassName As String,
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean

    End Function

    <DllImport("user32.dll")>
    Public Shared Function ToUnicode(ByVal wVirtKey As UInteger, ByVal wScanCode As UInteger, ByVal lpKeyState As Byte(), <Out>
        <MarshalAs(UnmanagedType.LPWStr)>
        ByVal pwszBuff As StringBuilder,
                                     ByVal cchBuff As Integer, ByVal wFlags As UInteger) As Integer

    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetKeyboardState(ByVal lpKeyState As Byte()) As Boolean

    End Function

    <DllImport("user32.dll")>
    Public Shared Function MapVirtualKey(ByVal uCode As UInteger, ByVal uMapType As MapType) As UInteger

    End Function

    Public Enum MapType As UInteger
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum

    <StructLayout(LayoutKind.Sequential)>
    Private Structure INPUT
        Public type As Integer
        ''' <summary>
        ''' Union of the three members, aligned for the platform; only the one matching type holds
        ''' meaningful data.
        ''' </summary>
        Public u As INPUTUNION
    End Structure

    <StructLayout(LayoutKind.Explicit)>
    Private Structure INPUTUNION
        ' > MOUSEINPUT mi in windows header file for c++
        <FieldOffset(0)> Public mi As MOUSEINPUT
        ' > KEYBDINPUT ki in windows header file for c++
        <FieldOffset(0)> Public ki As KEYBDINPUT
        ' > HARDWAREINPUT hi in windows header file for c++
        <FieldOffset(0)> Public hi As HARDWAREINPUT
    End Structure

    Private Structure KEYBDINPUT

        Public wVk As Short
        Public wScan As Short
        Public dwFlags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr

    End Structure

    Private Structure HARDWAREINPUT

        Public uMsg As Integer
        Public wParamL As Short
        Public wParamH As Short

    End Structure

    Private Structure MOUSEINPUT

        Public dx As Integer
        Public dy As Integer
        Public mouseData As Integer
        Public dwFlags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr

    End Structure

    ' WINUSERAPI UINT WINAPI SendInput(
    '    __in  UINT nInputs, // number of inputs in the pInputs array
    '    __in  LPINPUT pInputs, // pointer to an array of inputs
    '    __in  int cbSize ); // sizeof(INPUT)

    Private Const VK_BACK As Short = &H8
    Private Const VK_ENTER As Short = &HD
    Private Const VK_SHIFT As Short = &H10
    Private Const VK_CTRL As Short = &H11
    Private Const VK_LEFT As Short = &H25 ' 0x25 is the code for Left Arrow Key.
    Private Const VK_UP As Short = &H26

    Public Const VK_F5 As Integer = 116

    ' 0x26 is the code for Up Arrow Key.
    Private Const VK_RIGHT As Short = &H27 ' 0x27 is the code for Right Arrow Key.
    Private Const VK_DOWN As Short = &H28 ' 0x28 is the code for Down Arrow Key.
    Private Const VK_DELETE As Short = &H2E
    Private Const VK_C As Short = &H43
    Private Const VK_V As Short = &H56
    Private Const VK_X As Short = &H58

    Private Const KEYEVENTF_KEYUP As Integer = &H2
    Private Const INPUT_MOUSE As Integer = 0
    Private Const INPUT_KEYBOARD As Integer = 1
    Private Const INPUT_HARDWARE As Integer = 2

    Public Const WM_KEYDOWN As UInt32 = &H100
    Public Const WM_KEYUP As UInt32 = &H101

    Public Shared Function isActive(wnd As Window) As Boolean
        If wnd Is Nothing Then
            Return False
        End If
        Return GetForegroundWindow() = New WindowInteropHelper(wnd).Handle
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr

    End Function

    ''' <summary>
    ''' Test if application has focus
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function IsApplicationActive() As Boolean

        For Each wnd In Application.Current.Windows.OfType(Of Window)()
            If isActive(wnd) Then
                Return True
            End If
        Next

        Return False
    End Function


    Public Shared Sub LeftMouseClick(ByVal xpos As Integer, ByVal ypos As Integer)
        ' mouse_event without MOUSEEVENTF_MOVE ignores dx and dy, so the cursor is moved first and
        ' the click lands there.
        SetCursorPos(xpos, ypos)
        mouse_event(MOUSEEVENTF_LEFTDOWN, xpos, ypos, 0, 0)
        mouse_event(MOUSEEVENTF_LEFTUP, xpos, ypos, 0, 0)
    End Sub

    Public Shared Sub SendKey(ByVal bKey As Short, ByVal keyevent As Integer)

        Dim inputs(0) As INPUT
        ' keyevent becomes dwFlags: 0 presses the key and KEYEVENTF_KEYUP releases it.
        inputs(0).type = INPUT_KEYBOARD

        inputs(0).u.ki.wVk = bKey
        inputs(0).u.ki.dwFlags = keyevent

        ' cbSize must equal the marshalled size of INPUT or SendInput rejects the call.
        Dim result As Integer = SendInput(1, inputs, Marshal.SizeOf(GetType(INPUT)))

    End Sub

    ''' <summary>
    ''' Presses firstKey, taps secondKey, then releases firstKey, so the target sees a chord such as
    ''' Ctrl+C.
    ''' </summary>
    Public Shared Sub ApplicationCommand(firstKey As Integer, secondKey As Integer)
        PressKey(firstKey, False)
        PressKey(secondKey, False)
        PressKey(secondKey, True)
        PressKey(firstKey, True)
    End Sub

    Public Shared Sub ClipboardCopy()
        ApplicationCommand(VK_CTRL, VK_C)
    End Sub

    Public Shared Sub ClipboardCut()
        ApplicationCommand(VK_CTRL, VK_X)
    End Sub

    Public Shared Sub ClipboardPaste()
        ApplicationCommand(VK_CTRL, VK_V)
    End Sub

    Public Shared Sub PressBack()
        PressKey(VK_BACK, False)
        PressKey(VK_BACK, True)
    End Sub

    Public Shared Sub PressDelete()
        PressKey(VK_DELETE, False)
        PressKey(VK_DELETE, True)
    End Sub

    Public Shared Sub PressEnter()
        PressKey(VK_ENTER, False)
        PressKey(VK_ENTER, True)
    End Sub

    Public Shared Sub PressLeft()
        PressKey(VK_LEFT, False)
        PressKey(VK_LEFT, True)
    End Sub

    Public Shared Sub PressUp()
        PressKey(VK_UP, False)
        PressKey(VK_UP, True)
    End Sub

    Public Shared Sub PressRight()
        PressKey(VK_RIGHT, False)
        PressKey(VK_RIGHT, True)
    End Sub

    Public Shared Sub PressDown()
        PressKey(VK_DOWN, False)
        PressKey(VK_DOWN, True)
    End Sub

    ''' <summary>
    ''' Shift is held across the whole Enter press and released last, so the target sees
    ''' Shift+Enter.
    ''' </summary>
    Public Shared Sub PressShiftEnter()
        PressKey(VK_SHIFT, False)
        PressKey(VK_ENTER, False)
        PressKey(VK_ENTER, True)
        PressKey(VK_SHIFT, True)
    End Sub

    ''' <summary>
    ''' Returns the character the current layout and modifier state give for key, or a space when
    ''' none results, including dead keys.
    ''' </summary>
    Public Shared Function GetCharFromKey(ByVal key As System.Windows.Input.Key) As Char
        Dim ch As Char = " "c

        Dim virtualKey As Integer = System.Windows.Input.KeyInterop.VirtualKeyFromKey(key)
        ' GetKeyboardState fills one byte per virtual key, so the buffer needs exactly 256
        ' entries.
        Dim keyboardState As Byte() = New Byte(255) {}
        GetKeyboardState(keyboardState)

        Dim scanCode As UInteger = MapVirtualKey(CUInt(virtualKey), MapType.MAPVK_VK_TO_VSC)
        ' Capacity 2 leaves room for a key that yields two UTF-16 units; only the first is
        ' returned.
        Dim buffer As New StringBuilder(2)

        ' With wFlags 0, ToUnicode can change the keyboard's pending dead-key state as a side
        ' effect.
        Dim result As Integer = ToUnicode(CUInt(virtualKey), scanCode, keyboardState, buffer, buffer.Capacity, 0)
        Select Case result
            Case -1
                ' dead key
            Case 0
                ' no translation
            Case 1
                Dim char1 = True
                ch = buffer(0)
            Case Else
                ' two or more (only the first one is returned)
                Dim char2 = True
                ch = buffer(0)
        End Select


        Return ch

    End Function


    <DllImport("user32.dll")>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Sends keyevent, WM_KEYDOWN or WM_KEYUP, with bKey as wParam to the main window of every
    ''' matching process; the debug host name is tried first, and nothing is sent when neither name
    ''' is running.
    ''' </summary>
    Public Shared Sub PostKey(ByVal bKey As Short, ByVal keyevent As Integer)
        Dim proc = System.Diagnostics.Process.GetProcessesByName("EmailSenden.NET.vshost")
        If proc.Length = 0 Then
            proc = System.Diagnostics.Process.GetProcessesByName("EmailSenden.NET")
        End If

        If proc.Length = 0 Then
            Exit Sub
        End If

        For Each p In proc
            PostMessage(p.MainWindowHandle, keyevent, bKey, 0)
        Next
    End Sub

#Region "NEW"

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As UInteger, ByVal dwExtraInfo As UIntPtr)
    End Sub

    ''' <summary>
    ''' &amp;H1 is KEYEVENTF_EXTENDEDKEY and &amp;H3 adds KEYEVENTF_KEYUP, so every key is sent as
    ''' an extended key.
    ''' </summary>
    Public Shared Sub PressKey(key As System.Windows.Forms.Keys, up As Boolean)
        If up Then
            keybd_event(key, &H45, &H3, UIntPtr.Zero)
        Else
            keybd_event(key, &H45, &H1, UIntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' key is narrowed to Byte; a value above 255, such as Keys.Control Or Keys.C (&amp;H20043),
    ''' throws OverflowException.
    ''' </summary>
    Public Shared Sub PressKey(key As Integer, up As Boolean)
        If up Then
            keybd_event(key, &H45, &H3, UIntPtr.Zero)
        Else
            keybd_event(key, &H45, &H1, UIntPtr.Zero)
        End If
    End Sub
#End Region

End Class
