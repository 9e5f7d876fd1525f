' Maps a bound text to a WPF Visibility: the value is Visible only when it is one of four
' Serientermine resource strings and also equals the converter parameter; null or anything else
' collapses the element.
Option Compare Text

Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class SerienVisibilityConverter
    Implements IValueConverter


    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return Visibility.Collapsed
        End If
        ' Under Option Compare Text these Case matches ignore case, but the Equals check below is
        ' an exact, case-sensitive comparison against the parameter.
        Select Case value

            Case My.Resources.Serientermine.TextTage,
             My.Resources.Serientermine.TextWoche,
             My.Resources.Serientermine.TextMonat,
             My.Resources.Serientermine.TextJahr

                If value.Equals(parameter) Then
                    Return Visibility.Visible
                Else
                    Return Visibility.Collapsed
                End If

            Case Else

                Return Visibility.Collapsed

        End Select
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
