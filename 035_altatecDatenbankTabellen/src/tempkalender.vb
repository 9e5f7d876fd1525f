Option Strict Off
Option Explicit On

Imports System
Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.Options
Imports altatec
''' <summary>
''' Maps rows of the tempkalender database table to bindable objects. Each instance holds a row's
''' Nummer key, a Datum, fifty integer columns MA1 to MA50 and a TStamp value, and raises the
''' inherited NotifyPropertyChanged whenever a property is set. Gettempkalender builds a SELECT from
''' a column list and a condition text, reads the result through the altatec MySql helper and
''' returns new instances, each tagged with the database it came from. Update writes the instance
''' back as an INSERT or an UPDATE, depending on whether a row with its Nummer exists, and draws a
''' new Nummer from the database counter while the key is still -1. Delete removes the row with the
''' same Nummer, so all three operations identify a row by Nummer alone.
''' </summary>
Public Class tempkalender
    Inherits EntitieBase
    ''' <summary>
    ''' -1 marks an instance that has no key yet. Update checks for exactly this value before asking
    ''' ZählerID for a new number. A freshly constructed object, or one read from a row whose Nummer
    ''' column is NULL, keeps -1 and gets a number on insert.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Key column that every WHERE clause in this class uses. Changing it on a loaded instance
    ''' makes a later Update or Delete act on a different row, not on the one the instance was read
    ''' from.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The notification passes the property name as a literal string. If the property is
            ' renamed, this string must change with it, or bound views stop refreshing. Every
            ' property below follows the same pattern.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Holds Date's default value (DateTime.MinValue) until it is set or read from a non-NULL
    ''' column. Update always sends this field through SqlDatum, so an unset value is written as
    ''' that minimum date.
    ''' </summary>
    Private _Datum As Date
    ''' <summary>
    ''' Read with GetDateTime in both read paths of Gettempkalender, and written quoted in SqlDatum
    ''' form by Update.
    ''' </summary>
    Public Property Datum As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    ''' <summary>
    ''' First of fifty Integer fields, MA1 to MA50, that all have the same shape. A NULL column
    ''' leaves the field at 0, so after a read a stored 0 and a NULL can't be told apart.
    ''' </summary>
    Private _MA1 As Integer
    ''' <summary>
    ''' In a "SELECT *" read this property's NULL check uses ordinal 2. For each MAn the ordinal is
    ''' n + 1.
    ''' </summary>
    Public Property MA1 As Integer
        Get
            Return _MA1
        End Get
        Set(ByVal value As Integer)
            _MA1 = value
            NotifyPropertyChanged("MA1")
        End Set
    End Property

    Private _MA2 As Integer
    Public Property MA2 As Integer
        Get
            Return _MA2
        End Get
        Set(ByVal value As Integer)
            _MA2 = value
            NotifyPropertyChanged("MA2")
        End Set
    End Property

    Private _MA3 As Integer
    Public Property MA3 As Integer
        Get
            Return _MA3
        End Get
        Set(ByVal value As Integer)
            _MA3 = value
            NotifyPropertyChanged("MA3")
        End Set
    End Property

    Private _MA4 As Integer
    Public Property MA4 As Integer
        Get
            Return _MA4
        End Get
        Set(ByVal value As Integer)
            _MA4 = value
            NotifyPropertyChanged("MA4")
        End Set
    End Property

    Private _MA5 As Integer
    Public Property MA5 As Integer
        Get
            Return _MA5
        End Get
        Set(ByVal value As Integer)
            _MA5 = value
            NotifyPropertyChanged("MA5")
        End Set
    End Property

    Private _MA6 As Integer
    Public Property MA6 As Integer
        Get
            Return _MA6
        End Get
        Set(ByVal value As Integer)
            _MA6 = value
            NotifyPropertyChanged("MA6")
        End Set
    End Property

    Private _MA7 As Integer
    Public Property MA7 As Integer
        Get
            Return _MA7
        End Get
        Set(ByVal value As Integer)
            _MA7 = value
            NotifyPropertyChanged("MA7")
        End Set
    End Property

    Private _MA8 As Integer
    Public Property MA8 As Integer
        Get
            Return _MA8
        End Get
        Set(ByVal value As Integer)
            _MA8 = value
            NotifyPropertyChanged("MA8")
        End Set
    End Property

    Private _MA9 As Integer
    Public Property MA9 As Integer
        Get
            Return _MA9
        End Get
        Set(ByVal value As Integer)
            _MA9 = value
            NotifyPropertyChanged("MA9")
        End Set
    End Property

    Private _MA10 As Integer
    Public Property MA10 As Integer
        Get
            Return _MA10
        End Get
        Set(ByVal value As Integer)
            _MA10 = value
            NotifyPropertyChanged("MA10")
        End Set
    End Property

    Private _MA11 As Integer
    Public Property MA11 As Integer
        Get
            Return _MA11
        End Get
        Set(ByVal value As Integer)
            _MA11 = value
            NotifyPropertyChanged("MA11")
        End Set
    End Property

    Private _MA12 As Integer
    Public Property MA12 As Integer
        Get
            Return _MA12
        End Get
        Set(ByVal value As Integer)
            _MA12 = value
            NotifyPropertyChanged("MA12")
        End Set
    End Property

    Private _MA13 As Integer
    Public Property MA13 As Integer
        Get
            Return _MA13
        End Get
        Set(ByVal value As Integer)
            _MA13 = value
            NotifyPropertyChanged("MA13")
        End Set
    End Property

    Private _MA14 As Integer
    Public Property MA14 As Integer
        Get
            Return _MA14
        End Get
        Set(ByVal value As Integer)
            _MA14 = value
            NotifyPropertyChanged("MA14")
        End Set
    End Property

    Private _MA15 As Integer
    Public Property MA15 As Integer
        Get
            Return _MA15
        End Get
        Set(ByVal value As Integer)
            _MA15 = value
            NotifyPropertyChanged("MA15")
        End Set
    End Property

    Private _MA16 As Integer
    Public Property MA16 As Integer
        Get
            Return _MA16
        End Get
        Set(ByVal value As Integer)
            _MA16 = value
            NotifyPropertyChanged("MA16")
        End Set
    End Property

    Private _MA17 As Integer
    Public Property MA17 As Integer
        Get
            Return _MA17
        End Get
        Set(ByVal value As Integer)
            _MA17 = value
            NotifyPropertyChanged("MA17")
        End Set
    End Property

    Private _MA18 As Integer
    Public Property MA18 As Integer
        Get
            Return _MA18
        End Get
        Set(ByVal value As Integer)
            _MA18 = value
            NotifyPropertyChanged("MA18")
        End Set
    End Property

    Private _MA19 As Integer
    Public Property MA19 As Integer
        Get
            Return _MA19
        End Get
        Set(ByVal value As Integer)
            _MA19 = value
            NotifyPropertyChanged("MA19")
        End Set
    End Property

    Private _MA20 As Integer
    Public Property MA20 As Integer
        Get
            Return _MA20
        End Get
        Set(ByVal value As Integer)
            _MA20 = value
            NotifyPropertyChanged("MA20")
        End Set
    End Property

    Private _MA21 As Integer
    Public Property MA21 As Integer
        Get
            Return _MA21
        End Get
        Set(ByVal value As Integer)
            _MA21 = value
            NotifyPropertyChanged("MA21")
        End Set
    End Property

    Private _MA22 As Integer
    Public Property MA22 As Integer
        Get
            Return _MA22
        End Get
        Set(ByVal value As Integer)
            _MA22 = value
            NotifyPropertyChanged("MA22")
        End Set
    End Property

    Private _MA23 As Integer
    Public Property MA23 As Integer
        Get
            Return _MA23
        End Get
        Set(ByVal value As Integer)
            _MA23 = value
            NotifyPropertyChanged("MA23")
        End Set
    End Property

    Private _MA24 As Integer
    Public Property MA24 As Integer
        Get
            Return _MA24
        End Get
        Set(ByVal value As Integer)
            _MA24 = value
            NotifyPropertyChanged("MA24")
        End Set
    End Property

    Private _MA25 As Integer
    Public Property MA25 As Integer
        Get
            Return _MA25
        End Get
        Set(ByVal value As Integer)
            _MA25 = value
            NotifyPropertyChanged("MA25")
        End Set
    End Property

    Private _MA26 As Integer
    Public Property MA26 As Integer
        Get
            Return _MA26
        End Get
        Set(ByVal value As Integer)
            _MA26 = value
            NotifyPropertyChanged("MA26")
        End Set
    End Property

    Private _MA27 As Integer
    Public Property MA27 As Integer
        Get
            Return _MA27
        End Get
        Set(ByVal value As Integer)
            _MA27 = value
            NotifyPropertyChanged("MA27")
        End Set
    End Property

    Private _MA28 As Integer
    Public Property MA28 As Integer
        Get
            Return _MA28
        End Get
        Set(ByVal value As Integer)
            _MA28 = value
            NotifyPropertyChanged("MA28")
        End Set
    End Property

    Private _MA29 As Integer
    Public Property MA29 As Integer
        Get
            Return _MA29
        End Get
        Set(ByVal value As Integer)
            _MA29 = value
            NotifyPropertyChanged("MA29")
        End Set
    End Property

    Private _MA30 As Integer
    Public Property MA30 As Integer
        Get
            Return _MA30
        End Get
        Set(ByVal value As Integer)
            _MA30 = value
            NotifyPropertyChanged("MA30")
        End Set
    End Property

    Private _MA31 As Integer
    Public Property MA31 As Integer
        Get
            Return _MA31
        End Get
        Set(ByVal value As Integer)
            _MA31 = value
            NotifyPropertyChanged("MA31")
        End Set
    End Property

    Private _MA32 As Integer
    Public Property MA32 As Integer
        Get
            Return _MA32
        End Get
        Set(ByVal value As Integer)
            _MA32 = value
            NotifyPropertyChanged("MA32")
        End Set
    End Property

    Private _MA33 As Integer
    Public Property MA33 As Integer
        Get
            Return _MA33
        End Get
        Set(ByVal value As Integer)
            _MA33 = value
            NotifyPropertyChanged("MA33")
        End Set
    End Property

    Private _MA34 As Integer
    Public Property MA34 As Integer
        Get
            Return _MA34
        End Get
        Set(ByVal value As Integer)
            _MA34 = value
            NotifyPropertyChanged("MA34")
        End Set
    End Property

    Private _MA35 As Integer
    Public Property MA35 As Integer
        Get
            Return _MA35
        End Get
        Set(ByVal value As Integer)
            _MA35 = value
            NotifyPropertyChanged("MA35")
        End Set
    End Property

    Private _MA36 As Integer
    Public Property MA36 As Integer
        Get
            Return _MA36
        End Get
        Set(ByVal value As Integer)
            _MA36 = value
            NotifyPropertyChanged("MA36")
        End Set
    End Property

    Private _MA37 As Integer
    Public Property MA37 As Integer
        Get
            Return _MA37
        End Get
        Set(ByVal value As Integer)
            _MA37 = value
            NotifyPropertyChanged("MA37")
        End Set
    End Property

    Private _MA38 As Integer
    Public Property MA38 As Integer
        Get
            Return _MA38
        End Get
        Set(ByVal value As Integer)
            _MA38 = value
            NotifyPropertyChanged("MA38")
        End Set
    End Property

    Private _MA39 As Integer
    Public Property MA39 As Integer
        Get
            Return _MA39
        End Get
        Set(ByVal value As Integer)
            _MA39 = value
            NotifyPropertyChanged("MA39")
        End Set
    End Property

    Private _MA40 As Integer
    Public Property MA40 As Integer
        Get
            Return _MA40
        End Get
        Set(ByVal value As Integer)
            _MA40 = value
            NotifyPropertyChanged("MA40")
        End Set
    End Property

    Private _MA41 As Integer
    Public Property MA41 As Integer
        Get
            Return _MA41
        End Get
        Set(ByVal value As Integer)
            _MA41 = value
            NotifyPropertyChanged("MA41")
        End Set
    End Property

    Private _MA42 As Integer
    Public Property MA42 As Integer
        Get
            Return _MA42
        End Get
        Set(ByVal value As Integer)
            _MA42 = value
            NotifyPropertyChanged("MA42")
        End Set
    End Property

    Private _MA43 As Integer
    Public Property MA43 As Integer
        Get
            Return _MA43
        End Get
        Set(ByVal value As Integer)
            _MA43 = value
            NotifyPropertyChanged("MA43")
        End Set
    End Property

    Private _MA44 As Integer
    Public Property MA44 As Integer
        Get
            Return _MA44
        End Get
        Set(ByVal value As Integer)
            _MA44 = value
            NotifyPropertyChanged("MA44")
        End Set
    End Property

    Private _MA45 As Integer
    Public Property MA45 As Integer
        Get
            Return _MA45
        End Get
        Set(ByVal value As Integer)
            _MA45 = value
            NotifyPropertyChanged("MA45")
        End Set
    End Property

    Private _MA46 As Integer
    Public Property MA46 As Integer
        Get
            Return _MA46
        End Get
        Set(ByVal value As Integer)
            _MA46 = value
            NotifyPropertyChanged("MA46")
        End Set
    End Property

    Private _MA47 As Integer
    Public Property MA47 As Integer
        Get
            Return _MA47
        End Get
        Set(ByVal value As Integer)
            _MA47 = value
            NotifyPropertyChanged("MA47")
        End Set
    End Property

    Private _MA48 As Integer
    Public Property MA48 As Integer
        Get
            Return _MA48
        End Get
        Set(ByVal value As Integer)
            _MA48 = value
            NotifyPropertyChanged("MA48")
        End Set
    End Property

    Private _MA49 As Integer
    Public Property MA49 As Integer
        Get
            Return _MA49
        End Get
        Set(ByVal value As Integer)
            _MA49 = value
            NotifyPropertyChanged("MA49")
        End Set
    End Property

    Private _MA50 As Integer
    ''' <summary>
    ''' Last of the integer block. Its NULL check in a "SELECT *" read uses ordinal 51, the
    ''' second-to-last position the reader expects.
    ''' </summary>
    Public Property MA50 As Integer
        Get
            Return _MA50
        End Get
        Set(ByVal value As Integer)
            _MA50 = value
            NotifyPropertyChanged("MA50")
        End Set
    End Property

    ''' <summary>
    ''' Filled by Gettempkalender (ordinal 52 in a "SELECT *" read). Neither the INSERT nor the
    ''' UPDATE text in Update includes this field, so a change to it stays in memory and isn't
    ''' written by this class.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Gettempkalender creates one instance per row with this constructor. Every field keeps its
    ''' initializer or type default, so Nummer starts at -1, Datum and TStamp at the minimum date
    ''' and all MA fields at 0.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than through the properties, so building an
    ''' instance this way raises no property-change notifications. The parameter order matches the
    ''' column order that the "SELECT *" path expects: Nummer, Datum, MA1 to MA50, TStamp.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal datum As Date, ByVal ma1 As Integer, ByVal ma2 As Integer, ByVal ma3 As Integer, ByVal ma4 As Integer, ByVal ma5 As Integer, ByVal ma6 As Integer, ByVal ma7 As Integer, ByVal ma8 As Integer, ByVal ma9 As Integer, ByVal ma10 As Integer, ByVal ma11 As Integer, ByVal ma12 As Integer, ByVal ma13 As Integer, ByVal ma14 As Integer, ByVal ma15 As Integer, ByVal ma16 As Integer, ByVal ma17 As Integer, ByVal ma18 As Integer, ByVal ma19 As Integer, ByVal ma20 As Integer, ByVal ma21 As Integer, ByVal ma22 As Integer, ByVal ma23 As Integer, ByVal ma24 As Integer, ByVal ma25 As Integer, ByVal ma26 As Integer, ByVal ma27 As Integer, ByVal ma28 As Integer, ByVal ma29 As Integer, ByVal ma30 As Integer, ByVal ma31 As Integer, ByVal ma32 As Integer, ByVal ma33 As Integer, ByVal ma34 As Integer, ByVal ma35 As Integer, ByVal ma36 As Integer, ByVal ma37 As Integer, ByVal ma38 As Integer, ByVal ma39 As Integer, ByVal ma40 As Integer, ByVal ma41 As Integer, ByVal ma42 As Integer, ByVal ma43 As Integer, ByVal ma44 As Integer, ByVal ma45 As Integer, ByVal ma46 As Integer, ByVal ma47 As Integer, ByVal ma48 As Integer, ByVal ma49 As Integer, ByVal ma50 As Integer, ByVal tstamp As Date)
        _Nummer = nummer
        _Datum = datum
        _MA1 = ma1
        _MA2 = ma2
        _MA3 = ma3
        _MA4 = ma4
        _MA5 = ma5
        _MA6 = ma6
        _MA7 = ma7
        _MA8 = ma8
        _MA9 = ma9
        _MA10 = ma10
        _MA11 = ma11
        _MA12 = ma12
        _MA13 = ma13
        _MA14 = ma14
        _MA15 = ma15
        _MA16 = ma16
        _MA17 = ma17
        _MA18 = ma18
        _MA19 = ma19
        _MA20 = ma20
        _MA21 = ma21
        _MA22 = ma22
        _MA23 = ma23
        _MA24 = ma24
        _MA25 = ma25
        _MA26 = ma26
        _MA27 = ma27
        _MA28 = ma28
        _MA29 = ma29
        _MA30 = ma30
        _MA31 = ma31
        _MA32 = ma32
        _MA33 = ma33
        _MA34 = ma34
        _MA35 = ma35
        _MA36 = ma36
        _MA37 = ma37
        _MA38 = ma38
        _MA39 = ma39
        _MA40 = ma40
        _MA41 = ma41
        _MA42 = ma42
        _MA43 = ma43
        _MA44 = ma44
        _MA45 = ma45
        _MA46 = ma46
        _MA47 = ma47
        _MA48 = ma48
        _MA49 = ma49
        _MA50 = ma50
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Runs one query against tempkalender and maps each returned row to a new instance, using none
    ''' of the state of the instance it is called on. sFelder is either "*" or a comma-separated
    ''' column list. WhereBediengung is condition text placed after WHERE, and an empty string means
    ''' no filter. Both are put into the SQL text exactly as given.
    ''' </summary>
    Public Function Gettempkalender(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of tempkalender)
        Dim results As New ObservableCollection(Of tempkalender)
        ' Init is called with Nothing on every query, before the reader container is opened.
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Builds the list that drives the per-field mapping, separate from the SQL text. The input
        ' is uppercased, any "TEMPKALENDER." prefix is removed, and the result is split at commas.
        ' For example, "tempkalender.Nummer, ma3" becomes {"NUMMER", " MA3"}, and Trim in the
        ' Select Case later removes the leading space. The SQL itself still uses sFelder
        ' unchanged.
        Dim felder() As String = Split(sFelder.ToUpper.Replace("TEMPKALENDER.", ""), ",")
        ' Example: with "*" and no condition the text is "SELECT * FROM tempkalender;". With the
        ' condition "Nummer > 5" it becomes "SELECT * FROM tempkalender WHERE Nummer > 5; ".
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then sql = "SELECT * FROM tempkalender;" Else sql = String.Format("SELECT * FROM tempkalender WHERE {0}; ", WhereBediengung)
        Else
            If WhereBediengung = String.Empty Then sql = String.Format("SELECT {0} FROM tempkalender;", sFelder) Else sql = String.Format("SELECT {0} FROM tempkalender WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' This assignment runs after the branch above and gives the final text in every case. For
        ' sFelder "*" it produces the same string as the first branch, because {0} is filled with
        ' "*". Under VB string comparison a WhereBediengung of Nothing also equals String.Empty,
        ' so Nothing means no WHERE clause.
        If WhereBediengung = String.Empty Then sql = String.Format("SELECT {0} FROM tempkalender;", sFelder) Else sql = String.Format("SELECT {0} FROM tempkalender WHERE {1}; ", sFelder, WhereBediengung)

        ' The container owns the reader. Using disposes it on every exit, including the early
        ' return for an empty result and any exception thrown while rows are mapped.
        Using ctn As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' With no rows the method returns the empty collection created above, never Nothing,
            ' so callers can bind or iterate without a null check.
            If Not ctn.Reader.HasRows Then
                Return results
            End If
            While ctn.Reader.Read()
                Dim Eintrag As New tempkalender
                ' The raw argument is compared exactly with "*". Something like "tempkalender.*"
                ' selects all columns in SQL, but it takes the else branch: its list becomes
                ' {"*"}, which matches no case, so every instance keeps its defaults apart from
                ' Database.
                If sFelder = "*" Then
                    ' In this path NULL checks use fixed ordinals 0 to 52, while values are read
                    ' by column name. The table's physical column order must therefore stay
                    ' Nummer, Datum, MA1 to MA50, TStamp. If a column is reordered or inserted, a
                    ' check tests a different column from the one being assigned.
                    If Not ctn.Reader.IsDBNull(0) Then
                        ' The indexer returns Object. With Option Strict Off it is converted to
                        ' Long at run time, and a value that can't be converted throws
                        ' InvalidCastException.
                        Eintrag.Nummer = ctn.Reader("Nummer")
                    End If

                    ' Ordinal 1 must be Datum for this check to guard the GetDateTime call that
                    ' follows it.
                    If Not ctn.Reader.IsDBNull(1) Then
                        ' Read by name as a date. A column that holds something other than a date
                        ' value raises an exception from the reader, which leaves the method
                        ' through the Using block.
                        Eintrag.Datum = ctn.Reader.GetDateTime("Datum")
                    End If

                    If Not ctn.Reader.IsDBNull(2) Then
                        ' The MA block runs from ordinal 2 (MA1) to 51 (MA50). Each check tests
                        ' position n + 1 and then reads the column named MAn, with the same
                        ' run-time conversion to Integer.
                        Eintrag.MA1 = ctn.Reader("MA1")
                    End If

                    If Not ctn.Reader.IsDBNull(3) Then
                        Eintrag.MA2 = ctn.Reader("MA2")
                    End If

                    If Not ctn.Reader.IsDBNull(4) Then
                        Eintrag.MA3 = ctn.Reader("MA3")
                    End If

                    If Not ctn.Reader.IsDBNull(5) Then
                        Eintrag.MA4 = ctn.Reader("MA4")
                    End If

                    If Not ctn.Reader.IsDBNull(6) Then
                        Eintrag.MA5 = ctn.Reader("MA5")
                    End If

                    If Not ctn.Reader.IsDBNull(7) Then
                        Eintrag.MA6 = ctn.Reader("MA6")
                    End If

                    If Not ctn.Reader.IsDBNull(8) Then
                        Eintrag.MA7 = ctn.Reader("MA7")
                    End If

                    If Not ctn.Reader.IsDBNull(9) Then
                        Eintrag.MA8 = ctn.Reader("MA8")
                    End If

                    If Not ctn.Reader.IsDBNull(10) Then
                        Eintrag.MA9 = ctn.Reader("MA9")
                    End If

                    If Not ctn.Reader.IsDBNull(11) Then
                        Eintrag.MA10 = ctn.Reader("MA10")
                    End If

                    If Not ctn.Reader.IsDBNull(12) Then
                        Eintrag.MA11 = ctn.Reader("MA11")
                    End If

                    If Not ctn.Reader.IsDBNull(13) Then
                        Eintrag.MA12 = ctn.Reader("MA12")
                    End If

                    If Not ctn.Reader.IsDBNull(14) Then
                        Eintrag.MA13 = ctn.Reader("MA13")
                    End If

                    If Not ctn.Reader.IsDBNull(15) Then
                        Eintrag.MA14 = ctn.Reader("MA14")
                    End If

                    If Not ctn.Reader.IsDBNull(16) Then
                        Eintrag.MA15 = ctn.Reader("MA15")
                    End If

                    If Not ctn.Reader.IsDBNull(17) Then
                        Eintrag.MA16 = ctn.Reader("MA16")
                    End If

                    If Not ctn.Reader.IsDBNull(18) Then
                        Eintrag.MA17 = ctn.Reader("MA17")
                    End If

                    If Not ctn.Reader.IsDBNull(19) Then
                        Eintrag.MA18 = ctn.Reader("MA18")
                    End If

                    If Not ctn.Reader.IsDBNull(20) Then
                        Eintrag.MA19 = ctn.Reader("MA19")
                    End If

                    If Not ctn.Reader.IsDBNull(21) Then
                        Eintrag.MA20 = ctn.Reader("MA20")
                    End If

                    If Not ctn.Reader.IsDBNull(22) Then
                        Eintrag.MA21 = ctn.Reader("MA21")
                    End If

                    If Not ctn.Reader.IsDBNull(23) Then
                        Eintrag.MA22 = ctn.Reader("MA22")
                    End If

                    If Not ctn.Reader.IsDBNull(24) Then
                        Eintrag.MA23 = ctn.Reader("MA23")
                    End If

                    If Not ctn.Reader.IsDBNull(25) Then
                        Eintrag.MA24 = ctn.Reader("MA24")
                    End If

                    If Not ctn.Reader.IsDBNull(26) Then
                        Eintrag.MA25 = ctn.Reader("MA25")
                    End If

                    If Not ctn.Reader.IsDBNull(27) Then
                        Eintrag.MA26 = ctn.Reader("MA26")
                    End If

                    If Not ctn.Reader.IsDBNull(28) Then
                        Eintrag.MA27 = ctn.Reader("MA27")
                    End If

                    If Not ctn.Reader.IsDBNull(29) Then
                        Eintrag.MA28 = ctn.Reader("MA28")
                    End If

                    If Not ctn.Reader.IsDBNull(30) Then
                        Eintrag.MA29 = ctn.Reader("MA29")
                    End If

                    If Not ctn.Reader.IsDBNull(31) Then
                        Eintrag.MA30 = ctn.Reader("MA30")
                    End If

                    If Not ctn.Reader.IsDBNull(32) Then
                        Eintrag.MA31 = ctn.Reader("MA31")
                    End If

                    If Not ctn.Reader.IsDBNull(33) Then
                        Eintrag.MA32 = ctn.Reader("MA32")
                    End If

                    If Not ctn.Reader.IsDBNull(34) Then
                        Eintrag.MA33 = ctn.Reader("MA33")
                    End If

                    If Not ctn.Reader.IsDBNull(35) Then
                        Eintrag.MA34 = ctn.Reader("MA34")
                    End If

                    If Not ctn.Reader.IsDBNull(36) Then
                        Eintrag.MA35 = ctn.Reader("MA35")
                    End If

                    If Not ctn.Reader.IsDBNull(37) Then
                        Eintrag.MA36 = ctn.Reader("MA36")
                    End If

                    If Not ctn.Reader.IsDBNull(38) Then
                        Eintrag.MA37 = ctn.Reader("MA37")
                    End If

                    If Not ctn.Reader.IsDBNull(39) Then
                        Eintrag.MA38 = ctn.Reader("MA38")
                    End If

                    If Not ctn.Reader.IsDBNull(40) Then
                        Eintrag.MA39 = ctn.Reader("MA39")
                    End If

                    If Not ctn.Reader.IsDBNull(41) Then
                        Eintrag.MA40 = ctn.Reader("MA40")
                    End If

                    If Not ctn.Reader.IsDBNull(42) Then
                        Eintrag.MA41 = ctn.Reader("MA41")
                    End If

                    If Not ctn.Reader.IsDBNull(43) Then
                        Eintrag.MA42 = ctn.Reader("MA42")
                    End If

                    If Not ctn.Reader.IsDBNull(44) Then
                        Eintrag.MA43 = ctn.Reader("MA43")
                    End If

                    If Not ctn.Reader.IsDBNull(45) Then
                        Eintrag.MA44 = ctn.Reader("MA44")
                    End If

                    If Not ctn.Reader.IsDBNull(46) Then
                        Eintrag.MA45 = ctn.Reader("MA45")
                    End If

                    If Not ctn.Reader.IsDBNull(47) Then
                        Eintrag.MA46 = ctn.Reader("MA46")
                    End If

                    If Not ctn.Reader.IsDBNull(48) Then
                        Eintrag.MA47 = ctn.Reader("MA47")
                    End If

                    If Not ctn.Reader.IsDBNull(49) Then
                        Eintrag.MA48 = ctn.Reader("MA48")
                    End If

                    If Not ctn.Reader.IsDBNull(50) Then
                        Eintrag.MA49 = ctn.Reader("MA49")
                    End If

                    If Not ctn.Reader.IsDBNull(51) Then
                        Eintrag.MA50 = ctn.Reader("MA50")
                    End If

                    ' Ordinal 52 is the last column this path expects. If the result has fewer
                    ' than 53 columns, the first out-of-range ordinal check throws before the row
                    ' is added.
                    If Not ctn.Reader.IsDBNull(52) Then
                        ' Assigned only when the column is non-NULL. Otherwise TStamp keeps the
                        ' minimum date from the constructor.
                        Eintrag.TStamp = ctn.Reader.GetDateTime("TStamp")
                    End If

                Else
                    ' Only names that appear in the list are mapped. Each one is looked up by
                    ' name, so the order of columns in the SELECT doesn't matter here. A name that
                    ' matches no case, such as an alias or an expression, is skipped silently and
                    ' leaves its property at the default. A name listed twice is assigned twice
                    ' and notifies twice.
                    For Each field As String In felder
                        ' Cases are uppercase because the list was uppercased. This is what makes
                        ' "nummer", "Nummer" and "NUMMER" in sFelder all reach the same case.
                        Select Case field.Trim
                            Case "NUMMER"
                                ' The reader's column name is "Nummer" even when sFelder listed it
                                ' as "tempkalender.Nummer", because the prefix only qualifies the
                                ' column. The stripped name in the list therefore matches both
                                ' this case and the column.
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("Nummer")) = False Then
                                    Eintrag.Nummer = ctn.Reader("Nummer")
                                End If

                            Case "DATUM"
                                ' Same NULL guard as the "*" path, but the position is resolved
                                ' with GetOrdinal, so a partial column list in any order works.
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("Datum")) = False Then
                                    Eintrag.Datum = ctn.Reader.GetDateTime("Datum")
                                End If

                            Case "MA1"
                                ' From here to MA50 every case has the same form: resolve the
                                ' ordinal, test for NULL, then read by name with run-time
                                ' conversion to Integer.
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA1")) = False Then
                                    Eintrag.MA1 = ctn.Reader("MA1")
                                End If

                            Case "MA2"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA2")) = False Then
                                    Eintrag.MA2 = ctn.Reader("MA2")
                                End If

                            Case "MA3"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA3")) = False Then
                                    Eintrag.MA3 = ctn.Reader("MA3")
                                End If

                            Case "MA4"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA4")) = False Then
                                    Eintrag.MA4 = ctn.Reader("MA4")
                                End If

                            Case "MA5"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA5")) = False Then
                                    Eintrag.MA5 = ctn.Reader("MA5")
                                End If

                            Case "MA6"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA6")) = False Then
                                    Eintrag.MA6 = ctn.Reader("MA6")
                                End If

                            Case "MA7"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA7")) = False Then
                                    Eintrag.MA7 = ctn.Reader("MA7")
                                End If

                            Case "MA8"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA8")) = False Then
                                    Eintrag.MA8 = ctn.Reader("MA8")
                                End If

                            Case "MA9"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA9")) = False Then
                                    Eintrag.MA9 = ctn.Reader("MA9")
                                End If

                            Case "MA10"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA10")) = False Then
                                    Eintrag.MA10 = ctn.Reader("MA10")
                                End If

                            Case "MA11"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA11")) = False Then
                                    Eintrag.MA11 = ctn.Reader("MA11")
                                End If

                            Case "MA12"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA12")) = False Then
                                    Eintrag.MA12 = ctn.Reader("MA12")
                                End If

                            Case "MA13"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA13")) = False Then
                                    Eintrag.MA13 = ctn.Reader("MA13")
                                End If

                            Case "MA14"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA14")) = False Then
                                    Eintrag.MA14 = ctn.Reader("MA14")
                                End If

                            Case "MA15"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA15")) = False Then
                                    Eintrag.MA15 = ctn.Reader("MA15")
                                End If

                            Case "MA16"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA16")) = False Then
                                    Eintrag.MA16 = ctn.Reader("MA16")
                                End If

                            Case "MA17"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA17")) = False Then
                                    Eintrag.MA17 = ctn.Reader("MA17")
                                End If

                            Case "MA18"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA18")) = False Then
                                    Eintrag.MA18 = ctn.Reader("MA18")
                                End If

                            Case "MA19"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA19")) = False Then
                                    Eintrag.MA19 = ctn.Reader("MA19")
                                End If

                            Case "MA20"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA20")) = False Then
                                    Eintrag.MA20 = ctn.Reader("MA20")
                                End If

                            Case "MA21"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA21")) = False Then
                                    Eintrag.MA21 = ctn.Reader("MA21")
                                End If

                            Case "MA22"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA22")) = False Then
                                    Eintrag.MA22 = ctn.Reader("MA22")
                                End If

                            Case "MA23"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA23")) = False Then
                                    Eintrag.MA23 = ctn.Reader("MA23")
                                End If

                            Case "MA24"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA24")) = False Then
                                    Eintrag.MA24 = ctn.Reader("MA24")
                                End If

                            Case "MA25"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA25")) = False Then
                                    Eintrag.MA25 = ctn.Reader("MA25")
                                End If

                            Case "MA26"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA26")) = False Then
                                    Eintrag.MA26 = ctn.Reader("MA26")
                                End If

                            Case "MA27"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA27")) = False Then
                                    Eintrag.MA27 = ctn.Reader("MA27")
                                End If

                            Case "MA28"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA28")) = False Then
                                    Eintrag.MA28 = ctn.Reader("MA28")
                                End If

                            Case "MA29"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA29")) = False Then
                                    Eintrag.MA29 = ctn.Reader("MA29")
                                End If

                            Case "MA30"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA30")) = False Then
                                    Eintrag.MA30 = ctn.Reader("MA30")
                                End If

                            Case "MA31"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA31")) = False Then
                                    Eintrag.MA31 = ctn.Reader("MA31")
                                End If

                            Case "MA32"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA32")) = False Then
                                    Eintrag.MA32 = ctn.Reader("MA32")
                                End If

                            Case "MA33"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA33")) = False Then
                                    Eintrag.MA33 = ctn.Reader("MA33")
                                End If

                            Case "MA34"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA34")) = False Then
                                    Eintrag.MA34 = ctn.Reader("MA34")
                                End If

                            Case "MA35"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA35")) = False Then
                                    Eintrag.MA35 = ctn.Reader("MA35")
                                End If

                            Case "MA36"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA36")) = False Then
                                    Eintrag.MA36 = ctn.Reader("MA36")
                                End If

                            Case "MA37"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA37")) = False Then
                                    Eintrag.MA37 = ctn.Reader("MA37")
                                End If

                            Case "MA38"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA38")) = False Then
                                    Eintrag.MA38 = ctn.Reader("MA38")
                                End If

                            Case "MA39"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA39")) = False Then
                                    Eintrag.MA39 = ctn.Reader("MA39")
                                End If

                            Case "MA40"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA40")) = False Then
                                    Eintrag.MA40 = ctn.Reader("MA40")
                                End If

                            Case "MA41"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA41")) = False Then
                                    Eintrag.MA41 = ctn.Reader("MA41")
                                End If

                            Case "MA42"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA42")) = False Then
                                    Eintrag.MA42 = ctn.Reader("MA42")
                                End If

                            Case "MA43"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA43")) = False Then
                                    Eintrag.MA43 = ctn.Reader("MA43")
                                End If

                            Case "MA44"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA44")) = False Then
                                    Eintrag.MA44 = ctn.Reader("MA44")
                                End If

                            Case "MA45"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA45")) = False Then
                                    Eintrag.MA45 = ctn.Reader("MA45")
                                End If

                            Case "MA46"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA46")) = False Then
                                    Eintrag.MA46 = ctn.Reader("MA46")
                                End If

                            Case "MA47"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA47")) = False Then
                                    Eintrag.MA47 = ctn.Reader("MA47")
                                End If

                            Case "MA48"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA48")) = False Then
                                    Eintrag.MA48 = ctn.Reader("MA48")
                                End If

                            Case "MA49"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA49")) = False Then
                                    Eintrag.MA49 = ctn.Reader("MA49")
                                End If

                            Case "MA50"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("MA50")) = False Then
                                    Eintrag.MA50 = ctn.Reader("MA50")
                                End If

                            ' The case label is the uppercased "TSTAMP", while GetOrdinal and
                            ' GetDateTime use "TStamp".
                            Case "TSTAMP"
                                If ctn.Reader.IsDBNull(ctn.Reader.GetOrdinal("TStamp")) = False Then
                                    Eintrag.TStamp = ctn.Reader.GetDateTime("TStamp")
                                End If

                        End Select
                    Next
                End If

                ' Each entry records the database object it was read from, in the inherited
                ' Database property, so later calls on that entry can use the same database.
                Eintrag.Database = Datenbank
                ' Entries are added in the order the reader returns them. This method adds no
                ' ORDER BY of its own.
                results.Add(Eintrag)
            End While
        End Using

        ' Reached after the last row. The collection is new on every call and isn't kept anywhere
        ' by this class.
        Return results
    End Function

    ''' <summary>
    ''' Saves this instance's Nummer, Datum and MA1 to MA50 as one statement and returns the Boolean
    ''' from ExecuteNonQuery. AnlegenWennNeu controls whether a missing row may be created.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The check uses the current Nummer before any new number is drawn. A new object is
        ' therefore checked against -1, and a new number is drawn only if no row with Nummer -1
        ' exists.
        Dim Exist As Boolean = altatec.Database.MySql.existsRecord("tempkalender", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        ' Three outcomes. Row missing and AnlegenWennNeu True gives an INSERT. Row present gives
        ' an UPDATE. Row missing and AnlegenWennNeu False also gives an UPDATE, whose WHERE
        ' matches no row, so nothing is written.
        If Exist = False And AnlegenWennNeu = True Then

            ' Only the sentinel -1 triggers numbering. A Nummer the caller set that has no row yet
            ' is inserted with that value as given.
            If Me.Nummer = -1 Then
                ' If(Datenbank, New Database) uses Datenbank unless it is Nothing, and otherwise a
                ' freshly created Database object. The counter is read from that object, while the
                ' INSERT itself still goes through Datenbank in ExecuteNonQuery.
                Dim db As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                ' The new number is assigned through the property, so Nummer raises its change
                ' notification before the INSERT runs. The instance keeps the new number whatever
                ' the INSERT returns.
                Me.Nummer = db.ZählerID("tempkalender")
            End If
            ' Values are joined into the text. Integers appear unquoted and Datum appears quoted
            ' in SqlDatum form. For example, Nummer 7 and MA1 3 give "VALUES (7, '", then the
            ' SqlDatum text, then "', 3, ..." and so on. The column list and the values list must
            ' stay in the same order, and TStamp is in neither.
            sql = "INSERT INTO tempkalender(Nummer, Datum, MA1, MA2, MA3, MA4, MA5, MA6, MA7, MA8, MA9, MA10, MA11, MA12, MA13, MA14, MA15, MA16, MA17, MA18, MA19, MA20, MA21, MA22, MA23, MA24, MA25, MA26, MA27, MA28, MA29, MA30, MA31, MA32, MA33, MA34, MA35, MA36, MA37, MA38, MA39, MA40, MA41, MA42, MA43, MA44, MA45, MA46, MA47, MA48, MA49, MA50) " _
               & "VALUES (" & Me.Nummer & ", '" & SqlDatum(Me.Datum) & "', " & Me.MA1 & ", " & Me.MA2 & ", " & Me.MA3 & ", " & Me.MA4 & ", " & Me.MA5 & ", " & Me.MA6 & ", " & Me.MA7 & ", " & Me.MA8 & ", " & Me.MA9 & ", " & Me.MA10 & ", " & Me.MA11 & ", " & Me.MA12 & ", " & Me.MA13 & ", " & Me.MA14 & ", " & Me.MA15 & ", " & Me.MA16 & ", " & Me.MA17 & ", " & Me.MA18 & ", " & Me.MA19 & ", " & Me.MA20 & ", " & Me.MA21 & ", " & Me.MA22 & ", " & Me.MA23 & ", " & Me.MA24 & ", " & Me.MA25 & ", " & Me.MA26 & ", " & Me.MA27 & ", " & Me.MA28 & ", " & Me.MA29 & ", " & Me.MA30 & ", " & Me.MA31 & ", " & Me.MA32 & ", " & Me.MA33 & ", " & Me.MA34 & ", " & Me.MA35 & ", " & Me.MA36 & ", " & Me.MA37 & ", " & Me.MA38 & ", " & Me.MA39 & ", " & Me.MA40 & ", " & Me.MA41 & ", " & Me.MA42 & ", " & Me.MA43 & ", " & Me.MA44 & ", " & Me.MA45 & ", " & Me.MA46 & ", " & Me.MA47 & ", " & Me.MA48 & ", " & Me.MA49 & ", " & Me.MA50 & ");"
        Else
            ' Nummer is set to the same value the WHERE clause matches, so this statement never
            ' changes a row's key. Every MA column and Datum is overwritten with the in-memory
            ' value, including defaults that were never loaded when the instance came from a
            ' partial column list.
            sql = "UPDATE tempkalender SET Nummer = " & Me.Nummer & ", Datum = '" & SqlDatum(Me.Datum) & "', MA1 = " & Me.MA1 & ", MA2 = " & Me.MA2 & ", MA3 = " & Me.MA3 & ", MA4 = " & Me.MA4 & ", MA5 = " & Me.MA5 & ", MA6 = " & Me.MA6 & ", MA7 = " & Me.MA7 & ", MA8 = " & Me.MA8 & ", MA9 = " & Me.MA9 & ", MA10 = " & Me.MA10 & ", MA11 = " & Me.MA11 & ", MA12 = " & Me.MA12 & ", MA13 = " & Me.MA13 & ", MA14 = " & Me.MA14 & ", MA15 = " & Me.MA15 & ", MA16 = " & Me.MA16 & ", MA17 = " & Me.MA17 & ", MA18 = " & Me.MA18 & ", MA19 = " & Me.MA19 & ", MA20 = " & Me.MA20 & ", MA21 = " & Me.MA21 & ", MA22 = " & Me.MA22 & ", MA23 = " & Me.MA23 & ", MA24 = " & Me.MA24 & ", MA25 = " & Me.MA25 & ", MA26 = " & Me.MA26 & ", MA27 = " & Me.MA27 & ", MA28 = " & Me.MA28 & ", MA29 = " & Me.MA29 & ", MA30 = " & Me.MA30 & ", MA31 = " & Me.MA31 & ", MA32 = " & Me.MA32 & ", MA33 = " & Me.MA33 & ", MA34 = " & Me.MA34 & ", MA35 = " & Me.MA35 & ", MA36 = " & Me.MA36 & ", MA37 = " & Me.MA37 & ", MA38 = " & Me.MA38 & ", MA39 = " & Me.MA39 & ", MA40 = " & Me.MA40 & ", MA41 = " & Me.MA41 & ", MA42 = " & Me.MA42 & ", MA43 = " & Me.MA43 & ", MA44 = " & Me.MA44 & ", MA45 = " & Me.MA45 & ", MA46 = " & Me.MA46 & ", MA47 = " & Me.MA47 & ", MA48 = " & Me.MA48 & ", MA49 = " & Me.MA49 & ", MA50 = " & Me.MA50 & " WHERE Nummer = " & Me.Nummer & ";"

        End If

        ' No exception handling here: errors from ExecuteNonQuery propagate to the caller, and its
        ' return value is passed through unchanged.
        Return altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
    End Function

    ''' <summary>
    ''' Deletes the row or rows whose Nummer equals this instance's Nummer and returns
    ''' ExecuteNonQuery's result. The instance itself isn't modified, so it can be written again
    ''' later with Update(True, ...), which then sees no existing row and inserts it.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' An instance still at -1 targets rows with Nummer -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempkalender WHERE Nummer = " & Me.Nummer, Datenbank)
    End Function
End Class
