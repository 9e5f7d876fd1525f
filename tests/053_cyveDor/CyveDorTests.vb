Imports MySql.Data.MySqlClient

Public Class CyveDorTests

    Private Const App As String = "Musterfirma Software"
    Private ReadOnly db As cyveDor.Database.eDatenbank
    Private ReadOnly reg As New cyveDor.IO.eRegistry

    ' The library asks (by dialog) to create missing folders as soon as it starts, so point its paths at real ones.
    Public Sub New()
        Dim folder = Path.Combine(Path.GetTempPath(), "cyveDor-tests") & "/"
        Directory.CreateDirectory(folder & "UserHome")
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "altatec"))
        For Each key In {"Pfad_WAV", "Pfad_Report", "Pfad_Programm", "ScannPfad", "Pfad_Vorlagen"}
            SaveSetting(App, "ALTATEC", key, folder)
        Next
        Dim r = Function(k As String, d As String) GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", k, d)
        db = New cyveDor.Database.eDatenbank With {.Host = r("ODBCSERVER", "127.0.0.1"), .Port = r("ODBCPORT", "3306"),
                                                   .Name = r("ODBCDBName", "ALTATEC"), .User = r("ODBCUser", "altatec"), .Pass = ""}
    End Sub

    Private Sub Execute(sql As String, value As String)
        Using c As New MySqlConnection(db.ConnectionString), cmd As New MySqlCommand(sql, c)
            c.Open()
            cmd.Parameters.AddWithValue("@v", value)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub WrittenSettingIsReadBack()
        Dim key = "cyTest" & Guid.NewGuid().ToString("N")
        reg.WriteReg(key, "Wert1")
        reg.WriteReg(key, "Wert2", True, "Sub")
        Assert.Equal("Wert1", reg.GetReg(key, "leer", db))
        Assert.Equal("Wert2", reg.GetReg(key, "leer", db, False, "Sub"))
        Assert.Equal("leer", reg.GetReg(key & "x", "leer", db))
    End Sub

    <Fact>
    Public Sub AccountingKeyIsReadFromSettings2()
        Dim value = "cy" & Guid.NewGuid().ToString("N")
        Execute("UPDATE settings2 SET FIBU_Berater=@v WHERE Nummer=1", value)
        Assert.Equal(value, reg.GetReg("FIBU_Berater", "leer", db))
    End Sub

    <Fact>
    Public Sub AddedUserIsLoadedAndListed()
        Dim name = "cy" & Guid.NewGuid().ToString("N").Substring(0, 20)
        Dim users As New cyveDor.UserManager
        users.AddNewAltatecUser(New cyveDor.altatecUser With {.Username = name, .Admin = 1, .P_EMail = "privat@example.org", .Recht5 = 1, .WG03 = 2.5}, db)
        Try
            Dim loaded = users.LoadUser(name, db)
            Assert.True(loaded.Nummer > 0)
            Assert.Equal(1, loaded.Admin)
            Assert.Equal("privat@example.org", loaded.P_EMail)
            Assert.Equal(1, loaded.Recht5)
            Assert.Equal(2.5, loaded.WG03)
            Assert.Contains(users.GetListOfUsers(db), Function(u) u.Username = name AndAlso u.Nummer = loaded.Nummer)
        Finally
            Execute("DELETE FROM s_user WHERE Username=@v", name)
        End Try
    End Sub

    <Fact>
    Public Sub UnknownUserAndEmptyKeyGiveNothing()
        Assert.Null(New cyveDor.UserManager().LoadUser("cy-nobody-" & Guid.NewGuid().ToString("N"), db).Username)
        Assert.Null(reg.GetReg("", "leer", db))
    End Sub

    <Fact>
    Public Sub ColourSchemeFromSettingsIsAppliedToControls()
        reg.WriteReg("Farbe", "2")
        reg.WriteReg("F256", "0")
        reg.WriteReg("Farben256JN", "0")
        Dim colours As New cyveDor.Style.eColors(db)
        Assert.Equal(ColorTranslator.FromWin32(14737632), colours.gEMISBC)
        Using f As New Form, b As New Button, t As New TextBox
            Dim p As New Panel
            p.Controls.Add(b)
            f.Controls.Add(p)
            f.Controls.Add(t)
            colours.SetColorToControls(f)
            Assert.Equal(colours.gEMISBC, b.BackColor)
            Assert.Equal(FlatStyle.Flat, b.FlatStyle)
            Assert.Equal(Color.AliceBlue, t.BackColor)
            Assert.Equal(colours.gEMISFC, f.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub ImageListGivesImageAndIconByKey()
        Dim images As New cyveDor.Style.eImages
        Assert.Equal(New Size(16, 16), images.LoadImageFromImageList("Add.ico").Size)
        Assert.Equal(16, images.LoadIconFromImageList("weiter.ico").Width)
    End Sub

End Class
