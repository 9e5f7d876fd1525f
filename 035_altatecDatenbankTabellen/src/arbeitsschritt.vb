' Maps rows of the arbeitsschritt table to observable entity objects and writes them back.
' Getarbeitsschritt builds a SELECT from a field list and an optional WHERE condition. It copies
' each non-null column into a new instance through the property setters and attaches the given
' database to every instance. Update chooses INSERT or UPDATE by checking whether a row with the
' current Nummer exists, and it draws a new Nummer from the database counter when the object still
' holds the -1 default. Delete removes the row by Nummer, and SqlText escapes text values for both
' write statements.
Imports altatec.Datenbank


''' <summary>
''' Each instance stands for one table row, and its setters raise change notifications through the
''' base class, so bound views see both loaded and edited values.
''' </summary>
Public Class arbeitsschritt
	Inherits altatec.MVVM.EntitieBase

	''' <summary>
	''' -1 marks an object that has no row number yet, and Update replaces it with a counter value
	''' before inserting; keep this default if new objects should receive generated numbers.
	''' </summary>
	Private _Nummer As Long = -1
	Private _IAuftragsNummer As Long
	Private _IAuftragsPosNummer As Long
	Private _PosNummer As Double
	Private _ArtikelNummer As Long
	Private _BarCode As String
	Private _StartZeit As String
	Private _EndZeit As String
	Private _StartUser As String
	Private _EndUser As String
	Private _Status As Long
	Private _Bemerkung1 As String
	Private _Bemerkung2 As String
	Private _Bemerkung3 As String
	Private _AngelegtAm As String
	Private _AngelegtVon As String
	Private _Liefertermin As Date
	Private _BarCode2 As String
	Private _StammNr As Long
	Private _WAS As String
	''' <summary>
	''' Only filled when reading, because neither the INSERT nor the UPDATE in Update writes this
	''' column.
	''' </summary>
	Private _TStamp As Date
	Private _VorPosOffen As Int32
	Private _Mitarbeiter As String

	''' <summary>
	''' Leaves every field at its default, with Nummer at -1, so Update can treat the object as new
	''' and draw its number from the counter.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Assigns the backing fields directly, so no change notifications are raised while the object
	''' is being filled.
	''' </summary>
	Public Sub New(nummer As Long, iauftragsnummer As Long, iauftragsposnummer As Long, posnummer As Double, artikelnummer As Long, barcode As String, startzeit As String, endzeit As String, startuser As String, enduser As String, status As Long, bemerkung1 As String, bemerkung2 As String, bemerkung3 As String, angelegtam As String, angelegtvon As String, liefertermin As Date, barcode2 As String, stammnr As Long, was As String, tstamp As Date, vorposoffen As Int32, mitarbeiter As String)
		Me._Nummer = nummer
		Me._IAuftragsNummer = iauftragsnummer
		Me._IAuftragsPosNummer = iauftragsposnummer
		Me._PosNummer = posnummer
		Me._ArtikelNummer = artikelnummer
		Me._BarCode = barcode
		Me._StartZeit = startzeit
		Me._EndZeit = endzeit
		Me._StartUser = startuser
		Me._EndUser = enduser
		Me._Status = status
		Me._Bemerkung1 = bemerkung1
		Me._Bemerkung2 = bemerkung2
		Me._Bemerkung3 = bemerkung3
		Me._AngelegtAm = angelegtam
		Me._AngelegtVon = angelegtvon
		Me._Liefertermin = liefertermin
		Me._BarCode2 = barcode2
		Me._StammNr = stammnr
		Me._WAS = was
		Me._TStamp = tstamp
		Me._VorPosOffen = vorposoffen
		Me._Mitarbeiter = mitarbeiter

	End Sub

	''' <summary>
	''' Every setter stores the value and then raises a notification under the property's own name,
	''' even when the value is unchanged; the name string must match the property for bindings to
	''' refresh.
	''' </summary>
	Public Property [Nummer]() As Long
		Get
			Return Me._Nummer
		End Get
		Set
			Me._Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Public Property [IAuftragsNummer]() As Long
		Get
			Return Me._IAuftragsNummer
		End Get
		Set
			Me._IAuftragsNummer = value
			NotifyPropertyChanged("IAuftragsNummer")
		End Set
	End Property

	Public Property [IAuftragsPosNummer]() As Long
		Get
			Return Me._IAuftragsPosNummer
		End Get
		Set
			Me._IAuftragsPosNummer = value
			NotifyPropertyChanged("IAuftragsPosNummer")
		End Set
	End Property

	Public Property [PosNummer]() As Double
		Get
			Return Me._PosNummer
		End Get
		Set
			Me._PosNummer = value
			NotifyPropertyChanged("PosNummer")
		End Set
	End Property

	Public Property [ArtikelNummer]() As Long
		Get
			Return Me._ArtikelNummer
		End Get
		Set
			Me._ArtikelNummer = value
			NotifyPropertyChanged("ArtikelNummer")
		End Set
	End Property

	Public Property [BarCode]() As String
		Get
			Return Me._BarCode
		End Get
		Set
			Me._BarCode = value
			NotifyPropertyChanged("BarCode")
		End Set
	End Property

	Public Property [StartZeit]() As String
		Get
			Return Me._StartZeit
		End Get
		Set
			Me._StartZeit = value
			NotifyPropertyChanged("StartZeit")
		End Set
	End Property

	Public Property [EndZeit]() As String
		Get
			Return Me._EndZeit
		End Get
		Set
			Me._EndZeit = value
			NotifyPropertyChanged("EndZeit")
		End Set
	End Property

	Public Property [StartUser]() As String
		Get
			Return Me._StartUser
		End Get
		Set
			Me._StartUser = value
			NotifyPropertyChanged("StartUser")
		End Set
	End Property

	Public Property [EndUser]() As String
		Get
			Return Me._EndUser
		End Get
		Set
			Me._EndUser = value
			NotifyPropertyChanged("EndUser")
		End Set
	End Property

	Public Property [Status]() As Long
		Get
			Return Me._Status
		End Get
		Set
			Me._Status = value
			NotifyPropertyChanged("Status")
		End Set
	End Property

	Public Property [Bemerkung1]() As String
		Get
			Return Me._Bemerkung1
		End Get
		Set
			Me._Bemerkung1 = value
			NotifyPropertyChanged("Bemerkung1")
		End Set
	End Property

	Public Property [Bemerkung2]() As String
		Get
			Return Me._Bemerkung2
		End Get
		Set
			Me._Bemerkung2 = value
			NotifyPropertyChanged("Bemerkung2")
		End Set
	End Property

	Public Property [Bemerkung3]() As String
		Get
			Return Me._Bemerkung3
		End Get
		Set
			Me._Bemerkung3 = value
			NotifyPropertyChanged("Bemerkung3")
		End Set
	End Property

	Public Property [AngelegtAm]() As String
		Get
			Return Me._AngelegtAm
		End Get
		Set
			Me._AngelegtAm = value
			NotifyPropertyChanged("AngelegtAm")
		End Set
	End Property

	Public Property [AngelegtVon]() As String
		Get
			Return Me._AngelegtVon
		End Get
		Set
			Me._AngelegtVon = value
			NotifyPropertyChanged("AngelegtVon")
		End Set
	End Property

	Public Property [Liefertermin]() As Date
		Get
			Return Me._Liefertermin
		End Get
		Set
			Me._Liefertermin = value
			NotifyPropertyChanged("Liefertermin")
		End Set
	End Property

	Public Property [BarCode2]() As String
		Get
			Return Me._BarCode2
		End Get
		Set
			Me._BarCode2 = value
			NotifyPropertyChanged("BarCode2")
		End Set
	End Property

	Public Property [StammNr]() As Long
		Get
			Return Me._StammNr
		End Get
		Set
			Me._StammNr = value
			NotifyPropertyChanged("StammNr")
		End Set
	End Property

	Public Property [WAS]() As String
		Get
			Return Me._WAS
		End Get
		Set
			Me._WAS = value
			NotifyPropertyChanged("WAS")
		End Set
	End Property

	Public Property [TStamp]() As Date
		Get
			Return Me._TStamp
		End Get
		Set
			Me._TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

	Public Property [VorPosOffen]() As Int32
		Get
			Return Me._VorPosOffen
		End Get
		Set
			Me._VorPosOffen = value
			NotifyPropertyChanged("VorPosOffen")
		End Set
	End Property

	Public Property [Mitarbeiter]() As String
		Get
			Return Me._Mitarbeiter
		End Get
		Set
			Me._Mitarbeiter = value
			NotifyPropertyChanged("Mitarbeiter")
		End Set
	End Property


	''' <summary>
	''' Returns one new instance per row read, each carrying Datenbank, and gives an empty
	''' collection rather than Nothing when nothing matches. sFelder is either exactly "*" or a
	''' comma-separated column list, and WhereBediengung is SQL condition text placed after WHERE
	''' unless it is empty.
	''' </summary>
	Public Function Getarbeitsschritt(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.arbeitsschritt)
		Dim TempList As ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.arbeitsschritt) = New ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.arbeitsschritt)
		altatecClient.Init(Nothing)
		Dim sSQl As String = String.Empty
		' Normalizes the list for matching below by uppercasing it, removing the table prefix and
		' splitting at commas. For example, "arbeitsschritt.Nummer, Status" gives "NUMMER" and "
		' STATUS", which Trim later turns into the Case labels.
		Dim Felder As String() = Split(sFelder.ToUpper.Replace("ARBEITSSCHRITT.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSQl = "SELECT * FROM arbeitsschritt;"
			Else
				sSQl = String.Format("SELECT * FROM arbeitsschritt WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSQl = String.Format("SELECT {0} FROM arbeitsschritt;", sFelder)
			Else
				sSQl = String.Format("SELECT {0} FROM arbeitsschritt WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
		' In VB a string that is Nothing compares equal to String.Empty, so a Nothing condition
		' also yields a query without WHERE.
		If WhereBediengung = String.Empty Then
			sSQl = String.Format("SELECT {0} FROM arbeitsschritt;", sFelder)
		Else
			sSQl = String.Format("SELECT {0} FROM arbeitsschritt WHERE {1}; ", sFelder, WhereBediengung)
		End If


		' The Using block disposes the container even when a conversion inside the loop throws.
		Using DC As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQl, Datenbank)
			' When the query returns no rows the loop is skipped and the empty collection is
			' returned.
			If DC.Reader.HasRows Then
				While DC.Reader.Read()
					Dim TemparbeitsschrittItem As New arbeitsschritt ' neue Ausführung definieren

					' For "*" the null checks use fixed ordinals 0 to 22 while the values are read
					' by name. This branch therefore relies on the table's columns being stored in
					' exactly the order of the fields here.
					If sFelder = "*" Then
						' A NULL column leaves the field at its default, so Nummer stays -1,
						' numbers stay 0 and strings stay Nothing.
						If Not DC.Reader.IsDBNull(0) Then
							' CType converts the boxed column value to Long, and a value that
							' cannot be converted throws and ends the whole read.
							TemparbeitsschrittItem.Nummer = CType(DC.Reader("Nummer"), Long)
						End If
						If Not DC.Reader.IsDBNull(1) Then
							TemparbeitsschrittItem.IAuftragsNummer = CType(DC.Reader("IAuftragsNummer"), Long)
						End If
						If Not DC.Reader.IsDBNull(2) Then
							TemparbeitsschrittItem.IAuftragsPosNummer = CType(DC.Reader("IAuftragsPosNummer"), Long)
						End If
						If Not DC.Reader.IsDBNull(3) Then
							TemparbeitsschrittItem.PosNummer = CType(DC.Reader("PosNummer"), Double)
						End If
						If Not DC.Reader.IsDBNull(4) Then
							TemparbeitsschrittItem.ArtikelNummer = CType(DC.Reader("ArtikelNummer"), Long)
						End If
						If Not DC.Reader.IsDBNull(5) Then
							' Text-like columns go through ToString, so whatever type the provider
							' returns is stored as its string form.
							TemparbeitsschrittItem.BarCode = DC.Reader("BarCode").ToString
						End If
						If Not DC.Reader.IsDBNull(6) Then
							TemparbeitsschrittItem.StartZeit = DC.Reader("StartZeit").ToString
						End If
						If Not DC.Reader.IsDBNull(7) Then
							TemparbeitsschrittItem.EndZeit = DC.Reader("EndZeit").ToString
						End If
						If Not DC.Reader.IsDBNull(8) Then
							TemparbeitsschrittItem.StartUser = DC.Reader("StartUser").ToString
						End If
						If Not DC.Reader.IsDBNull(9) Then
							TemparbeitsschrittItem.EndUser = DC.Reader("EndUser").ToString
						End If
						If Not DC.Reader.IsDBNull(10) Then
							TemparbeitsschrittItem.Status = CType(DC.Reader("Status"), Long)
						End If
						If Not DC.Reader.IsDBNull(11) Then
							TemparbeitsschrittItem.Bemerkung1 = DC.Reader("Bemerkung1").ToString
						End If
						If Not DC.Reader.IsDBNull(12) Then
							TemparbeitsschrittItem.Bemerkung2 = DC.Reader("Bemerkung2").ToString
						End If
						If Not DC.Reader.IsDBNull(13) Then
							TemparbeitsschrittItem.Bemerkung3 = DC.Reader("Bemerkung3").ToString
						End If
						If Not DC.Reader.IsDBNull(14) Then
							TemparbeitsschrittItem.AngelegtAm = DC.Reader("AngelegtAm").ToString
						End If
						If Not DC.Reader.IsDBNull(15) Then
							TemparbeitsschrittItem.AngelegtVon = DC.Reader("AngelegtVon").ToString
						End If
						If Not DC.Reader.IsDBNull(16) Then
							' Date columns are read with GetDateTime, which expects the column to
							' hold a date value rather than text.
							TemparbeitsschrittItem.Liefertermin = DC.Reader.GetDateTime("Liefertermin")
						End If
						If Not DC.Reader.IsDBNull(17) Then
							TemparbeitsschrittItem.BarCode2 = DC.Reader("BarCode2").ToString
						End If
						If Not DC.Reader.IsDBNull(18) Then
							TemparbeitsschrittItem.StammNr = CType(DC.Reader("StammNr"), Long)
						End If
						If Not DC.Reader.IsDBNull(19) Then
							TemparbeitsschrittItem.WAS = DC.Reader("WAS").ToString
						End If
						If Not DC.Reader.IsDBNull(20) Then
							TemparbeitsschrittItem.TStamp = DC.Reader.GetDateTime("TStamp")
						End If
						If Not DC.Reader.IsDBNull(21) Then
							TemparbeitsschrittItem.VorPosOffen = CType(DC.Reader("VorPosOffen"), Int32)
						End If
						If Not DC.Reader.IsDBNull(22) Then
							TemparbeitsschrittItem.Mitarbeiter = DC.Reader("Mitarbeiter").ToString
						End If
					Else
						' Only listed columns are copied, and a name that matches no Case is
						' skipped so its field keeps the default. If sFelder is not exactly "*",
						' for example " *", the single entry matches nothing and every row yields
						' an object holding only defaults.
						For Each Felder_Item As String In Felder
							Select Case Felder_Item.Trim
								Case "NUMMER"
									' GetOrdinal finds the column by name in the result, so the
									' order of the listed fields does not matter in this branch.
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Nummer")) Then
										TemparbeitsschrittItem.Nummer = CType(DC.Reader("Nummer"), Long)
									End If
								Case "IAUFTRAGSNUMMER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("IAuftragsNummer")) Then
										TemparbeitsschrittItem.IAuftragsNummer = CType(DC.Reader("IAuftragsNummer"), Long)
									End If
								Case "IAUFTRAGSPOSNUMMER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("IAuftragsPosNummer")) Then
										TemparbeitsschrittItem.IAuftragsPosNummer = CType(DC.Reader("IAuftragsPosNummer"), Long)
									End If
								Case "POSNUMMER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("PosNummer")) Then
										TemparbeitsschrittItem.PosNummer = CType(DC.Reader("PosNummer"), Double)
									End If
								Case "ARTIKELNUMMER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("ArtikelNummer")) Then
										TemparbeitsschrittItem.ArtikelNummer = CType(DC.Reader("ArtikelNummer"), Long)
									End If
								Case "BARCODE"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("BarCode")) Then
										TemparbeitsschrittItem.BarCode = DC.Reader("BarCode").ToString
									End If
								Case "STARTZEIT"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("StartZeit")) Then
										TemparbeitsschrittItem.StartZeit = DC.Reader("StartZeit").ToString
									End If
								Case "ENDZEIT"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("EndZeit")) Then
										TemparbeitsschrittItem.EndZeit = DC.Reader("EndZeit").ToString
									End If
								Case "STARTUSER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("StartUser")) Then
										TemparbeitsschrittItem.StartUser = DC.Reader("StartUser").ToString
									End If
								Case "ENDUSER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("EndUser")) Then
										TemparbeitsschrittItem.EndUser = DC.Reader("EndUser").ToString
									End If
								Case "STATUS"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Status")) Then
										TemparbeitsschrittItem.Status = CType(DC.Reader("Status"), Long)
									End If
								Case "BEMERKUNG1"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Bemerkung1")) Then
										TemparbeitsschrittItem.Bemerkung1 = DC.Reader("Bemerkung1").ToString
									End If
								Case "BEMERKUNG2"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Bemerkung2")) Then
										TemparbeitsschrittItem.Bemerkung2 = DC.Reader("Bemerkung2").ToString
									End If
								Case "BEMERKUNG3"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Bemerkung3")) Then
										TemparbeitsschrittItem.Bemerkung3 = DC.Reader("Bemerkung3").ToString
									End If
								Case "ANGELEGTAM"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("AngelegtAm")) Then
										TemparbeitsschrittItem.AngelegtAm = DC.Reader("AngelegtAm").ToString
									End If
								Case "ANGELEGTVON"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("AngelegtVon")) Then
										TemparbeitsschrittItem.AngelegtVon = DC.Reader("AngelegtVon").ToString
									End If
								Case "LIEFERTERMIN"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Liefertermin")) Then
										TemparbeitsschrittItem.Liefertermin = DC.Reader.GetDateTime("Liefertermin")
									End If
								Case "BARCODE2"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("BarCode2")) Then
										TemparbeitsschrittItem.BarCode2 = DC.Reader("BarCode2").ToString
									End If
								Case "STAMMNR"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("StammNr")) Then
										TemparbeitsschrittItem.StammNr = CType(DC.Reader("StammNr"), Long)
									End If
								Case "WAS"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("WAS")) Then
										TemparbeitsschrittItem.WAS = DC.Reader("WAS").ToString
									End If
								Case "TSTAMP"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("TStamp")) Then
										TemparbeitsschrittItem.TStamp = DC.Reader.GetDateTime("TStamp")
									End If
								Case "VORPOSOFFEN"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("VorPosOffen")) Then
										TemparbeitsschrittItem.VorPosOffen = CType(DC.Reader("VorPosOffen"), Int32)
									End If
								Case "MITARBEITER"
									If Not DC.Reader.IsDBNull(DC.Reader.GetOrdinal("Mitarbeiter")) Then
										TemparbeitsschrittItem.Mitarbeiter = DC.Reader("Mitarbeiter").ToString
									End If
							End Select

						Next
					End If

					' Stores the database that served the read on each item through the base
					' class's Database member.
					TemparbeitsschrittItem.Database = Datenbank
					TempList.Add(TemparbeitsschrittItem)
				End While
			End If
		End Using

		Return TempList
	End Function

	''' <summary>
	''' Writes this object's values. The result of ExecuteNonQuery is passed through
	''' Convert.ToBoolean, so a numeric result of zero becomes False and any other number becomes
	''' True.
	''' </summary>
	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
		' Prüfung ob Datensatz bereits vorhanden ist
		Dim existsArtikel As Boolean = altatec.Database.MySql.existsRecord("arbeitsschritt", "Nummer", Me.Nummer, Datenbank)
		Dim strSQL As String = String.Empty
		' The INSERT runs only when no row has this Nummer and creation is allowed. In every other
		' case an UPDATE is built, including a missing row with AnlegenWennNeu False, where the
		' UPDATE then matches no row.
		If Not existsArtikel And AnlegenWennNeu Then
			' The existence check above ran with -1, so a fresh object reaches this point and gets
			' its number from the counter before the INSERT. Assigning through the property also
			' raises the Nummer notification.
			If Nummer = -1 Then
				' When Datenbank is Nothing, a new Database instance supplies the counter.
				Dim Dat As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
				Nummer = Dat.ZählerID("arbeitsschritt")
			End If
			' Long values are concatenated as literals, the Double PosNummer goes through SqlZahl,
			' dates go through SqlDatum, and text goes through SqlText inside quotes; TStamp is
			' left out of the column list.
			strSQL = "INSERT INTO arbeitsschritt(Nummer, IAuftragsNummer, IAuftragsPosNummer, PosNummer, ArtikelNummer, BarCode, StartZeit, EndZeit, StartUser, EndUser, Status, Bemerkung1, Bemerkung2, Bemerkung3, AngelegtAm, AngelegtVon, Liefertermin, BarCode2, StammNr, WAS, VorPosOffen, Mitarbeiter) VALUES (" & Nummer & ", " & IAuftragsNummer & ", " & IAuftragsPosNummer & ", " & SqlZahl(PosNummer) & ", " & ArtikelNummer & ", '" & SqlText(BarCode) & "', '" & SqlText(StartZeit) & "', '" & SqlText(EndZeit) & "', '" & SqlText(StartUser) & "', '" & SqlText(EndUser) & "', " & Status & ", '" & SqlText(Bemerkung1) & "', '" & SqlText(Bemerkung2) & "', '" & SqlText(Bemerkung3) & "', '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', '" & SqlDatum(Liefertermin) & "', '" & SqlText(BarCode2) & "', " & StammNr & ", '" & SqlText(WAS) & "', " & VorPosOffen & ", '" & SqlText(Mitarbeiter) & "');"
		Else
			' Sets Nummer to itself and filters on the same value, so this statement never
			' renumbers a row. The other written columns match the INSERT.
			strSQL = "UPDATE arbeitsschritt SET Nummer = " & Nummer & ", " & "IAuftragsNummer = " & IAuftragsNummer & ", " & "IAuftragsPosNummer = " & IAuftragsPosNummer & ", " & "PosNummer = " & SqlZahl(PosNummer) & ", " & "ArtikelNummer = " & ArtikelNummer & ", " & "BarCode = '" & SqlText(BarCode) & "', " & "StartZeit = '" & SqlText(StartZeit) & "', " & "EndZeit = '" & SqlText(EndZeit) & "', " & "StartUser = '" & SqlText(StartUser) & "', " & "EndUser = '" & SqlText(EndUser) & "', " & "Status = " & Status & ", " & "Bemerkung1 = '" & SqlText(Bemerkung1) & "', " & "Bemerkung2 = '" & SqlText(Bemerkung2) & "', " & "Bemerkung3 = '" & SqlText(Bemerkung3) & "', " & "AngelegtAm = '" & SqlText(AngelegtAm) & "', " & "AngelegtVon = '" & SqlText(AngelegtVon) & "', " & "Liefertermin = '" & SqlDatum(Liefertermin) & "', " & "BarCode2 = '" & SqlText(BarCode2) & "', " & "StammNr = " & StammNr & ", " & "WAS = '" & SqlText(WAS) & "', " & "VorPosOffen = " & VorPosOffen & ", " & "Mitarbeiter = '" & SqlText(Mitarbeiter) & "' " & "WHERE Nummer = " & Nummer & ";"
		End If
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
	End Function

	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
		' Removes the row matching the current Nummer, and its result is converted the same way as
		' in Update.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM arbeitsschritt WHERE Nummer = " & Nummer, Datenbank))
	End Function

	' Maskiert Texte für die Verwendung in SQL-Zeichenketten
	Private Shared Function SqlText(ByVal Wert As String) As String
		' A Nothing value is written as an empty string, so missing text is stored as '' rather
		' than NULL and reads back as an empty string.
		If Wert Is Nothing Then Return String.Empty
		' Doubles backslashes and single quotes so the value stays inside its surrounding quotes;
		' for example, it's a\b becomes it''s a\\b.
		Return Wert.Replace("\", "\\").Replace("'", "''")
	End Function
End Class
