Imports System.Globalization
Imports System.Windows.Data

''' <summary>
''' Label of the address field by remote-maintenance type, matched on the exact ToString text.
''' Nothing and unknown types show "Adresse".
''' </summary>
Public Class FernwartungIPAdresseConverter
    Implements IValueConverter

    ''' <summary>
    ''' WPF calls this on each binding update; the result is always a label string, and targetType,
    ''' parameter and culture are not used.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return "Adresse"
        Else
            ' ToString lets a string, an enum member or any object with matching text select a
            ' label. The match is case- and space-sensitive, so "Teamviewer" or "TeamViewer "
            ' falls through to "Adresse".
            Dim text = value.ToString

            Select Case text
                Case "Internetseite"
                    Return "URL"
                Case "Microsoft VPN"
                    Return "VPN"
                Case "Programm"
                    Return "Pfad"
                ' The case must be exactly "PUTTY" in capitals; "Putty" yields "Adresse".
                Case "PUTTY"
                    Return "Pfad mit EXE"
                Case "Remote Desktop"
                    Return "IP-Adresse / Host"
                ' Router configuration shares the "URL" label with "Internetseite".
                Case "Router Konfiguration"
                    Return "URL"
                Case "TeamViewer"
                    Return "TeamViewer ID"
                Case "Wake on LAN"
                    Return "MAC-Adresse"
                Case Else
                    Return "Adresse"
            End Select
        End If
    End Function

    ''' <summary>
    ''' One-way only; ConvertBack returns Nothing.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
