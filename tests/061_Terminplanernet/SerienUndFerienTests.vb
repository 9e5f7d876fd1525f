Imports System.Collections.ObjectModel
Imports Telerik.Windows.Controls
Imports brinoFen
Imports Terminplaner.net

Public Class SerienUndFerienTests

    Public Sub New()
        TestDatenbank.Konfig()
        MainWindow.KategorieSammlung = New ObservableCollection(Of Category) From {New Category("1", Nothing)}
    End Sub

    <Fact>
    Public Sub Wochenserie_ueber_altatecSET_TP_wird_gelesen_und_als_Serie_geloescht()
        Dim a As String = Anwender("t061s")
        Dim ersterMontag As New Date(2031, 6, 2)
        Try
            ' As the series wizard saves a weekly series: the series number is the next counter value, and
            ' every date of the series goes through altatecSET_TP with that number.
            ZaehlerNachziehen()
            Dim serie As Long = CLng(Tabelle("SELECT terminplaner FROM zaehlerid WHERE Nummer = 1").Rows(0)(0)) + 1
            For woche As Integer = 0 To 2
                Dim tag = ersterMontag.AddDays(7 * woche)
                With altatecSET_TP.Instance
                    .dDatum = tag
                    .sVon = "07:30"
                    .sBis = "08:00"
                    .sAnwender = a
                    .sBetreff = "Teamrunde"
                    .sKategorie = "1"
                    .sFahrzeit = "0 Min."
                    .dDatumVon = tag.AddHours(7.5)
                    .dDatumBis = tag.AddHours(8)
                    .lSerienNummer = serie
                    .RunSaveTP()
                End With
            Next
            Assert.Equal(3, Tabelle("SELECT Nummer FROM terminplaner WHERE Anwender = @p0 AND SRNummer = @p1", a, serie).Rows.Count)

            Dim model As New TermineModel(MainWindow.KategorieSammlung)
            model.TermineAuslesen(Nothing, a, Nothing, New List(Of String) From {a}, ersterMontag.AddDays(7), ersterMontag.AddDays(13))
            Dim zweiterTermin = model.Appointments.Single()
            Assert.Equal(serie, zweiterTermin.SerienNummer)
            Assert.Equal(ersterMontag.AddDays(7).AddHours(7.5), zweiterTermin.Start)

            TermineModel.loescheTerminSerie(zweiterTermin)
            Assert.Equal(0, Tabelle("SELECT Nummer FROM terminplaner WHERE Anwender = @p0", a).Rows.Count)
        Finally
            Sql("DELETE FROM terminplaner WHERE Anwender = @p0", a)
        End Try
    End Sub

    <Fact>
    Public Sub Ferien_aus_einer_ICS_Datei()
        Dim datei As String = IO.Path.Combine(altatecClass.gWAVPfad, "ferien.ics")
        IO.File.WriteAllText(datei, String.Join(vbCrLf, {
            "BEGIN:VCALENDAR", "VERSION:2.0", "PRODID:test",
            "BEGIN:VEVENT", "DTSTART;VALUE=DATE:20310414", "DTEND;VALUE=DATE:20310426", "SUMMARY:Osterferien", "LOCATION:Bayern", "END:VEVENT",
            "BEGIN:VEVENT", "DTSTART:20310801T080000", "DTEND:20310912T170000", "SUMMARY:Sommerferien", "DESCRIPTION:Schulferien", "END:VEVENT",
            "END:VCALENDAR"}))

        Dim termine = New ICSParser("t061", altatecClass.gWAVPfad).ParseFromICS(datei)

        Assert.Equal({"Osterferien", "Sommerferien"}, termine.Select(Function(t) t.Name.Trim()).ToArray())
        Assert.Equal(New Date(2031, 4, 14), termine(0).Start)
        Assert.Equal(New Date(2031, 4, 26), termine(0).Ende)
        Assert.Equal("Bayern", termine(0).Ort.Trim())
        Assert.Equal(New Date(2031, 8, 1, 8, 0, 0), termine(1).Start)
        Assert.Equal(New Date(2031, 9, 12, 17, 0, 0), termine(1).Ende)
    End Sub

    <Fact>
    Public Sub Jeder_Termin_der_ICS_Datei_behaelt_seinen_eigenen_Ort()
        Dim datei As String = IO.Path.Combine(altatecClass.gWAVPfad, "orte.ics")
        IO.File.WriteAllText(datei, String.Join(vbCrLf, {
            "BEGIN:VCALENDAR", "VERSION:2.0", "PRODID:test",
            "BEGIN:VEVENT", "DTSTART:20310414T090000", "DTEND:20310414T100000", "SUMMARY:Ausflug", "END:VEVENT",
            "BEGIN:VEVENT", "DTSTART:20310415T090000", "DTEND:20310415T100000", "SUMMARY:Messe", "LOCATION:Halle 3", "END:VEVENT",
            "END:VCALENDAR"}))

        Dim termine = New ICSParser("t061", altatecClass.gWAVPfad).ParseFromICS(datei)

        Assert.Equal({"Ausflug", "Messe"}, termine.Select(Function(t) t.Name).ToArray())
        Assert.Equal({"", "Halle 3"}, termine.Select(Function(t) t.Ort).ToArray())
    End Sub

    <Fact>
    Public Sub Feiertage_landen_beim_angemeldeten_Anwender()
        Dim a As String = Anwender("t061f")
        Dim vorher As String = altatecClass.Username
        Dim land As String = altatecClass.getREG("Bundesland", "")
        Net.WebRequest.RegisterPrefix(FeiertagParser.URL, New FeiertagsDienst)
        altatecClass.Username = a
        altatecClass.WriteReg("Bundesland", "Bayern")
        Try
            ZaehlerNachziehen()
            ' As btnFeierteage_Click does (nothing sets Anwender_FT), twice: the second run replaces the first's holidays.
            TermineModel.SpeichereFeiertage()
            TermineModel.SpeichereFeiertage()
            Assert.Equal(6, Tabelle("SELECT Nummer FROM terminplaner WHERE Anwender = @p0 AND Kategorie = '51'", a).Rows.Count)
        Finally
            altatecClass.Username = vorher
            altatecClass.WriteReg("Bundesland", land)
            Sql("DELETE FROM terminplaner WHERE Anwender = @p0", a)
            Sql("DELETE FROM zeiterfassung WHERE Anwender = @p0", a)
        End Try
    End Sub

    ''' <summary>The holiday service (FeiertagParser.URL) answered in this process: one holiday in each year asked for.</summary>
    Private Class FeiertagsDienst
        Inherits Net.WebRequest
        Implements Net.IWebRequestCreate

        Private _uri As Uri

        Public Function Anfrage(ByVal uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            Return New FeiertagsDienst With {._uri = uri}
        End Function

        Public Overrides Function GetResponse() As Net.WebResponse
            Dim jahr As String = Text.RegularExpressions.Regex.Match(_uri.Query, "jahr=(\d+)").Groups(1).Value
            Return New Antwort("{""Tag der Deutschen Einheit"":{""datum"":""" & jahr & "-10-03"",""hinweis"":""""}}")
        End Function
    End Class

    Private Class Antwort
        Inherits Net.WebResponse

        Private ReadOnly _json As String

        Public Sub New(ByVal json As String)
            _json = json
        End Sub

        Public Overrides Function GetResponseStream() As IO.Stream
            Return New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(_json))
        End Function
    End Class

End Class
