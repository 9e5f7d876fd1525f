' Launches a Remote Desktop session. Start first stores the user and password for a fixed generic
' credential target with cmdkey, then runs the action built by GetAction, and shows any exception
' in a message box. GetAction either calls mstsc with the switches from GetParams or opens a
' stored .rdp file, named by Server or derived from FEDIID. The returned delegate starts the
' prepared Process and then disposes it.
Imports System
Imports System.Collections.Generic

Imports System.Diagnostics
Imports System.IO


Namespace Common.ThirdPartyApplications
    ''' <summary>Encapsulates Process to call Remote Desktop and parameters</summary>
    Friend Class RemoteDesktopProcess
        Implements IProcess

        Public Property IsAdmin As Boolean

        Public Property Console As Boolean

        Public Property Server As String

        ''' <summary>
        ''' Default RDP port; GetParams appends it to the server unless it is zero or negative.
        ''' </summary>
        Public Property Port As Integer = 3389

        Public Property Fullscreen As Boolean

        ''' <summary>
        ''' -1 means unset, because GetParams emits /w and /h only for positive values.
        ''' </summary>
        Public Property Width As Integer = -1

        Public Property Height As Integer = -1

        Public Property User As String

        Public Property Password As String

        Public Property FEDIID As Long = 0

        Private Sub PrepareUserPassword()
            Using pc As New Process

            pc.StartInfo.FileName = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\cmdkey.exe") '"C:\Windows\System32\cmdkey.exe"

            ' The user name is wrapped in double quotes, and /pass is added only for a non-empty
            ' password.
            pc.StartInfo.Arguments = "/generic:velnora/rdcipaddress /user:""" & User & """"

            If Not String.IsNullOrEmpty(Password) Then
                pc.StartInfo.Arguments &= " /pass:""" & Password & """"
            End If

            pc.Start()
            End Using

        End Sub

        Public Sub Start() Implements IProcess.Start
            Try
                PrepareUserPassword()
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

            ' Any server string that contains .rdp, in any letter case, is treated as a file name.
            Dim isRdpFile As Boolean = Server IsNot Nothing AndAlso Server.ToLower.Contains(".rdp")
            ' mstsc is called directly only when there is no FEDIID and no .rdp name. Otherwise
            ' the file is looked up under the gWAVPfad folder; for example, FEDIID 42 gives
            ' gWAVPfad\FEDI\42.RDP.
            If FEDIID = 0 AndAlso Not isRdpFile Then

                target.StartInfo.FileName = "mstsc"
                target.StartInfo.Arguments = GetParams()
            Else
                Dim FilePath As String
                If isRdpFile Then
                    FilePath = System.IO.Path.Combine(altatecClass.gWAVPfad, Server)
                Else
                    FilePath = System.IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", CStr(FEDIID) & ".RDP")
                End If

                ' If the file is missing, FileName stays empty, so starting the process throws
                ' when the delegate runs, and Start reports that in the message box.
                If altatecClass.FileExists(FilePath) Then

                    target.StartInfo.FileName = FilePath

                    ' The switches are appended to the arguments with surrounding spaces. Server,
                    ' Port, size and Fullscreen are not used on this path.
                    If IsAdmin Then
                        target.StartInfo.Arguments &= " /admin "
                    End If

                    If Console Then
                        target.StartInfo.Arguments &= " /console "
                    End If

                End If
            End If

            Return Sub()
                       Using target
                           target.Start()
                       End Using
                   End Sub

        End Function

        ''' <summary>
        ''' Switches are joined in a fixed order. For example, IsAdmin, Server "srv01" with the
        ''' default port, and Fullscreen give "/admin /v:srv01:3389 /f".
        ''' </summary>
        Public Overloads Function GetParams() As String Implements IProcess.GetParams
            Dim res As New List(Of String)

            With res
                If IsAdmin Then
                    .Add("/admin")
                End If

                If Console Then
                    .Add("/console")
                End If

                If Not String.IsNullOrEmpty(Server) Then
                    If Port > 0 Then
                        .Add("/v:" & Server & ":" & Port)
                    Else
                        .Add("/v:" & Server)
                    End If
                End If

                If Fullscreen Then
                    .Add("/f")
                End If

                If Width > 0 Then
                    .Add("/w:" & Width.ToString())
                End If

                If Height > 0 Then
                    .Add("/h:" & Height.ToString())
                End If

            End With

            Return String.Join(" ", res)

        End Function

    End Class

End Namespace
