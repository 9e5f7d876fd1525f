Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase


    Public Function Update(ByVal AnlegenWennNeu As Boolean, Optional Datenbank As altatec.Database.Database = Nothing) As Boolean

        Dim bolNeuerDatensatz As Boolean = altatec.Database.MySql.existsRecord("auftrag0", "Nummer", Me.Nummer, Datenbank)

        Dim strCommand As String = String.Empty

        If bolNeuerDatensatz = False And AnlegenWennNeu = True Then

            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("auftrag0")

            strCommand = "INSERT INTO auftrag0(" &
            "Nummer, " &
            "Auftragsnummer, " &
            "BestellDatumKunde, " &
            "Rechnungsnummer, " &
            "Mahnstufe, " &
            "Auftragstext1, " &
            "ALTATECNummer, " &
            "FB1, " &
            "ASP, " &
            "Adresse, " &
            "Anrede, " &
            "Telefon, " &
            "Telefax, " &
            "TelefaxAnwahlString, " &
            "OrtUndDatum, " &
            "DruckAnwender, " &
            "Zahlungsbedingungen, " &
            "Rabatt1, " &
            "Rabatt2, " &
            "Rabatt3, " &
            "Rabatt4, " &
            "Kundenbestellnummer, " &
            "Lieferbedingungen, " &
            "Lieferart, " &
            "Lieferwoche, " &
            "Liefertag, " &
            "Nettowert, " &
            "NettowertEuro, " &
            "Portowert, " &
            "PortowertEuro, " &
            "Bruttowert, " &
            "Eurowert, " &
            "MwSt, " &
            "MwStBetragDM, " &
            "MwStBetragEuro, " &
            "Bearbeiter, " &
            "RngDruckDatum, " &
            "AuftragsbDruckDatum, " &
            "LieferDruckDatum, " &
            "Mahnung1DruckDatum, " &
            "Mahnung2DruckDatum, " &
            "Mahnung3DruckDatum, " &
            "Mahnung4DruckDatum, " &
            "GutschriftDruckDatum, " &
            "Abgeschlossen, " &
            "Geliefert, " &
            "Berechnet, " &
            "Bezahlt, " &
            "Geändert_Von, " &
            "Geändert_Am, " &
            "Angelegt_Von, " &
            "Angelegt_Am, " &
            "Angelegt_Am2, " &
            "Angebot1, " &
            "Angebot2, " &
            "Auftrag1, " &
            "Auftrag2, " &
            "Lieferschein1, " &
            "Lieferschein2, " &
            "Rechnung1, " &
            "Rechnung2, " &
            "Gutschrift1, " &
            "Gutschrift2, " &
            "Mahnung1_1, " &
            "Mahnung1_2, " &
            "Mahnung2_1, " &
            "Mahnung2_2, " &
            "Mahnung3_1, " &
            "Mahnung3_2, " &
            "Mahnung4_1, " &
            "Mahnung4_2, " &
            "Bezahlt_Am, " &
            "BezahltBetragDM, " &
            "BezahltBetragEuro, " &
            "BezahltBetragProzent, " &
            "Waehrung, " &
            "Kostenstelle, " &
            "KundeMatchCode, " &
            "LiefAdresse, " &
            "LiefAnrede, " &
            "Vertreter, " &
            "Packliste, " &
            "Gefertigt, " &
            "RechAdresse, " &
            "RechAnrede, " &
            "AnzahlPackStuecke, " &
            "AnzahlPaletten, " &
            "GewichtDerSendung, " &
            "Mandant, " &
            "AuftragNrAlt, " &
            "DruckBetragNetto, " &
            "DruckBetragBrutto, " &
            "DruckBetragMwSt, " &
            "DruckBetragPorto, " &
            "Kundenart, " &
            "Bezahlung, " &
            "OffenBetragDM, " &
            "OffenBetragEuro, " &
            "Trackingnummer, " &
            "Ueberfaellig, " &
            "dblDruckBrutto, " &
            "dblDruckNetto, " &
            "dblDruckOffen, " &
            "dblDruckBruttoEuro, " &
            "dblDruckNettoEuro, " &
            "dblDruckOffenEuro, " &
            "Bemerkung, " &
            "Lieferscheinnummer, " &
            "A1DruckDatum, " &
            "A2DruckDatum, " &
            "SRDruckDatum, " &
            "PDruckDatum, " &
            "PRechnung1, " &
            "PRechnung2, " &
            "A1Rechnung1, " &
            "A1Rechnung2, " &
            "A2Rechnung1, " &
            "A2Rechnung2, " &
            "SRRechnung1, " &
            "SRRechnung2, " &
            "A1RechnungsNummer, " &
            "A2RechnungsNummer, " &
            "SRRechnungsNummer, " &
            "A1RechnungBetrag, " &
            "A2RechnungBetrag, " &
            "SRRechnungBetrag, " &
            "A1RechnungBezahlt, " &
            "A2RechnungBezahlt, " &
            "SRRechnungBezahlt, " &
            "A1RechnungBetragMwSt, " &
            "A2RechnungBetragMwSt, " &
            "SRRechnungBetragMwSt, " &
            "Mahngebühren, " &
            "MahngebührenPlusOffen, " &
            "ZahlscheinWaehrung, " &
            "ZahlscheinBetrag, " &
            "Skonto1, " &
            "Skonto2, " &
            "DruckSelektion, " &
            "DruckMahnung, " &
            "Sammelrechnung, " &
            "ProvisionJN, " &
            "ProvisionFuer, " &
            "ProvisionProzent, " &
            "FIBU, " &
            "AuftragZusatzText, " &
            "SammelrechnungJN, " &
            "ALTATECNummerLieferanschrift, " &
            "SteuerSchluessel, " &
            "Skonto1Betrag, " &
            "Skonto2Betrag, " &
            "Tage1, " &
            "Tage2, " &
            "Skonto1AnzeigenJN, " &
            "Skonto2AnzeigenJN, " &
            "UstIDNr_Kunde, " &
            "Kurs, " &
            "LK_Netto, " &
            "LK_Brutto, " &
            "LK_Porto, " &
            "LK_MwSt, " &
            "SonstigesJN01, " &
            "SonstigesJN02, " &
            "SonstigesJN03, " &
            "SonstigesJN04, " &
            "SonstigesJN05, " &
            "SonstigesJN06, " &
            "SonstigesJN07, " &
            "SonstigesJN08, " &
            "SonstigesJN09, " &
            "SonstigesJN10, " &
            "SonstigesText01, " &
            "SonstigesText02, " &
            "SonstigesText03, " &
            "SonstigesText04, " &
            "SonstigesText05, " &
            "SonstigesText06, " &
            "SonstigesText07, " &
            "SonstigesText08, " &
            "SonstigesText09, " &
            "SonstigesText10, " &
            "SonstigesMemo01, " &
            "SonstigesMemo02, " &
            "SonstigesMemo03, " &
            "SonstigesMemo04, " &
            "SonstigesMemo05, " &
            "SonstigesMemo06, " &
            "SonstigesMemo07, " &
            "SonstigesMemo08, " &
            "SonstigesMemo09, " &
            "SonstigesMemo10, " &
            "Projektnummer, " &
            "BackeinzugJobNr, " &
            "Sprache, " &
            "DruckLogo, " &
            "BankeinzugBetrag, " &
            "BankeinzugDatum, " &
            "BankeinzugText1, " &
            "BankeinzugText2, " &
            "Status, " &
            "WasDrucken, " &
            "DruckenMandant, " &
            "ProvisionProzent1, " &
            "ProvisionFuer1, " &
            "ProvisionProzent2, " &
            "ProvisionFuer2, " &
            "ProvisionProzent3, " &
            "ProvisionFuer3, " &
            "ProvisionProzent4, " &
            "ProvisionFuer4, " &
            "ProvisionProzent5, " &
            "ProvisionFuer5, " &
            "RabattBetrag, " &
            "LK_RabattBetrag, " &
            "MwSt1, " &
            "MwSt2, " &
            "AuftragsNummerAlt, " &
            "strAuftragsNummer, " &
            "LiefRechAbw, " &
            "WEBBestellNr, " &
            "BestellNo, " &
            "AngebotNo, " &
            "IRT, " &
            "BStatus, " &
            "dblEK, " &
            "dblMarsche, " &
            "PortowertEuro2, " &
            "PortowertEuro3, " &
            "PortowertEuro4, " &
            "Zollnummer, " &
            "LiefAdr, " &
            "RechAdr, " &
            "Erzeugnisgruppe, " &
            "IhreNachricht, " &
            "IhrZeichen, " &
            "KommissionsNo, " &
            "RngDuplikat, " &
            "TransportversProzenz, " &
            "LK_Porto1, " &
            "LK_Porto2, " &
            "LK_Porto3, " &
            "LK_Porto4, " &
            "ASPNummer, " &
            "Kommissionskiste, " &
            "AuftragGestoppt, " &
            "dblDurchschnittsGPreis, " &
            "Faellig_Ab, " &
            "dblBetragErhalten, " &
            "Prio, " &
            "sAuftragsnummer, " &
            "TelefaxBuchhaltung, " &
            "LStatus, " &
            "MwSt3, " &
            "Fertigstellungstermin" &
        ") VALUES (" &
            Nummer & ", " &
            Auftragsnummer & ", '" &
            SqlDatum(BestellDatumKunde) & "', '" &
            altatec.Database.MySql.QuoteMySql(Rechnungsnummer) & "', " &
            Mahnstufe & ", '" &
            altatec.Database.MySql.QuoteMySql(Auftragstext1) & "', " &
            ALTATECNummer & ", '" &
            altatec.Database.MySql.QuoteMySql(FB1) & "', '" &
            altatec.Database.MySql.QuoteMySql(ASP) & "', '" &
            altatec.Database.MySql.QuoteMySql(Adresse) & "', '" &
            altatec.Database.MySql.QuoteMySql(Anrede) & "', '" &
            altatec.Database.MySql.QuoteMySql(Telefon) & "', '" &
            altatec.Database.MySql.QuoteMySql(Telefax) & "', '" &
            altatec.Database.MySql.QuoteMySql(TelefaxAnwahlString) & "', '" &
            altatec.Database.MySql.QuoteMySql(OrtUndDatum) & "', '" &
            altatec.Database.MySql.QuoteMySql(DruckAnwender) & "', '" &
            altatec.Database.MySql.QuoteMySql(Zahlungsbedingungen) & "', " &
            SqlZahl(Rabatt1) & ", " &
            Rabatt2 & ", " &
            Rabatt3 & ", " &
            Rabatt4 & ", '" &
            altatec.Database.MySql.QuoteMySql(Kundenbestellnummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(Lieferbedingungen) & "', '" &
            altatec.Database.MySql.QuoteMySql(Lieferart) & "', '" &
            altatec.Database.MySql.QuoteMySql(Lieferwoche) & "', '" &
            SqlDatum(Liefertag) & "', '" &
            altatec.Database.MySql.QuoteMySql(Nettowert) & "', '" &
            altatec.Database.MySql.QuoteMySql(NettowertEuro) & "', '" &
            altatec.Database.MySql.QuoteMySql(Portowert) & "', '" &
            altatec.Database.MySql.QuoteMySql(PortowertEuro) & "', '" &
            altatec.Database.MySql.QuoteMySql(Bruttowert) & "', '" &
            altatec.Database.MySql.QuoteMySql(Eurowert) & "', '" &
            altatec.Database.MySql.QuoteMySql(MwSt) & "', '" &
            altatec.Database.MySql.QuoteMySql(MwStBetragDM) & "', '" &
            altatec.Database.MySql.QuoteMySql(MwStBetragEuro) & "', '" &
            altatec.Database.MySql.QuoteMySql(Bearbeiter) & "', '" &
            SqlDatum(RngDruckDatum) & "', '" &
            SqlDatum(AuftragsbDruckDatum) & "', '" &
            SqlDatum(LieferDruckDatum) & "', '" &
            SqlDatum(Mahnung1DruckDatum) & "', '" &
            SqlDatum(Mahnung2DruckDatum) & "', '" &
            SqlDatum(Mahnung3DruckDatum) & "', '" &
            SqlDatum(Mahnung4DruckDatum) & "', '" &
            SqlDatum(GutschriftDruckDatum) & "', " &
            Abgeschlossen & ", " &
            Geliefert & ", " &
            Berechnet & ", " &
            Bezahlt & ", '" &
            altatec.Database.MySql.QuoteMySql(Geändert_Von) & "', '" &
            SqlDatum(Geändert_Am) & "', '" &
            altatec.Database.MySql.QuoteMySql(Angelegt_Von) & "', '" &
            SqlDatum(Angelegt_Am) & "', '" &
            SqlDatum(Angelegt_Am2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Angebot1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Angebot2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Auftrag1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Auftrag2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Lieferschein1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Lieferschein2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Rechnung1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Rechnung2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Gutschrift1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Gutschrift2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung1_1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung1_2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung2_1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung2_2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung3_1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung3_2) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung4_1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahnung4_2) & "', '" &
            SqlDatum(Bezahlt_Am) & "', '" &
            altatec.Database.MySql.QuoteMySql(BezahltBetragDM) & "', '" &
            altatec.Database.MySql.QuoteMySql(BezahltBetragEuro) & "', '" &
            altatec.Database.MySql.QuoteMySql(BezahltBetragProzent) & "', '" &
            altatec.Database.MySql.QuoteMySql(Waehrung) & "', '" &
            altatec.Database.MySql.QuoteMySql(Kostenstelle) & "', '" &
            altatec.Database.MySql.QuoteMySql(KundeMatchCode) & "', '" &
            altatec.Database.MySql.QuoteMySql(LiefAdresse) & "', '" &
            altatec.Database.MySql.QuoteMySql(LiefAnrede) & "', '" &
            altatec.Database.MySql.QuoteMySql(Vertreter) & "', " &
            Packliste & ", " &
            Gefertigt & ", '" &
            altatec.Database.MySql.QuoteMySql(RechAdresse) & "', '" &
            altatec.Database.MySql.QuoteMySql(RechAnrede) & "', '" &
            altatec.Database.MySql.QuoteMySql(AnzahlPackStuecke) & "', '" &
            altatec.Database.MySql.QuoteMySql(AnzahlPaletten) & "', '" &
            altatec.Database.MySql.QuoteMySql(GewichtDerSendung) & "', " &
            Mandant & ", " &
            AuftragNrAlt & ", '" &
            altatec.Database.MySql.QuoteMySql(DruckBetragNetto) & "', '" &
            altatec.Database.MySql.QuoteMySql(DruckBetragBrutto) & "', '" &
            altatec.Database.MySql.QuoteMySql(DruckBetragMwSt) & "', '" &
            altatec.Database.MySql.QuoteMySql(DruckBetragPorto) & "', " &
            Kundenart & ", '" &
            altatec.Database.MySql.QuoteMySql(Bezahlung) & "', '" &
            altatec.Database.MySql.QuoteMySql(OffenBetragDM) & "', '" &
            altatec.Database.MySql.QuoteMySql(OffenBetragEuro) & "', '" &
            altatec.Database.MySql.QuoteMySql(Trackingnummer) & "', " &
            Ueberfaellig & ", " &
            SqlZahl(dblDruckBrutto) & ", " &
            SqlZahl(dblDruckNetto) & ", " &
            SqlZahl(dblDruckOffen) & ", " &
            SqlZahl(dblDruckBruttoEuro) & ", " &
            SqlZahl(dblDruckNettoEuro) & ", " &
            SqlZahl(dblDruckOffenEuro) & ", '" &
            altatec.Database.MySql.QuoteMySql(Bemerkung) & "', " &
            Lieferscheinnummer & ", '" &
            SqlDatum(A1DruckDatum) & "', '" &
            SqlDatum(A2DruckDatum) & "', '" &
            SqlDatum(SRDruckDatum) & "', '" &
            SqlDatum(PDruckDatum) & "', '" &
            altatec.Database.MySql.QuoteMySql(PRechnung1) & "', '" &
            altatec.Database.MySql.QuoteMySql(PRechnung2) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1Rechnung1) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1Rechnung2) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2Rechnung1) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2Rechnung2) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnung1) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnung2) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1RechnungsNummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2RechnungsNummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnungsNummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1RechnungBetrag) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2RechnungBetrag) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnungBetrag) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1RechnungBezahlt) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2RechnungBezahlt) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnungBezahlt) & "', '" &
            altatec.Database.MySql.QuoteMySql(A1RechnungBetragMwSt) & "', '" &
            altatec.Database.MySql.QuoteMySql(A2RechnungBetragMwSt) & "', '" &
            altatec.Database.MySql.QuoteMySql(SRRechnungBetragMwSt) & "', '" &
            altatec.Database.MySql.QuoteMySql(Mahngebühren) & "', '" &
            altatec.Database.MySql.QuoteMySql(MahngebührenPlusOffen) & "', '" &
            altatec.Database.MySql.QuoteMySql(ZahlscheinWaehrung) & "', '" &
            altatec.Database.MySql.QuoteMySql(ZahlscheinBetrag) & "', '" &
            altatec.Database.MySql.QuoteMySql(Skonto1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Skonto2) & "', " &
            DruckSelektion & ", " &
            DruckMahnung & ", " &
            Sammelrechnung & ", " &
            ProvisionJN & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer) & "', " &
            SqlZahl(ProvisionProzent) & ", " &
            FIBU & ", '" &
            altatec.Database.MySql.QuoteMySql(AuftragZusatzText) & "', " &
            SammelrechnungJN & ", " &
            ALTATECNummerLieferanschrift & ", " &
            SteuerSchluessel & ", " &
            SqlZahl(Skonto1Betrag) & ", " &
            SqlZahl(Skonto2Betrag) & ", '" &
            altatec.Database.MySql.QuoteMySql(Tage1) & "', '" &
            altatec.Database.MySql.QuoteMySql(Tage2) & "', " &
            Skonto1AnzeigenJN & ", " &
            Skonto2AnzeigenJN & ", '" &
            altatec.Database.MySql.QuoteMySql(UstIDNr_Kunde) & "', " &
            SqlZahl(Kurs) & ", " &
            SqlZahl(LK_Netto) & ", " &
            SqlZahl(LK_Brutto) & ", " &
            SqlZahl(LK_Porto) & ", " &
            SqlZahl(LK_MwSt) & ", " &
            SonstigesJN01 & ", " &
            SonstigesJN02 & ", " &
            SonstigesJN03 & ", " &
            SonstigesJN04 & ", " &
            SonstigesJN05 & ", " &
            SonstigesJN06 & ", " &
            SonstigesJN07 & ", " &
            SonstigesJN08 & ", " &
            SonstigesJN09 & ", " &
            SonstigesJN10 & ", '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText01) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText02) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText03) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText04) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText05) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText06) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText07) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText08) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText09) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesText10) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo01) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo02) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo03) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo04) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo05) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo06) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo07) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo08) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo09) & "', '" &
            altatec.Database.MySql.QuoteMySql(SonstigesMemo10) & "', '" &
            altatec.Database.MySql.QuoteMySql(Projektnummer) & "', " &
            BackeinzugJobNr & ", '" &
            altatec.Database.MySql.QuoteMySql(Sprache) & "', " &
            DruckLogo & ", " &
            SqlZahl(BankeinzugBetrag) & ", '" &
            SqlDatum(BankeinzugDatum) & "', '" &
            altatec.Database.MySql.QuoteMySql(BankeinzugText1) & "', '" &
            altatec.Database.MySql.QuoteMySql(BankeinzugText2) & "', " &
            Status & ", " &
            WasDrucken & ", " &
            DruckenMandant & ", " &
            SqlZahl(ProvisionProzent1) & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer1) & "', " &
            SqlZahl(ProvisionProzent2) & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer2) & "', " &
            SqlZahl(ProvisionProzent3) & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer3) & "', " &
            SqlZahl(ProvisionProzent4) & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer4) & "', " &
            SqlZahl(ProvisionProzent5) & ", '" &
            altatec.Database.MySql.QuoteMySql(ProvisionFuer5) & "', '" &
            altatec.Database.MySql.QuoteMySql(RabattBetrag) & "', " &
            SqlZahl(LK_RabattBetrag) & ", " &
            SqlZahl(MwSt1) & ", " &
            SqlZahl(MwSt2) & ", " &
            AuftragsNummerAlt & ", '" &
            altatec.Database.MySql.QuoteMySql(strAuftragsNummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(LiefRechAbw) & "', '" &
            altatec.Database.MySql.QuoteMySql(WEBBestellNr) & "', " &
            BestellNo & ", " &
            AngebotNo & ", '" &
            altatec.Database.MySql.QuoteMySql(IRT) & "', " &
            SqlZahl(BStatus) & ", " &
            SqlZahl(dblEK) & ", " &
            SqlZahl(dblMarsche) & ", '" &
            altatec.Database.MySql.QuoteMySql(PortowertEuro2) & "', '" &
            altatec.Database.MySql.QuoteMySql(PortowertEuro3) & "', '" &
            altatec.Database.MySql.QuoteMySql(PortowertEuro4) & "', '" &
            altatec.Database.MySql.QuoteMySql(Zollnummer) & "', " &
            LiefAdr & ", " &
            RechAdr & ", '" &
            altatec.Database.MySql.QuoteMySql(Erzeugnisgruppe) & "', '" &
            altatec.Database.MySql.QuoteMySql(IhreNachricht) & "', '" &
            altatec.Database.MySql.QuoteMySql(IhrZeichen) & "', '" &
            altatec.Database.MySql.QuoteMySql(KommissionsNo) & "', '" &
            altatec.Database.MySql.QuoteMySql(RngDuplikat) & "', " &
            SqlZahl(TransportversProzenz) & ", " &
            SqlZahl(LK_Porto1) & ", " &
            SqlZahl(LK_Porto2) & ", " &
            SqlZahl(LK_Porto3) & ", " &
            SqlZahl(LK_Porto4) & ", " &
            ASPNummer & ", '" &
            altatec.Database.MySql.QuoteMySql(Kommissionskiste) & "', " &
            AuftragGestoppt & ", " &
            SqlZahl(dblDurchschnittsGPreis) & ", '" &
            SqlDatum(Faellig_Ab) & "', " &
            SqlZahl(dblBetragErhalten) & ", '" &
            altatec.Database.MySql.QuoteMySql(Prio) & "', '" &
            altatec.Database.MySql.QuoteMySql(sAuftragsnummer) & "', '" &
            altatec.Database.MySql.QuoteMySql(TelefaxBuchhaltung) & "', " &
            SqlZahl(LStatus) & ", " &
            SqlZahl(MwSt3) & ", '" &
            SqlDatum(Fertigstellungstermin) &
        "');"

        Else

            strCommand = "UPDATE auftrag0 SET " &
            "Nummer = " & Nummer & ", " &
            "Auftragsnummer = " & Auftragsnummer & ", " &
            "BestellDatumKunde = '" & SqlDatum(BestellDatumKunde) & "', " &
            "Rechnungsnummer = '" & altatec.Database.MySql.QuoteMySql(Rechnungsnummer) & "', " &
            "Mahnstufe = " & Mahnstufe & ", " &
            "Auftragstext1 = '" & altatec.Database.MySql.QuoteMySql(Auftragstext1) & "', " &
            "ALTATECNummer = " & ALTATECNummer & ", " &
            "FB1 = '" & altatec.Database.MySql.QuoteMySql(FB1) & "', " &
            "ASP = '" & altatec.Database.MySql.QuoteMySql(ASP) & "', " &
            "Adresse = '" & altatec.Database.MySql.QuoteMySql(Adresse) & "', " &
            "Anrede = '" & altatec.Database.MySql.QuoteMySql(Anrede) & "', " &
            "Telefon = '" & altatec.Database.MySql.QuoteMySql(Telefon) & "', " &
            "Telefax = '" & altatec.Database.MySql.QuoteMySql(Telefax) & "', " &
            "TelefaxAnwahlString = '" & altatec.Database.MySql.QuoteMySql(TelefaxAnwahlString) & "', " &
            "OrtUndDatum = '" & altatec.Database.MySql.QuoteMySql(OrtUndDatum) & "', " &
            "DruckAnwender = '" & altatec.Database.MySql.QuoteMySql(DruckAnwender) & "', " &
            "Zahlungsbedingungen = '" & altatec.Database.MySql.QuoteMySql(Zahlungsbedingungen) & "', " &
            "Rabatt1 = " & SqlZahl(Rabatt1) & ", " &
            "Rabatt2 = " & Rabatt2 & ", " &
            "Rabatt3 = " & Rabatt3 & ", " &
            "Rabatt4 = " & Rabatt4 & ", " &
            "Kundenbestellnummer = '" & altatec.Database.MySql.QuoteMySql(Kundenbestellnummer) & "', " &
            "Lieferbedingungen = '" & altatec.Database.MySql.QuoteMySql(Lieferbedingungen) & "', " &
            "Lieferart = '" & altatec.Database.MySql.QuoteMySql(Lieferart) & "', " &
            "Lieferwoche = '" & altatec.Database.MySql.QuoteMySql(Lieferwoche) & "', " &
            "Liefertag = '" & SqlDatum(Liefertag) & "', " &
            "Nettowert = '" & altatec.Database.MySql.QuoteMySql(Nettowert) & "', " &
            "NettowertEuro = '" & altatec.Database.MySql.QuoteMySql(NettowertEuro) & "', " &
            "Portowert = '" & altatec.Database.MySql.QuoteMySql(Portowert) & "', " &
            "PortowertEuro = '" & altatec.Database.MySql.QuoteMySql(PortowertEuro) & "', " &
            "Bruttowert = '" & altatec.Database.MySql.QuoteMySql(Bruttowert) & "', " &
            "Eurowert = '" & altatec.Database.MySql.QuoteMySql(Eurowert) & "', " &
            "MwSt = '" & altatec.Database.MySql.QuoteMySql(MwSt) & "', " &
            "MwStBetragDM = '" & altatec.Database.MySql.QuoteMySql(MwStBetragDM) & "', " &
            "MwStBetragEuro = '" & altatec.Database.MySql.QuoteMySql(MwStBetragEuro) & "', " &
            "Bearbeiter = '" & altatec.Database.MySql.QuoteMySql(Bearbeiter) & "', " &
            "RngDruckDatum = '" & SqlDatum(RngDruckDatum) & "', " &
            "AuftragsbDruckDatum = '" & SqlDatum(AuftragsbDruckDatum) & "', " &
            "LieferDruckDatum = '" & SqlDatum(LieferDruckDatum) & "', " &
            "Mahnung1DruckDatum = '" & SqlDatum(Mahnung1DruckDatum) & "', " &
            "Mahnung2DruckDatum = '" & SqlDatum(Mahnung2DruckDatum) & "', " &
            "Mahnung3DruckDatum = '" & SqlDatum(Mahnung3DruckDatum) & "', " &
            "Mahnung4DruckDatum = '" & SqlDatum(Mahnung4DruckDatum) & "', " &
            "GutschriftDruckDatum = '" & SqlDatum(GutschriftDruckDatum) & "', " &
            "Abgeschlossen = " & Abgeschlossen & ", " &
            "Geliefert = " & Geliefert & ", " &
            "Berechnet = " & Berechnet & ", " &
            "Bezahlt = " & Bezahlt & ", " &
            "Geändert_Von = '" & altatec.Database.MySql.QuoteMySql(Geändert_Von) & "', " &
            "Geändert_Am = '" & SqlDatum(Geändert_Am) & "', " &
            "Angelegt_Von = '" & altatec.Database.MySql.QuoteMySql(Angelegt_Von) & "', " &
            "Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " &
            "Angelegt_Am2 = '" & SqlDatum(Angelegt_Am2) & "', " &
            "Angebot1 = '" & altatec.Database.MySql.QuoteMySql(Angebot1) & "', " &
            "Angebot2 = '" & altatec.Database.MySql.QuoteMySql(Angebot2) & "', " &
            "Auftrag1 = '" & altatec.Database.MySql.QuoteMySql(Auftrag1) & "', " &
            "Auftrag2 = '" & altatec.Database.MySql.QuoteMySql(Auftrag2) & "', " &
            "Lieferschein1 = '" & altatec.Database.MySql.QuoteMySql(Lieferschein1) & "', " &
            "Lieferschein2 = '" & altatec.Database.MySql.QuoteMySql(Lieferschein2) & "', " &
            "Rechnung1 = '" & altatec.Database.MySql.QuoteMySql(Rechnung1) & "', " &
            "Rechnung2 = '" & altatec.Database.MySql.QuoteMySql(Rechnung2) & "', " &
            "Gutschrift1 = '" & altatec.Database.MySql.QuoteMySql(Gutschrift1) & "', " &
            "Gutschrift2 = '" & altatec.Database.MySql.QuoteMySql(Gutschrift2) & "', " &
            "Mahnung1_1 = '" & altatec.Database.MySql.QuoteMySql(Mahnung1_1) & "', " &
            "Mahnung1_2 = '" & altatec.Database.MySql.QuoteMySql(Mahnung1_2) & "', " &
            "Mahnung2_1 = '" & altatec.Database.MySql.QuoteMySql(Mahnung2_1) & "', " &
            "Mahnung2_2 = '" & altatec.Database.MySql.QuoteMySql(Mahnung2_2) & "', " &
            "Mahnung3_1 = '" & altatec.Database.MySql.QuoteMySql(Mahnung3_1) & "', " &
            "Mahnung3_2 = '" & altatec.Database.MySql.QuoteMySql(Mahnung3_2) & "', " &
            "Mahnung4_1 = '" & altatec.Database.MySql.QuoteMySql(Mahnung4_1) & "', " &
            "Mahnung4_2 = '" & altatec.Database.MySql.QuoteMySql(Mahnung4_2) & "', " &
            "Bezahlt_Am = '" & SqlDatum(Bezahlt_Am) & "', " &
            "BezahltBetragDM = '" & altatec.Database.MySql.QuoteMySql(BezahltBetragDM) & "', " &
            "BezahltBetragEuro = '" & altatec.Database.MySql.QuoteMySql(BezahltBetragEuro) & "', " &
            "BezahltBetragProzent = '" & altatec.Database.MySql.QuoteMySql(BezahltBetragProzent) & "', " &
            "Waehrung = '" & altatec.Database.MySql.QuoteMySql(Waehrung) & "', " &
            "Kostenstelle = '" & altatec.Database.MySql.QuoteMySql(Kostenstelle) & "', " &
            "KundeMatchCode = '" & altatec.Database.MySql.QuoteMySql(KundeMatchCode) & "', " &
            "LiefAdresse = '" & altatec.Database.MySql.QuoteMySql(LiefAdresse) & "', " &
            "LiefAnrede = '" & altatec.Database.MySql.QuoteMySql(LiefAnrede) & "', " &
            "Vertreter = '" & altatec.Database.MySql.QuoteMySql(Vertreter) & "', " &
            "Packliste = " & Packliste & ", " &
            "Gefertigt = " & Gefertigt & ", " &
            "RechAdresse = '" & altatec.Database.MySql.QuoteMySql(RechAdresse) & "', " &
            "RechAnrede = '" & altatec.Database.MySql.QuoteMySql(RechAnrede) & "', " &
            "AnzahlPackStuecke = '" & altatec.Database.MySql.QuoteMySql(AnzahlPackStuecke) & "', " &
            "AnzahlPaletten = '" & altatec.Database.MySql.QuoteMySql(AnzahlPaletten) & "', " &
            "GewichtDerSendung = '" & altatec.Database.MySql.QuoteMySql(GewichtDerSendung) & "', " &
            "Mandant = " & Mandant & ", " &
            "AuftragNrAlt = " & AuftragNrAlt & ", " &
            "DruckBetragNetto = '" & altatec.Database.MySql.QuoteMySql(DruckBetragNetto) & "', " &
            "DruckBetragBrutto = '" & altatec.Database.MySql.QuoteMySql(DruckBetragBrutto) & "', " &
            "DruckBetragMwSt = '" & altatec.Database.MySql.QuoteMySql(DruckBetragMwSt) & "', " &
            "DruckBetragPorto = '" & altatec.Database.MySql.QuoteMySql(DruckBetragPorto) & "', " &
            "Kundenart = " & Kundenart & ", " &
            "Bezahlung = '" & altatec.Database.MySql.QuoteMySql(Bezahlung) & "', " &
            "OffenBetragDM = '" & altatec.Database.MySql.QuoteMySql(OffenBetragDM) & "', " &
            "OffenBetragEuro = '" & altatec.Database.MySql.QuoteMySql(OffenBetragEuro) & "', " &
            "Trackingnummer = '" & altatec.Database.MySql.QuoteMySql(Trackingnummer) & "', " &
            "Ueberfaellig = " & Ueberfaellig & ", " &
            "dblDruckBrutto = " & SqlZahl(dblDruckBrutto) & ", " &
            "dblDruckNetto = " & SqlZahl(dblDruckNetto) & ", " &
            "dblDruckOffen = " & SqlZahl(dblDruckOffen) & ", " &
            "dblDruckBruttoEuro = " & SqlZahl(dblDruckBruttoEuro) & ", " &
            "dblDruckNettoEuro = " & SqlZahl(dblDruckNettoEuro) & ", " &
            "dblDruckOffenEuro = " & SqlZahl(dblDruckOffenEuro) & ", " &
            "Bemerkung = '" & altatec.Database.MySql.QuoteMySql(Bemerkung) & "', " &
            "Lieferscheinnummer = " & Lieferscheinnummer & ", " &
            "A1DruckDatum = '" & SqlDatum(A1DruckDatum) & "', " &
            "A2DruckDatum = '" & SqlDatum(A2DruckDatum) & "', " &
            "SRDruckDatum = '" & SqlDatum(SRDruckDatum) & "', " &
            "PDruckDatum = '" & SqlDatum(PDruckDatum) & "', " &
            "PRechnung1 = '" & altatec.Database.MySql.QuoteMySql(PRechnung1) & "', " &
            "PRechnung2 = '" & altatec.Database.MySql.QuoteMySql(PRechnung2) & "', " &
            "A1Rechnung1 = '" & altatec.Database.MySql.QuoteMySql(A1Rechnung1) & "', " &
            "A1Rechnung2 = '" & altatec.Database.MySql.QuoteMySql(A1Rechnung2) & "', " &
            "A2Rechnung1 = '" & altatec.Database.MySql.QuoteMySql(A2Rechnung1) & "', " &
            "A2Rechnung2 = '" & altatec.Database.MySql.QuoteMySql(A2Rechnung2) & "', " &
            "SRRechnung1 = '" & altatec.Database.MySql.QuoteMySql(SRRechnung1) & "', " &
            "SRRechnung2 = '" & altatec.Database.MySql.QuoteMySql(SRRechnung2) & "', " &
            "A1RechnungsNummer = '" & altatec.Database.MySql.QuoteMySql(A1RechnungsNummer) & "', " &
            "A2RechnungsNummer = '" & altatec.Database.MySql.QuoteMySql(A2RechnungsNummer) & "', " &
            "SRRechnungsNummer = '" & altatec.Database.MySql.QuoteMySql(SRRechnungsNummer) & "', " &
            "A1RechnungBetrag = '" & altatec.Database.MySql.QuoteMySql(A1RechnungBetrag) & "', " &
            "A2RechnungBetrag = '" & altatec.Database.MySql.QuoteMySql(A2RechnungBetrag) & "', " &
            "SRRechnungBetrag = '" & altatec.Database.MySql.QuoteMySql(SRRechnungBetrag) & "', " &
            "A1RechnungBezahlt = '" & altatec.Database.MySql.QuoteMySql(A1RechnungBezahlt) & "', " &
            "A2RechnungBezahlt = '" & altatec.Database.MySql.QuoteMySql(A2RechnungBezahlt) & "', " &
            "SRRechnungBezahlt = '" & altatec.Database.MySql.QuoteMySql(SRRechnungBezahlt) & "', " &
            "A1RechnungBetragMwSt = '" & altatec.Database.MySql.QuoteMySql(A1RechnungBetragMwSt) & "', " &
            "A2RechnungBetragMwSt = '" & altatec.Database.MySql.QuoteMySql(A2RechnungBetragMwSt) & "', " &
            "SRRechnungBetragMwSt = '" & altatec.Database.MySql.QuoteMySql(SRRechnungBetragMwSt) & "', " &
            "Mahngebühren = '" & altatec.Database.MySql.QuoteMySql(Mahngebühren) & "', " &
            "MahngebührenPlusOffen = '" & altatec.Database.MySql.QuoteMySql(MahngebührenPlusOffen) & "', " &
            "ZahlscheinWaehrung = '" & altatec.Database.MySql.QuoteMySql(ZahlscheinWaehrung) & "', " &
            "ZahlscheinBetrag = '" & altatec.Database.MySql.QuoteMySql(ZahlscheinBetrag) & "', " &
            "Skonto1 = '" & altatec.Database.MySql.QuoteMySql(Skonto1) & "', " &
            "Skonto2 = '" & altatec.Database.MySql.QuoteMySql(Skonto2) & "', " &
            "DruckSelektion = " & DruckSelektion & ", " &
            "DruckMahnung = " & DruckMahnung & ", " &
            "Sammelrechnung = " & Sammelrechnung & ", " &
            "ProvisionJN = " & ProvisionJN & ", " &
            "ProvisionFuer = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer) & "', " &
            "ProvisionProzent = " & SqlZahl(ProvisionProzent) & ", " &
            "FIBU = " & FIBU & ", " &
            "AuftragZusatzText = '" & altatec.Database.MySql.QuoteMySql(AuftragZusatzText) & "', " &
            "SammelrechnungJN = " & SammelrechnungJN & ", " &
            "ALTATECNummerLieferanschrift = " & ALTATECNummerLieferanschrift & ", " &
            "SteuerSchluessel = " & SteuerSchluessel & ", " &
            "Skonto1Betrag = " & SqlZahl(Skonto1Betrag) & ", " &
            "Skonto2Betrag = " & SqlZahl(Skonto2Betrag) & ", " &
            "Tage1 = '" & altatec.Database.MySql.QuoteMySql(Tage1) & "', " &
            "Tage2 = '" & altatec.Database.MySql.QuoteMySql(Tage2) & "', " &
            "Skonto1AnzeigenJN = " & Skonto1AnzeigenJN & ", " &
            "Skonto2AnzeigenJN = " & Skonto2AnzeigenJN & ", " &
            "UstIDNr_Kunde = '" & altatec.Database.MySql.QuoteMySql(UstIDNr_Kunde) & "', " &
            "Kurs = " & SqlZahl(Kurs) & ", " &
            "LK_Netto = " & SqlZahl(LK_Netto) & ", " &
            "LK_Brutto = " & SqlZahl(LK_Brutto) & ", " &
            "LK_Porto = " & SqlZahl(LK_Porto) & ", " &
            "LK_MwSt = " & SqlZahl(LK_MwSt) & ", " &
            "SonstigesJN01 = " & SonstigesJN01 & ", " &
            "SonstigesJN02 = " & SonstigesJN02 & ", " &
            "SonstigesJN03 = " & SonstigesJN03 & ", " &
            "SonstigesJN04 = " & SonstigesJN04 & ", " &
            "SonstigesJN05 = " & SonstigesJN05 & ", " &
            "SonstigesJN06 = " & SonstigesJN06 & ", " &
            "SonstigesJN07 = " & SonstigesJN07 & ", " &
            "SonstigesJN08 = " & SonstigesJN08 & ", " &
            "SonstigesJN09 = " & SonstigesJN09 & ", " &
            "SonstigesJN10 = " & SonstigesJN10 & ", " &
            "SonstigesText01 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText01) & "', " &
            "SonstigesText02 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText02) & "', " &
            "SonstigesText03 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText03) & "', " &
            "SonstigesText04 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText04) & "', " &
            "SonstigesText05 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText05) & "', " &
            "SonstigesText06 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText06) & "', " &
            "SonstigesText07 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText07) & "', " &
            "SonstigesText08 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText08) & "', " &
            "SonstigesText09 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText09) & "', " &
            "SonstigesText10 = '" & altatec.Database.MySql.QuoteMySql(SonstigesText10) & "', " &
            "SonstigesMemo01 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo01) & "', " &
            "SonstigesMemo02 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo02) & "', " &
            "SonstigesMemo03 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo03) & "', " &
            "SonstigesMemo04 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo04) & "', " &
            "SonstigesMemo05 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo05) & "', " &
            "SonstigesMemo06 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo06) & "', " &
            "SonstigesMemo07 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo07) & "', " &
            "SonstigesMemo08 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo08) & "', " &
            "SonstigesMemo09 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo09) & "', " &
            "SonstigesMemo10 = '" & altatec.Database.MySql.QuoteMySql(SonstigesMemo10) & "', " &
            "Projektnummer = '" & altatec.Database.MySql.QuoteMySql(Projektnummer) & "', " &
            "BackeinzugJobNr = " & BackeinzugJobNr & ", " &
            "Sprache = '" & altatec.Database.MySql.QuoteMySql(Sprache) & "', " &
            "DruckLogo = " & DruckLogo & ", " &
            "BankeinzugBetrag = " & SqlZahl(BankeinzugBetrag) & ", " &
            "BankeinzugDatum = '" & SqlDatum(BankeinzugDatum) & "', " &
            "BankeinzugText1 = '" & altatec.Database.MySql.QuoteMySql(BankeinzugText1) & "', " &
            "BankeinzugText2 = '" & altatec.Database.MySql.QuoteMySql(BankeinzugText2) & "', " &
            "Status = " & Status & ", " &
            "WasDrucken = " & WasDrucken & ", " &
            "DruckenMandant = " & DruckenMandant & ", " &
            "ProvisionProzent1 = " & SqlZahl(ProvisionProzent1) & ", " &
            "ProvisionFuer1 = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer1) & "', " &
            "ProvisionProzent2 = " & SqlZahl(ProvisionProzent2) & ", " &
            "ProvisionFuer2 = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer2) & "', " &
            "ProvisionProzent3 = " & SqlZahl(ProvisionProzent3) & ", " &
            "ProvisionFuer3 = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer3) & "', " &
            "ProvisionProzent4 = " & SqlZahl(ProvisionProzent4) & ", " &
            "ProvisionFuer4 = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer4) & "', " &
            "ProvisionProzent5 = " & SqlZahl(ProvisionProzent5) & ", " &
            "ProvisionFuer5 = '" & altatec.Database.MySql.QuoteMySql(ProvisionFuer5) & "', " &
            "RabattBetrag = '" & altatec.Database.MySql.QuoteMySql(RabattBetrag) & "', " &
            "LK_RabattBetrag = " & SqlZahl(LK_RabattBetrag) & ", " &
            "MwSt1 = " & SqlZahl(MwSt1) & ", " &
            "MwSt2 = " & SqlZahl(MwSt2) & ", " &
            "AuftragsNummerAlt = " & AuftragsNummerAlt & ", " &
            "strAuftragsNummer = '" & altatec.Database.MySql.QuoteMySql(strAuftragsNummer) & "', " &
            "LiefRechAbw = '" & altatec.Database.MySql.QuoteMySql(LiefRechAbw) & "', " &
            "WEBBestellNr = '" & altatec.Database.MySql.QuoteMySql(WEBBestellNr) & "', " &
            "BestellNo = " & BestellNo & ", " &
            "AngebotNo = " & AngebotNo & ", " &
            "IRT = '" & altatec.Database.MySql.QuoteMySql(IRT) & "', " &
            "BStatus = " & SqlZahl(BStatus) & ", " &
            "dblEK = " & SqlZahl(dblEK) & ", " &
            "dblMarsche = " & SqlZahl(dblMarsche) & ", " &
            "PortowertEuro2 = '" & altatec.Database.MySql.QuoteMySql(PortowertEuro2) & "', " &
            "PortowertEuro3 = '" & altatec.Database.MySql.QuoteMySql(PortowertEuro3) & "', " &
            "PortowertEuro4 = '" & altatec.Database.MySql.QuoteMySql(PortowertEuro4) & "', " &
            "Zollnummer = '" & altatec.Database.MySql.QuoteMySql(Zollnummer) & "', " &
            "LiefAdr = " & LiefAdr & ", " &
            "RechAdr = " & RechAdr & ", " &
            "Erzeugnisgruppe = '" & altatec.Database.MySql.QuoteMySql(Erzeugnisgruppe) & "', " &
            "IhreNachricht = '" & altatec.Database.MySql.QuoteMySql(IhreNachricht) & "', " &
            "IhrZeichen = '" & altatec.Database.MySql.QuoteMySql(IhrZeichen) & "', " &
            "KommissionsNo = '" & altatec.Database.MySql.QuoteMySql(KommissionsNo) & "', " &
            "RngDuplikat = '" & altatec.Database.MySql.QuoteMySql(RngDuplikat) & "', " &
            "TransportversProzenz = " & SqlZahl(TransportversProzenz) & ", " &
            "LK_Porto1 = " & SqlZahl(LK_Porto1) & ", " &
            "LK_Porto2 = " & SqlZahl(LK_Porto2) & ", " &
            "LK_Porto3 = " & SqlZahl(LK_Porto3) & ", " &
            "LK_Porto4 = " & SqlZahl(LK_Porto4) & ", " &
            "ASPNummer = " & ASPNummer & ", " &
            "Kommissionskiste = '" & altatec.Database.MySql.QuoteMySql(Kommissionskiste) & "', " &
            "AuftragGestoppt = " & AuftragGestoppt & ", " &
            "dblDurchschnittsGPreis = " & SqlZahl(dblDurchschnittsGPreis) & ", " &
            "Faellig_Ab = '" & SqlDatum(Faellig_Ab) & "', " &
            "dblBetragErhalten = " & SqlZahl(dblBetragErhalten) & ", " &
            "Prio = '" & altatec.Database.MySql.QuoteMySql(Prio) & "', " &
            "sAuftragsnummer = '" & altatec.Database.MySql.QuoteMySql(sAuftragsnummer) & "', " &
            "TelefaxBuchhaltung = '" & altatec.Database.MySql.QuoteMySql(TelefaxBuchhaltung) & "', " &
            "LStatus = " & SqlZahl(LStatus) & ", " &
            "MwSt3 = " & SqlZahl(MwSt3) & ", " &
            "Fertigstellungstermin = '" & SqlDatum(Fertigstellungstermin) & "'" &
        " WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(strCommand, Datenbank)

    End Function

End Class
