Option Explicit On 

Imports altatec.Database

''' <summary>
''' Datenklasse für Tabelle rma_kopf
''' </summary>
Public Class rma_kopf
		Inherits altatec.MVVM.EntitieBase
#Region "Felder"
	''' <summary>
	''' Holds the table key. The start value -1 marks an object that has no number yet. Update
	''' replaces it with a value from the table counter when it inserts such an object, and
	''' Getrma_kopf leaves it at -1 when the column is NULL or not selected.
	''' </summary>
	Private _Nummer As Int64 = -1
	''' <summary>
	''' Filled from the ALTATECNummer column. The full constructor sets it from its emisnummer
	''' argument, and the column-list reader also maps the field name EMISNUMMER onto it.
	''' </summary>
	Private _ALTATECNummer As Int64
	Private _ASPNummer As Int64
	''' <summary>
	''' Text fields that the reader never fills stay Nothing. Update writes them as empty text
	''' through SqlText, not as NULL.
	''' </summary>
	Private _ASPName As String
	Private _Angelegt_Am As Date
	Private _Angelegt_Von As String
	Private _Geaendert_Am As Date
	Private _Geaendert_Von As String
	''' <summary>
	''' This and the next three status columns are stored as plain integers. The code gives no
	''' meaning to particular values and writes them unquoted into both SQL statements.
	''' </summary>
	Private _StatusGeliefert As Integer
	Private _StatusZurueckLieferant As Integer
	''' <summary>
	''' Spelled StautsZurueckAnKunde here, in the property, in the reader's Case label and in the
	''' column names of both SQL statements, so all of these spellings must change together.
	''' </summary>
	Private _StautsZurueckAnKunde As Integer
	Private _StatusAbgeschlossen As Integer
	Private _RmaNummerLieferant As String
	Private _Bemerkungen As String
	Private _KundenNrLieferant As String
	''' <summary>
	''' Date fields left unset by the reader, because the column was NULL or not selected, keep the
	''' Date default value. Update still writes that default through SqlDatum.
	''' </summary>
	Private _DatumVersandAnLieferant As Date
	Private _DatumWareZurueck As Date
	Private _ErinnernAm As Date
	''' <summary>
	''' Read by Getrma_kopf like the other columns, but neither the INSERT nor the UPDATE in Update
	''' names this column, so a changed value here is not written back.
	''' </summary>
	Private _TStamp As Date
	Private _TelefaxAnwahlString As String
	Private _DruckLogo As Integer
	Private _LieferantAdresse As String
	Private _LieferantAnrede As String
	''' <summary>
	''' An Int64 written unquoted into SQL, like the other number fields. It stays 0 when not read.
	''' </summary>
	Private _TicketNummer As Int64
	Private _Sprache As String
	Private _Lieferanschrift As String
	Private _LieferFB As String
	''' <summary>
	''' Another rma_kopf number, kept as Int64. It defaults to 0 and is written in the last position
	''' of both the INSERT and the UPDATE.
	''' </summary>
	Private _ParentRMA As Int64

#End Region
#Region "Properties"
	''' <summary>
	''' Every setter in this region stores the value and then raises NotifyPropertyChanged with the
	''' property's own name, even when the new value equals the old one. Bindings depend on that
	''' string matching the property name exactly.
	''' </summary>
	Public Property Nummer As Int64
		Get
			Return Me._Nummer
		End Get
		Set(value As Int64)
			Me._Nummer = value
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property
	''' <summary>
	''' The property name stays ALTATECNummer even though the constructor parameter and one reader
	''' label use EMISNUMMER. Only this name is raised in the change notification.
	''' </summary>
	Public Property ALTATECNummer As Int64
		Get
			Return Me._ALTATECNummer
		End Get
		Set(value As Int64)
			Me._ALTATECNummer = value
			Me.NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property
	Public Property ASPNummer As Int64
		Get
			Return Me._ASPNummer
		End Get
		Set(value As Int64)
			Me._ASPNummer = value
			Me.NotifyPropertyChanged("ASPNummer")
		End Set
	End Property
	Public Property ASPName As String
		Get
			Return Me._ASPName
		End Get
		Set(value As String)
			Me._ASPName = value
			Me.NotifyPropertyChanged("ASPName")
		End Set
	End Property
	Public Property Angelegt_Am As Date
		Get
			Return Me._Angelegt_Am
		End Get
		Set(value As Date)
			Me._Angelegt_Am = value
			Me.NotifyPropertyChanged("Angelegt_Am")
		End Set
	End Property
	Public Property Angelegt_Von As String
		Get
			Return Me._Angelegt_Von
		End Get
		Set(value As String)
			Me._Angelegt_Von = value
			Me.NotifyPropertyChanged("Angelegt_Von")
		End Set
	End Property
	Public Property Geaendert_Am As Date
		Get
			Return Me._Geaendert_Am
		End Get
		Set(value As Date)
			Me._Geaendert_Am = value
			Me.NotifyPropertyChanged("Geaendert_Am")
		End Set
	End Property
	Public Property Geaendert_Von As String
		Get
			Return Me._Geaendert_Von
		End Get
		Set(value As String)
			Me._Geaendert_Von = value
			Me.NotifyPropertyChanged("Geaendert_Von")
		End Set
	End Property
	Public Property StatusGeliefert As Integer
		Get
			Return Me._StatusGeliefert
		End Get
		Set(value As Integer)
			Me._StatusGeliefert = value
			Me.NotifyPropertyChanged("StatusGeliefert")
		End Set
	End Property
	Public Property StatusZurueckLieferant As Integer
		Get
			Return Me._StatusZurueckLieferant
		End Get
		Set(value As Integer)
			Me._StatusZurueckLieferant = value
			Me.NotifyPropertyChanged("StatusZurueckLieferant")
		End Set
	End Property
	''' <summary>
	''' Renaming this property also means changing the string raised below and the
	''' STAUTSZURUECKANKUNDE Case label in Getrma_kopf, or bindings and partial reads stop matching.
	''' </summary>
	Public Property StautsZurueckAnKunde As Integer
		Get
			Return Me._StautsZurueckAnKunde
		End Get
		Set(value As Integer)
			Me._StautsZurueckAnKunde = value
			Me.NotifyPropertyChanged("StautsZurueckAnKunde")
		End Set
	End Property
	Public Property StatusAbgeschlossen As Integer
		Get
			Return Me._StatusAbgeschlossen
		End Get
		Set(value As Integer)
			Me._StatusAbgeschlossen = value
			Me.NotifyPropertyChanged("StatusAbgeschlossen")
		End Set
	End Property
	Public Property RmaNummerLieferant As String
		Get
			Return Me._RmaNummerLieferant
		End Get
		Set(value As String)
			Me._RmaNummerLieferant = value
			Me.NotifyPropertyChanged("RmaNummerLieferant")
		End Set
	End Property
	Public Property Bemerkungen As String
		Get
			Return Me._Bemerkungen
		End Get
		Set(value As String)
			Me._Bemerkungen = value
			Me.NotifyPropertyChanged("Bemerkungen")
		End Set
	End Property
	Public Property KundenNrLieferant As String
		Get
			Return Me._KundenNrLieferant
		End Get
		Set(value As String)
			Me._KundenNrLieferant = value
			Me.NotifyPropertyChanged("KundenNrLieferant")
		End Set
	End Property
	Public Property DatumVersandAnLieferant As Date
		Get
			Return Me._DatumVersandAnLieferant
		End Get
		Set(value As Date)
			Me._DatumVersandAnLieferant = value
			Me.NotifyPropertyChanged("DatumVersandAnLieferant")
		End Set
	End Property
	Public Property DatumWareZurueck As Date
		Get
			Return Me._DatumWareZurueck
		End Get
		Set(value As Date)
			Me._DatumWareZurueck = value
			Me.NotifyPropertyChanged("DatumWareZurueck")
		End Set
	End Property
	Public Property ErinnernAm As Date
		Get
			Return Me._ErinnernAm
		End Get
		Set(value As Date)
			Me._ErinnernAm = value
			Me.NotifyPropertyChanged("ErinnernAm")
		End Set
	End Property
	''' <summary>
	''' Setting it raises a change notification like the others, but its value only ever comes from
	''' Getrma_kopf.
	''' </summary>
	Public Property TStamp As Date
		Get
			Return Me._TStamp
		End Get
		Set(value As Date)
			Me._TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property
	Public Property TelefaxAnwahlString As String
		Get
			Return Me._TelefaxAnwahlString
		End Get
		Set(value As String)
			Me._TelefaxAnwahlString = value
			Me.NotifyPropertyChanged("TelefaxAnwahlString")
		End Set
	End Property
	Public Property DruckLogo As Integer
		Get
			Return Me._DruckLogo
		End Get
		Set(value As Integer)
			Me._DruckLogo = value
			Me.NotifyPropertyChanged("DruckLogo")
		End Set
	End Property
	Public Property LieferantAdresse As String
		Get
			Return Me._LieferantAdresse
		End Get
		Set(value As String)
			Me._LieferantAdresse = value
			Me.NotifyPropertyChanged("LieferantAdresse")
		End Set
	End Property
	Public Property LieferantAnrede As String
		Get
			Return Me._LieferantAnrede
		End Get
		Set(value As String)
			Me._LieferantAnrede = value
			Me.NotifyPropertyChanged("LieferantAnrede")
		End Set
	End Property
	Public Property TicketNummer As Int64
		Get
			Return Me._TicketNummer
		End Get
		Set(value As Int64)
			Me._TicketNummer = value
			Me.NotifyPropertyChanged("TicketNummer")
		End Set
	End Property
	Public Property Sprache As String
		Get
			Return Me._Sprache
		End Get
		Set(value As String)
			Me._Sprache = value
			Me.NotifyPropertyChanged("Sprache")
		End Set
	End Property
	Public Property Lieferanschrift As String
		Get
			Return Me._Lieferanschrift
		End Get
		Set(value As String)
			Me._Lieferanschrift = value
			Me.NotifyPropertyChanged("Lieferanschrift")
		End Set
	End Property
	Public Property LieferFB As String
		Get
			Return Me._LieferFB
		End Get
		Set(value As String)
			Me._LieferFB = value
			Me.NotifyPropertyChanged("LieferFB")
		End Set
	End Property
	Public Property ParentRMA As Int64
		Get
			Return Me._ParentRMA
		End Get
		Set(value As Int64)
			Me._ParentRMA = value
			Me.NotifyPropertyChanged("ParentRMA")
		End Set
	End Property

