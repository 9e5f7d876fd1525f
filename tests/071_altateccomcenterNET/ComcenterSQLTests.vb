Imports System.IO

''' <summary>
''' The mail centre's jobs behind the window (ComcenterSQL, 071) on this machine's MariaDB: move, done,
''' read/unread, delete, the attachments of a mail, the security level, the folder tree and the filter rules.
''' Rows of korrespondenz and gruppen carry numbers and a user name of their own (with the process id), so
''' parallel runs do not meet.
''' </summary>
Public Class ComcenterSQLTests
    Implements IDisposable

    Private Shared ReadOnly Anwender As String = "t071_" & Process.GetCurrentProcess().Id
    Private Shared ReadOnly Kollege As String = "t071k_" & Process.GetCurrentProcess().Id
    Private Shared ReadOnly Basis As Long = 710000000L + (Process.GetCurrentProcess().Id Mod 100000) * 100

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        altatecClass.gConsoleJN = True
        If altatecClass.DB_ConnString = "" Then altatecClass.InitAltatec(True)
        altatecClass.Username = Anwender
        Aufraeumen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aufraeumen()
    End Sub

    Private Shared Sub Aufraeumen()
        Sql("DELETE FROM korrespondenz WHERE Nummer BETWEEN @p0 AND @p1;", Basis, Basis + 99)
        Sql("DELETE FROM gruppen WHERE GruppennameE = @p0 AND Gruppe IN ('Emailordner', 'Regelassistent');", Anwender)
        Sql("DELETE FROM gruppen WHERE Gruppe = 'pop3' AND TEMP = @p0;", Anwender)
    End Sub

    Private Shared Sub Mail(nr As Integer, pfad As String, Optional kz As String = "EE", Optional ungelesen As Boolean = False,
                            Optional anhang As Boolean = False, Optional stufe As Integer = 0, Optional text As String = "Text",
                            Optional prio As String = "Normal")
        Sql("INSERT INTO korrespondenz (Nummer, Anwender, ePfad, KZ, Betreff, eText, eFrom, eTo, Uhrzeit, UnGelesenJN, attachmentjn, SicherheitsStufe, STATUS, Importance) " &
            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 'a@b.de', 'c@d.de', NOW() - INTERVAL 1 DAY, @p6, @p7, @p8, @p9, @p10);",
            Basis + nr, Anwender, pfad, kz, "Betreff " & nr, text, If(ungelesen, -1, 0), If(anhang, -1, 0), stufe, If(kz = "EA", "Gesendet", "Empfangen"), prio)
    End Sub

    Private Shared Function Feld(nr As Integer, spalte As String) As String
        Return altatecClass.NullConverter3(ComcenterSQL.getField(Basis + nr, spalte))
    End Function

    Private Shared Function Email(nr As Integer) As EmailItem
        Return ComcenterSQL.GibMail(Basis + nr)
    End Function

    <Fact>
    Public Sub FolderList_EachFilterShowsItsMails_NoneAboveTheSecurityLevelOrOfOtherFoldersOrKinds()
        Mail(1, "Posteingang")
        Mail(2, "Posteingang", ungelesen:=True, anhang:=True, stufe:=3, prio:="High")
        Mail(3, "Posteingang", anhang:=True, prio:="Low")
        Mail(4, "Posteingang", ungelesen:=True, prio:="Niedrig")
        Mail(5, "Posteingang", ungelesen:=True, anhang:=True, stufe:=4, prio:="High")
        Mail(6, "Posteingang\Rechnungen")
        Mail(7, "Posteingang", kz:="SM")
        MainWindow.Sicherheitsstufe = 3
        Dim ordner As New TreeViewModel.Ordner("Posteingang", Anwender)
        ' The filter texts are those of the list's filter box (FilterOptionen), as MainWindow passes them.
        Dim erwartet As New Dictionary(Of FilterOptionen, Integer()) From {
            {FilterOptionen.alle, {1, 2, 3, 4}}, {FilterOptionen.gelesenen, {1, 3}}, {FilterOptionen.ungelesenen, {2, 4}},
            {FilterOptionen.mit_Anhang, {2, 3}}, {FilterOptionen.ohne_Anhang, {1, 4}}, {FilterOptionen.prio_hoch, {2}},
            {FilterOptionen.prio_normal, {1}}, {FilterOptionen.prio_niedrig, {3, 4}}}
        For Each f In erwartet
            Dim liste = ComcenterSQL.GetMainListX(f.Key.GetDescription(), ordner.SQL_Ordnerpfad, False, Anwender, "", 0, New FilterSetting, ordner, -1, False)
            Assert.Equal(f.Value.Select(Function(n) Basis + n), liste.Select(Function(m) m.Nummer).OrderBy(Function(n) n))
        Next
    End Sub

    <Fact>
    Public Sub FolderList_OfASubfolder_FiltersBySenderAsStored_ABackslashBeforeAQuoteToo()
        Mail(1, "Posteingang\Rechnungen")
        Mail(2, "Posteingang\Rechnungen")
        Sql("UPDATE korrespondenz SET eFrom = @p0 WHERE Nummer = @p1;", "o\'neil@x.de", Basis + 1)
        Dim rechnungen As New TreeViewModel.Archiv With {.Name = "Rechnungen", .Parent = New TreeViewModel.Ordner("Posteingang", Anwender)}
        Dim liste = ComcenterSQL.GetMainListX(FilterOptionen.alle.GetDescription(), "", False, Anwender, "", 0, New FilterSetting With {.Absender = "o\'neil@x.de"}, rechnungen, -1, False)
        Assert.Equal({Basis + 1}, liste.Select(Function(m) m.Nummer))
    End Sub

    <Fact>
    Public Sub FolderTree_OwnMailboxWithSelectedPosteingang_ItsStoredSubfoldersAndTheirArchive()
        Sql("INSERT INTO gruppen (Nummer, Gruppe, Gruppenname, GruppennameE) VALUES (@p0, 'Emailordner', @p1, @p3), (@p0 + 1, 'Emailordner', @p2, @p3);",
            Basis, "Posteingang\Erledigt", "Posteingang\Rechnungen", Anwender)
        ' The own mailbox alone (as the move dialog loads it), with the archives of the main window's tree.
        Dim baum = OrdnerLader.gibOrdner(Anwender, False, True, True, False)
        Dim eigener = Assert.Single(baum)
        Assert.Equal(Anwender, eigener.Name)
        Assert.True(eigener.Expanded)
        Dim posteingang = eigener.Unterordner(0)
        Assert.Equal("Posteingang", posteingang.Name)
        Assert.True(posteingang.Selected AndAlso posteingang.Expanded)
        Assert.Equal({"Erledigt", "Rechnungen"}, posteingang.Archiv.Select(Function(a) a.Name))
        Assert.Equal("Posteingang\\Erledigt\\Archiv", Assert.Single(posteingang.Archiv(0).Archiv2).SQL_Ordnerpfad)
    End Sub

    <Fact>
    Public Sub FilterRules_MoveAListedMailToTheFolderOrUserOfItsRule_OthersStay()
        Mail(1, "Posteingang", text:="Ihre Rechnung 4711")
        Mail(2, "Posteingang")
        Mail(3, "Posteingang", text:="Weiter an Kollege")
        ' Rows of the rule wizard: field 4 (text), match 2 (part of it) or 4 (exact); Name2 the folder, Strasse the user.
        Sql("INSERT INTO gruppen (Gruppe, GruppennameE, Gruppennummer, Gruppennummer2, Gruppennummer3, Name1, Name2, Strasse) VALUES " &
            "('Regelassistent', @p0, '1', '4', 2, 'rechnung', @p1, NULL), ('Regelassistent', @p0, '2', '4', 4, 'weiter an kollege', 'Posteingang', @p2);",
            Anwender, "Posteingang\Rechnungen", Kollege)
        Dim liste = ComcenterSQL.GetMainListX(FilterOptionen.alle.GetDescription(), "Posteingang", False, Anwender, "", 0, New FilterSetting, New TreeViewModel.Ordner("Posteingang", Anwender), -1, False)
        Assert.Equal(2, MainWindow.FilterregelnAnwenden(liste, Anwender))
        Assert.Equal("Posteingang\Rechnungen", Feld(1, "ePfad"))
        Assert.Equal("Posteingang", Feld(2, "ePfad"))
        Assert.Equal(Anwender, Feld(2, "Anwender"))
        Assert.Equal(Kollege, Feld(3, "Anwender"))
    End Sub

    <Fact>
    Public Sub Move_ToColleagueWithLowerSecurityLevel_LowersTheMailsLevel()
        Mail(1, "Posteingang", stufe:=5)
        Mail(2, "Posteingang", stufe:=5)
        Sql("INSERT INTO s_user (Username, SicherheitsStufe) VALUES (@p0, 2), (@p1, 7);", Kollege, Kollege & "x")
        Try
            ' The user is asked (Yes in a run without a desktop) and the level goes down to the colleague's.
            ComcenterSQL.VerschiebeInOrdner(Email(1), "Posteingang", Kollege)
            Assert.Equal("2", Feld(1, "SicherheitsStufe"))
            ComcenterSQL.VerschiebeInOrdner(Email(2), "Posteingang", Kollege & "x")
            Assert.Equal("5", Feld(2, "SicherheitsStufe"))
            Assert.Equal(Kollege & "x", Feld(2, "Anwender"))
        Finally
            Sql("DELETE FROM s_user WHERE Username IN (@p0, @p1);", Kollege, Kollege & "x")
        End Try
    End Sub

    <Fact>
    Public Sub Move_ToOwnFolderKeepsReadState_ToColleagueArrivesUnread_SmsIsRefused()
        Mail(1, "Posteingang")
        Mail(2, "Posteingang")
        ComcenterSQL.VerschiebeInOrdner(Email(1), "Posteingang\Rechnungen", Anwender)
        Assert.Equal("Posteingang\Rechnungen", Feld(1, "ePfad"))
        Assert.Equal("0", Feld(1, "UnGelesenJN"))
        ComcenterSQL.VerschiebeInOrdner(Email(2), "Posteingang", Kollege)
        Assert.Equal(Kollege, Feld(2, "Anwender"))
        Assert.Equal("-1", Feld(2, "UnGelesenJN"))
        ComcenterSQL.VerschiebeInOrdner(Email(1), "SMS", Anwender)
        Assert.Equal("Posteingang\Rechnungen", Feld(1, "ePfad"))
    End Sub

    <Fact>
    Public Sub Done_MovesToErledigtAsRead_AndReadUnreadIsStored()
        Mail(1, "Posteingang", ungelesen:=True)
        ComcenterSQL.SetzeUnGelesen(Basis + 1, False)
        Assert.Equal("0", Feld(1, "UnGelesenJN"))
        ComcenterSQL.SetzeUnGelesen(Basis + 1, True)
        Assert.Equal("-1", Feld(1, "UnGelesenJN"))
        ComcenterSQL.SetzeErledigt(Basis + 1)
        Assert.Equal("Posteingang\Erledigt", Feld(1, "ePfad"))
        Assert.Equal("0", Feld(1, "UnGelesenJN"))
    End Sub

    <Fact>
    Public Sub Delete_MovesToDeletedItems_ThenDeletesForGood()
        Mail(1, "Posteingang")
        Assert.True(ComcenterSQL.LoescheEmail({Email(1)}, Anwender))
        Assert.Equal("Gelöschte Objekte", Feld(1, "ePfad"))
        Assert.True(ComcenterSQL.LoescheEmail({Email(1)}, Anwender))
        Assert.Null(Email(1))
        Assert.False(ComcenterSQL.LoescheEmail(New EmailItem() {}, Anwender))
    End Sub

    <Fact>
    Public Sub ReplyAll_KeepsTheOtherRecipientsAndLeavesOutTheOwnAccount()
        Sql("INSERT INTO gruppen (Gruppe, TEMP, URL) VALUES ('pop3', @p0, 'ich@firma.test');", Anwender)
        Assert.Equal("kunde@kunde.test; kollegin@firma.test", ComcenterSQL.getToAlleAntworten("ich@firma.test; kunde@kunde.test, kollegin@firma.test", ""))
    End Sub

    <Fact>
    Public Sub Attachments_AreRebasedOntoTheWavPathAndMissingFilesDropped()
        Dim alt As String = altatecClass.gWAVPfad
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "t071_" & Process.GetCurrentProcess().Id) & "\wav\Email"
        Dim datei As String = Path.Combine(ordner, "a.pdf")
        Try
            ' A stored path of another drive is found below this machine's gWAVPfad at its \wav\ segment.
            altatecClass.gWAVPfad = ordner.Substring(0, ordner.Length - "Email".Length)
            Directory.CreateDirectory(ordner)
            File.WriteAllText(datei, "x")
            Sql("INSERT INTO korrespondenz (Nummer, Anwender, ePfad, KZ, AttachDir, AttachmentFiles) VALUES (@p0, @p1, 'Posteingang', 'EE', @p2, 'a.pdf|fehlt.pdf|');", Basis + 1, Anwender, "X:\srv\wav\Email")
            Assert.Equal({datei}, ComcenterSQL.getAttachments(Basis + 1))
        Finally
            altatecClass.gWAVPfad = alt
            If Directory.Exists(ordner) Then Directory.Delete(ordner, True)
        End Try
    End Sub
End Class
