''' <summary>
''' Maps one row of the MySQL table auftragpos0 to an observable object and moves that row between
''' the object and the database. Each column has a backing field and a property whose setter calls
''' NotifyPropertyChanged with the property's own name, so bound views can refresh. Getauftragpos0
''' builds a SELECT from a field list and a WHERE text and turns each result row into a new instance
''' that carries the Database it came from. Update writes the current values back as an INSERT or an
''' UPDATE keyed on Nummer, and Delete removes the row with that Nummer. A Nummer of -1 marks an
''' object that has no number yet, and Update draws a fresh one from ZählerID before inserting.
''' </summary>
Public Class auftragpos0
    Inherits altatec.MVVM.EntitieBase
#Region "Eigenschaften"
    ''' <summary>
    ''' Backing fields for the columns, declared in the same order as the properties, as the long
    ''' constructor's parameters and as the ordinal indexes Getauftragpos0 uses for SELECT *. Only
    ''' _Nummer has an explicit start value: -1 marks an object with no database number, which
    ''' Update replaces through ZählerID before inserting. Every other field starts at its type
    ''' default, so a new or partly loaded object holds Nothing for strings, 0 for numbers and
    ''' Date.MinValue for dates until something assigns them.
    ''' </summary>
    Private _Nummer As Long = -1, _InterneAuftragsnummer As Long, _Positionsnummer As String, _InterneArtikelnummer As String, _ArtikelnummerKunde As String, _ArtikelnummerDruck As String, _Artikelbezeichnung As String, _EinzelPreis As String, _GesamtPreis As String, _EinzelPreisEuro As String, _GesamtPreisEuro As String, _Menge As String, _MengenEinheit As String, _AufLieferscheinNichtDruckenJN As Integer, _Lagernummer As Long, _Lager As String, _Stellplatznummer As Long, _StammArtikel As Integer, _InterneAuftragsnummerALT As Long, _Seriennummer As String, _MengeLiefern As String, _MengeSchonGeliefert As String, _MengeNochzuliefern1 As String, _MengeNochzuliefern2 As String, _MengeLiefernText As String, _Mandant As Long, _AuftragNrAlt As Long, _DruckBetragEinzel As String, _DruckBetragGesamt As String, _Schwund As Double, _MwSt As String, _TEMPArtikelNummer As Long, _TEMPMenge As Double, _dblEinzelPreisDM As Double, _dblEinzelPreisEuro As Double, _dblGesamtPreisDM As Double, _dblGesamtPreisEuro As Double, _Warenzollnummer As String, _Storno As Integer, _dblStornoEinzelBetrag As Double, _dblRabatt As Double, _dblEmpfVK As Double, _LK_EPreis As Double, _LK_GPreis As Double, _TempMandant As Integer, _TempBerechnet As Integer, _TempBezahlt As Integer, _TempAbgeschlossen As Integer, _TempALTATECNummer As Long, _TempRngDruckDatum As Date, _TempVertreter As String, _LizDruckJN As Integer, _LizAbgeschlJN As Integer, _LizBetrag As Double, _LizALTATECNr As Long, _ProvisionJN As Integer, _ProvisionGebucht As Long, _Gruppe As String, _TempEK As Double, _TempGewinn As Double, _Arbeitsschritt As Long, _Status As Long, _BemArbeitsschritt As String, _AnzArbeitsschritte As String, _MengeVPE As Double, _BestelltJN As Integer, _BStatus As Double, _BFM As Double, _dblEK As Double, _dblGEK As Double, _BeschreibungdruckenJN As Integer, _Verpackung As String, _BestellPosNo As Long, _BestellNo As Long, _VorText As String, _NachText As String, _Charge As String, _RestMenge As Double, _VerpackungArt As String, _Lieferant As String, _Bestellt As Integer, _Geliefert As Integer, _Gepackt As Integer, _Seitenwechsel As Integer, _TempSN As String, _TEMPPorto1234 As Double, _MengeVomLagerAbgebucht As Double, _Bestell_Am As Date, _Liefertermin_Am As Date, _CU_EPreis As Double, _CU_GPreis As Double, _dblMenge As Double, _dblInhalt As Double, _dblMenge2 As Double, _Vertreter As String, _VertreterProz As Double, _AufProformaRENichtDruckenJN As Integer, _Liefertag As String, _ArtikelnummerKunden As String, _TempWG As String, _LieferscheinALTATECNummer As Long, _LieferscheinTelefax As String, _TStamp As Date, _dblBreite As Double, _dblLaenge As Double, _dblTiefe As Double, _EGIS_WarenkorbJN As Integer, _ZwischenSumme As Integer, _SkontoJN As Integer, _LagerUmbuchung As Double, _Leihgerät As Integer, _Probestellung As Integer, _PosNummerKunde As String, _PosAbladestelle As String, _PosWerk As String, _LStatus As Double, _dblSonstiges01 As Double, _LagerWert As Double, _LagerWertVorDruck As Double, _Niederlassung As String, _TempJN As Integer, _SonstigesDBL01 As Double, _SonstigesDBL02 As Double, _SonstigesDBL03 As Double, _SonstigesDBL04 As Double, _Kostenstelle As String, _Kostenträger As String, _dblTempMenge As Double, _Leihe_Von As Date, _Leihe_Bis As Date, _Montiert As Integer, _Komplettiert As Integer, _Abgenommen As Integer, _ABvorhanden As Integer, _ABio As Integer, _SonstigesText01 As String, _SonstigesText02 As String, _SonstigesText03 As String, _KapazitaetStunden As Double, _KapazitaetStundenE As Double, _Rabatt2 As Double, _Rabatt3 As Double, _Rabatt4 As Double, _Rabatt5 As Double, _Rabatt6 As Double, _SonstigesText04 As String, _SonstigesText05 As String, _SonstigesText06 As String, _KdnBestellMenge As Double, _KundenartBetrag As Double, _KundenartProzent As Long, _MengeLieferschein As Double

    ''' <summary>
    ''' Row key. Update looks the row up by this value and uses it in the UPDATE's WHERE clause, and
    ''' Delete removes by it. Because the setter notifies on every assignment, a number drawn by
    ''' Update for a new row also reaches any bound view.
    ''' </summary>
    Public Property Nummer As Long
        Set(value As Long)
            _Nummer = value
            ' The value is stored before the notification, so a handler that reads Nummer in
            ' response already sees the new value. There is no equality check, so assigning the
            ' same number again still notifies.
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            ' Get returns the field directly with no lazy loading, so an object built with New()
            ' reports -1 until a value is assigned or loaded.
            Return _Nummer
        End Get
    End Property

    ''' <summary>
    ''' Long column written into the SQL as bare digits by Update. A NULL column on load leaves it
    ''' at 0, which cannot be told apart from a stored 0.
    ''' </summary>
    Public Property InterneAuftragsnummer As Long
        Set(value As Long)
            _InterneAuftragsnummer = value
            ' The notified name must match the property name exactly. A typo in this literal would
            ' leave bindings to InterneAuftragsnummer stale, and the compiler would not catch it.
            NotifyPropertyChanged("InterneAuftragsnummer")
        End Set
        Get
            Return _InterneAuftragsnummer
        End Get
    End Property

    ''' <summary>
    ''' Kept as text rather than as a number. Update quotes it after SqlText, so a Nothing value is
    ''' stored as an empty string, not as NULL.
    ''' </summary>
    Public Property Positionsnummer As String
        Set(value As String)
            _Positionsnummer = value
            NotifyPropertyChanged("Positionsnummer")
        End Set
        Get
            Return _Positionsnummer
        End Get
    End Property

    ''' <summary>
    ''' Text column. Getauftragpos0 copies it with ToString, so whatever the column's database type
    ''' is, the object holds its string form.
    ''' </summary>
    Public Property InterneArtikelnummer As String
        Set(value As String)
            _InterneArtikelnummer = value
            NotifyPropertyChanged("InterneArtikelnummer")
        End Set
        Get
            Return _InterneArtikelnummer
        End Get
    End Property

    ''' <summary>
    ''' A separate column from ArtikelnummerKunden further down. Both are loaded and saved
    ''' independently, and nothing here keeps them in step.
    ''' </summary>
    Public Property ArtikelnummerKunde As String
        Set(value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
        Get
            Return _ArtikelnummerKunde
        End Get
    End Property

    ''' <summary>
    ''' Saved in quotes after SqlText, so quotes or backslashes inside the number are escaped
    ''' instead of ending the SQL literal.
    ''' </summary>
    Public Property ArtikelnummerDruck As String
        Set(value As String)
            _ArtikelnummerDruck = value
            NotifyPropertyChanged("ArtikelnummerDruck")
        End Set
        Get
            Return _ArtikelnummerDruck
        End Get
    End Property

    ''' <summary>
    ''' Free text. Through SqlText, a value such as 5' Kabel becomes 5\' Kabel inside the quotes
    ''' Update adds, so the apostrophe is stored as typed.
    ''' </summary>
    Public Property Artikelbezeichnung As String
        Set(value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
        Get
            Return _Artikelbezeichnung
        End Get
    End Property

    ''' <summary>
    ''' Price held as a string. No parsing or rounding happens in this class, so the text is written
    ''' back exactly as it was read. The Double price properties further down are separate columns,
    ''' and nothing here derives one from the other.
    ''' </summary>
    Public Property EinzelPreis As String
        Set(value As String)
            _EinzelPreis = value
            NotifyPropertyChanged("EinzelPreis")
        End Set
        Get
            Return _EinzelPreis
        End Get
    End Property

    ''' <summary>
    ''' Text total. Like EinzelPreis, it is never computed here from Menge and EinzelPreis; whatever
    ''' the caller stores is what gets saved.
    ''' </summary>
    Public Property GesamtPreis As String
        Set(value As String)
            _GesamtPreis = value
            NotifyPropertyChanged("GesamtPreis")
        End Set
        Get
            Return _GesamtPreis
        End Get
    End Property

    ''' <summary>
    ''' EinzelPreisEuro and GesamtPreisEuro are text columns separate from dblEinzelPreisEuro and
    ''' dblGesamtPreisEuro. Assigning one does not touch its Double counterpart.
    ''' </summary>
    Public Property EinzelPreisEuro As String
        Set(value As String)
            _EinzelPreisEuro = value
            NotifyPropertyChanged("EinzelPreisEuro")
        End Set
        Get
            Return _EinzelPreisEuro
        End Get
    End Property

    Public Property GesamtPreisEuro As String
        Set(value As String)
            _GesamtPreisEuro = value
            NotifyPropertyChanged("GesamtPreisEuro")
        End Set
        Get
            Return _GesamtPreisEuro
        End Get
    End Property

    ''' <summary>
    ''' String quantity, independent of the Double column dblMenge. Assigning one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property Menge As String
        Set(value As String)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
        Get
            Return _Menge
        End Get
    End Property

    Public Property MengenEinheit As String
        Set(value As String)
            _MengenEinheit = value
            NotifyPropertyChanged("MengenEinheit")
        End Set
        Get
            Return _MengenEinheit
        End Get
    End Property

    ''' <summary>
    ''' Integer flag column. Update writes the raw number, so any Integer is stored, not only 0 or
    ''' 1. Loading uses CType, which throws if the column holds a value outside Integer range.
    ''' </summary>
    Public Property AufLieferscheinNichtDruckenJN As Integer
        Set(value As Integer)
            _AufLieferscheinNichtDruckenJN = value
            NotifyPropertyChanged("AufLieferscheinNichtDruckenJN")
        End Set
        Get
            Return _AufLieferscheinNichtDruckenJN
        End Get
    End Property

    ''' <summary>
    ''' Lagernummer (Long) and Lager (text) are stored as separate columns. Setting one does not
    ''' look up or change the other.
    ''' </summary>
    Public Property Lagernummer As Long
        Set(value As Long)
            _Lagernummer = value
            NotifyPropertyChanged("Lagernummer")
        End Set
        Get
            Return _Lagernummer
        End Get
    End Property

    Public Property Lager As String
        Set(value As String)
            _Lager = value
            NotifyPropertyChanged("Lager")
        End Set
        Get
            Return _Lager
        End Get
    End Property

    ''' <summary>
    ''' Long column. In the field-list branch of Getauftragpos0 it is read only when
    ''' STELLPLATZNUMMER is named; otherwise it stays 0.
    ''' </summary>
    Public Property Stellplatznummer As Long
        Set(value As Long)
            _Stellplatznummer = value
            NotifyPropertyChanged("Stellplatznummer")
        End Set
        Get
            Return _Stellplatznummer
        End Get
    End Property

    ''' <summary>
    ''' Read with CType(..., Integer). CType on the boxed reader value converts compatible numeric
    ''' types, such as a small integer column, before the assignment.
    ''' </summary>
    Public Property StammArtikel As Integer
        Set(value As Integer)
            _StammArtikel = value
            NotifyPropertyChanged("StammArtikel")
        End Set
        Get
            Return _StammArtikel
        End Get
    End Property

    ''' <summary>
    ''' Separate from AuftragNrAlt. Both are Long columns copied as they are, and neither is set
    ''' from InterneAuftragsnummer here.
    ''' </summary>
    Public Property InterneAuftragsnummerALT As Long
        Set(value As Long)
            _InterneAuftragsnummerALT = value
            NotifyPropertyChanged("InterneAuftragsnummerALT")
        End Set
        Get
            Return _InterneAuftragsnummerALT
        End Get
    End Property

    ''' <summary>
    ''' Seriennummer and TempSN are separate text columns, and this class keeps no link between
    ''' them.
    ''' </summary>
    Public Property Seriennummer As String
        Set(value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer")
        End Set
        Get
            Return _Seriennummer
        End Get
    End Property

    ''' <summary>
    ''' The quantities from here to MengeLiefernText are strings saved in quotes, so any numeric
    ''' meaning is up to the caller. A value like 2,5 is stored as exactly that text.
    ''' </summary>
    Public Property MengeLiefern As String
        Set(value As String)
            _MengeLiefern = value
            NotifyPropertyChanged("MengeLiefern")
        End Set
        Get
            Return _MengeLiefern
        End Get
    End Property

    Public Property MengeSchonGeliefert As String
        Set(value As String)
            _MengeSchonGeliefert = value
            NotifyPropertyChanged("MengeSchonGeliefert")
        End Set
        Get
            Return _MengeSchonGeliefert
        End Get
    End Property

    ''' <summary>
    ''' MengeNochzuliefern1 and 2 are separate text columns. Neither is computed from MengeLiefern
    ''' or MengeSchonGeliefert in this class.
    ''' </summary>
    Public Property MengeNochzuliefern1 As String
        Set(value As String)
            _MengeNochzuliefern1 = value
            NotifyPropertyChanged("MengeNochzuliefern1")
        End Set
        Get
            Return _MengeNochzuliefern1
        End Get
    End Property

    Public Property MengeNochzuliefern2 As String
        Set(value As String)
            _MengeNochzuliefern2 = value
            NotifyPropertyChanged("MengeNochzuliefern2")
        End Set
        Get
            Return _MengeNochzuliefern2
        End Get
    End Property

    Public Property MengeLiefernText As String
        Set(value As String)
            _MengeLiefernText = value
            NotifyPropertyChanged("MengeLiefernText")
        End Set
        Get
            Return _MengeLiefernText
        End Get
    End Property

    ''' <summary>
    ''' Long, whereas TempMandant is Integer. Each is read with its own CType, so a value copied
    ''' from here into TempMandant must fit Integer range.
    ''' </summary>
    Public Property Mandant As Long
        Set(value As Long)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
        Get
            Return _Mandant
        End Get
    End Property

    Public Property AuftragNrAlt As Long
        Set(value As Long)
            _AuftragNrAlt = value
            NotifyPropertyChanged("AuftragNrAlt")
        End Set
        Get
            Return _AuftragNrAlt
        End Get
    End Property

    ''' <summary>
    ''' Printed amounts are text columns stored after SqlText exactly as given. They are not
    ''' computed from the Double prices in this class.
    ''' </summary>
    Public Property DruckBetragEinzel As String
        Set(value As String)
            _DruckBetragEinzel = value
            NotifyPropertyChanged("DruckBetragEinzel")
        End Set
        Get
            Return _DruckBetragEinzel
        End Get
    End Property

    Public Property DruckBetragGesamt As String
        Set(value As String)
            _DruckBetragGesamt = value
            NotifyPropertyChanged("DruckBetragGesamt")
        End Set
        Get
            Return _DruckBetragGesamt
        End Get
    End Property

    ''' <summary>
    ''' First Double in the list. Double columns are written through SqlZahl rather than by plain
    ''' concatenation, so their SQL text is whatever SqlZahl returns.
    ''' </summary>
    Public Property Schwund As Double
        Set(value As Double)
            _Schwund = value
            NotifyPropertyChanged("Schwund")
        End Set
        Get
            Return _Schwund
        End Get
    End Property

    ''' <summary>
    ''' Held as text, not as a number, and written in quotes. This class does no tax arithmetic with
    ''' it.
    ''' </summary>
    Public Property MwSt As String
        Set(value As String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
        Get
            Return _MwSt
        End Get
    End Property

    ''' <summary>
    ''' Long, while InterneArtikelnummer is text. No conversion between the two is done here.
    ''' </summary>
    Public Property TEMPArtikelNummer As Long
        Set(value As Long)
            _TEMPArtikelNummer = value
            NotifyPropertyChanged("TEMPArtikelNummer")
        End Set
        Get
            Return _TEMPArtikelNummer
        End Get
    End Property

    ''' <summary>
    ''' Double written through SqlZahl. A NULL column loads as 0.
    ''' </summary>
    Public Property TEMPMenge As Double
        Set(value As Double)
            _TEMPMenge = value
            NotifyPropertyChanged("TEMPMenge")
        End Set
        Get
            Return _TEMPMenge
        End Get
    End Property

    ''' <summary>
    ''' The four dbl price fields are independent Double columns. Nothing here converts between the
    ''' DM pair and the Euro pair, so each one must be set by the caller.
    ''' </summary>
    Public Property dblEinzelPreisDM As Double
        Set(value As Double)
            _dblEinzelPreisDM = value
            NotifyPropertyChanged("dblEinzelPreisDM")
        End Set
        Get
            Return _dblEinzelPreisDM
        End Get
    End Property

    Public Property dblEinzelPreisEuro As Double
        Set(value As Double)
            _dblEinzelPreisEuro = value
            NotifyPropertyChanged("dblEinzelPreisEuro")
        End Set
        Get
            Return _dblEinzelPreisEuro
        End Get
    End Property

    Public Property dblGesamtPreisDM As Double
        Set(value As Double)
            _dblGesamtPreisDM = value
            NotifyPropertyChanged("dblGesamtPreisDM")
        End Set
        Get
            Return _dblGesamtPreisDM
        End Get
    End Property

    Public Property dblGesamtPreisEuro As Double
        Set(value As Double)
            _dblGesamtPreisEuro = value
            NotifyPropertyChanged("dblGesamtPreisEuro")
        End Set
        Get
            Return _dblGesamtPreisEuro
        End Get
    End Property

    Public Property Warenzollnummer As String
        Set(value As String)
            _Warenzollnummer = value
            NotifyPropertyChanged("Warenzollnummer")
        End Set
        Get
            Return _Warenzollnummer
        End Get
    End Property

    ''' <summary>
    ''' Integer column saved as bare digits. dblStornoEinzelBetrag beside it is a separate Double
    ''' and is neither cleared nor set when Storno changes.
    ''' </summary>
    Public Property Storno As Integer
        Set(value As Integer)
            _Storno = value
            NotifyPropertyChanged("Storno")
        End Set
        Get
            Return _Storno
        End Get
    End Property

    Public Property dblStornoEinzelBetrag As Double
        Set(value As Double)
            _dblStornoEinzelBetrag = value
            NotifyPropertyChanged("dblStornoEinzelBetrag")
        End Set
        Get
            Return _dblStornoEinzelBetrag
        End Get
    End Property

    ''' <summary>
    ''' Separate from Rabatt2 to Rabatt6 at the end of the list. All are Doubles stored through
    ''' SqlZahl, and none is combined with another here.
    ''' </summary>
    Public Property dblRabatt As Double
        Set(value As Double)
            _dblRabatt = value
            NotifyPropertyChanged("dblRabatt")
        End Set
        Get
            Return _dblRabatt
        End Get
    End Property

    Public Property dblEmpfVK As Double
        Set(value As Double)
            _dblEmpfVK = value
            NotifyPropertyChanged("dblEmpfVK")
        End Set
        Get
            Return _dblEmpfVK
        End Get
    End Property

    ''' <summary>
    ''' LK_EPreis/LK_GPreis, and later CU_EPreis/CU_GPreis, are pairs of single and total Doubles.
    ''' No total is computed from a single price in this class.
    ''' </summary>
    Public Property LK_EPreis As Double
        Set(value As Double)
            _LK_EPreis = value
            NotifyPropertyChanged("LK_EPreis")
        End Set
        Get
            Return _LK_EPreis
        End Get
    End Property

    Public Property LK_GPreis As Double
        Set(value As Double)
            _LK_GPreis = value
            NotifyPropertyChanged("LK_GPreis")
        End Set
        Get
            Return _LK_GPreis
        End Get
    End Property

    Public Property TempMandant As Integer
        Set(value As Integer)
            _TempMandant = value
            NotifyPropertyChanged("TempMandant")
        End Set
        Get
            Return _TempMandant
        End Get
    End Property

    ''' <summary>
    ''' TempBerechnet, TempBezahlt and TempAbgeschlossen are Integer columns stored as given. No
    ''' order or transition between them is enforced.
    ''' </summary>
    Public Property TempBerechnet As Integer
        Set(value As Integer)
            _TempBerechnet = value
            NotifyPropertyChanged("TempBerechnet")
        End Set
        Get
            Return _TempBerechnet
        End Get
    End Property

    Public Property TempBezahlt As Integer
        Set(value As Integer)
            _TempBezahlt = value
            NotifyPropertyChanged("TempBezahlt")
        End Set
        Get
            Return _TempBezahlt
        End Get
    End Property

    Public Property TempAbgeschlossen As Integer
        Set(value As Integer)
            _TempAbgeschlossen = value
            NotifyPropertyChanged("TempAbgeschlossen")
        End Set
        Get
            Return _TempAbgeschlossen
        End Get
    End Property

    ''' <summary>
    ''' The long constructor fills this from its parameter tempemisnummer. The field list in
    ''' Getauftragpos0 accepts both TEMPEMISNUMMER and TEMPALTATECNUMMER for it and always reads the
    ''' result column named TempALTATECNummer.
    ''' </summary>
    Public Property TempALTATECNummer As Long
        Set(value As Long)
            _TempALTATECNummer = value
            NotifyPropertyChanged("TempALTATECNummer")
        End Set
        Get
            Return _TempALTATECNummer
        End Get
    End Property

    ''' <summary>
    ''' First Date column. A NULL in the database leaves Date.MinValue here, and Update passes that
    ''' to SqlDatum inside quotes. A NULL that is loaded and saved again is therefore written as a
    ''' quoted literal, never as SQL NULL.
    ''' </summary>
    Public Property TempRngDruckDatum As Date
        Set(value As Date)
            _TempRngDruckDatum = value
            NotifyPropertyChanged("TempRngDruckDatum")
        End Set
        Get
            Return _TempRngDruckDatum
        End Get
    End Property

    Public Property TempVertreter As String
        Set(value As String)
            _TempVertreter = value
            NotifyPropertyChanged("TempVertreter")
        End Set
        Get
            Return _TempVertreter
        End Get
    End Property

    ''' <summary>
    ''' The Liz group mixes Integer flags, a Double amount and a Long number. Each keeps its own SQL
    ''' formatting in Update: bare digits for the integers and SqlZahl for LizBetrag.
    ''' </summary>
    Public Property LizDruckJN As Integer
        Set(value As Integer)
            _LizDruckJN = value
            NotifyPropertyChanged("LizDruckJN")
        End Set
        Get
            Return _LizDruckJN
        End Get
    End Property

    Public Property LizAbgeschlJN As Integer
        Set(value As Integer)
            _LizAbgeschlJN = value
            NotifyPropertyChanged("LizAbgeschlJN")
        End Set
        Get
            Return _LizAbgeschlJN
        End Get
    End Property

    Public Property LizBetrag As Double
        Set(value As Double)
            _LizBetrag = value
            NotifyPropertyChanged("LizBetrag")
        End Set
        Get
            Return _LizBetrag
        End Get
    End Property

    ''' <summary>
    ''' Filled from the constructor parameter lizemisnr. In a field list, both LIZEMISNR and
    ''' LIZALTATECNR lead to the result column LizALTATECNr.
    ''' </summary>
    Public Property LizALTATECNr As Long
        Set(value As Long)
            _LizALTATECNr = value
            NotifyPropertyChanged("LizALTATECNr")
        End Set
        Get
            Return _LizALTATECNr
        End Get
    End Property

    Public Property ProvisionJN As Integer
        Set(value As Integer)
            _ProvisionJN = value
            NotifyPropertyChanged("ProvisionJN")
        End Set
        Get
            Return _ProvisionJN
        End Get
    End Property

    ''' <summary>
    ''' A Long, unlike the Integer ProvisionJN above it. It is written as bare digits.
    ''' </summary>
    Public Property ProvisionGebucht As Long
        Set(value As Long)
            _ProvisionGebucht = value
            NotifyPropertyChanged("ProvisionGebucht")
        End Set
        Get
            Return _ProvisionGebucht
        End Get
    End Property

    Public Property Gruppe As String
        Set(value As String)
            _Gruppe = value
            NotifyPropertyChanged("Gruppe")
        End Set
        Get
            Return _Gruppe
        End Get
    End Property

    ''' <summary>
    ''' TempEK and TempGewinn are stored Doubles. TempGewinn is not computed from TempEK or from any
    ''' price in this class.
    ''' </summary>
    Public Property TempEK As Double
        Set(value As Double)
            _TempEK = value
            NotifyPropertyChanged("TempEK")
        End Set
        Get
            Return _TempEK
        End Get
    End Property

    Public Property TempGewinn As Double
        Set(value As Double)
            _TempGewinn = value
            NotifyPropertyChanged("TempGewinn")
        End Set
        Get
            Return _TempGewinn
        End Get
    End Property

    ''' <summary>
    ''' Arbeitsschritt and Status are Long. BemArbeitsschritt and AnzArbeitsschritte after them are
    ''' text columns saved in quotes.
    ''' </summary>
    Public Property Arbeitsschritt As Long
        Set(value As Long)
            _Arbeitsschritt = value
            NotifyPropertyChanged("Arbeitsschritt")
        End Set
        Get
            Return _Arbeitsschritt
        End Get
    End Property

    Public Property Status As Long
        Set(value As Long)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
        Get
            Return _Status
        End Get
    End Property

    Public Property BemArbeitsschritt As String
        Set(value As String)
            _BemArbeitsschritt = value
            NotifyPropertyChanged("BemArbeitsschritt")
        End Set
        Get
            Return _BemArbeitsschritt
        End Get
    End Property

    Public Property AnzArbeitsschritte As String
        Set(value As String)
            _AnzArbeitsschritte = value
            NotifyPropertyChanged("AnzArbeitsschritte")
        End Set
        Get
            Return _AnzArbeitsschritte
        End Get
    End Property

    Public Property MengeVPE As Double
        Set(value As Double)
            _MengeVPE = value
            NotifyPropertyChanged("MengeVPE")
        End Set
        Get
            Return _MengeVPE
        End Get
    End Property

    Public Property BestelltJN As Integer
        Set(value As Integer)
            _BestelltJN = value
            NotifyPropertyChanged("BestelltJN")
        End Set
        Get
            Return _BestelltJN
        End Get
    End Property

    ''' <summary>
    ''' A Double, not a Long like Status; LStatus further down is also a Double. Each is stored
    ''' through SqlZahl.
    ''' </summary>
    Public Property BStatus As Double
        Set(value As Double)
            _BStatus = value
            NotifyPropertyChanged("BStatus")
        End Set
        Get
            Return _BStatus
        End Get
    End Property

    Public Property BFM As Double
        Set(value As Double)
            _BFM = value
            NotifyPropertyChanged("BFM")
        End Set
        Get
            Return _BFM
        End Get
    End Property

    ''' <summary>
    ''' dblEK and dblGEK are independent Doubles. Nothing here multiplies dblEK by a quantity to get
    ''' dblGEK.
    ''' </summary>
    Public Property dblEK As Double
        Set(value As Double)
            _dblEK = value
            NotifyPropertyChanged("dblEK")
        End Set
        Get
            Return _dblEK
        End Get
    End Property

    Public Property dblGEK As Double
        Set(value As Double)
            _dblGEK = value
            NotifyPropertyChanged("dblGEK")
        End Set
        Get
            Return _dblGEK
        End Get
    End Property

    Public Property BeschreibungdruckenJN As Integer
        Set(value As Integer)
            _BeschreibungdruckenJN = value
            NotifyPropertyChanged("BeschreibungdruckenJN")
        End Set
        Get
            Return _BeschreibungdruckenJN
        End Get
    End Property

    ''' <summary>
    ''' Verpackung and VerpackungArt are separate text columns, each quoted through SqlText.
    ''' </summary>
    Public Property Verpackung As String
        Set(value As String)
            _Verpackung = value
            NotifyPropertyChanged("Verpackung")
        End Set
        Get
            Return _Verpackung
        End Get
    End Property

    ''' <summary>
    ''' BestellPosNo and BestellNo are Long references written as bare digits. A 0 on load comes
    ''' either from a stored 0 or from a NULL column.
    ''' </summary>
    Public Property BestellPosNo As Long
        Set(value As Long)
            _BestellPosNo = value
            NotifyPropertyChanged("BestellPosNo")
        End Set
        Get
            Return _BestellPosNo
        End Get
    End Property

    Public Property BestellNo As Long
        Set(value As Long)
            _BestellNo = value
            NotifyPropertyChanged("BestellNo")
        End Set
        Get
            Return _BestellNo
        End Get
    End Property

    ''' <summary>
    ''' VorText and NachText are text columns. Like every string they go through SqlText, and a
    ''' Nothing value is saved as an empty string.
    ''' </summary>
    Public Property VorText As String
        Set(value As String)
            _VorText = value
            NotifyPropertyChanged("VorText")
        End Set
        Get
            Return _VorText
        End Get
    End Property

    Public Property NachText As String
        Set(value As String)
            _NachText = value
            NotifyPropertyChanged("NachText")
        End Set
        Get
            Return _NachText
        End Get
    End Property

    ''' <summary>
    ''' A NULL column leaves Nothing here, while an empty column gives String.Empty. Update writes
    ''' both as '', so the difference does not survive a save.
    ''' </summary>
    Public Property Charge As String
        Set(value As String)
            _Charge = value
            NotifyPropertyChanged("Charge")
        End Set
        Get
            Return _Charge
        End Get
    End Property

    Public Property RestMenge As Double
        Set(value As Double)
            _RestMenge = value
            NotifyPropertyChanged("RestMenge")
        End Set
        Get
            Return _RestMenge
        End Get
    End Property

    Public Property VerpackungArt As String
        Set(value As String)
            _VerpackungArt = value
            NotifyPropertyChanged("VerpackungArt")
        End Set
        Get
            Return _VerpackungArt
        End Get
    End Property

    Public Property Lieferant As String
        Set(value As String)
            _Lieferant = value
            NotifyPropertyChanged("Lieferant")
        End Set
        Get
            Return _Lieferant
        End Get
    End Property

    ''' <summary>
    ''' Bestellt, Geliefert and Gepackt are Integer columns separate from BestelltJN. Each is saved
    ''' as given.
    ''' </summary>
    Public Property Bestellt As Integer
        Set(value As Integer)
            _Bestellt = value
            NotifyPropertyChanged("Bestellt")
        End Set
        Get
            Return _Bestellt
        End Get
    End Property

    Public Property Geliefert As Integer
        Set(value As Integer)
            _Geliefert = value
            NotifyPropertyChanged("Geliefert")
        End Set
        Get
            Return _Geliefert
        End Get
    End Property

    Public Property Gepackt As Integer
        Set(value As Integer)
            _Gepackt = value
            NotifyPropertyChanged("Gepackt")
        End Set
        Get
            Return _Gepackt
        End Get
    End Property

    Public Property Seitenwechsel As Integer
        Set(value As Integer)
            _Seitenwechsel = value
            NotifyPropertyChanged("Seitenwechsel")
        End Set
        Get
            Return _Seitenwechsel
        End Get
    End Property

    Public Property TempSN As String
        Set(value As String)
            _TempSN = value
            NotifyPropertyChanged("TempSN")
        End Set
        Get
            Return _TempSN
        End Get
    End Property

    Public Property TEMPPorto1234 As Double
        Set(value As Double)
            _TEMPPorto1234 = value
            NotifyPropertyChanged("TEMPPorto1234")
        End Set
        Get
            Return _TEMPPorto1234
        End Get
    End Property

    Public Property MengeVomLagerAbgebucht As Double
        Set(value As Double)
            _MengeVomLagerAbgebucht = value
            NotifyPropertyChanged("MengeVomLagerAbgebucht")
        End Set
        Get
            Return _MengeVomLagerAbgebucht
        End Get
    End Property

    ''' <summary>
    ''' Date column read with GetDateTime by name. Like every Date property, its unset value is
    ''' Date.MinValue, which Update hands to SqlDatum unchanged.
    ''' </summary>
    Public Property Bestell_Am As Date
        Set(value As Date)
            _Bestell_Am = value
            NotifyPropertyChanged("Bestell_Am")
        End Set
        Get
            Return _Bestell_Am
        End Get
    End Property

    Public Property Liefertermin_Am As Date
        Set(value As Date)
            _Liefertermin_Am = value
            NotifyPropertyChanged("Liefertermin_Am")
        End Set
        Get
            Return _Liefertermin_Am
        End Get
    End Property

    Public Property CU_EPreis As Double
        Set(value As Double)
            _CU_EPreis = value
            NotifyPropertyChanged("CU_EPreis")
        End Set
        Get
            Return _CU_EPreis
        End Get
    End Property

    Public Property CU_GPreis As Double
        Set(value As Double)
            _CU_GPreis = value
            NotifyPropertyChanged("CU_GPreis")
        End Set
        Get
            Return _CU_GPreis
        End Get
    End Property

    ''' <summary>
    ''' Numeric quantity kept apart from the string Menge. dblMenge2 and dblInhalt are further
    ''' Doubles, and no relation among them is enforced here.
    ''' </summary>
    Public Property dblMenge As Double
        Set(value As Double)
            _dblMenge = value
            NotifyPropertyChanged("dblMenge")
        End Set
        Get
            Return _dblMenge
        End Get
    End Property

    Public Property dblInhalt As Double
        Set(value As Double)
            _dblInhalt = value
            NotifyPropertyChanged("dblInhalt")
        End Set
        Get
            Return _dblInhalt
        End Get
    End Property

    Public Property dblMenge2 As Double
        Set(value As Double)
            _dblMenge2 = value
            NotifyPropertyChanged("dblMenge2")
        End Set
        Get
            Return _dblMenge2
        End Get
    End Property

    ''' <summary>
    ''' Vertreter and TempVertreter are separate text columns. VertreterProz is the Double that sits
    ''' next to Vertreter in every list.
    ''' </summary>
    Public Property Vertreter As String
        Set(value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
        Get
            Return _Vertreter
        End Get
    End Property

    ''' <summary>
    ''' Double column written through SqlZahl. No range, such as 0 to 100, is checked.
    ''' </summary>
    Public Property VertreterProz As Double
        Set(value As Double)
            _VertreterProz = value
            NotifyPropertyChanged("VertreterProz")
        End Set
        Get
            Return _VertreterProz
        End Get
    End Property

    Public Property AufProformaRENichtDruckenJN As Integer
        Set(value As Integer)
            _AufProformaRENichtDruckenJN = value
            NotifyPropertyChanged("AufProformaRENichtDruckenJN")
        End Set
        Get
            Return _AufProformaRENichtDruckenJN
        End Get
    End Property

    ''' <summary>
    ''' A string column, not a Date, so Update quotes it after SqlText instead of formatting it with
    ''' SqlDatum.
    ''' </summary>
    Public Property Liefertag As String
        Set(value As String)
            _Liefertag = value
            NotifyPropertyChanged("Liefertag")
        End Set
        Get
            Return _Liefertag
        End Get
    End Property

    Public Property ArtikelnummerKunden As String
        Set(value As String)
            _ArtikelnummerKunden = value
            NotifyPropertyChanged("ArtikelnummerKunden")
        End Set
        Get
            Return _ArtikelnummerKunden
        End Get
    End Property

    Public Property TempWG As String
        Set(value As String)
            _TempWG = value
            NotifyPropertyChanged("TempWG")
        End Set
        Get
            Return _TempWG
        End Get
    End Property

    ''' <summary>
    ''' Set from the constructor parameter lieferscheinemisnummer. LIEFERSCHEINEMISNUMMER and
    ''' LIEFERSCHEINALTATECNUMMER in a field list both read the column LieferscheinALTATECNummer.
    ''' </summary>
    Public Property LieferscheinALTATECNummer As Long
        Set(value As Long)
            _LieferscheinALTATECNummer = value
            NotifyPropertyChanged("LieferscheinALTATECNummer")
        End Set
        Get
            Return _LieferscheinALTATECNummer
        End Get
    End Property

    ''' <summary>
    ''' Text column quoted through SqlText. No format check is applied to it.
    ''' </summary>
    Public Property LieferscheinTelefax As String
        Set(value As String)
            _LieferscheinTelefax = value
            NotifyPropertyChanged("LieferscheinTelefax")
        End Set
        Get
            Return _LieferscheinTelefax
        End Get
    End Property

    ''' <summary>
    ''' Loaded by Getauftragpos0 (index 102 for SELECT *) and set by the long constructor. It is
    ''' absent from both the INSERT and the UPDATE column lists in Update, so a value assigned here
    ''' is not saved by this class.
    ''' </summary>
    Public Property TStamp As Date
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property

    ''' <summary>
    ''' dblBreite, dblLaenge and dblTiefe are independent Double columns. No volume or area is
    ''' derived from them here.
    ''' </summary>
    Public Property dblBreite As Double
        Set(value As Double)
            _dblBreite = value
            NotifyPropertyChanged("dblBreite")
        End Set
        Get
            Return _dblBreite
        End Get
    End Property

    Public Property dblLaenge As Double
        Set(value As Double)
            _dblLaenge = value
            NotifyPropertyChanged("dblLaenge")
        End Set
        Get
            Return _dblLaenge
        End Get
    End Property

    Public Property dblTiefe As Double
        Set(value As Double)
            _dblTiefe = value
            NotifyPropertyChanged("dblTiefe")
        End Set
        Get
            Return _dblTiefe
        End Get
    End Property

    Public Property EGIS_WarenkorbJN As Integer
        Set(value As Integer)
            _EGIS_WarenkorbJN = value
            NotifyPropertyChanged("EGIS_WarenkorbJN")
        End Set
        Get
            Return _EGIS_WarenkorbJN
        End Get
    End Property

    ''' <summary>
    ''' An Integer, not an amount. It is saved as bare digits, unlike the Double money fields.
    ''' </summary>
    Public Property ZwischenSumme As Integer
        Set(value As Integer)
            _ZwischenSumme = value
            NotifyPropertyChanged("ZwischenSumme")
        End Set
        Get
            Return _ZwischenSumme
        End Get
    End Property

    Public Property SkontoJN As Integer
        Set(value As Integer)
            _SkontoJN = value
            NotifyPropertyChanged("SkontoJN")
        End Set
        Get
            Return _SkontoJN
        End Get
    End Property

    Public Property LagerUmbuchung As Double
        Set(value As Double)
            _LagerUmbuchung = value
            NotifyPropertyChanged("LagerUmbuchung")
        End Set
        Get
            Return _LagerUmbuchung
        End Get
    End Property

    ''' <summary>
    ''' The property and column name contain ä. The field-list branch matches it as LEIHGERÄT, which
    ''' relies on ToUpper mapping ä to Ä.
    ''' </summary>
    Public Property Leihgerät As Integer
        Set(value As Integer)
            _Leihgerät = value
            NotifyPropertyChanged("Leihgerät")
        End Set
        Get
            Return _Leihgerät
        End Get
    End Property

    Public Property Probestellung As Integer
        Set(value As Integer)
            _Probestellung = value
            NotifyPropertyChanged("Probestellung")
        End Set
        Get
            Return _Probestellung
        End Get
    End Property

    ''' <summary>
    ''' PosNummerKunde, PosAbladestelle and PosWerk are text columns kept apart from
    ''' Positionsnummer. Nothing here fills them from it.
    ''' </summary>
    Public Property PosNummerKunde As String
        Set(value As String)
            _PosNummerKunde = value
            NotifyPropertyChanged("PosNummerKunde")
        End Set
        Get
            Return _PosNummerKunde
        End Get
    End Property

    Public Property PosAbladestelle As String
        Set(value As String)
            _PosAbladestelle = value
            NotifyPropertyChanged("PosAbladestelle")
        End Set
        Get
            Return _PosAbladestelle
        End Get
    End Property

    Public Property PosWerk As String
        Set(value As String)
            _PosWerk = value
            NotifyPropertyChanged("PosWerk")
        End Set
        Get
            Return _PosWerk
        End Get
    End Property

    Public Property LStatus As Double
        Set(value As Double)
            _LStatus = value
            NotifyPropertyChanged("LStatus")
        End Set
        Get
            Return _LStatus
        End Get
    End Property

    ''' <summary>
    ''' Distinct from SonstigesDBL01 further down. Both are Double columns, loaded and saved
    ''' independently.
    ''' </summary>
    Public Property dblSonstiges01 As Double
        Set(value As Double)
            _dblSonstiges01 = value
            NotifyPropertyChanged("dblSonstiges01")
        End Set
        Get
            Return _dblSonstiges01
        End Get
    End Property

    ''' <summary>
    ''' LagerWert and LagerWertVorDruck are separate Doubles. Nothing here copies one into the
    ''' other.
    ''' </summary>
    Public Property LagerWert As Double
        Set(value As Double)
            _LagerWert = value
            NotifyPropertyChanged("LagerWert")
        End Set
        Get
            Return _LagerWert
        End Get
    End Property

    Public Property LagerWertVorDruck As Double
        Set(value As Double)
            _LagerWertVorDruck = value
            NotifyPropertyChanged("LagerWertVorDruck")
        End Set
        Get
            Return _LagerWertVorDruck
        End Get
    End Property

    Public Property Niederlassung As String
        Set(value As String)
            _Niederlassung = value
            NotifyPropertyChanged("Niederlassung")
        End Set
        Get
            Return _Niederlassung
        End Get
    End Property

    Public Property TempJN As Integer
        Set(value As Integer)
            _TempJN = value
            NotifyPropertyChanged("TempJN")
        End Set
        Get
            Return _TempJN
        End Get
    End Property

    Public Property SonstigesDBL01 As Double
        Set(value As Double)
            _SonstigesDBL01 = value
            NotifyPropertyChanged("SonstigesDBL01")
        End Set
        Get
            Return _SonstigesDBL01
        End Get
    End Property

    Public Property SonstigesDBL02 As Double
        Set(value As Double)
            _SonstigesDBL02 = value
            NotifyPropertyChanged("SonstigesDBL02")
        End Set
        Get
            Return _SonstigesDBL02
        End Get
    End Property

    Public Property SonstigesDBL03 As Double
        Set(value As Double)
            _SonstigesDBL03 = value
            NotifyPropertyChanged("SonstigesDBL03")
        End Set
        Get
            Return _SonstigesDBL03
        End Get
    End Property

    Public Property SonstigesDBL04 As Double
        Set(value As Double)
            _SonstigesDBL04 = value
            NotifyPropertyChanged("SonstigesDBL04")
        End Set
        Get
            Return _SonstigesDBL04
        End Get
    End Property

    Public Property Kostenstelle As String
        Set(value As String)
            _Kostenstelle = value
            NotifyPropertyChanged("Kostenstelle")
        End Set
        Get
            Return _Kostenstelle
        End Get
    End Property

    ''' <summary>
    ''' Contains ä like Leihgerät. In a field list it matches the case label KOSTENTRÄGER after
    ''' ToUpper.
    ''' </summary>
    Public Property Kostenträger As String
        Set(value As String)
            _Kostenträger = value
            NotifyPropertyChanged("Kostenträger")
        End Set
        Get
            Return _Kostenträger
        End Get
    End Property

    ''' <summary>
    ''' A Double distinct from TEMPMenge. The two are different columns, each with its own case in
    ''' the field list.
    ''' </summary>
    Public Property dblTempMenge As Double
        Set(value As Double)
            _dblTempMenge = value
            NotifyPropertyChanged("dblTempMenge")
        End Set
        Get
            Return _dblTempMenge
        End Get
    End Property

    ''' <summary>
    ''' Leihe_Von and Leihe_Bis are separate Date columns. Nothing here checks that Bis comes after
    ''' Von, and unset ones hold Date.MinValue.
    ''' </summary>
    Public Property Leihe_Von As Date
        Set(value As Date)
            _Leihe_Von = value
            NotifyPropertyChanged("Leihe_Von")
        End Set
        Get
            Return _Leihe_Von
        End Get
    End Property

    Public Property Leihe_Bis As Date
        Set(value As Date)
            _Leihe_Bis = value
            NotifyPropertyChanged("Leihe_Bis")
        End Set
        Get
            Return _Leihe_Bis
        End Get
    End Property

    ''' <summary>
    ''' Montiert, Komplettiert, Abgenommen, ABvorhanden and ABio are Integer columns saved as bare
    ''' digits in that order.
    ''' </summary>
    Public Property Montiert As Integer
        Set(value As Integer)
            _Montiert = value
            NotifyPropertyChanged("Montiert")
        End Set
        Get
            Return _Montiert
        End Get
    End Property

    Public Property Komplettiert As Integer
        Set(value As Integer)
            _Komplettiert = value
            NotifyPropertyChanged("Komplettiert")
        End Set
        Get
            Return _Komplettiert
        End Get
    End Property

    Public Property Abgenommen As Integer
        Set(value As Integer)
            _Abgenommen = value
            NotifyPropertyChanged("Abgenommen")
        End Set
        Get
            Return _Abgenommen
        End Get
    End Property

    Public Property ABvorhanden As Integer
        Set(value As Integer)
            _ABvorhanden = value
            NotifyPropertyChanged("ABvorhanden")
        End Set
        Get
            Return _ABvorhanden
        End Get
    End Property

    Public Property ABio As Integer
        Set(value As Integer)
            _ABio = value
            NotifyPropertyChanged("ABio")
        End Set
        Get
            Return _ABio
        End Get
    End Property

    Public Property SonstigesText01 As String
        Set(value As String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
        Get
            Return _SonstigesText01
        End Get
    End Property

    Public Property SonstigesText02 As String
        Set(value As String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
        Get
            Return _SonstigesText02
        End Get
    End Property

    Public Property SonstigesText03 As String
        Set(value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
        Get
            Return _SonstigesText03
        End Get
    End Property

    Public Property KapazitaetStunden As Double
        Set(value As Double)
            _KapazitaetStunden = value
            NotifyPropertyChanged("KapazitaetStunden")
        End Set
        Get
            Return _KapazitaetStunden
        End Get
    End Property

    ''' <summary>
    ''' KapazitaetStunden and KapazitaetStundenE are two Double columns saved side by side. No
    ''' relation between them is computed.
    ''' </summary>
    Public Property KapazitaetStundenE As Double
        Set(value As Double)
            _KapazitaetStundenE = value
            NotifyPropertyChanged("KapazitaetStundenE")
        End Set
        Get
            Return _KapazitaetStundenE
        End Get
    End Property

    ''' <summary>
    ''' Rabatt2 to Rabatt6 occupy indexes 140 to 144 in the SELECT * branch. Moving any of them in
    ''' the table would break that positional NULL check.
    ''' </summary>
    Public Property Rabatt2 As Double
        Set(value As Double)
            _Rabatt2 = value
            NotifyPropertyChanged("Rabatt2")
        End Set
        Get
            Return _Rabatt2
        End Get
    End Property

    Public Property Rabatt3 As Double
        Set(value As Double)
            _Rabatt3 = value
            NotifyPropertyChanged("Rabatt3")
        End Set
        Get
            Return _Rabatt3
        End Get
    End Property

    Public Property Rabatt4 As Double
        Set(value As Double)
            _Rabatt4 = value
            NotifyPropertyChanged("Rabatt4")
        End Set
        Get
            Return _Rabatt4
        End Get
    End Property

    Public Property Rabatt5 As Double
        Set(value As Double)
            _Rabatt5 = value
            NotifyPropertyChanged("Rabatt5")
        End Set
        Get
            Return _Rabatt5
        End Get
    End Property

    Public Property Rabatt6 As Double
        Set(value As Double)
            _Rabatt6 = value
            NotifyPropertyChanged("Rabatt6")
        End Set
        Get
            Return _Rabatt6
        End Get
    End Property

    ''' <summary>
    ''' SonstigesText04 to 06 follow the Rabatt fields rather than SonstigesText03. That order is
    ''' kept in the column lists, the constructor and the SELECT * indexes 145 to 147.
    ''' </summary>
    Public Property SonstigesText04 As String
        Set(value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
        Get
            Return _SonstigesText04
        End Get
    End Property

    Public Property SonstigesText05 As String
        Set(value As String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
        Get
            Return _SonstigesText05
        End Get
    End Property

    Public Property SonstigesText06 As String
        Set(value As String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
        Get
            Return _SonstigesText06
        End Get
    End Property

    Public Property KdnBestellMenge As Double
        Set(value As Double)
            _KdnBestellMenge = value
            NotifyPropertyChanged("KdnBestellMenge")
        End Set
        Get
            Return _KdnBestellMenge
        End Get
    End Property

    Public Property KundenartBetrag As Double
        Set(value As Double)
            _KundenartBetrag = value
            NotifyPropertyChanged("KundenartBetrag")
        End Set
        Get
            Return _KundenartBetrag
        End Get
    End Property

    ''' <summary>
    ''' A Long, although KundenartBetrag beside it is a Double. It is written as bare digits, so it
    ''' cannot hold a fractional percentage.
    ''' </summary>
    Public Property KundenartProzent As Long
        Set(value As Long)
            _KundenartProzent = value
            NotifyPropertyChanged("KundenartProzent")
        End Set
        Get
            Return _KundenartProzent
        End Get
    End Property

    ''' <summary>
    ''' Last column: index 151 in the SELECT * branch, the last INSERT value and the last SET before
    ''' the WHERE clause.
    ''' </summary>
    Public Property MengeLieferschein As Double
        Set(value As Double)
            _MengeLieferschein = value
            NotifyPropertyChanged("MengeLieferschein")
        End Set
        Get
            Return _MengeLieferschein
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Parameterless constructor that Getauftragpos0 uses for each row. It leaves Nummer at -1 and
    ''' every other field at its default until columns are copied in.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes one argument per column in declaration order and is purely positional, so callers must
    ''' pass values in exactly this order. The parameters tempemisnummer, lizemisnr and
    ''' lieferscheinemisnummer feed the ALTATEC-named fields. It assigns the backing fields
    ''' directly, so no change notifications are raised, and it does not assign Database.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal interneauftragsnummer As Long, ByVal positionsnummer As String, ByVal interneartikelnummer As String, ByVal artikelnummerkunde As String, ByVal artikelnummerdruck As String, ByVal artikelbezeichnung As String, ByVal einzelpreis As String, ByVal gesamtpreis As String, ByVal einzelpreiseuro As String, ByVal gesamtpreiseuro As String, ByVal menge As String, ByVal mengeneinheit As String, ByVal auflieferscheinnichtdruckenjn As Integer, ByVal lagernummer As Long, ByVal lager As String, ByVal stellplatznummer As Long, ByVal stammartikel As Integer, ByVal interneauftragsnummeralt As Long, ByVal seriennummer As String, ByVal mengeliefern As String, ByVal mengeschongeliefert As String, ByVal mengenochzuliefern1 As String, ByVal mengenochzuliefern2 As String, ByVal mengelieferntext As String, ByVal mandant As Long, ByVal auftragnralt As Long, ByVal druckbetrageinzel As String, ByVal druckbetraggesamt As String, ByVal schwund As Double, ByVal mwst As String, ByVal tempartikelnummer As Long, ByVal tempmenge As Double, ByVal dbleinzelpreisdm As Double, ByVal dbleinzelpreiseuro As Double, ByVal dblgesamtpreisdm As Double, ByVal dblgesamtpreiseuro As Double, ByVal warenzollnummer As String, ByVal storno As Integer, ByVal dblstornoeinzelbetrag As Double, ByVal dblrabatt As Double, ByVal dblempfvk As Double, ByVal lk_epreis As Double, ByVal lk_gpreis As Double, ByVal tempmandant As Integer, ByVal tempberechnet As Integer, ByVal tempbezahlt As Integer, ByVal tempabgeschlossen As Integer, ByVal tempemisnummer As Long, ByVal temprngdruckdatum As Date, ByVal tempvertreter As String, ByVal lizdruckjn As Integer, ByVal lizabgeschljn As Integer, ByVal lizbetrag As Double, ByVal lizemisnr As Long, ByVal provisionjn As Integer, ByVal provisiongebucht As Long, ByVal gruppe As String, ByVal tempek As Double, ByVal tempgewinn As Double, ByVal arbeitsschritt As Long, ByVal status As Long, ByVal bemarbeitsschritt As String, ByVal anzarbeitsschritte As String, ByVal mengevpe As Double, ByVal bestelltjn As Integer, ByVal bstatus As Double, ByVal bfm As Double, ByVal dblek As Double, ByVal dblgek As Double, ByVal beschreibungdruckenjn As Integer, ByVal verpackung As String, ByVal bestellposno As Long, ByVal bestellno As Long, ByVal vortext As String, ByVal nachtext As String, ByVal charge As String, ByVal restmenge As Double, ByVal verpackungart As String, ByVal lieferant As String, ByVal bestellt As Integer, ByVal geliefert As Integer, ByVal gepackt As Integer, ByVal seitenwechsel As Integer, ByVal tempsn As String, ByVal tempporto1234 As Double, ByVal mengevomlagerabgebucht As Double, ByVal bestell_am As Date, ByVal liefertermin_am As Date, ByVal cu_epreis As Double, ByVal cu_gpreis As Double, ByVal dblmenge As Double, ByVal dblinhalt As Double, ByVal dblmenge2 As Double, ByVal vertreter As String, ByVal vertreterproz As Double, ByVal aufproformarenichtdruckenjn As Integer, ByVal liefertag As String, ByVal artikelnummerkunden As String, ByVal tempwg As String, ByVal lieferscheinemisnummer As Long, ByVal lieferscheintelefax As String, ByVal tstamp As Date, ByVal dblbreite As Double, ByVal dbllaenge As Double, ByVal dbltiefe As Double, ByVal egis_warenkorbjn As Integer, ByVal zwischensumme As Integer, ByVal skontojn As Integer, ByVal lagerumbuchung As Double, ByVal leihgerät As Integer, ByVal probestellung As Integer, ByVal posnummerkunde As String, ByVal posabladestelle As String, ByVal poswerk As String, ByVal lstatus As Double, ByVal dblsonstiges01 As Double, ByVal lagerwert As Double, ByVal lagerwertvordruck As Double, ByVal niederlassung As String, ByVal tempjn As Integer, ByVal sonstigesdbl01 As Double, ByVal sonstigesdbl02 As Double, ByVal sonstigesdbl03 As Double, ByVal sonstigesdbl04 As Double, ByVal kostenstelle As String, ByVal kostenträger As String, ByVal dbltempmenge As Double, ByVal leihe_von As Date, ByVal leihe_bis As Date, ByVal montiert As Integer, ByVal komplettiert As Integer, ByVal abgenommen As Integer, ByVal abvorhanden As Integer, ByVal abio As Integer, ByVal sonstigestext01 As String, ByVal sonstigestext02 As String, ByVal sonstigestext03 As String, ByVal kapazitaetstunden As Double, ByVal kapazitaetstundene As Double, ByVal rabatt2 As Double, ByVal rabatt3 As Double, ByVal rabatt4 As Double, ByVal rabatt5 As Double, ByVal rabatt6 As Double, ByVal sonstigestext04 As String, ByVal sonstigestext05 As String, ByVal sonstigestext06 As String, ByVal kdnbestellmenge As Double, ByVal kundenartbetrag As Double, ByVal kundenartprozent As Long, ByVal mengelieferschein As Double)
        ' Writing fields instead of properties keeps construction silent. Switching to the
        ' properties would call NotifyPropertyChanged once per column.
        _Nummer = nummer
        _InterneAuftragsnummer = interneauftragsnummer
        _Positionsnummer = positionsnummer
        _InterneArtikelnummer = interneartikelnummer
        _ArtikelnummerKunde = artikelnummerkunde
        _ArtikelnummerDruck = artikelnummerdruck
        _Artikelbezeichnung = artikelbezeichnung
        _EinzelPreis = einzelpreis
        _GesamtPreis = gesamtpreis
        _EinzelPreisEuro = einzelpreiseuro
        _GesamtPreisEuro = gesamtpreiseuro
        _Menge = menge
        _MengenEinheit = mengeneinheit
        _AufLieferscheinNichtDruckenJN = auflieferscheinnichtdruckenjn
        _Lagernummer = lagernummer
        _Lager = lager
        _Stellplatznummer = stellplatznummer
        _StammArtikel = stammartikel
        _InterneAuftragsnummerALT = interneauftragsnummeralt
        _Seriennummer = seriennummer
        _MengeLiefern = mengeliefern
        _MengeSchonGeliefert = mengeschongeliefert
        _MengeNochzuliefern1 = mengenochzuliefern1
        _MengeNochzuliefern2 = mengenochzuliefern2
        _MengeLiefernText = mengelieferntext
        _Mandant = mandant
        _AuftragNrAlt = auftragnralt
        _DruckBetragEinzel = druckbetrageinzel
        _DruckBetragGesamt = druckbetraggesamt
        _Schwund = schwund
        _MwSt = mwst
        _TEMPArtikelNummer = tempartikelnummer
        _TEMPMenge = tempmenge
        _dblEinzelPreisDM = dbleinzelpreisdm
        _dblEinzelPreisEuro = dbleinzelpreiseuro
        _dblGesamtPreisDM = dblgesamtpreisdm
        _dblGesamtPreisEuro = dblgesamtpreiseuro
        _Warenzollnummer = warenzollnummer
        _Storno = storno
        _dblStornoEinzelBetrag = dblstornoeinzelbetrag
        _dblRabatt = dblrabatt
        _dblEmpfVK = dblempfvk
        _LK_EPreis = lk_epreis
        _LK_GPreis = lk_gpreis
        _TempMandant = tempmandant
        _TempBerechnet = tempberechnet
        _TempBezahlt = tempbezahlt
        _TempAbgeschlossen = tempabgeschlossen
        _TempALTATECNummer = tempemisnummer
        _TempRngDruckDatum = temprngdruckdatum
        _TempVertreter = tempvertreter
        _LizDruckJN = lizdruckjn
        _LizAbgeschlJN = lizabgeschljn
        _LizBetrag = lizbetrag
        _LizALTATECNr = lizemisnr
        _ProvisionJN = provisionjn
        _ProvisionGebucht = provisiongebucht
        _Gruppe = gruppe
        _TempEK = tempek
        _TempGewinn = tempgewinn
        _Arbeitsschritt = arbeitsschritt
        _Status = status
        _BemArbeitsschritt = bemarbeitsschritt
        _AnzArbeitsschritte = anzarbeitsschritte
        _MengeVPE = mengevpe
        _BestelltJN = bestelltjn
        _BStatus = bstatus
        _BFM = bfm
        _dblEK = dblek
        _dblGEK = dblgek
        _BeschreibungdruckenJN = beschreibungdruckenjn
        _Verpackung = verpackung
        _BestellPosNo = bestellposno
        _BestellNo = bestellno
        _VorText = vortext
        _NachText = nachtext
        _Charge = charge
        _RestMenge = restmenge
        _VerpackungArt = verpackungart
        _Lieferant = lieferant
        _Bestellt = bestellt
        _Geliefert = geliefert
        _Gepackt = gepackt
        _Seitenwechsel = seitenwechsel
        _TempSN = tempsn
        _TEMPPorto1234 = tempporto1234
        _MengeVomLagerAbgebucht = mengevomlagerabgebucht
        _Bestell_Am = bestell_am
        _Liefertermin_Am = liefertermin_am
        _CU_EPreis = cu_epreis
        _CU_GPreis = cu_gpreis
        _dblMenge = dblmenge
        _dblInhalt = dblinhalt
        _dblMenge2 = dblmenge2
        _Vertreter = vertreter
        _VertreterProz = vertreterproz
        _AufProformaRENichtDruckenJN = aufproformarenichtdruckenjn
        _Liefertag = liefertag
        _ArtikelnummerKunden = artikelnummerkunden
        _TempWG = tempwg
        _LieferscheinALTATECNummer = lieferscheinemisnummer
        _LieferscheinTelefax = lieferscheintelefax
        _TStamp = tstamp
        _dblBreite = dblbreite
        _dblLaenge = dbllaenge
        _dblTiefe = dbltiefe
        _EGIS_WarenkorbJN = egis_warenkorbjn
        _ZwischenSumme = zwischensumme
        _SkontoJN = skontojn
        _LagerUmbuchung = lagerumbuchung
        _Leihgerät = leihgerät
        _Probestellung = probestellung
        _PosNummerKunde = posnummerkunde
        _PosAbladestelle = posabladestelle
        _PosWerk = poswerk
        _LStatus = lstatus
        _dblSonstiges01 = dblsonstiges01
        _LagerWert = lagerwert
        _LagerWertVorDruck = lagerwertvordruck
        _Niederlassung = niederlassung
        _TempJN = tempjn
        _SonstigesDBL01 = sonstigesdbl01
        _SonstigesDBL02 = sonstigesdbl02
        _SonstigesDBL03 = sonstigesdbl03
        _SonstigesDBL04 = sonstigesdbl04
        _Kostenstelle = kostenstelle
        _Kostenträger = kostenträger
        _dblTempMenge = dbltempmenge
        _Leihe_Von = leihe_von
        _Leihe_Bis = leihe_bis
        _Montiert = montiert
        _Komplettiert = komplettiert
        _Abgenommen = abgenommen
        _ABvorhanden = abvorhanden
        _ABio = abio
        _SonstigesText01 = sonstigestext01
        _SonstigesText02 = sonstigestext02
        _SonstigesText03 = sonstigestext03
        _KapazitaetStunden = kapazitaetstunden
        _KapazitaetStundenE = kapazitaetstundene
        _Rabatt2 = rabatt2
        _Rabatt3 = rabatt3
        _Rabatt4 = rabatt4
        _Rabatt5 = rabatt5
        _Rabatt6 = rabatt6
        _SonstigesText04 = sonstigestext04
        _SonstigesText05 = sonstigestext05
        _SonstigesText06 = sonstigestext06
        _KdnBestellMenge = kdnbestellmenge
        _KundenartBetrag = kundenartbetrag
        _KundenartProzent = kundenartprozent
        ' Every column, TStamp included, has been assigned at this point, so an object built this
        ' way carries values for all properties without a database round trip.
        _MengeLieferschein = mengelieferschein
    End Sub

    ''' <summary>
    ''' Runs a SELECT on auftragpos0 and returns one new auftragpos0 per row in an
    ''' ObservableCollection, in the order the reader delivers them. sFelder is either exactly "*"
    ''' or a comma-separated column list; WhereBediengung is raw SQL for after WHERE, or empty for
    ''' all rows. Both go into the statement as given, so the caller supplies their syntax and
    ''' quoting. It is an instance method but reads no state of its own instance, so any instance,
    ''' even a freshly constructed one, can serve.
    ''' </summary>
    Public Function Getauftragpos0(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of auftragpos0)
        ' Created up front so that an empty result returns an empty collection rather than
        ' Nothing.
        Dim ausgabe As New ObjectModel.ObservableCollection(Of auftragpos0)
        altatecClient.Init(Nothing)
        Dim sb As String = String.Empty
        ' Normalises the field list for the matching below only; the SQL still uses sFelder as
        ' written. Example: "auftragpos0.Nummer, Menge" becomes "AUFTRAGPOS0.NUMMER, MENGE", then
        ' "NUMMER, MENGE", which splits into "NUMMER" and " MENGE"; the Trim in the loop removes
        ' the leading space. ToUpper runs first, so the prefix is removed whatever its casing. A
        ' Nothing sFelder makes ToUpper throw here.
        Dim abf() As String = Split(sFelder.ToUpper.Replace("AUFTRAGPOS0.", ""), ",")
        ' Only the exact string "*" selects the positional branch. A value such as " *" takes the
        ' field-list path, where the trimmed "*" matches no case and every record keeps its
        ' defaults.
        If sFelder = "*" Then
            ' VB's = treats Nothing as equal to an empty string, so passing Nothing for
            ' WhereBediengung also yields a statement without WHERE.
            If WhereBediengung = String.Empty Then
                sb = "SELECT * FROM auftragpos0;"
            Else
                sb = String.Format("SELECT * FROM auftragpos0 WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sb = String.Format("SELECT {0} FROM auftragpos0;", sFelder)
            Else
                sb = String.Format("SELECT {0} FROM auftragpos0 WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This assignment decides the final statement. For "*" it produces the same text as the
        ' branch above, and for a list it selects exactly the given columns. The trailing
        ' semicolon is sent as part of the command text.
        If WhereBediengung = String.Empty Then
            sb = String.Format("SELECT {0} FROM auftragpos0;", sFelder)
        Else
            sb = String.Format("SELECT {0} FROM auftragpos0 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even if a cast below
        ' throws midway. In that case the exception reaches the caller and the records built so
        ' far are not returned.
        Using Reader As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sb, Datenbank)
            ' HasRows guards the loop; with no rows the collection stays empty.
            If Reader.Reader.HasRows = True Then
                ' Read advances one row per pass and returns False after the last row, which ends
                ' the loop.
                Do While Reader.Reader.Read
                    ' A fresh object per row, so records never share state. Its Nummer starts at
                    ' -1 and stays so if the column is NULL or was not requested.
                    Dim derDatensatz As New auftragpos0
                    ' Positional branch: each column's NULL test uses an ordinal index while the
                    ' value is read by name. This relies on the table's column order matching
                    ' indexes 0 to 151. If a column were inserted or moved, the NULL test would
                    ' check a different column than the one read, and a NULL reaching CType or
                    ' GetDateTime would throw.
                    If sFelder = "*" Then
                        ' NULL columns are skipped and keep the field's default. Non-NULL values
                        ' go through the property setter, so each assignment calls
                        ' NotifyPropertyChanged before the record is added to the collection.
                        If Reader.Reader.IsDBNull(0) = False Then derDatensatz.Nummer = CType(Reader.Reader("Nummer"), Long)
                        ' CType(..., Long) converts whatever numeric type the driver returns, for
                        ' example an INT column boxed as Int32, to Long.
                        If Reader.Reader.IsDBNull(1) = False Then derDatensatz.InterneAuftragsnummer = CType(Reader.Reader("InterneAuftragsnummer"), Long)
                        ' String columns use ToString, which does not fail on a non-NULL value.
                        ' Numeric ones use CType and can throw on overflow or on a non-numeric
                        ' value.
                        If Reader.Reader.IsDBNull(2) = False Then derDatensatz.Positionsnummer = Reader.Reader("Positionsnummer").ToString
                        If Reader.Reader.IsDBNull(3) = False Then derDatensatz.InterneArtikelnummer = Reader.Reader("InterneArtikelnummer").ToString
                        If Reader.Reader.IsDBNull(4) = False Then derDatensatz.ArtikelnummerKunde = Reader.Reader("ArtikelnummerKunde").ToString
                        If Reader.Reader.IsDBNull(5) = False Then derDatensatz.ArtikelnummerDruck = Reader.Reader("ArtikelnummerDruck").ToString
                        If Reader.Reader.IsDBNull(6) = False Then derDatensatz.Artikelbezeichnung = Reader.Reader("Artikelbezeichnung").ToString
                        If Reader.Reader.IsDBNull(7) = False Then derDatensatz.EinzelPreis = Reader.Reader("EinzelPreis").ToString
                        If Reader.Reader.IsDBNull(8) = False Then derDatensatz.GesamtPreis = Reader.Reader("GesamtPreis").ToString
                        If Reader.Reader.IsDBNull(9) = False Then derDatensatz.EinzelPreisEuro = Reader.Reader("EinzelPreisEuro").ToString
                        If Reader.Reader.IsDBNull(10) = False Then derDatensatz.GesamtPreisEuro = Reader.Reader("GesamtPreisEuro").ToString
                        If Reader.Reader.IsDBNull(11) = False Then derDatensatz.Menge = Reader.Reader("Menge").ToString
                        If Reader.Reader.IsDBNull(12) = False Then derDatensatz.MengenEinheit = Reader.Reader("MengenEinheit").ToString
                        ' Integer flags use CType(..., Integer). A stored value above Integer
                        ' range throws an OverflowException and aborts the whole load.
                        If Reader.Reader.IsDBNull(13) = False Then derDatensatz.AufLieferscheinNichtDruckenJN = CType(Reader.Reader("AufLieferscheinNichtDruckenJN"), Integer)
                        If Reader.Reader.IsDBNull(14) = False Then derDatensatz.Lagernummer = CType(Reader.Reader("Lagernummer"), Long)
                        If Reader.Reader.IsDBNull(15) = False Then derDatensatz.Lager = Reader.Reader("Lager").ToString
                        If Reader.Reader.IsDBNull(16) = False Then derDatensatz.Stellplatznummer = CType(Reader.Reader("Stellplatznummer"), Long)
                        If Reader.Reader.IsDBNull(17) = False Then derDatensatz.StammArtikel = CType(Reader.Reader("StammArtikel"), Integer)
                        If Reader.Reader.IsDBNull(18) = False Then derDatensatz.InterneAuftragsnummerALT = CType(Reader.Reader("InterneAuftragsnummerALT"), Long)
                        If Reader.Reader.IsDBNull(19) = False Then derDatensatz.Seriennummer = Reader.Reader("Seriennummer").ToString
                        If Reader.Reader.IsDBNull(20) = False Then derDatensatz.MengeLiefern = Reader.Reader("MengeLiefern").ToString
                        If Reader.Reader.IsDBNull(21) = False Then derDatensatz.MengeSchonGeliefert = Reader.Reader("MengeSchonGeliefert").ToString
                        If Reader.Reader.IsDBNull(22) = False Then derDatensatz.MengeNochzuliefern1 = Reader.Reader("MengeNochzuliefern1").ToString
                        If Reader.Reader.IsDBNull(23) = False Then derDatensatz.MengeNochzuliefern2 = Reader.Reader("MengeNochzuliefern2").ToString
                        If Reader.Reader.IsDBNull(24) = False Then derDatensatz.MengeLiefernText = Reader.Reader("MengeLiefernText").ToString
                        If Reader.Reader.IsDBNull(25) = False Then derDatensatz.Mandant = CType(Reader.Reader("Mandant"), Long)
                        If Reader.Reader.IsDBNull(26) = False Then derDatensatz.AuftragNrAlt = CType(Reader.Reader("AuftragNrAlt"), Long)
                        If Reader.Reader.IsDBNull(27) = False Then derDatensatz.DruckBetragEinzel = Reader.Reader("DruckBetragEinzel").ToString
                        If Reader.Reader.IsDBNull(28) = False Then derDatensatz.DruckBetragGesamt = Reader.Reader("DruckBetragGesamt").ToString
                        ' Double columns are converted with CType(..., Double). A DECIMAL column
                        ' boxed as Decimal also converts, possibly losing digits beyond Double
                        ' precision.
                        If Reader.Reader.IsDBNull(29) = False Then derDatensatz.Schwund = CType(Reader.Reader("Schwund"), Double)
                        If Reader.Reader.IsDBNull(30) = False Then derDatensatz.MwSt = Reader.Reader("MwSt").ToString
                        If Reader.Reader.IsDBNull(31) = False Then derDatensatz.TEMPArtikelNummer = CType(Reader.Reader("TEMPArtikelNummer"), Long)
                        If Reader.Reader.IsDBNull(32) = False Then derDatensatz.TEMPMenge = CType(Reader.Reader("TEMPMenge"), Double)
                        If Reader.Reader.IsDBNull(33) = False Then derDatensatz.dblEinzelPreisDM = CType(Reader.Reader("dblEinzelPreisDM"), Double)
                        If Reader.Reader.IsDBNull(34) = False Then derDatensatz.dblEinzelPreisEuro = CType(Reader.Reader("dblEinzelPreisEuro"), Double)
                        If Reader.Reader.IsDBNull(35) = False Then derDatensatz.dblGesamtPreisDM = CType(Reader.Reader("dblGesamtPreisDM"), Double)
                        If Reader.Reader.IsDBNull(36) = False Then derDatensatz.dblGesamtPreisEuro = CType(Reader.Reader("dblGesamtPreisEuro"), Double)
                        If Reader.Reader.IsDBNull(37) = False Then derDatensatz.Warenzollnummer = Reader.Reader("Warenzollnummer").ToString
                        If Reader.Reader.IsDBNull(38) = False Then derDatensatz.Storno = CType(Reader.Reader("Storno"), Integer)
                        If Reader.Reader.IsDBNull(39) = False Then derDatensatz.dblStornoEinzelBetrag = CType(Reader.Reader("dblStornoEinzelBetrag"), Double)
                        If Reader.Reader.IsDBNull(40) = False Then derDatensatz.dblRabatt = CType(Reader.Reader("dblRabatt"), Double)
                        If Reader.Reader.IsDBNull(41) = False Then derDatensatz.dblEmpfVK = CType(Reader.Reader("dblEmpfVK"), Double)
                        If Reader.Reader.IsDBNull(42) = False Then derDatensatz.LK_EPreis = CType(Reader.Reader("LK_EPreis"), Double)
                        If Reader.Reader.IsDBNull(43) = False Then derDatensatz.LK_GPreis = CType(Reader.Reader("LK_GPreis"), Double)
                        If Reader.Reader.IsDBNull(44) = False Then derDatensatz.TempMandant = CType(Reader.Reader("TempMandant"), Integer)
                        If Reader.Reader.IsDBNull(45) = False Then derDatensatz.TempBerechnet = CType(Reader.Reader("TempBerechnet"), Integer)
                        If Reader.Reader.IsDBNull(46) = False Then derDatensatz.TempBezahlt = CType(Reader.Reader("TempBezahlt"), Integer)
                        If Reader.Reader.IsDBNull(47) = False Then derDatensatz.TempAbgeschlossen = CType(Reader.Reader("TempAbgeschlossen"), Integer)
                        If Reader.Reader.IsDBNull(48) = False Then derDatensatz.TempALTATECNummer = CType(Reader.Reader("TempALTATECNummer"), Long)
                        ' Dates are read with GetDateTime by column name instead of CType, so the
                        ' driver's own DateTime conversion applies.
                        If Reader.Reader.IsDBNull(49) = False Then derDatensatz.TempRngDruckDatum = Reader.Reader.GetDateTime("TempRngDruckDatum")
                        If Reader.Reader.IsDBNull(50) = False Then derDatensatz.TempVertreter = Reader.Reader("TempVertreter").ToString
                        If Reader.Reader.IsDBNull(51) = False Then derDatensatz.LizDruckJN = CType(Reader.Reader("LizDruckJN"), Integer)
                        If Reader.Reader.IsDBNull(52) = False Then derDatensatz.LizAbgeschlJN = CType(Reader.Reader("LizAbgeschlJN"), Integer)
                        If Reader.Reader.IsDBNull(53) = False Then derDatensatz.LizBetrag = CType(Reader.Reader("LizBetrag"), Double)
                        If Reader.Reader.IsDBNull(54) = False Then derDatensatz.LizALTATECNr = CType(Reader.Reader("LizALTATECNr"), Long)
                        If Reader.Reader.IsDBNull(55) = False Then derDatensatz.ProvisionJN = CType(Reader.Reader("ProvisionJN"), Integer)
                        If Reader.Reader.IsDBNull(56) = False Then derDatensatz.ProvisionGebucht = CType(Reader.Reader("ProvisionGebucht"), Long)
                        If Reader.Reader.IsDBNull(57) = False Then derDatensatz.Gruppe = Reader.Reader("Gruppe").ToString
                        If Reader.Reader.IsDBNull(58) = False Then derDatensatz.TempEK = CType(Reader.Reader("TempEK"), Double)
                        If Reader.Reader.IsDBNull(59) = False Then derDatensatz.TempGewinn = CType(Reader.Reader("TempGewinn"), Double)
                        If Reader.Reader.IsDBNull(60) = False Then derDatensatz.Arbeitsschritt = CType(Reader.Reader("Arbeitsschritt"), Long)
                        If Reader.Reader.IsDBNull(61) = False Then derDatensatz.Status = CType(Reader.Reader("Status"), Long)
                        If Reader.Reader.IsDBNull(62) = False Then derDatensatz.BemArbeitsschritt = Reader.Reader("BemArbeitsschritt").ToString
                        If Reader.Reader.IsDBNull(63) = False Then derDatensatz.AnzArbeitsschritte = Reader.Reader("AnzArbeitsschritte").ToString
                        If Reader.Reader.IsDBNull(64) = False Then derDatensatz.MengeVPE = CType(Reader.Reader("MengeVPE"), Double)
                        If Reader.Reader.IsDBNull(65) = False Then derDatensatz.BestelltJN = CType(Reader.Reader("BestelltJN"), Integer)
                        If Reader.Reader.IsDBNull(66) = False Then derDatensatz.BStatus = CType(Reader.Reader("BStatus"), Double)
                        If Reader.Reader.IsDBNull(67) = False Then derDatensatz.BFM = CType(Reader.Reader("BFM"), Double)
                        If Reader.Reader.IsDBNull(68) = False Then derDatensatz.dblEK = CType(Reader.Reader("dblEK"), Double)
                        If Reader.Reader.IsDBNull(69) = False Then derDatensatz.dblGEK = CType(Reader.Reader("dblGEK"), Double)
                        If Reader.Reader.IsDBNull(70) = False Then derDatensatz.BeschreibungdruckenJN = CType(Reader.Reader("BeschreibungdruckenJN"), Integer)
                        If Reader.Reader.IsDBNull(71) = False Then derDatensatz.Verpackung = Reader.Reader("Verpackung").ToString
                        If Reader.Reader.IsDBNull(72) = False Then derDatensatz.BestellPosNo = CType(Reader.Reader("BestellPosNo"), Long)
                        If Reader.Reader.IsDBNull(73) = False Then derDatensatz.BestellNo = CType(Reader.Reader("BestellNo"), Long)
                        If Reader.Reader.IsDBNull(74) = False Then derDatensatz.VorText = Reader.Reader("VorText").ToString
                        If Reader.Reader.IsDBNull(75) = False Then derDatensatz.NachText = Reader.Reader("NachText").ToString
                        If Reader.Reader.IsDBNull(76) = False Then derDatensatz.Charge = Reader.Reader("Charge").ToString
                        If Reader.Reader.IsDBNull(77) = False Then derDatensatz.RestMenge = CType(Reader.Reader("RestMenge"), Double)
                        If Reader.Reader.IsDBNull(78) = False Then derDatensatz.VerpackungArt = Reader.Reader("VerpackungArt").ToString
                        If Reader.Reader.IsDBNull(79) = False Then derDatensatz.Lieferant = Reader.Reader("Lieferant").ToString
                        If Reader.Reader.IsDBNull(80) = False Then derDatensatz.Bestellt = CType(Reader.Reader("Bestellt"), Integer)
                        If Reader.Reader.IsDBNull(81) = False Then derDatensatz.Geliefert = CType(Reader.Reader("Geliefert"), Integer)
                        If Reader.Reader.IsDBNull(82) = False Then derDatensatz.Gepackt = CType(Reader.Reader("Gepackt"), Integer)
                        If Reader.Reader.IsDBNull(83) = False Then derDatensatz.Seitenwechsel = CType(Reader.Reader("Seitenwechsel"), Integer)
                        If Reader.Reader.IsDBNull(84) = False Then derDatensatz.TempSN = Reader.Reader("TempSN").ToString
                        If Reader.Reader.IsDBNull(85) = False Then derDatensatz.TEMPPorto1234 = CType(Reader.Reader("TEMPPorto1234"), Double)
                        If Reader.Reader.IsDBNull(86) = False Then derDatensatz.MengeVomLagerAbgebucht = CType(Reader.Reader("MengeVomLagerAbgebucht"), Double)
                        If Reader.Reader.IsDBNull(87) = False Then derDatensatz.Bestell_Am = Reader.Reader.GetDateTime("Bestell_Am")
                        If Reader.Reader.IsDBNull(88) = False Then derDatensatz.Liefertermin_Am = Reader.Reader.GetDateTime("Liefertermin_Am")
                        If Reader.Reader.IsDBNull(89) = False Then derDatensatz.CU_EPreis = CType(Reader.Reader("CU_EPreis"), Double)
                        If Reader.Reader.IsDBNull(90) = False Then derDatensatz.CU_GPreis = CType(Reader.Reader("CU_GPreis"), Double)
                        If Reader.Reader.IsDBNull(91) = False Then derDatensatz.dblMenge = CType(Reader.Reader("dblMenge"), Double)
                        If Reader.Reader.IsDBNull(92) = False Then derDatensatz.dblInhalt = CType(Reader.Reader("dblInhalt"), Double)
                        If Reader.Reader.IsDBNull(93) = False Then derDatensatz.dblMenge2 = CType(Reader.Reader("dblMenge2"), Double)
                        If Reader.Reader.IsDBNull(94) = False Then derDatensatz.Vertreter = Reader.Reader("Vertreter").ToString
                        If Reader.Reader.IsDBNull(95) = False Then derDatensatz.VertreterProz = CType(Reader.Reader("VertreterProz"), Double)
                        If Reader.Reader.IsDBNull(96) = False Then derDatensatz.AufProformaRENichtDruckenJN = CType(Reader.Reader("AufProformaRENichtDruckenJN"), Integer)
                        If Reader.Reader.IsDBNull(97) = False Then derDatensatz.Liefertag = Reader.Reader("Liefertag").ToString
                        If Reader.Reader.IsDBNull(98) = False Then derDatensatz.ArtikelnummerKunden = Reader.Reader("ArtikelnummerKunden").ToString
                        If Reader.Reader.IsDBNull(99) = False Then derDatensatz.TempWG = Reader.Reader("TempWG").ToString
                        If Reader.Reader.IsDBNull(100) = False Then derDatensatz.LieferscheinALTATECNummer = CType(Reader.Reader("LieferscheinALTATECNummer"), Long)
                        If Reader.Reader.IsDBNull(101) = False Then derDatensatz.LieferscheinTelefax = Reader.Reader("LieferscheinTelefax").ToString
                        If Reader.Reader.IsDBNull(102) = False Then derDatensatz.TStamp = Reader.Reader.GetDateTime("TStamp")
                        If Reader.Reader.IsDBNull(103) = False Then derDatensatz.dblBreite = CType(Reader.Reader("dblBreite"), Double)
                        If Reader.Reader.IsDBNull(104) = False Then derDatensatz.dblLaenge = CType(Reader.Reader("dblLaenge"), Double)
                        If Reader.Reader.IsDBNull(105) = False Then derDatensatz.dblTiefe = CType(Reader.Reader("dblTiefe"), Double)
                        If Reader.Reader.IsDBNull(106) = False Then derDatensatz.EGIS_WarenkorbJN = CType(Reader.Reader("EGIS_WarenkorbJN"), Integer)
                        If Reader.Reader.IsDBNull(107) = False Then derDatensatz.ZwischenSumme = CType(Reader.Reader("ZwischenSumme"), Integer)
                        If Reader.Reader.IsDBNull(108) = False Then derDatensatz.SkontoJN = CType(Reader.Reader("SkontoJN"), Integer)
                        If Reader.Reader.IsDBNull(109) = False Then derDatensatz.LagerUmbuchung = CType(Reader.Reader("LagerUmbuchung"), Double)
                        If Reader.Reader.IsDBNull(110) = False Then derDatensatz.Leihgerät = CType(Reader.Reader("Leihgerät"), Integer)
                        If Reader.Reader.IsDBNull(111) = False Then derDatensatz.Probestellung = CType(Reader.Reader("Probestellung"), Integer)
                        If Reader.Reader.IsDBNull(112) = False Then derDatensatz.PosNummerKunde = Reader.Reader("PosNummerKunde").ToString
                        If Reader.Reader.IsDBNull(113) = False Then derDatensatz.PosAbladestelle = Reader.Reader("PosAbladestelle").ToString
                        If Reader.Reader.IsDBNull(114) = False Then derDatensatz.PosWerk = Reader.Reader("PosWerk").ToString
                        If Reader.Reader.IsDBNull(115) = False Then derDatensatz.LStatus = CType(Reader.Reader("LStatus"), Double)
                        If Reader.Reader.IsDBNull(116) = False Then derDatensatz.dblSonstiges01 = CType(Reader.Reader("dblSonstiges01"), Double)
                        If Reader.Reader.IsDBNull(117) = False Then derDatensatz.LagerWert = CType(Reader.Reader("LagerWert"), Double)
                        If Reader.Reader.IsDBNull(118) = False Then derDatensatz.LagerWertVorDruck = CType(Reader.Reader("LagerWertVorDruck"), Double)
                        If Reader.Reader.IsDBNull(119) = False Then derDatensatz.Niederlassung = Reader.Reader("Niederlassung").ToString
                        If Reader.Reader.IsDBNull(120) = False Then derDatensatz.TempJN = CType(Reader.Reader("TempJN"), Integer)
                        If Reader.Reader.IsDBNull(121) = False Then derDatensatz.SonstigesDBL01 = CType(Reader.Reader("SonstigesDBL01"), Double)
                        If Reader.Reader.IsDBNull(122) = False Then derDatensatz.SonstigesDBL02 = CType(Reader.Reader("SonstigesDBL02"), Double)
                        If Reader.Reader.IsDBNull(123) = False Then derDatensatz.SonstigesDBL03 = CType(Reader.Reader("SonstigesDBL03"), Double)
                        If Reader.Reader.IsDBNull(124) = False Then derDatensatz.SonstigesDBL04 = CType(Reader.Reader("SonstigesDBL04"), Double)
                        If Reader.Reader.IsDBNull(125) = False Then derDatensatz.Kostenstelle = Reader.Reader("Kostenstelle").ToString
                        If Reader.Reader.IsDBNull(126) = False Then derDatensatz.Kostenträger = Reader.Reader("Kostenträger").ToString
                        If Reader.Reader.IsDBNull(127) = False Then derDatensatz.dblTempMenge = CType(Reader.Reader("dblTempMenge"), Double)
                        If Reader.Reader.IsDBNull(128) = False Then derDatensatz.Leihe_Von = Reader.Reader.GetDateTime("Leihe_Von")
                        If Reader.Reader.IsDBNull(129) = False Then derDatensatz.Leihe_Bis = Reader.Reader.GetDateTime("Leihe_Bis")
                        If Reader.Reader.IsDBNull(130) = False Then derDatensatz.Montiert = CType(Reader.Reader("Montiert"), Integer)
                        If Reader.Reader.IsDBNull(131) = False Then derDatensatz.Komplettiert = CType(Reader.Reader("Komplettiert"), Integer)
                        If Reader.Reader.IsDBNull(132) = False Then derDatensatz.Abgenommen = CType(Reader.Reader("Abgenommen"), Integer)
                        If Reader.Reader.IsDBNull(133) = False Then derDatensatz.ABvorhanden = CType(Reader.Reader("ABvorhanden"), Integer)
                        If Reader.Reader.IsDBNull(134) = False Then derDatensatz.ABio = CType(Reader.Reader("ABio"), Integer)
                        If Reader.Reader.IsDBNull(135) = False Then derDatensatz.SonstigesText01 = Reader.Reader("SonstigesText01").ToString
                        If Reader.Reader.IsDBNull(136) = False Then derDatensatz.SonstigesText02 = Reader.Reader("SonstigesText02").ToString
                        If Reader.Reader.IsDBNull(137) = False Then derDatensatz.SonstigesText03 = Reader.Reader("SonstigesText03").ToString
                        If Reader.Reader.IsDBNull(138) = False Then derDatensatz.KapazitaetStunden = CType(Reader.Reader("KapazitaetStunden"), Double)
                        If Reader.Reader.IsDBNull(139) = False Then derDatensatz.KapazitaetStundenE = CType(Reader.Reader("KapazitaetStundenE"), Double)
                        If Reader.Reader.IsDBNull(140) = False Then derDatensatz.Rabatt2 = CType(Reader.Reader("Rabatt2"), Double)
                        If Reader.Reader.IsDBNull(141) = False Then derDatensatz.Rabatt3 = CType(Reader.Reader("Rabatt3"), Double)
                        If Reader.Reader.IsDBNull(142) = False Then derDatensatz.Rabatt4 = CType(Reader.Reader("Rabatt4"), Double)
                        If Reader.Reader.IsDBNull(143) = False Then derDatensatz.Rabatt5 = CType(Reader.Reader("Rabatt5"), Double)
                        If Reader.Reader.IsDBNull(144) = False Then derDatensatz.Rabatt6 = CType(Reader.Reader("Rabatt6"), Double)
                        If Reader.Reader.IsDBNull(145) = False Then derDatensatz.SonstigesText04 = Reader.Reader("SonstigesText04").ToString
                        If Reader.Reader.IsDBNull(146) = False Then derDatensatz.SonstigesText05 = Reader.Reader("SonstigesText05").ToString
                        If Reader.Reader.IsDBNull(147) = False Then derDatensatz.SonstigesText06 = Reader.Reader("SonstigesText06").ToString
                        If Reader.Reader.IsDBNull(148) = False Then derDatensatz.KdnBestellMenge = CType(Reader.Reader("KdnBestellMenge"), Double)
                        If Reader.Reader.IsDBNull(149) = False Then derDatensatz.KundenartBetrag = CType(Reader.Reader("KundenartBetrag"), Double)
                        If Reader.Reader.IsDBNull(150) = False Then derDatensatz.KundenartProzent = CType(Reader.Reader("KundenartProzent"), Long)
                        ' Index 151 is the last column mapped. Any further columns the table may
                        ' have are ignored in this branch.
                        If Reader.Reader.IsDBNull(151) = False Then derDatensatz.MengeLieferschein = CType(Reader.Reader("MengeLieferschein"), Double)
                    Else
                        ' Field-list branch: each entry is handled once per occurrence, so a name
                        ' listed twice is read twice with the same result. Entries that match no
                        ' Case, such as expressions or aliases other than the ones listed, are
                        ' ignored and leave the property at its default.
                        For Each Spalte As String In abf
                            ' Trim removes the spaces left by splitting on commas. The comparison
                            ' is case-sensitive against the uppercase labels, which is why the
                            ' list was uppercased first.
                            Select Case Spalte.Trim
                                ' Case labels are the uppercase column names. The SELECT uses
                                ' sFelder unchanged, so each name there must be a real column of
                                ' auftragpos0 for the query to run.
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result. A
                                    ' listed name that the SELECT did not return under that name,
                                    ' for example because of an AS alias, makes GetOrdinal throw
                                    ' instead of skipping it.
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) = False Then derDatensatz.Nummer = CType(Reader.Reader("Nummer"), Long)
                                Case "INTERNEAUFTRAGSNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("InterneAuftragsnummer")) = False Then derDatensatz.InterneAuftragsnummer = CType(Reader.Reader("InterneAuftragsnummer"), Long)
                                Case "POSITIONSNUMMER"
                                    ' Unlike the positional branch, nothing here depends on where
                                    ' the column sits in the table; only its name in the result
                                    ' matters.
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Positionsnummer")) = False Then derDatensatz.Positionsnummer = Reader.Reader("Positionsnummer").ToString
                                Case "INTERNEARTIKELNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("InterneArtikelnummer")) = False Then derDatensatz.InterneArtikelnummer = Reader.Reader("InterneArtikelnummer").ToString
                                Case "ARTIKELNUMMERKUNDE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ArtikelnummerKunde")) = False Then derDatensatz.ArtikelnummerKunde = Reader.Reader("ArtikelnummerKunde").ToString
                                Case "ARTIKELNUMMERDRUCK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ArtikelnummerDruck")) = False Then derDatensatz.ArtikelnummerDruck = Reader.Reader("ArtikelnummerDruck").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Artikelbezeichnung")) = False Then derDatensatz.Artikelbezeichnung = Reader.Reader("Artikelbezeichnung").ToString
                                Case "EINZELPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("EinzelPreis")) = False Then derDatensatz.EinzelPreis = Reader.Reader("EinzelPreis").ToString
                                Case "GESAMTPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GesamtPreis")) = False Then derDatensatz.GesamtPreis = Reader.Reader("GesamtPreis").ToString
                                Case "EINZELPREISEURO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("EinzelPreisEuro")) = False Then derDatensatz.EinzelPreisEuro = Reader.Reader("EinzelPreisEuro").ToString
                                Case "GESAMTPREISEURO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GesamtPreisEuro")) = False Then derDatensatz.GesamtPreisEuro = Reader.Reader("GesamtPreisEuro").ToString
                                Case "MENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Menge")) = False Then derDatensatz.Menge = Reader.Reader("Menge").ToString
                                Case "MENGENEINHEIT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengenEinheit")) = False Then derDatensatz.MengenEinheit = Reader.Reader("MengenEinheit").ToString
                                Case "AUFLIEFERSCHEINNICHTDRUCKENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AufLieferscheinNichtDruckenJN")) = False Then derDatensatz.AufLieferscheinNichtDruckenJN = CType(Reader.Reader("AufLieferscheinNichtDruckenJN"), Integer)
                                Case "LAGERNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Lagernummer")) = False Then derDatensatz.Lagernummer = CType(Reader.Reader("Lagernummer"), Long)
                                Case "LAGER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Lager")) = False Then derDatensatz.Lager = Reader.Reader("Lager").ToString
                                Case "STELLPLATZNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Stellplatznummer")) = False Then derDatensatz.Stellplatznummer = CType(Reader.Reader("Stellplatznummer"), Long)
                                Case "STAMMARTIKEL"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("StammArtikel")) = False Then derDatensatz.StammArtikel = CType(Reader.Reader("StammArtikel"), Integer)
                                Case "INTERNEAUFTRAGSNUMMERALT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("InterneAuftragsnummerALT")) = False Then derDatensatz.InterneAuftragsnummerALT = CType(Reader.Reader("InterneAuftragsnummerALT"), Long)
                                Case "SERIENNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Seriennummer")) = False Then derDatensatz.Seriennummer = Reader.Reader("Seriennummer").ToString
                                Case "MENGELIEFERN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeLiefern")) = False Then derDatensatz.MengeLiefern = Reader.Reader("MengeLiefern").ToString
                                Case "MENGESCHONGELIEFERT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeSchonGeliefert")) = False Then derDatensatz.MengeSchonGeliefert = Reader.Reader("MengeSchonGeliefert").ToString
                                Case "MENGENOCHZULIEFERN1"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeNochzuliefern1")) = False Then derDatensatz.MengeNochzuliefern1 = Reader.Reader("MengeNochzuliefern1").ToString
                                Case "MENGENOCHZULIEFERN2"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeNochzuliefern2")) = False Then derDatensatz.MengeNochzuliefern2 = Reader.Reader("MengeNochzuliefern2").ToString
                                Case "MENGELIEFERNTEXT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeLiefernText")) = False Then derDatensatz.MengeLiefernText = Reader.Reader("MengeLiefernText").ToString
                                Case "MANDANT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Mandant")) = False Then derDatensatz.Mandant = CType(Reader.Reader("Mandant"), Long)
                                Case "AUFTRAGNRALT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AuftragNrAlt")) = False Then derDatensatz.AuftragNrAlt = CType(Reader.Reader("AuftragNrAlt"), Long)
                                Case "DRUCKBETRAGEINZEL"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DruckBetragEinzel")) = False Then derDatensatz.DruckBetragEinzel = Reader.Reader("DruckBetragEinzel").ToString
                                Case "DRUCKBETRAGGESAMT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DruckBetragGesamt")) = False Then derDatensatz.DruckBetragGesamt = Reader.Reader("DruckBetragGesamt").ToString
                                Case "SCHWUND"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Schwund")) = False Then derDatensatz.Schwund = CType(Reader.Reader("Schwund"), Double)
                                Case "MWST"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MwSt")) = False Then derDatensatz.MwSt = Reader.Reader("MwSt").ToString
                                Case "TEMPARTIKELNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TEMPArtikelNummer")) = False Then derDatensatz.TEMPArtikelNummer = CType(Reader.Reader("TEMPArtikelNummer"), Long)
                                Case "TEMPMENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TEMPMenge")) = False Then derDatensatz.TEMPMenge = CType(Reader.Reader("TEMPMenge"), Double)
                                Case "DBLEINZELPREISDM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblEinzelPreisDM")) = False Then derDatensatz.dblEinzelPreisDM = CType(Reader.Reader("dblEinzelPreisDM"), Double)
                                Case "DBLEINZELPREISEURO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblEinzelPreisEuro")) = False Then derDatensatz.dblEinzelPreisEuro = CType(Reader.Reader("dblEinzelPreisEuro"), Double)
                                Case "DBLGESAMTPREISDM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblGesamtPreisDM")) = False Then derDatensatz.dblGesamtPreisDM = CType(Reader.Reader("dblGesamtPreisDM"), Double)
                                Case "DBLGESAMTPREISEURO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblGesamtPreisEuro")) = False Then derDatensatz.dblGesamtPreisEuro = CType(Reader.Reader("dblGesamtPreisEuro"), Double)
                                Case "WARENZOLLNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Warenzollnummer")) = False Then derDatensatz.Warenzollnummer = Reader.Reader("Warenzollnummer").ToString
                                Case "STORNO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Storno")) = False Then derDatensatz.Storno = CType(Reader.Reader("Storno"), Integer)
                                Case "DBLSTORNOEINZELBETRAG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblStornoEinzelBetrag")) = False Then derDatensatz.dblStornoEinzelBetrag = CType(Reader.Reader("dblStornoEinzelBetrag"), Double)
                                Case "DBLRABATT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblRabatt")) = False Then derDatensatz.dblRabatt = CType(Reader.Reader("dblRabatt"), Double)
                                Case "DBLEMPFVK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblEmpfVK")) = False Then derDatensatz.dblEmpfVK = CType(Reader.Reader("dblEmpfVK"), Double)
                                Case "LK_EPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LK_EPreis")) = False Then derDatensatz.LK_EPreis = CType(Reader.Reader("LK_EPreis"), Double)
                                Case "LK_GPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LK_GPreis")) = False Then derDatensatz.LK_GPreis = CType(Reader.Reader("LK_GPreis"), Double)
                                Case "TEMPMANDANT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempMandant")) = False Then derDatensatz.TempMandant = CType(Reader.Reader("TempMandant"), Integer)
                                Case "TEMPBERECHNET"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempBerechnet")) = False Then derDatensatz.TempBerechnet = CType(Reader.Reader("TempBerechnet"), Integer)
                                Case "TEMPBEZAHLT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempBezahlt")) = False Then derDatensatz.TempBezahlt = CType(Reader.Reader("TempBezahlt"), Integer)
                                Case "TEMPABGESCHLOSSEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempAbgeschlossen")) = False Then derDatensatz.TempAbgeschlossen = CType(Reader.Reader("TempAbgeschlossen"), Integer)
                                ' Two spellings map to one case, but the value is read from the
                                ' result column named TempALTATECNummer. If TEMPEMISNUMMER is
                                ' listed, the SELECT must still return a column under the name
                                ' TempALTATECNummer for GetOrdinal to find it.
                                Case "TEMPEMISNUMMER", "TEMPALTATECNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempALTATECNummer")) = False Then derDatensatz.TempALTATECNummer = CType(Reader.Reader("TempALTATECNummer"), Long)
                                Case "TEMPRNGDRUCKDATUM"
                                    ' GetDateTime by name again. The NULL check before it keeps a
                                    ' NULL date from reaching the conversion.
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempRngDruckDatum")) = False Then derDatensatz.TempRngDruckDatum = Reader.Reader.GetDateTime("TempRngDruckDatum")
                                Case "TEMPVERTRETER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempVertreter")) = False Then derDatensatz.TempVertreter = Reader.Reader("TempVertreter").ToString
                                Case "LIZDRUCKJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LizDruckJN")) = False Then derDatensatz.LizDruckJN = CType(Reader.Reader("LizDruckJN"), Integer)
                                Case "LIZABGESCHLJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LizAbgeschlJN")) = False Then derDatensatz.LizAbgeschlJN = CType(Reader.Reader("LizAbgeschlJN"), Integer)
                                Case "LIZBETRAG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LizBetrag")) = False Then derDatensatz.LizBetrag = CType(Reader.Reader("LizBetrag"), Double)
                                ' The same two-spelling rule as for TempALTATECNummer, here
                                ' reading the column LizALTATECNr.
                                Case "LIZEMISNR", "LIZALTATECNR"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LizALTATECNr")) = False Then derDatensatz.LizALTATECNr = CType(Reader.Reader("LizALTATECNr"), Long)
                                Case "PROVISIONJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ProvisionJN")) = False Then derDatensatz.ProvisionJN = CType(Reader.Reader("ProvisionJN"), Integer)
                                Case "PROVISIONGEBUCHT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ProvisionGebucht")) = False Then derDatensatz.ProvisionGebucht = CType(Reader.Reader("ProvisionGebucht"), Long)
                                Case "GRUPPE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Gruppe")) = False Then derDatensatz.Gruppe = Reader.Reader("Gruppe").ToString
                                Case "TEMPEK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempEK")) = False Then derDatensatz.TempEK = CType(Reader.Reader("TempEK"), Double)
                                Case "TEMPGEWINN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempGewinn")) = False Then derDatensatz.TempGewinn = CType(Reader.Reader("TempGewinn"), Double)
                                Case "ARBEITSSCHRITT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Arbeitsschritt")) = False Then derDatensatz.Arbeitsschritt = CType(Reader.Reader("Arbeitsschritt"), Long)
                                Case "STATUS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Status")) = False Then derDatensatz.Status = CType(Reader.Reader("Status"), Long)
                                Case "BEMARBEITSSCHRITT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BemArbeitsschritt")) = False Then derDatensatz.BemArbeitsschritt = Reader.Reader("BemArbeitsschritt").ToString
                                Case "ANZARBEITSSCHRITTE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AnzArbeitsschritte")) = False Then derDatensatz.AnzArbeitsschritte = Reader.Reader("AnzArbeitsschritte").ToString
                                Case "MENGEVPE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeVPE")) = False Then derDatensatz.MengeVPE = CType(Reader.Reader("MengeVPE"), Double)
                                Case "BESTELLTJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BestelltJN")) = False Then derDatensatz.BestelltJN = CType(Reader.Reader("BestelltJN"), Integer)
                                Case "BSTATUS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BStatus")) = False Then derDatensatz.BStatus = CType(Reader.Reader("BStatus"), Double)
                                Case "BFM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BFM")) = False Then derDatensatz.BFM = CType(Reader.Reader("BFM"), Double)
                                Case "DBLEK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblEK")) = False Then derDatensatz.dblEK = CType(Reader.Reader("dblEK"), Double)
                                Case "DBLGEK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblGEK")) = False Then derDatensatz.dblGEK = CType(Reader.Reader("dblGEK"), Double)
                                Case "BESCHREIBUNGDRUCKENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BeschreibungdruckenJN")) = False Then derDatensatz.BeschreibungdruckenJN = CType(Reader.Reader("BeschreibungdruckenJN"), Integer)
                                Case "VERPACKUNG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Verpackung")) = False Then derDatensatz.Verpackung = Reader.Reader("Verpackung").ToString
                                Case "BESTELLPOSNO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BestellPosNo")) = False Then derDatensatz.BestellPosNo = CType(Reader.Reader("BestellPosNo"), Long)
                                Case "BESTELLNO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BestellNo")) = False Then derDatensatz.BestellNo = CType(Reader.Reader("BestellNo"), Long)
                                Case "VORTEXT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("VorText")) = False Then derDatensatz.VorText = Reader.Reader("VorText").ToString
                                Case "NACHTEXT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NachText")) = False Then derDatensatz.NachText = Reader.Reader("NachText").ToString
                                Case "CHARGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Charge")) = False Then derDatensatz.Charge = Reader.Reader("Charge").ToString
                                Case "RESTMENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("RestMenge")) = False Then derDatensatz.RestMenge = CType(Reader.Reader("RestMenge"), Double)
                                Case "VERPACKUNGART"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("VerpackungArt")) = False Then derDatensatz.VerpackungArt = Reader.Reader("VerpackungArt").ToString
                                Case "LIEFERANT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Lieferant")) = False Then derDatensatz.Lieferant = Reader.Reader("Lieferant").ToString
                                Case "BESTELLT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Bestellt")) = False Then derDatensatz.Bestellt = CType(Reader.Reader("Bestellt"), Integer)
                                Case "GELIEFERT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Geliefert")) = False Then derDatensatz.Geliefert = CType(Reader.Reader("Geliefert"), Integer)
                                Case "GEPACKT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Gepackt")) = False Then derDatensatz.Gepackt = CType(Reader.Reader("Gepackt"), Integer)
                                Case "SEITENWECHSEL"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Seitenwechsel")) = False Then derDatensatz.Seitenwechsel = CType(Reader.Reader("Seitenwechsel"), Integer)
                                Case "TEMPSN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempSN")) = False Then derDatensatz.TempSN = Reader.Reader("TempSN").ToString
                                Case "TEMPPORTO1234"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TEMPPorto1234")) = False Then derDatensatz.TEMPPorto1234 = CType(Reader.Reader("TEMPPorto1234"), Double)
                                Case "MENGEVOMLAGERABGEBUCHT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeVomLagerAbgebucht")) = False Then derDatensatz.MengeVomLagerAbgebucht = CType(Reader.Reader("MengeVomLagerAbgebucht"), Double)
                                Case "BESTELL_AM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Bestell_Am")) = False Then derDatensatz.Bestell_Am = Reader.Reader.GetDateTime("Bestell_Am")
                                Case "LIEFERTERMIN_AM"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Liefertermin_Am")) = False Then derDatensatz.Liefertermin_Am = Reader.Reader.GetDateTime("Liefertermin_Am")
                                Case "CU_EPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("CU_EPreis")) = False Then derDatensatz.CU_EPreis = CType(Reader.Reader("CU_EPreis"), Double)
                                Case "CU_GPREIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("CU_GPreis")) = False Then derDatensatz.CU_GPreis = CType(Reader.Reader("CU_GPreis"), Double)
                                Case "DBLMENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblMenge")) = False Then derDatensatz.dblMenge = CType(Reader.Reader("dblMenge"), Double)
                                Case "DBLINHALT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblInhalt")) = False Then derDatensatz.dblInhalt = CType(Reader.Reader("dblInhalt"), Double)
                                Case "DBLMENGE2"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblMenge2")) = False Then derDatensatz.dblMenge2 = CType(Reader.Reader("dblMenge2"), Double)
                                Case "VERTRETER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Vertreter")) = False Then derDatensatz.Vertreter = Reader.Reader("Vertreter").ToString
                                Case "VERTRETERPROZ"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("VertreterProz")) = False Then derDatensatz.VertreterProz = CType(Reader.Reader("VertreterProz"), Double)
                                Case "AUFPROFORMARENICHTDRUCKENJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AufProformaRENichtDruckenJN")) = False Then derDatensatz.AufProformaRENichtDruckenJN = CType(Reader.Reader("AufProformaRENichtDruckenJN"), Integer)
                                Case "LIEFERTAG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Liefertag")) = False Then derDatensatz.Liefertag = Reader.Reader("Liefertag").ToString
                                Case "ARTIKELNUMMERKUNDEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ArtikelnummerKunden")) = False Then derDatensatz.ArtikelnummerKunden = Reader.Reader("ArtikelnummerKunden").ToString
                                Case "TEMPWG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempWG")) = False Then derDatensatz.TempWG = Reader.Reader("TempWG").ToString
                                ' The same two-spelling rule, reading the column
                                ' LieferscheinALTATECNummer.
                                Case "LIEFERSCHEINEMISNUMMER", "LIEFERSCHEINALTATECNUMMER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LieferscheinALTATECNummer")) = False Then derDatensatz.LieferscheinALTATECNummer = CType(Reader.Reader("LieferscheinALTATECNummer"), Long)
                                Case "LIEFERSCHEINTELEFAX"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LieferscheinTelefax")) = False Then derDatensatz.LieferscheinTelefax = Reader.Reader("LieferscheinTelefax").ToString
                                Case "TSTAMP"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) = False Then derDatensatz.TStamp = Reader.Reader.GetDateTime("TStamp")
                                Case "DBLBREITE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblBreite")) = False Then derDatensatz.dblBreite = CType(Reader.Reader("dblBreite"), Double)
                                Case "DBLLAENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblLaenge")) = False Then derDatensatz.dblLaenge = CType(Reader.Reader("dblLaenge"), Double)
                                Case "DBLTIEFE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblTiefe")) = False Then derDatensatz.dblTiefe = CType(Reader.Reader("dblTiefe"), Double)
                                Case "EGIS_WARENKORBJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("EGIS_WarenkorbJN")) = False Then derDatensatz.EGIS_WarenkorbJN = CType(Reader.Reader("EGIS_WarenkorbJN"), Integer)
                                Case "ZWISCHENSUMME"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ZwischenSumme")) = False Then derDatensatz.ZwischenSumme = CType(Reader.Reader("ZwischenSumme"), Integer)
                                Case "SKONTOJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SkontoJN")) = False Then derDatensatz.SkontoJN = CType(Reader.Reader("SkontoJN"), Integer)
                                Case "LAGERUMBUCHUNG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LagerUmbuchung")) = False Then derDatensatz.LagerUmbuchung = CType(Reader.Reader("LagerUmbuchung"), Double)
                                ' ToUpper follows the current culture. This label and KOSTENTRÄGER
                                ' need ä mapped to Ä, and labels such as DBLEINZELPREISEURO need i
                                ' mapped to I, which a Turkish culture would not do.
                                Case "LEIHGERÄT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Leihgerät")) = False Then derDatensatz.Leihgerät = CType(Reader.Reader("Leihgerät"), Integer)
                                Case "PROBESTELLUNG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Probestellung")) = False Then derDatensatz.Probestellung = CType(Reader.Reader("Probestellung"), Integer)
                                Case "POSNUMMERKUNDE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("PosNummerKunde")) = False Then derDatensatz.PosNummerKunde = Reader.Reader("PosNummerKunde").ToString
                                Case "POSABLADESTELLE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("PosAbladestelle")) = False Then derDatensatz.PosAbladestelle = Reader.Reader("PosAbladestelle").ToString
                                Case "POSWERK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("PosWerk")) = False Then derDatensatz.PosWerk = Reader.Reader("PosWerk").ToString
                                Case "LSTATUS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LStatus")) = False Then derDatensatz.LStatus = CType(Reader.Reader("LStatus"), Double)
                                Case "DBLSONSTIGES01"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblSonstiges01")) = False Then derDatensatz.dblSonstiges01 = CType(Reader.Reader("dblSonstiges01"), Double)
                                Case "LAGERWERT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LagerWert")) = False Then derDatensatz.LagerWert = CType(Reader.Reader("LagerWert"), Double)
                                Case "LAGERWERTVORDRUCK"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("LagerWertVorDruck")) = False Then derDatensatz.LagerWertVorDruck = CType(Reader.Reader("LagerWertVorDruck"), Double)
                                Case "NIEDERLASSUNG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Niederlassung")) = False Then derDatensatz.Niederlassung = Reader.Reader("Niederlassung").ToString
                                Case "TEMPJN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TempJN")) = False Then derDatensatz.TempJN = CType(Reader.Reader("TempJN"), Integer)
                                Case "SONSTIGESDBL01"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesDBL01")) = False Then derDatensatz.SonstigesDBL01 = CType(Reader.Reader("SonstigesDBL01"), Double)
                                Case "SONSTIGESDBL02"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesDBL02")) = False Then derDatensatz.SonstigesDBL02 = CType(Reader.Reader("SonstigesDBL02"), Double)
                                Case "SONSTIGESDBL03"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesDBL03")) = False Then derDatensatz.SonstigesDBL03 = CType(Reader.Reader("SonstigesDBL03"), Double)
                                Case "SONSTIGESDBL04"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesDBL04")) = False Then derDatensatz.SonstigesDBL04 = CType(Reader.Reader("SonstigesDBL04"), Double)
                                Case "KOSTENSTELLE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Kostenstelle")) = False Then derDatensatz.Kostenstelle = Reader.Reader("Kostenstelle").ToString
                                Case "KOSTENTRÄGER"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Kostenträger")) = False Then derDatensatz.Kostenträger = Reader.Reader("Kostenträger").ToString
                                Case "DBLTEMPMENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("dblTempMenge")) = False Then derDatensatz.dblTempMenge = CType(Reader.Reader("dblTempMenge"), Double)
                                Case "LEIHE_VON"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Leihe_Von")) = False Then derDatensatz.Leihe_Von = Reader.Reader.GetDateTime("Leihe_Von")
                                Case "LEIHE_BIS"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Leihe_Bis")) = False Then derDatensatz.Leihe_Bis = Reader.Reader.GetDateTime("Leihe_Bis")
                                Case "MONTIERT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Montiert")) = False Then derDatensatz.Montiert = CType(Reader.Reader("Montiert"), Integer)
                                Case "KOMPLETTIERT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Komplettiert")) = False Then derDatensatz.Komplettiert = CType(Reader.Reader("Komplettiert"), Integer)
                                Case "ABGENOMMEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Abgenommen")) = False Then derDatensatz.Abgenommen = CType(Reader.Reader("Abgenommen"), Integer)
                                Case "ABVORHANDEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ABvorhanden")) = False Then derDatensatz.ABvorhanden = CType(Reader.Reader("ABvorhanden"), Integer)
                                Case "ABIO"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ABio")) = False Then derDatensatz.ABio = CType(Reader.Reader("ABio"), Integer)
                                Case "SONSTIGESTEXT01"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText01")) = False Then derDatensatz.SonstigesText01 = Reader.Reader("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText02")) = False Then derDatensatz.SonstigesText02 = Reader.Reader("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText03")) = False Then derDatensatz.SonstigesText03 = Reader.Reader("SonstigesText03").ToString
                                Case "KAPAZITAETSTUNDEN"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KapazitaetStunden")) = False Then derDatensatz.KapazitaetStunden = CType(Reader.Reader("KapazitaetStunden"), Double)
                                Case "KAPAZITAETSTUNDENE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KapazitaetStundenE")) = False Then derDatensatz.KapazitaetStundenE = CType(Reader.Reader("KapazitaetStundenE"), Double)
                                Case "RABATT2"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Rabatt2")) = False Then derDatensatz.Rabatt2 = CType(Reader.Reader("Rabatt2"), Double)
                                Case "RABATT3"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Rabatt3")) = False Then derDatensatz.Rabatt3 = CType(Reader.Reader("Rabatt3"), Double)
                                Case "RABATT4"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Rabatt4")) = False Then derDatensatz.Rabatt4 = CType(Reader.Reader("Rabatt4"), Double)
                                Case "RABATT5"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Rabatt5")) = False Then derDatensatz.Rabatt5 = CType(Reader.Reader("Rabatt5"), Double)
                                Case "RABATT6"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Rabatt6")) = False Then derDatensatz.Rabatt6 = CType(Reader.Reader("Rabatt6"), Double)
                                Case "SONSTIGESTEXT04"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText04")) = False Then derDatensatz.SonstigesText04 = Reader.Reader("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText05")) = False Then derDatensatz.SonstigesText05 = Reader.Reader("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("SonstigesText06")) = False Then derDatensatz.SonstigesText06 = Reader.Reader("SonstigesText06").ToString
                                Case "KDNBESTELLMENGE"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KdnBestellMenge")) = False Then derDatensatz.KdnBestellMenge = CType(Reader.Reader("KdnBestellMenge"), Double)
                                Case "KUNDENARTBETRAG"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KundenartBetrag")) = False Then derDatensatz.KundenartBetrag = CType(Reader.Reader("KundenartBetrag"), Double)
                                Case "KUNDENARTPROZENT"
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KundenartProzent")) = False Then derDatensatz.KundenartProzent = CType(Reader.Reader("KundenartProzent"), Long)
                                Case "MENGELIEFERSCHEIN"
                                    ' The last case. Columns after it in the table are reachable
                                    ' only through the SELECT * branch.
                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MengeLieferschein")) = False Then derDatensatz.MengeLieferschein = CType(Reader.Reader("MengeLieferschein"), Double)
                            End Select
                        Next
                    End If
                    ' Each record keeps a reference to the Database it was loaded from. Update and
                    ' Delete in this class take their own Datenbank argument and do not read this
                    ' property.
                    derDatensatz.Database = Datenbank
                    ' Added only after all fields are set, so a listener on the collection sees
                    ' the record complete.
                    ausgabe.Add(derDatensatz)
                Loop
            End If
        End Using
        ' Returned after the Using block has closed the reader. The objects hold their own values
        ' and need no open connection.
        Return ausgabe
    End Function

    ''' <summary>
    ''' Turns a string property into text that can sit between the single quotes Update writes
    ''' around it. Nothing becomes an empty string, so Update never sets a string column to SQL
    ''' NULL.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString puts a backslash before quote and backslash characters, so 5'
        ' Kabel becomes 5\' Kabel and cannot end the quoted literal early. It does not add the
        ' surrounding quotes itself.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Writes the persisted properties to the row with this Nummer. If the row does not exist and
    ''' AnlegenWennNeu is True, it inserts; in every other case it issues an UPDATE, which matches
    ''' no row when the record is missing and AnlegenWennNeu is False. The result is
    ''' Convert.ToBoolean of what ExecuteNonQuery returns.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by Nummer before any SQL is built. For a new object with Nummer -1,
        ' this looks for a row numbered -1.
        Dim existiertDerDatensatz As Boolean = altatec.Database.MySql.existsRecord("auftragpos0", "Nummer", Nummer, Datenbank)
        Dim sb As String = String.Empty

        ' And evaluates both sides, which makes no difference here because both are plain
        ' Booleans.
        If existiertDerDatensatz = False And AnlegenWennNeu = True Then
            ' Only the -1 marker triggers numbering; a Nummer chosen by the caller is inserted as
            ' it is. If Datenbank is Nothing, If(...) supplies a new Database() just for the
            ' counter, while the INSERT still receives Datenbank. Assigning through the property
            ' notifies bound views of the new number before the INSERT runs.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("auftragpos0")
            ' The column list and the value list must stay in the same order. A column added to
            ' one list but not the other shifts every later value into the wrong column or makes
            ' MySQL reject the count. Longs and Integers are concatenated as plain digits, strings
            ' go through SqlText inside single quotes, Doubles through SqlZahl, and dates through
            ' SqlDatum inside quotes.
            sb = "INSERT INTO auftragpos0" & _
"(Nummer, InterneAuftragsnummer, Positionsnummer, InterneArtikelnummer, ArtikelnummerKunde, ArtikelnummerDruck, Artikelbezeichnung, EinzelPreis, GesamtPreis, EinzelPreisEuro, GesamtPreisEuro, Menge, MengenEinheit, AufLieferscheinNichtDruckenJN, Lagernummer, Lager, Stellplatznummer, StammArtikel, InterneAuftragsnummerALT, Seriennummer, MengeLiefern, MengeSchonGeliefert, MengeNochzuliefern1, MengeNochzuliefern2, MengeLiefernText, Mandant, AuftragNrAlt, DruckBetragEinzel, DruckBetragGesamt, Schwund, MwSt, TEMPArtikelNummer, TEMPMenge, dblEinzelPreisDM, dblEinzelPreisEuro, dblGesamtPreisDM, dblGesamtPreisEuro, Warenzollnummer, Storno, dblStornoEinzelBetrag, dblRabatt, dblEmpfVK, LK_EPreis, LK_GPreis, TempMandant, TempBerechnet, TempBezahlt, TempAbgeschlossen, TempALTATECNummer, TempRngDruckDatum, TempVertreter, LizDruckJN, LizAbgeschlJN, LizBetrag, LizALTATECNr, ProvisionJN, ProvisionGebucht, Gruppe, TempEK, TempGewinn, Arbeitsschritt, Status, BemArbeitsschritt, AnzArbeitsschritte, MengeVPE, BestelltJN, BStatus, BFM, dblEK, dblGEK, BeschreibungdruckenJN, Verpackung, BestellPosNo, BestellNo, VorText, NachText, Charge, RestMenge, VerpackungArt, Lieferant, Bestellt, Geliefert, Gepackt, Seitenwechsel, TempSN, TEMPPorto1234, MengeVomLagerAbgebucht, Bestell_Am, Liefertermin_Am, CU_EPreis, CU_GPreis, dblMenge, dblInhalt, dblMenge2, Vertreter, VertreterProz, AufProformaRENichtDruckenJN, Liefertag, ArtikelnummerKunden, TempWG, LieferscheinALTATECNummer, LieferscheinTelefax, dblBreite, dblLaenge, dblTiefe, EGIS_WarenkorbJN, ZwischenSumme, SkontoJN, LagerUmbuchung, Leihgerät, Probestellung, PosNummerKunde, PosAbladestelle, PosWerk, LStatus, dblSonstiges01, LagerWert, LagerWertVorDruck, Niederlassung, TempJN, SonstigesDBL01, SonstigesDBL02, SonstigesDBL03, SonstigesDBL04, Kostenstelle, Kostenträger, dblTempMenge, Leihe_Von, Leihe_Bis, Montiert, Komplettiert, Abgenommen, ABvorhanden, ABio, SonstigesText01, SonstigesText02, SonstigesText03, KapazitaetStunden, KapazitaetStundenE, Rabatt2, Rabatt3, Rabatt4, Rabatt5, Rabatt6, SonstigesText04, SonstigesText05, SonstigesText06, KdnBestellMenge, KundenartBetrag, KundenartProzent, MengeLieferschein) VALUES (" & _
"" & Nummer & ", " & InterneAuftragsnummer & ", " & _
"'" & SqlText(Positionsnummer) & "', " & _
"'" & SqlText(InterneArtikelnummer) & "', " & _
"'" & SqlText(ArtikelnummerKunde) & "', " & _
"'" & SqlText(ArtikelnummerDruck) & "', " & _
"'" & SqlText(Artikelbezeichnung) & "', " & _
"'" & SqlText(EinzelPreis) & "', " & _
"'" & SqlText(GesamtPreis) & "', " & _
"'" & SqlText(EinzelPreisEuro) & "', " & _
"'" & SqlText(GesamtPreisEuro) & "', " & _
"'" & SqlText(Menge) & "', " & _
"'" & SqlText(MengenEinheit) & "', " & _
"" & AufLieferscheinNichtDruckenJN & ", " & _
"" & Lagernummer & ", " & _
"'" & SqlText(Lager) & "', " & _
"" & Stellplatznummer & ", " & _
"" & StammArtikel & ", " & _
"" & InterneAuftragsnummerALT & ", " & _
"'" & SqlText(Seriennummer) & "', " & _
"'" & SqlText(MengeLiefern) & "', " & _
"'" & SqlText(MengeSchonGeliefert) & "', " & _
"'" & SqlText(MengeNochzuliefern1) & "', " & _
"'" & SqlText(MengeNochzuliefern2) & "', " & _
"'" & SqlText(MengeLiefernText) & "', " & _
"" & Mandant & ", " & _
"" & AuftragNrAlt & ", " & _
"'" & SqlText(DruckBetragEinzel) & "', " & _
"'" & SqlText(DruckBetragGesamt) & "', " & _
"" & SqlZahl(Schwund) & ", " & _
"'" & SqlText(MwSt) & "', " & _
"" & TEMPArtikelNummer & ", " & _
"" & SqlZahl(TEMPMenge) & ", " & _
"" & SqlZahl(dblEinzelPreisDM) & ", " & _
"" & SqlZahl(dblEinzelPreisEuro) & ", " & _
"" & SqlZahl(dblGesamtPreisDM) & ", " & _
"" & SqlZahl(dblGesamtPreisEuro) & ", " & _
"'" & SqlText(Warenzollnummer) & "', " & _
"" & Storno & ", " & _
"" & SqlZahl(dblStornoEinzelBetrag) & ", " & _
"" & SqlZahl(dblRabatt) & ", " & _
"" & SqlZahl(dblEmpfVK) & ", " & _
"" & SqlZahl(LK_EPreis) & ", " & _
"" & SqlZahl(LK_GPreis) & ", " & _
"" & TempMandant & ", " & _
"" & TempBerechnet & ", " & _
"" & TempBezahlt & ", " & _
"" & TempAbgeschlossen & ", " & _
"" & TempALTATECNummer & ", " & _
"'" & SqlDatum(TempRngDruckDatum) & "', " & _
"'" & SqlText(TempVertreter) & "', " & _
"" & LizDruckJN & ", " & _
"" & LizAbgeschlJN & ", " & _
"" & SqlZahl(LizBetrag) & ", " & _
"" & LizALTATECNr & ", " & _
"" & ProvisionJN & ", " & _
"" & ProvisionGebucht & ", " & _
"'" & SqlText(Gruppe) & "', " & _
"" & SqlZahl(TempEK) & ", " & _
"" & SqlZahl(TempGewinn) & ", " & _
"" & Arbeitsschritt & ", " & _
"" & Status & ", " & _
"'" & SqlText(BemArbeitsschritt) & "', " & _
"'" & SqlText(AnzArbeitsschritte) & "', " & _
"" & SqlZahl(MengeVPE) & ", " & _
"" & BestelltJN & ", " & _
"" & SqlZahl(BStatus) & ", " & _
"" & SqlZahl(BFM) & ", " & _
"" & SqlZahl(dblEK) & ", " & _
"" & SqlZahl(dblGEK) & ", " & _
"" & BeschreibungdruckenJN & ", " & _
"'" & SqlText(Verpackung) & "', " & _
"" & BestellPosNo & ", " & _
"" & BestellNo & ", " & _
"'" & SqlText(VorText) & "', " & _
"'" & SqlText(NachText) & "', " & _
"'" & SqlText(Charge) & "', " & _
"" & SqlZahl(RestMenge) & ", " & _
"'" & SqlText(VerpackungArt) & "', " & _
"'" & SqlText(Lieferant) & "', " & _
"" & Bestellt & ", " & _
"" & Geliefert & ", " & _
"" & Gepackt & ", " & _
"" & Seitenwechsel & ", " & _
"'" & SqlText(TempSN) & "', " & _
"" & SqlZahl(TEMPPorto1234) & ", " & _
"" & SqlZahl(MengeVomLagerAbgebucht) & ", " & _
"'" & SqlDatum(Bestell_Am) & "', " & _
"'" & SqlDatum(Liefertermin_Am) & "', " & _
"" & SqlZahl(CU_EPreis) & ", " & _
"" & SqlZahl(CU_GPreis) & ", " & _
"" & SqlZahl(dblMenge) & ", " & _
"" & SqlZahl(dblInhalt) & ", " & _
"" & SqlZahl(dblMenge2) & ", " & _
"'" & SqlText(Vertreter) & "', " & _
"" & SqlZahl(VertreterProz) & ", " & _
"" & AufProformaRENichtDruckenJN & ", " & _
"'" & SqlText(Liefertag) & "', " & _
"'" & SqlText(ArtikelnummerKunden) & "', " & _
"'" & SqlText(TempWG) & "', " & _
"" & LieferscheinALTATECNummer & ", " & _
"'" & SqlText(LieferscheinTelefax) & "', " & _
"" & SqlZahl(dblBreite) & ", " & _
"" & SqlZahl(dblLaenge) & ", " & _
"" & SqlZahl(dblTiefe) & ", " & _
"" & EGIS_WarenkorbJN & ", " & _
"" & ZwischenSumme & ", " & _
"" & SkontoJN & ", " & _
"" & SqlZahl(LagerUmbuchung) & ", " & _
"" & Leihgerät & ", " & _
"" & Probestellung & ", " & _
"'" & SqlText(PosNummerKunde) & "', " & _
"'" & SqlText(PosAbladestelle) & "', " & _
"'" & SqlText(PosWerk) & "', " & _
"" & SqlZahl(LStatus) & ", " & _
"" & SqlZahl(dblSonstiges01) & ", " & _
"" & SqlZahl(LagerWert) & ", " & _
"" & SqlZahl(LagerWertVorDruck) & ", " & _
"'" & SqlText(Niederlassung) & "', " & _
"" & TempJN & ", " & _
"" & SqlZahl(SonstigesDBL01) & ", " & _
"" & SqlZahl(SonstigesDBL02) & ", " & _
"" & SqlZahl(SonstigesDBL03) & ", " & _
"" & SqlZahl(SonstigesDBL04) & ", " & _
"'" & SqlText(Kostenstelle) & "', " & _
"'" & SqlText(Kostenträger) & "', " & _
"" & SqlZahl(dblTempMenge) & ", " & _
"'" & SqlDatum(Leihe_Von) & "', " & _
"'" & SqlDatum(Leihe_Bis) & "', " & _
"" & Montiert & ", " & _
"" & Komplettiert & ", " & _
"" & Abgenommen & ", " & _
"" & ABvorhanden & ", " & _
"" & ABio & ", " & _
"'" & SqlText(SonstigesText01) & "', " & _
"'" & SqlText(SonstigesText02) & "', " & _
"'" & SqlText(SonstigesText03) & "', " & _
"" & SqlZahl(KapazitaetStunden) & ", " & _
"" & SqlZahl(KapazitaetStundenE) & ", " & _
"" & SqlZahl(Rabatt2) & ", " & _
"" & SqlZahl(Rabatt3) & ", " & _
"" & SqlZahl(Rabatt4) & ", " & _
"" & SqlZahl(Rabatt5) & ", " & _
"" & SqlZahl(Rabatt6) & ", " & _
"'" & SqlText(SonstigesText04) & "', " & _
"'" & SqlText(SonstigesText05) & "', " & _
"'" & SqlText(SonstigesText06) & "', " & _
"" & SqlZahl(KdnBestellMenge) & ", " & _
"" & SqlZahl(KundenartBetrag) & ", " & _
"" & KundenartProzent & ", " & _
"" & SqlZahl(MengeLieferschein) & ");"
        Else
            ' Rewrites every persisted column, not only the changed ones, so saving an object
            ' loaded earlier overwrites changes other writers made to the same row since then.
            ' Nummer is set to itself and used again in WHERE. The formatting rules are the same
            ' as for the INSERT, and TStamp is again not written.
            sb = "UPDATE auftragpos0 SET " & _
"Nummer = " & Nummer & ", " & _
"InterneAuftragsnummer = " & InterneAuftragsnummer & ", " & _
"Positionsnummer = '" & SqlText(Positionsnummer) & "', " & _
"InterneArtikelnummer = '" & SqlText(InterneArtikelnummer) & "', " & _
"ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', " & _
"ArtikelnummerDruck = '" & SqlText(ArtikelnummerDruck) & "', " & _
"Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " & _
"EinzelPreis = '" & SqlText(EinzelPreis) & "', " & _
"GesamtPreis = '" & SqlText(GesamtPreis) & "', " & _
"EinzelPreisEuro = '" & SqlText(EinzelPreisEuro) & "', " & _
"GesamtPreisEuro = '" & SqlText(GesamtPreisEuro) & "', " & _
"Menge = '" & SqlText(Menge) & "', " & _
"MengenEinheit = '" & SqlText(MengenEinheit) & "', " & _
"AufLieferscheinNichtDruckenJN = " & AufLieferscheinNichtDruckenJN & ", " & _
"Lagernummer = " & Lagernummer & ", " & _
"Lager = '" & SqlText(Lager) & "', " & _
"Stellplatznummer = " & Stellplatznummer & ", " & _
"StammArtikel = " & StammArtikel & ", " & _
"InterneAuftragsnummerALT = " & InterneAuftragsnummerALT & ", " & _
"Seriennummer = '" & SqlText(Seriennummer) & "', " & _
"MengeLiefern = '" & SqlText(MengeLiefern) & "', " & _
"MengeSchonGeliefert = '" & SqlText(MengeSchonGeliefert) & "', " & _
"MengeNochzuliefern1 = '" & SqlText(MengeNochzuliefern1) & "', " & _
"MengeNochzuliefern2 = '" & SqlText(MengeNochzuliefern2) & "', " & _
"MengeLiefernText = '" & SqlText(MengeLiefernText) & "', " & _
"Mandant = " & Mandant & ", " & _
"AuftragNrAlt = " & AuftragNrAlt & ", " & _
"DruckBetragEinzel = '" & SqlText(DruckBetragEinzel) & "', " & _
"DruckBetragGesamt = '" & SqlText(DruckBetragGesamt) & "', " & _
"Schwund = " & SqlZahl(Schwund) & ", " & _
"MwSt = '" & SqlText(MwSt) & "', " & _
"TEMPArtikelNummer = " & TEMPArtikelNummer & ", " & _
"TEMPMenge = " & SqlZahl(TEMPMenge) & ", " & _
"dblEinzelPreisDM = " & SqlZahl(dblEinzelPreisDM) & ", " & _
"dblEinzelPreisEuro = " & SqlZahl(dblEinzelPreisEuro) & ", " & _
"dblGesamtPreisDM = " & SqlZahl(dblGesamtPreisDM) & ", " & _
"dblGesamtPreisEuro = " & SqlZahl(dblGesamtPreisEuro) & ", " & _
"Warenzollnummer = '" & SqlText(Warenzollnummer) & "', " & _
"Storno = " & Storno & ", " & _
"dblStornoEinzelBetrag = " & SqlZahl(dblStornoEinzelBetrag) & ", " & _
"dblRabatt = " & SqlZahl(dblRabatt) & ", " & _
"dblEmpfVK = " & SqlZahl(dblEmpfVK) & ", " & _
"LK_EPreis = " & SqlZahl(LK_EPreis) & ", " & _
"LK_GPreis = " & SqlZahl(LK_GPreis) & ", " & _
"TempMandant = " & TempMandant & ", " & _
"TempBerechnet = " & TempBerechnet & ", " & _
"TempBezahlt = " & TempBezahlt & ", " & _
"TempAbgeschlossen = " & TempAbgeschlossen & ", " & _
"TempALTATECNummer = " & TempALTATECNummer & ", " & _
"TempRngDruckDatum = '" & SqlDatum(TempRngDruckDatum) & "', " & _
"TempVertreter = '" & SqlText(TempVertreter) & "', " & _
"LizDruckJN = " & LizDruckJN & ", " & _
"LizAbgeschlJN = " & LizAbgeschlJN & ", " & _
"LizBetrag = " & SqlZahl(LizBetrag) & ", " & _
"LizALTATECNr = " & LizALTATECNr & ", " & _
"ProvisionJN = " & ProvisionJN & ", " & _
"ProvisionGebucht = " & ProvisionGebucht & ", " & _
"Gruppe = '" & SqlText(Gruppe) & "', " & _
"TempEK = " & SqlZahl(TempEK) & ", " & _
"TempGewinn = " & SqlZahl(TempGewinn) & ", " & _
"Arbeitsschritt = " & Arbeitsschritt & ", " & _
"Status = " & Status & ", " & _
"BemArbeitsschritt = '" & SqlText(BemArbeitsschritt) & "', " & _
"AnzArbeitsschritte = '" & SqlText(AnzArbeitsschritte) & "', " & _
"MengeVPE = " & SqlZahl(MengeVPE) & ", " & _
"BestelltJN = " & BestelltJN & ", " & _
"BStatus = " & SqlZahl(BStatus) & ", " & _
"BFM = " & SqlZahl(BFM) & ", " & _
"dblEK = " & SqlZahl(dblEK) & ", " & _
"dblGEK = " & SqlZahl(dblGEK) & ", " & _
"BeschreibungdruckenJN = " & BeschreibungdruckenJN & ", " & _
"Verpackung = '" & SqlText(Verpackung) & "', " & _
"BestellPosNo = " & BestellPosNo & ", " & _
"BestellNo = " & BestellNo & ", " & _
"VorText = '" & SqlText(VorText) & "', " & _
"NachText = '" & SqlText(NachText) & "', " & _
"Charge = '" & SqlText(Charge) & "', " & _
"RestMenge = " & SqlZahl(RestMenge) & ", " & _
"VerpackungArt = '" & SqlText(VerpackungArt) & "', " & _
"Lieferant = '" & SqlText(Lieferant) & "', " & _
"Bestellt = " & Bestellt & ", " & _
"Geliefert = " & Geliefert & ", " & _
"Gepackt = " & Gepackt & ", " & _
"Seitenwechsel = " & Seitenwechsel & ", " & _
"TempSN = '" & SqlText(TempSN) & "', " & _
"TEMPPorto1234 = " & SqlZahl(TEMPPorto1234) & ", " & _
"MengeVomLagerAbgebucht = " & SqlZahl(MengeVomLagerAbgebucht) & ", " & _
"Bestell_Am = '" & SqlDatum(Bestell_Am) & "', " & _
"Liefertermin_Am = '" & SqlDatum(Liefertermin_Am) & "', " & _
"CU_EPreis = " & SqlZahl(CU_EPreis) & ", " & _
"CU_GPreis = " & SqlZahl(CU_GPreis) & ", " & _
"dblMenge = " & SqlZahl(dblMenge) & ", " & _
"dblInhalt = " & SqlZahl(dblInhalt) & ", " & _
"dblMenge2 = " & SqlZahl(dblMenge2) & ", " & _
"Vertreter = '" & SqlText(Vertreter) & "', " & _
"VertreterProz = " & SqlZahl(VertreterProz) & ", " & _
"AufProformaRENichtDruckenJN = " & AufProformaRENichtDruckenJN & ", " & _
"Liefertag = '" & SqlText(Liefertag) & "', " & _
"ArtikelnummerKunden = '" & SqlText(ArtikelnummerKunden) & "', " & _
"TempWG = '" & SqlText(TempWG) & "', " & _
"LieferscheinALTATECNummer = " & LieferscheinALTATECNummer & ", " & _
"LieferscheinTelefax = '" & SqlText(LieferscheinTelefax) & "', " & _
"dblBreite = " & SqlZahl(dblBreite) & ", " & _
"dblLaenge = " & SqlZahl(dblLaenge) & ", " & _
"dblTiefe = " & SqlZahl(dblTiefe) & ", " & _
"EGIS_WarenkorbJN = " & EGIS_WarenkorbJN & ", " & _
"ZwischenSumme = " & ZwischenSumme & ", " & _
"SkontoJN = " & SkontoJN & ", " & _
"LagerUmbuchung = " & SqlZahl(LagerUmbuchung) & ", " & _
"Leihgerät = " & Leihgerät & ", " & _
"Probestellung = " & Probestellung & ", " & _
"PosNummerKunde = '" & SqlText(PosNummerKunde) & "', " & _
"PosAbladestelle = '" & SqlText(PosAbladestelle) & "', " & _
"PosWerk = '" & SqlText(PosWerk) & "', " & _
"LStatus = " & SqlZahl(LStatus) & ", " & _
"dblSonstiges01 = " & SqlZahl(dblSonstiges01) & ", " & _
"LagerWert = " & SqlZahl(LagerWert) & ", " & _
"LagerWertVorDruck = " & SqlZahl(LagerWertVorDruck) & ", " & _
"Niederlassung = '" & SqlText(Niederlassung) & "', " & _
"TempJN = " & TempJN & ", " & _
"SonstigesDBL01 = " & SqlZahl(SonstigesDBL01) & ", " & _
"SonstigesDBL02 = " & SqlZahl(SonstigesDBL02) & ", " & _
"SonstigesDBL03 = " & SqlZahl(SonstigesDBL03) & ", " & _
"SonstigesDBL04 = " & SqlZahl(SonstigesDBL04) & ", " & _
"Kostenstelle = '" & SqlText(Kostenstelle) & "', " & _
"Kostenträger = '" & SqlText(Kostenträger) & "', " & _
"dblTempMenge = " & SqlZahl(dblTempMenge) & ", " & _
"Leihe_Von = '" & SqlDatum(Leihe_Von) & "', " & _
"Leihe_Bis = '" & SqlDatum(Leihe_Bis) & "', " & _
"Montiert = " & Montiert & ", " & _
"Komplettiert = " & Komplettiert & ", " & _
"Abgenommen = " & Abgenommen & ", " & _
"ABvorhanden = " & ABvorhanden & ", " & _
"ABio = " & ABio & ", " & _
"SonstigesText01 = '" & SqlText(SonstigesText01) & "', " & _
"SonstigesText02 = '" & SqlText(SonstigesText02) & "', " & _
"SonstigesText03 = '" & SqlText(SonstigesText03) & "', " & _
"KapazitaetStunden = " & SqlZahl(KapazitaetStunden) & ", " & _
"KapazitaetStundenE = " & SqlZahl(KapazitaetStundenE) & ", " & _
"Rabatt2 = " & SqlZahl(Rabatt2) & ", " & _
"Rabatt3 = " & SqlZahl(Rabatt3) & ", " & _
"Rabatt4 = " & SqlZahl(Rabatt4) & ", " & _
"Rabatt5 = " & SqlZahl(Rabatt5) & ", " & _
"Rabatt6 = " & SqlZahl(Rabatt6) & ", " & _
"SonstigesText04 = '" & SqlText(SonstigesText04) & "', " & _
"SonstigesText05 = '" & SqlText(SonstigesText05) & "', " & _
"SonstigesText06 = '" & SqlText(SonstigesText06) & "', " & _
"KdnBestellMenge = " & SqlZahl(KdnBestellMenge) & ", " & _
"KundenartBetrag = " & SqlZahl(KundenartBetrag) & ", " & _
"KundenartProzent = " & KundenartProzent & ", " & _
"MengeLieferschein = " & SqlZahl(MengeLieferschein) & " WHERE Nummer = " & Nummer & ";"

        End If
        ' Convert.ToBoolean gives False for a numeric 0 and True for any other number. An
        ' exception from the database is not caught here and reaches the caller.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sb, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by Nummer alone and leaves the object's properties, Nummer included, unchanged.
    ''' Calling Update with AnlegenWennNeu True afterwards would insert the row again under the same
    ''' number.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is concatenated as digits, so an unsaved object with -1 targets Nummer = -1. The
        ' result follows the same Convert.ToBoolean rule as Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftragpos0 WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
