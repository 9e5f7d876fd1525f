Imports System.Collections.ObjectModel

Public Class belastungsanzeige
Inherits altatec.MVVM.EntitieBase

#Region "ueber lagerte Tabellen Felder/Eigenschaften"

	''' <summary>
	''' Nummer starts at -1, which Update treats as "no number yet". When a new record is inserted
	''' with Nummer still at -1, a number is first drawn from the counter through ZählerID.
	''' </summary>
	Private _Nummer As long = -1
	Private _ALTATECNummer As long
	Private _ASPNummer As long
	Private _iArtNummer As long
	Private _FB As String
	Private _ASP As String
	Private _ASPAnrede As String
	Private _EMail As String
	Private _Telefax As String
	Private _Betreff As String
	Private _Sprache As String
	Private _LogoJN As String
	Private _Artikelnummer As String
	''' <summary>
	''' Datum and TStamp stay at DateTime.MinValue when their column is NULL or not selected,
	''' because Getbelastungsanzeige only assigns non-NULL values.
	''' </summary>
	Private _Datum As DateTime
	''' <summary>
	''' The double fields stay 0 and the string fields stay Nothing when their column is NULL or not
	''' in the selected field list, so a 0 here cannot tell a stored zero from a missing value.
	''' </summary>
	Private _dblMenge As double
	Private _dblEPreis As double
	Private _dblGPreis As double
	Private _dblMwSt As double
	Private _dblMwStBetrag As double
	Private _dblBrutto As double
	Private _VorText As String
	Private _NachText As String
	Private _Anschrift As String
	Private _Artikelbezeichnung As String
	Private _dblPreiseinhait As double
	Private _TStamp As DateTime

#End Region

