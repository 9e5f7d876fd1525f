Imports altatec.Database
Imports altatec.Environment
Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class werkstattauftragpos
    Inherits EntitieBase

#Region "Propertys"
    ''' <summary>
    ''' Minus one marks a position that has no key yet; Update replaces it with a fresh number from
    ''' the counter before inserting, and the default constructor keeps it, so a newly created
    ''' object starts unsaved.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Key of the head record this position belongs to; it is written as a plain number in both
    ''' INSERT and UPDATE, so an unset value is stored as zero rather than as NULL.
    ''' </summary>
    Private _Kopfnummer As Long
    Private _iArtikelnummer As Long
    Private _Artikelnummer As String
    Private _Artikelbeschreibung As String
    Private _DauerMinuten As Long
    Private _AngelegtAm As Date
    Private _AngelegtVon As String
    Private _GeaendertAm As Date
    Private _GeaendertVon As String
    ''' <summary>
    ''' TStamp is filled only when reading rows; neither the INSERT nor the UPDATE built by Update
    ''' writes it, so a value set here is not sent to the database.
    ''' </summary>
    Private _TStamp As Date
    Private _Mengeneinheit As String
    ''' <summary>
    ''' Menge, EinzelPreis and Gesamt are held as Double and are written through SqlZahl, unquoted.
    ''' </summary>
    Private _Menge As Double
    Private _EinzelPreis As Double
    ''' <summary>
    ''' Gesamt is kept exactly as assigned or read; nothing in this class computes it from Menge and
    ''' EinzelPreis, so callers keep the three consistent themselves.
    ''' </summary>
    Private _Gesamt As Double
    Private _ArtikelbeschreibungOben As String
    Private _ArtikelbeschreibungUnten As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Leaves every field at its default, including Nummer at minus one, which Update treats as a
    ''' request for a new number.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so no property change notifications fire during
    ''' construction; a caller that needs bindings refreshed must set the properties afterwards.
    ''' </summary>
    Public Sub New(nummer As Long,
                   kopfnummer As Long,
                   iartikelnummer As Long,
                   artikelnummer As String,
                   artikelbeschreibung As String,
                   dauerminuten As Long,
                   angelegtam As Date,
                   angelegtvon As String,
                   geaendertam As Date,
                   geaendertvon As String,
                   tstamp As Date,
                   mengeneinheit As String,
                   menge As Double,
                   einzelpreis As Double,
                   gesamt As Double,
                   artikelbeschreibungoben As String,
                   artikelbeschreibungunten As String)
        _Nummer = nummer
        _Kopfnummer = kopfnummer
        _iArtikelnummer = iartikelnummer
        _Artikelnummer = artikelnummer
        _Artikelbeschreibung = artikelbeschreibung
        _DauerMinuten = dauerminuten
        _AngelegtAm = angelegtam
        _AngelegtVon = angelegtvon
        _GeaendertAm = geaendertam
        _GeaendertVon = geaendertvon
        _TStamp = tstamp
        _Mengeneinheit = mengeneinheit
        _Menge = menge
        _EinzelPreis = einzelpreis
        _Gesamt = gesamt
        _ArtikelbeschreibungOben = artikelbeschreibungoben
        _ArtikelbeschreibungUnten = artikelbeschreibungunten
    End Sub

#End Region

