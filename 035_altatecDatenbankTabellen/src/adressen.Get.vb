Imports MySql.Data.MySqlClient

''' <summary>
''' Stellt Methoden für die Interaktion mit der Tabelle ''adressen'' in der Datenbank bereit
''' </summary>
Partial Public Class adressen
    Inherits altatec.MVVM.EntitieBase

#Region "Methoden"

    Public Function Getadressen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of adressen)


        Dim returnList As New ObjectModel.ObservableCollection(Of adressen)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        Dim sFields As String() = Split(sFelder.ToUpper.Replace("ADRESSEN.", ""), ",")
        '//Abfrage zusammenbauen
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM adressen;"
            Else
                sSQL = String.Format("SELECT * FROM adressen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM adressen;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM adressen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM adressen;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM adressen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        '//Daten abrufen
        Using Container = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    Dim EntitieValue As New adressen

                    If sFelder = "*" Then
                        '// Any Data
                        If Not Container.Reader.IsDBNull(0) Then EntitieValue.ALTATECNummer = CType(Container.Reader.Item("ALTATECNummer"), Long)
                        If Not Container.Reader.IsDBNull(1) Then EntitieValue.MatchCode = Container.Reader.Item("MatchCode").ToString
                        If Not Container.Reader.IsDBNull(2) Then EntitieValue.FB1 = Container.Reader.Item("FB1").ToString
                        If Not Container.Reader.IsDBNull(3) Then EntitieValue.FB2 = Container.Reader.Item("FB2").ToString
                        If Not Container.Reader.IsDBNull(4) Then EntitieValue.FB3 = Container.Reader.Item("FB3").ToString
                        If Not Container.Reader.IsDBNull(5) Then EntitieValue.Strasse = Container.Reader.Item("Strasse").ToString
                        If Not Container.Reader.IsDBNull(6) Then EntitieValue.Land = Container.Reader.Item("Land").ToString
                        If Not Container.Reader.IsDBNull(7) Then EntitieValue.PLZ = Container.Reader.Item("PLZ").ToString
                        If Not Container.Reader.IsDBNull(8) Then EntitieValue.Ort = Container.Reader.Item("Ort").ToString
                        If Not Container.Reader.IsDBNull(9) Then EntitieValue.Postfach_PLZ = Container.Reader.Item("Postfach_PLZ").ToString
                        If Not Container.Reader.IsDBNull(10) Then EntitieValue.Postfach = Container.Reader.Item("Postfach").ToString
                        If Not Container.Reader.IsDBNull(11) Then EntitieValue.Postfach_verwenden = CType(Container.Reader.Item("Postfach_verwenden"), Integer)
                        If Not Container.Reader.IsDBNull(12) Then EntitieValue.Bundesland = Container.Reader.Item("Bundesland").ToString
                        If Not Container.Reader.IsDBNull(13) Then EntitieValue.Bemerkung = Container.Reader.Item("Bemerkung").ToString
                        If Not Container.Reader.IsDBNull(14) Then EntitieValue.Telefon = Container.Reader.Item("Telefon").ToString
                        If Not Container.Reader.IsDBNull(15) Then EntitieValue.Telefax = Container.Reader.Item("Telefax").ToString
                        If Not Container.Reader.IsDBNull(16) Then EntitieValue.EMail = Container.Reader.Item("EMail").ToString
                        If Not Container.Reader.IsDBNull(17) Then EntitieValue.Internet = Container.Reader.Item("Internet").ToString
                        If Not Container.Reader.IsDBNull(18) Then EntitieValue.Adressgruppe = Container.Reader.Item("Adressgruppe").ToString
                        If Not Container.Reader.IsDBNull(19) Then EntitieValue.Brachne = Container.Reader.Item("Brachne").ToString
                        If Not Container.Reader.IsDBNull(20) Then EntitieValue.Firmengroesse = Container.Reader.Item("Firmengroesse").ToString
                        If Not Container.Reader.IsDBNull(21) Then EntitieValue.Vertreter = Container.Reader.Item("Vertreter").ToString
                        If Not Container.Reader.IsDBNull(22) Then EntitieValue.Geändert_von = Container.Reader.Item("Geändert_von").ToString
                        If Not Container.Reader.IsDBNull(23) Then EntitieValue.Geändert_am = Container.Reader.GetDateTime("Geändert_am")
                        If Not Container.Reader.IsDBNull(24) Then EntitieValue.Angelegt_von = Container.Reader.Item("Angelegt_von").ToString
                        If Not Container.Reader.IsDBNull(25) Then EntitieValue.Angelegt_am = Container.Reader.GetDateTime("Angelegt_am")
                        If Not Container.Reader.IsDBNull(26) Then EntitieValue.Serienbrief = CType(Container.Reader.Item("Serienbrief"), Integer)
                        If Not Container.Reader.IsDBNull(27) Then EntitieValue.Zahlungsbedingungen = Container.Reader.Item("Zahlungsbedingungen").ToString
                        If Not Container.Reader.IsDBNull(28) Then EntitieValue.Rabatt1 = CType(Container.Reader.Item("Rabatt1"), Double)
                        If Not Container.Reader.IsDBNull(29) Then EntitieValue.Rabatt2 = CType(Container.Reader.Item("Rabatt2"), Long)
                        If Not Container.Reader.IsDBNull(30) Then EntitieValue.Rabatt3 = CType(Container.Reader.Item("Rabatt3"), Long)
                        If Not Container.Reader.IsDBNull(31) Then EntitieValue.Rabatt4 = CType(Container.Reader.Item("Rabatt4"), Long)
                        If Not Container.Reader.IsDBNull(32) Then EntitieValue.Wahrenumsatzvj = Container.Reader.Item("Wahrenumsatzvj").ToString
                        If Not Container.Reader.IsDBNull(33) Then EntitieValue.Wahrenumsatzlj = Container.Reader.Item("Wahrenumsatzlj").ToString
                        If Not Container.Reader.IsDBNull(34) Then EntitieValue.Wahrenumsatzgesamt = Container.Reader.Item("Wahrenumsatzgesamt").ToString
                        If Not Container.Reader.IsDBNull(35) Then EntitieValue.WahrenumsatzVJEuro = Container.Reader.Item("WahrenumsatzVJEuro").ToString
                        If Not Container.Reader.IsDBNull(36) Then EntitieValue.WahrenumsatzLJEuro = Container.Reader.Item("WahrenumsatzLJEuro").ToString
                        If Not Container.Reader.IsDBNull(37) Then EntitieValue.WahrenumsatzGesamtEuro = Container.Reader.Item("WahrenumsatzGesamtEuro").ToString
                        If Not Container.Reader.IsDBNull(38) Then EntitieValue.ABCKunde = Container.Reader.Item("ABCKunde").ToString
                        If Not Container.Reader.IsDBNull(39) Then EntitieValue.Zahlungsgewohnheiten = CType(Container.Reader.Item("Zahlungsgewohnheiten"), Long)
                        If Not Container.Reader.IsDBNull(40) Then EntitieValue.DMOffen = Container.Reader.Item("DMOffen").ToString
                        If Not Container.Reader.IsDBNull(41) Then EntitieValue.EuroOffen = Container.Reader.Item("EuroOffen").ToString
                        If Not Container.Reader.IsDBNull(42) Then EntitieValue.Kredit = Container.Reader.Item("Kredit").ToString
                        If Not Container.Reader.IsDBNull(43) Then EntitieValue.KreditEuro = Container.Reader.Item("KreditEuro").ToString
                        If Not Container.Reader.IsDBNull(44) Then EntitieValue.Mahndurchschnitt = Container.Reader.Item("Mahndurchschnitt").ToString
                        If Not Container.Reader.IsDBNull(45) Then EntitieValue.Waehrung = Container.Reader.Item("Waehrung").ToString
                        If Not Container.Reader.IsDBNull(46) Then EntitieValue.ABC = Container.Reader.Item("ABC").ToString
                        If Not Container.Reader.IsDBNull(47) Then EntitieValue.StammRufNummer = Container.Reader.Item("StammRufNummer").ToString
                        If Not Container.Reader.IsDBNull(48) Then EntitieValue.Attraktivitätsfaktor = Container.Reader.Item("Attraktivitätsfaktor").ToString
                        If Not Container.Reader.IsDBNull(49) Then EntitieValue.SAP = Container.Reader.Item("SAP").ToString
                        If Not Container.Reader.IsDBNull(50) Then EntitieValue.Kontakt = Container.Reader.Item("Kontakt").ToString
                        If Not Container.Reader.IsDBNull(51) Then EntitieValue.BasisNr = Container.Reader.Item("BasisNr").ToString
                        If Not Container.Reader.IsDBNull(52) Then EntitieValue.LetzteAktion_Von = Container.Reader.Item("LetzteAktion_Von").ToString
                        If Not Container.Reader.IsDBNull(53) Then EntitieValue.LetzteAktion_AM = Container.Reader.GetDateTime("LetzteAktion_AM")
                        If Not Container.Reader.IsDBNull(54) Then EntitieValue.USTID = Container.Reader.Item("USTID").ToString
                        If Not Container.Reader.IsDBNull(55) Then EntitieValue.Lieferbedingungen = Container.Reader.Item("Lieferbedingungen").ToString
                        If Not Container.Reader.IsDBNull(56) Then EntitieValue.Lieferart = Container.Reader.Item("Lieferart").ToString
                        If Not Container.Reader.IsDBNull(57) Then EntitieValue.Kundenart = CType(Container.Reader.Item("Kundenart"), Integer)
                        If Not Container.Reader.IsDBNull(58) Then EntitieValue.Bank = Container.Reader.Item("Bank").ToString
                        If Not Container.Reader.IsDBNull(59) Then EntitieValue.BLZ = Container.Reader.Item("BLZ").ToString
                        If Not Container.Reader.IsDBNull(60) Then EntitieValue.KontoNummer = Container.Reader.Item("KontoNummer").ToString
                        If Not Container.Reader.IsDBNull(61) Then EntitieValue.TEMP = CType(Container.Reader.Item("TEMP"), Long)
                        If Not Container.Reader.IsDBNull(62) Then EntitieValue.TelefonBem = Container.Reader.Item("TelefonBem").ToString
                        If Not Container.Reader.IsDBNull(63) Then EntitieValue.Telefon2 = Container.Reader.Item("Telefon2").ToString
                        If Not Container.Reader.IsDBNull(64) Then EntitieValue.Telefon2Bem = Container.Reader.Item("Telefon2Bem").ToString
                        If Not Container.Reader.IsDBNull(65) Then EntitieValue.Telefon3 = Container.Reader.Item("Telefon3").ToString
                        If Not Container.Reader.IsDBNull(66) Then EntitieValue.Telefon3Bem = Container.Reader.Item("Telefon3Bem").ToString
                        If Not Container.Reader.IsDBNull(67) Then EntitieValue.Sonstiges1 = Container.Reader.Item("Sonstiges1").ToString
                        If Not Container.Reader.IsDBNull(68) Then EntitieValue.Sonstiges2 = Container.Reader.Item("Sonstiges2").ToString
                        If Not Container.Reader.IsDBNull(69) Then EntitieValue.Sonstiges3 = Container.Reader.Item("Sonstiges3").ToString
                        If Not Container.Reader.IsDBNull(70) Then EntitieValue.USTIDBezeichnung = Container.Reader.Item("USTIDBezeichnung").ToString
                        If Not Container.Reader.IsDBNull(71) Then EntitieValue.EigeneKundenNr = Container.Reader.Item("EigeneKundenNr").ToString
                        If Not Container.Reader.IsDBNull(72) Then EntitieValue.LieferantenPortoEuro = Container.Reader.Item("LieferantenPortoEuro").ToString
                        If Not Container.Reader.IsDBNull(73) Then EntitieValue.LieferantenPortoDM = Container.Reader.Item("LieferantenPortoDM").ToString
                        If Not Container.Reader.IsDBNull(74) Then EntitieValue.LieferantenPortoFreiEuro = Container.Reader.Item("LieferantenPortoFreiEuro").ToString
                        If Not Container.Reader.IsDBNull(75) Then EntitieValue.LieferantenPortoFreiDM = Container.Reader.Item("LieferantenPortoFreiDM").ToString
                        If Not Container.Reader.IsDBNull(76) Then EntitieValue.Lieferantenrabatt = Container.Reader.Item("Lieferantenrabatt").ToString
                        If Not Container.Reader.IsDBNull(77) Then EntitieValue.MwSt = Container.Reader.Item("MwSt").ToString
                        If Not Container.Reader.IsDBNull(78) Then EntitieValue.Privat = CType(Container.Reader.Item("Privat"), Integer)
                        If Not Container.Reader.IsDBNull(79) Then EntitieValue.AuftragsMemo = Container.Reader.Item("AuftragsMemo").ToString
                        If Not Container.Reader.IsDBNull(80) Then EntitieValue.Kundennummer = CType(Container.Reader.Item("Kundennummer"), Double)
                        If Not Container.Reader.IsDBNull(81) Then EntitieValue.Lieferantennummer = CType(Container.Reader.Item("Lieferantennummer"), Double)
                        If Not Container.Reader.IsDBNull(82) Then EntitieValue.FIBUKontonummer = CType(Container.Reader.Item("FIBUKontonummer"), Long)
                        If Not Container.Reader.IsDBNull(83) Then EntitieValue.Zahlungsziel = CType(Container.Reader.Item("Zahlungsziel"), Long)
                        If Not Container.Reader.IsDBNull(84) Then EntitieValue.SkontoProzent = CType(Container.Reader.Item("SkontoProzent"), Long)
                        If Not Container.Reader.IsDBNull(85) Then EntitieValue.SkontoZiel = CType(Container.Reader.Item("SkontoZiel"), Long)
                        If Not Container.Reader.IsDBNull(86) Then EntitieValue.KHKKZ = CType(Container.Reader.Item("KHKKZ"), Integer)
                        If Not Container.Reader.IsDBNull(87) Then EntitieValue.ZahlWahrenumsatzVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVJ"), Double)
                        If Not Container.Reader.IsDBNull(88) Then EntitieValue.ZahlWahrenumsatzLJ = CType(Container.Reader.Item("ZahlWahrenumsatzLJ"), Double)
                        If Not Container.Reader.IsDBNull(89) Then EntitieValue.ZahlWahrenumsatzGesamt = CType(Container.Reader.Item("ZahlWahrenumsatzGesamt"), Double)
                        If Not Container.Reader.IsDBNull(90) Then EntitieValue.ZahlOffen = CType(Container.Reader.Item("ZahlOffen"), Double)
                        If Not Container.Reader.IsDBNull(91) Then EntitieValue.AuftragZusatzText = Container.Reader.Item("AuftragZusatzText").ToString
                        If Not Container.Reader.IsDBNull(92) Then EntitieValue.SonstigesJN01 = CType(Container.Reader.Item("SonstigesJN01"), Integer)
                        If Not Container.Reader.IsDBNull(93) Then EntitieValue.SonstigesJN02 = CType(Container.Reader.Item("SonstigesJN02"), Integer)
                        If Not Container.Reader.IsDBNull(94) Then EntitieValue.SonstigesJN03 = CType(Container.Reader.Item("SonstigesJN03"), Integer)
                        If Not Container.Reader.IsDBNull(95) Then EntitieValue.SonstigesJN04 = CType(Container.Reader.Item("SonstigesJN04"), Integer)
                        If Not Container.Reader.IsDBNull(96) Then EntitieValue.SonstigesJN05 = CType(Container.Reader.Item("SonstigesJN05"), Integer)
                        If Not Container.Reader.IsDBNull(97) Then EntitieValue.SonstigesJN06 = CType(Container.Reader.Item("SonstigesJN06"), Integer)
                        If Not Container.Reader.IsDBNull(98) Then EntitieValue.SonstigesJN07 = CType(Container.Reader.Item("SonstigesJN07"), Integer)
                        If Not Container.Reader.IsDBNull(99) Then EntitieValue.SonstigesJN08 = CType(Container.Reader.Item("SonstigesJN08"), Integer)
                        If Not Container.Reader.IsDBNull(100) Then EntitieValue.SonstigesJN09 = CType(Container.Reader.Item("SonstigesJN09"), Integer)
                        If Not Container.Reader.IsDBNull(101) Then EntitieValue.SonstigesJN10 = CType(Container.Reader.Item("SonstigesJN10"), Integer)
                        If Not Container.Reader.IsDBNull(102) Then EntitieValue.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                        If Not Container.Reader.IsDBNull(103) Then EntitieValue.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                        If Not Container.Reader.IsDBNull(104) Then EntitieValue.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                        If Not Container.Reader.IsDBNull(105) Then EntitieValue.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                        If Not Container.Reader.IsDBNull(106) Then EntitieValue.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                        If Not Container.Reader.IsDBNull(107) Then EntitieValue.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                        If Not Container.Reader.IsDBNull(108) Then EntitieValue.SonstigesText07 = Container.Reader.Item("SonstigesText07").ToString
                        If Not Container.Reader.IsDBNull(109) Then EntitieValue.SonstigesText08 = Container.Reader.Item("SonstigesText08").ToString
                        If Not Container.Reader.IsDBNull(110) Then EntitieValue.SonstigesText09 = Container.Reader.Item("SonstigesText09").ToString
                        If Not Container.Reader.IsDBNull(111) Then EntitieValue.SonstigesText10 = Container.Reader.Item("SonstigesText10").ToString
                        If Not Container.Reader.IsDBNull(112) Then EntitieValue.SonstigesMemo01 = Container.Reader.Item("SonstigesMemo01").ToString
                        If Not Container.Reader.IsDBNull(113) Then EntitieValue.SonstigesMemo02 = Container.Reader.Item("SonstigesMemo02").ToString
                        If Not Container.Reader.IsDBNull(114) Then EntitieValue.SonstigesMemo03 = Container.Reader.Item("SonstigesMemo03").ToString
                        If Not Container.Reader.IsDBNull(115) Then EntitieValue.SonstigesMemo04 = Container.Reader.Item("SonstigesMemo04").ToString
                        If Not Container.Reader.IsDBNull(116) Then EntitieValue.SonstigesMemo05 = Container.Reader.Item("SonstigesMemo05").ToString
                        If Not Container.Reader.IsDBNull(117) Then EntitieValue.SonstigesMemo06 = Container.Reader.Item("SonstigesMemo06").ToString
                        If Not Container.Reader.IsDBNull(118) Then EntitieValue.SonstigesMemo07 = Container.Reader.Item("SonstigesMemo07").ToString
                        If Not Container.Reader.IsDBNull(119) Then EntitieValue.SonstigesMemo08 = Container.Reader.Item("SonstigesMemo08").ToString
                        If Not Container.Reader.IsDBNull(120) Then EntitieValue.SonstigesMemo09 = Container.Reader.Item("SonstigesMemo09").ToString
                        If Not Container.Reader.IsDBNull(121) Then EntitieValue.SonstigesMemo10 = Container.Reader.Item("SonstigesMemo10").ToString
                        If Not Container.Reader.IsDBNull(122) Then EntitieValue.BesuchenAlleXTage = CType(Container.Reader.Item("BesuchenAlleXTage"), Long)
                        If Not Container.Reader.IsDBNull(123) Then EntitieValue.LetzterBesuch = Container.Reader.GetDateTime("LetzterBesuch")
                        If Not Container.Reader.IsDBNull(124) Then EntitieValue.LetzterBesuchVon = Container.Reader.Item("LetzterBesuchVon").ToString
                        If Not Container.Reader.IsDBNull(125) Then EntitieValue.NaechsterBesuch = Container.Reader.GetDateTime("NaechsterBesuch")
                        If Not Container.Reader.IsDBNull(126) Then EntitieValue.TourGebiet = Container.Reader.Item("TourGebiet").ToString
                        If Not Container.Reader.IsDBNull(127) Then EntitieValue.Ue48 = CType(Container.Reader.Item("Ue48"), Long)
                        If Not Container.Reader.IsDBNull(128) Then EntitieValue.Ue49 = CType(Container.Reader.Item("Ue49"), Integer)
                        If Not Container.Reader.IsDBNull(129) Then EntitieValue.Ue50 = CType(Container.Reader.Item("Ue50"), Long)
                        If Not Container.Reader.IsDBNull(130) Then EntitieValue.Fuzzy = Container.Reader.Item("Fuzzy").ToString
                        If Not Container.Reader.IsDBNull(131) Then EntitieValue.KopienAB = Container.Reader.Item("KopienAB").ToString
                        If Not Container.Reader.IsDBNull(132) Then EntitieValue.KopienLI = Container.Reader.Item("KopienLI").ToString
                        If Not Container.Reader.IsDBNull(133) Then EntitieValue.KopienRG = Container.Reader.Item("KopienRG").ToString
                        If Not Container.Reader.IsDBNull(134) Then EntitieValue.KopienGS = Container.Reader.Item("KopienGS").ToString
                        If Not Container.Reader.IsDBNull(135) Then EntitieValue.CCStatus = Container.Reader.Item("CCStatus").ToString
                        If Not Container.Reader.IsDBNull(136) Then EntitieValue.CCSort = CType(Container.Reader.Item("CCSort"), Long)
                        If Not Container.Reader.IsDBNull(137) Then EntitieValue.CCNummer = CType(Container.Reader.Item("CCNummer"), Long)
                        If Not Container.Reader.IsDBNull(138) Then EntitieValue.CCTermin = Container.Reader.GetDateTime("CCTermin")
                        If Not Container.Reader.IsDBNull(139) Then EntitieValue.CCUser = Container.Reader.Item("CCUser").ToString
                        If Not Container.Reader.IsDBNull(140) Then EntitieValue.AnredeA = Container.Reader.Item("AnredeA").ToString
                        If Not Container.Reader.IsDBNull(141) Then EntitieValue.Preisgruppe = Container.Reader.Item("Preisgruppe").ToString
                        If Not Container.Reader.IsDBNull(142) Then EntitieValue.SteuerSchluessel = Container.Reader.Item("SteuerSchluessel").ToString
                        If Not Container.Reader.IsDBNull(143) Then EntitieValue.customers_id = CType(Container.Reader.Item("customers_id"), Long)
                        If Not Container.Reader.IsDBNull(144) Then EntitieValue.customers_email = Container.Reader.Item("customers_email").ToString
                        If Not Container.Reader.IsDBNull(145) Then EntitieValue.Home = Container.Reader.Item("Home").ToString
                        If Not Container.Reader.IsDBNull(146) Then EntitieValue.Zollnummer = Container.Reader.Item("Zollnummer").ToString
                        If Not Container.Reader.IsDBNull(147) Then EntitieValue.Strasse2 = Container.Reader.Item("Strasse2").ToString
                        If Not Container.Reader.IsDBNull(148) Then EntitieValue.Ortszeit = CType(Container.Reader.Item("Ortszeit"), Long)
                        If Not Container.Reader.IsDBNull(149) Then EntitieValue.Steuernummer = Container.Reader.Item("Steuernummer").ToString
                        If Not Container.Reader.IsDBNull(150) Then EntitieValue.RabattGruppe = CType(Container.Reader.Item("RabattGruppe"), Long)
                        If Not Container.Reader.IsDBNull(151) Then EntitieValue.SonstigesDate01 = Container.Reader.GetDateTime("SonstigesDate01")
                        If Not Container.Reader.IsDBNull(152) Then EntitieValue.SonstigesDate02 = Container.Reader.GetDateTime("SonstigesDate02")
                        If Not Container.Reader.IsDBNull(153) Then EntitieValue.SonstigesDouble02 = CType(Container.Reader.Item("SonstigesDouble02"), Double)
                        If Not Container.Reader.IsDBNull(154) Then EntitieValue.SonstigesDouble01 = CType(Container.Reader.Item("SonstigesDouble01"), Double)
                        If Not Container.Reader.IsDBNull(155) Then EntitieValue.SonstigesDate03 = Container.Reader.GetDateTime("SonstigesDate03")
                        If Not Container.Reader.IsDBNull(156) Then EntitieValue.SonstigesDate04 = Container.Reader.GetDateTime("SonstigesDate04")
                        If Not Container.Reader.IsDBNull(157) Then EntitieValue.TransportversProzenz = CType(Container.Reader.Item("TransportversProzenz"), Double)
                        If Not Container.Reader.IsDBNull(158) Then EntitieValue.SammelRechnungJN = CType(Container.Reader.Item("SammelRechnungJN"), Integer)
                        If Not Container.Reader.IsDBNull(159) Then EntitieValue.IBAN = Container.Reader.Item("IBAN").ToString
                        If Not Container.Reader.IsDBNull(160) Then EntitieValue.BIC = Container.Reader.Item("BIC").ToString
                        If Not Container.Reader.IsDBNull(161) Then EntitieValue.KreditCardTyp = Container.Reader.Item("KreditCardTyp").ToString
                        If Not Container.Reader.IsDBNull(162) Then EntitieValue.KreditCardNr = Container.Reader.Item("KreditCardNr").ToString
                        If Not Container.Reader.IsDBNull(163) Then EntitieValue.KreditCardCVC = Container.Reader.Item("KreditCardCVC").ToString
                        If Not Container.Reader.IsDBNull(164) Then EntitieValue.KreditCardMonat = Container.Reader.Item("KreditCardMonat").ToString
                        If Not Container.Reader.IsDBNull(165) Then EntitieValue.KreditCardJahr = Container.Reader.Item("KreditCardJahr").ToString
                        If Not Container.Reader.IsDBNull(166) Then EntitieValue.TempJN = CType(Container.Reader.Item("TempJN"), Integer)
                        If Not Container.Reader.IsDBNull(167) Then EntitieValue.WEBLogin = Container.Reader.Item("WEBLogin").ToString
                        If Not Container.Reader.IsDBNull(168) Then EntitieValue.WEBKennwort = Container.Reader.Item("WEBKennwort").ToString
                        If Not Container.Reader.IsDBNull(169) Then EntitieValue.Adressart = Container.Reader.Item("Adressart").ToString
                        If Not Container.Reader.IsDBNull(170) Then EntitieValue.SammelRngTage = Container.Reader.Item("SammelRngTage").ToString
                        If Not Container.Reader.IsDBNull(171) Then EntitieValue.EOL = CType(Container.Reader.Item("EOL"), Integer)
                        If Not Container.Reader.IsDBNull(172) Then EntitieValue.UnterAdressgruppe = Container.Reader.Item("UnterAdressgruppe").ToString
                        If Not Container.Reader.IsDBNull(173) Then EntitieValue.Chance = Container.Reader.Item("Chance").ToString
                        If Not Container.Reader.IsDBNull(174) Then EntitieValue.SBJN = CType(Container.Reader.Item("SBJN"), Integer)
                        If Not Container.Reader.IsDBNull(175) Then EntitieValue.ZahlWahrenumsatzVVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVVJ"), Double)
                        If Not Container.Reader.IsDBNull(176) Then EntitieValue.ZahlWahrenumsatzVVVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVVVJ"), Double)
                        If Not Container.Reader.IsDBNull(177) Then EntitieValue.LLieferbedingungen = Container.Reader.Item("LLieferbedingungen").ToString
                        If Not Container.Reader.IsDBNull(178) Then EntitieValue.LLieferart = Container.Reader.Item("LLieferart").ToString
                        If Not Container.Reader.IsDBNull(179) Then EntitieValue.LZahlungsbedingungen = Container.Reader.Item("LZahlungsbedingungen").ToString
                        If Not Container.Reader.IsDBNull(180) Then EntitieValue.Kundenstatus = Container.Reader.Item("Kundenstatus").ToString
                        If Not Container.Reader.IsDBNull(181) Then EntitieValue.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Not Container.Reader.IsDBNull(182) Then EntitieValue.KreditwuerdigJN = CType(Container.Reader.Item("KreditwuerdigJN"), Integer)
                        If Not Container.Reader.IsDBNull(183) Then EntitieValue.dblLiefSkontoTage = CType(Container.Reader.Item("dblLiefSkontoTage"), Double)
                        If Not Container.Reader.IsDBNull(184) Then EntitieValue.dblLiefSkontoProzent = CType(Container.Reader.Item("dblLiefSkontoProzent"), Double)
                        If Not Container.Reader.IsDBNull(185) Then EntitieValue.dblLiefNettoTage = CType(Container.Reader.Item("dblLiefNettoTage"), Double)
                        If Not Container.Reader.IsDBNull(186) Then EntitieValue.dblLiefGUmsatz = CType(Container.Reader.Item("dblLiefGUmsatz"), Double)
                        If Not Container.Reader.IsDBNull(187) Then EntitieValue.dblEKZoll = CType(Container.Reader.Item("dblEKZoll"), Double)
                        If Not Container.Reader.IsDBNull(188) Then EntitieValue.dblEKNebenkosten = CType(Container.Reader.Item("dblEKNebenkosten"), Double)
                        If Not Container.Reader.IsDBNull(189) Then EntitieValue.TelefaxBuchhaltung = Container.Reader.Item("TelefaxBuchhaltung").ToString
                        If Not Container.Reader.IsDBNull(190) Then EntitieValue.Soll = Container.Reader.Item("Soll").ToString
                        If Not Container.Reader.IsDBNull(191) Then EntitieValue.GeplanteSteigerung = Container.Reader.Item("GeplanteSteigerung").ToString
                        If Not Container.Reader.IsDBNull(192) Then EntitieValue.IstSollPrognose = Container.Reader.Item("IstSollPrognose").ToString
                        If Not Container.Reader.IsDBNull(193) Then EntitieValue.Oeffentlich = CType(Container.Reader.Item("Oeffentlich"), Integer)
                        If Not Container.Reader.IsDBNull(194) Then EntitieValue.SBASPName = Container.Reader.Item("SBASPName").ToString
                        If Not Container.Reader.IsDBNull(195) Then EntitieValue.SBMethode = Container.Reader.Item("SBMethode").ToString
                        If Not Container.Reader.IsDBNull(196) Then EntitieValue.SBVorlage = Container.Reader.Item("SBVorlage").ToString
                        If Not Container.Reader.IsDBNull(197) Then EntitieValue.SBASPNummer = CType(Container.Reader.Item("SBASPNummer"), Long)
                        If Not Container.Reader.IsDBNull(198) Then EntitieValue.SBWNJN = CType(Container.Reader.Item("SBWNJN"), Integer)
                        If Not Container.Reader.IsDBNull(199) Then EntitieValue.NichtKreditwürdigJN = CType(Container.Reader.Item("NichtKreditwürdigJN"), Integer)
                        If Not Container.Reader.IsDBNull(200) Then EntitieValue.SStufe = CType(Container.Reader.Item("SStufe"), Long)
                        If Not Container.Reader.IsDBNull(201) Then EntitieValue.RngViaEmailJN = CType(Container.Reader.Item("RngViaEmailJN"), Integer)
                        If Not Container.Reader.IsDBNull(202) Then EntitieValue.RngEmailAdresse = Container.Reader.Item("RngEmailAdresse").ToString
                        If Not Container.Reader.IsDBNull(203) Then EntitieValue.SonstigesDatum01 = Container.Reader.GetDateTime("SonstigesDatum01")
                        If Not Container.Reader.IsDBNull(204) Then EntitieValue.SonstigesDatum02 = Container.Reader.GetDateTime("SonstigesDatum02")
                        If Not Container.Reader.IsDBNull(205) Then EntitieValue.SonstigesDatum03 = Container.Reader.GetDateTime("SonstigesDatum03")
                        If Not Container.Reader.IsDBNull(206) Then EntitieValue.SonstigesDatum04 = Container.Reader.GetDateTime("SonstigesDatum04")
                        If Not Container.Reader.IsDBNull(207) Then EntitieValue.SonstigesDatum05 = Container.Reader.GetDateTime("SonstigesDatum05")
                        If Not Container.Reader.IsDBNull(208) Then EntitieValue.Niederlassung = Container.Reader.Item("Niederlassung").ToString
                        If Not Container.Reader.IsDBNull(209) Then EntitieValue.SonstigesDBL01 = CType(Container.Reader.Item("SonstigesDBL01"), Double)
                        If Not Container.Reader.IsDBNull(210) Then EntitieValue.SonstigesDBL02 = CType(Container.Reader.Item("SonstigesDBL02"), Double)
                        If Not Container.Reader.IsDBNull(211) Then EntitieValue.SonstigesDBL03 = CType(Container.Reader.Item("SonstigesDBL03"), Double)
                        If Not Container.Reader.IsDBNull(212) Then EntitieValue.SonstigesDBL04 = CType(Container.Reader.Item("SonstigesDBL04"), Double)
                        If Not Container.Reader.IsDBNull(213) Then EntitieValue.altatecKundeJN = CType(Container.Reader.Item("altatecKundeJN"), Integer)
                        If Not Container.Reader.IsDBNull(214) Then EntitieValue.altatecKundeJNaktiv = CType(Container.Reader.Item("altatecKundeJNaktiv"), Integer)
                        If Not Container.Reader.IsDBNull(215) Then EntitieValue.emiswebKundeJN = CType(Container.Reader.Item("emiswebKundeJN"), Integer)
                        If Not Container.Reader.IsDBNull(216) Then EntitieValue.LizenzenCRM = CType(Container.Reader.Item("LizenzenCRM"), Long)
                        If Not Container.Reader.IsDBNull(217) Then EntitieValue.LizenzenERP = CType(Container.Reader.Item("LizenzenERP"), Long)
                        If Not Container.Reader.IsDBNull(218) Then EntitieValue.LizenzenMT = CType(Container.Reader.Item("LizenzenMT"), Long)
                        If Not Container.Reader.IsDBNull(219) Then EntitieValue.LizenzenWEB = CType(Container.Reader.Item("LizenzenWEB"), Long)
                        If Not Container.Reader.IsDBNull(220) Then EntitieValue.LizenzenShop = CType(Container.Reader.Item("LizenzenShop"), Long)
                        If Not Container.Reader.IsDBNull(221) Then EntitieValue.LizenzenOulSync = CType(Container.Reader.Item("LizenzenOulSync"), Long)
                        If Not Container.Reader.IsDBNull(222) Then EntitieValue.LizenzenZeiterfassung = CType(Container.Reader.Item("LizenzenZeiterfassung"), Long)
                        If Not Container.Reader.IsDBNull(223) Then EntitieValue.WVJN = CType(Container.Reader.Item("WVJN"), Integer)
                        If Not Container.Reader.IsDBNull(224) Then EntitieValue.WVZusatzJN = CType(Container.Reader.Item("WVZusatzJN"), Integer)
                        If Not Container.Reader.IsDBNull(225) Then EntitieValue.WVPremiumJN = CType(Container.Reader.Item("WVPremiumJN"), Integer)
                        If Not Container.Reader.IsDBNull(226) Then EntitieValue.WVGekuendigtJN = CType(Container.Reader.Item("WVGekuendigtJN"), Integer)
                        If Not Container.Reader.IsDBNull(227) Then EntitieValue.ReferenzJN = CType(Container.Reader.Item("ReferenzJN"), Integer)
                        If Not Container.Reader.IsDBNull(228) Then EntitieValue.VPartnerJN = CType(Container.Reader.Item("VPartnerJN"), Integer)
                        If Not Container.Reader.IsDBNull(229) Then EntitieValue.altatec_UpdateJN = CType(Container.Reader.Item("altatec_UpdateJN"), Integer)
                        If Not Container.Reader.IsDBNull(230) Then EntitieValue.LizenzBem = Container.Reader.Item("LizenzBem").ToString
                        If Not Container.Reader.IsDBNull(231) Then EntitieValue.WVZusatz = Container.Reader.Item("WVZusatz").ToString
                        If Not Container.Reader.IsDBNull(232) Then EntitieValue.HasChanged = CType(Container.Reader.Item("HasChanged"), Long)
                        If Not Container.Reader.IsDBNull(233) Then EntitieValue.SonstigesJN11 = CType(Container.Reader.Item("SonstigesJN11"), Integer)
                        If Not Container.Reader.IsDBNull(234) Then EntitieValue.dblMindestBestellWert = CType(Container.Reader.Item("dblMindestBestellWert"), Double)
                        If Not Container.Reader.IsDBNull(235) Then EntitieValue.dblMindestverkaufsWert = CType(Container.Reader.Item("dblMindestverkaufsWert"), Double)
                        If Not Container.Reader.IsDBNull(236) Then EntitieValue.SonstigesText11 = Container.Reader.Item("SonstigesText11").ToString
                        If Not Container.Reader.IsDBNull(237) Then EntitieValue.UPSKdNr = Container.Reader.Item("UPSKdNr").ToString
                        If Not Container.Reader.IsDBNull(238) Then EntitieValue.UPSQVNEmail = Container.Reader.Item("UPSQVNEmail").ToString
                        If Not Container.Reader.IsDBNull(239) Then EntitieValue.LetzteGN = Container.Reader.GetDateTime("LetzteGN")
                        If Not Container.Reader.IsDBNull(240) Then EntitieValue.SonstigesText12 = Container.Reader.Item("SonstigesText12").ToString

                    Else
                        '// Given Fields
                        For n As Integer = 0 To sFields.Length - 1
                            Select Case sFields(n).Trim
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then EntitieValue.ALTATECNummer = CType(Container.Reader.Item("ALTATECNummer"), Long)
                                Case "MATCHCODE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MatchCode")) Then EntitieValue.MatchCode = Container.Reader.Item("MatchCode").ToString
                                Case "FB1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FB1")) Then EntitieValue.FB1 = Container.Reader.Item("FB1").ToString
                                Case "FB2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FB2")) Then EntitieValue.FB2 = Container.Reader.Item("FB2").ToString
                                Case "FB3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FB3")) Then EntitieValue.FB3 = Container.Reader.Item("FB3").ToString
                                Case "STRASSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Strasse")) Then EntitieValue.Strasse = Container.Reader.Item("Strasse").ToString
                                Case "LAND"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Land")) Then EntitieValue.Land = Container.Reader.Item("Land").ToString
                                Case "PLZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PLZ")) Then EntitieValue.PLZ = Container.Reader.Item("PLZ").ToString
                                Case "ORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ort")) Then EntitieValue.Ort = Container.Reader.Item("Ort").ToString
                                Case "POSTFACH_PLZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Postfach_PLZ")) Then EntitieValue.Postfach_PLZ = Container.Reader.Item("Postfach_PLZ").ToString
                                Case "POSTFACH"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Postfach")) Then EntitieValue.Postfach = Container.Reader.Item("Postfach").ToString
                                Case "POSTFACH_VERWENDEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Postfach_verwenden")) Then EntitieValue.Postfach_verwenden = CType(Container.Reader.Item("Postfach_verwenden"), Integer)
                                Case "BUNDESLAND"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bundesland")) Then EntitieValue.Bundesland = Container.Reader.Item("Bundesland").ToString
                                Case "BEMERKUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung")) Then EntitieValue.Bemerkung = Container.Reader.Item("Bemerkung").ToString
                                Case "TELEFON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon")) Then EntitieValue.Telefon = Container.Reader.Item("Telefon").ToString
                                Case "TELEFAX"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefax")) Then EntitieValue.Telefax = Container.Reader.Item("Telefax").ToString
                                Case "EMAIL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EMail")) Then EntitieValue.EMail = Container.Reader.Item("EMail").ToString
                                Case "INTERNET"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Internet")) Then EntitieValue.Internet = Container.Reader.Item("Internet").ToString
                                Case "ADRESSGRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Adressgruppe")) Then EntitieValue.Adressgruppe = Container.Reader.Item("Adressgruppe").ToString
                                Case "BRACHNE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Brachne")) Then EntitieValue.Brachne = Container.Reader.Item("Brachne").ToString
                                Case "FIRMENGROESSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Firmengroesse")) Then EntitieValue.Firmengroesse = Container.Reader.Item("Firmengroesse").ToString
                                Case "VERTRETER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vertreter")) Then EntitieValue.Vertreter = Container.Reader.Item("Vertreter").ToString
                                Case "GEÄNDERT_VON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändert_von")) Then EntitieValue.Geändert_von = Container.Reader.Item("Geändert_von").ToString
                                Case "GEÄNDERT_AM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändert_am")) Then EntitieValue.Geändert_am = Container.Reader.GetDateTime("Geändert_am")
                                Case "ANGELEGT_VON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegt_von")) Then EntitieValue.Angelegt_von = Container.Reader.Item("Angelegt_von").ToString
                                Case "ANGELEGT_AM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegt_am")) Then EntitieValue.Angelegt_am = Container.Reader.GetDateTime("Angelegt_am")
                                Case "SERIENBRIEF"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Serienbrief")) Then EntitieValue.Serienbrief = CType(Container.Reader.Item("Serienbrief"), Integer)
                                Case "ZAHLUNGSBEDINGUNGEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zahlungsbedingungen")) Then EntitieValue.Zahlungsbedingungen = Container.Reader.Item("Zahlungsbedingungen").ToString
                                Case "RABATT1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt1")) Then EntitieValue.Rabatt1 = CType(Container.Reader.Item("Rabatt1"), Double)
                                Case "RABATT2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt2")) Then EntitieValue.Rabatt2 = CType(Container.Reader.Item("Rabatt2"), Long)
                                Case "RABATT3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt3")) Then EntitieValue.Rabatt3 = CType(Container.Reader.Item("Rabatt3"), Long)
                                Case "RABATT4"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt4")) Then EntitieValue.Rabatt4 = CType(Container.Reader.Item("Rabatt4"), Long)
                                Case "WAHRENUMSATZVJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wahrenumsatzvj")) Then EntitieValue.Wahrenumsatzvj = Container.Reader.Item("Wahrenumsatzvj").ToString
                                Case "WAHRENUMSATZLJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wahrenumsatzlj")) Then EntitieValue.Wahrenumsatzlj = Container.Reader.Item("Wahrenumsatzlj").ToString
                                Case "WAHRENUMSATZGESAMT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wahrenumsatzgesamt")) Then EntitieValue.Wahrenumsatzgesamt = Container.Reader.Item("Wahrenumsatzgesamt").ToString
                                Case "WAHRENUMSATZVJEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WahrenumsatzVJEuro")) Then EntitieValue.WahrenumsatzVJEuro = Container.Reader.Item("WahrenumsatzVJEuro").ToString
                                Case "WAHRENUMSATZLJEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WahrenumsatzLJEuro")) Then EntitieValue.WahrenumsatzLJEuro = Container.Reader.Item("WahrenumsatzLJEuro").ToString
                                Case "WAHRENUMSATZGESAMTEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WahrenumsatzGesamtEuro")) Then EntitieValue.WahrenumsatzGesamtEuro = Container.Reader.Item("WahrenumsatzGesamtEuro").ToString
                                Case "ABCKUNDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ABCKunde")) Then EntitieValue.ABCKunde = Container.Reader.Item("ABCKunde").ToString
                                Case "ZAHLUNGSGEWOHNHEITEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zahlungsgewohnheiten")) Then EntitieValue.Zahlungsgewohnheiten = CType(Container.Reader.Item("Zahlungsgewohnheiten"), Long)
                                Case "DMOFFEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("DMOffen")) Then EntitieValue.DMOffen = Container.Reader.Item("DMOffen").ToString
                                Case "EUROOFFEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EuroOffen")) Then EntitieValue.EuroOffen = Container.Reader.Item("EuroOffen").ToString
                                Case "KREDIT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kredit")) Then EntitieValue.Kredit = Container.Reader.Item("Kredit").ToString
                                Case "KREDITEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditEuro")) Then EntitieValue.KreditEuro = Container.Reader.Item("KreditEuro").ToString
                                Case "MAHNDURCHSCHNITT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Mahndurchschnitt")) Then EntitieValue.Mahndurchschnitt = Container.Reader.Item("Mahndurchschnitt").ToString
                                Case "WAEHRUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Waehrung")) Then EntitieValue.Waehrung = Container.Reader.Item("Waehrung").ToString
                                Case "ABC"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ABC")) Then EntitieValue.ABC = Container.Reader.Item("ABC").ToString
                                Case "STAMMRUFNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("StammRufNummer")) Then EntitieValue.StammRufNummer = Container.Reader.Item("StammRufNummer").ToString
                                Case "ATTRAKTIVITÄTSFAKTOR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Attraktivitätsfaktor")) Then EntitieValue.Attraktivitätsfaktor = Container.Reader.Item("Attraktivitätsfaktor").ToString
                                Case "SAP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SAP")) Then EntitieValue.SAP = Container.Reader.Item("SAP").ToString
                                Case "KONTAKT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kontakt")) Then EntitieValue.Kontakt = Container.Reader.Item("Kontakt").ToString
                                Case "BASISNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BasisNr")) Then EntitieValue.BasisNr = Container.Reader.Item("BasisNr").ToString
                                Case "LETZTEAKTION_VON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzteAktion_Von")) Then EntitieValue.LetzteAktion_Von = Container.Reader.Item("LetzteAktion_Von").ToString
                                Case "LETZTEAKTION_AM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzteAktion_AM")) Then EntitieValue.LetzteAktion_AM = Container.Reader.GetDateTime("LetzteAktion_AM")
                                Case "USTID"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("USTID")) Then EntitieValue.USTID = Container.Reader.Item("USTID").ToString
                                Case "LIEFERBEDINGUNGEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferbedingungen")) Then EntitieValue.Lieferbedingungen = Container.Reader.Item("Lieferbedingungen").ToString
                                Case "LIEFERART"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferart")) Then EntitieValue.Lieferart = Container.Reader.Item("Lieferart").ToString
                                Case "KUNDENART"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart")) Then EntitieValue.Kundenart = CType(Container.Reader.Item("Kundenart"), Integer)
                                Case "BANK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bank")) Then EntitieValue.Bank = Container.Reader.Item("Bank").ToString
                                Case "BLZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BLZ")) Then EntitieValue.BLZ = Container.Reader.Item("BLZ").ToString
                                Case "KONTONUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KontoNummer")) Then EntitieValue.KontoNummer = Container.Reader.Item("KontoNummer").ToString
                                Case "TEMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TEMP")) Then EntitieValue.TEMP = CType(Container.Reader.Item("TEMP"), Long)
                                Case "TELEFONBEM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TelefonBem")) Then EntitieValue.TelefonBem = Container.Reader.Item("TelefonBem").ToString
                                Case "TELEFON2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon2")) Then EntitieValue.Telefon2 = Container.Reader.Item("Telefon2").ToString
                                Case "TELEFON2BEM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon2Bem")) Then EntitieValue.Telefon2Bem = Container.Reader.Item("Telefon2Bem").ToString
                                Case "TELEFON3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon3")) Then EntitieValue.Telefon3 = Container.Reader.Item("Telefon3").ToString
                                Case "TELEFON3BEM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon3Bem")) Then EntitieValue.Telefon3Bem = Container.Reader.Item("Telefon3Bem").ToString
                                Case "SONSTIGES1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges1")) Then EntitieValue.Sonstiges1 = Container.Reader.Item("Sonstiges1").ToString
                                Case "SONSTIGES2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges2")) Then EntitieValue.Sonstiges2 = Container.Reader.Item("Sonstiges2").ToString
                                Case "SONSTIGES3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges3")) Then EntitieValue.Sonstiges3 = Container.Reader.Item("Sonstiges3").ToString
                                Case "USTIDBEZEICHNUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("USTIDBezeichnung")) Then EntitieValue.USTIDBezeichnung = Container.Reader.Item("USTIDBezeichnung").ToString
                                Case "EIGENEKUNDENNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EigeneKundenNr")) Then EntitieValue.EigeneKundenNr = Container.Reader.Item("EigeneKundenNr").ToString
                                Case "LIEFERANTENPORTOEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LieferantenPortoEuro")) Then EntitieValue.LieferantenPortoEuro = Container.Reader.Item("LieferantenPortoEuro").ToString
                                Case "LIEFERANTENPORTODM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LieferantenPortoDM")) Then EntitieValue.LieferantenPortoDM = Container.Reader.Item("LieferantenPortoDM").ToString
                                Case "LIEFERANTENPORTOFREIEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LieferantenPortoFreiEuro")) Then EntitieValue.LieferantenPortoFreiEuro = Container.Reader.Item("LieferantenPortoFreiEuro").ToString
                                Case "LIEFERANTENPORTOFREIDM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LieferantenPortoFreiDM")) Then EntitieValue.LieferantenPortoFreiDM = Container.Reader.Item("LieferantenPortoFreiDM").ToString
                                Case "LIEFERANTENRABATT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferantenrabatt")) Then EntitieValue.Lieferantenrabatt = Container.Reader.Item("Lieferantenrabatt").ToString
                                Case "MWST"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt")) Then EntitieValue.MwSt = Container.Reader.Item("MwSt").ToString
                                Case "PRIVAT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Privat")) Then EntitieValue.Privat = CType(Container.Reader.Item("Privat"), Integer)
                                Case "AUFTRAGSMEMO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AuftragsMemo")) Then EntitieValue.AuftragsMemo = Container.Reader.Item("AuftragsMemo").ToString
                                Case "KUNDENNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundennummer")) Then EntitieValue.Kundennummer = CType(Container.Reader.Item("Kundennummer"), Double)
                                Case "LIEFERANTENNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferantennummer")) Then EntitieValue.Lieferantennummer = CType(Container.Reader.Item("Lieferantennummer"), Double)
                                Case "FIBUKONTONUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FIBUKontonummer")) Then EntitieValue.FIBUKontonummer = CType(Container.Reader.Item("FIBUKontonummer"), Long)
                                Case "ZAHLUNGSZIEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zahlungsziel")) Then EntitieValue.Zahlungsziel = CType(Container.Reader.Item("Zahlungsziel"), Long)
                                Case "SKONTOPROZENT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SkontoProzent")) Then EntitieValue.SkontoProzent = CType(Container.Reader.Item("SkontoProzent"), Long)
                                Case "SKONTOZIEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SkontoZiel")) Then EntitieValue.SkontoZiel = CType(Container.Reader.Item("SkontoZiel"), Long)
                                Case "KHKKZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KHKKZ")) Then EntitieValue.KHKKZ = CType(Container.Reader.Item("KHKKZ"), Integer)
                                Case "ZAHLWAHRENUMSATZVJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlWahrenumsatzVJ")) Then EntitieValue.ZahlWahrenumsatzVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVJ"), Double)
                                Case "ZAHLWAHRENUMSATZLJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlWahrenumsatzLJ")) Then EntitieValue.ZahlWahrenumsatzLJ = CType(Container.Reader.Item("ZahlWahrenumsatzLJ"), Double)
                                Case "ZAHLWAHRENUMSATZGESAMT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlWahrenumsatzGesamt")) Then EntitieValue.ZahlWahrenumsatzGesamt = CType(Container.Reader.Item("ZahlWahrenumsatzGesamt"), Double)
                                Case "ZAHLOFFEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlOffen")) Then EntitieValue.ZahlOffen = CType(Container.Reader.Item("ZahlOffen"), Double)
                                Case "AUFTRAGZUSATZTEXT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AuftragZusatzText")) Then EntitieValue.AuftragZusatzText = Container.Reader.Item("AuftragZusatzText").ToString
                                Case "SONSTIGESJN01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN01")) Then EntitieValue.SonstigesJN01 = CType(Container.Reader.Item("SonstigesJN01"), Integer)
                                Case "SONSTIGESJN02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN02")) Then EntitieValue.SonstigesJN02 = CType(Container.Reader.Item("SonstigesJN02"), Integer)
                                Case "SONSTIGESJN03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN03")) Then EntitieValue.SonstigesJN03 = CType(Container.Reader.Item("SonstigesJN03"), Integer)
                                Case "SONSTIGESJN04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN04")) Then EntitieValue.SonstigesJN04 = CType(Container.Reader.Item("SonstigesJN04"), Integer)
                                Case "SONSTIGESJN05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN05")) Then EntitieValue.SonstigesJN05 = CType(Container.Reader.Item("SonstigesJN05"), Integer)
                                Case "SONSTIGESJN06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN06")) Then EntitieValue.SonstigesJN06 = CType(Container.Reader.Item("SonstigesJN06"), Integer)
                                Case "SONSTIGESJN07"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN07")) Then EntitieValue.SonstigesJN07 = CType(Container.Reader.Item("SonstigesJN07"), Integer)
                                Case "SONSTIGESJN08"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN08")) Then EntitieValue.SonstigesJN08 = CType(Container.Reader.Item("SonstigesJN08"), Integer)
                                Case "SONSTIGESJN09"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN09")) Then EntitieValue.SonstigesJN09 = CType(Container.Reader.Item("SonstigesJN09"), Integer)
                                Case "SONSTIGESJN10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN10")) Then EntitieValue.SonstigesJN10 = CType(Container.Reader.Item("SonstigesJN10"), Integer)
                                Case "SONSTIGESTEXT01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText01")) Then EntitieValue.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText02")) Then EntitieValue.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText03")) Then EntitieValue.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                                Case "SONSTIGESTEXT04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText04")) Then EntitieValue.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText05")) Then EntitieValue.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText06")) Then EntitieValue.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                                Case "SONSTIGESTEXT07"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText07")) Then EntitieValue.SonstigesText07 = Container.Reader.Item("SonstigesText07").ToString
                                Case "SONSTIGESTEXT08"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText08")) Then EntitieValue.SonstigesText08 = Container.Reader.Item("SonstigesText08").ToString
                                Case "SONSTIGESTEXT09"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText09")) Then EntitieValue.SonstigesText09 = Container.Reader.Item("SonstigesText09").ToString
                                Case "SONSTIGESTEXT10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText10")) Then EntitieValue.SonstigesText10 = Container.Reader.Item("SonstigesText10").ToString
                                Case "SONSTIGESMEMO01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo01")) Then EntitieValue.SonstigesMemo01 = Container.Reader.Item("SonstigesMemo01").ToString
                                Case "SONSTIGESMEMO02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo02")) Then EntitieValue.SonstigesMemo02 = Container.Reader.Item("SonstigesMemo02").ToString
                                Case "SONSTIGESMEMO03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo03")) Then EntitieValue.SonstigesMemo03 = Container.Reader.Item("SonstigesMemo03").ToString
                                Case "SONSTIGESMEMO04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo04")) Then EntitieValue.SonstigesMemo04 = Container.Reader.Item("SonstigesMemo04").ToString
                                Case "SONSTIGESMEMO05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo05")) Then EntitieValue.SonstigesMemo05 = Container.Reader.Item("SonstigesMemo05").ToString
                                Case "SONSTIGESMEMO06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo06")) Then EntitieValue.SonstigesMemo06 = Container.Reader.Item("SonstigesMemo06").ToString
                                Case "SONSTIGESMEMO07"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo07")) Then EntitieValue.SonstigesMemo07 = Container.Reader.Item("SonstigesMemo07").ToString
                                Case "SONSTIGESMEMO08"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo08")) Then EntitieValue.SonstigesMemo08 = Container.Reader.Item("SonstigesMemo08").ToString
                                Case "SONSTIGESMEMO09"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo09")) Then EntitieValue.SonstigesMemo09 = Container.Reader.Item("SonstigesMemo09").ToString
                                Case "SONSTIGESMEMO10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo10")) Then EntitieValue.SonstigesMemo10 = Container.Reader.Item("SonstigesMemo10").ToString
                                Case "BESUCHENALLEXTAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BesuchenAlleXTage")) Then EntitieValue.BesuchenAlleXTage = CType(Container.Reader.Item("BesuchenAlleXTage"), Long)
                                Case "LETZTERBESUCH"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzterBesuch")) Then EntitieValue.LetzterBesuch = Container.Reader.GetDateTime("LetzterBesuch")
                                Case "LETZTERBESUCHVON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzterBesuchVon")) Then EntitieValue.LetzterBesuchVon = Container.Reader.Item("LetzterBesuchVon").ToString
                                Case "NAECHSTERBESUCH"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NaechsterBesuch")) Then EntitieValue.NaechsterBesuch = Container.Reader.GetDateTime("NaechsterBesuch")
                                Case "TOURGEBIET"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TourGebiet")) Then EntitieValue.TourGebiet = Container.Reader.Item("TourGebiet").ToString
                                Case "UE48"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue48")) Then EntitieValue.Ue48 = CType(Container.Reader.Item("Ue48"), Long)
                                Case "UE49"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue49")) Then EntitieValue.Ue49 = CType(Container.Reader.Item("Ue49"), Integer)
                                Case "UE50"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue50")) Then EntitieValue.Ue50 = CType(Container.Reader.Item("Ue50"), Long)
                                Case "FUZZY"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Fuzzy")) Then EntitieValue.Fuzzy = Container.Reader.Item("Fuzzy").ToString
                                Case "KOPIENAB"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KopienAB")) Then EntitieValue.KopienAB = Container.Reader.Item("KopienAB").ToString
                                Case "KOPIENLI"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KopienLI")) Then EntitieValue.KopienLI = Container.Reader.Item("KopienLI").ToString
                                Case "KOPIENRG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KopienRG")) Then EntitieValue.KopienRG = Container.Reader.Item("KopienRG").ToString
                                Case "KOPIENGS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KopienGS")) Then EntitieValue.KopienGS = Container.Reader.Item("KopienGS").ToString
                                Case "CCSTATUS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("CCStatus")) Then EntitieValue.CCStatus = Container.Reader.Item("CCStatus").ToString
                                Case "CCSORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("CCSort")) Then EntitieValue.CCSort = CType(Container.Reader.Item("CCSort"), Long)
                                Case "CCNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("CCNummer")) Then EntitieValue.CCNummer = CType(Container.Reader.Item("CCNummer"), Long)
                                Case "CCTERMIN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("CCTermin")) Then EntitieValue.CCTermin = Container.Reader.GetDateTime("CCTermin")
                                Case "CCUSER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("CCUser")) Then EntitieValue.CCUser = Container.Reader.Item("CCUser").ToString
                                Case "ANREDEA"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AnredeA")) Then EntitieValue.AnredeA = Container.Reader.Item("AnredeA").ToString
                                Case "PREISGRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preisgruppe")) Then EntitieValue.Preisgruppe = Container.Reader.Item("Preisgruppe").ToString
                                Case "STEUERSCHLUESSEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SteuerSchluessel")) Then EntitieValue.SteuerSchluessel = Container.Reader.Item("SteuerSchluessel").ToString
                                Case "CUSTOMERS_ID"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("customers_id")) Then EntitieValue.customers_id = CType(Container.Reader.Item("customers_id"), Long)
                                Case "CUSTOMERS_EMAIL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("customers_email")) Then EntitieValue.customers_email = Container.Reader.Item("customers_email").ToString
                                Case "HOME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Home")) Then EntitieValue.Home = Container.Reader.Item("Home").ToString
                                Case "ZOLLNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zollnummer")) Then EntitieValue.Zollnummer = Container.Reader.Item("Zollnummer").ToString
                                Case "STRASSE2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Strasse2")) Then EntitieValue.Strasse2 = Container.Reader.Item("Strasse2").ToString
                                Case "ORTSZEIT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ortszeit")) Then EntitieValue.Ortszeit = CType(Container.Reader.Item("Ortszeit"), Long)
                                Case "STEUERNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Steuernummer")) Then EntitieValue.Steuernummer = Container.Reader.Item("Steuernummer").ToString
                                Case "RABATTGRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RabattGruppe")) Then EntitieValue.RabattGruppe = CType(Container.Reader.Item("RabattGruppe"), Long)
                                Case "SONSTIGESDATE01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDate01")) Then EntitieValue.SonstigesDate01 = Container.Reader.GetDateTime("SonstigesDate01")
                                Case "SONSTIGESDATE02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDate02")) Then EntitieValue.SonstigesDate02 = Container.Reader.GetDateTime("SonstigesDate02")
                                Case "SONSTIGESDOUBLE02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDouble02")) Then EntitieValue.SonstigesDouble02 = CType(Container.Reader.Item("SonstigesDouble02"), Double)
                                Case "SONSTIGESDOUBLE01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDouble01")) Then EntitieValue.SonstigesDouble01 = CType(Container.Reader.Item("SonstigesDouble01"), Double)
                                Case "SONSTIGESDATE03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDate03")) Then EntitieValue.SonstigesDate03 = Container.Reader.GetDateTime("SonstigesDate03")
                                Case "SONSTIGESDATE04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDate04")) Then EntitieValue.SonstigesDate04 = Container.Reader.GetDateTime("SonstigesDate04")
                                Case "TRANSPORTVERSPROZENZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TransportversProzenz")) Then EntitieValue.TransportversProzenz = CType(Container.Reader.Item("TransportversProzenz"), Double)
                                Case "SAMMELRECHNUNGJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SammelRechnungJN")) Then EntitieValue.SammelRechnungJN = CType(Container.Reader.Item("SammelRechnungJN"), Integer)
                                Case "IBAN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("IBAN")) Then EntitieValue.IBAN = Container.Reader.Item("IBAN").ToString
                                Case "BIC"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BIC")) Then EntitieValue.BIC = Container.Reader.Item("BIC").ToString
                                Case "KREDITCARDTYP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditCardTyp")) Then EntitieValue.KreditCardTyp = Container.Reader.Item("KreditCardTyp").ToString
                                Case "KREDITCARDNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditCardNr")) Then EntitieValue.KreditCardNr = Container.Reader.Item("KreditCardNr").ToString
                                Case "KREDITCARDCVC"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditCardCVC")) Then EntitieValue.KreditCardCVC = Container.Reader.Item("KreditCardCVC").ToString
                                Case "KREDITCARDMONAT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditCardMonat")) Then EntitieValue.KreditCardMonat = Container.Reader.Item("KreditCardMonat").ToString
                                Case "KREDITCARDJAHR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditCardJahr")) Then EntitieValue.KreditCardJahr = Container.Reader.Item("KreditCardJahr").ToString
                                Case "TEMPJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TempJN")) Then EntitieValue.TempJN = CType(Container.Reader.Item("TempJN"), Integer)
                                Case "WEBLOGIN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WEBLogin")) Then EntitieValue.WEBLogin = Container.Reader.Item("WEBLogin").ToString
                                Case "WEBKENNWORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WEBKennwort")) Then EntitieValue.WEBKennwort = Container.Reader.Item("WEBKennwort").ToString
                                Case "ADRESSART"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Adressart")) Then EntitieValue.Adressart = Container.Reader.Item("Adressart").ToString
                                Case "SAMMELRNGTAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SammelRngTage")) Then EntitieValue.SammelRngTage = Container.Reader.Item("SammelRngTage").ToString
                                Case "EOL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EOL")) Then EntitieValue.EOL = CType(Container.Reader.Item("EOL"), Integer)
                                Case "UNTERADRESSGRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UnterAdressgruppe")) Then EntitieValue.UnterAdressgruppe = Container.Reader.Item("UnterAdressgruppe").ToString
                                Case "CHANCE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Chance")) Then EntitieValue.Chance = Container.Reader.Item("Chance").ToString
                                Case "SBJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBJN")) Then EntitieValue.SBJN = CType(Container.Reader.Item("SBJN"), Integer)
                                Case "ZAHLWAHRENUMSATZVVJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlWahrenumsatzVVJ")) Then EntitieValue.ZahlWahrenumsatzVVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVVJ"), Double)
                                Case "ZAHLWAHRENUMSATZVVVJ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlWahrenumsatzVVVJ")) Then EntitieValue.ZahlWahrenumsatzVVVJ = CType(Container.Reader.Item("ZahlWahrenumsatzVVVJ"), Double)
                                Case "LLIEFERBEDINGUNGEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LLieferbedingungen")) Then EntitieValue.LLieferbedingungen = Container.Reader.Item("LLieferbedingungen").ToString
                                Case "LLIEFERART"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LLieferart")) Then EntitieValue.LLieferart = Container.Reader.Item("LLieferart").ToString
                                Case "LZAHLUNGSBEDINGUNGEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LZahlungsbedingungen")) Then EntitieValue.LZahlungsbedingungen = Container.Reader.Item("LZahlungsbedingungen").ToString
                                Case "KUNDENSTATUS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenstatus")) Then EntitieValue.Kundenstatus = Container.Reader.Item("Kundenstatus").ToString
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then EntitieValue.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "KREDITWUERDIGJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KreditwuerdigJN")) Then EntitieValue.KreditwuerdigJN = CType(Container.Reader.Item("KreditwuerdigJN"), Integer)
                                Case "DBLLIEFSKONTOTAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblLiefSkontoTage")) Then EntitieValue.dblLiefSkontoTage = CType(Container.Reader.Item("dblLiefSkontoTage"), Double)
                                Case "DBLLIEFSKONTOPROZENT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblLiefSkontoProzent")) Then EntitieValue.dblLiefSkontoProzent = CType(Container.Reader.Item("dblLiefSkontoProzent"), Double)
                                Case "DBLLIEFNETTOTAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblLiefNettoTage")) Then EntitieValue.dblLiefNettoTage = CType(Container.Reader.Item("dblLiefNettoTage"), Double)
                                Case "DBLLIEFGUMSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblLiefGUmsatz")) Then EntitieValue.dblLiefGUmsatz = CType(Container.Reader.Item("dblLiefGUmsatz"), Double)
                                Case "DBLEKZOLL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblEKZoll")) Then EntitieValue.dblEKZoll = CType(Container.Reader.Item("dblEKZoll"), Double)
                                Case "DBLEKNEBENKOSTEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblEKNebenkosten")) Then EntitieValue.dblEKNebenkosten = CType(Container.Reader.Item("dblEKNebenkosten"), Double)
                                Case "TELEFAXBUCHHALTUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TelefaxBuchhaltung")) Then EntitieValue.TelefaxBuchhaltung = Container.Reader.Item("TelefaxBuchhaltung").ToString
                                Case "SOLL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Soll")) Then EntitieValue.Soll = Container.Reader.Item("Soll").ToString
                                Case "GEPLANTESTEIGERUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GeplanteSteigerung")) Then EntitieValue.GeplanteSteigerung = Container.Reader.Item("GeplanteSteigerung").ToString
                                Case "ISTSOLLPROGNOSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("IstSollPrognose")) Then EntitieValue.IstSollPrognose = Container.Reader.Item("IstSollPrognose").ToString
                                Case "OEFFENTLICH"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Oeffentlich")) Then EntitieValue.Oeffentlich = CType(Container.Reader.Item("Oeffentlich"), Integer)
                                Case "SBASPNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBASPName")) Then EntitieValue.SBASPName = Container.Reader.Item("SBASPName").ToString
                                Case "SBMETHODE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBMethode")) Then EntitieValue.SBMethode = Container.Reader.Item("SBMethode").ToString
                                Case "SBVORLAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBVorlage")) Then EntitieValue.SBVorlage = Container.Reader.Item("SBVorlage").ToString
                                Case "SBASPNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBASPNummer")) Then EntitieValue.SBASPNummer = CType(Container.Reader.Item("SBASPNummer"), Long)
                                Case "SBWNJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBWNJN")) Then EntitieValue.SBWNJN = CType(Container.Reader.Item("SBWNJN"), Integer)
                                Case "NICHTKREDITWÜRDIGJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NichtKreditwürdigJN")) Then EntitieValue.NichtKreditwürdigJN = CType(Container.Reader.Item("NichtKreditwürdigJN"), Integer)
                                Case "SSTUFE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SStufe")) Then EntitieValue.SStufe = CType(Container.Reader.Item("SStufe"), Long)
                                Case "RNGVIAEMAILJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RngViaEmailJN")) Then EntitieValue.RngViaEmailJN = CType(Container.Reader.Item("RngViaEmailJN"), Integer)
                                Case "RNGEMAILADRESSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RngEmailAdresse")) Then EntitieValue.RngEmailAdresse = Container.Reader.Item("RngEmailAdresse").ToString
                                Case "SONSTIGESDATUM01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDatum01")) Then EntitieValue.SonstigesDatum01 = Container.Reader.GetDateTime("SonstigesDatum01")
                                Case "SONSTIGESDATUM02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDatum02")) Then EntitieValue.SonstigesDatum02 = Container.Reader.GetDateTime("SonstigesDatum02")
                                Case "SONSTIGESDATUM03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDatum03")) Then EntitieValue.SonstigesDatum03 = Container.Reader.GetDateTime("SonstigesDatum03")
                                Case "SONSTIGESDATUM04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDatum04")) Then EntitieValue.SonstigesDatum04 = Container.Reader.GetDateTime("SonstigesDatum04")
                                Case "SONSTIGESDATUM05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDatum05")) Then EntitieValue.SonstigesDatum05 = Container.Reader.GetDateTime("SonstigesDatum05")
                                Case "NIEDERLASSUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Niederlassung")) Then EntitieValue.Niederlassung = Container.Reader.Item("Niederlassung").ToString
                                Case "SONSTIGESDBL01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDBL01")) Then EntitieValue.SonstigesDBL01 = CType(Container.Reader.Item("SonstigesDBL01"), Double)
                                Case "SONSTIGESDBL02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDBL02")) Then EntitieValue.SonstigesDBL02 = CType(Container.Reader.Item("SonstigesDBL02"), Double)
                                Case "SONSTIGESDBL03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDBL03")) Then EntitieValue.SonstigesDBL03 = CType(Container.Reader.Item("SonstigesDBL03"), Double)
                                Case "SONSTIGESDBL04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesDBL04")) Then EntitieValue.SonstigesDBL04 = CType(Container.Reader.Item("SonstigesDBL04"), Double)
                                Case "EMISKUNDEJN", "ALTATECKUNDEJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("altatecKundeJN")) Then EntitieValue.altatecKundeJN = CType(Container.Reader.Item("altatecKundeJN"), Integer)
                                Case "EMISKUNDEJNAKTIV", "ALTATECKUNDEJNAKTIV"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("altatecKundeJNaktiv")) Then EntitieValue.altatecKundeJNaktiv = CType(Container.Reader.Item("altatecKundeJNaktiv"), Integer)
                                Case "EMISWEBKUNDEJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("emiswebKundeJN")) Then EntitieValue.emiswebKundeJN = CType(Container.Reader.Item("emiswebKundeJN"), Integer)
                                Case "LIZENZENCRM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenCRM")) Then EntitieValue.LizenzenCRM = CType(Container.Reader.Item("LizenzenCRM"), Long)
                                Case "LIZENZENERP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenERP")) Then EntitieValue.LizenzenERP = CType(Container.Reader.Item("LizenzenERP"), Long)
                                Case "LIZENZENMT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenMT")) Then EntitieValue.LizenzenMT = CType(Container.Reader.Item("LizenzenMT"), Long)
                                Case "LIZENZENWEB"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenWEB")) Then EntitieValue.LizenzenWEB = CType(Container.Reader.Item("LizenzenWEB"), Long)
                                Case "LIZENZENSHOP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenShop")) Then EntitieValue.LizenzenShop = CType(Container.Reader.Item("LizenzenShop"), Long)
                                Case "LIZENZENOULSYNC"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenOulSync")) Then EntitieValue.LizenzenOulSync = CType(Container.Reader.Item("LizenzenOulSync"), Long)
                                Case "LIZENZENZEITERFASSUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzenZeiterfassung")) Then EntitieValue.LizenzenZeiterfassung = CType(Container.Reader.Item("LizenzenZeiterfassung"), Long)
                                Case "WVJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WVJN")) Then EntitieValue.WVJN = CType(Container.Reader.Item("WVJN"), Integer)
                                Case "WVZUSATZJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WVZusatzJN")) Then EntitieValue.WVZusatzJN = CType(Container.Reader.Item("WVZusatzJN"), Integer)
                                Case "WVPREMIUMJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WVPremiumJN")) Then EntitieValue.WVPremiumJN = CType(Container.Reader.Item("WVPremiumJN"), Integer)
                                Case "WVGEKUENDIGTJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WVGekuendigtJN")) Then EntitieValue.WVGekuendigtJN = CType(Container.Reader.Item("WVGekuendigtJN"), Integer)
                                Case "REFERENZJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ReferenzJN")) Then EntitieValue.ReferenzJN = CType(Container.Reader.Item("ReferenzJN"), Integer)
                                Case "VPARTNERJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("VPartnerJN")) Then EntitieValue.VPartnerJN = CType(Container.Reader.Item("VPartnerJN"), Integer)
                                Case "ALTATEC_UPDATEJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("altatec_UpdateJN")) Then EntitieValue.altatec_UpdateJN = CType(Container.Reader.Item("altatec_UpdateJN"), Integer)
                                Case "LIZENZBEM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LizenzBem")) Then EntitieValue.LizenzBem = Container.Reader.Item("LizenzBem").ToString
                                Case "WVZUSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WVZusatz")) Then EntitieValue.WVZusatz = Container.Reader.Item("WVZusatz").ToString
                                Case "HASCHANGED"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("HasChanged")) Then EntitieValue.HasChanged = CType(Container.Reader.Item("HasChanged"), Long)
                                Case "SONSTIGESJN11"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN11")) Then EntitieValue.SonstigesJN11 = CType(Container.Reader.Item("SonstigesJN11"), Integer)
                                Case "DBLMINDESTBESTELLWERT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblMindestBestellWert")) Then EntitieValue.dblMindestBestellWert = CType(Container.Reader.Item("dblMindestBestellWert"), Double)
                                Case "DBLMINDESTVERKAUFSWERT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblMindestverkaufsWert")) Then EntitieValue.dblMindestverkaufsWert = CType(Container.Reader.Item("dblMindestverkaufsWert"), Double)
                                Case "SONSTIGESTEXT11"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText11")) Then EntitieValue.SonstigesText11 = Container.Reader.Item("SonstigesText11").ToString
                                Case "UPSKDNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UPSKdNr")) Then EntitieValue.UPSKdNr = Container.Reader.Item("UPSKdNr").ToString
                                Case "UPSQVNEMAIL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UPSQVNEmail")) Then EntitieValue.UPSQVNEmail = Container.Reader.Item("UPSQVNEmail").ToString
                                Case "LETZTEGN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzteGN")) Then EntitieValue.LetzteGN = Container.Reader.GetDateTime("LetzteGN")
                                Case "SONSTIGESTEXT12"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText12")) Then EntitieValue.SonstigesText12 = Container.Reader.Item("SonstigesText12").ToString

                            End Select
                        Next
                    End If

                    '// Set Database Property
                    EntitieValue.Database = Datenbank

                    '// Add Value To Return Value Collection
                    returnList.Add(EntitieValue)
                Loop
            End If
        End Using

        Return returnList
    End Function

#End Region

End Class
