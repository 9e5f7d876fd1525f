Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Database

''' <summary>
''' Holds one row of the ansprechpartner table as a bindable object and moves it between memory and
''' a MySQL database through the altatec.Database helpers. Getansprechpartner builds a SELECT from a
''' column list and an optional WHERE text. It reads each row into a new instance, links that
''' instance to the given Database and returns all of them in an ObservableCollection. Update and
''' Delete then work on a single instance, keyed by its Zähler value, where -1 marks an object that
''' has no key yet. Every property setter stores its value and raises a change notification through
''' the inherited NotifyPropertyChanged.
''' </summary>
Public Class ansprechpartner
Inherits EntitieBase

    ''' <summary>
    ''' Parameterless constructor, used by Getansprechpartner once per row. All fields except Zähler
    ''' keep their type defaults: Nothing for strings, 0 for numbers and DateTime.MinValue for
    ''' dates. These defaults are what the loader leaves behind for NULL or unselected columns.
    ''' </summary>
    Sub New()
        MyBase.New()
        ' Sets the backing field directly, so no change notification is raised while the object is
        ' built. The -1 value is the marker that Update checks before it asks the database for a
        ' new key.
        Me._Zähler = -1
    End Sub
    ''' <summary>
    ''' Full constructor that fills every field from its arguments in the order they are declared.
    ''' The argument emisnummer feeds ALTATECNummer, the only pair whose names differ. Values are
    ''' stored without checks or conversion, so a Nothing string stays Nothing until SqlText turns
    ''' it into empty text on save. TStamp is accepted here like every other field, even though
    ''' Update never writes it back.
    ''' </summary>
    Sub New(zähler As Int64, _
             emisnummer As Int64, _
             anrede As String, _
             ansprechpartnervorname As String, _
             ansprechpartnervorname_verwenden As Integer, _
             ansprechpartnernachname As String, _
             funktion As String, _
             abteilung As String, _
             anrede_brief As String, _
             telefon As String, _
             telefax As String, _
             mobiltelefon As String, _
             email As String, _
             serienbrief As Integer, _
             bemerkung As String, _
             geändert_von As String, _
             geändert_am As DateTime, _
             angelegt_von As String, _
             angelegt_am As DateTime, _
             p_strasse As String, _
             p_land As String, _
             p_plz As String, _
             p_ort As String, _
             p_bemerkung As String, _
             p_telefon As String, _
             p_telefax As String, _
             p_email As String, _
             p_internet As String, _
             p_mobil As String, _
             bild As String, _
             geburtstag As DateTime, _
             telefonjn As Integer, _
             mobiljn As Integer, _
             ptelefonjn As Integer, _
             pmobiljn As Integer, _
             kurzname As String, _
             sonstiges1 As String, _
             sonstiges2 As String, _
             sonstiges3 As String, _
             sonstiges4 As String, _
             sonstiges5 As String, _
             sonstiges6 As String, _
             khknr1 As String, _
             khknr2 As String, _
             khkkz As Integer, _
             sonstigesjn01 As Integer, _
             sonstigesjn02 As Integer, _
             sonstigesjn03 As Integer, _
             sonstigesjn04 As Integer, _
             sonstigesjn05 As Integer, _
             sonstigesjn06 As Integer, _
             sonstigesjn07 As Integer, _
             sonstigesjn08 As Integer, _
             sonstigesjn09 As Integer, _
             sonstigesjn10 As Integer, _
             sonstigestext01 As String, _
             sonstigestext02 As String, _
             sonstigestext03 As String, _
             sonstigestext04 As String, _
             sonstigestext05 As String, _
             sonstigestext06 As String, _
             sonstigestext07 As String, _
             sonstigestext08 As String, _
             sonstigestext09 As String, _
             sonstigestext10 As String, _
             sonstigesmemo01 As String, _
             sonstigesmemo02 As String, _
             sonstigesmemo03 As String, _
             sonstigesmemo04 As String, _
             sonstigesmemo05 As String, _
             sonstigesmemo06 As String, _
             sonstigesmemo07 As String, _
             sonstigesmemo08 As String, _
             sonstigesmemo09 As String, _
             sonstigesmemo10 As String, _
             ue48 As Int64, _
             ue49 As Integer, _
             ue50 As Int64, _
             fuzzy As String, _
             titel As String, _
             olid As String, _
             hauspostcode As String, _
             famiilienstand As String, _
             gueterstand As String, _
             geburtsname As String, _
             geburtsort As String, _
             nationalität As String, _
             steuerdatenfinanzamt As String, _
             steuerdatensteuernummer As String, _
             ausweisdukument As String, _
             ausweisnummer As String, _
             ausweisbehörde As String, _
             ausweisausstellungsort As String, _
             ausweisausstellungsdatum As String, _
             ausweisgueltigbis As String, _
             sperre_email As Integer, _
             sperre_telefax As Integer, _
             sperre_brief As Integer, _
             sperre_telefon As Integer, _
             sperre_sms As Integer, _
             beruf As String, _
             prioritaet As String, _
             adressartasp As String, _
             gebmonat As Int64, _
             sbjn As Integer, _
             tstamp As DateTime, _
             webkundejn As Integer, _
             webshoppwd As String, _
             geprueftjn As Integer
         )
        MyBase.New()

        ' The -1 default is written first and then replaced at once by the caller's zähler.
        ' Passing -1 on purpose therefore yields an object that Update treats as keyless and can
        ' give a fresh key when it inserts.
        Me._Zähler = -1
        Me._Zähler = zähler
        ' emisnummer is stored in ALTATECNummer. The loader likewise accepts both EMISNUMMER and
        ' ALTATECNUMMER as field names for this one property.
        Me._ALTATECNummer = emisnummer
        ' The fields are set directly instead of through the properties, so building an object
        ' this way raises none of the more than one hundred notifications that property assignment
        ' would raise.
        Me._Anrede = anrede
        Me._AnsprechpartnerVorname = ansprechpartnervorname
        Me._AnsprechpartnerVorname_verwenden = ansprechpartnervorname_verwenden
        Me._AnsprechpartnerNachname = ansprechpartnernachname
        Me._Funktion = funktion
        Me._Abteilung = abteilung
        Me._Anrede_Brief = anrede_brief
        Me._Telefon = telefon
        Me._Telefax = telefax
        Me._Mobiltelefon = mobiltelefon
        Me._EMail = email
        Me._Serienbrief = serienbrief
        Me._Bemerkung = bemerkung
        Me._Geändert_Von = geändert_von
        Me._Geändert_Am = geändert_am
        Me._Angelegt_Von = angelegt_von
        Me._Angelegt_Am = angelegt_am
        Me._P_Strasse = p_strasse
        Me._P_Land = p_land
        Me._P_PLZ = p_plz
        Me._P_Ort = p_ort
        Me._P_Bemerkung = p_bemerkung
        Me._P_Telefon = p_telefon
        Me._P_Telefax = p_telefax
        Me._P_EMail = p_email
        Me._P_Internet = p_internet
        Me._P_Mobil = p_mobil
        Me._Bild = bild
        ' Dates are plain DateTime values with no nullable form, so a missing date is whatever
        ' DateTime the caller passes. SqlDatum later formats that value unchanged.
        Me._Geburtstag = geburtstag
        Me._TelefonJN = telefonjn
        Me._MobilJN = mobiljn
        Me._PTelefonJN = ptelefonjn
        Me._PMobilJN = pmobiljn
        Me._Kurzname = kurzname
        Me._Sonstiges1 = sonstiges1
        Me._Sonstiges2 = sonstiges2
        Me._Sonstiges3 = sonstiges3
        Me._Sonstiges4 = sonstiges4
        Me._Sonstiges5 = sonstiges5
        Me._Sonstiges6 = sonstiges6
        Me._KHKNr1 = khknr1
        Me._KHKNr2 = khknr2
        Me._KHKKZ = khkkz
        Me._SonstigesJN01 = sonstigesjn01
        Me._SonstigesJN02 = sonstigesjn02
        Me._SonstigesJN03 = sonstigesjn03
        Me._SonstigesJN04 = sonstigesjn04
        Me._SonstigesJN05 = sonstigesjn05
        Me._SonstigesJN06 = sonstigesjn06
        Me._SonstigesJN07 = sonstigesjn07
        Me._SonstigesJN08 = sonstigesjn08
        Me._SonstigesJN09 = sonstigesjn09
        Me._SonstigesJN10 = sonstigesjn10
        Me._SonstigesText01 = sonstigestext01
        Me._SonstigesText02 = sonstigestext02
        Me._SonstigesText03 = sonstigestext03
        Me._SonstigesText04 = sonstigestext04
        Me._SonstigesText05 = sonstigestext05
        Me._SonstigesText06 = sonstigestext06
        Me._SonstigesText07 = sonstigestext07
        Me._SonstigesText08 = sonstigestext08
        Me._SonstigesText09 = sonstigestext09
        Me._SonstigesText10 = sonstigestext10
        Me._SonstigesMemo01 = sonstigesmemo01
        Me._SonstigesMemo02 = sonstigesmemo02
        Me._SonstigesMemo03 = sonstigesmemo03
        Me._SonstigesMemo04 = sonstigesmemo04
        Me._SonstigesMemo05 = sonstigesmemo05
        Me._SonstigesMemo06 = sonstigesmemo06
        Me._SonstigesMemo07 = sonstigesmemo07
        Me._SonstigesMemo08 = sonstigesmemo08
        Me._SonstigesMemo09 = sonstigesmemo09
        Me._SonstigesMemo10 = sonstigesmemo10
        Me._Ue48 = ue48
        Me._Ue49 = ue49
        Me._Ue50 = ue50
        Me._Fuzzy = fuzzy
        Me._Titel = titel
        Me._OLID = olid
        Me._Hauspostcode = hauspostcode
        Me._Famiilienstand = famiilienstand
        Me._Gueterstand = gueterstand
        Me._Geburtsname = geburtsname
        Me._Geburtsort = geburtsort
        Me._Nationalität = nationalität
        Me._SteuerdatenFinanzamt = steuerdatenfinanzamt
        Me._SteuerdatenSteuernummer = steuerdatensteuernummer
        Me._AusweisDukument = ausweisdukument
        Me._AusweisNummer = ausweisnummer
        Me._AusweisBehörde = ausweisbehörde
        Me._AusweisAusstellungsort = ausweisausstellungsort
        ' AusweisAusstellungsdatum and AusweisGueltigBis are strings, not DateTime. They are saved
        ' through SqlText like other text and never through SqlDatum.
        Me._AusweisAusstellungsdatum = ausweisausstellungsdatum
        Me._AusweisGueltigBis = ausweisgueltigbis
        Me._Sperre_EMail = sperre_email
        Me._Sperre_Telefax = sperre_telefax
        Me._Sperre_Brief = sperre_brief
        Me._Sperre_Telefon = sperre_telefon
        Me._Sperre_SMS = sperre_sms
        Me._Beruf = beruf
        Me._Prioritaet = prioritaet
        Me._AdressartASP = adressartasp
        Me._GEBMonat = gebmonat
        Me._SBJN = sbjn
        ' TStamp is kept in memory only, because the INSERT and UPDATE column lists in Update do
        ' not include it.
        Me._TStamp = tstamp
        Me._webkundejn = webkundejn
        ' webshoppwd is held as a String and is written back through SqlText in the same way as
        ' any other text column.
        Me._webshoppwd = webshoppwd
        Me._GeprueftJN = geprueftjn
    End Sub

#Region "Eigenschaften"

    ''' <summary>
    ''' Row key. Update checks for an existing record by it and uses it in the WHERE of its UPDATE,
    ''' and Delete removes rows by it. -1 means no key has been assigned yet.
    ''' </summary>
    Private _Zähler As Int64
    ''' <summary>
    ''' Changing Zähler changes which row Update and Delete address. Update assigns this property
    ''' itself when it creates a key for a new record, and that assignment raises the notification
    ''' as well.
    ''' </summary>
    Public Property Zähler As Int64
        Get
            Return _Zähler
        End Get
        Set(value As Int64)
            _Zähler = value
            ' The setter does not compare the old and new values. Every assignment therefore
            ' raises a notification, including the one-per-column assignments Getansprechpartner
            ' makes while filling each row; the same holds for every setter below.
            Me.NotifyPropertyChanged("Zähler")
        End Set
    End Property

    ''' <summary>
    ''' Written unquoted as a number in both INSERT and UPDATE. In a column list, the names
    ''' EMISNUMMER and ALTATECNUMMER both lead to this property.
    ''' </summary>
    Private _ALTATECNummer As Int64
    Public Property ALTATECNummer As Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            ' The string passed here is the only link between this setter and listeners that go by
            ' property name. It must be renamed together with the property, as must the string in
            ' every other setter.
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' String properties may hold Nothing. The loader leaves them Nothing for NULL columns, and
    ''' SqlText saves Nothing as empty text. So a NULL read from the table and saved again comes
    ''' back as ''.
    ''' </summary>
    Private _Anrede As String
    Public Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(value As String)
            _Anrede = value
            Me.NotifyPropertyChanged("Anrede")
        End Set
    End Property

    ''' <summary>
    ''' First name as loaded. It is a separate column from AnsprechpartnerVorname_verwenden, an
    ''' Integer stored next to it, and nothing in this class combines the two.
    ''' </summary>
    Private _AnsprechpartnerVorname As String
    Public Property AnsprechpartnerVorname As String
        Get
            Return _AnsprechpartnerVorname
        End Get
        Set(value As String)
            _AnsprechpartnerVorname = value
            Me.NotifyPropertyChanged("AnsprechpartnerVorname")
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer and written unquoted. The loader converts the column with CType, which
    ''' accepts any boxed numeric type but throws OverflowException for a value beyond Integer
    ''' range.
    ''' </summary>
    Private _AnsprechpartnerVorname_verwenden As Integer
    Public Property AnsprechpartnerVorname_verwenden As Integer
        Get
            Return _AnsprechpartnerVorname_verwenden
        End Get
        Set(value As Integer)
            _AnsprechpartnerVorname_verwenden = value
            Me.NotifyPropertyChanged("AnsprechpartnerVorname_verwenden")
        End Set
    End Property

    ''' <summary>
    ''' Plain text column. Like all strings here it has no length check in this class, so an
    ''' over-long value only fails, if at all, when the database executes the statement.
    ''' </summary>
    Private _AnsprechpartnerNachname As String
    Public Property AnsprechpartnerNachname As String
        Get
            Return _AnsprechpartnerNachname
        End Get
        Set(value As String)
            _AnsprechpartnerNachname = value
            Me.NotifyPropertyChanged("AnsprechpartnerNachname")
        End Set
    End Property

    Private _Funktion As String
    Public Property Funktion As String
        Get
            Return _Funktion
        End Get
        Set(value As String)
            _Funktion = value
            Me.NotifyPropertyChanged("Funktion")
        End Set
    End Property

    Private _Abteilung As String
    Public Property Abteilung As String
        Get
            Return _Abteilung
        End Get
        Set(value As String)
            _Abteilung = value
            Me.NotifyPropertyChanged("Abteilung")
        End Set
    End Property

    ''' <summary>
    ''' Anrede and Anrede_Brief are two independent text columns. Neither is derived from the other
    ''' anywhere in this class.
    ''' </summary>
    Private _Anrede_Brief As String
    Public Property Anrede_Brief As String
        Get
            Return _Anrede_Brief
        End Get
        Set(value As String)
            _Anrede_Brief = value
            Me.NotifyPropertyChanged("Anrede_Brief")
        End Set
    End Property

    Private _Telefon As String
    Public Property Telefon As String
        Get
            Return _Telefon
        End Get
        Set(value As String)
            _Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property

    Private _Telefax As String
    Public Property Telefax As String
        Get
            Return _Telefax
        End Get
        Set(value As String)
            _Telefax = value
            Me.NotifyPropertyChanged("Telefax")
        End Set
    End Property

    Private _Mobiltelefon As String
    Public Property Mobiltelefon As String
        Get
            Return _Mobiltelefon
        End Get
        Set(value As String)
            _Mobiltelefon = value
            Me.NotifyPropertyChanged("Mobiltelefon")
        End Set
    End Property

    ''' <summary>
    ''' EMail is plain text with no format check. Sperre_EMail further down is a separate Integer
    ''' column, and nothing here links the two.
    ''' </summary>
    Private _EMail As String
    Public Property EMail As String
        Get
            Return _EMail
        End Get
        Set(value As String)
            _EMail = value
            Me.NotifyPropertyChanged("EMail")
        End Set
    End Property

    ''' <summary>
    ''' Integer column written unquoted. In a full read, its NULL test is made at position 13.
    ''' </summary>
    Private _Serienbrief As Integer
    Public Property Serienbrief As Integer
        Get
            Return _Serienbrief
        End Get
        Set(value As Integer)
            _Serienbrief = value
            Me.NotifyPropertyChanged("Serienbrief")
        End Set
    End Property

    ''' <summary>
    ''' Bemerkung and P_Bemerkung are distinct columns. They are loaded and saved independently of
    ''' each other.
    ''' </summary>
    Private _Bemerkung As String
    Public Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(value As String)
            _Bemerkung = value
            Me.NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    ''' <summary>
    ''' Geändert_Von, Geändert_Am, Angelegt_Von and Angelegt_Am are plain data here. Nothing in this
    ''' class fills them on save, so they change only when a caller assigns them before calling
    ''' Update.
    ''' </summary>
    Private _Geändert_Von As String
    Public Property Geändert_Von As String
        Get
            Return _Geändert_Von
        End Get
        Set(value As String)
            _Geändert_Von = value
            Me.NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property

    ''' <summary>
    ''' Date values are read with GetDateTime and written through SqlDatum between single quotes. An
    ''' unset value is DateTime.MinValue, and it passes through SqlDatum like any other date.
    ''' </summary>
    Private _Geändert_Am As DateTime
    Public Property Geändert_Am As DateTime
        Get
            Return _Geändert_Am
        End Get
        Set(value As DateTime)
            _Geändert_Am = value
            Me.NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property

    Private _Angelegt_Von As String
    Public Property Angelegt_Von As String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As String)
            _Angelegt_Von = value
            Me.NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property

    Private _Angelegt_Am As DateTime
    Public Property Angelegt_Am As DateTime
        Get
            Return _Angelegt_Am
        End Get
        Set(value As DateTime)
            _Angelegt_Am = value
            Me.NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property

    ''' <summary>
    ''' The P_ fields form a second set of address and contact columns. Each is a string read with
    ''' ToString and saved escaped through SqlText.
    ''' </summary>
    Private _P_Strasse As String
    Public Property P_Strasse As String
        Get
            Return _P_Strasse
        End Get
        Set(value As String)
            _P_Strasse = value
            Me.NotifyPropertyChanged("P_Strasse")
        End Set
    End Property

    Private _P_Land As String
    Public Property P_Land As String
        Get
            Return _P_Land
        End Get
        Set(value As String)
            _P_Land = value
            Me.NotifyPropertyChanged("P_Land")
        End Set
    End Property

    Private _P_PLZ As String
    Public Property P_PLZ As String
        Get
            Return _P_PLZ
        End Get
        Set(value As String)
            _P_PLZ = value
            Me.NotifyPropertyChanged("P_PLZ")
        End Set
    End Property

    Private _P_Ort As String
    Public Property P_Ort As String
        Get
            Return _P_Ort
        End Get
        Set(value As String)
            _P_Ort = value
            Me.NotifyPropertyChanged("P_Ort")
        End Set
    End Property

    Private _P_Bemerkung As String
    Public Property P_Bemerkung As String
        Get
            Return _P_Bemerkung
        End Get
        Set(value As String)
            _P_Bemerkung = value
            Me.NotifyPropertyChanged("P_Bemerkung")
        End Set
    End Property

    Private _P_Telefon As String
    Public Property P_Telefon As String
        Get
            Return _P_Telefon
        End Get
        Set(value As String)
            _P_Telefon = value
            Me.NotifyPropertyChanged("P_Telefon")
        End Set
    End Property

    Private _P_Telefax As String
    Public Property P_Telefax As String
        Get
            Return _P_Telefax
        End Get
        Set(value As String)
            _P_Telefax = value
            Me.NotifyPropertyChanged("P_Telefax")
        End Set
    End Property

    Private _P_EMail As String
    Public Property P_EMail As String
        Get
            Return _P_EMail
        End Get
        Set(value As String)
            _P_EMail = value
            Me.NotifyPropertyChanged("P_EMail")
        End Set
    End Property

    Private _P_Internet As String
    Public Property P_Internet As String
        Get
            Return _P_Internet
        End Get
        Set(value As String)
            _P_Internet = value
            Me.NotifyPropertyChanged("P_Internet")
        End Set
    End Property

    Private _P_Mobil As String
    Public Property P_Mobil As String
        Get
            Return _P_Mobil
        End Get
        Set(value As String)
            _P_Mobil = value
            Me.NotifyPropertyChanged("P_Mobil")
        End Set
    End Property

    ''' <summary>
    ''' Bild is a String column read with ToString. The class holds only that text, not any image
    ''' data.
    ''' </summary>
    Private _Bild As String
    Public Property Bild As String
        Get
            Return _Bild
        End Get
        Set(value As String)
            _Bild = value
            Me.NotifyPropertyChanged("Bild")
        End Set
    End Property

    ''' <summary>
    ''' Geburtstag and GEBMonat are separate columns, and nothing here keeps them consistent. Update
    ''' writes both exactly as they stand.
    ''' </summary>
    Private _Geburtstag As DateTime
    Public Property Geburtstag As DateTime
        Get
            Return _Geburtstag
        End Get
        Set(value As DateTime)
            _Geburtstag = value
            Me.NotifyPropertyChanged("Geburtstag")
        End Set
    End Property

    ''' <summary>
    ''' The JN values are Integers, not Booleans. They are written unquoted, so any Integer is
    ''' stored as given, not just 0 and 1.
    ''' </summary>
    Private _TelefonJN As Integer
    Public Property TelefonJN As Integer
        Get
            Return _TelefonJN
        End Get
        Set(value As Integer)
            _TelefonJN = value
            Me.NotifyPropertyChanged("TelefonJN")
        End Set
    End Property

    Private _MobilJN As Integer
    Public Property MobilJN As Integer
        Get
            Return _MobilJN
        End Get
        Set(value As Integer)
            _MobilJN = value
            Me.NotifyPropertyChanged("MobilJN")
        End Set
    End Property

    Private _PTelefonJN As Integer
    Public Property PTelefonJN As Integer
        Get
            Return _PTelefonJN
        End Get
        Set(value As Integer)
            _PTelefonJN = value
            Me.NotifyPropertyChanged("PTelefonJN")
        End Set
    End Property

    Private _PMobilJN As Integer
    Public Property PMobilJN As Integer
        Get
            Return _PMobilJN
        End Get
        Set(value As Integer)
            _PMobilJN = value
            Me.NotifyPropertyChanged("PMobilJN")
        End Set
    End Property

    Private _Kurzname As String
    Public Property Kurzname As String
        Get
            Return _Kurzname
        End Get
        Set(value As String)
            _Kurzname = value
            Me.NotifyPropertyChanged("Kurzname")
        End Set
    End Property

    ''' <summary>
    ''' Sonstiges1 to Sonstiges6 are free text columns. A column list names them SONSTIGES1 to
    ''' SONSTIGES6 without a leading zero, unlike the two-digit SonstigesJN, Text and Memo series
    ''' further down.
    ''' </summary>
    Private _Sonstiges1 As String
    Public Property Sonstiges1 As String
        Get
            Return _Sonstiges1
        End Get
        Set(value As String)
            _Sonstiges1 = value
            Me.NotifyPropertyChanged("Sonstiges1")
        End Set
    End Property

    Private _Sonstiges2 As String
    Public Property Sonstiges2 As String
        Get
            Return _Sonstiges2
        End Get
        Set(value As String)
            _Sonstiges2 = value
            Me.NotifyPropertyChanged("Sonstiges2")
        End Set
    End Property

    Private _Sonstiges3 As String
    Public Property Sonstiges3 As String
        Get
            Return _Sonstiges3
        End Get
        Set(value As String)
            _Sonstiges3 = value
            Me.NotifyPropertyChanged("Sonstiges3")
        End Set
    End Property

    Private _Sonstiges4 As String
    Public Property Sonstiges4 As String
        Get
            Return _Sonstiges4
        End Get
        Set(value As String)
            _Sonstiges4 = value
            Me.NotifyPropertyChanged("Sonstiges4")
        End Set
    End Property

    Private _Sonstiges5 As String
    Public Property Sonstiges5 As String
        Get
            Return _Sonstiges5
        End Get
        Set(value As String)
            _Sonstiges5 = value
            Me.NotifyPropertyChanged("Sonstiges5")
        End Set
    End Property

    Private _Sonstiges6 As String
    Public Property Sonstiges6 As String
        Get
            Return _Sonstiges6
        End Get
        Set(value As String)
            _Sonstiges6 = value
            Me.NotifyPropertyChanged("Sonstiges6")
        End Set
    End Property

    ''' <summary>
    ''' KHKNr1 and KHKNr2 are text, while KHKKZ below is an Integer written unquoted.
    ''' </summary>
    Private _KHKNr1 As String
    Public Property KHKNr1 As String
        Get
            Return _KHKNr1
        End Get
        Set(value As String)
            _KHKNr1 = value
            Me.NotifyPropertyChanged("KHKNr1")
        End Set
    End Property

    Private _KHKNr2 As String
    Public Property KHKNr2 As String
        Get
            Return _KHKNr2
        End Get
        Set(value As String)
            _KHKNr2 = value
            Me.NotifyPropertyChanged("KHKNr2")
        End Set
    End Property

    Private _KHKKZ As Integer
    Public Property KHKKZ As Integer
        Get
            Return _KHKKZ
        End Get
        Set(value As Integer)
            _KHKKZ = value
            Me.NotifyPropertyChanged("KHKKZ")
        End Set
    End Property

    ''' <summary>
    ''' Ten numbered Integer columns follow, SonstigesJN01 to SonstigesJN10. In a column list their
    ''' names must carry the two-digit suffix, because SONSTIGESJN1 matches no Case in the loader
    ''' and is skipped.
    ''' </summary>
    Private _SonstigesJN01 As Integer
    Public Property SonstigesJN01 As Integer
        Get
            Return _SonstigesJN01
        End Get
        Set(value As Integer)
            _SonstigesJN01 = value
            Me.NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    Private _SonstigesJN02 As Integer
    Public Property SonstigesJN02 As Integer
        Get
            Return _SonstigesJN02
        End Get
        Set(value As Integer)
            _SonstigesJN02 = value
            Me.NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    Private _SonstigesJN03 As Integer
    Public Property SonstigesJN03 As Integer
        Get
            Return _SonstigesJN03
        End Get
        Set(value As Integer)
            _SonstigesJN03 = value
            Me.NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    Private _SonstigesJN04 As Integer
    Public Property SonstigesJN04 As Integer
        Get
            Return _SonstigesJN04
        End Get
        Set(value As Integer)
            _SonstigesJN04 = value
            Me.NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property

    Private _SonstigesJN05 As Integer
    Public Property SonstigesJN05 As Integer
        Get
            Return _SonstigesJN05
        End Get
        Set(value As Integer)
            _SonstigesJN05 = value
            Me.NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property

    Private _SonstigesJN06 As Integer
    Public Property SonstigesJN06 As Integer
        Get
            Return _SonstigesJN06
        End Get
        Set(value As Integer)
            _SonstigesJN06 = value
            Me.NotifyPropertyChanged("SonstigesJN06")
        End Set
    End Property

    Private _SonstigesJN07 As Integer
    Public Property SonstigesJN07 As Integer
        Get
            Return _SonstigesJN07
        End Get
        Set(value As Integer)
            _SonstigesJN07 = value
            Me.NotifyPropertyChanged("SonstigesJN07")
        End Set
    End Property

    Private _SonstigesJN08 As Integer
    Public Property SonstigesJN08 As Integer
        Get
            Return _SonstigesJN08
        End Get
        Set(value As Integer)
            _SonstigesJN08 = value
            Me.NotifyPropertyChanged("SonstigesJN08")
        End Set
    End Property

    Private _SonstigesJN09 As Integer
    Public Property SonstigesJN09 As Integer
        Get
            Return _SonstigesJN09
        End Get
        Set(value As Integer)
            _SonstigesJN09 = value
            Me.NotifyPropertyChanged("SonstigesJN09")
        End Set
    End Property

    Private _SonstigesJN10 As Integer
    Public Property SonstigesJN10 As Integer
        Get
            Return _SonstigesJN10
        End Get
        Set(value As Integer)
            _SonstigesJN10 = value
            Me.NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property

    ''' <summary>
    ''' SonstigesText01 to SonstigesText10 are strings saved through SqlText. As with all text here,
    ''' Nothing is saved as empty text.
    ''' </summary>
    Private _SonstigesText01 As String
    Public Property SonstigesText01 As String
        Get
            Return _SonstigesText01
        End Get
        Set(value As String)
            _SonstigesText01 = value
            Me.NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

    Private _SonstigesText02 As String
    Public Property SonstigesText02 As String
        Get
            Return _SonstigesText02
        End Get
        Set(value As String)
            _SonstigesText02 = value
            Me.NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

    Private _SonstigesText03 As String
    Public Property SonstigesText03 As String
        Get
            Return _SonstigesText03
        End Get
        Set(value As String)
            _SonstigesText03 = value
            Me.NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

    Private _SonstigesText04 As String
    Public Property SonstigesText04 As String
        Get
            Return _SonstigesText04
        End Get
        Set(value As String)
            _SonstigesText04 = value
            Me.NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

    Private _SonstigesText05 As String
    Public Property SonstigesText05 As String
        Get
            Return _SonstigesText05
        End Get
        Set(value As String)
            _SonstigesText05 = value
            Me.NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property

    Private _SonstigesText06 As String
    Public Property SonstigesText06 As String
        Get
            Return _SonstigesText06
        End Get
        Set(value As String)
            _SonstigesText06 = value
            Me.NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property

    Private _SonstigesText07 As String
    Public Property SonstigesText07 As String
        Get
            Return _SonstigesText07
        End Get
        Set(value As String)
            _SonstigesText07 = value
            Me.NotifyPropertyChanged("SonstigesText07")
        End Set
    End Property

    Private _SonstigesText08 As String
    Public Property SonstigesText08 As String
        Get
            Return _SonstigesText08
        End Get
        Set(value As String)
            _SonstigesText08 = value
            Me.NotifyPropertyChanged("SonstigesText08")
        End Set
    End Property

    Private _SonstigesText09 As String
    Public Property SonstigesText09 As String
        Get
            Return _SonstigesText09
        End Get
        Set(value As String)
            _SonstigesText09 = value
            Me.NotifyPropertyChanged("SonstigesText09")
        End Set
    End Property

    Private _SonstigesText10 As String
    Public Property SonstigesText10 As String
        Get
            Return _SonstigesText10
        End Get
        Set(value As String)
            _SonstigesText10 = value
            Me.NotifyPropertyChanged("SonstigesText10")
        End Set
    End Property

    ''' <summary>
    ''' The memo columns are read with ToString exactly like the short text columns. No length check
    ''' is made anywhere in this class.
    ''' </summary>
    Private _SonstigesMemo01 As String
    Public Property SonstigesMemo01 As String
        Get
            Return _SonstigesMemo01
        End Get
        Set(value As String)
            _SonstigesMemo01 = value
            Me.NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property

    Private _SonstigesMemo02 As String
    Public Property SonstigesMemo02 As String
        Get
            Return _SonstigesMemo02
        End Get
        Set(value As String)
            _SonstigesMemo02 = value
            Me.NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property

    Private _SonstigesMemo03 As String
    Public Property SonstigesMemo03 As String
        Get
            Return _SonstigesMemo03
        End Get
        Set(value As String)
            _SonstigesMemo03 = value
            Me.NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property

    Private _SonstigesMemo04 As String
    Public Property SonstigesMemo04 As String
        Get
            Return _SonstigesMemo04
        End Get
        Set(value As String)
            _SonstigesMemo04 = value
            Me.NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

    Private _SonstigesMemo05 As String
    Public Property SonstigesMemo05 As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(value As String)
            _SonstigesMemo05 = value
            Me.NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    Private _SonstigesMemo06 As String
    Public Property SonstigesMemo06 As String
        Get
            Return _SonstigesMemo06
        End Get
        Set(value As String)
            _SonstigesMemo06 = value
            Me.NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    Private _SonstigesMemo07 As String
    Public Property SonstigesMemo07 As String
        Get
            Return _SonstigesMemo07
        End Get
        Set(value As String)
            _SonstigesMemo07 = value
            Me.NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property

    Private _SonstigesMemo08 As String
    Public Property SonstigesMemo08 As String
        Get
            Return _SonstigesMemo08
        End Get
        Set(value As String)
            _SonstigesMemo08 = value
            Me.NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property

    Private _SonstigesMemo09 As String
    Public Property SonstigesMemo09 As String
        Get
            Return _SonstigesMemo09
        End Get
        Set(value As String)
            _SonstigesMemo09 = value
            Me.NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property

    Private _SonstigesMemo10 As String
    Public Property SonstigesMemo10 As String
        Get
            Return _SonstigesMemo10
        End Get
        Set(value As String)
            _SonstigesMemo10 = value
            Me.NotifyPropertyChanged("SonstigesMemo10")
        End Set
    End Property

    ''' <summary>
    ''' Ue48 and Ue50 are Int64, while Ue49 between them is an Integer. The loader converts each
    ''' with CType to its own type, so only Ue49 throws OverflowException for a value above
    ''' 2147483647.
    ''' </summary>
    Private _Ue48 As Int64
    Public Property Ue48 As Int64
        Get
            Return _Ue48
        End Get
        Set(value As Int64)
            _Ue48 = value
            Me.NotifyPropertyChanged("Ue48")
        End Set
    End Property

    Private _Ue49 As Integer
    Public Property Ue49 As Integer
        Get
            Return _Ue49
        End Get
        Set(value As Integer)
            _Ue49 = value
            Me.NotifyPropertyChanged("Ue49")
        End Set
    End Property

    Private _Ue50 As Int64
    Public Property Ue50 As Int64
        Get
            Return _Ue50
        End Get
        Set(value As Int64)
            _Ue50 = value
            Me.NotifyPropertyChanged("Ue50")
        End Set
    End Property

    ''' <summary>
    ''' Fuzzy is an ordinary text column here. Nothing in this class computes it from the other
    ''' fields, so it is saved as whatever was last assigned.
    ''' </summary>
    Private _Fuzzy As String
    Public Property Fuzzy As String
        Get
            Return _Fuzzy
        End Get
        Set(value As String)
            _Fuzzy = value
            Me.NotifyPropertyChanged("Fuzzy")
        End Set
    End Property

    Private _Titel As String
    Public Property Titel As String
        Get
            Return _Titel
        End Get
        Set(value As String)
            _Titel = value
            Me.NotifyPropertyChanged("Titel")
        End Set
    End Property

    Private _OLID As String
    Public Property OLID As String
        Get
            Return _OLID
        End Get
        Set(value As String)
            _OLID = value
            Me.NotifyPropertyChanged("OLID")
        End Set
    End Property

    Private _Hauspostcode As String
    Public Property Hauspostcode As String
        Get
            Return _Hauspostcode
        End Get
        Set(value As String)
            _Hauspostcode = value
            Me.NotifyPropertyChanged("Hauspostcode")
        End Set
    End Property

    Private _Famiilienstand As String
    Public Property Famiilienstand As String
        Get
            Return _Famiilienstand
        End Get
        Set(value As String)
            _Famiilienstand = value
            Me.NotifyPropertyChanged("Famiilienstand")
        End Set
    End Property

    Private _Gueterstand As String
    Public Property Gueterstand As String
        Get
            Return _Gueterstand
        End Get
        Set(value As String)
            _Gueterstand = value
            Me.NotifyPropertyChanged("Gueterstand")
        End Set
    End Property

    Private _Geburtsname As String
    Public Property Geburtsname As String
        Get
            Return _Geburtsname
        End Get
        Set(value As String)
            _Geburtsname = value
            Me.NotifyPropertyChanged("Geburtsname")
        End Set
    End Property

    Private _Geburtsort As String
    Public Property Geburtsort As String
        Get
            Return _Geburtsort
        End Get
        Set(value As String)
            _Geburtsort = value
            Me.NotifyPropertyChanged("Geburtsort")
        End Set
    End Property

    ''' <summary>
    ''' Column names with umlauts, such as Nationalität, appear literally in the SQL text and in the
    ''' reader lookups. The Case labels use the upper-case forms that ToUpper produces, such as
    ''' NATIONALITÄT.
    ''' </summary>
    Private _Nationalität As String
    Public Property Nationalität As String
        Get
            Return _Nationalität
        End Get
        Set(value As String)
            _Nationalität = value
            Me.NotifyPropertyChanged("Nationalität")
        End Set
    End Property

    Private _SteuerdatenFinanzamt As String
    Public Property SteuerdatenFinanzamt As String
        Get
            Return _SteuerdatenFinanzamt
        End Get
        Set(value As String)
            _SteuerdatenFinanzamt = value
            Me.NotifyPropertyChanged("SteuerdatenFinanzamt")
        End Set
    End Property

    Private _SteuerdatenSteuernummer As String
    Public Property SteuerdatenSteuernummer As String
        Get
            Return _SteuerdatenSteuernummer
        End Get
        Set(value As String)
            _SteuerdatenSteuernummer = value
            Me.NotifyPropertyChanged("SteuerdatenSteuernummer")
        End Set
    End Property

    ''' <summary>
    ''' AusweisDukument is spelled the same way in the property, the column name, the Case label
    ''' AUSWEISDUKUMENT and both SQL lists. Changing only one of these spellings breaks the mapping
    ''' for this column.
    ''' </summary>
    Private _AusweisDukument As String
    Public Property AusweisDukument As String
        Get
            Return _AusweisDukument
        End Get
        Set(value As String)
            _AusweisDukument = value
            Me.NotifyPropertyChanged("AusweisDukument")
        End Set
    End Property

    Private _AusweisNummer As String
    Public Property AusweisNummer As String
        Get
            Return _AusweisNummer
        End Get
        Set(value As String)
            _AusweisNummer = value
            Me.NotifyPropertyChanged("AusweisNummer")
        End Set
    End Property

    Private _AusweisBehörde As String
    Public Property AusweisBehörde As String
        Get
            Return _AusweisBehörde
        End Get
        Set(value As String)
            _AusweisBehörde = value
            Me.NotifyPropertyChanged("AusweisBehörde")
        End Set
    End Property

    Private _AusweisAusstellungsort As String
    Public Property AusweisAusstellungsort As String
        Get
            Return _AusweisAusstellungsort
        End Get
        Set(value As String)
            _AusweisAusstellungsort = value
            Me.NotifyPropertyChanged("AusweisAusstellungsort")
        End Set
    End Property

    ''' <summary>
    ''' Although it holds a date, this property is a String filled with ToString. If the column has
    ''' a date type, the reader returns a DateTime, and its text form then follows the current
    ''' culture.
    ''' </summary>
    Private _AusweisAusstellungsdatum As String
    Public Property AusweisAusstellungsdatum As String
        Get
            Return _AusweisAusstellungsdatum
        End Get
        Set(value As String)
            _AusweisAusstellungsdatum = value
            Me.NotifyPropertyChanged("AusweisAusstellungsdatum")
        End Set
    End Property

    Private _AusweisGueltigBis As String
    Public Property AusweisGueltigBis As String
        Get
            Return _AusweisGueltigBis
        End Get
        Set(value As String)
            _AusweisGueltigBis = value
            Me.NotifyPropertyChanged("AusweisGueltigBis")
        End Set
    End Property

    ''' <summary>
    ''' The five Sperre_ values are Integer columns written unquoted. This class only loads and
    ''' stores them and makes no decision based on them.
    ''' </summary>
    Private _Sperre_EMail As Integer
    Public Property Sperre_EMail As Integer
        Get
            Return _Sperre_EMail
        End Get
        Set(value As Integer)
            _Sperre_EMail = value
            Me.NotifyPropertyChanged("Sperre_EMail")
        End Set
    End Property

    Private _Sperre_Telefax As Integer
    Public Property Sperre_Telefax As Integer
        Get
            Return _Sperre_Telefax
        End Get
        Set(value As Integer)
            _Sperre_Telefax = value
            Me.NotifyPropertyChanged("Sperre_Telefax")
        End Set
    End Property

    Private _Sperre_Brief As Integer
    Public Property Sperre_Brief As Integer
        Get
            Return _Sperre_Brief
        End Get
        Set(value As Integer)
            _Sperre_Brief = value
            Me.NotifyPropertyChanged("Sperre_Brief")
        End Set
    End Property

    Private _Sperre_Telefon As Integer
    Public Property Sperre_Telefon As Integer
        Get
            Return _Sperre_Telefon
        End Get
        Set(value As Integer)
            _Sperre_Telefon = value
            Me.NotifyPropertyChanged("Sperre_Telefon")
        End Set
    End Property

    Private _Sperre_SMS As Integer
    Public Property Sperre_SMS As Integer
        Get
            Return _Sperre_SMS
        End Get
        Set(value As Integer)
            _Sperre_SMS = value
            Me.NotifyPropertyChanged("Sperre_SMS")
        End Set
    End Property

    Private _Beruf As String
    Public Property Beruf As String
        Get
            Return _Beruf
        End Get
        Set(value As String)
            _Beruf = value
            Me.NotifyPropertyChanged("Beruf")
        End Set
    End Property

    Private _Prioritaet As String
    Public Property Prioritaet As String
        Get
            Return _Prioritaet
        End Get
        Set(value As String)
            _Prioritaet = value
            Me.NotifyPropertyChanged("Prioritaet")
        End Set
    End Property

    Private _AdressartASP As String
    Public Property AdressartASP As String
        Get
            Return _AdressartASP
        End Get
        Set(value As String)
            _AdressartASP = value
            Me.NotifyPropertyChanged("AdressartASP")
        End Set
    End Property

    ''' <summary>
    ''' GEBMonat is an Int64 and is written as plain digits. It has no range check, so 13 or -1 is
    ''' stored just as given.
    ''' </summary>
    Private _GEBMonat As Int64
    Public Property GEBMonat As Int64
        Get
            Return _GEBMonat
        End Get
        Set(value As Int64)
            _GEBMonat = value
            Me.NotifyPropertyChanged("GEBMonat")
        End Set
    End Property

    Private _SBJN As Integer
    Public Property SBJN As Integer
        Get
            Return _SBJN
        End Get
        Set(value As Integer)
            _SBJN = value
            Me.NotifyPropertyChanged("SBJN")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is filled by the loader, at position 105 in the full read. It is not in the INSERT or
    ''' UPDATE column lists, so values set here are never saved by Update.
    ''' </summary>
    Private _TStamp As DateTime
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' webkundejn and webshoppwd are lower-case in the property names, the notification strings and
    ''' the reader lookups. Their Case labels WEBKUNDEJN and WEBSHOPPWD come from the upper-casing
    ''' of the column list.
    ''' </summary>
    Private _webkundejn As Integer
    Public Property webkundejn As Integer
        Get
            Return _webkundejn
        End Get
        Set(value As Integer)
            _webkundejn = value
            Me.NotifyPropertyChanged("webkundejn")
        End Set
    End Property

    Private _webshoppwd As String
    Public Property webshoppwd As String
        Get
            Return _webshoppwd
        End Get
        Set(value As String)
            _webshoppwd = value
            Me.NotifyPropertyChanged("webshoppwd")
        End Set
    End Property

    ''' <summary>
    ''' GeprueftJN is the last column. Its position 108 is the highest index the full read touches,
    ''' so that read covers 109 columns in all.
    ''' </summary>
    Private _GeprueftJN As Integer
    Public Property GeprueftJN As Integer
        Get
            Return _GeprueftJN
        End Get
        Set(value As Integer)
            _GeprueftJN = value
            Me.NotifyPropertyChanged("GeprueftJN")
        End Set
    End Property

