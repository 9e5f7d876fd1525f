Imports altatec.Database
''' <summary> 
''' Tabelle Seriennummern
''' </summary>
Public Class seriennummern
    Inherits MVVM.EntitieBase


    ''' <summary>
    ''' Parameterless constructor, used by Getseriennummern for each row it reads. Every field keeps
    ''' its default, so Nummer stays at -1, Long and Integer fields stay at 0, Strings stay Nothing
    ''' and Dates stay at Date.MinValue until a property is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Full constructor. Its parameters follow the same order as the column positions that
    ''' Getseriennummern reads when all columns are selected. It writes straight into the backing
    ''' fields instead of going through the properties, so building an object this way raises no
    ''' NotifyPropertyChanged events.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                    ByVal interneartikelnummer As Long, _
                    ByVal internestellplatznummer As Long, _
                    ByVal interneauftragsnummernummer As Long, _
                    ByVal interneemisnummer As Long, _
                    ByVal seriennummer As String, _
                    ByVal interneposnummer As Long, _
                    ByVal endkundeemisnummer As Long, _
                    ByVal datum As Date, _
                    ByVal bestellnummer As Long, _
                    ByVal lieferantennummer As Long, _
                    ByVal bemerkung As String, _
                    ByVal panummer As Long, _
                    ByVal user As String, _
                    ByVal sngedrucktjn As Integer, _
                    ByVal tstamp As Date, _
                    ByVal angelegtam As String, _
                    ByVal angelegtvon As String, _
                    ByVal geändertam As String, _
                    ByVal geändertvon As String, _
                    ByVal aufstellungsort As String, _
                    ByVal gerätetyp As String, _
                    ByVal gebäude As String, _
                    ByVal ansprechpartner As String, _
                    ByVal beschreibung2 As String, _
                    ByVal gekauftam As String, _
                    ByVal installiertam As String, _
                    ByVal status As String, _
                    ByVal wartungjn As Integer, _
                    ByVal wartunganrufe As String, _
                    ByVal wartungbeginn As String, _
                    ByVal wartungende As String, _
                    ByVal auftragsdatum As String, _
                    ByVal auftragsnummer As String, _
                    ByVal lieferdatum As String, _
                    ByVal inbetriebnahmedatum As String, _
                    ByVal abnahmedatum As String, _
                    ByVal garantiedatum As String, _
                    ByVal wartungberechnetbis As String, _
                    ByVal dauertage As String, _
                    ByVal projektnummer As String, _
                    ByVal bemerkung2 As String, _
                    ByVal bemerkung3 As String, _
                    ByVal bemerkung4 As String, _
                    ByVal wartungbetrag As String, _
                    ByVal wartungvertragsnr As String, _
                    ByVal swversion As String, _
                    ByVal installationsdatum As String, _
                    ByVal wartungmonatjahr As String, _
                    ByVal rmanummer As Long, _
                    ByVal tempreserviert As Long, _
                    ByVal sbjn As Integer, _
                    ByVal sbaspname As String, _
                    ByVal sbmethode As String, _
                    ByVal sbvorlage As String, _
                    ByVal sbaspnummer As Long, _
                    ByVal naechstewartung As Date, _
                    ByVal emisnrbetreiber As Long, _
                    ByVal reserviertfürauftrag As String, _
                    ByVal letztewartung As Date, _
                    ByVal artikelnummerkunde As String, _
                    ByVal internepaposnummer As Long, _
                    ByVal rma_alte_auf_und_emisnr As String)

        MyBase.New()
        ' VB runs field initializers right after MyBase.New, so this assignment replaces the -1
        ' from the field initializer. Passing -1 here keeps the object marked as unnumbered, and
        ' Update will then take a number from ZählerID before inserting.
        _Nummer = nummer
        _InterneArtikelNummer = interneartikelnummer
        _InterneStellplatzNummer = internestellplatznummer
        _InterneAuftragsnummerNummer = interneauftragsnummernummer
        ' The parameter interneemisnummer is stored in the ALTATEC-named field. The same pairing
        ' holds for endkundeemisnummer, emisnrbetreiber and rma_alte_auf_und_emisnr further down.
        ' Getseriennummern also accepts both spellings as requested field names.
        _InterneALTATECNummer = interneemisnummer
        _Seriennummer = seriennummer
        _InternePosNummer = interneposnummer
        _EndkundeALTATECNummer = endkundeemisnummer
        _Datum = datum
        _Bestellnummer = bestellnummer
        _Lieferantennummer = lieferantennummer
        _Bemerkung = bemerkung
        _PANummer = panummer
        _User = user
        _SNGedrucktJN = sngedrucktjn
        ' TStamp is kept on the object, but neither the INSERT nor the UPDATE in Update names this
        ' column, so a value given here never reaches the table through this class.
        _TStamp = tstamp
        ' The created and changed stamps from here on are Strings, not Dates. They are stored
        ' exactly as given and written back as quoted, escaped text, with no date formatting
        ' applied.
        _Angelegtam = angelegtam
        _Angelegtvon = angelegtvon
        _Geändertam = geändertam
        _Geändertvon = geändertvon
        _Aufstellungsort = aufstellungsort
        _Gerätetyp = gerätetyp
        _Gebäude = gebäude
        _Ansprechpartner = ansprechpartner
        _Beschreibung2 = beschreibung2
        _Gekauftam = gekauftam
        _Installiertam = installiertam
        _Status = status
        _WartungJN = wartungjn
        _WartungAnrufe = wartunganrufe
        _WartungBeginn = wartungbeginn
        _WartungEnde = wartungende
        _Auftragsdatum = auftragsdatum
        _Auftragsnummer = auftragsnummer
        _Lieferdatum = lieferdatum
        _Inbetriebnahmedatum = inbetriebnahmedatum
        _Abnahmedatum = abnahmedatum
        _Garantiedatum = garantiedatum
        _WartungBerechnetBis = wartungberechnetbis
        _DauerTage = dauertage
        _ProjektNummer = projektnummer
        _Bemerkung2 = bemerkung2
        _Bemerkung3 = bemerkung3
        _Bemerkung4 = bemerkung4
        _WartungBetrag = wartungbetrag
        _WartungVertragsnr = wartungvertragsnr
        _SWVersion = swversion
        _Installationsdatum = installationsdatum
        _WartungMonatJahr = wartungmonatjahr
        _RMANummer = rmanummer
        _TempReserviert = tempreserviert
        _SBJN = sbjn
        _SBASPName = sbaspname
        _SBMethode = sbmethode
        _SBVorlage = sbvorlage
        _SBASPNummer = sbaspnummer
        ' NaechsteWartung and LetzteWartung are real Dates, unlike the text date fields around
        ' them. Update writes them through SqlDatum.
        _NaechsteWartung = naechstewartung
        _ALTATECNrBetreiber = emisnrbetreiber
        _ReserviertFürAuftrag = reserviertfürauftrag
        _LetzteWartung = letztewartung
        _ArtikelnummerKunde = artikelnummerkunde
        _InternePAPosNummer = internepaposnummer
        _RMA_Alte_Auf_Und_ALTATECNr = rma_alte_auf_und_emisnr
    End Sub
    ''' <summary>
    ''' -1 marks an object that has no table row number yet. Update swaps -1 for the next counter
    ''' value before an INSERT. Nummer is the only key used in the WHERE clauses of Update and
    ''' Delete and in the existence check.
    ''' </summary>
    Dim _Nummer As Long = -1
    ''' <summary>
    ''' If Nummer is changed on a loaded object, the next Update targets the row with the new
    ''' number. Example: Nummer changed from 5 to 7. existsRecord checks 7; if row 7 exists it is
    ''' overwritten with this object's data, while row 5 stays as it was.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            ' The value is stored before the notification, so handlers that read the property
            ' during the event already see the new value.
            _Nummer = value
            ' The notification is raised on every assignment, even when the value is unchanged,
            ' and every property below follows the same pattern. When Getseriennummern fills an
            ' object, each non-NULL column therefore raises one event.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Long reference numbers like this one default to 0. Update writes them into the SQL as bare
    ''' numbers, so an unset reference is stored as 0, not NULL.
    ''' </summary>
    Dim _InterneArtikelNummer As Long
    Public Property InterneArtikelNummer() As Long
        Get
            Return _InterneArtikelNummer
        End Get
        Set(ByVal value As Long)
            _InterneArtikelNummer = value
            NotifyPropertyChanged("InterneArtikelNummer")
        End Set
    End Property
    Dim _InterneStellplatzNummer As Long
    Public Property InterneStellplatzNummer() As Long
        Get
            Return _InterneStellplatzNummer
        End Get
        Set(ByVal value As Long)
            _InterneStellplatzNummer = value
            NotifyPropertyChanged("InterneStellplatzNummer")
        End Set
    End Property
    Dim _InterneAuftragsnummerNummer As Long
    Public Property InterneAuftragsnummerNummer() As Long
        Get
            Return _InterneAuftragsnummerNummer
        End Get
        Set(ByVal value As Long)
            _InterneAuftragsnummerNummer = value
            NotifyPropertyChanged("InterneAuftragsnummerNummer")
        End Set
    End Property
    ''' <summary>
    ''' Filled from the InterneALTATECNummer column. In a named field list, the requested names
    ''' INTERNEEMISNUMMER and INTERNEALTATECNUMMER both select this property.
    ''' </summary>
    Dim _InterneALTATECNummer As Long
    Public Property InterneALTATECNummer() As Long
        Get
            Return _InterneALTATECNummer
        End Get
        Set(ByVal value As Long)
            _InterneALTATECNummer = value
            NotifyPropertyChanged("InterneALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Seriennummer starts as Nothing. SqlText turns Nothing into an empty string, so an unset
    ''' serial number is saved as '' and comes back as "" rather than Nothing on the next read.
    ''' </summary>
    Dim _Seriennummer As String
    Public Property Seriennummer() As String
        Get
            Return _Seriennummer
        End Get
        Set(ByVal value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer")
        End Set
    End Property
    Dim _InternePosNummer As Long
    Public Property InternePosNummer() As Long
        Get
            Return _InternePosNummer
        End Get
        Set(ByVal value As Long)
            _InternePosNummer = value
            NotifyPropertyChanged("InternePosNummer")
        End Set
    End Property
    ''' <summary>
    ''' Filled from the EndkundeALTATECNummer column. ENDKUNDEEMISNUMMER and ENDKUNDEALTATECNUMMER
    ''' are both accepted as requested names for it.
    ''' </summary>
    Dim _EndkundeALTATECNummer As Long
    Public Property EndkundeALTATECNummer() As Long
        Get
            Return _EndkundeALTATECNummer
        End Get
        Set(ByVal value As Long)
            _EndkundeALTATECNummer = value
            NotifyPropertyChanged("EndkundeALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Date.MinValue, both for a new object and for a row whose Datum column is NULL.
    ''' Update passes whatever is held here to SqlDatum without checking it, so the default is
    ''' written too.
    ''' </summary>
    Dim _Datum As Date
    Public Property Datum() As Date
        Get
            Return _Datum
        End Get
        Set(ByVal value As Date)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
    ''' <summary>
    ''' Bestellnummer is numeric and goes into the SQL unquoted, whereas Auftragsnummer further down
    ''' is a String and is quoted and escaped.
    ''' </summary>
    Dim _Bestellnummer As Long
    Public Property Bestellnummer() As Long
        Get
            Return _Bestellnummer
        End Get
        Set(ByVal value As Long)
            _Bestellnummer = value
            NotifyPropertyChanged("Bestellnummer")
        End Set
    End Property
    Dim _Lieferantennummer As Long
    Public Property Lieferantennummer() As Long
        Get
            Return _Lieferantennummer
        End Get
        Set(ByVal value As Long)
            _Lieferantennummer = value
            NotifyPropertyChanged("Lieferantennummer")
        End Set
    End Property
    Dim _Bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    Dim _PANummer As Long
    Public Property PANummer() As Long
        Get
            Return _PANummer
        End Get
        Set(ByVal value As Long)
            _PANummer = value
            NotifyPropertyChanged("PANummer")
        End Set
    End Property
    Dim _User As String
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag written unquoted. No range is enforced, so any Integer set here is stored as
    ''' is; the same holds for WartungJN and SBJN.
    ''' </summary>
    Dim _SNGedrucktJN As Integer
    Public Property SNGedrucktJN() As Integer
        Get
            Return _SNGedrucktJN
        End Get
        Set(ByVal value As Integer)
            _SNGedrucktJN = value
            NotifyPropertyChanged("SNGedrucktJN")
        End Set
    End Property
    ''' <summary>
    ''' Read by Getseriennummern like every other column, but left out of both statements in Update,
    ''' so this class never changes the table's TStamp value.
    ''' </summary>
    Dim _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' Holds a date as text. A loaded value is whatever ToString gives for the column's value, and
    ''' it is written back unchanged inside quotes.
    ''' </summary>
    Dim _Angelegtam As String
    Public Property Angelegtam() As String
        Get
            Return _Angelegtam
        End Get
        Set(ByVal value As String)
            _Angelegtam = value
            NotifyPropertyChanged("Angelegtam")
        End Set
    End Property
    Dim _Angelegtvon As String
    Public Property Angelegtvon() As String
        Get
            Return _Angelegtvon
        End Get
        Set(ByVal value As String)
            _Angelegtvon = value
            NotifyPropertyChanged("Angelegtvon")
        End Set
    End Property
    Dim _Geändertam As String
    Public Property Geändertam() As String
        Get
            Return _Geändertam
        End Get
        Set(ByVal value As String)
            _Geändertam = value
            NotifyPropertyChanged("Geändertam")
        End Set
    End Property
    Dim _Geändertvon As String
    Public Property Geändertvon() As String
        Get
            Return _Geändertvon
        End Get
        Set(ByVal value As String)
            _Geändertvon = value
            NotifyPropertyChanged("Geändertvon")
        End Set
    End Property
    Dim _Aufstellungsort As String
    Public Property Aufstellungsort() As String
        Get
            Return _Aufstellungsort
        End Get
        Set(ByVal value As String)
            _Aufstellungsort = value
            NotifyPropertyChanged("Aufstellungsort")
        End Set
    End Property
    Dim _Gerätetyp As String
    Public Property Gerätetyp() As String
        Get
            Return _Gerätetyp
        End Get
        Set(ByVal value As String)
            _Gerätetyp = value
            NotifyPropertyChanged("Gerätetyp")
        End Set
    End Property
    Dim _Gebäude As String
    Public Property Gebäude() As String
        Get
            Return _Gebäude
        End Get
        Set(ByVal value As String)
            _Gebäude = value
            NotifyPropertyChanged("Gebäude")
        End Set
    End Property
    Dim _Ansprechpartner As String
    Public Property Ansprechpartner() As String
        Get
            Return _Ansprechpartner
        End Get
        Set(ByVal value As String)
            _Ansprechpartner = value
            NotifyPropertyChanged("Ansprechpartner")
        End Set
    End Property
    Dim _Beschreibung2 As String
    Public Property Beschreibung2() As String
        Get
            Return _Beschreibung2
        End Get
        Set(ByVal value As String)
            _Beschreibung2 = value
            NotifyPropertyChanged("Beschreibung2")
        End Set
    End Property
    Dim _Gekauftam As String
    Public Property Gekauftam() As String
        Get
            Return _Gekauftam
        End Get
        Set(ByVal value As String)
            _Gekauftam = value
            NotifyPropertyChanged("Gekauftam")
        End Set
    End Property
    Dim _Installiertam As String
    Public Property Installiertam() As String
        Get
            Return _Installiertam
        End Get
        Set(ByVal value As String)
            _Installiertam = value
            NotifyPropertyChanged("Installiertam")
        End Set
    End Property
    Dim _Status As String
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
            NotifyPropertyChanged("Status")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag stored and written like SNGedrucktJN, as a bare number with no range check.
    ''' </summary>
    Dim _WartungJN As Integer
    Public Property WartungJN() As Integer
        Get
            Return _WartungJN
        End Get
        Set(ByVal value As Integer)
            _WartungJN = value
            NotifyPropertyChanged("WartungJN")
        End Set
    End Property
    Dim _WartungAnrufe As String
    Public Property WartungAnrufe() As String
        Get
            Return _WartungAnrufe
        End Get
        Set(ByVal value As String)
            _WartungAnrufe = value
            NotifyPropertyChanged("WartungAnrufe")
        End Set
    End Property
    ''' <summary>
    ''' Maintenance start and end are Strings. No date parsing or comparison happens in this class,
    ''' so any text is accepted.
    ''' </summary>
    Dim _WartungBeginn As String
    Public Property WartungBeginn() As String
        Get
            Return _WartungBeginn
        End Get
        Set(ByVal value As String)
            _WartungBeginn = value
            NotifyPropertyChanged("WartungBeginn")
        End Set
    End Property
    Dim _WartungEnde As String
    Public Property WartungEnde() As String
        Get
            Return _WartungEnde
        End Get
        Set(ByVal value As String)
            _WartungEnde = value
            NotifyPropertyChanged("WartungEnde")
        End Set
    End Property
    Dim _Auftragsdatum As String
    Public Property Auftragsdatum() As String
        Get
            Return _Auftragsdatum
        End Get
        Set(ByVal value As String)
            _Auftragsdatum = value
            NotifyPropertyChanged("Auftragsdatum")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the Long-typed numbers, this order number is text, so it is passed through SqlText
    ''' and stored in quotes.
    ''' </summary>
    Dim _Auftragsnummer As String
    Public Property Auftragsnummer() As String
        Get
            Return _Auftragsnummer
        End Get
        Set(ByVal value As String)
            _Auftragsnummer = value
            NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property
    Dim _Lieferdatum As String
    Public Property Lieferdatum() As String
        Get
            Return _Lieferdatum
        End Get
        Set(ByVal value As String)
            _Lieferdatum = value
            NotifyPropertyChanged("Lieferdatum")
        End Set
    End Property
    Dim _Inbetriebnahmedatum As String
    Public Property Inbetriebnahmedatum() As String
        Get
            Return _Inbetriebnahmedatum
        End Get
        Set(ByVal value As String)
            _Inbetriebnahmedatum = value
            NotifyPropertyChanged("Inbetriebnahmedatum")
        End Set
    End Property
    Dim _Abnahmedatum As String
    Public Property Abnahmedatum() As String
        Get
            Return _Abnahmedatum
        End Get
        Set(ByVal value As String)
            _Abnahmedatum = value
            NotifyPropertyChanged("Abnahmedatum")
        End Set
    End Property
    Dim _Garantiedatum As String
    Public Property Garantiedatum() As String
        Get
            Return _Garantiedatum
        End Get
        Set(ByVal value As String)
            _Garantiedatum = value
            NotifyPropertyChanged("Garantiedatum")
        End Set
    End Property
    Dim _WartungBerechnetBis As String
    Public Property WartungBerechnetBis() As String
        Get
            Return _WartungBerechnetBis
        End Get
        Set(ByVal value As String)
            _WartungBerechnetBis = value
            NotifyPropertyChanged("WartungBerechnetBis")
        End Set
    End Property
    ''' <summary>
    ''' DauerTage is text, not a number. No arithmetic is done on it here, and an unset value is
    ''' saved as ''.
    ''' </summary>
    Dim _DauerTage As String
    Public Property DauerTage() As String
        Get
            Return _DauerTage
        End Get
        Set(ByVal value As String)
            _DauerTage = value
            NotifyPropertyChanged("DauerTage")
        End Set
    End Property
    Dim _ProjektNummer As String
    Public Property ProjektNummer() As String
        Get
            Return _ProjektNummer
        End Get
        Set(ByVal value As String)
            _ProjektNummer = value
            NotifyPropertyChanged("ProjektNummer")
        End Set
    End Property
    Dim _Bemerkung2 As String
    Public Property Bemerkung2() As String
        Get
            Return _Bemerkung2
        End Get
        Set(ByVal value As String)
            _Bemerkung2 = value
            NotifyPropertyChanged("Bemerkung2")
        End Set
    End Property
    Dim _Bemerkung3 As String
    Public Property Bemerkung3() As String
        Get
            Return _Bemerkung3
        End Get
        Set(ByVal value As String)
            _Bemerkung3 = value
            NotifyPropertyChanged("Bemerkung3")
        End Set
    End Property
    Dim _Bemerkung4 As String
    Public Property Bemerkung4() As String
        Get
            Return _Bemerkung4
        End Get
        Set(ByVal value As String)
            _Bemerkung4 = value
            NotifyPropertyChanged("Bemerkung4")
        End Set
    End Property
    ''' <summary>
    ''' The maintenance amount is kept as text, so no numeric format or decimal separator is
    ''' applied. The string is written exactly as set, escaped and quoted.
    ''' </summary>
    Dim _WartungBetrag As String
    Public Property WartungBetrag() As String
        Get
            Return _WartungBetrag
        End Get
        Set(ByVal value As String)
            _WartungBetrag = value
            NotifyPropertyChanged("WartungBetrag")
        End Set
    End Property
    Dim _WartungVertragsnr As String
    Public Property WartungVertragsnr() As String
        Get
            Return _WartungVertragsnr
        End Get
        Set(ByVal value As String)
            _WartungVertragsnr = value
            NotifyPropertyChanged("WartungVertragsnr")
        End Set
    End Property
    Dim _SWVersion As String
    Public Property SWVersion() As String
        Get
            Return _SWVersion
        End Get
        Set(ByVal value As String)
            _SWVersion = value
            NotifyPropertyChanged("SWVersion")
        End Set
    End Property
    ''' <summary>
    ''' Installationsdatum is a String, while NaechsteWartung and LetzteWartung are Dates. Only the
    ''' Date fields go through SqlDatum in Update.
    ''' </summary>
    Dim _Installationsdatum As String
    Public Property Installationsdatum() As String
        Get
            Return _Installationsdatum
        End Get
        Set(ByVal value As String)
            _Installationsdatum = value
            NotifyPropertyChanged("Installationsdatum")
        End Set
    End Property
    Dim _WartungMonatJahr As String
    Public Property WartungMonatJahr() As String
        Get
            Return _WartungMonatJahr
        End Get
        Set(ByVal value As String)
            _WartungMonatJahr = value
            NotifyPropertyChanged("WartungMonatJahr")
        End Set
    End Property
    ''' <summary>
    ''' Numeric like the other Long keys: 0 when unset or NULL, and written unquoted.
    ''' </summary>
    Dim _RMANummer As Long
    Public Property RMANummer() As Long
        Get
            Return _RMANummer
        End Get
        Set(ByVal value As Long)
            _RMANummer = value
            NotifyPropertyChanged("RMANummer")
        End Set
    End Property
    ''' <summary>
    ''' TempReserviert is a Long, while ReserviertFürAuftrag further down is a String. The two are
    ''' read and written independently, and nothing here keeps them consistent.
    ''' </summary>
    Dim _TempReserviert As Long
    Public Property TempReserviert() As Long
        Get
            Return _TempReserviert
        End Get
        Set(ByVal value As Long)
            _TempReserviert = value
            NotifyPropertyChanged("TempReserviert")
        End Set
    End Property
    ''' <summary>
    ''' Integer flag for the SB group; written bare, like the other JN fields.
    ''' </summary>
    Dim _SBJN As Integer
    Public Property SBJN() As Integer
        Get
            Return _SBJN
        End Get
        Set(ByVal value As Integer)
            _SBJN = value
            NotifyPropertyChanged("SBJN")
        End Set
    End Property
    Dim _SBASPName As String
    Public Property SBASPName() As String
        Get
            Return _SBASPName
        End Get
        Set(ByVal value As String)
            _SBASPName = value
            NotifyPropertyChanged("SBASPName")
        End Set
    End Property
    Dim _SBMethode As String
    Public Property SBMethode() As String
        Get
            Return _SBMethode
        End Get
        Set(ByVal value As String)
            _SBMethode = value
            NotifyPropertyChanged("SBMethode")
        End Set
    End Property
    Dim _SBVorlage As String
    Public Property SBVorlage() As String
        Get
            Return _SBVorlage
        End Get
        Set(ByVal value As String)
            _SBVorlage = value
            NotifyPropertyChanged("SBVorlage")
        End Set
    End Property
    Dim _SBASPNummer As Long
    Public Property SBASPNummer() As Long
        Get
            Return _SBASPNummer
        End Get
        Set(ByVal value As Long)
            _SBASPNummer = value
            NotifyPropertyChanged("SBASPNummer")
        End Set
    End Property
    ''' <summary>
    ''' Date field. A NULL column leaves Date.MinValue here, and Update still sends that value
    ''' through SqlDatum.
    ''' </summary>
    Dim _NaechsteWartung As Date
    Public Property NaechsteWartung() As Date
        Get
            Return _NaechsteWartung
        End Get
        Set(ByVal value As Date)
            _NaechsteWartung = value
            NotifyPropertyChanged("NaechsteWartung")
        End Set
    End Property
    ''' <summary>
    ''' Filled from the ALTATECNrBetreiber column. EMISNRBETREIBER and ALTATECNRBETREIBER both
    ''' select it in a named field list.
    ''' </summary>
    Dim _ALTATECNrBetreiber As Long
    Public Property ALTATECNrBetreiber() As Long
        Get
            Return _ALTATECNrBetreiber
        End Get
        Set(ByVal value As Long)
            _ALTATECNrBetreiber = value
            NotifyPropertyChanged("ALTATECNrBetreiber")
        End Set
    End Property
    Dim _ReserviertFürAuftrag As String
    Public Property ReserviertFürAuftrag() As String
        Get
            Return _ReserviertFürAuftrag
        End Get
        Set(ByVal value As String)
            _ReserviertFürAuftrag = value
            NotifyPropertyChanged("ReserviertFürAuftrag")
        End Set
    End Property
    Dim _LetzteWartung As Date
    Public Property LetzteWartung() As Date
        Get
            Return _LetzteWartung
        End Get
        Set(ByVal value As Date)
            _LetzteWartung = value
            NotifyPropertyChanged("LetzteWartung")
        End Set
    End Property
    Dim _ArtikelnummerKunde As String
    Public Property ArtikelnummerKunde() As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(ByVal value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property
    Dim _InternePAPosNummer As Long
    Public Property InternePAPosNummer() As Long
        Get
            Return _InternePAPosNummer
        End Get
        Set(ByVal value As Long)
            _InternePAPosNummer = value
            NotifyPropertyChanged("InternePAPosNummer")
        End Set
    End Property
    ''' <summary>
    ''' Filled from RMA_Alte_Auf_Und_ALTATECNr. The names RMA_ALTE_AUF_UND_EMISNR and
    ''' RMA_ALTE_AUF_UND_ALTATECNR both map to it in a named field list.
    ''' </summary>
    Dim _RMA_Alte_Auf_Und_ALTATECNr As String
    Public Property RMA_Alte_Auf_Und_ALTATECNr() As String
        Get
            Return _RMA_Alte_Auf_Und_ALTATECNr
        End Get
        Set(ByVal value As String)
            _RMA_Alte_Auf_Und_ALTATECNr = value
            NotifyPropertyChanged("RMA_Alte_Auf_Und_ALTATECNr")
        End Set
    End Property
    '------------------------------------------------ Customized Code -----------------------------------
    'Area for own code

    Public Function Getseriennummern(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of seriennummern)

        ' Builds a SELECT on seriennummern from sFelder and WhereBediengung, runs it through
        ' GetContainer, and turns each row into a new seriennummern. Properties are filled only
        ' for non-NULL columns. The method returns a new collection, which is empty when no row
        ' matches, and it neither reads nor changes the instance it is called on. Both text
        ' arguments go into the statement unchanged, so they must already be valid SQL. sFelder
        ' must not be Nothing, because ToUpper is called on it.
        Dim _Temp As New ObjectModel.ObservableCollection(Of seriennummern)
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Uppercases the list and strips any table prefix, then splits on commas. Example:
        ' "seriennummern.Nummer, Status" becomes "NUMMER, STATUS", then {"NUMMER", " STATUS"}. The
        ' Select below trims the leading space. Felder is used only in the named-column branch.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("SERIENNUMMERN.", ""), ",")
        ' Only the exact text "*" selects the positional branch. "seriennummern.*" turns into the
        ' Felder entry "*", which takes the named branch and matches no Case, so every returned
        ' object keeps all of its defaults.
        If sFelder = "*" Then
            ' VB string equality treats Nothing as equal to String.Empty, so WhereBediengung =
            ' Nothing also means no filter.
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM seriennummern;"
            Else
                SQL = String.Format("SELECT * FROM seriennummern WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM seriennummern;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM seriennummern WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This rebuilds SQL from sFelder for every input. For "*" it gives the same text as the
        ' branch above, so the statement sent is always SELECT sFelder FROM seriennummern, with
        ' WHERE WhereBediengung appended when a filter is given.
        If WhereBediengung = String.Empty Then
            SQL = (String.Format("SELECT {0} FROM seriennummern;", sFelder))
        Else
            SQL = (String.Format("SELECT {0} FROM seriennummern WHERE {1}; ", sFelder, WhereBediengung))
        End If

        ' The Using block disposes the container when the loop ends or an exception leaves it. A
        ' conversion failure in any row therefore ends the call with no collection returned, not a
        ' partial one.
        Using Container = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            ' With no rows the loop is skipped and the empty collection created at the start is
            ' returned.
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    ' Each row gets its own object with Nummer at -1. A row whose Nummer column is
                    ' NULL keeps -1, so a later Update on that object would draw a fresh number
                    ' and insert.
                    Dim tmp As New seriennummern

                    ' This branch tests NULL by column position but reads values by column name.
                    ' The table's column order must therefore match the positions 0 to 62 used
                    ' here. If a column were added at position 5, IsDBNull(5) would test that new
                    ' column while Seriennummer is still read by name.
                    If sFelder = "*" Then
                        ' CLng throws if the column holds a value that cannot convert to Long,
                        ' which ends the whole call inside the Using block.
                        If Not Container.Reader.IsDBNull(0) Then tmp.Nummer = CLng(Container.Reader.Item("Nummer"))
                        If Not Container.Reader.IsDBNull(1) Then tmp.InterneArtikelNummer = CLng(Container.Reader.Item("InterneArtikelNummer"))
                        If Not Container.Reader.IsDBNull(2) Then tmp.InterneStellplatzNummer = CLng(Container.Reader.Item("InterneStellplatzNummer"))
                        If Not Container.Reader.IsDBNull(3) Then tmp.InterneAuftragsnummerNummer = CLng(Container.Reader.Item("InterneAuftragsnummerNummer"))
                        If Not Container.Reader.IsDBNull(4) Then tmp.InterneALTATECNummer = CLng(Container.Reader.Item("InterneALTATECNummer"))
                        If Not Container.Reader.IsDBNull(5) Then tmp.Seriennummer = Container.Reader.Item("Seriennummer").ToString
                        If Not Container.Reader.IsDBNull(6) Then tmp.InternePosNummer = CLng(Container.Reader.Item("InternePosNummer"))
                        If Not Container.Reader.IsDBNull(7) Then tmp.EndkundeALTATECNummer = CLng(Container.Reader.Item("EndkundeALTATECNummer"))
                        ' Date columns are read with GetDateTime, so the column must hold a date
                        ' type. CDate returns an existing Date unchanged.
                        If Not Container.Reader.IsDBNull(8) Then tmp.Datum = CDate(Container.Reader.GetDateTime("Datum"))
                        If Not Container.Reader.IsDBNull(9) Then tmp.Bestellnummer = CLng(Container.Reader.Item("Bestellnummer"))
                        If Not Container.Reader.IsDBNull(10) Then tmp.Lieferantennummer = CLng(Container.Reader.Item("Lieferantennummer"))
                        If Not Container.Reader.IsDBNull(11) Then tmp.Bemerkung = Container.Reader.Item("Bemerkung").ToString
                        If Not Container.Reader.IsDBNull(12) Then tmp.PANummer = CLng(Container.Reader.Item("PANummer"))
                        If Not Container.Reader.IsDBNull(13) Then tmp.User = Container.Reader.Item("User").ToString
                        ' Flag columns go through CInt. A value outside the Integer range throws
                        ' an overflow exception.
                        If Not Container.Reader.IsDBNull(14) Then tmp.SNGedrucktJN = CInt(Container.Reader.Item("SNGedrucktJN"))
                        If Not Container.Reader.IsDBNull(15) Then tmp.TStamp = CDate(Container.Reader.GetDateTime("TStamp"))
                        If Not Container.Reader.IsDBNull(16) Then tmp.Angelegtam = Container.Reader.Item("Angelegtam").ToString
                        If Not Container.Reader.IsDBNull(17) Then tmp.Angelegtvon = Container.Reader.Item("Angelegtvon").ToString
                        If Not Container.Reader.IsDBNull(18) Then tmp.Geändertam = Container.Reader.Item("Geändertam").ToString
                        If Not Container.Reader.IsDBNull(19) Then tmp.Geändertvon = Container.Reader.Item("Geändertvon").ToString
                        If Not Container.Reader.IsDBNull(20) Then tmp.Aufstellungsort = Container.Reader.Item("Aufstellungsort").ToString
                        If Not Container.Reader.IsDBNull(21) Then tmp.Gerätetyp = Container.Reader.Item("Gerätetyp").ToString
                        If Not Container.Reader.IsDBNull(22) Then tmp.Gebäude = Container.Reader.Item("Gebäude").ToString
                        If Not Container.Reader.IsDBNull(23) Then tmp.Ansprechpartner = Container.Reader.Item("Ansprechpartner").ToString
                        If Not Container.Reader.IsDBNull(24) Then tmp.Beschreibung2 = Container.Reader.Item("Beschreibung2").ToString
                        If Not Container.Reader.IsDBNull(25) Then tmp.Gekauftam = Container.Reader.Item("Gekauftam").ToString
                        If Not Container.Reader.IsDBNull(26) Then tmp.Installiertam = Container.Reader.Item("Installiertam").ToString
                        If Not Container.Reader.IsDBNull(27) Then tmp.Status = Container.Reader.Item("Status").ToString
                        If Not Container.Reader.IsDBNull(28) Then tmp.WartungJN = CInt(Container.Reader.Item("WartungJN"))
                        If Not Container.Reader.IsDBNull(29) Then tmp.WartungAnrufe = Container.Reader.Item("WartungAnrufe").ToString
                        If Not Container.Reader.IsDBNull(30) Then tmp.WartungBeginn = Container.Reader.Item("WartungBeginn").ToString
                        If Not Container.Reader.IsDBNull(31) Then tmp.WartungEnde = Container.Reader.Item("WartungEnde").ToString
                        If Not Container.Reader.IsDBNull(32) Then tmp.Auftragsdatum = Container.Reader.Item("Auftragsdatum").ToString
                        If Not Container.Reader.IsDBNull(33) Then tmp.Auftragsnummer = Container.Reader.Item("Auftragsnummer").ToString
                        If Not Container.Reader.IsDBNull(34) Then tmp.Lieferdatum = Container.Reader.Item("Lieferdatum").ToString
                        If Not Container.Reader.IsDBNull(35) Then tmp.Inbetriebnahmedatum = Container.Reader.Item("Inbetriebnahmedatum").ToString
                        If Not Container.Reader.IsDBNull(36) Then tmp.Abnahmedatum = Container.Reader.Item("Abnahmedatum").ToString
                        If Not Container.Reader.IsDBNull(37) Then tmp.Garantiedatum = Container.Reader.Item("Garantiedatum").ToString
                        If Not Container.Reader.IsDBNull(38) Then tmp.WartungBerechnetBis = Container.Reader.Item("WartungBerechnetBis").ToString
                        If Not Container.Reader.IsDBNull(39) Then tmp.DauerTage = Container.Reader.Item("DauerTage").ToString
                        If Not Container.Reader.IsDBNull(40) Then tmp.ProjektNummer = Container.Reader.Item("ProjektNummer").ToString
                        If Not Container.Reader.IsDBNull(41) Then tmp.Bemerkung2 = Container.Reader.Item("Bemerkung2").ToString
                        If Not Container.Reader.IsDBNull(42) Then tmp.Bemerkung3 = Container.Reader.Item("Bemerkung3").ToString
                        If Not Container.Reader.IsDBNull(43) Then tmp.Bemerkung4 = Container.Reader.Item("Bemerkung4").ToString
                        If Not Container.Reader.IsDBNull(44) Then tmp.WartungBetrag = Container.Reader.Item("WartungBetrag").ToString
                        If Not Container.Reader.IsDBNull(45) Then tmp.WartungVertragsnr = Container.Reader.Item("WartungVertragsnr").ToString
                        If Not Container.Reader.IsDBNull(46) Then tmp.SWVersion = Container.Reader.Item("SWVersion").ToString
                        If Not Container.Reader.IsDBNull(47) Then tmp.Installationsdatum = Container.Reader.Item("Installationsdatum").ToString
                        If Not Container.Reader.IsDBNull(48) Then tmp.WartungMonatJahr = Container.Reader.Item("WartungMonatJahr").ToString
                        If Not Container.Reader.IsDBNull(49) Then tmp.RMANummer = CLng(Container.Reader.Item("RMANummer"))
                        If Not Container.Reader.IsDBNull(50) Then tmp.TempReserviert = CLng(Container.Reader.Item("TempReserviert"))
                        If Not Container.Reader.IsDBNull(51) Then tmp.SBJN = CInt(Container.Reader.Item("SBJN"))
                        If Not Container.Reader.IsDBNull(52) Then tmp.SBASPName = Container.Reader.Item("SBASPName").ToString
                        If Not Container.Reader.IsDBNull(53) Then tmp.SBMethode = Container.Reader.Item("SBMethode").ToString
                        If Not Container.Reader.IsDBNull(54) Then tmp.SBVorlage = Container.Reader.Item("SBVorlage").ToString
                        If Not Container.Reader.IsDBNull(55) Then tmp.SBASPNummer = CLng(Container.Reader.Item("SBASPNummer"))
                        If Not Container.Reader.IsDBNull(56) Then tmp.NaechsteWartung = CDate(Container.Reader.GetDateTime("NaechsteWartung"))
                        If Not Container.Reader.IsDBNull(57) Then tmp.ALTATECNrBetreiber = CLng(Container.Reader.Item("ALTATECNrBetreiber"))
                        If Not Container.Reader.IsDBNull(58) Then tmp.ReserviertFürAuftrag = Container.Reader.Item("ReserviertFürAuftrag").ToString
                        If Not Container.Reader.IsDBNull(59) Then tmp.LetzteWartung = CDate(Container.Reader.GetDateTime("LetzteWartung"))
                        If Not Container.Reader.IsDBNull(60) Then tmp.ArtikelnummerKunde = Container.Reader.Item("ArtikelnummerKunde").ToString
                        If Not Container.Reader.IsDBNull(61) Then tmp.InternePAPosNummer = CLng(Container.Reader.Item("InternePAPosNummer"))
                        If Not Container.Reader.IsDBNull(62) Then tmp.RMA_Alte_Auf_Und_ALTATECNr = Container.Reader.Item("RMA_Alte_Auf_Und_ALTATECNr").ToString

                    Else
                        ' Named branch. Each requested name is looked up by GetOrdinal and read by
                        ' name, so every name listed must also appear in the result set. A name
                        ' listed twice sets its property twice and raises two notifications.
                        For Each TempName In Felder
                            ' There is no Case Else, so any name not matched below, such as a
                            ' misspelled column or an expression, is skipped silently and its
                            ' property keeps its default.
                            Select Case TempName.Trim
                                Case "NUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = CLng(Container.Reader.Item("Nummer"))
                                Case "INTERNEARTIKELNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneArtikelNummer")) Then tmp.InterneArtikelNummer = CLng(Container.Reader.Item("InterneArtikelNummer"))
                                Case "INTERNESTELLPLATZNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneStellplatzNummer")) Then tmp.InterneStellplatzNummer = CLng(Container.Reader.Item("InterneStellplatzNummer"))
                                Case "INTERNEAUFTRAGSNUMMERNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneAuftragsnummerNummer")) Then tmp.InterneAuftragsnummerNummer = CLng(Container.Reader.Item("InterneAuftragsnummerNummer"))
                                ' Either spelling fills InterneALTATECNummer, but the value is
                                ' always read from the column named InterneALTATECNummer.
                                Case "INTERNEEMISNUMMER", "INTERNEALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InterneALTATECNummer")) Then tmp.InterneALTATECNummer = CLng(Container.Reader.Item("InterneALTATECNummer"))
                                Case "SERIENNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Seriennummer")) Then tmp.Seriennummer = Container.Reader.Item("Seriennummer").ToString
                                Case "INTERNEPOSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InternePosNummer")) Then tmp.InternePosNummer = CLng(Container.Reader.Item("InternePosNummer"))
                                Case "ENDKUNDEEMISNUMMER", "ENDKUNDEALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EndkundeALTATECNummer")) Then tmp.EndkundeALTATECNummer = CLng(Container.Reader.Item("EndkundeALTATECNummer"))
                                Case "DATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Datum")) Then tmp.Datum = CDate(Container.Reader.GetDateTime("Datum"))
                                Case "BESTELLNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bestellnummer")) Then tmp.Bestellnummer = CLng(Container.Reader.Item("Bestellnummer"))
                                Case "LIEFERANTENNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferantennummer")) Then tmp.Lieferantennummer = CLng(Container.Reader.Item("Lieferantennummer"))
                                Case "BEMERKUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung")) Then tmp.Bemerkung = Container.Reader.Item("Bemerkung").ToString
                                Case "PANUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PANummer")) Then tmp.PANummer = CLng(Container.Reader.Item("PANummer"))
                                Case "USER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("User")) Then tmp.User = Container.Reader.Item("User").ToString
                                Case "SNGEDRUCKTJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SNGedrucktJN")) Then tmp.SNGedrucktJN = CInt(Container.Reader.Item("SNGedrucktJN"))
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = CDate(Container.Reader.GetDateTime("TStamp"))
                                Case "ANGELEGTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegtam")) Then tmp.Angelegtam = Container.Reader.Item("Angelegtam").ToString
                                Case "ANGELEGTVON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegtvon")) Then tmp.Angelegtvon = Container.Reader.Item("Angelegtvon").ToString
                                ' The umlaut survives ToUpper, so "geändertam" in sFelder becomes
                                ' "GEÄNDERTAM" and matches this literal.
                                Case "GEÄNDERTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändertam")) Then tmp.Geändertam = Container.Reader.Item("Geändertam").ToString
                                Case "GEÄNDERTVON"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändertvon")) Then tmp.Geändertvon = Container.Reader.Item("Geändertvon").ToString
                                Case "AUFSTELLUNGSORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Aufstellungsort")) Then tmp.Aufstellungsort = Container.Reader.Item("Aufstellungsort").ToString
                                Case "GERÄTETYP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gerätetyp")) Then tmp.Gerätetyp = Container.Reader.Item("Gerätetyp").ToString
                                Case "GEBÄUDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gebäude")) Then tmp.Gebäude = Container.Reader.Item("Gebäude").ToString
                                Case "ANSPRECHPARTNER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ansprechpartner")) Then tmp.Ansprechpartner = Container.Reader.Item("Ansprechpartner").ToString
                                Case "BESCHREIBUNG2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung2")) Then tmp.Beschreibung2 = Container.Reader.Item("Beschreibung2").ToString
                                Case "GEKAUFTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gekauftam")) Then tmp.Gekauftam = Container.Reader.Item("Gekauftam").ToString
                                Case "INSTALLIERTAM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Installiertam")) Then tmp.Installiertam = Container.Reader.Item("Installiertam").ToString
                                Case "STATUS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Status")) Then tmp.Status = Container.Reader.Item("Status").ToString
                                Case "WARTUNGJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungJN")) Then tmp.WartungJN = CInt(Container.Reader.Item("WartungJN"))
                                Case "WARTUNGANRUFE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungAnrufe")) Then tmp.WartungAnrufe = Container.Reader.Item("WartungAnrufe").ToString
                                Case "WARTUNGBEGINN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungBeginn")) Then tmp.WartungBeginn = Container.Reader.Item("WartungBeginn").ToString
                                Case "WARTUNGENDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungEnde")) Then tmp.WartungEnde = Container.Reader.Item("WartungEnde").ToString
                                Case "AUFTRAGSDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Auftragsdatum")) Then tmp.Auftragsdatum = Container.Reader.Item("Auftragsdatum").ToString
                                Case "AUFTRAGSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Auftragsnummer")) Then tmp.Auftragsnummer = Container.Reader.Item("Auftragsnummer").ToString
                                Case "LIEFERDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferdatum")) Then tmp.Lieferdatum = Container.Reader.Item("Lieferdatum").ToString
                                Case "INBETRIEBNAHMEDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Inbetriebnahmedatum")) Then tmp.Inbetriebnahmedatum = Container.Reader.Item("Inbetriebnahmedatum").ToString
                                Case "ABNAHMEDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Abnahmedatum")) Then tmp.Abnahmedatum = Container.Reader.Item("Abnahmedatum").ToString
                                Case "GARANTIEDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Garantiedatum")) Then tmp.Garantiedatum = Container.Reader.Item("Garantiedatum").ToString
                                Case "WARTUNGBERECHNETBIS"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungBerechnetBis")) Then tmp.WartungBerechnetBis = Container.Reader.Item("WartungBerechnetBis").ToString
                                Case "DAUERTAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("DauerTage")) Then tmp.DauerTage = Container.Reader.Item("DauerTage").ToString
                                Case "PROJEKTNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ProjektNummer")) Then tmp.ProjektNummer = Container.Reader.Item("ProjektNummer").ToString
                                Case "BEMERKUNG2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung2")) Then tmp.Bemerkung2 = Container.Reader.Item("Bemerkung2").ToString
                                Case "BEMERKUNG3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung3")) Then tmp.Bemerkung3 = Container.Reader.Item("Bemerkung3").ToString
                                Case "BEMERKUNG4"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Bemerkung4")) Then tmp.Bemerkung4 = Container.Reader.Item("Bemerkung4").ToString
                                Case "WARTUNGBETRAG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungBetrag")) Then tmp.WartungBetrag = Container.Reader.Item("WartungBetrag").ToString
                                Case "WARTUNGVERTRAGSNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungVertragsnr")) Then tmp.WartungVertragsnr = Container.Reader.Item("WartungVertragsnr").ToString
                                Case "SWVERSION"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SWVersion")) Then tmp.SWVersion = Container.Reader.Item("SWVersion").ToString
                                Case "INSTALLATIONSDATUM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Installationsdatum")) Then tmp.Installationsdatum = Container.Reader.Item("Installationsdatum").ToString
                                Case "WARTUNGMONATJAHR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WartungMonatJahr")) Then tmp.WartungMonatJahr = Container.Reader.Item("WartungMonatJahr").ToString
                                Case "RMANUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RMANummer")) Then tmp.RMANummer = CLng(Container.Reader.Item("RMANummer"))
                                Case "TEMPRESERVIERT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TempReserviert")) Then tmp.TempReserviert = CLng(Container.Reader.Item("TempReserviert"))
                                Case "SBJN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBJN")) Then tmp.SBJN = CInt(Container.Reader.Item("SBJN"))
                                Case "SBASPNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBASPName")) Then tmp.SBASPName = Container.Reader.Item("SBASPName").ToString
                                Case "SBMETHODE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBMethode")) Then tmp.SBMethode = Container.Reader.Item("SBMethode").ToString
                                Case "SBVORLAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBVorlage")) Then tmp.SBVorlage = Container.Reader.Item("SBVorlage").ToString
                                Case "SBASPNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SBASPNummer")) Then tmp.SBASPNummer = CLng(Container.Reader.Item("SBASPNummer"))
                                Case "NAECHSTEWARTUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NaechsteWartung")) Then tmp.NaechsteWartung = CDate(Container.Reader.GetDateTime("NaechsteWartung"))
                                Case "EMISNRBETREIBER", "ALTATECNRBETREIBER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNrBetreiber")) Then tmp.ALTATECNrBetreiber = CLng(Container.Reader.Item("ALTATECNrBetreiber"))
                                Case "RESERVIERTFÜRAUFTRAG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ReserviertFürAuftrag")) Then tmp.ReserviertFürAuftrag = Container.Reader.Item("ReserviertFürAuftrag").ToString
                                Case "LETZTEWARTUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LetzteWartung")) Then tmp.LetzteWartung = CDate(Container.Reader.GetDateTime("LetzteWartung"))
                                Case "ARTIKELNUMMERKUNDE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ArtikelnummerKunde")) Then tmp.ArtikelnummerKunde = Container.Reader.Item("ArtikelnummerKunde").ToString
                                Case "INTERNEPAPOSNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("InternePAPosNummer")) Then tmp.InternePAPosNummer = CLng(Container.Reader.Item("InternePAPosNummer"))
                                Case "RMA_ALTE_AUF_UND_EMISNR", "RMA_ALTE_AUF_UND_ALTATECNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RMA_Alte_Auf_Und_ALTATECNr")) Then tmp.RMA_Alte_Auf_Und_ALTATECNr = Container.Reader.Item("RMA_Alte_Auf_Und_ALTATECNr").ToString

                            End Select
                        Next
                    End If
                    ' Each returned object is given the Datenbank it was loaded from.
                    tmp.Database = Datenbank
                    _Temp.Add(tmp)
                Loop
            End If

        End Using
        Return _Temp

    End Function
    ''' <summary>
    ''' Returns an empty string for Nothing, so string concatenation in Update never meets Nothing.
    ''' Any other value goes through MySqlHelper.EscapeString, which backslash-escapes quotes and
    ''' similar characters so the text can sit between the single quotes the callers add. Example:
    ''' it's becomes it\'s. Only String fields pass through here; numbers are written bare and Dates
    ''' go through SqlDatum.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
    ''' <summary>
    ''' Writes the whole object as one row, choosing INSERT or UPDATE from whether a row with the
    ''' current Nummer exists. AnlegenWennNeu = False never inserts: when no row exists, the UPDATE
    ''' runs and matches nothing. The Boolean result is the ExecuteNonQuery return value converted
    ''' with CBool.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The check uses Nummer as it is now. For an unnumbered object it asks whether a row with
        ' Nummer -1 exists, before any number is assigned.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("seriennummern", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' Only a missing row combined with AnlegenWennNeu = True leads to INSERT. An existing row,
        ' or AnlegenWennNeu = False, always leads to the UPDATE branch.
        If exists = False And AnlegenWennNeu = True Then
            ' Only -1 triggers numbering; any other Nummer set by the caller is inserted as is.
            ' The counter comes from Datenbank, or from a new Database when Datenbank is Nothing,
            ' since a two-argument If returns its first operand unless it is Nothing. Assigning
            ' through the property raises a notification, so bound views see the new number.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("seriennummern")

            ' The column list and the value list must stay in the same order, so a new column
            ' needs an entry at the same position in both. TStamp is in neither list. Numbers and
            ' flags are written bare, Strings escaped inside quotes, Dates via SqlDatum inside
            ' quotes.
            SQL = "INSERT INTO seriennummern(Nummer, InterneArtikelNummer, InterneStellplatzNummer, InterneAuftragsnummerNummer, InterneALTATECNummer, Seriennummer, InternePosNummer, EndkundeALTATECNummer, Datum, Bestellnummer, Lieferantennummer, Bemerkung, PANummer, User, SNGedrucktJN, Angelegtam, Angelegtvon, Geändertam, Geändertvon, Aufstellungsort, Gerätetyp, Gebäude, Ansprechpartner, Beschreibung2, Gekauftam, Installiertam, Status, WartungJN, WartungAnrufe, WartungBeginn, WartungEnde, Auftragsdatum, Auftragsnummer, Lieferdatum, Inbetriebnahmedatum, Abnahmedatum, Garantiedatum, WartungBerechnetBis, DauerTage, ProjektNummer, Bemerkung2, Bemerkung3, Bemerkung4, WartungBetrag, WartungVertragsnr, SWVersion, Installationsdatum, WartungMonatJahr, RMANummer, TempReserviert, SBJN, SBASPName, SBMethode, SBVorlage, SBASPNummer, NaechsteWartung, ALTATECNrBetreiber, ReserviertFürAuftrag, LetzteWartung, ArtikelnummerKunde, InternePAPosNummer, RMA_Alte_Auf_Und_ALTATECNr) VALUES (" & Nummer & ", " & InterneArtikelNummer & ", " & InterneStellplatzNummer & ", " & InterneAuftragsnummerNummer & ", " & InterneALTATECNummer & ", '" & SqlText(Seriennummer) & "', " & InternePosNummer & ", " & EndkundeALTATECNummer & ", '" & SqlDatum(Datum) & "', " & Bestellnummer & ", " & Lieferantennummer & ", '" & SqlText(Bemerkung) & "', " & PANummer & ", '" & SqlText(User) & "', " & SNGedrucktJN & ", '" & SqlText(Angelegtam) & "', '" & SqlText(Angelegtvon) & "', '" & SqlText(Geändertam) & "', '" & SqlText(Geändertvon) & "', '" & SqlText(Aufstellungsort) & "', '" & SqlText(Gerätetyp) & "', '" & SqlText(Gebäude) & "', '" & SqlText(Ansprechpartner) & "', '" & SqlText(Beschreibung2) & "', '" & SqlText(Gekauftam) & "', '" & SqlText(Installiertam) & "', '" & SqlText(Status) & "', " & WartungJN & ", '" & SqlText(WartungAnrufe) & "', '" & SqlText(WartungBeginn) & "', '" & SqlText(WartungEnde) & "', '" & SqlText(Auftragsdatum) & "', '" & SqlText(Auftragsnummer) & "', '" & SqlText(Lieferdatum) & "', '" & SqlText(Inbetriebnahmedatum) & "', '" & SqlText(Abnahmedatum) & "', '" & SqlText(Garantiedatum) & "', '" & SqlText(WartungBerechnetBis) & "', '" & SqlText(DauerTage) & "', '" & SqlText(ProjektNummer) & "', '" & SqlText(Bemerkung2) & "', '" & SqlText(Bemerkung3) & "', '" & SqlText(Bemerkung4) & "', '" & SqlText(WartungBetrag) & "', '" & SqlText(WartungVertragsnr) & "', '" & SqlText(SWVersion) & "', '" & SqlText(Installationsdatum) & "', '" & SqlText(WartungMonatJahr) & "', " & RMANummer & ", " & TempReserviert & ", " & SBJN & ", '" & SqlText(SBASPName) & "', '" & SqlText(SBMethode) & "', '" & SqlText(SBVorlage) & "', " & SBASPNummer & ", '" & SqlDatum(NaechsteWartung) & "', " & ALTATECNrBetreiber & ", '" & SqlText(ReserviertFürAuftrag) & "', '" & SqlDatum(LetzteWartung) & "', '" & SqlText(ArtikelnummerKunde) & "', " & InternePAPosNummer & ", '" & SqlText(RMA_Alte_Auf_Und_ALTATECNr) & "');"
        Else
            ' Every column, Nummer included, is set to the object's values, and the row is
            ' selected only by Nummer. Example: for Nummer 12 the statement ends with WHERE Nummer
            ' = 12; and overwrites every listed column of row 12.
            SQL = "UPDATE seriennummern SET Nummer = " & Nummer & ", InterneArtikelNummer = " & InterneArtikelNummer & ", InterneStellplatzNummer = " & InterneStellplatzNummer & ", InterneAuftragsnummerNummer = " & InterneAuftragsnummerNummer & ", InterneALTATECNummer = " & InterneALTATECNummer & ", Seriennummer = '" & SqlText(Seriennummer) & "', InternePosNummer = " & InternePosNummer & ", EndkundeALTATECNummer = " & EndkundeALTATECNummer & ", Datum = '" & SqlDatum(Datum) & "', Bestellnummer = " & Bestellnummer & ", Lieferantennummer = " & Lieferantennummer & ", Bemerkung = '" & SqlText(Bemerkung) & "', PANummer = " & PANummer & ", User = '" & SqlText(User) & "', SNGedrucktJN = " & SNGedrucktJN & ", Angelegtam = '" & SqlText(Angelegtam) & "', Angelegtvon = '" & SqlText(Angelegtvon) & "', Geändertam = '" & SqlText(Geändertam) & "', Geändertvon = '" & SqlText(Geändertvon) & "', Aufstellungsort = '" & SqlText(Aufstellungsort) & "', Gerätetyp = '" & SqlText(Gerätetyp) & "', Gebäude = '" & SqlText(Gebäude) & "', Ansprechpartner = '" & SqlText(Ansprechpartner) & "', Beschreibung2 = '" & SqlText(Beschreibung2) & "', Gekauftam = '" & SqlText(Gekauftam) & "', Installiertam = '" & SqlText(Installiertam) & "', Status = '" & SqlText(Status) & "', WartungJN = " & WartungJN & ", WartungAnrufe = '" & SqlText(WartungAnrufe) & "', WartungBeginn = '" & SqlText(WartungBeginn) & "', WartungEnde = '" & SqlText(WartungEnde) & "', Auftragsdatum = '" & SqlText(Auftragsdatum) & "', Auftragsnummer = '" & SqlText(Auftragsnummer) & "', Lieferdatum = '" & SqlText(Lieferdatum) & "', Inbetriebnahmedatum = '" & SqlText(Inbetriebnahmedatum) & "', Abnahmedatum = '" & SqlText(Abnahmedatum) & "', Garantiedatum = '" & SqlText(Garantiedatum) & "', WartungBerechnetBis = '" & SqlText(WartungBerechnetBis) & "', DauerTage = '" & SqlText(DauerTage) & "', ProjektNummer = '" & SqlText(ProjektNummer) & "', Bemerkung2 = '" & SqlText(Bemerkung2) & "', Bemerkung3 = '" & SqlText(Bemerkung3) & "', Bemerkung4 = '" & SqlText(Bemerkung4) & "', WartungBetrag = '" & SqlText(WartungBetrag) & "', WartungVertragsnr = '" & SqlText(WartungVertragsnr) & "', SWVersion = '" & SqlText(SWVersion) & "', Installationsdatum = '" & SqlText(Installationsdatum) & "', WartungMonatJahr = '" & SqlText(WartungMonatJahr) & "', RMANummer = " & RMANummer & ", TempReserviert = " & TempReserviert & ", SBJN = " & SBJN & ", SBASPName = '" & SqlText(SBASPName) & "', SBMethode = '" & SqlText(SBMethode) & "', SBVorlage = '" & SqlText(SBVorlage) & "', SBASPNummer = " & SBASPNummer & ", NaechsteWartung = '" & SqlDatum(NaechsteWartung) & "', ALTATECNrBetreiber = " & ALTATECNrBetreiber & ", ReserviertFürAuftrag = '" & SqlText(ReserviertFürAuftrag) & "', LetzteWartung = '" & SqlDatum(LetzteWartung) & "', ArtikelnummerKunde = '" & SqlText(ArtikelnummerKunde) & "', InternePAPosNummer = " & InternePAPosNummer & ", RMA_Alte_Auf_Und_ALTATECNr = '" & SqlText(RMA_Alte_Auf_Und_ALTATECNr) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' A numeric result of zero becomes False and any other number becomes True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function
    ''' <summary>
    ''' Removes the rows whose Nummer equals the current value. The object keeps its data and its
    ''' Nummer, so a later Update(True, ...) finds no row and inserts it again under the same
    ''' number. For an unnumbered object the statement targets Nummer -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM seriennummern WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