#Region "ueber lagerte Tabellen Eigenschaften"

	''' <summary>
	''' Every setter in this region stores the value and then raises NotifyPropertyChanged, even
	''' when the new value equals the old one. The name string must match the property name exactly,
	''' so a renamed property needs its string renamed too.
	''' </summary>
	Public Property Nummer() As long
		Get
			Return _Nummer
		End Get
		Set (value As long)
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	''' <summary>
	''' ALTATECNummer is filled by either token EMISNUMMER or ALTATECNUMMER in a field list, and by
	''' the emisnummer parameter of the full constructor.
	''' </summary>
	Public Property ALTATECNummer() As long
		Get
			Return _ALTATECNummer
		End Get
		Set (value As long)
			_ALTATECNummer = value
			NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property

	Public Property ASPNummer() As long
		Get
			Return _ASPNummer
		End Get
		Set (value As long)
			_ASPNummer = value
			NotifyPropertyChanged("ASPNummer")
		End Set
	End Property

	Public Property iArtNummer() As long
		Get
			Return _iArtNummer
		End Get
		Set (value As long)
			_iArtNummer = value
			NotifyPropertyChanged("iArtNummer")
		End Set
	End Property

	Public Property FB() As String
		Get
			Return _FB
		End Get
		Set (value As String)
			_FB = value
			NotifyPropertyChanged("FB")
		End Set
	End Property

	Public Property ASP() As String
		Get
			Return _ASP
		End Get
		Set (value As String)
			_ASP = value
			NotifyPropertyChanged("ASP")
		End Set
	End Property

	Public Property ASPAnrede() As String
		Get
			Return _ASPAnrede
		End Get
		Set (value As String)
			_ASPAnrede = value
			NotifyPropertyChanged("ASPAnrede")
		End Set
	End Property

	Public Property EMail() As String
		Get
			Return _EMail
		End Get
		Set (value As String)
			_EMail = value
			NotifyPropertyChanged("EMail")
		End Set
	End Property

	Public Property Telefax() As String
		Get
			Return _Telefax
		End Get
		Set (value As String)
			_Telefax = value
			NotifyPropertyChanged("Telefax")
		End Set
	End Property

	Public Property Betreff() As String
		Get
			Return _Betreff
		End Get
		Set (value As String)
			_Betreff = value
			NotifyPropertyChanged("Betreff")
		End Set
	End Property

	Public Property Sprache() As String
		Get
			Return _Sprache
		End Get
		Set (value As String)
			_Sprache = value
			NotifyPropertyChanged("Sprache")
		End Set
	End Property

	Public Property LogoJN() As String
		Get
			Return _LogoJN
		End Get
		Set (value As String)
			_LogoJN = value
			NotifyPropertyChanged("LogoJN")
		End Set
	End Property

	Public Property Artikelnummer() As String
		Get
			Return _Artikelnummer
		End Get
		Set (value As String)
			_Artikelnummer = value
			NotifyPropertyChanged("Artikelnummer")
		End Set
	End Property

	''' <summary>
	''' Datum is read with GetDateTime and written by Update through SqlDatum, inside single quotes.
	''' </summary>
	Public Property Datum() As DateTime
		Get
			Return _Datum
		End Get
		Set (value As DateTime)
			_Datum = value
			NotifyPropertyChanged("Datum")
		End Set
	End Property

	Public Property dblMenge() As double
		Get
			Return _dblMenge
		End Get
		Set (value As double)
			_dblMenge = value
			NotifyPropertyChanged("dblMenge")
		End Set
	End Property

	Public Property dblEPreis() As double
		Get
			Return _dblEPreis
		End Get
		Set (value As double)
			_dblEPreis = value
			NotifyPropertyChanged("dblEPreis")
		End Set
	End Property

	Public Property dblGPreis() As double
		Get
			Return _dblGPreis
		End Get
		Set (value As double)
			_dblGPreis = value
			NotifyPropertyChanged("dblGPreis")
		End Set
	End Property

	Public Property dblMwSt() As double
		Get
			Return _dblMwSt
		End Get
		Set (value As double)
			_dblMwSt = value
			NotifyPropertyChanged("dblMwSt")
		End Set
	End Property

	Public Property dblMwStBetrag() As double
		Get
			Return _dblMwStBetrag
		End Get
		Set (value As double)
			_dblMwStBetrag = value
			NotifyPropertyChanged("dblMwStBetrag")
		End Set
	End Property

	Public Property dblBrutto() As double
		Get
			Return _dblBrutto
		End Get
		Set (value As double)
			_dblBrutto = value
			NotifyPropertyChanged("dblBrutto")
		End Set
	End Property

	Public Property VorText() As String
		Get
			Return _VorText
		End Get
		Set (value As String)
			_VorText = value
			NotifyPropertyChanged("VorText")
		End Set
	End Property

	Public Property NachText() As String
		Get
			Return _NachText
		End Get
		Set (value As String)
			_NachText = value
			NotifyPropertyChanged("NachText")
		End Set
	End Property

	Public Property Anschrift() As String
		Get
			Return _Anschrift
		End Get
		Set (value As String)
			_Anschrift = value
			NotifyPropertyChanged("Anschrift")
		End Set
	End Property

	Public Property Artikelbezeichnung() As String
		Get
			Return _Artikelbezeichnung
		End Get
		Set (value As String)
			_Artikelbezeichnung = value
			NotifyPropertyChanged("Artikelbezeichnung")
		End Set
	End Property

	Public Property dblPreiseinhait() As double
		Get
			Return _dblPreiseinhait
		End Get
		Set (value As double)
			_dblPreiseinhait = value
			NotifyPropertyChanged("dblPreiseinhait")
		End Set
	End Property

	''' <summary>
	''' TStamp is read by Getbelastungsanzeige, but neither the INSERT nor the UPDATE built in
	''' Update lists it, so a value set here is not written by this class.
	''' </summary>
	Public Property TStamp() As DateTime
		Get
			Return _TStamp
		End Get
		Set (value As DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

#End Region

#Region "Constructoren"

	''' <summary>
	''' Parameterloser Konstruktor
	''' </summary>
	Public Sub new()

	End Sub

	''' <summary>
	''' Konstruktor mit allen Felder der Klasse
	''' </summary>
	Public Sub new(nummer As long, emisnummer As long, aspnummer As long, iartnummer As long, fb As String, asp As String, aspanrede As String, email As String, telefax As String, betreff As String, sprache As String, logojn As String, artikelnummer As String, datum As DateTime, dblmenge As double, dblepreis As double, dblgpreis As double, dblmwst As double, dblmwstbetrag As double, dblbrutto As double, vortext As String, nachtext As String, anschrift As String, artikelbezeichnung As String, dblpreiseinhait As double, tstamp As DateTime)

		' The fields are set directly, not through the properties, so constructing an object
		' raises no change notifications. Arguments are positional and emisnummer lands in
		' ALTATECNummer.
		_Nummer = nummer
		_ALTATECNummer = emisnummer
		_ASPNummer = aspnummer
		_iArtNummer = iartnummer
		_FB = fb
		_ASP = asp
		_ASPAnrede = aspanrede
		_EMail = email
		_Telefax = telefax
		_Betreff = betreff
		_Sprache = sprache
		_LogoJN = logojn
		_Artikelnummer = artikelnummer
		_Datum = datum
		_dblMenge = dblmenge
		_dblEPreis = dblepreis
		_dblGPreis = dblgpreis
		_dblMwSt = dblmwst
		_dblMwStBetrag = dblmwstbetrag
		_dblBrutto = dblbrutto
		_VorText = vortext
		_NachText = nachtext
		_Anschrift = anschrift
		_Artikelbezeichnung = artikelbezeichnung
		_dblPreiseinhait = dblpreiseinhait
		_TStamp = tstamp

	End Sub

#End Region

#Region "Getter"

	''' <summary>
''' Kernfunktion Getter
''' setzt eine Sql Anweisung zusammen
''' gibt eine belastungsanzeige Liste zurück
''' </summary>
''' <param name="sFelder">,-getrennte Felder die SqlAnweisung</param>
''' <param name="WhereBediengung">Where Bedienung der Sql Anweisung</param>
''' <param name="Datenbank">Verbindung zur Datenbak</param>
Public Function Getbelastungsanzeige(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of belastungsanzeige)

	' The collection is created before the query runs and is returned even when no row matches, so
	' callers get an empty collection, never Nothing.
	Dim tmpbelastungsanzeigeList As New ObservableCollection(Of belastungsanzeige)

       altatecClient.Init(Nothing)

	Dim sql As String = String.Empty
	' Prepares the tokens for the field-list branch. For example, "Nummer,
	' belastungsanzeige.Datum" becomes "NUMMER, BELASTUNGSANZEIGE.DATUM", then "NUMMER, DATUM",
	' then the tokens "NUMMER" and " DATUM". A Nothing sFelder throws here.
	Dim sSplit As String() = Split(sFelder.ToUpper().Replace("BELASTUNGSANZEIGE.", ""), ",")

	' sFelder and WhereBediengung are inserted verbatim. WhereBediengung is the condition without
	' the WHERE keyword: "Nummer = 5" gives "... WHERE Nummer = 5; ". VB string comparison treats
	' Nothing like String.Empty, so both drop the WHERE clause.
	If sFelder = "*" Then
		If WhereBediengung = String.Empty Then
			sql = "SELECT * FROM belastungsanzeige;"
		Else
			sql = $"SELECT * FROM belastungsanzeige WHERE {WhereBediengung}; "
		End If
	ElseIf WhereBediengung = String.Empty Then
		sql = $"SELECT {sFelder} FROM belastungsanzeige;"
	Else
		sql = $"SELECT {sFelder} FROM belastungsanzeige WHERE {WhereBediengung}; "
	End If

	If WhereBediengung = String.Empty Then
		sql = $"SELECT {sFelder} FROM belastungsanzeige;"
	Else
		sql = $"SELECT {sFelder} FROM belastungsanzeige WHERE {WhereBediengung}; "
	End If

	' The Using block disposes the container when it ends, including when a cast fails partway
	' through the rows.
	Using tmpContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)

		' With no rows the loop is skipped and the empty collection from above is returned.
		If tmpContainer.Reader.HasRows Then
			While tmpContainer.Reader.Read

				' A fresh object per row, so each entry in the collection is independent. Values
				' are assigned through the properties, each of which raises its change
				' notification on this new object.
				Dim tmpbelastungsanzeige As New belastungsanzeige

				' Only the exact string "*" selects positional reading. A list such as
				' "Nummer,Datum", or "*" with surrounding spaces, goes through the token branch.
				If sFelder = "*" Then

					' The NULL check uses the position 0 to 25 while the value is fetched by name.
					' This relies on the table's column order being exactly Nummer, ALTATECNummer,
					' ..., TStamp; a reordered or added column would test one column and read
					' another.
					If Not tmpContainer.Reader.IsDBNull(0) Then tmpbelastungsanzeige.Nummer = CType(tmpContainer.Reader("Nummer"), Long)
					If Not tmpContainer.Reader.IsDBNull(1) Then tmpbelastungsanzeige.ALTATECNummer = CType(tmpContainer.Reader("ALTATECNummer"), Long)
					If Not tmpContainer.Reader.IsDBNull(2) Then tmpbelastungsanzeige.ASPNummer = CType(tmpContainer.Reader("ASPNummer"), Long)
					If Not tmpContainer.Reader.IsDBNull(3) Then tmpbelastungsanzeige.iArtNummer = CType(tmpContainer.Reader("iArtNummer"), Long)
					' String columns go through ToString, so any column type is accepted and
					' stored as its text form.
					If Not tmpContainer.Reader.IsDBNull(4) Then tmpbelastungsanzeige.FB = tmpContainer.Reader("FB").ToString
					If Not tmpContainer.Reader.IsDBNull(5) Then tmpbelastungsanzeige.ASP = tmpContainer.Reader("ASP").ToString
					If Not tmpContainer.Reader.IsDBNull(6) Then tmpbelastungsanzeige.ASPAnrede = tmpContainer.Reader("ASPAnrede").ToString
					If Not tmpContainer.Reader.IsDBNull(7) Then tmpbelastungsanzeige.EMail = tmpContainer.Reader("EMail").ToString
					If Not tmpContainer.Reader.IsDBNull(8) Then tmpbelastungsanzeige.Telefax = tmpContainer.Reader("Telefax").ToString
					If Not tmpContainer.Reader.IsDBNull(9) Then tmpbelastungsanzeige.Betreff = tmpContainer.Reader("Betreff").ToString
					If Not tmpContainer.Reader.IsDBNull(10) Then tmpbelastungsanzeige.Sprache = tmpContainer.Reader("Sprache").ToString
					If Not tmpContainer.Reader.IsDBNull(11) Then tmpbelastungsanzeige.LogoJN = tmpContainer.Reader("LogoJN").ToString
					If Not tmpContainer.Reader.IsDBNull(12) Then tmpbelastungsanzeige.Artikelnummer = tmpContainer.Reader("Artikelnummer").ToString
					If Not tmpContainer.Reader.IsDBNull(13) Then tmpbelastungsanzeige.Datum = tmpContainer.Reader.GetDateTime("Datum")
					' CType from Object uses VB's runtime conversion, so decimal or integer column
					' values become Double. A value that cannot convert throws and ends the whole
					' call.
					If Not tmpContainer.Reader.IsDBNull(14) Then tmpbelastungsanzeige.dblMenge = CType(tmpContainer.Reader("dblMenge"), Double)
					If Not tmpContainer.Reader.IsDBNull(15) Then tmpbelastungsanzeige.dblEPreis = CType(tmpContainer.Reader("dblEPreis"), Double)
					If Not tmpContainer.Reader.IsDBNull(16) Then tmpbelastungsanzeige.dblGPreis = CType(tmpContainer.Reader("dblGPreis"), Double)
					If Not tmpContainer.Reader.IsDBNull(17) Then tmpbelastungsanzeige.dblMwSt = CType(tmpContainer.Reader("dblMwSt"), Double)
					If Not tmpContainer.Reader.IsDBNull(18) Then tmpbelastungsanzeige.dblMwStBetrag = CType(tmpContainer.Reader("dblMwStBetrag"), Double)
					If Not tmpContainer.Reader.IsDBNull(19) Then tmpbelastungsanzeige.dblBrutto = CType(tmpContainer.Reader("dblBrutto"), Double)
					If Not tmpContainer.Reader.IsDBNull(20) Then tmpbelastungsanzeige.VorText = tmpContainer.Reader("VorText").ToString
					If Not tmpContainer.Reader.IsDBNull(21) Then tmpbelastungsanzeige.NachText = tmpContainer.Reader("NachText").ToString
					If Not tmpContainer.Reader.IsDBNull(22) Then tmpbelastungsanzeige.Anschrift = tmpContainer.Reader("Anschrift").ToString
					If Not tmpContainer.Reader.IsDBNull(23) Then tmpbelastungsanzeige.Artikelbezeichnung = tmpContainer.Reader("Artikelbezeichnung").ToString
					If Not tmpContainer.Reader.IsDBNull(24) Then tmpbelastungsanzeige.dblPreiseinhait = CType(tmpContainer.Reader("dblPreiseinhait"), Double)
					' TStamp is the last position, 25, so the "*" branch expects at least 26
					' columns in the result.
					If Not tmpContainer.Reader.IsDBNull(25) Then tmpbelastungsanzeige.TStamp = tmpContainer.Reader.GetDateTime("TStamp")

				Else
					' Each token names one column to copy. The match is on the trimmed, uppercased
					' token, so "datum" and " DATUM " both hit "DATUM". Tokens with no Case, such
					' as "NUMMER AS N" or "COUNT(*)", are skipped silently, and those fields keep
					' their defaults.
					For Each sToken As String In sSplit
						Select Case sToken.Trim()

							Case "NUMMER"
								' GetOrdinal looks the column up by name in the result set. It
								' throws if a listed field is missing from the result, for example
								' when the SELECT text and the token disagree.
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Nummer")) Then tmpbelastungsanzeige.Nummer = CType(tmpContainer.Reader("Nummer"), Long)
							' Both spellings map to the same column, ALTATECNummer. EMISNUMMER
							' only works if the result set also has a column named ALTATECNummer.
							Case "EMISNUMMER", "ALTATECNUMMER"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("ALTATECNummer")) Then tmpbelastungsanzeige.ALTATECNummer = CType(tmpContainer.Reader("ALTATECNummer"), Long)
							Case "ASPNUMMER"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("ASPNummer")) Then tmpbelastungsanzeige.ASPNummer = CType(tmpContainer.Reader("ASPNummer"), Long)
							Case "IARTNUMMER"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("iArtNummer")) Then tmpbelastungsanzeige.iArtNummer = CType(tmpContainer.Reader("iArtNummer"), Long)
							Case "FB"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("FB")) Then tmpbelastungsanzeige.FB = tmpContainer.Reader("FB").ToString
							Case "ASP"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("ASP")) Then tmpbelastungsanzeige.ASP = tmpContainer.Reader("ASP").ToString
							Case "ASPANREDE"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("ASPAnrede")) Then tmpbelastungsanzeige.ASPAnrede = tmpContainer.Reader("ASPAnrede").ToString
							Case "EMAIL"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EMail")) Then tmpbelastungsanzeige.EMail = tmpContainer.Reader("EMail").ToString
							Case "TELEFAX"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Telefax")) Then tmpbelastungsanzeige.Telefax = tmpContainer.Reader("Telefax").ToString
							Case "BETREFF"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Betreff")) Then tmpbelastungsanzeige.Betreff = tmpContainer.Reader("Betreff").ToString
							Case "SPRACHE"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Sprache")) Then tmpbelastungsanzeige.Sprache = tmpContainer.Reader("Sprache").ToString
							Case "LOGOJN"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LogoJN")) Then tmpbelastungsanzeige.LogoJN = tmpContainer.Reader("LogoJN").ToString
							Case "ARTIKELNUMMER"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Artikelnummer")) Then tmpbelastungsanzeige.Artikelnummer = tmpContainer.Reader("Artikelnummer").ToString
							Case "DATUM"
								' Same GetDateTime read as the "*" branch. The NULL check guards
								' it, because GetDateTime cannot return a NULL column.
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Datum")) Then tmpbelastungsanzeige.Datum = tmpContainer.Reader.GetDateTime("Datum")
							Case "DBLMENGE"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblMenge")) Then tmpbelastungsanzeige.dblMenge = CType(tmpContainer.Reader("dblMenge"), Double)
							Case "DBLEPREIS"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblEPreis")) Then tmpbelastungsanzeige.dblEPreis = CType(tmpContainer.Reader("dblEPreis"), Double)
							Case "DBLGPREIS"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblGPreis")) Then tmpbelastungsanzeige.dblGPreis = CType(tmpContainer.Reader("dblGPreis"), Double)
							Case "DBLMWST"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblMwSt")) Then tmpbelastungsanzeige.dblMwSt = CType(tmpContainer.Reader("dblMwSt"), Double)
							Case "DBLMWSTBETRAG"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblMwStBetrag")) Then tmpbelastungsanzeige.dblMwStBetrag = CType(tmpContainer.Reader("dblMwStBetrag"), Double)
							Case "DBLBRUTTO"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblBrutto")) Then tmpbelastungsanzeige.dblBrutto = CType(tmpContainer.Reader("dblBrutto"), Double)
							Case "VORTEXT"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("VorText")) Then tmpbelastungsanzeige.VorText = tmpContainer.Reader("VorText").ToString
							Case "NACHTEXT"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("NachText")) Then tmpbelastungsanzeige.NachText = tmpContainer.Reader("NachText").ToString
							Case "ANSCHRIFT"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Anschrift")) Then tmpbelastungsanzeige.Anschrift = tmpContainer.Reader("Anschrift").ToString
							Case "ARTIKELBEZEICHNUNG"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Artikelbezeichnung")) Then tmpbelastungsanzeige.Artikelbezeichnung = tmpContainer.Reader("Artikelbezeichnung").ToString
							Case "DBLPREISEINHAIT"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("dblPreiseinhait")) Then tmpbelastungsanzeige.dblPreiseinhait = CType(tmpContainer.Reader("dblPreiseinhait"), Double)
							Case "TSTAMP"
								If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("TStamp")) Then tmpbelastungsanzeige.TStamp = tmpContainer.Reader.GetDateTime("TStamp")
						End Select
					Next
				End If

				' Each returned object carries the Database it was read through, set after its
				' fields are filled.
				tmpbelastungsanzeige.Database = Datenbank
				tmpbelastungsanzeigeList.Add(tmpbelastungsanzeige)
			End While
		End If
	End Using

	Return tmpbelastungsanzeigeList

