Imports altatec.Database
Imports MySql.Data.MySqlClient


''' <summary>
''' Maps rows of the MySQL table artikelzusatz to objects whose property setters raise change
''' notifications through the inherited NotifyPropertyChanged, and carries its own load, save and
''' delete code. Getartikelzusatz builds a SELECT from a column list and a WHERE text, copies each
''' row into a new instance and returns them in an ObservableCollection. Update chooses between
''' INSERT and UPDATE by checking whether a row with the current Nummer exists. When the instance
''' still holds -1, Update first draws a new Nummer from ZählerID. Delete removes the row with the
''' current Nummer, and text values pass through SqlText before being placed in SQL literals.
''' </summary>
Public Class artikelzusatz
    Inherits MVVM.EntitieBase


#Region "Eigenschaften"
    ''' <summary>
    ''' Nummer is the key in every WHERE clause of this class. The initial -1 marks an instance that
    ''' has no number yet: Update replaces it with a value from ZählerID before inserting. A row
    ''' read without the Nummer column also keeps -1, so saving such an instance draws a new number
    ''' instead of touching the row it came from.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Fifty free text columns, Text01 to Text50. They start as Nothing, and Getartikelzusatz
    ''' leaves them Nothing when the column is NULL or was not requested. Update writes a Nothing
    ''' value as the empty literal '' because concatenation with &amp; treats Nothing as an empty
    ''' string, so a NULL read from the table comes back as '' after a save.
    ''' </summary>
    Private _Text01 As String
    Private _Text02 As String
    Private _Text03 As String
    Private _Text04 As String
    Private _Text05 As String
    Private _Text06 As String
    Private _Text07 As String
    Private _Text08 As String
    Private _Text09 As String
    Private _Text10 As String
    Private _Text11 As String
    Private _Text12 As String
    Private _Text13 As String
    Private _Text14 As String
    Private _Text15 As String
    Private _Text16 As String
    Private _Text17 As String
    Private _Text18 As String
    Private _Text19 As String
    Private _Text20 As String
    Private _Text21 As String
    Private _Text22 As String
    Private _Text23 As String
    Private _Text24 As String
    Private _Text25 As String
    Private _Text26 As String
    Private _Text27 As String
    Private _Text28 As String
    Private _Text29 As String
    Private _Text30 As String
    Private _Text31 As String
    Private _Text32 As String
    Private _Text33 As String
    Private _Text34 As String
    Private _Text35 As String
    Private _Text36 As String
    Private _Text37 As String
    Private _Text38 As String
    Private _Text39 As String
    Private _Text40 As String
    Private _Text41 As String
    Private _Text42 As String
    Private _Text43 As String
    Private _Text44 As String
    Private _Text45 As String
    Private _Text46 As String
    Private _Text47 As String
    Private _Text48 As String
    Private _Text49 As String
    Private _Text50 As String
    ''' <summary>
    ''' Three further text columns, handled exactly like Text01 to Text50 when reading and writing,
    ''' including the Nothing-to-'' behaviour on save.
    ''' </summary>
    Private _MEMO01 As String
    Private _MEMO02 As String
    Private _MEMO03 As String
    ''' <summary>
    ''' TStamp is filled from the TStamp column when loading, but it appears in neither the INSERT
    ''' nor the UPDATE statement. Setting it on an instance therefore never reaches the table
    ''' through Update. When the column is not read it keeps the default Date value.
    ''' </summary>
    Private _TStamp As Date
    ''' <summary>
    ''' Six numbered pairs of Double columns, a Betrag and a Prozent for each Kundenart number from
    ''' 1 to 6. They default to 0, stay 0 when the column is NULL or was not requested, and Update
    ''' writes them without quotes through SqlZahl.
    ''' </summary>
    Private _Kundenart1Betrag As Double
    Private _Kundenart1Prozent As Double
    Private _Kundenart2Betrag As Double
    Private _Kundenart2Prozent As Double
    Private _Kundenart3Betrag As Double
    Private _Kundenart3Prozent As Double
    Private _Kundenart4Betrag As Double
    Private _Kundenart4Prozent As Double
    Private _Kundenart5Betrag As Double
    Private _Kundenart5Prozent As Double
    Private _Kundenart6Betrag As Double
    Private _Kundenart6Prozent As Double
