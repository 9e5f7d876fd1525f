Imports System.IO
Imports System.Net

''' <summary>
''' Program starts of altatecClass: the altatec modules (OpenSubModule, Shell2/3, ShellWait), the
''' start key that a launched module checks, PDF display/printing and file transfer.
''' </summary>
Partial Public Class altatecClass

#Region "Start key"

    Private Const START_KEY_REG As String = "altatecStartKeys"
    Private Const START_KEY_MINUTEN As Integer = 10

    ''' <summary>
    ''' A fresh start key for a module launched from here (bLeerzeichen: with a leading blank).
    ''' The key is remembered in the user's settings for a few minutes; CheckSartKeyOK of the
    ''' launched module accepts only such a key.
    ''' </summary>
    Public Shared Function GetStartKey(Optional ByVal bLeerzeichen As Boolean = False) As String
        Dim sZeit As String = Now.ToString("yyyyMMddHHmmss")
        Dim sZufall As String = New Random(Guid.NewGuid.GetHashCode).Next(0, 100000000).ToString("00000000")
        Dim sKey As String = Verschlüsseln(sZeit & sZufall, 7)
        Dim l = GueltigeStartKeys()
        l.Add(sKey)
        WriteReg(START_KEY_REG, String.Join("|", l))
        Return If(bLeerzeichen, " ", "") & sKey
    End Function

    ''' <summary>
    ''' True when the command line holds a start key that GetStartKey made in the last minutes.
    ''' Otherwise False, and bMeldung shows why.
    ''' </summary>
    Public Shared Function CheckSartKeyOK(ByVal sCommand As String, Optional ByVal bMeldung As Boolean = True) As Boolean
        Dim sCmd As String = If(sCommand, "").Replace(" ", "").Replace("""", "")
        If sCmd <> "" Then
            For Each sKey In GueltigeStartKeys()
                If sCmd.Contains(sKey) Then Return True
            Next
        End If
        If bMeldung Then
            Meldung("Dieses Programm kann nur aus altatec heraus gestartet werden!", "altatec", True)
        End If
        Return False
    End Function

    ''' <summary>The remembered keys that are not older than START_KEY_MINUTEN.</summary>
    Private Shared Function GueltigeStartKeys() As List(Of String)
        Dim l As New List(Of String)
        For Each sKey In getREG(START_KEY_REG, "").Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim s As String = Entschlüsseln(sKey, 7)
            Dim d As Date
            If s.Length = 22 AndAlso Date.TryParseExact(s.Substring(0, 14), "yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                If Math.Abs((Now - d).TotalMinutes) <= START_KEY_MINUTEN Then l.Add(sKey)
            End If
        Next
        Return l
    End Function

#End Region

#Region "Program starts"

    ''' <summary>Full path of an altatec program: as given when rooted, else in gWAVPfad.</summary>
    Private Shared Function ProgrammPfad(ByVal sExe As String) As String
        If Path.IsPathRooted(sExe) OrElse gWAVPfad = "" Then Return sExe
        Return Path.Combine(gWAVPfad, sExe)
    End Function

    Private Shared Function Stil(ByVal o As Object) As ProcessWindowStyle
        If TypeOf o Is ProcessWindowStyle Then Return CType(o, ProcessWindowStyle)
        Select Case CInt(Val(o))
            Case AppWinStyle.Hide : Return ProcessWindowStyle.Hidden
            Case AppWinStyle.MaximizedFocus : Return ProcessWindowStyle.Maximized
            Case AppWinStyle.MinimizedFocus, AppWinStyle.MinimizedNoFocus : Return ProcessWindowStyle.Minimized
            Case Else : Return ProcessWindowStyle.Normal
        End Select
    End Function

    ''' <summary>What Shell2 gives back: the process id and, when it waited, exit code and output.</summary>
    Public Class ShellErgebnis
        Public Property ProcessId As Integer
        Public Property ExitCode As Integer
        Public Property Output As String = ""
        Public Property [Error] As String = ""
    End Class

    ''' <summary>
    ''' Starts a program. sArgumente is the command line, or a window style (vbNormalFocus ...)
    ''' when the program and its arguments stand together in sProgramm. bWarten waits for its end
    ''' and collects its output; bOhneFehlermeldung logs a failed start without a message box.
    ''' </summary>
    Public Shared Function Shell2(ByVal sProgramm As String, Optional ByVal sArgumente As Object = Nothing, Optional ByVal bWarten As Boolean = False, Optional ByVal bOhneFehlermeldung As Boolean = False) As ShellErgebnis
        Dim erg As New ShellErgebnis
        Dim psi As New ProcessStartInfo
        If sArgumente Is Nothing OrElse Not TypeOf sArgumente Is String Then
            Dim s As String = If(sProgramm, "").Trim
            Dim i As Integer = s.ToLower.IndexOf(".exe ")
            If i > 0 Then
                psi.FileName = s.Substring(0, i + 4) : psi.Arguments = s.Substring(i + 5)
            Else
                psi.FileName = s
            End If
            If sArgumente IsNot Nothing Then psi.WindowStyle = Stil(sArgumente)
        Else
            psi.FileName = sProgramm
            psi.Arguments = CStr(sArgumente)
        End If
        If Not bWarten Then
            erg.ProcessId = Starten(psi, False, Not bOhneFehlermeldung)
            Return erg
        End If
        Try
            psi.UseShellExecute = False : psi.RedirectStandardOutput = True : psi.RedirectStandardError = True : psi.CreateNoWindow = True
            Using p = Process.Start(psi)
                erg.ProcessId = p.Id
                Dim tErr = p.StandardError.ReadToEndAsync()
                erg.Output = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                erg.Error = tErr.Result
                erg.ExitCode = p.ExitCode
            End Using
        Catch ex As Exception
            erg.Error = ex.Message
            WriteErrLog(ex, "Shell2(" & psi.FileName & ")", "")
            If Not bOhneFehlermeldung Then Meldung(ex.Message, psi.FileName, True)
        End Try
        Return erg
    End Function

    ''' <summary>
    ''' Starts an altatec program of gWAVPfad; the process id, 0 when it failed. sFenstertitel and
    ''' sFensterklasse name the program's window (title, VB6 window class); they don't change the start.
    ''' </summary>
    Public Shared Function Shell3(ByVal sExe As String, Optional ByVal sArgumente As String = "", Optional ByVal sFenstertitel As String = "",
                                  Optional ByVal sFensterklasse As String = "", Optional ByVal bWarten As Boolean = False,
                                  Optional ByVal WindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal, Optional ByVal bFehlermeldung As Boolean = True) As Integer
        Dim psi As New ProcessStartInfo(ProgrammPfad(sExe), If(sArgumente, "")) With {.WindowStyle = WindowStyle}
        Return Starten(psi, bWarten, bFehlermeldung)
    End Function

    ''' <summary>Starts a program and waits for its end; its exit code (-1 when it failed).</summary>
    Public Shared Function ShellWait(ByVal sExe As String, Optional ByVal sArgumente As String = "", Optional ByVal WindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Integer
        Try
            Using p = Process.Start(New ProcessStartInfo(ProgrammPfad(sExe), If(sArgumente, "")) With {.WindowStyle = WindowStyle})
                p.WaitForExit()
                Return p.ExitCode
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "ShellWait(" & sExe & ")", "")
            Return -1
        End Try
    End Function

    Private Shared Function Starten(ByVal psi As ProcessStartInfo, ByVal bWarten As Boolean, ByVal bFehlermeldung As Boolean) As Integer
        Try
            Dim p = Process.Start(psi)
            If p Is Nothing Then Return 0
            Dim iID As Integer = p.Id
            If bWarten Then p.WaitForExit()
            Return iID
        Catch ex As Exception
            WriteErrLog(ex, "Starten(" & psi.FileName & ")", "")
            If bFehlermeldung Then Meldung(ex.Message, psi.FileName, True)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Opens an altatec module (sModul[.exe] in gWAVPfad; "HTML-Viewer" opens the address in
    ''' sParameter). sRecht names the user right (s_user.Recht&lt;n&gt;) the module needs. Unless
    ''' bImmerNeueInstanz, a running instance is not started a second time when bEineInstanz.
    ''' </summary>
    Public Shared Function OpenSubModule(ByVal sTitel As String, ByVal sModul As String, Optional ByVal sParameter As String = "", Optional ByVal sArbeitsverzeichnis As String = "",
                                         Optional ByVal bMaximiert As Boolean = False, Optional ByVal bFehlermeldung As Boolean = True, Optional ByVal sRecht As String = "",
                                         Optional ByVal bEineInstanz As Boolean = False, Optional ByVal bImmerNeueInstanz As Boolean = False) As Integer
        If sRecht <> "" AndAlso Not HatRecht(sRecht) Then
            Meldung("Sie haben keine Berechtigung für '" & If(sTitel <> "", sTitel, sModul) & "'!", "altatec", True)
            Return 0
        End If
        Dim sName As String = sModul.Trim
        If sName.ToLower.StartsWith("html-viewer") Then
            Return Starten(New ProcessStartInfo(sParameter) With {.UseShellExecute = True}, False, bFehlermeldung)
        End If
        If Not sName.ToLower.EndsWith(".exe") Then sName &= ".exe"
        If bEineInstanz AndAlso Not bImmerNeueInstanz AndAlso Process.GetProcessesByName(Path.GetFileNameWithoutExtension(sName)).Length > 0 Then Return 0
        Return Shell3(sName, sParameter, sArbeitsverzeichnis, "", False, If(bMaximiert, ProcessWindowStyle.Maximized, ProcessWindowStyle.Normal), bFehlermeldung)
    End Function

    ''' <summary>True when the user now logged on holds s_user.Recht&lt;sRecht&gt;.</summary>
    Private Shared Function HatRecht(ByVal sRecht As String) As Boolean
        If Not IsNumeric(sRecht) Then Return False
        Return DBNullConverterBoolean(WertP("SELECT Recht" & CInt(sRecht) & " FROM s_user WHERE Username=@p0;", "", Username))
    End Function

    ''' <summary>Runs a command line through the command interpreter and returns its output. A MySQL password in
    ''' sMySQLKennwort goes to the started process as MYSQL_PWD, not on its command line.</summary>
    Public Shared Function DOSAnwendungStarten(ByVal sBefehl As String, Optional ByVal sMySQLKennwort As String = "") As String
        Try
            Dim bWin As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT
            Dim psi As New ProcessStartInfo(If(bWin, Environ("COMSPEC"), "/bin/sh"), If(bWin, "/c ", "-c ") & If(bWin, sBefehl, """" & sBefehl.Replace("""", "\""") & """")) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
            If sMySQLKennwort <> "" Then psi.EnvironmentVariables("MYSQL_PWD") = sMySQLKennwort
            Using p = Process.Start(psi)
                Dim sOut = p.StandardOutput.ReadToEnd & p.StandardError.ReadToEnd
                p.WaitForExit()
                Return sOut
            End Using
        Catch ex As Exception
            Return getErr(ex)
        End Try
    End Function

    Public Shared Sub PDFAnzeigen(ByVal sPDFDatei As String)
        Starten(New ProcessStartInfo(sPDFDatei) With {.UseShellExecute = True}, False, True)
    End Sub

    ''' <summary>Prints a PDF file on sDrucker through the "printto" verb of the PDF program.</summary>
    Public Shared Sub PDFDrucken(ByVal sPDFDatei As String, Optional ByVal sDrucker As String = "", Optional ByVal bWarten As Boolean = False)
        Dim psi As New ProcessStartInfo(sPDFDatei) With {.UseShellExecute = True, .WindowStyle = ProcessWindowStyle.Hidden}
        If sDrucker <> "" Then
            psi.Verb = "printto" : psi.Arguments = """" & sDrucker & """"
        Else
            psi.Verb = "print"
        End If
        Starten(psi, bWarten, False)
    End Sub

#End Region

#Region "File transfer"

    ''' <summary>Downloads sFTPURL into the file sDatei; "" or the error text.</summary>
    Public Shared Function FTPDownload(ByVal sDatei As String, ByVal sFTPURL As String, ByVal sUser As String, ByVal sPWD As String) As String
        Try
            Using wc As New WebClient
                wc.Credentials = New NetworkCredential(sUser, sPWD)
                wc.DownloadFile(sFTPURL, sDatei)
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Uploads the file sDatei by SFTP into sZielPfad on sServer[:port]; "" or the error text.</summary>
    Public Shared Function SFTPUpload(ByVal sDatei As String, ByVal sUser As String, ByVal sPWD As String, ByVal sServer As String, ByVal sZielPfad As String) As String
        Try
            Dim iPort As Integer = 22
            If sServer.Contains(":") Then
                iPort = CInt(sServer.Split(":"c)(1)) : sServer = sServer.Split(":"c)(0)
            End If
            Using sftp As New Renci.SshNet.SftpClient(sServer, iPort, sUser, sPWD)
                sftp.Connect()
                Using fs = File.OpenRead(sDatei)
                    sftp.UploadFile(fs, If(sZielPfad, "").TrimEnd("/"c) & "/" & Path.GetFileName(sDatei), True)
                End Using
                sftp.Disconnect()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

End Class
