Imports altatec.Database
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports System.ComponentModel
Imports System.Collections.ObjectModel

''' <summary>
''' Holds one row of the angebotpos table as properties that raise change notifications, and maps it
''' to and from MySQL. Getangebotpos reads rows into new instances, Update writes the current values
''' back as an INSERT or an UPDATE, and Delete removes the row; all three locate the row by Nummer.
''' Getangebotpos assigns through the property setters, so it raises a NotifyPropertyChanged call
''' for every column it loads.
''' </summary>
Public Class angebotpos
    Inherits EntitieBase


#Region "Felder"
    ''' <summary>
    ''' Starts at -1 so that an object made with the parameterless constructor has no number yet.
    ''' Update replaces -1 with a fresh value from ZählerID before an INSERT. Getangebotpos leaves
    ''' -1 in place when the Nummer column of a row is NULL or is not selected.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _InterneAngebotNummer As Long
    Private _Positionsnummer As String
    Private _InterneArtikelnummer As String
    Private _ArtikelnummerKunde As String
    Private _ArtikelnummerDruck As String
    Private _Artikelbezeichnung As String
    ''' <summary>
    ''' Text form of the unit price, kept beside _dblEinzelPreisEuro. The class never converts one
    ''' into the other, so a caller that changes one must keep the other in step. The same holds for
    ''' _GesamtPreisEuro and _dblGesamtPreisEuro.
    ''' </summary>
    Private _EinzelPreisEuro As String
    Private _GesamtPreisEuro As String
    ''' <summary>
    ''' _Menge is text, while _MengeVPE and the five _Menge_VK_EH fields are Double. Text values
    ''' reach the SQL quoted and escaped through SqlText, and Double values go through SqlZahl.
    ''' </summary>
    Private _Menge As String
    Private _MengenEinheit As String
    Private _MwSt As String
    Private _dblEinzelPreisEuro As Double
    Private _dblGesamtPreisEuro As Double
    ''' <summary>
    ''' Integer and Long fields such as _Wertung, _Alternativ, _Seitenwechsel and _GrafikJN default
    ''' to 0. Update concatenates them into the SQL as bare numbers, without SqlZahl.
    ''' </summary>
    Private _Wertung As Integer
    Private _Alternativ As Integer
    ''' <summary>
    ''' Numeric field beside the text field _InterneArtikelnummer. Each is loaded from its own
    ''' column and written back separately, and the class keeps no link between the two.
    ''' </summary>
    Private _iInterneArtikelnummer As Long
    Private _ArtikelBez_und_Besch As Integer
    Private _LK_EPreis As Double
    Private _LK_GPreis As Double
    ''' <summary>
    ''' Declared as Long, while _Ue49 is Integer. If a loaded Ue49 value does not fit in Integer,
    ''' the implicit conversion from the reader's Object throws OverflowException, and that ends the
    ''' whole read.
    ''' </summary>
    Private _Ue48 As Long
    Private _Ue49 As Integer
    Private _Ue50 As Long
    Private _Gruppe As String
    Private _EmpfVK As Double
    Private _MengeVPE As Double
    Private _Artikelbezeichnung2 As String
    Private _Artikelbezeichnung3 As String
    Private _Lieferant As String
    Private _dblEK As Double
    Private _dblGEK As Double
    Private _VorText As String
    Private _NachText As String
    Private _dblRabatt As Double
    Private _Seitenwechsel As Integer
    Private _Vertreter As String
    Private _VertreterProz As Double
    Private _ArtikelnummerKunden As String
    ''' <summary>
    ''' Filled when rows are read, but neither the INSERT nor the UPDATE in Update lists this
    ''' column. Changing it on the object therefore never reaches the table.
    ''' </summary>
    Private _TStamp As Date
    Private _dblBreite As Double
    Private _dblLaenge As Double
    Private _dblTiefe As Double
    Private _PfadBilderWAWI As String
    Private _GrafikJN As Integer
    Private _dblSonstiges01 As Double
    Private _dblSonstiges02 As Double
    Private _Kostenstelle As String
    ''' <summary>
    ''' The umlaut in this name also appears in the column name and in the Select Case label
    ''' KOSTENTRÄGER. The label only matches because ToUpper turns ä into Ä, so all three spellings
    ''' must stay in agreement.
    ''' </summary>
    Private _Kostenträger As String
    ''' <summary>
    ''' Left at Date.MinValue when the column is NULL or not selected. Update still writes whatever
    ''' SqlDatum makes of that value, quoted, and never writes NULL.
    ''' </summary>
    Private _Leihe_Von As Date
    Private _Leihe_Bis As Date
    ''' <summary>
    ''' First of five numbered quantity slots, paired in count with the five _Preis_RE_EH fields.
    ''' Each slot is read and written as its own column, and this class computes none of them from
    ''' another.
    ''' </summary>
    Private _Menge_VK_EH1 As Double
    Private _Menge_VK_EH2 As Double
    Private _Menge_VK_EH3 As Double
    Private _Menge_VK_EH4 As Double
    Private _Menge_VK_EH5 As Double
    Private _Preis_RE_EH1 As Double
    Private _Preis_RE_EH2 As Double
    Private _Preis_RE_EH3 As Double
    Private _Preis_RE_EH4 As Double
    Private _Preis_RE_EH5 As Double
    Private _Geraet As String
    Private _SonstigesText01 As String
    Private _SonstigesText02 As String
    Private _SonstigesText03 As String
    Private _SonstigesText04 As String
    Private _SonstigesText05 As String
    Private _SonstigesText06 As String
    Private _AusschreibungsTextKurz As String
    Private _AusschreibungsTextLang As String
#End Region

    ''' <summary>
    ''' Leaves every field at its default: Nummer -1, strings Nothing, numbers 0 and dates
    ''' Date.MinValue. Getangebotpos uses this constructor and then fills only the columns it reads
    ''' and finds non-NULL.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Takes one argument per field, in the same order as the field declarations, and stores each
    ''' straight into its backing field. Because the setters are bypassed, no NotifyPropertyChanged
    ''' call is made during construction. Passing nummer -1 lets the first Update that inserts the
    ''' object fetch a counter value for it.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal interneangebotnummer As Long, ByVal positionsnummer As String, ByVal interneartikelnummer As String, ByVal artikelnummerkunde As String, ByVal artikelnummerdruck As String, ByVal artikelbezeichnung As String, ByVal einzelpreiseuro As String, ByVal gesamtpreiseuro As String, ByVal menge As String, ByVal mengeneinheit As String, ByVal mwst As String, ByVal dbleinzelpreiseuro As Double, ByVal dblgesamtpreiseuro As Double, ByVal wertung As Integer, ByVal alternativ As Integer, ByVal iinterneartikelnummer As Long, ByVal artikelbez_und_besch As Integer, ByVal lk_epreis As Double, ByVal lk_gpreis As Double, ByVal ue48 As Long, ByVal ue49 As Integer, ByVal ue50 As Long, ByVal gruppe As String, ByVal empfvk As Double, ByVal mengevpe As Double, ByVal artikelbezeichnung2 As String, ByVal artikelbezeichnung3 As String, ByVal lieferant As String, ByVal dblek As Double, ByVal dblgek As Double, ByVal vortext As String, ByVal nachtext As String, ByVal dblrabatt As Double, ByVal seitenwechsel As Integer, ByVal vertreter As String, ByVal vertreterproz As Double, ByVal artikelnummerkunden As String, ByVal tstamp As Date, ByVal dblbreite As Double, ByVal dbllaenge As Double, ByVal dbltiefe As Double, ByVal pfadbilderwawi As String, ByVal grafikjn As Integer, ByVal dblsonstiges01 As Double, ByVal dblsonstiges02 As Double, ByVal kostenstelle As String, ByVal kostenträger As String, ByVal leihe_von As Date, ByVal leihe_bis As Date, ByVal menge_vk_eh1 As Double, ByVal menge_vk_eh2 As Double, ByVal menge_vk_eh3 As Double, ByVal menge_vk_eh4 As Double, ByVal menge_vk_eh5 As Double, ByVal preis_re_eh1 As Double, ByVal preis_re_eh2 As Double, ByVal preis_re_eh3 As Double, ByVal preis_re_eh4 As Double, ByVal preis_re_eh5 As Double, ByVal geraet As String, ByVal sonstigestext01 As String, ByVal sonstigestext02 As String, ByVal sonstigestext03 As String, ByVal sonstigestext04 As String, ByVal sonstigestext05 As String, ByVal sonstigestext06 As String, ByVal ausschreibungstextkurz As String, ByVal ausschreibungstextlang As String)
        _Nummer = nummer
        _InterneAngebotNummer = interneangebotnummer
        _Positionsnummer = positionsnummer
        _InterneArtikelnummer = interneartikelnummer
        _ArtikelnummerKunde = artikelnummerkunde
        _ArtikelnummerDruck = artikelnummerdruck
        _Artikelbezeichnung = artikelbezeichnung
        _EinzelPreisEuro = einzelpreiseuro
        _GesamtPreisEuro = gesamtpreiseuro
        _Menge = menge
        _MengenEinheit = mengeneinheit
        _MwSt = mwst
        _dblEinzelPreisEuro = dbleinzelpreiseuro
        _dblGesamtPreisEuro = dblgesamtpreiseuro
        _Wertung = wertung
        _Alternativ = alternativ
        _iInterneArtikelnummer = iinterneartikelnummer
        _ArtikelBez_und_Besch = artikelbez_und_besch
        _LK_EPreis = lk_epreis
        _LK_GPreis = lk_gpreis
        _Ue48 = ue48
        _Ue49 = ue49
        _Ue50 = ue50
        _Gruppe = gruppe
        _EmpfVK = empfvk
        _MengeVPE = mengevpe
        _Artikelbezeichnung2 = artikelbezeichnung2
        _Artikelbezeichnung3 = artikelbezeichnung3
        _Lieferant = lieferant
        _dblEK = dblek
        _dblGEK = dblgek
        _VorText = vortext
        _NachText = nachtext
        _dblRabatt = dblrabatt
        _Seitenwechsel = seitenwechsel
        _Vertreter = vertreter
        _VertreterProz = vertreterproz
        _ArtikelnummerKunden = artikelnummerkunden
        _TStamp = tstamp
        _dblBreite = dblbreite
        _dblLaenge = dbllaenge
        _dblTiefe = dbltiefe
        _PfadBilderWAWI = pfadbilderwawi
        _GrafikJN = grafikjn
        _dblSonstiges01 = dblsonstiges01
        _dblSonstiges02 = dblsonstiges02
        _Kostenstelle = kostenstelle
        _Kostenträger = kostenträger
        _Leihe_Von = leihe_von
        _Leihe_Bis = leihe_bis
        _Menge_VK_EH1 = menge_vk_eh1
        _Menge_VK_EH2 = menge_vk_eh2
        _Menge_VK_EH3 = menge_vk_eh3
        _Menge_VK_EH4 = menge_vk_eh4
        _Menge_VK_EH5 = menge_vk_eh5
        _Preis_RE_EH1 = preis_re_eh1
        _Preis_RE_EH2 = preis_re_eh2
        _Preis_RE_EH3 = preis_re_eh3
        _Preis_RE_EH4 = preis_re_eh4
        _Preis_RE_EH5 = preis_re_eh5
        _Geraet = geraet
        _SonstigesText01 = sonstigestext01
        _SonstigesText02 = sonstigestext02
        _SonstigesText03 = sonstigestext03
        _SonstigesText04 = sonstigestext04
        _SonstigesText05 = sonstigestext05
        _SonstigesText06 = sonstigestext06
        _AusschreibungsTextKurz = ausschreibungstextkurz
        _AusschreibungsTextLang = ausschreibungstextlang
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Primary key. Update uses it for the existence check and the WHERE clause, and Delete uses it
    ''' for the WHERE clause. When Update assigns a new counter value through this setter,
    ''' NotifyPropertyChanged("Nummer") is raised.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The property name is passed as a literal string. If the property is renamed and this
            ' string is not, the notification names a property that no longer exists. Every setter
            ' below follows the same pattern with its own name.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    ''' <summary>
    ''' Update writes this value into the SQL as a bare number and never quotes it.
    ''' </summary>
    Public Property InterneAngebotNummer As Long
        Get
            Return _InterneAngebotNummer
        End Get
        Set(ByVal value As Long)
            _InterneAngebotNummer = value
            NotifyPropertyChanged("InterneAngebotNummer")
        End Set
    End Property

    Public Property Positionsnummer As String
        Get
            Return _Positionsnummer
        End Get
        Set(ByVal value As String)
            _Positionsnummer = value
            NotifyPropertyChanged("Positionsnummer")
        End Set
    End Property

    Public Property InterneArtikelnummer As String
        Get
            Return _InterneArtikelnummer
        End Get
        Set(ByVal value As String)
            _InterneArtikelnummer = value
            NotifyPropertyChanged("InterneArtikelnummer")
        End Set
    End Property

    Public Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(ByVal value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property

    Public Property ArtikelnummerDruck As String
        Get
            Return _ArtikelnummerDruck
        End Get
        Set(ByVal value As String)
            _ArtikelnummerDruck = value
            NotifyPropertyChanged("ArtikelnummerDruck")
        End Set
    End Property

    Public Property Artikelbezeichnung As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    ''' <summary>
    ''' Getangebotpos loads this with ToString, so any column type arrives here as its string form.
    ''' Update writes it back quoted.
    ''' </summary>
    Public Property EinzelPreisEuro As String
        Get
            Return _EinzelPreisEuro
        End Get
        Set(ByVal value As String)
            _EinzelPreisEuro = value
            NotifyPropertyChanged("EinzelPreisEuro")
        End Set
    End Property

    Public Property GesamtPreisEuro As String
        Get
            Return _GesamtPreisEuro
        End Get
        Set(ByVal value As String)
            _GesamtPreisEuro = value
            NotifyPropertyChanged("GesamtPreisEuro")
        End Set
    End Property

    Public Property Menge As String
        Get
            Return _Menge
        End Get
        Set(ByVal value As String)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property MengenEinheit As String
        Get
            Return _MengenEinheit
        End Get
        Set(ByVal value As String)
            _MengenEinheit = value
            NotifyPropertyChanged("MengenEinheit")
        End Set
    End Property

    Public Property MwSt As String
        Get
            Return _MwSt
        End Get
        Set(ByVal value As String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Update writes this through SqlZahl, unlike the Integer and Long properties, which are
    ''' concatenated directly.
    ''' </summary>
    Public Property dblEinzelPreisEuro As Double
        Get
            Return _dblEinzelPreisEuro
        End Get
        Set(ByVal value As Double)
            _dblEinzelPreisEuro = value
            NotifyPropertyChanged("dblEinzelPreisEuro")
        End Set
    End Property

    Public Property dblGesamtPreisEuro As Double
        Get
            Return _dblGesamtPreisEuro
        End Get
        Set(ByVal value As Double)
            _dblGesamtPreisEuro = value
            NotifyPropertyChanged("dblGesamtPreisEuro")
        End Set
    End Property

    Public Property Wertung As Integer
        Get
            Return _Wertung
        End Get
        Set(ByVal value As Integer)
            _Wertung = value
            NotifyPropertyChanged("Wertung")
        End Set
    End Property

    Public Property Alternativ As Integer
        Get
            Return _Alternativ
        End Get
        Set(ByVal value As Integer)
            _Alternativ = value
            NotifyPropertyChanged("Alternativ")
        End Set
    End Property

    Public Property iInterneArtikelnummer As Long
        Get
            Return _iInterneArtikelnummer
        End Get
        Set(ByVal value As Long)
            _iInterneArtikelnummer = value
            NotifyPropertyChanged("iInterneArtikelnummer")
        End Set
    End Property

    Public Property ArtikelBez_und_Besch As Integer
        Get
            Return _ArtikelBez_und_Besch
        End Get
        Set(ByVal value As Integer)
            _ArtikelBez_und_Besch = value
            NotifyPropertyChanged("ArtikelBez_und_Besch")
        End Set
    End Property

    Public Property LK_EPreis As Double
        Get
            Return _LK_EPreis
        End Get
        Set(ByVal value As Double)
            _LK_EPreis = value
            NotifyPropertyChanged("LK_EPreis")
        End Set
    End Property

    Public Property LK_GPreis As Double
        Get
            Return _LK_GPreis
        End Get
        Set(ByVal value As Double)
            _LK_GPreis = value
            NotifyPropertyChanged("LK_GPreis")
        End Set
    End Property

    Public Property Ue48 As Long
        Get
            Return _Ue48
        End Get
        Set(ByVal value As Long)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property

    ''' <summary>
    ''' Integer-typed, unlike its neighbours Ue48 and Ue50, which are Long; see the note on the
    ''' backing field about oversized values.
    ''' </summary>
    Public Property Ue49 As Integer
        Get
            Return _Ue49
        End Get
        Set(ByVal value As Integer)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property

    Public Property Ue50 As Long
        Get
            Return _Ue50
        End Get
        Set(ByVal value As Long)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property

    Public Property Gruppe As String
        Get
            Return _Gruppe
        End Get
        Set(ByVal value As String)
            _Gruppe = value
            NotifyPropertyChanged("Gruppe")
        End Set
    End Property

    Public Property EmpfVK As Double
        Get
            Return _EmpfVK
        End Get
        Set(ByVal value As Double)
            _EmpfVK = value
            NotifyPropertyChanged("EmpfVK")
        End Set
    End Property

    Public Property MengeVPE As Double
        Get
            Return _MengeVPE
        End Get
        Set(ByVal value As Double)
            _MengeVPE = value
            NotifyPropertyChanged("MengeVPE")
        End Set
    End Property

    Public Property Artikelbezeichnung2 As String
        Get
            Return _Artikelbezeichnung2
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung2 = value
            NotifyPropertyChanged("Artikelbezeichnung2")
        End Set
    End Property

    Public Property Artikelbezeichnung3 As String
        Get
            Return _Artikelbezeichnung3
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung3 = value
            NotifyPropertyChanged("Artikelbezeichnung3")
        End Set
    End Property

    Public Property Lieferant As String
        Get
            Return _Lieferant
        End Get
        Set(ByVal value As String)
            _Lieferant = value
            NotifyPropertyChanged("Lieferant")
        End Set
    End Property

    Public Property dblEK As Double
        Get
            Return _dblEK
        End Get
        Set(ByVal value As Double)
            _dblEK = value
            NotifyPropertyChanged("dblEK")
        End Set
    End Property

    Public Property dblGEK As Double
        Get
            Return _dblGEK
        End Get
        Set(ByVal value As Double)
            _dblGEK = value
            NotifyPropertyChanged("dblGEK")
        End Set
    End Property

    Public Property VorText As String
        Get
            Return _VorText
        End Get
        Set(ByVal value As String)
            _VorText = value
            NotifyPropertyChanged("VorText")
        End Set
    End Property

    Public Property NachText As String
        Get
            Return _NachText
        End Get
        Set(ByVal value As String)
            _NachText = value
            NotifyPropertyChanged("NachText")
        End Set
    End Property

    Public Property dblRabatt As Double
        Get
            Return _dblRabatt
        End Get
        Set(ByVal value As Double)
            _dblRabatt = value
            NotifyPropertyChanged("dblRabatt")
        End Set
    End Property

    Public Property Seitenwechsel As Integer
        Get
            Return _Seitenwechsel
        End Get
        Set(ByVal value As Integer)
            _Seitenwechsel = value
            NotifyPropertyChanged("Seitenwechsel")
        End Set
    End Property

    Public Property Vertreter As String
        Get
            Return _Vertreter
        End Get
        Set(ByVal value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
    End Property

    Public Property VertreterProz As Double
        Get
            Return _VertreterProz
        End Get
        Set(ByVal value As Double)
            _VertreterProz = value
            NotifyPropertyChanged("VertreterProz")
        End Set
    End Property

    Public Property ArtikelnummerKunden As String
        Get
            Return _ArtikelnummerKunden
        End Get
        Set(ByVal value As String)
            _ArtikelnummerKunden = value
            NotifyPropertyChanged("ArtikelnummerKunden")
        End Set
    End Property

    ''' <summary>
    ''' Read with GetDateTime in both branches of Getangebotpos. Update writes this value in neither
    ''' branch.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property dblBreite As Double
        Get
            Return _dblBreite
        End Get
        Set(ByVal value As Double)
            _dblBreite = value
            NotifyPropertyChanged("dblBreite")
        End Set
    End Property

    Public Property dblLaenge As Double
        Get
            Return _dblLaenge
        End Get
        Set(ByVal value As Double)
            _dblLaenge = value
            NotifyPropertyChanged("dblLaenge")
        End Set
    End Property

    Public Property dblTiefe As Double
        Get
            Return _dblTiefe
        End Get
        Set(ByVal value As Double)
            _dblTiefe = value
            NotifyPropertyChanged("dblTiefe")
        End Set
    End Property

    Public Property PfadBilderWAWI As String
        Get
            Return _PfadBilderWAWI
        End Get
        Set(ByVal value As String)
            _PfadBilderWAWI = value
            NotifyPropertyChanged("PfadBilderWAWI")
        End Set
    End Property

    Public Property GrafikJN As Integer
        Get
            Return _GrafikJN
        End Get
        Set(ByVal value As Integer)
            _GrafikJN = value
            NotifyPropertyChanged("GrafikJN")
        End Set
    End Property

    Public Property dblSonstiges01 As Double
        Get
            Return _dblSonstiges01
        End Get
        Set(ByVal value As Double)
            _dblSonstiges01 = value
            NotifyPropertyChanged("dblSonstiges01")
        End Set
    End Property

    Public Property dblSonstiges02 As Double
        Get
            Return _dblSonstiges02
        End Get
        Set(ByVal value As Double)
            _dblSonstiges02 = value
            NotifyPropertyChanged("dblSonstiges02")
        End Set
    End Property

    Public Property Kostenstelle As String
        Get
            Return _Kostenstelle
        End Get
        Set(ByVal value As String)
            _Kostenstelle = value
            NotifyPropertyChanged("Kostenstelle")
        End Set
    End Property

    Public Property Kostenträger As String
        Get
            Return _Kostenträger
        End Get
        Set(ByVal value As String)
            _Kostenträger = value
            NotifyPropertyChanged("Kostenträger")
        End Set
    End Property

    Public Property Leihe_Von As Date
        Get
            Return _Leihe_Von
        End Get
        Set(ByVal value As Date)
            _Leihe_Von = value
            NotifyPropertyChanged("Leihe_Von")
        End Set
    End Property

    ''' <summary>
    ''' This class does not check that Leihe_Bis is not earlier than Leihe_Von; the two dates are
    ''' stored independently.
    ''' </summary>
    Public Property Leihe_Bis As Date
        Get
            Return _Leihe_Bis
        End Get
        Set(ByVal value As Date)
            _Leihe_Bis = value
            NotifyPropertyChanged("Leihe_Bis")
        End Set
    End Property

    Public Property Menge_VK_EH1 As Double
        Get
            Return _Menge_VK_EH1
        End Get
        Set(ByVal value As Double)
            _Menge_VK_EH1 = value
            NotifyPropertyChanged("Menge_VK_EH1")
        End Set
    End Property

    Public Property Menge_VK_EH2 As Double
        Get
            Return _Menge_VK_EH2
        End Get
        Set(ByVal value As Double)
            _Menge_VK_EH2 = value
            NotifyPropertyChanged("Menge_VK_EH2")
        End Set
    End Property

    Public Property Menge_VK_EH3 As Double
        Get
            Return _Menge_VK_EH3
        End Get
        Set(ByVal value As Double)
            _Menge_VK_EH3 = value
            NotifyPropertyChanged("Menge_VK_EH3")
        End Set
    End Property

    Public Property Menge_VK_EH4 As Double
        Get
            Return _Menge_VK_EH4
        End Get
        Set(ByVal value As Double)
            _Menge_VK_EH4 = value
            NotifyPropertyChanged("Menge_VK_EH4")
        End Set
    End Property

    Public Property Menge_VK_EH5 As Double
        Get
            Return _Menge_VK_EH5
        End Get
        Set(ByVal value As Double)
            _Menge_VK_EH5 = value
            NotifyPropertyChanged("Menge_VK_EH5")
        End Set
    End Property

    Public Property Preis_RE_EH1 As Double
        Get
            Return _Preis_RE_EH1
        End Get
        Set(ByVal value As Double)
            _Preis_RE_EH1 = value
            NotifyPropertyChanged("Preis_RE_EH1")
        End Set
    End Property

    Public Property Preis_RE_EH2 As Double
        Get
            Return _Preis_RE_EH2
        End Get
        Set(ByVal value As Double)
            _Preis_RE_EH2 = value
            NotifyPropertyChanged("Preis_RE_EH2")
        End Set
    End Property

    Public Property Preis_RE_EH3 As Double
        Get
            Return _Preis_RE_EH3
        End Get
        Set(ByVal value As Double)
            _Preis_RE_EH3 = value
            NotifyPropertyChanged("Preis_RE_EH3")
        End Set
    End Property

    Public Property Preis_RE_EH4 As Double
        Get
            Return _Preis_RE_EH4
        End Get
        Set(ByVal value As Double)
            _Preis_RE_EH4 = value
            NotifyPropertyChanged("Preis_RE_EH4")
        End Set
    End Property

    Public Property Preis_RE_EH5 As Double
        Get
            Return _Preis_RE_EH5
        End Get
        Set(ByVal value As Double)
            _Preis_RE_EH5 = value
            NotifyPropertyChanged("Preis_RE_EH5")
        End Set
    End Property

    Public Property Geraet As String
        Get
            Return _Geraet
        End Get
        Set(ByVal value As String)
            _Geraet = value
            NotifyPropertyChanged("Geraet")
        End Set
    End Property

    Public Property SonstigesText01 As String
        Get
            Return _SonstigesText01
        End Get
        Set(ByVal value As String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

    Public Property SonstigesText02 As String
        Get
            Return _SonstigesText02
        End Get
        Set(ByVal value As String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

    Public Property SonstigesText03 As String
        Get
            Return _SonstigesText03
        End Get
        Set(ByVal value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

    Public Property SonstigesText04 As String
        Get
            Return _SonstigesText04
        End Get
        Set(ByVal value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

    Public Property SonstigesText05 As String
        Get
            Return _SonstigesText05
        End Get
        Set(ByVal value As String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property

    Public Property SonstigesText06 As String
        Get
            Return _SonstigesText06
        End Get
        Set(ByVal value As String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property

    Public Property AusschreibungsTextKurz As String
        Get
            Return _AusschreibungsTextKurz
        End Get
        Set(ByVal value As String)
            _AusschreibungsTextKurz = value
            NotifyPropertyChanged("AusschreibungsTextKurz")
        End Set
    End Property

    Public Property AusschreibungsTextLang As String
        Get
            Return _AusschreibungsTextLang
        End Get
        Set(ByVal value As String)
            _AusschreibungsTextLang = value
            NotifyPropertyChanged("AusschreibungsTextLang")
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs a SELECT on angebotpos and returns one new instance per row, each tagged with
    ''' Datenbank. sFelder is either "*" or a comma-separated list of columns, and WhereBediengung
    ''' is a bare condition without the WHERE keyword; both are placed into the SQL text as given.
    ''' When no row matches, the result is an empty collection, not Nothing.
    ''' </summary>
    Function Getangebotpos(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of angebotpos)
        ' Assigning to the function name sets the return value. Rows are added to this same
        ' collection as they are read.
        Getangebotpos = New ObservableCollection(Of angebotpos)
        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Normalised copy of the field list, used only to decide which properties to fill. It is
        ' uppercased, stripped of the ANGEBOTPOS. qualifier and split on commas. For example,
        ' "angebotpos.Nummer, Menge" gives {"NUMMER", " MENGE"}, and Trim removes the leading
        ' blank later. A Nothing sFelder throws at ToUpper.
        Dim arrF() As String = Split(sFelder.ToUpper.Replace("ANGEBOTPOS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM angebotpos;"
            Else
                sSQL = String.Format("SELECT * FROM angebotpos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM angebotpos;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM angebotpos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This is the statement that runs. VB string comparison treats Nothing as equal to
        ' String.Empty, so a Nothing condition also produces the query without WHERE. For example,
        ' sFelder "Nummer, Menge" with condition "InterneAngebotNummer = 7" gives SELECT Nummer,
        ' Menge FROM angebotpos WHERE InterneAngebotNummer = 7; .
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM angebotpos;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM angebotpos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the loop ends or an exception escapes. The
        ' reader must not be used after this block.
        Using Container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows, the loop is skipped and the empty collection created above is
            ' returned.
            If Container.Reader.HasRows Then
                While Container.Reader.Read

                    ' A fresh instance per row, so a column that is NULL or not selected keeps the
                    ' parameterless-constructor default instead of a value left over from the
                    ' previous row.
                    Dim _angebotpos As New angebotpos
                    ' Only the exact string "*" takes this path. In this branch the NULL test uses
                    ' fixed ordinals 0 to 68 while the value is fetched by name, so it relies on
                    ' the table's columns being in exactly this order. With " * ", the SELECT
                    ' still returns every column, but the per-name branch matches no Case, so each
                    ' object keeps only its defaults.
                    If sFelder = "*" Then
                        ' Item returns Object, which is converted implicitly to the property's
                        ' type. A value that cannot be converted, such as text in a column mapped
                        ' to a number, throws InvalidCastException, and the function returns
                        ' nothing for any row.
                        If Not Container.Reader.IsDBNull(0) Then _angebotpos.Nummer = Container.Reader.Item("Nummer")
                        If Not Container.Reader.IsDBNull(1) Then _angebotpos.InterneAngebotNummer = Container.Reader.Item("InterneAngebotNummer")
                        ' Text properties are filled with ToString, so a numeric or date column in
                        ' this position would still load, as its string form.
                        If Not Container.Reader.IsDBNull(2) Then _angebotpos.Positionsnummer = Container.Reader.Item("Positionsnummer").ToString
                        If Not Container.Reader.IsDBNull(3) Then _angebotpos.InterneArtikelnummer = Container.Reader.Item("InterneArtikelnummer").ToString
                        If Not Container.Reader.IsDBNull(4) Then _angebotpos.ArtikelnummerKunde = Container.Reader.Item("ArtikelnummerKunde").ToString
                        If Not Container.Reader.IsDBNull(5) Then _angebotpos.ArtikelnummerDruck = Container.Reader.Item("ArtikelnummerDruck").ToString
                        If Not Container.Reader.IsDBNull(6) Then _angebotpos.Artikelbezeichnung = Container.Reader.Item("Artikelbezeichnung").ToString
                        If Not Container.Reader.IsDBNull(7) Then _angebotpos.EinzelPreisEuro = Container.Reader.Item("EinzelPreisEuro").ToString
                        If Not Container.Reader.IsDBNull(8) Then _angebotpos.GesamtPreisEuro = Container.Reader.Item("GesamtPreisEuro").ToString
                        If Not Container.Reader.IsDBNull(9) Then _angebotpos.Menge = Container.Reader.Item("Menge").ToString
                        If Not Container.Reader.IsDBNull(10) Then _angebotpos.MengenEinheit = Container.Reader.Item("MengenEinheit").ToString
                        If Not Container.Reader.IsDBNull(11) Then _angebotpos.MwSt = Container.Reader.Item("MwSt").ToString
                        If Not Container.Reader.IsDBNull(12) Then _angebotpos.dblEinzelPreisEuro = Container.Reader.Item("dblEinzelPreisEuro")
                        If Not Container.Reader.IsDBNull(13) Then _angebotpos.dblGesamtPreisEuro = Container.Reader.Item("dblGesamtPreisEuro")
                        If Not Container.Reader.IsDBNull(14) Then _angebotpos.Wertung = Container.Reader.Item("Wertung")
                        If Not Container.Reader.IsDBNull(15) Then _angebotpos.Alternativ = Container.Reader.Item("Alternativ")
                        If Not Container.Reader.IsDBNull(16) Then _angebotpos.iInterneArtikelnummer = Container.Reader.Item("iInterneArtikelnummer")
                        If Not Container.Reader.IsDBNull(17) Then _angebotpos.ArtikelBez_und_Besch = Container.Reader.Item("ArtikelBez_und_Besch")
                        If Not Container.Reader.IsDBNull(18) Then _angebotpos.LK_EPreis = Container.Reader.Item("LK_EPreis")
                        If Not Container.Reader.IsDBNull(19) Then _angebotpos.LK_GPreis = Container.Reader.Item("LK_GPreis")
                        If Not Container.Reader.IsDBNull(20) Then _angebotpos.Ue48 = Container.Reader.Item("Ue48")
                        If Not Container.Reader.IsDBNull(21) Then _angebotpos.Ue49 = Container.Reader.Item("Ue49")
                        If Not Container.Reader.IsDBNull(22) Then _angebotpos.Ue50 = Container.Reader.Item("Ue50")
                        If Not Container.Reader.IsDBNull(23) Then _angebotpos.Gruppe = Container.Reader.Item("Gruppe").ToString
                        If Not Container.Reader.IsDBNull(24) Then _angebotpos.EmpfVK = Container.Reader.Item("EmpfVK")
                        If Not Container.Reader.IsDBNull(25) Then _angebotpos.MengeVPE = Container.Reader.Item("MengeVPE")
                        If Not Container.Reader.IsDBNull(26) Then _angebotpos.Artikelbezeichnung2 = Container.Reader.Item("Artikelbezeichnung2").ToString
                        If Not Container.Reader.IsDBNull(27) Then _angebotpos.Artikelbezeichnung3 = Container.Reader.Item("Artikelbezeichnung3").ToString
                        If Not Container.Reader.IsDBNull(28) Then _angebotpos.Lieferant = Container.Reader.Item("Lieferant").ToString
                        If Not Container.Reader.IsDBNull(29) Then _angebotpos.dblEK = Container.Reader.Item("dblEK")
                        If Not Container.Reader.IsDBNull(30) Then _angebotpos.dblGEK = Container.Reader.Item("dblGEK")
                        If Not Container.Reader.IsDBNull(31) Then _angebotpos.VorText = Container.Reader.Item("VorText").ToString
                        If Not Container.Reader.IsDBNull(32) Then _angebotpos.NachText = Container.Reader.Item("NachText").ToString
                        If Not Container.Reader.IsDBNull(33) Then _angebotpos.dblRabatt = Container.Reader.Item("dblRabatt")
                        If Not Container.Reader.IsDBNull(34) Then _angebotpos.Seitenwechsel = Container.Reader.Item("Seitenwechsel")
                        If Not Container.Reader.IsDBNull(35) Then _angebotpos.Vertreter = Container.Reader.Item("Vertreter").ToString
                        If Not Container.Reader.IsDBNull(36) Then _angebotpos.VertreterProz = Container.Reader.Item("VertreterProz")
                        If Not Container.Reader.IsDBNull(37) Then _angebotpos.ArtikelnummerKunden = Container.Reader.Item("ArtikelnummerKunden").ToString
                        ' The dates are read with GetDateTime by column name rather than through
                        ' Item, here and for Leihe_Von and Leihe_Bis.
                        If Not Container.Reader.IsDBNull(38) Then _angebotpos.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Not Container.Reader.IsDBNull(39) Then _angebotpos.dblBreite = Container.Reader.Item("dblBreite")
                        If Not Container.Reader.IsDBNull(40) Then _angebotpos.dblLaenge = Container.Reader.Item("dblLaenge")
                        If Not Container.Reader.IsDBNull(41) Then _angebotpos.dblTiefe = Container.Reader.Item("dblTiefe")
                        If Not Container.Reader.IsDBNull(42) Then _angebotpos.PfadBilderWAWI = Container.Reader.Item("PfadBilderWAWI").ToString
                        If Not Container.Reader.IsDBNull(43) Then _angebotpos.GrafikJN = Container.Reader.Item("GrafikJN")
                        If Not Container.Reader.IsDBNull(44) Then _angebotpos.dblSonstiges01 = Container.Reader.Item("dblSonstiges01")
                        If Not Container.Reader.IsDBNull(45) Then _angebotpos.dblSonstiges02 = Container.Reader.Item("dblSonstiges02")
                        If Not Container.Reader.IsDBNull(46) Then _angebotpos.Kostenstelle = Container.Reader.Item("Kostenstelle").ToString
                        If Not Container.Reader.IsDBNull(47) Then _angebotpos.Kostenträger = Container.Reader.Item("Kostenträger").ToString
                        If Not Container.Reader.IsDBNull(48) Then _angebotpos.Leihe_Von = Container.Reader.GetDateTime("Leihe_Von")
                        If Not Container.Reader.IsDBNull(49) Then _angebotpos.Leihe_Bis = Container.Reader.GetDateTime("Leihe_Bis")
                        If Not Container.Reader.IsDBNull(50) Then _angebotpos.Menge_VK_EH1 = Container.Reader.Item("Menge_VK_EH1")
                        If Not Container.Reader.IsDBNull(51) Then _angebotpos.Menge_VK_EH2 = Container.Reader.Item("Menge_VK_EH2")
                        If Not Container.Reader.IsDBNull(52) Then _angebotpos.Menge_VK_EH3 = Container.Reader.Item("Menge_VK_EH3")
                        If Not Container.Reader.IsDBNull(53) Then _angebotpos.Menge_VK_EH4 = Container.Reader.Item("Menge_VK_EH4")
                        If Not Container.Reader.IsDBNull(54) Then _angebotpos.Menge_VK_EH5 = Container.Reader.Item("Menge_VK_EH5")
                        If Not Container.Reader.IsDBNull(55) Then _angebotpos.Preis_RE_EH1 = Container.Reader.Item("Preis_RE_EH1")
                        If Not Container.Reader.IsDBNull(56) Then _angebotpos.Preis_RE_EH2 = Container.Reader.Item("Preis_RE_EH2")
                        If Not Container.Reader.IsDBNull(57) Then _angebotpos.Preis_RE_EH3 = Container.Reader.Item("Preis_RE_EH3")
                        If Not Container.Reader.IsDBNull(58) Then _angebotpos.Preis_RE_EH4 = Container.Reader.Item("Preis_RE_EH4")
                        If Not Container.Reader.IsDBNull(59) Then _angebotpos.Preis_RE_EH5 = Container.Reader.Item("Preis_RE_EH5")
                        If Not Container.Reader.IsDBNull(60) Then _angebotpos.Geraet = Container.Reader.Item("Geraet").ToString
                        If Not Container.Reader.IsDBNull(61) Then _angebotpos.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                        If Not Container.Reader.IsDBNull(62) Then _angebotpos.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                        If Not Container.Reader.IsDBNull(63) Then _angebotpos.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                        If Not Container.Reader.IsDBNull(64) Then _angebotpos.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                        If Not Container.Reader.IsDBNull(65) Then _angebotpos.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                        If Not Container.Reader.IsDBNull(66) Then _angebotpos.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                        If Not Container.Reader.IsDBNull(67) Then _angebotpos.AusschreibungsTextKurz = Container.Reader.Item("AusschreibungsTextKurz").ToString
                        ' Ordinal 68 is the last one read. Under "*", any further column in the
                        ' result is ignored.
                        If Not Container.Reader.IsDBNull(68) Then _angebotpos.AusschreibungsTextLang = Container.Reader.Item("AusschreibungsTextLang").ToString
                    Else
                        ' Each requested name is handled on its own, so the order in sFelder does
                        ' not matter. A duplicate just sets the same property twice. Names that
                        ' match no Case are skipped without error; this includes aliases such as
                        ' "Menge AS M", whose uppercased form "MENGE AS M" fits no label, as well
                        ' as expressions and misspellings.
                        For Each sProperty As String In arrF
                            Select Case sProperty.Trim
                                Case "NUMMER"
                                    ' The same list built the SELECT, so the column is normally
                                    ' present. GetOrdinal finds its position for the NULL test,
                                    ' and the value is then read by name, as in the "*" branch. A
                                    ' matched name that the result does not contain makes
                                    ' GetOrdinal throw.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then _angebotpos.Nummer = Container.Reader.Item("Nummer")
                                Case "INTERNEANGEBOTNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneAngebotNummer")) Then _angebotpos.InterneAngebotNummer = Container.Reader.Item("InterneAngebotNummer")
                                Case "POSITIONSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Positionsnummer")) Then _angebotpos.Positionsnummer = Container.Reader.Item("Positionsnummer").ToString
                                Case "INTERNEARTIKELNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneArtikelnummer")) Then _angebotpos.InterneArtikelnummer = Container.Reader.Item("InterneArtikelnummer").ToString
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ArtikelnummerKunde")) Then _angebotpos.ArtikelnummerKunde = Container.Reader.Item("ArtikelnummerKunde").ToString
                                Case "ARTIKELNUMMERDRUCK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ArtikelnummerDruck")) Then _angebotpos.ArtikelnummerDruck = Container.Reader.Item("ArtikelnummerDruck").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelbezeichnung")) Then _angebotpos.Artikelbezeichnung = Container.Reader.Item("Artikelbezeichnung").ToString
                                Case "EINZELPREISEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EinzelPreisEuro")) Then _angebotpos.EinzelPreisEuro = Container.Reader.Item("EinzelPreisEuro").ToString
                                Case "GESAMTPREISEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GesamtPreisEuro")) Then _angebotpos.GesamtPreisEuro = Container.Reader.Item("GesamtPreisEuro").ToString
                                Case "MENGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge")) Then _angebotpos.Menge = Container.Reader.Item("Menge").ToString
                                Case "MENGENEINHEIT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MengenEinheit")) Then _angebotpos.MengenEinheit = Container.Reader.Item("MengenEinheit").ToString
                                Case "MWST"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt")) Then _angebotpos.MwSt = Container.Reader.Item("MwSt").ToString
                                Case "DBLEINZELPREISEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblEinzelPreisEuro")) Then _angebotpos.dblEinzelPreisEuro = Container.Reader.Item("dblEinzelPreisEuro")
                                Case "DBLGESAMTPREISEURO"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblGesamtPreisEuro")) Then _angebotpos.dblGesamtPreisEuro = Container.Reader.Item("dblGesamtPreisEuro")
                                Case "WERTUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wertung")) Then _angebotpos.Wertung = Container.Reader.Item("Wertung")
                                Case "ALTERNATIV"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Alternativ")) Then _angebotpos.Alternativ = Container.Reader.Item("Alternativ")
                                Case "IINTERNEARTIKELNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("iInterneArtikelnummer")) Then _angebotpos.iInterneArtikelnummer = Container.Reader.Item("iInterneArtikelnummer")
                                Case "ARTIKELBEZ_UND_BESCH"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ArtikelBez_und_Besch")) Then _angebotpos.ArtikelBez_und_Besch = Container.Reader.Item("ArtikelBez_und_Besch")
                                Case "LK_EPREIS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_EPreis")) Then _angebotpos.LK_EPreis = Container.Reader.Item("LK_EPreis")
                                Case "LK_GPREIS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_GPreis")) Then _angebotpos.LK_GPreis = Container.Reader.Item("LK_GPreis")
                                Case "UE48"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue48")) Then _angebotpos.Ue48 = Container.Reader.Item("Ue48")
                                Case "UE49"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue49")) Then _angebotpos.Ue49 = Container.Reader.Item("Ue49")
                                Case "UE50"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue50")) Then _angebotpos.Ue50 = Container.Reader.Item("Ue50")
                                Case "GRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppe")) Then _angebotpos.Gruppe = Container.Reader.Item("Gruppe").ToString
                                Case "EMPFVK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EmpfVK")) Then _angebotpos.EmpfVK = Container.Reader.Item("EmpfVK")
                                Case "MENGEVPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MengeVPE")) Then _angebotpos.MengeVPE = Container.Reader.Item("MengeVPE")
                                Case "ARTIKELBEZEICHNUNG2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelbezeichnung2")) Then _angebotpos.Artikelbezeichnung2 = Container.Reader.Item("Artikelbezeichnung2").ToString
                                Case "ARTIKELBEZEICHNUNG3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelbezeichnung3")) Then _angebotpos.Artikelbezeichnung3 = Container.Reader.Item("Artikelbezeichnung3").ToString
                                Case "LIEFERANT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferant")) Then _angebotpos.Lieferant = Container.Reader.Item("Lieferant").ToString
                                Case "DBLEK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblEK")) Then _angebotpos.dblEK = Container.Reader.Item("dblEK")
                                Case "DBLGEK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblGEK")) Then _angebotpos.dblGEK = Container.Reader.Item("dblGEK")
                                Case "VORTEXT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("VorText")) Then _angebotpos.VorText = Container.Reader.Item("VorText").ToString
                                Case "NACHTEXT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NachText")) Then _angebotpos.NachText = Container.Reader.Item("NachText").ToString
                                Case "DBLRABATT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblRabatt")) Then _angebotpos.dblRabatt = Container.Reader.Item("dblRabatt")
                                Case "SEITENWECHSEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Seitenwechsel")) Then _angebotpos.Seitenwechsel = Container.Reader.Item("Seitenwechsel")
                                Case "VERTRETER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vertreter")) Then _angebotpos.Vertreter = Container.Reader.Item("Vertreter").ToString
                                Case "VERTRETERPROZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("VertreterProz")) Then _angebotpos.VertreterProz = Container.Reader.Item("VertreterProz")
                                Case "ARTIKELNUMMERKUNDEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ArtikelnummerKunden")) Then _angebotpos.ArtikelnummerKunden = Container.Reader.Item("ArtikelnummerKunden").ToString
                                ' As in the "*" branch, the date columns use GetDateTime, while
                                ' every other column is read through Item.
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then _angebotpos.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "DBLBREITE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblBreite")) Then _angebotpos.dblBreite = Container.Reader.Item("dblBreite")
                                Case "DBLLAENGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblLaenge")) Then _angebotpos.dblLaenge = Container.Reader.Item("dblLaenge")
                                Case "DBLTIEFE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblTiefe")) Then _angebotpos.dblTiefe = Container.Reader.Item("dblTiefe")
                                Case "PFADBILDERWAWI"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PfadBilderWAWI")) Then _angebotpos.PfadBilderWAWI = Container.Reader.Item("PfadBilderWAWI").ToString
                                Case "GRAFIKJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GrafikJN")) Then _angebotpos.GrafikJN = Container.Reader.Item("GrafikJN")
                                Case "DBLSONSTIGES01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges01")) Then _angebotpos.dblSonstiges01 = Container.Reader.Item("dblSonstiges01")
                                Case "DBLSONSTIGES02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges02")) Then _angebotpos.dblSonstiges02 = Container.Reader.Item("dblSonstiges02")
                                Case "KOSTENSTELLE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kostenstelle")) Then _angebotpos.Kostenstelle = Container.Reader.Item("Kostenstelle").ToString
                                ' The label holds the uppercase umlaut, which ToUpper produces
                                ' from "Kostenträger" in sFelder. A list that spells the column
                                ' without the umlaut matches no Case.
                                Case "KOSTENTRÄGER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kostenträger")) Then _angebotpos.Kostenträger = Container.Reader.Item("Kostenträger").ToString
                                Case "LEIHE_VON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Leihe_Von")) Then _angebotpos.Leihe_Von = Container.Reader.GetDateTime("Leihe_Von")
                                Case "LEIHE_BIS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Leihe_Bis")) Then _angebotpos.Leihe_Bis = Container.Reader.GetDateTime("Leihe_Bis")
                                Case "MENGE_VK_EH1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge_VK_EH1")) Then _angebotpos.Menge_VK_EH1 = Container.Reader.Item("Menge_VK_EH1")
                                Case "MENGE_VK_EH2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge_VK_EH2")) Then _angebotpos.Menge_VK_EH2 = Container.Reader.Item("Menge_VK_EH2")
                                Case "MENGE_VK_EH3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge_VK_EH3")) Then _angebotpos.Menge_VK_EH3 = Container.Reader.Item("Menge_VK_EH3")
                                Case "MENGE_VK_EH4"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge_VK_EH4")) Then _angebotpos.Menge_VK_EH4 = Container.Reader.Item("Menge_VK_EH4")
                                Case "MENGE_VK_EH5"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge_VK_EH5")) Then _angebotpos.Menge_VK_EH5 = Container.Reader.Item("Menge_VK_EH5")
                                Case "PREIS_RE_EH1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis_RE_EH1")) Then _angebotpos.Preis_RE_EH1 = Container.Reader.Item("Preis_RE_EH1")
                                Case "PREIS_RE_EH2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis_RE_EH2")) Then _angebotpos.Preis_RE_EH2 = Container.Reader.Item("Preis_RE_EH2")
                                Case "PREIS_RE_EH3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis_RE_EH3")) Then _angebotpos.Preis_RE_EH3 = Container.Reader.Item("Preis_RE_EH3")
                                Case "PREIS_RE_EH4"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis_RE_EH4")) Then _angebotpos.Preis_RE_EH4 = Container.Reader.Item("Preis_RE_EH4")
                                Case "PREIS_RE_EH5"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Preis_RE_EH5")) Then _angebotpos.Preis_RE_EH5 = Container.Reader.Item("Preis_RE_EH5")
                                Case "GERAET"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geraet")) Then _angebotpos.Geraet = Container.Reader.Item("Geraet").ToString
                                Case "SONSTIGESTEXT01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText01")) Then _angebotpos.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText02")) Then _angebotpos.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText03")) Then _angebotpos.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                                Case "SONSTIGESTEXT04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText04")) Then _angebotpos.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText05")) Then _angebotpos.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText06")) Then _angebotpos.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                                Case "AUSSCHREIBUNGSTEXTKURZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AusschreibungsTextKurz")) Then _angebotpos.AusschreibungsTextKurz = Container.Reader.Item("AusschreibungsTextKurz").ToString
                                Case "AUSSCHREIBUNGSTEXTLANG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AusschreibungsTextLang")) Then _angebotpos.AusschreibungsTextLang = Container.Reader.Item("AusschreibungsTextLang").ToString
                            End Select
                        Next
                    End If
                    ' Each loaded object is given the Database value its rows were read with.
                    _angebotpos.Database = Datenbank
                    ' Objects are added in the order the reader returns rows. The SQL has no ORDER
                    ' BY unless WhereBediengung appends one after its condition, for example
                    ' "InterneAngebotNummer = 7 ORDER BY Positionsnummer".
                    Getangebotpos.Add(_angebotpos)
                End While
            End If
        End Using
    End Function

    ''' <summary>
    ''' Writes this object to angebotpos and returns the Boolean that ExecuteNonQuery gives back. An
    ''' INSERT is built only when no row with this Nummer exists and AnlegenWennNeu is True. In
    ''' every other case, including a missing row with AnlegenWennNeu False, an UPDATE keyed on
    ''' Nummer is built, and for a missing row it matches nothing.
    ''' </summary>
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The check uses Nummer as it stands before any counter value is fetched, so for a new
        ' object it looks for a row numbered -1.
        Dim bExistiert As Boolean = altatec.Database.MySql.existsRecord("angebotpos", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' Example: a fresh object with Nummer -1 and AnlegenWennNeu True finds no row, takes this
        ' branch, receives a counter value and is inserted. The same object with AnlegenWennNeu
        ' False goes to the UPDATE branch with WHERE Nummer = -1.
        If bExistiert = False And AnlegenWennNeu = True Then
            ' The new number comes from ZählerID on Datenbank, or on a newly created Database when
            ' Datenbank is Nothing. It is assigned through the property, so
            ' NotifyPropertyChanged("Nummer") runs before the INSERT is sent. Any Nummer other
            ' than -1 is inserted as given.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("angebotpos")
            ' The column list and the VALUES list are matched only by position, so a column added,
            ' removed or moved in one must be changed at the same place in the other. TStamp is in
            ' neither list. Each text value is wrapped in single quotes: its opening quote ends
            ' the preceding fragment, as in ", '" before SqlText(Positionsnummer), and its closing
            ' quote starts the next one.
            sSQL = "INSERT INTO angebotpos(" _
            & "Nummer," _
            & "InterneAngebotNummer," _
            & "Positionsnummer," _
            & "InterneArtikelnummer," _
            & "ArtikelnummerKunde," _
            & "ArtikelnummerDruck," _
            & "Artikelbezeichnung," _
            & "EinzelPreisEuro," _
            & "GesamtPreisEuro," _
            & "Menge," _
            & "MengenEinheit," _
            & "MwSt," _
            & "dblEinzelPreisEuro," _
            & "dblGesamtPreisEuro," _
            & "Wertung," _
            & "Alternativ," _
            & "iInterneArtikelnummer," _
            & "ArtikelBez_und_Besch," _
            & "LK_EPreis," _
            & "LK_GPreis," _
            & "Ue48," _
            & "Ue49," _
            & "Ue50," _
            & "Gruppe," _
            & "EmpfVK," _
            & "MengeVPE," _
            & "Artikelbezeichnung2," _
            & "Artikelbezeichnung3," _
            & "Lieferant," _
            & "dblEK," _
            & "dblGEK," _
            & "VorText," _
            & "NachText," _
            & "dblRabatt," _
            & "Seitenwechsel," _
            & "Vertreter," _
            & "VertreterProz," _
            & "ArtikelnummerKunden," _
            & "dblBreite," _
            & "dblLaenge," _
            & "dblTiefe," _
            & "PfadBilderWAWI," _
            & "GrafikJN," _
            & "dblSonstiges01," _
            & "dblSonstiges02," _
            & "Kostenstelle," _
            & "Kostenträger," _
            & "Leihe_Von," _
            & "Leihe_Bis," _
            & "Menge_VK_EH1," _
            & "Menge_VK_EH2," _
            & "Menge_VK_EH3," _
            & "Menge_VK_EH4," _
            & "Menge_VK_EH5," _
            & "Preis_RE_EH1," _
            & "Preis_RE_EH2," _
            & "Preis_RE_EH3," _
            & "Preis_RE_EH4," _
            & "Preis_RE_EH5," _
            & "Geraet," _
            & "SonstigesText01," _
            & "SonstigesText02," _
            & "SonstigesText03," _
            & "SonstigesText04," _
            & "SonstigesText05," _
            & "SonstigesText06," _
            & "AusschreibungsTextKurz," _
            & "AusschreibungsTextLang" _
            & ") VALUES (" & Nummer & ", " _
            & InterneAngebotNummer & ", '" _
            & SqlText(Positionsnummer) & "', '" _
            & SqlText(InterneArtikelnummer) & "', '" _
            & SqlText(ArtikelnummerKunde) & "', '" _
            & SqlText(ArtikelnummerDruck) & "', '" _
            & SqlText(Artikelbezeichnung) & "', '" _
            & SqlText(EinzelPreisEuro) & "', '" _
            & SqlText(GesamtPreisEuro) & "', '" _
            & SqlText(Menge) & "', '" _
            & SqlText(MengenEinheit) & "', '" _
            & SqlText(MwSt) & "', " _
            & SqlZahl(dblEinzelPreisEuro) & ", " _
            & SqlZahl(dblGesamtPreisEuro) & ", " _
            & Wertung & ", " _
            & Alternativ & ", " _
            & iInterneArtikelnummer & ", " _
            & ArtikelBez_und_Besch & ", " _
            & SqlZahl(LK_EPreis) & ", " _
            & SqlZahl(LK_GPreis) & ", " _
            & Ue48 & ", " _
            & Ue49 & ", " _
            & Ue50 & ", '" _
            & SqlText(Gruppe) & "', " _
            & SqlZahl(EmpfVK) & ", " _
            & SqlZahl(MengeVPE) & ", '" _
            & SqlText(Artikelbezeichnung2) & "', '" _
            & SqlText(Artikelbezeichnung3) & "', '" _
            & SqlText(Lieferant) & "', " _
            & SqlZahl(dblEK) & ", " _
            & SqlZahl(dblGEK) & ", '" _
            & SqlText(VorText) & "', '" _
            & SqlText(NachText) & "', " _
            & SqlZahl(dblRabatt) & ", " _
            & Seitenwechsel & ", '" _
            & SqlText(Vertreter) & "', " _
            & SqlZahl(VertreterProz) & ", '" _
            & SqlText(ArtikelnummerKunden) & "', " _
            & SqlZahl(dblBreite) & ", " _
            & SqlZahl(dblLaenge) & ", " _
            & SqlZahl(dblTiefe) & ", '" _
            & SqlText(PfadBilderWAWI) & "', " _
            & GrafikJN & ", " _
            & SqlZahl(dblSonstiges01) & ", " _
            & SqlZahl(dblSonstiges02) & ", '" _
            & SqlText(Kostenstelle) & "', '" _
            & SqlText(Kostenträger) & "', '" _
            & SqlDatum(Leihe_Von) & "', '" _
            & SqlDatum(Leihe_Bis) & "', " _
            & SqlZahl(Menge_VK_EH1) & ", " _
            & SqlZahl(Menge_VK_EH2) & ", " _
            & SqlZahl(Menge_VK_EH3) & ", " _
            & SqlZahl(Menge_VK_EH4) & ", " _
            & SqlZahl(Menge_VK_EH5) & ", " _
            & SqlZahl(Preis_RE_EH1) & ", " _
            & SqlZahl(Preis_RE_EH2) & ", " _
            & SqlZahl(Preis_RE_EH3) & ", " _
            & SqlZahl(Preis_RE_EH4) & ", " _
            & SqlZahl(Preis_RE_EH5) & ", '" _
            & SqlText(Geraet) & "', '" _
            & SqlText(SonstigesText01) & "', '" _
            & SqlText(SonstigesText02) & "', '" _
            & SqlText(SonstigesText03) & "', '" _
            & SqlText(SonstigesText04) & "', '" _
            & SqlText(SonstigesText05) & "', '" _
            & SqlText(SonstigesText06) & "', '" _
            & SqlText(AusschreibungsTextKurz) & "', '" _
            & SqlText(AusschreibungsTextLang) & "');"
        Else
            ' Rewrites every column except TStamp, including Nummer set to its own value. Changing
            ' Nummer on the object does not renumber the stored row. The new value is looked up
            ' instead, and either that row is overwritten or, with AnlegenWennNeu True, a new row
            ' is inserted beside the old one.
            sSQL = "UPDATE angebotpos SET " _
            & "Nummer = " & Nummer & ", " _
            & "InterneAngebotNummer = " & InterneAngebotNummer & ", " _
            & "Positionsnummer = '" & SqlText(Positionsnummer) & "', " _
            & "InterneArtikelnummer = '" & SqlText(InterneArtikelnummer) & "', " _
            & "ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', " _
            & "ArtikelnummerDruck = '" & SqlText(ArtikelnummerDruck) & "', " _
            & "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " _
            & "EinzelPreisEuro = '" & SqlText(EinzelPreisEuro) & "', " _
            & "GesamtPreisEuro = '" & SqlText(GesamtPreisEuro) & "', " _
            & "Menge = '" & SqlText(Menge) & "', " _
            & "MengenEinheit = '" & SqlText(MengenEinheit) & "', " _
            & "MwSt = '" & SqlText(MwSt) & "', " _
            & "dblEinzelPreisEuro = " & SqlZahl(dblEinzelPreisEuro) & ", " _
            & "dblGesamtPreisEuro = " & SqlZahl(dblGesamtPreisEuro) & ", " _
            & "Wertung = " & Wertung & ", " _
            & "Alternativ = " & Alternativ & ", " _
            & "iInterneArtikelnummer = " & iInterneArtikelnummer & ", " _
            & "ArtikelBez_und_Besch = " & ArtikelBez_und_Besch & ", " _
            & "LK_EPreis = " & SqlZahl(LK_EPreis) & ", " _
            & "LK_GPreis = " & SqlZahl(LK_GPreis) & ", " _
            & "Ue48 = " & Ue48 & ", " _
            & "Ue49 = " & Ue49 & ", " _
            & "Ue50 = " & Ue50 & ", " _
            & "Gruppe = '" & SqlText(Gruppe) & "', " _
            & "EmpfVK = " & SqlZahl(EmpfVK) & ", " _
            & "MengeVPE = " & SqlZahl(MengeVPE) & ", " _
            & "Artikelbezeichnung2 = '" & SqlText(Artikelbezeichnung2) & "', " _
            & "Artikelbezeichnung3 = '" & SqlText(Artikelbezeichnung3) & "', " _
            & "Lieferant = '" & SqlText(Lieferant) & "', " _
            & "dblEK = " & SqlZahl(dblEK) & ", " _
            & "dblGEK = " & SqlZahl(dblGEK) & ", " _
            & "VorText = '" & SqlText(VorText) & "', " _
            & "NachText = '" & SqlText(NachText) & "', " _
            & "dblRabatt = " & SqlZahl(dblRabatt) & ", " _
            & "Seitenwechsel = " & Seitenwechsel & ", " _
            & "Vertreter = '" & SqlText(Vertreter) & "', " _
            & "VertreterProz = " & SqlZahl(VertreterProz) & ", " _
            & "ArtikelnummerKunden = '" & SqlText(ArtikelnummerKunden) & "', " _
            & "dblBreite = " & SqlZahl(dblBreite) & ", " _
            & "dblLaenge = " & SqlZahl(dblLaenge) & ", " _
            & "dblTiefe = " & SqlZahl(dblTiefe) & ", " _
            & "PfadBilderWAWI = '" & SqlText(PfadBilderWAWI) & "', " _
            & "GrafikJN = " & GrafikJN & ", " _
            & "dblSonstiges01 = " & SqlZahl(dblSonstiges01) & ", " _
            & "dblSonstiges02 = " & SqlZahl(dblSonstiges02) & ", " _
            & "Kostenstelle = '" & SqlText(Kostenstelle) & "', " _
            & "Kostenträger = '" & SqlText(Kostenträger) & "', " _
            & "Leihe_Von = '" & SqlDatum(Leihe_Von) & "', " _
            & "Leihe_Bis = '" & SqlDatum(Leihe_Bis) & "', " _
            & "Menge_VK_EH1 = " & SqlZahl(Menge_VK_EH1) & ", " _
            & "Menge_VK_EH2 = " & SqlZahl(Menge_VK_EH2) & ", " _
            & "Menge_VK_EH3 = " & SqlZahl(Menge_VK_EH3) & ", " _
            & "Menge_VK_EH4 = " & SqlZahl(Menge_VK_EH4) & ", " _
            & "Menge_VK_EH5 = " & SqlZahl(Menge_VK_EH5) & ", " _
            & "Preis_RE_EH1 = " & SqlZahl(Preis_RE_EH1) & ", " _
            & "Preis_RE_EH2 = " & SqlZahl(Preis_RE_EH2) & ", " _
            & "Preis_RE_EH3 = " & SqlZahl(Preis_RE_EH3) & ", " _
            & "Preis_RE_EH4 = " & SqlZahl(Preis_RE_EH4) & ", " _
            & "Preis_RE_EH5 = " & SqlZahl(Preis_RE_EH5) & ", " _
            & "Geraet = '" & SqlText(Geraet) & "', " _
            & "SonstigesText01 = '" & SqlText(SonstigesText01) & "', " _
            & "SonstigesText02 = '" & SqlText(SonstigesText02) & "', " _
            & "SonstigesText03 = '" & SqlText(SonstigesText03) & "', " _
            & "SonstigesText04 = '" & SqlText(SonstigesText04) & "', " _
            & "SonstigesText05 = '" & SqlText(SonstigesText05) & "', " _
            & "SonstigesText06 = '" & SqlText(SonstigesText06) & "', " _
            & "AusschreibungsTextKurz = '" & SqlText(AusschreibungsTextKurz) & "', " _
            & "AusschreibungsTextLang = '" & SqlText(AusschreibungsTextLang) & "' " _
            & "WHERE Nummer = " & Nummer & ";"

        End If
        ' Both branches end in this single call, and its Boolean is returned unchanged.
        Update = altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)

    End Function

    ''' <summary>
    ''' Deletes the row whose Nummer equals this object's Nummer and leaves the object itself
    ''' unchanged. For an object never saved, Nummer is still -1, and the statement can only remove
    ''' a row stored with -1.
    ''' </summary>
    Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM angebotpos WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares a value for placement between single quotes in the SQL text. Nothing is returned as
    ''' Nothing, which the &amp; operator in Update turns into an empty string, so a Nothing
    ''' property is stored as '' rather than NULL. Any other value goes through
    ''' MySqlHelper.EscapeString, which puts a backslash before quote characters and backslashes;
    ''' for example, Rohr 1/2' becomes Rohr 1/2\'.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return Wert
        Return MySqlHelper.EscapeString(Wert)
    End Function

#End Region

End Class
