Partial Public Class mandanten
    Inherits MVVM.EntitieBase
    ''' <summary>
    ''' Leaves every backing field at its initializer or type default, so Nummer stays -1. Update
    ''' treats -1 as having no number yet and fetches a new one when it inserts. Getmandanten builds
    ''' each row's object through this constructor and then fills only the columns it actually read.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Takes one argument per column, in the same order a full Getmandanten read uses for the
    ''' columns: Nummer first, TStamp ninth, and the two DruckServerWasserzeichen values last. A
    ''' positional call must keep that order. The private backing fields are written directly rather
    ''' than through the properties, so no change notification is raised while the object is built.
    ''' The Database member that Getmandanten assigns is not set here.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal mandantennummer As String, ByVal mandanten As String, ByVal easylogmandant As String, ByVal easyteilnahme As String, ByVal easykostenstelle As String, ByVal easyabsender As String, ByVal ausblendenjn As Int32, ByVal tstamp As DateTime, ByVal druckvorlage As String, ByVal druckvorlagefax As String, ByVal druckvorlageemail As String, ByVal individuellenran As String, ByVal individuellenranjn As Int32, ByVal individuellenranzaehler As Int64, ByVal individuellenrau As String, ByVal individuellenraujn As Int32, ByVal individuellenrauzaehler As Int64, ByVal individuellenrli As String, ByVal individuellenrlijn As Int32, ByVal individuellenrlizaehler As Int64, ByVal individuellenrre As String, ByVal individuellenrrejn As Int32, ByVal individuellenrrezaehler As Int64, ByVal individuellenrbe As String, ByVal individuellenrbejn As Int32, ByVal individuellenrbezaehler As Int64, ByVal geschaeftsjahrvon As String, ByVal geschaeftsjahrbis As String, ByVal letztesgeschaeftsjahran As String, ByVal letztesgeschaeftsjahrau As String, ByVal letztesgeschaeftsjahrli As String, ByVal letztesgeschaeftsjahrre As String, ByVal letztesgeschaeftsjahrbe As String, ByVal updkdnr As String, ByVal iban As String, ByVal bic As String, ByVal bankname As String, ByVal blz As String, ByVal kontonummer As String, ByVal fb1 As String, ByVal fb2 As String, ByVal strasse As String, ByVal land As String, ByVal plz As String, ByVal ort As String, ByVal telefon As String, ByVal telefax As String, ByVal email As String, ByVal ustidno As String, ByVal eorinummer As String, ByVal steuernummer As String, ByVal druckserverwasserzeichene As String, ByVal druckserverwasserzeichenf As String)
        ' Nummer is the key that Update and Delete put into their WHERE clauses. Passing -1 lets a
        ' later Update with AnlegenWennNeu True fetch a fresh number when no row with -1 exists.
        _Nummer = nummer
        _MandantenNummer = mandantennummer
        _Mandanten = mandanten
        _EasyLogMandant = easylogmandant
        _EasyTeilnahme = easyteilnahme
        _EasyKostenstelle = easykostenstelle
        _EasyAbsender = easyabsender
        _AusblendenJN = ausblendenjn
        ' TStamp only arrives here or from a read. Neither the INSERT nor the UPDATE built in
        ' Update lists this column, so a value set here never reaches the table.
        _TStamp = tstamp
        _DruckVorlage = druckvorlage
        _DruckVorlageFax = druckvorlagefax
        _DruckVorlageEmail = druckvorlageemail
        _IndividuelleNrAN = individuellenran
        _IndividuelleNrANJN = individuellenranjn
        _IndividuelleNrANZaehler = individuellenranzaehler
        _IndividuelleNrAU = individuellenrau
        _IndividuelleNrAUJN = individuellenraujn
        _IndividuelleNrAUZaehler = individuellenrauzaehler
        _IndividuelleNrLI = individuellenrli
        _IndividuelleNrLIJN = individuellenrlijn
        _IndividuelleNrLIZaehler = individuellenrlizaehler
        _IndividuelleNrRE = individuellenrre
        _IndividuelleNrREJN = individuellenrrejn
        _IndividuelleNrREZaehler = individuellenrrezaehler
        _IndividuelleNrBE = individuellenrbe
        _IndividuelleNrBEJN = individuellenrbejn
        _IndividuelleNrBEZaehler = individuellenrbezaehler
        _GeschaeftsJahrVon = geschaeftsjahrvon
        _GeschaeftsJahrBis = geschaeftsjahrbis
        _LetztesGeschaeftsJahrAN = letztesgeschaeftsjahran
        _LetztesGeschaeftsJahrAU = letztesgeschaeftsjahrau
        _LetztesGeschaeftsJahrLI = letztesgeschaeftsjahrli
        _LetztesGeschaeftsJahrRE = letztesgeschaeftsjahrre
        _LetztesGeschaeftsJahrBE = letztesgeschaeftsjahrbe
        _UPDKdNr = updkdnr
        _IBAN = iban
        _BIC = bic
        _Bankname = bankname
        _BLZ = blz
        _Kontonummer = kontonummer
        _FB1 = fb1
        _FB2 = fb2
        _Strasse = strasse
        _Land = land
        _PLZ = plz
        _Ort = ort
        _Telefon = telefon
        _Telefax = telefax
        _EMail = email
        _UStIdNo = ustidno
        _EORINummer = eorinummer
        _SteuerNummer = steuernummer
        _DruckServerWasserzeichenE = druckserverwasserzeichene
        _DruckServerWasserzeichenF = druckserverwasserzeichenf
    End Sub


End Class
