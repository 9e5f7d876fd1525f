Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' Each instance mirrors one row of the eingangsbelegkopf table. Every property setter raises a
''' change notification through the inherited NotifyPropertyChanged. Geteingangsbelegkopf builds
''' instances from a query result. Update and Delete write a single instance back to the table,
''' keyed by Nummer.
''' </summary>
Public Class eingangsbelegkopf
    Inherits EntitieBase
	''' <summary>
	''' -1 marks a record that has no key yet. When Update is about to insert and still finds -1, it
	''' replaces it with a value from ZählerID, so a new instance can be saved without the caller
	''' choosing a key.
	''' </summary>
	Private _Nummer As Long = -1
	Private _KorrNummer As Long
	Private _ALTATECNummer As Long
	Private _Firmenbezeichnung As String
	Private _MwSt As Double
	Private _Rabatt As Double
	Private _Porto As Double
	Private _Netto As Double
	Private _Brutto As Double
	''' <summary>
	''' Held as Integer. The loader converts the column with CType to Int32, so the column value
	''' must be convertible to Int32.
	''' </summary>
	Private _BezahltJN As Integer
	''' <summary>
	''' TStamp is filled when rows are loaded, but neither the INSERT nor the UPDATE in Update
	''' writes it. Setting it only changes the in-memory value.
	''' </summary>
	Private _TStamp As DateTime
	Private _Belegart As String
	Private _Belegdatum As DateTime
	Private _BestellNummer As Long
	Private _Belegnummer As String
	''' <summary>
	''' Used by the loader, which then fills fields one column at a time through the setters. Any
	''' field the query does not set keeps its default, and Nummer stays -1.
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' Assigns the backing fields directly rather than through the setters, so no change
	''' notifications fire during construction. The emisnummer argument is stored in ALTATECNummer.
	''' </summary>
	Public Sub New( _
				   ByVal nummer As Long, _
				   ByVal korrnummer As Long, _
				   ByVal emisnummer As Long, _
				   ByVal firmenbezeichnung As String, _
				   ByVal mwst As Double, _
				   ByVal rabatt As Double, _
				   ByVal porto As Double, _
				   ByVal netto As Double, _
				   ByVal brutto As Double, _
				   ByVal bezahltjn As Integer, _
				   ByVal tstamp As DateTime, _
				   ByVal belegart As String, _
				   ByVal belegdatum As DateTime, _
				   ByVal bestellnummer As Long, _
				   ByVal belegnummer As String _
				)
		Me._Nummer = nummer
		Me._KorrNummer = korrnummer
		Me._ALTATECNummer = emisnummer
		Me._Firmenbezeichnung = firmenbezeichnung
		Me._MwSt = mwst
		Me._Rabatt = rabatt
		Me._Porto = porto
		Me._Netto = netto
		Me._Brutto = brutto
		Me._BezahltJN = bezahltjn
		Me._TStamp = tstamp
		Me._Belegart = belegart
		Me._Belegdatum = belegdatum
		Me._BestellNummer = bestellnummer
		Me._Belegnummer = belegnummer
	End Sub

	''' <summary>
	''' Nummer is the key used by Update's existence check and WHERE clause, and by Delete.
	''' </summary>
	Public	Property Nummer As Long
		Get
			Return Me._Nummer
		End Get
		Set(ByVal value As Long)
			' Every setter stores the value and then raises the notification under the property's
			' own name. It does this even when the new value equals the old one.
			Me._Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property

	Public	Property KorrNummer As Long
		Get
			Return Me._KorrNummer
		End Get
		Set(ByVal value As Long)
			Me._KorrNummer = value
			NotifyPropertyChanged("KorrNummer")
		End Set
	End Property

	Public	Property ALTATECNummer As Long
		Get
			Return Me._ALTATECNummer
		End Get
		Set(ByVal value As Long)
			Me._ALTATECNummer = value
			NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property

	Public	Property Firmenbezeichnung As String
		Get
			Return Me._Firmenbezeichnung
		End Get
		Set(ByVal value As String)
			Me._Firmenbezeichnung = value
			NotifyPropertyChanged("Firmenbezeichnung")
		End Set
	End Property

	Public	Property MwSt As Double
		Get
			Return Me._MwSt
		End Get
		Set(ByVal value As Double)
			Me._MwSt = value
			NotifyPropertyChanged("MwSt")
		End Set
	End Property

	Public	Property Rabatt As Double
		Get
			Return Me._Rabatt
		End Get
		Set(ByVal value As Double)
			Me._Rabatt = value
			NotifyPropertyChanged("Rabatt")
		End Set
	End Property

	Public	Property Porto As Double
		Get
			Return Me._Porto
		End Get
		Set(ByVal value As Double)
			Me._Porto = value
			NotifyPropertyChanged("Porto")
		End Set
	End Property

	Public	Property Netto As Double
		Get
			Return Me._Netto
		End Get
		Set(ByVal value As Double)
			Me._Netto = value
			NotifyPropertyChanged("Netto")
		End Set
	End Property

	Public	Property Brutto As Double
		Get
			Return Me._Brutto
		End Get
		Set(ByVal value As Double)
			Me._Brutto = value
			NotifyPropertyChanged("Brutto")
		End Set
	End Property

	Public	Property BezahltJN As Integer
		Get
			Return Me._BezahltJN
		End Get
		Set(ByVal value As Integer)
			Me._BezahltJN = value
			NotifyPropertyChanged("BezahltJN")
		End Set
	End Property

	Public	Property TStamp As DateTime
		Get
			Return Me._TStamp
		End Get
		Set(ByVal value As DateTime)
			Me._TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

	Public	Property Belegart As String
		Get
			Return Me._Belegart
		End Get
		Set(ByVal value As String)
			Me._Belegart = value
			NotifyPropertyChanged("Belegart")
		End Set
	End Property

	Public	Property Belegdatum As DateTime
		Get
			Return Me._Belegdatum
		End Get
		Set(ByVal value As DateTime)
			Me._Belegdatum = value
			NotifyPropertyChanged("Belegdatum")
		End Set
	End Property

	Public	Property BestellNummer As Long
		Get
			Return Me._BestellNummer
		End Get
		Set(ByVal value As Long)
			Me._BestellNummer = value
			NotifyPropertyChanged("BestellNummer")
		End Set
	End Property

	Public	Property Belegnummer As String
		Get
			Return Me._Belegnummer
		End Get
		Set(ByVal value As String)
			Me._Belegnummer = value
			NotifyPropertyChanged("Belegnummer")
		End Set
	End Property

	''' <summary>
	''' Runs a SELECT on eingangsbelegkopf and turns each row into a new instance in a fresh
	''' collection. sFelder is either "*" or a comma-separated column list, optionally prefixed with
	''' "eingangsbelegkopf.". WhereBediengung is placed verbatim after WHERE, and String.Empty means
	''' no filter. When no row matches, the empty collection is returned.
	''' </summary>
	Public Function Geteingangsbelegkopf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of eingangsbelegkopf)

		Dim FarbigesItemListe As New ObservableCollection(Of eingangsbelegkopf)

		' Initialises the client with Nothing before every query.
		altatecClient.Init(Nothing)
		Dim sSQL As String = String.Empty
		' Upper-cases the list and strips the table prefix so the names match the Select Case
		' labels. For example, "eingangsbelegkopf.Nummer, Netto" becomes {"NUMMER", " NETTO"}, and
		' the Trim in the loop removes the leading space. The SQL text itself still uses sFelder
		' as passed.
		Dim felderliste() As String = Split(sFelder.ToUpper.Replace("EINGANGSBELEGKOPF.", ""), ",")

		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sSQL = "SELECT * FROM eingangsbelegkopf;"
			Else
				sSQL = String.Format("SELECT * FROM eingangsbelegkopf WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sSQL = String.Format("SELECT {0} FROM eingangsbelegkopf;", sFelder)
			Else
				sSQL = String.Format("SELECT {0} FROM eingangsbelegkopf WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		If WhereBediengung = String.Empty Then
			sSQL = String.Format("SELECT {0} FROM eingangsbelegkopf;", sFelder)
		Else
			sSQL = String.Format("SELECT {0} FROM eingangsbelegkopf WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container, and the reader it exposes, even when mapping a
		' row throws.
		Using cont As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
			If cont.Reader.HasRows Then
				While cont.Reader.Read
					Dim eingangsbelegkopfItem As New eingangsbelegkopf
					' For "*" the NULL checks use column positions 0 to 14, while the values are
					' read by name. The table's column order must therefore match the field order
					' declared above, or a NULL check may test a different column than the one
					' read.
					If sFelder = "*" Then
						If Not cont.Reader.IsDBNull(0) Then eingangsbelegkopfItem.Nummer = CType(cont.Reader.Item("Nummer"), Int64)
						If Not cont.Reader.IsDBNull(1) Then eingangsbelegkopfItem.KorrNummer = CType(cont.Reader.Item("KorrNummer"), Int64)
						If Not cont.Reader.IsDBNull(2) Then eingangsbelegkopfItem.ALTATECNummer = CType(cont.Reader.Item("ALTATECNummer"), Int64)
						If Not cont.Reader.IsDBNull(3) Then eingangsbelegkopfItem.Firmenbezeichnung = cont.Reader.Item("Firmenbezeichnung").ToString
						If Not cont.Reader.IsDBNull(4) Then eingangsbelegkopfItem.MwSt = CType(cont.Reader.Item("MwSt"), Double)
						If Not cont.Reader.IsDBNull(5) Then eingangsbelegkopfItem.Rabatt = CType(cont.Reader.Item("Rabatt"), Double)
						If Not cont.Reader.IsDBNull(6) Then eingangsbelegkopfItem.Porto = CType(cont.Reader.Item("Porto"), Double)
						If Not cont.Reader.IsDBNull(7) Then eingangsbelegkopfItem.Netto = CType(cont.Reader.Item("Netto"), Double)
						If Not cont.Reader.IsDBNull(8) Then eingangsbelegkopfItem.Brutto = CType(cont.Reader.Item("Brutto"), Double)
						If Not cont.Reader.IsDBNull(9) Then eingangsbelegkopfItem.BezahltJN = CType(cont.Reader.Item("BezahltJN"), Int32)
						If Not cont.Reader.IsDBNull(10) Then eingangsbelegkopfItem.TStamp = cont.Reader.GetDateTime("TStamp")
						If Not cont.Reader.IsDBNull(11) Then eingangsbelegkopfItem.Belegart = cont.Reader.Item("Belegart").ToString
						If Not cont.Reader.IsDBNull(12) Then eingangsbelegkopfItem.Belegdatum = cont.Reader.GetDateTime("Belegdatum")
						If Not cont.Reader.IsDBNull(13) Then eingangsbelegkopfItem.BestellNummer = CType(cont.Reader.Item("BestellNummer"), Int64)
						If Not cont.Reader.IsDBNull(14) Then eingangsbelegkopfItem.Belegnummer = cont.Reader.Item("Belegnummer").ToString
					Else
						' Only the fields named in sFelder are set on the item. Names that match
						' no Case, such as aliases or expressions, are skipped without error.
						' GetOrdinal looks each listed column up by name, so every recognised name
						' must be present in the result set.
						For Each sFeld As String In felderliste
							Select Case sFeld.Trim
								Case "NUMMER"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Nummer")) Then eingangsbelegkopfItem.Nummer = CType(cont.Reader.Item("Nummer"), Int64)
								Case "KORRNUMMER"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("KorrNummer")) Then eingangsbelegkopfItem.KorrNummer = CType(cont.Reader.Item("KorrNummer"), Int64)
								Case "ALTATECNUMMER"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ALTATECNummer")) Then eingangsbelegkopfItem.ALTATECNummer = CType(cont.Reader.Item("ALTATECNummer"), Int64)
								Case "FIRMENBEZEICHNUNG"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Firmenbezeichnung")) Then eingangsbelegkopfItem.Firmenbezeichnung = cont.Reader.Item("Firmenbezeichnung").ToString
								Case "MWST"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MwSt")) Then eingangsbelegkopfItem.MwSt = CType(cont.Reader.Item("MwSt"), Double)
								Case "RABATT"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Rabatt")) Then eingangsbelegkopfItem.Rabatt = CType(cont.Reader.Item("Rabatt"), Double)
								Case "PORTO"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Porto")) Then eingangsbelegkopfItem.Porto = CType(cont.Reader.Item("Porto"), Double)
								Case "NETTO"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Netto")) Then eingangsbelegkopfItem.Netto = CType(cont.Reader.Item("Netto"), Double)
								Case "BRUTTO"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Brutto")) Then eingangsbelegkopfItem.Brutto = CType(cont.Reader.Item("Brutto"), Double)
								Case "BEZAHLTJN"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BezahltJN")) Then eingangsbelegkopfItem.BezahltJN = CType(cont.Reader.Item("BezahltJN"), Int32)
								Case "TSTAMP"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TStamp")) Then eingangsbelegkopfItem.TStamp = cont.Reader.GetDateTime("TStamp")
								Case "BELEGART"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Belegart")) Then eingangsbelegkopfItem.Belegart = cont.Reader.Item("Belegart").ToString
								Case "BELEGDATUM"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Belegdatum")) Then eingangsbelegkopfItem.Belegdatum = cont.Reader.GetDateTime("Belegdatum")
								Case "BESTELLNUMMER"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BestellNummer")) Then eingangsbelegkopfItem.BestellNummer = CType(cont.Reader.Item("BestellNummer"), Int64)
								Case "BELEGNUMMER"
									If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Belegnummer")) Then eingangsbelegkopfItem.Belegnummer = cont.Reader.Item("Belegnummer").ToString
							End Select
						Next
					End If

					' Each loaded item keeps a reference to the database it was read from,
					' alongside its data.
					eingangsbelegkopfItem.Database = Datenbank
					FarbigesItemListe.Add(eingangsbelegkopfItem)
				End While
			End If
		End Using

		Return FarbigesItemListe
	End Function

	''' <summary>
	''' Saves this instance as one row and returns the result of ExecuteNonQuery. If no row with
	''' this Nummer exists and AnlegenWennNeu is True, it inserts a new row. In every other case it
	''' issues an UPDATE, so with AnlegenWennNeu False and no matching row, the UPDATE matches
	''' nothing.
	''' </summary>
	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
		Dim ret As Boolean
		Dim sSQL As String = String.Empty
		ret = altatec.Database.MySql.existsRecord ("eingangsbelegkopf", "Nummer", Nummer, Datenbank)
		If Not ret And AnlegenWennNeu Then
			If Nummer = -1 Then
				' If Datenbank is Nothing, a new Database instance supplies the counter value. The
				' statement itself is still executed with Datenbank as passed.
				Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("eingangsbelegkopf")
			End If
			' Numbers are written as bare literals and text is passed through SqlText and
			' single-quoted. Doubles use the invariant culture, so 19.5 is written as "19.5" and
			' never "19,5", which SQL would read as two values. Belegdatum is formatted as
			' "yyyy-MM-dd HH:mm:ss", for example 2 March 2021 14:05 becomes '2021-03-02 14:05:00'.
			sSQL = "INSERT INTO eingangsbelegkopf(Nummer, KorrNummer, ALTATECNummer, Firmenbezeichnung, MwSt, Rabatt, Porto, Netto, Brutto, BezahltJN, Belegart, Belegdatum, BestellNummer, Belegnummer) VALUES (" & _
			Nummer & _
			", " & _
			KorrNummer & _
			", " & _
			ALTATECNummer & _
			", '" & _
			SqlText(Firmenbezeichnung) & _
			"', " & _
			MwSt.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", " & _
			Rabatt.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", " & _
			Porto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", " & _
			Netto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", " & _
			Brutto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", " & _
			BezahltJN & _
			", '" & _
			SqlText(Belegart) & _
			"', '" & _
			Belegdatum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & _
			"', " & _
			BestellNummer & _
			", '" & _
			SqlText(Belegnummer) & _
			"');" 

		Else
			' Nummer appears both in SET and in WHERE with the same value, so this statement
			' rewrites every listed column except TStamp but never moves a row to a different key.
			' Formatting matches the INSERT branch.
			sSQL = "UPDATE eingangsbelegkopf SET Nummer = " & _
			Nummer & _
			", KorrNummer = " & _
			KorrNummer & _
			", ALTATECNummer = " & _
			ALTATECNummer & _
			", Firmenbezeichnung = '" & _
			SqlText(Firmenbezeichnung) & _
			"', MwSt = " & _
			MwSt.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", Rabatt = " & _
			Rabatt.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", Porto = " & _
			Porto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", Netto = " & _
			Netto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", Brutto = " & _
			Brutto.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
			", BezahltJN = " & _
			BezahltJN & _
			", Belegart = '" & _
			SqlText(Belegart) & _
			"', Belegdatum = '" & _
			Belegdatum.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & _
			"', BestellNummer = " & _
			BestellNummer & _
			", Belegnummer = '" & _
			SqlText(Belegnummer) & _
			"' WHERE Nummer = " & _
			Nummer & _
			";"
		End If

		Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
	End Function

	''' <summary>
	''' Prepares text for a single-quoted SQL literal by doubling backslashes and then single
	''' quotes. For example, it's a\b becomes it''s a\\b. A Nothing value becomes String.Empty, so a
	''' null property is stored as an empty string rather than NULL.
	''' </summary>
	Private Shared Function SqlText(ByVal Wert As String) As String
		If Wert Is Nothing Then Return String.Empty
		Return Wert.Replace("\", "\\").Replace("'", "''")
	End Function

	''' <summary>
	''' Deletes the row whose Nummer equals this instance's key and returns the result of
	''' ExecuteNonQuery. An instance that was never saved still has Nummer -1, so the statement
	''' targets Nummer = -1.
	''' </summary>
	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
		Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM eingangsbelegkopf WHERE Nummer = " & Me.Nummer, Datenbank)
	End Function
End Class
