' Maps rows of the kdngruppenzuordnung table in a MySQL database onto bindable objects and writes
' them back. Every property setter raises a change notification through the inherited EntitieBase,
' while the full constructor fills the backing fields directly. Getkdngruppenzuordnung builds a
' SELECT from a field list and a WHERE text, reads each row into a new instance and tags that
' instance with the Database it came from. Update and Delete then act on a single instance keyed
' by Nummer, where -1 marks an object that has no number yet and gets one from a counter when it
' is inserted.
Imports System.Collections.ObjectModel
Imports altatec.Database
Public Class kdngruppenzuordnung
    Inherits altatec.MVVM.EntitieBase
#Region "Eigenschaften"
    ''' <summary>
    ''' Each setter stores the value and then passes the property's own name to
    ''' NotifyPropertyChanged, so the string has to match the property name exactly or bound views
    ''' miss the change.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' The -1 default means no number has been assigned yet; Update checks for exactly this value
    ''' before it draws a new number from the counter.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            MyBase.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Private _ALTATECNummer As Long
    Public Property Gruppe As String
        Get
            Return _Gruppe
        End Get
        Set(value As String)
            _Gruppe = value
            MyBase.NotifyPropertyChanged("Gruppe")
        End Set
    End Property
    Private _Gruppe As String
    Public Property Feld1 As String
        Get
            Return _Feld1
        End Get
        Set(value As String)
            _Feld1 = value
            MyBase.NotifyPropertyChanged("Feld1")
        End Set
    End Property
    Private _Feld1 As String
    Public Property Feld2 As String
        Get
            Return _Feld2
        End Get
        Set(value As String)
            _Feld2 = value
            MyBase.NotifyPropertyChanged("Feld2")
        End Set
    End Property
    Private _Feld2 As String
    Public Property Feld3 As String
        Get
            Return _Feld3
        End Get
        Set(value As String)
            _Feld3 = value
            MyBase.NotifyPropertyChanged("Feld3")
        End Set
    End Property
    Private _Feld3 As String
    Public Property Feld4 As String
        Get
            Return _Feld4
        End Get
        Set(value As String)
            _Feld4 = value
            MyBase.NotifyPropertyChanged("Feld4")
        End Set
    End Property
    Private _Feld4 As String
    Public Property Feld5 As String
        Get
            Return _Feld5
        End Get
        Set(value As String)
            _Feld5 = value
            MyBase.NotifyPropertyChanged("Feld5")
        End Set
    End Property
    Private _Feld5 As String
    Public Property Angelegt_Von As String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As String)
            _Angelegt_Von = value
            MyBase.NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property
    Private _Angelegt_Von As String
    Public Property Angelegt_Am As Date
        Get
            Return _Angelegt_Am
        End Get
        Set(value As Date)
            _Angelegt_Am = value
            MyBase.NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property
    Private _Angelegt_Am As Date
    Public Property Geaendert_Von As String
        Get
            Return _Geaendert_Von
        End Get
        Set(value As String)
            _Geaendert_Von = value
            MyBase.NotifyPropertyChanged("Geaendert_Von")
        End Set
    End Property
    Private _Geaendert_Von As String
    Public Property Geaendert_Am As Date
        Get
            Return _Geaendert_Am
        End Get
        Set(value As Date)
            _Geaendert_Am = value
            MyBase.NotifyPropertyChanged("Geaendert_Am")
        End Set
    End Property
    Private _Geaendert_Am As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Private _TStamp As Date
#End Region
#Region "Methoden"
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and a later Update with AnlegenWennNeu
    ''' set inserts the row under a freshly counted number.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes straight to the backing fields, so building an object this way raises no change
    ''' notifications. The parameter emisnummer ends up in ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                        ByVal emisnummer As Long, _
                        ByVal gruppe As String, _
                        ByVal feld1 As String, _
                        ByVal feld2 As String, _
                        ByVal feld3 As String, _
                        ByVal feld4 As String, _
                        ByVal feld5 As String, _
                        ByVal angelegt_von As String, _
                        ByVal angelegt_am As Date, _
                        ByVal geaendert_von As String, _
                        ByVal geaendert_am As Date, _
                        ByVal tstamp As Date)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Gruppe = gruppe
        _Feld1 = feld1
        _Feld2 = feld2
        _Feld3 = feld3
        _Feld4 = feld4
        _Feld5 = feld5
        _Angelegt_Von = angelegt_von
        _Angelegt_Am = angelegt_am
        _Geaendert_Von = geaendert_von
        _Geaendert_Am = geaendert_am
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Runs one query, turns each result row into a new instance and returns them all in an
    ''' ObservableCollection. sFelder is either "*" or a comma list of column names, and it decides
    ''' both the SELECT list and which properties get filled. WhereBediengung is inserted as written
    ''' after WHERE, and an empty string leaves the WHERE clause out.
    ''' </summary>
    Public Function Getkdngruppenzuordnung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of kdngruppenzuordnung)
        Dim Ergebnis As New ObservableCollection(Of kdngruppenzuordnung)
        Call altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' The field list is upper-cased and any table prefix is stripped before splitting on
        ' commas, so "kdngruppenzuordnung.Nummer, Gruppe" becomes "NUMMER" and " GRUPPE". The
        ' spaces left after splitting are trimmed later in the Select Case.
        Dim aFelder As String() = Split(sFelder.ToUpper.Replace("KDNGRUPPENZUORDNUNG.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM kdngruppenzuordnung;"
            Else
                sql = String.Format("SELECT * FROM kdngruppenzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM kdngruppenzuordnung;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM kdngruppenzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM kdngruppenzuordnung;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM kdngruppenzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using con As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            ' When the query returns no rows the loop never runs, and the caller gets an empty
            ' collection rather than Nothing.
            If con.Reader.HasRows Then
                While con.Reader.Read
                    Dim neueigene As New kdngruppenzuordnung
                    ' With "*" the NULL checks go by column position 0 to 12 but the values are
                    ' read by name. The table's columns must therefore come in the order Nummer,
                    ' ALTATECNummer, Gruppe, Feld1 to Feld5, Angelegt_Von, Angelegt_Am,
                    ' Geaendert_Von, Geaendert_Am, TStamp. A NULL column keeps the property's
                    ' default, so Nummer stays -1.
                    If sFelder = "*" Then
                        If Not con.Reader.IsDBNull(0) Then neueigene.Nummer = CType(con.Reader.Item("Nummer"), Long)
                        If Not con.Reader.IsDBNull(1) Then neueigene.ALTATECNummer = CType(con.Reader.Item("ALTATECNummer"), Long)
                        If Not con.Reader.IsDBNull(2) Then neueigene.Gruppe = con.Reader.Item("Gruppe").ToString
                        If Not con.Reader.IsDBNull(3) Then neueigene.Feld1 = con.Reader.Item("Feld1").ToString
                        If Not con.Reader.IsDBNull(4) Then neueigene.Feld2 = con.Reader.Item("Feld2").ToString
                        If Not con.Reader.IsDBNull(5) Then neueigene.Feld3 = con.Reader.Item("Feld3").ToString
                        If Not con.Reader.IsDBNull(6) Then neueigene.Feld4 = con.Reader.Item("Feld4").ToString
                        If Not con.Reader.IsDBNull(7) Then neueigene.Feld5 = con.Reader.Item("Feld5").ToString
                        If Not con.Reader.IsDBNull(8) Then neueigene.Angelegt_Von = con.Reader.Item("Angelegt_Von").ToString
                        If Not con.Reader.IsDBNull(9) Then neueigene.Angelegt_Am = con.Reader.GetDateTime("Angelegt_Am")
                        If Not con.Reader.IsDBNull(10) Then neueigene.Geaendert_Von = con.Reader.Item("Geaendert_Von").ToString
                        If Not con.Reader.IsDBNull(11) Then neueigene.Geaendert_Am = con.Reader.GetDateTime("Geaendert_Am")
                        If Not con.Reader.IsDBNull(12) Then neueigene.TStamp = con.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the requested names are read. A name with no matching Case is
                        ' ignored, and a name listed twice just sets the same property again. Each
                        ' GetOrdinal call needs a column of that exact name in the result.
                        ' EMISNUMMER is taken as another name for ALTATECNummer, but the value is
                        ' still read from the ALTATECNummer column.
                        For Each sFeld As String In aFelder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) Then neueigene.Nummer = CType(con.Reader.Item("Nummer"), Long)
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("ALTATECNummer")) Then neueigene.ALTATECNummer = CType(con.Reader.Item("ALTATECNummer"), Long)
                                Case "GRUPPE"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Gruppe")) Then neueigene.Gruppe = con.Reader.Item("Gruppe").ToString
                                Case "FELD1"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Feld1")) Then neueigene.Feld1 = con.Reader.Item("Feld1").ToString
                                Case "FELD2"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Feld2")) Then neueigene.Feld2 = con.Reader.Item("Feld2").ToString
                                Case "FELD3"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Feld3")) Then neueigene.Feld3 = con.Reader.Item("Feld3").ToString
                                Case "FELD4"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Feld4")) Then neueigene.Feld4 = con.Reader.Item("Feld4").ToString
                                Case "FELD5"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Feld5")) Then neueigene.Feld5 = con.Reader.Item("Feld5").ToString
                                Case "ANGELEGT_VON"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Angelegt_Von")) Then neueigene.Angelegt_Von = con.Reader.Item("Angelegt_Von").ToString
                                Case "ANGELEGT_AM"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Angelegt_Am")) Then neueigene.Angelegt_Am = con.Reader.GetDateTime("Angelegt_Am")
                                Case "GEAENDERT_VON"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Geaendert_Von")) Then neueigene.Geaendert_Von = con.Reader.Item("Geaendert_Von").ToString
                                Case "GEAENDERT_AM"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Geaendert_Am")) Then neueigene.Geaendert_Am = con.Reader.GetDateTime("Geaendert_Am")
                                Case "TSTAMP"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) Then neueigene.TStamp = con.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded object keeps the Database it was read from, so later calls on it
                    ' can use the same connection settings.
                    neueigene.Database = Datenbank
                    Ergebnis.Add(neueigene)
                End While
            End If
        End Using
        Return Ergebnis
    End Function
    ''' <summary>
    ''' Looks up whether a row with this Nummer exists. An INSERT is built only when the row is
    ''' missing and AnlegenWennNeu is True; in every other case an UPDATE keyed on Nummer is built,
    ''' and for a missing row that UPDATE matches nothing. The result of ExecuteNonQuery goes
    ''' through Convert.ToBoolean, which gives False for zero and True for any other number.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim existiert As Boolean = altatec.Database.MySql.existsRecord("kdngruppenzuordnung", "Nummer", Me.Nummer, Datenbank)
        Dim sql As String = String.Empty
        If Not existiert And AnlegenWennNeu Then
            ' The existence check above ran while Nummer could still be -1. The real number is
            ' only assigned here, just before the INSERT.
            If Me.Nummer = -1 Then
                ' If no Database is passed, a new default Database object supplies the counter,
                ' and ZählerID returns the next number for this table.
                Dim Zaehler As altatec.Database.Database = If(Datenbank, New altatec.Database.Database) : Me.Nummer = Zaehler.ZählerID("kdngruppenzuordnung")
            End If
            ' Text values are escaped by SqlText and placed inside single quotes, dates are
            ' formatted by SqlDatum, and the two Long values are added unquoted. A Nothing string
            ' becomes '' because VB's & operator treats Nothing as an empty string, so the column
            ' gets an empty text rather than NULL.
            sql = "INSERT INTO kdngruppenzuordnung(Nummer, ALTATECNummer, Gruppe, Feld1, Feld2, Feld3, Feld4, Feld5, Angelegt_Von, Angelegt_Am, Geaendert_Von, Geaendert_Am" & _
                  ") VALUES (" & Me.Nummer & ", " & Me.ALTATECNummer & ", '" & SqlText(Me.Gruppe) & "', '" & SqlText(Me.Feld1) & "', '" & SqlText(Me.Feld2) & "', '" & SqlText(Me.Feld3) & "', '" & SqlText(Me.Feld4) & "', '" & SqlText(Me.Feld5) & "', '" & SqlText(Me.Angelegt_Von) & "', '" & SqlDatum(Me.Angelegt_Am) & "', '" & SqlText(Me.Geaendert_Von) & "', '" & SqlDatum(Me.Geaendert_Am) & "');"
        Else
            ' Nummer is set to its own value and also used as the key. A successful write
            ' therefore leaves the key unchanged, and only the other columns change.
            sql = "UPDATE kdngruppenzuordnung SET Nummer = " & Me.Nummer & ", ALTATECNummer = " & Me.ALTATECNummer & ", Gruppe = '" & SqlText(Me.Gruppe) & "', Feld1 = '" & SqlText(Me.Feld1) & "', Feld2 = '" & SqlText(Me.Feld2) & "', Feld3 = '" & SqlText(Me.Feld3) & "', Feld4 = '" & SqlText(Me.Feld4) & "', Feld5 = '" & SqlText(Me.Feld5) & "', Angelegt_Von = '" & SqlText(Me.Angelegt_Von) & "', Angelegt_Am = '" & SqlDatum(Me.Angelegt_Am) & "', Geaendert_Von = '" & SqlText(Me.Geaendert_Von) & "', Geaendert_Am = '" & SqlDatum(Me.Geaendert_Am) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone. On an object that still has Nummer -1, it removes a row only if
        ' one is stored under -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM kdngruppenzuordnung WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' Nothing is returned unchanged. Any other text goes through MySqlHelper.EscapeString, which
    ''' puts a backslash before quotes and backslashes, so it's becomes it\'s and stays inside the
    ''' single quotes in the SQL.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return wert
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function
#End Region
End Class
