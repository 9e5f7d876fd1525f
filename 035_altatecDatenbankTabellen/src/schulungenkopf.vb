Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Holds one row of the table schulungenkopf. Each property setter raises NotifyPropertyChanged.
''' The class also reads, writes and deletes its own rows with SQL text that it builds itself.
''' </summary>
Public Class schulungenkopf
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The value -1 means the object has no number yet. Update replaces it with the next counter
    ''' value before an INSERT, so a freshly constructed object is treated as unsaved.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Leiter As String
    Private _Datum As DateTime
    Private _Von As String
    Private _Bis As String
    Private _PauseVon As String
    Private _PauseBis As String
    Private _Ort As String
    Private _Thema As String
    Private _Beschreibung As String
    Private _Kosten As String
    Private _AngelegtAm As DateTime
    Private _AngelegtVon As String
    Private _GeändertAm As DateTime
    Private _GeändertVon As String
    Private _TStamp As DateTime
    Private _InterneBemerkung As String
    Private _Veranstaltungsart As String
    ''' <summary>
    ''' This is stored as Double, not as an integer. It is read from the reader by implicit
    ''' conversion and written through SqlZahl.
    ''' </summary>
    Private _AnzTeilnehmer As Double

    ''' <summary>
    ''' Getschulungenkopf uses this constructor for each row it reads. Fields it does not fill keep
    ''' their defaults: Nummer -1, strings Nothing, dates DateTime.MinValue and AnzTeilnehmer 0.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The parameters are assigned to the backing fields directly, so building an object this way
    ''' raises no NotifyPropertyChanged events. TStamp is taken here even though Update never writes
    ''' it.
    ''' </summary>
    Public Sub New(nummer As Int64, leiter As String, datum As DateTime, von As String, bis As String, pausevon As String, pausebis As String, ort As String, thema As String, beschreibung As String, kosten As String, angelegtam As DateTime, angelegtvon As String, geändertam As DateTime, geändertvon As String, tstamp As DateTime, internebemerkung As String, veranstaltungsart As String, anzteilnehmer As Double)

        _Nummer = nummer
        _Leiter = leiter
        _Datum = datum
        _Von = von
        _Bis = bis
        _PauseVon = pausevon
        _PauseBis = pausebis
        _Ort = ort
        _Thema = thema
        _Beschreibung = beschreibung
        _Kosten = kosten
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeändertAm = geändertam
        _GeändertVon = geändertvon
        _TStamp = tstamp
        _InterneBemerkung = internebemerkung
        _Veranstaltungsart = veranstaltungsart
        _AnzTeilnehmer = anzteilnehmer

    End Sub

    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Int64)
            _Nummer = value
            ' The string passed to NotifyPropertyChanged must match the property name exactly.
            ' Every setter raises the event, even when the new value equals the old one.
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Leiter As String
        Get
            Return _Leiter
        End Get
        Set(ByVal value As String)
            _Leiter = value
            Me.NotifyPropertyChanged("Leiter")
        End Set
    End Property

    Public Property Datum As DateTime
        Get
            Return _Datum
        End Get
        Set(ByVal value As DateTime)
            _Datum = value
            Me.NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property Von As String
        Get
            Return _Von
        End Get
        Set(ByVal value As String)
            _Von = value
            Me.NotifyPropertyChanged("Von")
        End Set
    End Property

    Public Property Bis As String
        Get
            Return _Bis
        End Get
        Set(ByVal value As String)
            _Bis = value
            Me.NotifyPropertyChanged("Bis")
        End Set
    End Property

    Public Property PauseVon As String
        Get
            Return _PauseVon
        End Get
        Set(ByVal value As String)
            _PauseVon = value
            Me.NotifyPropertyChanged("PauseVon")
        End Set
    End Property

    Public Property PauseBis As String
        Get
            Return _PauseBis
        End Get
        Set(ByVal value As String)
            _PauseBis = value
            Me.NotifyPropertyChanged("PauseBis")
        End Set
    End Property

    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
            Me.NotifyPropertyChanged("Ort")
        End Set
    End Property

    Public Property Thema As String
        Get
            Return _Thema
        End Get
        Set(ByVal value As String)
            _Thema = value
            Me.NotifyPropertyChanged("Thema")
        End Set
    End Property

    Public Property Beschreibung As String
        Get
            Return _Beschreibung
        End Get
        Set(ByVal value As String)
            _Beschreibung = value
            Me.NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Kosten As String
        Get
            Return _Kosten
        End Get
        Set(ByVal value As String)
            _Kosten = value
            Me.NotifyPropertyChanged("Kosten")
        End Set
    End Property

    Public Property AngelegtAm As DateTime
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal value As DateTime)
            _AngelegtAm = value
            Me.NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Public Property AngelegtVon As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal value As String)
            _AngelegtVon = value
            Me.NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property

    Public Property GeändertAm As DateTime
        Get
            Return _GeändertAm
        End Get
        Set(ByVal value As DateTime)
            _GeändertAm = value
            ' The name contains an umlaut. The notification string, the SQL column name and the
            ' reader column name must all spell GeändertAm the same way.
            Me.NotifyPropertyChanged("GeändertAm")
        End Set
    End Property

    Public Property GeändertVon As String
        Get
            Return _GeändertVon
        End Get
        Set(ByVal value As String)
            _GeändertVon = value
            Me.NotifyPropertyChanged("GeändertVon")
        End Set
    End Property

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property InterneBemerkung As String
        Get
            Return _InterneBemerkung
        End Get
        Set(ByVal value As String)
            _InterneBemerkung = value
            Me.NotifyPropertyChanged("InterneBemerkung")
        End Set
    End Property

    Public Property Veranstaltungsart As String
        Get
            Return _Veranstaltungsart
        End Get
        Set(ByVal value As String)
            _Veranstaltungsart = value
            Me.NotifyPropertyChanged("Veranstaltungsart")
        End Set
    End Property

    Public Property AnzTeilnehmer As Double
        Get
            Return _AnzTeilnehmer
        End Get
        Set(ByVal value As Double)
            _AnzTeilnehmer = value
            Me.NotifyPropertyChanged("AnzTeilnehmer")
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT on schulungenkopf and returns one new object per row. Me is neither read nor
    ''' changed. sFelder is either "*" or a comma-separated column list. WhereBediengung is placed
    ''' as-is after WHERE, and an empty string means no WHERE clause. Because VB string "=" treats
    ''' Nothing like "", a Nothing condition also means no WHERE. sFelder must not be Nothing,
    ''' because ToUpper is called on it.
    ''' </summary>
    Public Function Getschulungenkopf(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of schulungenkopf)
        ' The collection is created before the query runs. When no rows match, the caller gets an
        ' empty collection, not Nothing.
        Dim oColl As New ObservableCollection(Of schulungenkopf)
        altatecClient.Init(Nothing)
        'Filter initialiseren

        Dim sSQLCommand As String = String.Empty


        'Query zusammenbauen, wenn das ganze Objekt gewollt ist.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("SCHULUNGENKOPF.", ""), ",")
        ' The "*" test compares the raw sFelder. " *" or "* " would not match and would fall into
        ' the column-list path instead.
        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                sSQLCommand = "SELECT * FROM schulungenkopf;"
            Else
                sSQLCommand = String.Format("SELECT * FROM schulungenkopf WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                sSQLCommand = String.Format("SELECT {0} FROM schulungenkopf;", sFelder)
            Else
                sSQLCommand = String.Format("SELECT {0} FROM schulungenkopf WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        'Statement zusammenbauen.
        If WhereBediengung = String.Empty Then
            ' sSQLCommand is assigned here in every case, from sFelder exactly as passed (not
            ' upper-cased), so this is the text given to GetContainer. For example, sFelder
            ' "Nummer, Thema" with WhereBediengung "Ort = 'Halle'" gives "SELECT Nummer, Thema
            ' FROM schulungenkopf WHERE Ort = 'Halle'; ".
            sSQLCommand = String.Format("SELECT {0} FROM schulungenkopf;", sFelder)
        Else
            sSQLCommand = String.Format("SELECT {0} FROM schulungenkopf WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'Kopf holen
        Using dbcontainer As DisposableContainer = altatec.Database.MySql.GetContainer(sSQLCommand, Datenbank)

            ' The reader sits inside the Using block. It is disposed when the block ends, so every
            ' value must be copied into the objects before then.
            If dbcontainer.Reader.HasRows = True Then

                While dbcontainer.Reader.Read
                    ' A new object is created for each row, so rows share no state. Columns that
                    ' are NULL leave that object's defaults in place.
                    Dim itmschulungenkopf As New schulungenkopf
                    'Das ganze Objekt soll erstellt werden.

                    If sFelder = "*" Then

                        ' The "*" branch checks for NULL by position (0 to 18) but reads values by
                        ' name. This relies on SELECT * returning the table columns in exactly the
                        ' order Nummer, Leiter, Datum … AnzTeilnehmer. If a column is added or
                        ' moved in the table, the wrong column is checked for NULL.
                        If dbcontainer.Reader.IsDBNull(0) = False Then
                            ' Item returns Object, and assigning it to the Int64 property relies
                            ' on VB's implicit conversion. A column value that cannot be converted
                            ' throws here and ends the whole read.
                            itmschulungenkopf.Nummer = dbcontainer.Reader.Item("Nummer")
                        End If

                        If dbcontainer.Reader.IsDBNull(1) = False Then
                            itmschulungenkopf.Leiter = dbcontainer.Reader.Item("Leiter").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(2) = False Then
                            ' GetDateTime is used instead of Item for date columns. A non-NULL
                            ' column whose type is not a date makes this call throw.
                            itmschulungenkopf.Datum = dbcontainer.Reader.GetDateTime("Datum")
                        End If

                        If dbcontainer.Reader.IsDBNull(3) = False Then
                            itmschulungenkopf.Von = dbcontainer.Reader.Item("Von").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(4) = False Then
                            itmschulungenkopf.Bis = dbcontainer.Reader.Item("Bis").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(5) = False Then
                            itmschulungenkopf.PauseVon = dbcontainer.Reader.Item("PauseVon").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(6) = False Then
                            itmschulungenkopf.PauseBis = dbcontainer.Reader.Item("PauseBis").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(7) = False Then
                            itmschulungenkopf.Ort = dbcontainer.Reader.Item("Ort").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(8) = False Then
                            itmschulungenkopf.Thema = dbcontainer.Reader.Item("Thema").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(9) = False Then
                            itmschulungenkopf.Beschreibung = dbcontainer.Reader.Item("Beschreibung").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(10) = False Then
                            itmschulungenkopf.Kosten = dbcontainer.Reader.Item("Kosten").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(11) = False Then
                            itmschulungenkopf.AngelegtAm = dbcontainer.Reader.GetDateTime("AngelegtAm")
                        End If

                        If dbcontainer.Reader.IsDBNull(12) = False Then
                            itmschulungenkopf.AngelegtVon = dbcontainer.Reader.Item("AngelegtVon").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(13) = False Then
                            itmschulungenkopf.GeändertAm = dbcontainer.Reader.GetDateTime("GeändertAm")
                        End If

                        If dbcontainer.Reader.IsDBNull(14) = False Then
                            itmschulungenkopf.GeändertVon = dbcontainer.Reader.Item("GeändertVon").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(15) = False Then
                            itmschulungenkopf.TStamp = dbcontainer.Reader.GetDateTime("TStamp")
                        End If

                        If dbcontainer.Reader.IsDBNull(16) = False Then
                            itmschulungenkopf.InterneBemerkung = dbcontainer.Reader.Item("InterneBemerkung").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(17) = False Then
                            itmschulungenkopf.Veranstaltungsart = dbcontainer.Reader.Item("Veranstaltungsart").ToString
                        End If

                        If dbcontainer.Reader.IsDBNull(18) = False Then
                            ' As with Nummer, the Object from Item is converted implicitly, here
                            ' to Double.
                            itmschulungenkopf.AnzTeilnehmer = dbcontainer.Reader.Item("AnzTeilnehmer")
                        End If

                    Else
                        'Nur Teilfelder sollen ausgegeben werden.
                        For Each itm As String In Felder
                            ' Felder was upper-cased and stripped of any "SCHULUNGENKOPF." prefix
                            ' before splitting. Trim removes the spaces after the commas. So
                            ' "schulungenkopf.Thema, ort" yields THEMA and ORT, and only those two
                            ' properties are set. Names that match no Case are skipped silently.
                            Select Case itm.Trim
                                Case "NUMMER"
                                    ' In this branch the column position depends on the order in
                                    ' sFelder, so the ordinal is looked up by name before the NULL
                                    ' check. Values are still read by name.
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Nummer")) = False Then
                                        itmschulungenkopf.Nummer = dbcontainer.Reader.Item("Nummer")
                                    End If
                                Case "LEITER"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Leiter")) = False Then
                                        itmschulungenkopf.Leiter = dbcontainer.Reader.Item("Leiter").ToString
                                    End If
                                Case "DATUM"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Datum")) = False Then
                                        itmschulungenkopf.Datum = dbcontainer.Reader.GetDateTime("Datum")
                                    End If
                                Case "VON"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Von")) = False Then
                                        itmschulungenkopf.Von = dbcontainer.Reader.Item("Von").ToString
                                    End If
                                Case "BIS"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Bis")) = False Then
                                        itmschulungenkopf.Bis = dbcontainer.Reader.Item("Bis").ToString
                                    End If
                                Case "PAUSEVON"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("PauseVon")) = False Then
                                        itmschulungenkopf.PauseVon = dbcontainer.Reader.Item("PauseVon").ToString
                                    End If
                                Case "PAUSEBIS"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("PauseBis")) = False Then
                                        itmschulungenkopf.PauseBis = dbcontainer.Reader.Item("PauseBis").ToString
                                    End If
                                Case "ORT"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Ort")) = False Then
                                        itmschulungenkopf.Ort = dbcontainer.Reader.Item("Ort").ToString
                                    End If
                                Case "THEMA"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Thema")) = False Then
                                        itmschulungenkopf.Thema = dbcontainer.Reader.Item("Thema").ToString
                                    End If
                                Case "BESCHREIBUNG"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Beschreibung")) = False Then
                                        itmschulungenkopf.Beschreibung = dbcontainer.Reader.Item("Beschreibung").ToString
                                    End If
                                Case "KOSTEN"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Kosten")) = False Then
                                        itmschulungenkopf.Kosten = dbcontainer.Reader.Item("Kosten").ToString
                                    End If
                                Case "ANGELEGTAM"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("AngelegtAm")) = False Then
                                        itmschulungenkopf.AngelegtAm = dbcontainer.Reader.GetDateTime("AngelegtAm")
                                    End If
                                Case "ANGELEGTVON"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("AngelegtVon")) = False Then
                                        itmschulungenkopf.AngelegtVon = dbcontainer.Reader.Item("AngelegtVon").ToString
                                    End If
                                ' ToUpper turns "GeändertAm" into "GEÄNDERTAM", so this Case label
                                ' must keep the upper-case umlaut to match.
                                Case "GEÄNDERTAM"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("GeändertAm")) = False Then
                                        itmschulungenkopf.GeändertAm = dbcontainer.Reader.GetDateTime("GeändertAm")
                                    End If
                                Case "GEÄNDERTVON"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("GeändertVon")) = False Then
                                        itmschulungenkopf.GeändertVon = dbcontainer.Reader.Item("GeändertVon").ToString
                                    End If
                                Case "TSTAMP"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("TStamp")) = False Then
                                        itmschulungenkopf.TStamp = dbcontainer.Reader.GetDateTime("TStamp")
                                    End If
                                Case "INTERNEBEMERKUNG"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("InterneBemerkung")) = False Then
                                        itmschulungenkopf.InterneBemerkung = dbcontainer.Reader.Item("InterneBemerkung").ToString
                                    End If
                                Case "VERANSTALTUNGSART"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("Veranstaltungsart")) = False Then
                                        itmschulungenkopf.Veranstaltungsart = dbcontainer.Reader.Item("Veranstaltungsart").ToString
                                    End If
                                Case "ANZTEILNEHMER"
                                    If dbcontainer.Reader.IsDBNull(dbcontainer.Reader.GetOrdinal("AnzTeilnehmer")) = False Then
                                        itmschulungenkopf.AnzTeilnehmer = dbcontainer.Reader.Item("AnzTeilnehmer")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each object keeps the Datenbank it was read from, so later calls can be tied
                    ' to that same database.
                    itmschulungenkopf.Database = Datenbank
                    oColl.Add(itmschulungenkopf)


                End While

            End If
        End Using


        ' By this point the Using block has closed the reader, and every object in the collection
        ' is fully populated.
        Return oColl
    End Function

    ''' <summary>
    ''' Writes this object's current property values as one row, keyed by Nummer. AnlegenWennNeu
    ''' only matters when no row with that number exists. If it is True, an INSERT is done;
    ''' otherwise the UPDATE branch runs, and its WHERE matches whatever rows carry that number.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim sSQLCommand As String = String.Empty
        ' The existence check uses Me.Nummer as it stands before any new number is drawn. For an
        ' unsaved object this is -1.
        Dim bExists As Boolean = altatec.Database.MySql.existsRecord("schulungenkopf", "Nummer", Me.Nummer, Datenbank)
        'Prüfen, ob Insert oder Update ausgeführt werden muss.
        If bExists = False And AnlegenWennNeu = True Then
            ' Only the default -1 triggers drawing a new number from ZählerID. Any other value is
            ' inserted exactly as set.
            If Me.Nummer = -1 Then
                ' When Datenbank is Nothing, the counter is requested from a newly constructed
                ' Database instance instead.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("schulungenkopf")
            End If
            ' The column list and the VALUES list must stay in the same order and have the same
            ' count (18). Strings go through EscapeSql and are wrapped in single quotes. A Nothing
            ' string concatenates as "", so Leiter = Nothing is stored as ''. Dates are formatted
            ' by SqlDatum, and AnzTeilnehmer by SqlZahl without quotes. TStamp is not among the
            ' columns.
            sSQLCommand = "INSERT INTO schulungenkopf(Nummer, Leiter, Datum, Von, Bis, PauseVon, PauseBis, Ort, Thema, Beschreibung, Kosten, AngelegtAm, AngelegtVon, GeändertAm, GeändertVon, InterneBemerkung, Veranstaltungsart, AnzTeilnehmer) VALUES (" & Nummer & ", '" & EscapeSql(Leiter) & "', '" & SqlDatum(Datum) & "', '" & EscapeSql(Von) & "', '" & EscapeSql(Bis) & "', '" & EscapeSql(PauseVon) & "', '" & EscapeSql(PauseBis) & "', '" & EscapeSql(Ort) & "', '" & EscapeSql(Thema) & "', '" & EscapeSql(Beschreibung) & "', '" & EscapeSql(Kosten) & "', '" & SqlDatum(AngelegtAm) & "', '" & EscapeSql(AngelegtVon) & "', '" & SqlDatum(GeändertAm) & "', '" & EscapeSql(GeändertVon) & "', '" & EscapeSql(InterneBemerkung) & "', '" & EscapeSql(Veranstaltungsart) & "', " & SqlZahl(AnzTeilnehmer) & ");"
            ' Convert.ToBoolean turns a numeric result into True for any non-zero value and False
            ' for zero. What that number means depends on ExecuteNonQuery.
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLCommand, Datenbank))
        Else
            ' SET writes back the same Nummer that the WHERE filters on, so the key stays
            ' unchanged. Apart from TStamp, every other column is overwritten with the object's
            ' current values, including fields that were never loaded because of a partial
            ' sFelder, which still hold their defaults.
            sSQLCommand = "UPDATE schulungenkopf SET Nummer = " & Nummer & ", Leiter = '" & EscapeSql(Leiter) & "', Datum = '" & SqlDatum(Datum) & "', Von = '" & EscapeSql(Von) & "', Bis = '" & EscapeSql(Bis) & "', PauseVon = '" & EscapeSql(PauseVon) & "', PauseBis = '" & EscapeSql(PauseBis) & "', Ort = '" & EscapeSql(Ort) & "', Thema = '" & EscapeSql(Thema) & "', Beschreibung = '" & EscapeSql(Beschreibung) & "', Kosten = '" & EscapeSql(Kosten) & "', AngelegtAm = '" & SqlDatum(AngelegtAm) & "', AngelegtVon = '" & EscapeSql(AngelegtVon) & "', GeändertAm = '" & SqlDatum(GeändertAm) & "', GeändertVon = '" & EscapeSql(GeändertVon) & "', InterneBemerkung = '" & EscapeSql(InterneBemerkung) & "', Veranstaltungsart = '" & EscapeSql(Veranstaltungsart) & "', AnzTeilnehmer = " & SqlZahl(AnzTeilnehmer) & " WHERE Nummer = " & Nummer & ";"
            ' The same conversion as for the INSERT applies to the result here.
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLCommand, Datenbank))
        End If
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is an Int64 and is appended unquoted. An object that was never saved still has -1
        ' and deletes rows numbered -1, if there are any.
        Dim sSQLCommand As String = "DELETE FROM schulungenkopf WHERE Nummer = " & Nummer
        ' The Boolean comes from the ExecuteNonQuery result, converted the same way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLCommand, Datenbank))
    End Function

    ''' <summary>
    ''' This is used only to build the quoted string literals in Update. Numbers and dates go
    ''' through other helpers.
    ''' </summary>
    Private Shared Function EscapeSql(value As String) As String
        ' Nothing is returned unchanged instead of being passed to EscapeString. The following
        ' string concatenation then turns it into an empty string.
        If value Is Nothing Then Return value
        ' MySqlHelper.EscapeString escapes quote and backslash characters with a backslash. For
        ' example, it's becomes it\'s, so the text stays inside its single quotes.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
