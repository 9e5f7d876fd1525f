Imports altatec.Database
Imports altatec.Database.MySql

''' <summary>
''' One instance holds one row of the reklamation table; the same class also carries the query, save
''' and delete routines that work on that table.
''' </summary>
Public Class reklamation
    Inherits MVVM.EntitieBase
    
    ''' <summary>
    ''' -1 marks a record that has no number yet; Update replaces it with a counter value before
    ''' inserting, so a freshly constructed object keeps -1 until it is saved or loaded.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ArtikelnummerIntern As Long
    Private _ArtikelnummerKunde As String
    Private _ArtikelnummerLieferant As String
    Private _Geändert_Von As String
    Private _Geändert_Am As Date
    Private _Angelegt_Von As String
    Private _Angelegt_Am As Date
    Private _Kundennummer As Long
    Private _Kundenanschrift As String
    Private _Kundenanrede As String
    Private _Lieferantennummer As Long
    Private _Lieferantenanschrift As String
    Private _Lieferantenanrede As String
    Private _LieferantenKundennummer As String
    ''' <summary>
    ''' Menge is held as text, so Update writes it quoted through SqlText rather than as a bare
    ''' number.
    ''' </summary>
    Private _Menge As String
    Private _Mengeneinheit As String
    Private _Artikelbezeichnung As String
    Private _Bemerkungen As String
    ''' <summary>
    ''' The Date fields start at Date's default value when never assigned, and Update writes that
    ''' default through SqlDatum just like a real date.
    ''' </summary>
    Private _Ausdruck As Date
    Private _ZurückKunde As Date
    Private _VersandLieferant As Date
    Private _ZurückLieferant As Date
    Private _VersandKunde As Date
    Private _Zusatzbemerkungen As String
    ''' <summary>
    ''' Abgeschlossen and the two Lieferschein fields are Integers and go into the SQL unquoted, in
    ''' contrast to the string fields around them.
    ''' </summary>
    Private _Abgeschlossen As Integer
    Private _LieferscheinLieferant As Integer
    Private _LieferscheinKunde As Integer
    Private _Seriennummer As String
    Private _RMANummer As String
    Private _Rechnungsnummer As String
    Private _Lieferscheinnummer As String
    ''' <summary>
    ''' Lieferdatum is a String, not a Date, so it is escaped with SqlText on save instead of
    ''' formatted with SqlDatum like the other date columns.
    ''' </summary>
    Private _Lieferdatum As String
    Private _WareneingangKunde As Date
    Private _Status As String
    ''' <summary>
    ''' TStamp is filled by Getreklamation, but neither the INSERT nor the UPDATE built in Update
    ''' lists it, so values set here are not written back.
    ''' </summary>
    Private _TStamp As Date
    Private _FirmaNr As Long
    
    ''' <summary>
    ''' Leaves every field at its default, including Nummer at -1; Getreklamation relies on this
    ''' constructor and then fills only the columns it reads.
    ''' </summary>
    Public Sub New()
        
    End Sub

    ''' <summary>
    ''' Takes one argument per column, in the same order as the fields and the column list used in
    ''' Update.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummerintern As Long, ByVal artikelnummerkunde As String, ByVal artikelnummerlieferant As String, ByVal geändert_von As String, ByVal geändert_am As Date, ByVal angelegt_von As String, ByVal angelegt_am As Date, ByVal kundennummer As Long, ByVal kundenanschrift As String, ByVal kundenanrede As String, ByVal lieferantennummer As Long, _
            ByVal lieferantenanschrift As String, ByVal lieferantenanrede As String, ByVal lieferantenkundennummer As String, ByVal menge As String, ByVal mengeneinheit As String, ByVal artikelbezeichnung As String, ByVal bemerkungen As String, ByVal ausdruck As Date, ByVal zurückkunde As Date, ByVal versandlieferant As Date, ByVal zurücklieferant As Date, _
            ByVal versandkunde As Date, ByVal zusatzbemerkungen As String, ByVal abgeschlossen As Integer, ByVal lieferscheinlieferant As Integer, ByVal lieferscheinkunde As Integer, ByVal seriennummer As String, ByVal rmanummer As String, ByVal rechnungsnummer As String, ByVal lieferscheinnummer As String, ByVal lieferdatum As String, ByVal wareneingangkunde As Date, _
            ByVal status As String, ByVal tstamp As Date, ByVal firmanr As Long)
        ' Assigns the backing fields directly, so constructing an object this way raises no
        ' property-change notifications, unlike setting the properties one by one.
        _Nummer = nummer
        _ArtikelnummerIntern = artikelnummerintern
        _ArtikelnummerKunde = artikelnummerkunde
        _ArtikelnummerLieferant = artikelnummerlieferant
        _Geändert_Von = geändert_von
        _Geändert_Am = geändert_am
        _Angelegt_Von = angelegt_von
        _Angelegt_Am = angelegt_am
        _Kundennummer = kundennummer
        _Kundenanschrift = kundenanschrift
        _Kundenanrede = kundenanrede
        _Lieferantennummer = lieferantennummer
        _Lieferantenanschrift = lieferantenanschrift
        _Lieferantenanrede = lieferantenanrede
        _LieferantenKundennummer = lieferantenkundennummer
        _Menge = menge
        _Mengeneinheit = mengeneinheit
        _Artikelbezeichnung = artikelbezeichnung
        _Bemerkungen = bemerkungen
        _Ausdruck = ausdruck
        _ZurückKunde = zurückkunde
        _VersandLieferant = versandlieferant
        _ZurückLieferant = zurücklieferant
        _VersandKunde = versandkunde
        _Zusatzbemerkungen = zusatzbemerkungen
        _Abgeschlossen = abgeschlossen
        _LieferscheinLieferant = lieferscheinlieferant
        _LieferscheinKunde = lieferscheinkunde
        _Seriennummer = seriennummer
        _RMANummer = rmanummer
        _Rechnungsnummer = rechnungsnummer
        _Lieferscheinnummer = lieferscheinnummer
        _Lieferdatum = lieferdatum
        _WareneingangKunde = wareneingangkunde
        _Status = status
        _TStamp = tstamp
        _FirmaNr = firmanr
    End Sub
    
    ''' <summary>
    ''' Key of the record: Update checks existence by it and uses it in the UPDATE's WHERE clause,
    ''' and Delete removes by it.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' The string passed must match the property name exactly; every setter in this class
            ' follows the same pattern of storing the value and then notifying under its own name.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ArtikelnummerIntern As Long
        Get
            Return _ArtikelnummerIntern
        End Get
        Set(value As Long)
            _ArtikelnummerIntern = value
            NotifyPropertyChanged("ArtikelnummerIntern")
        End Set
    End Property
    Public Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property
    Public Property ArtikelnummerLieferant As String
        Get
            Return _ArtikelnummerLieferant
        End Get
        Set(value As String)
            _ArtikelnummerLieferant = value
            NotifyPropertyChanged("ArtikelnummerLieferant")
        End Set
    End Property
    Public Property Geändert_Von As String
        Get
            Return _Geändert_Von
        End Get
        Set(value As String)
            _Geändert_Von = value
            NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property
    Public Property Geändert_Am As Date
        Get
            Return _Geändert_Am
        End Get
        Set(value As Date)
            _Geändert_Am = value
            NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property
    Public Property Angelegt_Von As String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As String)
            _Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property
    Public Property Angelegt_Am As Date
        Get
            Return _Angelegt_Am
        End Get
        Set(value As Date)
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property
    Public Property Kundennummer As Long
        Get
            Return _Kundennummer
        End Get
        Set(value As Long)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property
    Public Property Kundenanschrift As String
        Get
            Return _Kundenanschrift
        End Get
        Set(value As String)
            _Kundenanschrift = value
            NotifyPropertyChanged("Kundenanschrift")
        End Set
    End Property
    Public Property Kundenanrede As String
        Get
            Return _Kundenanrede
        End Get
        Set(value As String)
            _Kundenanrede = value
            NotifyPropertyChanged("Kundenanrede")
        End Set
    End Property
    Public Property Lieferantennummer As Long
        Get
            Return _Lieferantennummer
        End Get
        Set(value As Long)
            _Lieferantennummer = value
            NotifyPropertyChanged("Lieferantennummer")
        End Set
    End Property
    Public Property Lieferantenanschrift As String
        Get
            Return _Lieferantenanschrift
        End Get
        Set(value As String)
            _Lieferantenanschrift = value
            NotifyPropertyChanged("Lieferantenanschrift")
        End Set
    End Property
    Public Property Lieferantenanrede As String
        Get
            Return _Lieferantenanrede
        End Get
        Set(value As String)
            _Lieferantenanrede = value
            NotifyPropertyChanged("Lieferantenanrede")
        End Set
    End Property
    Public Property LieferantenKundennummer As String
        Get
            Return _LieferantenKundennummer
        End Get
        Set(value As String)
            _LieferantenKundennummer = value
            NotifyPropertyChanged("LieferantenKundennummer")
        End Set
    End Property
    Public Property Menge As String
        Get
            Return _Menge
        End Get
        Set(value As String)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property
    Public Property Mengeneinheit As String
        Get
            Return _Mengeneinheit
        End Get
        Set(value As String)
            _Mengeneinheit = value
            NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property
    Public Property Artikelbezeichnung As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property
    Public Property Bemerkungen As String
        Get
            Return _Bemerkungen
        End Get
        Set(value As String)
            _Bemerkungen = value
            NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property
    ''' <summary>
    ''' Ausdruck and the following Date properties are loaded with GetDateTime and saved through
    ''' SqlDatum.
    ''' </summary>
    Public Property Ausdruck As Date
        Get
            Return _Ausdruck
        End Get
        Set(value As Date)
            _Ausdruck = value
            NotifyPropertyChanged("Ausdruck")
        End Set
    End Property
    Public Property ZurückKunde As Date
        Get
            Return _ZurückKunde
        End Get
        Set(value As Date)
            _ZurückKunde = value
            NotifyPropertyChanged("ZurückKunde")
        End Set
    End Property
    Public Property VersandLieferant As Date
        Get
            Return _VersandLieferant
        End Get
        Set(value As Date)
            _VersandLieferant = value
            NotifyPropertyChanged("VersandLieferant")
        End Set
    End Property
    Public Property ZurückLieferant As Date
        Get
            Return _ZurückLieferant
        End Get
        Set(value As Date)
            _ZurückLieferant = value
            NotifyPropertyChanged("ZurückLieferant")
        End Set
    End Property
    Public Property VersandKunde As Date
        Get
            Return _VersandKunde
        End Get
        Set(value As Date)
            _VersandKunde = value
            NotifyPropertyChanged("VersandKunde")
        End Set
    End Property
    Public Property Zusatzbemerkungen As String
        Get
            Return _Zusatzbemerkungen
        End Get
        Set(value As String)
            _Zusatzbemerkungen = value
            NotifyPropertyChanged("Zusatzbemerkungen")
        End Set
    End Property
    ''' <summary>
    ''' Stored as Integer; Getreklamation assigns the raw reader value here and relies on Visual
    ''' Basic's implicit conversion to Integer.
    ''' </summary>
    Public Property Abgeschlossen As Integer
        Get
            Return _Abgeschlossen
        End Get
        Set(value As Integer)
            _Abgeschlossen = value
            NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property
    Public Property LieferscheinLieferant As Integer
        Get
            Return _LieferscheinLieferant
        End Get
        Set(value As Integer)
            _LieferscheinLieferant = value
            NotifyPropertyChanged("LieferscheinLieferant")
        End Set
    End Property
    Public Property LieferscheinKunde As Integer
        Get
            Return _LieferscheinKunde
        End Get
        Set(value As Integer)
            _LieferscheinKunde = value
            NotifyPropertyChanged("LieferscheinKunde")
        End Set
    End Property
    Public Property Seriennummer As String
        Get
            Return _Seriennummer
        End Get
        Set(value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer")
        End Set
    End Property
    Public Property RMANummer As String
        Get
            Return _RMANummer
        End Get
        Set(value As String)
            _RMANummer = value
            NotifyPropertyChanged("RMANummer")
        End Set
    End Property
    Public Property Rechnungsnummer As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(value As String)
            _Rechnungsnummer = value
            NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property
    Public Property Lieferscheinnummer As String
        Get
            Return _Lieferscheinnummer
        End Get
        Set(value As String)
            _Lieferscheinnummer = value
            NotifyPropertyChanged("Lieferscheinnummer")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other date-like properties, this one carries text, so values loaded from the
    ''' database arrive through ToString.
    ''' </summary>
    Public Property Lieferdatum As String
        Get
            Return _Lieferdatum
        End Get
        Set(value As String)
            _Lieferdatum = value
            NotifyPropertyChanged("Lieferdatum")
        End Set
    End Property
    Public Property WareneingangKunde As Date
        Get
            Return _WareneingangKunde
        End Get
        Set(value As Date)
            _WareneingangKunde = value
            NotifyPropertyChanged("WareneingangKunde")
        End Set
    End Property
    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property
    ''' <summary>
    ''' Readable and bindable, yet excluded from the columns written by Update.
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
    ''' <summary>
    ''' Written unquoted as a number in both INSERT and UPDATE.
    ''' </summary>
    Public Property FirmaNr As Long
        Get
            Return _FirmaNr
        End Get
        Set(value As Long)
            _FirmaNr = value
            NotifyPropertyChanged("FirmaNr")
        End Set
    End Property

    ''' <summary>
    ''' Returns a new collection of reklamation objects, one per row, holding only the columns
    ''' requested in sFelder ("*" for all); WhereBediengung is pasted after WHERE when not empty. No
    ''' rows give an empty collection, never Nothing.
    ''' </summary>
    Public Function Getreklamation(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of reklamation)
        ' Built fresh on each call, so the caller owns the returned list and later calls do not
        ' alter it.
        Dim Liste As New ObjectModel.ObservableCollection(Of reklamation)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Normalises the field list for matching in the loop below: upper-casing happens before
        ' the table prefix is stripped, so "reklamation.Nummer, Status" becomes {"NUMMER", "
        ' STATUS"}; the leading space is removed later by Trim. The SQL itself still uses sFelder
        ' unchanged.
        Dim arrFelder() As String = Split(sFelder.ToUpper.Replace("REKLAMATION.", ""), ",")
        ' "*" only matches when the whole string is exactly an asterisk; "reklamation.*" goes down
        ' the field-list path and, with no matching Case, fills nothing.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM reklamation;"
            Else
                sSQL = String.Format("SELECT * FROM reklamation WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM reklamation;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM reklamation WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment runs after the block above and sets the statement that is actually
        ' executed; with sFelder "*" and no condition it yields "SELECT * FROM reklamation;", the
        ' same text the first branch built.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM reklamation;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM reklamation WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even when a row
        ' conversion throws part-way through.
        Using DB As DisposableContainer = GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped and the empty list is returned.
            If DB.Reader.HasRows Then
                While DB.Reader.Read
                    ' Each row gets its own object created by the parameterless constructor, so
                    ' any column not copied below keeps its default, e.g. Nummer stays -1 if it
                    ' was not selected.
                    Dim Obj As New reklamation

                    ' Both branches test the same sFelder value as the query builder, so the
                    ' mapping path always agrees with the SELECT that was sent.
                    If sFelder = "*" Then
                        ' In the "*" branch the null test uses column positions 0 to 36 while the
                        ' value is read by name, so this only lines up when the table's columns
                        ' are in exactly this order; a null column leaves the property at its
                        ' default instead of throwing.
                        If Not DB.Reader.IsDBNull(0) Then Obj.Nummer = DB.Reader.Item("Nummer")
                        If Not DB.Reader.IsDBNull(1) Then Obj.ArtikelnummerIntern = DB.Reader.Item("ArtikelnummerIntern")
                        If Not DB.Reader.IsDBNull(2) Then Obj.ArtikelnummerKunde = DB.Reader.Item("ArtikelnummerKunde").ToString
                        If Not DB.Reader.IsDBNull(3) Then Obj.ArtikelnummerLieferant = DB.Reader.Item("ArtikelnummerLieferant").ToString
                        If Not DB.Reader.IsDBNull(4) Then Obj.Geändert_Von = DB.Reader.Item("Geändert_Von").ToString
                        ' Date columns are read with GetDateTime by name; a stored value that the
                        ' reader cannot return as a date would throw here and abort the whole
                        ' query.
                        If Not DB.Reader.IsDBNull(5) Then Obj.Geändert_Am = DB.Reader.GetDateTime("Geändert_Am")
                        If Not DB.Reader.IsDBNull(6) Then Obj.Angelegt_Von = DB.Reader.Item("Angelegt_Von").ToString
                        If Not DB.Reader.IsDBNull(7) Then Obj.Angelegt_Am = DB.Reader.GetDateTime("Angelegt_Am")
                        ' Numeric columns are assigned as Object and converted implicitly to the
                        ' property type; a value that does not fit a Long would fail at this
                        ' point.
                        If Not DB.Reader.IsDBNull(8) Then Obj.Kundennummer = DB.Reader.Item("Kundennummer")
                        If Not DB.Reader.IsDBNull(9) Then Obj.Kundenanschrift = DB.Reader.Item("Kundenanschrift").ToString
                        If Not DB.Reader.IsDBNull(10) Then Obj.Kundenanrede = DB.Reader.Item("Kundenanrede").ToString
                        If Not DB.Reader.IsDBNull(11) Then Obj.Lieferantennummer = DB.Reader.Item("Lieferantennummer")
                        If Not DB.Reader.IsDBNull(12) Then Obj.Lieferantenanschrift = DB.Reader.Item("Lieferantenanschrift").ToString
                        If Not DB.Reader.IsDBNull(13) Then Obj.Lieferantenanrede = DB.Reader.Item("Lieferantenanrede").ToString
                        If Not DB.Reader.IsDBNull(14) Then Obj.LieferantenKundennummer = DB.Reader.Item("LieferantenKundennummer").ToString
                        If Not DB.Reader.IsDBNull(15) Then Obj.Menge = DB.Reader.Item("Menge").ToString
                        If Not DB.Reader.IsDBNull(16) Then Obj.Mengeneinheit = DB.Reader.Item("Mengeneinheit").ToString
                        If Not DB.Reader.IsDBNull(17) Then Obj.Artikelbezeichnung = DB.Reader.Item("Artikelbezeichnung").ToString
                        If Not DB.Reader.IsDBNull(18) Then Obj.Bemerkungen = DB.Reader.Item("Bemerkungen").ToString
                        If Not DB.Reader.IsDBNull(19) Then Obj.Ausdruck = DB.Reader.GetDateTime("Ausdruck")
                        If Not DB.Reader.IsDBNull(20) Then Obj.ZurückKunde = DB.Reader.GetDateTime("ZurückKunde")
                        If Not DB.Reader.IsDBNull(21) Then Obj.VersandLieferant = DB.Reader.GetDateTime("VersandLieferant")
                        If Not DB.Reader.IsDBNull(22) Then Obj.ZurückLieferant = DB.Reader.GetDateTime("ZurückLieferant")
                        If Not DB.Reader.IsDBNull(23) Then Obj.VersandKunde = DB.Reader.GetDateTime("VersandKunde")
                        If Not DB.Reader.IsDBNull(24) Then Obj.Zusatzbemerkungen = DB.Reader.Item("Zusatzbemerkungen").ToString
                        ' Integer target: a column value outside the Integer range would raise an
                        ' overflow during the implicit conversion.
                        If Not DB.Reader.IsDBNull(25) Then Obj.Abgeschlossen = DB.Reader.Item("Abgeschlossen")
                        If Not DB.Reader.IsDBNull(26) Then Obj.LieferscheinLieferant = DB.Reader.Item("LieferscheinLieferant")
                        If Not DB.Reader.IsDBNull(27) Then Obj.LieferscheinKunde = DB.Reader.Item("LieferscheinKunde")
                        If Not DB.Reader.IsDBNull(28) Then Obj.Seriennummer = DB.Reader.Item("Seriennummer").ToString
                        If Not DB.Reader.IsDBNull(29) Then Obj.RMANummer = DB.Reader.Item("RMANummer").ToString
                        If Not DB.Reader.IsDBNull(30) Then Obj.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString
                        If Not DB.Reader.IsDBNull(31) Then Obj.Lieferscheinnummer = DB.Reader.Item("Lieferscheinnummer").ToString
                        If Not DB.Reader.IsDBNull(32) Then Obj.Lieferdatum = DB.Reader.Item("Lieferdatum").ToString
                        If Not DB.Reader.IsDBNull(33) Then Obj.WareneingangKunde = DB.Reader.GetDateTime("WareneingangKunde")
                        If Not DB.Reader.IsDBNull(34) Then Obj.Status = DB.Reader.Item("Status").ToString
                        If Not DB.Reader.IsDBNull(35) Then Obj.TStamp = DB.Reader.GetDateTime("TStamp")
                        ' Last of the 37 positional reads; adding a column to the table only needs
                        ' code here and below if the new column should be mapped.
                        If Not DB.Reader.IsDBNull(36) Then Obj.FirmaNr = DB.Reader.Item("FirmaNr")
                    Else
                        ' Walks the requested names rather than the reader's columns, so a name
                        ' listed twice is simply copied twice and a name not in the Case list is
                        ' ignored.
                        For Each strFeld As String In arrFelder
                            ' Matching is on the upper-cased, trimmed name, which is why every
                            ' Case label is in capitals, including the umlauts in GEÄNDERT_VON and
                            ' ZURÜCKKUNDE.
                            Select Case strFeld.Trim
                                ' Each Case looks up the ordinal by column name; if a listed name
                                ' is not a column of the result, GetOrdinal throws.
                                Case "NUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then Obj.Nummer = DB.Reader.Item("Nummer")
                                Case "ARTIKELNUMMERINTERN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ArtikelnummerIntern")) Then Obj.ArtikelnummerIntern = DB.Reader.Item("ArtikelnummerIntern")
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ArtikelnummerKunde")) Then Obj.ArtikelnummerKunde = DB.Reader.Item("ArtikelnummerKunde").ToString
                                Case "ARTIKELNUMMERLIEFERANT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ArtikelnummerLieferant")) Then Obj.ArtikelnummerLieferant = DB.Reader.Item("ArtikelnummerLieferant").ToString
                                Case "GEÄNDERT_VON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geändert_Von")) Then Obj.Geändert_Von = DB.Reader.Item("Geändert_Von").ToString
                                Case "GEÄNDERT_AM"
                                    ' Same null guard as above, but by name, so the order of
                                    ' columns in sFelder does not matter here.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Geändert_Am")) Then Obj.Geändert_Am = DB.Reader.GetDateTime("Geändert_Am")
                                Case "ANGELEGT_VON"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Angelegt_Von")) Then Obj.Angelegt_Von = DB.Reader.Item("Angelegt_Von").ToString
                                Case "ANGELEGT_AM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Angelegt_Am")) Then Obj.Angelegt_Am = DB.Reader.GetDateTime("Angelegt_Am")
                                Case "KUNDENNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kundennummer")) Then Obj.Kundennummer = DB.Reader.Item("Kundennummer")
                                Case "KUNDENANSCHRIFT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kundenanschrift")) Then Obj.Kundenanschrift = DB.Reader.Item("Kundenanschrift").ToString
                                Case "KUNDENANREDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kundenanrede")) Then Obj.Kundenanrede = DB.Reader.Item("Kundenanrede").ToString
                                Case "LIEFERANTENNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferantennummer")) Then Obj.Lieferantennummer = DB.Reader.Item("Lieferantennummer")
                                Case "LIEFERANTENANSCHRIFT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferantenanschrift")) Then Obj.Lieferantenanschrift = DB.Reader.Item("Lieferantenanschrift").ToString
                                Case "LIEFERANTENANREDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferantenanrede")) Then Obj.Lieferantenanrede = DB.Reader.Item("Lieferantenanrede").ToString
                                Case "LIEFERANTENKUNDENNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LieferantenKundennummer")) Then Obj.LieferantenKundennummer = DB.Reader.Item("LieferantenKundennummer").ToString
                                Case "MENGE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Menge")) Then Obj.Menge = DB.Reader.Item("Menge").ToString
                                Case "MENGENEINHEIT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Mengeneinheit")) Then Obj.Mengeneinheit = DB.Reader.Item("Mengeneinheit").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Artikelbezeichnung")) Then Obj.Artikelbezeichnung = DB.Reader.Item("Artikelbezeichnung").ToString
                                Case "BEMERKUNGEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bemerkungen")) Then Obj.Bemerkungen = DB.Reader.Item("Bemerkungen").ToString
                                Case "AUSDRUCK"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ausdruck")) Then Obj.Ausdruck = DB.Reader.GetDateTime("Ausdruck")
                                Case "ZURÜCKKUNDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ZurückKunde")) Then Obj.ZurückKunde = DB.Reader.GetDateTime("ZurückKunde")
                                Case "VERSANDLIEFERANT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("VersandLieferant")) Then Obj.VersandLieferant = DB.Reader.GetDateTime("VersandLieferant")
                                Case "ZURÜCKLIEFERANT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ZurückLieferant")) Then Obj.ZurückLieferant = DB.Reader.GetDateTime("ZurückLieferant")
                                Case "VERSANDKUNDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("VersandKunde")) Then Obj.VersandKunde = DB.Reader.GetDateTime("VersandKunde")
                                Case "ZUSATZBEMERKUNGEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Zusatzbemerkungen")) Then Obj.Zusatzbemerkungen = DB.Reader.Item("Zusatzbemerkungen").ToString
                                Case "ABGESCHLOSSEN"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Abgeschlossen")) Then Obj.Abgeschlossen = DB.Reader.Item("Abgeschlossen")
                                Case "LIEFERSCHEINLIEFERANT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LieferscheinLieferant")) Then Obj.LieferscheinLieferant = DB.Reader.Item("LieferscheinLieferant")
                                Case "LIEFERSCHEINKUNDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LieferscheinKunde")) Then Obj.LieferscheinKunde = DB.Reader.Item("LieferscheinKunde")
                                Case "SERIENNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Seriennummer")) Then Obj.Seriennummer = DB.Reader.Item("Seriennummer").ToString
                                Case "RMANUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RMANummer")) Then Obj.RMANummer = DB.Reader.Item("RMANummer").ToString
                                Case "RECHNUNGSNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer")) Then Obj.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString
                                Case "LIEFERSCHEINNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferscheinnummer")) Then Obj.Lieferscheinnummer = DB.Reader.Item("Lieferscheinnummer").ToString
                                Case "LIEFERDATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferdatum")) Then Obj.Lieferdatum = DB.Reader.Item("Lieferdatum").ToString
                                Case "WARENEINGANGKUNDE"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("WareneingangKunde")) Then Obj.WareneingangKunde = DB.Reader.GetDateTime("WareneingangKunde")
                                Case "STATUS"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Status")) Then Obj.Status = DB.Reader.Item("Status").ToString
                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then Obj.TStamp = DB.Reader.GetDateTime("TStamp")
                                Case "FIRMANR"
                                    ' There is no Case Else, so requested expressions such as
                                    ' aliases or functions are queried but never copied into the
                                    ' object.
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FirmaNr")) Then Obj.FirmaNr = DB.Reader.Item("FirmaNr")
                            End Select
                        Next
                    End If
                    ' Every loaded object remembers the database it came from, whichever branch
                    ' filled it.
                    Obj.Database = Datenbank
                    ' Rows are added in the order the reader returns them; the query carries no
                    ' ORDER BY unless the caller puts one in WhereBediengung.
                    Liste.Add(Obj)
                End While
            End If
        End Using

        ' Returned after the container has been disposed, so the objects hold plain values and no
        ' open reader.
        Return Liste
    End Function
    
    ''' <summary>
    ''' Saves this object and returns the result of ExecuteNonQuery converted to Boolean. With
    ''' AnlegenWennNeu False a missing record is not inserted; the UPDATE branch runs instead.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check uses the current Nummer, before any new number is drawn, so a new
        ' object is looked up with -1.
        Dim fExists As Boolean = existsRecord("reklamation", "Nummer", Me.Nummer, Datenbank)
        Dim strSQL As String = String.Empty

        ' INSERT only when both conditions hold; every other combination, including an existing
        ' record with AnlegenWennNeu True, falls through to UPDATE.
        If Not fExists And AnlegenWennNeu Then
            ' Only the default -1 triggers numbering; any other Nummer set by the caller is
            ' inserted unchanged.
            If Nummer = -1 Then
                ' Draws the next counter value for "reklamation" from Datenbank, or from a newly
                ' created Database object when Datenbank is Nothing. Setting Nummer through the
                ' property raises a change notification, so bound views see the new number.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("reklamation")
            End If
            ' The column list and the values list must stay in the same order and count; TStamp is
            ' omitted from both. A string that is Nothing passes SqlText unchanged and
            ' concatenates as empty text, so it is stored as ''.
            strSQL = "INSERT INTO reklamation(" &
            "Nummer, ArtikelnummerIntern, ArtikelnummerKunde, ArtikelnummerLieferant, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, Kundennummer, Kundenanschrift, Kundenanrede, Lieferantennummer, Lieferantenanschrift, Lieferantenanrede, LieferantenKundennummer, Menge, Mengeneinheit, Artikelbezeichnung, Bemerkungen, Ausdruck, ZurückKunde, VersandLieferant, ZurückLieferant, VersandKunde, Zusatzbemerkungen, Abgeschlossen, LieferscheinLieferant, LieferscheinKunde, Seriennummer, RMANummer, Rechnungsnummer, Lieferscheinnummer, Lieferdatum, WareneingangKunde, Status, FirmaNr" & _
            ") VALUES (" & Nummer & ", " & ArtikelnummerIntern & ", '" & SqlText(ArtikelnummerKunde) & "', '" & SqlText(ArtikelnummerLieferant) & "', '" & SqlText(Geändert_Von) & "', '" & SqlDatum(Geändert_Am) & "', '" & SqlText(Angelegt_Von) & "', '" & SqlDatum(Angelegt_Am) & "', " & Kundennummer & ", '" & SqlText(Kundenanschrift) & "', '" & SqlText(Kundenanrede) & "', " & Lieferantennummer & ", '" & SqlText(Lieferantenanschrift) & "', '" & SqlText(Lieferantenanrede) & "', '" & SqlText(LieferantenKundennummer) & "', '" & SqlText(Menge) & "', '" & SqlText(Mengeneinheit) & "', '" & SqlText(Artikelbezeichnung) & "', '" & SqlText(Bemerkungen) & "', '" & SqlDatum(Ausdruck) & "', '" & SqlDatum(ZurückKunde) & "', '" & SqlDatum(VersandLieferant) & "', '" & SqlDatum(ZurückLieferant) & "', '" & SqlDatum(VersandKunde) & "', '" & SqlText(Zusatzbemerkungen) & "', " & Abgeschlossen & ", " & LieferscheinLieferant & ", " & LieferscheinKunde & ", '" & SqlText(Seriennummer) & "', '" & SqlText(RMANummer) & "', '" & SqlText(Rechnungsnummer) & "', '" & SqlText(Lieferscheinnummer) & "', '" & SqlText(Lieferdatum) & "', '" & SqlDatum(WareneingangKunde) & "', '" & SqlText(Status) & "', " & FirmaNr & ");"
        Else
            ' Writes every column except TStamp, including Nummer itself, which is set to the same
            ' value it is matched on in the WHERE clause.
            strSQL = "UPDATE reklamation SET " & _
            "Nummer = " & Nummer & ", ArtikelnummerIntern = " & ArtikelnummerIntern & ", ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', ArtikelnummerLieferant = '" & SqlText(ArtikelnummerLieferant) & "', Geändert_Von = '" & SqlText(Geändert_Von) & "', Geändert_Am = '" & SqlDatum(Geändert_Am) & "', Angelegt_Von = '" & SqlText(Angelegt_Von) & "', Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', Kundennummer = " & Kundennummer & ", Kundenanschrift = '" & SqlText(Kundenanschrift) & "', Kundenanrede = '" & SqlText(Kundenanrede) & "', Lieferantennummer = " & Lieferantennummer & ", Lieferantenanschrift = '" & SqlText(Lieferantenanschrift) & "', Lieferantenanrede = '" & SqlText(Lieferantenanrede) & "', LieferantenKundennummer = '" & SqlText(LieferantenKundennummer) & "', Menge = '" & SqlText(Menge) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', Bemerkungen = '" & SqlText(Bemerkungen) & "', Ausdruck = '" & SqlDatum(Ausdruck) & "', ZurückKunde = '" & SqlDatum(ZurückKunde) & "', VersandLieferant = '" & SqlDatum(VersandLieferant) & "', ZurückLieferant = '" & SqlDatum(ZurückLieferant) & "', VersandKunde = '" & SqlDatum(VersandKunde) & "', Zusatzbemerkungen = '" & SqlText(Zusatzbemerkungen) & "', Abgeschlossen = " & Abgeschlossen & ", LieferscheinLieferant = " & LieferscheinLieferant & ", LieferscheinKunde = " & LieferscheinKunde & ", Seriennummer = '" & SqlText(Seriennummer) & "', RMANummer = '" & SqlText(RMANummer) & "', Rechnungsnummer = '" & SqlText(Rechnungsnummer) & "', Lieferscheinnummer = '" & SqlText(Lieferscheinnummer) & "', Lieferdatum = '" & SqlText(Lieferdatum) & "', WareneingangKunde = '" & SqlDatum(WareneingangKunde) & "', Status = '" & SqlText(Status) & "', FirmaNr = " & FirmaNr & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean maps a numeric zero to False and any other number to True, so an
        ' UPDATE that matched no row reports False.
        Return Convert.ToBoolean(ExecuteNonQuery(strSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this object's current Nummer and returns the converted
    ''' ExecuteNonQuery result; the object's own fields are left untouched.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean

        ' For an object that was never saved, Nummer is -1 and the statement targets Nummer = -1.
        Dim strSQL As String = "DELETE FROM reklamation WHERE Nummer = " & Nummer
        ' As in Update, zero becomes False and any other number True.
        Return Convert.ToBoolean(ExecuteNonQuery(strSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Escapes a value for use inside single quotes in the SQL built by Update.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing is passed through as Nothing rather than turned into text; the & concatenation
        ' in Update then treats it as an empty string.
        If Wert Is Nothing Then Return Wert
        ' MySqlHelper.EscapeString escapes quote and backslash characters, so a value such as
        ' O'Brien cannot close the surrounding quotes early.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

End Class
