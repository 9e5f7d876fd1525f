Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatecClient = altatec.altatecClientCoreModule
Imports altatec.Database
Imports altatec.Options
Imports altatec.MVVM

''' <summary>
''' Maps rows of the MySQL table tempbuyedarticles to objects that raise property-change
''' notifications, and writes them back. Gettempbuyedarticles builds a SELECT from a caller-given
''' column list and WHERE text. It then fills one new object per row through the property setters
''' and gathers them in an ObservableCollection. Update chooses between INSERT and UPDATE by
''' checking whether a row with the current Nummer exists, and draws a fresh number from ZählerID
''' while Nummer is still -1; Delete removes the row by Nummer. Nummer is the key all three methods
''' share, and their SQL goes through altatec.Database.MySql with the passed Database.
''' </summary>
Public Class tempbuyedarticles
    Inherits EntitieBase


    ''' <summary>
    ''' Starts at -1 as the "no key yet" marker; Update replaces it with a new counter value before
    ''' inserting, so an object from the parameterless constructor gets its number on first save.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Auftragsnummer As String
    Private _AufNummer As Long
    ''' <summary>
    ''' Date fields left unset keep Date.MinValue, and Update writes that value through SqlDatum
    ''' like any other date.
    ''' </summary>
    Private _Liefertag As Date
    Private _RngDruckDatum As Date
    Private _Rechnungsnummer As String
    Private _Angelegt_Am As Date
    Private _ArtikelNummerKunde As String
    Private _ArtNummer As Long
    Private _ArtBezKurz As String
    Private _Artikelbezeichnung As String
    Private _dblEKEuro As Double
    Private _dblRabatt As Double
    Private _dblEinzelPreisEuro As Double
    Private _dblTempMenge As Double
    Private _Menge As Double
    Private _Computer As String
    Private _TStamp As Date

    ''' <summary>
    ''' Leaves every field at its default and Nummer at -1, which is the state Gettempbuyedarticles
    ''' starts from before copying the columns of a row.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the fields directly instead of through the properties, so building an object this
    ''' way raises no NotifyPropertyChanged events.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal auftragsnummer As String, ByVal aufnummer As Long, ByVal liefertag As Date, ByVal rngdruckdatum As Date, ByVal rechnungsnummer As String, ByVal angelegt_am As Date, ByVal artikelnummerkunde As String, ByVal artnummer As Long, ByVal artbezkurz As String, ByVal artikelbezeichnung As String, ByVal dblekeuro As Double, ByVal dblrabatt As Double, ByVal dbleinzelpreiseuro As Double, ByVal dbltempmenge As Double, ByVal menge As Double, ByVal computer As String, ByVal tstamp As Date)
        _Nummer = nummer
        _Auftragsnummer = auftragsnummer
        _AufNummer = aufnummer
        _Liefertag = liefertag
        _RngDruckDatum = rngdruckdatum
        _Rechnungsnummer = rechnungsnummer
        _Angelegt_Am = angelegt_am
        _ArtikelNummerKunde = artikelnummerkunde
        _ArtNummer = artnummer
        _ArtBezKurz = artbezkurz
        _Artikelbezeichnung = artikelbezeichnung
        _dblEKEuro = dblekeuro
        _dblRabatt = dblrabatt
        _dblEinzelPreisEuro = dbleinzelpreiseuro
        _dblTempMenge = dbltempmenge
        _Menge = menge
        _Computer = computer
        _TStamp = tstamp
    End Sub

