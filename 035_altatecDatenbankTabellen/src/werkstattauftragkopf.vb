Imports altatecTools
Imports altatecTools.XMLTools
Imports System.Xml.XPath
Imports altatec.Database
Imports System.Data.OleDb
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.Database.MySql

''' <summary>
''' Holds one row of the table werkstattauftragkopf as a set of bindable properties, together with
''' its own read, write and delete routines. Each routine builds a SQL string and hands it to the
''' altatec.Database.MySql helpers along with the Database object passed in. The column names appear
''' in four places: the SELECT mapping, the INSERT column list, the UPDATE SET list and the
''' constructor. A new column therefore has to be added in each of them, as well as to the fields
''' and properties.
''' </summary>
Public Class werkstattauftragkopf : Inherits altatec.MVVM.EntitieBase

#Region "Properties"
	''' <summary>
	''' Starts at -1 so that Update can tell an object that never got a number; Update replaces -1
	''' with a fresh value from ZählerID before inserting. Objects made with the parameterless
	''' constructor keep -1, as do rows from Getwerkstattauftragkopf where Nummer is NULL or not
	''' selected.
	''' </summary>
	Private _Nummer As Long = -1
	''' <summary>
	''' Filled from the column ALTATECNummer. The full constructor takes it from its parameter
	''' emisnummer, and the field-list mapping in Getwerkstattauftragkopf accepts both EMISNUMMER
	''' and ALTATECNUMMER for it.
	''' </summary>
	Private _ALTATECNummer As Long
	Private _ASPNummer As Long
	Private _Firmenbezeichnung As String
	Private _Strasse As String
	Private _PLZ As String
	Private _Land As String
	Private _Ort As String
	Private _Ansprechpartner As String
	Private _Telefon As String
	Private _Telefax As String
	Private _Mobil As String
	Private _Email As String
	''' <summary>
	''' The name contains an umlaut. The column name in the SQL strings and the upper-case case
	''' label GERÄTEART use the same spelling, so all of them have to be changed together.
	''' </summary>
	Private _Geräteart As String
	Private _KostenSchluessel As String
	Private _Kostentext As String
	''' <summary>
	''' A date field that is never loaded or set keeps Date's default value (the year 1). Update
	''' still writes it through SqlDatum, because no date is skipped there.
	''' </summary>
	Private _DatumAnnahme As Date
	Private _DatumFertigstellung As Date
	Private _GeraeteUsername As String
	Private _GeraetePasswort As String
	Private _Prio As String
	Private _Fehlerbeschreibung As String
	Private _Bemerkung As String
	Private _MitgeliefertesMaterial As String
	''' <summary>
	''' The ...JN fields are kept as Integer and written into the SQL as bare numbers without
	''' quotes, like the Long fields; strings and dates are quoted instead.
	''' </summary>
	Private _NeuInstallationJN As Integer
	Private _NeuInstallationDurch As String
	Private _WichtigeDatenJN As Integer
	Private _WasSollGesichertWerden As String
	Private _Sicherungspfad As String
	Private _AngelegtAm As Date
	Private _AngelegtVon As String
	Private _GeaendertAm As Date
	Private _GeaendertVon As String
	Private _BenachrichtigungDurch As String
	Private _AbgeschlossenJN As Integer
	Private _Tätigkeiten As String
	Private _DauerMinuten As Long
	''' <summary>
	''' TStamp is filled by Getwerkstattauftragkopf but appears in neither the INSERT nor the UPDATE
	''' statement, so setting it changes only the object and not the table.
	''' </summary>
	Private _TStamp As Date
	Private _Geraeteartbeschreibung As String
	Private _Uebertragen As Integer
	Private _Status As String
	Private _Bearbeiter As String

	''' <summary>
	''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
	''' name. The name string must match the property exactly, or bound views will not refresh. The
	''' notification is raised even when the new value equals the old one, and also while
	''' Getwerkstattauftragkopf fills a freshly created object.
	''' </summary>
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(ByVal value As Long)
			_Nummer = value
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property
	Public Property ALTATECNummer() As Long
		Get
			Return _ALTATECNummer
		End Get
		Set(ByVal value As Long)
			_ALTATECNummer = value
			Me.NotifyPropertyChanged("ALTATECNummer")
		End Set
	End Property
	Public Property ASPNummer() As Long
		Get
			Return _ASPNummer
		End Get
		Set(ByVal value As Long)
			_ASPNummer = value
			Me.NotifyPropertyChanged("ASPNummer")
		End Set
	End Property
	Public Property Firmenbezeichnung() As String
		Get
			Return _Firmenbezeichnung
		End Get
		Set(ByVal value As String)
			_Firmenbezeichnung = value
			Me.NotifyPropertyChanged("Firmenbezeichnung")
		End Set
	End Property
	Public Property Strasse() As String
		Get
			Return _Strasse
		End Get
		Set(ByVal value As String)
			_Strasse = value
			Me.NotifyPropertyChanged("Strasse")
		End Set
	End Property
	Public Property PLZ() As String
		Get
			Return _PLZ
		End Get
		Set(ByVal value As String)
			_PLZ = value
			Me.NotifyPropertyChanged("PLZ")
		End Set
	End Property
	Public Property Land() As String
		Get
			Return _Land
		End Get
		Set(ByVal value As String)
			_Land = value
			Me.NotifyPropertyChanged("Land")
		End Set
	End Property
	Public Property Ort() As String
		Get
			Return _Ort
		End Get
		Set(ByVal value As String)
			_Ort = value
			Me.NotifyPropertyChanged("Ort")
		End Set
	End Property
	Public Property Ansprechpartner() As String
		Get
			Return _Ansprechpartner
		End Get
		Set(ByVal value As String)
			_Ansprechpartner = value
			Me.NotifyPropertyChanged("Ansprechpartner")
		End Set
	End Property
	Public Property Telefon() As String
		Get
			Return _Telefon
		End Get
		Set(ByVal value As String)
			_Telefon = value
			Me.NotifyPropertyChanged("Telefon")
		End Set
	End Property
	Public Property Telefax() As String
		Get
			Return _Telefax
		End Get
		Set(ByVal value As String)
			_Telefax = value
			Me.NotifyPropertyChanged("Telefax")
		End Set
	End Property
	Public Property Mobil() As String
		Get
			Return _Mobil
		End Get
		Set(ByVal value As String)
			_Mobil = value
			Me.NotifyPropertyChanged("Mobil")
		End Set
	End Property
	Public Property Email() As String
		Get
			Return _Email
		End Get
		Set(ByVal value As String)
			_Email = value
			Me.NotifyPropertyChanged("Email")
		End Set
	End Property
	Public Property Geräteart() As String
		Get
			Return _Geräteart
		End Get
		Set(ByVal value As String)
			_Geräteart = value
			Me.NotifyPropertyChanged("Geräteart")
		End Set
	End Property
	Public Property KostenSchluessel() As String
		Get
			Return _KostenSchluessel
		End Get
		Set(ByVal value As String)
			_KostenSchluessel = value
			Me.NotifyPropertyChanged("KostenSchluessel")
		End Set
	End Property
	Public Property Kostentext() As String
		Get
			Return _Kostentext
		End Get
		Set(ByVal value As String)
			_Kostentext = value
			Me.NotifyPropertyChanged("Kostentext")
		End Set
	End Property
	''' <summary>
	''' Holds a plain Date with no nullable form. A NULL in the table is therefore represented by
	''' whatever value the object had before loading, which for a freshly created object is the
	''' default date.
	''' </summary>
	Public Property DatumAnnahme() As Date
		Get
			Return _DatumAnnahme
		End Get
		Set(ByVal value As Date)
			_DatumAnnahme = value
			Me.NotifyPropertyChanged("DatumAnnahme")
		End Set
	End Property
	Public Property DatumFertigstellung() As Date
		Get
			Return _DatumFertigstellung
		End Get
		Set(ByVal value As Date)
			_DatumFertigstellung = value
			Me.NotifyPropertyChanged("DatumFertigstellung")
		End Set
	End Property
	Public Property GeraeteUsername() As String
		Get
			Return _GeraeteUsername
		End Get
		Set(ByVal value As String)
			_GeraeteUsername = value
			Me.NotifyPropertyChanged("GeraeteUsername")
		End Set
	End Property
	Public Property GeraetePasswort() As String
		Get
			Return _GeraetePasswort
		End Get
		Set(ByVal value As String)
			_GeraetePasswort = value
			Me.NotifyPropertyChanged("GeraetePasswort")
		End Set
	End Property
	Public Property Prio() As String
		Get
			Return _Prio
		End Get
		Set(ByVal value As String)
			_Prio = value
			Me.NotifyPropertyChanged("Prio")
		End Set
	End Property
	Public Property Fehlerbeschreibung() As String
		Get
			Return _Fehlerbeschreibung
		End Get
		Set(ByVal value As String)
			_Fehlerbeschreibung = value
			Me.NotifyPropertyChanged("Fehlerbeschreibung")
		End Set
	End Property
	Public Property Bemerkung() As String
		Get
			Return _Bemerkung
		End Get
		Set(ByVal value As String)
			_Bemerkung = value
			Me.NotifyPropertyChanged("Bemerkung")
		End Set
	End Property
	Public Property MitgeliefertesMaterial() As String
		Get
			Return _MitgeliefertesMaterial
		End Get
		Set(ByVal value As String)
			_MitgeliefertesMaterial = value
			Me.NotifyPropertyChanged("MitgeliefertesMaterial")
		End Set
	End Property
	''' <summary>
	''' Carries the Integer exactly as read from the column. Nothing here limits it to particular
	''' values, and Update writes whatever number it holds.
	''' </summary>
	Public Property NeuInstallationJN() As Integer
		Get
			Return _NeuInstallationJN
		End Get
		Set(ByVal value As Integer)
			_NeuInstallationJN = value
			Me.NotifyPropertyChanged("NeuInstallationJN")
		End Set
	End Property
	Public Property NeuInstallationDurch() As String
		Get
			Return _NeuInstallationDurch
		End Get
		Set(ByVal value As String)
			_NeuInstallationDurch = value
			Me.NotifyPropertyChanged("NeuInstallationDurch")
		End Set
	End Property
	Public Property WichtigeDatenJN() As Integer
		Get
			Return _WichtigeDatenJN
		End Get
		Set(ByVal value As Integer)
			_WichtigeDatenJN = value
			Me.NotifyPropertyChanged("WichtigeDatenJN")
		End Set
	End Property
	Public Property WasSollGesichertWerden() As String
		Get
			Return _WasSollGesichertWerden
		End Get
		Set(ByVal value As String)
			_WasSollGesichertWerden = value
			Me.NotifyPropertyChanged("WasSollGesichertWerden")
		End Set
	End Property
	Public Property Sicherungspfad() As String
		Get
			Return _Sicherungspfad
		End Get
		Set(ByVal value As String)
			_Sicherungspfad = value
			Me.NotifyPropertyChanged("Sicherungspfad")
		End Set
	End Property
	Public Property AngelegtAm() As Date
		Get
			Return _AngelegtAm
		End Get
		Set(ByVal value As Date)
			_AngelegtAm = value
			Me.NotifyPropertyChanged("AngelegtAm")
		End Set
	End Property
	Public Property AngelegtVon() As String
		Get
			Return _AngelegtVon
		End Get
		Set(ByVal value As String)
			_AngelegtVon = value
			Me.NotifyPropertyChanged("AngelegtVon")
		End Set
	End Property
	Public Property GeaendertAm() As Date
		Get
			Return _GeaendertAm
		End Get
		Set(ByVal value As Date)
			_GeaendertAm = value
			Me.NotifyPropertyChanged("GeaendertAm")
		End Set
	End Property
	Public Property GeaendertVon() As String
		Get
			Return _GeaendertVon
		End Get
		Set(ByVal value As String)
			_GeaendertVon = value
			Me.NotifyPropertyChanged("GeaendertVon")
		End Set
	End Property
	Public Property BenachrichtigungDurch() As String
		Get
			Return _BenachrichtigungDurch
		End Get
		Set(ByVal value As String)
			_BenachrichtigungDurch = value
			Me.NotifyPropertyChanged("BenachrichtigungDurch")
		End Set
	End Property
	Public Property AbgeschlossenJN() As Integer
		Get
			Return _AbgeschlossenJN
		End Get
		Set(ByVal value As Integer)
			_AbgeschlossenJN = value
			Me.NotifyPropertyChanged("AbgeschlossenJN")
		End Set
	End Property
	Public Property Tätigkeiten() As String
		Get
			Return _Tätigkeiten
		End Get
		Set(ByVal value As String)
			_Tätigkeiten = value
			Me.NotifyPropertyChanged("Tätigkeiten")
		End Set
	End Property
	Public Property DauerMinuten() As Long
		Get
			Return _DauerMinuten
		End Get
		Set(ByVal value As Long)
			_DauerMinuten = value
			Me.NotifyPropertyChanged("DauerMinuten")
		End Set
	End Property
	Public Property TStamp() As Date
		Get
			Return _TStamp
		End Get
		Set(ByVal value As Date)
			_TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property
	Public Property Geraeteartbeschreibung() As String
		Get
			Return _Geraeteartbeschreibung
		End Get
		Set(ByVal value As String)
			_Geraeteartbeschreibung = value
			Me.NotifyPropertyChanged("Geraeteartbeschreibung")
		End Set
	End Property
	Public Property Uebertragen() As Integer
		Get
			Return _Uebertragen
		End Get
		Set(ByVal value As Integer)
			_Uebertragen = value
			Me.NotifyPropertyChanged("Uebertragen")
		End Set
	End Property
	Public Property Status() As String
		Get
			Return _Status
		End Get
		Set(ByVal value As String)
			_Status = value
			Me.NotifyPropertyChanged("Status")
		End Set
	End Property
	Public Property Bearbeiter() As String
		Get
			Return _Bearbeiter
		End Get
		Set(ByVal value As String)
			_Bearbeiter = value
			Me.NotifyPropertyChanged("Bearbeiter")
		End Set
	End Property
#End Region
#Region "Construktors"
	''' <summary>
	''' Leaves every field at its initializer or type default: Nummer is -1, strings are Nothing,
	''' numbers 0 and dates the default date. Getwerkstattauftragkopf uses this constructor for
	''' every row and then fills only the columns it reads.
	''' </summary>
	Sub New()
	End Sub
	''' <summary>
	''' Takes one argument per column, in the same order as the field declarations, and writes the
	''' backing fields directly, so no NotifyPropertyChanged is raised while the object is built.
	''' Passing -1 as nummer lets a later Update draw a new number from ZählerID.
	''' </summary>
	Sub New(ByVal nummer As Long,
			ByVal emisnummer As Long,
			ByVal aspnummer As Long,
			ByVal firmenbezeichnung As String,
			ByVal strasse As String,
			ByVal plz As String,
			ByVal land As String,
			ByVal ort As String,
			ByVal ansprechpartner As String,
			ByVal telefon As String,
			ByVal telefax As String,
			ByVal mobil As String,
			ByVal email As String,
			ByVal geräteart As String,
			ByVal kostenschluessel As String,
			ByVal kostentext As String,
			ByVal datumannahme As Date,
			ByVal datumfertigstellung As Date,
			ByVal geraeteusername As String,
			ByVal geraetepasswort As String,
			ByVal prio As String,
			ByVal fehlerbeschreibung As String,
			ByVal bemerkung As String,
			ByVal mitgeliefertesmaterial As String,
			ByVal neuinstallationjn As Integer,
			ByVal neuinstallationdurch As String,
			ByVal wichtigedatenjn As Integer,
			ByVal wassollgesichertwerden As String,
			ByVal sicherungspfad As String,
			ByVal angelegtam As Date,
			ByVal angelegtvon As String,
			ByVal geaendertam As Date,
			ByVal geaendertvon As String,
			ByVal benachrichtigungdurch As String,
			ByVal abgeschlossenjn As Integer,
			ByVal tätigkeiten As String,
			ByVal dauerminuten As Long,
			ByVal tstamp As Date,
			ByVal geraeteartbeschreibung As String,
			ByVal uebertragen As Integer,
			ByVal status As String,
			ByVal bearbeiter As String)
		_Nummer = nummer
		' The second parameter, emisnummer, fills ALTATECNummer; no field carries its name.
		_ALTATECNummer = emisnummer
		_ASPNummer = aspnummer
		_Firmenbezeichnung = firmenbezeichnung
		_Strasse = strasse
		_PLZ = plz
		_Land = land
		_Ort = ort
		_Ansprechpartner = ansprechpartner
		_Telefon = telefon
		_Telefax = telefax
		_Mobil = mobil
		_Email = email
		_Geräteart = geräteart
		_KostenSchluessel = kostenschluessel
		_Kostentext = kostentext
		_DatumAnnahme = datumannahme
		_DatumFertigstellung = datumfertigstellung
		_GeraeteUsername = geraeteusername
		_GeraetePasswort = geraetepasswort
		_Prio = prio
		_Fehlerbeschreibung = fehlerbeschreibung
		_Bemerkung = bemerkung
		_MitgeliefertesMaterial = mitgeliefertesmaterial
		_NeuInstallationJN = neuinstallationjn
		_NeuInstallationDurch = neuinstallationdurch
		_WichtigeDatenJN = wichtigedatenjn
		_WasSollGesichertWerden = wassollgesichertwerden
		_Sicherungspfad = sicherungspfad
		_AngelegtAm = angelegtam
		_AngelegtVon = angelegtvon
		_GeaendertAm = geaendertam
		_GeaendertVon = geaendertvon
		_BenachrichtigungDurch = benachrichtigungdurch
		_AbgeschlossenJN = abgeschlossenjn
		_Tätigkeiten = tätigkeiten
		_DauerMinuten = dauerminuten
		_TStamp = tstamp
		_Geraeteartbeschreibung = geraeteartbeschreibung
		_Uebertragen = uebertragen
		_Status = status
		_Bearbeiter = bearbeiter
	End Sub

#Region "Funktionen"
       ''' <summary>
       ''' Runs a SELECT on werkstattauftragkopf and turns each result row into a new
       ''' werkstattauftragkopf, returned in an ObservableCollection in reader order. sFelder is
       ''' either "*" or a comma list of column names, optionally prefixed with the table name.
       ''' WhereBediengung is placed after WHERE unchanged, or left out when it equals String.Empty,
       ''' which in VB also holds for Nothing. The instance the method is called on is not read or
       ''' changed.
       ''' </summary>
       Public Function Getwerkstattauftragkopf(ByVal sFelder As String, _
          ByVal WhereBediengung As String, _
          ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of werkstattauftragkopf)
           ' Created before the query, so a successful call always returns a collection, which is
           ' empty when no row matches.
           Dim result = New ObservableCollection(Of werkstattauftragkopf)

           altatecClient.Init(Nothing)
           Dim strSql As String = String.Empty
           ' Builds the lookup list for the name-by-name mapping: the text is upper-cased, every
           ' "WERKSTATTAUFTRAGKOPF." prefix is removed and the rest is split at commas. Example:
           ' "werkstattauftragkopf.Nummer, Status" becomes "NUMMER" and " STATUS", and the Trim in
           ' the Select Case below removes the leading space. sFelder must not be Nothing, because
           ' ToUpper is called on it before any other check.
           Dim FelderToArray As String() = Split(sFelder.ToUpper.Replace("WERKSTATTAUFTRAGKOPF.", ""), ",")

           ' The same exact, case-sensitive test on sFelder is repeated for each row in the
           ' mapping below. Only the bare star counts, so " *" or "werkstattauftragkopf.*" are
           ' treated as field lists.
           If sFelder = "*" Then
               If WhereBediengung = String.Empty Then
                   strSql = "SELECT * FROM werkstattauftragkopf;"
               Else
                   strSql = String.Format("SELECT * FROM werkstattauftragkopf WHERE {0}; ", WhereBediengung)
               End If
           Else
               If WhereBediengung = String.Empty Then
                   strSql = String.Format("SELECT {0} FROM werkstattauftragkopf;", sFelder)
               Else
                   strSql = String.Format("SELECT {0} FROM werkstattauftragkopf WHERE {1}; ", sFelder, WhereBediengung)
               End If
           End If
           ' strSql is assigned here from sFelder, used verbatim as the column list, and
           ' WhereBediengung. For example, sFelder "Nummer, Status" with WhereBediengung "Nummer =
           ' 5" gives "SELECT Nummer, Status FROM werkstattauftragkopf WHERE Nummer = 5; ", and
           ' sFelder "*" with an empty condition gives "SELECT * FROM werkstattauftragkopf;".
           If WhereBediengung = String.Empty Then
               strSql = String.Format("SELECT {0} FROM werkstattauftragkopf;", sFelder)
           Else
               strSql = String.Format("SELECT {0} FROM werkstattauftragkopf WHERE {1}; ", sFelder, WhereBediengung)
           End If

           ' GetContainer runs the query, and Reader.Reader is the data reader inside the returned
           ' container. The Using block disposes the container when reading ends or when an
           ' exception leaves the block.
           Using Reader = altatec.Database.MySql.GetContainer(strSql, Datenbank)
               ' When the result has no rows the loop is skipped, nothing is added and the empty
               ' collection is returned.
               If Reader.Reader.HasRows Then
                   While Reader.Reader.Read()
                       ' Each row gets a fresh object with the defaults of the parameterless
                       ' constructor. Any column that is NULL or not selected keeps that default;
                       ' for example, Nummer stays -1.
                       Dim _werkstattauftragkopf As New werkstattauftragkopf
                       ' With "*" every column is read. The NULL test uses the position 0 to 41
                       ' while the value is fetched by column name. The table must therefore list
                       ' these 42 columns in the order of the lines below, otherwise a NULL test
                       ' checks a different column than the one read.
                       If sFelder = "*" Then
                           ' Numeric columns are assigned from the reader's Object value and
                           ' converted implicitly to the property type, Long or Integer. Text
                           ' columns go through ToString, and dates through GetDateTime.
                           If Not Reader.Reader.IsDBNull(0) Then _werkstattauftragkopf.Nummer = Reader.Reader("Nummer") 'Long
                           If Not Reader.Reader.IsDBNull(1) Then _werkstattauftragkopf.ALTATECNummer = Reader.Reader("ALTATECNummer") 'Long
                           If Not Reader.Reader.IsDBNull(2) Then _werkstattauftragkopf.ASPNummer = Reader.Reader("ASPNummer") 'Long
                           If Not Reader.Reader.IsDBNull(3) Then _werkstattauftragkopf.Firmenbezeichnung = Reader.Reader("Firmenbezeichnung").ToString
                           If Not Reader.Reader.IsDBNull(4) Then _werkstattauftragkopf.Strasse = Reader.Reader("Strasse").ToString
                           If Not Reader.Reader.IsDBNull(5) Then _werkstattauftragkopf.PLZ = Reader.Reader("PLZ").ToString
                           If Not Reader.Reader.IsDBNull(6) Then _werkstattauftragkopf.Land = Reader.Reader("Land").ToString
                           If Not Reader.Reader.IsDBNull(7) Then _werkstattauftragkopf.Ort = Reader.Reader("Ort").ToString
                           If Not Reader.Reader.IsDBNull(8) Then _werkstattauftragkopf.Ansprechpartner = Reader.Reader("Ansprechpartner").ToString
                           If Not Reader.Reader.IsDBNull(9) Then _werkstattauftragkopf.Telefon = Reader.Reader("Telefon").ToString
                           If Not Reader.Reader.IsDBNull(10) Then _werkstattauftragkopf.Telefax = Reader.Reader("Telefax").ToString
                           If Not Reader.Reader.IsDBNull(11) Then _werkstattauftragkopf.Mobil = Reader.Reader("Mobil").ToString
                           If Not Reader.Reader.IsDBNull(12) Then _werkstattauftragkopf.Email = Reader.Reader("Email").ToString
                           If Not Reader.Reader.IsDBNull(13) Then _werkstattauftragkopf.Geräteart = Reader.Reader("Geräteart").ToString
                           If Not Reader.Reader.IsDBNull(14) Then _werkstattauftragkopf.KostenSchluessel = Reader.Reader("KostenSchluessel").ToString
                           If Not Reader.Reader.IsDBNull(15) Then _werkstattauftragkopf.Kostentext = Reader.Reader("Kostentext").ToString
                           ' GetDateTime by name requires the column to hold a date value; NULL is
                           ' already excluded by the IsDBNull test in front of it.
                           If Not Reader.Reader.IsDBNull(16) Then _werkstattauftragkopf.DatumAnnahme = Reader.Reader.GetDateTime("DatumAnnahme")
                           If Not Reader.Reader.IsDBNull(17) Then _werkstattauftragkopf.DatumFertigstellung = Reader.Reader.GetDateTime("DatumFertigstellung")
                           If Not Reader.Reader.IsDBNull(18) Then _werkstattauftragkopf.GeraeteUsername = Reader.Reader("GeraeteUsername").ToString
                           If Not Reader.Reader.IsDBNull(19) Then _werkstattauftragkopf.GeraetePasswort = Reader.Reader("GeraetePasswort").ToString
                           If Not Reader.Reader.IsDBNull(20) Then _werkstattauftragkopf.Prio = Reader.Reader("Prio").ToString
                           If Not Reader.Reader.IsDBNull(21) Then _werkstattauftragkopf.Fehlerbeschreibung = Reader.Reader("Fehlerbeschreibung").ToString
                           If Not Reader.Reader.IsDBNull(22) Then _werkstattauftragkopf.Bemerkung = Reader.Reader("Bemerkung").ToString
                           If Not Reader.Reader.IsDBNull(23) Then _werkstattauftragkopf.MitgeliefertesMaterial = Reader.Reader("MitgeliefertesMaterial").ToString
                           If Not Reader.Reader.IsDBNull(24) Then _werkstattauftragkopf.NeuInstallationJN = Reader.Reader("NeuInstallationJN") 'Integer
                           If Not Reader.Reader.IsDBNull(25) Then _werkstattauftragkopf.NeuInstallationDurch = Reader.Reader("NeuInstallationDurch").ToString
                           If Not Reader.Reader.IsDBNull(26) Then _werkstattauftragkopf.WichtigeDatenJN = Reader.Reader("WichtigeDatenJN") 'Integer
                           If Not Reader.Reader.IsDBNull(27) Then _werkstattauftragkopf.WasSollGesichertWerden = Reader.Reader("WasSollGesichertWerden").ToString
                           If Not Reader.Reader.IsDBNull(28) Then _werkstattauftragkopf.Sicherungspfad = Reader.Reader("Sicherungspfad").ToString
                           If Not Reader.Reader.IsDBNull(29) Then _werkstattauftragkopf.AngelegtAm = Reader.Reader.GetDateTime("AngelegtAm")
                           If Not Reader.Reader.IsDBNull(30) Then _werkstattauftragkopf.AngelegtVon = Reader.Reader("AngelegtVon").ToString
                           If Not Reader.Reader.IsDBNull(31) Then _werkstattauftragkopf.GeaendertAm = Reader.Reader.GetDateTime("GeaendertAm")
                           If Not Reader.Reader.IsDBNull(32) Then _werkstattauftragkopf.GeaendertVon = Reader.Reader("GeaendertVon").ToString
                           If Not Reader.Reader.IsDBNull(33) Then _werkstattauftragkopf.BenachrichtigungDurch = Reader.Reader("BenachrichtigungDurch").ToString
                           If Not Reader.Reader.IsDBNull(34) Then _werkstattauftragkopf.AbgeschlossenJN = Reader.Reader("AbgeschlossenJN") 'Integer
                           If Not Reader.Reader.IsDBNull(35) Then _werkstattauftragkopf.Tätigkeiten = Reader.Reader("Tätigkeiten").ToString
                           If Not Reader.Reader.IsDBNull(36) Then _werkstattauftragkopf.DauerMinuten = Reader.Reader("DauerMinuten") 'Long
                           ' TStamp is loaded here, although Update never writes it back.
                           If Not Reader.Reader.IsDBNull(37) Then _werkstattauftragkopf.TStamp = Reader.Reader.GetDateTime("TStamp")
                           If Not Reader.Reader.IsDBNull(38) Then _werkstattauftragkopf.Geraeteartbeschreibung = Reader.Reader("Geraeteartbeschreibung").ToString
                           If Not Reader.Reader.IsDBNull(39) Then _werkstattauftragkopf.Uebertragen = Reader.Reader("Uebertragen") 'Integer
                           If Not Reader.Reader.IsDBNull(40) Then _werkstattauftragkopf.Status = Reader.Reader("Status").ToString
                           ' Bearbeiter is position 41, the last one this branch reads. Any
                           ' further columns returned by SELECT * are not mapped to the object.
                           If Not Reader.Reader.IsDBNull(41) Then _werkstattauftragkopf.Bearbeiter = Reader.Reader("Bearbeiter").ToString
                       Else
                           ' For a field list, each requested name is matched against the known
                           ' column names. Names that match no case, such as aliases, expressions
                           ' or a "*" left over from " *", are skipped without an error and load
                           ' nothing. Order does not matter, and a duplicated name just assigns
                           ' the same value twice.
                           For Each itm In FelderToArray
                               Select Case itm.Trim
                                   ' GetOrdinal finds the position of the named column in the
                                   ' result, which IsDBNull needs. The column must be present in
                                   ' the reader under exactly that name.
                                   Case "NUMMER" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) Then _werkstattauftragkopf.Nummer = Reader.Reader("Nummer") 'Long
                                   ' Both spellings set ALTATECNummer, and in both cases the value
                                   ' is read from the result column named ALTATECNummer.
                                   Case "EMISNUMMER", "ALTATECNUMMER" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ALTATECNummer")) Then _werkstattauftragkopf.ALTATECNummer = Reader.Reader("ALTATECNummer") 'Long
                                   Case "ASPNUMMER" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ASPNummer")) Then _werkstattauftragkopf.ASPNummer = Reader.Reader("ASPNummer") 'Long
                                   Case "FIRMENBEZEICHNUNG" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Firmenbezeichnung")) Then _werkstattauftragkopf.Firmenbezeichnung = Reader.Reader("Firmenbezeichnung").ToString
                                   Case "STRASSE" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Strasse")) Then _werkstattauftragkopf.Strasse = Reader.Reader("Strasse").ToString
                                   Case "PLZ" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("PLZ")) Then _werkstattauftragkopf.PLZ = Reader.Reader("PLZ").ToString
                                   Case "LAND" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Land")) Then _werkstattauftragkopf.Land = Reader.Reader("Land").ToString
                                   Case "ORT" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Ort")) Then _werkstattauftragkopf.Ort = Reader.Reader("Ort").ToString
                                   Case "ANSPRECHPARTNER" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Ansprechpartner")) Then _werkstattauftragkopf.Ansprechpartner = Reader.Reader("Ansprechpartner").ToString
                                   Case "TELEFON" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Telefon")) Then _werkstattauftragkopf.Telefon = Reader.Reader("Telefon").ToString
                                   Case "TELEFAX" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Telefax")) Then _werkstattauftragkopf.Telefax = Reader.Reader("Telefax").ToString
                                   Case "MOBIL" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Mobil")) Then _werkstattauftragkopf.Mobil = Reader.Reader("Mobil").ToString
                                   Case "EMAIL" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Email")) Then _werkstattauftragkopf.Email = Reader.Reader("Email").ToString
                                   ' The label is compared with the list upper-cased by ToUpper,
                                   ' so it is written in upper case with the umlaut kept.
                                   Case "GERÄTEART" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Geräteart")) Then _werkstattauftragkopf.Geräteart = Reader.Reader("Geräteart").ToString
                                   Case "KOSTENSCHLUESSEL" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("KostenSchluessel")) Then _werkstattauftragkopf.KostenSchluessel = Reader.Reader("KostenSchluessel").ToString
                                   Case "KOSTENTEXT" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Kostentext")) Then _werkstattauftragkopf.Kostentext = Reader.Reader("Kostentext").ToString
                                   Case "DATUMANNAHME" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DatumAnnahme")) Then _werkstattauftragkopf.DatumAnnahme = Reader.Reader.GetDateTime("DatumAnnahme")
                                   Case "DATUMFERTIGSTELLUNG" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DatumFertigstellung")) Then _werkstattauftragkopf.DatumFertigstellung = Reader.Reader.GetDateTime("DatumFertigstellung")
                                   Case "GERAETEUSERNAME" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GeraeteUsername")) Then _werkstattauftragkopf.GeraeteUsername = Reader.Reader("GeraeteUsername").ToString
                                   Case "GERAETEPASSWORT" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GeraetePasswort")) Then _werkstattauftragkopf.GeraetePasswort = Reader.Reader("GeraetePasswort").ToString
                                   Case "PRIO" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Prio")) Then _werkstattauftragkopf.Prio = Reader.Reader("Prio").ToString
                                   Case "FEHLERBESCHREIBUNG" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Fehlerbeschreibung")) Then _werkstattauftragkopf.Fehlerbeschreibung = Reader.Reader("Fehlerbeschreibung").ToString
                                   Case "BEMERKUNG" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Bemerkung")) Then _werkstattauftragkopf.Bemerkung = Reader.Reader("Bemerkung").ToString
                                   Case "MITGELIEFERTESMATERIAL" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("MitgeliefertesMaterial")) Then _werkstattauftragkopf.MitgeliefertesMaterial = Reader.Reader("MitgeliefertesMaterial").ToString
                                   Case "NEUINSTALLATIONJN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NeuInstallationJN")) Then _werkstattauftragkopf.NeuInstallationJN = Reader.Reader("NeuInstallationJN") 'Integer
                                   Case "NEUINSTALLATIONDURCH" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("NeuInstallationDurch")) Then _werkstattauftragkopf.NeuInstallationDurch = Reader.Reader("NeuInstallationDurch").ToString
                                   Case "WICHTIGEDATENJN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("WichtigeDatenJN")) Then _werkstattauftragkopf.WichtigeDatenJN = Reader.Reader("WichtigeDatenJN") 'Integer
                                   Case "WASSOLLGESICHERTWERDEN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("WasSollGesichertWerden")) Then _werkstattauftragkopf.WasSollGesichertWerden = Reader.Reader("WasSollGesichertWerden").ToString
                                   Case "SICHERUNGSPFAD" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Sicherungspfad")) Then _werkstattauftragkopf.Sicherungspfad = Reader.Reader("Sicherungspfad").ToString
                                   Case "ANGELEGTAM" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AngelegtAm")) Then _werkstattauftragkopf.AngelegtAm = Reader.Reader.GetDateTime("AngelegtAm")
                                   Case "ANGELEGTVON" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AngelegtVon")) Then _werkstattauftragkopf.AngelegtVon = Reader.Reader("AngelegtVon").ToString
                                   Case "GEAENDERTAM" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GeaendertAm")) Then _werkstattauftragkopf.GeaendertAm = Reader.Reader.GetDateTime("GeaendertAm")
                                   Case "GEAENDERTVON" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("GeaendertVon")) Then _werkstattauftragkopf.GeaendertVon = Reader.Reader("GeaendertVon").ToString
                                   Case "BENACHRICHTIGUNGDURCH" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("BenachrichtigungDurch")) Then _werkstattauftragkopf.BenachrichtigungDurch = Reader.Reader("BenachrichtigungDurch").ToString
                                   Case "ABGESCHLOSSENJN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("AbgeschlossenJN")) Then _werkstattauftragkopf.AbgeschlossenJN = Reader.Reader("AbgeschlossenJN") 'Integer
                                   Case "TÄTIGKEITEN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Tätigkeiten")) Then _werkstattauftragkopf.Tätigkeiten = Reader.Reader("Tätigkeiten").ToString
                                   Case "DAUERMINUTEN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DauerMinuten")) Then _werkstattauftragkopf.DauerMinuten = Reader.Reader("DauerMinuten") 'Long
                                   Case "TSTAMP" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) Then _werkstattauftragkopf.TStamp = Reader.Reader.GetDateTime("TStamp")
                                   Case "GERAETEARTBESCHREIBUNG" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Geraeteartbeschreibung")) Then _werkstattauftragkopf.Geraeteartbeschreibung = Reader.Reader("Geraeteartbeschreibung").ToString
                                   Case "UEBERTRAGEN" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Uebertragen")) Then _werkstattauftragkopf.Uebertragen = Reader.Reader("Uebertragen") 'Integer
                                   Case "STATUS" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Status")) Then _werkstattauftragkopf.Status = Reader.Reader("Status").ToString
                                   ' A column the table has but the list does not name stays at
                                   ' its default on the returned object. Saving such a partly
                                   ' loaded object through Update writes those defaults over the
                                   ' stored values, because the UPDATE sets every column except
                                   ' TStamp.
                                   Case "BEARBEITER" : If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Bearbeiter")) Then _werkstattauftragkopf.Bearbeiter = Reader.Reader("Bearbeiter").ToString
                               End Select
                           Next
                       End If
                       ' Each loaded object stores the Database it was read from in its Database
                       ' property before being added. Update and Delete still take their own
                       ' Database argument.
                       _werkstattauftragkopf.Database = Datenbank
                       result.Add(_werkstattauftragkopf)
                   End While
               End If
           End Using
           Return result
       End Function

       ''' <summary>
       ''' Writes this object to werkstattauftragkopf, matching on Nummer. When no row with this
       ''' Nummer exists and AnlegenWennNeu is True, an INSERT is built. In every other case an
       ''' UPDATE for the row with this Nummer is built; for a missing row with AnlegenWennNeu
       ''' False, that UPDATE changes nothing. The result of ExecuteNonQuery is converted by
       ''' Convert.ToBoolean, so a numeric 0 gives False and any other number gives True.
       ''' </summary>
       Public Function Update(ByVal AnlegenWennNeu As Boolean, _
                  ByVal Datenbank As altatec.Database.Database) As Boolean
           ' The existence check uses the current Nummer, so an unsaved object is looked up as
           ' Nummer -1 before it gets a new number.
           Dim recordExists As Boolean = altatec.Database.MySql.existsRecord("werkstattauftragkopf", "Nummer", Me.Nummer, Datenbank)
           Dim strSql As String = String.Empty

           If recordExists = False And AnlegenWennNeu = True Then
               ' Only the -1 marker draws a new number; any other Nummer not yet in the table is
               ' inserted as it is. When Datenbank is Nothing, the If operator falls back to a new
               ' Database object for ZählerID. Assigning through Me.Nummer raises the change
               ' notification for the new number.
               If Me.Nummer = -1 Then
                   Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("werkstattauftragkopf")
               End If
               ' The column list and the VALUES list are positional and must stay in the same
               ' order. Strings are escaped by SqlText and placed between single quotes, numbers
               ' are concatenated bare, and dates are formatted by SqlDatum inside quotes. A
               ' Nothing string becomes '' here, so text columns never receive NULL from this
               ' statement.
               strSql = "INSERT INTO werkstattauftragkopf(" _
               & "Nummer, " _
               & "ALTATECNummer, " _
               & "ASPNummer, " _
               & "Firmenbezeichnung, " _
               & "Strasse, " _
               & "PLZ, " _
               & "Land, " _
               & "Ort, " _
               & "Ansprechpartner, " _
               & "Telefon, " _
               & "Telefax, " _
               & "Mobil, " _
               & "Email, " _
               & "Geräteart, " _
               & "KostenSchluessel, " _
               & "Kostentext, " _
               & "DatumAnnahme, " _
               & "DatumFertigstellung, " _
               & "GeraeteUsername, " _
               & "GeraetePasswort, " _
               & "Prio, " _
               & "Fehlerbeschreibung, " _
               & "Bemerkung, " _
               & "MitgeliefertesMaterial, " _
               & "NeuInstallationJN, " _
               & "NeuInstallationDurch, " _
               & "WichtigeDatenJN, " _
               & "WasSollGesichertWerden, " _
               & "Sicherungspfad, " _
               & "AngelegtAm, " _
               & "AngelegtVon, " _
               & "GeaendertAm, " _
               & "GeaendertVon, " _
               & "BenachrichtigungDurch, " _
               & "AbgeschlossenJN, " _
               & "Tätigkeiten, " _
               & "DauerMinuten, " _
               & "Geraeteartbeschreibung, " _
               & "Uebertragen, " _
               & "Status, " _
               & "Bearbeiter" _
               & ") VALUES (" _
               & Me.Nummer & ", " _
               & Me.ALTATECNummer & ", " _
               & Me.ASPNummer & ", " _
               & "'" & SqlText(Me.Firmenbezeichnung) & "', " _
               & "'" & SqlText(Me.Strasse) & "', " _
               & "'" & SqlText(Me.PLZ) & "', " _
               & "'" & SqlText(Me.Land) & "', " _
               & "'" & SqlText(Me.Ort) & "', " _
               & "'" & SqlText(Me.Ansprechpartner) & "', " _
               & "'" & SqlText(Me.Telefon) & "', " _
               & "'" & SqlText(Me.Telefax) & "', " _
               & "'" & SqlText(Me.Mobil) & "', " _
               & "'" & SqlText(Me.Email) & "', " _
               & "'" & SqlText(Me.Geräteart) & "', " _
               & "'" & SqlText(Me.KostenSchluessel) & "', " _
               & "'" & SqlText(Me.Kostentext) & "', " _
               & "'" & SqlDatum(Me.DatumAnnahme) & "', " _
               & "'" & SqlDatum(Me.DatumFertigstellung) & "', " _
               & "'" & SqlText(Me.GeraeteUsername) & "', " _
               & "'" & SqlText(Me.GeraetePasswort) & "', " _
               & "'" & SqlText(Me.Prio) & "', " _
               & "'" & SqlText(Me.Fehlerbeschreibung) & "', " _
               & "'" & SqlText(Me.Bemerkung) & "', " _
               & "'" & SqlText(Me.MitgeliefertesMaterial) & "', " _
               & Me.NeuInstallationJN & ", " _
               & "'" & SqlText(Me.NeuInstallationDurch) & "', " _
               & Me.WichtigeDatenJN & ", " _
               & "'" & SqlText(Me.WasSollGesichertWerden) & "', " _
               & "'" & SqlText(Me.Sicherungspfad) & "', " _
               & "'" & SqlDatum(Me.AngelegtAm) & "', " _
               & "'" & SqlText(Me.AngelegtVon) & "', " _
               & "'" & SqlDatum(Me.GeaendertAm) & "', " _
               & "'" & SqlText(Me.GeaendertVon) & "', " _
               & "'" & SqlText(Me.BenachrichtigungDurch) & "', " _
               & Me.AbgeschlossenJN & ", " _
               & "'" & SqlText(Me.Tätigkeiten) & "', " _
               & Me.DauerMinuten & ", " _
               & "'" & SqlText(Me.Geraeteartbeschreibung) & "', " _
               & Me.Uebertragen & ", " _
               & "'" & SqlText(Me.Status) & "', " _
               & "'" & SqlText(Me.Bearbeiter) & "');"
           Else
               ' Sets every column except TStamp, including Nummer itself with its current value.
               ' The WHERE clause limits the change to the row with this Nummer, and the values
               ' are formatted the same way as in the INSERT branch.
               strSql = "UPDATE werkstattauftragkopf SET " _
               & "Nummer = " & Me.Nummer & ", " _
               & "ALTATECNummer = " & Me.ALTATECNummer & ", " _
               & "ASPNummer = " & Me.ASPNummer & ", " _
               & "Firmenbezeichnung = '" & SqlText(Me.Firmenbezeichnung) & "', " _
               & "Strasse = '" & SqlText(Me.Strasse) & "', " _
               & "PLZ = '" & SqlText(Me.PLZ) & "', " _
               & "Land = '" & SqlText(Me.Land) & "', " _
               & "Ort = '" & SqlText(Me.Ort) & "', " _
               & "Ansprechpartner = '" & SqlText(Me.Ansprechpartner) & "', " _
               & "Telefon = '" & SqlText(Me.Telefon) & "', " _
               & "Telefax = '" & SqlText(Me.Telefax) & "', " _
               & "Mobil = '" & SqlText(Me.Mobil) & "', " _
               & "Email = '" & SqlText(Me.Email) & "', " _
               & "Geräteart = '" & SqlText(Me.Geräteart) & "', " _
               & "KostenSchluessel = '" & SqlText(Me.KostenSchluessel) & "', " _
               & "Kostentext = '" & SqlText(Me.Kostentext) & "', " _
               & "DatumAnnahme = '" & SqlDatum(Me.DatumAnnahme) & "', " _
               & "DatumFertigstellung = '" & SqlDatum(Me.DatumFertigstellung) & "', " _
               & "GeraeteUsername = '" & SqlText(Me.GeraeteUsername) & "', " _
               & "GeraetePasswort = '" & SqlText(Me.GeraetePasswort) & "', " _
               & "Prio = '" & SqlText(Me.Prio) & "', " _
               & "Fehlerbeschreibung = '" & SqlText(Me.Fehlerbeschreibung) & "', " _
               & "Bemerkung = '" & SqlText(Me.Bemerkung) & "', " _
               & "MitgeliefertesMaterial = '" & SqlText(Me.MitgeliefertesMaterial) & "', " _
               & "NeuInstallationJN = " & Me.NeuInstallationJN & ", " _
               & "NeuInstallationDurch = '" & SqlText(Me.NeuInstallationDurch) & "', " _
               & "WichtigeDatenJN = " & Me.WichtigeDatenJN & ", " _
               & "WasSollGesichertWerden = '" & SqlText(Me.WasSollGesichertWerden) & "', " _
               & "Sicherungspfad = '" & SqlText(Me.Sicherungspfad) & "', " _
               & "AngelegtAm = '" & SqlDatum(Me.AngelegtAm) & "', " _
               & "AngelegtVon = '" & SqlText(Me.AngelegtVon) & "', " _
               & "GeaendertAm = '" & SqlDatum(Me.GeaendertAm) & "', " _
               & "GeaendertVon = '" & SqlText(Me.GeaendertVon) & "', " _
               & "BenachrichtigungDurch = '" & SqlText(Me.BenachrichtigungDurch) & "', " _
               & "AbgeschlossenJN = " & Me.AbgeschlossenJN & ", " _
               & "Tätigkeiten = '" & SqlText(Me.Tätigkeiten) & "', " _
               & "DauerMinuten = " & Me.DauerMinuten & ", " _
               & "Geraeteartbeschreibung = '" & SqlText(Me.Geraeteartbeschreibung) & "', " _
               & "Uebertragen = " & Me.Uebertragen & ", " _
               & "Status = '" & SqlText(Me.Status) & "', " _
               & "Bearbeiter = '" & SqlText(Me.Bearbeiter) & "'" _
               & " WHERE " _
               & "Nummer = " & Me.Nummer & ";"
           End If

           ' Runs the single statement built above against Datenbank; its result becomes the
           ' Boolean returned by Update.
           Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSql, Datenbank))
       End Function

       ''' <summary>
       ''' Deletes the table row whose Nummer equals this object's Nummer and reports the outcome
       ''' the same way as Update. The object keeps its values and its Nummer, so a later Update
       ''' with AnlegenWennNeu True finds no row and inserts it again under the same number. An
       ''' unsaved object deletes rows with Nummer -1.
       ''' </summary>
       Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
           Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM werkstattauftragkopf WHERE Nummer = " & Me.Nummer, Datenbank))
       End Function

       ''' <summary>
       ''' Prepares a string for placement between single quotes in the SQL built by Update. Nothing
       ''' becomes an empty string. Anything else goes through MySqlHelper.EscapeString, which puts
       ''' a backslash before quote characters and backslashes; for example, it's becomes it\'s.
       ''' </summary>
       Private Shared Function SqlText(ByVal value As String) As String
           If value Is Nothing Then Return String.Empty
           Return MySqlHelper.EscapeString(value)
       End Function

#End Region
#End Region
#Region "FreeCode"

#End Region
End Class
