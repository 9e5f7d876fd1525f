Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Maps rows of the MySQL table auftrag0zusatz onto bindable objects with one property per column,
''' keyed by the Long column Nummer. Each property setter stores its backing field and then raises
''' NotifyPropertyChanged from the inherited EntitieBase, whereas both constructors write the fields
''' directly. Getauftrag0zusatz builds a SELECT, copies every result row into a fresh instance and
''' attaches the database it came from. Update and Delete later send the current values back by
''' Nummer as SQL text assembled with SqlText and SqlDatum. A Nummer of -1 marks an instance without
''' a key, which Update replaces with a counter value before inserting.
''' </summary>
Public Class auftrag0zusatz
    Inherits altatec.MVVM.EntitieBase

#Region "Auto generated class"
    ''' <summary>
    ''' Erzwingt die Member der Klasse
    ''' </summary>
    Public Sub New()
        ' Only Nummer gets an explicit start value; every other field keeps its type default,
        ' which is Nothing for strings, 0 for Integer and Date.MinValue for Date.
        ' Getauftrag0zusatz depends on these defaults, because a NULL or unselected column simply
        ' leaves the property untouched, and Update depends on -1 to decide whether a new key must
        ' be requested.
        _Nummer = -1
    End Sub

    ''' <summary>
    ''' Erzwingt die Member der Klasse
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal vers_name1 As String, ByVal vers_name2 As String, ByVal vers_name3 As String, ByVal vers_strasse As String, ByVal vers_plz As String, ByVal vers_ort As String, ByVal vers_land As String, ByVal vers_asp As String, ByVal sonstigesjn01 As Integer, ByVal sonstigesjn02 As Integer, ByVal sonstigesjn03 As Integer, ByVal sonstigesjn04 As Integer, ByVal sonstigesjn05 As Integer, ByVal sonstigesjn06 As Integer, ByVal sonstigesjn07 As Integer, ByVal sonstigesjn08 As Integer, ByVal sonstigesjn09 As Integer, ByVal sonstigesjn10 As Integer, ByVal sonstigestext01 As String, ByVal sonstigestext02 As String, ByVal sonstigestext03 As String, ByVal sonstigestext04 As String, ByVal sonstigestext05 As String, ByVal sonstigestext06 As String, ByVal sonstigestext07 As String, ByVal sonstigestext08 As String, ByVal sonstigestext09 As String, ByVal sonstigestext10 As String, ByVal sonstigesmemo01 As String, ByVal sonstigesmemo02 As String, ByVal sonstigesmemo03 As String, ByVal sonstigesmemo04 As String, ByVal sonstigesmemo05 As String, ByVal sonstigesmemo06 As String, ByVal sonstigesmemo07 As String, ByVal sonstigesmemo08 As String, ByVal sonstigesmemo09 As String, ByVal sonstigesmemo10 As String, ByVal name1 As String, ByVal start1 As Date, ByVal ende1 As Date, ByVal abgeschlossen1 As Integer, ByVal name2 As String, ByVal start2 As Date, ByVal ende2 As Date, ByVal abgeschlossen2 As Integer, ByVal name3 As String, ByVal start3 As Date, ByVal ende3 As Date, ByVal abgeschlossen3 As Integer, ByVal name4 As String, ByVal start4 As Date, ByVal ende4 As Date, ByVal abgeschlossen4 As Integer, ByVal name5 As String, ByVal start5 As Date, ByVal ende5 As Date, ByVal abgeschlossen5 As Integer, ByVal tstamp As Date, ByVal mahnung1 As Date, ByVal mahnung2 As Date, ByVal mahnung3 As Date, ByVal mahnung4 As Date, ByVal vers_telefon As String, ByVal vers_telefax As String, ByVal upslinkauftragsnr1 As String, ByVal upslinkauftragsnr2 As String, ByVal upslinkauftragsnr3 As String, ByVal upslinkauftragsnr4 As String, ByVal upslinkauftragsnr5 As String, ByVal upslinkauftragsnr6 As String, ByVal upslinkauftragsqnr As String, ByVal teillieferung As Integer, ByVal sonstigestext11 As String, ByVal sonstigestext12 As String, ByVal sonstigesmemo11 As String, ByVal sonstigesmemo12 As String)
        ' The -1 is replaced on the next line, so the caller's nummer is what the instance ends up
        ' with; passing -1 deliberately keeps the instance unkeyed, and Update will then fetch a
        ' counter value when it inserts.
        _Nummer = -1
        _Nummer = nummer
        ' Values go straight into the backing fields instead of through the properties, so
        ' building an instance this way raises no PropertyChanged notifications. Nine String
        ' parameters follow one another here, and because the compiler cannot tell them apart, two
        ' swapped arguments compile without complaint and end up in the wrong columns on the next
        ' Update.
        _Vers_Name1 = vers_name1
        _Vers_Name2 = vers_name2
        _Vers_Name3 = vers_name3
        _Vers_Strasse = vers_strasse
        _Vers_PLZ = vers_plz
        _Vers_Ort = vers_ort
        _Vers_Land = vers_land
        _Vers_ASP = vers_asp
        ' The ten Integer parameters for SonstigesJN01 to SonstigesJN10 come in table order,
        ' matching ordinals 9 to 18 that the "*" branch of Getauftrag0zusatz reads, so the
        ' constructor and the loader agree on one column sequence.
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
        ' From here the arguments arrive in five groups of name, start, end and Abgeschlossen.
        ' Dates are value types, so a slot without a real date still receives some Date, for
        ' example Date.MinValue, and Update later hands that value to SqlDatum just like any
        ' other.
        _Name1 = name1
        _Start1 = start1
        _Ende1 = ende1
        _Abgeschlossen1 = abgeschlossen1
        _Name2 = name2
        _Start2 = start2
        _Ende2 = ende2
        _Abgeschlossen2 = abgeschlossen2
        _Name3 = name3
        _Start3 = start3
        _Ende3 = ende3
        _Abgeschlossen3 = abgeschlossen3
        _Name4 = name4
        _Start4 = start4
        _Ende4 = ende4
        _Abgeschlossen4 = abgeschlossen4
        _Name5 = name5
        _Start5 = start5
        _Ende5 = ende5
        _Abgeschlossen5 = abgeschlossen5
        ' TStamp is accepted and stored, but Update lists it in neither its INSERT nor its UPDATE
        ' statement, so a value set here exists only in memory and is never written to the table
        ' by this class.
        _TStamp = tstamp
        _Mahnung1 = mahnung1
        _Mahnung2 = mahnung2
        _Mahnung3 = mahnung3
        _Mahnung4 = mahnung4
        _Vers_Telefon = vers_telefon
        _Vers_Telefax = vers_telefax
        ' Seven String parameters for the UPSLink fields come in a row, so they can be swapped
        ' without any compiler error. They map to ordinals 66 to 72 in the "*" read.
        _UPSLinkAuftragsNr1 = upslinkauftragsnr1
        _UPSLinkAuftragsNr2 = upslinkauftragsnr2
        _UPSLinkAuftragsNr3 = upslinkauftragsnr3
        _UPSLinkAuftragsNr4 = upslinkauftragsnr4
        _UPSLinkAuftragsNr5 = upslinkauftragsnr5
        _UPSLinkAuftragsNr6 = upslinkauftragsnr6
        _UPSLinkAuftragsQNr = upslinkauftragsqnr
        _Teillieferung = teillieferung
        ' These four trailing parameters sit after Teillieferung, mirroring their place at the end
        ' of the table rather than beside SonstigesText10 and SonstigesMemo10; putting a value
        ' meant for SonstigesText11 into the SonstigesText10 slot still compiles because every one
        ' of them is a String.
        _SonstigesText11 = sonstigestext11
        _SonstigesText12 = sonstigestext12
        _SonstigesMemo11 = sonstigesmemo11
        _SonstigesMemo12 = sonstigesmemo12
    End Sub
