Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.MVVM

''' <summary>
''' Each artikellieferant holds one row of table artikellieferant: one private field and one
''' property per column, plus a loader (Getartikellieferant), a writer (Update) and Delete. Every
''' property setter stores the value and then raises NotifyPropertyChanged from EntitieBase with the
''' property's name as a literal string. Text columns are sent to SQL through SqlText inside single
''' quotes. Long columns are sent unquoted through CType(…, String). Double columns are sent through
''' SqlZahl.
''' </summary>
Public Class artikellieferant
    Inherits EntitieBase

    ''' <summary>
    ''' -1 marks an object that has no key yet. Update asks ZählerID for a new number only while
    ''' Nummer is still -1. The parameterless constructor leaves the value at -1.
    ''' Getartikellieferant also keeps -1 when the Nummer column is NULL or was not requested, so
    ''' Update treats such an object as new and gives it a fresh key.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Long, so its default is 0. A NULL or unrequested Artikelnummer column therefore looks the
    ''' same as a stored 0. The value is written unquoted via CType(…, String).
    ''' </summary>
    Private _Artikelnummer As Long
    ''' <summary>
    ''' The text fields from FB1 to Telefax start as Nothing. Update passes Nothing through SqlText
    ''' and concatenates it, which writes an empty string ('') instead of SQL NULL.
    ''' </summary>
    Private _FB1 As String
    Private _FB2 As String
    Private _ASP As String
    Private _Telefon As String
    Private _Telefax As String
    ''' <summary>
    ''' LiefArtikelnummer and LiefKundennummer are Strings, not Longs. Leading zeros, letters or
    ''' separators in them survive loading (ToString) and saving (quoted text) unchanged.
    ''' </summary>
    Private _LiefArtikelnummer As String
    Private _LiefKundennummer As String
    ''' <summary>
    ''' The LiefEKDEM and LiefEKEuro fields are Strings. Any number in them is stored and sent as
    ''' text, so code that calculates with them must parse them first. The separate Double
    ''' _dblLiefEKEuro is not derived from these strings anywhere in this class.
    ''' </summary>
    Private _LiefEKDEM As String
    Private _LiefEKEuro As String
    ''' <summary>
    ''' Filled from constructor parameter emisnummer, and in the select-list loader from either
    ''' EMISNUMMER or ALTATECNUMMER. In SQL it is always stored in column ALTATECNummer.
    ''' </summary>
    Private _ALTATECNummer As Long
    ''' <summary>
    ''' Numbers 2 to 5 exist as DEM/Euro string pairs. Euro numbers 6 to 15 (declared further down)
    ''' have no DEM counterpart, so code that walks these by index must not expect a LiefEKDEM field
    ''' above 5.
    ''' </summary>
    Private _LiefEKDEM2 As String
    Private _LiefEKEuro2 As String
    Private _LiefEKDEM3 As String
    Private _LiefEKEuro3 As String
    Private _LiefEKDEM4 As String
    Private _LiefEKEuro4 As String
    Private _LiefEKDEM5 As String
    Private _LiefEKEuro5 As String
    Private _Lieferzeit As String
    ''' <summary>
    ''' Unlike Bestellmenge1 to Bestellmenge15, which are Longs, this one is a String. It is loaded
    ''' with ToString and written as quoted text.
    ''' </summary>
    Private _Bestellmenge As String
    ''' <summary>
    ''' The numbered Bestellmenge fields are Longs with default 0. A NULL column leaves 0, which is
    ''' indistinguishable from a stored 0. A non-integer column value would have to convert to Long
    ''' when it is assigned during load.
    ''' </summary>
    Private _Bestellmenge1 As Long
    Private _Bestellmenge2 As Long
    Private _Bestellmenge3 As Long
    Private _Bestellmenge4 As Long
    Private _Bestellmenge5 As Long
    ''' <summary>
    ''' Rabatt is text, not a number. Update writes it quoted, so a value such as "5,5" reaches the
    ''' database exactly as typed, with no culture conversion.
    ''' </summary>
    Private _Rabatt As String
    Private _Menge As String
    Private _Mengeneinheit As String
    ''' <summary>
    ''' LiefEKEuro6 to LiefEKEuro15 sit at reader ordinals 30 to 39 in the "*" load, after
    ''' Mengeneinheit and before Bestellmenge6. This is not next to LiefEKEuro5 at ordinal 19.
    ''' </summary>
    Private _LiefEKEuro6 As String
    Private _LiefEKEuro7 As String
    Private _LiefEKEuro8 As String
    Private _LiefEKEuro9 As String
    Private _LiefEKEuro10 As String
    Private _LiefEKEuro11 As String
    Private _LiefEKEuro12 As String
    Private _LiefEKEuro13 As String
    Private _LiefEKEuro14 As String
    Private _LiefEKEuro15 As String
    ''' <summary>
    ''' Bestellmenge6 to Bestellmenge15 come at ordinals 40 to 49. Bestellmenge1 to Bestellmenge5
    ''' are at ordinals 22 to 26.
    ''' </summary>
    Private _Bestellmenge6 As Long
    Private _Bestellmenge7 As Long
    Private _Bestellmenge8 As Long
    Private _Bestellmenge9 As Long
    Private _Bestellmenge10 As Long
    Private _Bestellmenge11 As Long
    Private _Bestellmenge12 As Long
    Private _Bestellmenge13 As Long
    Private _Bestellmenge14 As Long
    Private _Bestellmenge15 As Long
    ''' <summary>
    ''' 48 text fields follow: KalkKdn1 to KalkKdn3 without a number (ordinals 50 to 52), then Kalk1
    ''' to Kalk15, each with Kdn1 to Kdn3. Kalk n Kdn k sits at ordinal 53 + (n - 1) * 3 + (k - 1).
    ''' For example, Kalk4Kdn2 = 53 + 9 + 1 = 63.
    ''' </summary>
    Private _KalkKdn1 As String
    Private _KalkKdn2 As String
    Private _KalkKdn3 As String
    Private _Kalk1Kdn1 As String
    Private _Kalk1Kdn2 As String
    Private _Kalk1Kdn3 As String
    Private _Kalk2Kdn1 As String
    Private _Kalk2Kdn2 As String
    Private _Kalk2Kdn3 As String
    Private _Kalk3Kdn1 As String
    Private _Kalk3Kdn2 As String
    Private _Kalk3Kdn3 As String
    Private _Kalk4Kdn1 As String
    Private _Kalk4Kdn2 As String
    Private _Kalk4Kdn3 As String
    Private _Kalk5Kdn1 As String
    Private _Kalk5Kdn2 As String
    Private _Kalk5Kdn3 As String
    Private _Kalk6Kdn1 As String
    Private _Kalk6Kdn2 As String
    Private _Kalk6Kdn3 As String
    Private _Kalk7Kdn1 As String
    Private _Kalk7Kdn2 As String
    Private _Kalk7Kdn3 As String
    Private _Kalk8Kdn1 As String
    Private _Kalk8Kdn2 As String
    Private _Kalk8Kdn3 As String
    Private _Kalk9Kdn1 As String
    Private _Kalk9Kdn2 As String
    Private _Kalk9Kdn3 As String
    Private _Kalk10Kdn1 As String
    Private _Kalk10Kdn2 As String
    Private _Kalk10Kdn3 As String
    Private _Kalk11Kdn1 As String
    Private _Kalk11Kdn2 As String
    Private _Kalk11Kdn3 As String
    Private _Kalk12Kdn1 As String
    Private _Kalk12Kdn2 As String
    Private _Kalk12Kdn3 As String
    Private _Kalk13Kdn1 As String
    Private _Kalk13Kdn2 As String
    Private _Kalk13Kdn3 As String
    Private _Kalk14Kdn1 As String
    Private _Kalk14Kdn2 As String
    Private _Kalk14Kdn3 As String
    Private _Kalk15Kdn1 As String
    Private _Kalk15Kdn2 As String
    Private _Kalk15Kdn3 As String
    ''' <summary>
    ''' A Double with default 0. It is written through SqlZahl rather than CType, so any formatting
    ''' of the decimal separator is left to that helper.
    ''' </summary>
    Private _Bestand As Double
    ''' <summary>
    ''' PreisVom is a String, not a Date. No date parsing or formatting happens when it is loaded or
    ''' saved; whatever text is in the column comes back and goes out as is.
    ''' </summary>
    Private _PreisVom As String
    Private _LieferantenArBez As String
    ''' <summary>
    ''' EK_LW1 to EK_LW5 are Strings at ordinals 101 to 105. They are written quoted through SqlText
    ''' like the other text fields.
    ''' </summary>
    Private _EK_LW1 As String
    Private _EK_LW2 As String
    Private _EK_LW3 As String
    Private _EK_LW4 As String
    Private _EK_LW5 As String
    ''' <summary>
    ''' A Long at ordinal 106, written unquoted. A NULL column leaves 0.
    ''' </summary>
    Private _Sort As Long
    ''' <summary>
    ''' TStamp is loaded from column TStamp (ordinal 107) but appears in neither the INSERT nor the
    ''' UPDATE column list. A value set on the object is never saved by Update. If the column is
    ''' NULL or not requested, the field keeps the Date default of 1/1/0001 00:00.
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' _dblLiefEKEuro, _dblEKZoll and _dblEKNebenkosten are the last three columns (ordinals 108 to
    ''' 110). They are written through SqlZahl, the same way as _Bestand.
    ''' </summary>
    Private _dblLiefEKEuro As Double
    Private _dblEKZoll As Double
    Private _dblEKNebenkosten As Double

    ''' <summary>
    ''' Used by Getartikellieferant for every row. All fields keep their declared defaults until a
    ''' column value is assigned: Nummer -1, strings Nothing, Longs and Doubles 0, TStamp 1/1/0001.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The parameters follow the same order as the table columns in the "*" load: parameter i
    ''' matches reader ordinal i, from nummer at 0 to dbleknebenkosten at 110. Values go straight
    ''' into the fields, not through the properties, so no NotifyPropertyChanged is raised during
    ''' construction. A caller adding a column must insert the parameter at the matching position.
    ''' Parameter emisnummer lands in _ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummer As Long, ByVal fb1 As String, ByVal fb2 As String, ByVal asp As String, ByVal telefon As String, ByVal telefax As String, ByVal liefartikelnummer As String, ByVal liefkundennummer As String, ByVal liefekdem As String, ByVal liefekeuro As String, ByVal emisnummer As Long, ByVal liefekdem2 As String, ByVal liefekeuro2 As String, ByVal liefekdem3 As String, ByVal liefekeuro3 As String, ByVal liefekdem4 As String, ByVal liefekeuro4 As String, ByVal liefekdem5 As String, ByVal liefekeuro5 As String, ByVal lieferzeit As String, ByVal bestellmenge As String, ByVal bestellmenge1 As Long, ByVal bestellmenge2 As Long, ByVal bestellmenge3 As Long, ByVal bestellmenge4 As Long, ByVal bestellmenge5 As Long, ByVal rabatt As String, ByVal menge As String, ByVal mengeneinheit As String, ByVal liefekeuro6 As String, ByVal liefekeuro7 As String, ByVal liefekeuro8 As String, ByVal liefekeuro9 As String, ByVal liefekeuro10 As String, ByVal liefekeuro11 As String, ByVal liefekeuro12 As String, ByVal liefekeuro13 As String, ByVal liefekeuro14 As String, ByVal liefekeuro15 As String, ByVal bestellmenge6 As Long, ByVal bestellmenge7 As Long, ByVal bestellmenge8 As Long, ByVal bestellmenge9 As Long, ByVal bestellmenge10 As Long, ByVal bestellmenge11 As Long, ByVal bestellmenge12 As Long, ByVal bestellmenge13 As Long, ByVal bestellmenge14 As Long, ByVal bestellmenge15 As Long, ByVal kalkkdn1 As String, ByVal kalkkdn2 As String, ByVal kalkkdn3 As String, ByVal kalk1kdn1 As String, ByVal kalk1kdn2 As String, ByVal kalk1kdn3 As String, ByVal kalk2kdn1 As String, ByVal kalk2kdn2 As String, ByVal kalk2kdn3 As String, ByVal kalk3kdn1 As String, ByVal kalk3kdn2 As String, ByVal kalk3kdn3 As String, ByVal kalk4kdn1 As String, ByVal kalk4kdn2 As String, ByVal kalk4kdn3 As String, ByVal kalk5kdn1 As String, ByVal kalk5kdn2 As String, ByVal kalk5kdn3 As String, ByVal kalk6kdn1 As String, ByVal kalk6kdn2 As String, ByVal kalk6kdn3 As String, ByVal kalk7kdn1 As String, ByVal kalk7kdn2 As String, ByVal kalk7kdn3 As String, ByVal kalk8kdn1 As String, ByVal kalk8kdn2 As String, ByVal kalk8kdn3 As String, ByVal kalk9kdn1 As String, ByVal kalk9kdn2 As String, ByVal kalk9kdn3 As String, ByVal kalk10kdn1 As String, ByVal kalk10kdn2 As String, ByVal kalk10kdn3 As String, ByVal kalk11kdn1 As String, ByVal kalk11kdn2 As String, ByVal kalk11kdn3 As String, ByVal kalk12kdn1 As String, ByVal kalk12kdn2 As String, ByVal kalk12kdn3 As String, ByVal kalk13kdn1 As String, ByVal kalk13kdn2 As String, ByVal kalk13kdn3 As String, ByVal kalk14kdn1 As String, ByVal kalk14kdn2 As String, ByVal kalk14kdn3 As String, ByVal kalk15kdn1 As String, ByVal kalk15kdn2 As String, ByVal kalk15kdn3 As String, ByVal bestand As Double, ByVal preisvom As String, ByVal lieferantenarbez As String, ByVal ek_lw1 As String, ByVal ek_lw2 As String, ByVal ek_lw3 As String, ByVal ek_lw4 As String, ByVal ek_lw5 As String, ByVal sort As Long, ByVal tstamp As Date, ByVal dblliefekeuro As Double, ByVal dblekzoll As Double, ByVal dbleknebenkosten As Double)
        _Nummer = nummer
        _Artikelnummer = artikelnummer
        _FB1 = fb1
        _FB2 = fb2
        _ASP = asp
        _Telefon = telefon
        _Telefax = telefax
        _LiefArtikelnummer = liefartikelnummer
        _LiefKundennummer = liefkundennummer
        _LiefEKDEM = liefekdem
        _LiefEKEuro = liefekeuro
        _ALTATECNummer = emisnummer
        _LiefEKDEM2 = liefekdem2
        _LiefEKEuro2 = liefekeuro2
        _LiefEKDEM3 = liefekdem3
        _LiefEKEuro3 = liefekeuro3
        _LiefEKDEM4 = liefekdem4
        _LiefEKEuro4 = liefekeuro4
        _LiefEKDEM5 = liefekdem5
        _LiefEKEuro5 = liefekeuro5
        _Lieferzeit = lieferzeit
        _Bestellmenge = bestellmenge
        _Bestellmenge1 = bestellmenge1
        _Bestellmenge2 = bestellmenge2
        _Bestellmenge3 = bestellmenge3
        _Bestellmenge4 = bestellmenge4
        _Bestellmenge5 = bestellmenge5
        _Rabatt = rabatt
        _Menge = menge
        _Mengeneinheit = mengeneinheit
        _LiefEKEuro6 = liefekeuro6
        _LiefEKEuro7 = liefekeuro7
        _LiefEKEuro8 = liefekeuro8
        _LiefEKEuro9 = liefekeuro9
        _LiefEKEuro10 = liefekeuro10
        _LiefEKEuro11 = liefekeuro11
        _LiefEKEuro12 = liefekeuro12
        _LiefEKEuro13 = liefekeuro13
        _LiefEKEuro14 = liefekeuro14
        _LiefEKEuro15 = liefekeuro15
        _Bestellmenge6 = bestellmenge6
        _Bestellmenge7 = bestellmenge7
        _Bestellmenge8 = bestellmenge8
        _Bestellmenge9 = bestellmenge9
        _Bestellmenge10 = bestellmenge10
        _Bestellmenge11 = bestellmenge11
        _Bestellmenge12 = bestellmenge12
        _Bestellmenge13 = bestellmenge13
        _Bestellmenge14 = bestellmenge14
        _Bestellmenge15 = bestellmenge15
        _KalkKdn1 = kalkkdn1
        _KalkKdn2 = kalkkdn2
        _KalkKdn3 = kalkkdn3
        _Kalk1Kdn1 = kalk1kdn1
        _Kalk1Kdn2 = kalk1kdn2
        _Kalk1Kdn3 = kalk1kdn3
        _Kalk2Kdn1 = kalk2kdn1
        _Kalk2Kdn2 = kalk2kdn2
        _Kalk2Kdn3 = kalk2kdn3
        _Kalk3Kdn1 = kalk3kdn1
        _Kalk3Kdn2 = kalk3kdn2
        _Kalk3Kdn3 = kalk3kdn3
        _Kalk4Kdn1 = kalk4kdn1
        _Kalk4Kdn2 = kalk4kdn2
        _Kalk4Kdn3 = kalk4kdn3
        _Kalk5Kdn1 = kalk5kdn1
        _Kalk5Kdn2 = kalk5kdn2
        _Kalk5Kdn3 = kalk5kdn3
        _Kalk6Kdn1 = kalk6kdn1
        _Kalk6Kdn2 = kalk6kdn2
        _Kalk6Kdn3 = kalk6kdn3
        _Kalk7Kdn1 = kalk7kdn1
        _Kalk7Kdn2 = kalk7kdn2
        _Kalk7Kdn3 = kalk7kdn3
        _Kalk8Kdn1 = kalk8kdn1
        _Kalk8Kdn2 = kalk8kdn2
        _Kalk8Kdn3 = kalk8kdn3
        _Kalk9Kdn1 = kalk9kdn1
        _Kalk9Kdn2 = kalk9kdn2
        _Kalk9Kdn3 = kalk9kdn3
        _Kalk10Kdn1 = kalk10kdn1
        _Kalk10Kdn2 = kalk10kdn2
        _Kalk10Kdn3 = kalk10kdn3
        _Kalk11Kdn1 = kalk11kdn1
        _Kalk11Kdn2 = kalk11kdn2
        _Kalk11Kdn3 = kalk11kdn3
        _Kalk12Kdn1 = kalk12kdn1
        _Kalk12Kdn2 = kalk12kdn2
        _Kalk12Kdn3 = kalk12kdn3
        _Kalk13Kdn1 = kalk13kdn1
        _Kalk13Kdn2 = kalk13kdn2
        _Kalk13Kdn3 = kalk13kdn3
        _Kalk14Kdn1 = kalk14kdn1
        _Kalk14Kdn2 = kalk14kdn2
        _Kalk14Kdn3 = kalk14kdn3
        _Kalk15Kdn1 = kalk15kdn1
        _Kalk15Kdn2 = kalk15kdn2
        _Kalk15Kdn3 = kalk15kdn3
        _Bestand = bestand
        _PreisVom = preisvom
        _LieferantenArBez = lieferantenarbez
        _EK_LW1 = ek_lw1
        _EK_LW2 = ek_lw2
        _EK_LW3 = ek_lw3
        _EK_LW4 = ek_lw4
        _EK_LW5 = ek_lw5
        _Sort = sort
        _TStamp = tstamp
        _dblLiefEKEuro = dblliefekeuro
        _dblEKZoll = dblekzoll
        _dblEKNebenkosten = dbleknebenkosten

    End Sub


    ''' <summary>
    ''' Nummer is the key in all three database methods: existsRecord in Update, the WHERE clause of
    ''' the UPDATE statement, and Delete. Changing it on a loaded object points later Update and
    ''' Delete calls at a different row. The literal "Nummer" passed to NotifyPropertyChanged must
    ''' be kept equal to the property name if the property is renamed; the same holds for every
    ''' other setter here.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property


    ''' <summary>
    ''' Column ordinal 1. During load the Object from the reader is narrowed to Long on assignment,
    ''' so a value that cannot convert throws InvalidCastException and stops the whole load.
    ''' </summary>
    Public Property Artikelnummer() As Long
        Get
            Return _Artikelnummer
        End Get
        Set(ByVal value As Long)
            _Artikelnummer = value
            Me.NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 2 in the "*" load. Loaded with ToString and saved as '…' after SqlText. Assigning
    ''' Nothing therefore saves an empty string, not NULL.
    ''' </summary>
    Public Property FB1() As String
        Get
            Return _FB1
        End Get
        Set(ByVal value As String)
            _FB1 = value
            Me.NotifyPropertyChanged("FB1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 3. In the select-list load the requested name is compared after upper-casing, so
    ''' "fb2", "FB2" and "Fb2" in sFelder all fill this property.
    ''' </summary>
    Public Property FB2() As String
        Get
            Return _FB2
        End Get
        Set(ByVal value As String)
            _FB2 = value
            Me.NotifyPropertyChanged("FB2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 4. Matched by the upper-case name "ASP" when sFelder lists columns.
    ''' </summary>
    Public Property ASP() As String
        Get
            Return _ASP
        End Get
        Set(ByVal value As String)
            _ASP = value
            Me.NotifyPropertyChanged("ASP")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 5. Because it is text, spaces, slashes or a leading plus sign in the stored value
    ''' survive loading and saving unchanged.
    ''' </summary>
    Public Property Telefon() As String
        Get
            Return _Telefon
        End Get
        Set(ByVal value As String)
            _Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 6. Handled exactly like Telefon: ToString on load, quoted and escaped on save.
    ''' </summary>
    Public Property Telefax() As String
        Get
            Return _Telefax
        End Get
        Set(ByVal value As String)
            _Telefax = value
            Me.NotifyPropertyChanged("Telefax")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 7. A quote character in the value, e.g. 12'A, is escaped by SqlText to 12\'A before
    ''' being placed between the single quotes of the statement.
    ''' </summary>
    Public Property LiefArtikelnummer() As String
        Get
            Return _LiefArtikelnummer
        End Get
        Set(ByVal value As String)
            _LiefArtikelnummer = value
            Me.NotifyPropertyChanged("LiefArtikelnummer")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 8, read with ToString. A numeric column value becomes its string form, so the
    ''' property is never left as a number.
    ''' </summary>
    Public Property LiefKundennummer() As String
        Get
            Return _LiefKundennummer
        End Get
        Set(ByVal value As String)
            _LiefKundennummer = value
            Me.NotifyPropertyChanged("LiefKundennummer")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 9. Setting it has no effect on LiefEKEuro; nothing in this class converts between
    ''' the DEM and Euro values.
    ''' </summary>
    Public Property LiefEKDEM() As String
        Get
            Return _LiefEKDEM
        End Get
        Set(ByVal value As String)
            _LiefEKDEM = value
            Me.NotifyPropertyChanged("LiefEKDEM")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 10. This string and the Double dblLiefEKEuro (ordinal 108) are stored in separate
    ''' columns. Update writes both from their own fields, so setting one leaves the other column as
    ''' it was.
    ''' </summary>
    Public Property LiefEKEuro() As String
        Get
            Return _LiefEKEuro
        End Get
        Set(ByVal value As String)
            _LiefEKEuro = value
            Me.NotifyPropertyChanged("LiefEKEuro")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 11, a Long written unquoted. In the select-list load, both names EMISNUMMER and
    ''' ALTATECNUMMER in sFelder fill this property from column ALTATECNummer.
    ''' </summary>
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 12. The DEM/Euro pair 2 occupies ordinals 12 and 13, right after ALTATECNummer
    ''' rather than next to pair 1 at 9 and 10.
    ''' </summary>
    Public Property LiefEKDEM2() As String
        Get
            Return _LiefEKDEM2
        End Get
        Set(ByVal value As String)
            _LiefEKDEM2 = value
            Me.NotifyPropertyChanged("LiefEKDEM2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 13, the Euro half of pair 2. Text, written quoted.
    ''' </summary>
    Public Property LiefEKEuro2() As String
        Get
            Return _LiefEKEuro2
        End Get
        Set(ByVal value As String)
            _LiefEKEuro2 = value
            Me.NotifyPropertyChanged("LiefEKEuro2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 14, the DEM half of pair 3.
    ''' </summary>
    Public Property LiefEKDEM3() As String
        Get
            Return _LiefEKDEM3
        End Get
        Set(ByVal value As String)
            _LiefEKDEM3 = value
            Me.NotifyPropertyChanged("LiefEKDEM3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 15, the Euro half of pair 3.
    ''' </summary>
    Public Property LiefEKEuro3() As String
        Get
            Return _LiefEKEuro3
        End Get
        Set(ByVal value As String)
            _LiefEKEuro3 = value
            Me.NotifyPropertyChanged("LiefEKEuro3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 16, the DEM half of pair 4.
    ''' </summary>
    Public Property LiefEKDEM4() As String
        Get
            Return _LiefEKDEM4
        End Get
        Set(ByVal value As String)
            _LiefEKDEM4 = value
            Me.NotifyPropertyChanged("LiefEKDEM4")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 17, the Euro half of pair 4.
    ''' </summary>
    Public Property LiefEKEuro4() As String
        Get
            Return _LiefEKEuro4
        End Get
        Set(ByVal value As String)
            _LiefEKEuro4 = value
            Me.NotifyPropertyChanged("LiefEKEuro4")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 18. This is the last DEM field; no LiefEKDEM6 or higher exists.
    ''' </summary>
    Public Property LiefEKDEM5() As String
        Get
            Return _LiefEKDEM5
        End Get
        Set(ByVal value As String)
            _LiefEKDEM5 = value
            Me.NotifyPropertyChanged("LiefEKDEM5")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 19, the last Euro value before Lieferzeit. LiefEKEuro6 continues at ordinal 30.
    ''' </summary>
    Public Property LiefEKEuro5() As String
        Get
            Return _LiefEKEuro5
        End Get
        Set(ByVal value As String)
            _LiefEKEuro5 = value
            Me.NotifyPropertyChanged("LiefEKEuro5")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 20. Text, so a stored value such as "2-3 Wochen" is kept verbatim; no numeric
    ''' parsing happens here.
    ''' </summary>
    Public Property Lieferzeit() As String
        Get
            Return _Lieferzeit
        End Get
        Set(ByVal value As String)
            _Lieferzeit = value
            Me.NotifyPropertyChanged("Lieferzeit")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 21. This is the only Bestellmenge member typed String. The select-list case
    ''' "BESTELLMENGE" matches it only when the trimmed name is exactly that, so "Bestellmenge1"
    ''' does not fall into this case.
    ''' </summary>
    Public Property Bestellmenge() As String
        Get
            Return _Bestellmenge
        End Get
        Set(ByVal value As String)
            _Bestellmenge = value
            Me.NotifyPropertyChanged("Bestellmenge")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 22, a Long. On save it is written as digits with no quotes, e.g. 250 becomes
    ''' "Bestellmenge1 = 250".
    ''' </summary>
    Public Property Bestellmenge1() As Long
        Get
            Return _Bestellmenge1
        End Get
        Set(ByVal value As Long)
            _Bestellmenge1 = value
            Me.NotifyPropertyChanged("Bestellmenge1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 23. Long, with default 0 when the column is NULL or not requested.
    ''' </summary>
    Public Property Bestellmenge2() As Long
        Get
            Return _Bestellmenge2
        End Get
        Set(ByVal value As Long)
            _Bestellmenge2 = value
            Me.NotifyPropertyChanged("Bestellmenge2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 24. Long, written unquoted.
    ''' </summary>
    Public Property Bestellmenge3() As Long
        Get
            Return _Bestellmenge3
        End Get
        Set(ByVal value As Long)
            _Bestellmenge3 = value
            Me.NotifyPropertyChanged("Bestellmenge3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 25. Long, written unquoted.
    ''' </summary>
    Public Property Bestellmenge4() As Long
        Get
            Return _Bestellmenge4
        End Get
        Set(ByVal value As Long)
            _Bestellmenge4 = value
            Me.NotifyPropertyChanged("Bestellmenge4")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 26. This is the last of the first Bestellmenge block; Bestellmenge6 continues at
    ''' ordinal 40.
    ''' </summary>
    Public Property Bestellmenge5() As Long
        Get
            Return _Bestellmenge5
        End Get
        Set(ByVal value As Long)
            _Bestellmenge5 = value
            Me.NotifyPropertyChanged("Bestellmenge5")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 27. Text, so no percentage or decimal interpretation happens in this class.
    ''' </summary>
    Public Property Rabatt() As String
        Get
            Return _Rabatt
        End Get
        Set(ByVal value As String)
            _Rabatt = value
            Me.NotifyPropertyChanged("Rabatt")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 28. Menge is a String while Bestand is a Double; the two are stored and converted
    ''' differently.
    ''' </summary>
    Public Property Menge() As String
        Get
            Return _Menge
        End Get
        Set(ByVal value As String)
            _Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 29. Text, loaded with ToString and saved quoted.
    ''' </summary>
    Public Property Mengeneinheit() As String
        Get
            Return _Mengeneinheit
        End Get
        Set(ByVal value As String)
            _Mengeneinheit = value
            Me.NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 30. This is the first Euro field without a DEM partner.
    ''' </summary>
    Public Property LiefEKEuro6() As String
        Get
            Return _LiefEKEuro6
        End Get
        Set(ByVal value As String)
            _LiefEKEuro6 = value
            Me.NotifyPropertyChanged("LiefEKEuro6")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 31. Text, written quoted through SqlText.
    ''' </summary>
    Public Property LiefEKEuro7() As String
        Get
            Return _LiefEKEuro7
        End Get
        Set(ByVal value As String)
            _LiefEKEuro7 = value
            Me.NotifyPropertyChanged("LiefEKEuro7")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 32.
    ''' </summary>
    Public Property LiefEKEuro8() As String
        Get
            Return _LiefEKEuro8
        End Get
        Set(ByVal value As String)
            _LiefEKEuro8 = value
            Me.NotifyPropertyChanged("LiefEKEuro8")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 33.
    ''' </summary>
    Public Property LiefEKEuro9() As String
        Get
            Return _LiefEKEuro9
        End Get
        Set(ByVal value As String)
            _LiefEKEuro9 = value
            Me.NotifyPropertyChanged("LiefEKEuro9")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 34. Its select-list case "LIEFEKEURO10" is separate from "LIEFEKEURO1"-style
    ''' prefixes because Select Case compares whole strings.
    ''' </summary>
    Public Property LiefEKEuro10() As String
        Get
            Return _LiefEKEuro10
        End Get
        Set(ByVal value As String)
            _LiefEKEuro10 = value
            Me.NotifyPropertyChanged("LiefEKEuro10")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 35.
    ''' </summary>
    Public Property LiefEKEuro11() As String
        Get
            Return _LiefEKEuro11
        End Get
        Set(ByVal value As String)
            _LiefEKEuro11 = value
            Me.NotifyPropertyChanged("LiefEKEuro11")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 36.
    ''' </summary>
    Public Property LiefEKEuro12() As String
        Get
            Return _LiefEKEuro12
        End Get
        Set(ByVal value As String)
            _LiefEKEuro12 = value
            Me.NotifyPropertyChanged("LiefEKEuro12")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 37.
    ''' </summary>
    Public Property LiefEKEuro13() As String
        Get
            Return _LiefEKEuro13
        End Get
        Set(ByVal value As String)
            _LiefEKEuro13 = value
            Me.NotifyPropertyChanged("LiefEKEuro13")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 38.
    ''' </summary>
    Public Property LiefEKEuro14() As String
        Get
            Return _LiefEKEuro14
        End Get
        Set(ByVal value As String)
            _LiefEKEuro14 = value
            Me.NotifyPropertyChanged("LiefEKEuro14")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 39. This is the last Euro string field; Bestellmenge6 follows at ordinal 40.
    ''' </summary>
    Public Property LiefEKEuro15() As String
        Get
            Return _LiefEKEuro15
        End Get
        Set(ByVal value As String)
            _LiefEKEuro15 = value
            Me.NotifyPropertyChanged("LiefEKEuro15")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 40, a Long written unquoted.
    ''' </summary>
    Public Property Bestellmenge6() As Long
        Get
            Return _Bestellmenge6
        End Get
        Set(ByVal value As Long)
            _Bestellmenge6 = value
            Me.NotifyPropertyChanged("Bestellmenge6")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 41.
    ''' </summary>
    Public Property Bestellmenge7() As Long
        Get
            Return _Bestellmenge7
        End Get
        Set(ByVal value As Long)
            _Bestellmenge7 = value
            Me.NotifyPropertyChanged("Bestellmenge7")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 42.
    ''' </summary>
    Public Property Bestellmenge8() As Long
        Get
            Return _Bestellmenge8
        End Get
        Set(ByVal value As Long)
            _Bestellmenge8 = value
            Me.NotifyPropertyChanged("Bestellmenge8")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 43.
    ''' </summary>
    Public Property Bestellmenge9() As Long
        Get
            Return _Bestellmenge9
        End Get
        Set(ByVal value As Long)
            _Bestellmenge9 = value
            Me.NotifyPropertyChanged("Bestellmenge9")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 44. Case "BESTELLMENGE10" is matched exactly, so it does not collide with
    ''' "BESTELLMENGE1".
    ''' </summary>
    Public Property Bestellmenge10() As Long
        Get
            Return _Bestellmenge10
        End Get
        Set(ByVal value As Long)
            _Bestellmenge10 = value
            Me.NotifyPropertyChanged("Bestellmenge10")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 45.
    ''' </summary>
    Public Property Bestellmenge11() As Long
        Get
            Return _Bestellmenge11
        End Get
        Set(ByVal value As Long)
            _Bestellmenge11 = value
            Me.NotifyPropertyChanged("Bestellmenge11")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 46.
    ''' </summary>
    Public Property Bestellmenge12() As Long
        Get
            Return _Bestellmenge12
        End Get
        Set(ByVal value As Long)
            _Bestellmenge12 = value
            Me.NotifyPropertyChanged("Bestellmenge12")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 47.
    ''' </summary>
    Public Property Bestellmenge13() As Long
        Get
            Return _Bestellmenge13
        End Get
        Set(ByVal value As Long)
            _Bestellmenge13 = value
            Me.NotifyPropertyChanged("Bestellmenge13")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 48.
    ''' </summary>
    Public Property Bestellmenge14() As Long
        Get
            Return _Bestellmenge14
        End Get
        Set(ByVal value As Long)
            _Bestellmenge14 = value
            Me.NotifyPropertyChanged("Bestellmenge14")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 49. This is the last Long of the Bestellmenge series; KalkKdn1 starts at 50.
    ''' </summary>
    Public Property Bestellmenge15() As Long
        Get
            Return _Bestellmenge15
        End Get
        Set(ByVal value As Long)
            _Bestellmenge15 = value
            Me.NotifyPropertyChanged("Bestellmenge15")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 50. This is the first of the three unnumbered Kalk fields that come before
    ''' Kalk1Kdn1.
    ''' </summary>
    Public Property KalkKdn1() As String
        Get
            Return _KalkKdn1
        End Get
        Set(ByVal value As String)
            _KalkKdn1 = value
            Me.NotifyPropertyChanged("KalkKdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 51.
    ''' </summary>
    Public Property KalkKdn2() As String
        Get
            Return _KalkKdn2
        End Get
        Set(ByVal value As String)
            _KalkKdn2 = value
            Me.NotifyPropertyChanged("KalkKdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 52.
    ''' </summary>
    Public Property KalkKdn3() As String
        Get
            Return _KalkKdn3
        End Get
        Set(ByVal value As String)
            _KalkKdn3 = value
            Me.NotifyPropertyChanged("KalkKdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 53 = 53 + 0 * 3 + 0, the start of the numbered Kalk block.
    ''' </summary>
    Public Property Kalk1Kdn1() As String
        Get
            Return _Kalk1Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk1Kdn1 = value
            Me.NotifyPropertyChanged("Kalk1Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 54.
    ''' </summary>
    Public Property Kalk1Kdn2() As String
        Get
            Return _Kalk1Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk1Kdn2 = value
            Me.NotifyPropertyChanged("Kalk1Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 55.
    ''' </summary>
    Public Property Kalk1Kdn3() As String
        Get
            Return _Kalk1Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk1Kdn3 = value
            Me.NotifyPropertyChanged("Kalk1Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 56 = 53 + 1 * 3 + 0.
    ''' </summary>
    Public Property Kalk2Kdn1() As String
        Get
            Return _Kalk2Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk2Kdn1 = value
            Me.NotifyPropertyChanged("Kalk2Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 57.
    ''' </summary>
    Public Property Kalk2Kdn2() As String
        Get
            Return _Kalk2Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk2Kdn2 = value
            Me.NotifyPropertyChanged("Kalk2Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 58.
    ''' </summary>
    Public Property Kalk2Kdn3() As String
        Get
            Return _Kalk2Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk2Kdn3 = value
            Me.NotifyPropertyChanged("Kalk2Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 59 = 53 + 2 * 3 + 0.
    ''' </summary>
    Public Property Kalk3Kdn1() As String
        Get
            Return _Kalk3Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk3Kdn1 = value
            Me.NotifyPropertyChanged("Kalk3Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 60.
    ''' </summary>
    Public Property Kalk3Kdn2() As String
        Get
            Return _Kalk3Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk3Kdn2 = value
            Me.NotifyPropertyChanged("Kalk3Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 61.
    ''' </summary>
    Public Property Kalk3Kdn3() As String
        Get
            Return _Kalk3Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk3Kdn3 = value
            Me.NotifyPropertyChanged("Kalk3Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 62.
    ''' </summary>
    Public Property Kalk4Kdn1() As String
        Get
            Return _Kalk4Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk4Kdn1 = value
            Me.NotifyPropertyChanged("Kalk4Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 63.
    ''' </summary>
    Public Property Kalk4Kdn2() As String
        Get
            Return _Kalk4Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk4Kdn2 = value
            Me.NotifyPropertyChanged("Kalk4Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 64.
    ''' </summary>
    Public Property Kalk4Kdn3() As String
        Get
            Return _Kalk4Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk4Kdn3 = value
            Me.NotifyPropertyChanged("Kalk4Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 65.
    ''' </summary>
    Public Property Kalk5Kdn1() As String
        Get
            Return _Kalk5Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk5Kdn1 = value
            Me.NotifyPropertyChanged("Kalk5Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 66.
    ''' </summary>
    Public Property Kalk5Kdn2() As String
        Get
            Return _Kalk5Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk5Kdn2 = value
            Me.NotifyPropertyChanged("Kalk5Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 67.
    ''' </summary>
    Public Property Kalk5Kdn3() As String
        Get
            Return _Kalk5Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk5Kdn3 = value
            Me.NotifyPropertyChanged("Kalk5Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 68.
    ''' </summary>
    Public Property Kalk6Kdn1() As String
        Get
            Return _Kalk6Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk6Kdn1 = value
            Me.NotifyPropertyChanged("Kalk6Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 69.
    ''' </summary>
    Public Property Kalk6Kdn2() As String
        Get
            Return _Kalk6Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk6Kdn2 = value
            Me.NotifyPropertyChanged("Kalk6Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 70.
    ''' </summary>
    Public Property Kalk6Kdn3() As String
        Get
            Return _Kalk6Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk6Kdn3 = value
            Me.NotifyPropertyChanged("Kalk6Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 71.
    ''' </summary>
    Public Property Kalk7Kdn1() As String
        Get
            Return _Kalk7Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk7Kdn1 = value
            Me.NotifyPropertyChanged("Kalk7Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 72.
    ''' </summary>
    Public Property Kalk7Kdn2() As String
        Get
            Return _Kalk7Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk7Kdn2 = value
            Me.NotifyPropertyChanged("Kalk7Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 73.
    ''' </summary>
    Public Property Kalk7Kdn3() As String
        Get
            Return _Kalk7Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk7Kdn3 = value
            Me.NotifyPropertyChanged("Kalk7Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 74.
    ''' </summary>
    Public Property Kalk8Kdn1() As String
        Get
            Return _Kalk8Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk8Kdn1 = value
            Me.NotifyPropertyChanged("Kalk8Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 75.
    ''' </summary>
    Public Property Kalk8Kdn2() As String
        Get
            Return _Kalk8Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk8Kdn2 = value
            Me.NotifyPropertyChanged("Kalk8Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 76.
    ''' </summary>
    Public Property Kalk8Kdn3() As String
        Get
            Return _Kalk8Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk8Kdn3 = value
            Me.NotifyPropertyChanged("Kalk8Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 77.
    ''' </summary>
    Public Property Kalk9Kdn1() As String
        Get
            Return _Kalk9Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk9Kdn1 = value
            Me.NotifyPropertyChanged("Kalk9Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 78.
    ''' </summary>
    Public Property Kalk9Kdn2() As String
        Get
            Return _Kalk9Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk9Kdn2 = value
            Me.NotifyPropertyChanged("Kalk9Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 79.
    ''' </summary>
    Public Property Kalk9Kdn3() As String
        Get
            Return _Kalk9Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk9Kdn3 = value
            Me.NotifyPropertyChanged("Kalk9Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 80 = 53 + 9 * 3 + 0. Case "KALK10KDN1" is a whole-string match and does not clash
    ''' with "KALK1KDN1".
    ''' </summary>
    Public Property Kalk10Kdn1() As String
        Get
            Return _Kalk10Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk10Kdn1 = value
            Me.NotifyPropertyChanged("Kalk10Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 81.
    ''' </summary>
    Public Property Kalk10Kdn2() As String
        Get
            Return _Kalk10Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk10Kdn2 = value
            Me.NotifyPropertyChanged("Kalk10Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 82.
    ''' </summary>
    Public Property Kalk10Kdn3() As String
        Get
            Return _Kalk10Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk10Kdn3 = value
            Me.NotifyPropertyChanged("Kalk10Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 83.
    ''' </summary>
    Public Property Kalk11Kdn1() As String
        Get
            Return _Kalk11Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk11Kdn1 = value
            Me.NotifyPropertyChanged("Kalk11Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 84.
    ''' </summary>
    Public Property Kalk11Kdn2() As String
        Get
            Return _Kalk11Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk11Kdn2 = value
            Me.NotifyPropertyChanged("Kalk11Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 85.
    ''' </summary>
    Public Property Kalk11Kdn3() As String
        Get
            Return _Kalk11Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk11Kdn3 = value
            Me.NotifyPropertyChanged("Kalk11Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 86.
    ''' </summary>
    Public Property Kalk12Kdn1() As String
        Get
            Return _Kalk12Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk12Kdn1 = value
            Me.NotifyPropertyChanged("Kalk12Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 87.
    ''' </summary>
    Public Property Kalk12Kdn2() As String
        Get
            Return _Kalk12Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk12Kdn2 = value
            Me.NotifyPropertyChanged("Kalk12Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 88.
    ''' </summary>
    Public Property Kalk12Kdn3() As String
        Get
            Return _Kalk12Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk12Kdn3 = value
            Me.NotifyPropertyChanged("Kalk12Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 89.
    ''' </summary>
    Public Property Kalk13Kdn1() As String
        Get
            Return _Kalk13Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk13Kdn1 = value
            Me.NotifyPropertyChanged("Kalk13Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 90.
    ''' </summary>
    Public Property Kalk13Kdn2() As String
        Get
            Return _Kalk13Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk13Kdn2 = value
            Me.NotifyPropertyChanged("Kalk13Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 91.
    ''' </summary>
    Public Property Kalk13Kdn3() As String
        Get
            Return _Kalk13Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk13Kdn3 = value
            Me.NotifyPropertyChanged("Kalk13Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 92.
    ''' </summary>
    Public Property Kalk14Kdn1() As String
        Get
            Return _Kalk14Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk14Kdn1 = value
            Me.NotifyPropertyChanged("Kalk14Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 93.
    ''' </summary>
    Public Property Kalk14Kdn2() As String
        Get
            Return _Kalk14Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk14Kdn2 = value
            Me.NotifyPropertyChanged("Kalk14Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 94.
    ''' </summary>
    Public Property Kalk14Kdn3() As String
        Get
            Return _Kalk14Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk14Kdn3 = value
            Me.NotifyPropertyChanged("Kalk14Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 95 = 53 + 14 * 3 + 0.
    ''' </summary>
    Public Property Kalk15Kdn1() As String
        Get
            Return _Kalk15Kdn1
        End Get
        Set(ByVal value As String)
            _Kalk15Kdn1 = value
            Me.NotifyPropertyChanged("Kalk15Kdn1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 96.
    ''' </summary>
    Public Property Kalk15Kdn2() As String
        Get
            Return _Kalk15Kdn2
        End Get
        Set(ByVal value As String)
            _Kalk15Kdn2 = value
            Me.NotifyPropertyChanged("Kalk15Kdn2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 97. This is the last Kalk field; Bestand follows at 98.
    ''' </summary>
    Public Property Kalk15Kdn3() As String
        Get
            Return _Kalk15Kdn3
        End Get
        Set(ByVal value As String)
            _Kalk15Kdn3 = value
            Me.NotifyPropertyChanged("Kalk15Kdn3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 98. A Double loaded by implicit conversion from the reader's Object and saved
    ''' through SqlZahl. A NULL column leaves 0.
    ''' </summary>
    Public Property Bestand() As Double
        Get
            Return _Bestand
        End Get
        Set(ByVal value As Double)
            _Bestand = value
            Me.NotifyPropertyChanged("Bestand")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 99. A String, so the stored text is not validated or converted as a date.
    ''' </summary>
    Public Property PreisVom() As String
        Get
            Return _PreisVom
        End Get
        Set(ByVal value As String)
            _PreisVom = value
            Me.NotifyPropertyChanged("PreisVom")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 100. Text, quoted and escaped on save.
    ''' </summary>
    Public Property LieferantenArBez() As String
        Get
            Return _LieferantenArBez
        End Get
        Set(ByVal value As String)
            _LieferantenArBez = value
            Me.NotifyPropertyChanged("LieferantenArBez")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 101. This is the first of five text fields written through SqlText.
    ''' </summary>
    Public Property EK_LW1() As String
        Get
            Return _EK_LW1
        End Get
        Set(ByVal value As String)
            _EK_LW1 = value
            Me.NotifyPropertyChanged("EK_LW1")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 102.
    ''' </summary>
    Public Property EK_LW2() As String
        Get
            Return _EK_LW2
        End Get
        Set(ByVal value As String)
            _EK_LW2 = value
            Me.NotifyPropertyChanged("EK_LW2")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 103.
    ''' </summary>
    Public Property EK_LW3() As String
        Get
            Return _EK_LW3
        End Get
        Set(ByVal value As String)
            _EK_LW3 = value
            Me.NotifyPropertyChanged("EK_LW3")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 104.
    ''' </summary>
    Public Property EK_LW4() As String
        Get
            Return _EK_LW4
        End Get
        Set(ByVal value As String)
            _EK_LW4 = value
            Me.NotifyPropertyChanged("EK_LW4")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 105.
    ''' </summary>
    Public Property EK_LW5() As String
        Get
            Return _EK_LW5
        End Get
        Set(ByVal value As String)
            _EK_LW5 = value
            Me.NotifyPropertyChanged("EK_LW5")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 106. A Long saved unquoted. Nothing in this class orders the results of
    ''' Getartikellieferant by it.
    ''' </summary>
    Public Property Sort() As Long
        Get
            Return _Sort
        End Get
        Set(ByVal value As Long)
            _Sort = value
            Me.NotifyPropertyChanged("Sort")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 107. It is loaded with GetDateTime, but Update never writes it, so changing TStamp
    ''' here has no effect on the stored row.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 108. A Double saved through SqlZahl, independent of the text property LiefEKEuro.
    ''' </summary>
    Public Property dblLiefEKEuro() As Double
        Get
            Return _dblLiefEKEuro
        End Get
        Set(ByVal value As Double)
            _dblLiefEKEuro = value
            Me.NotifyPropertyChanged("dblLiefEKEuro")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 109. A Double saved through SqlZahl.
    ''' </summary>
    Public Property dblEKZoll() As Double
        Get
            Return _dblEKZoll
        End Get
        Set(ByVal value As Double)
            _dblEKZoll = value
            Me.NotifyPropertyChanged("dblEKZoll")
        End Set
    End Property


    ''' <summary>
    ''' Ordinal 110, the last column the "*" load reads. A table with more columns than this would
    ''' have them ignored by that path.
    ''' </summary>
    Public Property dblEKNebenkosten() As Double
        Get
            Return _dblEKNebenkosten
        End Get
        Set(ByVal value As Double)
            _dblEKNebenkosten = value
            Me.NotifyPropertyChanged("dblEKNebenkosten")
        End Set
    End Property


    ''' <summary>
    ''' Runs one SELECT on table artikellieferant and returns each row as a new artikellieferant in
    ''' an ObservableCollection. sFelder is either "*" or a comma-separated column list.
    ''' WhereBediengung is either empty or condition text that becomes the WHERE clause. The method
    ''' uses none of the fields of the instance it is called on, so any throwaway instance can call
    ''' it. A query with no rows returns an empty collection, not Nothing.
    ''' </summary>
    Public Function Getartikellieferant(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of artikellieferant)
        ' Assigning to the function name sets the return value up front. When HasRows is false the
        ' function falls through to End Function and still returns this empty collection.
        Getartikellieferant = New ObservableCollection(Of artikellieferant)

        altatecClient.Init(Nothing)

        Dim strStmt As String = String.Empty
        ' sFelder must not be Nothing, because ToUpper would throw. Example:
        ' "artikellieferant.Nummer, fb1" becomes "ARTIKELLIEFERANT.NUMMER, FB1", then "NUMMER,
        ' FB1", then {"NUMMER", " FB1"}; the leading space is removed later by Trim. The prefix is
        ' stripped only in this comparison list; the SQL text still uses sFelder with its prefix.
        ' For "*" this yields {"*"}, which is never used.
        Dim sBen() As String = Split(sFelder.ToUpper.Replace("ARTIKELLIEFERANT.", ""), ",") ' #V2.21.030#

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strStmt = "SELECT * FROM artikellieferant;"
            Else
                strStmt = String.Format("SELECT * FROM artikellieferant WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strStmt = String.Format("SELECT {0} FROM artikellieferant;", sFelder)
            Else
                strStmt = String.Format("SELECT {0} FROM artikellieferant WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement sent to the database is built here. Both arguments go into the text
        ' verbatim, so the caller must pass valid SQL fragments. Example: sFelder "Nummer, FB1"
        ' and WhereBediengung "Artikelnummer = 5" give "SELECT Nummer, FB1 FROM artikellieferant
        ' WHERE Artikelnummer = 5; ". VB's = treats Nothing like String.Empty, so a Nothing
        ' condition also produces no WHERE clause.
        If WhereBediengung = String.Empty Then
            strStmt = String.Format("SELECT {0} FROM artikellieferant;", sFelder)
        Else
            strStmt = String.Format("SELECT {0} FROM artikellieferant WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer runs strStmt on Datenbank and exposes the result through container.Reader.
        ' The Using block disposes the container when reading ends or an exception escapes, so all
        ' rows must be consumed inside this block.
        Using container As DisposableContainer = altatec.Database.MySql.GetContainer(strStmt, Datenbank)
            ' When the query returns no rows, the loop is skipped and the empty collection created
            ' at the start is returned.
            If container.Reader.HasRows Then
                ' Read moves to the next row and returns False after the last one. Each pass
                ' builds exactly one object, so the collection has as many items as the reader
                ' returns rows.
                While container.Reader.Read
                    ' A fresh object per row means a NULL or unrequested column leaves that
                    ' property at its default (Nummer -1, strings Nothing, numbers 0) instead of a
                    ' value from a previous row.
                    Dim einartikellieferant As New artikellieferant

                    ' The "*" path checks NULL by ordinal (0 to 110) but reads the value by column
                    ' name. It relies on the table's physical column order matching these
                    ' ordinals. If that order differed, the NULL check would test a different
                    ' column than the one read, and a NULL could then reach a Long or Double
                    ' assignment and throw.
                    If sFelder = "*" Then
                        'Zuordnen der Werte zu den Membervariablen 
                        If Not container.Reader.IsDBNull(0) Then
                            ' Item returns an Object. Assigning it to the Long property narrows it
                            ' implicitly, so a value that cannot convert to Long throws
                            ' InvalidCastException and ends the whole load.
                            einartikellieferant.Nummer = container.Reader.Item("Nummer")
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            einartikellieferant.Artikelnummer = container.Reader.Item("Artikelnummer")
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            ' ToString turns whatever type the column has into text, so a numeric
                            ' or date column still fills this String property without a cast
                            ' error.
                            einartikellieferant.FB1 = container.Reader.Item("FB1").ToString
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            einartikellieferant.FB2 = container.Reader.Item("FB2").ToString
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            einartikellieferant.ASP = container.Reader.Item("ASP").ToString
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            einartikellieferant.Telefon = container.Reader.Item("Telefon").ToString
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            einartikellieferant.Telefax = container.Reader.Item("Telefax").ToString
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            einartikellieferant.LiefArtikelnummer = container.Reader.Item("LiefArtikelnummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            einartikellieferant.LiefKundennummer = container.Reader.Item("LiefKundennummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            einartikellieferant.LiefEKDEM = container.Reader.Item("LiefEKDEM").ToString
                        End If
                        If Not container.Reader.IsDBNull(10) Then
                            einartikellieferant.LiefEKEuro = container.Reader.Item("LiefEKEuro").ToString
                        End If
                        If Not container.Reader.IsDBNull(11) Then
                            ' Ordinal 11 is checked for NULL before the Long conversion, because
                            ' converting a DBNull to Long would throw.
                            einartikellieferant.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        End If
                        If Not container.Reader.IsDBNull(12) Then
                            einartikellieferant.LiefEKDEM2 = container.Reader.Item("LiefEKDEM2").ToString
                        End If
                        If Not container.Reader.IsDBNull(13) Then
                            einartikellieferant.LiefEKEuro2 = container.Reader.Item("LiefEKEuro2").ToString
                        End If
                        If Not container.Reader.IsDBNull(14) Then
                            einartikellieferant.LiefEKDEM3 = container.Reader.Item("LiefEKDEM3").ToString
                        End If
                        If Not container.Reader.IsDBNull(15) Then
                            einartikellieferant.LiefEKEuro3 = container.Reader.Item("LiefEKEuro3").ToString
                        End If
                        If Not container.Reader.IsDBNull(16) Then
                            einartikellieferant.LiefEKDEM4 = container.Reader.Item("LiefEKDEM4").ToString
                        End If
                        If Not container.Reader.IsDBNull(17) Then
                            einartikellieferant.LiefEKEuro4 = container.Reader.Item("LiefEKEuro4").ToString
                        End If
                        If Not container.Reader.IsDBNull(18) Then
                            einartikellieferant.LiefEKDEM5 = container.Reader.Item("LiefEKDEM5").ToString
                        End If
                        If Not container.Reader.IsDBNull(19) Then
                            einartikellieferant.LiefEKEuro5 = container.Reader.Item("LiefEKEuro5").ToString
                        End If
                        If Not container.Reader.IsDBNull(20) Then
                            einartikellieferant.Lieferzeit = container.Reader.Item("Lieferzeit").ToString
                        End If
                        If Not container.Reader.IsDBNull(21) Then
                            ' Bestellmenge (ordinal 21) is read with ToString, while the numbered
                            ' Bestellmenge columns that follow are converted to Long.
                            einartikellieferant.Bestellmenge = container.Reader.Item("Bestellmenge").ToString
                        End If
                        If Not container.Reader.IsDBNull(22) Then
                            ' Bestellmenge1 to Bestellmenge5 at ordinals 22 to 26 convert
                            ' implicitly to Long. A fractional database value would be rounded by
                            ' VB's conversion rather than truncated.
                            einartikellieferant.Bestellmenge1 = container.Reader.Item("Bestellmenge1")
                        End If
                        If Not container.Reader.IsDBNull(23) Then
                            einartikellieferant.Bestellmenge2 = container.Reader.Item("Bestellmenge2")
                        End If
                        If Not container.Reader.IsDBNull(24) Then
                            einartikellieferant.Bestellmenge3 = container.Reader.Item("Bestellmenge3")
                        End If
                        If Not container.Reader.IsDBNull(25) Then
                            einartikellieferant.Bestellmenge4 = container.Reader.Item("Bestellmenge4")
                        End If
                        If Not container.Reader.IsDBNull(26) Then
                            einartikellieferant.Bestellmenge5 = container.Reader.Item("Bestellmenge5")
                        End If
                        If Not container.Reader.IsDBNull(27) Then
                            einartikellieferant.Rabatt = container.Reader.Item("Rabatt").ToString
                        End If
                        If Not container.Reader.IsDBNull(28) Then
                            einartikellieferant.Menge = container.Reader.Item("Menge").ToString
                        End If
                        If Not container.Reader.IsDBNull(29) Then
                            einartikellieferant.Mengeneinheit = container.Reader.Item("Mengeneinheit").ToString
                        End If
                        If Not container.Reader.IsDBNull(30) Then
                            ' The Euro-only series 6 to 15 is read from ordinals 30 to 39,
                            ' directly after Mengeneinheit at 29.
                            einartikellieferant.LiefEKEuro6 = container.Reader.Item("LiefEKEuro6").ToString
                        End If
                        If Not container.Reader.IsDBNull(31) Then
                            einartikellieferant.LiefEKEuro7 = container.Reader.Item("LiefEKEuro7").ToString
                        End If
                        If Not container.Reader.IsDBNull(32) Then
                            einartikellieferant.LiefEKEuro8 = container.Reader.Item("LiefEKEuro8").ToString
                        End If
                        If Not container.Reader.IsDBNull(33) Then
                            einartikellieferant.LiefEKEuro9 = container.Reader.Item("LiefEKEuro9").ToString
                        End If
                        If Not container.Reader.IsDBNull(34) Then
                            einartikellieferant.LiefEKEuro10 = container.Reader.Item("LiefEKEuro10").ToString
                        End If
                        If Not container.Reader.IsDBNull(35) Then
                            einartikellieferant.LiefEKEuro11 = container.Reader.Item("LiefEKEuro11").ToString
                        End If
                        If Not container.Reader.IsDBNull(36) Then
                            einartikellieferant.LiefEKEuro12 = container.Reader.Item("LiefEKEuro12").ToString
                        End If
                        If Not container.Reader.IsDBNull(37) Then
                            einartikellieferant.LiefEKEuro13 = container.Reader.Item("LiefEKEuro13").ToString
                        End If
                        If Not container.Reader.IsDBNull(38) Then
                            einartikellieferant.LiefEKEuro14 = container.Reader.Item("LiefEKEuro14").ToString
                        End If
                        If Not container.Reader.IsDBNull(39) Then
                            einartikellieferant.LiefEKEuro15 = container.Reader.Item("LiefEKEuro15").ToString
                        End If
                        If Not container.Reader.IsDBNull(40) Then
                            ' The second Long block, Bestellmenge6 to Bestellmenge15, is read from
                            ' ordinals 40 to 49.
                            einartikellieferant.Bestellmenge6 = container.Reader.Item("Bestellmenge6")
                        End If
                        If Not container.Reader.IsDBNull(41) Then
                            einartikellieferant.Bestellmenge7 = container.Reader.Item("Bestellmenge7")
                        End If
                        If Not container.Reader.IsDBNull(42) Then
                            einartikellieferant.Bestellmenge8 = container.Reader.Item("Bestellmenge8")
                        End If
                        If Not container.Reader.IsDBNull(43) Then
                            einartikellieferant.Bestellmenge9 = container.Reader.Item("Bestellmenge9")
                        End If
                        If Not container.Reader.IsDBNull(44) Then
                            einartikellieferant.Bestellmenge10 = container.Reader.Item("Bestellmenge10")
                        End If
                        If Not container.Reader.IsDBNull(45) Then
                            einartikellieferant.Bestellmenge11 = container.Reader.Item("Bestellmenge11")
                        End If
                        If Not container.Reader.IsDBNull(46) Then
                            einartikellieferant.Bestellmenge12 = container.Reader.Item("Bestellmenge12")
                        End If
                        If Not container.Reader.IsDBNull(47) Then
                            einartikellieferant.Bestellmenge13 = container.Reader.Item("Bestellmenge13")
                        End If
                        If Not container.Reader.IsDBNull(48) Then
                            einartikellieferant.Bestellmenge14 = container.Reader.Item("Bestellmenge14")
                        End If
                        If Not container.Reader.IsDBNull(49) Then
                            einartikellieferant.Bestellmenge15 = container.Reader.Item("Bestellmenge15")
                        End If
                        If Not container.Reader.IsDBNull(50) Then
                            ' The 48 Kalk text columns run from ordinal 50 (KalkKdn1) to 97
                            ' (Kalk15Kdn3), three per Kalk number.
                            einartikellieferant.KalkKdn1 = container.Reader.Item("KalkKdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(51) Then
                            einartikellieferant.KalkKdn2 = container.Reader.Item("KalkKdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(52) Then
                            einartikellieferant.KalkKdn3 = container.Reader.Item("KalkKdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(53) Then
                            einartikellieferant.Kalk1Kdn1 = container.Reader.Item("Kalk1Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(54) Then
                            einartikellieferant.Kalk1Kdn2 = container.Reader.Item("Kalk1Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(55) Then
                            einartikellieferant.Kalk1Kdn3 = container.Reader.Item("Kalk1Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(56) Then
                            einartikellieferant.Kalk2Kdn1 = container.Reader.Item("Kalk2Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(57) Then
                            einartikellieferant.Kalk2Kdn2 = container.Reader.Item("Kalk2Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(58) Then
                            einartikellieferant.Kalk2Kdn3 = container.Reader.Item("Kalk2Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(59) Then
                            einartikellieferant.Kalk3Kdn1 = container.Reader.Item("Kalk3Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(60) Then
                            einartikellieferant.Kalk3Kdn2 = container.Reader.Item("Kalk3Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(61) Then
                            einartikellieferant.Kalk3Kdn3 = container.Reader.Item("Kalk3Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(62) Then
                            einartikellieferant.Kalk4Kdn1 = container.Reader.Item("Kalk4Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(63) Then
                            einartikellieferant.Kalk4Kdn2 = container.Reader.Item("Kalk4Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(64) Then
                            einartikellieferant.Kalk4Kdn3 = container.Reader.Item("Kalk4Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(65) Then
                            einartikellieferant.Kalk5Kdn1 = container.Reader.Item("Kalk5Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(66) Then
                            einartikellieferant.Kalk5Kdn2 = container.Reader.Item("Kalk5Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(67) Then
                            einartikellieferant.Kalk5Kdn3 = container.Reader.Item("Kalk5Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(68) Then
                            einartikellieferant.Kalk6Kdn1 = container.Reader.Item("Kalk6Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(69) Then
                            einartikellieferant.Kalk6Kdn2 = container.Reader.Item("Kalk6Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(70) Then
                            einartikellieferant.Kalk6Kdn3 = container.Reader.Item("Kalk6Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(71) Then
                            einartikellieferant.Kalk7Kdn1 = container.Reader.Item("Kalk7Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(72) Then
                            einartikellieferant.Kalk7Kdn2 = container.Reader.Item("Kalk7Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(73) Then
                            einartikellieferant.Kalk7Kdn3 = container.Reader.Item("Kalk7Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(74) Then
                            einartikellieferant.Kalk8Kdn1 = container.Reader.Item("Kalk8Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(75) Then
                            einartikellieferant.Kalk8Kdn2 = container.Reader.Item("Kalk8Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(76) Then
                            einartikellieferant.Kalk8Kdn3 = container.Reader.Item("Kalk8Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(77) Then
                            einartikellieferant.Kalk9Kdn1 = container.Reader.Item("Kalk9Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(78) Then
                            einartikellieferant.Kalk9Kdn2 = container.Reader.Item("Kalk9Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(79) Then
                            einartikellieferant.Kalk9Kdn3 = container.Reader.Item("Kalk9Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(80) Then
                            einartikellieferant.Kalk10Kdn1 = container.Reader.Item("Kalk10Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(81) Then
                            einartikellieferant.Kalk10Kdn2 = container.Reader.Item("Kalk10Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(82) Then
                            einartikellieferant.Kalk10Kdn3 = container.Reader.Item("Kalk10Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(83) Then
                            einartikellieferant.Kalk11Kdn1 = container.Reader.Item("Kalk11Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(84) Then
                            einartikellieferant.Kalk11Kdn2 = container.Reader.Item("Kalk11Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(85) Then
                            einartikellieferant.Kalk11Kdn3 = container.Reader.Item("Kalk11Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(86) Then
                            einartikellieferant.Kalk12Kdn1 = container.Reader.Item("Kalk12Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(87) Then
                            einartikellieferant.Kalk12Kdn2 = container.Reader.Item("Kalk12Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(88) Then
                            einartikellieferant.Kalk12Kdn3 = container.Reader.Item("Kalk12Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(89) Then
                            einartikellieferant.Kalk13Kdn1 = container.Reader.Item("Kalk13Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(90) Then
                            einartikellieferant.Kalk13Kdn2 = container.Reader.Item("Kalk13Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(91) Then
                            einartikellieferant.Kalk13Kdn3 = container.Reader.Item("Kalk13Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(92) Then
                            einartikellieferant.Kalk14Kdn1 = container.Reader.Item("Kalk14Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(93) Then
                            einartikellieferant.Kalk14Kdn2 = container.Reader.Item("Kalk14Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(94) Then
                            einartikellieferant.Kalk14Kdn3 = container.Reader.Item("Kalk14Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(95) Then
                            einartikellieferant.Kalk15Kdn1 = container.Reader.Item("Kalk15Kdn1").ToString
                        End If
                        If Not container.Reader.IsDBNull(96) Then
                            einartikellieferant.Kalk15Kdn2 = container.Reader.Item("Kalk15Kdn2").ToString
                        End If
                        If Not container.Reader.IsDBNull(97) Then
                            einartikellieferant.Kalk15Kdn3 = container.Reader.Item("Kalk15Kdn3").ToString
                        End If
                        If Not container.Reader.IsDBNull(98) Then
                            ' Bestand converts from the reader's Object to Double. Any numeric
                            ' column type works; a NULL is already excluded by the ordinal-98
                            ' check.
                            einartikellieferant.Bestand = container.Reader.Item("Bestand")
                        End If
                        If Not container.Reader.IsDBNull(99) Then
                            einartikellieferant.PreisVom = container.Reader.Item("PreisVom").ToString
                        End If
                        If Not container.Reader.IsDBNull(100) Then
                            einartikellieferant.LieferantenArBez = container.Reader.Item("LieferantenArBez").ToString
                        End If
                        If Not container.Reader.IsDBNull(101) Then
                            einartikellieferant.EK_LW1 = container.Reader.Item("EK_LW1").ToString
                        End If
                        If Not container.Reader.IsDBNull(102) Then
                            einartikellieferant.EK_LW2 = container.Reader.Item("EK_LW2").ToString
                        End If
                        If Not container.Reader.IsDBNull(103) Then
                            einartikellieferant.EK_LW3 = container.Reader.Item("EK_LW3").ToString
                        End If
                        If Not container.Reader.IsDBNull(104) Then
                            einartikellieferant.EK_LW4 = container.Reader.Item("EK_LW4").ToString
                        End If
                        If Not container.Reader.IsDBNull(105) Then
                            einartikellieferant.EK_LW5 = container.Reader.Item("EK_LW5").ToString
                        End If
                        If Not container.Reader.IsDBNull(106) Then
                            einartikellieferant.Sort = container.Reader.Item("Sort")
                        End If
                        If Not container.Reader.IsDBNull(107) Then
                            ' GetDateTime returns a DateTime directly instead of an Object needing
                            ' conversion. A column the reader cannot present as a date throws
                            ' here.
                            einartikellieferant.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                        If Not container.Reader.IsDBNull(108) Then
                            ' The last three Double columns, ordinals 108 to 110, convert
                            ' implicitly like Bestand.
                            einartikellieferant.dblLiefEKEuro = container.Reader.Item("dblLiefEKEuro")
                        End If
                        If Not container.Reader.IsDBNull(109) Then
                            einartikellieferant.dblEKZoll = container.Reader.Item("dblEKZoll")
                        End If
                        If Not container.Reader.IsDBNull(110) Then
                            einartikellieferant.dblEKNebenkosten = container.Reader.Item("dblEKNebenkosten")
                        End If
                    Else
                        ' The select-list path walks the requested names, not the result's
                        ' columns. Duplicate names assign the same value twice, and a column
                        ' returned by the query but not named in sFelder is never read.
                        For Each sFeld As String In sBen
                            ' The names were upper-cased when sBen was built, and Trim removes the
                            ' spaces left by splitting on commas. A name that matches no Case is
                            ' skipped silently. For example, "Nummer AS N" or "COUNT(*)" sets
                            ' nothing, because there is no Case Else.
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result. A name
                                    ' that matches a Case must also be present in the result under
                                    ' that column name, or GetOrdinal throws.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        einartikellieferant.Nummer = container.Reader.Item("Nummer")
                                    End If
                                Case "ARTIKELNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Artikelnummer")) Then
                                        einartikellieferant.Artikelnummer = container.Reader.Item("Artikelnummer")
                                    End If
                                Case "FB1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FB1")) Then
                                        einartikellieferant.FB1 = container.Reader.Item("FB1").ToString
                                    End If
                                Case "FB2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FB2")) Then
                                        einartikellieferant.FB2 = container.Reader.Item("FB2").ToString
                                    End If
                                Case "ASP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ASP")) Then
                                        einartikellieferant.ASP = container.Reader.Item("ASP").ToString
                                    End If
                                Case "TELEFON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Telefon")) Then
                                        einartikellieferant.Telefon = container.Reader.Item("Telefon").ToString
                                    End If
                                Case "TELEFAX"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Telefax")) Then
                                        einartikellieferant.Telefax = container.Reader.Item("Telefax").ToString
                                    End If
                                Case "LIEFARTIKELNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefArtikelnummer")) Then
                                        einartikellieferant.LiefArtikelnummer = container.Reader.Item("LiefArtikelnummer").ToString
                                    End If
                                Case "LIEFKUNDENNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefKundennummer")) Then
                                        einartikellieferant.LiefKundennummer = container.Reader.Item("LiefKundennummer").ToString
                                    End If
                                Case "LIEFEKDEM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKDEM")) Then
                                        einartikellieferant.LiefEKDEM = container.Reader.Item("LiefEKDEM").ToString
                                    End If
                                Case "LIEFEKEURO"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro")) Then
                                        einartikellieferant.LiefEKEuro = container.Reader.Item("LiefEKEuro").ToString
                                    End If
                                ' Both select names read column ALTATECNummer, so GetOrdinal needs
                                ' that column name in the result even when sFelder said
                                ' EMISNUMMER.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then
                                        einartikellieferant.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                    End If
                                Case "LIEFEKDEM2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKDEM2")) Then
                                        einartikellieferant.LiefEKDEM2 = container.Reader.Item("LiefEKDEM2").ToString
                                    End If
                                Case "LIEFEKEURO2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro2")) Then
                                        einartikellieferant.LiefEKEuro2 = container.Reader.Item("LiefEKEuro2").ToString
                                    End If
                                Case "LIEFEKDEM3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKDEM3")) Then
                                        einartikellieferant.LiefEKDEM3 = container.Reader.Item("LiefEKDEM3").ToString
                                    End If
                                Case "LIEFEKEURO3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro3")) Then
                                        einartikellieferant.LiefEKEuro3 = container.Reader.Item("LiefEKEuro3").ToString
                                    End If
                                Case "LIEFEKDEM4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKDEM4")) Then
                                        einartikellieferant.LiefEKDEM4 = container.Reader.Item("LiefEKDEM4").ToString
                                    End If
                                Case "LIEFEKEURO4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro4")) Then
                                        einartikellieferant.LiefEKEuro4 = container.Reader.Item("LiefEKEuro4").ToString
                                    End If
                                Case "LIEFEKDEM5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKDEM5")) Then
                                        einartikellieferant.LiefEKDEM5 = container.Reader.Item("LiefEKDEM5").ToString
                                    End If
                                Case "LIEFEKEURO5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro5")) Then
                                        einartikellieferant.LiefEKEuro5 = container.Reader.Item("LiefEKEuro5").ToString
                                    End If
                                Case "LIEFERZEIT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferzeit")) Then
                                        einartikellieferant.Lieferzeit = container.Reader.Item("Lieferzeit").ToString
                                    End If
                                Case "BESTELLMENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge")) Then
                                        einartikellieferant.Bestellmenge = container.Reader.Item("Bestellmenge").ToString
                                    End If
                                Case "BESTELLMENGE1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge1")) Then
                                        einartikellieferant.Bestellmenge1 = container.Reader.Item("Bestellmenge1")
                                    End If
                                Case "BESTELLMENGE2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge2")) Then
                                        einartikellieferant.Bestellmenge2 = container.Reader.Item("Bestellmenge2")
                                    End If
                                Case "BESTELLMENGE3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge3")) Then
                                        einartikellieferant.Bestellmenge3 = container.Reader.Item("Bestellmenge3")
                                    End If
                                Case "BESTELLMENGE4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge4")) Then
                                        einartikellieferant.Bestellmenge4 = container.Reader.Item("Bestellmenge4")
                                    End If
                                Case "BESTELLMENGE5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge5")) Then
                                        einartikellieferant.Bestellmenge5 = container.Reader.Item("Bestellmenge5")
                                    End If
                                Case "RABATT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rabatt")) Then
                                        einartikellieferant.Rabatt = container.Reader.Item("Rabatt").ToString
                                    End If
                                Case "MENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) Then
                                        einartikellieferant.Menge = container.Reader.Item("Menge").ToString
                                    End If
                                Case "MENGENEINHEIT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Mengeneinheit")) Then
                                        einartikellieferant.Mengeneinheit = container.Reader.Item("Mengeneinheit").ToString
                                    End If
                                Case "LIEFEKEURO6"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro6")) Then
                                        einartikellieferant.LiefEKEuro6 = container.Reader.Item("LiefEKEuro6").ToString
                                    End If
                                Case "LIEFEKEURO7"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro7")) Then
                                        einartikellieferant.LiefEKEuro7 = container.Reader.Item("LiefEKEuro7").ToString
                                    End If
                                Case "LIEFEKEURO8"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro8")) Then
                                        einartikellieferant.LiefEKEuro8 = container.Reader.Item("LiefEKEuro8").ToString
                                    End If
                                Case "LIEFEKEURO9"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro9")) Then
                                        einartikellieferant.LiefEKEuro9 = container.Reader.Item("LiefEKEuro9").ToString
                                    End If
                                Case "LIEFEKEURO10"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro10")) Then
                                        einartikellieferant.LiefEKEuro10 = container.Reader.Item("LiefEKEuro10").ToString
                                    End If
                                Case "LIEFEKEURO11"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro11")) Then
                                        einartikellieferant.LiefEKEuro11 = container.Reader.Item("LiefEKEuro11").ToString
                                    End If
                                Case "LIEFEKEURO12"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro12")) Then
                                        einartikellieferant.LiefEKEuro12 = container.Reader.Item("LiefEKEuro12").ToString
                                    End If
                                Case "LIEFEKEURO13"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro13")) Then
                                        einartikellieferant.LiefEKEuro13 = container.Reader.Item("LiefEKEuro13").ToString
                                    End If
                                Case "LIEFEKEURO14"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro14")) Then
                                        einartikellieferant.LiefEKEuro14 = container.Reader.Item("LiefEKEuro14").ToString
                                    End If
                                Case "LIEFEKEURO15"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LiefEKEuro15")) Then
                                        einartikellieferant.LiefEKEuro15 = container.Reader.Item("LiefEKEuro15").ToString
                                    End If
                                Case "BESTELLMENGE6"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge6")) Then
                                        einartikellieferant.Bestellmenge6 = container.Reader.Item("Bestellmenge6")
                                    End If
                                Case "BESTELLMENGE7"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge7")) Then
                                        einartikellieferant.Bestellmenge7 = container.Reader.Item("Bestellmenge7")
                                    End If
                                Case "BESTELLMENGE8"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge8")) Then
                                        einartikellieferant.Bestellmenge8 = container.Reader.Item("Bestellmenge8")
                                    End If
                                Case "BESTELLMENGE9"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge9")) Then
                                        einartikellieferant.Bestellmenge9 = container.Reader.Item("Bestellmenge9")
                                    End If
                                Case "BESTELLMENGE10"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge10")) Then
                                        einartikellieferant.Bestellmenge10 = container.Reader.Item("Bestellmenge10")
                                    End If
                                Case "BESTELLMENGE11"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge11")) Then
                                        einartikellieferant.Bestellmenge11 = container.Reader.Item("Bestellmenge11")
                                    End If
                                Case "BESTELLMENGE12"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge12")) Then
                                        einartikellieferant.Bestellmenge12 = container.Reader.Item("Bestellmenge12")
                                    End If
                                Case "BESTELLMENGE13"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge13")) Then
                                        einartikellieferant.Bestellmenge13 = container.Reader.Item("Bestellmenge13")
                                    End If
                                Case "BESTELLMENGE14"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge14")) Then
                                        einartikellieferant.Bestellmenge14 = container.Reader.Item("Bestellmenge14")
                                    End If
                                Case "BESTELLMENGE15"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellmenge15")) Then
                                        einartikellieferant.Bestellmenge15 = container.Reader.Item("Bestellmenge15")
                                    End If
                                Case "KALKKDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KalkKdn1")) Then
                                        einartikellieferant.KalkKdn1 = container.Reader.Item("KalkKdn1").ToString
                                    End If
                                Case "KALKKDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KalkKdn2")) Then
                                        einartikellieferant.KalkKdn2 = container.Reader.Item("KalkKdn2").ToString
                                    End If
                                Case "KALKKDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KalkKdn3")) Then
                                        einartikellieferant.KalkKdn3 = container.Reader.Item("KalkKdn3").ToString
                                    End If
                                Case "KALK1KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk1Kdn1")) Then
                                        einartikellieferant.Kalk1Kdn1 = container.Reader.Item("Kalk1Kdn1").ToString
                                    End If
                                Case "KALK1KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk1Kdn2")) Then
                                        einartikellieferant.Kalk1Kdn2 = container.Reader.Item("Kalk1Kdn2").ToString
                                    End If
                                Case "KALK1KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk1Kdn3")) Then
                                        einartikellieferant.Kalk1Kdn3 = container.Reader.Item("Kalk1Kdn3").ToString
                                    End If
                                Case "KALK2KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk2Kdn1")) Then
                                        einartikellieferant.Kalk2Kdn1 = container.Reader.Item("Kalk2Kdn1").ToString
                                    End If
                                Case "KALK2KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk2Kdn2")) Then
                                        einartikellieferant.Kalk2Kdn2 = container.Reader.Item("Kalk2Kdn2").ToString
                                    End If
                                Case "KALK2KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk2Kdn3")) Then
                                        einartikellieferant.Kalk2Kdn3 = container.Reader.Item("Kalk2Kdn3").ToString
                                    End If
                                Case "KALK3KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk3Kdn1")) Then
                                        einartikellieferant.Kalk3Kdn1 = container.Reader.Item("Kalk3Kdn1").ToString
                                    End If
                                Case "KALK3KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk3Kdn2")) Then
                                        einartikellieferant.Kalk3Kdn2 = container.Reader.Item("Kalk3Kdn2").ToString
                                    End If
                                Case "KALK3KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk3Kdn3")) Then
                                        einartikellieferant.Kalk3Kdn3 = container.Reader.Item("Kalk3Kdn3").ToString
                                    End If
                                Case "KALK4KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk4Kdn1")) Then
                                        einartikellieferant.Kalk4Kdn1 = container.Reader.Item("Kalk4Kdn1").ToString
                                    End If
                                Case "KALK4KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk4Kdn2")) Then
                                        einartikellieferant.Kalk4Kdn2 = container.Reader.Item("Kalk4Kdn2").ToString
                                    End If
                                Case "KALK4KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk4Kdn3")) Then
                                        einartikellieferant.Kalk4Kdn3 = container.Reader.Item("Kalk4Kdn3").ToString
                                    End If
                                Case "KALK5KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk5Kdn1")) Then
                                        einartikellieferant.Kalk5Kdn1 = container.Reader.Item("Kalk5Kdn1").ToString
                                    End If
                                Case "KALK5KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk5Kdn2")) Then
                                        einartikellieferant.Kalk5Kdn2 = container.Reader.Item("Kalk5Kdn2").ToString
                                    End If
                                Case "KALK5KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk5Kdn3")) Then
                                        einartikellieferant.Kalk5Kdn3 = container.Reader.Item("Kalk5Kdn3").ToString
                                    End If
                                Case "KALK6KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk6Kdn1")) Then
                                        einartikellieferant.Kalk6Kdn1 = container.Reader.Item("Kalk6Kdn1").ToString
                                    End If
                                Case "KALK6KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk6Kdn2")) Then
                                        einartikellieferant.Kalk6Kdn2 = container.Reader.Item("Kalk6Kdn2").ToString
                                    End If
                                Case "KALK6KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk6Kdn3")) Then
                                        einartikellieferant.Kalk6Kdn3 = container.Reader.Item("Kalk6Kdn3").ToString
                                    End If
                                Case "KALK7KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk7Kdn1")) Then
                                        einartikellieferant.Kalk7Kdn1 = container.Reader.Item("Kalk7Kdn1").ToString
                                    End If
                                Case "KALK7KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk7Kdn2")) Then
                                        einartikellieferant.Kalk7Kdn2 = container.Reader.Item("Kalk7Kdn2").ToString
                                    End If
                                Case "KALK7KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk7Kdn3")) Then
                                        einartikellieferant.Kalk7Kdn3 = container.Reader.Item("Kalk7Kdn3").ToString
                                    End If
                                Case "KALK8KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk8Kdn1")) Then
                                        einartikellieferant.Kalk8Kdn1 = container.Reader.Item("Kalk8Kdn1").ToString
                                    End If
                                Case "KALK8KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk8Kdn2")) Then
                                        einartikellieferant.Kalk8Kdn2 = container.Reader.Item("Kalk8Kdn2").ToString
                                    End If
                                Case "KALK8KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk8Kdn3")) Then
                                        einartikellieferant.Kalk8Kdn3 = container.Reader.Item("Kalk8Kdn3").ToString
                                    End If
                                Case "KALK9KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk9Kdn1")) Then
                                        einartikellieferant.Kalk9Kdn1 = container.Reader.Item("Kalk9Kdn1").ToString
                                    End If
                                Case "KALK9KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk9Kdn2")) Then
                                        einartikellieferant.Kalk9Kdn2 = container.Reader.Item("Kalk9Kdn2").ToString
                                    End If
                                Case "KALK9KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk9Kdn3")) Then
                                        einartikellieferant.Kalk9Kdn3 = container.Reader.Item("Kalk9Kdn3").ToString
                                    End If
                                Case "KALK10KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk10Kdn1")) Then
                                        einartikellieferant.Kalk10Kdn1 = container.Reader.Item("Kalk10Kdn1").ToString
                                    End If
                                Case "KALK10KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk10Kdn2")) Then
                                        einartikellieferant.Kalk10Kdn2 = container.Reader.Item("Kalk10Kdn2").ToString
                                    End If
                                Case "KALK10KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk10Kdn3")) Then
                                        einartikellieferant.Kalk10Kdn3 = container.Reader.Item("Kalk10Kdn3").ToString
                                    End If
                                Case "KALK11KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk11Kdn1")) Then
                                        einartikellieferant.Kalk11Kdn1 = container.Reader.Item("Kalk11Kdn1").ToString
                                    End If
                                Case "KALK11KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk11Kdn2")) Then
                                        einartikellieferant.Kalk11Kdn2 = container.Reader.Item("Kalk11Kdn2").ToString
                                    End If
                                Case "KALK11KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk11Kdn3")) Then
                                        einartikellieferant.Kalk11Kdn3 = container.Reader.Item("Kalk11Kdn3").ToString
                                    End If
                                Case "KALK12KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk12Kdn1")) Then
                                        einartikellieferant.Kalk12Kdn1 = container.Reader.Item("Kalk12Kdn1").ToString
                                    End If
                                Case "KALK12KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk12Kdn2")) Then
                                        einartikellieferant.Kalk12Kdn2 = container.Reader.Item("Kalk12Kdn2").ToString
                                    End If
                                Case "KALK12KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk12Kdn3")) Then
                                        einartikellieferant.Kalk12Kdn3 = container.Reader.Item("Kalk12Kdn3").ToString
                                    End If
                                Case "KALK13KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk13Kdn1")) Then
                                        einartikellieferant.Kalk13Kdn1 = container.Reader.Item("Kalk13Kdn1").ToString
                                    End If
                                Case "KALK13KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk13Kdn2")) Then
                                        einartikellieferant.Kalk13Kdn2 = container.Reader.Item("Kalk13Kdn2").ToString
                                    End If
                                Case "KALK13KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk13Kdn3")) Then
                                        einartikellieferant.Kalk13Kdn3 = container.Reader.Item("Kalk13Kdn3").ToString
                                    End If
                                Case "KALK14KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk14Kdn1")) Then
                                        einartikellieferant.Kalk14Kdn1 = container.Reader.Item("Kalk14Kdn1").ToString
                                    End If
                                Case "KALK14KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk14Kdn2")) Then
                                        einartikellieferant.Kalk14Kdn2 = container.Reader.Item("Kalk14Kdn2").ToString
                                    End If
                                Case "KALK14KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk14Kdn3")) Then
                                        einartikellieferant.Kalk14Kdn3 = container.Reader.Item("Kalk14Kdn3").ToString
                                    End If
                                Case "KALK15KDN1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk15Kdn1")) Then
                                        einartikellieferant.Kalk15Kdn1 = container.Reader.Item("Kalk15Kdn1").ToString
                                    End If
                                Case "KALK15KDN2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk15Kdn2")) Then
                                        einartikellieferant.Kalk15Kdn2 = container.Reader.Item("Kalk15Kdn2").ToString
                                    End If
                                Case "KALK15KDN3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kalk15Kdn3")) Then
                                        einartikellieferant.Kalk15Kdn3 = container.Reader.Item("Kalk15Kdn3").ToString
                                    End If
                                ' Bestand is matched by its exact upper-case name and converted to
                                ' Double the same way as in the "*" path.
                                Case "BESTAND"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestand")) Then
                                        einartikellieferant.Bestand = container.Reader.Item("Bestand")
                                    End If
                                Case "PREISVOM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("PreisVom")) Then
                                        einartikellieferant.PreisVom = container.Reader.Item("PreisVom").ToString
                                    End If
                                Case "LIEFERANTENARBEZ"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LieferantenArBez")) Then
                                        einartikellieferant.LieferantenArBez = container.Reader.Item("LieferantenArBez").ToString
                                    End If
                                Case "EK_LW1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EK_LW1")) Then
                                        einartikellieferant.EK_LW1 = container.Reader.Item("EK_LW1").ToString
                                    End If
                                Case "EK_LW2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EK_LW2")) Then
                                        einartikellieferant.EK_LW2 = container.Reader.Item("EK_LW2").ToString
                                    End If
                                Case "EK_LW3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EK_LW3")) Then
                                        einartikellieferant.EK_LW3 = container.Reader.Item("EK_LW3").ToString
                                    End If
                                Case "EK_LW4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EK_LW4")) Then
                                        einartikellieferant.EK_LW4 = container.Reader.Item("EK_LW4").ToString
                                    End If
                                Case "EK_LW5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EK_LW5")) Then
                                        einartikellieferant.EK_LW5 = container.Reader.Item("EK_LW5").ToString
                                    End If
                                Case "SORT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Sort")) Then
                                        einartikellieferant.Sort = container.Reader.Item("Sort")
                                    End If
                                ' TStamp is read with GetDateTime, as in the "*" path, so both
                                ' paths produce the same DateTime for the same row.
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        einartikellieferant.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                                ' The three Double columns are matched by their full upper-case
                                ' names, including the dbl prefix.
                                Case "DBLLIEFEKEURO"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblLiefEKEuro")) Then
                                        einartikellieferant.dblLiefEKEuro = container.Reader.Item("dblLiefEKEuro")
                                    End If
                                Case "DBLEKZOLL"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblEKZoll")) Then
                                        einartikellieferant.dblEKZoll = container.Reader.Item("dblEKZoll")
                                    End If
                                Case "DBLEKNEBENKOSTEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblEKNebenkosten")) Then
                                        einartikellieferant.dblEKNebenkosten = container.Reader.Item("dblEKNebenkosten")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded object stores the Datenbank it was read from, through the
                    ' Database member from EntitieBase. This is set after all columns, whichever
                    ' path filled them.
                    einartikellieferant.Database = Datenbank

                    ' Objects are added in the order the reader returns rows. No ORDER BY is added
                    ' by this method, so any ordering has to come from the database or from text
                    ' the caller places in WhereBediengung.
                    Getartikellieferant.Add(einartikellieferant)
                End While
            End If
        End Using
    End Function

    ''' <summary>
    ''' Writes this object to the table with one INSERT or one UPDATE, depending on whether a row
    ''' with the current Nummer already exists and on AnlegenWennNeu. A new Nummer is drawn from
    ''' ZählerID only when Nummer is still -1. The Boolean result comes from converting the value
    ''' returned by ExecuteNonQuery.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check runs with Nummer as it is before any new number is assigned. For a
        ' new object with Nummer -1, it looks for a row whose Nummer is -1.
        Dim bTableHatRecord As Boolean = altatec.Database.MySql.existsRecord("artikellieferant", "Nummer", Me.Nummer, Datenbank)
        Dim strStmt As String = String.Empty


        ' Cases: no row and AnlegenWennNeu True gives INSERT. An existing row gives UPDATE,
        ' whatever AnlegenWennNeu is. No row and AnlegenWennNeu False also goes to the UPDATE
        ' branch, whose WHERE then matches no existing row, so nothing is created.
        If bTableHatRecord = False And AnlegenWennNeu = True Then
            ' Only the -1 marker triggers number allocation. A caller who sets Nummer to, say, 500
            ' on a new object gets a row inserted with 500 as given. Assigning through the
            ' property raises NotifyPropertyChanged("Nummer").
            If Nummer = -1 Then
                ' If(Datenbank, New Database.Database) uses the given database, or a newly
                ' constructed Database when Datenbank is Nothing, just for this counter call. The
                ' CType only restates the type of that expression.
                Nummer = CType(If(Datenbank, New Database.Database), Database.Database).ZählerID("artikellieferant")
            End If

            ' The column list and the VALUES list must stay in the same order, with 110 entries
            ' each: every column except TStamp. Text goes in as '…' after SqlText, Longs unquoted
            ' via CType, Doubles via SqlZahl. A Nothing string becomes ''. A new column must be
            ' added at the same position in both lists, and in the UPDATE statement as well.
            strStmt = "INSERT INTO artikellieferant(Nummer, Artikelnummer, FB1, FB2, ASP, Telefon, Telefax, LiefArtikelnummer, LiefKundennummer, LiefEKDEM, LiefEKEuro, ALTATECNummer, LiefEKDEM2, LiefEKEuro2, LiefEKDEM3, LiefEKEuro3, LiefEKDEM4, LiefEKEuro4, LiefEKDEM5, LiefEKEuro5, Lieferzeit, Bestellmenge, Bestellmenge1, Bestellmenge2, Bestellmenge3, Bestellmenge4, Bestellmenge5, Rabatt, Menge, Mengeneinheit, LiefEKEuro6, LiefEKEuro7, LiefEKEuro8, LiefEKEuro9, LiefEKEuro10, LiefEKEuro11, LiefEKEuro12, LiefEKEuro13, LiefEKEuro14, LiefEKEuro15, Bestellmenge6, Bestellmenge7, Bestellmenge8, Bestellmenge9, Bestellmenge10, Bestellmenge11, Bestellmenge12, Bestellmenge13, Bestellmenge14, Bestellmenge15, KalkKdn1, KalkKdn2, KalkKdn3, Kalk1Kdn1, Kalk1Kdn2, Kalk1Kdn3, Kalk2Kdn1, Kalk2Kdn2, Kalk2Kdn3, Kalk3Kdn1, Kalk3Kdn2, Kalk3Kdn3, Kalk4Kdn1, Kalk4Kdn2, Kalk4Kdn3, Kalk5Kdn1, Kalk5Kdn2, Kalk5Kdn3, Kalk6Kdn1, Kalk6Kdn2, Kalk6Kdn3, Kalk7Kdn1, Kalk7Kdn2, Kalk7Kdn3, Kalk8Kdn1, Kalk8Kdn2, Kalk8Kdn3, Kalk9Kdn1, Kalk9Kdn2, Kalk9Kdn3, Kalk10Kdn1, Kalk10Kdn2, Kalk10Kdn3, Kalk11Kdn1, Kalk11Kdn2, Kalk11Kdn3, Kalk12Kdn1, Kalk12Kdn2, Kalk12Kdn3, Kalk13Kdn1, Kalk13Kdn2, Kalk13Kdn3, Kalk14Kdn1, Kalk14Kdn2, Kalk14Kdn3, Kalk15Kdn1, Kalk15Kdn2, Kalk15Kdn3, Bestand, PreisVom, LieferantenArBez, EK_LW1, EK_LW2, EK_LW3, EK_LW4, EK_LW5, Sort, dblLiefEKEuro, dblEKZoll, dblEKNebenkosten) VALUES (" & CType(Nummer, String) & ", " & CType(Artikelnummer, String) & ", '" & SqlText(FB1) & "', '" & SqlText(FB2) & "', '" & SqlText(ASP) & "', '" & SqlText(Telefon) & "', '" & SqlText(Telefax) & "', '" & SqlText(LiefArtikelnummer) & "', '" & SqlText(LiefKundennummer) & "', '" & SqlText(LiefEKDEM) & "', '" & SqlText(LiefEKEuro) & "', " & CType(ALTATECNummer, String) & ", '" & SqlText(LiefEKDEM2) & "', '" & SqlText(LiefEKEuro2) & "', '" & SqlText(LiefEKDEM3) & "', '" & SqlText(LiefEKEuro3) & "', '" & SqlText(LiefEKDEM4) & "', '" & SqlText(LiefEKEuro4) & "', '" & SqlText(LiefEKDEM5) & "', '" & SqlText(LiefEKEuro5) & "', '" & SqlText(Lieferzeit) & "', '" & SqlText(Bestellmenge) & "', " & CType(Bestellmenge1, String) & ", " & CType(Bestellmenge2, String) & ", " & CType(Bestellmenge3, String) & ", " & CType(Bestellmenge4, String) & ", " & CType(Bestellmenge5, String) & ", '" & SqlText(Rabatt) & "', '" & SqlText(Menge) & "', '" & SqlText(Mengeneinheit) & "', '" & SqlText(LiefEKEuro6) & "', '" & SqlText(LiefEKEuro7) & "', '" & SqlText(LiefEKEuro8) & "', '" & SqlText(LiefEKEuro9) & "', '" & SqlText(LiefEKEuro10) & "', '" & SqlText(LiefEKEuro11) & "', '" & SqlText(LiefEKEuro12) & "', '" & SqlText(LiefEKEuro13) & "', '" & SqlText(LiefEKEuro14) & "', '" & SqlText(LiefEKEuro15) & "', " & CType(Bestellmenge6, String) & ", " & CType(Bestellmenge7, String) & ", " & CType(Bestellmenge8, String) & ", " & CType(Bestellmenge9, String) & ", " & CType(Bestellmenge10, String) & ", " & CType(Bestellmenge11, String) & ", " & CType(Bestellmenge12, String) & ", " & CType(Bestellmenge13, String) & ", " & CType(Bestellmenge14, String) & ", " & CType(Bestellmenge15, String) & ", '" & SqlText(KalkKdn1) & "', '" & SqlText(KalkKdn2) & "', '" & SqlText(KalkKdn3) & "', '" & SqlText(Kalk1Kdn1) & "', '" & SqlText(Kalk1Kdn2) & "', '" & SqlText(Kalk1Kdn3) & "', '" & SqlText(Kalk2Kdn1) & "', '" & SqlText(Kalk2Kdn2) & "', '" & SqlText(Kalk2Kdn3) & "', '" & SqlText(Kalk3Kdn1) & "', '" & SqlText(Kalk3Kdn2) & "', '" & SqlText(Kalk3Kdn3) & "', '" & SqlText(Kalk4Kdn1) & "', '" & SqlText(Kalk4Kdn2) & "', '" & SqlText(Kalk4Kdn3) & "', '" & SqlText(Kalk5Kdn1) & "', '" & SqlText(Kalk5Kdn2) & "', '" & SqlText(Kalk5Kdn3) & "', '" & SqlText(Kalk6Kdn1) & "', '" & SqlText(Kalk6Kdn2) & "', '" & SqlText(Kalk6Kdn3) & "', '" & SqlText(Kalk7Kdn1) & "', '" & SqlText(Kalk7Kdn2) & "', '" & SqlText(Kalk7Kdn3) & "', '" & SqlText(Kalk8Kdn1) & "', '" & SqlText(Kalk8Kdn2) & "', '" & SqlText(Kalk8Kdn3) & "', '" & SqlText(Kalk9Kdn1) & "', '" & SqlText(Kalk9Kdn2) & "', '" & SqlText(Kalk9Kdn3) & "', '" & SqlText(Kalk10Kdn1) & "', '" & SqlText(Kalk10Kdn2) & "', '" & SqlText(Kalk10Kdn3) & "', '" & SqlText(Kalk11Kdn1) & "', '" & SqlText(Kalk11Kdn2) & "', '" & SqlText(Kalk11Kdn3) & "', '" & SqlText(Kalk12Kdn1) & "', '" & SqlText(Kalk12Kdn2) & "', '" & SqlText(Kalk12Kdn3) & "', '" & SqlText(Kalk13Kdn1) & "', '" & SqlText(Kalk13Kdn2) & "', '" & SqlText(Kalk13Kdn3) & "', '" & SqlText(Kalk14Kdn1) & "', '" & SqlText(Kalk14Kdn2) & "', '" & SqlText(Kalk14Kdn3) & "', '" & SqlText(Kalk15Kdn1) & "', '" & SqlText(Kalk15Kdn2) & "', '" & SqlText(Kalk15Kdn3) & "', " & SqlZahl(Bestand) & ", '" & SqlText(PreisVom) & "', '" & SqlText(LieferantenArBez) & "', '" & SqlText(EK_LW1) & "', '" & SqlText(EK_LW2) & "', '" & SqlText(EK_LW3) & "', '" & SqlText(EK_LW4) & "', '" & SqlText(EK_LW5) & "', " & CType(Sort, String) & ", " & SqlZahl(dblLiefEKEuro) & ", " & SqlZahl(dblEKZoll) & ", " & SqlZahl(dblEKNebenkosten) & ");"
        Else
            ' Sets every column except TStamp, and also sets Nummer to its own value. The WHERE
            ' clause uses that same current Nummer, so this statement cannot move a row to a new
            ' key; changing Nummer before calling Update simply targets a different row.
            strStmt = "UPDATE artikellieferant SET Nummer = " & CType(Nummer, String) & ", Artikelnummer = " & CType(Artikelnummer, String) & ", FB1 = '" & SqlText(FB1) & "', FB2 = '" & SqlText(FB2) & "', ASP = '" & SqlText(ASP) & "', Telefon = '" & SqlText(Telefon) & "', Telefax = '" & SqlText(Telefax) & "', LiefArtikelnummer = '" & SqlText(LiefArtikelnummer) & "', LiefKundennummer = '" & SqlText(LiefKundennummer) & "', LiefEKDEM = '" & SqlText(LiefEKDEM) & "', LiefEKEuro = '" & SqlText(LiefEKEuro) & "', ALTATECNummer = " & CType(ALTATECNummer, String) & ", LiefEKDEM2 = '" & SqlText(LiefEKDEM2) & "', LiefEKEuro2 = '" & SqlText(LiefEKEuro2) & "', LiefEKDEM3 = '" & SqlText(LiefEKDEM3) & "', LiefEKEuro3 = '" & SqlText(LiefEKEuro3) & "', LiefEKDEM4 = '" & SqlText(LiefEKDEM4) & "', LiefEKEuro4 = '" & SqlText(LiefEKEuro4) & "', LiefEKDEM5 = '" & SqlText(LiefEKDEM5) & "', LiefEKEuro5 = '" & SqlText(LiefEKEuro5) & "', Lieferzeit = '" & SqlText(Lieferzeit) & "', Bestellmenge = '" & SqlText(Bestellmenge) & "', Bestellmenge1 = " & CType(Bestellmenge1, String) & ", Bestellmenge2 = " & CType(Bestellmenge2, String) & ", Bestellmenge3 = " & CType(Bestellmenge3, String) & ", Bestellmenge4 = " & CType(Bestellmenge4, String) & ", Bestellmenge5 = " & CType(Bestellmenge5, String) & ", Rabatt = '" & SqlText(Rabatt) & "', Menge = '" & SqlText(Menge) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', LiefEKEuro6 = '" & SqlText(LiefEKEuro6) & "', LiefEKEuro7 = '" & SqlText(LiefEKEuro7) & "', LiefEKEuro8 = '" & SqlText(LiefEKEuro8) & "', LiefEKEuro9 = '" & SqlText(LiefEKEuro9) & "', LiefEKEuro10 = '" & SqlText(LiefEKEuro10) & "', LiefEKEuro11 = '" & SqlText(LiefEKEuro11) & "', LiefEKEuro12 = '" & SqlText(LiefEKEuro12) & "', LiefEKEuro13 = '" & SqlText(LiefEKEuro13) & "', LiefEKEuro14 = '" & SqlText(LiefEKEuro14) & "', LiefEKEuro15 = '" & SqlText(LiefEKEuro15) & "', Bestellmenge6 = " & CType(Bestellmenge6, String) & ", Bestellmenge7 = " & CType(Bestellmenge7, String) & ", Bestellmenge8 = " & CType(Bestellmenge8, String) & ", Bestellmenge9 = " & CType(Bestellmenge9, String) & ", Bestellmenge10 = " & CType(Bestellmenge10, String) & ", Bestellmenge11 = " & CType(Bestellmenge11, String) & ", Bestellmenge12 = " & CType(Bestellmenge12, String) & ", Bestellmenge13 = " & CType(Bestellmenge13, String) & ", Bestellmenge14 = " & CType(Bestellmenge14, String) & ", Bestellmenge15 = " & CType(Bestellmenge15, String) & ", KalkKdn1 = '" & SqlText(KalkKdn1) & "', KalkKdn2 = '" & SqlText(KalkKdn2) & "', KalkKdn3 = '" & SqlText(KalkKdn3) & "', Kalk1Kdn1 = '" & SqlText(Kalk1Kdn1) & "', Kalk1Kdn2 = '" & SqlText(Kalk1Kdn2) & "', Kalk1Kdn3 = '" & SqlText(Kalk1Kdn3) & "', Kalk2Kdn1 = '" & SqlText(Kalk2Kdn1) & "', Kalk2Kdn2 = '" & SqlText(Kalk2Kdn2) & "', Kalk2Kdn3 = '" & SqlText(Kalk2Kdn3) & "', Kalk3Kdn1 = '" & SqlText(Kalk3Kdn1) & "', Kalk3Kdn2 = '" & SqlText(Kalk3Kdn2) & "', Kalk3Kdn3 = '" & SqlText(Kalk3Kdn3) & "', Kalk4Kdn1 = '" & SqlText(Kalk4Kdn1) & "', Kalk4Kdn2 = '" & SqlText(Kalk4Kdn2) & "', Kalk4Kdn3 = '" & SqlText(Kalk4Kdn3) & "', Kalk5Kdn1 = '" & SqlText(Kalk5Kdn1) & "', Kalk5Kdn2 = '" & SqlText(Kalk5Kdn2) & "', Kalk5Kdn3 = '" & SqlText(Kalk5Kdn3) & "', Kalk6Kdn1 = '" & SqlText(Kalk6Kdn1) & "', Kalk6Kdn2 = '" & SqlText(Kalk6Kdn2) & "', Kalk6Kdn3 = '" & SqlText(Kalk6Kdn3) & "', Kalk7Kdn1 = '" & SqlText(Kalk7Kdn1) & "', Kalk7Kdn2 = '" & SqlText(Kalk7Kdn2) & "', Kalk7Kdn3 = '" & SqlText(Kalk7Kdn3) & "', Kalk8Kdn1 = '" & SqlText(Kalk8Kdn1) & "', Kalk8Kdn2 = '" & SqlText(Kalk8Kdn2) & "', Kalk8Kdn3 = '" & SqlText(Kalk8Kdn3) & "', Kalk9Kdn1 = '" & SqlText(Kalk9Kdn1) & "', Kalk9Kdn2 = '" & SqlText(Kalk9Kdn2) & "', Kalk9Kdn3 = '" & SqlText(Kalk9Kdn3) & "', Kalk10Kdn1 = '" & SqlText(Kalk10Kdn1) & "', Kalk10Kdn2 = '" & SqlText(Kalk10Kdn2) & "', Kalk10Kdn3 = '" & SqlText(Kalk10Kdn3) & "', Kalk11Kdn1 = '" & SqlText(Kalk11Kdn1) & "', Kalk11Kdn2 = '" & SqlText(Kalk11Kdn2) & "', Kalk11Kdn3 = '" & SqlText(Kalk11Kdn3) & "', Kalk12Kdn1 = '" & SqlText(Kalk12Kdn1) & "', Kalk12Kdn2 = '" & SqlText(Kalk12Kdn2) & "', Kalk12Kdn3 = '" & SqlText(Kalk12Kdn3) & "', Kalk13Kdn1 = '" & SqlText(Kalk13Kdn1) & "', Kalk13Kdn2 = '" & SqlText(Kalk13Kdn2) & "', Kalk13Kdn3 = '" & SqlText(Kalk13Kdn3) & "', Kalk14Kdn1 = '" & SqlText(Kalk14Kdn1) & "', Kalk14Kdn2 = '" & SqlText(Kalk14Kdn2) & "', Kalk14Kdn3 = '" & SqlText(Kalk14Kdn3) & "', Kalk15Kdn1 = '" & SqlText(Kalk15Kdn1) & "', Kalk15Kdn2 = '" & SqlText(Kalk15Kdn2) & "', Kalk15Kdn3 = '" & SqlText(Kalk15Kdn3) & "', Bestand = " & SqlZahl(Bestand) & ", PreisVom = '" & SqlText(PreisVom) & "', LieferantenArBez = '" & SqlText(LieferantenArBez) & "', EK_LW1 = '" & SqlText(EK_LW1) & "', EK_LW2 = '" & SqlText(EK_LW2) & "', EK_LW3 = '" & SqlText(EK_LW3) & "', EK_LW4 = '" & SqlText(EK_LW4) & "', EK_LW5 = '" & SqlText(EK_LW5) & "', Sort = " & CType(Sort, String) & ", dblLiefEKEuro = " & SqlZahl(dblLiefEKEuro) & ", dblEKZoll = " & SqlZahl(dblEKZoll) & ", dblEKNebenkosten = " & SqlZahl(dblEKNebenkosten) & " WHERE Nummer = " & CType(Nummer, String) & ";"
        End If

        ' Convert.ToBoolean maps a numeric 0 to False and any other number to True. A statement
        ' that changes nothing therefore reports False only if the value returned is such a count.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strStmt, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by the current Nummer without changing any field of this object, so the same object
    ''' can later be passed to Update again. With Nummer still -1, the statement targets Nummer =
    ''' -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikellieferant WHERE Nummer = " & CType(Nummer, String), Datenbank))
    End Function

    ''' <summary>
    ''' Escapes one text value for placement between the single quotes that Update puts around it.
    ''' Used for every String column in both the INSERT and the UPDATE statement.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing is passed through unchanged. When Update concatenates it with &, VB treats the
        ' Nothing string as empty, so the column receives '' rather than NULL.
        If value Is Nothing Then
            Return value
        End If
        ' The Global. prefix is needed because Imports altatec.Database makes the plain name MySql
        ' resolve to altatec.Database.MySql. MySqlHelper.EscapeString puts a backslash before
        ' quote and backslash characters, so 3' Rohr becomes 3\' Rohr and cannot end the quoted
        ' SQL literal early.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
