Imports altatec.Database

Public Class seriennummernhistorie
    Inherits altatec.MVVM.EntitieBase

#Region "Property"
    ''' <summary>
    ''' -1 means no number assigned yet. Update replaces it from ZählerID("seriennummernhistorie")
    ''' only on the insert path.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property name as
    ''' a literal string, so a renamed property needs its string changed too.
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

    ''' <summary>
    ''' Datum and TStamp are Date values, so a NULL or unrequested column leaves them at Date's
    ''' default, midnight on January 1 of year 1, never Nothing.
    ''' </summary>
    Private _Datum As Date
    Public Property Datum() As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            MyBase.NotifyPropertyChanged("Datum")
        End Set
    End Property

    Private _Anwender As String
    Public Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set(ByVal value As String)
            _Anwender = value
            MyBase.NotifyPropertyChanged("Anwender")
        End Set
    End Property

    ''' <summary>
    ''' Filled from the column named ALTATECNummer. The constructor takes it as pEmisnummer, and the
    ''' reader accepts either EMISNUMMER or ALTATECNUMMER in the field list.
    ''' </summary>
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            MyBase.NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' Read from the table but written by neither the INSERT nor the UPDATE built in Update, so
    ''' changes to it stay in memory.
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

    ''' <summary>
    ''' iArtikelNr, AufPosNummer and BestPosNummer are Long and default to 0. Update writes them
    ''' unquoted into its SQL.
    ''' </summary>
    Private _iArtikelNr As Long
    Public Property iArtikelNr() As Long
        Get
            Return _iArtikelNr
        End Get
        Set(ByVal value As Long)
            _iArtikelNr = value
            MyBase.NotifyPropertyChanged("iArtikelNr")
        End Set
    End Property

    Private _AufPosNummer As Long
    Public Property AufPosNummer() As Long
        Get
            Return _AufPosNummer
        End Get
        Set(ByVal value As Long)
            _AufPosNummer = value
            MyBase.NotifyPropertyChanged("AufPosNummer")
        End Set
    End Property

    Private _BestPosNummer As Long
    Public Property BestPosNummer() As Long
        Get
            Return _BestPosNummer
        End Get
        Set(ByVal value As Long)
            _BestPosNummer = value
            MyBase.NotifyPropertyChanged("BestPosNummer")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Leaves Nummer at -1 and the other fields at their type defaults. Getseriennummernhistorie
    ''' creates one entity per row this way and fills only the columns it reads.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so no change notifications are raised. pEmisnummer lands
    ''' in ALTATECNummer, and the parameter order otherwise follows the ordinals 0 to 9 checked in
    ''' the "*" branch of Getseriennummernhistorie.
    ''' </summary>
    Public Sub New(ByVal pNummer As Long, ByVal pSeriennummer As String, ByVal pBemerkung As String, ByVal pDatum As Date, ByVal pAnwender As String, ByVal pEmisnummer As Long, ByVal pTstamp As Date, ByVal pIartikelnr As Long, ByVal pAufposnummer As Long, ByVal pBestposnummer As Long)
        _Nummer = pNummer
        _Seriennummer = pSeriennummer
        _Bemerkung = pBemerkung
        _Datum = pDatum
        _Anwender = pAnwender
        _ALTATECNummer = pEmisnummer
        _TStamp = pTstamp
        _iArtikelNr = pIartikelnr
        _AufPosNummer = pAufposnummer
        _BestPosNummer = pBestposnummer
    End Sub

    ''' <summary>
    ''' Get: seriennummernhistorie Collection
    ''' </summary>
    ''' <param name="sFelder">Durch Komma getrennte Feldnamen oder "*" für alle Felder</param> 
    ''' <param name="WhereBediengung">Where Bedingung als String ohne den where Teil</param> 
    ''' <param name="Datenbank">Database Object</param> 
    Public Function Getseriennummernhistorie(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of seriennummernhistorie)

        ' Always returned, and empty when no rows match or the reader has no rows.
        Dim oCollection As New ObjectModel.ObservableCollection(Of seriennummernhistorie)
        Dim strSQL As String
        Call altatecClient.Init(Nothing)

        strSQL = String.Empty
        ' For example, "seriennummernhistorie.Datum,Anwender" becomes "DATUM" and "ANWENDER" here.
        ' The SQL below still uses sFelder as given, with prefix and case intact.
        Dim sFelderList() As String = Split(sFelder.ToUpper.Replace("SERIENNUMMERNHISTORIE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM seriennummernhistorie;"
            Else
                strSQL = String.Format("SELECT * FROM seriennummernhistorie WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM seriennummernhistorie;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM seriennummernhistorie WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The final statement places sFelder and WhereBediengung into the text unchanged, and "*"
        ' selects all columns. Nothing or "" for WhereBediengung equals String.Empty under VB
        ' string comparison, so no WHERE is added.
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM seriennummernhistorie;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM seriennummernhistorie WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container from GetContainer once the rows are read or a
        ' conversion throws.
        Using tmd = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            If tmd.Reader.HasRows Then
                While (tmd.Reader.Read())
                    Dim ent As New seriennummernhistorie
                    ' Compared exactly, so only a bare "*" takes this branch. " *" or "t.*" goes
                    ' through the name list instead, matches no Case and leaves every field at its
                    ' default.
                    If sFelder = "*" Then
                        ' NULL checks use ordinals 0 to 9 while values are fetched by name. They
                        ' line up only if the columns run Nummer, Seriennummer, Bemerkung, Datum,
                        ' Anwender, ALTATECNummer, TStamp, iArtikelNr, AufPosNummer,
                        ' BestPosNummer.
                        If Not tmd.Reader.IsDBNull(0) Then ent.Nummer = tmd.Reader("Nummer")
                        If Not tmd.Reader.IsDBNull(1) Then ent.Seriennummer = tmd.Reader("Seriennummer").ToString
                        If Not tmd.Reader.IsDBNull(2) Then ent.Bemerkung = tmd.Reader("Bemerkung").ToString
                        If Not tmd.Reader.IsDBNull(3) Then ent.Datum = tmd.Reader.GetDateTime("Datum")
                        If Not tmd.Reader.IsDBNull(4) Then ent.Anwender = tmd.Reader("Anwender").ToString
                        If Not tmd.Reader.IsDBNull(5) Then ent.ALTATECNummer = tmd.Reader("ALTATECNummer")
                        If Not tmd.Reader.IsDBNull(6) Then ent.TStamp = tmd.Reader.GetDateTime("TStamp")
                        If Not tmd.Reader.IsDBNull(7) Then ent.iArtikelNr = tmd.Reader("iArtikelNr")
                        If Not tmd.Reader.IsDBNull(8) Then ent.AufPosNummer = tmd.Reader("AufPosNummer")
                        If Not tmd.Reader.IsDBNull(9) Then ent.BestPosNummer = tmd.Reader("BestPosNummer")
                    Else
                        ' Entries are trimmed before matching, so spaces after commas do not
                        ' matter. Names not matched by a Case are skipped.
                        For Each Select_Item In sFelderList
                            Select Case Select_Item.Trim
                                Case "NUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Nummer")) Then ent.Nummer = tmd.Reader("Nummer")
                                Case "SERIENNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Seriennummer")) Then ent.Seriennummer = tmd.Reader("Seriennummer").ToString
                                Case "BEMERKUNG"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Bemerkung")) Then ent.Bemerkung = tmd.Reader("Bemerkung").ToString
                                Case "DATUM"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Datum")) Then ent.Datum = tmd.Reader.GetDateTime("Datum")
                                Case "ANWENDER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("Anwender")) Then ent.Anwender = tmd.Reader("Anwender").ToString
                                ' Both spellings fill ALTATECNummer from the result column named
                                ' ALTATECNummer, located by GetOrdinal.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("ALTATECNummer")) Then ent.ALTATECNummer = tmd.Reader("ALTATECNummer")
                                Case "TSTAMP"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("TStamp")) Then ent.TStamp = tmd.Reader.GetDateTime("TStamp")
                                Case "IARTIKELNR"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("iArtikelNr")) Then ent.iArtikelNr = tmd.Reader("iArtikelNr")
                                Case "AUFPOSNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("AufPosNummer")) Then ent.AufPosNummer = tmd.Reader("AufPosNummer")
                                Case "BESTPOSNUMMER"
                                    If Not tmd.Reader.IsDBNull(tmd.Reader.GetOrdinal("BestPosNummer")) Then ent.BestPosNummer = tmd.Reader("BestPosNummer")
                            End Select
                        Next
                    End If
                    ' Each entity keeps the Database object it was loaded from.
                    ent.Database = Datenbank
                    oCollection.Add(ent)
                End While
            End If
        End Using
        Return oCollection
    End Function

    ''' <summary>
    ''' Update seriennummernhistorie in die Datenbank
    ''' </summary>
    ''' <param name="AnlegenWennNeu">True wenn das Object nicht vorhanden ist wird es angelegt.</param>
    ''' <param name="Datenbank">Database Object</param>
    ''' <returns>Boolean</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by Nummer alone, and for an unassigned entity that value is -1.
        Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("seriennummernhistorie", "Nummer", Me.Nummer, Datenbank)
        Dim strSQL As String = String.Empty

        ' And evaluates both sides. An INSERT is built only when the row is missing and
        ' AnlegenWennNeu is True; otherwise an UPDATE keyed on Nummer is built, even if no row
        ' exists.
        If vorhanden = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' A Nothing Datenbank gets a fresh Database object only for drawing the number.
                ' existsRecord and ExecuteNonQuery still get Datenbank as passed.
                Dim db As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                ' Setting the property raises NotifyPropertyChanged for Nummer before the INSERT
                ' runs, regardless of its outcome.
                Nummer = db.ZählerID("seriennummernhistorie")
            End If
            ' Text columns go through SqlText and Datum through SqlDatum, each inside quotes, and
            ' Long columns are unquoted; TStamp is absent. For example, Nummer 12, Bemerkung
            ' Nothing and ALTATECNummer 0 give VALUES (12, ..., '', ..., 0, ...).
            strSQL = "INSERT INTO seriennummernhistorie(Nummer, Seriennummer, Bemerkung, Datum, Anwender, ALTATECNummer, iArtikelNr, AufPosNummer, BestPosNummer) VALUES (" & Nummer & ", '" & SqlText(Seriennummer) & "', '" & SqlText(Bemerkung) & "', '" & SqlDatum(Datum) & "', '" & SqlText(Anwender) & "', " & ALTATECNummer & ", " & iArtikelNr & ", " & AufPosNummer & ", " & BestPosNummer & ");"
        Else
            ' Rewrites every listed column except TStamp, including Nummer itself with its own
            ' value, for the row whose Nummer matches.
            strSQL = "UPDATE seriennummernhistorie SET Nummer = " & Nummer & ", Seriennummer = '" & SqlText(Seriennummer) & "', Bemerkung = '" & SqlText(Bemerkung) & "', Datum = '" & SqlDatum(Datum) & "', Anwender = '" & SqlText(Anwender) & "', ALTATECNummer = " & ALTATECNummer & ", iArtikelNr = " & iArtikelNr & ", AufPosNummer = " & AufPosNummer & ", BestPosNummer = " & BestPosNummer & " WHERE Nummer = " & Nummer & ";"
        End If
        ' Returns ExecuteNonQuery's Boolean for this one statement.
        Return altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank)
    End Function

    ''' <summary>
    ''' Delete seriennummernhistorie in der Datenbank wenn vorhanden
    ''' </summary>
    ''' <param name="Datenbank">Database Object</param>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes by Nummer only, so an unsaved entity sends Nummer -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM seriennummernhistorie WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so a missing Seriennummer, Bemerkung or Anwender is stored
    ''' as '' rather than NULL. Other values are escaped by MySqlHelper.EscapeString before being
    ''' placed between quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

End Class
