Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

Public Class ProcessWatcherTests

    ' The connection the watcher itself reads (seeded by db/settings.sh).
    Private Shared Function Conn() As MySqlConnection
        Dim r = Function(k As String, d As String) GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", k, d)
        Dim c As New MySqlConnection(String.Format("server={0};port={1};database={2};user id={3};password=;pooling=false",
                                                   r("ODBCSERVER", "127.0.0.1"), r("ODBCPORT", "3306"), r("ODBCDBName", "ALTATEC"), r("ODBCUser", "altatec")))
        c.Open()
        Return c
    End Function

    Private Shared Function Scalar(sql As String, Optional value As String = "") As Object
        Using c = Conn(), cmd As New MySqlCommand(sql, c)
            cmd.Parameters.AddWithValue("@v", value)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function StartWatcher(ParamArray args As String()) As Process
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "altatec.ProcessWatcher.exe")
        Dim quoted = String.Join(" ", Array.ConvertAll(args, Function(a) """" & a & """"))
        Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing
        Return Process.Start(New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & quoted) With {.UseShellExecute = False})
    End Function

    ' Shows a window titled like a TeamViewer session for some seconds while the watcher runs.
    Private Shared Sub SessionWindow(title As String, watcher As Process)
        Using f As New Form With {.Text = title}
            f.Show()
            Dim until = Now.AddSeconds(4)
            Do While Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            f.Close()
        End Using
        Application.DoEvents()
        Assert.True(watcher.WaitForExit(30000))
    End Sub

    Private Shared Function NewId() As String
        Return CStr(100000000 + New Random().Next(899999999))
    End Function

    <Fact>
    Public Sub LogsSessionMinutesWithNextCounter()
        Dim id = NewId()
        Dim before = CLng(Scalar("SELECT Gruppen FROM zaehlerid WHERE Nummer=1"))
        SessionWindow("TeamViewer " & id.Insert(3, " ").Insert(7, " "), StartWatcher(id, "F" & id, "4711"))
        Using c = Conn(), cmd As New MySqlCommand("SELECT Nummer, Gruppe, Name1, Gruppennummer2, Gewicht, Beschreibung FROM gruppen WHERE Gruppennummer=@v", c)
            cmd.Parameters.AddWithValue("@v", "F" & id)
            Using rd = cmd.ExecuteReader()
                Assert.True(rd.Read())
                Assert.True(CLng(rd("Nummer")) > before)
                Assert.True(CLng(Scalar("SELECT Gruppen FROM zaehlerid WHERE Nummer=1")) >= CLng(rd("Nummer")))
                Assert.Equal("FEDI", rd("Gruppe"))
                Assert.Equal("TV", rd("Name1"))
                Assert.Equal("4711", rd("Gruppennummer2"))
                Assert.InRange(CDbl(rd("Gewicht")), 0.03, 1.0)
                Assert.DoesNotContain("TimeOut", CStr(rd("Beschreibung")))
            End Using
        End Using
    End Sub

    ' Only the TeamViewer ID, written with spaces: the missing FEDI and helper numbers stay empty.
    <Fact>
    Public Sub MissingArgumentsStillLogTheSession()
        Dim id = NewId().Insert(3, " ").Insert(7, " ")
        SessionWindow("TeamViewer " & id, StartWatcher(id))
        Assert.Equal("", Scalar("SELECT CONCAT(Gruppennummer, '|', Gruppennummer2) FROM gruppen WHERE Beschreibung LIKE @v", "%'" & id & "'%").ToString.Trim("|"c))
    End Sub

    ' No window with the ID: after 30 seconds the watcher gives up and logs the timeout.
    <Fact>
    Public Sub NoSessionWindowLogsTimeout()
        Dim id = NewId()
        Dim watcher = StartWatcher(id, "T" & id, "1")
        Assert.True(watcher.WaitForExit(60000))
        Assert.Contains("TimeOut von 30 Sekunden erreicht", CStr(Scalar("SELECT Beschreibung FROM gruppen WHERE Gruppennummer=@v", "T" & id)))
    End Sub

End Class
