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
    ''' The colour goes to foreColor as "#RRGGBB", the form HTML takes; its alpha channel is dropped.
    ''' </summary>
    Public Sub Color(color As System.Windows.Media.Color)
        _Format.ApplyStyle(Command.foreColor, String.Format("#{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B))
    End Sub

    Public Sub Color(color As String)
        _Format.ApplyStyle(Command.foreColor, color)
    End Sub

End Class
End Namespace
