Imports System.Collections.ObjectModel
Imports altatec.Database.MySql
Imports altatec.Database
''' <summary>
''' Entity for one row of the projektgruppen table. Each property mirrors one column and raises
''' change notification through the inherited NotifyPropertyChanged. Getprojektgruppen builds
''' instances from a query. Update writes the current instance back as an INSERT or UPDATE keyed by
''' Nummer, and Delete removes the row with that Nummer. All statements are built as SQL text:
''' strings go through SqlText inside single quotes, dates through SqlDatum, doubles through
''' SqlZahl, and whole numbers are concatenated as they are.
''' </summary>
Public Class projektgruppen
	Inherits altatec.MVVM.EntitieBase

#Region "Variablen"
	''' <summary>
	''' Row key. The start value -1 marks an object that has no number yet. Update replaces -1 with
	''' a counter value before inserting. Getprojektgruppen overwrites it only when the Nummer
	''' column is selected and not NULL, so a query that leaves Nummer out yields objects still
	''' holding -1.
	''' </summary>
	Private _Nummer As Long = -1
	''' <summary>
	''' String fields start as Nothing, and a NULL column leaves them Nothing. SqlText turns Nothing
	''' into an empty string, so after a round trip through Update the column holds '' rather than
	''' NULL.
	''' </summary>
	Private _Projektnummer as String
	Private _Projektbeschreibung as String
	''' <summary>
	''' Whole-number fields are written into SQL unquoted by plain concatenation. Reading a NULL
	''' column leaves them at 0, and that 0 is what a later Update writes.
	''' </summary>
	Private _ProjektKunde as Long
	Private _AbgeschlossenJN as Integer
	Private _TEMP as Long
	Private _Beschreibung as String
	''' <summary>
	''' Start and Ende are held as text, not dates. They are read with ToString and written back
	''' quoted, so whatever text form the reader produces for these columns is what gets stored
	''' again.
	''' </summary>
	Private _Start as String
	Private _Ende as String
	Private _Leiter as String
	Private _Home as String
	Private _Sonstiges1 as String
	Private _Sonstiges2 as String
	Private _Sonstiges3 as String
	Private _Status as String
	Private _Ausgabe1 as String
	Private _Ausgabe2 as String
	Private _Ausgabe3 as String
	Private _AusgabeBem1 as String
	Private _AusgabeBem2 as String
	Private _AusgabeBem3 as String
	Private _Angelegt_Von as String
	''' <summary>
	''' A Date field that is never set, or whose column was NULL, keeps the Date default of 1
	''' January of year 1 at midnight. Update still passes that value to SqlDatum and writes it.
	''' </summary>
	Private _Angelegt_Am as Date
	Private _Geaendert_Von as String
	Private _Geaendert_Am as Date
	''' <summary>
	''' TStamp is filled when reading, but neither the INSERT nor the UPDATE built in Update
	''' includes this column, so changing the property has no effect on the stored row.
	''' </summary>
	Private _TStamp as DateTime
	Private _DruckJN as Integer
	''' <summary>
	''' The text budget fields and the Double fields _dblKundenbudget and _dblKundenbudgetEK are
	''' separate columns. No code in this class converts one into the other or keeps them in step.
	''' </summary>
	Private _Kundenbudget as String
	Private _KundenbudgetEK as String
	''' <summary>
	''' Double fields default to 0.0. A NULL column leaves them at 0, and Update then writes that 0
	''' through SqlZahl, so a NULL amount in the table becomes 0 after load and save.
	''' </summary>
	Private _dblErgebnis as Double
	Private _dblBezahlteBestellungen as Double
	Private _dblErfassteUndNichtBezBest as Double
	Private _dblAlleNichtBezBestellungen as Double
	Private _dblUmsatzAuftraege as Double
	Private _dblBezahlteNettoBetraege as Double
	Private _dblUmsatzAllerAuftraege as Double
	Private _dblWarenbestellungen as Double
	Private _dblAlleErfasstenBest as Double
	Private _dblNichtBezahlteBest as Double
	Private _dblAusgProjektZeiterfassung as Double
	Private _dblAusgAusKilometerabrechnung as Double
	Private _dblAusgAusSpesen as Double
	Private _dblAusgKassenbuch as Double
	Private _dblAusgZahlungsverkehr as Double
	Private _dblMargeInProzent as Double
	Private _dblAusgangsrechnungenGesamt as Double
	Private _dblGebuchteEingangsrechnungenGesamt as Double
	Private _dblGesamtergebnis as Double
	Private _dblGesamtergebnisProzent as Double
	Private _dblKundenbudget as Double
	Private _dblKundenbudgetEK as Double
	Private _dblGesamtPlanErgebnis as Double
	Private _dblGesamtPlanErgebnisProzent as Double
	''' <summary>
	''' Last column of the table order assumed by Getprojektgruppen: it is checked at ordinal 53
	''' when all columns are selected.
	''' </summary>
	Private _ProjektFirmenbezeichnung as String

#End Region

