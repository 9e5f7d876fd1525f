Imports altatec.Database
Imports altatec.Database.MySql

''' <summary>
''' Holds one row of the rohstoffe table as bindable properties, and can load, write and delete such
''' rows. Every property setter stores the value and then raises NotifyPropertyChanged from the base
''' class with the property's own name, so bound views refresh after each assignment, including the
''' ones made while a row is being loaded.
''' </summary>
Public Class rohstoffe
    Inherits MVVM.EntitieBase

#Region "Properties"
    ''' <summary>
    ''' Starts at -1 so that a new object is recognised as not yet numbered; Update relies on this
    ''' value to fetch a fresh number from the counter before it inserts.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _iArtikelNummer As Long
    Private _dMenge As Double
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    Private _GeaendertAm As String
    Private _GeaendertVon As String
    Private _dTMenge As Double
    Private _dTBreite As Double
    Private _dTStaerke As Double
    Private _dTLaenge As Double
    Private _Bestellnummer As Long
    Private _Bestelldatum As String
    Private _ALTATECNummer As Long
    Private _Lieferant As String
    Private _dQM As Double
    Private _GeloeschtAm As String
    Private _GeloeschtVon As String
    Private _dEK As Double
    Private _Rohstoffe As Integer
    Private _TStamp As Date
    Private _GedrucktJN As Integer
#End Region
    ''' <summary>
    ''' Leaves every field at its default, which keeps Nummer at -1 and strings at Nothing.
    ''' Getrohstoffe uses this constructor and then fills in only the columns it reads.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Takes one argument per column, in table order, and writes the backing fields directly.
    ''' Because the setters are bypassed, no change notifications are raised while the object is
    ''' built.
    ''' </summary>
    Public Sub New(nummer As Long, iartikelnummer As Long, dmenge As Double, angelegtam As String, angelegtvon As String, geaendertam As String, geaendertvon As String, dtmenge As Double, dtbreite As Double, dtstaerke As Double, dtlaenge As Double, bestellnummer As Long, bestelldatum As String, emisnummer As Long, lieferant As String, dqm As Double, geloeschtam As String, geloeschtvon As String, dek As Double, rohstoffe As Integer, tstamp As Date, gedrucktjn As Integer)

        _Nummer = nummer
        _iArtikelNummer = iartikelnummer
        _dMenge = dmenge
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeaendertAm = geaendertam
        _GeaendertVon = geaendertvon
        _dTMenge = dtmenge
        _dTBreite = dtbreite
        _dTStaerke = dtstaerke
        _dTLaenge = dtlaenge
        _Bestellnummer = bestellnummer
        _Bestelldatum = bestelldatum
        ' The emisnummer argument is stored in the ALTATECNummer field, which matches the
        ' EMISNUMMER alias that Getrohstoffe accepts for the same column.
        _ALTATECNummer = emisnummer
        _Lieferant = lieferant
        _dQM = dqm
        _GeloeschtAm = geloeschtam
        _GeloeschtVon = geloeschtvon
        _dEK = dek
        _Rohstoffe = rohstoffe
        _TStamp = tstamp
        _GedrucktJN = gedrucktjn
    End Sub

    ''' <summary>
    ''' Key of the row: Update's existence check, its UPDATE WHERE clause and Delete all match on
    ''' this value.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property iArtikelNummer As Long
        Get
            Return _iArtikelNummer
        End Get
        Set(value As Long)
            _iArtikelNummer = value
            NotifyPropertyChanged("iArtikelNummer")
        End Set
    End Property

    Public Property dMenge As Double
        Get
            Return _dMenge
        End Get
        Set(value As Double)
            _dMenge = value
            NotifyPropertyChanged("dMenge")
        End Set
    End Property

    Public Property AngelegtAm As String
        Get
            Return _AngelegtAm
        End Get
        Set(value As String)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Public Property AngelegtVon As String
        Get
            Return _AngelegtVon
        End Get
        Set(value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property

    Public Property GeaendertAm As String
        Get
            Return _GeaendertAm
        End Get
        Set(value As String)
            _GeaendertAm = value
            NotifyPropertyChanged("GeaendertAm")
        End Set
    End Property

    Public Property GeaendertVon As String
        Get
            Return _GeaendertVon
        End Get
        Set(value As String)
            _GeaendertVon = value
            NotifyPropertyChanged("GeaendertVon")
        End Set
    End Property

    Public Property dTMenge As Double
        Get
            Return _dTMenge
        End Get
        Set(value As Double)
            _dTMenge = value
            NotifyPropertyChanged("dTMenge")
        End Set
    End Property

    Public Property dTBreite As Double
        Get
            Return _dTBreite
        End Get
        Set(value As Double)
            _dTBreite = value
            NotifyPropertyChanged("dTBreite")
        End Set
    End Property

    Public Property dTStaerke As Double
        Get
            Return _dTStaerke
        End Get
        Set(value As Double)
            _dTStaerke = value
            NotifyPropertyChanged("dTStaerke")
        End Set
    End Property

    Public Property dTLaenge As Double
        Get
            Return _dTLaenge
        End Get
        Set(value As Double)
            _dTLaenge = value
            NotifyPropertyChanged("dTLaenge")
        End Set
    End Property

    Public Property Bestellnummer As Long
        Get
            Return _Bestellnummer
        End Get
        Set(value As Long)
            _Bestellnummer = value
            NotifyPropertyChanged("Bestellnummer")
        End Set
    End Property

    Public Property Bestelldatum As String
        Get
            Return _Bestelldatum
        End Get
        Set(value As String)
            _Bestelldatum = value
            NotifyPropertyChanged("Bestelldatum")
        End Set
    End Property

    ''' <summary>
    ''' Getrohstoffe fills this property when the field list names either EMISNUMMER or
    ''' ALTATECNUMMER.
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

    Public Property Lieferant As String
        Get
            Return _Lieferant
        End Get
        Set(value As String)
            _Lieferant = value
            NotifyPropertyChanged("Lieferant")
        End Set
    End Property

    Public Property dQM As Double
        Get
            Return _dQM
        End Get
        Set(value As Double)
            _dQM = value
            NotifyPropertyChanged("dQM")
        End Set
    End Property

    Public Property GeloeschtAm As String
        Get
            Return _GeloeschtAm
        End Get
        Set(value As String)
            _GeloeschtAm = value
            NotifyPropertyChanged("GeloeschtAm")
        End Set
    End Property

    Public Property GeloeschtVon As String
        Get
            Return _GeloeschtVon
        End Get
        Set(value As String)
            _GeloeschtVon = value
            NotifyPropertyChanged("GeloeschtVon")
        End Set
    End Property

    Public Property dEK As Double
        Get
            Return _dEK
        End Get
        Set(value As Double)
            _dEK = value
            NotifyPropertyChanged("dEK")
        End Set
    End Property

    Public Property Rohstoffe As Integer
        Get
            Return _Rohstoffe
        End Get
        Set(value As Integer)
            _Rohstoffe = value
            NotifyPropertyChanged("Rohstoffe")
        End Set
    End Property

    ''' <summary>
    ''' Only Getrohstoffe ever sets this from the database; neither the INSERT nor the UPDATE in
    ''' Update writes the TStamp column.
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

    Public Property GedrucktJN As Integer
        Get
            Return _GedrucktJN
        End Get
        Set(value As Integer)
            _GedrucktJN = value
            NotifyPropertyChanged("GedrucktJN")
        End Set
    End Property

#Region "Methods"
    ''' <summary>
    ''' Runs a SELECT on rohstoffe and returns one new object per row, each with Database set to the
    ''' connection it came from. sFelder is either "*" or a comma-separated column list, and
    ''' WhereBediengung is either empty or a condition that is placed after WHERE exactly as passed.
    ''' With no rows, the result is an empty collection, not Nothing.
    ''' </summary>
    Public Function Getrohstoffe(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of rohstoffe)

        ' Created before the query, so callers always receive a collection even when the reader
        ' has no rows.
        Dim ergebnis As New ObjectModel.ObservableCollection(Of rohstoffe)

        altatecClient.Init(Nothing)
        Dim Commandstring As String = String.Empty
        ' Upper-cases the list first so that the case-sensitive Replace strips a "rohstoffe."
        ' prefix in any spelling. Example: "rohstoffe.Nummer, dMenge" becomes "NUMMER, DMENGE" and
        ' then splits into "NUMMER" and " DMENGE"; the leading space is removed later by Trim in
        ' the Select Case.
        Dim AllFelder() As String = Split(sFelder.ToUpper.Replace("ROHSTOFFE.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Commandstring = "SELECT * FROM rohstoffe;"
            Else
                Commandstring = String.Format("SELECT * FROM rohstoffe WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Commandstring = String.Format("SELECT {0} FROM rohstoffe;", sFelder)
            Else
                Commandstring = String.Format("SELECT {0} FROM rohstoffe WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The command built here is the one passed to GetContainer. sFelder is inserted verbatim,
        ' so "*" produces SELECT * and a list keeps any "rohstoffe." prefixes, which SQL accepts
        ' as qualified column names.
        If WhereBediengung = String.Empty Then
            Commandstring = String.Format("SELECT {0} FROM rohstoffe;", sFelder)
        Else
            Commandstring = String.Format("SELECT {0} FROM rohstoffe WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even when a conversion
        ' below throws part-way through the rows.
        Using container As DisposableContainer = altatec.Database.MySql.GetContainer(Commandstring, Datenbank)
            ' An empty result skips the loop, so the function returns the empty collection created
            ' above.
            If container.Reader.HasRows Then
                While container.Reader.Read
                    ' Each row gets its own object, which starts with Nummer at -1 and all other
                    ' fields at their defaults; columns that are NULL or not selected keep these
                    ' values.
                    Dim temp As New rohstoffe

                    ' With "*" the NULL checks use fixed column positions 0 to 21 while the values
                    ' are read by name. This only works if the table's column order matches the
                    ' order of the checks: Nummer first, GedrucktJN last.
                    If sFelder = "*" Then

                        ' Item returns Object, and the assignment relies on implicit conversion to
                        ' the property type. A value that cannot be converted throws and ends the
                        ' whole load.
                        If Not container.Reader.IsDBNull(0) Then
                            temp.Nummer = container.Reader.Item("Nummer")
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            temp.iArtikelNummer = container.Reader.Item("iArtikelNummer")
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            temp.dMenge = container.Reader.Item("dMenge")
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            ' Text properties take the ToString form of whatever type the column
                            ' returns, so a non-text column arrives here as its string
                            ' representation.
                            temp.AngelegtAm = container.Reader.Item("AngelegtAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            temp.AngelegtVon = container.Reader.Item("AngelegtVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            temp.GeaendertAm = container.Reader.Item("GeaendertAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            temp.GeaendertVon = container.Reader.Item("GeaendertVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            temp.dTMenge = container.Reader.Item("dTMenge")
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            temp.dTBreite = container.Reader.Item("dTBreite")
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            temp.dTStaerke = container.Reader.Item("dTStaerke")
                        End If
                        If Not container.Reader.IsDBNull(10) Then
                            temp.dTLaenge = container.Reader.Item("dTLaenge")
                        End If
                        If Not container.Reader.IsDBNull(11) Then
                            temp.Bestellnummer = container.Reader.Item("Bestellnummer")
                        End If
                        If Not container.Reader.IsDBNull(12) Then
                            temp.Bestelldatum = container.Reader.Item("Bestelldatum").ToString
                        End If
                        If Not container.Reader.IsDBNull(13) Then
                            temp.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        End If
                        If Not container.Reader.IsDBNull(14) Then
                            temp.Lieferant = container.Reader.Item("Lieferant").ToString
                        End If
                        If Not container.Reader.IsDBNull(15) Then
                            temp.dQM = container.Reader.Item("dQM")
                        End If
                        If Not container.Reader.IsDBNull(16) Then
                            temp.GeloeschtAm = container.Reader.Item("GeloeschtAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(17) Then
                            temp.GeloeschtVon = container.Reader.Item("GeloeschtVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(18) Then
                            temp.dEK = container.Reader.Item("dEK")
                        End If
                        If Not container.Reader.IsDBNull(19) Then
                            temp.Rohstoffe = container.Reader.Item("Rohstoffe")
                        End If
                        If Not container.Reader.IsDBNull(20) Then
                            ' TStamp is read with GetDateTime rather than Item, so the column must
                            ' hold a value that the reader can return as a DateTime.
                            temp.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                        If Not container.Reader.IsDBNull(21) Then
                            temp.GedrucktJN = container.Reader.Item("GedrucktJN")
                        End If

                    Else
                        ' Fields are handled in the order they were listed. A name that appears
                        ' twice is simply assigned twice, and names with no matching Case, such as
                        ' a misspelling or an expression, are skipped without error.
                        For Each Feld As String In AllFelder

                            ' Trim removes the spaces left by splitting on commas. Nothing else is
                            ' normalised, so an alias such as "Nummer AS N" falls through every
                            ' Case and is ignored.
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name because the positions
                                    ' in a partial SELECT depend on the order of the caller's
                                    ' list.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        temp.Nummer = container.Reader.Item("Nummer")
                                    End If
                                Case "IARTIKELNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("iArtikelNummer")) Then
                                        temp.iArtikelNummer = container.Reader.Item("iArtikelNummer")
                                    End If
                                Case "DMENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dMenge")) Then
                                        temp.dMenge = container.Reader.Item("dMenge")
                                    End If
                                Case "ANGELEGTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtAm")) Then
                                        temp.AngelegtAm = container.Reader.Item("AngelegtAm").ToString
                                    End If
                                Case "ANGELEGTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtVon")) Then
                                        temp.AngelegtVon = container.Reader.Item("AngelegtVon").ToString
                                    End If
                                Case "GEAENDERTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertAm")) Then
                                        temp.GeaendertAm = container.Reader.Item("GeaendertAm").ToString
                                    End If
                                Case "GEAENDERTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertVon")) Then
                                        temp.GeaendertVon = container.Reader.Item("GeaendertVon").ToString
                                    End If
                                Case "DTMENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dTMenge")) Then
                                        temp.dTMenge = container.Reader.Item("dTMenge")
                                    End If
                                Case "DTBREITE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dTBreite")) Then
                                        temp.dTBreite = container.Reader.Item("dTBreite")
                                    End If
                                Case "DTSTAERKE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dTStaerke")) Then
                                        temp.dTStaerke = container.Reader.Item("dTStaerke")
                                    End If
                                Case "DTLAENGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dTLaenge")) Then
                                        temp.dTLaenge = container.Reader.Item("dTLaenge")
                                    End If
                                Case "BESTELLNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellnummer")) Then
                                        temp.Bestellnummer = container.Reader.Item("Bestellnummer")
                                    End If
                                Case "BESTELLDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestelldatum")) Then
                                        temp.Bestelldatum = container.Reader.Item("Bestelldatum").ToString
                                    End If
                                ' Both names fill the same property, and the value is always read
                                ' from the column named ALTATECNummer, so the SELECT must return
                                ' that column name.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then
                                        temp.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                    End If
                                Case "LIEFERANT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferant")) Then
                                        temp.Lieferant = container.Reader.Item("Lieferant").ToString
                                    End If
                                Case "DQM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dQM")) Then
                                        temp.dQM = container.Reader.Item("dQM")
                                    End If
                                Case "GELOESCHTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeloeschtAm")) Then
                                        temp.GeloeschtAm = container.Reader.Item("GeloeschtAm").ToString
                                    End If
                                Case "GELOESCHTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeloeschtVon")) Then
                                        temp.GeloeschtVon = container.Reader.Item("GeloeschtVon").ToString
                                    End If
                                Case "DEK"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dEK")) Then
                                        temp.dEK = container.Reader.Item("dEK")
                                    End If
                                Case "ROHSTOFFE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rohstoffe")) Then
                                        temp.Rohstoffe = container.Reader.Item("Rohstoffe")
                                    End If
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        ' Same DateTime read as in the "*" branch, but located by
                                        ' name.
                                        temp.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                                Case "GEDRUCKTJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GedrucktJN")) Then
                                        temp.GedrucktJN = container.Reader.Item("GedrucktJN")
                                    End If

                            End Select
                        Next
                    End If
                    ' Stores the connection on each loaded object so that it travels with the row.
                    temp.Database = Datenbank
                    ergebnis.Add(temp)
                End While
            End If
        End Using

        ' The collection is built while the reader is open and is returned only after the Using
        ' block has disposed it.
        Return ergebnis
    End Function

    ''' <summary>
    ''' Writes every property except TStamp to the row identified by Nummer. It inserts only when no
    ''' row with that Nummer exists and AnlegenWennNeu is True; in every other case it issues an
    ''' UPDATE. When the row is missing and AnlegenWennNeu is False, that UPDATE matches nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        ' The existence check uses the current Nummer, so an unsaved object with Nummer -1 is
        ' checked against -1 before any new number is assigned.
        Dim exists As Boolean = existsRecord("rohstoffe", "Nummer", Nummer, Datenbank)
        Dim Commandstring As String = String.Empty

        ' Both conditions must hold for the INSERT path. An existing row is always updated,
        ' whatever the flag says.
        If exists = False And AnlegenWennNeu = True Then
            ' A number is drawn only for the -1 marker; any other Nummer the caller has set is
            ' inserted as given.
            If Me.Nummer = -1 Then
                ' When Datenbank is Nothing, the If operator substitutes a newly created Database
                ' instance just for fetching the counter value. The assignment goes through the
                ' setter, so a change notification for Nummer is raised.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("rohstoffe")
            End If
            ' The column list and the VALUES list must stay in the same order. Whole numbers are
            ' concatenated directly, doubles go through SqlZahl, and strings go through SqlText
            ' inside single quotes. For example, a Lieferant of O'Neil is written as 'O\'Neil',
            ' and a Nothing string is written as ''.
            Commandstring = "INSERT INTO rohstoffe(Nummer, iArtikelNummer, dMenge, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon, dTMenge, dTBreite, dTStaerke, dTLaenge, Bestellnummer, Bestelldatum, ALTATECNummer, Lieferant, dQM, GeloeschtAm, GeloeschtVon, dEK, Rohstoffe, GedrucktJN) VALUES (" & Nummer & ", " & iArtikelNummer & ", " & SqlZahl(dMenge) & ", '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlText(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "', " & SqlZahl(dTMenge) & ", " & SqlZahl(dTBreite) & ", " & SqlZahl(dTStaerke) & ", " & SqlZahl(dTLaenge) & ", " & Bestellnummer & ", '" & SqlText(Bestelldatum) & "', " & ALTATECNummer & ", '" & SqlText(Lieferant) & "', " & SqlZahl(dQM) & ", '" & SqlText(GeloeschtAm) & "', '" & SqlText(GeloeschtVon) & "', " & SqlZahl(dEK) & ", " & Rohstoffe & ", " & GedrucktJN & ");"
        Else

            ' Uses the same formatting rules as the INSERT. Nummer appears both in SET and in
            ' WHERE with the same value, so the key itself never changes through this statement.
            Commandstring = "UPDATE rohstoffe SET Nummer = " & Nummer & ", iArtikelNummer = " & iArtikelNummer & ", dMenge = " & SqlZahl(dMenge) & ", AngelegtAm = '" & SqlText(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeaendertAm = '" & SqlText(GeaendertAm) & "', GeaendertVon = '" & SqlText(GeaendertVon) & "', dTMenge = " & SqlZahl(dTMenge) & ", dTBreite = " & SqlZahl(dTBreite) & ", dTStaerke = " & SqlZahl(dTStaerke) & ", dTLaenge = " & SqlZahl(dTLaenge) & ", Bestellnummer = " & Bestellnummer & ", Bestelldatum = '" & SqlText(Bestelldatum) & "', ALTATECNummer = " & ALTATECNummer & ", Lieferant = '" & SqlText(Lieferant) & "', dQM = " & SqlZahl(dQM) & ", GeloeschtAm = '" & SqlText(GeloeschtAm) & "', GeloeschtVon = '" & SqlText(GeloeschtVon) & "', dEK = " & SqlZahl(dEK) & ", Rohstoffe = " & Rohstoffe & ", GedrucktJN = " & GedrucktJN & " WHERE Nummer = " & Nummer & ";"

        End If

        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        Return Convert.ToBoolean(ExecuteNonQuery(Commandstring, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by Nummer alone. The object itself keeps all its values afterwards, so calling
    ''' Update with AnlegenWennNeu True would insert it again under the same number.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Dim Commandstring As String = "DELETE FROM rohstoffe WHERE Nummer = " & Nummer

        ' Same conversion as in Update: a result of 0 becomes False.
        Return Convert.ToBoolean(ExecuteNonQuery(Commandstring, Datenbank))
    End Function

    ''' <summary>
    ''' Prepares a string for use inside single quotes in the INSERT and UPDATE statements. Nothing
    ''' becomes an empty string, so these statements write '' instead of NULL.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        ' MySqlHelper.EscapeString adds backslash escapes before quote and backslash characters.
        ' It does not add the surrounding quotes, which the callers supply themselves.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
#End Region

End Class
