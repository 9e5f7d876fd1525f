Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase
#Region "Konstruktor"



#End Region

#Region "Getter / Setter"


#End Region


    Public Function Getauftrag0(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of auftrag0)
        Dim liste As New System.Collections.ObjectModel.ObservableCollection(Of auftrag0)
        altatecClient.Init(Nothing)
        Dim Befehl As String = String.Empty
        Dim aFelder As String() = Split(sFelder.ToUpper.Replace("AUFTRAG0.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Befehl = "SELECT * FROM auftrag0;"
            Else
                Befehl = String.Format("SELECT * FROM auftrag0 WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Befehl = String.Format("SELECT {0} FROM auftrag0;", sFelder)
            Else
                Befehl = String.Format("SELECT {0} FROM auftrag0 WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            Befehl = String.Format("SELECT {0} FROM auftrag0;", sFelder)
        Else
            Befehl = String.Format("SELECT {0} FROM auftrag0 WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using cn = altatec.Database.MySql.GetContainer(Befehl, Datenbank)
            If cn.Reader.HasRows = False Then
                Return liste
            End If
            Do While cn.Reader.Read = True
                Dim Buffer As New auftrag0

                If sFelder = "*" Then
                    If cn.Reader.IsDBNull(0) = False Then
                        Buffer.Nummer = CType(cn.Reader("Nummer"), Long)
                    End If
                    If cn.Reader.IsDBNull(1) = False Then
                        Buffer.Auftragsnummer = CType(cn.Reader("Auftragsnummer"), Long)
                    End If
                    If cn.Reader.IsDBNull(2) = False Then
                        Buffer.BestellDatumKunde = cn.Reader.GetDateTime("BestellDatumKunde")
                    End If
                    If cn.Reader.IsDBNull(3) = False Then
                        Buffer.Rechnungsnummer = cn.Reader("Rechnungsnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(4) = False Then
                        Buffer.Mahnstufe = CType(cn.Reader("Mahnstufe"), Long)
                    End If
                    If cn.Reader.IsDBNull(5) = False Then
                        Buffer.Auftragstext1 = cn.Reader("Auftragstext1").ToString
                    End If
                    If cn.Reader.IsDBNull(6) = False Then
                        Buffer.ALTATECNummer = CType(cn.Reader("ALTATECNummer"), Long)
                    End If
                    If cn.Reader.IsDBNull(7) = False Then
                        Buffer.FB1 = cn.Reader("FB1").ToString
                    End If
                    If cn.Reader.IsDBNull(8) = False Then
                        Buffer.ASP = cn.Reader("ASP").ToString
                    End If
                    If cn.Reader.IsDBNull(9) = False Then
                        Buffer.Adresse = cn.Reader("Adresse").ToString
                    End If
                    If cn.Reader.IsDBNull(10) = False Then
                        Buffer.Anrede = cn.Reader("Anrede").ToString
                    End If
                    If cn.Reader.IsDBNull(11) = False Then
                        Buffer.Telefon = cn.Reader("Telefon").ToString
                    End If
                    If cn.Reader.IsDBNull(12) = False Then
                        Buffer.Telefax = cn.Reader("Telefax").ToString
                    End If
                    If cn.Reader.IsDBNull(13) = False Then
                        Buffer.TelefaxAnwahlString = cn.Reader("TelefaxAnwahlString").ToString
                    End If
                    If cn.Reader.IsDBNull(14) = False Then
                        Buffer.OrtUndDatum = cn.Reader("OrtUndDatum").ToString
                    End If
                    If cn.Reader.IsDBNull(15) = False Then
                        Buffer.DruckAnwender = cn.Reader("DruckAnwender").ToString
                    End If
                    If cn.Reader.IsDBNull(16) = False Then
                        Buffer.Zahlungsbedingungen = cn.Reader("Zahlungsbedingungen").ToString
                    End If
                    If cn.Reader.IsDBNull(17) = False Then
                        Buffer.Rabatt1 = CType(cn.Reader("Rabatt1"), Double)
                    End If
                    If cn.Reader.IsDBNull(18) = False Then
                        Buffer.Rabatt2 = CType(cn.Reader("Rabatt2"), Long)
                    End If
                    If cn.Reader.IsDBNull(19) = False Then
                        Buffer.Rabatt3 = CType(cn.Reader("Rabatt3"), Long)
                    End If
                    If cn.Reader.IsDBNull(20) = False Then
                        Buffer.Rabatt4 = CType(cn.Reader("Rabatt4"), Long)
                    End If
                    If cn.Reader.IsDBNull(21) = False Then
                        Buffer.Kundenbestellnummer = cn.Reader("Kundenbestellnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(22) = False Then
                        Buffer.Lieferbedingungen = cn.Reader("Lieferbedingungen").ToString
                    End If
                    If cn.Reader.IsDBNull(23) = False Then
                        Buffer.Lieferart = cn.Reader("Lieferart").ToString
                    End If
                    If cn.Reader.IsDBNull(24) = False Then
                        Buffer.Lieferwoche = cn.Reader("Lieferwoche").ToString
                    End If
                    If cn.Reader.IsDBNull(25) = False Then
                        Buffer.Liefertag = cn.Reader.GetDateTime("Liefertag")
                    End If
                    If cn.Reader.IsDBNull(26) = False Then
                        Buffer.Nettowert = cn.Reader("Nettowert").ToString
                    End If
                    If cn.Reader.IsDBNull(27) = False Then
                        Buffer.NettowertEuro = cn.Reader("NettowertEuro").ToString
                    End If
                    If cn.Reader.IsDBNull(28) = False Then
                        Buffer.Portowert = cn.Reader("Portowert").ToString
                    End If
                    If cn.Reader.IsDBNull(29) = False Then
                        Buffer.PortowertEuro = cn.Reader("PortowertEuro").ToString
                    End If
                    If cn.Reader.IsDBNull(30) = False Then
                        Buffer.Bruttowert = cn.Reader("Bruttowert").ToString
                    End If
                    If cn.Reader.IsDBNull(31) = False Then
                        Buffer.Eurowert = cn.Reader("Eurowert").ToString
                    End If
                    If cn.Reader.IsDBNull(32) = False Then
                        Buffer.MwSt = cn.Reader("MwSt").ToString
                    End If
                    If cn.Reader.IsDBNull(33) = False Then
                        Buffer.MwStBetragDM = cn.Reader("MwStBetragDM").ToString
                    End If
                    If cn.Reader.IsDBNull(34) = False Then
                        Buffer.MwStBetragEuro = cn.Reader("MwStBetragEuro").ToString
                    End If
                    If cn.Reader.IsDBNull(35) = False Then
                        Buffer.Bearbeiter = cn.Reader("Bearbeiter").ToString
                    End If
                    If cn.Reader.IsDBNull(36) = False Then
                        Buffer.RngDruckDatum = cn.Reader.GetDateTime("RngDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(37) = False Then
                        Buffer.AuftragsbDruckDatum = cn.Reader.GetDateTime("AuftragsbDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(38) = False Then
                        Buffer.LieferDruckDatum = cn.Reader.GetDateTime("LieferDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(39) = False Then
                        Buffer.Mahnung1DruckDatum = cn.Reader.GetDateTime("Mahnung1DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(40) = False Then
                        Buffer.Mahnung2DruckDatum = cn.Reader.GetDateTime("Mahnung2DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(41) = False Then
                        Buffer.Mahnung3DruckDatum = cn.Reader.GetDateTime("Mahnung3DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(42) = False Then
                        Buffer.Mahnung4DruckDatum = cn.Reader.GetDateTime("Mahnung4DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(43) = False Then
                        Buffer.GutschriftDruckDatum = cn.Reader.GetDateTime("GutschriftDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(44) = False Then
                        Buffer.Abgeschlossen = CType(cn.Reader("Abgeschlossen"), Integer)
                    End If
                    If cn.Reader.IsDBNull(45) = False Then
                        Buffer.Geliefert = CType(cn.Reader("Geliefert"), Integer)
                    End If
                    If cn.Reader.IsDBNull(46) = False Then
                        Buffer.Berechnet = CType(cn.Reader("Berechnet"), Integer)
                    End If
                    If cn.Reader.IsDBNull(47) = False Then
                        Buffer.Bezahlt = CType(cn.Reader("Bezahlt"), Integer)
                    End If
                    If cn.Reader.IsDBNull(48) = False Then
                        Buffer.Geändert_Von = cn.Reader("Geändert_Von").ToString
                    End If
                    If cn.Reader.IsDBNull(49) = False Then
                        Buffer.Geändert_Am = cn.Reader.GetDateTime("Geändert_Am")
                    End If
                    If cn.Reader.IsDBNull(50) = False Then
                        Buffer.Angelegt_Von = cn.Reader("Angelegt_Von").ToString
                    End If
                    If cn.Reader.IsDBNull(51) = False Then
                        Buffer.Angelegt_Am = cn.Reader.GetDateTime("Angelegt_Am")
                    End If
                    If cn.Reader.IsDBNull(52) = False Then
                        Buffer.Angelegt_Am2 = cn.Reader.GetDateTime("Angelegt_Am2")
                    End If
                    If cn.Reader.IsDBNull(53) = False Then
                        Buffer.Angebot1 = cn.Reader("Angebot1").ToString
                    End If
                    If cn.Reader.IsDBNull(54) = False Then
                        Buffer.Angebot2 = cn.Reader("Angebot2").ToString
                    End If
                    If cn.Reader.IsDBNull(55) = False Then
                        Buffer.Auftrag1 = cn.Reader("Auftrag1").ToString
                    End If
                    If cn.Reader.IsDBNull(56) = False Then
                        Buffer.Auftrag2 = cn.Reader("Auftrag2").ToString
                    End If
                    If cn.Reader.IsDBNull(57) = False Then
                        Buffer.Lieferschein1 = cn.Reader("Lieferschein1").ToString
                    End If
                    If cn.Reader.IsDBNull(58) = False Then
                        Buffer.Lieferschein2 = cn.Reader("Lieferschein2").ToString
                    End If
                    If cn.Reader.IsDBNull(59) = False Then
                        Buffer.Rechnung1 = cn.Reader("Rechnung1").ToString
                    End If
                    If cn.Reader.IsDBNull(60) = False Then
                        Buffer.Rechnung2 = cn.Reader("Rechnung2").ToString
                    End If
                    If cn.Reader.IsDBNull(61) = False Then
                        Buffer.Gutschrift1 = cn.Reader("Gutschrift1").ToString
                    End If
                    If cn.Reader.IsDBNull(62) = False Then
                        Buffer.Gutschrift2 = cn.Reader("Gutschrift2").ToString
                    End If
                    If cn.Reader.IsDBNull(63) = False Then
                        Buffer.Mahnung1_1 = cn.Reader("Mahnung1_1").ToString
                    End If
                    If cn.Reader.IsDBNull(64) = False Then
                        Buffer.Mahnung1_2 = cn.Reader("Mahnung1_2").ToString
                    End If
                    If cn.Reader.IsDBNull(65) = False Then
                        Buffer.Mahnung2_1 = cn.Reader("Mahnung2_1").ToString
                    End If
                    If cn.Reader.IsDBNull(66) = False Then
                        Buffer.Mahnung2_2 = cn.Reader("Mahnung2_2").ToString
                    End If
                    If cn.Reader.IsDBNull(67) = False Then
                        Buffer.Mahnung3_1 = cn.Reader("Mahnung3_1").ToString
                    End If
                    If cn.Reader.IsDBNull(68) = False Then
                        Buffer.Mahnung3_2 = cn.Reader("Mahnung3_2").ToString
                    End If
                    If cn.Reader.IsDBNull(69) = False Then
                        Buffer.Mahnung4_1 = cn.Reader("Mahnung4_1").ToString
                    End If
                    If cn.Reader.IsDBNull(70) = False Then
                        Buffer.Mahnung4_2 = cn.Reader("Mahnung4_2").ToString
                    End If
                    If cn.Reader.IsDBNull(71) = False Then
                        Buffer.Bezahlt_Am = cn.Reader.GetDateTime("Bezahlt_Am")
                    End If
                    If cn.Reader.IsDBNull(72) = False Then
                        Buffer.BezahltBetragDM = cn.Reader("BezahltBetragDM").ToString
                    End If
                    If cn.Reader.IsDBNull(73) = False Then
                        Buffer.BezahltBetragEuro = cn.Reader("BezahltBetragEuro").ToString
                    End If
                    If cn.Reader.IsDBNull(74) = False Then
                        Buffer.BezahltBetragProzent = cn.Reader("BezahltBetragProzent").ToString
                    End If
                    If cn.Reader.IsDBNull(75) = False Then
                        Buffer.Waehrung = cn.Reader("Waehrung").ToString
                    End If
                    If cn.Reader.IsDBNull(76) = False Then
                        Buffer.Kostenstelle = cn.Reader("Kostenstelle").ToString
                    End If
                    If cn.Reader.IsDBNull(77) = False Then
                        Buffer.KundeMatchCode = cn.Reader("KundeMatchCode").ToString
                    End If
                    If cn.Reader.IsDBNull(78) = False Then
                        Buffer.LiefAdresse = cn.Reader("LiefAdresse").ToString
                    End If
                    If cn.Reader.IsDBNull(79) = False Then
                        Buffer.LiefAnrede = cn.Reader("LiefAnrede").ToString
                    End If
                    If cn.Reader.IsDBNull(80) = False Then
                        Buffer.Vertreter = cn.Reader("Vertreter").ToString
                    End If
                    If cn.Reader.IsDBNull(81) = False Then
                        Buffer.Packliste = CType(cn.Reader("Packliste"), Integer)
                    End If
                    If cn.Reader.IsDBNull(82) = False Then
                        Buffer.Gefertigt = CType(cn.Reader("Gefertigt"), Integer)
                    End If
                    If cn.Reader.IsDBNull(83) = False Then
                        Buffer.RechAdresse = cn.Reader("RechAdresse").ToString
                    End If
                    If cn.Reader.IsDBNull(84) = False Then
                        Buffer.RechAnrede = cn.Reader("RechAnrede").ToString
                    End If
                    If cn.Reader.IsDBNull(85) = False Then
                        Buffer.AnzahlPackStuecke = cn.Reader("AnzahlPackStuecke").ToString
                    End If
                    If cn.Reader.IsDBNull(86) = False Then
                        Buffer.AnzahlPaletten = cn.Reader("AnzahlPaletten").ToString
                    End If
                    If cn.Reader.IsDBNull(87) = False Then
                        Buffer.GewichtDerSendung = cn.Reader("GewichtDerSendung").ToString
                    End If
                    If cn.Reader.IsDBNull(88) = False Then
                        Buffer.Mandant = CType(cn.Reader("Mandant"), Long)
                    End If
                    If cn.Reader.IsDBNull(89) = False Then
                        Buffer.AuftragNrAlt = CType(cn.Reader("AuftragNrAlt"), Long)
                    End If
                    If cn.Reader.IsDBNull(90) = False Then
                        Buffer.DruckBetragNetto = cn.Reader("DruckBetragNetto").ToString
                    End If
                    If cn.Reader.IsDBNull(91) = False Then
                        Buffer.DruckBetragBrutto = cn.Reader("DruckBetragBrutto").ToString
                    End If
                    If cn.Reader.IsDBNull(92) = False Then
                        Buffer.DruckBetragMwSt = cn.Reader("DruckBetragMwSt").ToString
                    End If
                    If cn.Reader.IsDBNull(93) = False Then
                        Buffer.DruckBetragPorto = cn.Reader("DruckBetragPorto").ToString
                    End If
                    If cn.Reader.IsDBNull(94) = False Then
                        Buffer.Kundenart = CType(cn.Reader("Kundenart"), Integer)
                    End If
                    If cn.Reader.IsDBNull(95) = False Then
                        Buffer.Bezahlung = cn.Reader("Bezahlung").ToString
                    End If
                    If cn.Reader.IsDBNull(96) = False Then
                        Buffer.OffenBetragDM = cn.Reader("OffenBetragDM").ToString
                    End If
                    If cn.Reader.IsDBNull(97) = False Then
                        Buffer.OffenBetragEuro = cn.Reader("OffenBetragEuro").ToString
                    End If
                    If cn.Reader.IsDBNull(98) = False Then
                        Buffer.Trackingnummer = cn.Reader("Trackingnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(99) = False Then
                        Buffer.Ueberfaellig = CType(cn.Reader("Ueberfaellig"), Integer)
                    End If
                    If cn.Reader.IsDBNull(100) = False Then
                        Buffer.dblDruckBrutto = CType(cn.Reader("dblDruckBrutto"), Double)
                    End If
                    If cn.Reader.IsDBNull(101) = False Then
                        Buffer.dblDruckNetto = CType(cn.Reader("dblDruckNetto"), Double)
                    End If
                    If cn.Reader.IsDBNull(102) = False Then
                        Buffer.dblDruckOffen = CType(cn.Reader("dblDruckOffen"), Double)
                    End If
                    If cn.Reader.IsDBNull(103) = False Then
                        Buffer.dblDruckBruttoEuro = CType(cn.Reader("dblDruckBruttoEuro"), Double)
                    End If
                    If cn.Reader.IsDBNull(104) = False Then
                        Buffer.dblDruckNettoEuro = CType(cn.Reader("dblDruckNettoEuro"), Double)
                    End If
                    If cn.Reader.IsDBNull(105) = False Then
                        Buffer.dblDruckOffenEuro = CType(cn.Reader("dblDruckOffenEuro"), Double)
                    End If
                    If cn.Reader.IsDBNull(106) = False Then
                        Buffer.Bemerkung = cn.Reader("Bemerkung").ToString
                    End If
                    If cn.Reader.IsDBNull(107) = False Then
                        Buffer.Lieferscheinnummer = CType(cn.Reader("Lieferscheinnummer"), Integer)
                    End If
                    If cn.Reader.IsDBNull(108) = False Then
                        Buffer.A1DruckDatum = cn.Reader.GetDateTime("A1DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(109) = False Then
                        Buffer.A2DruckDatum = cn.Reader.GetDateTime("A2DruckDatum")
                    End If
                    If cn.Reader.IsDBNull(110) = False Then
                        Buffer.SRDruckDatum = cn.Reader.GetDateTime("SRDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(111) = False Then
                        Buffer.PDruckDatum = cn.Reader.GetDateTime("PDruckDatum")
                    End If
                    If cn.Reader.IsDBNull(112) = False Then
                        Buffer.PRechnung1 = cn.Reader("PRechnung1").ToString
                    End If
                    If cn.Reader.IsDBNull(113) = False Then
                        Buffer.PRechnung2 = cn.Reader("PRechnung2").ToString
                    End If
                    If cn.Reader.IsDBNull(114) = False Then
                        Buffer.A1Rechnung1 = cn.Reader("A1Rechnung1").ToString
                    End If
                    If cn.Reader.IsDBNull(115) = False Then
                        Buffer.A1Rechnung2 = cn.Reader("A1Rechnung2").ToString
                    End If
                    If cn.Reader.IsDBNull(116) = False Then
                        Buffer.A2Rechnung1 = cn.Reader("A2Rechnung1").ToString
                    End If
                    If cn.Reader.IsDBNull(117) = False Then
                        Buffer.A2Rechnung2 = cn.Reader("A2Rechnung2").ToString
                    End If
                    If cn.Reader.IsDBNull(118) = False Then
                        Buffer.SRRechnung1 = cn.Reader("SRRechnung1").ToString
                    End If
                    If cn.Reader.IsDBNull(119) = False Then
                        Buffer.SRRechnung2 = cn.Reader("SRRechnung2").ToString
                    End If
                    If cn.Reader.IsDBNull(120) = False Then
                        Buffer.A1RechnungsNummer = cn.Reader("A1RechnungsNummer").ToString
                    End If
                    If cn.Reader.IsDBNull(121) = False Then
                        Buffer.A2RechnungsNummer = cn.Reader("A2RechnungsNummer").ToString
                    End If
                    If cn.Reader.IsDBNull(122) = False Then
                        Buffer.SRRechnungsNummer = cn.Reader("SRRechnungsNummer").ToString
                    End If
                    If cn.Reader.IsDBNull(123) = False Then
                        Buffer.A1RechnungBetrag = cn.Reader("A1RechnungBetrag").ToString
                    End If
                    If cn.Reader.IsDBNull(124) = False Then
                        Buffer.A2RechnungBetrag = cn.Reader("A2RechnungBetrag").ToString
                    End If
                    If cn.Reader.IsDBNull(125) = False Then
                        Buffer.SRRechnungBetrag = cn.Reader("SRRechnungBetrag").ToString
                    End If
                    If cn.Reader.IsDBNull(126) = False Then
                        Buffer.A1RechnungBezahlt = cn.Reader("A1RechnungBezahlt").ToString
                    End If
                    If cn.Reader.IsDBNull(127) = False Then
                        Buffer.A2RechnungBezahlt = cn.Reader("A2RechnungBezahlt").ToString
                    End If
                    If cn.Reader.IsDBNull(128) = False Then
                        Buffer.SRRechnungBezahlt = cn.Reader("SRRechnungBezahlt").ToString
                    End If
                    If cn.Reader.IsDBNull(129) = False Then
                        Buffer.A1RechnungBetragMwSt = cn.Reader("A1RechnungBetragMwSt").ToString
                    End If
                    If cn.Reader.IsDBNull(130) = False Then
                        Buffer.A2RechnungBetragMwSt = cn.Reader("A2RechnungBetragMwSt").ToString
                    End If
                    If cn.Reader.IsDBNull(131) = False Then
                        Buffer.SRRechnungBetragMwSt = cn.Reader("SRRechnungBetragMwSt").ToString
                    End If
                    If cn.Reader.IsDBNull(132) = False Then
                        Buffer.Mahngebühren = cn.Reader("Mahngebühren").ToString
                    End If
                    If cn.Reader.IsDBNull(133) = False Then
                        Buffer.MahngebührenPlusOffen = cn.Reader("MahngebührenPlusOffen").ToString
                    End If
                    If cn.Reader.IsDBNull(134) = False Then
                        Buffer.ZahlscheinWaehrung = cn.Reader("ZahlscheinWaehrung").ToString
                    End If
                    If cn.Reader.IsDBNull(135) = False Then
                        Buffer.ZahlscheinBetrag = cn.Reader("ZahlscheinBetrag").ToString
                    End If
                    If cn.Reader.IsDBNull(136) = False Then
                        Buffer.Skonto1 = cn.Reader("Skonto1").ToString
                    End If
                    If cn.Reader.IsDBNull(137) = False Then
                        Buffer.Skonto2 = cn.Reader("Skonto2").ToString
                    End If
                    If cn.Reader.IsDBNull(138) = False Then
                        Buffer.DruckSelektion = CType(cn.Reader("DruckSelektion"), Integer)
                    End If
                    If cn.Reader.IsDBNull(139) = False Then
                        Buffer.DruckMahnung = CType(cn.Reader("DruckMahnung"), Integer)
                    End If
                    If cn.Reader.IsDBNull(140) = False Then
                        Buffer.Sammelrechnung = CType(cn.Reader("Sammelrechnung"), Integer)
                    End If
                    If cn.Reader.IsDBNull(141) = False Then
                        Buffer.ProvisionJN = CType(cn.Reader("ProvisionJN"), Integer)
                    End If
                    If cn.Reader.IsDBNull(142) = False Then
                        Buffer.ProvisionFuer = cn.Reader("ProvisionFuer").ToString
                    End If
                    If cn.Reader.IsDBNull(143) = False Then
                        Buffer.ProvisionProzent = CType(cn.Reader("ProvisionProzent"), Double)
                    End If
                    If cn.Reader.IsDBNull(144) = False Then
                        Buffer.FIBU = CType(cn.Reader("FIBU"), Long)
                    End If
                    If cn.Reader.IsDBNull(145) = False Then
                        Buffer.AuftragZusatzText = cn.Reader("AuftragZusatzText").ToString
                    End If
                    If cn.Reader.IsDBNull(146) = False Then
                        Buffer.SammelrechnungJN = CType(cn.Reader("SammelrechnungJN"), Integer)
                    End If
                    If cn.Reader.IsDBNull(147) = False Then
                        Buffer.ALTATECNummerLieferanschrift = CType(cn.Reader("ALTATECNummerLieferanschrift"), Long)
                    End If
                    If cn.Reader.IsDBNull(148) = False Then
                        Buffer.SteuerSchluessel = CType(cn.Reader("SteuerSchluessel"), Integer)
                    End If
                    If cn.Reader.IsDBNull(149) = False Then
                        Buffer.Skonto1Betrag = CType(cn.Reader("Skonto1Betrag"), Double)
                    End If
                    If cn.Reader.IsDBNull(150) = False Then
                        Buffer.Skonto2Betrag = CType(cn.Reader("Skonto2Betrag"), Double)
                    End If
                    If cn.Reader.IsDBNull(151) = False Then
                        Buffer.Tage1 = cn.Reader("Tage1").ToString
                    End If
                    If cn.Reader.IsDBNull(152) = False Then
                        Buffer.Tage2 = cn.Reader("Tage2").ToString
                    End If
                    If cn.Reader.IsDBNull(153) = False Then
                        Buffer.Skonto1AnzeigenJN = CType(cn.Reader("Skonto1AnzeigenJN"), Integer)
                    End If
                    If cn.Reader.IsDBNull(154) = False Then
                        Buffer.Skonto2AnzeigenJN = CType(cn.Reader("Skonto2AnzeigenJN"), Integer)
                    End If
                    If cn.Reader.IsDBNull(155) = False Then
                        Buffer.UstIDNr_Kunde = cn.Reader("UstIDNr_Kunde").ToString
                    End If
                    If cn.Reader.IsDBNull(156) = False Then
                        Buffer.Kurs = CType(cn.Reader("Kurs"), Double)
                    End If
                    If cn.Reader.IsDBNull(157) = False Then
                        Buffer.LK_Netto = CType(cn.Reader("LK_Netto"), Double)
                    End If
                    If cn.Reader.IsDBNull(158) = False Then
                        Buffer.LK_Brutto = CType(cn.Reader("LK_Brutto"), Double)
                    End If
                    If cn.Reader.IsDBNull(159) = False Then
                        Buffer.LK_Porto = CType(cn.Reader("LK_Porto"), Double)
                    End If
                    If cn.Reader.IsDBNull(160) = False Then
                        Buffer.LK_MwSt = CType(cn.Reader("LK_MwSt"), Double)
                    End If
                    If cn.Reader.IsDBNull(161) = False Then
                        Buffer.SonstigesJN01 = CType(cn.Reader("SonstigesJN01"), Integer)
                    End If
                    If cn.Reader.IsDBNull(162) = False Then
                        Buffer.SonstigesJN02 = CType(cn.Reader("SonstigesJN02"), Integer)
                    End If
                    If cn.Reader.IsDBNull(163) = False Then
                        Buffer.SonstigesJN03 = CType(cn.Reader("SonstigesJN03"), Integer)
                    End If
                    If cn.Reader.IsDBNull(164) = False Then
                        Buffer.SonstigesJN04 = CType(cn.Reader("SonstigesJN04"), Integer)
                    End If
                    If cn.Reader.IsDBNull(165) = False Then
                        Buffer.SonstigesJN05 = CType(cn.Reader("SonstigesJN05"), Integer)
                    End If
                    If cn.Reader.IsDBNull(166) = False Then
                        Buffer.SonstigesJN06 = CType(cn.Reader("SonstigesJN06"), Integer)
                    End If
                    If cn.Reader.IsDBNull(167) = False Then
                        Buffer.SonstigesJN07 = CType(cn.Reader("SonstigesJN07"), Integer)
                    End If
                    If cn.Reader.IsDBNull(168) = False Then
                        Buffer.SonstigesJN08 = CType(cn.Reader("SonstigesJN08"), Integer)
                    End If
                    If cn.Reader.IsDBNull(169) = False Then
                        Buffer.SonstigesJN09 = CType(cn.Reader("SonstigesJN09"), Integer)
                    End If
                    If cn.Reader.IsDBNull(170) = False Then
                        Buffer.SonstigesJN10 = CType(cn.Reader("SonstigesJN10"), Integer)
                    End If
                    If cn.Reader.IsDBNull(171) = False Then
                        Buffer.SonstigesText01 = cn.Reader("SonstigesText01").ToString
                    End If
                    If cn.Reader.IsDBNull(172) = False Then
                        Buffer.SonstigesText02 = cn.Reader("SonstigesText02").ToString
                    End If
                    If cn.Reader.IsDBNull(173) = False Then
                        Buffer.SonstigesText03 = cn.Reader("SonstigesText03").ToString
                    End If
                    If cn.Reader.IsDBNull(174) = False Then
                        Buffer.SonstigesText04 = cn.Reader("SonstigesText04").ToString
                    End If
                    If cn.Reader.IsDBNull(175) = False Then
                        Buffer.SonstigesText05 = cn.Reader("SonstigesText05").ToString
                    End If
                    If cn.Reader.IsDBNull(176) = False Then
                        Buffer.SonstigesText06 = cn.Reader("SonstigesText06").ToString
                    End If
                    If cn.Reader.IsDBNull(177) = False Then
                        Buffer.SonstigesText07 = cn.Reader("SonstigesText07").ToString
                    End If
                    If cn.Reader.IsDBNull(178) = False Then
                        Buffer.SonstigesText08 = cn.Reader("SonstigesText08").ToString
                    End If
                    If cn.Reader.IsDBNull(179) = False Then
                        Buffer.SonstigesText09 = cn.Reader("SonstigesText09").ToString
                    End If
                    If cn.Reader.IsDBNull(180) = False Then
                        Buffer.SonstigesText10 = cn.Reader("SonstigesText10").ToString
                    End If
                    If cn.Reader.IsDBNull(181) = False Then
                        Buffer.SonstigesMemo01 = cn.Reader("SonstigesMemo01").ToString
                    End If
                    If cn.Reader.IsDBNull(182) = False Then
                        Buffer.SonstigesMemo02 = cn.Reader("SonstigesMemo02").ToString
                    End If
                    If cn.Reader.IsDBNull(183) = False Then
                        Buffer.SonstigesMemo03 = cn.Reader("SonstigesMemo03").ToString
                    End If
                    If cn.Reader.IsDBNull(184) = False Then
                        Buffer.SonstigesMemo04 = cn.Reader("SonstigesMemo04").ToString
                    End If
                    If cn.Reader.IsDBNull(185) = False Then
                        Buffer.SonstigesMemo05 = cn.Reader("SonstigesMemo05").ToString
                    End If
                    If cn.Reader.IsDBNull(186) = False Then
                        Buffer.SonstigesMemo06 = cn.Reader("SonstigesMemo06").ToString
                    End If
                    If cn.Reader.IsDBNull(187) = False Then
                        Buffer.SonstigesMemo07 = cn.Reader("SonstigesMemo07").ToString
                    End If
                    If cn.Reader.IsDBNull(188) = False Then
                        Buffer.SonstigesMemo08 = cn.Reader("SonstigesMemo08").ToString
                    End If
                    If cn.Reader.IsDBNull(189) = False Then
                        Buffer.SonstigesMemo09 = cn.Reader("SonstigesMemo09").ToString
                    End If
                    If cn.Reader.IsDBNull(190) = False Then
                        Buffer.SonstigesMemo10 = cn.Reader("SonstigesMemo10").ToString
                    End If
                    If cn.Reader.IsDBNull(191) = False Then
                        Buffer.Projektnummer = cn.Reader("Projektnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(192) = False Then
                        Buffer.BackeinzugJobNr = CType(cn.Reader("BackeinzugJobNr"), Long)
                    End If
                    If cn.Reader.IsDBNull(193) = False Then
                        Buffer.Sprache = cn.Reader("Sprache").ToString
                    End If
                    If cn.Reader.IsDBNull(194) = False Then
                        Buffer.DruckLogo = CType(cn.Reader("DruckLogo"), Long)
                    End If
                    If cn.Reader.IsDBNull(195) = False Then
                        Buffer.BankeinzugBetrag = CType(cn.Reader("BankeinzugBetrag"), Double)
                    End If
                    If cn.Reader.IsDBNull(196) = False Then
                        Buffer.BankeinzugDatum = cn.Reader.GetDateTime("BankeinzugDatum")
                    End If
                    If cn.Reader.IsDBNull(197) = False Then
                        Buffer.BankeinzugText1 = cn.Reader("BankeinzugText1").ToString
                    End If
                    If cn.Reader.IsDBNull(198) = False Then
                        Buffer.BankeinzugText2 = cn.Reader("BankeinzugText2").ToString
                    End If
                    If cn.Reader.IsDBNull(199) = False Then
                        Buffer.Status = CType(cn.Reader("Status"), Long)
                    End If
                    If cn.Reader.IsDBNull(200) = False Then
                        Buffer.WasDrucken = CType(cn.Reader("WasDrucken"), Long)
                    End If
                    If cn.Reader.IsDBNull(201) = False Then
                        Buffer.DruckenMandant = CType(cn.Reader("DruckenMandant"), Long)
                    End If
                    If cn.Reader.IsDBNull(202) = False Then
                        Buffer.ProvisionProzent1 = CType(cn.Reader("ProvisionProzent1"), Double)
                    End If
                    If cn.Reader.IsDBNull(203) = False Then
                        Buffer.ProvisionFuer1 = cn.Reader("ProvisionFuer1").ToString
                    End If
                    If cn.Reader.IsDBNull(204) = False Then
                        Buffer.ProvisionProzent2 = CType(cn.Reader("ProvisionProzent2"), Double)
                    End If
                    If cn.Reader.IsDBNull(205) = False Then
                        Buffer.ProvisionFuer2 = cn.Reader("ProvisionFuer2").ToString
                    End If
                    If cn.Reader.IsDBNull(206) = False Then
                        Buffer.ProvisionProzent3 = CType(cn.Reader("ProvisionProzent3"), Double)
                    End If
                    If cn.Reader.IsDBNull(207) = False Then
                        Buffer.ProvisionFuer3 = cn.Reader("ProvisionFuer3").ToString
                    End If
                    If cn.Reader.IsDBNull(208) = False Then
                        Buffer.ProvisionProzent4 = CType(cn.Reader("ProvisionProzent4"), Double)
                    End If
                    If cn.Reader.IsDBNull(209) = False Then
                        Buffer.ProvisionFuer4 = cn.Reader("ProvisionFuer4").ToString
                    End If
                    If cn.Reader.IsDBNull(210) = False Then
                        Buffer.ProvisionProzent5 = CType(cn.Reader("ProvisionProzent5"), Double)
                    End If
                    If cn.Reader.IsDBNull(211) = False Then
                        Buffer.ProvisionFuer5 = cn.Reader("ProvisionFuer5").ToString
                    End If
                    If cn.Reader.IsDBNull(212) = False Then
                        Buffer.RabattBetrag = cn.Reader("RabattBetrag").ToString
                    End If
                    If cn.Reader.IsDBNull(213) = False Then
                        Buffer.LK_RabattBetrag = CType(cn.Reader("LK_RabattBetrag"), Double)
                    End If
                    If cn.Reader.IsDBNull(214) = False Then
                        Buffer.MwSt1 = CType(cn.Reader("MwSt1"), Double)
                    End If
                    If cn.Reader.IsDBNull(215) = False Then
                        Buffer.MwSt2 = CType(cn.Reader("MwSt2"), Double)
                    End If
                    If cn.Reader.IsDBNull(216) = False Then
                        Buffer.AuftragsNummerAlt = CType(cn.Reader("AuftragsNummerAlt"), Long)
                    End If
                    If cn.Reader.IsDBNull(217) = False Then
                        Buffer.strAuftragsNummer = cn.Reader("strAuftragsNummer").ToString
                    End If
                    If cn.Reader.IsDBNull(218) = False Then
                        Buffer.LiefRechAbw = cn.Reader("LiefRechAbw").ToString
                    End If
                    If cn.Reader.IsDBNull(219) = False Then
                        Buffer.WEBBestellNr = cn.Reader("WEBBestellNr").ToString
                    End If
                    If cn.Reader.IsDBNull(220) = False Then
                        Buffer.BestellNo = CType(cn.Reader("BestellNo"), Long)
                    End If
                    If cn.Reader.IsDBNull(221) = False Then
                        Buffer.AngebotNo = CType(cn.Reader("AngebotNo"), Long)
                    End If
                    If cn.Reader.IsDBNull(222) = False Then
                        Buffer.IRT = cn.Reader("IRT").ToString
                    End If
                    If cn.Reader.IsDBNull(223) = False Then
                        Buffer.BStatus = CType(cn.Reader("BStatus"), Double)
                    End If
                    If cn.Reader.IsDBNull(224) = False Then
                        Buffer.dblEK = CType(cn.Reader("dblEK"), Double)
                    End If
                    If cn.Reader.IsDBNull(225) = False Then
                        Buffer.dblMarsche = CType(cn.Reader("dblMarsche"), Double)
                    End If
                    If cn.Reader.IsDBNull(226) = False Then
                        Buffer.PortowertEuro2 = cn.Reader("PortowertEuro2").ToString
                    End If
                    If cn.Reader.IsDBNull(227) = False Then
                        Buffer.PortowertEuro3 = cn.Reader("PortowertEuro3").ToString
                    End If
                    If cn.Reader.IsDBNull(228) = False Then
                        Buffer.PortowertEuro4 = cn.Reader("PortowertEuro4").ToString
                    End If
                    If cn.Reader.IsDBNull(229) = False Then
                        Buffer.Zollnummer = cn.Reader("Zollnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(230) = False Then
                        Buffer.LiefAdr = CType(cn.Reader("LiefAdr"), Integer)
                    End If
                    If cn.Reader.IsDBNull(231) = False Then
                        Buffer.RechAdr = CType(cn.Reader("RechAdr"), Integer)
                    End If
                    If cn.Reader.IsDBNull(232) = False Then
                        Buffer.Erzeugnisgruppe = cn.Reader("Erzeugnisgruppe").ToString
                    End If
                    If cn.Reader.IsDBNull(233) = False Then
                        Buffer.IhreNachricht = cn.Reader("IhreNachricht").ToString
                    End If
                    If cn.Reader.IsDBNull(234) = False Then
                        Buffer.IhrZeichen = cn.Reader("IhrZeichen").ToString
                    End If
                    If cn.Reader.IsDBNull(235) = False Then
                        Buffer.KommissionsNo = cn.Reader("KommissionsNo").ToString
                    End If
                    If cn.Reader.IsDBNull(236) = False Then
                        Buffer.RngDuplikat = cn.Reader("RngDuplikat").ToString
                    End If
                    If cn.Reader.IsDBNull(237) = False Then
                        Buffer.TransportversProzenz = CType(cn.Reader("TransportversProzenz"), Double)
                    End If
                    If cn.Reader.IsDBNull(238) = False Then
                        Buffer.LK_Porto1 = CType(cn.Reader("LK_Porto1"), Double)
                    End If
                    If cn.Reader.IsDBNull(239) = False Then
                        Buffer.LK_Porto2 = CType(cn.Reader("LK_Porto2"), Double)
                    End If
                    If cn.Reader.IsDBNull(240) = False Then
                        Buffer.LK_Porto3 = CType(cn.Reader("LK_Porto3"), Double)
                    End If
                    If cn.Reader.IsDBNull(241) = False Then
                        Buffer.LK_Porto4 = CType(cn.Reader("LK_Porto4"), Double)
                    End If
                    If cn.Reader.IsDBNull(242) = False Then
                        Buffer.ASPNummer = CType(cn.Reader("ASPNummer"), Long)
                    End If
                    If cn.Reader.IsDBNull(243) = False Then
                        Buffer.Kommissionskiste = cn.Reader("Kommissionskiste").ToString
                    End If
                    If cn.Reader.IsDBNull(244) = False Then
                        Buffer.AuftragGestoppt = CType(cn.Reader("AuftragGestoppt"), Integer)
                    End If
                    If cn.Reader.IsDBNull(245) = False Then
                        Buffer.dblDurchschnittsGPreis = CType(cn.Reader("dblDurchschnittsGPreis"), Double)
                    End If
                    If cn.Reader.IsDBNull(246) = False Then
                        Buffer.Faellig_Ab = cn.Reader.GetDateTime("Faellig_Ab")
                    End If
                    If cn.Reader.IsDBNull(247) = False Then
                        Buffer.TStamp = cn.Reader.GetDateTime("TStamp")
                    End If
                    If cn.Reader.IsDBNull(248) = False Then
                        Buffer.dblBetragErhalten = CType(cn.Reader("dblBetragErhalten"), Double)
                    End If
                    If cn.Reader.IsDBNull(249) = False Then
                        Buffer.Prio = cn.Reader("Prio").ToString
                    End If
                    If cn.Reader.IsDBNull(250) = False Then
                        Buffer.sAuftragsnummer = cn.Reader("sAuftragsnummer").ToString
                    End If
                    If cn.Reader.IsDBNull(251) = False Then
                        Buffer.TelefaxBuchhaltung = cn.Reader("TelefaxBuchhaltung").ToString
                    End If
                    If cn.Reader.IsDBNull(252) = False Then
                        Buffer.LStatus = CType(cn.Reader("LStatus"), Double)
                    End If
                    If cn.Reader.IsDBNull(253) = False Then
                        Buffer.MwSt3 = CType(cn.Reader("MwSt3"), Double)
                    End If
                    If cn.Reader.IsDBNull(254) = False Then
                        Buffer.Fertigstellungstermin = cn.Reader.GetDateTime("Fertigstellungstermin")
                    End If
                Else

                    For Each strFeld As String In aFelder
                        strFeld = strFeld.Trim
                        Select Case strFeld
                            Case "NUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Nummer")) = False Then
                                    Buffer.Nummer = CType(cn.Reader("Nummer"), Long)
                                End If
                            Case "AUFTRAGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Auftragsnummer")) = False Then
                                    Buffer.Auftragsnummer = CType(cn.Reader("Auftragsnummer"), Long)
                                End If
                            Case "BESTELLDATUMKUNDE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BestellDatumKunde")) = False Then
                                    Buffer.BestellDatumKunde = cn.Reader.GetDateTime("BestellDatumKunde")
                                End If
                            Case "RECHNUNGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rechnungsnummer")) = False Then
                                    Buffer.Rechnungsnummer = cn.Reader("Rechnungsnummer").ToString
                                End If
                            Case "MAHNSTUFE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnstufe")) = False Then
                                    Buffer.Mahnstufe = CType(cn.Reader("Mahnstufe"), Long)
                                End If
                            Case "AUFTRAGSTEXT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Auftragstext1")) = False Then
                                    Buffer.Auftragstext1 = cn.Reader("Auftragstext1").ToString
                                End If
                            Case "EMISNUMMER", "ALTATECNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ALTATECNummer")) = False Then
                                    Buffer.ALTATECNummer = CType(cn.Reader("ALTATECNummer"), Long)
                                End If
                            Case "FB1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("FB1")) = False Then
                                    Buffer.FB1 = cn.Reader("FB1").ToString
                                End If
                            Case "ASP"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ASP")) = False Then
                                    Buffer.ASP = cn.Reader("ASP").ToString
                                End If
                            Case "ADRESSE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Adresse")) = False Then
                                    Buffer.Adresse = cn.Reader("Adresse").ToString
                                End If
                            Case "ANREDE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Anrede")) = False Then
                                    Buffer.Anrede = cn.Reader("Anrede").ToString
                                End If
                            Case "TELEFON"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Telefon")) = False Then
                                    Buffer.Telefon = cn.Reader("Telefon").ToString
                                End If
                            Case "TELEFAX"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Telefax")) = False Then
                                    Buffer.Telefax = cn.Reader("Telefax").ToString
                                End If
                            Case "TELEFAXANWAHLSTRING"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TelefaxAnwahlString")) = False Then
                                    Buffer.TelefaxAnwahlString = cn.Reader("TelefaxAnwahlString").ToString
                                End If
                            Case "ORTUNDDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("OrtUndDatum")) = False Then
                                    Buffer.OrtUndDatum = cn.Reader("OrtUndDatum").ToString
                                End If
                            Case "DRUCKANWENDER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckAnwender")) = False Then
                                    Buffer.DruckAnwender = cn.Reader("DruckAnwender").ToString
                                End If
                            Case "ZAHLUNGSBEDINGUNGEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Zahlungsbedingungen")) = False Then
                                    Buffer.Zahlungsbedingungen = cn.Reader("Zahlungsbedingungen").ToString
                                End If
                            Case "RABATT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rabatt1")) = False Then
                                    Buffer.Rabatt1 = CType(cn.Reader("Rabatt1"), Double)
                                End If
                            Case "RABATT2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rabatt2")) = False Then
                                    Buffer.Rabatt2 = CType(cn.Reader("Rabatt2"), Long)
                                End If
                            Case "RABATT3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rabatt3")) = False Then
                                    Buffer.Rabatt3 = CType(cn.Reader("Rabatt3"), Long)
                                End If
                            Case "RABATT4"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rabatt4")) = False Then
                                    Buffer.Rabatt4 = CType(cn.Reader("Rabatt4"), Long)
                                End If
                            Case "KUNDENBESTELLNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kundenbestellnummer")) = False Then
                                    Buffer.Kundenbestellnummer = cn.Reader("Kundenbestellnummer").ToString
                                End If
                            Case "LIEFERBEDINGUNGEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferbedingungen")) = False Then
                                    Buffer.Lieferbedingungen = cn.Reader("Lieferbedingungen").ToString
                                End If
                            Case "LIEFERART"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferart")) = False Then
                                    Buffer.Lieferart = cn.Reader("Lieferart").ToString
                                End If
                            Case "LIEFERWOCHE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferwoche")) = False Then
                                    Buffer.Lieferwoche = cn.Reader("Lieferwoche").ToString
                                End If
                            Case "LIEFERTAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Liefertag")) = False Then
                                    Buffer.Liefertag = cn.Reader.GetDateTime("Liefertag")
                                End If
                            Case "NETTOWERT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Nettowert")) = False Then
                                    Buffer.Nettowert = cn.Reader("Nettowert").ToString
                                End If
                            Case "NETTOWERTEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("NettowertEuro")) = False Then
                                    Buffer.NettowertEuro = cn.Reader("NettowertEuro").ToString
                                End If
                            Case "PORTOWERT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Portowert")) = False Then
                                    Buffer.Portowert = cn.Reader("Portowert").ToString
                                End If
                            Case "PORTOWERTEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PortowertEuro")) = False Then
                                    Buffer.PortowertEuro = cn.Reader("PortowertEuro").ToString
                                End If
                            Case "BRUTTOWERT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bruttowert")) = False Then
                                    Buffer.Bruttowert = cn.Reader("Bruttowert").ToString
                                End If
                            Case "EUROWERT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Eurowert")) = False Then
                                    Buffer.Eurowert = cn.Reader("Eurowert").ToString
                                End If
                            Case "MWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwSt")) = False Then
                                    Buffer.MwSt = cn.Reader("MwSt").ToString
                                End If
                            Case "MWSTBETRAGDM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwStBetragDM")) = False Then
                                    Buffer.MwStBetragDM = cn.Reader("MwStBetragDM").ToString
                                End If
                            Case "MWSTBETRAGEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwStBetragEuro")) = False Then
                                    Buffer.MwStBetragEuro = cn.Reader("MwStBetragEuro").ToString
                                End If
                            Case "BEARBEITER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bearbeiter")) = False Then
                                    Buffer.Bearbeiter = cn.Reader("Bearbeiter").ToString
                                End If
                            Case "RNGDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RngDruckDatum")) = False Then
                                    Buffer.RngDruckDatum = cn.Reader.GetDateTime("RngDruckDatum")
                                End If
                            Case "AUFTRAGSBDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AuftragsbDruckDatum")) = False Then
                                    Buffer.AuftragsbDruckDatum = cn.Reader.GetDateTime("AuftragsbDruckDatum")
                                End If
                            Case "LIEFERDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LieferDruckDatum")) = False Then
                                    Buffer.LieferDruckDatum = cn.Reader.GetDateTime("LieferDruckDatum")
                                End If
                            Case "MAHNUNG1DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung1DruckDatum")) = False Then
                                    Buffer.Mahnung1DruckDatum = cn.Reader.GetDateTime("Mahnung1DruckDatum")
                                End If
                            Case "MAHNUNG2DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung2DruckDatum")) = False Then
                                    Buffer.Mahnung2DruckDatum = cn.Reader.GetDateTime("Mahnung2DruckDatum")
                                End If
                            Case "MAHNUNG3DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung3DruckDatum")) = False Then
                                    Buffer.Mahnung3DruckDatum = cn.Reader.GetDateTime("Mahnung3DruckDatum")
                                End If
                            Case "MAHNUNG4DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung4DruckDatum")) = False Then
                                    Buffer.Mahnung4DruckDatum = cn.Reader.GetDateTime("Mahnung4DruckDatum")
                                End If
                            Case "GUTSCHRIFTDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("GutschriftDruckDatum")) = False Then
                                    Buffer.GutschriftDruckDatum = cn.Reader.GetDateTime("GutschriftDruckDatum")
                                End If
                            Case "ABGESCHLOSSEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Abgeschlossen")) = False Then
                                    Buffer.Abgeschlossen = CType(cn.Reader("Abgeschlossen"), Integer)
                                End If
                            Case "GELIEFERT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Geliefert")) = False Then
                                    Buffer.Geliefert = CType(cn.Reader("Geliefert"), Integer)
                                End If
                            Case "BERECHNET"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Berechnet")) = False Then
                                    Buffer.Berechnet = CType(cn.Reader("Berechnet"), Integer)
                                End If
                            Case "BEZAHLT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bezahlt")) = False Then
                                    Buffer.Bezahlt = CType(cn.Reader("Bezahlt"), Integer)
                                End If
                            Case "GEÄNDERT_VON"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Geändert_Von")) = False Then
                                    Buffer.Geändert_Von = cn.Reader("Geändert_Von").ToString
                                End If
                            Case "GEÄNDERT_AM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Geändert_Am")) = False Then
                                    Buffer.Geändert_Am = cn.Reader.GetDateTime("Geändert_Am")
                                End If
                            Case "ANGELEGT_VON"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Angelegt_Von")) = False Then
                                    Buffer.Angelegt_Von = cn.Reader("Angelegt_Von").ToString
                                End If
                            Case "ANGELEGT_AM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Angelegt_Am")) = False Then
                                    Buffer.Angelegt_Am = cn.Reader.GetDateTime("Angelegt_Am")
                                End If
                            Case "ANGELEGT_AM2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Angelegt_Am2")) = False Then
                                    Buffer.Angelegt_Am2 = cn.Reader.GetDateTime("Angelegt_Am2")
                                End If
                            Case "ANGEBOT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Angebot1")) = False Then
                                    Buffer.Angebot1 = cn.Reader("Angebot1").ToString
                                End If
                            Case "ANGEBOT2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Angebot2")) = False Then
                                    Buffer.Angebot2 = cn.Reader("Angebot2").ToString
                                End If
                            Case "AUFTRAG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Auftrag1")) = False Then
                                    Buffer.Auftrag1 = cn.Reader("Auftrag1").ToString
                                End If
                            Case "AUFTRAG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Auftrag2")) = False Then
                                    Buffer.Auftrag2 = cn.Reader("Auftrag2").ToString
                                End If
                            Case "LIEFERSCHEIN1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferschein1")) = False Then
                                    Buffer.Lieferschein1 = cn.Reader("Lieferschein1").ToString
                                End If
                            Case "LIEFERSCHEIN2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferschein2")) = False Then
                                    Buffer.Lieferschein2 = cn.Reader("Lieferschein2").ToString
                                End If
                            Case "RECHNUNG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rechnung1")) = False Then
                                    Buffer.Rechnung1 = cn.Reader("Rechnung1").ToString
                                End If
                            Case "RECHNUNG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Rechnung2")) = False Then
                                    Buffer.Rechnung2 = cn.Reader("Rechnung2").ToString
                                End If
                            Case "GUTSCHRIFT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Gutschrift1")) = False Then
                                    Buffer.Gutschrift1 = cn.Reader("Gutschrift1").ToString
                                End If
                            Case "GUTSCHRIFT2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Gutschrift2")) = False Then
                                    Buffer.Gutschrift2 = cn.Reader("Gutschrift2").ToString
                                End If
                            Case "MAHNUNG1_1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung1_1")) = False Then
                                    Buffer.Mahnung1_1 = cn.Reader("Mahnung1_1").ToString
                                End If
                            Case "MAHNUNG1_2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung1_2")) = False Then
                                    Buffer.Mahnung1_2 = cn.Reader("Mahnung1_2").ToString
                                End If
                            Case "MAHNUNG2_1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung2_1")) = False Then
                                    Buffer.Mahnung2_1 = cn.Reader("Mahnung2_1").ToString
                                End If
                            Case "MAHNUNG2_2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung2_2")) = False Then
                                    Buffer.Mahnung2_2 = cn.Reader("Mahnung2_2").ToString
                                End If
                            Case "MAHNUNG3_1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung3_1")) = False Then
                                    Buffer.Mahnung3_1 = cn.Reader("Mahnung3_1").ToString
                                End If
                            Case "MAHNUNG3_2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung3_2")) = False Then
                                    Buffer.Mahnung3_2 = cn.Reader("Mahnung3_2").ToString
                                End If
                            Case "MAHNUNG4_1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung4_1")) = False Then
                                    Buffer.Mahnung4_1 = cn.Reader("Mahnung4_1").ToString
                                End If
                            Case "MAHNUNG4_2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahnung4_2")) = False Then
                                    Buffer.Mahnung4_2 = cn.Reader("Mahnung4_2").ToString
                                End If
                            Case "BEZAHLT_AM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bezahlt_Am")) = False Then
                                    Buffer.Bezahlt_Am = cn.Reader.GetDateTime("Bezahlt_Am")
                                End If
                            Case "BEZAHLTBETRAGDM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BezahltBetragDM")) = False Then
                                    Buffer.BezahltBetragDM = cn.Reader("BezahltBetragDM").ToString
                                End If
                            Case "BEZAHLTBETRAGEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BezahltBetragEuro")) = False Then
                                    Buffer.BezahltBetragEuro = cn.Reader("BezahltBetragEuro").ToString
                                End If
                            Case "BEZAHLTBETRAGPROZENT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BezahltBetragProzent")) = False Then
                                    Buffer.BezahltBetragProzent = cn.Reader("BezahltBetragProzent").ToString
                                End If
                            Case "WAEHRUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Waehrung")) = False Then
                                    Buffer.Waehrung = cn.Reader("Waehrung").ToString
                                End If
                            Case "KOSTENSTELLE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kostenstelle")) = False Then
                                    Buffer.Kostenstelle = cn.Reader("Kostenstelle").ToString
                                End If
                            Case "KUNDEMATCHCODE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("KundeMatchCode")) = False Then
                                    Buffer.KundeMatchCode = cn.Reader("KundeMatchCode").ToString
                                End If
                            Case "LIEFADRESSE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LiefAdresse")) = False Then
                                    Buffer.LiefAdresse = cn.Reader("LiefAdresse").ToString
                                End If
                            Case "LIEFANREDE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LiefAnrede")) = False Then
                                    Buffer.LiefAnrede = cn.Reader("LiefAnrede").ToString
                                End If
                            Case "VERTRETER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Vertreter")) = False Then
                                    Buffer.Vertreter = cn.Reader("Vertreter").ToString
                                End If
                            Case "PACKLISTE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Packliste")) = False Then
                                    Buffer.Packliste = CType(cn.Reader("Packliste"), Integer)
                                End If
                            Case "GEFERTIGT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Gefertigt")) = False Then
                                    Buffer.Gefertigt = CType(cn.Reader("Gefertigt"), Integer)
                                End If
                            Case "RECHADRESSE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RechAdresse")) = False Then
                                    Buffer.RechAdresse = cn.Reader("RechAdresse").ToString
                                End If
                            Case "RECHANREDE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RechAnrede")) = False Then
                                    Buffer.RechAnrede = cn.Reader("RechAnrede").ToString
                                End If
                            Case "ANZAHLPACKSTUECKE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AnzahlPackStuecke")) = False Then
                                    Buffer.AnzahlPackStuecke = cn.Reader("AnzahlPackStuecke").ToString
                                End If
                            Case "ANZAHLPALETTEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AnzahlPaletten")) = False Then
                                    Buffer.AnzahlPaletten = cn.Reader("AnzahlPaletten").ToString
                                End If
                            Case "GEWICHTDERSENDUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("GewichtDerSendung")) = False Then
                                    Buffer.GewichtDerSendung = cn.Reader("GewichtDerSendung").ToString
                                End If
                            Case "MANDANT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mandant")) = False Then
                                    Buffer.Mandant = CType(cn.Reader("Mandant"), Long)
                                End If
                            Case "AUFTRAGNRALT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AuftragNrAlt")) = False Then
                                    Buffer.AuftragNrAlt = CType(cn.Reader("AuftragNrAlt"), Long)
                                End If
                            Case "DRUCKBETRAGNETTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckBetragNetto")) = False Then
                                    Buffer.DruckBetragNetto = cn.Reader("DruckBetragNetto").ToString
                                End If
                            Case "DRUCKBETRAGBRUTTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckBetragBrutto")) = False Then
                                    Buffer.DruckBetragBrutto = cn.Reader("DruckBetragBrutto").ToString
                                End If
                            Case "DRUCKBETRAGMWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckBetragMwSt")) = False Then
                                    Buffer.DruckBetragMwSt = cn.Reader("DruckBetragMwSt").ToString
                                End If
                            Case "DRUCKBETRAGPORTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckBetragPorto")) = False Then
                                    Buffer.DruckBetragPorto = cn.Reader("DruckBetragPorto").ToString
                                End If
                            Case "KUNDENART"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kundenart")) = False Then
                                    Buffer.Kundenart = CType(cn.Reader("Kundenart"), Integer)
                                End If
                            Case "BEZAHLUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bezahlung")) = False Then
                                    Buffer.Bezahlung = cn.Reader("Bezahlung").ToString
                                End If
                            Case "OFFENBETRAGDM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("OffenBetragDM")) = False Then
                                    Buffer.OffenBetragDM = cn.Reader("OffenBetragDM").ToString
                                End If
                            Case "OFFENBETRAGEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("OffenBetragEuro")) = False Then
                                    Buffer.OffenBetragEuro = cn.Reader("OffenBetragEuro").ToString
                                End If
                            Case "TRACKINGNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Trackingnummer")) = False Then
                                    Buffer.Trackingnummer = cn.Reader("Trackingnummer").ToString
                                End If
                            Case "UEBERFAELLIG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Ueberfaellig")) = False Then
                                    Buffer.Ueberfaellig = CType(cn.Reader("Ueberfaellig"), Integer)
                                End If
                            Case "DBLDRUCKBRUTTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckBrutto")) = False Then
                                    Buffer.dblDruckBrutto = CType(cn.Reader("dblDruckBrutto"), Double)
                                End If
                            Case "DBLDRUCKNETTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckNetto")) = False Then
                                    Buffer.dblDruckNetto = CType(cn.Reader("dblDruckNetto"), Double)
                                End If
                            Case "DBLDRUCKOFFEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckOffen")) = False Then
                                    Buffer.dblDruckOffen = CType(cn.Reader("dblDruckOffen"), Double)
                                End If
                            Case "DBLDRUCKBRUTTOEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckBruttoEuro")) = False Then
                                    Buffer.dblDruckBruttoEuro = CType(cn.Reader("dblDruckBruttoEuro"), Double)
                                End If
                            Case "DBLDRUCKNETTOEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckNettoEuro")) = False Then
                                    Buffer.dblDruckNettoEuro = CType(cn.Reader("dblDruckNettoEuro"), Double)
                                End If
                            Case "DBLDRUCKOFFENEURO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDruckOffenEuro")) = False Then
                                    Buffer.dblDruckOffenEuro = CType(cn.Reader("dblDruckOffenEuro"), Double)
                                End If
                            Case "BEMERKUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Bemerkung")) = False Then
                                    Buffer.Bemerkung = cn.Reader("Bemerkung").ToString
                                End If
                            Case "LIEFERSCHEINNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Lieferscheinnummer")) = False Then
                                    Buffer.Lieferscheinnummer = CType(cn.Reader("Lieferscheinnummer"), Integer)
                                End If
                            Case "A1DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1DruckDatum")) = False Then
                                    Buffer.A1DruckDatum = cn.Reader.GetDateTime("A1DruckDatum")
                                End If
                            Case "A2DRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2DruckDatum")) = False Then
                                    Buffer.A2DruckDatum = cn.Reader.GetDateTime("A2DruckDatum")
                                End If
                            Case "SRDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRDruckDatum")) = False Then
                                    Buffer.SRDruckDatum = cn.Reader.GetDateTime("SRDruckDatum")
                                End If
                            Case "PDRUCKDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PDruckDatum")) = False Then
                                    Buffer.PDruckDatum = cn.Reader.GetDateTime("PDruckDatum")
                                End If
                            Case "PRECHNUNG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PRechnung1")) = False Then
                                    Buffer.PRechnung1 = cn.Reader("PRechnung1").ToString
                                End If
                            Case "PRECHNUNG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PRechnung2")) = False Then
                                    Buffer.PRechnung2 = cn.Reader("PRechnung2").ToString
                                End If
                            Case "A1RECHNUNG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1Rechnung1")) = False Then
                                    Buffer.A1Rechnung1 = cn.Reader("A1Rechnung1").ToString
                                End If
                            Case "A1RECHNUNG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1Rechnung2")) = False Then
                                    Buffer.A1Rechnung2 = cn.Reader("A1Rechnung2").ToString
                                End If
                            Case "A2RECHNUNG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2Rechnung1")) = False Then
                                    Buffer.A2Rechnung1 = cn.Reader("A2Rechnung1").ToString
                                End If
                            Case "A2RECHNUNG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2Rechnung2")) = False Then
                                    Buffer.A2Rechnung2 = cn.Reader("A2Rechnung2").ToString
                                End If
                            Case "SRRECHNUNG1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnung1")) = False Then
                                    Buffer.SRRechnung1 = cn.Reader("SRRechnung1").ToString
                                End If
                            Case "SRRECHNUNG2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnung2")) = False Then
                                    Buffer.SRRechnung2 = cn.Reader("SRRechnung2").ToString
                                End If
                            Case "A1RECHNUNGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1RechnungsNummer")) = False Then
                                    Buffer.A1RechnungsNummer = cn.Reader("A1RechnungsNummer").ToString
                                End If
                            Case "A2RECHNUNGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2RechnungsNummer")) = False Then
                                    Buffer.A2RechnungsNummer = cn.Reader("A2RechnungsNummer").ToString
                                End If
                            Case "SRRECHNUNGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnungsNummer")) = False Then
                                    Buffer.SRRechnungsNummer = cn.Reader("SRRechnungsNummer").ToString
                                End If
                            Case "A1RECHNUNGBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1RechnungBetrag")) = False Then
                                    Buffer.A1RechnungBetrag = cn.Reader("A1RechnungBetrag").ToString
                                End If
                            Case "A2RECHNUNGBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2RechnungBetrag")) = False Then
                                    Buffer.A2RechnungBetrag = cn.Reader("A2RechnungBetrag").ToString
                                End If
                            Case "SRRECHNUNGBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnungBetrag")) = False Then
                                    Buffer.SRRechnungBetrag = cn.Reader("SRRechnungBetrag").ToString
                                End If
                            Case "A1RECHNUNGBEZAHLT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1RechnungBezahlt")) = False Then
                                    Buffer.A1RechnungBezahlt = cn.Reader("A1RechnungBezahlt").ToString
                                End If
                            Case "A2RECHNUNGBEZAHLT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2RechnungBezahlt")) = False Then
                                    Buffer.A2RechnungBezahlt = cn.Reader("A2RechnungBezahlt").ToString
                                End If
                            Case "SRRECHNUNGBEZAHLT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnungBezahlt")) = False Then
                                    Buffer.SRRechnungBezahlt = cn.Reader("SRRechnungBezahlt").ToString
                                End If
                            Case "A1RECHNUNGBETRAGMWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A1RechnungBetragMwSt")) = False Then
                                    Buffer.A1RechnungBetragMwSt = cn.Reader("A1RechnungBetragMwSt").ToString
                                End If
                            Case "A2RECHNUNGBETRAGMWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("A2RechnungBetragMwSt")) = False Then
                                    Buffer.A2RechnungBetragMwSt = cn.Reader("A2RechnungBetragMwSt").ToString
                                End If
                            Case "SRRECHNUNGBETRAGMWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SRRechnungBetragMwSt")) = False Then
                                    Buffer.SRRechnungBetragMwSt = cn.Reader("SRRechnungBetragMwSt").ToString
                                End If
                            Case "MAHNGEBÜHREN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Mahngebühren")) = False Then
                                    Buffer.Mahngebühren = cn.Reader("Mahngebühren").ToString
                                End If
                            Case "MAHNGEBÜHRENPLUSOFFEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MahngebührenPlusOffen")) = False Then
                                    Buffer.MahngebührenPlusOffen = cn.Reader("MahngebührenPlusOffen").ToString
                                End If
                            Case "ZAHLSCHEINWAEHRUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ZahlscheinWaehrung")) = False Then
                                    Buffer.ZahlscheinWaehrung = cn.Reader("ZahlscheinWaehrung").ToString
                                End If
                            Case "ZAHLSCHEINBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ZahlscheinBetrag")) = False Then
                                    Buffer.ZahlscheinBetrag = cn.Reader("ZahlscheinBetrag").ToString
                                End If
                            Case "SKONTO1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto1")) = False Then
                                    Buffer.Skonto1 = cn.Reader("Skonto1").ToString
                                End If
                            Case "SKONTO2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto2")) = False Then
                                    Buffer.Skonto2 = cn.Reader("Skonto2").ToString
                                End If
                            Case "DRUCKSELEKTION"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckSelektion")) = False Then
                                    Buffer.DruckSelektion = CType(cn.Reader("DruckSelektion"), Integer)
                                End If
                            Case "DRUCKMAHNUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckMahnung")) = False Then
                                    Buffer.DruckMahnung = CType(cn.Reader("DruckMahnung"), Integer)
                                End If
                            Case "SAMMELRECHNUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Sammelrechnung")) = False Then
                                    Buffer.Sammelrechnung = CType(cn.Reader("Sammelrechnung"), Integer)
                                End If
                            Case "PROVISIONJN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionJN")) = False Then
                                    Buffer.ProvisionJN = CType(cn.Reader("ProvisionJN"), Integer)
                                End If
                            Case "PROVISIONFUER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer")) = False Then
                                    Buffer.ProvisionFuer = cn.Reader("ProvisionFuer").ToString
                                End If
                            Case "PROVISIONPROZENT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent")) = False Then
                                    Buffer.ProvisionProzent = CType(cn.Reader("ProvisionProzent"), Double)
                                End If
                            Case "FIBU"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("FIBU")) = False Then
                                    Buffer.FIBU = CType(cn.Reader("FIBU"), Long)
                                End If
                            Case "AUFTRAGZUSATZTEXT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AuftragZusatzText")) = False Then
                                    Buffer.AuftragZusatzText = cn.Reader("AuftragZusatzText").ToString
                                End If
                            Case "SAMMELRECHNUNGJN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SammelrechnungJN")) = False Then
                                    Buffer.SammelrechnungJN = CType(cn.Reader("SammelrechnungJN"), Integer)
                                End If
                            Case "EMISNUMMERLIEFERANSCHRIFT", "ALTATECNUMMERLIEFERANSCHRIFT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ALTATECNummerLieferanschrift")) = False Then
                                    Buffer.ALTATECNummerLieferanschrift = CType(cn.Reader("ALTATECNummerLieferanschrift"), Long)
                                End If
                            Case "STEUERSCHLUESSEL"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SteuerSchluessel")) = False Then
                                    Buffer.SteuerSchluessel = CType(cn.Reader("SteuerSchluessel"), Integer)
                                End If
                            Case "SKONTO1BETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto1Betrag")) = False Then
                                    Buffer.Skonto1Betrag = CType(cn.Reader("Skonto1Betrag"), Double)
                                End If
                            Case "SKONTO2BETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto2Betrag")) = False Then
                                    Buffer.Skonto2Betrag = CType(cn.Reader("Skonto2Betrag"), Double)
                                End If
                            Case "TAGE1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Tage1")) = False Then
                                    Buffer.Tage1 = cn.Reader("Tage1").ToString
                                End If
                            Case "TAGE2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Tage2")) = False Then
                                    Buffer.Tage2 = cn.Reader("Tage2").ToString
                                End If
                            Case "SKONTO1ANZEIGENJN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto1AnzeigenJN")) = False Then
                                    Buffer.Skonto1AnzeigenJN = CType(cn.Reader("Skonto1AnzeigenJN"), Integer)
                                End If
                            Case "SKONTO2ANZEIGENJN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Skonto2AnzeigenJN")) = False Then
                                    Buffer.Skonto2AnzeigenJN = CType(cn.Reader("Skonto2AnzeigenJN"), Integer)
                                End If
                            Case "USTIDNR_KUNDE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("UstIDNr_Kunde")) = False Then
                                    Buffer.UstIDNr_Kunde = cn.Reader("UstIDNr_Kunde").ToString
                                End If
                            Case "KURS"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kurs")) = False Then
                                    Buffer.Kurs = CType(cn.Reader("Kurs"), Double)
                                End If
                            Case "LK_NETTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Netto")) = False Then
                                    Buffer.LK_Netto = CType(cn.Reader("LK_Netto"), Double)
                                End If
                            Case "LK_BRUTTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Brutto")) = False Then
                                    Buffer.LK_Brutto = CType(cn.Reader("LK_Brutto"), Double)
                                End If
                            Case "LK_PORTO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Porto")) = False Then
                                    Buffer.LK_Porto = CType(cn.Reader("LK_Porto"), Double)
                                End If
                            Case "LK_MWST"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_MwSt")) = False Then
                                    Buffer.LK_MwSt = CType(cn.Reader("LK_MwSt"), Double)
                                End If
                            Case "SONSTIGESJN01"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN01")) = False Then
                                    Buffer.SonstigesJN01 = CType(cn.Reader("SonstigesJN01"), Integer)
                                End If
                            Case "SONSTIGESJN02"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN02")) = False Then
                                    Buffer.SonstigesJN02 = CType(cn.Reader("SonstigesJN02"), Integer)
                                End If
                            Case "SONSTIGESJN03"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN03")) = False Then
                                    Buffer.SonstigesJN03 = CType(cn.Reader("SonstigesJN03"), Integer)
                                End If
                            Case "SONSTIGESJN04"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN04")) = False Then
                                    Buffer.SonstigesJN04 = CType(cn.Reader("SonstigesJN04"), Integer)
                                End If
                            Case "SONSTIGESJN05"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN05")) = False Then
                                    Buffer.SonstigesJN05 = CType(cn.Reader("SonstigesJN05"), Integer)
                                End If
                            Case "SONSTIGESJN06"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN06")) = False Then
                                    Buffer.SonstigesJN06 = CType(cn.Reader("SonstigesJN06"), Integer)
                                End If
                            Case "SONSTIGESJN07"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN07")) = False Then
                                    Buffer.SonstigesJN07 = CType(cn.Reader("SonstigesJN07"), Integer)
                                End If
                            Case "SONSTIGESJN08"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN08")) = False Then
                                    Buffer.SonstigesJN08 = CType(cn.Reader("SonstigesJN08"), Integer)
                                End If
                            Case "SONSTIGESJN09"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN09")) = False Then
                                    Buffer.SonstigesJN09 = CType(cn.Reader("SonstigesJN09"), Integer)
                                End If
                            Case "SONSTIGESJN10"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesJN10")) = False Then
                                    Buffer.SonstigesJN10 = CType(cn.Reader("SonstigesJN10"), Integer)
                                End If
                            Case "SONSTIGESTEXT01"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText01")) = False Then
                                    Buffer.SonstigesText01 = cn.Reader("SonstigesText01").ToString
                                End If
                            Case "SONSTIGESTEXT02"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText02")) = False Then
                                    Buffer.SonstigesText02 = cn.Reader("SonstigesText02").ToString
                                End If
                            Case "SONSTIGESTEXT03"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText03")) = False Then
                                    Buffer.SonstigesText03 = cn.Reader("SonstigesText03").ToString
                                End If
                            Case "SONSTIGESTEXT04"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText04")) = False Then
                                    Buffer.SonstigesText04 = cn.Reader("SonstigesText04").ToString
                                End If
                            Case "SONSTIGESTEXT05"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText05")) = False Then
                                    Buffer.SonstigesText05 = cn.Reader("SonstigesText05").ToString
                                End If
                            Case "SONSTIGESTEXT06"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText06")) = False Then
                                    Buffer.SonstigesText06 = cn.Reader("SonstigesText06").ToString
                                End If
                            Case "SONSTIGESTEXT07"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText07")) = False Then
                                    Buffer.SonstigesText07 = cn.Reader("SonstigesText07").ToString
                                End If
                            Case "SONSTIGESTEXT08"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText08")) = False Then
                                    Buffer.SonstigesText08 = cn.Reader("SonstigesText08").ToString
                                End If
                            Case "SONSTIGESTEXT09"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText09")) = False Then
                                    Buffer.SonstigesText09 = cn.Reader("SonstigesText09").ToString
                                End If
                            Case "SONSTIGESTEXT10"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesText10")) = False Then
                                    Buffer.SonstigesText10 = cn.Reader("SonstigesText10").ToString
                                End If
                            Case "SONSTIGESMEMO01"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo01")) = False Then
                                    Buffer.SonstigesMemo01 = cn.Reader("SonstigesMemo01").ToString
                                End If
                            Case "SONSTIGESMEMO02"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo02")) = False Then
                                    Buffer.SonstigesMemo02 = cn.Reader("SonstigesMemo02").ToString
                                End If
                            Case "SONSTIGESMEMO03"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo03")) = False Then
                                    Buffer.SonstigesMemo03 = cn.Reader("SonstigesMemo03").ToString
                                End If
                            Case "SONSTIGESMEMO04"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo04")) = False Then
                                    Buffer.SonstigesMemo04 = cn.Reader("SonstigesMemo04").ToString
                                End If
                            Case "SONSTIGESMEMO05"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo05")) = False Then
                                    Buffer.SonstigesMemo05 = cn.Reader("SonstigesMemo05").ToString
                                End If
                            Case "SONSTIGESMEMO06"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo06")) = False Then
                                    Buffer.SonstigesMemo06 = cn.Reader("SonstigesMemo06").ToString
                                End If
                            Case "SONSTIGESMEMO07"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo07")) = False Then
                                    Buffer.SonstigesMemo07 = cn.Reader("SonstigesMemo07").ToString
                                End If
                            Case "SONSTIGESMEMO08"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo08")) = False Then
                                    Buffer.SonstigesMemo08 = cn.Reader("SonstigesMemo08").ToString
                                End If
                            Case "SONSTIGESMEMO09"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo09")) = False Then
                                    Buffer.SonstigesMemo09 = cn.Reader("SonstigesMemo09").ToString
                                End If
                            Case "SONSTIGESMEMO10"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("SonstigesMemo10")) = False Then
                                    Buffer.SonstigesMemo10 = cn.Reader("SonstigesMemo10").ToString
                                End If
                            Case "PROJEKTNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Projektnummer")) = False Then
                                    Buffer.Projektnummer = cn.Reader("Projektnummer").ToString
                                End If
                            Case "BACKEINZUGJOBNR"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BackeinzugJobNr")) = False Then
                                    Buffer.BackeinzugJobNr = CType(cn.Reader("BackeinzugJobNr"), Long)
                                End If
                            Case "SPRACHE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Sprache")) = False Then
                                    Buffer.Sprache = cn.Reader("Sprache").ToString
                                End If
                            Case "DRUCKLOGO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckLogo")) = False Then
                                    Buffer.DruckLogo = CType(cn.Reader("DruckLogo"), Long)
                                End If
                            Case "BANKEINZUGBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BankeinzugBetrag")) = False Then
                                    Buffer.BankeinzugBetrag = CType(cn.Reader("BankeinzugBetrag"), Double)
                                End If
                            Case "BANKEINZUGDATUM"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BankeinzugDatum")) = False Then
                                    Buffer.BankeinzugDatum = cn.Reader.GetDateTime("BankeinzugDatum")
                                End If
                            Case "BANKEINZUGTEXT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BankeinzugText1")) = False Then
                                    Buffer.BankeinzugText1 = cn.Reader("BankeinzugText1").ToString
                                End If
                            Case "BANKEINZUGTEXT2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BankeinzugText2")) = False Then
                                    Buffer.BankeinzugText2 = cn.Reader("BankeinzugText2").ToString
                                End If
                            Case "STATUS"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Status")) = False Then
                                    Buffer.Status = CType(cn.Reader("Status"), Long)
                                End If
                            Case "WASDRUCKEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("WasDrucken")) = False Then
                                    Buffer.WasDrucken = CType(cn.Reader("WasDrucken"), Long)
                                End If
                            Case "DRUCKENMANDANT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("DruckenMandant")) = False Then
                                    Buffer.DruckenMandant = CType(cn.Reader("DruckenMandant"), Long)
                                End If
                            Case "PROVISIONPROZENT1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent1")) = False Then
                                    Buffer.ProvisionProzent1 = CType(cn.Reader("ProvisionProzent1"), Double)
                                End If
                            Case "PROVISIONFUER1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer1")) = False Then
                                    Buffer.ProvisionFuer1 = cn.Reader("ProvisionFuer1").ToString
                                End If
                            Case "PROVISIONPROZENT2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent2")) = False Then
                                    Buffer.ProvisionProzent2 = CType(cn.Reader("ProvisionProzent2"), Double)
                                End If
                            Case "PROVISIONFUER2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer2")) = False Then
                                    Buffer.ProvisionFuer2 = cn.Reader("ProvisionFuer2").ToString
                                End If
                            Case "PROVISIONPROZENT3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent3")) = False Then
                                    Buffer.ProvisionProzent3 = CType(cn.Reader("ProvisionProzent3"), Double)
                                End If
                            Case "PROVISIONFUER3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer3")) = False Then
                                    Buffer.ProvisionFuer3 = cn.Reader("ProvisionFuer3").ToString
                                End If
                            Case "PROVISIONPROZENT4"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent4")) = False Then
                                    Buffer.ProvisionProzent4 = CType(cn.Reader("ProvisionProzent4"), Double)
                                End If
                            Case "PROVISIONFUER4"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer4")) = False Then
                                    Buffer.ProvisionFuer4 = cn.Reader("ProvisionFuer4").ToString
                                End If
                            Case "PROVISIONPROZENT5"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionProzent5")) = False Then
                                    Buffer.ProvisionProzent5 = CType(cn.Reader("ProvisionProzent5"), Double)
                                End If
                            Case "PROVISIONFUER5"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ProvisionFuer5")) = False Then
                                    Buffer.ProvisionFuer5 = cn.Reader("ProvisionFuer5").ToString
                                End If
                            Case "RABATTBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RabattBetrag")) = False Then
                                    Buffer.RabattBetrag = cn.Reader("RabattBetrag").ToString
                                End If
                            Case "LK_RABATTBETRAG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_RabattBetrag")) = False Then
                                    Buffer.LK_RabattBetrag = CType(cn.Reader("LK_RabattBetrag"), Double)
                                End If
                            Case "MWST1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwSt1")) = False Then
                                    Buffer.MwSt1 = CType(cn.Reader("MwSt1"), Double)
                                End If
                            Case "MWST2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwSt2")) = False Then
                                    Buffer.MwSt2 = CType(cn.Reader("MwSt2"), Double)
                                End If
                            Case "AUFTRAGSNUMMERALT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AuftragsNummerAlt")) = False Then
                                    Buffer.AuftragsNummerAlt = CType(cn.Reader("AuftragsNummerAlt"), Long)
                                End If
                            Case "STRAUFTRAGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("strAuftragsNummer")) = False Then
                                    Buffer.strAuftragsNummer = cn.Reader("strAuftragsNummer").ToString
                                End If
                            Case "LIEFRECHABW"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LiefRechAbw")) = False Then
                                    Buffer.LiefRechAbw = cn.Reader("LiefRechAbw").ToString
                                End If
                            Case "WEBBESTELLNR"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("WEBBestellNr")) = False Then
                                    Buffer.WEBBestellNr = cn.Reader("WEBBestellNr").ToString
                                End If
                            Case "BESTELLNO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BestellNo")) = False Then
                                    Buffer.BestellNo = CType(cn.Reader("BestellNo"), Long)
                                End If
                            Case "ANGEBOTNO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AngebotNo")) = False Then
                                    Buffer.AngebotNo = CType(cn.Reader("AngebotNo"), Long)
                                End If
                            Case "IRT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("IRT")) = False Then
                                    Buffer.IRT = cn.Reader("IRT").ToString
                                End If
                            Case "BSTATUS"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("BStatus")) = False Then
                                    Buffer.BStatus = CType(cn.Reader("BStatus"), Double)
                                End If
                            Case "DBLEK"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblEK")) = False Then
                                    Buffer.dblEK = CType(cn.Reader("dblEK"), Double)
                                End If
                            Case "DBLMARSCHE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblMarsche")) = False Then
                                    Buffer.dblMarsche = CType(cn.Reader("dblMarsche"), Double)
                                End If
                            Case "PORTOWERTEURO2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PortowertEuro2")) = False Then
                                    Buffer.PortowertEuro2 = cn.Reader("PortowertEuro2").ToString
                                End If
                            Case "PORTOWERTEURO3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PortowertEuro3")) = False Then
                                    Buffer.PortowertEuro3 = cn.Reader("PortowertEuro3").ToString
                                End If
                            Case "PORTOWERTEURO4"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("PortowertEuro4")) = False Then
                                    Buffer.PortowertEuro4 = cn.Reader("PortowertEuro4").ToString
                                End If
                            Case "ZOLLNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Zollnummer")) = False Then
                                    Buffer.Zollnummer = cn.Reader("Zollnummer").ToString
                                End If
                            Case "LIEFADR"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LiefAdr")) = False Then
                                    Buffer.LiefAdr = CType(cn.Reader("LiefAdr"), Integer)
                                End If
                            Case "RECHADR"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RechAdr")) = False Then
                                    Buffer.RechAdr = CType(cn.Reader("RechAdr"), Integer)
                                End If
                            Case "ERZEUGNISGRUPPE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Erzeugnisgruppe")) = False Then
                                    Buffer.Erzeugnisgruppe = cn.Reader("Erzeugnisgruppe").ToString
                                End If
                            Case "IHRENACHRICHT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("IhreNachricht")) = False Then
                                    Buffer.IhreNachricht = cn.Reader("IhreNachricht").ToString
                                End If
                            Case "IHRZEICHEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("IhrZeichen")) = False Then
                                    Buffer.IhrZeichen = cn.Reader("IhrZeichen").ToString
                                End If
                            Case "KOMMISSIONSNO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("KommissionsNo")) = False Then
                                    Buffer.KommissionsNo = cn.Reader("KommissionsNo").ToString
                                End If
                            Case "RNGDUPLIKAT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("RngDuplikat")) = False Then
                                    Buffer.RngDuplikat = cn.Reader("RngDuplikat").ToString
                                End If
                            Case "TRANSPORTVERSPROZENZ"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TransportversProzenz")) = False Then
                                    Buffer.TransportversProzenz = CType(cn.Reader("TransportversProzenz"), Double)
                                End If
                            Case "LK_PORTO1"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Porto1")) = False Then
                                    Buffer.LK_Porto1 = CType(cn.Reader("LK_Porto1"), Double)
                                End If
                            Case "LK_PORTO2"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Porto2")) = False Then
                                    Buffer.LK_Porto2 = CType(cn.Reader("LK_Porto2"), Double)
                                End If
                            Case "LK_PORTO3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Porto3")) = False Then
                                    Buffer.LK_Porto3 = CType(cn.Reader("LK_Porto3"), Double)
                                End If
                            Case "LK_PORTO4"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LK_Porto4")) = False Then
                                    Buffer.LK_Porto4 = CType(cn.Reader("LK_Porto4"), Double)
                                End If
                            Case "ASPNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("ASPNummer")) = False Then
                                    Buffer.ASPNummer = CType(cn.Reader("ASPNummer"), Long)
                                End If
                            Case "KOMMISSIONSKISTE"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Kommissionskiste")) = False Then
                                    Buffer.Kommissionskiste = cn.Reader("Kommissionskiste").ToString
                                End If
                            Case "AUFTRAGGESTOPPT"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("AuftragGestoppt")) = False Then
                                    Buffer.AuftragGestoppt = CType(cn.Reader("AuftragGestoppt"), Integer)
                                End If
                            Case "DBLDURCHSCHNITTSGPREIS"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblDurchschnittsGPreis")) = False Then
                                    Buffer.dblDurchschnittsGPreis = CType(cn.Reader("dblDurchschnittsGPreis"), Double)
                                End If
                            Case "FAELLIG_AB"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Faellig_Ab")) = False Then
                                    Buffer.Faellig_Ab = cn.Reader.GetDateTime("Faellig_Ab")
                                End If
                            Case "TSTAMP"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TStamp")) = False Then
                                    Buffer.TStamp = cn.Reader.GetDateTime("TStamp")
                                End If
                            Case "DBLBETRAGERHALTEN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("dblBetragErhalten")) = False Then
                                    Buffer.dblBetragErhalten = CType(cn.Reader("dblBetragErhalten"), Double)
                                End If
                            Case "PRIO"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Prio")) = False Then
                                    Buffer.Prio = cn.Reader("Prio").ToString
                                End If
                            Case "SAUFTRAGSNUMMER"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("sAuftragsnummer")) = False Then
                                    Buffer.sAuftragsnummer = cn.Reader("sAuftragsnummer").ToString
                                End If
                            Case "TELEFAXBUCHHALTUNG"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("TelefaxBuchhaltung")) = False Then
                                    Buffer.TelefaxBuchhaltung = cn.Reader("TelefaxBuchhaltung").ToString
                                End If
                            Case "LSTATUS"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("LStatus")) = False Then
                                    Buffer.LStatus = CType(cn.Reader("LStatus"), Double)
                                End If
                            Case "MWST3"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("MwSt3")) = False Then
                                    Buffer.MwSt3 = CType(cn.Reader("MwSt3"), Double)
                                End If
                            Case "FERTIGSTELLUNGSTERMIN"
                                If cn.Reader.IsDBNull(cn.Reader.GetOrdinal("Fertigstellungstermin")) = False Then
                                    Buffer.Fertigstellungstermin = cn.Reader.GetDateTime("Fertigstellungstermin")
                                End If
                        End Select
                    Next
                End If
                Buffer.Database = Datenbank
                liste.Add(Buffer)
            Loop
        End Using
        Return liste
    End Function


End Class
