Imports altatec.Datenbank
Imports altatec.MVVM


Public Class ecommerce_artikel
    Inherits EntitieBase

	''' <summary>
	''' -1 means there is no key yet. Update draws a Nummer from ZählerID("ecommerce_artikel") only
	''' in that case. A read row whose Nummer is NULL or not selected also keeps -1.
	''' </summary>
	Private _Nummer As Long = -1
	Private _InterneArtikelNummer As Long
	''' <summary>
	''' The four marketplace ID strings stay Nothing until they are read or set. SqlText writes
	''' Nothing as an empty string.
	''' </summary>
	Private _TradoriaID As String
	Private _AmazonID As String
	Private _EbayID As String
	Private _YategoID As String
	''' <summary>
	''' Update never writes TStamp, so its value only ever comes from reading the table.
	''' </summary>
	Private _TStamp As DateTime
	

	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' Assigns the backing fields directly, so construction raises no change notifications.
	''' </summary>
	Public Sub New(nummer As Long, interneartikelnummer As Long, tradoriaid As String, amazonid As String, ebayid As String, yategoid As String, tstamp As DateTime)
		
		_Nummer = nummer
		_InterneArtikelNummer = interneartikelnummer
		_TradoriaID = tradoriaid
		_AmazonID = amazonid
		_EbayID = ebayid
		_YategoID = yategoid
		_TStamp = tstamp
		
	End Sub
	
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set (value As Long)
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property
	Public Property InterneArtikelNummer() As Long
	    Get
	        Return _InterneArtikelNummer
	    End Get
	    Set (value As Long)
	        _InterneArtikelNummer = value
	        NotifyPropertyChanged("InterneArtikelNummer")
	    End Set
	End Property
	Public Property TradoriaID() As String
	    Get
	        Return _TradoriaID
	    End Get
	    Set (value As String)
	        _TradoriaID = value
	        NotifyPropertyChanged("TradoriaID")
	    End Set
	End Property
	Public Property AmazonID() As String
	    Get
	        Return _AmazonID
	    End Get
	    Set (value As String)
	        _AmazonID = value
	        NotifyPropertyChanged("AmazonID")
	    End Set
	End Property
	Public Property EbayID() As String
	    Get
	        Return _EbayID
	    End Get
	    Set (value As String)
	        _EbayID = value
	        NotifyPropertyChanged("EbayID")
	    End Set
	End Property
	Public Property YategoID() As String
	    Get
	        Return _YategoID
	    End Get
	    Set (value As String)
	        _YategoID = value
	        NotifyPropertyChanged("YategoID")
	    End Set
	End Property
	Public Property TStamp() As DateTime
	    Get
	        Return _TStamp
	    End Get
	    Set (value As DateTime)
	        _TStamp = value
	        NotifyPropertyChanged("TStamp")
	    End Set
	End Property
	
	''' <summary>
	''' Runs one SELECT on ecommerce_artikel and materialises each row as a new ecommerce_artikel
	''' bound to Datenbank. The instance it is called on is not modified. An empty result yields an
	''' empty collection.
	''' </summary>
	Public Function Getecommerce_artikel(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of ecommerce_artikel)
		 Dim rÜckgabe As New ObjectModel.ObservableCollection(Of ecommerce_artikel)

		 altatecClient.Init(Nothing)


		Dim sSQLBefehl As String = String.Empty
	
		' For example, "Ecommerce_Artikel.EbayID,AmazonID" upper-cases to
		' "ECOMMERCE_ARTIKEL.EBAYID,AMAZONID". The prefix is then removed, and the split gives
		' EBAYID and AMAZONID for the Select Case below.
		Dim aFelder() As String = Split(sFelder.ToUpper.Replace("ECOMMERCE_ARTIKEL.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSQLBefehl = "SELECT * FROM ecommerce_artikel;"
			Else
				sSQLBefehl = String.Format("SELECT * FROM ecommerce_artikel WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSQLBefehl = String.Format("SELECT {0} FROM ecommerce_artikel;", sFelder)
			Else
				sSQLBefehl = String.Format("SELECT {0} FROM ecommerce_artikel WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
		If WhereBediengung = String.Empty Then
			sSQLBefehl = String.Format("SELECT {0} FROM ecommerce_artikel;", sFelder)
		Else
			sSQLBefehl = String.Format("SELECT {0} FROM ecommerce_artikel WHERE {1}; ", sFelder, WhereBediengung)
		End If

		
		Using Verbindung = altatec.Database.MySql.GetContainer(sSQLBefehl, Datenbank)
		
			If Verbindung.Reader.HasRows Then
				
				Do While Verbindung.Reader.Read
		
					Dim neuerEintrag = New ecommerce_artikel()
					
					' The positional NULL checks here expect the column order Nummer,
					' InterneArtikelNummer, TradoriaID, AmazonID, EbayID, YategoID, TStamp. Text
					' such as " *" does not count as "*". It goes to the named branch, where it
					' trims to "*", matches no Case, and leaves every property at its default.
					If sFelder = "*" Then
		
						If Verbindung.Reader.IsDBNull(0) = False Then neuerEintrag.Nummer = Verbindung.Reader("Nummer")
						If Verbindung.Reader.IsDBNull(1) = False Then neuerEintrag.InterneArtikelNummer = Verbindung.Reader("InterneArtikelNummer")
						If Verbindung.Reader.IsDBNull(2) = False Then neuerEintrag.TradoriaID = Verbindung.Reader("TradoriaID").ToString
						If Verbindung.Reader.IsDBNull(3) = False Then neuerEintrag.AmazonID = Verbindung.Reader("AmazonID").ToString
						If Verbindung.Reader.IsDBNull(4) = False Then neuerEintrag.EbayID = Verbindung.Reader("EbayID").ToString
						If Verbindung.Reader.IsDBNull(5) = False Then neuerEintrag.YategoID = Verbindung.Reader("YategoID").ToString
						If Verbindung.Reader.IsDBNull(6) = False Then neuerEintrag.TStamp = Verbindung.Reader.GetDateTime("TStamp")
						
					Else
		
						' Each matched name is NULL-checked through its own GetOrdinal and then
						' read by the same name. The strings use ToString and TStamp uses
						' GetDateTime.
						For Each Feld In aFelder
							Select Case Feld.Trim
								Case "NUMMER"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("Nummer")) = False Then neuerEintrag.Nummer = Verbindung.Reader("Nummer")
								Case "INTERNEARTIKELNUMMER"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("InterneArtikelNummer")) = False Then neuerEintrag.InterneArtikelNummer = Verbindung.Reader("InterneArtikelNummer")
								Case "TRADORIAID"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("TradoriaID")) = False Then neuerEintrag.TradoriaID = Verbindung.Reader("TradoriaID").ToString
								Case "AMAZONID"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("AmazonID")) = False Then neuerEintrag.AmazonID = Verbindung.Reader("AmazonID").ToString
								Case "EBAYID"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("EbayID")) = False Then neuerEintrag.EbayID = Verbindung.Reader("EbayID").ToString
								Case "YATEGOID"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("YategoID")) = False Then neuerEintrag.YategoID = Verbindung.Reader("YategoID").ToString
								Case "TSTAMP"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("TStamp")) = False Then neuerEintrag.TStamp = Verbindung.Reader.GetDateTime("TStamp")
							End Select
						Next Feld
					
					End If
					
					' Every returned entity carries the database it was read from.
					neuerEintrag.Database = Datenbank
					

					rÜckgabe.Add(neuerEintrag)
					
				Loop
		
			End If
			
		End Using
		
		Return rÜckgabe
	End Function
	
	''' <summary>
	''' Whether a row with this Nummer exists decides which statement is built. The executed result
	''' is converted to Boolean, so a zero count yields False.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		
		Dim NeueID As Boolean = altatec.Database.MySql.existsRecord("ecommerce_artikel", "Nummer", Me.Nummer, Datenbank)
		Dim sSQLBefehl As String = String.Empty
		
		' An insert needs both conditions: no row with this Nummer, and AnlegenWennNeu True. Every
		' other case sends an UPDATE, which affects nothing when the row is missing.
		If NeueID = False And AnlegenWennNeu = True Then
		
			' If(Datenbank, ...) falls back to a new Database when none is passed. A Nummer other
			' than -1 is inserted as it is.
			If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("ecommerce_artikel")
			' InterneArtikelNummer is written unquoted as a number, while the four IDs are escaped
			' and quoted. TStamp is omitted.
			sSQLBefehl = "INSERT INTO ecommerce_artikel(Nummer, InterneArtikelNummer, TradoriaID, AmazonID, EbayID, YategoID) VALUES (" & Me.Nummer & ", " & Me.InterneArtikelNummer & ", '" & SqlText(Me.TradoriaID) & "', '" & SqlText(Me.AmazonID) & "', '" & SqlText(Me.EbayID) & "', '" & SqlText(Me.YategoID) & "');"
		Else
			' SET writes Nummer with the same value the WHERE clause matches, so the key stays
			' unchanged.
			sSQLBefehl = "UPDATE ecommerce_artikel SET " _ 
			& "Nummer = " & Me.Nummer & ", " _ 
			& "InterneArtikelNummer = " & Me.InterneArtikelNummer & ", " _ 
			& "TradoriaID = '" & SqlText(Me.TradoriaID) & "', " _ 
			& "AmazonID = '" & SqlText(Me.AmazonID) & "', " _ 
			& "EbayID = '" & SqlText(Me.EbayID) & "', " _ 
			& "YategoID = '" & SqlText(Me.YategoID) & "' " _ 
			& "WHERE Nummer = " & Me.Nummer & ";"
		End If
		
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLBefehl, Datenbank))
		
	End Function
	
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' Removes the row whose Nummer equals this entity's. The property values are not reset
		' afterwards.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM ecommerce_artikel WHERE Nummer = " & Me.Nummer, Datenbank))
	End Function
	
	''' <summary>
	''' Returns '' for Nothing. Otherwise MySqlHelper.EscapeString backslash-escapes characters such
	''' as quotes, so a value like a'b stays inside its quoted literal.
	''' </summary>
	Private Shared Function SqlText(wert As String) As String
		If wert Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
	End Function
	
End Class
