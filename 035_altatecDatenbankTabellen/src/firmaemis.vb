Imports altatec.Database

''' <summary>
''' Entity for rows of the firmaemis table, with one property per column, each backed by a private
''' field. Each setter raises NotifyPropertyChanged from the EntitieBase base class. Getfirmaemis
''' reads rows into new instances. Update writes the current instance back as an INSERT or an UPDATE
''' keyed on Nummer. Delete removes the row with the same Nummer. Nummer is the only key any of
''' these methods uses, and every statement is built as literal SQL text.
''' </summary>
Public Class firmaemis
#Region "Membervariables"
	Inherits altatec.MVVM.EntitieBase
#End Region

#Region "Constructors"
	''' <summary>
	''' The -1 in Nummer marks an instance with no key yet: on its insert path, Update replaces -1
	''' with a number from ZählerID before building the INSERT. Every other field keeps its type
	''' default: Nothing for strings, 0 for the Long, Integer and Double fields, and the Date
	''' default for TStamp. Getfirmaemis relies on these defaults, because any column it does not
	''' request, or finds NULL, is left exactly as this constructor leaves it.
	''' </summary>
	Public Sub New()
		_Nummer = -1
	End Sub

	''' <summary>
	''' Assigns the backing fields directly, so none of the setters' NotifyPropertyChanged calls run
	''' while the object is built. The parameters follow the same order as the positional reads in
	''' Getfirmaemis when all columns are requested, with tstamp at position 107 and validate at
	''' 147. A caller filling this constructor from a reader by position can follow that index list.
	''' Getfirmaemis itself builds each record through the parameterless constructor and the setters
	''' instead.
	''' </summary>
	Public Sub New(ByVal nummer As Long, ByVal fb1 As String, ByVal fb2 As String, ByVal strasse As String, ByVal plz As String, ByVal ort As String, ByVal telefon As String, ByVal telefax As String, ByVal email As String, ByVal url As String, ByVal rechnungsnummer0 As Long, ByVal rechnungsnummer1 As Long, ByVal rechnungsnummer2 As Long, ByVal rechnungsnummer3 As Long, ByVal rechnungsnummer4 As Long, ByVal rechnungsnummer5 As Long, ByVal rechnungsnummer6 As Long, ByVal rechnungsnummer7 As Long, ByVal rechnungsnummer8 As Long, ByVal rechnungsnummer9 As Long, ByVal pinboard As String, ByVal ustid As String, ByVal version As String, ByVal sicherheitsstufeauftrag As Integer, ByVal sicherheitsstufebestell As Integer, ByVal sicherheitsstufeangebot As Integer, ByVal fibubelegnummer As Long, ByVal fibusollkontonummer As Long, ByVal fibuhabenkontonummer As Long, ByVal proformarngnr As Long, ByVal emailzusatz As String, ByVal euc As String, ByVal steuernummer As String, ByVal bank As String, ByVal logo As Integer, ByVal land As String, ByVal rabattjn As Integer, ByVal sprache1 As String, ByVal sprache2 As String, ByVal sprache3 As String, ByVal sprache4 As String, ByVal imageroot As String, ByVal osc As Integer, ByVal debiauto As Integer, ByVal ipmanuell As Integer, ByVal expovit As Long, ByVal pwdtemp As String, ByVal preisgruppenjn As Integer, ByVal preislistejn As Integer, ByVal logistikjn As Integer, ByVal chargenjn As Integer, ByVal beleg1zusatz As String, ByVal preismatrixjn As Integer, ByVal opt1jn As Integer, ByVal opt2jn As Integer, ByVal opt3jn As Integer, ByVal opt4jn As Integer, ByVal provisionsnummer As Long, ByVal opt5jn As Integer, ByVal opt6jn As Integer, ByVal opt7jn As Integer, ByVal opt8jn As Integer, ByVal opt9jn As Integer, ByVal opt10jn As Integer, ByVal kdnart1 As String, ByVal kdnart2 As String, ByVal kdnart3 As String, ByVal ktelserver As String, ByVal ktelserverport As String, ByVal zahlungsbedingungen As String, ByVal lieferbedingungen As String, ByVal lieferart As String, ByVal startgeschäftsjahr As String, ByVal lagerflagjn As String, ByVal letztemonatssich As String, ByVal teilortjn As Integer, ByVal projektnoautojn As Integer, ByVal delnotiz As Double, ByVal kdnart4 As String, ByVal kdnart5 As String, ByVal kdnart6 As String, ByVal opt11jn As Integer, ByVal opt12jn As Integer, ByVal opt13jn As Integer, ByVal opt14jn As Integer, ByVal opt15jn As Integer, ByVal opt16jn As Integer, ByVal opt17jn As Integer, ByVal opt18jn As Integer, ByVal opt19jn As Integer, ByVal opt20jn As Integer, ByVal aggültigbis As Long, ByVal emaildateiem As String, ByVal emaildateiab As String, ByVal emaildateils As String, ByVal emaildateima As String, ByVal emaildateian As String, ByVal emaildateire As String, ByVal emaildateibe As String, ByVal emaildateigs As String, ByVal template1 As String, ByVal template2 As String, ByVal fibusollkontonummer2 As Long, ByVal fibusollkontonummer3 As Long, ByVal emailzusatze As String, ByVal abmahnstufe As String, ByVal akontorngnr As Long, ByVal tstamp As Date, ByVal opt21jn As Integer, ByVal opt22jn As Integer, ByVal opt23jn As Integer, ByVal opt24jn As Integer, ByVal opt25jn As Integer, ByVal opt26jn As Integer, ByVal opt27jn As Integer, ByVal opt28jn As Integer, ByVal opt29jn As Integer, ByVal opt30jn As Integer, ByVal chargenjn2 As Integer, ByVal akontorngnr0 As Long, ByVal akontorngnr1 As Long, ByVal akontorngnr2 As Long, ByVal akontorngnr3 As Long, ByVal akontorngnr4 As Long, ByVal akontorngnr5 As Long, ByVal akontorngnr6 As Long, ByVal akontorngnr7 As Long, ByVal akontorngnr8 As Long, ByVal akontorngnr9 As Long, ByVal rngnrladenkasse0 As Long, ByVal rngnrladenkasse1 As Long, ByVal rngnrladenkasse2 As Long, ByVal rngnrladenkasse3 As Long, ByVal rngnrladenkasse4 As Long, ByVal rngnrladenkasse5 As Long, ByVal rngnrladenkasse6 As Long, ByVal rngnrladenkasse7 As Long, ByVal rngnrladenkasse8 As Long, ByVal rngnrladenkasse9 As Long, ByVal anpassungsnummer As String, ByVal reorgfeld1 As Integer, ByVal utf8 As Integer, ByVal zaehleridinuse As Integer, ByVal op1 As String, ByVal op2 As String, ByVal tempbestand As Integer, ByVal lizenz As String, ByVal validate As String)
		_Nummer = -1
		' The nummer argument replaces the -1 set just above, so passing -1 explicitly is what
		' keeps the new instance marked as not yet numbered for Update.
		_Nummer = nummer
		_FB1 = fb1
		_FB2 = fb2
		_Strasse = strasse
		_PLZ = plz
		_Ort = ort
		_Telefon = telefon
		_Telefax = telefax
		_EMail = email
		_URL = url
		_Rechnungsnummer0 = rechnungsnummer0
		_Rechnungsnummer1 = rechnungsnummer1
		_Rechnungsnummer2 = rechnungsnummer2
		_Rechnungsnummer3 = rechnungsnummer3
		_Rechnungsnummer4 = rechnungsnummer4
		_Rechnungsnummer5 = rechnungsnummer5
		_Rechnungsnummer6 = rechnungsnummer6
		_Rechnungsnummer7 = rechnungsnummer7
		_Rechnungsnummer8 = rechnungsnummer8
		_Rechnungsnummer9 = rechnungsnummer9
		_PinBoard = pinboard
		_USTID = ustid
		_Version = version
		_SicherheitsStufeAuftrag = sicherheitsstufeauftrag
		_SicherheitsStufeBestell = sicherheitsstufebestell
		_SicherheitsStufeAngebot = sicherheitsstufeangebot
		_FIBUBelegnummer = fibubelegnummer
		_FIBUSollKontoNummer = fibusollkontonummer
		_FIBUHabenKontoNummer = fibuhabenkontonummer
		_ProformaRngNr = proformarngnr
		_EmailZusatz = emailzusatz
		_EUC = euc
		_Steuernummer = steuernummer
		_Bank = bank
		_Logo = logo
		_Land = land
		_RabattJN = rabattjn
		_Sprache1 = sprache1
		_Sprache2 = sprache2
		_Sprache3 = sprache3
		_Sprache4 = sprache4
		_ImageROOT = imageroot
		_OSC = osc
		_DebiAuto = debiauto
		_IPManuell = ipmanuell
		_ExpoVit = expovit
		_PWDTemp = pwdtemp
		_PreisgruppenJN = preisgruppenjn
		_PreislisteJN = preislistejn
		_LogistikJN = logistikjn
		_ChargenJN = chargenjn
		_Beleg1Zusatz = beleg1zusatz
		_PreismatrixJN = preismatrixjn
		_Opt1JN = opt1jn
		_Opt2JN = opt2jn
		_Opt3JN = opt3jn
		_Opt4JN = opt4jn
		_Provisionsnummer = provisionsnummer
		_Opt5JN = opt5jn
		_Opt6JN = opt6jn
		_Opt7JN = opt7jn
		_Opt8JN = opt8jn
		_Opt9JN = opt9jn
		_Opt10JN = opt10jn
		_KdnArt1 = kdnart1
		_KdnArt2 = kdnart2
		_KdnArt3 = kdnart3
		_KTelServer = ktelserver
		_KTelServerPort = ktelserverport
		_Zahlungsbedingungen = zahlungsbedingungen
		_Lieferbedingungen = lieferbedingungen
		_Lieferart = lieferart
		_StartGeschäftsJahr = startgeschäftsjahr
		_LagerFlagJN = lagerflagjn
		_LetzteMonatsSich = letztemonatssich
		_TeilOrtJN = teilortjn
		_ProjektNoAutoJN = projektnoautojn
		_DELNotiz = delnotiz
		_KdnArt4 = kdnart4
		_KdnArt5 = kdnart5
		_KdnArt6 = kdnart6
		_Opt11JN = opt11jn
		_Opt12JN = opt12jn
		_Opt13JN = opt13jn
		_Opt14JN = opt14jn
		_Opt15JN = opt15jn
		_Opt16JN = opt16jn
		_Opt17JN = opt17jn
		_Opt18JN = opt18jn
		_Opt19JN = opt19jn
		_Opt20JN = opt20jn
		_AGGültigBis = aggültigbis
		_EmailDateiEM = emaildateiem
		_EmailDateiAB = emaildateiab
		_EmailDateiLS = emaildateils
		_EmailDateiMA = emaildateima
		_EmailDateiAN = emaildateian
		_EmailDateiRE = emaildateire
		_EmailDateiBE = emaildateibe
		_EmailDateiGS = emaildateigs
		_Template1 = template1
		_Template2 = template2
		_FIBUSollKontoNummer2 = fibusollkontonummer2
		_FIBUSollKontoNummer3 = fibusollkontonummer3
		_EmailZusatzE = emailzusatze
		_AbMahnStufe = abmahnstufe
		_AkontoRngNr = akontorngnr
		_TStamp = tstamp
		_Opt21JN = opt21jn
		_Opt22JN = opt22jn
		_Opt23JN = opt23jn
		_Opt24JN = opt24jn
		_Opt25JN = opt25jn
		_Opt26JN = opt26jn
		_Opt27JN = opt27jn
		_Opt28JN = opt28jn
		_Opt29JN = opt29jn
		_Opt30JN = opt30jn
		_ChargenJN2 = chargenjn2
		_AkontoRngNr0 = akontorngnr0
		_AkontoRngNr1 = akontorngnr1
		_AkontoRngNr2 = akontorngnr2
		_AkontoRngNr3 = akontorngnr3
		_AkontoRngNr4 = akontorngnr4
		_AkontoRngNr5 = akontorngnr5
		_AkontoRngNr6 = akontorngnr6
		_AkontoRngNr7 = akontorngnr7
		_AkontoRngNr8 = akontorngnr8
		_AkontoRngNr9 = akontorngnr9
		_RngNrLadenkasse0 = rngnrladenkasse0
		_RngNrLadenkasse1 = rngnrladenkasse1
		_RngNrLadenkasse2 = rngnrladenkasse2
		_RngNrLadenkasse3 = rngnrladenkasse3
		_RngNrLadenkasse4 = rngnrladenkasse4
		_RngNrLadenkasse5 = rngnrladenkasse5
		_RngNrLadenkasse6 = rngnrladenkasse6
		_RngNrLadenkasse7 = rngnrladenkasse7
		_RngNrLadenkasse8 = rngnrladenkasse8
		_RngNrLadenkasse9 = rngnrladenkasse9
		_Anpassungsnummer = anpassungsnummer
		_ReOrgFeld1 = reorgfeld1
		_utf8 = utf8
		_ZaehlerIDInUse = zaehleridinuse
		_OP1 = op1
		_OP2 = op2
		_tempbestand = tempbestand
		_Lizenz = lizenz
		_Validate = validate
	End Sub

#End Region

