Imports System
Imports System.Globalization
Imports System.Linq
Imports System.Windows

Imports brinoFen.Database
Namespace Common
''' <summary>
''' Two one-way WPF converters that turn an object into a lazy sequence of PropertyValue items, one
''' per property, each paired with the source object, for binding lists of property names and
''' values.
''' </summary>
Public Class IEntityPropertyValueConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value Is Nothing Then Return Nothing
        ' The interface is looked up by its simple name IEntity. Anything else, like Nothing,
        ' yields Nothing, so the target shows no items.
        If value.GetType().GetInterface("IEntity") IsNot Nothing Then
            Dim entity As IEntity = value
            Return entity.GetFieldsAsProperties().Select(Function(p) New PropertyValue(p, value))
        Else
            Return Nothing
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Edits are not written back: Binding.DoNothing leaves the source unchanged.
        Return System.Windows.Data.Binding.DoNothing
    End Function
End Class

Public Class PropertyValueConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Reflects the public properties of the value's runtime type rather than an entity field
        ' list.
        Return value.GetType().GetProperties().Select(Function(p) New PropertyValue(p, value))
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return System.Windows.Data.Binding.DoNothing
    End Function
End Class

End Namespace
