' Holds German default captions for newly created entries of several kinds, from information and
' TeamViewer entries to VPN connections. Being Const values, they are compiled into the
' referencing code.
Option Explicit On
Option Strict On

Namespace Entities
    Public Class PlaceHolders
        Public Const NEW_INFODB_ENTRY As String = "Neue Information"
        Public Const NEW_TEAMVIEWER_ENTRY As String = "Neuer TeamViewer Eintrag"
        Public Const NEW_REMOTE_DESKTOP_ENTRY As String = "Neue Remote Desktop Verbindung"
        Public Const NEW_PROGRAMM_ENTRY As String = "Neuer Programm Eintrag"
        Public Const NEW_WEB_ENTRY As String = "Neuer Web Eintrag"
        Public Const NEW_WAKE_ON_LAN_ENTRY As String = "Neuer Wake On LAN Eintrag"
        Public Const NEW_VPN_ENTRY As String = "Neuer VPN Eintrag"
    End Class

End Namespace
