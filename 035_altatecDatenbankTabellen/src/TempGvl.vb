' Maps rows of the MySQL table tempgvl onto bindable objects. Each object holds ten identifying
' and descriptive columns, 53 numbered pairs of Double values (Umsatz and Menge), a TStamp and an
' Artikelbezeichnung. Gettempgvl builds one SELECT, turns each result row into a fresh instance
' through the property setters, and stamps it with the Database it was read from. Update and
' Delete use the object's Nummer as the row key. Update decides between INSERT and UPDATE and
' draws a new Nummer when the object still carries the -1 marker. SQL text is assembled by
' concatenation, with strings passed through SqlText and Doubles through SqlZahl.
Imports MySql.Data.MySqlClient
''' <summary>
''' One instance stands for one tempgvl row keyed by Nummer. The base class supplies
''' NotifyPropertyChanged, which every setter calls, and the Database property that Gettempgvl
''' assigns to each loaded object.
''' </summary>
Public Class tempgvl
    Inherits altatec.MVVM.EntitieBase
    ' Diese Tabelle dient der temporären Speicherung von Gesamtverkaufsliste


    Public Sub New()
        ' -1 marks an object without a row number. Update replaces it with a counter value when it
        ' has to insert. Objects built by Gettempgvl keep it when the Nummer column is NULL or was
        ' not selected.
        _Nummer = -1
    End Sub

    ''' <summary>
    ''' Builds a fully populated object from 118 values. The zero-based position of each parameter
    ''' equals that column's ordinal in a "*" load, from nummer at 0 to artikelbezeichnung at 117.
    ''' Fields are written directly, bypassing the setters, so no change notification fires during
    ''' construction. Database is not assigned here.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal kundennummer As String, ByVal kundenname As String, ByVal iartikelnummer As Long, ByVal artikelnummer As String, ByVal computername As String, ByVal anwender As String, ByVal jahr As String, ByVal vertreter As String, ByVal umsatz01 As Double, ByVal menge01 As Double, ByVal umsatz02 As Double, ByVal menge02 As Double, ByVal umsatz03 As Double, ByVal menge03 As Double, ByVal umsatz04 As Double, ByVal menge04 As Double, ByVal umsatz05 As Double, ByVal menge05 As Double, ByVal umsatz06 As Double, ByVal menge06 As Double, ByVal umsatz07 As Double, ByVal menge07 As Double, ByVal umsatz08 As Double, ByVal menge08 As Double, ByVal umsatz09 As Double, ByVal menge09 As Double, ByVal umsatz10 As Double, ByVal menge10 As Double, ByVal umsatz11 As Double, ByVal menge11 As Double, ByVal umsatz12 As Double, ByVal menge12 As Double, ByVal umsatz13 As Double, ByVal menge13 As Double, ByVal umsatz14 As Double, ByVal menge14 As Double, ByVal umsatz15 As Double, ByVal menge15 As Double, ByVal umsatz16 As Double, ByVal menge16 As Double, ByVal umsatz17 As Double, ByVal menge17 As Double, ByVal umsatz18 As Double, ByVal menge18 As Double, ByVal umsatz19 As Double, ByVal menge19 As Double, ByVal umsatz20 As Double, ByVal menge20 As Double, ByVal umsatz21 As Double, ByVal menge21 As Double, ByVal umsatz22 As Double, ByVal menge22 As Double, ByVal umsatz23 As Double, ByVal menge23 As Double, ByVal umsatz24 As Double, ByVal menge24 As Double, ByVal umsatz25 As Double, ByVal menge25 As Double, ByVal umsatz26 As Double, ByVal menge26 As Double, ByVal umsatz27 As Double, ByVal menge27 As Double, ByVal umsatz28 As Double, ByVal menge28 As Double, ByVal umsatz29 As Double, ByVal menge29 As Double, ByVal umsatz30 As Double, ByVal menge30 As Double, ByVal umsatz31 As Double, ByVal menge31 As Double, ByVal umsatz32 As Double, ByVal menge32 As Double, ByVal umsatz33 As Double, ByVal menge33 As Double, ByVal umsatz34 As Double, ByVal menge34 As Double, ByVal umsatz35 As Double, ByVal menge35 As Double, ByVal umsatz36 As Double, ByVal menge36 As Double, ByVal umsatz37 As Double, ByVal menge37 As Double, ByVal umsatz38 As Double, ByVal menge38 As Double, ByVal umsatz39 As Double, ByVal menge39 As Double, ByVal umsatz40 As Double, ByVal menge40 As Double, ByVal umsatz41 As Double, ByVal menge41 As Double, ByVal umsatz42 As Double, ByVal menge42 As Double, ByVal umsatz43 As Double, ByVal menge43 As Double, ByVal umsatz44 As Double, ByVal menge44 As Double, ByVal umsatz45 As Double, ByVal menge45 As Double, ByVal umsatz46 As Double, ByVal menge46 As Double, ByVal umsatz47 As Double, ByVal menge47 As Double, ByVal umsatz48 As Double, ByVal menge48 As Double, ByVal umsatz49 As Double, ByVal menge49 As Double, ByVal umsatz50 As Double, ByVal menge50 As Double, ByVal umsatz51 As Double, ByVal menge51 As Double, ByVal umsatz52 As Double, ByVal menge52 As Double, ByVal umsatz53 As Double, ByVal menge53 As Double, ByVal tstamp As Date, ByVal artikelbezeichnung As String)
        _Nummer = -1
        ' The caller's nummer is kept as given. Passing -1 makes Update draw a fresh number if it
        ' ends up inserting, while any other value is inserted unchanged.
        _Nummer = nummer
        ' The emisnummer parameter fills ALTATECNummer. Gettempgvl likewise accepts EMISNUMMER as
        ' a field name for this same property.
        _ALTATECNummer = emisnummer
        _Kundennummer = kundennummer
        _Kundenname = kundenname
        _iArtikelnummer = iartikelnummer
        _Artikelnummer = artikelnummer
        _Computername = computername
        _Anwender = anwender
        _Jahr = jahr
        _Vertreter = vertreter
        ' Month pairs are copied in Umsatz-then-Menge order, 01 through 53, the same interleaving
        ' the table columns and the INSERT value list use.
        _Umsatz01 = umsatz01
        _Menge01 = menge01
        _Umsatz02 = umsatz02
        _Menge02 = menge02
        _Umsatz03 = umsatz03
        _Menge03 = menge03
        _Umsatz04 = umsatz04
        _Menge04 = menge04
        _Umsatz05 = umsatz05
        _Menge05 = menge05
        _Umsatz06 = umsatz06
        _Menge06 = menge06
        _Umsatz07 = umsatz07
        _Menge07 = menge07
        _Umsatz08 = umsatz08
        _Menge08 = menge08
        _Umsatz09 = umsatz09
        _Menge09 = menge09
        _Umsatz10 = umsatz10
        _Menge10 = menge10
        _Umsatz11 = umsatz11
        _Menge11 = menge11
        _Umsatz12 = umsatz12
        _Menge12 = menge12
        _Umsatz13 = umsatz13
        _Menge13 = menge13
        _Umsatz14 = umsatz14
        _Menge14 = menge14
        _Umsatz15 = umsatz15
        _Menge15 = menge15
        _Umsatz16 = umsatz16
        _Menge16 = menge16
        _Umsatz17 = umsatz17
        _Menge17 = menge17
        _Umsatz18 = umsatz18
        _Menge18 = menge18
        _Umsatz19 = umsatz19
        _Menge19 = menge19
        _Umsatz20 = umsatz20
        _Menge20 = menge20
        _Umsatz21 = umsatz21
        _Menge21 = menge21
        _Umsatz22 = umsatz22
        _Menge22 = menge22
        _Umsatz23 = umsatz23
        _Menge23 = menge23
        _Umsatz24 = umsatz24
        _Menge24 = menge24
        _Umsatz25 = umsatz25
        _Menge25 = menge25
        _Umsatz26 = umsatz26
        _Menge26 = menge26
        _Umsatz27 = umsatz27
        _Menge27 = menge27
        _Umsatz28 = umsatz28
        _Menge28 = menge28
        _Umsatz29 = umsatz29
        _Menge29 = menge29
        _Umsatz30 = umsatz30
        _Menge30 = menge30
        _Umsatz31 = umsatz31
        _Menge31 = menge31
        _Umsatz32 = umsatz32
        _Menge32 = menge32
        _Umsatz33 = umsatz33
        _Menge33 = menge33
        _Umsatz34 = umsatz34
        _Menge34 = menge34
        _Umsatz35 = umsatz35
        _Menge35 = menge35
        _Umsatz36 = umsatz36
        _Menge36 = menge36
        _Umsatz37 = umsatz37
        _Menge37 = menge37
        _Umsatz38 = umsatz38
        _Menge38 = menge38
        _Umsatz39 = umsatz39
        _Menge39 = menge39
        _Umsatz40 = umsatz40
        _Menge40 = menge40
        _Umsatz41 = umsatz41
        _Menge41 = menge41
        _Umsatz42 = umsatz42
        _Menge42 = menge42
        _Umsatz43 = umsatz43
        _Menge43 = menge43
        _Umsatz44 = umsatz44
        _Menge44 = menge44
        _Umsatz45 = umsatz45
        _Menge45 = menge45
        _Umsatz46 = umsatz46
        _Menge46 = menge46
        _Umsatz47 = umsatz47
        _Menge47 = menge47
        _Umsatz48 = umsatz48
        _Menge48 = menge48
        _Umsatz49 = umsatz49
        _Menge49 = menge49
        _Umsatz50 = umsatz50
        _Menge50 = menge50
        _Umsatz51 = umsatz51
        _Menge51 = menge51
        _Umsatz52 = umsatz52
        _Menge52 = menge52
        ' Pair 53 is the last month pair: Umsatz53 is parameter 114 and Menge53 is parameter 115.
        _Umsatz53 = umsatz53
        _Menge53 = menge53
        ' The timestamp is only kept in memory here, because Update writes no TStamp column, so a
        ' value passed in is never stored by this class.
        _TStamp = tstamp
        ' As the last parameter, artikelbezeichnung lines up with ordinal 117, the final column
        ' read in a "*" load.
        _Artikelbezeichnung = artikelbezeichnung
    End Sub

