Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM
Imports MySql.Data.MySqlClient

''' <summary>
''' Represents one row of the MySQL table kassenbuch as a bindable object, and reads, writes and
''' deletes such rows. Each property setter stores its value and raises a change notification
''' through the base class, while the full constructor fills the backing fields directly.
''' Getkassenbuch builds a SELECT from a field list and a WHERE text, walks the reader and returns a
''' new object for each row, tagging each object with the database it came from. Update chooses
''' between INSERT and UPDATE by checking whether a row with the current Nummer exists, and Delete
''' removes the row with that Nummer. Nummer is the key all three share: -1 means not yet numbered,
''' and Update draws a fresh number before inserting.
''' </summary>
Public Class kassenbuch : Inherits EntitieBase
#Region "Eigenschaften"
#Region "Eigenschaft: Nummer"
    ''' <summary>
    ''' -1 marks an object that has no number yet. Update replaces it with a counter value only when
    ''' it inserts. Getkassenbuch leaves it at -1 when the query does not return Nummer or returns
    ''' it as NULL.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Key of the row: Update looks the record up by it and puts it in the WHERE clause, and Delete
    ''' removes the row that carries it.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Raised on every assignment, even when the value is unchanged, so bound views refresh
            ' on each set.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Datum"
    Private _Datum As Date
    Public Property Datum As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblEinnahmenDM"
    Private _dblEinnahmenDM As Double
    Public Property dblEinnahmenDM As Double
        Get
            Return _dblEinnahmenDM
        End Get
        Set(ByVal value As Double)
            _dblEinnahmenDM = value
            NotifyPropertyChanged("dblEinnahmenDM")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblAusgabenDM"
    Private _dblAusgabenDM As Double
    Public Property dblAusgabenDM As Double
        Get
            Return _dblAusgabenDM
        End Get
        Set(ByVal value As Double)
            _dblAusgabenDM = value
            NotifyPropertyChanged("dblAusgabenDM")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblBestandDM"
    Private _dblBestandDM As Double
    Public Property dblBestandDM As Double
        Get
            Return _dblBestandDM
        End Get
        Set(ByVal value As Double)
            _dblBestandDM = value
            NotifyPropertyChanged("dblBestandDM")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblEinnahmenEuro"
    Private _dblEinnahmenEuro As Double
    Public Property dblEinnahmenEuro As Double
        Get
            Return _dblEinnahmenEuro
        End Get
        Set(ByVal value As Double)
            _dblEinnahmenEuro = value
            NotifyPropertyChanged("dblEinnahmenEuro")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblAusgabenEuro"
    Private _dblAusgabenEuro As Double
    Public Property dblAusgabenEuro As Double
        Get
            Return _dblAusgabenEuro
        End Get
        Set(ByVal value As Double)
            _dblAusgabenEuro = value
            NotifyPropertyChanged("dblAusgabenEuro")
        End Set
    End Property
#End Region
#Region "Eigenschaft: dblBestandEuro"
    Private _dblBestandEuro As Double
    Public Property dblBestandEuro As Double
        Get
            Return _dblBestandEuro
        End Get
        Set(ByVal value As Double)
            _dblBestandEuro = value
            NotifyPropertyChanged("dblBestandEuro")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Rechnungsnummer"
    Private _Rechnungsnummer As String
    Public Property Rechnungsnummer As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(ByVal value As String)
            _Rechnungsnummer = value
            NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property
#End Region
#Region "Eigenschaft: BelegNummer"
    ''' <summary>
    ''' Written as a plain number in Update, while Rechnungsnummer beside it is written as quoted
    ''' text.
    ''' </summary>
    Private _BelegNummer As Long
    Public Property BelegNummer As Long
        Get
            Return _BelegNummer
        End Get
        Set(ByVal value As Long)
            _BelegNummer = value
            NotifyPropertyChanged("BelegNummer")
        End Set
    End Property
#End Region
#Region "Eigenschaft: BelegDatum"
    Private _BelegDatum As Date
    Public Property BelegDatum As Date
        Get
            Return _BelegDatum
        End Get
        Set(ByVal value As Date)
            _BelegDatum = value
            NotifyPropertyChanged("BelegDatum")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Belegart"
    Private _Belegart As String
    Public Property Belegart As String
        Get
            Return _Belegart
        End Get
        Set(ByVal value As String)
            _Belegart = value
            NotifyPropertyChanged("Belegart")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Mandant"
    ''' <summary>
    ''' Concatenated unquoted into the SQL in Update, like the other integer fields.
    ''' </summary>
    Private _Mandant As Integer
    Public Property Mandant As Integer
        Get
            Return _Mandant
        End Get
        Set(ByVal value As Integer)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Bemerkung"
    Private _Bemerkung As String
    Public Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Gegenkonto"
    Private _Gegenkonto As String
    Public Property Gegenkonto As String
        Get
            Return _Gegenkonto
        End Get
        Set(ByVal value As String)
            _Gegenkonto = value
            NotifyPropertyChanged("Gegenkonto")
        End Set
    End Property
