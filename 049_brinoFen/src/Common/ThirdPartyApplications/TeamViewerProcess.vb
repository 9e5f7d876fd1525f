' Starts TeamViewer with a partner ID and password. GetAction finds the installed executable
' through the registry, builds the command line with GetParams and returns a delegate that starts
' the process, and Start runs that delegate and reports any exception in a message box. If no
' executable is found, the file name is empty, so the start fails and ends in that message box.
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO

Imports System.Threading
Imports Microsoft.Win32

Namespace Common.ThirdPartyApplications
    ''' <summary>Encapsulates Process to call Teamviewer and arguments</summary>
    Friend Class TeamViewerProcess
        Implements IProcess
        Public Property ID As String
        Public Property Password As String

        Private Const TEAMVIEWER_REGPATH_64 As String = "SOFTWARE\Wow6432Node\TeamViewer"
        Private Const TEAMVIEWER_REGPATH_32 As String = "SOFTWARE\TeamViewer"


        Private Function GetTeamViewerPath() As String
            Dim res As String = ""
            Try
                ' The key path depends only on the bitness of the operating system.
                Dim regPath As String =
                    If(Environment.Is64BitOperatingSystem, TEAMVIEWER_REGPATH_64, TEAMVIEWER_REGPATH_32)
                Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(regPath)


                If Not regKey Is Nothing Then
                    res = CStr(regKey.GetValue("InstallationDirectory"))

                    If String.IsNullOrEmpty(res) Then
                        'no default Install location found in Registry
                        For Each subkey As String In regKey.GetSubKeyNames.Reverse()
                            Using subKeyHandle As RegistryKey = regKey.OpenSubKey(subkey)
                                res = CStr(subKeyHandle.GetValue("InstallationDirectory"))
                            End Using
                            If Not res Is Nothing Then
                                Exit For
                            End If
                        Next

                    End If

                End If
                End Using

                Dim tvString As String = "teamviewer.exe*"
                Dim tvFile As FileInfo

                ' The directory is searched recursively for files whose names start with
                ' teamviewer.exe, and the first match is returned. An empty or missing directory
                ' throws, and the catch turns that into an empty result.
                Dim dirInfo As New DirectoryInfo(res)
                For Each tvFile In dirInfo.GetFiles(tvString, SearchOption.AllDirectories)
                    Return tvFile.FullName.ToString
                Next


            Catch ex As Exception

            End Try

            Return ""
        End Function


        Public Sub Start() Implements IProcess.Start
            Try

                GetAction().Invoke()

            Catch ex As Exception
                altatecClass.MsgBox2("Fehler beim Starten der Remotedesktopverbindung: " & vbNewLine & ex.Message, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
            End Try
        End Sub

        Public Function GetAction() As Action Implements IProcess.GetAction
            Dim target As New Process
            Dim startinfo = New ProcessStartInfo()
            If Not target.StartInfo Is Nothing Then
                target.StartInfo = startinfo
            End If

            target.StartInfo.FileName = GetTeamViewerPath()
            target.StartInfo.Arguments = GetParams()

            ' The two-second pause blocks the calling thread inside GetAction, before the delegate
            ' is returned, not when the process starts.
            Thread.Sleep(2000)

            Return Sub() target.Start()

        End Function


        ''' <summary>
        ''' For example, ID 123456789 and password pw1 give "-i 123456789 --Password pw1". An empty
        ''' ID or password leaves its switch out.
        ''' </summary>
        Public Overloads Function GetParams() As String Implements IProcess.GetParams
            Dim res As New List(Of String)

            With res
                If Not String.IsNullOrEmpty(ID) Then
                    .Add("-i " & QuoteArg(ID))
                End If

                If Not String.IsNullOrEmpty(Password) Then
                    .Add("--Password " & QuoteArg(Password))
                End If

            End With

            Return String.Join(" ", res.ToArray())
        End Function

        Private Shared Function QuoteArg(value As String) As String
            ' Only values that contain a space, tab or double quote go to
            ' PUTTYApplication.QuoteArgument; all other values pass through unchanged. Callers
            ' never pass Nothing, because they check IsNullOrEmpty first.
            If value.IndexOfAny({" "c, ControlChars.Tab, """"c}) < 0 Then Return value
            Return PUTTYApplication.QuoteArgument(value)
        End Function
    End Class

End Namespace