End Function

#End Region

#Region "Update / Insert"

''' <summary>
''' Maskiert einen Text für die Sql Anweisung
''' </summary>
Private Shared Function SqlText(ByVal sWert As String) As String
	' A Nothing string is returned unchanged. When Update concatenates it between single quotes,
	' VB treats Nothing as empty, so the column receives ''.
	If sWert Is Nothing Then Return sWert
	' MySqlHelper.EscapeString escapes quote and backslash characters, so the text cannot end the
	' single-quoted literal that Update places around it.
	Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(sWert)
End Function

''' <summary>
''' Speichert belastungsanzeige (Update oder Insert)
''' </summary>
''' <param name="AnlegenWennNeu">Wenn Nummer nicht existiert, dass Element anlegen</param>
''' <returns>Boolean</returns>
Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

	' Checks whether a row with the current Nummer exists. Together with AnlegenWennNeu, this
	' decides between INSERT and UPDATE.
	Dim bExists As Boolean = altatec.Database.MySql.existsRecord("belastungsanzeige", "Nummer", Me.Nummer, Datenbank)

	Dim strSQL As String = String.Empty

	' The three cases are: row exists, which gives UPDATE; row missing and AnlegenWennNeu True,
	' which gives INSERT; row missing and AnlegenWennNeu False, which gives an UPDATE whose WHERE
	' matches nothing.
	If bExists = False And AnlegenWennNeu Then

		' If(Datenbank, New Database()) only creates a Database when Datenbank is Nothing, and
		' only for this counter call. The existence check and the execution still receive
		' Datenbank as passed. Setting Nummer here raises its change notification before the
		' INSERT runs.
		If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("belastungsanzeige")

		' The column list and the VALUES list must stay in the same order, 25 entries each. Long
		' values are concatenated bare, texts are escaped by SqlText and quoted, Datum is quoted
		' after SqlDatum, and doubles go through SqlZahl unquoted. Adding a column means editing
		' both lists at the matching place.
		strSQL = "INSERT INTO belastungsanzeige" & 
					    "(" &
