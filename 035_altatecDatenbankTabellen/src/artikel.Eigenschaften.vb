' Holds one article record as a set of plain properties, each backed by its own
' underscore-prefixed field. Every getter returns its field unchanged. Every setter stores the new
' value first and then calls NotifyPropertyChanged, inherited from altatec.MVVM.EntitieBase,
' passing the property's own name as a string literal. No property reads or writes another
' property's field. Values that come in related groups, such as a quantity held both as text and
' as a Double, or a price held in two currencies, therefore stay consistent only if callers set
' each one themselves. Setters neither validate their input nor skip unchanged values.
Partial Public Class artikel
    Inherits altatec.MVVM.EntitieBase


#Region "Properites"


    ''' <summary>
    ''' The setter has no equality check, so assigning 3 and then 3 again calls
    ''' NotifyPropertyChanged twice. As an Integer it holds -2,147,483,648 through 2,147,483,647,
    ''' and it defaults to 0 until something assigns it.
    ''' </summary>
    Public Property Untervariante As Integer
        Get
            Return _Untervariante
        End Get
        Set(value As Integer)
            ' The field is written before the notification, so anything NotifyPropertyChanged
            ' triggers that reads Untervariante back sees the new value. Swapping these two lines
            ' would expose the old value.
            _Untervariante = value
            ' The name is passed as a plain string literal, not via NameOf, both here and in every
            ' setter below. Renaming the property without editing this text leaves the
            ' notification naming a property that no longer exists, and the compiler will not
            ' catch it.
            NotifyPropertyChanged("Untervariante")
        End Set
    End Property
    ''' <summary>
    ''' Stored as a plain Integer, so any value in range is accepted, including negatives. Nothing
    ''' restricts it to a small set of codes.
    ''' </summary>
    Public Property WEBExport As Integer
        Get
            Return _WEBExport
        End Get
        Set(value As Integer)
            _WEBExport = value
            NotifyPropertyChanged("WEBExport")
        End Set
    End Property
    ''' <summary>
    ''' A 64-bit Long, so values beyond the Integer range, such as 5,000,000,000, fit without
    ''' overflow.
    ''' </summary>
    Public Property TEMP As Long
        Get
            Return _TEMP
        End Get
        Set(value As Long)
            _TEMP = value
            NotifyPropertyChanged("TEMP")
        End Set
    End Property
    ''' <summary>
    ''' dblEKDM and dblEKEuro are separate fields, and neither setter converts or updates the other.
    ''' Setting dblEKDM to 19.56 leaves dblEKEuro at whatever it held before, so callers must set
    ''' both when both matter.
    ''' </summary>
    Public Property dblEKDM As Double
        Get
            Return _dblEKDM
        End Get
        Set(value As Double)
            _dblEKDM = value
            NotifyPropertyChanged("dblEKDM")
        End Set
    End Property
    ''' <summary>
    ''' A binary Double, so decimal amounts are approximate: 0.1 + 0.2 yields 0.30000000000000004.
    ''' Compare or display such amounts with rounding rather than exact equality.
    ''' </summary>
    Public Property dblEKEuro As Double
        Get
            Return _dblEKEuro
        End Get
        Set(value As Double)
            _dblEKEuro = value
            NotifyPropertyChanged("dblEKEuro")
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Nothing. The setter keeps whatever string it receives, including Nothing, an
    ''' empty string or surrounding spaces, without trimming.
    ''' </summary>
    Public Property Variantennummer2 As String
        Get
            Return _Variantennummer2
        End Get
        Set(value As String)
            _Variantennummer2 = value
            NotifyPropertyChanged("Variantennummer2")
        End Set
    End Property
    ''' <summary>
    ''' Variantennummer1 and Variantennummer2 are not compared with each other, so both may hold the
    ''' same text or one may be set while the other stays Nothing.
    ''' </summary>
    Public Property Variantennummer1 As String
        Get
            Return _Variantennummer1
        End Get
        Set(value As String)
            _Variantennummer1 = value
            NotifyPropertyChanged("Variantennummer1")
        End Set
    End Property
    ''' <summary>
    ''' The stock figure is kept as text and nothing here parses it. "12,5" and "12.5" are both
    ''' stored verbatim, and the numeric dblBestand is not updated when this changes.
    ''' </summary>
    Public Property Bestand As String
        Get
            Return _Bestand
        End Get
        Set(value As String)
            _Bestand = value
            NotifyPropertyChanged("Bestand")
        End Set
    End Property
    ''' <summary>
    ''' Text counterpart of dblMinBestand. Setting one does not change the other, and no comparison
    ''' against Bestand happens here.
    ''' </summary>
    Public Property MindestBestand As String
        Get
            Return _MindestBestand
        End Get
        Set(value As String)
            _MindestBestand = value
            NotifyPropertyChanged("MindestBestand")
        End Set
    End Property
    ''' <summary>
    ''' Stored as text with no numeric check. A value such as "abc" is accepted and kept as is.
    ''' </summary>
    Public Property BestandReserviert As String
        Get
            Return _BestandReserviert
        End Get
        Set(value As String)
            _BestandReserviert = value
            NotifyPropertyChanged("BestandReserviert")
        End Set
    End Property
    ''' <summary>
    ''' Independent of both dblBestelltBestand and dblBestellt. None of the three setters touches
    ''' the others, so the three can disagree.
    ''' </summary>
    Public Property BestandBestellt As String
        Get
            Return _BestandBestellt
        End Get
        Set(value As String)
            _BestandBestellt = value
            NotifyPropertyChanged("BestandBestellt")
        End Set
    End Property
    ''' <summary>
    ''' Because this is a String, leading zeros survive: "0123" stays "0123", whereas a numeric type
    ''' would reduce it to 123.
    ''' </summary>
    Public Property Warenzollnummer As String
        Get
            Return _Warenzollnummer
        End Get
        Set(value As String)
            _Warenzollnummer = value
            NotifyPropertyChanged("Warenzollnummer")
        End Set
    End Property
    ''' <summary>
    ''' One of five price-list Integers (Preisliste, Preisliste2 to Preisliste5). Each has its own
    ''' field, and the setters do not check whether two of them hold the same number.
    ''' </summary>
    Public Property Preisliste As Integer
        Get
            Return _Preisliste
        End Get
        Set(value As Integer)
            _Preisliste = value
            NotifyPropertyChanged("Preisliste")
        End Set
    End Property
    ''' <summary>
    ''' Typed Integer rather than Boolean, so the setter accepts any integer. A value of 2 or -1 is
    ''' stored exactly as given.
    ''' </summary>
    Public Property SeriennummerJN As Integer
        Get
            Return _SeriennummerJN
        End Get
        Set(value As Integer)
            _SeriennummerJN = value
            NotifyPropertyChanged("SeriennummerJN")
        End Set
    End Property
    ''' <summary>
    ''' Paired with dblPreisEUR in the same way as the EK pair above. No exchange rate is applied,
    ''' and writing one leaves the other untouched.
    ''' </summary>
    Public Property dblPreisDEM As Double
        Get
            Return _dblPreisDEM
        End Get
        Set(value As Double)
            _dblPreisDEM = value
            NotifyPropertyChanged("dblPreisDEM")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double. Assigning it does not recompute dblPreisDEM or any other price property.
    ''' </summary>
    Public Property dblPreisEUR As Double
        Get
            Return _dblPreisEUR
        End Get
        Set(value As Double)
            _dblPreisEUR = value
            NotifyPropertyChanged("dblPreisEUR")
        End Set
    End Property
    ''' <summary>
    ''' LBewertung, LBewertung2, Lagerbewertung (text) and dblLagerbewertung (Double) are four
    ''' separate fields. A setter on any one of them leaves the other three unchanged.
    ''' </summary>
    Public Property LBewertung As Integer
        Get
            Return _LBewertung
        End Get
        Set(value As Integer)
            _LBewertung = value
            NotifyPropertyChanged("LBewertung")
        End Set
    End Property
    ''' <summary>
    ''' Text form kept alongside dblLagerbewertung. No formatting or parsing links the two.
    ''' </summary>
    Public Property Lagerbewertung As String
        Get
            Return _Lagerbewertung
        End Get
        Set(value As String)
            _Lagerbewertung = value
            NotifyPropertyChanged("Lagerbewertung")
        End Set
    End Property
    ''' <summary>
    ''' Stored directly. It is not derived from dblBestand or any price, so it only changes when a
    ''' caller assigns it.
    ''' </summary>
    Public Property dblLagerbewertung As Double
        Get
            Return _dblLagerbewertung
        End Get
        Set(value As Double)
            _dblLagerbewertung = value
            NotifyPropertyChanged("dblLagerbewertung")
        End Set
    End Property
    ''' <summary>
    ''' An Integer, so fractions cannot be stored. A caller converting with CInt gets banker's
    ''' rounding: CInt(2.5) gives 2 and CInt(3.5) gives 4.
    ''' </summary>
    Public Property GesamtRabatt As Integer
        Get
            Return _GesamtRabatt
        End Get
        Set(value As Integer)
            _GesamtRabatt = value
            NotifyPropertyChanged("GesamtRabatt")
        End Set
    End Property
    ''' <summary>
    ''' A Long with no lower bound enforced, so 0 and negative values are accepted.
    ''' </summary>
    Public Property ME_X_Stueck As Long
        Get
            Return _ME_X_Stueck
        End Get
        Set(value As Long)
            _ME_X_Stueck = value
            NotifyPropertyChanged("ME_X_Stueck")
        End Set
    End Property
    ''' <summary>
    ''' Independent of LBewertung. Setting one never copies its value into the other.
    ''' </summary>
    Public Property LBewertung2 As Integer
        Get
            Return _LBewertung2
        End Get
        Set(value As Integer)
            _LBewertung2 = value
            NotifyPropertyChanged("LBewertung2")
        End Set
    End Property
    ''' <summary>
    ''' First of ten interchangeable Integer slots, SonstigesJN01 to SonstigesJN10. Each slot pairs
    ''' its own field with its own literal, so when copying a block, both must be edited. Leaving
    ''' "SonstigesJN05" inside the SonstigesJN06 setter would notify the wrong name.
    ''' </summary>
    Public Property SonstigesJN01 As Integer
        Get
            Return _SonstigesJN01
        End Get
        Set(value As Integer)
            _SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as SonstigesJN01. Any Integer is stored without being restricted to two values.
    ''' </summary>
    Public Property SonstigesJN02 As Integer
        Get
            Return _SonstigesJN02
        End Get
        Set(value As Integer)
            _SonstigesJN02 = value
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property
    ''' <summary>
    ''' Separate field and notification, unaffected by writes to the neighbouring slots.
    ''' </summary>
    Public Property SonstigesJN03 As Integer
        Get
            Return _SonstigesJN03
        End Get
        Set(value As Integer)
            _SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property
    ''' <summary>
    ''' Stores any Integer as given. Defaults to 0 before the first assignment.
    ''' </summary>
    Public Property SonstigesJN04 As Integer
        Get
            Return _SonstigesJN04
        End Get
        Set(value As Integer)
            _SonstigesJN04 = value
            NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property
    ''' <summary>
    ''' Independent slot. The field and the literal both carry the number 05, which must match the
    ''' property name.
    ''' </summary>
    Public Property SonstigesJN05 As Integer
        Get
            Return _SonstigesJN05
        End Get
        Set(value As Integer)
            _SonstigesJN05 = value
            NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern. The setter always notifies, even when the value is unchanged.
    ''' </summary>
    Public Property SonstigesJN06 As Integer
        Get
            Return _SonstigesJN06
        End Get
        Set(value As Integer)
            _SonstigesJN06 = value
            NotifyPropertyChanged("SonstigesJN06")
        End Set
    End Property
    ''' <summary>
    ''' Independent slot with no validation.
    ''' </summary>
    Public Property SonstigesJN07 As Integer
        Get
            Return _SonstigesJN07
        End Get
        Set(value As Integer)
            _SonstigesJN07 = value
            NotifyPropertyChanged("SonstigesJN07")
        End Set
    End Property
    ''' <summary>
    ''' Independent slot with no validation. It defaults to 0.
    ''' </summary>
    Public Property SonstigesJN08 As Integer
        Get
            Return _SonstigesJN08
        End Get
        Set(value As Integer)
            _SonstigesJN08 = value
            NotifyPropertyChanged("SonstigesJN08")
        End Set
    End Property
    ''' <summary>
    ''' Independent slot. The field name and the literal must both end in 09.
    ''' </summary>
    Public Property SonstigesJN09 As Integer
        Get
            Return _SonstigesJN09
        End Get
        Set(value As Integer)
            _SonstigesJN09 = value
            NotifyPropertyChanged("SonstigesJN09")
        End Set
    End Property
    ''' <summary>
    ''' Last of the ten Integer slots. There is no eleventh.
    ''' </summary>
    Public Property SonstigesJN10 As Integer
        Get
            Return _SonstigesJN10
        End Get
        Set(value As Integer)
            _SonstigesJN10 = value
            NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property
    ''' <summary>
    ''' First of ten free-text slots, SonstigesText01 to SonstigesText10. The setter imposes no
    ''' length limit, so a string of any length is kept in memory exactly as passed.
    ''' </summary>
    Public Property SonstigesText01 As String
        Get
            Return _SonstigesText01
        End Get
        Set(value As String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as SonstigesText01, storing Nothing or text unchanged.
    ''' </summary>
    Public Property SonstigesText02 As String
        Get
            Return _SonstigesText02
        End Get
        Set(value As String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot with its own field and literal.
    ''' </summary>
    Public Property SonstigesText03 As String
        Get
            Return _SonstigesText03
        End Get
        Set(value As String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot. No trimming or case change is applied.
    ''' </summary>
    Public Property SonstigesText04 As String
        Get
            Return _SonstigesText04
        End Get
        Set(value As String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot. The field and the literal both use 05.
    ''' </summary>
    Public Property SonstigesText05 As String
        Get
            Return _SonstigesText05
        End Get
        Set(value As String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot. It defaults to Nothing.
    ''' </summary>
    Public Property SonstigesText06 As String
        Get
            Return _SonstigesText06
        End Get
        Set(value As String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot, with notification on every assignment.
    ''' </summary>
    Public Property SonstigesText07 As String
        Get
            Return _SonstigesText07
        End Get
        Set(value As String)
            _SonstigesText07 = value
            NotifyPropertyChanged("SonstigesText07")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot, stored exactly as given.
    ''' </summary>
    Public Property SonstigesText08 As String
        Get
            Return _SonstigesText08
        End Get
        Set(value As String)
            _SonstigesText08 = value
            NotifyPropertyChanged("SonstigesText08")
        End Set
    End Property
    ''' <summary>
    ''' Independent text slot. The field and the literal both use 09.
    ''' </summary>
    Public Property SonstigesText09 As String
        Get
            Return _SonstigesText09
        End Get
        Set(value As String)
            _SonstigesText09 = value
            NotifyPropertyChanged("SonstigesText09")
        End Set
    End Property
    ''' <summary>
    ''' Last of the ten text slots.
    ''' </summary>
    Public Property SonstigesText10 As String
        Get
            Return _SonstigesText10
        End Get
        Set(value As String)
            _SonstigesText10 = value
            NotifyPropertyChanged("SonstigesText10")
        End Set
    End Property
    ''' <summary>
    ''' First of ten Memo slots. They have the same String type and identical setter logic as the
    ''' Text slots, so nothing in this class treats a memo differently from a text field.
    ''' </summary>
    Public Property SonstigesMemo01 As String
        Get
            Return _SonstigesMemo01
        End Get
        Set(value As String)
            _SonstigesMemo01 = value
            NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as SonstigesMemo01.
    ''' </summary>
    Public Property SonstigesMemo02 As String
        Get
            Return _SonstigesMemo02
        End Get
        Set(value As String)
            _SonstigesMemo02 = value
            NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot, stored as passed.
    ''' </summary>
    Public Property SonstigesMemo03 As String
        Get
            Return _SonstigesMemo03
        End Get
        Set(value As String)
            _SonstigesMemo03 = value
            NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot with no length check.
    ''' </summary>
    Public Property SonstigesMemo04 As String
        Get
            Return _SonstigesMemo04
        End Get
        Set(value As String)
            _SonstigesMemo04 = value
            NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot. The field and the literal both use 05.
    ''' </summary>
    Public Property SonstigesMemo05 As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(value As String)
            _SonstigesMemo05 = value
            NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot. It defaults to Nothing.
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
    ''' <summary>
    ''' Independent memo slot.
    ''' </summary>
    Public Property SonstigesMemo07 As String
        Get
            Return _SonstigesMemo07
        End Get
        Set(value As String)
            _SonstigesMemo07 = value
            NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot, notifying even when the value is unchanged.
    ''' </summary>
    Public Property SonstigesMemo08 As String
        Get
            Return _SonstigesMemo08
        End Get
        Set(value As String)
            _SonstigesMemo08 = value
            NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property
    ''' <summary>
    ''' Independent memo slot. The field and the literal both use 09.
    ''' </summary>
    Public Property SonstigesMemo09 As String
        Get
            Return _SonstigesMemo09
        End Get
        Set(value As String)
            _SonstigesMemo09 = value
            NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property
    ''' <summary>
    ''' Last of the ten memo slots.
    ''' </summary>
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
    ''' An Integer, not a Boolean. Any integer is stored, and no other article property reacts to
    ''' it.
    ''' </summary>
    Public Property HauptArtikelJN As Integer
        Get
            Return _HauptArtikelJN
        End Get
        Set(value As Integer)
            _HauptArtikelJN = value
            NotifyPropertyChanged("HauptArtikelJN")
        End Set
    End Property
    ''' <summary>
    ''' Numeric stock held separately from the text Bestand. Setting dblBestand to 10 leaves Bestand
    ''' as it was.
    ''' </summary>
    Public Property dblBestand As Double
        Get
            Return _dblBestand
        End Get
        Set(value As Double)
            _dblBestand = value
            NotifyPropertyChanged("dblBestand")
        End Set
    End Property
    ''' <summary>
    ''' Separate from MindestBestand (text). No check compares it with dblBestand.
    ''' </summary>
    Public Property dblMinBestand As Double
        Get
            Return _dblMinBestand
        End Get
        Set(value As Double)
            _dblMinBestand = value
            NotifyPropertyChanged("dblMinBestand")
        End Set
    End Property
    ''' <summary>
    ''' Stored value only. It does not feed into dblTotalBestand.
    ''' </summary>
    Public Property dblAuftragBestand As Double
        Get
            Return _dblAuftragBestand
        End Get
        Set(value As Double)
            _dblAuftragBestand = value
            NotifyPropertyChanged("dblAuftragBestand")
        End Set
    End Property
    ''' <summary>
    ''' Not computed from the other stock Doubles. With dblBestand 10 and dblAuftragBestand 4, this
    ''' still holds whatever a caller last assigned, not 6 or 14.
    ''' </summary>
    Public Property dblTotalBestand As Double
        Get
            Return _dblTotalBestand
        End Get
        Set(value As Double)
            _dblTotalBestand = value
            NotifyPropertyChanged("dblTotalBestand")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double with no link to the other stock fields.
    ''' </summary>
    Public Property dblProduktionBestand As Double
        Get
            Return _dblProduktionBestand
        End Get
        Set(value As Double)
            _dblProduktionBestand = value
            NotifyPropertyChanged("dblProduktionBestand")
        End Set
    End Property
    ''' <summary>
    ''' One of three separate "ordered" figures, along with BestandBestellt (text) and dblBestellt.
    ''' They are not kept in sync.
    ''' </summary>
    Public Property dblBestelltBestand As Double
        Get
            Return _dblBestelltBestand
        End Get
        Set(value As Double)
            _dblBestelltBestand = value
            NotifyPropertyChanged("dblBestelltBestand")
        End Set
    End Property
    ''' <summary>
    ''' BarCode and EANCode are separate strings. Neither setter checks the length, digits or check
    ''' digit of the code.
    ''' </summary>
    Public Property BarCode As String
        Get
            Return _BarCode
        End Get
        Set(value As String)
            _BarCode = value
            NotifyPropertyChanged("BarCode")
        End Set
    End Property
    ''' <summary>
    ''' Stored verbatim. An EAN entered with spaces or dashes keeps them.
    ''' </summary>
    Public Property EANCode As String
        Get
            Return _EANCode
        End Get
        Set(value As String)
            _EANCode = value
            NotifyPropertyChanged("EANCode")
        End Set
    End Property
    ''' <summary>
    ''' A Long identifier. The setter does not check uniqueness or that the value is positive.
    ''' </summary>
    Public Property products_id As Long
        Get
            Return _products_id
        End Get
        Set(value As Long)
            _products_id = value
            NotifyPropertyChanged("products_id")
        End Set
    End Property
    ''' <summary>
    ''' Separate from dblBestelltBestand and BestandBestellt, even though all three describe ordered
    ''' quantity.
    ''' </summary>
    Public Property dblBestellt As Double
        Get
            Return _dblBestellt
        End Get
        Set(value As Double)
            _dblBestellt = value
            NotifyPropertyChanged("dblBestellt")
        End Set
    End Property
    ''' <summary>
    ''' A single string. If several numbers are kept here, any separator between them is the
    ''' caller's convention, since nothing here splits them.
    ''' </summary>
    Public Property Bestellnummern As String
        Get
            Return _Bestellnummern
        End Get
        Set(value As String)
            _Bestellnummern = value
            NotifyPropertyChanged("Bestellnummern")
        End Set
    End Property
    ''' <summary>
    ''' First of five Long slots, Option1 to Option5, each with its own field and notification.
    ''' </summary>
    Public Property Option1 As Long
        Get
            Return _Option1
        End Get
        Set(value As Long)
            _Option1 = value
            NotifyPropertyChanged("Option1")
        End Set
    End Property
    ''' <summary>
    ''' Independent Long slot.
    ''' </summary>
    Public Property Option2 As Long
        Get
            Return _Option2
        End Get
        Set(value As Long)
            _Option2 = value
            NotifyPropertyChanged("Option2")
        End Set
    End Property
    ''' <summary>
    ''' Independent Long slot.
    ''' </summary>
    Public Property Option3 As Long
        Get
            Return _Option3
        End Get
        Set(value As Long)
            _Option3 = value
            NotifyPropertyChanged("Option3")
        End Set
    End Property
    ''' <summary>
    ''' Independent Long slot.
    ''' </summary>
    Public Property Option4 As Long
        Get
            Return _Option4
        End Get
        Set(value As Long)
            _Option4 = value
            NotifyPropertyChanged("Option4")
        End Set
    End Property
    ''' <summary>
    ''' Last of the five Option slots.
    ''' </summary>
    Public Property Option5 As Long
        Get
            Return _Option5
        End Get
        Set(value As Long)
            _Option5 = value
            NotifyPropertyChanged("Option5")
        End Set
    End Property
    ''' <summary>
    ''' A Long, so a weight like 1.5 cannot be kept here. NettoGewicht is the Double weight field,
    ''' and the two are not compared.
    ''' </summary>
    Public Property Gewicht As Long
        Get
            Return _Gewicht
        End Get
        Set(value As Long)
            _Gewicht = value
            NotifyPropertyChanged("Gewicht")
        End Set
    End Property
    ''' <summary>
    ''' SollBestand and dblBestandSoll are both Doubles with separate fields. Setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property SollBestand As Double
        Get
            Return _SollBestand
        End Get
        Set(value As Double)
            _SollBestand = value
            NotifyPropertyChanged("SollBestand")
        End Set
    End Property
    ''' <summary>
    ''' Free text, stored as given.
    ''' </summary>
    Public Property Verpackung As String
        Get
            Return _Verpackung
        End Get
        Set(value As String)
            _Verpackung = value
            NotifyPropertyChanged("Verpackung")
        End Set
    End Property
    ''' <summary>
    ''' A Long count with no lower bound, so 0 and negative values are accepted.
    ''' </summary>
    Public Property Stueck As Long
        Get
            Return _Stueck
        End Get
        Set(value As Long)
            _Stueck = value
            NotifyPropertyChanged("Stueck")
        End Set
    End Property
    ''' <summary>
    ''' Separate from Hersteller. Nothing ties a number to a name.
    ''' </summary>
    Public Property Herstellernummer As String
        Get
            Return _Herstellernummer
        End Get
        Set(value As String)
            _Herstellernummer = value
            NotifyPropertyChanged("Herstellernummer")
        End Set
    End Property
    ''' <summary>
    ''' An Integer accepted without a range check.
    ''' </summary>
    Public Property Chargen As Integer
        Get
            Return _Chargen
        End Get
        Set(value As Integer)
            _Chargen = value
            NotifyPropertyChanged("Chargen")
        End Set
    End Property
    ''' <summary>
    ''' Independent of Preisliste and the other price-list Integers.
    ''' </summary>
    Public Property Preisliste2 As Integer
        Get
            Return _Preisliste2
        End Get
        Set(value As Integer)
            _Preisliste2 = value
            NotifyPropertyChanged("Preisliste2")
        End Set
    End Property
    ''' <summary>
    ''' Independent price-list Integer.
    ''' </summary>
    Public Property Preisliste3 As Integer
        Get
            Return _Preisliste3
        End Get
        Set(value As Integer)
            _Preisliste3 = value
            NotifyPropertyChanged("Preisliste3")
        End Set
    End Property
    ''' <summary>
    ''' Independent price-list Integer.
    ''' </summary>
    Public Property Preisliste4 As Integer
        Get
            Return _Preisliste4
        End Get
        Set(value As Integer)
            _Preisliste4 = value
            NotifyPropertyChanged("Preisliste4")
        End Set
    End Property
    ''' <summary>
    ''' Last of the five price-list Integers.
    ''' </summary>
    Public Property Preisliste5 As Integer
        Get
            Return _Preisliste5
        End Get
        Set(value As Integer)
            _Preisliste5 = value
            NotifyPropertyChanged("Preisliste5")
        End Set
    End Property
    ''' <summary>
    ''' Kept as a String, so leading zeros and non-digit characters are preserved.
    ''' </summary>
    Public Property Kontonummer As String
        Get
            Return _Kontonummer
        End Get
        Set(value As String)
            _Kontonummer = value
            NotifyPropertyChanged("Kontonummer")
        End Set
    End Property
    ''' <summary>
    ''' EKMin and EKMax are not cross-checked. EKMin 5 with EKMax 3 is accepted, and neither is
    ''' derived from EKLast.
    ''' </summary>
    Public Property EKMin As Double
        Get
            Return _EKMin
        End Get
        Set(value As Double)
            _EKMin = value
            NotifyPropertyChanged("EKMin")
        End Set
    End Property
    ''' <summary>
    ''' Stored directly. It is not updated when EKLast changes.
    ''' </summary>
    Public Property EKMax As Double
        Get
            Return _EKMax
        End Get
        Set(value As Double)
            _EKMax = value
            NotifyPropertyChanged("EKMax")
        End Set
    End Property
    ''' <summary>
    ''' EKMittel1 and EKMittel2 are stored values, not averages computed here. Each changes only on
    ''' assignment.
    ''' </summary>
    Public Property EKMittel1 As Double
        Get
            Return _EKMittel1
        End Get
        Set(value As Double)
            _EKMittel1 = value
            NotifyPropertyChanged("EKMittel1")
        End Set
    End Property
    ''' <summary>
    ''' Independent of EKMittel1.
    ''' </summary>
    Public Property EKMittel2 As Double
        Get
            Return _EKMittel2
        End Get
        Set(value As Double)
            _EKMittel2 = value
            NotifyPropertyChanged("EKMittel2")
        End Set
    End Property
    ''' <summary>
    ''' Assigning a new EKLast does not update EKMin, EKMax or either EKMittel.
    ''' </summary>
    Public Property EKLast As Double
        Get
            Return _EKLast
        End Get
        Set(value As Double)
            _EKLast = value
            NotifyPropertyChanged("EKLast")
        End Set
    End Property
    ''' <summary>
    ''' A Double with no link to any other price.
    ''' </summary>
    Public Property PreisTemp As Double
        Get
            Return _PreisTemp
        End Get
        Set(value As Double)
            _PreisTemp = value
            NotifyPropertyChanged("PreisTemp")
        End Set
    End Property
    ''' <summary>
    ''' Assigning Inventar does not move the previous value into InventarAlt. A caller who wants the
    ''' old value kept must copy it there first.
    ''' </summary>
    Public Property Inventar As Double
        Get
            Return _Inventar
        End Get
        Set(value As Double)
            _Inventar = value
            NotifyPropertyChanged("Inventar")
        End Set
    End Property
    ''' <summary>
    ''' Stored independently of Inventar.
    ''' </summary>
    Public Property InventarAlt As Double
        Get
            Return _InventarAlt
        End Get
        Set(value As Double)
            _InventarAlt = value
            NotifyPropertyChanged("InventarAlt")
        End Set
    End Property
    ''' <summary>
    ''' Not applied to Inventar by the setter. Any multiplication with it happens outside this
    ''' class.
    ''' </summary>
    Public Property InventarFaktor As Double
        Get
            Return _InventarFaktor
        End Get
        Set(value As Double)
            _InventarFaktor = value
            NotifyPropertyChanged("InventarFaktor")
        End Set
    End Property
    ''' <summary>
    ''' Although the name suggests a group, it is typed Double, so fractional values such as 1.5 are
    ''' accepted.
    ''' </summary>
    Public Property Rabattgruppe As Double
        Get
            Return _Rabattgruppe
        End Get
        Set(value As Double)
            _Rabattgruppe = value
            NotifyPropertyChanged("Rabattgruppe")
        End Set
    End Property
    ''' <summary>
    ''' Hoch, Breit and Tief are three independent Doubles. No volume or other derived value is
    ''' computed from them here.
    ''' </summary>
    Public Property Hoch As Double
        Get
            Return _Hoch
        End Get
        Set(value As Double)
            _Hoch = value
            NotifyPropertyChanged("Hoch")
        End Set
    End Property
    ''' <summary>
    ''' Independent dimension, accepting zero and negatives.
    ''' </summary>
    Public Property Breit As Double
        Get
            Return _Breit
        End Get
        Set(value As Double)
            _Breit = value
            NotifyPropertyChanged("Breit")
        End Set
    End Property
    ''' <summary>
    ''' Independent dimension, accepting zero and negatives.
    ''' </summary>
    Public Property Tief As Double
        Get
            Return _Tief
        End Get
        Set(value As Double)
            _Tief = value
            NotifyPropertyChanged("Tief")
        End Set
    End Property
    ''' <summary>
    ''' No maximum length is enforced by the setter.
    ''' </summary>
    Public Property ArtBezKurz As String
        Get
            Return _ArtBezKurz
        End Get
        Set(value As String)
            _ArtBezKurz = value
            NotifyPropertyChanged("ArtBezKurz")
        End Set
    End Property
    ''' <summary>
    ''' PLPreis1 and PLPreis2 are independent Doubles.
    ''' </summary>
    Public Property PLPreis1 As Double
        Get
            Return _PLPreis1
        End Get
        Set(value As Double)
            _PLPreis1 = value
            NotifyPropertyChanged("PLPreis1")
        End Set
    End Property
    ''' <summary>
    ''' Independent of PLPreis1.
    ''' </summary>
    Public Property PLPreis2 As Double
        Get
            Return _PLPreis2
        End Get
        Set(value As Double)
            _PLPreis2 = value
            NotifyPropertyChanged("PLPreis2")
        End Set
    End Property
    ''' <summary>
    ''' A count kept as text, so "3" and "three" are both accepted unchanged.
    ''' </summary>
    Public Property AnzPackstuecke As String
        Get
            Return _AnzPackstuecke
        End Get
        Set(value As String)
            _AnzPackstuecke = value
            NotifyPropertyChanged("AnzPackstuecke")
        End Set
    End Property
    ''' <summary>
    ''' A plain Integer. No other property reads it.
    ''' </summary>
    Public Property TempSelect As Integer
        Get
            Return _TempSelect
        End Get
        Set(value As Integer)
            _TempSelect = value
            NotifyPropertyChanged("TempSelect")
        End Set
    End Property
    ''' <summary>
    ''' Artikelgruppe, Warengruppe2 to Warengruppe5 and ArtikelWarengruppenID are all separate.
    ''' Changing the group text does not update the ID.
    ''' </summary>
    Public Property Artikelgruppe As String
        Get
            Return _Artikelgruppe
        End Get
        Set(value As String)
            _Artikelgruppe = value
            NotifyPropertyChanged("Artikelgruppe")
        End Set
    End Property
    ''' <summary>
    ''' Stored as text with no check that it matches an existing article number.
    ''' </summary>
    Public Property ErsatzArNo As String
        Get
            Return _ErsatzArNo
        End Get
        Set(value As String)
            _ErsatzArNo = value
            NotifyPropertyChanged("ErsatzArNo")
        End Set
    End Property
    ''' <summary>
    ''' A Double, so fractional quantities per packing unit are allowed.
    ''' </summary>
    Public Property MengeVPE As Double
        Get
            Return _MengeVPE
        End Get
        Set(value As Double)
            _MengeVPE = value
            NotifyPropertyChanged("MengeVPE")
        End Set
    End Property
    ''' <summary>
    ''' The Grundpreis4Euro to 6Euro amounts are Strings, while the Grundpreis1Prozent to 6Prozent
    ''' values are Doubles. No percentage is applied to produce any of these amounts.
    ''' </summary>
    Public Property Grundpreis4Euro As String
        Get
            Return _Grundpreis4Euro
        End Get
        Set(value As String)
            _Grundpreis4Euro = value
            NotifyPropertyChanged("Grundpreis4Euro")
        End Set
    End Property
    ''' <summary>
    ''' Text amount, stored verbatim.
    ''' </summary>
    Public Property Grundpreis5Euro As String
        Get
            Return _Grundpreis5Euro
        End Get
        Set(value As String)
            _Grundpreis5Euro = value
            NotifyPropertyChanged("Grundpreis5Euro")
        End Set
    End Property
    ''' <summary>
    ''' Text amount, stored verbatim.
    ''' </summary>
    Public Property Grundpreis6Euro As String
        Get
            Return _Grundpreis6Euro
        End Get
        Set(value As String)
            _Grundpreis6Euro = value
            NotifyPropertyChanged("Grundpreis6Euro")
        End Set
    End Property
    ''' <summary>
    ''' Independent of Artikelgruppe and the other Warengruppe fields.
    ''' </summary>
    Public Property Warengruppe2 As String
        Get
            Return _Warengruppe2
        End Get
        Set(value As String)
            _Warengruppe2 = value
            NotifyPropertyChanged("Warengruppe2")
        End Set
    End Property
    ''' <summary>
    ''' First of six percentage Doubles. Whether 10 or 0.10 means ten percent is not fixed here,
    ''' since the value is stored as given.
    ''' </summary>
    Public Property Grundpreis1Prozent As Double
        Get
            Return _Grundpreis1Prozent
        End Get
        Set(value As Double)
            _Grundpreis1Prozent = value
            NotifyPropertyChanged("Grundpreis1Prozent")
        End Set
    End Property
    ''' <summary>
    ''' Independent percentage Double.
    ''' </summary>
    Public Property Grundpreis2Prozent As Double
        Get
            Return _Grundpreis2Prozent
        End Get
        Set(value As Double)
            _Grundpreis2Prozent = value
            NotifyPropertyChanged("Grundpreis2Prozent")
        End Set
    End Property
    ''' <summary>
    ''' Independent percentage Double.
    ''' </summary>
    Public Property Grundpreis3Prozent As Double
        Get
            Return _Grundpreis3Prozent
        End Get
        Set(value As Double)
            _Grundpreis3Prozent = value
            NotifyPropertyChanged("Grundpreis3Prozent")
        End Set
    End Property
    ''' <summary>
    ''' Independent percentage Double. It does not recompute Grundpreis4Euro.
    ''' </summary>
    Public Property Grundpreis4Prozent As Double
        Get
            Return _Grundpreis4Prozent
        End Get
        Set(value As Double)
            _Grundpreis4Prozent = value
            NotifyPropertyChanged("Grundpreis4Prozent")
        End Set
    End Property
    ''' <summary>
    ''' Independent percentage Double. It does not recompute Grundpreis5Euro.
    ''' </summary>
    Public Property Grundpreis5Prozent As Double
        Get
            Return _Grundpreis5Prozent
        End Get
        Set(value As Double)
            _Grundpreis5Prozent = value
            NotifyPropertyChanged("Grundpreis5Prozent")
        End Set
    End Property
    ''' <summary>
    ''' Independent percentage Double. It does not recompute Grundpreis6Euro.
    ''' </summary>
    Public Property Grundpreis6Prozent As Double
        Get
            Return _Grundpreis6Prozent
        End Get
        Set(value As Double)
            _Grundpreis6Prozent = value
            NotifyPropertyChanged("Grundpreis6Prozent")
        End Set
    End Property
    ''' <summary>
    ''' A name string, independent of Herstellernummer.
    ''' </summary>
    Public Property Hersteller As String
        Get
            Return _Hersteller
        End Get
        Set(value As String)
            _Hersteller = value
            NotifyPropertyChanged("Hersteller")
        End Set
    End Property
    ''' <summary>
    ''' An Integer accepted without restriction, independent of WEBExport.
    ''' </summary>
    Public Property ShopJN As Integer
        Get
            Return _ShopJN
        End Get
        Set(value As Integer)
            _ShopJN = value
            NotifyPropertyChanged("ShopJN")
        End Set
    End Property
    ''' <summary>
    ''' First of six pending sales-price Doubles, NeuerVK1 to NeuerVK6. None of them replaces a
    ''' current price when set.
    ''' </summary>
    Public Property NeuerVK1 As Double
        Get
            Return _NeuerVK1
        End Get
        Set(value As Double)
            _NeuerVK1 = value
            NotifyPropertyChanged("NeuerVK1")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double.
    ''' </summary>
    Public Property NeuerVK2 As Double
        Get
            Return _NeuerVK2
        End Get
        Set(value As Double)
            _NeuerVK2 = value
            NotifyPropertyChanged("NeuerVK2")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double.
    ''' </summary>
    Public Property NeuerVK3 As Double
        Get
            Return _NeuerVK3
        End Get
        Set(value As Double)
            _NeuerVK3 = value
            NotifyPropertyChanged("NeuerVK3")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double.
    ''' </summary>
    Public Property NeuerVK4 As Double
        Get
            Return _NeuerVK4
        End Get
        Set(value As Double)
            _NeuerVK4 = value
            NotifyPropertyChanged("NeuerVK4")
        End Set
    End Property
    ''' <summary>
    ''' Independent Double.
    ''' </summary>
    Public Property NeuerVK5 As Double
        Get
            Return _NeuerVK5
        End Get
        Set(value As Double)
            _NeuerVK5 = value
            NotifyPropertyChanged("NeuerVK5")
        End Set
    End Property
    ''' <summary>
    ''' Last of the six NeuerVK values.
    ''' </summary>
    Public Property NeuerVK6 As Double
        Get
            Return _NeuerVK6
        End Get
        Set(value As Double)
            _NeuerVK6 = value
            NotifyPropertyChanged("NeuerVK6")
        End Set
    End Property
    ''' <summary>
    ''' Date is a value type, so this can never be Nothing. Assigning Nothing stores Date.MinValue,
    ''' which is also its value before any assignment.
    ''' </summary>
    Public Property NeuerVKGueltigAb As Date
        Get
            Return _NeuerVKGueltigAb
        End Get
        Set(value As Date)
            _NeuerVKGueltigAb = value
            NotifyPropertyChanged("NeuerVKGueltigAb")
        End Set
    End Property
    ''' <summary>
    ''' A plain Integer with no range check.
    ''' </summary>
    Public Property EOL As Integer
        Get
            Return _EOL
        End Get
        Set(value As Integer)
            _EOL = value
            NotifyPropertyChanged("EOL")
        End Set
    End Property
    ''' <summary>
    ''' dblDurchschnittspreis and Durchschnittspreis (text) are separate fields, and neither setter
    ''' formats or parses the other.
    ''' </summary>
    Public Property dblDurchschnittspreis As Double
        Get
            Return _dblDurchschnittspreis
        End Get
        Set(value As Double)
            _dblDurchschnittspreis = value
            NotifyPropertyChanged("dblDurchschnittspreis")
        End Set
    End Property
    ''' <summary>
    ''' Text form, stored verbatim.
    ''' </summary>
    Public Property Durchschnittspreis As String
        Get
            Return _Durchschnittspreis
        End Get
        Set(value As String)
            _Durchschnittspreis = value
            NotifyPropertyChanged("Durchschnittspreis")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag, accepting any value.
    ''' </summary>
    Public Property PCSImportJN As Integer
        Get
            Return _PCSImportJN
        End Get
        Set(value As Integer)
            _PCSImportJN = value
            NotifyPropertyChanged("PCSImportJN")
        End Set
    End Property
    ''' <summary>
    ''' Stored as given. The setter does not check that the text is a well-formed address.
    ''' </summary>
    Public Property WWW As String
        Get
            Return _WWW
        End Get
        Set(value As String)
            _WWW = value
            NotifyPropertyChanged("WWW")
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so ranges or labels can be stored as well as numbers.
    ''' </summary>
    Public Property Katalogseite As String
        Get
            Return _Katalogseite
        End Get
        Set(value As String)
            _Katalogseite = value
            NotifyPropertyChanged("Katalogseite")
        End Set
    End Property
    ''' <summary>
    ''' A String stored without checks.
    ''' </summary>
    Public Property MKZ As String
        Get
            Return _MKZ
        End Get
        Set(value As String)
            _MKZ = value
            NotifyPropertyChanged("MKZ")
        End Set
    End Property
    ''' <summary>
    ''' No other setter touches TStamp, so it changes only when a caller assigns it, not when other
    ''' properties change. As a Date, it defaults to Date.MinValue.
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
    ''' Independent group text.
    ''' </summary>
    Public Property Warengruppe3 As String
        Get
            Return _Warengruppe3
        End Get
        Set(value As String)
            _Warengruppe3 = value
            NotifyPropertyChanged("Warengruppe3")
        End Set
    End Property
    ''' <summary>
    ''' Independent group text.
    ''' </summary>
    Public Property Warengruppe4 As String
        Get
            Return _Warengruppe4
        End Get
        Set(value As String)
            _Warengruppe4 = value
            NotifyPropertyChanged("Warengruppe4")
        End Set
    End Property
    ''' <summary>
    ''' Independent group text.
    ''' </summary>
    Public Property Warengruppe5 As String
        Get
            Return _Warengruppe5
        End Get
        Set(value As String)
            _Warengruppe5 = value
            NotifyPropertyChanged("Warengruppe5")
        End Set
    End Property
    ''' <summary>
    ''' PfadBilder through PfadBilder5, PfadURL and PfadBilderWAWI are plain strings. The setter
    ''' does not check that a path exists or is well formed.
    ''' </summary>
    Public Property PfadBilder As String
        Get
            Return _PfadBilder
        End Get
        Set(value As String)
            _PfadBilder = value
            NotifyPropertyChanged("PfadBilder")
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, not combined with any PfadBilder value.
    ''' </summary>
    Public Property PfadURL As String
        Get
            Return _PfadURL
        End Get
        Set(value As String)
            _PfadURL = value
            NotifyPropertyChanged("PfadURL")
        End Set
    End Property
    ''' <summary>
    ''' Independent path string.
    ''' </summary>
    Public Property PfadBilder2 As String
        Get
            Return _PfadBilder2
        End Get
        Set(value As String)
            _PfadBilder2 = value
            NotifyPropertyChanged("PfadBilder2")
        End Set
    End Property
    ''' <summary>
    ''' Independent path string.
    ''' </summary>
    Public Property PfadBilder3 As String
        Get
            Return _PfadBilder3
        End Get
        Set(value As String)
            _PfadBilder3 = value
            NotifyPropertyChanged("PfadBilder3")
        End Set
    End Property
    ''' <summary>
    ''' Independent path string.
    ''' </summary>
    Public Property PfadBilder4 As String
        Get
            Return _PfadBilder4
        End Get
        Set(value As String)
            _PfadBilder4 = value
            NotifyPropertyChanged("PfadBilder4")
        End Set
    End Property
    ''' <summary>
    ''' Last of the numbered image paths.
    ''' </summary>
    Public Property PfadBilder5 As String
        Get
            Return _PfadBilder5
        End Get
        Set(value As String)
            _PfadBilder5 = value
            NotifyPropertyChanged("PfadBilder5")
        End Set
    End Property
    ''' <summary>
    ''' PfadDownloadDatei1 and PfadDownloadDatei2 hold text only. No file is opened or checked here.
    ''' </summary>
    Public Property PfadDownloadDatei1 As String
        Get
            Return _PfadDownloadDatei1
        End Get
        Set(value As String)
            _PfadDownloadDatei1 = value
            NotifyPropertyChanged("PfadDownloadDatei1")
        End Set
    End Property
    ''' <summary>
    ''' Independent path string.
    ''' </summary>
    Public Property PfadDownloadDatei2 As String
        Get
            Return _PfadDownloadDatei2
        End Get
        Set(value As String)
            _PfadDownloadDatei2 = value
            NotifyPropertyChanged("PfadDownloadDatei2")
        End Set
    End Property
    ''' <summary>
    ''' A Long key that is not kept in sync with the Warengruppe text fields.
    ''' </summary>
    Public Property ArtikelWarengruppenID As Long
        Get
            Return _ArtikelWarengruppenID
        End Get
        Set(value As Long)
            _ArtikelWarengruppenID = value
            NotifyPropertyChanged("ArtikelWarengruppenID")
        End Set
    End Property
    ''' <summary>
    ''' KundenText01 to KundenText03 are three independent strings.
    ''' </summary>
    Public Property KundenText01 As String
        Get
            Return _KundenText01
        End Get
        Set(value As String)
            _KundenText01 = value
            NotifyPropertyChanged("KundenText01")
        End Set
    End Property
    ''' <summary>
    ''' Independent text.
    ''' </summary>
    Public Property KundenText02 As String
        Get
            Return _KundenText02
        End Get
        Set(value As String)
            _KundenText02 = value
            NotifyPropertyChanged("KundenText02")
        End Set
    End Property
    ''' <summary>
    ''' Independent text.
    ''' </summary>
    Public Property KundenText03 As String
        Get
            Return _KundenText03
        End Get
        Set(value As String)
            _KundenText03 = value
            NotifyPropertyChanged("KundenText03")
        End Set
    End Property
    ''' <summary>
    ''' A Long reference. The setter does not check that the value refers to anything.
    ''' </summary>
    Public Property HauptLieferant As Long
        Get
            Return _HauptLieferant
        End Get
        Set(value As Long)
            _HauptLieferant = value
            NotifyPropertyChanged("HauptLieferant")
        End Set
    End Property
    ''' <summary>
    ''' The identifier and the notification literal both contain "ä". The two must stay identical
    ''' character for character, and the source file's encoding must preserve it.
    ''' </summary>
    Public Property Kostenträger As String
        Get
            Return _Kostenträger
        End Get
        Set(value As String)
            _Kostenträger = value
            NotifyPropertyChanged("Kostenträger")
        End Set
    End Property
    ''' <summary>
    ''' A path string independent of the numbered PfadBilder fields.
    ''' </summary>
    Public Property PfadBilderWAWI As String
        Get
            Return _PfadBilderWAWI
        End Get
        Set(value As String)
            _PfadBilderWAWI = value
            NotifyPropertyChanged("PfadBilderWAWI")
        End Set
    End Property
    ''' <summary>
    ''' dblLIFO and dblFIFO are stored values, not calculated from the stock or purchase-price
    ''' fields.
    ''' </summary>
    Public Property dblLIFO As Double
        Get
            Return _dblLIFO
        End Get
        Set(value As Double)
            _dblLIFO = value
            NotifyPropertyChanged("dblLIFO")
        End Set
    End Property
    ''' <summary>
    ''' A scratch string that no other property reads.
    ''' </summary>
    Public Property TempText As String
        Get
            Return _TempText
        End Get
        Set(value As String)
            _TempText = value
            NotifyPropertyChanged("TempText")
        End Set
    End Property
    ''' <summary>
    ''' A Double weight, independent of the Long Gewicht. A value of 1.25 fits here but not there.
    ''' </summary>
    Public Property NettoGewicht As Double
        Get
            Return _NettoGewicht
        End Get
        Set(value As Double)
            _NettoGewicht = value
            NotifyPropertyChanged("NettoGewicht")
        End Set
    End Property
    ''' <summary>
    ''' Independent of NettoGewicht and the packaging weights.
    ''' </summary>
    Public Property EARGewicht As Double
        Get
            Return _EARGewicht
        End Get
        Set(value As Double)
            _EARGewicht = value
            NotifyPropertyChanged("EARGewicht")
        End Set
    End Property
    ''' <summary>
    ''' VerpGewichtPapier, VerpGewichtFolie and VerpGewichtMetall are three separate Doubles. No
    ''' total is computed from them.
    ''' </summary>
    Public Property VerpGewichtPapier As Double
        Get
            Return _VerpGewichtPapier
        End Get
        Set(value As Double)
            _VerpGewichtPapier = value
            NotifyPropertyChanged("VerpGewichtPapier")
        End Set
    End Property
    ''' <summary>
    ''' Independent packaging weight.
    ''' </summary>
    Public Property VerpGewichtFolie As Double
        Get
            Return _VerpGewichtFolie
        End Get
        Set(value As Double)
            _VerpGewichtFolie = value
            NotifyPropertyChanged("VerpGewichtFolie")
        End Set
    End Property
    ''' <summary>
    ''' Independent packaging weight.
    ''' </summary>
    Public Property VerpGewichtMetall As Double
        Get
            Return _VerpGewichtMetall
        End Get
        Set(value As Double)
            _VerpGewichtMetall = value
            NotifyPropertyChanged("VerpGewichtMetall")
        End Set
    End Property
    ''' <summary>
    ''' A separate field from SollBestand. Both exist and can differ.
    ''' </summary>
    Public Property dblBestandSoll As Double
        Get
            Return _dblBestandSoll
        End Get
        Set(value As Double)
            _dblBestandSoll = value
            NotifyPropertyChanged("dblBestandSoll")
        End Set
    End Property
    ''' <summary>
    ''' Stored value, independent of dblLIFO.
    ''' </summary>
    Public Property dblFIFO As Double
        Get
            Return _dblFIFO
        End Get
        Set(value As Double)
            _dblFIFO = value
            NotifyPropertyChanged("dblFIFO")
        End Set
    End Property
    ''' <summary>
    ''' Integer accepted without restriction.
    ''' </summary>
    Public Property TempJaNein As Integer
        Get
            Return _TempJaNein
        End Get
        Set(value As Integer)
            _TempJaNein = value
            NotifyPropertyChanged("TempJaNein")
        End Set
    End Property
    ''' <summary>
    ''' VK_CHF and VK_USD are kept as text. No conversion from any EUR price happens here.
    ''' </summary>
    Public Property VK_CHF As String
        Get
            Return _VK_CHF
        End Get
        Set(value As String)
            _VK_CHF = value
            NotifyPropertyChanged("VK_CHF")
        End Set
    End Property
    ''' <summary>
    ''' Text amount, stored verbatim.
    ''' </summary>
    Public Property VK_USD As String
        Get
            Return _VK_USD
        End Get
        Set(value As String)
            _VK_USD = value
            NotifyPropertyChanged("VK_USD")
        End Set
    End Property
    ''' <summary>
    ''' Endverbraucher_EUR, Endverbraucher_CHF and Endverbraucher_USD are three independent strings,
    ''' not derived from one another.
    ''' </summary>
    Public Property Endverbraucher_EUR As String
        Get
            Return _Endverbraucher_EUR
        End Get
        Set(value As String)
            _Endverbraucher_EUR = value
            NotifyPropertyChanged("Endverbraucher_EUR")
        End Set
    End Property
    ''' <summary>
    ''' Text amount, stored verbatim.
    ''' </summary>
    Public Property Endverbraucher_CHF As String
        Get
            Return _Endverbraucher_CHF
        End Get
        Set(value As String)
            _Endverbraucher_CHF = value
            NotifyPropertyChanged("Endverbraucher_CHF")
        End Set
    End Property
    ''' <summary>
    ''' Text amount, stored verbatim.
    ''' </summary>
    Public Property Endverbraucher_USD As String
        Get
            Return _Endverbraucher_USD
        End Get
        Set(value As String)
            _Endverbraucher_USD = value
            NotifyPropertyChanged("Endverbraucher_USD")
        End Set
    End Property
    ''' <summary>
    ''' A scratch string, independent of TempText and the other Temp fields.
    ''' </summary>
    Public Property TEMPBestLager As String
        Get
            Return _TEMPBestLager
        End Get
        Set(value As String)
            _TEMPBestLager = value
            NotifyPropertyChanged("TEMPBestLager")
        End Set
    End Property
    ''' <summary>
    ''' Free text, with no link to Artikelgruppe.
    ''' </summary>
    Public Property Zubehoergruppe As String
        Get
            Return _Zubehoergruppe
        End Get
        Set(value As String)
            _Zubehoergruppe = value
            NotifyPropertyChanged("Zubehoergruppe")
        End Set
    End Property
    ''' <summary>
    ''' A stored Double. It is not recalculated from any history here.
    ''' </summary>
    Public Property dblMittlerer24Mon As Double
        Get
            Return _dblMittlerer24Mon
        End Get
        Set(value As Double)
            _dblMittlerer24Mon = value
            NotifyPropertyChanged("dblMittlerer24Mon")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag, accepting any value. Its lowercase name is repeated exactly in the literal.
    ''' </summary>
    Public Property intrahandel_export_jn As Integer
        Get
            Return _intrahandel_export_jn
        End Get
        Set(value As Integer)
            _intrahandel_export_jn = value
            NotifyPropertyChanged("intrahandel_export_jn")
        End Set
    End Property
    ''' <summary>
    ''' Free text, independent of EARGewicht.
    ''' </summary>
    Public Property EARKategorie As String
        Get
            Return _EARKategorie
        End Get
        Set(value As String)
            _EARKategorie = value
            NotifyPropertyChanged("EARKategorie")
        End Set
    End Property
    ''' <summary>
    ''' Typed String, so a rate like "0,8" or "80 %" is kept as text. The "ü" must match in the
    ''' identifier and in the literal.
    ''' </summary>
    Public Property EARRücklaufquote As String
        Get
            Return _EARRücklaufquote
        End Get
        Set(value As String)
            _EARRücklaufquote = value
            NotifyPropertyChanged("EARRücklaufquote")
        End Set
    End Property



#End Region

End Class
