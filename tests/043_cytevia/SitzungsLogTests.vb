Imports System.Reflection
Imports System.Runtime.Serialization
Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' The teamviewer_log row the main window writes when a remote session it started (CallPC → TeamViewerStart)
''' has ended (TeamViewerStartWatcher → TeamViewerLogEintragerstellen). The window is not built (Mono has no
''' WPF): the watcher's state is set as TeamViewerStart leaves it.
''' </summary>
Public Class SitzungsLogTests

    Private Const DBNummer As String = "_T043"

    Public Sub New()
        StartKonfig(DBNummer)
        altatecClass.Username = "t043"
    End Sub

    ''' <summary>Window1 as TeamViewerStart leaves it for a session with the given client ID.</summary>
    Private Shared Function Sitzung(ByVal tvID As String, ByVal fenster As String, ByVal von As Date) As cytevia.Window1
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(cytevia.Window1)), cytevia.Window1)
        Feld(w, "clients_tvID", tvID)
        Feld(w, "LOGUhrzeitvon", von.ToString("yyyy-MM-dd HH:mm:ss"))
        Feld(w, "LOGUhrzeitbis", von.AddMinutes(25).ToString("yyyy-MM-dd HH:mm:ss"))
        Feld(w, "dVideoZeit", von)
        Feld(w, "stvlog_Bemerkung", "")
        Feld(w, "sVideoPfadComputer", "")
        cytevia.Window1.TVFensterName = fenster
        Return w
    End Function

    Private Shared Sub Feld(ByVal w As Object, ByVal name As String, ByVal wert As Object)
        GetType(cytevia.Window1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, wert)
    End Sub

    <Fact>
    Public Sub Sitzung_wird_mit_der_Kundennummer_vom_Start_protokolliert()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim tvID As String = nr.ToString()
        Try
            Sql("INSERT INTO adressen (ALTATECNummer, FB1) VALUES (@p0, 'Musterbau GmbH')", nr)
            ' The computer has no remote-support entry: the customer number cytevia was started with counts.
            cytevia.Application.sParam_TicketNummer = ""
            cytevia.Application.sParam_ALTATECNummer = nr.ToString()

            Sitzung(tvID, "Werkstatt-PC", New Date(2031, 5, 6, 14, 30, 0)).TeamViewerLogEintragerstellen()

            Dim zeile = Tabelle("SELECT * FROM teamviewer_log WHERE TeamViewerID = @p0", tvID).Rows.Cast(Of DataRow).Single()
            Assert.Equal(New Date(2031, 5, 6, 14, 30, 0), CDate(zeile("Datum_Uhrzeit_Von")))
            Assert.Equal(New Date(2031, 5, 6, 14, 55, 0), CDate(zeile("Datum_Uhrzeit_Bis")))
            Assert.Equal("t043", zeile("Anwender"))
            Assert.Equal(CLng(nr), CLng(zeile("ALTATECNummer")))
            Assert.Equal(0L, CLng(zeile("ASPNummer")))
            Assert.Equal("Musterbau GmbH", zeile("Firma"))
            Assert.Equal("Werkstatt-PC (" & tvID.Insert(3, " ").Insert(7, " ") & ")_2031-05-06 14.30.tvs", zeile("VideoPfad"))
        Finally
            cytevia.Application.sParam_ALTATECNummer = ""
            Sql("DELETE FROM teamviewer_log WHERE TeamViewerID = @p0", tvID)
            Sql("DELETE FROM adressen WHERE ALTATECNummer = @p0", nr)
        End Try
    End Sub

    <Fact>
    Public Sub Kundendaten_eines_Computers_fuer_die_Liste()
        Dim tvID As String = New Random().Next(500000000, 900000000).ToString()
        Try
            Sql("INSERT INTO teamviewer (tv_id, emisnummer, aspnummer, passwort, Firma, Ansprechpartner) VALUES (@p0, 4711, 12, @p1, 'Musterbau GmbH', 'Erika Muster')",
                tvID, altatecClass.Verschlüsseln("geheim", 1))
            Dim w = CType(FormatterServices.GetUninitializedObject(GetType(cytevia.Window1)), cytevia.Window1)
            Dim nr As String = "", asp As String = "", pw As String = "", firma As String = "", name As String = ""

            w.GetAdrInfos(tvID, nr, asp, pw, firma, name)
            Assert.Equal({"4711", "12", "Musterbau GmbH", "Erika Muster"}, {nr, asp, firma, name})
            Assert.Equal("geheim", altatecClass.Entschlüsseln(pw, 1))

            w.GetAdrInfos("1" & tvID, nr, asp, pw, firma, name)
            Assert.Equal({"", "", "", "", ""}, {nr, asp, pw, firma, name})
        Finally
            Sql("DELETE FROM teamviewer WHERE tv_id = @p0", tvID)
        End Try
    End Sub

    <Fact>
    Public Sub QuickSupport_Sitzung_nimmt_das_Video_der_naechsten_Minute()
        Dim code As String = "s" & New Random().Next(10000000, 99999999).ToString()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "t043-" & code) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(ordner)
        Try
            cytevia.Application.sParam_TicketNummer = ""
            Dim w = CType(FormatterServices.GetUninitializedObject(GetType(cytevia.Window1)), cytevia.Window1)
            Feld(w, "clients_tvID", code)
            Feld(w, "sVideoPfadComputer", ordner)
            Feld(w, "logdispatcherTimerQS", New System.Windows.Threading.DispatcherTimer())
            w.QSWatcher(code)
            ' The recording is stamped with the minute after the session's start.
            Dim von As Date = CDate(GetType(cytevia.Window1).GetField("LOGUhrzeitvon", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(w))
            Dim video As String = code & "_" & von.AddMinutes(1).ToString("yyyy-MM-dd HH.mm") & ".tvs"
            IO.File.WriteAllText(ordner & video, "")
            Feld(w, "LOGUhrzeitbis", von.AddMinutes(5).ToString("yyyy-MM-dd HH:mm:ss"))

            w.TeamViewerLogEintragerstellen(True)
            Assert.Equal(video, ErsterWert("SELECT VideoPfad FROM teamviewer_log WHERE TeamViewerID = @p0", code))
        Finally
            Sql("DELETE FROM teamviewer_log WHERE TeamViewerID = @p0", code)
            IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub Kundendaten_bleiben_nicht_vom_vorigen_Computer_stehen()
        Dim tvID As String = New Random().Next(500000000, 900000000).ToString()
        Dim verbindung As String = altatecClass.mySQL_ConnString
        Try
            Sql("INSERT INTO teamviewer (tv_id, emisnummer, aspnummer, Firma, Ansprechpartner) VALUES (@p0, 4711, 12, 'Musterbau GmbH', 'Erika Muster')", tvID)
            Dim w = CType(FormatterServices.GetUninitializedObject(GetType(cytevia.Window1)), cytevia.Window1)
            Dim nr As String = "", asp As String = "", pw As String = "", firma As String = "", name As String = ""
            w.GetAdrInfos(tvID, nr, asp, pw, firma, name)

            ' The database can't be reached for the next computer of the list.
            altatecClass.mySQL_ConnString = Text.RegularExpressions.Regex.Replace(verbindung, "PORT=\d+", "PORT=1")
            w.GetAdrInfos("1" & tvID, nr, asp, pw, firma, name)
            Assert.Equal({"", "", "", "", ""}, {nr, asp, pw, firma, name})
        Finally
            altatecClass.mySQL_ConnString = verbindung
            Sql("DELETE FROM teamviewer WHERE tv_id = @p0", tvID)
        End Try
    End Sub

End Class
