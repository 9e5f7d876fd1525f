Imports System.Collections.ObjectModel

Public Class eingangsbelegpos
  Inherits altatec.MVVM.EntitieBase
  

  Private _Nummer As long  = -1 
  Private _KopfNummer As long 
  Private _ArtikelNrI As long 
  Private _ArtikelNrK As string 
  Private _Artikelbezeichnung As string 
  Private _Menge As Double 
  Private _EinzelPreis As Double 
  Private _GesamtPreis As Double 
  Private _MengeVPE As Double 
  Private _TStamp As DateTime 
  Private _Rabatt As Double 
  Private _IBestellNo As long 
  
  Public Sub New()
  
  End Sub

  Public Sub New(nummer As Long, kopfnummer As Long, artikelnri As Long, artikelnrk As String, artikelbezeichnung As String, menge As Double, einzelpreis As Double, gesamtpreis As Double, mengevpe As Double, tstamp As DateTime, rabatt As Double, ibestellno As Long)
    Me._Nummer = nummer
    Me._KopfNummer = kopfnummer
    Me._ArtikelNrI = artikelnri
    Me._ArtikelNrK = artikelnrk
    Me._Artikelbezeichnung = artikelbezeichnung
    Me._Menge = menge
    Me._EinzelPreis = einzelpreis
    Me._GesamtPreis = gesamtpreis
    Me._MengeVPE = mengevpe
    Me._TStamp = tstamp
    Me._Rabatt = rabatt
    Me._IBestellNo = ibestellno
  End Sub

  public Property Nummer As long 
  Get
  Return Me._Nummer
  End Get
  Set(value As long )
    Me._Nummer = value
    NotifyPropertyChanged("Nummer")
  End Set
End Property

  public Property KopfNummer As long 
  Get
  Return Me._KopfNummer
  End Get
  Set(value As long )
    Me._KopfNummer = value
    NotifyPropertyChanged("KopfNummer")
  End Set
End Property

  public Property ArtikelNrI As long 
  Get
  Return Me._ArtikelNrI
  End Get
  Set(value As long )
    Me._ArtikelNrI = value
    NotifyPropertyChanged("ArtikelNrI")
  End Set
End Property

  public Property ArtikelNrK As string 
  Get
  Return Me._ArtikelNrK
  End Get
  Set(value As string )
    Me._ArtikelNrK = value
    NotifyPropertyChanged("ArtikelNrK")
  End Set
End Property

  public Property Artikelbezeichnung As string 
  Get
  Return Me._Artikelbezeichnung
  End Get
  Set(value As string )
    Me._Artikelbezeichnung = value
    NotifyPropertyChanged("Artikelbezeichnung")
  End Set
End Property

  public Property Menge As Double 
  Get
  Return Me._Menge
  End Get
  Set(value As Double )
    Me._Menge = value
    NotifyPropertyChanged("Menge")
  End Set
End Property

  public Property EinzelPreis As Double 
  Get
  Return Me._EinzelPreis
  End Get
  Set(value As Double )
    Me._EinzelPreis = value
    NotifyPropertyChanged("EinzelPreis")
  End Set
End Property

  public Property GesamtPreis As Double 
  Get
  Return Me._GesamtPreis
  End Get
  Set(value As Double )
    Me._GesamtPreis = value
    NotifyPropertyChanged("GesamtPreis")
  End Set
End Property

  public Property MengeVPE As Double 
  Get
  Return Me._MengeVPE
  End Get
  Set(value As Double )
    Me._MengeVPE = value
    NotifyPropertyChanged("MengeVPE")
  End Set
End Property

  public Property TStamp As DateTime 
  Get
  Return Me._TStamp
  End Get
  Set(value As DateTime )
    Me._TStamp = value
    NotifyPropertyChanged("TStamp")
  End Set
End Property

  public Property Rabatt As Double 
  Get
  Return Me._Rabatt
  End Get
  Set(value As Double )
    Me._Rabatt = value
    NotifyPropertyChanged("Rabatt")
  End Set
End Property

  public Property IBestellNo As long 
  Get
  Return Me._IBestellNo
  End Get
  Set(value As long )
    Me._IBestellNo = value
    NotifyPropertyChanged("IBestellNo")
  End Set
