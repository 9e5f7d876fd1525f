' Exposes the stored values of an s_user record as public read/write properties, each backed by a
' field of the same name with a leading underscore. Data comes in only through the setters, which
' write the field and then call NotifyPropertyChanged with the property's name as a literal. It
' goes out only through the getters, which return the field. The values use five types (Integer,
' Long, Double, String and DateTime), and none is converted, validated or derived from another.
' The properties share no state, so they can be set in any order, and setting one never changes
' another.
Imports altatec.MVVM
Imports System.Linq.Expressions
Imports sqlr = altatec.Datenbank.SQLKommandos
Imports altatec.Datenbank
Imports altatec.MVVM.Meldungen

Partial Public Class s_user
    Inherits EntitieBase 

#Region "Properties"

    ''' <summary>
    ''' Recht17 starts a run of Integer properties that goes through Recht30 here and picks up again
    ''' at Recht31 after TStamp. Each number has its own field, so there is no indexed access, and
    ''' each value is reached only through its own property name. Any Integer is accepted, including
    ''' zero and negatives, because the setter imposes no range.
    ''' </summary>
    Public Property Recht17() As Integer
        Get
            ' The getter is a plain field read. It never computes, loads or notifies, so reading a
            ' property any number of times has no side effects.
            Return _Recht17
        End Get
        Set(ByVal value As Integer)
            ' The field is written before the notification is sent, so a handler that reads
            ' Recht17 while reacting already sees the new value. If the notification call throws,
            ' the assignment has still happened and is not undone.
            _Recht17 = value
            ' The string literal is the only link between this change and the name passed on. It
            ' matches the property name exactly, as in every setter here, so renaming a property
            ' means renaming its literal as well.
            NotifyPropertyChanged("Recht17")
        End Set
    End Property
    Public Property Recht18() As Integer
        Get
            Return _Recht18
        End Get
        Set(ByVal value As Integer)
            ' Setting Recht18 to 5 when it already holds 5 still rewrites the field and sends
            ' another "Recht18" notification, because no setter compares the new value with the
            ' old one. Listeners must cope with repeated notices for an unchanged value.
            _Recht18 = value
            NotifyPropertyChanged("Recht18")
        End Set
    End Property
    ''' <summary>
    ''' A value outside Integer range, such as a Long of 3000000000, fails in the conversion to
    ''' Integer with an OverflowException before the setter body runs. The field keeps its old value
    ''' and no notification is sent.
    ''' </summary>
    Public Property Recht19() As Integer
        Get
            Return _Recht19
        End Get
        Set(ByVal value As Integer)
            _Recht19 = value
            NotifyPropertyChanged("Recht19")
        End Set
    End Property
    ''' <summary>
    ''' The value is stored as given. Nothing in these properties reads it as a flag or a level, so
    ''' what a particular number means is decided by the code that reads it.
    ''' </summary>
    Public Property Recht20() As Integer
        Get
            Return _Recht20
        End Get
        Set(ByVal value As Integer)
            _Recht20 = value
            NotifyPropertyChanged("Recht20")
        End Set
    End Property
    Public Property Recht21() As Integer
        Get
            Return _Recht21
        End Get
        Set(ByVal value As Integer)
            _Recht21 = value
            NotifyPropertyChanged("Recht21")
        End Set
    End Property
    Public Property Recht22() As Integer
        Get
            Return _Recht22
        End Get
        Set(ByVal value As Integer)
            _Recht22 = value
            NotifyPropertyChanged("Recht22")
        End Set
    End Property
    Public Property Recht23() As Integer
        Get
            Return _Recht23
        End Get
        Set(ByVal value As Integer)
            _Recht23 = value
            NotifyPropertyChanged("Recht23")
        End Set
    End Property
    Public Property Recht24() As Integer
        Get
            Return _Recht24
        End Get
        Set(ByVal value As Integer)
            _Recht24 = value
            NotifyPropertyChanged("Recht24")
        End Set
    End Property
    Public Property Recht25() As Integer
        Get
            Return _Recht25
        End Get
        Set(ByVal value As Integer)
            _Recht25 = value
            NotifyPropertyChanged("Recht25")
        End Set
    End Property
    Public Property Recht26() As Integer
        Get
            Return _Recht26
        End Get
        Set(ByVal value As Integer)
            _Recht26 = value
            NotifyPropertyChanged("Recht26")
        End Set
    End Property
    Public Property Recht27() As Integer
        Get
            Return _Recht27
        End Get
        Set(ByVal value As Integer)
            _Recht27 = value
            NotifyPropertyChanged("Recht27")
        End Set
    End Property
    Public Property Recht28() As Integer
        Get
            Return _Recht28
        End Get
        Set(ByVal value As Integer)
            _Recht28 = value
            NotifyPropertyChanged("Recht28")
        End Set
    End Property
    Public Property Recht29() As Integer
        Get
            Return _Recht29
        End Get
        Set(ByVal value As Integer)
            _Recht29 = value
            NotifyPropertyChanged("Recht29")
        End Set
    End Property
    Public Property Recht30() As Integer
        Get
            Return _Recht30
        End Get
        Set(ByVal value As Integer)
            _Recht30 = value
            NotifyPropertyChanged("Recht30")
        End Set
    End Property
    ''' <summary>
    ''' SicherheitsStufe is an Integer and is separate from the String property SSicherheitsstufe
    ''' further down. Writing one leaves the other as it was, so a caller that needs them to agree
    ''' must set both.
    ''' </summary>
    Public Property SicherheitsStufe() As Integer
        Get
            Return _SicherheitsStufe
        End Get
        Set(ByVal value As Integer)
            _SicherheitsStufe = value
            NotifyPropertyChanged("SicherheitsStufe")
        End Set
    End Property
    ''' <summary>
    ''' Strings are stored exactly as passed, with no trimming, length limit or conversion of
    ''' Nothing to an empty string. Nothing and an empty string therefore stay distinct here, even
    ''' though VB's = operator treats them as equal when they are compared later, while
    ''' String.Equals or an Is Nothing test does not.
    ''' </summary>
    Public Property Unterschrift() As String
        Get
            Return _Unterschrift
        End Get
        Set(ByVal value As String)
            _Unterschrift = value
            NotifyPropertyChanged("Unterschrift")
        End Set
    End Property
    ''' <summary>
    ''' BarCode and BarCode2 are separate fields. Setting one never copies into or clears the other,
    ''' and nothing here stops both from holding the same text.
    ''' </summary>
    Public Property BarCode() As String
        Get
            Return _BarCode
        End Get
        Set(ByVal value As String)
            _BarCode = value
            NotifyPropertyChanged("BarCode")
        End Set
    End Property
    Public Property BarCode2() As String
        Get
            Return _BarCode2
        End Get
        Set(ByVal value As String)
            _BarCode2 = value
            NotifyPropertyChanged("BarCode2")
        End Set
    End Property
    Public Property MandantArtikel() As String
        Get
            Return _MandantArtikel
        End Get
        Set(ByVal value As String)
            _MandantArtikel = value
            NotifyPropertyChanged("MandantArtikel")
        End Set
    End Property
    Public Property Zeichen() As String
        Get
            Return _Zeichen
        End Get
        Set(ByVal value As String)
            _Zeichen = value
            NotifyPropertyChanged("Zeichen")
        End Set
    End Property
    ''' <summary>
    ''' Because this value is held as text, comparing two stored values is a string comparison
    ''' unless the reader converts first. In ordinal order "10" sorts before "9".
    ''' </summary>
    Public Property SSicherheitsstufe() As String
        Get
            Return _SSicherheitsstufe
        End Get
        Set(ByVal value As String)
            _SSicherheitsstufe = value
            NotifyPropertyChanged("SSicherheitsstufe")
        End Set
    End Property
    Public Property SMSAntwort() As String
        Get
            Return _SMSAntwort
        End Get
        Set(ByVal value As String)
            _SMSAntwort = value
            NotifyPropertyChanged("SMSAntwort")
        End Set
    End Property
    ''' <summary>
    ''' The whole value is one string. The setter does not split, parse or check it, so any list
    ''' format inside it is handled by whoever reads it.
    ''' </summary>
    Public Property IPAdressen() As String
        Get
            Return _IPAdressen
        End Get
        Set(ByVal value As String)
            _IPAdressen = value
            NotifyPropertyChanged("IPAdressen")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the Integer properties whose names also end in JN, this one is typed String. It
    ''' accepts any text rather than a number, so a reader has to test it as text.
    ''' </summary>
    Public Property PinboardSecJN() As String
        Get
            Return _PinboardSecJN
        End Get
        Set(ByVal value As String)
            _PinboardSecJN = value
            NotifyPropertyChanged("PinboardSecJN")
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the text exactly as received. Only the property name, not the value, is
    ''' passed to NotifyPropertyChanged.
    ''' </summary>
    Public Property PinboardSecPWD() As String
        Get
            Return _PinboardSecPWD
        End Get
        Set(ByVal value As String)
            _PinboardSecPWD = value
            NotifyPropertyChanged("PinboardSecPWD")
        End Set
    End Property
    Public Property Anrede() As String
        Get
            Return _Anrede
        End Get
        Set(ByVal value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property
    ''' <summary>
    ''' WG01 through WG20 are twenty independent Double properties. A Double keeps the computed
    ''' result as it is: storing 0.1 + 0.2 gives 0.30000000000000004, so a later equality test
    ''' against 0.3 is False. NaN and the infinities are stored too, since the value is not checked.
    ''' </summary>
    Public Property WG01() As Double
        Get
            Return _WG01
        End Get
        Set(ByVal value As Double)
            _WG01 = value
            NotifyPropertyChanged("WG01")
        End Set
    End Property
    ''' <summary>
    ''' An Integer such as 7 widens without loss to 7.0. A Long above 2^53 loses its lowest digits,
    ''' so 9007199254740993 is stored as 9007199254740992.
    ''' </summary>
    Public Property WG02() As Double
        Get
            Return _WG02
        End Get
        Set(ByVal value As Double)
            _WG02 = value
            NotifyPropertyChanged("WG02")
        End Set
    End Property
    Public Property WG03() As Double
        Get
            Return _WG03
        End Get
        Set(ByVal value As Double)
            _WG03 = value
            NotifyPropertyChanged("WG03")
        End Set
    End Property
    Public Property WG04() As Double
        Get
            Return _WG04
        End Get
        Set(ByVal value As Double)
            _WG04 = value
            NotifyPropertyChanged("WG04")
        End Set
    End Property
    Public Property WG05() As Double
        Get
            Return _WG05
        End Get
        Set(ByVal value As Double)
            _WG05 = value
            NotifyPropertyChanged("WG05")
        End Set
    End Property
    Public Property WG06() As Double
        Get
            Return _WG06
        End Get
        Set(ByVal value As Double)
            _WG06 = value
            NotifyPropertyChanged("WG06")
        End Set
    End Property
    Public Property WG07() As Double
        Get
            Return _WG07
        End Get
        Set(ByVal value As Double)
            _WG07 = value
            NotifyPropertyChanged("WG07")
        End Set
    End Property
    Public Property WG08() As Double
        Get
            Return _WG08
        End Get
        Set(ByVal value As Double)
            _WG08 = value
            NotifyPropertyChanged("WG08")
        End Set
    End Property
    Public Property WG09() As Double
        Get
            Return _WG09
        End Get
        Set(ByVal value As Double)
            _WG09 = value
            NotifyPropertyChanged("WG09")
        End Set
    End Property
    Public Property WG10() As Double
        Get
            Return _WG10
        End Get
        Set(ByVal value As Double)
            _WG10 = value
            NotifyPropertyChanged("WG10")
        End Set
    End Property
    Public Property WG11() As Double
        Get
            Return _WG11
        End Get
        Set(ByVal value As Double)
            _WG11 = value
            NotifyPropertyChanged("WG11")
        End Set
    End Property
    Public Property WG12() As Double
        Get
            Return _WG12
        End Get
        Set(ByVal value As Double)
            _WG12 = value
            NotifyPropertyChanged("WG12")
        End Set
    End Property
    Public Property WG13() As Double
        Get
            Return _WG13
        End Get
        Set(ByVal value As Double)
            _WG13 = value
            NotifyPropertyChanged("WG13")
        End Set
    End Property
    Public Property WG14() As Double
        Get
            Return _WG14
        End Get
        Set(ByVal value As Double)
            _WG14 = value
            NotifyPropertyChanged("WG14")
        End Set
    End Property
    Public Property WG15() As Double
        Get
            Return _WG15
        End Get
        Set(ByVal value As Double)
            _WG15 = value
            NotifyPropertyChanged("WG15")
        End Set
    End Property
    Public Property WG16() As Double
        Get
            Return _WG16
        End Get
        Set(ByVal value As Double)
            _WG16 = value
            NotifyPropertyChanged("WG16")
        End Set
    End Property
    Public Property WG17() As Double
        Get
            Return _WG17
        End Get
        Set(ByVal value As Double)
            _WG17 = value
            NotifyPropertyChanged("WG17")
        End Set
    End Property
    Public Property WG18() As Double
        Get
            Return _WG18
        End Get
        Set(ByVal value As Double)
            _WG18 = value
            NotifyPropertyChanged("WG18")
        End Set
    End Property
    Public Property WG19() As Double
        Get
            Return _WG19
        End Get
        Set(ByVal value As Double)
            _WG19 = value
            NotifyPropertyChanged("WG19")
        End Set
    End Property
    Public Property WG20() As Double
        Get
            Return _WG20
        End Get
        Set(ByVal value As Double)
            _WG20 = value
            NotifyPropertyChanged("WG20")
        End Set
    End Property
    ''' <summary>
    ''' EmailAdr1 to EmailAdr5 are five separate strings, not a list. The setter does not check the
    ''' text's format, so any text, including Nothing, is stored.
    ''' </summary>
    Public Property EmailAdr1() As String
        Get
            Return _EmailAdr1
        End Get
        Set(ByVal value As String)
            _EmailAdr1 = value
            NotifyPropertyChanged("EmailAdr1")
        End Set
    End Property
    Public Property EmailAdr2() As String
        Get
            Return _EmailAdr2
        End Get
        Set(ByVal value As String)
            _EmailAdr2 = value
            NotifyPropertyChanged("EmailAdr2")
        End Set
    End Property
    Public Property EmailAdr3() As String
        Get
            Return _EmailAdr3
        End Get
        Set(ByVal value As String)
            _EmailAdr3 = value
            NotifyPropertyChanged("EmailAdr3")
        End Set
    End Property
    Public Property EmailAdr4() As String
        Get
            Return _EmailAdr4
        End Get
        Set(ByVal value As String)
            _EmailAdr4 = value
            NotifyPropertyChanged("EmailAdr4")
        End Set
    End Property
    Public Property EmailAdr5() As String
        Get
            Return _EmailAdr5
        End Get
        Set(ByVal value As String)
            _EmailAdr5 = value
            NotifyPropertyChanged("EmailAdr5")
        End Set
    End Property
    Public Property FB1() As String
        Get
            Return _FB1
        End Get
        Set(ByVal value As String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
    End Property
    Public Property FB2() As String
        Get
            Return _FB2
        End Get
        Set(ByVal value As String)
            _FB2 = value
            NotifyPropertyChanged("FB2")
        End Set
    End Property
    ''' <summary>
    ''' Strasse, Land, PLZ and Ort are independent strings. Because PLZ is text, a value such as
    ''' "01234" keeps its leading zero, which a numeric type would drop.
    ''' </summary>
    Public Property Strasse() As String
        Get
            Return _Strasse
        End Get
        Set(ByVal value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property
    Public Property Land() As String
        Get
            Return _Land
        End Get
        Set(ByVal value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return _PLZ
        End Get
        Set(ByVal value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property
    ''' <summary>
    ''' Sort is a Long, so it holds values up to 9,223,372,036,854,775,807. An Integer widens
    ''' without loss. Where implicit narrowing is allowed, a Double such as 2.5 is rounded to the
    ''' nearest even whole number, giving 2, and 3.5 gives 4.
    ''' </summary>
    Public Property Sort() As Long
        Get
            Return _Sort
        End Get
        Set(ByVal value As Long)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property
    ''' <summary>
    ''' The text is kept verbatim. No encoding or escaping is applied here, so any markup reaches
    ''' readers exactly as it was assigned.
    ''' </summary>
    Public Property HTMLEmailText() As String
        Get
            Return _HTMLEmailText
        End Get
        Set(ByVal value As String)
            _HTMLEmailText = value
            NotifyPropertyChanged("HTMLEmailText")
        End Set
    End Property
    ''' <summary>
    ''' POP3Server, POP3MailFrom, POP3Username, POP3UsernameAntwort and POP3Password are five
    ''' independent strings. A second server, user name and password set exists further down under
    ''' the EPOP3 prefix, and setting one set never fills in the other.
    ''' </summary>
    Public Property POP3Server() As String
        Get
            Return _POP3Server
        End Get
        Set(ByVal value As String)
            _POP3Server = value
            NotifyPropertyChanged("POP3Server")
        End Set
    End Property
    Public Property POP3MailFrom() As String
        Get
            Return _POP3MailFrom
        End Get
        Set(ByVal value As String)
            _POP3MailFrom = value
            NotifyPropertyChanged("POP3MailFrom")
        End Set
    End Property
    Public Property POP3Username() As String
        Get
            Return _POP3Username
        End Get
        Set(ByVal value As String)
            _POP3Username = value
            NotifyPropertyChanged("POP3Username")
        End Set
    End Property
    Public Property POP3UsernameAntwort() As String
        Get
            Return _POP3UsernameAntwort
        End Get
        Set(ByVal value As String)
            _POP3UsernameAntwort = value
            NotifyPropertyChanged("POP3UsernameAntwort")
        End Set
    End Property
    Public Property POP3Password() As String
        Get
            Return _POP3Password
        End Get
        Set(ByVal value As String)
            _POP3Password = value
            NotifyPropertyChanged("POP3Password")
        End Set
    End Property
    Public Property Abteilung() As String
        Get
            Return _Abteilung
        End Get
        Set(ByVal value As String)
            _Abteilung = value
            NotifyPropertyChanged("Abteilung")
        End Set
    End Property
    ''' <summary>
    ''' SMSUsername and SMSKennwort are tied to SMSAntwort above only by their names. Each setter
    ''' touches only its own field.
    ''' </summary>
    Public Property SMSUsername() As String
        Get
            Return _SMSUsername
        End Get
        Set(ByVal value As String)
            _SMSUsername = value
            NotifyPropertyChanged("SMSUsername")
        End Set
    End Property
    Public Property SMSKennwort() As String
        Get
            Return _SMSKennwort
        End Get
        Set(ByVal value As String)
            _SMSKennwort = value
            NotifyPropertyChanged("SMSKennwort")
        End Set
    End Property
    ''' <summary>
    ''' ControlingWV through ControlingBestell are Long values, and so is ControlingJN, unlike the
    ''' Integer-typed JN properties elsewhere. A ControlingJN value above 2,147,483,647 is stored
    ''' here, but copying it into one of those Integer properties would fail the conversion.
    ''' </summary>
    Public Property ControlingWV() As Long
        Get
            Return _ControlingWV
        End Get
        Set(ByVal value As Long)
            _ControlingWV = value
            NotifyPropertyChanged("ControlingWV")
        End Set
    End Property
    Public Property ControlingGN() As Long
        Get
            Return _ControlingGN
        End Get
        Set(ByVal value As Long)
            _ControlingGN = value
            NotifyPropertyChanged("ControlingGN")
        End Set
    End Property
    Public Property ControlingBB() As Long
        Get
            Return _ControlingBB
        End Get
        Set(ByVal value As Long)
            _ControlingBB = value
            NotifyPropertyChanged("ControlingBB")
        End Set
    End Property
    Public Property ControlingKorr() As Long
        Get
            Return _ControlingKorr
        End Get
        Set(ByVal value As Long)
            _ControlingKorr = value
            NotifyPropertyChanged("ControlingKorr")
        End Set
    End Property
    Public Property ControlingTelAn() As Long
        Get
            Return _ControlingTelAn
        End Get
        Set(ByVal value As Long)
            _ControlingTelAn = value
            NotifyPropertyChanged("ControlingTelAn")
        End Set
    End Property
    Public Property ControlingTelAb() As Long
        Get
            Return _ControlingTelAb
        End Get
        Set(ByVal value As Long)
            _ControlingTelAb = value
            NotifyPropertyChanged("ControlingTelAb")
        End Set
    End Property
    Public Property ControlingAuftrag() As Long
        Get
            Return _ControlingAuftrag
        End Get
        Set(ByVal value As Long)
            _ControlingAuftrag = value
            NotifyPropertyChanged("ControlingAuftrag")
        End Set
    End Property
    Public Property ControlingAngebot() As Long
        Get
            Return _ControlingAngebot
        End Get
        Set(ByVal value As Long)
            _ControlingAngebot = value
            NotifyPropertyChanged("ControlingAngebot")
        End Set
    End Property
    Public Property ControlingBestell() As Long
        Get
            Return _ControlingBestell
        End Get
        Set(ByVal value As Long)
            _ControlingBestell = value
            NotifyPropertyChanged("ControlingBestell")
        End Set
    End Property
    Public Property ControlingJN() As Long
        Get
            Return _ControlingJN
        End Get
        Set(ByVal value As Long)
            _ControlingJN = value
            NotifyPropertyChanged("ControlingJN")
        End Set
    End Property
    ''' <summary>
    ''' The Doubles from ControlingAuftragNetto to ControlingAngebotWertung are kept independently,
    ''' and none is computed from another. Changing ControlingAuftragNetto does not update
    ''' ControlingAuftragMarge, so callers must set each one themselves.
    ''' </summary>
    Public Property ControlingAuftragNetto() As Double
        Get
            Return _ControlingAuftragNetto
        End Get
        Set(ByVal value As Double)
            _ControlingAuftragNetto = value
            NotifyPropertyChanged("ControlingAuftragNetto")
        End Set
    End Property
    Public Property ControlingAuftragMarge() As Double
        Get
            Return _ControlingAuftragMarge
        End Get
        Set(ByVal value As Double)
            _ControlingAuftragMarge = value
            NotifyPropertyChanged("ControlingAuftragMarge")
        End Set
    End Property
    Public Property ControlingAngebotNetto() As Double
        Get
            Return _ControlingAngebotNetto
        End Get
        Set(ByVal value As Double)
            _ControlingAngebotNetto = value
            NotifyPropertyChanged("ControlingAngebotNetto")
        End Set
    End Property
    Public Property ControlingAngebotMarge() As Double
        Get
            Return _ControlingAngebotMarge
        End Get
        Set(ByVal value As Double)
            _ControlingAngebotMarge = value
            NotifyPropertyChanged("ControlingAngebotMarge")
        End Set
    End Property
    Public Property ControlingAngebotWertung() As Double
        Get
            Return _ControlingAngebotWertung
        End Get
        Set(ByVal value As Double)
            _ControlingAngebotWertung = value
            NotifyPropertyChanged("ControlingAngebotWertung")
        End Set
    End Property
    ''' <summary>
    ''' Stundensatz is text, so ordering two values as strings puts "100" before "95". Parsing it
    ''' with Double.Parse follows the current culture, so "12,50" gives 12.5 under a German culture
    ''' but reads differently under the invariant one.
    ''' </summary>
    Public Property Stundensatz() As String
        Get
            Return _Stundensatz
        End Get
        Set(ByVal value As String)
            _Stundensatz = value
            NotifyPropertyChanged("Stundensatz")
        End Set
    End Property
    Public Property GehaltArt() As String
        Get
            Return _GehaltArt
        End Get
        Set(ByVal value As String)
            _GehaltArt = value
            NotifyPropertyChanged("GehaltArt")
        End Set
    End Property
    ''' <summary>
    ''' Bank, KontoInhaber, BLZ and Kontonummer are stored as text. BLZ and Kontonummer keep leading
    ''' zeros and spacing exactly as assigned, since the setters do not normalise them.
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
    Public Property KontoInhaber() As String
        Get
            Return _KontoInhaber
        End Get
        Set(ByVal value As String)
            _KontoInhaber = value
            NotifyPropertyChanged("KontoInhaber")
        End Set
    End Property
    Public Property BLZ() As String
        Get
            Return _BLZ
        End Get
        Set(ByVal value As String)
            _BLZ = value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property
    Public Property Kontonummer() As String
        Get
            Return _Kontonummer
        End Get
        Set(ByVal value As String)
            _Kontonummer = value
            NotifyPropertyChanged("Kontonummer")
        End Set
    End Property
    Public Property Sozialversicherungsnummer() As String
        Get
            Return _Sozialversicherungsnummer
        End Get
        Set(ByVal value As String)
            _Sozialversicherungsnummer = value
            NotifyPropertyChanged("Sozialversicherungsnummer")
        End Set
    End Property
    Public Property Notfall() As String
        Get
            Return _Notfall
        End Get
        Set(ByVal value As String)
            _Notfall = value
            NotifyPropertyChanged("Notfall")
        End Set
    End Property
    Public Property GesunheitlicheVermerke() As String
        Get
            Return _GesunheitlicheVermerke
        End Get
        Set(ByVal value As String)
            _GesunheitlicheVermerke = value
            NotifyPropertyChanged("GesunheitlicheVermerke")
        End Set
    End Property
    Public Property Ausbildung() As String
        Get
            Return _Ausbildung
        End Get
        Set(ByVal value As String)
            _Ausbildung = value
            NotifyPropertyChanged("Ausbildung")
        End Set
    End Property
    ''' <summary>
    ''' Eintrittdatum and Austrittdatum are strings, not DateTime. Any text is accepted, including
    ''' an empty string or text that is not a date at all. Turning it into a date later with
    ''' Date.Parse depends on the current culture, so the same text can become different days under
    ''' different cultures.
    ''' </summary>
    Public Property Eintrittdatum() As String
        Get
            Return _Eintrittdatum
        End Get
        Set(ByVal value As String)
            _Eintrittdatum = value
            NotifyPropertyChanged("Eintrittdatum")
        End Set
    End Property
    ''' <summary>
    ''' No rule links Austrittdatum to Eintrittdatum. Either can be set alone, and any pair of
    ''' values is stored as given regardless of order.
    ''' </summary>
    Public Property Austrittdatum() As String
        Get
            Return _Austrittdatum
        End Get
        Set(ByVal value As String)
            _Austrittdatum = value
            NotifyPropertyChanged("Austrittdatum")
        End Set
    End Property
    Public Property Austrittsgrund() As String
        Get
            Return _Austrittsgrund
        End Get
        Set(ByVal value As String)
            _Austrittsgrund = value
            NotifyPropertyChanged("Austrittsgrund")
        End Set
    End Property
    ''' <summary>
    ''' TaeglicheArbeitszeit and WoechentlicheArbeitszeit are separate strings. They are not linked
    ''' to each other or to the per-weekday Arbeitszeit Doubles further down, so changing one
    ''' recalculates nothing.
    ''' </summary>
    Public Property TaeglicheArbeitszeit() As String
        Get
            Return _TaeglicheArbeitszeit
        End Get
        Set(ByVal value As String)
            _TaeglicheArbeitszeit = value
            NotifyPropertyChanged("TaeglicheArbeitszeit")
        End Set
    End Property
    Public Property WoechentlicheArbeitszeit() As String
        Get
            Return _WoechentlicheArbeitszeit
        End Get
        Set(ByVal value As String)
            _WoechentlicheArbeitszeit = value
            NotifyPropertyChanged("WoechentlicheArbeitszeit")
        End Set
    End Property
    ''' <summary>
    ''' Resturlaub, Urlaub, Urlaubgenommen, BeanspruchterUrlaub, ResturlaubVJ and UrlaubProJahr are
    ''' all text, and none is computed from another here. Setting Urlaubgenommen to "3" leaves
    ''' Resturlaub unchanged, so any arithmetic between them is the caller's job after converting.
    ''' </summary>
    Public Property Resturlaub() As String
        Get
            Return _Resturlaub
        End Get
        Set(ByVal value As String)
            _Resturlaub = value
            NotifyPropertyChanged("Resturlaub")
        End Set
    End Property
    Public Property Urlaub() As String
        Get
            Return _Urlaub
        End Get
        Set(ByVal value As String)
            _Urlaub = value
            NotifyPropertyChanged("Urlaub")
        End Set
    End Property
    Public Property Urlaubgenommen() As String
        Get
            Return _Urlaubgenommen
        End Get
        Set(ByVal value As String)
            _Urlaubgenommen = value
            NotifyPropertyChanged("Urlaubgenommen")
        End Set
    End Property
    Public Property Staatsangehoerigkeit() As String
        Get
            Return _Staatsangehoerigkeit
        End Get
        Set(ByVal value As String)
            _Staatsangehoerigkeit = value
            NotifyPropertyChanged("Staatsangehoerigkeit")
        End Set
    End Property
    ''' <summary>
    ''' Foto is a String like the others. The setter stores whatever text it receives without
    ''' opening or checking anything it might refer to.
    ''' </summary>
    Public Property Foto() As String
        Get
            Return _Foto
        End Get
        Set(ByVal value As String)
            _Foto = value
            NotifyPropertyChanged("Foto")
        End Set
    End Property
    ''' <summary>
    ''' UnterschriftEnglisch is separate from Unterschrift. Setting either one leaves the other
    ''' untouched.
    ''' </summary>
    Public Property UnterschriftEnglisch() As String
        Get
            Return _UnterschriftEnglisch
        End Get
        Set(ByVal value As String)
            _UnterschriftEnglisch = value
            NotifyPropertyChanged("UnterschriftEnglisch")
        End Set
    End Property
    Public Property BeanspruchterUrlaub() As String
        Get
            Return _BeanspruchterUrlaub
        End Get
        Set(ByVal value As String)
            _BeanspruchterUrlaub = value
            NotifyPropertyChanged("BeanspruchterUrlaub")
        End Set
    End Property
    Public Property ResturlaubVJ() As String
        Get
            Return _ResturlaubVJ
        End Get
        Set(ByVal value As String)
            _ResturlaubVJ = value
            NotifyPropertyChanged("ResturlaubVJ")
        End Set
    End Property
    Public Property UrlaubProJahr() As String
        Get
            Return _UrlaubProJahr
        End Get
        Set(ByVal value As String)
            _UrlaubProJahr = value
            NotifyPropertyChanged("UrlaubProJahr")
        End Set
    End Property
    Public Property EPOP3Server() As String
        Get
            Return _EPOP3Server
        End Get
        Set(ByVal value As String)
            _EPOP3Server = value
            NotifyPropertyChanged("EPOP3Server")
        End Set
    End Property
    Public Property EPOP3Username() As String
        Get
            Return _EPOP3Username
        End Get
        Set(ByVal value As String)
            _EPOP3Username = value
            NotifyPropertyChanged("EPOP3Username")
        End Set
    End Property
    Public Property EPOP3Password() As String
        Get
            Return _EPOP3Password
        End Get
        Set(ByVal value As String)
            _EPOP3Password = value
            NotifyPropertyChanged("EPOP3Password")
        End Set
    End Property
    ''' <summary>
    ''' ALTATECMailJN accepts any Integer; assigning Nothing stores 0.
    ''' </summary>
    Public Property ALTATECMailJN() As Integer
        Get
            Return _ALTATECMailJN
        End Get
        Set(ByVal value As Integer)
            _ALTATECMailJN = value
            NotifyPropertyChanged("ALTATECMailJN")
        End Set
    End Property
    ''' <summary>
    ''' dFeld1 through dFeld8 are eight Double values that only store and notify. Assigning Nothing
    ''' to one of them stores 0.0, the default Double.
    ''' </summary>
    Public Property dFeld1() As Double
        Get
            Return _dFeld1
        End Get
        Set(ByVal value As Double)
            _dFeld1 = value
            NotifyPropertyChanged("dFeld1")
        End Set
    End Property
    Public Property dFeld2() As Double
        Get
            Return _dFeld2
        End Get
        Set(ByVal value As Double)
            _dFeld2 = value
            NotifyPropertyChanged("dFeld2")
        End Set
    End Property
    Public Property dFeld3() As Double
        Get
            Return _dFeld3
        End Get
        Set(ByVal value As Double)
            _dFeld3 = value
            NotifyPropertyChanged("dFeld3")
        End Set
    End Property
    Public Property dFeld4() As Double
        Get
            Return _dFeld4
        End Get
        Set(ByVal value As Double)
            _dFeld4 = value
            NotifyPropertyChanged("dFeld4")
        End Set
    End Property
    Public Property dFeld5() As Double
        Get
            Return _dFeld5
        End Get
        Set(ByVal value As Double)
            _dFeld5 = value
            NotifyPropertyChanged("dFeld5")
        End Set
    End Property
    Public Property dFeld6() As Double
        Get
            Return _dFeld6
        End Get
        Set(ByVal value As Double)
            _dFeld6 = value
            NotifyPropertyChanged("dFeld6")
        End Set
    End Property
    Public Property dFeld7() As Double
        Get
            Return _dFeld7
        End Get
        Set(ByVal value As Double)
            _dFeld7 = value
            NotifyPropertyChanged("dFeld7")
        End Set
    End Property
    Public Property dFeld8() As Double
        Get
            Return _dFeld8
        End Get
        Set(ByVal value As Double)
            _dFeld8 = value
            NotifyPropertyChanged("dFeld8")
        End Set
    End Property
    ''' <summary>
    ''' TStamp stores the DateTime exactly as given, including its Kind, and is not refreshed
    ''' automatically when other properties change. Assigning Nothing stores DateTime.MinValue, so a
    ''' reader cannot tell an unset stamp from one explicitly set to MinValue.
    ''' </summary>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' Recht31 to Recht40 continue the numbering of Recht17 to Recht30 after TStamp. They have the
    ''' same shape but separate fields.
    ''' </summary>
    Public Property Recht31() As Integer
        Get
            Return _Recht31
        End Get
        Set(ByVal value As Integer)
            _Recht31 = value
            NotifyPropertyChanged("Recht31")
        End Set
    End Property
    Public Property Recht32() As Integer
        Get
            Return _Recht32
        End Get
        Set(ByVal value As Integer)
            _Recht32 = value
            NotifyPropertyChanged("Recht32")
        End Set
    End Property
    Public Property Recht33() As Integer
        Get
            Return _Recht33
        End Get
        Set(ByVal value As Integer)
            _Recht33 = value
            NotifyPropertyChanged("Recht33")
        End Set
    End Property
    Public Property Recht34() As Integer
        Get
            Return _Recht34
        End Get
        Set(ByVal value As Integer)
            _Recht34 = value
            NotifyPropertyChanged("Recht34")
        End Set
    End Property
    Public Property Recht35() As Integer
        Get
            Return _Recht35
        End Get
        Set(ByVal value As Integer)
            _Recht35 = value
            NotifyPropertyChanged("Recht35")
        End Set
    End Property
    Public Property Recht36() As Integer
        Get
            Return _Recht36
        End Get
        Set(ByVal value As Integer)
            _Recht36 = value
            NotifyPropertyChanged("Recht36")
        End Set
    End Property
    Public Property Recht37() As Integer
        Get
            Return _Recht37
        End Get
        Set(ByVal value As Integer)
            _Recht37 = value
            NotifyPropertyChanged("Recht37")
        End Set
    End Property
    Public Property Recht38() As Integer
        Get
            Return _Recht38
        End Get
        Set(ByVal value As Integer)
            _Recht38 = value
            NotifyPropertyChanged("Recht38")
        End Set
    End Property
    Public Property Recht39() As Integer
        Get
            Return _Recht39
        End Get
        Set(ByVal value As Integer)
            _Recht39 = value
            NotifyPropertyChanged("Recht39")
        End Set
    End Property
    Public Property Recht40() As Integer
        Get
            Return _Recht40
        End Get
        Set(ByVal value As Integer)
            _Recht40 = value
            NotifyPropertyChanged("Recht40")
        End Set
    End Property
    ''' <summary>
    ''' NurVtrAdressenJN, NurVtrAuftragJN and NurVtrAngebotJN are Integers and accept any whole
    ''' number, not just two values. A test written as value &lt;&gt; 0 and one written as value = 1
    ''' give different answers when 2 is stored.
    ''' </summary>
    Public Property NurVtrAdressenJN() As Integer
        Get
            Return _NurVtrAdressenJN
        End Get
        Set(ByVal value As Integer)
            _NurVtrAdressenJN = value
            NotifyPropertyChanged("NurVtrAdressenJN")
        End Set
    End Property
    Public Property NurVtrAuftragJN() As Integer
        Get
            Return _NurVtrAuftragJN
        End Get
        Set(ByVal value As Integer)
            _NurVtrAuftragJN = value
            NotifyPropertyChanged("NurVtrAuftragJN")
        End Set
    End Property
    ''' <summary>
    ''' LoeschenMoeglichASP and LoeschenMoeglichAdr are separate Integers. Setting one does not
    ''' change the other.
    ''' </summary>
    Public Property LoeschenMoeglichASP() As Integer
        Get
            Return _LoeschenMoeglichASP
        End Get
        Set(ByVal value As Integer)
            _LoeschenMoeglichASP = value
            NotifyPropertyChanged("LoeschenMoeglichASP")
        End Set
    End Property
    Public Property LoeschenMoeglichAdr() As Integer
        Get
            Return _LoeschenMoeglichAdr
        End Get
        Set(ByVal value As Integer)
            _LoeschenMoeglichAdr = value
            NotifyPropertyChanged("LoeschenMoeglichAdr")
        End Set
    End Property
    ''' <summary>
    ''' The property itself is read-write: the setter stores any Integer, and storing it restricts
    ''' no other property in this class.
    ''' </summary>
    Public Property ArtikelstammReadOnly() As Integer
        Get
            Return _ArtikelstammReadOnly
        End Get
        Set(ByVal value As Integer)
            _ArtikelstammReadOnly = value
            NotifyPropertyChanged("ArtikelstammReadOnly")
        End Set
    End Property
    Public Property NurVtrAngebotJN() As Integer
        Get
            Return _NurVtrAngebotJN
        End Get
        Set(ByVal value As Integer)
            _NurVtrAngebotJN = value
            NotifyPropertyChanged("NurVtrAngebotJN")
        End Set
    End Property
    ''' <summary>
    ''' UrlaubsAnsprEintrJahr, UrlaubsAnsprAustrJahr, UrlaubsAnsprEinstieg and
    ''' UrlaubsAnsprEinstiegJahr are text. They are not derived from Eintrittdatum, Austrittdatum or
    ''' UrlaubProJahr and change only when assigned directly.
    ''' </summary>
    Public Property UrlaubsAnsprEintrJahr() As String
        Get
            Return _UrlaubsAnsprEintrJahr
        End Get
        Set(ByVal value As String)
            _UrlaubsAnsprEintrJahr = value
            NotifyPropertyChanged("UrlaubsAnsprEintrJahr")
        End Set
    End Property
    Public Property UrlaubsAnsprAustrJahr() As String
        Get
            Return _UrlaubsAnsprAustrJahr
        End Get
        Set(ByVal value As String)
            _UrlaubsAnsprAustrJahr = value
            NotifyPropertyChanged("UrlaubsAnsprAustrJahr")
        End Set
    End Property
    Public Property UrlaubsAnsprEinstieg() As String
        Get
            Return _UrlaubsAnsprEinstieg
        End Get
        Set(ByVal value As String)
            _UrlaubsAnsprEinstieg = value
            NotifyPropertyChanged("UrlaubsAnsprEinstieg")
        End Set
    End Property
    Public Property UrlaubsAnsprEinstiegJahr() As String
        Get
            Return _UrlaubsAnsprEinstiegJahr
        End Get
        Set(ByVal value As String)
            _UrlaubsAnsprEinstiegJahr = value
            NotifyPropertyChanged("UrlaubsAnsprEinstiegJahr")
        End Set
    End Property
    ''' <summary>
    ''' AnwenderInaktiv is an Integer with no side effects in this class. Setting it does not clear
    ''' or alter any other property of the record.
    ''' </summary>
    Public Property AnwenderInaktiv() As Integer
        Get
            Return _AnwenderInaktiv
        End Get
        Set(ByVal value As Integer)
            _AnwenderInaktiv = value
            NotifyPropertyChanged("AnwenderInaktiv")
        End Set
    End Property
    ''' <summary>
    ''' Provision is a Double and the following ProvisionZ is a String, and the two are not kept in
    ''' step. Writing 3.5 to Provision leaves ProvisionZ holding whatever text it had before.
    ''' </summary>
    Public Property Provision() As Double
        Get
            Return _Provision
        End Get
        Set(ByVal value As Double)
            _Provision = value
            NotifyPropertyChanged("Provision")
        End Set
    End Property
    Public Property ProvisionZ() As String
        Get
            Return _ProvisionZ
        End Get
        Set(ByVal value As String)
            _ProvisionZ = value
            NotifyPropertyChanged("ProvisionZ")
        End Set
    End Property
    ''' <summary>
    ''' KreditwJN through ZVJN are further Integer properties with the same store-then-notify shape.
    ''' Each accepts any Integer, and none reads or writes another.
    ''' </summary>
    Public Property KreditwJN() As Integer
        Get
            Return _KreditwJN
        End Get
        Set(ByVal value As Integer)
            _KreditwJN = value
            NotifyPropertyChanged("KreditwJN")
        End Set
    End Property
    Public Property ASPBildJN() As Integer
        Get
            Return _ASPBildJN
        End Get
        Set(ByVal value As Integer)
            _ASPBildJN = value
            NotifyPropertyChanged("ASPBildJN")
        End Set
    End Property
    Public Property ArtNoAendernJN() As Integer
        Get
            Return _ArtNoAendernJN
        End Get
        Set(ByVal value As Integer)
            _ArtNoAendernJN = value
            NotifyPropertyChanged("ArtNoAendernJN")
        End Set
    End Property
    Public Property NewsJN() As Integer
        Get
            Return _NewsJN
        End Get
        Set(ByVal value As Integer)
            _NewsJN = value
            NotifyPropertyChanged("NewsJN")
        End Set
    End Property
    Public Property VerkaufmitarbeiterJN() As Integer
        Get
            Return _VerkaufmitarbeiterJN
        End Get
        Set(ByVal value As Integer)
            _VerkaufmitarbeiterJN = value
            NotifyPropertyChanged("VerkaufmitarbeiterJN")
        End Set
    End Property
    Public Property CrystalExportJN() As Integer
        Get
            Return _CrystalExportJN
        End Get
        Set(ByVal value As Integer)
            _CrystalExportJN = value
            NotifyPropertyChanged("CrystalExportJN")
        End Set
    End Property
    Public Property ZVJN() As Integer
        Get
            Return _ZVJN
        End Get
        Set(ByVal value As Integer)
            _ZVJN = value
            NotifyPropertyChanged("ZVJN")
        End Set
    End Property
    ''' <summary>
    ''' MaxWVProTag is a String, so a value such as "20" must be converted before it is compared
    ''' with a number. As text, "20" sorts before "5".
    ''' </summary>
    Public Property MaxWVProTag() As String
        Get
            Return _MaxWVProTag
        End Get
        Set(ByVal value As String)
            _MaxWVProTag = value
            NotifyPropertyChanged("MaxWVProTag")
        End Set
    End Property
    ''' <summary>
    ''' Each weekday from Montag to Sonntag has an Integer Arbeitstag property followed by a Double
    ''' Arbeitszeit property. The two are independent, so setting ArbeitstagMontag to 0 leaves
    ''' ArbeitszeitMontag at, for example, 8.0 until it is changed separately.
    ''' </summary>
    Public Property ArbeitstagMontag() As Integer
        Get
            Return _ArbeitstagMontag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagMontag = value
            NotifyPropertyChanged("ArbeitstagMontag")
        End Set
    End Property
    ''' <summary>
    ''' A value of 7.5 is stored exactly as a Double, but 7.7 is held as the nearest binary value.
    ''' Adding up several such daily values and comparing the total with an exact figure can
    ''' therefore be off in the last digits.
    ''' </summary>
    Public Property ArbeitszeitMontag() As Double
        Get
            Return _ArbeitszeitMontag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitMontag = value
            NotifyPropertyChanged("ArbeitszeitMontag")
        End Set
    End Property
    Public Property ArbeitstagDienstag() As Integer
        Get
            Return _ArbeitstagDienstag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagDienstag = value
            NotifyPropertyChanged("ArbeitstagDienstag")
        End Set
    End Property
    Public Property ArbeitszeitDienstag() As Double
        Get
            Return _ArbeitszeitDienstag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitDienstag = value
            NotifyPropertyChanged("ArbeitszeitDienstag")
        End Set
    End Property
    Public Property ArbeitstagMittwoch() As Integer
        Get
            Return _ArbeitstagMittwoch
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagMittwoch = value
            NotifyPropertyChanged("ArbeitstagMittwoch")
        End Set
    End Property
    Public Property ArbeitszeitMittwoch() As Double
        Get
            Return _ArbeitszeitMittwoch
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitMittwoch = value
            NotifyPropertyChanged("ArbeitszeitMittwoch")
        End Set
    End Property
    Public Property ArbeitstagDonnerstag() As Integer
        Get
            Return _ArbeitstagDonnerstag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagDonnerstag = value
            NotifyPropertyChanged("ArbeitstagDonnerstag")
        End Set
    End Property
    Public Property ArbeitszeitDonnerstag() As Double
        Get
            Return _ArbeitszeitDonnerstag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitDonnerstag = value
            NotifyPropertyChanged("ArbeitszeitDonnerstag")
        End Set
    End Property
    Public Property ArbeitstagFreitag() As Integer
        Get
            Return _ArbeitstagFreitag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagFreitag = value
            NotifyPropertyChanged("ArbeitstagFreitag")
        End Set
    End Property
    Public Property ArbeitszeitFreitag() As Double
        Get
            Return _ArbeitszeitFreitag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitFreitag = value
            NotifyPropertyChanged("ArbeitszeitFreitag")
        End Set
    End Property
    Public Property ArbeitstagSamstag() As Integer
        Get
            Return _ArbeitstagSamstag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagSamstag = value
            NotifyPropertyChanged("ArbeitstagSamstag")
        End Set
    End Property
    Public Property ArbeitszeitSamstag() As Double
        Get
            Return _ArbeitszeitSamstag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitSamstag = value
            NotifyPropertyChanged("ArbeitszeitSamstag")
        End Set
    End Property
    Public Property ArbeitstagSonntag() As Integer
        Get
            Return _ArbeitstagSonntag
        End Get
        Set(ByVal value As Integer)
            _ArbeitstagSonntag = value
            NotifyPropertyChanged("ArbeitstagSonntag")
        End Set
    End Property
    Public Property ArbeitszeitSonntag() As Double
        Get
            Return _ArbeitszeitSonntag
        End Get
        Set(ByVal value As Double)
            _ArbeitszeitSonntag = value
            NotifyPropertyChanged("ArbeitszeitSonntag")
        End Set
    End Property
    ''' <summary>
    ''' UnentgeldlicheUeberstunden and Ubertragsstunden are plain Doubles. Negative values are
    ''' accepted, since the setters impose no sign or range.
    ''' </summary>
    Public Property UnentgeldlicheUeberstunden() As Double
        Get
            Return _UnentgeldlicheUeberstunden
        End Get
        Set(ByVal value As Double)
            _UnentgeldlicheUeberstunden = value
            NotifyPropertyChanged("UnentgeldlicheUeberstunden")
        End Set
    End Property
    Public Property Ubertragsstunden() As Double
        Get
            Return _Ubertragsstunden
        End Get
        Set(ByVal value As Double)
            _Ubertragsstunden = value
            NotifyPropertyChanged("Ubertragsstunden")
        End Set
    End Property
    ''' <summary>
    ''' MontagVon and MontagBis are text in any format. They are not checked against each other or
    ''' against ArbeitszeitMontag, so any relation between them is left to callers.
    ''' </summary>
    Public Property MontagVon() As String
        Get
            Return _MontagVon
        End Get
        Set(ByVal value As String)
            _MontagVon = value
            NotifyPropertyChanged("MontagVon")
        End Set
    End Property
    Public Property MontagBis() As String
        Get
            Return _MontagBis
        End Get
        Set(ByVal value As String)
            _MontagBis = value
            NotifyPropertyChanged("MontagBis")
        End Set
    End Property
    Public Property DienstagVon() As String
        Get
            Return _DienstagVon
        End Get
        Set(ByVal value As String)
            _DienstagVon = value
            NotifyPropertyChanged("DienstagVon")
        End Set
    End Property
#End Region

End Class
