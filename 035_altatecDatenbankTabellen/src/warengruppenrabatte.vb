Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports altatec.Datenbank

''' <summary>
''' Maps rows of the MySQL table warengruppenrabatte to bindable objects and writes them back. Each
''' column has a backing field and a property whose setter raises a change notification through the
''' base class, so bound views see every assignment. Getwarengruppenrabatte runs a SELECT built from
''' a field list and a WHERE text and fills one new object per row: by fixed column position when
''' the list is "*", or by matching each requested field name otherwise. Update checks whether a row
''' with the object's Nummer exists, then sends INSERT or UPDATE text, drawing a fresh Nummer first
''' when it is still -1. Delete removes the row with that Nummer, and all three methods hand their
''' SQL and a Database to the altatec.Database.MySql helpers.
''' </summary>
Public Class warengruppenrabatte
     Inherits MVVM.EntitieBase


    ''' <summary>
    ''' Key of the row; -1 means no number has been assigned yet. Update checks for this value
    ''' before inserting and replaces it with a counter value. Delete and the UPDATE statement both
    ''' match rows on this field.
    ''' </summary>
    Dim _Nummer As Long = -1
    ''' <summary>
    ''' Every property below follows the same pattern: the setter stores the value and then raises
    ''' NotifyPropertyChanged with the property's own name. It does not compare old and new values,
    ''' so assigning an unchanged value still raises the notification.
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
    ''' Text column read with ToString and written inside single quotes through SqlText. A value of
    ''' Nothing is written as an empty string, not as NULL.
    ''' </summary>
    Dim _Warengruppe As String
    Public Property Warengruppe() As String
        Get
            Return _Warengruppe
        End Get
        Set(ByVal value As String)
            _Warengruppe = value
            Me.NotifyPropertyChanged("Warengruppe")
        End Set
    End Property
    ''' <summary>
    ''' First of 25 numeric rate columns, RabattArt1 through RabattArt25. All are read with CDbl and
    ''' written through SqlZahl; a column that is NULL in the database leaves the field at 0.
    ''' </summary>
    Dim _RabattArt1 As Double
    Public Property RabattArt1() As Double
        Get
            Return _RabattArt1
        End Get
        Set(ByVal value As Double)
            _RabattArt1 = value
            Me.NotifyPropertyChanged("RabattArt1")
        End Set
    End Property
    Dim _RabattArt2 As Double
    Public Property RabattArt2() As Double
        Get
            Return _RabattArt2
        End Get
        Set(ByVal value As Double)
            _RabattArt2 = value
            Me.NotifyPropertyChanged("RabattArt2")
        End Set
    End Property
    Dim _RabattArt3 As Double
    Public Property RabattArt3() As Double
        Get
            Return _RabattArt3
        End Get
        Set(ByVal value As Double)
            _RabattArt3 = value
            Me.NotifyPropertyChanged("RabattArt3")
        End Set
    End Property
    Dim _RabattArt4 As Double
    Public Property RabattArt4() As Double
        Get
            Return _RabattArt4
        End Get
        Set(ByVal value As Double)
            _RabattArt4 = value
            Me.NotifyPropertyChanged("RabattArt4")
        End Set
    End Property
    Dim _RabattArt5 As Double
    Public Property RabattArt5() As Double
        Get
            Return _RabattArt5
        End Get
        Set(ByVal value As Double)
            _RabattArt5 = value
            Me.NotifyPropertyChanged("RabattArt5")
        End Set
    End Property
    Dim _RabattArt6 As Double
    Public Property RabattArt6() As Double
        Get
            Return _RabattArt6
        End Get
        Set(ByVal value As Double)
            _RabattArt6 = value
            Me.NotifyPropertyChanged("RabattArt6")
        End Set
    End Property
    Dim _RabattArt7 As Double
    Public Property RabattArt7() As Double
        Get
            Return _RabattArt7
        End Get
        Set(ByVal value As Double)
            _RabattArt7 = value
            Me.NotifyPropertyChanged("RabattArt7")
        End Set
    End Property
    Dim _RabattArt8 As Double
    Public Property RabattArt8() As Double
        Get
            Return _RabattArt8
        End Get
        Set(ByVal value As Double)
            _RabattArt8 = value
            Me.NotifyPropertyChanged("RabattArt8")
        End Set
    End Property
    Dim _RabattArt9 As Double
    Public Property RabattArt9() As Double
        Get
            Return _RabattArt9
        End Get
        Set(ByVal value As Double)
            _RabattArt9 = value
            Me.NotifyPropertyChanged("RabattArt9")
        End Set
    End Property
    ''' <summary>
    ''' Receives the constructor argument emisnummer. The field-list reader accepts both
    ''' "EMISNUMMER" and "ALTATECNUMMER" for it, and it is concatenated into SQL directly as a Long
    ''' without quotes.
    ''' </summary>
    Dim _ALTATECNummer As Long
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
    ''' Held as a string, so it is quoted and escaped in SQL like the Warengruppe columns rather
    ''' than written as a number.
    ''' </summary>
    Dim _Jahr As String
    Public Property Jahr() As String
        Get
            Return _Jahr
        End Get
        Set(ByVal value As String)
            _Jahr = value
            Me.NotifyPropertyChanged("Jahr")
        End Set
    End Property
    ''' <summary>
    ''' RabattArt10 onward sits after ALTATECNummer and Jahr in column order. This matters for the
    ''' positional read in Getwarengruppenrabatte, where RabattArt10 is column 13, not column 9.
    ''' </summary>
    Dim _RabattArt10 As Double
    Public Property RabattArt10() As Double
        Get
            Return _RabattArt10
        End Get
        Set(ByVal value As Double)
            _RabattArt10 = value
            Me.NotifyPropertyChanged("RabattArt10")
        End Set
    End Property
    Dim _RabattArt11 As Double
    Public Property RabattArt11() As Double
        Get
            Return _RabattArt11
        End Get
        Set(ByVal value As Double)
            _RabattArt11 = value
            Me.NotifyPropertyChanged("RabattArt11")
        End Set
    End Property
    Dim _RabattArt12 As Double
    Public Property RabattArt12() As Double
        Get
            Return _RabattArt12
        End Get
        Set(ByVal value As Double)
            _RabattArt12 = value
            Me.NotifyPropertyChanged("RabattArt12")
        End Set
    End Property
    Dim _RabattArt13 As Double
    Public Property RabattArt13() As Double
        Get
            Return _RabattArt13
        End Get
        Set(ByVal value As Double)
            _RabattArt13 = value
            Me.NotifyPropertyChanged("RabattArt13")
        End Set
    End Property
    Dim _RabattArt14 As Double
    Public Property RabattArt14() As Double
        Get
            Return _RabattArt14
        End Get
        Set(ByVal value As Double)
            _RabattArt14 = value
            Me.NotifyPropertyChanged("RabattArt14")
        End Set
    End Property
    Dim _RabattArt15 As Double
    Public Property RabattArt15() As Double
        Get
            Return _RabattArt15
        End Get
        Set(ByVal value As Double)
            _RabattArt15 = value
            Me.NotifyPropertyChanged("RabattArt15")
        End Set
    End Property
    Dim _RabattArt16 As Double
    Public Property RabattArt16() As Double
        Get
            Return _RabattArt16
        End Get
        Set(ByVal value As Double)
            _RabattArt16 = value
            Me.NotifyPropertyChanged("RabattArt16")
        End Set
    End Property
    Dim _RabattArt17 As Double
    Public Property RabattArt17() As Double
        Get
            Return _RabattArt17
        End Get
        Set(ByVal value As Double)
            _RabattArt17 = value
            Me.NotifyPropertyChanged("RabattArt17")
        End Set
    End Property
    Dim _RabattArt18 As Double
    Public Property RabattArt18() As Double
        Get
            Return _RabattArt18
        End Get
        Set(ByVal value As Double)
            _RabattArt18 = value
            Me.NotifyPropertyChanged("RabattArt18")
        End Set
    End Property
    Dim _RabattArt19 As Double
    Public Property RabattArt19() As Double
        Get
            Return _RabattArt19
        End Get
        Set(ByVal value As Double)
            _RabattArt19 = value
            Me.NotifyPropertyChanged("RabattArt19")
        End Set
    End Property
    Dim _RabattArt20 As Double
    Public Property RabattArt20() As Double
        Get
            Return _RabattArt20
        End Get
        Set(ByVal value As Double)
            _RabattArt20 = value
            Me.NotifyPropertyChanged("RabattArt20")
        End Set
    End Property
    Dim _RabattArt21 As Double
    Public Property RabattArt21() As Double
        Get
            Return _RabattArt21
        End Get
        Set(ByVal value As Double)
            _RabattArt21 = value
            Me.NotifyPropertyChanged("RabattArt21")
        End Set
    End Property
    Dim _RabattArt22 As Double
    Public Property RabattArt22() As Double
        Get
            Return _RabattArt22
        End Get
        Set(ByVal value As Double)
            _RabattArt22 = value
            Me.NotifyPropertyChanged("RabattArt22")
        End Set
    End Property
    Dim _RabattArt23 As Double
    Public Property RabattArt23() As Double
        Get
            Return _RabattArt23
        End Get
        Set(ByVal value As Double)
            _RabattArt23 = value
            Me.NotifyPropertyChanged("RabattArt23")
        End Set
    End Property
    Dim _RabattArt24 As Double
    Public Property RabattArt24() As Double
        Get
            Return _RabattArt24
        End Get
        Set(ByVal value As Double)
            _RabattArt24 = value
            Me.NotifyPropertyChanged("RabattArt24")
        End Set
    End Property
    Dim _RabattArt25 As Double
    Public Property RabattArt25() As Double
        Get
            Return _RabattArt25
        End Get
        Set(ByVal value As Double)
            _RabattArt25 = value
            Me.NotifyPropertyChanged("RabattArt25")
        End Set
    End Property
    ''' <summary>
    ''' Filled only when reading, at column position 29 in the "*" case. Neither the INSERT nor the
    ''' UPDATE text in Update names this column, so changing this property does not reach the
    ''' database through Update.
    ''' </summary>
    Dim _TStamp As Date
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
    ''' Warengruppe2 to Warengruppe5 are the last four columns, positions 30 to 33 in the "*" read.
    ''' They are handled like Warengruppe: escaped on write, and an empty string when Nothing.
    ''' </summary>
    Dim _Warengruppe2 As String
    Public Property Warengruppe2() As String
        Get
            Return _Warengruppe2
        End Get
        Set(ByVal value As String)
            _Warengruppe2 = value
            Me.NotifyPropertyChanged("Warengruppe2")
        End Set
    End Property
    Dim _Warengruppe3 As String
    Public Property Warengruppe3() As String
        Get
            Return _Warengruppe3
        End Get
        Set(ByVal value As String)
            _Warengruppe3 = value
            Me.NotifyPropertyChanged("Warengruppe3")
        End Set
    End Property
    Dim _Warengruppe4 As String
    Public Property Warengruppe4() As String
        Get
            Return _Warengruppe4
        End Get
        Set(ByVal value As String)
            _Warengruppe4 = value
            Me.NotifyPropertyChanged("Warengruppe4")
        End Set
    End Property
    Dim _Warengruppe5 As String
    Public Property Warengruppe5() As String
        Get
            Return _Warengruppe5
        End Get
        Set(ByVal value As String)
            _Warengruppe5 = value
            Me.NotifyPropertyChanged("Warengruppe5")
        End Set
    End Property
    ''' <summary>
    ''' Leaves every field at its initial value: Nummer -1, strings Nothing, rates 0.
    ''' Getwarengruppenrabatte creates each result this way and then fills only the columns that
    ''' were read and not NULL.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications are raised during
    ''' construction. Parameters follow the table's column order. The argument emisnummer is stored
    ''' in ALTATECNummer.
    ''' </summary>
    Public Sub New( _
       ByVal nummer As Long, _
       ByVal warengruppe As String, _
       ByVal rabattart1 As Double, _
       ByVal rabattart2 As Double, _
       ByVal rabattart3 As Double, _
       ByVal rabattart4 As Double, _
       ByVal rabattart5 As Double, _
       ByVal rabattart6 As Double, _
       ByVal rabattart7 As Double, _
       ByVal rabattart8 As Double, _
       ByVal rabattart9 As Double, _
       ByVal emisnummer As Long, _
       ByVal jahr As String, _
       ByVal rabattart10 As Double, _
       ByVal rabattart11 As Double, _
       ByVal rabattart12 As Double, _
       ByVal rabattart13 As Double, _
       ByVal rabattart14 As Double, _
       ByVal rabattart15 As Double, _
       ByVal rabattart16 As Double, _
       ByVal rabattart17 As Double, _
       ByVal rabattart18 As Double, _
       ByVal rabattart19 As Double, _
       ByVal rabattart20 As Double, _
       ByVal rabattart21 As Double, _
       ByVal rabattart22 As Double, _
       ByVal rabattart23 As Double, _
       ByVal rabattart24 As Double, _
       ByVal rabattart25 As Double, _
       ByVal tstamp As Date, _
       ByVal warengruppe2 As String, _
       ByVal warengruppe3 As String, _
       ByVal warengruppe4 As String, _
       ByVal warengruppe5 As String _
         )
        _Nummer = nummer
        _Warengruppe = warengruppe
        _RabattArt1 = rabattart1
        _RabattArt2 = rabattart2
        _RabattArt3 = rabattart3
        _RabattArt4 = rabattart4
        _RabattArt5 = rabattart5
        _RabattArt6 = rabattart6
        _RabattArt7 = rabattart7
        _RabattArt8 = rabattart8
        _RabattArt9 = rabattart9
        _ALTATECNummer = emisnummer
        _Jahr = jahr
        _RabattArt10 = rabattart10
        _RabattArt11 = rabattart11
        _RabattArt12 = rabattart12
        _RabattArt13 = rabattart13
        _RabattArt14 = rabattart14
        _RabattArt15 = rabattart15
        _RabattArt16 = rabattart16
        _RabattArt17 = rabattart17
        _RabattArt18 = rabattart18
        _RabattArt19 = rabattart19
        _RabattArt20 = rabattart20
        _RabattArt21 = rabattart21
        _RabattArt22 = rabattart22
        _RabattArt23 = rabattart23
        _RabattArt24 = rabattart24
        _RabattArt25 = rabattart25
        _TStamp = tstamp
        _Warengruppe2 = warengruppe2
        _Warengruppe3 = warengruppe3
        _Warengruppe4 = warengruppe4
        _Warengruppe5 = warengruppe5
    End Sub
    ''' <summary>
    ''' Builds a new collection on each call and does not read or change the object it is called on.
    ''' sFelder is either "*" or a comma-separated column list, and WhereBediengung is inserted
    ''' verbatim after WHERE. An empty WhereBediengung omits the clause. If the query returns no
    ''' rows, an empty collection is returned, not Nothing.
    ''' </summary>
    Public Function Getwarengruppenrabatte( _
            ByVal sFelder As String, _
            ByVal WhereBediengung As String, _
               ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of warengruppenrabatte)
        Dim ListewarengruppenrabatteErgebnisse As New ObjectModel.ObservableCollection(Of warengruppenrabatte)
        altatecClient.Init(Nothing)
        Dim sSQLStatement As String = String.Empty
        Dim aFelder() As String
        ' The split list is used only to pick which properties to fill. The names are upper-cased
        ' and stripped of a "WARENGRUPPENRABATTE." prefix so qualified and unqualified names
        ' compare alike. For example, "warengruppenrabatte.Nummer, Jahr" becomes "NUMMER" and "
        ' JAHR", and the leading space is trimmed later. sFelder itself goes into the SQL
        ' unchanged.
        aFelder = Split(sFelder.ToUpper.Replace("WARENGRUPPENRABATTE" & ".", ""), ",")
        ' The "*" test is an exact string comparison. Input such as " *" takes the field-list
        ' path, where no Case matches, so the returned objects keep their default values.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQLStatement = "SELECT * FROM warengruppenrabatte;"
            Else
                sSQLStatement = String.Format("SELECT * FROM warengruppenrabatte WHERE {0}; ", WhereBediengung)
            End If
        Else 'nicht alle Felder
            If WhereBediengung = String.Empty Then
                sSQLStatement = String.Format("SELECT {0} FROM warengruppenrabatte;", sFelder)
            Else
                sSQLStatement = String.Format("SELECT {0} FROM warengruppenrabatte WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement sent is this one. It is formed from sFelder and WhereBediengung as given.
        ' For example, sFelder "Nummer, Jahr" with WhereBediengung "Nummer > 5" yields "SELECT
        ' Nummer, Jahr FROM warengruppenrabatte WHERE Nummer > 5; ". For "*" it produces the same
        ' text as the branch above.
        If WhereBediengung = String.Empty Then
            sSQLStatement = String.Format("SELECT {0} FROM warengruppenrabatte;", sFelder)
        Else
            sSQLStatement = String.Format("SELECT {0} FROM warengruppenrabatte WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container when reading finishes or when an exception leaves
        ' the block. The reader is used only inside it, so every property value is copied out
        ' before the block ends.
        Using container As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQLStatement, Datenbank)
            If (container.Reader.HasRows) Then
                Dim warengruppenrabatteErgebnis As warengruppenrabatte
                ' One new object per row. Properties whose column is NULL are not assigned, so
                ' they keep the defaults from the parameterless constructor, for example Nummer
                ' stays -1 if its column is NULL.
                Do While (container.Reader.Read())
                    warengruppenrabatteErgebnis = New warengruppenrabatte
                    If sFelder = "*" Then
                        ' In the "*" case the NULL checks use fixed positions 0 to 33, while the
                        ' values are fetched by column name. This branch therefore relies on the
                        ' table's column order matching the order written here: Nummer at 0,
                        ' ALTATECNummer at 11, TStamp at 29, Warengruppe5 at 33.
                        If Not container.Reader.IsDBNull(0) Then warengruppenrabatteErgebnis.Nummer = CLng(container.Reader.Item("Nummer"))
                        If Not container.Reader.IsDBNull(1) Then warengruppenrabatteErgebnis.Warengruppe = container.Reader.Item("Warengruppe").ToString
                        If Not container.Reader.IsDBNull(2) Then warengruppenrabatteErgebnis.RabattArt1 = CDbl(container.Reader.Item("RabattArt1"))
                        If Not container.Reader.IsDBNull(3) Then warengruppenrabatteErgebnis.RabattArt2 = CDbl(container.Reader.Item("RabattArt2"))
                        If Not container.Reader.IsDBNull(4) Then warengruppenrabatteErgebnis.RabattArt3 = CDbl(container.Reader.Item("RabattArt3"))
                        If Not container.Reader.IsDBNull(5) Then warengruppenrabatteErgebnis.RabattArt4 = CDbl(container.Reader.Item("RabattArt4"))
                        If Not container.Reader.IsDBNull(6) Then warengruppenrabatteErgebnis.RabattArt5 = CDbl(container.Reader.Item("RabattArt5"))
                        If Not container.Reader.IsDBNull(7) Then warengruppenrabatteErgebnis.RabattArt6 = CDbl(container.Reader.Item("RabattArt6"))
                        If Not container.Reader.IsDBNull(8) Then warengruppenrabatteErgebnis.RabattArt7 = CDbl(container.Reader.Item("RabattArt7"))
                        If Not container.Reader.IsDBNull(9) Then warengruppenrabatteErgebnis.RabattArt8 = CDbl(container.Reader.Item("RabattArt8"))
                        If Not container.Reader.IsDBNull(10) Then warengruppenrabatteErgebnis.RabattArt9 = CDbl(container.Reader.Item("RabattArt9"))
                        If Not container.Reader.IsDBNull(11) Then warengruppenrabatteErgebnis.ALTATECNummer = CLng(container.Reader.Item("ALTATECNummer"))
                        If Not container.Reader.IsDBNull(12) Then warengruppenrabatteErgebnis.Jahr = container.Reader.Item("Jahr").ToString
                        If Not container.Reader.IsDBNull(13) Then warengruppenrabatteErgebnis.RabattArt10 = CDbl(container.Reader.Item("RabattArt10"))
                        If Not container.Reader.IsDBNull(14) Then warengruppenrabatteErgebnis.RabattArt11 = CDbl(container.Reader.Item("RabattArt11"))
                        If Not container.Reader.IsDBNull(15) Then warengruppenrabatteErgebnis.RabattArt12 = CDbl(container.Reader.Item("RabattArt12"))
                        If Not container.Reader.IsDBNull(16) Then warengruppenrabatteErgebnis.RabattArt13 = CDbl(container.Reader.Item("RabattArt13"))
                        If Not container.Reader.IsDBNull(17) Then warengruppenrabatteErgebnis.RabattArt14 = CDbl(container.Reader.Item("RabattArt14"))
                        If Not container.Reader.IsDBNull(18) Then warengruppenrabatteErgebnis.RabattArt15 = CDbl(container.Reader.Item("RabattArt15"))
                        If Not container.Reader.IsDBNull(19) Then warengruppenrabatteErgebnis.RabattArt16 = CDbl(container.Reader.Item("RabattArt16"))
                        If Not container.Reader.IsDBNull(20) Then warengruppenrabatteErgebnis.RabattArt17 = CDbl(container.Reader.Item("RabattArt17"))
                        If Not container.Reader.IsDBNull(21) Then warengruppenrabatteErgebnis.RabattArt18 = CDbl(container.Reader.Item("RabattArt18"))
                        If Not container.Reader.IsDBNull(22) Then warengruppenrabatteErgebnis.RabattArt19 = CDbl(container.Reader.Item("RabattArt19"))
                        If Not container.Reader.IsDBNull(23) Then warengruppenrabatteErgebnis.RabattArt20 = CDbl(container.Reader.Item("RabattArt20"))
                        If Not container.Reader.IsDBNull(24) Then warengruppenrabatteErgebnis.RabattArt21 = CDbl(container.Reader.Item("RabattArt21"))
                        If Not container.Reader.IsDBNull(25) Then warengruppenrabatteErgebnis.RabattArt22 = CDbl(container.Reader.Item("RabattArt22"))
                        If Not container.Reader.IsDBNull(26) Then warengruppenrabatteErgebnis.RabattArt23 = CDbl(container.Reader.Item("RabattArt23"))
                        If Not container.Reader.IsDBNull(27) Then warengruppenrabatteErgebnis.RabattArt24 = CDbl(container.Reader.Item("RabattArt24"))
                        If Not container.Reader.IsDBNull(28) Then warengruppenrabatteErgebnis.RabattArt25 = CDbl(container.Reader.Item("RabattArt25"))
                        If Not container.Reader.IsDBNull(29) Then warengruppenrabatteErgebnis.TStamp = container.Reader.GetDateTime("TStamp")
                        If Not container.Reader.IsDBNull(30) Then warengruppenrabatteErgebnis.Warengruppe2 = container.Reader.Item("Warengruppe2").ToString
                        If Not container.Reader.IsDBNull(31) Then warengruppenrabatteErgebnis.Warengruppe3 = container.Reader.Item("Warengruppe3").ToString
                        If Not container.Reader.IsDBNull(32) Then warengruppenrabatteErgebnis.Warengruppe4 = container.Reader.Item("Warengruppe4").ToString
                        If Not container.Reader.IsDBNull(33) Then warengruppenrabatteErgebnis.Warengruppe5 = container.Reader.Item("Warengruppe5").ToString
                    Else
                        ' Only names that match a Case are read, and unknown names are skipped
                        ' silently. Each matched name is located with GetOrdinal, which fails if
                        ' that column is not in the result set. A name must therefore appear both
                        ' in this list and in the selected columns.
                        For Each sFeldname As String In aFelder
                            Select Case sFeldname.Trim
                                Case "NUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then warengruppenrabatteErgebnis.Nummer = CLng(container.Reader.Item("Nummer"))
                                Case "WARENGRUPPE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe")) Then warengruppenrabatteErgebnis.Warengruppe = container.Reader.Item("Warengruppe").ToString
                                Case "RABATTART1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt1")) Then warengruppenrabatteErgebnis.RabattArt1 = CDbl(container.Reader.Item("RabattArt1"))
                                Case "RABATTART2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt2")) Then warengruppenrabatteErgebnis.RabattArt2 = CDbl(container.Reader.Item("RabattArt2"))
                                Case "RABATTART3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt3")) Then warengruppenrabatteErgebnis.RabattArt3 = CDbl(container.Reader.Item("RabattArt3"))
                                Case "RABATTART4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt4")) Then warengruppenrabatteErgebnis.RabattArt4 = CDbl(container.Reader.Item("RabattArt4"))
                                Case "RABATTART5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt5")) Then warengruppenrabatteErgebnis.RabattArt5 = CDbl(container.Reader.Item("RabattArt5"))
                                Case "RABATTART6"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt6")) Then warengruppenrabatteErgebnis.RabattArt6 = CDbl(container.Reader.Item("RabattArt6"))
                                Case "RABATTART7"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt7")) Then warengruppenrabatteErgebnis.RabattArt7 = CDbl(container.Reader.Item("RabattArt7"))
                                Case "RABATTART8"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt8")) Then warengruppenrabatteErgebnis.RabattArt8 = CDbl(container.Reader.Item("RabattArt8"))
                                Case "RABATTART9"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt9")) Then warengruppenrabatteErgebnis.RabattArt9 = CDbl(container.Reader.Item("RabattArt9"))
                                ' Two spellings lead to the same column. A field list may name
                                ' either EMISNUMMER or ALTATECNUMMER, and both fill ALTATECNummer
                                ' from the ALTATECNummer column.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then warengruppenrabatteErgebnis.ALTATECNummer = CLng(container.Reader.Item("ALTATECNummer"))
                                Case "JAHR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Jahr")) Then warengruppenrabatteErgebnis.Jahr = container.Reader.Item("Jahr").ToString
                                Case "RABATTART10"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt10")) Then warengruppenrabatteErgebnis.RabattArt10 = CDbl(container.Reader.Item("RabattArt10"))
                                Case "RABATTART11"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt11")) Then warengruppenrabatteErgebnis.RabattArt11 = CDbl(container.Reader.Item("RabattArt11"))
                                Case "RABATTART12"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt12")) Then warengruppenrabatteErgebnis.RabattArt12 = CDbl(container.Reader.Item("RabattArt12"))
                                Case "RABATTART13"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt13")) Then warengruppenrabatteErgebnis.RabattArt13 = CDbl(container.Reader.Item("RabattArt13"))
                                Case "RABATTART14"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt14")) Then warengruppenrabatteErgebnis.RabattArt14 = CDbl(container.Reader.Item("RabattArt14"))
                                Case "RABATTART15"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt15")) Then warengruppenrabatteErgebnis.RabattArt15 = CDbl(container.Reader.Item("RabattArt15"))
                                Case "RABATTART16"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt16")) Then warengruppenrabatteErgebnis.RabattArt16 = CDbl(container.Reader.Item("RabattArt16"))
                                Case "RABATTART17"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt17")) Then warengruppenrabatteErgebnis.RabattArt17 = CDbl(container.Reader.Item("RabattArt17"))
                                Case "RABATTART18"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt18")) Then warengruppenrabatteErgebnis.RabattArt18 = CDbl(container.Reader.Item("RabattArt18"))
                                Case "RABATTART19"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt19")) Then warengruppenrabatteErgebnis.RabattArt19 = CDbl(container.Reader.Item("RabattArt19"))
                                Case "RABATTART20"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt20")) Then warengruppenrabatteErgebnis.RabattArt20 = CDbl(container.Reader.Item("RabattArt20"))
                                Case "RABATTART21"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt21")) Then warengruppenrabatteErgebnis.RabattArt21 = CDbl(container.Reader.Item("RabattArt21"))
                                Case "RABATTART22"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt22")) Then warengruppenrabatteErgebnis.RabattArt22 = CDbl(container.Reader.Item("RabattArt22"))
                                Case "RABATTART23"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt23")) Then warengruppenrabatteErgebnis.RabattArt23 = CDbl(container.Reader.Item("RabattArt23"))
                                Case "RABATTART24"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt24")) Then warengruppenrabatteErgebnis.RabattArt24 = CDbl(container.Reader.Item("RabattArt24"))
                                Case "RABATTART25"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RabattArt25")) Then warengruppenrabatteErgebnis.RabattArt25 = CDbl(container.Reader.Item("RabattArt25"))
                                Case "TSTAMP"
                                    ' TStamp is read with GetDateTime by name, not converted from
                                    ' Item like the other columns. The column must therefore hold
                                    ' a value the reader can return as a date.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then warengruppenrabatteErgebnis.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "WARENGRUPPE2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe2")) Then warengruppenrabatteErgebnis.Warengruppe2 = container.Reader.Item("Warengruppe2").ToString
                                Case "WARENGRUPPE3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe3")) Then warengruppenrabatteErgebnis.Warengruppe3 = container.Reader.Item("Warengruppe3").ToString
                                Case "WARENGRUPPE4"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe4")) Then warengruppenrabatteErgebnis.Warengruppe4 = container.Reader.Item("Warengruppe4").ToString
                                Case "WARENGRUPPE5"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Warengruppe5")) Then warengruppenrabatteErgebnis.Warengruppe5 = container.Reader.Item("Warengruppe5").ToString
                            End Select
                        Next
                    End If
                    ' Each loaded object is given the same Database that was queried before it is
                    ' added. Rows keep the order in which the reader returned them.
                    warengruppenrabatteErgebnis.Database = Datenbank
                    ListewarengruppenrabatteErgebnisse.Add(warengruppenrabatteErgebnis)
                Loop
            End If
        End Using
        Return ListewarengruppenrabatteErgebnisse
    End Function
    ''' <summary>
    ''' Turns a string into text for use between the single quotes added by the caller. Nothing
    ''' becomes an empty string, so the column receives '' rather than NULL. Other values go through
    ''' MySqlHelper.EscapeString, which escapes characters such as quotes and backslashes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function
    ''' <summary>
    ''' Writes the object's current values. The row is identified only by Nummer. An INSERT is sent
    ''' only when no row with this Nummer exists and AnlegenWennNeu is True. In every other case an
    ''' UPDATE is sent, so with AnlegenWennNeu False and no existing row, the UPDATE matches
    ''' nothing.
    ''' </summary>
    Public Function Update( _
        ByVal AnlegenWennNeu As Boolean, _
        ByVal Datenbank As Database.Database) As Boolean
        ' Despite its name, this flag holds the result of the existence check on column Nummer for
        ' the current Nummer. The INSERT branch is taken when it is False.
        Dim bNeuerDatensatz As Boolean = altatec.Database.MySql.existsRecord("warengruppenrabatte", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If bNeuerDatensatz = False And AnlegenWennNeu = True Then
            'muss angelegt werden
            If Nummer = -1 Then
                ' A number is drawn only while Nummer is still -1; a Nummer set by the caller is
                ' inserted as given. When Datenbank is Nothing, If() substitutes a new Database
                ' for the counter call only. Assigning through the property also raises a change
                ' notification for Nummer.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("warengruppenrabatte")
            End If
            ' The column list names 33 columns in table order without TStamp, and the VALUES part
            ' must stay in the same order. Nummer and ALTATECNummer are concatenated as plain
            ' numbers, text goes through SqlText inside quotes, and rates go through SqlZahl.
            sSQL = "INSERT INTO warengruppenrabatte(" & _
                "Nummer, " & _
                "Warengruppe, " & _
                "RabattArt1, " & _
                "RabattArt2, " & _
                "RabattArt3, " & _
                "RabattArt4, " & _
                "RabattArt5, " & _
                "RabattArt6, " & _
                "RabattArt7, " & _
                "RabattArt8, " & _
                "RabattArt9, " & _
                "ALTATECNummer, " & _
                "Jahr, " & _
                "RabattArt10, " & _
                "RabattArt11, " & _
                "RabattArt12, " & _
                "RabattArt13, " & _
                "RabattArt14, " & _
                "RabattArt15, " & _
                "RabattArt16, " & _
                "RabattArt17, " & _
                "RabattArt18, " & _
                "RabattArt19, " & _
                "RabattArt20, " & _
                "RabattArt21, " & _
                "RabattArt22, " & _
                "RabattArt23, " & _
                "RabattArt24, " & _
                "RabattArt25, " & _
                "Warengruppe2, " & _
                "Warengruppe3, " & _
                "Warengruppe4, " & _
                "Warengruppe5) VALUES (" & _
                Nummer & ", '" & _
                SqlText(Warengruppe) & "', " & _
                SqlZahl(RabattArt1) & ", " & _
                SqlZahl(RabattArt2) & ", " & _
                SqlZahl(RabattArt3) & ", " & _
                SqlZahl(RabattArt4) & ", " & _
                SqlZahl(RabattArt5) & ", " & _
                SqlZahl(RabattArt6) & ", " & _
                SqlZahl(RabattArt7) & ", " & _
                SqlZahl(RabattArt8) & ", " & _
                SqlZahl(RabattArt9) & ", " & _
                ALTATECNummer & ", '" & _
                SqlText(Jahr) & "', " & _
                SqlZahl(RabattArt10) & ", " & _
                SqlZahl(RabattArt11) & ", " & _
                SqlZahl(RabattArt12) & ", " & _
                SqlZahl(RabattArt13) & ", " & _
                SqlZahl(RabattArt14) & ", " & _
                SqlZahl(RabattArt15) & ", " & _
                SqlZahl(RabattArt16) & ", " & _
                SqlZahl(RabattArt17) & ", " & _
                SqlZahl(RabattArt18) & ", " & _
                SqlZahl(RabattArt19) & ", " & _
                SqlZahl(RabattArt20) & ", " & _
                SqlZahl(RabattArt21) & ", " & _
                SqlZahl(RabattArt22) & ", " & _
                SqlZahl(RabattArt23) & ", " & _
                SqlZahl(RabattArt24) & ", " & _
                SqlZahl(RabattArt25) & ", '" & _
                SqlText(Warengruppe2) & "', '" & _
                SqlText(Warengruppe3) & "', '" & _
                SqlText(Warengruppe4) & "', '" & _
                SqlText(Warengruppe5) &
                 "');"
        Else 'Update
            ' Nummer appears both in SET and in WHERE with the same value, so this statement
            ' rewrites the other columns of one row but never changes its key. TStamp is not set.
            sSQL = "UPDATE warengruppenrabatte SET " & _
                "Nummer = " & Nummer & _
                ", Warengruppe = '" & SqlText(Warengruppe) & "'" & _
                ", RabattArt1 = " & SqlZahl(RabattArt1) & _
                ", RabattArt2 = " & SqlZahl(RabattArt2) & _
                ", RabattArt3 = " & SqlZahl(RabattArt3) & _
                ", RabattArt4 = " & SqlZahl(RabattArt4) & _
                ", RabattArt5 = " & SqlZahl(RabattArt5) & _
                ", RabattArt6 = " & SqlZahl(RabattArt6) & _
                ", RabattArt7 = " & SqlZahl(RabattArt7) & _
                ", RabattArt8 = " & SqlZahl(RabattArt8) & _
                ", RabattArt9 = " & SqlZahl(RabattArt9) & _
                ", ALTATECNummer = " & ALTATECNummer & _
                ", Jahr = '" & SqlText(Jahr) & "'" & _
                ", RabattArt10 = " & SqlZahl(RabattArt10) & _
                ", RabattArt11 = " & SqlZahl(RabattArt11) & _
                ", RabattArt12 = " & SqlZahl(RabattArt12) & _
                ", RabattArt13 = " & SqlZahl(RabattArt13) & _
                ", RabattArt14 = " & SqlZahl(RabattArt14) & _
                ", RabattArt15 = " & SqlZahl(RabattArt15) & _
                ", RabattArt16 = " & SqlZahl(RabattArt16) & _
                ", RabattArt17 = " & SqlZahl(RabattArt17) & _
                ", RabattArt18 = " & SqlZahl(RabattArt18) & _
                ", RabattArt19 = " & SqlZahl(RabattArt19) & _
                ", RabattArt20 = " & SqlZahl(RabattArt20) & _
                ", RabattArt21 = " & SqlZahl(RabattArt21) & _
                ", RabattArt22 = " & SqlZahl(RabattArt22) & _
                ", RabattArt23 = " & SqlZahl(RabattArt23) & _
                ", RabattArt24 = " & SqlZahl(RabattArt24) & _
                ", RabattArt25 = " & SqlZahl(RabattArt25) & _
                ", Warengruppe2 = '" & SqlText(Warengruppe2) & "'" & _
                ", Warengruppe3 = '" & SqlText(Warengruppe3) & "'" & _
                ", Warengruppe4 = '" & SqlText(Warengruppe4) & "'" & _
                ", Warengruppe5 = '" & SqlText(Warengruppe5) & "'" & _
                " WHERE Nummer = " & Nummer & ";"
        End If
        ' The helper's result is passed through Convert.ToBoolean. A numeric result of 0 gives
        ' False and any other number gives True, so a result of zero, such as an UPDATE that
        ' matched no row, reports False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
    ''' <summary>
    ''' Removes the row whose Nummer equals this object's Nummer. The object itself keeps all its
    ''' values, including Nummer, afterwards. For an object never saved, Nummer is -1 and the
    ''' statement is "DELETE FROM warengruppenrabatte WHERE Nummer = -1".
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Dim sSQL As String = "DELETE FROM warengruppenrabatte WHERE Nummer = " & Nummer
        ' The result is converted the same way as in Update, so a numeric result of 0 returns
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
End Class