#Region "Getter/Setter"

    ''' <summary>
    ''' Each property in this region stores its value and then raises NotifyPropertyChanged with its
    ''' own name, even when the new value equals the old one, so bound views refresh on every
    ''' assignment.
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

    Public Property Auftragsnummer() As String
        Get
            Return _Auftragsnummer
        End Get
        Set(ByVal value As String)
            _Auftragsnummer = value
            NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property

    Public Property AufNummer() As Long
        Get
            Return _AufNummer
        End Get
        Set(ByVal value As Long)
            _AufNummer = value
            NotifyPropertyChanged("AufNummer")
        End Set
    End Property

    Public Property Liefertag() As Date
        Get
            Return _Liefertag
        End Get
        Set(ByVal value As Date)
            _Liefertag = value
            NotifyPropertyChanged("Liefertag")
        End Set
    End Property

    Public Property RngDruckDatum() As Date
        Get
            Return _RngDruckDatum
        End Get
        Set(ByVal value As Date)
            _RngDruckDatum = value
            NotifyPropertyChanged("RngDruckDatum")
        End Set
    End Property

    Public Property Rechnungsnummer() As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(ByVal value As String)
            _Rechnungsnummer = value
            NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property

    Public Property Angelegt_Am() As Date
        Get
            Return _Angelegt_Am
        End Get
        Set(ByVal value As Date)
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property

    Public Property ArtikelNummerKunde() As String
        Get
            Return _ArtikelNummerKunde
        End Get
        Set(ByVal value As String)
            _ArtikelNummerKunde = value
            NotifyPropertyChanged("ArtikelNummerKunde")
        End Set
    End Property

    Public Property ArtNummer() As Long
        Get
            Return _ArtNummer
        End Get
        Set(ByVal value As Long)
            _ArtNummer = value
            NotifyPropertyChanged("ArtNummer")
        End Set
    End Property

    Public Property ArtBezKurz() As String
        Get
            Return _ArtBezKurz
        End Get
        Set(ByVal value As String)
            _ArtBezKurz = value
            NotifyPropertyChanged("ArtBezKurz")
        End Set
    End Property

    Public Property Artikelbezeichnung() As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(ByVal value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Public Property dblEKEuro() As Double
        Get
            Return _dblEKEuro
        End Get
        Set(ByVal value As Double)
            _dblEKEuro = value
            NotifyPropertyChanged("dblEKEuro")
        End Set
    End Property

    Public Property dblRabatt() As Double
        Get
            Return _dblRabatt
        End Get
        Set(ByVal value As Double)
            _dblRabatt = value
            NotifyPropertyChanged("dblRabatt")
        End Set
    End Property

    Public Property dblEinzelPreisEuro() As Double
        Get
            Return _dblEinzelPreisEuro
        End Get
        Set(ByVal value As Double)
            _dblEinzelPreisEuro = value
            NotifyPropertyChanged("dblEinzelPreisEuro")
        End Set
    End Property

    Public Property dblTempMenge() As Double
        Get
            Return _dblTempMenge
        End Get
        Set(ByVal value As Double)
            _dblTempMenge = value
            NotifyPropertyChanged("dblTempMenge")
        End Set
    End Property

    Public Property Menge() As Double
        Get
            Return _Menge
        End Get
        Set(ByVal value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property Computer() As String
        Get
            Return _Computer
        End Get
        Set(ByVal value As String)
            _Computer = value
            NotifyPropertyChanged("Computer")
        End Set
    End Property

    ''' <summary>
    ''' Gettempbuyedarticles fills this from the TStamp column, but neither the INSERT nor the
    ''' UPDATE in Update includes TStamp, so changing it here is not saved.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Functions"
    ''' <summary>
    ''' Alle Datens&auml;tze von tempbuyedarticles erzeugen, die in der WHERE Bedingung gefunden werden k&ouml;nnen
    ''' </summary>
    ''' <returns>ObservableCollection (Of tempbuyedarticles); alle Datens&auml;tze als Liste von tempbuyedarticles oder Empty, wenn kein Datensatz gefunden wurde</returns>
    Public Function Gettempbuyedarticles(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of tempbuyedarticles)
        ' Created up front and returned as is when the query yields no rows, so callers get an
        ' empty collection rather than Nothing.
        Dim tmptempbuyedarticles As New ObservableCollection(Of tempbuyedarticles)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Normalises the column list for the matching below; for example
        ' "tempbuyedarticles.Nummer, Menge" becomes the entries "NUMMER" and " MENGE", and the
        ' Trim in the loop removes the leading space.
        Dim sFelderArray() As String = Split(sFelder.ToUpper.Replace("TEMPBUYEDARTICLES.", ""), ",")
        ' Only the exact text "*" counts as all columns; " *" or "t.*" takes the named-column
        ' path, where no entry matches and every property keeps its default.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempbuyedarticles;"
            Else
                ' WhereBediengung is inserted as given after the WHERE keyword, so it must be a
                ' complete condition without the keyword, e.g. "AufNummer = 42" yields "SELECT *
                ' FROM tempbuyedarticles WHERE AufNummer = 42; ".
                sSQL = String.Format("SELECT * FROM tempbuyedarticles WHERE {0}; ", WhereBediengung)
            End If
        ElseIf WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempbuyedarticles;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempbuyedarticles WHERE {1}; ", sFelder, WhereBediengung)
        End If

        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempbuyedarticles;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempbuyedarticles WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container and its reader after the last row, also when a
        ' conversion below throws partway through.
        Using Cont = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' An empty result skips the loop, so the collection from above comes back with zero
            ' items.
            If Cont.Reader.HasRows Then
                While Cont.Reader.Read
                    ' One object per row; Nummer stays -1 unless the row supplies a non-null
                    ' Nummer, so an unread or null key later makes Update treat the object as new.
                    Dim tmptempbuyedarticle As New tempbuyedarticles  ' tempbuyedarticles object

                    ' With all columns the null checks use positions 0 to 17 while the values are
                    ' read by name, so this branch relies on the table listing its columns in
                    ' exactly the order of these checks.
                    If sFelder = "*" Then
                        If Not Cont.Reader.IsDBNull(0) Then
                            ' CType to Long needs a numeric column value; a null never reaches
                            ' this cast because of the check above, and that null leaves the
                            ' property at its default.
                            tmptempbuyedarticle.Nummer = CType(Cont.Reader.Item("Nummer"), Long)
                        End If
                        If Not Cont.Reader.IsDBNull(1) Then
                            tmptempbuyedarticle.Auftragsnummer = Cont.Reader.Item("Auftragsnummer").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(2) Then
                            tmptempbuyedarticle.AufNummer = CType(Cont.Reader.Item("AufNummer"), Long)
                        End If
                        If Not Cont.Reader.IsDBNull(3) Then
                            tmptempbuyedarticle.Liefertag = Cont.Reader.GetDateTime("Liefertag")
                        End If
                        If Not Cont.Reader.IsDBNull(4) Then
                            tmptempbuyedarticle.RngDruckDatum = Cont.Reader.GetDateTime("RngDruckDatum")
                        End If
                        If Not Cont.Reader.IsDBNull(5) Then
                            tmptempbuyedarticle.Rechnungsnummer = Cont.Reader.Item("Rechnungsnummer").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(6) Then
                            tmptempbuyedarticle.Angelegt_Am = Cont.Reader.GetDateTime("Angelegt_Am")
                        End If
                        If Not Cont.Reader.IsDBNull(7) Then
                            tmptempbuyedarticle.ArtikelNummerKunde = Cont.Reader.Item("ArtikelNummerKunde").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(8) Then
                            tmptempbuyedarticle.ArtNummer = CType(Cont.Reader.Item("ArtNummer"), Long)
                        End If
                        If Not Cont.Reader.IsDBNull(9) Then
                            tmptempbuyedarticle.ArtBezKurz = Cont.Reader.Item("ArtBezKurz").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(10) Then
                            tmptempbuyedarticle.Artikelbezeichnung = Cont.Reader.Item("Artikelbezeichnung").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(11) Then
                            ' Decimal or float column values are converted by CType to Double, so
                            ' values with more precision than a Double holds are rounded here.
                            tmptempbuyedarticle.dblEKEuro = CType(Cont.Reader.Item("dblEKEuro"), Double)
                        End If
                        If Not Cont.Reader.IsDBNull(12) Then
                            tmptempbuyedarticle.dblRabatt = CType(Cont.Reader.Item("dblRabatt"), Double)
                        End If
                        If Not Cont.Reader.IsDBNull(13) Then
                            tmptempbuyedarticle.dblEinzelPreisEuro = CType(Cont.Reader.Item("dblEinzelPreisEuro"), Double)
                        End If
                        If Not Cont.Reader.IsDBNull(14) Then
                            tmptempbuyedarticle.dblTempMenge = CType(Cont.Reader.Item("dblTempMenge"), Double)
                        End If
                        If Not Cont.Reader.IsDBNull(15) Then
                            tmptempbuyedarticle.Menge = CType(Cont.Reader.Item("Menge"), Double)
                        End If
                        If Not Cont.Reader.IsDBNull(16) Then
                            tmptempbuyedarticle.Computer = Cont.Reader.Item("Computer").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(17) Then
                            tmptempbuyedarticle.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Only the columns the caller named are copied; names that match no Case
                        ' are ignored, and properties for columns not requested keep their
                        ' defaults.
                        For Each sFeld As String In sFelderArray
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' The null test looks the column up by name with GetOrdinal,
                                    ' so it does not matter in which order the caller listed the
                                    ' columns.
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then
                                        tmptempbuyedarticle.Nummer = CType(Cont.Reader.Item("Nummer"), Long)
                                    End If
                                Case "AUFTRAGSNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Auftragsnummer")) Then
                                        tmptempbuyedarticle.Auftragsnummer = Cont.Reader.Item("Auftragsnummer").ToString
                                    End If
                                Case "AUFNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("AufNummer")) Then
                                        tmptempbuyedarticle.AufNummer = CType(Cont.Reader.Item("AufNummer"), Long)
                                    End If
                                Case "LIEFERTAG"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Liefertag")) Then
                                        tmptempbuyedarticle.Liefertag = Cont.Reader.GetDateTime("Liefertag")
                                    End If
                                Case "RNGDRUCKDATUM"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("RngDruckDatum")) Then
                                        tmptempbuyedarticle.RngDruckDatum = Cont.Reader.GetDateTime("RngDruckDatum")
                                    End If
                                Case "RECHNUNGSNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Rechnungsnummer")) Then
                                        tmptempbuyedarticle.Rechnungsnummer = Cont.Reader.Item("Rechnungsnummer").ToString
                                    End If
                                Case "ANGELEGT_AM"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Angelegt_Am")) Then
                                        tmptempbuyedarticle.Angelegt_Am = Cont.Reader.GetDateTime("Angelegt_Am")
                                    End If
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelNummerKunde")) Then
                                        tmptempbuyedarticle.ArtikelNummerKunde = Cont.Reader.Item("ArtikelNummerKunde").ToString
                                    End If
                                Case "ARTNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtNummer")) Then
                                        tmptempbuyedarticle.ArtNummer = CType(Cont.Reader.Item("ArtNummer"), Long)
                                    End If
                                Case "ARTBEZKURZ"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtBezKurz")) Then
                                        tmptempbuyedarticle.ArtBezKurz = Cont.Reader.Item("ArtBezKurz").ToString
                                    End If
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Artikelbezeichnung")) Then
                                        tmptempbuyedarticle.Artikelbezeichnung = Cont.Reader.Item("Artikelbezeichnung").ToString
                                    End If
                                Case "DBLEKEURO"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("dblEKEuro")) Then
                                        tmptempbuyedarticle.dblEKEuro = CType(Cont.Reader.Item("dblEKEuro"), Double)
                                    End If
                                Case "DBLRABATT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("dblRabatt")) Then
                                        tmptempbuyedarticle.dblRabatt = CType(Cont.Reader.Item("dblRabatt"), Double)
                                    End If
                                Case "DBLEINZELPREISEURO"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("dblEinzelPreisEuro")) Then
                                        tmptempbuyedarticle.dblEinzelPreisEuro = CType(Cont.Reader.Item("dblEinzelPreisEuro"), Double)
                                    End If
                                Case "DBLTEMPMENGE"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("dblTempMenge")) Then
                                        tmptempbuyedarticle.dblTempMenge = CType(Cont.Reader.Item("dblTempMenge"), Double)
                                    End If
                                Case "MENGE"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Menge")) Then
                                        tmptempbuyedarticle.Menge = CType(Cont.Reader.Item("Menge"), Double)
                                    End If
                                Case "COMPUTER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Computer")) Then
                                        tmptempbuyedarticle.Computer = Cont.Reader.Item("Computer").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then
                                        tmptempbuyedarticle.TStamp = Cont.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' Records on each object the database the row was read from, so later work
                    ' with the object can refer back to that connection.
                    tmptempbuyedarticle.Database = Datenbank

                    ' Rows are added in the order the reader returns them; without an ORDER BY in
                    ' the WHERE text, that order is up to the server.
                    tmptempbuyedarticles.Add(tmptempbuyedarticle)
                End While
            End If
        End Using

        ' The caller owns the returned collection; nothing else here keeps a reference to it or to
        ' its items.
        Return tmptempbuyedarticles
    End Function

    ''' <summary>
    ''' Einen Datensatz in die Tabelle tempbuyedarticles hinzufügen bzw. einen Datensatz aktualisieren
    ''' </summary>
    ''' <returns>True, wenn Aktion erfolgreich</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The check uses the current Nummer; an object still at -1 normally finds no row, which
        ' leads to the insert path when AnlegenWennNeu is True.
        Dim _Exists As Boolean = altatec.Database.MySql.existsRecord("tempbuyedarticles", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' Example: a new object with Nummer -1 and AnlegenWennNeu True is inserted; a loaded
        ' object whose row exists is updated; a missing row with AnlegenWennNeu False falls to the
        ' UPDATE, which then matches no row.
        If Not _Exists And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' Only the -1 marker triggers a new number; a caller-set Nummer is inserted as
                ' given. If Datenbank is Nothing, the counter comes from a newly created Database
                ' instance.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempbuyedarticles")
            End If
            ' Text values go through SqlText and are quoted, so a Nothing string is stored as an
            ' empty string, not NULL; the list names 17 columns and leaves TStamp out.
            sSQL = "INSERT INTO tempbuyedarticles(Nummer, Auftragsnummer, AufNummer, Liefertag, RngDruckDatum, Rechnungsnummer, Angelegt_Am, ArtikelNummerKunde, ArtNummer, ArtBezKurz, Artikelbezeichnung, dblEKEuro, dblRabatt, dblEinzelPreisEuro, dblTempMenge, Menge, Computer) VALUES (" & _
                    Nummer & ", " & _
                    "'" & SqlText(Auftragsnummer) & "', " & _
                    AufNummer & ", " & _
                    "'" & SqlDatum(Liefertag) & "', " & _
                    "'" & SqlDatum(RngDruckDatum) & "', " & _
                    "'" & SqlText(Rechnungsnummer) & "', " & _
                    "'" & SqlDatum(Angelegt_Am) & "', " & _
                    "'" & SqlText(ArtikelNummerKunde) & "', " & _
                    ArtNummer & ", " & _
                    "'" & SqlText(ArtBezKurz) & "', " & _
                    "'" & SqlText(Artikelbezeichnung) & "', " & _
                    SqlZahl(dblEKEuro) & ", " & _
                    SqlZahl(dblRabatt) & ", " & _
                    SqlZahl(dblEinzelPreisEuro) & ", " & _
                    SqlZahl(dblTempMenge) & ", " & _
                    SqlZahl(Menge) & ", " & _
                    "'" & SqlText(Computer) & "');"
        Else
            ' Rewrites every column except TStamp for the row with the current Nummer; setting
            ' Nummer to its own value in the SET keeps the key unchanged.
            sSQL = "UPDATE tempbuyedarticles SET " & _
                    "Nummer = " & Nummer & ", " & _
                    "Auftragsnummer = '" & SqlText(Auftragsnummer) & "', " & _
                    "AufNummer = " & AufNummer & ", " & _
                    "Liefertag = '" & SqlDatum(Liefertag) & "', " & _
                    "RngDruckDatum = '" & SqlDatum(RngDruckDatum) & "', " & _
                    "Rechnungsnummer = '" & SqlText(Rechnungsnummer) & "', " & _
                    "Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
                    "ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', " & _
                    "ArtNummer = " & ArtNummer & ", " & _
                    "ArtBezKurz = '" & SqlText(ArtBezKurz) & "', " & _
                    "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " & _
                    "dblEKEuro = " & SqlZahl(dblEKEuro) & ", " & _
                    "dblRabatt = " & SqlZahl(dblRabatt) & ", " & _
                    "dblEinzelPreisEuro = " & SqlZahl(dblEinzelPreisEuro) & ", " & _
                    "dblTempMenge = " & SqlZahl(dblTempMenge) & ", " & _
                    "Menge = " & SqlZahl(Menge) & ", " & _
                    "Computer = '" & SqlText(Computer) & "' " & _
                    "WHERE Nummer = " & Nummer & ";"
        End If

        ' Turns the result of ExecuteNonQuery into a Boolean; if that result is a row count, an
        ' UPDATE matching no row yields False and any other count True.
        Return CType(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank), Boolean)
    End Function

    ''' <summary>
    ''' Datensatz aus der Tabelle tempbuyedarticles entfernen
    ''' </summary>
    ''' <returns>True, wenn Aktion erfolgreich</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only; an object that was never saved or loaded still has
        ' -1 here, so the statement targets key -1.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempbuyedarticles WHERE Nummer = " & Nummer, Datenbank), Boolean)
    End Function

    ''' <summary>
    ''' Prepares text for the single-quoted literals in Update; the caller adds the quotes around
    ''' the result.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Turns Nothing into an empty string before escaping, which is why unset text properties
        ' are saved as empty strings.
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes quotes and backslashes, so a name such as O'Brien stays
        ' inside its literal instead of ending it.
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region
End Class
