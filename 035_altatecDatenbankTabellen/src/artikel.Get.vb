Imports altatec.Database
Imports altatec.MVVM

Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Partial Public Class artikel
    Inherits EntitieBase

    ''' <summary>
    ''' Rückgabe aller selectierten Artikel
    ''' </summary>
    Public Function Getartikel(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of artikel)

        Dim Listeartikel As New ObservableCollection(Of artikel)

        altatecClient.Init(Nothing)

        Dim strSql As String = String.Empty

        Dim Felder = Split(sFelder.ToUpper.Replace("ARTIKEL.", ""), ",")

        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                strSql = "SELECT * FROM artikel;"
            Else
                strSql = String.Format("SELECT * FROM artikel WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                strSql = String.Format("SELECT {0} FROM artikel;", sFelder)
            Else
                strSql = String.Format("SELECT {0} FROM artikel WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        If WhereBediengung = String.Empty Then
            strSql = String.Format("SELECT {0} FROM artikel;", sFelder)
        Else
            strSql = String.Format("SELECT {0} FROM artikel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using container = altatec.Database.MySql.GetContainer(strSql, Datenbank)
            Dim reader As MySqlDataReader = container.Reader

            If reader.HasRows Then
                While reader.Read

                    Dim tempartikel As New artikel

                    If sFelder = "*" Then

                        If Not reader.IsDBNull(0) Then tempartikel.Nummer = CLng(reader("Nummer"))
                        If Not reader.IsDBNull(1) Then tempartikel.ArtikelNummerKunde = reader("ArtikelNummerKunde").ToString()
                        If Not reader.IsDBNull(2) Then tempartikel.Artikelbezeichnung = reader("Artikelbezeichnung").ToString()
                        If Not reader.IsDBNull(3) Then tempartikel.Mengeneinheit = reader("Mengeneinheit").ToString()
                        If Not reader.IsDBNull(4) Then tempartikel.Preis = reader("Preis").ToString()
                        If Not reader.IsDBNull(5) Then tempartikel.PreisEuro = reader("PreisEuro").ToString()
                        If Not reader.IsDBNull(6) Then tempartikel.Ertragskonten = reader("Ertragskonten").ToString()
                        If Not reader.IsDBNull(7) Then tempartikel.ErtragskontenText = reader("ErtragskontenText").ToString()
                        If Not reader.IsDBNull(8) Then tempartikel.Geändert_Von = reader("Geändert_Von").ToString()
                        If Not reader.IsDBNull(9) Then tempartikel.Geändert_Am = reader.GetDateTime("Geändert_Am")
                        If Not reader.IsDBNull(10) Then tempartikel.Angelegt_Von = reader("Angelegt_Von").ToString()
                        If Not reader.IsDBNull(11) Then tempartikel.Angelegt_Am = reader.GetDateTime("Angelegt_Am")
                        If Not reader.IsDBNull(12) Then tempartikel.Kundennnummer = CLng(reader("Kundennnummer"))
                        If Not reader.IsDBNull(13) Then tempartikel.Kundenname = reader("Kundenname").ToString()
                        If Not reader.IsDBNull(14) Then tempartikel.Matchcode = reader("Matchcode").ToString()
                        If Not reader.IsDBNull(15) Then tempartikel.Warengruppe = reader("Warengruppe").ToString()
                        If Not reader.IsDBNull(16) Then tempartikel.Provision = reader("Provision").ToString()
                        If Not reader.IsDBNull(17) Then tempartikel.EKPreis = reader("EKPreis").ToString()
                        If Not reader.IsDBNull(18) Then tempartikel.EKPreisEuro = reader("EKPreisEuro").ToString()
                        If Not reader.IsDBNull(19) Then tempartikel.MinVKPreis = reader("MinVKPreis").ToString()
                        If Not reader.IsDBNull(20) Then tempartikel.MinVKPreisEuro = reader("MinVKPreisEuro").ToString()
                        If Not reader.IsDBNull(21) Then tempartikel.StammArtikel = CInt(reader("StammArtikel"))
                        If Not reader.IsDBNull(22) Then tempartikel.Mandant = CLng(reader("Mandant"))
                        If Not reader.IsDBNull(23) Then tempartikel.Kategorienummer = CLng(reader("Kategorienummer"))
                        If Not reader.IsDBNull(24) Then tempartikel.Kategoriename = reader("Kategoriename").ToString()
                        If Not reader.IsDBNull(25) Then tempartikel.MwSt = reader("MwSt").ToString()
                        If Not reader.IsDBNull(26) Then tempartikel.MindestBestellMenge = reader("MindestBestellMenge").ToString()
                        If Not reader.IsDBNull(27) Then tempartikel.ArtikelbezeichnungE = reader("ArtikelbezeichnungE").ToString()
                        If Not reader.IsDBNull(28) Then tempartikel.Artikelbeschreibung = reader("Artikelbeschreibung").ToString()
                        If Not reader.IsDBNull(29) Then tempartikel.ArtikelbeschreibungE = reader("ArtikelbeschreibungE").ToString()
                        If Not reader.IsDBNull(30) Then tempartikel.LieferzeitTage = reader("LieferzeitTage").ToString()
                        If Not reader.IsDBNull(31) Then tempartikel.Variantennummer = reader("Variantennummer").ToString()
                        If Not reader.IsDBNull(32) Then tempartikel.Stammvariante = CInt(reader("Stammvariante"))
                        If Not reader.IsDBNull(33) Then tempartikel.Variantenname1 = reader("Variantenname1").ToString()
                        If Not reader.IsDBNull(34) Then tempartikel.Variantenname2 = reader("Variantenname2").ToString()
                        If Not reader.IsDBNull(35) Then tempartikel.Grundpreis2DM = reader("Grundpreis2DM").ToString()
                        If Not reader.IsDBNull(36) Then tempartikel.Grundpreis2Euro = reader("Grundpreis2Euro").ToString()
                        If Not reader.IsDBNull(37) Then tempartikel.Grundpreis3DM = reader("Grundpreis3DM").ToString()
                        If Not reader.IsDBNull(38) Then tempartikel.Grundpreis3Euro = reader("Grundpreis3Euro").ToString()
                        If Not reader.IsDBNull(39) Then tempartikel.Untervariante = CInt(reader("Untervariante"))
                        If Not reader.IsDBNull(40) Then tempartikel.WEBExport = CInt(reader("WEBExport"))
                        If Not reader.IsDBNull(41) Then tempartikel.TEMP = CLng(reader("TEMP"))
                        If Not reader.IsDBNull(42) Then tempartikel.dblEKDM = CDbl(reader("dblEKDM"))
                        If Not reader.IsDBNull(43) Then tempartikel.dblEKEuro = CDbl(reader("dblEKEuro"))
                        If Not reader.IsDBNull(44) Then tempartikel.Variantennummer2 = reader("Variantennummer2").ToString()
                        If Not reader.IsDBNull(45) Then tempartikel.Variantennummer1 = reader("Variantennummer1").ToString()
                        If Not reader.IsDBNull(46) Then tempartikel.Bestand = reader("Bestand").ToString()
                        If Not reader.IsDBNull(47) Then tempartikel.MindestBestand = reader("MindestBestand").ToString()
                        If Not reader.IsDBNull(48) Then tempartikel.BestandReserviert = reader("BestandReserviert").ToString()
                        If Not reader.IsDBNull(49) Then tempartikel.BestandBestellt = reader("BestandBestellt").ToString()
                        If Not reader.IsDBNull(50) Then tempartikel.Warenzollnummer = reader("Warenzollnummer").ToString()
                        If Not reader.IsDBNull(51) Then tempartikel.Preisliste = CInt(reader("Preisliste"))
                        If Not reader.IsDBNull(52) Then tempartikel.SeriennummerJN = CInt(reader("SeriennummerJN"))
                        If Not reader.IsDBNull(53) Then tempartikel.dblPreisDEM = CDbl(reader("dblPreisDEM"))
                        If Not reader.IsDBNull(54) Then tempartikel.dblPreisEUR = CDbl(reader("dblPreisEUR"))
                        If Not reader.IsDBNull(55) Then tempartikel.LBewertung = CInt(reader("LBewertung"))
                        If Not reader.IsDBNull(56) Then tempartikel.Lagerbewertung = reader("Lagerbewertung").ToString()
                        If Not reader.IsDBNull(57) Then tempartikel.dblLagerbewertung = CDbl(reader("dblLagerbewertung"))
                        If Not reader.IsDBNull(58) Then tempartikel.GesamtRabatt = CInt(reader("GesamtRabatt"))
                        If Not reader.IsDBNull(59) Then tempartikel.ME_X_Stueck = CLng(reader("ME_X_Stueck"))
                        If Not reader.IsDBNull(60) Then tempartikel.LBewertung2 = CInt(reader("LBewertung2"))
                        If Not reader.IsDBNull(61) Then tempartikel.SonstigesJN01 = CInt(reader("SonstigesJN01"))
                        If Not reader.IsDBNull(62) Then tempartikel.SonstigesJN02 = CInt(reader("SonstigesJN02"))
                        If Not reader.IsDBNull(63) Then tempartikel.SonstigesJN03 = CInt(reader("SonstigesJN03"))
                        If Not reader.IsDBNull(64) Then tempartikel.SonstigesJN04 = CInt(reader("SonstigesJN04"))
                        If Not reader.IsDBNull(65) Then tempartikel.SonstigesJN05 = CInt(reader("SonstigesJN05"))
                        If Not reader.IsDBNull(66) Then tempartikel.SonstigesJN06 = CInt(reader("SonstigesJN06"))
                        If Not reader.IsDBNull(67) Then tempartikel.SonstigesJN07 = CInt(reader("SonstigesJN07"))
                        If Not reader.IsDBNull(68) Then tempartikel.SonstigesJN08 = CInt(reader("SonstigesJN08"))
                        If Not reader.IsDBNull(69) Then tempartikel.SonstigesJN09 = CInt(reader("SonstigesJN09"))
                        If Not reader.IsDBNull(70) Then tempartikel.SonstigesJN10 = CInt(reader("SonstigesJN10"))
                        If Not reader.IsDBNull(71) Then tempartikel.SonstigesText01 = reader("SonstigesText01").ToString()
                        If Not reader.IsDBNull(72) Then tempartikel.SonstigesText02 = reader("SonstigesText02").ToString()
                        If Not reader.IsDBNull(73) Then tempartikel.SonstigesText03 = reader("SonstigesText03").ToString()
                        If Not reader.IsDBNull(74) Then tempartikel.SonstigesText04 = reader("SonstigesText04").ToString()
                        If Not reader.IsDBNull(75) Then tempartikel.SonstigesText05 = reader("SonstigesText05").ToString()
                        If Not reader.IsDBNull(76) Then tempartikel.SonstigesText06 = reader("SonstigesText06").ToString()
                        If Not reader.IsDBNull(77) Then tempartikel.SonstigesText07 = reader("SonstigesText07").ToString()
                        If Not reader.IsDBNull(78) Then tempartikel.SonstigesText08 = reader("SonstigesText08").ToString()
                        If Not reader.IsDBNull(79) Then tempartikel.SonstigesText09 = reader("SonstigesText09").ToString()
                        If Not reader.IsDBNull(80) Then tempartikel.SonstigesText10 = reader("SonstigesText10").ToString()
                        If Not reader.IsDBNull(81) Then tempartikel.SonstigesMemo01 = reader("SonstigesMemo01").ToString()
                        If Not reader.IsDBNull(82) Then tempartikel.SonstigesMemo02 = reader("SonstigesMemo02").ToString()
                        If Not reader.IsDBNull(83) Then tempartikel.SonstigesMemo03 = reader("SonstigesMemo03").ToString()
                        If Not reader.IsDBNull(84) Then tempartikel.SonstigesMemo04 = reader("SonstigesMemo04").ToString()
                        If Not reader.IsDBNull(85) Then tempartikel.SonstigesMemo05 = reader("SonstigesMemo05").ToString()
                        If Not reader.IsDBNull(86) Then tempartikel.SonstigesMemo06 = reader("SonstigesMemo06").ToString()
                        If Not reader.IsDBNull(87) Then tempartikel.SonstigesMemo07 = reader("SonstigesMemo07").ToString()
                        If Not reader.IsDBNull(88) Then tempartikel.SonstigesMemo08 = reader("SonstigesMemo08").ToString()
                        If Not reader.IsDBNull(89) Then tempartikel.SonstigesMemo09 = reader("SonstigesMemo09").ToString()
                        If Not reader.IsDBNull(90) Then tempartikel.SonstigesMemo10 = reader("SonstigesMemo10").ToString()
                        If Not reader.IsDBNull(91) Then tempartikel.HauptArtikelJN = CInt(reader("HauptArtikelJN"))
                        If Not reader.IsDBNull(92) Then tempartikel.dblBestand = CDbl(reader("dblBestand"))
                        If Not reader.IsDBNull(93) Then tempartikel.dblMinBestand = CDbl(reader("dblMinBestand"))
                        If Not reader.IsDBNull(94) Then tempartikel.dblAuftragBestand = CDbl(reader("dblAuftragBestand"))
                        If Not reader.IsDBNull(95) Then tempartikel.dblTotalBestand = CDbl(reader("dblTotalBestand"))
                        If Not reader.IsDBNull(96) Then tempartikel.dblProduktionBestand = CDbl(reader("dblProduktionBestand"))
                        If Not reader.IsDBNull(97) Then tempartikel.dblBestelltBestand = CDbl(reader("dblBestelltBestand"))
                        If Not reader.IsDBNull(98) Then tempartikel.BarCode = reader("BarCode").ToString()
                        If Not reader.IsDBNull(99) Then tempartikel.EANCode = reader("EANCode").ToString()
                        If Not reader.IsDBNull(100) Then tempartikel.products_id = CLng(reader("products_id"))
                        If Not reader.IsDBNull(101) Then tempartikel.dblBestellt = CDbl(reader("dblBestellt"))
                        If Not reader.IsDBNull(102) Then tempartikel.Bestellnummern = reader("Bestellnummern").ToString()
                        If Not reader.IsDBNull(103) Then tempartikel.Option1 = CLng(reader("Option1"))
                        If Not reader.IsDBNull(104) Then tempartikel.Option2 = CLng(reader("Option2"))
                        If Not reader.IsDBNull(105) Then tempartikel.Option3 = CLng(reader("Option3"))
                        If Not reader.IsDBNull(106) Then tempartikel.Option4 = CLng(reader("Option4"))
                        If Not reader.IsDBNull(107) Then tempartikel.Option5 = CLng(reader("Option5"))
                        If Not reader.IsDBNull(108) Then tempartikel.Gewicht = CLng(reader("Gewicht"))
                        If Not reader.IsDBNull(109) Then tempartikel.SollBestand = CDbl(reader("SollBestand"))
                        If Not reader.IsDBNull(110) Then tempartikel.Verpackung = reader("Verpackung").ToString()
                        If Not reader.IsDBNull(111) Then tempartikel.Stueck = CLng(reader("Stueck"))
                        If Not reader.IsDBNull(112) Then tempartikel.Herstellernummer = reader("Herstellernummer").ToString()
                        If Not reader.IsDBNull(113) Then tempartikel.Chargen = CInt(reader("Chargen"))
                        If Not reader.IsDBNull(114) Then tempartikel.Preisliste2 = CInt(reader("Preisliste2"))
                        If Not reader.IsDBNull(115) Then tempartikel.Preisliste3 = CInt(reader("Preisliste3"))
                        If Not reader.IsDBNull(116) Then tempartikel.Preisliste4 = CInt(reader("Preisliste4"))
                        If Not reader.IsDBNull(117) Then tempartikel.Preisliste5 = CInt(reader("Preisliste5"))
                        If Not reader.IsDBNull(118) Then tempartikel.Kontonummer = reader("Kontonummer").ToString()
                        If Not reader.IsDBNull(119) Then tempartikel.EKMin = CDbl(reader("EKMin"))
                        If Not reader.IsDBNull(120) Then tempartikel.EKMax = CDbl(reader("EKMax"))
                        If Not reader.IsDBNull(121) Then tempartikel.EKMittel1 = CDbl(reader("EKMittel1"))
                        If Not reader.IsDBNull(122) Then tempartikel.EKMittel2 = CDbl(reader("EKMittel2"))
                        If Not reader.IsDBNull(123) Then tempartikel.EKLast = CDbl(reader("EKLast"))
                        If Not reader.IsDBNull(124) Then tempartikel.PreisTemp = CDbl(reader("PreisTemp"))
                        If Not reader.IsDBNull(125) Then tempartikel.Inventar = CDbl(reader("Inventar"))
                        If Not reader.IsDBNull(126) Then tempartikel.InventarAlt = CDbl(reader("InventarAlt"))
                        If Not reader.IsDBNull(127) Then tempartikel.InventarFaktor = CDbl(reader("InventarFaktor"))
                        If Not reader.IsDBNull(128) Then tempartikel.Rabattgruppe = CDbl(reader("Rabattgruppe"))
                        If Not reader.IsDBNull(129) Then tempartikel.Hoch = CDbl(reader("Hoch"))
                        If Not reader.IsDBNull(130) Then tempartikel.Breit = CDbl(reader("Breit"))
                        If Not reader.IsDBNull(131) Then tempartikel.Tief = CDbl(reader("Tief"))
                        If Not reader.IsDBNull(132) Then tempartikel.ArtBezKurz = reader("ArtBezKurz").ToString()
                        If Not reader.IsDBNull(133) Then tempartikel.PLPreis1 = CDbl(reader("PLPreis1"))
                        If Not reader.IsDBNull(134) Then tempartikel.PLPreis2 = CDbl(reader("PLPreis2"))
                        If Not reader.IsDBNull(135) Then tempartikel.AnzPackstuecke = reader("AnzPackstuecke").ToString()
                        If Not reader.IsDBNull(136) Then tempartikel.TempSelect = CInt(reader("TempSelect"))
                        If Not reader.IsDBNull(137) Then tempartikel.Artikelgruppe = reader("Artikelgruppe").ToString()
                        If Not reader.IsDBNull(138) Then tempartikel.ErsatzArNo = reader("ErsatzArNo").ToString()
                        If Not reader.IsDBNull(139) Then tempartikel.MengeVPE = CDbl(reader("MengeVPE"))
                        If Not reader.IsDBNull(140) Then tempartikel.Grundpreis4Euro = reader("Grundpreis4Euro").ToString()
                        If Not reader.IsDBNull(141) Then tempartikel.Grundpreis5Euro = reader("Grundpreis5Euro").ToString()
                        If Not reader.IsDBNull(142) Then tempartikel.Grundpreis6Euro = reader("Grundpreis6Euro").ToString()
                        If Not reader.IsDBNull(143) Then tempartikel.Warengruppe2 = reader("Warengruppe2").ToString()
                        If Not reader.IsDBNull(144) Then tempartikel.Grundpreis1Prozent = CDbl(reader("Grundpreis1Prozent"))
                        If Not reader.IsDBNull(145) Then tempartikel.Grundpreis2Prozent = CDbl(reader("Grundpreis2Prozent"))
                        If Not reader.IsDBNull(146) Then tempartikel.Grundpreis3Prozent = CDbl(reader("Grundpreis3Prozent"))
                        If Not reader.IsDBNull(147) Then tempartikel.Grundpreis4Prozent = CDbl(reader("Grundpreis4Prozent"))
                        If Not reader.IsDBNull(148) Then tempartikel.Grundpreis5Prozent = CDbl(reader("Grundpreis5Prozent"))
                        If Not reader.IsDBNull(149) Then tempartikel.Grundpreis6Prozent = CDbl(reader("Grundpreis6Prozent"))
                        If Not reader.IsDBNull(150) Then tempartikel.Hersteller = reader("Hersteller").ToString()
                        If Not reader.IsDBNull(151) Then tempartikel.ShopJN = CInt(reader("ShopJN"))
                        If Not reader.IsDBNull(152) Then tempartikel.NeuerVK1 = CDbl(reader("NeuerVK1"))
                        If Not reader.IsDBNull(153) Then tempartikel.NeuerVK2 = CDbl(reader("NeuerVK2"))
                        If Not reader.IsDBNull(154) Then tempartikel.NeuerVK3 = CDbl(reader("NeuerVK3"))
                        If Not reader.IsDBNull(155) Then tempartikel.NeuerVK4 = CDbl(reader("NeuerVK4"))
                        If Not reader.IsDBNull(156) Then tempartikel.NeuerVK5 = CDbl(reader("NeuerVK5"))
                        If Not reader.IsDBNull(157) Then tempartikel.NeuerVK6 = CDbl(reader("NeuerVK6"))
                        If Not reader.IsDBNull(158) Then tempartikel.NeuerVKGueltigAb = reader.GetDateTime("NeuerVKGueltigAb")
                        If Not reader.IsDBNull(159) Then tempartikel.EOL = CInt(reader("EOL"))
                        If Not reader.IsDBNull(160) Then tempartikel.dblDurchschnittspreis = CDbl(reader("dblDurchschnittspreis"))
                        If Not reader.IsDBNull(161) Then tempartikel.Durchschnittspreis = reader("Durchschnittspreis").ToString()
                        If Not reader.IsDBNull(162) Then tempartikel.PCSImportJN = CInt(reader("PCSImportJN"))
                        If Not reader.IsDBNull(163) Then tempartikel.WWW = reader("WWW").ToString()
                        If Not reader.IsDBNull(164) Then tempartikel.Katalogseite = reader("Katalogseite").ToString()
                        If Not reader.IsDBNull(165) Then tempartikel.MKZ = reader("MKZ").ToString()
                        If Not reader.IsDBNull(166) Then tempartikel.TStamp = reader.GetDateTime("TStamp")
                        If Not reader.IsDBNull(167) Then tempartikel.Warengruppe3 = reader("Warengruppe3").ToString()
                        If Not reader.IsDBNull(168) Then tempartikel.Warengruppe4 = reader("Warengruppe4").ToString()
                        If Not reader.IsDBNull(169) Then tempartikel.Warengruppe5 = reader("Warengruppe5").ToString()
                        If Not reader.IsDBNull(170) Then tempartikel.PfadBilder = reader("PfadBilder").ToString()
                        If Not reader.IsDBNull(171) Then tempartikel.PfadURL = reader("PfadURL").ToString()
                        If Not reader.IsDBNull(172) Then tempartikel.PfadBilder2 = reader("PfadBilder2").ToString()
                        If Not reader.IsDBNull(173) Then tempartikel.PfadBilder3 = reader("PfadBilder3").ToString()
                        If Not reader.IsDBNull(174) Then tempartikel.PfadBilder4 = reader("PfadBilder4").ToString()
                        If Not reader.IsDBNull(175) Then tempartikel.PfadBilder5 = reader("PfadBilder5").ToString()
                        If Not reader.IsDBNull(176) Then tempartikel.PfadDownloadDatei1 = reader("PfadDownloadDatei1").ToString()
                        If Not reader.IsDBNull(177) Then tempartikel.PfadDownloadDatei2 = reader("PfadDownloadDatei2").ToString()
                        If Not reader.IsDBNull(178) Then tempartikel.ArtikelWarengruppenID = CLng(reader("ArtikelWarengruppenID"))
                        If Not reader.IsDBNull(179) Then tempartikel.KundenText01 = reader("KundenText01").ToString()
                        If Not reader.IsDBNull(180) Then tempartikel.KundenText02 = reader("KundenText02").ToString()
                        If Not reader.IsDBNull(181) Then tempartikel.KundenText03 = reader("KundenText03").ToString()
                        If Not reader.IsDBNull(182) Then tempartikel.HauptLieferant = CLng(reader("HauptLieferant"))
                        If Not reader.IsDBNull(183) Then tempartikel.Kostenträger = reader("Kostenträger").ToString()
                        If Not reader.IsDBNull(184) Then tempartikel.PfadBilderWAWI = reader("PfadBilderWAWI").ToString()
                        If Not reader.IsDBNull(185) Then tempartikel.dblLIFO = CDbl(reader("dblLIFO"))
                        If Not reader.IsDBNull(186) Then tempartikel.TempText = reader("TempText").ToString()
                        If Not reader.IsDBNull(187) Then tempartikel.NettoGewicht = CDbl(reader("NettoGewicht"))
                        If Not reader.IsDBNull(188) Then tempartikel.EARGewicht = CDbl(reader("EARGewicht"))
                        If Not reader.IsDBNull(189) Then tempartikel.VerpGewichtPapier = CDbl(reader("VerpGewichtPapier"))
                        If Not reader.IsDBNull(190) Then tempartikel.VerpGewichtFolie = CDbl(reader("VerpGewichtFolie"))
                        If Not reader.IsDBNull(191) Then tempartikel.VerpGewichtMetall = CDbl(reader("VerpGewichtMetall"))
                        If Not reader.IsDBNull(192) Then tempartikel.dblBestandSoll = CDbl(reader("dblBestandSoll"))
                        If Not reader.IsDBNull(193) Then tempartikel.dblFIFO = CDbl(reader("dblFIFO"))
                        If Not reader.IsDBNull(194) Then tempartikel.TempJaNein = CInt(reader("TempJaNein"))
                        If Not reader.IsDBNull(195) Then tempartikel.VK_CHF = reader("VK_CHF").ToString()
                        If Not reader.IsDBNull(196) Then tempartikel.VK_USD = reader("VK_USD").ToString()
                        If Not reader.IsDBNull(197) Then tempartikel.Endverbraucher_EUR = reader("Endverbraucher_EUR").ToString()
                        If Not reader.IsDBNull(198) Then tempartikel.Endverbraucher_CHF = reader("Endverbraucher_CHF").ToString()
                        If Not reader.IsDBNull(199) Then tempartikel.Endverbraucher_USD = reader("Endverbraucher_USD").ToString()
                        If Not reader.IsDBNull(200) Then tempartikel.TEMPBestLager = reader("TEMPBestLager").ToString()
                        If Not reader.IsDBNull(201) Then tempartikel.Zubehoergruppe = reader("Zubehoergruppe").ToString()
                        If Not reader.IsDBNull(202) Then tempartikel.dblMittlerer24Mon = CDbl(reader("dblMittlerer24Mon"))
                        If Not reader.IsDBNull(203) Then tempartikel.intrahandel_export_jn = CInt(reader("intrahandel_export_jn"))
                        If Not reader.IsDBNull(204) Then tempartikel.EARKategorie = reader("EARKategorie").ToString()
                        If Not reader.IsDBNull(205) Then tempartikel.EARRücklaufquote = reader("EARRücklaufquote").ToString()
                        If Not reader.IsDBNull(206) Then tempartikel.EARLebensdauer = reader("EARLebensdauer").ToString()
                        If Not reader.IsDBNull(207) Then tempartikel.EAREntsorgungskosten = CDbl(reader("EAREntsorgungskosten"))
                        If Not reader.IsDBNull(208) Then tempartikel.EARArtikelJN = CInt(reader("EARArtikelJN"))
                        If Not reader.IsDBNull(209) Then tempartikel.Notiz = reader("Notiz").ToString()
                        If Not reader.IsDBNull(210) Then tempartikel.SonderartikelJN = CInt(reader("SonderartikelJN"))
                        If Not reader.IsDBNull(211) Then tempartikel.AttributeTemplate = reader("AttributeTemplate").ToString()
                        If Not reader.IsDBNull(212) Then tempartikel.HTMLTemplate = reader("HTMLTemplate").ToString()
                        If Not reader.IsDBNull(213) Then tempartikel.LagerJN = CInt(reader("LagerJN"))
                        If Not reader.IsDBNull(214) Then tempartikel.Preisliste6 = CLng(reader("Preisliste6"))
                        If Not reader.IsDBNull(215) Then tempartikel.Preisliste7 = CLng(reader("Preisliste7"))
                        If Not reader.IsDBNull(216) Then tempartikel.Preisliste8 = CLng(reader("Preisliste8"))
                        If Not reader.IsDBNull(217) Then tempartikel.Preisliste9 = CLng(reader("Preisliste9"))
                        If Not reader.IsDBNull(218) Then tempartikel.Preisliste10 = CLng(reader("Preisliste10"))
                        If Not reader.IsDBNull(219) Then tempartikel.Preisliste11 = CLng(reader("Preisliste11"))
                        If Not reader.IsDBNull(220) Then tempartikel.Preisliste12 = CLng(reader("Preisliste12"))
                        If Not reader.IsDBNull(221) Then tempartikel.Preisliste13 = CLng(reader("Preisliste13"))
                        If Not reader.IsDBNull(222) Then tempartikel.Preisliste14 = CLng(reader("Preisliste14"))
                        If Not reader.IsDBNull(223) Then tempartikel.Preisliste15 = CLng(reader("Preisliste15"))
                        If Not reader.IsDBNull(224) Then tempartikel.Preisliste16 = CLng(reader("Preisliste16"))
                        If Not reader.IsDBNull(225) Then tempartikel.Preisliste17 = CLng(reader("Preisliste17"))
                        If Not reader.IsDBNull(226) Then tempartikel.Preisliste18 = CLng(reader("Preisliste18"))
                        If Not reader.IsDBNull(227) Then tempartikel.Preisliste19 = CLng(reader("Preisliste19"))
                        If Not reader.IsDBNull(228) Then tempartikel.Preisliste20 = CLng(reader("Preisliste20"))
                        If Not reader.IsDBNull(229) Then tempartikel.dblLegierungszuschlag = CDbl(reader("dblLegierungszuschlag"))
                        If Not reader.IsDBNull(230) Then tempartikel.dblMindermengenzuschlag = CDbl(reader("dblMindermengenzuschlag"))
                        If Not reader.IsDBNull(231) Then tempartikel.WartungspflichtJN = CInt(reader("WartungspflichtJN"))
                        If Not reader.IsDBNull(232) Then tempartikel.ProfilZylinderLaenge = CDbl(reader("ProfilZylinderLaenge"))
                        If Not reader.IsDBNull(233) Then tempartikel.Endverbraucher_KD1 = reader("Endverbraucher_KD1").ToString()
                        If Not reader.IsDBNull(234) Then tempartikel.Endverbraucher_KD2 = reader("Endverbraucher_KD2").ToString()
                        If Not reader.IsDBNull(235) Then tempartikel.Endverbraucher_KD3 = reader("Endverbraucher_KD3").ToString()
                        If Not reader.IsDBNull(236) Then tempartikel.Endverbraucher_KD4 = reader("Endverbraucher_KD4").ToString()
                        If Not reader.IsDBNull(237) Then tempartikel.Endverbraucher_KD5 = reader("Endverbraucher_KD5").ToString()
                        If Not reader.IsDBNull(238) Then tempartikel.Endverbraucher_KD6 = reader("Endverbraucher_KD6").ToString()
                        If Not reader.IsDBNull(239) Then tempartikel.DurchschittVerkaufMenge = CDbl(reader("DurchschittVerkaufMenge"))
                        If Not reader.IsDBNull(240) Then tempartikel.Reichweite = CDbl(reader("Reichweite"))
                        If Not reader.IsDBNull(241) Then tempartikel.VariantenUeberschrift1 = CLng(reader("VariantenUeberschrift1"))
                        If Not reader.IsDBNull(242) Then tempartikel.VariantenUeberschrift2 = CLng(reader("VariantenUeberschrift2"))
                        If Not reader.IsDBNull(243) Then tempartikel.AusschreibungsTextKurz = reader("AusschreibungsTextKurz").ToString()
                        If Not reader.IsDBNull(244) Then tempartikel.AusschreibungsTextLang = reader("AusschreibungsTextLang").ToString()
                        If Not reader.IsDBNull(245) Then tempartikel.LetzteInventur = reader.GetDateTime("LetzteInventur")

                    Else
                        For Each sElement As String In Felder
                            Select Case sElement.Trim
                                Case "NUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Nummer")) Then tempartikel.Nummer = CLng(reader("Nummer"))
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ArtikelNummerKunde")) Then tempartikel.ArtikelNummerKunde = reader("ArtikelNummerKunde").ToString()
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Artikelbezeichnung")) Then tempartikel.Artikelbezeichnung = reader("Artikelbezeichnung").ToString()
                                Case "MENGENEINHEIT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Mengeneinheit")) Then tempartikel.Mengeneinheit = reader("Mengeneinheit").ToString()
                                Case "PREIS"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preis")) Then tempartikel.Preis = reader("Preis").ToString()
                                Case "PREISEURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PreisEuro")) Then tempartikel.PreisEuro = reader("PreisEuro").ToString()
                                Case "ERTRAGSKONTEN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Ertragskonten")) Then tempartikel.Ertragskonten = reader("Ertragskonten").ToString()

                                Case "ERTRAGSKONTENTEXT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ErtragskontenText")) Then tempartikel.ErtragskontenText = reader("ErtragskontenText").ToString()

                                Case "GEÄNDERT_VON"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Geändert_Von")) Then tempartikel.Geändert_Von = reader("Geändert_Von").ToString()

                                Case "GEÄNDERT_AM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Geändert_Am")) Then tempartikel.Geändert_Am = reader.GetDateTime("Geändert_Am")

                                Case "ANGELEGT_VON"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Angelegt_Von")) Then tempartikel.Angelegt_Von = reader("Angelegt_Von").ToString()

                                Case "ANGELEGT_AM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Angelegt_Am")) Then tempartikel.Angelegt_Am = reader.GetDateTime("Angelegt_Am")

                                Case "KUNDENNNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kundennnummer")) Then tempartikel.Kundennnummer = CLng(reader("Kundennnummer"))

                                Case "KUNDENNAME"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kundenname")) Then tempartikel.Kundenname = reader("Kundenname").ToString()

                                Case "MATCHCODE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Matchcode")) Then tempartikel.Matchcode = reader("Matchcode").ToString()

                                Case "WARENGRUPPE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warengruppe")) Then tempartikel.Warengruppe = reader("Warengruppe").ToString()

                                Case "PROVISION"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Provision")) Then tempartikel.Provision = reader("Provision").ToString()

                                Case "EKPREIS"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKPreis")) Then tempartikel.EKPreis = reader("EKPreis").ToString()

                                Case "EKPREISEURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKPreisEuro")) Then tempartikel.EKPreisEuro = reader("EKPreisEuro").ToString()

                                Case "MINVKPREIS"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MinVKPreis")) Then tempartikel.MinVKPreis = reader("MinVKPreis").ToString()

                                Case "MINVKPREISEURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MinVKPreisEuro")) Then tempartikel.MinVKPreisEuro = reader("MinVKPreisEuro").ToString()

                                Case "STAMMARTIKEL"
                                    If Not reader.IsDBNull(reader.GetOrdinal("StammArtikel")) Then tempartikel.StammArtikel = CInt(reader("StammArtikel"))

                                Case "MANDANT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Mandant")) Then tempartikel.Mandant = CLng(reader("Mandant"))

                                Case "KATEGORIENUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kategorienummer")) Then tempartikel.Kategorienummer = CLng(reader("Kategorienummer"))

                                Case "KATEGORIENAME"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kategoriename")) Then tempartikel.Kategoriename = reader("Kategoriename").ToString()

                                Case "MWST"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MwSt")) Then tempartikel.MwSt = reader("MwSt").ToString()

                                Case "MINDESTBESTELLMENGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MindestBestellMenge")) Then tempartikel.MindestBestellMenge = reader("MindestBestellMenge").ToString()

                                Case "ARTIKELBEZEICHNUNGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ArtikelbezeichnungE")) Then tempartikel.ArtikelbezeichnungE = reader("ArtikelbezeichnungE").ToString()

                                Case "ARTIKELBESCHREIBUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Artikelbeschreibung")) Then tempartikel.Artikelbeschreibung = reader("Artikelbeschreibung").ToString()

                                Case "ARTIKELBESCHREIBUNGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ArtikelbeschreibungE")) Then tempartikel.ArtikelbeschreibungE = reader("ArtikelbeschreibungE").ToString()

                                Case "LIEFERZEITTAGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("LieferzeitTage")) Then tempartikel.LieferzeitTage = reader("LieferzeitTage").ToString()

                                Case "VARIANTENNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Variantennummer")) Then tempartikel.Variantennummer = reader("Variantennummer").ToString()

                                Case "STAMMVARIANTE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Stammvariante")) Then tempartikel.Stammvariante = CInt(reader("Stammvariante"))

                                Case "VARIANTENNAME1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Variantenname1")) Then tempartikel.Variantenname1 = reader("Variantenname1").ToString()

                                Case "VARIANTENNAME2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Variantenname2")) Then tempartikel.Variantenname2 = reader("Variantenname2").ToString()

                                Case "GRUNDPREIS2DM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis2DM")) Then tempartikel.Grundpreis2DM = reader("Grundpreis2DM").ToString()

                                Case "GRUNDPREIS2EURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis2Euro")) Then tempartikel.Grundpreis2Euro = reader("Grundpreis2Euro").ToString()

                                Case "GRUNDPREIS3DM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis3DM")) Then tempartikel.Grundpreis3DM = reader("Grundpreis3DM").ToString()

                                Case "GRUNDPREIS3EURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis3Euro")) Then tempartikel.Grundpreis3Euro = reader("Grundpreis3Euro").ToString()

                                Case "UNTERVARIANTE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Untervariante")) Then tempartikel.Untervariante = CInt(reader("Untervariante"))

                                Case "WEBEXPORT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("WEBExport")) Then tempartikel.WEBExport = CInt(reader("WEBExport"))

                                Case "TEMP"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TEMP")) Then tempartikel.TEMP = CLng(reader("TEMP"))

                                Case "DBLEKDM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblEKDM")) Then tempartikel.dblEKDM = CDbl(reader("dblEKDM"))

                                Case "DBLEKEURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblEKEuro")) Then tempartikel.dblEKEuro = CDbl(reader("dblEKEuro"))

                                Case "VARIANTENNUMMER2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Variantennummer2")) Then tempartikel.Variantennummer2 = reader("Variantennummer2").ToString()

                                Case "VARIANTENNUMMER1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Variantennummer1")) Then tempartikel.Variantennummer1 = reader("Variantennummer1").ToString()

                                Case "BESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Bestand")) Then tempartikel.Bestand = reader("Bestand").ToString()

                                Case "MINDESTBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MindestBestand")) Then tempartikel.MindestBestand = reader("MindestBestand").ToString()

                                Case "BESTANDRESERVIERT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("BestandReserviert")) Then tempartikel.BestandReserviert = reader("BestandReserviert").ToString()

                                Case "BESTANDBESTELLT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("BestandBestellt")) Then tempartikel.BestandBestellt = reader("BestandBestellt").ToString()

                                Case "WARENZOLLNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warenzollnummer")) Then tempartikel.Warenzollnummer = reader("Warenzollnummer").ToString()

                                Case "PREISLISTE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste")) Then tempartikel.Preisliste = CInt(reader("Preisliste"))

                                Case "SERIENNUMMERJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SeriennummerJN")) Then tempartikel.SeriennummerJN = CInt(reader("SeriennummerJN"))

                                Case "DBLPREISDEM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblPreisDEM")) Then tempartikel.dblPreisDEM = CDbl(reader("dblPreisDEM"))

                                Case "DBLPREISEUR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblPreisEUR")) Then tempartikel.dblPreisEUR = CDbl(reader("dblPreisEUR"))

                                Case "LBEWERTUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("LBewertung")) Then tempartikel.LBewertung = CInt(reader("LBewertung"))

                                Case "LAGERBEWERTUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Lagerbewertung")) Then tempartikel.Lagerbewertung = reader("Lagerbewertung").ToString()

                                Case "DBLLAGERBEWERTUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblLagerbewertung")) Then tempartikel.dblLagerbewertung = CDbl(reader("dblLagerbewertung"))

                                Case "GESAMTRABATT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("GesamtRabatt")) Then tempartikel.GesamtRabatt = CInt(reader("GesamtRabatt"))

                                Case "ME_X_STUECK"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ME_X_Stueck")) Then tempartikel.ME_X_Stueck = CLng(reader("ME_X_Stueck"))

                                Case "LBEWERTUNG2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("LBewertung2")) Then tempartikel.LBewertung2 = CInt(reader("LBewertung2"))

                                Case "SONSTIGESJN01"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN01")) Then tempartikel.SonstigesJN01 = CInt(reader("SonstigesJN01"))

                                Case "SONSTIGESJN02"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN02")) Then tempartikel.SonstigesJN02 = CInt(reader("SonstigesJN02"))

                                Case "SONSTIGESJN03"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN03")) Then tempartikel.SonstigesJN03 = CInt(reader("SonstigesJN03"))

                                Case "SONSTIGESJN04"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN04")) Then tempartikel.SonstigesJN04 = CInt(reader("SonstigesJN04"))

                                Case "SONSTIGESJN05"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN05")) Then tempartikel.SonstigesJN05 = CInt(reader("SonstigesJN05"))

                                Case "SONSTIGESJN06"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN06")) Then tempartikel.SonstigesJN06 = CInt(reader("SonstigesJN06"))

                                Case "SONSTIGESJN07"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN07")) Then tempartikel.SonstigesJN07 = CInt(reader("SonstigesJN07"))

                                Case "SONSTIGESJN08"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN08")) Then tempartikel.SonstigesJN08 = CInt(reader("SonstigesJN08"))

                                Case "SONSTIGESJN09"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN09")) Then tempartikel.SonstigesJN09 = CInt(reader("SonstigesJN09"))

                                Case "SONSTIGESJN10"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesJN10")) Then tempartikel.SonstigesJN10 = CInt(reader("SonstigesJN10"))

                                Case "SONSTIGESTEXT01"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText01")) Then tempartikel.SonstigesText01 = reader("SonstigesText01").ToString()

                                Case "SONSTIGESTEXT02"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText02")) Then tempartikel.SonstigesText02 = reader("SonstigesText02").ToString()

                                Case "SONSTIGESTEXT03"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText03")) Then tempartikel.SonstigesText03 = reader("SonstigesText03").ToString()

                                Case "SONSTIGESTEXT04"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText04")) Then tempartikel.SonstigesText04 = reader("SonstigesText04").ToString()

                                Case "SONSTIGESTEXT05"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText05")) Then tempartikel.SonstigesText05 = reader("SonstigesText05").ToString()

                                Case "SONSTIGESTEXT06"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText06")) Then tempartikel.SonstigesText06 = reader("SonstigesText06").ToString()

                                Case "SONSTIGESTEXT07"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText07")) Then tempartikel.SonstigesText07 = reader("SonstigesText07").ToString()

                                Case "SONSTIGESTEXT08"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText08")) Then tempartikel.SonstigesText08 = reader("SonstigesText08").ToString()

                                Case "SONSTIGESTEXT09"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText09")) Then tempartikel.SonstigesText09 = reader("SonstigesText09").ToString()

                                Case "SONSTIGESTEXT10"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesText10")) Then tempartikel.SonstigesText10 = reader("SonstigesText10").ToString()

                                Case "SONSTIGESMEMO01"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo01")) Then tempartikel.SonstigesMemo01 = reader("SonstigesMemo01").ToString()

                                Case "SONSTIGESMEMO02"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo02")) Then tempartikel.SonstigesMemo02 = reader("SonstigesMemo02").ToString()

                                Case "SONSTIGESMEMO03"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo03")) Then tempartikel.SonstigesMemo03 = reader("SonstigesMemo03").ToString()

                                Case "SONSTIGESMEMO04"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo04")) Then tempartikel.SonstigesMemo04 = reader("SonstigesMemo04").ToString()

                                Case "SONSTIGESMEMO05"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo05")) Then tempartikel.SonstigesMemo05 = reader("SonstigesMemo05").ToString()

                                Case "SONSTIGESMEMO06"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo06")) Then tempartikel.SonstigesMemo06 = reader("SonstigesMemo06").ToString()

                                Case "SONSTIGESMEMO07"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo07")) Then tempartikel.SonstigesMemo07 = reader("SonstigesMemo07").ToString()

                                Case "SONSTIGESMEMO08"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo08")) Then tempartikel.SonstigesMemo08 = reader("SonstigesMemo08").ToString()

                                Case "SONSTIGESMEMO09"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo09")) Then tempartikel.SonstigesMemo09 = reader("SonstigesMemo09").ToString()

                                Case "SONSTIGESMEMO10"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonstigesMemo10")) Then tempartikel.SonstigesMemo10 = reader("SonstigesMemo10").ToString()

                                Case "HAUPTARTIKELJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("HauptArtikelJN")) Then tempartikel.HauptArtikelJN = CInt(reader("HauptArtikelJN"))

                                Case "DBLBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblBestand")) Then tempartikel.dblBestand = CDbl(reader("dblBestand"))

                                Case "DBLMINBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblMinBestand")) Then tempartikel.dblMinBestand = CDbl(reader("dblMinBestand"))

                                Case "DBLAUFTRAGBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblAuftragBestand")) Then tempartikel.dblAuftragBestand = CDbl(reader("dblAuftragBestand"))

                                Case "DBLTOTALBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblTotalBestand")) Then tempartikel.dblTotalBestand = CDbl(reader("dblTotalBestand"))

                                Case "DBLPRODUKTIONBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblProduktionBestand")) Then tempartikel.dblProduktionBestand = CDbl(reader("dblProduktionBestand"))

                                Case "DBLBESTELLTBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblBestelltBestand")) Then tempartikel.dblBestelltBestand = CDbl(reader("dblBestelltBestand"))

                                Case "BARCODE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("BarCode")) Then tempartikel.BarCode = reader("BarCode").ToString()

                                Case "EANCODE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EANCode")) Then tempartikel.EANCode = reader("EANCode").ToString()

                                Case "PRODUCTS_ID"
                                    If Not reader.IsDBNull(reader.GetOrdinal("products_id")) Then tempartikel.products_id = CLng(reader("products_id"))

                                Case "DBLBESTELLT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblBestellt")) Then tempartikel.dblBestellt = CDbl(reader("dblBestellt"))

                                Case "BESTELLNUMMERN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Bestellnummern")) Then tempartikel.Bestellnummern = reader("Bestellnummern").ToString()

                                Case "OPTION1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Option1")) Then tempartikel.Option1 = CLng(reader("Option1"))

                                Case "OPTION2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Option2")) Then tempartikel.Option2 = CLng(reader("Option2"))

                                Case "OPTION3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Option3")) Then tempartikel.Option3 = CLng(reader("Option3"))

                                Case "OPTION4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Option4")) Then tempartikel.Option4 = CLng(reader("Option4"))

                                Case "OPTION5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Option5")) Then tempartikel.Option5 = CLng(reader("Option5"))

                                Case "GEWICHT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Gewicht")) Then tempartikel.Gewicht = CLng(reader("Gewicht"))

                                Case "SOLLBESTAND"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SollBestand")) Then tempartikel.SollBestand = CDbl(reader("SollBestand"))

                                Case "VERPACKUNG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Verpackung")) Then tempartikel.Verpackung = reader("Verpackung").ToString()

                                Case "STUECK"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Stueck")) Then tempartikel.Stueck = CLng(reader("Stueck"))

                                Case "HERSTELLERNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Herstellernummer")) Then tempartikel.Herstellernummer = reader("Herstellernummer").ToString()

                                Case "CHARGEN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Chargen")) Then tempartikel.Chargen = CInt(reader("Chargen"))

                                Case "PREISLISTE2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste2")) Then tempartikel.Preisliste2 = CInt(reader("Preisliste2"))

                                Case "PREISLISTE3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste3")) Then tempartikel.Preisliste3 = CInt(reader("Preisliste3"))

                                Case "PREISLISTE4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste4")) Then tempartikel.Preisliste4 = CInt(reader("Preisliste4"))

                                Case "PREISLISTE5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste5")) Then tempartikel.Preisliste5 = CInt(reader("Preisliste5"))

                                Case "KONTONUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kontonummer")) Then tempartikel.Kontonummer = reader("Kontonummer").ToString()

                                Case "EKMIN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKMin")) Then tempartikel.EKMin = CDbl(reader("EKMin"))

                                Case "EKMAX"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKMax")) Then tempartikel.EKMax = CDbl(reader("EKMax"))

                                Case "EKMITTEL1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKMittel1")) Then tempartikel.EKMittel1 = CDbl(reader("EKMittel1"))

                                Case "EKMITTEL2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKMittel2")) Then tempartikel.EKMittel2 = CDbl(reader("EKMittel2"))

                                Case "EKLAST"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EKLast")) Then tempartikel.EKLast = CDbl(reader("EKLast"))

                                Case "PREISTEMP"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PreisTemp")) Then tempartikel.PreisTemp = CDbl(reader("PreisTemp"))

                                Case "INVENTAR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Inventar")) Then tempartikel.Inventar = CDbl(reader("Inventar"))

                                Case "INVENTARALT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("InventarAlt")) Then tempartikel.InventarAlt = CDbl(reader("InventarAlt"))

                                Case "INVENTARFAKTOR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("InventarFaktor")) Then tempartikel.InventarFaktor = CDbl(reader("InventarFaktor"))

                                Case "RABATTGRUPPE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Rabattgruppe")) Then tempartikel.Rabattgruppe = CDbl(reader("Rabattgruppe"))

                                Case "HOCH"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Hoch")) Then tempartikel.Hoch = CDbl(reader("Hoch"))

                                Case "BREIT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Breit")) Then tempartikel.Breit = CDbl(reader("Breit"))

                                Case "TIEF"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Tief")) Then tempartikel.Tief = CDbl(reader("Tief"))

                                Case "ARTBEZKURZ"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ArtBezKurz")) Then tempartikel.ArtBezKurz = reader("ArtBezKurz").ToString()

                                Case "PLPREIS1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PLPreis1")) Then tempartikel.PLPreis1 = CDbl(reader("PLPreis1"))

                                Case "PLPREIS2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PLPreis2")) Then tempartikel.PLPreis2 = CDbl(reader("PLPreis2"))

                                Case "ANZPACKSTUECKE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("AnzPackstuecke")) Then tempartikel.AnzPackstuecke = reader("AnzPackstuecke").ToString()

                                Case "TEMPSELECT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TempSelect")) Then tempartikel.TempSelect = CInt(reader("TempSelect"))

                                Case "ARTIKELGRUPPE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Artikelgruppe")) Then tempartikel.Artikelgruppe = reader("Artikelgruppe").ToString()

                                Case "ERSATZARNO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ErsatzArNo")) Then tempartikel.ErsatzArNo = reader("ErsatzArNo").ToString()

                                Case "MENGEVPE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MengeVPE")) Then tempartikel.MengeVPE = CDbl(reader("MengeVPE"))

                                Case "GRUNDPREIS4EURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis4Euro")) Then tempartikel.Grundpreis4Euro = reader("Grundpreis4Euro").ToString()

                                Case "GRUNDPREIS5EURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis5Euro")) Then tempartikel.Grundpreis5Euro = reader("Grundpreis5Euro").ToString()

                                Case "GRUNDPREIS6EURO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis6Euro")) Then tempartikel.Grundpreis6Euro = reader("Grundpreis6Euro").ToString()

                                Case "WARENGRUPPE2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warengruppe2")) Then tempartikel.Warengruppe2 = reader("Warengruppe2").ToString()

                                Case "GRUNDPREIS1PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis1Prozent")) Then tempartikel.Grundpreis1Prozent = CDbl(reader("Grundpreis1Prozent"))

                                Case "GRUNDPREIS2PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis2Prozent")) Then tempartikel.Grundpreis2Prozent = CDbl(reader("Grundpreis2Prozent"))

                                Case "GRUNDPREIS3PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis3Prozent")) Then tempartikel.Grundpreis3Prozent = CDbl(reader("Grundpreis3Prozent"))

                                Case "GRUNDPREIS4PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis4Prozent")) Then tempartikel.Grundpreis4Prozent = CDbl(reader("Grundpreis4Prozent"))

                                Case "GRUNDPREIS5PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis5Prozent")) Then tempartikel.Grundpreis5Prozent = CDbl(reader("Grundpreis5Prozent"))

                                Case "GRUNDPREIS6PROZENT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Grundpreis6Prozent")) Then tempartikel.Grundpreis6Prozent = CDbl(reader("Grundpreis6Prozent"))

                                Case "HERSTELLER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Hersteller")) Then tempartikel.Hersteller = reader("Hersteller").ToString()

                                Case "SHOPJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ShopJN")) Then tempartikel.ShopJN = CInt(reader("ShopJN"))

                                Case "NEUERVK1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK1")) Then tempartikel.NeuerVK1 = CDbl(reader("NeuerVK1"))

                                Case "NEUERVK2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK2")) Then tempartikel.NeuerVK2 = CDbl(reader("NeuerVK2"))

                                Case "NEUERVK3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK3")) Then tempartikel.NeuerVK3 = CDbl(reader("NeuerVK3"))

                                Case "NEUERVK4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK4")) Then tempartikel.NeuerVK4 = CDbl(reader("NeuerVK4"))

                                Case "NEUERVK5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK5")) Then tempartikel.NeuerVK5 = CDbl(reader("NeuerVK5"))

                                Case "NEUERVK6"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVK6")) Then tempartikel.NeuerVK6 = CDbl(reader("NeuerVK6"))

                                Case "NEUERVKGUELTIGAB"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NeuerVKGueltigAb")) Then tempartikel.NeuerVKGueltigAb = reader.GetDateTime("NeuerVKGueltigAb")

                                Case "EOL"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EOL")) Then tempartikel.EOL = CInt(reader("EOL"))

                                Case "DBLDURCHSCHNITTSPREIS"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblDurchschnittspreis")) Then tempartikel.dblDurchschnittspreis = CDbl(reader("dblDurchschnittspreis"))

                                Case "DURCHSCHNITTSPREIS"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Durchschnittspreis")) Then tempartikel.Durchschnittspreis = reader("Durchschnittspreis").ToString()

                                Case "PCSIMPORTJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PCSImportJN")) Then tempartikel.PCSImportJN = CInt(reader("PCSImportJN"))

                                Case "WWW"
                                    If Not reader.IsDBNull(reader.GetOrdinal("WWW")) Then tempartikel.WWW = reader("WWW").ToString()

                                Case "KATALOGSEITE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Katalogseite")) Then tempartikel.Katalogseite = reader("Katalogseite").ToString()

                                Case "MKZ"
                                    If Not reader.IsDBNull(reader.GetOrdinal("MKZ")) Then tempartikel.MKZ = reader("MKZ").ToString()

                                Case "TSTAMP"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TStamp")) Then tempartikel.TStamp = reader.GetDateTime("TStamp")

                                Case "WARENGRUPPE3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warengruppe3")) Then tempartikel.Warengruppe3 = reader("Warengruppe3").ToString()

                                Case "WARENGRUPPE4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warengruppe4")) Then tempartikel.Warengruppe4 = reader("Warengruppe4").ToString()

                                Case "WARENGRUPPE5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Warengruppe5")) Then tempartikel.Warengruppe5 = reader("Warengruppe5").ToString()

                                Case "PFADBILDER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilder")) Then tempartikel.PfadBilder = reader("PfadBilder").ToString()

                                Case "PFADURL"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadURL")) Then tempartikel.PfadURL = reader("PfadURL").ToString()

                                Case "PFADBILDER2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilder2")) Then tempartikel.PfadBilder2 = reader("PfadBilder2").ToString()

                                Case "PFADBILDER3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilder3")) Then tempartikel.PfadBilder3 = reader("PfadBilder3").ToString()

                                Case "PFADBILDER4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilder4")) Then tempartikel.PfadBilder4 = reader("PfadBilder4").ToString()

                                Case "PFADBILDER5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilder5")) Then tempartikel.PfadBilder5 = reader("PfadBilder5").ToString()

                                Case "PFADDOWNLOADDATEI1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadDownloadDatei1")) Then tempartikel.PfadDownloadDatei1 = reader("PfadDownloadDatei1").ToString()

                                Case "PFADDOWNLOADDATEI2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadDownloadDatei2")) Then tempartikel.PfadDownloadDatei2 = reader("PfadDownloadDatei2").ToString()

                                Case "ARTIKELWARENGRUPPENID"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ArtikelWarengruppenID")) Then tempartikel.ArtikelWarengruppenID = CLng(reader("ArtikelWarengruppenID"))

                                Case "KUNDENTEXT01"
                                    If Not reader.IsDBNull(reader.GetOrdinal("KundenText01")) Then tempartikel.KundenText01 = reader("KundenText01").ToString()

                                Case "KUNDENTEXT02"
                                    If Not reader.IsDBNull(reader.GetOrdinal("KundenText02")) Then tempartikel.KundenText02 = reader("KundenText02").ToString()

                                Case "KUNDENTEXT03"
                                    If Not reader.IsDBNull(reader.GetOrdinal("KundenText03")) Then tempartikel.KundenText03 = reader("KundenText03").ToString()

                                Case "HAUPTLIEFERANT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("HauptLieferant")) Then tempartikel.HauptLieferant = CLng(reader("HauptLieferant"))

                                Case "KOSTENTRÄGER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Kostenträger")) Then tempartikel.Kostenträger = reader("Kostenträger").ToString()

                                Case "PFADBILDERWAWI"
                                    If Not reader.IsDBNull(reader.GetOrdinal("PfadBilderWAWI")) Then tempartikel.PfadBilderWAWI = reader("PfadBilderWAWI").ToString()

                                Case "DBLLIFO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblLIFO")) Then tempartikel.dblLIFO = CDbl(reader("dblLIFO"))

                                Case "TEMPTEXT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TempText")) Then tempartikel.TempText = reader("TempText").ToString()

                                Case "NETTOGEWICHT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("NettoGewicht")) Then tempartikel.NettoGewicht = CDbl(reader("NettoGewicht"))

                                Case "EARGEWICHT"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EARGewicht")) Then tempartikel.EARGewicht = CDbl(reader("EARGewicht"))

                                Case "VERPGEWICHTPAPIER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VerpGewichtPapier")) Then tempartikel.VerpGewichtPapier = CDbl(reader("VerpGewichtPapier"))

                                Case "VERPGEWICHTFOLIE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VerpGewichtFolie")) Then tempartikel.VerpGewichtFolie = CDbl(reader("VerpGewichtFolie"))

                                Case "VERPGEWICHTMETALL"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VerpGewichtMetall")) Then tempartikel.VerpGewichtMetall = CDbl(reader("VerpGewichtMetall"))

                                Case "DBLBESTANDSOLL"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblBestandSoll")) Then tempartikel.dblBestandSoll = CDbl(reader("dblBestandSoll"))

                                Case "DBLFIFO"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblFIFO")) Then tempartikel.dblFIFO = CDbl(reader("dblFIFO"))

                                Case "TEMPJANEIN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TempJaNein")) Then tempartikel.TempJaNein = CInt(reader("TempJaNein"))

                                Case "VK_CHF"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VK_CHF")) Then tempartikel.VK_CHF = reader("VK_CHF").ToString()

                                Case "VK_USD"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VK_USD")) Then tempartikel.VK_USD = reader("VK_USD").ToString()

                                Case "ENDVERBRAUCHER_EUR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_EUR")) Then tempartikel.Endverbraucher_EUR = reader("Endverbraucher_EUR").ToString()

                                Case "ENDVERBRAUCHER_CHF"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_CHF")) Then tempartikel.Endverbraucher_CHF = reader("Endverbraucher_CHF").ToString()

                                Case "ENDVERBRAUCHER_USD"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_USD")) Then tempartikel.Endverbraucher_USD = reader("Endverbraucher_USD").ToString()

                                Case "TEMPBESTLAGER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TEMPBestLager")) Then tempartikel.TEMPBestLager = reader("TEMPBestLager").ToString()

                                Case "ZUBEHOERGRUPPE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Zubehoergruppe")) Then tempartikel.Zubehoergruppe = reader("Zubehoergruppe").ToString()

                                Case "DBLMITTLERER24MON"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblMittlerer24Mon")) Then tempartikel.dblMittlerer24Mon = CDbl(reader("dblMittlerer24Mon"))

                                Case "INTRAHANDEL_EXPORT_JN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("intrahandel_export_jn")) Then tempartikel.intrahandel_export_jn = CInt(reader("intrahandel_export_jn"))

                                Case "EARKATEGORIE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EARKategorie")) Then tempartikel.EARKategorie = reader("EARKategorie").ToString()

                                Case "EARRÜCKLAUFQUOTE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EARRücklaufquote")) Then tempartikel.EARRücklaufquote = reader("EARRücklaufquote").ToString()

                                Case "EARLEBENSDAUER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EARLebensdauer")) Then tempartikel.EARLebensdauer = reader("EARLebensdauer").ToString()

                                Case "EARENTSORGUNGSKOSTEN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EAREntsorgungskosten")) Then tempartikel.EAREntsorgungskosten = CDbl(reader("EAREntsorgungskosten"))

                                Case "EARARTIKELJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("EARArtikelJN")) Then tempartikel.EARArtikelJN = CInt(reader("EARArtikelJN"))

                                Case "NOTIZ"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Notiz")) Then tempartikel.Notiz = reader("Notiz").ToString()

                                Case "SONDERARTIKELJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("SonderartikelJN")) Then tempartikel.SonderartikelJN = CInt(reader("SonderartikelJN"))

                                Case "ATTRIBUTETEMPLATE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("AttributeTemplate")) Then tempartikel.AttributeTemplate = reader("AttributeTemplate").ToString()

                                Case "HTMLTEMPLATE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("HTMLTemplate")) Then tempartikel.HTMLTemplate = reader("HTMLTemplate").ToString()

                                Case "LAGERJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("LagerJN")) Then tempartikel.LagerJN = CInt(reader("LagerJN"))

                                Case "PREISLISTE6"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste6")) Then tempartikel.Preisliste6 = CLng(reader("Preisliste6"))

                                Case "PREISLISTE7"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste7")) Then tempartikel.Preisliste7 = CLng(reader("Preisliste7"))

                                Case "PREISLISTE8"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste8")) Then tempartikel.Preisliste8 = CLng(reader("Preisliste8"))

                                Case "PREISLISTE9"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste9")) Then tempartikel.Preisliste9 = CLng(reader("Preisliste9"))

                                Case "PREISLISTE10"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste10")) Then tempartikel.Preisliste10 = CLng(reader("Preisliste10"))

                                Case "PREISLISTE11"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste11")) Then tempartikel.Preisliste11 = CLng(reader("Preisliste11"))

                                Case "PREISLISTE12"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste12")) Then tempartikel.Preisliste12 = CLng(reader("Preisliste12"))

                                Case "PREISLISTE13"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste13")) Then tempartikel.Preisliste13 = CLng(reader("Preisliste13"))

                                Case "PREISLISTE14"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste14")) Then tempartikel.Preisliste14 = CLng(reader("Preisliste14"))

                                Case "PREISLISTE15"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste15")) Then tempartikel.Preisliste15 = CLng(reader("Preisliste15"))

                                Case "PREISLISTE16"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste16")) Then tempartikel.Preisliste16 = CLng(reader("Preisliste16"))

                                Case "PREISLISTE17"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste17")) Then tempartikel.Preisliste17 = CLng(reader("Preisliste17"))

                                Case "PREISLISTE18"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste18")) Then tempartikel.Preisliste18 = CLng(reader("Preisliste18"))

                                Case "PREISLISTE19"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste19")) Then tempartikel.Preisliste19 = CLng(reader("Preisliste19"))

                                Case "PREISLISTE20"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Preisliste20")) Then tempartikel.Preisliste20 = CLng(reader("Preisliste20"))

                                Case "DBLLEGIERUNGSZUSCHLAG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblLegierungszuschlag")) Then tempartikel.dblLegierungszuschlag = CDbl(reader("dblLegierungszuschlag"))

                                Case "DBLMINDERMENGENZUSCHLAG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("dblMindermengenzuschlag")) Then tempartikel.dblMindermengenzuschlag = CDbl(reader("dblMindermengenzuschlag"))

                                Case "WARTUNGSPFLICHTJN"
                                    If Not reader.IsDBNull(reader.GetOrdinal("WartungspflichtJN")) Then tempartikel.WartungspflichtJN = CInt(reader("WartungspflichtJN"))

                                Case "PROFILZYLINDERLAENGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ProfilZylinderLaenge")) Then tempartikel.ProfilZylinderLaenge = CDbl(reader("ProfilZylinderLaenge"))

                                Case "ENDVERBRAUCHER_KD1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD1")) Then tempartikel.Endverbraucher_KD1 = reader("Endverbraucher_KD1").ToString()

                                Case "ENDVERBRAUCHER_KD2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD2")) Then tempartikel.Endverbraucher_KD2 = reader("Endverbraucher_KD2").ToString()

                                Case "ENDVERBRAUCHER_KD3"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD3")) Then tempartikel.Endverbraucher_KD3 = reader("Endverbraucher_KD3").ToString()

                                Case "ENDVERBRAUCHER_KD4"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD4")) Then tempartikel.Endverbraucher_KD4 = reader("Endverbraucher_KD4").ToString()

                                Case "ENDVERBRAUCHER_KD5"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD5")) Then tempartikel.Endverbraucher_KD5 = reader("Endverbraucher_KD5").ToString()

                                Case "ENDVERBRAUCHER_KD6"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Endverbraucher_KD6")) Then tempartikel.Endverbraucher_KD6 = reader("Endverbraucher_KD6").ToString()

                                Case "DURCHSCHITTVERKAUFMENGE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("DurchschittVerkaufMenge")) Then tempartikel.DurchschittVerkaufMenge = CDbl(reader("DurchschittVerkaufMenge"))

                                Case "REICHWEITE"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Reichweite")) Then tempartikel.Reichweite = CDbl(reader("Reichweite"))

                                Case "VARIANTENUEBERSCHRIFT1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VariantenUeberschrift1")) Then tempartikel.VariantenUeberschrift1 = CLng(reader("VariantenUeberschrift1"))

                                Case "VARIANTENUEBERSCHRIFT2"
                                    If Not reader.IsDBNull(reader.GetOrdinal("VariantenUeberschrift2")) Then tempartikel.VariantenUeberschrift2 = CLng(reader("VariantenUeberschrift2"))

                                Case "AUSSCHREIBUNGSTEXTKURZ"
                                    If Not reader.IsDBNull(reader.GetOrdinal("AusschreibungsTextKurz")) Then tempartikel.AusschreibungsTextKurz = reader("AusschreibungsTextKurz").ToString()

                                Case "AUSSCHREIBUNGSTEXTLANG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("AusschreibungsTextLang")) Then tempartikel.AusschreibungsTextLang = reader("AusschreibungsTextLang").ToString()

                                Case "LETZTEINVENTUR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("LetzteInventur")) Then tempartikel.LetzteInventur = reader.GetDateTime("LetzteInventur")

                            End Select
                        Next
                    End If
                    tempartikel.Database = Datenbank
                    Listeartikel.Add(tempartikel)
                End While
            End If
        End Using

        Return Listeartikel

    End Function

End Class
