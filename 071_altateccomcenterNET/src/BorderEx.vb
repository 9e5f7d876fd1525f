''' <summary>
''' A Border whose frame colour is given as a Color (MainWindow.xaml: the strip beside the mail counter).
''' </summary>
Public Class BorderEx
    Inherits Border

    Public Shared ReadOnly BorderColorProperty As DependencyProperty = DependencyProperty.Register(
        "BorderColor", GetType(Color), GetType(BorderEx), New PropertyMetadata(Colors.Transparent, AddressOf OnBorderColorChanged))

    Public Property BorderColor As Color
        Get
            Return CType(GetValue(BorderColorProperty), Color)
        End Get
        Set(value As Color)
            SetValue(BorderColorProperty, value)
        End Set
    End Property

    Private Shared Sub OnBorderColorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim b As BorderEx = CType(d, BorderEx)
        b.BorderBrush = New SolidColorBrush(CType(e.NewValue, Color))
        If b.BorderThickness = New Thickness(0) Then b.BorderThickness = New Thickness(1)
    End Sub
End Class
