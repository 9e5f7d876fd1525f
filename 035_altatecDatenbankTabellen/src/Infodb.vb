Imports altatec.Database
Imports MySql.Data.MySqlClient

Public Class infodb
    Inherits altatec.MVVM.EntitieBase

#Region "Member"
    ''' <summary>
    ''' -1 marks an infodb entry that has no number yet, and Update asks ZählerID for one when it
    ''' sees this value.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Quelle As String
    Private _Kurzbeschreibung As String
    Private _Beschreibung As String
    ''' <summary>
    ''' DateTime fields hold DateTime.MinValue until they are set. Update writes that value too if
    ''' nothing was ever assigned.
    ''' </summary>
    Private _Datum As DateTime
    Private _Kategorie As String
    Private _Username As String
    Private _Computername As String
    Private _TStamp As DateTime
#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills all nine fields directly, bypassing the setters, so no PropertyChanged notifications
    ''' are raised.
    ''' </summary>
    Public Sub New(nummer As Long, quelle As String, kurzbeschreibung As String, beschreibung As String, datum As DateTime, kategorie As String, username As String, computername As String, tstamp As DateTime)
        _Nummer = nummer
        _Quelle = quelle
        _Kurzbeschreibung = kurzbeschreibung
        _Beschreibung = beschreibung
        _Datum = datum
        _Kategorie = kategorie
        _Username = username
        _Computername = computername
        _TStamp = tstamp
    End Sub

#Region "Properties"
    ''' <summary>
    ''' As in every property of this class, the setter assigns the value and then notifies under the
    ''' property's name, even when the new value equals the old one.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Quelle() As String
        Get
            Return _Quelle
        End Get
        Set(ByVal value As String)
            _Quelle = value
            NotifyPropertyChanged("Quelle")
        End Set
    End Property

    Public Property Kurzbeschreibung() As String
        Get
            Return _Kurzbeschreibung
        End Get
        Set(ByVal value As String)
            _Kurzbeschreibung = value
            NotifyPropertyChanged("Kurzbeschreibung")
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _Beschreibung
        End Get
        Set(ByVal value As String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Datum() As DateTime
        Get
            Return _Datum
        End Get
        Set(ByVal value As DateTime)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property Kategorie() As String
        Get
            Return _Kategorie
        End Get
        Set(ByVal value As String)
            _Kategorie = value
            NotifyPropertyChanged("Kategorie")
        End Set
    End Property

    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal value As String)
            _Username = value
            NotifyPropertyChanged("Username")
        End Set
    End Property

    Public Property Computername() As String
        Get
            Return _Computername
        End Get
        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs one SELECT against infodb and maps each row onto a new infodb bound to Datenbank. The
    ''' collection comes back empty if nothing matches. The WHERE text is appended unchanged, so it
    ''' must already be valid SQL for this table.
    ''' </summary>
    Public Function Getinfodb(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of infodb)

        Dim _Liste As New ObjectModel.ObservableCollection(Of infodb)

        altatecClient.Init()
        Dim SQL As String = String.Empty


        ' Uppercases the list and strips the table prefix before splitting at commas, so
        ' "infodb.Datum,Kategorie" gives "DATUM" and "KATEGORIE". A prefix written in any letter
        ' case is removed, because the upper-casing happens first.
        Dim ua() As String = Split(sFelder.ToUpper.Replace("INFODB.", ""), ",")


        ' "*" must be passed exactly, without surrounding spaces, for the full-column branches
        ' here and in the row mapping below to apply.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM infodb;"
            Else
                SQL = String.Format("SELECT * FROM infodb WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM infodb;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM infodb WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM infodb;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM infodb WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Container = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            ' When the reader has no rows the loop never runs and the empty collection is
            ' returned.
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    Dim i As New infodb

                    ' The positional NULL checks 0 to 8 assume the columns arrive as Nummer,
                    ' Quelle, Kurzbeschreibung, Beschreibung, Datum, Kategorie, Username,
                    ' Computername, TStamp. The values themselves are read by column name.
                    If sFelder = "*" Then

                        If Not Container.Reader.IsDBNull(0) Then i.Nummer = CType(Container.Reader.Item("Nummer"), Long)
                        If Not Container.Reader.IsDBNull(1) Then i.Quelle = Container.Reader.Item("Quelle").ToString
                        If Not Container.Reader.IsDBNull(2) Then i.Kurzbeschreibung = Container.Reader.Item("Kurzbeschreibung").ToString
                        If Not Container.Reader.IsDBNull(3) Then i.Beschreibung = Container.Reader.Item("Beschreibung").ToString
                        ' GetDateTime reads the column as a date. A NULL Datum leaves the property
                        ' at DateTime.MinValue.
                        If Not Container.Reader.IsDBNull(4) Then i.Datum = CType(Container.Reader.GetDateTime("Datum"), DateTime)
                        If Not Container.Reader.IsDBNull(5) Then i.Kategorie = Container.Reader.Item("Kategorie").ToString
                        If Not Container.Reader.IsDBNull(6) Then i.Username = Container.Reader.Item("Username").ToString
                        If Not Container.Reader.IsDBNull(7) Then i.Computername = Container.Reader.Item("Computername").ToString
                        If Not Container.Reader.IsDBNull(8) Then i.TStamp = CType(Container.Reader.GetDateTime("TStamp"), DateTime)
                    Else
                        ' Each requested name is trimmed and compared against the nine known
                        ' columns. A column listed twice is simply read twice, and names without a
                        ' matching case are ignored.
                        For Each s As String In ua 'For Each Spalte
                            Select Case s.Trim
                                Case "NUMMER" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then i.Nummer = CType(Container.Reader.Item("Nummer"), Long)
                                Case "QUELLE" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Quelle")) Then i.Quelle = Container.Reader.Item("Quelle").ToString
                                Case "KURZBESCHREIBUNG" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kurzbeschreibung")) Then i.Kurzbeschreibung = Container.Reader.Item("Kurzbeschreibung").ToString
                                Case "BESCHREIBUNG" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung")) Then i.Beschreibung = Container.Reader.Item("Beschreibung").ToString
                                Case "DATUM" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Datum")) Then i.Datum = CType(Container.Reader.GetDateTime("Datum"), DateTime)
                                Case "KATEGORIE" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kategorie")) Then i.Kategorie = Container.Reader.Item("Kategorie").ToString
                                Case "USERNAME" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Username")) Then i.Username = Container.Reader.Item("Username").ToString
                                Case "COMPUTERNAME" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Computername")) Then i.Computername = Container.Reader.Item("Computername").ToString
                                Case "TSTAMP" : If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then i.TStamp = CType(Container.Reader.GetDateTime("TStamp"), DateTime)
                            End Select
                        Next
                    End If

                    ' Every loaded entry remembers the Datenbank it came from.
                    i.Database = Datenbank
                    _Liste.Add(i)
                Loop
            End If
        End Using
        Return _Liste
    End Function

    ''' <summary>
    ''' Aktualisiert den bestehenden Datensatz und wenn er nicht vorhanden ist, wird er optional angelegt
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei True wird der Datensatz angelegt, wenn er nicht vorhanden ist -> Insert</param>
    ''' <returns>True wenn erfolgreich, sonst False</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence test uses the current Nummer, so an unnumbered entry is checked as -1
        ' before a counter value replaces it.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("infodb", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty

        ' An INSERT happens only for a missing row when AnlegenWennNeu is True. Otherwise an
        ' UPDATE on Nummer is issued, which affects no row when the record is absent.
        If Not exists And AnlegenWennNeu Then
            If Me.Nummer = -1 Then
                ' The If operator falls back to a new Database when Datenbank is Nothing, so a
                ' counter value is still requested without a database argument.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("infodb")
            End If
            ' Both dates are formatted with the invariant culture as year-month-day
            ' hours:minutes:seconds. This keeps the separators independent of the user's regional
            ' settings and drops fractions of a second. Strings pass through SqlText, which turns
            ' Nothing into ''.
            sSql = "INSERT INTO infodb(Nummer, Quelle, Kurzbeschreibung, Beschreibung, Datum, Kategorie, Username, Computername, TStamp) VALUES (" &
                Nummer & ", '" & SqlText(Quelle) & "', '" & SqlText(Kurzbeschreibung) & "', '" & SqlText(Beschreibung) & "', '" & Datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', '" & SqlText(Kategorie) & "', '" & SqlText(Username) & "', '" & SqlText(Computername) & "', '" & TStamp.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "');"
        Else
            ' Every column, TStamp included, is rewritten here. Nummer is set to its own value, so
            ' the key does not change.
            sSql = "UPDATE infodb SET Nummer = " & Nummer & ", Quelle = '" & SqlText(Quelle) & "', Kurzbeschreibung = '" & SqlText(Kurzbeschreibung) & "', Beschreibung = '" & SqlText(Beschreibung) & "', Datum = '" & Datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', Kategorie = '" & SqlText(Kategorie) & "', Username = '" & SqlText(Username) & "', Computername = '" & SqlText(Computername) & "', TStamp = '" & TStamp.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' CType turns the ExecuteNonQuery result into the return value. A numeric zero yields
        ' False and any other number True.
        Return CType(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank), Boolean)
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer only, so an entry still at -1 targets rows with Nummer = -1.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM infodb WHERE Nummer = " & Me.Nummer, Datenbank), Boolean)
    End Function

    Private Shared Function SqlText(value As String) As String
        ' Returns an empty string for Nothing and otherwise applies MySqlHelper.EscapeString, so
        ' quotes inside the text do not end the quoted literal in the statements above.
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function


End Class
