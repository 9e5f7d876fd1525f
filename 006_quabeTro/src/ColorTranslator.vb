' Turns integer colour codes into WPF colours, either by reading the bytes directly or through
' System.Drawing's OLE conversion, which is then wrapped in a SolidColorBrush.
Imports System.Windows.Media

Module ColorTranslator

    Function GetColorFromArgb(ByVal argb As Integer)

        ' Red sits in the low byte, green next, blue in bits 16 to 23 and alpha on top, so
        ' &H80FF0000 gives alpha 128, blue 255, and red and green 0.
        Dim r = argb And &HFF
        Dim g = (argb >> 8) And &HFF
        Dim b = (argb >> 16) And &HFF

        Return Color.FromArgb(CByte((argb >> 24) And &HFF), CByte(b), CByte(g), CByte(r))

    End Function

    Function FromOLEToWPF(ByVal oleColor As Integer) As System.Windows.Media.SolidColorBrush

        Dim wpfColor As System.Windows.Media.Color
        Dim drawingColor As System.Drawing.Color

        drawingColor = System.Drawing.ColorTranslator.FromOle(oleColor)
        wpfColor = Color.FromArgb(drawingColor.A, drawingColor.R, drawingColor.G, drawingColor.B)

        Return New System.Windows.Media.SolidColorBrush(wpfColor)

    End Function

End Module
