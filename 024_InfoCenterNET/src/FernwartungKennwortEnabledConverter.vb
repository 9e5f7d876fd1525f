' Decides whether the password field is enabled for a remote maintenance type. Only the text "Wake
' on LAN" gives False; Nothing, the listed names and any other text give True. ConvertBack returns
' Nothing.
Imports System.Globalization
Imports System.Windows.Data

Public Class FernwartungKennwortEnabledConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return True
        Else
            Dim text = value.ToString

            ' The explicit list returns the same value as Case Else, so adding a name there only
            ' matters if it gets a different result.
            Select Case text
                Case "Internetseite", "Programm", "Remote Desktop", "Router Konfiguration", "TeamViewer", "Microsoft VPN"
                    Return True
                Case "Wake on LAN"
                    Return False
                Case Else
                    Return True
            End Select
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
