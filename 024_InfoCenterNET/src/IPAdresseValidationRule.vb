' Checks a typed address string against the format that the connection kind named in FEWAArt
' expects, and returns a German error message when it does not fit. Each connection kind has its
' own branch, and kinds without a branch accept any text. Anything that is not a string, including
' null, is reported as valid.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Controls

Public Class IPAdresseValidationRule
    Inherits ValidationRule

#Region "Constants"

    Const REGEX_IP = "^(([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$"
    Const REGEX_HOSTNAME = "^(([a-zA-Z]|[a-zA-Z][a-zA-Z0-9\-]*[a-zA-Z0-9])\.)*([A-Za-z]|[A-Za-z][A-Za-z0-9\-]*[A-Za-z0-9])$"
    Const REGEX_WINDOWS_FILE = "^[\w\- ]+[\w\-. ]*$"
    Const REGEX_ONLY_NUMBERS = "^[0-9]+$"
    Const REGEX_MAC = "^(?:(?:[0-9a-fA-F]{2}:){5}[0-9a-fA-F]{2}|(?:[0-9a-fA-F]{2}-){5}[0-9a-fA-F]{2}|(?:[0-9a-fA-F]{2}){5}[0-9a-fA-F]{2})$"
    Const IPADDRESS_VALIDATION_ERROR_TEAMVIEWER = "Die eingegebene TeamViewer ID,IP Adresse oder Hostname ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_MAC = " Die eingegebene MAC Adresse ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_URL = "Die eingegebene URL ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_IP = "Die eingegebene IP Adresse ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_HOST = "Der eingebene Hostname ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_IP_HOST = "Der eingebene Hostname oder die eingegebene IP Adresse ist ungültig"
    Const IPADDRESS_VALIDATION_ERROR_VPN = "Die Bezeichnung kann nicht umbenannt werden. Ein Verbindungsname darf keine Tabulatoren, nur Leezeichen oder eines der folgenden Zeichen enthalten \/:*?<>|"

#End Region

#Region " Properties "

    ''' <summary>
    ''' Selects the branch in Validate by exact, case-sensitive match; Nothing or an unknown value
    ''' matches no case and the input passes.
    ''' </summary>
    Public Property FEWAArt As String

#End Region

#Region " Methods "

    Public Overrides Function Validate(value As Object, cultureInfo As CultureInfo) As ValidationResult
        If value IsNot Nothing Then
            If value.GetType() Is GetType(String) Then

                Select Case Me.FEWAArt
                    Case "Internetseite"
                        ' RelativeOrAbsolute also lets relative strings through, so a bare word
                        ' like "intranet" is accepted as well as a full URL.
                        If Not Uri.IsWellFormedUriString(value.ToString.Trim(), UriKind.RelativeOrAbsolute) Then
                            Return New ValidationResult(False, IPADDRESS_VALIDATION_ERROR_URL)
                        End If
                    Case "Microsoft VPN"
                        Dim reg As New Regex(REGEX_WINDOWS_FILE)
                        If Not reg.IsMatch(value.ToString.Trim) Then
                            Return New ValidationResult(False, IPADDRESS_VALIDATION_ERROR_VPN)
                        End If
                    ' Has no body, so any program text passes.
                    Case "Programm"
                    Case "Remote Desktop"
                        ' Any value containing ".rdp" in any letter case, such as "C:\Server.RDP",
                        ' is taken as a connection file and skips the address checks.
                        If Not value.ToString.ToLower.Contains(".rdp") Then
                            Dim reg As New Regex(REGEX_IP)
                            Dim regD As New Regex(REGEX_HOSTNAME)
                            If Not reg.IsMatch(value.ToString.Trim) And Not regD.IsMatch(value.ToString.Trim) Then
                                Return New ValidationResult(False, IPADDRESS_VALIDATION_ERROR_IP_HOST)
                            End If
                        End If
                    Case "TeamViewer"
                        Dim reg As New Regex(REGEX_IP)
                        Dim regH As New Regex(REGEX_HOSTNAME)
                        Dim regN As New Regex(REGEX_ONLY_NUMBERS)
                        ' A TeamViewer ID made only of digits, such as "123456789", is accepted
                        ' alongside IP addresses and hostnames.
                        If Not reg.IsMatch(value.ToString.Trim) And Not regH.IsMatch(value.ToString.Trim) And Not regN.IsMatch(value.ToString.Trim) Then
                            Return New ValidationResult(False, IPADDRESS_VALIDATION_ERROR_TEAMVIEWER)
                        End If
                    Case "Wake on LAN"
                        Dim reg As New Regex(REGEX_MAC)
                        ' Colons and dashes are removed first, so only the unseparated
                        ' twelve-hex-digit form of REGEX_MAC can match; "00:1A:2B:3C:4D:5E"
                        ' becomes "001A2B3C4D5E" and passes.
                        If Not reg.IsMatch(value.ToString.Trim.Replace(":", "").Replace("-", "")) Then
                            Return New ValidationResult(False, IPADDRESS_VALIDATION_ERROR_MAC)
                        End If
                End Select

                Return New ValidationResult(True, String.Empty)
            End If
        End If
        ' Non-string and null values pass with no message.
        Return New ValidationResult(True, Nothing)
    End Function

#End Region

End Class
