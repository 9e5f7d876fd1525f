Imports System.Globalization
Imports System.Windows.Markup

Namespace altatecExtensions

    ''' <summary>
    ''' Binding converter usable as a markup extension ({altatecExtensions:EnumToStringConverter}):
    ''' an enum value (e.g. GardeBex.Enums.Theme) to its name, and a name back to the enum.
    ''' </summary>
    Public Class EnumToStringConverter
        Inherits MarkupExtension
        Implements IValueConverter

        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            Return Me
        End Function

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return If(value Is Nothing, Nothing, value.ToString())
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            If value Is Nothing OrElse Not targetType.IsEnum Then Return value
            Return [Enum].Parse(targetType, value.ToString(), True)
        End Function
    End Class

End Namespace
