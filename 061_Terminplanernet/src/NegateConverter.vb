' Flips a Boolean so a binding can show the opposite of a true or false value, the same way in
' both directions.
Imports System.Windows.Data

Public Class NegateConverter
    Implements IValueConverter

    'Convert the Boolean value
    Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The value is cast to Boolean before negation, so a true source gives false to the
        ' target.
        Return Not CType(value, Boolean)
    End Function
    'Convert back back to boolean value
    Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Writing back applies the same negation, so converting and then converting back returns
        ' the original value.
        Return Not CType(value, Boolean)
    End Function
End Class
