Namespace LantelixHTMLEditorControl
''' <summary>
''' Forwards each font change to the owning Format, so it acts on that document's current selection.
''' </summary>
Public Class Font
    Private _Format As Format

    Public Sub New(format As Format)
        _Format = format
    End Sub

    Public Sub Name(font As String)
        _Format.ApplyStyle(Command.fontName, font)
    End Sub

    Public Sub Size(size As Integer)
        _Format.ApplyStyle(Command.fontSize, CStr(size))
    End Sub

    ''' <summary>
    ''' WPF Color.ToString gives "#AARRGGBB", for example opaque red becomes "#FFFF0000".
    ''' </summary>
    Public Sub Color(color As System.Windows.Media.Color)
        _Format.ApplyStyle(Command.foreColor, color.ToString)
    End Sub

    Public Sub Color(color As String)
        _Format.ApplyStyle(Command.foreColor, color)
    End Sub

End Class
End Namespace