#End Region

#Region "Konstructoren"
	''' <summary>
	''' Standart Konstruktor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
	End Sub
	''' <summary>
	''' Kompletter Konstruktor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New(nummer As Int64, emisnummer As Int64, aspnummer As Int64, aspname As String, angelegt_am As Date, angelegt_von As String, geaendert_am As Date, geaendert_von As String, statusgeliefert As Integer, statuszuruecklieferant As Integer, stautszurueckankunde As Integer, statusabgeschlossen As Integer, rmanummerlieferant As String, bemerkungen As String, kundennrlieferant As String, datumversandanlieferant As Date, datumwarezurueck As Date, erinnernam As Date, tstamp As Date, telefaxanwahlstring As String, drucklogo As Integer, lieferantadresse As String, lieferantanrede As String, ticketnummer As Int64, sprache As String, lieferanschrift As String, lieferfb As String, parentrma As Int64)
		' Assigns the backing fields directly instead of going through the properties, so an
		' object built this way raises no NotifyPropertyChanged events. The parameter order
		' follows the field declaration order.
		Me._Nummer = nummer
		' The parameter named emisnummer lands in ALTATECNummer.
		Me._ALTATECNummer = emisnummer
		Me._ASPNummer = aspnummer
		Me._ASPName = aspname
		Me._Angelegt_Am = angelegt_am
		Me._Angelegt_Von = angelegt_von
		Me._Geaendert_Am = geaendert_am
		Me._Geaendert_Von = geaendert_von
		Me._StatusGeliefert = statusgeliefert
		Me._StatusZurueckLieferant = statuszuruecklieferant
		Me._StautsZurueckAnKunde = stautszurueckankunde
		Me._StatusAbgeschlossen = statusabgeschlossen
		Me._RmaNummerLieferant = rmanummerlieferant
		Me._Bemerkungen = bemerkungen
		Me._KundenNrLieferant = kundennrlieferant
		Me._DatumVersandAnLieferant = datumversandanlieferant
		Me._DatumWareZurueck = datumwarezurueck
		Me._ErinnernAm = erinnernam
		Me._TStamp = tstamp
		Me._TelefaxAnwahlString = telefaxanwahlstring
		Me._DruckLogo = drucklogo
		Me._LieferantAdresse = lieferantadresse
		Me._LieferantAnrede = lieferantanrede
		Me._TicketNummer = ticketnummer
		Me._Sprache = sprache
		Me._Lieferanschrift = lieferanschrift
		Me._LieferFB = lieferfb
		Me._ParentRMA = parentrma
	End Sub
