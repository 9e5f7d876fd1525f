Imports altatec.Database
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports System.Windows.Threading

''' <summary>
''' Entity for one row of the projektsteuerungkopf table. It offers properties with change
''' notification for binding, plus methods that load a list of rows, write one row back as INSERT or
''' UPDATE, and delete it. Every row is addressed through the Nummer column.
''' </summary>
Public Class projektsteuerungkopf
    Inherits altatec.MVVM.EntitieBase
    ' Privater Vars
    Private _Nummer As Long = -1
    Private _Projektnummer As String
    Private _Beschreibung As String
    Private _Bemerkungen As String
    Private _Abgeschlossen As Integer
    Private _Angelegtam As Date
    Private _Angelegtvon As String
    Private _Geändertam As Date
    Private _Geändertvon As String
    ''' <summary>
    ''' TStamp is read by Getprojektsteuerungkopf but is absent from both the INSERT and the UPDATE
    ''' column lists, so Update never writes it.
    ''' </summary>
    Private _TStamp As Date
    Private _Art As String
    ''' <summary>
    ''' Filled from the constructor parameter emisnummer. When loading with a field list, it is
    ''' filled from either EMISNUMMER or ALTATECNUMMER in that list.
    ''' </summary>
    Private _ALTATECNummer As Long
    Private _Besprechungstag As Date
    Private _Projektleiter As String
    Private _Eingangsdatum As Date
    Private _GeschaetzterUmsatz As Double
    Private _Wahrscheinlichkeit As String
    Private _Priorität As String
    Private _Gruppe As String
    Private _Angebotsnummer As Long
    Private _Auftragsnummer As Long

    ''' <summary>
    ''' Leaves every field at its default: Nummer is -1, strings are Nothing, numbers are 0 and
    ''' dates are Date.MinValue. Getprojektsteuerungkopf starts each row from this state and fills
    ''' only the columns it reads.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications are raised while the object
    ''' is built. The emisnummer argument is stored as ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,
                   ByVal projektnummer As String,
                   ByVal beschreibung As String,
                   ByVal bemerkungen As String,
                   ByVal abgeschlossen As Integer,
                   ByVal angelegtam As Date,
                   ByVal angelegtvon As String,
                   ByVal geändertam As Date,
                   ByVal geändertvon As String,
                   ByVal tstamp As Date,
                   ByVal art As String,
                   ByVal emisnummer As Long,
                   ByVal besprechungstag As Date,
                   ByVal projektleiter As String,
                   ByVal eingangsdatum As Date,
                   ByVal geschaetzterumsatz As Double,
                   ByVal wahrscheinlichkeit As String,
                   ByVal priorität As String,
                   ByVal gruppe As String,
                   ByVal angebotsnummer As Long,
                   ByVal auftragsnummer As Long)
        _Nummer = nummer
        _Projektnummer = projektnummer
        _Beschreibung = beschreibung
        _Bemerkungen = bemerkungen
        _Abgeschlossen = abgeschlossen
        _Angelegtam = angelegtam
        _Angelegtvon = angelegtvon
        _Geändertam = geändertam
        _Geändertvon = geändertvon
        _TStamp = tstamp
        _Art = art
        _ALTATECNummer = emisnummer
        _Besprechungstag = besprechungstag
        _Projektleiter = projektleiter
        _Eingangsdatum = eingangsdatum
        _GeschaetzterUmsatz = geschaetzterumsatz
        _Wahrscheinlichkeit = wahrscheinlichkeit
        _Priorität = priorität
        _Gruppe = gruppe
        _Angebotsnummer = angebotsnummer
        _Auftragsnummer = auftragsnummer
    End Sub
    ''' <summary>
    ''' Like every property here, the setter raises NotifyPropertyChanged with the property's own
    ''' name on each assignment, even when the value is unchanged. Loading a row therefore fires one
    ''' notification per filled column.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Projektnummer() As String
        Get
            Return _Projektnummer
        End Get

        Set(value As String)
            _Projektnummer = value
            Me.NotifyPropertyChanged("Projektnummer")
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _Beschreibung
        End Get

        Set(value As String)
            _Beschreibung = value
            Me.NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Bemerkungen() As String
        Get
            Return _Bemerkungen
        End Get

        Set(value As String)
            _Bemerkungen = value
            Me.NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property

    ''' <summary>
    ''' Held as an Integer rather than a Boolean, and Update writes it unquoted as a plain number.
    ''' </summary>
    Public Property Abgeschlossen() As Integer
        Get
            Return _Abgeschlossen
        End Get

        Set(value As Integer)
            _Abgeschlossen = value
            Me.NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property

    Public Property Angelegtam() As Date
        Get
            Return _Angelegtam
        End Get

        Set(value As Date)
            _Angelegtam = value
            Me.NotifyPropertyChanged("Angelegtam")
        End Set
    End Property

    Public Property Angelegtvon() As String
        Get
            Return _Angelegtvon
        End Get

        Set(value As String)
            _Angelegtvon = value
            Me.NotifyPropertyChanged("Angelegtvon")
        End Set
    End Property

    Public Property Geändertam() As Date
        Get
            Return _Geändertam
        End Get

        Set(value As Date)
            _Geändertam = value
            Me.NotifyPropertyChanged("Geändertam")
        End Set
    End Property

    Public Property Geändertvon() As String
        Get
            Return _Geändertvon
        End Get

        Set(value As String)
            _Geändertvon = value
            Me.NotifyPropertyChanged("Geändertvon")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get

        Set(value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Art() As String
        Get
            Return _Art
        End Get

        Set(value As String)
            _Art = value
            Me.NotifyPropertyChanged("Art")
        End Set
    End Property

    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get

        Set(value As Long)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property Besprechungstag() As Date
        Get
            Return _Besprechungstag
        End Get

        Set(value As Date)
            _Besprechungstag = value
            Me.NotifyPropertyChanged("Besprechungstag")
        End Set
    End Property

    Public Property Projektleiter() As String
        Get
            Return _Projektleiter
        End Get

        Set(value As String)
            _Projektleiter = value
            Me.NotifyPropertyChanged("Projektleiter")
        End Set
    End Property

    Public Property Eingangsdatum() As Date
        Get
            Return _Eingangsdatum
        End Get

        Set(value As Date)
            _Eingangsdatum = value
            Me.NotifyPropertyChanged("Eingangsdatum")
        End Set
    End Property

    ''' <summary>
    ''' Both INSERT and UPDATE write this value through SqlZahl, whereas the Long fields are
    ''' concatenated directly.
    ''' </summary>
    Public Property GeschaetzterUmsatz() As Double
        Get
            Return _GeschaetzterUmsatz
        End Get

        Set(value As Double)
            _GeschaetzterUmsatz = value
            Me.NotifyPropertyChanged("GeschaetzterUmsatz")
        End Set
    End Property

    Public Property Wahrscheinlichkeit() As String
        Get
            Return _Wahrscheinlichkeit
        End Get

        Set(value As String)
            _Wahrscheinlichkeit = value
            Me.NotifyPropertyChanged("Wahrscheinlichkeit")
        End Set
    End Property

    Public Property Priorität() As String
        Get
            Return _Priorität
        End Get

        Set(value As String)
            _Priorität = value
            Me.NotifyPropertyChanged("Priorität")
        End Set
    End Property

    Public Property Gruppe() As String
        Get
            Return _Gruppe
        End Get

        Set(value As String)
            _Gruppe = value
            Me.NotifyPropertyChanged("Gruppe")
        End Set
    End Property

    Public Property Angebotsnummer() As Long
        Get
            Return _Angebotsnummer
        End Get

        Set(value As Long)
            _Angebotsnummer = value
            Me.NotifyPropertyChanged("Angebotsnummer")
        End Set
    End Property

    Public Property Auftragsnummer() As Long
        Get
            Return _Auftragsnummer
        End Get

        Set(value As Long)
            _Auftragsnummer = value
            Me.NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property

    ''' <summary>
    ''' Runs a SELECT on projektsteuerungkopf and returns one new entity per result row, in reader
    ''' order; an empty result gives an empty collection, never Nothing. sFelder is either "*" or a
    ''' comma-separated column list. WhereBediengung is inserted verbatim after WHERE, so callers
    ''' pass finished SQL, and String.Empty means no filter.
    ''' </summary>
    Public Function Getprojektsteuerungkopf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of projektsteuerungkopf)
        Dim oListe As New ObjectModel.ObservableCollection(Of projektsteuerungkopf)
        altatecClient.Init(Nothing)
        Dim sqlString As String = String.Empty
        ' Normalises the field list for matching: it is uppercased, the table prefix is removed
        ' and the text is split on commas. Example: "projektsteuerungkopf.Nummer, Beschreibung"
        ' becomes "NUMMER" and " BESCHREIBUNG", and the Trim in the Select Case below drops the
        ' leading space. The SQL itself still receives sFelder unchanged.
        Dim einzelFelder() As String = Split(sFelder.ToUpper.Replace("PROJEKTSTEUERUNGKOPF.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sqlString = "SELECT * FROM projektsteuerungkopf;"
            Else
                sqlString = String.Format("SELECT * FROM projektsteuerungkopf WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sqlString = String.Format("SELECT {0} FROM projektsteuerungkopf;", sFelder)
            Else
                sqlString = String.Format("SELECT {0} FROM projektsteuerungkopf WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If
        ' The statement passed to GetContainer comes from this block. With sFelder "*" it yields
        ' SELECT *, which the position-based branch below relies on.
        If WhereBediengung = String.Empty Then
            sqlString = String.Format("SELECT {0} FROM projektsteuerungkopf;", sFelder)
        Else
            sqlString = String.Format("SELECT {0} FROM projektsteuerungkopf WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and the reader with it, even if a conversion
        ' inside the loop throws.
        Using Container = altatec.Database.MySql.GetContainer(sqlString, Datenbank)
            If Container.Reader.HasRows Then
                While Container.Reader.Read()
                    Dim oNeueEntitie As New projektsteuerungkopf
                    ' With "*", the NULL checks use positions 0 to 20 while the values are read by
                    ' name. This branch therefore assumes the table's columns appear in exactly
                    ' the order of the properties; a reordered or inserted column would make it
                    ' test the wrong column for NULL.
                    If sFelder = "*" Then
                        ' NULL columns are skipped and keep the default from the empty
                        ' constructor, so Nummer stays -1 and a date stays Date.MinValue.
                        If Not Container.Reader.IsDBNull(0) Then oNeueEntitie.Nummer = CType(Container.Reader("Nummer"), Long)
                        If Not Container.Reader.IsDBNull(1) Then oNeueEntitie.Projektnummer = Container.Reader("Projektnummer").ToString
                        If Not Container.Reader.IsDBNull(2) Then oNeueEntitie.Beschreibung = Container.Reader("Beschreibung").ToString
                        If Not Container.Reader.IsDBNull(3) Then oNeueEntitie.Bemerkungen = Container.Reader("Bemerkungen").ToString
                        If Not Container.Reader.IsDBNull(4) Then oNeueEntitie.Abgeschlossen = CType(Container.Reader("Abgeschlossen"), Integer)
                        ' GetDateTime with a column name is the MySqlDataReader overload, and it
                        ' throws if a non-NULL value in that column is not a date.
                        If Not Container.Reader.IsDBNull(5) Then oNeueEntitie.Angelegtam = Container.Reader.GetDateTime("Angelegtam")
                        If Not Container.Reader.IsDBNull(6) Then oNeueEntitie.Angelegtvon = Container.Reader("Angelegtvon").ToString
                        If Not Container.Reader.IsDBNull(7) Then oNeueEntitie.Geändertam = Container.Reader.GetDateTime("Geändertam")
                        If Not Container.Reader.IsDBNull(8) Then oNeueEntitie.Geändertvon = Container.Reader("Geändertvon").ToString
                        If Not Container.Reader.IsDBNull(9) Then oNeueEntitie.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Not Container.Reader.IsDBNull(10) Then oNeueEntitie.Art = Container.Reader("Art").ToString
                        If Not Container.Reader.IsDBNull(11) Then oNeueEntitie.ALTATECNummer = CType(Container.Reader("ALTATECNummer"), Long)
                        If Not Container.Reader.IsDBNull(12) Then oNeueEntitie.Besprechungstag = Container.Reader.GetDateTime("Besprechungstag")
                        If Not Container.Reader.IsDBNull(13) Then oNeueEntitie.Projektleiter = Container.Reader("Projektleiter").ToString
                        If Not Container.Reader.IsDBNull(14) Then oNeueEntitie.Eingangsdatum = Container.Reader.GetDateTime("Eingangsdatum")
                        ' CType converts the boxed numeric value the provider returns, for example
                        ' a Decimal, to Double.
                        If Not Container.Reader.IsDBNull(15) Then oNeueEntitie.GeschaetzterUmsatz = CType(Container.Reader("GeschaetzterUmsatz"), Double)
                        If Not Container.Reader.IsDBNull(16) Then oNeueEntitie.Wahrscheinlichkeit = Container.Reader("Wahrscheinlichkeit").ToString
                        If Not Container.Reader.IsDBNull(17) Then oNeueEntitie.Priorität = Container.Reader("Priorität").ToString
                        If Not Container.Reader.IsDBNull(18) Then oNeueEntitie.Gruppe = Container.Reader("Gruppe").ToString
                        If Not Container.Reader.IsDBNull(19) Then oNeueEntitie.Angebotsnummer = CType(Container.Reader("Angebotsnummer"), Long)
                        If Not Container.Reader.IsDBNull(20) Then oNeueEntitie.Auftragsnummer = CType(Container.Reader("Auftragsnummer"), Long)
                    Else
                        ' Each requested name is matched case-insensitively because of the
                        ' uppercasing above. Names that match no Case, such as expressions or
                        ' "Nummer AS n", are ignored, and the property keeps its default.
                        For Each tempstring In einzelFelder
                            Select Case tempstring.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name, so in this branch
                                    ' the order of the selected columns does not matter. It throws
                                    ' if a name is in the list but not in the result.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then oNeueEntitie.Nummer = CType(Container.Reader("Nummer"), Long)
                                Case "PROJEKTNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Projektnummer")) Then oNeueEntitie.Projektnummer = Container.Reader("Projektnummer").ToString
                                Case "BESCHREIBUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung")) Then oNeueEntitie.Beschreibung = Container.Reader("Beschreibung").ToString
                                Case "BEMERKUNGEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkungen")) Then oNeueEntitie.Bemerkungen = Container.Reader("Bemerkungen").ToString
                                Case "ABGESCHLOSSEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Abgeschlossen")) Then oNeueEntitie.Abgeschlossen = CType(Container.Reader("Abgeschlossen"), Integer)
                                Case "ANGELEGTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegtam")) Then oNeueEntitie.Angelegtam = Container.Reader.GetDateTime("Angelegtam")
                                Case "ANGELEGTVON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegtvon")) Then oNeueEntitie.Angelegtvon = Container.Reader("Angelegtvon").ToString
                                Case "GEÄNDERTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändertam")) Then oNeueEntitie.Geändertam = Container.Reader.GetDateTime("Geändertam")
                                Case "GEÄNDERTVON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändertvon")) Then oNeueEntitie.Geändertvon = Container.Reader("Geändertvon").ToString
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then oNeueEntitie.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "ART"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Art")) Then oNeueEntitie.Art = Container.Reader("Art").ToString
                                ' Either name in the list reads the result column named
                                ' ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then oNeueEntitie.ALTATECNummer = CType(Container.Reader("ALTATECNummer"), Long)
                                Case "BESPRECHUNGSTAG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Besprechungstag")) Then oNeueEntitie.Besprechungstag = Container.Reader.GetDateTime("Besprechungstag")
                                Case "PROJEKTLEITER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Projektleiter")) Then oNeueEntitie.Projektleiter = Container.Reader("Projektleiter").ToString
                                Case "EINGANGSDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Eingangsdatum")) Then oNeueEntitie.Eingangsdatum = Container.Reader.GetDateTime("Eingangsdatum")
                                Case "GESCHAETZTERUMSATZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GeschaetzterUmsatz")) Then oNeueEntitie.GeschaetzterUmsatz = CType(Container.Reader("GeschaetzterUmsatz"), Double)
                                Case "WAHRSCHEINLICHKEIT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wahrscheinlichkeit")) Then oNeueEntitie.Wahrscheinlichkeit = Container.Reader("Wahrscheinlichkeit").ToString
                                Case "PRIORITÄT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Priorität")) Then oNeueEntitie.Priorität = Container.Reader("Priorität").ToString
                                Case "GRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppe")) Then oNeueEntitie.Gruppe = Container.Reader("Gruppe").ToString
                                Case "ANGEBOTSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angebotsnummer")) Then oNeueEntitie.Angebotsnummer = CType(Container.Reader("Angebotsnummer"), Long)
                                Case "AUFTRAGSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Auftragsnummer")) Then oNeueEntitie.Auftragsnummer = CType(Container.Reader("Auftragsnummer"), Long)
                            End Select
                        Next
                    End If
                    ' Every loaded entity receives the Database passed in, regardless of which
                    ' columns were read.
                    oNeueEntitie.Database = Datenbank
                    oListe.Add(oNeueEntitie)
                End While
            End If
        End Using
        Return oListe
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string before escaping, so a property that was never set is stored
    ''' as '' rather than NULL. MySqlHelper.EscapeString escapes quotes and backslashes, so it's
    ''' becomes it\'s and the value stays inside the single quotes the callers place around it.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        Return MySqlHelper.EscapeString(If(wert, String.Empty))
    End Function

    ''' <summary>
    ''' Saves this object. If the existence check for the current Nummer returns False and
    ''' AnlegenWennNeu is True, it builds an INSERT; otherwise it builds an UPDATE keyed on Nummer.
    ''' The statement runs through ExecuteNonQuery and its result is converted to Boolean.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim isNew As Boolean = altatec.Database.MySql.existsRecord("projektsteuerungkopf", "Nummer", Me.Nummer, Datenbank)
        Dim sqlString As String = String.Empty
        ' Three cases follow. Not found with AnlegenWennNeu True gives an INSERT. Found gives an
        ' UPDATE whatever the flag. Not found with the flag False gives an UPDATE whose WHERE
        ' clause matches no row.
        If Not isNew And AnlegenWennNeu Then
            ' Only an object still at -1 draws a new number from ZählerID; a Nummer set by the
            ' caller is inserted as it is. The existence check above already ran with the old
            ' value, so it was made against -1. If Datenbank is Nothing, a fresh Database object
            ' is created just for the counter, while the existence check and the execution still
            ' receive Nothing.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("projektsteuerungkopf")
            ' Text values are escaped and quoted, Long and Integer fields are concatenated
            ' unquoted, and dates go through SqlDatum inside quotes. The VALUES part must stay
            ' aligned with the column list, which holds 20 entries on each side.
            sqlString = "INSERT INTO projektsteuerungkopf(" _
             & "Nummer, " _
             & "Projektnummer, " _
             & "Beschreibung, " _
             & "Bemerkungen, " _
             & "Abgeschlossen, " _
             & "Angelegtam, " _
             & "Angelegtvon, " _
             & "Geändertam, " _
             & "Geändertvon, " _
             & "Art, " _
             & "ALTATECNummer, " _
             & "Besprechungstag, " _
             & "Projektleiter, " _
             & "Eingangsdatum, " _
             & "GeschaetzterUmsatz, " _
             & "Wahrscheinlichkeit, " _
             & "Priorität, " _
             & "Gruppe, " _
             & "Angebotsnummer, " _
             & "Auftragsnummer" _
             & ") VALUES (" _
             & Me.Nummer & ", '" _
             & SqlText(Me.Projektnummer) & "', '" _
             & SqlText(Me.Beschreibung) & "', '" _
             & SqlText(Me.Bemerkungen) & "', " _
             & Me.Abgeschlossen & ", '" _
             & SqlDatum(Me.Angelegtam) & "', '" _
             & SqlText(Me.Angelegtvon) & "', '" _
             & SqlDatum(Me.Geändertam) & "', '" _
             & SqlText(Me.Geändertvon) & "', '" _
             & SqlText(Me.Art) & "', " _
             & Me.ALTATECNummer & ", '" _
             & SqlDatum(Me.Besprechungstag) & "', '" _
             & SqlText(Me.Projektleiter) & "', '" _
             & SqlDatum(Me.Eingangsdatum) & "', " _
             & SqlZahl(Me.GeschaetzterUmsatz) & ", '" _
             & SqlText(Me.Wahrscheinlichkeit) & "', '" _
             & SqlText(Me.Priorität) & "', '" _
             & SqlText(Me.Gruppe) & "', " _
             & Me.Angebotsnummer & ", " _
             & Me.Auftragsnummer & ");"
        Else
            ' Rewrites every column except TStamp. Nummer is set to the same value the WHERE
            ' clause matches, so the key does not change.
            sqlString = "UPDATE projektsteuerungkopf SET " _
               & "Nummer = " & Me.Nummer & ", " _
               & "Projektnummer = '" & SqlText(Me.Projektnummer) & "', " _
               & "Beschreibung = '" & SqlText(Me.Beschreibung) & "', " _
               & "Bemerkungen = '" & SqlText(Me.Bemerkungen) & "', " _
               & "Abgeschlossen = " & Me.Abgeschlossen & ", " _
               & "Angelegtam = '" & SqlDatum(Me.Angelegtam) & "', " _
               & "Angelegtvon = '" & SqlText(Me.Angelegtvon) & "', " _
               & "Geändertam = '" & SqlDatum(Me.Geändertam) & "', " _
               & "Geändertvon = '" & SqlText(Me.Geändertvon) & "', " _
               & "Art = '" & SqlText(Me.Art) & "', " _
               & "ALTATECNummer = " & Me.ALTATECNummer & ", " _
               & "Besprechungstag = '" & SqlDatum(Me.Besprechungstag) & "', " _
               & "Projektleiter = '" & SqlText(Me.Projektleiter) & "', " _
               & "Eingangsdatum = '" & SqlDatum(Me.Eingangsdatum) & "', " _
               & "GeschaetzterUmsatz = " & SqlZahl(Me.GeschaetzterUmsatz) & ", " _
               & "Wahrscheinlichkeit = '" & SqlText(Me.Wahrscheinlichkeit) & "', " _
               & "Priorität = '" & SqlText(Me.Priorität) & "', " _
               & "Gruppe = '" & SqlText(Me.Gruppe) & "', " _
               & "Angebotsnummer = " & Me.Angebotsnummer & ", " _
               & "Auftragsnummer = " & Me.Auftragsnummer & " " _
              & "WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result into True when it is non-zero. If the call
        ' returns an affected-row count, True therefore means at least one row was written.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sqlString, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes the row whose Nummer equals this object's, keyed the same way as the UPDATE in
        ' Update. The result is converted to Boolean as there, so a result of zero gives False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM projektsteuerungkopf WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
End Class
