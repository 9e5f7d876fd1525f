Imports System.Reflection
Imports System.Runtime.Serialization
Imports brinoFen

''' <summary>
''' The SMS window's data as its constructor fills them (initDaten): the window is not shown (Mono has no WPF).
''' </summary>
<Collection("brinoFen")>
Public Class KurzmitteilungViaSMSTests

    Private Shared Function Mobilnummer(ByVal aspName As String, ByVal nr As Integer) As Object
        Dim w = FormatterServices.GetUninitializedObject(GetType(KurzmitteilungViaSMS))
        Dim daten = GetType(KurzmitteilungViaSMS).GetMethod("initDaten", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(w, {aspName, CLng(nr), "T049SmsUser"})
        Return daten.GetType().GetProperty("AnsprechpartnerMobilnummer").GetValue(daten)
    End Function

    ''' <summary>The message goes to the contact's mobile; a contact without one leaves the number empty.</summary>
    <Fact>
    Public Sub RecipientIsTheContactsMobile_EmptyWhenTheContactHasNone()
        TestDatabase.Konfig()
        Dim nr As Integer = 940000 + New Random().Next(9999)
        Sql("INSERT INTO ansprechpartner (`Zähler`, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname, Mobiltelefon) VALUES (@p0, @p0, 'Eva', 'Mobil', '0171 555'), (@p0 + 1, @p0, 'Karl', 'Ohne', NULL);", nr)
        Try
            Assert.Equal("0171 555", Mobilnummer("Frau Eva Mobil", nr))
            Assert.Equal("", Mobilnummer("Herr Karl Ohne", nr))
        Finally
            Sql("DELETE FROM ansprechpartner WHERE ALTATECNummer = @p0;", nr)
        End Try
    End Sub

End Class
