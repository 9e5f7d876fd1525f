Imports altatec.altatecClient

Partial Public Class zaehlerid
    Inherits altatec.MVVM.EntitieBase

    Public Function Getzaehlerid(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of zaehlerid)
        Dim arr As New System.Collections.ObjectModel.ObservableCollection(Of zaehlerid)
        Init(Nothing)
        Dim sSQL As String = String.Empty 'Erstellung des SQL-Strings
        Dim str() As String = Split(sFelder.ToUpper.Replace("ZAEHLERID.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM zaehlerid;"
            Else
                sSQL = String.Format("SELECT * FROM zaehlerid WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM zaehlerid;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM zaehlerid WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM zaehlerid;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM zaehlerid WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using container = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If container.Reader.HasRows = True Then
                While container.Reader.Read
                    Dim result As New zaehlerid
                    If sFelder = "*" Then

                        If Not container.Reader.IsDBNull(0) Then result.Nummer = CLng(container.Reader("Nummer"))
                        If Not container.Reader.IsDBNull(1) Then result.Adressen = CLng(container.Reader("Adressen"))
                        If Not container.Reader.IsDBNull(2) Then result.AdressenRabatt = CLng(container.Reader("AdressenRabatt"))
                        If Not container.Reader.IsDBNull(3) Then result.AngebotKopf = CLng(container.Reader("AngebotKopf"))
                        If Not container.Reader.IsDBNull(4) Then result.AngebotPos = CLng(container.Reader("AngebotPos"))
                        If Not container.Reader.IsDBNull(5) Then result.Ansprechpartner = CLng(container.Reader("Ansprechpartner"))
                        If Not container.Reader.IsDBNull(6) Then result.Artikel = CLng(container.Reader("Artikel"))
                        If Not container.Reader.IsDBNull(7) Then result.ArtikelKalkulation = CLng(container.Reader("ArtikelKalkulation"))
                        If Not container.Reader.IsDBNull(8) Then result.ArtikelKategorie = CLng(container.Reader("ArtikelKategorie"))
                        If Not container.Reader.IsDBNull(9) Then result.ArtikelKunde = CLng(container.Reader("ArtikelKunde"))
                        If Not container.Reader.IsDBNull(10) Then result.ArtikelLagerort = CLng(container.Reader("ArtikelLagerort"))
                        If Not container.Reader.IsDBNull(11) Then result.ArtikelLieferant = CLng(container.Reader("ArtikelLieferant"))
                        If Not container.Reader.IsDBNull(12) Then result.ArtikelStaffelPreise = CLng(container.Reader("ArtikelStaffelPreise"))
                        If Not container.Reader.IsDBNull(13) Then result.ASPGruppenzuordnung = CLng(container.Reader("ASPGruppenzuordnung"))
                        If Not container.Reader.IsDBNull(14) Then result.Auftrag0 = CLng(container.Reader("Auftrag0"))
                        If Not container.Reader.IsDBNull(15) Then result.AuftragAdressen = CLng(container.Reader("AuftragAdressen"))
                        If Not container.Reader.IsDBNull(16) Then result.AuftragLager = CLng(container.Reader("AuftragLager"))
                        If Not container.Reader.IsDBNull(17) Then result.AuftragPos0 = CLng(container.Reader("AuftragPos0"))
                        If Not container.Reader.IsDBNull(18) Then result.AuftragsText = CLng(container.Reader("AuftragsText"))
                        If Not container.Reader.IsDBNull(19) Then result.Auswahlmenü = CLng(container.Reader("Auswahlmenü"))
                        If Not container.Reader.IsDBNull(20) Then result.Bestell = CLng(container.Reader("Bestell"))
                        If Not container.Reader.IsDBNull(21) Then result.BestellPos = CLng(container.Reader("BestellPos"))
                        If Not container.Reader.IsDBNull(22) Then result.Besuchsbericht = CLng(container.Reader("Besuchsbericht"))
                        If Not container.Reader.IsDBNull(23) Then result.Druckerzuordnung = CLng(container.Reader("Druckerzuordnung"))
                        If Not container.Reader.IsDBNull(24) Then result.EigeneKonten = CLng(container.Reader("EigeneKonten"))
                        If Not container.Reader.IsDBNull(25) Then result.EMailProgramm = CLng(container.Reader("EMailProgramm"))
                        If Not container.Reader.IsDBNull(26) Then result.EMailZuordnung = CLng(container.Reader("EMailZuordnung"))
                        If Not container.Reader.IsDBNull(27) Then result.FIBU = CLng(container.Reader("FIBU"))
                        If Not container.Reader.IsDBNull(28) Then result.FirmaALTATEC = CLng(container.Reader("FirmaALTATEC"))
                        If Not container.Reader.IsDBNull(29) Then result.G_Notizen = CLng(container.Reader("G_Notizen"))
                        If Not container.Reader.IsDBNull(30) Then result.Gruppen = CLng(container.Reader("Gruppen"))
                        If Not container.Reader.IsDBNull(31) Then result.Haendelzuordnung = CLng(container.Reader("Haendelzuordnung"))
                        If Not container.Reader.IsDBNull(32) Then result.IMPORT = CLng(container.Reader("IMPORT"))
                        If Not container.Reader.IsDBNull(33) Then result.InfoDB = CLng(container.Reader("InfoDB"))
                        If Not container.Reader.IsDBNull(34) Then result.InfoDBDatei = CLng(container.Reader("InfoDBDatei"))
                        If Not container.Reader.IsDBNull(35) Then result.InternetDB = CLng(container.Reader("InternetDB"))
                        If Not container.Reader.IsDBNull(36) Then result.Kasse = CLng(container.Reader("Kasse"))
                        If Not container.Reader.IsDBNull(37) Then result.Kassenbuch = CLng(container.Reader("Kassenbuch"))
                        If Not container.Reader.IsDBNull(38) Then result.KasseScheckNummer = CLng(container.Reader("KasseScheckNummer"))
                        If Not container.Reader.IsDBNull(39) Then result.KdnGruppenzuordnung = CLng(container.Reader("KdnGruppenzuordnung"))
                        If Not container.Reader.IsDBNull(40) Then result.KHKKundenAGumsätze = CLng(container.Reader("KHKKundenAGumsätze"))
                        If Not container.Reader.IsDBNull(41) Then result.KHKKundenArtikelumsätze = CLng(container.Reader("KHKKundenArtikelumsätze"))
                        If Not container.Reader.IsDBNull(42) Then result.KHKKundenumsätze = CLng(container.Reader("KHKKundenumsätze"))
                        If Not container.Reader.IsDBNull(43) Then result.KilometerGeld = CLng(container.Reader("KilometerGeld"))
                        If Not container.Reader.IsDBNull(44) Then result.KlickTelTemp = CLng(container.Reader("KlickTelTemp"))
                        If Not container.Reader.IsDBNull(45) Then result.KlickTelTemp2 = CLng(container.Reader("KlickTelTemp2"))
                        If Not container.Reader.IsDBNull(46) Then result.Korrespondenz = CLng(container.Reader("Korrespondenz"))
                        If Not container.Reader.IsDBNull(47) Then result.Lagerbewegung = CLng(container.Reader("Lagerbewegung"))
                        If Not container.Reader.IsDBNull(48) Then result.Mandanten = CLng(container.Reader("Mandanten"))
                        If Not container.Reader.IsDBNull(49) Then result.MSNzuordnung = CLng(container.Reader("MSNzuordnung"))
                        If Not container.Reader.IsDBNull(50) Then result.PAKopf = CLng(container.Reader("PAKopf"))
                        If Not container.Reader.IsDBNull(51) Then result.PAPos = CLng(container.Reader("PAPos"))
                        If Not container.Reader.IsDBNull(52) Then result.Plz = CLng(container.Reader("Plz"))
                        If Not container.Reader.IsDBNull(53) Then result.Programmzuordnung = CLng(container.Reader("Programmzuordnung"))
                        If Not container.Reader.IsDBNull(54) Then result.ProjektGruppen = CLng(container.Reader("ProjektGruppen"))
                        If Not container.Reader.IsDBNull(55) Then result.ProjektZeiterfassung = CLng(container.Reader("ProjektZeiterfassung"))
                        If Not container.Reader.IsDBNull(56) Then result.S_Gruppen = CLng(container.Reader("S_Gruppen"))
                        If Not container.Reader.IsDBNull(57) Then result.S_Logbuch = CLng(container.Reader("S_Logbuch"))
                        If Not container.Reader.IsDBNull(58) Then result.S_MSGOUT = CLng(container.Reader("S_MSGOUT"))
                        If Not container.Reader.IsDBNull(59) Then result.S_User = CLng(container.Reader("S_User"))
                        If Not container.Reader.IsDBNull(60) Then result.S_UserGruppen = CLng(container.Reader("S_UserGruppen"))
                        If Not container.Reader.IsDBNull(61) Then result.Seriennummern = CLng(container.Reader("Seriennummern"))
                        If Not container.Reader.IsDBNull(62) Then result.SeriennummernHistorie = CLng(container.Reader("SeriennummernHistorie"))
                        If Not container.Reader.IsDBNull(63) Then result.SMS = CLng(container.Reader("SMS"))
                        If Not container.Reader.IsDBNull(64) Then result.SMSDienst = CLng(container.Reader("SMSDienst"))
                        If Not container.Reader.IsDBNull(65) Then result.Spesen = CLng(container.Reader("Spesen"))
                        If Not container.Reader.IsDBNull(66) Then result.SQL_Selects = CLng(container.Reader("SQL_Selects"))
                        If Not container.Reader.IsDBNull(67) Then result.SQL_SelectsArtikel = CLng(container.Reader("SQL_SelectsArtikel"))
                        If Not container.Reader.IsDBNull(68) Then result.StammArtikel = CLng(container.Reader("StammArtikel"))
                        If Not container.Reader.IsDBNull(69) Then result.Telefoneinheiten = CLng(container.Reader("Telefoneinheiten"))
                        If Not container.Reader.IsDBNull(70) Then result.TelefonExport = CLng(container.Reader("TelefonExport"))
                        If Not container.Reader.IsDBNull(71) Then result.TEMP_Etikett = CLng(container.Reader("TEMP_Etikett"))
                        If Not container.Reader.IsDBNull(72) Then result.TEMP_Korr = CLng(container.Reader("TEMP_Korr"))
                        If Not container.Reader.IsDBNull(73) Then result.TEMPArtikelTOP = CLng(container.Reader("TEMPArtikelTOP"))
                        If Not container.Reader.IsDBNull(74) Then result.TempKalender = CLng(container.Reader("TempKalender"))
                        If Not container.Reader.IsDBNull(75) Then result.TEMPKdnDruck = CLng(container.Reader("TEMPKdnDruck"))
                        If Not container.Reader.IsDBNull(76) Then result.TerminPlaner = CLng(container.Reader("TerminPlaner"))
                        If Not container.Reader.IsDBNull(77) Then result.TerminplanerGruppen = CLng(container.Reader("TerminplanerGruppen"))
                        If Not container.Reader.IsDBNull(78) Then result.TKB = CLng(container.Reader("TKB"))
                        If Not container.Reader.IsDBNull(79) Then result.Urlaub = CLng(container.Reader("Urlaub"))
                        If Not container.Reader.IsDBNull(80) Then result.VertreterPLZ = CLng(container.Reader("VertreterPLZ"))
                        If Not container.Reader.IsDBNull(81) Then result.WarengruppenRabatte = CLng(container.Reader("WarengruppenRabatte"))
                        If Not container.Reader.IsDBNull(82) Then result.WEBAuftrag = CLng(container.Reader("WEBAuftrag"))
                        If Not container.Reader.IsDBNull(83) Then result.WEBAuftragPOS = CLng(container.Reader("WEBAuftragPOS"))
                        If Not container.Reader.IsDBNull(84) Then result.wiedervorlage = CLng(container.Reader("wiedervorlage"))
                        If Not container.Reader.IsDBNull(85) Then result.WordAutotexte = CLng(container.Reader("WordAutotexte"))
                        If Not container.Reader.IsDBNull(86) Then result.Adressenzaehler = CLng(container.Reader("Adressenzaehler"))
                        If Not container.Reader.IsDBNull(87) Then result.AuftragsZaehler0 = CLng(container.Reader("AuftragsZaehler0"))
                        If Not container.Reader.IsDBNull(88) Then result.AuftragsZaehler1 = CLng(container.Reader("AuftragsZaehler1"))
                        If Not container.Reader.IsDBNull(89) Then result.AuftragsZaehler2 = CLng(container.Reader("AuftragsZaehler2"))
                        If Not container.Reader.IsDBNull(90) Then result.AuftragsZaehler3 = CLng(container.Reader("AuftragsZaehler3"))
                        If Not container.Reader.IsDBNull(91) Then result.AuftragsZaehler4 = CLng(container.Reader("AuftragsZaehler4"))
                        If Not container.Reader.IsDBNull(92) Then result.AuftragsZaehler5 = CLng(container.Reader("AuftragsZaehler5"))
                        If Not container.Reader.IsDBNull(93) Then result.AuftragsZaehler6 = CLng(container.Reader("AuftragsZaehler6"))
                        If Not container.Reader.IsDBNull(94) Then result.AuftragsZaehler7 = CLng(container.Reader("AuftragsZaehler7"))
                        If Not container.Reader.IsDBNull(95) Then result.AuftragsZaehler8 = CLng(container.Reader("AuftragsZaehler8"))
                        If Not container.Reader.IsDBNull(96) Then result.AuftragsZaehler9 = CLng(container.Reader("AuftragsZaehler9"))
                        If Not container.Reader.IsDBNull(97) Then result.TempStrukturliste = CLng(container.Reader("TempStrukturliste"))
                        If Not container.Reader.IsDBNull(98) Then result.TempJahr = CLng(container.Reader("TempJahr"))
                        If Not container.Reader.IsDBNull(99) Then result.VertreterProvision = CLng(container.Reader("VertreterProvision"))
                        If Not container.Reader.IsDBNull(100) Then result.LagerBewertung = CLng(container.Reader("LagerBewertung"))
                        If Not container.Reader.IsDBNull(101) Then result.AbgleichLoeschen = CLng(container.Reader("AbgleichLoeschen"))
                        If Not container.Reader.IsDBNull(102) Then result.Reklamation = CLng(container.Reader("Reklamation"))
                        If Not container.Reader.IsDBNull(103) Then result.AnredeASP = CLng(container.Reader("AnredeASP"))
                        If Not container.Reader.IsDBNull(104) Then result.Bankeinzug = CLng(container.Reader("Bankeinzug"))
                        If Not container.Reader.IsDBNull(105) Then result.TKAbgleich = CLng(container.Reader("TKAbgleich"))
                        If Not container.Reader.IsDBNull(106) Then result.Arbeitsschritt = CLng(container.Reader("Arbeitsschritt"))
                        If Not container.Reader.IsDBNull(107) Then result.ArbeitsschrittArtikel = CLng(container.Reader("ArbeitsschrittArtikel"))
                        If Not container.Reader.IsDBNull(108) Then result.TEMPTelefonbuch = CLng(container.Reader("TEMPTelefonbuch"))
                        If Not container.Reader.IsDBNull(109) Then result.CallCenter = CLng(container.Reader("CallCenter"))
                        If Not container.Reader.IsDBNull(110) Then result.ArtikelPreisgruppe = CLng(container.Reader("ArtikelPreisgruppe"))
                        If Not container.Reader.IsDBNull(111) Then result.ArtikelSETemp = CLng(container.Reader("ArtikelSETemp"))
                        If Not container.Reader.IsDBNull(112) Then result.TempStueckliste = CLng(container.Reader("TempStueckliste"))
                        If Not container.Reader.IsDBNull(113) Then result.EasyLog = CLng(container.Reader("EasyLog"))
                        If Not container.Reader.IsDBNull(114) Then result.EasyLogDatei = CLng(container.Reader("EasyLogDatei"))
                        If Not container.Reader.IsDBNull(115) Then result.EasyLogKolli = CLng(container.Reader("EasyLogKolli"))
                        If Not container.Reader.IsDBNull(116) Then result.TempSHTMLEmail = CLng(container.Reader("TempSHTMLEmail"))
                        If Not container.Reader.IsDBNull(117) Then result.Nebenadressen = CLng(container.Reader("Nebenadressen"))
                        If Not container.Reader.IsDBNull(118) Then result.TEMPRoute = CLng(container.Reader("TEMPRoute"))
                        If Not container.Reader.IsDBNull(119) Then result.DPDPaketnummern = CLng(container.Reader("DPDPaketnummern"))
                        If Not container.Reader.IsDBNull(120) Then result.UPSDatei = CLng(container.Reader("UPSDatei"))
                        If Not container.Reader.IsDBNull(121) Then result.HE = CLng(container.Reader("HE"))
                        If Not container.Reader.IsDBNull(122) Then result.StaffelpreiseWG = CLng(container.Reader("StaffelpreiseWG"))
                        If Not container.Reader.IsDBNull(123) Then result.TEMPProjekt = CLng(container.Reader("TEMPProjekt"))
                        If Not container.Reader.IsDBNull(124) Then result.DateiAnhang = CLng(container.Reader("DateiAnhang"))
                        If Not container.Reader.IsDBNull(125) Then result.Vertraege = CLng(container.Reader("Vertraege"))
                        If Not container.Reader.IsDBNull(126) Then result.ArtikelSeleced = CLng(container.Reader("ArtikelSeleced"))
                        If Not container.Reader.IsDBNull(127) Then result.EingangsBelegKopf = CLng(container.Reader("EingangsBelegKopf")) 'eingang
                        If Not container.Reader.IsDBNull(128) Then result.EingangsBelegPos = CLng(container.Reader("EingangsBelegPos")) 'eingang
                        If Not container.Reader.IsDBNull(129) Then result.TempBGRPBestell = CLng(container.Reader("TempBGRPBestell"))
                        If Not container.Reader.IsDBNull(130) Then result.SMTP = CLng(container.Reader("SMTP"))
                        If Not container.Reader.IsDBNull(131) Then result.KommissionsNo = CLng(container.Reader("KommissionsNo"))
                        If Not container.Reader.IsDBNull(132) Then result.ProjektNummer = CLng(container.Reader("ProjektNummer"))
                        If Not container.Reader.IsDBNull(133) Then result.AngebotPosZusatzText = CLng(container.Reader("AngebotPosZusatzText"))
                        If Not container.Reader.IsDBNull(134) Then result.AuftragPosZusatzText = CLng(container.Reader("AuftragPosZusatzText"))
                        If Not container.Reader.IsDBNull(135) Then result.ArtikelZusatzText = CLng(container.Reader("ArtikelZusatzText"))
                        If Not container.Reader.IsDBNull(136) Then result.Ticket = CLng(container.Reader("Ticket"))
                        If Not container.Reader.IsDBNull(137) Then result.TempSBDruck = CLng(container.Reader("TempSBDruck"))
                        If Not container.Reader.IsDBNull(138) Then result.ASPBankverbindung = CLng(container.Reader("ASPBankverbindung"))
                        If Not container.Reader.IsDBNull(139) Then result.ManArtHist = CLng(container.Reader("ManArtHist"))
                        If Not container.Reader.IsDBNull(140) Then result.ZahlungsStatistik = CLng(container.Reader("ZahlungsStatistik"))
                        If Not container.Reader.IsDBNull(141) Then result.Zeiterfassung = CLng(container.Reader("Zeiterfassung"))
                        If Not container.Reader.IsDBNull(142) Then result.Belastungsanzeige = CLng(container.Reader("Belastungsanzeige"))
                        If Not container.Reader.IsDBNull(143) Then result.LEK = CLng(container.Reader("LEK"))
                        If Not container.Reader.IsDBNull(144) Then result.Feiertage = CLng(container.Reader("Feiertage"))
                        If Not container.Reader.IsDBNull(145) Then result.ALTATECMail = CLng(container.Reader("ALTATECMail"))
                        If Not container.Reader.IsDBNull(146) Then result.TeileverwaltungKopf = CLng(container.Reader("TeileverwaltungKopf"))
                        If Not container.Reader.IsDBNull(147) Then result.TeileverwaltungHistorie = CLng(container.Reader("TeileverwaltungHistorie"))
                        If Not container.Reader.IsDBNull(148) Then result.ArtikelInventurStapel = CLng(container.Reader("ArtikelInventurStapel"))
                        If Not container.Reader.IsDBNull(149) Then result.Urlaubsnr = CLng(container.Reader("Urlaubsnr"))
                        If Not container.Reader.IsDBNull(150) Then result.KundenWGRabatt = CLng(container.Reader("KundenWGRabatt"))
                        If Not container.Reader.IsDBNull(151) Then result.Rohstoffe = CLng(container.Reader("Rohstoffe"))
                        If Not container.Reader.IsDBNull(152) Then result.TStamp = container.Reader.GetDateTime("TStamp")
                        If Not container.Reader.IsDBNull(153) Then result.egis_warenkorb = CLng(container.Reader("egis_warenkorb"))
                        If Not container.Reader.IsDBNull(154) Then result.wkauftragkopf = CLng(container.Reader("wkauftragkopf"))
                        If Not container.Reader.IsDBNull(155) Then result.wkauftragpos = CLng(container.Reader("wkauftragpos"))
                        If Not container.Reader.IsDBNull(156) Then result.Chargen = CLng(container.Reader("Chargen"))
                        If Not container.Reader.IsDBNull(157) Then result.s_variablen = CLng(container.Reader("s_variablen"))
                        If Not container.Reader.IsDBNull(158) Then result.AdressenAnlagen = CLng(container.Reader("AdressenAnlagen"))
                        If Not container.Reader.IsDBNull(159) Then result.BestellPosZusatzText = CLng(container.Reader("BestellPosZusatzText"))
                        If Not container.Reader.IsDBNull(160) Then result.PreisanfrageZusatzText = CLng(container.Reader("PreisanfrageZusatzText"))
                        If Not container.Reader.IsDBNull(161) Then result.Preisanfrage = CLng(container.Reader("Preisanfrage"))
                        If Not container.Reader.IsDBNull(162) Then result.PreisanfragePOSArtikel = CLng(container.Reader("PreisanfragePOSArtikel"))
                        If Not container.Reader.IsDBNull(163) Then result.PreisanfragePOSLieferant = CLng(container.Reader("PreisanfragePOSLieferant"))
                        If Not container.Reader.IsDBNull(164) Then result.rma_kopf = CLng(container.Reader("rma_kopf"))
                        If Not container.Reader.IsDBNull(165) Then result.rma_pos = CLng(container.Reader("rma_pos"))
                        If Not container.Reader.IsDBNull(166) Then result.adressentkanlagen = CLng(container.Reader("adressentkanlagen"))
                        If Not container.Reader.IsDBNull(167) Then result.PackListeStruktur = CLng(container.Reader("PackListeStruktur"))
                        If Not container.Reader.IsDBNull(168) Then result.ChargenHistorie = CLng(container.Reader("ChargenHistorie"))
                        If Not container.Reader.IsDBNull(169) Then result.projektsteuerungkopf = CLng(container.Reader("projektsteuerungkopf"))
                        If Not container.Reader.IsDBNull(170) Then result.projektsteuerungpos = CLng(container.Reader("projektsteuerungpos"))
                        If Not container.Reader.IsDBNull(171) Then result.schulungenkopf = CLng(container.Reader("schulungenkopf"))
                        If Not container.Reader.IsDBNull(172) Then result.schulungenpos = CLng(container.Reader("schulungenpos"))
                        If Not container.Reader.IsDBNull(173) Then result.projektsteuerungteilnehmer = CLng(container.Reader("projektsteuerungteilnehmer"))
                        If Not container.Reader.IsDBNull(174) Then result.egeko_kopf = CLng(container.Reader("egeko_kopf"))
                        If Not container.Reader.IsDBNull(175) Then result.egeko_pos = CLng(container.Reader("egeko_pos"))
                        If Not container.Reader.IsDBNull(176) Then result.montageplanung = CLng(container.Reader("montageplanung"))
                        If Not container.Reader.IsDBNull(177) Then result.montageberichte = CLng(container.Reader("montageberichte"))
                        If Not container.Reader.IsDBNull(178) Then result.montageberichte_stunden = CLng(container.Reader("montageberichte_stunden"))
                        If Not container.Reader.IsDBNull(179) Then result.dateianhang_ordner = CLng(container.Reader("dateianhang_ordner"))
                        If Not container.Reader.IsDBNull(180) Then result.montageplanung_mitarbeiter = CLng(container.Reader("montageplanung_mitarbeiter"))
                        If Not container.Reader.IsDBNull(181) Then result.serverdrucker = CLng(container.Reader("serverdrucker"))
                        If Not container.Reader.IsDBNull(182) Then result.montageplanung_kapazitaet = CLng(container.Reader("montageplanung_kapazitaet"))
                        If Not container.Reader.IsDBNull(183) Then result.akontopos = CLng(container.Reader("akontopos"))
                        If Not container.Reader.IsDBNull(184) Then result.ecommerce_artikel = CLng(container.Reader("ecommerce_artikel"))
                        If Not container.Reader.IsDBNull(185) Then result.ecommerce_warengruppen = CLng(container.Reader("ecommerce_warengruppen"))
                        If Not container.Reader.IsDBNull(186) Then result.rma_ersatzartikel = CLng(container.Reader("rma_ersatzartikel"))
                        If Not container.Reader.IsDBNull(187) Then result.belegwasserzeichen = CLng(container.Reader("belegwasserzeichen"))
                    Else
                        For Each n As String In str
                            Select Case n.Trim
                                Case "NUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then Continue For
                                    result.Nummer = CLng(container.Reader("Nummer"))
                                Case "ADRESSEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Adressen")) Then Continue For
                                    result.Adressen = CLng(container.Reader("Adressen"))
                                Case "ADRESSENRABATT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AdressenRabatt")) Then Continue For
                                    result.AdressenRabatt = CLng(container.Reader("AdressenRabatt"))
                                Case "ANGEBOTKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AngebotKopf")) Then Continue For
                                    result.AngebotKopf = CLng(container.Reader("AngebotKopf"))
                                Case "ANGEBOTPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AngebotPos")) Then Continue For
                                    result.AngebotPos = CLng(container.Reader("AngebotPos"))
                                Case "ANSPRECHPARTNER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Ansprechpartner")) Then Continue For
                                    result.Ansprechpartner = CLng(container.Reader("Ansprechpartner"))
                                Case "ARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Artikel")) Then Continue For
                                    result.Artikel = CLng(container.Reader("Artikel"))
                                Case "ARTIKELKALKULATION"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelKalkulation")) Then Continue For
                                    result.ArtikelKalkulation = CLng(container.Reader("ArtikelKalkulation"))
                                Case "ARTIKELKATEGORIE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelKategorie")) Then Continue For
                                    result.ArtikelKategorie = CLng(container.Reader("ArtikelKategorie"))
                                Case "ARTIKELKUNDE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelKunde")) Then Continue For
                                    result.ArtikelKunde = CLng(container.Reader("ArtikelKunde"))
                                Case "ARTIKELLAGERORT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelLagerort")) Then Continue For
                                    result.ArtikelLagerort = CLng(container.Reader("ArtikelLagerort"))
                                Case "ARTIKELLIEFERANT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelLieferant")) Then Continue For
                                    result.ArtikelLieferant = CLng(container.Reader("ArtikelLieferant"))
                                Case "ARTIKELSTAFFELPREISE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelStaffelPreise")) Then Continue For
                                    result.ArtikelStaffelPreise = CLng(container.Reader("ArtikelStaffelPreise"))
                                Case "ASPGRUPPENZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ASPGruppenzuordnung")) Then Continue For
                                    result.ASPGruppenzuordnung = CLng(container.Reader("ASPGruppenzuordnung"))
                                Case "AUFTRAG0"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Auftrag0")) Then Continue For
                                    result.Auftrag0 = CLng(container.Reader("Auftrag0"))
                                Case "AUFTRAGADRESSEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragAdressen")) Then Continue For
                                    result.AuftragAdressen = CLng(container.Reader("AuftragAdressen"))
                                Case "AUFTRAGLAGER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragLager")) Then Continue For
                                    result.AuftragLager = CLng(container.Reader("AuftragLager"))
                                Case "AUFTRAGPOS0"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragPos0")) Then Continue For
                                    result.AuftragPos0 = CLng(container.Reader("AuftragPos0"))
                                Case "AUFTRAGSTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsText")) Then Continue For
                                    result.AuftragsText = CLng(container.Reader("AuftragsText"))
                                Case "AUSWAHLMENÜ"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Auswahlmenü")) Then Continue For
                                    result.Auswahlmenü = CLng(container.Reader("Auswahlmenü"))
                                Case "BESTELL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestell")) Then Continue For
                                    result.Bestell = CLng(container.Reader("Bestell"))
                                Case "BESTELLPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BestellPos")) Then Continue For
                                    result.BestellPos = CLng(container.Reader("BestellPos"))
                                Case "BESUCHSBERICHT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Besuchsbericht")) Then Continue For
                                    result.Besuchsbericht = CLng(container.Reader("Besuchsbericht"))
                                Case "DRUCKERZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Druckerzuordnung")) Then Continue For
                                    result.Druckerzuordnung = CLng(container.Reader("Druckerzuordnung"))
                                Case "EIGENEKONTEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EigeneKonten")) Then Continue For
                                    result.EigeneKonten = CLng(container.Reader("EigeneKonten"))
                                Case "EMAILPROGRAMM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EMailProgramm")) Then Continue For
                                    result.EMailProgramm = CLng(container.Reader("EMailProgramm"))
                                Case "EMAILZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EMailZuordnung")) Then Continue For
                                    result.EMailZuordnung = CLng(container.Reader("EMailZuordnung"))
                                Case "FIBU"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FIBU")) Then Continue For
                                    result.FIBU = CLng(container.Reader("FIBU"))
                                Case "FIRMAEMIS", "FIRMAALTATEC"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FirmaALTATEC")) Then Continue For
                                    result.FirmaALTATEC = CLng(container.Reader("FirmaALTATEC"))
                                Case "G_NOTIZEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("G_Notizen")) Then Continue For
                                    result.G_Notizen = CLng(container.Reader("G_Notizen"))
                                Case "GRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Gruppen")) Then Continue For
                                    result.Gruppen = CLng(container.Reader("Gruppen"))
                                Case "HAENDELZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Haendelzuordnung")) Then Continue For
                                    result.Haendelzuordnung = CLng(container.Reader("Haendelzuordnung"))
                                Case "IMPORT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("IMPORT")) Then Continue For
                                    result.IMPORT = CLng(container.Reader("IMPORT"))
                                Case "INFODB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("InfoDB")) Then Continue For
                                    result.InfoDB = CLng(container.Reader("InfoDB"))
                                Case "INFODBDATEI"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("InfoDBDatei")) Then Continue For
                                    result.InfoDBDatei = CLng(container.Reader("InfoDBDatei"))
                                Case "INTERNETDB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("InternetDB")) Then Continue For
                                    result.InternetDB = CLng(container.Reader("InternetDB"))
                                Case "KASSE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kasse")) Then Continue For
                                    result.Kasse = CLng(container.Reader("Kasse"))
                                Case "KASSENBUCH"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kassenbuch")) Then Continue For
                                    result.Kassenbuch = CLng(container.Reader("Kassenbuch"))
                                Case "KASSESCHECKNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KasseScheckNummer")) Then Continue For
                                    result.KasseScheckNummer = CLng(container.Reader("KasseScheckNummer"))
                                Case "KDNGRUPPENZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KdnGruppenzuordnung")) Then Continue For
                                    result.KdnGruppenzuordnung = CLng(container.Reader("KdnGruppenzuordnung"))
                                Case "KHKKUNDENAGUMSÄTZE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KHKKundenAGumsätze")) Then Continue For
                                    result.KHKKundenAGumsätze = CLng(container.Reader("KHKKundenAGumsätze"))
                                Case "KHKKUNDENARTIKELUMSÄTZE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KHKKundenArtikelumsätze")) Then Continue For
                                    result.KHKKundenArtikelumsätze = CLng(container.Reader("KHKKundenArtikelumsätze"))
                                Case "KHKKUNDENUMSÄTZE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KHKKundenumsätze")) Then Continue For
                                    result.KHKKundenumsätze = CLng(container.Reader("KHKKundenumsätze"))
                                Case "KILOMETERGELD"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KilometerGeld")) Then Continue For
                                    result.KilometerGeld = CLng(container.Reader("KilometerGeld"))
                                Case "KLICKTELTEMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KlickTelTemp")) Then Continue For
                                    result.KlickTelTemp = CLng(container.Reader("KlickTelTemp"))
                                Case "KLICKTELTEMP2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KlickTelTemp2")) Then Continue For
                                    result.KlickTelTemp2 = CLng(container.Reader("KlickTelTemp2"))
                                Case "KORRESPONDENZ"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Korrespondenz")) Then Continue For
                                    result.Korrespondenz = CLng(container.Reader("Korrespondenz"))
                                Case "LAGERBEWEGUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Lagerbewegung")) Then Continue For
                                    result.Lagerbewegung = CLng(container.Reader("Lagerbewegung"))
                                Case "MANDANTEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Mandanten")) Then Continue For
                                    result.Mandanten = CLng(container.Reader("Mandanten"))
                                Case "MSNZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("MSNzuordnung")) Then Continue For
                                    result.MSNzuordnung = CLng(container.Reader("MSNzuordnung"))
                                Case "PAKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PAKopf")) Then Continue For
                                    result.PAKopf = CLng(container.Reader("PAKopf"))
                                Case "PAPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PAPos")) Then Continue For
                                    result.PAPos = CLng(container.Reader("PAPos"))
                                Case "PLZ"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Plz")) Then Continue For
                                    result.Plz = CLng(container.Reader("Plz"))
                                Case "PROGRAMMZUORDNUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Programmzuordnung")) Then Continue For
                                    result.Programmzuordnung = CLng(container.Reader("Programmzuordnung"))
                                Case "PROJEKTGRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektGruppen")) Then Continue For
                                    result.ProjektGruppen = CLng(container.Reader("ProjektGruppen"))
                                Case "PROJEKTZEITERFASSUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektZeiterfassung")) Then Continue For
                                    result.ProjektZeiterfassung = CLng(container.Reader("ProjektZeiterfassung"))
                                Case "S_GRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("S_Gruppen")) Then Continue For
                                    result.S_Gruppen = CLng(container.Reader("S_Gruppen"))
                                Case "S_LOGBUCH"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("S_Logbuch")) Then Continue For
                                    result.S_Logbuch = CLng(container.Reader("S_Logbuch"))
                                Case "S_MSGOUT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("S_MSGOUT")) Then Continue For
                                    result.S_MSGOUT = CLng(container.Reader("S_MSGOUT"))
                                Case "S_USER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("S_User")) Then Continue For
                                    result.S_User = CLng(container.Reader("S_User"))
                                Case "S_USERGRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("S_UserGruppen")) Then Continue For
                                    result.S_UserGruppen = CLng(container.Reader("S_UserGruppen"))
                                Case "SERIENNUMMERN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Seriennummern")) Then Continue For
                                    result.Seriennummern = CLng(container.Reader("Seriennummern"))
                                Case "SERIENNUMMERNHISTORIE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SeriennummernHistorie")) Then Continue For
                                    result.SeriennummernHistorie = CLng(container.Reader("SeriennummernHistorie"))
                                Case "SMS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SMS")) Then Continue For
                                    result.SMS = CLng(container.Reader("SMS"))
                                Case "SMSDIENST"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SMSDienst")) Then Continue For
                                    result.SMSDienst = CLng(container.Reader("SMSDienst"))
                                Case "SPESEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Spesen")) Then Continue For
                                    result.Spesen = CLng(container.Reader("Spesen"))
                                Case "SQL_SELECTS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SQL_Selects")) Then Continue For
                                    result.SQL_Selects = CLng(container.Reader("SQL_Selects"))
                                Case "SQL_SELECTSARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SQL_SelectsArtikel")) Then Continue For
                                    result.SQL_SelectsArtikel = CLng(container.Reader("SQL_SelectsArtikel"))
                                Case "STAMMARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("StammArtikel")) Then Continue For
                                    result.StammArtikel = CLng(container.Reader("StammArtikel"))
                                Case "TELEFONEINHEITEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Telefoneinheiten")) Then Continue For
                                    result.Telefoneinheiten = CLng(container.Reader("Telefoneinheiten"))
                                Case "TELEFONEXPORT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TelefonExport")) Then Continue For
                                    result.TelefonExport = CLng(container.Reader("TelefonExport"))
                                Case "TEMP_ETIKETT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMP_Etikett")) Then Continue For
                                    result.TEMP_Etikett = CLng(container.Reader("TEMP_Etikett"))
                                Case "TEMP_KORR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMP_Korr")) Then Continue For
                                    result.TEMP_Korr = CLng(container.Reader("TEMP_Korr"))
                                Case "TEMPARTIKELTOP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMPArtikelTOP")) Then Continue For
                                    result.TEMPArtikelTOP = CLng(container.Reader("TEMPArtikelTOP"))
                                Case "TEMPKALENDER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempKalender")) Then Continue For
                                    result.TempKalender = CLng(container.Reader("TempKalender"))
                                Case "TEMPKDNDRUCK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMPKdnDruck")) Then Continue For
                                    result.TEMPKdnDruck = CLng(container.Reader("TEMPKdnDruck"))
                                Case "TERMINPLANER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TerminPlaner")) Then Continue For
                                    result.TerminPlaner = CLng(container.Reader("TerminPlaner"))
                                Case "TERMINPLANERGRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TerminplanerGruppen")) Then Continue For
                                    result.TerminplanerGruppen = CLng(container.Reader("TerminplanerGruppen"))
                                Case "TKB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TKB")) Then Continue For
                                    result.TKB = CLng(container.Reader("TKB"))
                                Case "URLAUB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Urlaub")) Then Continue For
                                    result.Urlaub = CLng(container.Reader("Urlaub"))
                                Case "VERTRETERPLZ"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("VertreterPLZ")) Then Continue For
                                    result.VertreterPLZ = CLng(container.Reader("VertreterPLZ"))
                                Case "WARENGRUPPENRABATTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("WarengruppenRabatte")) Then Continue For
                                    result.WarengruppenRabatte = CLng(container.Reader("WarengruppenRabatte"))
                                Case "WEBAUFTRAG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("WEBAuftrag")) Then Continue For
                                    result.WEBAuftrag = CLng(container.Reader("WEBAuftrag"))
                                Case "WEBAUFTRAGPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("WEBAuftragPOS")) Then Continue For
                                    result.WEBAuftragPOS = CLng(container.Reader("WEBAuftragPOS"))
                                Case "WIEDERVORLAGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("wiedervorlage")) Then Continue For
                                    result.wiedervorlage = CLng(container.Reader("wiedervorlage"))
                                Case "WORDAUTOTEXTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("WordAutotexte")) Then Continue For
                                    result.WordAutotexte = CLng(container.Reader("WordAutotexte"))
                                Case "ADRESSENZAEHLER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Adressenzaehler")) Then Continue For
                                    result.Adressenzaehler = CLng(container.Reader("Adressenzaehler"))
                                Case "AUFTRAGSZAEHLER0"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler0")) Then Continue For
                                    result.AuftragsZaehler0 = CLng(container.Reader("AuftragsZaehler0"))
                                Case "AUFTRAGSZAEHLER1"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler1")) Then Continue For
                                    result.AuftragsZaehler1 = CLng(container.Reader("AuftragsZaehler1"))
                                Case "AUFTRAGSZAEHLER2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler2")) Then Continue For
                                    result.AuftragsZaehler2 = CLng(container.Reader("AuftragsZaehler2"))
                                Case "AUFTRAGSZAEHLER3"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler3")) Then Continue For
                                    result.AuftragsZaehler3 = CLng(container.Reader("AuftragsZaehler3"))
                                Case "AUFTRAGSZAEHLER4"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler4")) Then Continue For
                                    result.AuftragsZaehler4 = CLng(container.Reader("AuftragsZaehler4"))
                                Case "AUFTRAGSZAEHLER5"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler5")) Then Continue For
                                    result.AuftragsZaehler5 = CLng(container.Reader("AuftragsZaehler5"))
                                Case "AUFTRAGSZAEHLER6"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler6")) Then Continue For
                                    result.AuftragsZaehler6 = CLng(container.Reader("AuftragsZaehler6"))
                                Case "AUFTRAGSZAEHLER7"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler7")) Then Continue For
                                    result.AuftragsZaehler7 = CLng(container.Reader("AuftragsZaehler7"))
                                Case "AUFTRAGSZAEHLER8"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler8")) Then Continue For
                                    result.AuftragsZaehler8 = CLng(container.Reader("AuftragsZaehler8"))
                                Case "AUFTRAGSZAEHLER9"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragsZaehler9")) Then Continue For
                                    result.AuftragsZaehler9 = CLng(container.Reader("AuftragsZaehler9"))
                                Case "TEMPSTRUKTURLISTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempStrukturliste")) Then Continue For
                                    result.TempStrukturliste = CLng(container.Reader("TempStrukturliste"))
                                Case "TEMPJAHR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempJahr")) Then Continue For
                                    result.TempJahr = CLng(container.Reader("TempJahr"))
                                Case "VERTRETERPROVISION"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("VertreterProvision")) Then Continue For
                                    result.VertreterProvision = CLng(container.Reader("VertreterProvision"))
                                Case "LAGERBEWERTUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("LagerBewertung")) Then Continue For
                                    result.LagerBewertung = CLng(container.Reader("LagerBewertung"))
                                Case "ABGLEICHLOESCHEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AbgleichLoeschen")) Then Continue For
                                    result.AbgleichLoeschen = CLng(container.Reader("AbgleichLoeschen"))
                                Case "REKLAMATION"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Reklamation")) Then Continue For
                                    result.Reklamation = CLng(container.Reader("Reklamation"))
                                Case "ANREDEASP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AnredeASP")) Then Continue For
                                    result.AnredeASP = CLng(container.Reader("AnredeASP"))
                                Case "BANKEINZUG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bankeinzug")) Then Continue For
                                    result.Bankeinzug = CLng(container.Reader("Bankeinzug"))
                                Case "TKABGLEICH"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TKAbgleich")) Then Continue For
                                    result.TKAbgleich = CLng(container.Reader("TKAbgleich"))
                                Case "ARBEITSSCHRITT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Arbeitsschritt")) Then Continue For
                                    result.Arbeitsschritt = CLng(container.Reader("Arbeitsschritt"))
                                Case "ARBEITSSCHRITTARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArbeitsschrittArtikel")) Then Continue For
                                    result.ArbeitsschrittArtikel = CLng(container.Reader("ArbeitsschrittArtikel"))
                                Case "TEMPTELEFONBUCH"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMPTelefonbuch")) Then Continue For
                                    result.TEMPTelefonbuch = CLng(container.Reader("TEMPTelefonbuch"))
                                Case "CALLCENTER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("CallCenter")) Then Continue For
                                    result.CallCenter = CLng(container.Reader("CallCenter"))
                                Case "ARTIKELPREISGRUPPE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelPreisgruppe")) Then Continue For
                                    result.ArtikelPreisgruppe = CLng(container.Reader("ArtikelPreisgruppe"))
                                Case "ARTIKELSETEMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelSETemp")) Then Continue For
                                    result.ArtikelSETemp = CLng(container.Reader("ArtikelSETemp"))
                                Case "TEMPSTUECKLISTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempStueckliste")) Then Continue For
                                    result.TempStueckliste = CLng(container.Reader("TempStueckliste"))
                                Case "EASYLOG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EasyLog")) Then Continue For
                                    result.EasyLog = CLng(container.Reader("EasyLog"))
                                Case "EASYLOGDATEI"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EasyLogDatei")) Then Continue For
                                    result.EasyLogDatei = CLng(container.Reader("EasyLogDatei"))
                                Case "EASYLOGKOLLI"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EasyLogKolli")) Then Continue For
                                    result.EasyLogKolli = CLng(container.Reader("EasyLogKolli"))
                                Case "TEMPSHTMLEMAIL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempSHTMLEmail")) Then Continue For
                                    result.TempSHTMLEmail = CLng(container.Reader("TempSHTMLEmail"))
                                Case "NEBENADRESSEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nebenadressen")) Then Continue For
                                    result.Nebenadressen = CLng(container.Reader("Nebenadressen"))
                                Case "TEMPROUTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMPRoute")) Then Continue For
                                    result.TEMPRoute = CLng(container.Reader("TEMPRoute"))
                                Case "DPDPAKETNUMMERN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("DPDPaketnummern")) Then Continue For
                                    result.DPDPaketnummern = CLng(container.Reader("DPDPaketnummern"))
                                Case "UPSDATEI"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("UPSDatei")) Then Continue For
                                    result.UPSDatei = CLng(container.Reader("UPSDatei"))
                                Case "HE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("HE")) Then Continue For
                                    result.HE = CLng(container.Reader("HE"))
                                Case "STAFFELPREISEWG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("StaffelpreiseWG")) Then Continue For
                                    result.StaffelpreiseWG = CLng(container.Reader("StaffelpreiseWG"))
                                Case "TEMPPROJEKT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMPProjekt")) Then Continue For
                                    result.TEMPProjekt = CLng(container.Reader("TEMPProjekt"))
                                Case "DATEIANHANG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("DateiAnhang")) Then Continue For
                                    result.DateiAnhang = CLng(container.Reader("DateiAnhang"))
                                Case "VERTRAEGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Vertraege")) Then Continue For
                                    result.Vertraege = CLng(container.Reader("Vertraege"))
                                Case "ARTIKELSELECED"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelSeleced")) Then Continue For
                                    result.ArtikelSeleced = CLng(container.Reader("ArtikelSeleced"))
                                Case "EINGANGSBELEGKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EingangsBelegKopf")) Then Continue For
                                    result.EingangsBelegKopf = CLng(container.Reader("EingangsBelegKopf")) 'eingang
                                Case "EINGANGSBELEGPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EingangsBelegPos")) Then Continue For
                                    result.EingangsBelegPos = CLng(container.Reader("EingangsBelegPos")) 'eingang
                                Case "TEMPBGRPBESTELL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempBGRPBestell")) Then Continue For
                                    result.TempBGRPBestell = CLng(container.Reader("TempBGRPBestell"))
                                Case "SMTP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SMTP")) Then Continue For
                                    result.SMTP = CLng(container.Reader("SMTP"))
                                Case "KOMMISSIONSNO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KommissionsNo")) Then Continue For
                                    result.KommissionsNo = CLng(container.Reader("KommissionsNo"))
                                Case "PROJEKTNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektNummer")) Then Continue For
                                    result.ProjektNummer = CLng(container.Reader("ProjektNummer"))
                                Case "ANGEBOTPOSZUSATZTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AngebotPosZusatzText")) Then Continue For
                                    result.AngebotPosZusatzText = CLng(container.Reader("AngebotPosZusatzText"))
                                Case "AUFTRAGPOSZUSATZTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragPosZusatzText")) Then Continue For
                                    result.AuftragPosZusatzText = CLng(container.Reader("AuftragPosZusatzText"))
                                Case "ARTIKELZUSATZTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelZusatzText")) Then Continue For
                                    result.ArtikelZusatzText = CLng(container.Reader("ArtikelZusatzText"))
                                Case "TICKET"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Ticket")) Then Continue For
                                    result.Ticket = CLng(container.Reader("Ticket"))
                                Case "TEMPSBDRUCK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TempSBDruck")) Then Continue For
                                    result.TempSBDruck = CLng(container.Reader("TempSBDruck"))
                                Case "ASPBANKVERBINDUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ASPBankverbindung")) Then Continue For
                                    result.ASPBankverbindung = CLng(container.Reader("ASPBankverbindung"))
                                Case "MANARTHIST"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ManArtHist")) Then Continue For
                                    result.ManArtHist = CLng(container.Reader("ManArtHist"))
                                Case "ZAHLUNGSSTATISTIK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZahlungsStatistik")) Then Continue For
                                    result.ZahlungsStatistik = CLng(container.Reader("ZahlungsStatistik"))
                                Case "ZEITERFASSUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Zeiterfassung")) Then Continue For
                                    result.Zeiterfassung = CLng(container.Reader("Zeiterfassung"))
                                Case "BELASTUNGSANZEIGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Belastungsanzeige")) Then Continue For
                                    result.Belastungsanzeige = CLng(container.Reader("Belastungsanzeige"))
                                Case "LEK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("LEK")) Then Continue For
                                    result.LEK = CLng(container.Reader("LEK"))
                                Case "FEIERTAGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Feiertage")) Then Continue For
                                    result.Feiertage = CLng(container.Reader("Feiertage"))
                                Case "EMISMAIL", "ALTATECMAIL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECMail")) Then Continue For
                                    result.ALTATECMail = CLng(container.Reader("ALTATECMail"))
                                Case "TEILEVERWALTUNGKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TeileverwaltungKopf")) Then Continue For
                                    result.TeileverwaltungKopf = CLng(container.Reader("TeileverwaltungKopf"))
                                Case "TEILEVERWALTUNGHISTORIE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TeileverwaltungHistorie")) Then Continue For
                                    result.TeileverwaltungHistorie = CLng(container.Reader("TeileverwaltungHistorie"))
                                Case "ARTIKELINVENTURSTAPEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelInventurStapel")) Then Continue For
                                    result.ArtikelInventurStapel = CLng(container.Reader("ArtikelInventurStapel"))
                                Case "URLAUBSNR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Urlaubsnr")) Then Continue For
                                    result.Urlaubsnr = CLng(container.Reader("Urlaubsnr"))
                                Case "KUNDENWGRABATT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("KundenWGRabatt")) Then Continue For
                                    result.KundenWGRabatt = CLng(container.Reader("KundenWGRabatt"))
                                Case "ROHSTOFFE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Rohstoffe")) Then Continue For
                                    result.Rohstoffe = CLng(container.Reader("Rohstoffe"))
                                Case "TSTAMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then Continue For
                                    result.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "EGIS_WARENKORB"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("egis_warenkorb")) Then Continue For
                                    result.egis_warenkorb = CLng(container.Reader("egis_warenkorb"))
                                Case "WKAUFTRAGKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("wkauftragkopf")) Then Continue For
                                    result.wkauftragkopf = CLng(container.Reader("wkauftragkopf"))
                                Case "WKAUFTRAGPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("wkauftragpos")) Then Continue For
                                    result.wkauftragpos = CLng(container.Reader("wkauftragpos"))
                                Case "CHARGEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Chargen")) Then Continue For
                                    result.Chargen = CLng(container.Reader("Chargen"))
                                Case "S_VARIABLEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("s_variablen")) Then Continue For
                                    result.s_variablen = CLng(container.Reader("s_variablen"))
                                Case "ADRESSENANLAGEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AdressenAnlagen")) Then Continue For
                                    result.AdressenAnlagen = CLng(container.Reader("AdressenAnlagen"))
                                Case "BESTELLPOSZUSATZTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BestellPosZusatzText")) Then Continue For
                                    result.BestellPosZusatzText = CLng(container.Reader("BestellPosZusatzText"))
                                Case "PREISANFRAGEZUSATZTEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PreisanfrageZusatzText")) Then Continue For
                                    result.PreisanfrageZusatzText = CLng(container.Reader("PreisanfrageZusatzText"))
                                Case "PREISANFRAGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Preisanfrage")) Then Continue For
                                    result.Preisanfrage = CLng(container.Reader("Preisanfrage"))
                                Case "PREISANFRAGEPOSARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PreisanfragePOSArtikel")) Then Continue For
                                    result.PreisanfragePOSArtikel = CLng(container.Reader("PreisanfragePOSArtikel"))
                                Case "PREISANFRAGEPOSLIEFERANT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PreisanfragePOSLieferant")) Then Continue For
                                    result.PreisanfragePOSLieferant = CLng(container.Reader("PreisanfragePOSLieferant"))
                                Case "RMA_KOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("rma_kopf")) Then Continue For
                                    result.rma_kopf = CLng(container.Reader("rma_kopf"))
                                Case "RMA_POS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("rma_pos")) Then Continue For
                                    result.rma_pos = CLng(container.Reader("rma_pos"))
                                Case "ADRESSENTKANLAGEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("adressentkanlagen")) Then Continue For
                                    result.adressentkanlagen = CLng(container.Reader("adressentkanlagen"))
                                Case "PACKLISTESTRUKTUR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("PackListeStruktur")) Then Continue For
                                    result.PackListeStruktur = CLng(container.Reader("PackListeStruktur"))
                                Case "CHARGENHISTORIE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ChargenHistorie")) Then Continue For
                                    result.ChargenHistorie = CLng(container.Reader("ChargenHistorie"))
                                Case "PROJEKTSTEUERUNGKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("projektsteuerungkopf")) Then Continue For
                                    result.projektsteuerungkopf = CLng(container.Reader("projektsteuerungkopf"))
                                Case "PROJEKTSTEUERUNGPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("projektsteuerungpos")) Then Continue For
                                    result.projektsteuerungpos = CLng(container.Reader("projektsteuerungpos"))
                                Case "SCHULUNGENKOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("schulungenkopf")) Then Continue For
                                    result.schulungenkopf = CLng(container.Reader("schulungenkopf"))
                                Case "SCHULUNGENPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("schulungenpos")) Then Continue For
                                    result.schulungenpos = CLng(container.Reader("schulungenpos"))
                                Case "PROJEKTSTEUERUNGTEILNEHMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("projektsteuerungteilnehmer")) Then Continue For
                                    result.projektsteuerungteilnehmer = CLng(container.Reader("projektsteuerungteilnehmer"))
                                Case "EGEKO_KOPF"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("egeko_kopf")) Then Continue For
                                    result.egeko_kopf = CLng(container.Reader("egeko_kopf"))
                                Case "EGEKO_POS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("egeko_pos")) Then Continue For
                                    result.egeko_pos = CLng(container.Reader("egeko_pos"))
                                Case "MONTAGEPLANUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("montageplanung")) Then Continue For
                                    result.montageplanung = CLng(container.Reader("montageplanung"))
                                Case "MONTAGEBERICHTE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("montageberichte")) Then Continue For
                                    result.montageberichte = CLng(container.Reader("montageberichte"))
                                Case "MONTAGEBERICHTE_STUNDEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("montageberichte_stunden")) Then Continue For
                                    result.montageberichte_stunden = CLng(container.Reader("montageberichte_stunden"))
                                Case "DATEIANHANG_ORDNER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dateianhang_ordner")) Then Continue For
                                    result.dateianhang_ordner = CLng(container.Reader("dateianhang_ordner"))
                                Case "MONTAGEPLANUNG_MITARBEITER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("montageplanung_mitarbeiter")) Then Continue For
                                    result.montageplanung_mitarbeiter = CLng(container.Reader("montageplanung_mitarbeiter"))
                                Case "SERVERDRUCKER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("serverdrucker")) Then Continue For
                                    result.serverdrucker = CLng(container.Reader("serverdrucker"))
                                Case "MONTAGEPLANUNG_KAPAZITAET"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("montageplanung_kapazitaet")) Then Continue For
                                    result.montageplanung_kapazitaet = CLng(container.Reader("montageplanung_kapazitaet"))
                                Case "AKONTOPOS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("akontopos")) Then Continue For
                                    result.akontopos = CLng(container.Reader("akontopos"))
                                Case "ECOMMERCE_ARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ecommerce_artikel")) Then Continue For
                                    result.ecommerce_artikel = CLng(container.Reader("ecommerce_artikel"))
                                Case "ECOMMERCE_WARENGRUPPEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ecommerce_warengruppen")) Then Continue For
                                    result.ecommerce_warengruppen = CLng(container.Reader("ecommerce_warengruppen"))
                                Case "RMA_ERSATZARTIKEL"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("rma_ersatzartikel")) Then Continue For
                                    result.rma_ersatzartikel = CLng(container.Reader("rma_ersatzartikel"))
                                Case "BELEGWASSERZEICHEN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("belegwasserzeichen")) Then Continue For
                                    result.belegwasserzeichen = CLng(container.Reader("belegwasserzeichen"))
                            End Select
                        Next
                    End If

                    result.Database = Datenbank

                    arr.Add(result)
                End While
            End If
        End Using
        Return arr
    End Function

End Class