#Region "Get/Set"
    ''' <summary>
    ''' Every setter in this region stores the value and then raises a change notification with the
    ''' property name, even when the new value equals the old one; the name strings must match the
    ''' property names for bindings to react.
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

    Public Property Kopfnummer As Long
        Get
            Return _Kopfnummer
        End Get
        Set(value As Long)
            _Kopfnummer = value
            NotifyPropertyChanged("Kopfnummer")
        End Set
    End Property

    Public Property iArtikelnummer As Long
        Get
            Return _iArtikelnummer
        End Get
        Set(value As Long)
            _iArtikelnummer = value
            NotifyPropertyChanged("iArtikelnummer")
        End Set
    End Property

    Public Property Artikelnummer As String
        Get
            Return _Artikelnummer
        End Get
        Set(value As String)
            _Artikelnummer = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    Public Property Artikelbeschreibung As String
        Get
            Return _Artikelbeschreibung
        End Get
        Set(value As String)
            _Artikelbeschreibung = value
            NotifyPropertyChanged("Artikelbeschreibung")
        End Set
    End Property

    Public Property DauerMinuten As Long
        Get
            Return _DauerMinuten
        End Get
        Set(value As Long)
            _DauerMinuten = value
            NotifyPropertyChanged("DauerMinuten")
        End Set
    End Property

    Public Property AngelegtAm As Date
        Get
            Return _AngelegtAm
        End Get
        Set(value As Date)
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

    Public Property GeaendertAm As Date
        Get
            Return _GeaendertAm
        End Get
        Set(value As Date)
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

    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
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

    Public Property Menge As Double
        Get
            Return _Menge
        End Get
        Set(value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property EinzelPreis As Double
        Get
            Return _EinzelPreis
        End Get
        Set(value As Double)
            _EinzelPreis = value
            NotifyPropertyChanged("EinzelPreis")
        End Set
    End Property

    Public Property Gesamt As Double
        Get
            Return _Gesamt
        End Get
        Set(value As Double)
            _Gesamt = value
            NotifyPropertyChanged("Gesamt")
        End Set
    End Property

    Public Property ArtikelbeschreibungOben As String
        Get
            Return _ArtikelbeschreibungOben
        End Get
        Set(value As String)
            _ArtikelbeschreibungOben = value
            NotifyPropertyChanged("ArtikelbeschreibungOben")
        End Set
    End Property

    Public Property ArtikelbeschreibungUnten As String
        Get
            Return _ArtikelbeschreibungUnten
        End Get
        Set(value As String)
            _ArtikelbeschreibungUnten = value
            NotifyPropertyChanged("ArtikelbeschreibungUnten")
        End Set
    End Property

#End Region

#Region "Enums"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds a SELECT on werkstattauftragpos from a comma-separated field list and an optional
    ''' WHERE text, runs it, and turns each row into a new instance; an empty result yields an empty
    ''' collection, never Nothing. Both arguments are placed into the SQL text as given.
    ''' </summary>
    Function Getwerkstattauftragpos(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of werkstattauftragpos)
        Dim Liste As New ObservableCollection(Of werkstattauftragpos)
        ' Called on every query, before the SQL text is built.
        altatecClient.Init()
        Dim sSQL As String = String.Empty
        ' Example: "werkstattauftragpos.Nummer, Menge" becomes "NUMMER, MENGE" after upper-casing
        ' and removing the table prefix, then splits into "NUMMER" and " MENGE"; the leading blank
        ' is removed later by Trim. The prefix is stripped only for this matching list, while the
        ' unchanged sFelder goes into the SQL.
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("WERKSTATTAUFTRAGPOS.", ""), ",")

        ' In Visual Basic a Nothing string compares equal to String.Empty, so passing Nothing as
        ' WhereBediengung also means no WHERE clause.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM werkstattauftragpos;"
            Else
                sSQL = $"SELECT * FROM werkstattauftragpos WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = $"SELECT {sFelder} FROM werkstattauftragpos;"
            Else
                sSQL = $"SELECT {sFelder} FROM werkstattauftragpos WHERE {WhereBediengung}; "
            End If

        End If

        ' This second pass rebuilds sSQL from sFelder in every case; with "*" it yields the same
        ' text as the branch above, so the statement that runs is always the one built here.
        If WhereBediengung = String.Empty Then
            sSQL = $"SELECT {sFelder} FROM werkstattauftragpos;"
        Else
            sSQL = $"SELECT {sFelder} FROM werkstattauftragpos WHERE {WhereBediengung}; "
        End If

        ' The container is disposed at End Using, which also happens when a conversion below
        ' throws partway through a row.
        Using conn As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' Without rows the loop is skipped and the empty collection created above is returned.
            If conn.Reader.HasRows Then
                While conn.Reader.Read
                    Dim ent As New werkstattauftragpos
                    ' The test is on the original text, so a list such as " *" or "Nummer,*" takes
                    ' the named-field path instead.
                    If sFelder = "*" Then

                        ' The null checks use positions 0 to 16 while values are read by column
                        ' name, so the table's column order must match this sequence; a NULL
                        ' column leaves the property at its default, which for Nummer is minus
                        ' one.
                        If Not conn.Reader.IsDBNull(0) Then
                            ent.Nummer = CType(conn.Reader.Item("Nummer"), Long)
                        End If

                        If Not conn.Reader.IsDBNull(1) Then
                            ent.Kopfnummer = CType(conn.Reader.Item("Kopfnummer"), Long)
                        End If

                        If Not conn.Reader.IsDBNull(2) Then
                            ent.iArtikelnummer = CType(conn.Reader.Item("iArtikelnummer"), Long)
                        End If

                        If Not conn.Reader.IsDBNull(3) Then
                            ent.Artikelnummer = conn.Reader.Item("Artikelnummer").ToString
                        End If

                        If Not conn.Reader.IsDBNull(4) Then
                            ent.Artikelbeschreibung = conn.Reader.Item("Artikelbeschreibung").ToString
                        End If

                        If Not conn.Reader.IsDBNull(5) Then
                            ent.DauerMinuten = CType(conn.Reader.Item("DauerMinuten"), Long)
                        End If

                        If Not conn.Reader.IsDBNull(6) Then
                            ' GetDateTime is used for the three date columns, so these must come
                            ' back as date values; the Long and Double columns go through CType
                            ' and throw if the stored value cannot convert.
                            ent.AngelegtAm = conn.Reader.GetDateTime("AngelegtAm")
                        End If

                        If Not conn.Reader.IsDBNull(7) Then
                            ent.AngelegtVon = conn.Reader.Item("AngelegtVon").ToString
                        End If

                        If Not conn.Reader.IsDBNull(8) Then
                            ent.GeaendertAm = conn.Reader.GetDateTime("GeaendertAm")
                        End If

                        If Not conn.Reader.IsDBNull(9) Then
                            ent.GeaendertVon = conn.Reader.Item("GeaendertVon").ToString
                        End If

                        If Not conn.Reader.IsDBNull(10) Then
                            ent.TStamp = conn.Reader.GetDateTime("TStamp")
                        End If

                        If Not conn.Reader.IsDBNull(11) Then
                            ent.Mengeneinheit = conn.Reader.Item("Mengeneinheit").ToString
                        End If

                        If Not conn.Reader.IsDBNull(12) Then
                            ent.Menge = CType(conn.Reader.Item("Menge"), Double)
                        End If

                        If Not conn.Reader.IsDBNull(13) Then
                            ent.EinzelPreis = CType(conn.Reader.Item("EinzelPreis"), Double)
                        End If

                        If Not conn.Reader.IsDBNull(14) Then
                            ent.Gesamt = CType(conn.Reader.Item("Gesamt"), Double)
                        End If

                        If Not conn.Reader.IsDBNull(15) Then
                            ent.ArtikelbeschreibungOben = conn.Reader.Item("ArtikelbeschreibungOben").ToString
                        End If

                        If Not conn.Reader.IsDBNull(16) Then
                            ent.ArtikelbeschreibungUnten = conn.Reader.Item("ArtikelbeschreibungUnten").ToString
                        End If

                    Else
                        ' Only listed fields are filled; every other property keeps its default,
                        ' and names that match no case are skipped without error. A field listed
                        ' twice is simply read twice.
                        For Each feld As String In aFelder
                            Select Case feld.Trim
                                ' GetOrdinal throws if the column is absent from the result, for
                                ' example when a listed name is given an alias in the select list.
                                ' Numeric values are assigned from the Object item through
                                ' implicit conversion.
                                Case "NUMMER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Nummer")) Then ent.Nummer = conn.Reader.Item("Nummer")
                                Case "KOPFNUMMER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Kopfnummer")) Then ent.Kopfnummer = conn.Reader.Item("Kopfnummer")
                                Case "IARTIKELNUMMER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("iArtikelnummer")) Then ent.iArtikelnummer = conn.Reader.Item("iArtikelnummer")
                                Case "ARTIKELNUMMER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Artikelnummer")) Then ent.Artikelnummer = conn.Reader.Item("Artikelnummer").ToString
                                Case "ARTIKELBESCHREIBUNG" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Artikelbeschreibung")) Then ent.Artikelbeschreibung = conn.Reader.Item("Artikelbeschreibung").ToString
                                Case "DAUERMINUTEN" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("DauerMinuten")) Then ent.DauerMinuten = conn.Reader.Item("DauerMinuten")
                                Case "ANGELEGTAM" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("AngelegtAm")) Then ent.AngelegtAm = conn.Reader.GetDateTime("AngelegtAm")
                                Case "ANGELEGTVON" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("AngelegtVon")) Then ent.AngelegtVon = conn.Reader.Item("AngelegtVon").ToString
                                Case "GEAENDERTAM" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("GeaendertAm")) Then ent.GeaendertAm = conn.Reader.GetDateTime("GeaendertAm")
                                Case "GEAENDERTVON" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("GeaendertVon")) Then ent.GeaendertVon = conn.Reader.Item("GeaendertVon").ToString
                                Case "TSTAMP" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("TStamp")) Then ent.TStamp = conn.Reader.GetDateTime("TStamp")
                                Case "MENGENEINHEIT" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Mengeneinheit")) Then ent.Mengeneinheit = conn.Reader.Item("Mengeneinheit").ToString
                                Case "MENGE" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Menge")) Then ent.Menge = conn.Reader.Item("Menge")
                                Case "EINZELPREIS" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("EinzelPreis")) Then ent.EinzelPreis = conn.Reader.Item("EinzelPreis")
                                Case "GESAMT" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Gesamt")) Then ent.Gesamt = conn.Reader.Item("Gesamt")
                                Case "ARTIKELBESCHREIBUNGOBEN" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("ArtikelbeschreibungOben")) Then ent.ArtikelbeschreibungOben = conn.Reader.Item("ArtikelbeschreibungOben").ToString
                                Case "ARTIKELBESCHREIBUNGUNTEN" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("ArtikelbeschreibungUnten")) Then ent.ArtikelbeschreibungUnten = conn.Reader.Item("ArtikelbeschreibungUnten").ToString
                            End Select
                        Next
                    End If

                    ' Each entity records the database the row was read from.
                    ent.Database = Datenbank
                    Liste.Add(ent)
                End While
            End If
        End Using

        Return Liste
    End Function

    ''' <summary>
    ''' Wenn der Datensatz nicht vorhanden ist und <paramref name="AnlegenWennNeu"/> als <c>False</c> übergeben wird,
    ''' ist immer <c>False</c> der Rückgabewert.
    ''' </summary>
    Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

        ' Neu holds the result of existsRecord for this Nummer; only when it is False and
        ' AnlegenWennNeu is True is an INSERT built, every other combination produces an UPDATE.
        Dim Neu = altatec.Database.MySql.existsRecord("werkstattauftragpos", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty

        ' And evaluates both operands, but both are plain Booleans, so the outcome is the same as
        ' with AndAlso.
        If Not Neu And AnlegenWennNeu Then
            ' Example: a new object with Nummer minus one gets its key from ZählerID for this
            ' table before the INSERT; if Datenbank is Nothing, a new Database instance is asked
            ' for the counter. Setting through the property also notifies listeners of the new
            ' key. Any Nummer other than minus one is inserted as it is.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("werkstattauftragpos")

            ' Text values pass through SqlText and are wrapped in single quotes; a Nothing text
            ' becomes empty quotes because & treats Nothing as an empty string. Dates go through
            ' SqlDatum inside quotes and doubles through SqlZahl without quotes. TStamp is not
            ' among the columns.
            sSQL = "INSERT INTO werkstattauftragpos(Nummer, Kopfnummer, iArtikelnummer, Artikelnummer, Artikelbeschreibung, DauerMinuten, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon, Mengeneinheit, Menge, EinzelPreis, Gesamt, ArtikelbeschreibungOben, ArtikelbeschreibungUnten) VALUES (" & Nummer & ", " & Kopfnummer & ", " & iArtikelnummer & ", '" & SqlText(Artikelnummer) & "', '" & SqlText(Artikelbeschreibung) & "', " & DauerMinuten & ", '" & SqlDatum(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlDatum(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "', '" & SqlText(Mengeneinheit) & "', " & SqlZahl(Menge) & ", " & SqlZahl(EinzelPreis) & ", " & SqlZahl(Gesamt) & ", '" & SqlText(ArtikelbeschreibungOben) & "', '" & SqlText(ArtikelbeschreibungUnten) & "');"

        Else
            ' The SET list repeats Nummer with its own value and the WHERE clause uses the same
            ' Nummer, so the key never changes; if no row has that key, the statement changes
            ' nothing.
            sSQL = "UPDATE werkstattauftragpos SET " & "Nummer = " & Nummer & ", " & "Kopfnummer = " & Kopfnummer & ", " & "iArtikelnummer = " & iArtikelnummer & ", " & "Artikelnummer = '" & SqlText(Artikelnummer) & "', " & "Artikelbeschreibung = '" & SqlText(Artikelbeschreibung) & "', " & "DauerMinuten = " & DauerMinuten & ", " & "AngelegtAm = '" & SqlDatum(AngelegtAm) & "', " & "AngelegtVon = '" & SqlText(AngelegtVon) & "', " & "GeaendertAm = '" & SqlDatum(GeaendertAm) & "', " & "GeaendertVon = '" & SqlText(GeaendertVon) & "', " & "Mengeneinheit = '" & SqlText(Mengeneinheit) & "', " & "Menge = " & SqlZahl(Menge) & ", " & "EinzelPreis = " & SqlZahl(EinzelPreis) & ", " & "Gesamt = " & SqlZahl(Gesamt) & ", " & "ArtikelbeschreibungOben = '" & SqlText(ArtikelbeschreibungOben) & "', " & "ArtikelbeschreibungUnten = '" & SqlText(ArtikelbeschreibungUnten) & "' WHERE Nummer = " & Nummer & ";"

        End If

        ' The result of ExecuteNonQuery is converted to Boolean, so zero gives False and any other
        ' number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Removes the row whose key equals the current Nummer; for an object that was never saved that
    ''' key is minus one. The result uses the same zero-to-False conversion as Update.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim sSQL = "DELETE FROM werkstattauftragpos WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Escapes a text value with MySqlHelper.EscapeString for use between single quotes; the caller
    ''' adds the quotes.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing is returned unchanged, and the string concatenation in Update then turns it into
        ' empty text.
        If value Is Nothing Then Return value
        Return MySqlHelper.EscapeString(value)
    End Function
#End Region

#Region "Subs"

#End Region
End Class
