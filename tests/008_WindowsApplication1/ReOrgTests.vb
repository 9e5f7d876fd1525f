Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' The re-org works on its own database altatec_t008 (an ordinary InnoDB table, a MyISAM table whose
''' index is broken, the session table), so the shared ALTATEC tables are left alone. Problems go to
''' Mono's event log, kept as files in a folder (MONO_EVENTLOG_TYPE=local:...).
''' </summary>
Public Class ReOrgTests

    Private Const DB As String = "altatec_t008"

    Private Shared Function Reg(key As String, def As String) As String
        Return GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", key, def)
    End Function

    Private Shared Function Conn() As MySqlConnection
        Dim c As New MySqlConnection(String.Format("server={0};port={1};user id={2};password={3};pooling=false",
                                                   Reg("ODBCSERVER", "127.0.0.1"), Reg("ODBCPORT", "3306"), Reg("ODBCUser", "altatec"),
                                                   altatecClass.Entschlüsseln(Reg("ODBCKennwort", ""), 1)))
        c.Open()
        Return c
    End Function

    Private Shared Function Rows(sql As String) As List(Of String())
        Dim list As New List(Of String())
        Using c = Conn(), cmd As New MySqlCommand(sql, c), rd = cmd.ExecuteReader()
            While rd.Read()
                list.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) rd(i).ToString()).ToArray())
            End While
        End Using
        Return list
    End Function

    ''' <summary>Builds the test database; True when the MyISAM index could be broken (needs the data folder).</summary>
    Private Shared Function Prepare() As Boolean
        For Each s In {"CREATE DATABASE IF NOT EXISTS " & DB,
                       "DROP TABLE IF EXISTS " & DB & ".session, " & DB & ".t008_tabelle, " & DB & ".t008_kaputt",
                       "CREATE TABLE " & DB & ".session (ID INT AUTO_INCREMENT PRIMARY KEY, eID INT, value VARCHAR(255))",
                       "INSERT INTO " & DB & ".session (value) VALUES ('')",
                       "CREATE TABLE " & DB & ".t008_tabelle (ID INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(40)) ENGINE=InnoDB",
                       "INSERT INTO " & DB & ".t008_tabelle (Name) VALUES ('Müller'), ('Meier')",
                       "CREATE TABLE " & DB & ".t008_kaputt (ID INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(40), KEY (Name)) ENGINE=MyISAM",
                       "INSERT INTO " & DB & ".t008_kaputt (Name) VALUES ('a'), ('b'), ('c'), ('d'), ('e'), ('f'), ('g'), ('h')",
                       "FLUSH TABLES " & DB & ".t008_kaputt"}
            Rows(s)
        Next
        Try
            Dim index = Path.Combine(Rows("SELECT @@datadir")(0)(0), DB, "t008_kaputt.MYI")
            Dim bytes = File.ReadAllBytes(index)
            For i = 1024 To 1099
                bytes(i) = &HFF
            Next
            File.WriteAllBytes(index, bytes)
            Rows("FLUSH TABLES " & DB & ".t008_kaputt")
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return False
        End Try
        ' Not checked here: a table marked as crashed would be repaired by the server as soon as it is opened.
        Return True
    End Function

    Private Shared Function EventLogText(folder As String) As String
        If Not Directory.Exists(folder) Then Return ""
        Return String.Join(vbLf, Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
    End Function

    Private Shared Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "t008-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>The program's settings for a process of its own: this machine's connection, the test database.</summary>
    Private Shared Sub WriteSettings(home As String)
        Dim dir = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "lantelix edv - dienstleistungen", "altatec")
        Directory.CreateDirectory(dir)
        Dim values As New XElement("values")
        For Each k In {"ODBCSERVER", "ODBCPORT", "ODBCUser", "ODBCKennwort"}
            values.Add(New XElement("value", New XAttribute("name", k), New XAttribute("type", "string"), Reg(k, "")))
        Next
        values.Add(New XElement("value", New XAttribute("name", "ODBCDBName"), New XAttribute("type", "string"), DB))
        values.Save(Path.Combine(dir, "values.xml"))
    End Sub

    <Fact>
    Public Sub AutoRunRepairsEveryTableLogsProblemsAndEnds()
        Dim broken = Prepare()
        Dim home = NewFolder(), events = NewFolder()
        WriteSettings(home)
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WindowsApplication1.exe")
        Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim psi As New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & "AUTO") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & events

        Using p = Process.Start(psi)
            Dim ended = p.WaitForExit(120000)
            If Not ended Then p.Kill()
            Assert.True(ended, "AUTO ends the program after one run")
        End Using

        Dim log = EventLogText(events)
        Assert.Contains("Start Datenbank ReOrg", log)
        Assert.Contains("Datenbank ReOrg Beendet", log)
        Assert.DoesNotContain("CHECK TABLE `t008_tabelle`", log)
        If broken Then
            Assert.Contains("Fehler bei: CHECK TABLE `t008_kaputt` EXTENDED;", log)
            Assert.Equal("OK", Rows("CHECK TABLE " & DB & ".t008_kaputt EXTENDED").Last()(3))
        End If
        ' The end of the run is written back to session (encoded); the 45-minute mark is gone.
        Dim ende = CDate(altatecClass.Entschlüsseln(Rows("SELECT value FROM " & DB & ".session")(0)(0), 1))
        Assert.InRange(ende, Now.AddMinutes(-5), Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub GridShowsTheResultsOfEachStatementAndLogsAMissingTable()
        Prepare()
        Dim events = NewFolder()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & events)
        Using f As New WindowsApplication1.Form1()
            f.Show()
            Application.DoEvents()
            f.DBReorgAusführen("CHECK TABLE `" & DB & "`.`t008_tabelle` EXTENDED;", True)
            f.DBReorgAusführen("ANALYZE TABLE `" & DB & "`.`t008_tabelle`;", False)
            f.DBReorgAusführen("CHECK TABLE `" & DB & "`.`t008_fehlt` EXTENDED;", True)

            Dim grid = CType(f.Controls("DataGridView2"), DataGridView)
            Dim cells = Enumerable.Range(0, grid.Rows.Count).Select(Function(r) Enumerable.Range(0, 4).Select(Function(c) CStr(grid.Item(c, r).Value)).ToArray()).ToList()
            Assert.Equal({DB & ".t008_tabelle", "check", "status", "OK"}, cells(0))
            ' Only the CHECK row names the table.
            Assert.Equal({"", "analyze", "status"}, cells(1).Take(3))
            Assert.Contains(cells.Skip(2), Function(r) r(0) = DB & ".t008_fehlt" AndAlso r(2) = "Error" AndAlso r(3).Contains("doesn't exist"))
        End Using
        Dim log = EventLogText(events)
        Assert.Contains("Fehler bei: CHECK TABLE `" & DB & "`.`t008_fehlt` EXTENDED;", log)
        Assert.DoesNotContain("t008_tabelle", log)
    End Sub
End Class
