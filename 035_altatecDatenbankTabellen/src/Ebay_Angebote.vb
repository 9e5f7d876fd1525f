Imports altatec.Datenbank
Imports altatec.MVVM


Public Class ebay_angebote
    Inherits EntitieBase

	''' <summary>
	''' -1 marks an offer that is not yet stored. Update replaces it with a counter value from
	''' ZählerID before inserting. A read row leaves it at -1 when the ID column is NULL or not
	''' selected.
	''' </summary>
	Private _ID As Int64 = -1
	Private _angebotsnummer As String
	Private _artikelnummer As Long
	Private _provision As Double
	Private _datum As DateTime
	''' <summary>
	''' Only the read method fills this field. Neither the INSERT nor the UPDATE writes this column.
	''' </summary>
	Private _TSTAMP As DateTime
	

	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' Assigns the backing fields directly, so no property change notifications are raised during
	''' construction.
	''' </summary>
	Public Sub New(id As Int64, angebotsnummer As String, artikelnummer As Long, provision As Double, datum As DateTime, tstamp As DateTime)
		
		_ID = id
		_angebotsnummer = angebotsnummer
		_artikelnummer = artikelnummer
		_provision = provision
		_datum = datum
		_TSTAMP = tstamp
		
	End Sub
	
	Public Property ID() As Int64
		Get
			Return _ID
		End Get
		Set (value As Int64)
			_ID = value
			NotifyPropertyChanged("ID")
		End Set
	End Property
	Public Property angebotsnummer() As String
	    Get
	        Return _angebotsnummer
	    End Get
	    Set (value As String)
	        _angebotsnummer = value
	        NotifyPropertyChanged("angebotsnummer")
	    End Set
	End Property
	Public Property artikelnummer() As Long
	    Get
	        Return _artikelnummer
	    End Get
	    Set (value As Long)
	        _artikelnummer = value
	        NotifyPropertyChanged("artikelnummer")
	    End Set
	End Property
	Public Property provision() As Double
	    Get
	        Return _provision
	    End Get
	    Set (value As Double)
	        _provision = value
	        NotifyPropertyChanged("provision")
	    End Set
	End Property
	Public Property datum() As DateTime
	    Get
	        Return _datum
	    End Get
	    Set (value As DateTime)
	        _datum = value
	        NotifyPropertyChanged("datum")
	    End Set
	End Property
	Public Property TSTAMP() As DateTime
	    Get
	        Return _TSTAMP
	    End Get
	    Set (value As DateTime)
	        _TSTAMP = value
	        NotifyPropertyChanged("TSTAMP")
	    End Set
	End Property
	
	''' <summary>
	''' Builds a SELECT from the column list and the optional WHERE text, runs it through the
	''' container, and turns each row into a new entity tied to Datenbank. With no rows the result
	''' is an empty collection, not Nothing.
	''' </summary>
	Public Function Getebay_angebote(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of ebay_angebote)
		 Dim rÜckgabe As New ObjectModel.ObservableCollection(Of ebay_angebote)

		 altatecClient.Init(Nothing)


		Dim sSQLBefehl As String = String.Empty
	
		' The list is upper-cased before the table prefix is stripped, so the prefix is removed in
		' any casing. For example, "ebay_angebote.ID, Datum" becomes "ID" and " DATUM", which the
		' Trim in the Select Case reduces to ID and DATUM.
		Dim aFelder() As String = Split(sFelder.ToUpper.Replace("EBAY_ANGEBOTE.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSQLBefehl = "SELECT * FROM ebay_angebote;"
			Else
				sSQLBefehl = String.Format("SELECT * FROM ebay_angebote WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSQLBefehl = String.Format("SELECT {0} FROM ebay_angebote;", sFelder)
			Else
				sSQLBefehl = String.Format("SELECT {0} FROM ebay_angebote WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
		If WhereBediengung = String.Empty Then
			sSQLBefehl = String.Format("SELECT {0} FROM ebay_angebote;", sFelder)
		Else
			sSQLBefehl = String.Format("SELECT {0} FROM ebay_angebote WHERE {1}; ", sFelder, WhereBediengung)
		End If

		
		Using Verbindung = altatec.Database.MySql.GetContainer(sSQLBefehl, Datenbank)
		
			If Verbindung.Reader.HasRows Then
				
				Do While Verbindung.Reader.Read
		
					Dim neuerEintrag = New ebay_angebote()
					
					' Only the exact text "*" takes this path. It checks NULL by position, so it
					' relies on the table's columns being ordered ID, angebotsnummer,
					' artikelnummer, provision, datum, TSTAMP.
					If sFelder = "*" Then
		
						If Verbindung.Reader.IsDBNull(0) = False Then neuerEintrag.ID = Verbindung.Reader("ID")
						If Verbindung.Reader.IsDBNull(1) = False Then neuerEintrag.angebotsnummer = Verbindung.Reader("angebotsnummer").ToString
						If Verbindung.Reader.IsDBNull(2) = False Then neuerEintrag.artikelnummer = Verbindung.Reader("artikelnummer")
						If Verbindung.Reader.IsDBNull(3) = False Then neuerEintrag.provision = Verbindung.Reader("provision")
						If Verbindung.Reader.IsDBNull(4) = False Then neuerEintrag.datum = Verbindung.Reader.GetDateTime("datum")
						If Verbindung.Reader.IsDBNull(5) = False Then neuerEintrag.TSTAMP = Verbindung.Reader.GetDateTime("TSTAMP")
						
					Else
		
						' Names that match no Case are skipped, and properties for unlisted
						' columns keep their defaults. Text is taken with ToString and dates with
						' GetDateTime.
						For Each Feld In aFelder
							Select Case Feld.Trim
								Case "ID"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("ID")) = False Then neuerEintrag.ID = Verbindung.Reader("ID")
								Case "ANGEBOTSNUMMER"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("angebotsnummer")) = False Then neuerEintrag.angebotsnummer = Verbindung.Reader("angebotsnummer").ToString
								Case "ARTIKELNUMMER"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("artikelnummer")) = False Then neuerEintrag.artikelnummer = Verbindung.Reader("artikelnummer")
								Case "PROVISION"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("provision")) = False Then neuerEintrag.provision = Verbindung.Reader("provision")
								Case "DATUM"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("datum")) = False Then neuerEintrag.datum = Verbindung.Reader.GetDateTime("datum")
								Case "TSTAMP"
									If Verbindung.Reader.IsDBNull(Verbindung.Reader.GetOrdinal("TSTAMP")) = False Then neuerEintrag.TSTAMP = Verbindung.Reader.GetDateTime("TSTAMP")
							End Select
						Next Feld
					
					End If
					
					' Stores the source database on the entity through the base class property.
					neuerEintrag.Database = Datenbank
					

					rÜckgabe.Add(neuerEintrag)
					
				Loop
		
			End If
			
		End Using
		
		Return rÜckgabe
	End Function
	
	''' <summary>
	''' Chooses INSERT or UPDATE depending on whether a row with this ID exists. The result of the
	''' executed statement is returned as a Boolean: zero becomes False and any other number becomes
	''' True.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		
		Dim NeueID As Boolean = altatec.Database.MySql.existsRecord("ebay_angebote", "ID", Me.ID, Datenbank)
		Dim sSQLBefehl As String = String.Empty
		
		' If the row is missing and AnlegenWennNeu is False, control falls through to UPDATE,
		' which then matches no row.
		If NeueID = False And AnlegenWennNeu = True Then
		
			' When Datenbank is Nothing, a new Database instance supplies the counter value.
			If Me.ID = -1 Then Me.ID = If(Datenbank, New altatec.Database.Database()).ZählerID("ebay_angebote")
			' Invariant culture keeps the decimal point, so a provision of 12.5 is written as 12.5
			' rather than 12,5. datum is written as yyyy-MM-dd HH:mm:ss text, which MySQL accepts
			' for DATETIME. TSTAMP is left to the database.
			sSQLBefehl = "INSERT INTO ebay_angebote(ID, angebotsnummer, artikelnummer, provision, datum) VALUES (" & Me.ID & ", '" & SqlText(Me.angebotsnummer) & "', " & Me.artikelnummer & ", " & Me.provision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", '" & Me.datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "');"
		Else
			' The WHERE clause uses the same ID that SET writes, so this statement never changes
			' the key.
			sSQLBefehl = "UPDATE ebay_angebote SET " _ 
			& "ID = " & Me.ID & ", " _ 
			& "angebotsnummer = '" & SqlText(Me.angebotsnummer) & "', " _ 
			& "artikelnummer = " & Me.artikelnummer & ", " _ 
			& "provision = " & Me.provision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _ 
			& "datum = '" & Me.datum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " _ 
			& "WHERE ID = " & Me.ID & ";"
		End If
		
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLBefehl, Datenbank))
		
	End Function
	
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' Deletes by ID only. An entity still at -1 matches only a row actually stored with that
		' ID.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM ebay_angebote WHERE ID = " & Me.ID, Datenbank))
	End Function
	
	''' <summary>
	''' Nothing becomes an empty string, so the column gets '' instead of NULL. Other text is
	''' backslash-escaped by MySqlHelper so that quotes stay inside the literal; for example, it's
	''' becomes it\'s.
	''' </summary>
	Private Shared Function SqlText(wert As String) As String
		If wert Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
	End Function
	
End Class
