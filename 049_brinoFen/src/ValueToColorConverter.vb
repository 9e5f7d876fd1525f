' Picks a row brush from two bound values. A non-numeric first value gives Nothing, a non-zero
' first value gives TabellenBlau, a non-zero second value gives TabellenRot, and otherwise
' Background is used.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Media


Public Class ValueToColorConverter
    Implements IMultiValueConverter

    Public Property Background As Brush

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        If Not IsNumeric(values(0).ToString) Then
            Return Nothing
        End If
        ' The tests compare text, so ("0","5") gives TabellenRot and ("0","0") gives Background,
        ' and values(1) is never checked as numeric.
        If Not "0".Equals(values(0).ToString) Then
            ' Adresse
            Return brinoFen.AltatecFarben.TabellenBlau
        ElseIf Not "0".Equals(values(1).ToString) Then
            'ASP
            Return brinoFen.AltatecFarben.TabellenRot
        End If
        Return Background
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