#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Leaves every field at its initializer or type default, so Nummer is -1, strings are Nothing
    ''' and numbers are 0. Getartikelzusatz uses this form and then fills in only the columns it
    ''' reads.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Sets all 67 fields directly and bypasses the property setters, so no change notifications
    ''' are raised during construction. The parameter order is Nummer, Text01 to Text50, MEMO01 to
    ''' MEMO03, TStamp, then the six Betrag/Prozent pairs. This is the same order as the column
    ''' positions 0 to 66 that Getartikelzusatz assumes for a "*" query.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64,
                   ByVal text01 As String,
                   ByVal text02 As String,
                   ByVal text03 As String,
                   ByVal text04 As String,
                   ByVal text05 As String,
                   ByVal text06 As String,
                   ByVal text07 As String,
                   ByVal text08 As String,
                   ByVal text09 As String,
                   ByVal text10 As String,
                   ByVal text11 As String,
                   ByVal text12 As String,
                   ByVal text13 As String,
                   ByVal text14 As String,
                   ByVal text15 As String,
                   ByVal text16 As String,
                   ByVal text17 As String,
                   ByVal text18 As String,
                   ByVal text19 As String,
                   ByVal text20 As String,
                   ByVal text21 As String,
                   ByVal text22 As String,
                   ByVal text23 As String,
                   ByVal text24 As String,
                   ByVal text25 As String,
                   ByVal text26 As String,
                   ByVal text27 As String,
                   ByVal text28 As String,
                   ByVal text29 As String,
                   ByVal text30 As String,
                   ByVal text31 As String,
                   ByVal text32 As String,
                   ByVal text33 As String,
                   ByVal text34 As String,
                   ByVal text35 As String,
                   ByVal text36 As String,
                   ByVal text37 As String,
                   ByVal text38 As String,
                   ByVal text39 As String,
                   ByVal text40 As String,
                   ByVal text41 As String,
                   ByVal text42 As String,
                   ByVal text43 As String,
                   ByVal text44 As String,
                   ByVal text45 As String,
                   ByVal text46 As String,
                   ByVal text47 As String,
                   ByVal text48 As String,
                   ByVal text49 As String,
                   ByVal text50 As String,
                   ByVal memo01 As String,
                   ByVal memo02 As String,
                   ByVal memo03 As String,
                   ByVal tstamp As Date,
                   ByVal kundenart1betrag As Double,
                   ByVal kundenart1prozent As Double,
                   ByVal kundenart2betrag As Double,
                   ByVal kundenart2prozent As Double,
                   ByVal kundenart3betrag As Double,
                   ByVal kundenart3prozent As Double,
                   ByVal kundenart4betrag As Double,
                   ByVal kundenart4prozent As Double,
                   ByVal kundenart5betrag As Double,
                   ByVal kundenart5prozent As Double,
                   ByVal kundenart6betrag As Double,
                   ByVal kundenart6prozent As Double)

        ' Because _Nummer is assigned directly, passing -1 here keeps the instance in the
        ' unnumbered state that Update checks before inserting.
        _Nummer = nummer
        _Text01 = text01
        _Text02 = text02
        _Text03 = text03
        _Text04 = text04
        _Text05 = text05
        _Text06 = text06
        _Text07 = text07
        _Text08 = text08
        _Text09 = text09
        _Text10 = text10
        _Text11 = text11
        _Text12 = text12
        _Text13 = text13
        _Text14 = text14
        _Text15 = text15
        _Text16 = text16
        _Text17 = text17
        _Text18 = text18
        _Text19 = text19
        _Text20 = text20
        _Text21 = text21
        _Text22 = text22
        _Text23 = text23
        _Text24 = text24
        _Text25 = text25
        _Text26 = text26
        _Text27 = text27
        _Text28 = text28
        _Text29 = text29
        _Text30 = text30
        _Text31 = text31
        _Text32 = text32
        _Text33 = text33
        _Text34 = text34
        _Text35 = text35
        _Text36 = text36
        _Text37 = text37
        _Text38 = text38
        _Text39 = text39
        _Text40 = text40
        _Text41 = text41
        _Text42 = text42
        _Text43 = text43
        _Text44 = text44
        _Text45 = text45
        _Text46 = text46
        _Text47 = text47
        _Text48 = text48
        _Text49 = text49
        _Text50 = text50
        _MEMO01 = memo01
        _MEMO02 = memo02
        _MEMO03 = memo03
        _TStamp = tstamp
        _Kundenart1Betrag = kundenart1betrag
        _Kundenart1Prozent = kundenart1prozent
        _Kundenart2Betrag = kundenart2betrag
        _Kundenart2Prozent = kundenart2prozent
        _Kundenart3Betrag = kundenart3betrag
        _Kundenart3Prozent = kundenart3prozent
        _Kundenart4Betrag = kundenart4betrag
        _Kundenart4Prozent = kundenart4prozent
        _Kundenart5Betrag = kundenart5betrag
        _Kundenart5Prozent = kundenart5prozent
        _Kundenart6Betrag = kundenart6betrag
        _Kundenart6Prozent = kundenart6prozent
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Every property has the same shape: the getter returns the backing field, and the setter
    ''' stores the value and then raises a notification named after the property. The setter does
    ''' not compare against the old value, so assigning the same value again still notifies.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Int64)
            _Nummer = Value
            ' The notification name is a plain string literal and must stay identical to the
            ' property name when the property is renamed. Otherwise listeners that match on the
            ' name would miss the change.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' The text is not trimmed and its length is not checked here. It is stored exactly as given
    ''' and is escaped only when Update builds its SQL.
    ''' </summary>
    Public Property Text01() As String
        Get
            Return _Text01
        End Get
        Set(ByVal Value As String)
            _Text01 = Value
            ' The notification is raised after the field is written, so a handler that reads
            ' Text01 inside it already sees the new value.
            NotifyPropertyChanged("Text01")
        End Set
    End Property
    Public Property Text02() As String
        Get
            Return _Text02
        End Get
        Set(ByVal Value As String)
            _Text02 = Value
            NotifyPropertyChanged("Text02")
        End Set
    End Property
    Public Property Text03() As String
        Get
            Return _Text03
        End Get
        Set(ByVal Value As String)
            _Text03 = Value
            NotifyPropertyChanged("Text03")
        End Set
    End Property
    Public Property Text04() As String
        Get
            Return _Text04
        End Get
        Set(ByVal Value As String)
            _Text04 = Value
            NotifyPropertyChanged("Text04")
        End Set
    End Property
    Public Property Text05() As String
        Get
            Return _Text05
        End Get
        Set(ByVal Value As String)
            _Text05 = Value
            NotifyPropertyChanged("Text05")
        End Set
    End Property
    Public Property Text06() As String
        Get
            Return _Text06
        End Get
        Set(ByVal Value As String)
            _Text06 = Value
            NotifyPropertyChanged("Text06")
        End Set
    End Property
    Public Property Text07() As String
        Get
            Return _Text07
        End Get
        Set(ByVal Value As String)
            _Text07 = Value
            NotifyPropertyChanged("Text07")
        End Set
    End Property
    Public Property Text08() As String
        Get
            Return _Text08
        End Get
        Set(ByVal Value As String)
            _Text08 = Value
            NotifyPropertyChanged("Text08")
        End Set
    End Property
    Public Property Text09() As String
        Get
            Return _Text09
        End Get
        Set(ByVal Value As String)
            _Text09 = Value
            NotifyPropertyChanged("Text09")
        End Set
    End Property
    Public Property Text10() As String
        Get
            Return _Text10
        End Get
        Set(ByVal Value As String)
            _Text10 = Value
            NotifyPropertyChanged("Text10")
        End Set
    End Property
    Public Property Text11() As String
        Get
            Return _Text11
        End Get
        Set(ByVal Value As String)
            _Text11 = Value
            NotifyPropertyChanged("Text11")
        End Set
    End Property
    Public Property Text12() As String
        Get
            Return _Text12
        End Get
        Set(ByVal Value As String)
            _Text12 = Value
            NotifyPropertyChanged("Text12")
        End Set
    End Property
    Public Property Text13() As String
        Get
            Return _Text13
        End Get
        Set(ByVal Value As String)
            _Text13 = Value
            NotifyPropertyChanged("Text13")
        End Set
    End Property
    Public Property Text14() As String
        Get
            Return _Text14
        End Get
        Set(ByVal Value As String)
            _Text14 = Value
            NotifyPropertyChanged("Text14")
        End Set
    End Property
    Public Property Text15() As String
        Get
            Return _Text15
        End Get
        Set(ByVal Value As String)
            _Text15 = Value
            NotifyPropertyChanged("Text15")
        End Set
    End Property
    Public Property Text16() As String
        Get
            Return _Text16
        End Get
        Set(ByVal Value As String)
            _Text16 = Value
            NotifyPropertyChanged("Text16")
        End Set
    End Property
    Public Property Text17() As String
        Get
            Return _Text17
        End Get
        Set(ByVal Value As String)
            _Text17 = Value
            NotifyPropertyChanged("Text17")
        End Set
    End Property
    Public Property Text18() As String
        Get
            Return _Text18
        End Get
        Set(ByVal Value As String)
            _Text18 = Value
            NotifyPropertyChanged("Text18")
        End Set
    End Property
    Public Property Text19() As String
        Get
            Return _Text19
        End Get
        Set(ByVal Value As String)
            _Text19 = Value
            NotifyPropertyChanged("Text19")
        End Set
    End Property
    Public Property Text20() As String
        Get
            Return _Text20
        End Get
        Set(ByVal Value As String)
            _Text20 = Value
            NotifyPropertyChanged("Text20")
        End Set
    End Property
    Public Property Text21() As String
        Get
            Return _Text21
        End Get
        Set(ByVal Value As String)
            _Text21 = Value
            NotifyPropertyChanged("Text21")
        End Set
    End Property
    Public Property Text22() As String
        Get
            Return _Text22
        End Get
        Set(ByVal Value As String)
            _Text22 = Value
            NotifyPropertyChanged("Text22")
        End Set
    End Property
    Public Property Text23() As String
        Get
            Return _Text23
        End Get
        Set(ByVal Value As String)
            _Text23 = Value
            NotifyPropertyChanged("Text23")
        End Set
    End Property
    Public Property Text24() As String
        Get
            Return _Text24
        End Get
        Set(ByVal Value As String)
            _Text24 = Value
            NotifyPropertyChanged("Text24")
        End Set
    End Property
    Public Property Text25() As String
        Get
            Return _Text25
        End Get
        Set(ByVal Value As String)
            _Text25 = Value
            NotifyPropertyChanged("Text25")
        End Set
    End Property
    Public Property Text26() As String
        Get
            Return _Text26
        End Get
        Set(ByVal Value As String)
            _Text26 = Value
            NotifyPropertyChanged("Text26")
        End Set
    End Property
    Public Property Text27() As String
        Get
            Return _Text27
        End Get
        Set(ByVal Value As String)
            _Text27 = Value
            NotifyPropertyChanged("Text27")
        End Set
    End Property
    Public Property Text28() As String
        Get
            Return _Text28
        End Get
        Set(ByVal Value As String)
            _Text28 = Value
            NotifyPropertyChanged("Text28")
        End Set
    End Property
    Public Property Text29() As String
        Get
            Return _Text29
        End Get
        Set(ByVal Value As String)
            _Text29 = Value
            NotifyPropertyChanged("Text29")
        End Set
    End Property
    Public Property Text30() As String
        Get
            Return _Text30
        End Get
        Set(ByVal Value As String)
            _Text30 = Value
            NotifyPropertyChanged("Text30")
        End Set
    End Property
    Public Property Text31() As String
        Get
            Return _Text31
        End Get
        Set(ByVal Value As String)
            _Text31 = Value
            NotifyPropertyChanged("Text31")
        End Set
    End Property
    Public Property Text32() As String
        Get
            Return _Text32
        End Get
        Set(ByVal Value As String)
            _Text32 = Value
            NotifyPropertyChanged("Text32")
        End Set
    End Property
    Public Property Text33() As String
        Get
            Return _Text33
        End Get
        Set(ByVal Value As String)
            _Text33 = Value
            NotifyPropertyChanged("Text33")
        End Set
    End Property
    Public Property Text34() As String
        Get
            Return _Text34
        End Get
        Set(ByVal Value As String)
            _Text34 = Value
            NotifyPropertyChanged("Text34")
        End Set
    End Property
    Public Property Text35() As String
        Get
            Return _Text35
        End Get
        Set(ByVal Value As String)
            _Text35 = Value
            NotifyPropertyChanged("Text35")
        End Set
    End Property
    Public Property Text36() As String
        Get
            Return _Text36
        End Get
        Set(ByVal Value As String)
            _Text36 = Value
            NotifyPropertyChanged("Text36")
        End Set
    End Property
    Public Property Text37() As String
        Get
            Return _Text37
        End Get
        Set(ByVal Value As String)
            _Text37 = Value
            NotifyPropertyChanged("Text37")
        End Set
    End Property
    Public Property Text38() As String
        Get
            Return _Text38
        End Get
        Set(ByVal Value As String)
            _Text38 = Value
            NotifyPropertyChanged("Text38")
        End Set
    End Property
    Public Property Text39() As String
        Get
            Return _Text39
        End Get
        Set(ByVal Value As String)
            _Text39 = Value
            NotifyPropertyChanged("Text39")
        End Set
    End Property
    Public Property Text40() As String
        Get
            Return _Text40
        End Get
        Set(ByVal Value As String)
            _Text40 = Value
            NotifyPropertyChanged("Text40")
        End Set
    End Property
    Public Property Text41() As String
        Get
            Return _Text41
        End Get
        Set(ByVal Value As String)
            _Text41 = Value
            NotifyPropertyChanged("Text41")
        End Set
    End Property
    Public Property Text42() As String
        Get
            Return _Text42
        End Get
        Set(ByVal Value As String)
            _Text42 = Value
            NotifyPropertyChanged("Text42")
        End Set
    End Property
    Public Property Text43() As String
        Get
            Return _Text43
        End Get
        Set(ByVal Value As String)
            _Text43 = Value
            NotifyPropertyChanged("Text43")
        End Set
    End Property
    Public Property Text44() As String
        Get
            Return _Text44
        End Get
        Set(ByVal Value As String)
            _Text44 = Value
            NotifyPropertyChanged("Text44")
        End Set
    End Property
    Public Property Text45() As String
        Get
            Return _Text45
        End Get
        Set(ByVal Value As String)
            _Text45 = Value
            NotifyPropertyChanged("Text45")
        End Set
    End Property
    Public Property Text46() As String
        Get
            Return _Text46
        End Get
        Set(ByVal Value As String)
            _Text46 = Value
            NotifyPropertyChanged("Text46")
        End Set
    End Property
    Public Property Text47() As String
        Get
            Return _Text47
        End Get
        Set(ByVal Value As String)
            _Text47 = Value
            NotifyPropertyChanged("Text47")
        End Set
    End Property
    Public Property Text48() As String
        Get
            Return _Text48
        End Get
        Set(ByVal Value As String)
            _Text48 = Value
            NotifyPropertyChanged("Text48")
        End Set
    End Property
    Public Property Text49() As String
        Get
            Return _Text49
        End Get
        Set(ByVal Value As String)
            _Text49 = Value
            NotifyPropertyChanged("Text49")
        End Set
    End Property
    Public Property Text50() As String
        Get
            Return _Text50
        End Get
        Set(ByVal Value As String)
            _Text50 = Value
            NotifyPropertyChanged("Text50")
        End Set
    End Property
    ''' <summary>
    ''' MEMO01 to MEMO03 behave like the Text properties. Their notification names use the same
    ''' upper-case spelling as the property names.
    ''' </summary>
    Public Property MEMO01() As String
        Get
            Return _MEMO01
        End Get
        Set(ByVal Value As String)
            _MEMO01 = Value
            NotifyPropertyChanged("MEMO01")
        End Set
    End Property
    Public Property MEMO02() As String
        Get
            Return _MEMO02
        End Get
        Set(ByVal Value As String)
            _MEMO02 = Value
            NotifyPropertyChanged("MEMO02")
        End Set
    End Property
    Public Property MEMO03() As String
        Get
            Return _MEMO03
        End Get
        Set(ByVal Value As String)
            _MEMO03 = Value
            NotifyPropertyChanged("MEMO03")
        End Set
    End Property
    ''' <summary>
    ''' Setting TStamp notifies like any other property, but Update does not persist the value.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As Date)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' The twelve Betrag/Prozent properties are plain Double wrappers with no range check. Negative
    ''' amounts, or percentages above 100, are kept and written exactly as given.
    ''' </summary>
    Public Property Kundenart1Betrag() As Double
        Get
            Return _Kundenart1Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart1Betrag = Value
            NotifyPropertyChanged("Kundenart1Betrag")
        End Set
    End Property
    ''' <summary>
    ''' Prozent is held as a plain Double. Nothing in this class combines it with the matching
    ''' Betrag or scales it before it is stored.
    ''' </summary>
    Public Property Kundenart1Prozent() As Double
        Get
            Return _Kundenart1Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart1Prozent = Value
            NotifyPropertyChanged("Kundenart1Prozent")
        End Set
    End Property
    Public Property Kundenart2Betrag() As Double
        Get
            Return _Kundenart2Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart2Betrag = Value
            NotifyPropertyChanged("Kundenart2Betrag")
        End Set
    End Property
    Public Property Kundenart2Prozent() As Double
        Get
            Return _Kundenart2Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart2Prozent = Value
            NotifyPropertyChanged("Kundenart2Prozent")
        End Set
    End Property
    Public Property Kundenart3Betrag() As Double
        Get
            Return _Kundenart3Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart3Betrag = Value
            NotifyPropertyChanged("Kundenart3Betrag")
        End Set
    End Property
    Public Property Kundenart3Prozent() As Double
        Get
            Return _Kundenart3Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart3Prozent = Value
            NotifyPropertyChanged("Kundenart3Prozent")
        End Set
    End Property
    Public Property Kundenart4Betrag() As Double
        Get
            Return _Kundenart4Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart4Betrag = Value
            NotifyPropertyChanged("Kundenart4Betrag")
        End Set
    End Property
    Public Property Kundenart4Prozent() As Double
        Get
            Return _Kundenart4Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart4Prozent = Value
            NotifyPropertyChanged("Kundenart4Prozent")
        End Set
    End Property
    Public Property Kundenart5Betrag() As Double
        Get
            Return _Kundenart5Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart5Betrag = Value
            NotifyPropertyChanged("Kundenart5Betrag")
        End Set
    End Property
    Public Property Kundenart5Prozent() As Double
        Get
            Return _Kundenart5Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart5Prozent = Value
            NotifyPropertyChanged("Kundenart5Prozent")
        End Set
    End Property
    Public Property Kundenart6Betrag() As Double
        Get
            Return _Kundenart6Betrag
        End Get
        Set(ByVal Value As Double)
            _Kundenart6Betrag = Value
            NotifyPropertyChanged("Kundenart6Betrag")
        End Set
    End Property
    Public Property Kundenart6Prozent() As Double
        Get
            Return _Kundenart6Prozent
        End Get
        Set(ByVal Value As Double)
            _Kundenart6Prozent = Value
            NotifyPropertyChanged("Kundenart6Prozent")
        End Set
    End Property
#End Region

#Region "Methoden der Klasse"
    ''' <summary>
    ''' Runs one SELECT against artikelzusatz and turns each returned row into a new instance.
    ''' sFelder is either "*" or a comma-separated column list that is inserted into the SQL as
    ''' given. WhereBediengung is inserted after WHERE, and an empty string means no WHERE clause at
    ''' all. The method reads no state of the instance it is called on, and the collection it
    ''' returns is always newly created.
    ''' </summary>
    Public Function Getartikelzusatz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of artikelzusatz)

        ' The collection is created before the query runs, so the caller receives an empty
        ' collection rather than Nothing when no row matches.
        Dim result As New ObjectModel.ObservableCollection(Of artikelzusatz)

        altatecClient.Init(Nothing)

        Dim sSql As String = String.Empty
        ' Prepares the column list for matching in the per-field loop: it upper-cases the list,
        ' removes the table prefix, then splits on commas. For example, "artikelzusatz.Nummer,
        ' Text01" becomes "NUMMER" and " TEXT01", and the leading space is removed later by Trim.
        ' Because ToUpper runs first, the prefix is removed whatever its letter case. If sFelder
        ' is Nothing, this line throws a NullReferenceException.
        Dim sGetFelder = Split(sFelder.ToUpper.Replace("ARTIKELZUSATZ.", ""), ",")

        ' Only the exact string "*" selects the positional reading further down. Anything else,
        ' including "*" surrounded by spaces, is treated as a list of column names.
        If sFelder = "*" Then

            ' In Visual Basic a Nothing string compares equal to String.Empty, so a
            ' WhereBediengung of Nothing also produces a query without WHERE.
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM artikelzusatz;"
            Else
                ' The condition text is placed after WHERE unchanged. It must therefore be
                ' complete SQL that refers to artikelzusatz columns, for example Nummer = 42.
                sSql = $"SELECT * FROM artikelzusatz WHERE {WhereBediengung}; "
            End If

        Else

            If WhereBediengung = String.Empty Then
                ' The column list goes into the statement as given, and the matching below uses an
                ' upper-cased copy of the same list. Both therefore see the same column names.
                sSql = $"SELECT {sFelder} FROM artikelzusatz;"
            Else
                sSql = $"SELECT {sFelder} FROM artikelzusatz WHERE {WhereBediengung}; "
            End If

        End If

        If WhereBediengung = String.Empty Then
            sSql = $"SELECT {sFelder} FROM artikelzusatz;"
        Else
            sSql = $"SELECT {sFelder} FROM artikelzusatz WHERE {WhereBediengung}; "
        End If

        ' Using disposes the container when the block ends, including when reading throws an
        ' exception. Every row must therefore be copied into entities inside this block.
        Using Container As DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)

            ' When the reader has no rows the loop is skipped, and the empty collection is
            ' returned.
            If Container.Reader.HasRows = True Then

                ' Each call to Read moves to the next row. It returns False after the last row,
                ' which ends the loop.
                While Container.Reader.Read

                    ' A fresh instance is created for each row. Columns that are NULL or were not
                    ' requested therefore keep the constructor defaults instead of carrying values
                    ' over from the previous row.
                    Dim temp As New artikelzusatz()

                    ' This branch checks for NULL by column position but reads each value by
                    ' column name. It relies on the table's columns being in the order Nummer,
                    ' Text01 to Text50, MEMO01 to MEMO03, TStamp, then the six Betrag/Prozent
                    ' pairs. If the table's order differs, the NULL test looks at a different
                    ' column than the one being read. A result with fewer than 67 columns makes
                    ' IsDBNull throw at the first missing position.
                    If sFelder = "*" Then

                        ' Position 0 is expected to be the Nummer column.
                        If Container.Reader.IsDBNull(0) = False Then
                            ' Item returns an Object. The assignment converts it to Int64 through
                            ' Visual Basic's implicit conversion, which throws if the stored value
                            ' cannot be converted.
                            temp.Nummer = Container.Reader.Item("Nummer")
                        End If
                        If Container.Reader.IsDBNull(1) = False Then
                            ' Without the IsDBNull check, ToString on DBNull would give an empty
                            ' string, so NULL and '' could not be told apart. With the check, a
                            ' NULL column leaves the property Nothing.
                            temp.Text01 = Container.Reader.Item("Text01").ToString
                        End If
                        If Container.Reader.IsDBNull(2) = False Then
                            temp.Text02 = Container.Reader.Item("Text02").ToString
                        End If
                        If Container.Reader.IsDBNull(3) = False Then
                            temp.Text03 = Container.Reader.Item("Text03").ToString
                        End If
                        If Container.Reader.IsDBNull(4) = False Then
                            temp.Text04 = Container.Reader.Item("Text04").ToString
                        End If
                        If Container.Reader.IsDBNull(5) = False Then
                            temp.Text05 = Container.Reader.Item("Text05").ToString
                        End If
                        If Container.Reader.IsDBNull(6) = False Then
                            temp.Text06 = Container.Reader.Item("Text06").ToString
                        End If
                        If Container.Reader.IsDBNull(7) = False Then
                            temp.Text07 = Container.Reader.Item("Text07").ToString
                        End If
                        If Container.Reader.IsDBNull(8) = False Then
                            temp.Text08 = Container.Reader.Item("Text08").ToString
                        End If
                        If Container.Reader.IsDBNull(9) = False Then
                            temp.Text09 = Container.Reader.Item("Text09").ToString
                        End If
                        If Container.Reader.IsDBNull(10) = False Then
                            temp.Text10 = Container.Reader.Item("Text10").ToString
                        End If
                        If Container.Reader.IsDBNull(11) = False Then
                            temp.Text11 = Container.Reader.Item("Text11").ToString
                        End If
                        If Container.Reader.IsDBNull(12) = False Then
                            temp.Text12 = Container.Reader.Item("Text12").ToString
                        End If
                        If Container.Reader.IsDBNull(13) = False Then
                            temp.Text13 = Container.Reader.Item("Text13").ToString
                        End If
                        If Container.Reader.IsDBNull(14) = False Then
                            temp.Text14 = Container.Reader.Item("Text14").ToString
                        End If
                        If Container.Reader.IsDBNull(15) = False Then
                            temp.Text15 = Container.Reader.Item("Text15").ToString
                        End If
                        If Container.Reader.IsDBNull(16) = False Then
                            temp.Text16 = Container.Reader.Item("Text16").ToString
                        End If
                        If Container.Reader.IsDBNull(17) = False Then
                            temp.Text17 = Container.Reader.Item("Text17").ToString
                        End If
                        If Container.Reader.IsDBNull(18) = False Then
                            temp.Text18 = Container.Reader.Item("Text18").ToString
                        End If
                        If Container.Reader.IsDBNull(19) = False Then
                            temp.Text19 = Container.Reader.Item("Text19").ToString
                        End If
                        If Container.Reader.IsDBNull(20) = False Then
                            temp.Text20 = Container.Reader.Item("Text20").ToString
                        End If
                        If Container.Reader.IsDBNull(21) = False Then
                            temp.Text21 = Container.Reader.Item("Text21").ToString
                        End If
                        If Container.Reader.IsDBNull(22) = False Then
                            temp.Text22 = Container.Reader.Item("Text22").ToString
                        End If
                        If Container.Reader.IsDBNull(23) = False Then
                            temp.Text23 = Container.Reader.Item("Text23").ToString
                        End If
                        If Container.Reader.IsDBNull(24) = False Then
                            temp.Text24 = Container.Reader.Item("Text24").ToString
                        End If
                        If Container.Reader.IsDBNull(25) = False Then
                            temp.Text25 = Container.Reader.Item("Text25").ToString
                        End If
                        If Container.Reader.IsDBNull(26) = False Then
                            temp.Text26 = Container.Reader.Item("Text26").ToString
                        End If
                        If Container.Reader.IsDBNull(27) = False Then
                            temp.Text27 = Container.Reader.Item("Text27").ToString
                        End If
                        If Container.Reader.IsDBNull(28) = False Then
                            temp.Text28 = Container.Reader.Item("Text28").ToString
                        End If
                        If Container.Reader.IsDBNull(29) = False Then
                            temp.Text29 = Container.Reader.Item("Text29").ToString
                        End If
                        If Container.Reader.IsDBNull(30) = False Then
                            temp.Text30 = Container.Reader.Item("Text30").ToString
                        End If
                        If Container.Reader.IsDBNull(31) = False Then
                            temp.Text31 = Container.Reader.Item("Text31").ToString
                        End If
                        If Container.Reader.IsDBNull(32) = False Then
                            temp.Text32 = Container.Reader.Item("Text32").ToString
                        End If
                        If Container.Reader.IsDBNull(33) = False Then
                            temp.Text33 = Container.Reader.Item("Text33").ToString
                        End If
                        If Container.Reader.IsDBNull(34) = False Then
                            temp.Text34 = Container.Reader.Item("Text34").ToString
                        End If
                        If Container.Reader.IsDBNull(35) = False Then
                            temp.Text35 = Container.Reader.Item("Text35").ToString
                        End If
                        If Container.Reader.IsDBNull(36) = False Then
                            temp.Text36 = Container.Reader.Item("Text36").ToString
                        End If
                        If Container.Reader.IsDBNull(37) = False Then
                            temp.Text37 = Container.Reader.Item("Text37").ToString
                        End If
                        If Container.Reader.IsDBNull(38) = False Then
                            temp.Text38 = Container.Reader.Item("Text38").ToString
                        End If
                        If Container.Reader.IsDBNull(39) = False Then
                            temp.Text39 = Container.Reader.Item("Text39").ToString
                        End If
                        If Container.Reader.IsDBNull(40) = False Then
                            temp.Text40 = Container.Reader.Item("Text40").ToString
                        End If
                        If Container.Reader.IsDBNull(41) = False Then
                            temp.Text41 = Container.Reader.Item("Text41").ToString
                        End If
                        If Container.Reader.IsDBNull(42) = False Then
                            temp.Text42 = Container.Reader.Item("Text42").ToString
                        End If
                        If Container.Reader.IsDBNull(43) = False Then
                            temp.Text43 = Container.Reader.Item("Text43").ToString
                        End If
                        If Container.Reader.IsDBNull(44) = False Then
                            temp.Text44 = Container.Reader.Item("Text44").ToString
                        End If
                        If Container.Reader.IsDBNull(45) = False Then
                            temp.Text45 = Container.Reader.Item("Text45").ToString
                        End If
                        If Container.Reader.IsDBNull(46) = False Then
                            temp.Text46 = Container.Reader.Item("Text46").ToString
                        End If
                        If Container.Reader.IsDBNull(47) = False Then
                            temp.Text47 = Container.Reader.Item("Text47").ToString
                        End If
                        If Container.Reader.IsDBNull(48) = False Then
                            temp.Text48 = Container.Reader.Item("Text48").ToString
                        End If
                        If Container.Reader.IsDBNull(49) = False Then
                            temp.Text49 = Container.Reader.Item("Text49").ToString
                        End If
                        If Container.Reader.IsDBNull(50) = False Then
                            temp.Text50 = Container.Reader.Item("Text50").ToString
                        End If
                        If Container.Reader.IsDBNull(51) = False Then
                            ' Positions 51 to 53 hold the MEMO columns, which are read as text
                            ' just like the Text columns.
                            temp.MEMO01 = Container.Reader.Item("MEMO01").ToString
                        End If
                        If Container.Reader.IsDBNull(52) = False Then
                            temp.MEMO02 = Container.Reader.Item("MEMO02").ToString
                        End If
                        If Container.Reader.IsDBNull(53) = False Then
                            temp.MEMO03 = Container.Reader.Item("MEMO03").ToString
                        End If
                        If Container.Reader.IsDBNull(54) = False Then
                            ' Position 54 is TStamp. It is read through the reader's typed
                            ' GetDateTime by name, rather than converted from Item as the other
                            ' columns are.
                            temp.TStamp = Container.Reader.GetDateTime("TStamp")
                        End If
                        If Container.Reader.IsDBNull(55) = False Then
                            ' Positions 55 to 66 hold the six Betrag/Prozent pairs. Each Object is
                            ' converted to Double by the same implicit conversion used for Nummer,
                            ' so a DECIMAL value of 12.50, for example, arrives as 12.5.
                            temp.Kundenart1Betrag = Container.Reader.Item("Kundenart1Betrag")
                        End If
                        If Container.Reader.IsDBNull(56) = False Then
                            temp.Kundenart1Prozent = Container.Reader.Item("Kundenart1Prozent")
                        End If
                        If Container.Reader.IsDBNull(57) = False Then
                            temp.Kundenart2Betrag = Container.Reader.Item("Kundenart2Betrag")
                        End If
                        If Container.Reader.IsDBNull(58) = False Then
                            temp.Kundenart2Prozent = Container.Reader.Item("Kundenart2Prozent")
                        End If
                        If Container.Reader.IsDBNull(59) = False Then
                            temp.Kundenart3Betrag = Container.Reader.Item("Kundenart3Betrag")
                        End If
                        If Container.Reader.IsDBNull(60) = False Then
                            temp.Kundenart3Prozent = Container.Reader.Item("Kundenart3Prozent")
                        End If
                        If Container.Reader.IsDBNull(61) = False Then
                            temp.Kundenart4Betrag = Container.Reader.Item("Kundenart4Betrag")
                        End If
                        If Container.Reader.IsDBNull(62) = False Then
                            temp.Kundenart4Prozent = Container.Reader.Item("Kundenart4Prozent")
                        End If
                        If Container.Reader.IsDBNull(63) = False Then
                            temp.Kundenart5Betrag = Container.Reader.Item("Kundenart5Betrag")
                        End If
                        If Container.Reader.IsDBNull(64) = False Then
                            temp.Kundenart5Prozent = Container.Reader.Item("Kundenart5Prozent")
                        End If
                        If Container.Reader.IsDBNull(65) = False Then
                            temp.Kundenart6Betrag = Container.Reader.Item("Kundenart6Betrag")
                        End If
                        If Container.Reader.IsDBNull(66) = False Then
                            ' Position 66 is the last position read. Any columns the table has
                            ' after it are ignored.
                            temp.Kundenart6Prozent = Container.Reader.Item("Kundenart6Prozent")
                        End If
                    Else
                        ' Only the names listed in sFelder are read, in the order given. A name
                        ' that matches no Case is skipped without an error, and its property keeps
                        ' its default. Examples are "COUNT(*)", an aliased "Text01 AS t", or "*"
                        ' surrounded by spaces, which leaves every property at its default.
                        For Each sF As String In sGetFelder

                            ' Trim removes the spaces left after the commas. The Case labels are
                            ' in upper case because sGetFelder was upper-cased.
                            Select Case sF.Trim
                                ' Each Case label is the upper-case form of the name used in
                                ' GetOrdinal and Item below.
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result, so the
                                    ' column order does not matter in this branch.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) = False Then
                                        temp.Nummer = Container.Reader.Item("Nummer")
                                    End If
                                Case "TEXT01"
                                    ' Text columns use ToString, exactly as in the positional
                                    ' branch. A NULL column leaves the property Nothing.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text01")) = False Then
                                        temp.Text01 = Container.Reader.Item("Text01").ToString
                                    End If
                                Case "TEXT02"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text02")) = False Then
                                        temp.Text02 = Container.Reader.Item("Text02").ToString
                                    End If
                                Case "TEXT03"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text03")) = False Then
                                        temp.Text03 = Container.Reader.Item("Text03").ToString
                                    End If
                                Case "TEXT04"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text04")) = False Then
                                        temp.Text04 = Container.Reader.Item("Text04").ToString
                                    End If
                                Case "TEXT05"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text05")) = False Then
                                        temp.Text05 = Container.Reader.Item("Text05").ToString
                                    End If
                                Case "TEXT06"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text06")) = False Then
                                        temp.Text06 = Container.Reader.Item("Text06").ToString
                                    End If
                                Case "TEXT07"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text07")) = False Then
                                        temp.Text07 = Container.Reader.Item("Text07").ToString
                                    End If
                                Case "TEXT08"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text08")) = False Then
                                        temp.Text08 = Container.Reader.Item("Text08").ToString
                                    End If
                                Case "TEXT09"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text09")) = False Then
                                        temp.Text09 = Container.Reader.Item("Text09").ToString
                                    End If
                                Case "TEXT10"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text10")) = False Then
                                        temp.Text10 = Container.Reader.Item("Text10").ToString
                                    End If
                                Case "TEXT11"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text11")) = False Then
                                        temp.Text11 = Container.Reader.Item("Text11").ToString
                                    End If
                                Case "TEXT12"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text12")) = False Then
                                        temp.Text12 = Container.Reader.Item("Text12").ToString
                                    End If
                                Case "TEXT13"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text13")) = False Then
                                        temp.Text13 = Container.Reader.Item("Text13").ToString
                                    End If
                                Case "TEXT14"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text14")) = False Then
                                        temp.Text14 = Container.Reader.Item("Text14").ToString
                                    End If
                                Case "TEXT15"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text15")) = False Then
                                        temp.Text15 = Container.Reader.Item("Text15").ToString
                                    End If
                                Case "TEXT16"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text16")) = False Then
                                        temp.Text16 = Container.Reader.Item("Text16").ToString
                                    End If
                                Case "TEXT17"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text17")) = False Then
                                        temp.Text17 = Container.Reader.Item("Text17").ToString
                                    End If
                                Case "TEXT18"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text18")) = False Then
                                        temp.Text18 = Container.Reader.Item("Text18").ToString
                                    End If
                                Case "TEXT19"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text19")) = False Then
                                        temp.Text19 = Container.Reader.Item("Text19").ToString
                                    End If
                                Case "TEXT20"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text20")) = False Then
                                        temp.Text20 = Container.Reader.Item("Text20").ToString
                                    End If
                                Case "TEXT21"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text21")) = False Then
                                        temp.Text21 = Container.Reader.Item("Text21").ToString
                                    End If
                                Case "TEXT22"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text22")) = False Then
                                        temp.Text22 = Container.Reader.Item("Text22").ToString
                                    End If
                                Case "TEXT23"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text23")) = False Then
                                        temp.Text23 = Container.Reader.Item("Text23").ToString
                                    End If
                                Case "TEXT24"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text24")) = False Then
                                        temp.Text24 = Container.Reader.Item("Text24").ToString
                                    End If
                                Case "TEXT25"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text25")) = False Then
                                        temp.Text25 = Container.Reader.Item("Text25").ToString
                                    End If
                                Case "TEXT26"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text26")) = False Then
                                        temp.Text26 = Container.Reader.Item("Text26").ToString
                                    End If
                                Case "TEXT27"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text27")) = False Then
                                        temp.Text27 = Container.Reader.Item("Text27").ToString
                                    End If
                                Case "TEXT28"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text28")) = False Then
                                        temp.Text28 = Container.Reader.Item("Text28").ToString
                                    End If
                                Case "TEXT29"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text29")) = False Then
                                        temp.Text29 = Container.Reader.Item("Text29").ToString
                                    End If
                                Case "TEXT30"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text30")) = False Then
                                        temp.Text30 = Container.Reader.Item("Text30").ToString
                                    End If
                                Case "TEXT31"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text31")) = False Then
                                        temp.Text31 = Container.Reader.Item("Text31").ToString
                                    End If
                                Case "TEXT32"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text32")) = False Then
                                        temp.Text32 = Container.Reader.Item("Text32").ToString
                                    End If
                                Case "TEXT33"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text33")) = False Then
                                        temp.Text33 = Container.Reader.Item("Text33").ToString
                                    End If
                                Case "TEXT34"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text34")) = False Then
                                        temp.Text34 = Container.Reader.Item("Text34").ToString
                                    End If
                                Case "TEXT35"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text35")) = False Then
                                        temp.Text35 = Container.Reader.Item("Text35").ToString
                                    End If
                                Case "TEXT36"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text36")) = False Then
                                        temp.Text36 = Container.Reader.Item("Text36").ToString
                                    End If
                                Case "TEXT37"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text37")) = False Then
                                        temp.Text37 = Container.Reader.Item("Text37").ToString
                                    End If
                                Case "TEXT38"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text38")) = False Then
                                        temp.Text38 = Container.Reader.Item("Text38").ToString
                                    End If
                                Case "TEXT39"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text39")) = False Then
                                        temp.Text39 = Container.Reader.Item("Text39").ToString
                                    End If
                                Case "TEXT40"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text40")) = False Then
                                        temp.Text40 = Container.Reader.Item("Text40").ToString
                                    End If
                                Case "TEXT41"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text41")) = False Then
                                        temp.Text41 = Container.Reader.Item("Text41").ToString
                                    End If
                                Case "TEXT42"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text42")) = False Then
                                        temp.Text42 = Container.Reader.Item("Text42").ToString
                                    End If
                                Case "TEXT43"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text43")) = False Then
                                        temp.Text43 = Container.Reader.Item("Text43").ToString
                                    End If
                                Case "TEXT44"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text44")) = False Then
                                        temp.Text44 = Container.Reader.Item("Text44").ToString
                                    End If
                                Case "TEXT45"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text45")) = False Then
                                        temp.Text45 = Container.Reader.Item("Text45").ToString
                                    End If
                                Case "TEXT46"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text46")) = False Then
                                        temp.Text46 = Container.Reader.Item("Text46").ToString
                                    End If
                                Case "TEXT47"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text47")) = False Then
                                        temp.Text47 = Container.Reader.Item("Text47").ToString
                                    End If
                                Case "TEXT48"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text48")) = False Then
                                        temp.Text48 = Container.Reader.Item("Text48").ToString
                                    End If
                                Case "TEXT49"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text49")) = False Then
                                        temp.Text49 = Container.Reader.Item("Text49").ToString
                                    End If
                                Case "TEXT50"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Text50")) = False Then
                                        temp.Text50 = Container.Reader.Item("Text50").ToString
                                    End If
                                ' The MEMO cases follow the same pattern as the Text cases.
                                Case "MEMO01"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MEMO01")) = False Then
                                        temp.MEMO01 = Container.Reader.Item("MEMO01").ToString
                                    End If
                                Case "MEMO02"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MEMO02")) = False Then
                                        temp.MEMO02 = Container.Reader.Item("MEMO02").ToString
                                    End If
                                Case "MEMO03"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MEMO03")) = False Then
                                        temp.MEMO03 = Container.Reader.Item("MEMO03").ToString
                                    End If
                                Case "TSTAMP"
                                    ' TStamp is read only when it is named in sFelder. Otherwise
                                    ' the property keeps the default Date value.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) = False Then
                                        temp.TStamp = Container.Reader.GetDateTime("TStamp")
                                    End If
                                Case "KUNDENART1BETRAG"
                                    ' The Betrag/Prozent cases convert from Object to Double
                                    ' exactly as in the positional branch.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart1Betrag")) = False Then
                                        temp.Kundenart1Betrag = Container.Reader.Item("Kundenart1Betrag")
                                    End If
                                Case "KUNDENART1PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart1Prozent")) = False Then
                                        temp.Kundenart1Prozent = Container.Reader.Item("Kundenart1Prozent")
                                    End If
                                Case "KUNDENART2BETRAG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart2Betrag")) = False Then
                                        temp.Kundenart2Betrag = Container.Reader.Item("Kundenart2Betrag")
                                    End If
                                Case "KUNDENART2PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart2Prozent")) = False Then
                                        temp.Kundenart2Prozent = Container.Reader.Item("Kundenart2Prozent")
                                    End If
                                Case "KUNDENART3BETRAG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart3Betrag")) = False Then
                                        temp.Kundenart3Betrag = Container.Reader.Item("Kundenart3Betrag")
                                    End If
                                Case "KUNDENART3PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart3Prozent")) = False Then
                                        temp.Kundenart3Prozent = Container.Reader.Item("Kundenart3Prozent")
                                    End If
                                Case "KUNDENART4BETRAG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart4Betrag")) = False Then
                                        temp.Kundenart4Betrag = Container.Reader.Item("Kundenart4Betrag")
                                    End If
                                Case "KUNDENART4PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart4Prozent")) = False Then
                                        temp.Kundenart4Prozent = Container.Reader.Item("Kundenart4Prozent")
                                    End If
                                Case "KUNDENART5BETRAG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart5Betrag")) = False Then
                                        temp.Kundenart5Betrag = Container.Reader.Item("Kundenart5Betrag")
                                    End If
                                Case "KUNDENART5PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart5Prozent")) = False Then
                                        temp.Kundenart5Prozent = Container.Reader.Item("Kundenart5Prozent")
                                    End If
                                Case "KUNDENART6BETRAG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart6Betrag")) = False Then
                                        temp.Kundenart6Betrag = Container.Reader.Item("Kundenart6Betrag")
                                    End If
                                ' This is the last Case. A listed column not covered by any Case
                                ' is still fetched by the query but ignored here.
                                Case "KUNDENART6PROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart6Prozent")) = False Then
                                        temp.Kundenart6Prozent = Container.Reader.Item("Kundenart6Prozent")
                                    End If
                            End Select

                        Next sF
                    End If

                    ' Each entity stores the Datenbank it was loaded from in the inherited
                    ' Database member. Update and Delete still receive their database as a
                    ' parameter.
                    temp.Database = Datenbank
                    ' Rows are added in the order the reader returns them.
                    result.add(temp)

                End While

            End If

        End Using

        Return result

    End Function


    ''' <summary>
    ''' Writes the instance's current values to the table as a single INSERT or UPDATE. With
    ''' AnlegenWennNeu = True, a missing row is created by INSERT. With False, or when the row
    ''' already exists, an UPDATE keyed on Nummer is sent. If that row does not exist, the UPDATE
    ''' matches nothing and changes no data. The Boolean result comes from converting the return
    ''' value of ExecuteNonQuery.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Existence is checked using the Nummer as it is before any new number is assigned. An
        ' instance that still holds -1 is therefore looked up as -1.
        Dim BestehtDS As Boolean = altatec.Database.MySql.existsRecord("artikelzusatz", "Nummer", Nummer, Datenbank)
        Dim sSql As String = String.Empty

        ' An INSERT happens only when the row is missing and creation is allowed; every other
        ' combination sends an UPDATE. For example, if row 42 exists and AnlegenWennNeu is True,
        ' Nummer 42 is still updated rather than inserted.
        If BestehtDS = False And AnlegenWennNeu = True Then
            ' -1 is the field's initial value. Any other number is inserted as it is, even if it
            ' was never issued by ZählerID.
            If Nummer = -1 Then
                ' If(Datenbank, New Database()) uses Datenbank when it is not Nothing, and
                ' otherwise a new Database instance, to draw the counter value. The assignment
                ' goes through the Nummer property, so listeners see the new key before the INSERT
                ' runs.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelzusatz")
            End If

            ' The column list and the VALUES list must stay in the same order. There are 66
            ' columns: Nummer unquoted, the 53 text columns as SqlText output inside single
            ' quotes, and the 12 Betrag/Prozent values unquoted from SqlZahl. TStamp is not
            ' written. A text value of Nothing becomes '' in the statement, not NULL.
            sSql = "INSERT INTO artikelzusatz(Nummer, Text01, Text02, Text03, Text04, Text05, Text06, Text07, Text08, Text09, Text10, Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20, Text21, Text22, Text23, Text24, Text25, Text26, Text27, Text28, Text29, Text30, Text31, Text32, Text33, Text34, Text35, Text36, Text37, Text38, Text39, Text40, Text41, Text42, Text43, Text44, Text45, Text46, Text47, Text48, Text49, Text50, MEMO01, MEMO02, MEMO03, Kundenart1Betrag, Kundenart1Prozent, Kundenart2Betrag, Kundenart2Prozent, Kundenart3Betrag, Kundenart3Prozent, Kundenart4Betrag, Kundenart4Prozent, Kundenart5Betrag, Kundenart5Prozent, Kundenart6Betrag, Kundenart6Prozent) VALUES (" &
                CStr(Nummer) & ", '" &
                SqlText(Text01) & "', '" &
                SqlText(Text02) & "', '" &
                SqlText(Text03) & "', '" &
                SqlText(Text04) & "', '" &
                SqlText(Text05) & "', '" &
                SqlText(Text06) & "', '" &
                SqlText(Text07) & "', '" &
                SqlText(Text08) & "', '" &
                SqlText(Text09) & "', '" &
                SqlText(Text10) & "', '" &
                SqlText(Text11) & "', '" &
                SqlText(Text12) & "', '" &
                SqlText(Text13) & "', '" &
                SqlText(Text14) & "', '" &
                SqlText(Text15) & "', '" &
                SqlText(Text16) & "', '" &
                SqlText(Text17) & "', '" &
                SqlText(Text18) & "', '" &
                SqlText(Text19) & "', '" &
                SqlText(Text20) & "', '" &
                SqlText(Text21) & "', '" &
                SqlText(Text22) & "', '" &
                SqlText(Text23) & "', '" &
                SqlText(Text24) & "', '" &
                SqlText(Text25) & "', '" &
                SqlText(Text26) & "', '" &
                SqlText(Text27) & "', '" &
                SqlText(Text28) & "', '" &
                SqlText(Text29) & "', '" &
                SqlText(Text30) & "', '" &
                SqlText(Text31) & "', '" &
                SqlText(Text32) & "', '" &
                SqlText(Text33) & "', '" &
                SqlText(Text34) & "', '" &
                SqlText(Text35) & "', '" &
                SqlText(Text36) & "', '" &
                SqlText(Text37) & "', '" &
                SqlText(Text38) & "', '" &
                SqlText(Text39) & "', '" &
                SqlText(Text40) & "', '" &
                SqlText(Text41) & "', '" &
                SqlText(Text42) & "', '" &
                SqlText(Text43) & "', '" &
                SqlText(Text44) & "', '" &
                SqlText(Text45) & "', '" &
                SqlText(Text46) & "', '" &
                SqlText(Text47) & "', '" &
                SqlText(Text48) & "', '" &
                SqlText(Text49) & "', '" &
                SqlText(Text50) & "', '" &
                SqlText(MEMO01) & "', '" &
                SqlText(MEMO02) & "', '" &
                SqlText(MEMO03) & "', " &
                SqlZahl(Kundenart1Betrag) & ", " &
                SqlZahl(Kundenart1Prozent) & ", " &
                SqlZahl(Kundenart2Betrag) & ", " &
                SqlZahl(Kundenart2Prozent) & ", " &
                SqlZahl(Kundenart3Betrag) & ", " &
                SqlZahl(Kundenart3Prozent) & ", " &
                SqlZahl(Kundenart4Betrag) & ", " &
                SqlZahl(Kundenart4Prozent) & ", " &
                SqlZahl(Kundenart5Betrag) & ", " &
                SqlZahl(Kundenart5Prozent) & ", " &
                SqlZahl(Kundenart6Betrag) & ", " &
                SqlZahl(Kundenart6Prozent) & ");"

        Else
            ' Sets every column the INSERT writes, Nummer included, to the instance's current
            ' value. The WHERE clause uses the current Nummer as well. An instance whose Nummer
            ' was changed after loading therefore updates the row with the new number, not the row
            ' it was loaded from.
            sSql = "UPDATE artikelzusatz SET " &
                "Nummer = " & CStr(Nummer) & ", " &
                "Text01 = '" & SqlText(Text01) & "', " &
                "Text02 = '" & SqlText(Text02) & "', " &
                "Text03 = '" & SqlText(Text03) & "', " &
                "Text04 = '" & SqlText(Text04) & "', " &
                "Text05 = '" & SqlText(Text05) & "', " &
                "Text06 = '" & SqlText(Text06) & "', " &
                "Text07 = '" & SqlText(Text07) & "', " &
                "Text08 = '" & SqlText(Text08) & "', " &
                "Text09 = '" & SqlText(Text09) & "', " &
                "Text10 = '" & SqlText(Text10) & "', " &
                "Text11 = '" & SqlText(Text11) & "', " &
                "Text12 = '" & SqlText(Text12) & "', " &
                "Text13 = '" & SqlText(Text13) & "', " &
                "Text14 = '" & SqlText(Text14) & "', " &
                "Text15 = '" & SqlText(Text15) & "', " &
                "Text16 = '" & SqlText(Text16) & "', " &
                "Text17 = '" & SqlText(Text17) & "', " &
                "Text18 = '" & SqlText(Text18) & "', " &
                "Text19 = '" & SqlText(Text19) & "', " &
                "Text20 = '" & SqlText(Text20) & "', " &
                "Text21 = '" & SqlText(Text21) & "', " &
                "Text22 = '" & SqlText(Text22) & "', " &
                "Text23 = '" & SqlText(Text23) & "', " &
                "Text24 = '" & SqlText(Text24) & "', " &
                "Text25 = '" & SqlText(Text25) & "', " &
                "Text26 = '" & SqlText(Text26) & "', " &
                "Text27 = '" & SqlText(Text27) & "', " &
                "Text28 = '" & SqlText(Text28) & "', " &
                "Text29 = '" & SqlText(Text29) & "', " &
                "Text30 = '" & SqlText(Text30) & "', " &
                "Text31 = '" & SqlText(Text31) & "', " &
                "Text32 = '" & SqlText(Text32) & "', " &
                "Text33 = '" & SqlText(Text33) & "', " &
                "Text34 = '" & SqlText(Text34) & "', " &
                "Text35 = '" & SqlText(Text35) & "', " &
                "Text36 = '" & SqlText(Text36) & "', " &
                "Text37 = '" & SqlText(Text37) & "', " &
                "Text38 = '" & SqlText(Text38) & "', " &
                "Text39 = '" & SqlText(Text39) & "', " &
                "Text40 = '" & SqlText(Text40) & "', " &
                "Text41 = '" & SqlText(Text41) & "', " &
                "Text42 = '" & SqlText(Text42) & "', " &
                "Text43 = '" & SqlText(Text43) & "', " &
                "Text44 = '" & SqlText(Text44) & "', " &
                "Text45 = '" & SqlText(Text45) & "', " &
                "Text46 = '" & SqlText(Text46) & "', " &
                "Text47 = '" & SqlText(Text47) & "', " &
                "Text48 = '" & SqlText(Text48) & "', " &
                "Text49 = '" & SqlText(Text49) & "', " &
                "Text50 = '" & SqlText(Text50) & "', " &
                "MEMO01 = '" & SqlText(MEMO01) & "', " &
                "MEMO02 = '" & SqlText(MEMO02) & "', " &
                "MEMO03 = '" & SqlText(MEMO03) & "', " &
                "Kundenart1Betrag = " & SqlZahl(Kundenart1Betrag) & ", " &
                "Kundenart1Prozent = " & SqlZahl(Kundenart1Prozent) & ", " &
                "Kundenart2Betrag = " & SqlZahl(Kundenart2Betrag) & ", " &
                "Kundenart2Prozent = " & SqlZahl(Kundenart2Prozent) & ", " &
                "Kundenart3Betrag = " & SqlZahl(Kundenart3Betrag) & ", " &
                "Kundenart3Prozent = " & SqlZahl(Kundenart3Prozent) & ", " &
                "Kundenart4Betrag = " & SqlZahl(Kundenart4Betrag) & ", " &
                "Kundenart4Prozent = " & SqlZahl(Kundenart4Prozent) & ", " &
                "Kundenart5Betrag = " & SqlZahl(Kundenart5Betrag) & ", " &
                "Kundenart5Prozent = " & SqlZahl(Kundenart5Prozent) & ", " &
                "Kundenart6Betrag = " & SqlZahl(Kundenart6Betrag) & ", " &
                "Kundenart6Prozent = " & SqlZahl(Kundenart6Prozent) & " WHERE Nummer = " & CStr(Nummer) & ";"

        End If
        ' When the helper returns a number, Convert.ToBoolean turns 0 into False and any other
        ' value into True.
        Return System.Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by the current Nummer only. An instance still holding -1 sends a DELETE for Nummer
    ''' -1. The result is converted to Boolean the same way as in Update.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' CStr of an Int64 gives plain digits, with a leading minus sign for -1, so the value
        ' needs no quotes in the statement.
        Return System.Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelzusatz WHERE Nummer = " & CStr(Nummer), Datenbank))
    End Function

    ''' <summary>
    ''' Prepares a string to be placed between single quotes in the statements that Update builds.
    ''' Other values go through MySqlHelper.EscapeString, which escapes quotes and backslashes. A
    ''' text such as Rock'n Roll therefore does not end the literal early.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing is passed back unchanged. The concatenation in Update then turns it into the
        ' empty literal '', the same result as passing an empty string.
        If value Is Nothing Then Return value
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
