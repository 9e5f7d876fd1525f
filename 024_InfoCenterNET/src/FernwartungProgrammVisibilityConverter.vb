' Shows the program field only when the bound type text is "Programm"; Nothing and every other
' value collapse it, and ConvertBack returns Nothing.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Public Class FernwartungProgrammVisibilityConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return Visibility.Collapsed
        Else
            Dim text = value.ToString

            ' Example: "Programm" gives Visible, while "PUTTY" or "Remote Desktop" fall through to
            ' Case Else and give Collapsed.
            Select Case text
                Case "Programm"
                    Return Visibility.Visible
                Case Else
                    Return Visibility.Collapsed
            End Select
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
