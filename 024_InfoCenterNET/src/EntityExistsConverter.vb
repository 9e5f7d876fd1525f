' Converts a bound value into a status label: an EntityBase object whose Exists flag is false
' gives "Nicht gespeichert", and anything else gives an empty string.
Imports System.Globalization
Imports System.Windows.Data
Imports brinoFen.Entities

Public Class EntityExistsConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If Not value Is Nothing Then
            ' BaseType is only the immediate parent, so a class that derives from EntityBase
            ' through another class gets the empty string.
            If value.GetType.BaseType = GetType(EntityBase) Then
                If Not (CType(value, EntityBase).Exists) Then
                    Return "Nicht gespeichert"
                End If
            End If
        End If

        Return ""
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