#Region "Properties"
	Private _Nummer As Long
	''' <summary>
	''' Key used by all three methods: existsRecord receives it, and the WHERE clauses of UPDATE and
	''' DELETE compare against it. It is written unquoted, so any Long, including -1, appears as
	''' plain digits with a sign. Update may assign a new value through this setter, which then
	''' raises a change notification for Nummer during the save.
	''' </summary>
	Public Property Nummer() As Long
	Get
		Return _Nummer
	End Get
	Set (Value As Long)
		_Nummer = Value
		' Raised after the field is stored, so a handler reading Nummer sees the new value. There
		' is no equality check, so assigning the same value again still notifies. The same pattern
		' holds for every property below, and the string passed must match the property name
		' exactly for the notification to reach bindings on that name.
		MyBase.NotifyPropertyChanged("Nummer")
	End Set
	End Property

	Private _FB1 As String
	''' <summary>
	''' Read with ToString and written through SqlText inside single quotes. A Nothing value is
	''' therefore saved as an empty string rather than NULL, and reading that row back gives ""
	''' instead of Nothing.
	''' </summary>
	Public Property FB1() As String
	Get
		Return _FB1
	End Get
	Set (Value As String)
		_FB1 = Value
		MyBase.NotifyPropertyChanged("FB1")
	End Set
	End Property

	Private _FB2 As String
	''' <summary>
	''' Same handling as FB1. After a NULL in the database the property stays Nothing, because
	''' Getfirmaemis skips the setter for NULL columns. Callers must therefore handle both Nothing
	''' and "" here, depending on whether the row has been saved by Update since.
	''' </summary>
	Public Property FB2() As String
	Get
		Return _FB2
	End Get
	Set (Value As String)
		_FB2 = Value
		MyBase.NotifyPropertyChanged("FB2")
	End Set
	End Property

	Private _Strasse As String
	''' <summary>
	''' Text column at index 3 of the all-columns read. The setter accepts any string without a
	''' length check, so an overlong value reaches the built INSERT or UPDATE unchanged, and the
	''' server decides what happens to it.
	''' </summary>
	Public Property Strasse() As String
	Get
		Return _Strasse
	End Get
	Set (Value As String)
		_Strasse = Value
		MyBase.NotifyPropertyChanged("Strasse")
	End Set
	End Property

	Private _PLZ As String
	''' <summary>
	''' Held as String rather than a number, so leading zeros survive in the property. For example,
	''' "01234" is written by Update as '01234', and a text column returns it unchanged through
	''' ToString.
	''' </summary>
	Public Property PLZ() As String
	Get
		Return _PLZ
	End Get
	Set (Value As String)
		_PLZ = Value
		MyBase.NotifyPropertyChanged("PLZ")
	End Set
	End Property

	Private _Ort As String
	''' <summary>
	''' Text at index 5. Like every text property, it is matched in the field-list switch by its
	''' upper-cased name, here "ORT".
	''' </summary>
	Public Property Ort() As String
	Get
		Return _Ort
	End Get
	Set (Value As String)
		_Ort = Value
		MyBase.NotifyPropertyChanged("Ort")
	End Set
	End Property

	Private _Telefon As String
	''' <summary>
	''' Text at index 6, with the same quoting in Update as the other text columns. A value
	''' containing a single quote is escaped by SqlText rather than breaking the statement's
	''' quoting.
	''' </summary>
	Public Property Telefon() As String
	Get
		Return _Telefon
	End Get
	Set (Value As String)
		_Telefon = Value
		MyBase.NotifyPropertyChanged("Telefon")
	End Set
	End Property

	Private _Telefax As String
	''' <summary>
	''' Text at index 7. It is read only when the column is not NULL, so a record loaded from a row
	''' with NULL here keeps Nothing until it is assigned.
	''' </summary>
	Public Property Telefax() As String
	Get
		Return _Telefax
	End Get
	Set (Value As String)
		_Telefax = Value
		MyBase.NotifyPropertyChanged("Telefax")
	End Set
	End Property

	Private _EMail As String
	''' <summary>
	''' The notification string "EMail" and the reader column name "EMail" must both keep this exact
	''' casing as written in the code. The switch in Getfirmaemis matches the upper-cased "EMAIL"
	''' regardless of how the caller spells it in sFelder.
	''' </summary>
	Public Property EMail() As String
	Get
		Return _EMail
	End Get
	Set (Value As String)
		_EMail = Value
		MyBase.NotifyPropertyChanged("EMail")
	End Set
	End Property

	Private _URL As String
	''' <summary>
	''' Text at index 9, the last of the text block before the ten Long invoice-number columns that
	''' start at index 10.
	''' </summary>
	Public Property URL() As String
	Get
		Return _URL
	End Get
	Set (Value As String)
		_URL = Value
		MyBase.NotifyPropertyChanged("URL")
	End Set
	End Property

	Private _Rechnungsnummer0 As Long
	''' <summary>
	''' First of ten Long columns suffixed 0 to 9, read at indexes 10 to 19 when all columns are
	''' requested. The read uses CType to Long, so a stored value the VB runtime cannot convert
	''' raises an exception inside the read loop and ends Getfirmaemis without returning anything.
	''' Update writes it unquoted as digits.
	''' </summary>
	Public Property Rechnungsnummer0() As Long
	Get
		Return _Rechnungsnummer0
	End Get
	Set (Value As Long)
		_Rechnungsnummer0 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer0")
	End Set
	End Property

	Private _Rechnungsnummer1 As Long
	''' <summary>
	''' Index 11. Update writes the property's current value, so an instance loaded with a field
	''' list that omitted this column writes 0 here when saved through the UPDATE path.
	''' </summary>
	Public Property Rechnungsnummer1() As Long
	Get
		Return _Rechnungsnummer1
	End Get
	Set (Value As Long)
		_Rechnungsnummer1 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer1")
	End Set
	End Property

	Private _Rechnungsnummer2 As Long
	Public Property Rechnungsnummer2() As Long
	Get
		Return _Rechnungsnummer2
	End Get
	Set (Value As Long)
		_Rechnungsnummer2 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer2")
	End Set
	End Property

	Private _Rechnungsnummer3 As Long
	Public Property Rechnungsnummer3() As Long
	Get
		Return _Rechnungsnummer3
	End Get
	Set (Value As Long)
		_Rechnungsnummer3 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer3")
	End Set
	End Property

	Private _Rechnungsnummer4 As Long
	Public Property Rechnungsnummer4() As Long
	Get
		Return _Rechnungsnummer4
	End Get
	Set (Value As Long)
		_Rechnungsnummer4 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer4")
	End Set
	End Property

	Private _Rechnungsnummer5 As Long
	Public Property Rechnungsnummer5() As Long
	Get
		Return _Rechnungsnummer5
	End Get
	Set (Value As Long)
		_Rechnungsnummer5 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer5")
	End Set
	End Property

	Private _Rechnungsnummer6 As Long
	Public Property Rechnungsnummer6() As Long
	Get
		Return _Rechnungsnummer6
	End Get
	Set (Value As Long)
		_Rechnungsnummer6 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer6")
	End Set
	End Property

	Private _Rechnungsnummer7 As Long
	Public Property Rechnungsnummer7() As Long
	Get
		Return _Rechnungsnummer7
	End Get
	Set (Value As Long)
		_Rechnungsnummer7 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer7")
	End Set
	End Property

	Private _Rechnungsnummer8 As Long
	Public Property Rechnungsnummer8() As Long
	Get
		Return _Rechnungsnummer8
	End Get
	Set (Value As Long)
		_Rechnungsnummer8 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer8")
	End Set
	End Property

	Private _Rechnungsnummer9 As Long
	''' <summary>
	''' Last of the 0 to 9 series at index 19. The next positional read, PinBoard, is text at index
	''' 20, so a column inserted into the table anywhere in this range would shift every later index
	''' in the all-columns read.
	''' </summary>
	Public Property Rechnungsnummer9() As Long
	Get
		Return _Rechnungsnummer9
	End Get
	Set (Value As Long)
		_Rechnungsnummer9 = Value
		MyBase.NotifyPropertyChanged("Rechnungsnummer9")
	End Set
	End Property

	Private _PinBoard As String
	''' <summary>
	''' Text at index 20. It is read by name with ToString, so any column type the reader can box is
	''' turned into its string form.
	''' </summary>
	Public Property PinBoard() As String
	Get
		Return _PinBoard
	End Get
	Set (Value As String)
		_PinBoard = Value
		MyBase.NotifyPropertyChanged("PinBoard")
	End Set
	End Property

	Private _USTID As String
	''' <summary>
	''' Text at index 21, quoted and escaped on write like the other text members.
	''' </summary>
	Public Property USTID() As String
	Get
		Return _USTID
	End Get
	Set (Value As String)
		_USTID = Value
		MyBase.NotifyPropertyChanged("USTID")
	End Set
	End Property

	Private _Version As String
	''' <summary>
	''' Text at index 22. The class does no version comparison of its own; the value is stored and
	''' written back as given.
	''' </summary>
	Public Property Version() As String
	Get
		Return _Version
	End Get
	Set (Value As String)
		_Version = Value
		MyBase.NotifyPropertyChanged("Version")
	End Set
	End Property

	Private _SicherheitsStufeAuftrag As Integer
	''' <summary>
	''' Integer read by CType from index 23. A database value above 2147483647 raises an
	''' OverflowException in that conversion. Update writes it as digits, so a negative value
	''' reaches the database as, for example, -1.
	''' </summary>
	Public Property SicherheitsStufeAuftrag() As Integer
	Get
		Return _SicherheitsStufeAuftrag
	End Get
	Set (Value As Integer)
		_SicherheitsStufeAuftrag = Value
		MyBase.NotifyPropertyChanged("SicherheitsStufeAuftrag")
	End Set
	End Property

	Private _SicherheitsStufeBestell As Integer
	''' <summary>
	''' Integer at index 24, one of three Integer columns at indexes 23 to 25 that share the same
	''' read and write handling.
	''' </summary>
	Public Property SicherheitsStufeBestell() As Integer
	Get
		Return _SicherheitsStufeBestell
	End Get
	Set (Value As Integer)
		_SicherheitsStufeBestell = Value
		MyBase.NotifyPropertyChanged("SicherheitsStufeBestell")
	End Set
	End Property

	Private _SicherheitsStufeAngebot As Integer
	''' <summary>
	''' Integer at index 25, the last of that group. FIBUBelegnummer at 26 switches back to Long.
	''' </summary>
	Public Property SicherheitsStufeAngebot() As Integer
	Get
		Return _SicherheitsStufeAngebot
	End Get
	Set (Value As Integer)
		_SicherheitsStufeAngebot = Value
		MyBase.NotifyPropertyChanged("SicherheitsStufeAngebot")
	End Set
	End Property

	Private _FIBUBelegnummer As Long
	''' <summary>
	''' Long at index 26, converted with CType on read and concatenated as digits on write.
	''' </summary>
	Public Property FIBUBelegnummer() As Long
	Get
		Return _FIBUBelegnummer
	End Get
	Set (Value As Long)
		_FIBUBelegnummer = Value
		MyBase.NotifyPropertyChanged("FIBUBelegnummer")
	End Set
	End Property

	Private _FIBUSollKontoNummer As Long
	''' <summary>
	''' One of three Long Soll account numbers. The other two, suffixed 2 and 3, sit much later at
	''' indexes 102 and 103. All three are written unquoted.
	''' </summary>
	Public Property FIBUSollKontoNummer() As Long
	Get
		Return _FIBUSollKontoNummer
	End Get
	Set (Value As Long)
		_FIBUSollKontoNummer = Value
		MyBase.NotifyPropertyChanged("FIBUSollKontoNummer")
	End Set
	End Property

	Private _FIBUHabenKontoNummer As Long
	''' <summary>
	''' Long at index 28, handled the same as FIBUSollKontoNummer.
	''' </summary>
	Public Property FIBUHabenKontoNummer() As Long
	Get
		Return _FIBUHabenKontoNummer
	End Get
	Set (Value As Long)
		_FIBUHabenKontoNummer = Value
		MyBase.NotifyPropertyChanged("FIBUHabenKontoNummer")
	End Set
	End Property

	Private _ProformaRngNr As Long
	''' <summary>
	''' Long at index 29. Like every Long here, it is written through plain string concatenation, so
	''' its digits appear with no thousands separator.
	''' </summary>
	Public Property ProformaRngNr() As Long
	Get
		Return _ProformaRngNr
	End Get
	Set (Value As Long)
		_ProformaRngNr = Value
		MyBase.NotifyPropertyChanged("ProformaRngNr")
	End Set
	End Property

	Private _EmailZusatz As String
	''' <summary>
	''' Text at index 30. A separate EmailZusatzE member exists at index 104, and both are written
	''' independently.
	''' </summary>
	Public Property EmailZusatz() As String
	Get
		Return _EmailZusatz
	End Get
	Set (Value As String)
		_EmailZusatz = Value
		MyBase.NotifyPropertyChanged("EmailZusatz")
	End Set
	End Property

	Private _EUC As String
	''' <summary>
	''' Text at index 31. The switch label "EUC" is compared after Trim, so " euc" in the field list
	''' still matches.
	''' </summary>
	Public Property EUC() As String
	Get
		Return _EUC
	End Get
	Set (Value As String)
		_EUC = Value
		MyBase.NotifyPropertyChanged("EUC")
	End Set
	End Property

	Private _Steuernummer As String
	''' <summary>
	''' Text at index 32, quoted on write.
	''' </summary>
	Public Property Steuernummer() As String
	Get
		Return _Steuernummer
	End Get
	Set (Value As String)
		_Steuernummer = Value
		MyBase.NotifyPropertyChanged("Steuernummer")
	End Set
	End Property

	Private _Bank As String
	''' <summary>
	''' Text at index 33. It is read with ToString, so an empty stored value gives "" and a NULL
	''' gives Nothing.
	''' </summary>
	Public Property Bank() As String
	Get
		Return _Bank
	End Get
	Set (Value As String)
		_Bank = Value
		MyBase.NotifyPropertyChanged("Bank")
	End Set
	End Property

	Private _Logo As Integer
	''' <summary>
	''' Integer at index 34. Update writes its digits, so an instance that never set it writes 0.
	''' </summary>
	Public Property Logo() As Integer
	Get
		Return _Logo
	End Get
	Set (Value As Integer)
		_Logo = Value
		MyBase.NotifyPropertyChanged("Logo")
	End Set
	End Property

	Private _Land As String
	''' <summary>
	''' Text at index 35, between two Integer columns in the positional order.
	''' </summary>
	Public Property Land() As String
	Get
		Return _Land
	End Get
	Set (Value As String)
		_Land = Value
		MyBase.NotifyPropertyChanged("Land")
	End Set
	End Property

	Private _RabattJN As Integer
	''' <summary>
	''' First of many members ending in JN that are held as Integer. Nothing in this class limits
	''' them to particular values: any Integer is stored by the setter and written by Update.
	''' </summary>
	Public Property RabattJN() As Integer
	Get
		Return _RabattJN
	End Get
	Set (Value As Integer)
		_RabattJN = Value
		MyBase.NotifyPropertyChanged("RabattJN")
	End Set
	End Property

	Private _Sprache1 As String
	''' <summary>
	''' First of four text columns Sprache1 to Sprache4 at indexes 37 to 40, each read and written
	''' the same way.
	''' </summary>
	Public Property Sprache1() As String
	Get
		Return _Sprache1
	End Get
	Set (Value As String)
		_Sprache1 = Value
		MyBase.NotifyPropertyChanged("Sprache1")
	End Set
	End Property

	Private _Sprache2 As String
	Public Property Sprache2() As String
	Get
		Return _Sprache2
	End Get
	Set (Value As String)
		_Sprache2 = Value
		MyBase.NotifyPropertyChanged("Sprache2")
	End Set
	End Property

	Private _Sprache3 As String
	Public Property Sprache3() As String
	Get
		Return _Sprache3
	End Get
	Set (Value As String)
		_Sprache3 = Value
		MyBase.NotifyPropertyChanged("Sprache3")
	End Set
	End Property

	Private _Sprache4 As String
	''' <summary>
	''' Last of the four Sprache columns at index 40. ImageROOT at 41 follows it in the positional
	''' read.
	''' </summary>
	Public Property Sprache4() As String
	Get
		Return _Sprache4
	End Get
	Set (Value As String)
		_Sprache4 = Value
		MyBase.NotifyPropertyChanged("Sprache4")
	End Set
	End Property

	Private _ImageROOT As String
	''' <summary>
	''' Text at index 41. The upper-cased switch label is "IMAGEROOT", so any casing of the name in
	''' sFelder matches.
	''' </summary>
	Public Property ImageROOT() As String
	Get
		Return _ImageROOT
	End Get
	Set (Value As String)
		_ImageROOT = Value
		MyBase.NotifyPropertyChanged("ImageROOT")
	End Set
	End Property

	Private _OSC As Integer
	''' <summary>
	''' Integer at index 42, read with CType and written as digits.
	''' </summary>
	Public Property OSC() As Integer
	Get
		Return _OSC
	End Get
	Set (Value As Integer)
		_OSC = Value
		MyBase.NotifyPropertyChanged("OSC")
	End Set
	End Property

	Private _DebiAuto As Integer
	''' <summary>
	''' Integer at index 43, first of the Integer pair DebiAuto and IPManuell at 43 and 44.
	''' </summary>
	Public Property DebiAuto() As Integer
	Get
		Return _DebiAuto
	End Get
	Set (Value As Integer)
		_DebiAuto = Value
		MyBase.NotifyPropertyChanged("DebiAuto")
	End Set
	End Property

	Private _IPManuell As Integer
	''' <summary>
	''' Integer at index 44. Index 45 that follows is ExpoVit, a Long.
	''' </summary>
	Public Property IPManuell() As Integer
	Get
		Return _IPManuell
	End Get
	Set (Value As Integer)
		_IPManuell = Value
		MyBase.NotifyPropertyChanged("IPManuell")
	End Set
	End Property

	Private _ExpoVit As Long
	''' <summary>
	''' Long at index 45, the only Long between the Integer flags around it.
	''' </summary>
	Public Property ExpoVit() As Long
	Get
		Return _ExpoVit
	End Get
	Set (Value As Long)
		_ExpoVit = Value
		MyBase.NotifyPropertyChanged("ExpoVit")
	End Set
	End Property

	Private _PWDTemp As String
	''' <summary>
	''' Text at index 46, stored and written back as plain quoted text like the other strings.
	''' </summary>
	Public Property PWDTemp() As String
	Get
		Return _PWDTemp
	End Get
	Set (Value As String)
		_PWDTemp = Value
		MyBase.NotifyPropertyChanged("PWDTemp")
	End Set
	End Property

	Private _PreisgruppenJN As Integer
	''' <summary>
	''' Integer at index 47. PreisgruppenJN, PreislisteJN, LogistikJN and ChargenJN occupy 47 to 50
	''' in that order.
	''' </summary>
	Public Property PreisgruppenJN() As Integer
	Get
		Return _PreisgruppenJN
	End Get
	Set (Value As Integer)
		_PreisgruppenJN = Value
		MyBase.NotifyPropertyChanged("PreisgruppenJN")
	End Set
	End Property

	Private _PreislisteJN As Integer
	Public Property PreislisteJN() As Integer
	Get
		Return _PreislisteJN
	End Get
	Set (Value As Integer)
		_PreislisteJN = Value
		MyBase.NotifyPropertyChanged("PreislisteJN")
	End Set
	End Property

	Private _LogistikJN As Integer
	Public Property LogistikJN() As Integer
	Get
		Return _LogistikJN
	End Get
	Set (Value As Integer)
		_LogistikJN = Value
		MyBase.NotifyPropertyChanged("LogistikJN")
	End Set
	End Property

	Private _ChargenJN As Integer
	''' <summary>
	''' Integer at index 50. A second member, ChargenJN2, sits at index 118 and is read and written
	''' independently.
	''' </summary>
	Public Property ChargenJN() As Integer
	Get
		Return _ChargenJN
	End Get
	Set (Value As Integer)
		_ChargenJN = Value
		MyBase.NotifyPropertyChanged("ChargenJN")
	End Set
	End Property

	Private _Beleg1Zusatz As String
	''' <summary>
	''' Text at index 51, breaking the run of Integer columns in the positional order.
	''' </summary>
	Public Property Beleg1Zusatz() As String
	Get
		Return _Beleg1Zusatz
	End Get
	Set (Value As String)
		_Beleg1Zusatz = Value
		MyBase.NotifyPropertyChanged("Beleg1Zusatz")
	End Set
	End Property

	Private _PreismatrixJN As Integer
	''' <summary>
	''' Integer at index 52, immediately before the Opt series.
	''' </summary>
	Public Property PreismatrixJN() As Integer
	Get
		Return _PreismatrixJN
	End Get
	Set (Value As Integer)
		_PreismatrixJN = Value
		MyBase.NotifyPropertyChanged("PreismatrixJN")
	End Set
	End Property

	Private _Opt1JN As Integer
	''' <summary>
	''' Opt1JN to Opt4JN sit at indexes 53 to 56. Provisionsnummer at 57 then interrupts the series
	''' before Opt5JN at 58. The positional reads in Getfirmaemis, the constructor's parameters and
	''' the INSERT column list all follow this same order.
	''' </summary>
	Public Property Opt1JN() As Integer
	Get
		Return _Opt1JN
	End Get
	Set (Value As Integer)
		_Opt1JN = Value
		MyBase.NotifyPropertyChanged("Opt1JN")
	End Set
	End Property

	Private _Opt2JN As Integer
	Public Property Opt2JN() As Integer
	Get
		Return _Opt2JN
	End Get
	Set (Value As Integer)
		_Opt2JN = Value
		MyBase.NotifyPropertyChanged("Opt2JN")
	End Set
	End Property

	Private _Opt3JN As Integer
	Public Property Opt3JN() As Integer
	Get
		Return _Opt3JN
	End Get
	Set (Value As Integer)
		_Opt3JN = Value
		MyBase.NotifyPropertyChanged("Opt3JN")
	End Set
	End Property

	Private _Opt4JN As Integer
	Public Property Opt4JN() As Integer
	Get
		Return _Opt4JN
	End Get
	Set (Value As Integer)
		_Opt4JN = Value
		MyBase.NotifyPropertyChanged("Opt4JN")
	End Set
	End Property

	Private _Provisionsnummer As Long
	''' <summary>
	''' Long at index 57, placed between Opt4JN and Opt5JN. Its CType conversion is to Long, while
	''' its neighbours convert to Integer.
	''' </summary>
	Public Property Provisionsnummer() As Long
	Get
		Return _Provisionsnummer
	End Get
	Set (Value As Long)
		_Provisionsnummer = Value
		MyBase.NotifyPropertyChanged("Provisionsnummer")
	End Set
	End Property

	Private _Opt5JN As Integer
	''' <summary>
	''' Opt5JN to Opt10JN occupy indexes 58 to 63 contiguously.
	''' </summary>
	Public Property Opt5JN() As Integer
	Get
		Return _Opt5JN
	End Get
	Set (Value As Integer)
		_Opt5JN = Value
		MyBase.NotifyPropertyChanged("Opt5JN")
	End Set
	End Property

	Private _Opt6JN As Integer
	Public Property Opt6JN() As Integer
	Get
		Return _Opt6JN
	End Get
	Set (Value As Integer)
		_Opt6JN = Value
		MyBase.NotifyPropertyChanged("Opt6JN")
	End Set
	End Property

	Private _Opt7JN As Integer
	Public Property Opt7JN() As Integer
	Get
		Return _Opt7JN
	End Get
	Set (Value As Integer)
		_Opt7JN = Value
		MyBase.NotifyPropertyChanged("Opt7JN")
	End Set
	End Property

	Private _Opt8JN As Integer
	Public Property Opt8JN() As Integer
	Get
		Return _Opt8JN
	End Get
	Set (Value As Integer)
		_Opt8JN = Value
		MyBase.NotifyPropertyChanged("Opt8JN")
	End Set
	End Property

	Private _Opt9JN As Integer
	Public Property Opt9JN() As Integer
	Get
		Return _Opt9JN
	End Get
	Set (Value As Integer)
		_Opt9JN = Value
		MyBase.NotifyPropertyChanged("Opt9JN")
	End Set
	End Property

	Private _Opt10JN As Integer
	''' <summary>
	''' Last of the first Opt block at index 63. The series resumes with Opt11JN at index 81.
	''' </summary>
	Public Property Opt10JN() As Integer
	Get
		Return _Opt10JN
	End Get
	Set (Value As Integer)
		_Opt10JN = Value
		MyBase.NotifyPropertyChanged("Opt10JN")
	End Set
	End Property

	Private _KdnArt1 As String
	''' <summary>
	''' Text at index 64, first of KdnArt1 to KdnArt3 at 64 to 66. KdnArt4 to KdnArt6 follow much
	''' later at 78 to 80.
	''' </summary>
	Public Property KdnArt1() As String
	Get
		Return _KdnArt1
	End Get
	Set (Value As String)
		_KdnArt1 = Value
		MyBase.NotifyPropertyChanged("KdnArt1")
	End Set
	End Property

	Private _KdnArt2 As String
	Public Property KdnArt2() As String
	Get
		Return _KdnArt2
	End Get
	Set (Value As String)
		_KdnArt2 = Value
		MyBase.NotifyPropertyChanged("KdnArt2")
	End Set
	End Property

	Private _KdnArt3 As String
	Public Property KdnArt3() As String
	Get
		Return _KdnArt3
	End Get
	Set (Value As String)
		_KdnArt3 = Value
		MyBase.NotifyPropertyChanged("KdnArt3")
	End Set
	End Property

	Private _KTelServer As String
	''' <summary>
	''' Text at index 67, written quoted.
	''' </summary>
	Public Property KTelServer() As String
	Get
		Return _KTelServer
	End Get
	Set (Value As String)
		_KTelServer = Value
		MyBase.NotifyPropertyChanged("KTelServer")
	End Set
	End Property

	Private _KTelServerPort As String
	''' <summary>
	''' The port is kept as String, so Update writes it quoted, for example '8080', and no numeric
	''' range is checked here.
	''' </summary>
	Public Property KTelServerPort() As String
	Get
		Return _KTelServerPort
	End Get
	Set (Value As String)
		_KTelServerPort = Value
		MyBase.NotifyPropertyChanged("KTelServerPort")
	End Set
	End Property

	Private _Zahlungsbedingungen As String
	''' <summary>
	''' Text at index 69, first of three condition and delivery text columns at 69 to 71.
	''' </summary>
	Public Property Zahlungsbedingungen() As String
	Get
		Return _Zahlungsbedingungen
	End Get
	Set (Value As String)
		_Zahlungsbedingungen = Value
		MyBase.NotifyPropertyChanged("Zahlungsbedingungen")
	End Set
	End Property

	Private _Lieferbedingungen As String
	Public Property Lieferbedingungen() As String
	Get
		Return _Lieferbedingungen
	End Get
	Set (Value As String)
		_Lieferbedingungen = Value
		MyBase.NotifyPropertyChanged("Lieferbedingungen")
	End Set
	End Property

	Private _Lieferart As String
	Public Property Lieferart() As String
	Get
		Return _Lieferart
	End Get
	Set (Value As String)
		_Lieferart = Value
		MyBase.NotifyPropertyChanged("Lieferart")
	End Set
	End Property

	Private _StartGeschäftsJahr As String
	''' <summary>
	''' The name contains an umlaut. The switch matches "STARTGESCHÄFTSJAHR", which String.ToUpper
	''' produces from this spelling, and the reader lookup, the INSERT and the UPDATE all carry the
	''' umlaut in the column name.
	''' </summary>
	Public Property StartGeschäftsJahr() As String
	Get
		Return _StartGeschäftsJahr
	End Get
	Set (Value As String)
		_StartGeschäftsJahr = Value
		MyBase.NotifyPropertyChanged("StartGeschäftsJahr")
	End Set
	End Property

	Private _LagerFlagJN As String
	''' <summary>
	''' Unlike the other JN members, this one is String: it is read with ToString and written
	''' quoted. A caller comparing it needs text, for example "1", not the Integer 1.
	''' </summary>
	Public Property LagerFlagJN() As String
	Get
		Return _LagerFlagJN
	End Get
	Set (Value As String)
		_LagerFlagJN = Value
		MyBase.NotifyPropertyChanged("LagerFlagJN")
	End Set
	End Property

	Private _LetzteMonatsSich As String
	''' <summary>
	''' Text at index 74, quoted on write.
	''' </summary>
	Public Property LetzteMonatsSich() As String
	Get
		Return _LetzteMonatsSich
	End Get
	Set (Value As String)
		_LetzteMonatsSich = Value
		MyBase.NotifyPropertyChanged("LetzteMonatsSich")
	End Set
	End Property

	Private _TeilOrtJN As Integer
	''' <summary>
	''' Integer at index 75, followed by ProjektNoAutoJN at 76 with the same handling.
	''' </summary>
	Public Property TeilOrtJN() As Integer
	Get
		Return _TeilOrtJN
	End Get
	Set (Value As Integer)
		_TeilOrtJN = Value
		MyBase.NotifyPropertyChanged("TeilOrtJN")
	End Set
	End Property

	Private _ProjektNoAutoJN As Integer
	Public Property ProjektNoAutoJN() As Integer
	Get
		Return _ProjektNoAutoJN
	End Get
	Set (Value As Integer)
		_ProjektNoAutoJN = Value
		MyBase.NotifyPropertyChanged("ProjektNoAutoJN")
	End Set
	End Property

	Private _DELNotiz As Double
	''' <summary>
	''' The only Double member. Getfirmaemis converts it with CType to Double, and Update formats it
	''' through SqlZahl rather than plain concatenation, unlike every Long and Integer member.
	''' </summary>
	Public Property DELNotiz() As Double
	Get
		Return _DELNotiz
	End Get
	Set (Value As Double)
		_DELNotiz = Value
		MyBase.NotifyPropertyChanged("DELNotiz")
	End Set
	End Property

	Private _KdnArt4 As String
	''' <summary>
	''' Text at index 78, first of KdnArt4 to KdnArt6 at 78 to 80.
	''' </summary>
	Public Property KdnArt4() As String
	Get
		Return _KdnArt4
	End Get
	Set (Value As String)
		_KdnArt4 = Value
		MyBase.NotifyPropertyChanged("KdnArt4")
	End Set
	End Property

	Private _KdnArt5 As String
	Public Property KdnArt5() As String
	Get
		Return _KdnArt5
	End Get
	Set (Value As String)
		_KdnArt5 = Value
		MyBase.NotifyPropertyChanged("KdnArt5")
	End Set
	End Property

	Private _KdnArt6 As String
	Public Property KdnArt6() As String
	Get
		Return _KdnArt6
	End Get
	Set (Value As String)
		_KdnArt6 = Value
		MyBase.NotifyPropertyChanged("KdnArt6")
	End Set
	End Property

	Private _Opt11JN As Integer
	''' <summary>
	''' Opt11JN to Opt20JN occupy indexes 81 to 90 without interruption, all Integer.
	''' </summary>
	Public Property Opt11JN() As Integer
	Get
		Return _Opt11JN
	End Get
	Set (Value As Integer)
		_Opt11JN = Value
		MyBase.NotifyPropertyChanged("Opt11JN")
	End Set
	End Property

	Private _Opt12JN As Integer
	Public Property Opt12JN() As Integer
	Get
		Return _Opt12JN
	End Get
	Set (Value As Integer)
		_Opt12JN = Value
		MyBase.NotifyPropertyChanged("Opt12JN")
	End Set
	End Property

	Private _Opt13JN As Integer
	Public Property Opt13JN() As Integer
	Get
		Return _Opt13JN
	End Get
	Set (Value As Integer)
		_Opt13JN = Value
		MyBase.NotifyPropertyChanged("Opt13JN")
	End Set
	End Property

	Private _Opt14JN As Integer
	Public Property Opt14JN() As Integer
	Get
		Return _Opt14JN
	End Get
	Set (Value As Integer)
		_Opt14JN = Value
		MyBase.NotifyPropertyChanged("Opt14JN")
	End Set
	End Property

	Private _Opt15JN As Integer
	Public Property Opt15JN() As Integer
	Get
		Return _Opt15JN
	End Get
	Set (Value As Integer)
		_Opt15JN = Value
		MyBase.NotifyPropertyChanged("Opt15JN")
	End Set
	End Property

	Private _Opt16JN As Integer
	Public Property Opt16JN() As Integer
	Get
		Return _Opt16JN
	End Get
	Set (Value As Integer)
		_Opt16JN = Value
		MyBase.NotifyPropertyChanged("Opt16JN")
	End Set
	End Property

	Private _Opt17JN As Integer
	Public Property Opt17JN() As Integer
	Get
		Return _Opt17JN
	End Get
	Set (Value As Integer)
		_Opt17JN = Value
		MyBase.NotifyPropertyChanged("Opt17JN")
	End Set
	End Property

	Private _Opt18JN As Integer
	Public Property Opt18JN() As Integer
	Get
		Return _Opt18JN
	End Get
	Set (Value As Integer)
		_Opt18JN = Value
		MyBase.NotifyPropertyChanged("Opt18JN")
	End Set
	End Property

	Private _Opt19JN As Integer
	Public Property Opt19JN() As Integer
	Get
		Return _Opt19JN
	End Get
	Set (Value As Integer)
		_Opt19JN = Value
		MyBase.NotifyPropertyChanged("Opt19JN")
	End Set
	End Property

	Private _Opt20JN As Integer
	''' <summary>
	''' Last of the second Opt block at index 90. The block is followed by the Long AGGültigBis.
	''' </summary>
	Public Property Opt20JN() As Integer
	Get
		Return _Opt20JN
	End Get
	Set (Value As Integer)
		_Opt20JN = Value
		MyBase.NotifyPropertyChanged("Opt20JN")
	End Set
	End Property

	Private _AGGültigBis As Long
	''' <summary>
	''' Long at index 91. The upper-cased switch label is "AGGÜLTIGBIS", which matches what
	''' String.ToUpper makes of the field list under the current culture.
	''' </summary>
	Public Property AGGültigBis() As Long
	Get
		Return _AGGültigBis
	End Get
	Set (Value As Long)
		_AGGültigBis = Value
		MyBase.NotifyPropertyChanged("AGGültigBis")
	End Set
	End Property

	Private _EmailDateiEM As String
	''' <summary>
	''' First of eight text members EmailDateiEM to EmailDateiGS at indexes 92 to 99, all written
	''' through SqlText.
	''' </summary>
	Public Property EmailDateiEM() As String
	Get
		Return _EmailDateiEM
	End Get
	Set (Value As String)
		_EmailDateiEM = Value
		MyBase.NotifyPropertyChanged("EmailDateiEM")
	End Set
	End Property

	Private _EmailDateiAB As String
	Public Property EmailDateiAB() As String
	Get
		Return _EmailDateiAB
	End Get
	Set (Value As String)
		_EmailDateiAB = Value
		MyBase.NotifyPropertyChanged("EmailDateiAB")
	End Set
	End Property

	Private _EmailDateiLS As String
	Public Property EmailDateiLS() As String
	Get
		Return _EmailDateiLS
	End Get
	Set (Value As String)
		_EmailDateiLS = Value
		MyBase.NotifyPropertyChanged("EmailDateiLS")
	End Set
	End Property

	Private _EmailDateiMA As String
	Public Property EmailDateiMA() As String
	Get
		Return _EmailDateiMA
	End Get
	Set (Value As String)
		_EmailDateiMA = Value
		MyBase.NotifyPropertyChanged("EmailDateiMA")
	End Set
	End Property

	Private _EmailDateiAN As String
	Public Property EmailDateiAN() As String
	Get
		Return _EmailDateiAN
	End Get
	Set (Value As String)
		_EmailDateiAN = Value
		MyBase.NotifyPropertyChanged("EmailDateiAN")
	End Set
	End Property

	Private _EmailDateiRE As String
	Public Property EmailDateiRE() As String
	Get
		Return _EmailDateiRE
	End Get
	Set (Value As String)
		_EmailDateiRE = Value
		MyBase.NotifyPropertyChanged("EmailDateiRE")
	End Set
	End Property

	Private _EmailDateiBE As String
	Public Property EmailDateiBE() As String
	Get
		Return _EmailDateiBE
	End Get
	Set (Value As String)
		_EmailDateiBE = Value
		MyBase.NotifyPropertyChanged("EmailDateiBE")
	End Set
	End Property

	Private _EmailDateiGS As String
	''' <summary>
	''' Last of the EmailDatei block at index 99. Template1 and Template2 follow at 100 and 101.
	''' </summary>
	Public Property EmailDateiGS() As String
	Get
		Return _EmailDateiGS
	End Get
	Set (Value As String)
		_EmailDateiGS = Value
		MyBase.NotifyPropertyChanged("EmailDateiGS")
	End Set
	End Property

	Private _Template1 As String
	''' <summary>
	''' Text at index 100, read with ToString and written quoted.
	''' </summary>
	Public Property Template1() As String
	Get
		Return _Template1
	End Get
	Set (Value As String)
		_Template1 = Value
		MyBase.NotifyPropertyChanged("Template1")
	End Set
	End Property

	Private _Template2 As String
	Public Property Template2() As String
	Get
		Return _Template2
	End Get
	Set (Value As String)
		_Template2 = Value
		MyBase.NotifyPropertyChanged("Template2")
	End Set
	End Property

	Private _FIBUSollKontoNummer2 As Long
	''' <summary>
	''' Long at index 102, the second Soll account column, separated from the first at index 27.
	''' </summary>
	Public Property FIBUSollKontoNummer2() As Long
	Get
		Return _FIBUSollKontoNummer2
	End Get
	Set (Value As Long)
		_FIBUSollKontoNummer2 = Value
		MyBase.NotifyPropertyChanged("FIBUSollKontoNummer2")
	End Set
	End Property

	Private _FIBUSollKontoNummer3 As Long
	Public Property FIBUSollKontoNummer3() As Long
	Get
		Return _FIBUSollKontoNummer3
	End Get
	Set (Value As Long)
		_FIBUSollKontoNummer3 = Value
		MyBase.NotifyPropertyChanged("FIBUSollKontoNummer3")
	End Set
	End Property

	Private _EmailZusatzE As String
	''' <summary>
	''' Text at index 104, distinct from EmailZusatz at index 30.
	''' </summary>
	Public Property EmailZusatzE() As String
	Get
		Return _EmailZusatzE
	End Get
	Set (Value As String)
		_EmailZusatzE = Value
		MyBase.NotifyPropertyChanged("EmailZusatzE")
	End Set
	End Property

	Private _AbMahnStufe As String
	''' <summary>
	''' Held as String at index 105, so Update writes it quoted.
	''' </summary>
	Public Property AbMahnStufe() As String
	Get
		Return _AbMahnStufe
	End Get
	Set (Value As String)
		_AbMahnStufe = Value
		MyBase.NotifyPropertyChanged("AbMahnStufe")
	End Set
	End Property

	Private _AkontoRngNr As Long
	''' <summary>
	''' A single Long at index 106, separate from the ten AkontoRngNr0 to AkontoRngNr9 columns at
	''' 119 to 128.
	''' </summary>
	Public Property AkontoRngNr() As Long
	Get
		Return _AkontoRngNr
	End Get
	Set (Value As Long)
		_AkontoRngNr = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr")
	End Set
	End Property

	Private _TStamp As Date
	''' <summary>
	''' Read with the reader's GetDateTime by column name rather than CType. The column lists of
	''' Update's INSERT and UPDATE do not contain TStamp, so a value assigned here is never written
	''' to the database by this class.
	''' </summary>
	Public Property TStamp() As Date
	Get
		Return _TStamp
	End Get
	Set (Value As Date)
		_TStamp = Value
		MyBase.NotifyPropertyChanged("TStamp")
	End Set
	End Property

	Private _Opt21JN As Integer
	''' <summary>
	''' Opt21JN to Opt30JN occupy indexes 108 to 117 contiguously, directly after TStamp at 107.
	''' </summary>
	Public Property Opt21JN() As Integer
	Get
		Return _Opt21JN
	End Get
	Set (Value As Integer)
		_Opt21JN = Value
		MyBase.NotifyPropertyChanged("Opt21JN")
	End Set
	End Property

	Private _Opt22JN As Integer
	Public Property Opt22JN() As Integer
	Get
		Return _Opt22JN
	End Get
	Set (Value As Integer)
		_Opt22JN = Value
		MyBase.NotifyPropertyChanged("Opt22JN")
	End Set
	End Property

	Private _Opt23JN As Integer
	Public Property Opt23JN() As Integer
	Get
		Return _Opt23JN
	End Get
	Set (Value As Integer)
		_Opt23JN = Value
		MyBase.NotifyPropertyChanged("Opt23JN")
	End Set
	End Property

	Private _Opt24JN As Integer
	Public Property Opt24JN() As Integer
	Get
		Return _Opt24JN
	End Get
	Set (Value As Integer)
		_Opt24JN = Value
		MyBase.NotifyPropertyChanged("Opt24JN")
	End Set
	End Property

	Private _Opt25JN As Integer
	Public Property Opt25JN() As Integer
	Get
		Return _Opt25JN
	End Get
	Set (Value As Integer)
		_Opt25JN = Value
		MyBase.NotifyPropertyChanged("Opt25JN")
	End Set
	End Property

	Private _Opt26JN As Integer
	Public Property Opt26JN() As Integer
	Get
		Return _Opt26JN
	End Get
	Set (Value As Integer)
		_Opt26JN = Value
		MyBase.NotifyPropertyChanged("Opt26JN")
	End Set
	End Property

	Private _Opt27JN As Integer
	Public Property Opt27JN() As Integer
	Get
		Return _Opt27JN
	End Get
	Set (Value As Integer)
		_Opt27JN = Value
		MyBase.NotifyPropertyChanged("Opt27JN")
	End Set
	End Property

	Private _Opt28JN As Integer
	Public Property Opt28JN() As Integer
	Get
		Return _Opt28JN
	End Get
	Set (Value As Integer)
		_Opt28JN = Value
		MyBase.NotifyPropertyChanged("Opt28JN")
	End Set
	End Property

	Private _Opt29JN As Integer
	Public Property Opt29JN() As Integer
	Get
		Return _Opt29JN
	End Get
	Set (Value As Integer)
		_Opt29JN = Value
		MyBase.NotifyPropertyChanged("Opt29JN")
	End Set
	End Property

	Private _Opt30JN As Integer
	Public Property Opt30JN() As Integer
	Get
		Return _Opt30JN
	End Get
	Set (Value As Integer)
		_Opt30JN = Value
		MyBase.NotifyPropertyChanged("Opt30JN")
	End Set
	End Property

	Private _ChargenJN2 As Integer
	''' <summary>
	''' Integer at index 118, independent of ChargenJN at index 50.
	''' </summary>
	Public Property ChargenJN2() As Integer
	Get
		Return _ChargenJN2
	End Get
	Set (Value As Integer)
		_ChargenJN2 = Value
		MyBase.NotifyPropertyChanged("ChargenJN2")
	End Set
	End Property

	Private _AkontoRngNr0 As Long
	''' <summary>
	''' First of the ten Long members AkontoRngNr0 to AkontoRngNr9 at indexes 119 to 128.
	''' </summary>
	Public Property AkontoRngNr0() As Long
	Get
		Return _AkontoRngNr0
	End Get
	Set (Value As Long)
		_AkontoRngNr0 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr0")
	End Set
	End Property

	Private _AkontoRngNr1 As Long
	Public Property AkontoRngNr1() As Long
	Get
		Return _AkontoRngNr1
	End Get
	Set (Value As Long)
		_AkontoRngNr1 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr1")
	End Set
	End Property

	Private _AkontoRngNr2 As Long
	Public Property AkontoRngNr2() As Long
	Get
		Return _AkontoRngNr2
	End Get
	Set (Value As Long)
		_AkontoRngNr2 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr2")
	End Set
	End Property

	Private _AkontoRngNr3 As Long
	Public Property AkontoRngNr3() As Long
	Get
		Return _AkontoRngNr3
	End Get
	Set (Value As Long)
		_AkontoRngNr3 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr3")
	End Set
	End Property

	Private _AkontoRngNr4 As Long
	Public Property AkontoRngNr4() As Long
	Get
		Return _AkontoRngNr4
	End Get
	Set (Value As Long)
		_AkontoRngNr4 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr4")
	End Set
	End Property

	Private _AkontoRngNr5 As Long
	Public Property AkontoRngNr5() As Long
	Get
		Return _AkontoRngNr5
	End Get
	Set (Value As Long)
		_AkontoRngNr5 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr5")
	End Set
	End Property

	Private _AkontoRngNr6 As Long
	Public Property AkontoRngNr6() As Long
	Get
		Return _AkontoRngNr6
	End Get
	Set (Value As Long)
		_AkontoRngNr6 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr6")
	End Set
	End Property

	Private _AkontoRngNr7 As Long
	Public Property AkontoRngNr7() As Long
	Get
		Return _AkontoRngNr7
	End Get
	Set (Value As Long)
		_AkontoRngNr7 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr7")
	End Set
	End Property

	Private _AkontoRngNr8 As Long
	Public Property AkontoRngNr8() As Long
	Get
		Return _AkontoRngNr8
	End Get
	Set (Value As Long)
		_AkontoRngNr8 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr8")
	End Set
	End Property

	Private _AkontoRngNr9 As Long
	''' <summary>
	''' Last of that series at index 128. The RngNrLadenkasse series follows directly at 129.
	''' </summary>
	Public Property AkontoRngNr9() As Long
	Get
		Return _AkontoRngNr9
	End Get
	Set (Value As Long)
		_AkontoRngNr9 = Value
		MyBase.NotifyPropertyChanged("AkontoRngNr9")
	End Set
	End Property

	Private _RngNrLadenkasse0 As Long
	''' <summary>
	''' First of ten Long members RngNrLadenkasse0 to RngNrLadenkasse9 at indexes 129 to 138, all
	''' written unquoted.
	''' </summary>
	Public Property RngNrLadenkasse0() As Long
	Get
		Return _RngNrLadenkasse0
	End Get
	Set (Value As Long)
		_RngNrLadenkasse0 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse0")
	End Set
	End Property

	Private _RngNrLadenkasse1 As Long
	Public Property RngNrLadenkasse1() As Long
	Get
		Return _RngNrLadenkasse1
	End Get
	Set (Value As Long)
		_RngNrLadenkasse1 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse1")
	End Set
	End Property

	Private _RngNrLadenkasse2 As Long
	Public Property RngNrLadenkasse2() As Long
	Get
		Return _RngNrLadenkasse2
	End Get
	Set (Value As Long)
		_RngNrLadenkasse2 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse2")
	End Set
	End Property

	Private _RngNrLadenkasse3 As Long
	Public Property RngNrLadenkasse3() As Long
	Get
		Return _RngNrLadenkasse3
	End Get
	Set (Value As Long)
		_RngNrLadenkasse3 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse3")
	End Set
	End Property

	Private _RngNrLadenkasse4 As Long
	Public Property RngNrLadenkasse4() As Long
	Get
		Return _RngNrLadenkasse4
	End Get
	Set (Value As Long)
		_RngNrLadenkasse4 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse4")
	End Set
	End Property

	Private _RngNrLadenkasse5 As Long
	Public Property RngNrLadenkasse5() As Long
	Get
		Return _RngNrLadenkasse5
	End Get
	Set (Value As Long)
		_RngNrLadenkasse5 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse5")
	End Set
	End Property

	Private _RngNrLadenkasse6 As Long
	Public Property RngNrLadenkasse6() As Long
	Get
		Return _RngNrLadenkasse6
	End Get
	Set (Value As Long)
		_RngNrLadenkasse6 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse6")
	End Set
	End Property

	Private _RngNrLadenkasse7 As Long
	Public Property RngNrLadenkasse7() As Long
	Get
		Return _RngNrLadenkasse7
	End Get
	Set (Value As Long)
		_RngNrLadenkasse7 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse7")
	End Set
	End Property

	Private _RngNrLadenkasse8 As Long
	Public Property RngNrLadenkasse8() As Long
	Get
		Return _RngNrLadenkasse8
	End Get
	Set (Value As Long)
		_RngNrLadenkasse8 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse8")
	End Set
	End Property

	Private _RngNrLadenkasse9 As Long
	''' <summary>
	''' Last of the RngNrLadenkasse series at index 138. Anpassungsnummer at 139 is text.
	''' </summary>
	Public Property RngNrLadenkasse9() As Long
	Get
		Return _RngNrLadenkasse9
	End Get
	Set (Value As Long)
		_RngNrLadenkasse9 = Value
		MyBase.NotifyPropertyChanged("RngNrLadenkasse9")
	End Set
	End Property

	Private _Anpassungsnummer As String
	''' <summary>
	''' Held as text at index 139 and written quoted.
	''' </summary>
	Public Property Anpassungsnummer() As String
	Get
		Return _Anpassungsnummer
	End Get
	Set (Value As String)
		_Anpassungsnummer = Value
		MyBase.NotifyPropertyChanged("Anpassungsnummer")
	End Set
	End Property

	Private _ReOrgFeld1 As Integer
	''' <summary>
	''' Integer at index 140, read with CType and written as digits.
	''' </summary>
	Public Property ReOrgFeld1() As Integer
	Get
		Return _ReOrgFeld1
	End Get
	Set (Value As Integer)
		_ReOrgFeld1 = Value
		MyBase.NotifyPropertyChanged("ReOrgFeld1")
	End Set
	End Property

	Private _utf8 As Integer
	''' <summary>
	''' The lower-case name is used as written in the notification string, in GetOrdinal("utf8") and
	''' in the SQL column lists. The switch label is the upper-cased "UTF8".
	''' </summary>
	Public Property utf8() As Integer
	Get
		Return _utf8
	End Get
	Set (Value As Integer)
		_utf8 = Value
		MyBase.NotifyPropertyChanged("utf8")
	End Set
	End Property

	Private _ZaehlerIDInUse As Integer
	''' <summary>
	''' Integer at index 142. Update does not consult it when it draws a new Nummer from ZählerID.
	''' </summary>
	Public Property ZaehlerIDInUse() As Integer
	Get
		Return _ZaehlerIDInUse
	End Get
	Set (Value As Integer)
		_ZaehlerIDInUse = Value
		MyBase.NotifyPropertyChanged("ZaehlerIDInUse")
	End Set
	End Property

	Private _OP1 As String
	Public Property OP1() As String
	Get
		Return _OP1
	End Get
	Set (Value As String)
		_OP1 = Value
		MyBase.NotifyPropertyChanged("OP1")
	End Set
	End Property

	Private _OP2 As String
	Public Property OP2() As String
	Get
		Return _OP2
	End Get
	Set (Value As String)
		_OP2 = Value
		MyBase.NotifyPropertyChanged("OP2")
	End Set
	End Property

	Private _tempbestand As Integer
	''' <summary>
	''' Lower-case name at index 145. It is matched as "TEMPBESTAND" in the switch and read as
	''' "tempbestand" by name.
	''' </summary>
	Public Property tempbestand() As Integer
	Get
		Return _tempbestand
	End Get
	Set (Value As Integer)
		_tempbestand = Value
		MyBase.NotifyPropertyChanged("tempbestand")
	End Set
	End Property

	Private _Lizenz As String
	''' <summary>
	''' Text at index 146, quoted on write.
	''' </summary>
	Public Property Lizenz() As String
	Get
		Return _Lizenz
	End Get
	Set (Value As String)
		_Lizenz = Value
		MyBase.NotifyPropertyChanged("Lizenz")
	End Set
	End Property

	Private _Validate As String
	''' <summary>
	''' Last column, at index 147, and last in both the INSERT and UPDATE lists. A column added to
	''' the table needs matching entries in the positional reads, the switch, the constructor, the
	''' INSERT columns and values, and the UPDATE SET list.
	''' </summary>
	Public Property Validate() As String
	Get
		Return _Validate
	End Get
	Set (Value As String)
		_Validate = Value
		MyBase.NotifyPropertyChanged("Validate")
	End Set
	End Property

#End Region

#Region "Methods"
	''' <summary>
	''' Runs one SELECT on firmaemis and returns one new firmaemis per result row in an
	''' ObservableCollection. sFelder is either "*" or a comma-separated column list placed verbatim
	''' in the SELECT. WhereBediengung is placed verbatim after WHERE, or left out when empty. The
	''' instance this is called on is not changed: only the new records receive values, and each
	''' gets Datenbank assigned.
	''' </summary>
	Public Function Getfirmaemis(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of firmaemis)
	' Reassigned for every row, so each item added to the collection is a distinct object.
	Dim objRecord As firmaemis
	Dim collRecords As New System.Collections.ObjectModel.ObservableCollection(Of firmaemis)
	altatecClient.Init(Nothing)

	Dim sSQL As String = String.Empty

	' Upper-cases before removing the "FIRMAEMIS." prefix, so "firmaemis.FB1" and "FirmaEmis.FB1"
	' both reduce to "FB1". For example, "firmaemis.Nummer, fb1" becomes the elements "NUMMER" and
	' " FB1", and Trim in the Select Case later removes the leading space. Only this array is
	' upper-cased; the SELECT still uses sFelder as passed. A Nothing sFelder throws here, before
	' any SQL is sent.
	Dim sField() As String = Split(sFelder.ToUpper().Replace("FIRMAEMIS.", ""), ",")

	' Only the exact text "*" is tested here. The read loop uses the same test, so " *" or
	' "firmaemis.*" fall to the field-list path. There the element "*", left after prefix removal,
	' matches no case, and every record keeps its constructor defaults.
	If sFelder = "*" Then
		' In VB a Nothing string compares equal to String.Empty with =, so a Nothing
		' WhereBediengung also produces a statement without WHERE.
		If WhereBediengung = String.Empty Then
			sSQL = "SELECT * FROM firmaemis;"
		Else
			sSQL = String.Format("SELECT * FROM firmaemis WHERE {0}; ", WhereBediengung)
		End If
	Else
		If WhereBediengung = String.Empty Then
			sSQL = String.Format("SELECT {0} FROM firmaemis;", sFelder)
		Else
			sSQL = String.Format("SELECT {0} FROM firmaemis WHERE {1}; ", sFelder, WhereBediengung)
		End If
	End If

	' This assignment replaces the sSQL built above in every case, so the statement sent is always
	' "SELECT " plus sFelder plus " FROM firmaemis", followed by the WHERE clause when a condition
	' is given. For "*" this is the same text the first branch built. For example, sFelder
	' "Nummer, FB1" with WhereBediengung "Nummer = 5" gives "SELECT Nummer, FB1 FROM firmaemis
	' WHERE Nummer = 5; ".
	If WhereBediengung = String.Empty Then
		sSQL = String.Format("SELECT {0} FROM firmaemis;", sFelder)
	Else
		sSQL = String.Format("SELECT {0} FROM firmaemis WHERE {1}; ", sFelder, WhereBediengung)
	End If

	' The Using block disposes the container returned by GetContainer after the last row, and also
	' when a conversion inside the loop throws. On a throw, the partly filled collection is not
	' returned to the caller.
	Using DB As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
		' With no rows the loop is skipped, and the empty collection created at the start is
		' returned, not Nothing.
		If DB.Reader.HasRows = True Then
			Do While DB.Reader.Read()
				' Each row starts from the parameterless constructor, so Nummer is -1 until the
				' Nummer column is read. A field list that omits Nummer returns records whose
				' Nummer is -1. On its insert path, Update replaces that -1 with a new number from
				' ZählerID.
				objRecord = New firmaemis()

				' All-columns path: it tests NULL by position 0 to 147 but reads each value by
				' column name. It therefore assumes the table's column order matches this list
				' exactly. If a column is added in the middle of the table, every IsDBNull from
				' that point checks a different column than the one read. Values are assigned
				' through the setters, so each assignment raises NotifyPropertyChanged on the new
				' record.
				If sFelder = "*" Then
					' NULL columns are skipped and keep the constructor default: -1 for Nummer, 0
					' for the other numeric members and Nothing for text.
					If DB.Reader.IsDBNull(0) = False Then objRecord.Nummer = CType(DB.Reader.Item("Nummer"), Long)
					' ToString keeps the text as stored, so an empty string in the database stays
					' "", which differs from the Nothing left by a NULL.
					If DB.Reader.IsDBNull(1) = False Then objRecord.FB1 = DB.Reader.Item("FB1").ToString
					If DB.Reader.IsDBNull(2) = False Then objRecord.FB2 = DB.Reader.Item("FB2").ToString
					If DB.Reader.IsDBNull(3) = False Then objRecord.Strasse = DB.Reader.Item("Strasse").ToString
					If DB.Reader.IsDBNull(4) = False Then objRecord.PLZ = DB.Reader.Item("PLZ").ToString
					If DB.Reader.IsDBNull(5) = False Then objRecord.Ort = DB.Reader.Item("Ort").ToString
					If DB.Reader.IsDBNull(6) = False Then objRecord.Telefon = DB.Reader.Item("Telefon").ToString
					If DB.Reader.IsDBNull(7) = False Then objRecord.Telefax = DB.Reader.Item("Telefax").ToString
					If DB.Reader.IsDBNull(8) = False Then objRecord.EMail = DB.Reader.Item("EMail").ToString
					If DB.Reader.IsDBNull(9) = False Then objRecord.URL = DB.Reader.Item("URL").ToString
					' CType from the boxed reader value goes through VB's runtime conversion. Any
					' numeric column type within Long range converts, while a value outside that
					' range raises an OverflowException.
					If DB.Reader.IsDBNull(10) = False Then objRecord.Rechnungsnummer0 = CType(DB.Reader.Item("Rechnungsnummer0"), Long)
					If DB.Reader.IsDBNull(11) = False Then objRecord.Rechnungsnummer1 = CType(DB.Reader.Item("Rechnungsnummer1"), Long)
					If DB.Reader.IsDBNull(12) = False Then objRecord.Rechnungsnummer2 = CType(DB.Reader.Item("Rechnungsnummer2"), Long)
					If DB.Reader.IsDBNull(13) = False Then objRecord.Rechnungsnummer3 = CType(DB.Reader.Item("Rechnungsnummer3"), Long)
					If DB.Reader.IsDBNull(14) = False Then objRecord.Rechnungsnummer4 = CType(DB.Reader.Item("Rechnungsnummer4"), Long)
					If DB.Reader.IsDBNull(15) = False Then objRecord.Rechnungsnummer5 = CType(DB.Reader.Item("Rechnungsnummer5"), Long)
					If DB.Reader.IsDBNull(16) = False Then objRecord.Rechnungsnummer6 = CType(DB.Reader.Item("Rechnungsnummer6"), Long)
					If DB.Reader.IsDBNull(17) = False Then objRecord.Rechnungsnummer7 = CType(DB.Reader.Item("Rechnungsnummer7"), Long)
					If DB.Reader.IsDBNull(18) = False Then objRecord.Rechnungsnummer8 = CType(DB.Reader.Item("Rechnungsnummer8"), Long)
					If DB.Reader.IsDBNull(19) = False Then objRecord.Rechnungsnummer9 = CType(DB.Reader.Item("Rechnungsnummer9"), Long)
					If DB.Reader.IsDBNull(20) = False Then objRecord.PinBoard = DB.Reader.Item("PinBoard").ToString
					If DB.Reader.IsDBNull(21) = False Then objRecord.USTID = DB.Reader.Item("USTID").ToString
					If DB.Reader.IsDBNull(22) = False Then objRecord.Version = DB.Reader.Item("Version").ToString
					' First Integer conversion in the list. Here the target is Integer, so a
					' stored value above 2147483647 overflows even though the Long columns nearby
					' would accept it.
					If DB.Reader.IsDBNull(23) = False Then objRecord.SicherheitsStufeAuftrag = CType(DB.Reader.Item("SicherheitsStufeAuftrag"), Integer)
					If DB.Reader.IsDBNull(24) = False Then objRecord.SicherheitsStufeBestell = CType(DB.Reader.Item("SicherheitsStufeBestell"), Integer)
					If DB.Reader.IsDBNull(25) = False Then objRecord.SicherheitsStufeAngebot = CType(DB.Reader.Item("SicherheitsStufeAngebot"), Integer)
					If DB.Reader.IsDBNull(26) = False Then objRecord.FIBUBelegnummer = CType(DB.Reader.Item("FIBUBelegnummer"), Long)
					If DB.Reader.IsDBNull(27) = False Then objRecord.FIBUSollKontoNummer = CType(DB.Reader.Item("FIBUSollKontoNummer"), Long)
					If DB.Reader.IsDBNull(28) = False Then objRecord.FIBUHabenKontoNummer = CType(DB.Reader.Item("FIBUHabenKontoNummer"), Long)
					If DB.Reader.IsDBNull(29) = False Then objRecord.ProformaRngNr = CType(DB.Reader.Item("ProformaRngNr"), Long)
					If DB.Reader.IsDBNull(30) = False Then objRecord.EmailZusatz = DB.Reader.Item("EmailZusatz").ToString
					If DB.Reader.IsDBNull(31) = False Then objRecord.EUC = DB.Reader.Item("EUC").ToString
					If DB.Reader.IsDBNull(32) = False Then objRecord.Steuernummer = DB.Reader.Item("Steuernummer").ToString
					If DB.Reader.IsDBNull(33) = False Then objRecord.Bank = DB.Reader.Item("Bank").ToString
					If DB.Reader.IsDBNull(34) = False Then objRecord.Logo = CType(DB.Reader.Item("Logo"), Integer)
					If DB.Reader.IsDBNull(35) = False Then objRecord.Land = DB.Reader.Item("Land").ToString
					If DB.Reader.IsDBNull(36) = False Then objRecord.RabattJN = CType(DB.Reader.Item("RabattJN"), Integer)
					If DB.Reader.IsDBNull(37) = False Then objRecord.Sprache1 = DB.Reader.Item("Sprache1").ToString
					If DB.Reader.IsDBNull(38) = False Then objRecord.Sprache2 = DB.Reader.Item("Sprache2").ToString
					If DB.Reader.IsDBNull(39) = False Then objRecord.Sprache3 = DB.Reader.Item("Sprache3").ToString
					If DB.Reader.IsDBNull(40) = False Then objRecord.Sprache4 = DB.Reader.Item("Sprache4").ToString
					If DB.Reader.IsDBNull(41) = False Then objRecord.ImageROOT = DB.Reader.Item("ImageROOT").ToString
					If DB.Reader.IsDBNull(42) = False Then objRecord.OSC = CType(DB.Reader.Item("OSC"), Integer)
					If DB.Reader.IsDBNull(43) = False Then objRecord.DebiAuto = CType(DB.Reader.Item("DebiAuto"), Integer)
					If DB.Reader.IsDBNull(44) = False Then objRecord.IPManuell = CType(DB.Reader.Item("IPManuell"), Integer)
					If DB.Reader.IsDBNull(45) = False Then objRecord.ExpoVit = CType(DB.Reader.Item("ExpoVit"), Long)
					If DB.Reader.IsDBNull(46) = False Then objRecord.PWDTemp = DB.Reader.Item("PWDTemp").ToString
					If DB.Reader.IsDBNull(47) = False Then objRecord.PreisgruppenJN = CType(DB.Reader.Item("PreisgruppenJN"), Integer)
					If DB.Reader.IsDBNull(48) = False Then objRecord.PreislisteJN = CType(DB.Reader.Item("PreislisteJN"), Integer)
					If DB.Reader.IsDBNull(49) = False Then objRecord.LogistikJN = CType(DB.Reader.Item("LogistikJN"), Integer)
					If DB.Reader.IsDBNull(50) = False Then objRecord.ChargenJN = CType(DB.Reader.Item("ChargenJN"), Integer)
					If DB.Reader.IsDBNull(51) = False Then objRecord.Beleg1Zusatz = DB.Reader.Item("Beleg1Zusatz").ToString
					If DB.Reader.IsDBNull(52) = False Then objRecord.PreismatrixJN = CType(DB.Reader.Item("PreismatrixJN"), Integer)
					If DB.Reader.IsDBNull(53) = False Then objRecord.Opt1JN = CType(DB.Reader.Item("Opt1JN"), Integer)
					If DB.Reader.IsDBNull(54) = False Then objRecord.Opt2JN = CType(DB.Reader.Item("Opt2JN"), Integer)
					If DB.Reader.IsDBNull(55) = False Then objRecord.Opt3JN = CType(DB.Reader.Item("Opt3JN"), Integer)
					If DB.Reader.IsDBNull(56) = False Then objRecord.Opt4JN = CType(DB.Reader.Item("Opt4JN"), Integer)
					If DB.Reader.IsDBNull(57) = False Then objRecord.Provisionsnummer = CType(DB.Reader.Item("Provisionsnummer"), Long)
					If DB.Reader.IsDBNull(58) = False Then objRecord.Opt5JN = CType(DB.Reader.Item("Opt5JN"), Integer)
					If DB.Reader.IsDBNull(59) = False Then objRecord.Opt6JN = CType(DB.Reader.Item("Opt6JN"), Integer)
					If DB.Reader.IsDBNull(60) = False Then objRecord.Opt7JN = CType(DB.Reader.Item("Opt7JN"), Integer)
					If DB.Reader.IsDBNull(61) = False Then objRecord.Opt8JN = CType(DB.Reader.Item("Opt8JN"), Integer)
					If DB.Reader.IsDBNull(62) = False Then objRecord.Opt9JN = CType(DB.Reader.Item("Opt9JN"), Integer)
					If DB.Reader.IsDBNull(63) = False Then objRecord.Opt10JN = CType(DB.Reader.Item("Opt10JN"), Integer)
					If DB.Reader.IsDBNull(64) = False Then objRecord.KdnArt1 = DB.Reader.Item("KdnArt1").ToString
					If DB.Reader.IsDBNull(65) = False Then objRecord.KdnArt2 = DB.Reader.Item("KdnArt2").ToString
					If DB.Reader.IsDBNull(66) = False Then objRecord.KdnArt3 = DB.Reader.Item("KdnArt3").ToString
					If DB.Reader.IsDBNull(67) = False Then objRecord.KTelServer = DB.Reader.Item("KTelServer").ToString
					If DB.Reader.IsDBNull(68) = False Then objRecord.KTelServerPort = DB.Reader.Item("KTelServerPort").ToString
					If DB.Reader.IsDBNull(69) = False Then objRecord.Zahlungsbedingungen = DB.Reader.Item("Zahlungsbedingungen").ToString
					If DB.Reader.IsDBNull(70) = False Then objRecord.Lieferbedingungen = DB.Reader.Item("Lieferbedingungen").ToString
					If DB.Reader.IsDBNull(71) = False Then objRecord.Lieferart = DB.Reader.Item("Lieferart").ToString
					If DB.Reader.IsDBNull(72) = False Then objRecord.StartGeschäftsJahr = DB.Reader.Item("StartGeschäftsJahr").ToString
					If DB.Reader.IsDBNull(73) = False Then objRecord.LagerFlagJN = DB.Reader.Item("LagerFlagJN").ToString
					If DB.Reader.IsDBNull(74) = False Then objRecord.LetzteMonatsSich = DB.Reader.Item("LetzteMonatsSich").ToString
					If DB.Reader.IsDBNull(75) = False Then objRecord.TeilOrtJN = CType(DB.Reader.Item("TeilOrtJN"), Integer)
					If DB.Reader.IsDBNull(76) = False Then objRecord.ProjektNoAutoJN = CType(DB.Reader.Item("ProjektNoAutoJN"), Integer)
					' DELNotiz at index 77 is the only column converted to Double.
					If DB.Reader.IsDBNull(77) = False Then objRecord.DELNotiz = CType(DB.Reader.Item("DELNotiz"), Double)
					If DB.Reader.IsDBNull(78) = False Then objRecord.KdnArt4 = DB.Reader.Item("KdnArt4").ToString
					If DB.Reader.IsDBNull(79) = False Then objRecord.KdnArt5 = DB.Reader.Item("KdnArt5").ToString
					If DB.Reader.IsDBNull(80) = False Then objRecord.KdnArt6 = DB.Reader.Item("KdnArt6").ToString
					If DB.Reader.IsDBNull(81) = False Then objRecord.Opt11JN = CType(DB.Reader.Item("Opt11JN"), Integer)
					If DB.Reader.IsDBNull(82) = False Then objRecord.Opt12JN = CType(DB.Reader.Item("Opt12JN"), Integer)
					If DB.Reader.IsDBNull(83) = False Then objRecord.Opt13JN = CType(DB.Reader.Item("Opt13JN"), Integer)
					If DB.Reader.IsDBNull(84) = False Then objRecord.Opt14JN = CType(DB.Reader.Item("Opt14JN"), Integer)
					If DB.Reader.IsDBNull(85) = False Then objRecord.Opt15JN = CType(DB.Reader.Item("Opt15JN"), Integer)
					If DB.Reader.IsDBNull(86) = False Then objRecord.Opt16JN = CType(DB.Reader.Item("Opt16JN"), Integer)
					If DB.Reader.IsDBNull(87) = False Then objRecord.Opt17JN = CType(DB.Reader.Item("Opt17JN"), Integer)
					If DB.Reader.IsDBNull(88) = False Then objRecord.Opt18JN = CType(DB.Reader.Item("Opt18JN"), Integer)
					If DB.Reader.IsDBNull(89) = False Then objRecord.Opt19JN = CType(DB.Reader.Item("Opt19JN"), Integer)
					If DB.Reader.IsDBNull(90) = False Then objRecord.Opt20JN = CType(DB.Reader.Item("Opt20JN"), Integer)
					If DB.Reader.IsDBNull(91) = False Then objRecord.AGGültigBis = CType(DB.Reader.Item("AGGültigBis"), Long)
					If DB.Reader.IsDBNull(92) = False Then objRecord.EmailDateiEM = DB.Reader.Item("EmailDateiEM").ToString
					If DB.Reader.IsDBNull(93) = False Then objRecord.EmailDateiAB = DB.Reader.Item("EmailDateiAB").ToString
					If DB.Reader.IsDBNull(94) = False Then objRecord.EmailDateiLS = DB.Reader.Item("EmailDateiLS").ToString
					If DB.Reader.IsDBNull(95) = False Then objRecord.EmailDateiMA = DB.Reader.Item("EmailDateiMA").ToString
					If DB.Reader.IsDBNull(96) = False Then objRecord.EmailDateiAN = DB.Reader.Item("EmailDateiAN").ToString
					If DB.Reader.IsDBNull(97) = False Then objRecord.EmailDateiRE = DB.Reader.Item("EmailDateiRE").ToString
					If DB.Reader.IsDBNull(98) = False Then objRecord.EmailDateiBE = DB.Reader.Item("EmailDateiBE").ToString
					If DB.Reader.IsDBNull(99) = False Then objRecord.EmailDateiGS = DB.Reader.Item("EmailDateiGS").ToString
					If DB.Reader.IsDBNull(100) = False Then objRecord.Template1 = DB.Reader.Item("Template1").ToString
					If DB.Reader.IsDBNull(101) = False Then objRecord.Template2 = DB.Reader.Item("Template2").ToString
					If DB.Reader.IsDBNull(102) = False Then objRecord.FIBUSollKontoNummer2 = CType(DB.Reader.Item("FIBUSollKontoNummer2"), Long)
					If DB.Reader.IsDBNull(103) = False Then objRecord.FIBUSollKontoNummer3 = CType(DB.Reader.Item("FIBUSollKontoNummer3"), Long)
					If DB.Reader.IsDBNull(104) = False Then objRecord.EmailZusatzE = DB.Reader.Item("EmailZusatzE").ToString
					If DB.Reader.IsDBNull(105) = False Then objRecord.AbMahnStufe = DB.Reader.Item("AbMahnStufe").ToString
					If DB.Reader.IsDBNull(106) = False Then objRecord.AkontoRngNr = CType(DB.Reader.Item("AkontoRngNr"), Long)
					' TStamp at index 107 uses the reader's typed GetDateTime accessor by name
					' instead of CType, so the value must be one the reader can return as a
					' DateTime.
					If DB.Reader.IsDBNull(107) = False Then objRecord.TStamp = DB.Reader.GetDateTime("TStamp")
					If DB.Reader.IsDBNull(108) = False Then objRecord.Opt21JN = CType(DB.Reader.Item("Opt21JN"), Integer)
					If DB.Reader.IsDBNull(109) = False Then objRecord.Opt22JN = CType(DB.Reader.Item("Opt22JN"), Integer)
					If DB.Reader.IsDBNull(110) = False Then objRecord.Opt23JN = CType(DB.Reader.Item("Opt23JN"), Integer)
					If DB.Reader.IsDBNull(111) = False Then objRecord.Opt24JN = CType(DB.Reader.Item("Opt24JN"), Integer)
					If DB.Reader.IsDBNull(112) = False Then objRecord.Opt25JN = CType(DB.Reader.Item("Opt25JN"), Integer)
					If DB.Reader.IsDBNull(113) = False Then objRecord.Opt26JN = CType(DB.Reader.Item("Opt26JN"), Integer)
					If DB.Reader.IsDBNull(114) = False Then objRecord.Opt27JN = CType(DB.Reader.Item("Opt27JN"), Integer)
					If DB.Reader.IsDBNull(115) = False Then objRecord.Opt28JN = CType(DB.Reader.Item("Opt28JN"), Integer)
					If DB.Reader.IsDBNull(116) = False Then objRecord.Opt29JN = CType(DB.Reader.Item("Opt29JN"), Integer)
					If DB.Reader.IsDBNull(117) = False Then objRecord.Opt30JN = CType(DB.Reader.Item("Opt30JN"), Integer)
					If DB.Reader.IsDBNull(118) = False Then objRecord.ChargenJN2 = CType(DB.Reader.Item("ChargenJN2"), Integer)
					If DB.Reader.IsDBNull(119) = False Then objRecord.AkontoRngNr0 = CType(DB.Reader.Item("AkontoRngNr0"), Long)
					If DB.Reader.IsDBNull(120) = False Then objRecord.AkontoRngNr1 = CType(DB.Reader.Item("AkontoRngNr1"), Long)
					If DB.Reader.IsDBNull(121) = False Then objRecord.AkontoRngNr2 = CType(DB.Reader.Item("AkontoRngNr2"), Long)
					If DB.Reader.IsDBNull(122) = False Then objRecord.AkontoRngNr3 = CType(DB.Reader.Item("AkontoRngNr3"), Long)
					If DB.Reader.IsDBNull(123) = False Then objRecord.AkontoRngNr4 = CType(DB.Reader.Item("AkontoRngNr4"), Long)
					If DB.Reader.IsDBNull(124) = False Then objRecord.AkontoRngNr5 = CType(DB.Reader.Item("AkontoRngNr5"), Long)
					If DB.Reader.IsDBNull(125) = False Then objRecord.AkontoRngNr6 = CType(DB.Reader.Item("AkontoRngNr6"), Long)
					If DB.Reader.IsDBNull(126) = False Then objRecord.AkontoRngNr7 = CType(DB.Reader.Item("AkontoRngNr7"), Long)
					If DB.Reader.IsDBNull(127) = False Then objRecord.AkontoRngNr8 = CType(DB.Reader.Item("AkontoRngNr8"), Long)
					If DB.Reader.IsDBNull(128) = False Then objRecord.AkontoRngNr9 = CType(DB.Reader.Item("AkontoRngNr9"), Long)
					If DB.Reader.IsDBNull(129) = False Then objRecord.RngNrLadenkasse0 = CType(DB.Reader.Item("RngNrLadenkasse0"), Long)
					If DB.Reader.IsDBNull(130) = False Then objRecord.RngNrLadenkasse1 = CType(DB.Reader.Item("RngNrLadenkasse1"), Long)
					If DB.Reader.IsDBNull(131) = False Then objRecord.RngNrLadenkasse2 = CType(DB.Reader.Item("RngNrLadenkasse2"), Long)
					If DB.Reader.IsDBNull(132) = False Then objRecord.RngNrLadenkasse3 = CType(DB.Reader.Item("RngNrLadenkasse3"), Long)
					If DB.Reader.IsDBNull(133) = False Then objRecord.RngNrLadenkasse4 = CType(DB.Reader.Item("RngNrLadenkasse4"), Long)
					If DB.Reader.IsDBNull(134) = False Then objRecord.RngNrLadenkasse5 = CType(DB.Reader.Item("RngNrLadenkasse5"), Long)
					If DB.Reader.IsDBNull(135) = False Then objRecord.RngNrLadenkasse6 = CType(DB.Reader.Item("RngNrLadenkasse6"), Long)
					If DB.Reader.IsDBNull(136) = False Then objRecord.RngNrLadenkasse7 = CType(DB.Reader.Item("RngNrLadenkasse7"), Long)
					If DB.Reader.IsDBNull(137) = False Then objRecord.RngNrLadenkasse8 = CType(DB.Reader.Item("RngNrLadenkasse8"), Long)
					If DB.Reader.IsDBNull(138) = False Then objRecord.RngNrLadenkasse9 = CType(DB.Reader.Item("RngNrLadenkasse9"), Long)
					If DB.Reader.IsDBNull(139) = False Then objRecord.Anpassungsnummer = DB.Reader.Item("Anpassungsnummer").ToString
					If DB.Reader.IsDBNull(140) = False Then objRecord.ReOrgFeld1 = CType(DB.Reader.Item("ReOrgFeld1"), Integer)
					If DB.Reader.IsDBNull(141) = False Then objRecord.utf8 = CType(DB.Reader.Item("utf8"), Integer)
					If DB.Reader.IsDBNull(142) = False Then objRecord.ZaehlerIDInUse = CType(DB.Reader.Item("ZaehlerIDInUse"), Integer)
					If DB.Reader.IsDBNull(143) = False Then objRecord.OP1 = DB.Reader.Item("OP1").ToString
					If DB.Reader.IsDBNull(144) = False Then objRecord.OP2 = DB.Reader.Item("OP2").ToString
					If DB.Reader.IsDBNull(145) = False Then objRecord.tempbestand = CType(DB.Reader.Item("tempbestand"), Integer)
					If DB.Reader.IsDBNull(146) = False Then objRecord.Lizenz = DB.Reader.Item("Lizenz").ToString
					' Validate at index 147 is the last positional read, so this path needs a
					' result with at least 148 columns; with fewer, IsDBNull on the missing index
					' throws.
					If DB.Reader.IsDBNull(147) = False Then objRecord.Validate = DB.Reader.Item("Validate").ToString
				Else
					' Field-list path, run again for every row. A name listed twice assigns the
					' same value twice. A name with no matching case is ignored, for example a
					' column alias like "Nummer AS n" or an expression, even though it is still
					' part of the SELECT.
					For Each sF As String In sField
						' Trim removes the spaces that Split leaves after commas, so "NUMMER, FB1"
						' matches both cases. The labels are upper-case because sField was
						' upper-cased.
						Select Case sF.Trim()
							Case "NUMMER"
								' GetOrdinal finds the column by name in the current result, so
								' the order of the field list need not match the table's order.
								' Each case also repeats the NULL check, leaving the constructor
								' default for NULL values, as on the all-columns path.
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) = False Then objRecord.Nummer = CType(DB.Reader.Item("Nummer"), Long)
							Case "FB1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FB1")) = False Then objRecord.FB1 = DB.Reader.Item("FB1").ToString
							Case "FB2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FB2")) = False Then objRecord.FB2 = DB.Reader.Item("FB2").ToString
							Case "STRASSE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Strasse")) = False Then objRecord.Strasse = DB.Reader.Item("Strasse").ToString
							Case "PLZ"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PLZ")) = False Then objRecord.PLZ = DB.Reader.Item("PLZ").ToString
							Case "ORT"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ort")) = False Then objRecord.Ort = DB.Reader.Item("Ort").ToString
							Case "TELEFON"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Telefon")) = False Then objRecord.Telefon = DB.Reader.Item("Telefon").ToString
							Case "TELEFAX"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Telefax")) = False Then objRecord.Telefax = DB.Reader.Item("Telefax").ToString
							Case "EMAIL"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EMail")) = False Then objRecord.EMail = DB.Reader.Item("EMail").ToString
							Case "URL"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("URL")) = False Then objRecord.URL = DB.Reader.Item("URL").ToString
							Case "RECHNUNGSNUMMER0"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer0")) = False Then objRecord.Rechnungsnummer0 = CType(DB.Reader.Item("Rechnungsnummer0"), Long)
							Case "RECHNUNGSNUMMER1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer1")) = False Then objRecord.Rechnungsnummer1 = CType(DB.Reader.Item("Rechnungsnummer1"), Long)
							Case "RECHNUNGSNUMMER2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer2")) = False Then objRecord.Rechnungsnummer2 = CType(DB.Reader.Item("Rechnungsnummer2"), Long)
							Case "RECHNUNGSNUMMER3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer3")) = False Then objRecord.Rechnungsnummer3 = CType(DB.Reader.Item("Rechnungsnummer3"), Long)
							Case "RECHNUNGSNUMMER4"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer4")) = False Then objRecord.Rechnungsnummer4 = CType(DB.Reader.Item("Rechnungsnummer4"), Long)
							Case "RECHNUNGSNUMMER5"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer5")) = False Then objRecord.Rechnungsnummer5 = CType(DB.Reader.Item("Rechnungsnummer5"), Long)
							Case "RECHNUNGSNUMMER6"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer6")) = False Then objRecord.Rechnungsnummer6 = CType(DB.Reader.Item("Rechnungsnummer6"), Long)
							Case "RECHNUNGSNUMMER7"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer7")) = False Then objRecord.Rechnungsnummer7 = CType(DB.Reader.Item("Rechnungsnummer7"), Long)
							Case "RECHNUNGSNUMMER8"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer8")) = False Then objRecord.Rechnungsnummer8 = CType(DB.Reader.Item("Rechnungsnummer8"), Long)
							Case "RECHNUNGSNUMMER9"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Rechnungsnummer9")) = False Then objRecord.Rechnungsnummer9 = CType(DB.Reader.Item("Rechnungsnummer9"), Long)
							Case "PINBOARD"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PinBoard")) = False Then objRecord.PinBoard = DB.Reader.Item("PinBoard").ToString
							Case "USTID"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("USTID")) = False Then objRecord.USTID = DB.Reader.Item("USTID").ToString
							Case "VERSION"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Version")) = False Then objRecord.Version = DB.Reader.Item("Version").ToString
							Case "SICHERHEITSSTUFEAUFTRAG"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SicherheitsStufeAuftrag")) = False Then objRecord.SicherheitsStufeAuftrag = CType(DB.Reader.Item("SicherheitsStufeAuftrag"), Integer)
							Case "SICHERHEITSSTUFEBESTELL"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SicherheitsStufeBestell")) = False Then objRecord.SicherheitsStufeBestell = CType(DB.Reader.Item("SicherheitsStufeBestell"), Integer)
							Case "SICHERHEITSSTUFEANGEBOT"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("SicherheitsStufeAngebot")) = False Then objRecord.SicherheitsStufeAngebot = CType(DB.Reader.Item("SicherheitsStufeAngebot"), Integer)
							Case "FIBUBELEGNUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBUBelegnummer")) = False Then objRecord.FIBUBelegnummer = CType(DB.Reader.Item("FIBUBelegnummer"), Long)
							Case "FIBUSOLLKONTONUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBUSollKontoNummer")) = False Then objRecord.FIBUSollKontoNummer = CType(DB.Reader.Item("FIBUSollKontoNummer"), Long)
							Case "FIBUHABENKONTONUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBUHabenKontoNummer")) = False Then objRecord.FIBUHabenKontoNummer = CType(DB.Reader.Item("FIBUHabenKontoNummer"), Long)
							Case "PROFORMARNGNR"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ProformaRngNr")) = False Then objRecord.ProformaRngNr = CType(DB.Reader.Item("ProformaRngNr"), Long)
							Case "EMAILZUSATZ"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailZusatz")) = False Then objRecord.EmailZusatz = DB.Reader.Item("EmailZusatz").ToString
							Case "EUC"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EUC")) = False Then objRecord.EUC = DB.Reader.Item("EUC").ToString
							Case "STEUERNUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Steuernummer")) = False Then objRecord.Steuernummer = DB.Reader.Item("Steuernummer").ToString
							Case "BANK"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Bank")) = False Then objRecord.Bank = DB.Reader.Item("Bank").ToString
							Case "LOGO"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Logo")) = False Then objRecord.Logo = CType(DB.Reader.Item("Logo"), Integer)
							Case "LAND"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Land")) = False Then objRecord.Land = DB.Reader.Item("Land").ToString
							Case "RABATTJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RabattJN")) = False Then objRecord.RabattJN = CType(DB.Reader.Item("RabattJN"), Integer)
							Case "SPRACHE1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sprache1")) = False Then objRecord.Sprache1 = DB.Reader.Item("Sprache1").ToString
							Case "SPRACHE2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sprache2")) = False Then objRecord.Sprache2 = DB.Reader.Item("Sprache2").ToString
							Case "SPRACHE3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sprache3")) = False Then objRecord.Sprache3 = DB.Reader.Item("Sprache3").ToString
							Case "SPRACHE4"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Sprache4")) = False Then objRecord.Sprache4 = DB.Reader.Item("Sprache4").ToString
							Case "IMAGEROOT"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ImageROOT")) = False Then objRecord.ImageROOT = DB.Reader.Item("ImageROOT").ToString
							Case "OSC"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("OSC")) = False Then objRecord.OSC = CType(DB.Reader.Item("OSC"), Integer)
							Case "DEBIAUTO"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("DebiAuto")) = False Then objRecord.DebiAuto = CType(DB.Reader.Item("DebiAuto"), Integer)
							Case "IPMANUELL"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("IPManuell")) = False Then objRecord.IPManuell = CType(DB.Reader.Item("IPManuell"), Integer)
							Case "EXPOVIT"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ExpoVit")) = False Then objRecord.ExpoVit = CType(DB.Reader.Item("ExpoVit"), Long)
							Case "PWDTEMP"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PWDTemp")) = False Then objRecord.PWDTemp = DB.Reader.Item("PWDTemp").ToString
							Case "PREISGRUPPENJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PreisgruppenJN")) = False Then objRecord.PreisgruppenJN = CType(DB.Reader.Item("PreisgruppenJN"), Integer)
							Case "PREISLISTEJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PreislisteJN")) = False Then objRecord.PreislisteJN = CType(DB.Reader.Item("PreislisteJN"), Integer)
							Case "LOGISTIKJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LogistikJN")) = False Then objRecord.LogistikJN = CType(DB.Reader.Item("LogistikJN"), Integer)
							Case "CHARGENJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ChargenJN")) = False Then objRecord.ChargenJN = CType(DB.Reader.Item("ChargenJN"), Integer)
							Case "BELEG1ZUSATZ"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Beleg1Zusatz")) = False Then objRecord.Beleg1Zusatz = DB.Reader.Item("Beleg1Zusatz").ToString
							Case "PREISMATRIXJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("PreismatrixJN")) = False Then objRecord.PreismatrixJN = CType(DB.Reader.Item("PreismatrixJN"), Integer)
							Case "OPT1JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt1JN")) = False Then objRecord.Opt1JN = CType(DB.Reader.Item("Opt1JN"), Integer)
							Case "OPT2JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt2JN")) = False Then objRecord.Opt2JN = CType(DB.Reader.Item("Opt2JN"), Integer)
							Case "OPT3JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt3JN")) = False Then objRecord.Opt3JN = CType(DB.Reader.Item("Opt3JN"), Integer)
							Case "OPT4JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt4JN")) = False Then objRecord.Opt4JN = CType(DB.Reader.Item("Opt4JN"), Integer)
							Case "PROVISIONSNUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Provisionsnummer")) = False Then objRecord.Provisionsnummer = CType(DB.Reader.Item("Provisionsnummer"), Long)
							Case "OPT5JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt5JN")) = False Then objRecord.Opt5JN = CType(DB.Reader.Item("Opt5JN"), Integer)
							Case "OPT6JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt6JN")) = False Then objRecord.Opt6JN = CType(DB.Reader.Item("Opt6JN"), Integer)
							Case "OPT7JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt7JN")) = False Then objRecord.Opt7JN = CType(DB.Reader.Item("Opt7JN"), Integer)
							Case "OPT8JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt8JN")) = False Then objRecord.Opt8JN = CType(DB.Reader.Item("Opt8JN"), Integer)
							Case "OPT9JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt9JN")) = False Then objRecord.Opt9JN = CType(DB.Reader.Item("Opt9JN"), Integer)
							Case "OPT10JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt10JN")) = False Then objRecord.Opt10JN = CType(DB.Reader.Item("Opt10JN"), Integer)
							Case "KDNART1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt1")) = False Then objRecord.KdnArt1 = DB.Reader.Item("KdnArt1").ToString
							Case "KDNART2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt2")) = False Then objRecord.KdnArt2 = DB.Reader.Item("KdnArt2").ToString
							Case "KDNART3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt3")) = False Then objRecord.KdnArt3 = DB.Reader.Item("KdnArt3").ToString
							Case "KTELSERVER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KTelServer")) = False Then objRecord.KTelServer = DB.Reader.Item("KTelServer").ToString
							Case "KTELSERVERPORT"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KTelServerPort")) = False Then objRecord.KTelServerPort = DB.Reader.Item("KTelServerPort").ToString
							Case "ZAHLUNGSBEDINGUNGEN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Zahlungsbedingungen")) = False Then objRecord.Zahlungsbedingungen = DB.Reader.Item("Zahlungsbedingungen").ToString
							Case "LIEFERBEDINGUNGEN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferbedingungen")) = False Then objRecord.Lieferbedingungen = DB.Reader.Item("Lieferbedingungen").ToString
							Case "LIEFERART"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lieferart")) = False Then objRecord.Lieferart = DB.Reader.Item("Lieferart").ToString
							Case "STARTGESCHÄFTSJAHR"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("StartGeschäftsJahr")) = False Then objRecord.StartGeschäftsJahr = DB.Reader.Item("StartGeschäftsJahr").ToString
							Case "LAGERFLAGJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LagerFlagJN")) = False Then objRecord.LagerFlagJN = DB.Reader.Item("LagerFlagJN").ToString
							Case "LETZTEMONATSSICH"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("LetzteMonatsSich")) = False Then objRecord.LetzteMonatsSich = DB.Reader.Item("LetzteMonatsSich").ToString
							Case "TEILORTJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TeilOrtJN")) = False Then objRecord.TeilOrtJN = CType(DB.Reader.Item("TeilOrtJN"), Integer)
							Case "PROJEKTNOAUTOJN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ProjektNoAutoJN")) = False Then objRecord.ProjektNoAutoJN = CType(DB.Reader.Item("ProjektNoAutoJN"), Integer)
							Case "DELNOTIZ"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("DELNotiz")) = False Then objRecord.DELNotiz = CType(DB.Reader.Item("DELNotiz"), Double)
							Case "KDNART4"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt4")) = False Then objRecord.KdnArt4 = DB.Reader.Item("KdnArt4").ToString
							Case "KDNART5"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt5")) = False Then objRecord.KdnArt5 = DB.Reader.Item("KdnArt5").ToString
							Case "KDNART6"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("KdnArt6")) = False Then objRecord.KdnArt6 = DB.Reader.Item("KdnArt6").ToString
							Case "OPT11JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt11JN")) = False Then objRecord.Opt11JN = CType(DB.Reader.Item("Opt11JN"), Integer)
							Case "OPT12JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt12JN")) = False Then objRecord.Opt12JN = CType(DB.Reader.Item("Opt12JN"), Integer)
							Case "OPT13JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt13JN")) = False Then objRecord.Opt13JN = CType(DB.Reader.Item("Opt13JN"), Integer)
							Case "OPT14JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt14JN")) = False Then objRecord.Opt14JN = CType(DB.Reader.Item("Opt14JN"), Integer)
							Case "OPT15JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt15JN")) = False Then objRecord.Opt15JN = CType(DB.Reader.Item("Opt15JN"), Integer)
							Case "OPT16JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt16JN")) = False Then objRecord.Opt16JN = CType(DB.Reader.Item("Opt16JN"), Integer)
							Case "OPT17JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt17JN")) = False Then objRecord.Opt17JN = CType(DB.Reader.Item("Opt17JN"), Integer)
							Case "OPT18JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt18JN")) = False Then objRecord.Opt18JN = CType(DB.Reader.Item("Opt18JN"), Integer)
							Case "OPT19JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt19JN")) = False Then objRecord.Opt19JN = CType(DB.Reader.Item("Opt19JN"), Integer)
							Case "OPT20JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt20JN")) = False Then objRecord.Opt20JN = CType(DB.Reader.Item("Opt20JN"), Integer)
							Case "AGGÜLTIGBIS"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AGGültigBis")) = False Then objRecord.AGGültigBis = CType(DB.Reader.Item("AGGültigBis"), Long)
							Case "EMAILDATEIEM"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiEM")) = False Then objRecord.EmailDateiEM = DB.Reader.Item("EmailDateiEM").ToString
							Case "EMAILDATEIAB"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiAB")) = False Then objRecord.EmailDateiAB = DB.Reader.Item("EmailDateiAB").ToString
							Case "EMAILDATEILS"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiLS")) = False Then objRecord.EmailDateiLS = DB.Reader.Item("EmailDateiLS").ToString
							Case "EMAILDATEIMA"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiMA")) = False Then objRecord.EmailDateiMA = DB.Reader.Item("EmailDateiMA").ToString
							Case "EMAILDATEIAN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiAN")) = False Then objRecord.EmailDateiAN = DB.Reader.Item("EmailDateiAN").ToString
							Case "EMAILDATEIRE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiRE")) = False Then objRecord.EmailDateiRE = DB.Reader.Item("EmailDateiRE").ToString
							Case "EMAILDATEIBE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiBE")) = False Then objRecord.EmailDateiBE = DB.Reader.Item("EmailDateiBE").ToString
							Case "EMAILDATEIGS"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailDateiGS")) = False Then objRecord.EmailDateiGS = DB.Reader.Item("EmailDateiGS").ToString
							Case "TEMPLATE1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Template1")) = False Then objRecord.Template1 = DB.Reader.Item("Template1").ToString
							Case "TEMPLATE2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Template2")) = False Then objRecord.Template2 = DB.Reader.Item("Template2").ToString
							Case "FIBUSOLLKONTONUMMER2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBUSollKontoNummer2")) = False Then objRecord.FIBUSollKontoNummer2 = CType(DB.Reader.Item("FIBUSollKontoNummer2"), Long)
							Case "FIBUSOLLKONTONUMMER3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("FIBUSollKontoNummer3")) = False Then objRecord.FIBUSollKontoNummer3 = CType(DB.Reader.Item("FIBUSollKontoNummer3"), Long)
							Case "EMAILZUSATZE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("EmailZusatzE")) = False Then objRecord.EmailZusatzE = DB.Reader.Item("EmailZusatzE").ToString
							Case "ABMAHNSTUFE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AbMahnStufe")) = False Then objRecord.AbMahnStufe = DB.Reader.Item("AbMahnStufe").ToString
							Case "AKONTORNGNR"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr")) = False Then objRecord.AkontoRngNr = CType(DB.Reader.Item("AkontoRngNr"), Long)
							Case "TSTAMP"
								' Same typed GetDateTime read as on the all-columns path, here
								' looked up by name through GetOrdinal first for the NULL test.
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) = False Then objRecord.TStamp = DB.Reader.GetDateTime("TStamp")
							Case "OPT21JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt21JN")) = False Then objRecord.Opt21JN = CType(DB.Reader.Item("Opt21JN"), Integer)
							Case "OPT22JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt22JN")) = False Then objRecord.Opt22JN = CType(DB.Reader.Item("Opt22JN"), Integer)
							Case "OPT23JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt23JN")) = False Then objRecord.Opt23JN = CType(DB.Reader.Item("Opt23JN"), Integer)
							Case "OPT24JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt24JN")) = False Then objRecord.Opt24JN = CType(DB.Reader.Item("Opt24JN"), Integer)
							Case "OPT25JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt25JN")) = False Then objRecord.Opt25JN = CType(DB.Reader.Item("Opt25JN"), Integer)
							Case "OPT26JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt26JN")) = False Then objRecord.Opt26JN = CType(DB.Reader.Item("Opt26JN"), Integer)
							Case "OPT27JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt27JN")) = False Then objRecord.Opt27JN = CType(DB.Reader.Item("Opt27JN"), Integer)
							Case "OPT28JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt28JN")) = False Then objRecord.Opt28JN = CType(DB.Reader.Item("Opt28JN"), Integer)
							Case "OPT29JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt29JN")) = False Then objRecord.Opt29JN = CType(DB.Reader.Item("Opt29JN"), Integer)
							Case "OPT30JN"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Opt30JN")) = False Then objRecord.Opt30JN = CType(DB.Reader.Item("Opt30JN"), Integer)
							Case "CHARGENJN2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ChargenJN2")) = False Then objRecord.ChargenJN2 = CType(DB.Reader.Item("ChargenJN2"), Integer)
							Case "AKONTORNGNR0"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr0")) = False Then objRecord.AkontoRngNr0 = CType(DB.Reader.Item("AkontoRngNr0"), Long)
							Case "AKONTORNGNR1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr1")) = False Then objRecord.AkontoRngNr1 = CType(DB.Reader.Item("AkontoRngNr1"), Long)
							Case "AKONTORNGNR2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr2")) = False Then objRecord.AkontoRngNr2 = CType(DB.Reader.Item("AkontoRngNr2"), Long)
							Case "AKONTORNGNR3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr3")) = False Then objRecord.AkontoRngNr3 = CType(DB.Reader.Item("AkontoRngNr3"), Long)
							Case "AKONTORNGNR4"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr4")) = False Then objRecord.AkontoRngNr4 = CType(DB.Reader.Item("AkontoRngNr4"), Long)
							Case "AKONTORNGNR5"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr5")) = False Then objRecord.AkontoRngNr5 = CType(DB.Reader.Item("AkontoRngNr5"), Long)
							Case "AKONTORNGNR6"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr6")) = False Then objRecord.AkontoRngNr6 = CType(DB.Reader.Item("AkontoRngNr6"), Long)
							Case "AKONTORNGNR7"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr7")) = False Then objRecord.AkontoRngNr7 = CType(DB.Reader.Item("AkontoRngNr7"), Long)
							Case "AKONTORNGNR8"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr8")) = False Then objRecord.AkontoRngNr8 = CType(DB.Reader.Item("AkontoRngNr8"), Long)
							Case "AKONTORNGNR9"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("AkontoRngNr9")) = False Then objRecord.AkontoRngNr9 = CType(DB.Reader.Item("AkontoRngNr9"), Long)
							Case "RNGNRLADENKASSE0"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse0")) = False Then objRecord.RngNrLadenkasse0 = CType(DB.Reader.Item("RngNrLadenkasse0"), Long)
							Case "RNGNRLADENKASSE1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse1")) = False Then objRecord.RngNrLadenkasse1 = CType(DB.Reader.Item("RngNrLadenkasse1"), Long)
							Case "RNGNRLADENKASSE2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse2")) = False Then objRecord.RngNrLadenkasse2 = CType(DB.Reader.Item("RngNrLadenkasse2"), Long)
							Case "RNGNRLADENKASSE3"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse3")) = False Then objRecord.RngNrLadenkasse3 = CType(DB.Reader.Item("RngNrLadenkasse3"), Long)
							Case "RNGNRLADENKASSE4"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse4")) = False Then objRecord.RngNrLadenkasse4 = CType(DB.Reader.Item("RngNrLadenkasse4"), Long)
							Case "RNGNRLADENKASSE5"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse5")) = False Then objRecord.RngNrLadenkasse5 = CType(DB.Reader.Item("RngNrLadenkasse5"), Long)
							Case "RNGNRLADENKASSE6"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse6")) = False Then objRecord.RngNrLadenkasse6 = CType(DB.Reader.Item("RngNrLadenkasse6"), Long)
							Case "RNGNRLADENKASSE7"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse7")) = False Then objRecord.RngNrLadenkasse7 = CType(DB.Reader.Item("RngNrLadenkasse7"), Long)
							Case "RNGNRLADENKASSE8"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse8")) = False Then objRecord.RngNrLadenkasse8 = CType(DB.Reader.Item("RngNrLadenkasse8"), Long)
							Case "RNGNRLADENKASSE9"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("RngNrLadenkasse9")) = False Then objRecord.RngNrLadenkasse9 = CType(DB.Reader.Item("RngNrLadenkasse9"), Long)
							Case "ANPASSUNGSNUMMER"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Anpassungsnummer")) = False Then objRecord.Anpassungsnummer = DB.Reader.Item("Anpassungsnummer").ToString
							Case "REORGFELD1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ReOrgFeld1")) = False Then objRecord.ReOrgFeld1 = CType(DB.Reader.Item("ReOrgFeld1"), Integer)
							Case "UTF8"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("utf8")) = False Then objRecord.utf8 = CType(DB.Reader.Item("utf8"), Integer)
							Case "ZAEHLERIDINUSE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("ZaehlerIDInUse")) = False Then objRecord.ZaehlerIDInUse = CType(DB.Reader.Item("ZaehlerIDInUse"), Integer)
							Case "OP1"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("OP1")) = False Then objRecord.OP1 = DB.Reader.Item("OP1").ToString
							Case "OP2"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("OP2")) = False Then objRecord.OP2 = DB.Reader.Item("OP2").ToString
							Case "TEMPBESTAND"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("tempbestand")) = False Then objRecord.tempbestand = CType(DB.Reader.Item("tempbestand"), Integer)
							Case "LIZENZ"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Lizenz")) = False Then objRecord.Lizenz = DB.Reader.Item("Lizenz").ToString
							Case "VALIDATE"
								If DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Validate")) = False Then objRecord.Validate = DB.Reader.Item("Validate").ToString
						End Select
					Next
				End If

				' Assigns the Datenbank that was passed in to the record's Database property. A
				' Nothing argument is assigned as Nothing; nothing here checks it.
				objRecord.Database = Datenbank
				' Adding to the ObservableCollection raises its CollectionChanged event. The
				' collection is local until returned, so no outside handler is attached while rows
				' load.
				collRecords.Add(objRecord)
			Loop
		End If
	End Using

	Return collRecords
	End Function

	''' <summary>
	''' Turns Nothing into an empty string and otherwise passes the value to
	''' MySqlHelper.EscapeString, which prefixes quote and backslash characters with a backslash.
	''' The caller adds the surrounding single quotes. For example, it's becomes it\'s, and Update
	''' places it as 'it\'s' in the statement.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		' Because of this line, every text property holding Nothing is written as ''. A column
		' that was NULL when read becomes an empty string once Update writes the record back.
		If value Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function

	''' <summary>
	''' Writes every property except TStamp to the firmaemis row identified by Nummer. With
	''' AnlegenWennNeu True and existsRecord returning False, it builds an INSERT; every other
	''' combination builds an UPDATE with WHERE Nummer equal to the current value. The Boolean
	''' result is ExecuteNonQuery's result converted with Convert.ToBoolean. The instance itself
	''' changes only when Nummer is -1 on the insert path.
	''' </summary>
	Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
		' Runs before Nummer may be replaced below, so the existence check for a new record uses
		' -1. bNewEntrie holds existsRecord's result unchanged, and the insert branch is taken
		' when that result is False.
		Dim bNewEntrie As Boolean = altatec.Database.MySql.existsRecord("firmaemis", "Nummer", Me.Nummer, Datenbank)
		Dim sSQL As String = String.Empty

		' And evaluates both operands, which makes no difference for two Boolean variables. With
		' AnlegenWennNeu False and no existing row, the UPDATE path still runs, and its WHERE
		' matches whatever row has that Nummer, possibly none.
		If bNewEntrie = False And AnlegenWennNeu = True Then
			' If(Datenbank, New Database()) creates a new Database instance only when Datenbank is
			' Nothing, and ZählerID("firmaemis") on that instance supplies the number. Assigning
			' through the Nummer property raises a change notification before the INSERT is built
			' from the new value. A Nummer other than -1 is inserted exactly as given.
			If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("firmaemis")
			' Text values go in as SqlText output between single quotes, Long and Integer values
			' as bare digits (an Opt1JN of 1 gives 1, a Rechnungsnummer0 of -3 gives -3), and
			' DELNotiz through SqlZahl. The column list and the VALUES list must stay in the same
			' order, one entry each. TStamp appears in neither.
			sSQL = "INSERT INTO firmaemis(" & _
						"Nummer, FB1, FB2, Strasse, PLZ, Ort, Telefon, Telefax, EMail, URL, Rechnungsnummer0, Rechnungsnummer1, Rechnungsnummer2, Rechnungsnummer3, Rechnungsnummer4, Rechnungsnummer5, Rechnungsnummer6, Rechnungsnummer7, Rechnungsnummer8, Rechnungsnummer9, PinBoard, USTID, Version, SicherheitsStufeAuftrag, SicherheitsStufeBestell, SicherheitsStufeAngebot, FIBUBelegnummer, FIBUSollKontoNummer, FIBUHabenKontoNummer, ProformaRngNr, EmailZusatz, EUC, Steuernummer, Bank, Logo, Land, RabattJN, Sprache1, Sprache2, Sprache3, Sprache4, ImageROOT, OSC, DebiAuto, IPManuell, ExpoVit, PWDTemp, PreisgruppenJN, PreislisteJN, LogistikJN, ChargenJN, Beleg1Zusatz, PreismatrixJN, Opt1JN, Opt2JN, Opt3JN, Opt4JN, Provisionsnummer, Opt5JN, Opt6JN, Opt7JN, Opt8JN, Opt9JN, Opt10JN, KdnArt1, KdnArt2, KdnArt3, KTelServer, KTelServerPort, Zahlungsbedingungen, Lieferbedingungen, Lieferart, StartGeschäftsJahr, LagerFlagJN, LetzteMonatsSich, TeilOrtJN, ProjektNoAutoJN, DELNotiz, KdnArt4, KdnArt5, KdnArt6, Opt11JN, Opt12JN, Opt13JN, Opt14JN, Opt15JN, Opt16JN, Opt17JN, Opt18JN, Opt19JN, Opt20JN, AGGültigBis, EmailDateiEM, EmailDateiAB, EmailDateiLS, EmailDateiMA, EmailDateiAN, EmailDateiRE, EmailDateiBE, EmailDateiGS, Template1, Template2, FIBUSollKontoNummer2, FIBUSollKontoNummer3, EmailZusatzE, AbMahnStufe, AkontoRngNr, Opt21JN, Opt22JN, Opt23JN, Opt24JN, Opt25JN, Opt26JN, Opt27JN, Opt28JN, Opt29JN, Opt30JN, ChargenJN2, AkontoRngNr0, AkontoRngNr1, AkontoRngNr2, AkontoRngNr3, AkontoRngNr4, AkontoRngNr5, AkontoRngNr6, AkontoRngNr7, AkontoRngNr8, AkontoRngNr9, RngNrLadenkasse0, RngNrLadenkasse1, RngNrLadenkasse2, RngNrLadenkasse3, RngNrLadenkasse4, RngNrLadenkasse5, RngNrLadenkasse6, RngNrLadenkasse7, RngNrLadenkasse8, RngNrLadenkasse9, Anpassungsnummer, ReOrgFeld1, utf8, ZaehlerIDInUse, OP1, OP2, tempbestand, Lizenz, Validate) " & _
						"VALUES (" & Nummer & ", '" & SqlText(FB1) & "', '" & SqlText(FB2) & "', '" & SqlText(Strasse) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Telefon) & "', '" & SqlText(Telefax) & "', '" & SqlText(EMail) & "', '" & SqlText(URL) & "', " & Rechnungsnummer0 & ", " & Rechnungsnummer1 & ", " & Rechnungsnummer2 & ", " & Rechnungsnummer3 & ", " & Rechnungsnummer4 & ", " & Rechnungsnummer5 & ", " & Rechnungsnummer6 & ", " & Rechnungsnummer7 & ", " & Rechnungsnummer8 & ", " & Rechnungsnummer9 & ", '" & SqlText(PinBoard) & "', '" & SqlText(USTID) & "', '" & SqlText(Version) & "', " & SicherheitsStufeAuftrag & ", " & SicherheitsStufeBestell & ", " & SicherheitsStufeAngebot & ", " & FIBUBelegnummer & ", " & FIBUSollKontoNummer & ", " & FIBUHabenKontoNummer & ", " & ProformaRngNr & ", '" & SqlText(EmailZusatz) & "', '" & SqlText(EUC) & "', '" & SqlText(Steuernummer) & "', '" & SqlText(Bank) & "', " & Logo & ", '" & SqlText(Land) & "', " & RabattJN & ", '" & SqlText(Sprache1) & "', '" & SqlText(Sprache2) & "', '" & SqlText(Sprache3) & "', '" & SqlText(Sprache4) & "', '" & SqlText(ImageROOT) & "', " & OSC & ", " & DebiAuto & ", " & IPManuell & ", " & ExpoVit & ", '" & SqlText(PWDTemp) & "', " & PreisgruppenJN & ", " & PreislisteJN & ", " & LogistikJN & ", " & ChargenJN & ", '" & SqlText(Beleg1Zusatz) & "', " & PreismatrixJN & ", " & Opt1JN & ", " & Opt2JN & ", " & Opt3JN & ", " & Opt4JN & ", " & Provisionsnummer & ", " & Opt5JN & ", " & Opt6JN & ", " & Opt7JN & ", " & Opt8JN & ", " & Opt9JN & ", " & Opt10JN & ", '" & SqlText(KdnArt1) & "', '" & SqlText(KdnArt2) & "', '" & SqlText(KdnArt3) & "', '" & SqlText(KTelServer) & "', '" & SqlText(KTelServerPort) & "', '" & SqlText(Zahlungsbedingungen) & "', '" & SqlText(Lieferbedingungen) & "', '" & SqlText(Lieferart) & "', '" & SqlText(StartGeschäftsJahr) & "', '" & SqlText(LagerFlagJN) & "', '" & SqlText(LetzteMonatsSich) & "', " & TeilOrtJN & ", " & ProjektNoAutoJN & ", " & SqlZahl(DELNotiz) & ", '" & SqlText(KdnArt4) & "', '" & SqlText(KdnArt5) & "', '" & SqlText(KdnArt6) & "', " & Opt11JN & ", " & Opt12JN & ", " & Opt13JN & ", " & Opt14JN & ", " & Opt15JN & ", " & Opt16JN & ", " & Opt17JN & ", " & Opt18JN & ", " & Opt19JN & ", " & Opt20JN & ", " & AGGültigBis & ", '" & SqlText(EmailDateiEM) & "', '" & SqlText(EmailDateiAB) & "', '" & SqlText(EmailDateiLS) & "', '" & SqlText(EmailDateiMA) & "', '" & SqlText(EmailDateiAN) & "', '" & SqlText(EmailDateiRE) & "', '" & SqlText(EmailDateiBE) & "', '" & SqlText(EmailDateiGS) & "', '" & SqlText(Template1) & "', '" & SqlText(Template2) & "', " & FIBUSollKontoNummer2 & ", " & FIBUSollKontoNummer3 & ", '" & SqlText(EmailZusatzE) & "', '" & SqlText(AbMahnStufe) & "', " & AkontoRngNr & ", " & Opt21JN & ", " & Opt22JN & ", " & Opt23JN & ", " & Opt24JN & ", " & Opt25JN & ", " & Opt26JN & ", " & Opt27JN & ", " & Opt28JN & ", " & Opt29JN & ", " & Opt30JN & ", " & ChargenJN2 & ", " & AkontoRngNr0 & ", " & AkontoRngNr1 & ", " & AkontoRngNr2 & ", " & AkontoRngNr3 & ", " & AkontoRngNr4 & ", " & AkontoRngNr5 & ", " & AkontoRngNr6 & ", " & AkontoRngNr7 & ", " & AkontoRngNr8 & ", " & AkontoRngNr9 & ", " & RngNrLadenkasse0 & ", " & RngNrLadenkasse1 & ", " & RngNrLadenkasse2 & ", " & RngNrLadenkasse3 & ", " & RngNrLadenkasse4 & ", " & RngNrLadenkasse5 & ", " & RngNrLadenkasse6 & ", " & RngNrLadenkasse7 & ", " & RngNrLadenkasse8 & ", " & RngNrLadenkasse9 & ", '" & SqlText(Anpassungsnummer) & "', " & ReOrgFeld1 & ", " & utf8 & ", " & ZaehlerIDInUse & ", '" & SqlText(OP1) & "', '" & SqlText(OP2) & "', " & tempbestand & ", '" & SqlText(Lizenz) & "', '" & SqlText(Validate) & "');"
		Else
			' The SET list assigns Nummer to itself, so the key does not change. Every listed
			' column is overwritten with the property's current value, including members the
			' caller never set, which go out as '' or 0. A record loaded with only some fields
			' therefore writes those defaults over the other columns when saved through this path.
			sSQL = "UPDATE firmaemis SET " & _
							"Nummer = " & Nummer & ", FB1 = '" & SqlText(FB1) & "', FB2 = '" & SqlText(FB2) & "', Strasse = '" & SqlText(Strasse) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Telefon = '" & SqlText(Telefon) & "', Telefax = '" & SqlText(Telefax) & "', EMail = '" & SqlText(EMail) & "', URL = '" & SqlText(URL) & "', Rechnungsnummer0 = " & Rechnungsnummer0 & ", Rechnungsnummer1 = " & Rechnungsnummer1 & ", Rechnungsnummer2 = " & Rechnungsnummer2 & ", Rechnungsnummer3 = " & Rechnungsnummer3 & ", Rechnungsnummer4 = " & Rechnungsnummer4 & ", Rechnungsnummer5 = " & Rechnungsnummer5 & ", Rechnungsnummer6 = " & Rechnungsnummer6 & ", Rechnungsnummer7 = " & Rechnungsnummer7 & ", Rechnungsnummer8 = " & Rechnungsnummer8 & ", Rechnungsnummer9 = " & Rechnungsnummer9 & ", PinBoard = '" & SqlText(PinBoard) & "', USTID = '" & SqlText(USTID) & "', Version = '" & SqlText(Version) & "', SicherheitsStufeAuftrag = " & SicherheitsStufeAuftrag & ", SicherheitsStufeBestell = " & SicherheitsStufeBestell & ", SicherheitsStufeAngebot = " & SicherheitsStufeAngebot & ", FIBUBelegnummer = " & FIBUBelegnummer & ", FIBUSollKontoNummer = " & FIBUSollKontoNummer & ", FIBUHabenKontoNummer = " & FIBUHabenKontoNummer & ", ProformaRngNr = " & ProformaRngNr & ", EmailZusatz = '" & SqlText(EmailZusatz) & "', EUC = '" & SqlText(EUC) & "', Steuernummer = '" & SqlText(Steuernummer) & "', Bank = '" & SqlText(Bank) & "', Logo = " & Logo & ", Land = '" & SqlText(Land) & "', RabattJN = " & RabattJN & ", Sprache1 = '" & SqlText(Sprache1) & "', Sprache2 = '" & SqlText(Sprache2) & "', Sprache3 = '" & SqlText(Sprache3) & "', Sprache4 = '" & SqlText(Sprache4) & "', ImageROOT = '" & SqlText(ImageROOT) & "', OSC = " & OSC & ", DebiAuto = " & DebiAuto & ", IPManuell = " & IPManuell & ", ExpoVit = " & ExpoVit & ", PWDTemp = '" & SqlText(PWDTemp) & "', PreisgruppenJN = " & PreisgruppenJN & ", PreislisteJN = " & PreislisteJN & ", LogistikJN = " & LogistikJN & ", ChargenJN = " & ChargenJN & ", Beleg1Zusatz = '" & SqlText(Beleg1Zusatz) & "', PreismatrixJN = " & PreismatrixJN & ", Opt1JN = " & Opt1JN & ", Opt2JN = " & Opt2JN & ", Opt3JN = " & Opt3JN & ", Opt4JN = " & Opt4JN & ", Provisionsnummer = " & Provisionsnummer & ", Opt5JN = " & Opt5JN & ", Opt6JN = " & Opt6JN & ", Opt7JN = " & Opt7JN & ", Opt8JN = " & Opt8JN & ", Opt9JN = " & Opt9JN & ", Opt10JN = " & Opt10JN & ", KdnArt1 = '" & SqlText(KdnArt1) & "', KdnArt2 = '" & SqlText(KdnArt2) & "', KdnArt3 = '" & SqlText(KdnArt3) & "', KTelServer = '" & SqlText(KTelServer) & "', KTelServerPort = '" & SqlText(KTelServerPort) & "', Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) & "', Lieferbedingungen = '" & SqlText(Lieferbedingungen) & "', Lieferart = '" & SqlText(Lieferart) & "', StartGeschäftsJahr = '" & SqlText(StartGeschäftsJahr) & "', LagerFlagJN = '" & SqlText(LagerFlagJN) & "', LetzteMonatsSich = '" & SqlText(LetzteMonatsSich) & "', TeilOrtJN = " & TeilOrtJN & ", ProjektNoAutoJN = " & ProjektNoAutoJN & ", DELNotiz = " & SqlZahl(DELNotiz) & ", KdnArt4 = '" & SqlText(KdnArt4) & "', KdnArt5 = '" & SqlText(KdnArt5) & "', KdnArt6 = '" & SqlText(KdnArt6) & "', Opt11JN = " & Opt11JN & ", Opt12JN = " & Opt12JN & ", Opt13JN = " & Opt13JN & ", Opt14JN = " & Opt14JN & ", Opt15JN = " & Opt15JN & ", Opt16JN = " & Opt16JN & ", Opt17JN = " & Opt17JN & ", Opt18JN = " & Opt18JN & ", Opt19JN = " & Opt19JN & ", Opt20JN = " & Opt20JN & ", AGGültigBis = " & AGGültigBis & ", EmailDateiEM = '" & SqlText(EmailDateiEM) & "', EmailDateiAB = '" & SqlText(EmailDateiAB) & "', EmailDateiLS = '" & SqlText(EmailDateiLS) & "', EmailDateiMA = '" & SqlText(EmailDateiMA) & "', EmailDateiAN = '" & SqlText(EmailDateiAN) & "', EmailDateiRE = '" & SqlText(EmailDateiRE) & "', EmailDateiBE = '" & SqlText(EmailDateiBE) & "', EmailDateiGS = '" & SqlText(EmailDateiGS) & "', Template1 = '" & SqlText(Template1) & "', Template2 = '" & SqlText(Template2) & "', FIBUSollKontoNummer2 = " & FIBUSollKontoNummer2 & ", FIBUSollKontoNummer3 = " & FIBUSollKontoNummer3 & ", EmailZusatzE = '" & SqlText(EmailZusatzE) & "', AbMahnStufe = '" & SqlText(AbMahnStufe) & "', AkontoRngNr = " & AkontoRngNr & ", Opt21JN = " & Opt21JN & ", Opt22JN = " & Opt22JN & ", Opt23JN = " & Opt23JN & ", Opt24JN = " & Opt24JN & ", Opt25JN = " & Opt25JN & ", Opt26JN = " & Opt26JN & ", Opt27JN = " & Opt27JN & ", Opt28JN = " & Opt28JN & ", Opt29JN = " & Opt29JN & ", Opt30JN = " & Opt30JN & ", ChargenJN2 = " & ChargenJN2 & ", AkontoRngNr0 = " & AkontoRngNr0 & ", AkontoRngNr1 = " & AkontoRngNr1 & ", AkontoRngNr2 = " & AkontoRngNr2 & ", AkontoRngNr3 = " & AkontoRngNr3 & ", AkontoRngNr4 = " & AkontoRngNr4 & ", AkontoRngNr5 = " & AkontoRngNr5 & ", AkontoRngNr6 = " & AkontoRngNr6 & ", AkontoRngNr7 = " & AkontoRngNr7 & ", AkontoRngNr8 = " & AkontoRngNr8 & ", AkontoRngNr9 = " & AkontoRngNr9 & ", RngNrLadenkasse0 = " & RngNrLadenkasse0 & ", RngNrLadenkasse1 = " & RngNrLadenkasse1 & ", RngNrLadenkasse2 = " & RngNrLadenkasse2 & ", RngNrLadenkasse3 = " & RngNrLadenkasse3 & ", RngNrLadenkasse4 = " & RngNrLadenkasse4 & ", RngNrLadenkasse5 = " & RngNrLadenkasse5 & ", RngNrLadenkasse6 = " & RngNrLadenkasse6 & ", RngNrLadenkasse7 = " & RngNrLadenkasse7 & ", RngNrLadenkasse8 = " & RngNrLadenkasse8 & ", RngNrLadenkasse9 = " & RngNrLadenkasse9 & ", Anpassungsnummer = '" & SqlText(Anpassungsnummer) & "', ReOrgFeld1 = " & ReOrgFeld1 & ", utf8 = " & utf8 & ", ZaehlerIDInUse = " & ZaehlerIDInUse & ", OP1 = '" & SqlText(OP1) & "', OP2 = '" & SqlText(OP2) & "', tempbestand = " & tempbestand & ", Lizenz = '" & SqlText(Lizenz) & "', Validate = '" & SqlText(Validate) & "' WHERE Nummer = " & Nummer & ";"
		End If

		' Convert.ToBoolean maps a numeric result of 0 to False and any other value to True, so
		' one affected row gives True. A statement that affects no row gives False when
		' ExecuteNonQuery reports 0 for it.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
	End Function

	''' <summary>
	''' Removes the row with this instance's Nummer and leaves the instance's values in place, so a
	''' later Update with AnlegenWennNeu True can write it again. On an instance still at -1, the
	''' statement targets Nummer = -1.
	''' </summary>
	Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
		' Nummer is a Long concatenated as digits, so it needs no quoting or escaping, and the
		' condition compares only that one column.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM firmaemis WHERE Nummer = " & Nummer, Datenbank))
	End Function
#End Region

End Class