#Region "Eigenschaften"

	''' <summary>
	''' Key of the row. Update puts this value both in the SET list and in the WHERE clause, so
	''' changing Nummer on a loaded object makes the next UPDATE target the row with the new number,
	''' not the row the object came from.
	''' </summary>
	Public Property Nummer As long
		Get
			Return Me._Nummer
		End Get
		Set(value As long)
			' The field is stored before the notification, so handlers that read the property back
			' see the new value. There is no comparison with the old value, so assigning an equal
			' value still raises the event; every setter in this class follows the same pattern.
			Me._Nummer = value
			Me.NotifyPropertyChanged("Nummer")
		End Set
	End Property

	''' <summary>
	''' Text column. Getprojektgruppen fills it with ToString of the reader value, and Update writes
	''' it escaped inside single quotes.
	''' </summary>
	Public Property Projektnummer As String
		Get
			Return Me._Projektnummer
		End Get
		Set(value As String)
			Me._Projektnummer = value
			Me.NotifyPropertyChanged("Projektnummer")
		End Set
	End Property

	Public Property Projektbeschreibung As String
		Get
			Return Me._Projektbeschreibung
		End Get
		Set(value As String)
			Me._Projektbeschreibung = value
			Me.NotifyPropertyChanged("Projektbeschreibung")
		End Set
	End Property

	''' <summary>
	''' Long column. The reader value is assigned through VB's implicit conversion from Object, so a
	''' non-NULL value that cannot convert to Long raises an exception during loading.
	''' </summary>
	Public Property ProjektKunde As long
		Get
			Return Me._ProjektKunde
		End Get
		Set(value As long)
			Me._ProjektKunde = value
			Me.NotifyPropertyChanged("ProjektKunde")
		End Set
	End Property

	''' <summary>
	''' Integer column written as a bare number. Nothing in this class limits it to particular
	''' values; whatever Integer is set is stored.
	''' </summary>
	Public Property AbgeschlossenJN As Integer
		Get
			Return Me._AbgeschlossenJN
		End Get
		Set(value As Integer)
			Me._AbgeschlossenJN = value
			Me.NotifyPropertyChanged("AbgeschlossenJN")
		End Set
	End Property

	''' <summary>
	''' Stored and loaded like every other Long column. Nothing in this class gives it a special
	''' role.
	''' </summary>
	Public Property TEMP As long
		Get
			Return Me._TEMP
		End Get
		Set(value As long)
			Me._TEMP = value
			Me.NotifyPropertyChanged("TEMP")
		End Set
	End Property

	Public Property Beschreibung As String
		Get
			Return Me._Beschreibung
		End Get
		Set(value As String)
			Me._Beschreibung = value
			Me.NotifyPropertyChanged("Beschreibung")
		End Set
	End Property

	''' <summary>
	''' Free text, not a Date. No parsing or validation happens here, so any string, including an
	''' empty one, is written as is after escaping.
	''' </summary>
	Public Property Start As String
		Get
			Return Me._Start
		End Get
		Set(value As String)
			Me._Start = value
			Me.NotifyPropertyChanged("Start")
		End Set
	End Property

	''' <summary>
	''' Text counterpart of Start with the same handling. No check here relates the two values to
	''' each other.
	''' </summary>
	Public Property Ende As String
		Get
			Return Me._Ende
		End Get
		Set(value As String)
			Me._Ende = value
			Me.NotifyPropertyChanged("Ende")
		End Set
	End Property

	Public Property Leiter As String
		Get
			Return Me._Leiter
		End Get
		Set(value As String)
			Me._Leiter = value
			Me.NotifyPropertyChanged("Leiter")
		End Set
	End Property

	Public Property Home As String
		Get
			Return Me._Home
		End Get
		Set(value As String)
			Me._Home = value
			Me.NotifyPropertyChanged("Home")
		End Set
	End Property

	''' <summary>
	''' The three Sonstiges columns are plain text slots with identical handling. Their meaning is
	''' not set by this class.
	''' </summary>
	Public Property Sonstiges1 As String
		Get
			Return Me._Sonstiges1
		End Get
		Set(value As String)
			Me._Sonstiges1 = value
			Me.NotifyPropertyChanged("Sonstiges1")
		End Set
	End Property

	Public Property Sonstiges2 As String
		Get
			Return Me._Sonstiges2
		End Get
		Set(value As String)
			Me._Sonstiges2 = value
			Me.NotifyPropertyChanged("Sonstiges2")
		End Set
	End Property

	Public Property Sonstiges3 As String
		Get
			Return Me._Sonstiges3
		End Get
		Set(value As String)
			Me._Sonstiges3 = value
			Me.NotifyPropertyChanged("Sonstiges3")
		End Set
	End Property

	''' <summary>
	''' Status is kept as text. No set of allowed values is enforced, and it is written exactly as
	''' set after escaping.
	''' </summary>
	Public Property Status As String
		Get
			Return Me._Status
		End Get
		Set(value As String)
			Me._Status = value
			Me.NotifyPropertyChanged("Status")
		End Set
	End Property

	''' <summary>
	''' The three Ausgabe columns and the three AusgabeBem columns below are independent text
	''' columns. Each is read, held and written separately.
	''' </summary>
	Public Property Ausgabe1 As String
		Get
			Return Me._Ausgabe1
		End Get
		Set(value As String)
			Me._Ausgabe1 = value
			Me.NotifyPropertyChanged("Ausgabe1")
		End Set
	End Property

	Public Property Ausgabe2 As String
		Get
			Return Me._Ausgabe2
		End Get
		Set(value As String)
			Me._Ausgabe2 = value
			Me.NotifyPropertyChanged("Ausgabe2")
		End Set
	End Property

	Public Property Ausgabe3 As String
		Get
			Return Me._Ausgabe3
		End Get
		Set(value As String)
			Me._Ausgabe3 = value
			Me.NotifyPropertyChanged("Ausgabe3")
		End Set
	End Property

	Public Property AusgabeBem1 As String
		Get
			Return Me._AusgabeBem1
		End Get
		Set(value As String)
			Me._AusgabeBem1 = value
			Me.NotifyPropertyChanged("AusgabeBem1")
		End Set
	End Property

	Public Property AusgabeBem2 As String
		Get
			Return Me._AusgabeBem2
		End Get
		Set(value As String)
			Me._AusgabeBem2 = value
			Me.NotifyPropertyChanged("AusgabeBem2")
		End Set
	End Property

	Public Property AusgabeBem3 As String
		Get
			Return Me._AusgabeBem3
		End Get
		Set(value As String)
			Me._AusgabeBem3 = value
			Me.NotifyPropertyChanged("AusgabeBem3")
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

	''' <summary>
	''' Read from the reader with GetDateTime and written through SqlDatum inside quotes. An unset
	''' value is written as the Date default.
	''' </summary>
	Public Property Angelegt_Am As Date
		Get
			Return Me._Angelegt_Am
		End Get
		Set(value As Date)
			Me._Angelegt_Am = value
			Me.NotifyPropertyChanged("Angelegt_Am")
		End Set
	End Property

	''' <summary>
	''' Written back by Update exactly as the caller left it. This class does not fill in a user or
	''' time on save.
	''' </summary>
	Public Property Geaendert_Von As String
		Get
			Return Me._Geaendert_Von
		End Get
		Set(value As String)
			Me._Geaendert_Von = value
			Me.NotifyPropertyChanged("Geaendert_Von")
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

	''' <summary>
	''' Filled only by Getprojektgruppen or the full constructor. Update leaves this column out of
	''' both statements.
	''' </summary>
	Public Property TStamp As DateTime
		Get
			Return Me._TStamp
		End Get
		Set(value As DateTime)
			Me._TStamp = value
			Me.NotifyPropertyChanged("TStamp")
		End Set
	End Property

	''' <summary>
	''' Integer column handled like AbgeschlossenJN: loaded by implicit conversion and written as a
	''' bare number.
	''' </summary>
	Public Property DruckJN As Integer
		Get
			Return Me._DruckJN
		End Get
		Set(value As Integer)
			Me._DruckJN = value
			Me.NotifyPropertyChanged("DruckJN")
		End Set
	End Property

	''' <summary>
	''' Budget kept as text. It is not parsed into dblKundenbudget by anything in this class.
	''' </summary>
	Public Property Kundenbudget As String
		Get
			Return Me._Kundenbudget
		End Get
		Set(value As String)
			Me._Kundenbudget = value
			Me.NotifyPropertyChanged("Kundenbudget")
		End Set
	End Property

	Public Property KundenbudgetEK As String
		Get
			Return Me._KundenbudgetEK
		End Get
		Set(value As String)
			Me._KundenbudgetEK = value
			Me.NotifyPropertyChanged("KundenbudgetEK")
		End Set
	End Property

	''' <summary>
	''' No code in this class computes this or any of the other dbl amounts from one another. Each
	''' is loaded from and saved to its own column, so keeping them consistent is up to the callers
	''' that set them.
	''' </summary>
	Public Property dblErgebnis As Double
		Get
			Return Me._dblErgebnis
		End Get
		Set(value As Double)
			Me._dblErgebnis = value
			Me.NotifyPropertyChanged("dblErgebnis")
		End Set
	End Property

	Public Property dblBezahlteBestellungen As Double
		Get
			Return Me._dblBezahlteBestellungen
		End Get
		Set(value As Double)
			Me._dblBezahlteBestellungen = value
			Me.NotifyPropertyChanged("dblBezahlteBestellungen")
		End Set
	End Property

	Public Property dblErfassteUndNichtBezBest As Double
		Get
			Return Me._dblErfassteUndNichtBezBest
		End Get
		Set(value As Double)
			Me._dblErfassteUndNichtBezBest = value
			Me.NotifyPropertyChanged("dblErfassteUndNichtBezBest")
		End Set
	End Property

	Public Property dblAlleNichtBezBestellungen As Double
		Get
			Return Me._dblAlleNichtBezBestellungen
		End Get
		Set(value As Double)
			Me._dblAlleNichtBezBestellungen = value
			Me.NotifyPropertyChanged("dblAlleNichtBezBestellungen")
		End Set
	End Property

	Public Property dblUmsatzAuftraege As Double
		Get
			Return Me._dblUmsatzAuftraege
		End Get
		Set(value As Double)
			Me._dblUmsatzAuftraege = value
			Me.NotifyPropertyChanged("dblUmsatzAuftraege")
		End Set
	End Property

	Public Property dblBezahlteNettoBetraege As Double
		Get
			Return Me._dblBezahlteNettoBetraege
		End Get
		Set(value As Double)
			Me._dblBezahlteNettoBetraege = value
			Me.NotifyPropertyChanged("dblBezahlteNettoBetraege")
		End Set
	End Property

	Public Property dblUmsatzAllerAuftraege As Double
		Get
			Return Me._dblUmsatzAllerAuftraege
		End Get
		Set(value As Double)
			Me._dblUmsatzAllerAuftraege = value
			Me.NotifyPropertyChanged("dblUmsatzAllerAuftraege")
		End Set
	End Property

	Public Property dblWarenbestellungen As Double
		Get
			Return Me._dblWarenbestellungen
		End Get
		Set(value As Double)
			Me._dblWarenbestellungen = value
			Me.NotifyPropertyChanged("dblWarenbestellungen")
		End Set
	End Property

	Public Property dblAlleErfasstenBest As Double
		Get
			Return Me._dblAlleErfasstenBest
		End Get
		Set(value As Double)
			Me._dblAlleErfasstenBest = value
			Me.NotifyPropertyChanged("dblAlleErfasstenBest")
		End Set
	End Property

	Public Property dblNichtBezahlteBest As Double
		Get
			Return Me._dblNichtBezahlteBest
		End Get
		Set(value As Double)
			Me._dblNichtBezahlteBest = value
			Me.NotifyPropertyChanged("dblNichtBezahlteBest")
		End Set
	End Property

	Public Property dblAusgProjektZeiterfassung As Double
		Get
			Return Me._dblAusgProjektZeiterfassung
		End Get
		Set(value As Double)
			Me._dblAusgProjektZeiterfassung = value
			Me.NotifyPropertyChanged("dblAusgProjektZeiterfassung")
		End Set
	End Property

	Public Property dblAusgAusKilometerabrechnung As Double
		Get
			Return Me._dblAusgAusKilometerabrechnung
		End Get
		Set(value As Double)
			Me._dblAusgAusKilometerabrechnung = value
			Me.NotifyPropertyChanged("dblAusgAusKilometerabrechnung")
		End Set
	End Property

	Public Property dblAusgAusSpesen As Double
		Get
			Return Me._dblAusgAusSpesen
		End Get
		Set(value As Double)
			Me._dblAusgAusSpesen = value
			Me.NotifyPropertyChanged("dblAusgAusSpesen")
		End Set
	End Property

	Public Property dblAusgKassenbuch As Double
		Get
			Return Me._dblAusgKassenbuch
		End Get
		Set(value As Double)
			Me._dblAusgKassenbuch = value
			Me.NotifyPropertyChanged("dblAusgKassenbuch")
		End Set
	End Property

	Public Property dblAusgZahlungsverkehr As Double
		Get
			Return Me._dblAusgZahlungsverkehr
		End Get
		Set(value As Double)
			Me._dblAusgZahlungsverkehr = value
			Me.NotifyPropertyChanged("dblAusgZahlungsverkehr")
		End Set
	End Property

	''' <summary>
	''' Stored as given. The class does not derive it from revenue and cost amounts, so a caller
	''' changing those must also update this value if it should match.
	''' </summary>
	Public Property dblMargeInProzent As Double
		Get
			Return Me._dblMargeInProzent
		End Get
		Set(value As Double)
			Me._dblMargeInProzent = value
			Me.NotifyPropertyChanged("dblMargeInProzent")
		End Set
	End Property

	Public Property dblAusgangsrechnungenGesamt As Double
		Get
			Return Me._dblAusgangsrechnungenGesamt
		End Get
		Set(value As Double)
			Me._dblAusgangsrechnungenGesamt = value
			Me.NotifyPropertyChanged("dblAusgangsrechnungenGesamt")
		End Set
	End Property

	Public Property dblGebuchteEingangsrechnungenGesamt As Double
		Get
			Return Me._dblGebuchteEingangsrechnungenGesamt
		End Get
		Set(value As Double)
			Me._dblGebuchteEingangsrechnungenGesamt = value
			Me.NotifyPropertyChanged("dblGebuchteEingangsrechnungenGesamt")
		End Set
	End Property

	''' <summary>
	''' Holds whatever total was set or loaded. Like every other dbl property, it is written through
	''' SqlZahl without a recalculation step.
	''' </summary>
	Public Property dblGesamtergebnis As Double
		Get
			Return Me._dblGesamtergebnis
		End Get
		Set(value As Double)
			Me._dblGesamtergebnis = value
			Me.NotifyPropertyChanged("dblGesamtergebnis")
		End Set
	End Property

	Public Property dblGesamtergebnisProzent As Double
		Get
			Return Me._dblGesamtergebnisProzent
		End Get
		Set(value As Double)
			Me._dblGesamtergebnisProzent = value
			Me.NotifyPropertyChanged("dblGesamtergebnisProzent")
		End Set
	End Property

	Public Property dblKundenbudget As Double
		Get
			Return Me._dblKundenbudget
		End Get
		Set(value As Double)
			Me._dblKundenbudget = value
			Me.NotifyPropertyChanged("dblKundenbudget")
		End Set
	End Property

	Public Property dblKundenbudgetEK As Double
		Get
			Return Me._dblKundenbudgetEK
		End Get
		Set(value As Double)
			Me._dblKundenbudgetEK = value
			Me.NotifyPropertyChanged("dblKundenbudgetEK")
		End Set
	End Property

	Public Property dblGesamtPlanErgebnis As Double
		Get
			Return Me._dblGesamtPlanErgebnis
		End Get
		Set(value As Double)
			Me._dblGesamtPlanErgebnis = value
			Me.NotifyPropertyChanged("dblGesamtPlanErgebnis")
		End Set
	End Property

	Public Property dblGesamtPlanErgebnisProzent As Double
		Get
			Return Me._dblGesamtPlanErgebnisProzent
		End Get
		Set(value As Double)
			Me._dblGesamtPlanErgebnisProzent = value
			Me.NotifyPropertyChanged("dblGesamtPlanErgebnisProzent")
		End Set
	End Property

	''' <summary>
	''' Last column in every list in this class. In the INSERT it is the only value not followed by
	''' a comma, so a new column added after it must add the separator here.
	''' </summary>
	Public Property ProjektFirmenbezeichnung As String
		Get
			Return Me._ProjektFirmenbezeichnung
		End Get
		Set(value As String)
			Me._ProjektFirmenbezeichnung = value
			Me.NotifyPropertyChanged("ProjektFirmenbezeichnung")
		End Set
	End Property

#End Region

	''' <summary>
	''' Leaves every field at its default, with Nummer at -1. Getprojektgruppen uses this
	''' constructor for each row before filling the selected columns.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Takes one argument per column in the same order as the fields. Passing -1 as nummer lets
	''' Update draw a number on insert.
	''' </summary>
	Public Sub New(nummer As Long, _
		projektnummer As String, _
		projektbeschreibung As String, _
		projektkunde As Long, _
		abgeschlossenjn As Integer, _
		temp As Long, _
		beschreibung As String, _
		start As String, _
		ende As String, _
		leiter As String, _
		home As String, _
		sonstiges1 As String, _
		sonstiges2 As String, _
		sonstiges3 As String, _
		status As String, _
		ausgabe1 As String, _
		ausgabe2 As String, _
		ausgabe3 As String, _
		ausgabebem1 As String, _
		ausgabebem2 As String, _
		ausgabebem3 As String, _
		angelegt_von As String, _
		angelegt_am As Date, _
		geaendert_von As String, _
		geaendert_am As Date, _
		tstamp As DateTime, _
		druckjn As Integer, _
		kundenbudget As String, _
		kundenbudgetek As String, _
		dblergebnis As Double, _
		dblbezahltebestellungen As Double, _
		dblerfassteundnichtbezbest As Double, _
		dblallenichtbezbestellungen As Double, _
		dblumsatzauftraege As Double, _
		dblbezahltenettobetraege As Double, _
		dblumsatzallerauftraege As Double, _
		dblwarenbestellungen As Double, _
		dblalleerfasstenbest As Double, _
		dblnichtbezahltebest As Double, _
		dblausgprojektzeiterfassung As Double, _
		dblausgauskilometerabrechnung As Double, _
		dblausgausspesen As Double, _
		dblausgkassenbuch As Double, _
		dblausgzahlungsverkehr As Double, _
		dblmargeinprozent As Double, _
		dblausgangsrechnungengesamt As Double, _
		dblgebuchteeingangsrechnungengesamt As Double, _
		dblgesamtergebnis As Double, _
		dblgesamtergebnisprozent As Double, _
		dblkundenbudget As Double, _
		dblkundenbudgetek As Double, _
		dblgesamtplanergebnis As Double, _
		dblgesamtplanergebnisprozent As Double, _
		projektfirmenbezeichnung As String _
	)
		' Backing fields are written directly rather than through the properties, so constructing
		' an object raises no change notifications.
		_Nummer = nummer
		_Projektnummer = projektnummer
		_Projektbeschreibung = projektbeschreibung
		_ProjektKunde = projektkunde
		_AbgeschlossenJN = abgeschlossenjn
		_TEMP = temp
		_Beschreibung = beschreibung
		_Start = start
		_Ende = ende
		_Leiter = leiter
		_Home = home
		_Sonstiges1 = sonstiges1
		_Sonstiges2 = sonstiges2
		_Sonstiges3 = sonstiges3
		_Status = status
		_Ausgabe1 = ausgabe1
		_Ausgabe2 = ausgabe2
		_Ausgabe3 = ausgabe3
		_AusgabeBem1 = ausgabebem1
		_AusgabeBem2 = ausgabebem2
		_AusgabeBem3 = ausgabebem3
		_Angelegt_Von = angelegt_von
		_Angelegt_Am = angelegt_am
		_Geaendert_Von = geaendert_von
		_Geaendert_Am = geaendert_am
		' The value is kept on the object, but Update never writes it to the table.
		_TStamp = tstamp
		_DruckJN = druckjn
		_Kundenbudget = kundenbudget
		_KundenbudgetEK = kundenbudgetek
		_dblErgebnis = dblergebnis
		_dblBezahlteBestellungen = dblbezahltebestellungen
		_dblErfassteUndNichtBezBest = dblerfassteundnichtbezbest
		_dblAlleNichtBezBestellungen = dblallenichtbezbestellungen
		_dblUmsatzAuftraege = dblumsatzauftraege
		_dblBezahlteNettoBetraege = dblbezahltenettobetraege
		_dblUmsatzAllerAuftraege = dblumsatzallerauftraege
		_dblWarenbestellungen = dblwarenbestellungen
		_dblAlleErfasstenBest = dblalleerfasstenbest
		_dblNichtBezahlteBest = dblnichtbezahltebest
		_dblAusgProjektZeiterfassung = dblausgprojektzeiterfassung
		_dblAusgAusKilometerabrechnung = dblausgauskilometerabrechnung
		_dblAusgAusSpesen = dblausgausspesen
		_dblAusgKassenbuch = dblausgkassenbuch
		_dblAusgZahlungsverkehr = dblausgzahlungsverkehr
		_dblMargeInProzent = dblmargeinprozent
		_dblAusgangsrechnungenGesamt = dblausgangsrechnungengesamt
		_dblGebuchteEingangsrechnungenGesamt = dblgebuchteeingangsrechnungengesamt
		_dblGesamtergebnis = dblgesamtergebnis
		_dblGesamtergebnisProzent = dblgesamtergebnisprozent
		_dblKundenbudget = dblkundenbudget
		_dblKundenbudgetEK = dblkundenbudgetek
		_dblGesamtPlanErgebnis = dblgesamtplanergebnis
		_dblGesamtPlanErgebnisProzent = dblgesamtplanergebnisprozent
		_ProjektFirmenbezeichnung = projektfirmenbezeichnung
	End Sub

