''' <summary>
''' Holds one user record as a flat set of auto-implemented properties, each with a public getter
''' and setter and no logic, validation or constructor. Other code fills an instance field by field
''' and reads it back; nothing here ties fields together or fixes the order they are set in.
''' Unassigned members keep their type defaults: 0 for Integer and Double, Nothing for String, and
''' Date.MinValue for Date. Several numbered series of the same type are spread across the class as
''' separate properties rather than arrays.
''' </summary>
Public Class altatecUser

    ''' <summary>
    ''' A new instance has Nummer 0 until it is assigned, so code cannot tell an unset value from an
    ''' explicit 0.
    ''' </summary>
    Property Nummer As Integer
    Property Username As String
    Property Titel As String
    Property Passwort As String
    Property StandardSprache As String
    Property HomePfad As String
    Property Telefon As String
    Property Telefax As String
    Property Mobil As String
    Property UserEMail As String
    ''' <summary>
    ''' Admin and the other Integer members are plain Integer, not Boolean, so they accept any Int32
    ''' value; nothing here limits them to 0 and 1.
    ''' </summary>
    Property Admin As Integer
    Property Aussendienst As Integer
    Property Durchwahl As String
    Property Serienbrief As Integer
    Property LoeschenMoeglich As Integer
    Property DemoUser As Integer
    Property AdressenEditieren As Integer
    Property GespraechsnotizenEditieren As Integer
    Property P_Strasse As String
    Property P_Land As String
    Property P_PLZ As String
    Property P_Ort As String
    Property P_Bemerkung As String
    Property P_Telefon As String
    Property P_Telefax As String
    Property P_EMail As String
    Property P_Internet As String
    Property P_Mobil As String
    Property Bild As String
    Property PAdresse As Integer
    ''' <summary>
    ''' Date is a value type, so an unassigned Geburtstag is 1 January 0001 rather than Nothing, and
    ''' a check for a missing date has to compare against Date.MinValue.
    ''' </summary>
    Property Geburtstag As Date
    Property AuftragEditJN As Integer
    Property AuftragViewJN As Integer
    Property PinBoard As String
    Property IPAdresse As String
    Property PortNummer As String
    Property GebText As String
    Property Farbe As String
    Property UrlaubAdmin As Integer
    ''' <summary>
    ''' Recht1 to Recht30 are separate properties, not an array, so code that picks one by number
    ''' needs an explicit mapping or reflection. The series continues with Recht31 to Recht40
    ''' further down.
    ''' </summary>
    Property Recht1 As Integer
    Property Recht2 As Integer
    Property Recht3 As Integer
    Property Recht4 As Integer
    Property Recht5 As Integer
    Property Recht6 As Integer
    Property Recht7 As Integer
    Property Recht8 As Integer
    Property Recht9 As Integer
    Property Recht10 As Integer
    Property Recht11 As Integer
    Property Recht12 As Integer
    Property Recht13 As Integer
    Property Recht14 As Integer
    Property Recht15 As Integer
    Property Recht16 As Integer
    Property Recht17 As Integer
    Property Recht18 As Integer
    Property Recht19 As Integer
    Property Recht20 As Integer
    Property Recht21 As Integer
    Property Recht22 As Integer
    Property Recht23 As Integer
    Property Recht24 As Integer
    Property Recht25 As Integer
    Property Recht26 As Integer
    Property Recht27 As Integer
    Property Recht28 As Integer
    Property Recht29 As Integer
    Property Recht30 As Integer
    Property SicherheitsStufe As Integer
    Property Unterschrift As String
    Property BarCode As String
    Property BarCode2 As String
    Property MandantArtikel As String
    Property Zeichen As String
    Property SSicherheitsstufe As String
    Property SMSAntwort As String
    Property IPAdressen As String
    Property PinboardSecJN As String
    Property PinboardSecPWD As String
    Property Anrede As String
    ''' <summary>
    ''' WG01 to WG20 are twenty separate Double properties that default to 0.0; with no array behind
    ''' them, a loop over them has to name each one.
    ''' </summary>
    Property WG01 As Double
    Property WG02 As Double
    Property WG03 As Double
    Property WG04 As Double
    Property WG05 As Double
    Property WG06 As Double
    Property WG07 As Double
    Property WG08 As Double
    Property WG09 As Double
    Property WG10 As Double
    Property WG11 As Double
    Property WG12 As Double
    Property WG13 As Double
    Property WG14 As Double
    Property WG15 As Double
    Property WG16 As Double
    Property WG17 As Double
    Property WG18 As Double
    Property WG19 As Double
    Property WG20 As Double
    ''' <summary>
    ''' Like every String here, EmailAdr1 to EmailAdr5 start as Nothing, not as an empty string, so
    ''' callers must check for Nothing before using members such as Length or Trim.
    ''' </summary>
    Property EmailAdr1 As String
    Property EmailAdr2 As String
    Property EmailAdr3 As String
    Property EmailAdr4 As String
    Property EmailAdr5 As String
    Property FB1 As String
    Property FB2 As String
    Property Strasse As String
    Property Land As String
    Property PLZ As String
    Property Ort As String
    Property Sort As Integer
    Property HTMLEmailText As String
    Property POP3Server As String
    Property POP3MailFrom As String
    Property POP3Username As String
    Property POP3UsernameAntwort As String
    Property POP3Password As String
    Property Abteilung As String
    Property SMSUsername As String
    Property SMSKennwort As String
    Property ControlingWV As Integer
    Property ControlingGN As Integer
    Property ControlingBB As Integer
    Property ControlingKorr As Integer
    Property ControlingTelAn As Integer
    Property ControlingTelAb As Integer
    Property ControlingAuftrag As Integer
    Property ControlingAngebot As Integer
    Property ControlingBestell As Integer
    Property ControlingJN As Integer
    Property ControlingAuftragNetto As Double
    Property ControlingAuftragMarge As Double
    Property ControlingAngebotNetto As Double
    Property ControlingAngebotMarge As Double
    Property ControlingAngebotWertung As Double
    ''' <summary>
    ''' Stundensatz and the text members after it are declared String, so any numeric or date
    ''' content is stored as given, with no parsing or range check in this class.
    ''' </summary>
    Property Stundensatz As String
    Property GehaltArt As String
    Property Bank As String
    Property KontoInhaber As String
    Property BLZ As String
    Property Kontonummer As String
    Property Sozialversicherungsnummer As String
    Property Notfall As String
    Property GesunheitlicheVermerke As String
    Property Ausbildung As String
    ''' <summary>
    ''' Unlike Geburtstag and TStamp, Eintrittdatum and Austrittdatum are Strings, so they get no
    ''' Date default and no date validation.
    ''' </summary>
    Property Eintrittdatum As String
    Property Austrittdatum As String
    Property Austrittsgrund As String
    Property TaeglicheArbeitszeit As String
    Property WoechentlicheArbeitszeit As String
    Property Resturlaub As String
    Property Urlaub As String
    Property Urlaubgenommen As String
    Property Staatsangehoerigkeit As String
    Property Foto As String
    Property UnterschriftEnglisch As String
    Property BeanspruchterUrlaub As String
    Property ResturlaubVJ As String
    Property UrlaubProJahr As String
    Property EPOP3Server As String
    Property EPOP3Username As String
    Property EPOP3Password As String
    Property ALTATECMailJN As Integer
    ''' <summary>
    ''' dFeld1 to dFeld8 are eight Double slots that start at 0.0.
    ''' </summary>
    Property dFeld1 As Double
    Property dFeld2 As Double
    Property dFeld3 As Double
    Property dFeld4 As Double
    Property dFeld5 As Double
    Property dFeld6 As Double
    Property dFeld7 As Double
    Property dFeld8 As Double
    Property TStamp As Date
    ''' <summary>
    ''' Continues the series begun with Recht1 to Recht30, giving forty numbered Integer members
    ''' across the two blocks.
    ''' </summary>
    Property Recht31 As Integer
    Property Recht32 As Integer
    Property Recht33 As Integer
    Property Recht34 As Integer
    Property Recht35 As Integer
    Property Recht36 As Integer
    Property Recht37 As Integer
    Property Recht38 As Integer
    Property Recht39 As Integer
    Property Recht40 As Integer
    Property NurVtrAdressenJN As Integer
    Property NurVtrAuftragJN As Integer
    Property LoeschenMoeglichASP As Integer
    Property LoeschenMoeglichAdr As Integer
    Property ArtikelstammReadOnly As Integer
    Property NurVtrAngebotJN As Integer
    Property UrlaubsAnsprEintrJahr As String
    Property UrlaubsAnsprAustrJahr As String
    Property UrlaubsAnsprEinstieg As String
    Property UrlaubsAnsprEinstiegJahr As String
    Property AnwenderInaktiv As Integer
    ''' <summary>
    ''' Provision is a Double, so it keeps fractional values, while ProvisionZ on the next line is a
    ''' String that no code here links to it.
    ''' </summary>
    Property Provision As Double
    Property ProvisionZ As String

    Property KreditwJN As Integer
    Property ASPBildJN As Integer
    Property ArtNoAendernJN As Integer
    Property NewsJN As Integer

    ''' <summary>
    ''' Like the members above, these two are unconstrained Integers that start at 0.
    ''' </summary>
    Property VerkaufmitarbeiterJN As Integer
    Property CrystalExportJN As Integer

End Class
