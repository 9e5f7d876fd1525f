' Reads one pixel colour from the screen through Win32: GetDC with a zero handle gives the
' whole-screen device context, GetPixel returns a COLORREF, and ReleaseDC frees the context before
' the colour is built.
Imports System.Drawing
Imports System.Runtime.InteropServices

Friend NotInheritable Class Win32Pixel

    <DllImport("user32.dll")>
    Private Shared Function GetDC(hwnd As IntPtr) As IntPtr

    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hwnd As IntPtr, hdc As IntPtr) As Int32

    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function GetPixel(hdc As IntPtr, nXPos As Int32, nYPos As Int32) As UInt32

    End Function

    Public Shared Function GetPixelColor(x As Int32, y As Int32) As System.Drawing.Color
        Dim hdc As IntPtr = GetDC(IntPtr.Zero)
        Dim pixel As UInt32 = GetPixel(hdc, x, y)
        ReleaseDC(IntPtr.Zero, hdc)
        ' COLORREF keeps red in the low byte, green next, blue in the third; &H00FF8000 gives R=0,
        ' G=128, B=255.
        Return Color.FromArgb(CInt((pixel And &HFF)),
        CInt((pixel And &HFF00) >> 8),
        CInt((pixel And &HFF0000) >> 16))
    End Function
End Class