#End Region
#Region "Eigenschaft: MwSt"
    Private _MwSt As String
    Public Property MwSt As String
        Get
            Return _MwSt
        End Get
        Set(ByVal value As String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Habenkonto"
    Private _Habenkonto As String
    Public Property Habenkonto As String
        Get
            Return _Habenkonto
        End Get
        Set(ByVal value As String)
            _Habenkonto = value
            NotifyPropertyChanged("Habenkonto")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Ausbarverkauf"
    Private _Ausbarverkauf As String
    Public Property Ausbarverkauf As String
        Get
            Return _Ausbarverkauf
        End Get
        Set(ByVal value As String)
            _Ausbarverkauf = value
            NotifyPropertyChanged("Ausbarverkauf")
        End Set
    End Property
#End Region
#Region "Eigenschaft: TStamp"
    Private _TStamp As Date
    ''' <summary>
    ''' Filled by Getkassenbuch but absent from the column lists in Update, so a value set here is
    ''' written by neither the INSERT nor the UPDATE statement.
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
#End Region
#Region "Eigenschaft: ProjektNummer"
    Private _ProjektNummer As String
    Public Property ProjektNummer As String
        Get
            Return _ProjektNummer
        End Get
        Set(ByVal value As String)
            _ProjektNummer = value
            NotifyPropertyChanged("ProjektNummer")
        End Set
    End Property
#End Region
#Region "Eigenschaft: FIBU"
    Private _FIBU As Long
    Public Property FIBU As Long
        Get
            Return _FIBU
        End Get
        Set(ByVal value As Long)
            _FIBU = value
            NotifyPropertyChanged("FIBU")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Kostenstelle"
    Private _Kostenstelle As String
    Public Property Kostenstelle As String
        Get
            Return _Kostenstelle
        End Get
        Set(ByVal value As String)
            _Kostenstelle = value
            NotifyPropertyChanged("Kostenstelle")
        End Set
    End Property
#End Region
#Region "Eigenschaft: Kostenträger"
    Private _Kostenträger As String
    Public Property Kostenträger As String
        Get
            Return _Kostenträger
        End Get
        Set(ByVal value As String)
            _Kostenträger = value
            NotifyPropertyChanged("Kostenträger")
        End Set
    End Property
#End Region
#End Region


#Region "Neuer Code"
    ''' <summary>
    ''' Leaves every field at its declared default, notably Nummer at -1. Getkassenbuch uses this
    ''' constructor for each row and then sets only the columns it finds.
    ''' </summary>
    Public Sub New()
        Return
    End Sub
    ''' <summary>
    ''' Assigns the backing fields instead of the properties, so no change notification is raised
    ''' while the object is built. The arguments are taken as given, including -1 for Nummer or
    ''' Nothing for strings.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal datum As Date, ByVal dbleinnahmendm As Double, ByVal dblausgabendm As Double, ByVal dblbestanddm As Double, ByVal dbleinnahmeneuro As Double, ByVal dblausgabeneuro As Double, ByVal dblbestandeuro As Double, ByVal rechnungsnummer As String, ByVal belegnummer As Long, ByVal belegdatum As Date, ByVal belegart As String, ByVal mandant As Integer, ByVal bemerkung As String, ByVal gegenkonto As String, ByVal mwst As String, ByVal habenkonto As String, ByVal ausbarverkauf As String, ByVal tstamp As Date, ByVal projektnummer As String, ByVal fibu As Long, ByVal kostenstelle As String, ByVal kostenträger As String)
        Me._Nummer = nummer
        Me._Datum = datum
        Me._dblEinnahmenDM = dbleinnahmendm
        Me._dblAusgabenDM = dblausgabendm
        Me._dblBestandDM = dblbestanddm
        Me._dblEinnahmenEuro = dbleinnahmeneuro
        Me._dblAusgabenEuro = dblausgabeneuro
        Me._dblBestandEuro = dblbestandeuro
        Me._Rechnungsnummer = rechnungsnummer
        Me._BelegNummer = belegnummer
        Me._BelegDatum = belegdatum
        Me._Belegart = belegart
        Me._Mandant = mandant
        Me._Bemerkung = bemerkung
        Me._Gegenkonto = gegenkonto
        Me._MwSt = mwst
        Me._Habenkonto = habenkonto
        Me._Ausbarverkauf = ausbarverkauf
        Me._TStamp = tstamp
        Me._ProjektNummer = projektnummer
        Me._FIBU = fibu
        Me._Kostenstelle = kostenstelle
        Me._Kostenträger = kostenträger

    End Sub

    ''' <summary>
    ''' Runs one SELECT on kassenbuch and turns each result row into a new kassenbuch; it neither
    ''' reads nor changes the instance it is called on. sFelder is either "*" or a comma-separated
    ''' column list, optionally prefixed with "kassenbuch.". WhereBediengung is placed into the SQL
    ''' text as it stands, and String.Empty means no filter. An empty result gives an empty
    ''' collection, not Nothing.
    ''' </summary>
    Public Function Getkassenbuch(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of kassenbuch)
        Dim data As New ObservableCollection(Of kassenbuch)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty

        ' Normalizes the field list for the column mapping below: it is uppercased, the table
        ' prefix is removed and the text is split on commas. For example "kassenbuch.Nummer,
        ' Datum" becomes "NUMMER" and " DATUM", and the leading space is trimmed when matched.
        ' Because the prefix is removed after ToUpper, the prefix is caught in any spelling. The
        ' array is used only when sFelder is not exactly "*".
        Dim sF As String() = Split(sFelder.ToUpper.Replace("KASSENBUCH.", ""), ",")
        ' Only the exact text "*" counts as all columns. " * " or "kassenbuch.*" take the other
        ' path, where no column name matches and every object keeps its defaults.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM kassenbuch;"
            Else
                sSQL = String.Format("SELECT * FROM kassenbuch WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM kassenbuch;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM kassenbuch WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        ' This block sets the statement that actually runs, replacing the one chosen above. For
        ' sFelder "*" it yields the same text, e.g. "SELECT * FROM kassenbuch WHERE Mandant = 1; "
        ' for the WHERE text "Mandant = 1".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM kassenbuch;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM kassenbuch WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Dispose runs on the container when the Using block is left, whether normally or through
        ' an exception thrown while reading.
        Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If DB.Reader.HasRows = True Then
                While DB.Reader.Read() = True
                    Dim Obj As New kassenbuch
                    ' With "*" the NULL checks go by column position 0 to 22 while the values are
                    ' read by name. The table's column order must therefore match the order of the
                    ' properties as declared here; a column inserted before Kostenträger would
                    ' shift every check by one.
                    If sFelder = "*" Then
                        If DB.Reader.IsDBNull(0) = False Then
                            ' Item returns the column value as Object, which is converted
                            ' implicitly to Long. A NULL column is skipped, so Nummer stays -1 for
                            ' that row.
                            Obj.Nummer = DB.Reader.Item("Nummer")
                        End If
                        If DB.Reader.IsDBNull(1) = False Then
                            ' Dates are read with GetDateTime, so the column must hold a value the
                            ' reader can return as DateTime.
                            Obj.Datum = DB.Reader.GetDateTime("Datum")
                        End If
                        If DB.Reader.IsDBNull(2) = False Then
                            Obj.dblEinnahmenDM = DB.Reader.Item("dblEinnahmenDM")
                        End If
                        If DB.Reader.IsDBNull(3) = False Then
                            Obj.dblAusgabenDM = DB.Reader.Item("dblAusgabenDM")
                        End If
                        If DB.Reader.IsDBNull(4) = False Then
                            Obj.dblBestandDM = DB.Reader.Item("dblBestandDM")
                        End If
                        If DB.Reader.IsDBNull(5) = False Then
                            Obj.dblEinnahmenEuro = DB.Reader.Item("dblEinnahmenEuro")
                        End If
                        If DB.Reader.IsDBNull(6) = False Then
                            Obj.dblAusgabenEuro = DB.Reader.Item("dblAusgabenEuro")
                        End If
                        If DB.Reader.IsDBNull(7) = False Then
                            Obj.dblBestandEuro = DB.Reader.Item("dblBestandEuro")
                        End If
                        If DB.Reader.IsDBNull(8) = False Then
                            ' Text columns go through ToString, so a non-null value of any column
                            ' type becomes its string form.
                            Obj.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString
                        End If
                        If DB.Reader.IsDBNull(9) = False Then
                            Obj.BelegNummer = DB.Reader.Item("BelegNummer")
                        End If
                        If DB.Reader.IsDBNull(10) = False Then
                            Obj.BelegDatum = DB.Reader.GetDateTime("BelegDatum")
                        End If
                        If DB.Reader.IsDBNull(11) = False Then
                            Obj.Belegart = DB.Reader.Item("Belegart").ToString
                        End If
                        If DB.Reader.IsDBNull(12) = False Then
                            Obj.Mandant = DB.Reader.Item("Mandant")
                        End If
                        If DB.Reader.IsDBNull(13) = False Then
                            Obj.Bemerkung = DB.Reader.Item("Bemerkung").ToString
                        End If
                        If DB.Reader.IsDBNull(14) = False Then
                            Obj.Gegenkonto = DB.Reader.Item("Gegenkonto").ToString
                        End If
                        If DB.Reader.IsDBNull(15) = False Then
                            Obj.MwSt = DB.Reader.Item("MwSt").ToString
                        End If
                        If DB.Reader.IsDBNull(16) = False Then
                            Obj.Habenkonto = DB.Reader.Item("Habenkonto").ToString
                        End If
                        If DB.Reader.IsDBNull(17) = False Then
                            Obj.Ausbarverkauf = DB.Reader.Item("Ausbarverkauf").ToString
                        End If
                        If DB.Reader.IsDBNull(18) = False Then
                            Obj.TStamp = DB.Reader.GetDateTime("TStamp")
                        End If
                        If DB.Reader.IsDBNull(19) = False Then
                            Obj.ProjektNummer = DB.Reader.Item("ProjektNummer").ToString
                        End If
                        If DB.Reader.IsDBNull(20) = False Then
                            Obj.FIBU = DB.Reader.Item("FIBU")
                        End If
                        If DB.Reader.IsDBNull(21) = False Then
                            Obj.Kostenstelle = DB.Reader.Item("Kostenstelle").ToString
                        End If
                        If DB.Reader.IsDBNull(22) = False Then
                            Obj.Kostenträger = DB.Reader.Item("Kostenträger").ToString
                        End If
                    Else
                        ' Only columns named in sFelder are read. Each name is matched after Trim
                        ' against the uppercase names, so a name with an alias or function, such
                        ' as "NUMMER AS N", matches no case and is ignored. Properties for columns
                        ' not listed keep their defaults: -1 for Nummer, 0 for the other numbers,
                        ' Nothing for strings and the default Date value.
                        For Each sFeld As String In sF
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' Here the NULL check finds the column by name, so the
                                    ' column's position in the select list does not matter on this
                                    ' path.
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then
                                        Obj.Nummer = DB.Reader.Item("Nummer")
                                    End If
                                Case "DATUM"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Datum")) = False Then
                                        Obj.Datum = DB.Reader.GetDateTime("Datum")
                                    End If
                                Case "DBLEINNAHMENDM"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblEinnahmenDM")) = False Then
                                        Obj.dblEinnahmenDM = DB.Reader.Item("dblEinnahmenDM")
                                    End If
                                Case "DBLAUSGABENDM"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblAusgabenDM")) = False Then
                                        Obj.dblAusgabenDM = DB.Reader.Item("dblAusgabenDM")
                                    End If
                                Case "DBLBESTANDDM"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBestandDM")) = False Then
                                        Obj.dblBestandDM = DB.Reader.Item("dblBestandDM")
                                    End If
                                Case "DBLEINNAHMENEURO"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblEinnahmenEuro")) = False Then
                                        Obj.dblEinnahmenEuro = DB.Reader.Item("dblEinnahmenEuro")
                                    End If
                                Case "DBLAUSGABENEURO"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblAusgabenEuro")) = False Then
                                        Obj.dblAusgabenEuro = DB.Reader.Item("dblAusgabenEuro")
                                    End If
                                Case "DBLBESTANDEURO"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("dblBestandEuro")) = False Then
                                        Obj.dblBestandEuro = DB.Reader.Item("dblBestandEuro")
                                    End If
                                Case "RECHNUNGSNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer")) = False Then
                                        Obj.Rechnungsnummer = DB.Reader.Item("Rechnungsnummer").ToString
                                    End If
                                Case "BELEGNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("BelegNummer")) = False Then
                                        Obj.BelegNummer = DB.Reader.Item("BelegNummer")
                                    End If
                                Case "BELEGDATUM"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("BelegDatum")) = False Then
                                        Obj.BelegDatum = DB.Reader.GetDateTime("BelegDatum")
                                    End If
                                Case "BELEGART"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Belegart")) = False Then
                                        Obj.Belegart = DB.Reader.Item("Belegart").ToString
                                    End If
                                Case "MANDANT"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Mandant")) = False Then
                                        Obj.Mandant = DB.Reader.Item("Mandant")
                                    End If
                                Case "BEMERKUNG"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bemerkung")) = False Then
                                        Obj.Bemerkung = DB.Reader.Item("Bemerkung").ToString
                                    End If
                                Case "GEGENKONTO"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Gegenkonto")) = False Then
                                        Obj.Gegenkonto = DB.Reader.Item("Gegenkonto").ToString
                                    End If
                                Case "MWST"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("MwSt")) = False Then
                                        Obj.MwSt = DB.Reader.Item("MwSt").ToString
                                    End If
                                Case "HABENKONTO"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Habenkonto")) = False Then
                                        Obj.Habenkonto = DB.Reader.Item("Habenkonto").ToString
                                    End If
                                Case "AUSBARVERKAUF"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ausbarverkauf")) = False Then
                                        Obj.Ausbarverkauf = DB.Reader.Item("Ausbarverkauf").ToString
                                    End If
                                Case "TSTAMP"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then
                                        Obj.TStamp = DB.Reader.GetDateTime("TStamp")
                                    End If
                                Case "PROJEKTNUMMER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ProjektNummer")) = False Then
                                        Obj.ProjektNummer = DB.Reader.Item("ProjektNummer").ToString
                                    End If
                                Case "FIBU"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBU")) = False Then
                                        Obj.FIBU = DB.Reader.Item("FIBU")
                                    End If
                                Case "KOSTENSTELLE"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kostenstelle")) = False Then
                                        Obj.Kostenstelle = DB.Reader.Item("Kostenstelle").ToString
                                    End If
                                ' Matches because ToUpper also turns the umlaut into its capital
                                ' form.
                                Case "KOSTENTRÄGER"
                                    If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kostenträger")) = False Then
                                        Obj.Kostenträger = DB.Reader.Item("Kostenträger").ToString
                                    End If
                            End Select
                        Next
                    End If
                    ' Update and Delete in this class take their own Datenbank argument rather
                    ' than reading this property.
                    Obj.Database = Datenbank
                    data.Add(Obj)
                End While
            End If
        End Using

        ' Rows appear in the order the reader returns them. Unless the WHERE text ends with an
        ' ORDER BY, that order is up to the server.
        Return data

    End Function

    ''' <summary>
    ''' Escapes a text value for use between the single quotes of the statements in Update. Nothing
    ''' is passed back as Nothing, and concatenating Nothing into a String yields empty text, so a
    ''' missing Bemerkung is written as ''. Quote characters are escaped, so a value like it's stays
    ''' inside its quotes.
    ''' </summary>
    Private Shared Function Esc(ByVal sWert As String) As String
        If sWert Is Nothing Then Return sWert
        Return MySqlHelper.EscapeString(sWert)
    End Function

    ''' <summary>
    ''' Writes the object to kassenbuch and reports whether the statement took effect. An INSERT is
    ''' built only when no row has the current Nummer and AnlegenWennNeu is True. In every other
    ''' case an UPDATE keyed on Nummer is built; for a missing row with AnlegenWennNeu False, that
    ''' UPDATE matches no row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any new number is drawn, so with Nummer -1 it looks for
        ' a row numbered -1.
        Dim recExists As Boolean = altatec.Database.MySql.existsRecord("kassenbuch", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        If recExists = False And (AnlegenWennNeu = True) Then
            ' A fresh number comes from ZählerID on the given database, or on a new Database when
            ' Datenbank is Nothing. The property is set before the INSERT text is built, so the
            ' statement and the object carry the same Nummer. An object that already holds a
            ' number keeps it.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("kassenbuch")
            ' Values are written in the listed column order: doubles and dates are formatted by
            ' SqlZahl and SqlDatum, strings pass through Esc, and Long or Integer fields are
            ' concatenated directly. TStamp is not in the list, so the new row gets whatever the
            ' table supplies for that column.
            sSQL = "INSERT INTO kassenbuch(Nummer, Datum, dblEinnahmenDM, dblAusgabenDM, dblBestandDM, dblEinnahmenEuro" & _
                ", dblAusgabenEuro, dblBestandEuro, Rechnungsnummer, BelegNummer, BelegDatum, Belegart, Mandant, Bemerkung" & _
                ", Gegenkonto, MwSt, Habenkonto, Ausbarverkauf, ProjektNummer, FIBU, Kostenstelle" & _
                ", Kostenträger) " & _
            "VALUES (" & _
                          Me.Nummer & ", '" & SqlDatum(Me.Datum) & "', " & SqlZahl(Me.dblEinnahmenDM) & ", " & SqlZahl(Me.dblAusgabenDM) & ", " & SqlZahl(Me.dblBestandDM) & ", " & SqlZahl(Me.dblEinnahmenEuro) & ", " & SqlZahl(Me.dblAusgabenEuro) & ", " & SqlZahl(Me.dblBestandEuro) & ", '" & Esc(Me.Rechnungsnummer) & "', " & Me.BelegNummer & ", '" & SqlDatum(Me.BelegDatum) & "', '" & Esc(Me.Belegart) & "', " & Me.Mandant & ", '" & Esc(Me.Bemerkung) & "', '" & Esc(Me.Gegenkonto) & "', '" & Esc(Me.MwSt) & "', '" & Esc(Me.Habenkonto) & "', '" & Esc(Me.Ausbarverkauf) & "', '" & Esc(Me.ProjektNummer) & "', " & Me.FIBU & ", '" & Esc(Me.Kostenstelle) & "', '" & Esc(Me.Kostenträger) & "');"
        Else
            ' Nummer is both assigned and used in the WHERE clause with the same value, so this
            ' statement never changes a row's key. TStamp is again left out of the SET list.
            sSQL = "UPDATE kassenbuch SET Nummer = " & Me.Nummer & ", Datum = '" & SqlDatum(Me.Datum) & "', dblEinnahmenDM = " & SqlZahl(Me.dblEinnahmenDM) & ", dblAusgabenDM = " & SqlZahl(Me.dblAusgabenDM) & ", dblBestandDM = " & SqlZahl(Me.dblBestandDM) & ", dblEinnahmenEuro = " & SqlZahl(Me.dblEinnahmenEuro) & ", dblAusgabenEuro = " & SqlZahl(Me.dblAusgabenEuro) & ", dblBestandEuro = " & SqlZahl(Me.dblBestandEuro) & ", Rechnungsnummer = '" & Esc(Me.Rechnungsnummer) & "', BelegNummer = " & Me.BelegNummer & ", BelegDatum = '" & SqlDatum(Me.BelegDatum) & "', Belegart = '" & Esc(Me.Belegart) & "', Mandant = " & Me.Mandant & ", Bemerkung = '" & Esc(Me.Bemerkung) & "', Gegenkonto = '" & Esc(Me.Gegenkonto) & "', MwSt = '" & Esc(Me.MwSt) & "', Habenkonto = '" & Esc(Me.Habenkonto) & "', Ausbarverkauf = '" & Esc(Me.Ausbarverkauf) & "', ProjektNummer = '" & Esc(Me.ProjektNummer) & "', FIBU = " & Me.FIBU & ", Kostenstelle = '" & Esc(Me.Kostenstelle) & "', Kostenträger = '" & Esc(Me.Kostenträger) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        ' For a result that counts affected rows, a statement that touched no row therefore
        ' returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer only, so an object still at -1 removes only a row numbered -1. The
        ' object keeps its values, so a later Update with AnlegenWennNeu True inserts it again
        ' under the same number.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM kassenbuch WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
#End Region


End Class
