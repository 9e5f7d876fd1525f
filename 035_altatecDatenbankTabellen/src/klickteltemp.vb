Imports altatec.Database

''' <summary>
''' Maps one row of the klickteltemp table to an object with change-notifying properties, and
''' carries its own data access: Getklickteltemp reads rows into new instances, Update writes the
''' current values back with INSERT or UPDATE, and Delete removes the row. All three are keyed on
''' Nummer and send SQL text through altatec.Database.MySql with the Database passed in. Property
''' setters call NotifyPropertyChanged from EntitieBase, so values copied in from the reader raise
''' change events as well.
''' </summary>
Public Class klickteltemp

    Inherits MVVM.EntitieBase

#Region "Eigenschaften"

    ''' <summary>
    ''' Starts at -1, which Update treats as "no number yet" and replaces with a new counter value
    ''' from ZählerID before an INSERT. -1 also remains on a loaded object when its Nummer column is
    ''' NULL or was not selected.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Titel As String
    Private _Adel As String
    Private _NameVorsatz As String
    Private _NameZusatz As String
    Private _Anrede As String
    Private _Vorname As String
    Private _Name As String
    Private _Ortsteil As String
    Private _Strasse As String
    Private _Hausnummer As String
    Private _PLZ As String
    Private _Ort As String
    Private _Vorwahl As String
    Private _TelZusatz As String
    Private _Telefon As String
    Private _TelLong As String
    Private _Branchen As String
    Private _Zusatz As String
    Private _Computername As String
    ''' <summary>
    ''' TStamp is only ever filled from the database. Update and Delete never write it, and it keeps
    ''' the default Date value when the column is NULL or not selected.
    ''' </summary>
    Private _TStamp As Date

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' The parameterless form used by Getklickteltemp for each row. Every string field starts as
    ''' Nothing, which EscapeSql later writes as an empty string.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the fields directly rather than through the properties, so no change notifications
    ''' are raised while the object is built.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal titel As String, ByVal adel As String, ByVal namevorsatz As String, ByVal namezusatz As String, ByVal anrede As String, ByVal vorname As String, ByVal name As String, ByVal ortsteil As String, ByVal strasse As String, ByVal hausnummer As String, ByVal plz As String, ByVal ort As String, ByVal vorwahl As String, ByVal telzusatz As String, ByVal telefon As String, ByVal tellong As String, ByVal branchen As String, ByVal zusatz As String, ByVal computername As String, ByVal tstamp As Date)
        _Nummer = nummer
        _Titel = titel
        _Adel = adel
        _NameVorsatz = namevorsatz
        _NameZusatz = namezusatz
        _Anrede = anrede
        _Vorname = vorname
        _Name = name
        _Ortsteil = ortsteil
        _Strasse = strasse
        _Hausnummer = hausnummer
        _PLZ = plz
        _Ort = ort
        _Vorwahl = vorwahl
        _TelZusatz = telzusatz
        _Telefon = telefon
        _TelLong = tellong
        _Branchen = branchen
        _Zusatz = zusatz
        _Computername = computername
        _TStamp = tstamp

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Dient auch als Primary Key
    ''' </summary>
    Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Int64)
            _Nummer = Value
            ' Raised after the field is written and without comparing against the old value, so
            ' every assignment notifies listeners, even one that repeats the same value. All other
            ' properties follow the same pattern.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Property Titel() As String
        Get
            Return _Titel
        End Get
        Set(ByVal Value As String)
            _Titel = Value
            NotifyPropertyChanged("Titel")
        End Set
    End Property
    Property Adel() As String
        Get
            Return _Adel
        End Get
        Set(ByVal Value As String)
            _Adel = Value
            NotifyPropertyChanged("Adel")
        End Set
    End Property
    Property NameVorsatz() As String
        Get
            Return _NameVorsatz
        End Get
        Set(ByVal Value As String)
            _NameVorsatz = Value
            NotifyPropertyChanged("NameVorsatz")
        End Set
    End Property
    Property NameZusatz() As String
        Get
            Return _NameZusatz
        End Get
        Set(ByVal Value As String)
            _NameZusatz = Value
            NotifyPropertyChanged("NameZusatz")
        End Set
    End Property
    Property Anrede() As String
        Get
            Return _Anrede
        End Get
        Set(ByVal Value As String)
            _Anrede = Value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property
    Property Vorname() As String
        Get
            Return _Vorname
        End Get
        Set(ByVal Value As String)
            _Vorname = Value
            NotifyPropertyChanged("Vorname")
        End Set
    End Property
    Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
            NotifyPropertyChanged("Name")
        End Set
    End Property
    Property Ortsteil() As String
        Get
            Return _Ortsteil
        End Get
        Set(ByVal Value As String)
            _Ortsteil = Value
            NotifyPropertyChanged("Ortsteil")
        End Set
    End Property
    Property Strasse() As String
        Get
            Return _Strasse
        End Get
        Set(ByVal Value As String)
            _Strasse = Value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property
    Property Hausnummer() As String
        Get
            Return _Hausnummer
        End Get
        Set(ByVal Value As String)
            _Hausnummer = Value
            NotifyPropertyChanged("Hausnummer")
        End Set
    End Property
    Property PLZ() As String
        Get
            Return _PLZ
        End Get
        Set(ByVal Value As String)
            _PLZ = Value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal Value As String)
            _Ort = Value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    Property Vorwahl() As String
        Get
            Return _Vorwahl
        End Get
        Set(ByVal Value As String)
            _Vorwahl = Value
            NotifyPropertyChanged("Vorwahl")
        End Set
    End Property
    Property TelZusatz() As String
        Get
            Return _TelZusatz
        End Get
        Set(ByVal Value As String)
            _TelZusatz = Value
            NotifyPropertyChanged("TelZusatz")
        End Set
    End Property
    Property Telefon() As String
        Get
            Return _Telefon
        End Get
        Set(ByVal Value As String)
            _Telefon = Value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property
    Property TelLong() As String
        Get
            Return _TelLong
        End Get
        Set(ByVal Value As String)
            _TelLong = Value
            NotifyPropertyChanged("TelLong")
        End Set
    End Property
    Property Branchen() As String
        Get
            Return _Branchen
        End Get
        Set(ByVal Value As String)
            _Branchen = Value
            NotifyPropertyChanged("Branchen")
        End Set
    End Property
    Property Zusatz() As String
        Get
            Return _Zusatz
        End Get
        Set(ByVal Value As String)
            _Zusatz = Value
            NotifyPropertyChanged("Zusatz")
        End Set
    End Property
    Property Computername() As String
        Get
            Return _Computername
        End Get
        Set(ByVal Value As String)
            _Computername = Value
            NotifyPropertyChanged("Computername")
        End Set
    End Property
    Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As Date)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Builds a SELECT from a column list and a WHERE text, runs it on Datenbank, and returns one
    ''' new klickteltemp per row; the instance it is called on is not changed. sFelder is either "*"
    ''' or a comma-separated column list, and it must not be Nothing, since ToUpper is called on it.
    ''' WhereBediengung is appended verbatim after WHERE. An empty value leaves the WHERE out, and
    ''' so does Nothing, which VB compares equal to String.Empty. A query with no rows gives an
    ''' empty collection, never Nothing.
    ''' </summary>
    Public Function Getklickteltemp(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of klickteltemp)
        Dim Liste As New ObjectModel.ObservableCollection(Of klickteltemp)
        altatecClient.Init(Nothing)
        Dim Command As String = String.Empty
        ' Upper-cases the list and strips a "KLICKTELTEMP." qualifier so the names can be matched
        ' by the Select Case below. For example, "klickteltemp.Name, Ort" becomes "NAME" and "
        ' ORT", and Trim removes the leading space in the loop. The array is only consulted when
        ' sFelder is not "*".
        Dim felder() As String = Split(sFelder.ToUpper.Replace("KLICKTELTEMP.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Command = "SELECT * FROM klickteltemp;"
            Else
                Command = "SELECT * FROM klickteltemp WHERE " & WhereBediengung & "; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                Command = "SELECT " & sFelder & " FROM klickteltemp;"
            Else
                Command = "SELECT " & sFelder & " FROM klickteltemp WHERE " & WhereBediengung & "; "
            End If
        End If
        ' The text built here is the one that is sent. For example, sFelder "Name, Ort" with
        ' WhereBediengung "PLZ = '12345'" gives "SELECT Name, Ort FROM klickteltemp WHERE PLZ =
        ' '12345'; ", and "*" with no condition gives "SELECT * FROM klickteltemp;". sFelder
        ' enters the SQL exactly as passed, including any qualifier.
        If WhereBediengung = String.Empty Then
            Command = "SELECT " & sFelder & " FROM klickteltemp;"
        Else
            Command = "SELECT " & sFelder & " FROM klickteltemp WHERE " & WhereBediengung & "; "
        End If
        ' The Using block disposes the container when reading finishes, and also when an exception
        ' is thrown inside the loop.
        Using Container As DisposableContainer = altatec.Database.MySql.GetContainer(Command, Datenbank)
            If Container.Reader.HasRows Then
                While Container.Reader.Read
                    Dim tmp As New klickteltemp
                    ' With "*", columns are checked for NULL by position 0 to 20 and then read by
                    ' name. This branch therefore relies on the table's column order matching the
                    ' order of the properties here. A NULL column leaves its property at the
                    ' default from the field declarations.
                    If sFelder = "*" Then
                        ' CLng converts whatever numeric type the reader returns for Nummer into
                        ' Int64, the type of the property.
                        If Not Container.Reader.IsDBNull(0) Then tmp.Nummer = CLng(Container.Reader("Nummer"))
                        If Not Container.Reader.IsDBNull(1) Then tmp.Titel = Container.Reader("Titel").ToString
                        If Not Container.Reader.IsDBNull(2) Then tmp.Adel = Container.Reader("Adel").ToString
                        If Not Container.Reader.IsDBNull(3) Then tmp.NameVorsatz = Container.Reader("NameVorsatz").ToString
                        If Not Container.Reader.IsDBNull(4) Then tmp.NameZusatz = Container.Reader("NameZusatz").ToString
                        If Not Container.Reader.IsDBNull(5) Then tmp.Anrede = Container.Reader("Anrede").ToString
                        If Not Container.Reader.IsDBNull(6) Then tmp.Vorname = Container.Reader("Vorname").ToString
                        If Not Container.Reader.IsDBNull(7) Then tmp.Name = Container.Reader("Name").ToString
                        If Not Container.Reader.IsDBNull(8) Then tmp.Ortsteil = Container.Reader("Ortsteil").ToString
                        If Not Container.Reader.IsDBNull(9) Then tmp.Strasse = Container.Reader("Strasse").ToString
                        If Not Container.Reader.IsDBNull(10) Then tmp.Hausnummer = Container.Reader("Hausnummer").ToString
                        If Not Container.Reader.IsDBNull(11) Then tmp.PLZ = Container.Reader("PLZ").ToString
                        If Not Container.Reader.IsDBNull(12) Then tmp.Ort = Container.Reader("Ort").ToString
                        If Not Container.Reader.IsDBNull(13) Then tmp.Vorwahl = Container.Reader("Vorwahl").ToString
                        If Not Container.Reader.IsDBNull(14) Then tmp.TelZusatz = Container.Reader("TelZusatz").ToString
                        If Not Container.Reader.IsDBNull(15) Then tmp.Telefon = Container.Reader("Telefon").ToString
                        If Not Container.Reader.IsDBNull(16) Then tmp.TelLong = Container.Reader("TelLong").ToString
                        If Not Container.Reader.IsDBNull(17) Then tmp.Branchen = Container.Reader("Branchen").ToString
                        If Not Container.Reader.IsDBNull(18) Then tmp.Zusatz = Container.Reader("Zusatz").ToString
                        If Not Container.Reader.IsDBNull(19) Then tmp.Computername = Container.Reader("Computername").ToString
                        If Not Container.Reader.IsDBNull(20) Then tmp.TStamp = Container.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns are copied. Entries that match no Case, such as
                        ' "NAME AS N" after upper-casing, are skipped without error. Properties
                        ' not listed keep their defaults: -1 for Nummer and Nothing for strings.
                        For Each s As String In felder
                            Select Case s.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name, so the order of names
                                    ' in sFelder does not matter here, unlike the positional
                                    ' checks in the "*" branch.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = CLng(Container.Reader("Nummer"))
                                Case "TITEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Titel")) Then tmp.Titel = Container.Reader("Titel").ToString
                                Case "ADEL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Adel")) Then tmp.Adel = Container.Reader("Adel").ToString
                                Case "NAMEVORSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NameVorsatz")) Then tmp.NameVorsatz = Container.Reader("NameVorsatz").ToString
                                Case "NAMEZUSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NameZusatz")) Then tmp.NameZusatz = Container.Reader("NameZusatz").ToString
                                Case "ANREDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Anrede")) Then tmp.Anrede = Container.Reader("Anrede").ToString
                                Case "VORNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vorname")) Then tmp.Vorname = Container.Reader("Vorname").ToString
                                Case "NAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Name")) Then tmp.Name = Container.Reader("Name").ToString
                                Case "ORTSTEIL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ortsteil")) Then tmp.Ortsteil = Container.Reader("Ortsteil").ToString
                                Case "STRASSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Strasse")) Then tmp.Strasse = Container.Reader("Strasse").ToString
                                Case "HAUSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Hausnummer")) Then tmp.Hausnummer = Container.Reader("Hausnummer").ToString
                                Case "PLZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PLZ")) Then tmp.PLZ = Container.Reader("PLZ").ToString
                                Case "ORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ort")) Then tmp.Ort = Container.Reader("Ort").ToString
                                Case "VORWAHL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vorwahl")) Then tmp.Vorwahl = Container.Reader("Vorwahl").ToString
                                Case "TELZUSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TelZusatz")) Then tmp.TelZusatz = Container.Reader("TelZusatz").ToString
                                Case "TELEFON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon")) Then tmp.Telefon = Container.Reader("Telefon").ToString
                                Case "TELLONG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TelLong")) Then tmp.TelLong = Container.Reader("TelLong").ToString
                                Case "BRANCHEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Branchen")) Then tmp.Branchen = Container.Reader("Branchen").ToString
                                Case "ZUSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zusatz")) Then tmp.Zusatz = Container.Reader("Zusatz").ToString
                                Case "COMPUTERNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Computername")) Then tmp.Computername = Container.Reader("Computername").ToString
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = Container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded object keeps the Database it was read from, stored in the
                    ' Database member that this class does not declare itself.
                    tmp.Database = Datenbank
                    Liste.Add(tmp)
                End While
            End If
        End Using
        Return Liste
    End Function

    ''' <summary>
    ''' Writes the current property values to the row with the same Nummer. existsRecord decides
    ''' between the two statements: a row is inserted only when no row with this Nummer exists and
    ''' AnlegenWennNeu is True. In every other case an UPDATE is sent, and that UPDATE changes
    ''' nothing when the record is missing. The result is the ExecuteNonQuery value passed through
    ''' Convert.ToBoolean, so a numeric 0 gives False and any other number gives True.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The lookup uses Nummer as it stands, so an unsaved object is searched for under -1
        ' before any new number is assigned.
        Dim existsRecord As Boolean = altatec.Database.MySql.existsRecord("klickteltemp", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If Not existsRecord And AnlegenWennNeu Then
            ' Only the -1 marker triggers a new number, and a Nothing Datenbank is replaced by a
            ' new Database just to fetch the counter value. Assigning through the Nummer property
            ' raises a change notification for the new number.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database).ZählerID("klickteltemp")
            ' Every text value passes through EscapeSql and is wrapped in single quotes, so a
            ' property holding Nothing is stored as an empty string rather than NULL. TStamp is
            ' not in the column list, so new rows get whatever the table defines for that column.
            sSQL = "INSERT INTO klickteltemp(Nummer, Titel, Adel, NameVorsatz, NameZusatz, Anrede, Vorname, Name, Ortsteil, Strasse, Hausnummer, PLZ, Ort, Vorwahl, TelZusatz, Telefon, TelLong, Branchen, Zusatz, Computername) VALUES (" & Nummer & ", '" & EscapeSql(Titel) & "', '" & EscapeSql(Adel) & "', '" & EscapeSql(NameVorsatz) & "', '" & EscapeSql(NameZusatz) & "', '" & EscapeSql(Anrede) & "', '" & EscapeSql(Vorname) & "', '" & EscapeSql(Name) & "', '" & EscapeSql(Ortsteil) & "', '" & EscapeSql(Strasse) & "', '" & EscapeSql(Hausnummer) & "', '" & EscapeSql(PLZ) & "', '" & EscapeSql(Ort) & "', '" & EscapeSql(Vorwahl) & "', '" & EscapeSql(TelZusatz) & "', '" & EscapeSql(Telefon) & "', '" & EscapeSql(TelLong) & "', '" & EscapeSql(Branchen) & "', '" & EscapeSql(Zusatz) & "', '" & EscapeSql(Computername) & "');"
        Else
            ' Rewrites every text column and sets Nummer to the value the WHERE matches on, so the
            ' key itself does not change. TStamp is again left out and keeps its stored value.
            sSQL = "UPDATE klickteltemp SET Nummer = " & Nummer & ", Titel = '" & EscapeSql(Titel) & "', Adel = '" & EscapeSql(Adel) & "', NameVorsatz = '" & EscapeSql(NameVorsatz) & "', NameZusatz = '" & EscapeSql(NameZusatz) & "', Anrede = '" & EscapeSql(Anrede) & "', Vorname = '" & EscapeSql(Vorname) & "', Name = '" & EscapeSql(Name) & "', Ortsteil = '" & EscapeSql(Ortsteil) & "', Strasse = '" & EscapeSql(Strasse) & "', Hausnummer = '" & EscapeSql(Hausnummer) & "', PLZ = '" & EscapeSql(PLZ) & "', Ort = '" & EscapeSql(Ort) & "', Vorwahl = '" & EscapeSql(Vorwahl) & "', TelZusatz = '" & EscapeSql(TelZusatz) & "', Telefon = '" & EscapeSql(Telefon) & "', TelLong = '" & EscapeSql(TelLong) & "', Branchen = '" & EscapeSql(Branchen) & "', Zusatz = '" & EscapeSql(Zusatz) & "', Computername = '" & EscapeSql(Computername) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Removes the row whose Nummer equals this object's; while Nummer is still -1, the
        ' statement targets a row numbered -1. The result is turned into a Boolean the same way as
        ' in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM klickteltemp WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string. Any other value goes to MySqlHelper.EscapeString from the
    ''' MySQL connector, which backslash-escapes quotes and backslashes so the value can sit between
    ''' the single quotes that Update adds around it.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

#End Region

End Class