#End Region

    ' Nummer
    ' </summary>
    Private _Nummer As Long

    ''' <summary>
    ' Nummer
    '''     Long
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            ' Update uses this value both as the inserted key and in the WHERE clause of its
            ' UPDATE statement, and Delete filters on it alone, so changing Nummer on a loaded
            ' instance points the next write or delete at a different row.
            _Nummer = value
            ' The setter compares nothing, so the notification fires on every assignment,
            ' including one that stores the same number again and the assignment Update makes when
            ' it fetches a new key.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ' Vers_Name1
    ' </summary>
    Private _Vers_Name1 As String

    ''' <summary>
    ' Vers_Name1
    '''     String
    ''' </summary>
    Public Property Vers_Name1() As String
        Get
            Return _Vers_Name1
        End Get
        Set(ByVal value As String)
            ' Update writes this value through SqlText, which turns Nothing into an empty string,
            ' so an instance whose Vers_Name1 was never set stores '' rather than NULL; after
            ' reloading through Getauftrag0zusatz the property then reads "" instead of Nothing.
            _Vers_Name1 = value
            ' The string passed here has to match the property name exactly, because listeners
            ' identify the changed property by it; renaming the property without changing this
            ' literal leaves bindings that watch Vers_Name1 without updates.
            NotifyPropertyChanged("Vers_Name1")
        End Set
    End Property

    ''' <summary>
    ' Vers_Name2
    ' </summary>
    Private _Vers_Name2 As String

    ''' <summary>
    ' Vers_Name2
    '''     String
    ''' </summary>
    Public Property Vers_Name2() As String
        Get
            Return _Vers_Name2
        End Get
        Set(ByVal value As String)
            ' Vers_Name2 is ordinal 1 in the "*" read and sits between Vers_Name1 and Vers_Name3
            ' in both the INSERT column list and the UPDATE SET list.
            _Vers_Name2 = value
            NotifyPropertyChanged("Vers_Name2")
        End Set
    End Property

    ''' <summary>
    ' Vers_Name3
    ' </summary>
    Private _Vers_Name3 As String

    ''' <summary>
    ' Vers_Name3
    '''     String
    ''' </summary>
    Public Property Vers_Name3() As String
        Get
            Return _Vers_Name3
        End Get
        Set(ByVal value As String)
            ' Like the other Vers_ text fields, the loader assigns this property only when its
            ' column is not NULL, so a NULL in the database leaves the value Nothing on a freshly
            ' loaded object.
            _Vers_Name3 = value
            NotifyPropertyChanged("Vers_Name3")
        End Set
    End Property

    ''' <summary>
    ' Vers_Strasse
    ' </summary>
    Private _Vers_Strasse As String

    ''' <summary>
    ' Vers_Strasse
    '''     String
    ''' </summary>
    Public Property Vers_Strasse() As String
        Get
            Return _Vers_Strasse
        End Get
        Set(ByVal value As String)
            ' Vers_Strasse is ordinal 4 in the "*" read; its position there must agree with the
            ' table's column order for the NULL test to guard this column.
            _Vers_Strasse = value
            NotifyPropertyChanged("Vers_Strasse")
        End Set
    End Property

    ''' <summary>
    ' Vers_PLZ
    ' </summary>
    Private _Vers_PLZ As String

    ''' <summary>
    ' Vers_PLZ
    '''     String
    ''' </summary>
    Public Property Vers_PLZ() As String
        Get
            Return _Vers_PLZ
        End Get
        Set(ByVal value As String)
            ' Kept as text rather than a number, so a value with leading zeros survives both the
            ' ToString read in Getauftrag0zusatz and the quoted literal built by Update.
            _Vers_PLZ = value
            NotifyPropertyChanged("Vers_PLZ")
        End Set
    End Property

    ''' <summary>
    ' Vers_Ort
    ' </summary>
    Private _Vers_Ort As String

    ''' <summary>
    ' Vers_Ort
    '''     String
    ''' </summary>
    Public Property Vers_Ort() As String
        Get
            Return _Vers_Ort
        End Get
        Set(ByVal value As String)
            ' Vers_Ort is read at ordinal 6 and, like every text field, written into single quotes
            ' after passing through SqlText.
            _Vers_Ort = value
            NotifyPropertyChanged("Vers_Ort")
        End Set
    End Property

    ''' <summary>
    ' Vers_Land
    ' </summary>
    Private _Vers_Land As String

    ''' <summary>
    ' Vers_Land
    '''     String
    ''' </summary>
    Public Property Vers_Land() As String
        Get
            Return _Vers_Land
        End Get
        Set(ByVal value As String)
            ' Vers_Land is read at ordinal 7, directly before Vers_ASP at 8.
            _Vers_Land = value
            NotifyPropertyChanged("Vers_Land")
        End Set
    End Property

    ''' <summary>
    ' Vers_ASP
    ' </summary>
    Private _Vers_ASP As String

    ''' <summary>
    ' Vers_ASP
    '''     String
    ''' </summary>
    Public Property Vers_ASP() As String
        Get
            Return _Vers_ASP
        End Get
        Set(ByVal value As String)
            ' Vers_ASP closes the first block of nine Vers_ columns at ordinals 0 to 8; the later
            ' Vers_Telefon and Vers_Telefax sit at 64 and 65, so the "*" read does not take the
            ' Vers_ fields in one contiguous run.
            _Vers_ASP = value
            NotifyPropertyChanged("Vers_ASP")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN01
    ' </summary>
    Private _SonstigesJN01 As Integer

    ''' <summary>
    ' SonstigesJN01
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN01() As Integer
        Get
            Return _SonstigesJN01
        End Get
        Set(ByVal value As Integer)
            ' Integer columns are concatenated unquoted into Update's SQL and read back through an
            ' implicit conversion from the reader's Object value; a NULL column leaves 0, which
            ' the next Update writes as 0 rather than NULL.
            _SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN02
    ' </summary>
    Private _SonstigesJN02 As Integer

    ''' <summary>
    ' SonstigesJN02
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN02() As Integer
        Get
            Return _SonstigesJN02
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN02 = value
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN03
    ' </summary>
    Private _SonstigesJN03 As Integer

    ''' <summary>
    ' SonstigesJN03
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN03() As Integer
        Get
            Return _SonstigesJN03
        End Get
        Set(ByVal value As Integer)
            ' SonstigesJNn sits at ordinal 8 + n in the "*" read, so SonstigesJN03 is checked for
            ' NULL at position 11.
            _SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN04
    ' </summary>
    Private _SonstigesJN04 As Integer

    ''' <summary>
    ' SonstigesJN04
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN04() As Integer
        Get
            Return _SonstigesJN04
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN04 = value
            NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN05
    ' </summary>
    Private _SonstigesJN05 As Integer

    ''' <summary>
    ' SonstigesJN05
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN05() As Integer
        Get
            Return _SonstigesJN05
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN05 = value
            NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN06
    ' </summary>
    Private _SonstigesJN06 As Integer

    ''' <summary>
    ' SonstigesJN06
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN06() As Integer
        Get
            Return _SonstigesJN06
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN06 = value
            NotifyPropertyChanged("SonstigesJN06")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN07
    ' </summary>
    Private _SonstigesJN07 As Integer

    ''' <summary>
    ' SonstigesJN07
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN07() As Integer
        Get
            Return _SonstigesJN07
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN07 = value
            NotifyPropertyChanged("SonstigesJN07")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN08
    ' </summary>
    Private _SonstigesJN08 As Integer

    ''' <summary>
    ' SonstigesJN08
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN08() As Integer
        Get
            Return _SonstigesJN08
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN08 = value
            NotifyPropertyChanged("SonstigesJN08")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN09
    ' </summary>
    Private _SonstigesJN09 As Integer

    ''' <summary>
    ' SonstigesJN09
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN09() As Integer
        Get
            Return _SonstigesJN09
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN09 = value
            NotifyPropertyChanged("SonstigesJN09")
        End Set
    End Property

    ''' <summary>
    ' SonstigesJN10
    ' </summary>
    Private _SonstigesJN10 As Integer

    ''' <summary>
    ' SonstigesJN10
    '''     Integer
    ''' </summary>
    Public Property SonstigesJN10() As Integer
        Get
            Return _SonstigesJN10
        End Get
        Set(ByVal value As Integer)
            ' SonstigesJN10 is the last of ten Integer fields at ordinals 9 to 18; adding or
            ' removing a table column before ordinal 18 would shift these positions and make the
            ' "*" branch test the wrong column for NULL.
            _SonstigesJN10 = value
            NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText01
    ' </summary>
    Private _SonstigesText01 As String

    ''' <summary>
    ' SonstigesText01
    '''     String
    ''' </summary>
    Public Property SonstigesText01() As String
        Get
            Return _SonstigesText01
        End Get
        Set(ByVal value As String)
            ' SonstigesText01 through SonstigesText10 occupy ordinals 19 to 28, while
            ' SonstigesText11 and SonstigesText12 live at 74 and 75 after Teillieferung, so code
            ' that walks the text fields by number has to handle two separate ranges.
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText02
    ' </summary>
    Private _SonstigesText02 As String

    ''' <summary>
    ' SonstigesText02
    '''     String
    ''' </summary>
    Public Property SonstigesText02() As String
        Get
            Return _SonstigesText02
        End Get
        Set(ByVal value As String)
            ' For n up to 10, SonstigesTextn is at ordinal 18 + n, so SonstigesText02 is at 20;
            ' for 11 and 12 the position is 63 + n, giving 74 and 75.
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText03
    ' </summary>
    Private _SonstigesText03 As String

    ''' <summary>
    ' SonstigesText03
    '''     String
    ''' </summary>
    Public Property SonstigesText03() As String
        Get
            Return _SonstigesText03
        End Get
        Set(ByVal value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText04
    ' </summary>
    Private _SonstigesText04 As String

    ''' <summary>
    ' SonstigesText04
    '''     String
    ''' </summary>
    Public Property SonstigesText04() As String
        Get
            Return _SonstigesText04
        End Get
        Set(ByVal value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText05
    ' </summary>
    Private _SonstigesText05 As String

    ''' <summary>
    ' SonstigesText05
    '''     String
    ''' </summary>
    Public Property SonstigesText05() As String
        Get
            Return _SonstigesText05
        End Get
        Set(ByVal value As String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText06
    ' </summary>
    Private _SonstigesText06 As String

    ''' <summary>
    ' SonstigesText06
    '''     String
    ''' </summary>
    Public Property SonstigesText06() As String
        Get
            Return _SonstigesText06
        End Get
        Set(ByVal value As String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText07
    ' </summary>
    Private _SonstigesText07 As String

    ''' <summary>
    ' SonstigesText07
    '''     String
    ''' </summary>
    Public Property SonstigesText07() As String
        Get
            Return _SonstigesText07
        End Get
        Set(ByVal value As String)
            _SonstigesText07 = value
            NotifyPropertyChanged("SonstigesText07")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText08
    ' </summary>
    Private _SonstigesText08 As String

    ''' <summary>
    ' SonstigesText08
    '''     String
    ''' </summary>
    Public Property SonstigesText08() As String
        Get
            Return _SonstigesText08
        End Get
        Set(ByVal value As String)
            _SonstigesText08 = value
            NotifyPropertyChanged("SonstigesText08")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText09
    ' </summary>
    Private _SonstigesText09 As String

    ''' <summary>
    ' SonstigesText09
    '''     String
    ''' </summary>
    Public Property SonstigesText09() As String
        Get
            Return _SonstigesText09
        End Get
        Set(ByVal value As String)
            _SonstigesText09 = value
            NotifyPropertyChanged("SonstigesText09")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText10
    ' </summary>
    Private _SonstigesText10 As String

    ''' <summary>
    ' SonstigesText10
    '''     String
    ''' </summary>
    Public Property SonstigesText10() As String
        Get
            Return _SonstigesText10
        End Get
        Set(ByVal value As String)
            _SonstigesText10 = value
            NotifyPropertyChanged("SonstigesText10")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo01
    ' </summary>
    Private _SonstigesMemo01 As String

    ''' <summary>
    ' SonstigesMemo01
    '''     String
    ''' </summary>
    Public Property SonstigesMemo01() As String
        Get
            Return _SonstigesMemo01
        End Get
        Set(ByVal value As String)
            ' SonstigesMemo01 to SonstigesMemo10 sit at ordinals 29 to 38; SonstigesMemo11 and
            ' SonstigesMemo12 follow much later at 76 and 77. Text and memo fields are handled
            ' identically here, read with ToString and written through SqlText.
            _SonstigesMemo01 = value
            NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo02
    ' </summary>
    Private _SonstigesMemo02 As String

    ''' <summary>
    ' SonstigesMemo02
    '''     String
    ''' </summary>
    Public Property SonstigesMemo02() As String
        Get
            Return _SonstigesMemo02
        End Get
        Set(ByVal value As String)
            ' For n up to 10, SonstigesMemon is at ordinal 28 + n, so SonstigesMemo02 is at 30;
            ' for 11 and 12 the position is 65 + n, giving 76 and 77.
            _SonstigesMemo02 = value
            NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo03
    ' </summary>
    Private _SonstigesMemo03 As String

    ''' <summary>
    ' SonstigesMemo03
    '''     String
    ''' </summary>
    Public Property SonstigesMemo03() As String
        Get
            Return _SonstigesMemo03
        End Get
        Set(ByVal value As String)
            _SonstigesMemo03 = value
            NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo04
    ' </summary>
    Private _SonstigesMemo04 As String

    ''' <summary>
    ' SonstigesMemo04
    '''     String
    ''' </summary>
    Public Property SonstigesMemo04() As String
        Get
            Return _SonstigesMemo04
        End Get
        Set(ByVal value As String)
            _SonstigesMemo04 = value
            NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo05
    ' </summary>
    Private _SonstigesMemo05 As String

    ''' <summary>
    ' SonstigesMemo05
    '''     String
    ''' </summary>
    Public Property SonstigesMemo05() As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(ByVal value As String)
            _SonstigesMemo05 = value
            NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo06
    ' </summary>
    Private _SonstigesMemo06 As String

    ''' <summary>
    ' SonstigesMemo06
    '''     String
    ''' </summary>
    Public Property SonstigesMemo06() As String
        Get
            Return _SonstigesMemo06
        End Get
        Set(ByVal value As String)
            _SonstigesMemo06 = value
            NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo07
    ' </summary>
    Private _SonstigesMemo07 As String

    ''' <summary>
    ' SonstigesMemo07
    '''     String
    ''' </summary>
    Public Property SonstigesMemo07() As String
        Get
            Return _SonstigesMemo07
        End Get
        Set(ByVal value As String)
            _SonstigesMemo07 = value
            NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo08
    ' </summary>
    Private _SonstigesMemo08 As String

    ''' <summary>
    ' SonstigesMemo08
    '''     String
    ''' </summary>
    Public Property SonstigesMemo08() As String
        Get
            Return _SonstigesMemo08
        End Get
        Set(ByVal value As String)
            _SonstigesMemo08 = value
            NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo09
    ' </summary>
    Private _SonstigesMemo09 As String

    ''' <summary>
    ' SonstigesMemo09
    '''     String
    ''' </summary>
    Public Property SonstigesMemo09() As String
        Get
            Return _SonstigesMemo09
        End Get
        Set(ByVal value As String)
            _SonstigesMemo09 = value
            NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo10
    ' </summary>
    Private _SonstigesMemo10 As String

    ''' <summary>
    ' SonstigesMemo10
    '''     String
    ''' </summary>
    Public Property SonstigesMemo10() As String
        Get
            Return _SonstigesMemo10
        End Get
        Set(ByVal value As String)
            _SonstigesMemo10 = value
            NotifyPropertyChanged("SonstigesMemo10")
        End Set
    End Property

    ''' <summary>
    ' Name1
    ' </summary>
    Private _Name1 As String

    ''' <summary>
    ' Name1
    '''     String
    ''' </summary>
    Public Property Name1() As String
        Get
            Return _Name1
        End Get
        Set(ByVal value As String)
            ' Name1, Start1, Ende1 and Abgeschlossen1 form the first of five four-column groups.
            ' Group n begins at ordinal 35 + 4n, so group 1 starts at 39 and group 3 at 47 with
            ' Name3, and each group ends with its Abgeschlossen column three positions later.
            _Name1 = value
            NotifyPropertyChanged("Name1")
        End Set
    End Property

    ''' <summary>
    ' Start1
    ' </summary>
    Private _Start1 As Date

    ''' <summary>
    ' Start1
    '''     Date
    ''' </summary>
    Public Property Start1() As Date
        Get
            Return _Start1
        End Get
        Set(ByVal value As Date)
            ' Read with GetDateTime and written through SqlDatum inside single quotes. A NULL
            ' column leaves Date.MinValue, and because Update writes every date field except
            ' TStamp, that value goes back to the table through SqlDatum on the next save.
            _Start1 = value
            NotifyPropertyChanged("Start1")
        End Set
    End Property

    ''' <summary>
    ' Ende1
    ' </summary>
    Private _Ende1 As Date

    ''' <summary>
    ' Ende1
    '''     Date
    ''' </summary>
    Public Property Ende1() As Date
        Get
            Return _Ende1
        End Get
        Set(ByVal value As Date)
            ' Ende1 is ordinal 41; in group n the Ende column is at 37 + 4n, so Ende5 lands on 57.
            _Ende1 = value
            NotifyPropertyChanged("Ende1")
        End Set
    End Property

    ''' <summary>
    ' Abgeschlossen1
    ' </summary>
    Private _Abgeschlossen1 As Integer

    ''' <summary>
    ' Abgeschlossen1
    '''     Integer
    ''' </summary>
    Public Property Abgeschlossen1() As Integer
        Get
            Return _Abgeschlossen1
        End Get
        Set(ByVal value As Integer)
            ' Stored as Integer and concatenated unquoted into Update's SQL, just like the
            ' SonstigesJN fields; a NULL in the table becomes 0 after loading.
            _Abgeschlossen1 = value
            NotifyPropertyChanged("Abgeschlossen1")
        End Set
    End Property

    ''' <summary>
    ' Name2
    ' </summary>
    Private _Name2 As String

    ''' <summary>
    ' Name2
    '''     String
    ''' </summary>
    Public Property Name2() As String
        Get
            Return _Name2
        End Get
        Set(ByVal value As String)
            _Name2 = value
            NotifyPropertyChanged("Name2")
        End Set
    End Property

    ''' <summary>
    ' Start2
    ' </summary>
    Private _Start2 As Date

    ''' <summary>
    ' Start2
    '''     Date
    ''' </summary>
    Public Property Start2() As Date
        Get
            Return _Start2
        End Get
        Set(ByVal value As Date)
            ' Start columns follow 36 + 4n, so Start2 is ordinal 44 and Start1 is 40.
            _Start2 = value
            NotifyPropertyChanged("Start2")
        End Set
    End Property

    ''' <summary>
    ' Ende2
    ' </summary>
    Private _Ende2 As Date

    ''' <summary>
    ' Ende2
    '''     Date
    ''' </summary>
    Public Property Ende2() As Date
        Get
            Return _Ende2
        End Get
        Set(ByVal value As Date)
            _Ende2 = value
            NotifyPropertyChanged("Ende2")
        End Set
    End Property

    ''' <summary>
    ' Abgeschlossen2
    ' </summary>
    Private _Abgeschlossen2 As Integer

    ''' <summary>
    ' Abgeschlossen2
    '''     Integer
    ''' </summary>
    Public Property Abgeschlossen2() As Integer
        Get
            Return _Abgeschlossen2
        End Get
        Set(ByVal value As Integer)
            ' Abgeschlossen columns follow 38 + 4n, so Abgeschlossen2 is ordinal 46 and
            ' Abgeschlossen1 is 42.
            _Abgeschlossen2 = value
            NotifyPropertyChanged("Abgeschlossen2")
        End Set
    End Property

    ''' <summary>
    ' Name3
    ' </summary>
    Private _Name3 As String

    ''' <summary>
    ' Name3
    '''     String
    ''' </summary>
    Public Property Name3() As String
        Get
            Return _Name3
        End Get
        Set(ByVal value As String)
            _Name3 = value
            NotifyPropertyChanged("Name3")
        End Set
    End Property

    ''' <summary>
    ' Start3
    ' </summary>
    Private _Start3 As Date

    ''' <summary>
    ' Start3
    '''     Date
    ''' </summary>
    Public Property Start3() As Date
        Get
            Return _Start3
        End Get
        Set(ByVal value As Date)
            _Start3 = value
            NotifyPropertyChanged("Start3")
        End Set
    End Property

    ''' <summary>
    ' Ende3
    ' </summary>
    Private _Ende3 As Date

    ''' <summary>
    ' Ende3
    '''     Date
    ''' </summary>
    Public Property Ende3() As Date
        Get
            Return _Ende3
        End Get
        Set(ByVal value As Date)
            _Ende3 = value
            NotifyPropertyChanged("Ende3")
        End Set
    End Property

    ''' <summary>
    ' Abgeschlossen3
    ' </summary>
    Private _Abgeschlossen3 As Integer

    ''' <summary>
    ' Abgeschlossen3
    '''     Integer
    ''' </summary>
    Public Property Abgeschlossen3() As Integer
        Get
            Return _Abgeschlossen3
        End Get
        Set(ByVal value As Integer)
            ' Abgeschlossen3 is ordinal 50, the last column of the third group.
            _Abgeschlossen3 = value
            NotifyPropertyChanged("Abgeschlossen3")
        End Set
    End Property

    ''' <summary>
    ' Name4
    ' </summary>
    Private _Name4 As String

    ''' <summary>
    ' Name4
    '''     String
    ''' </summary>
    Public Property Name4() As String
        Get
            Return _Name4
        End Get
        Set(ByVal value As String)
            _Name4 = value
            NotifyPropertyChanged("Name4")
        End Set
    End Property

    ''' <summary>
    ' Start4
    ' </summary>
    Private _Start4 As Date

    ''' <summary>
    ' Start4
    '''     Date
    ''' </summary>
    Public Property Start4() As Date
        Get
            Return _Start4
        End Get
        Set(ByVal value As Date)
            ' Start4 is ordinal 52, following Name4 at 51.
            _Start4 = value
            NotifyPropertyChanged("Start4")
        End Set
    End Property

    ''' <summary>
    ' Ende4
    ' </summary>
    Private _Ende4 As Date

    ''' <summary>
    ' Ende4
    '''     Date
    ''' </summary>
    Public Property Ende4() As Date
        Get
            Return _Ende4
        End Get
        Set(ByVal value As Date)
            _Ende4 = value
            NotifyPropertyChanged("Ende4")
        End Set
    End Property

    ''' <summary>
    ' Abgeschlossen4
    ' </summary>
    Private _Abgeschlossen4 As Integer

    ''' <summary>
    ' Abgeschlossen4
    '''     Integer
    ''' </summary>
    Public Property Abgeschlossen4() As Integer
        Get
            Return _Abgeschlossen4
        End Get
        Set(ByVal value As Integer)
            _Abgeschlossen4 = value
            NotifyPropertyChanged("Abgeschlossen4")
        End Set
    End Property

    ''' <summary>
    ' Name5
    ' </summary>
    Private _Name5 As String

    ''' <summary>
    ' Name5
    '''     String
    ''' </summary>
    Public Property Name5() As String
        Get
            Return _Name5
        End Get
        Set(ByVal value As String)
            ' Group 5 occupies ordinals 55 to 58, directly before TStamp at 59; the five groups
            ' together take 20 positions, 39 through 58.
            _Name5 = value
            NotifyPropertyChanged("Name5")
        End Set
    End Property

    ''' <summary>
    ' Start5
    ' </summary>
    Private _Start5 As Date

    ''' <summary>
    ' Start5
    '''     Date
    ''' </summary>
    Public Property Start5() As Date
        Get
            Return _Start5
        End Get
        Set(ByVal value As Date)
            _Start5 = value
            NotifyPropertyChanged("Start5")
        End Set
    End Property

    ''' <summary>
    ' Ende5
    ' </summary>
    Private _Ende5 As Date

    ''' <summary>
    ' Ende5
    '''     Date
    ''' </summary>
    Public Property Ende5() As Date
        Get
            Return _Ende5
        End Get
        Set(ByVal value As Date)
            ' Ende5 is ordinal 57; like every Ende field it is read with GetDateTime only when not
            ' NULL.
            _Ende5 = value
            NotifyPropertyChanged("Ende5")
        End Set
    End Property

    ''' <summary>
    ' Abgeschlossen5
    ' </summary>
    Private _Abgeschlossen5 As Integer

    ''' <summary>
    ' Abgeschlossen5
    '''     Integer
    ''' </summary>
    Public Property Abgeschlossen5() As Integer
        Get
            Return _Abgeschlossen5
        End Get
        Set(ByVal value As Integer)
            ' Abgeschlossen5 at ordinal 58 is the last Integer of the groups; the next Integer
            ' column, Teillieferung, does not come until 73.
            _Abgeschlossen5 = value
            NotifyPropertyChanged("Abgeschlossen5")
        End Set
    End Property

    ''' <summary>
    ' TStamp
    ' </summary>
    Private _TStamp As Date

    ''' <summary>
    ' TStamp
    '''     Date
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            ' Getauftrag0zusatz fills TStamp from ordinal 59, but neither statement in Update
            ' includes this column, so assigning it changes only the object and raises the
            ' notification without affecting the stored row.
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ' Mahnung1
    ' </summary>
    Private _Mahnung1 As Date

    ''' <summary>
    ' Mahnung1
    '''     Date
    ''' </summary>
    Public Property Mahnung1() As Date
        Get
            Return _Mahnung1
        End Get
        Set(ByVal value As Date)
            ' Mahnung1 to Mahnung4 take ordinals 60 to 63. Update writes all four through SqlDatum
            ' every time, so a reminder date that was never set is sent as Date.MinValue instead
            ' of being left out.
            _Mahnung1 = value
            NotifyPropertyChanged("Mahnung1")
        End Set
    End Property

    ''' <summary>
    ' Mahnung2
    ' </summary>
    Private _Mahnung2 As Date

    ''' <summary>
    ' Mahnung2
    '''     Date
    ''' </summary>
    Public Property Mahnung2() As Date
        Get
            Return _Mahnung2
        End Get
        Set(ByVal value As Date)
            ' Mahnungn is at ordinal 59 + n, so Mahnung2 is read at 61.
            _Mahnung2 = value
            NotifyPropertyChanged("Mahnung2")
        End Set
    End Property

    ''' <summary>
    ' Mahnung3
    ' </summary>
    Private _Mahnung3 As Date

    ''' <summary>
    ' Mahnung3
    '''     Date
    ''' </summary>
    Public Property Mahnung3() As Date
        Get
            Return _Mahnung3
        End Get
        Set(ByVal value As Date)
            _Mahnung3 = value
            NotifyPropertyChanged("Mahnung3")
        End Set
    End Property

    ''' <summary>
    ' Mahnung4
    ' </summary>
    Private _Mahnung4 As Date

    ''' <summary>
    ' Mahnung4
    '''     Date
    ''' </summary>
    Public Property Mahnung4() As Date
        Get
            Return _Mahnung4
        End Get
        Set(ByVal value As Date)
            ' Mahnung4 at ordinal 63 is the last date column; the positions after it hold text and
            ' Integer fields only.
            _Mahnung4 = value
            NotifyPropertyChanged("Mahnung4")
        End Set
    End Property

    ''' <summary>
    ' Vers_Telefon
    ' </summary>
    Private _Vers_Telefon As String

    ''' <summary>
    ' Vers_Telefon
    '''     String
    ''' </summary>
    Public Property Vers_Telefon() As String
        Get
            Return _Vers_Telefon
        End Get
        Set(ByVal value As String)
            ' Stored at ordinal 64, apart from the other Vers_ fields at 0 to 8; Vers_Telefax
            ' follows at 65.
            _Vers_Telefon = value
            NotifyPropertyChanged("Vers_Telefon")
        End Set
    End Property

    ''' <summary>
    ' Vers_Telefax
    ' </summary>
    Private _Vers_Telefax As String

    ''' <summary>
    ' Vers_Telefax
    '''     String
    ''' </summary>
    Public Property Vers_Telefax() As String
        Get
            Return _Vers_Telefax
        End Get
        Set(ByVal value As String)
            ' Vers_Telefax is ordinal 65 and, like Vers_Telefon, is written as quoted text through
            ' SqlText.
            _Vers_Telefax = value
            NotifyPropertyChanged("Vers_Telefax")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr1
    ' </summary>
    Private _UPSLinkAuftragsNr1 As String

    ''' <summary>
    ' UPSLinkAuftragsNr1
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr1() As String
        Get
            Return _UPSLinkAuftragsNr1
        End Get
        Set(ByVal value As String)
            ' UPSLinkAuftragsNr1 to UPSLinkAuftragsNr6 take ordinals 66 to 71 and
            ' UPSLinkAuftragsQNr takes 72; all seven are plain text, read with ToString and
            ' written through SqlText.
            _UPSLinkAuftragsNr1 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr1")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr2
    ' </summary>
    Private _UPSLinkAuftragsNr2 As String

    ''' <summary>
    ' UPSLinkAuftragsNr2
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr2() As String
        Get
            Return _UPSLinkAuftragsNr2
        End Get
        Set(ByVal value As String)
            ' UPSLinkAuftragsNrn is at ordinal 65 + n, so Nr2 is read at 67 and Nr6 at 71.
            _UPSLinkAuftragsNr2 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr2")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr3
    ' </summary>
    Private _UPSLinkAuftragsNr3 As String

    ''' <summary>
    ' UPSLinkAuftragsNr3
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr3() As String
        Get
            Return _UPSLinkAuftragsNr3
        End Get
        Set(ByVal value As String)
            _UPSLinkAuftragsNr3 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr3")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr4
    ' </summary>
    Private _UPSLinkAuftragsNr4 As String

    ''' <summary>
    ' UPSLinkAuftragsNr4
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr4() As String
        Get
            Return _UPSLinkAuftragsNr4
        End Get
        Set(ByVal value As String)
            _UPSLinkAuftragsNr4 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr4")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr5
    ' </summary>
    Private _UPSLinkAuftragsNr5 As String

    ''' <summary>
    ' UPSLinkAuftragsNr5
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr5() As String
        Get
            Return _UPSLinkAuftragsNr5
        End Get
        Set(ByVal value As String)
            _UPSLinkAuftragsNr5 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr5")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsNr6
    ' </summary>
    Private _UPSLinkAuftragsNr6 As String

    ''' <summary>
    ' UPSLinkAuftragsNr6
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsNr6() As String
        Get
            Return _UPSLinkAuftragsNr6
        End Get
        Set(ByVal value As String)
            _UPSLinkAuftragsNr6 = value
            NotifyPropertyChanged("UPSLinkAuftragsNr6")
        End Set
    End Property

    ''' <summary>
    ' UPSLinkAuftragsQNr
    ' </summary>
    Private _UPSLinkAuftragsQNr As String

    ''' <summary>
    ' UPSLinkAuftragsQNr
    '''     String
    ''' </summary>
    Public Property UPSLinkAuftragsQNr() As String
        Get
            Return _UPSLinkAuftragsQNr
        End Get
        Set(ByVal value As String)
            ' UPSLinkAuftragsQNr is ordinal 72, right after UPSLinkAuftragsNr6 and before
            ' Teillieferung.
            _UPSLinkAuftragsQNr = value
            NotifyPropertyChanged("UPSLinkAuftragsQNr")
        End Set
    End Property

    ''' <summary>
    ' Teillieferung
    ' </summary>
    Private _Teillieferung As Integer

    ''' <summary>
    ' Teillieferung
    '''     Integer
    ''' </summary>
    Public Property Teillieferung() As Integer
        Get
            Return _Teillieferung
        End Get
        Set(ByVal value As Integer)
            ' Teillieferung is the only Integer column after the Abgeschlossen groups, at ordinal
            ' 73, and is written unquoted like the other Integer fields.
            _Teillieferung = value
            NotifyPropertyChanged("Teillieferung")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText11
    ' </summary>
    Private _SonstigesText11 As String

    ''' <summary>
    ' SonstigesText11
    '''     String
    ''' </summary>
    Public Property SonstigesText11() As String
        Get
            Return _SonstigesText11
        End Get
        Set(ByVal value As String)
            ' SonstigesText11 sits at ordinal 74, after Teillieferung, not next to SonstigesText10
            ' at 28.
            _SonstigesText11 = value
            NotifyPropertyChanged("SonstigesText11")
        End Set
    End Property

    ''' <summary>
    ' SonstigesText12
    ' </summary>
    Private _SonstigesText12 As String

    ''' <summary>
    ' SonstigesText12
    '''     String
    ''' </summary>
    Public Property SonstigesText12() As String
        Get
            Return _SonstigesText12
        End Get
        Set(ByVal value As String)
            ' SonstigesText12 is ordinal 75, followed by the two last memo fields.
            _SonstigesText12 = value
            NotifyPropertyChanged("SonstigesText12")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo11
    ' </summary>
    Private _SonstigesMemo11 As String

    ''' <summary>
    ' SonstigesMemo11
    '''     String
    ''' </summary>
    Public Property SonstigesMemo11() As String
        Get
            Return _SonstigesMemo11
        End Get
        Set(ByVal value As String)
            ' SonstigesMemo11 sits at ordinal 76, with SonstigesMemo12 at 77 as the last column
            ' the "*" branch reads.
            _SonstigesMemo11 = value
            NotifyPropertyChanged("SonstigesMemo11")
        End Set
    End Property

    ''' <summary>
    ' SonstigesMemo12
    ' </summary>
    Private _SonstigesMemo12 As String

    ''' <summary>
    ' SonstigesMemo12
    '''     String
    ''' </summary>
    Public Property SonstigesMemo12() As String
        Get
            Return _SonstigesMemo12
        End Get
        Set(ByVal value As String)
            ' SonstigesMemo12 is the final property; the "*" read stops at ordinal 77, so a column
            ' added to the table after it is fetched by SELECT * but copied into no property.
            _SonstigesMemo12 = value
            NotifyPropertyChanged("SonstigesMemo12")
        End Set
    End Property

#Region "Auto generated Methods"
    ''' <summary>
    '''     Gibt ein ObservableCollection(Of auftrag0zusatz) zurück.
    ''' </summary>
    ''' <param name="sFelder">Durch , getrennte Auflistung der zu Ladenden felder. kann * für alle felder verwendet werden</param>
    ''' <param name="WhereBediengung">Where Bedingung ohne das Schlüsselwort WHERE</param>
    Public Function Getauftrag0zusatz(ByVal sFelder As String, WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of auftrag0zusatz)
        ' The method is an instance member, but it neither reads nor changes the instance it is
        ' called on; it returns new objects. The collection is returned even when nothing matches,
        ' so a caller gets an empty list rather than Nothing unless an exception escapes.
        Dim Liste As ObservableCollection(Of auftrag0zusatz) = New ObservableCollection(Of auftrag0zusatz)
        altatecClient.Init(Nothing)
        Dim sSql As String = String.Empty
        ' Upper-casing first and then removing the table prefix lets the Select Case below match
        ' names in any case, qualified or not. For example, "auftrag0zusatz.Nummer, vers_ort"
        ' becomes {"NUMMER", " VERS_ORT"}, and the Trim in the loop drops the leading space. Only
        ' this parsed copy is normalised; sFelder goes into the SQL as given, and a Nothing
        ' sFelder fails here at ToUpper.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("AUFTRAG0ZUSATZ.", ""), ",")
        ' The all-columns test compares the exact string "*". Values such as " *" or
        ' "auftrag0zusatz.*" do not count, so they take the named-field branch, where "*" matches
        ' no Case and every property of the loaded objects keeps its default.
        If sFelder = "*" Then
            ' In Visual Basic a Nothing string compares equal to String.Empty, so passing Nothing
            ' as WhereBediengung produces a statement without WHERE and loads the whole table.
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM auftrag0zusatz;"
            Else
                ' The condition is inserted verbatim after WHERE, so it must be complete SQL
                ' without the keyword itself; anything valid after a WHERE, such as "Nummer > 100
                ' ORDER BY Nummer", passes straight through.
                sSql = String.Format("SELECT * FROM auftrag0zusatz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSql = String.Format("SELECT {0} FROM auftrag0zusatz;", sFelder)
            Else
                sSql = String.Format("SELECT {0} FROM auftrag0zusatz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement is assigned again here from sFelder and the condition alone. For sFelder
        ' "*" and condition "Nummer = 5" this gives "SELECT * FROM auftrag0zusatz WHERE Nummer =
        ' 5; ", the same text as the branch above, and this last assignment is what reaches the
        ' database.
        If WhereBediengung = String.Empty Then
            sSql = String.Format("SELECT {0} FROM auftrag0zusatz;", sFelder)
        Else
            sSql = String.Format("SELECT {0} FROM auftrag0zusatz WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' GetContainer runs the statement and exposes its reader; Using disposes the container
        ' after the loop, also when a conversion inside the loop throws, and only then is the list
        ' returned.
        Using DbC As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)

            ' An empty result skips the loop entirely and leaves Liste empty.
            If DbC.Reader.HasRows = True Then
                While (DbC.Reader.Read())
                    ' A new instance per row through the parameterless constructor, so Nummer
                    ' starts at -1. If the field list leaves out Nummer, the loaded object keeps
                    ' -1. A later Update(True, …) then asks existsRecord about -1 and, unless such
                    ' a row exists, inserts a copy under a freshly counted number instead of
                    ' changing the row it came from.
                    Dim nEL As auftrag0zusatz = New auftrag0zusatz
                    ' With "*" the NULL checks use fixed positions 0 to 77 while the values are
                    ' fetched by column name, so the table's physical column order must match
                    ' these positions; otherwise a NULL test and the value it guards refer to
                    ' different columns.
                    If sFelder = "*" Then
                        ' The reader returns Object; the assignment converts it implicitly to Long
                        ' at run time. Because Nummer was -1 before, a NULL key leaves the loaded
                        ' object looking unkeyed.
                        If DbC.Reader.IsDBNull(0) = False Then nEL.Nummer = DbC.Reader("Nummer")
                        ' ToString turns whatever the column holds into text; NULL is excluded by
                        ' the check, so the property stays Nothing only when the column is NULL.
                        If DbC.Reader.IsDBNull(1) = False Then nEL.Vers_Name1 = DbC.Reader("Vers_Name1").ToString
                        If DbC.Reader.IsDBNull(2) = False Then nEL.Vers_Name2 = DbC.Reader("Vers_Name2").ToString
                        If DbC.Reader.IsDBNull(3) = False Then nEL.Vers_Name3 = DbC.Reader("Vers_Name3").ToString
                        If DbC.Reader.IsDBNull(4) = False Then nEL.Vers_Strasse = DbC.Reader("Vers_Strasse").ToString
                        If DbC.Reader.IsDBNull(5) = False Then nEL.Vers_PLZ = DbC.Reader("Vers_PLZ").ToString
                        If DbC.Reader.IsDBNull(6) = False Then nEL.Vers_Ort = DbC.Reader("Vers_Ort").ToString
                        If DbC.Reader.IsDBNull(7) = False Then nEL.Vers_Land = DbC.Reader("Vers_Land").ToString
                        If DbC.Reader.IsDBNull(8) = False Then nEL.Vers_ASP = DbC.Reader("Vers_ASP").ToString
                        ' Implicit run-time conversion from Object to Integer; a stored value
                        ' outside the Integer range raises an OverflowException, which propagates
                        ' out of the method after Using disposes the container.
                        If DbC.Reader.IsDBNull(9) = False Then nEL.SonstigesJN01 = DbC.Reader("SonstigesJN01")
                        If DbC.Reader.IsDBNull(10) = False Then nEL.SonstigesJN02 = DbC.Reader("SonstigesJN02")
                        If DbC.Reader.IsDBNull(11) = False Then nEL.SonstigesJN03 = DbC.Reader("SonstigesJN03")
                        If DbC.Reader.IsDBNull(12) = False Then nEL.SonstigesJN04 = DbC.Reader("SonstigesJN04")
                        If DbC.Reader.IsDBNull(13) = False Then nEL.SonstigesJN05 = DbC.Reader("SonstigesJN05")
                        If DbC.Reader.IsDBNull(14) = False Then nEL.SonstigesJN06 = DbC.Reader("SonstigesJN06")
                        If DbC.Reader.IsDBNull(15) = False Then nEL.SonstigesJN07 = DbC.Reader("SonstigesJN07")
                        If DbC.Reader.IsDBNull(16) = False Then nEL.SonstigesJN08 = DbC.Reader("SonstigesJN08")
                        If DbC.Reader.IsDBNull(17) = False Then nEL.SonstigesJN09 = DbC.Reader("SonstigesJN09")
                        If DbC.Reader.IsDBNull(18) = False Then nEL.SonstigesJN10 = DbC.Reader("SonstigesJN10")
                        If DbC.Reader.IsDBNull(19) = False Then nEL.SonstigesText01 = DbC.Reader("SonstigesText01").ToString
                        If DbC.Reader.IsDBNull(20) = False Then nEL.SonstigesText02 = DbC.Reader("SonstigesText02").ToString
                        If DbC.Reader.IsDBNull(21) = False Then nEL.SonstigesText03 = DbC.Reader("SonstigesText03").ToString
                        If DbC.Reader.IsDBNull(22) = False Then nEL.SonstigesText04 = DbC.Reader("SonstigesText04").ToString
                        If DbC.Reader.IsDBNull(23) = False Then nEL.SonstigesText05 = DbC.Reader("SonstigesText05").ToString
                        If DbC.Reader.IsDBNull(24) = False Then nEL.SonstigesText06 = DbC.Reader("SonstigesText06").ToString
                        If DbC.Reader.IsDBNull(25) = False Then nEL.SonstigesText07 = DbC.Reader("SonstigesText07").ToString
                        If DbC.Reader.IsDBNull(26) = False Then nEL.SonstigesText08 = DbC.Reader("SonstigesText08").ToString
                        If DbC.Reader.IsDBNull(27) = False Then nEL.SonstigesText09 = DbC.Reader("SonstigesText09").ToString
                        If DbC.Reader.IsDBNull(28) = False Then nEL.SonstigesText10 = DbC.Reader("SonstigesText10").ToString
                        If DbC.Reader.IsDBNull(29) = False Then nEL.SonstigesMemo01 = DbC.Reader("SonstigesMemo01").ToString
                        If DbC.Reader.IsDBNull(30) = False Then nEL.SonstigesMemo02 = DbC.Reader("SonstigesMemo02").ToString
                        If DbC.Reader.IsDBNull(31) = False Then nEL.SonstigesMemo03 = DbC.Reader("SonstigesMemo03").ToString
                        If DbC.Reader.IsDBNull(32) = False Then nEL.SonstigesMemo04 = DbC.Reader("SonstigesMemo04").ToString
                        If DbC.Reader.IsDBNull(33) = False Then nEL.SonstigesMemo05 = DbC.Reader("SonstigesMemo05").ToString
                        If DbC.Reader.IsDBNull(34) = False Then nEL.SonstigesMemo06 = DbC.Reader("SonstigesMemo06").ToString
                        If DbC.Reader.IsDBNull(35) = False Then nEL.SonstigesMemo07 = DbC.Reader("SonstigesMemo07").ToString
                        If DbC.Reader.IsDBNull(36) = False Then nEL.SonstigesMemo08 = DbC.Reader("SonstigesMemo08").ToString
                        If DbC.Reader.IsDBNull(37) = False Then nEL.SonstigesMemo09 = DbC.Reader("SonstigesMemo09").ToString
                        If DbC.Reader.IsDBNull(38) = False Then nEL.SonstigesMemo10 = DbC.Reader("SonstigesMemo10").ToString
                        If DbC.Reader.IsDBNull(39) = False Then nEL.Name1 = DbC.Reader("Name1").ToString
                        ' Date columns are read through GetDateTime by name rather than through
                        ' the indexer, giving a typed Date; the preceding IsDBNull test matters
                        ' because a NULL date cannot become a Date value.
                        If DbC.Reader.IsDBNull(40) = False Then nEL.Start1 = DbC.Reader.GetDateTime("Start1")
                        If DbC.Reader.IsDBNull(41) = False Then nEL.Ende1 = DbC.Reader.GetDateTime("Ende1")
                        If DbC.Reader.IsDBNull(42) = False Then nEL.Abgeschlossen1 = DbC.Reader("Abgeschlossen1")
                        If DbC.Reader.IsDBNull(43) = False Then nEL.Name2 = DbC.Reader("Name2").ToString
                        If DbC.Reader.IsDBNull(44) = False Then nEL.Start2 = DbC.Reader.GetDateTime("Start2")
                        If DbC.Reader.IsDBNull(45) = False Then nEL.Ende2 = DbC.Reader.GetDateTime("Ende2")
                        If DbC.Reader.IsDBNull(46) = False Then nEL.Abgeschlossen2 = DbC.Reader("Abgeschlossen2")
                        If DbC.Reader.IsDBNull(47) = False Then nEL.Name3 = DbC.Reader("Name3").ToString
                        If DbC.Reader.IsDBNull(48) = False Then nEL.Start3 = DbC.Reader.GetDateTime("Start3")
                        If DbC.Reader.IsDBNull(49) = False Then nEL.Ende3 = DbC.Reader.GetDateTime("Ende3")
                        If DbC.Reader.IsDBNull(50) = False Then nEL.Abgeschlossen3 = DbC.Reader("Abgeschlossen3")
                        If DbC.Reader.IsDBNull(51) = False Then nEL.Name4 = DbC.Reader("Name4").ToString
                        If DbC.Reader.IsDBNull(52) = False Then nEL.Start4 = DbC.Reader.GetDateTime("Start4")
                        If DbC.Reader.IsDBNull(53) = False Then nEL.Ende4 = DbC.Reader.GetDateTime("Ende4")
                        If DbC.Reader.IsDBNull(54) = False Then nEL.Abgeschlossen4 = DbC.Reader("Abgeschlossen4")
                        If DbC.Reader.IsDBNull(55) = False Then nEL.Name5 = DbC.Reader("Name5").ToString
                        If DbC.Reader.IsDBNull(56) = False Then nEL.Start5 = DbC.Reader.GetDateTime("Start5")
                        If DbC.Reader.IsDBNull(57) = False Then nEL.Ende5 = DbC.Reader.GetDateTime("Ende5")
                        If DbC.Reader.IsDBNull(58) = False Then nEL.Abgeschlossen5 = DbC.Reader("Abgeschlossen5")
                        ' TStamp is loaded here even though Update never writes it, so loaded
                        ' objects carry the table's value while saves do not touch that column.
                        If DbC.Reader.IsDBNull(59) = False Then nEL.TStamp = DbC.Reader.GetDateTime("TStamp")
                        If DbC.Reader.IsDBNull(60) = False Then nEL.Mahnung1 = DbC.Reader.GetDateTime("Mahnung1")
                        If DbC.Reader.IsDBNull(61) = False Then nEL.Mahnung2 = DbC.Reader.GetDateTime("Mahnung2")
                        If DbC.Reader.IsDBNull(62) = False Then nEL.Mahnung3 = DbC.Reader.GetDateTime("Mahnung3")
                        If DbC.Reader.IsDBNull(63) = False Then nEL.Mahnung4 = DbC.Reader.GetDateTime("Mahnung4")
                        If DbC.Reader.IsDBNull(64) = False Then nEL.Vers_Telefon = DbC.Reader("Vers_Telefon").ToString
                        If DbC.Reader.IsDBNull(65) = False Then nEL.Vers_Telefax = DbC.Reader("Vers_Telefax").ToString
                        If DbC.Reader.IsDBNull(66) = False Then nEL.UPSLinkAuftragsNr1 = DbC.Reader("UPSLinkAuftragsNr1").ToString
                        If DbC.Reader.IsDBNull(67) = False Then nEL.UPSLinkAuftragsNr2 = DbC.Reader("UPSLinkAuftragsNr2").ToString
                        If DbC.Reader.IsDBNull(68) = False Then nEL.UPSLinkAuftragsNr3 = DbC.Reader("UPSLinkAuftragsNr3").ToString
                        If DbC.Reader.IsDBNull(69) = False Then nEL.UPSLinkAuftragsNr4 = DbC.Reader("UPSLinkAuftragsNr4").ToString
                        If DbC.Reader.IsDBNull(70) = False Then nEL.UPSLinkAuftragsNr5 = DbC.Reader("UPSLinkAuftragsNr5").ToString
                        If DbC.Reader.IsDBNull(71) = False Then nEL.UPSLinkAuftragsNr6 = DbC.Reader("UPSLinkAuftragsNr6").ToString
                        If DbC.Reader.IsDBNull(72) = False Then nEL.UPSLinkAuftragsQNr = DbC.Reader("UPSLinkAuftragsQNr").ToString
                        If DbC.Reader.IsDBNull(73) = False Then nEL.Teillieferung = DbC.Reader("Teillieferung")
                        If DbC.Reader.IsDBNull(74) = False Then nEL.SonstigesText11 = DbC.Reader("SonstigesText11").ToString
                        If DbC.Reader.IsDBNull(75) = False Then nEL.SonstigesText12 = DbC.Reader("SonstigesText12").ToString
                        If DbC.Reader.IsDBNull(76) = False Then nEL.SonstigesMemo11 = DbC.Reader("SonstigesMemo11").ToString
                        ' The last positional read; ordinal 77 must be SonstigesMemo12 for the
                        ' NULL test to guard the right column.
                        If DbC.Reader.IsDBNull(77) = False Then nEL.SonstigesMemo12 = DbC.Reader("SonstigesMemo12").ToString
                    Else
                        ' Only the listed names are copied, in the order given. A name listed
                        ' twice is simply assigned twice, and a name with no Case, such as an
                        ' alias or an expression, is skipped without error while its property
                        ' keeps its default.
                        For Each Feld In Felder
                            ' Trim removes spaces left by splitting "a, b" on commas; the
                            ' comparison is against upper-case literals because Felder was
                            ' upper-cased above.
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal resolves the column by name in the result, so
                                    ' each name handled here must appear under that exact name in
                                    ' the SELECT's output; unlike the "*" branch, this path does
                                    ' not depend on column order.
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Nummer")) = False Then nEL.Nummer = DbC.Reader("Nummer")
                                Case "VERS_NAME1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Name1")) = False Then nEL.Vers_Name1 = DbC.Reader("Vers_Name1").ToString
                                Case "VERS_NAME2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Name2")) = False Then nEL.Vers_Name2 = DbC.Reader("Vers_Name2").ToString
                                Case "VERS_NAME3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Name3")) = False Then nEL.Vers_Name3 = DbC.Reader("Vers_Name3").ToString
                                Case "VERS_STRASSE"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Strasse")) = False Then nEL.Vers_Strasse = DbC.Reader("Vers_Strasse").ToString
                                Case "VERS_PLZ"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_PLZ")) = False Then nEL.Vers_PLZ = DbC.Reader("Vers_PLZ").ToString
                                Case "VERS_ORT"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Ort")) = False Then nEL.Vers_Ort = DbC.Reader("Vers_Ort").ToString
                                Case "VERS_LAND"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Land")) = False Then nEL.Vers_Land = DbC.Reader("Vers_Land").ToString
                                Case "VERS_ASP"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_ASP")) = False Then nEL.Vers_ASP = DbC.Reader("Vers_ASP").ToString
                                Case "SONSTIGESJN01"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN01")) = False Then nEL.SonstigesJN01 = DbC.Reader("SonstigesJN01")
                                Case "SONSTIGESJN02"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN02")) = False Then nEL.SonstigesJN02 = DbC.Reader("SonstigesJN02")
                                Case "SONSTIGESJN03"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN03")) = False Then nEL.SonstigesJN03 = DbC.Reader("SonstigesJN03")
                                Case "SONSTIGESJN04"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN04")) = False Then nEL.SonstigesJN04 = DbC.Reader("SonstigesJN04")
                                Case "SONSTIGESJN05"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN05")) = False Then nEL.SonstigesJN05 = DbC.Reader("SonstigesJN05")
                                Case "SONSTIGESJN06"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN06")) = False Then nEL.SonstigesJN06 = DbC.Reader("SonstigesJN06")
                                Case "SONSTIGESJN07"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN07")) = False Then nEL.SonstigesJN07 = DbC.Reader("SonstigesJN07")
                                Case "SONSTIGESJN08"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN08")) = False Then nEL.SonstigesJN08 = DbC.Reader("SonstigesJN08")
                                Case "SONSTIGESJN09"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN09")) = False Then nEL.SonstigesJN09 = DbC.Reader("SonstigesJN09")
                                Case "SONSTIGESJN10"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesJN10")) = False Then nEL.SonstigesJN10 = DbC.Reader("SonstigesJN10")
                                Case "SONSTIGESTEXT01"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText01")) = False Then nEL.SonstigesText01 = DbC.Reader("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText02")) = False Then nEL.SonstigesText02 = DbC.Reader("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText03")) = False Then nEL.SonstigesText03 = DbC.Reader("SonstigesText03").ToString
                                Case "SONSTIGESTEXT04"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText04")) = False Then nEL.SonstigesText04 = DbC.Reader("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText05")) = False Then nEL.SonstigesText05 = DbC.Reader("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText06")) = False Then nEL.SonstigesText06 = DbC.Reader("SonstigesText06").ToString
                                Case "SONSTIGESTEXT07"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText07")) = False Then nEL.SonstigesText07 = DbC.Reader("SonstigesText07").ToString
                                Case "SONSTIGESTEXT08"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText08")) = False Then nEL.SonstigesText08 = DbC.Reader("SonstigesText08").ToString
                                Case "SONSTIGESTEXT09"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText09")) = False Then nEL.SonstigesText09 = DbC.Reader("SonstigesText09").ToString
                                Case "SONSTIGESTEXT10"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText10")) = False Then nEL.SonstigesText10 = DbC.Reader("SonstigesText10").ToString
                                Case "SONSTIGESMEMO01"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo01")) = False Then nEL.SonstigesMemo01 = DbC.Reader("SonstigesMemo01").ToString
                                Case "SONSTIGESMEMO02"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo02")) = False Then nEL.SonstigesMemo02 = DbC.Reader("SonstigesMemo02").ToString
                                Case "SONSTIGESMEMO03"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo03")) = False Then nEL.SonstigesMemo03 = DbC.Reader("SonstigesMemo03").ToString
                                Case "SONSTIGESMEMO04"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo04")) = False Then nEL.SonstigesMemo04 = DbC.Reader("SonstigesMemo04").ToString
                                Case "SONSTIGESMEMO05"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo05")) = False Then nEL.SonstigesMemo05 = DbC.Reader("SonstigesMemo05").ToString
                                Case "SONSTIGESMEMO06"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo06")) = False Then nEL.SonstigesMemo06 = DbC.Reader("SonstigesMemo06").ToString
                                Case "SONSTIGESMEMO07"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo07")) = False Then nEL.SonstigesMemo07 = DbC.Reader("SonstigesMemo07").ToString
                                Case "SONSTIGESMEMO08"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo08")) = False Then nEL.SonstigesMemo08 = DbC.Reader("SonstigesMemo08").ToString
                                Case "SONSTIGESMEMO09"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo09")) = False Then nEL.SonstigesMemo09 = DbC.Reader("SonstigesMemo09").ToString
                                Case "SONSTIGESMEMO10"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo10")) = False Then nEL.SonstigesMemo10 = DbC.Reader("SonstigesMemo10").ToString
                                Case "NAME1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Name1")) = False Then nEL.Name1 = DbC.Reader("Name1").ToString
                                Case "START1"
                                    ' Date columns use GetDateTime here too, so a listed date
                                    ' field gets a typed Date and the IsDBNull check keeps a NULL
                                    ' from reaching it.
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Start1")) = False Then nEL.Start1 = DbC.Reader.GetDateTime("Start1")
                                Case "ENDE1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Ende1")) = False Then nEL.Ende1 = DbC.Reader.GetDateTime("Ende1")
                                Case "ABGESCHLOSSEN1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Abgeschlossen1")) = False Then nEL.Abgeschlossen1 = DbC.Reader("Abgeschlossen1")
                                Case "NAME2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Name2")) = False Then nEL.Name2 = DbC.Reader("Name2").ToString
                                Case "START2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Start2")) = False Then nEL.Start2 = DbC.Reader.GetDateTime("Start2")
                                Case "ENDE2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Ende2")) = False Then nEL.Ende2 = DbC.Reader.GetDateTime("Ende2")
                                Case "ABGESCHLOSSEN2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Abgeschlossen2")) = False Then nEL.Abgeschlossen2 = DbC.Reader("Abgeschlossen2")
                                Case "NAME3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Name3")) = False Then nEL.Name3 = DbC.Reader("Name3").ToString
                                Case "START3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Start3")) = False Then nEL.Start3 = DbC.Reader.GetDateTime("Start3")
                                Case "ENDE3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Ende3")) = False Then nEL.Ende3 = DbC.Reader.GetDateTime("Ende3")
                                Case "ABGESCHLOSSEN3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Abgeschlossen3")) = False Then nEL.Abgeschlossen3 = DbC.Reader("Abgeschlossen3")
                                Case "NAME4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Name4")) = False Then nEL.Name4 = DbC.Reader("Name4").ToString
                                Case "START4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Start4")) = False Then nEL.Start4 = DbC.Reader.GetDateTime("Start4")
                                Case "ENDE4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Ende4")) = False Then nEL.Ende4 = DbC.Reader.GetDateTime("Ende4")
                                Case "ABGESCHLOSSEN4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Abgeschlossen4")) = False Then nEL.Abgeschlossen4 = DbC.Reader("Abgeschlossen4")
                                Case "NAME5"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Name5")) = False Then nEL.Name5 = DbC.Reader("Name5").ToString
                                Case "START5"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Start5")) = False Then nEL.Start5 = DbC.Reader.GetDateTime("Start5")
                                Case "ENDE5"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Ende5")) = False Then nEL.Ende5 = DbC.Reader.GetDateTime("Ende5")
                                Case "ABGESCHLOSSEN5"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Abgeschlossen5")) = False Then nEL.Abgeschlossen5 = DbC.Reader("Abgeschlossen5")
                                Case "TSTAMP"
                                    ' TStamp can be requested by name like any other column and is
                                    ' loaded, though Update does not save it.
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("TStamp")) = False Then nEL.TStamp = DbC.Reader.GetDateTime("TStamp")
                                Case "MAHNUNG1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Mahnung1")) = False Then nEL.Mahnung1 = DbC.Reader.GetDateTime("Mahnung1")
                                Case "MAHNUNG2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Mahnung2")) = False Then nEL.Mahnung2 = DbC.Reader.GetDateTime("Mahnung2")
                                Case "MAHNUNG3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Mahnung3")) = False Then nEL.Mahnung3 = DbC.Reader.GetDateTime("Mahnung3")
                                Case "MAHNUNG4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Mahnung4")) = False Then nEL.Mahnung4 = DbC.Reader.GetDateTime("Mahnung4")
                                Case "VERS_TELEFON"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Telefon")) = False Then nEL.Vers_Telefon = DbC.Reader("Vers_Telefon").ToString
                                Case "VERS_TELEFAX"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Vers_Telefax")) = False Then nEL.Vers_Telefax = DbC.Reader("Vers_Telefax").ToString
                                Case "UPSLINKAUFTRAGSNR1"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr1")) = False Then nEL.UPSLinkAuftragsNr1 = DbC.Reader("UPSLinkAuftragsNr1").ToString
                                Case "UPSLINKAUFTRAGSNR2"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr2")) = False Then nEL.UPSLinkAuftragsNr2 = DbC.Reader("UPSLinkAuftragsNr2").ToString
                                Case "UPSLINKAUFTRAGSNR3"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr3")) = False Then nEL.UPSLinkAuftragsNr3 = DbC.Reader("UPSLinkAuftragsNr3").ToString
                                Case "UPSLINKAUFTRAGSNR4"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr4")) = False Then nEL.UPSLinkAuftragsNr4 = DbC.Reader("UPSLinkAuftragsNr4").ToString
                                Case "UPSLINKAUFTRAGSNR5"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr5")) = False Then nEL.UPSLinkAuftragsNr5 = DbC.Reader("UPSLinkAuftragsNr5").ToString
                                Case "UPSLINKAUFTRAGSNR6"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsNr6")) = False Then nEL.UPSLinkAuftragsNr6 = DbC.Reader("UPSLinkAuftragsNr6").ToString
                                Case "UPSLINKAUFTRAGSQNR"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("UPSLinkAuftragsQNr")) = False Then nEL.UPSLinkAuftragsQNr = DbC.Reader("UPSLinkAuftragsQNr").ToString
                                Case "TEILLIEFERUNG"
                                    ' Teillieferung goes through the same implicit
                                    ' Object-to-Integer conversion as the other Integer columns,
                                    ' with the same overflow behaviour for out-of-range values.
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("Teillieferung")) = False Then nEL.Teillieferung = DbC.Reader("Teillieferung")
                                Case "SONSTIGESTEXT11"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText11")) = False Then nEL.SonstigesText11 = DbC.Reader("SonstigesText11").ToString
                                Case "SONSTIGESTEXT12"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesText12")) = False Then nEL.SonstigesText12 = DbC.Reader("SonstigesText12").ToString
                                Case "SONSTIGESMEMO11"
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo11")) = False Then nEL.SonstigesMemo11 = DbC.Reader("SonstigesMemo11").ToString
                                Case "SONSTIGESMEMO12"
                                    ' A listed name that is misspelled or not covered by a Case
                                    ' falls through the Select, since there is no Case Else, and
                                    ' leaves its property untouched.
                                    If DbC.Reader.IsDBNull(DbC.Reader.GetOrdinal("SonstigesMemo12")) = False Then nEL.SonstigesMemo12 = DbC.Reader("SonstigesMemo12").ToString
                            End Select
                        Next
                    End If
                    ' Each element records the database it was loaded from through the inherited
                    ' Database property; Update and Delete still take their database as an
                    ' argument, so that argument decides where a later write goes.
                    nEL.Database = Datenbank
                    ' Elements are added in the order the reader delivers rows; no ORDER BY is
                    ' added here, so a fixed order has to come from the condition string.
                    Liste.Add(nEL)
                End While
            End If
        End Using
        Return Liste
    End Function

    ''' <summary>
    ''' Prepares a string for placement between single quotes in the SQL that Update builds.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string, so unset text properties are saved as '' instead of
        ' NULL, and EscapeString never receives a Nothing argument.
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes characters such as quotes and backslashes, so a value
        ' containing a quote, like it's, stays one literal instead of ending the quoted string
        ' early.
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    '''     Speichert den Datensatz. Davor wird ggf. überprüft ob der Datensatz bereits existent ist (Primary Key)
    ''' </summary>
    ''' <returns>Liefert True bei erfolg und False im Fehlerfall.</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' existsRecord is asked whether auftrag0zusatz has a row whose Nummer equals the current
        ' value; its result together with AnlegenWennNeu picks INSERT or UPDATE.
        Dim bExists As Boolean = altatec.Database.MySql.existsRecord("auftrag0zusatz", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        ' There are three outcomes. If the row exists, an UPDATE is built. If the row is missing
        ' and AnlegenWennNeu is True, an INSERT is built. If the row is missing and AnlegenWennNeu
        ' is False, an UPDATE is still built, but its WHERE matches no row, so nothing is written.
        If bExists = False And AnlegenWennNeu = True Then
            ' Only exactly -1 triggers a new key; any other value, including 0 or another negative
            ' number, is inserted as given.
            If Nummer = -1 Then
                ' If(Datenbank, New ...) uses a new Database object when no database was passed,
                ' so the counter is still requested. The new number goes through the Nummer setter
                ' and raises its notification before the INSERT is built.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("auftrag0zusatz")
            End If
            ' The INSERT names 77 of the 78 properties, all except TStamp. Text goes in single
            ' quotes through SqlText, dates go in single quotes through SqlDatum, and Integer and
            ' Long values are concatenated unquoted. The VALUES list must stay in the same order
            ' as the column list when either is changed.
            sSQL = "INSERT INTO auftrag0zusatz(Nummer, Vers_Name1, Vers_Name2, Vers_Name3, Vers_Strasse, Vers_PLZ, Vers_Ort, Vers_Land, Vers_ASP, SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, SonstigesJN05, SonstigesJN06, SonstigesJN07, SonstigesJN08, SonstigesJN09, SonstigesJN10, SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, Name1, Start1, Ende1, Abgeschlossen1, Name2, Start2, Ende2, Abgeschlossen2, Name3, Start3, Ende3, Abgeschlossen3, Name4, Start4, Ende4, Abgeschlossen4, Name5, Start5, Ende5, Abgeschlossen5, Mahnung1, Mahnung2, Mahnung3, Mahnung4, Vers_Telefon, Vers_Telefax, UPSLinkAuftragsNr1, UPSLinkAuftragsNr2, UPSLinkAuftragsNr3, UPSLinkAuftragsNr4, UPSLinkAuftragsNr5, UPSLinkAuftragsNr6, UPSLinkAuftragsQNr, Teillieferung, SonstigesText11, SonstigesText12, SonstigesMemo11, SonstigesMemo12) VALUES (" & Nummer & ", '" & SqlText(Vers_Name1) & "', '" & SqlText(Vers_Name2) & "', '" & SqlText(Vers_Name3) & "', '" & SqlText(Vers_Strasse) & "', '" & SqlText(Vers_PLZ) & "', '" & SqlText(Vers_Ort) & "', '" & SqlText(Vers_Land) & "', '" & SqlText(Vers_ASP) & "', " & SonstigesJN01 & ", " & SonstigesJN02 & ", " & SonstigesJN03 & ", " & SonstigesJN04 & ", " & SonstigesJN05 & ", " & SonstigesJN06 & ", " & SonstigesJN07 & ", " & SonstigesJN08 & ", " & SonstigesJN09 & ", " & SonstigesJN10 & ", '" & SqlText(SonstigesText01) & "', '" & SqlText(SonstigesText02) & "', '" & SqlText(SonstigesText03) & "', '" & SqlText(SonstigesText04) & "', '" & SqlText(SonstigesText05) & "', '" & SqlText(SonstigesText06) & "', '" & SqlText(SonstigesText07) & "', '" & SqlText(SonstigesText08) & "', '" & SqlText(SonstigesText09) & "', '" & SqlText(SonstigesText10) & "', '" & SqlText(SonstigesMemo01) & "', '" & SqlText(SonstigesMemo02) & "', '" & SqlText(SonstigesMemo03) & "', '" & SqlText(SonstigesMemo04) & "', '" & SqlText(SonstigesMemo05) & "', '" & SqlText(SonstigesMemo06) & "', '" & SqlText(SonstigesMemo07) & "', '" & SqlText(SonstigesMemo08) & "', '" & SqlText(SonstigesMemo09) & "', '" & SqlText(SonstigesMemo10) & "', '" & SqlText(Name1) & "', '" & SqlDatum(Start1) & "', '" & SqlDatum(Ende1) & "', " & Abgeschlossen1 & ", '" & SqlText(Name2) & "', '" & SqlDatum(Start2) & "', '" & SqlDatum(Ende2) & "', " & Abgeschlossen2 & ", '" & SqlText(Name3) & "', '" & SqlDatum(Start3) & "', '" & SqlDatum(Ende3) & "', " & Abgeschlossen3 & ", '" & SqlText(Name4) & "', '" & SqlDatum(Start4) & "', '" & SqlDatum(Ende4) & "', " & Abgeschlossen4 & ", '" & SqlText(Name5) & "', '" & SqlDatum(Start5) & "', '" & SqlDatum(Ende5) & "', " & Abgeschlossen5 & ", '" & SqlDatum(Mahnung1) & "', '" & SqlDatum(Mahnung2) & "', '" & SqlDatum(Mahnung3) & "', '" & SqlDatum(Mahnung4) & "', '" & SqlText(Vers_Telefon) & "', '" & SqlText(Vers_Telefax) & "', '" & SqlText(UPSLinkAuftragsNr1) & "', '" & SqlText(UPSLinkAuftragsNr2) & "', '" & SqlText(UPSLinkAuftragsNr3) & "', '" & SqlText(UPSLinkAuftragsNr4) & "', '" & SqlText(UPSLinkAuftragsNr5) & "', '" & SqlText(UPSLinkAuftragsNr6) & "', '" & SqlText(UPSLinkAuftragsQNr) & "', " & Teillieferung & ", '" & SqlText(SonstigesText11) & "', '" & SqlText(SonstigesText12) & "', '" & SqlText(SonstigesMemo11) & "', '" & SqlText(SonstigesMemo12) & "');"
        Else
            ' Nummer is assigned to itself and also used in the WHERE clause, so the key does not
            ' change here. Every other column except TStamp is overwritten with the object's
            ' current value, including fields that were not selected when the object was loaded,
            ' which for those fields means their defaults.
            sSQL = "UPDATE auftrag0zusatz SET Nummer = " & Nummer & ", Vers_Name1 = '" & SqlText(Vers_Name1) & "', Vers_Name2 = '" & SqlText(Vers_Name2) & "', Vers_Name3 = '" & SqlText(Vers_Name3) & "', Vers_Strasse = '" & SqlText(Vers_Strasse) & "', Vers_PLZ = '" & SqlText(Vers_PLZ) & "', Vers_Ort = '" & SqlText(Vers_Ort) & "', Vers_Land = '" & SqlText(Vers_Land) & "', Vers_ASP = '" & SqlText(Vers_ASP) & "', SonstigesJN01 = " & SonstigesJN01 & ", SonstigesJN02 = " & SonstigesJN02 & ", SonstigesJN03 = " & SonstigesJN03 & ", SonstigesJN04 = " & SonstigesJN04 & ", SonstigesJN05 = " & SonstigesJN05 & ", SonstigesJN06 = " & SonstigesJN06 & ", SonstigesJN07 = " & SonstigesJN07 & ", SonstigesJN08 = " & SonstigesJN08 & ", SonstigesJN09 = " & SonstigesJN09 & ", SonstigesJN10 = " & SonstigesJN10 & ", SonstigesText01 = '" & SqlText(SonstigesText01) & "', SonstigesText02 = '" & SqlText(SonstigesText02) & "', SonstigesText03 = '" & SqlText(SonstigesText03) & "', SonstigesText04 = '" & SqlText(SonstigesText04) & "', SonstigesText05 = '" & SqlText(SonstigesText05) & "', SonstigesText06 = '" & SqlText(SonstigesText06) & "', SonstigesText07 = '" & SqlText(SonstigesText07) & "', SonstigesText08 = '" & SqlText(SonstigesText08) & "', SonstigesText09 = '" & SqlText(SonstigesText09) & "', SonstigesText10 = '" & SqlText(SonstigesText10) & "', SonstigesMemo01 = '" & SqlText(SonstigesMemo01) & "', SonstigesMemo02 = '" & SqlText(SonstigesMemo02) & "', SonstigesMemo03 = '" & SqlText(SonstigesMemo03) & "', SonstigesMemo04 = '" & SqlText(SonstigesMemo04) & "', SonstigesMemo05 = '" & SqlText(SonstigesMemo05) & "', SonstigesMemo06 = '" & SqlText(SonstigesMemo06) & "', SonstigesMemo07 = '" & SqlText(SonstigesMemo07) & "', SonstigesMemo08 = '" & SqlText(SonstigesMemo08) & "', SonstigesMemo09 = '" & SqlText(SonstigesMemo09) & "', SonstigesMemo10 = '" & SqlText(SonstigesMemo10) & "', Name1 = '" & SqlText(Name1) & "', Start1 = '" & SqlDatum(Start1) & "', Ende1 = '" & SqlDatum(Ende1) & "', Abgeschlossen1 = " & Abgeschlossen1 & ", Name2 = '" & SqlText(Name2) & "', Start2 = '" & SqlDatum(Start2) & "', Ende2 = '" & SqlDatum(Ende2) & "', Abgeschlossen2 = " & Abgeschlossen2 & ", Name3 = '" & SqlText(Name3) & "', Start3 = '" & SqlDatum(Start3) & "', Ende3 = '" & SqlDatum(Ende3) & "', Abgeschlossen3 = " & Abgeschlossen3 & ", Name4 = '" & SqlText(Name4) & "', Start4 = '" & SqlDatum(Start4) & "', Ende4 = '" & SqlDatum(Ende4) & "', Abgeschlossen4 = " & Abgeschlossen4 & ", Name5 = '" & SqlText(Name5) & "', Start5 = '" & SqlDatum(Start5) & "', Ende5 = '" & SqlDatum(Ende5) & "', Abgeschlossen5 = " & Abgeschlossen5 & ", Mahnung1 = '" & SqlDatum(Mahnung1) & "', Mahnung2 = '" & SqlDatum(Mahnung2) & "', Mahnung3 = '" & SqlDatum(Mahnung3) & "', Mahnung4 = '" & SqlDatum(Mahnung4) & "', Vers_Telefon = '" & SqlText(Vers_Telefon) & "', Vers_Telefax = '" & SqlText(Vers_Telefax) & "', UPSLinkAuftragsNr1 = '" & SqlText(UPSLinkAuftragsNr1) & "', UPSLinkAuftragsNr2 = '" & SqlText(UPSLinkAuftragsNr2) & "', UPSLinkAuftragsNr3 = '" & SqlText(UPSLinkAuftragsNr3) & "', UPSLinkAuftragsNr4 = '" & SqlText(UPSLinkAuftragsNr4) & "', UPSLinkAuftragsNr5 = '" & SqlText(UPSLinkAuftragsNr5) & "', UPSLinkAuftragsNr6 = '" & SqlText(UPSLinkAuftragsNr6) & "', UPSLinkAuftragsQNr = '" & SqlText(UPSLinkAuftragsQNr) & "', Teillieferung = " & Teillieferung & ", SonstigesText11 = '" & SqlText(SonstigesText11) & "', SonstigesText12 = '" & SqlText(SonstigesText12) & "', SonstigesMemo11 = '" & SqlText(SonstigesMemo11) & "', SonstigesMemo12 = '" & SqlText(SonstigesMemo12) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' ExecuteNonQuery's result goes through Convert.ToBoolean, which maps a numeric zero to
        ' False and any other number to True; in the missing-row UPDATE case above, the outcome
        ' therefore depends on what ExecuteNonQuery returns when no row is touched.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    '''     Löscht den angegebenen Datensatz.
    ''' </summary>
    ''' <returns>True bei erfolg, false im Fehlerfall</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only; on an instance still at -1 the statement targets
        ' Nummer = -1, and the Boolean comes from the same Convert.ToBoolean mapping as in Update.
        ' The object itself is left unchanged, so a following Update(True, …) finds no row and
        ' re-inserts it under the same Nummer.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftrag0zusatz WHERE Nummer = " & Nummer, Datenbank))
    End Function
#End Region
End Class
