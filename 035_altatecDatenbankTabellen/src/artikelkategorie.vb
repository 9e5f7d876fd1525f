Imports System.Collections.ObjectModel
Imports altatec.MVVM
Imports altatec.Database
Imports altatec.Datenbank

''' <summary>
''' Maps rows of the artikelkategorie table to objects that raise change notifications through
''' EntitieBase and writes them back with SQL built in code. Getartikelkategorie runs a SELECT with
''' the requested columns and optional WHERE text and turns each row into a new instance. Update and
''' Delete use KategorieNummer as the key. The default key of -1 marks an unsaved object, which
''' Update replaces with a counter value before inserting.
''' </summary>
Public Class artikelkategorie
	Inherits EntitieBase
	Private _KategorieNummer As Long = -1
	Public Property KategorieNummer() As Long
	Get
		Return _KategorieNummer
	End Get
	Set(value As Long)
		_KategorieNummer = value
		NotifyPropertyChanged("KategorieNummer")
	End Set
	End Property
	
	Private _KategorieName As String
	Public Property KategorieName() As String
	Get
		Return _KategorieName
	End Get
	Set(value As String)
		_KategorieName = value
		NotifyPropertyChanged("KategorieName")
	End Set
	End Property

	Private _Nummer As Long
	Public Property Nummer() As Long
	Get
		Return _Nummer
	End Get
	Set(value As Long)
		_Nummer = value
		NotifyPropertyChanged("Nummer")
	End Set
	End Property

	Private _TStamp As Date
	Public Property TStamp() As Date
	Get
		Return _TStamp
	End Get
	Set(value As Date)
		_TStamp = value
		NotifyPropertyChanged("TStamp")
	End Set
	End Property
Public Sub New()

End Sub	
''' <summary>
''' Assigns the backing fields directly, so building an object this way raises no property change
''' notifications.
''' </summary>
Public Sub New(ByVal kategorienummer as Long, ByVal kategoriename as String, ByVal nummer as Long, ByVal tstamp as Date)

	_KategorieNummer = kategorienummer
	_KategorieName = kategoriename
	_Nummer = nummer
	_TStamp = tstamp
End Sub

	Public Function Getartikelkategorie(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelkategorie)
	Dim sRückgabe As New ObservableCollection(Of artikelkategorie)
	altatecClient.Init(Nothing)
	Dim cmdText As String = String.Empty
	' Column names are upper-cased and stripped of the table prefix so they match the Select Case
	' labels below, e.g. "artikelkategorie.KategorieName, Nummer" gives "KATEGORIENAME" and "
	' NUMMER", which Trim turns into "NUMMER".
	Dim Felder As String() = Split(sFelder.ToUpper.Replace("ARTIKELKATEGORIE.", ""), ",")
	If sFelder = "*" Then
		If WhereBediengung = String.Empty Then
			cmdText = "SELECT * FROM artikelkategorie;"
		Else
			cmdText = String.Format("SELECT * FROM artikelkategorie WHERE {0}; ", WhereBediengung)
		End If
	Else
		If WhereBediengung = String.Empty Then
			cmdText = String.Format("SELECT {0} FROM artikelkategorie;", sFelder)
		Else
			cmdText = String.Format("SELECT {0} FROM artikelkategorie WHERE {1}; ", sFelder, WhereBediengung)
		End If
	End If
	If WhereBediengung = String.Empty Then
		cmdText = String.Format("SELECT {0} FROM artikelkategorie;", sFelder)
	Else
		cmdText = String.Format("SELECT {0} FROM artikelkategorie WHERE {1}; ", sFelder, WhereBediengung)
	End If
	Using con = altatec.Database.MySql.GetContainer(cmdText, Datenbank)
		If con.Reader.HasRows Then
			Do While con.Reader.Read
				Dim t As New artikelkategorie
				If sFelder = "*" Then
					' With "*", the null checks go by position 0 to 3, which relies on the table's
					' columns being in the order KategorieNummer, KategorieName, Nummer, TStamp. A
					' null value leaves the default, so KategorieNummer stays -1.
					If Not con.Reader.IsDBNull(0) Then t.KategorieNummer = CType(con.Reader("KategorieNummer"), Long)
					If Not con.Reader.IsDBNull(1) Then t.KategorieName = con.Reader("KategorieName").ToString
					If Not con.Reader.IsDBNull(2) Then t.Nummer = CType(con.Reader("Nummer"), Long)
					If Not con.Reader.IsDBNull(3) Then t.TStamp = CType(con.Reader.GetDateTime("TStamp"), Date)
				Else
					' Only the listed columns are read, and names with no Case are skipped, so
					' unrequested properties keep their defaults.
					For Each c As String In Felder
						Select Case c.Trim
							Case "KATEGORIENUMMER"
								If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("KategorieNummer")) Then t.KategorieNummer = CType(con.Reader("KategorieNummer"), Long)
							Case "KATEGORIENAME"
								If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("KategorieName")) Then t.KategorieName = con.Reader("KategorieName").ToString
							Case "NUMMER"
								If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) Then t.Nummer = CType(con.Reader("Nummer"), Long)
							Case "TSTAMP"
								If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) Then t.TStamp = CType(con.Reader.GetDateTime("TStamp"), Date)
						End Select
					Next
				End If
				' Each loaded object keeps the database it was read from.
				t.Database = Datenbank
				sRückgabe.Add(t)
			Loop
		End If
	End Using


	Return sRückgabe
End Function

	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
	' Whether the key already exists decides between INSERT and UPDATE.
	Dim Exists As Boolean = altatec.Database.MySql.existsRecord("artikelkategorie", "KategorieNummer", Me.KategorieNummer, Datenbank)
	Dim cmdText As String = String.Empty
	' A Nothing name is stored as an empty string, and quotes are escaped before it is placed in
	' the SQL text.
	Dim sName As String = Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Me.KategorieName, String.Empty))
	' A new row is inserted only if the key is missing and AnlegenWennNeu is True. Otherwise an
	' UPDATE is sent, which changes nothing for a missing key. TStamp is never written.
	If Exists = False And AnlegenWennNeu = True Then
		' If no database is passed, a new Database object supplies the next counter value for the
		' table.
		If Me.KategorieNummer = -1 Then Me.KategorieNummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelkategorie")
		cmdText = "INSERT INTO artikelkategorie(KategorieNummer, KategorieName, Nummer) VALUES (" & Me.KategorieNummer & ", '" & sName & "', " & Me.Nummer & ");"
	Else
		' Erst mal aktualisieren
		cmdText = "UPDATE artikelkategorie SET KategorieNummer = " & Me.KategorieNummer & ", KategorieName = '" & sName & "', Nummer = " & Me.Nummer & " WHERE KategorieNummer = " & Me.KategorieNummer & ";"
	End If
	' The result of ExecuteNonQuery is converted to Boolean, so a nonzero result gives True and
	' zero gives False.
	Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(cmdText, Datenbank))
End Function	

	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
	Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelkategorie WHERE KategorieNummer = " & Me.KategorieNummer, Datenbank))
End Function	
End Class
