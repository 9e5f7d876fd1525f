''' <summary>
''' Interaktionslogik für AdminCloseWindow.xaml
''' </summary>
Partial Public Class AdminCloseWindow

End Class