#Region "Functions"
	''' <summary>
	''' Loads rows of projektgruppen into new objects. sFelder is either "*" or a comma-separated
	''' column list. WhereBediengung is SQL condition text placed after WHERE, or empty for no
	''' condition. Datenbank is used for the query and attached to every result. The method reads no
	''' state of the instance it is called on, so any instance, even a new one, can serve as the
	''' caller.
	''' </summary>
	Public Function Getprojektgruppen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of projektgruppen)
		' A new collection is created per call. It is returned empty when no row matches and is
		' never Nothing.
		Dim lstprojektgruppen As New ObservableCollection(Of projektgruppen)
		altatecClient.Init(Nothing)

		Dim sQuery As String = String.Empty


		' Normalises the requested names for the Select Case further down. For example,
		' "projektgruppen.Nummer, Status" becomes "PROJEKTGRUPPEN.NUMMER, STATUS", then "NUMMER,
		' STATUS", then the entries "NUMMER" and " STATUS". The leading space is removed by Trim
		' later. A Nothing sFelder throws here, before any query is built.
		Dim felder() As String = Split(sFelder.ToUpper().Replace("PROJEKTGRUPPEN.", ""), ",")

		' With sFelder exactly "*" and no condition, this yields "SELECT * FROM projektgruppen;".
		' In VB a Nothing WhereBediengung also compares equal to String.Empty, so it gets no WHERE
		' clause.
		If sFelder = "*"
			If WhereBediengung = String.Empty
				sQuery = "SELECT * FROM projektgruppen;"
			Else
				sQuery = "SELECT * FROM projektgruppen WHERE " & WhereBediengung & "; "
			End If
		Else
			If WhereBediengung = String.Empty
				sQuery = "SELECT " & sFelder & " FROM projektgruppen;"
			Else	
				sQuery = "SELECT " & sFelder & " FROM projektgruppen WHERE " & WhereBediengung & "; "
			End If
		End If

		' This block runs after the one above in every case and assigns sQuery again, so the query
		' sent is always built here. For "*" it produces the same text as above. For example,
		' "Nummer, Status" with "AbgeschlossenJN = 0" gives "SELECT Nummer, Status FROM
		' projektgruppen WHERE AbgeschlossenJN = 0; ".
		If WhereBediengung = String.Empty
			sQuery = "SELECT " & sFelder & " FROM projektgruppen;"
		Else	
			' The condition is appended verbatim, so a caller can add more clauses after it. For
			' example, "1=1 ORDER BY Nummer" controls the row order, which this method does not
			' set itself.
			sQuery = "SELECT " & sFelder & " FROM projektgruppen WHERE " & WhereBediengung & "; "
		End If

		' The Using block disposes the container when reading ends, including when a conversion
		' inside the loop throws. The collection built so far is then lost, because the exception
		' leaves the method.
		Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sQuery, Datenbank)
					
			' When the result is empty the loop is skipped, and the empty collection from the
			' start is returned.
			If container.Reader.HasRows Then
				' Each Read advances to the next row. A fresh object is created per row, so no
				' values carry over between rows.
				Do While container.Reader.Read()
					Dim tmpprojektgruppen As projektgruppen = New projektgruppen

					' The test is an exact string comparison. " *" or "projektgruppen.*" take the
					' named-column path, where the only entry is "*". That entry matches no Case,
					' so such objects receive only Database and keep default values.
					If sFelder = "*" Then
						' The NULL checks use ordinals 0 to 53 while the values are read by name.
						' This relies on the table's column order matching the order listed here,
						' Nummer first and ProjektFirmenbezeichnung last. A reordered or added
						' column would make a check test a different column from the one being
						' read.
						If Not container.Reader.IsDBNull(0) Then
							' Assigned through VB's implicit conversion from Object. A NULL would
							' fail to convert, which the check above prevents.
							tmpprojektgruppen.Nummer = container.Reader("Nummer")
						End If
						If Not container.Reader.IsDBNull(1) Then
							' Text columns go through ToString, so non-text column types are
							' accepted and stored in their string form.
							tmpprojektgruppen.Projektnummer = container.Reader("Projektnummer").ToString()
						End If
						If Not container.Reader.IsDBNull(2) Then
							tmpprojektgruppen.Projektbeschreibung = container.Reader("Projektbeschreibung").ToString()
						End If
						If Not container.Reader.IsDBNull(3) Then
							tmpprojektgruppen.ProjektKunde = container.Reader("ProjektKunde")
						End If
						If Not container.Reader.IsDBNull(4) Then
							tmpprojektgruppen.AbgeschlossenJN = container.Reader("AbgeschlossenJN")
						End If
						If Not container.Reader.IsDBNull(5) Then
							tmpprojektgruppen.TEMP = container.Reader("TEMP")
						End If
						If Not container.Reader.IsDBNull(6) Then
							tmpprojektgruppen.Beschreibung = container.Reader("Beschreibung").ToString()
						End If
						If Not container.Reader.IsDBNull(7) Then
							tmpprojektgruppen.Start = container.Reader("Start").ToString()
						End If
						If Not container.Reader.IsDBNull(8) Then
							tmpprojektgruppen.Ende = container.Reader("Ende").ToString()
						End If
						If Not container.Reader.IsDBNull(9) Then
							tmpprojektgruppen.Leiter = container.Reader("Leiter").ToString()
						End If
						If Not container.Reader.IsDBNull(10) Then
							tmpprojektgruppen.Home = container.Reader("Home").ToString()
						End If
						If Not container.Reader.IsDBNull(11) Then
							tmpprojektgruppen.Sonstiges1 = container.Reader("Sonstiges1").ToString()
						End If
						If Not container.Reader.IsDBNull(12) Then
							tmpprojektgruppen.Sonstiges2 = container.Reader("Sonstiges2").ToString()
						End If
						If Not container.Reader.IsDBNull(13) Then
							tmpprojektgruppen.Sonstiges3 = container.Reader("Sonstiges3").ToString()
						End If
						If Not container.Reader.IsDBNull(14) Then
							tmpprojektgruppen.Status = container.Reader("Status").ToString()
						End If
						If Not container.Reader.IsDBNull(15) Then
							tmpprojektgruppen.Ausgabe1 = container.Reader("Ausgabe1").ToString()
						End If
						If Not container.Reader.IsDBNull(16) Then
							tmpprojektgruppen.Ausgabe2 = container.Reader("Ausgabe2").ToString()
						End If
						If Not container.Reader.IsDBNull(17) Then
							tmpprojektgruppen.Ausgabe3 = container.Reader("Ausgabe3").ToString()
						End If
						If Not container.Reader.IsDBNull(18) Then
							tmpprojektgruppen.AusgabeBem1 = container.Reader("AusgabeBem1").ToString()
						End If
						If Not container.Reader.IsDBNull(19) Then
							tmpprojektgruppen.AusgabeBem2 = container.Reader("AusgabeBem2").ToString()
						End If
						If Not container.Reader.IsDBNull(20) Then
							tmpprojektgruppen.AusgabeBem3 = container.Reader("AusgabeBem3").ToString()
						End If
						If Not container.Reader.IsDBNull(21) Then
							tmpprojektgruppen.Angelegt_Von = container.Reader("Angelegt_Von").ToString()
						End If
						If Not container.Reader.IsDBNull(22) Then
							' GetDateTime is called only after the NULL check, so a NULL date
							' leaves the property at the Date default instead of throwing.
							tmpprojektgruppen.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
						End If
						If Not container.Reader.IsDBNull(23) Then
							tmpprojektgruppen.Geaendert_Von = container.Reader("Geaendert_Von").ToString()
						End If
						If Not container.Reader.IsDBNull(24) Then
							tmpprojektgruppen.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
						End If
						If Not container.Reader.IsDBNull(25) Then
							' TStamp is loaded here even though Update never writes it back.
							tmpprojektgruppen.TStamp = container.Reader.GetDateTime("TStamp")
						End If
						If Not container.Reader.IsDBNull(26) Then
							tmpprojektgruppen.DruckJN = container.Reader("DruckJN")
						End If
						If Not container.Reader.IsDBNull(27) Then
							tmpprojektgruppen.Kundenbudget = container.Reader("Kundenbudget").ToString()
						End If
						If Not container.Reader.IsDBNull(28) Then
							tmpprojektgruppen.KundenbudgetEK = container.Reader("KundenbudgetEK").ToString()
						End If
						If Not container.Reader.IsDBNull(29) Then
							' Double columns use the same implicit conversion as the Long columns.
							' NULL leaves the property at 0.
							tmpprojektgruppen.dblErgebnis = container.Reader("dblErgebnis")
						End If
						If Not container.Reader.IsDBNull(30) Then
							tmpprojektgruppen.dblBezahlteBestellungen = container.Reader("dblBezahlteBestellungen")
						End If
						If Not container.Reader.IsDBNull(31) Then
							tmpprojektgruppen.dblErfassteUndNichtBezBest = container.Reader("dblErfassteUndNichtBezBest")
						End If
						If Not container.Reader.IsDBNull(32) Then
							tmpprojektgruppen.dblAlleNichtBezBestellungen = container.Reader("dblAlleNichtBezBestellungen")
						End If
						If Not container.Reader.IsDBNull(33) Then
							tmpprojektgruppen.dblUmsatzAuftraege = container.Reader("dblUmsatzAuftraege")
						End If
						If Not container.Reader.IsDBNull(34) Then
							tmpprojektgruppen.dblBezahlteNettoBetraege = container.Reader("dblBezahlteNettoBetraege")
						End If
						If Not container.Reader.IsDBNull(35) Then
							tmpprojektgruppen.dblUmsatzAllerAuftraege = container.Reader("dblUmsatzAllerAuftraege")
						End If
						If Not container.Reader.IsDBNull(36) Then
							tmpprojektgruppen.dblWarenbestellungen = container.Reader("dblWarenbestellungen")
						End If
						If Not container.Reader.IsDBNull(37) Then
							tmpprojektgruppen.dblAlleErfasstenBest = container.Reader("dblAlleErfasstenBest")
						End If
						If Not container.Reader.IsDBNull(38) Then
							tmpprojektgruppen.dblNichtBezahlteBest = container.Reader("dblNichtBezahlteBest")
						End If
						If Not container.Reader.IsDBNull(39) Then
							tmpprojektgruppen.dblAusgProjektZeiterfassung = container.Reader("dblAusgProjektZeiterfassung")
						End If
						If Not container.Reader.IsDBNull(40) Then
							tmpprojektgruppen.dblAusgAusKilometerabrechnung = container.Reader("dblAusgAusKilometerabrechnung")
						End If
						If Not container.Reader.IsDBNull(41) Then
							tmpprojektgruppen.dblAusgAusSpesen = container.Reader("dblAusgAusSpesen")
						End If
						If Not container.Reader.IsDBNull(42) Then
							tmpprojektgruppen.dblAusgKassenbuch = container.Reader("dblAusgKassenbuch")
						End If
						If Not container.Reader.IsDBNull(43) Then
							tmpprojektgruppen.dblAusgZahlungsverkehr = container.Reader("dblAusgZahlungsverkehr")
						End If
						If Not container.Reader.IsDBNull(44) Then
							tmpprojektgruppen.dblMargeInProzent = container.Reader("dblMargeInProzent")
						End If
						If Not container.Reader.IsDBNull(45) Then
							tmpprojektgruppen.dblAusgangsrechnungenGesamt = container.Reader("dblAusgangsrechnungenGesamt")
						End If
						If Not container.Reader.IsDBNull(46) Then
							tmpprojektgruppen.dblGebuchteEingangsrechnungenGesamt = container.Reader("dblGebuchteEingangsrechnungenGesamt")
						End If
						If Not container.Reader.IsDBNull(47) Then
							tmpprojektgruppen.dblGesamtergebnis = container.Reader("dblGesamtergebnis")
						End If
						If Not container.Reader.IsDBNull(48) Then
							tmpprojektgruppen.dblGesamtergebnisProzent = container.Reader("dblGesamtergebnisProzent")
						End If
						If Not container.Reader.IsDBNull(49) Then
							tmpprojektgruppen.dblKundenbudget = container.Reader("dblKundenbudget")
						End If
						If Not container.Reader.IsDBNull(50) Then
							tmpprojektgruppen.dblKundenbudgetEK = container.Reader("dblKundenbudgetEK")
						End If
						If Not container.Reader.IsDBNull(51) Then
							tmpprojektgruppen.dblGesamtPlanErgebnis = container.Reader("dblGesamtPlanErgebnis")
						End If
						If Not container.Reader.IsDBNull(52) Then
							tmpprojektgruppen.dblGesamtPlanErgebnisProzent = container.Reader("dblGesamtPlanErgebnisProzent")
						End If
						If Not container.Reader.IsDBNull(53) Then
							' Ordinal 53 is the last column checked. A table with more columns is
							' read only up to here.
							tmpprojektgruppen.ProjektFirmenbezeichnung = container.Reader("ProjektFirmenbezeichnung").ToString()
						End If
					Else
						' Only the requested columns are assigned, in the order given. A repeated
						' name assigns the same value again, and an entry that matches no Case is
						' ignored.
						For Each feld As String In felder
							' Trim removes the spaces left after splitting on commas. The Case
							' labels are upper-case because felder was upper-cased, while
							' GetOrdinal and the reader below use the column names as spelled in
							' the table. An entry such as "Nummer AS N" stays "NUMMER AS N" and
							' matches nothing.
							Select Case feld.Trim
								Case "NUMMER"
									' GetOrdinal looks up the column by name in the result. The
									' check is by that name, not by position, so column order in
									' sFelder does not matter on this path.
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
										tmpprojektgruppen.Nummer = container.Reader("Nummer")
									End If
								Case "PROJEKTNUMMER"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Projektnummer")) Then
										tmpprojektgruppen.Projektnummer = container.Reader("Projektnummer").ToString()
									End If
								Case "PROJEKTBESCHREIBUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Projektbeschreibung")) Then
										tmpprojektgruppen.Projektbeschreibung = container.Reader("Projektbeschreibung").ToString()
									End If
								Case "PROJEKTKUNDE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektKunde")) Then
										tmpprojektgruppen.ProjektKunde = container.Reader("ProjektKunde")
									End If
								Case "ABGESCHLOSSENJN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbgeschlossenJN")) Then
										tmpprojektgruppen.AbgeschlossenJN = container.Reader("AbgeschlossenJN")
									End If
								Case "TEMP"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TEMP")) Then
										tmpprojektgruppen.TEMP = container.Reader("TEMP")
									End If
								Case "BESCHREIBUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Beschreibung")) Then
										tmpprojektgruppen.Beschreibung = container.Reader("Beschreibung").ToString()
									End If
								Case "START"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Start")) Then
										tmpprojektgruppen.Start = container.Reader("Start").ToString()
									End If
								Case "ENDE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Ende")) Then
										tmpprojektgruppen.Ende = container.Reader("Ende").ToString()
									End If
								Case "LEITER"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Leiter")) Then
										tmpprojektgruppen.Leiter = container.Reader("Leiter").ToString()
									End If
								Case "HOME"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Home")) Then
										tmpprojektgruppen.Home = container.Reader("Home").ToString()
									End If
								Case "SONSTIGES1"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Sonstiges1")) Then
										tmpprojektgruppen.Sonstiges1 = container.Reader("Sonstiges1").ToString()
									End If
								Case "SONSTIGES2"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Sonstiges2")) Then
										tmpprojektgruppen.Sonstiges2 = container.Reader("Sonstiges2").ToString()
									End If
								Case "SONSTIGES3"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Sonstiges3")) Then
										tmpprojektgruppen.Sonstiges3 = container.Reader("Sonstiges3").ToString()
									End If
								Case "STATUS"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Status")) Then
										tmpprojektgruppen.Status = container.Reader("Status").ToString()
									End If
								Case "AUSGABE1"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Ausgabe1")) Then
										tmpprojektgruppen.Ausgabe1 = container.Reader("Ausgabe1").ToString()
									End If
								Case "AUSGABE2"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Ausgabe2")) Then
										tmpprojektgruppen.Ausgabe2 = container.Reader("Ausgabe2").ToString()
									End If
								Case "AUSGABE3"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Ausgabe3")) Then
										tmpprojektgruppen.Ausgabe3 = container.Reader("Ausgabe3").ToString()
									End If
								Case "AUSGABEBEM1"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AusgabeBem1")) Then
										tmpprojektgruppen.AusgabeBem1 = container.Reader("AusgabeBem1").ToString()
									End If
								Case "AUSGABEBEM2"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AusgabeBem2")) Then
										tmpprojektgruppen.AusgabeBem2 = container.Reader("AusgabeBem2").ToString()
									End If
								Case "AUSGABEBEM3"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AusgabeBem3")) Then
										tmpprojektgruppen.AusgabeBem3 = container.Reader("AusgabeBem3").ToString()
									End If
								Case "ANGELEGT_VON"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Von")) Then
										tmpprojektgruppen.Angelegt_Von = container.Reader("Angelegt_Von").ToString()
									End If
								Case "ANGELEGT_AM"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Am")) Then
										' Dates use GetDateTime by name on this path too, guarded
										' the same way against NULL.
										tmpprojektgruppen.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
									End If
								Case "GEAENDERT_VON"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Von")) Then
										tmpprojektgruppen.Geaendert_Von = container.Reader("Geaendert_Von").ToString()
									End If
								Case "GEAENDERT_AM"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Am")) Then
										tmpprojektgruppen.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
									End If
								Case "TSTAMP"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
										tmpprojektgruppen.TStamp = container.Reader.GetDateTime("TStamp")
									End If
								Case "DRUCKJN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DruckJN")) Then
										tmpprojektgruppen.DruckJN = container.Reader("DruckJN")
									End If
								Case "KUNDENBUDGET"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kundenbudget")) Then
										tmpprojektgruppen.Kundenbudget = container.Reader("Kundenbudget").ToString()
									End If
								Case "KUNDENBUDGETEK"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KundenbudgetEK")) Then
										tmpprojektgruppen.KundenbudgetEK = container.Reader("KundenbudgetEK").ToString()
									End If
								Case "DBLERGEBNIS"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblErgebnis")) Then
										tmpprojektgruppen.dblErgebnis = container.Reader("dblErgebnis")
									End If
								Case "DBLBEZAHLTEBESTELLUNGEN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBezahlteBestellungen")) Then
										tmpprojektgruppen.dblBezahlteBestellungen = container.Reader("dblBezahlteBestellungen")
									End If
								Case "DBLERFASSTEUNDNICHTBEZBEST"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblErfassteUndNichtBezBest")) Then
										tmpprojektgruppen.dblErfassteUndNichtBezBest = container.Reader("dblErfassteUndNichtBezBest")
									End If
								Case "DBLALLENICHTBEZBESTELLUNGEN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAlleNichtBezBestellungen")) Then
										tmpprojektgruppen.dblAlleNichtBezBestellungen = container.Reader("dblAlleNichtBezBestellungen")
									End If
								Case "DBLUMSATZAUFTRAEGE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblUmsatzAuftraege")) Then
										tmpprojektgruppen.dblUmsatzAuftraege = container.Reader("dblUmsatzAuftraege")
									End If
								Case "DBLBEZAHLTENETTOBETRAEGE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBezahlteNettoBetraege")) Then
										tmpprojektgruppen.dblBezahlteNettoBetraege = container.Reader("dblBezahlteNettoBetraege")
									End If
								Case "DBLUMSATZALLERAUFTRAEGE"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblUmsatzAllerAuftraege")) Then
										tmpprojektgruppen.dblUmsatzAllerAuftraege = container.Reader("dblUmsatzAllerAuftraege")
									End If
								Case "DBLWARENBESTELLUNGEN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblWarenbestellungen")) Then
										tmpprojektgruppen.dblWarenbestellungen = container.Reader("dblWarenbestellungen")
									End If
								Case "DBLALLEERFASSTENBEST"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAlleErfasstenBest")) Then
										tmpprojektgruppen.dblAlleErfasstenBest = container.Reader("dblAlleErfasstenBest")
									End If
								Case "DBLNICHTBEZAHLTEBEST"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblNichtBezahlteBest")) Then
										tmpprojektgruppen.dblNichtBezahlteBest = container.Reader("dblNichtBezahlteBest")
									End If
								Case "DBLAUSGPROJEKTZEITERFASSUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgProjektZeiterfassung")) Then
										tmpprojektgruppen.dblAusgProjektZeiterfassung = container.Reader("dblAusgProjektZeiterfassung")
									End If
								Case "DBLAUSGAUSKILOMETERABRECHNUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgAusKilometerabrechnung")) Then
										tmpprojektgruppen.dblAusgAusKilometerabrechnung = container.Reader("dblAusgAusKilometerabrechnung")
									End If
								Case "DBLAUSGAUSSPESEN"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgAusSpesen")) Then
										tmpprojektgruppen.dblAusgAusSpesen = container.Reader("dblAusgAusSpesen")
									End If
								Case "DBLAUSGKASSENBUCH"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgKassenbuch")) Then
										tmpprojektgruppen.dblAusgKassenbuch = container.Reader("dblAusgKassenbuch")
									End If
								Case "DBLAUSGZAHLUNGSVERKEHR"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgZahlungsverkehr")) Then
										tmpprojektgruppen.dblAusgZahlungsverkehr = container.Reader("dblAusgZahlungsverkehr")
									End If
								Case "DBLMARGEINPROZENT"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblMargeInProzent")) Then
										tmpprojektgruppen.dblMargeInProzent = container.Reader("dblMargeInProzent")
									End If
								Case "DBLAUSGANGSRECHNUNGENGESAMT"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblAusgangsrechnungenGesamt")) Then
										tmpprojektgruppen.dblAusgangsrechnungenGesamt = container.Reader("dblAusgangsrechnungenGesamt")
									End If
								Case "DBLGEBUCHTEEINGANGSRECHNUNGENGESAMT"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGebuchteEingangsrechnungenGesamt")) Then
										tmpprojektgruppen.dblGebuchteEingangsrechnungenGesamt = container.Reader("dblGebuchteEingangsrechnungenGesamt")
									End If
								Case "DBLGESAMTERGEBNIS"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGesamtergebnis")) Then
										tmpprojektgruppen.dblGesamtergebnis = container.Reader("dblGesamtergebnis")
									End If
								Case "DBLGESAMTERGEBNISPROZENT"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGesamtergebnisProzent")) Then
										tmpprojektgruppen.dblGesamtergebnisProzent = container.Reader("dblGesamtergebnisProzent")
									End If
								Case "DBLKUNDENBUDGET"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblKundenbudget")) Then
										tmpprojektgruppen.dblKundenbudget = container.Reader("dblKundenbudget")
									End If
								Case "DBLKUNDENBUDGETEK"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblKundenbudgetEK")) Then
										tmpprojektgruppen.dblKundenbudgetEK = container.Reader("dblKundenbudgetEK")
									End If
								Case "DBLGESAMTPLANERGEBNIS"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGesamtPlanErgebnis")) Then
										tmpprojektgruppen.dblGesamtPlanErgebnis = container.Reader("dblGesamtPlanErgebnis")
									End If
								Case "DBLGESAMTPLANERGEBNISPROZENT"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("dblGesamtPlanErgebnisProzent")) Then
										tmpprojektgruppen.dblGesamtPlanErgebnisProzent = container.Reader("dblGesamtPlanErgebnisProzent")
									End If
								Case "PROJEKTFIRMENBEZEICHNUNG"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektFirmenbezeichnung")) Then
										tmpprojektgruppen.ProjektFirmenbezeichnung = container.Reader("ProjektFirmenbezeichnung").ToString()
									End If
							End Select
						Next
					End If

					' The database object is attached after the columns are filled. The property
					' setters above have already raised notifications on an object no one has seen
					' yet.
					tmpprojektgruppen.Database = Datenbank
					' Objects are added in the order the reader returns rows.
					lstprojektgruppen.Add(tmpprojektgruppen)
				Loop
			End If
		End Using

		Return lstprojektgruppen
	End Function

	''' <summary>
	''' Saves this object. Whether it becomes an INSERT or an UPDATE depends on existsRecord for the
	''' current Nummer and on AnlegenWennNeu. The returned Boolean comes from Convert.ToBoolean on
	''' the result of ExecuteNonQuery.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
		' The variable holds existsRecord's result for this table, the Nummer column and the
		' current Nummer. That result, not the variable name, drives the branch below. The check
		' runs before any number is drawn, so an unsaved object is looked up with Nummer -1.
		Dim NummernkreisErhoehen As Boolean = existsRecord("projektgruppen", "Nummer", Me.Nummer, Datenbank)
		Dim sSQL As String = String.Empty
		
		' INSERT is built only when existsRecord returned False and AnlegenWennNeu is True. Every
		' other combination builds the UPDATE, including AnlegenWennNeu False for a Nummer that
		' existsRecord did not report.
		If NummernkreisErhoehen = False And AnlegenWennNeu = True
			' Only the -1 marker triggers drawing a number. Any other Nummer is inserted as set.
			If Me.Nummer = -1
				' If Datenbank is Nothing, the If operator falls back to a newly constructed
				' Database just for ZählerID. The statement itself is still executed with the
				' Nothing passed in. The drawn value is assigned through the property, so
				' listeners see the new Nummer before the row is written.
				Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("projektgruppen")
			End If
			' Lists 53 columns, every field except TStamp. The column list and the VALUES list
			' must stay in the same order pair by pair, so a new column has to be added to both at
			' the same position. Long and Integer values are concatenated bare, text and dates are
			' quoted, and doubles come from SqlZahl unquoted.
			sSQL = "INSERT INTO projektgruppen(" & _
				"Nummer, " & _
				"Projektnummer, " & _
				"Projektbeschreibung, " & _
				"ProjektKunde, " & _
				"AbgeschlossenJN, " & _
				"TEMP, " & _
				"Beschreibung, " & _
				"Start, " & _
				"Ende, " & _
				"Leiter, " & _
				"Home, " & _
				"Sonstiges1, " & _
				"Sonstiges2, " & _
				"Sonstiges3, " & _
				"Status, " & _
				"Ausgabe1, " & _
				"Ausgabe2, " & _
				"Ausgabe3, " & _
				"AusgabeBem1, " & _
				"AusgabeBem2, " & _
				"AusgabeBem3, " & _
				"Angelegt_Von, " & _
				"Angelegt_Am, " & _
				"Geaendert_Von, " & _
				"Geaendert_Am, " & _
				"DruckJN, " & _
				"Kundenbudget, " & _
				"KundenbudgetEK, " & _
				"dblErgebnis, " & _
				"dblBezahlteBestellungen, " & _
				"dblErfassteUndNichtBezBest, " & _
				"dblAlleNichtBezBestellungen, " & _
				"dblUmsatzAuftraege, " & _
				"dblBezahlteNettoBetraege, " & _
				"dblUmsatzAllerAuftraege, " & _
				"dblWarenbestellungen, " & _
				"dblAlleErfasstenBest, " & _
				"dblNichtBezahlteBest, " & _
				"dblAusgProjektZeiterfassung, " & _
				"dblAusgAusKilometerabrechnung, " & _
				"dblAusgAusSpesen, " & _
				"dblAusgKassenbuch, " & _
				"dblAusgZahlungsverkehr, " & _
				"dblMargeInProzent, " & _
				"dblAusgangsrechnungenGesamt, " & _
				"dblGebuchteEingangsrechnungenGesamt, " & _
				"dblGesamtergebnis, " & _
				"dblGesamtergebnisProzent, " & _
				"dblKundenbudget, " & _
				"dblKundenbudgetEK, " & _
				"dblGesamtPlanErgebnis, " & _
				"dblGesamtPlanErgebnisProzent, " & _
				"ProjektFirmenbezeichnung" & _
					") VALUES (" & _
				Me.Nummer & ", " & _
				"'" & SqlText(Me.Projektnummer) & "', " & _
				"'" & SqlText(Me.Projektbeschreibung) & "', " & _
				Me.ProjektKunde & ", " & _
				Me.AbgeschlossenJN & ", " & _
				Me.TEMP & ", " & _
				"'" & SqlText(Me.Beschreibung) & "', " & _
				"'" & SqlText(Me.Start) & "', " & _
				"'" & SqlText(Me.Ende) & "', " & _
				"'" & SqlText(Me.Leiter) & "', " & _
				"'" & SqlText(Me.Home) & "', " & _
				"'" & SqlText(Me.Sonstiges1) & "', " & _
				"'" & SqlText(Me.Sonstiges2) & "', " & _
				"'" & SqlText(Me.Sonstiges3) & "', " & _
				"'" & SqlText(Me.Status) & "', " & _
				"'" & SqlText(Me.Ausgabe1) & "', " & _
				"'" & SqlText(Me.Ausgabe2) & "', " & _
				"'" & SqlText(Me.Ausgabe3) & "', " & _
				"'" & SqlText(Me.AusgabeBem1) & "', " & _
				"'" & SqlText(Me.AusgabeBem2) & "', " & _
				"'" & SqlText(Me.AusgabeBem3) & "', " & _
				"'" & SqlText(Me.Angelegt_Von) & "', " & _
				"'" & SqlDatum(Me.Angelegt_Am) & "', " & _
				"'" & SqlText(Me.Geaendert_Von) & "', " & _
				"'" & SqlDatum(Me.Geaendert_Am) & "', " & _
				Me.DruckJN & ", " & _
				"'" & SqlText(Me.Kundenbudget) & "', " & _
				"'" & SqlText(Me.KundenbudgetEK) & "', " & _
				SqlZahl(Me.dblErgebnis) & ", " & _
				SqlZahl(Me.dblBezahlteBestellungen) & ", " & _
				SqlZahl(Me.dblErfassteUndNichtBezBest) & ", " & _
				SqlZahl(Me.dblAlleNichtBezBestellungen) & ", " & _
				SqlZahl(Me.dblUmsatzAuftraege) & ", " & _
				SqlZahl(Me.dblBezahlteNettoBetraege) & ", " & _
				SqlZahl(Me.dblUmsatzAllerAuftraege) & ", " & _
				SqlZahl(Me.dblWarenbestellungen) & ", " & _
				SqlZahl(Me.dblAlleErfasstenBest) & ", " & _
				SqlZahl(Me.dblNichtBezahlteBest) & ", " & _
				SqlZahl(Me.dblAusgProjektZeiterfassung) & ", " & _
				SqlZahl(Me.dblAusgAusKilometerabrechnung) & ", " & _
				SqlZahl(Me.dblAusgAusSpesen) & ", " & _
				SqlZahl(Me.dblAusgKassenbuch) & ", " & _
				SqlZahl(Me.dblAusgZahlungsverkehr) & ", " & _
				SqlZahl(Me.dblMargeInProzent) & ", " & _
				SqlZahl(Me.dblAusgangsrechnungenGesamt) & ", " & _
				SqlZahl(Me.dblGebuchteEingangsrechnungenGesamt) & ", " & _
				SqlZahl(Me.dblGesamtergebnis) & ", " & _
				SqlZahl(Me.dblGesamtergebnisProzent) & ", " & _
				SqlZahl(Me.dblKundenbudget) & ", " & _
				SqlZahl(Me.dblKundenbudgetEK) & ", " & _
				SqlZahl(Me.dblGesamtPlanErgebnis) & ", " & _
				SqlZahl(Me.dblGesamtPlanErgebnisProzent) & ", " & _
				"'" & SqlText(Me.ProjektFirmenbezeichnung) & "'" & _
				");"
		Else
			' Sets every column except TStamp, including Nummer itself, and selects the row by the
			' current Nummer. All columns are overwritten with the object's values. For example,
			' an object loaded with sFelder "Nummer, Status" writes '' to Projektbeschreibung, 0
			' to every dbl column and the Date default to both date columns.
			sSQL = "UPDATE projektgruppen SET " & _
				"Nummer = " & Me.Nummer & ", " & _
				"Projektnummer = '" & SqlText(Me.Projektnummer) & "', " & _
				"Projektbeschreibung = '" & SqlText(Me.Projektbeschreibung) & "', " & _
				"ProjektKunde = " & Me.ProjektKunde & ", " & _
				"AbgeschlossenJN = " & Me.AbgeschlossenJN & ", " & _
				"TEMP = " & Me.TEMP & ", " & _
				"Beschreibung = '" & SqlText(Me.Beschreibung) & "', " & _
				"Start = '" & SqlText(Me.Start) & "', " & _
				"Ende = '" & SqlText(Me.Ende) & "', " & _
				"Leiter = '" & SqlText(Me.Leiter) & "', " & _
				"Home = '" & SqlText(Me.Home) & "', " & _
				"Sonstiges1 = '" & SqlText(Me.Sonstiges1) & "', " & _
				"Sonstiges2 = '" & SqlText(Me.Sonstiges2) & "', " & _
				"Sonstiges3 = '" & SqlText(Me.Sonstiges3) & "', " & _
				"Status = '" & SqlText(Me.Status) & "', " & _
				"Ausgabe1 = '" & SqlText(Me.Ausgabe1) & "', " & _
				"Ausgabe2 = '" & SqlText(Me.Ausgabe2) & "', " & _
				"Ausgabe3 = '" & SqlText(Me.Ausgabe3) & "', " & _
				"AusgabeBem1 = '" & SqlText(Me.AusgabeBem1) & "', " & _
				"AusgabeBem2 = '" & SqlText(Me.AusgabeBem2) & "', " & _
				"AusgabeBem3 = '" & SqlText(Me.AusgabeBem3) & "', " & _
				"Angelegt_Von = '" & SqlText(Me.Angelegt_Von) & "', " & _
				"Angelegt_Am = '" & SqlDatum(Me.Angelegt_Am) & "', " & _
				"Geaendert_Von = '" & SqlText(Me.Geaendert_Von) & "', " & _
				"Geaendert_Am = '" & SqlDatum(Me.Geaendert_Am) & "', " & _
				"DruckJN = " & Me.DruckJN & ", " & _
				"Kundenbudget = '" & SqlText(Me.Kundenbudget) & "', " & _
				"KundenbudgetEK = '" & SqlText(Me.KundenbudgetEK) & "', " & _
				"dblErgebnis = " & SqlZahl(Me.dblErgebnis) & ", " & _
				"dblBezahlteBestellungen = " & SqlZahl(Me.dblBezahlteBestellungen) & ", " & _
				"dblErfassteUndNichtBezBest = " & SqlZahl(Me.dblErfassteUndNichtBezBest) & ", " & _
				"dblAlleNichtBezBestellungen = " & SqlZahl(Me.dblAlleNichtBezBestellungen) & ", " & _
				"dblUmsatzAuftraege = " & SqlZahl(Me.dblUmsatzAuftraege) & ", " & _
				"dblBezahlteNettoBetraege = " & SqlZahl(Me.dblBezahlteNettoBetraege) & ", " & _
				"dblUmsatzAllerAuftraege = " & SqlZahl(Me.dblUmsatzAllerAuftraege) & ", " & _
				"dblWarenbestellungen = " & SqlZahl(Me.dblWarenbestellungen) & ", " & _
				"dblAlleErfasstenBest = " & SqlZahl(Me.dblAlleErfasstenBest) & ", " & _
				"dblNichtBezahlteBest = " & SqlZahl(Me.dblNichtBezahlteBest) & ", " & _
				"dblAusgProjektZeiterfassung = " & SqlZahl(Me.dblAusgProjektZeiterfassung) & ", " & _
				"dblAusgAusKilometerabrechnung = " & SqlZahl(Me.dblAusgAusKilometerabrechnung) & ", " & _
				"dblAusgAusSpesen = " & SqlZahl(Me.dblAusgAusSpesen) & ", " & _
				"dblAusgKassenbuch = " & SqlZahl(Me.dblAusgKassenbuch) & ", " & _
				"dblAusgZahlungsverkehr = " & SqlZahl(Me.dblAusgZahlungsverkehr) & ", " & _
				"dblMargeInProzent = " & SqlZahl(Me.dblMargeInProzent) & ", " & _
				"dblAusgangsrechnungenGesamt = " & SqlZahl(Me.dblAusgangsrechnungenGesamt) & ", " & _
				"dblGebuchteEingangsrechnungenGesamt = " & SqlZahl(Me.dblGebuchteEingangsrechnungenGesamt) & ", " & _
				"dblGesamtergebnis = " & SqlZahl(Me.dblGesamtergebnis) & ", " & _
				"dblGesamtergebnisProzent = " & SqlZahl(Me.dblGesamtergebnisProzent) & ", " & _
				"dblKundenbudget = " & SqlZahl(Me.dblKundenbudget) & ", " & _
				"dblKundenbudgetEK = " & SqlZahl(Me.dblKundenbudgetEK) & ", " & _
				"dblGesamtPlanErgebnis = " & SqlZahl(Me.dblGesamtPlanErgebnis) & ", " & _
				"dblGesamtPlanErgebnisProzent = " & SqlZahl(Me.dblGesamtPlanErgebnisProzent) & ", " & _
				"ProjektFirmenbezeichnung = '" & SqlText(Me.ProjektFirmenbezeichnung) & "' " & _
					"WHERE Nummer = " & Me.Nummer & ";"
		End If
		
		' Convert.ToBoolean maps a numeric result of 0 to False and any other number to True. For
		' example, one affected row gives True.
		Return Convert.ToBoolean(ExecuteNonQuery(sSQL, Datenbank))
	End Function

	''' <summary>
	''' Prepares a value for a single-quoted SQL literal; the callers add the quotes themselves.
	''' MySqlHelper.EscapeString prefixes quote and backslash characters with a backslash, so A'B
	''' becomes A\'B and cannot close the literal early.
	''' </summary>
	Private Shared Function SqlText(value As String) As String
		' Nothing becomes an empty string, which is why unset text properties are stored as ''
		' rather than NULL.
		If value Is Nothing Then Return String.Empty
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function
	
	''' <summary>
	''' Removes every row whose Nummer equals the current value and reports the result through
	''' Convert.ToBoolean, as Update does. For an object never saved, the statement targets Nummer
	''' -1.
	''' </summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' The Long Nummer is concatenated unquoted. The object's fields, including Nummer, stay
		' unchanged after the delete.
		Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM projektgruppen WHERE Nummer = " & Me.Nummer, Datenbank))
	End Function
#End Region
End Class
