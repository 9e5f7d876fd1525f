' Writes one artikel object to the artikel table of a MySQL database by building a single SQL
' statement as text and running it. Update first checks whether a row with the object's Nummer
' already exists. It then builds either an INSERT, drawing a fresh Nummer from a counter when the
' number is -1, or an UPDATE keyed on Nummer. Text properties pass through SqlText and are placed
' between single quotes; date and numeric properties go through SqlDatum or SqlZahl, or are
' appended directly. The same Datenbank object is handed to every database helper the method
' calls, and MySqlHelper is why this import is needed.
Imports MySql.Data.MySqlClient

Partial Public Class artikel
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Saves the current property values and returns a Boolean derived from the execution result.
    ''' AnlegenWennNeu decides what happens when no row with this Nummer exists: True inserts the
    ''' row, while False still issues the UPDATE, which then matches no row. Datenbank is passed
    ''' unchanged to existsRecord, ZählerID and ExecuteNonQuery, so all three work against the same
    ''' database object; only the counter call substitutes a new Database when it is Nothing. The
    ''' method also changes the object itself: on the insert path a Nummer of -1 is replaced by the
    ''' counter value, so afterwards the object carries the key written to the row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Holds the result of the existence lookup and is read only once, to choose between the
        ' INSERT and UPDATE branches. Because the lookup runs before any counter assignment, it
        ' reflects the Nummer the caller set, not a newly drawn one.
        Dim ExistiertSchon As Boolean
        ' Starts empty, but both branches of the If below assign a complete statement, so
        ' ExecuteNonQuery never receives this empty value. Any branch added later must assign it
        ' as well, or an empty command would be executed.
        Dim strSQL As String = String.Empty

        ' Looks in the artikel table for a row whose Nummer column equals the object's current
        ' Nummer. This must come before the counter step. With Nummer = 500 and row 500 present,
        ' the lookup is True and the UPDATE branch runs. With Nummer = -1 the lookup finds nothing
        ' unless a row numbered -1 exists, so a new record takes the INSERT branch and only then
        ' receives its real number. If a row with Nummer -1 did exist, that row would be updated
        ' instead.
        ExistiertSchon = altatec.Database.MySql.existsRecord("artikel", "Nummer", Me.Nummer, Datenbank)

        ' Only the combination "no row yet" and "creation allowed" leads to the INSERT; the other
        ' three combinations fall through to the UPDATE. VB's And evaluates both operands, which
        ' is harmless here because both are plain Booleans. Inside the branch, a Nummer of -1
        ' marks an unnumbered record, and ZählerID("artikel") supplies the next key using
        ' Datenbank or, if that is Nothing, a new Database. Example: with Nummer = -1,
        ' AnlegenWennNeu = True and a counter result of 1042, Me.Nummer becomes 1042 and the
        ' INSERT writes 1042. Any Nummer other than -1 is inserted as given.
        If ExistiertSchon = False And AnlegenWennNeu = True Then

            ' Nummer Zählen
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("artikel")

            ' Builds one INSERT whose VALUES match the column list purely by position, so both
            ' lists must keep the same order and length. Adding, removing or reordering a column
            ' means changing both lists here and the SET clause of the UPDATE below. Text columns
            ' are written as quoted SqlText results and dates as quoted SqlDatum results. Numeric
            ' columns are written as unquoted SqlZahl results or as the property's own string
            ' form. For example, Artikelbezeichnung = "Rohr 1/2'" becomes 'Rohr 1/2\'', and Nummer
            ' 1042 appears as the bare literal 1042 in the first position.
            strSQL = "INSERT INTO artikel(Nummer, ArtikelNummerKunde, Artikelbezeichnung, Mengeneinheit, Preis, PreisEuro, Ertragskonten, ErtragskontenText, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, Kundennnummer, Kundenname, Matchcode, Warengruppe, Provision, EKPreis, EKPreisEuro, MinVKPreis, MinVKPreisEuro, StammArtikel, Mandant, Kategorienummer, Kategoriename, MwSt, MindestBestellMenge, ArtikelbezeichnungE, Artikelbeschreibung, ArtikelbeschreibungE, LieferzeitTage, Variantennummer, Stammvariante, Variantenname1, Variantenname2, Grundpreis2DM, Grundpreis2Euro, Grundpreis3DM, Grundpreis3Euro, Untervariante, WEBExport, TEMP, dblEKDM, dblEKEuro, Variantennummer2, Variantennummer1, Bestand, MindestBestand, BestandReserviert, BestandBestellt, Warenzollnummer, Preisliste, SeriennummerJN, dblPreisDEM, dblPreisEUR, LBewertung, Lagerbewertung, dblLagerbewertung, GesamtRabatt, ME_X_Stueck, LBewertung2, SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, SonstigesJN05, SonstigesJN06, SonstigesJN07, SonstigesJN08, SonstigesJN09, SonstigesJN10, SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, HauptArtikelJN, dblBestand, dblMinBestand, dblAuftragBestand, dblTotalBestand, dblProduktionBestand, dblBestelltBestand, BarCode, EANCode, products_id, dblBestellt, Bestellnummern, Option1, Option2, Option3, Option4, Option5, Gewicht, SollBestand, Verpackung, Stueck, Herstellernummer, Chargen, Preisliste2, Preisliste3, Preisliste4, Preisliste5, Kontonummer, EKMin, EKMax, EKMittel1, EKMittel2, EKLast, PreisTemp, Inventar, InventarAlt, InventarFaktor, Rabattgruppe, Hoch, Breit, Tief, ArtBezKurz, PLPreis1, PLPreis2, AnzPackstuecke, TempSelect, Artikelgruppe, ErsatzArNo, MengeVPE, Grundpreis4Euro, Grundpreis5Euro, Grundpreis6Euro, Warengruppe2, Grundpreis1Prozent, Grundpreis2Prozent, Grundpreis3Prozent, Grundpreis4Prozent, Grundpreis5Prozent, Grundpreis6Prozent, Hersteller, ShopJN, NeuerVK1, NeuerVK2, NeuerVK3, NeuerVK4, NeuerVK5, NeuerVK6, NeuerVKGueltigAb, EOL, dblDurchschnittspreis, Durchschnittspreis, PCSImportJN, WWW, Katalogseite, MKZ, Warengruppe3, Warengruppe4, Warengruppe5, PfadBilder, PfadURL, PfadBilder2, PfadBilder3, PfadBilder4, PfadBilder5, PfadDownloadDatei1, PfadDownloadDatei2, ArtikelWarengruppenID, KundenText01, KundenText02, KundenText03, HauptLieferant, Kostenträger, PfadBilderWAWI, dblLIFO, TempText, NettoGewicht, EARGewicht, VerpGewichtPapier, VerpGewichtFolie, VerpGewichtMetall, dblBestandSoll, dblFIFO, TempJaNein, VK_CHF, VK_USD, Endverbraucher_EUR, Endverbraucher_CHF, Endverbraucher_USD, TEMPBestLager, Zubehoergruppe, dblMittlerer24Mon, intrahandel_export_jn, EARKategorie, EARRücklaufquote, EARLebensdauer, EAREntsorgungskosten, EARArtikelJN, Notiz, SonderartikelJN, AttributeTemplate, HTMLTemplate, LagerJN, Preisliste6, Preisliste7, Preisliste8, Preisliste9, Preisliste10, Preisliste11, Preisliste12, Preisliste13, Preisliste14, Preisliste15, Preisliste16, Preisliste17, Preisliste18, Preisliste19, Preisliste20, dblLegierungszuschlag, dblMindermengenzuschlag, WartungspflichtJN, ProfilZylinderLaenge, Endverbraucher_KD1, Endverbraucher_KD2, Endverbraucher_KD3, Endverbraucher_KD4, Endverbraucher_KD5, Endverbraucher_KD6, DurchschittVerkaufMenge, Reichweite, VariantenUeberschrift1, VariantenUeberschrift2, AusschreibungsTextKurz, AusschreibungsTextLang, LetzteInventur) " & _
            "VALUES (" & Nummer & ", " & _
            "'" & SqlText(ArtikelNummerKunde) & "', " & _
            "'" & SqlText(Artikelbezeichnung) & "', " & _
            "'" & SqlText(Mengeneinheit) & "', " & _
            "'" & SqlText(Preis) & "', " & _
            "'" & SqlText(PreisEuro) & "', " & _
            "'" & SqlText(Ertragskonten) & "', " & _
            "'" & SqlText(ErtragskontenText) & "', " & _
            "'" & SqlText(Geändert_Von) & "', " & _
            "'" & SqlDatum(Geändert_Am) & "', " & _
            "'" & SqlText(Angelegt_Von) & "', " & _
            "'" & SqlDatum(Angelegt_Am) & "', " & _
            Kundennnummer & ", " & _
            "'" & SqlText(Kundenname) & "', " & _
            "'" & SqlText(Matchcode) & "', " & _
            "'" & SqlText(Warengruppe) & "', " & _
            "'" & SqlText(Provision) & "', " & _
            "'" & SqlText(EKPreis) & "', " & _
            "'" & SqlText(EKPreisEuro) & "', " & _
            "'" & SqlText(MinVKPreis) & "', " & _
            "'" & SqlText(MinVKPreisEuro) & "', " & _
            StammArtikel & ", " & _
            Mandant & ", " & _
            Kategorienummer & ", " & _
            "'" & SqlText(Kategoriename) & "', " & _
            "'" & SqlText(MwSt) & "', " & _
            "'" & SqlText(MindestBestellMenge) & "', " & _
            "'" & SqlText(ArtikelbezeichnungE) & "', " & _
            "'" & SqlText(Artikelbeschreibung) & "', " & _
            "'" & SqlText(ArtikelbeschreibungE) & "', " & _
            "'" & SqlText(LieferzeitTage) & "', " & _
            "'" & SqlText(Variantennummer) & "', " & _
            Stammvariante & ", " & _
            "'" & SqlText(Variantenname1) & "', " & _
            "'" & SqlText(Variantenname2) & "', " & _
            "'" & SqlText(Grundpreis2DM) & "', " & _
            "'" & SqlText(Grundpreis2Euro) & "', " & _
            "'" & SqlText(Grundpreis3DM) & "', " & _
            "'" & SqlText(Grundpreis3Euro) & "', " & _
            Untervariante & ", " & _
            WEBExport & ", " & _
             TEMP & ", " & _
            SqlZahl(dblEKDM) & ", " & _
            SqlZahl(dblEKEuro) & ", " & _
             "'" & SqlText(Variantennummer2) & "', " & _
            "'" & SqlText(Variantennummer1) & "', " & _
             "'" & SqlText(Bestand) & "', " & _
            "'" & SqlText(MindestBestand) & "', " & _
            "'" & SqlText(BestandReserviert) & "', " & _
             "'" & SqlText(BestandBestellt) & "', " & _
             "'" & SqlText(Warenzollnummer) & "', " & _
            Preisliste & ", " & _
            SeriennummerJN & ", " & _
            SqlZahl(dblPreisDEM) & ", " & _
            SqlZahl(dblPreisEUR) & ", " & _
            LBewertung & ", " & _
             "'" & SqlText(Lagerbewertung) & "', " & _
            SqlZahl(dblLagerbewertung) & ", " & _
            GesamtRabatt & ", " & _
            ME_X_Stueck & ", " & _
             LBewertung2 & ", " & _
             SonstigesJN01 & ", " & _
            SonstigesJN02 & ", " & _
            SonstigesJN03 & ", " & _
             SonstigesJN04 & ", " & _
             SonstigesJN05 & ", " & _
             SonstigesJN06 & ", " & _
             SonstigesJN07 & ", " & _
             SonstigesJN08 & ", " & _
             SonstigesJN09 & ", " & _
             SonstigesJN10 & ", " & _
             "'" & SqlText(SonstigesText01) & "', " & _
             "'" & SqlText(SonstigesText02) & "', " & _
            "'" & SqlText(SonstigesText03) & "', " & _
             "'" & SqlText(SonstigesText04) & "', " & _
             "'" & SqlText(SonstigesText05) & "', " & _
             "'" & SqlText(SonstigesText06) & "', " & _
             "'" & SqlText(SonstigesText07) & "', " & _
             "'" & SqlText(SonstigesText08) & "', " & _
             "'" & SqlText(SonstigesText09) & "', " & _
             "'" & SqlText(SonstigesText10) & "', " & _
             "'" & SqlText(SonstigesMemo01) & "', " & _
             "'" & SqlText(SonstigesMemo02) & "', " & _
            "'" & SqlText(SonstigesMemo03) & "', " & _
             "'" & SqlText(SonstigesMemo04) & "', " & _
             "'" & SqlText(SonstigesMemo05) & "', " & _
             "'" & SqlText(SonstigesMemo06) & "', " & _
             "'" & SqlText(SonstigesMemo07) & "', " & _
             "'" & SqlText(SonstigesMemo08) & "', " & _
             "'" & SqlText(SonstigesMemo09) & "', " & _
             "'" & SqlText(SonstigesMemo10) & "', " & _
            HauptArtikelJN & ", " & _
             SqlZahl(dblBestand) & ", " & _
            SqlZahl(dblMinBestand) & ", " & _
            SqlZahl(dblAuftragBestand) & ", " & _
             SqlZahl(dblTotalBestand) & ", " & _
             SqlZahl(dblProduktionBestand) & ", " & _
             SqlZahl(dblBestelltBestand) & ", " & _
             "'" & SqlText(BarCode) & "', " & _
             "'" & SqlText(EANCode) & "', " & _
             products_id & ", " & _
             SqlZahl(dblBestellt) & ", " & _
             "'" & SqlText(Bestellnummern) & "', " & _
             Option1 & ", " & _
             Option2 & ", " & _
             Option3 & ", " & _
             Option4 & ", " & _
             Option5 & ", " & _
             Gewicht & ", " & _
             SqlZahl(SollBestand) & ", " & _
             "'" & SqlText(Verpackung) & "', " & _
             Stueck & ", " & _
             "'" & SqlText(Herstellernummer) & "', " & _
             Chargen & ", " & _
             Preisliste2 & ", " & _
             Preisliste3 & ", " & _
             Preisliste4 & ", " & _
             Preisliste5 & ", " & _
             "'" & SqlText(Kontonummer) & "', " & _
             SqlZahl(EKMin) & ", " & _
             SqlZahl(EKMax) & ", " & _
             SqlZahl(EKMittel1) & ", " & _
             SqlZahl(EKMittel2) & ", " & _
             SqlZahl(EKLast) & ", " & _
             SqlZahl(PreisTemp) & ", " & _
             SqlZahl(Inventar) & ", " & _
             SqlZahl(InventarAlt) & ", " & _
             SqlZahl(InventarFaktor) & ", " & _
             SqlZahl(Rabattgruppe) & ", " & _
             SqlZahl(Hoch) & ", " & _
             SqlZahl(Breit) & ", " & _
             SqlZahl(Tief) & ", " & _
             "'" & SqlText(ArtBezKurz) & "', " & _
             SqlZahl(PLPreis1) & ", " & _
             SqlZahl(PLPreis2) & ", " & _
             "'" & SqlText(AnzPackstuecke) & "', " & _
             TempSelect & ", " & _
             "'" & SqlText(Artikelgruppe) & "', " & _
             "'" & SqlText(ErsatzArNo) & "', " & _
             SqlZahl(MengeVPE) & ", " & _
             "'" & SqlText(Grundpreis4Euro) & "', " & _
             "'" & SqlText(Grundpreis5Euro) & "', " & _
             "'" & SqlText(Grundpreis6Euro) & "', " & _
             "'" & SqlText(Warengruppe2) & "', " & _
             SqlZahl(Grundpreis1Prozent) & ", " & _
             SqlZahl(Grundpreis2Prozent) & ", " & _
             SqlZahl(Grundpreis3Prozent) & ", " & _
             SqlZahl(Grundpreis4Prozent) & ", " & _
             SqlZahl(Grundpreis5Prozent) & ", " & _
             SqlZahl(Grundpreis6Prozent) & ", " & _
             "'" & SqlText(Hersteller) & "', " & _
             ShopJN & ", " & _
             SqlZahl(NeuerVK1) & ", " & _
              SqlZahl(NeuerVK2) & ", " & _
             SqlZahl(NeuerVK3) & ", " & _
             SqlZahl(NeuerVK4) & ", " & _
             SqlZahl(NeuerVK5) & ", " & _
             SqlZahl(NeuerVK6) & ", " & _
             "'" & SqlDatum(NeuerVKGueltigAb) & "', " & _
             EOL & ", " & _
             SqlZahl(dblDurchschnittspreis) & ", " & _
             "'" & SqlText(Durchschnittspreis) & "', " & _
             PCSImportJN & ", " & _
             "'" & SqlText(WWW) & "', " & _
             "'" & SqlText(Katalogseite) & "', " & _
             "'" & SqlText(MKZ) & "', " & _
             "'" & SqlText(Warengruppe3) & "', " & _
              "'" & SqlText(Warengruppe4) & "', " & _
               "'" & SqlText(Warengruppe5) & "', " & _
             "'" & SqlText(PfadBilder) & "', " & _
             "'" & SqlText(PfadURL) & "', " & _
             "'" & SqlText(PfadBilder2) & "', " & _
             "'" & SqlText(PfadBilder3) & "', " & _
             "'" & SqlText(PfadBilder4) & "', " & _
             "'" & SqlText(PfadBilder5) & "', " & _
             "'" & SqlText(PfadDownloadDatei1) & "', " & _
             "'" & SqlText(PfadDownloadDatei2) & "', " & _
             ArtikelWarengruppenID & ", " & _
             "'" & SqlText(KundenText01) & "', " & _
             "'" & SqlText(KundenText02) & "', " & _
              "'" & SqlText(KundenText03) & "', " & _
             HauptLieferant & ", " & _
               "'" & SqlText(Kostenträger) & "', " & _
               "'" & SqlText(PfadBilderWAWI) & "', " & _
                              SqlZahl(dblLIFO) & ", " & _
                               "'" & SqlText(TempText) & "', " & _
                              SqlZahl(NettoGewicht) & ", " & _
                               SqlZahl(EARGewicht) & ", " & _
                              SqlZahl(VerpGewichtPapier) & ", " & _
                               SqlZahl(VerpGewichtFolie) & ", " & _
                               SqlZahl(VerpGewichtMetall) & ", " & _
                              SqlZahl(dblBestandSoll) & ", " & _
                              SqlZahl(dblFIFO) & ", " & _
                              TempJaNein & ", " & _
                              "'" & SqlText(VK_CHF) & "', " & _
                              "'" & SqlText(VK_USD) & "', " & _
                                  "'" & SqlText(Endverbraucher_EUR) & "', " & _
                                  "'" & SqlText(Endverbraucher_CHF) & "', " & _
                                  "'" & SqlText(Endverbraucher_USD) & "', " & _
                                  "'" & SqlText(TEMPBestLager) & "', " & _
                                  "'" & SqlText(Zubehoergruppe) & "', " & _
                               SqlZahl(dblMittlerer24Mon) & ", " & _
                              intrahandel_export_jn & ", " & _
                               "'" & SqlText(EARKategorie) & "', " & _
                                "'" & SqlText(EARRücklaufquote) & "', " & _
                                 "'" & SqlText(EARLebensdauer) & "', " & _
                              SqlZahl(EAREntsorgungskosten) & ", " & _
                              EARArtikelJN & ", " & _
                                "'" & SqlText(Notiz) & "', " & _
                              SonderartikelJN & ", " & _
                                "'" & SqlText(AttributeTemplate) & "', " & _
                                "'" & SqlText(HTMLTemplate) & "', " & _
                              LagerJN & ", " & _
                               Preisliste6 & ", " & _
                             Preisliste7 & ", " & _
                             Preisliste8 & ", " & _
                             Preisliste9 & ", " & _
                             Preisliste10 & ", " & _
                             Preisliste11 & ", " & _
                             Preisliste12 & ", " & _
                             Preisliste13 & ", " & _
                             Preisliste14 & ", " & _
                             Preisliste15 & ", " & _
                             Preisliste16 & ", " & _
                             Preisliste17 & ", " & _
                             Preisliste18 & ", " & _
                             Preisliste19 & ", " & _
                             Preisliste20 & ", " & _
                            SqlZahl(dblLegierungszuschlag) & ", " & _
                               SqlZahl(dblMindermengenzuschlag) & ", " & _
                               WartungspflichtJN & ", " & _
               SqlZahl(ProfilZylinderLaenge) & ", " & _
               "'" & SqlText(Endverbraucher_KD1) & "', " & _
               "'" & SqlText(Endverbraucher_KD2) & "', " & _
               "'" & SqlText(Endverbraucher_KD3) & "', " & _
               "'" & SqlText(Endverbraucher_KD4) & "', " & _
               "'" & SqlText(Endverbraucher_KD5) & "', " & _
               "'" & SqlText(Endverbraucher_KD6) & "', " & _
               SqlZahl(DurchschittVerkaufMenge) & ", " & _
               SqlZahl(Reichweite) & ", " & _
               VariantenUeberschrift1 & ", " & _
               VariantenUeberschrift2 & ", " & _
               "'" & SqlText(AusschreibungsTextKurz) & "', " & _
             "'" & SqlText(AusschreibungsTextLang) & "', " & _
             "'" & SqlDatum(LetzteInventur) & "');"


        Else

            ' Reached when the row exists or when creation was not requested. Every column is
            ' assigned the same value the INSERT would write, so the whole row is overwritten from
            ' the object rather than only changed fields. Nummer appears in both SET and WHERE
            ' with the same value, so the key of the matched row stays the same. The last
            ' assignment before WHERE has no trailing comma, so appending a column at the end
            ' means moving that comma. Example: if Nummer 500 exists, WHERE Nummer = 500 rewrites
            ' that row; if it is missing and AnlegenWennNeu is False, the statement matches
            ' nothing and nothing is stored.
            strSQL = "UPDATE artikel " & _
            "SET Nummer = " & Nummer & ", " & _
            "ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', " & _
            "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " & _
            "Mengeneinheit = '" & SqlText(Mengeneinheit) & "', " & _
            "Preis = '" & SqlText(Preis) & "', " & _
            "PreisEuro = '" & SqlText(PreisEuro) & "', " & _
            "Ertragskonten = '" & SqlText(Ertragskonten) & "', " & _
            "ErtragskontenText = '" & SqlText(ErtragskontenText) & "', " & _
            "Geändert_Von = '" & SqlText(Geändert_Von) & "', " & _
            "Geändert_Am = '" & SqlDatum(Geändert_Am) & "', " & _
            "Angelegt_Von = '" & SqlText(Angelegt_Von) & "', " & _
            "Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
            "Kundennnummer = " & Kundennnummer & ", " & _
            "Kundenname = '" & SqlText(Kundenname) & "', " & _
            "Matchcode = '" & SqlText(Matchcode) & "', " & _
            "Warengruppe = '" & SqlText(Warengruppe) & "', " & _
            "Provision = '" & SqlText(Provision) & "', " & _
            "EKPreis = '" & SqlText(EKPreis) & "', " & _
            "EKPreisEuro = '" & SqlText(EKPreisEuro) & "', " & _
            "MinVKPreis = '" & SqlText(MinVKPreis) & "', " & _
            "MinVKPreisEuro = '" & SqlText(MinVKPreisEuro) & "', " & _
            "StammArtikel = " & StammArtikel & ", " & _
            "Mandant = " & Mandant & ", " & _
            "Kategorienummer = " & Kategorienummer & ", " & _
            "Kategoriename = '" & SqlText(Kategoriename) & "', " & _
            "MwSt = '" & SqlText(MwSt) & "', " & _
            "MindestBestellMenge = '" & SqlText(MindestBestellMenge) & "', " & _
            "ArtikelbezeichnungE = '" & SqlText(ArtikelbezeichnungE) & "', " & _
            "Artikelbeschreibung = '" & SqlText(Artikelbeschreibung) & "', " & _
            "ArtikelbeschreibungE = '" & SqlText(ArtikelbeschreibungE) & "', " & _
            "LieferzeitTage = '" & SqlText(LieferzeitTage) & "', " & _
            "Variantennummer = '" & SqlText(Variantennummer) & "', " & _
            "Stammvariante = " & Stammvariante & ", " & _
            "Variantenname1 = '" & SqlText(Variantenname1) & "', " & _
            "Variantenname2 = '" & SqlText(Variantenname2) & "', " & _
            "Grundpreis2DM = '" & SqlText(Grundpreis2DM) & "', " & _
            "Grundpreis2Euro = '" & SqlText(Grundpreis2Euro) & "', " & _
            "Grundpreis3DM = '" & SqlText(Grundpreis3DM) & "', " & _
            "Grundpreis3Euro = '" & SqlText(Grundpreis3Euro) & "', " & _
            "Untervariante = " & Untervariante & ", " & _
            "WEBExport = " & WEBExport & ", " & _
            "TEMP = " & TEMP & ", " & _
            "dblEKDM = " & SqlZahl(dblEKDM) & ", " & _
            "dblEKEuro = " & SqlZahl(dblEKEuro) & ", " & _
            "Variantennummer2 = '" & SqlText(Variantennummer2) & "', " & _
            "Variantennummer1 = '" & SqlText(Variantennummer1) & "', " & _
            "Bestand = '" & SqlText(Bestand) & "', " & _
            "MindestBestand = '" & SqlText(MindestBestand) & "', " & _
            "BestandReserviert = '" & SqlText(BestandReserviert) & "', " & _
            "BestandBestellt = '" & SqlText(BestandBestellt) & "', " & _
            "Warenzollnummer = '" & SqlText(Warenzollnummer) & "', " & _
            "Preisliste = " & Preisliste & ", " & _
            "SeriennummerJN = " & SeriennummerJN & ", " & _
            "dblPreisDEM = " & SqlZahl(dblPreisDEM) & ", " & _
            "dblPreisEUR = " & SqlZahl(dblPreisEUR) & ", " & _
            "LBewertung = " & LBewertung & ", " & _
            "Lagerbewertung = '" & SqlText(Lagerbewertung) & "', " & _
            "dblLagerbewertung = " & SqlZahl(dblLagerbewertung) & ", " & _
            "GesamtRabatt = " & GesamtRabatt & ", " & _
            "ME_X_Stueck = " & ME_X_Stueck & ", " & _
            "LBewertung2 = " & LBewertung2 & ", " & _
            "SonstigesJN01 = " & SonstigesJN01 & ", " & _
            "SonstigesJN02 = " & SonstigesJN02 & ", " & _
            "SonstigesJN03 = " & SonstigesJN03 & ", " & _
            "SonstigesJN04 = " & SonstigesJN04 & ", " & _
            "SonstigesJN05 = " & SonstigesJN05 & ", " & _
            "SonstigesJN06 = " & SonstigesJN06 & ", " & _
            "SonstigesJN07 = " & SonstigesJN07 & ", " & _
            "SonstigesJN08 = " & SonstigesJN08 & ", " & _
            "SonstigesJN09 = " & SonstigesJN09 & ", " & _
            "SonstigesJN10 = " & SonstigesJN10 & ", " & _
            "SonstigesText01 = '" & SqlText(SonstigesText01) & "', " & _
            "SonstigesText02 = '" & SqlText(SonstigesText02) & "', " & _
            "SonstigesText03 = '" & SqlText(SonstigesText03) & "', " & _
            "SonstigesText04 = '" & SqlText(SonstigesText04) & "', " & _
            "SonstigesText05 = '" & SqlText(SonstigesText05) & "', " & _
            "SonstigesText06 = '" & SqlText(SonstigesText06) & "', " & _
            "SonstigesText07 = '" & SqlText(SonstigesText07) & "', " & _
            "SonstigesText08 = '" & SqlText(SonstigesText08) & "', " & _
            "SonstigesText09 = '" & SqlText(SonstigesText09) & "', " & _
            "SonstigesText10 = '" & SqlText(SonstigesText10) & "', " & _
            "SonstigesMemo01 = '" & SqlText(SonstigesMemo01) & "', " & _
            "SonstigesMemo02 = '" & SqlText(SonstigesMemo02) & "', " & _
            "SonstigesMemo03 = '" & SqlText(SonstigesMemo03) & "', " & _
            "SonstigesMemo04 = '" & SqlText(SonstigesMemo04) & "', " & _
            "SonstigesMemo05 = '" & SqlText(SonstigesMemo05) & "', " & _
            "SonstigesMemo06 = '" & SqlText(SonstigesMemo06) & "', " & _
            "SonstigesMemo07 = '" & SqlText(SonstigesMemo07) & "', " & _
            "SonstigesMemo08 = '" & SqlText(SonstigesMemo08) & "', " & _
            "SonstigesMemo09 = '" & SqlText(SonstigesMemo09) & "', " & _
            "SonstigesMemo10 = '" & SqlText(SonstigesMemo10) & "', " & _
            "HauptArtikelJN = " & HauptArtikelJN & ", " & _
            "dblBestand = " & SqlZahl(dblBestand) & ", " & _
            "dblMinBestand = " & SqlZahl(dblMinBestand) & ", " & _
            "dblAuftragBestand = " & SqlZahl(dblAuftragBestand) & ", " & _
            "dblTotalBestand = " & SqlZahl(dblTotalBestand) & ", " & _
            "dblProduktionBestand = " & SqlZahl(dblProduktionBestand) & ", " & _
            "dblBestelltBestand = " & SqlZahl(dblBestelltBestand) & ", " & _
            "BarCode = '" & SqlText(BarCode) & "', " & _
            "EANCode = '" & SqlText(EANCode) & "', " & _
            "products_id = " & products_id & ", " & _
            "dblBestellt = " & SqlZahl(dblBestellt) & ", " & _
            "Bestellnummern = '" & SqlText(Bestellnummern) & "', " & _
            "Option1 = " & Option1 & ", " & _
            "Option2 = " & Option2 & ", " & _
            "Option3 = " & Option3 & ", " & _
            "Option4 = " & Option4 & ", " & _
            "Option5 = " & Option5 & ", " & _
            "Gewicht = " & Gewicht & ", " & _
            "SollBestand = " & SqlZahl(SollBestand) & ", " & _
            "Verpackung = '" & SqlText(Verpackung) & "', " & _
            "Stueck = " & Stueck & ", " & _
            "Herstellernummer = '" & SqlText(Herstellernummer) & "', " & _
            "Chargen = " & Chargen & ", " & _
            "Preisliste2 = " & Preisliste2 & ", " & _
            "Preisliste3 = " & Preisliste3 & ", " & _
            "Preisliste4 = " & Preisliste4 & ", " & _
            "Preisliste5 = " & Preisliste5 & ", " & _
            "Kontonummer = '" & SqlText(Kontonummer) & "', " & _
            "EKMin = " & SqlZahl(EKMin) & ", " & _
            "EKMax = " & SqlZahl(EKMax) & ", " & _
            "EKMittel1 = " & SqlZahl(EKMittel1) & ", " & _
            "EKMittel2 = " & SqlZahl(EKMittel2) & ", " & _
            "EKLast = " & SqlZahl(EKLast) & ", " & _
            "PreisTemp = " & SqlZahl(PreisTemp) & ", " & _
            "Inventar = " & SqlZahl(Inventar) & ", " & _
            "InventarAlt = " & SqlZahl(InventarAlt) & ", " & _
            "InventarFaktor = " & SqlZahl(InventarFaktor) & ", " & _
            "Rabattgruppe = " & SqlZahl(Rabattgruppe) & ", " & _
            "Hoch = " & SqlZahl(Hoch) & ", " & _
            "Breit = " & SqlZahl(Breit) & ", " & _
            "Tief = " & SqlZahl(Tief) & ", " & _
            "ArtBezKurz = '" & SqlText(ArtBezKurz) & "', " & _
            "PLPreis1 = " & SqlZahl(PLPreis1) & ", " & _
            "PLPreis2 = " & SqlZahl(PLPreis2) & ", " & _
            "AnzPackstuecke = '" & SqlText(AnzPackstuecke) & "', " & _
            "TempSelect = " & TempSelect & ", " & _
             "Artikelgruppe = '" & SqlText(Artikelgruppe) & "', " & _
             "ErsatzArNo = '" & SqlText(ErsatzArNo) & "', " & _
            "MengeVPE = " & SqlZahl(MengeVPE) & ", " & _
            "Grundpreis4Euro = '" & SqlText(Grundpreis4Euro) & "', " & _
            "Grundpreis5Euro = '" & SqlText(Grundpreis5Euro) & "', " & _
            "Grundpreis6Euro = '" & SqlText(Grundpreis6Euro) & "', " & _
            "Warengruppe2 = '" & SqlText(Warengruppe2) & "', " & _
            "Grundpreis1Prozent = " & SqlZahl(Grundpreis1Prozent) & ", " & _
            "Grundpreis2Prozent = " & SqlZahl(Grundpreis2Prozent) & ", " & _
            "Grundpreis3Prozent = " & SqlZahl(Grundpreis3Prozent) & ", " & _
            "Grundpreis4Prozent = " & SqlZahl(Grundpreis4Prozent) & ", " & _
            "Grundpreis5Prozent = " & SqlZahl(Grundpreis5Prozent) & ", " & _
            "Grundpreis6Prozent = " & SqlZahl(Grundpreis6Prozent) & ", " & _
            "Hersteller = '" & SqlText(Hersteller) & "', " & _
            "ShopJN = " & ShopJN & ", " & _
            "NeuerVK1 = " & SqlZahl(NeuerVK1) & ", " & _
             "NeuerVK2 = " & SqlZahl(NeuerVK2) & ", " & _
            "NeuerVK3 = " & SqlZahl(NeuerVK3) & ", " & _
            "NeuerVK4 = " & SqlZahl(NeuerVK4) & ", " & _
            "NeuerVK5 = " & SqlZahl(NeuerVK5) & ", " & _
            "NeuerVK6 = " & SqlZahl(NeuerVK6) & ", " & _
            "NeuerVKGueltigAb = '" & SqlDatum(NeuerVKGueltigAb) & "', " & _
            "EOL = " & EOL & ", " & _
             "dblDurchschnittspreis = " & SqlZahl(dblDurchschnittspreis) & ", " & _
             "Durchschnittspreis = '" & SqlText(Durchschnittspreis) & "', " & _
             "PCSImportJN = " & PCSImportJN & ", " & _
             "WWW = '" & SqlText(WWW) & "', " & _
             "Katalogseite = '" & SqlText(Katalogseite) & "', " & _
             "MKZ = '" & SqlText(MKZ) & "', " & _
              "Warengruppe3 = '" & SqlText(Warengruppe3) & "', " & _
            "Warengruppe4 = '" & SqlText(Warengruppe4) & "', " & _
            "Warengruppe5 = '" & SqlText(Warengruppe5) & "', " & _
             "PfadBilder = '" & SqlText(PfadBilder) & "', " & _
             "PfadURL = '" & SqlText(PfadURL) & "', " & _
             "PfadBilder2 = '" & SqlText(PfadBilder2) & "', " & _
             "PfadBilder3 = '" & SqlText(PfadBilder3) & "', " & _
             "PfadBilder4 = '" & SqlText(PfadBilder4) & "', " & _
             "PfadBilder5 = '" & SqlText(PfadBilder5) & "', " & _
             "PfadDownloadDatei1 = '" & SqlText(PfadDownloadDatei1) & "', " & _
             "PfadDownloadDatei2 = '" & SqlText(PfadDownloadDatei2) & "', " & _
             "ArtikelWarengruppenID = " & ArtikelWarengruppenID & ", " & _
             "KundenText01 = '" & SqlText(KundenText01) & "', " & _
             "KundenText02 = '" & SqlText(KundenText02) & "', " & _
              "KundenText03 = '" & SqlText(KundenText03) & "', " & _
             "HauptLieferant = " & HauptLieferant & ", " & _
             "Kostenträger = '" & SqlText(Kostenträger) & "', " & _
             "PfadBilderWAWI = '" & SqlText(PfadBilderWAWI) & "', " & _
                              "dblLIFO = " & SqlZahl(dblLIFO) & ", " & _
                               "TempText = '" & SqlText(TempText) & "', " & _
                              "NettoGewicht = " & SqlZahl(NettoGewicht) & ", " & _
                               "EARGewicht = " & SqlZahl(EARGewicht) & ", " & _
                              "VerpGewichtPapier = " & SqlZahl(VerpGewichtPapier) & ", " & _
                               "VerpGewichtFolie = " & SqlZahl(VerpGewichtFolie) & ", " & _
                               "VerpGewichtMetall = " & SqlZahl(VerpGewichtMetall) & ", " & _
                              "dblBestandSoll = " & SqlZahl(dblBestandSoll) & ", " & _
                              "dblFIFO = " & SqlZahl(dblFIFO) & ", " & _
                              "TempJaNein = " & TempJaNein & ", " & _
                              "VK_CHF = '" & SqlText(VK_CHF) & "', " & _
                              "VK_USD = '" & SqlText(VK_USD) & "', " & _
                              "Endverbraucher_EUR = '" & SqlText(Endverbraucher_EUR) & "', " & _
                                  "Endverbraucher_CHF = '" & SqlText(Endverbraucher_CHF) & "', " & _
                                  "Endverbraucher_USD = '" & SqlText(Endverbraucher_USD) & "', " & _
                                  "TEMPBestLager = '" & SqlText(TEMPBestLager) & "', " & _
                                  "Zubehoergruppe = '" & SqlText(Zubehoergruppe) & "', " & _
                               "dblMittlerer24Mon = " & SqlZahl(dblMittlerer24Mon) & ", " & _
                              "intrahandel_export_jn = " & intrahandel_export_jn & ", " & _
                               "EARKategorie = '" & SqlText(EARKategorie) & "', " & _
                                "EARRücklaufquote = '" & SqlText(EARRücklaufquote) & "', " & _
                                 "EARLebensdauer = '" & SqlText(EARLebensdauer) & "', " & _
                              "EAREntsorgungskosten = " & SqlZahl(EAREntsorgungskosten) & ", " & _
                              "EARArtikelJN = " & EARArtikelJN & ", " & _
                               "Notiz = '" & SqlText(Notiz) & "', " & _
                              "SonderartikelJN = " & SonderartikelJN & ", " & _
                                "AttributeTemplate = '" & SqlText(AttributeTemplate) & "', " & _
                                "HTMLTemplate = '" & SqlText(HTMLTemplate) & "', " & _
                              "LagerJN = " & LagerJN & ", " & _
                               "Preisliste6 = " & Preisliste6 & ", " & _
                                "Preisliste7 = " & Preisliste7 & ", " & _
                                 "Preisliste8 = " & Preisliste8 & ", " & _
                                  "Preisliste9 = " & Preisliste9 & ", " & _
                                  "Preisliste10 = " & Preisliste10 & ", " & _
                                  "Preisliste11 = " & Preisliste11 & ", " & _
                                  "Preisliste12 = " & Preisliste12 & ", " & _
                                  "Preisliste13 = " & Preisliste13 & ", " & _
                                  "Preisliste14 = " & Preisliste14 & ", " & _
                                  "Preisliste15 = " & Preisliste15 & ", " & _
                                  "Preisliste16 = " & Preisliste16 & ", " & _
                                  "Preisliste17 = " & Preisliste17 & ", " & _
                                  "Preisliste18 = " & Preisliste18 & ", " & _
                                  "Preisliste19 = " & Preisliste19 & ", " & _
                                  "Preisliste20 = " & Preisliste20 & ", " & _
                              "dblLegierungszuschlag = " & SqlZahl(dblLegierungszuschlag) & ", " & _
                               "dblMindermengenzuschlag = " & SqlZahl(dblMindermengenzuschlag) & ", " & _
                               "WartungspflichtJN = " & WartungspflichtJN & ", " & _
              "ProfilZylinderLaenge = " & SqlZahl(ProfilZylinderLaenge) & ", " & _
              "Endverbraucher_KD1 = '" & SqlText(Endverbraucher_KD1) & "', " & _
              "Endverbraucher_KD2 = '" & SqlText(Endverbraucher_KD2) & "', " & _
              "Endverbraucher_KD3 = '" & SqlText(Endverbraucher_KD3) & "', " & _
              "Endverbraucher_KD4 = '" & SqlText(Endverbraucher_KD4) & "', " & _
              "Endverbraucher_KD5 = '" & SqlText(Endverbraucher_KD5) & "', " & _
              "Endverbraucher_KD6 = '" & SqlText(Endverbraucher_KD6) & "', " & _
              "DurchschittVerkaufMenge = " & SqlZahl(DurchschittVerkaufMenge) & ", " & _
              "Reichweite = " & SqlZahl(Reichweite) & ", " & _
              "VariantenUeberschrift1 = " & VariantenUeberschrift1 & ", " & _
              "VariantenUeberschrift2 = " & VariantenUeberschrift2 & ", " & _
              "AusschreibungsTextKurz = '" & SqlText(AusschreibungsTextKurz) & "', " & _
            "AusschreibungsTextLang = '" & SqlText(AusschreibungsTextLang) & "', " & _
            "LetzteInventur = '" & SqlDatum(LetzteInventur) & "' " & _
            "WHERE Nummer = " & Nummer & ";"

        End If

        ' Sends the finished statement, with the same Datenbank object, to ExecuteNonQuery.
        ' Convert.ToBoolean turns a numeric result into True for any nonzero value and False for
        ' zero. If that result is a count of affected rows, an INSERT or an UPDATE that found its
        ' row yields True, while an UPDATE whose WHERE matched nothing yields False. No Try block
        ' surrounds the call, so any exception from the lookup, the counter or the execution
        ' propagates to the caller.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Prepares one text property for placement between the single quotes written around it in both
    ''' statements above. Nothing becomes an empty string before MySqlHelper.EscapeString is
    ''' reached, so an unset property is stored as the empty text ''. Other values are escaped so
    ''' that characters such as the single quote and the backslash get a preceding backslash. For
    ''' example, Wert = "5' Rohr" returns "5\' Rohr", which keeps the caller's closing quote as the
    ''' end of the literal. Being Shared, it uses no instance state.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(Wert)
    End Function

End Class
