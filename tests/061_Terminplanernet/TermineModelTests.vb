Imports System.Collections.ObjectModel
Imports Telerik.Windows.Controls
Imports brinoFen
Imports Terminplaner.net

''' <summary>
''' The appointments of the calendar as the main window loads and changes them through TermineModel.
''' </summary>
Public Class TermineModelTests

    Private Shared ReadOnly Montag As Date = New Date(2031, 3, 3)

    Public Sub New()
        TestDatenbank.Konfig()
        ' The window fills the categories from terminplanergruppen when it loads; category 1 is the plain one.
        MainWindow.KategorieSammlung = New ObservableCollection(Of Category) From {New Category("1", Nothing)}
    End Sub

    Private Shared Sub Eintragen(ByVal anwender As String, ByVal tag As Date, ByVal von As String, ByVal bis As String, ByVal betreff As String)
        Sql("INSERT INTO terminplaner (Datum, Von, Bis, Anwender, Betreff, Kategorie, Datumbis) VALUES (@p0, @p1, @p2, @p3, @p4, '1', @p5)",
            tag, von, bis, anwender, betreff, tag.ToString("dd.MM.yyyy"))
    End Sub

    Private Shared Function Lesen(ByVal anwender As String, ByVal gruppe As List(Of String)) As List(Of Termin)
        Dim model As New TermineModel(MainWindow.KategorieSammlung)
        model.TermineAuslesen(Nothing, anwender, Nothing, gruppe, Montag, Montag.AddDays(6))
        Return model.Appointments.ToList()
    End Function

    <Fact>
    Public Sub Woche_eines_Anwenders_und_einer_Gruppe()
        Dim a As String = Anwender("t061a"), b As String = Anwender("t061b")
        Try
            Eintragen(a, Montag, "09:00", "10:30", "Montag")
            Eintragen(a, Montag.AddDays(4), "14:00", "15:00", "Freitag")
            Eintragen(a, Montag.AddDays(7), "09:00", "10:00", "Naechste Woche")
            Eintragen(b, Montag.AddDays(2), "22:00", "01:00", "Nachtschicht")

            Dim einer = Lesen(a, New List(Of String) From {a})
            Assert.Equal({"Freitag", "Montag"}, einer.Select(Function(t) t.Subject).OrderBy(Function(s) s).ToArray())
            Dim montagsTermin = einer.Single(Function(t) t.Subject = "Montag")
            Assert.Equal(Montag.AddHours(9), montagsTermin.Start)
            Assert.Equal(Montag.AddHours(10.5), montagsTermin.End)

            Dim gruppe = Lesen(a, New List(Of String) From {a, b})
            Assert.Equal({"Freitag", "Montag", "Nachtschicht"}, gruppe.Select(Function(t) t.Subject).OrderBy(Function(s) s).ToArray())
            Dim nacht = gruppe.Single(Function(t) t.Subject = "Nachtschicht")
            Assert.Equal(b, nacht.User)
            Assert.Equal(Montag.AddDays(2).AddHours(22), nacht.Start)
        Finally
            Sql("DELETE FROM terminplaner WHERE Anwender IN (@p0, @p1)", a, b)
        End Try
    End Sub

    <Fact>
    Public Sub Termin_speichern_verschieben_kopieren_loeschen()
        Dim a As String = Anwender("t061c")
        Try
            ' Saved as the appointment window does for a new appointment.
            Dim neu As New Termin With {.Start = Montag.AddHours(8), .End = Montag.AddHours(9), .Subject = "Wartung", .User = a,
                                        .Ort = "Werk 2", .Bemerkung = "Filter tauschen", .Category = MainWindow.KategorieSammlung(0)}
            ZaehlerNachziehen()
            Dim nummer As Long = CLng(TermineModel.erstelleTermin(neu, True))
            Assert.True(nummer > 0)
            Dim gelesen = Lesen(a, New List(Of String) From {a}).Single()
            Assert.Equal(nummer, gelesen.Nummer)
            Assert.Equal("Werk 2", gelesen.Ort)
            Assert.Equal(Montag.AddHours(8), gelesen.Start)

            ' Moved by two days, as TerminVerschieben does.
            gelesen.Start = gelesen.Start.AddDays(2)
            gelesen.End = gelesen.End.AddDays(2)
            Assert.True(TermineModel.speichereTermin(gelesen, False))
            Dim zeile = Tabelle("SELECT Datum, Von, Bis, Datumbis FROM terminplaner WHERE Nummer = @p0", nummer).Rows(0)
            Assert.Equal(Montag.AddDays(2), CDate(zeile("Datum")))
            Assert.Equal("08:00:00", zeile("Von").ToString())
            Assert.Equal(Montag.AddDays(2).ToString("dd.MM.yyyy"), zeile("Datumbis").ToString())

            ' Copied, as TerminKopieren and the appointment window do: a new row that names its origin.
            Dim verschoben = Lesen(a, New List(Of String) From {a}).Single()
            Dim kopie = Termin.copyAppointment(verschoben)
            kopie.FromServer = False
            ZaehlerNachziehen()
            Dim kopieNummer As Long = CLng(TermineModel.erstelleTermin(kopie, True))
            Assert.NotEqual(nummer, kopieNummer)
            Dim beide = Lesen(a, New List(Of String) From {a})
            Assert.Equal(2, beide.Count)
            Assert.All(beide, Sub(t) Assert.Equal(Montag.AddDays(2).AddHours(8), t.Start))
            Assert.Contains("Kopiert von", beide.Single(Function(t) t.Nummer = kopieNummer).Log)

            ' Deleted, as the right-click menu does.
            TermineModel.loescheTermin(beide.Single(Function(t) t.Nummer = nummer))
            Assert.Equal({kopieNummer}, Lesen(a, New List(Of String) From {a}).Select(Function(t) t.Nummer).ToArray())
        Finally
            Sql("DELETE FROM terminplaner WHERE Anwender = @p0", a)
        End Try
    End Sub

    <Fact>
    Public Sub Fahrzeit_aus_leerem_Feld_und_in_anderthalb_Tagen()
        Dim umrechner As New FahrzeitConverter()
        ' An empty ue49 field (NULL) reads as no travel time.
        Assert.Equal("0 Min.", umrechner.ConvertBack(DBNull.Value, Nothing, Nothing, Nothing))
        ' 2160 minutes are shown as one and a half days and read back unchanged.
        Assert.Equal(2160, umrechner.Convert(umrechner.ConvertBack(2160, Nothing, Nothing, Nothing)))
    End Sub

    <Fact>
    Public Sub Neue_Fahrzeit_wird_der_Ansicht_gemeldet()
        Dim termin As New Termin
        Dim gemeldet As New List(Of String)
        AddHandler termin.PropertyChanged, Sub(s, e) gemeldet.Add(e.PropertyName)
        termin.Fahrzeit = "30 Min."
        Assert.Contains("Fahrzeit", gemeldet)
    End Sub

End Class
