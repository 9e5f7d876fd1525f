' Holds one user row as a bindable entity. The parameterless constructor gives a blank record,
' while the long constructor copies a complete set of column values straight into private backing
' fields. The public properties in the first block wrap their fields: a read returns the stored
' value, and a write stores it and then raises NotifyPropertyChanged, inherited through
' EntitieBase, with the property's own name so bound views refresh. Because the constructor writes
' fields rather than properties, building a record raises no change notifications; only later
' assignments through properties do. Fields from _Recht17 onward are plain private fields that
' this class writes only from the long constructor.
Imports altatec.MVVM
Partial Public Class s_user
    Inherits EntitieBase


    ''' <summary>
    ''' Leaves each field at its initializer or type default. Nummer reads -1, String fields are
    ''' Nothing rather than empty strings, numeric fields are 0, and the two DateTime fields hold
    ''' DateTime.MinValue. A caller that starts here and fills values through the properties raises
    ''' one PropertyChanged notification per assignment, unlike the long constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Arguments are positional, and many neighbours share a type, such as recht1 to recht30 as
    ''' Integer or wg01 to wg20 as Double. An argument shifted by one slot therefore still compiles
    ''' and silently lands in the wrong field. Named arguments such as recht5:=1 tie each value to
    ''' its parameter. Nothing is validated or converted: Nothing strings, zero or negative numbers
    ''' and any DateTime pass straight through.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,
                  ByVal username As String,
                  ByVal titel As String,
                  ByVal passwort As String,
                  ByVal standardsprache As String,
                  ByVal homepfad As String,
                  ByVal telefon As String,
                  ByVal telefax As String,
                  ByVal mobil As String,
                  ByVal useremail As String,
                  ByVal admin As Integer,
                  ByVal aussendienst As Long,
                  ByVal durchwahl As String,
                  ByVal serienbrief As Integer,
                  ByVal loeschenmoeglich As Integer,
                  ByVal demouser As Integer,
                  ByVal adresseneditieren As Integer,
                  ByVal gespraechsnotizeneditieren As Integer,
                  ByVal p_strasse As String,
                  ByVal p_land As String,
                  ByVal p_plz As String,
                  ByVal p_ort As String,
                  ByVal p_bemerkung As String,
                  ByVal p_telefon As String,
                  ByVal p_telefax As String,
                  ByVal p_email As String,
                  ByVal p_internet As String,
                  ByVal p_mobil As String,
                  ByVal bild As String,
                  ByVal padresse As Integer,
                  ByVal geburtstag As DateTime,
                  ByVal auftrageditjn As Integer,
                  ByVal auftragviewjn As Integer,
                  ByVal pinboard As String,
                  ByVal ipadresse As String,
                  ByVal portnummer As String,
                  ByVal gebtext As String,
                  ByVal farbe As String,
                  ByVal urlaubadmin As Integer,
                  ByVal recht1 As Integer,
                  ByVal recht2 As Integer,
                  ByVal recht3 As Integer,
                  ByVal recht4 As Integer,
                  ByVal recht5 As Integer,
                  ByVal recht6 As Integer,
                  ByVal recht7 As Integer,
                  ByVal recht8 As Integer,
                  ByVal recht9 As Integer,
                  ByVal recht10 As Integer,
                  ByVal recht11 As Integer,
                  ByVal recht12 As Integer,
                  ByVal recht13 As Integer,
                  ByVal recht14 As Integer,
                  ByVal recht15 As Integer,
                  ByVal recht16 As Integer,
                  ByVal recht17 As Integer,
                  ByVal recht18 As Integer,
                  ByVal recht19 As Integer,
                  ByVal recht20 As Integer,
                  ByVal recht21 As Integer,
                  ByVal recht22 As Integer,
                  ByVal recht23 As Integer,
                  ByVal recht24 As Integer,
                  ByVal recht25 As Integer,
                  ByVal recht26 As Integer,
                  ByVal recht27 As Integer,
                  ByVal recht28 As Integer,
                  ByVal recht29 As Integer,
                  ByVal recht30 As Integer,
                  ByVal sicherheitsstufe As Integer,
                  ByVal unterschrift As String,
                  ByVal barcode As String,
                  ByVal barcode2 As String,
                  ByVal mandantartikel As String,
                  ByVal zeichen As String,
                  ByVal ssicherheitsstufe As String,
                  ByVal smsantwort As String,
                  ByVal ipadressen As String,
                  ByVal pinboardsecjn As String,
                  ByVal pinboardsecpwd As String,
                  ByVal anrede As String,
                  ByVal wg01 As Double,
                  ByVal wg02 As Double,
                  ByVal wg03 As Double,
                  ByVal wg04 As Double,
                  ByVal wg05 As Double,
                  ByVal wg06 As Double,
                  ByVal wg07 As Double,
                  ByVal wg08 As Double,
                  ByVal wg09 As Double,
                  ByVal wg10 As Double,
                  ByVal wg11 As Double,
                  ByVal wg12 As Double,
                  ByVal wg13 As Double,
                  ByVal wg14 As Double,
                  ByVal wg15 As Double,
                  ByVal wg16 As Double,
                  ByVal wg17 As Double,
                  ByVal wg18 As Double,
                  ByVal wg19 As Double,
                  ByVal wg20 As Double,
                  ByVal emailadr1 As String,
                  ByVal emailadr2 As String,
                  ByVal emailadr3 As String,
                  ByVal emailadr4 As String,
                  ByVal emailadr5 As String,
                  ByVal fb1 As String,
                  ByVal fb2 As String,
                  ByVal strasse As String,
                  ByVal land As String,
                  ByVal plz As String,
                  ByVal ort As String,
                  ByVal sort As Long,
                  ByVal htmlemailtext As String,
                  ByVal pop3server As String,
                  ByVal pop3mailfrom As String,
                  ByVal pop3username As String,
                  ByVal pop3usernameantwort As String,
                  ByVal pop3password As String,
                  ByVal abteilung As String,
                  ByVal smsusername As String,
                  ByVal smskennwort As String,
                  ByVal controlingwv As Long,
                  ByVal controlinggn As Long,
                  ByVal controlingbb As Long,
                  ByVal controlingkorr As Long,
                  ByVal controlingtelan As Long,
                  ByVal controlingtelab As Long,
                  ByVal controlingauftrag As Long,
                  ByVal controlingangebot As Long,
                  ByVal controlingbestell As Long,
                  ByVal controlingjn As Long,
                  ByVal controlingauftragnetto As Double,
                  ByVal controlingauftragmarge As Double,
                  ByVal controlingangebotnetto As Double,
                  ByVal controlingangebotmarge As Double,
                  ByVal controlingangebotwertung As Double,
                  ByVal stundensatz As String,
                  ByVal gehaltart As String,
                  ByVal bank As String,
                  ByVal kontoinhaber As String,
                  ByVal blz As String,
                  ByVal kontonummer As String,
                  ByVal sozialversicherungsnummer As String,
                  ByVal notfall As String,
                  ByVal gesunheitlichevermerke As String,
                  ByVal ausbildung As String,
                  ByVal eintrittdatum As String,
                  ByVal austrittdatum As String,
                  ByVal austrittsgrund As String,
                  ByVal taeglichearbeitszeit As String,
                  ByVal woechentlichearbeitszeit As String,
                  ByVal resturlaub As String,
                  ByVal urlaub As String,
                  ByVal urlaubgenommen As String,
                  ByVal staatsangehoerigkeit As String,
                  ByVal foto As String,
                  ByVal unterschriftenglisch As String,
                  ByVal beanspruchterurlaub As String,
                  ByVal resturlaubvj As String,
                  ByVal urlaubprojahr As String,
                  ByVal epop3server As String,
                  ByVal epop3username As String,
                  ByVal epop3password As String,
                  ByVal emismailjn As Integer,
                  ByVal dfeld1 As Double,
                  ByVal dfeld2 As Double,
                  ByVal dfeld3 As Double,
                  ByVal dfeld4 As Double,
                  ByVal dfeld5 As Double,
                  ByVal dfeld6 As Double,
                  ByVal dfeld7 As Double,
                  ByVal dfeld8 As Double,
                  ByVal tstamp As DateTime,
                  ByVal recht31 As Integer,
                  ByVal recht32 As Integer,
                  ByVal recht33 As Integer,
                  ByVal recht34 As Integer,
                  ByVal recht35 As Integer,
                  ByVal recht36 As Integer,
                  ByVal recht37 As Integer,
                  ByVal recht38 As Integer,
                  ByVal recht39 As Integer,
                  ByVal recht40 As Integer,
                  ByVal nurvtradressenjn As Integer,
                  ByVal nurvtrauftragjn As Integer,
                  ByVal loeschenmoeglichasp As Integer,
                  ByVal loeschenmoeglichadr As Integer,
                  ByVal artikelstammreadonly As Integer,
                  ByVal nurvtrangebotjn As Integer,
                  ByVal urlaubsanspreintrjahr As String,
                  ByVal urlaubsanspraustrjahr As String,
                  ByVal urlaubsanspreinstieg As String,
                  ByVal urlaubsanspreinstiegjahr As String,
                  ByVal anwenderinaktiv As Integer,
                  ByVal provision As Double,
                  ByVal provisionz As String,
                  ByVal kreditwjn As Integer,
                  ByVal aspbildjn As Integer,
                  ByVal artnoaendernjn As Integer,
                  ByVal newsjn As Integer,
                  ByVal verkaufmitarbeiterjn As Integer,
                  ByVal crystalexportjn As Integer,
                  ByVal zvjn As Integer,
                  ByVal maxwvprotag As String,
                  ByVal arbeitstagmontag As Integer,
                  ByVal arbeitszeitmontag As Double,
                  ByVal arbeitstagdienstag As Integer,
                  ByVal arbeitszeitdienstag As Double,
                  ByVal arbeitstagmittwoch As Integer,
                  ByVal arbeitszeitmittwoch As Double,
                  ByVal arbeitstagdonnerstag As Integer,
                  ByVal arbeitszeitdonnerstag As Double,
                  ByVal arbeitstagfreitag As Integer,
                  ByVal arbeitszeitfreitag As Double,
                  ByVal arbeitstagsamstag As Integer,
                  ByVal arbeitszeitsamstag As Double,
                  ByVal arbeitstagsonntag As Integer,
                  ByVal arbeitszeitsonntag As Double,
                  ByVal unentgeldlicheueberstunden As Double,
                  ByVal ubertragsstunden As Double,
                  ByVal montagvon As String,
                  ByVal montagbis As String,
                  ByVal dienstagvon As String,
                  ByVal dienstagbis As String,
                  ByVal mittwochvon As String,
                  ByVal mittwochbis As String,
                  ByVal donnerstagvon As String,
                  ByVal donnerstagbis As String,
                  ByVal freitagvon As String,
                  ByVal freitagbis As String,
                  ByVal samstagvon As String,
                  ByVal samstagbis As String,
                  ByVal sonntagvon As String,
                  ByVal sonntagbis As String,
                  ByVal pausemontag As Double,
                  ByVal pausedienstag As Double,
                  ByVal pausemittwoch As Double,
                  ByVal pausedonnerstag As Double,
                  ByVal pausefreitag As Double,
                  ByVal pausesamstag As Double,
                  ByVal pausesonntag As Double,
                  ByVal recht41 As Integer,
                  ByVal dienstortprivatjn As Integer,
                  ByVal aussendienstjn As Integer,
                  ByVal soll As Double,
                  ByVal kernzeitignorierenjn As Integer,
                  ByVal hash As String
                  )

        ' The assignments run in the same order as the parameters, one line per parameter. To add
        ' a column, add the parameter, the private field and the assignment here together. If the
        ' assignment is left out, the field keeps its type default after construction even though
        ' a value was passed.
        _Nummer = nummer
        _Username = username
        _Titel = titel
        ' The password string is stored exactly as passed. It is independent of the hash argument,
        ' which is assigned to its own field at the very end of this constructor.
        _Passwort = passwort
        _StandardSprache = standardsprache
        _HomePfad = homepfad
        _Telefon = telefon
        _Telefax = telefax
        _Mobil = mobil
        _UserEMail = useremail
        ' Admin and the other flag-like parameters are Integers. If a caller passes a Boolean with
        ' Option Strict off, VB converts True to -1, not 1, so comparisons elsewhere must match
        ' that stored number.
        _Admin = admin
        ' Aussendienst is a Long and is a separate field from the Integer AussendienstJN assigned
        ' near the end. Setting one never affects the other.
        _Aussendienst = aussendienst
        _Durchwahl = durchwahl
        _Serienbrief = serienbrief
        _LoeschenMoeglich = loeschenmoeglich
        _DemoUser = demouser
        _AdressenEditieren = adresseneditieren
        _GespraechsnotizenEditieren = gespraechsnotizeneditieren
        ' The P_ group holds street, country, postcode, place and contact values. These are
        ' separate fields from _Strasse, _Land, _PLZ and _Ort assigned further down, so filling
        ' one set leaves the other at whatever was passed for it.
        _P_Strasse = p_strasse
        _P_Land = p_land
        _P_PLZ = p_plz
        _P_Ort = p_ort
        _P_Bemerkung = p_bemerkung
        _P_Telefon = p_telefon
        _P_Telefax = p_telefax
        _P_EMail = p_email
        _P_Internet = p_internet
        _P_Mobil = p_mobil
        _Bild = bild
        _PAdresse = padresse
        ' Geburtstag is a DateTime value type, so it can never be Nothing. A caller without a date
        ' must still supply some value, and whatever is passed, including DateTime.MinValue, is
        ' stored unchanged.
        _Geburtstag = geburtstag
        _AuftragEditJN = auftrageditjn
        _AuftragViewJN = auftragviewjn
        _PinBoard = pinboard
        _IPAdresse = ipadresse
        _PortNummer = portnummer
        _GebText = gebtext
        _Farbe = farbe
        _UrlaubAdmin = urlaubadmin
        ' Recht1 through Recht30 are copied in numeric order. Recht31 to Recht40 arrive much
        ' later, after tstamp, and Recht41 comes after the weekday pauses. The rights values are
        ' therefore not contiguous in a call, and counting positions is error-prone.
        _Recht1 = recht1
        _Recht2 = recht2
        _Recht3 = recht3
        _Recht4 = recht4
        _Recht5 = recht5
        _Recht6 = recht6
        _Recht7 = recht7
        _Recht8 = recht8
        _Recht9 = recht9
        _Recht10 = recht10
        _Recht11 = recht11
        _Recht12 = recht12
        _Recht13 = recht13
        _Recht14 = recht14
        _Recht15 = recht15
        _Recht16 = recht16
        _Recht17 = recht17
        _Recht18 = recht18
        _Recht19 = recht19
        _Recht20 = recht20
        _Recht21 = recht21
        _Recht22 = recht22
        _Recht23 = recht23
        _Recht24 = recht24
        _Recht25 = recht25
        _Recht26 = recht26
        _Recht27 = recht27
        _Recht28 = recht28
        _Recht29 = recht29
        _Recht30 = recht30
        ' sicherheitsstufe is an Integer, while ssicherheitsstufe a few lines below is a String.
        ' They fill different fields, and the constructor does not derive one from the other.
        _SicherheitsStufe = sicherheitsstufe
        _Unterschrift = unterschrift
        _BarCode = barcode
        _BarCode2 = barcode2
        _MandantArtikel = mandantartikel
        _Zeichen = zeichen
        _SSicherheitsstufe = ssicherheitsstufe
        _SMSAntwort = smsantwort
        _IPAdressen = ipadressen
        _PinboardSecJN = pinboardsecjn
        _PinboardSecPWD = pinboardsecpwd
        _Anrede = anrede
        ' WG01 to WG20 take twenty consecutive Doubles. Argument position is the only thing that
        ' ties each value to its field, so one missing argument shifts all later ones.
        _WG01 = wg01
        _WG02 = wg02
        _WG03 = wg03
        _WG04 = wg04
        _WG05 = wg05
        _WG06 = wg06
        _WG07 = wg07
        _WG08 = wg08
        _WG09 = wg09
        _WG10 = wg10
        _WG11 = wg11
        _WG12 = wg12
        _WG13 = wg13
        _WG14 = wg14
        _WG15 = wg15
        _WG16 = wg16
        _WG17 = wg17
        _WG18 = wg18
        _WG19 = wg19
        _WG20 = wg20
        ' The five e-mail address slots and the two FB fields are plain strings with no format
        ' check. UserEMail and P_EMail are further separate fields.
        _EmailAdr1 = emailadr1
        _EmailAdr2 = emailadr2
        _EmailAdr3 = emailadr3
        _EmailAdr4 = emailadr4
        _EmailAdr5 = emailadr5
        _FB1 = fb1
        _FB2 = fb2
        _Strasse = strasse
        _Land = land
        _PLZ = plz
        _Ort = ort
        ' sort is a Long stored unchanged in _Sort; it defaults to 0 when the parameterless
        ' constructor is used.
        _Sort = sort
        _HTMLEmailText = htmlemailtext
        ' There are two sets of mail server settings: the POP3 values here and the EPOP3 values
        ' assigned later. They are stored independently, and each user name and password is kept
        ' exactly as passed.
        _POP3Server = pop3server
        _POP3MailFrom = pop3mailfrom
        _POP3Username = pop3username
        _POP3UsernameAntwort = pop3usernameantwort
        _POP3Password = pop3password
        _Abteilung = abteilung
        _SMSUsername = smsusername
        _SMSKennwort = smskennwort
        ' The first ten Controling values are Longs and the next five are Doubles. Long widens to
        ' Double implicitly, so an integral value passed into one of the Double slots compiles
        ' without any warning.
        _ControlingWV = controlingwv
        _ControlingGN = controlinggn
        _ControlingBB = controlingbb
        _ControlingKorr = controlingkorr
        _ControlingTelAn = controlingtelan
        _ControlingTelAb = controlingtelab
        _ControlingAuftrag = controlingauftrag
        _ControlingAngebot = controlingangebot
        _ControlingBestell = controlingbestell
        _ControlingJN = controlingjn
        _ControlingAuftragNetto = controlingauftragnetto
        _ControlingAuftragMarge = controlingauftragmarge
        _ControlingAngebotNetto = controlingangebotnetto
        _ControlingAngebotMarge = controlingangebotmarge
        _ControlingAngebotWertung = controlingangebotwertung
        ' Stundensatz, the banking details and the employment dates below are all Strings. Numeric
        ' and date content is carried as text and is never parsed or range-checked here.
        _Stundensatz = stundensatz
        _GehaltArt = gehaltart
        _Bank = bank
        _KontoInhaber = kontoinhaber
        _BLZ = blz
        _Kontonummer = kontonummer
        _Sozialversicherungsnummer = sozialversicherungsnummer
        _Notfall = notfall
        _GesunheitlicheVermerke = gesunheitlichevermerke
        _Ausbildung = ausbildung
        ' Eintrittdatum and Austrittdatum are Strings, while Geburtstag and TStamp are DateTime.
        ' These two dates may therefore be Nothing, empty, or in any text format the caller
        ' supplies.
        _Eintrittdatum = eintrittdatum
        _Austrittdatum = austrittdatum
        _Austrittsgrund = austrittsgrund
        _TaeglicheArbeitszeit = taeglichearbeitszeit
        _WoechentlicheArbeitszeit = woechentlichearbeitszeit
        ' The vacation values here and later (BeanspruchterUrlaub, ResturlaubVJ, UrlaubProJahr)
        ' are all Strings. No arithmetic links them in this class, so changing one does not
        ' recompute the others.
        _Resturlaub = resturlaub
        _Urlaub = urlaub
        _Urlaubgenommen = urlaubgenommen
        _Staatsangehoerigkeit = staatsangehoerigkeit
        _Foto = foto
        _UnterschriftEnglisch = unterschriftenglisch
        _BeanspruchterUrlaub = beanspruchterurlaub
        _ResturlaubVJ = resturlaubvj
        _UrlaubProJahr = urlaubprojahr
        _EPOP3Server = epop3server
        _EPOP3Username = epop3username
        _EPOP3Password = epop3password
        ' The parameter emismailjn is stored in the Integer field declared just before _dFeld1,
        ' whose name differs from the parameter. When tracing this value, search by the field
        ' name.
        _ALTATECMailJN = emismailjn
        ' dFeld1 to dFeld8 are eight Doubles copied in order without interpretation.
        _dFeld1 = dfeld1
        _dFeld2 = dfeld2
        _dFeld3 = dfeld3
        _dFeld4 = dfeld4
        _dFeld5 = dfeld5
        _dFeld6 = dfeld6
        _dFeld7 = dfeld7
        _dFeld8 = dfeld8
        ' tstamp is copied from the argument. The constructor does not stamp the current time, so
        ' a record keeps whatever timestamp the caller read or supplied.
        _TStamp = tstamp
        ' This is the second block of numbered rights, Recht31 to Recht40, placed after the
        ' timestamp in the parameter list.
        _Recht31 = recht31
        _Recht32 = recht32
        _Recht33 = recht33
        _Recht34 = recht34
        _Recht35 = recht35
        _Recht36 = recht36
        _Recht37 = recht37
        _Recht38 = recht38
        _Recht39 = recht39
        _Recht40 = recht40
        ' The Integer flags ending in JN, and the LoeschenMoeglich variants for ASP and Adr, are
        ' stored as passed. No range is enforced, so any Integer is kept, not only 0 or 1.
        _NurVtrAdressenJN = nurvtradressenjn
        _NurVtrAuftragJN = nurvtrauftragjn
        _LoeschenMoeglichASP = loeschenmoeglichasp
        _LoeschenMoeglichAdr = loeschenmoeglichadr
        _ArtikelstammReadOnly = artikelstammreadonly
        _NurVtrAngebotJN = nurvtrangebotjn
        _UrlaubsAnsprEintrJahr = urlaubsanspreintrjahr
        _UrlaubsAnsprAustrJahr = urlaubsanspraustrjahr
        _UrlaubsAnsprEinstieg = urlaubsanspreinstieg
        _UrlaubsAnsprEinstiegJahr = urlaubsanspreinstiegjahr
        ' AnwenderInaktiv is stored like any other Integer. The constructor neither filters nor
        ' rejects a record based on its value.
        _AnwenderInaktiv = anwenderinaktiv
        ' Provision is a Double, while ProvisionZ on the next line is a String. They are
        ' independent fields.
        _Provision = provision
        _ProvisionZ = provisionz
        _KreditwJN = kreditwjn
        _ASPBildJN = aspbildjn
        _ArtNoAendernJN = artnoaendernjn
        _NewsJN = newsjn
        _VerkaufmitarbeiterJN = verkaufmitarbeiterjn
        _CrystalExportJN = crystalexportjn
        _ZVJN = zvjn
        ' MaxWVProTag is kept as a String, so any numeric comparison with it requires a conversion
        ' by the reader.
        _MaxWVProTag = maxwvprotag
        ' Weekday settings alternate an Integer Arbeitstag value and a Double Arbeitszeit value,
        ' Monday to Sunday. Integer widens to Double implicitly, so a pair passed in reverse order
        ' can still compile and swap meaning.
        _ArbeitstagMontag = arbeitstagmontag
        _ArbeitszeitMontag = arbeitszeitmontag
        _ArbeitstagDienstag = arbeitstagdienstag
        _ArbeitszeitDienstag = arbeitszeitdienstag
        _ArbeitstagMittwoch = arbeitstagmittwoch
        _ArbeitszeitMittwoch = arbeitszeitmittwoch
        _ArbeitstagDonnerstag = arbeitstagdonnerstag
        _ArbeitszeitDonnerstag = arbeitszeitdonnerstag
        _ArbeitstagFreitag = arbeitstagfreitag
        _ArbeitszeitFreitag = arbeitszeitfreitag
        _ArbeitstagSamstag = arbeitstagsamstag
        _ArbeitszeitSamstag = arbeitszeitsamstag
        _ArbeitstagSonntag = arbeitstagsonntag
        _ArbeitszeitSonntag = arbeitszeitsonntag
        ' The two Double hour balances are stored directly. No total is computed from the daily
        ' Arbeitszeit values here.
        _UnentgeldlicheUeberstunden = unentgeldlicheueberstunden
        _Ubertragsstunden = ubertragsstunden
        ' The Von and Bis values for each weekday are Strings. Nothing checks that Von comes
        ' before Bis or that either one parses as a time.
        _MontagVon = montagvon
        _MontagBis = montagbis
        _DienstagVon = dienstagvon
        _DienstagBis = dienstagbis
        _MittwochVon = mittwochvon
        _MittwochBis = mittwochbis
        _DonnerstagVon = donnerstagvon
        _DonnerstagBis = donnerstagbis
        _FreitagVon = freitagvon
        _FreitagBis = freitagbis
        _SamstagVon = samstagvon
        _SamstagBis = samstagbis
        _SonntagVon = sonntagvon
        _SonntagBis = sonntagbis
        ' Seven Double break values, Monday to Sunday, are stored independently of the Von and Bis
        ' strings. No pause is subtracted from any working time here.
        _PauseMontag = pausemontag
        _PauseDienstag = pausedienstag
        _PauseMittwoch = pausemittwoch
        _PauseDonnerstag = pausedonnerstag
        _PauseFreitag = pausefreitag
        _PauseSamstag = pausesamstag
        _PauseSonntag = pausesonntag
        ' Recht41 stands apart from both earlier rights blocks. It follows the pauses in parameter
        ' order, just before the last few flags.
        _Recht41 = recht41
        _DienstortPrivatJN = dienstortprivatjn
        _AussendienstJN = aussendienstjn
        ' Soll is a Double kept as passed. No relation to the per-weekday hours or pauses is
        ' enforced.
        _Soll = soll
        _KernzeitIgnorierenJN = kernzeitignorierenjn
        ' hash is the last parameter and the last assignment. New columns are appended after it,
        ' and the parameter list and this list must stay aligned at the end.
        _Hash = hash
    End Sub


#Region "Konstruktoren fuer Backoffice"

#End Region

    ''' <summary>
    ''' This is the only field with an explicit initializer. After the parameterless constructor
    ''' Nummer reads -1 rather than 0 until it is set, and the long constructor always overwrites it
    ''' with the nummer argument.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Every property here has the same shape: the getter returns the private field, and the setter
    ''' stores the value first and notifies second. A handler reacting to "Nummer" therefore already
    ''' reads the new value. There is no equality check, so assigning an unchanged value still
    ''' raises the event.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            ' The string passed must equal the property name exactly, because listeners match on
            ' it. A misspelling compiles but leaves bound views showing the old value.
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _Username As String
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal value As String)
            Me._Username = value
            Me.NotifyPropertyChanged("Username")
        End Set
    End Property

    Private _Titel As String
    Public Property Titel() As String
        Get
            Return Me._Titel
        End Get
        Set(ByVal value As String)
            Me._Titel = value
            Me.NotifyPropertyChanged("Titel")
        End Set
    End Property

    Private _Passwort As String
    Public Property Passwort() As String
        Get
            Return Me._Passwort
        End Get
        Set(ByVal value As String)
            ' Assigning Passwort through this property raises "Passwort" to listeners. Values set
            ' through the long constructor raise nothing.
            Me._Passwort = value
            Me.NotifyPropertyChanged("Passwort")
        End Set
    End Property

    Private _StandardSprache As String
    Public Property StandardSprache() As String
        Get
            Return Me._StandardSprache
        End Get
        Set(ByVal value As String)
            Me._StandardSprache = value
            Me.NotifyPropertyChanged("StandardSprache")
        End Set
    End Property

    Private _HomePfad As String
    Public Property HomePfad() As String
        Get
            Return Me._HomePfad
        End Get
        Set(ByVal value As String)
            Me._HomePfad = value
            Me.NotifyPropertyChanged("HomePfad")
        End Set
    End Property

    Private _Telefon As String
    Public Property Telefon() As String
        Get
            Return Me._Telefon
        End Get
        Set(ByVal value As String)
            Me._Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property

    Private _Telefax As String
    Public Property Telefax() As String
        Get
            Return Me._Telefax
        End Get
        Set(ByVal value As String)
            Me._Telefax = value
            Me.NotifyPropertyChanged("Telefax")
        End Set
    End Property

    Private _Mobil As String
    Public Property Mobil() As String
        Get
            Return Me._Mobil
        End Get
        Set(ByVal value As String)
            Me._Mobil = value
            Me.NotifyPropertyChanged("Mobil")
        End Set
    End Property

    ''' <summary>
    ''' UserEMail is a separate field from P_EMail and from the five EmailAdr fields. Setting it
    ''' changes only this one.
    ''' </summary>
    Private _UserEMail As String
    Public Property UserEMail() As String
        Get
            Return Me._UserEMail
        End Get
        Set(ByVal value As String)
            Me._UserEMail = value
            Me.NotifyPropertyChanged("UserEMail")
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored Integer as is, without turning it into a Boolean. Callers
    ''' compare against whatever number was stored.
    ''' </summary>
    Private _Admin As Integer
    Public Property Admin() As Integer
        Get
            Return Me._Admin
        End Get
        Set(ByVal value As Integer)
            Me._Admin = value
            Me.NotifyPropertyChanged("Admin")
        End Set
    End Property

    ''' <summary>
    ''' Aussendienst is a Long, unlike the Integer flags around it, so a binding target or
    ''' comparison must accept a Long.
    ''' </summary>
    Private _Aussendienst As Long
    Public Property Aussendienst() As Long
        Get
            Return Me._Aussendienst
        End Get
        Set(ByVal value As Long)
            Me._Aussendienst = value
            Me.NotifyPropertyChanged("Aussendienst")
        End Set
    End Property

    Private _Durchwahl As String
    Public Property Durchwahl() As String
        Get
            Return Me._Durchwahl
        End Get
        Set(ByVal value As String)
            Me._Durchwahl = value
            Me.NotifyPropertyChanged("Durchwahl")
        End Set
    End Property

    Private _Serienbrief As Integer
    Public Property Serienbrief() As Integer
        Get
            Return Me._Serienbrief
        End Get
        Set(ByVal value As Integer)
            Me._Serienbrief = value
            Me.NotifyPropertyChanged("Serienbrief")
        End Set
    End Property

    Private _LoeschenMoeglich As Integer
    Public Property LoeschenMoeglich() As Integer
        Get
            Return Me._LoeschenMoeglich
        End Get
        Set(ByVal value As Integer)
            Me._LoeschenMoeglich = value
            Me.NotifyPropertyChanged("LoeschenMoeglich")
        End Set
    End Property

    Private _DemoUser As Integer
    Public Property DemoUser() As Integer
        Get
            Return Me._DemoUser
        End Get
        Set(ByVal value As Integer)
            Me._DemoUser = value
            Me.NotifyPropertyChanged("DemoUser")
        End Set
    End Property

    Private _AdressenEditieren As Integer
    Public Property AdressenEditieren() As Integer
        Get
            Return Me._AdressenEditieren
        End Get
        Set(ByVal value As Integer)
            Me._AdressenEditieren = value
            Me.NotifyPropertyChanged("AdressenEditieren")
        End Set
    End Property

    Private _GespraechsnotizenEditieren As Integer
    Public Property GespraechsnotizenEditieren() As Integer
        Get
            Return Me._GespraechsnotizenEditieren
        End Get
        Set(ByVal value As Integer)
            Me._GespraechsnotizenEditieren = value
            Me.NotifyPropertyChanged("GespraechsnotizenEditieren")
        End Set
    End Property

    ''' <summary>
    ''' The P_ properties are independent of the _Strasse, _Land, _PLZ and _Ort fields declared
    ''' further down. Changing one set leaves the other untouched.
    ''' </summary>
    Private _P_Strasse As String
    Public Property P_Strasse() As String
        Get
            Return Me._P_Strasse
        End Get
        Set(ByVal value As String)
            Me._P_Strasse = value
            Me.NotifyPropertyChanged("P_Strasse")
        End Set
    End Property

    Private _P_Land As String
    Public Property P_Land() As String
        Get
            Return Me._P_Land
        End Get
        Set(ByVal value As String)
            Me._P_Land = value
            Me.NotifyPropertyChanged("P_Land")
        End Set
    End Property

    Private _P_PLZ As String
    Public Property P_PLZ() As String
        Get
            Return Me._P_PLZ
        End Get
        Set(ByVal value As String)
            Me._P_PLZ = value
            Me.NotifyPropertyChanged("P_PLZ")
        End Set
    End Property

    Private _P_Ort As String
    Public Property P_Ort() As String
        Get
            Return Me._P_Ort
        End Get
        Set(ByVal value As String)
            Me._P_Ort = value
            Me.NotifyPropertyChanged("P_Ort")
        End Set
    End Property

    Private _P_Bemerkung As String
    Public Property P_Bemerkung() As String
        Get
            Return Me._P_Bemerkung
        End Get
        Set(ByVal value As String)
            Me._P_Bemerkung = value
            Me.NotifyPropertyChanged("P_Bemerkung")
        End Set
    End Property

    Private _P_Telefon As String
    Public Property P_Telefon() As String
        Get
            Return Me._P_Telefon
        End Get
        Set(ByVal value As String)
            Me._P_Telefon = value
            Me.NotifyPropertyChanged("P_Telefon")
        End Set
    End Property

    Private _P_Telefax As String
    Public Property P_Telefax() As String
        Get
            Return Me._P_Telefax
        End Get
        Set(ByVal value As String)
            Me._P_Telefax = value
            Me.NotifyPropertyChanged("P_Telefax")
        End Set
    End Property

    Private _P_EMail As String
    Public Property P_EMail() As String
        Get
            Return Me._P_EMail
        End Get
        Set(ByVal value As String)
            Me._P_EMail = value
            Me.NotifyPropertyChanged("P_EMail")
        End Set
    End Property

    Private _P_Internet As String
    Public Property P_Internet() As String
        Get
            Return Me._P_Internet
        End Get
        Set(ByVal value As String)
            Me._P_Internet = value
            Me.NotifyPropertyChanged("P_Internet")
        End Set
    End Property

    Private _P_Mobil As String
    Public Property P_Mobil() As String
        Get
            Return Me._P_Mobil
        End Get
        Set(ByVal value As String)
            Me._P_Mobil = value
            Me.NotifyPropertyChanged("P_Mobil")
        End Set
    End Property

    Private _Bild As String
    Public Property Bild() As String
        Get
            Return Me._Bild
        End Get
        Set(ByVal value As String)
            Me._Bild = value
            Me.NotifyPropertyChanged("Bild")
        End Set
    End Property

    ''' <summary>
    ''' PAdresse is an Integer and is separate from the P_ string properties above it.
    ''' </summary>
    Private _PAdresse As Integer
    Public Property PAdresse() As Integer
        Get
            Return Me._PAdresse
        End Get
        Set(ByVal value As Integer)
            Me._PAdresse = value
            Me.NotifyPropertyChanged("PAdresse")
        End Set
    End Property

    ''' <summary>
    ''' Setting Geburtstag replaces the whole DateTime value, including any time-of-day part it
    ''' carries. The setter does not strip the time.
    ''' </summary>
    Private _Geburtstag As DateTime
    Public Property Geburtstag() As DateTime
        Get
            Return Me._Geburtstag
        End Get
        Set(ByVal value As DateTime)
            Me._Geburtstag = value
            Me.NotifyPropertyChanged("Geburtstag")
        End Set
    End Property

    ''' <summary>
    ''' AuftragEditJN and AuftragViewJN are independent Integers. The setter of one does not adjust
    ''' the other.
    ''' </summary>
    Private _AuftragEditJN As Integer
    Public Property AuftragEditJN() As Integer
        Get
            Return Me._AuftragEditJN
        End Get
        Set(ByVal value As Integer)
            Me._AuftragEditJN = value
            Me.NotifyPropertyChanged("AuftragEditJN")
        End Set
    End Property

    Private _AuftragViewJN As Integer
    Public Property AuftragViewJN() As Integer
        Get
            Return Me._AuftragViewJN
        End Get
        Set(ByVal value As Integer)
            Me._AuftragViewJN = value
            Me.NotifyPropertyChanged("AuftragViewJN")
        End Set
    End Property

    Private _PinBoard As String
    Public Property PinBoard() As String
        Get
            Return Me._PinBoard
        End Get
        Set(ByVal value As String)
            Me._PinBoard = value
            Me.NotifyPropertyChanged("PinBoard")
        End Set
    End Property

    ''' <summary>
    ''' IPAdresse and PortNummer are both Strings. No parsing happens on set, so any text is stored
    ''' and notified like a valid value. The separate _IPAdressen field below is not touched.
    ''' </summary>
    Private _IPAdresse As String
    Public Property IPAdresse() As String
        Get
            Return Me._IPAdresse
        End Get
        Set(ByVal value As String)
            Me._IPAdresse = value
            Me.NotifyPropertyChanged("IPAdresse")
        End Set
    End Property

    Private _PortNummer As String
    Public Property PortNummer() As String
        Get
            Return Me._PortNummer
        End Get
        Set(ByVal value As String)
            Me._PortNummer = value
            Me.NotifyPropertyChanged("PortNummer")
        End Set
    End Property

    Private _GebText As String
    Public Property GebText() As String
        Get
            Return Me._GebText
        End Get
        Set(ByVal value As String)
            Me._GebText = value
            Me.NotifyPropertyChanged("GebText")
        End Set
    End Property

    Private _Farbe As String
    Public Property Farbe() As String
        Get
            Return Me._Farbe
        End Get
        Set(ByVal value As String)
            Me._Farbe = value
            Me.NotifyPropertyChanged("Farbe")
        End Set
    End Property

    ''' <summary>
    ''' UrlaubAdmin is a separate Integer from Admin. Setting either one leaves the other unchanged.
    ''' </summary>
    Private _UrlaubAdmin As Integer
    Public Property UrlaubAdmin() As Integer
        Get
            Return Me._UrlaubAdmin
        End Get
        Set(ByVal value As Integer)
            Me._UrlaubAdmin = value
            Me.NotifyPropertyChanged("UrlaubAdmin")
        End Set
    End Property

    ''' <summary>
    ''' Recht1 to Recht16 each have their own property. The notification name follows the field
    ''' number, so setting Recht7 raises "Recht7".
    ''' </summary>
    Private _Recht1 As Integer
    Public Property Recht1() As Integer
        Get
            Return Me._Recht1
        End Get
        Set(ByVal value As Integer)
            Me._Recht1 = value
            Me.NotifyPropertyChanged("Recht1")
        End Set
    End Property

    Private _Recht2 As Integer
    Public Property Recht2() As Integer
        Get
            Return Me._Recht2
        End Get
        Set(ByVal value As Integer)
            Me._Recht2 = value
            Me.NotifyPropertyChanged("Recht2")
        End Set
    End Property

    Private _Recht3 As Integer
    Public Property Recht3() As Integer
        Get
            Return Me._Recht3
        End Get
        Set(ByVal value As Integer)
            Me._Recht3 = value
            Me.NotifyPropertyChanged("Recht3")
        End Set
    End Property

    Private _Recht4 As Integer
    Public Property Recht4() As Integer
        Get
            Return Me._Recht4
        End Get
        Set(ByVal value As Integer)
            Me._Recht4 = value
            Me.NotifyPropertyChanged("Recht4")
        End Set
    End Property

    Private _Recht5 As Integer
    Public Property Recht5() As Integer
        Get
            Return Me._Recht5
        End Get
        Set(ByVal value As Integer)
            Me._Recht5 = value
            Me.NotifyPropertyChanged("Recht5")
        End Set
    End Property

    Private _Recht6 As Integer
    Public Property Recht6() As Integer
        Get
            Return Me._Recht6
        End Get
        Set(ByVal value As Integer)
            Me._Recht6 = value
            Me.NotifyPropertyChanged("Recht6")
        End Set
    End Property

    Private _Recht7 As Integer
    Public Property Recht7() As Integer
        Get
            Return Me._Recht7
        End Get
        Set(ByVal value As Integer)
            Me._Recht7 = value
            Me.NotifyPropertyChanged("Recht7")
        End Set
    End Property

    Private _Recht8 As Integer
    Public Property Recht8() As Integer
        Get
            Return Me._Recht8
        End Get
        Set(ByVal value As Integer)
            Me._Recht8 = value
            Me.NotifyPropertyChanged("Recht8")
        End Set
    End Property

    Private _Recht9 As Integer
    Public Property Recht9() As Integer
        Get
            Return Me._Recht9
        End Get
        Set(ByVal value As Integer)
            Me._Recht9 = value
            Me.NotifyPropertyChanged("Recht9")
        End Set
    End Property

    Private _Recht10 As Integer
    Public Property Recht10() As Integer
        Get
            Return Me._Recht10
        End Get
        Set(ByVal value As Integer)
            Me._Recht10 = value
            Me.NotifyPropertyChanged("Recht10")
        End Set
    End Property

    Private _Recht11 As Integer
    Public Property Recht11() As Integer
        Get
            Return Me._Recht11
        End Get
        Set(ByVal value As Integer)
            Me._Recht11 = value
            Me.NotifyPropertyChanged("Recht11")
        End Set
    End Property

    Private _Recht12 As Integer
    Public Property Recht12() As Integer
        Get
            Return Me._Recht12
        End Get
        Set(ByVal value As Integer)
            Me._Recht12 = value
            Me.NotifyPropertyChanged("Recht12")
        End Set
    End Property

    Private _Recht13 As Integer
    Public Property Recht13() As Integer
        Get
            Return Me._Recht13
        End Get
        Set(ByVal value As Integer)
            Me._Recht13 = value
            Me.NotifyPropertyChanged("Recht13")
        End Set
    End Property

    Private _Recht14 As Integer
    Public Property Recht14() As Integer
        Get
            Return Me._Recht14
        End Get
        Set(ByVal value As Integer)
            Me._Recht14 = value
            Me.NotifyPropertyChanged("Recht14")
        End Set
    End Property

    Private _Recht15 As Integer
    Public Property Recht15() As Integer
        Get
            Return Me._Recht15
        End Get
        Set(ByVal value As Integer)
            Me._Recht15 = value
            Me.NotifyPropertyChanged("Recht15")
        End Set
    End Property

    Private _Recht16 As Integer
    Public Property Recht16() As Integer
        Get
            Return Me._Recht16
        End Get
        Set(ByVal value As Integer)
            Me._Recht16 = value
            ' This is the last property setter in the class. The fields declared below are written
            ' here only by the long constructor, so they raise no notifications when filled.
            Me.NotifyPropertyChanged("Recht16")
        End Set
    End Property

    ''' <summary>
    ''' _Recht17 to _Recht30 continue the numbered Integer rights and are filled from the matching
    ''' recht parameters; their default is 0.
    ''' </summary>
    Private _Recht17 As Integer
    Private _Recht18 As Integer
    Private _Recht19 As Integer
    Private _Recht20 As Integer
    Private _Recht21 As Integer
    Private _Recht22 As Integer
    Private _Recht23 As Integer
    Private _Recht24 As Integer
    Private _Recht25 As Integer
    Private _Recht26 As Integer
    Private _Recht27 As Integer
    Private _Recht28 As Integer
    Private _Recht29 As Integer
    Private _Recht30 As Integer
    ''' <summary>
    ''' This Integer security level is distinct from the String _SSicherheitsstufe declared six
    ''' lines below. Each is filled from its own parameter.
    ''' </summary>
    Private _SicherheitsStufe As Integer
    Private _Unterschrift As String
    Private _BarCode As String
    Private _BarCode2 As String
    Private _MandantArtikel As String
    Private _Zeichen As String
    Private _SSicherheitsstufe As String
    Private _SMSAntwort As String
    ''' <summary>
    ''' _IPAdressen is a separate String from _IPAdresse, and the constructor fills each from a
    ''' different parameter.
    ''' </summary>
    Private _IPAdressen As String
    Private _PinboardSecJN As String
    Private _PinboardSecPWD As String
    Private _Anrede As String
    ''' <summary>
    ''' These twenty Doubles are filled from wg01 to wg20 in order and default to 0 when the
    ''' parameterless constructor is used.
    ''' </summary>
    Private _WG01 As Double
    Private _WG02 As Double
    Private _WG03 As Double
    Private _WG04 As Double
    Private _WG05 As Double
    Private _WG06 As Double
    Private _WG07 As Double
    Private _WG08 As Double
    Private _WG09 As Double
    Private _WG10 As Double
    Private _WG11 As Double
    Private _WG12 As Double
    Private _WG13 As Double
    Private _WG14 As Double
    Private _WG15 As Double
    Private _WG16 As Double
    Private _WG17 As Double
    Private _WG18 As Double
    Private _WG19 As Double
    Private _WG20 As Double
    Private _EmailAdr1 As String
    Private _EmailAdr2 As String
    Private _EmailAdr3 As String
    Private _EmailAdr4 As String
    Private _EmailAdr5 As String
    Private _FB1 As String
    Private _FB2 As String
    Private _Strasse As String
    Private _Land As String
    Private _PLZ As String
    Private _Ort As String
    ''' <summary>
    ''' _Sort is a Long that matches the sort parameter and defaults to 0.
    ''' </summary>
    Private _Sort As Long
    Private _HTMLEmailText As String
    ''' <summary>
    ''' These POP3 settings are separate from the EPOP3 set declared further down, and the two sets
    ''' are filled independently.
    ''' </summary>
    Private _POP3Server As String
    Private _POP3MailFrom As String
    Private _POP3Username As String
    Private _POP3UsernameAntwort As String
    Private _POP3Password As String
    Private _Abteilung As String
    Private _SMSUsername As String
    Private _SMSKennwort As String
    ''' <summary>
    ''' The Controling counters are Longs, while the five amounts that follow are Doubles.
    ''' </summary>
    Private _ControlingWV As Long
    Private _ControlingGN As Long
    Private _ControlingBB As Long
    Private _ControlingKorr As Long
    Private _ControlingTelAn As Long
    Private _ControlingTelAb As Long
    Private _ControlingAuftrag As Long
    Private _ControlingAngebot As Long
    Private _ControlingBestell As Long
    Private _ControlingJN As Long
    Private _ControlingAuftragNetto As Double
    Private _ControlingAuftragMarge As Double
    Private _ControlingAngebotNetto As Double
    Private _ControlingAngebotMarge As Double
    Private _ControlingAngebotWertung As Double
    Private _Stundensatz As String
    Private _GehaltArt As String
    Private _Bank As String
    Private _KontoInhaber As String
    Private _BLZ As String
    Private _Kontonummer As String
    Private _Sozialversicherungsnummer As String
    Private _Notfall As String
    Private _GesunheitlicheVermerke As String
    Private _Ausbildung As String
    ''' <summary>
    ''' These employment dates are Strings. After the parameterless constructor they are Nothing,
    ''' not empty strings, so readers must handle Nothing.
    ''' </summary>
    Private _Eintrittdatum As String
    Private _Austrittdatum As String
    Private _Austrittsgrund As String
    Private _TaeglicheArbeitszeit As String
    Private _WoechentlicheArbeitszeit As String
    Private _Resturlaub As String
    Private _Urlaub As String
    Private _Urlaubgenommen As String
    Private _Staatsangehoerigkeit As String
    Private _Foto As String
    Private _UnterschriftEnglisch As String
    Private _BeanspruchterUrlaub As String
    Private _ResturlaubVJ As String
    Private _UrlaubProJahr As String
    Private _EPOP3Server As String
    Private _EPOP3Username As String
    Private _EPOP3Password As String
    ''' <summary>
    ''' This field is filled from the emismailjn constructor parameter, not from a parameter with a
    ''' matching name.
    ''' </summary>
    Private _ALTATECMailJN As Integer
    Private _dFeld1 As Double
    Private _dFeld2 As Double
    Private _dFeld3 As Double
    Private _dFeld4 As Double
    Private _dFeld5 As Double
    Private _dFeld6 As Double
    Private _dFeld7 As Double
    Private _dFeld8 As Double
    ''' <summary>
    ''' Like _Geburtstag, this holds DateTime.MinValue after the parameterless constructor, because
    ''' a DateTime field cannot be Nothing.
    ''' </summary>
    Private _TStamp As DateTime
    Private _Recht31 As Integer
    Private _Recht32 As Integer
    Private _Recht33 As Integer
    Private _Recht34 As Integer
    Private _Recht35 As Integer
    Private _Recht36 As Integer
    Private _Recht37 As Integer
    Private _Recht38 As Integer
    Private _Recht39 As Integer
    Private _Recht40 As Integer
    ''' <summary>
    ''' These Integer flags default to 0 and keep any Integer value the constructor receives.
    ''' </summary>
    Private _NurVtrAdressenJN As Integer
    Private _NurVtrAuftragJN As Integer
    Private _LoeschenMoeglichASP As Integer
    Private _LoeschenMoeglichAdr As Integer
    Private _ArtikelstammReadOnly As Integer
    Private _NurVtrAngebotJN As Integer
    Private _UrlaubsAnsprEintrJahr As String
    Private _UrlaubsAnsprAustrJahr As String
    Private _UrlaubsAnsprEinstieg As String
    Private _UrlaubsAnsprEinstiegJahr As String
    Private _AnwenderInaktiv As Integer
    Private _Provision As Double
    Private _ProvisionZ As String
    Private _KreditwJN As Integer
    Private _ASPBildJN As Integer
    Private _ArtNoAendernJN As Integer
    Private _NewsJN As Integer
    Private _VerkaufmitarbeiterJN As Integer
    Private _CrystalExportJN As Integer
    Private _ZVJN As Integer
    Private _MaxWVProTag As String
    ''' <summary>
    ''' These are weekday pairs, each an Integer day value followed by a Double hours value, from
    ''' Monday to Sunday.
    ''' </summary>
    Private _ArbeitstagMontag As Integer
    Private _ArbeitszeitMontag As Double
    Private _ArbeitstagDienstag As Integer
    Private _ArbeitszeitDienstag As Double
    Private _ArbeitstagMittwoch As Integer
    Private _ArbeitszeitMittwoch As Double
    Private _ArbeitstagDonnerstag As Integer
    Private _ArbeitszeitDonnerstag As Double
    Private _ArbeitstagFreitag As Integer
    Private _ArbeitszeitFreitag As Double
    Private _ArbeitstagSamstag As Integer
    Private _ArbeitszeitSamstag As Double
    Private _ArbeitstagSonntag As Integer
    Private _ArbeitszeitSonntag As Double
    Private _UnentgeldlicheUeberstunden As Double
    Private _Ubertragsstunden As Double
    ''' <summary>
    ''' These daily time-window Strings default to Nothing and are stored exactly as passed to the
    ''' constructor.
    ''' </summary>
    Private _MontagVon As String
    Private _MontagBis As String
    Private _DienstagVon As String
    Private _DienstagBis As String
    Private _MittwochVon As String
    Private _MittwochBis As String
    Private _DonnerstagVon As String
    Private _DonnerstagBis As String
    Private _FreitagVon As String
    Private _FreitagBis As String
    Private _SamstagVon As String
    Private _SamstagBis As String
    Private _SonntagVon As String
    Private _SonntagBis As String
    ''' <summary>
    ''' These seven Double break values default to 0 and are not linked to the time-window strings
    ''' above.
    ''' </summary>
    Private _PauseMontag As Double
    Private _PauseDienstag As Double
    Private _PauseMittwoch As Double
    Private _PauseDonnerstag As Double
    Private _PauseFreitag As Double
    Private _PauseSamstag As Double
    Private _PauseSonntag As Double
    Private _Recht41 As Integer
    Private _DienstortPrivatJN As Integer
    Private _AussendienstJN As Integer
    ''' <summary>
    ''' _Soll is a Double that defaults to 0 when the parameterless constructor is used.
    ''' </summary>
    Private _Soll As Double
    Private _KernzeitIgnorierenJN As Integer
    ''' <summary>
    ''' _Hash is the last field and is filled from the final hash parameter; it is independent of
    ''' _Passwort.
    ''' </summary>
    Private _Hash As String

End Class
