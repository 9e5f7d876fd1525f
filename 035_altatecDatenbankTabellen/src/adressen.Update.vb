Partial Public Class adressen
    Inherits altatec.MVVM.EntitieBase

    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        Dim _exists As Boolean =
        altatec.Database.MySql.existsRecord(Tabelle:="adressen",
                                         FelderWert:={{"ALTATECNummer", ALTATECNummer}},
                                         Datenbank:=Datenbank)

        Dim _cmd As String = String.Empty

        If Not _exists And AnlegenWennNeu Then

            If ALTATECNummer = -1 Then
                ALTATECNummer = If(Datenbank, New altatec.Database.Database()).ZählerID("adressen")
            End If

            _cmd = "INSERT INTO adressen(ALTATECNummer, MatchCode, FB1, " &
        "FB2, FB3, Strasse, Land, PLZ, " &
        "Ort, Postfach_PLZ, Postfach, Postfach_verwenden, " &
        "Bundesland, Bemerkung, Telefon, Telefax, " &
        "EMail, Internet, Adressgruppe, Brachne, " &
        "Firmengroesse, Vertreter, Geändert_von, Geändert_am, " &
        "Angelegt_von, Angelegt_am, Serienbrief, Zahlungsbedingungen, " &
        "Rabatt1, Rabatt2, Rabatt3, Rabatt4, " &
        "Wahrenumsatzvj, Wahrenumsatzlj, Wahrenumsatzgesamt, WahrenumsatzVJEuro, " &
        "WahrenumsatzLJEuro, WahrenumsatzGesamtEuro, ABCKunde, Zahlungsgewohnheiten, " &
        "DMOffen, EuroOffen, Kredit, KreditEuro, " &
        "Mahndurchschnitt, Waehrung, ABC, StammRufNummer, " &
        "Attraktivitätsfaktor, SAP, Kontakt, BasisNr, " &
        "LetzteAktion_Von, LetzteAktion_AM, USTID, Lieferbedingungen, " &
        "Lieferart, Kundenart, Bank, BLZ, " &
        "KontoNummer, TEMP, TelefonBem, Telefon2, " &
        "Telefon2Bem, Telefon3, Telefon3Bem, Sonstiges1, " &
        "Sonstiges2, Sonstiges3, USTIDBezeichnung, EigeneKundenNr, " &
        "LieferantenPortoEuro, LieferantenPortoDM, LieferantenPortoFreiEuro, LieferantenPortoFreiDM, " &
        "Lieferantenrabatt, MwSt, Privat, AuftragsMemo, " &
        "Kundennummer, Lieferantennummer, FIBUKontonummer, Zahlungsziel, " &
        "SkontoProzent, SkontoZiel, KHKKZ, ZahlWahrenumsatzVJ, " &
        "ZahlWahrenumsatzLJ, ZahlWahrenumsatzGesamt, ZahlOffen, AuftragZusatzText, " &
        "SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, " &
        "SonstigesJN05, SonstigesJN06, SonstigesJN07, SonstigesJN08, " &
        "SonstigesJN09, SonstigesJN10, SonstigesText01, SonstigesText02, " &
        "SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, " &
        "SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, " &
        "SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, " &
        "SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, " &
        "SonstigesMemo09, SonstigesMemo10, BesuchenAlleXTage, LetzterBesuch, " &
        "LetzterBesuchVon, NaechsterBesuch, TourGebiet, Ue48, " &
        "Ue49, Ue50, Fuzzy, KopienAB, " &
        "KopienLI, KopienRG, KopienGS, CCStatus, " &
        "CCSort, CCNummer, CCTermin, CCUser, " &
        "AnredeA, Preisgruppe, SteuerSchluessel, customers_id, " &
        "customers_email, Home, Zollnummer, Strasse2, " &
        "Ortszeit, Steuernummer, RabattGruppe, SonstigesDate01, " &
        "SonstigesDate02, SonstigesDouble02, SonstigesDouble01, SonstigesDate03, " &
        "SonstigesDate04, TransportversProzenz, SammelRechnungJN, IBAN, " &
        "BIC, KreditCardTyp, KreditCardNr, KreditCardCVC, " &
        "KreditCardMonat, KreditCardJahr, TempJN, WEBLogin, " &
        "WEBKennwort, Adressart, SammelRngTage, EOL, " &
        "UnterAdressgruppe, Chance, SBJN, ZahlWahrenumsatzVVJ, " &
        "ZahlWahrenumsatzVVVJ, LLieferbedingungen, LLieferart, LZahlungsbedingungen, " &
        "Kundenstatus, KreditwuerdigJN, dblLiefSkontoTage, " &
        "dblLiefSkontoProzent, dblLiefNettoTage, dblLiefGUmsatz, dblEKZoll, " &
        "dblEKNebenkosten, TelefaxBuchhaltung, Soll, GeplanteSteigerung, " &
        "IstSollPrognose, Oeffentlich, SBASPName, SBMethode, " &
        "SBVorlage, SBASPNummer, SBWNJN, NichtKreditwürdigJN, " &
        "SStufe, RngViaEmailJN, RngEmailAdresse, SonstigesDatum01, " &
        "SonstigesDatum02, SonstigesDatum03, SonstigesDatum04, SonstigesDatum05, " &
        "Niederlassung, SonstigesDBL01, SonstigesDBL02, SonstigesDBL03, " &
        "SonstigesDBL04, altatecKundeJN, altatecKundeJNaktiv, emiswebKundeJN, " &
        "LizenzenCRM, LizenzenERP, LizenzenMT, LizenzenWEB, " &
        "LizenzenShop, LizenzenOulSync, LizenzenZeiterfassung, WVJN, " &
        "WVZusatzJN, WVPremiumJN, WVGekuendigtJN, ReferenzJN, " &
        "VPartnerJN, altatec_UpdateJN, LizenzBem, WVZusatz, " &
        "HasChanged, SonstigesJN11, dblMindestBestellWert, dblMindestverkaufsWert, " &
        "SonstigesText11, UPSKdNr, UPSQVNEmail, LetzteGN, " &
        "SonstigesText12) " &
        "VALUES (" & ALTATECNummer _
        & ", '" & SqlText(MatchCode) _
        & "', '" & SqlText(FB1) _
        & "', '" & SqlText(FB2) _
        & "', '" & SqlText(FB3) _
        & "', '" & SqlText(Strasse) _
        & "', '" & SqlText(Land) _
        & "', '" & SqlText(PLZ) _
        & "', '" & SqlText(Ort) _
        & "', '" & SqlText(Postfach_PLZ) _
        & "', '" & SqlText(Postfach) _
        & "', " & Postfach_verwenden _
        & ", '" & SqlText(Bundesland) _
        & "', '" & SqlText(Bemerkung) _
        & "', '" & SqlText(Telefon) _
        & "', '" & SqlText(Telefax) _
        & "', '" & SqlText(EMail) _
        & "', '" & SqlText(Internet) _
        & "', '" & SqlText(Adressgruppe) _
        & "', '" & SqlText(Brachne) _
        & "', '" & SqlText(Firmengroesse) _
        & "', '" & SqlText(Vertreter) _
        & "', '" & SqlText(Geändert_von) _
        & "', '" & SqlDatum(Geändert_am) _
        & "', '" & SqlText(Angelegt_von) _
        & "', '" & SqlDatum(Angelegt_am) _
        & "', " & Serienbrief _
        & ", '" & SqlText(Zahlungsbedingungen) _
        & "', " & SqlZahl(Rabatt1) _
        & ", " & Rabatt2 _
        & ", " & Rabatt3 _
        & ", " & Rabatt4 _
        & ", '" & SqlText(Wahrenumsatzvj) _
        & "', '" & SqlText(Wahrenumsatzlj) _
        & "', '" & SqlText(Wahrenumsatzgesamt) _
        & "', '" & SqlText(WahrenumsatzVJEuro) _
        & "', '" & SqlText(WahrenumsatzLJEuro) _
        & "', '" & SqlText(WahrenumsatzGesamtEuro) _
        & "', '" & SqlText(ABCKunde) _
        & "', " & Zahlungsgewohnheiten _
        & ", '" & SqlText(DMOffen) _
        & "', '" & SqlText(EuroOffen) _
        & "', '" & SqlText(Kredit) _
        & "', '" & SqlText(KreditEuro) _
        & "', '" & SqlText(Mahndurchschnitt) _
        & "', '" & SqlText(Waehrung) _
        & "', '" & SqlText(ABC) _
        & "', '" & SqlText(StammRufNummer) _
        & "', '" & SqlText(Attraktivitätsfaktor) _
        & "', '" & SqlText(SAP) _
        & "', '" & SqlText(Kontakt) _
        & "', '" & SqlText(BasisNr) _
        & "', '" & SqlText(LetzteAktion_Von) _
        & "', '" & SqlDatum(LetzteAktion_AM) _
        & "', '" & SqlText(USTID) _
        & "', '" & SqlText(Lieferbedingungen) _
        & "', '" & SqlText(Lieferart) _
        & "', " & Kundenart _
        & ", '" & SqlText(Bank) _
        & "', '" & SqlText(BLZ) _
        & "', '" & SqlText(KontoNummer) _
        & "', " & TEMP _
        & ", '" & SqlText(TelefonBem) _
        & "', '" & SqlText(Telefon2) _
        & "', '" & SqlText(Telefon2Bem) _
        & "', '" & SqlText(Telefon3) _
        & "', '" & SqlText(Telefon3Bem) _
        & "', '" & SqlText(Sonstiges1) _
        & "', '" & SqlText(Sonstiges2) _
        & "', '" & SqlText(Sonstiges3) _
        & "', '" & SqlText(USTIDBezeichnung) _
        & "', '" & SqlText(EigeneKundenNr) _
        & "', '" & SqlText(LieferantenPortoEuro) _
        & "', '" & SqlText(LieferantenPortoDM) _
        & "', '" & SqlText(LieferantenPortoFreiEuro) _
        & "', '" & SqlText(LieferantenPortoFreiDM) _
        & "', '" & SqlText(Lieferantenrabatt) _
        & "', '" & SqlText(MwSt) _
        & "', " & Privat _
        & ", '" & SqlText(AuftragsMemo) _
        & "', " & SqlZahl(Kundennummer) _
        & ", " & SqlZahl(Lieferantennummer) _
        & ", " & FIBUKontonummer _
        & ", " & Zahlungsziel _
        & ", " & SkontoProzent _
        & ", " & SkontoZiel _
        & ", " & KHKKZ _
        & ", " & SqlZahl(ZahlWahrenumsatzVJ) _
        & ", " & SqlZahl(ZahlWahrenumsatzLJ) _
        & ", " & SqlZahl(ZahlWahrenumsatzGesamt) _
        & ", " & SqlZahl(ZahlOffen) _
        & ", '" & SqlText(AuftragZusatzText) _
        & "', " & SonstigesJN01 _
        & ", " & SonstigesJN02 _
        & ", " & SonstigesJN03 _
        & ", " & SonstigesJN04 _
        & ", " & SonstigesJN05 _
        & ", " & SonstigesJN06 _
        & ", " & SonstigesJN07 _
        & ", " & SonstigesJN08 _
        & ", " & SonstigesJN09 _
        & ", " & SonstigesJN10 _
        & ", '" & SqlText(SonstigesText01) _
        & "', '" & SqlText(SonstigesText02) _
        & "', '" & SqlText(SonstigesText03) _
        & "', '" & SqlText(SonstigesText04) _
        & "', '" & SqlText(SonstigesText05) _
        & "', '" & SqlText(SonstigesText06) _
        & "', '" & SqlText(SonstigesText07) _
        & "', '" & SqlText(SonstigesText08) _
        & "', '" & SqlText(SonstigesText09) _
        & "', '" & SqlText(SonstigesText10) _
        & "', '" & SqlText(SonstigesMemo01) _
        & "', '" & SqlText(SonstigesMemo02) _
        & "', '" & SqlText(SonstigesMemo03) _
        & "', '" & SqlText(SonstigesMemo04) _
        & "', '" & SqlText(SonstigesMemo05) _
        & "', '" & SqlText(SonstigesMemo06) _
        & "', '" & SqlText(SonstigesMemo07) _
        & "', '" & SqlText(SonstigesMemo08) _
        & "', '" & SqlText(SonstigesMemo09) _
        & "', '" & SqlText(SonstigesMemo10) _
        & "', " & BesuchenAlleXTage _
        & ", '" & SqlDatum(LetzterBesuch) _
        & "', '" & SqlText(LetzterBesuchVon) _
        & "', '" & SqlDatum(NaechsterBesuch) _
        & "', '" & SqlText(TourGebiet) _
        & "', " & Ue48 _
        & ", " & Ue49 _
        & ", " & Ue50 _
        & ", '" & SqlText(Fuzzy) _
        & "', '" & SqlText(KopienAB) _
        & "', '" & SqlText(KopienLI) _
        & "', '" & SqlText(KopienRG) _
        & "', '" & SqlText(KopienGS) _
        & "', '" & SqlText(CCStatus) _
        & "', " & CCSort _
        & ", " & CCNummer _
        & ", '" & SqlDatum(CCTermin) _
        & "', '" & SqlText(CCUser) _
        & "', '" & SqlText(AnredeA) _
        & "', '" & SqlText(Preisgruppe) _
        & "', '" & SqlText(SteuerSchluessel) _
        & "', " & customers_id _
        & ", '" & SqlText(customers_email) _
        & "', '" & SqlText(Home) _
        & "', '" & SqlText(Zollnummer) _
        & "', '" & SqlText(Strasse2) _
        & "', " & Ortszeit _
        & ", '" & SqlText(Steuernummer) _
        & "', " & RabattGruppe _
        & ", '" & SqlDatum(SonstigesDate01) _
        & "', '" & SqlDatum(SonstigesDate02) _
        & "', " & SqlZahl(SonstigesDouble02) _
        & ", " & SqlZahl(SonstigesDouble01) _
        & ", '" & SqlDatum(SonstigesDate03) _
        & "', '" & SqlDatum(SonstigesDate04) _
        & "', " & SqlZahl(TransportversProzenz) _
        & ", " & SammelRechnungJN _
        & ", '" & SqlText(IBAN) _
        & "', '" & SqlText(BIC) _
        & "', '" & SqlText(KreditCardTyp) _
        & "', '" & SqlText(KreditCardNr) _
        & "', '" & SqlText(KreditCardCVC) _
        & "', '" & SqlText(KreditCardMonat) _
        & "', '" & SqlText(KreditCardJahr) _
        & "', " & TempJN _
        & ", '" & SqlText(WEBLogin) _
        & "', '" & SqlText(WEBKennwort) _
        & "', '" & SqlText(Adressart) _
        & "', '" & SqlText(SammelRngTage) _
        & "', " & EOL _
        & ", '" & SqlText(UnterAdressgruppe) _
        & "', '" & SqlText(Chance) _
        & "', " & SBJN _
        & ", " & SqlZahl(ZahlWahrenumsatzVVJ) _
        & ", " & SqlZahl(ZahlWahrenumsatzVVVJ) _
        & ", '" & SqlText(LLieferbedingungen) _
        & "', '" & SqlText(LLieferart) _
        & "', '" & SqlText(LZahlungsbedingungen) _
        & "', '" & SqlText(Kundenstatus) _
        & "', " & KreditwuerdigJN _
        & ", " & SqlZahl(dblLiefSkontoTage) _
        & ", " & SqlZahl(dblLiefSkontoProzent) _
        & ", " & SqlZahl(dblLiefNettoTage) _
        & ", " & SqlZahl(dblLiefGUmsatz) _
        & ", " & SqlZahl(dblEKZoll) _
        & ", " & SqlZahl(dblEKNebenkosten) _
        & ", '" & SqlText(TelefaxBuchhaltung) _
        & "', '" & SqlText(Soll) _
        & "', '" & SqlText(GeplanteSteigerung) _
        & "', '" & SqlText(IstSollPrognose) _
        & "', " & Oeffentlich _
        & ", '" & SqlText(SBASPName) _
        & "', '" & SqlText(SBMethode) _
        & "', '" & SqlText(SBVorlage) _
        & "', " & SBASPNummer _
        & ", " & SBWNJN _
        & ", " & NichtKreditwürdigJN _
        & ", " & SStufe _
        & ", " & RngViaEmailJN _
        & ", '" & SqlText(RngEmailAdresse) _
        & "', '" & SqlDatum(SonstigesDatum01) _
        & "', '" & SqlDatum(SonstigesDatum02) _
        & "', '" & SqlDatum(SonstigesDatum03) _
        & "', '" & SqlDatum(SonstigesDatum04) _
        & "', '" & SqlDatum(SonstigesDatum05) _
        & "', '" & SqlText(Niederlassung) _
        & "', " & SqlZahl(SonstigesDBL01) _
        & ", " & SqlZahl(SonstigesDBL02) _
        & ", " & SqlZahl(SonstigesDBL03) _
        & ", " & SqlZahl(SonstigesDBL04) _
        & ", " & altatecKundeJN _
        & ", " & altatecKundeJNaktiv _
        & ", " & emiswebKundeJN _
        & ", " & LizenzenCRM _
        & ", " & LizenzenERP _
        & ", " & LizenzenMT _
        & ", " & LizenzenWEB _
        & ", " & LizenzenShop _
        & ", " & LizenzenOulSync _
        & ", " & LizenzenZeiterfassung _
        & ", " & WVJN _
        & ", " & WVZusatzJN _
        & ", " & WVPremiumJN _
        & ", " & WVGekuendigtJN _
        & ", " & ReferenzJN _
        & ", " & VPartnerJN _
        & ", " & altatec_UpdateJN _
        & ", '" & SqlText(LizenzBem) _
        & "', '" & SqlText(WVZusatz) _
        & "', " & HasChanged _
        & ", " & SonstigesJN11 _
        & ", " & SqlZahl(dblMindestBestellWert) _
        & ", " & SqlZahl(dblMindestverkaufsWert) _
        & ", '" & SqlText(SonstigesText11) _
        & "', '" & SqlText(UPSKdNr) _
        & "', '" & SqlText(UPSQVNEmail) _
        & "', '" & SqlDatum(LetzteGN) _
        & "', '" & SqlText(SonstigesText12) _
        & "');"


        Else

            _cmd = "UPDATE adressen SET " &
                    "ALTATECNummer = " & ALTATECNummer _
                    & ", MatchCode = '" & SqlText(MatchCode) _
                    & "', FB1 = '" & SqlText(FB1) _
                    & "', FB2 = '" & SqlText(FB2) _
                    & "', FB3 = '" & SqlText(FB3) _
                    & "', Strasse = '" & SqlText(Strasse) _
                    & "', Land = '" & SqlText(Land) _
                    & "', PLZ = '" & SqlText(PLZ) _
                    & "', Ort = '" & SqlText(Ort) _
                    & "', Postfach_PLZ = '" & SqlText(Postfach_PLZ) _
                    & "', Postfach = '" & SqlText(Postfach) _
                    & "', Postfach_verwenden = " & Postfach_verwenden _
                    & ", Bundesland = '" & SqlText(Bundesland) _
                    & "', Bemerkung = '" & SqlText(Bemerkung) _
                    & "', Telefon = '" & SqlText(Telefon) _
                    & "', Telefax = '" & SqlText(Telefax) _
                    & "', EMail = '" & SqlText(EMail) _
                    & "', Internet = '" & SqlText(Internet) _
                    & "', Adressgruppe = '" & SqlText(Adressgruppe) _
                    & "', Brachne = '" & SqlText(Brachne) _
                    & "', Firmengroesse = '" & SqlText(Firmengroesse) _
                    & "', Vertreter = '" & SqlText(Vertreter) _
                    & "', Geändert_von = '" & SqlText(Geändert_von) _
                    & "', Geändert_am = '" & SqlDatum(Geändert_am) _
                    & "', Angelegt_von = '" & SqlText(Angelegt_von) _
                    & "', Angelegt_am = '" & SqlDatum(Angelegt_am) _
                    & "', Serienbrief = " & Serienbrief _
                    & ", Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) _
                    & "', Rabatt1 = " & SqlZahl(Rabatt1) _
                    & ", Rabatt2 = " & Rabatt2 _
                    & ", Rabatt3 = " & Rabatt3 _
                    & ", Rabatt4 = " & Rabatt4 _
                    & ", Wahrenumsatzvj = '" & SqlText(Wahrenumsatzvj) _
                    & "', Wahrenumsatzlj = '" & SqlText(Wahrenumsatzlj) _
                    & "', Wahrenumsatzgesamt = '" & SqlText(Wahrenumsatzgesamt) _
                    & "', WahrenumsatzVJEuro = '" & SqlText(WahrenumsatzVJEuro) _
                    & "', WahrenumsatzLJEuro = '" & SqlText(WahrenumsatzLJEuro) _
                    & "', WahrenumsatzGesamtEuro = '" & SqlText(WahrenumsatzGesamtEuro) _
                    & "', ABCKunde = '" & SqlText(ABCKunde) _
                    & "', Zahlungsgewohnheiten = " & Zahlungsgewohnheiten _
                    & ", DMOffen = '" & SqlText(DMOffen) _
                    & "', EuroOffen = '" & SqlText(EuroOffen) _
                    & "', Kredit = '" & SqlText(Kredit) _
                    & "', KreditEuro = '" & SqlText(KreditEuro) _
                    & "', Mahndurchschnitt = '" & SqlText(Mahndurchschnitt) _
                    & "', Waehrung = '" & SqlText(Waehrung) _
                    & "', ABC = '" & SqlText(ABC) _
                    & "', StammRufNummer = '" & SqlText(StammRufNummer) _
                    & "', Attraktivitätsfaktor = '" & SqlText(Attraktivitätsfaktor) _
                    & "', SAP = '" & SqlText(SAP) _
                    & "', Kontakt = '" & SqlText(Kontakt) _
                    & "', BasisNr = '" & SqlText(BasisNr) _
                    & "', LetzteAktion_Von = '" & SqlText(LetzteAktion_Von) _
                    & "', LetzteAktion_AM = '" & SqlDatum(LetzteAktion_AM) _
                    & "', USTID = '" & SqlText(USTID) _
                    & "', Lieferbedingungen = '" & SqlText(Lieferbedingungen) _
                    & "', Lieferart = '" & SqlText(Lieferart) _
                    & "', Kundenart = " & Kundenart _
                    & ", Bank = '" & SqlText(Bank) _
                    & "', BLZ = '" & SqlText(BLZ) _
                    & "', KontoNummer = '" & SqlText(KontoNummer) _
                    & "', TEMP = " & TEMP _
                    & ", TelefonBem = '" & SqlText(TelefonBem) _
                    & "', Telefon2 = '" & SqlText(Telefon2) _
                    & "', Telefon2Bem = '" & SqlText(Telefon2Bem) _
                    & "', Telefon3 = '" & SqlText(Telefon3) _
                    & "', Telefon3Bem = '" & SqlText(Telefon3Bem) _
                    & "', Sonstiges1 = '" & SqlText(Sonstiges1) _
                    & "', Sonstiges2 = '" & SqlText(Sonstiges2) _
                    & "', Sonstiges3 = '" & SqlText(Sonstiges3) _
                    & "', USTIDBezeichnung = '" & SqlText(USTIDBezeichnung) _
                    & "', EigeneKundenNr = '" & SqlText(EigeneKundenNr) _
                    & "', LieferantenPortoEuro = '" & SqlText(LieferantenPortoEuro) _
                    & "', LieferantenPortoDM = '" & SqlText(LieferantenPortoDM) _
                    & "', LieferantenPortoFreiEuro = '" & SqlText(LieferantenPortoFreiEuro) _
                    & "', LieferantenPortoFreiDM = '" & SqlText(LieferantenPortoFreiDM) _
                    & "', Lieferantenrabatt = '" & SqlText(Lieferantenrabatt) _
                    & "', MwSt = '" & SqlText(MwSt) _
                    & "', Privat = " & Privat _
                    & ", AuftragsMemo = '" & SqlText(AuftragsMemo) _
                    & "', Kundennummer = " & SqlZahl(Kundennummer) _
                    & ", Lieferantennummer = " & SqlZahl(Lieferantennummer) _
                    & ", FIBUKontonummer = " & FIBUKontonummer _
                    & ", Zahlungsziel = " & Zahlungsziel _
                    & ", SkontoProzent = " & SkontoProzent _
                    & ", SkontoZiel = " & SkontoZiel _
                    & ", KHKKZ = " & KHKKZ _
                    & ", ZahlWahrenumsatzVJ = " & SqlZahl(ZahlWahrenumsatzVJ) _
                    & ", ZahlWahrenumsatzLJ = " & SqlZahl(ZahlWahrenumsatzLJ) _
                    & ", ZahlWahrenumsatzGesamt = " & SqlZahl(ZahlWahrenumsatzGesamt) _
                    & ", ZahlOffen = " & SqlZahl(ZahlOffen) _
                    & ", AuftragZusatzText = '" & SqlText(AuftragZusatzText) _
                    & "', SonstigesJN01 = " & SonstigesJN01 _
                    & ", SonstigesJN02 = " & SonstigesJN02 _
                    & ", SonstigesJN03 = " & SonstigesJN03 _
                    & ", SonstigesJN04 = " & SonstigesJN04 _
                    & ", SonstigesJN05 = " & SonstigesJN05 _
                    & ", SonstigesJN06 = " & SonstigesJN06 _
                    & ", SonstigesJN07 = " & SonstigesJN07 _
                    & ", SonstigesJN08 = " & SonstigesJN08 _
                    & ", SonstigesJN09 = " & SonstigesJN09 _
                    & ", SonstigesJN10 = " & SonstigesJN10 _
                    & ", SonstigesText01 = '" & SqlText(SonstigesText01) _
                    & "', SonstigesText02 = '" & SqlText(SonstigesText02) _
                    & "', SonstigesText03 = '" & SqlText(SonstigesText03) _
                    & "', SonstigesText04 = '" & SqlText(SonstigesText04) _
                    & "', SonstigesText05 = '" & SqlText(SonstigesText05) _
                    & "', SonstigesText06 = '" & SqlText(SonstigesText06) _
                    & "', SonstigesText07 = '" & SqlText(SonstigesText07) _
                    & "', SonstigesText08 = '" & SqlText(SonstigesText08) _
                    & "', SonstigesText09 = '" & SqlText(SonstigesText09) _
                    & "', SonstigesText10 = '" & SqlText(SonstigesText10) _
                    & "', SonstigesMemo01 = '" & SqlText(SonstigesMemo01) _
                    & "', SonstigesMemo02 = '" & SqlText(SonstigesMemo02) _
                    & "', SonstigesMemo03 = '" & SqlText(SonstigesMemo03) _
                    & "', SonstigesMemo04 = '" & SqlText(SonstigesMemo04) _
                    & "', SonstigesMemo05 = '" & SqlText(SonstigesMemo05) _
                    & "', SonstigesMemo06 = '" & SqlText(SonstigesMemo06) _
                    & "', SonstigesMemo07 = '" & SqlText(SonstigesMemo07) _
                    & "', SonstigesMemo08 = '" & SqlText(SonstigesMemo08) _
                    & "', SonstigesMemo09 = '" & SqlText(SonstigesMemo09) _
                    & "', SonstigesMemo10 = '" & SqlText(SonstigesMemo10) _
                    & "', BesuchenAlleXTage = " & BesuchenAlleXTage _
                    & ", LetzterBesuch = '" & SqlDatum(LetzterBesuch) _
                    & "', LetzterBesuchVon = '" & SqlText(LetzterBesuchVon) _
                    & "', NaechsterBesuch = '" & SqlDatum(NaechsterBesuch) _
                    & "', TourGebiet = '" & SqlText(TourGebiet) _
                    & "', Ue48 = " & Ue48 _
                    & ", Ue49 = " & Ue49 _
                    & ", Ue50 = " & Ue50 _
                    & ", Fuzzy = '" & SqlText(Fuzzy) _
                    & "', KopienAB = '" & SqlText(KopienAB) _
                    & "', KopienLI = '" & SqlText(KopienLI) _
                    & "', KopienRG = '" & SqlText(KopienRG) _
                    & "', KopienGS = '" & SqlText(KopienGS) _
                    & "', CCStatus = '" & SqlText(CCStatus) _
                    & "', CCSort = " & CCSort _
                    & ", CCNummer = " & CCNummer _
                    & ", CCTermin = '" & SqlDatum(CCTermin) _
                    & "', CCUser = '" & SqlText(CCUser) _
                    & "', AnredeA = '" & SqlText(AnredeA) _
                    & "', Preisgruppe = '" & SqlText(Preisgruppe) _
                    & "', SteuerSchluessel = '" & SqlText(SteuerSchluessel) _
                    & "', customers_id = " & customers_id _
                    & ", customers_email = '" & SqlText(customers_email) _
                    & "', Home = '" & SqlText(Home) _
                    & "', Zollnummer = '" & SqlText(Zollnummer) _
                    & "', Strasse2 = '" & SqlText(Strasse2) _
                    & "', Ortszeit = " & Ortszeit _
                    & ", Steuernummer = '" & SqlText(Steuernummer) _
                    & "', RabattGruppe = " & RabattGruppe _
                    & ", SonstigesDate01 = '" & SqlDatum(SonstigesDate01) _
                    & "', SonstigesDate02 = '" & SqlDatum(SonstigesDate02) _
                    & "', SonstigesDouble02 = " & SqlZahl(SonstigesDouble02) _
                    & ", SonstigesDouble01 = " & SqlZahl(SonstigesDouble01) _
                    & ", SonstigesDate03 = '" & SqlDatum(SonstigesDate03) _
                    & "', SonstigesDate04 = '" & SqlDatum(SonstigesDate04) _
                    & "', TransportversProzenz = " & SqlZahl(TransportversProzenz) _
                    & ", SammelRechnungJN = " & SammelRechnungJN _
                    & ", IBAN = '" & SqlText(IBAN) _
                    & "', BIC = '" & SqlText(BIC) _
                    & "', KreditCardTyp = '" & SqlText(KreditCardTyp) _
                    & "', KreditCardNr = '" & SqlText(KreditCardNr) _
                    & "', KreditCardCVC = '" & SqlText(KreditCardCVC) _
                    & "', KreditCardMonat = '" & SqlText(KreditCardMonat) _
                    & "', KreditCardJahr = '" & SqlText(KreditCardJahr) _
                    & "', TempJN = " & TempJN _
                    & ", WEBLogin = '" & SqlText(WEBLogin) _
                    & "', WEBKennwort = '" & SqlText(WEBKennwort) _
                    & "', Adressart = '" & SqlText(Adressart) _
                    & "', SammelRngTage = '" & SqlText(SammelRngTage) _
                    & "', EOL = " & EOL _
                    & ", UnterAdressgruppe = '" & SqlText(UnterAdressgruppe) _
                    & "', Chance = '" & SqlText(Chance) _
                    & "', SBJN = " & SBJN _
                    & ", ZahlWahrenumsatzVVJ = " & SqlZahl(ZahlWahrenumsatzVVJ) _
                    & ", ZahlWahrenumsatzVVVJ = " & SqlZahl(ZahlWahrenumsatzVVVJ) _
                    & ", LLieferbedingungen = '" & SqlText(LLieferbedingungen) _
                    & "', LLieferart = '" & SqlText(LLieferart) _
                    & "', LZahlungsbedingungen = '" & SqlText(LZahlungsbedingungen) _
                    & "', Kundenstatus = '" & SqlText(Kundenstatus) _
                    & "', KreditwuerdigJN = " & KreditwuerdigJN _
                    & ", dblLiefSkontoTage = " & SqlZahl(dblLiefSkontoTage) _
                    & ", dblLiefSkontoProzent = " & SqlZahl(dblLiefSkontoProzent) _
                    & ", dblLiefNettoTage = " & SqlZahl(dblLiefNettoTage) _
                    & ", dblLiefGUmsatz = " & SqlZahl(dblLiefGUmsatz) _
                    & ", dblEKZoll = " & SqlZahl(dblEKZoll) _
                    & ", dblEKNebenkosten = " & SqlZahl(dblEKNebenkosten) _
                    & ", TelefaxBuchhaltung = '" & SqlText(TelefaxBuchhaltung) _
                    & "', Soll = '" & SqlText(Soll) _
                    & "', GeplanteSteigerung = '" & SqlText(GeplanteSteigerung) _
                    & "', IstSollPrognose = '" & SqlText(IstSollPrognose) _
                    & "', Oeffentlich = " & Oeffentlich _
                    & ", SBASPName = '" & SqlText(SBASPName) _
                    & "', SBMethode = '" & SqlText(SBMethode) _
                    & "', SBVorlage = '" & SqlText(SBVorlage) _
                    & "', SBASPNummer = " & SBASPNummer _
                    & ", SBWNJN = " & SBWNJN _
                    & ", NichtKreditwürdigJN = " & NichtKreditwürdigJN _
                    & ", SStufe = " & SStufe _
                    & ", RngViaEmailJN = " & RngViaEmailJN _
                    & ", RngEmailAdresse = '" & SqlText(RngEmailAdresse) _
                    & "', SonstigesDatum01 = '" & SqlDatum(SonstigesDatum01) _
                    & "', SonstigesDatum02 = '" & SqlDatum(SonstigesDatum02) _
                    & "', SonstigesDatum03 = '" & SqlDatum(SonstigesDatum03) _
                    & "', SonstigesDatum04 = '" & SqlDatum(SonstigesDatum04) _
                    & "', SonstigesDatum05 = '" & SqlDatum(SonstigesDatum05) _
                    & "', Niederlassung = '" & SqlText(Niederlassung) _
                    & "', SonstigesDBL01 = " & SqlZahl(SonstigesDBL01) _
                    & ", SonstigesDBL02 = " & SqlZahl(SonstigesDBL02) _
                    & ", SonstigesDBL03 = " & SqlZahl(SonstigesDBL03) _
                    & ", SonstigesDBL04 = " & SqlZahl(SonstigesDBL04) _
                    & ", altatecKundeJN = " & altatecKundeJN _
                    & ", altatecKundeJNaktiv = " & altatecKundeJNaktiv _
                    & ", emiswebKundeJN = " & emiswebKundeJN _
                    & ", LizenzenCRM = " & LizenzenCRM _
                    & ", LizenzenERP = " & LizenzenERP _
                    & ", LizenzenMT = " & LizenzenMT _
                    & ", LizenzenWEB = " & LizenzenWEB _
                    & ", LizenzenShop = " & LizenzenShop _
                    & ", LizenzenOulSync = " & LizenzenOulSync _
                    & ", LizenzenZeiterfassung = " & LizenzenZeiterfassung _
                    & ", WVJN = " & WVJN _
                    & ", WVZusatzJN = " & WVZusatzJN _
                    & ", WVPremiumJN = " & WVPremiumJN _
                    & ", WVGekuendigtJN = " & WVGekuendigtJN _
                    & ", ReferenzJN = " & ReferenzJN _
                    & ", VPartnerJN = " & VPartnerJN _
                    & ", altatec_UpdateJN = " & altatec_UpdateJN _
                    & ", LizenzBem = '" & SqlText(LizenzBem) _
                    & "', WVZusatz = '" & SqlText(WVZusatz) _
                    & "', HasChanged = " & HasChanged _
                    & ", SonstigesJN11 = " & SonstigesJN11 _
                    & ", dblMindestBestellWert = " & SqlZahl(dblMindestBestellWert) _
                    & ", dblMindestverkaufsWert = " & SqlZahl(dblMindestverkaufsWert) _
                    & ", SonstigesText11 = '" & SqlText(SonstigesText11) _
                    & "', UPSKdNr = '" & SqlText(UPSKdNr) _
                    & "', UPSQVNEmail = '" & SqlText(UPSQVNEmail) _
                    & "', LetzteGN = '" & SqlDatum(LetzteGN) _
                    & "', SonstigesText12 = '" & SqlText(SonstigesText12) _
                    & "' WHERE ALTATECNummer = " & ALTATECNummer & ";"

        End If

        Return CBool(altatec.Database.MySql.ExecuteNonQuery(_cmd, Datenbank))

    End Function

    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return Nothing
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

End Class
