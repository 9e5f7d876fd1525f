Imports brinoFen.Database.Attributes

#Region " NameSpaces "
Namespace Entities
#End Region

    ''' <summary>
    ''' Every property in this class follows one pattern. The getter, the setter, the Column
    ''' attribute and the OnPropertyChanged call all use the same literal string, and it equals the
    ''' property name. Renaming a property or column means changing all four together. If only some
    ''' are changed, bound views stop updating, or reads use a different key than writes.
    ''' </summary>
    <Table("ticket")>
    Public Class Ticket
        Inherits EntityBase

        ''' <summary>
        ''' Nummer is the only column whose attribute passes True as the second argument. Every
        ''' other column in this class passes False.
        ''' </summary>
        <Column("Nummer", True)>
        Property Nummer As Long
            Get
                ' The getter names Of Long and the setter hands SetValue a Long, so reads and
                ' writes agree on the type. Changing Nummer to another numeric type means changing
                ' this type argument as well as the property and parameter types.
                Return Me.GetValue(Of Long)("Nummer")
            End Get
            Set(ByVal value As Long)
                ' The value is stored before the change is announced, so a handler that reads
                ' Nummer during the notification already sees the new number. Every setter below
                ' keeps this order; swapping the two lines would hand listeners the old value.
                Me.SetValue("Nummer", value)
                ' The setter does not compare the new value with the current one first, so
                ' assigning the same number again still reaches OnPropertyChanged.
                Me.OnPropertyChanged("Nummer")
            End Set
        End Property

        ''' <summary>
        ''' ALTATECNummer is a Long that is stored as a Long, like Nummer and QuellNummer. UserID
        ''' and AuftragsNummer differ: they are exposed as Long but narrowed to Integer on write.
        ''' </summary>
        <Column("ALTATECNummer", False)>
        Property ALTATECNummer As Long
            Get
                Return Me.GetValue(Of Long)("ALTATECNummer")
            End Get
            Set(ByVal value As Long)
                ' No conversion happens on this path, so any Long from -9,223,372,036,854,775,808
                ' to 9,223,372,036,854,775,807 is stored as given.
                Me.SetValue("ALTATECNummer", value)
                Me.OnPropertyChanged("ALTATECNummer")
            End Set
        End Property

        ''' <summary>
        ''' FB, ASP, EMail, Fax and TEL are plain String columns. Their setters do no format check,
        ''' so any text, an empty string or Nothing goes straight to SetValue.
        ''' </summary>
        <Column("FB", False)>
        Property FB As String
            Get
                Return Me.GetValue(Of String)("FB")
            End Get
            Set(ByVal value As String)
                Me.SetValue("FB", value)
                Me.OnPropertyChanged("FB")
            End Set
        End Property

        <Column("ASP", False)>
        Property ASP As String
            Get
                Return Me.GetValue(Of String)("ASP")
            End Get
            Set(ByVal value As String)
                Me.SetValue("ASP", value)
                Me.OnPropertyChanged("ASP")
            End Set
        End Property

        <Column("EMail", False)>
        Property EMail As String
            Get
                Return Me.GetValue(Of String)("EMail")
            End Get
            Set(ByVal value As String)
                ' The address is stored without trimming or validation. A value typed with
                ' surrounding spaces, or without an at sign, is kept exactly as received.
                Me.SetValue("EMail", value)
                Me.OnPropertyChanged("EMail")
            End Set
        End Property

        <Column("Fax", False)>
        Property Fax As String
            Get
                Return Me.GetValue(Of String)("Fax")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Fax", value)
                Me.OnPropertyChanged("Fax")
            End Set
        End Property

        ''' <summary>
        ''' TEL and Mobiltelefon are separate String columns with separate keys, and each setter
        ''' notifies only its own name. Filling one never fills the other.
        ''' </summary>
        <Column("TEL", False)>
        Property TEL As String
            Get
                Return Me.GetValue(Of String)("TEL")
            End Get
            Set(ByVal value As String)
                Me.SetValue("TEL", value)
                Me.OnPropertyChanged("TEL")
            End Set
        End Property

        ''' <summary>
        ''' Meldung and Loesung both hold free text under their own keys. Setting Loesung does not
        ''' touch Meldung, and it changes no other column such as Abgeschlossen or Status.
        ''' </summary>
        <Column("Meldung", False)>
        Property Meldung As String
            Get
                Return Me.GetValue(Of String)("Meldung")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Meldung", value)
                Me.OnPropertyChanged("Meldung")
            End Set
        End Property

        <Column("Loesung", False)>
        Property Loesung As String
            Get
                Return Me.GetValue(Of String)("Loesung")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Loesung", value)
                Me.OnPropertyChanged("Loesung")
            End Set
        End Property

        ''' <summary>
        ''' Angelegt_Von and Angelegt_Am are not filled automatically. Each stores only what a
        ''' caller assigns, so code that creates a ticket must set both itself.
        ''' </summary>
        <Column("Angelegt_Von", False)>
        Property Angelegt_Von As String
            Get
                Return Me.GetValue(Of String)("Angelegt_Von")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Angelegt_Von", value)
                Me.OnPropertyChanged("Angelegt_Von")
            End Set
        End Property

        ''' <summary>
        ''' Date is a structure, so this property always yields a Date value and can never report a
        ''' missing date as Nothing. This holds for every Date property in the class: Geaendert_Am,
        ''' TStamp, Bestellt_am, Termin_am, Abgeschlossen_AM, AbschlussTermin, AnzeigenAb and
        ''' BearbeitungsTermin.
        ''' </summary>
        <Column("Angelegt_Am", False)>
        Property Angelegt_Am As Date
            Get
                Return Me.GetValue(Of Date)("Angelegt_Am")
            End Get
            Set(ByVal value As Date)
                ' A Date carries both the date and the time of day, and the setter stores the
                ' value as received. A time such as 14:30 is therefore kept and not cut back to
                ' midnight.
                Me.SetValue("Angelegt_Am", value)
                Me.OnPropertyChanged("Angelegt_Am")
            End Set
        End Property

        <Column("Geaendert_Von", False)>
        Property Geaendert_Von As String
            Get
                Return Me.GetValue(Of String)("Geaendert_Von")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Geaendert_Von", value)
                Me.OnPropertyChanged("Geaendert_Von")
            End Set
        End Property

        ''' <summary>
        ''' Geaendert_Am is not updated when another property of this class changes, because every
        ''' setter writes only its own key. Callers that track edits must assign Geaendert_Von and
        ''' Geaendert_Am themselves.
        ''' </summary>
        <Column("Geaendert_Am", False)>
        Property Geaendert_Am As Date
            Get
                Return Me.GetValue(Of Date)("Geaendert_Am")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("Geaendert_Am", value)
                Me.OnPropertyChanged("Geaendert_Am")
            End Set
        End Property

        ''' <summary>
        ''' Modul is free text with no lookup against a list of allowed values in this setter.
        ''' </summary>
        <Column("Modul", False)>
        Property Modul As String
            Get
                Return Me.GetValue(Of String)("Modul")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Modul", value)
                Me.OnPropertyChanged("Modul")
            End Set
        End Property

        ''' <summary>
        ''' Abgeschlossen, Abgeschlossen_VON and Abgeschlossen_AM are three independent columns.
        ''' Setting this flag to True fills in neither of the other two.
        ''' </summary>
        <Column("Abgeschlossen", False)>
        Property Abgeschlossen As Boolean
            Get
                Return Me.GetValue(Of Boolean)("Abgeschlossen")
            End Get
            Set(ByVal value As Boolean)
                ' Each assignment raises its own notification. Closing a ticket by setting
                ' Abgeschlossen, Abgeschlossen_VON and Abgeschlossen_AM therefore produces three
                ' separate notifications, in the order the properties are assigned.
                Me.SetValue("Abgeschlossen", value)
                Me.OnPropertyChanged("Abgeschlossen")
            End Set
        End Property

        ''' <summary>
        ''' Status is text and is not linked to Abgeschlossen here. Changing one leaves the other as
        ''' it was, so callers keep them consistent.
        ''' </summary>
        <Column("Status", False)>
        Property Status As String
            Get
                Return Me.GetValue(Of String)("Status")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Status", value)
                Me.OnPropertyChanged("Status")
            End Set
        End Property

        ''' <summary>
        ''' Bearbeiter and Verantwortlicher are separate String columns. Assigning one does not
        ''' change the other.
        ''' </summary>
        <Column("Bearbeiter", False)>
        Property Bearbeiter As String
            Get
                Return Me.GetValue(Of String)("Bearbeiter")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Bearbeiter", value)
                Me.OnPropertyChanged("Bearbeiter")
            End Set
        End Property

        ''' <summary>
        ''' ASPNummer is stored as a Long under its own key and is independent of the String column
        ''' ASP. Neither setter updates the other.
        ''' </summary>
        <Column("ASPNummer", False)>
        Property ASPNummer As Long
            Get
                Return Me.GetValue(Of Long)("ASPNummer")
            End Get
            Set(ByVal value As Long)
                Me.SetValue("ASPNummer", value)
                Me.OnPropertyChanged("ASPNummer")
            End Set
        End Property

        ''' <summary>
        ''' Betreff is stored as given, with no length limit or trimming in this property.
        ''' </summary>
        <Column("Betreff", False)>
        Property Betreff As String
            Get
                Return Me.GetValue(Of String)("Betreff")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Betreff", value)
                Me.OnPropertyChanged("Betreff")
            End Set
        End Property

        ''' <summary>
        ''' Prio is text, so sorting by it compares strings. Under ordinal comparison "10" comes
        ''' before "9", because the first characters '1' and '9' decide the order.
        ''' </summary>
        <Column("Prio", False)>
        Property Prio As String
            Get
                Return Me.GetValue(Of String)("Prio")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Prio", value)
                Me.OnPropertyChanged("Prio")
            End Set
        End Property

        ''' <summary>
        ''' Version is text as well. "1.10" and "1.9" compare as strings, so "1.10" sorts before
        ''' "1.9" even though it is numerically the later version.
        ''' </summary>
        <Column("Version", False)>
        Property Version As String
            Get
                Return Me.GetValue(Of String)("Version")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Version", value)
                Me.OnPropertyChanged("Version")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the Boolean flags such as SonstigesJN01 or UpdateJN, AnschreibenJN is a String.
        ''' It holds text, not True/False, so it cannot be assigned to or compared with a Boolean
        ''' flag directly.
        ''' </summary>
        <Column("AnschreibenJN", False)>
        Property AnschreibenJN As String
            Get
                Return Me.GetValue(Of String)("AnschreibenJN")
            End Get
            Set(ByVal value As String)
                ' Because the value is a String, any text is accepted. Nothing here restricts it
                ' to a fixed set of values.
                Me.SetValue("AnschreibenJN", value)
                Me.OnPropertyChanged("AnschreibenJN")
            End Set
        End Property

        ''' <summary>
        ''' AntwortJN is a String like AnschreibenJN, not a Boolean.
        ''' </summary>
        <Column("AntwortJN", False)>
        Property AntwortJN As String
            Get
                Return Me.GetValue(Of String)("AntwortJN")
            End Get
            Set(ByVal value As String)
                ' This stores text just like AnschreibenJN. A caller that needs True or False must
                ' convert the text itself.
                Me.SetValue("AntwortJN", value)
                Me.OnPropertyChanged("AntwortJN")
            End Set
        End Property

        ''' <summary>
        ''' SonstigesJN01 to SonstigesJN05 are five separate columns, each with its own key. Adding
        ''' another flag needs a new column, a new property and its own matching key string.
        ''' </summary>
        <Column("SonstigesJN01", False)>
        Property SonstigesJN01 As Boolean
            Get
                ' Each numbered flag is read back as Of Boolean and written from a Boolean
                ' parameter, so the stored type matches the read type for all five.
                Return Me.GetValue(Of Boolean)("SonstigesJN01")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SonstigesJN01", value)
                Me.OnPropertyChanged("SonstigesJN01")
            End Set
        End Property

        <Column("SonstigesJN02", False)>
        Property SonstigesJN02 As Boolean
            Get
                Return Me.GetValue(Of Boolean)("SonstigesJN02")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SonstigesJN02", value)
                Me.OnPropertyChanged("SonstigesJN02")
            End Set
        End Property

        <Column("SonstigesJN03", False)>
        Property SonstigesJN03 As Boolean
            Get
                Return Me.GetValue(Of Boolean)("SonstigesJN03")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SonstigesJN03", value)
                Me.OnPropertyChanged("SonstigesJN03")
            End Set
        End Property

        <Column("SonstigesJN04", False)>
        Property SonstigesJN04 As Boolean
            Get
                Return Me.GetValue(Of Boolean)("SonstigesJN04")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SonstigesJN04", value)
                Me.OnPropertyChanged("SonstigesJN04")
            End Set
        End Property

        ''' <summary>
        ''' The key ends in 05 with a leading zero. Code that builds these keys from an index must
        ''' format it as two digits, for example turning 5 into "05".
        ''' </summary>
        <Column("SonstigesJN05", False)>
        Property SonstigesJN05 As Boolean
            Get
                Return Me.GetValue(Of Boolean)("SonstigesJN05")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SonstigesJN05", value)
                Me.OnPropertyChanged("SonstigesJN05")
            End Set
        End Property

        ''' <summary>
        ''' Arbeitszeit is kept as text exactly as typed, so "1,5" and "1.5" are both stored
        ''' unchanged. Any arithmetic on it requires the caller to parse the text first.
        ''' </summary>
        <Column("Arbeitszeit", False)>
        Property Arbeitszeit As String
            Get
                Return Me.GetValue(Of String)("Arbeitszeit")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Arbeitszeit", value)
                Me.OnPropertyChanged("Arbeitszeit")
            End Set
        End Property

        ''' <summary>
        ''' InterneBem has its own key, separate from Meldung and Loesung. Writing it leaves those
        ''' two untouched.
        ''' </summary>
        <Column("InterneBem", False)>
        Property InterneBem As String
            Get
                Return Me.GetValue(Of String)("InterneBem")
            End Get
            Set(ByVal value As String)
                Me.SetValue("InterneBem", value)
                Me.OnPropertyChanged("InterneBem")
            End Set
        End Property

        ''' <summary>
        ''' TStamp is an ordinary read-write Date. No setter in this class refreshes it, so it
        ''' changes only when a caller assigns it directly.
        ''' </summary>
        <Column("TStamp", False)>
        Property TStamp As Date
            Get
                Return Me.GetValue(Of Date)("TStamp")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("TStamp", value)
                Me.OnPropertyChanged("TStamp")
            End Set
        End Property

        ''' <summary>
        ''' The path is stored as text. This setter checks neither that the path exists nor that it
        ''' is well formed.
        ''' </summary>
        <Column("Pfad", False)>
        Property Pfad As String
            Get
                Return Me.GetValue(Of String)("Pfad")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Pfad", value)
                Me.OnPropertyChanged("Pfad")
            End Set
        End Property

        <Column("Mobiltelefon", False)>
        Property Mobiltelefon As String
            Get
                Return Me.GetValue(Of String)("Mobiltelefon")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Mobiltelefon", value)
                Me.OnPropertyChanged("Mobiltelefon")
            End Set
        End Property

        ''' <summary>
        ''' The key uses a lowercase am, unlike Angelegt_Am and Geaendert_Am. All four literals for
        ''' this property must keep exactly this spelling.
        ''' </summary>
        <Column("Bestellt_am", False)>
        Property Bestellt_am As Date
            Get
                Return Me.GetValue(Of Date)("Bestellt_am")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("Bestellt_am", value)
                Me.OnPropertyChanged("Bestellt_am")
            End Set
        End Property

        <Column("Termin_am", False)>
        Property Termin_am As Date
            Get
                Return Me.GetValue(Of Date)("Termin_am")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("Termin_am", value)
                Me.OnPropertyChanged("Termin_am")
            End Set
        End Property

        ''' <summary>
        ''' The suffix is written VON in capitals, unlike Angelegt_Von and Geaendert_Von. The
        ''' getter, setter, attribute and notification all use this exact spelling.
        ''' </summary>
        <Column("Abgeschlossen_VON", False)>
        Property Abgeschlossen_VON As String
            Get
                Return Me.GetValue(Of String)("Abgeschlossen_VON")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Abgeschlossen_VON", value)
                Me.OnPropertyChanged("Abgeschlossen_VON")
            End Set
        End Property

        <Column("Abgeschlossen_AM", False)>
        Property Abgeschlossen_AM As Date
            Get
                Return Me.GetValue(Of Date)("Abgeschlossen_AM")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("Abgeschlossen_AM", value)
                Me.OnPropertyChanged("Abgeschlossen_AM")
            End Set
        End Property

        ''' <summary>
        ''' Express is a Boolean kept separately from Prio. Setting either one leaves the other
        ''' unchanged.
        ''' </summary>
        <Column("Express", False)>
        Property Express As Boolean
            Get
                Return Me.GetValue(Of Boolean)("Express")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("Express", value)
                Me.OnPropertyChanged("Express")
            End Set
        End Property

        <Column("UserID", False)>
        Property UserID As Long
            Get
                ' UserID is exposed as Long but kept as Integer. The getter widens the stored
                ' Integer, so it never returns a value outside -2,147,483,648 to 2,147,483,647.
                Return Me.GetValue(Of Integer)("UserID")
            End Get
            Set(ByVal value As Long)
                ' With Visual Basic's default overflow checking, CInt throws OverflowException for
                ' a value outside the Int32 range, for example 3,000,000,000. It throws before
                ' SetValue runs, so the stored value stays as it was and no notification is
                ' raised. The explicit Of Integer keeps the stored type equal to the type the
                ' getter reads back.
                Me.SetValue(Of Integer)("UserID", CInt(value))
                ' This line runs only when CInt succeeded. A UserID notification therefore always
                ' follows a stored value inside the Int32 range.
                Me.OnPropertyChanged("UserID")
            End Set
        End Property

        <Column("AuftragsNummer", False)>
        Property AuftragsNummer As Long
            Get
                ' AuftragsNummer follows the same rule as UserID: a Long property over an
                ' Integer-stored value.
                Return Me.GetValue(Of Integer)("AuftragsNummer")
            End Get
            Set(ByVal value As Long)
                ' An order number above 2,147,483,647 or below -2,147,483,648 makes CInt throw
                ' here. In that case nothing is stored and no change is announced.
                Me.SetValue(Of Integer)("AuftragsNummer", CInt(value))
                ' The largest order number that reaches this notification is 2,147,483,647. The
                ' value 2,147,483,648 throws in CInt on the line above.
                Me.OnPropertyChanged("AuftragsNummer")
            End Set
        End Property

        ''' <summary>
        ''' Like every Boolean column here, this flag is read with Of Boolean. Changing the column
        ''' to a numeric type would require changing the getter's type argument and the parameter
        ''' type together.
        ''' </summary>
        <Column("SelektionZurBerechnung", False)>
        Property SelektionZurBerechnung As Boolean
            Get
                Return Me.GetValue(Of Boolean)("SelektionZurBerechnung")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("SelektionZurBerechnung", value)
                Me.OnPropertyChanged("SelektionZurBerechnung")
            End Set
        End Property

        ''' <summary>
        ''' The value is stored and read as Double, so fractions such as 1.5 are kept. Binary
        ''' floating point holds a value like 0.1 only approximately, so exact equality tests can
        ''' fail.
        ''' </summary>
        <Column("dblAnfahrten", False)>
        Property dblAnfahrten As Double
            Get
                Return Me.GetValue(Of Double)("dblAnfahrten")
            End Get
            Set(ByVal value As Double)
                Me.SetValue("dblAnfahrten", value)
                Me.OnPropertyChanged("dblAnfahrten")
            End Set
        End Property

        ''' <summary>
        ''' Projektnummer is text, while AuftragsNummer is numeric. It is therefore not bound by the
        ''' Int32 range and may contain letters.
        ''' </summary>
        <Column("Projektnummer", False)>
        Property Projektnummer As String
            Get
                Return Me.GetValue(Of String)("Projektnummer")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Projektnummer", value)
                Me.OnPropertyChanged("Projektnummer")
            End Set
        End Property

        <Column("Verantwortlicher", False)>
        Property Verantwortlicher As String
            Get
                Return Me.GetValue(Of String)("Verantwortlicher")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Verantwortlicher", value)
                Me.OnPropertyChanged("Verantwortlicher")
            End Set
        End Property

        ''' <summary>
        ''' AbschlussTermin, Termin_am and BearbeitungsTermin are separate Date columns. None of
        ''' their setters copies or compares the others, so they may be set in any order relative to
        ''' each other.
        ''' </summary>
        <Column("AbschlussTermin", False)>
        Property AbschlussTermin As Date
            Get
                Return Me.GetValue(Of Date)("AbschlussTermin")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("AbschlussTermin", value)
                Me.OnPropertyChanged("AbschlussTermin")
            End Set
        End Property

        <Column("TicketArt", False)>
        Property TicketArt As String
            Get
                Return Me.GetValue(Of String)("TicketArt")
            End Get
            Set(ByVal value As String)
                Me.SetValue("TicketArt", value)
                Me.OnPropertyChanged("TicketArt")
            End Set
        End Property

        ''' <summary>
        ''' TicketArt and TicketTyp are independent String columns. Assigning one leaves the other
        ''' unchanged.
        ''' </summary>
        <Column("TicketTyp", False)>
        Property TicketTyp As String
            Get
                Return Me.GetValue(Of String)("TicketTyp")
            End Get
            Set(ByVal value As String)
                Me.SetValue("TicketTyp", value)
                Me.OnPropertyChanged("TicketTyp")
            End Set
        End Property

        ''' <summary>
        ''' ParentTicket is an Integer, while Nummer is a Long. A parent reference can therefore
        ''' only hold numbers up to 2,147,483,647, even though Nummer can go higher.
        ''' </summary>
        <Column("ParentTicket", False)>
        Property ParentTicket As Integer
            Get
                Return Me.GetValue(Of Integer)("ParentTicket")
            End Get
            Set(ByVal value As Integer)
                ' Under Option Strict On, assigning a Long such as a Nummer value needs an
                ' explicit conversion by the caller. A number above 2,147,483,647 cannot be held
                ' here at all.
                Me.SetValue("ParentTicket", value)
                Me.OnPropertyChanged("ParentTicket")
            End Set
        End Property

        ''' <summary>
        ''' AnzeigenAb keeps the time of day. Two values on the same day, for example 08:00 and
        ''' 17:00, are still different.
        ''' </summary>
        <Column("AnzeigenAb", False)>
        Property AnzeigenAb As Date
            Get
                Return Me.GetValue(Of Date)("AnzeigenAb")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("AnzeigenAb", value)
                Me.OnPropertyChanged("AnzeigenAb")
            End Set
        End Property

        ''' <summary>
        ''' GeplanterZeitaufwand is an Integer, while Arbeitszeit is a String. The two are not
        ''' converted into each other here.
        ''' </summary>
        <Column("GeplanterZeitaufwand", False)>
        Property GeplanterZeitaufwand As Integer
            Get
                Return Me.GetValue(Of Integer)("GeplanterZeitaufwand")
            End Get
            Set(ByVal value As Integer)
                ' Only whole numbers fit. A caller holding 1.5 must round or convert it before
                ' assigning, because the parameter is an Integer.
                Me.SetValue("GeplanterZeitaufwand", value)
                Me.OnPropertyChanged("GeplanterZeitaufwand")
            End Set
        End Property

        ''' <summary>
        ''' Kundensystem is plain text with no lookup or validation in this setter.
        ''' </summary>
        <Column("Kundensystem", False)>
        Property Kundensystem As String
            Get
                Return Me.GetValue(Of String)("Kundensystem")
            End Get
            Set(ByVal value As String)
                Me.SetValue("Kundensystem", value)
                Me.OnPropertyChanged("Kundensystem")
            End Set
        End Property

        <Column("Log", False)>
        Property Log As String
            Get
                ' The whole text is returned under a single key. Individual entries within it are
                ' not split apart here.
                Return Me.GetValue(Of String)("Log")
            End Get
            Set(ByVal value As String)
                ' Assignment replaces the entire text rather than appending to it. Adding an entry
                ' means reading Log, concatenating the new part and assigning the result back.
                Me.SetValue("Log", value)
                Me.OnPropertyChanged("Log")
            End Set
        End Property

        <Column("BearbeitungsTermin", False)>
        Property BearbeitungsTermin As Date
            Get
                Return Me.GetValue(Of Date)("BearbeitungsTermin")
            End Get
            Set(ByVal value As Date)
                Me.SetValue("BearbeitungsTermin", value)
                Me.OnPropertyChanged("BearbeitungsTermin")
            End Set
        End Property

        ''' <summary>
        ''' Unlike AnschreibenJN and AntwortJN, this JN flag is a Boolean, so it takes True or False
        ''' directly.
        ''' </summary>
        <Column("UpdateJN", False)>
        Property UpdateJN As Boolean
            Get
                Return Me.GetValue(Of Boolean)("UpdateJN")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("UpdateJN", value)
                Me.OnPropertyChanged("UpdateJN")
            End Set
        End Property

        ''' <summary>
        ''' The empty parentheses after the name change nothing. FreigegebenJN, Einordnung,
        ''' BearbeitungsType and the properties after them behave like the parameterless properties
        ''' above.
        ''' </summary>
        <Column("FreigegebenJN", False)>
        Property FreigegebenJN() As Boolean
            Get
                Return Me.GetValue(Of Boolean)("FreigegebenJN")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("FreigegebenJN", value)
                Me.OnPropertyChanged("FreigegebenJN")
            End Set
        End Property

        <Column("Einordnung", False)>
        Property Einordnung() As Boolean
            Get
                Return Me.GetValue(Of Boolean)("Einordnung")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("Einordnung", value)
                Me.OnPropertyChanged("Einordnung")
            End Set
        End Property

        ''' <summary>
        ''' Being a Boolean, BearbeitungsType holds exactly two states. Supporting a third would
        ''' require a different property type and a matching type argument in the getter.
        ''' </summary>
        <Column("BearbeitungsType", False)>
        Property BearbeitungsType() As Boolean
            Get
                Return Me.GetValue(Of Boolean)("BearbeitungsType")
            End Get
            Set(ByVal value As Boolean)
                Me.SetValue("BearbeitungsType", value)
                Me.OnPropertyChanged("BearbeitungsType")
            End Set
        End Property

        ''' <summary>
        ''' ExterneTicketnummer is text, so leading zeros such as "00123" survive. A Long like
        ''' Nummer would lose them.
        ''' </summary>
        <Column("ExterneTicketnummer", False)>
        Property ExterneTicketnummer() As String
            Get
                Return Me.GetValue(Of String)("ExterneTicketnummer")
            End Get
            Set(ByVal value As String)
                Me.SetValue("ExterneTicketnummer", value)
                Me.OnPropertyChanged("ExterneTicketnummer")
            End Set
        End Property

        ''' <summary>
        ''' QuellNummer is stored as a Long, so it accepts the full range of Nummer. ParentTicket,
        ''' by contrast, is an Integer.
        ''' </summary>
        <Column("QuellNummer", False)>
        Property QuellNummer() As Long
            Get
                Return Me.GetValue(Of Long)("QuellNummer")
            End Get
            Set(ByVal value As Long)
                Me.SetValue("QuellNummer", value)
                Me.OnPropertyChanged("QuellNummer")
            End Set
        End Property

        ''' <summary>
        ''' The measures are stored as a single String. No splitting into separate entries happens
        ''' in this property.
        ''' </summary>
        <Column("MassnahmenAufgaben", False)>
        Property MassnahmenAufgaben() As String
            Get
                Return Me.GetValue(Of String)("MassnahmenAufgaben")
            End Get
            Set(ByVal value As String)
                Me.SetValue("MassnahmenAufgaben", value)
                Me.OnPropertyChanged("MassnahmenAufgaben")
            End Set
        End Property

        ''' <summary>
        ''' TempStartzeit is kept as text, not as a Date. No parsing or range check happens in this
        ''' property.
        ''' </summary>
        <Column("TempStartzeit", False)>
        Property TempStartzeit() As String
            Get
                Return Me.GetValue(Of String)("TempStartzeit")
            End Get
            Set(ByVal value As String)
                Me.SetValue("TempStartzeit", value)
                ' Only TempStartzeit is announced here. Views that show Arbeitszeit or
                ' GeplanterZeitaufwand are not refreshed by this assignment.
                Me.OnPropertyChanged("TempStartzeit")
            End Set
        End Property

    End Class


#Region " End Namespaces "
End Namespace
#End Region
