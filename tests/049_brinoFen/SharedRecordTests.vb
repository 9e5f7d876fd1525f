Imports brinoFen

''' <summary>
''' The shared records that the service steps fill one after another: a follow-up loaded into
''' WiedervorlageVariablen and contacts saved through altatecSET_ASP.Instance.
''' </summary>
<Collection("brinoFen")>
Public Class SharedRecordTests

    ''' <summary>
    ''' A follow-up without priority and reminder (both NULL) loads whole: its employees come in,
    ''' the priority is the default 2 and the reminder of the follow-up loaded before is cleared.
    ''' </summary>
    <Fact>
    Public Sub Wiedervorlage_WithoutPriorityLoadsItsEmployees()
        TestDatabase.Konfig()
        Dim nr As Integer = 930000 + New Random().Next(9999)
        Sql("INSERT INTO wiedervorlage (Nummer, von_mitarbeiter, an_mitarbeiter, text) VALUES (@p0, 'VonNeu', 'AnNeu', 'Betreff');", nr)
        Try
            WiedervorlageVariablen.sVonMA = "VonAlt"
            WiedervorlageVariablen.sAnMA = "AnAlt"
            WiedervorlageVariablen.sPrio = 5
            WiedervorlageVariablen.sErinnernAm = "01.01.2020"
            WiedervorlageVariablen.LoadDaten(CStr(nr))

            Assert.Equal("VonNeu", WiedervorlageVariablen.sVonMA)
            Assert.Equal("AnNeu", WiedervorlageVariablen.sAnMA)
            Assert.Equal(2, WiedervorlageVariablen.sPrio)
            Assert.Equal("", WiedervorlageVariablen.sErinnernAm)
        Finally
            Sql("DELETE FROM wiedervorlage WHERE Nummer = @p0;", nr)
        End Try
    End Sub

    ''' <summary>
    ''' A second contact saved through the shared instance without private phone and Ue50 does not
    ''' get those of the contact saved before it.
    ''' </summary>
    <Fact>
    Public Sub Ansprechpartner_SecondContactKeepsNoPrivateDataOfTheFirst()
        TestDatabase.Konfig()
        Dim nr As Integer = 920000 + New Random().Next(9999)
        Try
            altatecSET_ASP.Instance.sALTATECNummer = CStr(nr)
            altatecSET_ASP.Instance.sNachname = "Erste"
            altatecSET_ASP.Instance.sTelefonPrivat = "0301234567"
            altatecSET_ASP.Instance.sUe50 = "7"
            altatecSET_ASP.Instance.RunSaveASP()

            altatecSET_ASP.Instance.sALTATECNummer = CStr(nr)
            altatecSET_ASP.Instance.sNachname = "Zweite"
            Dim sZähler As String = altatecSET_ASP.Instance.RunSaveASP()

            Dim zeile = Tabelle("SELECT P_Telefon, Ue50 FROM ansprechpartner WHERE Zähler = @p0;", sZähler).Rows(0)
            Assert.Equal("", If(IsDBNull(zeile("P_Telefon")), "", CStr(zeile("P_Telefon"))))
            Assert.Equal(0, CInt(zeile("Ue50")))
        Finally
            Sql("DELETE FROM ansprechpartner WHERE ALTATECNummer = @p0;", nr)
        End Try
    End Sub

End Class
