Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' The getter returns the stored reference unchanged, so a Nothing assigned here comes back as
    ''' Nothing. No trimming, length limit or default text is applied, and the same holds for every
    ''' String property in this class.
    ''' </summary>
    Public Property SonstigesMemo05 As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(value As String)
            ' The field is written before the notification, so a handler that reads
            ' SonstigesMemo05 back already sees the new value. No equality check is made, so
            ' assigning the same text again still raises the event and refreshes every bound view.
            ' Every setter in this class keeps the same order and behaviour.
            _SonstigesMemo05 = value
            ' The name passed here is a plain string and must match the property name exactly,
            ' including case. If the property is renamed and this literal is not, bindings stop
            ' updating and the compiler reports nothing. Every setter below follows the same rule.
            NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    ''' <summary>
    ''' SonstigesMemo06 through SonstigesMemo10 each have their own field and their own
    ''' notification. Writing one never raises an event for the others, so a view that joins several
    ''' memos must listen to each name separately.
    ''' </summary>
    Public Property SonstigesMemo06 As String
        Get
            Return _SonstigesMemo06
        End Get
        Set(value As String)
            _SonstigesMemo06 = value
            NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    Public Property SonstigesMemo07 As String
        Get
            Return _SonstigesMemo07
        End Get
        Set(value As String)
            _SonstigesMemo07 = value
            NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property

    Public Property SonstigesMemo08 As String
        Get
            Return _SonstigesMemo08
        End Get
        Set(value As String)
            _SonstigesMemo08 = value
            NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property

    Public Property SonstigesMemo09 As String
        Get
            Return _SonstigesMemo09
        End Get
        Set(value As String)
            _SonstigesMemo09 = value
            NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property

    Public Property SonstigesMemo10 As String
        Get
            Return _SonstigesMemo10
        End Get
        Set(value As String)
            _SonstigesMemo10 = value
            NotifyPropertyChanged("SonstigesMemo10")
        End Set
    End Property

    ''' <summary>
    ''' Projektnummer accepts any text. The setter checks neither its format nor whether another
    ''' record uses the same value.
    ''' </summary>
    Public Property Projektnummer As String
        Get
            Return _Projektnummer
        End Get
        Set(value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property

    ''' <summary>
    ''' The name is spelled BackeinzugJobNr, not Bankeinzug, so a search for the Bankeinzug
    ''' properties below will not find it. Any Int64 is stored, including zero and negative numbers.
    ''' </summary>
    Public Property BackeinzugJobNr As Int64
        Get
            Return _BackeinzugJobNr
        End Get
        Set(value As Int64)
            _BackeinzugJobNr = value
            NotifyPropertyChanged("BackeinzugJobNr")
        End Set
    End Property

    ''' <summary>
    ''' Sprache is stored exactly as given, with its casing and spaces. Two values that differ only
    ''' in case are different values to this class.
    ''' </summary>
    Public Property Sprache As String
        Get
            Return _Sprache
        End Get
        Set(value As String)
            _Sprache = value
            NotifyPropertyChanged("Sprache")
        End Set
    End Property

    ''' <summary>
    ''' DruckLogo takes any Int64 without a range check. No value is rejected or mapped here.
    ''' </summary>
    Public Property DruckLogo As Int64
        Get
            Return _DruckLogo
        End Get
        Set(value As Int64)
            _DruckLogo = value
            NotifyPropertyChanged("DruckLogo")
        End Set
    End Property

    ''' <summary>
    ''' BankeinzugBetrag is binary floating point. For example, 0.1 plus 0.2 gives
    ''' 0.30000000000000004, so sums built from this property may need rounding before they are
    ''' shown or compared.
    ''' </summary>
    Public Property BankeinzugBetrag As Double
        Get
            Return _BankeinzugBetrag
        End Get
        Set(value As Double)
            _BankeinzugBetrag = value
            NotifyPropertyChanged("BankeinzugBetrag")
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so assigning Nothing stores Date.MinValue rather than an empty value.
    ''' Readers of BankeinzugDatum cannot tell "never set" from the minimum date.
    ''' </summary>
    Public Property BankeinzugDatum As Date
        Get
            Return _BankeinzugDatum
        End Get
        Set(value As Date)
            _BankeinzugDatum = value
            NotifyPropertyChanged("BankeinzugDatum")
        End Set
    End Property

    ''' <summary>
    ''' BankeinzugText1 and BankeinzugText2 are independent. Setting one does not clear, copy or
    ''' validate the other.
    ''' </summary>
    Public Property BankeinzugText1 As String
        Get
            Return _BankeinzugText1
        End Get
        Set(value As String)
            _BankeinzugText1 = value
            NotifyPropertyChanged("BankeinzugText1")
        End Set
    End Property

    Public Property BankeinzugText2 As String
        Get
            Return _BankeinzugText2
        End Get
        Set(value As String)
            _BankeinzugText2 = value
            NotifyPropertyChanged("BankeinzugText2")
        End Set
    End Property

    ''' <summary>
    ''' Status is Int64, while BStatus and LStatus further down are Double. Nothing here copies a
    ''' value between them.
    ''' </summary>
    Public Property Status As Int64
        Get
            Return _Status
        End Get
        Set(value As Int64)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property

    ''' <summary>
    ''' WasDrucken and DruckenMandant accept any Int64. The setters do not restrict them to a set of
    ''' allowed values.
    ''' </summary>
    Public Property WasDrucken As Int64
        Get
            Return _WasDrucken
        End Get
        Set(value As Int64)
            _WasDrucken = value
            NotifyPropertyChanged("WasDrucken")
        End Set
    End Property

    Public Property DruckenMandant As Int64
        Get
            Return _DruckenMandant
        End Get
        Set(value As Int64)
            _DruckenMandant = value
            NotifyPropertyChanged("DruckenMandant")
        End Set
    End Property

    ''' <summary>
    ''' ProvisionProzent1 and ProvisionFuer1 form the first of five numbered pairs. Setting one
    ''' never touches the other, so updating both raises two notifications, in the order the caller
    ''' assigns them. The percentage is stored unscaled: 5 stays 5.0 and 0.05 stays 0.05.
    ''' </summary>
    Public Property ProvisionProzent1 As Double
        Get
            Return _ProvisionProzent1
        End Get
        Set(value As Double)
            _ProvisionProzent1 = value
            NotifyPropertyChanged("ProvisionProzent1")
        End Set
    End Property

    Public Property ProvisionFuer1 As String
        Get
            Return _ProvisionFuer1
        End Get
        Set(value As String)
            _ProvisionFuer1 = value
            NotifyPropertyChanged("ProvisionFuer1")
        End Set
    End Property

    ''' <summary>
    ''' Pair 2 behaves like pair 1: separate fields and separate events, with no check that a
    ''' percentage has a matching ProvisionFuer2 text.
    ''' </summary>
    Public Property ProvisionProzent2 As Double
        Get
            Return _ProvisionProzent2
        End Get
        Set(value As Double)
            _ProvisionProzent2 = value
            NotifyPropertyChanged("ProvisionProzent2")
        End Set
    End Property

    Public Property ProvisionFuer2 As String
        Get
            Return _ProvisionFuer2
        End Get
        Set(value As String)
            _ProvisionFuer2 = value
            NotifyPropertyChanged("ProvisionFuer2")
        End Set
    End Property

    ''' <summary>
    ''' Pair 3 is independent of the other pairs. Nothing sums the five percentages or limits their
    ''' total.
    ''' </summary>
    Public Property ProvisionProzent3 As Double
        Get
            Return _ProvisionProzent3
        End Get
        Set(value As Double)
            _ProvisionProzent3 = value
            NotifyPropertyChanged("ProvisionProzent3")
        End Set
    End Property

    Public Property ProvisionFuer3 As String
        Get
            Return _ProvisionFuer3
        End Get
        Set(value As String)
            _ProvisionFuer3 = value
            NotifyPropertyChanged("ProvisionFuer3")
        End Set
    End Property

    ''' <summary>
    ''' Pair 4 follows the same pattern. A negative or NaN percentage is stored as given.
    ''' </summary>
    Public Property ProvisionProzent4 As Double
        Get
            Return _ProvisionProzent4
        End Get
        Set(value As Double)
            _ProvisionProzent4 = value
            NotifyPropertyChanged("ProvisionProzent4")
        End Set
    End Property

    Public Property ProvisionFuer4 As String
        Get
            Return _ProvisionFuer4
        End Get
        Set(value As String)
            _ProvisionFuer4 = value
            NotifyPropertyChanged("ProvisionFuer4")
        End Set
    End Property

    ''' <summary>
    ''' Pair 5 follows the same pattern. An empty ProvisionFuer5 does not reset ProvisionProzent5.
    ''' </summary>
    Public Property ProvisionProzent5 As Double
        Get
            Return _ProvisionProzent5
        End Get
        Set(value As Double)
            _ProvisionProzent5 = value
            NotifyPropertyChanged("ProvisionProzent5")
        End Set
    End Property

    Public Property ProvisionFuer5 As String
        Get
            Return _ProvisionFuer5
        End Get
        Set(value As String)
            _ProvisionFuer5 = value
            NotifyPropertyChanged("ProvisionFuer5")
        End Set
    End Property

    ''' <summary>
    ''' RabattBetrag is a String, while LK_RabattBetrag below is a Double. The setter does not parse
    ''' the text, so non-numeric input is stored as is, and nothing keeps the two properties in
    ''' step.
    ''' </summary>
    Public Property RabattBetrag As String
        Get
            Return _RabattBetrag
        End Get
        Set(value As String)
            _RabattBetrag = value
            NotifyPropertyChanged("RabattBetrag")
        End Set
    End Property

    Public Property LK_RabattBetrag As Double
        Get
            Return _LK_RabattBetrag
        End Get
        Set(value As Double)
            _LK_RabattBetrag = value
            NotifyPropertyChanged("LK_RabattBetrag")
        End Set
    End Property

    ''' <summary>
    ''' MwSt1, MwSt2 and MwSt3 (near the end) are separate Doubles. None of them is derived from the
    ''' others here.
    ''' </summary>
    Public Property MwSt1 As Double
        Get
            Return _MwSt1
        End Get
        Set(value As Double)
            _MwSt1 = value
            NotifyPropertyChanged("MwSt1")
        End Set
    End Property

    Public Property MwSt2 As Double
        Get
            Return _MwSt2
        End Get
        Set(value As Double)
            _MwSt2 = value
            NotifyPropertyChanged("MwSt2")
        End Set
    End Property

    ''' <summary>
    ''' AuftragsNummerAlt, strAuftragsNummer and sAuftragsnummer are three separate properties with
    ''' separate fields. Setting one never updates the others.
    ''' </summary>
    Public Property AuftragsNummerAlt As Int64
        Get
            Return _AuftragsNummerAlt
        End Get
        Set(value As Int64)
            _AuftragsNummerAlt = value
            NotifyPropertyChanged("AuftragsNummerAlt")
        End Set
    End Property

    ''' <summary>
    ''' The literal here uses a capital N, matching strAuftragsNummer. The one in sAuftragsnummer
    ''' uses a lowercase n, so copying a setter between them breaks the notification for one of
    ''' them.
    ''' </summary>
    Public Property strAuftragsNummer As String
        Get
            Return _strAuftragsNummer
        End Get
        Set(value As String)
            _strAuftragsNummer = value
            NotifyPropertyChanged("strAuftragsNummer")
        End Set
    End Property

    Public Property LiefRechAbw As String
        Get
            Return _LiefRechAbw
        End Get
        Set(value As String)
            _LiefRechAbw = value
            NotifyPropertyChanged("LiefRechAbw")
        End Set
    End Property

    ''' <summary>
    ''' WEBBestellNr is a String and BestellNo is an Int64. Text such as 00123 keeps its leading
    ''' zeros here, while the same digits held in BestellNo would become 123.
    ''' </summary>
    Public Property WEBBestellNr As String
        Get
            Return _WEBBestellNr
        End Get
        Set(value As String)
            _WEBBestellNr = value
            NotifyPropertyChanged("WEBBestellNr")
        End Set
    End Property

    Public Property BestellNo As Int64
        Get
            Return _BestellNo
        End Get
        Set(value As Int64)
            _BestellNo = value
            NotifyPropertyChanged("BestellNo")
        End Set
    End Property

    ''' <summary>
    ''' AngebotNo accepts any Int64, including zero and negative values.
    ''' </summary>
    Public Property AngebotNo As Int64
        Get
            Return _AngebotNo
        End Get
        Set(value As Int64)
            _AngebotNo = value
            NotifyPropertyChanged("AngebotNo")
        End Set
    End Property

    Public Property IRT As String
        Get
            Return _IRT
        End Get
        Set(value As String)
            _IRT = value
            NotifyPropertyChanged("IRT")
        End Set
    End Property

    ''' <summary>
    ''' BStatus is a Double. Whole numbers such as 1 or 2 are stored exactly and compare equal, but
    ''' values produced by arithmetic can differ by tiny fractions and fail an equality test.
    ''' </summary>
    Public Property BStatus As Double
        Get
            Return _BStatus
        End Get
        Set(value As Double)
            _BStatus = value
            NotifyPropertyChanged("BStatus")
        End Set
    End Property

    ''' <summary>
    ''' dblEK and dblMarsche are stored independently. Setting dblEK does not recompute dblMarsche,
    ''' so callers must assign both.
    ''' </summary>
    Public Property dblEK As Double
        Get
            Return _dblEK
        End Get
        Set(value As Double)
            _dblEK = value
            NotifyPropertyChanged("dblEK")
        End Set
    End Property

    Public Property dblMarsche As Double
        Get
            Return _dblMarsche
        End Get
        Set(value As Double)
            _dblMarsche = value
            NotifyPropertyChanged("dblMarsche")
        End Set
    End Property

    ''' <summary>
    ''' PortowertEuro2 through PortowertEuro4 hold text, while LK_Porto1 through LK_Porto4 below
    ''' hold Doubles. No conversion or synchronisation between them happens in this class.
    ''' </summary>
    Public Property PortowertEuro2 As String
        Get
            Return _PortowertEuro2
        End Get
        Set(value As String)
            _PortowertEuro2 = value
            NotifyPropertyChanged("PortowertEuro2")
        End Set
    End Property

    Public Property PortowertEuro3 As String
        Get
            Return _PortowertEuro3
        End Get
        Set(value As String)
            _PortowertEuro3 = value
            NotifyPropertyChanged("PortowertEuro3")
        End Set
    End Property

    Public Property PortowertEuro4 As String
        Get
            Return _PortowertEuro4
        End Get
        Set(value As String)
            _PortowertEuro4 = value
            NotifyPropertyChanged("PortowertEuro4")
        End Set
    End Property

    ''' <summary>
    ''' Zollnummer takes any text without format checks.
    ''' </summary>
    Public Property Zollnummer As String
        Get
            Return _Zollnummer
        End Get
        Set(value As String)
            _Zollnummer = value
            NotifyPropertyChanged("Zollnummer")
        End Set
    End Property

    ''' <summary>
    ''' The setter takes Integer. A Long passed in must fit the 32-bit range noted at the field
    ''' declaration.
    ''' </summary>
    Public Property LiefAdr As Integer
        Get
            Return _LiefAdr
        End Get
        Set(value As Integer)
            ' With VB's default overflow checking, converting a Long such as 3000000000 to Integer
            ' throws an OverflowException before this setter runs. In that case the field keeps
            ' its old value and no event is raised.
            _LiefAdr = value
            NotifyPropertyChanged("LiefAdr")
        End Set
    End Property

    ''' <summary>
    ''' RechAdr has the same 32-bit range as LiefAdr. The two are independent, so setting one does
    ''' not copy it to the other.
    ''' </summary>
    Public Property RechAdr As Integer
        Get
            Return _RechAdr
        End Get
        Set(value As Integer)
            _RechAdr = value
            NotifyPropertyChanged("RechAdr")
        End Set
    End Property

    ''' <summary>
    ''' Erzeugnisgruppe is stored verbatim.
    ''' </summary>
    Public Property Erzeugnisgruppe As String
        Get
            Return _Erzeugnisgruppe
        End Get
        Set(value As String)
            _Erzeugnisgruppe = value
            NotifyPropertyChanged("Erzeugnisgruppe")
        End Set
    End Property

    ''' <summary>
    ''' IhreNachricht and IhrZeichen are separate strings, each raising its own notification.
    ''' </summary>
    Public Property IhreNachricht As String
        Get
            Return _IhreNachricht
        End Get
        Set(value As String)
            _IhreNachricht = value
            NotifyPropertyChanged("IhreNachricht")
        End Set
    End Property

    Public Property IhrZeichen As String
        Get
            Return _IhrZeichen
        End Get
        Set(value As String)
            _IhrZeichen = value
            NotifyPropertyChanged("IhrZeichen")
        End Set
    End Property

    ''' <summary>
    ''' KommissionsNo and Kommissionskiste are separate strings. Neither is filled from the other.
    ''' </summary>
    Public Property KommissionsNo As String
        Get
            Return _KommissionsNo
        End Get
        Set(value As String)
            _KommissionsNo = value
            NotifyPropertyChanged("KommissionsNo")
        End Set
    End Property

    ''' <summary>
    ''' RngDuplikat is a String, so any text is accepted and no fixed set of values is enforced
    ''' here.
    ''' </summary>
    Public Property RngDuplikat As String
        Get
            Return _RngDuplikat
        End Get
        Set(value As String)
            _RngDuplikat = value
            NotifyPropertyChanged("RngDuplikat")
        End Set
    End Property

    ''' <summary>
    ''' TransportversProzenz is stored unscaled, exactly as assigned.
    ''' </summary>
    Public Property TransportversProzenz As Double
        Get
            Return _TransportversProzenz
        End Get
        Set(value As Double)
            _TransportversProzenz = value
            NotifyPropertyChanged("TransportversProzenz")
        End Set
    End Property

    ''' <summary>
    ''' LK_Porto1 through LK_Porto4 are four independent Doubles. Nothing here adds them up.
    ''' </summary>
    Public Property LK_Porto1 As Double
        Get
            Return _LK_Porto1
        End Get
        Set(value As Double)
            _LK_Porto1 = value
            NotifyPropertyChanged("LK_Porto1")
        End Set
    End Property

    Public Property LK_Porto2 As Double
        Get
            Return _LK_Porto2
        End Get
        Set(value As Double)
            _LK_Porto2 = value
            NotifyPropertyChanged("LK_Porto2")
        End Set
    End Property

    Public Property LK_Porto3 As Double
        Get
            Return _LK_Porto3
        End Get
        Set(value As Double)
            _LK_Porto3 = value
            NotifyPropertyChanged("LK_Porto3")
        End Set
    End Property

    Public Property LK_Porto4 As Double
        Get
            Return _LK_Porto4
        End Get
        Set(value As Double)
            _LK_Porto4 = value
            NotifyPropertyChanged("LK_Porto4")
        End Set
    End Property

    ''' <summary>
    ''' ASPNummer accepts any Int64 without a range check.
    ''' </summary>
    Public Property ASPNummer As Int64
        Get
            Return _ASPNummer
        End Get
        Set(value As Int64)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property Kommissionskiste As String
        Get
            Return _Kommissionskiste
        End Get
        Set(value As String)
            _Kommissionskiste = value
            NotifyPropertyChanged("Kommissionskiste")
        End Set
    End Property

    ''' <summary>
    ''' AuftragGestoppt is an Integer, not a Boolean, so any value in its range can be stored, not
    ''' only 0 and 1.
    ''' </summary>
    Public Property AuftragGestoppt As Integer
        Get
            ' Under lenient conversion, a test such as If AuftragGestoppt Then treats every
            ' nonzero value as True. For example, 2 and -1 both count as set.
            Return _AuftragGestoppt
        End Get
        Set(value As Integer)
            _AuftragGestoppt = value
            NotifyPropertyChanged("AuftragGestoppt")
        End Set
    End Property

    ''' <summary>
    ''' dblDurchschnittsGPreis is only ever assigned from outside. Nothing in this class calculates
    ''' it from other properties.
    ''' </summary>
    Public Property dblDurchschnittsGPreis As Double
        Get
            Return _dblDurchschnittsGPreis
        End Get
        Set(value As Double)
            _dblDurchschnittsGPreis = value
            NotifyPropertyChanged("dblDurchschnittsGPreis")
        End Set
    End Property

    ''' <summary>
    ''' A Date keeps its time of day. A Faellig_Ab holding 14:00 is later than midnight of the same
    ''' day, so comparisons against a date alone can give unexpected results.
    ''' </summary>
    Public Property Faellig_Ab As Date
        Get
            Return _Faellig_Ab
        End Get
        Set(value As Date)
            _Faellig_Ab = value
            NotifyPropertyChanged("Faellig_Ab")
        End Set
    End Property

    ''' <summary>
    ''' TStamp changes only when assigned directly. None of the other setters refresh it when they
    ''' change a value.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' dblBetragErhalten is a binary Double, so the same rounding caveat as BankeinzugBetrag
    ''' applies.
    ''' </summary>
    Public Property dblBetragErhalten As Double
        Get
            Return _dblBetragErhalten
        End Get
        Set(value As Double)
            _dblBetragErhalten = value
            NotifyPropertyChanged("dblBetragErhalten")
        End Set
    End Property

    ''' <summary>
    ''' Prio is a String, so ordinal sorting puts "10" before "9". The first character '1' sorts
    ''' below '9'.
    ''' </summary>
    Public Property Prio As String
        Get
            Return _Prio
        End Get
        Set(value As String)
            _Prio = value
            NotifyPropertyChanged("Prio")
        End Set
    End Property

    ''' <summary>
    ''' The lowercase n in sAuftragsnummer must also appear in the literal. Bindings match the name
    ''' exactly.
    ''' </summary>
    Public Property sAuftragsnummer As String
        Get
            Return _sAuftragsnummer
        End Get
        Set(value As String)
            _sAuftragsnummer = value
            NotifyPropertyChanged("sAuftragsnummer")
        End Set
    End Property

    ''' <summary>
    ''' TelefaxBuchhaltung is stored as given, with no format check.
    ''' </summary>
    Public Property TelefaxBuchhaltung As String
        Get
            Return _TelefaxBuchhaltung
        End Get
        Set(value As String)
            _TelefaxBuchhaltung = value
            NotifyPropertyChanged("TelefaxBuchhaltung")
        End Set
    End Property

    ''' <summary>
    ''' LStatus is a Double like BStatus, so the same caveat about equality applies.
    ''' </summary>
    Public Property LStatus As Double
        Get
            Return _LStatus
        End Get
        Set(value As Double)
            _LStatus = value
            NotifyPropertyChanged("LStatus")
        End Set
    End Property

    ''' <summary>
    ''' MwSt3 is independent of MwSt1 and MwSt2.
    ''' </summary>
    Public Property MwSt3 As Double
        Get
            Return _MwSt3
        End Get
        Set(value As Double)
            _MwSt3 = value
            NotifyPropertyChanged("MwSt3")
        End Set
    End Property

    ''' <summary>
    ''' Fertigstellungstermin is a Date, so assigning Nothing stores Date.MinValue, as with the
    ''' other Date properties.
    ''' </summary>
    Public Property Fertigstellungstermin As Date
        Get
            Return _Fertigstellungstermin
        End Get
        Set(value As Date)
            _Fertigstellungstermin = value
            NotifyPropertyChanged("Fertigstellungstermin")
        End Set
    End Property

End Class
