Imports altatec.Database

Public Class seriennummer_supportartikel
    Inherits altatec.MVVM.EntitieBase

#Region "Property"
    ''' <summary>
    ''' Starts at -1, which Update treats as "no number assigned yet" and replaces with a value from
    ''' ZählerID on the insert path. Any other value is written as given.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Every setter in this class stores the value and then raises NotifyPropertyChanged with the
    ''' property name as a literal string, so renaming a property means changing that string too.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _InterneAuftragPosNummer As Long
    Public Property InterneAuftragPosNummer() As Long
        Get
            Return _InterneAuftragPosNummer
        End Get
        Set(ByVal value As Long)
            _InterneAuftragPosNummer = value
            MyBase.NotifyPropertyChanged("InterneAuftragPosNummer")
        End Set
    End Property

    Private _InterneArtikelNummer As Long
    Public Property InterneArtikelNummer() As Long
        Get
            Return _InterneArtikelNummer
        End Get
        Set(ByVal value As Long)
            _InterneArtikelNummer = value
            MyBase.NotifyPropertyChanged("InterneArtikelNummer")
        End Set
    End Property

    Private _Bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            MyBase.NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Private _Seriennummer As String
    Public Property Seriennummer() As String
        Get
            Return _Seriennummer
        End Get
        Set(ByVal value As String)
            _Seriennummer = value
            MyBase.NotifyPropertyChanged("Seriennummer")
        End Set
    End Property

    ''' <summary>
    ''' Startdatum, Enddatum and TStamp are Date values. A NULL or unread column therefore leaves
    ''' them at Date's default, midnight on January 1 of year 1, and never at Nothing.
    ''' </summary>
    Private _Startdatum As Date
    Public Property Startdatum() As Date
        Get
            Return _Startdatum
        End Get
        Set(ByVal value As Date)
            _Startdatum = value
            MyBase.NotifyPropertyChanged("Startdatum")
        End Set
    End Property

    Private _Enddatum As Date
    Public Property Enddatum() As Date
        Get
            Return _Enddatum
        End Get
        Set(ByVal value As Date)
            _Enddatum = value
            MyBase.NotifyPropertyChanged("Enddatum")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is filled when reading, but neither statement built in Update lists it, so a value
    ''' set here is not written back.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Leaves Nummer at -1, the other Long fields at 0, the strings at Nothing and the dates at
    ''' their default. Getseriennummer_supportartikel creates one entity per row this way.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so unlike the setters it raises no property-change
    ''' notification. The parameters follow the same order as the ordinals 0 to 7 checked in the "*"
    ''' branch of Getseriennummer_supportartikel.
    ''' </summary>
    Public Sub New(ByVal pNummer As Long, ByVal pInterneauftragposnummer As Long, ByVal pInterneartikelnummer As Long, ByVal pBemerkung As String, ByVal pSeriennummer As String, ByVal pStartdatum As Date, ByVal pEnddatum As Date, ByVal pTstamp As Date)
        _Nummer = pNummer
        _InterneAuftragPosNummer = pInterneauftragposnummer
        _InterneArtikelNummer = pInterneartikelnummer
        _Bemerkung = pBemerkung
        _Seriennummer = pSeriennummer
        _Startdatum = pStartdatum
        _Enddatum = pEnddatum
        _TStamp = pTstamp
    End Sub

    ''' <summary>
    ''' Get: seriennummer_supportartikel Collection
    ''' </summary>
    ''' <param name="sFelder">Durch Komma getrennte Feldnamen oder "*" für alle Felder</param> 
    ''' <param name="WhereBediengung">Where Bedingung als String ohne den where Teil</param> 
    ''' <param name="Datenbank">Database Object</param> 
    Public Function Getseriennummer_supportartikel(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of seriennummer_supportartikel)

        ' Returned even when the query finds no rows, so callers get an empty collection rather
        ' than Nothing.
        Dim oCollection As New ObjectModel.ObservableCollection(Of seriennummer_supportartikel)
        Dim strSQL As String
        Call altatecClient.Init(Nothing)

        strSQL = String.Empty
        ' Upper-cases the requested field list and strips any "SERIENNUMMER_SUPPORTARTIKEL."
        ' prefix before splitting at commas. For example,
        ' "seriennummer_supportartikel.Seriennummer, Bemerkung" gives "SERIENNUMMER" and "
        ' BEMERKUNG", and the space is trimmed in the Select Case below. A Nothing sFelder fails
        ' here on ToUpper.
        Dim sFelderList() As String = Split(sFelder.ToUpper.Replace("SERIENNUMMER_SUPPORTARTIKEL.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM seriennummer_supportartikel;"
            Else
                strSQL = String.Format("SELECT * FROM seriennummer_supportartikel WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM seriennummer_supportartikel;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM seriennummer_supportartikel WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The final strSQL puts sFelder and WhereBediengung into the text unchanged, so "*" yields
        ' SELECT *. A WhereBediengung of Nothing or "" equals String.Empty under VB string
        ' comparison, and then no WHERE is added.
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM seriennummer_supportartikel;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM seriennummer_supportartikel WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container returned by GetContainer once the rows are read
        ' or a conversion throws.
        Using tmd = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            If tmd.Reader.HasRows Then
                While (tmd.Reader.Read())
                    Dim ent As New seriennummer_supportartikel
                    ' Only a bare "*" takes this branch, compared exactly. NULL checks go by
                    ' position 0 to 7 while values are read by name, so they match only if the
                    ' columns come in the order Nummer, InterneAuftragPosNummer,
                    ' InterneArtikelNummer, Bemerkung, Seriennummer, Startdatum, Enddatum, TStamp.
                    If sFelder = "*" Then
                        If Not tmd.Reader.IsDBNull(0) Then ent.Nummer = tmd.Reader("Nummer")
                        If Not tmd.Reader.IsDBNull(1) Then ent.InterneAuftragPosNummer = tmd.Reader("InterneAuftragPosNummer")
                        If Not tmd.Reader.IsDBNull(2) Then ent.InterneArtikelNummer = tmd.Reader("InterneArtikelNummer")
                        If Not tmd.Reader.IsDBNull(3) Then ent.Bemerkung = tmd.Reader("Bemerkung").ToString
                        If Not tmd.Reader.IsDBNull(4) Then ent.Seriennummer = tmd.Reader("Seriennummer").ToString
                        If Not tmd.Reader.IsDBNull(5) Then ent.Startdatum = tmd.Reader.GetDateTime("Startdatum")
                        If Not tmd.Reader.IsDBNull(6) Then ent.Enddatum = tmd.Reader.GetDateTime("Enddatum")
                        If Not tmd.Reader.IsDBNull(7) Then ent.TStamp = tmd.Reader.GetDateTime("TStamp")
                    Else
                        ' Only entries matched by a Case below are read. Any other entry is
                        ' skipped, and fields not requested keep the defaults set by the
                        ' parameterless constructor.
                        For Each Select_Item In sFelderList
                            Select Case Select_Item.Trim
                                Case "NUMMER"
                                    ' Each case finds the column's ordinal by name through
                                    ' GetOrdinal for the NULL check, then reads the value by the
                                    ' same name.
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Nummer")) Then ent.Nummer = tmd.Reader("Nummer")
                                Case "INTERNEAUFTRAGPOSNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("InterneAuftragPosNummer")) Then ent.InterneAuftragPosNummer = tmd.Reader("InterneAuftragPosNummer")
                                Case "INTERNEARTIKELNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("InterneArtikelNummer")) Then ent.InterneArtikelNummer = tmd.Reader("InterneArtikelNummer")
                                Case "BEMERKUNG"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Bemerkung")) Then ent.Bemerkung = tmd.Reader("Bemerkung").ToString
                                Case "SERIENNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Seriennummer")) Then ent.Seriennummer = tmd.Reader("Seriennummer").ToString
                                Case "STARTDATUM"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Startdatum")) Then ent.Startdatum = tmd.Reader.GetDateTime("Startdatum")
                                Case "ENDDATUM"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Enddatum")) Then ent.Enddatum = tmd.Reader.GetDateTime("Enddatum")
                                Case "TSTAMP"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("TStamp")) Then ent.TStamp = tmd.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each returned entity keeps the Database object it was loaded with.
                    ent.Database = Datenbank
                    oCollection.Add(ent)
                End While
            End If
        End Using
        Return oCollection
    End Function

    ''' <summary>
    ''' Update seriennummer_supportartikel in die Datenbank
    ''' </summary>
    ''' <param name="AnlegenWennNeu">True wenn das Object nicht vorhanden ist wird es angelegt.</param>
    ''' <param name="Datenbank">Database Object</param>
    ''' <returns>Boolean</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Checks by Nummer alone whether the row exists, before choosing between INSERT and
        ' UPDATE. For an entity never saved, this check uses -1.
        Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("seriennummer_supportartikel", "Nummer", Me.Nummer, Datenbank)
        Dim strSQL As String = String.Empty

        ' And evaluates both sides. An INSERT is built only when no row was found and
        ' AnlegenWennNeu is True; in every other case, including a missing row with AnlegenWennNeu
        ' False, an UPDATE keyed on Nummer is built.
        If vorhanden = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database object is created just to draw the
                ' next number. The existence check and the final execution still receive Datenbank
                ' as passed.
                Dim db As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                ' Assigning through the property raises NotifyPropertyChanged for Nummer before
                ' the INSERT runs, whatever its outcome.
                Nummer = db.ZählerID("seriennummer_supportartikel")
            End If
            ' Long values are concatenated unquoted, text goes through SqlText and dates through
            ' SqlDatum, each inside single quotes. TStamp is not listed, and a Nothing Bemerkung
            ' or Seriennummer is stored as an empty string.
            strSQL = "INSERT INTO seriennummer_supportartikel(Nummer, InterneAuftragPosNummer, InterneArtikelNummer, Bemerkung, Seriennummer, Startdatum, Enddatum) VALUES (" & Nummer & ", " & InterneAuftragPosNummer & ", " & InterneArtikelNummer & ", '" & SqlText(Bemerkung) & "', '" & SqlText(Seriennummer) & "', '" & SqlDatum(Startdatum) & "', '" & SqlDatum(Enddatum) & "');"
        Else
            strSQL = "UPDATE seriennummer_supportartikel SET Nummer = " & Nummer & ", InterneAuftragPosNummer = " & InterneAuftragPosNummer & ", InterneArtikelNummer = " & InterneArtikelNummer & ", Bemerkung = '" & SqlText(Bemerkung) & "', Seriennummer = '" & SqlText(Seriennummer) & "', Startdatum = '" & SqlDatum(Startdatum) & "', Enddatum = '" & SqlDatum(Enddatum) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' The Boolean result is whatever ExecuteNonQuery returns for the single statement built
        ' above.
        Return altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank)
    End Function

    ''' <summary>
    ''' Delete seriennummer_supportartikel in der Datenbank wenn vorhanden
    ''' </summary>
    ''' <param name="Datenbank">Database Object</param>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Keyed only on Nummer, so an entity that was never saved still has Nummer -1 and sends a
        ' delete for that value.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM seriennummer_supportartikel WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string and otherwise escapes the value with
    ''' MySqlHelper.EscapeString. Quotes in the text then do not end the quoted literal in the
    ''' statements built by Update.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

End Class