#Region " Felder "

    ''' <summary>
    ''' All fields are assigned directly only by the constructors. Every other write goes through
    ''' the properties so listeners are notified. Nummer is the single key shared by Update's
    ''' existence check, its WHERE clause and Delete.
    ''' </summary>
    Private _Nummer As Long
    ''' <summary>
    ''' Written unquoted as a Long literal by Update, so it never passes through SqlText or SqlZahl.
    ''' </summary>
    Private _ALTATECNummer As Long
    ''' <summary>
    ''' String fields default to Nothing. Update turns Nothing into an empty SQL string, so after a
    ''' save and reload they come back as "" rather than Nothing.
    ''' </summary>
    Private _Kundennummer As String
    Private _Kundenname As String
    ''' <summary>
    ''' Long counterpart next to the text Artikelnummer. Nothing in this class keeps the two
    ''' consistent.
    ''' </summary>
    Private _iArtikelnummer As Long
    Private _Artikelnummer As String
    Private _Computername As String
    Private _Anwender As String
    ''' <summary>
    ''' Jahr is held as text, so it is quoted when saved and read through ToString regardless of the
    ''' column's database type.
    ''' </summary>
    Private _Jahr As String
    Private _Vertreter As String
    ''' <summary>
    ''' 106 Double fields follow as Umsatz/Menge pairs numbered 01 to 53, each 0 until set. Pair k
    ''' sits at column ordinals 8+2k and 9+2k, so pair 1 is at 10/11 and pair 53 at 114/115.
    ''' </summary>
    Private _Umsatz01 As Double
    Private _Menge01 As Double
    Private _Umsatz02 As Double
    Private _Menge02 As Double
    Private _Umsatz03 As Double
    Private _Menge03 As Double
    Private _Umsatz04 As Double
    Private _Menge04 As Double
    Private _Umsatz05 As Double
    Private _Menge05 As Double
    Private _Umsatz06 As Double
    Private _Menge06 As Double
    Private _Umsatz07 As Double
    Private _Menge07 As Double
    Private _Umsatz08 As Double
    Private _Menge08 As Double
    Private _Umsatz09 As Double
    Private _Menge09 As Double
    Private _Umsatz10 As Double
    Private _Menge10 As Double
    Private _Umsatz11 As Double
    Private _Menge11 As Double
    Private _Umsatz12 As Double
    Private _Menge12 As Double
    Private _Umsatz13 As Double
    Private _Menge13 As Double
    Private _Umsatz14 As Double
    Private _Menge14 As Double
    Private _Umsatz15 As Double
    Private _Menge15 As Double
    Private _Umsatz16 As Double
    Private _Menge16 As Double
    Private _Umsatz17 As Double
    Private _Menge17 As Double
    Private _Umsatz18 As Double
    Private _Menge18 As Double
    Private _Umsatz19 As Double
    Private _Menge19 As Double
    Private _Umsatz20 As Double
    Private _Menge20 As Double
    Private _Umsatz21 As Double
    Private _Menge21 As Double
    Private _Umsatz22 As Double
    Private _Menge22 As Double
    Private _Umsatz23 As Double
    Private _Menge23 As Double
    Private _Umsatz24 As Double
    Private _Menge24 As Double
    Private _Umsatz25 As Double
    Private _Menge25 As Double
    Private _Umsatz26 As Double
    Private _Menge26 As Double
    Private _Umsatz27 As Double
    Private _Menge27 As Double
    Private _Umsatz28 As Double
    Private _Menge28 As Double
    Private _Umsatz29 As Double
    Private _Menge29 As Double
    Private _Umsatz30 As Double
    Private _Menge30 As Double
    Private _Umsatz31 As Double
    Private _Menge31 As Double
    Private _Umsatz32 As Double
    Private _Menge32 As Double
    Private _Umsatz33 As Double
    Private _Menge33 As Double
    Private _Umsatz34 As Double
    Private _Menge34 As Double
    Private _Umsatz35 As Double
    Private _Menge35 As Double
    Private _Umsatz36 As Double
    Private _Menge36 As Double
    Private _Umsatz37 As Double
    Private _Menge37 As Double
    Private _Umsatz38 As Double
    Private _Menge38 As Double
    Private _Umsatz39 As Double
    Private _Menge39 As Double
    Private _Umsatz40 As Double
    Private _Menge40 As Double
    Private _Umsatz41 As Double
    Private _Menge41 As Double
    Private _Umsatz42 As Double
    Private _Menge42 As Double
    Private _Umsatz43 As Double
    Private _Menge43 As Double
    Private _Umsatz44 As Double
    Private _Menge44 As Double
    Private _Umsatz45 As Double
    Private _Menge45 As Double
    Private _Umsatz46 As Double
    Private _Menge46 As Double
    Private _Umsatz47 As Double
    Private _Menge47 As Double
    Private _Umsatz48 As Double
    Private _Menge48 As Double
    Private _Umsatz49 As Double
    Private _Menge49 As Double
    Private _Umsatz50 As Double
    Private _Menge50 As Double
    Private _Umsatz51 As Double
    Private _Menge51 As Double
    Private _Umsatz52 As Double
    Private _Menge52 As Double
    Private _Umsatz53 As Double
    Private _Menge53 As Double
    ''' <summary>
    ''' TStamp keeps its default Date value unless a load or the full constructor sets it. No SQL
    ''' statement in this class writes it.
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' Last column, at ordinal 117, which the "*" load reads after TStamp.
    ''' </summary>
    Private _Artikelbezeichnung As String

#End Region

