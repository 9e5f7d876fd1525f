''' <summary>
''' Maps one row of table tempbgrpbestell to an observable object whose property setters raise
''' change notifications through the base class. Gettempbgrpbestell builds a SELECT from a field
''' list and an optional condition, then fills one new instance per returned row. Update writes the
''' current values back, choosing INSERT or UPDATE by whether a row with the same Nummer exists.
''' Delete removes the row by Nummer. SqlText escapes every string value placed into these
''' statements, and Nummer is the key that ties the three database operations together.
''' </summary>
Public Class tempbgrpbestell
  Inherits altatec.MVVM.EntitieBase
#Region "--- Eigenschaften ---"
  ''' <summary>
  ''' A value of -1 marks an object that has no key yet; Update replaces it with a counter value,
  ''' but only on the insert path.
  ''' </summary>
  Private _Nummer As Long = -1
  Private _ArtikelNrI As Long
  Private _ArtikelNrK As String
  Private _Artikelbezeichnung As String
  Private _Menge As Double
  Private _Anwender As String
  Private _BestelltJN As Integer
  Private _Hersteller As String
  Private _Herstellernummer As String
  Private _Warengruppe As String
  ''' <summary>
  ''' Filled when reading, but Update never writes this column, so changes to it are not stored.
  ''' </summary>
  Private _TStamp As Date
#End Region

#Region "--- Konstruktor ---"
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Assigns the fields directly, so unlike the property setters it raises no change notifications.
  ''' </summary>
  Public Sub New(ByVal nummer As Long, ByVal artikelnri As Long, ByVal artikelnrk As String, ByVal artikelbezeichnung As String, ByVal menge As Double, ByVal anwender As String, ByVal bestelltjn As Integer, ByVal hersteller As String, ByVal herstellernummer As String, ByVal warengruppe As String, ByVal tstamp As Date)
    Me._Nummer = nummer
    Me._ArtikelNrI = artikelnri
    Me._ArtikelNrK = artikelnrk
    Me._Artikelbezeichnung = artikelbezeichnung
    Me._Menge = menge
    Me._Anwender = anwender
    Me._BestelltJN = bestelltjn
    Me._Hersteller = hersteller
    Me._Herstellernummer = herstellernummer
    Me._Warengruppe = warengruppe
    Me._TStamp = tstamp
  End Sub
#End Region

#Region "--- Properties ---"

  Property Nummer() As Long
    Get
      Return Me._Nummer
    End Get
    Set(Value As Long)
      ' Every setter stores the value first and then notifies, so listeners that read the property
      ' already see the new value.
      Me._Nummer = Value
      NotifyPropertyChanged("Nummer")
    End Set
  End Property

  Property ArtikelNrI() As Long
    Get
      Return Me._ArtikelNrI
    End Get
    Set(Value As Long)
      Me._ArtikelNrI = Value
      NotifyPropertyChanged("ArtikelNrI")
    End Set
  End Property

  Property ArtikelNrK() As String
    Get
      Return Me._ArtikelNrK
    End Get
    Set(Value As String)
      Me._ArtikelNrK = Value
      NotifyPropertyChanged("ArtikelNrK")
    End Set
  End Property

  Property Artikelbezeichnung() As String
    Get
      Return Me._Artikelbezeichnung
    End Get
    Set(Value As String)
      Me._Artikelbezeichnung = Value
      NotifyPropertyChanged("Artikelbezeichnung")
    End Set
  End Property

  Property Menge() As Double
    Get
      Return Me._Menge
    End Get
    Set(Value As Double)
      Me._Menge = Value
      NotifyPropertyChanged("Menge")
    End Set
  End Property

  Property Anwender() As String
    Get
      Return Me._Anwender
    End Get
    Set(Value As String)
      Me._Anwender = Value
      NotifyPropertyChanged("Anwender")
    End Set
  End Property

  Property BestelltJN() As Integer
    Get
      Return Me._BestelltJN
    End Get
    Set(Value As Integer)
      Me._BestelltJN = Value
      NotifyPropertyChanged("BestelltJN")
    End Set
  End Property

  Property Hersteller() As String
    Get
      Return Me._Hersteller
    End Get
    Set(Value As String)
      Me._Hersteller = Value
      NotifyPropertyChanged("Hersteller")
    End Set
  End Property

  Property Herstellernummer() As String
    Get
      Return Me._Herstellernummer
    End Get
    Set(Value As String)
      Me._Herstellernummer = Value
      NotifyPropertyChanged("Herstellernummer")
    End Set
  End Property

  Property Warengruppe() As String
    Get
      Return Me._Warengruppe
    End Get
    Set(Value As String)
      Me._Warengruppe = Value
      NotifyPropertyChanged("Warengruppe")
    End Set
  End Property

  Property TStamp() As Date
    Get
      Return Me._TStamp
    End Get
    Set(Value As Date)
      Me._TStamp = Value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property

#End Region

