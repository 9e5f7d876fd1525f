Imports System.Collections.ObjectModel

Imports altatec.Database
Imports altatec.MVVM


Imports MySql.Data.MySqlClient

''' <summary>
''' Maps rows of the chargenhistorie table to bindable objects, and reads, writes and deletes those
''' rows through the altatec MySql helpers. Each property setter stores its backing field and raises
''' a change notification through the inherited NotifyPropertyChanged. Getchargenhistorie builds a
''' SELECT from a column list and a WHERE text, fills one new instance per row and returns them in
''' an ObservableCollection. It copies every column when the list is "*" and only the named columns
''' otherwise. Update checks whether a row with the current Nummer exists and then runs an INSERT or
''' an UPDATE, drawing a fresh Nummer from a counter while it is still -1. Delete removes the row
''' with that Nummer, and every string value passes through SqlText before it is placed in SQL text.
''' </summary>
Public Class chargenhistorie
    Inherits EntitieBase


#Region " private Felder "

	''' <summary>
	''' -1 marks an object that has no key yet: Update replaces it with a counter value before
	''' inserting, and Delete on such an object matches no row.
	''' </summary>
	Private _Nummer As Long = -1

	Private _iArtikelNummer As Long

	Private _Chargennummer As String

	Private _Datum As Date

	Private _User As String

	Private _Zugang As Double

	Private _MengeChargen As Double

	Private _MengeLager As Double

	''' <summary>
	''' Kept as an Integer. It is read with CInt and written into the SQL unquoted, like the Long
	''' fields.
	''' </summary>
	Private _ChargenDiffJN As Integer

	Private _Bemerkung As String

	Private _BestellNo As Long

	Private _AuftragsNo As Long

	Private _ProduktionNo As Long

	Private _ArtikelNrKunde As String

	Private _Artikelbezeichnung As String

	Private _Mengeneinheit As String

	''' <summary>
	''' Read by both load paths and written by INSERT, but left out of the UPDATE statement, so
	''' saving an existing row keeps its stored value.
	''' </summary>
	Private _TStamp As Date

	Private _Lager As String

	Private _BestellnummerPOS As Long

	Private _AuftragsNummerPOS As Long

	Private _PANummerPOS As Long

#End Region


#Region " Konstruktoren"

    ''' <summary>
    ''' Leaves every field at its default, so Nummer starts at -1 and Update will draw a new key for
    ''' it.
    ''' </summary>
    Public Sub New()
	End Sub


	''' <summary>
	''' Assigns the backing fields directly rather than through the properties, so building an
	''' object this way raises no PropertyChanged events.
	''' </summary>
	Public Sub New (ByVal Nummer As Long, _
		ByVal iArtikelNummer As Long, _
		ByVal Chargennummer As String, _
		ByVal Datum As Date, _
		ByVal User As String, _
		ByVal Zugang As Double, _
		ByVal MengeChargen As Double, _
		ByVal MengeLager As Double, _
		ByVal ChargenDiffJN As Integer, _
		ByVal Bemerkung As String, _
		ByVal BestellNo As Long, _
		ByVal AuftragsNo As Long, _
		ByVal ProduktionNo As Long, _
		ByVal ArtikelNrKunde As String, _
		ByVal Artikelbezeichnung As String, _
		ByVal Mengeneinheit As String, _
		ByVal TStamp As Date, _
		ByVal Lager As String, _
		ByVal BestellnummerPOS As Long, _
		ByVal AuftragsNummerPOS As Long, _
		ByVal PANummerPOS As Long _
		)

		Me._Nummer = Nummer
		Me._iArtikelNummer = iArtikelNummer
		Me._Chargennummer = Chargennummer
		Me._Datum = Datum
		Me._User = User
		Me._Zugang = Zugang
		Me._MengeChargen = MengeChargen
		Me._MengeLager = MengeLager
		Me._ChargenDiffJN = ChargenDiffJN
		Me._Bemerkung = Bemerkung
		Me._BestellNo = BestellNo
		Me._AuftragsNo = AuftragsNo
		Me._ProduktionNo = ProduktionNo
		Me._ArtikelNrKunde = ArtikelNrKunde
		Me._Artikelbezeichnung = Artikelbezeichnung
		Me._Mengeneinheit = Mengeneinheit
		Me._TStamp = TStamp
		Me._Lager = Lager
		Me._BestellnummerPOS = BestellnummerPOS
		Me._AuftragsNummerPOS = AuftragsNummerPOS
		Me._PANummerPOS = PANummerPOS

	End Sub

