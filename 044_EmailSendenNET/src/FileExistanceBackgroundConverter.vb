''' <summary>
''' Turns a bound path into a background brush so that a path naming no existing file stands out in
''' the UI. Because Or evaluates both sides, File.Exists runs even for blank input, where it returns
''' False. ConvertBack throws, so any binding that uses this converter must stay one-way.
''' </summary>
Public Class FileExistanceBackgroundConverter
    Implements System.Windows.Data.IValueConverter

    ''' <summary>
    ''' AltatecFarben.EMISBCWeiss for a null, empty or existing path; OrangeRed for a path with no
    ''' file.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If IO.File.Exists(value) Or String.IsNullOrEmpty(value) Then
            Return brinoFen.AltatecFarben.EMISBCWeiss
        Else
            Return System.Windows.Media.Brushes.OrangeRed
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
