Option Strict Off
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary> 
''' Verwaltungsklasse für Tabelle: bartend
''' </summary>
Public Class bartend
    Inherits altatec.MVVM.EntitieBase
    
    '''<summary> Primärschlüssel: Artikelnummer intern
    '''</summary>
    Private _ArtikelNummerIntern As Long = -1
    ''' <summary>
    ''' The ten symbol slots hold plain column text. They stay Nothing until a constructor, a setter
    ''' or Getbartend assigns them. Update passes each one through SqlText and wraps it in single
    ''' quotes.
    ''' </summary>
    Private _Symbol01 As String
    Private _Symbol02 As String
    Private _Symbol03 As String
    Private _Symbol04 As String
    Private _Symbol05 As String
    Private _Symbol06 As String
    Private _Symbol07 As String
    Private _Symbol08 As String
    Private _Symbol09 As String
    Private _Symbol10 As String
    ''' <summary>
    ''' The ten description slots map one-to-one to the Bezeichnung01 to Bezeichnung10 columns.
    ''' Getbartend fills them with ToString of the column value, so whatever type the column has, it
    ''' arrives here as text.
    ''' </summary>
    Private _Bezeichnung01 As String
    Private _Bezeichnung02 As String
    Private _Bezeichnung03 As String
    Private _Bezeichnung04 As String
    Private _Bezeichnung05 As String
    Private _Bezeichnung06 As String
    Private _Bezeichnung07 As String
    Private _Bezeichnung08 As String
    Private _Bezeichnung09 As String
    Private _Bezeichnung10 As String
    ''' <summary>
    ''' The five free-text slots behave like the symbol and description groups. They are Nothing by
    ''' default and are written back quoted and escaped.
    ''' </summary>
    Private _Sonstiges01 As String
    Private _Sonstiges02 As String
    Private _Sonstiges03 As String
    Private _Sonstiges04 As String
    Private _Sonstiges05 As String
    ''' <summary>
    ''' Stored and saved like the other text columns. Getbartend leaves it Nothing when the column
    ''' is NULL.
    ''' </summary>
    Private _Etikett As String
    ''' <summary>
    ''' Stays 0 when never set, when the column is NULL or when it is not in the selected field
    ''' list. Update writes it as a bare number without quotes.
    ''' </summary>
    Private _Kopien As Integer
    ''' <summary>
    ''' Getbartend reads this field, but it is left out of both statements that Update builds.
    ''' Saving an object never writes this column.
    ''' </summary>
    Private _TStamp As Date
    
    ''' <summary>
    ''' Leaves the key at -1, which Update treats as "no key yet" and replaces with a counter value
    ''' before inserting. The strings stay Nothing, Kopien 0 and TStamp the default Date value.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes every backing field directly instead of going through the properties, so an object
    ''' built this way raises no property change notifications. The parameters follow the order of
    ''' the table columns used by the "*" read path.
    ''' </summary>
    Public Sub New(
        ByVal artikelnummerintern As Long, 
        byval symbol01 As String,
        byval symbol02 As String,
        byval symbol03 As String,
        byval symbol04 As String,
        byval symbol05 As String,
        byval symbol06 As String,
        byval symbol07 As String,
        byval symbol08 As String,
        byval symbol09 As String,
        byval symbol10 As String,
        byval bezeichnung01 As String,
        byval bezeichnung02 As String,
        byval bezeichnung03 As String,
        byval bezeichnung04 As String,
        byval bezeichnung05 As String,
        byval bezeichnung06 As String,
        byval bezeichnung07 As String,
        byval bezeichnung08 As String,
        byval bezeichnung09 As String,
        byval bezeichnung10 As String,
        byval sonstiges01 As String,
        byval sonstiges02 As String,
        byval sonstiges03 As String,
        byval sonstiges04 As String,
        byval sonstiges05 As String,
        byval etikett As String,
        byval kopien As Integer,
        byval tstamp As Date
        )
        
        ' Passing -1 keeps the marker that makes Update allocate a new key on insert; any other
        ' value is used as the row key unchanged.
        _ArtikelNummerIntern = artikelnummerintern
        
        _Symbol01 = symbol01
        _Symbol02 = symbol02
        _Symbol03 = symbol03
        _Symbol04 = symbol04
        _Symbol05 = symbol05
        _Symbol06 = symbol06
        _Symbol07 = symbol07
        _Symbol08 = symbol08
        _Symbol09 = symbol09
        _Symbol10 = symbol10
        _Bezeichnung01 = bezeichnung01
        _Bezeichnung02 = bezeichnung02
        _Bezeichnung03 = bezeichnung03
        _Bezeichnung04 = bezeichnung04
        _Bezeichnung05 = bezeichnung05
        _Bezeichnung06 = bezeichnung06
        _Bezeichnung07 = bezeichnung07
        _Bezeichnung08 = bezeichnung08
        _Bezeichnung09 = bezeichnung09
        _Bezeichnung10 = bezeichnung10
        _Sonstiges01 = sonstiges01
        _Sonstiges02 = sonstiges02
        _Sonstiges03 = sonstiges03
        _Sonstiges04 = sonstiges04
        _Sonstiges05 = sonstiges05
        _Etikett = etikett
        _Kopien = kopien
        _TStamp = tstamp
        
    End Sub
    
    ''' <summary>
    ''' Each setter in this class stores the value first and then raises NotifyPropertyChanged with
    ''' its own property name, even when the value is the same as before. The string must equal the
    ''' property name exactly, or listeners bound to the property will not refresh.
    ''' </summary>
    Public Property ArtikelNummerIntern As Long
        Get
            Return _ArtikelNummerIntern
        End Get
        Set(ByVal value As Long)
            ' Changing the key also changes which row Update checks, updates or inserts and which
            ' row Delete removes, because all of them build their SQL from this value.
            _ArtikelNummerIntern = value
            NotifyPropertyChanged("ArtikelNummerIntern")
        End Set
    End Property
    
    ''' <summary>
    ''' Same store-then-notify pattern as the key. Renaming the property means changing the string
    ''' passed to NotifyPropertyChanged as well.
    ''' </summary>
    Public Property Symbol01 As String
        Get
            Return _Symbol01
        End Get
        Set(ByVal value As String)
            _Symbol01 = value
            NotifyPropertyChanged("Symbol01")
        End Set
    End Property
        
    Public Property Symbol02 As String
        Get
            Return _Symbol02
        End Get
        Set(ByVal value As String)
            _Symbol02 = value
            NotifyPropertyChanged("Symbol02")
        End Set
    End Property
        
    Public Property Symbol03 As String
        Get
            Return _Symbol03
        End Get
        Set(ByVal value As String)
            _Symbol03 = value
            NotifyPropertyChanged("Symbol03")
        End Set
    End Property
        
    Public Property Symbol04 As String
        Get
            Return _Symbol04
        End Get
        Set(ByVal value As String)
            _Symbol04 = value
            NotifyPropertyChanged("Symbol04")
        End Set
    End Property
        
    Public Property Symbol05 As String
        Get
            Return _Symbol05
        End Get
        Set(ByVal value As String)
            _Symbol05 = value
            NotifyPropertyChanged("Symbol05")
        End Set
    End Property
        
    Public Property Symbol06 As String
        Get
            Return _Symbol06
        End Get
        Set(ByVal value As String)
            _Symbol06 = value
            NotifyPropertyChanged("Symbol06")
        End Set
    End Property
        
    Public Property Symbol07 As String
        Get
            Return _Symbol07
        End Get
        Set(ByVal value As String)
            _Symbol07 = value
            NotifyPropertyChanged("Symbol07")
        End Set
    End Property
        
    Public Property Symbol08 As String
        Get
            Return _Symbol08
        End Get
        Set(ByVal value As String)
            _Symbol08 = value
            NotifyPropertyChanged("Symbol08")
        End Set
    End Property
        
    Public Property Symbol09 As String
        Get
            Return _Symbol09
        End Get
        Set(ByVal value As String)
            _Symbol09 = value
            NotifyPropertyChanged("Symbol09")
        End Set
    End Property
        
    Public Property Symbol10 As String
        Get
            Return _Symbol10
        End Get
        Set(ByVal value As String)
            _Symbol10 = value
            NotifyPropertyChanged("Symbol10")
        End Set
    End Property
        
    ''' <summary>
    ''' The description setters follow the same pattern. Getbartend assigns through them, so loading
    ''' a record raises one notification per non-null column it fills.
    ''' </summary>
    Public Property Bezeichnung01 As String
        Get
            Return _Bezeichnung01
        End Get
        Set(ByVal value As String)
            _Bezeichnung01 = value
            NotifyPropertyChanged("Bezeichnung01")
        End Set
    End Property
        
    Public Property Bezeichnung02 As String
        Get
            Return _Bezeichnung02
        End Get
        Set(ByVal value As String)
            _Bezeichnung02 = value
            NotifyPropertyChanged("Bezeichnung02")
        End Set
    End Property
        
    Public Property Bezeichnung03 As String
        Get
            Return _Bezeichnung03
        End Get
        Set(ByVal value As String)
            _Bezeichnung03 = value
            NotifyPropertyChanged("Bezeichnung03")
        End Set
    End Property
        
    Public Property Bezeichnung04 As String
        Get
            Return _Bezeichnung04
        End Get
        Set(ByVal value As String)
            _Bezeichnung04 = value
            NotifyPropertyChanged("Bezeichnung04")
        End Set
    End Property
        
    Public Property Bezeichnung05 As String
        Get
            Return _Bezeichnung05
        End Get
        Set(ByVal value As String)
            _Bezeichnung05 = value
            NotifyPropertyChanged("Bezeichnung05")
        End Set
    End Property
        
    Public Property Bezeichnung06 As String
        Get
            Return _Bezeichnung06
        End Get
        Set(ByVal value As String)
            _Bezeichnung06 = value
            NotifyPropertyChanged("Bezeichnung06")
        End Set
    End Property
        
    Public Property Bezeichnung07 As String
        Get
            Return _Bezeichnung07
        End Get
        Set(ByVal value As String)
            _Bezeichnung07 = value
            NotifyPropertyChanged("Bezeichnung07")
        End Set
    End Property
        
    Public Property Bezeichnung08 As String
        Get
            Return _Bezeichnung08
        End Get
        Set(ByVal value As String)
            _Bezeichnung08 = value
            NotifyPropertyChanged("Bezeichnung08")
        End Set
    End Property
        
    Public Property Bezeichnung09 As String
        Get
            Return _Bezeichnung09
        End Get
        Set(ByVal value As String)
            _Bezeichnung09 = value
            NotifyPropertyChanged("Bezeichnung09")
        End Set
    End Property
        
    Public Property Bezeichnung10 As String
        Get
            Return _Bezeichnung10
        End Get
        Set(ByVal value As String)
            _Bezeichnung10 = value
            NotifyPropertyChanged("Bezeichnung10")
        End Set
    End Property
        
    ''' <summary>
    ''' Free-text setter with the same store-then-notify behaviour as the groups above.
    ''' </summary>
    Public Property Sonstiges01 As String
        Get
            Return _Sonstiges01
        End Get
        Set(ByVal value As String)
            _Sonstiges01 = value
            NotifyPropertyChanged("Sonstiges01")
        End Set
    End Property
        
    Public Property Sonstiges02 As String
        Get
            Return _Sonstiges02
        End Get
        Set(ByVal value As String)
            _Sonstiges02 = value
            NotifyPropertyChanged("Sonstiges02")
        End Set
    End Property
        
    Public Property Sonstiges03 As String
        Get
            Return _Sonstiges03
        End Get
        Set(ByVal value As String)
            _Sonstiges03 = value
            NotifyPropertyChanged("Sonstiges03")
        End Set
    End Property
        
    Public Property Sonstiges04 As String
        Get
            Return _Sonstiges04
        End Get
        Set(ByVal value As String)
            _Sonstiges04 = value
            NotifyPropertyChanged("Sonstiges04")
        End Set
    End Property
        
    Public Property Sonstiges05 As String
        Get
            Return _Sonstiges05
        End Get
        Set(ByVal value As String)
            _Sonstiges05 = value
            NotifyPropertyChanged("Sonstiges05")
        End Set
    End Property
        
    ''' <summary>
    ''' Setter with the same behaviour. Getbartend fills it through ToString, so a non-text column
    ''' would still arrive as its string form.
    ''' </summary>
    Public Property Etikett As String
        Get
            Return _Etikett
        End Get
        Set(ByVal value As String)
            _Etikett = value
            NotifyPropertyChanged("Etikett")
        End Set
    End Property
        
    ''' <summary>
    ''' Getbartend assigns an untyped reader value here. This works because Option Strict Off lets
    ''' VB convert it to Integer at runtime, and a value that cannot be converted throws inside the
    ''' read loop.
    ''' </summary>
    Public Property Kopien As Integer
        Get
            Return _Kopien
        End Get
        Set(ByVal value As Integer)
            _Kopien = value
            NotifyPropertyChanged("Kopien")
        End Set
    End Property
        
    ''' <summary>
    ''' Getbartend fills this through the reader's GetDateTime, not through the indexer and
    ''' ToString. The column must hold a value the reader can return as a date and time.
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
        
    ''' <summary>
    ''' Builds a SELECT on bartend from a comma-separated field list (or "*") and a raw WHERE
    ''' fragment, and runs it through the MySql helper. It maps each row onto a new bartend object
    ''' added to an ObservableCollection. The instance it is called on is not read or changed. When
    ''' no rows match, the result is an empty collection, not Nothing.
    ''' </summary>
    Public Function Getbartend(
        ByVal sFelder As String, 
        ByVal WhereBediengung As String,
        ByVal Datenbank As altatec.Database.Database
        ) As ObservableCollection(Of bartend) 

        ' Created before the query runs, so a query without rows still returns a usable empty
        ' collection.
        Dim Liste As New ObservableCollection(Of bartend)
        
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Normalises the field list for the Case matching below: upper-cased, any "BARTEND."
        ' qualifier removed, then split on commas. Example: "bartend.Symbol01, Kopien" gives
        ' "SYMBOL01" and " KOPIEN", and the leading space is removed later by Trim. Because
        ' ToUpper runs before Replace, the qualifier is stripped whatever its case. sFelder must
        ' not be Nothing, since ToUpper is called on it directly.
        Dim SpaltenArray() As String = Split(sFelder.ToUpper.Replace("BARTEND.", ""), ",")

        ' This is an exact string comparison. Only the literal "*" picks the positional read path
        ' below. Values such as " *" or "bartend.*" take the column-list path, where "*" matches
        ' no Case, so the records come back with default values only.
        If sFelder = "*" Then

            ' In VB, a Nothing string compares equal to String.Empty, so passing Nothing as
            ' WhereBediengung also produces a query without a WHERE clause.
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM bartend;"
            Else
                ' The condition is appended verbatim after WHERE. Callers must pass a complete SQL
                ' condition with any literals already quoted and escaped.
                sSQL = "SELECT * FROM bartend WHERE " & WhereBediengung & "; "
            End If

        Else
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT " & sFelder & " FROM bartend;"
            Else
                sSQL = "SELECT " & sFelder & " FROM bartend WHERE " &
                    WhereBediengung & "; "
            End If
        End If
        
        ' Example: sFelder "Symbol01, Kopien" with WhereBediengung "Kopien > 1" produces "SELECT
        ' Symbol01, Kopien FROM bartend WHERE Kopien > 1; ", and "*" with an empty condition
        ' produces "SELECT * FROM bartend;".
        If WhereBediengung = String.Empty Then
            sSQL = "SELECT " & sFelder & " FROM bartend;"
        Else
            sSQL = "SELECT " & sFelder & " FROM bartend WHERE " &
                WhereBediengung & "; "
        End If

        ' The Using block disposes the container even when a conversion inside the loop throws, so
        ' the query's resources are released before the exception leaves this method.
        Using DB As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
              
            ' Without rows the loop is skipped entirely and the empty list is returned.
            If DB.Reader.HasRows Then
            
                While DB.Reader.Read
                    ' A fresh object for each row starts from the parameterless constructor's
                    ' defaults. Columns that are NULL or not selected keep key -1, Nothing
                    ' strings, Kopien 0 and the default TStamp.
                    Dim Record As New bartend
                    
                    ' With "*", the NULL checks use fixed ordinals 0 to 28 while the values are
                    ' read by name. This path relies on the table's columns being in exactly the
                    ' order of the fields declared above. If a column is added or reordered, the
                    ' NULL test checks a different column than the one that is read.
                    If sFelder = "*" Then
                        
                        If Not DB.Reader.IsDBNull(0) Then
                            ' The reader value is untyped; Option Strict Off converts it to Long
                            ' at runtime when the property is set.
                            Record.ArtikelNummerIntern = DB.Reader("ArtikelNummerIntern")
                        End If
                        
                        If Not DB.Reader.IsDBNull(1) Then
                            ' ToString turns any non-null column into text. NULL columns are
                            ' skipped by the guard, so the property stays Nothing instead of
                            ' becoming an empty string.
                            Record.Symbol01 = DB.Reader("Symbol01").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(2) Then
                            Record.Symbol02 = DB.Reader("Symbol02").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(3) Then
                            Record.Symbol03 = DB.Reader("Symbol03").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(4) Then
                            Record.Symbol04 = DB.Reader("Symbol04").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(5) Then
                            Record.Symbol05 = DB.Reader("Symbol05").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(6) Then
                            Record.Symbol06 = DB.Reader("Symbol06").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(7) Then
                            Record.Symbol07 = DB.Reader("Symbol07").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(8) Then
                            Record.Symbol08 = DB.Reader("Symbol08").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(9) Then
                            Record.Symbol09 = DB.Reader("Symbol09").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(10) Then
                            Record.Symbol10 = DB.Reader("Symbol10").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(11) Then
                            ' The description group starts at ordinal 11, directly after the ten
                            ' symbol columns, which matches the declared field order.
                            Record.Bezeichnung01 = DB.Reader("Bezeichnung01").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(12) Then
                            Record.Bezeichnung02 = DB.Reader("Bezeichnung02").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(13) Then
                            Record.Bezeichnung03 = DB.Reader("Bezeichnung03").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(14) Then
                            Record.Bezeichnung04 = DB.Reader("Bezeichnung04").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(15) Then
                            Record.Bezeichnung05 = DB.Reader("Bezeichnung05").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(16) Then
                            Record.Bezeichnung06 = DB.Reader("Bezeichnung06").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(17) Then
                            Record.Bezeichnung07 = DB.Reader("Bezeichnung07").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(18) Then
                            Record.Bezeichnung08 = DB.Reader("Bezeichnung08").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(19) Then
                            Record.Bezeichnung09 = DB.Reader("Bezeichnung09").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(20) Then
                            Record.Bezeichnung10 = DB.Reader("Bezeichnung10").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(21) Then
                            ' The free-text group sits at ordinals 21 to 25, after the ten
                            ' descriptions.
                            Record.Sonstiges01 = DB.Reader("Sonstiges01").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(22) Then
                            Record.Sonstiges02 = DB.Reader("Sonstiges02").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(23) Then
                            Record.Sonstiges03 = DB.Reader("Sonstiges03").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(24) Then
                            Record.Sonstiges04 = DB.Reader("Sonstiges04").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(25) Then
                            Record.Sonstiges05 = DB.Reader("Sonstiges05").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(26) Then
                            Record.Etikett = DB.Reader("Etikett").ToString
                        End If
                        
                        If Not DB.Reader.IsDBNull(27) Then
                            ' As with the key, the untyped value is converted to Integer at
                            ' runtime under Option Strict Off.
                            Record.Kopien = DB.Reader("Kopien")
                        End If
                        
                        If Not DB.Reader.IsDBNull(28) Then
                            ' Ordinal 28 is the last column this path expects; any later column in
                            ' the table is ignored.
                            Record.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If
                        
                    Else
                        
                        ' Only the names listed in sFelder are read, each looked up by name
                        ' through GetOrdinal, so their order in the SELECT does not matter. A name
                        ' that matches no Case is silently ignored: an unknown column, an
                        ' expression or an alias. A name listed twice is simply assigned twice.
                        For Each Spalte As String In SpaltenArray
                            
                            ' Trim removes the spaces left after splitting on commas. The Case
                            ' labels are upper-case because the list was upper-cased before
                            ' splitting.
                            Select Case Spalte.Trim
                                
                                Case "ARTIKELNUMMERINTERN"
                                    
                                    ' GetOrdinal resolves the column in the result set. A
                                    ' qualified entry such as "bartend.ArtikelNummerIntern" still
                                    ' matches, because the result column is named without the
                                    ' table prefix and the qualifier was already stripped for this
                                    ' Case.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ArtikelNummerIntern")) Then
                                        Record.ArtikelNummerIntern = DB.Reader("ArtikelNummerIntern")
                                    End If
                                    
                                Case "SYMBOL01"
                                    
                                    ' The same by-name pattern as the key. The NULL check and the
                                    ' read both use the column name, so this path does not depend
                                    ' on column order.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol01")) Then
                                        Record.Symbol01 = DB.Reader("Symbol01").ToString
                                    End If
                                    
                                Case "SYMBOL02"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol02")) Then
                                        Record.Symbol02 = DB.Reader("Symbol02").ToString
                                    End If
                                    
                                Case "SYMBOL03"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol03")) Then
                                        Record.Symbol03 = DB.Reader("Symbol03").ToString
                                    End If
                                    
                                Case "SYMBOL04"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol04")) Then
                                        Record.Symbol04 = DB.Reader("Symbol04").ToString
                                    End If
                                    
                                Case "SYMBOL05"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol05")) Then
                                        Record.Symbol05 = DB.Reader("Symbol05").ToString
                                    End If
                                    
                                Case "SYMBOL06"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol06")) Then
                                        Record.Symbol06 = DB.Reader("Symbol06").ToString
                                    End If
                                    
                                Case "SYMBOL07"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol07")) Then
                                        Record.Symbol07 = DB.Reader("Symbol07").ToString
                                    End If
                                    
                                Case "SYMBOL08"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol08")) Then
                                        Record.Symbol08 = DB.Reader("Symbol08").ToString
                                    End If
                                    
                                Case "SYMBOL09"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol09")) Then
                                        Record.Symbol09 = DB.Reader("Symbol09").ToString
                                    End If
                                    
                                Case "SYMBOL10"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Symbol10")) Then
                                        Record.Symbol10 = DB.Reader("Symbol10").ToString
                                    End If
                                    
                                ' The description Cases mirror the symbol Cases; each reads its
                                ' column only when it was requested and is not NULL.
                                Case "BEZEICHNUNG01"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung01")) Then
                                        Record.Bezeichnung01 = DB.Reader("Bezeichnung01").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG02"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung02")) Then
                                        Record.Bezeichnung02 = DB.Reader("Bezeichnung02").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG03"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung03")) Then
                                        Record.Bezeichnung03 = DB.Reader("Bezeichnung03").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG04"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung04")) Then
                                        Record.Bezeichnung04 = DB.Reader("Bezeichnung04").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG05"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung05")) Then
                                        Record.Bezeichnung05 = DB.Reader("Bezeichnung05").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG06"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung06")) Then
                                        Record.Bezeichnung06 = DB.Reader("Bezeichnung06").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG07"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung07")) Then
                                        Record.Bezeichnung07 = DB.Reader("Bezeichnung07").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG08"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung08")) Then
                                        Record.Bezeichnung08 = DB.Reader("Bezeichnung08").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG09"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung09")) Then
                                        Record.Bezeichnung09 = DB.Reader("Bezeichnung09").ToString
                                    End If
                                    
                                Case "BEZEICHNUNG10"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bezeichnung10")) Then
                                        Record.Bezeichnung10 = DB.Reader("Bezeichnung10").ToString
                                    End If
                                    
                                ' The free-text Cases follow the same pattern as the groups above.
                                Case "SONSTIGES01"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges01")) Then
                                        Record.Sonstiges01 = DB.Reader("Sonstiges01").ToString
                                    End If
                                    
                                Case "SONSTIGES02"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges02")) Then
                                        Record.Sonstiges02 = DB.Reader("Sonstiges02").ToString
                                    End If
                                    
                                Case "SONSTIGES03"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges03")) Then
                                        Record.Sonstiges03 = DB.Reader("Sonstiges03").ToString
                                    End If
                                    
                                Case "SONSTIGES04"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges04")) Then
                                        Record.Sonstiges04 = DB.Reader("Sonstiges04").ToString
                                    End If
                                    
                                Case "SONSTIGES05"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sonstiges05")) Then
                                        Record.Sonstiges05 = DB.Reader("Sonstiges05").ToString
                                    End If
                                    
                                ' Reads the column as text through ToString, as on the "*" path.
                                Case "ETIKETT"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Etikett")) Then
                                        Record.Etikett = DB.Reader("Etikett").ToString
                                    End If
                                    
                                ' Converted from the untyped reader value at assignment, as on the
                                ' "*" path.
                                Case "KOPIEN"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kopien")) Then
                                        Record.Kopien = DB.Reader("Kopien")
                                    End If
                                    
                                ' Read through GetDateTime, so the column must hold a value the
                                ' reader can return as a date and time.
                                Case "TSTAMP"
                                    
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then
                                        Record.TStamp = DB.Reader.GetDateTime("TStamp")
                                    End If
                                    
                            End Select
                            
                        Next
                        
                    End If
                    
                    ' Stores the database the row came from on the record through the inherited
                    ' Database property, before it is added to the list.
                    Record.Database = Datenbank
                    
                    ' Records keep the order in which the query returned the rows.
                    Liste.Add(Record)
                    
                End While
                
            End If
            
        End Using
        
        ' Assigning to the function name sets the return value.
        Getbartend = Liste
        
    End Function

    ''' <summary>
    ''' Escapes text for embedding inside single quotes using MySqlHelper.EscapeString. Nothing is
    ''' returned unchanged, and VB's &amp; operator treats it as an empty string, so a Nothing
    ''' property is written as '' rather than NULL.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return Wert
        Return MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Saves the object as one row. It first checks whether a row with the current key exists, then
    ''' builds either an INSERT or an UPDATE, runs it and returns whether the helper reported a
    ''' nonzero result. The INSERT is chosen only when the row is missing and AnlegenWennNeu is
    ''' True.
    ''' </summary>
    Public Function Update(
        ByVal AnlegenWennNeu As Boolean, 
        ByVal Datenbank As altatec.Database.Database
        ) As Boolean 

        ' Existence is checked before any new key is allocated, so for an unsaved object the
        ' lookup runs with key -1.
        Dim Aktualisiert As Boolean = altatec.Database.MySql.existsRecord("bartend", "ArtikelNummerIntern", ArtikelNummerIntern, Datenbank)
        Dim sSQL As String = String.Empty
        
        ' The cases are: the row exists, giving an UPDATE; the row is missing and AnlegenWennNeu
        ' is True, giving an INSERT; the row is missing and AnlegenWennNeu is False, giving an
        ' UPDATE whose WHERE clause matches no row.
        If Not Aktualisiert And AnlegenWennNeu Then
            
            ' Only the -1 marker triggers key allocation. An object carrying any other key that is
            ' missing from the table is inserted under that key as given.
            If ArtikelNummerIntern = -1 Then
                
                ' If() returns Datenbank when it is not Nothing and a newly created Database
                ' otherwise. Setting the key through the property raises a change notification,
                ' and the new key stays on the object after the insert.
                ArtikelNummerIntern = If(Datenbank, New altatec.Database.Database()).ZählerID("bartend")
                
            End If
            
            ' The column list and the VALUES list must stay in the same order and count, 28
            ' entries each. TStamp is omitted, so the table alone decides its value on insert.
            ' Text values are escaped and quoted, while ArtikelNummerIntern and Kopien are
            ' concatenated as bare numbers.
            sSQL = "INSERT INTO bartend(" &
                "ArtikelNummerIntern, " &
                "Symbol01, " &
                "Symbol02, " &
                "Symbol03, " &
                "Symbol04, " &
                "Symbol05, " &
                "Symbol06, " &
                "Symbol07, " &
                "Symbol08, " &
                "Symbol09, " &
                "Symbol10, " &
                "Bezeichnung01, " &
                "Bezeichnung02, " &
                "Bezeichnung03, " &
                "Bezeichnung04, " &
                "Bezeichnung05, " &
                "Bezeichnung06, " &
                "Bezeichnung07, " &
                "Bezeichnung08, " &
                "Bezeichnung09, " &
                "Bezeichnung10, " &
                "Sonstiges01, " &
                "Sonstiges02, " &
                "Sonstiges03, " &
                "Sonstiges04, " &
                "Sonstiges05, " &
                "Etikett, " &
                "Kopien" &
                ") " &
                "VALUES " &
                "(" & ArtikelNummerIntern & ", " & 
                "'" & SqlText(Symbol01) & "', " & 
                "'" & SqlText(Symbol02) & "', " & 
                "'" & SqlText(Symbol03) & "', " & 
                "'" & SqlText(Symbol04) & "', " & 
                "'" & SqlText(Symbol05) & "', " & 
                "'" & SqlText(Symbol06) & "', " & 
                "'" & SqlText(Symbol07) & "', " & 
                "'" & SqlText(Symbol08) & "', " & 
                "'" & SqlText(Symbol09) & "', " & 
                "'" & SqlText(Symbol10) & "', " & 
                "'" & SqlText(Bezeichnung01) & "', " & 
                "'" & SqlText(Bezeichnung02) & "', " & 
                "'" & SqlText(Bezeichnung03) & "', " & 
                "'" & SqlText(Bezeichnung04) & "', " & 
                "'" & SqlText(Bezeichnung05) & "', " & 
                "'" & SqlText(Bezeichnung06) & "', " & 
                "'" & SqlText(Bezeichnung07) & "', " & 
                "'" & SqlText(Bezeichnung08) & "', " & 
                "'" & SqlText(Bezeichnung09) & "', " & 
                "'" & SqlText(Bezeichnung10) & "', " & 
                "'" & SqlText(Sonstiges01) & "', " & 
                "'" & SqlText(Sonstiges02) & "', " & 
                "'" & SqlText(Sonstiges03) & "', " & 
                "'" & SqlText(Sonstiges04) & "', " & 
                "'" & SqlText(Sonstiges05) & "', " & 
                "'" & SqlText(Etikett) & "', " & 
                "" & Kopien & "" & 
                ");"

        Else
            
            ' Rewrites every column except TStamp on the row with the current key. Setting
            ' ArtikelNummerIntern to its own value leaves the key unchanged. Example: with key 42
            ' and Kopien 3, the statement ends "Kopien = 3 WHERE ArtikelNummerIntern = 42;".
            sSQL = "UPDATE bartend SET " &
                "ArtikelNummerIntern = " & ArtikelNummerIntern & ", " & 
                    "Symbol01 = '" & SqlText(Symbol01) & "', " &
                    "Symbol02 = '" & SqlText(Symbol02) & "', " &
                    "Symbol03 = '" & SqlText(Symbol03) & "', " &
                    "Symbol04 = '" & SqlText(Symbol04) & "', " &
                    "Symbol05 = '" & SqlText(Symbol05) & "', " &
                    "Symbol06 = '" & SqlText(Symbol06) & "', " &
                    "Symbol07 = '" & SqlText(Symbol07) & "', " &
                    "Symbol08 = '" & SqlText(Symbol08) & "', " &
                    "Symbol09 = '" & SqlText(Symbol09) & "', " &
                    "Symbol10 = '" & SqlText(Symbol10) & "', " &
                    "Bezeichnung01 = '" & SqlText(Bezeichnung01) & "', " &
                    "Bezeichnung02 = '" & SqlText(Bezeichnung02) & "', " &
                    "Bezeichnung03 = '" & SqlText(Bezeichnung03) & "', " &
                    "Bezeichnung04 = '" & SqlText(Bezeichnung04) & "', " &
                    "Bezeichnung05 = '" & SqlText(Bezeichnung05) & "', " &
                    "Bezeichnung06 = '" & SqlText(Bezeichnung06) & "', " &
                    "Bezeichnung07 = '" & SqlText(Bezeichnung07) & "', " &
                    "Bezeichnung08 = '" & SqlText(Bezeichnung08) & "', " &
                    "Bezeichnung09 = '" & SqlText(Bezeichnung09) & "', " &
                    "Bezeichnung10 = '" & SqlText(Bezeichnung10) & "', " &
                    "Sonstiges01 = '" & SqlText(Sonstiges01) & "', " &
                    "Sonstiges02 = '" & SqlText(Sonstiges02) & "', " &
                    "Sonstiges03 = '" & SqlText(Sonstiges03) & "', " &
                    "Sonstiges04 = '" & SqlText(Sonstiges04) & "', " &
                    "Sonstiges05 = '" & SqlText(Sonstiges05) & "', " &
                    "Etikett = '" & SqlText(Etikett) & "', " &
                    "Kopien = " & Kopien & " WHERE " & "ArtikelNummerIntern = " & ArtikelNummerIntern & ";"

        End If
        
        ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True.
        ' If the helper returns the affected-row count, False means that no row was written.
        Update = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function
    
    ''' <summary>
    ''' Removes the row whose key equals this object's ArtikelNummerIntern and reports the helper's
    ''' result the same way Update does. The object's fields, including the key, are left as they
    ''' are. A later Update with AnlegenWennNeu True would therefore insert the row again under the
    ''' same key.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Delete = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM bartend WHERE ArtikelNummerIntern = " & ArtikelNummerIntern, Datenbank))
    End Function

End Class
