''' <summary>
''' Maps rows of the MySQL table tkb to bindable objects and writes them back. Each column has a
''' backing field and a property whose setter raises NotifyPropertyChanged with the property's name.
''' Gettkb runs a SELECT and turns each row into a new tkb, filling only the requested, non-NULL
''' columns and attaching the given Database to each entry. Update then sends either an INSERT or an
''' UPDATE keyed on Nummer, drawing a fresh Nummer from the counter while it is still -1. Delete
''' removes the row that has the current Nummer.
''' </summary>
Public Class tkb
	Inherits altatec.MVVM.EntitieBase
	
	''' <summary>
	''' Leaves every field at its default, so Nummer stays -1 until it is set. Gettkb builds each
	''' row object through this constructor and relies on those defaults for columns it does not
	''' read.
	''' </summary>
	Public Sub New()
	End Sub
	
	''' <summary>
	''' Fills all 43 fields at once. It writes the backing fields directly, so unlike the property
	''' setters it raises no PropertyChanged events.
	''' </summary>
	Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal besucham As Date, ByVal erstelltam As Date, ByVal erstelltvon As String, ByVal taetigkeit As String, ByVal mandant As String, ByVal taetigkeit1 As String, ByVal taetigkeit2 As String, ByVal taetigkeit3 As String, ByVal taetigkeit4 As String, ByVal taetigkeit5 As String, ByVal projektnummer As String, ByVal web_id As Long, ByVal gstunden As String, ByVal aspnr As Long, ByVal beschreibung As String, ByVal tstamp As Date, ByVal uebertragen As Integer, ByVal abgeschlossen As Integer, ByVal bekannte_probleme As String, ByVal interne_bemerkung As String, ByVal warranty As Integer, ByVal installation As Integer, ByVal charged_service As Integer, ByVal service_contract As Integer, ByVal c_c As Integer, ByVal nc_nc As Integer, ByVal product_code As String, ByVal machine_type As String, ByVal serial_no As String, ByVal customer_order_no As String, ByVal fb1 As String, ByVal strasse As String, ByVal plz As String, ByVal ort As String, ByVal land As String, ByVal telefaxanwahlstring As String, ByVal drucklogo As Integer, ByVal ticketnummer As Long, ByVal inhaus As Integer, ByVal unnötig As Integer, ByVal uebertragenag As Integer)
		' Arguments arrive in the same order as the columns in Update's INSERT, apart from tstamp,
		' which that INSERT leaves out.
		_Nummer = nummer
		' The emisnummer argument is stored as ALTATECNummer; Gettkb likewise accepts EMISNUMMER
		' as another name for that column in a field list.
		_ALTATECNummer = emisnummer
		_BesuchAm = besucham
		_ErstelltAm = erstelltam
		_ErstelltVon = erstelltvon
		_Taetigkeit = taetigkeit
		_Mandant = mandant
		_Taetigkeit1 = taetigkeit1
		_Taetigkeit2 = taetigkeit2
		_Taetigkeit3 = taetigkeit3
		_Taetigkeit4 = taetigkeit4
		_Taetigkeit5 = taetigkeit5
		_Projektnummer = projektnummer
		_WEB_ID = web_id
		_GStunden = gstunden
		_ASPNr = aspnr
		_Beschreibung = beschreibung
		_TStamp = tstamp
		_Uebertragen = uebertragen
		_abgeschlossen = abgeschlossen
		_bekannte_probleme = bekannte_probleme
		_interne_bemerkung = interne_bemerkung
		_warranty = warranty
		_installation = installation
		_charged_service = charged_service
		_service_contract = service_contract
		_c_c = c_c
		_nc_nc = nc_nc
		_product_code = product_code
		_machine_type = machine_type
		_serial_no = serial_no
		_customer_order_no = customer_order_no
		_FB1 = fb1
		_Strasse = strasse
		_PLZ = plz
		_Ort = ort
		_Land = land
		_TelefaxAnwahlString = telefaxanwahlstring
		_DruckLogo = drucklogo
		_TicketNummer = ticketnummer
		_Inhaus = inhaus
		_Unnötig = unnötig
		_UebertragenAG = uebertragenag
	End Sub
	
	''' <summary>
	''' -1 marks an entry without a row number. Update asks the counter for a new Nummer only while
	''' the value is still -1, and a NULL Nummer column read by Gettkb leaves it at -1.
	''' </summary>
	Private _Nummer As Long = -1
	''' <summary>
	''' Key of the row. Both Update's WHERE clause and Delete select the row by this value, so
	''' changing it before Update makes the UPDATE aim at the row with the new number.
	''' </summary>
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(value As Long)
			' Every setter follows this pattern: store the value, then raise NotifyPropertyChanged
			' with the property's exact name. Renaming a property therefore also means changing
			' this string, or listeners that compare names would miss the change.
			_Nummer = value
			NotifyPropertyChanged("Nummer")
		End Set
	End Property
	Private _ALTATECNummer As Long
	''' <summary>
	''' Loaded from the ALTATECNummer column; a field list passed to Gettkb may name it either
	''' ALTATECNUMMER or EMISNUMMER.
	''' </summary>
	Public Property ALTATECNummer() As Long
		Get
			Return _ALTATECNummer
		End Get
		Set(value As Long)
			_ALTATECNummer = value
			NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property
	Private _BesuchAm As Date
	''' <summary>
	''' A date that was never set keeps the default Date value, and Update still writes it through
	''' SqlDatum rather than skipping it.
	''' </summary>
	Public Property BesuchAm() As Date
		Get
			Return _BesuchAm
		End Get
		Set(value As Date)
			_BesuchAm = value
			NotifyPropertyChanged("BesuchAm")
		End Set
	End Property
	Private _ErstelltAm As Date
	Public Property ErstelltAm() As Date
		Get
			Return _ErstelltAm
		End Get
		Set(value As Date)
			_ErstelltAm = value
			NotifyPropertyChanged("ErstelltAm")
		End Set
	End Property
	Private _ErstelltVon As String
	Public Property ErstelltVon() As String
		Get
			Return _ErstelltVon
		End Get
		Set(value As String)
			_ErstelltVon = value
			NotifyPropertyChanged("ErstelltVon")
		End Set
	End Property
	Private _Taetigkeit As String
	Public Property Taetigkeit() As String
		Get
			Return _Taetigkeit
		End Get
		Set(value As String)
			_Taetigkeit = value
			NotifyPropertyChanged("Taetigkeit")
		End Set
	End Property
	Private _Mandant As String
	Public Property Mandant() As String
		Get
			Return _Mandant
		End Get
		Set(value As String)
			_Mandant = value
			NotifyPropertyChanged("Mandant")
		End Set
	End Property
	Private _Taetigkeit1 As String
	Public Property Taetigkeit1() As String
		Get
			Return _Taetigkeit1
		End Get
		Set(value As String)
			_Taetigkeit1 = value
			NotifyPropertyChanged("Taetigkeit1")
		End Set
	End Property
	Private _Taetigkeit2 As String
	Public Property Taetigkeit2() As String
		Get
			Return _Taetigkeit2
		End Get
		Set(value As String)
			_Taetigkeit2 = value
			NotifyPropertyChanged("Taetigkeit2")
		End Set
	End Property
	Private _Taetigkeit3 As String
	Public Property Taetigkeit3() As String
		Get
			Return _Taetigkeit3
		End Get
		Set(value As String)
			_Taetigkeit3 = value
			NotifyPropertyChanged("Taetigkeit3")
		End Set
	End Property
	Private _Taetigkeit4 As String
	Public Property Taetigkeit4() As String
		Get
			Return _Taetigkeit4
		End Get
		Set(value As String)
			_Taetigkeit4 = value
			NotifyPropertyChanged("Taetigkeit4")
		End Set
	End Property
	Private _Taetigkeit5 As String
	Public Property Taetigkeit5() As String
		Get
			Return _Taetigkeit5
		End Get
		Set(value As String)
			_Taetigkeit5 = value
			NotifyPropertyChanged("Taetigkeit5")
		End Set
	End Property
	Private _Projektnummer As String
	Public Property Projektnummer() As String
		Get
			Return _Projektnummer
		End Get
		Set(value As String)
			_Projektnummer = value
			NotifyPropertyChanged("Projektnummer")
		End Set
	End Property
	Private _WEB_ID As Long
	Public Property WEB_ID() As Long
		Get
			Return _WEB_ID
		End Get
		Set(value As Long)
			_WEB_ID = value
			NotifyPropertyChanged("WEB_ID")
		End Set
	End Property
	Private _GStunden As String
	''' <summary>
	''' GStunden is held as text rather than a number, so Update quotes and escapes it like the
	''' other string columns.
	''' </summary>
	Public Property GStunden() As String
		Get
			Return _GStunden
		End Get
		Set(value As String)
			_GStunden = value
			NotifyPropertyChanged("GStunden")
		End Set
	End Property
	Private _ASPNr As Long
	Public Property ASPNr() As Long
		Get
			Return _ASPNr
		End Get
		Set(value As Long)
			_ASPNr = value
			NotifyPropertyChanged("ASPNr")
		End Set
	End Property
	Private _Beschreibung As String
	Public Property Beschreibung() As String
		Get
			Return _Beschreibung
		End Get
		Set(value As String)
			_Beschreibung = value
			NotifyPropertyChanged("Beschreibung")
		End Set
	End Property
	Private _TStamp As Date
	''' <summary>
	''' TStamp is read by Gettkb and set by the constructor, but it is not part of the column lists
	''' that Update writes.
	''' </summary>
	Public Property TStamp() As Date
		Get
			Return _TStamp
		End Get
		Set(value As Date)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property
	Private _Uebertragen As Integer
	''' <summary>
	''' Integer flag columns such as this one are concatenated into the SQL unquoted, as their
	''' decimal text.
	''' </summary>
	Public Property Uebertragen() As Integer
		Get
			Return _Uebertragen
		End Get
		Set(value As Integer)
			_Uebertragen = value
			NotifyPropertyChanged("Uebertragen")
		End Set
	End Property
	Private _abgeschlossen As Integer
	Public Property abgeschlossen() As Integer
		Get
			Return _abgeschlossen
		End Get
		Set(value As Integer)
			_abgeschlossen = value
			NotifyPropertyChanged("abgeschlossen")
		End Set
	End Property
	Private _bekannte_probleme As String
	Public Property bekannte_probleme() As String
		Get
			Return _bekannte_probleme
		End Get
		Set(value As String)
			_bekannte_probleme = value
			NotifyPropertyChanged("bekannte_probleme")
		End Set
	End Property
	Private _interne_bemerkung As String
	Public Property interne_bemerkung() As String
		Get
			Return _interne_bemerkung
		End Get
		Set(value As String)
			_interne_bemerkung = value
			NotifyPropertyChanged("interne_bemerkung")
		End Set
	End Property
	Private _warranty As Integer
	Public Property warranty() As Integer
		Get
			Return _warranty
		End Get
		Set(value As Integer)
			_warranty = value
			NotifyPropertyChanged("warranty")
		End Set
	End Property
	Private _installation As Integer
	Public Property installation() As Integer
		Get
			Return _installation
		End Get
		Set(value As Integer)
			_installation = value
			NotifyPropertyChanged("installation")
		End Set
	End Property
	Private _charged_service As Integer
	Public Property charged_service() As Integer
		Get
			Return _charged_service
		End Get
		Set(value As Integer)
			_charged_service = value
			NotifyPropertyChanged("charged_service")
		End Set
	End Property
	Private _service_contract As Integer
	Public Property service_contract() As Integer
		Get
			Return _service_contract
		End Get
		Set(value As Integer)
			_service_contract = value
			NotifyPropertyChanged("service_contract")
		End Set
	End Property
	Private _c_c As Integer
	Public Property c_c() As Integer
		Get
			Return _c_c
		End Get
		Set(value As Integer)
			_c_c = value
			NotifyPropertyChanged("c_c")
		End Set
	End Property
	Private _nc_nc As Integer
	Public Property nc_nc() As Integer
		Get
			Return _nc_nc
		End Get
		Set(value As Integer)
			_nc_nc = value
			NotifyPropertyChanged("nc_nc")
		End Set
	End Property
	Private _product_code As String
	Public Property product_code() As String
		Get
			Return _product_code
		End Get
		Set(value As String)
			_product_code = value
			NotifyPropertyChanged("product_code")
		End Set
	End Property
	Private _machine_type As String
	Public Property machine_type() As String
		Get
			Return _machine_type
		End Get
		Set(value As String)
			_machine_type = value
			NotifyPropertyChanged("machine_type")
		End Set
	End Property
	Private _serial_no As String
	Public Property serial_no() As String
		Get
			Return _serial_no
		End Get
		Set(value As String)
			_serial_no = value
			NotifyPropertyChanged("serial_no")
		End Set
	End Property
	Private _customer_order_no As String
	Public Property customer_order_no() As String
		Get
			Return _customer_order_no
		End Get
		Set(value As String)
			_customer_order_no = value
			NotifyPropertyChanged("customer_order_no")
		End Set
	End Property
	Private _FB1 As String
	Public Property FB1() As String
		Get
			Return _FB1
		End Get
		Set(value As String)
			_FB1 = value
			NotifyPropertyChanged("FB1")
		End Set
	End Property
	Private _Strasse As String
	Public Property Strasse() As String
		Get
			Return _Strasse
		End Get
		Set(value As String)
			_Strasse = value
			NotifyPropertyChanged("Strasse")
		End Set
	End Property
	Private _PLZ As String
	Public Property PLZ() As String
		Get
			Return _PLZ
		End Get
		Set(value As String)
			_PLZ = value
			NotifyPropertyChanged("PLZ")
		End Set
	End Property
	Private _Ort As String
	Public Property Ort() As String
		Get
			Return _Ort
		End Get
		Set(value As String)
			_Ort = value
			NotifyPropertyChanged("Ort")
		End Set
	End Property
	Private _Land As String
	Public Property Land() As String
		Get
			Return _Land
		End Get
		Set(value As String)
			_Land = value
			NotifyPropertyChanged("Land")
		End Set
	End Property
	Private _TelefaxAnwahlString As String
	Public Property TelefaxAnwahlString() As String
		Get
			Return _TelefaxAnwahlString
		End Get
		Set(value As String)
			_TelefaxAnwahlString = value
			NotifyPropertyChanged("TelefaxAnwahlString")
		End Set
	End Property
	Private _DruckLogo As Integer
	Public Property DruckLogo() As Integer
		Get
			Return _DruckLogo
		End Get
		Set(value As Integer)
			_DruckLogo = value
			NotifyPropertyChanged("DruckLogo")
		End Set
	End Property
	Private _TicketNummer As Long
	Public Property TicketNummer() As Long
		Get
			Return _TicketNummer
		End Get
		Set(value As Long)
			_TicketNummer = value
			NotifyPropertyChanged("TicketNummer")
		End Set
	End Property
	Private _Inhaus As Integer
	Public Property Inhaus() As Integer
		Get
			Return _Inhaus
		End Get
		Set(value As Integer)
			_Inhaus = value
			NotifyPropertyChanged("Inhaus")
		End Set
	End Property
	Private _Unnötig As Integer
	''' <summary>
	''' The name contains a non-ASCII letter. Gettkb matches it as UNNÖTIG after ToUpper, so the
	''' upper-casing must turn ö into Ö for that case to be hit.
	''' </summary>
	Public Property Unnötig() As Integer
		Get
			Return _Unnötig
		End Get
		Set(value As Integer)
			_Unnötig = value
			NotifyPropertyChanged("Unnötig")
		End Set
	End Property
	Private _UebertragenAG As Integer
	Public Property UebertragenAG() As Integer
		Get
			Return _UebertragenAG
		End Get
		Set(value As Integer)
			_UebertragenAG = value
			NotifyPropertyChanged("UebertragenAG")
		End Set
	End Property
	''' <summary>
	''' Builds and runs a SELECT on tkb and returns one new tkb per row, in reader order; the
	''' instance it is called on is neither read nor changed. sFelder is either "*" or a
	''' comma-separated column list, optionally with a tkb. prefix, and must not be Nothing because
	''' ToUpper is called on it. WhereBediengung is inserted as-is after WHERE; an empty string or
	''' Nothing means no filter. An empty result gives an empty collection, not Nothing.
	''' </summary>
	Public Function Gettkb(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of tkb)
		Dim _Liste As New ObjectModel.ObservableCollection(Of tkb)
		altatecClient.Init(Nothing)
		Dim _SQL As String = String.Empty
		' Normalises names for the Select Case below: upper-cased, stripped of the TKB. prefix and
		' split on commas. For example, "tkb.Nummer, BesuchAm" becomes "NUMMER" and " BESUCHAM",
		' and the Trim in the loop removes the leading space. With "*" the array holds only "*"
		' and is not used.
		Dim _Felder As String() = Split(sFelder.ToUpper.Replace("TKB.", ""), ",")
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				_SQL = "SELECT * FROM tkb;"
			Else
				_SQL = String.Format("SELECT * FROM tkb WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				_SQL = String.Format("SELECT {0} FROM tkb;", sFelder)
			Else
				_SQL = String.Format("SELECT {0} FROM tkb WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If
		' The statement sent to the database is the one built here. sFelder goes in verbatim as
		' the column list, so "*" yields SELECT * FROM tkb, and the WHERE part is added only for a
		' non-empty WhereBediengung. For example, ("Nummer, Ort", "Ort = 'X'") gives SELECT
		' Nummer, Ort FROM tkb WHERE Ort = 'X'; .
		If WhereBediengung = String.Empty Then
			_SQL = String.Format("SELECT {0} FROM tkb;", sFelder)
		Else
			_SQL = String.Format("SELECT {0} FROM tkb WHERE {1}; ", sFelder, WhereBediengung)
		End If
		' The container wraps the reader, and Using disposes it once all rows are read or when an
		' exception leaves the block.
		Using Reader As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(_SQL, Datenbank)
			' HasRows only skips the loop for an empty result, in which case the returned
			' collection stays empty.
			If Reader.Reader.HasRows Then
				While Reader.Reader.Read
					' A fresh entity per row, so any column that is not read or is NULL keeps its
					' default: Nummer -1, other numbers 0, strings Nothing.
					Dim _EntryNew As New tkb
					' For "*", the NULL checks use fixed ordinals 0 to 42 while the values are
					' read by name. This branch therefore assumes the table's columns come in
					' exactly the order of these properties, with Nummer first and UebertragenAG
					' last.
					If sFelder = "*" Then
						If Reader.Reader.IsDBNull(0) = False Then
							' Item returns Object, and the assignment converts it to the
							' property's numeric type, so a stored value outside the Long or
							' Integer range would throw here.
							_EntryNew.Nummer = Reader.Reader.Item("Nummer")
						End If
						If Reader.Reader.IsDBNull(1) = False Then
							_EntryNew.ALTATECNummer = Reader.Reader.Item("ALTATECNummer")
						End If
						If Reader.Reader.IsDBNull(2) = False Then
							' GetDateTime reads the column by name. The NULL check above has to
							' come first, because reading a NULL value this way throws.
							_EntryNew.BesuchAm = Reader.Reader.GetDateTime("BesuchAm")
						End If
						If Reader.Reader.IsDBNull(3) = False Then
							_EntryNew.ErstelltAm = Reader.Reader.GetDateTime("ErstelltAm")
						End If
						If Reader.Reader.IsDBNull(4) = False Then
							' Text columns go through ToString, which also turns a non-string
							' column value into its text form.
							_EntryNew.ErstelltVon = Reader.Reader.Item("ErstelltVon").ToString
						End If
						If Reader.Reader.IsDBNull(5) = False Then
							_EntryNew.Taetigkeit = Reader.Reader.Item("Taetigkeit").ToString
						End If
						If Reader.Reader.IsDBNull(6) = False Then
							_EntryNew.Mandant = Reader.Reader.Item("Mandant").ToString
						End If
						If Reader.Reader.IsDBNull(7) = False Then
							_EntryNew.Taetigkeit1 = Reader.Reader.Item("Taetigkeit1").ToString
						End If
						If Reader.Reader.IsDBNull(8) = False Then
							_EntryNew.Taetigkeit2 = Reader.Reader.Item("Taetigkeit2").ToString
						End If
						If Reader.Reader.IsDBNull(9) = False Then
							_EntryNew.Taetigkeit3 = Reader.Reader.Item("Taetigkeit3").ToString
						End If
						If Reader.Reader.IsDBNull(10) = False Then
							_EntryNew.Taetigkeit4 = Reader.Reader.Item("Taetigkeit4").ToString
						End If
						If Reader.Reader.IsDBNull(11) = False Then
							_EntryNew.Taetigkeit5 = Reader.Reader.Item("Taetigkeit5").ToString
						End If
						If Reader.Reader.IsDBNull(12) = False Then
							_EntryNew.Projektnummer = Reader.Reader.Item("Projektnummer").ToString
						End If
						If Reader.Reader.IsDBNull(13) = False Then
							_EntryNew.WEB_ID = Reader.Reader.Item("WEB_ID")
						End If
						If Reader.Reader.IsDBNull(14) = False Then
							_EntryNew.GStunden = Reader.Reader.Item("GStunden").ToString
						End If
						If Reader.Reader.IsDBNull(15) = False Then
							_EntryNew.ASPNr = Reader.Reader.Item("ASPNr")
						End If
						If Reader.Reader.IsDBNull(16) = False Then
							_EntryNew.Beschreibung = Reader.Reader.Item("Beschreibung").ToString
						End If
						If Reader.Reader.IsDBNull(17) = False Then
							_EntryNew.TStamp = Reader.Reader.GetDateTime("TStamp")
						End If
						If Reader.Reader.IsDBNull(18) = False Then
							_EntryNew.Uebertragen = Reader.Reader.Item("Uebertragen")
						End If
						If Reader.Reader.IsDBNull(19) = False Then
							_EntryNew.abgeschlossen = Reader.Reader.Item("abgeschlossen")
						End If
						If Reader.Reader.IsDBNull(20) = False Then
							_EntryNew.bekannte_probleme = Reader.Reader.Item("bekannte_probleme").ToString
						End If
						If Reader.Reader.IsDBNull(21) = False Then
							_EntryNew.interne_bemerkung = Reader.Reader.Item("interne_bemerkung").ToString
						End If
						If Reader.Reader.IsDBNull(22) = False Then
							_EntryNew.warranty = Reader.Reader.Item("warranty")
						End If
						If Reader.Reader.IsDBNull(23) = False Then
							_EntryNew.installation = Reader.Reader.Item("installation")
						End If
						If Reader.Reader.IsDBNull(24) = False Then
							_EntryNew.charged_service = Reader.Reader.Item("charged_service")
						End If
						If Reader.Reader.IsDBNull(25) = False Then
							_EntryNew.service_contract = Reader.Reader.Item("service_contract")
						End If
						If Reader.Reader.IsDBNull(26) = False Then
							_EntryNew.c_c = Reader.Reader.Item("c_c")
						End If
						If Reader.Reader.IsDBNull(27) = False Then
							_EntryNew.nc_nc = Reader.Reader.Item("nc_nc")
						End If
						If Reader.Reader.IsDBNull(28) = False Then
							_EntryNew.product_code = Reader.Reader.Item("product_code").ToString
						End If
						If Reader.Reader.IsDBNull(29) = False Then
							_EntryNew.machine_type = Reader.Reader.Item("machine_type").ToString
						End If
						If Reader.Reader.IsDBNull(30) = False Then
							_EntryNew.serial_no = Reader.Reader.Item("serial_no").ToString
						End If
						If Reader.Reader.IsDBNull(31) = False Then
							_EntryNew.customer_order_no = Reader.Reader.Item("customer_order_no").ToString
						End If
						If Reader.Reader.IsDBNull(32) = False Then
							_EntryNew.FB1 = Reader.Reader.Item("FB1").ToString
						End If
						If Reader.Reader.IsDBNull(33) = False Then
							_EntryNew.Strasse = Reader.Reader.Item("Strasse").ToString
						End If
						If Reader.Reader.IsDBNull(34) = False Then
							_EntryNew.PLZ = Reader.Reader.Item("PLZ").ToString
						End If
						If Reader.Reader.IsDBNull(35) = False Then
							_EntryNew.Ort = Reader.Reader.Item("Ort").ToString
						End If
						If Reader.Reader.IsDBNull(36) = False Then
							_EntryNew.Land = Reader.Reader.Item("Land").ToString
						End If
						If Reader.Reader.IsDBNull(37) = False Then
							_EntryNew.TelefaxAnwahlString = Reader.Reader.Item("TelefaxAnwahlString").ToString
						End If
						If Reader.Reader.IsDBNull(38) = False Then
							_EntryNew.DruckLogo = Reader.Reader.Item("DruckLogo")
						End If
						If Reader.Reader.IsDBNull(39) = False Then
							_EntryNew.TicketNummer = Reader.Reader.Item("TicketNummer")
						End If
						If Reader.Reader.IsDBNull(40) = False Then
							_EntryNew.Inhaus = Reader.Reader.Item("Inhaus")
						End If
						If Reader.Reader.IsDBNull(41) = False Then
							_EntryNew.Unnötig = Reader.Reader.Item("Unnötig")
						End If
						If Reader.Reader.IsDBNull(42) = False Then
							_EntryNew.UebertragenAG = Reader.Reader.Item("UebertragenAG")
						End If
					Else
						' Only names listed in sFelder are read. A name that matches a Case must
						' exist in the result, or GetOrdinal fails; a name that matches no Case is
						' ignored silently.
						For Each _Feldname As String In _Felder
							' Trim removes the spaces left by splitting "a, b". Matching is done
							' on the upper-cased name, so for example "besucham" hits BESUCHAM.
							Select Case _Feldname.Trim
								Case "NUMMER"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) = False Then
										_EntryNew.Nummer = Reader.Reader.Item("Nummer")
									End If
								' Two spellings lead to the same property. Whichever one is
								' listed, the result must contain a column named ALTATECNummer for
								' GetOrdinal to succeed.
								Case "EMISNUMMER", "ALTATECNUMMER"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ALTATECNummer")) = False Then
										_EntryNew.ALTATECNummer = Reader.Reader.Item("ALTATECNummer")
									End If
								Case "BESUCHAM"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BesuchAm")) = False Then
										_EntryNew.BesuchAm = Reader.Reader.GetDateTime("BesuchAm")
									End If
								Case "ERSTELLTAM"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ErstelltAm")) = False Then
										_EntryNew.ErstelltAm = Reader.Reader.GetDateTime("ErstelltAm")
									End If
								Case "ERSTELLTVON"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ErstelltVon")) = False Then
										_EntryNew.ErstelltVon = Reader.Reader.Item("ErstelltVon").ToString
									End If
								Case "TAETIGKEIT"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit")) = False Then
										_EntryNew.Taetigkeit = Reader.Reader.Item("Taetigkeit").ToString
									End If
								Case "MANDANT"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Mandant")) = False Then
										_EntryNew.Mandant = Reader.Reader.Item("Mandant").ToString
									End If
								Case "TAETIGKEIT1"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit1")) = False Then
										_EntryNew.Taetigkeit1 = Reader.Reader.Item("Taetigkeit1").ToString
									End If
								Case "TAETIGKEIT2"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit2")) = False Then
										_EntryNew.Taetigkeit2 = Reader.Reader.Item("Taetigkeit2").ToString
									End If
								Case "TAETIGKEIT3"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit3")) = False Then
										_EntryNew.Taetigkeit3 = Reader.Reader.Item("Taetigkeit3").ToString
									End If
								Case "TAETIGKEIT4"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit4")) = False Then
										_EntryNew.Taetigkeit4 = Reader.Reader.Item("Taetigkeit4").ToString
									End If
								Case "TAETIGKEIT5"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Taetigkeit5")) = False Then
										_EntryNew.Taetigkeit5 = Reader.Reader.Item("Taetigkeit5").ToString
									End If
								Case "PROJEKTNUMMER"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Projektnummer")) = False Then
										_EntryNew.Projektnummer = Reader.Reader.Item("Projektnummer").ToString
									End If
								Case "WEB_ID"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("WEB_ID")) = False Then
										_EntryNew.WEB_ID = Reader.Reader.Item("WEB_ID")
									End If
								Case "GSTUNDEN"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GStunden")) = False Then
										_EntryNew.GStunden = Reader.Reader.Item("GStunden").ToString
									End If
								Case "ASPNR"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ASPNr")) = False Then
										_EntryNew.ASPNr = Reader.Reader.Item("ASPNr")
									End If
								Case "BESCHREIBUNG"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Beschreibung")) = False Then
										_EntryNew.Beschreibung = Reader.Reader.Item("Beschreibung").ToString
									End If
								Case "TSTAMP"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) = False Then
										_EntryNew.TStamp = Reader.Reader.GetDateTime("TStamp")
									End If
								Case "UEBERTRAGEN"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Uebertragen")) = False Then
										_EntryNew.Uebertragen = Reader.Reader.Item("Uebertragen")
									End If
								Case "ABGESCHLOSSEN"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("abgeschlossen")) = False Then
										_EntryNew.abgeschlossen = Reader.Reader.Item("abgeschlossen")
									End If
								Case "BEKANNTE_PROBLEME"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("bekannte_probleme")) = False Then
										_EntryNew.bekannte_probleme = Reader.Reader.Item("bekannte_probleme").ToString
									End If
								Case "INTERNE_BEMERKUNG"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("interne_bemerkung")) = False Then
										_EntryNew.interne_bemerkung = Reader.Reader.Item("interne_bemerkung").ToString
									End If
								Case "WARRANTY"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("warranty")) = False Then
										_EntryNew.warranty = Reader.Reader.Item("warranty")
									End If
								Case "INSTALLATION"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("installation")) = False Then
										_EntryNew.installation = Reader.Reader.Item("installation")
									End If
								Case "CHARGED_SERVICE"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("charged_service")) = False Then
										_EntryNew.charged_service = Reader.Reader.Item("charged_service")
									End If
								Case "SERVICE_CONTRACT"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("service_contract")) = False Then
										_EntryNew.service_contract = Reader.Reader.Item("service_contract")
									End If
								Case "C_C"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("c_c")) = False Then
										_EntryNew.c_c = Reader.Reader.Item("c_c")
									End If
								Case "NC_NC"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("nc_nc")) = False Then
										_EntryNew.nc_nc = Reader.Reader.Item("nc_nc")
									End If
								Case "PRODUCT_CODE"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("product_code")) = False Then
										_EntryNew.product_code = Reader.Reader.Item("product_code").ToString
									End If
								Case "MACHINE_TYPE"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("machine_type")) = False Then
										_EntryNew.machine_type = Reader.Reader.Item("machine_type").ToString
									End If
								Case "SERIAL_NO"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("serial_no")) = False Then
										_EntryNew.serial_no = Reader.Reader.Item("serial_no").ToString
									End If
								Case "CUSTOMER_ORDER_NO"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("customer_order_no")) = False Then
										_EntryNew.customer_order_no = Reader.Reader.Item("customer_order_no").ToString
									End If
								Case "FB1"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("FB1")) = False Then
										_EntryNew.FB1 = Reader.Reader.Item("FB1").ToString
									End If
								Case "STRASSE"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Strasse")) = False Then
										_EntryNew.Strasse = Reader.Reader.Item("Strasse").ToString
									End If
								Case "PLZ"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("PLZ")) = False Then
										_EntryNew.PLZ = Reader.Reader.Item("PLZ").ToString
									End If
								Case "ORT"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Ort")) = False Then
										_EntryNew.Ort = Reader.Reader.Item("Ort").ToString
									End If
								Case "LAND"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Land")) = False Then
										_EntryNew.Land = Reader.Reader.Item("Land").ToString
									End If
								Case "TELEFAXANWAHLSTRING"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TelefaxAnwahlString")) = False Then
										_EntryNew.TelefaxAnwahlString = Reader.Reader.Item("TelefaxAnwahlString").ToString
									End If
								Case "DRUCKLOGO"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DruckLogo")) = False Then
										_EntryNew.DruckLogo = Reader.Reader.Item("DruckLogo")
									End If
								Case "TICKETNUMMER"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TicketNummer")) = False Then
										_EntryNew.TicketNummer = Reader.Reader.Item("TicketNummer")
									End If
								Case "INHAUS"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Inhaus")) = False Then
										_EntryNew.Inhaus = Reader.Reader.Item("Inhaus")
									End If
								' Hit only if ToUpper turned ö into Ö. The column is then looked
								' up under its mixed-case name Unnötig.
								Case "UNNÖTIG"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Unnötig")) = False Then
										_EntryNew.Unnötig = Reader.Reader.Item("Unnötig")
									End If
								Case "UEBERTRAGENAG"
									If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("UebertragenAG")) = False Then
										_EntryNew.UebertragenAG = Reader.Reader.Item("UebertragenAG")
									End If
							End Select
						Next
					End If
					' Every entry in the returned list shares the Database instance that was
					' passed in.
					_EntryNew.Database = Datenbank
					_Liste.Add(_EntryNew)
				End While
			End If
		End Using
		' Gettkb catches nothing itself, so an error raised while querying or reading reaches the
		' caller instead of producing a partial list.
		Return _Liste
	End Function
	
	''' <summary>
	''' Prepares a string for use inside a single-quoted SQL literal. Nothing becomes an empty
	''' string, so a property that is Nothing is stored as '' rather than NULL. Any other value is
	''' escaped by MySqlHelper.EscapeString, which puts a backslash before quotes, so O'Brien
	''' becomes O\'Brien.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then
			Return String.Empty
		End If
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function
	
	''' <summary>
	''' Saves the entity as either an INSERT of every column except TStamp or an UPDATE of the same
	''' columns, and returns what ExecuteNonQuery reports. Strings pass through SqlText and dates
	''' through SqlDatum before being placed in quotes, while numbers are concatenated unquoted.
	''' </summary>
	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
		' Asks existsRecord about table tkb, column Nummer and the current Nummer; together with
		' AnlegenWennNeu, that result alone decides between INSERT and UPDATE below.
		Dim IsNew As Boolean = altatec.Database.MySql.existsRecord("tkb", "Nummer", Nummer, Datenbank)
		Dim _SQL As String = String.Empty
		' INSERT is taken only when the lookup returned False and AnlegenWennNeu is True. With
		' AnlegenWennNeu False an UPDATE is always sent, and it affects no row if none has this
		' Nummer.
		If (IsNew = False And AnlegenWennNeu) Then
			' A Nummer of -1 is replaced before inserting, so the new row never gets -1 as its
			' key. Assigning through the property raises PropertyChanged for Nummer. When
			' Datenbank is Nothing, the counter is taken from a new Database instance.
			If Nummer = -1 Then
				Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tkb")
			End If
			' The column list and the VALUES must stay in the same order. For example, with Nummer
			' 12 and ErstelltVon Nothing, the statement starts VALUES (12, and holds '' in the
			' ErstelltVon position.
			_SQL = "INSERT INTO tkb(Nummer, ALTATECNummer, BesuchAm, ErstelltAm, ErstelltVon, Taetigkeit, Mandant, Taetigkeit1, Taetigkeit2, Taetigkeit3, Taetigkeit4, Taetigkeit5, Projektnummer, WEB_ID, GStunden, ASPNr, Beschreibung, Uebertragen, abgeschlossen, bekannte_probleme, interne_bemerkung, warranty, installation, charged_service, service_contract, c_c, nc_nc, product_code, machine_type, serial_no, customer_order_no, FB1, Strasse, PLZ, Ort, Land, TelefaxAnwahlString, DruckLogo, TicketNummer, Inhaus, Unnötig, UebertragenAG) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlDatum(BesuchAm) & "', '" & SqlDatum(ErstelltAm) & "', '" & SqlText(ErstelltVon) & "', '" & SqlText(Taetigkeit) & "', '" & SqlText(Mandant) & "', '" & SqlText(Taetigkeit1) & "', '" & SqlText(Taetigkeit2) & "', '" & SqlText(Taetigkeit3) & "', '" & SqlText(Taetigkeit4) & "', '" & SqlText(Taetigkeit5) & "', '" & SqlText(Projektnummer) & "', " & WEB_ID & ", '" & SqlText(GStunden) & "', " & ASPNr & ", '" & SqlText(Beschreibung) & "', " & Uebertragen & ", " & abgeschlossen & ", '" & SqlText(bekannte_probleme) & "', '" & SqlText(interne_bemerkung) & "', " & warranty & ", " & installation & ", " & charged_service & ", " & service_contract & ", " & c_c & ", " & nc_nc & ", '" & SqlText(product_code) & "', '" & SqlText(machine_type) & "', '" & SqlText(serial_no) & "', '" & SqlText(customer_order_no) & "', '" & SqlText(FB1) & "', '" & SqlText(Strasse) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Land) & "', '" & SqlText(TelefaxAnwahlString) & "', " & DruckLogo & ", " & TicketNummer & ", " & Inhaus & ", " & Unnötig & ", " & UebertragenAG & ");"
		Else
			' Nummer is set and used in the WHERE clause with the same current value, so this
			' statement cannot move a row to another key. All other listed columns are overwritten
			' from the properties.
			_SQL = "UPDATE tkb SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", BesuchAm = '" & SqlDatum(BesuchAm) & "', ErstelltAm = '" & SqlDatum(ErstelltAm) & "', ErstelltVon = '" & SqlText(ErstelltVon) & "', Taetigkeit = '" & SqlText(Taetigkeit) & "', Mandant = '" & SqlText(Mandant) & "', Taetigkeit1 = '" & SqlText(Taetigkeit1) & "', Taetigkeit2 = '" & SqlText(Taetigkeit2) & "', Taetigkeit3 = '" & SqlText(Taetigkeit3) & "', Taetigkeit4 = '" & SqlText(Taetigkeit4) & "', Taetigkeit5 = '" & SqlText(Taetigkeit5) & "', Projektnummer = '" & SqlText(Projektnummer) & "', WEB_ID = " & WEB_ID & ", GStunden = '" & SqlText(GStunden) & "', ASPNr = " & ASPNr & ", Beschreibung = '" & SqlText(Beschreibung) & "', Uebertragen = " & Uebertragen & ", abgeschlossen = " & abgeschlossen & ", bekannte_probleme = '" & SqlText(bekannte_probleme) & "', interne_bemerkung = '" & SqlText(interne_bemerkung) & "', warranty = " & warranty & ", installation = " & installation & ", charged_service = " & charged_service & ", service_contract = " & service_contract & ", c_c = " & c_c & ", nc_nc = " & nc_nc & ", product_code = '" & SqlText(product_code) & "', machine_type = '" & SqlText(machine_type) & "', serial_no = '" & SqlText(serial_no) & "', customer_order_no = '" & SqlText(customer_order_no) & "', FB1 = '" & SqlText(FB1) & "', Strasse = '" & SqlText(Strasse) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Land = '" & SqlText(Land) & "', TelefaxAnwahlString = '" & SqlText(TelefaxAnwahlString) & "', DruckLogo = " & DruckLogo & ", TicketNummer = " & TicketNummer & ", Inhaus = " & Inhaus & ", Unnötig = " & Unnötig & ", UebertragenAG = " & UebertragenAG & " WHERE Nummer = " & Nummer & ";"
		End If
		' The Boolean comes straight from ExecuteNonQuery; this method adds no check of its own.
		Return altatec.Database.MySql.ExecuteNonQuery(_SQL, Datenbank)
	End Function
	
	''' <summary>
	''' Deletes the row whose Nummer equals the current value; the object keeps its data and its
	''' Nummer afterwards. For an entry that was never saved, the statement targets Nummer = -1.
	''' </summary>
	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
		Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tkb WHERE Nummer = " & Nummer, Datenbank)
	End Function
End Class
