Imports altatec.Database

Public Class preisanfrage
    Inherits MVVM.EntitieBase

		''' <summary>
		''' Leaves every field at its default, so Nummer stays -1. Getpreisanfrage uses this
		''' constructor for each row and then fills in only the columns that were actually read.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Assigns the backing fields directly rather than the properties, so building an object
		''' this way raises no NotifyPropertyChanged events.
		''' </summary>
		Public Sub New(ByVal pNummer As Long, ByVal pBeschreibung As String, ByVal pAngelegtAm As String, ByVal pAngelegtVon As String, ByVal pGeaendertAm As String, ByVal pGeaendertVon As String, ByVal pAbgeschlossenJN As Integer, ByVal pTStamp As Date, ByVal pTextVor As String, ByVal pTextNach As String, ByVal pProjektNummer As String)
			_Nummer = pNummer
			_Beschreibung = pBeschreibung
			_AngelegtAm = pAngelegtAm
			_AngelegtVon = pAngelegtVon
			_GeaendertAm = pGeaendertAm
			_GeaendertVon = pGeaendertVon
			_AbgeschlossenJN = pAbgeschlossenJN
			_TStamp = pTStamp
			_TextVor = pTextVor
			_TextNach = pTextNach
			_ProjektNummer = pProjektNummer
		End Sub

		''' <summary>
		''' A Nummer of -1 means no number has been assigned yet. Update then draws a fresh value
		''' from the counter before inserting, so new objects should keep this default until they
		''' are saved.
		''' </summary>
		Private _Nummer As Long = -1
		Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(ByVal value As Long)
			_Nummer = value
			' Each setter raises NotifyPropertyChanged with a literal name. The string must match
			' the property name exactly, or bound views will not refresh.
			NotifyPropertyChanged("Nummer")
		End Set
		End Property

	Private _Beschreibung As String
		Public Property Beschreibung() As String
		Get
			Return _Beschreibung
		End Get
		Set(ByVal value As String)
			_Beschreibung = value
			NotifyPropertyChanged("Beschreibung")
		End Set
		End Property

	Private _AngelegtAm As String
		Public Property AngelegtAm() As String
		Get
			Return _AngelegtAm
		End Get
		Set(ByVal value As String)
			_AngelegtAm = value
			NotifyPropertyChanged("AngelegtAm")
		End Set
		End Property

	Private _AngelegtVon As String
		Public Property AngelegtVon() As String
		Get
			Return _AngelegtVon
		End Get
		Set(ByVal value As String)
			_AngelegtVon = value
			NotifyPropertyChanged("AngelegtVon")
		End Set
		End Property

	Private _GeaendertAm As String
		Public Property GeaendertAm() As String
		Get
			Return _GeaendertAm
		End Get
		Set(ByVal value As String)
			_GeaendertAm = value
			NotifyPropertyChanged("GeaendertAm")
		End Set
		End Property

	Private _GeaendertVon As String
		Public Property GeaendertVon() As String
		Get
			Return _GeaendertVon
		End Get
		Set(ByVal value As String)
			_GeaendertVon = value
			NotifyPropertyChanged("GeaendertVon")
		End Set
		End Property

	''' <summary>
	''' Integer flag that Update writes into the SQL without quotes, as a plain number.
	''' </summary>
	Private _AbgeschlossenJN As Integer
		Public Property AbgeschlossenJN() As Integer
		Get
			Return _AbgeschlossenJN
		End Get
		Set(ByVal value As Integer)
			_AbgeschlossenJN = value
			NotifyPropertyChanged("AbgeschlossenJN")
		End Set
		End Property

	''' <summary>
	''' Filled only when reading rows; neither the INSERT nor the UPDATE in Update writes this
	''' column.
	''' </summary>
	Private _TStamp As Date
		Public Property TStamp() As Date
		Get
			Return _TStamp
		End Get
		Set(ByVal value As Date)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
		End Property

	Private _TextVor As String
		Public Property TextVor() As String
		Get
			Return _TextVor
		End Get
		Set(ByVal value As String)
			_TextVor = value
			NotifyPropertyChanged("TextVor")
		End Set
		End Property

	Private _TextNach As String
		Public Property TextNach() As String
		Get
			Return _TextNach
		End Get
		Set(ByVal value As String)
			_TextNach = value
			NotifyPropertyChanged("TextNach")
		End Set
		End Property

	Private _ProjektNummer As String
		Public Property ProjektNummer() As String
		Get
			Return _ProjektNummer
		End Get
		Set(ByVal value As String)
			_ProjektNummer = value
			NotifyPropertyChanged("ProjektNummer")
		End Set
		End Property

		''' <summary>
		''' Gibt eine ObservableCollection Objecten vom Typ "preisanfrage"
		''' zurück.
		''' </summary>
		''' <param name="sFelder">zu Selektierende Felder.</param>
		''' <param name="WhereBediengung">Sofern eine Where-Bedingung abgesendet wird, müssen die Schlüsselwörter
		''' fortgelassen sein. Als Einstieg muss aber auf jeden Fall eine Feldbezeichnung folgen.</param>
		Public Function Getpreisanfrage(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of preisanfrage)

			' Returned empty, not Nothing, when the query yields no rows.
			Dim preisanfrageListe As New ObjectModel.ObservableCollection(Of preisanfrage)

			altatecClient.Init(Nothing)

			Dim sSQL As String = String.Empty

			' Normalises the requested fields for the per-field mapping below. For example,
			' "preisanfrage.Nummer, Beschreibung" becomes "NUMMER" and " BESCHREIBUNG", and the
			' Select Case trims the leading space. The prefix is removed after ToUpper, so it only
			' matches in upper case.
			Dim sSplit() As String = Split(sFelder.ToUpper.Replace("PREISANFRAGE.", ""), ",")

			If sFelder = "*" Then
				If WhereBediengung = String.Empty Then
					sSQL = "SELECT * FROM preisanfrage;"
				Else
					sSQL = String.Format("SELECT * FROM preisanfrage WHERE {0}; ", WhereBediengung)
				End If
			Else
				If WhereBediengung = String.Empty Then
					sSQL = String.Format("SELECT {0} FROM preisanfrage;", sFelder)
				Else
					sSQL = String.Format("SELECT {0} FROM preisanfrage WHERE {1}; ", sFelder, WhereBediengung)
				End If
			End If

			' This is the statement that is passed to GetContainer. For sFelder "*" it produces
			' the same SELECT * text as the branch above. WhereBediengung is inserted verbatim
			' after WHERE.
			If WhereBediengung = String.Empty Then
				sSQL = String.Format("SELECT {0} FROM preisanfrage;", sFelder)
			Else
				sSQL = String.Format("SELECT {0} FROM preisanfrage WHERE {1}; ", sFelder, WhereBediengung)
			End If

			' The Using block disposes the container, and with it the reader, once all rows have
			' been copied into the list.
			Using Conn = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

				If Conn.Reader.HasRows Then
					While Conn.Reader.Read
						Dim preisanfrageEntry As New preisanfrage

						' With "*", the null checks use fixed ordinals 0 to 10, while the values
						' are read by name. This only works if the table's column order is Nummer
						' through ProjektNummer as listed here; if the columns are reordered, a
						' null check would test the wrong column.
						If sFelder = "*" Then
							If Not Conn.Reader.IsDBNull(0) Then
								preisanfrageEntry.Nummer = Conn.Reader.Item("Nummer")
							End If
							If Not Conn.Reader.IsDBNull(1) Then
								preisanfrageEntry.Beschreibung = Conn.Reader.Item("Beschreibung").ToString
							End If
							If Not Conn.Reader.IsDBNull(2) Then
								preisanfrageEntry.AngelegtAm = Conn.Reader.Item("AngelegtAm").ToString
							End If
							If Not Conn.Reader.IsDBNull(3) Then
								preisanfrageEntry.AngelegtVon = Conn.Reader.Item("AngelegtVon").ToString
							End If
							If Not Conn.Reader.IsDBNull(4) Then
								preisanfrageEntry.GeaendertAm = Conn.Reader.Item("GeaendertAm").ToString
							End If
							If Not Conn.Reader.IsDBNull(5) Then
								preisanfrageEntry.GeaendertVon = Conn.Reader.Item("GeaendertVon").ToString
							End If
							If Not Conn.Reader.IsDBNull(6) Then
								preisanfrageEntry.AbgeschlossenJN = Conn.Reader.Item("AbgeschlossenJN")
							End If
							If Not Conn.Reader.IsDBNull(7) Then
								' The timestamp is read as a date rather than through Item, so it
								' lands in a Date property.
								preisanfrageEntry.TStamp = Conn.Reader.GetDateTime("TStamp")
							End If
							If Not Conn.Reader.IsDBNull(8) Then
								preisanfrageEntry.TextVor = Conn.Reader.Item("TextVor").ToString
							End If
							If Not Conn.Reader.IsDBNull(9) Then
								preisanfrageEntry.TextNach = Conn.Reader.Item("TextNach").ToString
							End If
							If Not Conn.Reader.IsDBNull(10) Then
								preisanfrageEntry.ProjektNummer = Conn.Reader.Item("ProjektNummer").ToString
							End If

						Else

							' Only the requested fields are mapped, looked up by name through
							' GetOrdinal, so their order in sFelder does not matter. Names that
							' match no Case are silently skipped, and unselected properties keep
							' their defaults, for example Nummer = -1.
							For Each sFeld As String In sSplit
								Select Case sFeld.Trim
									Case "NUMMER"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Nummer")) Then
											preisanfrageEntry.Nummer = Conn.Reader.Item("Nummer")
										End If
									Case "BESCHREIBUNG"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Beschreibung")) Then
											preisanfrageEntry.Beschreibung = Conn.Reader.Item("Beschreibung").ToString
										End If
									Case "ANGELEGTAM"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("AngelegtAm")) Then
											preisanfrageEntry.AngelegtAm = Conn.Reader.Item("AngelegtAm").ToString
										End If
									Case "ANGELEGTVON"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("AngelegtVon")) Then
											preisanfrageEntry.AngelegtVon = Conn.Reader.Item("AngelegtVon").ToString
										End If
									Case "GEAENDERTAM"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("GeaendertAm")) Then
											preisanfrageEntry.GeaendertAm = Conn.Reader.Item("GeaendertAm").ToString
										End If
									Case "GEAENDERTVON"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("GeaendertVon")) Then
											preisanfrageEntry.GeaendertVon = Conn.Reader.Item("GeaendertVon").ToString
										End If
									Case "ABGESCHLOSSENJN"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("AbgeschlossenJN")) Then
											preisanfrageEntry.AbgeschlossenJN = Conn.Reader.Item("AbgeschlossenJN")
										End If
									Case "TSTAMP"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("TStamp")) Then
											preisanfrageEntry.TStamp = Conn.Reader.GetDateTime("TStamp")
										End If
									Case "TEXTVOR"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("TextVor")) Then
											preisanfrageEntry.TextVor = Conn.Reader.Item("TextVor").ToString
										End If
									Case "TEXTNACH"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("TextNach")) Then
											preisanfrageEntry.TextNach = Conn.Reader.Item("TextNach").ToString
										End If
									Case "PROJEKTNUMMER"
										If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("ProjektNummer")) Then
											preisanfrageEntry.ProjektNummer = Conn.Reader.Item("ProjektNummer").ToString
										End If

								End Select
							Next

						End If

			'die Datenbank muss ebenfalls beim Entry hinterlegt werden
			preisanfrageEntry.Database = Datenbank

			' One entry is added per row, in the order the reader returns them.
			preisanfrageListe.Add(preisanfrageEntry)
					End While
				End If
			End Using
			Return preisanfrageListe
		End Function

		''' <summary>
		''' Führt ein Update in der Datenbank durch, bzw. legt den entsprechenden Record neu an.
		''' </summary>
		''' <param name="AnlegenWennNeu">Wird ein Update auf keinen existiernden Record ausgeführt, soll
		''' dieser angelegt werden, .</param>
		Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean

			' The existence check on the current Nummer decides between INSERT and UPDATE. A
			' Nummer of -1 normally finds no row, which sends a new object down the insert path
			' when AnlegenWennNeu is True.
			Dim bExists As Boolean = altatec.Database.MySql.existsRecord("preisanfrage", "Nummer", Nummer, Datenbank)
			Dim sSQL As String = String.Empty

			'wenn der Record nicht exisitert und angelegt werden soll
			If Not bExists And AnlegenWennNeu Then
				'wenn die nummer nicht festgelegt ist, aus dem Zähler beziehen
				If Nummer = -1 Then
					' Uses the passed Database for the counter, or a new Database instance when
					' Datenbank is Nothing. Because the property setter is used, a change
					' notification for Nummer fires.
					Nummer = If(Datenbank, New Database.Database()).ZählerID("preisanfrage")
				End If
				' Strings go through SqlText and are wrapped in single quotes, while Nummer and
				' AbgeschlossenJN are concatenated as numbers. TStamp is not part of the column
				' list.
				sSQL = "INSERT INTO preisanfrage(Nummer, Beschreibung, AngelegtAm, AngelegtVon, GeaendertAm, GeaendertVon, AbgeschlossenJN, TextVor, TextNach, ProjektNummer) VALUES (" & Nummer & ", '" & SqlText(Beschreibung) & "', '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlText(GeaendertAm) & "', '" & SqlText(GeaendertVon) & "', " & AbgeschlossenJN & ", '" & SqlText(TextVor) & "', '" & SqlText(TextNach) & "', '" & SqlText(ProjektNummer) & "');"
			Else
				' This branch is also taken when the record does not exist and AnlegenWennNeu is
				' False. In that case the WHERE clause matches no row.
				sSQL = "UPDATE preisanfrage SET Nummer = " & Nummer & ", Beschreibung = '" & SqlText(Beschreibung) & "', AngelegtAm = '" & SqlText(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', GeaendertAm = '" & SqlText(GeaendertAm) & "', GeaendertVon = '" & SqlText(GeaendertVon) & "', AbgeschlossenJN = " & AbgeschlossenJN & ", TextVor = '" & SqlText(TextVor) & "', TextNach = '" & SqlText(TextNach) & "', ProjektNummer = '" & SqlText(ProjektNummer) & "' WHERE Nummer = " & Nummer & ";"
			End If
			' Converts the result of ExecuteNonQuery with Convert.ToBoolean. If that result is an
			' affected-row count, any nonzero count gives True and zero gives False.
			Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
		End Function

		''' <summary>
		''' Turns Nothing into an empty string, so unset text properties are stored as '' rather
		''' than NULL. Other values are escaped by the MySQL client helper so they can sit inside
		''' single quotes; for example, it's becomes it\'s.
		''' </summary>
		Private Shared Function SqlText(ByVal wert As String) As String
			If wert Is Nothing Then
				Return String.Empty
			End If
			Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
		End Function

		Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
			' Deletes by the object's current Nummer and returns the result through the same
			' Convert.ToBoolean conversion that Update uses.
			Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM preisanfrage WHERE Nummer = " & Nummer, Datenbank))
		End Function

End Class
