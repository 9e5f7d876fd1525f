Option Explicit On


Partial Public Class adressen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Every property here follows one pattern: write the backing field, then raise a
    ''' property-changed notification through the base class, naming the property in a string
    ''' literal. The literal must match the property name exactly, or bindings listening for
    ''' that name stop refreshing, and the compiler does not catch a mismatch after a rename.
    ''' </summary>
    Public Property SonstigesDatum02() As Date
        Get
            ' The getter only returns the stored field, so reading any property here never raises
            ' a notification and never changes state; only the setters have side effects.
            Return _SonstigesDatum02
        End Get
        Set(value As Date)
            ' The field is written before the notification so that a handler reading
            ' SonstigesDatum02 during the event already sees the new value. Swapping the two
            ' lines would hand listeners the old value.
            _SonstigesDatum02 = value
            ' The setter does not check whether the value actually changed. Assigning the
            ' current value again still raises the event, and every listener runs again.
            NotifyPropertyChanged("SonstigesDatum02")
        End Set
    End Property

    ''' <summary>
    ''' A Date property cannot hold Nothing: a caller passing Nothing stores Date.MinValue, which a
    ''' bound view shows as a real date rather than as an empty field.
    ''' </summary>
    Public Property SonstigesDatum03() As Date
        Get
            Return _SonstigesDatum03
        End Get
        Set(value As Date)
            ' The value is stored exactly as given, including its time of day and Kind, so two
            ' values on the same day but with different times compare unequal and display
            ' differently.
            _SonstigesDatum03 = value
            NotifyPropertyChanged("SonstigesDatum03")
        End Set
    End Property

    Public Property SonstigesDatum04() As Date
        Get
            Return _SonstigesDatum04
        End Get
        Set(value As Date)
            _SonstigesDatum04 = value
            NotifyPropertyChanged("SonstigesDatum04")
        End Set
    End Property

    Public Property SonstigesDatum05() As Date
        Get
            Return _SonstigesDatum05
        End Get
        Set(value As Date)
            _SonstigesDatum05 = value
            NotifyPropertyChanged("SonstigesDatum05")
        End Set
    End Property

    ''' <summary>
    ''' Strings are stored without trimming, length checks or null replacement; Nothing and an empty
    ''' string stay distinct values, and the notification fires for either.
    ''' </summary>
    Public Property Niederlassung() As String
        Get
            Return _Niederlassung
        End Get
        Set(value As String)
            _Niederlassung = value
            NotifyPropertyChanged("Niederlassung")
        End Set
    End Property

    ''' <summary>
    ''' Double setters accept NaN and positive or negative infinity as well as ordinary numbers and
    ''' store them unchanged, so code that does arithmetic with these values must be ready for them.
    ''' </summary>
    Public Property SonstigesDBL01() As Double
        Get
            Return _SonstigesDBL01
        End Get
        Set(value As Double)
            _SonstigesDBL01 = value
            NotifyPropertyChanged("SonstigesDBL01")
        End Set
    End Property

    Public Property SonstigesDBL02() As Double
        Get
            Return _SonstigesDBL02
        End Get
        Set(value As Double)
            _SonstigesDBL02 = value
            NotifyPropertyChanged("SonstigesDBL02")
        End Set
    End Property

    Public Property SonstigesDBL03() As Double
        Get
            Return _SonstigesDBL03
        End Get
        Set(value As Double)
            _SonstigesDBL03 = value
            NotifyPropertyChanged("SonstigesDBL03")
        End Set
    End Property

    Public Property SonstigesDBL04() As Double
        Get
            Return _SonstigesDBL04
        End Get
        Set(value As Double)
            _SonstigesDBL04 = value
            NotifyPropertyChanged("SonstigesDBL04")
        End Set
    End Property

    Public Property altatecKundeJN() As Integer
        Get
            Return _altatecKundeJN
        End Get
        Set(value As Integer)
            ' No range is enforced here: 2, -1 or any other Integer is stored and announced just
            ' like 0 or 1, so readers of this property should not assume only two values can
            ' occur.
            _altatecKundeJN = value
            NotifyPropertyChanged("altatecKundeJN")
        End Set
    End Property

    Public Property altatecKundeJNaktiv() As Integer
        Get
            Return _altatecKundeJNaktiv
        End Get
        Set(value As Integer)
            _altatecKundeJNaktiv = value
            NotifyPropertyChanged("altatecKundeJNaktiv")
        End Set
    End Property

    Public Property emiswebKundeJN() As Integer
        Get
            Return _emiswebKundeJN
        End Get
        Set(value As Integer)
            _emiswebKundeJN = value
            NotifyPropertyChanged("emiswebKundeJN")
        End Set
    End Property

    ''' <summary>
    ''' Long setters enforce no lower bound, so a negative count such as -3 is stored and announced
    ''' like any other number.
    ''' </summary>
    Public Property LizenzenCRM() As Long
        Get
            Return _LizenzenCRM
        End Get
        Set(value As Long)
            ' When a Double reaches this Long setter through Visual Basic's implicit conversion,
            ' it is rounded to even before the setter runs: 2.5 becomes 2 and 3.5 becomes 4, and
            ' the fraction is lost.
            _LizenzenCRM = value
            NotifyPropertyChanged("LizenzenCRM")
        End Set
    End Property

    Public Property LizenzenERP() As Long
        Get
            Return _LizenzenERP
        End Get
        Set(value As Long)
            _LizenzenERP = value
            NotifyPropertyChanged("LizenzenERP")
        End Set
    End Property

    Public Property LizenzenMT() As Long
        Get
            Return _LizenzenMT
        End Get
        Set(value As Long)
            _LizenzenMT = value
            NotifyPropertyChanged("LizenzenMT")
        End Set
    End Property

    Public Property LizenzenWEB() As Long
        Get
            Return _LizenzenWEB
        End Get
        Set(value As Long)
            _LizenzenWEB = value
            NotifyPropertyChanged("LizenzenWEB")
        End Set
    End Property

    Public Property LizenzenShop() As Long
        Get
            Return _LizenzenShop
        End Get
        Set(value As Long)
            _LizenzenShop = value
            NotifyPropertyChanged("LizenzenShop")
        End Set
    End Property

    Public Property LizenzenOulSync() As Long
        Get
            Return _LizenzenOulSync
        End Get
        Set(value As Long)
            _LizenzenOulSync = value
            NotifyPropertyChanged("LizenzenOulSync")
        End Set
    End Property

    Public Property LizenzenZeiterfassung() As Long
        Get
            Return _LizenzenZeiterfassung
        End Get
        Set(value As Long)
            _LizenzenZeiterfassung = value
            NotifyPropertyChanged("LizenzenZeiterfassung")
        End Set
    End Property

    ''' <summary>
    ''' When a Long is implicitly narrowed to this Integer parameter, a value outside the Integer
    ''' range, such as 3000000000, raises an OverflowException before the setter body runs, so
    ''' neither the field nor any listener is touched.
    ''' </summary>
    Public Property WVJN() As Integer
        Get
            Return _WVJN
        End Get
        Set(value As Integer)
            _WVJN = value
            NotifyPropertyChanged("WVJN")
        End Set
    End Property

    Public Property WVZusatzJN() As Integer
        Get
            Return _WVZusatzJN
        End Get
        Set(value As Integer)
            _WVZusatzJN = value
            NotifyPropertyChanged("WVZusatzJN")
        End Set
    End Property

    Public Property WVPremiumJN() As Integer
        Get
            Return _WVPremiumJN
        End Get
        Set(value As Integer)
            _WVPremiumJN = value
            NotifyPropertyChanged("WVPremiumJN")
        End Set
    End Property

    Public Property WVGekuendigtJN() As Integer
        Get
            Return _WVGekuendigtJN
        End Get
        Set(value As Integer)
            _WVGekuendigtJN = value
            NotifyPropertyChanged("WVGekuendigtJN")
        End Set
    End Property

    Public Property ReferenzJN() As Integer
        Get
            Return _ReferenzJN
        End Get
        Set(value As Integer)
            _ReferenzJN = value
            NotifyPropertyChanged("ReferenzJN")
        End Set
    End Property

    Public Property VPartnerJN() As Integer
        Get
            Return _VPartnerJN
        End Get
        Set(value As Integer)
            _VPartnerJN = value
            NotifyPropertyChanged("VPartnerJN")
        End Set
    End Property

    Public Property altatec_UpdateJN() As Integer
        Get
            Return _altatec_UpdateJN
        End Get
        Set(value As Integer)
            _altatec_UpdateJN = value
            NotifyPropertyChanged("altatec_UpdateJN")
        End Set
    End Property

    Public Property LizenzBem() As String
        Get
            Return _LizenzBem
        End Get
        Set(value As String)
            _LizenzBem = value
            NotifyPropertyChanged("LizenzBem")
        End Set
    End Property

    Public Property WVZusatz() As String
        Get
            Return _WVZusatz
        End Get
        Set(value As String)
            _WVZusatz = value
            NotifyPropertyChanged("WVZusatz")
        End Set
    End Property

    ''' <summary>
    ''' None of the other setters here write this property, so a change to any other property leaves
    ''' its value as it was; it changes only when a caller sets it directly.
    ''' </summary>
    Public Property HasChanged() As Long
        Get
            Return _HasChanged
        End Get
        Set(value As Long)
            _HasChanged = value
            ' Writing HasChanged raises its own notification, even when the value is unchanged, so
            ' a PropertyChanged handler that sets HasChanged on every change is re-entered with
            ' the name "HasChanged" and must skip that name to avoid endless recursion.
            NotifyPropertyChanged("HasChanged")
        End Set
    End Property

    Public Property SonstigesJN11() As Integer
        Get
            Return _SonstigesJN11
        End Get
        Set(value As Integer)
            _SonstigesJN11 = value
            NotifyPropertyChanged("SonstigesJN11")
        End Set
    End Property

    ''' <summary>
    ''' Neither minimum-value setter looks at the other, so dblMindestBestellWert may be set above
    ''' or below dblMindestverkaufsWert, and a zero or negative amount is stored as is.
    ''' </summary>
    Public Property dblMindestBestellWert() As Double
        Get
            Return _dblMindestBestellWert
        End Get
        Set(value As Double)
            _dblMindestBestellWert = value
            NotifyPropertyChanged("dblMindestBestellWert")
        End Set
    End Property

    Public Property dblMindestverkaufsWert() As Double
        Get
            Return _dblMindestverkaufsWert
        End Get
        Set(value As Double)
            _dblMindestverkaufsWert = value
            NotifyPropertyChanged("dblMindestverkaufsWert")
        End Set
    End Property

    Public Property SonstigesText11() As String
        Get
            Return _SonstigesText11
        End Get
        Set(value As String)
            _SonstigesText11 = value
            NotifyPropertyChanged("SonstigesText11")
        End Set
    End Property

    Public Property UPSKdNr() As String
        Get
            Return _UPSKdNr
        End Get
        Set(value As String)
            ' The text is stored as typed with no format check, so leading spaces or lower-case
            ' letters reach the field unchanged.
            _UPSKdNr = value
            NotifyPropertyChanged("UPSKdNr")
        End Set
    End Property

    Public Property UPSQVNEmail() As String
        Get
            Return _UPSQVNEmail
        End Get
        Set(value As String)
            ' No address format is checked, so any string, including Nothing or one without an at
            ' sign, is stored and announced.
            _UPSQVNEmail = value
            NotifyPropertyChanged("UPSQVNEmail")
        End Set
    End Property

    Public Property LetzteGN() As Date
        Get
            Return _LetzteGN
        End Get
        Set(value As Date)
            ' Like the other Date setters, this one keeps the exact value passed, so a caller that
            ' wants only the day must strip the time itself, for example by passing value.Date.
            _LetzteGN = value
            NotifyPropertyChanged("LetzteGN")
        End Set
    End Property

    Public Property SonstigesText12() As String
        Get
            Return _SonstigesText12
        End Get
        Set(value As String)
            _SonstigesText12 = value
            NotifyPropertyChanged("SonstigesText12")
        End Set
    End Property
End Class
