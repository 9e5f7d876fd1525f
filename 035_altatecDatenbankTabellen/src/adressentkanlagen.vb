Imports altatec.Database

''' <summary>
''' Holds one row of the adressentkanlagen table in memory and moves it between a MySQL database and
''' bindable properties. Getadressentkanlagen builds a SELECT from a field list and a WHERE text. It
''' reads each result row into a new instance through the property setters and tags that instance
''' with the database it came from. Update and Delete act on the row identified by Nummer, building
''' INSERT, UPDATE or DELETE text by concatenation, with strings passed through SqlText and numbers
''' and flags written unquoted. Every property setter stores its value and then calls the inherited
''' NotifyPropertyChanged with its own name.
''' </summary>
Public Class adressentkanlagen
    Inherits altatec.MVVM.EntitieBase

#Region " Tabellenvariablen "

    ''' <summary>
    ''' -1 marks an instance that has no table number yet. Update replaces it with a new number from
    ''' ZählerID only when the record is not found and AnlegenWennNeu is True, just before building
    ''' the INSERT. An object read by Getadressentkanlagen keeps -1 only if its Nummer column is
    ''' NULL or was not in the field list.
    ''' </summary>
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Filled from the constructor parameter emisnummer. In a field-list query either of the names
    ''' EMISNUMMER and ALTATECNUMMER causes the ALTATECNummer column to be read into it. INSERT and
    ''' UPDATE write it unquoted, as a plain number.
    ''' </summary>
    Private _ALTATECNummer As Long


    ''' <summary>
    ''' Like every String field it starts as Nothing; if nothing is assigned, SqlText turns that
    ''' into an empty string, so Update stores '' in the column.
    ''' </summary>
    Private _Consulter As String


    ''' <summary>
    ''' Like every Date field here it starts at the Date default, midnight of 1 January of year 1.
    ''' It keeps that value on rows where the column is NULL or not selected, and Update still sends
    ''' it through SqlDatum like any other date.
    ''' </summary>
    Private _Entscheidungszeitpunkt As Date


    Private _BezugWann As Date


    Private _AnschlussNetzBetreiber As String


    Private _VerbindungsnetzBetreiber As String


    ''' <summary>
    ''' Kept as text: it is read with ToString() and written between single quotes after SqlText,
    ''' exactly like ZimmerAnzahl, Konferenzraeume, AnzahlNebenstellen and the other String fields,
    ''' so no numeric check happens in this class.
    ''' </summary>
    Private _AnzahlAccessPoints As String


    Private _LieferantInternet As String


    Private _Betreiber As String


    Private _InternetLoesung As String


    Private _FrontOfficeSystem As String


    Private _InternetGateway As String


    ''' <summary>
    ''' One of the contract end dates; each of these Date fields (VertragsendeInternet,
    ''' VertragsendeTKAnlage, VertragsEndeOlymp, MietVertragsEnde, ServiceVertragsEnde,
    ''' LeasingVertragsEnde, ManagedServVertragEnde) is read with GetDateTime and written quoted
    ''' around the SqlDatum result.
    ''' </summary>
    Private _VertragsendeInternet As Date


    Private _ZimmerAnzahl As String


    Private _Konferenzraeume As String


    Private _LieferantTK As String


    Private _Anlagentyp As String


    ''' <summary>
    ''' A year held as a String, so whatever text the column holds is taken over unchanged by
    ''' ToString() and written back quoted; the same is true of InstallationsJahrVerkabelung.
    ''' </summary>
    Private _InstallationsJahrAnlage As String


    Private _VertragsartTKAnlage As String


    Private _VertragsendeTKAnlage As Date


    Private _SonstigerLieferant As String


    Private _Releasestand As String


    Private _AnzahlNebenstellen As String


    Private _VerkabelungsTyp As String


    Private _AktiveKomponenten As String


    Private _NetzTopologien As String


    Private _LieferantVerkabelung As String


    Private _InstallationsJahrVerkabelung As String


    Private _OlympKdnNr As String


    Private _VertragsArt As String


    Private _VertragsDatum As Date


    Private _VertragsEndeOlymp As Date


    Private _VertragsNummer As String


    Private _MietVertragsEnde As Date


    Private _Abnahmedatum As Date


    Private _ServicevertragsTyp As String


    Private _ServiceVertragsDauer As String


    Private _ServiceVertragsEnde As Date


    Private _LeasingDauer As String


    Private _LeasingVertragsEnde As Date


    Private _Dienstleister As String


    ''' <summary>
    ''' Stored as text, not as a number, so any formatting of the amount is kept exactly as the
    ''' column or the caller supplied it.
    ''' </summary>
    Private _Restwert As String


    Private _ManagedServVertragEnde As Date


    Private _ManagedServVertragTyp As String


    Private _ManagedServVertragDauer As String


    ''' <summary>
    ''' The first of the Integer fields. Values are assigned straight from reader objects through
    ''' VB's implicit conversion and concatenated into SQL without quotes, so an unset one is
    ''' written as 0.
    ''' </summary>
    Private _NeuerStandort As Integer


    ''' <summary>
    ''' DectJN and every later JN field are Integer and are read, stored and written exactly like
    ''' NeuerStandort; nothing in this class limits them to particular values.
    ''' </summary>
    Private _DectJN As Integer


    Private _CTIJN As Integer


    Private _UnifiedMessagingJN As Integer


    Private _IndMusikAnsJN As Integer


    Private _GDEJN As Integer


    Private _ANNAJN As Integer


    Private _VoWLANJN As Integer


    Private _VOIPTlnJN As Integer


    Private _CallCenterJN As Integer


    Private _AlarmserverJN As Integer


    Private _HomeOfficesJN As Integer


    Private _VernetzungJN As Integer


    Private _GSMClientJN As Integer


    Private _UnifiedCommunicationJN As Integer


    Private _WebFoxJN As Integer


    Private _InternetMailJN As Integer


    Private _WlanJN As Integer


    Private _MietVertragJN As Integer


    Private _ServiceVertragJN As Integer


    Private _LeasingVertragJN As Integer


    Private _ManagedServVertragJN As Integer


    Private _WlanGewerblichJN As Integer


    ''' <summary>
    ''' Handled like the other JN flags: Update writes whatever value the object holds, so a caller
    ''' who wants the column changed must set it before calling Update.
    ''' </summary>
    Private _DatensatzGeaendertJN As Integer


    ''' <summary>
    ''' The last column written by INSERT and UPDATE; unlike the integer flags just before it, it is
    ''' text and goes in quoted after SqlText.
    ''' </summary>
    Private _MonatlicheKosten As String


    ''' <summary>
    ''' Read from position 71 or from a TSTAMP field-list entry, but absent from the column lists of
    ''' both INSERT and UPDATE, so a value set here is not sent to the table by this class.
    ''' </summary>
    Private _TStamp As Date


#End Region

#Region "Eingabeparameter "

    ''' <summary>
    ''' Leaves every field at its default: Nummer -1, strings Nothing, dates the Date default and
    ''' integers 0. Getadressentkanlagen creates each row object with this form and then fills it
    ''' through the setters.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns all 72 fields in declaration order directly to the backing fields, so unlike the
    ''' setters it raises no NotifyPropertyChanged. Arguments are matched by position, which means
    ''' the call must follow this exact parameter order. Passing -1 as nummer keeps the
    ''' not-yet-numbered state that Update resolves on insert.
    ''' </summary>
    Public Sub New(nummer As Long, emisnummer As Long, consulter As String, entscheidungszeitpunkt As Date, bezugwann As Date, anschlussnetzbetreiber As String, verbindungsnetzbetreiber As String, anzahlaccesspoints As String, lieferantinternet As String, betreiber As String, internetloesung As String, frontofficesystem As String, internetgateway As String, vertragsendeinternet As Date, zimmeranzahl As String, konferenzraeume As String, lieferanttk As String, anlagentyp As String, installationsjahranlage As String, vertragsarttkanlage As String, vertragsendetkanlage As Date, sonstigerlieferant As String, releasestand As String, anzahlnebenstellen As String, verkabelungstyp As String, aktivekomponenten As String, netztopologien As String, lieferantverkabelung As String, installationsjahrverkabelung As String, olympkdnnr As String, vertragsart As String, vertragsdatum As Date, vertragsendeolymp As Date, vertragsnummer As String, mietvertragsende As Date, abnahmedatum As Date, servicevertragstyp As String, servicevertragsdauer As String, servicevertragsende As Date, leasingdauer As String, leasingvertragsende As Date, dienstleister As String, restwert As String, managedservvertragende As Date, managedservvertragtyp As String, managedservvertragdauer As String, neuerstandort As Integer, dectjn As Integer, ctijn As Integer, unifiedmessagingjn As Integer, indmusikansjn As Integer, gdejn As Integer, annajn As Integer, vowlanjn As Integer, voiptlnjn As Integer, callcenterjn As Integer, alarmserverjn As Integer, homeofficesjn As Integer, vernetzungjn As Integer, gsmclientjn As Integer, unifiedcommunicationjn As Integer, webfoxjn As Integer, internetmailjn As Integer, wlanjn As Integer, mietvertragjn As Integer, servicevertragjn As Integer, leasingvertragjn As Integer, managedservvertragjn As Integer, wlangewerblichjn As Integer, datensatzgeaendertjn As Integer, monatlichekosten As String, tstamp As Date)
        _Nummer = nummer
        ' The parameter name differs from the field; the value passed here is the one that later
        ' appears as ALTATECNummer in INSERT and UPDATE.
        _ALTATECNummer = emisnummer
        _Consulter = consulter
        _Entscheidungszeitpunkt = entscheidungszeitpunkt
        _BezugWann = bezugwann
        _AnschlussNetzBetreiber = anschlussnetzbetreiber
        _VerbindungsnetzBetreiber = verbindungsnetzbetreiber
        _AnzahlAccessPoints = anzahlaccesspoints
        _LieferantInternet = lieferantinternet
        _Betreiber = betreiber
        _InternetLoesung = internetloesung
        _FrontOfficeSystem = frontofficesystem
        _InternetGateway = internetgateway
        _VertragsendeInternet = vertragsendeinternet
        _ZimmerAnzahl = zimmeranzahl
        _Konferenzraeume = konferenzraeume
        _LieferantTK = lieferanttk
        _Anlagentyp = anlagentyp
        _InstallationsJahrAnlage = installationsjahranlage
        _VertragsartTKAnlage = vertragsarttkanlage
        _VertragsendeTKAnlage = vertragsendetkanlage
        _SonstigerLieferant = sonstigerlieferant
        _Releasestand = releasestand
        _AnzahlNebenstellen = anzahlnebenstellen
        _VerkabelungsTyp = verkabelungstyp
        _AktiveKomponenten = aktivekomponenten
        _NetzTopologien = netztopologien
        _LieferantVerkabelung = lieferantverkabelung
        _InstallationsJahrVerkabelung = installationsjahrverkabelung
        _OlympKdnNr = olympkdnnr
        _VertragsArt = vertragsart
        _VertragsDatum = vertragsdatum
        _VertragsEndeOlymp = vertragsendeolymp
        _VertragsNummer = vertragsnummer
        _MietVertragsEnde = mietvertragsende
        _Abnahmedatum = abnahmedatum
        _ServicevertragsTyp = servicevertragstyp
        _ServiceVertragsDauer = servicevertragsdauer
        _ServiceVertragsEnde = servicevertragsende
        _LeasingDauer = leasingdauer
        _LeasingVertragsEnde = leasingvertragsende
        _Dienstleister = dienstleister
        _Restwert = restwert
        _ManagedServVertragEnde = managedservvertragende
        _ManagedServVertragTyp = managedservvertragtyp
        _ManagedServVertragDauer = managedservvertragdauer
        _NeuerStandort = neuerstandort
        _DectJN = dectjn
        _CTIJN = ctijn
        _UnifiedMessagingJN = unifiedmessagingjn
        _IndMusikAnsJN = indmusikansjn
        _GDEJN = gdejn
        _ANNAJN = annajn
        _VoWLANJN = vowlanjn
        _VOIPTlnJN = voiptlnjn
        _CallCenterJN = callcenterjn
        _AlarmserverJN = alarmserverjn
        _HomeOfficesJN = homeofficesjn
        _VernetzungJN = vernetzungjn
        _GSMClientJN = gsmclientjn
        _UnifiedCommunicationJN = unifiedcommunicationjn
        _WebFoxJN = webfoxjn
        _InternetMailJN = internetmailjn
        _WlanJN = wlanjn
        _MietVertragJN = mietvertragjn
        _ServiceVertragJN = servicevertragjn
        _LeasingVertragJN = leasingvertragjn
        _ManagedServVertragJN = managedservvertragjn
        _WlanGewerblichJN = wlangewerblichjn
        _DatensatzGeaendertJN = datensatzgeaendertjn
        _MonatlicheKosten = monatlichekosten
        ' tstamp is accepted and stored here, but Update does not include TStamp in the statements
        ' it builds.
        _TStamp = tstamp
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Key for Update (existence check, INSERT value and UPDATE WHERE) and for Delete. If it is
    ''' changed on a loaded object, the next Update or Delete acts on the row with the new number
    ''' and leaves the old row as it was.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Raised on every assignment, including one that stores the same value. It is also
            ' raised once per column while Getadressentkanlagen fills a fresh object.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    ''' <summary>
    ''' Also reachable through the alias EMISNUMMER when a field list is used in
    ''' Getadressentkanlagen; both names read the same column.
    ''' </summary>
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            ' The string passed must equal the property name. If the property is renamed without
            ' changing this literal, the notification names a property that no longer exists; the
            ' same holds for every setter below.
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property


    Public Property Consulter() As String
        Get
            Return _Consulter
        End Get
        Set(ByVal value As String)
            _Consulter = value
            NotifyPropertyChanged("Consulter")
        End Set
    End Property


    ''' <summary>
    ''' Filled with Reader.GetDateTime at position 3 in a '*' query. A NULL column leaves the Date
    ''' default, which Update then writes back through SqlDatum.
    ''' </summary>
    Public Property Entscheidungszeitpunkt() As Date
        Get
            Return _Entscheidungszeitpunkt
        End Get
        Set(ByVal value As Date)
            _Entscheidungszeitpunkt = value
            NotifyPropertyChanged("Entscheidungszeitpunkt")
        End Set
    End Property


    ''' <summary>
    ''' Read from position 4 and written right after Entscheidungszeitpunkt in both statements; the
    ''' order of the column list and the value list must stay aligned when either is edited.
    ''' </summary>
    Public Property BezugWann() As Date
        Get
            Return _BezugWann
        End Get
        Set(ByVal value As Date)
            _BezugWann = value
            NotifyPropertyChanged("BezugWann")
        End Set
    End Property


    Public Property AnschlussNetzBetreiber() As String
        Get
            Return _AnschlussNetzBetreiber
        End Get
        Set(ByVal value As String)
            _AnschlussNetzBetreiber = value
            NotifyPropertyChanged("AnschlussNetzBetreiber")
        End Set
    End Property


    Public Property VerbindungsnetzBetreiber() As String
        Get
            Return _VerbindungsnetzBetreiber
        End Get
        Set(ByVal value As String)
            _VerbindungsnetzBetreiber = value
            NotifyPropertyChanged("VerbindungsnetzBetreiber")
        End Set
    End Property


    ''' <summary>
    ''' Read from position 7 with ToString(), so a numeric column value arrives here as its text
    ''' form.
    ''' </summary>
    Public Property AnzahlAccessPoints() As String
        Get
            Return _AnzahlAccessPoints
        End Get
        Set(ByVal value As String)
            _AnzahlAccessPoints = value
            NotifyPropertyChanged("AnzahlAccessPoints")
        End Set
    End Property


    Public Property LieferantInternet() As String
        Get
            Return _LieferantInternet
        End Get
        Set(ByVal value As String)
            _LieferantInternet = value
            NotifyPropertyChanged("LieferantInternet")
        End Set
    End Property


    Public Property Betreiber() As String
        Get
            Return _Betreiber
        End Get
        Set(ByVal value As String)
            _Betreiber = value
            NotifyPropertyChanged("Betreiber")
        End Set
    End Property


    Public Property InternetLoesung() As String
        Get
            Return _InternetLoesung
        End Get
        Set(ByVal value As String)
            _InternetLoesung = value
            NotifyPropertyChanged("InternetLoesung")
        End Set
    End Property


    Public Property FrontOfficeSystem() As String
        Get
            Return _FrontOfficeSystem
        End Get
        Set(ByVal value As String)
            _FrontOfficeSystem = value
            NotifyPropertyChanged("FrontOfficeSystem")
        End Set
    End Property


    Public Property InternetGateway() As String
        Get
            Return _InternetGateway
        End Get
        Set(ByVal value As String)
            _InternetGateway = value
            NotifyPropertyChanged("InternetGateway")
        End Set
    End Property


    ''' <summary>
    ''' Position 13 in a '*' read. It is the first date after a block of String columns, so a change
    ''' to the table's column order shifts the IsDBNull check away from this name.
    ''' </summary>
    Public Property VertragsendeInternet() As Date
        Get
            Return _VertragsendeInternet
        End Get
        Set(ByVal value As Date)
            _VertragsendeInternet = value
            NotifyPropertyChanged("VertragsendeInternet")
        End Set
    End Property


    ''' <summary>
    ''' Text, read at position 14; the value is not parsed, so '12' and 'zwölf' are both stored and
    ''' written unchanged.
    ''' </summary>
    Public Property ZimmerAnzahl() As String
        Get
            Return _ZimmerAnzahl
        End Get
        Set(ByVal value As String)
            _ZimmerAnzahl = value
            NotifyPropertyChanged("ZimmerAnzahl")
        End Set
    End Property


    Public Property Konferenzraeume() As String
        Get
            Return _Konferenzraeume
        End Get
        Set(ByVal value As String)
            _Konferenzraeume = value
            NotifyPropertyChanged("Konferenzraeume")
        End Set
    End Property


    Public Property LieferantTK() As String
        Get
            Return _LieferantTK
        End Get
        Set(ByVal value As String)
            _LieferantTK = value
            NotifyPropertyChanged("LieferantTK")
        End Set
    End Property


    Public Property Anlagentyp() As String
        Get
            Return _Anlagentyp
        End Get
        Set(ByVal value As String)
            _Anlagentyp = value
            NotifyPropertyChanged("Anlagentyp")
        End Set
    End Property


    Public Property InstallationsJahrAnlage() As String
        Get
            Return _InstallationsJahrAnlage
        End Get
        Set(ByVal value As String)
            _InstallationsJahrAnlage = value
            NotifyPropertyChanged("InstallationsJahrAnlage")
        End Set
    End Property


    Public Property VertragsartTKAnlage() As String
        Get
            Return _VertragsartTKAnlage
        End Get
        Set(ByVal value As String)
            _VertragsartTKAnlage = value
            NotifyPropertyChanged("VertragsartTKAnlage")
        End Set
    End Property


    ''' <summary>
    ''' Position 20 in a '*' read; written quoted after SqlDatum as VertragsendeTKAnlage in both
    ''' INSERT and UPDATE.
    ''' </summary>
    Public Property VertragsendeTKAnlage() As Date
        Get
            Return _VertragsendeTKAnlage
        End Get
        Set(ByVal value As Date)
            _VertragsendeTKAnlage = value
            NotifyPropertyChanged("VertragsendeTKAnlage")
        End Set
    End Property


    Public Property SonstigerLieferant() As String
        Get
            Return _SonstigerLieferant
        End Get
        Set(ByVal value As String)
            _SonstigerLieferant = value
            NotifyPropertyChanged("SonstigerLieferant")
        End Set
    End Property


    Public Property Releasestand() As String
        Get
            Return _Releasestand
        End Get
        Set(ByVal value As String)
            _Releasestand = value
            NotifyPropertyChanged("Releasestand")
        End Set
    End Property


    Public Property AnzahlNebenstellen() As String
        Get
            Return _AnzahlNebenstellen
        End Get
        Set(ByVal value As String)
            _AnzahlNebenstellen = value
            NotifyPropertyChanged("AnzahlNebenstellen")
        End Set
    End Property


    Public Property VerkabelungsTyp() As String
        Get
            Return _VerkabelungsTyp
        End Get
        Set(ByVal value As String)
            _VerkabelungsTyp = value
            NotifyPropertyChanged("VerkabelungsTyp")
        End Set
    End Property


    Public Property AktiveKomponenten() As String
        Get
            Return _AktiveKomponenten
        End Get
        Set(ByVal value As String)
            _AktiveKomponenten = value
            NotifyPropertyChanged("AktiveKomponenten")
        End Set
    End Property


    Public Property NetzTopologien() As String
        Get
            Return _NetzTopologien
        End Get
        Set(ByVal value As String)
            _NetzTopologien = value
            NotifyPropertyChanged("NetzTopologien")
        End Set
    End Property


    Public Property LieferantVerkabelung() As String
        Get
            Return _LieferantVerkabelung
        End Get
        Set(ByVal value As String)
            _LieferantVerkabelung = value
            NotifyPropertyChanged("LieferantVerkabelung")
        End Set
    End Property


    Public Property InstallationsJahrVerkabelung() As String
        Get
            Return _InstallationsJahrVerkabelung
        End Get
        Set(ByVal value As String)
            _InstallationsJahrVerkabelung = value
            NotifyPropertyChanged("InstallationsJahrVerkabelung")
        End Set
    End Property


    ''' <summary>
    ''' Text at position 29; used here only as a stored value, with no lookup or check against any
    ''' other table.
    ''' </summary>
    Public Property OlympKdnNr() As String
        Get
            Return _OlympKdnNr
        End Get
        Set(ByVal value As String)
            _OlympKdnNr = value
            NotifyPropertyChanged("OlympKdnNr")
        End Set
    End Property


    Public Property VertragsArt() As String
        Get
            Return _VertragsArt
        End Get
        Set(ByVal value As String)
            _VertragsArt = value
            NotifyPropertyChanged("VertragsArt")
        End Set
    End Property


    ''' <summary>
    ''' Position 31; VertragsDatum and VertragsEndeOlymp are neighbouring date columns, read with
    ''' GetDateTime and written quoted after SqlDatum.
    ''' </summary>
    Public Property VertragsDatum() As Date
        Get
            Return _VertragsDatum
        End Get
        Set(ByVal value As Date)
            _VertragsDatum = value
            NotifyPropertyChanged("VertragsDatum")
        End Set
    End Property


    Public Property VertragsEndeOlymp() As Date
        Get
            Return _VertragsEndeOlymp
        End Get
        Set(ByVal value As Date)
            _VertragsEndeOlymp = value
            NotifyPropertyChanged("VertragsEndeOlymp")
        End Set
    End Property


    Public Property VertragsNummer() As String
        Get
            Return _VertragsNummer
        End Get
        Set(ByVal value As String)
            _VertragsNummer = value
            NotifyPropertyChanged("VertragsNummer")
        End Set
    End Property


    Public Property MietVertragsEnde() As Date
        Get
            Return _MietVertragsEnde
        End Get
        Set(ByVal value As Date)
            _MietVertragsEnde = value
            NotifyPropertyChanged("MietVertragsEnde")
        End Set
    End Property


    ''' <summary>
    ''' Position 35; like the other dates it is never Nothing, because Date is a value type, so an
    ''' unread value shows the Date default rather than an empty value.
    ''' </summary>
    Public Property Abnahmedatum() As Date
        Get
            Return _Abnahmedatum
        End Get
        Set(ByVal value As Date)
            _Abnahmedatum = value
            NotifyPropertyChanged("Abnahmedatum")
        End Set
    End Property


    Public Property ServicevertragsTyp() As String
        Get
            Return _ServicevertragsTyp
        End Get
        Set(ByVal value As String)
            _ServicevertragsTyp = value
            NotifyPropertyChanged("ServicevertragsTyp")
        End Set
    End Property


    Public Property ServiceVertragsDauer() As String
        Get
            Return _ServiceVertragsDauer
        End Get
        Set(ByVal value As String)
            _ServiceVertragsDauer = value
            NotifyPropertyChanged("ServiceVertragsDauer")
        End Set
    End Property


    Public Property ServiceVertragsEnde() As Date
        Get
            Return _ServiceVertragsEnde
        End Get
        Set(ByVal value As Date)
            _ServiceVertragsEnde = value
            NotifyPropertyChanged("ServiceVertragsEnde")
        End Set
    End Property


    Public Property LeasingDauer() As String
        Get
            Return _LeasingDauer
        End Get
        Set(ByVal value As String)
            _LeasingDauer = value
            NotifyPropertyChanged("LeasingDauer")
        End Set
    End Property


    Public Property LeasingVertragsEnde() As Date
        Get
            Return _LeasingVertragsEnde
        End Get
        Set(ByVal value As Date)
            _LeasingVertragsEnde = value
            NotifyPropertyChanged("LeasingVertragsEnde")
        End Set
    End Property


    Public Property Dienstleister() As String
        Get
            Return _Dienstleister
        End Get
        Set(ByVal value As String)
            _Dienstleister = value
            NotifyPropertyChanged("Dienstleister")
        End Set
    End Property


    ''' <summary>
    ''' Text at position 42, quoted and escaped on write like any other String property.
    ''' </summary>
    Public Property Restwert() As String
        Get
            Return _Restwert
        End Get
        Set(ByVal value As String)
            _Restwert = value
            NotifyPropertyChanged("Restwert")
        End Set
    End Property


    Public Property ManagedServVertragEnde() As Date
        Get
            Return _ManagedServVertragEnde
        End Get
        Set(ByVal value As Date)
            _ManagedServVertragEnde = value
            NotifyPropertyChanged("ManagedServVertragEnde")
        End Set
    End Property


    Public Property ManagedServVertragTyp() As String
        Get
            Return _ManagedServVertragTyp
        End Get
        Set(ByVal value As String)
            _ManagedServVertragTyp = value
            NotifyPropertyChanged("ManagedServVertragTyp")
        End Set
    End Property


    Public Property ManagedServVertragDauer() As String
        Get
            Return _ManagedServVertragDauer
        End Get
        Set(ByVal value As String)
            _ManagedServVertragDauer = value
            NotifyPropertyChanged("ManagedServVertragDauer")
        End Set
    End Property


    ''' <summary>
    ''' Integer without the JN suffix, but read and written exactly like the JN flags that follow,
    ''' at position 46 and unquoted in SQL.
    ''' </summary>
    Public Property NeuerStandort() As Integer
        Get
            Return _NeuerStandort
        End Get
        Set(ByVal value As Integer)
            _NeuerStandort = value
            NotifyPropertyChanged("NeuerStandort")
        End Set
    End Property


    ''' <summary>
    ''' Position 47; the reader value is converted to Integer on assignment, so the column must hold
    ''' something convertible to Integer.
    ''' </summary>
    Public Property DectJN() As Integer
        Get
            Return _DectJN
        End Get
        Set(ByVal value As Integer)
            _DectJN = value
            NotifyPropertyChanged("DectJN")
        End Set
    End Property


    Public Property CTIJN() As Integer
        Get
            Return _CTIJN
        End Get
        Set(ByVal value As Integer)
            _CTIJN = value
            NotifyPropertyChanged("CTIJN")
        End Set
    End Property


    Public Property UnifiedMessagingJN() As Integer
        Get
            Return _UnifiedMessagingJN
        End Get
        Set(ByVal value As Integer)
            _UnifiedMessagingJN = value
            NotifyPropertyChanged("UnifiedMessagingJN")
        End Set
    End Property


    Public Property IndMusikAnsJN() As Integer
        Get
            Return _IndMusikAnsJN
        End Get
        Set(ByVal value As Integer)
            _IndMusikAnsJN = value
            NotifyPropertyChanged("IndMusikAnsJN")
        End Set
    End Property


    Public Property GDEJN() As Integer
        Get
            Return _GDEJN
        End Get
        Set(ByVal value As Integer)
            _GDEJN = value
            NotifyPropertyChanged("GDEJN")
        End Set
    End Property


    Public Property ANNAJN() As Integer
        Get
            Return _ANNAJN
        End Get
        Set(ByVal value As Integer)
            _ANNAJN = value
            NotifyPropertyChanged("ANNAJN")
        End Set
    End Property


    Public Property VoWLANJN() As Integer
        Get
            Return _VoWLANJN
        End Get
        Set(ByVal value As Integer)
            _VoWLANJN = value
            NotifyPropertyChanged("VoWLANJN")
        End Set
    End Property


    Public Property VOIPTlnJN() As Integer
        Get
            Return _VOIPTlnJN
        End Get
        Set(ByVal value As Integer)
            _VOIPTlnJN = value
            NotifyPropertyChanged("VOIPTlnJN")
        End Set
    End Property


    Public Property CallCenterJN() As Integer
        Get
            Return _CallCenterJN
        End Get
        Set(ByVal value As Integer)
            _CallCenterJN = value
            NotifyPropertyChanged("CallCenterJN")
        End Set
    End Property


    Public Property AlarmserverJN() As Integer
        Get
            Return _AlarmserverJN
        End Get
        Set(ByVal value As Integer)
            _AlarmserverJN = value
            NotifyPropertyChanged("AlarmserverJN")
        End Set
    End Property


    Public Property HomeOfficesJN() As Integer
        Get
            Return _HomeOfficesJN
        End Get
        Set(ByVal value As Integer)
            _HomeOfficesJN = value
            NotifyPropertyChanged("HomeOfficesJN")
        End Set
    End Property


    Public Property VernetzungJN() As Integer
        Get
            Return _VernetzungJN
        End Get
        Set(ByVal value As Integer)
            _VernetzungJN = value
            NotifyPropertyChanged("VernetzungJN")
        End Set
    End Property


    Public Property GSMClientJN() As Integer
        Get
            Return _GSMClientJN
        End Get
        Set(ByVal value As Integer)
            _GSMClientJN = value
            NotifyPropertyChanged("GSMClientJN")
        End Set
    End Property


    Public Property UnifiedCommunicationJN() As Integer
        Get
            Return _UnifiedCommunicationJN
        End Get
        Set(ByVal value As Integer)
            _UnifiedCommunicationJN = value
            NotifyPropertyChanged("UnifiedCommunicationJN")
        End Set
    End Property


    Public Property WebFoxJN() As Integer
        Get
            Return _WebFoxJN
        End Get
        Set(ByVal value As Integer)
            _WebFoxJN = value
            NotifyPropertyChanged("WebFoxJN")
        End Set
    End Property


    Public Property InternetMailJN() As Integer
        Get
            Return _InternetMailJN
        End Get
        Set(ByVal value As Integer)
            _InternetMailJN = value
            NotifyPropertyChanged("InternetMailJN")
        End Set
    End Property


    Public Property WlanJN() As Integer
        Get
            Return _WlanJN
        End Get
        Set(ByVal value As Integer)
            _WlanJN = value
            NotifyPropertyChanged("WlanJN")
        End Set
    End Property


    Public Property MietVertragJN() As Integer
        Get
            Return _MietVertragJN
        End Get
        Set(ByVal value As Integer)
            _MietVertragJN = value
            NotifyPropertyChanged("MietVertragJN")
        End Set
    End Property


    Public Property ServiceVertragJN() As Integer
        Get
            Return _ServiceVertragJN
        End Get
        Set(ByVal value As Integer)
            _ServiceVertragJN = value
            NotifyPropertyChanged("ServiceVertragJN")
        End Set
    End Property


    Public Property LeasingVertragJN() As Integer
        Get
            Return _LeasingVertragJN
        End Get
        Set(ByVal value As Integer)
            _LeasingVertragJN = value
            NotifyPropertyChanged("LeasingVertragJN")
        End Set
    End Property


    Public Property ManagedServVertragJN() As Integer
        Get
            Return _ManagedServVertragJN
        End Get
        Set(ByVal value As Integer)
            _ManagedServVertragJN = value
            NotifyPropertyChanged("ManagedServVertragJN")
        End Set
    End Property


    Public Property WlanGewerblichJN() As Integer
        Get
            Return _WlanGewerblichJN
        End Get
        Set(ByVal value As Integer)
            _WlanGewerblichJN = value
            NotifyPropertyChanged("WlanGewerblichJN")
        End Set
    End Property


    ''' <summary>
    ''' Position 69, the last of the integer flags; Update writes it like the others and does not
    ''' set it automatically.
    ''' </summary>
    Public Property DatensatzGeaendertJN() As Integer
        Get
            Return _DatensatzGeaendertJN
        End Get
        Set(ByVal value As Integer)
            _DatensatzGeaendertJN = value
            NotifyPropertyChanged("DatensatzGeaendertJN")
        End Set
    End Property


    ''' <summary>
    ''' Position 70. The property accepts any string; Update escapes it with SqlText and places it
    ''' as the final value in both statements.
    ''' </summary>
    Public Property MonatlicheKosten() As String
        Get
            Return _MonatlicheKosten
        End Get
        Set(ByVal value As String)
            _MonatlicheKosten = value
            NotifyPropertyChanged("MonatlicheKosten")
        End Set
    End Property


    ''' <summary>
    ''' Position 71. Setting it raises a notification like the other setters but does not change
    ''' what Update or Delete send.
    ''' </summary>
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region " Public Functions "

    '''ruft ADRESSENTKANLAGEN aus einer MySql Datenbank ab
    Public Function Getadressentkanlagen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of adressentkanlagen)
        ' Each result row adds one new object here, in reader order. When the query yields no
        ' rows, the collection is returned empty, not Nothing.
        Dim ListeMitBestimmtenadressentkanlagen = New ObjectModel.ObservableCollection(Of adressentkanlagen)
        altatecClient.Init(Nothing)
        ' Starts empty; the branches below always assign a full statement before it is used.
        Dim sSQLBefehl As String = String.Empty

        ' Normalises the field list for matching: it is upper-cased, the table prefix is stripped
        ' and the text is split at commas. Example: 'adressentkanlagen.Nummer, Consulter' becomes
        ' 'NUMMER' and ' CONSULTER', and the later Trim turns the second into 'CONSULTER'. Only
        ' this table's prefix is removed; any other qualifier stays and then matches no Case.
        Dim saFelder As String() = Split(sFelder.ToUpper.Replace("ADRESSENTKANLAGEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQLBefehl = "SELECT * FROM adressentkanlagen;"
            Else
                sSQLBefehl = String.Format("SELECT * FROM adressentkanlagen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQLBefehl = String.Format("SELECT {0} FROM adressentkanlagen;", sFelder)
            Else
                sSQLBefehl = String.Format("SELECT {0} FROM adressentkanlagen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Both texts go into the statement unchanged. For example, sFelder 'Nummer, Consulter'
        ' with WhereBediengung 'ALTATECNummer = 5' gives 'SELECT Nummer, Consulter FROM
        ' adressentkanlagen WHERE ALTATECNummer = 5; ', and '*' with an empty condition gives
        ' 'SELECT * FROM adressentkanlagen;'. A Nothing condition also counts as empty, because
        ' VB's string = treats Nothing as "".
        If WhereBediengung = String.Empty Then
            sSQLBefehl = String.Format("SELECT {0} FROM adressentkanlagen;", sFelder)
        Else
            sSQLBefehl = String.Format("SELECT {0} FROM adressentkanlagen WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The container is disposed at End Using, even when a conversion inside the loop throws,
        ' so the reader does not outlive this method. The returned objects hold only values taken
        ' from it.
        Using container = altatec.Database.MySql.GetContainer(sSQLBefehl, Datenbank)

            ' HasRows guards the loop; with no matching rows the method skips straight to
            ' returning the empty collection.
            If container.Reader.HasRows Then
                ' Read advances one row per iteration and returns False after the last row; each
                ' pass builds and appends exactly one object.
                Do While container.Reader.Read()
                    ' A fresh instance per row starts from the parameterless constructor's
                    ' defaults, so any column that is NULL or not selected leaves Nummer -1,
                    ' Nothing, 0 or the Date default.
                    Dim objadressentkanlagen = New adressentkanlagen

                    ' With exactly '*' the columns are tested by position and read by name;
                    ' otherwise only the listed names are read. The comparison is exact, so
                    ' 'adressentkanlagen.*' takes the field-list path. It reduces to '*', matches
                    ' no Case there, and every object keeps its defaults.
                    If sFelder = "*" Then
                        ' IsDBNull(0) assumes Nummer is the first column. This whole block relies
                        ' on SELECT * returning the columns in the order 0 to 71 shown here, while
                        ' the values themselves are fetched by name. The reader returns an Object,
                        ' which the assignment converts implicitly to Long.
                        If Not container.Reader.IsDBNull(0) Then objadressentkanlagen.Nummer = container.Reader("Nummer")
                        If Not container.Reader.IsDBNull(1) Then objadressentkanlagen.ALTATECNummer = container.Reader("ALTATECNummer")
                        ' String columns go through ToString(), so any column type is accepted and
                        ' stored as its text form.
                        If Not container.Reader.IsDBNull(2) Then objadressentkanlagen.Consulter = container.Reader("Consulter").ToString()
                        ' Date columns use GetDateTime by name, which needs a value the reader can
                        ' return as DateTime. The IsDBNull test before the call keeps NULLs away
                        ' from it.
                        If Not container.Reader.IsDBNull(3) Then objadressentkanlagen.Entscheidungszeitpunkt = container.Reader.GetDateTime("Entscheidungszeitpunkt")
                        If Not container.Reader.IsDBNull(4) Then objadressentkanlagen.BezugWann = container.Reader.GetDateTime("BezugWann")
                        If Not container.Reader.IsDBNull(5) Then objadressentkanlagen.AnschlussNetzBetreiber = container.Reader("AnschlussNetzBetreiber").ToString()
                        If Not container.Reader.IsDBNull(6) Then objadressentkanlagen.VerbindungsnetzBetreiber = container.Reader("VerbindungsnetzBetreiber").ToString()
                        If Not container.Reader.IsDBNull(7) Then objadressentkanlagen.AnzahlAccessPoints = container.Reader("AnzahlAccessPoints").ToString()
                        If Not container.Reader.IsDBNull(8) Then objadressentkanlagen.LieferantInternet = container.Reader("LieferantInternet").ToString()
                        If Not container.Reader.IsDBNull(9) Then objadressentkanlagen.Betreiber = container.Reader("Betreiber").ToString()
                        If Not container.Reader.IsDBNull(10) Then objadressentkanlagen.InternetLoesung = container.Reader("InternetLoesung").ToString()
                        If Not container.Reader.IsDBNull(11) Then objadressentkanlagen.FrontOfficeSystem = container.Reader("FrontOfficeSystem").ToString()
                        If Not container.Reader.IsDBNull(12) Then objadressentkanlagen.InternetGateway = container.Reader("InternetGateway").ToString()
                        If Not container.Reader.IsDBNull(13) Then objadressentkanlagen.VertragsendeInternet = container.Reader.GetDateTime("VertragsendeInternet")
                        If Not container.Reader.IsDBNull(14) Then objadressentkanlagen.ZimmerAnzahl = container.Reader("ZimmerAnzahl").ToString()
                        If Not container.Reader.IsDBNull(15) Then objadressentkanlagen.Konferenzraeume = container.Reader("Konferenzraeume").ToString()
                        If Not container.Reader.IsDBNull(16) Then objadressentkanlagen.LieferantTK = container.Reader("LieferantTK").ToString()
                        If Not container.Reader.IsDBNull(17) Then objadressentkanlagen.Anlagentyp = container.Reader("Anlagentyp").ToString()
                        If Not container.Reader.IsDBNull(18) Then objadressentkanlagen.InstallationsJahrAnlage = container.Reader("InstallationsJahrAnlage").ToString()
                        If Not container.Reader.IsDBNull(19) Then objadressentkanlagen.VertragsartTKAnlage = container.Reader("VertragsartTKAnlage").ToString()
                        If Not container.Reader.IsDBNull(20) Then objadressentkanlagen.VertragsendeTKAnlage = container.Reader.GetDateTime("VertragsendeTKAnlage")
                        If Not container.Reader.IsDBNull(21) Then objadressentkanlagen.SonstigerLieferant = container.Reader("SonstigerLieferant").ToString()
                        If Not container.Reader.IsDBNull(22) Then objadressentkanlagen.Releasestand = container.Reader("Releasestand").ToString()
                        If Not container.Reader.IsDBNull(23) Then objadressentkanlagen.AnzahlNebenstellen = container.Reader("AnzahlNebenstellen").ToString()
                        If Not container.Reader.IsDBNull(24) Then objadressentkanlagen.VerkabelungsTyp = container.Reader("VerkabelungsTyp").ToString()
                        If Not container.Reader.IsDBNull(25) Then objadressentkanlagen.AktiveKomponenten = container.Reader("AktiveKomponenten").ToString()
                        If Not container.Reader.IsDBNull(26) Then objadressentkanlagen.NetzTopologien = container.Reader("NetzTopologien").ToString()
                        If Not container.Reader.IsDBNull(27) Then objadressentkanlagen.LieferantVerkabelung = container.Reader("LieferantVerkabelung").ToString()
                        If Not container.Reader.IsDBNull(28) Then objadressentkanlagen.InstallationsJahrVerkabelung = container.Reader("InstallationsJahrVerkabelung").ToString()
                        If Not container.Reader.IsDBNull(29) Then objadressentkanlagen.OlympKdnNr = container.Reader("OlympKdnNr").ToString()
                        If Not container.Reader.IsDBNull(30) Then objadressentkanlagen.VertragsArt = container.Reader("VertragsArt").ToString()
                        If Not container.Reader.IsDBNull(31) Then objadressentkanlagen.VertragsDatum = container.Reader.GetDateTime("VertragsDatum")
                        If Not container.Reader.IsDBNull(32) Then objadressentkanlagen.VertragsEndeOlymp = container.Reader.GetDateTime("VertragsEndeOlymp")
                        If Not container.Reader.IsDBNull(33) Then objadressentkanlagen.VertragsNummer = container.Reader("VertragsNummer").ToString()
                        If Not container.Reader.IsDBNull(34) Then objadressentkanlagen.MietVertragsEnde = container.Reader.GetDateTime("MietVertragsEnde")
                        If Not container.Reader.IsDBNull(35) Then objadressentkanlagen.Abnahmedatum = container.Reader.GetDateTime("Abnahmedatum")
                        If Not container.Reader.IsDBNull(36) Then objadressentkanlagen.ServicevertragsTyp = container.Reader("ServicevertragsTyp").ToString()
                        If Not container.Reader.IsDBNull(37) Then objadressentkanlagen.ServiceVertragsDauer = container.Reader("ServiceVertragsDauer").ToString()
                        If Not container.Reader.IsDBNull(38) Then objadressentkanlagen.ServiceVertragsEnde = container.Reader.GetDateTime("ServiceVertragsEnde")
                        If Not container.Reader.IsDBNull(39) Then objadressentkanlagen.LeasingDauer = container.Reader("LeasingDauer").ToString()
                        If Not container.Reader.IsDBNull(40) Then objadressentkanlagen.LeasingVertragsEnde = container.Reader.GetDateTime("LeasingVertragsEnde")
                        If Not container.Reader.IsDBNull(41) Then objadressentkanlagen.Dienstleister = container.Reader("Dienstleister").ToString()
                        If Not container.Reader.IsDBNull(42) Then objadressentkanlagen.Restwert = container.Reader("Restwert").ToString()
                        If Not container.Reader.IsDBNull(43) Then objadressentkanlagen.ManagedServVertragEnde = container.Reader.GetDateTime("ManagedServVertragEnde")
                        If Not container.Reader.IsDBNull(44) Then objadressentkanlagen.ManagedServVertragTyp = container.Reader("ManagedServVertragTyp").ToString()
                        If Not container.Reader.IsDBNull(45) Then objadressentkanlagen.ManagedServVertragDauer = container.Reader("ManagedServVertragDauer").ToString()
                        ' From here to position 69 the values are assigned without ToString, so
                        ' each must convert implicitly to Integer. A value outside the Integer
                        ' range or text that is not a number throws during the assignment, and
                        ' that ends the whole read, not just this row.
                        If Not container.Reader.IsDBNull(46) Then objadressentkanlagen.NeuerStandort = container.Reader("NeuerStandort")
                        If Not container.Reader.IsDBNull(47) Then objadressentkanlagen.DectJN = container.Reader("DectJN")
                        If Not container.Reader.IsDBNull(48) Then objadressentkanlagen.CTIJN = container.Reader("CTIJN")
                        If Not container.Reader.IsDBNull(49) Then objadressentkanlagen.UnifiedMessagingJN = container.Reader("UnifiedMessagingJN")
                        If Not container.Reader.IsDBNull(50) Then objadressentkanlagen.IndMusikAnsJN = container.Reader("IndMusikAnsJN")
                        If Not container.Reader.IsDBNull(51) Then objadressentkanlagen.GDEJN = container.Reader("GDEJN")
                        If Not container.Reader.IsDBNull(52) Then objadressentkanlagen.ANNAJN = container.Reader("ANNAJN")
                        If Not container.Reader.IsDBNull(53) Then objadressentkanlagen.VoWLANJN = container.Reader("VoWLANJN")
                        If Not container.Reader.IsDBNull(54) Then objadressentkanlagen.VOIPTlnJN = container.Reader("VOIPTlnJN")
                        If Not container.Reader.IsDBNull(55) Then objadressentkanlagen.CallCenterJN = container.Reader("CallCenterJN")
                        If Not container.Reader.IsDBNull(56) Then objadressentkanlagen.AlarmserverJN = container.Reader("AlarmserverJN")
                        If Not container.Reader.IsDBNull(57) Then objadressentkanlagen.HomeOfficesJN = container.Reader("HomeOfficesJN")
                        If Not container.Reader.IsDBNull(58) Then objadressentkanlagen.VernetzungJN = container.Reader("VernetzungJN")
                        If Not container.Reader.IsDBNull(59) Then objadressentkanlagen.GSMClientJN = container.Reader("GSMClientJN")
                        If Not container.Reader.IsDBNull(60) Then objadressentkanlagen.UnifiedCommunicationJN = container.Reader("UnifiedCommunicationJN")
                        If Not container.Reader.IsDBNull(61) Then objadressentkanlagen.WebFoxJN = container.Reader("WebFoxJN")
                        If Not container.Reader.IsDBNull(62) Then objadressentkanlagen.InternetMailJN = container.Reader("InternetMailJN")
                        If Not container.Reader.IsDBNull(63) Then objadressentkanlagen.WlanJN = container.Reader("WlanJN")
                        If Not container.Reader.IsDBNull(64) Then objadressentkanlagen.MietVertragJN = container.Reader("MietVertragJN")
                        If Not container.Reader.IsDBNull(65) Then objadressentkanlagen.ServiceVertragJN = container.Reader("ServiceVertragJN")
                        If Not container.Reader.IsDBNull(66) Then objadressentkanlagen.LeasingVertragJN = container.Reader("LeasingVertragJN")
                        If Not container.Reader.IsDBNull(67) Then objadressentkanlagen.ManagedServVertragJN = container.Reader("ManagedServVertragJN")
                        If Not container.Reader.IsDBNull(68) Then objadressentkanlagen.WlanGewerblichJN = container.Reader("WlanGewerblichJN")
                        If Not container.Reader.IsDBNull(69) Then objadressentkanlagen.DatensatzGeaendertJN = container.Reader("DatensatzGeaendertJN")
                        If Not container.Reader.IsDBNull(70) Then objadressentkanlagen.MonatlicheKosten = container.Reader("MonatlicheKosten").ToString()
                        ' Position 71 is the last one read, so the table is expected to have at
                        ' least these 72 columns in this order; any column after it is ignored.
                        If Not container.Reader.IsDBNull(71) Then objadressentkanlagen.TStamp = container.Reader.GetDateTime("TStamp")

                    Else
                        ' Each listed field is handled on its own, in the order given. A name
                        ' listed twice is simply read twice, and one that matches no Case is
                        ' skipped without error.
                        For Each sFeldDefinition As String In saFelder
                            ' Trim removes the spaces left by the split, so 'Nummer, Consulter'
                            ' and 'Nummer,Consulter' behave the same; the Case labels are
                            ' upper-case because the whole list was upper-cased before splitting.
                            Select Case sFeldDefinition.Trim
                                Case "NUMMER"
                                    ' Here the ordinal is looked up by name, so the column's
                                    ' position in the SELECT does not matter. The name must be in
                                    ' the result, though, because GetOrdinal fails for a column
                                    ' the query did not return.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then objadressentkanlagen.Nummer = container.Reader("Nummer")
                                ' Two spellings select this case: EMISNUMMER as well as
                                ' ALTATECNUMMER. In both cases the value is read from the result
                                ' column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummer")) Then objadressentkanlagen.ALTATECNummer = container.Reader("ALTATECNummer")
                                Case "CONSULTER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Consulter")) Then objadressentkanlagen.Consulter = container.Reader("Consulter").ToString()
                                Case "ENTSCHEIDUNGSZEITPUNKT"
                                    ' Same DateTime read as in the positional path; a NULL keeps
                                    ' the Date default instead of reaching GetDateTime.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Entscheidungszeitpunkt")) Then objadressentkanlagen.Entscheidungszeitpunkt = container.Reader.GetDateTime("Entscheidungszeitpunkt")
                                Case "BEZUGWANN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BezugWann")) Then objadressentkanlagen.BezugWann = container.Reader.GetDateTime("BezugWann")
                                Case "ANSCHLUSSNETZBETREIBER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AnschlussNetzBetreiber")) Then objadressentkanlagen.AnschlussNetzBetreiber = container.Reader("AnschlussNetzBetreiber").ToString()
                                Case "VERBINDUNGSNETZBETREIBER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VerbindungsnetzBetreiber")) Then objadressentkanlagen.VerbindungsnetzBetreiber = container.Reader("VerbindungsnetzBetreiber").ToString()
                                Case "ANZAHLACCESSPOINTS"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AnzahlAccessPoints")) Then objadressentkanlagen.AnzahlAccessPoints = container.Reader("AnzahlAccessPoints").ToString()
                                Case "LIEFERANTINTERNET"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LieferantInternet")) Then objadressentkanlagen.LieferantInternet = container.Reader("LieferantInternet").ToString()
                                Case "BETREIBER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Betreiber")) Then objadressentkanlagen.Betreiber = container.Reader("Betreiber").ToString()
                                Case "INTERNETLOESUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InternetLoesung")) Then objadressentkanlagen.InternetLoesung = container.Reader("InternetLoesung").ToString()
                                Case "FRONTOFFICESYSTEM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FrontOfficeSystem")) Then objadressentkanlagen.FrontOfficeSystem = container.Reader("FrontOfficeSystem").ToString()
                                Case "INTERNETGATEWAY"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InternetGateway")) Then objadressentkanlagen.InternetGateway = container.Reader("InternetGateway").ToString()
                                Case "VERTRAGSENDEINTERNET"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsendeInternet")) Then objadressentkanlagen.VertragsendeInternet = container.Reader.GetDateTime("VertragsendeInternet")
                                Case "ZIMMERANZAHL"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ZimmerAnzahl")) Then objadressentkanlagen.ZimmerAnzahl = container.Reader("ZimmerAnzahl").ToString()
                                Case "KONFERENZRAEUME"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Konferenzraeume")) Then objadressentkanlagen.Konferenzraeume = container.Reader("Konferenzraeume").ToString()
                                Case "LIEFERANTTK"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LieferantTK")) Then objadressentkanlagen.LieferantTK = container.Reader("LieferantTK").ToString()
                                Case "ANLAGENTYP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Anlagentyp")) Then objadressentkanlagen.Anlagentyp = container.Reader("Anlagentyp").ToString()
                                Case "INSTALLATIONSJAHRANLAGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InstallationsJahrAnlage")) Then objadressentkanlagen.InstallationsJahrAnlage = container.Reader("InstallationsJahrAnlage").ToString()
                                Case "VERTRAGSARTTKANLAGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsartTKAnlage")) Then objadressentkanlagen.VertragsartTKAnlage = container.Reader("VertragsartTKAnlage").ToString()
                                Case "VERTRAGSENDETKANLAGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsendeTKAnlage")) Then objadressentkanlagen.VertragsendeTKAnlage = container.Reader.GetDateTime("VertragsendeTKAnlage")
                                Case "SONSTIGERLIEFERANT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SonstigerLieferant")) Then objadressentkanlagen.SonstigerLieferant = container.Reader("SonstigerLieferant").ToString()
                                Case "RELEASESTAND"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Releasestand")) Then objadressentkanlagen.Releasestand = container.Reader("Releasestand").ToString()
                                Case "ANZAHLNEBENSTELLEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AnzahlNebenstellen")) Then objadressentkanlagen.AnzahlNebenstellen = container.Reader("AnzahlNebenstellen").ToString()
                                Case "VERKABELUNGSTYP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VerkabelungsTyp")) Then objadressentkanlagen.VerkabelungsTyp = container.Reader("VerkabelungsTyp").ToString()
                                Case "AKTIVEKOMPONENTEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AktiveKomponenten")) Then objadressentkanlagen.AktiveKomponenten = container.Reader("AktiveKomponenten").ToString()
                                Case "NETZTOPOLOGIEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("NetzTopologien")) Then objadressentkanlagen.NetzTopologien = container.Reader("NetzTopologien").ToString()
                                Case "LIEFERANTVERKABELUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LieferantVerkabelung")) Then objadressentkanlagen.LieferantVerkabelung = container.Reader("LieferantVerkabelung").ToString()
                                Case "INSTALLATIONSJAHRVERKABELUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InstallationsJahrVerkabelung")) Then objadressentkanlagen.InstallationsJahrVerkabelung = container.Reader("InstallationsJahrVerkabelung").ToString()
                                Case "OLYMPKDNNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("OlympKdnNr")) Then objadressentkanlagen.OlympKdnNr = container.Reader("OlympKdnNr").ToString()
                                Case "VERTRAGSART"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsArt")) Then objadressentkanlagen.VertragsArt = container.Reader("VertragsArt").ToString()
                                Case "VERTRAGSDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsDatum")) Then objadressentkanlagen.VertragsDatum = container.Reader.GetDateTime("VertragsDatum")
                                Case "VERTRAGSENDEOLYMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsEndeOlymp")) Then objadressentkanlagen.VertragsEndeOlymp = container.Reader.GetDateTime("VertragsEndeOlymp")
                                Case "VERTRAGSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VertragsNummer")) Then objadressentkanlagen.VertragsNummer = container.Reader("VertragsNummer").ToString()
                                Case "MIETVERTRAGSENDE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MietVertragsEnde")) Then objadressentkanlagen.MietVertragsEnde = container.Reader.GetDateTime("MietVertragsEnde")
                                Case "ABNAHMEDATUM"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Abnahmedatum")) Then objadressentkanlagen.Abnahmedatum = container.Reader.GetDateTime("Abnahmedatum")
                                Case "SERVICEVERTRAGSTYP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ServicevertragsTyp")) Then objadressentkanlagen.ServicevertragsTyp = container.Reader("ServicevertragsTyp").ToString()
                                Case "SERVICEVERTRAGSDAUER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ServiceVertragsDauer")) Then objadressentkanlagen.ServiceVertragsDauer = container.Reader("ServiceVertragsDauer").ToString()
                                Case "SERVICEVERTRAGSENDE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ServiceVertragsEnde")) Then objadressentkanlagen.ServiceVertragsEnde = container.Reader.GetDateTime("ServiceVertragsEnde")
                                Case "LEASINGDAUER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LeasingDauer")) Then objadressentkanlagen.LeasingDauer = container.Reader("LeasingDauer").ToString()
                                Case "LEASINGVERTRAGSENDE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LeasingVertragsEnde")) Then objadressentkanlagen.LeasingVertragsEnde = container.Reader.GetDateTime("LeasingVertragsEnde")
                                Case "DIENSTLEISTER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Dienstleister")) Then objadressentkanlagen.Dienstleister = container.Reader("Dienstleister").ToString()
                                Case "RESTWERT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Restwert")) Then objadressentkanlagen.Restwert = container.Reader("Restwert").ToString()
                                Case "MANAGEDSERVVERTRAGENDE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ManagedServVertragEnde")) Then objadressentkanlagen.ManagedServVertragEnde = container.Reader.GetDateTime("ManagedServVertragEnde")
                                Case "MANAGEDSERVVERTRAGTYP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ManagedServVertragTyp")) Then objadressentkanlagen.ManagedServVertragTyp = container.Reader("ManagedServVertragTyp").ToString()
                                Case "MANAGEDSERVVERTRAGDAUER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ManagedServVertragDauer")) Then objadressentkanlagen.ManagedServVertragDauer = container.Reader("ManagedServVertragDauer").ToString()
                                Case "NEUERSTANDORT"
                                    ' NeuerStandort and all the JN cases below assign the raw
                                    ' reader value to an Integer property, just as in the
                                    ' positional path, so the same conversion rules apply.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("NeuerStandort")) Then objadressentkanlagen.NeuerStandort = container.Reader("NeuerStandort")
                                Case "DECTJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DectJN")) Then objadressentkanlagen.DectJN = container.Reader("DectJN")
                                Case "CTIJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("CTIJN")) Then objadressentkanlagen.CTIJN = container.Reader("CTIJN")
                                Case "UNIFIEDMESSAGINGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("UnifiedMessagingJN")) Then objadressentkanlagen.UnifiedMessagingJN = container.Reader("UnifiedMessagingJN")
                                Case "INDMUSIKANSJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IndMusikAnsJN")) Then objadressentkanlagen.IndMusikAnsJN = container.Reader("IndMusikAnsJN")
                                Case "GDEJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GDEJN")) Then objadressentkanlagen.GDEJN = container.Reader("GDEJN")
                                Case "ANNAJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ANNAJN")) Then objadressentkanlagen.ANNAJN = container.Reader("ANNAJN")
                                Case "VOWLANJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VoWLANJN")) Then objadressentkanlagen.VoWLANJN = container.Reader("VoWLANJN")
                                Case "VOIPTLNJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VOIPTlnJN")) Then objadressentkanlagen.VOIPTlnJN = container.Reader("VOIPTlnJN")
                                Case "CALLCENTERJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("CallCenterJN")) Then objadressentkanlagen.CallCenterJN = container.Reader("CallCenterJN")
                                Case "ALARMSERVERJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AlarmserverJN")) Then objadressentkanlagen.AlarmserverJN = container.Reader("AlarmserverJN")
                                Case "HOMEOFFICESJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("HomeOfficesJN")) Then objadressentkanlagen.HomeOfficesJN = container.Reader("HomeOfficesJN")
                                Case "VERNETZUNGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VernetzungJN")) Then objadressentkanlagen.VernetzungJN = container.Reader("VernetzungJN")
                                Case "GSMCLIENTJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GSMClientJN")) Then objadressentkanlagen.GSMClientJN = container.Reader("GSMClientJN")
                                Case "UNIFIEDCOMMUNICATIONJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("UnifiedCommunicationJN")) Then objadressentkanlagen.UnifiedCommunicationJN = container.Reader("UnifiedCommunicationJN")
                                Case "WEBFOXJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("WebFoxJN")) Then objadressentkanlagen.WebFoxJN = container.Reader("WebFoxJN")
                                Case "INTERNETMAILJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InternetMailJN")) Then objadressentkanlagen.InternetMailJN = container.Reader("InternetMailJN")
                                Case "WLANJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("WlanJN")) Then objadressentkanlagen.WlanJN = container.Reader("WlanJN")
                                Case "MIETVERTRAGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MietVertragJN")) Then objadressentkanlagen.MietVertragJN = container.Reader("MietVertragJN")
                                Case "SERVICEVERTRAGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ServiceVertragJN")) Then objadressentkanlagen.ServiceVertragJN = container.Reader("ServiceVertragJN")
                                Case "LEASINGVERTRAGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LeasingVertragJN")) Then objadressentkanlagen.LeasingVertragJN = container.Reader("LeasingVertragJN")
                                Case "MANAGEDSERVVERTRAGJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ManagedServVertragJN")) Then objadressentkanlagen.ManagedServVertragJN = container.Reader("ManagedServVertragJN")
                                Case "WLANGEWERBLICHJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("WlanGewerblichJN")) Then objadressentkanlagen.WlanGewerblichJN = container.Reader("WlanGewerblichJN")
                                Case "DATENSATZGEAENDERTJN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatensatzGeaendertJN")) Then objadressentkanlagen.DatensatzGeaendertJN = container.Reader("DatensatzGeaendertJN")
                                Case "MONATLICHEKOSTEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MonatlicheKosten")) Then objadressentkanlagen.MonatlicheKosten = container.Reader("MonatlicheKosten").ToString()
                                Case "TSTAMP"
                                    ' TStamp is the last name handled; any further name in sFelder
                                    ' leaves the Select Case without a match and without reading
                                    ' anything.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then objadressentkanlagen.TStamp = container.Reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Each object keeps the database it was read from in the inherited Database
                    ' property; Update and Delete still take their own Datenbank argument.
                    objadressentkanlagen.Database = Datenbank
                    ListeMitBestimmtenadressentkanlagen.Add(objadressentkanlagen)
                Loop
            End If
        End Using


        ' Returned even when nothing matched. Every item in it has already raised its property
        ' notifications while it was being filled.
        Return ListeMitBestimmtenadressentkanlagen

    End Function

    ''' Fügt die Tabellevariable in eine Tabelle einer MySql Datenbank ein oder Updated 
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs first and uses the current Nummer. For an object that was never
        ' numbered, that is -1, so the check looks for a row numbered -1.
        Dim existent As Boolean = altatec.Database.MySql.existsRecord("adressentkanlagen", "Nummer", Nummer, Datenbank)
        Dim sSQLBefehl As String = String.Empty
        ' A missing record with AnlegenWennNeu True gives an INSERT; every other case gives an
        ' UPDATE. A missing record with AnlegenWennNeu False therefore runs an UPDATE whose WHERE
        ' finds no row. Nothing changes, and the result is False if zero affected rows are
        ' reported.
        If Not existent And AnlegenWennNeu Then
            ' Only the value -1 is replaced. The If operator picks Datenbank, or a new Database
            ' when Datenbank is Nothing, and ZählerID supplies the next number for this table.
            ' Assigning it through the property raises the Nummer notification. A Nummer set by
            ' the caller is inserted as given.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("adressentkanlagen")
            ' The column list and the VALUES list must stay in the same order. Strings are quoted
            ' after SqlText and dates are quoted around SqlDatum. Nummer, ALTATECNummer,
            ' NeuerStandort and the JN flags go in unquoted. For example, Consulter a'b is sent as
            ' 'a\'b', and a Nothing string as ''.
            sSQLBefehl = "INSERT INTO adressentkanlagen(Nummer, ALTATECNummer, Consulter, Entscheidungszeitpunkt, BezugWann, AnschlussNetzBetreiber, VerbindungsnetzBetreiber, AnzahlAccessPoints, LieferantInternet, Betreiber, InternetLoesung, FrontOfficeSystem, InternetGateway, VertragsendeInternet, ZimmerAnzahl, Konferenzraeume, LieferantTK, Anlagentyp, InstallationsJahrAnlage, VertragsartTKAnlage, VertragsendeTKAnlage, SonstigerLieferant, Releasestand, AnzahlNebenstellen, VerkabelungsTyp, AktiveKomponenten, NetzTopologien, LieferantVerkabelung, InstallationsJahrVerkabelung, OlympKdnNr, VertragsArt, VertragsDatum, VertragsEndeOlymp, VertragsNummer, MietVertragsEnde, Abnahmedatum, ServicevertragsTyp, ServiceVertragsDauer, ServiceVertragsEnde, LeasingDauer, LeasingVertragsEnde, Dienstleister, Restwert, ManagedServVertragEnde, ManagedServVertragTyp, ManagedServVertragDauer, NeuerStandort, DectJN, CTIJN, UnifiedMessagingJN, IndMusikAnsJN, GDEJN, ANNAJN, VoWLANJN, VOIPTlnJN, CallCenterJN, AlarmserverJN, HomeOfficesJN, VernetzungJN, GSMClientJN, UnifiedCommunicationJN, WebFoxJN, InternetMailJN, WlanJN, MietVertragJN, ServiceVertragJN, LeasingVertragJN, ManagedServVertragJN, WlanGewerblichJN, DatensatzGeaendertJN, MonatlicheKosten) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Consulter) & "', '" & SqlDatum(Entscheidungszeitpunkt) & "', '" & SqlDatum(BezugWann) & "', '" & SqlText(AnschlussNetzBetreiber) & "', '" & SqlText(VerbindungsnetzBetreiber) & "', '" & SqlText(AnzahlAccessPoints) & "', '" & SqlText(LieferantInternet) & "', '" & SqlText(Betreiber) & "', '" & SqlText(InternetLoesung) & "', '" & SqlText(FrontOfficeSystem) & "', '" & SqlText(InternetGateway) & "', '" & SqlDatum(VertragsendeInternet) & "', '" & SqlText(ZimmerAnzahl) & "', '" & SqlText(Konferenzraeume) & "', '" & SqlText(LieferantTK) & "', '" & SqlText(Anlagentyp) & "', '" & SqlText(InstallationsJahrAnlage) & "', '" & SqlText(VertragsartTKAnlage) & "', '" & SqlDatum(VertragsendeTKAnlage) & "', '" & SqlText(SonstigerLieferant) & "', '" & SqlText(Releasestand) & "', '" & SqlText(AnzahlNebenstellen) & "', '" & SqlText(VerkabelungsTyp) & "', '" & SqlText(AktiveKomponenten) & "', '" & SqlText(NetzTopologien) & "', '" & SqlText(LieferantVerkabelung) & "', '" & SqlText(InstallationsJahrVerkabelung) & "', '" & SqlText(OlympKdnNr) & "', '" & SqlText(VertragsArt) & "', '" & SqlDatum(VertragsDatum) & "', '" & SqlDatum(VertragsEndeOlymp) & "', '" & SqlText(VertragsNummer) & "', '" & SqlDatum(MietVertragsEnde) & "', '" & SqlDatum(Abnahmedatum) & "', '" & SqlText(ServicevertragsTyp) & "', '" & SqlText(ServiceVertragsDauer) & "', '" & SqlDatum(ServiceVertragsEnde) & "', '" & SqlText(LeasingDauer) & "', '" & SqlDatum(LeasingVertragsEnde) & "', '" & SqlText(Dienstleister) & "', '" & SqlText(Restwert) & "', '" & SqlDatum(ManagedServVertragEnde) & "', '" & SqlText(ManagedServVertragTyp) & "', '" & SqlText(ManagedServVertragDauer) & "', " & NeuerStandort & ", " & DectJN & ", " & CTIJN & ", " & UnifiedMessagingJN & ", " & IndMusikAnsJN & ", " & GDEJN & ", " & ANNAJN & ", " & VoWLANJN & ", " & VOIPTlnJN & ", " & CallCenterJN & ", " & AlarmserverJN & ", " & HomeOfficesJN & ", " & VernetzungJN & ", " & GSMClientJN & ", " & UnifiedCommunicationJN & ", " & WebFoxJN & ", " & InternetMailJN & ", " & WlanJN & ", " & MietVertragJN & ", " & ServiceVertragJN & ", " & LeasingVertragJN & ", " & ManagedServVertragJN & ", " & WlanGewerblichJN & ", " & DatensatzGeaendertJN & ", '" & SqlText(MonatlicheKosten) & "');"
        Else
            ' Sets every column the INSERT writes, including Nummer itself, and selects the row by
            ' the same Nummer, so the key is rewritten to its own value. A String property that is
            ' Nothing replaces the stored text with an empty string.
            sSQLBefehl = "UPDATE adressentkanlagen SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Consulter = '" & SqlText(Consulter) & "', Entscheidungszeitpunkt = '" & SqlDatum(Entscheidungszeitpunkt) & "', BezugWann = '" & SqlDatum(BezugWann) & "', AnschlussNetzBetreiber = '" & SqlText(AnschlussNetzBetreiber) & "', VerbindungsnetzBetreiber = '" & SqlText(VerbindungsnetzBetreiber) & "', AnzahlAccessPoints = '" & SqlText(AnzahlAccessPoints) & "', LieferantInternet = '" & SqlText(LieferantInternet) & "', Betreiber = '" & SqlText(Betreiber) & "', InternetLoesung = '" & SqlText(InternetLoesung) & "', FrontOfficeSystem = '" & SqlText(FrontOfficeSystem) & "', InternetGateway = '" & SqlText(InternetGateway) & "', VertragsendeInternet = '" & SqlDatum(VertragsendeInternet) & "', ZimmerAnzahl = '" & SqlText(ZimmerAnzahl) & "', Konferenzraeume = '" & SqlText(Konferenzraeume) & "', LieferantTK = '" & SqlText(LieferantTK) & "', Anlagentyp = '" & SqlText(Anlagentyp) & "', InstallationsJahrAnlage = '" & SqlText(InstallationsJahrAnlage) & "', VertragsartTKAnlage = '" & SqlText(VertragsartTKAnlage) & "', VertragsendeTKAnlage = '" & SqlDatum(VertragsendeTKAnlage) & "', SonstigerLieferant = '" & SqlText(SonstigerLieferant) & "', Releasestand = '" & SqlText(Releasestand) & "', AnzahlNebenstellen = '" & SqlText(AnzahlNebenstellen) & "', VerkabelungsTyp = '" & SqlText(VerkabelungsTyp) & "', AktiveKomponenten = '" & SqlText(AktiveKomponenten) & "', NetzTopologien = '" & SqlText(NetzTopologien) & "', LieferantVerkabelung = '" & SqlText(LieferantVerkabelung) & "', InstallationsJahrVerkabelung = '" & SqlText(InstallationsJahrVerkabelung) & "', OlympKdnNr = '" & SqlText(OlympKdnNr) & "', VertragsArt = '" & SqlText(VertragsArt) & "', VertragsDatum = '" & SqlDatum(VertragsDatum) & "', VertragsEndeOlymp = '" & SqlDatum(VertragsEndeOlymp) & "', VertragsNummer = '" & SqlText(VertragsNummer) & "', MietVertragsEnde = '" & SqlDatum(MietVertragsEnde) & "', Abnahmedatum = '" & SqlDatum(Abnahmedatum) & "', ServicevertragsTyp = '" & SqlText(ServicevertragsTyp) & "', ServiceVertragsDauer = '" & SqlText(ServiceVertragsDauer) & "', ServiceVertragsEnde = '" & SqlDatum(ServiceVertragsEnde) & "', LeasingDauer = '" & SqlText(LeasingDauer) & "', LeasingVertragsEnde = '" & SqlDatum(LeasingVertragsEnde) & "', Dienstleister = '" & SqlText(Dienstleister) & "', Restwert = '" & SqlText(Restwert) & "', ManagedServVertragEnde = '" & SqlDatum(ManagedServVertragEnde) & "', ManagedServVertragTyp = '" & SqlText(ManagedServVertragTyp) & "', ManagedServVertragDauer = '" & SqlText(ManagedServVertragDauer) & "', NeuerStandort = " & NeuerStandort & ", DectJN = " & DectJN & ", CTIJN = " & CTIJN & ", UnifiedMessagingJN = " & UnifiedMessagingJN & ", IndMusikAnsJN = " & IndMusikAnsJN & ", GDEJN = " & GDEJN & ", ANNAJN = " & ANNAJN & ", VoWLANJN = " & VoWLANJN & ", VOIPTlnJN = " & VOIPTlnJN & ", CallCenterJN = " & CallCenterJN & ", AlarmserverJN = " & AlarmserverJN & ", HomeOfficesJN = " & HomeOfficesJN & ", VernetzungJN = " & VernetzungJN & ", GSMClientJN = " & GSMClientJN & ", UnifiedCommunicationJN = " & UnifiedCommunicationJN & ", WebFoxJN = " & WebFoxJN & ", InternetMailJN = " & InternetMailJN & ", WlanJN = " & WlanJN & ", MietVertragJN = " & MietVertragJN & ", ServiceVertragJN = " & ServiceVertragJN & ", LeasingVertragJN = " & LeasingVertragJN & ", ManagedServVertragJN = " & ManagedServVertragJN & ", WlanGewerblichJN = " & WlanGewerblichJN & ", DatensatzGeaendertJN = " & DatensatzGeaendertJN & ", MonatlicheKosten = '" & SqlText(MonatlicheKosten) & "' WHERE Nummer = " & Nummer & ";"

        End If

        ' ExecuteNonQuery's result is turned into a Boolean by Convert.ToBoolean. For a numeric
        ' count, 0 gives False and any other value gives True, so a statement that touches no row
        ' reports False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQLBefehl, Datenbank))

    End Function

    ''' löscht einen Eintrag in einer MySql Datenbank
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only; an object that was never saved still has -1, so the
        ' statement targets a row numbered -1. The result becomes a Boolean the same way as in
        ' Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM adressentkanlagen WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Shared helper that Update uses for every String column; it returns a string in all cases,
    ''' never Nothing.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing becomes an empty string, so the quoted SQL value is '' rather than a NULL.
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString prefixes quotes and backslashes with a backslash, so the value
        ' can sit between the single quotes that Update puts around it.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
