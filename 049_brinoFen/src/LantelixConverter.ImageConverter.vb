Imports System.Windows.Markup

Namespace LantelixConverter

    ''' <summary>
    ''' Image of an icon (by name) in a theme, for 061's XAML: as a markup extension with the icon and the
    ''' theme named ({ImageConverter Icon, IconThema}) or as the converter of a MultiBinding (icon, theme).
    ''' The image is the embedded brinoFen picture "&lt;icon&gt;.png".
    ''' </summary>
    Public Class ImageConverter
        Inherits MarkupExtension
        Implements IMultiValueConverter

        Private ReadOnly _icon As Object
        Private ReadOnly _thema As Object

        Public Sub New()
        End Sub

        Public Sub New(icon As Object, thema As Object)
            _icon = icon
            _thema = thema
        End Sub

        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            If _icon Is Nothing Then Return Me
            Return Bild(_icon)
        End Function

        Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IMultiValueConverter.Convert
            If values Is Nothing OrElse values.Length = 0 Then Return Nothing
            Return Bild(values(0))
        End Function

        Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As Globalization.CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
            Throw New NotSupportedException
        End Function

        Private Shared Function Bild(icon As Object) As Object
            If icon Is Nothing OrElse TypeOf icon Is DependencyObject Then Return Nothing
            Return New brinoFen.ImageConverter().Convert(icon.ToString & ".png")
        End Function

    End Class

End Namespace
