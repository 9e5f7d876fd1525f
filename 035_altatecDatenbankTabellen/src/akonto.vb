Imports altatec.Database
Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic


''' <summary>
''' Klasse für die Tabelle akonto
''' </summary>
Public Class akonto
    Inherits EntitieBase

#Region " Interne Variablen "


    ''' <summary>
    ''' Holds -1 until the record gets a key: Update treats -1 as "no number yet" and draws a fresh
    ''' one from the counter before inserting, and both constructors and Getakonto keep -1 unless a
    ''' value is supplied or read.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' The backing fields match the table columns one to one and keep the column names. They change
    ''' only through the full constructor, which raises no notifications, or through the property
    ''' setters, which do.
    ''' </summary>
    Private _iAuftragsnummer As Long
    Private _Position As Long
    Private _dblBetrag As Double
    Private _dblBetragLW As Double
    Private _dblBezahlt As Double
    Private _dblBezahltLW As Double
    Private _dblOffen As Double
    Private _dblOffenLW As Double
    Private _dblMwSt As Double
    Private _dblMwStLW As Double
    Private _dblProzent As Double
    Private _BezahlDatum As DateTime
    Private _RechnungsDatum As DateTime
    Private _Rechnungsnummer As String
    Private _Zahlungsbedingungen As String
    Private _dblGesamtBrutto As Double
    Private _dblNettoTage As Double
    Private _dblSkontoTage As Double
    Private _dblSkontoProzent As Double
    Private _dblSkontoBetrag As Double
    Private _SkontoDatum As DateTime
    Private _Waehrung As String
    Private _dblSkontoBetragLW As Double
    Private _dblKurs As Double
    Private _TStamp As DateTime
    Private _fibu As Long
    Private _dblMwStProzent As Double
    Private _dblBetragNetto As Double
    Private _dblBezahltNetto As Double
    Private _ALTATECNummer As Long

#End Region

