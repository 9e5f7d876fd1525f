Imports altatec

''' <summary>
''' Each instance holds one row of the kasse table. Every column has a backing field and a property
''' that raises NotifyPropertyChanged. Getkasse builds instances from a query result, and Update and
''' Delete write a single instance back to the table, locating its row by Nummer.
''' NotifyPropertyChanged and the Database property assigned in Getkasse come from EntitieBase.
''' </summary>
Public Class kasse

    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its initial value, so Nummer stays -1, Strings stay Nothing, numbers
    ''' stay 0 and Dates stay 1/1/0001. Getkasse creates each row object this way and fills only the
    ''' non-null columns it reads. Update treats the remaining -1 as the signal to draw a new number
    ''' before inserting.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes one argument per column, in the same order as the ordinals 0 to 57 that Getkasse reads
    ''' for "*". That order includes tstamp between mwst and dblskontotage. A maintainer adding a
    ''' column must keep this list, the ordinals and the SQL column lists in step.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal lieferant As String, ByVal bemerkung As String, ByVal bank As String, ByVal blz As String, ByVal kontonummer As String, ByVal verwendungszweck As String, ByVal betragdm As String, ByVal betrageuro As String, ByVal dblbetragdm As Double, ByVal dblbetrageuro As Double, ByVal bezahltdm As String, ByVal bezahlteuro As String, ByVal dblbezahltdm As Double, ByVal dblbezahlteuro As Double, ByVal zahlungjn As Integer, ByVal zahlungam As Date, ByVal angelegtam As Date, ByVal mandant As Integer, ByVal username As String, ByVal computername As String, ByVal eigeneskonto As Long, ByVal skonto As Double, ByVal bezahltjn As Integer, ByVal formular As String, ByVal verwendungszweck2 As String, ByVal adresse As String, ByVal schecknummer As String, ByVal betraginwortendm As String, ByVal betraginworteneuro As String, ByVal betragnurzahlendm As String, ByVal betragnurzahleneuro As String, ByVal iban As String, ByVal bic As String, ByVal zahlart As String, ByVal gegenkonto As String, ByVal mwst As String, ByVal tstamp As Date, ByVal dblskontotage As Double, ByVal dblskontoprozent As Double, ByVal dblnettotage As Double, ByVal skontonetto As Double, ByVal belegdatum As Date, ByVal projektnummer As String, ByVal waehrung As String, ByVal kurs As Double, ByVal fremdwaehrungrechbetrag As Double, ByVal fremdwaehrungzahlbetrag As Double, ByVal name1 As String, ByVal name2 As String, ByVal strasse As String, ByVal ort As String, ByVal land As String, ByVal bestellnummer As Long, ByVal kost1 As String, ByVal kost2 As String, ByVal zusatz As String)

        ' Assigns backing fields instead of properties, so constructing an object raises no
        ' NotifyPropertyChanged events for any of the 58 values.
        _Nummer = nummer
        ' The argument emisnummer fills ALTATECNummer. Getkasse likewise accepts the field name
        ' EMISNUMMER as another name for the same property.
        _ALTATECNummer = emisnummer
        _Lieferant = lieferant
        _Bemerkung = bemerkung
        _Bank = bank
        _BLZ = blz
        _Kontonummer = kontonummer
        _Verwendungszweck = verwendungszweck
        _BetragDM = betragdm
        _BetragEuro = betrageuro
        _dblBetragDM = dblbetragdm
        _dblBetragEuro = dblbetrageuro
        _BezahltDM = bezahltdm
        _BezahltEuro = bezahlteuro
        _dblBezahltDM = dblbezahltdm
        _dblBezahltEuro = dblbezahlteuro
        _ZahlungJN = zahlungjn
        _ZahlungAm = zahlungam
        _AngelegtAm = angelegtam
        _Mandant = mandant
        _Username = username
        _Computername = computername
        _EigenesKonto = eigeneskonto
        _Skonto = skonto
        _BezahltJN = bezahltjn
        _Formular = formular
        _Verwendungszweck2 = verwendungszweck2
        _Adresse = adresse
        _Schecknummer = schecknummer
        _BetragInWortenDM = betraginwortendm
        _BetragInWortenEURO = betraginworteneuro
        _BetragNurZahlenDM = betragnurzahlendm
        _BetragNurZahlenEURO = betragnurzahleneuro
        _IBAN = iban
        _BIC = bic
        _Zahlart = zahlart
        _Gegenkonto = gegenkonto
        _MwSt = mwst
        _TStamp = tstamp
        _dblSkontoTage = dblskontotage
        _dblSkontoProzent = dblskontoprozent
        _dblNettoTage = dblnettotage
        _SkontoNetto = skontonetto
        _Belegdatum = belegdatum
        _ProjektNummer = projektnummer
        _Waehrung = waehrung
        _Kurs = kurs
        _FremdWaehrungRechBetrag = fremdwaehrungrechbetrag
        _FremdWaehrungZahlBetrag = fremdwaehrungzahlbetrag
        _Name1 = name1
        _Name2 = name2
        _Strasse = strasse
        _Ort = ort
        _Land = land
        _Bestellnummer = bestellnummer
        _Kost1 = kost1
        _Kost2 = kost2
        _Zusatz = zusatz

    End Sub

    ''' <summary>
    ''' -1 marks an object not yet stored. Update replaces it with the value of ZählerID("kasse")
    ''' before inserting. It stays -1 after the parameterless constructor, and after Getkasse when
    ''' Nummer was NULL or not among the requested fields.
    ''' </summary>
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Nummer is the key for Update's existence check and WHERE clause and for Delete. Changing it
    ''' on a loaded object makes both methods address a different row.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return Me._Nummer
        End Get
        Set(value As Long)
            Me._Nummer = value
            ' Every setter in this class passes its own property name as a literal string. A
            ' renamed property needs its string changed too, or listeners receive the old name.
            ' The event fires on every assignment, even when the value is unchanged, because
            ' nothing compares old and new values first.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Read from the column named ALTATECNummer at ordinal 1. Update writes it unquoted through
    ''' CStr, so a value of 12 appears as ALTATECNummer = 12.
    ''' </summary>
    Private _ALTATECNummer As Long

    Public Property ALTATECNummer As Long
        Get
            Return Me._ALTATECNummer
        End Get
        Set(value As Long)
            Me._ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' Like every String column here, a Lieferant of Nothing is written by Update as '', because
    ''' SqlText returns Nothing and VB concatenation treats Nothing as an empty string.
    ''' </summary>
    Private _Lieferant As String

    Public Property Lieferant As String
        Get
            Return Me._Lieferant
        End Get
        Set(value As String)
            Me._Lieferant = value
            NotifyPropertyChanged("Lieferant")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 3 in the "*" read. Read through ToString and written quoted via SqlText.
    ''' </summary>
    Private _Bemerkung As String

    Public Property Bemerkung As String
        Get
            Return Me._Bemerkung
        End Get
        Set(value As String)
            Me._Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Private _Bank As String

    Public Property Bank As String
        Get
            Return Me._Bank
        End Get
        Set(value As String)
            Me._Bank = value
            NotifyPropertyChanged("Bank")
        End Set
    End Property

    ''' <summary>
    ''' Kept as a String, so leading zeros in the text survive the round trip. It is written inside
    ''' quotes rather than as a number.
    ''' </summary>
    Private _BLZ As String

    Public Property BLZ As String
        Get
            Return Me._BLZ
        End Get
        Set(value As String)
            Me._BLZ = value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 6. Stored and written as text, and the class applies no format check before Update
    ''' sends it.
    ''' </summary>
    Private _Kontonummer As String

    Public Property Kontonummer As String
        Get
            Return Me._Kontonummer
        End Get
        Set(value As String)
            Me._Kontonummer = value
            NotifyPropertyChanged("Kontonummer")
        End Set
    End Property

    ''' <summary>
    ''' Verwendungszweck and Verwendungszweck2 (ordinals 7 and 26) are separate columns. Nothing in
    ''' this class splits text between them or joins them.
    ''' </summary>
    Private _Verwendungszweck As String

    Public Property Verwendungszweck As String
        Get
            Return Me._Verwendungszweck
        End Get
        Set(value As String)
            Me._Verwendungszweck = value
            NotifyPropertyChanged("Verwendungszweck")
        End Set
    End Property

    ''' <summary>
    ''' The text amount BetragDM lives beside the Double dblBetragDM. Nothing in this class derives
    ''' one from the other, so a caller changing an amount sets both. Update writes this one quoted
    ''' via SqlText and the Double one via SqlZahl.
    ''' </summary>
    Private _BetragDM As String

    Public Property BetragDM As String
        Get
            Return Me._BetragDM
        End Get
        Set(value As String)
            Me._BetragDM = value
            NotifyPropertyChanged("BetragDM")
        End Set
    End Property

    ''' <summary>
    ''' Text counterpart of dblBetragEuro, at ordinal 9. Like BetragDM, it is never computed from
    ''' the Double here.
    ''' </summary>
    Private _BetragEuro As String

    Public Property BetragEuro As String
        Get
            Return Me._BetragEuro
        End Get
        Set(value As String)
            Me._BetragEuro = value
            NotifyPropertyChanged("BetragEuro")
        End Set
    End Property

    ''' <summary>
    ''' Read from the reader as Object and converted to Double by VB at assignment. A value that
    ''' cannot be converted throws InvalidCastException and ends the whole Getkasse call.
    ''' </summary>
    Private _dblBetragDM As Double

    Public Property dblBetragDM As Double
        Get
            Return Me._dblBetragDM
        End Get
        Set(value As Double)
            Me._dblBetragDM = value
            NotifyPropertyChanged("dblBetragDM")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 11. Written unquoted through SqlZahl in both INSERT and UPDATE.
    ''' </summary>
    Private _dblBetragEuro As Double

    Public Property dblBetragEuro As Double
        Get
            Return Me._dblBetragEuro
        End Get
        Set(value As Double)
            Me._dblBetragEuro = value
            NotifyPropertyChanged("dblBetragEuro")
        End Set
    End Property

    ''' <summary>
    ''' BezahltDM and BezahltEuro (ordinals 12 and 13) are text. dblBezahltDM and dblBezahltEuro (14
    ''' and 15) are their Double counterparts, and these pairs are also kept in step only by the
    ''' caller.
    ''' </summary>
    Private _BezahltDM As String

    Public Property BezahltDM As String
        Get
            Return Me._BezahltDM
        End Get
        Set(value As String)
            Me._BezahltDM = value
            NotifyPropertyChanged("BezahltDM")
        End Set
    End Property

    Private _BezahltEuro As String

    Public Property BezahltEuro As String
        Get
            Return Me._BezahltEuro
        End Get
        Set(value As String)
            Me._BezahltEuro = value
            NotifyPropertyChanged("BezahltEuro")
        End Set
    End Property

    ''' <summary>
    ''' Read at ordinal 14 and written via SqlZahl. It is independent of the text field BezahltDM.
    ''' </summary>
    Private _dblBezahltDM As Double

    Public Property dblBezahltDM As Double
        Get
            Return Me._dblBezahltDM
        End Get
        Set(value As Double)
            Me._dblBezahltDM = value
            NotifyPropertyChanged("dblBezahltDM")
        End Set
    End Property

    Private _dblBezahltEuro As Double

    Public Property dblBezahltEuro As Double
        Get
            Return Me._dblBezahltEuro
        End Get
        Set(value As Double)
            Me._dblBezahltEuro = value
            NotifyPropertyChanged("dblBezahltEuro")
        End Set
    End Property

    ''' <summary>
    ''' An Integer written unquoted with CStr, so a value of 1 appears in the statement as ZahlungJN
    ''' = 1. The class places no limit on its range.
    ''' </summary>
    Private _ZahlungJN As Integer

    Public Property ZahlungJN As Integer
        Get
            Return Me._ZahlungJN
        End Get
        Set(value As Integer)
            Me._ZahlungJN = value
            NotifyPropertyChanged("ZahlungJN")
        End Set
    End Property

    ''' <summary>
    ''' When never set, this remains the Date default 1/1/0001 00:00:00. Update still passes it to
    ''' SqlDatum, so whatever that produces is stored.
    ''' </summary>
    Private _ZahlungAm As Date

    Public Property ZahlungAm As Date
        Get
            Return Me._ZahlungAm
        End Get
        Set(value As Date)
            Me._ZahlungAm = value
            NotifyPropertyChanged("ZahlungAm")
        End Set
    End Property

    ''' <summary>
    ''' Not filled automatically. Update writes whatever the caller set, including the 1/1/0001
    ''' default, in both the INSERT and the UPDATE.
    ''' </summary>
    Private _AngelegtAm As Date

    Public Property AngelegtAm As Date
        Get
            Return Me._AngelegtAm
        End Get
        Set(value As Date)
            Me._AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    ''' <summary>
    ''' Getkasse adds no Mandant condition of its own. Any restriction on this column must be
    ''' written into WhereBediengung by the caller.
    ''' </summary>
    Private _Mandant As Integer

    Public Property Mandant As Integer
        Get
            Return Me._Mandant
        End Get
        Set(value As Integer)
            Me._Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    ''' <summary>
    ''' Username and Computername (ordinals 20 and 21) are not filled by this class. They hold only
    ''' what the caller or Getkasse assigned.
    ''' </summary>
    Private _Username As String

    Public Property Username As String
        Get
            Return Me._Username
        End Get
        Set(value As String)
            Me._Username = value
            NotifyPropertyChanged("Username")
        End Set
    End Property

    Private _Computername As String

    Public Property Computername As String
        Get
            Return Me._Computername
        End Get
        Set(value As String)
            Me._Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    ''' <summary>
    ''' A Long written with CStr, unquoted, at ordinal 22 in the "*" read.
    ''' </summary>
    Private _EigenesKonto As Long

    Public Property EigenesKonto As Long
        Get
            Return Me._EigenesKonto
        End Get
        Set(value As Long)
            Me._EigenesKonto = value
            NotifyPropertyChanged("EigenesKonto")
        End Set
    End Property

    ''' <summary>
    ''' Skonto (ordinal 23) and SkontoNetto (ordinal 42) are separate Double columns. No calculation
    ''' in this class links them or the dblSkonto fields.
    ''' </summary>
    Private _Skonto As Double

    Public Property Skonto As Double
        Get
            Return Me._Skonto
        End Get
        Set(value As Double)
            Me._Skonto = value
            NotifyPropertyChanged("Skonto")
        End Set
    End Property

    ''' <summary>
    ''' An Integer written with CStr like ZahlungJN. The two fields are stored independently, and
    ''' setting one does not change the other.
    ''' </summary>
    Private _BezahltJN As Integer

    Public Property BezahltJN As Integer
        Get
            Return Me._BezahltJN
        End Get
        Set(value As Integer)
            Me._BezahltJN = value
            NotifyPropertyChanged("BezahltJN")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 25. A plain String, written quoted through SqlText.
    ''' </summary>
    Private _Formular As String

    Public Property Formular As String
        Get
            Return Me._Formular
        End Get
        Set(value As String)
            Me._Formular = value
            NotifyPropertyChanged("Formular")
        End Set
    End Property

    Private _Verwendungszweck2 As String

    Public Property Verwendungszweck2 As String
        Get
            Return Me._Verwendungszweck2
        End Get
        Set(value As String)
            Me._Verwendungszweck2 = value
            NotifyPropertyChanged("Verwendungszweck2")
        End Set
    End Property

    ''' <summary>
    ''' Adresse is a single text field. Name1, Name2, Strasse, Ort and Land hold address parts
    ''' separately, and Update writes both forms without deriving one from the other.
    ''' </summary>
    Private _Adresse As String

    Public Property Adresse As String
        Get
            Return Me._Adresse
        End Get
        Set(value As String)
            Me._Adresse = value
            NotifyPropertyChanged("Adresse")
        End Set
    End Property

    ''' <summary>
    ''' A text value, so number-like content keeps its exact characters. Ordinal 28.
    ''' </summary>
    Private _Schecknummer As String

    Public Property Schecknummer As String
        Get
            Return Me._Schecknummer
        End Get
        Set(value As String)
            Me._Schecknummer = value
            NotifyPropertyChanged("Schecknummer")
        End Set
    End Property

    ''' <summary>
    ''' The four BetragInWorten and BetragNurZahlen texts (ordinals 29 to 32) are stored as given.
    ''' No code here generates them from the Double amounts.
    ''' </summary>
    Private _BetragInWortenDM As String

    Public Property BetragInWortenDM As String
        Get
            Return Me._BetragInWortenDM
        End Get
        Set(value As String)
            Me._BetragInWortenDM = value
            NotifyPropertyChanged("BetragInWortenDM")
        End Set
    End Property

    Private _BetragInWortenEURO As String

    Public Property BetragInWortenEURO As String
        Get
            Return Me._BetragInWortenEURO
        End Get
        Set(value As String)
            Me._BetragInWortenEURO = value
            NotifyPropertyChanged("BetragInWortenEURO")
        End Set
    End Property

    Private _BetragNurZahlenDM As String

    Public Property BetragNurZahlenDM As String
        Get
            Return Me._BetragNurZahlenDM
        End Get
        Set(value As String)
            Me._BetragNurZahlenDM = value
            NotifyPropertyChanged("BetragNurZahlenDM")
        End Set
    End Property

    Private _BetragNurZahlenEURO As String

    Public Property BetragNurZahlenEURO As String
        Get
            Return Me._BetragNurZahlenEURO
        End Get
        Set(value As String)
            Me._BetragNurZahlenEURO = value
            NotifyPropertyChanged("BetragNurZahlenEURO")
        End Set
    End Property

    ''' <summary>
    ''' IBAN and BIC (ordinals 33 and 34) are plain Strings, escaped by SqlText on write and not
    ''' otherwise checked.
    ''' </summary>
    Private _IBAN As String

    Public Property IBAN As String
        Get
            Return Me._IBAN
        End Get
        Set(value As String)
            Me._IBAN = value
            NotifyPropertyChanged("IBAN")
        End Set
    End Property

    Private _BIC As String

    Public Property BIC As String
        Get
            Return Me._BIC
        End Get
        Set(value As String)
            Me._BIC = value
            NotifyPropertyChanged("BIC")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 35. Text, matched case-sensitively only if the caller's WhereBediengung does so.
    ''' </summary>
    Private _Zahlart As String

    Public Property Zahlart As String
        Get
            Return Me._Zahlart
        End Get
        Set(value As String)
            Me._Zahlart = value
            NotifyPropertyChanged("Zahlart")
        End Set
    End Property

    ''' <summary>
    ''' Gegenkonto is a String column, unlike the Long EigenesKonto, so it is written quoted.
    ''' </summary>
    Private _Gegenkonto As String

    Public Property Gegenkonto As String
        Get
            Return Me._Gegenkonto
        End Get
        Set(value As String)
            Me._Gegenkonto = value
            NotifyPropertyChanged("Gegenkonto")
        End Set
    End Property

    ''' <summary>
    ''' VAT data is held as text, not as a number, and is written inside quotes via SqlText at
    ''' ordinal 37.
    ''' </summary>
    Private _MwSt As String

    Public Property MwSt As String
        Get
            Return Me._MwSt
        End Get
        Set(value As String)
            Me._MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Getkasse reads TStamp (ordinal 38), but both the INSERT and the UPDATE leave it out of their
    ''' column lists. On insert the column gets whatever the table supplies, and no update through
    ''' this class changes it.
    ''' </summary>
    Private _TStamp As Date

    Public Property TStamp As Date
        Get
            Return Me._TStamp
        End Get
        Set(value As Date)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' dblSkontoTage, dblSkontoProzent and dblNettoTage (ordinals 39 to 41) are Doubles written via
    ''' SqlZahl. No due date or discount is computed from them here.
    ''' </summary>
    Private _dblSkontoTage As Double

    Public Property dblSkontoTage As Double
        Get
            Return Me._dblSkontoTage
        End Get
        Set(value As Double)
            Me._dblSkontoTage = value
            NotifyPropertyChanged("dblSkontoTage")
        End Set
    End Property

    Private _dblSkontoProzent As Double

    Public Property dblSkontoProzent As Double
        Get
            Return Me._dblSkontoProzent
        End Get
        Set(value As Double)
            Me._dblSkontoProzent = value
            NotifyPropertyChanged("dblSkontoProzent")
        End Set
    End Property

    Private _dblNettoTage As Double

    Public Property dblNettoTage As Double
        Get
            Return Me._dblNettoTage
        End Get
        Set(value As Double)
            Me._dblNettoTage = value
            NotifyPropertyChanged("dblNettoTage")
        End Set
    End Property

    Private _SkontoNetto As Double

    Public Property SkontoNetto As Double
        Get
            Return Me._SkontoNetto
        End Get
        Set(value As Double)
            Me._SkontoNetto = value
            NotifyPropertyChanged("SkontoNetto")
        End Set
    End Property

    ''' <summary>
    ''' Ordinal 43. Read with GetDateTime and written via SqlDatum, like ZahlungAm and AngelegtAm.
    ''' </summary>
    Private _Belegdatum As Date

    Public Property Belegdatum As Date
        Get
            Return Me._Belegdatum
        End Get
        Set(value As Date)
            Me._Belegdatum = value
            NotifyPropertyChanged("Belegdatum")
        End Set
    End Property

    ''' <summary>
    ''' ProjektNummer is a String, whereas Bestellnummer is a Long. The first is written quoted and
    ''' the second unquoted.
    ''' </summary>
    Private _ProjektNummer As String

    Public Property ProjektNummer As String
        Get
            Return Me._ProjektNummer
        End Get
        Set(value As String)
            Me._ProjektNummer = value
            NotifyPropertyChanged("ProjektNummer")
        End Set
    End Property

    ''' <summary>
    ''' Waehrung (ordinal 45) is stored as text, with no check against Kurs or the amounts.
    ''' </summary>
    Private _Waehrung As String

    Public Property Waehrung As String
        Get
            Return Me._Waehrung
        End Get
        Set(value As String)
            Me._Waehrung = value
            NotifyPropertyChanged("Waehrung")
        End Set
    End Property

    ''' <summary>
    ''' Kurs sits beside FremdWaehrungRechBetrag and FremdWaehrungZahlBetrag (ordinals 47 and 48).
    ''' Nothing in this class multiplies or divides by it, so converted amounts must be set by the
    ''' caller.
    ''' </summary>
    Private _Kurs As Double

    Public Property Kurs As Double
        Get
            Return Me._Kurs
        End Get
        Set(value As Double)
            Me._Kurs = value
            NotifyPropertyChanged("Kurs")
        End Set
    End Property

    Private _FremdWaehrungRechBetrag As Double

    Public Property FremdWaehrungRechBetrag As Double
        Get
            Return Me._FremdWaehrungRechBetrag
        End Get
        Set(value As Double)
            Me._FremdWaehrungRechBetrag = value
            NotifyPropertyChanged("FremdWaehrungRechBetrag")
        End Set
    End Property

    Private _FremdWaehrungZahlBetrag As Double

    Public Property FremdWaehrungZahlBetrag As Double
        Get
            Return Me._FremdWaehrungZahlBetrag
        End Get
        Set(value As Double)
            Me._FremdWaehrungZahlBetrag = value
            NotifyPropertyChanged("FremdWaehrungZahlBetrag")
        End Set
    End Property

    ''' <summary>
    ''' Name1 to Land occupy ordinals 49 to 53, in the order the constructor takes them.
    ''' </summary>
    Private _Name1 As String

    Public Property Name1 As String
        Get
            Return Me._Name1
        End Get
        Set(value As String)
            Me._Name1 = value
            NotifyPropertyChanged("Name1")
        End Set
    End Property

    Private _Name2 As String

    Public Property Name2 As String
        Get
            Return Me._Name2
        End Get
        Set(value As String)
            Me._Name2 = value
            NotifyPropertyChanged("Name2")
        End Set
    End Property

    Private _Strasse As String

    Public Property Strasse As String
        Get
            Return Me._Strasse
        End Get
        Set(value As String)
            Me._Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property

    Private _Ort As String

    Public Property Ort As String
        Get
            Return Me._Ort
        End Get
        Set(value As String)
            Me._Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property

    Private _Land As String

    Public Property Land As String
        Get
            Return Me._Land
        End Get
        Set(value As String)
            Me._Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property

    ''' <summary>
    ''' A Long at ordinal 54, written with CStr and unquoted.
    ''' </summary>
    Private _Bestellnummer As Long

    Public Property Bestellnummer As Long
        Get
            Return Me._Bestellnummer
        End Get
        Set(value As Long)
            Me._Bestellnummer = value
            NotifyPropertyChanged("Bestellnummer")
        End Set
    End Property

    ''' <summary>
    ''' Kost1 and Kost2 (ordinals 55 and 56) are text columns written through SqlText.
    ''' </summary>
    Private _Kost1 As String

    Public Property Kost1 As String
        Get
            Return Me._Kost1
        End Get
        Set(value As String)
            Me._Kost1 = value
            NotifyPropertyChanged("Kost1")
        End Set
    End Property

    Private _Kost2 As String

    Public Property Kost2 As String
        Get
            Return Me._Kost2
        End Get
        Set(value As String)
            Me._Kost2 = value
            NotifyPropertyChanged("Kost2")
        End Set
    End Property

    ''' <summary>
    ''' The last column, at ordinal 57. The "*" read assumes the result has at least 58 columns,
    ''' because IsDBNull(57) is evaluated for every row.
    ''' </summary>
    Private _Zusatz As String

    Public Property Zusatz As String
        Get
            Return Me._Zusatz
        End Get
        Set(value As String)
            Me._Zusatz = value
            NotifyPropertyChanged("Zusatz")
        End Set
    End Property

    ''' <summary>
    ''' Uses only its parameters, not the values of Me, and returns new objects. sFelder is "*" or a
    ''' comma-separated list of column names. WhereBediengung is SQL condition text inserted
    ''' verbatim after WHERE, or String.Empty for no filter. Datenbank is handed to the container
    ''' and stored on every result.
    ''' </summary>
    Public Function Getkasse(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of kasse)

        ' Starts empty and is returned unchanged when the query yields no rows. Callers therefore
        ' get an empty collection, never Nothing.
        Dim kasse2 As New ObjectModel.ObservableCollection(Of kasse)
        altatecClient.Init(Nothing)
        Dim sSQl As String = String.Empty
        ' ToUpper runs before Replace, so any spelling of the kasse. prefix is removed. For
        ' example, "kasse.Nummer, Lieferant" becomes the array {"NUMMER", " LIEFERANT"}, and the
        ' leading space is removed later by Trim. A Nothing sFelder makes ToUpper throw
        ' NullReferenceException here.
        Dim sFelderArr() As String = Split(sFelder.ToUpper.Replace("KASSE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQl = "SELECT * FROM kasse;"
            Else
                sSQl = String.Format("SELECT * FROM kasse WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQl = String.Format("SELECT {0} FROM kasse;", sFelder)
            Else
                sSQl = String.Format("SELECT {0} FROM kasse WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The statement actually executed is the one assigned here, which replaces the sSQl from
        ' the block above. sFelder goes in verbatim, so "*" gives SELECT * FROM kasse. Under VB
        ' string comparison a WhereBediengung of Nothing also equals String.Empty and produces no
        ' WHERE clause.
        If WhereBediengung = String.Empty Then
            sSQl = String.Format("SELECT {0} FROM kasse;", sFelder)
        Else
            sSQl = String.Format("SELECT {0} FROM kasse WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container when the block ends, also when a conversion in the loop
        ' throws. In that case the partly filled collection is not returned.
        Using container = altatec.Database.MySql.GetContainer(sSQl, Datenbank)
            ' With no rows the loop is skipped and the empty collection from above is returned.
            If (container.Reader.HasRows) Then
                While (container.Reader.Read())
                    ' A fresh object per row, built with the parameterless constructor. Any NULL
                    ' or unread column therefore keeps its default, such as -1 for Nummer or
                    ' Nothing for a String.
                    Dim kasse1 As New kasse

                    ' The "*" branch reads by fixed positions. The other branch reads only the
                    ' names the caller listed.
                    If sFelder = "*" Then

                        ' IsDBNull checks by ordinal, while Item reads by name. This branch
                        ' therefore requires the table's column order to match ordinals 0 to 57
                        ' exactly: a column inserted or moved earlier in the table would make each
                        ' null check test a different column from the one being read.
                        If container.Reader.IsDBNull(0) = False Then kasse1.Nummer = container.Reader.Item("Nummer")
                        If container.Reader.IsDBNull(1) = False Then kasse1.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                        ' String columns go through ToString. Item returns Object, and ToString
                        ' gives its text form for whatever type the driver delivered.
                        If container.Reader.IsDBNull(2) = False Then kasse1.Lieferant = container.Reader.Item("Lieferant").ToString
                        If container.Reader.IsDBNull(3) = False Then kasse1.Bemerkung = container.Reader.Item("Bemerkung").ToString
                        If container.Reader.IsDBNull(4) = False Then kasse1.Bank = container.Reader.Item("Bank").ToString
                        If container.Reader.IsDBNull(5) = False Then kasse1.BLZ = container.Reader.Item("BLZ").ToString
                        If container.Reader.IsDBNull(6) = False Then kasse1.Kontonummer = container.Reader.Item("Kontonummer").ToString
                        If container.Reader.IsDBNull(7) = False Then kasse1.Verwendungszweck = container.Reader.Item("Verwendungszweck").ToString
                        If container.Reader.IsDBNull(8) = False Then kasse1.BetragDM = container.Reader.Item("BetragDM").ToString
                        If container.Reader.IsDBNull(9) = False Then kasse1.BetragEuro = container.Reader.Item("BetragEuro").ToString
                        ' No ToString here. VB converts the Object to Double at assignment, and a
                        ' value that cannot be converted throws InvalidCastException.
                        If container.Reader.IsDBNull(10) = False Then kasse1.dblBetragDM = container.Reader.Item("dblBetragDM")
                        If container.Reader.IsDBNull(11) = False Then kasse1.dblBetragEuro = container.Reader.Item("dblBetragEuro")
                        If container.Reader.IsDBNull(12) = False Then kasse1.BezahltDM = container.Reader.Item("BezahltDM").ToString
                        If container.Reader.IsDBNull(13) = False Then kasse1.BezahltEuro = container.Reader.Item("BezahltEuro").ToString
                        If container.Reader.IsDBNull(14) = False Then kasse1.dblBezahltDM = container.Reader.Item("dblBezahltDM")
                        If container.Reader.IsDBNull(15) = False Then kasse1.dblBezahltEuro = container.Reader.Item("dblBezahltEuro")
                        If container.Reader.IsDBNull(16) = False Then kasse1.ZahlungJN = container.Reader.Item("ZahlungJN")
                        ' Date columns use GetDateTime instead of Item, so the reader must be able
                        ' to produce a DateTime for each of them. A value it cannot convert throws
                        ' instead of being skipped.
                        If container.Reader.IsDBNull(17) = False Then kasse1.ZahlungAm = container.Reader.GetDateTime("ZahlungAm")
                        If container.Reader.IsDBNull(18) = False Then kasse1.AngelegtAm = container.Reader.GetDateTime("AngelegtAm")
                        If container.Reader.IsDBNull(19) = False Then kasse1.Mandant = container.Reader.Item("Mandant")
                        If container.Reader.IsDBNull(20) = False Then kasse1.Username = container.Reader.Item("Username").ToString
                        If container.Reader.IsDBNull(21) = False Then kasse1.Computername = container.Reader.Item("Computername").ToString
                        If container.Reader.IsDBNull(22) = False Then kasse1.EigenesKonto = container.Reader.Item("EigenesKonto")
                        If container.Reader.IsDBNull(23) = False Then kasse1.Skonto = container.Reader.Item("Skonto")
                        If container.Reader.IsDBNull(24) = False Then kasse1.BezahltJN = container.Reader.Item("BezahltJN")
                        If container.Reader.IsDBNull(25) = False Then kasse1.Formular = container.Reader.Item("Formular").ToString
                        If container.Reader.IsDBNull(26) = False Then kasse1.Verwendungszweck2 = container.Reader.Item("Verwendungszweck2").ToString
                        If container.Reader.IsDBNull(27) = False Then kasse1.Adresse = container.Reader.Item("Adresse").ToString
                        If container.Reader.IsDBNull(28) = False Then kasse1.Schecknummer = container.Reader.Item("Schecknummer").ToString
                        If container.Reader.IsDBNull(29) = False Then kasse1.BetragInWortenDM = container.Reader.Item("BetragInWortenDM").ToString
                        If container.Reader.IsDBNull(30) = False Then kasse1.BetragInWortenEURO = container.Reader.Item("BetragInWortenEURO").ToString
                        If container.Reader.IsDBNull(31) = False Then kasse1.BetragNurZahlenDM = container.Reader.Item("BetragNurZahlenDM").ToString
                        If container.Reader.IsDBNull(32) = False Then kasse1.BetragNurZahlenEURO = container.Reader.Item("BetragNurZahlenEURO").ToString
                        If container.Reader.IsDBNull(33) = False Then kasse1.IBAN = container.Reader.Item("IBAN").ToString
                        If container.Reader.IsDBNull(34) = False Then kasse1.BIC = container.Reader.Item("BIC").ToString
                        If container.Reader.IsDBNull(35) = False Then kasse1.Zahlart = container.Reader.Item("Zahlart").ToString
                        If container.Reader.IsDBNull(36) = False Then kasse1.Gegenkonto = container.Reader.Item("Gegenkonto").ToString
                        If container.Reader.IsDBNull(37) = False Then kasse1.MwSt = container.Reader.Item("MwSt").ToString
                        ' TStamp is loaded here even though Update never writes it back.
                        If container.Reader.IsDBNull(38) = False Then kasse1.TStamp = container.Reader.GetDateTime("TStamp")
                        If container.Reader.IsDBNull(39) = False Then kasse1.dblSkontoTage = container.Reader.Item("dblSkontoTage")
                        If container.Reader.IsDBNull(40) = False Then kasse1.dblSkontoProzent = container.Reader.Item("dblSkontoProzent")
                        If container.Reader.IsDBNull(41) = False Then kasse1.dblNettoTage = container.Reader.Item("dblNettoTage")
                        If container.Reader.IsDBNull(42) = False Then kasse1.SkontoNetto = container.Reader.Item("SkontoNetto")
                        If container.Reader.IsDBNull(43) = False Then kasse1.Belegdatum = container.Reader.GetDateTime("Belegdatum")
                        If container.Reader.IsDBNull(44) = False Then kasse1.ProjektNummer = container.Reader.Item("ProjektNummer").ToString
                        If container.Reader.IsDBNull(45) = False Then kasse1.Waehrung = container.Reader.Item("Waehrung").ToString
                        If container.Reader.IsDBNull(46) = False Then kasse1.Kurs = container.Reader.Item("Kurs")
                        If container.Reader.IsDBNull(47) = False Then kasse1.FremdWaehrungRechBetrag = container.Reader.Item("FremdWaehrungRechBetrag")
                        If container.Reader.IsDBNull(48) = False Then kasse1.FremdWaehrungZahlBetrag = container.Reader.Item("FremdWaehrungZahlBetrag")
                        If container.Reader.IsDBNull(49) = False Then kasse1.Name1 = container.Reader.Item("Name1").ToString
                        If container.Reader.IsDBNull(50) = False Then kasse1.Name2 = container.Reader.Item("Name2").ToString
                        If container.Reader.IsDBNull(51) = False Then kasse1.Strasse = container.Reader.Item("Strasse").ToString
                        If container.Reader.IsDBNull(52) = False Then kasse1.Ort = container.Reader.Item("Ort").ToString
                        If container.Reader.IsDBNull(53) = False Then kasse1.Land = container.Reader.Item("Land").ToString
                        ' Bestellnummer is converted to Long at assignment. A value outside the
                        ' Long range throws OverflowException.
                        If container.Reader.IsDBNull(54) = False Then kasse1.Bestellnummer = container.Reader.Item("Bestellnummer")
                        If container.Reader.IsDBNull(55) = False Then kasse1.Kost1 = container.Reader.Item("Kost1").ToString
                        If container.Reader.IsDBNull(56) = False Then kasse1.Kost2 = container.Reader.Item("Kost2").ToString
                        If container.Reader.IsDBNull(57) = False Then kasse1.Zusatz = container.Reader.Item("Zusatz").ToString
                    Else
                        ' Loops over the requested names, not over the result's columns. A name
                        ' without a matching Case, such as an expression or an alias, is skipped
                        ' silently because there is no Case Else. A name listed twice simply
                        ' assigns the same value twice.
                        For Each Feld As String In sFelderArr
                            ' Trim removes spaces left around the commas. For example, "
                            ' LIEFERANT" becomes "LIEFERANT" and reaches its Case.
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks up the name in the result. If the executed
                                    ' SELECT has no column of that name, it throws
                                    ' IndexOutOfRangeException, so each listed name must also be a
                                    ' result column.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) = False Then kasse1.Nummer = container.Reader.Item("Nummer")
                                ' Two field names lead to this one assignment. Both read the
                                ' result column named ALTATECNummer, so that column name must be
                                ' present in the result.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) = False Then kasse1.ALTATECNummer = container.Reader.Item("ALTATECNummer")
                                Case "LIEFERANT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Lieferant")) = False Then kasse1.Lieferant = container.Reader.Item("Lieferant").ToString
                                Case "BEMERKUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bemerkung")) = False Then kasse1.Bemerkung = container.Reader.Item("Bemerkung").ToString
                                Case "BANK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bank")) = False Then kasse1.Bank = container.Reader.Item("Bank").ToString
                                Case "BLZ"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BLZ")) = False Then kasse1.BLZ = container.Reader.Item("BLZ").ToString
                                Case "KONTONUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kontonummer")) = False Then kasse1.Kontonummer = container.Reader.Item("Kontonummer").ToString
                                Case "VERWENDUNGSZWECK"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Verwendungszweck")) = False Then kasse1.Verwendungszweck = container.Reader.Item("Verwendungszweck").ToString
                                Case "BETRAGDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragDM")) = False Then kasse1.BetragDM = container.Reader.Item("BetragDM").ToString
                                Case "BETRAGEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragEuro")) = False Then kasse1.BetragEuro = container.Reader.Item("BetragEuro").ToString
                                Case "DBLBETRAGDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBetragDM")) = False Then kasse1.dblBetragDM = container.Reader.Item("dblBetragDM")
                                Case "DBLBETRAGEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBetragEuro")) = False Then kasse1.dblBetragEuro = container.Reader.Item("dblBetragEuro")
                                Case "BEZAHLTDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BezahltDM")) = False Then kasse1.BezahltDM = container.Reader.Item("BezahltDM").ToString
                                Case "BEZAHLTEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BezahltEuro")) = False Then kasse1.BezahltEuro = container.Reader.Item("BezahltEuro").ToString
                                Case "DBLBEZAHLTDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBezahltDM")) = False Then kasse1.dblBezahltDM = container.Reader.Item("dblBezahltDM")
                                Case "DBLBEZAHLTEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblBezahltEuro")) = False Then kasse1.dblBezahltEuro = container.Reader.Item("dblBezahltEuro")
                                Case "ZAHLUNGJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZahlungJN")) = False Then kasse1.ZahlungJN = container.Reader.Item("ZahlungJN")
                                Case "ZAHLUNGAM"
                                    ' Same GetDateTime reading as in the "*" branch, located by
                                    ' name instead of by ordinal.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZahlungAm")) = False Then kasse1.ZahlungAm = container.Reader.GetDateTime("ZahlungAm")
                                Case "ANGELEGTAM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("AngelegtAm")) = False Then kasse1.AngelegtAm = container.Reader.GetDateTime("AngelegtAm")
                                Case "MANDANT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Mandant")) = False Then kasse1.Mandant = container.Reader.Item("Mandant")
                                Case "USERNAME"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Username")) = False Then kasse1.Username = container.Reader.Item("Username").ToString
                                Case "COMPUTERNAME"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Computername")) = False Then kasse1.Computername = container.Reader.Item("Computername").ToString
                                Case "EIGENESKONTO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("EigenesKonto")) = False Then kasse1.EigenesKonto = container.Reader.Item("EigenesKonto")
                                Case "SKONTO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Skonto")) = False Then kasse1.Skonto = container.Reader.Item("Skonto")
                                Case "BEZAHLTJN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BezahltJN")) = False Then kasse1.BezahltJN = container.Reader.Item("BezahltJN")
                                Case "FORMULAR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Formular")) = False Then kasse1.Formular = container.Reader.Item("Formular").ToString
                                Case "VERWENDUNGSZWECK2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Verwendungszweck2")) = False Then kasse1.Verwendungszweck2 = container.Reader.Item("Verwendungszweck2").ToString
                                Case "ADRESSE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Adresse")) = False Then kasse1.Adresse = container.Reader.Item("Adresse").ToString
                                Case "SCHECKNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Schecknummer")) = False Then kasse1.Schecknummer = container.Reader.Item("Schecknummer").ToString
                                Case "BETRAGINWORTENDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragInWortenDM")) = False Then kasse1.BetragInWortenDM = container.Reader.Item("BetragInWortenDM").ToString
                                Case "BETRAGINWORTENEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragInWortenEURO")) = False Then kasse1.BetragInWortenEURO = container.Reader.Item("BetragInWortenEURO").ToString
                                Case "BETRAGNURZAHLENDM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragNurZahlenDM")) = False Then kasse1.BetragNurZahlenDM = container.Reader.Item("BetragNurZahlenDM").ToString
                                Case "BETRAGNURZAHLENEURO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BetragNurZahlenEURO")) = False Then kasse1.BetragNurZahlenEURO = container.Reader.Item("BetragNurZahlenEURO").ToString
                                Case "IBAN"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("IBAN")) = False Then kasse1.IBAN = container.Reader.Item("IBAN").ToString
                                Case "BIC"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("BIC")) = False Then kasse1.BIC = container.Reader.Item("BIC").ToString
                                Case "ZAHLART"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Zahlart")) = False Then kasse1.Zahlart = container.Reader.Item("Zahlart").ToString
                                Case "GEGENKONTO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Gegenkonto")) = False Then kasse1.Gegenkonto = container.Reader.Item("Gegenkonto").ToString
                                Case "MWST"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("MwSt")) = False Then kasse1.MwSt = container.Reader.Item("MwSt").ToString
                                Case "TSTAMP"
                                    ' Only reached when the caller lists TSTAMP explicitly. A
                                    ' listed-field query otherwise leaves TStamp at its default.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) = False Then kasse1.TStamp = container.Reader.GetDateTime("TStamp")
                                Case "DBLSKONTOTAGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblSkontoTage")) = False Then kasse1.dblSkontoTage = container.Reader.Item("dblSkontoTage")
                                Case "DBLSKONTOPROZENT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblSkontoProzent")) = False Then kasse1.dblSkontoProzent = container.Reader.Item("dblSkontoProzent")
                                Case "DBLNETTOTAGE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("dblNettoTage")) = False Then kasse1.dblNettoTage = container.Reader.Item("dblNettoTage")
                                Case "SKONTONETTO"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("SkontoNetto")) = False Then kasse1.SkontoNetto = container.Reader.Item("SkontoNetto")
                                Case "BELEGDATUM"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Belegdatum")) = False Then kasse1.Belegdatum = container.Reader.GetDateTime("Belegdatum")
                                Case "PROJEKTNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ProjektNummer")) = False Then kasse1.ProjektNummer = container.Reader.Item("ProjektNummer").ToString
                                Case "WAEHRUNG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Waehrung")) = False Then kasse1.Waehrung = container.Reader.Item("Waehrung").ToString
                                Case "KURS"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kurs")) = False Then kasse1.Kurs = container.Reader.Item("Kurs")
                                Case "FREMDWAEHRUNGRECHBETRAG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FremdWaehrungRechBetrag")) = False Then kasse1.FremdWaehrungRechBetrag = container.Reader.Item("FremdWaehrungRechBetrag")
                                Case "FREMDWAEHRUNGZAHLBETRAG"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("FremdWaehrungZahlBetrag")) = False Then kasse1.FremdWaehrungZahlBetrag = container.Reader.Item("FremdWaehrungZahlBetrag")
                                Case "NAME1"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Name1")) = False Then kasse1.Name1 = container.Reader.Item("Name1").ToString
                                Case "NAME2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Name2")) = False Then kasse1.Name2 = container.Reader.Item("Name2").ToString
                                Case "STRASSE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Strasse")) = False Then kasse1.Strasse = container.Reader.Item("Strasse").ToString
                                Case "ORT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Ort")) = False Then kasse1.Ort = container.Reader.Item("Ort").ToString
                                Case "LAND"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Land")) = False Then kasse1.Land = container.Reader.Item("Land").ToString
                                Case "BESTELLNUMMER"
                                    ' Converted to Long at assignment, exactly as in the "*"
                                    ' branch.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellnummer")) = False Then kasse1.Bestellnummer = container.Reader.Item("Bestellnummer")
                                Case "KOST1"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kost1")) = False Then kasse1.Kost1 = container.Reader.Item("Kost1").ToString
                                Case "KOST2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Kost2")) = False Then kasse1.Kost2 = container.Reader.Item("Kost2").ToString
                                Case "ZUSATZ"
                                    ' The last Case. A new column needs its own Case here as well
                                    ' as an entry at the next ordinal above, or listed-field
                                    ' queries never fill it.
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Zusatz")) = False Then kasse1.Zusatz = container.Reader.Item("Zusatz").ToString
                            End Select

                        Next

                    End If
                    ' Stores the Database the row came from on the object, even when Datenbank is
                    ' Nothing, before the object is added.
                    kasse1.Database = Datenbank
                    ' Objects are added in the order the reader returns rows. The statement has no
                    ' ORDER BY of its own.
                    kasse2.Add(kasse1)
                End While
            End If
        End Using

        ' Every object in the collection is independent. Changes to one reach the database only
        ' through its own Update.
        Return kasse2

    End Function

    ''' <summary>
    ''' Writes every field except TStamp. It inserts only when no row with this Nummer exists and
    ''' AnlegenWennNeu is True, and in every other case it sends an UPDATE keyed on Nummer.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim rowExist As Boolean = False
        Dim sSQL As String = String.Empty
        ' The existence check uses the current Nummer, so an unsaved object is checked as Nummer
        ' -1, before any new number is drawn.
        rowExist = altatec.Database.MySql.existsRecord("kasse", "Nummer", Me.Nummer, Datenbank)

        ' Example: a new object with AnlegenWennNeu True and no row found gets a number from
        ' ZählerID and is inserted. The same object with AnlegenWennNeu False falls to the UPDATE,
        ' whose WHERE Nummer = -1 then matches only a row stored under -1.
        If rowExist = False And AnlegenWennNeu Then
            'Neuen Eintrag anlegen
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("kasse")
            ' When Datenbank is Nothing, If() calls ZählerID on a new Database object instead. The
            ' new Nummer is set through the property, so a change notification fires before the
            ' statement is built. The column list and the VALUES list both name 57 columns in the
            ' same order, and any change must keep them aligned.
            sSQL = "INSERT INTO kasse(Nummer, ALTATECNummer, Lieferant, Bemerkung, Bank, BLZ, Kontonummer, Verwendungszweck, BetragDM, BetragEuro, dblBetragDM, dblBetragEuro, BezahltDM, BezahltEuro, dblBezahltDM, dblBezahltEuro, ZahlungJN, ZahlungAm, AngelegtAm, Mandant, Username, Computername, EigenesKonto, Skonto, BezahltJN, Formular, Verwendungszweck2, Adresse, Schecknummer, BetragInWortenDM, BetragInWortenEURO, BetragNurZahlenDM, BetragNurZahlenEURO, IBAN, BIC, Zahlart, Gegenkonto, MwSt, dblSkontoTage, dblSkontoProzent, dblNettoTage, SkontoNetto, Belegdatum, ProjektNummer, Waehrung, Kurs, FremdWaehrungRechBetrag, FremdWaehrungZahlBetrag, Name1, Name2, Strasse, Ort, Land, Bestellnummer, Kost1, Kost2, Zusatz) VALUES (" & CStr(Me.Nummer) & ", " & CStr(Me.ALTATECNummer) & ", '" & SqlText(Me.Lieferant) & "', '" & SqlText(Me.Bemerkung) & "', '" & SqlText(Me.Bank) & "', '" & SqlText(Me.BLZ) & "', '" & SqlText(Me.Kontonummer) & "', '" & SqlText(Me.Verwendungszweck) & "', '" & SqlText(Me.BetragDM) & "', '" & SqlText(Me.BetragEuro) & "', " & SqlZahl(Me.dblBetragDM) & ", " & SqlZahl(Me.dblBetragEuro) & ", '" & SqlText(Me.BezahltDM) & "', '" & SqlText(Me.BezahltEuro) & "', " & SqlZahl(Me.dblBezahltDM) & ", " & SqlZahl(Me.dblBezahltEuro) & ", " & CStr(Me.ZahlungJN) & ", '" & SqlDatum(Me.ZahlungAm) & "', '" & SqlDatum(Me.AngelegtAm) & "', " & CStr(Me.Mandant) & ", '" & SqlText(Me.Username) & "', '" & SqlText(Me.Computername) & "', " & CStr(Me.EigenesKonto) & ", " & SqlZahl(Me.Skonto) & ", " & CStr(Me.BezahltJN) & ", '" & SqlText(Me.Formular) & "', '" & SqlText(Me.Verwendungszweck2) & "', '" & SqlText(Me.Adresse) & "', '" & SqlText(Me.Schecknummer) & "', '" & SqlText(Me.BetragInWortenDM) & "', '" & SqlText(Me.BetragInWortenEURO) & "', '" & SqlText(Me.BetragNurZahlenDM) & "', '" & SqlText(Me.BetragNurZahlenEURO) & "', '" & SqlText(Me.IBAN) & "', '" & SqlText(Me.BIC) & "', '" & SqlText(Me.Zahlart) & "', '" & SqlText(Me.Gegenkonto) & "', '" & SqlText(Me.MwSt) & "', " & SqlZahl(Me.dblSkontoTage) & ", " & SqlZahl(Me.dblSkontoProzent) & ", " & SqlZahl(Me.dblNettoTage) & ", " & SqlZahl(Me.SkontoNetto) & ", '" & SqlDatum(Me.Belegdatum) & "', '" & SqlText(Me.ProjektNummer) & "', '" & SqlText(Me.Waehrung) & "', " & SqlZahl(Me.Kurs) & ", " & SqlZahl(Me.FremdWaehrungRechBetrag) & ", " & SqlZahl(Me.FremdWaehrungZahlBetrag) & ", '" & SqlText(Me.Name1) & "', '" & SqlText(Me.Name2) & "', '" & SqlText(Me.Strasse) & "', '" & SqlText(Me.Ort) & "', '" & SqlText(Me.Land) & "', " & CStr(Me.Bestellnummer) & ", '" & SqlText(Me.Kost1) & "', '" & SqlText(Me.Kost2) & "', '" & SqlText(Me.Zusatz) & "');"
        Else
            'Eintrag updaten
            sSQL = "UPDATE kasse SET Nummer = " & CStr(Me.Nummer) & ", ALTATECNummer = " & CStr(Me.ALTATECNummer) & ", Lieferant = '" & SqlText(Me.Lieferant) & "', Bemerkung = '" & SqlText(Me.Bemerkung) & "', Bank = '" & SqlText(Me.Bank) & "', BLZ = '" & SqlText(Me.BLZ) & "', Kontonummer = '" & SqlText(Me.Kontonummer) & "', Verwendungszweck = '" & SqlText(Me.Verwendungszweck) & "', BetragDM = '" & SqlText(Me.BetragDM) & "', BetragEuro = '" & SqlText(Me.BetragEuro) & "', dblBetragDM = " & SqlZahl(Me.dblBetragDM) & ", dblBetragEuro = " & SqlZahl(Me.dblBetragEuro) & ", BezahltDM = '" & SqlText(Me.BezahltDM) & "', BezahltEuro = '" & SqlText(Me.BezahltEuro) & "', dblBezahltDM = " & SqlZahl(Me.dblBezahltDM) & ", dblBezahltEuro = " & SqlZahl(Me.dblBezahltEuro) & ", ZahlungJN = " & CStr(Me.ZahlungJN) & ", ZahlungAm = '" & SqlDatum(Me.ZahlungAm) & "', AngelegtAm = '" & SqlDatum(Me.AngelegtAm) & "', Mandant = " & CStr(Me.Mandant) & ", Username = '" & SqlText(Me.Username) & "', Computername = '" & SqlText(Me.Computername) & "', EigenesKonto = " & CStr(Me.EigenesKonto) & ", Skonto = " & SqlZahl(Me.Skonto) & ", BezahltJN = " & CStr(Me.BezahltJN) & ", Formular = '" & SqlText(Me.Formular) & "', Verwendungszweck2 = '" & SqlText(Me.Verwendungszweck2) & "', Adresse = '" & SqlText(Me.Adresse) & "', Schecknummer = '" & SqlText(Me.Schecknummer) & "', BetragInWortenDM = '" & SqlText(Me.BetragInWortenDM) & "', BetragInWortenEURO = '" & SqlText(Me.BetragInWortenEURO) & "', BetragNurZahlenDM = '" & SqlText(Me.BetragNurZahlenDM) & "', BetragNurZahlenEURO = '" & SqlText(Me.BetragNurZahlenEURO) & "', IBAN = '" & SqlText(Me.IBAN) & "', BIC = '" & SqlText(Me.BIC) & "', Zahlart = '" & SqlText(Me.Zahlart) & "', Gegenkonto = '" & SqlText(Me.Gegenkonto) & "', MwSt = '" & SqlText(Me.MwSt) & "', dblSkontoTage = " & SqlZahl(Me.dblSkontoTage) & ", dblSkontoProzent = " & SqlZahl(Me.dblSkontoProzent) & ", dblNettoTage = " & SqlZahl(Me.dblNettoTage) & ", SkontoNetto = " & SqlZahl(Me.SkontoNetto) & ", Belegdatum = '" & SqlDatum(Me.Belegdatum) & "', ProjektNummer = '" & SqlText(Me.ProjektNummer) & "', Waehrung = '" & SqlText(Me.Waehrung) & "', Kurs = " & SqlZahl(Me.Kurs) & ", FremdWaehrungRechBetrag = " & SqlZahl(Me.FremdWaehrungRechBetrag) & ", FremdWaehrungZahlBetrag = " & SqlZahl(Me.FremdWaehrungZahlBetrag) & ", Name1 = '" & SqlText(Me.Name1) & "', Name2 = '" & SqlText(Me.Name2) & "', Strasse = '" & SqlText(Me.Strasse) & "', Ort = '" & SqlText(Me.Ort) & "', Land = '" & SqlText(Me.Land) & "', Bestellnummer = " & CStr(Me.Bestellnummer) & ", Kost1 = '" & SqlText(Me.Kost1) & "', Kost2 = '" & SqlText(Me.Kost2) & "', Zusatz = '" & SqlText(Me.Zusatz) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' For a numeric result, Convert.ToBoolean gives False for zero and True for any other
        ' value. Callers therefore receive only that distinction.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Removes rows by Nummer alone and leaves the object's fields untouched, Nummer included. If
    ''' existsRecord then finds no row, a later Update(True, ...) inserts it again under the same
    ''' number, because Nummer is no longer -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim sSQL As String
        ' Nummer is a Long concatenated unquoted. On an unsaved object this targets Nummer = -1.
        sSQL = "DELETE FROM kasse WHERE Nummer = " & Me.Nummer

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Escapes text values for the single-quoted literals that Update builds.
    ''' MySqlHelper.EscapeString puts a backslash before quote and backslash characters, so the text
    ''' it's is written as 'it\'s' and stays inside its quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' The Nothing returned here is concatenated between two quote characters in Update. VB
        ' treats it as an empty string, so the column receives ''.
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
