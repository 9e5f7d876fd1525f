Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' Each bestell object holds one row of the MySQL table bestell. Every column has a private field
''' and a property that raises a change notification. Getbestell builds objects from a SELECT, and
''' Update and Delete write one row back, keyed by Nummer. Getbestell fills objects through the
''' public setters and Update reads them back through the getters. So a column that is added,
''' removed or renamed must be changed in six places: the field, the property, both reader branches
''' of Getbestell and both SQL statements in Update. Otherwise that value is quietly lost or lands
''' in the wrong column.
''' </summary>
Public Class bestell
    Inherits EntitieBase


    ''' <summary>
    ''' Nummer is the row key for Update and Delete and starts at -1. Update treats -1 as "no number
    ''' yet" and replaces it with a value from ZählerID before an INSERT. Getbestell keeps -1 when
    ''' the Nummer column is NULL or not in the field list. Such an object saved with AnlegenWennNeu
    ''' True gets a fresh number instead of its stored one, unless a row with Nummer -1 exists.
    ''' Saved with AnlegenWennNeu False, it sends an UPDATE aimed at Nummer = -1.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' String fields start as Nothing and stay so when Getbestell meets a NULL column or the column
    ''' is not in the field list. SqlText turns Nothing into an empty string, so Update writes ''
    ''' for such a field, not SQL NULL. After one save and a reload the property holds "" instead of
    ''' Nothing. Code that tests for Nothing therefore sees a difference between a fresh object and
    ''' a reloaded one.
    ''' </summary>
    Private _Bestellnummer As String
    ''' <summary>
    ''' Lieferantennummer is a Long, read with CLng and written into the SQL as a bare number. The
    ''' Lieferant... text fields next to it are separate columns. No code in this class looks them
    ''' up from the number or checks them against it, so they match only if callers set them
    ''' together.
    ''' </summary>
    Private _Lieferantennummer As Long
    Private _Lieferant As String
    Private _LieferantMatchCode As String
    Private _LieferantAnschrift As String
    Private _LieferantASP As String
    Private _LieferantASPAnrede As String
    Private _LieferantTelefon As String
    Private _LieferantTelefax As String
    ''' <summary>
    ''' The ...JN flags, like every Integer field here, start at 0. Getbestell converts them with
    ''' CInt, which throws OverflowException for a stored value outside the Integer range and rounds
    ''' a fractional value half to even, so 2.5 becomes 2. Update writes them unquoted with plain
    ''' &amp; concatenation, so a value of 1 appears in the statement as 1 and -1 as -1.
    ''' </summary>
    Private _AngeliefertJN As Integer
    Private _AngeschlossenJN As Integer
    Private _InKasseUebernommenJN As Integer
    Private _BestelltJN As Integer
    ''' <summary>
    ''' DateTime fields start at DateTime.MinValue, midnight on 1 January of year 1. A NULL date
    ''' column leaves that value in place. Update passes it to SqlDatum exactly like a real date, so
    ''' after the next save a NULL in the table becomes whatever SqlDatum makes of MinValue. The
    ''' only way callers can tell "no date" from a real one is to compare against DateTime.MinValue.
    ''' </summary>
    Private _BestellungGedrucktAm As DateTime
    Private _BestellungGedrucktVon As String
    Private _AngelegtAm As DateTime
    Private _AngelegtVon As String
    Private _GeaendertAm As DateTime
    Private _GeaendertVon As String
    Private _BezahltAm As DateTime
    Private _BezahltVon As String
    Private _Beschreibung As String
    Private _Bemerkung As String
    Private _Bezahlung As String
    Private _Währung As String
    Private _Rechnungsanschrift As String
    Private _Lieferanschrift As String
    ''' <summary>
    ''' NettoDM through DruckMwSt hold their values as text and are written as quoted, escaped
    ''' strings. They are separate from the Double fields with similar names further down. No code
    ''' in this class converts between the two kinds, so setting one leaves its counterpart
    ''' unchanged.
    ''' </summary>
    Private _NettoDM As String
    Private _NettoEuro As String
    Private _BruttoDM As String
    Private _BruttoEuro As String
    Private _ProtoDM As String
    Private _PortoEuro As String
    Private _DruckNetto As String
    Private _DruckBrutto As String
    Private _DruckProto As String
    Private _DruckMwSt As String
    ''' <summary>
    ''' The dbl... fields are Doubles, read with CDbl and written through SqlZahl without
    ''' surrounding quotes. CDbl accepts whatever numeric type the driver boxes the column as, such
    ''' as Decimal, Single or Int32. DBNull never reaches CDbl because every read first checks
    ''' IsDBNull.
    ''' </summary>
    Private _dblNettoDM As Double
    Private _dblNettoEuro As Double
    Private _dblBruttoDM As Double
    Private _dblBruttoEuro As Double
    Private _dblProtoDM As Double
    Private _dblPortoEuro As Double
    Private _dblDruckNetto As Double
    Private _dblDruckBrutto As Double
    ''' <summary>
    ''' MwSt is a text column, while MwSt1, MwSt2 and MwSt3 further down are Doubles in their own
    ''' columns. Nothing here derives one from the others, so each keeps whatever was last loaded or
    ''' set.
    ''' </summary>
    Private _MwSt As String
    Private _Mandant As String
    Private _ProtoFreiDM As String
    Private _ProtoFreiEuro As String
    Private _LieferantProtoDM As String
    Private _LieferantProtoEuro As String
    Private _Kundennummer As String
    Private _Lieferantenrabatt As String
    Private _LieferantenEMail As String
    Private _WunschTermin As String
    Private _TelefaxAnwahlString As String
    Private _Zusatz As String
    ''' <summary>
    ''' The LK_ values get the same handling as the dbl... fields: CDbl on read, SqlZahl on write,
    ''' no quotes. LK_Brutto is not computed from LK_Netto, LK_Porto or LK_MwSt in this class; each
    ''' is saved exactly as it was set.
    ''' </summary>
    Private _LK_Netto As Double
    Private _LK_Brutto As Double
    Private _LK_Porto As Double
    Private _LK_MwSt As Double
    ''' <summary>
    ''' Kurs is read and written like any other Double here. No amount in this class is multiplied
    ''' or divided by it, so any calculation that uses it happens outside this class.
    ''' </summary>
    Private _Kurs As Double
    Private _Projektnummer As String
    Private _Sprache As String
    ''' <summary>
    ''' DruckLogo through RechAdr are Longs, read with CLng and written unquoted. CLng rounds a
    ''' fractional value half to even, so 2.5 becomes 2 and 3.5 becomes 4. It throws
    ''' OverflowException only for values beyond the Long range.
    ''' </summary>
    Private _DruckLogo As Long
    Private _WasDrucken As Long
    Private _DruckenMandant As Long
    Private _LiefAdr As Long
    Private _RechAdr As Long
    Private _ProjektBeschreibung As String
    Private _User As String
    Private _UserEMail As String
    Private _UserZeichen As String
    Private _UserTelefon As String
    Private _UserTelefax As String
    Private _UserMobil As String
    Private _UserTitel As String
    Private _Zahlungsbedingungen As String
    Private _Lieferart As String
    Private _Liefertermin As String
    Private _Sonstiges1 As String
    Private _Sonstiges2 As String
    Private _Sonstiges3 As String
    ''' <summary>
    ''' InBearbeitung and AuftragNo are Longs, handled like the other Long fields. Their default of
    ''' 0 is written as 0 when the column was not loaded.
    ''' </summary>
    Private _InBearbeitung As Long
    Private _AuftragNo As Long
    Private _IRT As String
    Private _EMCD As String
    Private _Rechnungsnummer As String
    Private _Lieferscheinnummer As String
    ''' <summary>
    ''' The date fields from Lieferscheindatum to RechnungEingegangenAm each map to their own
    ''' DATETIME-typed read via GetDateTime. They share the MinValue default described above when
    ''' the column is NULL or not selected.
    ''' </summary>
    Private _Lieferscheindatum As DateTime
    ''' <summary>
    ''' dateWunschTermin is a DateTime, while _WunschTermin above is a String in a separate column.
    ''' Neither property updates the other, so a caller that changes one must set the other itself
    ''' if both are meant to agree.
    ''' </summary>
    Private _dateWunschTermin As DateTime
    Private _RechnungBezahltAm As DateTime
    Private _RechnungEingegangenAm As DateTime
    ''' <summary>
    ''' TEMPSuchen and DruckSelektion are Integers. Like the JN flags they go through CInt on read
    ''' and plain concatenation on write.
    ''' </summary>
    Private _TEMPSuchen As Integer
    Private _DruckSelektion As Integer
    ''' <summary>
    ''' LStatus is a Long and independent of Status further down. Both are stored and written as
    ''' plain numbers, and no code here checks a range or a set of allowed values.
    ''' </summary>
    Private _LStatus As Long
    Private _KommissionsNo As String
    Private _ABeingetroffen As Integer
    Private _Druckdatum As DateTime
    Private _ABTermin As DateTime
    Private _Lieferbedingungen As String
    Private _VorText As String
    Private _NachText As String
    Private _Status As Long
    ''' <summary>
    ''' TStamp is filled by Getbestell, but it is left out of both the INSERT column list and the
    ''' UPDATE SET list in Update. Any value assigned to it here is therefore never written to the
    ''' table.
    ''' </summary>
    Private _TStamp As DateTime
    Private _AbrufBestellungJN As Integer
    ''' <summary>
    ''' QuellBestellnummer is a Long written unquoted, like Nummer. This class does not check that a
    ''' bestell row with that number exists.
    ''' </summary>
    Private _QuellBestellnummer As Long
    Private _BestellNrLieferant As String
    Private _BestellStatusLieferant As String
    ''' <summary>
    ''' dblSkontoTage, dblSkontoProzent and dblNettoTage are Doubles despite their names. A stored
    ''' 14 reads back as 14.0 and is written through SqlZahl like every other Double.
    ''' </summary>
    Private _dblSkontoTage As Double
    Private _dblSkontoProzent As Double
    Private _dblNettoTage As Double
    Private _NebenkostenEUR As String
    ''' <summary>
    ''' ASPNummer is a Long written unquoted. Nothing here relates it to the LieferantASP text
    ''' fields.
    ''' </summary>
    Private _ASPNummer As Long
    Private _ABNummer As String
    ''' <summary>
    ''' MwSt1, MwSt2 and MwSt3 are three independent Doubles, each in its own column, read with CDbl
    ''' and written through SqlZahl.
    ''' </summary>
    Private _MwSt1 As Double
    Private _MwSt2 As Double
    Private _MwSt3 As Double
    Private _Anlieferwoche As String
    Private _Verkehrszweig As String
    ''' <summary>
    ''' BestaetigterLieferTermin is a DateTime with the MinValue default when NULL or not loaded. It
    ''' is separate from the text field Liefertermin and from ABTermin.
    ''' </summary>
    Private _BestaetigterLieferTermin As DateTime
    ''' <summary>
    ''' ABInhaltlichIO and TempJN are Integers handled like the JN flags. TempJN is the last column
    ''' Getbestell reads by position.
    ''' </summary>
    Private _ABInhaltlichIO As Integer
    Private _TempJN As Integer

    ''' <summary>
    ''' Leaves every field at its default: Nummer -1, strings Nothing, numbers 0, dates
    ''' DateTime.MinValue. Getbestell uses this constructor and then sets only the columns it
    ''' actually reads.
    ''' </summary>
    Public Sub New()

    End Sub
''' <summary>
''' Copies each argument straight into its backing field in declaration order, bypassing the
''' property setters, so no NotifyPropertyChanged is raised during construction. The parameters are
''' positional. Swapping two arguments of the same type, such as two Strings or two DateTimes,
''' compiles and puts the values in the wrong fields without any error. TStamp is accepted here even
''' though Update never writes it.
''' </summary>
Public Sub New(ByVal nummer As Long, ByVal bestellnummer As String, ByVal lieferantennummer As Long, ByVal lieferant As String, ByVal lieferantmatchcode As String, ByVal lieferantanschrift As String, ByVal lieferantasp As String, ByVal lieferantaspanrede As String, ByVal lieferanttelefon As String, ByVal lieferanttelefax As String, ByVal angeliefertjn As Integer, ByVal angeschlossenjn As Integer, ByVal inkasseuebernommenjn As Integer, ByVal bestelltjn As Integer, ByVal bestellunggedrucktam As DateTime, ByVal bestellunggedrucktvon As String, ByVal angelegtam As DateTime, ByVal angelegtvon As String, ByVal geaendertam As DateTime, ByVal geaendertvon As String, ByVal bezahltam As DateTime, ByVal bezahltvon As String, ByVal beschreibung As String, ByVal bemerkung As String, ByVal bezahlung As String, ByVal währung As String, ByVal rechnungsanschrift As String, ByVal lieferanschrift As String, ByVal nettodm As String, ByVal nettoeuro As String, ByVal bruttodm As String, ByVal bruttoeuro As String, ByVal protodm As String, ByVal portoeuro As String, ByVal drucknetto As String, ByVal druckbrutto As String, ByVal druckproto As String, ByVal druckmwst As String, ByVal dblnettodm As Double, ByVal dblnettoeuro As Double, ByVal dblbruttodm As Double, ByVal dblbruttoeuro As Double, ByVal dblprotodm As Double, ByVal dblportoeuro As Double, ByVal dbldrucknetto As Double, ByVal dbldruckbrutto As Double, ByVal mwst As String, ByVal mandant As String, ByVal protofreidm As String, ByVal protofreieuro As String, ByVal lieferantprotodm As String, ByVal lieferantprotoeuro As String, ByVal kundennummer As String, ByVal lieferantenrabatt As String, ByVal lieferantenemail As String, ByVal wunschtermin As String, ByVal telefaxanwahlstring As String, ByVal zusatz As String, ByVal lk_netto As Double, ByVal lk_brutto As Double, ByVal lk_porto As Double, ByVal lk_mwst As Double, ByVal kurs As Double, ByVal projektnummer As String, ByVal sprache As String, ByVal drucklogo As Long, ByVal wasdrucken As Long, ByVal druckenmandant As Long, ByVal liefadr As Long, ByVal rechadr As Long, ByVal projektbeschreibung As String, ByVal user As String, ByVal useremail As String, ByVal userzeichen As String, ByVal usertelefon As String, ByVal usertelefax As String, ByVal usermobil As String, ByVal usertitel As String, ByVal zahlungsbedingungen As String, ByVal lieferart As String, ByVal liefertermin As String, ByVal sonstiges1 As String, ByVal sonstiges2 As String, ByVal sonstiges3 As String, ByVal inbearbeitung As Long, ByVal auftragno As Long, ByVal irt As String, ByVal emcd As String, ByVal rechnungsnummer As String, ByVal lieferscheinnummer As String, ByVal lieferscheindatum As DateTime, ByVal datewunschtermin As DateTime, ByVal rechnungbezahltam As DateTime, ByVal rechnungeingegangenam As DateTime, ByVal tempsuchen As Integer, ByVal druckselektion As Integer, ByVal lstatus As Long, ByVal kommissionsno As String, ByVal abeingetroffen As Integer, ByVal druckdatum As DateTime, ByVal abtermin As DateTime, ByVal lieferbedingungen As String, ByVal vortext As String, ByVal nachtext As String, ByVal status As Long, ByVal tstamp As DateTime, ByVal abrufbestellungjn As Integer, ByVal quellbestellnummer As Long, ByVal bestellnrlieferant As String, ByVal bestellstatuslieferant As String, ByVal dblskontotage As Double, ByVal dblskontoprozent As Double, ByVal dblnettotage As Double, ByVal nebenkosteneur As String, ByVal aspnummer As Long, ByVal abnummer As String, ByVal mwst1 As Double, ByVal mwst2 As Double, ByVal mwst3 As Double, ByVal anlieferwoche As String, ByVal verkehrszweig As String, ByVal bestaetigterliefertermin As DateTime, ByVal abinhaltlichio As Integer, ByVal tempjn As Integer)
        Me._Nummer = nummer
        Me._Bestellnummer = bestellnummer
        Me._Lieferantennummer = lieferantennummer
        Me._Lieferant = lieferant
        Me._LieferantMatchCode = lieferantmatchcode
        Me._LieferantAnschrift = lieferantanschrift
        Me._LieferantASP = lieferantasp
        Me._LieferantASPAnrede = lieferantaspanrede
        Me._LieferantTelefon = lieferanttelefon
        Me._LieferantTelefax = lieferanttelefax
        Me._AngeliefertJN = angeliefertjn
        Me._AngeschlossenJN = angeschlossenjn
        Me._InKasseUebernommenJN = inkasseuebernommenjn
        Me._BestelltJN = bestelltjn
        Me._BestellungGedrucktAm = bestellunggedrucktam
        Me._BestellungGedrucktVon = bestellunggedrucktvon
        Me._AngelegtAm = angelegtam
        Me._AngelegtVon = angelegtvon
        Me._GeaendertAm = geaendertam
        Me._GeaendertVon = geaendertvon
        Me._BezahltAm = bezahltam
        Me._BezahltVon = bezahltvon
        Me._Beschreibung = beschreibung
        Me._Bemerkung = bemerkung
        Me._Bezahlung = bezahlung
        Me._Währung = währung
        Me._Rechnungsanschrift = rechnungsanschrift
        Me._Lieferanschrift = lieferanschrift
        Me._NettoDM = nettodm
        Me._NettoEuro = nettoeuro
        Me._BruttoDM = bruttodm
        Me._BruttoEuro = bruttoeuro
        Me._ProtoDM = protodm
        Me._PortoEuro = portoeuro
        Me._DruckNetto = drucknetto
        Me._DruckBrutto = druckbrutto
        Me._DruckProto = druckproto
        Me._DruckMwSt = druckmwst
        Me._dblNettoDM = dblnettodm
        Me._dblNettoEuro = dblnettoeuro
        Me._dblBruttoDM = dblbruttodm
        Me._dblBruttoEuro = dblbruttoeuro
        Me._dblProtoDM = dblprotodm
        Me._dblPortoEuro = dblportoeuro
        Me._dblDruckNetto = dbldrucknetto
        Me._dblDruckBrutto = dbldruckbrutto
        Me._MwSt = mwst
        Me._Mandant = mandant
        Me._ProtoFreiDM = protofreidm
        Me._ProtoFreiEuro = protofreieuro
        Me._LieferantProtoDM = lieferantprotodm
        Me._LieferantProtoEuro = lieferantprotoeuro
        Me._Kundennummer = kundennummer
        Me._Lieferantenrabatt = lieferantenrabatt
        Me._LieferantenEMail = lieferantenemail
        Me._WunschTermin = wunschtermin
        Me._TelefaxAnwahlString = telefaxanwahlstring
        Me._Zusatz = zusatz
        Me._LK_Netto = lk_netto
        Me._LK_Brutto = lk_brutto
        Me._LK_Porto = lk_porto
        Me._LK_MwSt = lk_mwst
        Me._Kurs = kurs
        Me._Projektnummer = projektnummer
        Me._Sprache = sprache
        Me._DruckLogo = drucklogo
        Me._WasDrucken = wasdrucken
        Me._DruckenMandant = druckenmandant
        Me._LiefAdr = liefadr
        Me._RechAdr = rechadr
        Me._ProjektBeschreibung = projektbeschreibung
        Me._User = user
        Me._UserEMail = useremail
        Me._UserZeichen = userzeichen
        Me._UserTelefon = usertelefon
        Me._UserTelefax = usertelefax
        Me._UserMobil = usermobil
        Me._UserTitel = usertitel
        Me._Zahlungsbedingungen = zahlungsbedingungen
        Me._Lieferart = lieferart
        Me._Liefertermin = liefertermin
        Me._Sonstiges1 = sonstiges1
        Me._Sonstiges2 = sonstiges2
        Me._Sonstiges3 = sonstiges3
        Me._InBearbeitung = inbearbeitung
        Me._AuftragNo = auftragno
        Me._IRT = irt
        Me._EMCD = emcd
        Me._Rechnungsnummer = rechnungsnummer
        Me._Lieferscheinnummer = lieferscheinnummer
        Me._Lieferscheindatum = lieferscheindatum
        Me._dateWunschTermin = datewunschtermin
        Me._RechnungBezahltAm = rechnungbezahltam
        Me._RechnungEingegangenAm = rechnungeingegangenam
        Me._TEMPSuchen = tempsuchen
        Me._DruckSelektion = druckselektion
        Me._LStatus = lstatus
        Me._KommissionsNo = kommissionsno
        Me._ABeingetroffen = abeingetroffen
        Me._Druckdatum = druckdatum
        Me._ABTermin = abtermin
        Me._Lieferbedingungen = lieferbedingungen
        Me._VorText = vortext
        Me._NachText = nachtext
        Me._Status = status
        Me._TStamp = tstamp
        Me._AbrufBestellungJN = abrufbestellungjn
        Me._QuellBestellnummer = quellbestellnummer
        Me._BestellNrLieferant = bestellnrlieferant
        Me._BestellStatusLieferant = bestellstatuslieferant
        Me._dblSkontoTage = dblskontotage
        Me._dblSkontoProzent = dblskontoprozent
        Me._dblNettoTage = dblnettotage
        Me._NebenkostenEUR = nebenkosteneur
        Me._ASPNummer = aspnummer
        Me._ABNummer = abnummer
        Me._MwSt1 = mwst1
        Me._MwSt2 = mwst2
        Me._MwSt3 = mwst3
        Me._Anlieferwoche = anlieferwoche
        Me._Verkehrszweig = verkehrszweig
        Me._BestaetigterLieferTermin = bestaetigterliefertermin
        Me._ABInhaltlichIO = abinhaltlichio
        Me._TempJN = tempjn

    End Sub

    ''' <summary>
    ''' Every property follows this pattern. The setter stores the value, then calls
    ''' NotifyPropertyChanged with the property's own name as a literal string. It does not check
    ''' whether the value changed, so assigning the same value again still notifies. If the string
    ''' does not match the property name exactly, listeners that watch that name miss the change.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The notification comes after the field is written, so a handler that reads Nummer
            ' during the notification already sees the new value. This matters in Update, where
            ' assigning a new Nummer raises the notification before the INSERT is sent.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Bestellnummer is text, separate from the numeric key Nummer. Getbestell fills it with
    ''' ToString, and Update writes it quoted through SqlText. Nothing here requires it to be unique
    ''' or non-empty.
    ''' </summary>
    Public Property Bestellnummer() As String
        Get
            Return _Bestellnummer
        End Get
        Set(ByVal value As String)
            _Bestellnummer = value
            NotifyPropertyChanged("Bestellnummer")
        End Set
    End Property

    ''' <summary>
    ''' Getbestell fills this with CLng from the reader, and Update concatenates it directly as an
    ''' unquoted number, so 0 is written when it was never set.
    ''' </summary>
    Public Property Lieferantennummer() As Long
        Get
            Return _Lieferantennummer
        End Get
        Set(ByVal value As Long)
            _Lieferantennummer = value
            NotifyPropertyChanged("Lieferantennummer")
        End Set
    End Property

    Public Property Lieferant() As String
        Get
            Return _Lieferant
        End Get
        Set(ByVal value As String)
            _Lieferant = value
            NotifyPropertyChanged("Lieferant")
        End Set
    End Property

    Public Property LieferantMatchCode() As String
        Get
            Return _LieferantMatchCode
        End Get
        Set(ByVal value As String)
            _LieferantMatchCode = value
            NotifyPropertyChanged("LieferantMatchCode")
        End Set
    End Property

    Public Property LieferantAnschrift() As String
        Get
            Return _LieferantAnschrift
        End Get
        Set(ByVal value As String)
            _LieferantAnschrift = value
            NotifyPropertyChanged("LieferantAnschrift")
        End Set
    End Property

    Public Property LieferantASP() As String
        Get
            Return _LieferantASP
        End Get
        Set(ByVal value As String)
            _LieferantASP = value
            NotifyPropertyChanged("LieferantASP")
        End Set
    End Property

    Public Property LieferantASPAnrede() As String
        Get
            Return _LieferantASPAnrede
        End Get
        Set(ByVal value As String)
            _LieferantASPAnrede = value
            NotifyPropertyChanged("LieferantASPAnrede")
        End Set
    End Property

    Public Property LieferantTelefon() As String
        Get
            Return _LieferantTelefon
        End Get
        Set(ByVal value As String)
            _LieferantTelefon = value
            NotifyPropertyChanged("LieferantTelefon")
        End Set
    End Property

    Public Property LieferantTelefax() As String
        Get
            Return _LieferantTelefax
        End Get
        Set(ByVal value As String)
            _LieferantTelefax = value
            NotifyPropertyChanged("LieferantTelefax")
        End Set
    End Property

    ''' <summary>
    ''' The flags from AngeliefertJN to BestelltJN are Integers with no range check. Any Integer
    ''' assigned here is written as is, so a value such as 2 or -1 reaches the table unchanged.
    ''' </summary>
    Public Property AngeliefertJN() As Integer
        Get
            Return _AngeliefertJN
        End Get
        Set(ByVal value As Integer)
            _AngeliefertJN = value
            NotifyPropertyChanged("AngeliefertJN")
        End Set
    End Property

    Public Property AngeschlossenJN() As Integer
        Get
            Return _AngeschlossenJN
        End Get
        Set(ByVal value As Integer)
            _AngeschlossenJN = value
            NotifyPropertyChanged("AngeschlossenJN")
        End Set
    End Property

    Public Property InKasseUebernommenJN() As Integer
        Get
            Return _InKasseUebernommenJN
        End Get
        Set(ByVal value As Integer)
            _InKasseUebernommenJN = value
            NotifyPropertyChanged("InKasseUebernommenJN")
        End Set
    End Property

    Public Property BestelltJN() As Integer
        Get
            Return _BestelltJN
        End Get
        Set(ByVal value As Integer)
            _BestelltJN = value
            NotifyPropertyChanged("BestelltJN")
        End Set
    End Property

    ''' <summary>
    ''' Loaded with GetDateTime by column name when not NULL. If this and the other date properties
    ''' were never assigned, they carry DateTime.MinValue into SqlDatum on save.
    ''' </summary>
    Public Property BestellungGedrucktAm() As DateTime
        Get
            Return _BestellungGedrucktAm
        End Get
        Set(ByVal value As DateTime)
            _BestellungGedrucktAm = value
            NotifyPropertyChanged("BestellungGedrucktAm")
        End Set
    End Property

    Public Property BestellungGedrucktVon() As String
        Get
            Return _BestellungGedrucktVon
        End Get
        Set(ByVal value As String)
            _BestellungGedrucktVon = value
            NotifyPropertyChanged("BestellungGedrucktVon")
        End Set
    End Property

    Public Property AngelegtAm() As DateTime
        Get
            Return _AngelegtAm
        End Get
        Set(ByVal value As DateTime)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Public Property AngelegtVon() As String
        Get
            Return _AngelegtVon
        End Get
        Set(ByVal value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property

    Public Property GeaendertAm() As DateTime
        Get
            Return _GeaendertAm
        End Get
        Set(ByVal value As DateTime)
            _GeaendertAm = value
            NotifyPropertyChanged("GeaendertAm")
        End Set
    End Property

    Public Property GeaendertVon() As String
        Get
            Return _GeaendertVon
        End Get
        Set(ByVal value As String)
            _GeaendertVon = value
            NotifyPropertyChanged("GeaendertVon")
        End Set
    End Property

    Public Property BezahltAm() As DateTime
        Get
            Return _BezahltAm
        End Get
        Set(ByVal value As DateTime)
            _BezahltAm = value
            NotifyPropertyChanged("BezahltAm")
        End Set
    End Property

    Public Property BezahltVon() As String
        Get
            Return _BezahltVon
        End Get
        Set(ByVal value As String)
            _BezahltVon = value
            NotifyPropertyChanged("BezahltVon")
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _Beschreibung
        End Get
        Set(ByVal value As String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Public Property Bezahlung() As String
        Get
            Return _Bezahlung
        End Get
        Set(ByVal value As String)
            _Bezahlung = value
            NotifyPropertyChanged("Bezahlung")
        End Set
    End Property

    ''' <summary>
    ''' The name contains an umlaut. The same spelling appears in the reader lookup, in the Select
    ''' Case label WÄHRUNG (ToUpper turns ä into Ä) and in both SQL statements. All four have to
    ''' stay identical for the column to load and save.
    ''' </summary>
    Public Property Währung() As String
        Get
            Return _Währung
        End Get
        Set(ByVal value As String)
            _Währung = value
            NotifyPropertyChanged("Währung")
        End Set
    End Property

    Public Property Rechnungsanschrift() As String
        Get
            Return _Rechnungsanschrift
        End Get
        Set(ByVal value As String)
            _Rechnungsanschrift = value
            NotifyPropertyChanged("Rechnungsanschrift")
        End Set
    End Property

    Public Property Lieferanschrift() As String
        Get
            Return _Lieferanschrift
        End Get
        Set(ByVal value As String)
            _Lieferanschrift = value
            NotifyPropertyChanged("Lieferanschrift")
        End Set
    End Property

    ''' <summary>
    ''' Text amount. If the column is numeric rather than text, Getbestell's ToString formats the
    ''' boxed number with the current culture, so under a comma-decimal culture 12.5 becomes "12,5".
    ''' That text is written back quoted as is.
    ''' </summary>
    Public Property NettoDM() As String
        Get
            Return _NettoDM
        End Get
        Set(ByVal value As String)
            _NettoDM = value
            NotifyPropertyChanged("NettoDM")
        End Set
    End Property

    Public Property NettoEuro() As String
        Get
            Return _NettoEuro
        End Get
        Set(ByVal value As String)
            _NettoEuro = value
            NotifyPropertyChanged("NettoEuro")
        End Set
    End Property

    Public Property BruttoDM() As String
        Get
            Return _BruttoDM
        End Get
        Set(ByVal value As String)
            _BruttoDM = value
            NotifyPropertyChanged("BruttoDM")
        End Set
    End Property

    Public Property BruttoEuro() As String
        Get
            Return _BruttoEuro
        End Get
        Set(ByVal value As String)
            _BruttoEuro = value
            NotifyPropertyChanged("BruttoEuro")
        End Set
    End Property

    Public Property ProtoDM() As String
        Get
            Return _ProtoDM
        End Get
        Set(ByVal value As String)
            _ProtoDM = value
            NotifyPropertyChanged("ProtoDM")
        End Set
    End Property

    Public Property PortoEuro() As String
        Get
            Return _PortoEuro
        End Get
        Set(ByVal value As String)
            _PortoEuro = value
            NotifyPropertyChanged("PortoEuro")
        End Set
    End Property

    Public Property DruckNetto() As String
        Get
            Return _DruckNetto
        End Get
        Set(ByVal value As String)
            _DruckNetto = value
            NotifyPropertyChanged("DruckNetto")
        End Set
    End Property

    Public Property DruckBrutto() As String
        Get
            Return _DruckBrutto
        End Get
        Set(ByVal value As String)
            _DruckBrutto = value
            NotifyPropertyChanged("DruckBrutto")
        End Set
    End Property

    Public Property DruckProto() As String
        Get
            Return _DruckProto
        End Get
        Set(ByVal value As String)
            _DruckProto = value
            NotifyPropertyChanged("DruckProto")
        End Set
    End Property

    Public Property DruckMwSt() As String
        Get
            Return _DruckMwSt
        End Get
        Set(ByVal value As String)
            _DruckMwSt = value
            NotifyPropertyChanged("DruckMwSt")
        End Set
    End Property

    ''' <summary>
    ''' The Double counterpart of NettoDM. Setting it does not update NettoDM or any other amount
    ''' property, and Update writes both columns independently.
    ''' </summary>
    Public Property dblNettoDM() As Double
        Get
            Return _dblNettoDM
        End Get
        Set(ByVal value As Double)
            _dblNettoDM = value
            NotifyPropertyChanged("dblNettoDM")
        End Set
    End Property

    Public Property dblNettoEuro() As Double
        Get
            Return _dblNettoEuro
        End Get
        Set(ByVal value As Double)
            _dblNettoEuro = value
            NotifyPropertyChanged("dblNettoEuro")
        End Set
    End Property

    Public Property dblBruttoDM() As Double
        Get
            Return _dblBruttoDM
        End Get
        Set(ByVal value As Double)
            _dblBruttoDM = value
            NotifyPropertyChanged("dblBruttoDM")
        End Set
    End Property

    Public Property dblBruttoEuro() As Double
        Get
            Return _dblBruttoEuro
        End Get
        Set(ByVal value As Double)
            _dblBruttoEuro = value
            NotifyPropertyChanged("dblBruttoEuro")
        End Set
    End Property

    Public Property dblProtoDM() As Double
        Get
            Return _dblProtoDM
        End Get
        Set(ByVal value As Double)
            _dblProtoDM = value
            NotifyPropertyChanged("dblProtoDM")
        End Set
    End Property

    Public Property dblPortoEuro() As Double
        Get
            Return _dblPortoEuro
        End Get
        Set(ByVal value As Double)
            _dblPortoEuro = value
            NotifyPropertyChanged("dblPortoEuro")
        End Set
    End Property

    Public Property dblDruckNetto() As Double
        Get
            Return _dblDruckNetto
        End Get
        Set(ByVal value As Double)
            _dblDruckNetto = value
            NotifyPropertyChanged("dblDruckNetto")
        End Set
    End Property

    Public Property dblDruckBrutto() As Double
        Get
            Return _dblDruckBrutto
        End Get
        Set(ByVal value As Double)
            _dblDruckBrutto = value
            NotifyPropertyChanged("dblDruckBrutto")
        End Set
    End Property

    ''' <summary>
    ''' MwSt holds text and is written quoted. MwSt1 to MwSt3 are Doubles, so code moving values
    ''' between them has to convert explicitly.
    ''' </summary>
    Public Property MwSt() As String
        Get
            Return _MwSt
        End Get
        Set(ByVal value As String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    Public Property Mandant() As String
        Get
            Return _Mandant
        End Get
        Set(ByVal value As String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    Public Property ProtoFreiDM() As String
        Get
            Return _ProtoFreiDM
        End Get
        Set(ByVal value As String)
            _ProtoFreiDM = value
            NotifyPropertyChanged("ProtoFreiDM")
        End Set
    End Property

    Public Property ProtoFreiEuro() As String
        Get
            Return _ProtoFreiEuro
        End Get
        Set(ByVal value As String)
            _ProtoFreiEuro = value
            NotifyPropertyChanged("ProtoFreiEuro")
        End Set
    End Property

    Public Property LieferantProtoDM() As String
        Get
            Return _LieferantProtoDM
        End Get
        Set(ByVal value As String)
            _LieferantProtoDM = value
            NotifyPropertyChanged("LieferantProtoDM")
        End Set
    End Property

    Public Property LieferantProtoEuro() As String
        Get
            Return _LieferantProtoEuro
        End Get
        Set(ByVal value As String)
            _LieferantProtoEuro = value
            NotifyPropertyChanged("LieferantProtoEuro")
        End Set
    End Property

    Public Property Kundennummer() As String
        Get
            Return _Kundennummer
        End Get
        Set(ByVal value As String)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property

    Public Property Lieferantenrabatt() As String
        Get
            Return _Lieferantenrabatt
        End Get
        Set(ByVal value As String)
            _Lieferantenrabatt = value
            NotifyPropertyChanged("Lieferantenrabatt")
        End Set
    End Property

    Public Property LieferantenEMail() As String
        Get
            Return _LieferantenEMail
        End Get
        Set(ByVal value As String)
            _LieferantenEMail = value
            NotifyPropertyChanged("LieferantenEMail")
        End Set
    End Property

    Public Property WunschTermin() As String
        Get
            Return _WunschTermin
        End Get
        Set(ByVal value As String)
            _WunschTermin = value
            NotifyPropertyChanged("WunschTermin")
        End Set
    End Property

    Public Property TelefaxAnwahlString() As String
        Get
            Return _TelefaxAnwahlString
        End Get
        Set(ByVal value As String)
            _TelefaxAnwahlString = value
            NotifyPropertyChanged("TelefaxAnwahlString")
        End Set
    End Property

    Public Property Zusatz() As String
        Get
            Return _Zusatz
        End Get
        Set(ByVal value As String)
            _Zusatz = value
            NotifyPropertyChanged("Zusatz")
        End Set
    End Property

    ''' <summary>
    ''' The LK_ properties store Doubles and raise notifications like the others. No setter
    ''' recomputes a total, so a view that shows LK_Brutto updates only when LK_Brutto itself is
    ''' assigned.
    ''' </summary>
    Public Property LK_Netto() As Double
        Get
            Return _LK_Netto
        End Get
        Set(ByVal value As Double)
            _LK_Netto = value
            NotifyPropertyChanged("LK_Netto")
        End Set
    End Property

    Public Property LK_Brutto() As Double
        Get
            Return _LK_Brutto
        End Get
        Set(ByVal value As Double)
            _LK_Brutto = value
            NotifyPropertyChanged("LK_Brutto")
        End Set
    End Property

    Public Property LK_Porto() As Double
        Get
            Return _LK_Porto
        End Get
        Set(ByVal value As Double)
            _LK_Porto = value
            NotifyPropertyChanged("LK_Porto")
        End Set
    End Property

    Public Property LK_MwSt() As Double
        Get
            Return _LK_MwSt
        End Get
        Set(ByVal value As Double)
            _LK_MwSt = value
            NotifyPropertyChanged("LK_MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Kurs is a plain stored Double. The DM and Euro amounts are not converted when it changes.
    ''' </summary>
    Public Property Kurs() As Double
        Get
            Return _Kurs
        End Get
        Set(ByVal value As Double)
            _Kurs = value
            NotifyPropertyChanged("Kurs")
        End Set
    End Property

    Public Property Projektnummer() As String
        Get
            Return _Projektnummer
        End Get
        Set(ByVal value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property

    Public Property Sprache() As String
        Get
            Return _Sprache
        End Get
        Set(ByVal value As String)
            _Sprache = value
            NotifyPropertyChanged("Sprache")
        End Set
    End Property

    ''' <summary>
    ''' Long property with no range check. Getbestell uses CLng, so a fractional stored value is
    ''' rounded half to even before it lands here.
    ''' </summary>
    Public Property DruckLogo() As Long
        Get
            Return _DruckLogo
        End Get
        Set(ByVal value As Long)
            _DruckLogo = value
            NotifyPropertyChanged("DruckLogo")
        End Set
    End Property

    Public Property WasDrucken() As Long
        Get
            Return _WasDrucken
        End Get
        Set(ByVal value As Long)
            _WasDrucken = value
            NotifyPropertyChanged("WasDrucken")
        End Set
    End Property

    Public Property DruckenMandant() As Long
        Get
            Return _DruckenMandant
        End Get
        Set(ByVal value As Long)
            _DruckenMandant = value
            NotifyPropertyChanged("DruckenMandant")
        End Set
    End Property

    Public Property LiefAdr() As Long
        Get
            Return _LiefAdr
        End Get
        Set(ByVal value As Long)
            _LiefAdr = value
            NotifyPropertyChanged("LiefAdr")
        End Set
    End Property

    Public Property RechAdr() As Long
        Get
            Return _RechAdr
        End Get
        Set(ByVal value As Long)
            _RechAdr = value
            NotifyPropertyChanged("RechAdr")
        End Set
    End Property

    Public Property ProjektBeschreibung() As String
        Get
            Return _ProjektBeschreibung
        End Get
        Set(ByVal value As String)
            _ProjektBeschreibung = value
            NotifyPropertyChanged("ProjektBeschreibung")
        End Set
    End Property

    ''' <summary>
    ''' User is matched in Getbestell's field list only by the exact name USER. UserEMail,
    ''' UserZeichen and the other User... properties each have their own Case and their own column.
    ''' </summary>
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
    End Property

    Public Property UserEMail() As String
        Get
            Return _UserEMail
        End Get
        Set(ByVal value As String)
            _UserEMail = value
            NotifyPropertyChanged("UserEMail")
        End Set
    End Property

    Public Property UserZeichen() As String
        Get
            Return _UserZeichen
        End Get
        Set(ByVal value As String)
            _UserZeichen = value
            NotifyPropertyChanged("UserZeichen")
        End Set
    End Property

    Public Property UserTelefon() As String
        Get
            Return _UserTelefon
        End Get
        Set(ByVal value As String)
            _UserTelefon = value
            NotifyPropertyChanged("UserTelefon")
        End Set
    End Property

    Public Property UserTelefax() As String
        Get
            Return _UserTelefax
        End Get
        Set(ByVal value As String)
            _UserTelefax = value
            NotifyPropertyChanged("UserTelefax")
        End Set
    End Property

    Public Property UserMobil() As String
        Get
            Return _UserMobil
        End Get
        Set(ByVal value As String)
            _UserMobil = value
            NotifyPropertyChanged("UserMobil")
        End Set
    End Property

    Public Property UserTitel() As String
        Get
            Return _UserTitel
        End Get
        Set(ByVal value As String)
            _UserTitel = value
            NotifyPropertyChanged("UserTitel")
        End Set
    End Property

    Public Property Zahlungsbedingungen() As String
        Get
            Return _Zahlungsbedingungen
        End Get
        Set(ByVal value As String)
            _Zahlungsbedingungen = value
            NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
    End Property

    Public Property Lieferart() As String
        Get
            Return _Lieferart
        End Get
        Set(ByVal value As String)
            _Lieferart = value
            NotifyPropertyChanged("Lieferart")
        End Set
    End Property

    Public Property Liefertermin() As String
        Get
            Return _Liefertermin
        End Get
        Set(ByVal value As String)
            _Liefertermin = value
            NotifyPropertyChanged("Liefertermin")
        End Set
    End Property

    Public Property Sonstiges1() As String
        Get
            Return _Sonstiges1
        End Get
        Set(ByVal value As String)
            _Sonstiges1 = value
            NotifyPropertyChanged("Sonstiges1")
        End Set
    End Property

    Public Property Sonstiges2() As String
        Get
            Return _Sonstiges2
        End Get
        Set(ByVal value As String)
            _Sonstiges2 = value
            NotifyPropertyChanged("Sonstiges2")
        End Set
    End Property

    Public Property Sonstiges3() As String
        Get
            Return _Sonstiges3
        End Get
        Set(ByVal value As String)
            _Sonstiges3 = value
            NotifyPropertyChanged("Sonstiges3")
        End Set
    End Property

    ''' <summary>
    ''' InBearbeitung is an ordinary Long. This class does not use it to lock or block Update or
    ''' Delete.
    ''' </summary>
    Public Property InBearbeitung() As Long
        Get
            Return _InBearbeitung
        End Get
        Set(ByVal value As Long)
            _InBearbeitung = value
            NotifyPropertyChanged("InBearbeitung")
        End Set
    End Property

    Public Property AuftragNo() As Long
        Get
            Return _AuftragNo
        End Get
        Set(ByVal value As Long)
            _AuftragNo = value
            NotifyPropertyChanged("AuftragNo")
        End Set
    End Property

    Public Property IRT() As String
        Get
            Return _IRT
        End Get
        Set(ByVal value As String)
            _IRT = value
            NotifyPropertyChanged("IRT")
        End Set
    End Property

    Public Property EMCD() As String
        Get
            Return _EMCD
        End Get
        Set(ByVal value As String)
            _EMCD = value
            NotifyPropertyChanged("EMCD")
        End Set
    End Property

    Public Property Rechnungsnummer() As String
        Get
            Return _Rechnungsnummer
        End Get
        Set(ByVal value As String)
            _Rechnungsnummer = value
            NotifyPropertyChanged("Rechnungsnummer")
        End Set
    End Property

    Public Property Lieferscheinnummer() As String
        Get
            Return _Lieferscheinnummer
        End Get
        Set(ByVal value As String)
            _Lieferscheinnummer = value
            NotifyPropertyChanged("Lieferscheinnummer")
        End Set
    End Property

    Public Property Lieferscheindatum() As DateTime
        Get
            Return _Lieferscheindatum
        End Get
        Set(ByVal value As DateTime)
            _Lieferscheindatum = value
            NotifyPropertyChanged("Lieferscheindatum")
        End Set
    End Property

    ''' <summary>
    ''' DateTime counterpart of the text WunschTermin, stored in its own column. Reading or setting
    ''' one never touches the other.
    ''' </summary>
    Public Property dateWunschTermin() As DateTime
        Get
            Return _dateWunschTermin
        End Get
        Set(ByVal value As DateTime)
            _dateWunschTermin = value
            NotifyPropertyChanged("dateWunschTermin")
        End Set
    End Property

    Public Property RechnungBezahltAm() As DateTime
        Get
            Return _RechnungBezahltAm
        End Get
        Set(ByVal value As DateTime)
            _RechnungBezahltAm = value
            NotifyPropertyChanged("RechnungBezahltAm")
        End Set
    End Property

    Public Property RechnungEingegangenAm() As DateTime
        Get
            Return _RechnungEingegangenAm
        End Get
        Set(ByVal value As DateTime)
            _RechnungEingegangenAm = value
            NotifyPropertyChanged("RechnungEingegangenAm")
        End Set
    End Property

    Public Property TEMPSuchen() As Integer
        Get
            Return _TEMPSuchen
        End Get
        Set(ByVal value As Integer)
            _TEMPSuchen = value
            NotifyPropertyChanged("TEMPSuchen")
        End Set
    End Property

    Public Property DruckSelektion() As Integer
        Get
            Return _DruckSelektion
        End Get
        Set(ByVal value As Integer)
            _DruckSelektion = value
            NotifyPropertyChanged("DruckSelektion")
        End Set
    End Property

    ''' <summary>
    ''' LStatus and Status are separate Long columns. Neither setter validates values or changes the
    ''' other.
    ''' </summary>
    Public Property LStatus() As Long
        Get
            Return _LStatus
        End Get
        Set(ByVal value As Long)
            _LStatus = value
            NotifyPropertyChanged("LStatus")
        End Set
    End Property

    Public Property KommissionsNo() As String
        Get
            Return _KommissionsNo
        End Get
        Set(ByVal value As String)
            _KommissionsNo = value
            NotifyPropertyChanged("KommissionsNo")
        End Set
    End Property

    Public Property ABeingetroffen() As Integer
        Get
            Return _ABeingetroffen
        End Get
        Set(ByVal value As Integer)
            _ABeingetroffen = value
            NotifyPropertyChanged("ABeingetroffen")
        End Set
    End Property

    Public Property Druckdatum() As DateTime
        Get
            Return _Druckdatum
        End Get
        Set(ByVal value As DateTime)
            _Druckdatum = value
            NotifyPropertyChanged("Druckdatum")
        End Set
    End Property

    Public Property ABTermin() As DateTime
        Get
            Return _ABTermin
        End Get
        Set(ByVal value As DateTime)
            _ABTermin = value
            NotifyPropertyChanged("ABTermin")
        End Set
    End Property

    Public Property Lieferbedingungen() As String
        Get
            Return _Lieferbedingungen
        End Get
        Set(ByVal value As String)
            _Lieferbedingungen = value
            NotifyPropertyChanged("Lieferbedingungen")
        End Set
    End Property

    Public Property VorText() As String
        Get
            Return _VorText
        End Get
        Set(ByVal value As String)
            _VorText = value
            NotifyPropertyChanged("VorText")
        End Set
    End Property

    Public Property NachText() As String
        Get
            Return _NachText
        End Get
        Set(ByVal value As String)
            _NachText = value
            NotifyPropertyChanged("NachText")
        End Set
    End Property

    ''' <summary>
    ''' Status is saved unquoted. Update does not look at it, so saving and deleting work the same
    ''' for every status value.
    ''' </summary>
    Public Property Status() As Long
        Get
            Return _Status
        End Get
        Set(ByVal value As Long)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property

    ''' <summary>
    ''' The value is readable and notifies on change like the others. Because Update omits TStamp
    ''' from both statements, a reload after saving shows the table's value, not what was set here.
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

    Public Property AbrufBestellungJN() As Integer
        Get
            Return _AbrufBestellungJN
        End Get
        Set(ByVal value As Integer)
            _AbrufBestellungJN = value
            NotifyPropertyChanged("AbrufBestellungJN")
        End Set
    End Property

    ''' <summary>
    ''' QuellBestellnummer is written as a number with no existence check against other bestell
    ''' rows.
    ''' </summary>
    Public Property QuellBestellnummer() As Long
        Get
            Return _QuellBestellnummer
        End Get
        Set(ByVal value As Long)
            _QuellBestellnummer = value
            NotifyPropertyChanged("QuellBestellnummer")
        End Set
    End Property

    Public Property BestellNrLieferant() As String
        Get
            Return _BestellNrLieferant
        End Get
        Set(ByVal value As String)
            _BestellNrLieferant = value
            NotifyPropertyChanged("BestellNrLieferant")
        End Set
    End Property

    Public Property BestellStatusLieferant() As String
        Get
            Return _BestellStatusLieferant
        End Get
        Set(ByVal value As String)
            _BestellStatusLieferant = value
            NotifyPropertyChanged("BestellStatusLieferant")
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double. A day count like 10 is kept as 10.0 and written through SqlZahl.
    ''' </summary>
    Public Property dblSkontoTage() As Double
        Get
            Return _dblSkontoTage
        End Get
        Set(ByVal value As Double)
            _dblSkontoTage = value
            NotifyPropertyChanged("dblSkontoTage")
        End Set
    End Property

    Public Property dblSkontoProzent() As Double
        Get
            Return _dblSkontoProzent
        End Get
        Set(ByVal value As Double)
            _dblSkontoProzent = value
            NotifyPropertyChanged("dblSkontoProzent")
        End Set
    End Property

    Public Property dblNettoTage() As Double
        Get
            Return _dblNettoTage
        End Get
        Set(ByVal value As Double)
            _dblNettoTage = value
            NotifyPropertyChanged("dblNettoTage")
        End Set
    End Property

    Public Property NebenkostenEUR() As String
        Get
            Return _NebenkostenEUR
        End Get
        Set(ByVal value As String)
            _NebenkostenEUR = value
            NotifyPropertyChanged("NebenkostenEUR")
        End Set
    End Property

    Public Property ASPNummer() As Long
        Get
            Return _ASPNummer
        End Get
        Set(ByVal value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    Public Property ABNummer() As String
        Get
            Return _ABNummer
        End Get
        Set(ByVal value As String)
            _ABNummer = value
            NotifyPropertyChanged("ABNummer")
        End Set
    End Property

    ''' <summary>
    ''' One of three independent Double columns. Assigning MwSt1 changes neither MwSt2, MwSt3 nor
    ''' the text MwSt.
    ''' </summary>
    Public Property MwSt1() As Double
        Get
            Return _MwSt1
        End Get
        Set(ByVal value As Double)
            _MwSt1 = value
            NotifyPropertyChanged("MwSt1")
        End Set
    End Property

    Public Property MwSt2() As Double
        Get
            Return _MwSt2
        End Get
        Set(ByVal value As Double)
            _MwSt2 = value
            NotifyPropertyChanged("MwSt2")
        End Set
    End Property

    Public Property MwSt3() As Double
        Get
            Return _MwSt3
        End Get
        Set(ByVal value As Double)
            _MwSt3 = value
            NotifyPropertyChanged("MwSt3")
        End Set
    End Property

    Public Property Anlieferwoche() As String
        Get
            Return _Anlieferwoche
        End Get
        Set(ByVal value As String)
            _Anlieferwoche = value
            NotifyPropertyChanged("Anlieferwoche")
        End Set
    End Property

    Public Property Verkehrszweig() As String
        Get
            Return _Verkehrszweig
        End Get
        Set(ByVal value As String)
            _Verkehrszweig = value
            NotifyPropertyChanged("Verkehrszweig")
        End Set
    End Property

    ''' <summary>
    ''' Date loaded with GetDateTime and saved through SqlDatum. It keeps DateTime.MinValue when the
    ''' column is NULL or not selected.
    ''' </summary>
    Public Property BestaetigterLieferTermin() As DateTime
        Get
            Return _BestaetigterLieferTermin
        End Get
        Set(ByVal value As DateTime)
            _BestaetigterLieferTermin = value
            NotifyPropertyChanged("BestaetigterLieferTermin")
        End Set
    End Property

    Public Property ABInhaltlichIO() As Integer
        Get
            Return _ABInhaltlichIO
        End Get
        Set(ByVal value As Integer)
            _ABInhaltlichIO = value
            NotifyPropertyChanged("ABInhaltlichIO")
        End Set
    End Property

    ''' <summary>
    ''' The last property in the column order. Its read in Getbestell's positional branch uses
    ''' ordinal 123, the highest index checked there.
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
    ''' Runs one SELECT on bestell and returns one new bestell per result row, in reader order,
    ''' inside a fresh ObservableCollection. With no rows the collection is empty, never Nothing.
    ''' sFelder is either exactly "*" or a comma list of column names, each optionally prefixed with
    ''' bestell. WhereBediengung is inserted verbatim after WHERE, so it must already be valid SQL
    ''' with any literals quoted. Only columns named in sFelder are loaded; the rest keep the
    ''' parameterless constructor's defaults.
    ''' </summary>
    Public Function Getbestell(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of bestell)
        ' The collection is created before any query runs. If no row is found, exactly this empty
        ' instance is returned.
        Dim Liste As ObjectModel.ObservableCollection(Of bestell) = New ObjectModel.ObservableCollection(Of bestell)
        Call altatecClient.Init(Nothing)
        Dim sqlStr As String = String.Empty
        ' aFelder is the uppercase, prefix-free form of the list, used only for matching in the
        ' Select Case below. For example, "bestell.Nummer, Lieferant" becomes "NUMMER" and "
        ' LIEFERANT", and the Trim in the loop removes the leading space. Because ToUpper runs
        ' before Replace, a lowercase "bestell." prefix is removed too. A Nothing sFelder throws
        ' NullReferenceException here, before any SQL is built.
        Dim aFelder As String() = Split(sFelder.ToUpper.Replace("BESTELL.", ""), ",")
        ' Only the exact string "*" selects the positional branch. " * " or "bestell.*" go to the
        ' field-list branch, where aFelder holds a single "*" or "" that matches no Case, so every
        ' property stays at its default.
        If sFelder = "*" Then

            ' VB's = operator treats Nothing as equal to String.Empty, so a Nothing
            ' WhereBediengung also produces a query without a WHERE clause. A string of spaces
            ' does not count as empty and would end up after WHERE.
            If WhereBediengung = String.Empty Then
                sqlStr = "SELECT * FROM bestell;"
            Else
                sqlStr = String.Format("SELECT * FROM bestell WHERE {0}; ", WhereBediengung)
            End If
        Else

            If WhereBediengung = String.Empty Then
                sqlStr = String.Format("SELECT {0} FROM bestell;", sFelder)
            Else
                sqlStr = String.Format("SELECT {0} FROM bestell WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If
        ' sqlStr is built again here from the raw sFelder, and this is the text that reaches
        ' GetContainer. For "*" it equals what the block above produced, "SELECT * FROM bestell;".
        ' For a list the prefix is kept: sFelder "bestell.Nummer" with WhereBediengung "Status =
        ' 1" gives "SELECT bestell.Nummer FROM bestell WHERE Status = 1; ". The reader still names
        ' that column Nummer.
        If WhereBediengung = String.Empty Then
            sqlStr = String.Format("SELECT {0} FROM bestell;", sFelder)
        Else
            sqlStr = String.Format("SELECT {0} FROM bestell WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' The Using block disposes the container, and with it whatever reader it wraps. This
        ' happens whether the loop ends normally or a conversion throws, and always before the
        ' collection is returned.
        Using entity As DisposableContainer = Global.altatec.Database.MySql.GetContainer(sqlStr, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If entity.Reader.HasRows Then

                ' Each Read moves to the next row. A new bestell is created for every row, so
                ' loaded objects never share field values.
                Do While entity.Reader.Read()
                    ' Built with the parameterless constructor, so Nummer starts at -1 and every
                    ' column this row does not supply keeps its default.
                    Dim DatensatzLaden As New bestell()
                    ' The "*" branch checks nulls by position but fetches values by name. It
                    ' relies on the table's column order matching the order below, from Nummer at
                    ' ordinal 0 to TempJN at 123. If the table gained a column ahead of these,
                    ' each IsDBNull would test a different column than the one then read, and a
                    ' NULL could reach a conversion and throw.
                    If (sFelder = "*") Then
                        If entity.Reader.IsDBNull(0) = False Then
                            ' CLng accepts whichever integer or decimal type the driver boxes the
                            ' key as. A NULL key is skipped, so Nummer stays -1 for that object.
                            DatensatzLaden.Nummer = CLng(entity.Reader("Nummer"))
                        End If
                        If entity.Reader.IsDBNull(1) = False Then
                            ' ToString on the boxed value. For a text column this is the stored
                            ' string; an empty stored string stays "" and is not turned into
                            ' Nothing.
                            DatensatzLaden.Bestellnummer = entity.Reader("Bestellnummer").ToString
                        End If
                        If entity.Reader.IsDBNull(2) = False Then
                            ' Same conversion as Nummer. A NULL leaves Lieferantennummer at 0.
                            DatensatzLaden.Lieferantennummer = CLng(entity.Reader("Lieferantennummer"))
                        End If
                        If entity.Reader.IsDBNull(3) = False Then
                            DatensatzLaden.Lieferant = entity.Reader("Lieferant").ToString
                        End If
                        If entity.Reader.IsDBNull(4) = False Then
                            DatensatzLaden.LieferantMatchCode = entity.Reader("LieferantMatchCode").ToString
                        End If
                        If entity.Reader.IsDBNull(5) = False Then
                            DatensatzLaden.LieferantAnschrift = entity.Reader("LieferantAnschrift").ToString
                        End If
                        If entity.Reader.IsDBNull(6) = False Then
                            DatensatzLaden.LieferantASP = entity.Reader("LieferantASP").ToString
                        End If
                        If entity.Reader.IsDBNull(7) = False Then
                            DatensatzLaden.LieferantASPAnrede = entity.Reader("LieferantASPAnrede").ToString
                        End If
                        If entity.Reader.IsDBNull(8) = False Then
                            DatensatzLaden.LieferantTelefon = entity.Reader("LieferantTelefon").ToString
                        End If
                        If entity.Reader.IsDBNull(9) = False Then
                            DatensatzLaden.LieferantTelefax = entity.Reader("LieferantTelefax").ToString
                        End If
                        If entity.Reader.IsDBNull(10) = False Then
                            ' CInt throws OverflowException if the stored value exceeds the
                            ' Integer range, which aborts the whole load, because no handler
                            ' surrounds the loop.
                            DatensatzLaden.AngeliefertJN = CInt(entity.Reader("AngeliefertJN"))
                        End If
                        If entity.Reader.IsDBNull(11) = False Then
                            DatensatzLaden.AngeschlossenJN = CInt(entity.Reader("AngeschlossenJN"))
                        End If
                        If entity.Reader.IsDBNull(12) = False Then
                            DatensatzLaden.InKasseUebernommenJN = CInt(entity.Reader("InKasseUebernommenJN"))
                        End If
                        If entity.Reader.IsDBNull(13) = False Then
                            DatensatzLaden.BestelltJN = CInt(entity.Reader("BestelltJN"))
                        End If
                        If entity.Reader.IsDBNull(14) = False Then
                            ' GetDateTime is called with the column name. Only DBNull is filtered
                            ' beforehand, so a value the driver cannot present as a DateTime
                            ' throws instead of being skipped.
                            DatensatzLaden.BestellungGedrucktAm = entity.Reader.GetDateTime("BestellungGedrucktAm")
                        End If
                        If entity.Reader.IsDBNull(15) = False Then
                            DatensatzLaden.BestellungGedrucktVon = entity.Reader("BestellungGedrucktVon").ToString
                        End If
                        If entity.Reader.IsDBNull(16) = False Then
                            DatensatzLaden.AngelegtAm = entity.Reader.GetDateTime("AngelegtAm")
                        End If
                        If entity.Reader.IsDBNull(17) = False Then
                            DatensatzLaden.AngelegtVon = entity.Reader("AngelegtVon").ToString
                        End If
                        If entity.Reader.IsDBNull(18) = False Then
                            DatensatzLaden.GeaendertAm = entity.Reader.GetDateTime("GeaendertAm")
                        End If
                        If entity.Reader.IsDBNull(19) = False Then
                            DatensatzLaden.GeaendertVon = entity.Reader("GeaendertVon").ToString
                        End If
                        If entity.Reader.IsDBNull(20) = False Then
                            DatensatzLaden.BezahltAm = entity.Reader.GetDateTime("BezahltAm")
                        End If
                        If entity.Reader.IsDBNull(21) = False Then
                            DatensatzLaden.BezahltVon = entity.Reader("BezahltVon").ToString
                        End If
                        If entity.Reader.IsDBNull(22) = False Then
                            DatensatzLaden.Beschreibung = entity.Reader("Beschreibung").ToString
                        End If
                        If entity.Reader.IsDBNull(23) = False Then
                            DatensatzLaden.Bemerkung = entity.Reader("Bemerkung").ToString
                        End If
                        If entity.Reader.IsDBNull(24) = False Then
                            DatensatzLaden.Bezahlung = entity.Reader("Bezahlung").ToString
                        End If
                        If entity.Reader.IsDBNull(25) = False Then
                            ' Ordinal 25. The umlaut column name here must match the table's
                            ' column name exactly for the by-name lookup to find it.
                            DatensatzLaden.Währung = entity.Reader("Währung").ToString
                        End If
                        If entity.Reader.IsDBNull(26) = False Then
                            DatensatzLaden.Rechnungsanschrift = entity.Reader("Rechnungsanschrift").ToString
                        End If
                        If entity.Reader.IsDBNull(27) = False Then
                            DatensatzLaden.Lieferanschrift = entity.Reader("Lieferanschrift").ToString
                        End If
                        If entity.Reader.IsDBNull(28) = False Then
                            ' ToString of whatever type the column holds. A numeric column would
                            ' be formatted with the current culture's decimal separator before
                            ' being stored as text.
                            DatensatzLaden.NettoDM = entity.Reader("NettoDM").ToString
                        End If
                        If entity.Reader.IsDBNull(29) = False Then
                            DatensatzLaden.NettoEuro = entity.Reader("NettoEuro").ToString
                        End If
                        If entity.Reader.IsDBNull(30) = False Then
                            DatensatzLaden.BruttoDM = entity.Reader("BruttoDM").ToString
                        End If
                        If entity.Reader.IsDBNull(31) = False Then
                            DatensatzLaden.BruttoEuro = entity.Reader("BruttoEuro").ToString
                        End If
                        If entity.Reader.IsDBNull(32) = False Then
                            DatensatzLaden.ProtoDM = entity.Reader("ProtoDM").ToString
                        End If
                        If entity.Reader.IsDBNull(33) = False Then
                            DatensatzLaden.PortoEuro = entity.Reader("PortoEuro").ToString
                        End If
                        If entity.Reader.IsDBNull(34) = False Then
                            DatensatzLaden.DruckNetto = entity.Reader("DruckNetto").ToString
                        End If
                        If entity.Reader.IsDBNull(35) = False Then
                            DatensatzLaden.DruckBrutto = entity.Reader("DruckBrutto").ToString
                        End If
                        If entity.Reader.IsDBNull(36) = False Then
                            DatensatzLaden.DruckProto = entity.Reader("DruckProto").ToString
                        End If
                        If entity.Reader.IsDBNull(37) = False Then
                            DatensatzLaden.DruckMwSt = entity.Reader("DruckMwSt").ToString
                        End If
                        If entity.Reader.IsDBNull(38) = False Then
                            ' Ordinal 38 begins the Double block read with CDbl, running through
                            ' dblDruckBrutto at 45. A NULL leaves the property at 0.
                            DatensatzLaden.dblNettoDM = CDbl(entity.Reader("dblNettoDM"))
                        End If
                        If entity.Reader.IsDBNull(39) = False Then
                            DatensatzLaden.dblNettoEuro = CDbl(entity.Reader("dblNettoEuro"))
                        End If
                        If entity.Reader.IsDBNull(40) = False Then
                            DatensatzLaden.dblBruttoDM = CDbl(entity.Reader("dblBruttoDM"))
                        End If
                        If entity.Reader.IsDBNull(41) = False Then
                            DatensatzLaden.dblBruttoEuro = CDbl(entity.Reader("dblBruttoEuro"))
                        End If
                        If entity.Reader.IsDBNull(42) = False Then
                            DatensatzLaden.dblProtoDM = CDbl(entity.Reader("dblProtoDM"))
                        End If
                        If entity.Reader.IsDBNull(43) = False Then
                            DatensatzLaden.dblPortoEuro = CDbl(entity.Reader("dblPortoEuro"))
                        End If
                        If entity.Reader.IsDBNull(44) = False Then
                            DatensatzLaden.dblDruckNetto = CDbl(entity.Reader("dblDruckNetto"))
                        End If
                        If entity.Reader.IsDBNull(45) = False Then
                            DatensatzLaden.dblDruckBrutto = CDbl(entity.Reader("dblDruckBrutto"))
                        End If
                        If entity.Reader.IsDBNull(46) = False Then
                            DatensatzLaden.MwSt = entity.Reader("MwSt").ToString
                        End If
                        If entity.Reader.IsDBNull(47) = False Then
                            DatensatzLaden.Mandant = entity.Reader("Mandant").ToString
                        End If
                        If entity.Reader.IsDBNull(48) = False Then
                            DatensatzLaden.ProtoFreiDM = entity.Reader("ProtoFreiDM").ToString
                        End If
                        If entity.Reader.IsDBNull(49) = False Then
                            DatensatzLaden.ProtoFreiEuro = entity.Reader("ProtoFreiEuro").ToString
                        End If
                        If entity.Reader.IsDBNull(50) = False Then
                            DatensatzLaden.LieferantProtoDM = entity.Reader("LieferantProtoDM").ToString
                        End If
                        If entity.Reader.IsDBNull(51) = False Then
                            DatensatzLaden.LieferantProtoEuro = entity.Reader("LieferantProtoEuro").ToString
                        End If
                        If entity.Reader.IsDBNull(52) = False Then
                            DatensatzLaden.Kundennummer = entity.Reader("Kundennummer").ToString
                        End If
                        If entity.Reader.IsDBNull(53) = False Then
                            DatensatzLaden.Lieferantenrabatt = entity.Reader("Lieferantenrabatt").ToString
                        End If
                        If entity.Reader.IsDBNull(54) = False Then
                            DatensatzLaden.LieferantenEMail = entity.Reader("LieferantenEMail").ToString
                        End If
                        If entity.Reader.IsDBNull(55) = False Then
                            DatensatzLaden.WunschTermin = entity.Reader("WunschTermin").ToString
                        End If
                        If entity.Reader.IsDBNull(56) = False Then
                            DatensatzLaden.TelefaxAnwahlString = entity.Reader("TelefaxAnwahlString").ToString
                        End If
                        If entity.Reader.IsDBNull(57) = False Then
                            DatensatzLaden.Zusatz = entity.Reader("Zusatz").ToString
                        End If
                        If entity.Reader.IsDBNull(58) = False Then
                            ' LK_Netto through Kurs, ordinals 58 to 62, are Doubles read with
                            ' CDbl. Each is independent; nothing here recomputes any of them from
                            ' the others.
                            DatensatzLaden.LK_Netto = CDbl(entity.Reader("LK_Netto"))
                        End If
                        If entity.Reader.IsDBNull(59) = False Then
                            DatensatzLaden.LK_Brutto = CDbl(entity.Reader("LK_Brutto"))
                        End If
                        If entity.Reader.IsDBNull(60) = False Then
                            DatensatzLaden.LK_Porto = CDbl(entity.Reader("LK_Porto"))
                        End If
                        If entity.Reader.IsDBNull(61) = False Then
                            DatensatzLaden.LK_MwSt = CDbl(entity.Reader("LK_MwSt"))
                        End If
                        If entity.Reader.IsDBNull(62) = False Then
                            DatensatzLaden.Kurs = CDbl(entity.Reader("Kurs"))
                        End If
                        If entity.Reader.IsDBNull(63) = False Then
                            DatensatzLaden.Projektnummer = entity.Reader("Projektnummer").ToString
                        End If
                        If entity.Reader.IsDBNull(64) = False Then
                            DatensatzLaden.Sprache = entity.Reader("Sprache").ToString
                        End If
                        If entity.Reader.IsDBNull(65) = False Then
                            ' Ordinals 65 to 69 are Longs converted with CLng, which rounds half
                            ' to even if the column holds a fraction.
                            DatensatzLaden.DruckLogo = CLng(entity.Reader("DruckLogo"))
                        End If
                        If entity.Reader.IsDBNull(66) = False Then
                            DatensatzLaden.WasDrucken = CLng(entity.Reader("WasDrucken"))
                        End If
                        If entity.Reader.IsDBNull(67) = False Then
                            DatensatzLaden.DruckenMandant = CLng(entity.Reader("DruckenMandant"))
                        End If
                        If entity.Reader.IsDBNull(68) = False Then
                            DatensatzLaden.LiefAdr = CLng(entity.Reader("LiefAdr"))
                        End If
                        If entity.Reader.IsDBNull(69) = False Then
                            DatensatzLaden.RechAdr = CLng(entity.Reader("RechAdr"))
                        End If
                        If entity.Reader.IsDBNull(70) = False Then
                            DatensatzLaden.ProjektBeschreibung = entity.Reader("ProjektBeschreibung").ToString
                        End If
                        If entity.Reader.IsDBNull(71) = False Then
                            ' Ordinal 71. The column named User is read like any other text
                            ' column.
                            DatensatzLaden.User = entity.Reader("User").ToString
                        End If
                        If entity.Reader.IsDBNull(72) = False Then
                            DatensatzLaden.UserEMail = entity.Reader("UserEMail").ToString
                        End If
                        If entity.Reader.IsDBNull(73) = False Then
                            DatensatzLaden.UserZeichen = entity.Reader("UserZeichen").ToString
                        End If
                        If entity.Reader.IsDBNull(74) = False Then
                            DatensatzLaden.UserTelefon = entity.Reader("UserTelefon").ToString
                        End If
                        If entity.Reader.IsDBNull(75) = False Then
                            DatensatzLaden.UserTelefax = entity.Reader("UserTelefax").ToString
                        End If
                        If entity.Reader.IsDBNull(76) = False Then
                            DatensatzLaden.UserMobil = entity.Reader("UserMobil").ToString
                        End If
                        If entity.Reader.IsDBNull(77) = False Then
                            DatensatzLaden.UserTitel = entity.Reader("UserTitel").ToString
                        End If
                        If entity.Reader.IsDBNull(78) = False Then
                            DatensatzLaden.Zahlungsbedingungen = entity.Reader("Zahlungsbedingungen").ToString
                        End If
                        If entity.Reader.IsDBNull(79) = False Then
                            DatensatzLaden.Lieferart = entity.Reader("Lieferart").ToString
                        End If
                        If entity.Reader.IsDBNull(80) = False Then
                            DatensatzLaden.Liefertermin = entity.Reader("Liefertermin").ToString
                        End If
                        If entity.Reader.IsDBNull(81) = False Then
                            DatensatzLaden.Sonstiges1 = entity.Reader("Sonstiges1").ToString
                        End If
                        If entity.Reader.IsDBNull(82) = False Then
                            DatensatzLaden.Sonstiges2 = entity.Reader("Sonstiges2").ToString
                        End If
                        If entity.Reader.IsDBNull(83) = False Then
                            DatensatzLaden.Sonstiges3 = entity.Reader("Sonstiges3").ToString
                        End If
                        If entity.Reader.IsDBNull(84) = False Then
                            DatensatzLaden.InBearbeitung = CLng(entity.Reader("InBearbeitung"))
                        End If
                        If entity.Reader.IsDBNull(85) = False Then
                            DatensatzLaden.AuftragNo = CLng(entity.Reader("AuftragNo"))
                        End If
                        If entity.Reader.IsDBNull(86) = False Then
                            DatensatzLaden.IRT = entity.Reader("IRT").ToString
                        End If
                        If entity.Reader.IsDBNull(87) = False Then
                            DatensatzLaden.EMCD = entity.Reader("EMCD").ToString
                        End If
                        If entity.Reader.IsDBNull(88) = False Then
                            DatensatzLaden.Rechnungsnummer = entity.Reader("Rechnungsnummer").ToString
                        End If
                        If entity.Reader.IsDBNull(89) = False Then
                            DatensatzLaden.Lieferscheinnummer = entity.Reader("Lieferscheinnummer").ToString
                        End If
                        If entity.Reader.IsDBNull(90) = False Then
                            ' The four dates at ordinals 90 to 93 are each read only when not
                            ' NULL. Otherwise they keep DateTime.MinValue.
                            DatensatzLaden.Lieferscheindatum = entity.Reader.GetDateTime("Lieferscheindatum")
                        End If
                        If entity.Reader.IsDBNull(91) = False Then
                            DatensatzLaden.dateWunschTermin = entity.Reader.GetDateTime("dateWunschTermin")
                        End If
                        If entity.Reader.IsDBNull(92) = False Then
                            DatensatzLaden.RechnungBezahltAm = entity.Reader.GetDateTime("RechnungBezahltAm")
                        End If
                        If entity.Reader.IsDBNull(93) = False Then
                            DatensatzLaden.RechnungEingegangenAm = entity.Reader.GetDateTime("RechnungEingegangenAm")
                        End If
                        If entity.Reader.IsDBNull(94) = False Then
                            ' Ordinals 94 and 95 are Integers converted with CInt. Ordinal 96,
                            ' LStatus, is a Long converted with CLng.
                            DatensatzLaden.TEMPSuchen = CInt(entity.Reader("TEMPSuchen"))
                        End If
                        If entity.Reader.IsDBNull(95) = False Then
                            DatensatzLaden.DruckSelektion = CInt(entity.Reader("DruckSelektion"))
                        End If
                        If entity.Reader.IsDBNull(96) = False Then
                            DatensatzLaden.LStatus = CLng(entity.Reader("LStatus"))
                        End If
                        If entity.Reader.IsDBNull(97) = False Then
                            DatensatzLaden.KommissionsNo = entity.Reader("KommissionsNo").ToString
                        End If
                        If entity.Reader.IsDBNull(98) = False Then
                            DatensatzLaden.ABeingetroffen = CInt(entity.Reader("ABeingetroffen"))
                        End If
                        If entity.Reader.IsDBNull(99) = False Then
                            DatensatzLaden.Druckdatum = entity.Reader.GetDateTime("Druckdatum")
                        End If
                        If entity.Reader.IsDBNull(100) = False Then
                            DatensatzLaden.ABTermin = entity.Reader.GetDateTime("ABTermin")
                        End If
                        If entity.Reader.IsDBNull(101) = False Then
                            DatensatzLaden.Lieferbedingungen = entity.Reader("Lieferbedingungen").ToString
                        End If
                        If entity.Reader.IsDBNull(102) = False Then
                            DatensatzLaden.VorText = entity.Reader("VorText").ToString
                        End If
                        If entity.Reader.IsDBNull(103) = False Then
                            DatensatzLaden.NachText = entity.Reader("NachText").ToString
                        End If
                        If entity.Reader.IsDBNull(104) = False Then
                            DatensatzLaden.Status = CLng(entity.Reader("Status"))
                        End If
                        If entity.Reader.IsDBNull(105) = False Then
                            ' TStamp at ordinal 105 is loaded here, although Update never writes
                            ' it back.
                            DatensatzLaden.TStamp = entity.Reader.GetDateTime("TStamp")
                        End If
                        If entity.Reader.IsDBNull(106) = False Then
                            DatensatzLaden.AbrufBestellungJN = CInt(entity.Reader("AbrufBestellungJN"))
                        End If
                        If entity.Reader.IsDBNull(107) = False Then
                            DatensatzLaden.QuellBestellnummer = CLng(entity.Reader("QuellBestellnummer"))
                        End If
                        If entity.Reader.IsDBNull(108) = False Then
                            DatensatzLaden.BestellNrLieferant = entity.Reader("BestellNrLieferant").ToString
                        End If
                        If entity.Reader.IsDBNull(109) = False Then
                            DatensatzLaden.BestellStatusLieferant = entity.Reader("BestellStatusLieferant").ToString
                        End If
                        If entity.Reader.IsDBNull(110) = False Then
                            ' Ordinals 110 to 112 are Doubles even though two of the names count
                            ' days, so a stored 30 arrives as 30.0.
                            DatensatzLaden.dblSkontoTage = CDbl(entity.Reader("dblSkontoTage"))
                        End If
                        If entity.Reader.IsDBNull(111) = False Then
                            DatensatzLaden.dblSkontoProzent = CDbl(entity.Reader("dblSkontoProzent"))
                        End If
                        If entity.Reader.IsDBNull(112) = False Then
                            DatensatzLaden.dblNettoTage = CDbl(entity.Reader("dblNettoTage"))
                        End If
                        If entity.Reader.IsDBNull(113) = False Then
                            DatensatzLaden.NebenkostenEUR = entity.Reader("NebenkostenEUR").ToString
                        End If
                        If entity.Reader.IsDBNull(114) = False Then
                            DatensatzLaden.ASPNummer = CLng(entity.Reader("ASPNummer"))
                        End If
                        If entity.Reader.IsDBNull(115) = False Then
                            DatensatzLaden.ABNummer = entity.Reader("ABNummer").ToString
                        End If
                        If entity.Reader.IsDBNull(116) = False Then
                            ' MwSt1 to MwSt3, ordinals 116 to 118, are three separate Double
                            ' columns read with CDbl.
                            DatensatzLaden.MwSt1 = CDbl(entity.Reader("MwSt1"))
                        End If
                        If entity.Reader.IsDBNull(117) = False Then
                            DatensatzLaden.MwSt2 = CDbl(entity.Reader("MwSt2"))
                        End If
                        If entity.Reader.IsDBNull(118) = False Then
                            DatensatzLaden.MwSt3 = CDbl(entity.Reader("MwSt3"))
                        End If
                        If entity.Reader.IsDBNull(119) = False Then
                            DatensatzLaden.Anlieferwoche = entity.Reader("Anlieferwoche").ToString
                        End If
                        If entity.Reader.IsDBNull(120) = False Then
                            DatensatzLaden.Verkehrszweig = entity.Reader("Verkehrszweig").ToString
                        End If
                        If entity.Reader.IsDBNull(121) = False Then
                            DatensatzLaden.BestaetigterLieferTermin = entity.Reader.GetDateTime("BestaetigterLieferTermin")
                        End If
                        If entity.Reader.IsDBNull(122) = False Then
                            DatensatzLaden.ABInhaltlichIO = CInt(entity.Reader("ABInhaltlichIO"))
                        End If
                        If entity.Reader.IsDBNull(123) = False Then
                            ' Ordinal 123 is the last one read. Table columns beyond it are
                            ' ignored by this branch, while a result with fewer columns makes
                            ' IsDBNull(123) throw.
                            DatensatzLaden.TempJN = CInt(entity.Reader("TempJN"))
                        End If
                    Else
                        ' The field-list branch goes through the names in the caller's order. Each
                        ' known name is located with GetOrdinal, so its position in the SELECT
                        ' does not matter. A duplicated name simply assigns the same value twice.
                        ' Names without a matching Case are ignored.
                        For Each sFeld As String In aFelder

                            ' Select Case compares the whole trimmed string, not a prefix. So
                            ' "LIEFERANT" does not trigger "LIEFERANTMATCHCODE" or the other
                            ' Lieferant... cases, and "NUMMER" does not trigger "BESTELLNUMMER".
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal gives the column's index in this result for the
                                    ' null check, and the value is then fetched again by name. An
                                    ' alias such as "Nummer AS n" never gets here, because the
                                    ' trimmed text "NUMMER AS N" matches no Case.
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Nummer")) = False Then
                                        DatensatzLaden.Nummer = CLng(entity.Reader("Nummer"))
                                    End If
                                Case "BESTELLNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Bestellnummer")) = False Then
                                        DatensatzLaden.Bestellnummer = entity.Reader("Bestellnummer").ToString
                                    End If
                                Case "LIEFERANTENNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferantennummer")) = False Then
                                        DatensatzLaden.Lieferantennummer = CLng(entity.Reader("Lieferantennummer"))
                                    End If
                                Case "LIEFERANT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferant")) = False Then
                                        DatensatzLaden.Lieferant = entity.Reader("Lieferant").ToString
                                    End If
                                Case "LIEFERANTMATCHCODE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantMatchCode")) = False Then
                                        DatensatzLaden.LieferantMatchCode = entity.Reader("LieferantMatchCode").ToString
                                    End If
                                Case "LIEFERANTANSCHRIFT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantAnschrift")) = False Then
                                        DatensatzLaden.LieferantAnschrift = entity.Reader("LieferantAnschrift").ToString
                                    End If
                                Case "LIEFERANTASP"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantASP")) = False Then
                                        DatensatzLaden.LieferantASP = entity.Reader("LieferantASP").ToString
                                    End If
                                Case "LIEFERANTASPANREDE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantASPAnrede")) = False Then
                                        DatensatzLaden.LieferantASPAnrede = entity.Reader("LieferantASPAnrede").ToString
                                    End If
                                Case "LIEFERANTTELEFON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantTelefon")) = False Then
                                        DatensatzLaden.LieferantTelefon = entity.Reader("LieferantTelefon").ToString
                                    End If
                                Case "LIEFERANTTELEFAX"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantTelefax")) = False Then
                                        DatensatzLaden.LieferantTelefax = entity.Reader("LieferantTelefax").ToString
                                    End If
                                Case "ANGELIEFERTJN"
                                    ' The same Integer conversion as in the positional branch,
                                    ' with the same overflow behaviour. A column not in sFelder
                                    ' never reaches this Case, so AngeliefertJN stays 0.
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AngeliefertJN")) = False Then
                                        DatensatzLaden.AngeliefertJN = CInt(entity.Reader("AngeliefertJN"))
                                    End If
                                Case "ANGESCHLOSSENJN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AngeschlossenJN")) = False Then
                                        DatensatzLaden.AngeschlossenJN = CInt(entity.Reader("AngeschlossenJN"))
                                    End If
                                Case "INKASSEUEBERNOMMENJN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("InKasseUebernommenJN")) = False Then
                                        DatensatzLaden.InKasseUebernommenJN = CInt(entity.Reader("InKasseUebernommenJN"))
                                    End If
                                Case "BESTELLTJN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestelltJN")) = False Then
                                        DatensatzLaden.BestelltJN = CInt(entity.Reader("BestelltJN"))
                                    End If
                                Case "BESTELLUNGGEDRUCKTAM"
                                    ' Date columns use GetDateTime by name here too. A NULL value
                                    ' or a field left out of the list both leave
                                    ' DateTime.MinValue.
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestellungGedrucktAm")) = False Then
                                        DatensatzLaden.BestellungGedrucktAm = entity.Reader.GetDateTime("BestellungGedrucktAm")
                                    End If
                                Case "BESTELLUNGGEDRUCKTVON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestellungGedrucktVon")) = False Then
                                        DatensatzLaden.BestellungGedrucktVon = entity.Reader("BestellungGedrucktVon").ToString
                                    End If
                                Case "ANGELEGTAM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AngelegtAm")) = False Then
                                        DatensatzLaden.AngelegtAm = entity.Reader.GetDateTime("AngelegtAm")
                                    End If
                                Case "ANGELEGTVON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AngelegtVon")) = False Then
                                        DatensatzLaden.AngelegtVon = entity.Reader("AngelegtVon").ToString
                                    End If
                                Case "GEAENDERTAM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("GeaendertAm")) = False Then
                                        DatensatzLaden.GeaendertAm = entity.Reader.GetDateTime("GeaendertAm")
                                    End If
                                Case "GEAENDERTVON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("GeaendertVon")) = False Then
                                        DatensatzLaden.GeaendertVon = entity.Reader("GeaendertVon").ToString
                                    End If
                                Case "BEZAHLTAM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BezahltAm")) = False Then
                                        DatensatzLaden.BezahltAm = entity.Reader.GetDateTime("BezahltAm")
                                    End If
                                Case "BEZAHLTVON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BezahltVon")) = False Then
                                        DatensatzLaden.BezahltVon = entity.Reader("BezahltVon").ToString
                                    End If
                                Case "BESCHREIBUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Beschreibung")) = False Then
                                        DatensatzLaden.Beschreibung = entity.Reader("Beschreibung").ToString
                                    End If
                                Case "BEMERKUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Bemerkung")) = False Then
                                        DatensatzLaden.Bemerkung = entity.Reader("Bemerkung").ToString
                                    End If
                                Case "BEZAHLUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Bezahlung")) = False Then
                                        DatensatzLaden.Bezahlung = entity.Reader("Bezahlung").ToString
                                    End If
                                ' ToUpper turns the ä of Währung into Ä, so this label needs the
                                ' uppercase umlaut to match.
                                Case "WÄHRUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Währung")) = False Then
                                        DatensatzLaden.Währung = entity.Reader("Währung").ToString
                                    End If
                                Case "RECHNUNGSANSCHRIFT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Rechnungsanschrift")) = False Then
                                        DatensatzLaden.Rechnungsanschrift = entity.Reader("Rechnungsanschrift").ToString
                                    End If
                                Case "LIEFERANSCHRIFT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferanschrift")) = False Then
                                        DatensatzLaden.Lieferanschrift = entity.Reader("Lieferanschrift").ToString
                                    End If
                                Case "NETTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("NettoDM")) = False Then
                                        DatensatzLaden.NettoDM = entity.Reader("NettoDM").ToString
                                    End If
                                Case "NETTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("NettoEuro")) = False Then
                                        DatensatzLaden.NettoEuro = entity.Reader("NettoEuro").ToString
                                    End If
                                Case "BRUTTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BruttoDM")) = False Then
                                        DatensatzLaden.BruttoDM = entity.Reader("BruttoDM").ToString
                                    End If
                                Case "BRUTTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BruttoEuro")) = False Then
                                        DatensatzLaden.BruttoEuro = entity.Reader("BruttoEuro").ToString
                                    End If
                                Case "PROTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ProtoDM")) = False Then
                                        DatensatzLaden.ProtoDM = entity.Reader("ProtoDM").ToString
                                    End If
                                Case "PORTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("PortoEuro")) = False Then
                                        DatensatzLaden.PortoEuro = entity.Reader("PortoEuro").ToString
                                    End If
                                Case "DRUCKNETTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckNetto")) = False Then
                                        DatensatzLaden.DruckNetto = entity.Reader("DruckNetto").ToString
                                    End If
                                Case "DRUCKBRUTTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckBrutto")) = False Then
                                        DatensatzLaden.DruckBrutto = entity.Reader("DruckBrutto").ToString
                                    End If
                                Case "DRUCKPROTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckProto")) = False Then
                                        DatensatzLaden.DruckProto = entity.Reader("DruckProto").ToString
                                    End If
                                Case "DRUCKMWST"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckMwSt")) = False Then
                                        DatensatzLaden.DruckMwSt = entity.Reader("DruckMwSt").ToString
                                    End If
                                ' Each dbl... label is the uppercase form of a mixed-case property
                                ' name, for example dblNettoDM becomes DBLNETTODM. A new Double
                                ' column needs its label spelled the same way.
                                Case "DBLNETTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblNettoDM")) = False Then
                                        DatensatzLaden.dblNettoDM = CDbl(entity.Reader("dblNettoDM"))
                                    End If
                                Case "DBLNETTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblNettoEuro")) = False Then
                                        DatensatzLaden.dblNettoEuro = CDbl(entity.Reader("dblNettoEuro"))
                                    End If
                                Case "DBLBRUTTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblBruttoDM")) = False Then
                                        DatensatzLaden.dblBruttoDM = CDbl(entity.Reader("dblBruttoDM"))
                                    End If
                                Case "DBLBRUTTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblBruttoEuro")) = False Then
                                        DatensatzLaden.dblBruttoEuro = CDbl(entity.Reader("dblBruttoEuro"))
                                    End If
                                Case "DBLPROTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblProtoDM")) = False Then
                                        DatensatzLaden.dblProtoDM = CDbl(entity.Reader("dblProtoDM"))
                                    End If
                                Case "DBLPORTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblPortoEuro")) = False Then
                                        DatensatzLaden.dblPortoEuro = CDbl(entity.Reader("dblPortoEuro"))
                                    End If
                                Case "DBLDRUCKNETTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblDruckNetto")) = False Then
                                        DatensatzLaden.dblDruckNetto = CDbl(entity.Reader("dblDruckNetto"))
                                    End If
                                Case "DBLDRUCKBRUTTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblDruckBrutto")) = False Then
                                        DatensatzLaden.dblDruckBrutto = CDbl(entity.Reader("dblDruckBrutto"))
                                    End If
                                Case "MWST"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("MwSt")) = False Then
                                        DatensatzLaden.MwSt = entity.Reader("MwSt").ToString
                                    End If
                                Case "MANDANT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Mandant")) = False Then
                                        DatensatzLaden.Mandant = entity.Reader("Mandant").ToString
                                    End If
                                Case "PROTOFREIDM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ProtoFreiDM")) = False Then
                                        DatensatzLaden.ProtoFreiDM = entity.Reader("ProtoFreiDM").ToString
                                    End If
                                Case "PROTOFREIEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ProtoFreiEuro")) = False Then
                                        DatensatzLaden.ProtoFreiEuro = entity.Reader("ProtoFreiEuro").ToString
                                    End If
                                Case "LIEFERANTPROTODM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantProtoDM")) = False Then
                                        DatensatzLaden.LieferantProtoDM = entity.Reader("LieferantProtoDM").ToString
                                    End If
                                Case "LIEFERANTPROTOEURO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantProtoEuro")) = False Then
                                        DatensatzLaden.LieferantProtoEuro = entity.Reader("LieferantProtoEuro").ToString
                                    End If
                                Case "KUNDENNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Kundennummer")) = False Then
                                        DatensatzLaden.Kundennummer = entity.Reader("Kundennummer").ToString
                                    End If
                                Case "LIEFERANTENRABATT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferantenrabatt")) = False Then
                                        DatensatzLaden.Lieferantenrabatt = entity.Reader("Lieferantenrabatt").ToString
                                    End If
                                Case "LIEFERANTENEMAIL"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LieferantenEMail")) = False Then
                                        DatensatzLaden.LieferantenEMail = entity.Reader("LieferantenEMail").ToString
                                    End If
                                Case "WUNSCHTERMIN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("WunschTermin")) = False Then
                                        DatensatzLaden.WunschTermin = entity.Reader("WunschTermin").ToString
                                    End If
                                Case "TELEFAXANWAHLSTRING"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("TelefaxAnwahlString")) = False Then
                                        DatensatzLaden.TelefaxAnwahlString = entity.Reader("TelefaxAnwahlString").ToString
                                    End If
                                Case "ZUSATZ"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Zusatz")) = False Then
                                        DatensatzLaden.Zusatz = entity.Reader("Zusatz").ToString
                                    End If
                                ' The underscore survives ToUpper, so LK_Netto in sFelder matches
                                ' LK_NETTO here.
                                Case "LK_NETTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LK_Netto")) = False Then
                                        DatensatzLaden.LK_Netto = CDbl(entity.Reader("LK_Netto"))
                                    End If
                                Case "LK_BRUTTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LK_Brutto")) = False Then
                                        DatensatzLaden.LK_Brutto = CDbl(entity.Reader("LK_Brutto"))
                                    End If
                                Case "LK_PORTO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LK_Porto")) = False Then
                                        DatensatzLaden.LK_Porto = CDbl(entity.Reader("LK_Porto"))
                                    End If
                                Case "LK_MWST"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LK_MwSt")) = False Then
                                        DatensatzLaden.LK_MwSt = CDbl(entity.Reader("LK_MwSt"))
                                    End If
                                Case "KURS"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Kurs")) = False Then
                                        DatensatzLaden.Kurs = CDbl(entity.Reader("Kurs"))
                                    End If
                                Case "PROJEKTNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Projektnummer")) = False Then
                                        DatensatzLaden.Projektnummer = entity.Reader("Projektnummer").ToString
                                    End If
                                Case "SPRACHE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Sprache")) = False Then
                                        DatensatzLaden.Sprache = entity.Reader("Sprache").ToString
                                    End If
                                ' The Long columns in this branch use CLng, just as in the
                                ' positional branch.
                                Case "DRUCKLOGO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckLogo")) = False Then
                                        DatensatzLaden.DruckLogo = CLng(entity.Reader("DruckLogo"))
                                    End If
                                Case "WASDRUCKEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("WasDrucken")) = False Then
                                        DatensatzLaden.WasDrucken = CLng(entity.Reader("WasDrucken"))
                                    End If
                                Case "DRUCKENMANDANT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckenMandant")) = False Then
                                        DatensatzLaden.DruckenMandant = CLng(entity.Reader("DruckenMandant"))
                                    End If
                                Case "LIEFADR"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LiefAdr")) = False Then
                                        DatensatzLaden.LiefAdr = CLng(entity.Reader("LiefAdr"))
                                    End If
                                Case "RECHADR"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("RechAdr")) = False Then
                                        DatensatzLaden.RechAdr = CLng(entity.Reader("RechAdr"))
                                    End If
                                Case "PROJEKTBESCHREIBUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ProjektBeschreibung")) = False Then
                                        DatensatzLaden.ProjektBeschreibung = entity.Reader("ProjektBeschreibung").ToString
                                    End If
                                ' Matches only a field named exactly User. UserEMail and the other
                                ' User... fields have their own labels below.
                                Case "USER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("User")) = False Then
                                        DatensatzLaden.User = entity.Reader("User").ToString
                                    End If
                                Case "USEREMAIL"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserEMail")) = False Then
                                        DatensatzLaden.UserEMail = entity.Reader("UserEMail").ToString
                                    End If
                                Case "USERZEICHEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserZeichen")) = False Then
                                        DatensatzLaden.UserZeichen = entity.Reader("UserZeichen").ToString
                                    End If
                                Case "USERTELEFON"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserTelefon")) = False Then
                                        DatensatzLaden.UserTelefon = entity.Reader("UserTelefon").ToString
                                    End If
                                Case "USERTELEFAX"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserTelefax")) = False Then
                                        DatensatzLaden.UserTelefax = entity.Reader("UserTelefax").ToString
                                    End If
                                Case "USERMOBIL"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserMobil")) = False Then
                                        DatensatzLaden.UserMobil = entity.Reader("UserMobil").ToString
                                    End If
                                Case "USERTITEL"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("UserTitel")) = False Then
                                        DatensatzLaden.UserTitel = entity.Reader("UserTitel").ToString
                                    End If
                                Case "ZAHLUNGSBEDINGUNGEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Zahlungsbedingungen")) = False Then
                                        DatensatzLaden.Zahlungsbedingungen = entity.Reader("Zahlungsbedingungen").ToString
                                    End If
                                Case "LIEFERART"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferart")) = False Then
                                        DatensatzLaden.Lieferart = entity.Reader("Lieferart").ToString
                                    End If
                                Case "LIEFERTERMIN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Liefertermin")) = False Then
                                        DatensatzLaden.Liefertermin = entity.Reader("Liefertermin").ToString
                                    End If
                                Case "SONSTIGES1"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Sonstiges1")) = False Then
                                        DatensatzLaden.Sonstiges1 = entity.Reader("Sonstiges1").ToString
                                    End If
                                Case "SONSTIGES2"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Sonstiges2")) = False Then
                                        DatensatzLaden.Sonstiges2 = entity.Reader("Sonstiges2").ToString
                                    End If
                                Case "SONSTIGES3"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Sonstiges3")) = False Then
                                        DatensatzLaden.Sonstiges3 = entity.Reader("Sonstiges3").ToString
                                    End If
                                Case "INBEARBEITUNG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("InBearbeitung")) = False Then
                                        DatensatzLaden.InBearbeitung = CLng(entity.Reader("InBearbeitung"))
                                    End If
                                Case "AUFTRAGNO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AuftragNo")) = False Then
                                        DatensatzLaden.AuftragNo = CLng(entity.Reader("AuftragNo"))
                                    End If
                                Case "IRT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("IRT")) = False Then
                                        DatensatzLaden.IRT = entity.Reader("IRT").ToString
                                    End If
                                Case "EMCD"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("EMCD")) = False Then
                                        DatensatzLaden.EMCD = entity.Reader("EMCD").ToString
                                    End If
                                Case "RECHNUNGSNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Rechnungsnummer")) = False Then
                                        DatensatzLaden.Rechnungsnummer = entity.Reader("Rechnungsnummer").ToString
                                    End If
                                Case "LIEFERSCHEINNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferscheinnummer")) = False Then
                                        DatensatzLaden.Lieferscheinnummer = entity.Reader("Lieferscheinnummer").ToString
                                    End If
                                Case "LIEFERSCHEINDATUM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferscheindatum")) = False Then
                                        DatensatzLaden.Lieferscheindatum = entity.Reader.GetDateTime("Lieferscheindatum")
                                    End If
                                ' DATEWUNSCHTERMIN loads the DateTime column, while WUNSCHTERMIN
                                ' above loads the separate text column. Asking for one does not
                                ' fill the other.
                                Case "DATEWUNSCHTERMIN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dateWunschTermin")) = False Then
                                        DatensatzLaden.dateWunschTermin = entity.Reader.GetDateTime("dateWunschTermin")
                                    End If
                                Case "RECHNUNGBEZAHLTAM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("RechnungBezahltAm")) = False Then
                                        DatensatzLaden.RechnungBezahltAm = entity.Reader.GetDateTime("RechnungBezahltAm")
                                    End If
                                Case "RECHNUNGEINGEGANGENAM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("RechnungEingegangenAm")) = False Then
                                        DatensatzLaden.RechnungEingegangenAm = entity.Reader.GetDateTime("RechnungEingegangenAm")
                                    End If
                                Case "TEMPSUCHEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("TEMPSuchen")) = False Then
                                        DatensatzLaden.TEMPSuchen = CInt(entity.Reader("TEMPSuchen"))
                                    End If
                                Case "DRUCKSELEKTION"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("DruckSelektion")) = False Then
                                        DatensatzLaden.DruckSelektion = CInt(entity.Reader("DruckSelektion"))
                                    End If
                                Case "LSTATUS"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("LStatus")) = False Then
                                        DatensatzLaden.LStatus = CLng(entity.Reader("LStatus"))
                                    End If
                                Case "KOMMISSIONSNO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("KommissionsNo")) = False Then
                                        DatensatzLaden.KommissionsNo = entity.Reader("KommissionsNo").ToString
                                    End If
                                Case "ABEINGETROFFEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ABeingetroffen")) = False Then
                                        DatensatzLaden.ABeingetroffen = CInt(entity.Reader("ABeingetroffen"))
                                    End If
                                Case "DRUCKDATUM"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Druckdatum")) = False Then
                                        DatensatzLaden.Druckdatum = entity.Reader.GetDateTime("Druckdatum")
                                    End If
                                Case "ABTERMIN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ABTermin")) = False Then
                                        DatensatzLaden.ABTermin = entity.Reader.GetDateTime("ABTermin")
                                    End If
                                Case "LIEFERBEDINGUNGEN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Lieferbedingungen")) = False Then
                                        DatensatzLaden.Lieferbedingungen = entity.Reader("Lieferbedingungen").ToString
                                    End If
                                Case "VORTEXT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("VorText")) = False Then
                                        DatensatzLaden.VorText = entity.Reader("VorText").ToString
                                    End If
                                Case "NACHTEXT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("NachText")) = False Then
                                        DatensatzLaden.NachText = entity.Reader("NachText").ToString
                                    End If
                                Case "STATUS"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Status")) = False Then
                                        DatensatzLaden.Status = CLng(entity.Reader("Status"))
                                    End If
                                ' TStamp can be requested by name like any column, though Update
                                ' never writes it.
                                Case "TSTAMP"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("TStamp")) = False Then
                                        DatensatzLaden.TStamp = entity.Reader.GetDateTime("TStamp")
                                    End If
                                Case "ABRUFBESTELLUNGJN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("AbrufBestellungJN")) = False Then
                                        DatensatzLaden.AbrufBestellungJN = CInt(entity.Reader("AbrufBestellungJN"))
                                    End If
                                Case "QUELLBESTELLNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("QuellBestellnummer")) = False Then
                                        DatensatzLaden.QuellBestellnummer = CLng(entity.Reader("QuellBestellnummer"))
                                    End If
                                Case "BESTELLNRLIEFERANT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestellNrLieferant")) = False Then
                                        DatensatzLaden.BestellNrLieferant = entity.Reader("BestellNrLieferant").ToString
                                    End If
                                Case "BESTELLSTATUSLIEFERANT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestellStatusLieferant")) = False Then
                                        DatensatzLaden.BestellStatusLieferant = entity.Reader("BestellStatusLieferant").ToString
                                    End If
                                Case "DBLSKONTOTAGE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblSkontoTage")) = False Then
                                        DatensatzLaden.dblSkontoTage = CDbl(entity.Reader("dblSkontoTage"))
                                    End If
                                Case "DBLSKONTOPROZENT"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblSkontoProzent")) = False Then
                                        DatensatzLaden.dblSkontoProzent = CDbl(entity.Reader("dblSkontoProzent"))
                                    End If
                                Case "DBLNETTOTAGE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("dblNettoTage")) = False Then
                                        DatensatzLaden.dblNettoTage = CDbl(entity.Reader("dblNettoTage"))
                                    End If
                                Case "NEBENKOSTENEUR"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("NebenkostenEUR")) = False Then
                                        DatensatzLaden.NebenkostenEUR = entity.Reader("NebenkostenEUR").ToString
                                    End If
                                Case "ASPNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ASPNummer")) = False Then
                                        DatensatzLaden.ASPNummer = CLng(entity.Reader("ASPNummer"))
                                    End If
                                Case "ABNUMMER"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ABNummer")) = False Then
                                        DatensatzLaden.ABNummer = entity.Reader("ABNummer").ToString
                                    End If
                                ' The digit is part of the label, so MWST1 matches only MwSt1.
                                ' MWST by itself selects the text column.
                                Case "MWST1"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("MwSt1")) = False Then
                                        DatensatzLaden.MwSt1 = CDbl(entity.Reader("MwSt1"))
                                    End If
                                Case "MWST2"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("MwSt2")) = False Then
                                        DatensatzLaden.MwSt2 = CDbl(entity.Reader("MwSt2"))
                                    End If
                                Case "MWST3"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("MwSt3")) = False Then
                                        DatensatzLaden.MwSt3 = CDbl(entity.Reader("MwSt3"))
                                    End If
                                Case "ANLIEFERWOCHE"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Anlieferwoche")) = False Then
                                        DatensatzLaden.Anlieferwoche = entity.Reader("Anlieferwoche").ToString
                                    End If
                                Case "VERKEHRSZWEIG"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("Verkehrszweig")) = False Then
                                        DatensatzLaden.Verkehrszweig = entity.Reader("Verkehrszweig").ToString
                                    End If
                                Case "BESTAETIGTERLIEFERTERMIN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("BestaetigterLieferTermin")) = False Then
                                        DatensatzLaden.BestaetigterLieferTermin = entity.Reader.GetDateTime("BestaetigterLieferTermin")
                                    End If
                                Case "ABINHALTLICHIO"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("ABInhaltlichIO")) = False Then
                                        DatensatzLaden.ABInhaltlichIO = CInt(entity.Reader("ABInhaltlichIO"))
                                    End If
                                ' TEMPJN and TEMPSUCHEN are distinct whole-string labels and never
                                ' overlap.
                                Case "TEMPJN"
                                    If entity.Reader.IsDBNull(entity.Reader.GetOrdinal("TempJN")) = False Then
                                        DatensatzLaden.TempJN = CInt(entity.Reader("TempJN"))
                                    End If
                                ' Unknown names, expressions such as COUNT(*), aliased columns and
                                ' a lone "*" all land here. They load nothing and raise no error.
                                Case Else

                            End Select
                        Next
                    End If

                    ' Database is set on every record after its columns are filled, tying each
                    ' object to the Datenbank it was loaded from. Update and Delete still take
                    ' their own Datenbank argument and do not read this property.
                    DatensatzLaden.Database = Datenbank
                    ' A row is added only after all its columns are assigned. A conversion
                    ' exception on any column leaves that row out and stops the whole method, so
                    ' the caller gets an exception, not a partial list.
                    Liste.Add(DatensatzLaden)
                Loop
            End If
        End Using
        ' The returned collection holds only objects created during this call; earlier results are
        ' not reused or merged.
        Return Liste
    End Function

    ''' <summary>
    ''' Prepares a string for use inside a single-quoted SQL literal. Nothing becomes String.Empty,
    ''' and anything else goes through MySqlHelper.EscapeString, which puts a backslash before quote
    ''' and backslash characters. For example, 12'5 becomes 12\'5. The callers in Update add the
    ''' surrounding quotes; the returned text alone is not a literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Writes every column except TStamp for this object's row, choosing INSERT or UPDATE by
    ''' whether a row with the current Nummer exists. INSERT happens only when the row is missing
    ''' and AnlegenWennNeu is True. In every other case an UPDATE keyed on Nummer is sent, which
    ''' changes nothing if the row is missing. The Boolean comes from Convert.ToBoolean on
    ''' ExecuteNonQuery's result: if that result is an affected-row count, 0 gives False and any
    ''' other count gives True.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check runs before any number is assigned, so a new object is checked with
        ' Nummer -1.
        Dim exists As Boolean = Global.altatec.Database.MySql.existsRecord("bestell", "Nummer", Me.Nummer, Datenbank)
        Dim sqlStr As String = String.Empty
        ' And evaluates both operands, unlike AndAlso. Both are plain Booleans already computed,
        ' so the result is the same either way.
        If exists = False And AnlegenWennNeu = True Then

            ' Only the -1 value triggers numbering; any other Nummer, even 0, is inserted as
            ' given. The assignment goes through the property setter and raises
            ' NotifyPropertyChanged before the INSERT is sent. The new number stays on the object
            ' even if the INSERT then fails, so a retry inserts under that same number.
            If Nummer = -1 Then
                ' If(Datenbank, New Database.Database()) uses a freshly constructed Database for
                ' the ZählerID call only when Datenbank is Nothing. existsRecord and
                ' ExecuteNonQuery still receive the original argument.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("bestell")
            End If
            ' The column list and the VALUES list are two separate chains matched only by
            ' position. Text values are wrapped in single quotes around SqlText, dates in quotes
            ' around SqlDatum, Doubles go unquoted through SqlZahl, and Integers and Longs are
            ' concatenated directly. A new column needs an entry at the same position in both
            ' chains with the right quoting. A missing or extra "', '" piece shifts every later
            ' value or breaks the statement.
            sqlStr = "INSERT INTO bestell(" _
              & "Nummer, " _
              & "Bestellnummer, " _
              & "Lieferantennummer, " _
              & "Lieferant, " _
              & "LieferantMatchCode, " _
              & "LieferantAnschrift, " _
              & "LieferantASP, " _
              & "LieferantASPAnrede, " _
              & "LieferantTelefon, " _
              & "LieferantTelefax, " _
              & "AngeliefertJN, " _
              & "AngeschlossenJN, " _
              & "InKasseUebernommenJN, " _
              & "BestelltJN, " _
              & "BestellungGedrucktAm, " _
              & "BestellungGedrucktVon, " _
              & "AngelegtAm, " _
              & "AngelegtVon, " _
              & "GeaendertAm, " _
              & "GeaendertVon, " _
              & "BezahltAm, " _
              & "BezahltVon, " _
              & "Beschreibung, " _
              & "Bemerkung, " _
              & "Bezahlung, " _
              & "Währung, " _
              & "Rechnungsanschrift, " _
              & "Lieferanschrift, " _
              & "NettoDM, " _
              & "NettoEuro, " _
              & "BruttoDM, " _
              & "BruttoEuro, " _
              & "ProtoDM, " _
              & "PortoEuro, " _
              & "DruckNetto, " _
              & "DruckBrutto, " _
              & "DruckProto, " _
              & "DruckMwSt, " _
              & "dblNettoDM, " _
              & "dblNettoEuro, " _
              & "dblBruttoDM, " _
              & "dblBruttoEuro, " _
              & "dblProtoDM, " _
              & "dblPortoEuro, " _
              & "dblDruckNetto, " _
              & "dblDruckBrutto, " _
              & "MwSt, " _
              & "Mandant, " _
              & "ProtoFreiDM, " _
              & "ProtoFreiEuro, " _
              & "LieferantProtoDM, " _
              & "LieferantProtoEuro, " _
              & "Kundennummer, " _
              & "Lieferantenrabatt, " _
              & "LieferantenEMail, " _
              & "WunschTermin, " _
              & "TelefaxAnwahlString, " _
              & "Zusatz, " _
              & "LK_Netto, " _
              & "LK_Brutto, " _
              & "LK_Porto, " _
              & "LK_MwSt, " _
              & "Kurs, " _
              & "Projektnummer, " _
              & "Sprache, " _
              & "DruckLogo, " _
              & "WasDrucken, " _
              & "DruckenMandant, " _
              & "LiefAdr, " _
              & "RechAdr, " _
              & "ProjektBeschreibung, " _
              & "User, " _
              & "UserEMail, " _
              & "UserZeichen, " _
              & "UserTelefon, " _
              & "UserTelefax, " _
              & "UserMobil, " _
              & "UserTitel, " _
              & "Zahlungsbedingungen, " _
              & "Lieferart, " _
              & "Liefertermin, " _
              & "Sonstiges1, " _
              & "Sonstiges2, " _
              & "Sonstiges3, " _
              & "InBearbeitung, " _
              & "AuftragNo, " _
              & "IRT, " _
              & "EMCD, " _
              & "Rechnungsnummer, " _
              & "Lieferscheinnummer, " _
              & "Lieferscheindatum, " _
              & "dateWunschTermin, " _
              & "RechnungBezahltAm, " _
              & "RechnungEingegangenAm, " _
              & "TEMPSuchen, " _
              & "DruckSelektion, " _
              & "LStatus, " _
              & "KommissionsNo, " _
              & "ABeingetroffen, " _
              & "Druckdatum, " _
              & "ABTermin, " _
              & "Lieferbedingungen, " _
              & "VorText, " _
              & "NachText, " _
              & "Status, " _
              & "AbrufBestellungJN, " _
              & "QuellBestellnummer, " _
              & "BestellNrLieferant, " _
              & "BestellStatusLieferant, " _
              & "dblSkontoTage, " _
              & "dblSkontoProzent, " _
              & "dblNettoTage, " _
              & "NebenkostenEUR, " _
              & "ASPNummer, " _
              & "ABNummer, " _
              & "MwSt1, " _
              & "MwSt2, " _
              & "MwSt3, " _
              & "Anlieferwoche, " _
              & "Verkehrszweig, " _
              & "BestaetigterLieferTermin, " _
              & "ABInhaltlichIO, " _
              & "TempJN" _
              & ") VALUES (" _
              & Nummer _
                & ", '" & SqlText(Bestellnummer) _
                & "', " & Lieferantennummer _
                & ", '" & SqlText(Lieferant) _
                & "', '" & SqlText(LieferantMatchCode) _
                & "', '" & SqlText(LieferantAnschrift) _
                & "', '" & SqlText(LieferantASP) _
                & "', '" & SqlText(LieferantASPAnrede) _
                & "', '" & SqlText(LieferantTelefon) _
                & "', '" & SqlText(LieferantTelefax) _
                & "', " & AngeliefertJN _
                & ", " & AngeschlossenJN _
                & ", " & InKasseUebernommenJN _
                & ", " & BestelltJN _
                & ", '" & SqlDatum(BestellungGedrucktAm) _
                & "', '" & SqlText(BestellungGedrucktVon) _
                & "', '" & SqlDatum(AngelegtAm) _
                & "', '" & SqlText(AngelegtVon) _
                & "', '" & SqlDatum(GeaendertAm) _
                & "', '" & SqlText(GeaendertVon) _
                & "', '" & SqlDatum(BezahltAm) _
                & "', '" & SqlText(BezahltVon) _
                & "', '" & SqlText(Beschreibung) _
                & "', '" & SqlText(Bemerkung) _
                & "', '" & SqlText(Bezahlung) _
                & "', '" & SqlText(Währung) _
                & "', '" & SqlText(Rechnungsanschrift) _
                & "', '" & SqlText(Lieferanschrift) _
                & "', '" & SqlText(NettoDM) _
                & "', '" & SqlText(NettoEuro) _
                & "', '" & SqlText(BruttoDM) _
                & "', '" & SqlText(BruttoEuro) _
                & "', '" & SqlText(ProtoDM) _
                & "', '" & SqlText(PortoEuro) _
                & "', '" & SqlText(DruckNetto) _
                & "', '" & SqlText(DruckBrutto) _
                & "', '" & SqlText(DruckProto) _
                & "', '" & SqlText(DruckMwSt) _
                & "', " & SqlZahl(dblNettoDM) _
                & ", " & SqlZahl(dblNettoEuro) _
                & ", " & SqlZahl(dblBruttoDM) _
                & ", " & SqlZahl(dblBruttoEuro) _
                & ", " & SqlZahl(dblProtoDM) _
                & ", " & SqlZahl(dblPortoEuro) _
                & ", " & SqlZahl(dblDruckNetto) _
                & ", " & SqlZahl(dblDruckBrutto) _
                & ", '" & SqlText(MwSt) _
                & "', '" & SqlText(Mandant) _
                & "', '" & SqlText(ProtoFreiDM) _
                & "', '" & SqlText(ProtoFreiEuro) _
                & "', '" & SqlText(LieferantProtoDM) _
                & "', '" & SqlText(LieferantProtoEuro) _
                & "', '" & SqlText(Kundennummer) _
                & "', '" & SqlText(Lieferantenrabatt) _
                & "', '" & SqlText(LieferantenEMail) _
                & "', '" & SqlText(WunschTermin) _
                & "', '" & SqlText(TelefaxAnwahlString) _
                & "', '" & SqlText(Zusatz) _
                & "', " & SqlZahl(LK_Netto) _
                & ", " & SqlZahl(LK_Brutto) _
                & ", " & SqlZahl(LK_Porto) _
                & ", " & SqlZahl(LK_MwSt) _
                & ", " & SqlZahl(Kurs) _
                & ", '" & SqlText(Projektnummer) _
                & "', '" & SqlText(Sprache) _
                & "', " & DruckLogo _
                & ", " & WasDrucken _
                & ", " & DruckenMandant _
                & ", " & LiefAdr _
                & ", " & RechAdr _
                & ", '" & SqlText(ProjektBeschreibung) _
                & "', '" & SqlText(User) _
                & "', '" & SqlText(UserEMail) _
                & "', '" & SqlText(UserZeichen) _
                & "', '" & SqlText(UserTelefon) _
                & "', '" & SqlText(UserTelefax) _
                & "', '" & SqlText(UserMobil) _
                & "', '" & SqlText(UserTitel) _
                & "', '" & SqlText(Zahlungsbedingungen) _
                & "', '" & SqlText(Lieferart) _
                & "', '" & SqlText(Liefertermin) _
                & "', '" & SqlText(Sonstiges1) _
                & "', '" & SqlText(Sonstiges2) _
                & "', '" & SqlText(Sonstiges3) _
                & "', " & InBearbeitung _
                & ", " & AuftragNo _
                & ", '" & SqlText(IRT) _
                & "', '" & SqlText(EMCD) _
                & "', '" & SqlText(Rechnungsnummer) _
                & "', '" & SqlText(Lieferscheinnummer) _
                & "', '" & SqlDatum(Lieferscheindatum) _
                & "', '" & SqlDatum(dateWunschTermin) _
                & "', '" & SqlDatum(RechnungBezahltAm) _
                & "', '" & SqlDatum(RechnungEingegangenAm) _
                & "', " & TEMPSuchen _
                & ", " & DruckSelektion _
                & ", " & LStatus _
                & ", '" & SqlText(KommissionsNo) _
                & "', " & ABeingetroffen _
                & ", '" & SqlDatum(Druckdatum) _
                & "', '" & SqlDatum(ABTermin) _
                & "', '" & SqlText(Lieferbedingungen) _
                & "', '" & SqlText(VorText) _
                & "', '" & SqlText(NachText) _
                & "', " & Status _
                & ", " & AbrufBestellungJN _
                & ", " & QuellBestellnummer _
                & ", '" & SqlText(BestellNrLieferant) _
                & "', '" & SqlText(BestellStatusLieferant) _
                & "', " & SqlZahl(dblSkontoTage) _
                & ", " & SqlZahl(dblSkontoProzent) _
                & ", " & SqlZahl(dblNettoTage) _
                & ", '" & SqlText(NebenkostenEUR) _
                & "', " & ASPNummer _
                & ", '" & SqlText(ABNummer) _
                & "', " & SqlZahl(MwSt1) _
                & ", " & SqlZahl(MwSt2) _
                & ", " & SqlZahl(MwSt3) _
                & ", '" & SqlText(Anlieferwoche) _
                & "', '" & SqlText(Verkehrszweig) _
                & "', '" & SqlDatum(BestaetigterLieferTermin) _
                & "', " & ABInhaltlichIO _
                & ", " & TempJN _
                & ");"
        Else

            ' Sets every column except TStamp from the current properties, including Nummer to its
            ' own value, and limits the change to the row WHERE Nummer equals it. This runs when
            ' the row exists, and also when it does not and AnlegenWennNeu is False. In that
            ' second case a -1 Nummer is not replaced, so the statement targets Nummer = -1. Each
            ' SET piece follows the same quoting pattern as the INSERT values.
            sqlStr = "UPDATE bestell SET Nummer = " & Nummer _
                & ", Bestellnummer = '" & SqlText(Bestellnummer) _
                & "', Lieferantennummer = " & Lieferantennummer _
                & ", Lieferant = '" & SqlText(Lieferant) _
                & "', LieferantMatchCode = '" & SqlText(LieferantMatchCode) _
                & "', LieferantAnschrift = '" & SqlText(LieferantAnschrift) _
                & "', LieferantASP = '" & SqlText(LieferantASP) _
                & "', LieferantASPAnrede = '" & SqlText(LieferantASPAnrede) _
                & "', LieferantTelefon = '" & SqlText(LieferantTelefon) _
                & "', LieferantTelefax = '" & SqlText(LieferantTelefax) _
                & "', AngeliefertJN = " & AngeliefertJN _
                & ", AngeschlossenJN = " & AngeschlossenJN _
                & ", InKasseUebernommenJN = " & InKasseUebernommenJN _
                & ", BestelltJN = " & BestelltJN _
                & ", BestellungGedrucktAm = '" & SqlDatum(BestellungGedrucktAm) _
                & "', BestellungGedrucktVon = '" & SqlText(BestellungGedrucktVon) _
                & "', AngelegtAm = '" & SqlDatum(AngelegtAm) _
                & "', AngelegtVon = '" & SqlText(AngelegtVon) _
                & "', GeaendertAm = '" & SqlDatum(GeaendertAm) _
                & "', GeaendertVon = '" & SqlText(GeaendertVon) _
                & "', BezahltAm = '" & SqlDatum(BezahltAm) _
                & "', BezahltVon = '" & SqlText(BezahltVon) _
                & "', Beschreibung = '" & SqlText(Beschreibung) _
                & "', Bemerkung = '" & SqlText(Bemerkung) _
                & "', Bezahlung = '" & SqlText(Bezahlung) _
                & "', Währung = '" & SqlText(Währung) _
                & "', Rechnungsanschrift = '" & SqlText(Rechnungsanschrift) _
                & "', Lieferanschrift = '" & SqlText(Lieferanschrift) _
                & "', NettoDM = '" & SqlText(NettoDM) _
                & "', NettoEuro = '" & SqlText(NettoEuro) _
                & "', BruttoDM = '" & SqlText(BruttoDM) _
                & "', BruttoEuro = '" & SqlText(BruttoEuro) _
                & "', ProtoDM = '" & SqlText(ProtoDM) _
                & "', PortoEuro = '" & SqlText(PortoEuro) _
                & "', DruckNetto = '" & SqlText(DruckNetto) _
                & "', DruckBrutto = '" & SqlText(DruckBrutto) _
                & "', DruckProto = '" & SqlText(DruckProto) _
                & "', DruckMwSt = '" & SqlText(DruckMwSt) _
                & "', dblNettoDM = " & SqlZahl(dblNettoDM) _
                & ", dblNettoEuro = " & SqlZahl(dblNettoEuro) _
                & ", dblBruttoDM = " & SqlZahl(dblBruttoDM) _
                & ", dblBruttoEuro = " & SqlZahl(dblBruttoEuro) _
                & ", dblProtoDM = " & SqlZahl(dblProtoDM) _
                & ", dblPortoEuro = " & SqlZahl(dblPortoEuro) _
                & ", dblDruckNetto = " & SqlZahl(dblDruckNetto) _
                & ", dblDruckBrutto = " & SqlZahl(dblDruckBrutto) _
                & ", MwSt = '" & SqlText(MwSt) _
                & "', Mandant = '" & SqlText(Mandant) _
                & "', ProtoFreiDM = '" & SqlText(ProtoFreiDM) _
                & "', ProtoFreiEuro = '" & SqlText(ProtoFreiEuro) _
                & "', LieferantProtoDM = '" & SqlText(LieferantProtoDM) _
                & "', LieferantProtoEuro = '" & SqlText(LieferantProtoEuro) _
                & "', Kundennummer = '" & SqlText(Kundennummer) _
                & "', Lieferantenrabatt = '" & SqlText(Lieferantenrabatt) _
                & "', LieferantenEMail = '" & SqlText(LieferantenEMail) _
                & "', WunschTermin = '" & SqlText(WunschTermin) _
                & "', TelefaxAnwahlString = '" & SqlText(TelefaxAnwahlString) _
                & "', Zusatz = '" & SqlText(Zusatz) _
                & "', LK_Netto = " & SqlZahl(LK_Netto) _
                & ", LK_Brutto = " & SqlZahl(LK_Brutto) _
                & ", LK_Porto = " & SqlZahl(LK_Porto) _
                & ", LK_MwSt = " & SqlZahl(LK_MwSt) _
                & ", Kurs = " & SqlZahl(Kurs) _
                & ", Projektnummer = '" & SqlText(Projektnummer) _
                & "', Sprache = '" & SqlText(Sprache) _
                & "', DruckLogo = " & DruckLogo _
                & ", WasDrucken = " & WasDrucken _
                & ", DruckenMandant = " & DruckenMandant _
                & ", LiefAdr = " & LiefAdr _
                & ", RechAdr = " & RechAdr _
                & ", ProjektBeschreibung = '" & SqlText(ProjektBeschreibung) _
                & "', User = '" & SqlText(User) _
                & "', UserEMail = '" & SqlText(UserEMail) _
                & "', UserZeichen = '" & SqlText(UserZeichen) _
                & "', UserTelefon = '" & SqlText(UserTelefon) _
                & "', UserTelefax = '" & SqlText(UserTelefax) _
                & "', UserMobil = '" & SqlText(UserMobil) _
                & "', UserTitel = '" & SqlText(UserTitel) _
                & "', Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) _
                & "', Lieferart = '" & SqlText(Lieferart) _
                & "', Liefertermin = '" & SqlText(Liefertermin) _
                & "', Sonstiges1 = '" & SqlText(Sonstiges1) _
                & "', Sonstiges2 = '" & SqlText(Sonstiges2) _
                & "', Sonstiges3 = '" & SqlText(Sonstiges3) _
                & "', InBearbeitung = " & InBearbeitung _
                & ", AuftragNo = " & AuftragNo _
                & ", IRT = '" & SqlText(IRT) _
                & "', EMCD = '" & SqlText(EMCD) _
                & "', Rechnungsnummer = '" & SqlText(Rechnungsnummer) _
                & "', Lieferscheinnummer = '" & SqlText(Lieferscheinnummer) _
                & "', Lieferscheindatum = '" & SqlDatum(Lieferscheindatum) _
                & "', dateWunschTermin = '" & SqlDatum(dateWunschTermin) _
                & "', RechnungBezahltAm = '" & SqlDatum(RechnungBezahltAm) _
                & "', RechnungEingegangenAm = '" & SqlDatum(RechnungEingegangenAm) _
                & "', TEMPSuchen = " & TEMPSuchen _
                & ", DruckSelektion = " & DruckSelektion _
                & ", LStatus = " & LStatus _
                & ", KommissionsNo = '" & SqlText(KommissionsNo) _
                & "', ABeingetroffen = " & ABeingetroffen _
                & ", Druckdatum = '" & SqlDatum(Druckdatum) _
                & "', ABTermin = '" & SqlDatum(ABTermin) _
                & "', Lieferbedingungen = '" & SqlText(Lieferbedingungen) _
                & "', VorText = '" & SqlText(VorText) _
                & "', NachText = '" & SqlText(NachText) _
                & "', Status = " & Status _
                & ", AbrufBestellungJN = " & AbrufBestellungJN _
                & ", QuellBestellnummer = " & QuellBestellnummer _
                & ", BestellNrLieferant = '" & SqlText(BestellNrLieferant) _
                & "', BestellStatusLieferant = '" & SqlText(BestellStatusLieferant) _
                & "', dblSkontoTage = " & SqlZahl(dblSkontoTage) _
                & ", dblSkontoProzent = " & SqlZahl(dblSkontoProzent) _
                & ", dblNettoTage = " & SqlZahl(dblNettoTage) _
                & ", NebenkostenEUR = '" & SqlText(NebenkostenEUR) _
                & "', ASPNummer = " & ASPNummer _
                & ", ABNummer = '" & SqlText(ABNummer) _
                & "', MwSt1 = " & SqlZahl(MwSt1) _
                & ", MwSt2 = " & SqlZahl(MwSt2) _
                & ", MwSt3 = " & SqlZahl(MwSt3) _
                & ", Anlieferwoche = '" & SqlText(Anlieferwoche) _
                & "', Verkehrszweig = '" & SqlText(Verkehrszweig) _
                & "', BestaetigterLieferTermin = '" & SqlDatum(BestaetigterLieferTermin) _
                & "', ABInhaltlichIO = " & ABInhaltlichIO _
                & ", TempJN = " & TempJN _
                & " WHERE Nummer = " & Nummer _
                & ";"
        End If
        ' ExecuteNonQuery receives Datenbank exactly as passed, even when the counter call above
        ' fell back to a new Database because Datenbank was Nothing.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery(sqlStr, Datenbank))

    End Function
    ''' <summary>
    ''' Removes the row whose key equals the current Nummer and reports the result the same way as
    ''' Update. The object keeps its Nummer and all property values afterwards. A later Update with
    ''' AnlegenWennNeu True finds no row, keeps the number because it is not -1, and inserts the row
    ''' again under the same Nummer.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Nummer is a Long, so it is concatenated without quotes; Nummer 42 gives "DELETE FROM
        ' bestell WHERE Nummer = 42". An unsaved object sends the statement for Nummer = -1.
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM bestell WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
