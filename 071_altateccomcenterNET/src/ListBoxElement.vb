Namespace Anhang
    ''' <summary>
    ''' One entry of MainWindow's attachment list (ListBoxAnhang): the file name of an Anhangdatei,
    ''' its full path as tool tip.
    ''' </summary>
    Public Class ListBoxElement
        Inherits ContentControl

        Public Sub New()
            Dim text As New TextBlock With {.Margin = New Thickness(2, 0, 2, 0)}
            text.SetBinding(TextBlock.TextProperty, New Binding("Filename"))
            Me.SetBinding(ToolTipProperty, New Binding("Fullname"))
            Me.Content = text
        End Sub
    End Class
End Namespace
