Imports altatec.Options
Imports altatec.Database
Imports altatec.MVVM
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class s_user
    Inherits EntitieBase
#Region "From Client.vb"
    Public Function Gets_user(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of s_user)
        Dim ret As New ObjectModel.ObservableCollection(Of s_user)
        altatecClient.Init(Nothing)
        Dim sQuery As String = String.Empty

        Dim sFelderArr As String() = Split(sFelder.ToUpper.Replace("S_USER.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sQuery = "SELECT * FROM s_user;"
            Else
                sQuery = String.Format("SELECT * FROM s_user WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sQuery = String.Format("SELECT {0} FROM s_user;", sFelder)
            Else
                sQuery = String.Format("SELECT {0} FROM s_user WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If


        If WhereBediengung = String.Empty Then
            sQuery = String.Format("SELECT {0} FROM s_user;", sFelder)
        Else
            sQuery = String.Format("SELECT {0} FROM s_user WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using cont As DisposableContainer = altatec.Database.MySql.GetContainer(sQuery, Datenbank)
            If cont.Reader.HasRows Then
                While cont.Reader.Read
                    Dim dummy As New s_user
                    If sFelder = "*" Then
                        If Not cont.Reader.IsDBNull(0) Then dummy.Nummer = CType(cont.Reader("Nummer"), Int64)
                        If Not cont.Reader.IsDBNull(1) Then dummy.Username = cont.Reader("Username").ToString
                        If Not cont.Reader.IsDBNull(2) Then dummy.Titel = cont.Reader("Titel").ToString
                        If Not cont.Reader.IsDBNull(3) Then dummy.Passwort = cont.Reader("Passwort").ToString
                        If Not cont.Reader.IsDBNull(4) Then dummy.StandardSprache = cont.Reader("StandardSprache").ToString
                        If Not cont.Reader.IsDBNull(5) Then dummy.HomePfad = cont.Reader("HomePfad").ToString
                        If Not cont.Reader.IsDBNull(6) Then dummy.Telefon = cont.Reader("Telefon").ToString
                        If Not cont.Reader.IsDBNull(7) Then dummy.Telefax = cont.Reader("Telefax").ToString
                        If Not cont.Reader.IsDBNull(8) Then dummy.Mobil = cont.Reader("Mobil").ToString
                        If Not cont.Reader.IsDBNull(9) Then dummy.UserEMail = cont.Reader("UserEMail").ToString
                        If Not cont.Reader.IsDBNull(10) Then dummy.Admin = CType(cont.Reader("Admin"), Integer)
                        If Not cont.Reader.IsDBNull(11) Then dummy.Aussendienst = CType(cont.Reader("Aussendienst"), Int64)
                        If Not cont.Reader.IsDBNull(12) Then dummy.Durchwahl = cont.Reader("Durchwahl").ToString
                        If Not cont.Reader.IsDBNull(13) Then dummy.Serienbrief = CType(cont.Reader("Serienbrief"), Integer)
                        If Not cont.Reader.IsDBNull(14) Then dummy.LoeschenMoeglich = CType(cont.Reader("LoeschenMoeglich"), Integer)
                        If Not cont.Reader.IsDBNull(15) Then dummy.DemoUser = CType(cont.Reader("DemoUser"), Integer)
                        If Not cont.Reader.IsDBNull(16) Then dummy.AdressenEditieren = CType(cont.Reader("AdressenEditieren"), Integer)
                        If Not cont.Reader.IsDBNull(17) Then dummy.GespraechsnotizenEditieren = CType(cont.Reader("GespraechsnotizenEditieren"), Integer)
                        If Not cont.Reader.IsDBNull(18) Then dummy.P_Strasse = cont.Reader("P_Strasse").ToString
                        If Not cont.Reader.IsDBNull(19) Then dummy.P_Land = cont.Reader("P_Land").ToString
                        If Not cont.Reader.IsDBNull(20) Then dummy.P_PLZ = cont.Reader("P_PLZ").ToString
                        If Not cont.Reader.IsDBNull(21) Then dummy.P_Ort = cont.Reader("P_Ort").ToString
                        If Not cont.Reader.IsDBNull(22) Then dummy.P_Bemerkung = cont.Reader("P_Bemerkung").ToString
                        If Not cont.Reader.IsDBNull(23) Then dummy.P_Telefon = cont.Reader("P_Telefon").ToString
                        If Not cont.Reader.IsDBNull(24) Then dummy.P_Telefax = cont.Reader("P_Telefax").ToString
                        If Not cont.Reader.IsDBNull(25) Then dummy.P_EMail = cont.Reader("P_E-Mail").ToString
                        If Not cont.Reader.IsDBNull(26) Then dummy.P_Internet = cont.Reader("P_Internet").ToString
                        If Not cont.Reader.IsDBNull(27) Then dummy.P_Mobil = cont.Reader("P_Mobil").ToString
                        If Not cont.Reader.IsDBNull(28) Then dummy.Bild = cont.Reader("Bild").ToString
                        If Not cont.Reader.IsDBNull(29) Then dummy.PAdresse = CType(cont.Reader("PAdresse"), Integer)
                        If Not cont.Reader.IsDBNull(30) Then dummy.Geburtstag = cont.Reader.GetDateTime("Geburtstag")
                        If Not cont.Reader.IsDBNull(31) Then dummy.AuftragEditJN = CType(cont.Reader("AuftragEditJN"), Integer)
                        If Not cont.Reader.IsDBNull(32) Then dummy.AuftragViewJN = CType(cont.Reader("AuftragViewJN"), Integer)
                        If Not cont.Reader.IsDBNull(33) Then dummy.PinBoard = cont.Reader("PinBoard").ToString
                        If Not cont.Reader.IsDBNull(34) Then dummy.IPAdresse = cont.Reader("IPAdresse").ToString
                        If Not cont.Reader.IsDBNull(35) Then dummy.PortNummer = cont.Reader("PortNummer").ToString
                        If Not cont.Reader.IsDBNull(36) Then dummy.GebText = cont.Reader("GebText").ToString
                        If Not cont.Reader.IsDBNull(37) Then dummy.Farbe = cont.Reader("Farbe").ToString
                        If Not cont.Reader.IsDBNull(38) Then dummy.UrlaubAdmin = CType(cont.Reader("UrlaubAdmin"), Integer)
                        If Not cont.Reader.IsDBNull(39) Then dummy.Recht1 = CType(cont.Reader("Recht1"), Integer)
                        If Not cont.Reader.IsDBNull(40) Then dummy.Recht2 = CType(cont.Reader("Recht2"), Integer)
                        If Not cont.Reader.IsDBNull(41) Then dummy.Recht3 = CType(cont.Reader("Recht3"), Integer)
                        If Not cont.Reader.IsDBNull(42) Then dummy.Recht4 = CType(cont.Reader("Recht4"), Integer)
                        If Not cont.Reader.IsDBNull(43) Then dummy.Recht5 = CType(cont.Reader("Recht5"), Integer)
                        If Not cont.Reader.IsDBNull(44) Then dummy.Recht6 = CType(cont.Reader("Recht6"), Integer)
                        If Not cont.Reader.IsDBNull(45) Then dummy.Recht7 = CType(cont.Reader("Recht7"), Integer)
                        If Not cont.Reader.IsDBNull(46) Then dummy.Recht8 = CType(cont.Reader("Recht8"), Integer)
                        If Not cont.Reader.IsDBNull(47) Then dummy.Recht9 = CType(cont.Reader("Recht9"), Integer)
                        If Not cont.Reader.IsDBNull(48) Then dummy.Recht10 = CType(cont.Reader("Recht10"), Integer)
                        If Not cont.Reader.IsDBNull(49) Then dummy.Recht11 = CType(cont.Reader("Recht11"), Integer)
                        If Not cont.Reader.IsDBNull(50) Then dummy.Recht12 = CType(cont.Reader("Recht12"), Integer)
                        If Not cont.Reader.IsDBNull(51) Then dummy.Recht13 = CType(cont.Reader("Recht13"), Integer)
                        If Not cont.Reader.IsDBNull(52) Then dummy.Recht14 = CType(cont.Reader("Recht14"), Integer)
                        If Not cont.Reader.IsDBNull(53) Then dummy.Recht15 = CType(cont.Reader("Recht15"), Integer)
                        If Not cont.Reader.IsDBNull(54) Then dummy.Recht16 = CType(cont.Reader("Recht16"), Integer)
                        If Not cont.Reader.IsDBNull(55) Then dummy.Recht17 = CType(cont.Reader("Recht17"), Integer)
                        If Not cont.Reader.IsDBNull(56) Then dummy.Recht18 = CType(cont.Reader("Recht18"), Integer)
                        If Not cont.Reader.IsDBNull(57) Then dummy.Recht19 = CType(cont.Reader("Recht19"), Integer)
                        If Not cont.Reader.IsDBNull(58) Then dummy.Recht20 = CType(cont.Reader("Recht20"), Integer)
                        If Not cont.Reader.IsDBNull(59) Then dummy.Recht21 = CType(cont.Reader("Recht21"), Integer)
                        If Not cont.Reader.IsDBNull(60) Then dummy.Recht22 = CType(cont.Reader("Recht22"), Integer)
                        If Not cont.Reader.IsDBNull(61) Then dummy.Recht23 = CType(cont.Reader("Recht23"), Integer)
                        If Not cont.Reader.IsDBNull(62) Then dummy.Recht24 = CType(cont.Reader("Recht24"), Integer)
                        If Not cont.Reader.IsDBNull(63) Then dummy.Recht25 = CType(cont.Reader("Recht25"), Integer)
                        If Not cont.Reader.IsDBNull(64) Then dummy.Recht26 = CType(cont.Reader("Recht26"), Integer)
                        If Not cont.Reader.IsDBNull(65) Then dummy.Recht27 = CType(cont.Reader("Recht27"), Integer)
                        If Not cont.Reader.IsDBNull(66) Then dummy.Recht28 = CType(cont.Reader("Recht28"), Integer)
                        If Not cont.Reader.IsDBNull(67) Then dummy.Recht29 = CType(cont.Reader("Recht29"), Integer)
                        If Not cont.Reader.IsDBNull(68) Then dummy.Recht30 = CType(cont.Reader("Recht30"), Integer)
                        If Not cont.Reader.IsDBNull(69) Then dummy.SicherheitsStufe = CType(cont.Reader("SicherheitsStufe"), Integer)
                        If Not cont.Reader.IsDBNull(70) Then dummy.Unterschrift = cont.Reader("Unterschrift").ToString
                        If Not cont.Reader.IsDBNull(71) Then dummy.BarCode = cont.Reader("BarCode").ToString
                        If Not cont.Reader.IsDBNull(72) Then dummy.BarCode2 = cont.Reader("BarCode2").ToString
                        If Not cont.Reader.IsDBNull(73) Then dummy.MandantArtikel = cont.Reader("MandantArtikel").ToString
                        If Not cont.Reader.IsDBNull(74) Then dummy.Zeichen = cont.Reader("Zeichen").ToString
                        If Not cont.Reader.IsDBNull(75) Then dummy.SSicherheitsstufe = cont.Reader("SSicherheitsstufe").ToString
                        If Not cont.Reader.IsDBNull(76) Then dummy.SMSAntwort = cont.Reader("SMSAntwort").ToString
                        If Not cont.Reader.IsDBNull(77) Then dummy.IPAdressen = cont.Reader("IPAdressen").ToString
                        If Not cont.Reader.IsDBNull(78) Then dummy.PinboardSecJN = cont.Reader("PinboardSecJN").ToString
                        If Not cont.Reader.IsDBNull(79) Then dummy.PinboardSecPWD = cont.Reader("PinboardSecPWD").ToString
                        If Not cont.Reader.IsDBNull(80) Then dummy.Anrede = cont.Reader("Anrede").ToString
                        If Not cont.Reader.IsDBNull(81) Then dummy.WG01 = CType(cont.Reader("WG01"), Double)
                        If Not cont.Reader.IsDBNull(82) Then dummy.WG02 = CType(cont.Reader("WG02"), Double)
                        If Not cont.Reader.IsDBNull(83) Then dummy.WG03 = CType(cont.Reader("WG03"), Double)
                        If Not cont.Reader.IsDBNull(84) Then dummy.WG04 = CType(cont.Reader("WG04"), Double)
                        If Not cont.Reader.IsDBNull(85) Then dummy.WG05 = CType(cont.Reader("WG05"), Double)
                        If Not cont.Reader.IsDBNull(86) Then dummy.WG06 = CType(cont.Reader("WG06"), Double)
                        If Not cont.Reader.IsDBNull(87) Then dummy.WG07 = CType(cont.Reader("WG07"), Double)
                        If Not cont.Reader.IsDBNull(88) Then dummy.WG08 = CType(cont.Reader("WG08"), Double)
                        If Not cont.Reader.IsDBNull(89) Then dummy.WG09 = CType(cont.Reader("WG09"), Double)
                        If Not cont.Reader.IsDBNull(90) Then dummy.WG10 = CType(cont.Reader("WG10"), Double)
                        If Not cont.Reader.IsDBNull(91) Then dummy.WG11 = CType(cont.Reader("WG11"), Double)
                        If Not cont.Reader.IsDBNull(92) Then dummy.WG12 = CType(cont.Reader("WG12"), Double)
                        If Not cont.Reader.IsDBNull(93) Then dummy.WG13 = CType(cont.Reader("WG13"), Double)
                        If Not cont.Reader.IsDBNull(94) Then dummy.WG14 = CType(cont.Reader("WG14"), Double)
                        If Not cont.Reader.IsDBNull(95) Then dummy.WG15 = CType(cont.Reader("WG15"), Double)
                        If Not cont.Reader.IsDBNull(96) Then dummy.WG16 = CType(cont.Reader("WG16"), Double)
                        If Not cont.Reader.IsDBNull(97) Then dummy.WG17 = CType(cont.Reader("WG17"), Double)
                        If Not cont.Reader.IsDBNull(98) Then dummy.WG18 = CType(cont.Reader("WG18"), Double)
                        If Not cont.Reader.IsDBNull(99) Then dummy.WG19 = CType(cont.Reader("WG19"), Double)
                        If Not cont.Reader.IsDBNull(100) Then dummy.WG20 = CType(cont.Reader("WG20"), Double)
                        If Not cont.Reader.IsDBNull(101) Then dummy.EmailAdr1 = cont.Reader("EmailAdr1").ToString
                        If Not cont.Reader.IsDBNull(102) Then dummy.EmailAdr2 = cont.Reader("EmailAdr2").ToString
                        If Not cont.Reader.IsDBNull(103) Then dummy.EmailAdr3 = cont.Reader("EmailAdr3").ToString
                        If Not cont.Reader.IsDBNull(104) Then dummy.EmailAdr4 = cont.Reader("EmailAdr4").ToString
                        If Not cont.Reader.IsDBNull(105) Then dummy.EmailAdr5 = cont.Reader("EmailAdr5").ToString
                        If Not cont.Reader.IsDBNull(106) Then dummy.FB1 = cont.Reader("FB1").ToString
                        If Not cont.Reader.IsDBNull(107) Then dummy.FB2 = cont.Reader("FB2").ToString
                        If Not cont.Reader.IsDBNull(108) Then dummy.Strasse = cont.Reader("Strasse").ToString
                        If Not cont.Reader.IsDBNull(109) Then dummy.Land = cont.Reader("Land").ToString
                        If Not cont.Reader.IsDBNull(110) Then dummy.PLZ = cont.Reader("PLZ").ToString
                        If Not cont.Reader.IsDBNull(111) Then dummy.Ort = cont.Reader("Ort").ToString
                        If Not cont.Reader.IsDBNull(112) Then dummy.Sort = CType(cont.Reader("Sort"), Int64)
                        If Not cont.Reader.IsDBNull(113) Then dummy.HTMLEmailText = cont.Reader("HTMLEmailText").ToString
                        If Not cont.Reader.IsDBNull(114) Then dummy.POP3Server = cont.Reader("POP3Server").ToString
                        If Not cont.Reader.IsDBNull(115) Then dummy.POP3MailFrom = cont.Reader("POP3MailFrom").ToString
                        If Not cont.Reader.IsDBNull(116) Then dummy.POP3Username = cont.Reader("POP3Username").ToString
                        If Not cont.Reader.IsDBNull(117) Then dummy.POP3UsernameAntwort = cont.Reader("POP3UsernameAntwort").ToString
                        If Not cont.Reader.IsDBNull(118) Then dummy.POP3Password = cont.Reader("POP3Password").ToString
                        If Not cont.Reader.IsDBNull(119) Then dummy.Abteilung = cont.Reader("Abteilung").ToString
                        If Not cont.Reader.IsDBNull(120) Then dummy.SMSUsername = cont.Reader("SMSUsername").ToString
                        If Not cont.Reader.IsDBNull(121) Then dummy.SMSKennwort = cont.Reader("SMSKennwort").ToString
                        If Not cont.Reader.IsDBNull(122) Then dummy.ControlingWV = CType(cont.Reader("ControlingWV"), Int64)
                        If Not cont.Reader.IsDBNull(123) Then dummy.ControlingGN = CType(cont.Reader("ControlingGN"), Int64)
                        If Not cont.Reader.IsDBNull(124) Then dummy.ControlingBB = CType(cont.Reader("ControlingBB"), Int64)
                        If Not cont.Reader.IsDBNull(125) Then dummy.ControlingKorr = CType(cont.Reader("ControlingKorr"), Int64)
                        If Not cont.Reader.IsDBNull(126) Then dummy.ControlingTelAn = CType(cont.Reader("ControlingTelAn"), Int64)
                        If Not cont.Reader.IsDBNull(127) Then dummy.ControlingTelAb = CType(cont.Reader("ControlingTelAb"), Int64)
                        If Not cont.Reader.IsDBNull(128) Then dummy.ControlingAuftrag = CType(cont.Reader("ControlingAuftrag"), Int64)
                        If Not cont.Reader.IsDBNull(129) Then dummy.ControlingAngebot = CType(cont.Reader("ControlingAngebot"), Int64)
                        If Not cont.Reader.IsDBNull(130) Then dummy.ControlingBestell = CType(cont.Reader("ControlingBestell"), Int64)
                        If Not cont.Reader.IsDBNull(131) Then dummy.ControlingJN = CType(cont.Reader("ControlingJN"), Int64)
                        If Not cont.Reader.IsDBNull(132) Then dummy.ControlingAuftragNetto = CType(cont.Reader("ControlingAuftragNetto"), Double)
                        If Not cont.Reader.IsDBNull(133) Then dummy.ControlingAuftragMarge = CType(cont.Reader("ControlingAuftragMarge"), Double)
                        If Not cont.Reader.IsDBNull(134) Then dummy.ControlingAngebotNetto = CType(cont.Reader("ControlingAngebotNetto"), Double)
                        If Not cont.Reader.IsDBNull(135) Then dummy.ControlingAngebotMarge = CType(cont.Reader("ControlingAngebotMarge"), Double)
                        If Not cont.Reader.IsDBNull(136) Then dummy.ControlingAngebotWertung = CType(cont.Reader("ControlingAngebotWertung"), Double)
                        If Not cont.Reader.IsDBNull(137) Then dummy.Stundensatz = cont.Reader("Stundensatz").ToString
                        If Not cont.Reader.IsDBNull(138) Then dummy.GehaltArt = cont.Reader("GehaltArt").ToString
                        If Not cont.Reader.IsDBNull(139) Then dummy.Bank = cont.Reader("Bank").ToString
                        If Not cont.Reader.IsDBNull(140) Then dummy.KontoInhaber = cont.Reader("KontoInhaber").ToString
                        If Not cont.Reader.IsDBNull(141) Then dummy.BLZ = cont.Reader("BLZ").ToString
                        If Not cont.Reader.IsDBNull(142) Then dummy.Kontonummer = cont.Reader("Kontonummer").ToString
                        If Not cont.Reader.IsDBNull(143) Then dummy.Sozialversicherungsnummer = cont.Reader("Sozialversicherungsnummer").ToString
                        If Not cont.Reader.IsDBNull(144) Then dummy.Notfall = cont.Reader("Notfall").ToString
                        If Not cont.Reader.IsDBNull(145) Then dummy.GesunheitlicheVermerke = cont.Reader("GesunheitlicheVermerke").ToString
                        If Not cont.Reader.IsDBNull(146) Then dummy.Ausbildung = cont.Reader("Ausbildung").ToString
                        If Not cont.Reader.IsDBNull(147) Then dummy.Eintrittdatum = cont.Reader("Eintrittdatum").ToString
                        If Not cont.Reader.IsDBNull(148) Then dummy.Austrittdatum = cont.Reader("Austrittdatum").ToString
                        If Not cont.Reader.IsDBNull(149) Then dummy.Austrittsgrund = cont.Reader("Austrittsgrund").ToString
                        If Not cont.Reader.IsDBNull(150) Then dummy.TaeglicheArbeitszeit = cont.Reader("TaeglicheArbeitszeit").ToString
                        If Not cont.Reader.IsDBNull(151) Then dummy.WoechentlicheArbeitszeit = cont.Reader("WoechentlicheArbeitszeit").ToString
                        If Not cont.Reader.IsDBNull(152) Then dummy.Resturlaub = cont.Reader("Resturlaub").ToString
                        If Not cont.Reader.IsDBNull(153) Then dummy.Urlaub = cont.Reader("Urlaub").ToString
                        If Not cont.Reader.IsDBNull(154) Then dummy.Urlaubgenommen = cont.Reader("Urlaubgenommen").ToString
                        If Not cont.Reader.IsDBNull(155) Then dummy.Staatsangehoerigkeit = cont.Reader("Staatsangehoerigkeit").ToString
                        If Not cont.Reader.IsDBNull(156) Then dummy.Foto = cont.Reader("Foto").ToString
                        If Not cont.Reader.IsDBNull(157) Then dummy.UnterschriftEnglisch = cont.Reader("UnterschriftEnglisch").ToString
                        If Not cont.Reader.IsDBNull(158) Then dummy.BeanspruchterUrlaub = cont.Reader("BeanspruchterUrlaub").ToString
                        If Not cont.Reader.IsDBNull(159) Then dummy.ResturlaubVJ = cont.Reader("ResturlaubVJ").ToString
                        If Not cont.Reader.IsDBNull(160) Then dummy.UrlaubProJahr = cont.Reader("UrlaubProJahr").ToString
                        If Not cont.Reader.IsDBNull(161) Then dummy.EPOP3Server = cont.Reader("EPOP3Server").ToString
                        If Not cont.Reader.IsDBNull(162) Then dummy.EPOP3Username = cont.Reader("EPOP3Username").ToString
                        If Not cont.Reader.IsDBNull(163) Then dummy.EPOP3Password = cont.Reader("EPOP3Password").ToString
                        If Not cont.Reader.IsDBNull(164) Then dummy.ALTATECMailJN = CType(cont.Reader("ALTATECMailJN"), Integer)
                        If Not cont.Reader.IsDBNull(165) Then dummy.dFeld1 = CType(cont.Reader("dFeld1"), Double)
                        If Not cont.Reader.IsDBNull(166) Then dummy.dFeld2 = CType(cont.Reader("dFeld2"), Double)
                        If Not cont.Reader.IsDBNull(167) Then dummy.dFeld3 = CType(cont.Reader("dFeld3"), Double)
                        If Not cont.Reader.IsDBNull(168) Then dummy.dFeld4 = CType(cont.Reader("dFeld4"), Double)
                        If Not cont.Reader.IsDBNull(169) Then dummy.dFeld5 = CType(cont.Reader("dFeld5"), Double)
                        If Not cont.Reader.IsDBNull(170) Then dummy.dFeld6 = CType(cont.Reader("dFeld6"), Double)
                        If Not cont.Reader.IsDBNull(171) Then dummy.dFeld7 = CType(cont.Reader("dFeld7"), Double)
                        If Not cont.Reader.IsDBNull(172) Then dummy.dFeld8 = CType(cont.Reader("dFeld8"), Double)
                        If Not cont.Reader.IsDBNull(173) Then dummy.TStamp = cont.Reader.GetDateTime("TStamp")
                        If Not cont.Reader.IsDBNull(174) Then dummy.Recht31 = CType(cont.Reader("Recht31"), Integer)
                        If Not cont.Reader.IsDBNull(175) Then dummy.Recht32 = CType(cont.Reader("Recht32"), Integer)
                        If Not cont.Reader.IsDBNull(176) Then dummy.Recht33 = CType(cont.Reader("Recht33"), Integer)
                        If Not cont.Reader.IsDBNull(177) Then dummy.Recht34 = CType(cont.Reader("Recht34"), Integer)
                        If Not cont.Reader.IsDBNull(178) Then dummy.Recht35 = CType(cont.Reader("Recht35"), Integer)
                        If Not cont.Reader.IsDBNull(179) Then dummy.Recht36 = CType(cont.Reader("Recht36"), Integer)
                        If Not cont.Reader.IsDBNull(180) Then dummy.Recht37 = CType(cont.Reader("Recht37"), Integer)
                        If Not cont.Reader.IsDBNull(181) Then dummy.Recht38 = CType(cont.Reader("Recht38"), Integer)
                        If Not cont.Reader.IsDBNull(182) Then dummy.Recht39 = CType(cont.Reader("Recht39"), Integer)
                        If Not cont.Reader.IsDBNull(183) Then dummy.Recht40 = CType(cont.Reader("Recht40"), Integer)
                        If Not cont.Reader.IsDBNull(184) Then dummy.NurVtrAdressenJN = CType(cont.Reader("NurVtrAdressenJN"), Integer)
                        If Not cont.Reader.IsDBNull(185) Then dummy.NurVtrAuftragJN = CType(cont.Reader("NurVtrAuftragJN"), Integer)
                        If Not cont.Reader.IsDBNull(186) Then dummy.LoeschenMoeglichASP = CType(cont.Reader("LoeschenMoeglichASP"), Integer)
                        If Not cont.Reader.IsDBNull(187) Then dummy.LoeschenMoeglichAdr = CType(cont.Reader("LoeschenMoeglichAdr"), Integer)
                        If Not cont.Reader.IsDBNull(188) Then dummy.ArtikelstammReadOnly = CType(cont.Reader("ArtikelstammReadOnly"), Integer)
                        If Not cont.Reader.IsDBNull(189) Then dummy.NurVtrAngebotJN = CType(cont.Reader("NurVtrAngebotJN"), Integer)
                        If Not cont.Reader.IsDBNull(190) Then dummy.UrlaubsAnsprEintrJahr = cont.Reader("UrlaubsAnsprEintrJahr").ToString
                        If Not cont.Reader.IsDBNull(191) Then dummy.UrlaubsAnsprAustrJahr = cont.Reader("UrlaubsAnsprAustrJahr").ToString
                        If Not cont.Reader.IsDBNull(192) Then dummy.UrlaubsAnsprEinstieg = cont.Reader("UrlaubsAnsprEinstieg").ToString
                        If Not cont.Reader.IsDBNull(193) Then dummy.UrlaubsAnsprEinstiegJahr = cont.Reader("UrlaubsAnsprEinstiegJahr").ToString
                        If Not cont.Reader.IsDBNull(194) Then dummy.AnwenderInaktiv = CType(cont.Reader("AnwenderInaktiv"), Integer)
                        If Not cont.Reader.IsDBNull(195) Then dummy.Provision = CType(cont.Reader("Provision"), Double)
                        If Not cont.Reader.IsDBNull(196) Then dummy.ProvisionZ = cont.Reader("ProvisionZ").ToString
                        If Not cont.Reader.IsDBNull(197) Then dummy.KreditwJN = CType(cont.Reader("KreditwJN"), Integer)
                        If Not cont.Reader.IsDBNull(198) Then dummy.ASPBildJN = CType(cont.Reader("ASPBildJN"), Integer)
                        If Not cont.Reader.IsDBNull(199) Then dummy.ArtNoAendernJN = CType(cont.Reader("ArtNoAendernJN"), Integer)
                        If Not cont.Reader.IsDBNull(200) Then dummy.NewsJN = CType(cont.Reader("NewsJN"), Integer)
                        If Not cont.Reader.IsDBNull(201) Then dummy.VerkaufmitarbeiterJN = CType(cont.Reader("VerkaufmitarbeiterJN"), Integer)
                        If Not cont.Reader.IsDBNull(202) Then dummy.CrystalExportJN = CType(cont.Reader("CrystalExportJN"), Integer)
                        If Not cont.Reader.IsDBNull(203) Then dummy.ZVJN = CType(cont.Reader("ZVJN"), Integer)
                        If Not cont.Reader.IsDBNull(204) Then dummy.MaxWVProTag = cont.Reader("MaxWVProTag").ToString
                        If Not cont.Reader.IsDBNull(205) Then dummy.ArbeitstagMontag = CType(cont.Reader("ArbeitstagMontag"), Integer)
                        If Not cont.Reader.IsDBNull(206) Then dummy.ArbeitszeitMontag = CType(cont.Reader("ArbeitszeitMontag"), Double)
                        If Not cont.Reader.IsDBNull(207) Then dummy.ArbeitstagDienstag = CType(cont.Reader("ArbeitstagDienstag"), Integer)
                        If Not cont.Reader.IsDBNull(208) Then dummy.ArbeitszeitDienstag = CType(cont.Reader("ArbeitszeitDienstag"), Double)
                        If Not cont.Reader.IsDBNull(209) Then dummy.ArbeitstagMittwoch = CType(cont.Reader("ArbeitstagMittwoch"), Integer)
                        If Not cont.Reader.IsDBNull(210) Then dummy.ArbeitszeitMittwoch = CType(cont.Reader("ArbeitszeitMittwoch"), Double)
                        If Not cont.Reader.IsDBNull(211) Then dummy.ArbeitstagDonnerstag = CType(cont.Reader("ArbeitstagDonnerstag"), Integer)
                        If Not cont.Reader.IsDBNull(212) Then dummy.ArbeitszeitDonnerstag = CType(cont.Reader("ArbeitszeitDonnerstag"), Double)
                        If Not cont.Reader.IsDBNull(213) Then dummy.ArbeitstagFreitag = CType(cont.Reader("ArbeitstagFreitag"), Integer)
                        If Not cont.Reader.IsDBNull(214) Then dummy.ArbeitszeitFreitag = CType(cont.Reader("ArbeitszeitFreitag"), Double)
                        If Not cont.Reader.IsDBNull(215) Then dummy.ArbeitstagSamstag = CType(cont.Reader("ArbeitstagSamstag"), Integer)
                        If Not cont.Reader.IsDBNull(216) Then dummy.ArbeitszeitSamstag = CType(cont.Reader("ArbeitszeitSamstag"), Double)
                        If Not cont.Reader.IsDBNull(217) Then dummy.ArbeitstagSonntag = CType(cont.Reader("ArbeitstagSonntag"), Integer)
                        If Not cont.Reader.IsDBNull(218) Then dummy.ArbeitszeitSonntag = CType(cont.Reader("ArbeitszeitSonntag"), Double)
                        If Not cont.Reader.IsDBNull(219) Then dummy.UnentgeldlicheUeberstunden = CType(cont.Reader("UnentgeldlicheUeberstunden"), Double)
                        If Not cont.Reader.IsDBNull(220) Then dummy.Ubertragsstunden = CType(cont.Reader("Ubertragsstunden"), Double)
                        If Not cont.Reader.IsDBNull(221) Then dummy.MontagVon = cont.Reader("MontagVon").ToString
                        If Not cont.Reader.IsDBNull(222) Then dummy.MontagBis = cont.Reader("MontagBis").ToString
                        If Not cont.Reader.IsDBNull(223) Then dummy.DienstagVon = cont.Reader("DienstagVon").ToString
                        If Not cont.Reader.IsDBNull(224) Then dummy.DienstagBis = cont.Reader("DienstagBis").ToString
                        If Not cont.Reader.IsDBNull(225) Then dummy.MittwochVon = cont.Reader("MittwochVon").ToString
                        If Not cont.Reader.IsDBNull(226) Then dummy.MittwochBis = cont.Reader("MittwochBis").ToString
                        If Not cont.Reader.IsDBNull(227) Then dummy.DonnerstagVon = cont.Reader("DonnerstagVon").ToString
                        If Not cont.Reader.IsDBNull(228) Then dummy.DonnerstagBis = cont.Reader("DonnerstagBis").ToString
                        If Not cont.Reader.IsDBNull(229) Then dummy.FreitagVon = cont.Reader("FreitagVon").ToString
                        If Not cont.Reader.IsDBNull(230) Then dummy.FreitagBis = cont.Reader("FreitagBis").ToString
                        If Not cont.Reader.IsDBNull(231) Then dummy.SamstagVon = cont.Reader("SamstagVon").ToString
                        If Not cont.Reader.IsDBNull(232) Then dummy.SamstagBis = cont.Reader("SamstagBis").ToString
                        If Not cont.Reader.IsDBNull(233) Then dummy.SonntagVon = cont.Reader("SonntagVon").ToString
                        If Not cont.Reader.IsDBNull(234) Then dummy.SonntagBis = cont.Reader("SonntagBis").ToString
                        If Not cont.Reader.IsDBNull(235) Then dummy.PauseMontag = CType(cont.Reader("PauseMontag"), Double)
                        If Not cont.Reader.IsDBNull(236) Then dummy.PauseDienstag = CType(cont.Reader("PauseDienstag"), Double)
                        If Not cont.Reader.IsDBNull(237) Then dummy.PauseMittwoch = CType(cont.Reader("PauseMittwoch"), Double)
                        If Not cont.Reader.IsDBNull(238) Then dummy.PauseDonnerstag = CType(cont.Reader("PauseDonnerstag"), Double)
                        If Not cont.Reader.IsDBNull(239) Then dummy.PauseFreitag = CType(cont.Reader("PauseFreitag"), Double)
                        If Not cont.Reader.IsDBNull(240) Then dummy.PauseSamstag = CType(cont.Reader("PauseSamstag"), Double)
                        If Not cont.Reader.IsDBNull(241) Then dummy.PauseSonntag = CType(cont.Reader("PauseSonntag"), Double)
                        If Not cont.Reader.IsDBNull(242) Then dummy.Recht41 = CType(cont.Reader("Recht41"), Integer)
                        If Not cont.Reader.IsDBNull(243) Then dummy.DienstortPrivatJN = CType(cont.Reader("DienstortPrivatJN"), Integer)
                        If Not cont.Reader.IsDBNull(244) Then dummy.AussendienstJN = CType(cont.Reader("AussendienstJN"), Integer)
                        If Not cont.Reader.IsDBNull(245) Then dummy.Soll = CType(cont.Reader("Soll"), Double)
                        If Not cont.Reader.IsDBNull(246) Then dummy.KernzeitIgnorierenJN = CType(cont.Reader("KernzeitIgnorierenJN"), Integer)
                        If Not cont.Reader.IsDBNull(247) Then dummy.Hash = cont.Reader("Hash").ToString
                    Else

                        For Each sFeld As String In sFelderArr
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Nummer")) Then Continue For
                                    dummy.Nummer = CType(cont.Reader("Nummer"), Int64)
                                Case "USERNAME"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Username")) Then Continue For
                                    dummy.Username = cont.Reader("Username").ToString
                                Case "TITEL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Titel")) Then Continue For
                                    dummy.Titel = cont.Reader("Titel").ToString
                                Case "PASSWORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Passwort")) Then Continue For
                                    dummy.Passwort = cont.Reader("Passwort").ToString
                                Case "STANDARDSPRACHE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StandardSprache")) Then Continue For
                                    dummy.StandardSprache = cont.Reader("StandardSprache").ToString
                                Case "HOMEPFAD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("HomePfad")) Then Continue For
                                    dummy.HomePfad = cont.Reader("HomePfad").ToString
                                Case "TELEFON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Telefon")) Then Continue For
                                    dummy.Telefon = cont.Reader("Telefon").ToString
                                Case "TELEFAX"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Telefax")) Then Continue For
                                    dummy.Telefax = cont.Reader("Telefax").ToString
                                Case "MOBIL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Mobil")) Then Continue For
                                    dummy.Mobil = cont.Reader("Mobil").ToString
                                Case "USEREMAIL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UserEMail")) Then Continue For
                                    dummy.UserEMail = cont.Reader("UserEMail").ToString
                                Case "ADMIN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Admin")) Then Continue For
                                    dummy.Admin = CType(cont.Reader("Admin"), Integer)
                                Case "AUSSENDIENST"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Aussendienst")) Then Continue For
                                    dummy.Aussendienst = CType(cont.Reader("Aussendienst"), Int64)
                                Case "DURCHWAHL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Durchwahl")) Then Continue For
                                    dummy.Durchwahl = cont.Reader("Durchwahl").ToString
                                Case "SERIENBRIEF"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Serienbrief")) Then Continue For
                                    dummy.Serienbrief = CType(cont.Reader("Serienbrief"), Integer)
                                Case "LOESCHENMOEGLICH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("LoeschenMoeglich")) Then Continue For
                                    dummy.LoeschenMoeglich = CType(cont.Reader("LoeschenMoeglich"), Integer)
                                Case "DEMOUSER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DemoUser")) Then Continue For
                                    dummy.DemoUser = CType(cont.Reader("DemoUser"), Integer)
                                Case "ADRESSENEDITIEREN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("AdressenEditieren")) Then Continue For
                                    dummy.AdressenEditieren = CType(cont.Reader("AdressenEditieren"), Integer)
                                Case "GESPRAECHSNOTIZENEDITIEREN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("GespraechsnotizenEditieren")) Then Continue For
                                    dummy.GespraechsnotizenEditieren = CType(cont.Reader("GespraechsnotizenEditieren"), Integer)
                                Case "P_STRASSE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Strasse")) Then Continue For
                                    dummy.P_Strasse = cont.Reader("P_Strasse").ToString
                                Case "P_LAND"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Land")) Then Continue For
                                    dummy.P_Land = cont.Reader("P_Land").ToString
                                Case "P_PLZ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_PLZ")) Then Continue For
                                    dummy.P_PLZ = cont.Reader("P_PLZ").ToString
                                Case "P_ORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Ort")) Then Continue For
                                    dummy.P_Ort = cont.Reader("P_Ort").ToString
                                Case "P_BEMERKUNG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Bemerkung")) Then Continue For
                                    dummy.P_Bemerkung = cont.Reader("P_Bemerkung").ToString
                                Case "P_TELEFON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Telefon")) Then Continue For
                                    dummy.P_Telefon = cont.Reader("P_Telefon").ToString
                                Case "P_TELEFAX"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Telefax")) Then Continue For
                                    dummy.P_Telefax = cont.Reader("P_Telefax").ToString
                                Case "P_EMAIL", "P_E-MAIL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_E-Mail")) Then Continue For
                                    dummy.P_EMail = cont.Reader("P_E-Mail").ToString
                                Case "P_INTERNET"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Internet")) Then Continue For
                                    dummy.P_Internet = cont.Reader("P_Internet").ToString
                                Case "P_MOBIL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("P_Mobil")) Then Continue For
                                    dummy.P_Mobil = cont.Reader("P_Mobil").ToString
                                Case "BILD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Bild")) Then Continue For
                                    dummy.Bild = cont.Reader("Bild").ToString
                                Case "PADRESSE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PAdresse")) Then Continue For
                                    dummy.PAdresse = CType(cont.Reader("PAdresse"), Integer)
                                Case "GEBURTSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Geburtstag")) Then Continue For
                                    dummy.Geburtstag = cont.Reader.GetDateTime("Geburtstag")
                                Case "AUFTRAGEDITJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("AuftragEditJN")) Then Continue For
                                    dummy.AuftragEditJN = CType(cont.Reader("AuftragEditJN"), Integer)
                                Case "AUFTRAGVIEWJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("AuftragViewJN")) Then Continue For
                                    dummy.AuftragViewJN = CType(cont.Reader("AuftragViewJN"), Integer)
                                Case "PINBOARD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PinBoard")) Then Continue For
                                    dummy.PinBoard = cont.Reader("PinBoard").ToString
                                Case "IPADRESSE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("IPAdresse")) Then Continue For
                                    dummy.IPAdresse = cont.Reader("IPAdresse").ToString
                                Case "PORTNUMMER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PortNummer")) Then Continue For
                                    dummy.PortNummer = cont.Reader("PortNummer").ToString
                                Case "GEBTEXT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("GebText")) Then Continue For
                                    dummy.GebText = cont.Reader("GebText").ToString
                                Case "FARBE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Farbe")) Then Continue For
                                    dummy.Farbe = cont.Reader("Farbe").ToString
                                Case "URLAUBADMIN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubAdmin")) Then Continue For
                                    dummy.UrlaubAdmin = CType(cont.Reader("UrlaubAdmin"), Integer)
                                Case "RECHT1"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht1")) Then Continue For
                                    dummy.Recht1 = CType(cont.Reader("Recht1"), Integer)
                                Case "RECHT2"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht2")) Then Continue For
                                    dummy.Recht2 = CType(cont.Reader("Recht2"), Integer)
                                Case "RECHT3"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht3")) Then Continue For
                                    dummy.Recht3 = CType(cont.Reader("Recht3"), Integer)
                                Case "RECHT4"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht4")) Then Continue For
                                    dummy.Recht4 = CType(cont.Reader("Recht4"), Integer)
                                Case "RECHT5"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht5")) Then Continue For
                                    dummy.Recht5 = CType(cont.Reader("Recht5"), Integer)
                                Case "RECHT6"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht6")) Then Continue For
                                    dummy.Recht6 = CType(cont.Reader("Recht6"), Integer)
                                Case "RECHT7"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht7")) Then Continue For
                                    dummy.Recht7 = CType(cont.Reader("Recht7"), Integer)
                                Case "RECHT8"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht8")) Then Continue For
                                    dummy.Recht8 = CType(cont.Reader("Recht8"), Integer)
                                Case "RECHT9"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht9")) Then Continue For
                                    dummy.Recht9 = CType(cont.Reader("Recht9"), Integer)
                                Case "RECHT10"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht10")) Then Continue For
                                    dummy.Recht10 = CType(cont.Reader("Recht10"), Integer)
                                Case "RECHT11"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht11")) Then Continue For
                                    dummy.Recht11 = CType(cont.Reader("Recht11"), Integer)
                                Case "RECHT12"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht12")) Then Continue For
                                    dummy.Recht12 = CType(cont.Reader("Recht12"), Integer)
                                Case "RECHT13"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht13")) Then Continue For
                                    dummy.Recht13 = CType(cont.Reader("Recht13"), Integer)
                                Case "RECHT14"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht14")) Then Continue For
                                    dummy.Recht14 = CType(cont.Reader("Recht14"), Integer)
                                Case "RECHT15"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht15")) Then Continue For
                                    dummy.Recht15 = CType(cont.Reader("Recht15"), Integer)
                                Case "RECHT16"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht16")) Then Continue For
                                    dummy.Recht16 = CType(cont.Reader("Recht16"), Integer)
                                Case "RECHT17"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht17")) Then Continue For
                                    dummy.Recht17 = CType(cont.Reader("Recht17"), Integer)
                                Case "RECHT18"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht18")) Then Continue For
                                    dummy.Recht18 = CType(cont.Reader("Recht18"), Integer)
                                Case "RECHT19"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht19")) Then Continue For
                                    dummy.Recht19 = CType(cont.Reader("Recht19"), Integer)
                                Case "RECHT20"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht20")) Then Continue For
                                    dummy.Recht20 = CType(cont.Reader("Recht20"), Integer)
                                Case "RECHT21"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht21")) Then Continue For
                                    dummy.Recht21 = CType(cont.Reader("Recht21"), Integer)
                                Case "RECHT22"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht22")) Then Continue For
                                    dummy.Recht22 = CType(cont.Reader("Recht22"), Integer)
                                Case "RECHT23"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht23")) Then Continue For
                                    dummy.Recht23 = CType(cont.Reader("Recht23"), Integer)
                                Case "RECHT24"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht24")) Then Continue For
                                    dummy.Recht24 = CType(cont.Reader("Recht24"), Integer)
                                Case "RECHT25"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht25")) Then Continue For
                                    dummy.Recht25 = CType(cont.Reader("Recht25"), Integer)
                                Case "RECHT26"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht26")) Then Continue For
                                    dummy.Recht26 = CType(cont.Reader("Recht26"), Integer)
                                Case "RECHT27"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht27")) Then Continue For
                                    dummy.Recht27 = CType(cont.Reader("Recht27"), Integer)
                                Case "RECHT28"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht28")) Then Continue For
                                    dummy.Recht28 = CType(cont.Reader("Recht28"), Integer)
                                Case "RECHT29"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht29")) Then Continue For
                                    dummy.Recht29 = CType(cont.Reader("Recht29"), Integer)
                                Case "RECHT30"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht30")) Then Continue For
                                    dummy.Recht30 = CType(cont.Reader("Recht30"), Integer)
                                Case "SICHERHEITSSTUFE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SicherheitsStufe")) Then Continue For
                                    dummy.SicherheitsStufe = CType(cont.Reader("SicherheitsStufe"), Integer)
                                Case "UNTERSCHRIFT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Unterschrift")) Then Continue For
                                    dummy.Unterschrift = cont.Reader("Unterschrift").ToString
                                Case "BARCODE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BarCode")) Then Continue For
                                    dummy.BarCode = cont.Reader("BarCode").ToString
                                Case "BARCODE2"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BarCode2")) Then Continue For
                                    dummy.BarCode2 = cont.Reader("BarCode2").ToString
                                Case "MANDANTARTIKEL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MandantArtikel")) Then Continue For
                                    dummy.MandantArtikel = cont.Reader("MandantArtikel").ToString
                                Case "ZEICHEN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Zeichen")) Then Continue For
                                    dummy.Zeichen = cont.Reader("Zeichen").ToString
                                Case "SSICHERHEITSSTUFE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SSicherheitsstufe")) Then Continue For
                                    dummy.SSicherheitsstufe = cont.Reader("SSicherheitsstufe").ToString
                                Case "SMSANTWORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SMSAntwort")) Then Continue For
                                    dummy.SMSAntwort = cont.Reader("SMSAntwort").ToString
                                Case "IPADRESSEN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("IPAdressen")) Then Continue For
                                    dummy.IPAdressen = cont.Reader("IPAdressen").ToString
                                Case "PINBOARDSECJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PinboardSecJN")) Then Continue For
                                    dummy.PinboardSecJN = cont.Reader("PinboardSecJN").ToString
                                Case "PINBOARDSECPWD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PinboardSecPWD")) Then Continue For
                                    dummy.PinboardSecPWD = cont.Reader("PinboardSecPWD").ToString
                                Case "ANREDE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Anrede")) Then Continue For
                                    dummy.Anrede = cont.Reader("Anrede").ToString
                                Case "WG01"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG01")) Then Continue For
                                    dummy.WG01 = CType(cont.Reader("WG01"), Double)
                                Case "WG02"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG02")) Then Continue For
                                    dummy.WG02 = CType(cont.Reader("WG02"), Double)
                                Case "WG03"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG03")) Then Continue For
                                    dummy.WG03 = CType(cont.Reader("WG03"), Double)
                                Case "WG04"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG04")) Then Continue For
                                    dummy.WG04 = CType(cont.Reader("WG04"), Double)
                                Case "WG05"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG05")) Then Continue For
                                    dummy.WG05 = CType(cont.Reader("WG05"), Double)
                                Case "WG06"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG06")) Then Continue For
                                    dummy.WG06 = CType(cont.Reader("WG06"), Double)
                                Case "WG07"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG07")) Then Continue For
                                    dummy.WG07 = CType(cont.Reader("WG07"), Double)
                                Case "WG08"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG08")) Then Continue For
                                    dummy.WG08 = CType(cont.Reader("WG08"), Double)
                                Case "WG09"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG09")) Then Continue For
                                    dummy.WG09 = CType(cont.Reader("WG09"), Double)
                                Case "WG10"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG10")) Then Continue For
                                    dummy.WG10 = CType(cont.Reader("WG10"), Double)
                                Case "WG11"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG11")) Then Continue For
                                    dummy.WG11 = CType(cont.Reader("WG11"), Double)
                                Case "WG12"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG12")) Then Continue For
                                    dummy.WG12 = CType(cont.Reader("WG12"), Double)
                                Case "WG13"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG13")) Then Continue For
                                    dummy.WG13 = CType(cont.Reader("WG13"), Double)
                                Case "WG14"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG14")) Then Continue For
                                    dummy.WG14 = CType(cont.Reader("WG14"), Double)
                                Case "WG15"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG15")) Then Continue For
                                    dummy.WG15 = CType(cont.Reader("WG15"), Double)
                                Case "WG16"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG16")) Then Continue For
                                    dummy.WG16 = CType(cont.Reader("WG16"), Double)
                                Case "WG17"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG17")) Then Continue For
                                    dummy.WG17 = CType(cont.Reader("WG17"), Double)
                                Case "WG18"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG18")) Then Continue For
                                    dummy.WG18 = CType(cont.Reader("WG18"), Double)
                                Case "WG19"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG19")) Then Continue For
                                    dummy.WG19 = CType(cont.Reader("WG19"), Double)
                                Case "WG20"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WG20")) Then Continue For
                                    dummy.WG20 = CType(cont.Reader("WG20"), Double)
                                Case "EMAILADR1"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EmailAdr1")) Then Continue For
                                    dummy.EmailAdr1 = cont.Reader("EmailAdr1").ToString
                                Case "EMAILADR2"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EmailAdr2")) Then Continue For
                                    dummy.EmailAdr2 = cont.Reader("EmailAdr2").ToString
                                Case "EMAILADR3"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EmailAdr3")) Then Continue For
                                    dummy.EmailAdr3 = cont.Reader("EmailAdr3").ToString
                                Case "EMAILADR4"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EmailAdr4")) Then Continue For
                                    dummy.EmailAdr4 = cont.Reader("EmailAdr4").ToString
                                Case "EMAILADR5"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EmailAdr5")) Then Continue For
                                    dummy.EmailAdr5 = cont.Reader("EmailAdr5").ToString
                                Case "FB1"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("FB1")) Then Continue For
                                    dummy.FB1 = cont.Reader("FB1").ToString
                                Case "FB2"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("FB2")) Then Continue For
                                    dummy.FB2 = cont.Reader("FB2").ToString
                                Case "STRASSE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Strasse")) Then Continue For
                                    dummy.Strasse = cont.Reader("Strasse").ToString
                                Case "LAND"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Land")) Then Continue For
                                    dummy.Land = cont.Reader("Land").ToString
                                Case "PLZ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PLZ")) Then Continue For
                                    dummy.PLZ = cont.Reader("PLZ").ToString
                                Case "ORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Ort")) Then Continue For
                                    dummy.Ort = cont.Reader("Ort").ToString
                                Case "SORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Sort")) Then Continue For
                                    dummy.Sort = CType(cont.Reader("Sort"), Int64)
                                Case "HTMLEMAILTEXT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("HTMLEmailText")) Then Continue For
                                    dummy.HTMLEmailText = cont.Reader("HTMLEmailText").ToString
                                Case "POP3SERVER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("POP3Server")) Then Continue For
                                    dummy.POP3Server = cont.Reader("POP3Server").ToString
                                Case "POP3MAILFROM"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("POP3MailFrom")) Then Continue For
                                    dummy.POP3MailFrom = cont.Reader("POP3MailFrom").ToString
                                Case "POP3USERNAME"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("POP3Username")) Then Continue For
                                    dummy.POP3Username = cont.Reader("POP3Username").ToString
                                Case "POP3USERNAMEANTWORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("POP3UsernameAntwort")) Then Continue For
                                    dummy.POP3UsernameAntwort = cont.Reader("POP3UsernameAntwort").ToString
                                Case "POP3PASSWORD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("POP3Password")) Then Continue For
                                    dummy.POP3Password = cont.Reader("POP3Password").ToString
                                Case "ABTEILUNG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Abteilung")) Then Continue For
                                    dummy.Abteilung = cont.Reader("Abteilung").ToString
                                Case "SMSUSERNAME"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SMSUsername")) Then Continue For
                                    dummy.SMSUsername = cont.Reader("SMSUsername").ToString
                                Case "SMSKENNWORT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SMSKennwort")) Then Continue For
                                    dummy.SMSKennwort = cont.Reader("SMSKennwort").ToString
                                Case "CONTROLINGWV"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingWV")) Then Continue For
                                    dummy.ControlingWV = CType(cont.Reader("ControlingWV"), Int64)
                                Case "CONTROLINGGN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingGN")) Then Continue For
                                    dummy.ControlingGN = CType(cont.Reader("ControlingGN"), Int64)
                                Case "CONTROLINGBB"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingBB")) Then Continue For
                                    dummy.ControlingBB = CType(cont.Reader("ControlingBB"), Int64)
                                Case "CONTROLINGKORR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingKorr")) Then Continue For
                                    dummy.ControlingKorr = CType(cont.Reader("ControlingKorr"), Int64)
                                Case "CONTROLINGTELAN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingTelAn")) Then Continue For
                                    dummy.ControlingTelAn = CType(cont.Reader("ControlingTelAn"), Int64)
                                Case "CONTROLINGTELAB"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingTelAb")) Then Continue For
                                    dummy.ControlingTelAb = CType(cont.Reader("ControlingTelAb"), Int64)
                                Case "CONTROLINGAUFTRAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAuftrag")) Then Continue For
                                    dummy.ControlingAuftrag = CType(cont.Reader("ControlingAuftrag"), Int64)
                                Case "CONTROLINGANGEBOT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAngebot")) Then Continue For
                                    dummy.ControlingAngebot = CType(cont.Reader("ControlingAngebot"), Int64)
                                Case "CONTROLINGBESTELL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingBestell")) Then Continue For
                                    dummy.ControlingBestell = CType(cont.Reader("ControlingBestell"), Int64)
                                Case "CONTROLINGJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingJN")) Then Continue For
                                    dummy.ControlingJN = CType(cont.Reader("ControlingJN"), Int64)
                                Case "CONTROLINGAUFTRAGNETTO"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAuftragNetto")) Then Continue For
                                    dummy.ControlingAuftragNetto = CType(cont.Reader("ControlingAuftragNetto"), Double)
                                Case "CONTROLINGAUFTRAGMARGE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAuftragMarge")) Then Continue For
                                    dummy.ControlingAuftragMarge = CType(cont.Reader("ControlingAuftragMarge"), Double)
                                Case "CONTROLINGANGEBOTNETTO"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAngebotNetto")) Then Continue For
                                    dummy.ControlingAngebotNetto = CType(cont.Reader("ControlingAngebotNetto"), Double)
                                Case "CONTROLINGANGEBOTMARGE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAngebotMarge")) Then Continue For
                                    dummy.ControlingAngebotMarge = CType(cont.Reader("ControlingAngebotMarge"), Double)
                                Case "CONTROLINGANGEBOTWERTUNG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ControlingAngebotWertung")) Then Continue For
                                    dummy.ControlingAngebotWertung = CType(cont.Reader("ControlingAngebotWertung"), Double)
                                Case "STUNDENSATZ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Stundensatz")) Then Continue For
                                    dummy.Stundensatz = cont.Reader("Stundensatz").ToString
                                Case "GEHALTART"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("GehaltArt")) Then Continue For
                                    dummy.GehaltArt = cont.Reader("GehaltArt").ToString
                                Case "BANK"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Bank")) Then Continue For
                                    dummy.Bank = cont.Reader("Bank").ToString
                                Case "KONTOINHABER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("KontoInhaber")) Then Continue For
                                    dummy.KontoInhaber = cont.Reader("KontoInhaber").ToString
                                Case "BLZ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BLZ")) Then Continue For
                                    dummy.BLZ = cont.Reader("BLZ").ToString
                                Case "KONTONUMMER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Kontonummer")) Then Continue For
                                    dummy.Kontonummer = cont.Reader("Kontonummer").ToString
                                Case "SOZIALVERSICHERUNGSNUMMER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Sozialversicherungsnummer")) Then Continue For
                                    dummy.Sozialversicherungsnummer = cont.Reader("Sozialversicherungsnummer").ToString
                                Case "NOTFALL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Notfall")) Then Continue For
                                    dummy.Notfall = cont.Reader("Notfall").ToString
                                Case "GESUNHEITLICHEVERMERKE"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("GesunheitlicheVermerke")) Then Continue For
                                    dummy.GesunheitlicheVermerke = cont.Reader("GesunheitlicheVermerke").ToString
                                Case "AUSBILDUNG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Ausbildung")) Then Continue For
                                    dummy.Ausbildung = cont.Reader("Ausbildung").ToString
                                Case "EINTRITTDATUM"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Eintrittdatum")) Then Continue For
                                    dummy.Eintrittdatum = cont.Reader("Eintrittdatum").ToString
                                Case "AUSTRITTDATUM"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Austrittdatum")) Then Continue For
                                    dummy.Austrittdatum = cont.Reader("Austrittdatum").ToString
                                Case "AUSTRITTSGRUND"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Austrittsgrund")) Then Continue For
                                    dummy.Austrittsgrund = cont.Reader("Austrittsgrund").ToString
                                Case "TAEGLICHEARBEITSZEIT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TaeglicheArbeitszeit")) Then Continue For
                                    dummy.TaeglicheArbeitszeit = cont.Reader("TaeglicheArbeitszeit").ToString
                                Case "WOECHENTLICHEARBEITSZEIT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("WoechentlicheArbeitszeit")) Then Continue For
                                    dummy.WoechentlicheArbeitszeit = cont.Reader("WoechentlicheArbeitszeit").ToString
                                Case "RESTURLAUB"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Resturlaub")) Then Continue For
                                    dummy.Resturlaub = cont.Reader("Resturlaub").ToString
                                Case "URLAUB"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Urlaub")) Then Continue For
                                    dummy.Urlaub = cont.Reader("Urlaub").ToString
                                Case "URLAUBGENOMMEN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Urlaubgenommen")) Then Continue For
                                    dummy.Urlaubgenommen = cont.Reader("Urlaubgenommen").ToString
                                Case "STAATSANGEHOERIGKEIT"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staatsangehoerigkeit")) Then Continue For
                                    dummy.Staatsangehoerigkeit = cont.Reader("Staatsangehoerigkeit").ToString
                                Case "FOTO"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Foto")) Then Continue For
                                    dummy.Foto = cont.Reader("Foto").ToString
                                Case "UNTERSCHRIFTENGLISCH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UnterschriftEnglisch")) Then Continue For
                                    dummy.UnterschriftEnglisch = cont.Reader("UnterschriftEnglisch").ToString
                                Case "BEANSPRUCHTERURLAUB"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BeanspruchterUrlaub")) Then Continue For
                                    dummy.BeanspruchterUrlaub = cont.Reader("BeanspruchterUrlaub").ToString
                                Case "RESTURLAUBVJ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ResturlaubVJ")) Then Continue For
                                    dummy.ResturlaubVJ = cont.Reader("ResturlaubVJ").ToString
                                Case "URLAUBPROJAHR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubProJahr")) Then Continue For
                                    dummy.UrlaubProJahr = cont.Reader("UrlaubProJahr").ToString
                                Case "EPOP3SERVER"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EPOP3Server")) Then Continue For
                                    dummy.EPOP3Server = cont.Reader("EPOP3Server").ToString
                                Case "EPOP3USERNAME"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EPOP3Username")) Then Continue For
                                    dummy.EPOP3Username = cont.Reader("EPOP3Username").ToString
                                Case "EPOP3PASSWORD"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EPOP3Password")) Then Continue For
                                    dummy.EPOP3Password = cont.Reader("EPOP3Password").ToString
                                Case "EMISMAILJN", "ALTATECMAILJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ALTATECMailJN")) Then Continue For
                                    dummy.ALTATECMailJN = CType(cont.Reader("ALTATECMailJN"), Integer)
                                Case "DFELD1"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld1")) Then Continue For
                                    dummy.dFeld1 = CType(cont.Reader("dFeld1"), Double)
                                Case "DFELD2"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld2")) Then Continue For
                                    dummy.dFeld2 = CType(cont.Reader("dFeld2"), Double)
                                Case "DFELD3"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld3")) Then Continue For
                                    dummy.dFeld3 = CType(cont.Reader("dFeld3"), Double)
                                Case "DFELD4"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld4")) Then Continue For
                                    dummy.dFeld4 = CType(cont.Reader("dFeld4"), Double)
                                Case "DFELD5"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld5")) Then Continue For
                                    dummy.dFeld5 = CType(cont.Reader("dFeld5"), Double)
                                Case "DFELD6"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld6")) Then Continue For
                                    dummy.dFeld6 = CType(cont.Reader("dFeld6"), Double)
                                Case "DFELD7"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld7")) Then Continue For
                                    dummy.dFeld7 = CType(cont.Reader("dFeld7"), Double)
                                Case "DFELD8"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dFeld8")) Then Continue For
                                    dummy.dFeld8 = CType(cont.Reader("dFeld8"), Double)
                                Case "TSTAMP"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TStamp")) Then Continue For
                                    dummy.TStamp = cont.Reader.GetDateTime("TStamp")
                                Case "RECHT31"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht31")) Then Continue For
                                    dummy.Recht31 = CType(cont.Reader("Recht31"), Integer)
                                Case "RECHT32"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht32")) Then Continue For
                                    dummy.Recht32 = CType(cont.Reader("Recht32"), Integer)
                                Case "RECHT33"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht33")) Then Continue For
                                    dummy.Recht33 = CType(cont.Reader("Recht33"), Integer)
                                Case "RECHT34"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht34")) Then Continue For
                                    dummy.Recht34 = CType(cont.Reader("Recht34"), Integer)
                                Case "RECHT35"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht35")) Then Continue For
                                    dummy.Recht35 = CType(cont.Reader("Recht35"), Integer)
                                Case "RECHT36"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht36")) Then Continue For
                                    dummy.Recht36 = CType(cont.Reader("Recht36"), Integer)
                                Case "RECHT37"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht37")) Then Continue For
                                    dummy.Recht37 = CType(cont.Reader("Recht37"), Integer)
                                Case "RECHT38"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht38")) Then Continue For
                                    dummy.Recht38 = CType(cont.Reader("Recht38"), Integer)
                                Case "RECHT39"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht39")) Then Continue For
                                    dummy.Recht39 = CType(cont.Reader("Recht39"), Integer)
                                Case "RECHT40"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht40")) Then Continue For
                                    dummy.Recht40 = CType(cont.Reader("Recht40"), Integer)
                                Case "NURVTRADRESSENJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NurVtrAdressenJN")) Then Continue For
                                    dummy.NurVtrAdressenJN = CType(cont.Reader("NurVtrAdressenJN"), Integer)
                                Case "NURVTRAUFTRAGJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NurVtrAuftragJN")) Then Continue For
                                    dummy.NurVtrAuftragJN = CType(cont.Reader("NurVtrAuftragJN"), Integer)
                                Case "LOESCHENMOEGLICHASP"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("LoeschenMoeglichASP")) Then Continue For
                                    dummy.LoeschenMoeglichASP = CType(cont.Reader("LoeschenMoeglichASP"), Integer)
                                Case "LOESCHENMOEGLICHADR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("LoeschenMoeglichAdr")) Then Continue For
                                    dummy.LoeschenMoeglichAdr = CType(cont.Reader("LoeschenMoeglichAdr"), Integer)
                                Case "ARTIKELSTAMMREADONLY"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArtikelstammReadOnly")) Then Continue For
                                    dummy.ArtikelstammReadOnly = CType(cont.Reader("ArtikelstammReadOnly"), Integer)
                                Case "NURVTRANGEBOTJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NurVtrAngebotJN")) Then Continue For
                                    dummy.NurVtrAngebotJN = CType(cont.Reader("NurVtrAngebotJN"), Integer)
                                Case "URLAUBSANSPREINTRJAHR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubsAnsprEintrJahr")) Then Continue For
                                    dummy.UrlaubsAnsprEintrJahr = cont.Reader("UrlaubsAnsprEintrJahr").ToString
                                Case "URLAUBSANSPRAUSTRJAHR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubsAnsprAustrJahr")) Then Continue For
                                    dummy.UrlaubsAnsprAustrJahr = cont.Reader("UrlaubsAnsprAustrJahr").ToString
                                Case "URLAUBSANSPREINSTIEG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubsAnsprEinstieg")) Then Continue For
                                    dummy.UrlaubsAnsprEinstieg = cont.Reader("UrlaubsAnsprEinstieg").ToString
                                Case "URLAUBSANSPREINSTIEGJAHR"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UrlaubsAnsprEinstiegJahr")) Then Continue For
                                    dummy.UrlaubsAnsprEinstiegJahr = cont.Reader("UrlaubsAnsprEinstiegJahr").ToString
                                Case "ANWENDERINAKTIV"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("AnwenderInaktiv")) Then Continue For
                                    dummy.AnwenderInaktiv = CType(cont.Reader("AnwenderInaktiv"), Integer)
                                Case "PROVISION"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Provision")) Then Continue For
                                    dummy.Provision = CType(cont.Reader("Provision"), Double)
                                Case "PROVISIONZ"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ProvisionZ")) Then Continue For
                                    dummy.ProvisionZ = cont.Reader("ProvisionZ").ToString
                                Case "KREDITWJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("KreditwJN")) Then Continue For
                                    dummy.KreditwJN = CType(cont.Reader("KreditwJN"), Integer)
                                Case "ASPBILDJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ASPBildJN")) Then Continue For
                                    dummy.ASPBildJN = CType(cont.Reader("ASPBildJN"), Integer)
                                Case "ARTNOAENDERNJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArtNoAendernJN")) Then Continue For
                                    dummy.ArtNoAendernJN = CType(cont.Reader("ArtNoAendernJN"), Integer)
                                Case "NEWSJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NewsJN")) Then Continue For
                                    dummy.NewsJN = CType(cont.Reader("NewsJN"), Integer)
                                Case "VERKAUFMITARBEITERJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("VerkaufmitarbeiterJN")) Then Continue For
                                    dummy.VerkaufmitarbeiterJN = CType(cont.Reader("VerkaufmitarbeiterJN"), Integer)
                                Case "CRYSTALEXPORTJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("CrystalExportJN")) Then Continue For
                                    dummy.CrystalExportJN = CType(cont.Reader("CrystalExportJN"), Integer)
                                Case "ZVJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ZVJN")) Then Continue For
                                    dummy.ZVJN = CType(cont.Reader("ZVJN"), Integer)
                                Case "MAXWVPROTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MaxWVProTag")) Then Continue For
                                    dummy.MaxWVProTag = cont.Reader("MaxWVProTag").ToString
                                Case "ARBEITSTAGMONTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagMontag")) Then Continue For
                                    dummy.ArbeitstagMontag = CType(cont.Reader("ArbeitstagMontag"), Integer)
                                Case "ARBEITSZEITMONTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitMontag")) Then Continue For
                                    dummy.ArbeitszeitMontag = CType(cont.Reader("ArbeitszeitMontag"), Double)
                                Case "ARBEITSTAGDIENSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagDienstag")) Then Continue For
                                    dummy.ArbeitstagDienstag = CType(cont.Reader("ArbeitstagDienstag"), Integer)
                                Case "ARBEITSZEITDIENSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitDienstag")) Then Continue For
                                    dummy.ArbeitszeitDienstag = CType(cont.Reader("ArbeitszeitDienstag"), Double)
                                Case "ARBEITSTAGMITTWOCH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagMittwoch")) Then Continue For
                                    dummy.ArbeitstagMittwoch = CType(cont.Reader("ArbeitstagMittwoch"), Integer)
                                Case "ARBEITSZEITMITTWOCH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitMittwoch")) Then Continue For
                                    dummy.ArbeitszeitMittwoch = CType(cont.Reader("ArbeitszeitMittwoch"), Double)
                                Case "ARBEITSTAGDONNERSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagDonnerstag")) Then Continue For
                                    dummy.ArbeitstagDonnerstag = CType(cont.Reader("ArbeitstagDonnerstag"), Integer)
                                Case "ARBEITSZEITDONNERSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitDonnerstag")) Then Continue For
                                    dummy.ArbeitszeitDonnerstag = CType(cont.Reader("ArbeitszeitDonnerstag"), Double)
                                Case "ARBEITSTAGFREITAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagFreitag")) Then Continue For
                                    dummy.ArbeitstagFreitag = CType(cont.Reader("ArbeitstagFreitag"), Integer)
                                Case "ARBEITSZEITFREITAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitFreitag")) Then Continue For
                                    dummy.ArbeitszeitFreitag = CType(cont.Reader("ArbeitszeitFreitag"), Double)
                                Case "ARBEITSTAGSAMSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagSamstag")) Then Continue For
                                    dummy.ArbeitstagSamstag = CType(cont.Reader("ArbeitstagSamstag"), Integer)
                                Case "ARBEITSZEITSAMSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitSamstag")) Then Continue For
                                    dummy.ArbeitszeitSamstag = CType(cont.Reader("ArbeitszeitSamstag"), Double)
                                Case "ARBEITSTAGSONNTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitstagSonntag")) Then Continue For
                                    dummy.ArbeitstagSonntag = CType(cont.Reader("ArbeitstagSonntag"), Integer)
                                Case "ARBEITSZEITSONNTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArbeitszeitSonntag")) Then Continue For
                                    dummy.ArbeitszeitSonntag = CType(cont.Reader("ArbeitszeitSonntag"), Double)
                                Case "UNENTGELDLICHEUEBERSTUNDEN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("UnentgeldlicheUeberstunden")) Then Continue For
                                    dummy.UnentgeldlicheUeberstunden = CType(cont.Reader("UnentgeldlicheUeberstunden"), Double)
                                Case "UBERTRAGSSTUNDEN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Ubertragsstunden")) Then Continue For
                                    dummy.Ubertragsstunden = CType(cont.Reader("Ubertragsstunden"), Double)
                                Case "MONTAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MontagVon")) Then Continue For
                                    dummy.MontagVon = cont.Reader("MontagVon").ToString
                                Case "MONTAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MontagBis")) Then Continue For
                                    dummy.MontagBis = cont.Reader("MontagBis").ToString
                                Case "DIENSTAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DienstagVon")) Then Continue For
                                    dummy.DienstagVon = cont.Reader("DienstagVon").ToString
                                Case "DIENSTAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DienstagBis")) Then Continue For
                                    dummy.DienstagBis = cont.Reader("DienstagBis").ToString
                                Case "MITTWOCHVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MittwochVon")) Then Continue For
                                    dummy.MittwochVon = cont.Reader("MittwochVon").ToString
                                Case "MITTWOCHBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MittwochBis")) Then Continue For
                                    dummy.MittwochBis = cont.Reader("MittwochBis").ToString
                                Case "DONNERSTAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DonnerstagVon")) Then Continue For
                                    dummy.DonnerstagVon = cont.Reader("DonnerstagVon").ToString
                                Case "DONNERSTAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DonnerstagBis")) Then Continue For
                                    dummy.DonnerstagBis = cont.Reader("DonnerstagBis").ToString
                                Case "FREITAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("FreitagVon")) Then Continue For
                                    dummy.FreitagVon = cont.Reader("FreitagVon").ToString
                                Case "FREITAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("FreitagBis")) Then Continue For
                                    dummy.FreitagBis = cont.Reader("FreitagBis").ToString
                                Case "SAMSTAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SamstagVon")) Then Continue For
                                    dummy.SamstagVon = cont.Reader("SamstagVon").ToString
                                Case "SAMSTAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SamstagBis")) Then Continue For
                                    dummy.SamstagBis = cont.Reader("SamstagBis").ToString
                                Case "SONNTAGVON"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SonntagVon")) Then Continue For
                                    dummy.SonntagVon = cont.Reader("SonntagVon").ToString
                                Case "SONNTAGBIS"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SonntagBis")) Then Continue For
                                    dummy.SonntagBis = cont.Reader("SonntagBis").ToString
                                Case "PAUSEMONTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseMontag")) Then Continue For
                                    dummy.PauseMontag = CType(cont.Reader("PauseMontag"), Double)
                                Case "PAUSEDIENSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseDienstag")) Then Continue For
                                    dummy.PauseDienstag = CType(cont.Reader("PauseDienstag"), Double)
                                Case "PAUSEMITTWOCH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseMittwoch")) Then Continue For
                                    dummy.PauseMittwoch = CType(cont.Reader("PauseMittwoch"), Double)
                                Case "PAUSEDONNERSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseDonnerstag")) Then Continue For
                                    dummy.PauseDonnerstag = CType(cont.Reader("PauseDonnerstag"), Double)
                                Case "PAUSEFREITAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseFreitag")) Then Continue For
                                    dummy.PauseFreitag = CType(cont.Reader("PauseFreitag"), Double)
                                Case "PAUSESAMSTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseSamstag")) Then Continue For
                                    dummy.PauseSamstag = CType(cont.Reader("PauseSamstag"), Double)
                                Case "PAUSESONNTAG"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PauseSonntag")) Then Continue For
                                    dummy.PauseSonntag = CType(cont.Reader("PauseSonntag"), Double)
                                Case "RECHT41"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Recht41")) Then Continue For
                                    dummy.Recht41 = CType(cont.Reader("Recht41"), Integer)
                                Case "DIENSTORTPRIVATJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("DienstortPrivatJN")) Then Continue For
                                    dummy.DienstortPrivatJN = CType(cont.Reader("DienstortPrivatJN"), Integer)
                                Case "AUSSENDIENSTJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("AussendienstJN")) Then Continue For
                                    dummy.AussendienstJN = CType(cont.Reader("AussendienstJN"), Integer)
                                Case "SOLL"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Soll")) Then Continue For
                                    dummy.Soll = CType(cont.Reader("Soll"), Double)
                                Case "KERNZEITIGNORIERENJN"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("KernzeitIgnorierenJN")) Then Continue For
                                    dummy.KernzeitIgnorierenJN = CType(cont.Reader("KernzeitIgnorierenJN"), Integer)
                                Case "HASH"
                                    If cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Hash")) Then Continue For
                                    dummy.Hash = cont.Reader("Hash").ToString
                            End Select

                        Next
                    End If
                    dummy.Database = Datenbank
                    ret.Add(dummy)
                End While
            End If

        End Using
        Return ret
    End Function

#End Region

End Class
