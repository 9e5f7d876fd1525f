''' <summary>
''' Maps one row of the urlaub table to an object whose property setters raise change notifications,
''' and carries its own SQL for loading, saving and deleting. Geturlaub builds a SELECT from a
''' column list and an optional WHERE text, reads each row into a new urlaub through the properties,
''' and attaches the database to every item. Update picks INSERT or UPDATE by checking whether the
''' current Nummer exists, drawing a new key from the counter table while Nummer is still -1. Delete
''' removes by Nummer, and text values pass through SqlText before being quoted into statements.
''' </summary>
Public Class urlaub
    Inherits MVVM.EntitieBase
#Region "Spalten"
    ''' <summary>
    ''' -1 marks a record without a key yet; Update replaces it with a counter value before
    ''' inserting, and Geturlaub leaves it at -1 when the Nummer column is absent or NULL.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Mitarbeiter As String
    Private _UrlaubVon As DateTime
    Private _UrlaubBis As DateTime
    Private _Tage As Double
    Private _Sonderurlaub As Integer
    Private _Bemerkung As String
    Private _Genemigt As Integer
    Private _Genommen As Integer
    Private _DatumAngelegt As DateTime
    Private _Status As String
    Private _TStamp As DateTime
    Private _Urlaubsanspruch As Double
    Private _Art As Integer
#End Region
#Region "Konstrukorren"
    ''' <summary>
    ''' Leaves Nummer at -1, so Update treats the object as new and draws a key if asked to create
    ''' it.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the fields directly, so unlike the property setters no change notification is raised
    ''' while constructing.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal mitarbeiter As String, ByVal urlaubvon As DateTime, ByVal urlaubbis As DateTime, ByVal tage As Double, ByVal sonderurlaub As Integer, ByVal bemerkung As String, ByVal genemigt As Integer, ByVal genommen As Integer, ByVal datumangelegt As DateTime, ByVal status As String, ByVal tstamp As DateTime, ByVal urlaubsanspruch As Double, ByVal art As Integer)
        _Nummer = nummer
        _Mitarbeiter = mitarbeiter
        _UrlaubVon = urlaubvon
        _UrlaubBis = urlaubbis
        _Tage = tage
        _Sonderurlaub = sonderurlaub
        _Bemerkung = bemerkung
        _Genemigt = genemigt
        _Genommen = genommen
        _DatumAngelegt = datumangelegt
        _Status = status
        _TStamp = tstamp
        _Urlaubsanspruch = urlaubsanspruch
        _Art = art
    End Sub
#End Region
#Region "Jede Spalte werden bei veränderung sofort INPC informiert"
    ''' <summary>
    ''' Every setter stores the value and raises NotifyPropertyChanged with its own property name,
    ''' even when the new value equals the old one; Geturlaub also fills items through these
    ''' setters.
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
    Public Property Mitarbeiter As String
        Get
            Return _Mitarbeiter
        End Get
        Set(value As String)
            _Mitarbeiter = value
            NotifyPropertyChanged("Mitarbeiter")
        End Set
    End Property
    Public Property UrlaubVon As DateTime
        Get
            Return _UrlaubVon
        End Get
        Set(value As DateTime)
            _UrlaubVon = value
            NotifyPropertyChanged("UrlaubVon")
        End Set
    End Property
    Public Property UrlaubBis As DateTime
        Get
            Return _UrlaubBis
        End Get
        Set(value As DateTime)
            _UrlaubBis = value
            NotifyPropertyChanged("UrlaubBis")
        End Set
    End Property
    Public Property Tage As Double
        Get
            Return _Tage
        End Get
        Set(value As Double)
            _Tage = value
            NotifyPropertyChanged("Tage")
        End Set
    End Property
    Public Property Sonderurlaub As Integer
        Get
            Return _Sonderurlaub
        End Get
        Set(value As Integer)
            _Sonderurlaub = value
            NotifyPropertyChanged("Sonderurlaub")
        End Set
    End Property
    Public Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    Public Property Genemigt As Integer
        Get
            Return _Genemigt
        End Get
        Set(value As Integer)
            _Genemigt = value
            NotifyPropertyChanged("Genemigt")
        End Set
    End Property
    Public Property Genommen As Integer
        Get
            Return _Genommen
        End Get
        Set(value As Integer)
            _Genommen = value
            NotifyPropertyChanged("Genommen")
        End Set
    End Property
    Public Property DatumAngelegt As DateTime
        Get
            Return _DatumAngelegt
        End Get
        Set(value As DateTime)
            _DatumAngelegt = value
            NotifyPropertyChanged("DatumAngelegt")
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
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property Urlaubsanspruch As Double
        Get
            Return _Urlaubsanspruch
        End Get
        Set(value As Double)
            _Urlaubsanspruch = value
            NotifyPropertyChanged("Urlaubsanspruch")
        End Set
    End Property
    Public Property Art As Integer
        Get
            Return _Art
        End Get
        Set(value As Integer)
            _Art = value
            NotifyPropertyChanged("Art")
        End Set
    End Property
#End Region
#Region "Get Methode"
    ''' <summary>
    ''' Returns an empty collection when the query yields no rows. sFelder is either "*" or a
    ''' comma-separated column list; the raw text goes into the SQL, while an upper-cased copy
    ''' decides which properties get filled.
    ''' </summary>
    Public Function Geturlaub(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of urlaub)
        Dim lt As New ObjectModel.ObservableCollection(Of urlaub)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Upper-casing and removing the table prefix lets qualified and mixed-case names match the
        ' Select Case labels, e.g. "urlaub.Nummer, Tage" becomes {"NUMMER", " TAGE"}, and the Trim
        ' below removes the leading space.
        Dim saFelder() As String = Split(sFelder.ToUpper.Replace("URLAUB.", ""), ",")

        If sFelder = "*" Then
            ' In Visual Basic a Nothing string compares equal to String.Empty, so a Nothing
            ' condition also produces the unfiltered query.
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM urlaub;"
            Else
                sSQL = String.Format("SELECT * FROM urlaub WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM urlaub;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM urlaub WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM urlaub;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM urlaub WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the loop ends or when a cast below throws.
        Using Tabelle As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If Tabelle.Reader.HasRows = True Then
                While Tabelle.Reader.Read
                    Dim ltitem As New urlaub
                    ' This path checks NULL by position 0 to 13 but reads by name, so the table's
                    ' column order has to match the order listed here; a NULL column leaves the
                    ' property at its default (Nummer -1, strings Nothing, numbers 0, dates
                    ' DateTime.MinValue).
                    If sFelder = "*" Then
                        If Not Tabelle.Reader.IsDBNull(0) Then ltitem.Nummer = CType(Tabelle.Reader("Nummer"), Long)
                        If Not Tabelle.Reader.IsDBNull(1) Then ltitem.Mitarbeiter = Tabelle.Reader("Mitarbeiter").ToString
                        If Not Tabelle.Reader.IsDBNull(2) Then ltitem.UrlaubVon = Tabelle.Reader.GetDateTime("UrlaubVon")
                        If Not Tabelle.Reader.IsDBNull(3) Then ltitem.UrlaubBis = Tabelle.Reader.GetDateTime("UrlaubBis")
                        If Not Tabelle.Reader.IsDBNull(4) Then ltitem.Tage = CType(Tabelle.Reader("Tage"), Double)
                        If Not Tabelle.Reader.IsDBNull(5) Then ltitem.Sonderurlaub = CType(Tabelle.Reader("Sonderurlaub"), Integer)
                        If Not Tabelle.Reader.IsDBNull(6) Then ltitem.Bemerkung = Tabelle.Reader("Bemerkung").ToString
                        If Not Tabelle.Reader.IsDBNull(7) Then ltitem.Genemigt = CType(Tabelle.Reader("Genemigt"), Integer)
                        If Not Tabelle.Reader.IsDBNull(8) Then ltitem.Genommen = CType(Tabelle.Reader("Genommen"), Integer)
                        If Not Tabelle.Reader.IsDBNull(9) Then ltitem.DatumAngelegt = Tabelle.Reader.GetDateTime("DatumAngelegt")
                        If Not Tabelle.Reader.IsDBNull(10) Then ltitem.Status = Tabelle.Reader("Status").ToString
                        If Not Tabelle.Reader.IsDBNull(11) Then ltitem.TStamp = Tabelle.Reader.GetDateTime("TStamp")
                        If Not Tabelle.Reader.IsDBNull(12) Then ltitem.Urlaubsanspruch = CType(Tabelle.Reader("Urlaubsanspruch"), Double)
                        If Not Tabelle.Reader.IsDBNull(13) Then ltitem.Art = CType(Tabelle.Reader("Art"), Integer)
                    Else
                        ' Only listed columns are read; a name matching no case, such as "Nummer
                        ' AS N" which becomes "NUMMER AS N", is skipped, and GetOrdinal throws if
                        ' a matched name is not in the result set.
                        For Each sF As String In saFelder
                            Select Case sF.Trim
                                Case "NUMMER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Nummer")) Then ltitem.Nummer = CType(Tabelle.Reader("Nummer"), Long)
                                Case "MITARBEITER"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Mitarbeiter")) Then ltitem.Mitarbeiter = Tabelle.Reader("Mitarbeiter").ToString
                                Case "URLAUBVON"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("UrlaubVon")) Then ltitem.UrlaubVon = Tabelle.Reader.GetDateTime("UrlaubVon")
                                Case "URLAUBBIS"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("UrlaubBis")) Then ltitem.UrlaubBis = Tabelle.Reader.GetDateTime("UrlaubBis")
                                Case "TAGE"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Tage")) Then ltitem.Tage = CType(Tabelle.Reader("Tage"), Double)
                                Case "SONDERURLAUB"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Sonderurlaub")) Then ltitem.Sonderurlaub = CType(Tabelle.Reader("Sonderurlaub"), Integer)
                                Case "BEMERKUNG"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Bemerkung")) Then ltitem.Bemerkung = Tabelle.Reader("Bemerkung").ToString
                                Case "GENEMIGT"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Genemigt")) Then ltitem.Genemigt = CType(Tabelle.Reader("Genemigt"), Integer)
                                Case "GENOMMEN"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Genommen")) Then ltitem.Genommen = CType(Tabelle.Reader("Genommen"), Integer)
                                Case "DATUMANGELEGT"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("DatumAngelegt")) Then ltitem.DatumAngelegt = Tabelle.Reader.GetDateTime("DatumAngelegt")
                                Case "STATUS"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Status")) Then ltitem.Status = Tabelle.Reader("Status").ToString
                                Case "TSTAMP"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("TStamp")) Then ltitem.TStamp = Tabelle.Reader.GetDateTime("TStamp")
                                Case "URLAUBSANSPRUCH"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Urlaubsanspruch")) Then ltitem.Urlaubsanspruch = CType(Tabelle.Reader("Urlaubsanspruch"), Double)
                                Case "ART"
                                    If Not Tabelle.Reader.IsDBNull(Tabelle.Reader.GetOrdinal("Art")) Then ltitem.Art = CType(Tabelle.Reader("Art"), Integer)
                            End Select
                        Next
                    End If
                    'Alles was erzeugt ist, muss hier befüllt werden
                    ltitem.Database = Datenbank   'Die DB muss dem neuen Record bekannt gemacht werden
                    ' Items are added in reader order, so the collection keeps the row order the
                    ' query returned.
                    lt.Add(ltitem)
                End While
            End If
        End Using
        Return lt
    End Function