#End Region

#Region "DBFunktionen"
	''' <summary>
	''' holt eine Liste von rma_kopf Objekten
	''' </summary>
	''' <param name="sFelder">Gibt an welche Felder(Spalten) gelesen werden sollen. Mit * werden alle Felder erwischt.</param>
	''' <param name="WhereBediengung">optionale Bedingung für den Lese Vorgang</param>
	''' <returns>List(Of rma_kopf)</returns>
	''' <remarks>
	'''	Die Rückgabeliste enthält für jeden Datensatz aus der Datenank ein rma_kopf Objekt
	''' </remarks>
	Public Function Getrma_kopf(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of rma_kopf)
		' This new collection is returned even when the query finds no rows, so callers get an
		' empty collection rather than Nothing. The instance the method is called on is neither
		' changed nor added.
		Dim ListeVon_rma_kopf As New ObjectModel.ObservableCollection(Of rma_kopf)

		' Client initialisation runs on every call, before the query is built and sent.
		Call altatecClient.Init(Nothing)

		Dim sqlString As String = String.Empty
		' Prepares the names for the field-list branch. The text is upper-cased, every "RMA_KOPF."
		' qualifier is removed, and the result is split at commas. For example, "rma_kopf.Nummer,
		' Bemerkungen" gives "NUMMER" and " BEMERKUNGEN", which are trimmed later before matching.
		' A Nothing sFelder makes ToUpper throw.
		Dim tmp() As String = Split(sFelder.ToUpper.Replace("RMA_KOPF.", ""), ",")

		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				sqlString = "SELECT * FROM rma_kopf;"
			Else
				sqlString = String.Format("SELECT * FROM rma_kopf WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				sqlString = String.Format("SELECT {0} FROM rma_kopf;", sFelder)
			Else
				sqlString = String.Format("SELECT {0} FROM rma_kopf WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If

		' The statement actually sent is set here, with sFelder and WhereBediengung placed into
		' the SQL text exactly as given. "*" with an empty condition gives SELECT * FROM
		' rma_kopf;. A Nothing condition compares equal to String.Empty in VB and so also yields
		' no WHERE clause.
		If WhereBediengung = String.Empty Then
			sqlString = String.Format("SELECT {0} FROM rma_kopf;", sFelder)
		Else
			sqlString = String.Format("SELECT {0} FROM rma_kopf WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container, and with it the reader, even when mapping a row
		' throws.
		Using DBReader = altatec.Database.MySql.GetContainer(sqlString, Datenbank)
			If DBReader.Reader.HasRows Then
				While DBReader.Reader.Read
					Dim tmp_rma_kopf As New rma_kopf
					' Only the exact string "*" selects the positional path. " * " or "rma_kopf.*"
					' go to the field-list path instead. There, "rma_kopf.*" becomes "*" and
					' matches no Case, so every object keeps its default values.
					If sFelder = "*" Then
						' The null checks use ordinals 0 to 27 while the values are read by column
						' name. This path therefore relies on the table's columns coming in
						' exactly the order of the fields above. A NULL column leaves its field at
						' the default.
						If Not DBReader.Reader.IsDBNull(0) Then tmp_rma_kopf.Nummer = DBReader.Reader("Nummer")
						If Not DBReader.Reader.IsDBNull(1) Then tmp_rma_kopf.ALTATECNummer = DBReader.Reader("ALTATECNummer")
						If Not DBReader.Reader.IsDBNull(2) Then tmp_rma_kopf.ASPNummer = DBReader.Reader("ASPNummer")
						If Not DBReader.Reader.IsDBNull(3) Then tmp_rma_kopf.ASPName = DBReader.Reader("ASPName").ToString
						' Date columns are read through GetDateTime. Numeric columns are assigned
						' from the untyped indexer and converted implicitly to the property type,
						' so a value too large for Integer fails at that assignment.
						If Not DBReader.Reader.IsDBNull(4) Then tmp_rma_kopf.Angelegt_Am = DBReader.Reader.GetDateTime("Angelegt_Am")
						If Not DBReader.Reader.IsDBNull(5) Then tmp_rma_kopf.Angelegt_Von = DBReader.Reader("Angelegt_Von").ToString
						If Not DBReader.Reader.IsDBNull(6) Then tmp_rma_kopf.Geaendert_Am = DBReader.Reader.GetDateTime("Geaendert_Am")
						If Not DBReader.Reader.IsDBNull(7) Then tmp_rma_kopf.Geaendert_Von = DBReader.Reader("Geaendert_Von").ToString
						If Not DBReader.Reader.IsDBNull(8) Then tmp_rma_kopf.StatusGeliefert = DBReader.Reader("StatusGeliefert")
						If Not DBReader.Reader.IsDBNull(9) Then tmp_rma_kopf.StatusZurueckLieferant = DBReader.Reader("StatusZurueckLieferant")
						If Not DBReader.Reader.IsDBNull(10) Then tmp_rma_kopf.StautsZurueckAnKunde = DBReader.Reader("StautsZurueckAnKunde")
						If Not DBReader.Reader.IsDBNull(11) Then tmp_rma_kopf.StatusAbgeschlossen = DBReader.Reader("StatusAbgeschlossen")
						If Not DBReader.Reader.IsDBNull(12) Then tmp_rma_kopf.RmaNummerLieferant = DBReader.Reader("RmaNummerLieferant").ToString
						If Not DBReader.Reader.IsDBNull(13) Then tmp_rma_kopf.Bemerkungen = DBReader.Reader("Bemerkungen").ToString
						If Not DBReader.Reader.IsDBNull(14) Then tmp_rma_kopf.KundenNrLieferant = DBReader.Reader("KundenNrLieferant").ToString
						If Not DBReader.Reader.IsDBNull(15) Then tmp_rma_kopf.DatumVersandAnLieferant = DBReader.Reader.GetDateTime("DatumVersandAnLieferant")
						If Not DBReader.Reader.IsDBNull(16) Then tmp_rma_kopf.DatumWareZurueck = DBReader.Reader.GetDateTime("DatumWareZurueck")
						If Not DBReader.Reader.IsDBNull(17) Then tmp_rma_kopf.ErinnernAm = DBReader.Reader.GetDateTime("ErinnernAm")
						If Not DBReader.Reader.IsDBNull(18) Then tmp_rma_kopf.TStamp = DBReader.Reader.GetDateTime("TStamp")
						If Not DBReader.Reader.IsDBNull(19) Then tmp_rma_kopf.TelefaxAnwahlString = DBReader.Reader("TelefaxAnwahlString").ToString
						If Not DBReader.Reader.IsDBNull(20) Then tmp_rma_kopf.DruckLogo = DBReader.Reader("DruckLogo")
						If Not DBReader.Reader.IsDBNull(21) Then tmp_rma_kopf.LieferantAdresse = DBReader.Reader("LieferantAdresse").ToString
						If Not DBReader.Reader.IsDBNull(22) Then tmp_rma_kopf.LieferantAnrede = DBReader.Reader("LieferantAnrede").ToString
						If Not DBReader.Reader.IsDBNull(23) Then tmp_rma_kopf.TicketNummer = DBReader.Reader("TicketNummer")
						If Not DBReader.Reader.IsDBNull(24) Then tmp_rma_kopf.Sprache = DBReader.Reader("Sprache").ToString
						If Not DBReader.Reader.IsDBNull(25) Then tmp_rma_kopf.Lieferanschrift = DBReader.Reader("Lieferanschrift").ToString
						If Not DBReader.Reader.IsDBNull(26) Then tmp_rma_kopf.LieferFB = DBReader.Reader("LieferFB").ToString
						If Not DBReader.Reader.IsDBNull(27) Then tmp_rma_kopf.ParentRMA = DBReader.Reader("ParentRMA")
					Else
						' Each listed name is handled by its own Case. Names that match no Case
						' are skipped silently, and a name listed twice simply assigns the same
						' value twice.
						For Each FeldName In tmp
							Select Case FeldName.Trim
								Case "NUMMER"
									' GetOrdinal looks the column up by name in the result, so a
									' Case only succeeds if that column was actually selected.
									' Continue For moves straight on to the next listed name, both
									' for NULL values and after an assignment.
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Nummer")) Then Continue For
									tmp_rma_kopf.Nummer = DBReader.Reader("Nummer")
									Continue For
								' Both EMISNUMMER and ALTATECNUMMER read the ALTATECNummer column,
								' so a field list naming either one fills the same property.
								Case "EMISNUMMER", "ALTATECNUMMER"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("ALTATECNummer")) Then Continue For
									tmp_rma_kopf.ALTATECNummer = DBReader.Reader("ALTATECNummer")
									Continue For
								Case "ASPNUMMER"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("ASPNummer")) Then Continue For
									tmp_rma_kopf.ASPNummer = DBReader.Reader("ASPNummer")
									Continue For
								Case "ASPNAME"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("ASPName")) Then Continue For
									tmp_rma_kopf.ASPName = DBReader.Reader("ASPName").ToString
									Continue For
								Case "ANGELEGT_AM"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Angelegt_Am")) Then Continue For
									tmp_rma_kopf.Angelegt_Am = DBReader.Reader.GetDateTime("Angelegt_Am")
									Continue For
								Case "ANGELEGT_VON"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Angelegt_Von")) Then Continue For
									tmp_rma_kopf.Angelegt_Von = DBReader.Reader("Angelegt_Von").ToString
									Continue For
								Case "GEAENDERT_AM"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Geaendert_Am")) Then Continue For
									tmp_rma_kopf.Geaendert_Am = DBReader.Reader.GetDateTime("Geaendert_Am")
									Continue For
								Case "GEAENDERT_VON"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Geaendert_Von")) Then Continue For
									tmp_rma_kopf.Geaendert_Von = DBReader.Reader("Geaendert_Von").ToString
									Continue For
								Case "STATUSGELIEFERT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("StatusGeliefert")) Then Continue For
									tmp_rma_kopf.StatusGeliefert = DBReader.Reader("StatusGeliefert")
									Continue For
								Case "STATUSZURUECKLIEFERANT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("StatusZurueckLieferant")) Then Continue For
									tmp_rma_kopf.StatusZurueckLieferant = DBReader.Reader("StatusZurueckLieferant")
									Continue For
								Case "STAUTSZURUECKANKUNDE"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("StautsZurueckAnKunde")) Then Continue For
									tmp_rma_kopf.StautsZurueckAnKunde = DBReader.Reader("StautsZurueckAnKunde")
									Continue For
								Case "STATUSABGESCHLOSSEN"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("StatusAbgeschlossen")) Then Continue For
									tmp_rma_kopf.StatusAbgeschlossen = DBReader.Reader("StatusAbgeschlossen")
									Continue For
								Case "RMANUMMERLIEFERANT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("RmaNummerLieferant")) Then Continue For
									tmp_rma_kopf.RmaNummerLieferant = DBReader.Reader("RmaNummerLieferant").ToString
									Continue For
								Case "BEMERKUNGEN"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Bemerkungen")) Then Continue For
									tmp_rma_kopf.Bemerkungen = DBReader.Reader("Bemerkungen").ToString
									Continue For
								Case "KUNDENNRLIEFERANT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("KundenNrLieferant")) Then Continue For
									tmp_rma_kopf.KundenNrLieferant = DBReader.Reader("KundenNrLieferant").ToString
									Continue For
								Case "DATUMVERSANDANLIEFERANT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("DatumVersandAnLieferant")) Then Continue For
									tmp_rma_kopf.DatumVersandAnLieferant = DBReader.Reader.GetDateTime("DatumVersandAnLieferant")
									Continue For
								Case "DATUMWAREZURUECK"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("DatumWareZurueck")) Then Continue For
									tmp_rma_kopf.DatumWareZurueck = DBReader.Reader.GetDateTime("DatumWareZurueck")
									Continue For
								Case "ERINNERNAM"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("ErinnernAm")) Then Continue For
									tmp_rma_kopf.ErinnernAm = DBReader.Reader.GetDateTime("ErinnernAm")
									Continue For
								' TStamp can be requested here like any other column. It is the
								' only field this reader fills that Update never writes.
								Case "TSTAMP"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("TStamp")) Then Continue For
									tmp_rma_kopf.TStamp = DBReader.Reader.GetDateTime("TStamp")
									Continue For
								Case "TELEFAXANWAHLSTRING"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("TelefaxAnwahlString")) Then Continue For
									tmp_rma_kopf.TelefaxAnwahlString = DBReader.Reader("TelefaxAnwahlString").ToString
									Continue For
								Case "DRUCKLOGO"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("DruckLogo")) Then Continue For
									tmp_rma_kopf.DruckLogo = DBReader.Reader("DruckLogo")
									Continue For
								Case "LIEFERANTADRESSE"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("LieferantAdresse")) Then Continue For
									tmp_rma_kopf.LieferantAdresse = DBReader.Reader("LieferantAdresse").ToString
									Continue For
								Case "LIEFERANTANREDE"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("LieferantAnrede")) Then Continue For
									tmp_rma_kopf.LieferantAnrede = DBReader.Reader("LieferantAnrede").ToString
									Continue For
								Case "TICKETNUMMER"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("TicketNummer")) Then Continue For
									tmp_rma_kopf.TicketNummer = DBReader.Reader("TicketNummer")
									Continue For
								Case "SPRACHE"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Sprache")) Then Continue For
									tmp_rma_kopf.Sprache = DBReader.Reader("Sprache").ToString
									Continue For
								Case "LIEFERANSCHRIFT"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("Lieferanschrift")) Then Continue For
									tmp_rma_kopf.Lieferanschrift = DBReader.Reader("Lieferanschrift").ToString
									Continue For
								Case "LIEFERFB"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("LieferFB")) Then Continue For
									tmp_rma_kopf.LieferFB = DBReader.Reader("LieferFB").ToString
									Continue For
								Case "PARENTRMA"
									If DBReader.Reader.IsDBNull(DBReader.Reader.GetOrdinal("ParentRMA")) Then Continue For
									tmp_rma_kopf.ParentRMA = DBReader.Reader("ParentRMA")
									Continue For
							End Select
						Next
					End If
					' Each object gets the Database it was read from, through the inherited
					' Database property, before it is added. Objects are added in the order the
					' rows arrive.
					tmp_rma_kopf.Database = Datenbank
					ListeVon_rma_kopf.Add(tmp_rma_kopf)
				End While
			End If
		End Using
		Return ListeVon_rma_kopf
	End Function

	''' <summary>
	''' Maskiert einen Text für die Verwendung in einem SQL-Literal.
	''' </summary>
	Private Shared Function SqlText(Wert As String) As String
		' Nothing becomes an empty string, so a text property that was never set is written as ''
		' and not as NULL.
		If Wert Is Nothing Then Return String.Empty
		' MySqlHelper.EscapeString escapes quote characters and other special characters, so the
		' text can sit between the single quotes that Update places around each text value.
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
	End Function

	''' <summary>
	''' Updatet, evtl. vorhandene Datensätze oder fügt wenn nötig neue Datensätze in der Datenbank ein.
	''' </summary>
	''' <param name="AnlegenWennNeu">Wenn False wird versucht die Daten upzudaten auch wenn der Datensatz nicht vorhanden ist</param>
	''' <returns>Boolean</returns>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		' isNeu holds existsRecord's result for the current Nummer. Only the combination of isNeu
		' = False and AnlegenWennNeu = True leads to an INSERT. Every other combination builds an
		' UPDATE.
		Dim isNeu As Boolean = altatec.Database.MySql.existsRecord("rma_kopf", "Nummer", Me.Nummer, Datenbank)
		Dim sSqlString As String = String.Empty
		If isNeu = False And AnlegenWennNeu = True Then
			' An unnumbered object (Nummer = -1) takes its key from ZählerID for rma_kopf before
			' the INSERT is built. Any other Nummer is inserted as it stands, so a caller-chosen
			' number such as 500 is used unchanged.
			If Me.Nummer = -1 Then
				' When no Database is passed, a new one is created only for the counter call.
				' existsRecord and ExecuteNonQuery still receive the Nothing that was passed in.
				Dim DataBase As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
				Me.Nummer = DataBase.ZählerID("rma_kopf")
			End If

				' Columns and values are listed in the same order. Numbers are written unquoted,
				' text goes through SqlText and dates through SqlDatum inside single quotes, and
				' TStamp appears in neither list. Adding a column means adding it at matching
				' positions in both lists.
				sSqlString = "INSERT INTO rma_kopf(Nummer, ALTATECNummer, ASPNummer, ASPName, Angelegt_Am, Angelegt_Von, Geaendert_Am, Geaendert_Von, StatusGeliefert, StatusZurueckLieferant, StautsZurueckAnKunde, StatusAbgeschlossen, RmaNummerLieferant, Bemerkungen, KundenNrLieferant, DatumVersandAnLieferant, DatumWareZurueck, ErinnernAm, TelefaxAnwahlString, DruckLogo, LieferantAdresse, LieferantAnrede, TicketNummer, Sprache, Lieferanschrift, LieferFB, ParentRMA) VALUES (" & Nummer & ", " & ALTATECNummer & ", " & ASPNummer & ", '" & SqlText(ASPName) & "', '" & SqlDatum(Angelegt_Am) & "', '" & SqlText(Angelegt_Von) & "', '" & SqlDatum(Geaendert_Am) & "', '" & SqlText(Geaendert_Von) & "', " & StatusGeliefert & ", " & StatusZurueckLieferant & ", " & StautsZurueckAnKunde & ", " & StatusAbgeschlossen & ", '" & SqlText(RmaNummerLieferant) & "', '" & SqlText(Bemerkungen) & "', '" & SqlText(KundenNrLieferant) & "', '" & SqlDatum(DatumVersandAnLieferant) & "', '" & SqlDatum(DatumWareZurueck) & "', '" & SqlDatum(ErinnernAm) & "', '" & SqlText(TelefaxAnwahlString) & "', " & DruckLogo & ", '" & SqlText(LieferantAdresse) & "', '" & SqlText(LieferantAnrede) & "', " & TicketNummer & ", '" & SqlText(Sprache) & "', '" & SqlText(Lieferanschrift) & "', '" & SqlText(LieferFB) & "', " & ParentRMA & ");"
		Else
			' Rewrites every column except TStamp for the row whose Nummer equals the object's.
			' With AnlegenWennNeu = False and no such row, or with Nummer still -1, the statement
			' matches no row and nothing changes.
			sSqlString = "UPDATE rma_kopf " & _
							"SET Nummer = " & Nummer & ", " & _
							"ALTATECNummer = " & ALTATECNummer & ", " & _
							"ASPNummer = " & ASPNummer & ", " & _
							"ASPName = '" & SqlText(ASPName) & "', " & _
							"Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
							"Angelegt_Von = '" & SqlText(Angelegt_Von) & "', " & _
							"Geaendert_Am = '" & SqlDatum(Geaendert_Am) & "', " & _
							"Geaendert_Von = '" & SqlText(Geaendert_Von) & "', " & _
							"StatusGeliefert = " & StatusGeliefert & ", " & _
							"StatusZurueckLieferant = " & StatusZurueckLieferant & ", " & _
							"StautsZurueckAnKunde = " & StautsZurueckAnKunde & ", " & _
							"StatusAbgeschlossen = " & StatusAbgeschlossen & ", " & _
							"RmaNummerLieferant = '" & SqlText(RmaNummerLieferant) & "', " & _
							"Bemerkungen = '" & SqlText(Bemerkungen) & "', " & _
							"KundenNrLieferant = '" & SqlText(KundenNrLieferant) & "', " & _
							"DatumVersandAnLieferant = '" & SqlDatum(DatumVersandAnLieferant) & "', " & _
							"DatumWareZurueck = '" & SqlDatum(DatumWareZurueck) & "', " & _
							"ErinnernAm = '" & SqlDatum(ErinnernAm) & "', " & _
							"TelefaxAnwahlString = '" & SqlText(TelefaxAnwahlString) & "', " & _
							"DruckLogo = " & DruckLogo & ", " & _
							"LieferantAdresse = '" & SqlText(LieferantAdresse) & "', " & _
							"LieferantAnrede = '" & SqlText(LieferantAnrede) & "', " & _
							"TicketNummer = " & TicketNummer & ", " & _
							"Sprache = '" & SqlText(Sprache) & "', " & _
							"Lieferanschrift = '" & SqlText(Lieferanschrift) & "', " & _
							"LieferFB = '" & SqlText(LieferFB) & "', " & _
							"ParentRMA = " & ParentRMA & " WHERE Nummer = " & Nummer & ";"
		End If
		' Convert.ToBoolean turns a numeric result into False for 0 and True for any other value.
		' One affected row gives True, and an UPDATE that matched no row gives False.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSqlString, Datenbank))
	End Function
	''' <summary>
	''' Löscht, wenn vorhanden, den Datensatz aus der Datenbank
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' Deletes by Nummer only. An object still at -1 targets Nummer = -1, and the result is
		' converted to Boolean the same way as in Update.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM rma_kopf WHERE Nummer = " & Me.Nummer, Datenbank))
	End Function
#End Region
End Class
