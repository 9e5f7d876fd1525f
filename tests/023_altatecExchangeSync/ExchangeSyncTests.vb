Imports MySql.Data.MySqlClient

''' <summary>
''' altatecExchangeSync.net.exe as 025 and the scheduler start it: the keyword picks the sync, which runs once for
''' each altatec.service[1-5].ini beside the program, up to the licence check of each mailbox.
''' </summary>
Public Class ExchangeSyncTests
    Implements IDisposable

    Private Const App As String = "Lantelix EDV - Dienstleistungen"
    Private ReadOnly dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly address As String = "t023" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@example.invalid"

    Private Shared Function Reg(key As String, def As String) As String
        Return GetSetting(App, "ALTATEC", key, def)
    End Function

    Private Shared Sub Exec(sql As String, ParamArray values As Object())
        Using c As New MySqlConnection(String.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
                                                     Reg("ODBCSERVER", "127.0.0.1"), Reg("ODBCPORT", "3306"), Reg("ODBCDBName", "ALTATEC"),
                                                     Reg("ODBCUser", "altatec"), brinoFen.altatecClass.Entschlüsseln(Reg("ODBCKennwort", ""))))
            c.Open()
            Using cmd As New MySqlCommand(sql, c)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Writes the configuration files altatec.service&lt;suffix&gt;.ini for the given suffixes.</summary>
    Private Sub Configs(ParamArray suffixes As String())
        For Each s In suffixes
            File.WriteAllText(Path.Combine(dir, "altatec.service" & s & ".ini"),
                              "USERNAME=t023" & vbCrLf & "WAVPFAD=" & Path.GetTempPath() & vbCrLf &
                              "DB_SERVER=" & Reg("ODBCSERVER", "127.0.0.1") & vbCrLf & "DB_PORT=" & Reg("ODBCPORT", "3306") & vbCrLf &
                              "DB_DATENBANK=" & Reg("ODBCDBName", "ALTATEC") & vbCrLf & "DB_USER=" & Reg("ODBCUser", "altatec") & vbCrLf &
                              "DB_PWD=" & Reg("ODBCKennwort", "") & vbCrLf)
        Next
    End Sub

    ''' <summary>Runs the program with the arguments and returns what it wrote to the console.</summary>
    Private Function Run(ParamArray args As String()) As String
        Dim exe = Path.Combine(dir, "altatecExchangeSync.net.exe")
        Dim quoted = String.Join(" ", Array.ConvertAll(args, Function(a) """" & a & """"))
        Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim psi As New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & quoted) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True, .WorkingDirectory = Path.GetTempPath()}
        psi.EnvironmentVariables("MONO_IOMAP") = "all" ' the program adds a backslash to its folder
        Using p = Process.Start(psi)
            p.StandardInput.Close()
            Dim output = p.StandardOutput.ReadToEndAsync()
            Assert.True(p.WaitForExit(120000), "altatecExchangeSync.net did not end")
            Return output.Result
        End Using
    End Function

    Private Shared Function Count(text As String, part As String) As Integer
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    <Theory>
    <InlineData("Posteingang", "'Posteingang' wurde gestartet")>
    <InlineData("Gesendete", "'Gesendete Elemente' wurde gestartet")>
    <InlineData("Adressen", "'Adressen' wurde gestartet")>
    <InlineData("Termine", "'Termine' wurde gestartet")>
    <InlineData("Wiedervorlagen", "'Wiedervorlagen' wurde gestartet")>
    <InlineData("T=t023", "'AlteTermine' wurde gestartet")>
    Public Sub KeywordRunsItsSyncOncePerConfiguration(keyword As String, started As String)
        Configs("", "3")
        Dim output = Run(keyword)
        Assert.Equal(2, Count(output, started))
        Assert.DoesNotContain("Parameter", output)
    End Sub

    ''' <summary>025's export of its mails into the Exchange folders runs once, from the program's own settings.</summary>
    <Theory>
    <InlineData("midano_PE", "Von 'altatec Posteingang\' --> 'Outlook Posteingang\'")>
    <InlineData("midano_GE", "Von 'altatec Gesendete Objekte' --> 'Outlook Gesendete Objekte'")>
    Public Sub MidanoKeywordRunsTheExportOnce(keyword As String, started As String)
        Configs("", "3")
        Dim output = Run(keyword)
        Assert.Equal(1, Count(output, started))
    End Sub

    <Fact>
    Public Sub UnknownKeywordShowsTheHelpAndRunsNoSync()
        Configs("")
        Dim output = Run("Postausgang")
        Assert.Contains("altatecExchangeSync.net.exe Parameter", output)
        Assert.DoesNotContain("wurde gestartet", output)
    End Sub

    <Fact>
    Public Sub MailboxWithoutValidKeyIsRefused()
        Configs("")
        Exec("INSERT INTO s_exchange_sync (Anwender, Emailadresse, EmailPosteingang, FSchluessel, URL) VALUES ('t023', @p0, -1, @p1, 'http://127.0.0.1:1/EWS/Exchange.asmx')",
             address, brinoFen.altatecClass.Verschlüsseln("other@example.invalid"))
        Dim output = Run("Posteingang")
        Assert.Contains("Authentifizierung '" & address & "' Nicht OK!", output)
        Assert.DoesNotContain("Edddmailadresse: " & address, output)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each s In {"", "1", "2", "3", "4", "5"}
            File.Delete(Path.Combine(dir, "altatec.service" & s & ".ini"))
        Next
        Exec("DELETE FROM s_exchange_sync WHERE Emailadresse = @p0", address)
        Exec("DELETE FROM s_mail_log WHERE Messages LIKE @p0", "%" & address & "%")
    End Sub
End Class