#End Region


#Region " Properties"

	''' <summary>
	''' Automatisch hochgezählte ID
	''' </summary>
	Public Property Nummer() As Long
		Get
			Nummer = Me._Nummer
		End Get

		Set
			' The setter has no equality check, so assigning the same value still raises the
			' notification.
			_Nummer = value
			' The string must match the property name exactly, because listeners identify the
			' changed property by it; renaming the property without changing this text breaks the
			' binding silently.
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Public Property iArtikelNummer() As Long
		Get
			iArtikelNummer = Me._iArtikelNummer
		End Get

		Set
			_iArtikelNummer = value
			Me.NotifyPropertyChanged("iArtikelNummer")
		End Set
	End Property

	Public Property Chargennummer() As String
		Get
			Chargennummer = Me._Chargennummer
		End Get

		Set
			_Chargennummer = value
			Me.NotifyPropertyChanged("Chargennummer")
		End Set
	End Property

	Public Property Datum() As Date
		Get
			Datum = Me._Datum
		End Get

		Set
			_Datum = value
			Me.NotifyPropertyChanged("Datum")
		End Set
	End Property

	Public Property User() As String
		Get
			User = Me._User
		End Get

		Set
			_User = value
			Me.NotifyPropertyChanged("User")
		End Set
	End Property

	Public Property Zugang() As Double
		Get
			Zugang = Me._Zugang
		End Get

		Set
			_Zugang = value
			Me.NotifyPropertyChanged("Zugang")
		End Set
	End Property

	Public Property MengeChargen() As Double
		Get
			MengeChargen = Me._MengeChargen
		End Get

		Set
			_MengeChargen = value
			Me.NotifyPropertyChanged("MengeChargen")
		End Set
	End Property

	Public Property MengeLager() As Double
		Get
			MengeLager = Me._MengeLager
		End Get

		Set
			_MengeLager = value
			Me.NotifyPropertyChanged("MengeLager")
		End Set
	End Property

	''' <summary>
	''' The same pattern holds for every property: the getter returns the backing field by assigning
	''' to the property name, and the setter stores the value and then notifies.
	''' </summary>
	Public Property ChargenDiffJN() As Integer
		Get
			ChargenDiffJN = Me._ChargenDiffJN
		End Get

		Set
			_ChargenDiffJN = value
			Me.NotifyPropertyChanged("ChargenDiffJN")
		End Set
	End Property

	Public Property Bemerkung() As String
		Get
			Bemerkung = Me._Bemerkung
		End Get

		Set
			_Bemerkung = value
			Me.NotifyPropertyChanged("Bemerkung")
		End Set
	End Property

	Public Property BestellNo() As Long
		Get
			BestellNo = Me._BestellNo
		End Get

		Set
			_BestellNo = value
			Me.NotifyPropertyChanged("BestellNo")
		End Set
	End Property

	Public Property AuftragsNo() As Long
		Get
			AuftragsNo = Me._AuftragsNo
		End Get

		Set
			_AuftragsNo = value
			Me.NotifyPropertyChanged("AuftragsNo")
		End Set
	End Property

	Public Property ProduktionNo() As Long
		Get
			ProduktionNo = Me._ProduktionNo
		End Get

		Set
			_ProduktionNo = value
			Me.NotifyPropertyChanged("ProduktionNo")
		End Set
	End Property

	Public Property ArtikelNrKunde() As String
		Get
			ArtikelNrKunde = Me._ArtikelNrKunde
		End Get

		Set
			_ArtikelNrKunde = value
			Me.NotifyPropertyChanged("ArtikelNrKunde")
		End Set
	End Property

	Public Property Artikelbezeichnung() As String
		Get
			Artikelbezeichnung = Me._Artikelbezeichnung
		End Get

		Set
			_Artikelbezeichnung = value
			Me.NotifyPropertyChanged("Artikelbezeichnung")
		End Set
	End Property

	Public Property Mengeneinheit() As String
		Get
			Mengeneinheit = Me._Mengeneinheit
		End Get

		Set
			_Mengeneinheit = value
			Me.NotifyPropertyChanged("Mengeneinheit")
		End Set
	End Property

	''' <summary>
	''' Loaded with GetDateTime in both read paths, so the column must hold a value the reader can
	''' return as a date.
	''' </summary>
	Public Property TStamp() As Date
		Get
			TStamp = Me._TStamp
		End Get

		Set
			_TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property

	Public Property Lager() As String
		Get
			Lager = Me._Lager
		End Get

		Set
			_Lager = value
			Me.NotifyPropertyChanged("Lager")
		End Set
	End Property

	''' <summary>
	''' The three POS numbers are written as plain numbers by both INSERT and UPDATE.
	''' </summary>
	Public Property BestellnummerPOS() As Long
		Get
			BestellnummerPOS = Me._BestellnummerPOS
		End Get

		Set
			_BestellnummerPOS = value
			Me.NotifyPropertyChanged("BestellnummerPOS")
		End Set
	End Property

	Public Property AuftragsNummerPOS() As Long
		Get
			AuftragsNummerPOS = Me._AuftragsNummerPOS
		End Get

		Set
			_AuftragsNummerPOS = value
			Me.NotifyPropertyChanged("AuftragsNummerPOS")
		End Set
	End Property

	Public Property PANummerPOS() As Long
		Get
			PANummerPOS = Me._PANummerPOS
		End Get

		Set
			_PANummerPOS = value
			Me.NotifyPropertyChanged("PANummerPOS")
		End Set
	End Property

