Imports altatec.Database.Database
Imports altatec.Database.MySql
Imports System.Collections.ObjectModel
Public Class teileverwaltunghistorie
    Inherits altatec.MVVM.EntitieBase
#Region " Felder"
    ''' <summary>
    ''' -1 marks an object that has no key yet. Update replaces it with a counter value before
    ''' inserting. Getteileverwaltunghistorie leaves it at -1 when the Nummer column is NULL or was
    ''' not selected.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Teilenummer As Int64
    Private _ALTATECNummer As Int64
    Private _Status As String
    Private _Bemerkungen As String
    ''' <summary>
    ''' The date-like columns (GetestetAm, AngelegtAm, GeaendertAm) are held as text. Loading stores
    ''' the reader value's ToString, and saving writes that text back as a quoted literal.
    ''' </summary>
    Private _GetestetAm As String
    Private _GetestetVon As String
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    Private _GeaendertAm As String
    Private _GeaendertVon As String
    ''' <summary>
    ''' TStamp is filled when rows are loaded, but neither the INSERT nor the UPDATE in Update
    ''' writes it.
    ''' </summary>
    Private _TStamp As Date
#End Region
#Region " Eigenschaften"
    ''' <summary>
    ''' Every property setter stores the value and then raises NotifyPropertyChanged with its own
    ''' property name, even when the value has not changed. This includes each assignment the loader
    ''' makes while copying a row.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Int64)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Teilenummer() As Int64
        Get
            Return _Teilenummer
        End Get
        Set(ByVal value As Int64)
            _Teilenummer = value
            Me.NotifyPropertyChanged("Teilenummer")
        End Set
    End Property
    Public Property ALTATECNummer() As Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Int64)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
            Me.NotifyPropertyChanged("Status")
        End Set
    End Property
    Public Property Bemerkungen() As String
        Get
            Return _Bemerkungen
        End Get
        Set(ByVal value As String)
            _Bemerkungen = value
            Me.NotifyPropertyChanged("Bemerkungen")
        End Set
    End Property
    Public Property GetestetAm() As String
        Get
            Return _GetestetAm
        End Get
        Set(ByVal value As String)
            _GetestetAm = value
            Me.NotifyPropertyChanged("GetestetAm")
        End Set
    End Property
    Public Property GetestetVon() As String
        Get
            Return _GetestetVon
        End Get
        Set(ByVal value As String)
            _GetestetVon = value
            Me.NotifyPropertyChanged("GetestetVon")
        End Set
    End Property
    Public Property AngelegtAm() As String
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal value As String)
            _AngelegtAm = value
            Me.NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property
    Public Property AngelegtVon() As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal value As String)
            _AngelegtVon = value
            Me.NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property
    Public Property GeaendertAm() As String
        Get
            Return _GeaendertAm
        End Get
        Set(ByVal value As String)
            _GeaendertAm = value
            Me.NotifyPropertyChanged("GeaendertAm")
        End Set
    End Property
    Public Property GeaendertVon() As String
        Get
            Return _GeaendertVon
        End Get
        Set(ByVal value As String)
            _GeaendertVon = value
            Me.NotifyPropertyChanged("GeaendertVon")
        End Set
    End Property
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region " Konstruktoren"
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1 and strings stay Nothing. The loader
    ''' starts each row from this constructor.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so unlike the setters it raises no change
    ''' notifications. The emisnummer argument is stored as ALTATECNummer.
    ''' </summary>
    Sub New(ByVal nummer As Int64, ByVal teilenummer As Int64, ByVal emisnummer As Int64, ByVal status As String, ByVal bemerkungen As String, ByVal getestetam As String, ByVal getestetvon As String, ByVal angelegtam As String, ByVal angelegtvon As String, ByVal geaendertam As String, ByVal geaendertvon As String, ByVal tstamp As Date)

        _Nummer = nummer
        _Teilenummer = teilenummer
        _ALTATECNummer = emisnummer
        _Status = status
        _Bemerkungen = bemerkungen
        _GetestetAm = getestetam
        _GetestetVon = getestetvon
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeaendertAm = geaendertam
        _GeaendertVon = geaendertvon
        _TStamp = tstamp
    End Sub
#End Region
#Region " Methoden"
    ''' <summary>
    ''' Runs one SELECT on teileverwaltunghistorie and copies each row into a new object; the
    ''' instance it is called on is not changed. sFelder is "*" or a comma-separated column list.
    ''' WhereBediengung is condition text without the WHERE keyword, or String.Empty for all rows.
    ''' When the query yields no rows, an empty collection is returned.
    ''' </summary>
    Public Function Getteileverwaltunghistorie(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of teileverwaltunghistorie)
        Dim OC As ObservableCollection(Of teileverwaltunghistorie) = New ObservableCollection(Of teileverwaltunghistorie)
        altatecClient.Init(Nothing)
        Dim myCommand As String = String.Empty
        ' Prepares the column names for the Select Case below: uppercased, table prefix removed,
        ' split on commas, with each piece trimmed later. Example:
        ' "teileverwaltunghistorie.Nummer, Status" gives {"NUMMER", " STATUS"}. A Nothing sFelder
        ' throws here.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("TEILEVERWALTUNGHISTORIE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                myCommand = "SELECT * FROM teileverwaltunghistorie;"
            Else
                myCommand = String.Format("SELECT * FROM teileverwaltunghistorie WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                myCommand = String.Format("SELECT {0} FROM teileverwaltunghistorie;", sFelder)
            Else
                myCommand = String.Format("SELECT {0} FROM teileverwaltunghistorie WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This is the command that gets executed. sFelder and WhereBediengung are inserted as
        ' given, so both must already be valid SQL for this table. With sFelder = "*" it reads
        ' SELECT * as well.
        If WhereBediengung = String.Empty Then
            myCommand = String.Format("SELECT {0} FROM teileverwaltunghistorie;", sFelder)
        Else
            myCommand = String.Format("SELECT {0} FROM teileverwaltunghistorie WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when reading finishes or when a cast throws
        ' partway through.
        Using container As Database.DisposableContainer = GetContainer(myCommand, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim teileverwaltunghistorie As New teileverwaltunghistorie
                    ' In the "*" branch, the NULL checks use column positions 0 to 11 while the
                    ' values are read by name. The table's column order must therefore match the
                    ' field order here, or the wrong column is tested for NULL. A NULL column
                    ' leaves its property at the default.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then
                            teileverwaltunghistorie.Nummer = CType(container.Reader("Nummer"), Int64)
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            teileverwaltunghistorie.Teilenummer = CType(container.Reader("Teilenummer"), Int64)
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            teileverwaltunghistorie.ALTATECNummer = CType(container.Reader("ALTATECNummer"), Int64)
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            teileverwaltunghistorie.Status = container.Reader("Status").ToString
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            teileverwaltunghistorie.Bemerkungen = container.Reader("Bemerkungen").ToString
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            teileverwaltunghistorie.GetestetAm = container.Reader("GetestetAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            teileverwaltunghistorie.GetestetVon = container.Reader("GetestetVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            teileverwaltunghistorie.AngelegtAm = container.Reader("AngelegtAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            teileverwaltunghistorie.AngelegtVon = container.Reader("AngelegtVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            teileverwaltunghistorie.GeaendertAm = container.Reader("GeaendertAm").ToString
                        End If
                        If Not container.Reader.IsDBNull(10) Then
                            teileverwaltunghistorie.GeaendertVon = container.Reader("GeaendertVon").ToString
                        End If
                        If Not container.Reader.IsDBNull(11) Then
                            teileverwaltunghistorie.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Only listed columns are copied, and names that match no Case are
                        ' ignored. A listed name that is missing from the result set fails in
                        ' GetOrdinal. An sFelder that is not exactly "*", such as " *", arrives
                        ' here as one entry that matches nothing, so each object keeps its
                        ' defaults.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        teileverwaltunghistorie.Nummer = CType(container.Reader("Nummer"), Int64)
                                    End If
                                Case "TEILENUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Teilenummer")) Then
                                        teileverwaltunghistorie.Teilenummer = CType(container.Reader("Teilenummer"), Int64)
                                    End If
                                ' Either spelling in the field list fills ALTATECNummer, but the
                                ' value is always read from a result column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then
                                        teileverwaltunghistorie.ALTATECNummer = CType(container.Reader("ALTATECNummer"), Int64)
                                    End If
                                Case "STATUS"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Status")) Then
                                        teileverwaltunghistorie.Status = container.Reader("Status").ToString
                                    End If
                                Case "BEMERKUNGEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bemerkungen")) Then
                                        teileverwaltunghistorie.Bemerkungen = container.Reader("Bemerkungen").ToString
                                    End If
                                Case "GETESTETAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GetestetAm")) Then
                                        teileverwaltunghistorie.GetestetAm = container.Reader("GetestetAm").ToString
                                    End If
                                Case "GETESTETVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GetestetVon")) Then
                                        teileverwaltunghistorie.GetestetVon = container.Reader("GetestetVon").ToString
                                    End If
                                Case "ANGELEGTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtAm")) Then
                                        teileverwaltunghistorie.AngelegtAm = container.Reader("AngelegtAm").ToString
                                    End If
                                Case "ANGELEGTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtVon")) Then
                                        teileverwaltunghistorie.AngelegtVon = container.Reader("AngelegtVon").ToString
                                    End If
                                Case "GEAENDERTAM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertAm")) Then
                                        teileverwaltunghistorie.GeaendertAm = container.Reader("GeaendertAm").ToString
                                    End If
                                Case "GEAENDERTVON"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GeaendertVon")) Then
                                        teileverwaltunghistorie.GeaendertVon = container.Reader("GeaendertVon").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        teileverwaltunghistorie.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each object gets the Datenbank it was read from before it is added, and
                    ' objects are added in the order the rows arrive.
                    teileverwaltunghistorie.Database = Datenbank
                    OC.Add(teileverwaltunghistorie)
                End While
            End If
        End Using
        Return OC
    End Function
    ''' <summary>
    ''' Saves this object by Nummer and returns whatever ExecuteNonQuery reports. An INSERT is built
    ''' only when existsRecord returns False and AnlegenWennNeu is True. Every other case builds an
    ''' UPDATE, which matches no row when the record is absent. Example: a new object saved with
    ''' AnlegenWennNeu = False changes nothing.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim NeuerDatensatz As Boolean = existsRecord("teileverwaltunghistorie", "Nummer", Me.Nummer, Datenbank)
        Dim xSql As String = String.Empty

        If NeuerDatensatz = False And AnlegenWennNeu = True Then
            ' A key of -1 is replaced from the counter for this table. When Datenbank is Nothing,
            ' a new Database instance is asked instead. The setter raises PropertyChanged for
            ' Nummer, and a key the caller set is kept.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("teileverwaltunghistorie")
            End If
            ' Numbers are concatenated unquoted, and text goes through SqlText inside single
            ' quotes. A Nothing string becomes '' because & treats Nothing as empty.
            xSql = "INSERT INTO teileverwaltunghistorie(Nummer, Teilenummer, ALTATECNummer, Status, Bemerkungen, GetestetAm, GetestetVon, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon) VALUES (" & Nummer & ", " & Teilenummer & ", " & ALTATECNummer & ", '" & SqlText(Status) & "', '" & SqlText(Bemerkungen) & "', '" & SqlText(GetestetAm) & "', '" & SqlText(GetestetVon) & "', '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlText(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "');"
        Else
            ' Nummer appears in SET and in WHERE with the same value, so the key never changes.
            ' All other listed columns are overwritten, including any that a partial load left at
            ' their defaults.
            xSql = "UPDATE teileverwaltunghistorie SET Nummer = " & Nummer & ", Teilenummer = " & Teilenummer & ", ALTATECNummer = " & ALTATECNummer & ", Status = '" & SqlText(Status) & "', Bemerkungen = '" & SqlText(Bemerkungen) & "', GetestetAm = '" & SqlText(GetestetAm) & "', GetestetVon = '" & SqlText(GetestetVon) & "', AngelegtAm = '" & SqlText(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeaendertAm = '" & SqlText(GeaendertAm) & "', GeaendertVon = '" & SqlText(GeaendertVon) & "' WHERE Nummer = " & Nummer & ";"
        End If
        Return ExecuteNonQuery(xSql, Datenbank)
    End Function
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Removes the rows whose Nummer equals this object's key. For an object that was never
        ' saved, this targets Nummer = -1.
        Dim xCommand As String = "DELETE FROM teileverwaltunghistorie WHERE Nummer = " & Nummer
        Return ExecuteNonQuery(xCommand, Datenbank)
    End Function
    ''' <summary>
    ''' Escapes text for a single-quoted MySQL literal by doubling backslashes and single quotes.
    ''' Example: it's C:\temp becomes it''s C:\\temp. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
#End Region
End Class
