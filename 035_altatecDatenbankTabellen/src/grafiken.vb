Imports altatec.Database
Imports System.Data.OleDb
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.Konstanten
Imports altatec.Options

Public Class grafiken
	Inherits altatec.MVVM.EntitieBase
	''' <summary>
	''' -1 means the record has no ID yet; Update then draws a new one from the counter before
	''' inserting.
	''' </summary>
	Private _ID As Long = -1
	Private _Modul As String
	Private _ModulNummer As Long
	Private _Datei As String
	Private _TStamp As DateTime


	#Region " Constructors"

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Sets the fields directly, so unlike the property setters it raises no change notifications.
	''' </summary>
	Public Sub New(ByVal id As Long, ByVal modul As String, ByVal modulnummer As Long, ByVal datei As String, ByVal tstamp As DateTime)
		MyBase.New()
		Me._ID = id
		Me._Modul = modul
		Me._ModulNummer = modulnummer
		Me._Datei = datei
		Me._TStamp = tstamp
	End Sub

	#End Region

	#Region " Properties"

	Public Property ID() As Long
		Get
			return _ID
		End Get
		Set
			_ID = value
				NotifyPropertyChanged("ID")
		End Set
	End Property

	Public Property Modul() As String
		Get
			return _Modul
		End Get
		Set
			_Modul = value
				NotifyPropertyChanged("Modul")
		End Set
	End Property

	Public Property ModulNummer() As Long
		Get
			return _ModulNummer
		End Get
		Set
			_ModulNummer = value
				NotifyPropertyChanged("ModulNummer")
		End Set
	End Property

	Public Property Datei() As String
		Get
			return _Datei
		End Get
		Set
			_Datei = value
				NotifyPropertyChanged("Datei")
		End Set
	End Property

	Public Property TStamp() As DateTime
		Get
			return _TStamp
		End Get
		Set
			_TStamp = value
				NotifyPropertyChanged("TStamp")
		End Set
	End Property

	#End Region

	'getGrafiken
	Public Function Getgrafiken (ByVal sFelder as string, ByVal WhereBediengung as String, ByVal Datenbank As Database.Database) As ObservableCollection(Of grafiken)
		' Stays empty, not Nothing, when the query returns no rows.
		Dim liste As ObservableCollection(Of grafiken) = New ObservableCollection(Of grafiken)()
           altatecClient.Init(Nothing)
		Dim Sql As String = String.Empty
		' Field names are upper-cased and stripped of a "grafiken." prefix so they match the
		' Select Case labels below. For example, "grafiken.ID, Modul" becomes {"ID", " MODUL"},
		' and the Trim in the loop turns the second entry into "MODUL".
		Dim aFelder As String() = Split(sFelder.ToUpper.Replace("GRAFIKEN.", ""), ",")

		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				Sql = "SELECT * FROM grafiken;"
			Else
				Sql = $"SELECT * FROM grafiken WHERE {WhereBediengung}; "
			End If
		Else
			If WhereBediengung = String.Empty Then
				Sql = $"SELECT {sFelder} FROM grafiken;"
			Else
				Sql = $"SELECT {sFelder} FROM grafiken WHERE {WhereBediengung}; "
			End If
		End If


           ' Sql is rebuilt here from sFelder whatever the branches above chose; for "*" this
           ' gives the same SELECT * text.
           If WhereBediengung = String.empty Then
               Sql = $"SELECT {sFelder} FROM grafiken;"
           Else
               Sql = $"SELECT {sFelder} FROM grafiken WHERE {WhereBediengung}; "
           End If
		
		Using Reader = altatec.Database.MySql.GetContainer(Sql, Datenbank)
			If Reader.Reader.HasRows Then
				While Reader.Reader.Read()
					Dim newgrafiken As grafiken = new  grafiken
					' With "*" the columns are checked by position 0 to 4, so the table's column
					' order must be ID, Modul, ModulNummer, Datei, TStamp.
					If sFelder = "*" Then
						If Reader.Reader.IsDBNull(0) = False Then newgrafiken.ID = CLng(Reader.Reader.Item("ID"))
						If Reader.Reader.IsDBNull(1) = False Then newgrafiken.Modul = Reader.Reader.Item("Modul").ToString
						If Reader.Reader.IsDBNull(2) = False Then newgrafiken.ModulNummer = CLng(Reader.Reader.Item("ModulNummer"))
						If Reader.Reader.IsDBNull(3) = False Then newgrafiken.Datei = Reader.Reader.Item("Datei").ToString
						If Reader.Reader.IsDBNull(4) = False Then newgrafiken.TStamp = Reader.Reader.GetDateTime("TStamp")
					Else
						' Only the requested fields are filled; unlisted fields and NULL columns
						' keep their defaults (ID stays -1). Names that match no case are ignored.
						For Each Feld As String In aFelder
							Select Case Feld.Trim
								Case "ID"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ID")) = False Then newgrafiken.ID = CLng(Reader.Reader.Item("ID"))
								Case "MODUL"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Modul")) = False Then newgrafiken.Modul = Reader.Reader.Item("Modul").ToString
								Case "MODULNUMMER"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ModulNummer")) = False Then newgrafiken.ModulNummer = CLng(Reader.Reader.Item("ModulNummer"))
								Case "DATEI"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Datei")) = False Then newgrafiken.Datei = Reader.Reader.Item("Datei").ToString
								Case "TSTAMP"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) = False Then newgrafiken.TStamp = Reader.Reader.GetDateTime("TStamp")
							End Select
						Next
					End If
					' Each loaded item remembers the database it came from.
					newgrafiken.Database = Datenbank
					liste.Add(newgrafiken)
				End While
			End If
		End Using
		Return liste
	End Function

	Public Function Update(ByVal AnlegenWennNeu as Boolean, ByVal Datenbank As Database.Database) as Boolean
		' The record's existence is looked up by the current ID; an ID of -1 is tested like any
		' other value.
		Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("grafiken", "ID", Me.ID, Datenbank)
           Dim Sql As String = String.Empty

		' An INSERT runs only when the record is missing and creation is allowed. In every other
		' case an UPDATE by ID runs, and for a missing record it matches no row.
		If vorhanden = False And AnlegenWennNeu Then
			' If Datenbank is Nothing, a new Database instance supplies the counter. Once
			' assigned, the new ID stays on the object.
			if me.ID = -1 Then me.ID = If(Datenbank, New Database.Database()).ZählerID("grafiken")
			' TStamp is not written here, so the INSERT leaves that column to the database.
			Sql = $"INSERT INTO grafiken(ID, Modul, ModulNummer, Datei) VALUES ({ID}, '{SqlText(Modul)}', {ModulNummer}, '{SqlText(Datei)}');"
		else
               Sql = $"UPDATE grafiken SET ID = {ID}, Modul = '{SqlText(Modul)}', ModulNummer = {ModulNummer}, Datei = '{SqlText(Datei)}' WHERE ID = {ID};"
           End If
           Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Sql, Datenbank))
       End Function

	Public Function Delete(ByVal Datenbank As Database.Database) as Boolean
		' The row is matched by ID alone; the other fields play no part.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM grafiken WHERE ID = " & ID, Datenbank))
       End Function

	''' <summary>
	''' Turns Nothing into an empty string and otherwise escapes the text with
	''' MySqlHelper.EscapeString. Callers add the surrounding quotes themselves.
	''' </summary>
	Private Shared Function SqlText(ByVal Wert As String) As String
		If Wert Is Nothing Then Return String.Empty
		Return MySqlHelper.EscapeString(Wert)
	End Function

End Class
