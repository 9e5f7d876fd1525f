' Manages Windows services for the application: starts and stops them, creates and deletes them
' through sc.exe, and reads or writes their state, description, display name and start type
' through ServiceController, WMI and the Services registry key. IsServiceRunning and
' GetServiceState check IsInstalled first and return False or Stopped for unknown names, and many
' methods log exceptions through WriteErrLog instead of throwing. The copy helpers stage a
' service's executables and DLLs from gWAVPfad into a Dienste subfolder of a target directory.
' CreateLocalPathCopy creates that folder, and CopyDLLFiles copies nothing unless it already
' exists.
Imports System.Diagnostics
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.IO
Imports System.Windows
Imports brinoFen.altatecClass

Public Class ServiceControl

    ''' <summary>
    ''' Starts the service only when it is installed and not already running. It returns True in
    ''' every case without waiting for the Running state, so the result says nothing about success.
    ''' </summary>
    Public Shared Function StartService(name As String)
        Dim sc As New ServiceController(name)
        If Not IsServiceRunning(name) And IsInstalled(name) Then
            sc.Start()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Like StartService, this stops only an installed, running service, does not wait for it to
    ''' stop, and always returns True.
    ''' </summary>
    Public Shared Function StopService(name As String)

        Dim sc As New ServiceController(name)
        If IsServiceRunning(name) And IsInstalled(name) Then
            sc.Stop()
        End If

        Return True
    End Function

    Public Shared Function CreateService(name As String, path As String, displayname As String)

        ' sc.exe needs the space after each "binpath=" and "displayname=". Example: name Foo, path
        ' C:\S\Foo.exe and displayname Foo Dienst give: create Foo binpath= "C:\S\Foo.exe"
        ' displayname= "Foo Dienst".
        Dim argumente As String = "create " & name & " binpath= " & ControlChars.Quote & path & """" &
                            " displayname= " & ControlChars.Quote & displayname & """"

        Using proc As Process = Process.Start(
         New ProcessStartInfo("sc.exe", argumente) With {.WindowStyle = ProcessWindowStyle.Hidden, .UseShellExecute = False,
            .RedirectStandardError = True, .CreateNoWindow = True})

        ' Reading stderr to the end blocks until sc.exe closes it, before the Using block disposes
        ' the process. Any error text is shown to the user, but the function still returns True.
        Dim errors As String = proc.StandardError.ReadToEnd()
        If Not String.IsNullOrEmpty(errors) Then
            MsgBox2(errors, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Information, MessageBoxOptions.None)

        End If
        End Using

        Return True
    End Function

    Public Shared Function DeleteService(name As String)

        ' Uses the same hidden, stderr-reading sc.exe pattern as CreateService, with "delete"
        ' followed by the unquoted name.
        Using proc As Process = Process.Start(
         New ProcessStartInfo("sc.exe", "delete " & name) With {.WindowStyle = ProcessWindowStyle.Hidden, .UseShellExecute = False,
            .RedirectStandardError = True, .CreateNoWindow = True})

        ' Get error messages
        Dim errors As String = proc.StandardError.ReadToEnd()
        If Not String.IsNullOrEmpty(errors) Then
            MsgBox2(errors, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
        End Using
        Return True
    End Function

    Public Shared Function IsInstalled(name As String)

        Try
            ' Enumerates every service on the machine and matches on ServiceName, not DisplayName.
            ' Any exception is logged and reported as not installed.
            Dim acService As ServiceController = ServiceController.GetServices().FirstOrDefault(Function(s) s.ServiceName = name)
            If acService Is Nothing Then
                Return False
            End If
            Return True

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.IsInstalled()", "")
            Return False
        End Try

    End Function

    Public Shared Function IsServiceRunning(name As String)
        Try
            ' Empty and uninstalled names report False before a ServiceController is created. Only
            ' a status of exactly Running returns True, so StartPending or StopPending count as
            ' not running.
            If String.IsNullOrEmpty(name) Then Return False
            If Not IsInstalled(name) Then Return False

            Using sc As New ServiceController(name)
                Dim state As ServiceControllerStatus = sc.Status
                If state = ServiceControllerStatus.Running Then Return True
            End Using
            Return False

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.IsInstalled()", "")
            Return False
        End Try

    End Function

    Public Shared Function GetServiceState(name As String)

        Try

            ' An empty or unknown name is reported as Stopped, so callers cannot tell an
            ' uninstalled service from a stopped one.
            If String.IsNullOrEmpty(name) Then Return ServiceControllerStatus.Stopped
            If Not IsInstalled(name) Then Return ServiceControllerStatus.Stopped

            Using sc As New ServiceController(name)
                Return sc.Status
            End Using

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.GetServiceState()", "")
            Return Nothing
        End Try

    End Function

    Public Shared Function GetDescription(name As String) As String

        Try
            ' Builds a WMI object path keyed on the service name, e.g. Win32_Service.Name='Foo'.
            ' Reading Description loads the instance, and any failure is logged and returns
            ' Nothing.
            Dim qstrServiceWMIInstance As String = String.Format("Win32_Service.Name='{0}'", name)
            Using serviceInstance As New ManagementObject(New ManagementPath(qstrServiceWMIInstance))

                Return serviceInstance("Description")
            End Using

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.GetDescription()", "")
            Return Nothing
        End Try
    End Function

    Public Shared Function GetDisplayName(name As String) As String

        ' This getter has no IsInstalled check or Try, so for an unknown name the exception from
        ' DisplayName reaches the caller.
        Dim sc As New ServiceController(name)

        Return sc.DisplayName
    End Function

    Public Shared Sub SetDisplayName(serv As Service)
        Try
            ' Runs sc.exe config with the new display name without waiting for it or reading its
            ' output. The argument string is also put on the clipboard.
            Dim argumente As String = "config " & serv.Name & " displayname= " & ControlChars.Quote & serv.DisplayName & """"
            Clipboard.SetText(argumente)
            Process.Start(
                New ProcessStartInfo("sc.exe", argumente) With {.WindowStyle = ProcessWindowStyle.Hidden})

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.SetDisplayName()", "")
        End Try
    End Sub

    Public Shared Function GetStartyType(name As String) As Starttypen
        Try

            Dim srvpath As String = "HKEY_LOCAL_MACHINE\System\CurrentControlSet\Services\" & name
            Dim ret As Object = My.Computer.Registry.GetValue(srvpath, "Start", Nothing)

            ' For the registry Start value, 1 (system) and 2 (automatic) both map to Automatisch
            ' and 3 (demand) to Manuell. Every other value falls to Deaktiviert, including 0, 4
            ' and a missing value, which compares as 0.
            If ret = 1 OrElse ret = 2 Then
                Return Starttypen.Automatisch
            ElseIf ret = 3 Then
                Return Starttypen.Manuell
            Else
                Return Starttypen.Deaktiviert
            End If

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.GetStartyType()", "")
        End Try

        ' Reached only after an exception, so read failures also report Deaktiviert.
        Return Starttypen.Deaktiviert
    End Function

    Public Shared Sub SetStartType(serv As Service)
        Try

            Dim srvpath As String = "HKEY_LOCAL_MACHINE\System\CurrentControlSet\Services\" & serv.Name
            ' Writes the Start value directly: 2 for automatic start and 3 for demand start.
            ' Writing under HKLM needs administrative rights, and a failure is only logged.
            Select Case serv.StartType
                Case Starttypen.Automatisch
                    My.Computer.Registry.SetValue(srvpath, "Start", 2)
                Case Starttypen.Manuell
                    My.Computer.Registry.SetValue(srvpath, "Start", 3)
                Case Starttypen.Deaktiviert
                    'value of SERVICE_DISABLED
                    My.Computer.Registry.SetValue(srvpath, "Start", 4)
            End Select

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.SetStartType()", "")
        End Try
    End Sub

    Public Shared Sub SetDescription(serv As Service)
        Try
            If serv Is Nothing Then Return

            If serv.Beschreibung Is Nothing Then Return
            ' Opens System, CurrentControlSet and Services read-only and only the service's own
            ' key writable. If that key does not exist, srvKey is Nothing, SetValue throws and the
            ' error is logged.
            Using sysKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("System"),
                  ccsKey As Microsoft.Win32.RegistryKey = sysKey.OpenSubKey("CurrentControlSet"),
                  svcsKey As Microsoft.Win32.RegistryKey = ccsKey.OpenSubKey("Services"),
                  srvKey As Microsoft.Win32.RegistryKey = svcsKey.OpenSubKey(serv.Name, True)
                srvKey.SetValue("Description", serv.Beschreibung)
            End Using

        Catch ex As Exception
            WriteErrLog(ex, "ServiceControl.SetDescription()", "")
        End Try
    End Sub

    Public Shared Function CreateLocalPathCopy(newDir As String, myService As Service) As String
        Try
            ' The local name is the file name without .exe. For C:\S\Foo.exe it is Foo, and the
            ' returned path is newDir\Dienste\Foo.exe.
            Dim myLocalName As String = Path.GetFileName(myService.File)
            If myLocalName.EndsWith(".exe") Then myLocalName = myLocalName.Replace(".exe", String.Empty)
            Dim SrcDir As String = Path.GetFullPath(myService.File.Replace(myLocalName, String.Empty))
            Dim newFile As String = String.Empty

            Dim Dienstdir As String = Path.Combine(newDir, "Dienste")
            If Not DirExists(Dienstdir, False) Then Directory.CreateDirectory(Dienstdir)

            ' The ini file and brinoFen.dll come from gWAVPfad, not from the service's
            ' folder, and overwrite existing copies.
            Dim servicefile As String = Path.Combine(gWAVPfad, "altatec.service.ini")
            If FileExists(servicefile) Then
                System.IO.File.Copy(servicefile, Path.Combine(newDir, "Dienste", "altatec.service.ini"), True)
            Else
                MsgBox2("altatec.service.ini konnte nicht im Verzeichnis """ & gWAVPfad & """ gefunden werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If

            Dim brinoFenDLL As String = Path.Combine(gWAVPfad, "brinoFen.dll")
            Try
                System.IO.File.Copy(brinoFenDLL, Path.Combine(newDir, "Dienste", "brinoFen.dll"), True)
            Catch ex As Exception
                WriteErrLog(ex, "ServiceControl/CreateLocalPathCopy/brinoFenKopieren", "")
            End Try


            If DirExists(Dienstdir, False) Then

                ' Copies from gWAVPfad every .exe whose name starts with the local name, ignoring
                ' case, and overwrites existing copies. For Foo this takes Foo.exe and also, for
                ' example, FooTool.exe.
                For Each fi In System.IO.Directory.GetFiles(gWAVPfad)
                    Dim name As String = Path.GetFileName(fi)

                    If name.ToLower.StartsWith(myLocalName.ToLower) And name.ToLower.EndsWith(".exe") Then

                        Try
                            Dim newname As String = IO.Path.Combine(Dienstdir, Path.GetFileName(fi))
                            System.IO.File.Copy(fi, newname, True)
                        Catch ex As Exception
                            ' Any failed copy is reported as a file in use, whatever the cause,
                            ' and the loop goes on with the next file.
                            MsgBox2("Die Datei '" & IO.Path.Combine(Dienstdir, Path.GetFileName(fi)) & "' kann nicht überschrieben werden." & vbNewLine & "Sie ist in Benutzung.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        End Try
                    End If
                Next
            End If

            newFile = Path.Combine(Dienstdir, myLocalName & ".exe")

            ' The path is returned even if Foo.exe was absent from gWAVPfad or could not be
            ' copied. Only an exception outside the inner Try blocks yields an empty string.
            Return newFile
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Shared Sub CopyDLLFiles(newDir As String)
        ' Works only on an existing Dienste folder, so CreateLocalPathCopy must have created it
        ' first; otherwise nothing is copied.
        newDir = Path.Combine(newDir, "Dienste")
        If DirExists(newDir, False) Then

            For Each fi In System.IO.Directory.GetFiles(gWAVPfad)
                Dim name As String = Path.GetFileName(fi)

                ' Copies every file from gWAVPfad ending in lowercase .dll, except those with the
                ' two excluded name prefixes, and overwrites existing copies. The checks are
                ' case-sensitive, so a .DLL file is skipped.
                If name.EndsWith(".dll") And Not (name.StartsWith("Telerik") Or name.StartsWith("CrystalDecisions")) Then
                    Try
                        System.IO.File.Copy(fi, IO.Path.Combine(newDir, Path.GetFileName(fi)), True)
                    Catch ex As Exception
                        MsgBox2("Die Datei '" & IO.Path.Combine(newDir, Path.GetFileName(fi)) & "' kann nicht überschrieben werden." & vbNewLine & "Sie ist in Benutzung.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End Try
                End If
            Next
        End If

    End Sub

    Public Shared Function FileInUse(ByVal sFile As String) As Boolean
        If FileExists(sFile) Then
            Dim hFile As Short
            Try
                ' Try and open the file by obtaining a free file number
                '  and attempting to use the Open command
                hFile = FreeFile()
                ' Opening with LockReadWrite fails while another process holds the file open, and
                ' any failure, including denied access, counts as in use. A missing file reports
                ' False.
                FileOpen(CInt(hFile), sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(hFile)
            Catch
                ' File is still in use
                FileInUse = True
                Exit Function
            End Try
        End If
        FileInUse = False
    End Function

End Class
