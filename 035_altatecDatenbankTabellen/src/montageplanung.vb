''' <summary>
''' Holds one row of the montageplanung table as a bindable object and moves it between that table
''' and memory. Every property setter stores its value and then raises NotifyPropertyChanged with
''' the property name, so changes made while loading or by callers reach any listener.
''' Getmontageplanung builds a SELECT from a field list and a condition, reads each result row into
''' a new instance through those setters, and returns the rows in an ObservableCollection, each tied
''' to the database it came from. Update and Delete work on the current instance by its Nummer,
''' writing SQL text whose string values pass through SqlText for escaping.
''' </summary>
Public Class montageplanung
    Inherits MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks a record that has no number yet. Update replaces it with a counter value before
    ''' inserting, and the parameterless constructor leaves it at -1.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Datum As Date
    Private _ZeitVon As String
    Private _ZeitBis As String
    Private _Anwender As String
    Private _Kategorie As String
    Private _Betreff As String
    Private _Bemerkung As String
    Private _Auftrag As Double
    Private _FB1 As String
    Private _Strasse As String
    Private _Land As String
    Private _PLZ As String
    Private _Ort As String
    Private _Kilometer As Double
    Private _Fahrzeit As Double
    Private _Parentid As Long
    Private _StartTermin As Long
    Private _ZielTermin As Long
    ''' <summary>
    ''' TStamp is filled when reading, but it is not among the columns Update writes, so changing it
    ''' in memory does not reach the table.
    ''' </summary>
    Private _TStamp As Date
    Private _ErledigtJN As Integer

    ''' <summary>
    ''' Leaves every field at its default: Nummer -1, strings Nothing, numbers and dates zero.
    ''' Getmontageplanung creates its rows this way and then fills them through the setters.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Sets the backing fields directly rather than through the properties, so building an instance
    ''' this way raises no change notifications.
    ''' </summary>
    Sub New(nummer As Long,
            datum As Date,
            zeitvon As String,
            zeitbis As String,
            anwender As String,
            kategorie As String,
            betreff As String,
            bemerkung As String,
            auftrag As Double,
            fb1 As String,
            strasse As String,
            land As String,
            plz As String,
            ort As String,
            kilometer As Double,
            fahrzeit As Double,
            parentid As Long,
            starttermin As Long,
            zieltermin As Long,
            tstamp As Date,
            erledigtjn As Integer)

        _Nummer = nummer
        _Datum = datum
        _ZeitVon = zeitvon
        _ZeitBis = zeitbis
        _Anwender = anwender
        _Kategorie = kategorie
        _Betreff = betreff
        _Bemerkung = bemerkung
        _Auftrag = auftrag
        _FB1 = fb1
        _Strasse = strasse
        _Land = land
        _PLZ = plz
        _Ort = ort
        _Kilometer = kilometer
        _Fahrzeit = fahrzeit
        _Parentid = parentid
        _StartTermin = starttermin
        _ZielTermin = zieltermin
        _TStamp = tstamp
        _ErledigtJN = erledigtjn
    End Sub

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' Every setter follows this pattern: store the value, then notify with a name string.
            ' That string must match the property name exactly, because listeners receive that
            ' text. Setting Nummer also changes which row Update and Delete target.
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Datum As Date
        Get
            Return _Datum
        End Get
        Set(value As Date)
            _Datum = value
            Me.NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property ZeitVon As String
        Get
            Return _ZeitVon
        End Get
        Set(value As String)
            _ZeitVon = value
            Me.NotifyPropertyChanged("ZeitVon")
        End Set
    End Property

    Public Property ZeitBis As String
        Get
            Return _ZeitBis
        End Get
        Set(value As String)
            _ZeitBis = value
            Me.NotifyPropertyChanged("ZeitBis")
        End Set
    End Property

    Public Property Anwender As String
        Get
            Return _Anwender
        End Get
        Set(value As String)
            _Anwender = value
            Me.NotifyPropertyChanged("Anwender")
        End Set
    End Property

    Public Property Kategorie As String
        Get
            Return _Kategorie
        End Get
        Set(value As String)
            _Kategorie = value
            Me.NotifyPropertyChanged("Kategorie")
        End Set
    End Property

    Public Property Betreff As String
        Get
            Return _Betreff
        End Get
        Set(value As String)
            _Betreff = value
            Me.NotifyPropertyChanged("Betreff")
        End Set
    End Property

    Public Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(value As String)
            _Bemerkung = value
            Me.NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Public Property Auftrag As Double
        Get
            Return _Auftrag
        End Get
        Set(value As Double)
            _Auftrag = value
            Me.NotifyPropertyChanged("Auftrag")
        End Set
    End Property

    Public Property FB1 As String
        Get
            Return _FB1
        End Get
        Set(value As String)
            _FB1 = value
            Me.NotifyPropertyChanged("FB1")
        End Set
    End Property

    Public Property Strasse As String
        Get
            Return _Strasse
        End Get
        Set(value As String)
            _Strasse = value
            Me.NotifyPropertyChanged("Strasse")
        End Set
    End Property

    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            Me.NotifyPropertyChanged("Land")
        End Set
    End Property

    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(value As String)
            _PLZ = value
            Me.NotifyPropertyChanged("PLZ")
        End Set
    End Property

    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            Me.NotifyPropertyChanged("Ort")
        End Set
    End Property

    Public Property Kilometer As Double
        Get
            Return _Kilometer
        End Get
        Set(value As Double)
            _Kilometer = value
            Me.NotifyPropertyChanged("Kilometer")
        End Set
    End Property

    Public Property Fahrzeit As Double
        Get
            Return _Fahrzeit
        End Get
        Set(value As Double)
            _Fahrzeit = value
            Me.NotifyPropertyChanged("Fahrzeit")
        End Set
    End Property

    Public Property Parentid As Long
        Get
            Return _Parentid
        End Get
        Set(value As Long)
            _Parentid = value
            Me.NotifyPropertyChanged("Parentid")
        End Set
    End Property

    Public Property StartTermin As Long
        Get
            Return _StartTermin
        End Get
        Set(value As Long)
            _StartTermin = value
            Me.NotifyPropertyChanged("StartTermin")
        End Set
    End Property

    Public Property ZielTermin As Long
        Get
            Return _ZielTermin
        End Get
        Set(value As Long)
            _ZielTermin = value
            Me.NotifyPropertyChanged("ZielTermin")
        End Set
    End Property

    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property ErledigtJN As Integer
        Get
            Return _ErledigtJN
        End Get
        Set(value As Integer)
            _ErledigtJN = value
            Me.NotifyPropertyChanged("ErledigtJN")
        End Set
    End Property

    ''' <summary>
    ''' Does not use the current instance's values; it returns a fresh collection. sFelder must not
    ''' be Nothing, because it is uppercased before use. A WhereBediengung of Nothing compares equal
    ''' to String.Empty under VB string comparison, so it also gives a query without WHERE. The
    ''' condition text is placed into the SQL as given.
    ''' </summary>
    Public Function Getmontageplanung(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of montageplanung)
        Dim lst As New ObjectModel.ObservableCollection(Of montageplanung)
        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        ' Normalises the field list for the Case labels below: it is uppercased, the table prefix
        ' is removed, and it is split on commas. For example, "montageplanung.Nummer, Datum"
        ' becomes "NUMMER" and " DATUM", and the leading space is removed by Trim in the Select
        ' Case. With "*" the array is built but never read.
        Dim felderArray As String() = Split(sFelder.ToUpper.Replace("MONTAGEPLANUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM montageplanung;"
            Else
                sSQL = String.Format("SELECT * FROM montageplanung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM montageplanung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM montageplanung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Builds the statement executed below: SELECT with sFelder exactly as passed, so "*"
        ' selects every column, plus WHERE only when a condition is given. For example, fields
        ' "Nummer,Datum" and condition "Parentid = 5" give SELECT Nummer,Datum FROM montageplanung
        ' WHERE Parentid = 5;
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM montageplanung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM montageplanung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container at End Using, also when reading throws. If the
        ' query returns no rows, the loop is skipped and an empty collection is returned rather
        ' than Nothing.
        Using Container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    Dim recmontageplanung As New montageplanung

                    ' With "*", NULL checks go by column position 0 to 20 while values are read by
                    ' name. This relies on the table's column order matching the order listed
                    ' here, with Nummer first and ErledigtJN last. A NULL column leaves the field
                    ' at its default, for example Nummer stays -1.
                    If sFelder = "*" Then
                        ' Reader values come back as Object and are converted implicitly to the
                        ' property type, for example a numeric Nummer to Long.
                        If Not Container.Reader.IsDBNull(0) Then recmontageplanung.Nummer = Container.Reader("Nummer")
                        If Not Container.Reader.IsDBNull(1) Then recmontageplanung.Datum = Container.Reader.GetDateTime("Datum")
                        If Not Container.Reader.IsDBNull(2) Then recmontageplanung.ZeitVon = Container.Reader("ZeitVon").ToString
                        If Not Container.Reader.IsDBNull(3) Then recmontageplanung.ZeitBis = Container.Reader("ZeitBis").ToString
                        If Not Container.Reader.IsDBNull(4) Then recmontageplanung.Anwender = Container.Reader("Anwender").ToString
                        If Not Container.Reader.IsDBNull(5) Then recmontageplanung.Kategorie = Container.Reader("Kategorie").ToString
                        If Not Container.Reader.IsDBNull(6) Then recmontageplanung.Betreff = Container.Reader("Betreff").ToString
                        If Not Container.Reader.IsDBNull(7) Then recmontageplanung.Bemerkung = Container.Reader("Bemerkung").ToString
                        If Not Container.Reader.IsDBNull(8) Then recmontageplanung.Auftrag = Container.Reader("Auftrag")
                        If Not Container.Reader.IsDBNull(9) Then recmontageplanung.FB1 = Container.Reader("FB1").ToString
                        If Not Container.Reader.IsDBNull(10) Then recmontageplanung.Strasse = Container.Reader("Strasse").ToString
                        If Not Container.Reader.IsDBNull(11) Then recmontageplanung.Land = Container.Reader("Land").ToString
                        If Not Container.Reader.IsDBNull(12) Then recmontageplanung.PLZ = Container.Reader("PLZ").ToString
                        If Not Container.Reader.IsDBNull(13) Then recmontageplanung.Ort = Container.Reader("Ort").ToString
                        If Not Container.Reader.IsDBNull(14) Then recmontageplanung.Kilometer = Container.Reader("Kilometer")
                        If Not Container.Reader.IsDBNull(15) Then recmontageplanung.Fahrzeit = Container.Reader("Fahrzeit")
                        If Not Container.Reader.IsDBNull(16) Then recmontageplanung.Parentid = Container.Reader("Parentid")
                        If Not Container.Reader.IsDBNull(17) Then recmontageplanung.StartTermin = Container.Reader("StartTermin")
                        If Not Container.Reader.IsDBNull(18) Then recmontageplanung.ZielTermin = Container.Reader("ZielTermin")
                        If Not Container.Reader.IsDBNull(19) Then recmontageplanung.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Not Container.Reader.IsDBNull(20) Then recmontageplanung.ErledigtJN = Container.Reader("ErledigtJN")
                    Else
                        ' Only columns named in sFelder are read. A name with no matching Case is
                        ' skipped without error. GetOrdinal is called only for recognised names,
                        ' so each of those must be present in the result set.
                        For Each sFeld As String In felderArray
                            Select Case sFeld.Trim
                                Case "NUMMER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then recmontageplanung.Nummer = Container.Reader("Nummer")
                                Case "DATUM" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Datum")) Then recmontageplanung.Datum = Container.Reader.GetDateTime("Datum")
                                Case "ZEITVON" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZeitVon")) Then recmontageplanung.ZeitVon = Container.Reader("ZeitVon").ToString
                                Case "ZEITBIS" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZeitBis")) Then recmontageplanung.ZeitBis = Container.Reader("ZeitBis").ToString
                                Case "ANWENDER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Anwender")) Then recmontageplanung.Anwender = Container.Reader("Anwender").ToString
                                Case "KATEGORIE" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kategorie")) Then recmontageplanung.Kategorie = Container.Reader("Kategorie").ToString
                                Case "BETREFF" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Betreff")) Then recmontageplanung.Betreff = Container.Reader("Betreff").ToString
                                Case "BEMERKUNG" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung")) Then recmontageplanung.Bemerkung = Container.Reader("Bemerkung").ToString
                                Case "AUFTRAG" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Auftrag")) Then recmontageplanung.Auftrag = Container.Reader("Auftrag")
                                Case "FB1" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FB1")) Then recmontageplanung.FB1 = Container.Reader("FB1").ToString
                                Case "STRASSE" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Strasse")) Then recmontageplanung.Strasse = Container.Reader("Strasse").ToString
                                Case "LAND" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Land")) Then recmontageplanung.Land = Container.Reader("Land").ToString
                                Case "PLZ" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PLZ")) Then recmontageplanung.PLZ = Container.Reader("PLZ").ToString
                                Case "ORT" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ort")) Then recmontageplanung.Ort = Container.Reader("Ort").ToString
                                Case "KILOMETER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kilometer")) Then recmontageplanung.Kilometer = Container.Reader("Kilometer")
                                Case "FAHRZEIT" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Fahrzeit")) Then recmontageplanung.Fahrzeit = Container.Reader("Fahrzeit")
                                Case "PARENTID" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Parentid")) Then recmontageplanung.Parentid = Container.Reader("Parentid")
                                Case "STARTTERMIN" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("StartTermin")) Then recmontageplanung.StartTermin = Container.Reader("StartTermin")
                                Case "ZIELTERMIN" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZielTermin")) Then recmontageplanung.ZielTermin = Container.Reader("ZielTermin")
                                Case "TSTAMP" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then recmontageplanung.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "ERLEDIGTJN" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ErledigtJN")) Then recmontageplanung.ErledigtJN = Container.Reader("ErledigtJN")

                            End Select
                        Next
                    End If

                    ' Assigns the passed database to each record's Database member after its
                    ' fields are filled, then adds the record in the order the reader returned the
                    ' rows.
                    recmontageplanung.Database = Datenbank
                    lst.Add(recmontageplanung)
                Loop

            End If
        End Using

        Return lst
    End Function

    ''' <summary>
    ''' Writes this instance. It inserts when no row with this Nummer exists and AnlegenWennNeu is
    ''' True; otherwise it issues an UPDATE keyed on Nummer. If the row is missing and
    ''' AnlegenWennNeu is False, the UPDATE matches no row. Text values pass through SqlText and
    ''' dates and doubles through SqlDatum and SqlZahl. Long and Integer values are concatenated as
    ''' their number text.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim erg As Boolean = altatec.Database.MySql.existsRecord("montageplanung", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If erg = False And AnlegenWennNeu = True Then
            ' A still-unnumbered record (-1) gets its Nummer from ZählerID("montageplanung"). That
            ' is called on the given database, or on a new Database instance when Datenbank is
            ' Nothing. The setter raises a change notification, and the new number goes into the
            ' INSERT.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("montageplanung")
            ' The column list and VALUES follow the same order. Adding a column means adding it to
            ' both, with quotes only around text and date values.
            sSQL = "INSERT INTO montageplanung(Nummer, Datum, ZeitVon, ZeitBis, Anwender, Kategorie, Betreff, Bemerkung, Auftrag, FB1, Strasse, Land, PLZ, Ort, Kilometer, Fahrzeit, Parentid, StartTermin, ZielTermin, ErledigtJN) VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(ZeitVon) & "', '" & SqlText(ZeitBis) & "', '" & SqlText(Anwender) & "', '" & SqlText(Kategorie) & "', '" & SqlText(Betreff) & "', '" & SqlText(Bemerkung) & "', " & SqlZahl(Auftrag) & ", '" & SqlText(FB1) & "', '" & SqlText(Strasse) & "', '" & SqlText(Land) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', " & SqlZahl(Kilometer) & ", " & SqlZahl(Fahrzeit) & ", " & Parentid & ", " & StartTermin & ", " & ZielTermin & ", " & ErledigtJN & ");"
        Else
            ' Nummer is both set and used in WHERE with the same value, so the key does not
            ' change. For example, Nummer 42 gives SET Nummer = 42, ... WHERE Nummer = 42;
            sSQL = "UPDATE montageplanung SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "', ZeitVon = '" & SqlText(ZeitVon) & "', ZeitBis = '" & SqlText(ZeitBis) & "', Anwender = '" & SqlText(Anwender) & "', Kategorie = '" & SqlText(Kategorie) & "', Betreff = '" & SqlText(Betreff) & "', Bemerkung = '" & SqlText(Bemerkung) & "', Auftrag = " & SqlZahl(Auftrag) & ", FB1 = '" & SqlText(FB1) & "', Strasse = '" & SqlText(Strasse) & "', Land = '" & SqlText(Land) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Kilometer = " & SqlZahl(Kilometer) & ", Fahrzeit = " & SqlZahl(Fahrzeit) & ", Parentid = " & Parentid & ", StartTermin = " & StartTermin & ", ZielTermin = " & ZielTermin & ", ErledigtJN = " & ErledigtJN & " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric result into False for 0 and True for any other value.
        ' For an affected-row count, that means False when nothing was written.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only. A record still at -1 removes nothing unless a row
        ' with that number exists. The result is converted to Boolean the same way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM montageplanung WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so the quoted SQL literal is '' instead of the call
    ''' failing. Other values have quotes, backslashes and similar characters escaped by
    ''' MySqlHelper.EscapeString; for example, it's is written as it\'s inside the quotes.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function


End Class
