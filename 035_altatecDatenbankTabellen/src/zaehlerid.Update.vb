' Saves one row of the MySQL table zaehlerid, keyed by column Nummer, by building either an INSERT
' or an UPDATE statement from the object's properties and running it. Update first asks the
' database helper whether a row with the current Nummer already exists. Only when none exists and
' the caller allows creation does it fill a missing key (-1) from the ZählerID counter for this
' table and insert a full row; every other case issues an UPDATE keyed on Nummer. The SQL text is
' built by plain string concatenation, and the Boolean result comes from converting what
' ExecuteNonQuery returns. This partial part of the class, which derives from
' altatec.MVVM.EntitieBase, adds only this write path and changes no state except possibly Nummer.
Imports MySql.Data.MySqlClient
Imports altatec.Database

Partial Public Class zaehlerid : Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Writes the current property values to the database and returns True when the executed
    ''' statement yields a nonzero result. AnlegenWennNeu decides whether a missing row may be
    ''' created; when it is False the method never inserts, even if no row exists. Datenbank goes
    ''' unchanged to the existence check and to the execution helper; only the counter lookup uses a
    ''' substitute when it is Nothing. Side effect: Me.Nummer may be replaced by a newly drawn
    ''' number, so a caller that reads Nummer afterwards sees the key that was actually stored.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Records whether a row with the entity's Nummer was found before anything changed. The
        ' branch below depends only on this flag and AnlegenWennNeu. Because the flag comes from
        ' the Nummer held on entry, a number drawn later in the method is not checked again
        ' against the table.
        Dim VorhandenZaehlerId As Boolean
        ' Looks in column Nummer of table zaehlerid for the current key, using the caller's
        ' Datenbank. For example, with Nummer = 7 and a stored row 7 the result is True and the
        ' method takes the UPDATE path whatever AnlegenWennNeu says. With Nummer = -1 the check
        ' looks for a row keyed -1, since it runs before any new number is drawn.
        VorhandenZaehlerId = altatec.Database.MySql.existsRecord("zaehlerid", "Nummer", Me.Nummer, Datenbank)
        ' Starts empty; each branch of the If below assigns a complete statement, so by the time
        ' ExecuteNonQuery runs, Sql holds either the INSERT text or the UPDATE text.
        Dim Sql As String = String.Empty

        ' INSERT is chosen only when both conditions hold: no row was found and the caller allows
        ' creation. The other three combinations all fall through to the UPDATE. Example: row
        ' missing and AnlegenWennNeu False gives an UPDATE with WHERE Nummer equal to the current
        ' value, which can touch only rows with that key, so no row is created. VB's And evaluates
        ' both operands, but both are plain Booleans already computed, so this has no extra
        ' effect.
        If VorhandenZaehlerId = False And AnlegenWennNeu = True Then
            ' -1 marks an entity that has no key yet and needs one drawn. Any other value,
            ' including 0 or another negative number, is kept as given and becomes the inserted
            ' key. The existence check above has already found no row with that value at the time
            ' of the check.
            If Me.Nummer = -1 Then
                ' Draws the next number for table zaehlerid through the Database's ZählerID method
                ' and stores it in Nummer before the SQL is built, so both the INSERT's first
                ' value and the entity carry the new key. If(Datenbank, New Database()) is the
                ' null-coalescing form: a passed Datenbank is used as is, and only when it is
                ' Nothing is a newly constructed Database asked instead, for this one call.
                ' Example: Nummer = -1, no row found, AnlegenWennNeu True, and ZählerID returns
                ' 42; Nummer becomes 42 and the statement inserts a row keyed 42.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("zaehlerid")
            End If
            ' Column names and values form two parallel lists that must match in order and length,
            ' because the n-th name receives the n-th value. Adding, removing or reordering a
            ' column means changing both lists at the same position, and also the matching SET
            ' pair in the UPDATE below. Nummer leads both lists and belegwasserzeichen ends them,
            ' closed by ");". Values are joined without quotes, so each property must turn into
            ' text that MySQL reads as a literal for its column, such as a plain integer.
            Sql = "INSERT INTO zaehlerid(Nummer, " & _
                         "Adressen, " & _
                         "AdressenRabatt, " & _
                         "AngebotKopf, " & _
                         "AngebotPos, " & _
                         "Ansprechpartner, " & _
                         "Artikel, " & _
                         "ArtikelKalkulation, " & _
                         "ArtikelKategorie, " & _
                         "ArtikelKunde, " & _
                         "ArtikelLagerort, " & _
                         "ArtikelLieferant, " & _
                         "ArtikelStaffelPreise, " & _
                         "ASPGruppenzuordnung, " & _
                         "Auftrag0, " & _
                         "AuftragAdressen, " & _
                         "AuftragLager, " & _
                         "AuftragPos0, " & _
                         "AuftragsText, " & _
                         "Auswahlmenü, " & _
                         "Bestell, " & _
                         "BestellPos, " & _
                         "Besuchsbericht, " & _
                         "Druckerzuordnung, " & _
                         "EigeneKonten, " & _
                         "EMailProgramm, " & _
                         "EMailZuordnung, " & _
                         "FIBU, " & _
                         "FirmaALTATEC, " & _
                         "G_Notizen, " & _
                         "Gruppen, " & _
                         "Haendelzuordnung, " & _
                         "IMPORT, " & _
                         "InfoDB, " & _
                         "InfoDBDatei, " & _
                         "InternetDB, " & _
                         "Kasse, " & _
                         "Kassenbuch, " & _
                         "KasseScheckNummer, " & _
                         "KdnGruppenzuordnung, " & _
                         "KHKKundenAGumsätze, " & _
                         "KHKKundenArtikelumsätze, " & _
                         "KHKKundenumsätze, " & _
                         "KilometerGeld, " & _
                         "KlickTelTemp, " & _
                         "KlickTelTemp2, " & _
                         "Korrespondenz, " & _
                         "Lagerbewegung, " & _
                         "Mandanten, " & _
                         "MSNzuordnung, " & _
                         "PAKopf, " & _
                         "PAPos, " & _
                         "Plz, " & _
                         "Programmzuordnung, " & _
                         "ProjektGruppen, " & _
                         "ProjektZeiterfassung, " & _
                         "S_Gruppen, " & _
                         "S_Logbuch, " & _
                         "S_MSGOUT, " & _
                         "S_User, " & _
                         "S_UserGruppen, " & _
                         "Seriennummern, " & _
                         "SeriennummernHistorie, " & _
                         "SMS, " & _
                         "SMSDienst, " & _
                         "Spesen, " & _
                         "SQL_Selects, " & _
                         "SQL_SelectsArtikel, " & _
                         "StammArtikel, " & _
                         "Telefoneinheiten, " & _
                         "TelefonExport, " & _
                         "TEMP_Etikett, " & _
                         "TEMP_Korr, " & _
                         "TEMPArtikelTOP, " & _
                         "TempKalender, " & _
                         "TEMPKdnDruck, " & _
                         "TerminPlaner, " & _
                         "TerminplanerGruppen, " & _
                         "TKB, " & _
                         "Urlaub, " & _
                         "VertreterPLZ, " & _
                         "WarengruppenRabatte, " & _
                         "WEBAuftrag, " & _
                         "WEBAuftragPOS, " & _
                         "wiedervorlage, " & _
                         "WordAutotexte, " & _
                         "Adressenzaehler, " & _
                         "AuftragsZaehler0, " & _
                         "AuftragsZaehler1, " & _
                         "AuftragsZaehler2, " & _
                         "AuftragsZaehler3, " & _
                         "AuftragsZaehler4, " & _
                         "AuftragsZaehler5, " & _
                         "AuftragsZaehler6, " & _
                         "AuftragsZaehler7, " & _
                         "AuftragsZaehler8, " & _
                         "AuftragsZaehler9, " & _
                         "TempStrukturliste, " & _
                         "TempJahr, " & _
                         "VertreterProvision, " & _
                         "LagerBewertung, " & _
                         "AbgleichLoeschen, " & _
                         "Reklamation, " & _
                         "AnredeASP, " & _
                         "Bankeinzug, " & _
                         "TKAbgleich, " & _
                         "Arbeitsschritt, " & _
                         "ArbeitsschrittArtikel, " & _
                         "TEMPTelefonbuch, " & _
                         "CallCenter, " & _
                         "ArtikelPreisgruppe, " & _
                         "ArtikelSETemp, " & _
                         "TempStueckliste, " & _
                         "EasyLog, " & _
                         "EasyLogDatei, " & _
                         "EasyLogKolli, " & _
                         "TempSHTMLEmail, " & _
                         "Nebenadressen, " & _
                         "TEMPRoute, " & _
                         "DPDPaketnummern, " & _
                         "UPSDatei, " & _
                         "HE, " & _
                         "StaffelpreiseWG, " & _
                         "TEMPProjekt, " & _
                         "DateiAnhang, " & _
                         "Vertraege, " & _
                         "ArtikelSeleced, " & _
                         "EingangsBelegKopf, " & _
                         "EingangsBelegPos, " & _
                         "TempBGRPBestell, " & _
                         "SMTP, " & _
                         "KommissionsNo, " & _
                         "ProjektNummer, " & _
                         "AngebotPosZusatzText, " & _
                         "AuftragPosZusatzText, " & _
                         "ArtikelZusatzText, " & _
                         "Ticket, " & _
                         "TempSBDruck, " & _
                         "ASPBankverbindung, " & _
                         "ManArtHist, " & _
                         "ZahlungsStatistik, " & _
                         "Zeiterfassung, " & _
                         "Belastungsanzeige, " & _
                         "LEK, " & _
                         "Feiertage, " & _
                         "ALTATECMail, " & _
                         "TeileverwaltungKopf, " & _
                         "TeileverwaltungHistorie, " & _
                         "ArtikelInventurStapel, " & _
                         "Urlaubsnr, " & _
                         "KundenWGRabatt, " & _
                         "Rohstoffe, " & _
                         "egis_warenkorb, " & _
                         "wkauftragkopf, " & _
                         "wkauftragpos, " & _
                         "Chargen, " & _
                         "s_variablen, " & _
                         "AdressenAnlagen, " & _
                         "BestellPosZusatzText, " & _
                         "PreisanfrageZusatzText, " & _
                         "Preisanfrage, " & _
                         "PreisanfragePOSArtikel, " & _
                         "PreisanfragePOSLieferant, " & _
                         "rma_kopf, " & _
                         "rma_pos, " & _
                         "adressentkanlagen, " & _
                         "PackListeStruktur, " & _
                         "ChargenHistorie, " & _
                         "projektsteuerungkopf, " & _
                         "projektsteuerungpos, " & _
                         "schulungenkopf, " & _
                         "schulungenpos, " & _
                         "projektsteuerungteilnehmer, " & _
                         "egeko_kopf, " & _
                         "egeko_pos, " & _
                         "montageplanung, " & _
                         "montageberichte, " & _
                         "montageberichte_stunden, " & _
                         "dateianhang_ordner, " & _
                         "montageplanung_mitarbeiter, " & _
                         "serverdrucker, " & _
                         "montageplanung_kapazitaet, " & _
                         "akontopos, " & _
                         "ecommerce_artikel, " & _
                         "ecommerce_warengruppen, " & _
                         "rma_ersatzartikel, " & _
                         "belegwasserzeichen" & _
                         ") VALUES (" & _
                         Nummer & ", " & _
                         Adressen & ", " & _
                         AdressenRabatt & ", " & _
                         AngebotKopf & ", " & _
                         AngebotPos & ", " & _
                         Ansprechpartner & ", " & _
                         Artikel & ", " & _
                         ArtikelKalkulation & ", " & _
                         ArtikelKategorie & ", " & _
                         ArtikelKunde & ", " & _
                         ArtikelLagerort & ", " & _
                         ArtikelLieferant & ", " & _
                         ArtikelStaffelPreise & ", " & _
                         ASPGruppenzuordnung & ", " & _
                         Auftrag0 & ", " & _
                         AuftragAdressen & ", " & _
                         AuftragLager & ", " & _
                         AuftragPos0 & ", " & _
                         AuftragsText & ", " & _
                         Auswahlmenü & ", " & _
                         Bestell & ", " & _
                         BestellPos & ", " & _
                         Besuchsbericht & ", " & _
                         Druckerzuordnung & ", " & _
                         EigeneKonten & ", " & _
                         EMailProgramm & ", " & _
                         EMailZuordnung & ", " & _
                         FIBU & ", " & _
                         FirmaALTATEC & ", " & _
                         G_Notizen & ", " & _
                         Gruppen & ", " & _
                         Haendelzuordnung & ", " & _
                         IMPORT & ", " & _
                         InfoDB & ", " & _
                         InfoDBDatei & ", " & _
                         InternetDB & ", " & _
                         Kasse & ", " & _
                         Kassenbuch & ", " & _
                         KasseScheckNummer & ", " & _
                         KdnGruppenzuordnung & ", " & _
                         KHKKundenAGumsätze & ", " & _
                         KHKKundenArtikelumsätze & ", " & _
                         KHKKundenumsätze & ", " & _
                         KilometerGeld & ", " & _
                         KlickTelTemp & ", " & _
                         KlickTelTemp2 & ", " & _
                         Korrespondenz & ", " & _
                         Lagerbewegung & ", " & _
                         Mandanten & ", " & _
                         MSNzuordnung & ", " & _
                         PAKopf & ", " & _
                         PAPos & ", " & _
                         Plz & ", " & _
                         Programmzuordnung & ", " & _
                         ProjektGruppen & ", " & _
                         ProjektZeiterfassung & ", " & _
                         S_Gruppen & ", " & _
                         S_Logbuch & ", " & _
                         S_MSGOUT & ", " & _
                         S_User & ", " & _
                         S_UserGruppen & ", " & _
                         Seriennummern & ", " & _
                         SeriennummernHistorie & ", " & _
                         SMS & ", " & _
                         SMSDienst & ", " & _
                         Spesen & ", " & _
                         SQL_Selects & ", " & _
                         SQL_SelectsArtikel & ", " & _
                         StammArtikel & ", " & _
                         Telefoneinheiten & ", " & _
                         TelefonExport & ", " & _
                         TEMP_Etikett & ", " & _
                         TEMP_Korr & ", " & _
                         TEMPArtikelTOP & ", " & _
                         TempKalender & ", " & _
                         TEMPKdnDruck & ", " & _
                         TerminPlaner & ", " & _
                         TerminplanerGruppen & ", " & _
                         TKB & ", " & _
                         Urlaub & ", " & _
                         VertreterPLZ & ", " & _
                         WarengruppenRabatte & ", " & _
                         WEBAuftrag & ", " & _
                         WEBAuftragPOS & ", " & _
                         wiedervorlage & ", " & _
                         WordAutotexte & ", " & _
                         Adressenzaehler & ", " & _
                         AuftragsZaehler0 & ", " & _
                         AuftragsZaehler1 & ", " & _
                         AuftragsZaehler2 & ", " & _
                         AuftragsZaehler3 & ", " & _
                         AuftragsZaehler4 & ", " & _
                         AuftragsZaehler5 & ", " & _
                         AuftragsZaehler6 & ", " & _
                         AuftragsZaehler7 & ", " & _
                         AuftragsZaehler8 & ", " & _
                         AuftragsZaehler9 & ", " & _
                         TempStrukturliste & ", " & _
                         TempJahr & ", " & _
                         VertreterProvision & ", " & _
                         LagerBewertung & ", " & _
                         AbgleichLoeschen & ", " & _
                         Reklamation & ", " & _
                         AnredeASP & ", " & _
                         Bankeinzug & ", " & _
                         TKAbgleich & ", " & _
                         Arbeitsschritt & ", " & _
                         ArbeitsschrittArtikel & ", " & _
                         TEMPTelefonbuch & ", " & _
                         CallCenter & ", " & _
                         ArtikelPreisgruppe & ", " & _
                         ArtikelSETemp & ", " & _
                         TempStueckliste & ", " & _
                         EasyLog & ", " & _
                         EasyLogDatei & ", " & _
                         EasyLogKolli & ", " & _
                         TempSHTMLEmail & ", " & _
                         Nebenadressen & ", " & _
                         TEMPRoute & ", " & _
                         DPDPaketnummern & ", " & _
                         UPSDatei & ", " & _
                         HE & ", " & _
                         StaffelpreiseWG & ", " & _
                         TEMPProjekt & ", " & _
                         DateiAnhang & ", " & _
                         Vertraege & ", " & _
                         ArtikelSeleced & ", " & _
                         EingangsBelegKopf & ", " & _
                         EingangsBelegPos & ", " & _
                         TempBGRPBestell & ", " & _
                         SMTP & ", " & _
                         KommissionsNo & ", " & _
                         ProjektNummer & ", " & _
                         AngebotPosZusatzText & ", " & _
                         AuftragPosZusatzText & ", " & _
                         ArtikelZusatzText & ", " & _
                         Ticket & ", " & _
                         TempSBDruck & ", " & _
                         ASPBankverbindung & ", " & _
                         ManArtHist & ", " & _
                         ZahlungsStatistik & ", " & _
                         Zeiterfassung & ", " & _
                         Belastungsanzeige & ", " & _
                         LEK & ", " & _
                         Feiertage & ", " & _
                         ALTATECMail & ", " & _
                         TeileverwaltungKopf & ", " & _
                         TeileverwaltungHistorie & ", " & _
                         ArtikelInventurStapel & ", " & _
                         Urlaubsnr & ", " & _
                         KundenWGRabatt & ", " & _
                         Rohstoffe & ", " & _
                         egis_warenkorb & ", " & _
                         wkauftragkopf & ", " & _
                         wkauftragpos & ", " & _
                         Chargen & ", " & _
                         s_variablen & ", " & _
                         AdressenAnlagen & ", " & _
                         BestellPosZusatzText & ", " & _
                         PreisanfrageZusatzText & ", " & _
                         Preisanfrage & ", " & _
                         PreisanfragePOSArtikel & ", " & _
                         PreisanfragePOSLieferant & ", " & _
                         rma_kopf & ", " & _
                         rma_pos & ", " & _
                         adressentkanlagen & ", " & _
                         PackListeStruktur & ", " & _
                         ChargenHistorie & ", " & _
                         projektsteuerungkopf & ", " & _
                         projektsteuerungpos & ", " & _
                         schulungenkopf & ", " & _
                         schulungenpos & ", " & _
                         projektsteuerungteilnehmer & ", " & _
                         egeko_kopf & ", " & _
                         egeko_pos & ", " & _
                         montageplanung & ", " & _
                         montageberichte & ", " & _
                         montageberichte_stunden & ", " & _
                         dateianhang_ordner & ", " & _
                         montageplanung_mitarbeiter & ", " & _
                         serverdrucker & ", " & _
                         montageplanung_kapazitaet & ", " & _
                         akontopos & ", " & _
                         ecommerce_artikel & ", " & _
                         ecommerce_warengruppen & ", " & _
                         rma_ersatzartikel & ", " & _
                         belegwasserzeichen & ");"
        Else
            ' Rewrites every column of the row whose Nummer equals the current key. Nummer is also
            ' set, but to the same value used in the WHERE clause, so this statement never changes
            ' a row's key. The SET pairs follow the INSERT's column order and must be kept in step
            ' with it when columns change. Values are again unquoted, under the same literal rule
            ' as the INSERT. If no row has the key, for example an uncreated entity still at -1,
            ' the statement changes nothing.
            Sql = "UPDATE zaehlerid SET Nummer = " & Nummer & ", Adressen = " & Adressen & ", AdressenRabatt = " & AdressenRabatt & ", AngebotKopf = " & AngebotKopf & ", AngebotPos = " & AngebotPos & ", Ansprechpartner = " & Ansprechpartner & ", Artikel = " & Artikel & ", ArtikelKalkulation = " & ArtikelKalkulation & ", ArtikelKategorie = " & ArtikelKategorie & ", ArtikelKunde = " & ArtikelKunde & ", ArtikelLagerort = " & ArtikelLagerort & ", ArtikelLieferant = " & ArtikelLieferant & ", ArtikelStaffelPreise = " & ArtikelStaffelPreise & ", ASPGruppenzuordnung = " & ASPGruppenzuordnung & ", Auftrag0 = " & Auftrag0 & ", AuftragAdressen = " & AuftragAdressen & ", AuftragLager = " & AuftragLager & ", AuftragPos0 = " & AuftragPos0 & ", AuftragsText = " & AuftragsText & ", Auswahlmenü = " & Auswahlmenü & ", Bestell = " & Bestell & ", BestellPos = " & BestellPos & ", Besuchsbericht = " & Besuchsbericht & ", Druckerzuordnung = " & Druckerzuordnung & ", EigeneKonten = " & EigeneKonten & ", EMailProgramm = " & EMailProgramm & ", EMailZuordnung = " & EMailZuordnung & ", FIBU = " & FIBU & ", FirmaALTATEC = " & FirmaALTATEC & ", G_Notizen = " & G_Notizen & ", Gruppen = " & Gruppen & ", Haendelzuordnung = " & Haendelzuordnung & ", IMPORT = " & IMPORT & ", InfoDB = " & InfoDB & ", InfoDBDatei = " & InfoDBDatei & ", InternetDB = " & InternetDB & ", Kasse = " & Kasse & ", Kassenbuch = " & Kassenbuch & ", KasseScheckNummer = " & KasseScheckNummer & ", KdnGruppenzuordnung = " & KdnGruppenzuordnung & ", KHKKundenAGumsätze = " & KHKKundenAGumsätze & ", KHKKundenArtikelumsätze = " & KHKKundenArtikelumsätze & ", KHKKundenumsätze = " & KHKKundenumsätze & ", KilometerGeld = " & KilometerGeld & ", KlickTelTemp = " & KlickTelTemp & ", KlickTelTemp2 = " & KlickTelTemp2 & ", Korrespondenz = " & Korrespondenz & ", Lagerbewegung = " & Lagerbewegung & ", Mandanten = " & Mandanten & ", MSNzuordnung = " & MSNzuordnung & ", PAKopf = " & PAKopf & ", PAPos = " & PAPos & ", Plz = " & Plz & ", Programmzuordnung = " & Programmzuordnung & ", ProjektGruppen = " & ProjektGruppen & ", ProjektZeiterfassung = " & ProjektZeiterfassung & ", S_Gruppen = " & S_Gruppen & ", S_Logbuch = " & S_Logbuch & ", S_MSGOUT = " & S_MSGOUT & ", S_User = " & S_User & ", S_UserGruppen = " & S_UserGruppen & ", Seriennummern = " & Seriennummern & ", SeriennummernHistorie = " & SeriennummernHistorie & ", SMS = " & SMS & ", SMSDienst = " & SMSDienst & ", Spesen = " & Spesen & ", SQL_Selects = " & SQL_Selects & ", SQL_SelectsArtikel = " & SQL_SelectsArtikel & ", StammArtikel = " & StammArtikel & ", Telefoneinheiten = " & Telefoneinheiten & ", TelefonExport = " & TelefonExport & ", TEMP_Etikett = " & TEMP_Etikett & ", TEMP_Korr = " & TEMP_Korr & ", TEMPArtikelTOP = " & TEMPArtikelTOP & ", TempKalender = " & TempKalender & ", TEMPKdnDruck = " & TEMPKdnDruck & ", TerminPlaner = " & TerminPlaner & ", TerminplanerGruppen = " & TerminplanerGruppen & ", TKB = " & TKB & ", Urlaub = " & Urlaub & ", VertreterPLZ = " & VertreterPLZ & ", WarengruppenRabatte = " & WarengruppenRabatte & ", WEBAuftrag = " & WEBAuftrag & ", WEBAuftragPOS = " & WEBAuftragPOS & ", wiedervorlage = " & wiedervorlage & ", WordAutotexte = " & WordAutotexte & ", Adressenzaehler = " & Adressenzaehler & ", AuftragsZaehler0 = " & AuftragsZaehler0 & ", AuftragsZaehler1 = " & AuftragsZaehler1 & ", AuftragsZaehler2 = " & AuftragsZaehler2 & ", AuftragsZaehler3 = " & AuftragsZaehler3 & ", AuftragsZaehler4 = " & AuftragsZaehler4 & ", AuftragsZaehler5 = " & AuftragsZaehler5 & ", AuftragsZaehler6 = " & AuftragsZaehler6 & ", AuftragsZaehler7 = " & AuftragsZaehler7 & ", AuftragsZaehler8 = " & AuftragsZaehler8 & ", AuftragsZaehler9 = " & AuftragsZaehler9 & ", TempStrukturliste = " & TempStrukturliste & ", TempJahr = " & TempJahr & ", VertreterProvision = " & VertreterProvision & ", LagerBewertung = " & LagerBewertung & ", AbgleichLoeschen = " & AbgleichLoeschen & ", Reklamation = " & Reklamation & ", AnredeASP = " & AnredeASP & ", Bankeinzug = " & Bankeinzug & ", TKAbgleich = " & TKAbgleich & ", Arbeitsschritt = " & Arbeitsschritt & ", ArbeitsschrittArtikel = " & ArbeitsschrittArtikel & ", TEMPTelefonbuch = " & TEMPTelefonbuch & ", CallCenter = " & CallCenter & ", ArtikelPreisgruppe = " & ArtikelPreisgruppe & ", ArtikelSETemp = " & ArtikelSETemp & ", TempStueckliste = " & TempStueckliste & ", EasyLog = " & EasyLog & ", EasyLogDatei = " & EasyLogDatei & ", EasyLogKolli = " & EasyLogKolli & ", TempSHTMLEmail = " & TempSHTMLEmail & ", Nebenadressen = " & Nebenadressen & ", TEMPRoute = " & TEMPRoute & ", DPDPaketnummern = " & DPDPaketnummern & ", UPSDatei = " & UPSDatei & ", HE = " & HE & ", StaffelpreiseWG = " & StaffelpreiseWG & ", TEMPProjekt = " & TEMPProjekt & ", DateiAnhang = " & DateiAnhang & ", Vertraege = " & Vertraege & ", ArtikelSeleced = " & ArtikelSeleced & ", EingangsBelegKopf = " & EingangsBelegKopf & ", EingangsBelegPos = " & EingangsBelegPos & ", TempBGRPBestell = " & TempBGRPBestell & ", SMTP = " & SMTP & ", KommissionsNo = " & KommissionsNo & ", ProjektNummer = " & ProjektNummer & ", AngebotPosZusatzText = " & AngebotPosZusatzText & ", AuftragPosZusatzText = " & AuftragPosZusatzText & ", ArtikelZusatzText = " & ArtikelZusatzText & ", Ticket = " & Ticket & ", TempSBDruck = " & TempSBDruck & ", ASPBankverbindung = " & ASPBankverbindung & ", ManArtHist = " & ManArtHist & ", ZahlungsStatistik = " & ZahlungsStatistik & ", Zeiterfassung = " & Zeiterfassung & ", Belastungsanzeige = " & Belastungsanzeige & ", LEK = " & LEK & ", Feiertage = " & Feiertage & ", ALTATECMail = " & ALTATECMail & ", TeileverwaltungKopf = " & TeileverwaltungKopf & ", TeileverwaltungHistorie = " & TeileverwaltungHistorie & ", ArtikelInventurStapel = " & ArtikelInventurStapel & ", Urlaubsnr = " & Urlaubsnr & ", KundenWGRabatt = " & KundenWGRabatt & ", Rohstoffe = " & Rohstoffe & ", egis_warenkorb = " & egis_warenkorb & ", wkauftragkopf = " & wkauftragkopf & ", wkauftragpos = " & wkauftragpos & ", Chargen = " & Chargen & ", s_variablen = " & s_variablen & ", AdressenAnlagen = " & AdressenAnlagen & ", BestellPosZusatzText = " & BestellPosZusatzText & ", PreisanfrageZusatzText = " & PreisanfrageZusatzText & ", Preisanfrage = " & Preisanfrage & ", PreisanfragePOSArtikel = " & PreisanfragePOSArtikel & ", PreisanfragePOSLieferant = " & PreisanfragePOSLieferant & ", rma_kopf = " & rma_kopf & ", rma_pos = " & rma_pos & ", adressentkanlagen = " & adressentkanlagen & ", PackListeStruktur = " & PackListeStruktur & ", ChargenHistorie = " & ChargenHistorie & ", projektsteuerungkopf = " & projektsteuerungkopf & ", projektsteuerungpos = " & projektsteuerungpos & ", schulungenkopf = " & schulungenkopf & ", schulungenpos = " & schulungenpos & ", projektsteuerungteilnehmer = " & projektsteuerungteilnehmer & ", egeko_kopf = " & egeko_kopf & ", egeko_pos = " & egeko_pos & ", montageplanung = " & montageplanung & ", montageberichte = " & montageberichte & ", montageberichte_stunden = " & montageberichte_stunden & ", dateianhang_ordner = " & dateianhang_ordner & ", montageplanung_mitarbeiter = " & montageplanung_mitarbeiter & ", serverdrucker = " & serverdrucker & ", montageplanung_kapazitaet = " & montageplanung_kapazitaet & ", akontopos = " & akontopos & ", ecommerce_artikel = " & ecommerce_artikel & ", ecommerce_warengruppen = " & ecommerce_warengruppen & ", rma_ersatzartikel = " & rma_ersatzartikel & ", belegwasserzeichen = " & belegwasserzeichen & " WHERE Nummer = " & Nummer & ";"
        End If

        ' Runs the chosen statement through altatec.Database.MySql.ExecuteNonQuery with the
        ' caller's Datenbank and turns its result into the return value with Convert.ToBoolean,
        ' which maps a numeric zero to False and any other number to True. If the helper passes
        ' back the affected-row count, as ADO.NET's ExecuteNonQuery does, an insert of one row
        ' gives 1 and so True, while an UPDATE that matches no key gives 0 and so False. The
        ' method catches nothing, so any exception raised during execution reaches the caller.
        Return System.Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Sql, Datenbank))

    End Function


End Class