#End Region

#Region "Abfrage-Funktionen"
    ''' <summary>
    ''' Runs one SELECT on the ansprechpartner table and turns each returned row into a new
    ''' ansprechpartner. sFelder is "*" or a comma-separated column list, optionally prefixed with
    ''' the table name. WhereBediengung is condition text inserted as is, or String.Empty for no
    ''' filter. Although this is an instance method, it neither reads nor changes the object it is
    ''' called on.
    ''' </summary>
    Public Function Getansprechpartner(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of ansprechpartner)

        ' The collection is filled locally and handed out only at the end. Callers therefore
        ' receive it already holding every row and never see it part-filled.
        Dim ObservableCollection As New ObservableCollection(Of ansprechpartner)

        ' altatecClient.Init(Nothing) is called on every query, before the SQL is built and before
        ' the container is opened.
        Call altatecClient.Init(Nothing)

        Dim sSql As String = String.Empty

        ' Felder is used only in the field-list branch. The whole list is upper-cased, every
        ' ANSPRECHPARTNER. prefix is removed, and the result is split on commas. For example,
        ' "ansprechpartner.Anrede, Telefon" becomes {"ANREDE", " TELEFON"}, and the leading space
        ' is removed later by Trim. sFelder itself goes into the SQL unchanged, and a Nothing
        ' sFelder throws NullReferenceException here.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("ANSPRECHPARTNER.", ""), ",")

        'Wenn alle Spalten ausgewählt wurden
        If sFelder = "*" Then
            ' In VB, = treats Nothing and "" as equal for strings. A WhereBediengung of Nothing
            ' therefore counts as no filter, just like String.Empty.
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM ansprechpartner;"
            Else
                ' The WHERE text is inserted verbatim by String.Format. It must already be valid
                ' SQL, including its own quoting of literal values.
                sSql = String.Format("SELECT * FROM ansprechpartner WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSql = String.Format("SELECT {0} FROM ansprechpartner;", sFelder)
            Else
                sSql = String.Format("SELECT {0} FROM ansprechpartner WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This block sets sSql again, whichever branch ran above. The statement actually sent is
        ' always "SELECT {sFelder} FROM ansprechpartner" plus the optional WHERE. With sFelder =
        ' "*" this is the same text as the first branch, for example "SELECT * FROM
        ' ansprechpartner WHERE Zähler = 5; ".
        If WhereBediengung = String.Empty Then
            sSql = String.Format("SELECT {0} FROM ansprechpartner;", sFelder)
        Else
            sSql = String.Format("SELECT {0} FROM ansprechpartner WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer runs the statement against Datenbank and exposes the result as DB.Reader.
        ' The Using block disposes the container when it is left, including when a conversion
        ' below throws. In that case the exception leaves the method and the rows collected so far
        ' are not returned.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
            ' With no rows the loop is skipped, and the method returns an empty collection rather
            ' than Nothing.
            If DB.Reader.HasRows Then

                ' Each Read moves to the next row, and each row gets its own new object. Duplicate
                ' rows in the result therefore give separate objects with equal values.
                Do While DB.Reader.Read()

                    ' New() sets Zähler to -1. If the Zähler column is not selected or is NULL,
                    ' the object comes back looking keyless, and a later Update with
                    ' AnlegenWennNeu = True would insert it under a fresh key.
                    Dim EntitieItem As New ansprechpartner

                    ' Alle Daten wurden abgefragt
                    If sFelder = "*" Then
                        ' In the full read, each column is tested for NULL by position 0 to 108
                        ' but read by name. The table's column order must therefore match the
                        ' order listed here; if a column moves, the NULL test looks at a different
                        ' column from the one being converted. A NULL column leaves the property
                        ' at its default.
                        If Not DB.Reader.IsDBNull(0) Then
                            ' CType on the boxed value uses VB's runtime conversion. It accepts
                            ' any numeric column type and numeric text, but a value outside Int64
                            ' range throws OverflowException.
                            EntitieItem.Zähler = CType(DB.Reader.Item("Zähler"), Int64)
                        End If
                        If Not DB.Reader.IsDBNull(1) Then
                            ' Position 1 must be ALTATECNummer for the NULL test to guard this
                            ' read. If position 1 is NULL while ALTATECNummer is not, the property
                            ' stays 0.
                            EntitieItem.ALTATECNummer = CType(DB.Reader.Item("ALTATECNummer"), Int64)
                        End If
                        If Not DB.Reader.IsDBNull(2) Then
                            ' Text columns are read with ToString. A column of another type
                            ' therefore still loads, as its string form, instead of failing.
                            EntitieItem.Anrede = DB.Reader.Item("Anrede").ToString
                        End If
                        If Not DB.Reader.IsDBNull(3) Then
                            EntitieItem.AnsprechpartnerVorname = DB.Reader.Item("AnsprechpartnerVorname").ToString
                        End If
                        If Not DB.Reader.IsDBNull(4) Then
                            ' For example, a stored value of 3000000000 throws OverflowException
                            ' here because it exceeds Integer.MaxValue, 2147483647, and the whole
                            ' call fails with it.
                            EntitieItem.AnsprechpartnerVorname_verwenden = CType(DB.Reader.Item("AnsprechpartnerVorname_verwenden"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(5) Then
                            EntitieItem.AnsprechpartnerNachname = DB.Reader.Item("AnsprechpartnerNachname").ToString
                        End If
                        If Not DB.Reader.IsDBNull(6) Then
                            EntitieItem.Funktion = DB.Reader.Item("Funktion").ToString
                        End If
                        If Not DB.Reader.IsDBNull(7) Then
                            EntitieItem.Abteilung = DB.Reader.Item("Abteilung").ToString
                        End If
                        If Not DB.Reader.IsDBNull(8) Then
                            EntitieItem.Anrede_Brief = DB.Reader.Item("Anrede_Brief").ToString
                        End If
                        If Not DB.Reader.IsDBNull(9) Then
                            EntitieItem.Telefon = DB.Reader.Item("Telefon").ToString
                        End If
                        If Not DB.Reader.IsDBNull(10) Then
                            EntitieItem.Telefax = DB.Reader.Item("Telefax").ToString
                        End If
                        If Not DB.Reader.IsDBNull(11) Then
                            EntitieItem.Mobiltelefon = DB.Reader.Item("Mobiltelefon").ToString
                        End If
                        If Not DB.Reader.IsDBNull(12) Then
                            EntitieItem.EMail = DB.Reader.Item("EMail").ToString
                        End If
                        If Not DB.Reader.IsDBNull(13) Then
                            ' Serienbrief follows the same Integer conversion. A boxed Int64 or
                            ' Decimal within Integer range converts without loss, and fractional
                            ' Decimals are rounded by VB's conversion.
                            EntitieItem.Serienbrief = CType(DB.Reader.Item("Serienbrief"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(14) Then
                            EntitieItem.Bemerkung = DB.Reader.Item("Bemerkung").ToString
                        End If
                        If Not DB.Reader.IsDBNull(15) Then
                            EntitieItem.Geändert_Von = DB.Reader.Item("Geändert_Von").ToString
                        End If
                        If Not DB.Reader.IsDBNull(16) Then
                            ' Date columns are read with GetDateTime by name. Only non-NULL values
                            ' reach this call, because of the position test just above.
                            EntitieItem.Geändert_Am = DB.Reader.GetDateTime("Geändert_Am")
                        End If
                        If Not DB.Reader.IsDBNull(17) Then
                            EntitieItem.Angelegt_Von = DB.Reader.Item("Angelegt_Von").ToString
                        End If
                        If Not DB.Reader.IsDBNull(18) Then
                            ' Angelegt_Am is read at position 18. An object whose date columns are
                            ' NULL keeps DateTime.MinValue and will save that value through
                            ' SqlDatum later.
                            EntitieItem.Angelegt_Am = DB.Reader.GetDateTime("Angelegt_Am")
                        End If
                        If Not DB.Reader.IsDBNull(19) Then
                            EntitieItem.P_Strasse = DB.Reader.Item("P_Strasse").ToString
                        End If
                        If Not DB.Reader.IsDBNull(20) Then
                            EntitieItem.P_Land = DB.Reader.Item("P_Land").ToString
                        End If
                        If Not DB.Reader.IsDBNull(21) Then
                            EntitieItem.P_PLZ = DB.Reader.Item("P_PLZ").ToString
                        End If
                        If Not DB.Reader.IsDBNull(22) Then
                            EntitieItem.P_Ort = DB.Reader.Item("P_Ort").ToString
                        End If
                        If Not DB.Reader.IsDBNull(23) Then
                            EntitieItem.P_Bemerkung = DB.Reader.Item("P_Bemerkung").ToString
                        End If
                        If Not DB.Reader.IsDBNull(24) Then
                            EntitieItem.P_Telefon = DB.Reader.Item("P_Telefon").ToString
                        End If
                        If Not DB.Reader.IsDBNull(25) Then
                            EntitieItem.P_Telefax = DB.Reader.Item("P_Telefax").ToString
                        End If
                        If Not DB.Reader.IsDBNull(26) Then
                            EntitieItem.P_EMail = DB.Reader.Item("P_EMail").ToString
                        End If
                        If Not DB.Reader.IsDBNull(27) Then
                            EntitieItem.P_Internet = DB.Reader.Item("P_Internet").ToString
                        End If
                        If Not DB.Reader.IsDBNull(28) Then
                            EntitieItem.P_Mobil = DB.Reader.Item("P_Mobil").ToString
                        End If
                        If Not DB.Reader.IsDBNull(29) Then
                            EntitieItem.Bild = DB.Reader.Item("Bild").ToString
                        End If
                        If Not DB.Reader.IsDBNull(30) Then
                            ' Geburtstag sits at position 30. The separate GEBMonat column, read
                            ' at 103, is not derived from it.
                            EntitieItem.Geburtstag = DB.Reader.GetDateTime("Geburtstag")
                        End If
                        If Not DB.Reader.IsDBNull(31) Then
                            ' The four JN flags at positions 31 to 34 are converted to Integer. A
                            ' 0 or 1 stored as a numeric column type comes through as 0 or 1.
                            EntitieItem.TelefonJN = CType(DB.Reader.Item("TelefonJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(32) Then
                            EntitieItem.MobilJN = CType(DB.Reader.Item("MobilJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(33) Then
                            EntitieItem.PTelefonJN = CType(DB.Reader.Item("PTelefonJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(34) Then
                            EntitieItem.PMobilJN = CType(DB.Reader.Item("PMobilJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(35) Then
                            EntitieItem.Kurzname = DB.Reader.Item("Kurzname").ToString
                        End If
                        If Not DB.Reader.IsDBNull(36) Then
                            EntitieItem.Sonstiges1 = DB.Reader.Item("Sonstiges1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(37) Then
                            EntitieItem.Sonstiges2 = DB.Reader.Item("Sonstiges2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(38) Then
                            EntitieItem.Sonstiges3 = DB.Reader.Item("Sonstiges3").ToString
                        End If
                        If Not DB.Reader.IsDBNull(39) Then
                            EntitieItem.Sonstiges4 = DB.Reader.Item("Sonstiges4").ToString
                        End If
                        If Not DB.Reader.IsDBNull(40) Then
                            EntitieItem.Sonstiges5 = DB.Reader.Item("Sonstiges5").ToString
                        End If
                        If Not DB.Reader.IsDBNull(41) Then
                            EntitieItem.Sonstiges6 = DB.Reader.Item("Sonstiges6").ToString
                        End If
                        If Not DB.Reader.IsDBNull(42) Then
                            EntitieItem.KHKNr1 = DB.Reader.Item("KHKNr1").ToString
                        End If
                        If Not DB.Reader.IsDBNull(43) Then
                            EntitieItem.KHKNr2 = DB.Reader.Item("KHKNr2").ToString
                        End If
                        If Not DB.Reader.IsDBNull(44) Then
                            ' KHKKZ at position 44 is the only Integer among the KHK fields. The
                            ' two KHKNr columns before it are read as text.
                            EntitieItem.KHKKZ = CType(DB.Reader.Item("KHKKZ"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(45) Then
                            ' Positions 45 to 54 hold SonstigesJN01 to SonstigesJN10 in numeric
                            ' order. Inserting a column before them would shift every following
                            ' position test.
                            EntitieItem.SonstigesJN01 = CType(DB.Reader.Item("SonstigesJN01"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(46) Then
                            EntitieItem.SonstigesJN02 = CType(DB.Reader.Item("SonstigesJN02"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(47) Then
                            EntitieItem.SonstigesJN03 = CType(DB.Reader.Item("SonstigesJN03"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(48) Then
                            EntitieItem.SonstigesJN04 = CType(DB.Reader.Item("SonstigesJN04"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(49) Then
                            EntitieItem.SonstigesJN05 = CType(DB.Reader.Item("SonstigesJN05"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(50) Then
                            EntitieItem.SonstigesJN06 = CType(DB.Reader.Item("SonstigesJN06"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(51) Then
                            EntitieItem.SonstigesJN07 = CType(DB.Reader.Item("SonstigesJN07"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(52) Then
                            EntitieItem.SonstigesJN08 = CType(DB.Reader.Item("SonstigesJN08"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(53) Then
                            EntitieItem.SonstigesJN09 = CType(DB.Reader.Item("SonstigesJN09"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(54) Then
                            EntitieItem.SonstigesJN10 = CType(DB.Reader.Item("SonstigesJN10"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(55) Then
                            ' Positions 55 to 64 are the ten SonstigesText columns, and 65 to 74
                            ' the ten SonstigesMemo columns, all read as text.
                            EntitieItem.SonstigesText01 = DB.Reader.Item("SonstigesText01").ToString
                        End If
                        If Not DB.Reader.IsDBNull(56) Then
                            EntitieItem.SonstigesText02 = DB.Reader.Item("SonstigesText02").ToString
                        End If
                        If Not DB.Reader.IsDBNull(57) Then
                            EntitieItem.SonstigesText03 = DB.Reader.Item("SonstigesText03").ToString
                        End If
                        If Not DB.Reader.IsDBNull(58) Then
                            EntitieItem.SonstigesText04 = DB.Reader.Item("SonstigesText04").ToString
                        End If
                        If Not DB.Reader.IsDBNull(59) Then
                            EntitieItem.SonstigesText05 = DB.Reader.Item("SonstigesText05").ToString
                        End If
                        If Not DB.Reader.IsDBNull(60) Then
                            EntitieItem.SonstigesText06 = DB.Reader.Item("SonstigesText06").ToString
                        End If
                        If Not DB.Reader.IsDBNull(61) Then
                            EntitieItem.SonstigesText07 = DB.Reader.Item("SonstigesText07").ToString
                        End If
                        If Not DB.Reader.IsDBNull(62) Then
                            EntitieItem.SonstigesText08 = DB.Reader.Item("SonstigesText08").ToString
                        End If
                        If Not DB.Reader.IsDBNull(63) Then
                            EntitieItem.SonstigesText09 = DB.Reader.Item("SonstigesText09").ToString
                        End If
                        If Not DB.Reader.IsDBNull(64) Then
                            EntitieItem.SonstigesText10 = DB.Reader.Item("SonstigesText10").ToString
                        End If
                        If Not DB.Reader.IsDBNull(65) Then
                            EntitieItem.SonstigesMemo01 = DB.Reader.Item("SonstigesMemo01").ToString
                        End If
                        If Not DB.Reader.IsDBNull(66) Then
                            EntitieItem.SonstigesMemo02 = DB.Reader.Item("SonstigesMemo02").ToString
                        End If
                        If Not DB.Reader.IsDBNull(67) Then
                            EntitieItem.SonstigesMemo03 = DB.Reader.Item("SonstigesMemo03").ToString
                        End If
                        If Not DB.Reader.IsDBNull(68) Then
                            EntitieItem.SonstigesMemo04 = DB.Reader.Item("SonstigesMemo04").ToString
                        End If
                        If Not DB.Reader.IsDBNull(69) Then
                            EntitieItem.SonstigesMemo05 = DB.Reader.Item("SonstigesMemo05").ToString
                        End If
                        If Not DB.Reader.IsDBNull(70) Then
                            EntitieItem.SonstigesMemo06 = DB.Reader.Item("SonstigesMemo06").ToString
                        End If
                        If Not DB.Reader.IsDBNull(71) Then
                            EntitieItem.SonstigesMemo07 = DB.Reader.Item("SonstigesMemo07").ToString
                        End If
                        If Not DB.Reader.IsDBNull(72) Then
                            EntitieItem.SonstigesMemo08 = DB.Reader.Item("SonstigesMemo08").ToString
                        End If
                        If Not DB.Reader.IsDBNull(73) Then
                            EntitieItem.SonstigesMemo09 = DB.Reader.Item("SonstigesMemo09").ToString
                        End If
                        If Not DB.Reader.IsDBNull(74) Then
                            EntitieItem.SonstigesMemo10 = DB.Reader.Item("SonstigesMemo10").ToString
                        End If
                        If Not DB.Reader.IsDBNull(75) Then
                            ' Ue48 is converted to Int64 and Ue49 just below to Integer, matching
                            ' their property types. The same stored number can therefore load for
                            ' one and overflow for the other.
                            EntitieItem.Ue48 = CType(DB.Reader.Item("Ue48"), Int64)
                        End If
                        If Not DB.Reader.IsDBNull(76) Then
                            EntitieItem.Ue49 = CType(DB.Reader.Item("Ue49"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(77) Then
                            EntitieItem.Ue50 = CType(DB.Reader.Item("Ue50"), Int64)
                        End If
                        If Not DB.Reader.IsDBNull(78) Then
                            ' Fuzzy, at position 78, is loaded as stored. It is not recalculated
                            ' from the name fields.
                            EntitieItem.Fuzzy = DB.Reader.Item("Fuzzy").ToString
                        End If
                        If Not DB.Reader.IsDBNull(79) Then
                            EntitieItem.Titel = DB.Reader.Item("Titel").ToString
                        End If
                        If Not DB.Reader.IsDBNull(80) Then
                            EntitieItem.OLID = DB.Reader.Item("OLID").ToString
                        End If
                        If Not DB.Reader.IsDBNull(81) Then
                            EntitieItem.Hauspostcode = DB.Reader.Item("Hauspostcode").ToString
                        End If
                        If Not DB.Reader.IsDBNull(82) Then
                            EntitieItem.Famiilienstand = DB.Reader.Item("Famiilienstand").ToString
                        End If
                        If Not DB.Reader.IsDBNull(83) Then
                            EntitieItem.Gueterstand = DB.Reader.Item("Gueterstand").ToString
                        End If
                        If Not DB.Reader.IsDBNull(84) Then
                            EntitieItem.Geburtsname = DB.Reader.Item("Geburtsname").ToString
                        End If
                        If Not DB.Reader.IsDBNull(85) Then
                            EntitieItem.Geburtsort = DB.Reader.Item("Geburtsort").ToString
                        End If
                        If Not DB.Reader.IsDBNull(86) Then
                            ' The column is looked up by the name Nationalität with its umlaut.
                            ' The reader must report the column under exactly that name for Item
                            ' to find it.
                            EntitieItem.Nationalität = DB.Reader.Item("Nationalität").ToString
                        End If
                        If Not DB.Reader.IsDBNull(87) Then
                            EntitieItem.SteuerdatenFinanzamt = DB.Reader.Item("SteuerdatenFinanzamt").ToString
                        End If
                        If Not DB.Reader.IsDBNull(88) Then
                            EntitieItem.SteuerdatenSteuernummer = DB.Reader.Item("SteuerdatenSteuernummer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(89) Then
                            EntitieItem.AusweisDukument = DB.Reader.Item("AusweisDukument").ToString
                        End If
                        If Not DB.Reader.IsDBNull(90) Then
                            EntitieItem.AusweisNummer = DB.Reader.Item("AusweisNummer").ToString
                        End If
                        If Not DB.Reader.IsDBNull(91) Then
                            EntitieItem.AusweisBehörde = DB.Reader.Item("AusweisBehörde").ToString
                        End If
                        If Not DB.Reader.IsDBNull(92) Then
                            EntitieItem.AusweisAusstellungsort = DB.Reader.Item("AusweisAusstellungsort").ToString
                        End If
                        If Not DB.Reader.IsDBNull(93) Then
                            ' This date-like column goes through ToString, unlike the DateTime
                            ' columns read with GetDateTime. Its value therefore becomes whatever
                            ' text the reader's value produces.
                            EntitieItem.AusweisAusstellungsdatum = DB.Reader.Item("AusweisAusstellungsdatum").ToString
                        End If
                        If Not DB.Reader.IsDBNull(94) Then
                            EntitieItem.AusweisGueltigBis = DB.Reader.Item("AusweisGueltigBis").ToString
                        End If
                        If Not DB.Reader.IsDBNull(95) Then
                            ' Positions 95 to 99 hold the five Sperre_ Integer columns, converted
                            ' one by one with CType.
                            EntitieItem.Sperre_EMail = CType(DB.Reader.Item("Sperre_EMail"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(96) Then
                            EntitieItem.Sperre_Telefax = CType(DB.Reader.Item("Sperre_Telefax"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(97) Then
                            EntitieItem.Sperre_Brief = CType(DB.Reader.Item("Sperre_Brief"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(98) Then
                            EntitieItem.Sperre_Telefon = CType(DB.Reader.Item("Sperre_Telefon"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(99) Then
                            EntitieItem.Sperre_SMS = CType(DB.Reader.Item("Sperre_SMS"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(100) Then
                            EntitieItem.Beruf = DB.Reader.Item("Beruf").ToString
                        End If
                        If Not DB.Reader.IsDBNull(101) Then
                            EntitieItem.Prioritaet = DB.Reader.Item("Prioritaet").ToString
                        End If
                        If Not DB.Reader.IsDBNull(102) Then
                            EntitieItem.AdressartASP = DB.Reader.Item("AdressartASP").ToString
                        End If
                        If Not DB.Reader.IsDBNull(103) Then
                            ' GEBMonat at position 103 is converted to Int64, so any whole number
                            ' stored there fits.
                            EntitieItem.GEBMonat = CType(DB.Reader.Item("GEBMonat"), Int64)
                        End If
                        If Not DB.Reader.IsDBNull(104) Then
                            EntitieItem.SBJN = CType(DB.Reader.Item("SBJN"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(105) Then
                            ' TStamp is loaded here even though Update never writes it. A value
                            ' changed in memory is therefore lost when the row is read again.
                            EntitieItem.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If
                        If Not DB.Reader.IsDBNull(106) Then
                            ' webkundejn is looked up by its lower-case name, in the same spelling
                            ' as its property.
                            EntitieItem.webkundejn = CType(DB.Reader.Item("webkundejn"), Integer)
                        End If
                        If Not DB.Reader.IsDBNull(107) Then
                            ' webshoppwd is read like any other text column and is kept on the
                            ' object exactly as stored.
                            EntitieItem.webshoppwd = DB.Reader.Item("webshoppwd").ToString
                        End If
                        If Not DB.Reader.IsDBNull(108) Then
                            ' Position 108 is the last one tested. A result with fewer than 109
                            ' columns makes IsDBNull throw on an invalid index.
                            EntitieItem.GeprueftJN = CType(DB.Reader.Item("GeprueftJN"), Integer)
                        End If

                    Else

                        ' Only the columns named in the list are read here. Entries that match no
                        ' Case, such as expressions or aliases, are skipped silently, and a name
                        ' listed twice is simply read twice. Columns are found by name, so their
                        ' order in sFelder does not matter.
                        For Each Feld As String In Felder
                            ' Trim removes the spaces that follow commas in lists like "Anrede,
                            ' Telefon". Without it, " TELEFON" would match no Case.
                            Select Case Feld.Trim
                                ' The Case labels are upper-case because Felder was upper-cased.
                                ' ToUpper turns ä into Ä, which is why this label reads ZÄHLER.
                                Case "ZÄHLER"
                                    ' GetOrdinal finds the column by name in this result. The NULL
                                    ' test and the read therefore address the same column
                                    ' regardless of its position.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Zähler")) Then EntitieItem.Zähler = CType(DB.Reader.Item("Zähler"), Int64)
                                ' Two labels share this branch. Whichever of EMISNUMMER or
                                ' ALTATECNUMMER matched, the reader is asked for the column
                                ' ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ALTATECNummer")) Then EntitieItem.ALTATECNummer = CType(DB.Reader.Item("ALTATECNummer"), Int64)
                                Case "ANREDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Anrede")) Then EntitieItem.Anrede = DB.Reader.Item("Anrede").ToString
                                Case "ANSPRECHPARTNERVORNAME"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AnsprechpartnerVorname")) Then EntitieItem.AnsprechpartnerVorname = DB.Reader.Item("AnsprechpartnerVorname").ToString
                                Case "ANSPRECHPARTNERVORNAME_VERWENDEN"
                                    ' The same CType to Integer applies as in the full read. An
                                    ' out-of-range value throws OverflowException here too.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AnsprechpartnerVorname_verwenden")) Then EntitieItem.AnsprechpartnerVorname_verwenden = CType(DB.Reader.Item("AnsprechpartnerVorname_verwenden"), Integer)
                                Case "ANSPRECHPARTNERNACHNAME"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AnsprechpartnerNachname")) Then EntitieItem.AnsprechpartnerNachname = DB.Reader.Item("AnsprechpartnerNachname").ToString
                                Case "FUNKTION"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Funktion")) Then EntitieItem.Funktion = DB.Reader.Item("Funktion").ToString
                                Case "ABTEILUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Abteilung")) Then EntitieItem.Abteilung = DB.Reader.Item("Abteilung").ToString
                                Case "ANREDE_BRIEF"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Anrede_Brief")) Then EntitieItem.Anrede_Brief = DB.Reader.Item("Anrede_Brief").ToString
                                Case "TELEFON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Telefon")) Then EntitieItem.Telefon = DB.Reader.Item("Telefon").ToString
                                Case "TELEFAX"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Telefax")) Then EntitieItem.Telefax = DB.Reader.Item("Telefax").ToString
                                Case "MOBILTELEFON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Mobiltelefon")) Then EntitieItem.Mobiltelefon = DB.Reader.Item("Mobiltelefon").ToString
                                Case "EMAIL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EMail")) Then EntitieItem.EMail = DB.Reader.Item("EMail").ToString
                                Case "SERIENBRIEF"
                                    ' Each branch tests and reads a single column, so an object
                                    ' loaded from a short list has only those properties set. All
                                    ' others keep their defaults.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Serienbrief")) Then EntitieItem.Serienbrief = CType(DB.Reader.Item("Serienbrief"), Integer)
                                Case "BEMERKUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bemerkung")) Then EntitieItem.Bemerkung = DB.Reader.Item("Bemerkung").ToString
                                Case "GEÄNDERT_VON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geändert_Von")) Then EntitieItem.Geändert_Von = DB.Reader.Item("Geändert_Von").ToString
                                Case "GEÄNDERT_AM"
                                    ' Dates in the field-list branch also go through GetDateTime,
                                    ' which is reached only after the column has been found
                                    ' non-NULL by name.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geändert_Am")) Then EntitieItem.Geändert_Am = DB.Reader.GetDateTime("Geändert_Am")
                                Case "ANGELEGT_VON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Angelegt_Von")) Then EntitieItem.Angelegt_Von = DB.Reader.Item("Angelegt_Von").ToString
                                Case "ANGELEGT_AM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Angelegt_Am")) Then EntitieItem.Angelegt_Am = DB.Reader.GetDateTime("Angelegt_Am")
                                Case "P_STRASSE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Strasse")) Then EntitieItem.P_Strasse = DB.Reader.Item("P_Strasse").ToString
                                Case "P_LAND"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Land")) Then EntitieItem.P_Land = DB.Reader.Item("P_Land").ToString
                                Case "P_PLZ"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_PLZ")) Then EntitieItem.P_PLZ = DB.Reader.Item("P_PLZ").ToString
                                Case "P_ORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Ort")) Then EntitieItem.P_Ort = DB.Reader.Item("P_Ort").ToString
                                Case "P_BEMERKUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Bemerkung")) Then EntitieItem.P_Bemerkung = DB.Reader.Item("P_Bemerkung").ToString
                                Case "P_TELEFON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Telefon")) Then EntitieItem.P_Telefon = DB.Reader.Item("P_Telefon").ToString
                                Case "P_TELEFAX"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Telefax")) Then EntitieItem.P_Telefax = DB.Reader.Item("P_Telefax").ToString
                                Case "P_EMAIL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_EMail")) Then EntitieItem.P_EMail = DB.Reader.Item("P_EMail").ToString
                                Case "P_INTERNET"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Internet")) Then EntitieItem.P_Internet = DB.Reader.Item("P_Internet").ToString
                                Case "P_MOBIL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("P_Mobil")) Then EntitieItem.P_Mobil = DB.Reader.Item("P_Mobil").ToString
                                Case "BILD"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bild")) Then EntitieItem.Bild = DB.Reader.Item("Bild").ToString
                                Case "GEBURTSTAG"
                                    ' Geburtstag is matched by the label GEBURTSTAG. Listing only
                                    ' GEBMONAT loads the month column but leaves Geburtstag at
                                    ' DateTime.MinValue.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geburtstag")) Then EntitieItem.Geburtstag = DB.Reader.GetDateTime("Geburtstag")
                                Case "TELEFONJN"
                                    ' The JN labels TELEFONJN, MOBILJN, PTELEFONJN and PMOBILJN
                                    ' each load one Integer flag and nothing else.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TelefonJN")) Then EntitieItem.TelefonJN = CType(DB.Reader.Item("TelefonJN"), Integer)
                                Case "MOBILJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MobilJN")) Then EntitieItem.MobilJN = CType(DB.Reader.Item("MobilJN"), Integer)
                                Case "PTELEFONJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PTelefonJN")) Then EntitieItem.PTelefonJN = CType(DB.Reader.Item("PTelefonJN"), Integer)
                                Case "PMOBILJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PMobilJN")) Then EntitieItem.PMobilJN = CType(DB.Reader.Item("PMobilJN"), Integer)
                                Case "KURZNAME"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kurzname")) Then EntitieItem.Kurzname = DB.Reader.Item("Kurzname").ToString
                                Case "SONSTIGES1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges1")) Then EntitieItem.Sonstiges1 = DB.Reader.Item("Sonstiges1").ToString
                                Case "SONSTIGES2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges2")) Then EntitieItem.Sonstiges2 = DB.Reader.Item("Sonstiges2").ToString
                                Case "SONSTIGES3"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges3")) Then EntitieItem.Sonstiges3 = DB.Reader.Item("Sonstiges3").ToString
                                Case "SONSTIGES4"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges4")) Then EntitieItem.Sonstiges4 = DB.Reader.Item("Sonstiges4").ToString
                                Case "SONSTIGES5"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges5")) Then EntitieItem.Sonstiges5 = DB.Reader.Item("Sonstiges5").ToString
                                Case "SONSTIGES6"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges6")) Then EntitieItem.Sonstiges6 = DB.Reader.Item("Sonstiges6").ToString
                                Case "KHKNR1"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KHKNr1")) Then EntitieItem.KHKNr1 = DB.Reader.Item("KHKNr1").ToString
                                Case "KHKNR2"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KHKNr2")) Then EntitieItem.KHKNr2 = DB.Reader.Item("KHKNr2").ToString
                                Case "KHKKZ"
                                    ' KHKKZ loads as an Integer, while KHKNR1 and KHKNR2 above
                                    ' load as text.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KHKKZ")) Then EntitieItem.KHKKZ = CType(DB.Reader.Item("KHKKZ"), Integer)
                                Case "SONSTIGESJN01"
                                    ' The labels need the two-digit suffix, so SONSTIGESJN01
                                    ' matches but SONSTIGESJN1 is skipped.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN01")) Then EntitieItem.SonstigesJN01 = CType(DB.Reader.Item("SonstigesJN01"), Integer)
                                Case "SONSTIGESJN02"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN02")) Then EntitieItem.SonstigesJN02 = CType(DB.Reader.Item("SonstigesJN02"), Integer)
                                Case "SONSTIGESJN03"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN03")) Then EntitieItem.SonstigesJN03 = CType(DB.Reader.Item("SonstigesJN03"), Integer)
                                Case "SONSTIGESJN04"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN04")) Then EntitieItem.SonstigesJN04 = CType(DB.Reader.Item("SonstigesJN04"), Integer)
                                Case "SONSTIGESJN05"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN05")) Then EntitieItem.SonstigesJN05 = CType(DB.Reader.Item("SonstigesJN05"), Integer)
                                Case "SONSTIGESJN06"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN06")) Then EntitieItem.SonstigesJN06 = CType(DB.Reader.Item("SonstigesJN06"), Integer)
                                Case "SONSTIGESJN07"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN07")) Then EntitieItem.SonstigesJN07 = CType(DB.Reader.Item("SonstigesJN07"), Integer)
                                Case "SONSTIGESJN08"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN08")) Then EntitieItem.SonstigesJN08 = CType(DB.Reader.Item("SonstigesJN08"), Integer)
                                Case "SONSTIGESJN09"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN09")) Then EntitieItem.SonstigesJN09 = CType(DB.Reader.Item("SonstigesJN09"), Integer)
                                Case "SONSTIGESJN10"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesJN10")) Then EntitieItem.SonstigesJN10 = CType(DB.Reader.Item("SonstigesJN10"), Integer)
                                Case "SONSTIGESTEXT01"
                                    ' The SonstigesText labels likewise run from SONSTIGESTEXT01
                                    ' to SONSTIGESTEXT10, each with two digits.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText01")) Then EntitieItem.SonstigesText01 = DB.Reader.Item("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText02")) Then EntitieItem.SonstigesText02 = DB.Reader.Item("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText03")) Then EntitieItem.SonstigesText03 = DB.Reader.Item("SonstigesText03").ToString
                                Case "SONSTIGESTEXT04"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText04")) Then EntitieItem.SonstigesText04 = DB.Reader.Item("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText05")) Then EntitieItem.SonstigesText05 = DB.Reader.Item("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText06")) Then EntitieItem.SonstigesText06 = DB.Reader.Item("SonstigesText06").ToString
                                Case "SONSTIGESTEXT07"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText07")) Then EntitieItem.SonstigesText07 = DB.Reader.Item("SonstigesText07").ToString
                                Case "SONSTIGESTEXT08"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText08")) Then EntitieItem.SonstigesText08 = DB.Reader.Item("SonstigesText08").ToString
                                Case "SONSTIGESTEXT09"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText09")) Then EntitieItem.SonstigesText09 = DB.Reader.Item("SonstigesText09").ToString
                                Case "SONSTIGESTEXT10"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesText10")) Then EntitieItem.SonstigesText10 = DB.Reader.Item("SonstigesText10").ToString
                                Case "SONSTIGESMEMO01"
                                    ' The SonstigesMemo labels run from SONSTIGESMEMO01 to
                                    ' SONSTIGESMEMO10 and load as text.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo01")) Then EntitieItem.SonstigesMemo01 = DB.Reader.Item("SonstigesMemo01").ToString
                                Case "SONSTIGESMEMO02"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo02")) Then EntitieItem.SonstigesMemo02 = DB.Reader.Item("SonstigesMemo02").ToString
                                Case "SONSTIGESMEMO03"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo03")) Then EntitieItem.SonstigesMemo03 = DB.Reader.Item("SonstigesMemo03").ToString
                                Case "SONSTIGESMEMO04"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo04")) Then EntitieItem.SonstigesMemo04 = DB.Reader.Item("SonstigesMemo04").ToString
                                Case "SONSTIGESMEMO05"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo05")) Then EntitieItem.SonstigesMemo05 = DB.Reader.Item("SonstigesMemo05").ToString
                                Case "SONSTIGESMEMO06"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo06")) Then EntitieItem.SonstigesMemo06 = DB.Reader.Item("SonstigesMemo06").ToString
                                Case "SONSTIGESMEMO07"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo07")) Then EntitieItem.SonstigesMemo07 = DB.Reader.Item("SonstigesMemo07").ToString
                                Case "SONSTIGESMEMO08"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo08")) Then EntitieItem.SonstigesMemo08 = DB.Reader.Item("SonstigesMemo08").ToString
                                Case "SONSTIGESMEMO09"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo09")) Then EntitieItem.SonstigesMemo09 = DB.Reader.Item("SonstigesMemo09").ToString
                                Case "SONSTIGESMEMO10"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SonstigesMemo10")) Then EntitieItem.SonstigesMemo10 = DB.Reader.Item("SonstigesMemo10").ToString
                                Case "UE48"
                                    ' Ue48 and Ue50 load as Int64 and Ue49 as Integer, each
                                    ' matching the type of its property.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ue48")) Then EntitieItem.Ue48 = CType(DB.Reader.Item("Ue48"), Int64)
                                Case "UE49"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ue49")) Then EntitieItem.Ue49 = CType(DB.Reader.Item("Ue49"), Integer)
                                Case "UE50"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ue50")) Then EntitieItem.Ue50 = CType(DB.Reader.Item("Ue50"), Int64)
                                Case "FUZZY"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Fuzzy")) Then EntitieItem.Fuzzy = DB.Reader.Item("Fuzzy").ToString
                                Case "TITEL"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Titel")) Then EntitieItem.Titel = DB.Reader.Item("Titel").ToString
                                Case "OLID"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("OLID")) Then EntitieItem.OLID = DB.Reader.Item("OLID").ToString
                                Case "HAUSPOSTCODE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Hauspostcode")) Then EntitieItem.Hauspostcode = DB.Reader.Item("Hauspostcode").ToString
                                Case "FAMIILIENSTAND"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Famiilienstand")) Then EntitieItem.Famiilienstand = DB.Reader.Item("Famiilienstand").ToString
                                Case "GUETERSTAND"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Gueterstand")) Then EntitieItem.Gueterstand = DB.Reader.Item("Gueterstand").ToString
                                Case "GEBURTSNAME"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geburtsname")) Then EntitieItem.Geburtsname = DB.Reader.Item("Geburtsname").ToString
                                Case "GEBURTSORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geburtsort")) Then EntitieItem.Geburtsort = DB.Reader.Item("Geburtsort").ToString
                                Case "NATIONALITÄT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nationalität")) Then EntitieItem.Nationalität = DB.Reader.Item("Nationalität").ToString
                                Case "STEUERDATENFINANZAMT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SteuerdatenFinanzamt")) Then EntitieItem.SteuerdatenFinanzamt = DB.Reader.Item("SteuerdatenFinanzamt").ToString
                                Case "STEUERDATENSTEUERNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SteuerdatenSteuernummer")) Then EntitieItem.SteuerdatenSteuernummer = DB.Reader.Item("SteuerdatenSteuernummer").ToString
                                Case "AUSWEISDUKUMENT"
                                    ' The label must use the same spelling as the column,
                                    ' AUSWEISDUKUMENT. Any other spelling matches no Case.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisDukument")) Then EntitieItem.AusweisDukument = DB.Reader.Item("AusweisDukument").ToString
                                Case "AUSWEISNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisNummer")) Then EntitieItem.AusweisNummer = DB.Reader.Item("AusweisNummer").ToString
                                Case "AUSWEISBEHÖRDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisBehörde")) Then EntitieItem.AusweisBehörde = DB.Reader.Item("AusweisBehörde").ToString
                                Case "AUSWEISAUSSTELLUNGSORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisAusstellungsort")) Then EntitieItem.AusweisAusstellungsort = DB.Reader.Item("AusweisAusstellungsort").ToString
                                Case "AUSWEISAUSSTELLUNGSDATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisAusstellungsdatum")) Then EntitieItem.AusweisAusstellungsdatum = DB.Reader.Item("AusweisAusstellungsdatum").ToString
                                Case "AUSWEISGUELTIGBIS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AusweisGueltigBis")) Then EntitieItem.AusweisGueltigBis = DB.Reader.Item("AusweisGueltigBis").ToString
                                Case "SPERRE_EMAIL"
                                    ' Each Sperre_ label loads one Integer column. The upper-case
                                    ' labels come from names such as Sperre_EMail after ToUpper.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sperre_EMail")) Then EntitieItem.Sperre_EMail = CType(DB.Reader.Item("Sperre_EMail"), Integer)
                                Case "SPERRE_TELEFAX"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sperre_Telefax")) Then EntitieItem.Sperre_Telefax = CType(DB.Reader.Item("Sperre_Telefax"), Integer)
                                Case "SPERRE_BRIEF"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sperre_Brief")) Then EntitieItem.Sperre_Brief = CType(DB.Reader.Item("Sperre_Brief"), Integer)
                                Case "SPERRE_TELEFON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sperre_Telefon")) Then EntitieItem.Sperre_Telefon = CType(DB.Reader.Item("Sperre_Telefon"), Integer)
                                Case "SPERRE_SMS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sperre_SMS")) Then EntitieItem.Sperre_SMS = CType(DB.Reader.Item("Sperre_SMS"), Integer)
                                Case "BERUF"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Beruf")) Then EntitieItem.Beruf = DB.Reader.Item("Beruf").ToString
                                Case "PRIORITAET"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Prioritaet")) Then EntitieItem.Prioritaet = DB.Reader.Item("Prioritaet").ToString
                                Case "ADRESSARTASP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AdressartASP")) Then EntitieItem.AdressartASP = DB.Reader.Item("AdressartASP").ToString
                                Case "GEBMONAT"
                                    ' GEBMONAT loads an Int64 through CType, so a stored value of
                                    ' 12 becomes 12L.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GEBMonat")) Then EntitieItem.GEBMonat = CType(DB.Reader.Item("GEBMonat"), Int64)
                                Case "SBJN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SBJN")) Then EntitieItem.SBJN = CType(DB.Reader.Item("SBJN"), Integer)
                                Case "TSTAMP"
                                    ' TSTAMP can be listed and loaded like any column, though
                                    ' Update does not save it.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then EntitieItem.TStamp = DB.Reader.GetDateTime("TStamp")
                                Case "WEBKUNDEJN"
                                    ' The lower-case column name webkundejn arrives upper-cased as
                                    ' WEBKUNDEJN, but the reader is asked for the lower-case name.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("webkundejn")) Then EntitieItem.webkundejn = CType(DB.Reader.Item("webkundejn"), Integer)
                                Case "WEBSHOPPWD"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("webshoppwd")) Then EntitieItem.webshoppwd = DB.Reader.Item("webshoppwd").ToString
                                Case "GEPRUEFTJN"
                                    ' GEPRUEFTJN is the last label. Any entry after it in the list
                                    ' that matches none of the labels above is ignored.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("GeprueftJN")) Then EntitieItem.GeprueftJN = CType(DB.Reader.Item("GeprueftJN"), Integer)

                            End Select
                        Next
                    End If

                    'Datenbank verknüpfen
                    EntitieItem.Database = Datenbank

                    'Zur Sammlung hinzufügen
                    ObservableCollection.Add(EntitieItem)
                Loop
            End If
        End Using

        ' The caller always gets a collection, never Nothing. Each element already carries the
        ' Database it was loaded from, set just before it was added.
        Return ObservableCollection

    End Function
#End Region

#Region "Commands"
    ''' <summary>
    ''' Saves this object as one row, chosen by Zähler. It first asks existsRecord whether a row
    ''' with this Zähler exists. If none does and AnlegenWennNeu is True it builds an INSERT;
    ''' otherwise it builds an UPDATE whose WHERE is Zähler = current value. The Boolean returned is
    ''' whatever ExecuteNonQuery reports for that statement.
    ''' </summary>
    Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

        ' The existence check uses the Zähler held now, before any new key is assigned. For a
        ' keyless object that value is -1.
        Dim ExistierenderDatensatz As Boolean = altatec.Database.MySql.existsRecord("ansprechpartner", "Zähler", Me.Zähler, Datenbank)
        Dim sSqlQuery As String = String.Empty

        ' Row missing and AnlegenWennNeu True gives an INSERT. Row present gives an UPDATE
        ' regardless of AnlegenWennNeu. Row missing and AnlegenWennNeu False also gives an UPDATE,
        ' which addresses a Zähler no row has. And does not short-circuit, which makes no
        ' difference with two plain values.
        If ExistierenderDatensatz = False And AnlegenWennNeu = True Then

            'Neue ID erstellen
            If Me.Zähler = -1 Then
                ' Only the -1 marker triggers a new key. Any other Zähler, for example 42 on a row
                ' not yet in the table, is inserted under that value. If Datenbank is Nothing,
                ' If(...) uses a new Database for ZählerID, while existsRecord and ExecuteNonQuery
                ' still receive Datenbank as passed.
                Me.Zähler = If(Datenbank, New altatec.Database.Database).ZählerID("ansprechpartner")
            End If

            ' The column list and the value list must keep the same order and length: 108 columns,
            ' each paired with the value at the same position. Text is quoted and passed through
            ' SqlText, dates are quoted around SqlDatum, and Integer and Int64 values are appended
            ' as plain digits. For example, a Bemerkung of "it's" is written as 'it\'s'. TStamp is
            ' not in the list.
            sSqlQuery = "INSERT INTO ansprechpartner(Zähler, ALTATECNummer, Anrede, AnsprechpartnerVorname, AnsprechpartnerVorname_verwenden, AnsprechpartnerNachname, Funktion, Abteilung, Anrede_Brief, Telefon, Telefax, Mobiltelefon, EMail, Serienbrief, Bemerkung, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, P_Strasse, P_Land, P_PLZ, P_Ort, P_Bemerkung, P_Telefon, P_Telefax, P_EMail, P_Internet, P_Mobil, Bild, Geburtstag, TelefonJN, MobilJN, PTelefonJN, PMobilJN, Kurzname, Sonstiges1, Sonstiges2, Sonstiges3, Sonstiges4, Sonstiges5, Sonstiges6, KHKNr1, KHKNr2, KHKKZ, SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, SonstigesJN05, SonstigesJN06, SonstigesJN07, SonstigesJN08, SonstigesJN09, SonstigesJN10, SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, Ue48, Ue49, Ue50, Fuzzy, Titel, OLID, Hauspostcode, Famiilienstand, Gueterstand, Geburtsname, Geburtsort, Nationalität, SteuerdatenFinanzamt, SteuerdatenSteuernummer, AusweisDukument, AusweisNummer, AusweisBehörde, AusweisAusstellungsort, AusweisAusstellungsdatum, AusweisGueltigBis, Sperre_EMail, Sperre_Telefax, Sperre_Brief, Sperre_Telefon, Sperre_SMS, Beruf, Prioritaet, AdressartASP, GEBMonat, SBJN, webkundejn, webshoppwd, GeprueftJN) VALUES (" & _
                         Me.Zähler & ", " & _
                         Me.ALTATECNummer & ", '" & _
                         SqlText(Me.Anrede) & "', '" & _
                         SqlText(Me.AnsprechpartnerVorname) & "', " & _
                         Me.AnsprechpartnerVorname_verwenden & ", '" & _
                         SqlText(Me.AnsprechpartnerNachname) & "', '" & _
                         SqlText(Me.Funktion) & "', '" & _
                         SqlText(Me.Abteilung) & "', '" & _
                         SqlText(Me.Anrede_Brief) & "', '" & _
                         SqlText(Me.Telefon) & "', '" & _
                         SqlText(Me.Telefax) & "', '" & _
                         SqlText(Me.Mobiltelefon) & "', '" & _
                         SqlText(Me.EMail) & "', " & _
                         Me.Serienbrief & ", '" & _
                         SqlText(Me.Bemerkung) & "', '" & _
                         SqlText(Me.Geändert_Von) & "', '" & _
                         SqlDatum(Me.Geändert_Am) & "', '" & _
                         SqlText(Me.Angelegt_Von) & "', '" & _
                         SqlDatum(Me.Angelegt_Am) & "', '" & _
                         SqlText(Me.P_Strasse) & "', '" & _
                         SqlText(Me.P_Land) & "', '" & _
                         SqlText(Me.P_PLZ) & "', '" & _
                         SqlText(Me.P_Ort) & "', '" & _
                         SqlText(Me.P_Bemerkung) & "', '" & _
                         SqlText(Me.P_Telefon) & "', '" & _
                         SqlText(Me.P_Telefax) & "', '" & _
                         SqlText(Me.P_EMail) & "', '" & _
                         SqlText(Me.P_Internet) & "', '" & _
                         SqlText(Me.P_Mobil) & "', '" & _
                         SqlText(Me.Bild) & "', '" & _
                         SqlDatum(Me.Geburtstag) & "', " & _
                         Me.TelefonJN & ", " & _
                         Me.MobilJN & ", " & _
                         Me.PTelefonJN & ", " & _
                         Me.PMobilJN & ", '" & _
                         SqlText(Me.Kurzname) & "', '" & _
                         SqlText(Me.Sonstiges1) & "', '" & _
                         SqlText(Me.Sonstiges2) & "', '" & _
                         SqlText(Me.Sonstiges3) & "', '" & _
                         SqlText(Me.Sonstiges4) & "', '" & _
                         SqlText(Me.Sonstiges5) & "', '" & _
                         SqlText(Me.Sonstiges6) & "', '" & _
                         SqlText(Me.KHKNr1) & "', '" & _
                         SqlText(Me.KHKNr2) & "', " & _
                         Me.KHKKZ & ", " & _
                         Me.SonstigesJN01 & ", " & _
                         Me.SonstigesJN02 & ", " & _
                         Me.SonstigesJN03 & ", " & _
                         Me.SonstigesJN04 & ", " & _
                         Me.SonstigesJN05 & ", " & _
                         Me.SonstigesJN06 & ", " & _
                         Me.SonstigesJN07 & ", " & _
                         Me.SonstigesJN08 & ", " & _
                         Me.SonstigesJN09 & ", " & _
                         Me.SonstigesJN10 & ", '" & _
                         SqlText(Me.SonstigesText01) & "', '" & _
                         SqlText(Me.SonstigesText02) & "', '" & _
                         SqlText(Me.SonstigesText03) & "', '" & _
                         SqlText(Me.SonstigesText04) & "', '" & _
                         SqlText(Me.SonstigesText05) & "', '" & _
                         SqlText(Me.SonstigesText06) & "', '" & _
                         SqlText(Me.SonstigesText07) & "', '" & _
                         SqlText(Me.SonstigesText08) & "', '" & _
                         SqlText(Me.SonstigesText09) & "', '" & _
                         SqlText(Me.SonstigesText10) & "', '" & _
                         SqlText(Me.SonstigesMemo01) & "', '" & _
                         SqlText(Me.SonstigesMemo02) & "', '" & _
                         SqlText(Me.SonstigesMemo03) & "', '" & _
                         SqlText(Me.SonstigesMemo04) & "', '" & _
                         SqlText(Me.SonstigesMemo05) & "', '" & _
                         SqlText(Me.SonstigesMemo06) & "', '" & _
                         SqlText(Me.SonstigesMemo07) & "', '" & _
                         SqlText(Me.SonstigesMemo08) & "', '" & _
                         SqlText(Me.SonstigesMemo09) & "', '" & _
                         SqlText(Me.SonstigesMemo10) & "', " & _
                         Me.Ue48 & ", " & _
                         Me.Ue49 & ", " & _
                         Me.Ue50 & ", '" & _
                         SqlText(Me.Fuzzy) & "', '" & _
                         SqlText(Me.Titel) & "', '" & _
                         SqlText(Me.OLID) & "', '" & _
                         SqlText(Me.Hauspostcode) & "', '" & _
                         SqlText(Me.Famiilienstand) & "', '" & _
                         SqlText(Me.Gueterstand) & "', '" & _
                         SqlText(Me.Geburtsname) & "', '" & _
                         SqlText(Me.Geburtsort) & "', '" & _
                         SqlText(Me.Nationalität) & "', '" & _
                         SqlText(Me.SteuerdatenFinanzamt) & "', '" & _
                         SqlText(Me.SteuerdatenSteuernummer) & "', '" & _
                         SqlText(Me.AusweisDukument) & "', '" & _
                         SqlText(Me.AusweisNummer) & "', '" & _
                         SqlText(Me.AusweisBehörde) & "', '" & _
                         SqlText(Me.AusweisAusstellungsort) & "', '" & _
                         SqlText(Me.AusweisAusstellungsdatum) & "', '" & _
                         SqlText(Me.AusweisGueltigBis) & "', " & _
                         Me.Sperre_EMail & ", " & _
                         Me.Sperre_Telefax & ", " & _
                         Me.Sperre_Brief & ", " & _
                         Me.Sperre_Telefon & ", " & _
                         Me.Sperre_SMS & ", '" & _
                         SqlText(Me.Beruf) & "', '" & _
                         SqlText(Me.Prioritaet) & "', '" & _
                         SqlText(Me.AdressartASP) & "', " & _
                         Me.GEBMonat & ", " & _
                         Me.SBJN & ", " & _
                         Me.webkundejn & ", '" & _
                         SqlText(Me.webshoppwd) & "', " & _
                         Me.GeprueftJN & ");"
        Else
            ' The UPDATE sets the same 108 columns in the same order, including Zähler set to its
            ' own value, and picks the row by WHERE Zähler = that value. Every column is written,
            ' so an object loaded with only a few fields saves defaults into the rest: '' for an
            ' unloaded string and 0 for an Integer.
            sSqlQuery = "UPDATE ansprechpartner SET Zähler = " & _
                        Me.Zähler & ", ALTATECNummer = " & _
                        Me.ALTATECNummer & ", Anrede = '" & _
                        SqlText(Me.Anrede) & "', AnsprechpartnerVorname = '" & _
                        SqlText(Me.AnsprechpartnerVorname) & "', AnsprechpartnerVorname_verwenden = " & _
                        Me.AnsprechpartnerVorname_verwenden & ", AnsprechpartnerNachname = '" & _
                        SqlText(Me.AnsprechpartnerNachname) & "', Funktion = '" & _
                        SqlText(Me.Funktion) & "', Abteilung = '" & _
                        SqlText(Me.Abteilung) & "', Anrede_Brief = '" & _
                        SqlText(Me.Anrede_Brief) & "', Telefon = '" & _
                        SqlText(Me.Telefon) & "', Telefax = '" & _
                        SqlText(Me.Telefax) & "', Mobiltelefon = '" & _
                        SqlText(Me.Mobiltelefon) & "', EMail = '" & _
                        SqlText(Me.EMail) & "', Serienbrief = " & _
                        Me.Serienbrief & ", Bemerkung = '" & _
                        SqlText(Me.Bemerkung) & "', Geändert_Von = '" & _
                        SqlText(Me.Geändert_Von) & "', Geändert_Am = '" & _
                        SqlDatum(Me.Geändert_Am) & "', Angelegt_Von = '" & _
                        SqlText(Me.Angelegt_Von) & "', Angelegt_Am = '" & _
                        SqlDatum(Me.Angelegt_Am) & "', P_Strasse = '" & _
                        SqlText(Me.P_Strasse) & "', P_Land = '" & _
                        SqlText(Me.P_Land) & "', P_PLZ = '" & _
                        SqlText(Me.P_PLZ) & "', P_Ort = '" & _
                        SqlText(Me.P_Ort) & "', P_Bemerkung = '" & _
                        SqlText(Me.P_Bemerkung) & "', P_Telefon = '" & _
                        SqlText(Me.P_Telefon) & "', P_Telefax = '" & _
                        SqlText(Me.P_Telefax) & "', P_EMail = '" & _
                        SqlText(Me.P_EMail) & "', P_Internet = '" & _
                        SqlText(Me.P_Internet) & "', P_Mobil = '" & _
                        SqlText(Me.P_Mobil) & "', Bild = '" & _
                        SqlText(Me.Bild) & "', Geburtstag = '" & _
                        SqlDatum(Me.Geburtstag) & "', TelefonJN = " & _
                        Me.TelefonJN & ", MobilJN = " & _
                        Me.MobilJN & ", PTelefonJN = " & _
                        Me.PTelefonJN & ", PMobilJN = " & _
                        Me.PMobilJN & ", Kurzname = '" & _
                        SqlText(Me.Kurzname) & "', Sonstiges1 = '" & _
                        SqlText(Me.Sonstiges1) & "', Sonstiges2 = '" & _
                        SqlText(Me.Sonstiges2) & "', Sonstiges3 = '" & _
                        SqlText(Me.Sonstiges3) & "', Sonstiges4 = '" & _
                        SqlText(Me.Sonstiges4) & "', Sonstiges5 = '" & _
                        SqlText(Me.Sonstiges5) & "', Sonstiges6 = '" & _
                        SqlText(Me.Sonstiges6) & "', KHKNr1 = '" & _
                        SqlText(Me.KHKNr1) & "', KHKNr2 = '" & _
                        SqlText(Me.KHKNr2) & "', KHKKZ = " & _
                        Me.KHKKZ & ", SonstigesJN01 = " & _
                        Me.SonstigesJN01 & ", SonstigesJN02 = " & _
                        Me.SonstigesJN02 & ", SonstigesJN03 = " & _
                        Me.SonstigesJN03 & ", SonstigesJN04 = " & _
                        Me.SonstigesJN04 & ", SonstigesJN05 = " & _
                        Me.SonstigesJN05 & ", SonstigesJN06 = " & _
                        Me.SonstigesJN06 & ", SonstigesJN07 = " & _
                        Me.SonstigesJN07 & ", SonstigesJN08 = " & _
                        Me.SonstigesJN08 & ", SonstigesJN09 = " & _
                        Me.SonstigesJN09 & ", SonstigesJN10 = " & _
                        Me.SonstigesJN10 & ", SonstigesText01 = '" & _
                        SqlText(Me.SonstigesText01) & "', SonstigesText02 = '" & _
                        SqlText(Me.SonstigesText02) & "', SonstigesText03 = '" & _
                        SqlText(Me.SonstigesText03) & "', SonstigesText04 = '" & _
                        SqlText(Me.SonstigesText04) & "', SonstigesText05 = '" & _
                        SqlText(Me.SonstigesText05) & "', SonstigesText06 = '" & _
                        SqlText(Me.SonstigesText06) & "', SonstigesText07 = '" & _
                        SqlText(Me.SonstigesText07) & "', SonstigesText08 = '" & _
                        SqlText(Me.SonstigesText08) & "', SonstigesText09 = '" & _
                        SqlText(Me.SonstigesText09) & "', SonstigesText10 = '" & _
                        SqlText(Me.SonstigesText10) & "', SonstigesMemo01 = '" & _
                        SqlText(Me.SonstigesMemo01) & "', SonstigesMemo02 = '" & _
                        SqlText(Me.SonstigesMemo02) & "', SonstigesMemo03 = '" & _
                        SqlText(Me.SonstigesMemo03) & "', SonstigesMemo04 = '" & _
                        SqlText(Me.SonstigesMemo04) & "', SonstigesMemo05 = '" & _
                        SqlText(Me.SonstigesMemo05) & "', SonstigesMemo06 = '" & _
                        SqlText(Me.SonstigesMemo06) & "', SonstigesMemo07 = '" & _
                        SqlText(Me.SonstigesMemo07) & "', SonstigesMemo08 = '" & _
                        SqlText(Me.SonstigesMemo08) & "', SonstigesMemo09 = '" & _
                        SqlText(Me.SonstigesMemo09) & "', SonstigesMemo10 = '" & _
                        SqlText(Me.SonstigesMemo10) & "', Ue48 = " & _
                        Me.Ue48 & ", Ue49 = " & _
                        Me.Ue49 & ", Ue50 = " & _
                        Me.Ue50 & ", Fuzzy = '" & _
                        SqlText(Me.Fuzzy) & "', Titel = '" & _
                        SqlText(Me.Titel) & "', OLID = '" & _
                        SqlText(Me.OLID) & "', Hauspostcode = '" & _
                        SqlText(Me.Hauspostcode) & "', Famiilienstand = '" & _
                        SqlText(Me.Famiilienstand) & "', Gueterstand = '" & _
                        SqlText(Me.Gueterstand) & "', Geburtsname = '" & _
                        SqlText(Me.Geburtsname) & "', Geburtsort = '" & _
                        SqlText(Me.Geburtsort) & "', Nationalität = '" & _
                        SqlText(Me.Nationalität) & "', SteuerdatenFinanzamt = '" & _
                        SqlText(Me.SteuerdatenFinanzamt) & "', SteuerdatenSteuernummer = '" & _
                        SqlText(Me.SteuerdatenSteuernummer) & "', AusweisDukument = '" & _
                        SqlText(Me.AusweisDukument) & "', AusweisNummer = '" & _
                        SqlText(Me.AusweisNummer) & "', AusweisBehörde = '" & _
                        SqlText(Me.AusweisBehörde) & "', AusweisAusstellungsort = '" & _
                        SqlText(Me.AusweisAusstellungsort) & "', AusweisAusstellungsdatum = '" & _
                        SqlText(Me.AusweisAusstellungsdatum) & "', AusweisGueltigBis = '" & _
                        SqlText(Me.AusweisGueltigBis) & "', Sperre_EMail = " & _
                        Me.Sperre_EMail & ", Sperre_Telefax = " & _
                        Me.Sperre_Telefax & ", Sperre_Brief = " & _
                        Me.Sperre_Brief & ", Sperre_Telefon = " & _
                        Me.Sperre_Telefon & ", Sperre_SMS = " & _
                        Me.Sperre_SMS & ", Beruf = '" & _
                        SqlText(Me.Beruf) & "', Prioritaet = '" & _
                        SqlText(Me.Prioritaet) & "', AdressartASP = '" & _
                        SqlText(Me.AdressartASP) & "', GEBMonat = " & _
                        Me.GEBMonat & ", SBJN = " & _
                        Me.SBJN & ", webkundejn = " & _
                        Me.webkundejn & ", webshoppwd = '" & _
                        SqlText(Me.webshoppwd) & "', GeprueftJN = " & _
                        Me.GeprueftJN & " WHERE Zähler = " & _
                        Me.Zähler & ";"
        End If

        ' The statement runs once. The object's fields are not reloaded afterwards, so values the
        ' database might set for itself, such as TStamp, stay as they were in memory.
        Return altatec.Database.MySql.ExecuteNonQuery(sSqlQuery, Datenbank)

    End Function

    ''' <summary>
    ''' Removes the row whose Zähler equals this object's key. It uses the Database passed in, not
    ''' the one the loader stored on the object. The object itself is unchanged, so a later Update
    ''' with AnlegenWennNeu = True would insert it again under the same key.
    ''' </summary>
    Function Delete(Datenbank As altatec.Database.Database) As Boolean

        ' Zähler is appended as plain digits. For an object still at -1 the statement reads DELETE
        ' FROM ansprechpartner WHERE Zähler = -1.
        Dim SQLQuery As String = "DELETE FROM ansprechpartner WHERE Zähler = " & Me.Zähler

        Return altatec.Database.MySql.ExecuteNonQuery(SQLQuery, Datenbank)

    End Function

    ''' <summary>
    ''' Prepares a string to sit between single quotes in the hand-built SQL of Update. Nothing
    ''' becomes empty text, so a NULL read by the loader is saved back as ''. Any other value goes
    ''' through MySqlHelper.EscapeString, which puts a backslash before quotes and backslashes; for
    ''' example, it's becomes it\'s and stays inside its quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Handling Nothing here is needed because every unloaded or NULL text property holds
        ' Nothing, and each of them is passed through this function on every save.
        If value Is Nothing Then Return String.Empty
        ' Global. makes the name resolve to the MySql.Data library rather than to
        ' altatec.Database.MySql, which the file's Imports make reachable under the same short
        ' name MySql.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

#End Region


End Class
