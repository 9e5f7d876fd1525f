' WPF value converters for appointment display. One splits a text on character code 7 and returns
' the piece selected by the binding parameter. Two are mirror images that show or hide an image
' depending on whether the appointment category is named "9". The last turns a Boolean into a left
' border width.
Option Compare Text

Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization
Imports Telerik.Windows.Controls

Public Class AppointmentDataConverter
    Implements IValueConverter

    ''' <summary>
    ''' Splits the text on Chr(7) and returns the piece whose index is the binding parameter. For
    ''' example, "A" &amp; Chr(7) &amp; "B" with parameter 1 gives "B". A null parameter converts to
    ''' index 0, so the first piece is returned. An index past the last piece throws.
    ''' </summary>
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return " "
        End If
        Return (CStr(value)).Split(Chr(&H7))(CInt(parameter))
    End Function
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Appends the separator and "0", so reading the result back with parameter 1 yields "0". A
        ' null value becomes Chr(7) & "0".
        Return value & Chr(&H7) & "0"

    End Function
End Class

Public Class AppointmentFahrtImageVisibilityConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' A non-Category value throws InvalidCastException here, while Nothing passes through to
        ' the check below.
        Dim category1 = DirectCast(value, Category)
        If category1 Is Nothing Then
            Return Visibility.Collapsed
        End If
        ' String.Equals is ordinal and ignores Option Compare Text, so only the exact name "9"
        ' makes the image visible.
        If "9".Equals(category1.CategoryName) Then
            Return Visibility.Visible
        End If
        Return Visibility.Collapsed
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

Public Class AppointmentImageVisibilityConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' This is the mirror of the converter above: visible for Nothing or any other name,
        ' collapsed only for "9".
        Dim category1 = DirectCast(value, Category)
        If category1 Is Nothing Then
            Return Visibility.Visible
        End If
        If "9".Equals(category1.CategoryName) Then
            Return Visibility.Collapsed
        End If
        Return Visibility.Visible
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

Public Class BorderVisibilityConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The comparison is late-bound on Object. True yields a 4-unit left-only thickness, and
        ' anything else yields the Integer 0.
        If value = True Then
            Dim t As New Thickness(4, 0, 0, 0)

            Return t
        Else
            Return 0
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New System.NotImplementedException()
    End Function
End Class
