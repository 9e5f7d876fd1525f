Imports altatec.Database

''' <summary>
''' Maps one row of the adressenanlagen table onto a change-notifying object holding a numeric key
''' (Nummer), a second number, thirty short text columns, ten memo columns and a timestamp.
''' Getadressenanlagen builds a SELECT from a caller-supplied column list and WHERE text, runs it on
''' the given database and turns each row into a new instance, copying only non-null columns. Update
''' chooses between INSERT and UPDATE from a key lookup and the AnlegenWennNeu flag, drawing a new
''' key first when Nummer is still -1. Delete removes the row whose Nummer matches. Every text value
''' written goes through SqlText, so a Nothing property is stored as an empty string.
''' </summary>
Public Class adressenanlagen
    Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' -1 marks an instance that has no key yet; Update treats exactly this value as the signal to
    ''' draw a new number before inserting, so a parameterless instance starts in that state.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Filled by the constructor's emisnummer parameter and read from and written to the
    ''' ALTATECNummer column.
    ''' </summary>
    Private _ALTATECNummer As Long
    Private _Text001 As String
    Private _Text002 As String
    Private _Text003 As String
    Private _Text004 As String
    Private _Text005 As String
    Private _Text006 As String
    Private _Text007 As String
    Private _Text008 As String
    Private _Text009 As String
    Private _Text010 As String
    Private _Text011 As String
    Private _Text012 As String
    Private _Text013 As String
    Private _Text014 As String
    Private _Text015 As String
    Private _Text016 As String
    Private _Text017 As String
    Private _Text018 As String
    Private _Text019 As String
    Private _Text020 As String
    Private _Text021 As String
    Private _Text022 As String
    Private _Text023 As String
    Private _Text024 As String
    Private _Text025 As String
    Private _Text026 As String
    Private _Text027 As String
    Private _Text028 As String
    Private _Text029 As String
    Private _Text030 As String
    ''' <summary>
    ''' The Memo fields are handled exactly like the Text fields in every statement; only the column
    ''' names differ.
    ''' </summary>
    Private _Memo001 As String
    Private _Memo002 As String
    Private _Memo003 As String
    Private _Memo004 As String
    Private _Memo005 As String
    Private _Memo006 As String
    Private _Memo007 As String
    Private _Memo008 As String
    Private _Memo009 As String
    Private _Memo010 As String
    ''' <summary>
    ''' Read from the TStamp column when loading, but not part of the column list of either the
    ''' INSERT or the UPDATE in Update.
    ''' </summary>
    Private _TStamp As Date


    ''' <summary>
    ''' Erstellt eine leere Instanz
    ''' </summary>
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Assigns the backing fields directly instead of going through the properties, so building an
    ''' instance this way raises no NotifyPropertyChanged calls. The argument order must match the
    ''' field order: nummer, emisnummer, text001 to text030, memo001 to memo010, tstamp.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,
               ByVal emisnummer As Long,
               ByVal text001 As String,
               ByVal text002 As String,
               ByVal text003 As String,
               ByVal text004 As String,
               ByVal text005 As String,
               ByVal text006 As String,
               ByVal text007 As String,
               ByVal text008 As String,
               ByVal text009 As String,
               ByVal text010 As String,
               ByVal text011 As String,
               ByVal text012 As String,
               ByVal text013 As String,
               ByVal text014 As String,
               ByVal text015 As String,
               ByVal text016 As String,
               ByVal text017 As String,
               ByVal text018 As String,
               ByVal text019 As String,
               ByVal text020 As String,
               ByVal text021 As String,
               ByVal text022 As String,
               ByVal text023 As String,
               ByVal text024 As String,
               ByVal text025 As String,
               ByVal text026 As String,
               ByVal text027 As String,
               ByVal text028 As String,
               ByVal text029 As String,
               ByVal text030 As String,
               ByVal memo001 As String,
               ByVal memo002 As String,
               ByVal memo003 As String,
               ByVal memo004 As String,
               ByVal memo005 As String,
               ByVal memo006 As String,
               ByVal memo007 As String,
               ByVal memo008 As String,
               ByVal memo009 As String,
               ByVal memo010 As String,
                ByVal tstamp As Date)


        _Nummer = nummer
        ' The parameter emisnummer is stored as ALTATECNummer; this is the only place the two
        ' names meet.
        _ALTATECNummer = emisnummer
        _Text001 = text001
        _Text002 = text002
        _Text003 = text003
        _Text004 = text004
        _Text005 = text005
        _Text006 = text006
        _Text007 = text007
        _Text008 = text008
        _Text009 = text009
        _Text010 = text010
        _Text011 = text011
        _Text012 = text012
        _Text013 = text013
        _Text014 = text014
        _Text015 = text015
        _Text016 = text016
        _Text017 = text017
        _Text018 = text018
        _Text019 = text019
        _Text020 = text020
        _Text021 = text021
        _Text022 = text022
        _Text023 = text023
        _Text024 = text024
        _Text025 = text025
        _Text026 = text026
        _Text027 = text027
        _Text028 = text028
        _Text029 = text029
        _Text030 = text030
        _Memo001 = memo001
        _Memo002 = memo002
        _Memo003 = memo003
        _Memo004 = memo004
        _Memo005 = memo005
        _Memo006 = memo006
        _Memo007 = memo007
        _Memo008 = memo008
        _Memo009 = memo009
        _Memo010 = memo010
        _TStamp = tstamp
    End Sub


    ''' <summary>
    ''' Every property below follows the same pattern: the getter returns the backing field and the
    ''' setter stores the value and then passes the property's own name to NotifyPropertyChanged.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' There is no equality check before notifying, so assigning the same value again still
            ' calls NotifyPropertyChanged; Getadressenanlagen relies on these setters, so each
            ' loaded non-null column causes one call.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' The name passed must stay identical to the property name; a typo in the string would notify
    ''' a property that does not exist.
    ''' </summary>
    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property Text001 As String
        Get
            Return _Text001
        End Get
        Set(value As String)
            _Text001 = value
            NotifyPropertyChanged("Text001")
        End Set
    End Property

    Public Property Text002 As String
        Get
            Return _Text002
        End Get
        Set(value As String)
            _Text002 = value
            NotifyPropertyChanged("Text002")
        End Set
    End Property

    Public Property Text003 As String
        Get
            Return _Text003
        End Get
        Set(value As String)
            _Text003 = value
            NotifyPropertyChanged("Text003")
        End Set
    End Property

    Public Property Text004 As String
        Get
            Return _Text004
        End Get
        Set(value As String)
            _Text004 = value
            NotifyPropertyChanged("Text004")
        End Set
    End Property

    Public Property Text005 As String
        Get
            Return _Text005
        End Get
        Set(value As String)
            _Text005 = value
            NotifyPropertyChanged("Text005")
        End Set
    End Property

    Public Property Text006 As String
        Get
            Return _Text006
        End Get
        Set(value As String)
            _Text006 = value
            NotifyPropertyChanged("Text006")
        End Set
    End Property

    Public Property Text007 As String
        Get
            Return _Text007
        End Get
        Set(value As String)
            _Text007 = value
            NotifyPropertyChanged("Text007")
        End Set
    End Property

    Public Property Text008 As String
        Get
            Return _Text008
        End Get
        Set(value As String)
            _Text008 = value
            NotifyPropertyChanged("Text008")
        End Set
    End Property

    Public Property Text009 As String
        Get
            Return _Text009
        End Get
        Set(value As String)
            _Text009 = value
            NotifyPropertyChanged("Text009")
        End Set
    End Property

    Public Property Text010 As String
        Get
            Return _Text010
        End Get
        Set(value As String)
            _Text010 = value
            NotifyPropertyChanged("Text010")
        End Set
    End Property

    Public Property Text011 As String
        Get
            Return _Text011
        End Get
        Set(value As String)
            _Text011 = value
            NotifyPropertyChanged("Text011")
        End Set
    End Property

    Public Property Text012 As String
        Get
            Return _Text012
        End Get
        Set(value As String)
            _Text012 = value
            NotifyPropertyChanged("Text012")
        End Set
    End Property

    Public Property Text013 As String
        Get
            Return _Text013
        End Get
        Set(value As String)
            _Text013 = value
            NotifyPropertyChanged("Text013")
        End Set
    End Property

    Public Property Text014 As String
        Get
            Return _Text014
        End Get
        Set(value As String)
            _Text014 = value
            NotifyPropertyChanged("Text014")
        End Set
    End Property

    Public Property Text015 As String
        Get
            Return _Text015
        End Get
        Set(value As String)
            _Text015 = value
            NotifyPropertyChanged("Text015")
        End Set
    End Property

    Public Property Text016 As String
        Get
            Return _Text016
        End Get
        Set(value As String)
            _Text016 = value
            NotifyPropertyChanged("Text016")
        End Set
    End Property

    Public Property Text017 As String
        Get
            Return _Text017
        End Get
        Set(value As String)
            _Text017 = value
            NotifyPropertyChanged("Text017")
        End Set
    End Property

    Public Property Text018 As String
        Get
            Return _Text018
        End Get
        Set(value As String)
            _Text018 = value
            NotifyPropertyChanged("Text018")
        End Set
    End Property

    Public Property Text019 As String
        Get
            Return _Text019
        End Get
        Set(value As String)
            _Text019 = value
            NotifyPropertyChanged("Text019")
        End Set
    End Property

    Public Property Text020 As String
        Get
            Return _Text020
        End Get
        Set(value As String)
            _Text020 = value
            NotifyPropertyChanged("Text020")
        End Set
    End Property

    Public Property Text021 As String
        Get
            Return _Text021
        End Get
        Set(value As String)
            _Text021 = value
            NotifyPropertyChanged("Text021")
        End Set
    End Property

    Public Property Text022 As String
        Get
            Return _Text022
        End Get
        Set(value As String)
            _Text022 = value
            NotifyPropertyChanged("Text022")
        End Set
    End Property

    Public Property Text023 As String
        Get
            Return _Text023
        End Get
        Set(value As String)
            _Text023 = value
            NotifyPropertyChanged("Text023")
        End Set
    End Property

    Public Property Text024 As String
        Get
            Return _Text024
        End Get
        Set(value As String)
            _Text024 = value
            NotifyPropertyChanged("Text024")
        End Set
    End Property

    Public Property Text025 As String
        Get
            Return _Text025
        End Get
        Set(value As String)
            _Text025 = value
            NotifyPropertyChanged("Text025")
        End Set
    End Property

    Public Property Text026 As String
        Get
            Return _Text026
        End Get
        Set(value As String)
            _Text026 = value
            NotifyPropertyChanged("Text026")
        End Set
    End Property

    Public Property Text027 As String
        Get
            Return _Text027
        End Get
        Set(value As String)
            _Text027 = value
            NotifyPropertyChanged("Text027")
        End Set
    End Property

    Public Property Text028 As String
        Get
            Return _Text028
        End Get
        Set(value As String)
            _Text028 = value
            NotifyPropertyChanged("Text028")
        End Set
    End Property

    Public Property Text029 As String
        Get
            Return _Text029
        End Get
        Set(value As String)
            _Text029 = value
            NotifyPropertyChanged("Text029")
        End Set
    End Property

    Public Property Text030 As String
        Get
            Return _Text030
        End Get
        Set(value As String)
            _Text030 = value
            NotifyPropertyChanged("Text030")
        End Set
    End Property

    Public Property Memo001 As String
        Get
            Return _Memo001
        End Get
        Set(value As String)
            _Memo001 = value
            NotifyPropertyChanged("Memo001")
        End Set
    End Property

    Public Property Memo002 As String
        Get
            Return _Memo002
        End Get
        Set(value As String)
            _Memo002 = value
            NotifyPropertyChanged("Memo002")
        End Set
    End Property

    Public Property Memo003 As String
        Get
            Return _Memo003
        End Get
        Set(value As String)
            _Memo003 = value
            NotifyPropertyChanged("Memo003")
        End Set
    End Property

    Public Property Memo004 As String
        Get
            Return _Memo004
        End Get
        Set(value As String)
            _Memo004 = value
            NotifyPropertyChanged("Memo004")
        End Set
    End Property

    Public Property Memo005 As String
        Get
            Return _Memo005
        End Get
        Set(value As String)
            _Memo005 = value
            NotifyPropertyChanged("Memo005")
        End Set
    End Property

    Public Property Memo006 As String
        Get
            Return _Memo006
        End Get
        Set(value As String)
            _Memo006 = value
            NotifyPropertyChanged("Memo006")
        End Set
    End Property

    Public Property Memo007 As String
        Get
            Return _Memo007
        End Get
        Set(value As String)
            _Memo007 = value
            NotifyPropertyChanged("Memo007")
        End Set
    End Property

    Public Property Memo008 As String
        Get
            Return _Memo008
        End Get
        Set(value As String)
            _Memo008 = value
            NotifyPropertyChanged("Memo008")
        End Set
    End Property

    Public Property Memo009 As String
        Get
            Return _Memo009
        End Get
        Set(value As String)
            _Memo009 = value
            NotifyPropertyChanged("Memo009")
        End Set
    End Property

    Public Property Memo010 As String
        Get
            Return _Memo010
        End Get
        Set(value As String)
            _Memo010 = value
            NotifyPropertyChanged("Memo010")
        End Set
    End Property

    ''' <summary>
    ''' Getadressenanlagen fills this with GetDateTime; a NULL column leaves the Date default in
    ''' place.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


#Region "Function"


    ''' <summary>
    ''' Returns a new collection with one item per result row. sFelder is either "*" or a
    ''' comma-separated column list and must not be Nothing, because ToUpper is called on it before
    ''' anything else. WhereBediengung is inserted as is after WHERE; an empty string, or Nothing,
    ''' which VB compares equal to String.Empty, produces a query without WHERE.
    ''' </summary>
    Public Function Getadressenanlagen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of adressenanlagen)
        ' Always returned, even when the query yields no rows, so callers get an empty collection
        ' rather than Nothing.
        Dim Sender As New ObjectModel.ObservableCollection(Of adressenanlagen)

        ' Called on every query before the SQL text is assembled.
        altatecClient.Init(Nothing)

        Dim cmd As String = String.Empty
        ' The column list is upper-cased and stripped of any table prefix so it can be matched
        ' against the Select Case labels below. Example: "adressenanlagen.Nummer, Text001" becomes
        ' "NUMMER, TEXT001" and splits into "NUMMER" and " TEXT001"; the leading space is removed
        ' by Trim at the match. The prefix is removed after upper-casing, so any capitalisation of
        ' it is handled.
        Dim tmp() As String = Split(sFelder.ToUpper.Replace("ADRESSENANLAGEN.", ""), ",")

        ' Chooses the command text from the column list and whether a WHERE part was given.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                cmd = "SELECT * FROM adressenanlagen;"
            Else
                cmd = String.Format("SELECT * FROM adressenanlagen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                cmd = String.Format("SELECT {0} FROM adressenanlagen;", sFelder)
            Else
                cmd = String.Format("SELECT {0} FROM adressenanlagen WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        ' This second choice decides the command actually sent, since it assigns cmd again.
        ' Because sFelder is substituted literally, "*" still yields "SELECT * FROM
        ' adressenanlagen;" and an explicit list yields "SELECT Nummer, Text001 FROM
        ' adressenanlagen;", so both forms of sFelder work here.
        If WhereBediengung = String.Empty Then
            cmd = String.Format("SELECT {0} FROM adressenanlagen;", sFelder)
        Else
            cmd = String.Format("SELECT {0} FROM adressenanlagen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container and its reader once all rows are read, also when
        ' a conversion inside the loop throws.
        Using dc As DisposableContainer = altatec.Database.MySql.GetContainer(cmd, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If dc.Reader.HasRows Then
                Do While dc.Reader.Read

                    ' A fresh instance per row starts with Nummer -1 and all other fields at their
                    ' defaults, so any column that is NULL or not selected keeps that default.
                    Dim tmpitem As New adressenanlagen
                    ' Two mapping paths: "*" reads every column, while a column list reads only
                    ' the columns named in it.
                    If sFelder = "*" Then
                        ' This path checks NULL by position but reads the value by name, so it
                        ' depends on the table's column order being Nummer, ALTATECNummer, Text001
                        ' to Text030, Memo001 to Memo010, TStamp, exactly 43 columns at ordinals 0
                        ' to 42. If the table's order differed, a NULL check would test a
                        ' different column than the one being read.
                        If Not dc.Reader.IsDBNull(0) Then tmpitem.Nummer = dc.Reader.Item("Nummer")
                        If Not dc.Reader.IsDBNull(1) Then tmpitem.ALTATECNummer = dc.Reader.Item("ALTATECNummer")
                        ' ToString turns whatever type the reader returns for the column into text
                        ' before it is stored.
                        If Not dc.Reader.IsDBNull(2) Then tmpitem.Text001 = dc.Reader.Item("Text001").ToString
                        If Not dc.Reader.IsDBNull(3) Then tmpitem.Text002 = dc.Reader.Item("Text002").ToString
                        If Not dc.Reader.IsDBNull(4) Then tmpitem.Text003 = dc.Reader.Item("Text003").ToString
                        If Not dc.Reader.IsDBNull(5) Then tmpitem.Text004 = dc.Reader.Item("Text004").ToString
                        If Not dc.Reader.IsDBNull(6) Then tmpitem.Text005 = dc.Reader.Item("Text005").ToString
                        If Not dc.Reader.IsDBNull(7) Then tmpitem.Text006 = dc.Reader.Item("Text006").ToString
                        If Not dc.Reader.IsDBNull(8) Then tmpitem.Text007 = dc.Reader.Item("Text007").ToString
                        If Not dc.Reader.IsDBNull(9) Then tmpitem.Text008 = dc.Reader.Item("Text008").ToString
                        If Not dc.Reader.IsDBNull(10) Then tmpitem.Text009 = dc.Reader.Item("Text009").ToString
                        If Not dc.Reader.IsDBNull(11) Then tmpitem.Text010 = dc.Reader.Item("Text010").ToString
                        If Not dc.Reader.IsDBNull(12) Then tmpitem.Text011 = dc.Reader.Item("Text011").ToString
                        If Not dc.Reader.IsDBNull(13) Then tmpitem.Text012 = dc.Reader.Item("Text012").ToString
                        If Not dc.Reader.IsDBNull(14) Then tmpitem.Text013 = dc.Reader.Item("Text013").ToString
                        If Not dc.Reader.IsDBNull(15) Then tmpitem.Text014 = dc.Reader.Item("Text014").ToString
                        If Not dc.Reader.IsDBNull(16) Then tmpitem.Text015 = dc.Reader.Item("Text015").ToString
                        If Not dc.Reader.IsDBNull(17) Then tmpitem.Text016 = dc.Reader.Item("Text016").ToString
                        If Not dc.Reader.IsDBNull(18) Then tmpitem.Text017 = dc.Reader.Item("Text017").ToString
                        If Not dc.Reader.IsDBNull(19) Then tmpitem.Text018 = dc.Reader.Item("Text018").ToString
                        If Not dc.Reader.IsDBNull(20) Then tmpitem.Text019 = dc.Reader.Item("Text019").ToString
                        If Not dc.Reader.IsDBNull(21) Then tmpitem.Text020 = dc.Reader.Item("Text020").ToString
                        If Not dc.Reader.IsDBNull(22) Then tmpitem.Text021 = dc.Reader.Item("Text021").ToString
                        If Not dc.Reader.IsDBNull(23) Then tmpitem.Text022 = dc.Reader.Item("Text022").ToString
                        If Not dc.Reader.IsDBNull(24) Then tmpitem.Text023 = dc.Reader.Item("Text023").ToString
                        If Not dc.Reader.IsDBNull(25) Then tmpitem.Text024 = dc.Reader.Item("Text024").ToString
                        If Not dc.Reader.IsDBNull(26) Then tmpitem.Text025 = dc.Reader.Item("Text025").ToString
                        If Not dc.Reader.IsDBNull(27) Then tmpitem.Text026 = dc.Reader.Item("Text026").ToString
                        If Not dc.Reader.IsDBNull(28) Then tmpitem.Text027 = dc.Reader.Item("Text027").ToString
                        If Not dc.Reader.IsDBNull(29) Then tmpitem.Text028 = dc.Reader.Item("Text028").ToString
                        If Not dc.Reader.IsDBNull(30) Then tmpitem.Text029 = dc.Reader.Item("Text029").ToString
                        If Not dc.Reader.IsDBNull(31) Then tmpitem.Text030 = dc.Reader.Item("Text030").ToString
                        ' Ordinals 32 to 41 belong to the ten Memo columns, following directly
                        ' after Text030 at ordinal 31.
                        If Not dc.Reader.IsDBNull(32) Then tmpitem.Memo001 = dc.Reader.Item("Memo001").ToString
                        If Not dc.Reader.IsDBNull(33) Then tmpitem.Memo002 = dc.Reader.Item("Memo002").ToString
                        If Not dc.Reader.IsDBNull(34) Then tmpitem.Memo003 = dc.Reader.Item("Memo003").ToString
                        If Not dc.Reader.IsDBNull(35) Then tmpitem.Memo004 = dc.Reader.Item("Memo004").ToString
                        If Not dc.Reader.IsDBNull(36) Then tmpitem.Memo005 = dc.Reader.Item("Memo005").ToString
                        If Not dc.Reader.IsDBNull(37) Then tmpitem.Memo006 = dc.Reader.Item("Memo006").ToString
                        If Not dc.Reader.IsDBNull(38) Then tmpitem.Memo007 = dc.Reader.Item("Memo007").ToString
                        If Not dc.Reader.IsDBNull(39) Then tmpitem.Memo008 = dc.Reader.Item("Memo008").ToString
                        If Not dc.Reader.IsDBNull(40) Then tmpitem.Memo009 = dc.Reader.Item("Memo009").ToString
                        If Not dc.Reader.IsDBNull(41) Then tmpitem.Memo010 = dc.Reader.Item("Memo010").ToString

                        ' The last ordinal, 42, is the timestamp; it is read as a DateTime, not
                        ' converted through ToString like the text columns.
                        If Not dc.Reader.IsDBNull(42) Then tmpitem.TStamp = dc.Reader.GetDateTime("TStamp")

                    Else
                        ' Each requested name is matched against the known columns; names that fit
                        ' no Case label, such as expressions or aliased columns, are skipped
                        ' without error and leave the field at its default.
                        For Each tmpstr In tmp
                            ' Trim removes the spaces left around each name by Split, and the
                            ' labels are upper case because the list was upper-cased above.
                            Select Case tmpstr.Trim
                                Case "NUMMER"
                                    ' In this path the ordinal is looked up by name, so the result
                                    ' set's column order does not matter, only that the named
                                    ' column is present in it.
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then tmpitem.Nummer = dc.Reader.Item("Nummer")
                                Case "ALTATECNUMMER"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("ALTATECNummer")) Then tmpitem.ALTATECNummer = dc.Reader.Item("ALTATECNummer")
                                Case "TEXT001"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text001")) Then tmpitem.Text001 = dc.Reader.Item("Text001").ToString
                                Case "TEXT002"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text002")) Then tmpitem.Text002 = dc.Reader.Item("Text002").ToString
                                Case "TEXT003"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text003")) Then tmpitem.Text003 = dc.Reader.Item("Text003").ToString
                                Case "TEXT004"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text004")) Then tmpitem.Text004 = dc.Reader.Item("Text004").ToString
                                Case "TEXT005"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text005")) Then tmpitem.Text005 = dc.Reader.Item("Text005").ToString
                                Case "TEXT006"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text006")) Then tmpitem.Text006 = dc.Reader.Item("Text006").ToString
                                Case "TEXT007"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text007")) Then tmpitem.Text007 = dc.Reader.Item("Text007").ToString
                                Case "TEXT008"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text008")) Then tmpitem.Text008 = dc.Reader.Item("Text008").ToString
                                Case "TEXT009"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text009")) Then tmpitem.Text009 = dc.Reader.Item("Text009").ToString
                                Case "TEXT010"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text010")) Then tmpitem.Text010 = dc.Reader.Item("Text010").ToString
                                Case "TEXT011"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text011")) Then tmpitem.Text011 = dc.Reader.Item("Text011").ToString
                                Case "TEXT012"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text012")) Then tmpitem.Text012 = dc.Reader.Item("Text012").ToString
                                Case "TEXT013"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text013")) Then tmpitem.Text013 = dc.Reader.Item("Text013").ToString
                                Case "TEXT014"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text014")) Then tmpitem.Text014 = dc.Reader.Item("Text014").ToString
                                Case "TEXT015"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text015")) Then tmpitem.Text015 = dc.Reader.Item("Text015").ToString
                                Case "TEXT016"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text016")) Then tmpitem.Text016 = dc.Reader.Item("Text016").ToString
                                Case "TEXT017"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text017")) Then tmpitem.Text017 = dc.Reader.Item("Text017").ToString
                                Case "TEXT018"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text018")) Then tmpitem.Text018 = dc.Reader.Item("Text018").ToString
                                Case "TEXT019"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text019")) Then tmpitem.Text019 = dc.Reader.Item("Text019").ToString
                                Case "TEXT020"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text020")) Then tmpitem.Text020 = dc.Reader.Item("Text020").ToString
                                Case "TEXT021"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text021")) Then tmpitem.Text021 = dc.Reader.Item("Text021").ToString
                                Case "TEXT022"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text022")) Then tmpitem.Text022 = dc.Reader.Item("Text022").ToString
                                Case "TEXT023"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text023")) Then tmpitem.Text023 = dc.Reader.Item("Text023").ToString
                                Case "TEXT024"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text024")) Then tmpitem.Text024 = dc.Reader.Item("Text024").ToString
                                Case "TEXT025"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text025")) Then tmpitem.Text025 = dc.Reader.Item("Text025").ToString
                                Case "TEXT026"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text026")) Then tmpitem.Text026 = dc.Reader.Item("Text026").ToString
                                Case "TEXT027"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text027")) Then tmpitem.Text027 = dc.Reader.Item("Text027").ToString
                                Case "TEXT028"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text028")) Then tmpitem.Text028 = dc.Reader.Item("Text028").ToString
                                Case "TEXT029"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text029")) Then tmpitem.Text029 = dc.Reader.Item("Text029").ToString
                                Case "TEXT030"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Text030")) Then tmpitem.Text030 = dc.Reader.Item("Text030").ToString
                                Case "MEMO001"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo001")) Then tmpitem.Memo001 = dc.Reader.Item("Memo001").ToString
                                Case "MEMO002"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo002")) Then tmpitem.Memo002 = dc.Reader.Item("Memo002").ToString
                                Case "MEMO003"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo003")) Then tmpitem.Memo003 = dc.Reader.Item("Memo003").ToString
                                Case "MEMO004"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo004")) Then tmpitem.Memo004 = dc.Reader.Item("Memo004").ToString
                                Case "MEMO005"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo005")) Then tmpitem.Memo005 = dc.Reader.Item("Memo005").ToString
                                Case "MEMO006"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo006")) Then tmpitem.Memo006 = dc.Reader.Item("Memo006").ToString
                                Case "MEMO007"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo007")) Then tmpitem.Memo007 = dc.Reader.Item("Memo007").ToString
                                Case "MEMO008"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo008")) Then tmpitem.Memo008 = dc.Reader.Item("Memo008").ToString
                                Case "MEMO009"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo009")) Then tmpitem.Memo009 = dc.Reader.Item("Memo009").ToString
                                Case "MEMO010"
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Memo010")) Then tmpitem.Memo010 = dc.Reader.Item("Memo010").ToString
                                Case "TSTAMP"
                                    ' Listing a column twice in sFelder makes the same field be
                                    ' read and assigned twice.
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then tmpitem.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If

                    ' Each loaded item keeps a reference to the database it was read from.
                    tmpitem.Database = Datenbank
                    Sender.Add(tmpitem)
                Loop
            End If
        End Using
        ' Items appear in the order the reader returned the rows; no sorting is applied here.
        Return Sender
    End Function

    ''' <summary>
    ''' Writes the current values of this instance and returns the result of ExecuteNonQuery. An
    ''' INSERT is sent only when no existing row was found and AnlegenWennNeu is True; in every
    ''' other case, including a missing row with AnlegenWennNeu False, an UPDATE keyed on Nummer is
    ''' sent.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim existrec As Boolean = False
        ' The lookup uses the current Nummer, which may still be -1 for an instance that has never
        ' been stored.
        existrec = altatec.Database.MySql.existsRecord("adressenanlagen", "Nummer", Nummer, Datenbank)

        Dim cmd As String = String.Empty
        ' Comparison binds tighter than And, so this reads as (Not existrec) And (AnlegenWennNeu =
        ' True); And evaluates both sides, which is harmless here because both are plain Booleans.
        If (Not existrec) And AnlegenWennNeu = True Then
            ' The key must be drawn before the INSERT text is built, otherwise -1 would be written
            ' as Nummer. Example: a new instance with Nummer -1 for which existsRecord reports no
            ' row gets a value such as 57 from ZählerID, and the statement then starts with VALUES
            ' (57, .... When Datenbank is Nothing, ZählerID is called on a new Database instance
            ' instead. Setting Nummer here notifies listeners, and the new value stays on the
            ' object whatever ExecuteNonQuery returns.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("adressenanlagen")
            ' Numbers are concatenated unquoted and every text value is wrapped in single quotes
            ' after SqlText; the column list and the value list must stay in the same order, 42
            ' entries each. TStamp is not among the columns written.
            cmd = "INSERT INTO adressenanlagen(Nummer, ALTATECNummer, Text001, Text002, Text003, Text004, Text005, Text006, Text007, Text008, Text009, Text010, Text011, Text012, Text013, Text014, Text015, Text016, Text017, Text018, Text019, Text020, Text021, Text022, Text023, Text024, Text025, Text026, Text027, Text028, Text029, Text030, Memo001, Memo002, Memo003, Memo004, Memo005, Memo006, Memo007, Memo008, Memo009, Memo010) VALUES (" & _
                Nummer & ", " &
                ALTATECNummer & ", '" &
                SqlText(Text001) & "', '" &
                SqlText(Text002) & "', '" &
                SqlText(Text003) & "', '" &
                SqlText(Text004) & "', '" &
                SqlText(Text005) & "', '" &
                SqlText(Text006) & "', '" &
                SqlText(Text007) & "', '" &
                SqlText(Text008) & "', '" &
                SqlText(Text009) & "', '" &
                SqlText(Text010) & "', '" &
                SqlText(Text011) & "', '" &
                SqlText(Text012) & "', '" &
                SqlText(Text013) & "', '" &
                SqlText(Text014) & "', '" &
                SqlText(Text015) & "', '" &
                SqlText(Text016) & "', '" &
                SqlText(Text017) & "', '" &
                SqlText(Text018) & "', '" &
                SqlText(Text019) & "', '" &
                SqlText(Text020) & "', '" &
                SqlText(Text021) & "', '" &
                SqlText(Text022) & "', '" &
                SqlText(Text023) & "', '" &
                SqlText(Text024) & "', '" &
                SqlText(Text025) & "', '" &
                SqlText(Text026) & "', '" &
                SqlText(Text027) & "', '" &
                SqlText(Text028) & "', '" &
                SqlText(Text029) & "', '" &
                SqlText(Text030) & "', '" &
                SqlText(Memo001) & "', '" &
                SqlText(Memo002) & "', '" &
                SqlText(Memo003) & "', '" &
                SqlText(Memo004) & "', '" &
                SqlText(Memo005) & "', '" &
                SqlText(Memo006) & "', '" &
                SqlText(Memo007) & "', '" &
                SqlText(Memo008) & "', '" &
                SqlText(Memo009) & "', '" &
                SqlText(Memo010) & "');"
        Else
            ' Nummer appears both in SET and in WHERE with the same value, so the key itself never
            ' changes through this statement. If no row has that Nummer, the UPDATE matches no
            ' rows and writes nothing.
            cmd = "UPDATE adressenanlagen SET " &
                "Nummer = " & Nummer & ", " &
                "ALTATECNummer = " & ALTATECNummer & ", " &
                "Text001 = '" & SqlText(Text001) & "', " &
                "Text002 = '" & SqlText(Text002) & "', " &
                "Text003 = '" & SqlText(Text003) & "', " &
                "Text004 = '" & SqlText(Text004) & "', " &
                "Text005 = '" & SqlText(Text005) & "', " &
                "Text006 = '" & SqlText(Text006) & "', " &
                "Text007 = '" & SqlText(Text007) & "', " &
                "Text008 = '" & SqlText(Text008) & "', " &
                "Text009 = '" & SqlText(Text009) & "', " &
                "Text010 = '" & SqlText(Text010) & "', " &
                "Text011 = '" & SqlText(Text011) & "', " &
                "Text012 = '" & SqlText(Text012) & "', " &
                "Text013 = '" & SqlText(Text013) & "', " &
                "Text014 = '" & SqlText(Text014) & "', " &
                "Text015 = '" & SqlText(Text015) & "', " &
                "Text016 = '" & SqlText(Text016) & "', " &
                "Text017 = '" & SqlText(Text017) & "', " &
                "Text018 = '" & SqlText(Text018) & "', " &
                "Text019 = '" & SqlText(Text019) & "', " &
                "Text020 = '" & SqlText(Text020) & "', " &
                "Text021 = '" & SqlText(Text021) & "', " &
                "Text022 = '" & SqlText(Text022) & "', " &
                "Text023 = '" & SqlText(Text023) & "', " &
                "Text024 = '" & SqlText(Text024) & "', " &
                "Text025 = '" & SqlText(Text025) & "', " &
                "Text026 = '" & SqlText(Text026) & "', " &
                "Text027 = '" & SqlText(Text027) & "', " &
                "Text028 = '" & SqlText(Text028) & "', " &
                "Text029 = '" & SqlText(Text029) & "', " &
                "Text030 = '" & SqlText(Text030) & "', " &
                "Memo001 = '" & SqlText(Memo001) & "', " &
                "Memo002 = '" & SqlText(Memo002) & "', " &
                "Memo003 = '" & SqlText(Memo003) & "', " &
                "Memo004 = '" & SqlText(Memo004) & "', " &
                "Memo005 = '" & SqlText(Memo005) & "', " &
                "Memo006 = '" & SqlText(Memo006) & "', " &
                "Memo007 = '" & SqlText(Memo007) & "', " &
                "Memo008 = '" & SqlText(Memo008) & "', " &
                "Memo009 = '" & SqlText(Memo009) & "', " &
                "Memo010 = '" & SqlText(Memo010) & "' " & _
                "WHERE Nummer = " & Nummer & ";"
        End If

        ' Both branches end up here; the Boolean comes directly from ExecuteNonQuery.
        Return altatec.Database.MySql.ExecuteNonQuery(cmd, Datenbank)
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals the current value and returns the result of
    ''' ExecuteNonQuery; the object itself and its Nummer are left unchanged.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' For an instance never stored, Nummer is -1, so the statement targets Nummer = -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM adressenanlagen WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares a text value for placement between single quotes in the statements built by Update.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing becomes an empty string, so a text or memo property that was never set is
        ' written as '' rather than as NULL.
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString prefixes quote and backslash characters with a backslash, so a
        ' value such as O'Brien becomes O\'Brien and the surrounding single quotes in the
        ' statement are not closed early.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function


#End Region

End Class