#Region " Properties "

    ''' <summary>
    ''' Changing Nummer on a loaded object retargets Update's existence check, its WHERE clause and
    ''' Delete at a different row. Update itself assigns through this setter when it allocates a
    ''' number, so listeners see that change.
    ''' </summary>
    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The property name is passed as an unchecked string literal, so renaming the property
            ' means changing this text too. The setter notifies even when the value is unchanged.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Filled by Gettempgvl from the column ALTATECNummer whether the field list names
    ''' ALTATECNUMMER or EMISNUMMER.
    ''' </summary>
    Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, so leading zeros or letters survive a round trip. Update wraps it in single
    ''' quotes after escaping it through SqlText.
    ''' </summary>
    Property Kundennummer() As String
        Get
            Return _Kundennummer
        End Get
        Set(ByVal value As String)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property

    ''' <summary>
    ''' A Nothing value here is stored as '' by Update. A later Gettempgvl returns an empty string,
    ''' not Nothing.
    ''' </summary>
    Property Kundenname() As String
        Get
            Return _Kundenname
        End Get
        Set(ByVal value As String)
            _Kundenname = value
            NotifyPropertyChanged("Kundenname")
        End Set
    End Property

    ''' <summary>
    ''' Written as a bare Long literal. Gettempgvl matches it only under the trimmed name
    ''' IARTIKELNUMMER, which the ARTIKELNUMMER Case never captures.
    ''' </summary>
    Property iArtikelnummer() As Long
        Get
            Return _iArtikelnummer
        End Get
        Set(ByVal value As Long)
            _iArtikelnummer = value
            NotifyPropertyChanged("iArtikelnummer")
        End Set
    End Property

    ''' <summary>
    ''' Separate from iArtikelnummer: the field-list reader needs the exact upper-cased name
    ''' ARTIKELNUMMER to fill it.
    ''' </summary>
    Property Artikelnummer() As String
        Get
            Return _Artikelnummer
        End Get
        Set(ByVal value As String)
            _Artikelnummer = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    ''' <summary>
    ''' Plain text column that no code here fills automatically. Callers must set it before Update
    ''' if the row needs it.
    ''' </summary>
    Property Computername() As String
        Get
            Return _Computername
        End Get
        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    ''' <summary>
    ''' Like Computername, a caller-supplied text saved through SqlText. Nothing becomes an empty
    ''' string in the table.
    ''' </summary>
    Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property

    ''' <summary>
    ''' Typed as String, not a number: Update writes it between quotes, and loading converts
    ''' whatever the column holds with ToString.
    ''' </summary>
    Property Jahr() As String
        Get
            Return _Jahr
        End Get
        Set(ByVal value As String)
            _Jahr = value
            NotifyPropertyChanged("Jahr")
        End Set
    End Property

    ''' <summary>
    ''' Text column at ordinal 9, the last of the ten leading columns before the first month pair.
    ''' </summary>
    Property Vertreter() As String
        Get
            Return _Vertreter
        End Get
        Set(ByVal value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
    End Property

    ''' <summary>
    ''' Pair 01 is read from ordinals 10 (Umsatz01) and 11 (Menge01) in a "*" load, that is 8+2×1
    ''' and 9+2×1. In Update the pair is formatted through SqlZahl rather than concatenated
    ''' directly.
    ''' </summary>
    Property Umsatz01() As Double
        Get
            Return _Umsatz01
        End Get
        Set(ByVal value As Double)
            _Umsatz01 = value
            NotifyPropertyChanged("Umsatz01")
        End Set
    End Property

    ''' <summary>
    ''' Shares the Double type and the SqlZahl formatting with its Umsatz partner. The class never
    ''' compares or derives one from the other.
    ''' </summary>
    Property Menge01() As Double
        Get
            Return _Menge01
        End Get
        Set(ByVal value As Double)
            _Menge01 = value
            NotifyPropertyChanged("Menge01")
        End Set
    End Property

    ''' <summary>
    ''' Pair 02 occupies ordinals 12 and 13 (8+2×2, 9+2×2) when Gettempgvl reads positionally.
    ''' </summary>
    Property Umsatz02() As Double
        Get
            Return _Umsatz02
        End Get
        Set(ByVal value As Double)
            _Umsatz02 = value
            NotifyPropertyChanged("Umsatz02")
        End Set
    End Property

    Property Menge02() As Double
        Get
            Return _Menge02
        End Get
        Set(ByVal value As Double)
            _Menge02 = value
            NotifyPropertyChanged("Menge02")
        End Set
    End Property

    ''' <summary>
    ''' Pair 03: ordinals 14 and 15 in the "*" read. The same numbers are the zero-based constructor
    ''' parameter positions.
    ''' </summary>
    Property Umsatz03() As Double
        Get
            Return _Umsatz03
        End Get
        Set(ByVal value As Double)
            _Umsatz03 = value
            NotifyPropertyChanged("Umsatz03")
        End Set
    End Property

    Property Menge03() As Double
        Get
            Return _Menge03
        End Get
        Set(ByVal value As Double)
            _Menge03 = value
            NotifyPropertyChanged("Menge03")
        End Set
    End Property

    ''' <summary>
    ''' Pair 04 maps to ordinals 16 and 17. Inserting a column before it in the table would shift
    ''' every pair from here on.
    ''' </summary>
    Property Umsatz04() As Double
        Get
            Return _Umsatz04
        End Get
        Set(ByVal value As Double)
            _Umsatz04 = value
            NotifyPropertyChanged("Umsatz04")
        End Set
    End Property

    Property Menge04() As Double
        Get
            Return _Menge04
        End Get
        Set(ByVal value As Double)
            _Menge04 = value
            NotifyPropertyChanged("Menge04")
        End Set
    End Property

    ''' <summary>
    ''' Pair 05 sits at ordinals 18 and 19 (8+2×5, 9+2×5).
    ''' </summary>
    Property Umsatz05() As Double
        Get
            Return _Umsatz05
        End Get
        Set(ByVal value As Double)
            _Umsatz05 = value
            NotifyPropertyChanged("Umsatz05")
        End Set
    End Property

    Property Menge05() As Double
        Get
            Return _Menge05
        End Get
        Set(ByVal value As Double)
            _Menge05 = value
            NotifyPropertyChanged("Menge05")
        End Set
    End Property

    ''' <summary>
    ''' Pair 06: Umsatz06 at ordinal 20, Menge06 at 21.
    ''' </summary>
    Property Umsatz06() As Double
        Get
            Return _Umsatz06
        End Get
        Set(ByVal value As Double)
            _Umsatz06 = value
            NotifyPropertyChanged("Umsatz06")
        End Set
    End Property

    Property Menge06() As Double
        Get
            Return _Menge06
        End Get
        Set(ByVal value As Double)
            _Menge06 = value
            NotifyPropertyChanged("Menge06")
        End Set
    End Property

    ''' <summary>
    ''' Pair 07 is checked for NULL at ordinals 22 and 23 and then read by column name.
    ''' </summary>
    Property Umsatz07() As Double
        Get
            Return _Umsatz07
        End Get
        Set(ByVal value As Double)
            _Umsatz07 = value
            NotifyPropertyChanged("Umsatz07")
        End Set
    End Property

    Property Menge07() As Double
        Get
            Return _Menge07
        End Get
        Set(ByVal value As Double)
            _Menge07 = value
            NotifyPropertyChanged("Menge07")
        End Set
    End Property

    ''' <summary>
    ''' Pair 08 corresponds to ordinals 24 and 25. A field list naming UMSATZ08 reads it by name
    ''' instead.
    ''' </summary>
    Property Umsatz08() As Double
        Get
            Return _Umsatz08
        End Get
        Set(ByVal value As Double)
            _Umsatz08 = value
            NotifyPropertyChanged("Umsatz08")
        End Set
    End Property

    Property Menge08() As Double
        Get
            Return _Menge08
        End Get
        Set(ByVal value As Double)
            _Menge08 = value
            NotifyPropertyChanged("Menge08")
        End Set
    End Property

    ''' <summary>
    ''' Pair 09: ordinals 26 and 27, computed as 8+2×9 and 9+2×9.
    ''' </summary>
    Property Umsatz09() As Double
        Get
            Return _Umsatz09
        End Get
        Set(ByVal value As Double)
            _Umsatz09 = value
            NotifyPropertyChanged("Umsatz09")
        End Set
    End Property

    Property Menge09() As Double
        Get
            Return _Menge09
        End Get
        Set(ByVal value As Double)
            _Menge09 = value
            NotifyPropertyChanged("Menge09")
        End Set
    End Property

    ''' <summary>
    ''' Pair 10 sits at ordinals 28 and 29. From here on the two-digit suffix needs no leading zero
    ''' in the Case labels.
    ''' </summary>
    Property Umsatz10() As Double
        Get
            Return _Umsatz10
        End Get
        Set(ByVal value As Double)
            _Umsatz10 = value
            NotifyPropertyChanged("Umsatz10")
        End Set
    End Property

    Property Menge10() As Double
        Get
            Return _Menge10
        End Get
        Set(ByVal value As Double)
            _Menge10 = value
            NotifyPropertyChanged("Menge10")
        End Set
    End Property

    ''' <summary>
    ''' Pair 11: Umsatz11 at ordinal 30, Menge11 at 31.
    ''' </summary>
    Property Umsatz11() As Double
        Get
            Return _Umsatz11
        End Get
        Set(ByVal value As Double)
            _Umsatz11 = value
            NotifyPropertyChanged("Umsatz11")
        End Set
    End Property

    Property Menge11() As Double
        Get
            Return _Menge11
        End Get
        Set(ByVal value As Double)
            _Menge11 = value
            NotifyPropertyChanged("Menge11")
        End Set
    End Property

    ''' <summary>
    ''' Pair 12 maps to ordinals 32 and 33 in the positional load.
    ''' </summary>
    Property Umsatz12() As Double
        Get
            Return _Umsatz12
        End Get
        Set(ByVal value As Double)
            _Umsatz12 = value
            NotifyPropertyChanged("Umsatz12")
        End Set
    End Property

    Property Menge12() As Double
        Get
            Return _Menge12
        End Get
        Set(ByVal value As Double)
            _Menge12 = value
            NotifyPropertyChanged("Menge12")
        End Set
    End Property

    ''' <summary>
    ''' Pair 13: ordinals 34 and 35 (8+2×13, 9+2×13).
    ''' </summary>
    Property Umsatz13() As Double
        Get
            Return _Umsatz13
        End Get
        Set(ByVal value As Double)
            _Umsatz13 = value
            NotifyPropertyChanged("Umsatz13")
        End Set
    End Property

    Property Menge13() As Double
        Get
            Return _Menge13
        End Get
        Set(ByVal value As Double)
            _Menge13 = value
            NotifyPropertyChanged("Menge13")
        End Set
    End Property

    ''' <summary>
    ''' Pair 14 is read from ordinals 36 and 37 when sFelder is exactly "*".
    ''' </summary>
    Property Umsatz14() As Double
        Get
            Return _Umsatz14
        End Get
        Set(ByVal value As Double)
            _Umsatz14 = value
            NotifyPropertyChanged("Umsatz14")
        End Set
    End Property

    Property Menge14() As Double
        Get
            Return _Menge14
        End Get
        Set(ByVal value As Double)
            _Menge14 = value
            NotifyPropertyChanged("Menge14")
        End Set
    End Property

    ''' <summary>
    ''' Pair 15: ordinals 38 and 39, also its parameter positions in the full constructor.
    ''' </summary>
    Property Umsatz15() As Double
        Get
            Return _Umsatz15
        End Get
        Set(ByVal value As Double)
            _Umsatz15 = value
            NotifyPropertyChanged("Umsatz15")
        End Set
    End Property

    Property Menge15() As Double
        Get
            Return _Menge15
        End Get
        Set(ByVal value As Double)
            _Menge15 = value
            NotifyPropertyChanged("Menge15")
        End Set
    End Property

    ''' <summary>
    ''' Pair 16 occupies ordinals 40 and 41.
    ''' </summary>
    Property Umsatz16() As Double
        Get
            Return _Umsatz16
        End Get
        Set(ByVal value As Double)
            _Umsatz16 = value
            NotifyPropertyChanged("Umsatz16")
        End Set
    End Property

    Property Menge16() As Double
        Get
            Return _Menge16
        End Get
        Set(ByVal value As Double)
            _Menge16 = value
            NotifyPropertyChanged("Menge16")
        End Set
    End Property

    ''' <summary>
    ''' Pair 17: Umsatz17 at ordinal 42, Menge17 at 43.
    ''' </summary>
    Property Umsatz17() As Double
        Get
            Return _Umsatz17
        End Get
        Set(ByVal value As Double)
            _Umsatz17 = value
            NotifyPropertyChanged("Umsatz17")
        End Set
    End Property

    Property Menge17() As Double
        Get
            Return _Menge17
        End Get
        Set(ByVal value As Double)
            _Menge17 = value
            NotifyPropertyChanged("Menge17")
        End Set
    End Property

    ''' <summary>
    ''' Pair 18 maps to ordinals 44 and 45 (8+2×18, 9+2×18).
    ''' </summary>
    Property Umsatz18() As Double
        Get
            Return _Umsatz18
        End Get
        Set(ByVal value As Double)
            _Umsatz18 = value
            NotifyPropertyChanged("Umsatz18")
        End Set
    End Property

    Property Menge18() As Double
        Get
            Return _Menge18
        End Get
        Set(ByVal value As Double)
            _Menge18 = value
            NotifyPropertyChanged("Menge18")
        End Set
    End Property

    ''' <summary>
    ''' Pair 19: ordinals 46 and 47 in the "*" read.
    ''' </summary>
    Property Umsatz19() As Double
        Get
            Return _Umsatz19
        End Get
        Set(ByVal value As Double)
            _Umsatz19 = value
            NotifyPropertyChanged("Umsatz19")
        End Set
    End Property

    Property Menge19() As Double
        Get
            Return _Menge19
        End Get
        Set(ByVal value As Double)
            _Menge19 = value
            NotifyPropertyChanged("Menge19")
        End Set
    End Property

    ''' <summary>
    ''' Pair 20 sits at ordinals 48 and 49. A NULL in either column leaves the property at 0.
    ''' </summary>
    Property Umsatz20() As Double
        Get
            Return _Umsatz20
        End Get
        Set(ByVal value As Double)
            _Umsatz20 = value
            NotifyPropertyChanged("Umsatz20")
        End Set
    End Property

    Property Menge20() As Double
        Get
            Return _Menge20
        End Get
        Set(ByVal value As Double)
            _Menge20 = value
            NotifyPropertyChanged("Menge20")
        End Set
    End Property

    ''' <summary>
    ''' Pair 21: ordinals 50 and 51.
    ''' </summary>
    Property Umsatz21() As Double
        Get
            Return _Umsatz21
        End Get
        Set(ByVal value As Double)
            _Umsatz21 = value
            NotifyPropertyChanged("Umsatz21")
        End Set
    End Property

    Property Menge21() As Double
        Get
            Return _Menge21
        End Get
        Set(ByVal value As Double)
            _Menge21 = value
            NotifyPropertyChanged("Menge21")
        End Set
    End Property

    ''' <summary>
    ''' Pair 22 is at ordinals 52 and 53 (8+2×22, 9+2×22).
    ''' </summary>
    Property Umsatz22() As Double
        Get
            Return _Umsatz22
        End Get
        Set(ByVal value As Double)
            _Umsatz22 = value
            NotifyPropertyChanged("Umsatz22")
        End Set
    End Property

    Property Menge22() As Double
        Get
            Return _Menge22
        End Get
        Set(ByVal value As Double)
            _Menge22 = value
            NotifyPropertyChanged("Menge22")
        End Set
    End Property

    ''' <summary>
    ''' Pair 23: Umsatz23 at ordinal 54, Menge23 at 55.
    ''' </summary>
    Property Umsatz23() As Double
        Get
            Return _Umsatz23
        End Get
        Set(ByVal value As Double)
            _Umsatz23 = value
            NotifyPropertyChanged("Umsatz23")
        End Set
    End Property

    Property Menge23() As Double
        Get
            Return _Menge23
        End Get
        Set(ByVal value As Double)
            _Menge23 = value
            NotifyPropertyChanged("Menge23")
        End Set
    End Property

    ''' <summary>
    ''' Pair 24 maps to ordinals 56 and 57.
    ''' </summary>
    Property Umsatz24() As Double
        Get
            Return _Umsatz24
        End Get
        Set(ByVal value As Double)
            _Umsatz24 = value
            NotifyPropertyChanged("Umsatz24")
        End Set
    End Property

    Property Menge24() As Double
        Get
            Return _Menge24
        End Get
        Set(ByVal value As Double)
            _Menge24 = value
            NotifyPropertyChanged("Menge24")
        End Set
    End Property

    ''' <summary>
    ''' Pair 25: ordinals 58 and 59, roughly the middle of the 106 month columns.
    ''' </summary>
    Property Umsatz25() As Double
        Get
            Return _Umsatz25
        End Get
        Set(ByVal value As Double)
            _Umsatz25 = value
            NotifyPropertyChanged("Umsatz25")
        End Set
    End Property

    Property Menge25() As Double
        Get
            Return _Menge25
        End Get
        Set(ByVal value As Double)
            _Menge25 = value
            NotifyPropertyChanged("Menge25")
        End Set
    End Property

    ''' <summary>
    ''' Pair 26 occupies ordinals 60 and 61.
    ''' </summary>
    Property Umsatz26() As Double
        Get
            Return _Umsatz26
        End Get
        Set(ByVal value As Double)
            _Umsatz26 = value
            NotifyPropertyChanged("Umsatz26")
        End Set
    End Property

    Property Menge26() As Double
        Get
            Return _Menge26
        End Get
        Set(ByVal value As Double)
            _Menge26 = value
            NotifyPropertyChanged("Menge26")
        End Set
    End Property

    ''' <summary>
    ''' Pair 27: ordinals 62 and 63 (8+2×27, 9+2×27).
    ''' </summary>
    Property Umsatz27() As Double
        Get
            Return _Umsatz27
        End Get
        Set(ByVal value As Double)
            _Umsatz27 = value
            NotifyPropertyChanged("Umsatz27")
        End Set
    End Property

    Property Menge27() As Double
        Get
            Return _Menge27
        End Get
        Set(ByVal value As Double)
            _Menge27 = value
            NotifyPropertyChanged("Menge27")
        End Set
    End Property

    ''' <summary>
    ''' Pair 28 is read from ordinals 64 and 65 in a positional load.
    ''' </summary>
    Property Umsatz28() As Double
        Get
            Return _Umsatz28
        End Get
        Set(ByVal value As Double)
            _Umsatz28 = value
            NotifyPropertyChanged("Umsatz28")
        End Set
    End Property

    Property Menge28() As Double
        Get
            Return _Menge28
        End Get
        Set(ByVal value As Double)
            _Menge28 = value
            NotifyPropertyChanged("Menge28")
        End Set
    End Property

    ''' <summary>
    ''' Pair 29: Umsatz29 at ordinal 66, Menge29 at 67.
    ''' </summary>
    Property Umsatz29() As Double
        Get
            Return _Umsatz29
        End Get
        Set(ByVal value As Double)
            _Umsatz29 = value
            NotifyPropertyChanged("Umsatz29")
        End Set
    End Property

    Property Menge29() As Double
        Get
            Return _Menge29
        End Get
        Set(ByVal value As Double)
            _Menge29 = value
            NotifyPropertyChanged("Menge29")
        End Set
    End Property

    ''' <summary>
    ''' Pair 30 sits at ordinals 68 and 69.
    ''' </summary>
    Property Umsatz30() As Double
        Get
            Return _Umsatz30
        End Get
        Set(ByVal value As Double)
            _Umsatz30 = value
            NotifyPropertyChanged("Umsatz30")
        End Set
    End Property

    Property Menge30() As Double
        Get
            Return _Menge30
        End Get
        Set(ByVal value As Double)
            _Menge30 = value
            NotifyPropertyChanged("Menge30")
        End Set
    End Property

    ''' <summary>
    ''' Pair 31: ordinals 70 and 71.
    ''' </summary>
    Property Umsatz31() As Double
        Get
            Return _Umsatz31
        End Get
        Set(ByVal value As Double)
            _Umsatz31 = value
            NotifyPropertyChanged("Umsatz31")
        End Set
    End Property

    Property Menge31() As Double
        Get
            Return _Menge31
        End Get
        Set(ByVal value As Double)
            _Menge31 = value
            NotifyPropertyChanged("Menge31")
        End Set
    End Property

    ''' <summary>
    ''' Pair 32 maps to ordinals 72 and 73 (8+2×32, 9+2×32).
    ''' </summary>
    Property Umsatz32() As Double
        Get
            Return _Umsatz32
        End Get
        Set(ByVal value As Double)
            _Umsatz32 = value
            NotifyPropertyChanged("Umsatz32")
        End Set
    End Property

    Property Menge32() As Double
        Get
            Return _Menge32
        End Get
        Set(ByVal value As Double)
            _Menge32 = value
            NotifyPropertyChanged("Menge32")
        End Set
    End Property

    ''' <summary>
    ''' Pair 33: ordinals 74 and 75 in the "*" read.
    ''' </summary>
    Property Umsatz33() As Double
        Get
            Return _Umsatz33
        End Get
        Set(ByVal value As Double)
            _Umsatz33 = value
            NotifyPropertyChanged("Umsatz33")
        End Set
    End Property

    Property Menge33() As Double
        Get
            Return _Menge33
        End Get
        Set(ByVal value As Double)
            _Menge33 = value
            NotifyPropertyChanged("Menge33")
        End Set
    End Property

    ''' <summary>
    ''' Pair 34 occupies ordinals 76 and 77.
    ''' </summary>
    Property Umsatz34() As Double
        Get
            Return _Umsatz34
        End Get
        Set(ByVal value As Double)
            _Umsatz34 = value
            NotifyPropertyChanged("Umsatz34")
        End Set
    End Property

    Property Menge34() As Double
        Get
            Return _Menge34
        End Get
        Set(ByVal value As Double)
            _Menge34 = value
            NotifyPropertyChanged("Menge34")
        End Set
    End Property

    ''' <summary>
    ''' Pair 35: Umsatz35 at ordinal 78, Menge35 at 79.
    ''' </summary>
    Property Umsatz35() As Double
        Get
            Return _Umsatz35
        End Get
        Set(ByVal value As Double)
            _Umsatz35 = value
            NotifyPropertyChanged("Umsatz35")
        End Set
    End Property

    Property Menge35() As Double
        Get
            Return _Menge35
        End Get
        Set(ByVal value As Double)
            _Menge35 = value
            NotifyPropertyChanged("Menge35")
        End Set
    End Property

    ''' <summary>
    ''' Pair 36 is at ordinals 80 and 81.
    ''' </summary>
    Property Umsatz36() As Double
        Get
            Return _Umsatz36
        End Get
        Set(ByVal value As Double)
            _Umsatz36 = value
            NotifyPropertyChanged("Umsatz36")
        End Set
    End Property

    Property Menge36() As Double
        Get
            Return _Menge36
        End Get
        Set(ByVal value As Double)
            _Menge36 = value
            NotifyPropertyChanged("Menge36")
        End Set
    End Property

    ''' <summary>
    ''' Pair 37: ordinals 82 and 83 (8+2×37, 9+2×37).
    ''' </summary>
    Property Umsatz37() As Double
        Get
            Return _Umsatz37
        End Get
        Set(ByVal value As Double)
            _Umsatz37 = value
            NotifyPropertyChanged("Umsatz37")
        End Set
    End Property

    Property Menge37() As Double
        Get
            Return _Menge37
        End Get
        Set(ByVal value As Double)
            _Menge37 = value
            NotifyPropertyChanged("Menge37")
        End Set
    End Property

    ''' <summary>
    ''' Pair 38 maps to ordinals 84 and 85.
    ''' </summary>
    Property Umsatz38() As Double
        Get
            Return _Umsatz38
        End Get
        Set(ByVal value As Double)
            _Umsatz38 = value
            NotifyPropertyChanged("Umsatz38")
        End Set
    End Property

    Property Menge38() As Double
        Get
            Return _Menge38
        End Get
        Set(ByVal value As Double)
            _Menge38 = value
            NotifyPropertyChanged("Menge38")
        End Set
    End Property

    ''' <summary>
    ''' Pair 39: ordinals 86 and 87.
    ''' </summary>
    Property Umsatz39() As Double
        Get
            Return _Umsatz39
        End Get
        Set(ByVal value As Double)
            _Umsatz39 = value
            NotifyPropertyChanged("Umsatz39")
        End Set
    End Property

    Property Menge39() As Double
        Get
            Return _Menge39
        End Get
        Set(ByVal value As Double)
            _Menge39 = value
            NotifyPropertyChanged("Menge39")
        End Set
    End Property

    ''' <summary>
    ''' Pair 40 sits at ordinals 88 and 89.
    ''' </summary>
    Property Umsatz40() As Double
        Get
            Return _Umsatz40
        End Get
        Set(ByVal value As Double)
            _Umsatz40 = value
            NotifyPropertyChanged("Umsatz40")
        End Set
    End Property

    Property Menge40() As Double
        Get
            Return _Menge40
        End Get
        Set(ByVal value As Double)
            _Menge40 = value
            NotifyPropertyChanged("Menge40")
        End Set
    End Property

    ''' <summary>
    ''' Pair 41: Umsatz41 at ordinal 90, Menge41 at 91.
    ''' </summary>
    Property Umsatz41() As Double
        Get
            Return _Umsatz41
        End Get
        Set(ByVal value As Double)
            _Umsatz41 = value
            NotifyPropertyChanged("Umsatz41")
        End Set
    End Property

    Property Menge41() As Double
        Get
            Return _Menge41
        End Get
        Set(ByVal value As Double)
            _Menge41 = value
            NotifyPropertyChanged("Menge41")
        End Set
    End Property

    ''' <summary>
    ''' Pair 42 occupies ordinals 92 and 93 (8+2×42, 9+2×42).
    ''' </summary>
    Property Umsatz42() As Double
        Get
            Return _Umsatz42
        End Get
        Set(ByVal value As Double)
            _Umsatz42 = value
            NotifyPropertyChanged("Umsatz42")
        End Set
    End Property

    Property Menge42() As Double
        Get
            Return _Menge42
        End Get
        Set(ByVal value As Double)
            _Menge42 = value
            NotifyPropertyChanged("Menge42")
        End Set
    End Property

    ''' <summary>
    ''' Pair 43: ordinals 94 and 95.
    ''' </summary>
    Property Umsatz43() As Double
        Get
            Return _Umsatz43
        End Get
        Set(ByVal value As Double)
            _Umsatz43 = value
            NotifyPropertyChanged("Umsatz43")
        End Set
    End Property

    Property Menge43() As Double
        Get
            Return _Menge43
        End Get
        Set(ByVal value As Double)
            _Menge43 = value
            NotifyPropertyChanged("Menge43")
        End Set
    End Property

    ''' <summary>
    ''' Pair 44 is read from ordinals 96 and 97.
    ''' </summary>
    Property Umsatz44() As Double
        Get
            Return _Umsatz44
        End Get
        Set(ByVal value As Double)
            _Umsatz44 = value
            NotifyPropertyChanged("Umsatz44")
        End Set
    End Property

    Property Menge44() As Double
        Get
            Return _Menge44
        End Get
        Set(ByVal value As Double)
            _Menge44 = value
            NotifyPropertyChanged("Menge44")
        End Set
    End Property

    ''' <summary>
    ''' Pair 45: ordinals 98 and 99, the last pair below ordinal 100.
    ''' </summary>
    Property Umsatz45() As Double
        Get
            Return _Umsatz45
        End Get
        Set(ByVal value As Double)
            _Umsatz45 = value
            NotifyPropertyChanged("Umsatz45")
        End Set
    End Property

    Property Menge45() As Double
        Get
            Return _Menge45
        End Get
        Set(ByVal value As Double)
            _Menge45 = value
            NotifyPropertyChanged("Menge45")
        End Set
    End Property

    ''' <summary>
    ''' Pair 46: Umsatz46 at ordinal 100, Menge46 at 101.
    ''' </summary>
    Property Umsatz46() As Double
        Get
            Return _Umsatz46
        End Get
        Set(ByVal value As Double)
            _Umsatz46 = value
            NotifyPropertyChanged("Umsatz46")
        End Set
    End Property

    Property Menge46() As Double
        Get
            Return _Menge46
        End Get
        Set(ByVal value As Double)
            _Menge46 = value
            NotifyPropertyChanged("Menge46")
        End Set
    End Property

    ''' <summary>
    ''' Pair 47 maps to ordinals 102 and 103 (8+2×47, 9+2×47).
    ''' </summary>
    Property Umsatz47() As Double
        Get
            Return _Umsatz47
        End Get
        Set(ByVal value As Double)
            _Umsatz47 = value
            NotifyPropertyChanged("Umsatz47")
        End Set
    End Property

    Property Menge47() As Double
        Get
            Return _Menge47
        End Get
        Set(ByVal value As Double)
            _Menge47 = value
            NotifyPropertyChanged("Menge47")
        End Set
    End Property

    ''' <summary>
    ''' Pair 48: ordinals 104 and 105.
    ''' </summary>
    Property Umsatz48() As Double
        Get
            Return _Umsatz48
        End Get
        Set(ByVal value As Double)
            _Umsatz48 = value
            NotifyPropertyChanged("Umsatz48")
        End Set
    End Property

    Property Menge48() As Double
        Get
            Return _Menge48
        End Get
        Set(ByVal value As Double)
            _Menge48 = value
            NotifyPropertyChanged("Menge48")
        End Set
    End Property

    ''' <summary>
    ''' Pair 49 sits at ordinals 106 and 107.
    ''' </summary>
    Property Umsatz49() As Double
        Get
            Return _Umsatz49
        End Get
        Set(ByVal value As Double)
            _Umsatz49 = value
            NotifyPropertyChanged("Umsatz49")
        End Set
    End Property

    Property Menge49() As Double
        Get
            Return _Menge49
        End Get
        Set(ByVal value As Double)
            _Menge49 = value
            NotifyPropertyChanged("Menge49")
        End Set
    End Property

    ''' <summary>
    ''' Pair 50: ordinals 108 and 109.
    ''' </summary>
    Property Umsatz50() As Double
        Get
            Return _Umsatz50
        End Get
        Set(ByVal value As Double)
            _Umsatz50 = value
            NotifyPropertyChanged("Umsatz50")
        End Set
    End Property

    Property Menge50() As Double
        Get
            Return _Menge50
        End Get
        Set(ByVal value As Double)
            _Menge50 = value
            NotifyPropertyChanged("Menge50")
        End Set
    End Property

    ''' <summary>
    ''' Pair 51: Umsatz51 at ordinal 110, Menge51 at 111.
    ''' </summary>
    Property Umsatz51() As Double
        Get
            Return _Umsatz51
        End Get
        Set(ByVal value As Double)
            _Umsatz51 = value
            NotifyPropertyChanged("Umsatz51")
        End Set
    End Property

    Property Menge51() As Double
        Get
            Return _Menge51
        End Get
        Set(ByVal value As Double)
            _Menge51 = value
            NotifyPropertyChanged("Menge51")
        End Set
    End Property

    ''' <summary>
    ''' Pair 52 occupies ordinals 112 and 113 (8+2×52, 9+2×52).
    ''' </summary>
    Property Umsatz52() As Double
        Get
            Return _Umsatz52
        End Get
        Set(ByVal value As Double)
            _Umsatz52 = value
            NotifyPropertyChanged("Umsatz52")
        End Set
    End Property

    Property Menge52() As Double
        Get
            Return _Menge52
        End Get
        Set(ByVal value As Double)
            _Menge52 = value
            NotifyPropertyChanged("Menge52")
        End Set
    End Property

    ''' <summary>
    ''' Pair 53 is the last month pair, at ordinals 114 and 115. In the INSERT value list it is
    ''' followed directly by Artikelbezeichnung because TStamp is left out there.
    ''' </summary>
    Property Umsatz53() As Double
        Get
            Return _Umsatz53
        End Get
        Set(ByVal value As Double)
            _Umsatz53 = value
            NotifyPropertyChanged("Umsatz53")
        End Set
    End Property

    ''' <summary>
    ''' Menge53 at ordinal 115 closes the month block. TStamp follows at 116 in the positional read.
    ''' </summary>
    Property Menge53() As Double
        Get
            Return _Menge53
        End Get
        Set(ByVal value As Double)
            _Menge53 = value
            NotifyPropertyChanged("Menge53")
        End Set
    End Property

    ''' <summary>
    ''' Set only by loading through GetDateTime or by the full constructor. Update writes no TStamp,
    ''' so assigning it changes the object but not the table.
    ''' </summary>
    Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Escaped by SqlText and written last in both the INSERT and the UPDATE statement.
    ''' </summary>
    Property Artikelbezeichnung() As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

#End Region

#Region " Functions "
    ''' <summary>
    ''' Runs one SELECT on tempgvl and returns a new object per row. It uses no state of Me, so any
    ''' instance can serve as the entry point. sFelder is "*" or a comma list of column names.
    ''' WhereBediengung is an SQL condition without the WHERE keyword, or empty for all rows. With
    ''' "*" every column is copied, otherwise only listed names that a Case recognises. Other
    ''' properties keep their constructor defaults: Nummer -1, Doubles 0, strings Nothing.
    ''' </summary>
    Public Function Gettempgvl(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of tempgvl)
        ' Created before the query, so a call that finds no rows still returns an empty collection
        ' rather than Nothing.
        Dim AlleErgebnisse As New ObjectModel.ObservableCollection(Of tempgvl)
        altatecClient.Init(Nothing)
        Dim sSql As String = String.Empty
        ' Only used for the field-list path. For sFelder "tempgvl.Nummer, Umsatz01", ToUpper gives
        ' "TEMPGVL.NUMMER, UMSATZ01", Replace strips the prefix and Split yields "NUMMER" and "
        ' UMSATZ01". The leading space is trimmed in the loop. The SQL still receives sFelder
        ' unchanged. A Nothing sFelder fails here before any query runs.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("TEMPGVL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM tempgvl;"
            Else
                sSql = String.Format("SELECT * FROM tempgvl WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSql = String.Format("SELECT {0} FROM tempgvl;", sFelder)
            Else
                sSql = String.Format("SELECT {0} FROM tempgvl WHERE {1}; ", sFelder, WhereBediengung)

            End If
        End If

        ' WhereBediengung is placed verbatim after WHERE, so it must be valid SQL over tempgvl's
        ' columns, with any text literals quoted by the caller. Because VB's = treats Nothing as
        ' equal to String.Empty, a Nothing condition produces the unfiltered statement.
        If WhereBediengung = String.Empty Then
            sSql = String.Format("SELECT {0} FROM tempgvl;", sFelder)
        Else
            sSql = String.Format("SELECT {0} FROM tempgvl WHERE {1}; ", sFelder, WhereBediengung)

        End If

        ' The container built for sSql and Datenbank supplies the reader. Using disposes it when
        ' the loop ends or when an exception escapes, including a conversion failure in one of the
        ' reads below.
        Using Container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If Container.Reader.HasRows Then
                While Container.Reader.Read
                    ' Each row gets a fresh object, so a column that is NULL or not selected keeps
                    ' the default from the parameterless constructor. Every assignment below goes
                    ' through a setter and raises a change notification.
                    Dim neu As New tempgvl()
                    ' Only the exact string "*" takes the positional path. For "tempgvl.*", prefix
                    ' stripping leaves "*" in Felder, no Case matches it, and each object comes
                    ' back with only Database set.
                    If sFelder = "*" Then
                        ' NULL is tested by ordinal but the value is read by name, so this path
                        ' needs the table's physical column order to be exactly Nummer,
                        ' ALTATECNummer, … , Artikelbezeichnung. Pair k must sit at ordinals 8+2k
                        ' and 9+2k, for example 22 and 23 for pair 7.
                        If Not Container.Reader.IsDBNull(0) Then neu.Nummer = Container.Reader("Nummer")
                        ' Reader values arrive as Object and are converted implicitly to the
                        ' property type. A value that cannot become a Long throws and ends the
                        ' whole call with no partial result.
                        If Not Container.Reader.IsDBNull(1) Then neu.ALTATECNummer = Container.Reader("ALTATECNummer")
                        ' ToString makes the text properties accept any column type; a numeric
                        ' customer column would come back as its string form.
                        If Not Container.Reader.IsDBNull(2) Then neu.Kundennummer = Container.Reader("Kundennummer").ToString
                        If Not Container.Reader.IsDBNull(3) Then neu.Kundenname = Container.Reader("Kundenname").ToString
                        If Not Container.Reader.IsDBNull(4) Then neu.iArtikelnummer = Container.Reader("iArtikelnummer")
                        If Not Container.Reader.IsDBNull(5) Then neu.Artikelnummer = Container.Reader("Artikelnummer").ToString
                        If Not Container.Reader.IsDBNull(6) Then neu.Computername = Container.Reader("Computername").ToString
                        If Not Container.Reader.IsDBNull(7) Then neu.Anwender = Container.Reader("Anwender").ToString
                        If Not Container.Reader.IsDBNull(8) Then neu.Jahr = Container.Reader("Jahr").ToString
                        If Not Container.Reader.IsDBNull(9) Then neu.Vertreter = Container.Reader("Vertreter").ToString
                        ' The month block starts at ordinal 10 and alternates Umsatz and Menge up
                        ' to ordinal 115.
                        If Not Container.Reader.IsDBNull(10) Then neu.Umsatz01 = Container.Reader("Umsatz01")
                        If Not Container.Reader.IsDBNull(11) Then neu.Menge01 = Container.Reader("Menge01")
                        If Not Container.Reader.IsDBNull(12) Then neu.Umsatz02 = Container.Reader("Umsatz02")
                        If Not Container.Reader.IsDBNull(13) Then neu.Menge02 = Container.Reader("Menge02")
                        If Not Container.Reader.IsDBNull(14) Then neu.Umsatz03 = Container.Reader("Umsatz03")
                        If Not Container.Reader.IsDBNull(15) Then neu.Menge03 = Container.Reader("Menge03")
                        If Not Container.Reader.IsDBNull(16) Then neu.Umsatz04 = Container.Reader("Umsatz04")
                        If Not Container.Reader.IsDBNull(17) Then neu.Menge04 = Container.Reader("Menge04")
                        If Not Container.Reader.IsDBNull(18) Then neu.Umsatz05 = Container.Reader("Umsatz05")
                        If Not Container.Reader.IsDBNull(19) Then neu.Menge05 = Container.Reader("Menge05")
                        If Not Container.Reader.IsDBNull(20) Then neu.Umsatz06 = Container.Reader("Umsatz06")
                        If Not Container.Reader.IsDBNull(21) Then neu.Menge06 = Container.Reader("Menge06")
                        If Not Container.Reader.IsDBNull(22) Then neu.Umsatz07 = Container.Reader("Umsatz07")
                        If Not Container.Reader.IsDBNull(23) Then neu.Menge07 = Container.Reader("Menge07")
                        If Not Container.Reader.IsDBNull(24) Then neu.Umsatz08 = Container.Reader("Umsatz08")
                        If Not Container.Reader.IsDBNull(25) Then neu.Menge08 = Container.Reader("Menge08")
                        If Not Container.Reader.IsDBNull(26) Then neu.Umsatz09 = Container.Reader("Umsatz09")
                        If Not Container.Reader.IsDBNull(27) Then neu.Menge09 = Container.Reader("Menge09")
                        If Not Container.Reader.IsDBNull(28) Then neu.Umsatz10 = Container.Reader("Umsatz10")
                        If Not Container.Reader.IsDBNull(29) Then neu.Menge10 = Container.Reader("Menge10")
                        If Not Container.Reader.IsDBNull(30) Then neu.Umsatz11 = Container.Reader("Umsatz11")
                        If Not Container.Reader.IsDBNull(31) Then neu.Menge11 = Container.Reader("Menge11")
                        If Not Container.Reader.IsDBNull(32) Then neu.Umsatz12 = Container.Reader("Umsatz12")
                        If Not Container.Reader.IsDBNull(33) Then neu.Menge12 = Container.Reader("Menge12")
                        If Not Container.Reader.IsDBNull(34) Then neu.Umsatz13 = Container.Reader("Umsatz13")
                        If Not Container.Reader.IsDBNull(35) Then neu.Menge13 = Container.Reader("Menge13")
                        If Not Container.Reader.IsDBNull(36) Then neu.Umsatz14 = Container.Reader("Umsatz14")
                        If Not Container.Reader.IsDBNull(37) Then neu.Menge14 = Container.Reader("Menge14")
                        If Not Container.Reader.IsDBNull(38) Then neu.Umsatz15 = Container.Reader("Umsatz15")
                        If Not Container.Reader.IsDBNull(39) Then neu.Menge15 = Container.Reader("Menge15")
                        If Not Container.Reader.IsDBNull(40) Then neu.Umsatz16 = Container.Reader("Umsatz16")
                        If Not Container.Reader.IsDBNull(41) Then neu.Menge16 = Container.Reader("Menge16")
                        If Not Container.Reader.IsDBNull(42) Then neu.Umsatz17 = Container.Reader("Umsatz17")
                        If Not Container.Reader.IsDBNull(43) Then neu.Menge17 = Container.Reader("Menge17")
                        If Not Container.Reader.IsDBNull(44) Then neu.Umsatz18 = Container.Reader("Umsatz18")
                        If Not Container.Reader.IsDBNull(45) Then neu.Menge18 = Container.Reader("Menge18")
                        If Not Container.Reader.IsDBNull(46) Then neu.Umsatz19 = Container.Reader("Umsatz19")
                        If Not Container.Reader.IsDBNull(47) Then neu.Menge19 = Container.Reader("Menge19")
                        If Not Container.Reader.IsDBNull(48) Then neu.Umsatz20 = Container.Reader("Umsatz20")
                        If Not Container.Reader.IsDBNull(49) Then neu.Menge20 = Container.Reader("Menge20")
                        If Not Container.Reader.IsDBNull(50) Then neu.Umsatz21 = Container.Reader("Umsatz21")
                        If Not Container.Reader.IsDBNull(51) Then neu.Menge21 = Container.Reader("Menge21")
                        If Not Container.Reader.IsDBNull(52) Then neu.Umsatz22 = Container.Reader("Umsatz22")
                        If Not Container.Reader.IsDBNull(53) Then neu.Menge22 = Container.Reader("Menge22")
                        If Not Container.Reader.IsDBNull(54) Then neu.Umsatz23 = Container.Reader("Umsatz23")
                        If Not Container.Reader.IsDBNull(55) Then neu.Menge23 = Container.Reader("Menge23")
                        If Not Container.Reader.IsDBNull(56) Then neu.Umsatz24 = Container.Reader("Umsatz24")
                        If Not Container.Reader.IsDBNull(57) Then neu.Menge24 = Container.Reader("Menge24")
                        If Not Container.Reader.IsDBNull(58) Then neu.Umsatz25 = Container.Reader("Umsatz25")
                        If Not Container.Reader.IsDBNull(59) Then neu.Menge25 = Container.Reader("Menge25")
                        If Not Container.Reader.IsDBNull(60) Then neu.Umsatz26 = Container.Reader("Umsatz26")
                        If Not Container.Reader.IsDBNull(61) Then neu.Menge26 = Container.Reader("Menge26")
                        If Not Container.Reader.IsDBNull(62) Then neu.Umsatz27 = Container.Reader("Umsatz27")
                        If Not Container.Reader.IsDBNull(63) Then neu.Menge27 = Container.Reader("Menge27")
                        If Not Container.Reader.IsDBNull(64) Then neu.Umsatz28 = Container.Reader("Umsatz28")
                        If Not Container.Reader.IsDBNull(65) Then neu.Menge28 = Container.Reader("Menge28")
                        If Not Container.Reader.IsDBNull(66) Then neu.Umsatz29 = Container.Reader("Umsatz29")
                        If Not Container.Reader.IsDBNull(67) Then neu.Menge29 = Container.Reader("Menge29")
                        If Not Container.Reader.IsDBNull(68) Then neu.Umsatz30 = Container.Reader("Umsatz30")
                        If Not Container.Reader.IsDBNull(69) Then neu.Menge30 = Container.Reader("Menge30")
                        If Not Container.Reader.IsDBNull(70) Then neu.Umsatz31 = Container.Reader("Umsatz31")
                        If Not Container.Reader.IsDBNull(71) Then neu.Menge31 = Container.Reader("Menge31")
                        If Not Container.Reader.IsDBNull(72) Then neu.Umsatz32 = Container.Reader("Umsatz32")
                        If Not Container.Reader.IsDBNull(73) Then neu.Menge32 = Container.Reader("Menge32")
                        If Not Container.Reader.IsDBNull(74) Then neu.Umsatz33 = Container.Reader("Umsatz33")
                        If Not Container.Reader.IsDBNull(75) Then neu.Menge33 = Container.Reader("Menge33")
                        If Not Container.Reader.IsDBNull(76) Then neu.Umsatz34 = Container.Reader("Umsatz34")
                        If Not Container.Reader.IsDBNull(77) Then neu.Menge34 = Container.Reader("Menge34")
                        If Not Container.Reader.IsDBNull(78) Then neu.Umsatz35 = Container.Reader("Umsatz35")
                        If Not Container.Reader.IsDBNull(79) Then neu.Menge35 = Container.Reader("Menge35")
                        If Not Container.Reader.IsDBNull(80) Then neu.Umsatz36 = Container.Reader("Umsatz36")
                        If Not Container.Reader.IsDBNull(81) Then neu.Menge36 = Container.Reader("Menge36")
                        If Not Container.Reader.IsDBNull(82) Then neu.Umsatz37 = Container.Reader("Umsatz37")
                        If Not Container.Reader.IsDBNull(83) Then neu.Menge37 = Container.Reader("Menge37")
                        If Not Container.Reader.IsDBNull(84) Then neu.Umsatz38 = Container.Reader("Umsatz38")
                        If Not Container.Reader.IsDBNull(85) Then neu.Menge38 = Container.Reader("Menge38")
                        If Not Container.Reader.IsDBNull(86) Then neu.Umsatz39 = Container.Reader("Umsatz39")
                        If Not Container.Reader.IsDBNull(87) Then neu.Menge39 = Container.Reader("Menge39")
                        If Not Container.Reader.IsDBNull(88) Then neu.Umsatz40 = Container.Reader("Umsatz40")
                        If Not Container.Reader.IsDBNull(89) Then neu.Menge40 = Container.Reader("Menge40")
                        If Not Container.Reader.IsDBNull(90) Then neu.Umsatz41 = Container.Reader("Umsatz41")
                        If Not Container.Reader.IsDBNull(91) Then neu.Menge41 = Container.Reader("Menge41")
                        If Not Container.Reader.IsDBNull(92) Then neu.Umsatz42 = Container.Reader("Umsatz42")
                        If Not Container.Reader.IsDBNull(93) Then neu.Menge42 = Container.Reader("Menge42")
                        If Not Container.Reader.IsDBNull(94) Then neu.Umsatz43 = Container.Reader("Umsatz43")
                        If Not Container.Reader.IsDBNull(95) Then neu.Menge43 = Container.Reader("Menge43")
                        If Not Container.Reader.IsDBNull(96) Then neu.Umsatz44 = Container.Reader("Umsatz44")
                        If Not Container.Reader.IsDBNull(97) Then neu.Menge44 = Container.Reader("Menge44")
                        If Not Container.Reader.IsDBNull(98) Then neu.Umsatz45 = Container.Reader("Umsatz45")
                        If Not Container.Reader.IsDBNull(99) Then neu.Menge45 = Container.Reader("Menge45")
                        If Not Container.Reader.IsDBNull(100) Then neu.Umsatz46 = Container.Reader("Umsatz46")
                        If Not Container.Reader.IsDBNull(101) Then neu.Menge46 = Container.Reader("Menge46")
                        If Not Container.Reader.IsDBNull(102) Then neu.Umsatz47 = Container.Reader("Umsatz47")
                        If Not Container.Reader.IsDBNull(103) Then neu.Menge47 = Container.Reader("Menge47")
                        If Not Container.Reader.IsDBNull(104) Then neu.Umsatz48 = Container.Reader("Umsatz48")
                        If Not Container.Reader.IsDBNull(105) Then neu.Menge48 = Container.Reader("Menge48")
                        If Not Container.Reader.IsDBNull(106) Then neu.Umsatz49 = Container.Reader("Umsatz49")
                        If Not Container.Reader.IsDBNull(107) Then neu.Menge49 = Container.Reader("Menge49")
                        If Not Container.Reader.IsDBNull(108) Then neu.Umsatz50 = Container.Reader("Umsatz50")
                        If Not Container.Reader.IsDBNull(109) Then neu.Menge50 = Container.Reader("Menge50")
                        If Not Container.Reader.IsDBNull(110) Then neu.Umsatz51 = Container.Reader("Umsatz51")
                        If Not Container.Reader.IsDBNull(111) Then neu.Menge51 = Container.Reader("Menge51")
                        If Not Container.Reader.IsDBNull(112) Then neu.Umsatz52 = Container.Reader("Umsatz52")
                        If Not Container.Reader.IsDBNull(113) Then neu.Menge52 = Container.Reader("Menge52")
                        ' Last pair: Umsatz53 at 114 and Menge53 at 115.
                        If Not Container.Reader.IsDBNull(114) Then neu.Umsatz53 = Container.Reader("Umsatz53")
                        If Not Container.Reader.IsDBNull(115) Then neu.Menge53 = Container.Reader("Menge53")
                        ' TStamp is read with GetDateTime by name. The NULL test at ordinal 116
                        ' protects it, so a NULL timestamp leaves the default Date value in place.
                        If Not Container.Reader.IsDBNull(116) Then neu.TStamp = Container.Reader.GetDateTime("TStamp")
                        ' Ordinal 117 is the highest one touched, so the "*" path needs at least
                        ' 118 result columns; with fewer, this out-of-range ordinal makes the read
                        ' fail.
                        If Not Container.Reader.IsDBNull(117) Then neu.Artikelbezeichnung = Container.Reader("Artikelbezeichnung").ToString

                    Else
                        ' Only names a Case recognises are copied. Aliases such as "Nummer AS n"
                        ' or expressions are selected by the SQL but ignored here. Listing the
                        ' same column twice just assigns it twice with the same value.
                        For Each Feld As String In Felder
                            ' Trim removes the spaces left by Split after each comma. Matching is
                            ' against upper-case labels because Felder was upper-cased above.
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' Here the NULL test and the read both use the column name, so
                                    ' the physical column order does not matter on this path.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then neu.Nummer = Container.Reader("Nummer")
                                ' Both spellings fill the same property, but the value is always
                                ' read from a column named ALTATECNummer, so that name has to be
                                ' present in the result set.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then neu.ALTATECNummer = Container.Reader("ALTATECNummer")
                                Case "KUNDENNUMMER"
                                    ' Text columns are converted with ToString exactly as on the
                                    ' positional path, so both paths yield the same string values.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundennummer")) Then neu.Kundennummer = Container.Reader("Kundennummer").ToString
                                Case "KUNDENNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenname")) Then neu.Kundenname = Container.Reader("Kundenname").ToString
                                Case "IARTIKELNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("iArtikelnummer")) Then neu.iArtikelnummer = Container.Reader("iArtikelnummer")
                                Case "ARTIKELNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelnummer")) Then neu.Artikelnummer = Container.Reader("Artikelnummer").ToString
                                Case "COMPUTERNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Computername")) Then neu.Computername = Container.Reader("Computername").ToString
                                Case "ANWENDER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Anwender")) Then neu.Anwender = Container.Reader("Anwender").ToString
                                Case "JAHR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Jahr")) Then neu.Jahr = Container.Reader("Jahr").ToString
                                Case "VERTRETER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vertreter")) Then neu.Vertreter = Container.Reader("Vertreter").ToString
                                ' Each month column has its own Case, so a list such as
                                ' "Umsatz01,Menge01" loads one pair and leaves the other 104
                                ' Doubles at 0.
                                Case "UMSATZ01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz01")) Then neu.Umsatz01 = Container.Reader("Umsatz01")
                                Case "MENGE01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge01")) Then neu.Menge01 = Container.Reader("Menge01")
                                Case "UMSATZ02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz02")) Then neu.Umsatz02 = Container.Reader("Umsatz02")
                                Case "MENGE02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge02")) Then neu.Menge02 = Container.Reader("Menge02")
                                Case "UMSATZ03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz03")) Then neu.Umsatz03 = Container.Reader("Umsatz03")
                                Case "MENGE03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge03")) Then neu.Menge03 = Container.Reader("Menge03")
                                Case "UMSATZ04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz04")) Then neu.Umsatz04 = Container.Reader("Umsatz04")
                                Case "MENGE04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge04")) Then neu.Menge04 = Container.Reader("Menge04")
                                Case "UMSATZ05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz05")) Then neu.Umsatz05 = Container.Reader("Umsatz05")
                                Case "MENGE05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge05")) Then neu.Menge05 = Container.Reader("Menge05")
                                Case "UMSATZ06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz06")) Then neu.Umsatz06 = Container.Reader("Umsatz06")
                                Case "MENGE06"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge06")) Then neu.Menge06 = Container.Reader("Menge06")
                                Case "UMSATZ07"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz07")) Then neu.Umsatz07 = Container.Reader("Umsatz07")
                                Case "MENGE07"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge07")) Then neu.Menge07 = Container.Reader("Menge07")
                                Case "UMSATZ08"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz08")) Then neu.Umsatz08 = Container.Reader("Umsatz08")
                                Case "MENGE08"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge08")) Then neu.Menge08 = Container.Reader("Menge08")
                                Case "UMSATZ09"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz09")) Then neu.Umsatz09 = Container.Reader("Umsatz09")
                                Case "MENGE09"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge09")) Then neu.Menge09 = Container.Reader("Menge09")
                                Case "UMSATZ10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz10")) Then neu.Umsatz10 = Container.Reader("Umsatz10")
                                Case "MENGE10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge10")) Then neu.Menge10 = Container.Reader("Menge10")
                                Case "UMSATZ11"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz11")) Then neu.Umsatz11 = Container.Reader("Umsatz11")
                                Case "MENGE11"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge11")) Then neu.Menge11 = Container.Reader("Menge11")
                                Case "UMSATZ12"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz12")) Then neu.Umsatz12 = Container.Reader("Umsatz12")
                                Case "MENGE12"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge12")) Then neu.Menge12 = Container.Reader("Menge12")
                                Case "UMSATZ13"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz13")) Then neu.Umsatz13 = Container.Reader("Umsatz13")
                                Case "MENGE13"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge13")) Then neu.Menge13 = Container.Reader("Menge13")
                                Case "UMSATZ14"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz14")) Then neu.Umsatz14 = Container.Reader("Umsatz14")
                                Case "MENGE14"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge14")) Then neu.Menge14 = Container.Reader("Menge14")
                                Case "UMSATZ15"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz15")) Then neu.Umsatz15 = Container.Reader("Umsatz15")
                                Case "MENGE15"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge15")) Then neu.Menge15 = Container.Reader("Menge15")
                                Case "UMSATZ16"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz16")) Then neu.Umsatz16 = Container.Reader("Umsatz16")
                                Case "MENGE16"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge16")) Then neu.Menge16 = Container.Reader("Menge16")
                                Case "UMSATZ17"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz17")) Then neu.Umsatz17 = Container.Reader("Umsatz17")
                                Case "MENGE17"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge17")) Then neu.Menge17 = Container.Reader("Menge17")
                                Case "UMSATZ18"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz18")) Then neu.Umsatz18 = Container.Reader("Umsatz18")
                                Case "MENGE18"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge18")) Then neu.Menge18 = Container.Reader("Menge18")
                                Case "UMSATZ19"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz19")) Then neu.Umsatz19 = Container.Reader("Umsatz19")
                                Case "MENGE19"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge19")) Then neu.Menge19 = Container.Reader("Menge19")
                                Case "UMSATZ20"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz20")) Then neu.Umsatz20 = Container.Reader("Umsatz20")
                                Case "MENGE20"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge20")) Then neu.Menge20 = Container.Reader("Menge20")
                                Case "UMSATZ21"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz21")) Then neu.Umsatz21 = Container.Reader("Umsatz21")
                                Case "MENGE21"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge21")) Then neu.Menge21 = Container.Reader("Menge21")
                                Case "UMSATZ22"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz22")) Then neu.Umsatz22 = Container.Reader("Umsatz22")
                                Case "MENGE22"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge22")) Then neu.Menge22 = Container.Reader("Menge22")
                                Case "UMSATZ23"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz23")) Then neu.Umsatz23 = Container.Reader("Umsatz23")
                                Case "MENGE23"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge23")) Then neu.Menge23 = Container.Reader("Menge23")
                                Case "UMSATZ24"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz24")) Then neu.Umsatz24 = Container.Reader("Umsatz24")
                                Case "MENGE24"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge24")) Then neu.Menge24 = Container.Reader("Menge24")
                                Case "UMSATZ25"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz25")) Then neu.Umsatz25 = Container.Reader("Umsatz25")
                                Case "MENGE25"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge25")) Then neu.Menge25 = Container.Reader("Menge25")
                                Case "UMSATZ26"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz26")) Then neu.Umsatz26 = Container.Reader("Umsatz26")
                                Case "MENGE26"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge26")) Then neu.Menge26 = Container.Reader("Menge26")
                                Case "UMSATZ27"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz27")) Then neu.Umsatz27 = Container.Reader("Umsatz27")
                                Case "MENGE27"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge27")) Then neu.Menge27 = Container.Reader("Menge27")
                                Case "UMSATZ28"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz28")) Then neu.Umsatz28 = Container.Reader("Umsatz28")
                                Case "MENGE28"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge28")) Then neu.Menge28 = Container.Reader("Menge28")
                                Case "UMSATZ29"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz29")) Then neu.Umsatz29 = Container.Reader("Umsatz29")
                                Case "MENGE29"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge29")) Then neu.Menge29 = Container.Reader("Menge29")
                                Case "UMSATZ30"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz30")) Then neu.Umsatz30 = Container.Reader("Umsatz30")
                                Case "MENGE30"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge30")) Then neu.Menge30 = Container.Reader("Menge30")
                                Case "UMSATZ31"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz31")) Then neu.Umsatz31 = Container.Reader("Umsatz31")
                                Case "MENGE31"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge31")) Then neu.Menge31 = Container.Reader("Menge31")
                                Case "UMSATZ32"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz32")) Then neu.Umsatz32 = Container.Reader("Umsatz32")
                                Case "MENGE32"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge32")) Then neu.Menge32 = Container.Reader("Menge32")
                                Case "UMSATZ33"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz33")) Then neu.Umsatz33 = Container.Reader("Umsatz33")
                                Case "MENGE33"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge33")) Then neu.Menge33 = Container.Reader("Menge33")
                                Case "UMSATZ34"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz34")) Then neu.Umsatz34 = Container.Reader("Umsatz34")
                                Case "MENGE34"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge34")) Then neu.Menge34 = Container.Reader("Menge34")
                                Case "UMSATZ35"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz35")) Then neu.Umsatz35 = Container.Reader("Umsatz35")
                                Case "MENGE35"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge35")) Then neu.Menge35 = Container.Reader("Menge35")
                                Case "UMSATZ36"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz36")) Then neu.Umsatz36 = Container.Reader("Umsatz36")
                                Case "MENGE36"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge36")) Then neu.Menge36 = Container.Reader("Menge36")
                                Case "UMSATZ37"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz37")) Then neu.Umsatz37 = Container.Reader("Umsatz37")
                                Case "MENGE37"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge37")) Then neu.Menge37 = Container.Reader("Menge37")
                                Case "UMSATZ38"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz38")) Then neu.Umsatz38 = Container.Reader("Umsatz38")
                                Case "MENGE38"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge38")) Then neu.Menge38 = Container.Reader("Menge38")
                                Case "UMSATZ39"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz39")) Then neu.Umsatz39 = Container.Reader("Umsatz39")
                                Case "MENGE39"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge39")) Then neu.Menge39 = Container.Reader("Menge39")
                                Case "UMSATZ40"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz40")) Then neu.Umsatz40 = Container.Reader("Umsatz40")
                                Case "MENGE40"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge40")) Then neu.Menge40 = Container.Reader("Menge40")
                                Case "UMSATZ41"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz41")) Then neu.Umsatz41 = Container.Reader("Umsatz41")
                                Case "MENGE41"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge41")) Then neu.Menge41 = Container.Reader("Menge41")
                                Case "UMSATZ42"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz42")) Then neu.Umsatz42 = Container.Reader("Umsatz42")
                                Case "MENGE42"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge42")) Then neu.Menge42 = Container.Reader("Menge42")
                                Case "UMSATZ43"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz43")) Then neu.Umsatz43 = Container.Reader("Umsatz43")
                                Case "MENGE43"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge43")) Then neu.Menge43 = Container.Reader("Menge43")
                                Case "UMSATZ44"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz44")) Then neu.Umsatz44 = Container.Reader("Umsatz44")
                                Case "MENGE44"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge44")) Then neu.Menge44 = Container.Reader("Menge44")
                                Case "UMSATZ45"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz45")) Then neu.Umsatz45 = Container.Reader("Umsatz45")
                                Case "MENGE45"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge45")) Then neu.Menge45 = Container.Reader("Menge45")
                                Case "UMSATZ46"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz46")) Then neu.Umsatz46 = Container.Reader("Umsatz46")
                                Case "MENGE46"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge46")) Then neu.Menge46 = Container.Reader("Menge46")
                                Case "UMSATZ47"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz47")) Then neu.Umsatz47 = Container.Reader("Umsatz47")
                                Case "MENGE47"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge47")) Then neu.Menge47 = Container.Reader("Menge47")
                                Case "UMSATZ48"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz48")) Then neu.Umsatz48 = Container.Reader("Umsatz48")
                                Case "MENGE48"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge48")) Then neu.Menge48 = Container.Reader("Menge48")
                                Case "UMSATZ49"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz49")) Then neu.Umsatz49 = Container.Reader("Umsatz49")
                                Case "MENGE49"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge49")) Then neu.Menge49 = Container.Reader("Menge49")
                                Case "UMSATZ50"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz50")) Then neu.Umsatz50 = Container.Reader("Umsatz50")
                                Case "MENGE50"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge50")) Then neu.Menge50 = Container.Reader("Menge50")
                                Case "UMSATZ51"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz51")) Then neu.Umsatz51 = Container.Reader("Umsatz51")
                                Case "MENGE51"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge51")) Then neu.Menge51 = Container.Reader("Menge51")
                                Case "UMSATZ52"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz52")) Then neu.Umsatz52 = Container.Reader("Umsatz52")
                                Case "MENGE52"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge52")) Then neu.Menge52 = Container.Reader("Menge52")
                                ' The last month Case. A label like UMSATZ54 has no match and is
                                ' skipped without error.
                                Case "UMSATZ53"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Umsatz53")) Then neu.Umsatz53 = Container.Reader("Umsatz53")
                                Case "MENGE53"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge53")) Then neu.Menge53 = Container.Reader("Menge53")
                                Case "TSTAMP"
                                    ' Uses the same GetDateTime read as the positional path, so a
                                    ' non-date TStamp column fails the same way on both paths.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then neu.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelbezeichnung")) Then neu.Artikelbezeichnung = Container.Reader("Artikelbezeichnung").ToString

                            End Select
                        Next
                    End If
                    ' Assigned after the columns so every returned object records the Database it
                    ' was read from, whichever path filled it.
                    neu.Database = Datenbank
                    AlleErgebnisse.Add(neu)
                End While
            End If
        End Using
        ' Rows appear in the collection in the order the reader returned them; no sorting happens
        ' here.
        Return AlleErgebnisse
    End Function
    ''' <summary>
    ''' Saves this object. It first asks whether a row with this Nummer exists, then builds an
    ''' INSERT, but only when the row is absent and AnlegenWennNeu is True. Otherwise it builds an
    ''' UPDATE keyed on Nummer, and returns what ExecuteNonQuery returns. With AnlegenWennNeu False
    ''' and no matching row the UPDATE is still sent; its WHERE matches nothing, so the table stays
    ''' unchanged. Values are embedded as literals: Longs as decimal text, Doubles via SqlZahl,
    ''' strings escaped by SqlText inside single quotes.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The check runs before any number is drawn, so an object with Nummer -1 is looked up
        ' under -1. Datenbank is passed as given, even when it is Nothing.
        Dim Vorhanden As Boolean = altatec.Database.MySql.existsRecord("tempgvl", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty

        ' And evaluates both operands, which is harmless here because both are plain Booleans
        ' already computed.
        If Not Vorhanden And AnlegenWennNeu Then
            ' -1 is the marker set by the parameterless constructor. Any other Nummer, even one
            ' never stored, is inserted as is, so the caller is responsible for keeping it unique.
            If Nummer = -1 Then
                ' The binary If uses Datenbank when it is not Nothing and otherwise a new Database
                ' instance, only for drawing the counter value with an empty argument.
                ' existsRecord and ExecuteNonQuery still receive the original Datenbank. The
                ' setter notifies listeners of the new Nummer.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("")
            End If
            ' The 117 listed columns and the value list must stay in the same order. Adding a
            ' column means extending both at the same position. TStamp is not listed, so the table
            ' supplies its own value for it. Example: Nummer 12, ALTATECNummer 5 and Kundennummer
            ' Nothing begin the values as "(12, 5, '', ".
            sSql = "INSERT INTO tempgvl(Nummer, ALTATECNummer, Kundennummer, Kundenname, iArtikelnummer, Artikelnummer, Computername, Anwender, Jahr, Vertreter, Umsatz01, Menge01, Umsatz02, Menge02, Umsatz03, Menge03, Umsatz04, Menge04, Umsatz05, Menge05, Umsatz06, Menge06, Umsatz07, Menge07, Umsatz08, Menge08, Umsatz09, Menge09, Umsatz10, Menge10, Umsatz11, Menge11, Umsatz12, Menge12, Umsatz13, Menge13, Umsatz14, Menge14, Umsatz15, Menge15, Umsatz16, Menge16, Umsatz17, Menge17, Umsatz18, Menge18, Umsatz19, Menge19, Umsatz20, Menge20, Umsatz21, Menge21, Umsatz22, Menge22, Umsatz23, Menge23, Umsatz24, Menge24, Umsatz25, Menge25, Umsatz26, Menge26, Umsatz27, Menge27, Umsatz28, Menge28, Umsatz29, Menge29, Umsatz30, Menge30, Umsatz31, Menge31, Umsatz32, Menge32, Umsatz33, Menge33, Umsatz34, Menge34, Umsatz35, Menge35, Umsatz36, Menge36, Umsatz37, Menge37, Umsatz38, Menge38, Umsatz39, Menge39, Umsatz40, Menge40, Umsatz41, Menge41, Umsatz42, Menge42, Umsatz43, Menge43, Umsatz44, Menge44, Umsatz45, Menge45, Umsatz46, Menge46, Umsatz47, Menge47, Umsatz48, Menge48, Umsatz49, Menge49, Umsatz50, Menge50, Umsatz51, Menge51, Umsatz52, Menge52, Umsatz53, Menge53, Artikelbezeichnung) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Kundennummer) & "', '" & SqlText(Kundenname) & "', " & iArtikelnummer & ", '" & SqlText(Artikelnummer) & "', '" & SqlText(Computername) & "', '" & SqlText(Anwender) & "', '" & SqlText(Jahr) & "', '" & SqlText(Vertreter) & "', " & SqlZahl(Umsatz01) & ", " & SqlZahl(Menge01) & ", " & SqlZahl(Umsatz02) & ", " & SqlZahl(Menge02) & ", " & SqlZahl(Umsatz03) & ", " & SqlZahl(Menge03) & ", " & SqlZahl(Umsatz04) & ", " & SqlZahl(Menge04) & ", " & SqlZahl(Umsatz05) & ", " & SqlZahl(Menge05) & ", " & SqlZahl(Umsatz06) & ", " & SqlZahl(Menge06) & ", " & SqlZahl(Umsatz07) & ", " & SqlZahl(Menge07) & ", " & SqlZahl(Umsatz08) & ", " & SqlZahl(Menge08) & ", " & SqlZahl(Umsatz09) & ", " & SqlZahl(Menge09) & ", " & SqlZahl(Umsatz10) & ", " & SqlZahl(Menge10) & ", " & SqlZahl(Umsatz11) & ", " & SqlZahl(Menge11) & ", " & SqlZahl(Umsatz12) & ", " & SqlZahl(Menge12) & ", " & SqlZahl(Umsatz13) & ", " & SqlZahl(Menge13) & ", " & SqlZahl(Umsatz14) & ", " & SqlZahl(Menge14) & ", " & SqlZahl(Umsatz15) & ", " & SqlZahl(Menge15) & ", " & SqlZahl(Umsatz16) & ", " & SqlZahl(Menge16) & ", " & SqlZahl(Umsatz17) & ", " & SqlZahl(Menge17) & ", " & SqlZahl(Umsatz18) & ", " & SqlZahl(Menge18) & ", " & SqlZahl(Umsatz19) & ", " & SqlZahl(Menge19) & ", " & SqlZahl(Umsatz20) & ", " & SqlZahl(Menge20) & ", " & SqlZahl(Umsatz21) & ", " & SqlZahl(Menge21) & ", " & SqlZahl(Umsatz22) & ", " & SqlZahl(Menge22) & ", " & SqlZahl(Umsatz23) & ", " & SqlZahl(Menge23) & ", " & SqlZahl(Umsatz24) & ", " & SqlZahl(Menge24) & ", " & SqlZahl(Umsatz25) & ", " & SqlZahl(Menge25) & ", " & SqlZahl(Umsatz26) & ", " & SqlZahl(Menge26) & ", " & SqlZahl(Umsatz27) & ", " & SqlZahl(Menge27) & ", " & SqlZahl(Umsatz28) & ", " & SqlZahl(Menge28) & ", " & SqlZahl(Umsatz29) & ", " & SqlZahl(Menge29) & ", " & SqlZahl(Umsatz30) & ", " & SqlZahl(Menge30) & ", " & SqlZahl(Umsatz31) & ", " & SqlZahl(Menge31) & ", " & SqlZahl(Umsatz32) & ", " & SqlZahl(Menge32) & ", " & SqlZahl(Umsatz33) & ", " & SqlZahl(Menge33) & ", " & SqlZahl(Umsatz34) & ", " & SqlZahl(Menge34) & ", " & SqlZahl(Umsatz35) & ", " & SqlZahl(Menge35) & ", " & SqlZahl(Umsatz36) & ", " & SqlZahl(Menge36) & ", " & SqlZahl(Umsatz37) & ", " & SqlZahl(Menge37) & ", " & SqlZahl(Umsatz38) & ", " & SqlZahl(Menge38) & ", " & SqlZahl(Umsatz39) & ", " & SqlZahl(Menge39) & ", " & SqlZahl(Umsatz40) & ", " & SqlZahl(Menge40) & ", " & SqlZahl(Umsatz41) & ", " & SqlZahl(Menge41) & ", " & SqlZahl(Umsatz42) & ", " & SqlZahl(Menge42) & ", " & SqlZahl(Umsatz43) & ", " & SqlZahl(Menge43) & ", " & SqlZahl(Umsatz44) & ", " & SqlZahl(Menge44) & ", " & SqlZahl(Umsatz45) & ", " & SqlZahl(Menge45) & ", " & SqlZahl(Umsatz46) & ", " & SqlZahl(Menge46) & ", " & SqlZahl(Umsatz47) & ", " & SqlZahl(Menge47) & ", " & SqlZahl(Umsatz48) & ", " & SqlZahl(Menge48) & ", " & SqlZahl(Umsatz49) & ", " & SqlZahl(Menge49) & ", " & SqlZahl(Umsatz50) & ", " & SqlZahl(Menge50) & ", " & SqlZahl(Umsatz51) & ", " & SqlZahl(Menge51) & ", " & SqlZahl(Umsatz52) & ", " & SqlZahl(Menge52) & ", " & SqlZahl(Umsatz53) & ", " & SqlZahl(Menge53) & ", '" & SqlText(Artikelbezeichnung) & "');"
        Else
            ' Rewrites every column except TStamp, including Nummer set to its own value, for the
            ' row whose Nummer equals this object's. With Nummer 12 the statement ends in "WHERE
            ' Nummer = 12;". Text and Doubles use the same SqlText and SqlZahl formatting as the
            ' INSERT.
            sSql = "UPDATE tempgvl SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Kundennummer = '" & SqlText(Kundennummer) & "', Kundenname = '" & SqlText(Kundenname) & "', iArtikelnummer = " & iArtikelnummer & ", Artikelnummer = '" & SqlText(Artikelnummer) & "', Computername = '" & SqlText(Computername) & "', Anwender = '" & SqlText(Anwender) & "', Jahr = '" & SqlText(Jahr) & "', Vertreter = '" & SqlText(Vertreter) & "', Umsatz01 = " & SqlZahl(Umsatz01) & ", Menge01 = " & SqlZahl(Menge01) & ", Umsatz02 = " & SqlZahl(Umsatz02) & ", Menge02 = " & SqlZahl(Menge02) & ", Umsatz03 = " & SqlZahl(Umsatz03) & ", Menge03 = " & SqlZahl(Menge03) & ", Umsatz04 = " & SqlZahl(Umsatz04) & ", Menge04 = " & SqlZahl(Menge04) & ", Umsatz05 = " & SqlZahl(Umsatz05) & ", Menge05 = " & SqlZahl(Menge05) & ", Umsatz06 = " & SqlZahl(Umsatz06) & ", Menge06 = " & SqlZahl(Menge06) & ", Umsatz07 = " & SqlZahl(Umsatz07) & ", Menge07 = " & SqlZahl(Menge07) & ", Umsatz08 = " & SqlZahl(Umsatz08) & ", Menge08 = " & SqlZahl(Menge08) & ", Umsatz09 = " & SqlZahl(Umsatz09) & ", Menge09 = " & SqlZahl(Menge09) & ", Umsatz10 = " & SqlZahl(Umsatz10) & ", Menge10 = " & SqlZahl(Menge10) & ", Umsatz11 = " & SqlZahl(Umsatz11) & ", Menge11 = " & SqlZahl(Menge11) & ", Umsatz12 = " & SqlZahl(Umsatz12) & ", Menge12 = " & SqlZahl(Menge12) & ", Umsatz13 = " & SqlZahl(Umsatz13) & ", Menge13 = " & SqlZahl(Menge13) & ", Umsatz14 = " & SqlZahl(Umsatz14) & ", Menge14 = " & SqlZahl(Menge14) & ", Umsatz15 = " & SqlZahl(Umsatz15) & ", Menge15 = " & SqlZahl(Menge15) & ", Umsatz16 = " & SqlZahl(Umsatz16) & ", Menge16 = " & SqlZahl(Menge16) & ", Umsatz17 = " & SqlZahl(Umsatz17) & ", Menge17 = " & SqlZahl(Menge17) & ", Umsatz18 = " & SqlZahl(Umsatz18) & ", Menge18 = " & SqlZahl(Menge18) & ", Umsatz19 = " & SqlZahl(Umsatz19) & ", Menge19 = " & SqlZahl(Menge19) & ", Umsatz20 = " & SqlZahl(Umsatz20) & ", Menge20 = " & SqlZahl(Menge20) & ", Umsatz21 = " & SqlZahl(Umsatz21) & ", Menge21 = " & SqlZahl(Menge21) & ", Umsatz22 = " & SqlZahl(Umsatz22) & ", Menge22 = " & SqlZahl(Menge22) & ", Umsatz23 = " & SqlZahl(Umsatz23) & ", Menge23 = " & SqlZahl(Menge23) & ", Umsatz24 = " & SqlZahl(Umsatz24) & ", Menge24 = " & SqlZahl(Menge24) & ", Umsatz25 = " & SqlZahl(Umsatz25) & ", Menge25 = " & SqlZahl(Menge25) & ", Umsatz26 = " & SqlZahl(Umsatz26) & ", Menge26 = " & SqlZahl(Menge26) & ", Umsatz27 = " & SqlZahl(Umsatz27) & ", Menge27 = " & SqlZahl(Menge27) & ", Umsatz28 = " & SqlZahl(Umsatz28) & ", Menge28 = " & SqlZahl(Menge28) & ", Umsatz29 = " & SqlZahl(Umsatz29) & ", Menge29 = " & SqlZahl(Menge29) & ", Umsatz30 = " & SqlZahl(Umsatz30) & ", Menge30 = " & SqlZahl(Menge30) & ", Umsatz31 = " & SqlZahl(Umsatz31) & ", Menge31 = " & SqlZahl(Menge31) & ", Umsatz32 = " & SqlZahl(Umsatz32) & ", Menge32 = " & SqlZahl(Menge32) & ", Umsatz33 = " & SqlZahl(Umsatz33) & ", Menge33 = " & SqlZahl(Menge33) & ", Umsatz34 = " & SqlZahl(Umsatz34) & ", Menge34 = " & SqlZahl(Menge34) & ", Umsatz35 = " & SqlZahl(Umsatz35) & ", Menge35 = " & SqlZahl(Menge35) & ", Umsatz36 = " & SqlZahl(Umsatz36) & ", Menge36 = " & SqlZahl(Menge36) & ", Umsatz37 = " & SqlZahl(Umsatz37) & ", Menge37 = " & SqlZahl(Menge37) & ", Umsatz38 = " & SqlZahl(Umsatz38) & ", Menge38 = " & SqlZahl(Menge38) & ", Umsatz39 = " & SqlZahl(Umsatz39) & ", Menge39 = " & SqlZahl(Menge39) & ", Umsatz40 = " & SqlZahl(Umsatz40) & ", Menge40 = " & SqlZahl(Menge40) & ", Umsatz41 = " & SqlZahl(Umsatz41) & ", Menge41 = " & SqlZahl(Menge41) & ", Umsatz42 = " & SqlZahl(Umsatz42) & ", Menge42 = " & SqlZahl(Menge42) & ", Umsatz43 = " & SqlZahl(Umsatz43) & ", Menge43 = " & SqlZahl(Menge43) & ", Umsatz44 = " & SqlZahl(Umsatz44) & ", Menge44 = " & SqlZahl(Menge44) & ", Umsatz45 = " & SqlZahl(Umsatz45) & ", Menge45 = " & SqlZahl(Menge45) & ", Umsatz46 = " & SqlZahl(Umsatz46) & ", Menge46 = " & SqlZahl(Menge46) & ", Umsatz47 = " & SqlZahl(Umsatz47) & ", Menge47 = " & SqlZahl(Menge47) & ", Umsatz48 = " & SqlZahl(Umsatz48) & ", Menge48 = " & SqlZahl(Menge48) & ", Umsatz49 = " & SqlZahl(Umsatz49) & ", Menge49 = " & SqlZahl(Menge49) & ", Umsatz50 = " & SqlZahl(Umsatz50) & ", Menge50 = " & SqlZahl(Menge50) & ", Umsatz51 = " & SqlZahl(Umsatz51) & ", Menge51 = " & SqlZahl(Menge51) & ", Umsatz52 = " & SqlZahl(Umsatz52) & ", Menge52 = " & SqlZahl(Menge52) & ", Umsatz53 = " & SqlZahl(Umsatz53) & ", Menge53 = " & SqlZahl(Menge53) & ", Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "' " & "WHERE Nummer = " & Nummer & ";"
        End If

        ' No exception handling happens here, so any failure the helper reports or raises reaches
        ' the caller unchanged.
        Return altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank)
    End Function
    ''' <summary>
    ''' Removes the row stored under this object's Nummer and leaves the object, including its
    ''' Nummer, as it is. A later Update with AnlegenWennNeu True would therefore insert it again
    ''' under the same number.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is a Long and is appended without quotes. An unsaved object sends -1, which only
        ' removes a row actually stored under -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempgvl WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares a string for placement between single quotes in the statements built by Update. It
    ''' is Shared and private, so only this class uses it.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing becomes an empty string, which is why unset text properties are stored as ''
        ' instead of NULL.
        If Wert Is Nothing Then Return String.Empty
        ' EscapeString from the MySQL client library escapes quote and backslash characters, so a
        ' name containing an apostrophe does not end the surrounding literal early.
        Return MySqlHelper.EscapeString(Wert)
    End Function
#End Region
End Class
