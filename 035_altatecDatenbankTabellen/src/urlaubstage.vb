Imports altatec.Database
Imports System.Collections.ObjectModel
Imports altatec.Options
Imports altatec.MVVM


''' <summary>
''' Holds one row of the urlaubstage table as properties that raise change notifications, and
''' carries its own SQL for loading (Geturlaubstage), saving (Update) and deleting (Delete). A row
''' is identified in the database only by Nummer, so Update and Delete act on whatever row currently
''' has that Nummer. Geturlaubstage creates fresh instances rather than filling the current one, so
''' any instance, even an empty one, can be used to call it.
''' </summary>
Public Class urlaubstage
	Inherits EntitieBase
	''' <summary>
	''' Leaves Nummer at its default of -1, so a later Update with AnlegenWennNeu = True requests a
	''' new number from ZählerID before inserting.
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' Writes the backing fields directly rather than going through the properties, so no
	''' NotifyPropertyChanged calls are made while the object is built. The parameter order matches
	''' the column order that Geturlaubstage assumes for SELECT *, from Nummer at ordinal 0 to
	''' Uebertrag at ordinal 36.
	''' </summary>
	Public Sub New(nummer As Long, mitarbeiter As String, jahr As Long, anspruch As Double, genommen As Double, rest As Double, sonderurlaub As Double, ausgezahlt As Double, verfallen As Double, tstamp As DateTime, usjan As Double, usfeb As Double, usmar As Double, usapr As Double, usmai As Double, usjun As Double, usjul As Double, usaug As Double, ussep As Double, usokt As Double, usnov As Double, usdez As Double, anspruchprojahr As Double, ueberstundenjan As Double, ueberstundenfeb As Double, ueberstundenmar As Double, ueberstundenapr As Double, ueberstundenmai As Double, ueberstundenjun As Double, ueberstundenjul As Double, ueberstundenaug As Double, ueberstundensep As Double, ueberstundenokt As Double, ueberstundennov As Double, ueberstundendez As Double, freizeit As Double, uebertrag As Double)
		_Nummer = nummer
		_Mitarbeiter = mitarbeiter
		_Jahr = jahr
		_Anspruch = anspruch
		_Genommen = genommen
		_Rest = rest
		_Sonderurlaub = sonderurlaub
		_Ausgezahlt = ausgezahlt
		_Verfallen = verfallen
		_TStamp = tstamp
		_USJan = usjan
		_USFeb = usfeb
		_USMar = usmar
		_USApr = usapr
		_USMai = usmai
		_USJun = usjun
		_USJul = usjul
		_USAug = usaug
		_USSep = ussep
		_USOkt = usokt
		_USNov = usnov
		_USDez = usdez
		_AnspruchProJahr = anspruchprojahr
		_UeberstundenJan = ueberstundenjan
		_UeberstundenFeb = ueberstundenfeb
		_UeberstundenMar = ueberstundenmar
		_UeberstundenApr = ueberstundenapr
		_UeberstundenMai = ueberstundenmai
		_UeberstundenJun = ueberstundenjun
		_UeberstundenJul = ueberstundenjul
		_UeberstundenAug = ueberstundenaug
		_UeberstundenSep = ueberstundensep
		_UeberstundenOkt = ueberstundenokt
		_UeberstundenNov = ueberstundennov
		_UeberstundenDez = ueberstundendez
		_Freizeit = freizeit
		_Uebertrag = uebertrag
	End Sub

	''' <summary>
	''' -1 marks a record without an assigned number; Update replaces it with a ZählerID value only
	''' on the insert path, and an UPDATE or DELETE with -1 targets rows whose Nummer is -1.
	''' </summary>
	Private _Nummer As Long = -1
	''' <summary>
	''' Every setter in this class stores the value and then calls NotifyPropertyChanged with the
	''' property's own name, even when the value is unchanged. If a property is renamed, the string
	''' passed here must be renamed with it.
	''' </summary>
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(value As Long)
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	''' <summary>
	''' When Nothing, Update writes an empty string literal for this column, because SqlText maps
	''' Nothing to String.Empty.
	''' </summary>
	Private _Mitarbeiter As String
	Public Property Mitarbeiter() As String
		Get
			Return _Mitarbeiter
		End Get
		Set(value As String)
			_Mitarbeiter = value
			NotifyPropertyChanged("Mitarbeiter")
		End Set
	End Property

	''' <summary>
	''' Kept as Long and concatenated into the SQL unquoted and without SqlZahl, unlike the Double
	''' columns.
	''' </summary>
	Private _Jahr As Long
	Public Property Jahr() As Long
		Get
			Return _Jahr
		End Get
		Set(value As Long)
			_Jahr = value
			NotifyPropertyChanged("Jahr")
		End Set
	End Property

	Private _Anspruch As Double
	Public Property Anspruch() As Double
		Get
			Return _Anspruch
		End Get
		Set(value As Double)
			_Anspruch = value
			NotifyPropertyChanged("Anspruch")

		End Set
	End Property

	Private _Genommen As Double
	Public Property Genommen() As Double
		Get
			Return _Genommen
		End Get
		Set(value As Double)
			_Genommen = value
			NotifyPropertyChanged("Genommen")

		End Set
	End Property

	Private _Rest As Double
	Public Property Rest() As Double
		Get
			Return _Rest
		End Get
		Set(value As Double)
			_Rest = value
			NotifyPropertyChanged("Rest")

		End Set
	End Property

	Private _Sonderurlaub As Double
	Public Property Sonderurlaub() As Double
		Get
			Return _Sonderurlaub
		End Get
		Set(value As Double)
			_Sonderurlaub = value
			NotifyPropertyChanged("Sonderurlaub")

		End Set
	End Property

	Private _Ausgezahlt As Double
	Public Property Ausgezahlt() As Double
		Get
			Return _Ausgezahlt
		End Get
		Set(value As Double)
			_Ausgezahlt = value
			NotifyPropertyChanged("Ausgezahlt")

		End Set
	End Property

	Private _Verfallen As Double
	Public Property Verfallen() As Double
		Get
			Return _Verfallen
		End Get
		Set(value As Double)
			_Verfallen = value
			NotifyPropertyChanged("Verfallen")

		End Set
	End Property

	''' <summary>
	''' Filled by Geturlaubstage through GetDateTime, but it is absent from both the INSERT and the
	''' UPDATE column lists, so Update never writes it.
	''' </summary>
	Private _TStamp As DateTime
	Public Property TStamp() As DateTime
		Get
			Return _TStamp
		End Get
		Set(value As DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")

		End Set
	End Property

	''' <summary>
	''' First of twelve monthly properties, USJan to USDez, that follow the same pattern and map
	''' one-to-one onto columns of the same names.
	''' </summary>
	Private _USJan As Double
	Public Property USJan() As Double
		Get
			Return _USJan
		End Get
		Set(value As Double)
			_USJan = value
			NotifyPropertyChanged("USJan")

		End Set
	End Property

	Private _USFeb As Double
	Public Property USFeb() As Double
		Get
			Return _USFeb
		End Get
		Set(value As Double)
			_USFeb = value
			NotifyPropertyChanged("USFeb")

		End Set
	End Property

	Private _USMar As Double
	Public Property USMar() As Double
		Get
			Return _USMar
		End Get
		Set(value As Double)
			_USMar = value
			NotifyPropertyChanged("USMar")

		End Set
	End Property

	Private _USApr As Double
	Public Property USApr() As Double
		Get
			Return _USApr
		End Get
		Set(value As Double)
			_USApr = value
			NotifyPropertyChanged("USApr")

		End Set
	End Property

	Private _USMai As Double
	Public Property USMai() As Double
		Get
			Return _USMai
		End Get
		Set(value As Double)
			_USMai = value
			NotifyPropertyChanged("USMai")

		End Set
	End Property

	Private _USJun As Double
	Public Property USJun() As Double
		Get
			Return _USJun
		End Get
		Set(value As Double)
			_USJun = value
			NotifyPropertyChanged("USJun")

		End Set
	End Property

	Private _USJul As Double
	Public Property USJul() As Double
		Get
			Return _USJul
		End Get
		Set(value As Double)
			_USJul = value
			NotifyPropertyChanged("USJul")

		End Set
	End Property

	Private _USAug As Double
	Public Property USAug() As Double
		Get
			Return _USAug
		End Get
		Set(value As Double)
			_USAug = value
			NotifyPropertyChanged("USAug")

		End Set
	End Property

	Private _USSep As Double
	Public Property USSep() As Double
		Get
			Return _USSep
		End Get
		Set(value As Double)
			_USSep = value
			NotifyPropertyChanged("USSep")

		End Set
	End Property

	Private _USOkt As Double
	Public Property USOkt() As Double
		Get
			Return _USOkt
		End Get
		Set(value As Double)
			_USOkt = value
			NotifyPropertyChanged("USOkt")

		End Set
	End Property

	Private _USNov As Double
	Public Property USNov() As Double
		Get
			Return _USNov
		End Get
		Set(value As Double)
			_USNov = value
			NotifyPropertyChanged("USNov")

		End Set
	End Property

	Private _USDez As Double
	Public Property USDez() As Double
		Get
			Return _USDez
		End Get
		Set(value As Double)
			_USDez = value
			NotifyPropertyChanged("USDez")

		End Set
	End Property

	Private _AnspruchProJahr As Double
	Public Property AnspruchProJahr() As Double
		Get
			Return _AnspruchProJahr
		End Get
		Set(value As Double)
			_AnspruchProJahr = value
			NotifyPropertyChanged("AnspruchProJahr")

		End Set
	End Property

	''' <summary>
	''' First of twelve monthly properties, UeberstundenJan to UeberstundenDez, that follow the same
	''' pattern and are read and written like the US columns.
	''' </summary>
	Private _UeberstundenJan As Double
	Public Property UeberstundenJan() As Double
		Get
			Return _UeberstundenJan
		End Get
		Set(value As Double)
			_UeberstundenJan = value
			NotifyPropertyChanged("UeberstundenJan")

		End Set
	End Property

	Private _UeberstundenFeb As Double
	Public Property UeberstundenFeb() As Double
		Get
			Return _UeberstundenFeb
		End Get
		Set(value As Double)
			_UeberstundenFeb = value
			NotifyPropertyChanged("UeberstundenFeb")

		End Set
	End Property

	Private _UeberstundenMar As Double
	Public Property UeberstundenMar() As Double
		Get
			Return _UeberstundenMar
		End Get
		Set(value As Double)
			_UeberstundenMar = value
			NotifyPropertyChanged("UeberstundenMar")

		End Set
	End Property

	Private _UeberstundenApr As Double
	Public Property UeberstundenApr() As Double
		Get
			Return _UeberstundenApr
		End Get
		Set(value As Double)
			_UeberstundenApr = value
			NotifyPropertyChanged("UeberstundenApr")

		End Set
	End Property

	Private _UeberstundenMai As Double
	Public Property UeberstundenMai() As Double
		Get
			Return _UeberstundenMai
		End Get
		Set(value As Double)
			_UeberstundenMai = value
			NotifyPropertyChanged("UeberstundenMai")

		End Set
	End Property

	Private _UeberstundenJun As Double
	Public Property UeberstundenJun() As Double
		Get
			Return _UeberstundenJun
		End Get
		Set(value As Double)
			_UeberstundenJun = value
			NotifyPropertyChanged("UeberstundenJun")

		End Set
	End Property

	Private _UeberstundenJul As Double
	Public Property UeberstundenJul() As Double
		Get
			Return _UeberstundenJul
		End Get
		Set(value As Double)
			_UeberstundenJul = value
			NotifyPropertyChanged("UeberstundenJul")

		End Set
	End Property

	Private _UeberstundenAug As Double
	Public Property UeberstundenAug() As Double
		Get
			Return _UeberstundenAug
		End Get
		Set(value As Double)
			_UeberstundenAug = value
			NotifyPropertyChanged("UeberstundenAug")

		End Set
	End Property

	Private _UeberstundenSep As Double
	Public Property UeberstundenSep() As Double
		Get
			Return _UeberstundenSep
		End Get
		Set(value As Double)
			_UeberstundenSep = value
			NotifyPropertyChanged("UeberstundenSep")

		End Set
	End Property

	Private _UeberstundenOkt As Double
	Public Property UeberstundenOkt() As Double
		Get
			Return _UeberstundenOkt
		End Get
		Set(value As Double)
			_UeberstundenOkt = value
			NotifyPropertyChanged("UeberstundenOkt")

		End Set
	End Property

	Private _UeberstundenNov As Double
	Public Property UeberstundenNov() As Double
		Get
			Return _UeberstundenNov
		End Get
		Set(value As Double)
			_UeberstundenNov = value
			NotifyPropertyChanged("UeberstundenNov")

		End Set
	End Property

	Private _UeberstundenDez As Double
	Public Property UeberstundenDez() As Double
		Get
			Return _UeberstundenDez
		End Get
		Set(value As Double)
			_UeberstundenDez = value
			NotifyPropertyChanged("UeberstundenDez")

		End Set
	End Property

	Private _Freizeit As Double
	Public Property Freizeit() As Double
		Get
			Return _Freizeit
		End Get
		Set(value As Double)
			_Freizeit = value
			NotifyPropertyChanged("Freizeit")
		End Set
	End Property

	Private _Uebertrag As Double
	Public Property Uebertrag() As Double
		Get
			Return _Uebertrag
		End Get
		Set(value As Double)
			_Uebertrag = value
			NotifyPropertyChanged("Uebertrag")
		End Set
	End Property

	''' <summary>
	''' Builds a SELECT on urlaubstage from a column list and an optional WHERE text and runs it
	''' through MySql.GetContainer. It turns each result row into a new urlaubstage that is bound to
	''' Datenbank. If there are no rows, it returns an empty collection, not Nothing. sFelder must
	''' not be Nothing, because ToUpper is called on it at once. Both sFelder and WhereBediengung
	''' are inserted into the SQL text exactly as given.
	''' </summary>
	Public Function Geturlaubstage(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of urlaubstage)
		Dim tempListe As New ObservableCollection(Of urlaubstage)
		altatecClient.Init(Nothing)
		Dim SQLString As String = String.Empty
		' Normalises the column list for the field-by-field path. For example,
		' "urlaubstage.Nummer, Jahr" becomes "NUMMER, JAHR" and then the two entries "NUMMER" and
		' " JAHR"; the later Trim turns the second entry into "JAHR". Because the text is
		' upper-cased first, the table prefix is stripped whatever its case.
		Dim Felder As String() = Split(sFelder.ToUpper.Replace("URLAUBSTAGE.", ""), ",")
		' Only the exact string "*" takes the star path. A value such as " * " goes to the field
		' list instead, where "*" matches no Case, so every row comes back with default values.
		If sFelder = "*" Then
			' In Visual Basic, comparing a string with = treats Nothing as equal to String.Empty,
			' so passing Nothing as the WHERE text also produces a query without a WHERE clause.
			If WhereBediengung = String.Empty Then
				SQLString = "SELECT * FROM urlaubstage;"
			Else
				SQLString = String.Format("SELECT * FROM urlaubstage WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				SQLString = String.Format("SELECT {0} FROM urlaubstage;", sFelder)
			Else
				SQLString = String.Format("SELECT {0} FROM urlaubstage WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' Sets SQLString again using the same rules. With sFelder "*" this yields SELECT * FROM
		' urlaubstage, so the result matches the star branch above. A column list yields SELECT
		' with that list, followed by the WHERE text when one is given.
		If WhereBediengung = String.Empty Then
			SQLString = String.Format("SELECT {0} FROM urlaubstage;", sFelder)
		Else
			SQLString = String.Format("SELECT {0} FROM urlaubstage WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container, together with its reader, once every row has
		' been read, including when an exception leaves the loop early.
		Using DiCo As DisposableContainer = altatec.Database.MySql.GetContainer(SQLString, Datenbank)
			' When HasRows is False the loop is skipped entirely, and tempListe stays empty.
			If DiCo.Reader.HasRows Then
				Do While DiCo.Reader.Read
					Dim Temp As New urlaubstage
					' The star path tests NULL by fixed ordinals 0 to 36 but reads each value by
					' column name. This depends on the table's physical column order matching that
					' list. If the columns are reordered, the NULL test checks a different column
					' from the one that is then read.
					If sFelder = "*" Then
						' Columns that hold NULL are skipped, so the property keeps its default:
						' -1 for Nummer, Nothing for Mitarbeiter, 0 for the numeric columns and
						' DateTime.MinValue for TStamp.
						If Not DiCo.Reader.IsDBNull(0) Then
							' Reader returns an Object, which the property assignment converts
							' implicitly to Long or Double. A stored value that cannot be
							' converted throws at this point.
							Temp.Nummer = DiCo.Reader("Nummer")
						End If
						If Not DiCo.Reader.IsDBNull(1) Then
							Temp.Mitarbeiter = DiCo.Reader("Mitarbeiter").ToString
						End If
						If Not DiCo.Reader.IsDBNull(2) Then
							Temp.Jahr = DiCo.Reader("Jahr")
						End If
						If Not DiCo.Reader.IsDBNull(3) Then
							Temp.Anspruch = DiCo.Reader("Anspruch")
						End If
						If Not DiCo.Reader.IsDBNull(4) Then
							Temp.Genommen = DiCo.Reader("Genommen")
						End If
						If Not DiCo.Reader.IsDBNull(5) Then
							Temp.Rest = DiCo.Reader("Rest")
						End If
						If Not DiCo.Reader.IsDBNull(6) Then
							Temp.Sonderurlaub = DiCo.Reader("Sonderurlaub")
						End If
						If Not DiCo.Reader.IsDBNull(7) Then
							Temp.Ausgezahlt = DiCo.Reader("Ausgezahlt")
						End If
						If Not DiCo.Reader.IsDBNull(8) Then
							Temp.Verfallen = DiCo.Reader("Verfallen")
						End If
						If Not DiCo.Reader.IsDBNull(9) Then
							Temp.TStamp = DiCo.Reader.GetDateTime("TStamp")
						End If
						If Not DiCo.Reader.IsDBNull(10) Then
							Temp.USJan = DiCo.Reader("USJan")
						End If
						If Not DiCo.Reader.IsDBNull(11) Then
							Temp.USFeb = DiCo.Reader("USFeb")
						End If
						If Not DiCo.Reader.IsDBNull(12) Then
							Temp.USMar = DiCo.Reader("USMar")
						End If
						If Not DiCo.Reader.IsDBNull(13) Then
							Temp.USApr = DiCo.Reader("USApr")
						End If
						If Not DiCo.Reader.IsDBNull(14) Then
							Temp.USMai = DiCo.Reader("USMai")
						End If
						If Not DiCo.Reader.IsDBNull(15) Then
							Temp.USJun = DiCo.Reader("USJun")
						End If
						If Not DiCo.Reader.IsDBNull(16) Then
							Temp.USJul = DiCo.Reader("USJul")
						End If
						If Not DiCo.Reader.IsDBNull(17) Then
							Temp.USAug = DiCo.Reader("USAug")
						End If
						If Not DiCo.Reader.IsDBNull(18) Then
							Temp.USSep = DiCo.Reader("USSep")
						End If
						If Not DiCo.Reader.IsDBNull(19) Then
							Temp.USOkt = DiCo.Reader("USOkt")
						End If
						If Not DiCo.Reader.IsDBNull(20) Then
							Temp.USNov = DiCo.Reader("USNov")
						End If
						If Not DiCo.Reader.IsDBNull(21) Then
							Temp.USDez = DiCo.Reader("USDez")
						End If
						If Not DiCo.Reader.IsDBNull(22) Then
							Temp.AnspruchProJahr = DiCo.Reader("AnspruchProJahr")
						End If
						If Not DiCo.Reader.IsDBNull(23) Then
							Temp.UeberstundenJan = DiCo.Reader("UeberstundenJan")
						End If
						If Not DiCo.Reader.IsDBNull(24) Then
							Temp.UeberstundenFeb = DiCo.Reader("UeberstundenFeb")
						End If
						If Not DiCo.Reader.IsDBNull(25) Then
							Temp.UeberstundenMar = DiCo.Reader("UeberstundenMar")
						End If
						If Not DiCo.Reader.IsDBNull(26) Then
							Temp.UeberstundenApr = DiCo.Reader("UeberstundenApr")
						End If
						If Not DiCo.Reader.IsDBNull(27) Then
							Temp.UeberstundenMai = DiCo.Reader("UeberstundenMai")
						End If
						If Not DiCo.Reader.IsDBNull(28) Then
							Temp.UeberstundenJun = DiCo.Reader("UeberstundenJun")
						End If
						If Not DiCo.Reader.IsDBNull(29) Then
							Temp.UeberstundenJul = DiCo.Reader("UeberstundenJul")
						End If
						If Not DiCo.Reader.IsDBNull(30) Then
							Temp.UeberstundenAug = DiCo.Reader("UeberstundenAug")
						End If
						If Not DiCo.Reader.IsDBNull(31) Then
							Temp.UeberstundenSep = DiCo.Reader("UeberstundenSep")
						End If
						If Not DiCo.Reader.IsDBNull(32) Then
							Temp.UeberstundenOkt = DiCo.Reader("UeberstundenOkt")
						End If
						If Not DiCo.Reader.IsDBNull(33) Then
							Temp.UeberstundenNov = DiCo.Reader("UeberstundenNov")
						End If
						If Not DiCo.Reader.IsDBNull(34) Then
							Temp.UeberstundenDez = DiCo.Reader("UeberstundenDez")
						End If
						If Not DiCo.Reader.IsDBNull(35) Then
							Temp.Freizeit = DiCo.Reader("Freizeit")
						End If
						If Not DiCo.Reader.IsDBNull(36) Then
							Temp.Uebertrag = DiCo.Reader("Uebertrag")
						End If
					Else
						' Each requested name is compared in upper case against the known columns,
						' and any name that matches no Case is ignored. For example, "Nummer AS N"
						' trims to "NUMMER AS N", matches nothing, and leaves Nummer at -1.
						For Each Feld As String In Felder
							Select Case Feld.Trim
								Case "NUMMER"
									' GetOrdinal looks up the column by name in the result set. A
									' listed name that is absent from the SELECT result, for
									' instance because the query used an alias, makes GetOrdinal
									' throw.
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Nummer")) Then
										Temp.Nummer = DiCo.Reader("Nummer")
									End If
								Case "MITARBEITER"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Mitarbeiter")) Then
										Temp.Mitarbeiter = DiCo.Reader("Mitarbeiter").ToString
									End If
								Case "JAHR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Jahr")) Then
										Temp.Jahr = DiCo.Reader("Jahr")
									End If
								Case "ANSPRUCH"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Anspruch")) Then
										Temp.Anspruch = DiCo.Reader("Anspruch")
									End If
								Case "GENOMMEN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Genommen")) Then
										Temp.Genommen = DiCo.Reader("Genommen")
									End If
								Case "REST"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Rest")) Then
										Temp.Rest = DiCo.Reader("Rest")
									End If
								Case "SONDERURLAUB"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Sonderurlaub")) Then
										Temp.Sonderurlaub = DiCo.Reader("Sonderurlaub")
									End If
								Case "AUSGEZAHLT"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Ausgezahlt")) Then
										Temp.Ausgezahlt = DiCo.Reader("Ausgezahlt")
									End If
								Case "VERFALLEN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Verfallen")) Then
										Temp.Verfallen = DiCo.Reader("Verfallen")
									End If
								Case "TSTAMP"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("TStamp")) Then
										Temp.TStamp = DiCo.Reader.GetDateTime("TStamp")
									End If
								Case "USJAN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USJan")) Then
										Temp.USJan = DiCo.Reader("USJan")
									End If
								Case "USFEB"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USFeb")) Then
										Temp.USFeb = DiCo.Reader("USFeb")
									End If
								Case "USMAR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USMar")) Then
										Temp.USMar = DiCo.Reader("USMar")
									End If
								Case "USAPR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USApr")) Then
										Temp.USApr = DiCo.Reader("USApr")
									End If
								Case "USMAI"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USMai")) Then
										Temp.USMai = DiCo.Reader("USMai")
									End If
								Case "USJUN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USJun")) Then
										Temp.USJun = DiCo.Reader("USJun")
									End If
								Case "USJUL"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USJul")) Then
										Temp.USJul = DiCo.Reader("USJul")
									End If
								Case "USAUG"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USAug")) Then
										Temp.USAug = DiCo.Reader("USAug")
									End If
								Case "USSEP"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USSep")) Then
										Temp.USSep = DiCo.Reader("USSep")
									End If
								Case "USOKT"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USOkt")) Then
										Temp.USOkt = DiCo.Reader("USOkt")
									End If
								Case "USNOV"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USNov")) Then
										Temp.USNov = DiCo.Reader("USNov")
									End If
								Case "USDEZ"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("USDez")) Then
										Temp.USDez = DiCo.Reader("USDez")
									End If
								Case "ANSPRUCHPROJAHR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("AnspruchProJahr")) Then
										Temp.AnspruchProJahr = DiCo.Reader("AnspruchProJahr")
									End If
								Case "UEBERSTUNDENJAN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenJan")) Then
										Temp.UeberstundenJan = DiCo.Reader("UeberstundenJan")
									End If
								Case "UEBERSTUNDENFEB"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenFeb")) Then
										Temp.UeberstundenFeb = DiCo.Reader("UeberstundenFeb")
									End If
								Case "UEBERSTUNDENMAR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenMar")) Then
										Temp.UeberstundenMar = DiCo.Reader("UeberstundenMar")
									End If
								Case "UEBERSTUNDENAPR"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenApr")) Then
										Temp.UeberstundenApr = DiCo.Reader("UeberstundenApr")
									End If
								Case "UEBERSTUNDENMAI"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenMai")) Then
										Temp.UeberstundenMai = DiCo.Reader("UeberstundenMai")
									End If
								Case "UEBERSTUNDENJUN"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenJun")) Then
										Temp.UeberstundenJun = DiCo.Reader("UeberstundenJun")
									End If
								Case "UEBERSTUNDENJUL"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenJul")) Then
										Temp.UeberstundenJul = DiCo.Reader("UeberstundenJul")
									End If
								Case "UEBERSTUNDENAUG"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenAug")) Then
										Temp.UeberstundenAug = DiCo.Reader("UeberstundenAug")
									End If
								Case "UEBERSTUNDENSEP"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenSep")) Then
										Temp.UeberstundenSep = DiCo.Reader("UeberstundenSep")
									End If
								Case "UEBERSTUNDENOKT"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenOkt")) Then
										Temp.UeberstundenOkt = DiCo.Reader("UeberstundenOkt")
									End If
								Case "UEBERSTUNDENNOV"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenNov")) Then
										Temp.UeberstundenNov = DiCo.Reader("UeberstundenNov")
									End If
								Case "UEBERSTUNDENDEZ"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("UeberstundenDez")) Then
										Temp.UeberstundenDez = DiCo.Reader("UeberstundenDez")
									End If
								Case "FREIZEIT"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Freizeit")) Then
										Temp.Freizeit = DiCo.Reader("Freizeit")
									End If
								Case "UEBERTRAG"
									If Not DiCo.Reader.IsDBNull(DiCo.Reader.GetOrdinal("Uebertrag")) Then
										Temp.Uebertrag = DiCo.Reader("Uebertrag")
									End If
							End Select
						Next
					End If
					' Stores the database the row came from on the object before it joins the
					' list.
					Temp.Database = Datenbank
					tempListe.Add(Temp)
				Loop
			End If
		End Using

		Return tempListe
	End Function

	''' <summary>
	''' Writes this object to urlaubstage. It runs an INSERT when no row with this Nummer exists and
	''' AnlegenWennNeu is True, and an UPDATE otherwise. The result is the value of
	''' MySql.ExecuteNonQuery, converted to Boolean.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
		' The existence check uses the current Nummer. An object still at -1 is therefore looked
		' up as Nummer -1 before any new number is assigned.
		Dim DatensatzVorhanden As Boolean = altatec.Database.MySql.existsRecord("urlaubstage", "Nummer", Nummer, Datenbank)
		Dim SQLStr As String = String.Empty

		' If the row is missing and AnlegenWennNeu is False, execution falls through to the UPDATE
		' branch. Its WHERE clause then matches no row.
		If Not DatensatzVorhanden And AnlegenWennNeu Then
			If Nummer = -1 Then
				' The new number comes from ZählerID on the given database, or on a new Database
				' instance when Datenbank is Nothing. Assigning through the property raises the
				' Nummer change notification before the INSERT text is built, so the INSERT uses
				' the new number.
				Nummer = If(Datenbank, New Database.Database).ZählerID("urlaubstage")
			End If
			' The column list and the VALUES list must stay in the same order, with the same count
			' of 36 entries. Mitarbeiter is quoted after passing through SqlText, Nummer and Jahr
			' are concatenated as plain numbers, and every Double passes through SqlZahl.
			SQLStr = "INSERT INTO urlaubstage" &
						  "(Nummer, Mitarbeiter, Jahr, Anspruch, Genommen, Rest, Sonderurlaub, Ausgezahlt, Verfallen, USJan, USFeb, USMar, USApr, USMai, USJun, USJul, USAug, USSep, USOkt, USNov, USDez, AnspruchProJahr, UeberstundenJan, UeberstundenFeb, UeberstundenMar, UeberstundenApr, UeberstundenMai, UeberstundenJun, UeberstundenJul, UeberstundenAug, UeberstundenSep, UeberstundenOkt, UeberstundenNov, UeberstundenDez, Freizeit, Uebertrag) " &
						   "VALUES (" & Nummer & ", '" & SqlText(Mitarbeiter) & "', " & Jahr & ", " & SqlZahl(Anspruch) & ", " & SqlZahl(Genommen) & ", " & SqlZahl(Rest) & ", " & SqlZahl(Sonderurlaub) & ", " & SqlZahl(Ausgezahlt) & ", " & SqlZahl(Verfallen) & ", " & SqlZahl(USJan) & ", " & SqlZahl(USFeb) & ", " & SqlZahl(USMar) & ", " & SqlZahl(USApr) & ", " & SqlZahl(USMai) & ", " & SqlZahl(USJun) & ", " & SqlZahl(USJul) & ", " & SqlZahl(USAug) & ", " & SqlZahl(USSep) & ", " & SqlZahl(USOkt) & ", " & SqlZahl(USNov) & ", " & SqlZahl(USDez) & ", " & SqlZahl(AnspruchProJahr) & ", " & SqlZahl(UeberstundenJan) & ", " & SqlZahl(UeberstundenFeb) & ", " & SqlZahl(UeberstundenMar) & ", " & SqlZahl(UeberstundenApr) & ", " & SqlZahl(UeberstundenMai) & ", " & SqlZahl(UeberstundenJun) & ", " & SqlZahl(UeberstundenJul) & ", " & SqlZahl(UeberstundenAug) & ", " & SqlZahl(UeberstundenSep) & ", " & SqlZahl(UeberstundenOkt) & ", " & SqlZahl(UeberstundenNov) & ", " & SqlZahl(UeberstundenDez) & ", " & SqlZahl(Freizeit) & ", " & SqlZahl(Uebertrag) & ");"

		Else
			' Sets Nummer to its own value along with every other column except TStamp, and
			' matches the row by that same Nummer. The statement can therefore change only the row
			' that already carries this number, never renumber it.
			SQLStr = "UPDATE urlaubstage" &
			  " SET Nummer = " & Nummer & ", Mitarbeiter = '" & SqlText(Mitarbeiter) & "', Jahr = " & Jahr & ", Anspruch = " & SqlZahl(Anspruch) & ", Genommen = " & SqlZahl(Genommen) & ", Rest = " & SqlZahl(Rest) & ", Sonderurlaub = " & SqlZahl(Sonderurlaub) & ", Ausgezahlt = " & SqlZahl(Ausgezahlt) & ", Verfallen = " & SqlZahl(Verfallen) & ", USJan = " & SqlZahl(USJan) & ", USFeb = " & SqlZahl(USFeb) & ", USMar = " & SqlZahl(USMar) & ", USApr = " & SqlZahl(USApr) & ", USMai = " & SqlZahl(USMai) & ", USJun = " & SqlZahl(USJun) & ", USJul = " & SqlZahl(USJul) & ", USAug = " & SqlZahl(USAug) & ", USSep = " & SqlZahl(USSep) & ", USOkt = " & SqlZahl(USOkt) & ", USNov = " & SqlZahl(USNov) & ", USDez = " & SqlZahl(USDez) & ", AnspruchProJahr = " & SqlZahl(AnspruchProJahr) & ", UeberstundenJan = " & SqlZahl(UeberstundenJan) & ", UeberstundenFeb = " & SqlZahl(UeberstundenFeb) & ", UeberstundenMar = " & SqlZahl(UeberstundenMar) & ", UeberstundenApr = " & SqlZahl(UeberstundenApr) & ", UeberstundenMai = " & SqlZahl(UeberstundenMai) & ", UeberstundenJun = " & SqlZahl(UeberstundenJun) & ", UeberstundenJul = " & SqlZahl(UeberstundenJul) & ", UeberstundenAug = " & SqlZahl(UeberstundenAug) & ", UeberstundenSep = " & SqlZahl(UeberstundenSep) & ", UeberstundenOkt = " & SqlZahl(UeberstundenOkt) & ", UeberstundenNov = " & SqlZahl(UeberstundenNov) & ", UeberstundenDez = " & SqlZahl(UeberstundenDez) & ", Freizeit = " & SqlZahl(Freizeit) & ", Uebertrag = " & SqlZahl(Uebertrag) &
			  " WHERE Nummer = " & Nummer & ";"
		End If

		Return altatec.Database.MySql.ExecuteNonQuery(SQLStr, Datenbank)
	End Function

	''' <summary>
	''' Removes the row whose Nummer equals this object's Nummer. The object's properties are left
	''' unchanged.
	''' </summary>
	Public Function Delete(Datenbank As Database.Database) As Boolean
		' For an object still at -1 the statement targets Nummer -1.
		Dim SQLStr As String = "DELETE FROM urlaubstage WHERE Nummer = " & Nummer

		' Convert.ToBoolean turns the result of ExecuteNonQuery into True or False. A numeric
		' result gives True for any non-zero value and False for 0.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQLStr, Datenbank))
	End Function

	''' <summary>
	''' Prepares a string for use inside a single-quoted MySQL literal. Nothing becomes an empty
	''' string, so it is stored as '' rather than NULL.
	''' </summary>
	Private Shared Function SqlText(Wert As String) As String
		If Wert Is Nothing Then
			Return String.Empty
		End If
		' Doubles each backslash and each single quote. For example, O'Brien\x becomes
		' O''Brien\\x, which MySQL reads back as the original text. Neither replacement adds
		' characters that the other one would act on, so their order does not change the result.
		Return Wert.Replace("\", "\\").Replace("'", "''")
	End Function
End Class
