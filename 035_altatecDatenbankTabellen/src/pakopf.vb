Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.Database
Imports altatec.Options

''' <summary>
''' Maps rows of the MySQL table pakopf to a bindable entity and writes single rows back. Getpakopf
''' runs a SELECT over the requested columns and an optional WHERE clause. It copies each non-null
''' column into a fresh instance through the property setters and returns the instances in an
''' ObservableCollection, each tagged with the database it was read from. Update looks up Nummer to
''' choose between INSERT and UPDATE, and draws a new Nummer from the database counter when the
''' instance still holds -1. Delete removes the row with the current Nummer; in every statement text
''' values go through SqlText and numbers are concatenated directly.
''' </summary>
Public Class pakopf
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks an instance that has no row number yet; Update replaces it with a counter value
    ''' before inserting, so new objects must keep this default until saved.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _PATextIntern As String
    Private _Abgeschlossen As Integer
    Private _Gedruckt As Integer
    ''' <summary>
    ''' Date fields that are never loaded or set keep the Date default of 1 January 0001, and Update
    ''' still writes them through SqlDatum.
    ''' </summary>
    Private _Gedruckt_Am As Date
    Private _Lagerzugang As Integer
    Private _Lagerabgang As Integer
    Private _Geändert_Von As String
    Private _Geändert_Am As Date
    Private _Angelegt_Von As String
    Private _Angelegt_Am As Date
    Private _Bemerkung As String
    Private _InterneArtikelnummer As Long
    Private _ArtikelnummerKunde As String
    Private _Artikelbezeichnung As String
    ''' <summary>
    ''' Quantity is kept as text, so Update writes it quoted and escaped rather than as a number.
    ''' </summary>
    Private _Menge As String
    Private _MengenEinheit As String
    Private _AuftragsNummer As String
    Private _IAuftragPosNo As Long
    ''' <summary>
    ''' Completion, delivery and production dates are held as strings, unlike the Date fields, and
    ''' are read with ToString and written back through SqlText.
    ''' </summary>
    Private _Fertigstellungstermin As String
    Private _TStamp As DateTime
    ''' <summary>
    ''' Filled from the constructor parameter emisnummer; Getpakopf also accepts EMISNUMMER as a
    ''' field name for this column.
    ''' </summary>
    Private _ALTATECNummer As String
    Private _Kundennummer As String
    Private _Firmenbezeeichnung As String
    Private _Monteur As String
    Private _AnvisiertesLieferdatum As String
    Private _Produktionsdatum As String

    ''' <summary>
    ''' Used by Getpakopf for every row read, so a loaded object starts with Nummer -1 and only gets
    ''' the columns that were selected and not null.
    ''' </summary>
    Public Sub New()

        MyBase.New

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly instead of the properties, so constructing an object
    ''' raises no change notifications. The parameter emisnummer ends up in ALTATECNummer.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal patextintern As String, ByVal abgeschlossen As Integer, ByVal gedruckt As Integer, ByVal gedruckt_am As Date, ByVal lagerzugang As Integer, ByVal lagerabgang As Integer, ByVal geändert_von As String, ByVal geändert_am As Date, ByVal angelegt_von As String, ByVal angelegt_am As Date, ByVal bemerkung As String, ByVal interneartikelnummer As Long, ByVal artikelnummerkunde As String, ByVal artikelbezeichnung As String, ByVal menge As String, ByVal mengeneinheit As String, ByVal auftragsnummer As String, ByVal iauftragposno As Long, ByVal fertigstellungstermin As String, ByVal tstamp As Date, ByVal emisnummer As String, ByVal kundennummer As String, ByVal firmenbezeeichnung As String, ByVal monteur As String, ByVal anvisierteslieferdatum As String, ByVal produktionsdatum As String)

        Me._Nummer = nummer
        Me._PATextIntern = patextintern
        Me._Abgeschlossen = abgeschlossen
        Me._Gedruckt = gedruckt
        Me._Gedruckt_Am = gedruckt_am
        Me._Lagerzugang = lagerzugang
        Me._Lagerabgang = lagerabgang
        Me._Geändert_Von = geändert_von
        Me._Geändert_Am = geändert_am
        Me._Angelegt_Von = angelegt_von
        Me._Angelegt_Am = angelegt_am
        Me._Bemerkung = bemerkung
        Me._InterneArtikelnummer = interneartikelnummer
        Me._ArtikelnummerKunde = artikelnummerkunde
        Me._Artikelbezeichnung = artikelbezeichnung
        Me._Menge = menge
        Me._MengenEinheit = mengeneinheit
        Me._AuftragsNummer = auftragsnummer
        Me._IAuftragPosNo = iauftragposno
        Me._Fertigstellungstermin = fertigstellungstermin
        Me._TStamp = tstamp
        Me._ALTATECNummer = emisnummer
        Me._Kundennummer = kundennummer
        Me._Firmenbezeeichnung = firmenbezeeichnung
        Me._Monteur = monteur
        Me._AnvisiertesLieferdatum = anvisierteslieferdatum
        Me._Produktionsdatum = produktionsdatum

    End Sub

    ''' <summary>
    ''' Primary key used by Update for the existence check and WHERE clause and by Delete. Like
    ''' every property here, the setter raises NotifyPropertyChanged with its own name on each
    ''' assignment, even when the value is unchanged.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property PATextIntern As String
        Get
            Return _PATextIntern
        End Get
        Set(value As String)
            _PATextIntern = value
            Me.NotifyPropertyChanged("PATextIntern")
        End Set
    End Property
    ''' <summary>
    ''' Stored as Integer and concatenated into SQL unquoted; Getpakopf fills it by implicit
    ''' conversion of the reader value.
    ''' </summary>
    Public Property Abgeschlossen As Integer
        Get
            Return _Abgeschlossen
        End Get
        Set(value As Integer)
            _Abgeschlossen = value
            Me.NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag written unquoted by Update; its date counterpart Gedruckt_Am is a separate Date
    ''' column.
    ''' </summary>
    Public Property Gedruckt As Integer
        Get
            Return _Gedruckt
        End Get
        Set(value As Integer)
            _Gedruckt = value
            Me.NotifyPropertyChanged("Gedruckt")
        End Set
    End Property
    Public Property Gedruckt_Am As Date
        Get
            Return _Gedruckt_Am
        End Get
        Set(value As Date)
            _Gedruckt_Am = value
            Me.NotifyPropertyChanged("Gedruckt_Am")
        End Set
    End Property
    Public Property Lagerzugang As Integer
        Get
            Return _Lagerzugang
        End Get
        Set(value As Integer)
            _Lagerzugang = value
            Me.NotifyPropertyChanged("Lagerzugang")
        End Set
    End Property
    Public Property Lagerabgang As Integer
        Get
            Return _Lagerabgang
        End Get
        Set(value As Integer)
            _Lagerabgang = value
            Me.NotifyPropertyChanged("Lagerabgang")
        End Set
    End Property
    Public Property Geändert_Von As String
        Get
            Return _Geändert_Von
        End Get
        Set(value As String)
            _Geändert_Von = value
            Me.NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property
    Public Property Geändert_Am As Date
        Get
            Return _Geändert_Am
        End Get
        Set(value As Date)
            _Geändert_Am = value
            Me.NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property
    Public Property Angelegt_Von As String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As String)
            _Angelegt_Von = value
            Me.NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property
    Public Property Angelegt_Am As Date
        Get
            Return _Angelegt_Am
        End Get
        Set(value As Date)
            _Angelegt_Am = value
            Me.NotifyPropertyChanged("Angelegt_Am")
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
    Public Property InterneArtikelnummer As Long
        Get
            Return _InterneArtikelnummer
        End Get
        Set(value As Long)
            _InterneArtikelnummer = value
            Me.NotifyPropertyChanged("InterneArtikelnummer")
        End Set
    End Property
    Public Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(value As String)
            _ArtikelnummerKunde = value
            Me.NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property
    Public Property Artikelbezeichnung As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(value As String)
            _Artikelbezeichnung = value
            Me.NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property
    Public Property Menge As String
        Get
            Return _Menge
        End Get
        Set(value As String)
            _Menge = value
            Me.NotifyPropertyChanged("Menge")
        End Set
    End Property
    Public Property MengenEinheit As String
        Get
            Return _MengenEinheit
        End Get
        Set(value As String)
            _MengenEinheit = value
            Me.NotifyPropertyChanged("MengenEinheit")
        End Set
    End Property
    Public Property AuftragsNummer As String
        Get
            Return _AuftragsNummer
        End Get
        Set(value As String)
            _AuftragsNummer = value
            Me.NotifyPropertyChanged("AuftragsNummer")
        End Set
    End Property
    ''' <summary>
    ''' Long written unquoted by Update, so any value, including 0, lands in the column as a number.
    ''' </summary>
    Public Property IAuftragPosNo As Long
        Get
            Return _IAuftragPosNo
        End Get
        Set(value As Long)
            _IAuftragPosNo = value
            Me.NotifyPropertyChanged("IAuftragPosNo")
        End Set
    End Property
    Public Property Fertigstellungstermin As String
        Get
            Return _Fertigstellungstermin
        End Get
        Set(value As String)
            _Fertigstellungstermin = value
            Me.NotifyPropertyChanged("Fertigstellungstermin")
        End Set
    End Property
    ''' <summary>
    ''' Read by Getpakopf from column 20 or by name, but not part of either column list built in
    ''' Update.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property ALTATECNummer As String
        Get
            Return _ALTATECNummer
        End Get
        Set(value As String)
            _ALTATECNummer = value
            Me.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property Kundennummer As String
        Get
            Return _Kundennummer
        End Get
        Set(value As String)
            _Kundennummer = value
            Me.NotifyPropertyChanged("Kundennummer")
        End Set
    End Property
    Public Property Firmenbezeeichnung As String
        Get
            Return _Firmenbezeeichnung
        End Get
        Set(value As String)
            _Firmenbezeeichnung = value
            Me.NotifyPropertyChanged("Firmenbezeeichnung")
        End Set
    End Property
    Public Property Monteur As String
        Get
            Return _Monteur
        End Get
        Set(value As String)
            _Monteur = value
            Me.NotifyPropertyChanged("Monteur")
        End Set
    End Property
    Public Property AnvisiertesLieferdatum As String
        Get
            Return _AnvisiertesLieferdatum
        End Get
        Set(value As String)
            _AnvisiertesLieferdatum = value
            Me.NotifyPropertyChanged("AnvisiertesLieferdatum")
        End Set
    End Property
    Public Property Produktionsdatum As String
        Get
            Return _Produktionsdatum
        End Get
        Set(value As String)
            _Produktionsdatum = value
            Me.NotifyPropertyChanged("Produktionsdatum")
        End Set
    End Property

    ''' <summary>
    ''' Uses no state of the instance it is called on, so any instance, even a fresh one, can serve
    ''' as the loader. sFelder is either "*" or a comma-separated column list that is spliced
    ''' verbatim into the SELECT. WhereBediengung is appended after WHERE unless it is empty. An
    ''' empty result gives an empty collection, never Nothing.
    ''' </summary>
    Public Function Getpakopf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of pakopf)

        Dim pakopfCol As New ObservableCollection(Of pakopf)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty

        ' Normalises the field list for the Select Case below. Example: "pakopf.Nummer, Menge"
        ' becomes "PAKOPF.NUMMER, MENGE", then "NUMMER, MENGE", then the entries "NUMMER" and "
        ' MENGE", which are trimmed later. Because ToUpper runs first, any casing of the "pakopf."
        ' prefix is removed. For "*" the array is just {"*"} and goes unused.
        Dim arrFeld As String() = Split(sFelder.ToUpper.Replace("PAKOPF.", ""), ",")

        ' Chooses the statement text from the field list and the optional condition; an empty
        ' WhereBediengung omits the WHERE clause entirely.
        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM pakopf;"
            Else
                sSQL = "SELECT * FROM pakopf WHERE " & WhereBediengung & "; "
            End If

        Else

            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM pakopf;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM pakopf WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        ' Rebuilds sSQL from the same inputs, and the result is the statement that is run. With
        ' sFelder "*" the formatted text is identical to the literal built above, e.g. "SELECT *
        ' FROM pakopf;".
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM pakopf;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM pakopf WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, with its reader, when the loop ends or an
        ' exception leaves the block.
        Using ct As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            ' With no rows the loop is skipped and the empty collection is returned.
            If ct.Reader.HasRows = True Then

                While ct.Reader.Read

                    ' A new object per row keeps Nummer at -1 unless the Nummer column is selected
                    ' and not null.
                    Dim pakopfIn As New pakopf

                    ' The "*" path checks nulls by column position 0 to 26 but reads values by
                    ' name, so it relies on the table's physical column order matching the order
                    ' listed here.
                    If sFelder = "*" Then

                        If Not ct.Reader.IsDBNull(0) Then
                            ' Item returns Object; the assignment relies on VB's implicit
                            ' conversion into the Long property and fails if the stored value
                            ' cannot convert.
                            pakopfIn.Nummer = ct.Reader.Item("Nummer")
                        End If

                        If Not ct.Reader.IsDBNull(1) Then
                            pakopfIn.PATextIntern = ct.Reader.Item("PATextIntern").ToString
                        End If

                        If Not ct.Reader.IsDBNull(2) Then
                            pakopfIn.Abgeschlossen = ct.Reader.Item("Abgeschlossen")
                        End If

                        If Not ct.Reader.IsDBNull(3) Then
                            pakopfIn.Gedruckt = ct.Reader.Item("Gedruckt")
                        End If

                        If Not ct.Reader.IsDBNull(4) Then
                            ' GetDateTime by name returns a DateTime for the Date property; the
                            ' null check above is required because it cannot convert DBNull.
                            pakopfIn.Gedruckt_Am = ct.Reader.GetDateTime("Gedruckt_Am")
                        End If

                        If Not ct.Reader.IsDBNull(5) Then
                            pakopfIn.Lagerzugang = ct.Reader.Item("Lagerzugang")
                        End If

                        If Not ct.Reader.IsDBNull(6) Then
                            pakopfIn.Lagerabgang = ct.Reader.Item("Lagerabgang")
                        End If

                        If Not ct.Reader.IsDBNull(7) Then
                            pakopfIn.Geändert_Von = ct.Reader.Item("Geändert_Von").ToString
                        End If

                        If Not ct.Reader.IsDBNull(8) Then
                            pakopfIn.Geändert_Am = ct.Reader.GetDateTime("Geändert_Am")
                        End If

                        If Not ct.Reader.IsDBNull(9) Then
                            pakopfIn.Angelegt_Von = ct.Reader.Item("Angelegt_Von").ToString
                        End If

                        If Not ct.Reader.IsDBNull(10) Then
                            pakopfIn.Angelegt_Am = ct.Reader.GetDateTime("Angelegt_Am")
                        End If

                        If Not ct.Reader.IsDBNull(11) Then
                            pakopfIn.Bemerkung = ct.Reader.Item("Bemerkung").ToString
                        End If

                        If Not ct.Reader.IsDBNull(12) Then
                            pakopfIn.InterneArtikelnummer = ct.Reader.Item("InterneArtikelnummer")
                        End If

                        If Not ct.Reader.IsDBNull(13) Then
                            pakopfIn.ArtikelnummerKunde = ct.Reader.Item("ArtikelnummerKunde").ToString
                        End If

                        If Not ct.Reader.IsDBNull(14) Then
                            pakopfIn.Artikelbezeichnung = ct.Reader.Item("Artikelbezeichnung").ToString
                        End If

                        If Not ct.Reader.IsDBNull(15) Then
                            pakopfIn.Menge = ct.Reader.Item("Menge").ToString
                        End If

                        If Not ct.Reader.IsDBNull(16) Then
                            pakopfIn.MengenEinheit = ct.Reader.Item("MengenEinheit").ToString
                        End If

                        If Not ct.Reader.IsDBNull(17) Then
                            pakopfIn.AuftragsNummer = ct.Reader.Item("AuftragsNummer").ToString
                        End If

                        If Not ct.Reader.IsDBNull(18) Then
                            pakopfIn.IAuftragPosNo = ct.Reader.Item("IAuftragPosNo")
                        End If

                        If Not ct.Reader.IsDBNull(19) Then
                            pakopfIn.Fertigstellungstermin = ct.Reader.Item("Fertigstellungstermin").ToString
                        End If

                        If Not ct.Reader.IsDBNull(20) Then
                            ' Position 20 must be the TStamp column for the null check to guard
                            ' the right value.
                            pakopfIn.TStamp = ct.Reader.GetDateTime("TStamp")
                        End If

                        If Not ct.Reader.IsDBNull(21) Then
                            pakopfIn.ALTATECNummer = ct.Reader.Item("ALTATECNummer").ToString
                        End If

                        If Not ct.Reader.IsDBNull(22) Then
                            pakopfIn.Kundennummer = ct.Reader.Item("Kundennummer").ToString
                        End If

                        If Not ct.Reader.IsDBNull(23) Then
                            pakopfIn.Firmenbezeeichnung = ct.Reader.Item("Firmenbezeeichnung").ToString
                        End If

                        If Not ct.Reader.IsDBNull(24) Then
                            pakopfIn.Monteur = ct.Reader.Item("Monteur").ToString
                        End If

                        If Not ct.Reader.IsDBNull(25) Then
                            pakopfIn.AnvisiertesLieferdatum = ct.Reader.Item("AnvisiertesLieferdatum").ToString
                        End If

                        If Not ct.Reader.IsDBNull(26) Then
                            pakopfIn.Produktionsdatum = ct.Reader.Item("Produktionsdatum").ToString
                        End If

                    Else

                        ' Only names listed in sFelder are copied; entries that match no Case,
                        ' such as expressions or aliased columns, are silently ignored.
                        For Each sField As String In arrFeld

                            ' Trim removes the spaces left after splitting on commas, so "Nummer,
                            ' Menge" and "Nummer,Menge" behave alike.
                            Select Case sField.Trim

                                Case "NUMMER"
                                    ' GetOrdinal needs the column name to be present in the result
                                    ' set, and the same name is then used to read the value.
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Nummer")) Then
                                        pakopfIn.Nummer = ct.Reader.Item("Nummer")
                                    End If

                                Case "PATEXTINTERN"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("PATextIntern")) Then
                                        pakopfIn.PATextIntern = ct.Reader.Item("PATextIntern").ToString
                                    End If

                                Case "ABGESCHLOSSEN"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Abgeschlossen")) Then
                                        pakopfIn.Abgeschlossen = ct.Reader.Item("Abgeschlossen")
                                    End If

                                Case "GEDRUCKT"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Gedruckt")) Then
                                        pakopfIn.Gedruckt = ct.Reader.Item("Gedruckt")
                                    End If

                                Case "GEDRUCKT_AM"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Gedruckt_Am")) Then
                                        pakopfIn.Gedruckt_Am = ct.Reader.GetDateTime("Gedruckt_Am")
                                    End If

                                Case "LAGERZUGANG"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Lagerzugang")) Then
                                        pakopfIn.Lagerzugang = ct.Reader.Item("Lagerzugang")
                                    End If

                                Case "LAGERABGANG"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Lagerabgang")) Then
                                        pakopfIn.Lagerabgang = ct.Reader.Item("Lagerabgang")
                                    End If

                                ' The label uses the upper-case umlaut because the field list was
                                ' passed through ToUpper; "Geändert_Von" in sFelder becomes
                                ' "GEÄNDERT_VON".
                                Case "GEÄNDERT_VON"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Geändert_Von")) Then
                                        pakopfIn.Geändert_Von = ct.Reader.Item("Geändert_Von").ToString
                                    End If

                                Case "GEÄNDERT_AM"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Geändert_Am")) Then
                                        pakopfIn.Geändert_Am = ct.Reader.GetDateTime("Geändert_Am")
                                    End If

                                Case "ANGELEGT_VON"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Angelegt_Von")) Then
                                        pakopfIn.Angelegt_Von = ct.Reader.Item("Angelegt_Von").ToString
                                    End If

                                Case "ANGELEGT_AM"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Angelegt_Am")) Then
                                        pakopfIn.Angelegt_Am = ct.Reader.GetDateTime("Angelegt_Am")
                                    End If

                                Case "BEMERKUNG"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Bemerkung")) Then
                                        pakopfIn.Bemerkung = ct.Reader.Item("Bemerkung").ToString
                                    End If

                                Case "INTERNEARTIKELNUMMER"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("InterneArtikelnummer")) Then
                                        pakopfIn.InterneArtikelnummer = ct.Reader.Item("InterneArtikelnummer")
                                    End If

                                Case "ARTIKELNUMMERKUNDE"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("ArtikelnummerKunde")) Then
                                        pakopfIn.ArtikelnummerKunde = ct.Reader.Item("ArtikelnummerKunde").ToString
                                    End If

                                Case "ARTIKELBEZEICHNUNG"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Artikelbezeichnung")) Then
                                        pakopfIn.Artikelbezeichnung = ct.Reader.Item("Artikelbezeichnung").ToString
                                    End If

                                Case "MENGE"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Menge")) Then
                                        pakopfIn.Menge = ct.Reader.Item("Menge").ToString
                                    End If

                                Case "MENGENEINHEIT"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("MengenEinheit")) Then
                                        pakopfIn.MengenEinheit = ct.Reader.Item("MengenEinheit").ToString
                                    End If

                                Case "AUFTRAGSNUMMER"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("AuftragsNummer")) Then
                                        pakopfIn.AuftragsNummer = ct.Reader.Item("AuftragsNummer").ToString
                                    End If

                                Case "IAUFTRAGPOSNO"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("IAuftragPosNo")) Then
                                        pakopfIn.IAuftragPosNo = ct.Reader.Item("IAuftragPosNo")
                                    End If

                                Case "FERTIGSTELLUNGSTERMIN"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Fertigstellungstermin")) Then
                                        pakopfIn.Fertigstellungstermin = ct.Reader.Item("Fertigstellungstermin").ToString
                                    End If

                                Case "TSTAMP"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("TStamp")) Then
                                        pakopfIn.TStamp = ct.Reader.GetDateTime("TStamp")
                                    End If

                                ' Both spellings read the same column ALTATECNummer, so either may
                                ' appear in sFelder.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("ALTATECNummer")) Then
                                        pakopfIn.ALTATECNummer = ct.Reader.Item("ALTATECNummer").ToString
                                    End If

                                Case "KUNDENNUMMER"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Kundennummer")) Then
                                        pakopfIn.Kundennummer = ct.Reader.Item("Kundennummer").ToString
                                    End If

                                Case "FIRMENBEZEEICHNUNG"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Firmenbezeeichnung")) Then
                                        pakopfIn.Firmenbezeeichnung = ct.Reader.Item("Firmenbezeeichnung").ToString
                                    End If

                                Case "MONTEUR"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Monteur")) Then
                                        pakopfIn.Monteur = ct.Reader.Item("Monteur").ToString
                                    End If

                                Case "ANVISIERTESLIEFERDATUM"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("AnvisiertesLieferdatum")) Then
                                        pakopfIn.AnvisiertesLieferdatum = ct.Reader.Item("AnvisiertesLieferdatum").ToString
                                    End If

                                Case "PRODUKTIONSDATUM"
                                    If Not ct.Reader.IsDBNull(ct.Reader.GetOrdinal("Produktionsdatum")) Then
                                        pakopfIn.Produktionsdatum = ct.Reader.Item("Produktionsdatum").ToString
                                    End If

                            End Select

                        Next

                    End If

                    ' Each object remembers the database it came from, assigned after all column
                    ' values are copied.
                    pakopfIn.Database = Datenbank
                    pakopfCol.Add(pakopfIn)

                End While

            End If

        End Using

        ' The collection holds the rows in the order the reader returned them.
        Return pakopfCol

    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string before escaping, so null properties are stored as ''
    ''' rather than NULL. MySqlHelper.EscapeString backslash-escapes quote characters, e.g. Ma'ss
    ''' becomes Ma\'ss, keeping the value inside the surrounding single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String

        Return MySqlHelper.EscapeString(If(value, String.Empty))

    End Function

    ''' <summary>
    ''' Saves the current property values as one row keyed by Nummer. With AnlegenWennNeu True a
    ''' missing row is inserted; otherwise an UPDATE is issued. The returned Boolean reflects the
    ''' ExecuteNonQuery result.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Looks up the table by the current Nummer; this must happen before a new number is drawn,
        ' so an object still at -1 is checked against -1.
        Dim ExistRecord As Boolean = altatec.Database.MySql.existsRecord("pakopf", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' INSERT runs only when no row exists and creation is allowed. Every other case builds an
        ' UPDATE, including a missing row with AnlegenWennNeu False, and that UPDATE matches no
        ' row then. The UPDATE also sets Nummer to its own value and filters on it. TStamp is not
        ' in either column list.
        If ExistRecord = False And AnlegenWennNeu = True Then

            ' Only the -1 marker triggers numbering; an object given an explicit Nummer is
            ' inserted under that number.
            If Nummer = -1 Then
                ' If Datenbank is Nothing, the If operator supplies a newly constructed Database
                ' and takes its counter for "pakopf". The assignment goes through the property
                ' setter, so bindings see the new number before the INSERT runs.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("pakopf")
            End If

            'INSERT
            sSQL = "INSERT INTO pakopf(Nummer, PATextIntern, Abgeschlossen, Gedruckt, Gedruckt_Am, Lagerzugang, Lagerabgang, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, Bemerkung, InterneArtikelnummer, ArtikelnummerKunde, Artikelbezeichnung, Menge, MengenEinheit, AuftragsNummer, IAuftragPosNo, Fertigstellungstermin, ALTATECNummer, Kundennummer, Firmenbezeeichnung, Monteur, AnvisiertesLieferdatum, Produktionsdatum) VALUES (" &
            Nummer &
            ", '" & SqlText(PATextIntern) &
            "', " & Abgeschlossen &
            ", " & Gedruckt &
            ", '" & SqlDatum(Gedruckt_Am) & "'" &
            ", " & Lagerzugang &
            ", " & Lagerabgang &
            ", '" & SqlText(Geändert_Von) &
            "', '" & SqlDatum(Geändert_Am) & "'" &
            ", '" & SqlText(Angelegt_Von) &
            "', '" & SqlDatum(Angelegt_Am) & "'" &
            ", '" & SqlText(Bemerkung) &
            "', " & InterneArtikelnummer &
            ", '" & SqlText(ArtikelnummerKunde) &
            "', '" & SqlText(Artikelbezeichnung) &
            "', '" & SqlText(Menge) &
            "', '" & SqlText(MengenEinheit) &
            "', '" & SqlText(AuftragsNummer) &
            "', " & IAuftragPosNo &
            ", '" & SqlText(Fertigstellungstermin) &
            "', '" & SqlText(ALTATECNummer) &
            "', '" & SqlText(Kundennummer) &
            "', '" & SqlText(Firmenbezeeichnung) &
            "', '" & SqlText(Monteur) &
            "', '" & SqlText(AnvisiertesLieferdatum) &
            "', '" & SqlText(Produktionsdatum) &
            "');"
        Else
            'Update
            sSQL = "UPDATE pakopf SET " &
            "Nummer = " & Nummer &
            ", PATextIntern = '" & SqlText(PATextIntern) &
            "', Abgeschlossen = " & Abgeschlossen &
            ", Gedruckt = " & Gedruckt &
            ", Gedruckt_Am = '" & SqlDatum(Gedruckt_Am) & "'" &
            ", Lagerzugang = " & Lagerzugang &
            ", Lagerabgang = " & Lagerabgang &
            ", Geändert_Von = '" & SqlText(Geändert_Von) &
            "', Geändert_Am = '" & SqlDatum(Geändert_Am) & "'" &
            ", Angelegt_Von = '" & SqlText(Angelegt_Von) &
            "', Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "'" &
            ", Bemerkung = '" & SqlText(Bemerkung) &
            "', InterneArtikelnummer = " & InterneArtikelnummer &
            ", ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) &
            "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) &
            "', Menge = '" & SqlText(Menge) &
            "', MengenEinheit = '" & SqlText(MengenEinheit) &
            "', AuftragsNummer = '" & SqlText(AuftragsNummer) &
            "', IAuftragPosNo = " & IAuftragPosNo &
            ", Fertigstellungstermin = '" & SqlText(Fertigstellungstermin) &
            "', ALTATECNummer = '" & SqlText(ALTATECNummer) &
            "', Kundennummer = '" & SqlText(Kundennummer) &
            "', Firmenbezeeichnung = '" & SqlText(Firmenbezeeichnung) &
            "', Monteur = '" & SqlText(Monteur) &
            "', AnvisiertesLieferdatum = '" & SqlText(AnvisiertesLieferdatum) &
            "', Produktionsdatum = '" & SqlText(Produktionsdatum) &
            "' WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean maps a numeric result of 0 to False and any other number to True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Deletes by the current Nummer; an object still at -1 targets Nummer = -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Nummer is concatenated unquoted as a number; the result is converted to Boolean exactly
        ' as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM pakopf WHERE Nummer = " & Nummer, Datenbank))

    End Function

End Class
