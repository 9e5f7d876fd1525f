' Wraps the Windows kernel32 private-profile functions so that one INI file can be read and
' written by section and key. The file's path is fixed when the object is constructed.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class IniFile

    Public path As String

    <DllImport("kernel32")>
    Private Shared Function WritePrivateProfileString(section As String, key As String,
        val As String, filePath As String) As Long
    End Function

    <DllImport("kernel32")>
    Private Shared Function GetPrivateProfileString(section As String, key As String, def As String, retVal As StringBuilder, size As Integer, filePath As String) As Integer
    End Function

    Public Sub New(INIPath As String)
        path = INIPath
    End Sub

    Public Sub IniWriteValue(Section As String, Key As String, Value As String)
        WritePrivateProfileString(Section, Key, Value, Me.path)
    End Sub

    Public Function IniReadValue(Section As String, Key As String) As String
        Dim temp As New StringBuilder(255)
        ' A missing section or key yields the empty default. Values longer than the 254 characters
        ' that fit the 255-character buffer come back truncated.
        Dim i As Integer = GetPrivateProfileString(Section, Key, "", temp, 255, Me.path)
        Return temp.ToString()

    End Function
End Class
