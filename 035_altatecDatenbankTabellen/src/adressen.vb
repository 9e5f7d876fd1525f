Partial Public Class adressen
    Inherits altatec.MVVM.EntitieBase

#Region "Konstruktoren"
    ''' <summary>
    ''' A new record starts with ALTATECNummer = -1 rather than the Long default 0. Every other
    ''' field keeps its type default: Nothing for strings, 0 for numbers, and 0001-01-01 00:00 for
    ''' Date.
    ''' </summary>
    Public Sub New()
        ' The backing field is written directly rather than through the ALTATECNummer property, so
        ' building a record this way raises no change notification. The -1 lets code tell a record
        ' made here apart from one whose ALTATECNummer was set to 0.
        _ALTATECNummer = -1
    End Sub


    ''' <summary>
    ''' Every value is passed by position, and long runs of parameters share a type. Swapping two
    ''' neighbouring String, Long or Date arguments still compiles and silently stores each value in
    ''' the other's field. Callers must follow this exact order. For example, sonstigesdouble02
    ''' comes before sonstigesdouble01.
    ''' </summary>
    Public Sub New(ByVal emisnummer As Long, ByVal matchcode As String, ByVal fb1 As String, ByVal fb2 As String, ByVal fb3 As String, ByVal strasse As String, ByVal land As String, ByVal plz As String, ByVal ort As String, ByVal postfach_plz As String, ByVal postfach As String, ByVal postfach_verwenden As Integer, ByVal bundesland As String, ByVal bemerkung As String, ByVal telefon As String, ByVal telefax As String, ByVal email As String, ByVal internet As String, ByVal adressgruppe As String, ByVal brachne As String, ByVal firmengroesse As String, ByVal vertreter As String, ByVal geändert_von As String, ByVal geändert_am As Date, ByVal angelegt_von As String, ByVal angelegt_am As Date, ByVal serienbrief As Integer, ByVal zahlungsbedingungen As String, ByVal rabatt1 As Double, ByVal rabatt2 As Long, ByVal rabatt3 As Long, ByVal rabatt4 As Long, ByVal wahrenumsatzvj As String, ByVal wahrenumsatzlj As String, ByVal wahrenumsatzgesamt As String, ByVal wahrenumsatzvjeuro As String, ByVal wahrenumsatzljeuro As String, ByVal wahrenumsatzgesamteuro As String, ByVal abckunde As String, ByVal zahlungsgewohnheiten As Long, ByVal dmoffen As String, ByVal eurooffen As String, ByVal kredit As String, ByVal krediteuro As String, ByVal mahndurchschnitt As String, ByVal waehrung As String, ByVal abc As String, ByVal stammrufnummer As String, ByVal attraktivitätsfaktor As String, ByVal sap As String, ByVal kontakt As String, ByVal basisnr As String, ByVal letzteaktion_von As String, ByVal letzteaktion_am As Date, ByVal ustid As String, ByVal lieferbedingungen As String, ByVal lieferart As String, ByVal kundenart As Integer, ByVal bank As String, ByVal blz As String, ByVal kontonummer As String, ByVal temp As Long, ByVal telefonbem As String, ByVal telefon2 As String, ByVal telefon2bem As String, ByVal telefon3 As String, ByVal telefon3bem As String, ByVal sonstiges1 As String, ByVal sonstiges2 As String, ByVal sonstiges3 As String, ByVal ustidbezeichnung As String, ByVal eigenekundennr As String, ByVal lieferantenportoeuro As String, ByVal lieferantenportodm As String, ByVal lieferantenportofreieuro As String, ByVal lieferantenportofreidm As String, ByVal lieferantenrabatt As String, ByVal mwst As String, ByVal privat As Integer, ByVal auftragsmemo As String, ByVal kundennummer As Double, ByVal lieferantennummer As Double, ByVal fibukontonummer As Long, ByVal zahlungsziel As Long, ByVal skontoprozent As Long, ByVal skontoziel As Long, ByVal khkkz As Integer, ByVal zahlwahrenumsatzvj As Double, ByVal zahlwahrenumsatzlj As Double, ByVal zahlwahrenumsatzgesamt As Double, ByVal zahloffen As Double, ByVal auftragzusatztext As String, ByVal sonstigesjn01 As Integer, ByVal sonstigesjn02 As Integer, ByVal sonstigesjn03 As Integer, ByVal sonstigesjn04 As Integer, ByVal sonstigesjn05 As Integer, ByVal sonstigesjn06 As Integer, ByVal sonstigesjn07 As Integer, ByVal sonstigesjn08 As Integer, ByVal sonstigesjn09 As Integer, ByVal sonstigesjn10 As Integer, ByVal sonstigestext01 As String, ByVal sonstigestext02 As String, ByVal sonstigestext03 As String, ByVal sonstigestext04 As String, ByVal sonstigestext05 As String, ByVal sonstigestext06 As String, ByVal sonstigestext07 As String, ByVal sonstigestext08 As String, ByVal sonstigestext09 As String, ByVal sonstigestext10 As String, ByVal sonstigesmemo01 As String, ByVal sonstigesmemo02 As String, ByVal sonstigesmemo03 As String, ByVal sonstigesmemo04 As String, ByVal sonstigesmemo05 As String, ByVal sonstigesmemo06 As String, ByVal sonstigesmemo07 As String, ByVal sonstigesmemo08 As String, ByVal sonstigesmemo09 As String, ByVal sonstigesmemo10 As String, ByVal besuchenallextage As Long, ByVal letzterbesuch As Date, ByVal letzterbesuchvon As String, ByVal naechsterbesuch As Date, ByVal tourgebiet As String, ByVal ue48 As Long, ByVal ue49 As Integer, ByVal ue50 As Long, ByVal fuzzy As String, ByVal kopienab As String, ByVal kopienli As String, ByVal kopienrg As String, ByVal kopiengs As String, ByVal ccstatus As String, ByVal ccsort As Long, ByVal ccnummer As Long, ByVal cctermin As Date, ByVal ccuser As String, ByVal anredea As String, ByVal preisgruppe As String, ByVal steuerschluessel As String, ByVal customers_id As Long, ByVal customers_email As String, ByVal home As String, ByVal zollnummer As String, ByVal strasse2 As String, ByVal ortszeit As Long, ByVal steuernummer As String, ByVal rabattgruppe As Long, ByVal sonstigesdate01 As Date, ByVal sonstigesdate02 As Date, ByVal sonstigesdouble02 As Double, ByVal sonstigesdouble01 As Double, ByVal sonstigesdate03 As Date, ByVal sonstigesdate04 As Date, ByVal transportversprozenz As Double, ByVal sammelrechnungjn As Integer, ByVal iban As String, ByVal bic As String, ByVal kreditcardtyp As String, ByVal kreditcardnr As String, ByVal kreditcardcvc As String, ByVal kreditcardmonat As String, ByVal kreditcardjahr As String, ByVal tempjn As Integer, ByVal weblogin As String, ByVal webkennwort As String, ByVal adressart As String, ByVal sammelrngtage As String, ByVal eol As Integer, ByVal unteradressgruppe As String, ByVal chance As String, ByVal sbjn As Integer, ByVal zahlwahrenumsatzvvj As Double, ByVal zahlwahrenumsatzvvvj As Double, ByVal llieferbedingungen As String, ByVal llieferart As String, ByVal lzahlungsbedingungen As String, ByVal kundenstatus As String, ByVal tstamp As Date, ByVal kreditwuerdigjn As Integer, ByVal dblliefskontotage As Double, ByVal dblliefskontoprozent As Double, ByVal dblliefnettotage As Double, ByVal dblliefgumsatz As Double, ByVal dblekzoll As Double, ByVal dbleknebenkosten As Double, ByVal telefaxbuchhaltung As String, ByVal soll As String, ByVal geplantesteigerung As String, ByVal istsollprognose As String, ByVal oeffentlich As Integer, ByVal sbaspname As String, ByVal sbmethode As String, ByVal sbvorlage As String, ByVal sbaspnummer As Long, ByVal sbwnjn As Integer, ByVal nichtkreditwürdigjn As Integer, ByVal sstufe As Long, ByVal rngviaemailjn As Integer, ByVal rngemailadresse As String, ByVal sonstigesdatum01 As Date, ByVal sonstigesdatum02 As Date, ByVal sonstigesdatum03 As Date, ByVal sonstigesdatum04 As Date, ByVal sonstigesdatum05 As Date, ByVal niederlassung As String, ByVal sonstigesdbl01 As Double, ByVal sonstigesdbl02 As Double, ByVal sonstigesdbl03 As Double, ByVal sonstigesdbl04 As Double, ByVal emiskundejn As Integer, ByVal emiskundejnaktiv As Integer, ByVal emiswebkundejn As Integer, ByVal lizenzencrm As Long, ByVal lizenzenerp As Long, ByVal lizenzenmt As Long, ByVal lizenzenweb As Long, ByVal lizenzenshop As Long, ByVal lizenzenoulsync As Long, ByVal lizenzenzeiterfassung As Long, ByVal wvjn As Integer, ByVal wvzusatzjn As Integer, ByVal wvpremiumjn As Integer, ByVal wvgekuendigtjn As Integer, ByVal referenzjn As Integer, ByVal vpartnerjn As Integer, ByVal altatec_updatejn As Integer, ByVal lizenzbem As String, ByVal wvzusatz As String, ByVal haschanged As Long, ByVal sonstigesjn11 As Integer, ByVal dblmindestbestellwert As Double, ByVal dblmindestverkaufswert As Double, ByVal sonstigestext11 As String, ByVal upskdnr As String, ByVal upsqvnemail As String, ByVal letztegn As Date, ByVal sonstigestext12 As String)

        _ALTATECNummer = -1
        ' emisnummer becomes ALTATECNummer. Passing -1 leaves this field in the same state as the
        ' parameterless constructor.
        _ALTATECNummer = emisnummer
        ' Each assignment goes straight to a backing field and never through a property setter, so
        ' this constructor raises no NotifyPropertyChanged call for any field.
        _MatchCode = matchcode
        ' Strings are stored exactly as passed. Nothing stays Nothing, "" stays empty and
        ' surrounding spaces are kept, because nothing in this constructor trims or checks a
        ' value.
        _FB1 = fb1
        _FB2 = fb2
        _FB3 = fb3
        ' Strasse and Strasse2 are independent fields. The strasse2 parameter sits far down the
        ' list next to zollnummer and ortszeit, so filling one leaves the other at whatever its
        ' own argument holds.
        _Strasse = strasse
        _Land = land
        ' PLZ is a String, so a code with a leading zero such as "01067" keeps all five
        ' characters. A numeric type would turn it into 1067.
        _PLZ = plz
        _Ort = ort
        ' Postfach_PLZ and Postfach are stored beside PLZ and Ort with no link between them.
        ' Nothing here chooses between the street address and the Postfach address, so both sets
        ' are kept as passed.
        _Postfach_PLZ = postfach_plz
        _Postfach = postfach
        ' With Option Strict Off, a Boolean passed for this Integer is converted by Visual Basic
        ' rules, so True arrives as -1 and False as 0. Code that tests for 1 would miss a True
        ' that came in this way.
        _Postfach_verwenden = postfach_verwenden
        _Bundesland = bundesland
        _Bemerkung = bemerkung
        _Telefon = telefon
        _Telefax = telefax
        _EMail = email
        _Internet = internet
        _Adressgruppe = adressgruppe
        _Brachne = brachne
        _Firmengroesse = firmengroesse
        _Vertreter = vertreter
        _Geändert_von = geändert_von
        ' With Option Strict Off, a string handed to one of these Date parameters is converted at
        ' run time. It throws InvalidCastException if it cannot be read as a date.
        _Geändert_am = geändert_am
        _Angelegt_von = angelegt_von
        _Angelegt_am = angelegt_am
        ' Serienbrief is copied as an Integer with no mapping to a Boolean, so any value from
        ' -2147483648 to 2147483647 is kept.
        _Serienbrief = serienbrief
        _Zahlungsbedingungen = zahlungsbedingungen
        ' rabatt1 is declared Double in the parameter list, while rabatt2 to rabatt4 are Long. Of
        ' the four, only Rabatt1 keeps a fraction such as 2.5 exactly as given.
        _Rabatt1 = rabatt1
        _Rabatt2 = rabatt2
        _Rabatt3 = rabatt3
        _Rabatt4 = rabatt4
        ' The six Wahrenumsatz strings are copied in parameter order: vj, lj and gesamt first,
        ' then the three Euro forms. The two groups are never compared or converted against each
        ' other here.
        _Wahrenumsatzvj = wahrenumsatzvj
        _Wahrenumsatzlj = wahrenumsatzlj
        _Wahrenumsatzgesamt = wahrenumsatzgesamt
        _WahrenumsatzVJEuro = wahrenumsatzvjeuro
        _WahrenumsatzLJEuro = wahrenumsatzljeuro
        _WahrenumsatzGesamtEuro = wahrenumsatzgesamteuro
        _ABCKunde = abckunde
        ' Zahlungsgewohnheiten is a Long, while most neighbouring payment fields are strings. A
        ' caller holding text must convert it before passing it in.
        _Zahlungsgewohnheiten = zahlungsgewohnheiten
        ' DMOffen and EuroOffen are strings, while ZahlOffen further down is a Double. All three
        ' come from separate arguments, so they agree only if the caller made them agree.
        _DMOffen = dmoffen
        _EuroOffen = eurooffen
        ' Kredit and KreditEuro follow the same pattern: two independent strings, with neither
        ' derived from the other.
        _Kredit = kredit
        _KreditEuro = krediteuro
        _Mahndurchschnitt = mahndurchschnitt
        _Waehrung = waehrung
        _ABC = abc
        _StammRufNummer = stammrufnummer
        _Attraktivitätsfaktor = attraktivitätsfaktor
        _SAP = sap
        _Kontakt = kontakt
        _BasisNr = basisnr
        _LetzteAktion_Von = letzteaktion_von
        ' LetzteAktion_Von and LetzteAktion_AM are set independently. A name paired with the Date
        ' default 0001-01-01 is therefore possible.
        _LetzteAktion_AM = letzteaktion_am
        ' USTID and USTIDBezeichnung are separate strings whose parameters lie far apart in the
        ' list. Neither is filled from the other.
        _USTID = ustid
        _Lieferbedingungen = lieferbedingungen
        _Lieferart = lieferart
        ' Kundenart is copied as an Integer with no mapping to named values, so any number the
        ' caller chose is kept.
        _Kundenart = kundenart
        _Bank = bank
        ' BLZ and KontoNummer are strings kept beside the later IBAN and BIC fields. The
        ' constructor neither builds IBAN from them nor splits IBAN into them.
        _BLZ = blz
        _KontoNummer = kontonummer
        ' TEMP is a Long, and TempJN, assigned later, is an Integer. They are different fields of
        ' different types despite the similar names.
        _TEMP = temp
        _TelefonBem = telefonbem
        _Telefon2 = telefon2
        _Telefon2Bem = telefon2bem
        _Telefon3 = telefon3
        _Telefon3Bem = telefon3bem
        _Sonstiges1 = sonstiges1
        _Sonstiges2 = sonstiges2
        _Sonstiges3 = sonstiges3
        _USTIDBezeichnung = ustidbezeichnung
        ' EigeneKundenNr is text, whereas Kundennummer below is a Double. A value such as "K-0042"
        ' fits only the former.
        _EigeneKundenNr = eigenekundennr
        _LieferantenPortoEuro = lieferantenportoeuro
        _LieferantenPortoDM = lieferantenportodm
        _LieferantenPortoFreiEuro = lieferantenportofreieuro
        _LieferantenPortoFreiDM = lieferantenportofreidm
        _Lieferantenrabatt = lieferantenrabatt
        ' MwSt is kept as a string, so "7" and "7,0" remain different values. Any arithmetic with
        ' it needs parsing first.
        _MwSt = mwst
        ' Privat is an Integer, not a Boolean, and is copied unchanged.
        _Privat = privat
        _AuftragsMemo = auftragsmemo
        ' Kundennummer and Lieferantennummer are Double. Whole numbers stay exact only up to 2^53
        ' (9007199254740992). Larger numbers can lose their last digits.
        _Kundennummer = kundennummer
        _Lieferantennummer = lieferantennummer
        ' FIBUKontonummer is a Long, so it holds whole numbers exactly up to 9223372036854775807.
        ' The Double number fields just above it are exact only to a much lower limit.
        _FIBUKontonummer = fibukontonummer
        ' Zahlungsziel, SkontoProzent and SkontoZiel are Long and take whole numbers only. The
        ' dblLiefSkontoTage and dblLiefNettoTage fields further down are Double and can take
        ' fractions.
        _Zahlungsziel = zahlungsziel
        _SkontoProzent = skontoprozent
        _SkontoZiel = skontoziel
        ' KHKKZ is an Integer copied as passed.
        _KHKKZ = khkkz
        ' ZahlWahrenumsatzVJ, LJ and Gesamt are Double forms of the Wahrenumsatz strings. Both
        ' forms are set from separate arguments and nothing keeps them equal. The later VVJ and
        ' VVVJ figures exist only as Double.
        _ZahlWahrenumsatzVJ = zahlwahrenumsatzvj
        _ZahlWahrenumsatzLJ = zahlwahrenumsatzlj
        _ZahlWahrenumsatzGesamt = zahlwahrenumsatzgesamt
        _ZahlOffen = zahloffen
        _AuftragZusatzText = auftragzusatztext
        ' SonstigesJN01 to JN10 are assigned in numeric order. SonstigesJN11 comes from a
        ' parameter near the end of the list and is set much later.
        _SonstigesJN01 = sonstigesjn01
        _SonstigesJN02 = sonstigesjn02
        _SonstigesJN03 = sonstigesjn03
        _SonstigesJN04 = sonstigesjn04
        _SonstigesJN05 = sonstigesjn05
        _SonstigesJN06 = sonstigesjn06
        _SonstigesJN07 = sonstigesjn07
        _SonstigesJN08 = sonstigesjn08
        _SonstigesJN09 = sonstigesjn09
        _SonstigesJN10 = sonstigesjn10
        ' SonstigesText01 to Text10 are likewise set here, while SonstigesText11 and
        ' SonstigesText12 are set near the end. The numbering is continuous but the arguments are
        ' not adjacent.
        _SonstigesText01 = sonstigestext01
        _SonstigesText02 = sonstigestext02
        _SonstigesText03 = sonstigestext03
        _SonstigesText04 = sonstigestext04
        _SonstigesText05 = sonstigestext05
        _SonstigesText06 = sonstigestext06
        _SonstigesText07 = sonstigestext07
        _SonstigesText08 = sonstigestext08
        _SonstigesText09 = sonstigestext09
        _SonstigesText10 = sonstigestext10
        ' The memo strings have no length limit in this class, so any text a String can hold is
        ' stored.
        _SonstigesMemo01 = sonstigesmemo01
        _SonstigesMemo02 = sonstigesmemo02
        _SonstigesMemo03 = sonstigesmemo03
        _SonstigesMemo04 = sonstigesmemo04
        _SonstigesMemo05 = sonstigesmemo05
        _SonstigesMemo06 = sonstigesmemo06
        _SonstigesMemo07 = sonstigesmemo07
        _SonstigesMemo08 = sonstigesmemo08
        _SonstigesMemo09 = sonstigesmemo09
        _SonstigesMemo10 = sonstigesmemo10
        ' BesuchenAlleXTage, LetzterBesuch and NaechsterBesuch are set independently.
        ' NaechsterBesuch is not computed from LetzterBesuch plus the day count: with a count of
        ' 30, it still holds only whatever date was passed.
        _BesuchenAlleXTage = besuchenallextage
        _LetzterBesuch = letzterbesuch
        _LetzterBesuchVon = letzterbesuchvon
        _NaechsterBesuch = naechsterbesuch
        _TourGebiet = tourgebiet
        ' ue48 and ue50 are Long and ue49 is Integer, matching the field types one to one, so
        ' these three assignments need no conversion.
        _Ue48 = ue48
        _Ue49 = ue49
        _Ue50 = ue50
        ' Fuzzy is stored as passed. Nothing in this class derives it from MatchCode or any other
        ' field.
        _Fuzzy = fuzzy
        _KopienAB = kopienab
        _KopienLI = kopienli
        _KopienRG = kopienrg
        _KopienGS = kopiengs
        ' The CC group mixes types: CCStatus and CCUser are strings, CCSort and CCNummer are Long,
        ' and CCTermin is a Date. With Option Strict On, a swap across types fails to compile, but
        ' swapping CCSort and CCNummer compiles either way.
        _CCStatus = ccstatus
        _CCSort = ccsort
        _CCNummer = ccnummer
        _CCTermin = cctermin
        _CCUser = ccuser
        _AnredeA = anredea
        _Preisgruppe = preisgruppe
        _SteuerSchluessel = steuerschluessel
        ' customers_id and customers_email keep lower case and underscores in both parameter and
        ' field, so searches must use exactly that spelling.
        _customers_id = customers_id
        _customers_email = customers_email
        _Home = home
        _Zollnummer = zollnummer
        _Strasse2 = strasse2
        _Ortszeit = ortszeit
        _Steuernummer = steuernummer
        _RabattGruppe = rabattgruppe
        ' These six assignments follow the parameter order exactly, which puts the Double pair
        ' between SonstigesDate02 and SonstigesDate03. A caller filling the dates must leave two
        ' Double slots after sonstigesdate02.
        _SonstigesDate01 = sonstigesdate01
        _SonstigesDate02 = sonstigesdate02
        _SonstigesDouble02 = sonstigesdouble02
        _SonstigesDouble01 = sonstigesdouble01
        _SonstigesDate03 = sonstigesdate03
        _SonstigesDate04 = sonstigesdate04
        ' TransportversProzenz is stored as given. No range is enforced here, so 0, negative or
        ' values above 100 are all kept.
        _TransportversProzenz = transportversprozenz
        ' SammelRechnungJN is an Integer flag, while SammelRngTage below is a String. The two are
        ' not checked against each other.
        _SammelRechnungJN = sammelrechnungjn
        _IBAN = iban
        _BIC = bic
        ' The card fields are plain strings copied as given. Because month and year are strings,
        ' "05" keeps its leading zero, and "5" and "05" are different values.
        _KreditCardTyp = kreditcardtyp
        _KreditCardNr = kreditcardnr
        _KreditCardCVC = kreditcardcvc
        _KreditCardMonat = kreditcardmonat
        _KreditCardJahr = kreditcardjahr
        _TempJN = tempjn
        ' WEBLogin and WEBKennwort are copied as plain strings with no transformation in this
        ' class.
        _WEBLogin = weblogin
        _WEBKennwort = webkennwort
        _Adressart = adressart
        _SammelRngTage = sammelrngtage
        ' EOL is an Integer copied unchanged.
        _EOL = eol
        _UnterAdressgruppe = unteradressgruppe
        _Chance = chance
        ' SBJN is an Integer. The other SB fields assigned later (SBASPName, SBMethode, SBVorlage,
        ' SBASPNummer and SBWNJN) are not tied to it here.
        _SBJN = sbjn
        _ZahlWahrenumsatzVVJ = zahlwahrenumsatzvvj
        _ZahlWahrenumsatzVVVJ = zahlwahrenumsatzvvvj
        ' LLieferbedingungen, LLieferart and LZahlungsbedingungen are separate from
        ' Lieferbedingungen, Lieferart and Zahlungsbedingungen set earlier. Each one takes its own
        ' argument.
        _LLieferbedingungen = llieferbedingungen
        _LLieferart = llieferart
        _LZahlungsbedingungen = lzahlungsbedingungen
        _Kundenstatus = kundenstatus
        ' TStamp is copied from the argument like every other field. This class never sets it
        ' itself.
        _TStamp = tstamp
        ' KreditwuerdigJN and NichtKreditwürdigJN are two independent Integers. Nothing here keeps
        ' them opposite, so both can be 1 or both 0.
        _KreditwuerdigJN = kreditwuerdigjn
        ' The dblLief fields are Double, so a term such as 14.5 days or 2.5 percent is kept
        ' exactly as passed.
        _dblLiefSkontoTage = dblliefskontotage
        _dblLiefSkontoProzent = dblliefskontoprozent
        _dblLiefNettoTage = dblliefnettotage
        _dblLiefGUmsatz = dblliefgumsatz
        ' dblEKZoll and dblEKNebenkosten are Double and stored without any range check, so
        ' negatives are kept.
        _dblEKZoll = dblekzoll
        _dblEKNebenkosten = dbleknebenkosten
        ' TelefaxBuchhaltung is separate from Telefax, and setting one never fills the other.
        _TelefaxBuchhaltung = telefaxbuchhaltung
        ' Soll, GeplanteSteigerung and IstSollPrognose are strings, so any figures in them must be
        ' parsed before arithmetic.
        _Soll = soll
        _GeplanteSteigerung = geplantesteigerung
        _IstSollPrognose = istsollprognose
        ' Oeffentlich is an Integer flag copied unchanged.
        _Oeffentlich = oeffentlich
        _SBASPName = sbaspname
        _SBMethode = sbmethode
        _SBVorlage = sbvorlage
        _SBASPNummer = sbaspnummer
        _SBWNJN = sbwnjn
        _NichtKreditwürdigJN = nichtkreditwürdigjn
        ' SStufe is a Long copied as passed.
        _SStufe = sstufe
        ' RngViaEmailJN and RngEmailAdresse are kept apart from EMail. The constructor does not
        ' fall back to EMail when rngemailadresse is Nothing or empty.
        _RngViaEmailJN = rngviaemailjn
        _RngEmailAdresse = rngemailadresse
        ' The five SonstigesDatum fields are assigned in order. Because a Date cannot be Nothing,
        ' an absent date arrives as whatever value the caller substituted.
        _SonstigesDatum01 = sonstigesdatum01
        _SonstigesDatum02 = sonstigesdatum02
        _SonstigesDatum03 = sonstigesdatum03
        _SonstigesDatum04 = sonstigesdatum04
        _SonstigesDatum05 = sonstigesdatum05
        ' Niederlassung is a String stored as given.
        _Niederlassung = niederlassung
        ' SonstigesDBL01 to DBL04 are assigned in numeric order, unlike the SonstigesDouble pair
        ' above.
        _SonstigesDBL01 = sonstigesdbl01
        _SonstigesDBL02 = sonstigesdbl02
        _SonstigesDBL03 = sonstigesdbl03
        _SonstigesDBL04 = sonstigesdbl04
        ' The parameter names here do not match the field names (emiskundejn into _altatecKundeJN,
        ' emiskundejnaktiv into _altatecKundeJNaktiv, emiswebkundejn into _emiswebKundeJN).
        ' Searching for one name will not find the other.
        _altatecKundeJN = emiskundejn
        _altatecKundeJNaktiv = emiskundejnaktiv
        _emiswebKundeJN = emiswebkundejn
        ' The seven licence counts are copied one to one in parameter order. They are not summed
        ' or compared here.
        _LizenzenCRM = lizenzencrm
        _LizenzenERP = lizenzenerp
        _LizenzenMT = lizenzenmt
        _LizenzenWEB = lizenzenweb
        _LizenzenShop = lizenzenshop
        _LizenzenOulSync = lizenzenoulsync
        _LizenzenZeiterfassung = lizenzenzeiterfassung
        ' WVJN, WVZusatzJN, WVPremiumJN and WVGekuendigtJN are independent Integers. A record can
        ' carry WVGekuendigtJN together with WVJN or WVPremiumJN set, because no combination is
        ' rejected.
        _WVJN = wvjn
        _WVZusatzJN = wvzusatzjn
        _WVPremiumJN = wvpremiumjn
        _WVGekuendigtJN = wvgekuendigtjn
        ' ReferenzJN and VPartnerJN are Integer flags copied unchanged.
        _ReferenzJN = referenzjn
        _VPartnerJN = vpartnerjn
        ' altatec_UpdateJN mixes lower and upper case with an underscore, so searches must use
        ' this exact spelling.
        _altatec_UpdateJN = altatec_updatejn
        ' LizenzBem and WVZusatz are strings, separate from the WVZusatzJN flag set above.
        _LizenzBem = lizenzbem
        _WVZusatz = wvzusatz
        ' HasChanged only holds what the caller passes in. None of the property setters below
        ' update it, so it does not track edits made after construction.
        _HasChanged = haschanged
        ' SonstigesJN11 continues the JN01 to JN10 series but takes its value from a parameter
        ' near the end of the list.
        _SonstigesJN11 = sonstigesjn11
        ' The two minimum values are Double and unchecked, so 0 or a negative amount is stored as
        ' given.
        _dblMindestBestellWert = dblmindestbestellwert
        _dblMindestverkaufsWert = dblmindestverkaufswert
        _SonstigesText11 = sonstigestext11
        _UPSKdNr = upskdnr
        _UPSQVNEmail = upsqvnemail
        ' The list ends with letztegn and sonstigestext12, a Date followed by a String. A call
        ' that leaves out either one no longer matches this signature.
        _LetzteGN = letztegn
        _SonstigesText12 = sonstigestext12
    End Sub
#End Region

    ''' <summary>
    ''' The backing field is a Long, so the -1 used for a new record and any number up to
    ''' 9223372036854775807 both fit.
    ''' </summary>
    Private _ALTATECNummer As Long
    ''' <summary>
    ''' Every property follows the same pattern. The setter stores the value and then raises a
    ''' change notification, even when the new value equals the old one. Bound views therefore
    ''' refresh on every assignment.
    ''' </summary>
    Property ALTATECNummer As Long
        Set(value As Long)
            ' The setter does no validation, so 0, -1 or any negative number can be assigned after
            ' construction. Doing so replaces the -1 a new record started with.
            _ALTATECNummer = value
            ' The name passed to NotifyPropertyChanged must match the property name exactly,
            ' including case and umlauts. If a property is renamed without renaming this string,
            ' bound views stop updating.
            NotifyPropertyChanged("ALTATECNummer")
        End Set
        Get
            ' The getter returns the stored field with no lookup or computation.
            Return _ALTATECNummer
        End Get
    End Property

    Private _MatchCode As String
    ''' <summary>
    ''' MatchCode is a plain String property. Setting Nothing or "" is accepted and still raises the
    ''' notification.
    ''' </summary>
    Property MatchCode As String
        Set(value As String)
            _MatchCode = value
            ' The field is written before NotifyPropertyChanged runs, so anything that call
            ' triggers and that reads MatchCode gets the new value.
            NotifyPropertyChanged("MatchCode")
        End Set
        Get
            Return _MatchCode
        End Get
    End Property

    Private _FB1 As String
    ''' <summary>
    ''' FB1, FB2 and FB3 are three independent properties, and none of their setters touches the
    ''' others.
    ''' </summary>
    Property FB1 As String
        Set(value As String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
        Get
            Return _FB1
        End Get
    End Property

    Private _FB2 As String
    Property FB2 As String
        Set(value As String)
            _FB2 = value
            NotifyPropertyChanged("FB2")
        End Set
        Get
            Return _FB2
        End Get
    End Property

    Private _FB3 As String
    Property FB3 As String
        Set(value As String)
            _FB3 = value
            NotifyPropertyChanged("FB3")
        End Set
        Get
            Return _FB3
        End Get
    End Property

    Private _Strasse As String
    ''' <summary>
    ''' Setting Strasse does not change Strasse2, and no notification is raised for it.
    ''' </summary>
    Property Strasse As String
        Set(value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
        Get
            Return _Strasse
        End Get
    End Property

    Private _Land As String
    Property Land As String
        Set(value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
        Get
            Return _Land
        End Get
    End Property

    Private _PLZ As String
    ''' <summary>
    ''' The setter checks no format, so "1234", "ABC" or an empty string is stored and announced
    ''' alike.
    ''' </summary>
    Property PLZ As String
        Set(value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
        Get
            Return _PLZ
        End Get
    End Property

    Private _Ort As String
    ''' <summary>
    ''' Setting Ort does not update PLZ, Land or Bundesland. Each address part changes only when it
    ''' is assigned itself.
    ''' </summary>
    Property Ort As String
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
        Get
            Return _Ort
        End Get
    End Property

    Private _Postfach_PLZ As String
    Property Postfach_PLZ As String
        Set(value As String)
            _Postfach_PLZ = value
            NotifyPropertyChanged("Postfach_PLZ")
        End Set
        Get
            Return _Postfach_PLZ
        End Get
    End Property

    Private _Postfach As String
    Property Postfach As String
        Set(value As String)
            _Postfach = value
            NotifyPropertyChanged("Postfach")
        End Set
        Get
            Return _Postfach
        End Get
    End Property

    ''' <summary>
    ''' Postfach_verwenden is an Integer, not a Boolean. Any Integer is accepted and stored
    ''' unchanged.
    ''' </summary>
    Private _Postfach_verwenden As Integer
    ''' <summary>
    ''' Changing Postfach_verwenden announces only its own name. Postfach and Postfach_PLZ get no
    ''' notification from it.
    ''' </summary>
    Property Postfach_verwenden As Integer
        Set(value As Integer)
            _Postfach_verwenden = value
            NotifyPropertyChanged("Postfach_verwenden")
        End Set
        Get
            Return _Postfach_verwenden
        End Get
    End Property

    Private _Bundesland As String
    Property Bundesland As String
        Set(value As String)
            _Bundesland = value
            NotifyPropertyChanged("Bundesland")
        End Set
        Get
            Return _Bundesland
        End Get
    End Property

    Private _Bemerkung As String
    Property Bemerkung As String
        Set(value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
        Get
            Return _Bemerkung
        End Get
    End Property

    Private _Telefon As String
    ''' <summary>
    ''' Telefon is independent of Telefon2, Telefon3 and their Bem texts, which the full constructor
    ''' fills from their own arguments.
    ''' </summary>
    Property Telefon As String
        Set(value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
        Get
            Return _Telefon
        End Get
    End Property

    Private _Telefax As String
    Property Telefax As String
        Set(value As String)
            _Telefax = value
            NotifyPropertyChanged("Telefax")
        End Set
        Get
            Return _Telefax
        End Get
    End Property

    Private _EMail As String
    ''' <summary>
    ''' EMail is not checked for address format, so a value such as "abc" is stored like any other.
    ''' </summary>
    Property EMail As String
        Set(value As String)
            _EMail = value
            NotifyPropertyChanged("EMail")
        End Set
        Get
            Return _EMail
        End Get
    End Property

    Private _Internet As String
    Property Internet As String
        Set(value As String)
            _Internet = value
            NotifyPropertyChanged("Internet")
        End Set
        Get
            Return _Internet
        End Get
    End Property

    Private _Adressgruppe As String
    Property Adressgruppe As String
        Set(value As String)
            _Adressgruppe = value
            NotifyPropertyChanged("Adressgruppe")
        End Set
        Get
            Return _Adressgruppe
        End Get
    End Property

    Private _Brachne As String
    ''' <summary>
    ''' The property is named Brachne exactly as written, and bindings and notification handlers
    ''' must use that spelling.
    ''' </summary>
    Property Brachne As String
        Set(value As String)
            _Brachne = value
            NotifyPropertyChanged("Brachne")
        End Set
        Get
            Return _Brachne
        End Get
    End Property

    Private _Firmengroesse As String
    Property Firmengroesse As String
        Set(value As String)
            _Firmengroesse = value
            NotifyPropertyChanged("Firmengroesse")
        End Set
        Get
            Return _Firmengroesse
        End Get
    End Property

    Private _Vertreter As String
    Property Vertreter As String
        Set(value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
        Get
            Return _Vertreter
        End Get
    End Property

    ''' <summary>
    ''' Geändert_von, Geändert_am and the other names with umlauts are used as property names and in
    ''' notification strings. Bindings have to spell them with the same characters.
    ''' </summary>
    Private _Geändert_von As String
    Property Geändert_von As String
        Set(value As String)
            _Geändert_von = value
            NotifyPropertyChanged("Geändert_von")
        End Set
        Get
            Return _Geändert_von
        End Get
    End Property

    ''' <summary>
    ''' Date is a value type and cannot hold Nothing. A missing date has to be mapped to some real
    ''' value before it reaches this record, and the default is 0001-01-01 00:00.
    ''' </summary>
    Private _Geändert_am As Date
    Property Geändert_am As Date
        Set(value As Date)
            _Geändert_am = value
            NotifyPropertyChanged("Geändert_am")
        End Set
        Get
            Return _Geändert_am
        End Get
    End Property

    Private _Angelegt_von As String
    ''' <summary>
    ''' Setting Angelegt_von does not touch Angelegt_am, Geändert_von or Geändert_am. The audit
    ''' fields change only when each one is assigned.
    ''' </summary>
    Property Angelegt_von As String
        Set(value As String)
            _Angelegt_von = value
            NotifyPropertyChanged("Angelegt_von")
        End Set
        Get
            Return _Angelegt_von
        End Get
    End Property

    Private _Angelegt_am As Date
    ''' <summary>
    ''' Any Date is accepted, including one later than Geändert_am. No order between the two is
    ''' enforced.
    ''' </summary>
    Property Angelegt_am As Date
        Set(value As Date)
            _Angelegt_am = value
            NotifyPropertyChanged("Angelegt_am")
        End Set
        Get
            Return _Angelegt_am
        End Get
    End Property

    Private _Serienbrief As Integer
    ''' <summary>
    ''' Serienbrief accepts any Integer. The setter does not limit it to 0 and 1.
    ''' </summary>
    Property Serienbrief As Integer
        Set(value As Integer)
            _Serienbrief = value
            NotifyPropertyChanged("Serienbrief")
        End Set
        Get
            Return _Serienbrief
        End Get
    End Property

    Private _Zahlungsbedingungen As String
    ''' <summary>
    ''' Zahlungsbedingungen is independent of LZahlungsbedingungen, and setting one leaves the other
    ''' as it was.
    ''' </summary>
    Property Zahlungsbedingungen As String
        Set(value As String)
            _Zahlungsbedingungen = value
            NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
        Get
            Return _Zahlungsbedingungen
        End Get
    End Property

    ''' <summary>
    ''' Rabatt1 is a Double, while Rabatt2 to Rabatt4 are Long. Only Rabatt1 can hold a fractional
    ''' discount.
    ''' </summary>
    Private _Rabatt1 As Double
    Property Rabatt1 As Double
        Set(value As Double)
            ' No range check is made, so a discount of 150 or -5 is stored and announced like any
            ' other value.
            _Rabatt1 = value
            NotifyPropertyChanged("Rabatt1")
        End Set
        Get
            Return _Rabatt1
        End Get
    End Property

    ''' <summary>
    ''' A fractional value converted into a Long discount is rounded to even: CLng(2.5) gives 2 and
    ''' CLng(3.5) gives 4.
    ''' </summary>
    Private _Rabatt2 As Long
    Property Rabatt2 As Long
        Set(value As Long)
            _Rabatt2 = value
            NotifyPropertyChanged("Rabatt2")
        End Set
        Get
            Return _Rabatt2
        End Get
    End Property

    Private _Rabatt3 As Long
    ''' <summary>
    ''' Rabatt3 and Rabatt4 are Long like Rabatt2, so they share its whole-number limit.
    ''' </summary>
    Property Rabatt3 As Long
        Set(value As Long)
            _Rabatt3 = value
            NotifyPropertyChanged("Rabatt3")
        End Set
        Get
            Return _Rabatt3
        End Get
    End Property

    Private _Rabatt4 As Long
    Property Rabatt4 As Long
        Set(value As Long)
            _Rabatt4 = value
            NotifyPropertyChanged("Rabatt4")
        End Set
        Get
            Return _Rabatt4
        End Get
    End Property

    ''' <summary>
    ''' The Wahrenumsatz fields hold revenue as text. They must be parsed before any arithmetic or
    ''' numeric sorting, because as strings "900" sorts after "1000". The ZahlWahrenumsatz fields
    ''' hold the same kind of figures as Double.
    ''' </summary>
    Private _Wahrenumsatzvj As String
    Property Wahrenumsatzvj As String
        Set(value As String)
            _Wahrenumsatzvj = value
            NotifyPropertyChanged("Wahrenumsatzvj")
        End Set
        Get
            Return _Wahrenumsatzvj
        End Get
    End Property

    Private _Wahrenumsatzlj As String
    Property Wahrenumsatzlj As String
        Set(value As String)
            _Wahrenumsatzlj = value
            NotifyPropertyChanged("Wahrenumsatzlj")
        End Set
        Get
            Return _Wahrenumsatzlj
        End Get
    End Property

    Private _Wahrenumsatzgesamt As String
    Property Wahrenumsatzgesamt As String
        Set(value As String)
            _Wahrenumsatzgesamt = value
            NotifyPropertyChanged("Wahrenumsatzgesamt")
        End Set
        Get
            Return _Wahrenumsatzgesamt
        End Get
    End Property

    Private _WahrenumsatzVJEuro As String
    ''' <summary>
    ''' Setting a Euro variant leaves the matching plain Wahrenumsatz string unchanged, and setting
    ''' a plain one leaves the Euro variant unchanged.
    ''' </summary>
    Property WahrenumsatzVJEuro As String
        Set(value As String)
            _WahrenumsatzVJEuro = value
            NotifyPropertyChanged("WahrenumsatzVJEuro")
        End Set
        Get
            Return _WahrenumsatzVJEuro
        End Get
    End Property

    Private _WahrenumsatzLJEuro As String
    Property WahrenumsatzLJEuro As String
        Set(value As String)
            _WahrenumsatzLJEuro = value
            NotifyPropertyChanged("WahrenumsatzLJEuro")
        End Set
        Get
            Return _WahrenumsatzLJEuro
        End Get
    End Property

    Private _WahrenumsatzGesamtEuro As String
    Property WahrenumsatzGesamtEuro As String
        Set(value As String)
            _WahrenumsatzGesamtEuro = value
            NotifyPropertyChanged("WahrenumsatzGesamtEuro")
        End Set
        Get
            Return _WahrenumsatzGesamtEuro
        End Get
    End Property

    Private _ABCKunde As String
    ''' <summary>
    ''' ABCKunde is a separate String from the ABC field, and setting one does not affect the other.
    ''' </summary>
    Property ABCKunde As String
        Set(value As String)
            _ABCKunde = value
            NotifyPropertyChanged("ABCKunde")
        End Set
        Get
            Return _ABCKunde
        End Get
    End Property

    Private _Zahlungsgewohnheiten As Long
    ''' <summary>
    ''' Zahlungsgewohnheiten accepts any Long, including 0 and negative numbers.
    ''' </summary>
    Property Zahlungsgewohnheiten As Long
        Set(value As Long)
            _Zahlungsgewohnheiten = value
            NotifyPropertyChanged("Zahlungsgewohnheiten")
        End Set
        Get
            Return _Zahlungsgewohnheiten
        End Get
    End Property

    ''' <summary>
    ''' The fields from here on are filled only by the full constructor. The parameterless
    ''' constructor leaves all of them at their type defaults.
    ''' </summary>
    Private _DMOffen As String
    Private _EuroOffen As String
    Private _Kredit As String
    Private _KreditEuro As String
    Private _Mahndurchschnitt As String
    Private _Waehrung As String
    Private _ABC As String
    Private _StammRufNummer As String
    Private _Attraktivitätsfaktor As String
    Private _SAP As String
    Private _Kontakt As String
    Private _BasisNr As String
    Private _LetzteAktion_Von As String
    ''' <summary>
    ''' _LetzteAktion_AM is a Date, so without the full constructor it holds 0001-01-01 00:00 rather
    ''' than an empty value.
    ''' </summary>
    Private _LetzteAktion_AM As Date
    Private _USTID As String
    Private _Lieferbedingungen As String
    Private _Lieferart As String
    ''' <summary>
    ''' Kundenart, Privat, KHKKZ and the fields ending in JN are Integer. Any Integer is accepted;
    ''' nothing here limits them to particular values.
    ''' </summary>
    Private _Kundenart As Integer
    Private _Bank As String
    Private _BLZ As String
    Private _KontoNummer As String
    Private _TEMP As Long
    Private _TelefonBem As String
    Private _Telefon2 As String
    Private _Telefon2Bem As String
    Private _Telefon3 As String
    Private _Telefon3Bem As String
    Private _Sonstiges1 As String
    Private _Sonstiges2 As String
    Private _Sonstiges3 As String
    Private _USTIDBezeichnung As String
    Private _EigeneKundenNr As String
    Private _LieferantenPortoEuro As String
    Private _LieferantenPortoDM As String
    Private _LieferantenPortoFreiEuro As String
    Private _LieferantenPortoFreiDM As String
    Private _Lieferantenrabatt As String
    Private _MwSt As String
    Private _Privat As Integer
    Private _AuftragsMemo As String
    ''' <summary>
    ''' Keep Kundennummer and Lieferantennummer as Double so they match the constructor parameters.
    ''' Changing the type here alone breaks the assignments above under Option Strict.
    ''' </summary>
    Private _Kundennummer As Double
    Private _Lieferantennummer As Double
    ''' <summary>
    ''' _FIBUKontonummer is the only account-style number kept as a Long. KontoNummer and
    ''' EigeneKundenNr are strings.
    ''' </summary>
    Private _FIBUKontonummer As Long
    Private _Zahlungsziel As Long
    ''' <summary>
    ''' SkontoProzent is a Long, so it holds whole percentages only. dblLiefSkontoProzent is a
    ''' Double and can hold fractions.
    ''' </summary>
    Private _SkontoProzent As Long
    Private _SkontoZiel As Long
    Private _KHKKZ As Integer
    Private _ZahlWahrenumsatzVJ As Double
    Private _ZahlWahrenumsatzLJ As Double
    Private _ZahlWahrenumsatzGesamt As Double
    Private _ZahlOffen As Double
    Private _AuftragZusatzText As String
    Private _SonstigesJN01 As Integer
    Private _SonstigesJN02 As Integer
    Private _SonstigesJN03 As Integer
    Private _SonstigesJN04 As Integer
    Private _SonstigesJN05 As Integer
    Private _SonstigesJN06 As Integer
    Private _SonstigesJN07 As Integer
    Private _SonstigesJN08 As Integer
    Private _SonstigesJN09 As Integer
    Private _SonstigesJN10 As Integer
    Private _SonstigesText01 As String
    Private _SonstigesText02 As String
    Private _SonstigesText03 As String
    Private _SonstigesText04 As String
    Private _SonstigesText05 As String
    Private _SonstigesText06 As String
    Private _SonstigesText07 As String
    Private _SonstigesText08 As String
    Private _SonstigesText09 As String
    Private _SonstigesText10 As String
    Private _SonstigesMemo01 As String
    Private _SonstigesMemo02 As String
    Private _SonstigesMemo03 As String
    Private _SonstigesMemo04 As String
    Private _SonstigesMemo05 As String
    Private _SonstigesMemo06 As String
    Private _SonstigesMemo07 As String
    Private _SonstigesMemo08 As String
    Private _SonstigesMemo09 As String
    Private _SonstigesMemo10 As String
    Private _BesuchenAlleXTage As Long
    Private _LetzterBesuch As Date
    Private _LetzterBesuchVon As String
    Private _NaechsterBesuch As Date
    Private _TourGebiet As String
    ''' <summary>
    ''' The Ue48 to Ue50 fields mix Long and Integer. A Long value over 2147483647 passed for ue49
    ''' does not fit its Integer type.
    ''' </summary>
    Private _Ue48 As Long
    Private _Ue49 As Integer
    Private _Ue50 As Long
    Private _Fuzzy As String
    Private _KopienAB As String
    Private _KopienLI As String
    Private _KopienRG As String
    Private _KopienGS As String
    Private _CCStatus As String
    ''' <summary>
    ''' _CCSort and _CCNummer are both Long and declared side by side, so the compiler cannot catch
    ''' a mix-up between them.
    ''' </summary>
    Private _CCSort As Long
    Private _CCNummer As Long
    Private _CCTermin As Date
    Private _CCUser As String
    Private _AnredeA As String
    Private _Preisgruppe As String
    Private _SteuerSchluessel As String
    ''' <summary>
    ''' _customers_id is a Long, while the similar-looking _Kundennummer is a Double.
    ''' </summary>
    Private _customers_id As Long
    Private _customers_email As String
    Private _Home As String
    Private _Zollnummer As String
    Private _Strasse2 As String
    ''' <summary>
    ''' Ortszeit is a Long, and no unit or range is checked here.
    ''' </summary>
    Private _Ortszeit As Long
    Private _Steuernummer As String
    Private _RabattGruppe As Long
    Private _SonstigesDate01 As Date
    Private _SonstigesDate02 As Date
    Private _SonstigesDouble02 As Double
    Private _SonstigesDouble01 As Double
    Private _SonstigesDate03 As Date
    Private _SonstigesDate04 As Date
    Private _TransportversProzenz As Double
    Private _SammelRechnungJN As Integer
    Private _IBAN As String
    Private _BIC As String
    Private _KreditCardTyp As String
    Private _KreditCardNr As String
    Private _KreditCardCVC As String
    Private _KreditCardMonat As String
    Private _KreditCardJahr As String
    Private _TempJN As Integer
    Private _WEBLogin As String
    Private _WEBKennwort As String
    Private _Adressart As String
    Private _SammelRngTage As String
    Private _EOL As Integer
    Private _UnterAdressgruppe As String
    Private _Chance As String
    Private _SBJN As Integer
    Private _ZahlWahrenumsatzVVJ As Double
    Private _ZahlWahrenumsatzVVVJ As Double
    Private _LLieferbedingungen As String
    Private _LLieferart As String
    Private _LZahlungsbedingungen As String
    Private _Kundenstatus As String
    ''' <summary>
    ''' TStamp is an ordinary Date field, with no special handling in this class.
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' _KreditwuerdigJN and _NichtKreditwürdigJN are stored in separate Integers that nothing keeps
    ''' opposite.
    ''' </summary>
    Private _KreditwuerdigJN As Integer
    Private _dblLiefSkontoTage As Double
    Private _dblLiefSkontoProzent As Double
    Private _dblLiefNettoTage As Double
    Private _dblLiefGUmsatz As Double
    Private _dblEKZoll As Double
    Private _dblEKNebenkosten As Double
    Private _TelefaxBuchhaltung As String
    Private _Soll As String
    Private _GeplanteSteigerung As String
    Private _IstSollPrognose As String
    Private _Oeffentlich As Integer
    Private _SBASPName As String
    Private _SBMethode As String
    Private _SBVorlage As String
    Private _SBASPNummer As Long
    Private _SBWNJN As Integer
    Private _NichtKreditwürdigJN As Integer
    Private _SStufe As Long
    Private _RngViaEmailJN As Integer
    Private _RngEmailAdresse As String
    ''' <summary>
    ''' There are two separate sets of extra dates, SonstigesDate01 to 04 and SonstigesDatum01 to
    ''' 05. They are distinct fields with distinct constructor parameters, and writing to one set
    ''' does not affect the other.
    ''' </summary>
    Private _SonstigesDatum01 As Date
    Private _SonstigesDatum02 As Date
    Private _SonstigesDatum03 As Date
    Private _SonstigesDatum04 As Date
    Private _SonstigesDatum05 As Date
    Private _Niederlassung As String
    ''' <summary>
    ''' Likewise, SonstigesDouble01 to 02 and SonstigesDBL01 to 04 are separate Double fields.
    ''' </summary>
    Private _SonstigesDBL01 As Double
    Private _SonstigesDBL02 As Double
    Private _SonstigesDBL03 As Double
    Private _SonstigesDBL04 As Double
    ''' <summary>
    ''' _altatecKundeJN, _altatecKundeJNaktiv and _emiswebKundeJN are three independent Integers,
    ''' each filled from its own constructor argument.
    ''' </summary>
    Private _altatecKundeJN As Integer
    Private _altatecKundeJNaktiv As Integer
    Private _emiswebKundeJN As Integer
    ''' <summary>
    ''' Licence counts are Long. Zero and negative numbers are stored as given.
    ''' </summary>
    Private _LizenzenCRM As Long
    Private _LizenzenERP As Long
    Private _LizenzenMT As Long
    Private _LizenzenWEB As Long
    Private _LizenzenShop As Long
    Private _LizenzenOulSync As Long
    Private _LizenzenZeiterfassung As Long
    Private _WVJN As Integer
    Private _WVZusatzJN As Integer
    Private _WVPremiumJN As Integer
    Private _WVGekuendigtJN As Integer
    Private _ReferenzJN As Integer
    Private _VPartnerJN As Integer
    Private _altatec_UpdateJN As Integer
    Private _LizenzBem As String
    Private _WVZusatz As String
    ''' <summary>
    ''' _HasChanged is a Long, not a Boolean. It carries whatever number the caller supplied.
    ''' </summary>
    Private _HasChanged As Long
    ''' <summary>
    ''' _SonstigesJN11 is an Integer like JN01 to JN10, but it is declared apart from them near the
    ''' end of the class.
    ''' </summary>
    Private _SonstigesJN11 As Integer
    Private _dblMindestBestellWert As Double
    Private _dblMindestverkaufsWert As Double
    Private _SonstigesText11 As String
    Private _UPSKdNr As String
    Private _UPSQVNEmail As String
    ''' <summary>
    ''' LetzteGN defaults to 0001-01-01 when the parameterless constructor is used, like every other
    ''' Date field.
    ''' </summary>
    Private _LetzteGN As Date
    ''' <summary>
    ''' _SonstigesText12 is filled from the last constructor parameter, sonstigestext12.
    ''' </summary>
    Private _SonstigesText12 As String

End Class
