' Declares the bindable properties of the adressen entity: contact, bank, payment, turnover,
' visit-planning and numbered Sonstiges slot values. Every property follows one pattern. The
' getter returns its private backing field, and the setter stores the value unconditionally and
' then calls NotifyPropertyChanged, inherited from altatec.MVVM.EntitieBase, with the property's
' own name as a string literal. No setter validates, converts, compares with the old value or
' writes another property. Assigning the same value again still raises a notification, and
' relations between fields described in the summaries are not enforced here. Option Strict On
' makes callers convert explicitly when a wider or different type is assigned, such as a Double
' into a Long property.
Option Strict On

Partial Public Class adressen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Offen
    ''' </summary>
    Public Property DMOffen() As String
        Get
            ' Returns exactly what the setter last stored, with no number parsing or currency
            ' formatting applied on the way out.
            Return _DMOffen
        End Get
        Set(ByVal value As String)
            ' Kept as text rather than a number, so nothing is checked here. A value such as
            ' "1.234,50" is stored verbatim, and arithmetic must parse it first, with the culture
            ' deciding how comma and dot are read.
            _DMOffen = value
            ' The literal must equal the property name exactly. The compiler does not check it, so
            ' renaming DMOffen without changing this string would send notifications under the old
            ' name.
            NotifyPropertyChanged("DMOffen")
        End Set
    End Property

    ''' <summary>
    ''' Offen
    ''' </summary>
    Public Property EuroOffen() As String
        Get
            Return _EuroOffen
        End Get
        Set(ByVal value As String)
            ' Independent of DMOffen: assigning one never updates the other, so any conversion
            ' between the two amounts is up to the caller.
            _EuroOffen = value
            NotifyPropertyChanged("EuroOffen")
        End Set
    End Property

    ''' <summary>
    ''' Kreditlimit
    ''' </summary>
    Public Property Kredit() As String
        Get
            Return _Kredit
        End Get
        Set(ByVal value As String)
            ' A limit held as text. Comparing it with an open amount means parsing both strings,
            ' because no numeric form of the limit exists among these properties.
            _Kredit = value
            NotifyPropertyChanged("Kredit")
        End Set
    End Property

    ''' <summary>
    ''' Kreditlimit
    ''' </summary>
    Public Property KreditEuro() As String
        Get
            Return _KreditEuro
        End Get
        Set(ByVal value As String)
            ' Set separately from Kredit, and neither setter touches the other, so the two limits
            ' can differ.
            _KreditEuro = value
            NotifyPropertyChanged("KreditEuro")
        End Set
    End Property

    ''' <summary>
    ''' Zahlungsverhalten
    ''' </summary>
    Public Property Mahndurchschnitt() As String
        Get
            Return _Mahndurchschnitt
        End Get
        Set(ByVal value As String)
            ' Stored as text, so an average such as "12,5" or "12.5" is kept as typed and must be
            ' parsed before any calculation.
            _Mahndurchschnitt = value
            NotifyPropertyChanged("Mahndurchschnitt")
        End Set
    End Property

    ''' <summary>
    ''' Währung
    ''' </summary>
    Public Property Waehrung() As String
        Get
            Return _Waehrung
        End Get
        Set(ByVal value As String)
            ' Free text. Nothing ties it to DMOffen or EuroOffen or restricts it to a list of
            ' codes.
            _Waehrung = value
            NotifyPropertyChanged("Waehrung")
        End Set
    End Property

    ''' <summary>
    ''' A=Kunde A + B ist Kunde B + Kunde C ist Kunde C
    ''' </summary>
    Public Property ABC() As String
        Get
            Return _ABC
        End Get
        Set(ByVal value As String)
            ' Any string is accepted, including lowercase letters, longer text or Nothing. The
            ' A/B/C classes in the summary are not checked by this setter.
            _ABC = value
            NotifyPropertyChanged("ABC")
        End Set
    End Property

    ''' <summary>
    ''' StammboxRufnummer
    ''' </summary>
    Public Property StammRufNummer() As String
        Get
            Return _StammRufNummer
        End Get
        Set(ByVal value As String)
            ' Text, so leading zeros and a leading plus sign survive, which a numeric type would
            ' drop.
            _StammRufNummer = value
            NotifyPropertyChanged("StammRufNummer")
        End Set
    End Property

    ''' <summary>
    ''' Kunde mit wenig Potenzial
    ''' </summary>
    Public Property Attraktivitätsfaktor() As String
        Get
            Return _Attraktivitätsfaktor
        End Get
        Set(ByVal value As String)
            ' A String despite the word factor, so ordering such values sorts them as text: "10"
            ' comes before "9".
            _Attraktivitätsfaktor = value
            NotifyPropertyChanged("Attraktivitätsfaktor")
        End Set
    End Property

    ''' <summary>
    ''' No summary. Like the other String properties, the value passes through unchanged, with no
    ''' format imposed.
    ''' </summary>
    Public Property SAP() As String
        Get
            Return _SAP
        End Get
        Set(ByVal value As String)
            _SAP = value
            NotifyPropertyChanged("SAP")
        End Set
    End Property

    ''' <summary>
    ''' Wie wird unser Mitarbeiter als Ansprechpartner angeredet?
    ''' </summary>
    Public Property Kontakt() As String
        Get
            Return _Kontakt
        End Get
        Set(ByVal value As String)
            ' Stored as given. No other property is derived from this form of address.
            _Kontakt = value
            NotifyPropertyChanged("Kontakt")
        End Set
    End Property

    ''' <summary>
    ''' Eindeutige Kundennummer, Lieferantenummer etc
    ''' </summary>
    Public Property BasisNr() As String
        Get
            Return _BasisNr
        End Get
        Set(ByVal value As String)
            ' The uniqueness the summary describes is not enforced by this setter, so duplicates
            ' are accepted here. Because it is text, "007" and "7" are different values.
            _BasisNr = value
            NotifyPropertyChanged("BasisNr")
        End Set
    End Property

    ''' <summary>
    ''' Letzter Kontakt mit dem Kunden
    ''' </summary>
    Public Property LetzteAktion_Von() As String
        Get
            Return _LetzteAktion_Von
        End Get
        Set(ByVal value As String)
            ' Free text, set independently of LetzteAktion_AM. Updating one leaves the other as it
            ' was.
            _LetzteAktion_Von = value
            NotifyPropertyChanged("LetzteAktion_Von")
        End Set
    End Property

    ''' <summary>
    ''' Datum des letzten Kontaktes 
    ''' </summary>
    Public Property LetzteAktion_AM() As Date
        Get
            ' Returns the full Date including any time-of-day part it was given, so comparisons by
            ' calendar day need the .Date portion.
            Return _LetzteAktion_AM
        End Get
        Set(ByVal value As Date)
            ' Date is a value type, so this property can never hold Nothing. Assigning Nothing
            ' stores Date.MinValue, which cannot be told apart from an explicit assignment of that
            ' value.
            _LetzteAktion_AM = value
            NotifyPropertyChanged("LetzteAktion_AM")
        End Set
    End Property

    ''' <summary>
    ''' = USt.-Id.-Nr. beim ausländischen Kunden (WICHTIG z.B. in Großbritannien/né
    ''' </summary>
    Public Property USTID() As String
        Get
            Return _USTID
        End Get
        Set(ByVal value As String)
            ' Stored as typed, with no removal of spaces and no prefix check, so "DE 123" and
            ' "DE123" are different values.
            _USTID = value
            NotifyPropertyChanged("USTID")
        End Set
    End Property

    ''' <summary>
    ''' EXW, FVA, CIF p.a. FAC, FOB, FOR, FOA, FOT, SPOT
    ''' </summary>
    Public Property Lieferbedingungen() As String
        Get
            Return _Lieferbedingungen
        End Get
        Set(ByVal value As String)
            ' The codes listed in the summary are not validated. Any string, including an unlisted
            ' code or lowercase text, is stored.
            _Lieferbedingungen = value
            NotifyPropertyChanged("Lieferbedingungen")
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung der Lieferart
    ''' </summary>
    Public Property Lieferart() As String
        Get
            Return _Lieferart
        End Get
        Set(ByVal value As String)
            ' Separate from LLieferart further down, which carries the same summary. The two are
            ' set independently.
            _Lieferart = value
            NotifyPropertyChanged("Lieferart")
        End Set
    End Property

    ''' <summary>
    ''' Art des Kunden (Endverbraucher, Zweitverwerter, Wiederverkäuf
    ''' </summary>
    Public Property Kundenart() As Integer
        Get
            Return _Kundenart
        End Get
        Set(ByVal value As Integer)
            ' The category is held as an Integer code. No mapping to the named categories is
            ' applied here, and any Integer, negative values included, is accepted.
            _Kundenart = value
            NotifyPropertyChanged("Kundenart")
        End Set
    End Property

    ''' <summary>
    ''' Bankname
    ''' </summary>
    Public Property Bank() As String
        Get
            Return _Bank
        End Get
        Set(ByVal value As String)
            _Bank = value
            NotifyPropertyChanged("Bank")
        End Set
    End Property

    ''' <summary>
    ''' = BLZ (Bankleitzahl) - bei Inlandsbanken immer 8-stellig.
    ''' </summary>
    Public Property BLZ() As String
        Get
            Return _BLZ
        End Get
        Set(ByVal value As String)
            ' Strings of any length are stored, and the eight-digit form is not checked here.
            ' Being text, a leading zero is preserved.
            _BLZ = value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property

    ''' <summary>
    ''' Kontonummer
    ''' </summary>
    Public Property KontoNummer() As String
        Get
            Return _KontoNummer
        End Get
        Set(ByVal value As String)
            ' Text, so account numbers with leading zeros keep them.
            _KontoNummer = value
            NotifyPropertyChanged("KontoNummer")
        End Set
    End Property

    ''' <summary>
    ''' in vorhanden Datensätzen ohne Nummer die fortlaufende Nummer die 1.Adresse erhält
    ''' </summary>
    Public Property TEMP() As Long
        Get
            Return _TEMP
        End Get
        Set(ByVal value As Long)
            ' A 64-bit integer. Under Option Strict On an Integer can be assigned directly because
            ' that conversion widens, but a Double needs CLng, which rounds halves to even:
            ' CLng(2.5) gives 2.
            _TEMP = value
            NotifyPropertyChanged("TEMP")
        End Set
    End Property

    ''' <summary>
    ''' Zusatztext zur Telefonnummer
    ''' </summary>
    Public Property TelefonBem() As String
        Get
            Return _TelefonBem
        End Get
        Set(ByVal value As String)
            ' Remark text, independent of the number it describes.
            _TelefonBem = value
            NotifyPropertyChanged("TelefonBem")
        End Set
    End Property

    ''' <summary>
    ''' evtl. 2. Telefonnummer
    ''' </summary>
    Public Property Telefon2() As String
        Get
            Return _Telefon2
        End Get
        Set(ByVal value As String)
            ' Set independently of Telefon2Bem, so clearing the number leaves its remark in place.
            _Telefon2 = value
            NotifyPropertyChanged("Telefon2")
        End Set
    End Property

    ''' <summary>
    ''' z.B. Telefon Privat, Mutter etc
    ''' </summary>
    Public Property Telefon2Bem() As String
        Get
            Return _Telefon2Bem
        End Get
        Set(ByVal value As String)
            ' Changes only when assigned directly. Editing Telefon2 does not reset it.
            _Telefon2Bem = value
            NotifyPropertyChanged("Telefon2Bem")
        End Set
    End Property

    ''' <summary>
    ''' evtl. 3. Telefonnummer
    ''' </summary>
    Public Property Telefon3() As String
        Get
            Return _Telefon3
        End Get
        Set(ByVal value As String)
            ' Independent of Telefon3Bem, in the same way as the second number and its remark.
            _Telefon3 = value
            NotifyPropertyChanged("Telefon3")
        End Set
    End Property

    ''' <summary>
    ''' z.B. Telefon in den USA, Mobilfunk,
    ''' </summary>
    Public Property Telefon3Bem() As String
        Get
            Return _Telefon3Bem
        End Get
        Set(ByVal value As String)
            ' Kept in step with Telefon3 only by callers. Neither setter writes the other.
            _Telefon3Bem = value
            NotifyPropertyChanged("Telefon3Bem")
        End Set
    End Property

    ''' <summary>
    ''' No summary and no rule of its own: the setter stores any text.
    ''' </summary>
    Public Property Sonstiges1() As String
        Get
            Return _Sonstiges1
        End Get
        Set(ByVal value As String)
            _Sonstiges1 = value
            NotifyPropertyChanged("Sonstiges1")
        End Set
    End Property

    ''' <summary>
    ''' Suchinfo
    ''' </summary>
    Public Property Sonstiges2() As String
        Get
            ' Plain text. No search index or other property is updated when it changes.
            Return _Sonstiges2
        End Get
        Set(ByVal value As String)
            _Sonstiges2 = value
            NotifyPropertyChanged("Sonstiges2")
        End Set
    End Property

    ''' <summary>
    ''' Reserviert für Kunde A,B,C
    ''' </summary>
    Public Property Sonstiges3() As String
        Get
            Return _Sonstiges3
        End Get
        Set(ByVal value As String)
            ' Nothing synchronises this with the ABC property, although both summaries refer to
            ' A/B/C classes.
            _Sonstiges3 = value
            NotifyPropertyChanged("Sonstiges3")
        End Set
    End Property

    ''' <summary>
    ''' aufgeteilt in z.B. der Einkauf ab einem bestimmten Umsatz ist USt
    ''' </summary>
    Public Property USTIDBezeichnung() As String
        Get
            Return _USTIDBezeichnung
        End Get
        Set(ByVal value As String)
            ' Stored as given, separate from USTID.
            _USTIDBezeichnung = value
            NotifyPropertyChanged("USTIDBezeichnung")
        End Set
    End Property

    ''' <summary>
    ''' zu unseren Gunsten kann z.B. ein Kunde seine Nummer in Firmen hinzufü
    ''' </summary>
    Public Property EigeneKundenNr() As String
        Get
            Return _EigeneKundenNr
        End Get
        Set(ByVal value As String)
            ' EigeneKundenNr is text while Kundennummer further down is a Double. The two are not
            ' kept in step.
            _EigeneKundenNr = value
            NotifyPropertyChanged("EigeneKundenNr")
        End Set
    End Property

    ''' <summary>
    ''' An amount kept as text and paired with LieferantenPortoDM. The fields are independent, with
    ''' no conversion between them.
    ''' </summary>
    Public Property LieferantenPortoEuro() As String
        Get
            Return _LieferantenPortoEuro
        End Get
        Set(ByVal value As String)
            _LieferantenPortoEuro = value
            NotifyPropertyChanged("LieferantenPortoEuro")
        End Set
    End Property

    ''' <summary>
    ''' bei ab 100.- DM keine Kosten n
    ''' </summary>
    Public Property LieferantenPortoDM() As String
        Get
            Return _LieferantenPortoDM
        End Get
        Set(ByVal value As String)
            ' Independent of the Euro variant. Updating one currency leaves the other unchanged.
            _LieferantenPortoDM = value
            NotifyPropertyChanged("LieferantenPortoDM")
        End Set
    End Property

    ''' <summary>
    ''' bei 1.000,-EURO
    ''' </summary>
    Public Property LieferantenPortoFreiEuro() As String
        Get
            Return _LieferantenPortoFreiEuro
        End Get
        Set(ByVal value As String)
            ' The threshold is text, so a check such as "order total reaches threshold" needs it
            ' parsed first. Comparing the strings directly would put "1000" before "200".
            _LieferantenPortoFreiEuro = value
            NotifyPropertyChanged("LieferantenPortoFreiEuro")
        End Set
    End Property

    ''' <summary>
    ''' bei 2000,-DM keine Kosten fü
    ''' </summary>
    Public Property LieferantenPortoFreiDM() As String
        Get
            Return _LieferantenPortoFreiDM
        End Get
        Set(ByVal value As String)
            ' Same text form as the Euro threshold. Both must be parsed before comparing with an
            ' order total.
            _LieferantenPortoFreiDM = value
            NotifyPropertyChanged("LieferantenPortoFreiDM")
        End Set
    End Property

    ''' <summary>
    ''' vom Lieferanten gegeben
    ''' </summary>
    Public Property Lieferantenrabatt() As String
        Get
            Return _Lieferantenrabatt
        End Get
        Set(ByVal value As String)
            ' Any text is accepted, so "10" and "10%" are both stored, and callers parsing it need
            ' to handle both forms.
            _Lieferantenrabatt = value
            NotifyPropertyChanged("Lieferantenrabatt")
        End Set
    End Property

    ''' <summary>
    ''' Umsatzsteuer-Kennzeichen beim Lieferanten
    ''' </summary>
    Public Property MwSt() As String
        Get
            Return _MwSt
        End Get
        Set(ByVal value As String)
            ' Free text. No lookup against a list of tax codes happens here.
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Integer rather than Boolean, and the setter accepts any value, not just 0 and 1. It is
    ''' independent of the Adressart text property.
    ''' </summary>
    Public Property Privat() As Integer
        Get
            Return _Privat
        End Get
        Set(ByVal value As Integer)
            _Privat = value
            NotifyPropertyChanged("Privat")
        End Set
    End Property

    Public Property AuftragsMemo() As String
        Get
            Return _AuftragsMemo
        End Get
        Set(ByVal value As String)
            ' Memo text of any length, passed through unchanged.
            _AuftragsMemo = value
            NotifyPropertyChanged("AuftragsMemo")
        End Set
    End Property

    ''' <summary>
    ''' die Nummer die unser Kunde für uns bereitstellt.
    ''' </summary>
    Public Property Kundennummer() As Double
        Get
            ' Held as Double, so whole numbers are exact only up to 2^53 (9,007,199,254,740,992).
            ' Beyond that, 9,007,199,254,740,993 would be stored as …992.
            Return _Kundennummer
        End Get
        Set(ByVal value As Double)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property

    ''' <summary>
    ''' die Kundennummer bei Lieferanten
    ''' </summary>
    Public Property Lieferantennummer() As Double
        Get
            ' Same Double representation as Kundennummer. Leading zeros are lost, so "00123"
            ' converted and stored becomes 123 and the original form cannot be recovered.
            Return _Lieferantennummer
        End Get
        Set(ByVal value As Double)
            _Lieferantennummer = value
            NotifyPropertyChanged("Lieferantennummer")
        End Set
    End Property

    ''' <summary>
    ''' Konto Nummer der Buchhaltungssoftware (z.B. sage)
    ''' </summary>
    Public Property FIBUKontonummer() As Long
        Get
            ' Long, so an account number written with leading zeros loses them once converted.
            Return _FIBUKontonummer
        End Get
        Set(ByVal value As Long)
            _FIBUKontonummer = value
            NotifyPropertyChanged("FIBUKontonummer")
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der Tage in denen die Rechnung im Bruttobetrag bezahlt s
    ''' </summary>
    Public Property Zahlungsziel() As Long
        Get
            ' Whole days. A due date is an invoice date plus this many days, e.g. 30 gives invoice
            ' date plus 30 days. Negative values are not rejected.
            Return _Zahlungsziel
        End Get
        Set(ByVal value As Long)
            _Zahlungsziel = value
            NotifyPropertyChanged("Zahlungsziel")
        End Set
    End Property

    ''' <summary>
    ''' Prozentualer Abzug wenn bei Rechnungsbegleichung Skontof
    ''' </summary>
    Public Property SkontoProzent() As Long
        Get
            ' Whole percent only: 2.5 cannot be stored. Under Option Strict CLng(2.5) yields 2 and
            ' CLng(3.5) yields 4 because halves round to even. The supplier-side
            ' dblLiefSkontoProzent is a Double and keeps fractions.
            Return _SkontoProzent
        End Get
        Set(ByVal value As Long)
            _SkontoProzent = value
            NotifyPropertyChanged("SkontoProzent")
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der Tage in denen der Rechnungsbetrag ohne Abzug b
    ''' </summary>
    Public Property SkontoZiel() As Long
        Get
            ' Stored independently of Zahlungsziel. Nothing here keeps SkontoZiel at or below
            ' Zahlungsziel.
            Return _SkontoZiel
        End Get
        Set(ByVal value As Long)
            _SkontoZiel = value
            NotifyPropertyChanged("SkontoZiel")
        End Set
    End Property

    ''' <summary>
    ''' Kunde hat keinen Kontakt; es können solche Kunden leicht verglichen werden
    ''' </summary>
    Public Property KHKKZ() As Integer
        Get
            ' Integer stored as given, with no range check.
            Return _KHKKZ
        End Get
        Set(ByVal value As Integer)
            _KHKKZ = value
            NotifyPropertyChanged("KHKKZ")
        End Set
    End Property

    ''' <summary>
    ''' Warenumsatz im Vorjahr
    ''' </summary>
    Public Property ZahlWahrenumsatzVJ() As Double
        Get
            Return _ZahlWahrenumsatzVJ
        End Get
        Set(ByVal value As Double)
            ' Turnover figures are Doubles, so sums of many amounts carry binary rounding: 0.1 +
            ' 0.2 gives 0.30000000000000004. Round before display or exact comparison.
            _ZahlWahrenumsatzVJ = value
            NotifyPropertyChanged("ZahlWahrenumsatzVJ")
        End Set
    End Property

    ''' <summary>
    ''' Warenumsatz im Letzen Jahr
    ''' </summary>
    Public Property ZahlWahrenumsatzLJ() As Double
        Get
            Return _ZahlWahrenumsatzLJ
        End Get
        Set(ByVal value As Double)
            ' Set on its own. Changing it does not recalculate ZahlWahrenumsatzGesamt.
            _ZahlWahrenumsatzLJ = value
            NotifyPropertyChanged("ZahlWahrenumsatzLJ")
        End Set
    End Property

    ''' <summary>
    ''' Warenumsatz Gesamt
    ''' </summary>
    Public Property ZahlWahrenumsatzGesamt() As Double
        Get
            Return _ZahlWahrenumsatzGesamt
        End Get
        Set(ByVal value As Double)
            ' Not computed from the yearly fields. The setter stores whatever total is supplied,
            ' so it matches the sum of the years only when callers keep it so.
            _ZahlWahrenumsatzGesamt = value
            NotifyPropertyChanged("ZahlWahrenumsatzGesamt")
        End Set
    End Property

    ''' <summary>
    ''' Offen
    ''' </summary>
    Public Property ZahlOffen() As Double
        Get
            Return _ZahlOffen
        End Get
        Set(ByVal value As Double)
            ' A numeric open amount beside the text properties DMOffen and EuroOffen. The three
            ' are not linked.
            _ZahlOffen = value
            NotifyPropertyChanged("ZahlOffen")
        End Set
    End Property

    ''' <summary>
    ''' Wichtig bei Angeboten/Auftragsbestätigungen: Text welcher be
    ''' </summary>
    Public Property AuftragZusatzText() As String
        Get
            Return _AuftragZusatzText
        End Get
        Set(ByVal value As String)
            ' Text of any length, stored as given.
            _AuftragZusatzText = value
            NotifyPropertyChanged("AuftragZusatzText")
        End Set
    End Property

    ''' <summary>
    ''' An Integer slot like SonstigesJN02 to JN10. The setter stores any Integer.
    ''' </summary>
    Public Property SonstigesJN01() As Integer
        Get
            Return _SonstigesJN01
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    ''' <summary>
    ''' kann zb. = keine Kommunikation über mich erwünscht; 1 = keine
    ''' </summary>
    Public Property SonstigesJN02() As Integer
        Get
            ' The 0/1 values named in the summary are not enforced, so other integers pass
            ' through.
            Return _SonstigesJN02
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN02 = value
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    ''' <summary>
    ''' kann benutzt werden; Kunde wurde mit Prämie geworben
    ''' </summary>
    Public Property SonstigesJN03() As Integer
        Get
            Return _SonstigesJN03
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    ''' <summary>
    ''' JN04 to JN10 have no summaries. Each is an independent Integer with its own notification
    ''' name, so copying or clearing the whole group means touching all ten.
    ''' </summary>
    Public Property SonstigesJN04() As Integer
        Get
            Return _SonstigesJN04
        End Get
        Set(ByVal value As Integer)
            _SonstigesJN04 = value
            ' When adding a slot by copying a block like this, both the field and this literal
            ' need the new number. A stale "SonstigesJN03" here would notify the wrong property.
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
            NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property

    ''' <summary>
    ''' The Text and Memo slots are both plain Strings, and the setter applies no length limit.
    ''' </summary>
    Public Property SonstigesText01() As String
        Get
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
            ' Each numbered slot raises only its own name. Bindings to SonstigesText04 are not
            ' refreshed by this one.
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

    ''' <summary>
    ''' Memo slots behave exactly like the Text slots: unchanged strings and one notification per
    ''' assignment.
    ''' </summary>
    Public Property SonstigesMemo01() As String
        Get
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
            NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

    Public Property SonstigesMemo05() As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(ByVal value As String)
            _SonstigesMemo05 = value
            ' Independent of the other memo slots, with no shared storage between the numbers.
            NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    Public Property SonstigesMemo06() As String
        Get
            Return _SonstigesMemo06
        End Get
        Set(ByVal value As String)
            _SonstigesMemo06 = value
            NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    Public Property SonstigesMemo07() As String
        Get
            Return _SonstigesMemo07
        End Get
        Set(ByVal value As String)
            _SonstigesMemo07 = value
            NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property

    Public Property SonstigesMemo08() As String
        Get
            Return _SonstigesMemo08
        End Get
        Set(ByVal value As String)
            _SonstigesMemo08 = value
            NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property

    Public Property SonstigesMemo09() As String
        Get
            Return _SonstigesMemo09
        End Get
        Set(ByVal value As String)
            _SonstigesMemo09 = value
            NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property

    Public Property SonstigesMemo10() As String
        Get
            Return _SonstigesMemo10
        End Get
        Set(ByVal value As String)
            _SonstigesMemo10 = value
            NotifyPropertyChanged("SonstigesMemo10")
        End Set
    End Property

    ''' <summary>
    ''' Besuchsplaner: alle X Tage Kunden besuchen, feste Besuchszeiten
    ''' </summary>
    Public Property BesuchenAlleXTage() As Long
        Get
            ' Together with LetzterBesuch a next date follows, e.g. last visit plus 14 days. This
            ' setter does not update NaechsterBesuch, which has to be assigned separately.
            Return _BesuchenAlleXTage
        End Get
        Set(ByVal value As Long)
            _BesuchenAlleXTage = value
            NotifyPropertyChanged("BesuchenAlleXTage")
        End Set
    End Property

    ''' <summary>
    ''' Letzter Besuch beim Kunden
    ''' </summary>
    Public Property LetzterBesuch() As Date
        Get
            Return _LetzterBesuch
        End Get
        Set(ByVal value As Date)
            ' A value type: Nothing becomes Date.MinValue, and the time of day is kept as
            ' supplied.
            _LetzterBesuch = value
            NotifyPropertyChanged("LetzterBesuch")
        End Set
    End Property

    ''' <summary>
    ''' Besucher beim Kunden
    ''' </summary>
    Public Property LetzterBesuchVon() As String
        Get
            Return _LetzterBesuchVon
        End Get
        Set(ByVal value As String)
            ' Text, set independently of the visit date.
            _LetzterBesuchVon = value
            NotifyPropertyChanged("LetzterBesuchVon")
        End Set
    End Property

    ''' <summary>
    ''' Nächste Besuch
    ''' </summary>
    Public Property NaechsterBesuch() As Date
        Get
            Return _NaechsterBesuch
        End Get
        Set(ByVal value As Date)
            ' Only changes when assigned. It is not derived from LetzterBesuch and
            ' BesuchenAlleXTage by this setter.
            _NaechsterBesuch = value
            NotifyPropertyChanged("NaechsterBesuch")
        End Set
    End Property

    ''' <summary>
    ''' Tour/Gebietszuordnung (Zahl oder Kennzeichen)
    ''' </summary>
    Public Property TourGebiet() As String
        Get
            Return _TourGebiet
        End Get
        Set(ByVal value As String)
            ' Text, so both a number like "12" and a letter code fit. Numeric ordering requires
            ' parsing.
            _TourGebiet = value
            NotifyPropertyChanged("TourGebiet")
        End Set
    End Property

    ''' <summary>
    ''' Kalenderwoche alle X Tage Kunden besuchen, feste Besuchszeiten
    ''' </summary>
    Public Property Ue48() As Long
        Get
            Return _Ue48
        End Get
        Set(ByVal value As Long)
            ' Long stored as given, with no range check.
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property

    ''' <summary>
    ''' Ist gleich mit anderm Besucher (Aktivität) [Überergänzt]
    ''' </summary>
    Public Property Ue49() As Integer
        Get
            Return _Ue49
        End Get
        Set(ByVal value As Integer)
            ' Integer stored as given.
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property

    ''' <summary>
    ''' Schlüssel für Ansprechpartner, werden aus dem
    ''' </summary>
    Public Property Ue50() As Long
        Get
            Return _Ue50
        End Get
        Set(ByVal value As Long)
            ' Long stored as given. No lookup of related records happens on assignment.
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property

    Public Property Fuzzy() As String
        Get
            Return _Fuzzy
        End Get
        Set(ByVal value As String)
            ' No summary. It is set independently, and no other property here writes it.
            _Fuzzy = value
            NotifyPropertyChanged("Fuzzy")
        End Set
    End Property

    ''' <summary>
    ''' ZWEI = 2 Kopien
    ''' </summary>
    Public Property KopienAB() As String
        Get
            ' The copy count is text, e.g. "ZWEI" per the summary, so a numeric count has to be
            ' mapped from the word. "2" and "ZWEI" are different stored values.
            Return _KopienAB
        End Get
        Set(ByVal value As String)
            _KopienAB = value
            NotifyPropertyChanged("KopienAB")
        End Set
    End Property

    Public Property KopienLI() As String
        Get
            Return _KopienLI
        End Get
        Set(ByVal value As String)
            ' Same text form as KopienAB. Each document type keeps its own independent value.
            _KopienLI = value
            NotifyPropertyChanged("KopienLI")
        End Set
    End Property

    Public Property KopienRG() As String
        Get
            Return _KopienRG
        End Get
        Set(ByVal value As String)
            _KopienRG = value
            NotifyPropertyChanged("KopienRG")
        End Set
    End Property

    Public Property KopienGS() As String
        Get
            Return _KopienGS
        End Get
        Set(ByVal value As String)
            _KopienGS = value
            NotifyPropertyChanged("KopienGS")
        End Set
    End Property

    ''' <summary>
    ''' InfoSystem1: Mit unserem nächsten Schritt sollen solche Kon
    ''' </summary>
    Public Property CCStatus() As String
        Get
            Return _CCStatus
        End Get
        Set(ByVal value As String)
            ' Free text, stored as given.
            _CCStatus = value
            NotifyPropertyChanged("CCStatus")
        End Set
    End Property

    ''' <summary>
    ''' InfoSystem1: Hierstehen bevorzugte (bzw. "gesperrte") Mitbä
    ''' </summary>
    Public Property CCSort() As Long
        Get
            Return _CCSort
        End Get
        Set(ByVal value As Long)
            ' Long, so ordering by it is numeric, unlike the String properties.
            _CCSort = value
            NotifyPropertyChanged("CCSort")
        End Set
    End Property

    ''' <summary>
    ''' InfoSystem1: Wichtige (Notfall-) Aktionen: z.B.: Ich will keine Angebot
    ''' </summary>
    Public Property CCNummer() As Long
        Get
            Return _CCNummer
        End Get
        Set(ByVal value As Long)
            ' Long stored as given.
            _CCNummer = value
            NotifyPropertyChanged("CCNummer")
        End Set
    End Property

    Public Property CCTermin() As Date
        Get
            Return _CCTermin
        End Get
        Set(ByVal value As Date)
            ' No summary. Like the other Date properties it cannot be Nothing, and Nothing becomes
            ' Date.MinValue.
            _CCTermin = value
            NotifyPropertyChanged("CCTermin")
        End Set
    End Property

    ''' <summary>
    ''' InfoSystem1: Nummer des Mitarbeiters der zuletzt mit dem Kun
    ''' </summary>
    Public Property CCUser() As String
        Get
            Return _CCUser
        End Get
        Set(ByVal value As String)
            ' A String although the summary speaks of a number, so "07" and "7" are different
            ' values here.
            _CCUser = value
            NotifyPropertyChanged("CCUser")
        End Set
    End Property

    ''' <summary>
    ''' Die Anrede-Abkürzung die in der Anrede schon einmal benutzt w
    ''' </summary>
    Public Property AnredeA() As String
        Get
            Return _AnredeA
        End Get
        Set(ByVal value As String)
            ' Stored as given. Nothing derives it from Kontakt or the reverse.
            _AnredeA = value
            NotifyPropertyChanged("AnredeA")
        End Set
    End Property

    ''' <summary>
    ''' Kunde bekommt schon beim Eintrag seine Lieferantenpreisgrupp
    ''' </summary>
    Public Property Preisgruppe() As String
        Get
            Return _Preisgruppe
        End Get
        Set(ByVal value As String)
            ' Text, while RabattGruppe further down is a Long. The two are independent.
            _Preisgruppe = value
            NotifyPropertyChanged("Preisgruppe")
        End Set
    End Property

    ''' <summary>
    ''' Der Steuerschlüssel, der seitens der Buchhaltung für die hin
    ''' </summary>
    Public Property SteuerSchluessel() As String
        Get
            Return _SteuerSchluessel
        End Get
        Set(ByVal value As String)
            ' Free text, with no lookup of valid keys.
            _SteuerSchluessel = value
            NotifyPropertyChanged("SteuerSchluessel")
        End Set
    End Property

    ''' <summary>
    ''' Der SchlüsselSupervisor für die Zusatz-Datenbank. Diese Zahl 
    ''' </summary>
    Public Property customers_id() As Long
        Get
            Return _customers_id
        End Get
        Set(ByVal value As Long)
            ' A Long key. To the setter 0 is an ordinary value, so telling "not assigned" from a
            ' real id is left to the code that reads it.
            _customers_id = value
            NotifyPropertyChanged("customers_id")
        End Set
    End Property

    ''' <summary>
    ''' Die Email-Adresse. Wichtig für die Datenausgabe an Datenbank
    ''' </summary>
    Public Property customers_email() As String
        Get
            Return _customers_email
        End Get
        Set(ByVal value As String)
            ' Independent of RngEmailAdresse. Changing one address does not change the other.
            _customers_email = value
            NotifyPropertyChanged("customers_email")
        End Set
    End Property

    ''' <summary>
    ''' WWW-Adresse Homepage: Feld nicht mehr verwenden
    ''' </summary>
    Public Property Home() As String
        Get
            Return _Home
        End Get
        Set(ByVal value As String)
            _Home = value
            NotifyPropertyChanged("Home")
        End Set
    End Property

    Public Property Zollnummer() As String
        Get
            Return _Zollnummer
        End Get
        Set(ByVal value As String)
            ' Text, with no format check.
            _Zollnummer = value
            NotifyPropertyChanged("Zollnummer")
        End Set
    End Property

    ''' <summary>
    ''' zb bei Postfach
    ''' </summary>
    Public Property Strasse2() As String
        Get
            Return _Strasse2
        End Get
        Set(ByVal value As String)
            ' An extra address line, stored as given.
            _Strasse2 = value
            NotifyPropertyChanged("Strasse2")
        End Set
    End Property

    ''' <summary>
    ''' UTC -10 Stunden Pazifik
    ''' </summary>
    Public Property Ortszeit() As Long
        Get
            Return _Ortszeit
        End Get
        Set(ByVal value As Long)
            ' A Long, so if the value counts hours, as the summary's example suggests, an offset
            ' like 5.5 cannot be kept. Converting it with CLng gives 6, because halves round to
            ' even.
            _Ortszeit = value
            NotifyPropertyChanged("Ortszeit")
        End Set
    End Property

    ''' <summary>
    ''' Firmen die keine USTID haben, haben eine von Finanzamt verga
    ''' </summary>
    Public Property Steuernummer() As String
        Get
            Return _Steuernummer
        End Get
        Set(ByVal value As String)
            ' Independent of USTID. Both can be filled or both left empty.
            _Steuernummer = value
            NotifyPropertyChanged("Steuernummer")
        End Set
    End Property

    ''' <summary>
    ''' Rabattgruppe
    ''' </summary>
    Public Property RabattGruppe() As Long
        Get
            Return _RabattGruppe
        End Get
        Set(ByVal value As Long)
            ' Long, so ordering by group is numeric.
            _RabattGruppe = value
            NotifyPropertyChanged("RabattGruppe")
        End Set
    End Property

    ''' <summary>
    ''' Vertreterbesuch auf dem Kundengut
    ''' </summary>
    Public Property SonstigesDate01() As Date
        Get
            Return _SonstigesDate01
        End Get
        Set(ByVal value As Date)
            ' SonstigesDate01 and SonstigesDatum01 at the end of the class are distinct properties
            ' with distinct notification names despite their similar names.
            _SonstigesDate01 = value
            NotifyPropertyChanged("SonstigesDate01")
        End Set
    End Property

    ''' <summary>
    ''' Das Sonstiges-FlexFeld welches wir z.Z. an die Homepage weite
    ''' </summary>
    Public Property SonstigesDate02() As Date
        Get
            Return _SonstigesDate02
        End Get
        Set(ByVal value As Date)
            ' A Date value type. An unset meaning has to be expressed by some agreed value, since
            ' Nothing becomes Date.MinValue.
            _SonstigesDate02 = value
            NotifyPropertyChanged("SonstigesDate02")
        End Set
    End Property

    ''' <summary>
    ''' Zur Info 1: Provisionssatz für einen Handelsvertreter
    ''' </summary>
    Public Property SonstigesDouble02() As Double
        Get
            ' Declared before SonstigesDouble01. The order of declaration has no effect on binding
            ' or notification.
            Return _SonstigesDouble02
        End Get
        Set(ByVal value As Double)
            ' A rate as Double. Both 7.5 and 0.075 are accepted, and the scale is not fixed here.
            _SonstigesDouble02 = value
            NotifyPropertyChanged("SonstigesDouble02")
        End Set
    End Property

    ''' <summary>
    ''' LEKTOR für Verlage (PROVISION)
    ''' </summary>
    Public Property SonstigesDouble01() As Double
        Get
            Return _SonstigesDouble01
        End Get
        Set(ByVal value As Double)
            ' Double stored as given.
            _SonstigesDouble01 = value
            NotifyPropertyChanged("SonstigesDouble01")
        End Set
    End Property

    ''' <summary>
    ''' LEKTOR: Vertreter Besuch am Verlag
    ''' </summary>
    Public Property SonstigesDate03() As Date
        Get
            Return _SonstigesDate03
        End Get
        Set(ByVal value As Date)
            ' Shares its summary with SonstigesDate04, but the two are separate values raising
            ' separate notifications.
            _SonstigesDate03 = value
            NotifyPropertyChanged("SonstigesDate03")
        End Set
    End Property

    ''' <summary>
    ''' LEKTOR: Vertreter Besuch am Verlag
    ''' </summary>
    Public Property SonstigesDate04() As Date
        Get
            Return _SonstigesDate04
        End Get
        Set(ByVal value As Date)
            ' Independent of SonstigesDate03.
            _SonstigesDate04 = value
            NotifyPropertyChanged("SonstigesDate04")
        End Set
    End Property

    ''' <summary>
    ''' Transportverkäufe Regelung
    ''' </summary>
    Public Property TransportversProzenz() As Double
        Get
            Return _TransportversProzenz
        End Get
        Set(ByVal value As Double)
            ' A percentage as Double, so fractions such as 2.5 are kept.
            _TransportversProzenz = value
            NotifyPropertyChanged("TransportversProzenz")
        End Set
    End Property

    ''' <summary>
    ''' Der Kunde ist ein Massenkunde der nicht für jedesmal eine ein
    ''' </summary>
    Public Property SammelRechnungJN() As Integer
        Get
            Return _SammelRechnungJN
        End Get
        Set(ByVal value As Integer)
            ' The dependency on SammelRngTage stated in that property's summary is not checked
            ' when this flag is set, so either value can be changed on its own.
            _SammelRechnungJN = value
            NotifyPropertyChanged("SammelRechnungJN")
        End Set
    End Property

    ''' <summary>
    ''' International angewandte 
    ''' </summary>
    Public Property IBAN() As String
        Get
            Return _IBAN
        End Get
        Set(ByVal value As String)
            ' Stored as entered. Spaces, letter case and check digits are not normalised or
            ' verified, so a grouped value and the same value without spaces are different
            ' strings.
            _IBAN = value
            NotifyPropertyChanged("IBAN")
        End Set
    End Property

    ''' <summary>
    ''' Code mit dem Ausländische Banken identifiziert werden
    ''' </summary>
    Public Property BIC() As String
        Get
            Return _BIC
        End Get
        Set(ByVal value As String)
            ' Text of any length or case.
            _BIC = value
            NotifyPropertyChanged("BIC")
        End Set
    End Property

    ''' <summary>
    ''' Visa, Mastercard etc
    ''' </summary>
    Public Property KreditCardTyp() As String
        Get
            Return _KreditCardTyp
        End Get
        Set(ByVal value As String)
            _KreditCardTyp = value
            NotifyPropertyChanged("KreditCardTyp")
        End Set
    End Property

    ''' <summary>
    ''' Credit_Card_No
    ''' </summary>
    Public Property KreditCardNr() As String
        Get
            Return _KreditCardNr
        End Get
        Set(ByVal value As String)
            _KreditCardNr = value
            NotifyPropertyChanged("KreditCardNr")
        End Set
    End Property

    ''' <summary>
    ''' Credit-Card-CVC
    ''' </summary>
    Public Property KreditCardCVC() As String
        Get
            Return _KreditCardCVC
        End Get
        Set(ByVal value As String)
            _KreditCardCVC = value
            NotifyPropertyChanged("KreditCardCVC")
        End Set
    End Property

    ''' <summary>
    ''' ExMonat
    ''' </summary>
    Public Property KreditCardMonat() As String
        Get
            Return _KreditCardMonat
        End Get
        Set(ByVal value As String)
            _KreditCardMonat = value
            NotifyPropertyChanged("KreditCardMonat")
        End Set
    End Property

    ''' <summary>
    ''' ExJahr
    ''' </summary>
    Public Property KreditCardJahr() As String
        Get
            Return _KreditCardJahr
        End Get
        Set(ByVal value As String)
            _KreditCardJahr = value
            NotifyPropertyChanged("KreditCardJahr")
        End Set
    End Property

    ''' <summary>
    ''' Kreditkarten-Tempfeld mit JN
    ''' </summary>
    Public Property TempJN() As Integer
        Get
            Return _TempJN
        End Get
        Set(ByVal value As Integer)
            _TempJN = value
            NotifyPropertyChanged("TempJN")
        End Set
    End Property

    ''' <summary>
    ''' WEBLogin
    ''' </summary>
    Public Property WEBLogin() As String
        Get
            Return _WEBLogin
        End Get
        Set(ByVal value As String)
            _WEBLogin = value
            NotifyPropertyChanged("WEBLogin")
        End Set
    End Property

    ''' <summary>
    ''' WEBKennwort
    ''' </summary>
    Public Property WEBKennwort() As String
        Get
            Return _WEBKennwort
        End Get
        Set(ByVal value As String)
            _WEBKennwort = value
            NotifyPropertyChanged("WEBKennwort")
        End Set
    End Property

    ''' <summary>
    ''' FIRMA oder PRIVAT
    ''' </summary>
    Public Property Adressart() As String
        Get
            Return _Adressart
        End Get
        Set(ByVal value As String)
            ' Free text. The FIRMA and PRIVAT values are not enforced, and the property is
            ' independent of the Integer Privat.
            _Adressart = value
            NotifyPropertyChanged("Adressart")
        End Set
    End Property

    ''' <summary>
    ''' Ganzzahl, die 1 bis 28 bedeutet --> an welchem Tag einmal im Monat (SammelRngTage Pflicht bei SammelRechnungJN)
    ''' </summary>
    Public Property SammelRngTage() As String
        Get
            Return _SammelRngTage
        End Get
        Set(ByVal value As String)
            ' A String although the summary describes a whole number: "29", "abc" or "" are all
            ' stored. Turning it into a day of month needs Integer.TryParse plus a range check,
            ' and the limit of 28 matters because days 1 to 28 exist in every month, February
            ' included.
            _SammelRngTage = value
            NotifyPropertyChanged("SammelRngTage")
        End Set
    End Property

    ''' <summary>
    ''' EUROPAEISCHE UNION LAND 
    ''' </summary>
    Public Property EOL() As Integer
        Get
            Return _EOL
        End Get
        Set(ByVal value As Integer)
            ' Integer stored as given.
            _EOL = value
            NotifyPropertyChanged("EOL")
        End Set
    End Property

    ''' <summary>
    ''' Verkaufsstatistik: UnterAdressgruppe (Lektor)
    ''' </summary>
    Public Property UnterAdressgruppe() As String
        Get
            Return _UnterAdressgruppe
        End Get
        Set(ByVal value As String)
            ' Free text, separate from any main group value.
            _UnterAdressgruppe = value
            NotifyPropertyChanged("UnterAdressgruppe")
        End Set
    End Property

    ''' <summary>
    ''' groß/klein/mittel bzw. B/M/G
    ''' </summary>
    Public Property Chance() As String
        Get
            Return _Chance
        End Get
        Set(ByVal value As String)
            ' Mixed forms such as "groß" and "G" are both accepted, and nothing normalises them.
            _Chance = value
            NotifyPropertyChanged("Chance")
        End Set
    End Property

    ''' <summary>
    ''' Spezielle Preis- und Rabattberechnung
    ''' </summary>
    Public Property SBJN() As Integer
        Get
            Return _SBJN
        End Get
        Set(ByVal value As Integer)
            ' SBJN, SBASPName, SBMethode, SBVorlage, SBASPNummer and SBWNJN belong together by
            ' their summaries, but each setter is independent, so the group can be partly filled.
            _SBJN = value
            NotifyPropertyChanged("SBJN")
        End Set
    End Property

    ''' <summary>
    ''' Warenumsatz Vorvorjahr
    ''' </summary>
    Public Property ZahlWahrenumsatzVVJ() As Double
        Get
            Return _ZahlWahrenumsatzVVJ
        End Get
        Set(ByVal value As Double)
            ' The yearly turnover values are not shifted automatically. Moving them at a year
            ' change takes explicit assignments, done oldest first: VVVJ = VVJ, then VVJ = VJ, so
            ' no value is overwritten before it is copied.
            _ZahlWahrenumsatzVVJ = value
            NotifyPropertyChanged("ZahlWahrenumsatzVVJ")
        End Set
    End Property

    ''' <summary>
    ''' Warenumsatz Vorvorvorjahr
    ''' </summary>
    Public Property ZahlWahrenumsatzVVVJ() As Double
        Get
            Return _ZahlWahrenumsatzVVVJ
        End Get
        Set(ByVal value As Double)
            ' The oldest of the yearly values. It is only overwritten by direct assignment.
            _ZahlWahrenumsatzVVVJ = value
            NotifyPropertyChanged("ZahlWahrenumsatzVVVJ")
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung der Lieferbedingung
    ''' </summary>
    Public Property LLieferbedingungen() As String
        Get
            Return _LLieferbedingungen
        End Get
        Set(ByVal value As String)
            ' Separate from Lieferbedingungen. Setting one does not fill the other.
            _LLieferbedingungen = value
            NotifyPropertyChanged("LLieferbedingungen")
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung der Lieferart
    ''' </summary>
    Public Property LLieferart() As String
        Get
            Return _LLieferart
        End Get
        Set(ByVal value As String)
            ' Independent of Lieferart, which carries the same summary.
            _LLieferart = value
            NotifyPropertyChanged("LLieferart")
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung der Zahlungsbedingungen
    ''' </summary>
    Public Property LZahlungsbedingungen() As String
        Get
            Return _LZahlungsbedingungen
        End Get
        Set(ByVal value As String)
            ' Free text, stored as given.
            _LZahlungsbedingungen = value
            NotifyPropertyChanged("LZahlungsbedingungen")
        End Set
    End Property

    ''' <summary>
    ''' No summary. Any text is accepted.
    ''' </summary>
    Public Property Kundenstatus() As String
        Get
            Return _Kundenstatus
        End Get
        Set(ByVal value As String)
            _Kundenstatus = value
            NotifyPropertyChanged("Kundenstatus")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            ' Set like any other property and raises a notification. It does not stamp the current
            ' time itself, so it changes only when a caller assigns it.
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' kreditwürdig ja/nein
    ''' </summary>
    Public Property KreditwuerdigJN() As Integer
        Get
            Return _KreditwuerdigJN
        End Get
        Set(ByVal value As Integer)
            ' Two separate Integers: KreditwuerdigJN and NichtKreditwürdigJN can both be 1 at
            ' once, since neither setter touches the other. Their names also differ in spelling
            ' (ue versus ü), and each literal matches its own property.
            _KreditwuerdigJN = value
            NotifyPropertyChanged("KreditwuerdigJN")
        End Set
    End Property

    Public Property dblLiefSkontoTage() As Double
        Get
            Return _dblLiefSkontoTage
        End Get
        Set(ByVal value As Double)
            ' Days as Double, unlike the Long day counts SkontoZiel and Zahlungsziel. Converting
            ' for date arithmetic needs CLng under Option Strict, and 14.5 becomes 14 because
            ' halves round to even.
            _dblLiefSkontoTage = value
            NotifyPropertyChanged("dblLiefSkontoTage")
        End Set
    End Property

    Public Property dblLiefSkontoProzent() As Double
        Get
            Return _dblLiefSkontoProzent
        End Get
        Set(ByVal value As Double)
            ' A Double, so a discount like 2.5 percent is kept exactly as given.
            _dblLiefSkontoProzent = value
            NotifyPropertyChanged("dblLiefSkontoProzent")
        End Set
    End Property

    Public Property dblLiefNettoTage() As Double
        Get
            Return _dblLiefNettoTage
        End Get
        Set(ByVal value As Double)
            ' Days as Double, like dblLiefSkontoTage.
            _dblLiefNettoTage = value
            NotifyPropertyChanged("dblLiefNettoTage")
        End Set
    End Property

    Public Property dblLiefGUmsatz() As Double
        Get
            Return _dblLiefGUmsatz
        End Get
        Set(ByVal value As Double)
            ' Double, subject to the same binary rounding as the other turnover values.
            _dblLiefGUmsatz = value
            NotifyPropertyChanged("dblLiefGUmsatz")
        End Set
    End Property

    Public Property dblEKZoll() As Double
        Get
            Return _dblEKZoll
        End Get
        Set(ByVal value As Double)
            ' Double stored as given.
            _dblEKZoll = value
            NotifyPropertyChanged("dblEKZoll")
        End Set
    End Property

    Public Property dblEKNebenkosten() As Double
        Get
            Return _dblEKNebenkosten
        End Get
        Set(ByVal value As Double)
            ' Double, independent of dblEKZoll. No total of the two is kept here.
            _dblEKNebenkosten = value
            NotifyPropertyChanged("dblEKNebenkosten")
        End Set
    End Property

    ''' <summary>
    ''' Durchwahl in Buchhaltung... beim
    ''' </summary>
    Public Property TelefaxBuchhaltung() As String
        Get
            Return _TelefaxBuchhaltung
        End Get
        Set(ByVal value As String)
            ' Text, so dialling characters and leading zeros are preserved.
            _TelefaxBuchhaltung = value
            NotifyPropertyChanged("TelefaxBuchhaltung")
        End Set
    End Property

    ''' <summary>
    ''' fin-SOLL
    ''' </summary>
    Public Property Soll() As String
        Get
            Return _Soll
        End Get
        Set(ByVal value As String)
            ' Planning figures kept as text. Computing Soll times (1 + GeplanteSteigerung) needs
            ' both parsed, and a value written as "5%" needs the percent sign removed first.
            _Soll = value
            NotifyPropertyChanged("Soll")
        End Set
    End Property

    ''' <summary>
    ''' fin-Steig
    ''' </summary>
    Public Property GeplanteSteigerung() As String
        Get
            Return _GeplanteSteigerung
        End Get
        Set(ByVal value As String)
            ' Text. A percentage or an absolute amount are both accepted without distinction.
            _GeplanteSteigerung = value
            NotifyPropertyChanged("GeplanteSteigerung")
        End Set
    End Property

    ''' <summary>
    ''' fin-Ist/Soll
    ''' </summary>
    Public Property IstSollPrognose() As String
        Get
            Return _IstSollPrognose
        End Get
        Set(ByVal value As String)
            ' Stored as given. It is not calculated from Soll or any other property.
            _IstSollPrognose = value
            NotifyPropertyChanged("IstSollPrognose")
        End Set
    End Property

    ''' <summary>
    ''' Adresse kann von jedermann (Default: ja) eingesehen werden.
    ''' </summary>
    Public Property Oeffentlich() As Integer
        Get
            Return _Oeffentlich
        End Get
        Set(ByVal value As Integer)
            ' The setter applies no default. It stores whatever Integer it receives.
            _Oeffentlich = value
            NotifyPropertyChanged("Oeffentlich")
        End Set
    End Property

    ''' <summary>
    ''' Spez. Berechnung Asp-Name
    ''' </summary>
    Public Property SBASPName() As String
        Get
            Return _SBASPName
        End Get
        Set(ByVal value As String)
            ' Free text, part of the SB group.
            _SBASPName = value
            NotifyPropertyChanged("SBASPName")
        End Set
    End Property

    ''' <summary>
    ''' Spez. Berechnung Methode
    ''' </summary>
    Public Property SBMethode() As String
        Get
            Return _SBMethode
        End Get
        Set(ByVal value As String)
            ' Stored as given, with no check against a list of methods.
            _SBMethode = value
            NotifyPropertyChanged("SBMethode")
        End Set
    End Property

    ''' <summary>
    ''' Spez. Berechnung Vorlage
    ''' </summary>
    Public Property SBVorlage() As String
        Get
            Return _SBVorlage
        End Get
        Set(ByVal value As String)
            ' Text, stored as given.
            _SBVorlage = value
            NotifyPropertyChanged("SBVorlage")
        End Set
    End Property

    ''' <summary>
    ''' Spez. Berechnung Asp-Nummer
    ''' </summary>
    Public Property SBASPNummer() As Long
        Get
            Return _SBASPNummer
        End Get
        Set(ByVal value As Long)
            ' Long, so the number is ordered numerically, unlike SBASPName.
            _SBASPNummer = value
            NotifyPropertyChanged("SBASPNummer")
        End Set
    End Property

    ''' <summary>
    ''' Spez. Berechnung Kunde OK?
    ''' </summary>
    Public Property SBWNJN() As Integer
        Get
            Return _SBWNJN
        End Get
        Set(ByVal value As Integer)
            ' Integer stored as given, with values beyond 0 and 1 accepted.
            _SBWNJN = value
            NotifyPropertyChanged("SBWNJN")
        End Set
    End Property

    ''' <summary>
    ''' Kunde nicht kreditwürdig (Flag kann auf Kunden oder Lieferanten angewendet werden, wenn ZU <u>vorher</u> bezahlt werden soll (nicht Vorkasse!))
    ''' </summary>
    Public Property NichtKreditwürdigJN() As Integer
        Get
            Return _NichtKreditwürdigJN
        End Get
        Set(ByVal value As Integer)
            ' The identifier and its literal use "ü". Both must stay identical for bindings to
            ' react.
            _NichtKreditwürdigJN = value
            NotifyPropertyChanged("NichtKreditwürdigJN")
        End Set
    End Property

    ''' <summary>
    ''' SicherheitsStufe (Berechtigungsstufe für div. Aktionen) =0 Kein Wert=1Grundberechtigung welche nicht vom Setup abhängig gemacht werden darf!
    ''' </summary>
    Public Property SStufe() As Long
        Get
            Return _SStufe
        End Get
        Set(ByVal value As Long)
            ' Any Long is accepted. The levels 0 and 1 from the summary are not range-checked, so
            ' negative or large values pass through.
            _SStufe = value
            NotifyPropertyChanged("SStufe")
        End Set
    End Property

    ''' <summary>
    ''' Ja/Nein Rechnungen(Dokumente) dem Kunden per Email zustellen?
    ''' </summary>
    Public Property RngViaEmailJN() As Integer
        Get
            Return _RngViaEmailJN
        End Get
        Set(ByVal value As Integer)
            ' Setting this to 1 does not require RngEmailAdresse to be filled, so the pair can be
            ' inconsistent until both are set.
            _RngViaEmailJN = value
            NotifyPropertyChanged("RngViaEmailJN")
        End Set
    End Property

    ''' <summary>
    ''' Email-Adresse des Kunden für den Zustellweg Email
    ''' </summary>
    Public Property RngEmailAdresse() As String
        Get
            Return _RngEmailAdresse
        End Get
        Set(ByVal value As String)
            ' Stored as typed, with no address format check.
            _RngEmailAdresse = value
            NotifyPropertyChanged("RngEmailAdresse")
        End Set
    End Property

    ''' <summary>
    ''' No summary. Distinct from SonstigesDate01 despite the similar name, and a value type that
    ''' turns Nothing into Date.MinValue.
    ''' </summary>
    Public Property SonstigesDatum01() As Date
        Get
            Return _SonstigesDatum01
        End Get
        Set(ByVal value As Date)
            _SonstigesDatum01 = value
            NotifyPropertyChanged("SonstigesDatum01")
        End Set
    End Property

End Class
