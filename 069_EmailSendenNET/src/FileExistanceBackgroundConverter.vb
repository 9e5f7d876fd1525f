' Turns a bound file path into a background brush: the white brush from AltatecFarben when the
' path is empty or names an existing file, orange-red otherwise.
Imports System.Globalization
Imports brinoFen
Imports System.IO
Imports System.Windows.Data
Imports System.Windows.Media

Public Class FileExistanceBackgroundConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' An empty or Nothing value also counts as fine, so a field left blank stays white instead
        ' of being flagged.
        If File.Exists(value) Or String.IsNullOrEmpty(value) Then
            Return AltatecFarben.EMISBCWeiss
        Else
            Return Brushes.OrangeRed
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