"Nummer, " & 
"ALTATECNummer, " & 
"ASPNummer, " & 
"iArtNummer, " & 
"FB, " & 
"ASP, " & 
"ASPAnrede, " & 
"EMail, " & 
"Telefax, " & 
"Betreff, " & 
"Sprache, " & 
"LogoJN, " & 
"Artikelnummer, " & 
"Datum, " & 
"dblMenge, " & 
"dblEPreis, " & 
"dblGPreis, " & 
"dblMwSt, " & 
"dblMwStBetrag, " & 
"dblBrutto, " & 
"VorText, " & 
"NachText, " & 
"Anschrift, " & 
"Artikelbezeichnung, " & 
"dblPreiseinhait" & 
") VALUES (" & Nummer & ", " &ALTATECNummer & ", " &ASPNummer & ", " &iArtNummer & ", '" &SqlText(FB) & "', '" &SqlText(ASP) & "', '" &SqlText(ASPAnrede) & "', '" &SqlText(EMail) & "', '" &SqlText(Telefax) & "', '" &SqlText(Betreff) & "', '" &SqlText(Sprache) & "', '" &SqlText(LogoJN) & "', '" &SqlText(Artikelnummer) & "', '" &SqlDatum(Datum) & "', " &SqlZahl(dblMenge) & ", " &SqlZahl(dblEPreis) & ", " &SqlZahl(dblGPreis) & ", " &SqlZahl(dblMwSt) & ", " &SqlZahl(dblMwStBetrag) & ", " &SqlZahl(dblBrutto) & ", '" &SqlText(VorText) & "', '" &SqlText(NachText) & "', '" &SqlText(Anschrift) & "', '" &SqlText(Artikelbezeichnung) & "', " &SqlZahl(dblPreiseinhait) & ");"
				
	Else

			' SET also assigns Nummer to its own current value, and the row is chosen by that same
			' Nummer. For example, with Nummer 42 the statement ends in "dblPreiseinhait = ...
			' WHERE Nummer = 42;". Because the row is matched by the current value, Nummer cannot
			' be changed through this statement.
			strSQL = "UPDATE belastungsanzeige SET " & 
