Imports System.Globalization
Imports System.Threading
Imports brinoFen

''' <summary>
''' The appointment confirmation text (EmailSender.TBVar, used by the appointment planner 061) for an address
''' whose language (adressen.BasisNr) is English: its template lines are the settings ETBT01 … ETBT10.
''' </summary>
<Collection("brinoFen")>
Public Class EmailSenderTests

    Private Const App As String = "Lantelix EDV - Dienstleistungen"

    ''' <summary>
    ''' On a German machine the English text gets 12-hour times with AM/PM; an appointment ending on the same day
    ''' number a month later counts as several days, so its end carries the date, joined with "at".
    ''' </summary>
    <Fact>
    Public Sub EnglishConfirmationWritesAfternoonTimesAndTheEndDate()
        TestDatabase.Konfig()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim vorher As String = GetSetting(App, "ALTATEC", "ETBT01", "xXleerXx")
        Dim kultur = Thread.CurrentThread.CurrentCulture
        Try
            Sql("INSERT INTO adressen (ALTATECNummer, FB1, BasisNr) VALUES (@p0, 'T049 Ltd', 'Englisch')", nr)
            SaveSetting(App, "ALTATEC", "ETBT01", "from @@Zeit1@@ to @@Zeit2@@.")
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim es As New EmailSender

            Assert.Contains("from 02:30 PM to 04:00 PM.", es.TBVar(#1/15/2026 2:30:00 PM#, #1/15/2026 4:00:00 PM#, "", "", nr))
            Assert.Contains("from 02:30 PM to 02/15/2026 at 04:00 PM.", es.TBVar(#1/15/2026 2:30:00 PM#, #2/15/2026 4:00:00 PM#, "", "", nr))
        Finally
            Thread.CurrentThread.CurrentCulture = kultur
            If vorher = "xXleerXx" Then DeleteSetting(App, "ALTATEC", "ETBT01") Else SaveSetting(App, "ALTATEC", "ETBT01", vorher)
            Sql("DELETE FROM adressen WHERE ALTATECNummer = @p0", nr)
        End Try
    End Sub

End Class
