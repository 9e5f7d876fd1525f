Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
''' <summary>
''' Holds one row of the artikelkunde table as an entity for binding: each column has a backing
''' field and a property whose setter notifies listeners. The Datenbankoperation region loads rows
''' into new instances, writes an instance back with INSERT or UPDATE keyed on Nummer, and deletes
''' by Nummer. Getartikelkunde is an instance method, but it neither reads nor changes the instance
''' it is called on; it returns fresh objects.
''' </summary>
Public Class artikelkunde
    Inherits EntitieBase
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1, numbers are 0, strings are Nothing
    ''' and dates are Date.MinValue. Update reads -1 as "no key yet" and draws a new key from
    ''' ZählerID before inserting.
    ''' </summary>
    Public Sub New()

        MyBase.New()
    End Sub
    ''' <summary>
    ''' Copies each column value straight into the backing fields rather than through the
    ''' properties, so no NotifyPropertyChanged call is made while the object is built. The
    ''' parameter order follows the column order that the "*" branch of Getartikelkunde expects,
    ''' with TStamp between Abschlussmenge and StaffelK1. No Database is assigned here, unlike
    ''' objects returned by Getartikelkunde.
    ''' </summary>
    Public Sub New(nummer As Long, artikelnummer As Long, kundennummer As Long, kdnpreis As String, kdnpreiseuro As String, fb1 As String, fb2 As String, bemerkung1 As String, bemerkung2 As String, bemerkung3 As String, artikelnummerkunde As String, rabatt As Double, artikelzusatz As String, gueltigvon As Date, gueltigbis As Date, abschlussmenge As String, tstamp As Date, staffelk1 As Long, staffelk2 As Long, staffelk3 As Long, staffelk4 As Long, staffelk5 As Long, preisk1 As Double, preisk2 As Double, preisk3 As Double, preisk4 As Double, preisk5 As Double, mindest_db As Double, angelegtam As Date, angelegtvon As String, geändertam As Date, geändertvon As String)

        ' Passing -1 keeps the "new record" meaning for Update; any other value is used as the key
        ' exactly as given.
        _Nummer = nummer
        _Artikelnummer = artikelnummer
        _Kundennummer = kundennummer
        _KdnPreis = kdnpreis
        _KdnPreisEuro = kdnpreiseuro
        _FB1 = fb1
        _FB2 = fb2
        _Bemerkung1 = bemerkung1
        _Bemerkung2 = bemerkung2
        _Bemerkung3 = bemerkung3
        _ArtikelnummerKunde = artikelnummerkunde
        _Rabatt = rabatt
        _Artikelzusatz = artikelzusatz
        _GueltigVon = gueltigvon
        _GueltigBis = gueltigbis
        _Abschlussmenge = abschlussmenge
        ' TStamp is kept on the object, but neither the INSERT nor the UPDATE built in Update
        ' writes it, so a value set here is never sent back to the table.
        _TStamp = tstamp
        _StaffelK1 = staffelk1
        _StaffelK2 = staffelk2
        _StaffelK3 = staffelk3
        _StaffelK4 = staffelk4
        _StaffelK5 = staffelk5
        _PreisK1 = preisk1
        _PreisK2 = preisk2
        _PreisK3 = preisk3
        _PreisK4 = preisk4
        _PreisK5 = preisk5
        _Mindest_DB = mindest_db
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeändertAm = geändertam
        _GeändertVon = geändertvon
    End Sub
    ''' <summary>
    ''' -1 marks an object that has no key yet. Update replaces it with the next ZählerID value when
    ''' inserting, and Delete with a -1 key only removes a row whose Nummer is -1.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' The key column: Getartikelkunde fills it from the Nummer column, and Update and Delete use
    ''' it in existsRecord and in their WHERE clauses.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' Every setter in this class stores the value and then notifies with its own property
            ' name without comparing to the old value, so assigning the same value again still
            ' raises a notification. The name string must match the property name exactly,
            ' including the umlaut in GeändertAm and GeändertVon, for listeners that look the
            ' property up by that name.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _Artikelnummer As Long
    Public Property Artikelnummer As Long
        Get
            Return _Artikelnummer
        End Get
        Set(value As Long)
            _Artikelnummer = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property
    Private _Kundennummer As Long
    Public Property Kundennummer As Long
        Get
            Return _Kundennummer
        End Get
        Set(value As Long)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property
    ''' <summary>
    ''' Held as text even though it is a price: Update wraps it in quotes through SqlText, unlike
    ''' the numeric Rabatt and PreisK columns.
    ''' </summary>
    Private _KdnPreis As String
    Public Property KdnPreis As String
        Get
            Return _KdnPreis
        End Get
        Set(value As String)
            _KdnPreis = value
            NotifyPropertyChanged("KdnPreis")
        End Set
    End Property
    Private _KdnPreisEuro As String
    Public Property KdnPreisEuro As String
        Get
            Return _KdnPreisEuro
        End Get
        Set(value As String)
            _KdnPreisEuro = value
            NotifyPropertyChanged("KdnPreisEuro")
        End Set
    End Property
    Private _FB1 As String
    Public Property FB1 As String
        Get
            Return _FB1
        End Get
        Set(value As String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
    End Property
    Private _FB2 As String
    Public Property FB2 As String
        Get
            Return _FB2
        End Get
        Set(value As String)
            _FB2 = value
            NotifyPropertyChanged("FB2")
        End Set
    End Property
    Private _Bemerkung1 As String
    Public Property Bemerkung1 As String
        Get
            Return _Bemerkung1
        End Get
        Set(value As String)
            _Bemerkung1 = value
            NotifyPropertyChanged("Bemerkung1")
        End Set
    End Property
    Private _Bemerkung2 As String
    Public Property Bemerkung2 As String
        Get
            Return _Bemerkung2
        End Get
        Set(value As String)
            _Bemerkung2 = value
            NotifyPropertyChanged("Bemerkung2")
        End Set
    End Property
    Private _Bemerkung3 As String
    Public Property Bemerkung3 As String
        Get
            Return _Bemerkung3
        End Get
        Set(value As String)
            _Bemerkung3 = value
            NotifyPropertyChanged("Bemerkung3")
        End Set
    End Property
    Private _ArtikelnummerKunde As String
    Public Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property
    ''' <summary>
    ''' Double columns such as this one are read with CType from the reader's boxed value and
    ''' written unquoted through SqlZahl.
    ''' </summary>
    Private _Rabatt As Double
    Public Property Rabatt As Double
        Get
            Return _Rabatt
        End Get
        Set(value As Double)
            _Rabatt = value
            NotifyPropertyChanged("Rabatt")
        End Set
    End Property
    Private _Artikelzusatz As String
    Public Property Artikelzusatz As String
        Get
            Return _Artikelzusatz
        End Get
        Set(value As String)
            _Artikelzusatz = value
            NotifyPropertyChanged("Artikelzusatz")
        End Set
    End Property
    Private _GueltigVon As Date
    Public Property GueltigVon As Date
        Get
            Return _GueltigVon
        End Get
        Set(value As Date)
            _GueltigVon = value
            NotifyPropertyChanged("GueltigVon")
        End Set
    End Property
    Private _GueltigBis As Date
    Public Property GueltigBis As Date
        Get
            Return _GueltigBis
        End Get
        Set(value As Date)
            _GueltigBis = value
            NotifyPropertyChanged("GueltigBis")
        End Set
    End Property
    ''' <summary>
    ''' Text column: the loader reads it with ToString, and Update quotes it through SqlText, so a
    ''' Nothing value is stored as an empty string.
    ''' </summary>
    Private _Abschlussmenge As String
    Public Property Abschlussmenge As String
        Get
            Return _Abschlussmenge
        End Get
        Set(value As String)
            _Abschlussmenge = value
            NotifyPropertyChanged("Abschlussmenge")
        End Set
    End Property
    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' The five StaffelK values and the five PreisK values are each read, inserted and updated one
    ''' by one; this class applies no relationship or ordering between them.
    ''' </summary>
    Private _StaffelK1 As Long
    Public Property StaffelK1 As Long
        Get
            Return _StaffelK1
        End Get
        Set(value As Long)
            _StaffelK1 = value
            NotifyPropertyChanged("StaffelK1")
        End Set
    End Property
    Private _StaffelK2 As Long
    Public Property StaffelK2 As Long
        Get
            Return _StaffelK2
        End Get
        Set(value As Long)
            _StaffelK2 = value
            NotifyPropertyChanged("StaffelK2")
        End Set
    End Property
    Private _StaffelK3 As Long
    Public Property StaffelK3 As Long
        Get
            Return _StaffelK3
        End Get
        Set(value As Long)
            _StaffelK3 = value
            NotifyPropertyChanged("StaffelK3")
        End Set
    End Property
    Private _StaffelK4 As Long
    Public Property StaffelK4 As Long
        Get
            Return _StaffelK4
        End Get
        Set(value As Long)
            _StaffelK4 = value
            NotifyPropertyChanged("StaffelK4")
        End Set
    End Property
    Private _StaffelK5 As Long
    Public Property StaffelK5 As Long
        Get
            Return _StaffelK5
        End Get
        Set(value As Long)
            _StaffelK5 = value
            NotifyPropertyChanged("StaffelK5")
        End Set
    End Property
    Private _PreisK1 As Double
    Public Property PreisK1 As Double
        Get
            Return _PreisK1
        End Get
        Set(value As Double)
            _PreisK1 = value
            NotifyPropertyChanged("PreisK1")
        End Set
    End Property
    Private _PreisK2 As Double
    Public Property PreisK2 As Double
        Get
            Return _PreisK2
        End Get
        Set(value As Double)
            _PreisK2 = value
            NotifyPropertyChanged("PreisK2")
        End Set
    End Property
    Private _PreisK3 As Double
    Public Property PreisK3 As Double
        Get
            Return _PreisK3
        End Get
        Set(value As Double)
            _PreisK3 = value
            NotifyPropertyChanged("PreisK3")
        End Set
    End Property
    Private _PreisK4 As Double
    Public Property PreisK4 As Double
        Get
            Return _PreisK4
        End Get
        Set(value As Double)
            _PreisK4 = value
            NotifyPropertyChanged("PreisK4")
        End Set
    End Property
    Private _PreisK5 As Double
    Public Property PreisK5 As Double
        Get
            Return _PreisK5
        End Get
        Set(value As Double)
            _PreisK5 = value
            NotifyPropertyChanged("PreisK5")
        End Set
    End Property
    Private _Mindest_DB As Double
    Public Property Mindest_DB As Double
        Get
            Return _Mindest_DB
        End Get
        Set(value As Double)
            _Mindest_DB = value
            NotifyPropertyChanged("Mindest_DB")
        End Set
    End Property
    Private _AngelegtAm As Date
    Public Property AngelegtAm As Date
        Get
            Return _AngelegtAm
        End Get
        Set(value As Date)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property
    Private _AngelegtVon As String
    Public Property AngelegtVon As String
        Get
            Return _AngelegtVon
        End Get
        Set(value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property
    Private _GeändertAm As Date
    Public Property GeändertAm As Date
        Get
            Return _GeändertAm
        End Get
        Set(value As Date)
            _GeändertAm = value
            NotifyPropertyChanged("GeändertAm")
        End Set
    End Property
    Private _GeändertVon As String
    Public Property GeändertVon As String
        Get
            Return _GeändertVon
        End Get
        Set(value As String)
            _GeändertVon = value
            NotifyPropertyChanged("GeändertVon")
        End Set
    End Property
#Region "Datenbankoperation"

    ''' <summary>
    ''' Runs a SELECT on artikelkunde and maps each result row to a new artikelkunde bound to
    ''' Datenbank. sFelder is either "*" or a comma-separated column list, optionally prefixed with
    ''' "artikelkunde.". WhereBediengung is inserted verbatim after WHERE, so it must already be
    ''' valid SQL with any literals quoted by the caller. An empty result gives an empty collection,
    ''' not Nothing.
    ''' </summary>
    Public Function Getartikelkunde(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelkunde)
        ' Filled in reader order, so the order of the collection is whatever the SELECT returns;
        ' no ORDER BY is added here.
        Dim tartikelkunde As New ObservableCollection(Of artikelkunde)
        altatec.altatecClient.Init(Nothing)
        Dim sql As String = String.Empty

        ' Normalises the column list for the matching loop further down. For example,
        ' "artikelkunde.Nummer, Rabatt" becomes {"NUMMER", " RABATT"}, and Trim removes the
        ' leading space later. Only that loop uses this array; the SQL text keeps sFelder
        ' unchanged. A Nothing sFelder throws here, before any query runs.
        Dim Felder As String() = Split(sFelder.ToUpper().Replace("ARTIKELKUNDE.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM artikelkunde;"
            Else
                sql = String.Format("SELECT * FROM artikelkunde WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM artikelkunde;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM artikelkunde WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The SQL passed to GetContainer comes from this If: sFelder as given, followed by WHERE
        ' and WhereBediengung when that is not empty. With "*" this produces SELECT * FROM
        ' artikelkunde. In Visual Basic, comparing with String.Empty also treats a Nothing
        ' WhereBediengung as empty, so Nothing means no filter.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM artikelkunde;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM artikelkunde WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container when reading ends, even if a cast or column
        ' lookup throws partway through. In that case the rows already collected are not returned,
        ' because the exception leaves the method.
        Using c As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' With no matching row the loop is skipped, and the empty collection created above is
            ' returned.
            If c.Reader.HasRows Then
                ' Each Read advances one row, and a new entity is created per row. Columns missing
                ' from the query or NULL in the row keep the parameterless-constructor defaults,
                ' for example Nummer -1 and Rabatt 0.
                While c.Reader.Read()
                    Dim tart As New artikelkunde

                    ' With "*", each column is checked for NULL by position, 0 to 31, but read by
                    ' name. This branch therefore relies on the table's columns being in exactly
                    ' the order read below, from Nummer to GeändertVon; a reordered or inserted
                    ' column would make the NULL check look at a different column than the one
                    ' being read.
                    If sFelder = "*" Then
                        If Not c.Reader.IsDBNull(0) Then
                            ' CType converts the boxed value with Visual Basic conversion rules; a
                            ' value that cannot become a Long raises an exception that propagates
                            ' out of Getartikelkunde.
                            tart.Nummer = CType(c.Reader("Nummer"), Long)
                        End If
                        If Not c.Reader.IsDBNull(1) Then
                            tart.Artikelnummer = CType(c.Reader("Artikelnummer"), Long)
                        End If
                        If Not c.Reader.IsDBNull(2) Then
                            tart.Kundennummer = CType(c.Reader("Kundennummer"), Long)
                        End If
                        If Not c.Reader.IsDBNull(3) Then
                            ' Text columns use ToString, so whatever type the column holds arrives
                            ' as its string form.
                            tart.KdnPreis = c.Reader("KdnPreis").ToString()
                        End If
                        If Not c.Reader.IsDBNull(4) Then
                            tart.KdnPreisEuro = c.Reader("KdnPreisEuro").ToString()
                        End If
                        If Not c.Reader.IsDBNull(5) Then
                            tart.FB1 = c.Reader("FB1").ToString()
                        End If
                        If Not c.Reader.IsDBNull(6) Then
                            tart.FB2 = c.Reader("FB2").ToString()
                        End If
                        If Not c.Reader.IsDBNull(7) Then
                            tart.Bemerkung1 = c.Reader("Bemerkung1").ToString()
                        End If
                        If Not c.Reader.IsDBNull(8) Then
                            tart.Bemerkung2 = c.Reader("Bemerkung2").ToString()
                        End If
                        If Not c.Reader.IsDBNull(9) Then
                            tart.Bemerkung3 = c.Reader("Bemerkung3").ToString()
                        End If
                        If Not c.Reader.IsDBNull(10) Then
                            tart.ArtikelnummerKunde = c.Reader("ArtikelnummerKunde").ToString()
                        End If
                        If Not c.Reader.IsDBNull(11) Then
                            tart.Rabatt = CType(c.Reader("Rabatt"), Double)
                        End If
                        If Not c.Reader.IsDBNull(12) Then
                            tart.Artikelzusatz = c.Reader("Artikelzusatz").ToString()
                        End If
                        If Not c.Reader.IsDBNull(13) Then
                            tart.GueltigVon = c.Reader.GetDateTime("GueltigVon")
                        End If
                        If Not c.Reader.IsDBNull(14) Then
                            tart.GueltigBis = c.Reader.GetDateTime("GueltigBis")
                        End If
                        If Not c.Reader.IsDBNull(15) Then
                            tart.Abschlussmenge = c.Reader("Abschlussmenge").ToString()
                        End If
                        If Not c.Reader.IsDBNull(16) Then
                            tart.TStamp = c.Reader.GetDateTime("TStamp")
                        End If
                        If Not c.Reader.IsDBNull(17) Then
                            tart.StaffelK1 = CType(c.Reader("StaffelK1"), Long)
                        End If
                        If Not c.Reader.IsDBNull(18) Then
                            tart.StaffelK2 = CType(c.Reader("StaffelK2"), Long)
                        End If
                        If Not c.Reader.IsDBNull(19) Then
                            tart.StaffelK3 = CType(c.Reader("StaffelK3"), Long)
                        End If
                        If Not c.Reader.IsDBNull(20) Then
                            tart.StaffelK4 = CType(c.Reader("StaffelK4"), Long)
                        End If
                        If Not c.Reader.IsDBNull(21) Then
                            tart.StaffelK5 = CType(c.Reader("StaffelK5"), Long)
                        End If
                        If Not c.Reader.IsDBNull(22) Then
                            tart.PreisK1 = CType(c.Reader("PreisK1"), Double)
                        End If
                        If Not c.Reader.IsDBNull(23) Then
                            tart.PreisK2 = CType(c.Reader("PreisK2"), Double)
                        End If
                        If Not c.Reader.IsDBNull(24) Then
                            tart.PreisK3 = CType(c.Reader("PreisK3"), Double)
                        End If
                        If Not c.Reader.IsDBNull(25) Then
                            tart.PreisK4 = CType(c.Reader("PreisK4"), Double)
                        End If
                        If Not c.Reader.IsDBNull(26) Then
                            tart.PreisK5 = CType(c.Reader("PreisK5"), Double)
                        End If
                        If Not c.Reader.IsDBNull(27) Then
                            tart.Mindest_DB = CType(c.Reader("Mindest_DB"), Double)
                        End If
                        If Not c.Reader.IsDBNull(28) Then
                            tart.AngelegtAm = c.Reader.GetDateTime("AngelegtAm")
                        End If
                        If Not c.Reader.IsDBNull(29) Then
                            tart.AngelegtVon = c.Reader("AngelegtVon").ToString()
                        End If
                        If Not c.Reader.IsDBNull(30) Then
                            tart.GeändertAm = c.Reader.GetDateTime("GeändertAm")
                        End If
                        If Not c.Reader.IsDBNull(31) Then
                            tart.GeändertVon = c.Reader("GeändertVon").ToString()
                        End If
                    Else
                        ' Only the names listed in sFelder are read. Each is trimmed and matched
                        ' against the upper-case names below, and a name with no matching Case,
                        ' such as an expression, is skipped without error. Example: for "Nummer,
                        ' Rabatt", each row yields an entity with Nummer and Rabatt set and every
                        ' other property at its default.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' The same sFelder was selected, so a column name matched here
                                    ' is present in the result, and GetOrdinal finds its position
                                    ' for the NULL check.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Nummer")) Then
                                        tart.Nummer = CType(c.Reader("Nummer"), Long)
                                    End If
                                Case "ARTIKELNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Artikelnummer")) Then
                                        tart.Artikelnummer = CType(c.Reader("Artikelnummer"), Long)
                                    End If
                                Case "KUNDENNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Kundennummer")) Then
                                        tart.Kundennummer = CType(c.Reader("Kundennummer"), Long)
                                    End If
                                Case "KDNPREIS"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("KdnPreis")) Then
                                        tart.KdnPreis = c.Reader("KdnPreis").ToString()
                                    End If
                                Case "KDNPREISEURO"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("KdnPreisEuro")) Then
                                        tart.KdnPreisEuro = c.Reader("KdnPreisEuro").ToString()
                                    End If
                                Case "FB1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("FB1")) Then
                                        tart.FB1 = c.Reader("FB1").ToString()
                                    End If
                                Case "FB2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("FB2")) Then
                                        tart.FB2 = c.Reader("FB2").ToString()
                                    End If
                                Case "BEMERKUNG1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Bemerkung1")) Then
                                        tart.Bemerkung1 = c.Reader("Bemerkung1").ToString()
                                    End If
                                Case "BEMERKUNG2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Bemerkung2")) Then
                                        tart.Bemerkung2 = c.Reader("Bemerkung2").ToString()
                                    End If
                                Case "BEMERKUNG3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Bemerkung3")) Then
                                        tart.Bemerkung3 = c.Reader("Bemerkung3").ToString()
                                    End If
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ArtikelnummerKunde")) Then
                                        tart.ArtikelnummerKunde = c.Reader("ArtikelnummerKunde").ToString()
                                    End If
                                Case "RABATT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Rabatt")) Then
                                        tart.Rabatt = CType(c.Reader("Rabatt"), Double)
                                    End If
                                Case "ARTIKELZUSATZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Artikelzusatz")) Then
                                        tart.Artikelzusatz = c.Reader("Artikelzusatz").ToString()
                                    End If
                                Case "GUELTIGVON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("GueltigVon")) Then
                                        tart.GueltigVon = c.Reader.GetDateTime("GueltigVon")
                                    End If
                                Case "GUELTIGBIS"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("GueltigBis")) Then
                                        tart.GueltigBis = c.Reader.GetDateTime("GueltigBis")
                                    End If
                                Case "ABSCHLUSSMENGE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Abschlussmenge")) Then
                                        tart.Abschlussmenge = c.Reader("Abschlussmenge").ToString()
                                    End If
                                Case "TSTAMP"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("TStamp")) Then
                                        tart.TStamp = c.Reader.GetDateTime("TStamp")
                                    End If
                                Case "STAFFELK1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("StaffelK1")) Then
                                        tart.StaffelK1 = CType(c.Reader("StaffelK1"), Long)
                                    End If
                                Case "STAFFELK2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("StaffelK2")) Then
                                        tart.StaffelK2 = CType(c.Reader("StaffelK2"), Long)
                                    End If
                                Case "STAFFELK3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("StaffelK3")) Then
                                        tart.StaffelK3 = CType(c.Reader("StaffelK3"), Long)
                                    End If
                                Case "STAFFELK4"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("StaffelK4")) Then
                                        tart.StaffelK4 = CType(c.Reader("StaffelK4"), Long)
                                    End If
                                Case "STAFFELK5"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("StaffelK5")) Then
                                        tart.StaffelK5 = CType(c.Reader("StaffelK5"), Long)
                                    End If
                                Case "PREISK1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PreisK1")) Then
                                        tart.PreisK1 = CType(c.Reader("PreisK1"), Double)
                                    End If
                                Case "PREISK2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PreisK2")) Then
                                        tart.PreisK2 = CType(c.Reader("PreisK2"), Double)
                                    End If
                                Case "PREISK3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PreisK3")) Then
                                        tart.PreisK3 = CType(c.Reader("PreisK3"), Double)
                                    End If
                                Case "PREISK4"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PreisK4")) Then
                                        tart.PreisK4 = CType(c.Reader("PreisK4"), Double)
                                    End If
                                Case "PREISK5"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PreisK5")) Then
                                        tart.PreisK5 = CType(c.Reader("PreisK5"), Double)
                                    End If
                                Case "MINDEST_DB"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Mindest_DB")) Then
                                        tart.Mindest_DB = CType(c.Reader("Mindest_DB"), Double)
                                    End If
                                Case "ANGELEGTAM"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AngelegtAm")) Then
                                        tart.AngelegtAm = c.Reader.GetDateTime("AngelegtAm")
                                    End If
                                Case "ANGELEGTVON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AngelegtVon")) Then
                                        tart.AngelegtVon = c.Reader("AngelegtVon").ToString()
                                    End If
                                ' ToUpper turns ä into Ä, so these cases use Ä to match a column
                                ' list that spells the names GeändertAm or GeändertVon.
                                Case "GEÄNDERTAM"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("GeändertAm")) Then
                                        tart.GeändertAm = c.Reader.GetDateTime("GeändertAm")
                                    End If
                                Case "GEÄNDERTVON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("GeändertVon")) Then
                                        tart.GeändertVon = c.Reader("GeändertVon").ToString()
                                    End If
                            End Select
                        Next
                    End If
                    ' Every returned entity gets the Datenbank it was loaded from. Update and
                    ' Delete, however, use the Datenbank argument they are given, not this
                    ' property.
                    tart.Database = Datenbank
                    tartikelkunde.Add(tart)
                End While
            End If
        End Using
        Return tartikelkunde
    End Function

    ''' <summary>
    ''' Prepares a property value for placement between single quotes in Update's statements.
    ''' Nothing becomes an empty string, so a missing value is stored as '' rather than NULL; any
    ''' other value goes through MySqlHelper.EscapeString so that quote characters inside it do not
    ''' end the literal early. Example: a Bemerkung1 of Nothing is written as Bemerkung1 = ''.
    ''' </summary>
    Private Shared Function SqlText(Wert As String) As String
        If Wert Is Nothing Then
            Return String.Empty
        End If
        Return MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Writes the object's current values to the row keyed by Nummer. It checks existsRecord first,
    ''' builds either an INSERT or an UPDATE by string concatenation, and returns the
    ''' ExecuteNonQuery result as a Boolean. AnlegenWennNeu matters only when no row with this
    ''' Nummer exists; if it is False in that case, the UPDATE branch is built instead, and its
    ''' WHERE finds no row to change.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any new key is drawn, so a -1 Nummer is looked up as -1.
        ' Normally no row has that key, which makes an unsaved object count as new.
        Dim isNew = Not altatec.Database.MySql.existsRecord("artikelkunde", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If isNew And AnlegenWennNeu Then
            ' Example: an object from the parameterless constructor has Nummer -1, so
            ' ZählerID("artikelkunde") supplies the key, say 57, which is stored in Nummer
            ' (raising its notification) and then used in the INSERT. A Nummer set by the caller,
            ' such as 12, is inserted as is.
            If Me.Nummer = -1 Then
                ' If Datenbank is Nothing, the If operator falls back to a new Database instance
                ' only for drawing the key; the INSERT itself still runs with the Datenbank
                ' argument.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelkunde")
            End If
            ' The 31 column names here and the 31 values after VALUES are matched by position, so
            ' adding or moving a column means changing both lists at the same place. TStamp is not
            ' listed, so the stored TStamp comes from the table definition rather than from this
            ' object. Long values are written with CType to String and doubles through SqlZahl,
            ' both unquoted; text goes through SqlText and dates through SqlDatum, both inside
            ' single quotes.
            sSQL = "INSERT INTO artikelkunde(" &
                   "Nummer, " &
                   "Artikelnummer, " &
                   "Kundennummer, " &
                   "KdnPreis, " &
                   "KdnPreisEuro, " &
                   "FB1, " &
                   "FB2, " &
                   "Bemerkung1, " &
                   "Bemerkung2, " &
                   "Bemerkung3, " &
                   "ArtikelnummerKunde, " &
                   "Rabatt, " &
                   "Artikelzusatz, " &
                   "GueltigVon, " &
                   "GueltigBis, " &
                   "Abschlussmenge, " &
                   "StaffelK1, " &
                   "StaffelK2, " &
                   "StaffelK3, " &
                   "StaffelK4, " &
                   "StaffelK5, " &
                   "PreisK1, " &
                   "PreisK2, " &
                   "PreisK3, " &
                   "PreisK4, " &
                   "PreisK5, " &
                   "Mindest_DB, " &
                   "AngelegtAm, " &
                   "AngelegtVon, " &
                   "GeändertAm, " &
                   "GeändertVon" &
                   ") VALUES (" & CType(Me.Nummer, String) & ", " & CType(Me.Artikelnummer, String) & ", " & CType(Me.Kundennummer, String) & ", '" & SqlText(Me.KdnPreis) & "', '" & SqlText(Me.KdnPreisEuro) & "', '" & SqlText(Me.FB1) & "', '" & SqlText(Me.FB2) & "', '" & SqlText(Me.Bemerkung1) & "', '" & SqlText(Me.Bemerkung2) & "', '" & SqlText(Me.Bemerkung3) & "', '" & SqlText(Me.ArtikelnummerKunde) & "', " & SqlZahl(Me.Rabatt) & ", '" & SqlText(Me.Artikelzusatz) & "', '" & SqlDatum(Me.GueltigVon) & "', '" & SqlDatum(Me.GueltigBis) & "', '" & SqlText(Me.Abschlussmenge) & "', " & CType(Me.StaffelK1, String) & ", " & CType(Me.StaffelK2, String) & ", " & CType(Me.StaffelK3, String) & ", " & CType(Me.StaffelK4, String) & ", " & CType(Me.StaffelK5, String) & ", " & SqlZahl(Me.PreisK1) & ", " & SqlZahl(Me.PreisK2) & ", " & SqlZahl(Me.PreisK3) & ", " & SqlZahl(Me.PreisK4) & ", " & SqlZahl(Me.PreisK5) & ", " & SqlZahl(Me.Mindest_DB) & ", '" & SqlDatum(Me.AngelegtAm) & "', '" & SqlText(Me.AngelegtVon) & "', '" & SqlDatum(Me.GeändertAm) & "', '" & SqlText(Me.GeändertVon) & "');"
        Else
            ' Every written column is set, including Nummer itself, which stays unchanged because
            ' the WHERE uses the same value; TStamp is again left out. As a result, an object
            ' loaded by Getartikelkunde with only some columns writes the defaults of its unloaded
            ' properties over the stored values. The same formatting helpers as in the INSERT are
            ' used, so a value is written identically by either branch.
            sSQL = "UPDATE artikelkunde SET Nummer = " & CType(Me.Nummer, String) & ", Artikelnummer = " & CType(Me.Artikelnummer, String) & ", Kundennummer = " & CType(Me.Kundennummer, String) & ", KdnPreis = '" & SqlText(Me.KdnPreis) & "', KdnPreisEuro = '" & SqlText(Me.KdnPreisEuro) & "', FB1 = '" & SqlText(Me.FB1) & "', FB2 = '" & SqlText(Me.FB2) & "', Bemerkung1 = '" & SqlText(Me.Bemerkung1) & "', Bemerkung2 = '" & SqlText(Me.Bemerkung2) & "', Bemerkung3 = '" & SqlText(Me.Bemerkung3) & "', ArtikelnummerKunde = '" & SqlText(Me.ArtikelnummerKunde) & "', Rabatt = " & SqlZahl(Me.Rabatt) & ", Artikelzusatz = '" & SqlText(Me.Artikelzusatz) & "', GueltigVon = '" & SqlDatum(Me.GueltigVon) & "', GueltigBis = '" & SqlDatum(Me.GueltigBis) & "', Abschlussmenge = '" & SqlText(Me.Abschlussmenge) & "', StaffelK1 = " & CType(Me.StaffelK1, String) & ", StaffelK2 = " & CType(Me.StaffelK2, String) & ", StaffelK3 = " & CType(Me.StaffelK3, String) & ", StaffelK4 = " & CType(Me.StaffelK4, String) & ", StaffelK5 = " & CType(Me.StaffelK5, String) & ", PreisK1 = " & SqlZahl(Me.PreisK1) & ", PreisK2 = " & SqlZahl(Me.PreisK2) & ", PreisK3 = " & SqlZahl(Me.PreisK3) & ", PreisK4 = " & SqlZahl(Me.PreisK4) & ", PreisK5 = " & SqlZahl(Me.PreisK5) & ", Mindest_DB = " & SqlZahl(Me.Mindest_DB) & ", AngelegtAm = '" & SqlDatum(Me.AngelegtAm) & "', AngelegtVon = '" & SqlText(Me.AngelegtVon) & "', GeändertAm = '" & SqlDatum(Me.GeändertAm) & "', GeändertVon = '" & SqlText(Me.GeändertVon) & "' WHERE Nummer = " & CType(Me.Nummer, String) & ";"
        End If
        ' Convert.ToBoolean turns a numeric zero into False and any other number into True. If
        ' ExecuteNonQuery reports the affected row count, a statement on a single key gives True
        ' exactly when a row was written.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
    ''' <summary>
    ''' Removes the row whose Nummer equals this object's key and converts the ExecuteNonQuery
    ''' result to Boolean the same way as Update. The object's fields are not reset, so calling
    ''' Update with AnlegenWennNeu set to True afterwards would insert it again under the same
    ''' Nummer, since the existence check then finds no row.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelkunde WHERE Nummer = " & CType(Me.Nummer, String), Datenbank))
    End Function
#End Region
End Class