#End Region


#Region " public Functions"


	''' <summary>
	''' Does not read or change the instance it is called on. Each row becomes a new
	''' chargenhistorie, and with no rows it returns an empty collection, never Nothing.
	''' </summary>
	Public Function Getchargenhistorie(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database ) As ObservableCollection(Of chargenhistorie)


		Dim retList As New ObservableCollection(Of chargenhistorie)

		altatecClient.Init(Nothing)
		Dim Sql As String = String.Empty

		' The list is upper-cased before the prefix is removed, so "Chargenhistorie.Lager" and
		' "LAGER" both give "LAGER". For example, "chargenhistorie.Nummer, Lager" splits into
		' "NUMMER" and " LAGER", and the leading space is trimmed in the Select Case below. The
		' SQL itself still uses the original sFelder.
		Dim Felder As String() = Split(sFelder.ToUpper.Replace("CHARGENHISTORIE.", ""), ",")

		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				Sql = "SELECT * FROM chargenhistorie;"
			Else
				Sql = String.Format("SELECT * FROM chargenhistorie WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				Sql = String.Format("SELECT {0} FROM chargenhistorie;", sFelder)
			Else
				Sql = String.Format("SELECT {0} FROM chargenhistorie WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' An empty WhereBediengung produces a query without a WHERE clause, so the whole table is
		' read. Otherwise the text is inserted after WHERE exactly as given.
		If WhereBediengung = String.Empty Then
			Sql = String.Format("SELECT {0} FROM chargenhistorie;", sFelder)
		Else
			Sql = String.Format("SELECT {0} FROM chargenhistorie WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container and its reader once all rows have been read,
		' including when a conversion throws partway through.
		Using result As DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)



			If result.Reader.HasRows Then


				While result.Reader.Read

					Dim chargenhistorie = New chargenhistorie()

					' In the "*" path, each NULL check uses a column position (0 to 20) while the
					' value is read by column name. This is correct only while the table's columns
					' are in the same order as listed here.
					If sFelder = "*" Then

						' A NULL column leaves the property at its default: Nummer stays -1,
						' numbers 0, strings Nothing, dates the minimum Date.
						If Not result.Reader.IsDBNull(0) Then '1
							chargenhistorie.Nummer = CLng(result.Reader("Nummer"))
						End If

						If Not result.Reader.IsDBNull(1) Then '2
							chargenhistorie.iArtikelNummer = CLng(result.Reader("iArtikelNummer"))
						End If

						If Not result.Reader.IsDBNull(2) Then '3
							chargenhistorie.Chargennummer = (result.Reader("Chargennummer")).ToString
						End If

						If Not result.Reader.IsDBNull(3) Then '4
							' Reading dates through GetDateTime means a column that the reader
							' cannot convert to a date throws instead of yielding a default.
							chargenhistorie.Datum = result.Reader.GetDateTime("Datum")
						End If

						If Not result.Reader.IsDBNull(4) Then '5
							chargenhistorie.User = (result.Reader("User")).ToString
						End If

						If Not result.Reader.IsDBNull(5) Then '6
							chargenhistorie.Zugang = CDbl(result.Reader("Zugang"))
						End If

						If Not result.Reader.IsDBNull(6) Then '7
							chargenhistorie.MengeChargen = CDbl(result.Reader("MengeChargen"))
						End If

						If Not result.Reader.IsDBNull(7) Then '8
							chargenhistorie.MengeLager = CDbl(result.Reader("MengeLager"))
						End If

						If Not result.Reader.IsDBNull(8) Then '9
							chargenhistorie.ChargenDiffJN = CInt(result.Reader("ChargenDiffJN"))
						End If

						If Not result.Reader.IsDBNull(9) Then '10
							chargenhistorie.Bemerkung = (result.Reader("Bemerkung")).ToString
						End If

						If Not result.Reader.IsDBNull(10) Then '11
							chargenhistorie.BestellNo = CLng(result.Reader("BestellNo"))
						End If

						If Not result.Reader.IsDBNull(11) Then '12
							chargenhistorie.AuftragsNo = CLng(result.Reader("AuftragsNo"))
						End If

						If Not result.Reader.IsDBNull(12) Then '13
							chargenhistorie.ProduktionNo = CLng(result.Reader("ProduktionNo"))
						End If

						If Not result.Reader.IsDBNull(13) Then '14
							chargenhistorie.ArtikelNrKunde = (result.Reader("ArtikelNrKunde")).ToString
						End If

						If Not result.Reader.IsDBNull(14) Then '15
							chargenhistorie.Artikelbezeichnung = (result.Reader("Artikelbezeichnung")).ToString
						End If

						If Not result.Reader.IsDBNull(15) Then '16
							chargenhistorie.Mengeneinheit = (result.Reader("Mengeneinheit")).ToString
						End If

						If Not result.Reader.IsDBNull(16) Then '17
							chargenhistorie.TStamp = result.Reader.GetDateTime("TStamp")
						End If

						If Not result.Reader.IsDBNull(17) Then '18
							chargenhistorie.Lager = (result.Reader("Lager")).ToString
						End If

						If Not result.Reader.IsDBNull(18) Then '19
							chargenhistorie.BestellnummerPOS = CLng(result.Reader("BestellnummerPOS"))
						End If

						If Not result.Reader.IsDBNull(19) Then '20
							chargenhistorie.AuftragsNummerPOS = CLng(result.Reader("AuftragsNummerPOS"))
						End If

						If Not result.Reader.IsDBNull(20) Then '21
							chargenhistorie.PANummerPOS = CLng(result.Reader("PANummerPOS"))
						End If


					Else

						' Only the columns named in sFelder are copied, and every other property
						' keeps its default, so a partly loaded object saved with Update writes
						' those defaults back over the stored values.
						For Each FeldName In Felder

							' Any name that matches no Case, such as an expression or an alias, is
							' silently ignored.
							Select Case FeldName.Trim

								Case "NUMMER"
									' GetOrdinal looks the column up by name in the result, so a
									' listed name that the query did not return throws, per
									' IDataReader.
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Nummer")) Then '1
										chargenhistorie.Nummer = CLng(result.Reader("Nummer"))
									End If


								Case "IARTIKELNUMMER"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("iArtikelNummer")) Then '2
										chargenhistorie.iArtikelNummer = CLng(result.Reader("iArtikelNummer"))
									End If


								Case "CHARGENNUMMER"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Chargennummer")) Then '3
										chargenhistorie.Chargennummer = (result.Reader("Chargennummer")).ToString
									End If


								Case "DATUM"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Datum")) Then '4
										chargenhistorie.Datum = result.Reader.GetDateTime("Datum")
									End If


								' "USER" here is the trimmed upper-case entry from sFelder. The
								' reader is still asked for "User" by name.
								Case "USER"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("User")) Then '5
										chargenhistorie.User = (result.Reader("User")).ToString
									End If


								Case "ZUGANG"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Zugang")) Then '6
										chargenhistorie.Zugang = CDbl(result.Reader("Zugang"))
									End If


								Case "MENGECHARGEN"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("MengeChargen")) Then '7
										chargenhistorie.MengeChargen = CDbl(result.Reader("MengeChargen"))
									End If


								Case "MENGELAGER"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("MengeLager")) Then '8
										chargenhistorie.MengeLager = CDbl(result.Reader("MengeLager"))
									End If


								Case "CHARGENDIFFJN"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("ChargenDiffJN")) Then '9
										chargenhistorie.ChargenDiffJN = CInt(result.Reader("ChargenDiffJN"))
									End If


								Case "BEMERKUNG"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Bemerkung")) Then '10
										chargenhistorie.Bemerkung = (result.Reader("Bemerkung")).ToString
									End If


								Case "BESTELLNO"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("BestellNo")) Then '11
										chargenhistorie.BestellNo = CLng(result.Reader("BestellNo"))
									End If


								Case "AUFTRAGSNO"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("AuftragsNo")) Then '12
										chargenhistorie.AuftragsNo = CLng(result.Reader("AuftragsNo"))
									End If


								' Each Case repeats the same three steps: find the ordinal, skip
								' NULL, convert with CLng, CDbl, CInt or ToString to match the
								' property type.
								Case "PRODUKTIONNO"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("ProduktionNo")) Then '13
										chargenhistorie.ProduktionNo = CLng(result.Reader("ProduktionNo"))
									End If


								Case "ARTIKELNRKUNDE"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("ArtikelNrKunde")) Then '14
										chargenhistorie.ArtikelNrKunde = (result.Reader("ArtikelNrKunde")).ToString
									End If


								Case "ARTIKELBEZEICHNUNG"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Artikelbezeichnung")) Then '15
										chargenhistorie.Artikelbezeichnung = (result.Reader("Artikelbezeichnung")).ToString
									End If


								Case "MENGENEINHEIT"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Mengeneinheit")) Then '16
										chargenhistorie.Mengeneinheit = (result.Reader("Mengeneinheit")).ToString
									End If


								Case "TSTAMP"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("TStamp")) Then '17
										chargenhistorie.TStamp = result.Reader.GetDateTime("TStamp")
									End If


								Case "LAGER"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("Lager")) Then '18
										chargenhistorie.Lager = (result.Reader("Lager")).ToString
									End If


								Case "BESTELLNUMMERPOS"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("BestellnummerPOS")) Then '19
										chargenhistorie.BestellnummerPOS = CLng(result.Reader("BestellnummerPOS"))
									End If


								Case "AUFTRAGSNUMMERPOS"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("AuftragsNummerPOS")) Then '20
										chargenhistorie.AuftragsNummerPOS = CLng(result.Reader("AuftragsNummerPOS"))
									End If


								Case "PANUMMERPOS"
									If Not result.Reader.IsDBNull(result.Reader.GetOrdinal("PANummerPOS")) Then '21
										chargenhistorie.PANummerPOS = CLng(result.Reader("PANummerPOS"))
									End If

							End Select

						Next

					End If

					' Stores the database in the inherited Database property, so each loaded
					' object keeps track of the database it came from.
					chargenhistorie.Database = Datenbank

					retList.Add(chargenhistorie)

				End While


			End If

		End Using

		Return retList

	End Function


	''' <summary>
	''' Speichert das aktuelle Objekt.
	''' </summary>
	''' <param name="AnlegenWennNeu">Wenn auf True gesetzt wird, ein physikalischer Satz (neu) auf Grund des Primärschlüsseln angelegt, 
	''' oder ein bestehender (ebenfalls auf Grund des Primärschlüssels ) upgedatet.</param>
	''' <returns>Bei Fehler in der Datenbankoperation wird eine entsprechende DatabaseException geworfen.</returns>
	Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

		' Stays False unless the executed statement reports a nonzero result.
		Dim retValue As Boolean

		Dim Sql As String = String.Empty

		' bAnlegen is True when a row with this Nummer already exists.
		Dim bAnlegen = altatec.Database.MySql.existsRecord("chargenhistorie", "Nummer", Me.Nummer, Datenbank)


		' An INSERT runs only when no row exists and AnlegenWennNeu is True. In every other case
		' the UPDATE below runs; for a missing row with AnlegenWennNeu False, it matches nothing.
		If Not bAnlegen And AnlegenWennNeu Then

			' If no database is passed, a new Database object supplies the counter value.
			' Assigning Nummer goes through the property, so it also raises PropertyChanged.
			If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("chargenhistorie")

			' Strings and dates are wrapped in single quotes after SqlText or SqlDatum, while Long
			' and Integer values are concatenated as VB converts them to text. The column list and
			' the value list must stay in the same order, 21 entries each.
			Sql = "INSERT INTO chargenhistorie" &
				"(Nummer, iArtikelNummer, Chargennummer, Datum, User, Zugang, MengeChargen, MengeLager, ChargenDiffJN, Bemerkung, BestellNo, AuftragsNo, ProduktionNo, ArtikelNrKunde, Artikelbezeichnung, Mengeneinheit, TStamp, Lager, BestellnummerPOS, AuftragsNummerPOS, PANummerPOS) " &
				 " VALUES (" & Nummer & ", " & _
					 iArtikelNummer & ", '" & _
					 SqlText(Chargennummer) & "', '" & _
					 SqlDatum(Datum) & "', '" & _
					 SqlText(User) & "', " & _
					 SqlZahl(Zugang) & ", " & _
					 SqlZahl(MengeChargen) & ", " & _
					 SqlZahl(MengeLager) & ", " & _
					 ChargenDiffJN & ", '" & _
					 SqlText(Bemerkung) & "', " & _
					 BestellNo & ", " & _
					 AuftragsNo & ", " & _
					 ProduktionNo & ", '" & _
					 SqlText(ArtikelNrKunde) & "', '" & _
					 SqlText(Artikelbezeichnung) & "', '" & _
					 SqlText(Mengeneinheit) & "', '" & _
					 SqlDatum(TStamp) & "', '" & _
					 SqlText(Lager) & "', " & _
					 BestellnummerPOS & ", " & _
					 AuftragsNummerPOS & ", " & _
					 PANummerPOS & ");"

		Else
			' The SET list repeats Nummer and the WHERE clause uses the same value, so the key
			' itself never changes. TStamp is not in the list, so it keeps its stored value.
			Sql ="UPDATE chargenhistorie SET" & _
				" Nummer = "          & CStr(Nummer) & "," & _
				" iArtikelNummer = "  & CStr(iArtikelNummer) & "," & _
				" Chargennummer = '"  & SqlText(Chargennummer) & "'," & _
				" Datum = '"          & SqlDatum(Datum) & "'," & _
				" User = '"           & SqlText(User) & "'," & _
				" Zugang = "          & SqlZahl(Zugang) & "," & _
				" MengeChargen = "    & SqlZahl(MengeChargen) & "," & _
				" MengeLager = "      & SqlZahl(MengeLager) & "," & _
				" ChargenDiffJN = "   & CStr(ChargenDiffJN) & "," & _
				" Bemerkung = '"      & SqlText(Bemerkung) & "'," & _
				" BestellNo = "       & CStr(BestellNo) & "," & _
				" AuftragsNo = "      & CStr(AuftragsNo) & "," & _
				" ProduktionNo = "    & CStr(ProduktionNo) & "," & _
				" ArtikelNrKunde = '" & SqlText(ArtikelNrKunde) & "'," & _
				" Artikelbezeichnung ='" & SqlText(Artikelbezeichnung) & "'," & _
				" Mengeneinheit ='"   & SqlText(Mengeneinheit) & "'," & _
				" Lager ='"           & SqlText(Lager) & "'," & _
				" BestellnummerPOS =" & CStr(BestellnummerPOS) & "," & _
				" AuftragsNummerPOS =" & CStr(AuftragsNummerPOS) & "," & _
				" PANummerPOS = "     & CStr(PANummerPOS) & " WHERE Nummer = " & CStr(Nummer) & ";"

		End If


		' The value returned by ExecuteNonQuery is turned into a Boolean: zero gives False and any
		' other number gives True.
		retValue = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Sql, Datenbank))


		Return retValue

	End Function


	''' <summary>
	''' löscht das Objekt physikalisch in der Datenbank.
	''' </summary>
	''' <returns>Bei Fehler in der Datenbankoperation wird eine entsprechende DatabaseException geworfen.</returns>
	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
		' Deletes by Nummer alone. For an object whose Nummer is still -1, the statement matches
		' no row and the result converts to False.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM chargenhistorie WHERE Nummer = " & CStr(Nummer), Datenbank))
    End Function


#End Region


#Region " private Functions"

	''' <summary>
	''' Nothing becomes an empty string, so a property left unset is stored as '' rather than NULL.
	''' Other text goes through MySqlHelper.EscapeString, which escapes quotes and backslashes, so
	''' 12'5 is written inside the quotes as 12\'5.
	''' </summary>
	Private Shared Function SqlText(ByVal Wert As String) As String
		If Wert Is Nothing Then Return String.Empty
		Return MySqlHelper.EscapeString(Wert)
	End Function

#End Region


End Class