"Nummer = " &Nummer & ", " & 
"ALTATECNummer = " &ALTATECNummer & ", " & 
"ASPNummer = " &ASPNummer & ", " & 
"iArtNummer = " &iArtNummer & ", " & 
"FB = '" &SqlText(FB) & "', " & 
"ASP = '" &SqlText(ASP) & "', " & 
"ASPAnrede = '" &SqlText(ASPAnrede) & "', " & 
"EMail = '" &SqlText(EMail) & "', " & 
"Telefax = '" &SqlText(Telefax) & "', " & 
"Betreff = '" &SqlText(Betreff) & "', " & 
"Sprache = '" &SqlText(Sprache) & "', " & 
"LogoJN = '" &SqlText(LogoJN) & "', " & 
"Artikelnummer = '" &SqlText(Artikelnummer) & "', " & 
"Datum = '" &SqlDatum(Datum) & "', " & 
"dblMenge = " &SqlZahl(dblMenge) & ", " & 
"dblEPreis = " &SqlZahl(dblEPreis) & ", " & 
"dblGPreis = " &SqlZahl(dblGPreis) & ", " & 
"dblMwSt = " &SqlZahl(dblMwSt) & ", " & 
"dblMwStBetrag = " &SqlZahl(dblMwStBetrag) & ", " & 
"dblBrutto = " &SqlZahl(dblBrutto) & ", " & 
"VorText = '" &SqlText(VorText) & "', " & 
"NachText = '" &SqlText(NachText) & "', " & 
"Anschrift = '" &SqlText(Anschrift) & "', " & 
"Artikelbezeichnung = '" &SqlText(Artikelbezeichnung) & "', " & 
"dblPreiseinhait = " &SqlZahl(dblPreiseinhait) & " WHERE Nummer = " & Nummer & ";"

	End If

	' Convert.ToBoolean turns the result of ExecuteNonQuery into a flag: zero gives False, any
	' other number gives True. An UPDATE that matched no row yields False.
	Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))

End Function

''' <summary>
''' Löscht belastungsanzeige
''' </summary>
''' <returns>Boolean</returns>
Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

' Deletes by the current Nummer only; the other fields play no part. The result converts to False
' when the statement returns zero, for example when no row has this number.
Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM belastungsanzeige WHERE Nummer = " & Nummer , Datenbank))

End Function

#End Region

End Class
