Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Every property of auftrag0 follows one pattern. The setter stores the value in its backing
    ''' field and then raises a change notification so bound views refresh. No setter validates,
    ''' trims, converts or compares the value. Whatever the caller passes, including Nothing for the
    ''' String properties, is kept exactly as given.
    ''' </summary>
    Public Property NettowertEuro() As String
        Get
            ' The getter returns the stored text unchanged, so any arithmetic needs the caller to
            ' parse it first. Parsing depends on culture: Double.Parse("1,5") under a German
            ' culture gives 1.5, but with the invariant culture the comma is read as a group
            ' separator and the result is 15.
            Return _NettowertEuro
        End Get
        Set(ByVal value As String)
            ' The field is written before the notification, so a handler that reads NettowertEuro
            ' during the event already sees the new value. Swapping these two lines would let
            ' listeners read the old value.
            _NettowertEuro = value
            ' This literal has to match the property name exactly, because WPF bindings look the
            ' property up by this string. If the property is renamed and the literal is not, bound
            ' views go stale and the compiler gives no error.
            NotifyPropertyChanged("NettowertEuro")
        End Set
    End Property

    ''' <summary>
    ''' Portowert and PortowertEuro are set independently. Assigning one neither converts nor
    ''' notifies the other, so a view bound to the other value keeps showing its old value.
    ''' </summary>
    Public Property Portowert() As String
        Get
            Return _Portowert
        End Get
        Set(ByVal value As String)
            ' The field is written before NotifyPropertyChanged runs. If an exception comes out of
            ' the notification, the new Portowert is already stored and the exception still
            ' reaches whoever called the setter.
            _Portowert = value
            ' Every assignment raises the notification, even one that repeats the current text.
            ' Setting Portowert to the same value twice makes bound views and handlers react
            ' twice.
            NotifyPropertyChanged("Portowert")
        End Set
    End Property

    Public Property PortowertEuro() As String
        Get
            Return _PortowertEuro
        End Get
        Set(ByVal value As String)
            _PortowertEuro = value
            ' Only PortowertEuro is notified here. DruckBetragPorto and LK_Porto are separate
            ' fields and keep whatever they held before.
            NotifyPropertyChanged("PortowertEuro")
        End Set
    End Property

    Public Property Bruttowert() As String
        Get
            ' Bruttowert is not derived from NettowertEuro, Portowert or MwSt. After the net value
            ' changes, Bruttowert keeps its old text until the caller assigns it as well.
            Return _Bruttowert
        End Get
        Set(ByVal value As String)
            _Bruttowert = value
            NotifyPropertyChanged("Bruttowert")
        End Set
    End Property

    Public Property Eurowert() As String
        Get
            ' Eurowert and NettowertEuro are separate fields. Nothing here makes them agree, and
            ' setting one raises no notification for the other.
            Return _Eurowert
        End Get
        Set(ByVal value As String)
            _Eurowert = value
            NotifyPropertyChanged("Eurowert")
        End Set
    End Property

    Public Property MwSt() As String
        Get
            ' MwSt is text, so "19" and "19 %" are both accepted. Any code that computes with it
            ' has to parse it and cope with text that does not parse.
            Return _MwSt
        End Get
        Set(ByVal value As String)
            ' Only the MwSt notification is raised. Views bound to MwStBetragDM, MwStBetragEuro or
            ' the DruckBetrag texts are not told to refresh.
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' MwStBetragDM and MwStBetragEuro are set independently, and neither is derived from MwSt or
    ''' from the net values. Changing the rate or an amount does not recompute or notify these.
    ''' </summary>
    Public Property MwStBetragDM() As String
        Get
            Return _MwStBetragDM
        End Get
        Set(ByVal value As String)
            ' The DM and Euro tax amounts are not linked through Kurs or any fixed rate here. Each
            ' keeps its own text until it is assigned.
            _MwStBetragDM = value
            NotifyPropertyChanged("MwStBetragDM")
        End Set
    End Property

    Public Property MwStBetragEuro() As String
        Get
            Return _MwStBetragEuro
        End Get
        Set(ByVal value As String)
            _MwStBetragEuro = value
            NotifyPropertyChanged("MwStBetragEuro")
        End Set
    End Property

    Public Property Bearbeiter() As String
        Get
            ' Bearbeiter may hold Nothing. In VB, Bearbeiter = "" is True for both Nothing and an
            ' empty string, while Bearbeiter Is Nothing is True only for Nothing, so choose the
            ' test that fits the intended meaning.
            Return _Bearbeiter
        End Get
        Set(ByVal value As String)
            _Bearbeiter = value
            NotifyPropertyChanged("Bearbeiter")
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so a print date can never be empty. Assigning Nothing stores the
    ''' default Date, which is midnight on 1 January of year 1. That default is the only "not set"
    ''' state these date properties can hold.
    ''' </summary>
    Public Property RngDruckDatum() As Date
        Get
            ' VB allows RngDruckDatum = Nothing as a test, which compares against the default
            ' Date. That test and a comparison with Date.MinValue both detect the unset state.
            Return _RngDruckDatum
        End Get
        Set(ByVal value As Date)
            ' The stored Date keeps its time of day. Two print dates on the same day but at
            ' different times are unequal under =, so compare their .Date parts to test for the
            ' same day.
            _RngDruckDatum = value
            NotifyPropertyChanged("RngDruckDatum")
        End Set
    End Property

    Public Property AuftragsbDruckDatum() As Date
        Get
            ' Setting AuftragsbDruckDatum stamps no other date. RngDruckDatum and LieferDruckDatum
            ' stay as they were.
            Return _AuftragsbDruckDatum
        End Get
        Set(ByVal value As Date)
            _AuftragsbDruckDatum = value
            NotifyPropertyChanged("AuftragsbDruckDatum")
        End Set
    End Property

    Public Property LieferDruckDatum() As Date
        Get
            ' LieferDruckDatum is independent of Lieferschein1, Lieferschein2 and
            ' Lieferscheinnummer, and setting this date writes none of them.
            Return _LieferDruckDatum
        End Get
        Set(ByVal value As Date)
            _LieferDruckDatum = value
            NotifyPropertyChanged("LieferDruckDatum")
        End Set
    End Property

    Public Property Mahnung1DruckDatum() As Date
        Get
            ' The setters impose no order on the four reminder dates. Mahnung2DruckDatum may be
            ' set while Mahnung1DruckDatum still holds the default Date, and a higher level may
            ' hold an earlier date than a lower one.
            Return _Mahnung1DruckDatum
        End Get
        Set(ByVal value As Date)
            _Mahnung1DruckDatum = value
            NotifyPropertyChanged("Mahnung1DruckDatum")
        End Set
    End Property

    Public Property Mahnung2DruckDatum() As Date
        Get
            Return _Mahnung2DruckDatum
        End Get
        Set(ByVal value As Date)
            _Mahnung2DruckDatum = value
            NotifyPropertyChanged("Mahnung2DruckDatum")
        End Set
    End Property

    Public Property Mahnung3DruckDatum() As Date
        Get
            Return _Mahnung3DruckDatum
        End Get
        Set(ByVal value As Date)
            _Mahnung3DruckDatum = value
            NotifyPropertyChanged("Mahnung3DruckDatum")
        End Set
    End Property

    Public Property Mahnung4DruckDatum() As Date
        Get
            Return _Mahnung4DruckDatum
        End Get
        Set(ByVal value As Date)
            _Mahnung4DruckDatum = value
            ' No setter counts reminders or works out a reminder level from which of the four
            ' dates are filled.
            NotifyPropertyChanged("Mahnung4DruckDatum")
        End Set
    End Property

    Public Property GutschriftDruckDatum() As Date
        Get
            ' GutschriftDruckDatum is not tied to Gutschrift1 or Gutschrift2. Setting those texts
            ' leaves this date as it was, including when it is still the default Date.
            Return _GutschriftDruckDatum
        End Get
        Set(ByVal value As Date)
            _GutschriftDruckDatum = value
            NotifyPropertyChanged("GutschriftDruckDatum")
        End Set
    End Property

    ''' <summary>
    ''' Abgeschlossen, Geliefert, Berechnet and Bezahlt are plain Integers with no range check. Any
    ''' value, not only 0 or 1, is stored and notified.
    ''' </summary>
    Public Property Abgeschlossen() As Integer
        Get
            ' With Option Strict Off, a caller that assigns the Boolean True stores -1, because VB
            ' converts True to -1. A later test for = 1 then misses it, while a test against 0
            ' does not.
            Return _Abgeschlossen
        End Get
        Set(ByVal value As Integer)
            _Abgeschlossen = value
            NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property

    Public Property Geliefert() As Integer
        Get
            ' Geliefert, Berechnet and Abgeschlossen are written independently. An order can hold
            ' Berechnet = 1 with Geliefert = 0, because no setter enforces a sequence among them.
            Return _Geliefert
        End Get
        Set(ByVal value As Integer)
            _Geliefert = value
            NotifyPropertyChanged("Geliefert")
        End Set
    End Property

    Public Property Berechnet() As Integer
        Get
            Return _Berechnet
        End Get
        Set(ByVal value As Integer)
            _Berechnet = value
            NotifyPropertyChanged("Berechnet")
        End Set
    End Property

    ''' <summary>
    ''' Bezahlt, Bezahlt_Am, BezahltBetragDM, BezahltBetragEuro and BezahltBetragProzent are
    ''' separate properties. Setting one leaves the others unchanged, so the caller keeps them
    ''' consistent.
    ''' </summary>
    Public Property Bezahlt() As Integer
        Get
            ' A caller that converts a Long or a Double into this Integer gets an
            ' OverflowException from the conversion, before the setter runs, for values outside
            ' -2,147,483,648 to 2,147,483,647. CInt(2.5) gives 2, because VB rounds halves to
            ' even.
            Return _Bezahlt
        End Get
        Set(ByVal value As Integer)
            _Bezahlt = value
            NotifyPropertyChanged("Bezahlt")
        End Set
    End Property

    ''' <summary>
    ''' The notification literal contains an umlaut and must match the identifier character for
    ''' character, or bindings to Geändert_Von never update.
    ''' </summary>
    Public Property Geändert_Von() As String
        Get
            ' Assigning Geändert_Von does not stamp Geändert_Am with the current time. Recording a
            ' change means writing both, and each raises its own notification.
            Return _Geändert_Von
        End Get
        Set(ByVal value As String)
            _Geändert_Von = value
            NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property

    Public Property Geändert_Am() As Date
        Get
            Return _Geändert_Am
        End Get
        Set(ByVal value As Date)
            _Geändert_Am = value
            ' This literal also contains ä. A name typed with "ae", or with a decomposed ä (a plus
            ' a combining mark), is a different string and matches no property.
            NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property

    Public Property Angelegt_Von() As String
        Get
            ' Nothing stops Angelegt_Von from being overwritten once the record exists. The setter
            ' accepts a later assignment exactly like the first one.
            Return _Angelegt_Von
        End Get
        Set(ByVal value As String)
            _Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property

    Public Property Angelegt_Am() As Date
        Get
            ' The setters impose no order between Angelegt_Am and Geändert_Am, so a Geändert_Am
            ' earlier than Angelegt_Am is stored without complaint.
            Return _Angelegt_Am
        End Get
        Set(ByVal value As Date)
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property

    ''' <summary>
    ''' Angelegt_Am2 is its own property. Setting it neither changes nor notifies Angelegt_Am, and
    ''' setting Angelegt_Am does not touch it either.
    ''' </summary>
    Public Property Angelegt_Am2() As Date
        Get
            Return _Angelegt_Am2
        End Get
        Set(ByVal value As Date)
            _Angelegt_Am2 = value
            NotifyPropertyChanged("Angelegt_Am2")
        End Set
    End Property

    Public Property Angebot1() As String
        Get
            ' Angebot1 and Angebot2 are two separate text slots, and neither setter splits, joins
            ' or moves text between them. The same holds for the numbered Auftrag, Lieferschein,
            ' Rechnung and Gutschrift pairs below.
            Return _Angebot1
        End Get
        Set(ByVal value As String)
            _Angebot1 = value
            NotifyPropertyChanged("Angebot1")
        End Set
    End Property

    Public Property Angebot2() As String
        Get
            Return _Angebot2
        End Get
        Set(ByVal value As String)
            _Angebot2 = value
            NotifyPropertyChanged("Angebot2")
        End Set
    End Property

    Public Property Auftrag1() As String
        Get
            ' Auftrag1 shares no field with AuftragZusatzText or AuftragNrAlt. Setting any of them
            ' raises a notification only under its own name.
            Return _Auftrag1
        End Get
        Set(ByVal value As String)
            _Auftrag1 = value
            NotifyPropertyChanged("Auftrag1")
        End Set
    End Property

    Public Property Auftrag2() As String
        Get
            Return _Auftrag2
        End Get
        Set(ByVal value As String)
            _Auftrag2 = value
            NotifyPropertyChanged("Auftrag2")
        End Set
    End Property

    Public Property Lieferschein1() As String
        Get
            ' Lieferschein1 is text and Lieferscheinnummer is an Integer. Neither is filled from
            ' the other, so a value set in one does not appear in the other.
            Return _Lieferschein1
        End Get
        Set(ByVal value As String)
            _Lieferschein1 = value
            NotifyPropertyChanged("Lieferschein1")
        End Set
    End Property

    Public Property Lieferschein2() As String
        Get
            Return _Lieferschein2
        End Get
        Set(ByVal value As String)
            _Lieferschein2 = value
            NotifyPropertyChanged("Lieferschein2")
        End Set
    End Property

    Public Property Rechnung1() As String
        Get
            Return _Rechnung1
        End Get
        Set(ByVal value As String)
            ' Strings are immutable, so storing the caller's reference is enough. When the caller
            ' later reassigns its own variable, that makes a new string and Rechnung1 is
            ' unaffected.
            _Rechnung1 = value
            NotifyPropertyChanged("Rechnung1")
        End Set
    End Property

    Public Property Rechnung2() As String
        Get
            Return _Rechnung2
        End Get
        Set(ByVal value As String)
            _Rechnung2 = value
            NotifyPropertyChanged("Rechnung2")
        End Set
    End Property

    Public Property Gutschrift1() As String
        Get
            ' These texts affect no amount. OffenBetragDM, OffenBetragEuro and the Bezahlt values
            ' stay as they are when Gutschrift1 or Gutschrift2 change.
            Return _Gutschrift1
        End Get
        Set(ByVal value As String)
            _Gutschrift1 = value
            NotifyPropertyChanged("Gutschrift1")
        End Set
    End Property

    Public Property Gutschrift2() As String
        Get
            Return _Gutschrift2
        End Get
        Set(ByVal value As String)
            _Gutschrift2 = value
            NotifyPropertyChanged("Gutschrift2")
        End Set
    End Property

    ''' <summary>
    ''' Each reminder level has two texts, _1 and _2. Nothing here links them to Mahnung1DruckDatum
    ''' through Mahnung4DruckDatum, so setting a text does not set a print date, and the reverse
    ''' holds too.
    ''' </summary>
    Public Property Mahnung1_1() As String
        Get
            ' Calling .Length on a reminder text that is still Nothing throws
            ' NullReferenceException, while Len(Mahnung1_1) returns 0. The setter lets Nothing
            ' through, so code that measures these texts has to allow for it.
            Return _Mahnung1_1
        End Get
        Set(ByVal value As String)
            _Mahnung1_1 = value
            NotifyPropertyChanged("Mahnung1_1")
        End Set
    End Property

    Public Property Mahnung1_2() As String
        Get
            Return _Mahnung1_2
        End Get
        Set(ByVal value As String)
            _Mahnung1_2 = value
            NotifyPropertyChanged("Mahnung1_2")
        End Set
    End Property

    Public Property Mahnung2_1() As String
        Get
            Return _Mahnung2_1
        End Get
        Set(ByVal value As String)
            ' Both digits are part of the name, so Mahnung2_1 and Mahnung1_2 are different
            ' properties. The literal must keep the level digit and the slot digit in the same
            ' order as the identifier.
            _Mahnung2_1 = value
            NotifyPropertyChanged("Mahnung2_1")
        End Set
    End Property

    Public Property Mahnung2_2() As String
        Get
            Return _Mahnung2_2
        End Get
        Set(ByVal value As String)
            _Mahnung2_2 = value
            NotifyPropertyChanged("Mahnung2_2")
        End Set
    End Property

    Public Property Mahnung3_1() As String
        Get
            Return _Mahnung3_1
        End Get
        Set(ByVal value As String)
            _Mahnung3_1 = value
            NotifyPropertyChanged("Mahnung3_1")
        End Set
    End Property

    Public Property Mahnung3_2() As String
        Get
            Return _Mahnung3_2
        End Get
        Set(ByVal value As String)
            _Mahnung3_2 = value
            NotifyPropertyChanged("Mahnung3_2")
        End Set
    End Property

    Public Property Mahnung4_1() As String
        Get
            Return _Mahnung4_1
        End Get
        Set(ByVal value As String)
            _Mahnung4_1 = value
            NotifyPropertyChanged("Mahnung4_1")
        End Set
    End Property

    Public Property Mahnung4_2() As String
        Get
            Return _Mahnung4_2
        End Get
        Set(ByVal value As String)
            ' Mahnung4_2 is the last reminder text. There is no fifth level, just as there are
            ' four reminder print dates.
            _Mahnung4_2 = value
            NotifyPropertyChanged("Mahnung4_2")
        End Set
    End Property

    ''' <summary>
    ''' Like the print dates, Bezahlt_Am cannot be empty. Assigning Nothing stores the default Date,
    ''' not a missing value.
    ''' </summary>
    Public Property Bezahlt_Am() As Date
        Get
            ' Bezahlt_Am = Nothing is True for the default Date. It holds both for a record that
            ' was never paid and for one whose date was cleared by assigning Nothing, and the two
            ' cases cannot be told apart here.
            Return _Bezahlt_Am
        End Get
        Set(ByVal value As Date)
            _Bezahlt_Am = value
            NotifyPropertyChanged("Bezahlt_Am")
        End Set
    End Property

    Public Property BezahltBetragDM() As String
        Get
            ' The paid amounts are text, so summing payments means parsing each one first. In VB,
            ' "10" & "5" and "10" + "5" both give "105", not 15.
            Return _BezahltBetragDM
        End Get
        Set(ByVal value As String)
            _BezahltBetragDM = value
            NotifyPropertyChanged("BezahltBetragDM")
        End Set
    End Property

    Public Property BezahltBetragEuro() As String
        Get
            Return _BezahltBetragEuro
        End Get
        Set(ByVal value As String)
            _BezahltBetragEuro = value
            NotifyPropertyChanged("BezahltBetragEuro")
        End Set
    End Property

    Public Property BezahltBetragProzent() As String
        Get
            ' The percentage is text and is not checked against BezahltBetragEuro or Bruttowert,
            ' so a value such as 150 is stored as given.
            Return _BezahltBetragProzent
        End Get
        Set(ByVal value As String)
            _BezahltBetragProzent = value
            NotifyPropertyChanged("BezahltBetragProzent")
        End Set
    End Property

    Public Property Waehrung() As String
        Get
            ' Changing Waehrung converts no stored amount. Every DM, Euro, LK and Double value
            ' keeps the number it was written with.
            Return _Waehrung
        End Get
        Set(ByVal value As String)
            _Waehrung = value
            NotifyPropertyChanged("Waehrung")
        End Set
    End Property

    Public Property Kostenstelle() As String
        Get
            Return _Kostenstelle
        End Get
        Set(ByVal value As String)
            ' No trimming happens, so " 100" and "100" are stored as different values and are
            ' unequal under =.
            _Kostenstelle = value
            NotifyPropertyChanged("Kostenstelle")
        End Set
    End Property

    Public Property KundeMatchCode() As String
        Get
            ' String = in VB follows Option Compare, which is Binary unless set otherwise. Under
            ' the default, "abc" and "ABC" are different match codes.
            Return _KundeMatchCode
        End Get
        Set(ByVal value As String)
            _KundeMatchCode = value
            NotifyPropertyChanged("KundeMatchCode")
        End Set
    End Property

    Public Property LiefAdresse() As String
        Get
            ' LiefAdresse and RechAdresse are separate. Setting one never copies it into the
            ' other, even when the other is empty.
            Return _LiefAdresse
        End Get
        Set(ByVal value As String)
            ' An address text may contain line breaks such as vbCrLf, and they are kept exactly as
            ' given.
            _LiefAdresse = value
            NotifyPropertyChanged("LiefAdresse")
        End Set
    End Property

    Public Property LiefAnrede() As String
        Get
            Return _LiefAnrede
        End Get
        Set(ByVal value As String)
            _LiefAnrede = value
            NotifyPropertyChanged("LiefAnrede")
        End Set
    End Property

    Public Property Vertreter() As String
        Get
            ' Vertreter is not linked to ProvisionFuer. Setting one leaves the other alone, so the
            ' two can hold different values.
            Return _Vertreter
        End Get
        Set(ByVal value As String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
    End Property

    Public Property Packliste() As Integer
        Get
            ' Packliste is an Integer, while AnzahlPackStuecke and AnzahlPaletten are text. None
            ' of them is derived from another.
            Return _Packliste
        End Get
        Set(ByVal value As Integer)
            _Packliste = value
            NotifyPropertyChanged("Packliste")
        End Set
    End Property

    Public Property Gefertigt() As Integer
        Get
            ' Gefertigt is not tied to Geliefert. Each Integer is written and notified on its own.
            Return _Gefertigt
        End Get
        Set(ByVal value As Integer)
            _Gefertigt = value
            NotifyPropertyChanged("Gefertigt")
        End Set
    End Property

    Public Property RechAdresse() As String
        Get
            Return _RechAdresse
        End Get
        Set(ByVal value As String)
            _RechAdresse = value
            NotifyPropertyChanged("RechAdresse")
        End Set
    End Property

    Public Property RechAnrede() As String
        Get
            Return _RechAnrede
        End Get
        Set(ByVal value As String)
            _RechAnrede = value
            NotifyPropertyChanged("RechAnrede")
        End Set
    End Property

    Public Property AnzahlPackStuecke() As String
        Get
            ' A count stored as text may hold something that is not a number. Integer.TryParse
            ' returns False for such text and sets its output to 0, so a parse failure looks like
            ' a zero count unless the return value is checked.
            Return _AnzahlPackStuecke
        End Get
        Set(ByVal value As String)
            _AnzahlPackStuecke = value
            NotifyPropertyChanged("AnzahlPackStuecke")
        End Set
    End Property

    Public Property AnzahlPaletten() As String
        Get
            Return _AnzahlPaletten
        End Get
        Set(ByVal value As String)
            _AnzahlPaletten = value
            NotifyPropertyChanged("AnzahlPaletten")
        End Set
    End Property

    Public Property GewichtDerSendung() As String
        Get
            ' The weight is text with no unit attached, and the decimal separator is kept as
            ' typed. "2,5" and "2.5" are different stored values.
            Return _GewichtDerSendung
        End Get
        Set(ByVal value As String)
            _GewichtDerSendung = value
            NotifyPropertyChanged("GewichtDerSendung")
        End Set
    End Property

    ''' <summary>
    ''' Mandant is accepted as given. A zero or negative value is stored and notified like any
    ''' other.
    ''' </summary>
    Public Property Mandant() As Long
        Get
            ' Mandant is a Long. Assigning it to an Integer variable with CInt throws
            ' OverflowException for any value above 2,147,483,647.
            Return _Mandant
        End Get
        Set(ByVal value As Long)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    ''' <summary>
    ''' AuftragNrAlt is stored without any check for zero or for duplicates across records.
    ''' </summary>
    Public Property AuftragNrAlt() As Long
        Get
            Return _AuftragNrAlt
        End Get
        Set(ByVal value As Long)
            _AuftragNrAlt = value
            NotifyPropertyChanged("AuftragNrAlt")
        End Set
    End Property

    ''' <summary>
    ''' The DruckBetrag texts are separate from the numeric dblDruck properties and from
    ''' NettowertEuro, Bruttowert and MwSt. Setting one does not update or notify any of the others.
    ''' </summary>
    Public Property DruckBetragNetto() As String
        Get
            ' Formatting is up to the caller. Under a German culture, 1234.5.ToString("N2") gives
            ' "1.234,50", and under the invariant culture it gives "1,234.50"; this setter stores
            ' either one as given.
            Return _DruckBetragNetto
        End Get
        Set(ByVal value As String)
            _DruckBetragNetto = value
            NotifyPropertyChanged("DruckBetragNetto")
        End Set
    End Property

    Public Property DruckBetragBrutto() As String
        Get
            Return _DruckBetragBrutto
        End Get
        Set(ByVal value As String)
            _DruckBetragBrutto = value
            NotifyPropertyChanged("DruckBetragBrutto")
        End Set
    End Property

    Public Property DruckBetragMwSt() As String
        Get
            Return _DruckBetragMwSt
        End Get
        Set(ByVal value As String)
            _DruckBetragMwSt = value
            NotifyPropertyChanged("DruckBetragMwSt")
        End Set
    End Property

    Public Property DruckBetragPorto() As String
        Get
            Return _DruckBetragPorto
        End Get
        Set(ByVal value As String)
            _DruckBetragPorto = value
            NotifyPropertyChanged("DruckBetragPorto")
        End Set
    End Property

    Public Property Kundenart() As Integer
        Get
            ' Kundenart is an Integer with no range check, and no other property changes when it
            ' is set.
            Return _Kundenart
        End Get
        Set(ByVal value As Integer)
            _Kundenart = value
            NotifyPropertyChanged("Kundenart")
        End Set
    End Property

    Public Property Bezahlung() As String
        Get
            ' Bezahlung is free text, separate from Bezahlt and Bezahlt_Am. No setter reads Tage1,
            ' Tage2 or any Skonto value out of it.
            Return _Bezahlung
        End Get
        Set(ByVal value As String)
            _Bezahlung = value
            NotifyPropertyChanged("Bezahlung")
        End Set
    End Property

    ''' <summary>
    ''' OffenBetragDM and OffenBetragEuro are stored, not computed from Bruttowert and the paid
    ''' amounts. When a payment is recorded, the caller has to set them again.
    ''' </summary>
    Public Property OffenBetragDM() As String
        Get
            Return _OffenBetragDM
        End Get
        Set(ByVal value As String)
            _OffenBetragDM = value
            NotifyPropertyChanged("OffenBetragDM")
        End Set
    End Property

    Public Property OffenBetragEuro() As String
        Get
            ' A negative amount such as "-5,00" is stored like any other, and nothing here clamps
            ' it at zero.
            Return _OffenBetragEuro
        End Get
        Set(ByVal value As String)
            _OffenBetragEuro = value
            NotifyPropertyChanged("OffenBetragEuro")
        End Set
    End Property

    Public Property Trackingnummer() As String
        Get
            ' Trackingnummer is text, so leading zeros as in "0012" survive. A numeric property
            ' would have turned that value into 12.
            Return _Trackingnummer
        End Get
        Set(ByVal value As String)
            _Trackingnummer = value
            NotifyPropertyChanged("Trackingnummer")
        End Set
    End Property

    Public Property Ueberfaellig() As Integer
        Get
            ' Ueberfaellig is stored, not computed from Bezahlt_Am, the reminder dates or the
            ' current date. It changes only when a caller assigns it.
            Return _Ueberfaellig
        End Get
        Set(ByVal value As Integer)
            _Ueberfaellig = value
            NotifyPropertyChanged("Ueberfaellig")
        End Set
    End Property

    ''' <summary>
    ''' The dbl properties hold Double values next to the String DruckBetrag properties. Both are
    ''' written independently, so they can disagree until the caller sets both.
    ''' </summary>
    Public Property dblDruckBrutto() As Double
        Get
            ' A Double holds the nearest binary value, so 0.1 + 0.2 = 0.3 is False in VB. Compare
            ' these amounts with a small tolerance, or round them first.
            Return _dblDruckBrutto
        End Get
        Set(ByVal value As Double)
            _dblDruckBrutto = value
            NotifyPropertyChanged("dblDruckBrutto")
        End Set
    End Property

    Public Property dblDruckNetto() As Double
        Get
            Return _dblDruckNetto
        End Get
        Set(ByVal value As Double)
            ' Double division in VB does not throw. 1.0 / 0 gives Infinity and 0.0 / 0 gives NaN,
            ' and the setter stores either one and notifies.
            _dblDruckNetto = value
            NotifyPropertyChanged("dblDruckNetto")
        End Set
    End Property

    Public Property dblDruckOffen() As Double
        Get
            ' dblDruckOffen is not linked to OffenBetragDM or OffenBetragEuro. The number and the
            ' texts are written separately.
            Return _dblDruckOffen
        End Get
        Set(ByVal value As Double)
            _dblDruckOffen = value
            NotifyPropertyChanged("dblDruckOffen")
        End Set
    End Property

    Public Property dblDruckBruttoEuro() As Double
        Get
            ' The Euro Doubles are not computed from the plain ones using Kurs. Setting
            ' dblDruckBrutto leaves dblDruckBruttoEuro as it was.
            Return _dblDruckBruttoEuro
        End Get
        Set(ByVal value As Double)
            _dblDruckBruttoEuro = value
            NotifyPropertyChanged("dblDruckBruttoEuro")
        End Set
    End Property

    Public Property dblDruckNettoEuro() As Double
        Get
            Return _dblDruckNettoEuro
        End Get
        Set(ByVal value As Double)
            _dblDruckNettoEuro = value
            NotifyPropertyChanged("dblDruckNettoEuro")
        End Set
    End Property

    Public Property dblDruckOffenEuro() As Double
        Get
            Return _dblDruckOffenEuro
        End Get
        Set(ByVal value As Double)
            ' The value is stored with whatever rounding the caller applied. Math.Round rounds
            ' halves to even by default, so Math.Round(2.5) gives 2 and Math.Round(3.5) gives 4.
            _dblDruckOffenEuro = value
            NotifyPropertyChanged("dblDruckOffenEuro")
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            ' Bemerkung may be text of any length with any line breaks, and it is passed through
            ' unchanged, Nothing included.
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    ''' <summary>
    ''' Lieferscheinnummer is stored without checking it for zero or for duplicates among other
    ''' orders.
    ''' </summary>
    Public Property Lieferscheinnummer() As Integer
        Get
            ' Lieferscheinnummer is an Integer, so it cannot hold leading zeros or letters. An
            ' entry of 0012 is stored as 12.
            Return _Lieferscheinnummer
        End Get
        Set(ByVal value As Integer)
            _Lieferscheinnummer = value
            NotifyPropertyChanged("Lieferscheinnummer")
        End Set
    End Property

    Public Property A1DruckDatum() As Date
        Get
            ' A1DruckDatum, A2DruckDatum, SRDruckDatum and PDruckDatum each stamp one document.
            ' Setting one leaves RngDruckDatum and the other three unchanged.
            Return _A1DruckDatum
        End Get
        Set(ByVal value As Date)
            _A1DruckDatum = value
            NotifyPropertyChanged("A1DruckDatum")
        End Set
    End Property

    Public Property A2DruckDatum() As Date
        Get
            Return _A2DruckDatum
        End Get
        Set(ByVal value As Date)
            _A2DruckDatum = value
            NotifyPropertyChanged("A2DruckDatum")
        End Set
    End Property

    Public Property SRDruckDatum() As Date
        Get
            Return _SRDruckDatum
        End Get
        Set(ByVal value As Date)
            _SRDruckDatum = value
            NotifyPropertyChanged("SRDruckDatum")
        End Set
    End Property

    Public Property PDruckDatum() As Date
        Get
            Return _PDruckDatum
        End Get
        Set(ByVal value As Date)
            _PDruckDatum = value
            NotifyPropertyChanged("PDruckDatum")
        End Set
    End Property

    Public Property PRechnung1() As String
        Get
            ' PRechnung1 and PRechnung2 each notify only under their own name, so a view showing
            ' both refreshes both only after both are assigned.
            Return _PRechnung1
        End Get
        Set(ByVal value As String)
            _PRechnung1 = value
            NotifyPropertyChanged("PRechnung1")
        End Set
    End Property

    Public Property PRechnung2() As String
        Get
            Return _PRechnung2
        End Get
        Set(ByVal value As String)
            _PRechnung2 = value
            NotifyPropertyChanged("PRechnung2")
        End Set
    End Property

    Public Property A1Rechnung1() As String
        Get
            Return _A1Rechnung1
        End Get
        Set(ByVal value As String)
            _A1Rechnung1 = value
            NotifyPropertyChanged("A1Rechnung1")
        End Set
    End Property

    Public Property A1Rechnung2() As String
        Get
            Return _A1Rechnung2
        End Get
        Set(ByVal value As String)
            _A1Rechnung2 = value
            NotifyPropertyChanged("A1Rechnung2")
        End Set
    End Property

    Public Property A2Rechnung1() As String
        Get
            Return _A2Rechnung1
        End Get
        Set(ByVal value As String)
            _A2Rechnung1 = value
            NotifyPropertyChanged("A2Rechnung1")
        End Set
    End Property

    Public Property A2Rechnung2() As String
        Get
            Return _A2Rechnung2
        End Get
        Set(ByVal value As String)
            _A2Rechnung2 = value
            NotifyPropertyChanged("A2Rechnung2")
        End Set
    End Property

    Public Property SRRechnung1() As String
        Get
            Return _SRRechnung1
        End Get
        Set(ByVal value As String)
            _SRRechnung1 = value
            NotifyPropertyChanged("SRRechnung1")
        End Set
    End Property

    Public Property SRRechnung2() As String
        Get
            Return _SRRechnung2
        End Get
        Set(ByVal value As String)
            _SRRechnung2 = value
            NotifyPropertyChanged("SRRechnung2")
        End Set
    End Property

    ''' <summary>
    ''' The A1, A2, SR and P groups each have their own number, amount, paid, tax and text
    ''' properties. Each setter only touches its own field, so filling one group leaves the other
    ''' groups and the main Rechnung texts unchanged.
    ''' </summary>
    Public Property A1RechnungsNummer() As String
        Get
            ' The number is text, so "0042" and "42" are different values. Neither is checked
            ' against Rechnung1, AuftragNrAlt or another record.
            Return _A1RechnungsNummer
        End Get
        Set(ByVal value As String)
            _A1RechnungsNummer = value
            NotifyPropertyChanged("A1RechnungsNummer")
        End Set
    End Property

    Public Property A2RechnungsNummer() As String
        Get
            Return _A2RechnungsNummer
        End Get
        Set(ByVal value As String)
            _A2RechnungsNummer = value
            NotifyPropertyChanged("A2RechnungsNummer")
        End Set
    End Property

    Public Property SRRechnungsNummer() As String
        Get
            Return _SRRechnungsNummer
        End Get
        Set(ByVal value As String)
            _SRRechnungsNummer = value
            NotifyPropertyChanged("SRRechnungsNummer")
        End Set
    End Property

    Public Property A1RechnungBetrag() As String
        Get
            ' A1RechnungBetrag, A1RechnungBezahlt and A1RechnungBetragMwSt are separate texts. The
            ' paid value is never subtracted from the amount here.
            Return _A1RechnungBetrag
        End Get
        Set(ByVal value As String)
            _A1RechnungBetrag = value
            NotifyPropertyChanged("A1RechnungBetrag")
        End Set
    End Property

    Public Property A2RechnungBetrag() As String
        Get
            Return _A2RechnungBetrag
        End Get
        Set(ByVal value As String)
            _A2RechnungBetrag = value
            NotifyPropertyChanged("A2RechnungBetrag")
        End Set
    End Property

    Public Property SRRechnungBetrag() As String
        Get
            Return _SRRechnungBetrag
        End Get
        Set(ByVal value As String)
            _SRRechnungBetrag = value
            NotifyPropertyChanged("SRRechnungBetrag")
        End Set
    End Property

    Public Property A1RechnungBezahlt() As String
        Get
            ' A1RechnungBezahlt is a String, unlike the Integer Bezahlt, so it can hold either a
            ' flag or an amount as text. The class sets no rule for which.
            Return _A1RechnungBezahlt
        End Get
        Set(ByVal value As String)
            _A1RechnungBezahlt = value
            NotifyPropertyChanged("A1RechnungBezahlt")
        End Set
    End Property

    Public Property A2RechnungBezahlt() As String
        Get
            Return _A2RechnungBezahlt
        End Get
        Set(ByVal value As String)
            _A2RechnungBezahlt = value
            NotifyPropertyChanged("A2RechnungBezahlt")
        End Set
    End Property

    Public Property SRRechnungBezahlt() As String
        Get
            Return _SRRechnungBezahlt
        End Get
        Set(ByVal value As String)
            _SRRechnungBezahlt = value
            NotifyPropertyChanged("SRRechnungBezahlt")
        End Set
    End Property

    Public Property A1RechnungBetragMwSt() As String
        Get
            ' The tax text of each group is not computed from that group's amount and MwSt. A new
            ' amount leaves the old tax text in place.
            Return _A1RechnungBetragMwSt
        End Get
        Set(ByVal value As String)
            _A1RechnungBetragMwSt = value
            NotifyPropertyChanged("A1RechnungBetragMwSt")
        End Set
    End Property

    Public Property A2RechnungBetragMwSt() As String
        Get
            Return _A2RechnungBetragMwSt
        End Get
        Set(ByVal value As String)
            _A2RechnungBetragMwSt = value
            NotifyPropertyChanged("A2RechnungBetragMwSt")
        End Set
    End Property

    Public Property SRRechnungBetragMwSt() As String
        Get
            Return _SRRechnungBetragMwSt
        End Get
        Set(ByVal value As String)
            _SRRechnungBetragMwSt = value
            NotifyPropertyChanged("SRRechnungBetragMwSt")
        End Set
    End Property

    ''' <summary>
    ''' Mahngebühren is text like the other amounts and is not checked for a numeric value.
    ''' </summary>
    Public Property Mahngebühren() As String
        Get
            ' The identifier and the literal both contain ü. "Mahngebuehren", or a literal with a
            ' decomposed ü, is a different string and matches no property.
            Return _Mahngebühren
        End Get
        Set(ByVal value As String)
            _Mahngebühren = value
            NotifyPropertyChanged("Mahngebühren")
        End Set
    End Property

    ''' <summary>
    ''' MahngebührenPlusOffen is stored, not computed. Changing Mahngebühren or the open amounts
    ''' does not recompute or notify it, so the caller sets it again after either changes.
    ''' </summary>
    Public Property MahngebührenPlusOffen() As String
        Get
            ' For example, with Mahngebühren "5,00" and an open amount of "100,00", the caller
            ' stores "105,00" here. If Mahngebühren later changes to "10,00", this property still
            ' returns "105,00" until it is assigned again.
            Return _MahngebührenPlusOffen
        End Get
        Set(ByVal value As String)
            _MahngebührenPlusOffen = value
            NotifyPropertyChanged("MahngebührenPlusOffen")
        End Set
    End Property

    ''' <summary>
    ''' ZahlscheinWaehrung and ZahlscheinBetrag are independent of Waehrung and the other amounts.
    ''' No setter converts between currencies or copies a value across.
    ''' </summary>
    Public Property ZahlscheinWaehrung() As String
        Get
            Return _ZahlscheinWaehrung
        End Get
        Set(ByVal value As String)
            _ZahlscheinWaehrung = value
            NotifyPropertyChanged("ZahlscheinWaehrung")
        End Set
    End Property

    Public Property ZahlscheinBetrag() As String
        Get
            Return _ZahlscheinBetrag
        End Get
        Set(ByVal value As String)
            ' ZahlscheinBetrag is not taken from OffenBetragEuro or MahngebührenPlusOffen. A view
            ' bound to it keeps the last text assigned.
            _ZahlscheinBetrag = value
            NotifyPropertyChanged("ZahlscheinBetrag")
        End Set
    End Property

    ''' <summary>
    ''' Skonto1 (text), Skonto1Betrag (Double), Tage1 and Skonto1AnzeigenJN are four separate
    ''' properties. Setting one does not recompute or notify the others, and the same holds for the
    ''' second discount.
    ''' </summary>
    Public Property Skonto1() As String
        Get
            ' Skonto1 is text, so "2" and "2 %" are both kept as given. Computing Skonto1Betrag
            ' from it is left to the caller.
            Return _Skonto1
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing to Skonto1 does not reset Tage1, Skonto1Betrag or
            ' Skonto1AnzeigenJN, which each keep their last value.
            _Skonto1 = value
            NotifyPropertyChanged("Skonto1")
        End Set
    End Property

    Public Property Skonto2() As String
        Get
            ' Skonto2 has its own field and literal. A literal copied from Skonto1 without
            ' changing the digit would notify Skonto1 while Skonto2 changes.
            Return _Skonto2
        End Get
        Set(ByVal value As String)
            _Skonto2 = value
            NotifyPropertyChanged("Skonto2")
        End Set
    End Property

    Public Property DruckSelektion() As Integer
        Get
            ' DruckSelektion and DruckMahnung are plain Integers. Setting them starts no printing
            ' and stamps no print date.
            Return _DruckSelektion
        End Get
        Set(ByVal value As Integer)
            _DruckSelektion = value
            NotifyPropertyChanged("DruckSelektion")
        End Set
    End Property

    Public Property DruckMahnung() As Integer
        Get
            ' DruckMahnung is not checked against the four reminder levels, so values such as 0, 5
            ' or -1 are stored.
            Return _DruckMahnung
        End Get
        Set(ByVal value As Integer)
            _DruckMahnung = value
            NotifyPropertyChanged("DruckMahnung")
        End Set
    End Property

    ''' <summary>
    ''' Sammelrechnung and SammelrechnungJN are separate Integers. Neither setter changes the other.
    ''' </summary>
    Public Property Sammelrechnung() As Integer
        Get
            Return _Sammelrechnung
        End Get
        Set(ByVal value As Integer)
            _Sammelrechnung = value
            NotifyPropertyChanged("Sammelrechnung")
        End Set
    End Property

    Public Property ProvisionJN() As Integer
        Get
            ' Setting ProvisionJN to 0 does not clear ProvisionFuer or ProvisionProzent, which
            ' keep their values.
            Return _ProvisionJN
        End Get
        Set(ByVal value As Integer)
            _ProvisionJN = value
            NotifyPropertyChanged("ProvisionJN")
        End Set
    End Property

    Public Property ProvisionFuer() As String
        Get
            Return _ProvisionFuer
        End Get
        Set(ByVal value As String)
            _ProvisionFuer = value
            NotifyPropertyChanged("ProvisionFuer")
        End Set
    End Property

    ''' <summary>
    ''' ProvisionProzent is a Double with no range check. Negative values, values above 100 and NaN
    ''' are all stored, and nothing here ties the value to ProvisionJN or ProvisionFuer.
    ''' </summary>
    Public Property ProvisionProzent() As Double
        Get
            Return _ProvisionProzent
        End Get
        Set(ByVal value As Double)
            _ProvisionProzent = value
            NotifyPropertyChanged("ProvisionProzent")
        End Set
    End Property

    Public Property FIBU() As Long
        Get
            ' FIBU is a Long accepted without a check. Zero and negative values are stored like
            ' any other.
            Return _FIBU
        End Get
        Set(ByVal value As Long)
            _FIBU = value
            NotifyPropertyChanged("FIBU")
        End Set
    End Property

    Public Property AuftragZusatzText() As String
        Get
            Return _AuftragZusatzText
        End Get
        Set(ByVal value As String)
            _AuftragZusatzText = value
            NotifyPropertyChanged("AuftragZusatzText")
        End Set
    End Property

    Public Property SammelrechnungJN() As Integer
        Get
            Return _SammelrechnungJN
        End Get
        Set(ByVal value As Integer)
            _SammelrechnungJN = value
            NotifyPropertyChanged("SammelrechnungJN")
        End Set
    End Property

    ''' <summary>
    ''' ALTATECNummerLieferanschrift is stored as given. Setting it does not fill or notify LiefAdresse
    ''' or LiefAnrede.
    ''' </summary>
    Public Property ALTATECNummerLieferanschrift() As Long
        Get
            Return _ALTATECNummerLieferanschrift
        End Get
        Set(ByVal value As Long)
            _ALTATECNummerLieferanschrift = value
            NotifyPropertyChanged("ALTATECNummerLieferanschrift")
        End Set
    End Property

    ''' <summary>
    ''' SteuerSchluessel is stored without a range check. Changing it does not recompute MwSt or any
    ''' amount.
    ''' </summary>
    Public Property SteuerSchluessel() As Integer
        Get
            Return _SteuerSchluessel
        End Get
        Set(ByVal value As Integer)
            _SteuerSchluessel = value
            NotifyPropertyChanged("SteuerSchluessel")
        End Set
    End Property

    ''' <summary>
    ''' Skonto1Betrag is a Double, while Skonto1 is text, and neither is derived from the other.
    ''' </summary>
    Public Property Skonto1Betrag() As Double
        Get
            Return _Skonto1Betrag
        End Get
        Set(ByVal value As Double)
            _Skonto1Betrag = value
            NotifyPropertyChanged("Skonto1Betrag")
        End Set
    End Property

    Public Property Skonto2Betrag() As Double
        Get
            ' Skonto2Betrag is independent of Skonto1Betrag, and nothing here keeps the second
            ' amount above or below the first.
            Return _Skonto2Betrag
        End Get
        Set(ByVal value As Double)
            _Skonto2Betrag = value
            NotifyPropertyChanged("Skonto2Betrag")
        End Set
    End Property

    Public Property Tage1() As String
        Get
            ' Tage1 and Tage2 are text, so a day count has to be parsed. "14" parses to 14, while
            ' "14d" fails Integer.TryParse.
            Return _Tage1
        End Get
        Set(ByVal value As String)
            _Tage1 = value
            NotifyPropertyChanged("Tage1")
        End Set
    End Property

    Public Property Tage2() As String
        Get
            Return _Tage2
        End Get
        Set(ByVal value As String)
            _Tage2 = value
            NotifyPropertyChanged("Tage2")
        End Set
    End Property

    Public Property Skonto1AnzeigenJN() As Integer
        Get
            ' The flag is stored independently of Skonto1 and Skonto1Betrag, so a flag of 1 next
            ' to an empty Skonto1 text is accepted.
            Return _Skonto1AnzeigenJN
        End Get
        Set(ByVal value As Integer)
            _Skonto1AnzeigenJN = value
            NotifyPropertyChanged("Skonto1AnzeigenJN")
        End Set
    End Property

    Public Property Skonto2AnzeigenJN() As Integer
        Get
            Return _Skonto2AnzeigenJN
        End Get
        Set(ByVal value As Integer)
            _Skonto2AnzeigenJN = value
            NotifyPropertyChanged("Skonto2AnzeigenJN")
        End Set
    End Property

    Public Property UstIDNr_Kunde() As String
        Get
            ' The ID is kept as typed, spaces and case included, and no format check runs. VB lets
            ' callers write UstIdNr_Kunde because identifiers ignore case, but the notified name
            ' keeps the declared casing.
            Return _UstIDNr_Kunde
        End Get
        Set(ByVal value As String)
            _UstIDNr_Kunde = value
            NotifyPropertyChanged("UstIDNr_Kunde")
        End Set
    End Property

    ''' <summary>
    ''' Kurs is stored without a check, so zero, negative and NaN values are kept as given. Setting
    ''' it does not recompute any DM, Euro or LK value.
    ''' </summary>
    Public Property Kurs() As Double
        Get
            Return _Kurs
        End Get
        Set(ByVal value As Double)
            ' With a Kurs of 0, 100 * Kurs gives 0 and 100 / Kurs gives Infinity. The setter
            ' accepts 0, so any guard against it sits with the caller.
            _Kurs = value
            NotifyPropertyChanged("Kurs")
        End Set
    End Property

    ''' <summary>
    ''' The LK values are Doubles set one by one. LK_Brutto is not computed from LK_Netto, LK_Porto
    ''' and LK_MwSt, so all four have to be written to stay consistent.
    ''' </summary>
    Public Property LK_Netto() As Double
        Get
            Return _LK_Netto
        End Get
        Set(ByVal value As Double)
            _LK_Netto = value
            NotifyPropertyChanged("LK_Netto")
        End Set
    End Property

    Public Property LK_Brutto() As Double
        Get
            Return _LK_Brutto
        End Get
        Set(ByVal value As Double)
            ' For example, with LK_Netto 100, LK_Porto 5 and LK_MwSt 19.95, a consistent LK_Brutto
            ' is 124.95, but only once the caller assigns it. The setter stores any value.
            _LK_Brutto = value
            NotifyPropertyChanged("LK_Brutto")
        End Set
    End Property

    Public Property LK_Porto() As Double
        Get
            Return _LK_Porto
        End Get
        Set(ByVal value As Double)
            _LK_Porto = value
            NotifyPropertyChanged("LK_Porto")
        End Set
    End Property

    Public Property LK_MwSt() As Double
        Get
            Return _LK_MwSt
        End Get
        Set(ByVal value As Double)
            ' LK_MwSt is a Double amount, while MwSt is text, and neither is computed from the
            ' other.
            _LK_MwSt = value
            NotifyPropertyChanged("LK_MwSt")
        End Set
    End Property

    ''' <summary>
    ''' The ten SonstigesJN, ten SonstigesText and four SonstigesMemo slots follow the same pattern.
    ''' Each notifies only under its own name, so a view bound to one slot is not refreshed when
    ''' another slot changes.
    ''' </summary>
    Public Property SonstigesJN01() As Integer
        Get
            ' The slot gives its value no meaning. The setter stores any Integer, and the code
            ' that reads SonstigesJN01 decides what each value stands for.
            Return _SonstigesJN01
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    Public Property SonstigesJN02() As Integer
        Get
            Return _SonstigesJN02
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN02 = value
            ' Each literal ends in the same two digits as its identifier. A literal left at 01
            ' after copying would notify SonstigesJN01 while SonstigesJN02 changes.
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    Public Property SonstigesJN03() As Integer
        Get
            Return _SonstigesJN03
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    Public Property SonstigesJN04() As Integer
        Get
            Return _SonstigesJN04
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN04 = value
            NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property

    Public Property SonstigesJN05() As Integer
        Get
            Return _SonstigesJN05
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN05 = value
            NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property

    Public Property SonstigesJN06() As Integer
        Get
            Return _SonstigesJN06
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN06 = value
            NotifyPropertyChanged("SonstigesJN06")
        End Set
    End Property

    Public Property SonstigesJN07() As Integer
        Get
            Return _SonstigesJN07
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN07 = value
            NotifyPropertyChanged("SonstigesJN07")
        End Set
    End Property

    Public Property SonstigesJN08() As Integer
        Get
            Return _SonstigesJN08
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN08 = value
            NotifyPropertyChanged("SonstigesJN08")
        End Set
    End Property

    Public Property SonstigesJN09() As Integer
        Get
            Return _SonstigesJN09
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN09 = value
            NotifyPropertyChanged("SonstigesJN09")
        End Set
    End Property

    Public Property SonstigesJN10() As Integer
        Get
            Return _SonstigesJN10
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN10 = value
            ' SonstigesJN10 is the tenth and last flag slot. The two-digit numbering makes the
            ' names sort as text in order from 01 to 10.
            NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property

    Public Property SonstigesText01() As String
        Get
            ' The text slots accept Nothing as well as any string. None of them is tied to the
            ' SonstigesJN flag with the same number.
            Return _SonstigesText01
        End Get
        Set(ByVal value As String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

    Public Property SonstigesText02() As String
        Get
            Return _SonstigesText02
        End Get
        Set(ByVal value As String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

    Public Property SonstigesText03() As String
        Get
            Return _SonstigesText03
        End Get
        Set(ByVal value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

    Public Property SonstigesText04() As String
        Get
            Return _SonstigesText04
        End Get
        Set(ByVal value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

    Public Property SonstigesText05() As String
        Get
            Return _SonstigesText05
        End Get
        Set(ByVal value As String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property

    Public Property SonstigesText06() As String
        Get
            Return _SonstigesText06
        End Get
        Set(ByVal value As String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property

    Public Property SonstigesText07() As String
        Get
            Return _SonstigesText07
        End Get
        Set(ByVal value As String)
            _SonstigesText07 = value
            NotifyPropertyChanged("SonstigesText07")
        End Set
    End Property

    Public Property SonstigesText08() As String
        Get
            Return _SonstigesText08
        End Get
        Set(ByVal value As String)
            _SonstigesText08 = value
            NotifyPropertyChanged("SonstigesText08")
        End Set
    End Property

    Public Property SonstigesText09() As String
        Get
            Return _SonstigesText09
        End Get
        Set(ByVal value As String)
            _SonstigesText09 = value
            NotifyPropertyChanged("SonstigesText09")
        End Set
    End Property

    Public Property SonstigesText10() As String
        Get
            Return _SonstigesText10
        End Get
        Set(ByVal value As String)
            _SonstigesText10 = value
            NotifyPropertyChanged("SonstigesText10")
        End Set
    End Property

    Public Property SonstigesMemo01() As String
        Get
            ' Memo and Text slots share the same String type and the same setter, and nothing here
            ' limits the length of either.
            Return _SonstigesMemo01
        End Get
        Set(ByVal value As String)
            _SonstigesMemo01 = value
            NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property

    Public Property SonstigesMemo02() As String
        Get
            Return _SonstigesMemo02
        End Get
        Set(ByVal value As String)
            _SonstigesMemo02 = value
            NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property

    Public Property SonstigesMemo03() As String
        Get
            Return _SonstigesMemo03
        End Get
        Set(ByVal value As String)
            _SonstigesMemo03 = value
            NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property

    Public Property SonstigesMemo04() As String
        Get
            Return _SonstigesMemo04
        End Get
        Set(ByVal value As String)
            _SonstigesMemo04 = value
            ' SonstigesMemo04 is the last property. Like every setter above it, it writes its
            ' field first and then notifies under its own literal name.
            NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

End Class
