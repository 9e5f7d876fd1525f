Imports altatec.Database
Imports altatec.MVVM
Imports Microsoft.VisualBasic.Strings
Imports MySql.Data.MySqlClient

''' <summary>
''' Maps rows of the MySQL table terminplaner to observable objects and writes single objects back
''' to it. Getterminplaner builds a SELECT from a field list and optional WHERE text, then reads it
''' through altatec.Database.MySql. It copies each non-null column into a new instance through the
''' property setters, so every filled property raises NotifyPropertyChanged. Update and Delete act
''' on the one row identified by Nummer. Update first checks whether that row exists, then builds
''' either an INSERT or an UPDATE by concatenation, escaping strings with SqlText and formatting
''' dates with SqlDatum. A Nummer of -1 means no row yet, and Update replaces it with a value from
''' the database's ZählerID counter before inserting.
''' </summary>
Public Class terminplaner
    Inherits EntitieBase

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and the first Update with
    ''' AnlegenWennNeu set allocates a number and inserts.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly instead of going through the properties, so an object
    ''' built this way raises no NotifyPropertyChanged events; the parameter order here does not
    ''' follow the INSERT column order used by Update.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal datum As Date, ByVal von As String, ByVal bis As String, ByVal anwender As String, ByVal betreff As String, ByVal ort As String, ByVal kategorie As String, ByVal errinnern As Integer, ByVal bemerkung As String, ByVal ue48 As Long, ByVal ue49 As Integer, ByVal ue50 As Long, ByVal entryid As String, ByVal geändertam As Date, ByVal emisnummer As Long, ByVal telefonnummer As String, ByVal privat As Integer, ByVal asp As String, ByVal olid As String, ByVal angelegtvon As String, ByVal angelegtam As Date, ByVal datumvon As String, ByVal datumbis As String, ByVal fahrt As String, ByVal tstamp As Date, ByVal taetigkeit As String, ByVal log As String, ByVal auftragsposangelegtjn As Integer, ByVal tid As String, ByVal schonerinnertjn As Integer)
        _Nummer = nummer
        _Datum = datum
        _Von = von
        _Bis = bis
        _Anwender = anwender
        _Betreff = betreff
        _Ort = ort
        _Kategorie = kategorie
        _Errinnern = errinnern
        _Bemerkung = bemerkung
        _Ue48 = ue48
        _Ue49 = ue49
        _Ue50 = ue50
        _EntryID = entryid
        _GeändertAm = geändertam
        ' The constructor parameter called emisnummer fills ALTATECNummer; the field-list loader
        ' likewise accepts either name for this property.
        _ALTATECNummer = emisnummer
        _Telefonnummer = telefonnummer
        _Privat = privat
        _ASP = asp
        _OLID = olid
        _AngelegtVon = angelegtvon
        _AngelegtAm = angelegtam
        _Datumvon = datumvon
        _Datumbis = datumbis
        _Fahrt = fahrt
        _TStamp = tstamp
        _Taetigkeit = taetigkeit
        _LOG = log
        _AuftragsPOSAngelegtJN = auftragsposangelegtjn
        _TID = tid
        _SchonErinnertJN = schonerinnertjn
    End Sub

#Region "Eigenschaften"

    ''' <summary>
    ''' Starts at -1 to mark an object without a stored row. Getterminplaner overwrites it when the
    ''' Nummer column is read and is not null. Update swaps it for a counter value only when it is
    ''' still -1 at insert time.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Every setter in this region raises NotifyPropertyChanged with the property name as a
            ' literal string, even when the new value equals the old one. Renaming a property
            ' therefore also means changing that string, or bound views stop refreshing.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Date fields default to Date.MinValue when the column is null or not selected. Update still
    ''' writes that default through SqlDatum, because it sends every mapped column.
    ''' </summary>
    Private _Datum As Date
    Public Property Datum() As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
    Private _Von As String
    Public Property Von() As String
        Get
            Return _Von
        End Get
        Set(ByVal value As String)
            _Von = value
            NotifyPropertyChanged("Von")
        End Set
    End Property
    Private _Bis As String
    Public Property Bis() As String
        Get
            Return _Bis
        End Get
        Set(ByVal value As String)
            _Bis = value
            NotifyPropertyChanged("Bis")
        End Set
    End Property
    Private _Anwender As String
    Public Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property
    Private _Betreff As String
    Public Property Betreff() As String
        Get
            Return _Betreff
        End Get
        Set(ByVal value As String)
            _Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property
    Private _Ort As String
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    Private _Kategorie As String
    Public Property Kategorie() As String
        Get
            Return _Kategorie
        End Get
        Set(ByVal value As String)
            _Kategorie = value
            NotifyPropertyChanged("Kategorie")
        End Set
    End Property
    ''' <summary>
    ''' Integer and Long properties such as this one are written unquoted into the SQL by Update,
    ''' relying on their ToString output being plain digits with an optional minus sign.
    ''' </summary>
    Private _Errinnern As Integer
    Public Property Errinnern() As Integer
        Get
            Return _Errinnern
        End Get
        Set(ByVal value As Integer)
            _Errinnern = value
            NotifyPropertyChanged("Errinnern")
        End Set
    End Property
    Private _Bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    Private _Ue48 As Long
    Public Property Ue48() As Long
        Get
            Return _Ue48
        End Get
        Set(ByVal value As Long)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property
    Private _Ue49 As Integer
    Public Property Ue49() As Integer
        Get
            Return _Ue49
        End Get
        Set(ByVal value As Integer)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property
    Private _Ue50 As Long
    Public Property Ue50() As Long
        Get
            Return _Ue50
        End Get
        Set(ByVal value As Long)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property
    Private _EntryID As String
    Public Property EntryID() As String
        Get
            Return _EntryID
        End Get
        Set(ByVal value As String)
            _EntryID = value
            NotifyPropertyChanged("EntryID")
        End Set
    End Property
    Private _GeändertAm As Date
    Public Property GeändertAm() As Date
        Get
            Return _GeändertAm
        End Get
        Set(ByVal value As Date)
            _GeändertAm = value
            NotifyPropertyChanged("GeändertAm")
        End Set
    End Property
    ''' <summary>
    ''' Holds the value of the ALTATECNummer column whichever of the two accepted field names was
    ''' requested in Getterminplaner.
    ''' </summary>
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Private _Telefonnummer As String
    Public Property Telefonnummer() As String
        Get
            Return _Telefonnummer
        End Get
        Set(ByVal value As String)
            _Telefonnummer = value
            NotifyPropertyChanged("Telefonnummer")
        End Set
    End Property
    ''' <summary>
    ''' Stored as Integer and written unquoted, like the other Integer columns, so any numeric value
    ''' the column accepts passes through unchanged.
    ''' </summary>
    Private _Privat As Integer
    Public Property Privat() As Integer
        Get
            Return _Privat
        End Get
        Set(ByVal value As Integer)
            _Privat = value
            NotifyPropertyChanged("Privat")
        End Set
    End Property
    Private _ASP As String
    Public Property ASP() As String
        Get
            Return _ASP
        End Get
        Set(ByVal value As String)
            _ASP = value
            NotifyPropertyChanged("ASP")
        End Set
    End Property
    Private _OLID As String
    Public Property OLID() As String
        Get
            Return _OLID
        End Get
        Set(ByVal value As String)
            _OLID = value
            NotifyPropertyChanged("OLID")
        End Set
    End Property
    Private _AngelegtVon As String
    Public Property AngelegtVon() As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property
    Private _AngelegtAm As Date
    Public Property AngelegtAm() As Date
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal value As Date)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property
    Private _Datumvon As String
    Public Property Datumvon() As String
        Get
            Return _Datumvon
        End Get
        Set(ByVal value As String)
            _Datumvon = value
            NotifyPropertyChanged("Datumvon")
        End Set
    End Property
    Private _Datumbis As String
    Public Property Datumbis() As String
        Get
            Return _Datumbis
        End Get
        Set(ByVal value As String)
            _Datumbis = value
            NotifyPropertyChanged("Datumbis")
        End Set
    End Property
    Private _Fahrt As String
    Public Property Fahrt() As String
        Get
            Return _Fahrt
        End Get
        Set(ByVal value As String)
            _Fahrt = value
            NotifyPropertyChanged("Fahrt")
        End Set
    End Property
    ''' <summary>
    ''' Filled by both loading branches. Unlike the other fields, it is not part of the column lists
    ''' that Update builds.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Private _Taetigkeit As String
    Public Property Taetigkeit() As String
        Get
            Return _Taetigkeit
        End Get
        Set(ByVal value As String)
            _Taetigkeit = value
            NotifyPropertyChanged("Taetigkeit")
        End Set
    End Property
    Private _LOG As String
    Public Property LOG() As String
        Get
            Return _LOG
        End Get
        Set(ByVal value As String)
            _LOG = value
            NotifyPropertyChanged("LOG")
        End Set
    End Property
    Private _AuftragsPOSAngelegtJN As Integer
    Public Property AuftragsPOSAngelegtJN() As Integer
        Get
            Return _AuftragsPOSAngelegtJN
        End Get
        Set(ByVal value As Integer)
            _AuftragsPOSAngelegtJN = value
            NotifyPropertyChanged("AuftragsPOSAngelegtJN")
        End Set
    End Property
    Private _TID As String
    Public Property TID() As String
        Get
            Return _TID
        End Get
        Set(ByVal value As String)
            _TID = value
            NotifyPropertyChanged("TID")
        End Set
    End Property
    Private _SchonErinnertJN As Integer
    Public Property SchonErinnertJN() As Integer
        Get
            Return _SchonErinnertJN
        End Get
        Set(ByVal value As Integer)
            _SchonErinnertJN = value
            NotifyPropertyChanged("SchonErinnertJN")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns one new terminplaner per row read, and an empty collection rather than Nothing when
    ''' nothing matches. sFelder is either "*" or a comma-separated column list. It must not be
    ''' Nothing, because it is upper-cased before any other check. WhereBediengung is inserted
    ''' verbatim after WHERE. An empty string means no filter, and so does Nothing, because VB's =
    ''' operator treats Nothing as equal to String.Empty.
    ''' </summary>
    Public Function Getterminplaner(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of terminplaner)
        Dim terminplanerColl As New ObjectModel.ObservableCollection(Of terminplaner)
        altatecClient.Init(Nothing)

        Dim SQlString As String = String.Empty

        ' Normalises the list only for matching against the Case labels below; the SQL still uses
        ' sFelder as passed. For example, "terminplaner.Nummer, Betreff" becomes "NUMMER" and "
        ' BETREFF", and the Trim in the loop turns the second into "BETREFF". The text is
        ' upper-cased first, so the table prefix is removed whatever its letter case.
        Dim FelderArray() As String = Split(sFelder.ToUpper.Replace("TERMINPLANER.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQlString = "SELECT * FROM terminplaner;"
            Else
                SQlString = String.Format("SELECT * FROM terminplaner WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQlString = String.Format("SELECT {0} FROM terminplaner;", sFelder)
            Else
                SQlString = String.Format("SELECT {0} FROM terminplaner WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            SQlString = String.Format("SELECT {0} FROM terminplaner;", sFelder)
        Else
            SQlString = String.Format("SELECT {0} FROM terminplaner WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and the reader with it, both when the loop ends
        ' and when an exception escapes, for example from a failed cast inside the loop.
        Using MySqlContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQlString, Datenbank)
            ' Without rows the loop is skipped entirely and the collection returned below stays
            ' empty.
            If MySqlContainer.Reader.HasRows Then
                Do While MySqlContainer.Reader.Read
                    ' Each row gets a fresh object starting from defaults. Columns that are null
                    ' or not selected keep -1 for Nummer, Nothing for strings, 0 for other numbers
                    ' and Date.MinValue for dates.
                    Dim neuterminplaner As New terminplaner
                    ' The "*" branch tests nulls by position 0 to 30 but reads values by column
                    ' name. It therefore depends on the table's columns appearing in exactly this
                    ' order. If a column were inserted or reordered, the null test would look at a
                    ' different column than the one being read.
                    If sFelder = "*" Then
                        If MySqlContainer.Reader.IsDBNull(0) = False Then
                            ' CType applies VB conversion rules to the boxed value, so any numeric
                            ' column type that fits in a Long converts; a value that cannot be
                            ' converted throws and ends the whole read.
                            neuterminplaner.Nummer = CType(MySqlContainer.Reader("Nummer"), Long)
                        End If
                        If MySqlContainer.Reader.IsDBNull(1) = False Then
                            neuterminplaner.Datum = MySqlContainer.Reader.GetDateTime("Datum")
                        End If
                        If MySqlContainer.Reader.IsDBNull(2) = False Then
                            ' Nulls are skipped rather than converted, so a null string column
                            ' leaves the property as Nothing instead of an empty string.
                            neuterminplaner.Von = MySqlContainer.Reader("Von").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(3) = False Then
                            neuterminplaner.Bis = MySqlContainer.Reader("Bis").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(4) = False Then
                            neuterminplaner.Anwender = MySqlContainer.Reader("Anwender").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(5) = False Then
                            neuterminplaner.Betreff = MySqlContainer.Reader("Betreff").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(6) = False Then
                            neuterminplaner.Ort = MySqlContainer.Reader("Ort").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(7) = False Then
                            neuterminplaner.Kategorie = MySqlContainer.Reader("Kategorie").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(8) = False Then
                            ' Integer targets can overflow. A column value above 2147483647 makes
                            ' CType throw OverflowException, and no collection is returned.
                            neuterminplaner.Errinnern = CType(MySqlContainer.Reader("Errinnern"), Integer)
                        End If
                        If MySqlContainer.Reader.IsDBNull(9) = False Then
                            neuterminplaner.Bemerkung = MySqlContainer.Reader("Bemerkung").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(10) = False Then
                            neuterminplaner.Ue48 = CType(MySqlContainer.Reader("Ue48"), Long)
                        End If
                        If MySqlContainer.Reader.IsDBNull(11) = False Then
                            neuterminplaner.Ue49 = CType(MySqlContainer.Reader("Ue49"), Integer)
                        End If
                        If MySqlContainer.Reader.IsDBNull(12) = False Then
                            neuterminplaner.Ue50 = CType(MySqlContainer.Reader("Ue50"), Long)
                        End If
                        If MySqlContainer.Reader.IsDBNull(13) = False Then
                            neuterminplaner.EntryID = MySqlContainer.Reader("EntryID").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(14) = False Then
                            ' The column is looked up by its umlaut spelling, so the result set
                            ' must name it exactly GeändertAm.
                            neuterminplaner.GeändertAm = MySqlContainer.Reader.GetDateTime("GeändertAm")
                        End If
                        If MySqlContainer.Reader.IsDBNull(15) = False Then
                            neuterminplaner.ALTATECNummer = CType(MySqlContainer.Reader("ALTATECNummer"), Long)
                        End If
                        If MySqlContainer.Reader.IsDBNull(16) = False Then
                            neuterminplaner.Telefonnummer = MySqlContainer.Reader("Telefonnummer").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(17) = False Then
                            neuterminplaner.Privat = CType(MySqlContainer.Reader("Privat"), Integer)
                        End If
                        If MySqlContainer.Reader.IsDBNull(18) = False Then
                            neuterminplaner.ASP = MySqlContainer.Reader("ASP").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(19) = False Then
                            neuterminplaner.OLID = MySqlContainer.Reader("OLID").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(20) = False Then
                            neuterminplaner.AngelegtVon = MySqlContainer.Reader("AngelegtVon").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(21) = False Then
                            neuterminplaner.AngelegtAm = MySqlContainer.Reader.GetDateTime("AngelegtAm")
                        End If
                        If MySqlContainer.Reader.IsDBNull(22) = False Then
                            neuterminplaner.Datumvon = MySqlContainer.Reader("Datumvon").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(23) = False Then
                            neuterminplaner.Datumbis = MySqlContainer.Reader("Datumbis").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(24) = False Then
                            neuterminplaner.Fahrt = MySqlContainer.Reader("Fahrt").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(25) = False Then
                            neuterminplaner.TStamp = MySqlContainer.Reader.GetDateTime("TStamp")
                        End If
                        If MySqlContainer.Reader.IsDBNull(26) = False Then
                            neuterminplaner.Taetigkeit = MySqlContainer.Reader("Taetigkeit").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(27) = False Then
                            ' The LOG column is read as text with ToString, like the other string
                            ' columns in this branch.
                            neuterminplaner.LOG = MySqlContainer.Reader("LOG").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(28) = False Then
                            neuterminplaner.AuftragsPOSAngelegtJN = CType(MySqlContainer.Reader("AuftragsPOSAngelegtJN"), Integer)
                        End If
                        If MySqlContainer.Reader.IsDBNull(29) = False Then
                            neuterminplaner.TID = MySqlContainer.Reader("TID").ToString
                        End If
                        If MySqlContainer.Reader.IsDBNull(30) = False Then
                            ' Position 30 is the last column this branch expects; extra columns
                            ' beyond it are ignored.
                            neuterminplaner.SchonErinnertJN = CType(MySqlContainer.Reader("SchonErinnertJN"), Integer)
                        End If
                    Else
                        ' Each listed name is matched separately. Names without a Case label, such
                        ' as expressions or misspellings, are skipped without error, and a name
                        ' listed twice just reads the same column again.
                        For Each sFeld As String In FelderArray
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the current result,
                                    ' so the order of names in sFelder does not have to match any
                                    ' table order.
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Nummer")) = False Then
                                        neuterminplaner.Nummer = CType(MySqlContainer.Reader("Nummer"), Long)
                                    End If
                                Case "DATUM"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Datum")) = False Then
                                        neuterminplaner.Datum = MySqlContainer.Reader.GetDateTime("Datum")
                                    End If
                                Case "VON"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Von")) = False Then
                                        neuterminplaner.Von = MySqlContainer.Reader("Von").ToString
                                    End If
                                Case "BIS"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Bis")) = False Then
                                        neuterminplaner.Bis = MySqlContainer.Reader("Bis").ToString
                                    End If
                                Case "ANWENDER"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Anwender")) = False Then
                                        neuterminplaner.Anwender = MySqlContainer.Reader("Anwender").ToString
                                    End If
                                Case "BETREFF"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Betreff")) = False Then
                                        neuterminplaner.Betreff = MySqlContainer.Reader("Betreff").ToString
                                    End If
                                Case "ORT"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Ort")) = False Then
                                        neuterminplaner.Ort = MySqlContainer.Reader("Ort").ToString
                                    End If
                                Case "KATEGORIE"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Kategorie")) = False Then
                                        neuterminplaner.Kategorie = MySqlContainer.Reader("Kategorie").ToString
                                    End If
                                Case "ERRINNERN"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Errinnern")) = False Then
                                        neuterminplaner.Errinnern = CType(MySqlContainer.Reader("Errinnern"), Integer)
                                    End If
                                Case "BEMERKUNG"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Bemerkung")) = False Then
                                        neuterminplaner.Bemerkung = MySqlContainer.Reader("Bemerkung").ToString
                                    End If
                                Case "UE48"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Ue48")) = False Then
                                        neuterminplaner.Ue48 = CType(MySqlContainer.Reader("Ue48"), Long)
                                    End If
                                Case "UE49"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Ue49")) = False Then
                                        neuterminplaner.Ue49 = CType(MySqlContainer.Reader("Ue49"), Integer)
                                    End If
                                Case "UE50"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Ue50")) = False Then
                                        neuterminplaner.Ue50 = CType(MySqlContainer.Reader("Ue50"), Long)
                                    End If
                                Case "ENTRYID"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("EntryID")) = False Then
                                        neuterminplaner.EntryID = MySqlContainer.Reader("EntryID").ToString
                                    End If
                                ' The label carries an upper-case umlaut because the list was
                                ' upper-cased with ToUpper, which turns ä into Ä.
                                Case "GEÄNDERTAM"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("GeändertAm")) = False Then
                                        neuterminplaner.GeändertAm = MySqlContainer.Reader.GetDateTime("GeändertAm")
                                    End If
                                ' Both spellings fill the same property, and in both cases the
                                ' value is read from the column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("ALTATECNummer")) = False Then
                                        neuterminplaner.ALTATECNummer = CType(MySqlContainer.Reader("ALTATECNummer"), Long)
                                    End If
                                Case "TELEFONNUMMER"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Telefonnummer")) = False Then
                                        neuterminplaner.Telefonnummer = MySqlContainer.Reader("Telefonnummer").ToString
                                    End If
                                Case "PRIVAT"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Privat")) = False Then
                                        neuterminplaner.Privat = CType(MySqlContainer.Reader("Privat"), Integer)
                                    End If
                                Case "ASP"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("ASP")) = False Then
                                        neuterminplaner.ASP = MySqlContainer.Reader("ASP").ToString
                                    End If
                                Case "OLID"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("OLID")) = False Then
                                        neuterminplaner.OLID = MySqlContainer.Reader("OLID").ToString
                                    End If
                                Case "ANGELEGTVON"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("AngelegtVon")) = False Then
                                        neuterminplaner.AngelegtVon = MySqlContainer.Reader("AngelegtVon").ToString
                                    End If
                                Case "ANGELEGTAM"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("AngelegtAm")) = False Then
                                        neuterminplaner.AngelegtAm = MySqlContainer.Reader.GetDateTime("AngelegtAm")
                                    End If
                                Case "DATUMVON"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Datumvon")) = False Then
                                        neuterminplaner.Datumvon = MySqlContainer.Reader("Datumvon").ToString
                                    End If
                                Case "DATUMBIS"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Datumbis")) = False Then
                                        neuterminplaner.Datumbis = MySqlContainer.Reader("Datumbis").ToString
                                    End If
                                Case "FAHRT"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Fahrt")) = False Then
                                        neuterminplaner.Fahrt = MySqlContainer.Reader("Fahrt").ToString
                                    End If
                                Case "TSTAMP"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("TStamp")) = False Then
                                        neuterminplaner.TStamp = MySqlContainer.Reader.GetDateTime("TStamp")
                                    End If
                                Case "TAETIGKEIT"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("Taetigkeit")) = False Then
                                        neuterminplaner.Taetigkeit = MySqlContainer.Reader("Taetigkeit").ToString
                                    End If
                                Case "LOG"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("LOG")) = False Then
                                        neuterminplaner.LOG = MySqlContainer.Reader("LOG").ToString
                                    End If
                                Case "AUFTRAGSPOSANGELEGTJN"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("AuftragsPOSAngelegtJN")) = False Then
                                        neuterminplaner.AuftragsPOSAngelegtJN = CType(MySqlContainer.Reader("AuftragsPOSAngelegtJN"), Integer)
                                    End If
                                Case "TID"
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("TID")) = False Then
                                        neuterminplaner.TID = MySqlContainer.Reader("TID").ToString
                                    End If
                                Case "SCHONERINNERTJN"
                                    ' Like every branch here, the null test and the read use the
                                    ' same column name, so a column that was not selected makes
                                    ' GetOrdinal throw.
                                    If MySqlContainer.Reader.IsDBNull(MySqlContainer.Reader.GetOrdinal("SchonErinnertJN")) = False Then
                                        neuterminplaner.SchonErinnertJN = CType(MySqlContainer.Reader("SchonErinnertJN"), Integer)
                                    End If
                            End Select
                        Next
                    End If

                    ' Records on each loaded object the Database it came from.
                    neuterminplaner.Database = Datenbank
                    terminplanerColl.Add(neuterminplaner)
                Loop
            End If
        End Using
        ' The collection is built fresh on every call, so each call queries the database again.
        Return terminplanerColl
    End Function

    ''' <summary>
    ''' Prepares a string for a single-quoted SQL literal. Nothing becomes an empty string, so a
    ''' null property is written as '' rather than NULL. MySqlHelper.EscapeString backslash-escapes
    ''' quotes and backslashes, so it's becomes it\'s and cannot close the literal early.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(wert)
    End Function

    ''' <summary>
    ''' Writes the whole object to the row with this Nummer. An INSERT is built only when no such
    ''' row exists and AnlegenWennNeu is True. Every other combination builds an UPDATE, so a
    ''' missing row with AnlegenWennNeu False leads to an UPDATE that matches no row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check runs before any number is allocated, so an object still at -1 is
        ' looked up under -1.
        Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("terminplaner", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If vorhanden = False And AnlegenWennNeu = True Then
            ' If Datenbank is Nothing, the If operator supplies a new Database, and the counter is
            ' read from that. Setting Nummer through its property raises NotifyPropertyChanged.
            ' The new number stays on the object even if the statement later fails.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("terminplaner")
            ' Values follow the column list position by position. Numbers go in unquoted, strings
            ' through SqlText and dates through SqlDatum inside single quotes. For example, Nummer
            ' 42 with Betreff it's yields VALUES (42, ... 'it\'s' ...). Adding a column means
            ' editing the column list and the value list at the same position.
            sql = "INSERT INTO terminplaner(Nummer, Datum, Von, Bis, Anwender, Betreff, Ort, Kategorie, Errinnern, Bemerkung, Ue48, Ue49, Ue50, EntryID, GeändertAm, ALTATECNummer, Telefonnummer, Privat, ASP, OLID, AngelegtVon, AngelegtAm, Datumvon, Datumbis, Fahrt, Taetigkeit, LOG, AuftragsPOSAngelegtJN, TID, SchonErinnertJN) VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(Von) & "', '" & SqlText(Bis) & "', '" & SqlText(Anwender) & "', '" & SqlText(Betreff) & "', '" & SqlText(Ort) & "', '" & SqlText(Kategorie) & "', " & Errinnern & ", '" & SqlText(Bemerkung) & "', " & Ue48 & ", " & Ue49 & ", " & Ue50 & ", '" & SqlText(EntryID) & "', '" & SqlDatum(GeändertAm) & "', " & ALTATECNummer & ", '" & SqlText(Telefonnummer) & "', " & Privat & ", '" & SqlText(ASP) & "', '" & SqlText(OLID) & "', '" & SqlText(AngelegtVon) & "', '" & SqlDatum(AngelegtAm) & "', '" & SqlText(Datumvon) & "', '" & SqlText(Datumbis) & "', '" & SqlText(Fahrt) & "', '" & SqlText(Taetigkeit) & "', '" & SqlText(LOG) & "', " & AuftragsPOSAngelegtJN & ", '" & SqlText(TID) & "', " & SchonErinnertJN & ");"
        Else
            ' Sets Nummer to the same value it matches in WHERE, so this statement never moves a
            ' row to another number. Every other mapped column is overwritten, and strings that
            ' are Nothing are written as ''.
            sql = "UPDATE terminplaner SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "', Von = '" & SqlText(Von) & "', Bis = '" & SqlText(Bis) & "', Anwender = '" & SqlText(Anwender) & "', Betreff = '" & SqlText(Betreff) & "', Ort = '" & SqlText(Ort) & "', Kategorie = '" & SqlText(Kategorie) & "', Errinnern = " & Errinnern & ", Bemerkung = '" & SqlText(Bemerkung) & "', Ue48 = " & Ue48 & ", Ue49 = " & Ue49 & ", Ue50 = " & Ue50 & ", EntryID = '" & SqlText(EntryID) & "', GeändertAm = '" & SqlDatum(GeändertAm) & "', ALTATECNummer = " & ALTATECNummer & ", Telefonnummer = '" & SqlText(Telefonnummer) & "', Privat = " & Privat & ", ASP = '" & SqlText(ASP) & "', OLID = '" & SqlText(OLID) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', AngelegtAm = '" & SqlDatum(AngelegtAm) & "', Datumvon = '" & SqlText(Datumvon) & "', Datumbis = '" & SqlText(Datumbis) & "', Fahrt = '" & SqlText(Fahrt) & "', Taetigkeit = '" & SqlText(Taetigkeit) & "', LOG = '" & SqlText(LOG) & "', AuftragsPOSAngelegtJN = " & AuftragsPOSAngelegtJN & ", TID = '" & SqlText(TID) & "', SchonErinnertJN = " & SchonErinnertJN & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True,
        ' so the caller gets a Boolean rather than a count.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes the row whose Nummer matches the current value and leaves the object unchanged. A
    ''' later Update with AnlegenWennNeu True finds no row and inserts it again under the same
    ''' number.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Nummer is a Long, so concatenating it produces only digits and an optional minus sign in
        ' the WHERE clause, and the result is converted to Boolean the same way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM terminplaner WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
