Imports MySql.Data.MySqlClient

''' <summary>
''' Maps rows of the MySQL table montageberichte onto objects that hold one field per column and
''' report each property change through the inherited NotifyPropertyChanged. Getmontageberichte
''' builds a SELECT from a column list and a WHERE text, then fills a new object per row. It copies
''' only non-NULL values and attaches the given database to each object. Update decides between
''' INSERT and UPDATE by checking whether a row with the current Nummer exists. Update and Delete
''' both key on Nummer, so that value must identify the row before either is called. String values
''' pass through SqlText, and dates and doubles through SqlDatum and SqlZahl, before being spliced
''' into the SQL text.
''' </summary>
Public Class montageberichte
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at its initial -1 and every other field at its type default.
    ''' Getmontageberichte uses it for each row it reads, and a new report built this way gets its
    ''' Nummer assigned in Update.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly instead of going through the properties, so building an
    ''' object this way raises no NotifyPropertyChanged calls. The parameters follow the same column
    ''' order as the INSERT in Update.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal anwender As String, ByVal arbeitstag As Date, ByVal fahrzeug As String, ByVal auftragsnummer As Long, ByVal mitarbeiternummer As Long, ByVal mitarbeiter As String, ByVal zeitvon As Date, ByVal zeitbis As Date, ByVal arbeitszeiterfasser As Double, ByVal gesamtstunden As Double, ByVal aspnamefunktion As String, ByVal fahrzeit As Double, ByVal kilometer As Double, ByVal mehrstunden As Double, ByVal hinderungsgrund As String, ByVal montageberichtsnr As String, ByVal auftragabgeschlossenjn As Integer, ByVal abrechnungsart As String, ByVal tstamp As Date, ByVal arbeitsbericht As String, ByVal montagetermin As Long, ByVal fehlendestunden As Double)
        _Nummer = nummer
        _Anwender = anwender
        _Arbeitstag = arbeitstag
        _Fahrzeug = fahrzeug
        _AuftragsNummer = auftragsnummer
        _MitarbeiterNummer = mitarbeiternummer
        _Mitarbeiter = mitarbeiter
        _ZeitVon = zeitvon
        _ZeitBis = zeitbis
        _ArbeitszeitErfasser = arbeitszeiterfasser
        _GesamtStunden = gesamtstunden
        _AspNameFunktion = aspnamefunktion
        _Fahrzeit = fahrzeit
        _Kilometer = kilometer
        _Mehrstunden = mehrstunden
        _Hinderungsgrund = hinderungsgrund
        _MontageBerichtsNr = montageberichtsnr
        _AuftragAbgeschlossenJN = auftragabgeschlossenjn
        _Abrechnungsart = abrechnungsart
        _TStamp = tstamp
        _Arbeitsbericht = arbeitsbericht
        _MontageTermin = montagetermin
        _FehlendeStunden = fehlendestunden

    End Sub

    ''' <summary>
    ''' -1 marks "no number assigned yet": Update replaces it with a counter value before inserting,
    ''' and Getmontageberichte leaves it at -1 when the selected columns exclude Nummer or the value
    ''' is NULL.
    ''' </summary>
    Private _Nummer As Long = -1

    Private _Anwender As String

    Private _Arbeitstag As Date

    Private _Fahrzeug As String

    Private _AuftragsNummer As Long

    Private _MitarbeiterNummer As Long

    Private _Mitarbeiter As String

    Private _ZeitVon As Date

    Private _ZeitBis As Date

    Private _ArbeitszeitErfasser As Double

    Private _GesamtStunden As Double

    Private _AspNameFunktion As String

    Private _Fahrzeit As Double

    Private _Kilometer As Double

    Private _Mehrstunden As Double

    Private _Hinderungsgrund As String

    Private _MontageBerichtsNr As String

    ''' <summary>
    ''' Kept as an Integer and written into SQL as a bare number, not as a quoted text value.
    ''' </summary>
    Private _AuftragAbgeschlossenJN As Integer

    Private _Abrechnungsart As String

    ''' <summary>
    ''' Read from the table but not written by the UPDATE statement in Update, so only an INSERT
    ''' stores this value.
    ''' </summary>
    Private _TStamp As Date

    Private _Arbeitsbericht As String

    Private _MontageTermin As Long

    Private _FehlendeStunden As Double

    ''' <summary>
    ''' Each property below follows the same pattern: the setter stores the value and then calls
    ''' NotifyPropertyChanged with the property's own name as a string literal. A renamed property
    ''' needs its literal renamed too.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Anwender As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property

    Public Property Arbeitstag As Date
        Get
            Return _Arbeitstag
        End Get
        Set(ByVal value As Date)
            _Arbeitstag = value
            NotifyPropertyChanged("Arbeitstag")
        End Set
    End Property

    Public Property Fahrzeug As String
        Get
            Return _Fahrzeug
        End Get
        Set(ByVal value As String)
            _Fahrzeug = value
            NotifyPropertyChanged("Fahrzeug")
        End Set
    End Property

    Public Property AuftragsNummer As Long
        Get
            Return _AuftragsNummer
        End Get
        Set(ByVal value As Long)
            _AuftragsNummer = value
            NotifyPropertyChanged("AuftragsNummer")
        End Set
    End Property

    Public Property MitarbeiterNummer As Long
        Get
            Return _MitarbeiterNummer
        End Get
        Set(ByVal value As Long)
            _MitarbeiterNummer = value
            NotifyPropertyChanged("MitarbeiterNummer")
        End Set
    End Property

    Public Property Mitarbeiter As String
        Get
            Return _Mitarbeiter
        End Get
        Set(ByVal value As String)
            _Mitarbeiter = value
            NotifyPropertyChanged("Mitarbeiter")
        End Set
    End Property

    Public Property ZeitVon As Date
        Get
            Return _ZeitVon
        End Get
        Set(ByVal value As Date)
            _ZeitVon = value
            NotifyPropertyChanged("ZeitVon")
        End Set
    End Property

    Public Property ZeitBis As Date
        Get
            Return _ZeitBis
        End Get
        Set(ByVal value As Date)
            _ZeitBis = value
            NotifyPropertyChanged("ZeitBis")
        End Set
    End Property

    Public Property ArbeitszeitErfasser As Double
        Get
            Return _ArbeitszeitErfasser
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitErfasser = value
            NotifyPropertyChanged("ArbeitszeitErfasser")
        End Set
    End Property

    Public Property GesamtStunden As Double
        Get
            Return _GesamtStunden
        End Get
        Set(ByVal value As Double)
            _GesamtStunden = value
            NotifyPropertyChanged("GesamtStunden")
        End Set
    End Property

    Public Property AspNameFunktion As String
        Get
            Return _AspNameFunktion
        End Get
        Set(ByVal value As String)
            _AspNameFunktion = value
            NotifyPropertyChanged("AspNameFunktion")
        End Set
    End Property

    Public Property Fahrzeit As Double
        Get
            Return _Fahrzeit
        End Get
        Set(ByVal value As Double)
            _Fahrzeit = value
            NotifyPropertyChanged("Fahrzeit")
        End Set
    End Property

    Public Property Kilometer As Double
        Get
            Return _Kilometer
        End Get
        Set(ByVal value As Double)
            _Kilometer = value
            NotifyPropertyChanged("Kilometer")
        End Set
    End Property

    Public Property Mehrstunden As Double
        Get
            Return _Mehrstunden
        End Get
        Set(ByVal value As Double)
            _Mehrstunden = value
            NotifyPropertyChanged("Mehrstunden")
        End Set
    End Property

    Public Property Hinderungsgrund As String
        Get
            Return _Hinderungsgrund
        End Get
        Set(ByVal value As String)
            _Hinderungsgrund = value
            NotifyPropertyChanged("Hinderungsgrund")
        End Set
    End Property

    Public Property MontageBerichtsNr As String
        Get
            Return _MontageBerichtsNr
        End Get
        Set(ByVal value As String)
            _MontageBerichtsNr = value
            NotifyPropertyChanged("MontageBerichtsNr")
        End Set
    End Property

    Public Property AuftragAbgeschlossenJN As Integer
        Get
            Return _AuftragAbgeschlossenJN
        End Get
        Set(ByVal value As Integer)
            _AuftragAbgeschlossenJN = value
            NotifyPropertyChanged("AuftragAbgeschlossenJN")
        End Set
    End Property

    Public Property Abrechnungsart As String
        Get
            Return _Abrechnungsart
        End Get
        Set(ByVal value As String)
            _Abrechnungsart = value
            NotifyPropertyChanged("Abrechnungsart")
        End Set
    End Property

    ''' <summary>
    ''' Assigning this property changes the object only. A later Update on an existing row leaves
    ''' the stored TStamp untouched because that column is absent from the SET list.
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

    Public Property Arbeitsbericht As String
        Get
            Return _Arbeitsbericht
        End Get
        Set(ByVal value As String)
            _Arbeitsbericht = value
            NotifyPropertyChanged("Arbeitsbericht")
        End Set
    End Property

    Public Property MontageTermin As Long
        Get
            Return _MontageTermin
        End Get
        Set(ByVal value As Long)
            _MontageTermin = value
            NotifyPropertyChanged("MontageTermin")
        End Set
    End Property

    Public Property FehlendeStunden As Double
        Get
            Return _FehlendeStunden
        End Get
        Set(ByVal value As Double)
            _FehlendeStunden = value
            NotifyPropertyChanged("FehlendeStunden")
        End Set
    End Property


    ''' <summary>
    ''' Runs one query and returns a fresh collection; it does not touch the object it is called on.
    ''' sFelder is either "*" or a comma-separated column list, and WhereBediengung is inserted
    ''' verbatim after WHERE, with String.Empty meaning no filter. With no matching rows the
    ''' collection comes back empty.
    ''' </summary>
    Public Function Getmontageberichte(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of montageberichte)

        Dim Tabelle As New ObjectModel.ObservableCollection(Of montageberichte)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty

        ' Normalises the column list for the Select Case matching below. For example,
        ' "montageberichte.Nummer, Anwender" becomes "NUMMER, ANWENDER" and splits into "NUMMER"
        ' and " ANWENDER"; the leading space is trimmed in the loop.
        Dim tmpfelder() As String = Split(sFelder.ToUpper.Replace("MONTAGEBERICHTE.", ""), ",")

        ' Produces a statement for the four combinations of "*" or a column list, with or without
        ' a WHERE text.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM montageberichte;"
            Else
                sSQL = String.Format("SELECT * FROM montageberichte WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM montageberichte;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM montageberichte WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Rebuilds sSQL from sFelder and the WHERE text, and this value is what gets executed.
        ' With sFelder "*" and no WHERE text it reads "SELECT * FROM montageberichte;". With
        ' "Nummer" and "Nummer > 5" it reads "SELECT Nummer FROM montageberichte WHERE Nummer > 5;
        ' ".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM montageberichte;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM montageberichte WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the block ends, including when reading
        ' throws, so the reader does not outlive this method.
        Using z_Result As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            ' When HasRows is False, the loop is skipped and the empty collection is returned.
            If z_Result.Reader.HasRows = True Then
                While z_Result.Reader.Read
                    Dim tmp As New montageberichte
                    ' For "*", NULL is tested by column position 0 to 22 while values are read by
                    ' column name. This relies on the table's physical column order matching the
                    ' order listed here; adding or reordering columns in the table must be
                    ' mirrored in this block.
                    If sFelder = "*" Then

                        ' A NULL column is skipped, so the property keeps its default: -1 for
                        ' Nummer, Nothing for strings, 0 for numbers and the zero Date for dates.
                        If Not z_Result.Reader.IsDBNull(0) Then tmp.Nummer = z_Result.Reader("Nummer")
                        If Not z_Result.Reader.IsDBNull(1) Then tmp.Anwender = z_Result.Reader("Anwender").ToString
                        If Not z_Result.Reader.IsDBNull(2) Then tmp.Arbeitstag = z_Result.Reader.GetDateTime("Arbeitstag")
                        If Not z_Result.Reader.IsDBNull(3) Then tmp.Fahrzeug = z_Result.Reader("Fahrzeug").ToString
                        If Not z_Result.Reader.IsDBNull(4) Then tmp.AuftragsNummer = z_Result.Reader("AuftragsNummer")
                        If Not z_Result.Reader.IsDBNull(5) Then tmp.MitarbeiterNummer = z_Result.Reader("MitarbeiterNummer")
                        If Not z_Result.Reader.IsDBNull(6) Then tmp.Mitarbeiter = z_Result.Reader("Mitarbeiter").ToString
                        If Not z_Result.Reader.IsDBNull(7) Then tmp.ZeitVon = z_Result.Reader.GetDateTime("ZeitVon")
                        If Not z_Result.Reader.IsDBNull(8) Then tmp.ZeitBis = z_Result.Reader.GetDateTime("ZeitBis")
                        If Not z_Result.Reader.IsDBNull(9) Then tmp.ArbeitszeitErfasser = z_Result.Reader("ArbeitszeitErfasser")
                        If Not z_Result.Reader.IsDBNull(10) Then tmp.GesamtStunden = z_Result.Reader("GesamtStunden")
                        If Not z_Result.Reader.IsDBNull(11) Then tmp.AspNameFunktion = z_Result.Reader("AspNameFunktion").ToString
                        If Not z_Result.Reader.IsDBNull(12) Then tmp.Fahrzeit = z_Result.Reader("Fahrzeit")
                        If Not z_Result.Reader.IsDBNull(13) Then tmp.Kilometer = z_Result.Reader("Kilometer")
                        If Not z_Result.Reader.IsDBNull(14) Then tmp.Mehrstunden = z_Result.Reader("Mehrstunden")
                        If Not z_Result.Reader.IsDBNull(15) Then tmp.Hinderungsgrund = z_Result.Reader("Hinderungsgrund").ToString
                        If Not z_Result.Reader.IsDBNull(16) Then tmp.MontageBerichtsNr = z_Result.Reader("MontageBerichtsNr").ToString
                        If Not z_Result.Reader.IsDBNull(17) Then tmp.AuftragAbgeschlossenJN = z_Result.Reader("AuftragAbgeschlossenJN")
                        If Not z_Result.Reader.IsDBNull(18) Then tmp.Abrechnungsart = z_Result.Reader("Abrechnungsart").ToString
                        If Not z_Result.Reader.IsDBNull(19) Then tmp.TStamp = z_Result.Reader.GetDateTime("TStamp")
                        If Not z_Result.Reader.IsDBNull(20) Then tmp.Arbeitsbericht = z_Result.Reader("Arbeitsbericht").ToString
                        If Not z_Result.Reader.IsDBNull(21) Then tmp.MontageTermin = z_Result.Reader("MontageTermin")
                        If Not z_Result.Reader.IsDBNull(22) Then tmp.FehlendeStunden = z_Result.Reader("FehlendeStunden")
                    Else
                        ' Only names matching a Case are copied, and unknown names fall through
                        ' silently. A listed column missing from the result set would make
                        ' GetOrdinal throw. The comparison is against upper-case constants, which
                        ' is why tmpfelder was upper-cased.
                        For Each e As String In tmpfelder
                            e = e.Trim
                            Select Case e
                                ' GetOrdinal finds the position of the named column for the NULL
                                ' test, so in this branch the order of the SELECT list does not
                                ' matter.
                                Case "NUMMER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = z_Result.Reader("Nummer")
                                Case "ANWENDER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Anwender")) Then tmp.Anwender = z_Result.Reader("Anwender").ToString
                                Case "ARBEITSTAG" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Arbeitstag")) Then tmp.Arbeitstag = z_Result.Reader.GetDateTime("Arbeitstag")
                                Case "FAHRZEUG" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Fahrzeug")) Then tmp.Fahrzeug = z_Result.Reader("Fahrzeug").ToString
                                Case "AUFTRAGSNUMMER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("AuftragsNummer")) Then tmp.AuftragsNummer = z_Result.Reader("AuftragsNummer")
                                Case "MITARBEITERNUMMER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("MitarbeiterNummer")) Then tmp.MitarbeiterNummer = z_Result.Reader("MitarbeiterNummer")
                                Case "MITARBEITER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Mitarbeiter")) Then tmp.Mitarbeiter = z_Result.Reader("Mitarbeiter").ToString
                                Case "ZEITVON" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("ZeitVon")) Then tmp.ZeitVon = z_Result.Reader.GetDateTime("ZeitVon")
                                Case "ZEITBIS" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("ZeitBis")) Then tmp.ZeitBis = z_Result.Reader.GetDateTime("ZeitBis")
                                Case "ARBEITSZEITERFASSER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("ArbeitszeitErfasser")) Then tmp.ArbeitszeitErfasser = z_Result.Reader("ArbeitszeitErfasser")
                                Case "GESAMTSTUNDEN" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("GesamtStunden")) Then tmp.GesamtStunden = z_Result.Reader("GesamtStunden")
                                Case "ASPNAMEFUNKTION" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("AspNameFunktion")) Then tmp.AspNameFunktion = z_Result.Reader("AspNameFunktion").ToString
                                Case "FAHRZEIT" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Fahrzeit")) Then tmp.Fahrzeit = z_Result.Reader("Fahrzeit")
                                Case "KILOMETER" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Kilometer")) Then tmp.Kilometer = z_Result.Reader("Kilometer")
                                Case "MEHRSTUNDEN" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Mehrstunden")) Then tmp.Mehrstunden = z_Result.Reader("Mehrstunden")
                                Case "HINDERUNGSGRUND" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Hinderungsgrund")) Then tmp.Hinderungsgrund = z_Result.Reader("Hinderungsgrund").ToString
                                Case "MONTAGEBERICHTSNR" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("MontageBerichtsNr")) Then tmp.MontageBerichtsNr = z_Result.Reader("MontageBerichtsNr").ToString
                                Case "AUFTRAGABGESCHLOSSENJN" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("AuftragAbgeschlossenJN")) Then tmp.AuftragAbgeschlossenJN = z_Result.Reader("AuftragAbgeschlossenJN")
                                Case "ABRECHNUNGSART" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Abrechnungsart")) Then tmp.Abrechnungsart = z_Result.Reader("Abrechnungsart").ToString
                                Case "TSTAMP" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = z_Result.Reader.GetDateTime("TStamp")
                                Case "ARBEITSBERICHT" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("Arbeitsbericht")) Then tmp.Arbeitsbericht = z_Result.Reader("Arbeitsbericht").ToString
                                Case "MONTAGETERMIN" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("MontageTermin")) Then tmp.MontageTermin = z_Result.Reader("MontageTermin")
                                Case "FEHLENDESTUNDEN" : If Not z_Result.Reader.IsDBNull(z_Result.Reader.GetOrdinal("FehlendeStunden")) Then tmp.FehlendeStunden = z_Result.Reader("FehlendeStunden")
                            End Select
                        Next e
                    End If
                    ' Each object carries the database it was read from, so later Update or Delete
                    ' calls on it can reuse that value.
                    tmp.Database = Datenbank
                    Tabelle.Add(tmp)
                End While

            End If
        End Using

        Return Tabelle

    End Function

    ''' <summary>
    ''' Returns String.Empty for Nothing, so a missing string is stored as '' rather than NULL.
    ''' Otherwise MySqlHelper.EscapeString escapes quote characters, such as turning O'Neil into
    ''' O\'Neil, so the value can sit between single quotes in the SQL text.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Returns the result of executing either an INSERT or an UPDATE built from all current
    ''' property values. AnlegenWennNeu allows creating the row when none exists yet.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Looks up the table by the Nummer column with the current Nummer value. With Nummer still
        ' at -1 this checks for a row numbered -1.
        Dim existsRecord = altatec.Database.MySql.existsRecord("montageberichte", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' INSERT is chosen only when the row is missing and creating is allowed. Every other case,
        ' including a missing row with AnlegenWennNeu False, builds the UPDATE. That UPDATE's
        ' WHERE matches only if a row with this Nummer exists.
        If Not existsRecord And AnlegenWennNeu Then
            ' A number is drawn from ZählerID for this table only while Nummer is -1, and the
            ' property setter stores it on the object, so a later call updates the same row. When
            ' Datenbank is Nothing, a new Database instance is used for this lookup only.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("montageberichte")
            ' Column order here must match the value order in the VALUES list. Text and date
            ' values are wrapped in single quotes, while Long and Integer values are concatenated
            ' unquoted and doubles go through SqlZahl.
            SQL = "" & _
               "INSERT INTO montageberichte(" & _
                    "Nummer, Anwender, Arbeitstag, Fahrzeug, AuftragsNummer, MitarbeiterNummer, Mitarbeiter, " & _
                    "ZeitVon, ZeitBis, ArbeitszeitErfasser, GesamtStunden, AspNameFunktion, Fahrzeit, " & _
                    "Kilometer, Mehrstunden, Hinderungsgrund, MontageBerichtsNr, AuftragAbgeschlossenJN, " & _
                    "Abrechnungsart, TStamp, Arbeitsbericht, MontageTermin, FehlendeStunden" & _
                ") VALUES (" & _
                    "" & Nummer & ", '" & SqlText(Anwender) & "', '" & SqlDatum(Arbeitstag) & "', '" & SqlText(Fahrzeug) & "', " & AuftragsNummer & ", " & MitarbeiterNummer & ", '" & SqlText(Mitarbeiter) & "', " & _
                    "'" & SqlDatum(ZeitVon) & "', '" & SqlDatum(ZeitBis) & "', " & SqlZahl(ArbeitszeitErfasser) & ", " & SqlZahl(GesamtStunden) & ", '" & SqlText(AspNameFunktion) & "', " & SqlZahl(Fahrzeit) & ", " & _
                    "" & SqlZahl(Kilometer) & ", " & SqlZahl(Mehrstunden) & ", '" & SqlText(Hinderungsgrund) & "', '" & SqlText(MontageBerichtsNr) & "', " & AuftragAbgeschlossenJN & ", " & _
                    "'" & SqlText(Abrechnungsart) & "', '" & SqlDatum(TStamp) & "', '" & SqlText(Arbeitsbericht) & "', " & MontageTermin & ", " & SqlZahl(FehlendeStunden) & _
                ");"
        Else
            ' Writes every column except TStamp. Nummer appears both in SET and in WHERE with the
            ' same value, so the key itself is never changed by this statement.
            SQL = "" & _
                "UPDATE montageberichte SET " & _
                "" & "Nummer" & " = " & Nummer & ", " & _
                "" & "Anwender" & " = '" & SqlText(Anwender) & "', " & _
                "" & "Arbeitstag" & " = '" & SqlDatum(Arbeitstag) & "', " & _
                "" & "Fahrzeug" & " = '" & SqlText(Fahrzeug) & "', " & _
                "" & "AuftragsNummer" & " = " & AuftragsNummer & ", " & _
                "" & "MitarbeiterNummer" & " = " & MitarbeiterNummer & ", " & _
                "" & "Mitarbeiter" & " = '" & SqlText(Mitarbeiter) & "', " & _
                "" & "ZeitVon" & " = '" & SqlDatum(ZeitVon) & "', " & _
                "" & "ZeitBis" & " = '" & SqlDatum(ZeitBis) & "', " & _
                "" & "ArbeitszeitErfasser" & " = " & SqlZahl(ArbeitszeitErfasser) & ", " & _
                "" & "GesamtStunden" & " = " & SqlZahl(GesamtStunden) & ", " & _
                "" & "AspNameFunktion" & " = '" & SqlText(AspNameFunktion) & "', " & _
                "" & "Fahrzeit" & " = " & SqlZahl(Fahrzeit) & ", " & _
                "" & "Kilometer" & " = " & SqlZahl(Kilometer) & ", " & _
                "" & "Mehrstunden" & " = " & SqlZahl(Mehrstunden) & ", " & _
                "" & "Hinderungsgrund" & " = '" & SqlText(Hinderungsgrund) & "', " & _
                "" & "MontageBerichtsNr" & " = '" & SqlText(MontageBerichtsNr) & "', " & _
                "" & "AuftragAbgeschlossenJN" & " = " & AuftragAbgeschlossenJN & ", " & _
                "" & "Abrechnungsart" & " = '" & SqlText(Abrechnungsart) & "', " & _
                "" & "Arbeitsbericht" & " = '" & SqlText(Arbeitsbericht) & "', " & _
                "" & "MontageTermin" & " = " & MontageTermin & ", " & _
                "" & "FehlendeStunden" & " = " & SqlZahl(FehlendeStunden) & " " & _
                "WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean turns the execution result into the return value; for a numeric
        ' result, 0 gives False and any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function

    ''' <summary>
    ''' Removes the row matching the current Nummer and returns the execution result converted the
    ''' same way as in Update. For an object still at Nummer -1 the statement targets a row numbered
    ''' -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        Dim SQL As String = "DELETE FROM montageberichte WHERE Nummer = " & Nummer & ""

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function

End Class
