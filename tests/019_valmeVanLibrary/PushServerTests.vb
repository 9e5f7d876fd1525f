Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json.Linq
Imports valmeVan.Library

''' <summary>
''' The push run (altatecClass.StartPushServer) on this machine's MariaDB, sending to a local receiver.
''' The settings are used under their own suffix (DBParam), so other tests' settings stay untouched.
''' </summary>
Public Class PushServerTests
    Implements IDisposable

    Private Const APP As String = "Lantelix EDV - Dienstleistungen"
    Private Const SUFFIX As String = "_T019"
    Private ReadOnly _users As New List(Of String)
    Private ReadOnly _messages As New List(Of String)

    Public Sub New()
        For Each key In {"ODBCSERVER", "ODBCPORT", "ODBCDBName", "ODBCUser", "ODBCKennwort"}
            SaveSetting(APP, "ALTATEC", key & SUFFIX, GetSetting(APP, "ALTATEC", key, ""))
        Next
        altatecClass.DBParam = SUFFIX
        AddHandler GUIMessenger.Instance.MessageSubmitted, AddressOf OnMessage
    End Sub

    Private Sub OnMessage(e As GUIMessageEventArgs)
        SyncLock _messages
            _messages.Add(e.Message)
        End SyncLock
    End Sub

    Private Shared Sub Exec(sql As String, ParamArray values As Object())
        Dim r = Function(k As String) GetSetting(APP, "ALTATEC", k, "")
        Using c As New MySqlConnection(String.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
                                                     r("ODBCSERVER"), r("ODBCPORT"), r("ODBCDBName"), r("ODBCUser"), altatecClass.Entschlüsseln(r("ODBCKennwort")))),
              cmd As New MySqlCommand(sql, c)
            c.Open()
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function NewUser(Optional inaktiv As Boolean = False) As String
        Dim name = "vmv" & Guid.NewGuid.ToString("N").Substring(0, 12)
        _users.Add(name)
        Exec("INSERT INTO s_user (Username, AnwenderInaktiv) VALUES (@p0, @p1)", name, inaktiv)
        Return name
    End Function

    Private Shared Sub FollowUp(user As String, text As String, erledigt As Boolean)
        Exec("INSERT INTO wiedervorlage (an_mitarbeiter, von_mitarbeiter, Kunden_Name_1, `text`, erledigt) VALUES (@p0, 'test', 'Firma Test', @p1, @p2)", user, text, erledigt)
    End Sub

    Private Shared Sub Appointment(user As String, betreff As String, tage As Integer)
        Exec("INSERT INTO terminplaner (Datum, Von, Bis, Anwender, Betreff) VALUES (CURDATE() + INTERVAL @p0 DAY, '10:00', '11:00', @p1, @p2)", tage, user, betreff)
    End Sub

    Private Shared Sub SetPushUrl(url As String)
        SaveSetting(APP, "ALTATEC", "PushServiceURL" & SUFFIX, url)
    End Sub

    Private Shared Function ItemsFor(receiver As PushReceiver, user As String) As List(Of JObject)
        Return (From r In receiver.Received
                Let item = JObject.Parse(r.Value)
                Where r.Key = "/tables/TodoItem" AndAlso CStr(item("emisuser")) = user
                Select item).ToList
    End Function

    <Fact>
    Public Async Function PushRunSendsOpenFollowUpsAndTodaysAppointmentsOfActiveUsers() As Task
        Dim user = NewUser()
        Dim inaktiv = NewUser(True)
        FollowUp(user, "Angebot nachfassen", False)
        FollowUp(user, "schon erledigt", True)
        FollowUp(inaktiv, "Aufgabe eines Inaktiven", False)
        Appointment(user, "Besuch heute", 0)
        Appointment(user, "Besuch morgen", 1)

        Using receiver As New PushReceiver
            SetPushUrl(receiver.Url)
            Assert.Null(Await altatecClass.StartPushServer())

            Dim items = ItemsFor(receiver, user)
            Assert.Equal({"Angebot nachfassen", "Besuch heute"}, items.Select(Function(i) CStr(i("text"))).OrderBy(Function(s) s))
            Dim wv = items.Single(Function(i) CStr(i("titleart")) = "Wiedervorlage")
            Assert.Equal("Firma Test", CStr(wv("backtitle")))
            Assert.False(CBool(wv("complete")))
            Assert.Equal("Von: 10:00", CStr(items.Single(Function(i) CStr(i("titleart")) = "Termin")("backtitle")))
            Assert.Empty(ItemsFor(receiver, inaktiv))
            Assert.DoesNotContain(receiver.Received, Function(r) r.Value.Contains("Aufgabe eines Inaktiven"))
            Assert.Contains(user & ": 2 Aufgaben gesendet.", _messages)
        End Using
    End Function

    <Fact>
    Public Async Function PushRunWithoutOpenItemsReportsIt() As Task
        Dim user = NewUser()
        FollowUp(user, "schon erledigt", True)
        Appointment(user, "Besuch gestern", -1)

        Using receiver As New PushReceiver
            SetPushUrl(receiver.Url)
            Assert.Null(Await altatecClass.StartPushServer())
            Assert.Empty(ItemsFor(receiver, user))
            Assert.Contains(user & ": keine offenen Aufgaben.", _messages)
        End Using
    End Function

    <Fact>
    Public Async Function PushRunWithReceiverDownReturnsTheError() As Task
        Dim user = NewUser()
        FollowUp(user, "Angebot nachfassen", False)
        SetPushUrl("http://127.0.0.1:" & PushReceiver.FreePort() & "/")

        Dim result = Await altatecClass.StartPushServer()

        Assert.NotNull(result)
        Assert.DoesNotContain(user & ": 1 Aufgaben gesendet.", _messages)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler GUIMessenger.Instance.MessageSubmitted, AddressOf OnMessage
        altatecClass.DBParam = ""
        For Each user In _users
            Exec("DELETE FROM wiedervorlage WHERE an_mitarbeiter = @p0", user)
            Exec("DELETE FROM terminplaner WHERE Anwender = @p0", user)
            Exec("DELETE FROM s_user WHERE Username = @p0", user)
        Next
    End Sub
End Class
