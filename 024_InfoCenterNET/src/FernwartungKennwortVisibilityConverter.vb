' Makes the same decision as the enabled converter, expressed as visibility. "Wake on LAN"
' collapses the password field, while Nothing, the listed names and any unknown text keep it
' visible.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Public Class FernwartungKennwortVisibilityConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return Visibility.Visible
        Else
            Dim text = value.ToString

            ' Collapsed removes the field from layout rather than just hiding it, so the
            ' surrounding controls close up the gap.
            Select Case text
                Case "Internetseite", "Programm", "Remote Desktop", "Router Konfiguration", "TeamViewer", "Microsoft VPN"
                    Return Visibility.Visible
                Case "Wake on LAN"
                    Return Visibility.Collapsed
                Case Else
                    Return Visibility.Visible
            End Select
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
