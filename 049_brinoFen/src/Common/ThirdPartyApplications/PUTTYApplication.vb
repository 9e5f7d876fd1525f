Imports System
Imports System.Collections.Generic
Imports System.Windows

Imports brinoFen.Database

Namespace Common.ThirdPartyApplications
''' <summary>
''' Builds an Action that starts putty.exe from the FEDI folder under gWAVPfad, with an SSH command
''' line from GetParams. QuoteArgument encloses the password so that Windows argument parsing hands
''' it over intact.
''' </summary>
Friend Class PUTTYApplication
    Implements IProcess
    Public Property IPAddress As String

    Public Property User As String

    Public Property Password As String

    Public Function GetParams() As String Implements IProcess.GetParams
        ' putty -ssh User@Host -pw Password 
        Dim cmd As List(Of String) = New List(Of String)()

        With cmd

            .Add("-ssh")
            Dim ip As String = ""
            ' User and address form "user@host". Either may be empty, and with both empty an empty
            ' token is still added.
            If Not String.IsNullOrEmpty(User) Then
                ip &= User & "@"
            End If
            If Not String.IsNullOrEmpty(IPAddress) Then
                ip &= IPAddress
            End If
            .Add(ip)
            If Not String.IsNullOrEmpty(Password) Then
                .Add("-pw " & QuoteArgument(Password))
            End If
        End With

        Return String.Join(" ", cmd.ToArray())
    End Function

    ''' <summary>
    ''' Quotes one argument for the Windows command-line parser. Backslashes stay as they are unless
    ''' they precede a quote; there they are doubled, and one more escapes the quote. Trailing
    ''' backslashes are doubled before the closing quote. For example, a\"b becomes "a\\\"b", and
    ''' C:\x\ becomes "C:\x\\".
    ''' </summary>
    Friend Shared Function QuoteArgument(value As String) As String
        Dim sb As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
                Continue For
            End If
            If c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
            Else
                sb.Append("\"c, backslashes)
            End If
            sb.Append(c)
            backslashes = 0
        Next
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    Public Function GetAction() As Action Implements IProcess.GetAction
        Dim psi As New Process()
        ' A fresh ProcessStartInfo replaces the default one before the file name and arguments are
        ' set. The process starts only when the returned Action runs.
        If psi.StartInfo IsNot Nothing Then
            Dim psiStartInfoNew As ProcessStartInfo = New ProcessStartInfo()
            psi.StartInfo = psiStartInfoNew
        End If

        psi.StartInfo.FileName = System.IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", "putty.exe")
        psi.StartInfo.Arguments = GetParams()
        Return Sub()
                   psi.Start()
               End Sub
    End Function

    Public Sub Start() Implements IProcess.Start
    End Sub

End Class

End Namespace
