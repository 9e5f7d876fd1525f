' Stand-in for Windows' USER32 window list (EnumWindows, GetWindowText, IsWindowVisible, GetShellWindow) that
' 033's OpenWindowGetter.vb reads. Here the X server's windows are listed with xwininfo (Debian x11-utils):
' the titles of the named windows that are viewable. Without an X server the list is empty.
Imports System.Text.RegularExpressions

Namespace altatec.ProcessWatcher
    Public NotInheritable Class OpenWindowGetter
        Private Sub New()
        End Sub

        Public Shared Function GetOpenWindows() As List(Of String)
            Dim windows As New List(Of String)
            For Each m As Match In Regex.Matches(Xwininfo("-root -tree"), "^\s*(0x[0-9a-f]+) ""(.+)"": \(", RegexOptions.Multiline)
                If Xwininfo("-id " & m.Groups(1).Value).Contains("Map State: IsViewable") Then windows.Add(m.Groups(2).Value)
            Next
            Return windows
        End Function

        Private Shared Function Xwininfo(ByVal arguments As String) As String
            Try
                Dim info As New ProcessStartInfo("xwininfo", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
                Using p As Process = Process.Start(info)
                    Dim output As String = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    Return output
                End Using
            Catch
                Return ""
            End Try
        End Function
    End Class
End Namespace