End Property

  ''' <summary>
  ''' Gibt eine Collection vom Typ eingangsbelegpos zurück. Diese enthält Objekte aus der Datenbanktabelle eingangsbelegpos, auf die die Bedingungen zutreffen.
  ''' </summary>
  ''' <param name="sFelder">Die zurückzugebenden Felder. Diese können als einfache Strings oder als Properties übergeben werden. Mehrere Felder sind als Komma getrennte Strings zu übergeben. (z.B.: sFelder = "TFeld1, Tfeld2, TFeld3"</param>
  ''' <param name="WhereBediengung">Die Where-Bedingung ohne Where-Schlüsselwort. Wenn eine Where Bedienung nicht benötigt wird, als String.EMPTY zu übergeben!</param>
  ''' <param name="Datenbank">Die Datenbank-Connection, mit welcher die Operation durchzuführen ist</param>
  ''' <returns>Eine Collection mit Objekten vom Typ eingangsbelegpos oder eine leere Collection</returns>
Public Function Geteingangsbelegpos( ByVal sFelder as String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database ) As ObservableCollection(Of eingangsbelegpos)
    Dim items As New ObservableCollection(Of eingangsbelegpos)()
  altatecClient.Init(Nothing)
  Dim sSQL As String
  Dim aFelder() As String

  sSQL = String.Empty
  aFelder = Split(sFelder.ToUpper.Replace("EINGANGSBELEGPOS.", ""), ",")

  If sFelder = "*" Then
    If WhereBediengung = String.Empty Then
      sSQL = "SELECT * FROM eingangsbelegpos;"
    Else
      sSQL = "SELECT * FROM eingangsbelegpos WHERE " & WhereBediengung & "; "
    End If
  Else
      If WhereBediengung = String.Empty Then
      sSQL = "SELECT " & sFelder & " FROM eingangsbelegpos;"
    Else
      sSQL = "SELECT " & sFelder & " FROM eingangsbelegpos WHERE " & WhereBediengung & "; "
    End If  
    
  End If


    If WhereBediengung = String.Empty Then
    sSQL = "SELECT " & sFelder & " FROM eingangsbelegpos;"
  Else
    sSQL = "SELECT " & sFelder & " FROM eingangsbelegpos WHERE " & WhereBediengung & "; "
  End If


  Using Container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

    Dim Reader As MySql.Data.MySqlClient.MySqlDataReader = Container.Reader
    If Reader.HasRows() Then
      Do While Reader.Read()
        Dim eingangsbelegposTemp As New eingangsbelegpos

  If sFelder = "*" Then

      '***********************************************
      '* Feldzuweisungen für das Objekt: eingangsbelegpos
      '***********************************************  

    If Not Reader.IsDBNull(0) Then eingangsbelegposTemp.Nummer = Reader.Item("Nummer")
    If Not Reader.IsDBNull(1) Then eingangsbelegposTemp.KopfNummer = Reader.Item("KopfNummer")
    If Not Reader.IsDBNull(2) Then eingangsbelegposTemp.ArtikelNrI = Reader.Item("ArtikelNrI")
    If Not Reader.IsDBNull(3) Then eingangsbelegposTemp.ArtikelNrK = Reader.Item("ArtikelNrK").ToString
    If Not Reader.IsDBNull(4) Then eingangsbelegposTemp.Artikelbezeichnung = Reader.Item("Artikelbezeichnung").ToString
    If Not Reader.IsDBNull(5) Then eingangsbelegposTemp.Menge = Reader.Item("Menge")
    If Not Reader.IsDBNull(6) Then eingangsbelegposTemp.EinzelPreis = Reader.Item("EinzelPreis")
    If Not Reader.IsDBNull(7) Then eingangsbelegposTemp.GesamtPreis = Reader.Item("GesamtPreis")
    If Not Reader.IsDBNull(8) Then eingangsbelegposTemp.MengeVPE = Reader.Item("MengeVPE")
    If Not Reader.IsDBNull(9) Then eingangsbelegposTemp.TStamp = Reader.GetDateTime("TStamp")
    If Not Reader.IsDBNull(10) Then eingangsbelegposTemp.Rabatt = Reader.Item("Rabatt")
    If Not Reader.IsDBNull(11) Then eingangsbelegposTemp.IBestellNo = Reader.Item("IBestellNo")

  Else

    For Each FeldLoop As String in aFelder

    Select Case FeldLoop.Trim
        
        Case "NUMMER" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("Nummer")) Then eingangsbelegposTemp.Nummer = Reader.Item("Nummer")
        
        Case "KOPFNUMMER" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("KopfNummer")) Then eingangsbelegposTemp.KopfNummer = Reader.Item("KopfNummer")
        
        Case "ARTIKELNRI" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("ArtikelNrI")) Then eingangsbelegposTemp.ArtikelNrI = Reader.Item("ArtikelNrI")
        
        Case "ARTIKELNRK" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("ArtikelNrK")) Then eingangsbelegposTemp.ArtikelNrK = Reader.Item("ArtikelNrK").ToString
        
        Case "ARTIKELBEZEICHNUNG" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("Artikelbezeichnung")) Then eingangsbelegposTemp.Artikelbezeichnung = Reader.Item("Artikelbezeichnung").ToString
        
        Case "MENGE" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("Menge")) Then eingangsbelegposTemp.Menge = Reader.Item("Menge")
        
        Case "EINZELPREIS" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("EinzelPreis")) Then eingangsbelegposTemp.EinzelPreis = Reader.Item("EinzelPreis")
        
        Case "GESAMTPREIS" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("GesamtPreis")) Then eingangsbelegposTemp.GesamtPreis = Reader.Item("GesamtPreis")
        
        Case "MENGEVPE" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("MengeVPE")) Then eingangsbelegposTemp.MengeVPE = Reader.Item("MengeVPE")
        
        Case "TSTAMP" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("TStamp")) Then eingangsbelegposTemp.TStamp = Reader.GetDateTime("TStamp")
        
        Case "RABATT" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("Rabatt")) Then eingangsbelegposTemp.Rabatt = Reader.Item("Rabatt")
        
        Case "IBESTELLNO" 
      If Not Reader.IsDBNull(Reader.GetOrdinal("IBestellNo")) Then eingangsbelegposTemp.IBestellNo = Reader.Item("IBestellNo")
        
      End Select

      
      Next

  End If
        eingangsbelegposTemp.Database = Datenbank
        items.Add(eingangsbelegposTemp)
      Loop
    End If
  End Using
  
  Return items

End Function

  ''' <summary>
  ''' Fügt das Objekt in die Tabelle eingangsbelegpos der Datenbank ein, falls es noch nicht darin vorhanden ist, oder aktualisiert es, wenn es bereits vorhanden ist. Die übergebene Datenbank muss bereits geöffnet sein.
  ''' </summary>
  ''' <param name="AnlegenWennNeu">Wenn True (Standardwert), dann wird im Erfolgsfall das Objekt angelegt, falls es noch nicht vorhanden ist. Wenn false übergeben wird, dann werden keine Objekte angelegt. Die Funktion prüft und aktualisiert dann nur bereits vorhandene Objekte. </param>
  ''' <param name="Datenbank">Die Datenbank Connection, mit welcher das Objekt eingangsbelegpos angelegt, aktualisiert oder abgefragt werden soll</param>
  ''' <returns>Ist True, falls die Aktualisierung oder das Eintragen in die Datenbank erfolgreich war, sonst False.</returns>
Public Function Update(Optional AnlegenWennNeu As Boolean = True, Optional Datenbank As altatec.Database.Database = Nothing) As Boolean

  Dim bExists As Boolean = altatec.Database.MySql.existsRecord("eingangsbelegpos", "Nummer", Nummer, Datenbank)
  Dim sSQL As String = String.Empty
  Dim sArtikelNrK As String = MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(ArtikelNrK, String.Empty))
  Dim sArtikelbezeichnung As String = MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Artikelbezeichnung, String.Empty))

  If Not bExists And AnlegenWennNeu Then

    If Nummer = -1 Then 
      Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("eingangsbelegpos")
    End If 
    sSQL = "INSERT INTO eingangsbelegpos(Nummer, KopfNummer, ArtikelNrI, ArtikelNrK, Artikelbezeichnung, Menge, EinzelPreis, GesamtPreis, MengeVPE, Rabatt, IBestellNo) VALUES (" & Nummer & ", " & KopfNummer & ", " & ArtikelNrI & ", '" & sArtikelNrK  & "', '" & sArtikelbezeichnung  & "', " & SqlZahl(Menge) & ", " & SqlZahl(EinzelPreis) & ", " & SqlZahl(GesamtPreis) & ", " & SqlZahl(MengeVPE) & ", " & SqlZahl(Rabatt) & ", " & IBestellNo & ");"
  Else
    sSQL = "UPDATE eingangsbelegpos SET Nummer = " & Nummer & ", KopfNummer = " & KopfNummer & ", ArtikelNrI = " & ArtikelNrI & ", ArtikelNrK = '" & sArtikelNrK  & "', Artikelbezeichnung = '" & sArtikelbezeichnung  & "', Menge = " & SqlZahl(Menge) & ", EinzelPreis = " & SqlZahl(EinzelPreis) & ", GesamtPreis = " & SqlZahl(GesamtPreis) & ", MengeVPE = " & SqlZahl(MengeVPE) & ", Rabatt = " & SqlZahl(Rabatt) & ", IBestellNo = " & IBestellNo & " WHERE Nummer = " & Nummer & ";"
  End If

  Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))

End Function

  ''' <summary>
  ''' Löst den Bezug zwischen dem Objekt und seinem Eintrag in der Datenbank. Der Datensatz aus der Tabelle eingangsbelegpos wird gelöscht.
  ''' </summary>
  ''' <returns>Waahr, wenn das Löschen aus der Datenbank erfolgreich war, falsch wenn nicht</returns>
Public Function Delete(ByVal Datenbank As altatec.Database.Database ) As Boolean

  Return convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM eingangsbelegpos WHERE Nummer = " & Nummer, Datenbank))

End Function

End Class
