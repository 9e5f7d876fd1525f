Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

''' <summary>
''' Same type list and outcomes as the password visibility converter, so the user and password
''' fields appear and collapse together.
''' </summary>
Public Class FernwartungUserVisibilityConverter
    Implements IValueConverter

    ''' <summary>
    ''' Returns a Visibility value and ignores targetType, parameter and culture; Nothing gives
    ''' Visible, so the user field shows before a type is chosen.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return Visibility.Visible
        Else
            Dim text = value.ToString

            Select Case text
                ' These six types return the same Visible as Case Else, so only the exact text
                ' "Wake on LAN" changes the outcome.
                Case "Internetseite", "Programm", "Remote Desktop", "Router Konfiguration", "TeamViewer", "Microsoft VPN"
                    Return Visibility.Visible
                Case "Wake on LAN"
                    ' Collapsed removes the field from layout, so it takes no space, unlike
                    ' Hidden.
                    Return Visibility.Collapsed
                Case Else
                    Return Visibility.Visible
            End Select
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Visibility cannot be mapped back to a type, so this returns Nothing.
        Return Nothing
    End Function
End Class
