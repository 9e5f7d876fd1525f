''' <summary>
''' The viewer is started as its callers start it: a process with the report and its options as
''' arguments (RPT=, VORSCHAU=, SELECTIONFORMULA= with "~" for "=", PDF=), under Xvfb.
''' </summary>
Public Class CRViewerTests

    Private Shared Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "t062-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A home of its own for the program: this machine's connection settings, nothing else.</summary>
    Private Shared Function NewHome() As String
        Dim home = NewFolder()
        Dim dir = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "lantelix edv - dienstleistungen", "altatec")
        Directory.CreateDirectory(dir)
        Dim values As New XElement("values")
        For Each k In {"ODBCSERVER", "ODBCPORT", "ODBCUser", "ODBCKennwort", "ODBCDBName", "USERNAME_momentan"}
            values.Add(New XElement("value", New XAttribute("name", k), New XAttribute("type", "string"),
                                    GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", k, "")))
        Next
        values.Save(Path.Combine(dir, "values.xml"))
        Return home
    End Function

    Private Shared Function StartViewer(home As String, ParamArray args As String()) As Process
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CRViewer.NET.Form.exe")
        Dim quoted = String.Join(" ", args.Select(Function(a) """" & a & """"))
        Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim psi As New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & quoted) With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    Private Shared Function Report() As String
        Dim rpt = Path.Combine(NewFolder(), "t062.rpt")
        File.WriteAllText(rpt, "t062")
        Return rpt
    End Function

    Private Shared Function WindowNames() As String
        Using x = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text = x.StandardOutput.ReadToEnd()
            x.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub PreviewShowsTheReportInTheViewer()
        Using p = StartViewer(NewHome(), "RPT=" & Report(), "VORSCHAU=J", "SELECTIONFORMULA={adressen.Nummer}~4711")
            Try
                Dim names = ""
                Dim until = Now.AddSeconds(40)
                Do Until names.Contains("""t062""") OrElse p.HasExited OrElse Now > until
                    Threading.Thread.Sleep(500)
                    names = WindowNames()
                Loop
                Assert.False(p.HasExited, "the preview stays open")
                Assert.Contains("""altatec - CRViewer.NET""", names)
                ' The viewer control shows the name of the report it holds.
                Assert.Contains("""t062""", names)
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WithoutPreviewTheReportIsExportedAndTheProgramEnds()
        Dim pdf = Path.Combine(NewFolder(), "t062.pdf")
        Using p = StartViewer(NewHome(), "RPT=" & Report(), "VORSCHAU=N", "SELECTIONFORMULA={adressen.Nummer}~4711", "PDF=" & pdf)
            Assert.True(p.WaitForExit(60000))
        End Using
        Dim text = File.ReadAllText(pdf)
        Assert.Contains("(Report: t062.rpt)", text)
        Assert.Contains("(Selection: {adressen.Nummer}=4711)", text)
    End Sub

    <Fact>
    Public Sub AMissingReportClosesTheViewerAndIsLogged()
        Dim home = NewHome()
        Using p = StartViewer(home, "RPT=" & Path.Combine(NewFolder(), "fehlt.rpt"), "VORSCHAU=J")
            Dim ended = p.WaitForExit(60000)
            If Not ended Then p.Kill()
            Assert.True(ended, "the viewer closes by itself")
        End Using
        Dim logs = Directory.GetFiles(home, "altatecServer.log", SearchOption.AllDirectories)
        Assert.Contains(logs.SelectMany(Function(f) File.ReadAllLines(f)), Function(l) l.EndsWith("Nothing Main MainWindow_Initialized-2"))
    End Sub
End Class
