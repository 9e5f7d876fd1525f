Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Controls
Imports brinoFen
Imports SelectionMenu

' Both classes write the ALTATEC settings in their shared constructors; Mono's registry is not safe for parallel writers.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The dashboard's search (MainWindow.search): a number finds orders/invoices, addresses, offers and purchase
''' orders; a text finds modules, match codes, companies and contacts. The window is not built (Mono has no WPF):
''' the search box and the result list are set as the window holds them.
''' </summary>
Public Class SucheTests

    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Shared Sub New()
        Einstellungen()
        altatecClass.getDBConn()
    End Sub

    ''' <summary>Runs the search for the text typed; gives the results as "type|name|number".</summary>
    Private Shared Function Suche(ByVal eingabe As String, ParamArray kacheln() As String) As String()
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(MainWindow)), MainWindow)
        w.TileViewModelObject = New TileViewModel()
        For Each m In kacheln
            w.TileViewModelObject.Tiles.Add(New Tile("ALTATEC-CRM", m, m, TileIcon.ALTATEC_CRM))
        Next
        Dim liste As New ListView
        GetType(MainWindow).GetField("_tbxSearch", Alle).SetValue(w, New TextBox With {.Text = eingabe})
        GetType(MainWindow).GetField("_lvSearchResults", Alle).SetValue(w, liste)
        GetType(MainWindow).GetMethod("search", Alle).Invoke(w, Nothing)
        Return CType(liste.ItemsSource, IEnumerable(Of SearchResult)).Select(Function(r) r.ResultType.ToString() & "|" & r.Name.Replace(vbCrLf, "/") & "|" & r.Nummer).ToArray()
    End Function

    <Fact>
    Public Sub Suche_nach_Nummer_und_nach_Text()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim tag As String = "t058s" & nr
        Try
            Sql("INSERT INTO auftrag0 (Nummer, Auftragsnummer, Rechnungsnummer, FB1) VALUES (@p0, @p0, @p1, 'Musterbau')", nr, nr + 1)
            Sql("INSERT INTO adressen (ALTATECNummer, FB1, MatchCode, Kundennummer) VALUES (@p0, 'Musterbau', 'MUSTER', 1), (@p1, @p2, @p3, 2)", nr, nr + 1, tag & " GmbH", tag)
            Sql("INSERT INTO angebotkopf (Nummer, AuftragstextIntern, KundeMatchCode, FB1) VALUES (@p0, 'Regal', 'MUSTER', 'Musterbau')", nr)
            Sql("INSERT INTO bestell (Nummer, Lieferant, LieferantMatchCode) VALUES (@p0, 'Holz AG', 'HOLZ')", nr)
            Sql("INSERT INTO ansprechpartner (Zähler, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname) VALUES (@p0, @p1, 'Anna', @p2)", nr, nr + 1, tag & "er")

            Assert.Equal({"JobNumber|Musterbau/" & (nr + 1) & "/" & nr & "|" & nr,
                          "altatecNumber|Musterbau/MatchCode: MUSTER|" & nr,
                          "OfferNumber|Angebotsnummer: " & nr & "/Auftrag: Regal/Musterbau/MatchCode: MUSTER|" & nr,
                          "OrderNumber|Bestellnummer: " & nr & "/Lieferant: Holz AG/MatchCode: HOLZ|" & nr}, Suche(nr.ToString()))
            ' The invoice number finds the same order.
            Assert.Equal({"InvoiceNumber|Musterbau/" & (nr + 1) & "/" & nr & "|" & nr,
                          "altatecNumber|" & tag & " GmbH/MatchCode: " & tag & "|" & (nr + 1)}, Suche((nr + 1).ToString()))

            Assert.Equal({"altatecModule|" & tag.ToUpper() & " Modul|" & tag.ToUpper() & " Modul",
                          "MatchCode|" & tag & " GmbH|" & (nr + 1),
                          "CompanyIdentification|" & tag & " GmbH/MatchCode: " & tag & "|" & (nr + 1),
                          "Contact|Anna " & tag & "er (" & tag & " GmbH)|" & (nr + 1)}, Suche(tag.ToUpper(), tag.ToUpper() & " Modul", "Terminplaner"))
            ' First and last name, each begun.
            Assert.Equal({"Contact|Anna " & tag & "er (" & tag & " GmbH)|" & (nr + 1)}, Suche("ann " & tag))
        Finally
            Sql("DELETE FROM auftrag0 WHERE Nummer = @p0", nr)
            Sql("DELETE FROM adressen WHERE ALTATECNummer IN (@p0, @p1)", nr, nr + 1)
            Sql("DELETE FROM angebotkopf WHERE Nummer = @p0", nr)
            Sql("DELETE FROM bestell WHERE Nummer = @p0", nr)
            Sql("DELETE FROM ansprechpartner WHERE Zähler = @p0", nr)
        End Try
    End Sub

End Class
