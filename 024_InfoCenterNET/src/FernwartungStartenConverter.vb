' Turns the bound remote maintenance type into the start button's caption. Web pages and router
' setup get "Öffnen", connections get "Verbinden", and Wake on LAN gets "PC Einschalten". Programs
' and unknown types get "Starten", while Nothing and "PUTTY" get "Starten..." with trailing dots.
Imports System.Globalization
Imports System.Windows.Data

Public Class FernwartungStartenConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return "Starten..."
        Else
            Dim text = value.ToString

            ' Example: "TeamViewer" gives "Verbinden", while an unlisted type such as "SSH" falls
            ' to Case Else and gives "Starten" without the dots.
            Select Case text
                Case "Internetseite"
                    Return "Öffnen"
                Case "Microsoft VPN"
                    Return "Verbinden"
                Case "Programm"
                    Return "Starten"
                Case "PUTTY"
                    Return "Starten..."
                Case "Remote Desktop"
                    Return "Verbinden"
                Case "Router Konfiguration"
                    Return "Öffnen"
                Case "TeamViewer"
                    Return "Verbinden"
                Case "Wake on LAN"
                    Return "PC Einschalten"
                Case Else
                    Return "Starten"
            End Select
        End If
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
