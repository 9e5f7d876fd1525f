' Holds one flat record of values in private fields and exposes them as read-write properties on
' top of altatec.MVVM.EntitieBase. Values arrive in one of two ways. The parameterless constructor
' leaves every field at its type default, except _Nummer. The full constructor copies one argument
' into each field, in declaration order. Later changes go through the property setters, which
' store the value and then call the inherited NotifyPropertyChanged with the property's name as a
' string literal. The constructor writes fields directly, so building an object raises no
' notifications. No member validates, converts or derives one field from another.
Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Starts at -1, not the Long default of 0, unlike every other numeric field here. An object
    ''' from the parameterless constructor therefore reports Nummer = -1 until something assigns it.
    ''' Code that treats 0 as the empty value will not recognise such an object. The full
    ''' constructor always replaces the -1 with its nummer argument.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Auftragsnummer As Long
    ''' <summary>
    ''' Date is a value type, so a Date field that is never assigned holds Date.MinValue rather than
    ''' Nothing. Any check for an unset date, here or in the other Date fields, has to compare
    ''' against Date.MinValue.
    ''' </summary>
    Private _BestellDatumKunde As Date
    ''' <summary>
    ''' String fields that are never assigned stay Nothing, so readers of these properties must
    ''' allow for Nothing. No setter replaces it with a default.
    ''' </summary>
    Private _Rechnungsnummer As String
    Private _Mahnstufe As Long
    Private _Auftragstext1 As String
    Private _ALTATECNummer As Long
    Private _FB1 As String
    Private _ASP As String
    Private _Adresse As String
    Private _Anrede As String
    Private _Telefon As String
    Private _Telefax As String
    Private _TelefaxAnwahlString As String
    Private _OrtUndDatum As String
    Private _DruckAnwender As String
    Private _Zahlungsbedingungen As String
    ''' <summary>
    ''' Rabatt1 is Double, but Rabatt2 to Rabatt4 below are Long. Only the first of these fields
    ''' keeps a fractional part: 2.5 is stored as 2.5 in Rabatt1, while the other three hold whole
    ''' numbers only.
    ''' </summary>
    Private _Rabatt1 As Double
    Private _Rabatt2 As Long
    Private _Rabatt3 As Long
    Private _Rabatt4 As Long
    Private _Kundenbestellnummer As String
    Private _Lieferbedingungen As String
    Private _Lieferart As String
    Private _Lieferwoche As String
    Private _Liefertag As Date
    ''' <summary>
    ''' These value fields are Strings, so the class keeps whatever text it is given. It does no
    ''' parsing, rounding or formatting. Any arithmetic on them needs the caller to parse the text
    ''' first, and the result depends on the text's format. The DM and Euro variants sit side by
    ''' side and nothing here keeps them in step.
    ''' </summary>
    Private _Nettowert As String
    Private _NettowertEuro As String
    Private _Portowert As String
    Private _PortowertEuro As String
    Private _Bruttowert As String
    Private _Eurowert As String
    Private _MwSt As String
    Private _MwStBetragDM As String
    Private _MwStBetragEuro As String
    Private _Bearbeiter As String
    Private _RngDruckDatum As Date
    Private _AuftragsbDruckDatum As Date
    Private _LieferDruckDatum As Date
    Private _Mahnung1DruckDatum As Date
    Private _Mahnung2DruckDatum As Date
    Private _Mahnung3DruckDatum As Date
    Private _Mahnung4DruckDatum As Date
    Private _GutschriftDruckDatum As Date
    ''' <summary>
    ''' Fields like this one are Integer, not Boolean, and no setter limits them to two values. Any
    ''' Integer a caller assigns is stored and returned unchanged.
    ''' </summary>
    Private _Abgeschlossen As Integer
    Private _Geliefert As Integer
    Private _Berechnet As Integer
    Private _Bezahlt As Integer
    Private _Geändert_Von As String
    Private _Geändert_Am As Date
    Private _Angelegt_Von As String
    Private _Angelegt_Am As Date
    ''' <summary>
    ''' _Angelegt_Am and _Angelegt_Am2 are independent Date fields with separate constructor
    ''' parameters; neither is ever set from the other.
    ''' </summary>
    Private _Angelegt_Am2 As Date
    Private _Angebot1 As String
    Private _Angebot2 As String
    Private _Auftrag1 As String
    Private _Auftrag2 As String
    Private _Lieferschein1 As String
    Private _Lieferschein2 As String
    Private _Rechnung1 As String
    Private _Rechnung2 As String
    Private _Gutschrift1 As String
    Private _Gutschrift2 As String
    Private _Mahnung1_1 As String
    Private _Mahnung1_2 As String
    Private _Mahnung2_1 As String
    Private _Mahnung2_2 As String
    Private _Mahnung3_1 As String
    Private _Mahnung3_2 As String
    Private _Mahnung4_1 As String
    Private _Mahnung4_2 As String
    Private _Bezahlt_Am As Date
    Private _BezahltBetragDM As String
    Private _BezahltBetragEuro As String
    Private _BezahltBetragProzent As String
    Private _Waehrung As String
    Private _Kostenstelle As String
    Private _KundeMatchCode As String
    Private _LiefAdresse As String
    Private _LiefAnrede As String
    Private _Vertreter As String
    Private _Packliste As Integer
    Private _Gefertigt As Integer
    Private _RechAdresse As String
    Private _RechAnrede As String
    Private _AnzahlPackStuecke As String
    Private _AnzahlPaletten As String
    Private _GewichtDerSendung As String
    Private _Mandant As Long
    ''' <summary>
    ''' _AuftragNrAlt and the later _AuftragsNummerAlt are two separate Long fields, each filled by
    ''' its own constructor parameter. Updating one leaves the other untouched.
    ''' </summary>
    Private _AuftragNrAlt As Long
    Private _DruckBetragNetto As String
    Private _DruckBetragBrutto As String
    Private _DruckBetragMwSt As String
    Private _DruckBetragPorto As String
    Private _Kundenart As Integer
    Private _Bezahlung As String
    Private _OffenBetragDM As String
    Private _OffenBetragEuro As String
    Private _Trackingnummer As String
    Private _Ueberfaellig As Integer
    ''' <summary>
    ''' These Double fields sit beside the String amount fields above but are filled independently.
    ''' Nothing here computes one from the other, so the two can disagree unless the code that fills
    ''' them keeps them aligned.
    ''' </summary>
    Private _dblDruckBrutto As Double
    Private _dblDruckNetto As Double
    Private _dblDruckOffen As Double
    Private _dblDruckBruttoEuro As Double
    Private _dblDruckNettoEuro As Double
    Private _dblDruckOffenEuro As Double
    Private _Bemerkung As String
    Private _Lieferscheinnummer As Integer
    Private _A1DruckDatum As Date
    Private _A2DruckDatum As Date
    Private _SRDruckDatum As Date
    Private _PDruckDatum As Date
    Private _PRechnung1 As String
    Private _PRechnung2 As String
    Private _A1Rechnung1 As String
    Private _A1Rechnung2 As String
    Private _A2Rechnung1 As String
    Private _A2Rechnung2 As String
    Private _SRRechnung1 As String
    Private _SRRechnung2 As String
    Private _A1RechnungsNummer As String
    Private _A2RechnungsNummer As String
    Private _SRRechnungsNummer As String
    Private _A1RechnungBetrag As String
    Private _A2RechnungBetrag As String
    Private _SRRechnungBetrag As String
    Private _A1RechnungBezahlt As String
    Private _A2RechnungBezahlt As String
    Private _SRRechnungBezahlt As String
    Private _A1RechnungBetragMwSt As String
    Private _A2RechnungBetragMwSt As String
    Private _SRRechnungBetragMwSt As String
    Private _Mahngebühren As String
    Private _MahngebührenPlusOffen As String
    Private _ZahlscheinWaehrung As String
    Private _ZahlscheinBetrag As String
    Private _Skonto1 As String
    Private _Skonto2 As String
    Private _DruckSelektion As Integer
    Private _DruckMahnung As Integer
    ''' <summary>
    ''' _Sammelrechnung and _SammelrechnungJN further down are distinct Integer fields with their
    ''' own parameters; setting one does not change the other.
    ''' </summary>
    Private _Sammelrechnung As Integer
    Private _ProvisionJN As Integer
    Private _ProvisionFuer As String
    Private _ProvisionProzent As Double
    Private _FIBU As Long
    Private _AuftragZusatzText As String
    Private _SammelrechnungJN As Integer
    Private _ALTATECNummerLieferanschrift As Long
    Private _SteuerSchluessel As Integer
    Private _Skonto1Betrag As Double
    Private _Skonto2Betrag As Double
    Private _Tage1 As String
    Private _Tage2 As String
    Private _Skonto1AnzeigenJN As Integer
    Private _Skonto2AnzeigenJN As Integer
    Private _UstIDNr_Kunde As String
    ''' <summary>
    ''' _Kurs is only stored. No member of the class multiplies or divides any amount by it, so the
    ''' DM and Euro fields do not follow it when it changes.
    ''' </summary>
    Private _Kurs As Double
    ''' <summary>
    ''' The LK_ Double fields, including the numbered LK_Porto1 to LK_Porto4 later, are stored
    ''' separately from the String and dbl amount fields. No total is computed from them here.
    ''' </summary>
    Private _LK_Netto As Double
    Private _LK_Brutto As Double
    Private _LK_Porto As Double
    Private _LK_MwSt As Double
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
    Private _Projektnummer As String
    Private _BackeinzugJobNr As Long
    Private _Sprache As String
    Private _DruckLogo As Long
    Private _BankeinzugBetrag As Double
    Private _BankeinzugDatum As Date
    Private _BankeinzugText1 As String
    Private _BankeinzugText2 As String
    Private _Status As Long
    Private _WasDrucken As Long
    Private _DruckenMandant As Long
    ''' <summary>
    ''' The five numbered ProvisionProzent/ProvisionFuer pairs are independent of the unnumbered
    ''' _ProvisionProzent and _ProvisionFuer fields above. Nothing copies or sums between them.
    ''' </summary>
    Private _ProvisionProzent1 As Double
    Private _ProvisionFuer1 As String
    Private _ProvisionProzent2 As Double
    Private _ProvisionFuer2 As String
    Private _ProvisionProzent3 As Double
    Private _ProvisionFuer3 As String
    Private _ProvisionProzent4 As Double
    Private _ProvisionFuer4 As String
    Private _ProvisionProzent5 As Double
    Private _ProvisionFuer5 As String
    Private _RabattBetrag As String
    Private _LK_RabattBetrag As Double
    Private _MwSt1 As Double
    Private _MwSt2 As Double
    Private _AuftragsNummerAlt As Long
    ''' <summary>
    ''' _Auftragsnummer (Long), _strAuftragsNummer and _sAuftragsnummer (both String) are three
    ''' independent fields. None is formatted from or parsed into another, so changing the number in
    ''' one does not reach the others; a caller that relies on all three must set each.
    ''' </summary>
    Private _strAuftragsNummer As String
    Private _LiefRechAbw As String
    Private _WEBBestellNr As String
    Private _BestellNo As Long
    Private _AngebotNo As Long
    Private _IRT As String
    Private _BStatus As Double
    Private _dblEK As Double
    Private _dblMarsche As Double
    ''' <summary>
    ''' _PortowertEuro2 to _PortowertEuro4 are stored apart from _PortowertEuro and from the
    ''' LK_Porto Double fields. None of them is derived from the others.
    ''' </summary>
    Private _PortowertEuro2 As String
    Private _PortowertEuro3 As String
    Private _PortowertEuro4 As String
    Private _Zollnummer As String
    Private _LiefAdr As Integer
    Private _RechAdr As Integer
    Private _Erzeugnisgruppe As String
    Private _IhreNachricht As String
    Private _IhrZeichen As String
    Private _KommissionsNo As String
    Private _RngDuplikat As String
    Private _TransportversProzenz As Double
    Private _LK_Porto1 As Double
    Private _LK_Porto2 As Double
    Private _LK_Porto3 As Double
    Private _LK_Porto4 As Double
    Private _ASPNummer As Long
    Private _Kommissionskiste As String
    Private _AuftragGestoppt As Integer
    Private _dblDurchschnittsGPreis As Double
    Private _Faellig_Ab As Date
    Private _TStamp As Date
    Private _dblBetragErhalten As Double
    Private _Prio As String
    Private _sAuftragsnummer As String
    Private _TelefaxBuchhaltung As String
    Private _LStatus As Double
    Private _MwSt3 As Double
    Private _Fertigstellungstermin As Date

    ''' <summary>
    ''' Leaves every field at its type default, with _Nummer at -1, and raises no notification.
    ''' Filling the object afterwards through the properties raises one NotifyPropertyChanged call
    ''' per assignment.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument straight into its field, in the same order as the field declarations.
    ''' Because the setters are bypassed, construction triggers no NotifyPropertyChanged. Every
    ''' argument is required and positional. Adding a field means adding a parameter at the matching
    ''' position and updating every call site. Two neighbouring arguments of the same type swapped
    ''' at a call site still compile, and their values silently land in each other's fields. String
    ''' arguments are stored as given, including Nothing.
    ''' </summary>
    Public Sub New(nummer As Long, auftragsnummer As Long, bestelldatumkunde As Date, rechnungsnummer As String, mahnstufe As Long, auftragstext1 As String, emisnummer As Long, fb1 As String, asp As String, adresse As String, anrede As String, telefon As String, telefax As String, telefaxanwahlstring As String, ortunddatum As String, druckanwender As String, zahlungsbedingungen As String, rabatt1 As Double, rabatt2 As Long, rabatt3 As Long, rabatt4 As Long, kundenbestellnummer As String, lieferbedingungen As String, lieferart As String, lieferwoche As String, liefertag As Date, nettowert As String, nettowerteuro As String, portowert As String, portowerteuro As String, bruttowert As String, eurowert As String, mwst As String, mwstbetragdm As String, mwstbetrageuro As String, bearbeiter As String, rngdruckdatum As Date, auftragsbdruckdatum As Date, lieferdruckdatum As Date, mahnung1druckdatum As Date, mahnung2druckdatum As Date, mahnung3druckdatum As Date, mahnung4druckdatum As Date, gutschriftdruckdatum As Date, abgeschlossen As Integer, geliefert As Integer, berechnet As Integer, bezahlt As Integer, geändert_von As String, geändert_am As Date, angelegt_von As String, angelegt_am As Date, angelegt_am2 As Date, angebot1 As String, angebot2 As String, auftrag1 As String, auftrag2 As String, lieferschein1 As String, lieferschein2 As String, rechnung1 As String, rechnung2 As String, gutschrift1 As String, gutschrift2 As String, mahnung1_1 As String, mahnung1_2 As String, mahnung2_1 As String, mahnung2_2 As String, mahnung3_1 As String, mahnung3_2 As String, mahnung4_1 As String, mahnung4_2 As String, bezahlt_am As Date, bezahltbetragdm As String, bezahltbetrageuro As String, bezahltbetragprozent As String, waehrung As String, kostenstelle As String, kundematchcode As String, liefadresse As String, liefanrede As String, vertreter As String, packliste As Integer, gefertigt As Integer, rechadresse As String, rechanrede As String, anzahlpackstuecke As String, anzahlpaletten As String, gewichtdersendung As String, mandant As Long, auftragnralt As Long, druckbetragnetto As String, druckbetragbrutto As String, druckbetragmwst As String, druckbetragporto As String, kundenart As Integer, bezahlung As String, offenbetragdm As String, offenbetrageuro As String, trackingnummer As String, ueberfaellig As Integer, dbldruckbrutto As Double, dbldrucknetto As Double, dbldruckoffen As Double, dbldruckbruttoeuro As Double, dbldrucknettoeuro As Double, dbldruckoffeneuro As Double, bemerkung As String, lieferscheinnummer As Integer, a1druckdatum As Date, a2druckdatum As Date, srdruckdatum As Date, pdruckdatum As Date, prechnung1 As String, prechnung2 As String, a1rechnung1 As String, a1rechnung2 As String, a2rechnung1 As String, a2rechnung2 As String, srrechnung1 As String, srrechnung2 As String, a1rechnungsnummer As String, a2rechnungsnummer As String, srrechnungsnummer As String, a1rechnungbetrag As String, a2rechnungbetrag As String, srrechnungbetrag As String, a1rechnungbezahlt As String, a2rechnungbezahlt As String, srrechnungbezahlt As String, a1rechnungbetragmwst As String, a2rechnungbetragmwst As String, srrechnungbetragmwst As String, mahngebühren As String, mahngebührenplusoffen As String, zahlscheinwaehrung As String, zahlscheinbetrag As String, skonto1 As String, skonto2 As String, druckselektion As Integer, druckmahnung As Integer, sammelrechnung As Integer, provisionjn As Integer, provisionfuer As String, provisionprozent As Double, fibu As Long, auftragzusatztext As String, sammelrechnungjn As Integer, emisnummerlieferanschrift As Long, steuerschluessel As Integer, skonto1betrag As Double, skonto2betrag As Double, tage1 As String, tage2 As String, skonto1anzeigenjn As Integer, skonto2anzeigenjn As Integer, ustidnr_kunde As String, kurs As Double, lk_netto As Double, lk_brutto As Double, lk_porto As Double, lk_mwst As Double, sonstigesjn01 As Integer, sonstigesjn02 As Integer, sonstigesjn03 As Integer, sonstigesjn04 As Integer, sonstigesjn05 As Integer, sonstigesjn06 As Integer, sonstigesjn07 As Integer, sonstigesjn08 As Integer, sonstigesjn09 As Integer, sonstigesjn10 As Integer, sonstigestext01 As String, sonstigestext02 As String, sonstigestext03 As String, sonstigestext04 As String, sonstigestext05 As String, sonstigestext06 As String, sonstigestext07 As String, sonstigestext08 As String, sonstigestext09 As String, sonstigestext10 As String, sonstigesmemo01 As String, sonstigesmemo02 As String, sonstigesmemo03 As String, sonstigesmemo04 As String, sonstigesmemo05 As String, sonstigesmemo06 As String, sonstigesmemo07 As String, sonstigesmemo08 As String, sonstigesmemo09 As String, sonstigesmemo10 As String, projektnummer As String, backeinzugjobnr As Long, sprache As String, drucklogo As Long, bankeinzugbetrag As Double, bankeinzugdatum As Date, bankeinzugtext1 As String, bankeinzugtext2 As String, status As Long, wasdrucken As Long, druckenmandant As Long, provisionprozent1 As Double, provisionfuer1 As String, provisionprozent2 As Double, provisionfuer2 As String, provisionprozent3 As Double, provisionfuer3 As String, provisionprozent4 As Double, provisionfuer4 As String, provisionprozent5 As Double, provisionfuer5 As String, rabattbetrag As String, lk_rabattbetrag As Double, mwst1 As Double, mwst2 As Double, auftragsnummeralt As Long, strauftragsnummer As String, liefrechabw As String, webbestellnr As String, bestellno As Long, angebotno As Long, irt As String, bstatus As Double, dblek As Double, dblmarsche As Double, portowerteuro2 As String, portowerteuro3 As String, portowerteuro4 As String, zollnummer As String, liefadr As Integer, rechadr As Integer, erzeugnisgruppe As String, ihrenachricht As String, ihrzeichen As String, kommissionsno As String, rngduplikat As String, transportversprozenz As Double, lk_porto1 As Double, lk_porto2 As Double, lk_porto3 As Double, lk_porto4 As Double, aspnummer As Long, kommissionskiste As String, auftraggestoppt As Integer, dbldurchschnittsgpreis As Double, faellig_ab As Date, tstamp As Date, dblbetragerhalten As Double, prio As String, sauftragsnummer As String, telefaxbuchhaltung As String, lstatus As Double, mwst3 As Double, fertigstellungstermin As Date)
        ' The -1 initial value of _Nummer is overwritten here, so it survives only when the
        ' parameterless constructor is used.
        _Nummer = nummer
        _Auftragsnummer = auftragsnummer
        _BestellDatumKunde = bestelldatumkunde
        _Rechnungsnummer = rechnungsnummer
        _Mahnstufe = mahnstufe
        _Auftragstext1 = auftragstext1
        ' The parameter emisnummer fills _ALTATECNummer. The names differ, so when editing the
        ' argument list, match by position, not by name.
        _ALTATECNummer = emisnummer
        _FB1 = fb1
        _ASP = asp
        _Adresse = adresse
        _Anrede = anrede
        _Telefon = telefon
        _Telefax = telefax
        _TelefaxAnwahlString = telefaxanwahlstring
        _OrtUndDatum = ortunddatum
        _DruckAnwender = druckanwender
        _Zahlungsbedingungen = zahlungsbedingungen
        _Rabatt1 = rabatt1
        _Rabatt2 = rabatt2
        _Rabatt3 = rabatt3
        _Rabatt4 = rabatt4
        _Kundenbestellnummer = kundenbestellnummer
        _Lieferbedingungen = lieferbedingungen
        _Lieferart = lieferart
        _Lieferwoche = lieferwoche
        _Liefertag = liefertag
        _Nettowert = nettowert
        _NettowertEuro = nettowerteuro
        _Portowert = portowert
        _PortowertEuro = portowerteuro
        _Bruttowert = bruttowert
        _Eurowert = eurowert
        _MwSt = mwst
        _MwStBetragDM = mwstbetragdm
        _MwStBetragEuro = mwstbetrageuro
        _Bearbeiter = bearbeiter
        ' Date arguments are stored unchanged. In VB, a caller that passes Nothing for one of
        ' these parameters gets Date.MinValue in the field, which is the same value an unassigned
        ' Date has.
        _RngDruckDatum = rngdruckdatum
        _AuftragsbDruckDatum = auftragsbdruckdatum
        _LieferDruckDatum = lieferdruckdatum
        _Mahnung1DruckDatum = mahnung1druckdatum
        _Mahnung2DruckDatum = mahnung2druckdatum
        _Mahnung3DruckDatum = mahnung3druckdatum
        _Mahnung4DruckDatum = mahnung4druckdatum
        _GutschriftDruckDatum = gutschriftdruckdatum
        _Abgeschlossen = abgeschlossen
        _Geliefert = geliefert
        _Berechnet = berechnet
        _Bezahlt = bezahlt
        _Geändert_Von = geändert_von
        _Geändert_Am = geändert_am
        _Angelegt_Von = angelegt_von
        _Angelegt_Am = angelegt_am
        _Angelegt_Am2 = angelegt_am2
        _Angebot1 = angebot1
        _Angebot2 = angebot2
        _Auftrag1 = auftrag1
        _Auftrag2 = auftrag2
        _Lieferschein1 = lieferschein1
        _Lieferschein2 = lieferschein2
        _Rechnung1 = rechnung1
        _Rechnung2 = rechnung2
        _Gutschrift1 = gutschrift1
        _Gutschrift2 = gutschrift2
        _Mahnung1_1 = mahnung1_1
        _Mahnung1_2 = mahnung1_2
        _Mahnung2_1 = mahnung2_1
        _Mahnung2_2 = mahnung2_2
        _Mahnung3_1 = mahnung3_1
        _Mahnung3_2 = mahnung3_2
        _Mahnung4_1 = mahnung4_1
        _Mahnung4_2 = mahnung4_2
        _Bezahlt_Am = bezahlt_am
        _BezahltBetragDM = bezahltbetragdm
        _BezahltBetragEuro = bezahltbetrageuro
        _BezahltBetragProzent = bezahltbetragprozent
        _Waehrung = waehrung
        _Kostenstelle = kostenstelle
        _KundeMatchCode = kundematchcode
        _LiefAdresse = liefadresse
        _LiefAnrede = liefanrede
        _Vertreter = vertreter
        _Packliste = packliste
        _Gefertigt = gefertigt
        _RechAdresse = rechadresse
        _RechAnrede = rechanrede
        _AnzahlPackStuecke = anzahlpackstuecke
        _AnzahlPaletten = anzahlpaletten
        _GewichtDerSendung = gewichtdersendung
        _Mandant = mandant
        _AuftragNrAlt = auftragnralt
        _DruckBetragNetto = druckbetragnetto
        _DruckBetragBrutto = druckbetragbrutto
        _DruckBetragMwSt = druckbetragmwst
        _DruckBetragPorto = druckbetragporto
        _Kundenart = kundenart
        _Bezahlung = bezahlung
        _OffenBetragDM = offenbetragdm
        _OffenBetragEuro = offenbetrageuro
        _Trackingnummer = trackingnummer
        _Ueberfaellig = ueberfaellig
        _dblDruckBrutto = dbldruckbrutto
        _dblDruckNetto = dbldrucknetto
        _dblDruckOffen = dbldruckoffen
        _dblDruckBruttoEuro = dbldruckbruttoeuro
        _dblDruckNettoEuro = dbldrucknettoeuro
        _dblDruckOffenEuro = dbldruckoffeneuro
        _Bemerkung = bemerkung
        _Lieferscheinnummer = lieferscheinnummer
        _A1DruckDatum = a1druckdatum
        _A2DruckDatum = a2druckdatum
        _SRDruckDatum = srdruckdatum
        _PDruckDatum = pdruckdatum
        _PRechnung1 = prechnung1
        _PRechnung2 = prechnung2
        _A1Rechnung1 = a1rechnung1
        _A1Rechnung2 = a1rechnung2
        _A2Rechnung1 = a2rechnung1
        _A2Rechnung2 = a2rechnung2
        _SRRechnung1 = srrechnung1
        _SRRechnung2 = srrechnung2
        _A1RechnungsNummer = a1rechnungsnummer
        _A2RechnungsNummer = a2rechnungsnummer
        _SRRechnungsNummer = srrechnungsnummer
        _A1RechnungBetrag = a1rechnungbetrag
        _A2RechnungBetrag = a2rechnungbetrag
        _SRRechnungBetrag = srrechnungbetrag
        _A1RechnungBezahlt = a1rechnungbezahlt
        _A2RechnungBezahlt = a2rechnungbezahlt
        _SRRechnungBezahlt = srrechnungbezahlt
        _A1RechnungBetragMwSt = a1rechnungbetragmwst
        _A2RechnungBetragMwSt = a2rechnungbetragmwst
        _SRRechnungBetragMwSt = srrechnungbetragmwst
        _Mahngebühren = mahngebühren
        _MahngebührenPlusOffen = mahngebührenplusoffen
        _ZahlscheinWaehrung = zahlscheinwaehrung
        _ZahlscheinBetrag = zahlscheinbetrag
        _Skonto1 = skonto1
        _Skonto2 = skonto2
        _DruckSelektion = druckselektion
        _DruckMahnung = druckmahnung
        _Sammelrechnung = sammelrechnung
        _ProvisionJN = provisionjn
        _ProvisionFuer = provisionfuer
        _ProvisionProzent = provisionprozent
        _FIBU = fibu
        _AuftragZusatzText = auftragzusatztext
        _SammelrechnungJN = sammelrechnungjn
        ' Likewise, emisnummerlieferanschrift fills _ALTATECNummerLieferanschrift. That field
        ' is kept apart from _ALTATECNummer, and neither is copied into the other.
        _ALTATECNummerLieferanschrift = emisnummerlieferanschrift
        _SteuerSchluessel = steuerschluessel
        _Skonto1Betrag = skonto1betrag
        _Skonto2Betrag = skonto2betrag
        _Tage1 = tage1
        _Tage2 = tage2
        _Skonto1AnzeigenJN = skonto1anzeigenjn
        _Skonto2AnzeigenJN = skonto2anzeigenjn
        _UstIDNr_Kunde = ustidnr_kunde
        _Kurs = kurs
        _LK_Netto = lk_netto
        _LK_Brutto = lk_brutto
        _LK_Porto = lk_porto
        _LK_MwSt = lk_mwst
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
        _Projektnummer = projektnummer
        _BackeinzugJobNr = backeinzugjobnr
        _Sprache = sprache
        _DruckLogo = drucklogo
        _BankeinzugBetrag = bankeinzugbetrag
        _BankeinzugDatum = bankeinzugdatum
        _BankeinzugText1 = bankeinzugtext1
        _BankeinzugText2 = bankeinzugtext2
        _Status = status
        _WasDrucken = wasdrucken
        _DruckenMandant = druckenmandant
        _ProvisionProzent1 = provisionprozent1
        _ProvisionFuer1 = provisionfuer1
        _ProvisionProzent2 = provisionprozent2
        _ProvisionFuer2 = provisionfuer2
        _ProvisionProzent3 = provisionprozent3
        _ProvisionFuer3 = provisionfuer3
        _ProvisionProzent4 = provisionprozent4
        _ProvisionFuer4 = provisionfuer4
        _ProvisionProzent5 = provisionprozent5
        _ProvisionFuer5 = provisionfuer5
        _RabattBetrag = rabattbetrag
        _LK_RabattBetrag = lk_rabattbetrag
        _MwSt1 = mwst1
        _MwSt2 = mwst2
        _AuftragsNummerAlt = auftragsnummeralt
        _strAuftragsNummer = strauftragsnummer
        _LiefRechAbw = liefrechabw
        _WEBBestellNr = webbestellnr
        _BestellNo = bestellno
        _AngebotNo = angebotno
        _IRT = irt
        _BStatus = bstatus
        _dblEK = dblek
        _dblMarsche = dblmarsche
        _PortowertEuro2 = portowerteuro2
        _PortowertEuro3 = portowerteuro3
        _PortowertEuro4 = portowerteuro4
        _Zollnummer = zollnummer
        _LiefAdr = liefadr
        _RechAdr = rechadr
        _Erzeugnisgruppe = erzeugnisgruppe
        _IhreNachricht = ihrenachricht
        _IhrZeichen = ihrzeichen
        _KommissionsNo = kommissionsno
        _RngDuplikat = rngduplikat
        _TransportversProzenz = transportversprozenz
        _LK_Porto1 = lk_porto1
        _LK_Porto2 = lk_porto2
        _LK_Porto3 = lk_porto3
        _LK_Porto4 = lk_porto4
        _ASPNummer = aspnummer
        _Kommissionskiste = kommissionskiste
        _AuftragGestoppt = auftraggestoppt
        _dblDurchschnittsGPreis = dbldurchschnittsgpreis
        _Faellig_Ab = faellig_ab
        _TStamp = tstamp
        _dblBetragErhalten = dblbetragerhalten
        _Prio = prio
        _sAuftragsnummer = sauftragsnummer
        _TelefaxBuchhaltung = telefaxbuchhaltung
        _LStatus = lstatus
        _MwSt3 = mwst3
        _Fertigstellungstermin = fertigstellungstermin
    End Sub


    ''' <summary>
    ''' The setter notifies on every assignment, even when the new value equals the old one, because
    ''' it never compares them first. Listeners may therefore receive notifications that carry no
    ''' actual change.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' The name passed here is a literal, not taken from the property itself. Renaming the
            ' property without also changing this string makes listeners receive a name that no
            ' longer exists, and anything bound to the new name would not refresh.
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Public Property Auftragsnummer() As Long
        Get
            Return _Auftragsnummer
        End Get
        Set(value As Long)
            _Auftragsnummer = value
            ' The field is written before the notification. A listener that reads Auftragsnummer
            ' in response already sees the new value; reversing these two lines would hand
            ' listeners the old one.
            Me.NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property


    Public Property BestellDatumKunde() As Date
        Get
            Return _BestellDatumKunde
        End Get
        Set(value As Date)
            _BestellDatumKunde = value
            Me.NotifyPropertyChanged("BestellDatumKunde")
        End Set
    End Property


    ''' <summary>
    ''' Accepts Nothing or any text without checks, stores it and notifies. Nothing ties it to the
    ''' other invoice-number String fields.
    ''' </summary>
    Public Property Rechnungsnummer() As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(value As String)
            _Rechnungsnummer = value
            Me.NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property


    ''' <summary>
    ''' Mahnstufe is a Long with no range check, so negative or very large values are stored and
    ''' returned exactly as assigned.
    ''' </summary>
    Public Property Mahnstufe() As Long
        Get
            Return _Mahnstufe
        End Get
        Set(value As Long)
            _Mahnstufe = value
            Me.NotifyPropertyChanged("Mahnstufe")
        End Set
    End Property


    Public Property Auftragstext1() As String
        Get
            Return _Auftragstext1
        End Get
        Set(value As String)
            _Auftragstext1 = value
            Me.NotifyPropertyChanged("Auftragstext1")
        End Set
    End Property


    ''' <summary>
    ''' Filled from the constructor parameter emisnummer; the property and its notification use
    ''' the ALTATECNummer name.
    ''' </summary>
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    Public Property FB1() As String
        Get
            Return _FB1
        End Get
        Set(value As String)
            _FB1 = value
            Me.NotifyPropertyChanged("FB1")
        End Set
    End Property


    Public Property ASP() As String
        Get
            Return _ASP
        End Get
        Set(value As String)
            _ASP = value
            Me.NotifyPropertyChanged("ASP")
        End Set
    End Property


    Public Property Adresse() As String
        Get
            Return _Adresse
        End Get
        Set(value As String)
            _Adresse = value
            Me.NotifyPropertyChanged("Adresse")
        End Set
    End Property


    Public Property Anrede() As String
        Get
            Return _Anrede
        End Get
        Set(value As String)
            _Anrede = value
            Me.NotifyPropertyChanged("Anrede")
        End Set
    End Property


    Public Property Telefon() As String
        Get
            Return _Telefon
        End Get
        Set(value As String)
            _Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property


    ''' <summary>
    ''' Telefax and TelefaxAnwahlString are independent properties: setting one neither updates nor
    ''' clears the other, and each raises only its own notification.
    ''' </summary>
    Public Property Telefax() As String
        Get
            Return _Telefax
        End Get
        Set(value As String)
            _Telefax = value
            Me.NotifyPropertyChanged("Telefax")
        End Set
    End Property


    Public Property TelefaxAnwahlString() As String
        Get
            Return _TelefaxAnwahlString
        End Get
        Set(value As String)
            _TelefaxAnwahlString = value
            Me.NotifyPropertyChanged("TelefaxAnwahlString")
        End Set
    End Property


    ''' <summary>
    ''' OrtUndDatum is a String, not a Date, so it holds whatever text is assigned. It is not built
    ''' from any Date field of the class.
    ''' </summary>
    Public Property OrtUndDatum() As String
        Get
            Return _OrtUndDatum
        End Get
        Set(value As String)
            _OrtUndDatum = value
            Me.NotifyPropertyChanged("OrtUndDatum")
        End Set
    End Property


    Public Property DruckAnwender() As String
        Get
            Return _DruckAnwender
        End Get
        Set(value As String)
            _DruckAnwender = value
            Me.NotifyPropertyChanged("DruckAnwender")
        End Set
    End Property


    Public Property Zahlungsbedingungen() As String
        Get
            Return _Zahlungsbedingungen
        End Get
        Set(value As String)
            _Zahlungsbedingungen = value
            Me.NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
    End Property


    Public Property Rabatt1() As Double
        Get
            Return _Rabatt1
        End Get
        Set(value As Double)
            _Rabatt1 = value
            Me.NotifyPropertyChanged("Rabatt1")
        End Set
    End Property


    ''' <summary>
    ''' Unlike Rabatt1, this property is typed Long. If the calling code lets VB convert a Double
    ''' implicitly, the value is rounded to the nearest even integer: 2.5 becomes 2 and 3.5 becomes
    ''' 4, before the setter stores it.
    ''' </summary>
    Public Property Rabatt2() As Long
        Get
            Return _Rabatt2
        End Get
        Set(value As Long)
            _Rabatt2 = value
            Me.NotifyPropertyChanged("Rabatt2")
        End Set
    End Property


    Public Property Rabatt3() As Long
        Get
            Return _Rabatt3
        End Get
        Set(value As Long)
            _Rabatt3 = value
            Me.NotifyPropertyChanged("Rabatt3")
        End Set
    End Property


    Public Property Rabatt4() As Long
        Get
            Return _Rabatt4
        End Get
        Set(value As Long)
            _Rabatt4 = value
            Me.NotifyPropertyChanged("Rabatt4")
        End Set
    End Property


    Public Property Kundenbestellnummer() As String
        Get
            Return _Kundenbestellnummer
        End Get
        Set(value As String)
            _Kundenbestellnummer = value
            Me.NotifyPropertyChanged("Kundenbestellnummer")
        End Set
    End Property


    Public Property Lieferbedingungen() As String
        Get
            Return _Lieferbedingungen
        End Get
        Set(value As String)
            _Lieferbedingungen = value
            Me.NotifyPropertyChanged("Lieferbedingungen")
        End Set
    End Property


    Public Property Lieferart() As String
        Get
            Return _Lieferart
        End Get
        Set(value As String)
            _Lieferart = value
            Me.NotifyPropertyChanged("Lieferart")
        End Set
    End Property


    Public Property Lieferwoche() As String
        Get
            Return _Lieferwoche
        End Get
        Set(value As String)
            _Lieferwoche = value
            Me.NotifyPropertyChanged("Lieferwoche")
        End Set
    End Property


    ''' <summary>
    ''' Liefertag is a Date while Lieferwoche above is a String. The two are set independently and
    ''' nothing here keeps them consistent.
    ''' </summary>
    Public Property Liefertag() As Date
        Get
            Return _Liefertag
        End Get
        Set(value As Date)
            _Liefertag = value
            Me.NotifyPropertyChanged("Liefertag")
        End Set
    End Property


    ''' <summary>
    ''' Returns exactly the text last stored by the constructor or the setter. It applies no number
    ''' formatting, and it can return Nothing if the value was never assigned.
    ''' </summary>
    Public Property Nettowert() As String
        Get
            Return _Nettowert
        End Get
        Set(value As String)
            _Nettowert = value
            Me.NotifyPropertyChanged("Nettowert")
        End Set
    End Property

End Class
