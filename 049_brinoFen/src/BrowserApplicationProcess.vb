Imports System.Diagnostics
Imports Microsoft.Win32

''' <summary>
''' Exposes a URL as an IProcess: GetParams returns it and Start opens it through the shell.
''' </summary>
Class BrowserApplicationProcess
    Implements Common.IProcess

    Public Property URL As String

    Public Function GetParams() As String Implements Common.IProcess.GetParams
        Return URL
    End Function
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sucht Browser-name in registry, default: iexplore.exe
    ''' </summary>
    ''' <returns></returns>
    Private Function GetBrowserExe() As String
        ' Reads the current user's ProgId for http links and maps it to an executable name by
        ' case-insensitive substring, checked in the order firefox, chrome, safari, opera. A
        ' missing key, a missing value or an unmatched ProgId leaves Result as Nothing, which
        ' falls back to iexplore.exe.
        Dim Result As String = Nothing
        Dim ExecName As String = "iexplore.exe"
        Using RegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice")
            If RegistryKey IsNot Nothing Then
                Dim RegistryValue As Object = RegistryKey.GetValue("Progid")
                If RegistryValue IsNot Nothing Then
                    If RegistryValue.ToString.ToLower.Contains("firefox") Then
                        Result = "firefox.exe"
                    ElseIf RegistryValue.ToString.ToLower.Contains("chrome") Then
                        Result = "chrome.exe"
                    ElseIf RegistryValue.ToString.ToLower.Contains("safari") Then
                        Result = "safari.exe"
                    ElseIf RegistryValue.ToString.ToLower.Contains("opera") Then
                        Result = "opera.exe"
                    End If
                End If
            End If
        End Using
        If Result Is Nothing Then
            Result = ExecName
        End If
        Return Result
    End Function

    Public Function GetAction() As System.Action Implements Common.IProcess.GetAction
        ' The process is configured here but only started when the returned action runs; Close
        ' then frees the component's resources right after Start.
        Dim p As New Process()
        If p.StartInfo IsNot Nothing Then
            Dim info As New ProcessStartInfo
            p.StartInfo = info
        End If
        ' Shell execution lets FileName be a URL, which Windows opens with its registered handler
        ' instead of treating it as a program path.
        p.StartInfo.UseShellExecute = True
        p.StartInfo.FileName = URL
        Return Sub()
                   p.Start()
                   p.Close()
               End Sub
    End Function

    Public Sub Start() Implements Common.IProcess.Start
        ' Any failure while starting is shown in a message box instead of being thrown to the
        ' caller.
        Try
            GetAction()()
        Catch ex As Exception
            altatecClass.MsgBox2("Fehler beim Starten der Browsers: " & vbNewLine & ex.Message, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
        End Try
    End Sub
End Class