#Region "--- Funktionen ---"
  ''' <summary>
  ''' Liest den Inhalt der Tabelle mit der angegebenen WhereBediengung aus
  ''' </summary>
  ''' <param name="sFelder">Felder die aus der Tabelle ausgelesen werden sollen. (Feldname1, Feldname2, ...) [Auch * möglich]</param>
  ''' <param name="WhereBediengung">Bediengung zum selektieren [Optional z.B."Nummer = 1", bzw. "Firma = 'Test'"] </param>
  ''' <param name="Datenbank">Datenbank die ausgelesen werden soll. [Optional, bei Angabe von NULL, wird die als Standard angemeldete Datenbank verwendet]</param>
  ''' <returns>True wenn es geklappt hat.</returns>
  Public Function Gettempbgrpbestell(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of tempbgrpbestell)
    ' Stays empty and is still returned when the query yields no rows.
    Dim Liste As New ObjectModel.ObservableCollection(Of tempbgrpbestell)
    altatecClient.Init(Nothing)
    Dim sSQL As String = String.Empty

    ' Upper-cases the list and strips the table prefix so names can be matched below; for example
    ' "tempbgrpbestell.Nummer, Menge" becomes "NUMMER" and " MENGE", which are trimmed before
    ' matching. The SQL itself still uses sFelder unchanged.
    Dim Felder As String() = Split(sFelder.ToUpper.Replace("TEMPBGRPBESTELL.", ""), ",")

    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSQL = "SELECT * FROM tempbgrpbestell;"
      Else
        sSQL = String.Format("SELECT * FROM tempbgrpbestell WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSQL = String.Format("SELECT {0} FROM tempbgrpbestell;", sFelder)
      Else
        sSQL = String.Format("SELECT {0} FROM tempbgrpbestell WHERE {1}; ", sFelder, WhereBediengung)
      End If
    End If

    ' This is the statement actually sent. For sFelder "*" it gives "SELECT * FROM
    ' tempbgrpbestell;". The condition is inserted verbatim. A Nothing condition also counts as
    ' empty under VB string comparison, so it produces no WHERE clause.
    If WhereBediengung = String.Empty Then
      sSQL = String.Format("SELECT {0} FROM tempbgrpbestell;", sFelder)
    Else
      sSQL = String.Format("SELECT {0} FROM tempbgrpbestell WHERE {1}; ", sFelder, WhereBediengung)
    End If

    Using Cont As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
      If Cont.Reader.HasRows Then
        Do While Cont.Reader.Read
          Dim Daten As New tempbgrpbestell
          ' For "*" the null checks use fixed positions 0 to 10, while the values are read by
          ' name, so the table's column order must match the order listed here.
          If sFelder = "*" Then
            If Not Cont.Reader.IsDBNull(0) Then Daten.Nummer = CLng(Cont.Reader("Nummer"))
            If Not Cont.Reader.IsDBNull(1) Then Daten.ArtikelNrI = CLng(Cont.Reader("ArtikelNrI"))
            If Not Cont.Reader.IsDBNull(2) Then Daten.ArtikelNrK = Cont.Reader("ArtikelNrK").ToString
            If Not Cont.Reader.IsDBNull(3) Then Daten.Artikelbezeichnung = Cont.Reader("Artikelbezeichnung").ToString
            If Not Cont.Reader.IsDBNull(4) Then Daten.Menge = CDbl(Cont.Reader("Menge"))
            If Not Cont.Reader.IsDBNull(5) Then Daten.Anwender = Cont.Reader("Anwender").ToString
            If Not Cont.Reader.IsDBNull(6) Then Daten.BestelltJN = CInt(Cont.Reader("BestelltJN"))
            If Not Cont.Reader.IsDBNull(7) Then Daten.Hersteller = Cont.Reader("Hersteller").ToString
            If Not Cont.Reader.IsDBNull(8) Then Daten.Herstellernummer = Cont.Reader("Herstellernummer").ToString
            If Not Cont.Reader.IsDBNull(9) Then Daten.Warengruppe = Cont.Reader("Warengruppe").ToString
            If Not Cont.Reader.IsDBNull(10) Then Daten.TStamp = Cont.Reader.GetDateTime("TStamp")
          Else
            ' Only names in the list are read; other properties keep their defaults (Nummer -1,
            ' strings Nothing, numbers 0). An entry the Select Case does not recognise, such as
            ' "NUMMER AS N", is skipped silently.
            For Each Feld As String In Felder
              Select Case Feld.Trim
                Case "NUMMER"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then Daten.Nummer = CLng(Cont.Reader("Nummer"))
                Case "ARTIKELNRI"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelNrI")) Then Daten.ArtikelNrI = CLng(Cont.Reader("ArtikelNrI"))
                Case "ARTIKELNRK"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelNrK")) Then Daten.ArtikelNrK = Cont.Reader("ArtikelNrK").ToString
                Case "ARTIKELBEZEICHNUNG"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Artikelbezeichnung")) Then Daten.Artikelbezeichnung = Cont.Reader("Artikelbezeichnung").ToString
                Case "MENGE"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Menge")) Then Daten.Menge = CDbl(Cont.Reader("Menge"))
                Case "ANWENDER"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Anwender")) Then Daten.Anwender = Cont.Reader("Anwender").ToString
                Case "BESTELLTJN"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("BestelltJN")) Then Daten.BestelltJN = CInt(Cont.Reader("BestelltJN"))
                Case "HERSTELLER"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Hersteller")) Then Daten.Hersteller = Cont.Reader("Hersteller").ToString
                Case "HERSTELLERNUMMER"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Herstellernummer")) Then Daten.Herstellernummer = Cont.Reader("Herstellernummer").ToString
                Case "WARENGRUPPE"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Warengruppe")) Then Daten.Warengruppe = Cont.Reader("Warengruppe").ToString
                Case "TSTAMP"
                  If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then Daten.TStamp = Cont.Reader.GetDateTime("TStamp")

              End Select
            Next
          End If
          ' Each item records the database it came from; Update and Delete below still act on
          ' their own Datenbank argument.
          Daten.Database = Datenbank
          Liste.Add(Daten)
        Loop
      End If
    End Using
    Return Liste
  End Function

  ''' <summary>
  ''' Schreibt die aktuellen Eigenschaften des Objekts in die Datenbank.
  ''' </summary>
  ''' <param name="AnlegenWennNeu">Wenn True wird das Objekt oder die Objekte angelegt, sofern es nicht existiert </param>
  ''' <param name="Datenbank">Datenbank. [Optional, bei Angabe von NULL, wird die als Standard angemeldete Datenbank verwendet]</param>
  ''' <returns>True wenn Geklappt hat.</returns>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
    ' The row is looked up by the current Nummer, so an object still holding -1 normally counts as
    ' not present.
    Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("tempbgrpbestell", "Nummer", Me.Nummer, Datenbank)
    Dim sSQL As String = String.Empty
    ' Uses the invariant culture so the decimal separator is always a point. For example, 2.5
    ' becomes "2.5"; a German-formatted "2,5" would be read by SQL as two separate values.
    Dim sMenge As String = Menge.ToString(Globalization.CultureInfo.InvariantCulture)

    ' INSERT is used only when the row is missing and creation is allowed. In every other case the
    ' UPDATE statement is used, and for a missing row it matches nothing.
    If Not vorhanden And AnlegenWennNeu Then
      If Nummer = -1 Then
        ' When no database is passed, a new default Database object supplies the counter value.
        ' Assigning through the property also raises a change notification for Nummer.
        Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempbgrpbestell")
      End If
      ' TStamp is not in the column list, so the database decides its value on insert. Nothing
      ' strings are written as empty text because of SqlText.
      sSQL = "INSERT INTO tempbgrpbestell(Nummer, ArtikelNrI, ArtikelNrK, Artikelbezeichnung, Menge, Anwender, BestelltJN, Hersteller, Herstellernummer, Warengruppe) VALUES (" & Nummer & ", " & ArtikelNrI & ", '" & SqlText(ArtikelNrK) & "', '" & SqlText(Artikelbezeichnung) & "', " & sMenge & ", '" & SqlText(Anwender) & "', " & BestelltJN & ", '" & SqlText(Hersteller) & "', '" & SqlText(Herstellernummer) & "', '" & SqlText(Warengruppe) & "');"
    Else
      ' Nummer is both set and used as the filter with the same value, so the key itself never
      ' changes here.
      sSQL = "UPDATE tempbgrpbestell SET Nummer = " & Nummer & ", ArtikelNrI = " & ArtikelNrI & ", ArtikelNrK = '" & SqlText(ArtikelNrK) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', Menge = " & sMenge & ", Anwender = '" & SqlText(Anwender) & "', BestelltJN = " & BestelltJN & ", Hersteller = '" & SqlText(Hersteller) & "', Herstellernummer = '" & SqlText(Herstellernummer) & "', Warengruppe = '" & SqlText(Warengruppe) & "' WHERE Nummer = " & Nummer & ";"
    End If

    ' A nonzero result converts to True and zero to False. An UPDATE that matched no row therefore
    ' reports failure.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
  End Function

  ''' <summary>
  '''  Löscht diesen Datensatz
  ''' </summary>
  ''' <returns>True wenn es geklappt hat.</returns>
  Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
    ' Only the row with this object's Nummer is removed. With Nummer still at -1, the statement
    ' typically matches nothing and the method returns False.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempbgrpbestell WHERE Nummer = " & Nummer, Datenbank))
  End Function

  ''' <summary>
  ''' Prepares a value for use inside single quotes in the statements above. For example, O'Brien\x
  ''' becomes O''Brien\\x, and Nothing becomes an empty string.
  ''' </summary>
  Private Shared Function SqlText(ByVal Wert As String) As String
    If Wert Is Nothing Then Return String.Empty
    Return Wert.Replace("\", "\\").Replace("'", "''")
  End Function
#End Region
End Class