#Region " Konstruktoren "


    ''' <summary>
    ''' Leaves every field at its default: Nummer -1, numbers 0, strings Nothing and dates
    ''' DateTime.MinValue. Getakonto creates one such object per row and then fills only the columns
    ''' it read, so unselected or NULL columns keep these defaults.
    ''' </summary>
    Sub New()
        'Nichts zu tun

    End Sub


    ''' <summary>
    ''' Konstruktor mit füllen aller Variablen
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal iauftragsnummer As Long, ByVal position As Long, ByVal dblbetrag As Double, ByVal dblbetraglw As Double, ByVal dblbezahlt As Double, ByVal dblbezahltlw As Double, ByVal dbloffen As Double, ByVal dbloffenlw As Double, ByVal dblmwst As Double, ByVal dblmwstlw As Double, ByVal dblprozent As Double, ByVal bezahldatum As DateTime, ByVal rechnungsdatum As DateTime, ByVal rechnungsnummer As String, ByVal zahlungsbedingungen As String, ByVal dblgesamtbrutto As Double, ByVal dblnettotage As Double, ByVal dblskontotage As Double, ByVal dblskontoprozent As Double, ByVal dblskontobetrag As Double, ByVal skontodatum As DateTime, ByVal waehrung As String, ByVal dblskontobetraglw As Double, ByVal dblkurs As Double, ByVal tstamp As DateTime, ByVal fibu As Long, ByVal dblmwstprozent As Double, ByVal dblbetragnetto As Double, ByVal dblbezahltnetto As Double, ByVal emisnummer As Long)
        ' Writes straight to the fields instead of through the properties, so building an object
        ' this way raises no property-change notifications. Passing nummer = -1 lets a later
        ' Update with AnlegenWennNeu = True pick a new number.
        _Nummer = nummer
        _iAuftragsnummer = iauftragsnummer
        _Position = position
        _dblBetrag = dblbetrag
        _dblBetragLW = dblbetraglw
        _dblBezahlt = dblbezahlt
        _dblBezahltLW = dblbezahltlw
        _dblOffen = dbloffen
        _dblOffenLW = dbloffenlw
        _dblMwSt = dblmwst
        _dblMwStLW = dblmwstlw
        _dblProzent = dblprozent
        _BezahlDatum = bezahldatum
        _RechnungsDatum = rechnungsdatum
        _Rechnungsnummer = rechnungsnummer
        _Zahlungsbedingungen = zahlungsbedingungen
        _dblGesamtBrutto = dblgesamtbrutto
        _dblNettoTage = dblnettotage
        _dblSkontoTage = dblskontotage
        _dblSkontoProzent = dblskontoprozent
        _dblSkontoBetrag = dblskontobetrag
        _SkontoDatum = skontodatum
        _Waehrung = waehrung
        _dblSkontoBetragLW = dblskontobetraglw
        _dblKurs = dblkurs
        _TStamp = tstamp
        _fibu = fibu
        _dblMwStProzent = dblmwstprozent
        _dblBetragNetto = dblbetragnetto
        _dblBezahltNetto = dblbezahltnetto
        ' The parameter emisnummer fills ALTATECNummer; Getakonto's field parser accepts the same
        ' two spellings.
        _ALTATECNummer = emisnummer

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Key column: Update checks existence against it, the UPDATE and DELETE statements filter on
    ''' it, and -1 means unsaved.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Long)
            _Nummer = Value
            ' Each setter stores the value and then raises the change notification through
            ' EntitieBase with the property's own name. The string must match the property name
            ' exactly, or bound views will not refresh.
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Like the other Long properties, it is written into the SQL by plain concatenation, with no
    ''' formatting helper.
    ''' </summary>
    Public Property iAuftragsnummer() As Long
        Get
            Return _iAuftragsnummer
        End Get
        Set(ByVal Value As Long)
            _iAuftragsnummer = Value
            MyBase.NotifyPropertyChanged("iAuftragsnummer")
        End Set
    End Property

    Public Property Position() As Long
        Get
            Return _Position
        End Get
        Set(ByVal Value As Long)
            _Position = Value
            MyBase.NotifyPropertyChanged("Position")
        End Set
    End Property

    ''' <summary>
    ''' Double properties reach the SQL only through SqlZahl in Update, both in the INSERT and the
    ''' UPDATE.
    ''' </summary>
    Public Property dblBetrag() As Double
        Get
            Return _dblBetrag
        End Get
        Set(ByVal Value As Double)
            _dblBetrag = Value
            MyBase.NotifyPropertyChanged("dblBetrag")
        End Set
    End Property

    Public Property dblBetragLW() As Double
        Get
            Return _dblBetragLW
        End Get
        Set(ByVal Value As Double)
            _dblBetragLW = Value
            MyBase.NotifyPropertyChanged("dblBetragLW")
        End Set
    End Property

    Public Property dblBezahlt() As Double
        Get
            Return _dblBezahlt
        End Get
        Set(ByVal Value As Double)
            _dblBezahlt = Value
            MyBase.NotifyPropertyChanged("dblBezahlt")
        End Set
    End Property

    Public Property dblBezahltLW() As Double
        Get
            Return _dblBezahltLW
        End Get
        Set(ByVal Value As Double)
            _dblBezahltLW = Value
            MyBase.NotifyPropertyChanged("dblBezahltLW")
        End Set
    End Property

    Public Property dblOffen() As Double
        Get
            Return _dblOffen
        End Get
        Set(ByVal Value As Double)
            _dblOffen = Value
            MyBase.NotifyPropertyChanged("dblOffen")
        End Set
    End Property

    Public Property dblOffenLW() As Double
        Get
            Return _dblOffenLW
        End Get
        Set(ByVal Value As Double)
            _dblOffenLW = Value
            MyBase.NotifyPropertyChanged("dblOffenLW")
        End Set
    End Property

    Public Property dblMwSt() As Double
        Get
            Return _dblMwSt
        End Get
        Set(ByVal Value As Double)
            _dblMwSt = Value
            MyBase.NotifyPropertyChanged("dblMwSt")
        End Set
    End Property

    Public Property dblMwStLW() As Double
        Get
            Return _dblMwStLW
        End Get
        Set(ByVal Value As Double)
            _dblMwStLW = Value
            MyBase.NotifyPropertyChanged("dblMwStLW")
        End Set
    End Property

    Public Property dblProzent() As Double
        Get
            Return _dblProzent
        End Get
        Set(ByVal Value As Double)
            _dblProzent = Value
            MyBase.NotifyPropertyChanged("dblProzent")
        End Set
    End Property

    ''' <summary>
    ''' Date properties are read with GetDateTime in Getakonto and written through SqlDatum inside
    ''' single quotes in Update.
    ''' </summary>
    Public Property BezahlDatum() As DateTime
        Get
            Return _BezahlDatum
        End Get
        Set(ByVal Value As DateTime)
            _BezahlDatum = Value
            MyBase.NotifyPropertyChanged("BezahlDatum")
        End Set
    End Property

    Public Property RechnungsDatum() As DateTime
        Get
            Return _RechnungsDatum
        End Get
        Set(ByVal Value As DateTime)
            _RechnungsDatum = Value
            MyBase.NotifyPropertyChanged("RechnungsDatum")
        End Set
    End Property

    ''' <summary>
    ''' Text properties are escaped by SqlText and wrapped in single quotes in Update. A Nothing
    ''' value ends up as an empty string literal.
    ''' </summary>
    Public Property Rechnungsnummer() As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(ByVal Value As String)
            _Rechnungsnummer = Value
            MyBase.NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property

    Public Property Zahlungsbedingungen() As String
        Get
            Return _Zahlungsbedingungen
        End Get
        Set(ByVal Value As String)
            _Zahlungsbedingungen = Value
            MyBase.NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
    End Property

    Public Property dblGesamtBrutto() As Double
        Get
            Return _dblGesamtBrutto
        End Get
        Set(ByVal Value As Double)
            _dblGesamtBrutto = Value
            MyBase.NotifyPropertyChanged("dblGesamtBrutto")
        End Set
    End Property

    ''' <summary>
    ''' Although it is named for days, it is a Double like the amounts and goes through SqlZahl.
    ''' </summary>
    Public Property dblNettoTage() As Double
        Get
            Return _dblNettoTage
        End Get
        Set(ByVal Value As Double)
            _dblNettoTage = Value
            MyBase.NotifyPropertyChanged("dblNettoTage")
        End Set
    End Property

    Public Property dblSkontoTage() As Double
        Get
            Return _dblSkontoTage
        End Get
        Set(ByVal Value As Double)
            _dblSkontoTage = Value
            MyBase.NotifyPropertyChanged("dblSkontoTage")
        End Set
    End Property

    Public Property dblSkontoProzent() As Double
        Get
            Return _dblSkontoProzent
        End Get
        Set(ByVal Value As Double)
            _dblSkontoProzent = Value
            MyBase.NotifyPropertyChanged("dblSkontoProzent")
        End Set
    End Property

    Public Property dblSkontoBetrag() As Double
        Get
            Return _dblSkontoBetrag
        End Get
        Set(ByVal Value As Double)
            _dblSkontoBetrag = Value
            MyBase.NotifyPropertyChanged("dblSkontoBetrag")
        End Set
    End Property

    Public Property SkontoDatum() As DateTime
        Get
            Return _SkontoDatum
        End Get
        Set(ByVal Value As DateTime)
            _SkontoDatum = Value
            MyBase.NotifyPropertyChanged("SkontoDatum")
        End Set
    End Property

    ''' <summary>
    ''' Stored and written as text, the same way as Rechnungsnummer.
    ''' </summary>
    Public Property Waehrung() As String
        Get
            Return _Waehrung
        End Get
        Set(ByVal Value As String)
            _Waehrung = Value
            MyBase.NotifyPropertyChanged("Waehrung")
        End Set
    End Property

    Public Property dblSkontoBetragLW() As Double
        Get
            Return _dblSkontoBetragLW
        End Get
        Set(ByVal Value As Double)
            _dblSkontoBetragLW = Value
            MyBase.NotifyPropertyChanged("dblSkontoBetragLW")
        End Set
    End Property

    Public Property dblKurs() As Double
        Get
            Return _dblKurs
        End Get
        Set(ByVal Value As Double)
            _dblKurs = Value
            MyBase.NotifyPropertyChanged("dblKurs")
        End Set
    End Property

    ''' <summary>
    ''' Filled by Getakonto when the column is read, but neither the INSERT nor the UPDATE in Update
    ''' lists this column, so changes made here are never sent to the database.
    ''' </summary>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' A Long that is concatenated into the SQL as is, unlike the Double columns.
    ''' </summary>
    Public Property fibu() As Long
        Get
            Return _fibu
        End Get
        Set(ByVal Value As Long)
            _fibu = Value
            MyBase.NotifyPropertyChanged("fibu")
        End Set
    End Property

    Public Property dblMwStProzent() As Double
        Get
            Return _dblMwStProzent
        End Get
        Set(ByVal Value As Double)
            _dblMwStProzent = Value
            MyBase.NotifyPropertyChanged("dblMwStProzent")
        End Set
    End Property

    Public Property dblBetragNetto() As Double
        Get
            Return _dblBetragNetto
        End Get
        Set(ByVal Value As Double)
            _dblBetragNetto = Value
            MyBase.NotifyPropertyChanged("dblBetragNetto")
        End Set
    End Property

    Public Property dblBezahltNetto() As Double
        Get
            Return _dblBezahltNetto
        End Get
        Set(ByVal Value As Double)
            _dblBezahltNetto = Value
            MyBase.NotifyPropertyChanged("dblBezahltNetto")
        End Set
    End Property

    ''' <summary>
    ''' The value comes from the ALTATECNummer column. The constructor parameter and one parser case
    ''' call it emisnummer.
    ''' </summary>
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal Value As Long)
            _ALTATECNummer = Value
            MyBase.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

#End Region

#Region " Funktionen "

    ''' <summary>
    ''' Funktion zum Laden von akonto-Objekten auf Grundlage der angegebenen Felder und Bedingung.
    ''' </summary>
    ''' <param name="sFelder">String der die zu selektierenden Felder enthält.</param>
    ''' <param name="WhereBediengung">Where-Bedingung für die Ladefunktion. Wenn keine Einschränkung auf Datensätze gemacht werden soll ist hier "" oder string.empty zu übergeben.</param>
    ''' <param name="Datenbank">Datenbankobjekt für den Datenbankzugriff.</param>
    ''' <returns>ObservableCollection</returns>
    Public Function Getakonto(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of akonto)

        'Instanz der zu füllenden Observablecollection erzeugen
        Dim collection As New ObservableCollection(Of akonto)

        ' Runs on every call before the SQL text is assembled.
        altatecClient.Init(Nothing)

        ' sFelder must not be Nothing, because the field list is uppercased and split before any
        ' database access.
        Dim strSQL As String = String.Empty

        'Sonderfall "Felder" auswertung
        Dim FelderAryTemp() As String = Split(sFelder.ToUpper.Replace("AKONTO" & ".", ""), ",")

        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM akonto;"
            Else
                strSQL = String.Format("SELECT * FROM akonto WHERE {0}; ", WhereBediengung)
            End If

        Else

            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM akonto;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM akonto WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        'SQL zusammensetzen
        If WhereBediengung = String.Empty Then
            ' sFelder goes into the select list unchanged. WhereBediengung is appended unchanged
            ' after WHERE, and VB string comparison treats Nothing like String.Empty, so either
            ' value leaves the WHERE clause out. Example: sFelder "Nummer, dblOffen" with
            ' WhereBediengung "iAuftragsnummer = 7" gives "SELECT Nummer, dblOffen FROM akonto
            ' WHERE iAuftragsnummer = 7; ".
            strSQL = String.Format("SELECT {0} FROM akonto;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM akonto WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Starts as Nothing so the Finally block can tell whether GetContainer returned anything
        ' to dispose.
        Dim DB As DisposableContainer = Nothing

        ' There is no Catch: any failure while querying or converting a column value reaches the
        ' caller, and the Finally block still disposes the container.
        Try

            ' The container supplies the data reader used below. It is disposed in Finally, so
            ' reading must finish inside this Try block.
            DB = altatec.Database.MySql.GetContainer(strSQL, Datenbank)

            ' A query with no rows skips the loop and returns an empty collection, never Nothing.
            ' Every row that is read becomes one akonto object, gets Datenbank as its Database and
            ' is added in reader order.
            If DB.Reader.HasRows Then

                'Datensätze durchlaufen
                Do While DB.Reader.Read()

                    'neues Objekt anlegen
                    Dim akonto_Object As New akonto

                    'Spalten durchlaufen
                    If sFelder = "*" Then

                        ' Only the exact string "*" takes this path. Here the NULL test uses the
                        ' column position (0 to 30) while the value is read by column name, so the
                        ' table's column order must match this sequence; otherwise a NULL check
                        ' hits a different column than the one being read. A value like " *" goes
                        ' to the per-field branch instead, matches no case there, and yields
                        ' objects that keep all defaults.
                        If Not DB.Reader.IsDBNull(0) Then
                            ' Item returns Object; the implicit conversion to the property's type
                            ' happens on assignment and throws if the stored type cannot be
                            ' converted.
                            akonto_Object.Nummer = DB.Reader.Item("Nummer")
                        End If

                        If Not DB.Reader.IsDBNull(1) Then
                            akonto_Object.iAuftragsnummer = DB.Reader.Item("iAuftragsnummer")
                        End If

                        If Not DB.Reader.IsDBNull(2) Then
                            akonto_Object.Position = DB.Reader.Item("Position")
                        End If

                        If Not DB.Reader.IsDBNull(3) Then
                            akonto_Object.dblBetrag = DB.Reader.Item("dblBetrag")
                        End If

                        If Not DB.Reader.IsDBNull(4) Then
                            akonto_Object.dblBetragLW = DB.Reader.Item("dblBetragLW")
                        End If

                        If Not DB.Reader.IsDBNull(5) Then
                            akonto_Object.dblBezahlt = DB.Reader.Item("dblBezahlt")
                        End If

                        If Not DB.Reader.IsDBNull(6) Then
                            akonto_Object.dblBezahltLW = DB.Reader.Item("dblBezahltLW")
                        End If

                        If Not DB.Reader.IsDBNull(7) Then
                            akonto_Object.dblOffen = DB.Reader.Item("dblOffen")
                        End If

                        If Not DB.Reader.IsDBNull(8) Then
                            akonto_Object.dblOffenLW = DB.Reader.Item("dblOffenLW")
                        End If

                        If Not DB.Reader.IsDBNull(9) Then
                            akonto_Object.dblMwSt = DB.Reader.Item("dblMwSt")
                        End If

                        If Not DB.Reader.IsDBNull(10) Then
                            akonto_Object.dblMwStLW = DB.Reader.Item("dblMwStLW")
                        End If

                        If Not DB.Reader.IsDBNull(11) Then
                            akonto_Object.dblProzent = DB.Reader.Item("dblProzent")
                        End If

                        If Not DB.Reader.IsDBNull(12) Then
                            ' Date columns are read with GetDateTime, not Item, so the property
                            ' receives a DateTime directly.
                            akonto_Object.BezahlDatum = DB.Reader.GetDateTime("BezahlDatum")
                        End If

                        If Not DB.Reader.IsDBNull(13) Then
                            akonto_Object.RechnungsDatum = DB.Reader.GetDateTime("RechnungsDatum")
                        End If

                        If Not DB.Reader.IsDBNull(14) Then
                            ' Text columns go through ToString, so the property always gets a
                            ' String rather than the raw provider object.
                            akonto_Object.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString()
                        End If

                        If Not DB.Reader.IsDBNull(15) Then
                            akonto_Object.Zahlungsbedingungen = DB.Reader.Item("Zahlungsbedingungen").ToString()
                        End If

                        If Not DB.Reader.IsDBNull(16) Then
                            akonto_Object.dblGesamtBrutto = DB.Reader.Item("dblGesamtBrutto")
                        End If

                        If Not DB.Reader.IsDBNull(17) Then
                            akonto_Object.dblNettoTage = DB.Reader.Item("dblNettoTage")
                        End If

                        If Not DB.Reader.IsDBNull(18) Then
                            akonto_Object.dblSkontoTage = DB.Reader.Item("dblSkontoTage")
                        End If

                        If Not DB.Reader.IsDBNull(19) Then
                            akonto_Object.dblSkontoProzent = DB.Reader.Item("dblSkontoProzent")
                        End If

                        If Not DB.Reader.IsDBNull(20) Then
                            akonto_Object.dblSkontoBetrag = DB.Reader.Item("dblSkontoBetrag")
                        End If

                        If Not DB.Reader.IsDBNull(21) Then
                            akonto_Object.SkontoDatum = DB.Reader.GetDateTime("SkontoDatum")
                        End If

                        If Not DB.Reader.IsDBNull(22) Then
                            akonto_Object.Waehrung = DB.Reader.Item("Waehrung").ToString()
                        End If

                        If Not DB.Reader.IsDBNull(23) Then
                            akonto_Object.dblSkontoBetragLW = DB.Reader.Item("dblSkontoBetragLW")
                        End If

                        If Not DB.Reader.IsDBNull(24) Then
                            akonto_Object.dblKurs = DB.Reader.Item("dblKurs")
                        End If

                        If Not DB.Reader.IsDBNull(25) Then
                            akonto_Object.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If

                        If Not DB.Reader.IsDBNull(26) Then
                            akonto_Object.fibu = DB.Reader.Item("fibu")
                        End If

                        If Not DB.Reader.IsDBNull(27) Then
                            akonto_Object.dblMwStProzent = DB.Reader.Item("dblMwStProzent")
                        End If

                        If Not DB.Reader.IsDBNull(28) Then
                            akonto_Object.dblBetragNetto = DB.Reader.Item("dblBetragNetto")
                        End If

                        If Not DB.Reader.IsDBNull(29) Then
                            akonto_Object.dblBezahltNetto = DB.Reader.Item("dblBezahltNetto")
                        End If

                        If Not DB.Reader.IsDBNull(30) Then
                            ' Position 30 is the last of 31 columns, one for each backing field,
                            ' so a table with a different column count or order breaks this path.
                            akonto_Object.ALTATECNummer = DB.Reader.Item("ALTATECNummer")
                        End If


                    Else

                        'Einzelne Felder parsen
                        For Each Feld As String In FelderAryTemp

                            ' Each entry comes from sFelder uppercased, with every "AKONTO."
                            ' removed and split at commas, and is trimmed here. For example
                            ' "akonto.Nummer, dblBetrag" yields NUMMER and DBLBETRAG. Names that
                            ' match no case are ignored without error, and a name listed twice is
                            ' simply assigned twice.
                            Select Case Feld.Trim

                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name, so in this branch the
                                    ' selected columns may come back in any order. The SELECT
                                    ' keeps the "akonto." prefix, but the result column is still
                                    ' named without it.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then
                                        akonto_Object.Nummer = DB.Reader.Item("Nummer")
                                    End If

                                Case "IAUFTRAGSNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("iAuftragsnummer")) Then
                                        akonto_Object.iAuftragsnummer = DB.Reader.Item("iAuftragsnummer")
                                    End If

                                Case "POSITION"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Position")) Then
                                        akonto_Object.Position = DB.Reader.Item("Position")
                                    End If

                                Case "DBLBETRAG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBetrag")) Then
                                        akonto_Object.dblBetrag = DB.Reader.Item("dblBetrag")
                                    End If

                                Case "DBLBETRAGLW"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBetragLW")) Then
                                        akonto_Object.dblBetragLW = DB.Reader.Item("dblBetragLW")
                                    End If

                                Case "DBLBEZAHLT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBezahlt")) Then
                                        akonto_Object.dblBezahlt = DB.Reader.Item("dblBezahlt")
                                    End If

                                Case "DBLBEZAHLTLW"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBezahltLW")) Then
                                        akonto_Object.dblBezahltLW = DB.Reader.Item("dblBezahltLW")
                                    End If

                                Case "DBLOFFEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblOffen")) Then
                                        akonto_Object.dblOffen = DB.Reader.Item("dblOffen")
                                    End If

                                Case "DBLOFFENLW"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblOffenLW")) Then
                                        akonto_Object.dblOffenLW = DB.Reader.Item("dblOffenLW")
                                    End If

                                Case "DBLMWST"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblMwSt")) Then
                                        akonto_Object.dblMwSt = DB.Reader.Item("dblMwSt")
                                    End If

                                Case "DBLMWSTLW"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblMwStLW")) Then
                                        akonto_Object.dblMwStLW = DB.Reader.Item("dblMwStLW")
                                    End If

                                Case "DBLPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblProzent")) Then
                                        akonto_Object.dblProzent = DB.Reader.Item("dblProzent")
                                    End If

                                Case "BEZAHLDATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("BezahlDatum")) Then
                                        ' As in the "*" branch, dates use GetDateTime and text
                                        ' uses ToString.
                                        akonto_Object.BezahlDatum = DB.Reader.GetDateTime("BezahlDatum")
                                    End If

                                Case "RECHNUNGSDATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RechnungsDatum")) Then
                                        akonto_Object.RechnungsDatum = DB.Reader.GetDateTime("RechnungsDatum")
                                    End If

                                Case "RECHNUNGSNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer")) Then
                                        akonto_Object.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString()
                                    End If

                                Case "ZAHLUNGSBEDINGUNGEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Zahlungsbedingungen")) Then
                                        akonto_Object.Zahlungsbedingungen = DB.Reader.Item("Zahlungsbedingungen").ToString()
                                    End If

                                Case "DBLGESAMTBRUTTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblGesamtBrutto")) Then
                                        akonto_Object.dblGesamtBrutto = DB.Reader.Item("dblGesamtBrutto")
                                    End If

                                Case "DBLNETTOTAGE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblNettoTage")) Then
                                        akonto_Object.dblNettoTage = DB.Reader.Item("dblNettoTage")
                                    End If

                                Case "DBLSKONTOTAGE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblSkontoTage")) Then
                                        akonto_Object.dblSkontoTage = DB.Reader.Item("dblSkontoTage")
                                    End If

                                Case "DBLSKONTOPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblSkontoProzent")) Then
                                        akonto_Object.dblSkontoProzent = DB.Reader.Item("dblSkontoProzent")
                                    End If

                                Case "DBLSKONTOBETRAG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblSkontoBetrag")) Then
                                        akonto_Object.dblSkontoBetrag = DB.Reader.Item("dblSkontoBetrag")
                                    End If

                                Case "SKONTODATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SkontoDatum")) Then
                                        akonto_Object.SkontoDatum = DB.Reader.GetDateTime("SkontoDatum")
                                    End If

                                Case "WAEHRUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Waehrung")) Then
                                        akonto_Object.Waehrung = DB.Reader.Item("Waehrung").ToString()
                                    End If

                                Case "DBLSKONTOBETRAGLW"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblSkontoBetragLW")) Then
                                        akonto_Object.dblSkontoBetragLW = DB.Reader.Item("dblSkontoBetragLW")
                                    End If

                                Case "DBLKURS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblKurs")) Then
                                        akonto_Object.dblKurs = DB.Reader.Item("dblKurs")
                                    End If

                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then
                                        akonto_Object.TStamp = DB.Reader.GetDateTime("TStamp")
                                    End If

                                Case "FIBU"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("fibu")) Then
                                        akonto_Object.fibu = DB.Reader.Item("fibu")
                                    End If

                                Case "DBLMWSTPROZENT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblMwStProzent")) Then
                                        akonto_Object.dblMwStProzent = DB.Reader.Item("dblMwStProzent")
                                    End If

                                Case "DBLBETRAGNETTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBetragNetto")) Then
                                        akonto_Object.dblBetragNetto = DB.Reader.Item("dblBetragNetto")
                                    End If

                                Case "DBLBEZAHLTNETTO"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBezahltNetto")) Then
                                        akonto_Object.dblBezahltNetto = DB.Reader.Item("dblBezahltNetto")
                                    End If

                                ' Both spellings select this branch, but the value is always
                                ' looked up under the result column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ALTATECNummer")) Then
                                        akonto_Object.ALTATECNummer = DB.Reader.Item("ALTATECNummer")
                                    End If


                            End Select

                        Next Feld

                    End If

                    'Connection hinzufügen
                    akonto_Object.Database = Datenbank

                    'Behandeltes Object zur Collection hinzufügen
                    collection.Add(akonto_Object)

                Loop

            End If

        Finally

            ' Runs on success and on exceptions alike; the check covers the case where
            ' GetContainer itself failed and DB is still Nothing.
            If DB IsNot Nothing Then
                DB.Dispose()
            End If
        End Try

        ' Contains one object per row read, in reader order; each object carries Datenbank so
        ' later Update or Delete calls can use it.
        Return collection

    End Function

    ''' <summary>
    ''' Funktion zum Speichern eines akonto-Objekts an den Datenbankserver.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei TRUE wird ein INSERT gemacht, wenn der Datensatz noch nicht existiert. Sonst wird ein UPDATE ausgeführt.</param>
    ''' <param name="Datenbank">Datenbankobjekt für den Datenbankzugriff.</param>
    ''' <returns>Boolean.</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Looks up the current Nummer in the key column. An object that was never saved still has
        ' -1 here, so the lookup is made with -1.
        Dim Objektexistiert As Boolean = altatec.Database.MySql.existsRecord("akonto", "Nummer", Me.Nummer, Datenbank)

        Dim strSQL As String = String.Empty

        ' INSERT happens only when no record with this Nummer exists and AnlegenWennNeu is True.
        ' Every other combination builds an UPDATE keyed on Nummer, including a missing record
        ' with AnlegenWennNeu False, where the UPDATE matches no row. And evaluates both operands,
        ' which is harmless since neither has side effects.
        If (Not Objektexistiert) And (AnlegenWennNeu) Then
            'Insert
            If Nummer = -1 Then
                ' Falls back to a new Database object when the caller passed Nothing, so the
                ' counter call always has an instance. The fallback is used only for drawing the
                ' number; the insert below still runs with Datenbank.
                Dim DB As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                ' The new key is drawn from the counter for "akonto" before the INSERT is built
                ' and is stored through the property, raising a change notification. If the INSERT
                ' later fails, the object keeps this number and Nummer is no longer -1.
                Nummer = DB.ZählerID("akonto")
            End If
            ' The column list and the value list must stay in the same order; TStamp is in
            ' neither. Longs are concatenated directly, Doubles go through SqlZahl, and dates and
            ' text sit inside single quotes after SqlDatum or SqlText.
            strSQL = "INSERT INTO akonto(Nummer, iAuftragsnummer, Position, dblBetrag, dblBetragLW, dblBezahlt, dblBezahltLW, dblOffen, dblOffenLW, dblMwSt, dblMwStLW, dblProzent, BezahlDatum, RechnungsDatum, Rechnungsnummer, Zahlungsbedingungen, dblGesamtBrutto, dblNettoTage, dblSkontoTage, dblSkontoProzent, dblSkontoBetrag, SkontoDatum, Waehrung, dblSkontoBetragLW, dblKurs, fibu, dblMwStProzent, dblBetragNetto, dblBezahltNetto, ALTATECNummer) VALUES (" & _
                     Nummer & ", " & iAuftragsnummer & ", " & Position & ", " & SqlZahl(dblBetrag) & ", " & SqlZahl(dblBetragLW) & ", " & SqlZahl(dblBezahlt) & ", " & SqlZahl(dblBezahltLW) & ", " & SqlZahl(dblOffen) & ", " & SqlZahl(dblOffenLW) & ", " & SqlZahl(dblMwSt) & ", " & SqlZahl(dblMwStLW) & ", " & SqlZahl(dblProzent) & ", '" & SqlDatum(BezahlDatum) & "', '" & SqlDatum(RechnungsDatum) & "', '" & SqlText(Rechnungsnummer) & "', '" & SqlText(Zahlungsbedingungen) & "', " & SqlZahl(dblGesamtBrutto) & ", " & SqlZahl(dblNettoTage) & ", " & SqlZahl(dblSkontoTage) & ", " & SqlZahl(dblSkontoProzent) & ", " & SqlZahl(dblSkontoBetrag) & ", '" & SqlDatum(SkontoDatum) & "', '" & SqlText(Waehrung) & "', " & SqlZahl(dblSkontoBetragLW) & ", " & SqlZahl(dblKurs) & ", " & fibu & ", " & SqlZahl(dblMwStProzent) & ", " & SqlZahl(dblBetragNetto) & ", " & SqlZahl(dblBezahltNetto) & ", " & ALTATECNummer & ");"

        Else
            'Update 
            strSQL = "UPDATE akonto SET Nummer = " & Nummer & ", iAuftragsnummer = " & iAuftragsnummer & ", Position = " & Position & ", dblBetrag = " & SqlZahl(dblBetrag) & ", dblBetragLW = " & SqlZahl(dblBetragLW) & ", dblBezahlt = " & SqlZahl(dblBezahlt) & ", dblBezahltLW = " & SqlZahl(dblBezahltLW) & ", dblOffen = " & SqlZahl(dblOffen) & ", dblOffenLW = " & SqlZahl(dblOffenLW) & ", dblMwSt = " & SqlZahl(dblMwSt) & ", dblMwStLW = " & SqlZahl(dblMwStLW) & ", dblProzent = " & SqlZahl(dblProzent) & ", BezahlDatum = '" & SqlDatum(BezahlDatum) & "', RechnungsDatum = '" & SqlDatum(RechnungsDatum) & "', Rechnungsnummer = '" & SqlText(Rechnungsnummer) & "', Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) & "', dblGesamtBrutto = " & SqlZahl(dblGesamtBrutto) & ", dblNettoTage = " & SqlZahl(dblNettoTage) & ", dblSkontoTage = " & SqlZahl(dblSkontoTage) & ", dblSkontoProzent = " & SqlZahl(dblSkontoProzent) & ", dblSkontoBetrag = " & SqlZahl(dblSkontoBetrag) & ", SkontoDatum = '" & SqlDatum(SkontoDatum) & "', Waehrung = '" & SqlText(Waehrung) & "', dblSkontoBetragLW = " & SqlZahl(dblSkontoBetragLW) & ", dblKurs = " & SqlZahl(dblKurs) & ", fibu = " & fibu & ", dblMwStProzent = " & SqlZahl(dblMwStProzent) & ", dblBetragNetto = " & SqlZahl(dblBetragNetto) & ", dblBezahltNetto = " & SqlZahl(dblBezahltNetto) & ", ALTATECNummer = " & ALTATECNummer & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean maps a numeric result of zero to False and any other number to True,
        ' so the caller gets a single success flag from the execute call's result.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
    End Function


    ''' <summary>
    ''' Löscht einen akonto-Eintrag
    ''' </summary>
    ''' <param name="Datenbank">Datenbankobjekt für den Datenbankzugriff.</param>
    ''' <returns>Boolean.</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone and needs no existence check. On an object that was never saved,
        ' the statement targets Nummer -1. The result is converted to Boolean the same way as in
        ' Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM akonto WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Maskiert einen Text für die Verwendung in einem SQL-Stringliteral.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing is returned unchanged. Concatenated between the quotes in Update with &, it
        ' becomes '' in the SQL, so a missing text is stored as an empty string.
        If value Is Nothing Then
            Return value
        End If
        ' MySqlHelper.EscapeString puts a backslash before quotes, backslashes and similar
        ' characters, so a value such as 5' Skonto becomes 5\' Skonto and stays inside its
        ' single-quoted literal.
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region


End Class