#End Region
#Region "Insert oder Update"
    ''' <summary>
    ''' Returns the converted result of ExecuteNonQuery, so a numeric result of zero gives False.
    ''' With AnlegenWennNeu False and no existing row, the UPDATE branch still runs and matches no
    ''' row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' Existence is checked with the current Nummer; for a new object that is -1, looked up
        ' before any key is drawn.
        Dim blnRecordExists As Boolean = altatec.Database.MySql.existsRecord("urlaub", "Nummer", Me.Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If blnRecordExists = False And AnlegenWennNeu = True Then
            ' The If fallback creates a fresh Database only for drawing the counter value when
            ' Datenbank is Nothing; the INSERT itself is still executed with Datenbank.
            If Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("urlaub") 'Primary über Zählertabelle versorgen
            ' TStamp is in neither this column list nor the UPDATE below, so the value held in the
            ' object is never written.
            Dim sB As String = "INSERT INTO urlaub(Nummer, Mitarbeiter, UrlaubVon, UrlaubBis, Tage, Sonderurlaub, Bemerkung, Genemigt, Genommen, DatumAngelegt, Status, Urlaubsanspruch, Art) VALUES ("
            ' Integer fields are concatenated with Visual Basic string conversion, while Tage and
            ' Urlaubsanspruch go through SqlZahl and the dates through SqlDatum before quoting.
            sB &= Nummer & ", "
            sB &= "'" & SqlText(Mitarbeiter) & "', "
            sB &= "'" & SqlDatum(UrlaubVon) & "', "
            sB &= "'" & SqlDatum(UrlaubBis) & "', "
            sB &= SqlZahl(Tage) & ", "
            sB &= Sonderurlaub & ", "
            sB &= "'" & SqlText(Bemerkung) & "', "
            sB &= Genemigt & ", "
            sB &= Genommen & ", "
            sB &= "'" & SqlDatum(DatumAngelegt) & "', "
            sB &= "'" & SqlText(Status) & "', "
            sB &= SqlZahl(Urlaubsanspruch) & ", "
            sB &= Art & ");"
            sSQL = sB
        Else
            Dim sB As String = "UPDATE urlaub SET "
            ' Nummer is set to itself and also used in the WHERE clause, so this statement never
            ' changes the key.
            sB &= "Nummer = " & Nummer & ", "
            sB &= "Mitarbeiter = '" & SqlText(Mitarbeiter) & "', "
            sB &= "UrlaubVon = '" & SqlDatum(UrlaubVon) & "', "
            sB &= "UrlaubBis = '" & SqlDatum(UrlaubBis) & "', "
            sB &= "Tage = " & SqlZahl(Tage) & ", "
            sB &= "Sonderurlaub = " & Sonderurlaub & ", "
            sB &= "Bemerkung = '" & SqlText(Bemerkung) & "', "
            sB &= "Genemigt = " & Genemigt & ", "
            sB &= "Genommen = " & Genommen & ", "
            sB &= "DatumAngelegt = '" & SqlDatum(DatumAngelegt) & "', "
            sB &= "Status = '" & SqlText(Status) & "', "
            sB &= "Urlaubsanspruch = " & SqlZahl(Urlaubsanspruch) & ", "
            sB &= "Art = " & Art & " "
            sB &= "WHERE Nummer = " & Nummer & ";"
            sSQL = sB
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so a missing Mitarbeiter, Bemerkung or Status is stored as
    ''' '' rather than NULL; EscapeString escapes characters such as quotes so the value stays
    ''' inside its surrounding quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Wert, String.Empty))
    End Function
#End Region
#Region "Löschen"
    ''' <summary>
    ''' Matches rows by the current Nummer only, so an object still at -1 removes only a row whose
    ''' key is -1; the result is converted the same way as in Update.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Dim sSQL As String = "DELETE FROM urlaub WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
#End Region
End Class
