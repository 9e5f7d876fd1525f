Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports altatec.Datenbank
Imports altatec.Datenbank.Functions

Partial Public Class s_user
    Inherits altatec.MVVM.EntitieBase

    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim record = altatec.Database.MySql.existsRecord("s_user", "Nummer", Nummer, Datenbank)
        Dim sCommand = String.Empty
        Dim esc As Func(Of String, String) = Function(s) MySqlHelper.EscapeString(If(s, String.Empty))

        If record = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("s_user")
            End If


            sCommand = "INSERT INTO s_user(" _
                                & "Nummer" _
                                & ", Username" _
                                & ", Titel" _
                                & ", Passwort" _
                                & ", StandardSprache" _
                                & ", HomePfad" _
                                & ", Telefon" _
                                & ", Telefax" _
                                & ", Mobil" _
                                & ", UserEMail" _
                                & ", Admin" _
                                & ", Aussendienst" _
                                & ", Durchwahl" _
                                & ", Serienbrief" _
                                & ", LoeschenMoeglich" _
                                & ", DemoUser" _
                                & ", AdressenEditieren" _
                                & ", GespraechsnotizenEditieren" _
                                & ", P_Strasse" _
                                & ", P_Land" _
                                & ", P_PLZ" _
                                & ", P_Ort" _
                                & ", P_Bemerkung" _
                                & ", P_Telefon" _
                                & ", P_Telefax" _
                                & ", P_EMail" _
                                & ", P_Internet" _
                                & ", P_Mobil" _
                                & ", Bild" _
                                & ", PAdresse" _
                                & ", Geburtstag" _
                                & ", AuftragEditJN" _
                                & ", AuftragViewJN" _
                                & ", PinBoard" _
                                & ", IPAdresse" _
                                & ", PortNummer" _
                                & ", GebText" _
                                & ", Farbe" _
                                & ", UrlaubAdmin" _
                                & ", Recht1" _
                                & ", Recht2" _
                                & ", Recht3" _
                                & ", Recht4" _
                                & ", Recht5" _
                                & ", Recht6" _
                                & ", Recht7" _
                                & ", Recht8" _
                                & ", Recht9" _
                                & ", Recht10" _
                                & ", Recht11" _
                                & ", Recht12" _
                                & ", Recht13" _
                                & ", Recht14" _
                                & ", Recht15" _
                                & ", Recht16" _
                                & ", Recht17" _
                                & ", Recht18" _
                                & ", Recht19" _
                                & ", Recht20" _
                                & ", Recht21" _
                                & ", Recht22" _
                                & ", Recht23" _
                                & ", Recht24" _
                                & ", Recht25" _
                                & ", Recht26" _
                                & ", Recht27" _
                                & ", Recht28" _
                                & ", Recht29" _
                                & ", Recht30" _
                                & ", SicherheitsStufe" _
                                & ", Unterschrift" _
                                & ", BarCode" _
                                & ", BarCode2" _
                                & ", MandantArtikel" _
                                & ", Zeichen" _
                                & ", SSicherheitsstufe" _
                                & ", SMSAntwort" _
                                & ", IPAdressen" _
                                & ", PinboardSecJN" _
                                & ", PinboardSecPWD" _
                                & ", Anrede" _
                                & ", WG01" _
                                & ", WG02" _
                                & ", WG03" _
                                & ", WG04" _
                                & ", WG05" _
                                & ", WG06" _
                                & ", WG07" _
                                & ", WG08" _
                                & ", WG09" _
                                & ", WG10" _
                                & ", WG11" _
                                & ", WG12" _
                                & ", WG13" _
                                & ", WG14" _
                                & ", WG15" _
                                & ", WG16" _
                                & ", WG17" _
                                & ", WG18" _
                                & ", WG19" _
                                & ", WG20" _
                                & ", EmailAdr1" _
                                & ", EmailAdr2" _
                                & ", EmailAdr3" _
                                & ", EmailAdr4" _
                                & ", EmailAdr5" _
                                & ", FB1" _
                                & ", FB2" _
                                & ", Strasse" _
                                & ", Land" _
                                & ", PLZ" _
                                & ", Ort" _
                                & ", Sort" _
                                & ", HTMLEmailText" _
                                & ", POP3Server" _
                                & ", POP3MailFrom" _
                                & ", POP3Username" _
                                & ", POP3UsernameAntwort" _
                                & ", POP3Password" _
                                & ", Abteilung" _
                                & ", SMSUsername" _
                                & ", SMSKennwort" _
                                & ", ControlingWV" _
                                & ", ControlingGN" _
                                & ", ControlingBB" _
                                & ", ControlingKorr" _
                                & ", ControlingTelAn" _
                                & ", ControlingTelAb" _
                                & ", ControlingAuftrag" _
                                & ", ControlingAngebot" _
                                & ", ControlingBestell" _
                                & ", ControlingJN" _
                                & ", ControlingAuftragNetto" _
                                & ", ControlingAuftragMarge" _
                                & ", ControlingAngebotNetto" _
                                & ", ControlingAngebotMarge" _
                                & ", ControlingAngebotWertung" _
                                & ", Stundensatz" _
                                & ", GehaltArt" _
                                & ", Bank" _
                                & ", KontoInhaber" _
                                & ", BLZ" _
                                & ", Kontonummer" _
                                & ", Sozialversicherungsnummer" _
                                & ", Notfall" _
                                & ", GesunheitlicheVermerke" _
                                & ", Ausbildung" _
                                & ", Eintrittdatum" _
                                & ", Austrittdatum" _
                                & ", Austrittsgrund" _
                                & ", TaeglicheArbeitszeit" _
                                & ", WoechentlicheArbeitszeit" _
                                & ", Resturlaub" _
                                & ", Urlaub" _
                                & ", Urlaubgenommen" _
                                & ", Staatsangehoerigkeit" _
                                & ", Foto" _
                                & ", UnterschriftEnglisch" _
                                & ", BeanspruchterUrlaub" _
                                & ", ResturlaubVJ" _
                                & ", UrlaubProJahr" _
                                & ", EPOP3Server" _
                                & ", EPOP3Username" _
                                & ", EPOP3Password" _
                                & ", ALTATECMailJN" _
                                & ", dFeld1" _
                                & ", dFeld2" _
                                & ", dFeld3" _
                                & ", dFeld4" _
                                & ", dFeld5" _
                                & ", dFeld6" _
                                & ", dFeld7" _
                                & ", dFeld8" _
                                & ", Recht31" _
                                & ", Recht32" _
                                & ", Recht33" _
                                & ", Recht34" _
                                & ", Recht35" _
                                & ", Recht36" _
                                & ", Recht37" _
                                & ", Recht38" _
                                & ", Recht39" _
                                & ", Recht40" _
                                & ", NurVtrAdressenJN" _
                                & ", NurVtrAuftragJN" _
                                & ", LoeschenMoeglichASP" _
                                & ", LoeschenMoeglichAdr" _
                                & ", ArtikelstammReadOnly" _
                                & ", NurVtrAngebotJN" _
                                & ", UrlaubsAnsprEintrJahr" _
                                & ", UrlaubsAnsprAustrJahr" _
                                & ", UrlaubsAnsprEinstieg" _
                                & ", UrlaubsAnsprEinstiegJahr" _
                                & ", AnwenderInaktiv" _
                                & ", Provision" _
                                & ", ProvisionZ" _
                                & ", KreditwJN" _
                                & ", ASPBildJN" _
                                & ", ArtNoAendernJN" _
                                & ", NewsJN" _
                                & ", VerkaufmitarbeiterJN" _
                                & ", CrystalExportJN" _
                                & ", ZVJN" _
                                & ", MaxWVProTag" _
                                & ", ArbeitstagMontag" _
                                & ", ArbeitszeitMontag" _
                                & ", ArbeitstagDienstag" _
                                & ", ArbeitszeitDienstag" _
                                & ", ArbeitstagMittwoch" _
                                & ", ArbeitszeitMittwoch" _
                                & ", ArbeitstagDonnerstag" _
                                & ", ArbeitszeitDonnerstag" _
                                & ", ArbeitstagFreitag" _
                                & ", ArbeitszeitFreitag" _
                                & ", ArbeitstagSamstag" _
                                & ", ArbeitszeitSamstag" _
                                & ", ArbeitstagSonntag" _
                                & ", ArbeitszeitSonntag" _
                                & ", UnentgeldlicheUeberstunden" _
                                & ", Ubertragsstunden" _
                                & ", MontagVon" _
                                & ", MontagBis" _
                                & ", DienstagVon" _
                                & ", DienstagBis" _
                                & ", MittwochVon" _
                                & ", MittwochBis" _
                                & ", DonnerstagVon" _
                                & ", DonnerstagBis" _
                                & ", FreitagVon" _
                                & ", FreitagBis" _
                                & ", SamstagVon" _
                                & ", SamstagBis" _
                                & ", SonntagVon" _
                                & ", SonntagBis" _
                                & ", PauseMontag" _
                                & ", PauseDienstag" _
                                & ", PauseMittwoch" _
                                & ", PauseDonnerstag" _
                                & ", PauseFreitag" _
                                & ", PauseSamstag" _
                                & ", PauseSonntag" _
                                & ", Recht41" _
                                & ", DienstortPrivatJN" _
                                & ", AussendienstJN" _
                                & ", Soll" _
                                & ", KernzeitIgnorierenJN" _
                                & ", Hash" _
                                & ") VALUES (" _
                                & Me.Nummer _
                                & ", '" & esc(Me.Username) _
                                & "', '" & esc(Me.Titel) _
                                & "', '" & esc(Me.Passwort) _
                                & "', '" & esc(Me.StandardSprache) _
                                & "', '" & esc(Me.HomePfad) _
                                & "', '" & esc(Me.Telefon) _
                                & "', '" & esc(Me.Telefax) _
                                & "', '" & esc(Me.Mobil) _
                                & "', '" & esc(Me.UserEMail) _
                                & "', " & Me.Admin _
                                & ", " & Me.Aussendienst _
                                & ", '" & esc(Me.Durchwahl) _
                                & "', " & Me.Serienbrief _
                                & ", " & Me.LoeschenMoeglich _
                                & ", " & Me.DemoUser _
                                & ", " & Me.AdressenEditieren _
                                & ", " & Me.GespraechsnotizenEditieren _
                                & ", '" & esc(Me.P_Strasse) _
                                & "', '" & esc(Me.P_Land) _
                                & "', '" & esc(Me.P_PLZ) _
                                & "', '" & esc(Me.P_Ort) _
                                & "', '" & esc(Me.P_Bemerkung) _
                                & "', '" & esc(Me.P_Telefon) _
                                & "', '" & esc(Me.P_Telefax) _
                                & "', '" & esc(Me.P_EMail) _
                                & "', '" & esc(Me.P_Internet) _
                                & "', '" & esc(Me.P_Mobil) _
                                & "', '" & esc(Me.Bild) _
                                & "', " & Me.PAdresse _
                                & ", '" & SqlDatum(Me.Geburtstag) _
                                & "', " & Me.AuftragEditJN _
                                & ", " & Me.AuftragViewJN _
                                & ", '" & esc(Me.PinBoard) _
                                & "', '" & esc(Me.IPAdresse) _
                                & "', '" & esc(Me.PortNummer) _
                                & "', '" & esc(Me.GebText) _
                                & "', '" & esc(Me.Farbe) _
                                & "', " & Me.UrlaubAdmin _
                                & ", " & Me.Recht1 _
                                & ", " & Me.Recht2 _
                                & ", " & Me.Recht3 _
                                & ", " & Me.Recht4 _
                                & ", " & Me.Recht5 _
                                & ", " & Me.Recht6 _
                                & ", " & Me.Recht7 _
                                & ", " & Me.Recht8 _
                                & ", " & Me.Recht9 _
                                & ", " & Me.Recht10 _
                                & ", " & Me.Recht11 _
                                & ", " & Me.Recht12 _
                                & ", " & Me.Recht13 _
                                & ", " & Me.Recht14 _
                                & ", " & Me.Recht15 _
                                & ", " & Me.Recht16 _
                                & ", " & Me.Recht17 _
                                & ", " & Me.Recht18 _
                                & ", " & Me.Recht19 _
                                & ", " & Me.Recht20 _
                                & ", " & Me.Recht21 _
                                & ", " & Me.Recht22 _
                                & ", " & Me.Recht23 _
                                & ", " & Me.Recht24 _
                                & ", " & Me.Recht25 _
                                & ", " & Me.Recht26 _
                                & ", " & Me.Recht27 _
                                & ", " & Me.Recht28 _
                                & ", " & Me.Recht29 _
                                & ", " & Me.Recht30 _
                                & ", " & Me.SicherheitsStufe _
                                & ", '" & esc(Me.Unterschrift) _
                                & "', '" & esc(Me.BarCode) _
                                & "', '" & esc(Me.BarCode2) _
                                & "', '" & esc(Me.MandantArtikel) _
                                & "', '" & esc(Me.Zeichen) _
                                & "', '" & esc(Me.SSicherheitsstufe) _
                                & "', '" & esc(Me.SMSAntwort) _
                                & "', '" & esc(Me.IPAdressen) _
                                & "', '" & esc(Me.PinboardSecJN) _
                                & "', '" & esc(Me.PinboardSecPWD) _
                                & "', '" & esc(Me.Anrede) _
                                & "', " & SqlZahl(Me.WG01) _
                                & ", " & SqlZahl(Me.WG02) _
                                & ", " & SqlZahl(Me.WG03) _
                                & ", " & SqlZahl(Me.WG04) _
                                & ", " & SqlZahl(Me.WG05) _
                                & ", " & SqlZahl(Me.WG06) _
                                & ", " & SqlZahl(Me.WG07) _
                                & ", " & SqlZahl(Me.WG08) _
                                & ", " & SqlZahl(Me.WG09) _
                                & ", " & SqlZahl(Me.WG10) _
                                & ", " & SqlZahl(Me.WG11) _
                                & ", " & SqlZahl(Me.WG12) _
                                & ", " & SqlZahl(Me.WG13) _
                                & ", " & SqlZahl(Me.WG14) _
                                & ", " & SqlZahl(Me.WG15) _
                                & ", " & SqlZahl(Me.WG16) _
                                & ", " & SqlZahl(Me.WG17) _
                                & ", " & SqlZahl(Me.WG18) _
                                & ", " & SqlZahl(Me.WG19) _
                                & ", " & SqlZahl(Me.WG20) _
                                & ", '" & esc(Me.EmailAdr1) _
                                & "', '" & esc(Me.EmailAdr2) _
                                & "', '" & esc(Me.EmailAdr3) _
                                & "', '" & esc(Me.EmailAdr4) _
                                & "', '" & esc(Me.EmailAdr5) _
                                & "', '" & esc(Me.FB1) _
                                & "', '" & esc(Me.FB2) _
                                & "', '" & esc(Me.Strasse) _
                                & "', '" & esc(Me.Land) _
                                & "', '" & esc(Me.PLZ) _
                                & "', '" & esc(Me.Ort) _
                                & "', " & Me.Sort _
                                & ", '" & esc(Me.HTMLEmailText) _
                                & "', '" & esc(Me.POP3Server) _
                                & "', '" & esc(Me.POP3MailFrom) _
                                & "', '" & esc(Me.POP3Username) _
                                & "', '" & esc(Me.POP3UsernameAntwort) _
                                & "', '" & esc(Me.POP3Password) _
                                & "', '" & esc(Me.Abteilung) _
                                & "', '" & esc(Me.SMSUsername) _
                                & "', '" & esc(Me.SMSKennwort) _
                                & "', " & Me.ControlingWV _
                                & ", " & Me.ControlingGN _
                                & ", " & Me.ControlingBB _
                                & ", " & Me.ControlingKorr _
                                & ", " & Me.ControlingTelAn _
                                & ", " & Me.ControlingTelAb _
                                & ", " & Me.ControlingAuftrag _
                                & ", " & Me.ControlingAngebot _
                                & ", " & Me.ControlingBestell _
                                & ", " & Me.ControlingJN _
                                & ", " & SqlZahl(Me.ControlingAuftragNetto) _
                                & ", " & SqlZahl(Me.ControlingAuftragMarge) _
                                & ", " & SqlZahl(Me.ControlingAngebotNetto) _
                                & ", " & SqlZahl(Me.ControlingAngebotMarge) _
                                & ", " & SqlZahl(Me.ControlingAngebotWertung) _
                                & ", '" & esc(Me.Stundensatz) _
                                & "', '" & esc(Me.GehaltArt) _
                                & "', '" & esc(Me.Bank) _
                                & "', '" & esc(Me.KontoInhaber) _
                                & "', '" & esc(Me.BLZ) _
                                & "', '" & esc(Me.Kontonummer) _
                                & "', '" & esc(Me.Sozialversicherungsnummer) _
                                & "', '" & esc(Me.Notfall) _
                                & "', '" & esc(Me.GesunheitlicheVermerke) _
                                & "', '" & esc(Me.Ausbildung) _
                                & "', '" & esc(Me.Eintrittdatum) _
                                & "', '" & esc(Me.Austrittdatum) _
                                & "', '" & esc(Me.Austrittsgrund) _
                                & "', '" & esc(Me.TaeglicheArbeitszeit) _
                                & "', '" & esc(Me.WoechentlicheArbeitszeit) _
                                & "', '" & esc(Me.Resturlaub) _
                                & "', '" & esc(Me.Urlaub) _
                                & "', '" & esc(Me.Urlaubgenommen) _
                                & "', '" & esc(Me.Staatsangehoerigkeit) _
                                & "', '" & esc(Me.Foto) _
                                & "', '" & esc(Me.UnterschriftEnglisch) _
                                & "', '" & esc(Me.BeanspruchterUrlaub) _
                                & "', '" & esc(Me.ResturlaubVJ) _
                                & "', '" & esc(Me.UrlaubProJahr) _
                                & "', '" & esc(Me.EPOP3Server) _
                                & "', '" & esc(Me.EPOP3Username) _
                                & "', '" & esc(Me.EPOP3Password) _
                                & "', " & Me.ALTATECMailJN _
                                & ", " & SqlZahl(Me.dFeld1) _
                                & ", " & SqlZahl(Me.dFeld2) _
                                & ", " & SqlZahl(Me.dFeld3) _
                                & ", " & SqlZahl(Me.dFeld4) _
                                & ", " & SqlZahl(Me.dFeld5) _
                                & ", " & SqlZahl(Me.dFeld6) _
                                & ", " & SqlZahl(Me.dFeld7) _
                                & ", " & SqlZahl(Me.dFeld8) _
                                & ", " & Me.Recht31 _
                                & ", " & Me.Recht32 _
                                & ", " & Me.Recht33 _
                                & ", " & Me.Recht34 _
                                & ", " & Me.Recht35 _
                                & ", " & Me.Recht36 _
                                & ", " & Me.Recht37 _
                                & ", " & Me.Recht38 _
                                & ", " & Me.Recht39 _
                                & ", " & Me.Recht40 _
                                & ", " & Me.NurVtrAdressenJN _
                                & ", " & Me.NurVtrAuftragJN _
                                & ", " & Me.LoeschenMoeglichASP _
                                & ", " & Me.LoeschenMoeglichAdr _
                                & ", " & Me.ArtikelstammReadOnly _
                                & ", " & Me.NurVtrAngebotJN _
                                & ", '" & esc(Me.UrlaubsAnsprEintrJahr) _
                                & "', '" & esc(Me.UrlaubsAnsprAustrJahr) _
                                & "', '" & esc(Me.UrlaubsAnsprEinstieg) _
                                & "', '" & esc(Me.UrlaubsAnsprEinstiegJahr) _
                                & "', " & Me.AnwenderInaktiv _
                                & ", " & SqlZahl(Me.Provision) _
                                & ", '" & esc(Me.ProvisionZ) _
                                & "', " & Me.KreditwJN _
                                & ", " & Me.ASPBildJN _
                                & ", " & Me.ArtNoAendernJN _
                                & ", " & Me.NewsJN _
                                & ", " & Me.VerkaufmitarbeiterJN _
                                & ", " & Me.CrystalExportJN _
                                & ", " & Me.ZVJN _
                                & ", '" & esc(Me.MaxWVProTag) _
                                & "', " & Me.ArbeitstagMontag _
                                & ", " & SqlZahl(Me.ArbeitszeitMontag) _
                                & ", " & Me.ArbeitstagDienstag _
                                & ", " & SqlZahl(Me.ArbeitszeitDienstag) _
                                & ", " & Me.ArbeitstagMittwoch _
                                & ", " & SqlZahl(Me.ArbeitszeitMittwoch) _
                                & ", " & Me.ArbeitstagDonnerstag _
                                & ", " & SqlZahl(Me.ArbeitszeitDonnerstag) _
                                & ", " & Me.ArbeitstagFreitag _
                                & ", " & SqlZahl(Me.ArbeitszeitFreitag) _
                                & ", " & Me.ArbeitstagSamstag _
                                & ", " & SqlZahl(Me.ArbeitszeitSamstag) _
                                & ", " & Me.ArbeitstagSonntag _
                                & ", " & SqlZahl(Me.ArbeitszeitSonntag) _
                                & ", " & SqlZahl(Me.UnentgeldlicheUeberstunden) _
                                & ", " & SqlZahl(Me.Ubertragsstunden) _
                                & ", '" & esc(Me.MontagVon) _
                                & "', '" & esc(Me.MontagBis) _
                                & "', '" & esc(Me.DienstagVon) _
                                & "', '" & esc(Me.DienstagBis) _
                                & "', '" & esc(Me.MittwochVon) _
                                & "', '" & esc(Me.MittwochBis) _
                                & "', '" & esc(Me.DonnerstagVon) _
                                & "', '" & esc(Me.DonnerstagBis) _
                                & "', '" & esc(Me.FreitagVon) _
                                & "', '" & esc(Me.FreitagBis) _
                                & "', '" & esc(Me.SamstagVon) _
                                & "', '" & esc(Me.SamstagBis) _
                                & "', '" & esc(Me.SonntagVon) _
                                & "', '" & esc(Me.SonntagBis) _
                                & "', " & SqlZahl(Me.PauseMontag) _
                                & ", " & SqlZahl(Me.PauseDienstag) _
                                & ", " & SqlZahl(Me.PauseMittwoch) _
                                & ", " & SqlZahl(Me.PauseDonnerstag) _
                                & ", " & SqlZahl(Me.PauseFreitag) _
                                & ", " & SqlZahl(Me.PauseSamstag) _
                                & ", " & SqlZahl(Me.PauseSonntag) _
                                & ", " & Me.Recht41 _
                                & ", " & Me.DienstortPrivatJN _
                                & ", " & Me.AussendienstJN _
                                & ", " & SqlZahl(Me.Soll) _
                                & ", " & Me.KernzeitIgnorierenJN _
                                & ", '" & esc(Me.Hash) & "');"

        Else


            sCommand = "UPDATE s_user SET Nummer = " & Me.Nummer _
                                & ", Username = '" & esc(Me.Username) _
                                & "', Titel = '" & esc(Me.Titel) _
                                & "', Passwort = '" & esc(Me.Passwort) _
                                & "', StandardSprache = '" & esc(Me.StandardSprache) _
                                & "', HomePfad = '" & esc(Me.HomePfad) _
                                & "', Telefon = '" & esc(Me.Telefon) _
                                & "', Telefax = '" & esc(Me.Telefax) _
                                & "', Mobil = '" & esc(Me.Mobil) _
                                & "', UserEMail = '" & esc(Me.UserEMail) _
                                & "', Admin = " & Me.Admin _
                                & ", Aussendienst = " & Me.Aussendienst _
                                & ", Durchwahl = '" & esc(Me.Durchwahl) _
                                & "', Serienbrief = " & Me.Serienbrief _
                                & ", LoeschenMoeglich = " & Me.LoeschenMoeglich _
                                & ", DemoUser = " & Me.DemoUser _
                                & ", AdressenEditieren = " & Me.AdressenEditieren _
                                & ", GespraechsnotizenEditieren = " & Me.GespraechsnotizenEditieren _
                                & ", P_Strasse = '" & esc(Me.P_Strasse) _
                                & "', P_Land = '" & esc(Me.P_Land) _
                                & "', P_PLZ = '" & esc(Me.P_PLZ) _
                                & "', P_Ort = '" & esc(Me.P_Ort) _
                                & "', P_Bemerkung = '" & esc(Me.P_Bemerkung) _
                                & "', P_Telefon = '" & esc(Me.P_Telefon) _
                                & "', P_Telefax = '" & esc(Me.P_Telefax) _
                                & "', P_EMail = '" & esc(Me.P_EMail) _
                                & "', P_Internet = '" & esc(Me.P_Internet) _
                                & "', P_Mobil = '" & esc(Me.P_Mobil) _
                                & "', Bild = '" & esc(Me.Bild) _
                                & "', PAdresse = " & Me.PAdresse _
                                & ", Geburtstag = '" & SqlDatum(Me.Geburtstag) _
                                & "', AuftragEditJN = " & Me.AuftragEditJN _
                                & ", AuftragViewJN = " & Me.AuftragViewJN _
                                & ", PinBoard = '" & esc(Me.PinBoard) _
                                & "', IPAdresse = '" & esc(Me.IPAdresse) _
                                & "', PortNummer = '" & esc(Me.PortNummer) _
                                & "', GebText = '" & esc(Me.GebText) _
                                & "', Farbe = '" & esc(Me.Farbe) _
                                & "', UrlaubAdmin = " & Me.UrlaubAdmin _
                                & ", Recht1 = " & Me.Recht1 _
                                & ", Recht2 = " & Me.Recht2 _
                                & ", Recht3 = " & Me.Recht3 _
                                & ", Recht4 = " & Me.Recht4 _
                                & ", Recht5 = " & Me.Recht5 _
                                & ", Recht6 = " & Me.Recht6 _
                                & ", Recht7 = " & Me.Recht7 _
                                & ", Recht8 = " & Me.Recht8 _
                                & ", Recht9 = " & Me.Recht9 _
                                & ", Recht10 = " & Me.Recht10 _
                                & ", Recht11 = " & Me.Recht11 _
                                & ", Recht12 = " & Me.Recht12 _
                                & ", Recht13 = " & Me.Recht13 _
                                & ", Recht14 = " & Me.Recht14 _
                                & ", Recht15 = " & Me.Recht15 _
                                & ", Recht16 = " & Me.Recht16 _
                                & ", Recht17 = " & Me.Recht17 _
                                & ", Recht18 = " & Me.Recht18 _
                                & ", Recht19 = " & Me.Recht19 _
                                & ", Recht20 = " & Me.Recht20 _
                                & ", Recht21 = " & Me.Recht21 _
                                & ", Recht22 = " & Me.Recht22 _
                                & ", Recht23 = " & Me.Recht23 _
                                & ", Recht24 = " & Me.Recht24 _
                                & ", Recht25 = " & Me.Recht25 _
                                & ", Recht26 = " & Me.Recht26 _
                                & ", Recht27 = " & Me.Recht27 _
                                & ", Recht28 = " & Me.Recht28 _
                                & ", Recht29 = " & Me.Recht29 _
                                & ", Recht30 = " & Me.Recht30 _
                                & ", SicherheitsStufe = " & Me.SicherheitsStufe _
                                & ", Unterschrift = '" & esc(Me.Unterschrift) _
                                & "', BarCode = '" & esc(Me.BarCode) _
                                & "', BarCode2 = '" & esc(Me.BarCode2) _
                                & "', MandantArtikel = '" & esc(Me.MandantArtikel) _
                                & "', Zeichen = '" & esc(Me.Zeichen) _
                                & "', SSicherheitsstufe = '" & esc(Me.SSicherheitsstufe) _
                                & "', SMSAntwort = '" & esc(Me.SMSAntwort) _
                                & "', IPAdressen = '" & esc(Me.IPAdressen) _
                                & "', PinboardSecJN = '" & esc(Me.PinboardSecJN) _
                                & "', PinboardSecPWD = '" & esc(Me.PinboardSecPWD) _
                                & "', Anrede = '" & esc(Me.Anrede) _
                                & "', WG01 = " & SqlZahl(Me.WG01) _
                                & ", WG02 = " & SqlZahl(Me.WG02) _
                                & ", WG03 = " & SqlZahl(Me.WG03) _
                                & ", WG04 = " & SqlZahl(Me.WG04) _
                                & ", WG05 = " & SqlZahl(Me.WG05) _
                                & ", WG06 = " & SqlZahl(Me.WG06) _
                                & ", WG07 = " & SqlZahl(Me.WG07) _
                                & ", WG08 = " & SqlZahl(Me.WG08) _
                                & ", WG09 = " & SqlZahl(Me.WG09) _
                                & ", WG10 = " & SqlZahl(Me.WG10) _
                                & ", WG11 = " & SqlZahl(Me.WG11) _
                                & ", WG12 = " & SqlZahl(Me.WG12) _
                                & ", WG13 = " & SqlZahl(Me.WG13) _
                                & ", WG14 = " & SqlZahl(Me.WG14) _
                                & ", WG15 = " & SqlZahl(Me.WG15) _
                                & ", WG16 = " & SqlZahl(Me.WG16) _
                                & ", WG17 = " & SqlZahl(Me.WG17) _
                                & ", WG18 = " & SqlZahl(Me.WG18) _
                                & ", WG19 = " & SqlZahl(Me.WG19) _
                                & ", WG20 = " & SqlZahl(Me.WG20) _
                                & ", EmailAdr1 = '" & esc(Me.EmailAdr1) _
                                & "', EmailAdr2 = '" & esc(Me.EmailAdr2) _
                                & "', EmailAdr3 = '" & esc(Me.EmailAdr3) _
                                & "', EmailAdr4 = '" & esc(Me.EmailAdr4) _
                                & "', EmailAdr5 = '" & esc(Me.EmailAdr5) _
                                & "', FB1 = '" & esc(Me.FB1) _
                                & "', FB2 = '" & esc(Me.FB2) _
                                & "', Strasse = '" & esc(Me.Strasse) _
                                & "', Land = '" & esc(Me.Land) _
                                & "', PLZ = '" & esc(Me.PLZ) _
                                & "', Ort = '" & esc(Me.Ort) _
                                & "', Sort = " & Me.Sort _
                                & ", HTMLEmailText = '" & esc(Me.HTMLEmailText) _
                                & "', POP3Server = '" & esc(Me.POP3Server) _
                                & "', POP3MailFrom = '" & esc(Me.POP3MailFrom) _
                                & "', POP3Username = '" & esc(Me.POP3Username) _
                                & "', POP3UsernameAntwort = '" & esc(Me.POP3UsernameAntwort) _
                                & "', POP3Password = '" & esc(Me.POP3Password) _
                                & "', Abteilung = '" & esc(Me.Abteilung) _
                                & "', SMSUsername = '" & esc(Me.SMSUsername) _
                                & "', SMSKennwort = '" & esc(Me.SMSKennwort) _
                                & "', ControlingWV = " & Me.ControlingWV _
                                & ", ControlingGN = " & Me.ControlingGN _
                                & ", ControlingBB = " & Me.ControlingBB _
                                & ", ControlingKorr = " & Me.ControlingKorr _
                                & ", ControlingTelAn = " & Me.ControlingTelAn _
                                & ", ControlingTelAb = " & Me.ControlingTelAb _
                                & ", ControlingAuftrag = " & Me.ControlingAuftrag _
                                & ", ControlingAngebot = " & Me.ControlingAngebot _
                                & ", ControlingBestell = " & Me.ControlingBestell _
                                & ", ControlingJN = " & Me.ControlingJN _
                                & ", ControlingAuftragNetto = " & SqlZahl(Me.ControlingAuftragNetto) _
                                & ", ControlingAuftragMarge = " & SqlZahl(Me.ControlingAuftragMarge) _
                                & ", ControlingAngebotNetto = " & SqlZahl(Me.ControlingAngebotNetto) _
                                & ", ControlingAngebotMarge = " & SqlZahl(Me.ControlingAngebotMarge) _
                                & ", ControlingAngebotWertung = " & SqlZahl(Me.ControlingAngebotWertung) _
                                & ", Stundensatz = '" & esc(Me.Stundensatz) _
                                & "', GehaltArt = '" & esc(Me.GehaltArt) _
                                & "', Bank = '" & esc(Me.Bank) _
                                & "', KontoInhaber = '" & esc(Me.KontoInhaber) _
                                & "', BLZ = '" & esc(Me.BLZ) _
                                & "', Kontonummer = '" & esc(Me.Kontonummer) _
                                & "', Sozialversicherungsnummer = '" & esc(Me.Sozialversicherungsnummer) _
                                & "', Notfall = '" & esc(Me.Notfall) _
                                & "', GesunheitlicheVermerke = '" & esc(Me.GesunheitlicheVermerke) _
                                & "', Ausbildung = '" & esc(Me.Ausbildung) _
                                & "', Eintrittdatum = '" & esc(Me.Eintrittdatum) _
                                & "', Austrittdatum = '" & esc(Me.Austrittdatum) _
                                & "', Austrittsgrund = '" & esc(Me.Austrittsgrund) _
                                & "', TaeglicheArbeitszeit = '" & esc(Me.TaeglicheArbeitszeit) _
                                & "', WoechentlicheArbeitszeit = '" & esc(Me.WoechentlicheArbeitszeit) _
                                & "', Resturlaub = '" & esc(Me.Resturlaub) _
                                & "', Urlaub = '" & esc(Me.Urlaub) _
                                & "', Urlaubgenommen = '" & esc(Me.Urlaubgenommen) _
                                & "', Staatsangehoerigkeit = '" & esc(Me.Staatsangehoerigkeit) _
                                & "', Foto = '" & esc(Me.Foto) _
                                & "', UnterschriftEnglisch = '" & esc(Me.UnterschriftEnglisch) _
                                & "', BeanspruchterUrlaub = '" & esc(Me.BeanspruchterUrlaub) _
                                & "', ResturlaubVJ = '" & esc(Me.ResturlaubVJ) _
                                & "', UrlaubProJahr = '" & esc(Me.UrlaubProJahr) _
                                & "', EPOP3Server = '" & esc(Me.EPOP3Server) _
                                & "', EPOP3Username = '" & esc(Me.EPOP3Username) _
                                & "', EPOP3Password = '" & esc(Me.EPOP3Password) _
                                & "', ALTATECMailJN = " & Me.ALTATECMailJN _
                                & ", dFeld1 = " & SqlZahl(Me.dFeld1) _
                                & ", dFeld2 = " & SqlZahl(Me.dFeld2) _
                                & ", dFeld3 = " & SqlZahl(Me.dFeld3) _
                                & ", dFeld4 = " & SqlZahl(Me.dFeld4) _
                                & ", dFeld5 = " & SqlZahl(Me.dFeld5) _
                                & ", dFeld6 = " & SqlZahl(Me.dFeld6) _
                                & ", dFeld7 = " & SqlZahl(Me.dFeld7) _
                                & ", dFeld8 = " & SqlZahl(Me.dFeld8) _
                                & ", Recht31 = " & Me.Recht31 _
                                & ", Recht32 = " & Me.Recht32 _
                                & ", Recht33 = " & Me.Recht33 _
                                & ", Recht34 = " & Me.Recht34 _
                                & ", Recht35 = " & Me.Recht35 _
                                & ", Recht36 = " & Me.Recht36 _
                                & ", Recht37 = " & Me.Recht37 _
                                & ", Recht38 = " & Me.Recht38 _
                                & ", Recht39 = " & Me.Recht39 _
                                & ", Recht40 = " & Me.Recht40 _
                                & ", NurVtrAdressenJN = " & Me.NurVtrAdressenJN _
                                & ", NurVtrAuftragJN = " & Me.NurVtrAuftragJN _
                                & ", LoeschenMoeglichASP = " & Me.LoeschenMoeglichASP _
                                & ", LoeschenMoeglichAdr = " & Me.LoeschenMoeglichAdr _
                                & ", ArtikelstammReadOnly = " & Me.ArtikelstammReadOnly _
                                & ", NurVtrAngebotJN = " & Me.NurVtrAngebotJN _
                                & ", UrlaubsAnsprEintrJahr = '" & esc(Me.UrlaubsAnsprEintrJahr) _
                                & "', UrlaubsAnsprAustrJahr = '" & esc(Me.UrlaubsAnsprAustrJahr) _
                                & "', UrlaubsAnsprEinstieg = '" & esc(Me.UrlaubsAnsprEinstieg) _
                                & "', UrlaubsAnsprEinstiegJahr = '" & esc(Me.UrlaubsAnsprEinstiegJahr) _
                                & "', AnwenderInaktiv = " & Me.AnwenderInaktiv _
                                & ", Provision = " & SqlZahl(Me.Provision) _
                                & ", ProvisionZ = '" & esc(Me.ProvisionZ) _
                                & "', KreditwJN = " & Me.KreditwJN _
                                & ", ASPBildJN = " & Me.ASPBildJN _
                                & ", ArtNoAendernJN = " & Me.ArtNoAendernJN _
                                & ", NewsJN = " & Me.NewsJN _
                                & ", VerkaufmitarbeiterJN = " & Me.VerkaufmitarbeiterJN _
                                & ", CrystalExportJN = " & Me.CrystalExportJN _
                                & ", ZVJN = " & Me.ZVJN _
                                & ", MaxWVProTag = '" & esc(Me.MaxWVProTag) _
                                & "', ArbeitstagMontag = " & Me.ArbeitstagMontag _
                                & ", ArbeitszeitMontag = " & SqlZahl(Me.ArbeitszeitMontag) _
                                & ", ArbeitstagDienstag = " & Me.ArbeitstagDienstag _
                                & ", ArbeitszeitDienstag = " & SqlZahl(Me.ArbeitszeitDienstag) _
                                & ", ArbeitstagMittwoch = " & Me.ArbeitstagMittwoch _
                                & ", ArbeitszeitMittwoch = " & SqlZahl(Me.ArbeitszeitMittwoch) _
                                & ", ArbeitstagDonnerstag = " & Me.ArbeitstagDonnerstag _
                                & ", ArbeitszeitDonnerstag = " & SqlZahl(Me.ArbeitszeitDonnerstag) _
                                & ", ArbeitstagFreitag = " & Me.ArbeitstagFreitag _
                                & ", ArbeitszeitFreitag = " & SqlZahl(Me.ArbeitszeitFreitag) _
                                & ", ArbeitstagSamstag = " & Me.ArbeitstagSamstag _
                                & ", ArbeitszeitSamstag = " & SqlZahl(Me.ArbeitszeitSamstag) _
                                & ", ArbeitstagSonntag = " & Me.ArbeitstagSonntag _
                                & ", ArbeitszeitSonntag = " & SqlZahl(Me.ArbeitszeitSonntag) _
                                & ", UnentgeldlicheUeberstunden = " & SqlZahl(Me.UnentgeldlicheUeberstunden) _
                                & ", Ubertragsstunden = " & SqlZahl(Me.Ubertragsstunden) _
                                & ", MontagVon = '" & esc(Me.MontagVon) _
                                & "', MontagBis = '" & esc(Me.MontagBis) _
                                & "', DienstagVon = '" & esc(Me.DienstagVon) _
                                & "', DienstagBis = '" & esc(Me.DienstagBis) _
                                & "', MittwochVon = '" & esc(Me.MittwochVon) _
                                & "', MittwochBis = '" & esc(Me.MittwochBis) _
                                & "', DonnerstagVon = '" & esc(Me.DonnerstagVon) _
                                & "', DonnerstagBis = '" & esc(Me.DonnerstagBis) _
                                & "', FreitagVon = '" & esc(Me.FreitagVon) _
                                & "', FreitagBis = '" & esc(Me.FreitagBis) _
                                & "', SamstagVon = '" & esc(Me.SamstagVon) _
                                & "', SamstagBis = '" & esc(Me.SamstagBis) _
                                & "', SonntagVon = '" & esc(Me.SonntagVon) _
                                & "', SonntagBis = '" & esc(Me.SonntagBis) _
                                & "', PauseMontag = " & SqlZahl(Me.PauseMontag) _
                                & ", PauseDienstag = " & SqlZahl(Me.PauseDienstag) _
                                & ", PauseMittwoch = " & SqlZahl(Me.PauseMittwoch) _
                                & ", PauseDonnerstag = " & SqlZahl(Me.PauseDonnerstag) _
                                & ", PauseFreitag = " & SqlZahl(Me.PauseFreitag) _
                                & ", PauseSamstag = " & SqlZahl(Me.PauseSamstag) _
                                & ", PauseSonntag = " & SqlZahl(Me.PauseSonntag) _
                                & ", Recht41 = " & Me.Recht41 _
                                & ", DienstortPrivatJN = " & Me.DienstortPrivatJN _
                                & ", AussendienstJN = " & Me.AussendienstJN _
                                & ", Soll = " & SqlZahl(Me.Soll) _
                                & ", KernzeitIgnorierenJN = " & Me.KernzeitIgnorierenJN _
                                & ", Hash = '" & esc(Me.Hash) _
                                & "' WHERE Nummer = " & Me.Nummer _
                                & ";"
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sCommand, Datenbank))
    End Function

End Class
