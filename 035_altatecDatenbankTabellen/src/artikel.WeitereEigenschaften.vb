' Adds further article attributes to the partial artikel entity as read/write properties that
' raise change notifications. Every property follows the same two-step pattern: the getter returns
' the matching underscore-prefixed field, and the setter writes that field and then calls
' NotifyPropertyChanged with the property's name as a string literal. No property validates,
' converts or compares its value, so whatever a caller assigns is stored and announced. No
' property reads or writes another, so none depend on each other or on the order in which they are
' set.
Partial Public Class artikel
    Inherits altatec.MVVM.EntitieBase

#Region "Attribute"

#End Region

#Region "Eigenschaften"


    ''' <summary>
    ''' The setter stores the value before it notifies. A listener that reads EARLebensdauer while
    ''' handling the notification therefore already sees the new value. Swapping the two lines would
    ''' hand handlers the old value.
    ''' </summary>
    Public Property EARLebensdauer As String
        Get
            Return _EARLebensdauer
        End Get
        Set(value As String)
            _EARLebensdauer = value
            ' The literal must match the property name exactly, because listeners identify the
            ' changed property by this text. A rename that misses the string leaves bound views
            ' stale without any compiler error. The notification is raised on every assignment,
            ' even when the value is unchanged.
            NotifyPropertyChanged("EARLebensdauer")
        End Set
    End Property
    ''' <summary>
    ''' Any Double is stored as given, including negative values, zero and NaN. No rounding or range
    ''' check happens here.
    ''' </summary>
    Public Property EAREntsorgungskosten As Double
        Get
            Return _EAREntsorgungskosten
        End Get
        Set(value As Double)
            _EAREntsorgungskosten = value
            NotifyPropertyChanged("EAREntsorgungskosten")
        End Set
    End Property
    ''' <summary>
    ''' This is a plain Integer with no range check, so 0, 1 or any other integer is stored and
    ''' reported unchanged. Callers must agree among themselves which values are meaningful.
    ''' </summary>
    Public Property EARArtikelJN As Integer
        Get
            Return _EARArtikelJN
        End Get
        Set(value As Integer)
            _EARArtikelJN = value
            NotifyPropertyChanged("EARArtikelJN")
        End Set
    End Property

    ''' <summary>
    ''' A String property accepts Nothing and the empty string alike. Either one is stored, and a
    ''' notification is still raised.
    ''' </summary>
    Public Property Notiz As String
        Get
            Return _Notiz
        End Get
        Set(value As String)
            _Notiz = value
            NotifyPropertyChanged("Notiz")
        End Set
    End Property
    Public Property SonderartikelJN As Integer
        Get
            Return _SonderartikelJN
        End Get
        Set(value As Integer)
            _SonderartikelJN = value
            NotifyPropertyChanged("SonderartikelJN")
        End Set
    End Property
    ''' <summary>
    ''' The template text is kept verbatim. Nothing in this class parses or checks it.
    ''' </summary>
    Public Property AttributeTemplate As String
        Get
            Return _AttributeTemplate
        End Get
        Set(value As String)
            _AttributeTemplate = value
            NotifyPropertyChanged("AttributeTemplate")
        End Set
    End Property
    ''' <summary>
    ''' This is stored as raw text, separately from AttributeTemplate. Setting one never touches the
    ''' other.
    ''' </summary>
    Public Property HTMLTemplate As String
        Get
            Return _HTMLTemplate
        End Get
        Set(value As String)
            _HTMLTemplate = value
            NotifyPropertyChanged("HTMLTemplate")
        End Set
    End Property
    ''' <summary>
    ''' LagerJN is an Integer like the other JN properties and has no range limits.
    ''' </summary>
    Public Property LagerJN As Integer
        Get
            Return _LagerJN
        End Get
        Set(value As Integer)
            _LagerJN = value
            NotifyPropertyChanged("LagerJN")
        End Set
    End Property

    ''' <summary>
    ''' Preisliste6 through Preisliste20 are fifteen Long properties with the same shape. Each name
    ''' appears both in the declaration and in its notification string. When copying a block to add
    ''' another number, change both, or the new property will announce a sibling's name.
    ''' </summary>
    Public Property Preisliste6 As Long
        Get
            Return _Preisliste6
        End Get
        Set(value As Long)
            _Preisliste6 = value
            NotifyPropertyChanged("Preisliste6")
        End Set
    End Property
    Public Property Preisliste7 As Long
        Get
            Return _Preisliste7
        End Get
        Set(value As Long)
            _Preisliste7 = value
            NotifyPropertyChanged("Preisliste7")
        End Set
    End Property
    Public Property Preisliste8 As Long
        Get
            Return _Preisliste8
        End Get
        Set(value As Long)
            _Preisliste8 = value
            NotifyPropertyChanged("Preisliste8")
        End Set
    End Property
    Public Property Preisliste9 As Long
        Get
            Return _Preisliste9
        End Get
        Set(value As Long)
            _Preisliste9 = value
            NotifyPropertyChanged("Preisliste9")
        End Set
    End Property
    Public Property Preisliste10 As Long
        Get
            Return _Preisliste10
        End Get
        Set(value As Long)
            _Preisliste10 = value
            NotifyPropertyChanged("Preisliste10")
        End Set
    End Property
    Public Property Preisliste11 As Long
        Get
            Return _Preisliste11
        End Get
        Set(value As Long)
            _Preisliste11 = value
            NotifyPropertyChanged("Preisliste11")
        End Set
    End Property
    Public Property Preisliste12 As Long
        Get
            Return _Preisliste12
        End Get
        Set(value As Long)
            _Preisliste12 = value
            NotifyPropertyChanged("Preisliste12")
        End Set
    End Property
    Public Property Preisliste13 As Long
        Get
            Return _Preisliste13
        End Get
        Set(value As Long)
            _Preisliste13 = value
            NotifyPropertyChanged("Preisliste13")
        End Set
    End Property
    Public Property Preisliste14 As Long
        Get
            Return _Preisliste14
        End Get
        Set(value As Long)
            _Preisliste14 = value
            NotifyPropertyChanged("Preisliste14")
        End Set
    End Property
    Public Property Preisliste15 As Long
        Get
            Return _Preisliste15
        End Get
        Set(value As Long)
            _Preisliste15 = value
            NotifyPropertyChanged("Preisliste15")
        End Set
    End Property
    Public Property Preisliste16 As Long
        Get
            Return _Preisliste16
        End Get
        Set(value As Long)
            _Preisliste16 = value
            NotifyPropertyChanged("Preisliste16")
        End Set
    End Property
    Public Property Preisliste17 As Long
        Get
            Return _Preisliste17
        End Get
        Set(value As Long)
            _Preisliste17 = value
            NotifyPropertyChanged("Preisliste17")
        End Set
    End Property
    Public Property Preisliste18 As Long
        Get
            Return _Preisliste18
        End Get
        Set(value As Long)
            _Preisliste18 = value
            NotifyPropertyChanged("Preisliste18")
        End Set
    End Property
    Public Property Preisliste19 As Long
        Get
            Return _Preisliste19
        End Get
        Set(value As Long)
            _Preisliste19 = value
            NotifyPropertyChanged("Preisliste19")
        End Set
    End Property
    Public Property Preisliste20 As Long
        Get
            Return _Preisliste20
        End Get
        Set(value As Long)
            _Preisliste20 = value
            NotifyPropertyChanged("Preisliste20")
        End Set
    End Property

    ''' <summary>
    ''' The dbl-prefixed values are ordinary Doubles. No computation in this class combines them
    ''' with prices or quantities.
    ''' </summary>
    Public Property dblLegierungszuschlag As Double
        Get
            Return _dblLegierungszuschlag
        End Get
        Set(value As Double)
            _dblLegierungszuschlag = value
            NotifyPropertyChanged("dblLegierungszuschlag")
        End Set
    End Property
    ''' <summary>
    ''' dblMindermengenzuschlag is stored exactly as assigned, with no minimum or maximum enforced.
    ''' </summary>
    Public Property dblMindermengenzuschlag As Double
        Get
            Return _dblMindermengenzuschlag
        End Get
        Set(value As Double)
            _dblMindermengenzuschlag = value
            NotifyPropertyChanged("dblMindermengenzuschlag")
        End Set
    End Property
    Public Property WartungspflichtJN As Integer
        Get
            Return _WartungspflichtJN
        End Get
        Set(value As Integer)
            _WartungspflichtJN = value
            NotifyPropertyChanged("WartungspflichtJN")
        End Set
    End Property
    ''' <summary>
    ''' ProfilZylinderLaenge is a Double with no unit conversion or range check applied.
    ''' </summary>
    Public Property ProfilZylinderLaenge As Double
        Get
            Return _ProfilZylinderLaenge
        End Get
        Set(value As Double)
            _ProfilZylinderLaenge = value
            NotifyPropertyChanged("ProfilZylinderLaenge")
        End Set
    End Property

    ''' <summary>
    ''' Endverbraucher_KD1 through Endverbraucher_KD6 are six independent String properties. Setting
    ''' one never clears or shifts the others.
    ''' </summary>
    Public Property Endverbraucher_KD1 As String
        Get
            Return _Endverbraucher_KD1
        End Get
        Set(value As String)
            _Endverbraucher_KD1 = value
            NotifyPropertyChanged("Endverbraucher_KD1")
        End Set
    End Property
    Public Property Endverbraucher_KD2 As String
        Get
            Return _Endverbraucher_KD2
        End Get
        Set(value As String)
            _Endverbraucher_KD2 = value
            NotifyPropertyChanged("Endverbraucher_KD2")
        End Set
    End Property
    Public Property Endverbraucher_KD3 As String
        Get
            Return _Endverbraucher_KD3
        End Get
        Set(value As String)
            _Endverbraucher_KD3 = value
            NotifyPropertyChanged("Endverbraucher_KD3")
        End Set
    End Property
    Public Property Endverbraucher_KD4 As String
        Get
            Return _Endverbraucher_KD4
        End Get
        Set(value As String)
            _Endverbraucher_KD4 = value
            NotifyPropertyChanged("Endverbraucher_KD4")
        End Set
    End Property
    Public Property Endverbraucher_KD5 As String
        Get
            Return _Endverbraucher_KD5
        End Get
        Set(value As String)
            _Endverbraucher_KD5 = value
            NotifyPropertyChanged("Endverbraucher_KD5")
        End Set
    End Property
    Public Property Endverbraucher_KD6 As String
        Get
            Return _Endverbraucher_KD6
        End Get
        Set(value As String)
            _Endverbraucher_KD6 = value
            NotifyPropertyChanged("Endverbraucher_KD6")
        End Set
    End Property
    ''' <summary>
    ''' The notification string repeats the property's spelling, DurchschittVerkaufMenge. Correcting
    ''' that spelling means changing the property, the string and every binding that refers to it
    ''' together.
    ''' </summary>
    Public Property DurchschittVerkaufMenge As Double
        Get
            Return _DurchschittVerkaufMenge
        End Get
        Set(value As Double)
            _DurchschittVerkaufMenge = value
            NotifyPropertyChanged("DurchschittVerkaufMenge")
        End Set
    End Property
    ''' <summary>
    ''' Reichweite is stored as assigned. It is not derived here from DurchschittVerkaufMenge or any
    ''' other property, so callers must keep the two consistent themselves.
    ''' </summary>
    Public Property Reichweite As Double
        Get
            Return _Reichweite
        End Get
        Set(value As Double)
            _Reichweite = value
            NotifyPropertyChanged("Reichweite")
        End Set
    End Property


    ''' <summary>
    ''' This is a Long, like the Preisliste properties. The value is kept and reported without any
    ''' lookup.
    ''' </summary>
    Public Property VariantenUeberschrift1 As Long
        Get
            Return _VariantenUeberschrift1
        End Get
        Set(value As Long)
            _VariantenUeberschrift1 = value
            NotifyPropertyChanged("VariantenUeberschrift1")
        End Set
    End Property

    ''' <summary>
    ''' VariantenUeberschrift2 is independent of VariantenUeberschrift1, and no ordering between the
    ''' two is enforced.
    ''' </summary>
    Public Property VariantenUeberschrift2 As Long
        Get
            Return _VariantenUeberschrift2
        End Get
        Set(value As Long)
            _VariantenUeberschrift2 = value
            NotifyPropertyChanged("VariantenUeberschrift2")
        End Set
    End Property

    ''' <summary>
    ''' The short and long texts are separate strings. No length limit, and no relation between the
    ''' two, is enforced here.
    ''' </summary>
    Public Property AusschreibungsTextKurz As String
        Get
            Return _AusschreibungsTextKurz
        End Get
        Set(value As String)
            _AusschreibungsTextKurz = value
            NotifyPropertyChanged("AusschreibungsTextKurz")
        End Set
    End Property
    Public Property AusschreibungsTextLang As String
        Get
            Return _AusschreibungsTextLang
        End Get
        Set(value As String)
            _AusschreibungsTextLang = value
            NotifyPropertyChanged("AusschreibungsTextLang")
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so assigning Nothing in Visual Basic stores the default Date rather
    ''' than a null. Readers cannot tell "never set" from that default.
    ''' </summary>
    Public Property LetzteInventur As Date
        Get
            Return _LetzteInventur
        End Get
        Set(value As Date)
            _LetzteInventur = value
            ' This is the last notification in the class. It follows the same store-then-notify
            ' order as all the others.
            NotifyPropertyChanged("LetzteInventur")
        End Set
    End Property

#End Region

End Class
