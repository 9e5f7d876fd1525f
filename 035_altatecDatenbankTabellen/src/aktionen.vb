Imports MySql.Data.MySqlClient

''' <summary>
''' Holds one row of the aktionen table, keyed by the text column KZ_EmailAktion, with one property
''' per column. Getaktionen reads rows into new instances, Update writes the current values back as
''' an INSERT or an UPDATE, and Delete removes the row with this key.
''' </summary>
Public Class aktionen
	Inherits altatec.MVVM.EntitieBase

	#Region "Konstruktor"
	''' <summary>
	''' Leaves every field at its declared default, so KZ_EmailAktion is "-1". Update takes that
	''' value as the sign that a new key must be fetched before inserting.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	''' <summary>
	''' Fills all 31 fields, TStamp included, by writing the backing fields directly. Unlike the
	''' property setters, this raises no change notifications.
	''' </summary>
	Public Sub New(
	ByVal kz_emailaktion As String,
	ByVal textbetreff As String,
	ByVal dateiname_briefkopfgrafik As String,
	ByVal dateiname_fussgrafik As String,
	ByVal email_abteilungabsender As String,
	ByVal typ_newsletter As String,
	ByVal fax_dateiname_kopfgrafik As String,
	ByVal fax_slogan As String,
	ByVal fax_fuss_a_header As String,
	ByVal fax_fuss_b_header As String,
	ByVal fax_fuss_c_header As String,
	ByVal textemail As String,
	ByVal htmleinzelstaffel As String,
	ByVal dateiname_anhang As String,
	ByVal htmlemail As String,
	ByVal htmlgeraeteblock As String,
	ByVal htmlgeraetestaffel As String,
	ByVal fax_kopftext As String,
	ByVal fax_fuss_a_text As String,
	ByVal fax_fuss_b_text As String,
	ByVal fax_fuss_c_text As String,
	ByVal geraeteblockdrucken As Integer,
	ByVal emailprioritaet As Integer,
	ByVal enzelversandsachbearbeiter As Integer,
	ByVal datumvon As DateTime,
	ByVal datumbis As DateTime,
	ByVal angelegtvon As String,
	ByVal angelegtam As DateTime,
	ByVal geaendertvon As String,
	ByVal geaendertam As DateTime,
	ByVal tstamp As DateTime
	)
		MyBase.New()
		_KZ_EmailAktion = kz_emailaktion
		_TextBetreff = textbetreff
		_Dateiname_BriefKopfgrafik = dateiname_briefkopfgrafik
		_Dateiname_Fussgrafik = dateiname_fussgrafik
		_Email_AbteilungAbsender = email_abteilungabsender
		_Typ_Newsletter = typ_newsletter
		_Fax_Dateiname_Kopfgrafik = fax_dateiname_kopfgrafik
		_Fax_Slogan = fax_slogan
		_Fax_Fuss_A_Header = fax_fuss_a_header
		_Fax_Fuss_B_Header = fax_fuss_b_header
		_Fax_Fuss_C_Header = fax_fuss_c_header
		_TextEMail = textemail
		_HtmlEinzelstaffel = htmleinzelstaffel
		_Dateiname_Anhang = dateiname_anhang
		_HtmlEMail = htmlemail
		_HtmlGeraeteblock = htmlgeraeteblock
		_HtmlGeraetestaffel = htmlgeraetestaffel
		_Fax_Kopftext = fax_kopftext
		_Fax_Fuss_A_Text = fax_fuss_a_text
		_Fax_Fuss_B_Text = fax_fuss_b_text
		_Fax_Fuss_C_Text = fax_fuss_c_text
		_GeraeteBlockDrucken = geraeteblockdrucken
		_EmailPrioritaet = emailprioritaet
		_EnzelversandSachbearbeiter = enzelversandsachbearbeiter
		_DatumVon = datumvon
		_DatumBis = datumbis
		_AngelegtVon = angelegtvon
		_AngelegtAm = angelegtam
		_GeaendertVon = geaendertvon
		_GeaendertAm = geaendertam
		' TStamp is set here and by Getaktionen only; Update never sends it to the table.
		_TStamp = tstamp
	End Sub
	#End Region

	#Region "Member"
	''' <summary>
	''' The Integer literal -1 is converted to the String "-1". Update runs this value through CDbl
	''' and replaces it with a new ID when it equals -1, so the default marks an object whose row
	''' has no key yet.
	''' </summary>
	Private _KZ_EmailAktion As string = -1
	Private _TextBetreff As string
	Private _Dateiname_BriefKopfgrafik As string
	Private _Dateiname_Fussgrafik As string
	Private _Email_AbteilungAbsender As string
	Private _Typ_Newsletter As string
	Private _Fax_Dateiname_Kopfgrafik As string
	Private _Fax_Slogan As string
	Private _Fax_Fuss_A_Header As string
	Private _Fax_Fuss_B_Header As string
	Private _Fax_Fuss_C_Header As string
	Private _TextEMail As string
	Private _HtmlEinzelstaffel As string
	Private _Dateiname_Anhang As string
	Private _HtmlEMail As string
	Private _HtmlGeraeteblock As string
	Private _HtmlGeraetestaffel As string
	Private _Fax_Kopftext As string
	Private _Fax_Fuss_A_Text As string
	Private _Fax_Fuss_B_Text As string
	Private _Fax_Fuss_C_Text As string
	''' <summary>
	''' The three Integer fields default to 0 and are written unquoted into the INSERT and UPDATE
	''' statements.
	''' </summary>
	Private _GeraeteBlockDrucken As integer
	Private _EmailPrioritaet As integer
	Private _EnzelversandSachbearbeiter As integer
	''' <summary>
	''' Date fields that are never loaded or set keep DateTime.MinValue, and Update writes them like
	''' any other value.
	''' </summary>
	Private _DatumVon As DateTime
	Private _DatumBis As DateTime
	Private _AngelegtVon As string
	Private _AngelegtAm As DateTime
	Private _GeaendertVon As string
	Private _GeaendertAm As DateTime
	''' <summary>
	''' Loaded by Getaktionen but never written back by Update.
	''' </summary>
	Private _TStamp As DateTime

	#End Region

	#Region "Properties"
	''' <summary>
	''' Every property follows this shape: store the value, then raise the notification with the
	''' property's own name as a string literal. Renaming a property therefore means changing that
	''' string as well, or bound views stop updating. The setter does not compare the old and new
	''' values, so assigning an equal value still notifies.
	''' </summary>
	Public Property KZ_EmailAktion As String
		Get
			Return _KZ_EmailAktion
		End Get
		Set(value As String)
			' Update and Delete build their WHERE clause from this property, so changing it after
			' loading makes them target the row with the new key.
			_KZ_EmailAktion = value
			NotifyPropertyChanged("KZ_EmailAktion")
		End Set
	End Property

	Public Property TextBetreff As String
		Get
			Return _TextBetreff
		End Get
		Set(value As String)
			_TextBetreff = value
			NotifyPropertyChanged("TextBetreff")
		End Set
	End Property

	Public Property Dateiname_BriefKopfgrafik As String
		Get
			Return _Dateiname_BriefKopfgrafik
		End Get
		Set(value As String)
			_Dateiname_BriefKopfgrafik = value
			NotifyPropertyChanged("Dateiname_BriefKopfgrafik")
		End Set
	End Property

	Public Property Dateiname_Fussgrafik As String
		Get
			Return _Dateiname_Fussgrafik
		End Get
		Set(value As String)
			_Dateiname_Fussgrafik = value
			NotifyPropertyChanged("Dateiname_Fussgrafik")
		End Set
	End Property

	Public Property Email_AbteilungAbsender As String
		Get
			Return _Email_AbteilungAbsender
		End Get
		Set(value As String)
			_Email_AbteilungAbsender = value
			NotifyPropertyChanged("Email_AbteilungAbsender")
		End Set
	End Property

	Public Property Typ_Newsletter As String
		Get
			Return _Typ_Newsletter
		End Get
		Set(value As String)
			_Typ_Newsletter = value
			NotifyPropertyChanged("Typ_Newsletter")
		End Set
	End Property

	Public Property Fax_Dateiname_Kopfgrafik As String
		Get
			Return _Fax_Dateiname_Kopfgrafik
		End Get
		Set(value As String)
			_Fax_Dateiname_Kopfgrafik = value
			NotifyPropertyChanged("Fax_Dateiname_Kopfgrafik")
		End Set
	End Property

	Public Property Fax_Slogan As String
		Get
			Return _Fax_Slogan
		End Get
		Set(value As String)
			_Fax_Slogan = value
			NotifyPropertyChanged("Fax_Slogan")
		End Set
	End Property

	Public Property Fax_Fuss_A_Header As String
		Get
			Return _Fax_Fuss_A_Header
		End Get
		Set(value As String)
			_Fax_Fuss_A_Header = value
			NotifyPropertyChanged("Fax_Fuss_A_Header")
		End Set
	End Property

	Public Property Fax_Fuss_B_Header As String
		Get
			Return _Fax_Fuss_B_Header
		End Get
		Set(value As String)
			_Fax_Fuss_B_Header = value
			NotifyPropertyChanged("Fax_Fuss_B_Header")
		End Set
	End Property

	Public Property Fax_Fuss_C_Header As String
		Get
			Return _Fax_Fuss_C_Header
		End Get
		Set(value As String)
			_Fax_Fuss_C_Header = value
			NotifyPropertyChanged("Fax_Fuss_C_Header")
		End Set
	End Property

	Public Property TextEMail As String
		Get
			Return _TextEMail
		End Get
		Set(value As String)
			_TextEMail = value
			NotifyPropertyChanged("TextEMail")
		End Set
	End Property

	Public Property HtmlEinzelstaffel As String
		Get
			Return _HtmlEinzelstaffel
		End Get
		Set(value As String)
			_HtmlEinzelstaffel = value
			NotifyPropertyChanged("HtmlEinzelstaffel")
		End Set
	End Property

	Public Property Dateiname_Anhang As String
		Get
			Return _Dateiname_Anhang
		End Get
		Set(value As String)
			_Dateiname_Anhang = value
			NotifyPropertyChanged("Dateiname_Anhang")
		End Set
	End Property

	Public Property HtmlEMail As String
		Get
			Return _HtmlEMail
		End Get
		Set(value As String)
			_HtmlEMail = value
			NotifyPropertyChanged("HtmlEMail")
		End Set
	End Property

	Public Property HtmlGeraeteblock As String
		Get
			Return _HtmlGeraeteblock
		End Get
		Set(value As String)
			_HtmlGeraeteblock = value
			NotifyPropertyChanged("HtmlGeraeteblock")
		End Set
	End Property

	Public Property HtmlGeraetestaffel As String
		Get
			Return _HtmlGeraetestaffel
		End Get
		Set(value As String)
			_HtmlGeraetestaffel = value
			NotifyPropertyChanged("HtmlGeraetestaffel")
		End Set
	End Property

	Public Property Fax_Kopftext As String
		Get
			Return _Fax_Kopftext
		End Get
		Set(value As String)
			_Fax_Kopftext = value
			NotifyPropertyChanged("Fax_Kopftext")
		End Set
	End Property

	Public Property Fax_Fuss_A_Text As String
		Get
			Return _Fax_Fuss_A_Text
		End Get
		Set(value As String)
			_Fax_Fuss_A_Text = value
			NotifyPropertyChanged("Fax_Fuss_A_Text")
		End Set
	End Property

	Public Property Fax_Fuss_B_Text As String
		Get
			Return _Fax_Fuss_B_Text
		End Get
		Set(value As String)
			_Fax_Fuss_B_Text = value
			NotifyPropertyChanged("Fax_Fuss_B_Text")
		End Set
	End Property

	Public Property Fax_Fuss_C_Text As String
		Get
			Return _Fax_Fuss_C_Text
		End Get
		Set(value As String)
			_Fax_Fuss_C_Text = value
			NotifyPropertyChanged("Fax_Fuss_C_Text")
		End Set
	End Property

	''' <summary>
	''' Read through CInt in Getaktionen, which throws OverflowException for a column value outside
	''' the Integer range.
	''' </summary>
	Public Property GeraeteBlockDrucken As integer
		Get
			Return _GeraeteBlockDrucken
		End Get
		Set(value As integer)
			_GeraeteBlockDrucken = value
			NotifyPropertyChanged("GeraeteBlockDrucken")
		End Set
	End Property

	Public Property EmailPrioritaet As integer
		Get
			Return _EmailPrioritaet
		End Get
		Set(value As integer)
			_EmailPrioritaet = value
			NotifyPropertyChanged("EmailPrioritaet")
		End Set
	End Property

	Public Property EnzelversandSachbearbeiter As integer
		Get
			Return _EnzelversandSachbearbeiter
		End Get
		Set(value As integer)
			_EnzelversandSachbearbeiter = value
			NotifyPropertyChanged("EnzelversandSachbearbeiter")
		End Set
	End Property

	''' <summary>
	''' Read with GetDateTime by column name; when the column is NULL, the property keeps its
	''' previous value, which is DateTime.MinValue on a fresh object.
	''' </summary>
	Public Property DatumVon As DateTime
		Get
			Return _DatumVon
		End Get
		Set(value As DateTime)
			_DatumVon = value
			NotifyPropertyChanged("DatumVon")
		End Set
	End Property

	Public Property DatumBis As DateTime
		Get
			Return _DatumBis
		End Get
		Set(value As DateTime)
			_DatumBis = value
			NotifyPropertyChanged("DatumBis")
		End Set
	End Property

	Public Property AngelegtVon As String
		Get
			Return _AngelegtVon
		End Get
		Set(value As String)
			_AngelegtVon = value
			NotifyPropertyChanged("AngelegtVon")
		End Set
	End Property

	''' <summary>
	''' Both branches of Update write this value and AngelegtVon on every call, so the stored
	''' creation data is whatever the object holds at that moment.
	''' </summary>
	Public Property AngelegtAm As DateTime
		Get
			Return _AngelegtAm
		End Get
		Set(value As DateTime)
			_AngelegtAm = value
			NotifyPropertyChanged("AngelegtAm")
		End Set
	End Property

	Public Property GeaendertVon As String
		Get
			Return _GeaendertVon
		End Get
		Set(value As String)
			_GeaendertVon = value
			NotifyPropertyChanged("GeaendertVon")
		End Set
	End Property

	Public Property GeaendertAm As DateTime
		Get
			Return _GeaendertAm
		End Get
		Set(value As DateTime)
			_GeaendertAm = value
			NotifyPropertyChanged("GeaendertAm")
		End Set
	End Property

	''' <summary>
	''' Neither the INSERT nor the UPDATE lists TStamp, so this class never changes its stored
	''' value.
	''' </summary>
	Public Property TStamp As DateTime
		Get
			Return _TStamp
		End Get
		Set(value As DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

	#End Region

	#Region "Functions"

	''' <summary>
	''' Runs a SELECT on aktionen and turns each result row into a new aktionen instance; it neither
	''' reads nor changes the object it is called on. sFelder is "*" or a comma-separated column
	''' list, and WhereBediengung is a condition without the WHERE keyword, or an empty string for
	''' none. sFelder must not be Nothing, because ToUpper is called on it first. When no row
	''' matches, the result is an empty collection, not Nothing.
	''' </summary>
	Public Function Getaktionen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of aktionen)
		Dim colAktionen As New System.Collections.ObjectModel.ObservableCollection(Of aktionen)
		altatecClient.Init(Nothing)
		Dim SQL As String = String.Empty
		' Normalises the field list for the Select Case matching below. Example:
		' "aktionen.TextBetreff, DatumVon" becomes "AKTIONEN.TEXTBETREFF, DATUMVON", then
		' "TEXTBETREFF, DATUMVON", then the two entries "TEXTBETREFF" and " DATUMVON". For "*" the
		' array holds just "*" and is never used.
		Dim arrFelder() As String = Split(sFelder.ToUpper().Replace("AKTIONEN.", ""), ",")

		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				SQL = "SELECT * FROM aktionen;"
			Else
				SQL = String.Format("SELECT * FROM aktionen WHERE {0}; ", WhereBediengung)
			End If
		ElseIf WhereBediengung = String.Empty Then
			SQL = String.Format("SELECT {0} FROM aktionen;", sFelder)
		Else
			SQL = String.Format("SELECT {0} FROM aktionen WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' Builds the statement sent to the server. sFelder is copied verbatim after SELECT, so
		' qualifiers such as aktionen. reach the server unchanged, and WhereBediengung is copied
		' verbatim after WHERE. Example: sFelder "TextBetreff" with condition "DatumBis > NOW()"
		' gives "SELECT TextBetreff FROM aktionen WHERE DatumBis > NOW(); ". An empty condition
		' leaves out the WHERE clause entirely.
		If WhereBediengung = String.Empty Then
			SQL = String.Format("SELECT {0} FROM aktionen;", sFelder)
		Else
			SQL = String.Format("SELECT {0} FROM aktionen WHERE {1}; ", sFelder, WhereBediengung)
		End If

		' The Using block disposes the container, and with it the reader, when the loop ends, even
		' if a conversion below throws.
		Using objContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
			' Without rows the loop is skipped and the empty collection created at the start is
			' returned.
			If objContainer.Reader.HasRows Then
				While objContainer.Reader.Read()
					' Each row gets a fresh object, so columns that were not selected or are NULL
					' keep the field defaults: "-1" for the key, Nothing for the other text
					' fields, 0 for the Integer fields and DateTime.MinValue for the dates.
					Dim objAktion As New aktionen()
					' This compares the original, untrimmed sFelder exactly. " * " or "aktionen.*"
					' therefore take the field-list branch. There "aktionen.*" becomes "*", which
					' no Case matches, so every object comes back with its defaults only.
					If sFelder = "*" Then
						' The NULL checks use positions 0 to 30, while the values are read by
						' name. This assumes that SELECT * returns the table's columns in exactly
						' the order listed here; if the column order differs, a NULL check can
						' test one column while the value is taken from another.
						If Not objContainer.Reader.IsDBNull(0) Then objAktion.KZ_EmailAktion = objContainer.Reader("KZ_EmailAktion").ToString()
						If Not objContainer.Reader.IsDBNull(1) Then objAktion.TextBetreff = objContainer.Reader("TextBetreff").ToString()
						If Not objContainer.Reader.IsDBNull(2) Then objAktion.Dateiname_BriefKopfgrafik = objContainer.Reader("Dateiname_BriefKopfgrafik").ToString()
						If Not objContainer.Reader.IsDBNull(3) Then objAktion.Dateiname_Fussgrafik = objContainer.Reader("Dateiname_Fussgrafik").ToString()
						If Not objContainer.Reader.IsDBNull(4) Then objAktion.Email_AbteilungAbsender = objContainer.Reader("Email_AbteilungAbsender").ToString()
						If Not objContainer.Reader.IsDBNull(5) Then objAktion.Typ_Newsletter = objContainer.Reader("Typ_Newsletter").ToString()
						If Not objContainer.Reader.IsDBNull(6) Then objAktion.Fax_Dateiname_Kopfgrafik = objContainer.Reader("Fax_Dateiname_Kopfgrafik").ToString()
						If Not objContainer.Reader.IsDBNull(7) Then objAktion.Fax_Slogan = objContainer.Reader("Fax_Slogan").ToString()
						If Not objContainer.Reader.IsDBNull(8) Then objAktion.Fax_Fuss_A_Header = objContainer.Reader("Fax_Fuss_A_Header").ToString()
						If Not objContainer.Reader.IsDBNull(9) Then objAktion.Fax_Fuss_B_Header = objContainer.Reader("Fax_Fuss_B_Header").ToString()
						If Not objContainer.Reader.IsDBNull(10) Then objAktion.Fax_Fuss_C_Header = objContainer.Reader("Fax_Fuss_C_Header").ToString()
						If Not objContainer.Reader.IsDBNull(11) Then objAktion.TextEMail = objContainer.Reader("TextEMail").ToString()
						If Not objContainer.Reader.IsDBNull(12) Then objAktion.HtmlEinzelstaffel = objContainer.Reader("HtmlEinzelstaffel").ToString()
						If Not objContainer.Reader.IsDBNull(13) Then objAktion.Dateiname_Anhang = objContainer.Reader("Dateiname_Anhang").ToString()
						If Not objContainer.Reader.IsDBNull(14) Then objAktion.HtmlEMail = objContainer.Reader("HtmlEMail").ToString()
						If Not objContainer.Reader.IsDBNull(15) Then objAktion.HtmlGeraeteblock = objContainer.Reader("HtmlGeraeteblock").ToString()
						If Not objContainer.Reader.IsDBNull(16) Then objAktion.HtmlGeraetestaffel = objContainer.Reader("HtmlGeraetestaffel").ToString()
						If Not objContainer.Reader.IsDBNull(17) Then objAktion.Fax_Kopftext = objContainer.Reader("Fax_Kopftext").ToString()
						If Not objContainer.Reader.IsDBNull(18) Then objAktion.Fax_Fuss_A_Text = objContainer.Reader("Fax_Fuss_A_Text").ToString()
						If Not objContainer.Reader.IsDBNull(19) Then objAktion.Fax_Fuss_B_Text = objContainer.Reader("Fax_Fuss_B_Text").ToString()
						If Not objContainer.Reader.IsDBNull(20) Then objAktion.Fax_Fuss_C_Text = objContainer.Reader("Fax_Fuss_C_Text").ToString()
						' CInt converts whatever numeric type the reader returns for these
						' columns.
						If Not objContainer.Reader.IsDBNull(21) Then objAktion.GeraeteBlockDrucken = CInt(objContainer.Reader("GeraeteBlockDrucken"))
						If Not objContainer.Reader.IsDBNull(22) Then objAktion.EmailPrioritaet = CInt(objContainer.Reader("EmailPrioritaet"))
						If Not objContainer.Reader.IsDBNull(23) Then objAktion.EnzelversandSachbearbeiter = CInt(objContainer.Reader("EnzelversandSachbearbeiter"))
						' GetDateTime reads by column name, so the column must hold a type the
						' reader can return as a DateTime.
						If Not objContainer.Reader.IsDBNull(24) Then objAktion.DatumVon = objContainer.Reader.GetDateTime("DatumVon")
						If Not objContainer.Reader.IsDBNull(25) Then objAktion.DatumBis = objContainer.Reader.GetDateTime("DatumBis")
						If Not objContainer.Reader.IsDBNull(26) Then objAktion.AngelegtVon = objContainer.Reader("AngelegtVon").ToString()
						If Not objContainer.Reader.IsDBNull(27) Then objAktion.AngelegtAm = objContainer.Reader.GetDateTime("AngelegtAm")
						If Not objContainer.Reader.IsDBNull(28) Then objAktion.GeaendertVon = objContainer.Reader("GeaendertVon").ToString()
						If Not objContainer.Reader.IsDBNull(29) Then objAktion.GeaendertAm = objContainer.Reader.GetDateTime("GeaendertAm")
						If Not objContainer.Reader.IsDBNull(30) Then objAktion.TStamp = objContainer.Reader.GetDateTime("TStamp")
					Else
						' Only entries that match a Case label are copied; unknown names, aliases
						' and expressions are skipped without error. The labels must stay upper
						' case, because the list was uppercased before splitting.
						For Each sFeld As String In arrFelder
							' Trim removes the spaces after the commas, so "TextBetreff, DatumVon"
							' matches the same way as "TextBetreff,DatumVon".
							Select Case sFeld.Trim()
								Case "KZ_EMAILAKTION"
									' GetOrdinal looks the column up by its plain name, so the
									' SELECT must return it under that name, not under an alias.
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("KZ_EmailAktion")) Then objAktion.KZ_EmailAktion = objContainer.Reader("KZ_EmailAktion").ToString()
								Case "TEXTBETREFF"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("TextBetreff")) Then objAktion.TextBetreff = objContainer.Reader("TextBetreff").ToString()
								Case "DATEINAME_BRIEFKOPFGRAFIK"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Dateiname_BriefKopfgrafik")) Then objAktion.Dateiname_BriefKopfgrafik = objContainer.Reader("Dateiname_BriefKopfgrafik").ToString()
								Case "DATEINAME_FUSSGRAFIK"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Dateiname_Fussgrafik")) Then objAktion.Dateiname_Fussgrafik = objContainer.Reader("Dateiname_Fussgrafik").ToString()
								Case "EMAIL_ABTEILUNGABSENDER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Email_AbteilungAbsender")) Then objAktion.Email_AbteilungAbsender = objContainer.Reader("Email_AbteilungAbsender").ToString()
								Case "TYP_NEWSLETTER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Typ_Newsletter")) Then objAktion.Typ_Newsletter = objContainer.Reader("Typ_Newsletter").ToString()
								Case "FAX_DATEINAME_KOPFGRAFIK"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Dateiname_Kopfgrafik")) Then objAktion.Fax_Dateiname_Kopfgrafik = objContainer.Reader("Fax_Dateiname_Kopfgrafik").ToString()
								Case "FAX_SLOGAN"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Slogan")) Then objAktion.Fax_Slogan = objContainer.Reader("Fax_Slogan").ToString()
								Case "FAX_FUSS_A_HEADER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_A_Header")) Then objAktion.Fax_Fuss_A_Header = objContainer.Reader("Fax_Fuss_A_Header").ToString()
								Case "FAX_FUSS_B_HEADER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_B_Header")) Then objAktion.Fax_Fuss_B_Header = objContainer.Reader("Fax_Fuss_B_Header").ToString()
								Case "FAX_FUSS_C_HEADER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_C_Header")) Then objAktion.Fax_Fuss_C_Header = objContainer.Reader("Fax_Fuss_C_Header").ToString()
								Case "TEXTEMAIL"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("TextEMail")) Then objAktion.TextEMail = objContainer.Reader("TextEMail").ToString()
								Case "HTMLEINZELSTAFFEL"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("HtmlEinzelstaffel")) Then objAktion.HtmlEinzelstaffel = objContainer.Reader("HtmlEinzelstaffel").ToString()
								Case "DATEINAME_ANHANG"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Dateiname_Anhang")) Then objAktion.Dateiname_Anhang = objContainer.Reader("Dateiname_Anhang").ToString()
								Case "HTMLEMAIL"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("HtmlEMail")) Then objAktion.HtmlEMail = objContainer.Reader("HtmlEMail").ToString()
								Case "HTMLGERAETEBLOCK"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("HtmlGeraeteblock")) Then objAktion.HtmlGeraeteblock = objContainer.Reader("HtmlGeraeteblock").ToString()
								Case "HTMLGERAETESTAFFEL"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("HtmlGeraetestaffel")) Then objAktion.HtmlGeraetestaffel = objContainer.Reader("HtmlGeraetestaffel").ToString()
								Case "FAX_KOPFTEXT"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Kopftext")) Then objAktion.Fax_Kopftext = objContainer.Reader("Fax_Kopftext").ToString()
								Case "FAX_FUSS_A_TEXT"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_A_Text")) Then objAktion.Fax_Fuss_A_Text = objContainer.Reader("Fax_Fuss_A_Text").ToString()
								Case "FAX_FUSS_B_TEXT"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_B_Text")) Then objAktion.Fax_Fuss_B_Text = objContainer.Reader("Fax_Fuss_B_Text").ToString()
								Case "FAX_FUSS_C_TEXT"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("Fax_Fuss_C_Text")) Then objAktion.Fax_Fuss_C_Text = objContainer.Reader("Fax_Fuss_C_Text").ToString()
								Case "GERAETEBLOCKDRUCKEN"
									' Same CInt conversion and overflow rule as in the positional
									' branch.
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("GeraeteBlockDrucken")) Then objAktion.GeraeteBlockDrucken = CInt(objContainer.Reader("GeraeteBlockDrucken"))
								Case "EMAILPRIORITAET"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("EmailPrioritaet")) Then objAktion.EmailPrioritaet = CInt(objContainer.Reader("EmailPrioritaet"))
								Case "ENZELVERSANDSACHBEARBEITER"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("EnzelversandSachbearbeiter")) Then objAktion.EnzelversandSachbearbeiter = CInt(objContainer.Reader("EnzelversandSachbearbeiter"))
								Case "DATUMVON"
									' Same by-name GetDateTime read as in the positional branch.
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("DatumVon")) Then objAktion.DatumVon = objContainer.Reader.GetDateTime("DatumVon")
								Case "DATUMBIS"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("DatumBis")) Then objAktion.DatumBis = objContainer.Reader.GetDateTime("DatumBis")
								Case "ANGELEGTVON"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("AngelegtVon")) Then objAktion.AngelegtVon = objContainer.Reader("AngelegtVon").ToString()
								Case "ANGELEGTAM"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("AngelegtAm")) Then objAktion.AngelegtAm = objContainer.Reader.GetDateTime("AngelegtAm")
								Case "GEAENDERTVON"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("GeaendertVon")) Then objAktion.GeaendertVon = objContainer.Reader("GeaendertVon").ToString()
								Case "GEAENDERTAM"
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("GeaendertAm")) Then objAktion.GeaendertAm = objContainer.Reader.GetDateTime("GeaendertAm")
								Case "TSTAMP"
									' TStamp can be selected and loaded here, even though Update
									' never writes it.
									If Not objContainer.Reader.IsDBNull(objContainer.Reader.GetOrdinal("TStamp")) Then objAktion.TStamp = objContainer.Reader.GetDateTime("TStamp")
							End Select
						Next
					End If
					' Each returned object carries the Database it was read from, through the
					' Database property it inherits.
					objAktion.Database = Datenbank
					' Every assignment above went through a property setter, so each item has
					' already raised its change notifications before it is added.
					colAktionen.Add(objAktion)
				End While
			End If
		End Using

		Return colAktionen
	End Function

	''' <summary>
	''' Saves the object's current values and returns the Boolean result of ExecuteNonQuery. It
	''' inserts a row only when AnlegenWennNeu is True and existsRecord reported False for this key.
	''' In every other case it issues an UPDATE, which matches no row when the key is absent from
	''' the table.
	''' </summary>
	Public Function Update (AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		' bIstNeu holds exactly what existsRecord returns for KZ_EmailAktion; the branch below
		' inserts when that value is False.
		Dim bIstNeu As Boolean = altatec.Database.MySql.existsRecord("aktionen", "KZ_EmailAktion", KZ_EmailAktion, Datenbank)

		Dim SQL As String = String.Empty

		' With AnlegenWennNeu False, a key that is missing from the table still leads to the
		' UPDATE branch, never to an insert.
		If bIstNeu = false And AnlegenWennNeu = True Then
			' The key must parse as a number here, because CDbl is applied to it. "-1" gives -1
			' and fetches a new ID from ZählerID("aktionen"), while a key like "17" is kept as it
			' is. A non-numeric key makes CDbl throw InvalidCastException. When Datenbank is
			' Nothing, a new Database instance is used for the ID only, and Datenbank itself is
			' still passed on to ExecuteNonQuery below.
			If CDbl(KZ_EmailAktion) = -1 Then KZ_EmailAktion = If(Datenbank, new altatec.Database.Database()).ZählerID("aktionen")
			' Lists 30 columns, every column except TStamp, and the values must stay in the same
			' order as the column names. Text values pass through SqlText and are wrapped in
			' single quotes, so Nothing is stored as an empty string rather than NULL. The three
			' Integer values are concatenated without quotes, and the dates pass through SqlDatum
			' inside quotes.
			SQL = "INSERT INTO aktionen(" _
			& "KZ_EmailAktion, " _
			& "TextBetreff, " _
			& "Dateiname_BriefKopfgrafik, " _
			& "Dateiname_Fussgrafik, " _
			& "Email_AbteilungAbsender, " _
			& "Typ_Newsletter, " _
			& "Fax_Dateiname_Kopfgrafik, " _
			& "Fax_Slogan, " _
			& "Fax_Fuss_A_Header, " _
			& "Fax_Fuss_B_Header, " _
			& "Fax_Fuss_C_Header, " _
			& "TextEMail, " _
			& "HtmlEinzelstaffel, " _
			& "Dateiname_Anhang, " _
			& "HtmlEMail, " _
			& "HtmlGeraeteblock, " _
			& "HtmlGeraetestaffel, " _
			& "Fax_Kopftext, " _
			& "Fax_Fuss_A_Text, " _
			& "Fax_Fuss_B_Text, " _
			& "Fax_Fuss_C_Text, " _
			& "GeraeteBlockDrucken, " _
			& "EmailPrioritaet, " _
			& "EnzelversandSachbearbeiter, " _
			& "DatumVon, " _
			& "DatumBis, " _
			& "AngelegtVon, " _
			& "AngelegtAm, " _
			& "GeaendertVon, " _
			& "GeaendertAm" _
			& ") VALUES (" _
			& "'" & SqlText(KZ_EmailAktion) & "', " _
			& "'" & SqlText(TextBetreff) & "', " _
			& "'" & SqlText(Dateiname_BriefKopfgrafik) & "', " _
			& "'" & SqlText(Dateiname_Fussgrafik) & "', " _
			& "'" & SqlText(Email_AbteilungAbsender) & "', " _
			& "'" & SqlText(Typ_Newsletter) & "', " _
			& "'" & SqlText(Fax_Dateiname_Kopfgrafik) & "', " _
			& "'" & SqlText(Fax_Slogan) & "', " _
			& "'" & SqlText(Fax_Fuss_A_Header) & "', " _
			& "'" & SqlText(Fax_Fuss_B_Header) & "', " _
			& "'" & SqlText(Fax_Fuss_C_Header) & "', " _
			& "'" & SqlText(TextEMail) & "', " _
			& "'" & SqlText(HtmlEinzelstaffel) & "', " _
			& "'" & SqlText(Dateiname_Anhang) & "', " _
			& "'" & SqlText(HtmlEMail) & "', " _
			& "'" & SqlText(HtmlGeraeteblock) & "', " _
			& "'" & SqlText(HtmlGeraetestaffel) & "', " _
			& "'" & SqlText(Fax_Kopftext) & "', " _
			& "'" & SqlText(Fax_Fuss_A_Text) & "', " _
			& "'" & SqlText(Fax_Fuss_B_Text) & "', " _
			& "'" & SqlText(Fax_Fuss_C_Text) & "', " _
			& GeraeteBlockDrucken & ", " _
			& EmailPrioritaet & ", " _
			& EnzelversandSachbearbeiter & ", " _
			& "'" & SqlDatum(DatumVon) & "', " _
			& "'" & SqlDatum(DatumBis) & "', " _
			& "'" & SqlText(AngelegtVon) & "', " _
			& "'" & SqlDatum(AngelegtAm) & "', " _
			& "'" & SqlText(GeaendertVon) & "', " _
			& "'" & SqlDatum(GeaendertAm) & "');"
		Else
			' Rewrites all 30 columns except TStamp, including the creation columns and the key
			' itself, which is set to the same value it is matched on. An object loaded with a
			' partial field list therefore sends its defaults for the columns it did not load.
			SQL = "UPDATE aktionen SET " _
			& "KZ_EmailAktion = '" & SqlText(KZ_EmailAktion) & "', " _
			& "TextBetreff = '" & SqlText(TextBetreff) & "', " _
			& "Dateiname_BriefKopfgrafik = '" & SqlText(Dateiname_BriefKopfgrafik) & "', " _
			& "Dateiname_Fussgrafik = '" & SqlText(Dateiname_Fussgrafik) & "', " _
			& "Email_AbteilungAbsender = '" & SqlText(Email_AbteilungAbsender) & "', " _
			& "Typ_Newsletter = '" & SqlText(Typ_Newsletter) & "', " _
			& "Fax_Dateiname_Kopfgrafik = '" & SqlText(Fax_Dateiname_Kopfgrafik) & "', " _
			& "Fax_Slogan = '" & SqlText(Fax_Slogan) & "', " _
			& "Fax_Fuss_A_Header = '" & SqlText(Fax_Fuss_A_Header) & "', " _
			& "Fax_Fuss_B_Header = '" & SqlText(Fax_Fuss_B_Header) & "', " _
			& "Fax_Fuss_C_Header = '" & SqlText(Fax_Fuss_C_Header) & "', " _
			& "TextEMail = '" & SqlText(TextEMail) & "', " _
			& "HtmlEinzelstaffel = '" & SqlText(HtmlEinzelstaffel) & "', " _
			& "Dateiname_Anhang = '" & SqlText(Dateiname_Anhang) & "', " _
			& "HtmlEMail = '" & SqlText(HtmlEMail) & "', " _
			& "HtmlGeraeteblock = '" & SqlText(HtmlGeraeteblock) & "', " _
			& "HtmlGeraetestaffel = '" & SqlText(HtmlGeraetestaffel) & "', " _
			& "Fax_Kopftext = '" & SqlText(Fax_Kopftext) & "', " _
			& "Fax_Fuss_A_Text = '" & SqlText(Fax_Fuss_A_Text) & "', " _
			& "Fax_Fuss_B_Text = '" & SqlText(Fax_Fuss_B_Text) & "', " _
			& "Fax_Fuss_C_Text = '" & SqlText(Fax_Fuss_C_Text) & "', " _
			& "GeraeteBlockDrucken = " & GeraeteBlockDrucken & ", " _
			& "EmailPrioritaet = " & EmailPrioritaet & ", " _
			& "EnzelversandSachbearbeiter = " & EnzelversandSachbearbeiter & ", " _
			& "DatumVon = '" & SqlDatum(DatumVon) & "', " _
			& "DatumBis = '" & SqlDatum(DatumBis) & "', " _
			& "AngelegtVon = '" & SqlText(AngelegtVon) & "', " _
			& "AngelegtAm = '" & SqlDatum(AngelegtAm) & "', " _
			& "GeaendertVon = '" & SqlText(GeaendertVon) & "', " _
			& "GeaendertAm = '" & SqlDatum(GeaendertAm) & "' " _
			& "WHERE KZ_EmailAktion = '" & SqlText(KZ_EmailAktion) & "';"
		End If

		' The same call runs both the INSERT and the UPDATE; Update adds no handling of its own
		' around it.
		Return altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank)

	End Function

	''' <summary>
	''' Removes the row or rows whose KZ_EmailAktion equals this object's key, after escaping the
	''' key through SqlText. The object itself keeps all of its values afterwards.
	''' </summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		Dim SQL As String = "DELETE FROM aktionen WHERE KZ_EmailAktion = '" & SqlText(KZ_EmailAktion) & "'"

		' Convert.ToBoolean turns whatever ExecuteNonQuery returns into a Boolean; for a numeric
		' result, any nonzero value gives True.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
	End Function

	''' <summary>
	''' Prepares a text value for placement between single quotes in the SQL built by Update and
	''' Delete.
	''' </summary>
	Private Shared Function SqlText(value As String) As String
		' Nothing becomes an empty string, so a missing text value is written as '' and never as
		' NULL.
		If value Is Nothing Then Return String.Empty
		' MySqlHelper.EscapeString backslash-escapes quote and backslash characters. Example:
		' Müller's becomes Müller\'s, so the apostrophe cannot end the quoted literal early.
		Return MySqlHelper.EscapeString(value)
	End Function

	#End Region

End Class
