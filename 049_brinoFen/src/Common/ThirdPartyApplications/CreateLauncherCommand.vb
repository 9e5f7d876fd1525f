Imports System.Collections.Generic
Imports brinoFen.Database
Imports brinoFen.Entities
Imports brinoFen.Common.ThirdPartyApplications
Namespace Common.ThirdPartyApplications
''' <summary>
''' Turns a remote-maintenance record (Fernwartung) into an Action that launches the matching tool,
''' chosen by the record's FEWAArt. A shared dictionary maps each FEWAArt string to a factory. The
''' standard entries are loaded once on first use, either by the constructor or by Register, and
''' Register can add or replace entries for all instances. SafeExecute asks GetProcess for the
''' Action and passes it to the base AddResult. The factory runs at that point, so side effects such
''' as clipboard writes happen then, while the launch itself waits until the Action is invoked.
''' </summary>
Public Class CreateLauncherCommand
    Inherits TryCatchCommand(Of Entities.Fernwartung, System.Action)

    ''' <summary>
    ''' Shared by every instance, and set once InitStandardHandlers has run, even if an entry failed
    ''' to add.
    ''' </summary>
    Private Shared AreStandardHandlersLoaded As Boolean = False

    ''' <summary>
    ''' Keys use the dictionary's default case-sensitive comparer, so FEWAArt must match a key
    ''' exactly, e.g. "Remote Desktop".
    ''' </summary>
    Private Shared _handlers As New Dictionary(Of String, Func(Of Fernwartung, Action))

    Public Shared Sub Register(FEWAArt As String, handler As Func(Of Fernwartung, Action))
        ' Loading the standard entries first lets a custom handler replace one of them instead of
        ' colliding with it later. A Nothing handler is ignored.
        InitStandardHandlers()
        If handler IsNot Nothing Then
            If _handlers.ContainsKey(FEWAArt) = True Then
                _handlers.Remove(FEWAArt)
            End If
            _handlers.Add(FEWAArt, handler)
        End If
    End Sub

    Private Shared Sub InitStandardHandlers()
        If AreStandardHandlersLoaded = False Then
            ' An exception from any Add skips the entries after it. The exception is swallowed and
            ' the flag below is still set, so loading is not attempted again.
            Try
                _handlers.Add("TeamViewer", Function(fedi As Fernwartung)
                                                Dim TeamViewer As New TeamViewerProcess()
                                                ' Spaces are stripped from IPAdresse, which here
                                                ' holds the remote ID. The same cleaned value is the
                                                ' watcher process's first argument, followed by the
                                                ' record ID and ALTATECNummer.
                                                TeamViewer.ID = fedi.IPAdresse.Replace(" ", "").Trim()
                                                TeamViewer.Password = fedi.Kennwort
                                                Dim Watcher As New SimpleProcess()
                                                Watcher.FileName = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "altatec.ProcessWatcher.exe")
                                                Watcher.Arguments = fedi.IPAdresse.Replace(" ", "").Trim() & " " & fedi.ID & " " & fedi.ALTATECNummer
                                                ' The returned Action starts the remote tool first,
                                                ' then the watcher executable from the application
                                                ' directory.
                                                Return New Action(Sub()
                                                                      TeamViewer.Start()
                                                                      Watcher.Start()
                                                                  End Sub)
                                            End Function)
                _handlers.Add("Internetseite", Function(fedi As Fernwartung)
                                                   Dim bap As New BrowserApplicationProcess()
                                                   ' The password is put on the clipboard when the
                                                   ' factory runs, for the user to paste into the page.
                                                   ' Without an address, the fixed default URL is used.
                                                   If (Not String.IsNullOrEmpty(fedi.Kennwort)) Then
                                                       Windows.Clipboard.SetText(fedi.Kennwort)
                                                   End If
                                                   bap.URL = If(Not String.IsNullOrEmpty(fedi.IPAdresse), fedi.IPAdresse, "www.vendor.example")
                                                   Return bap.GetAction()
                                               End Function)
                _handlers.Add("Router Konfiguration", Function(fedi As Fernwartung)
                                                          Dim bap As New BrowserApplicationProcess()
                                                          If (Not String.IsNullOrEmpty(fedi.Kennwort)) Then
                                                              Windows.Clipboard.SetText(fedi.Kennwort)
                                                          End If
                                                          bap.URL = If(Not String.IsNullOrEmpty(fedi.IPAdresse), fedi.IPAdresse, "www.vendor.example")
                                                          Return bap.GetAction()
                                                      End Function)
                _handlers.Add("Remote Desktop", Function(fedi As Fernwartung)
                                                    ' An address containing ".rdp" selects a prepared
                                                    ' file FEDI\<ID>.rdp under gWAVPfad, which is
                                                    ' started directly. Otherwise a connection file is
                                                    ' created if the record has none, and a
                                                    ' RemoteDesktopProcess is configured.
                                                    If fedi.IPAdresse.ToLower.Contains(".rdp") = False Then
                                                        If fedi.RemoteDesktopFile.IsEmpty() Then
                                                            fedi.CreateRemoteDesktopFile()
                                                        End If
                                                        Dim rdp As New RemoteDesktopProcess()
                                                        rdp.Server = fedi.IPAdresse
                                                        rdp.User = fedi.Username
                                                        rdp.Password = fedi.Kennwort
                                                        rdp.Console = fedi.ConsoleJN
                                                        rdp.FEDIID = fedi.ID

                                                        ' With ConsoleJN set, the Console value first copied
                                                        ' from ConsoleJN is replaced by the record's Console
                                                        ' value, and IsAdmin is passed on.
                                                        If fedi.ConsoleJN Then
                                                            rdp.IsAdmin = fedi.IsAdmin
                                                            rdp.Console = fedi.Console
                                                        End If

                                                        Return rdp.GetAction()
                                                    Else
                                                        Dim FileName As String = System.IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", fedi.ID & ".rdp")
                                                        Dim rdpfile As New Process()
                                                        rdpfile.StartInfo.FileName = FileName
                                                        Return Sub()
                                                                   rdpfile.Start()
                                                               End Sub
                                                    End If
                                                End Function)
                _handlers.Add("Programm", Function(fedi As Fernwartung)
                                              Dim ap As New SimpleProcess()
                                              ' For this type, IPAdresse holds the program path
                                              ' and Kennwort holds its arguments.
                                              ap.FileName = fedi.IPAdresse
                                              ap.Arguments = fedi.Kennwort
                                              Return ap.GetAction()
                                          End Function)
                _handlers.Add("Wake on LAN", Function(fedi As Fernwartung)
                                                 Dim bp_wol As String = fedi.IPAdresse
                                                 Dim strWolPacket As String = ""
                                                 ' Twelve characters are read as a MAC address
                                                 ' without separators. The extra i += 1 plus Next
                                                 ' steps the loop by two, so "001122AABBCC" becomes
                                                 ' "00:11:22:AA:BB:CC". Any other length is passed to
                                                 ' MagicPacket.WakeUp unchanged.
                                                 If bp_wol.Length = 12 Then
                                                     For i As Integer = 0 To 11
                                                         strWolPacket &= bp_wol(i) & bp_wol(i + 1) & If(i + 1 = 11, "", ":")
                                                         i += 1
                                                     Next
                                                 Else
                                                     strWolPacket = bp_wol
                                                 End If
                                                 Return Sub()
                                                            MagicPacket.WakeUp(strWolPacket)
                                                        End Sub
                                             End Function)
                _handlers.Add("Microsoft VPN", Function(fedi As Fernwartung)
                                                   Dim vpnProcess As New MicrosoftVPNProcess()
                                                   vpnProcess.Name = fedi.Name
                                                   vpnProcess.Address = fedi.IPAdresse
                                                   vpnProcess.Password = fedi.Kennwort
                                                   Return vpnProcess.GetAction()
                                               End Function)
            Catch ex As Exception
            End Try
            AreStandardHandlersLoaded = True
        End If
    End Sub

    Public Sub New(args As Entities.Fernwartung)
        MyBase.New(args)
        ' Ensures the shared entries exist before the first GetProcess.
        If AreStandardHandlersLoaded = False Then
            InitStandardHandlers()
        End If
    End Sub

    Protected Overrides Sub SafeExecute()
        MyBase.AddResult(Me.GetProcess)
    End Sub

    Protected Overridable Function GetProcess() As Action
        ' An unregistered FEWAArt yields an Action that does nothing, instead of a
        ' KeyNotFoundException from the dictionary.
        If _handlers.ContainsKey(Me.Args.FEWAArt) = False Then
            Return Sub()
                   End Sub
        End If
        Return _handlers(Me.Args.FEWAArt).Invoke(Me.Args)
    End Function
End Class

End Namespace
