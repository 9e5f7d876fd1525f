' Holds one record of Long counter values and a Date timestamp as an entity derived from
' EntitieBase. The parameterless constructor leaves every Long at 0 except Nummer, which starts at
' -1. The long constructor copies each argument by position straight into its backing field, so no
' change notification fires while the object is built. Each property in the Eigenschaften region
' stores the new value first and then calls NotifyPropertyChanged with its own name. The fields
' after that region have no property here and are written only by the long constructor. Option
' Strict Off lets callers of the wide constructor pass loosely typed values that Visual Basic
' converts implicitly at run time.
Option Strict Off
Imports altatec.MVVM
Partial Public Class zaehlerid
    Inherits EntitieBase

    ''' <summary>
    ''' Parameterless constructor. Visual Basic runs the base constructor implicitly before this
    ''' body. Only Nummer is set, so every other Long field keeps its default of 0 and the timestamp
    ''' keeps the Date default of midnight on 1 January of year 1.
    ''' </summary>
    Public Sub New()
        ' This writes the backing field rather than the Nummer property, so NotifyPropertyChanged
        ' is not raised during construction. A new instance reads Nummer as -1, while each other
        ' counter reads 0.
        _Nummer = -1
    End Sub

    ''' <summary>
    ''' Positional constructor that fills every value in one call. Arguments are matched by position
    ''' unless the caller names them. Every parameter is Long except tstamp, which is Date, so
    ''' swapping two neighbouring Long arguments compiles without any warning and silently stores
    ''' each value in the other's field. Inserting a parameter in the middle shifts every later
    ''' positional argument by one.
    ''' </summary>
    Public Sub New(nummer As Long, adressen As Long, adressenrabatt As Long, angebotkopf As Long, angebotpos As Long, ansprechpartner As Long, artikel As Long, artikelkalkulation As Long, artikelkategorie As Long, artikelkunde As Long, artikellagerort As Long,
                   artikellieferant As Long, artikelstaffelpreise As Long, aspgruppenzuordnung As Long, auftrag0 As Long, auftragadressen As Long, auftraglager As Long, auftragpos0 As Long,
                   auftragstext As Long, auswahlmenü As Long, bestell As Long, bestellpos As Long, besuchsbericht As Long, druckerzuordnung As Long, eigenekonten As Long, emailprogramm As Long, emailzuordnung As Long,
                   fibu As Long, firmaemis As Long, g_notizen As Long, gruppen As Long, haendelzuordnung As Long, import As Long, infodb As Long, infodbdatei As Long, internetdb As Long, kasse As Long, kassenbuch As Long, kasseschecknummer As Long, kdngruppenzuordnung As Long,
                   khkkundenagumsätze As Long, khkkundenartikelumsätze As Long, khkkundenumsätze As Long, kilometergeld As Long, klickteltemp As Long, klickteltemp2 As Long, korrespondenz As Long, lagerbewegung As Long,
                   mandanten As Long, msnzuordnung As Long, pakopf As Long, papos As Long, plz As Long, programmzuordnung As Long, projektgruppen As Long, projektzeiterfassung As Long, s_gruppen As Long, s_logbuch As Long, s_msgout As Long, s_user As Long, s_usergruppen As Long,
                   seriennummern As Long, seriennummernhistorie As Long, sms As Long, smsdienst As Long, spesen As Long, sql_selects As Long, sql_selectsartikel As Long, stammartikel As Long, telefoneinheiten As Long, telefonexport As Long, temp_etikett As Long, temp_korr As Long,
                   tempartikeltop As Long, tempkalender As Long, tempkdndruck As Long, terminplaner As Long, terminplanergruppen As Long, tkb As Long, urlaub As Long, vertreterplz As Long, warengruppenrabatte As Long, webauftrag As Long, webauftragpos As Long, wiedervorlage As Long, wordautotexte As Long,
                   adressenzaehler As Long, auftragszaehler0 As Long, auftragszaehler1 As Long, auftragszaehler2 As Long, auftragszaehler3 As Long, auftragszaehler4 As Long, auftragszaehler5 As Long, auftragszaehler6 As Long, auftragszaehler7 As Long, auftragszaehler8 As Long, auftragszaehler9 As Long,
                   tempstrukturliste As Long, tempjahr As Long, vertreterprovision As Long, lagerbewertung As Long, abgleichloeschen As Long, reklamation As Long, anredeasp As Long, bankeinzug As Long, tkabgleich As Long, arbeitsschritt As Long, arbeitsschrittartikel As Long, temptelefonbuch As Long,
                   callcenter As Long, artikelpreisgruppe As Long, artikelsetemp As Long, tempstueckliste As Long, easylog As Long, easylogdatei As Long, easylogkolli As Long, tempshtmlemail As Long, nebenadressen As Long, temproute As Long, dpdpaketnummern As Long, upsdatei As Long,
                   he As Long, staffelpreisewg As Long, tempprojekt As Long, dateianhang As Long, vertraege As Long, artikelseleced As Long, eingangsbelegkopf As Long, eingangsbelegpos As Long, tempbgrpbestell As Long, smtp As Long, kommissionsno As Long, projektnummer As Long,
                   angebotposzusatztext As Long, auftragposzusatztext As Long, artikelzusatztext As Long, ticket As Long, tempsbdruck As Long, aspbankverbindung As Long, manarthist As Long, zahlungsstatistik As Long, zeiterfassung As Long, belastungsanzeige As Long, lek As Long,
                   feiertage As Long, emismail As Long, teileverwaltungkopf As Long, teileverwaltunghistorie As Long, artikelinventurstapel As Long, urlaubsnr As Long, kundenwgrabatt As Long, rohstoffe As Long, tstamp As Date,
                   egis_warenkorb As Long, wkauftragkopf As Long, wkauftragpos As Long,
                   chargen As Long, s_variablen As Long, adressenanlagen As Long, bestellposzusatztext As Long,
                   preisanfragezusatztext As Long, preisanfrage As Long, preisanfrageposartikel As Long, preisanfrageposlieferant As Long, rma_kopf As Long, rma_pos As Long, adressentkanlagen As Long,
                   packlistestruktur As Long, chargenhistorie As Long,
                   projektsteuerungkopf As Long, projektsteuerungpos As Long, schulungenkopf As Long, schulungenpos As Long, projektsteuerungteilnehmer As Long, egeko_kopf As Long, egeko_pos As Long, montageplanung As Long,
                   montageberichte As Long, montageberichte_stunden As Long, dateianhang_ordner As Long, montageplanung_mitarbeiter As Long, serverdrucker As Long, montageplanung_kapazitaet As Long, akontopos As Long, ecommerce_artikel As Long,
                   ecommerce_warengruppen As Long, rma_ersatzartikel As Long, belegwasserzeichen As Long)
        ' If the base constructor call is written out, it must be the first statement. Here it
        ' runs EntitieBase's setup before any field of this class is assigned.
        MyBase.New()
        _Nummer = -1
        ' Nummer takes the caller's value outright. A caller who wants the same starting state as
        ' the parameterless constructor must pass -1 explicitly; passing 0 gives 0.
        _Nummer = nummer
        ' Visual Basic identifiers ignore case, so inside this constructor the parameter adressen
        ' hides the property Adressen. Writing Adressen = adressen would just assign the parameter
        ' to itself, which is why every assignment targets the underscore-prefixed backing field.
        _Adressen = adressen
        _AdressenRabatt = adressenrabatt
        _AngebotKopf = angebotkopf
        _AngebotPos = angebotpos
        _Ansprechpartner = ansprechpartner
        ' Assigning the backing fields directly bypasses the setters, so none of the
        ' NotifyPropertyChanged calls fire here. Anything that reads the object after construction
        ' sees only the final values and gets no intermediate update for each field.
        _Artikel = artikel
        _ArtikelKalkulation = artikelkalkulation
        _ArtikelKategorie = artikelkategorie
        _ArtikelKunde = artikelkunde
        _ArtikelLagerort = artikellagerort
        _ArtikelLieferant = artikellieferant
        _ArtikelStaffelPreise = artikelstaffelpreise
        _ASPGruppenzuordnung = aspgruppenzuordnung
        _Auftrag0 = auftrag0
        _AuftragAdressen = auftragadressen
        _AuftragLager = auftraglager
        _AuftragPos0 = auftragpos0
        _AuftragsText = auftragstext
        ' Visual Basic accepts letters such as ü in identifiers, so this pairing compiles as
        ' written. A rename has to keep the same spelling in the field, the parameter, the
        ' property and the string literal passed to NotifyPropertyChanged.
        _Auswahlmenü = auswahlmenü
        _Bestell = bestell
        _BestellPos = bestellpos
        _Besuchsbericht = besuchsbericht
        _Druckerzuordnung = druckerzuordnung
        _EigeneKonten = eigenekonten
        _EMailProgramm = emailprogramm
        _EMailZuordnung = emailzuordnung
        _FIBU = fibu
        ' The parameter firmaemis is stored in _FirmaALTATEC. Renaming either side must keep this
        ' pairing, because the parameter name no longer matches the field.
        _FirmaALTATEC = firmaemis
        _G_Notizen = g_notizen
        _Gruppen = gruppen
        _Haendelzuordnung = haendelzuordnung
        ' The parameter import differs from the field _IMPORT only by case and the leading
        ' underscore. Because case is ignored, the underscore alone is what keeps the two names
        ' apart.
        _IMPORT = import
        _InfoDB = infodb
        _InfoDBDatei = infodbdatei
        _InternetDB = internetdb
        _Kasse = kasse
        _Kassenbuch = kassenbuch
        _KasseScheckNummer = kasseschecknummer
        _KdnGruppenzuordnung = kdngruppenzuordnung
        ' The field and parameter names here contain ä. As with ü, the identifier has to match
        ' exactly across the field, the property and its notification string.
        _KHKKundenAGumsätze = khkkundenagumsätze
        _KHKKundenArtikelumsätze = khkkundenartikelumsätze
        _KHKKundenumsätze = khkkundenumsätze
        _KilometerGeld = kilometergeld
        ' klickteltemp and klickteltemp2 are neighbouring Long parameters. Passing them in the
        ' wrong order is not caught at compile time, and each value ends up in the other's field.
        _KlickTelTemp = klickteltemp
        _KlickTelTemp2 = klickteltemp2
        _Korrespondenz = korrespondenz
        _Lagerbewegung = lagerbewegung
        _Mandanten = mandanten
        _MSNzuordnung = msnzuordnung
        _PAKopf = pakopf
        _PAPos = papos
        _Plz = plz
        _Programmzuordnung = programmzuordnung
        _ProjektGruppen = projektgruppen
        _ProjektZeiterfassung = projektzeiterfassung
        ' Names that start with S_ keep that prefix after the leading underscore, so the field for
        ' s_gruppen is _S_Gruppen. The parameter itself has no leading underscore, which keeps it
        ' distinct from the field.
        _S_Gruppen = s_gruppen
        _S_Logbuch = s_logbuch
        _S_MSGOUT = s_msgout
        _S_User = s_user
        _S_UserGruppen = s_usergruppen
        _Seriennummern = seriennummern
        _SeriennummernHistorie = seriennummernhistorie
        _SMS = sms
        _SMSDienst = smsdienst
        _Spesen = spesen
        _SQL_Selects = sql_selects
        _SQL_SelectsArtikel = sql_selectsartikel
        _StammArtikel = stammartikel
        _Telefoneinheiten = telefoneinheiten
        _TelefonExport = telefonexport
        _TEMP_Etikett = temp_etikett
        _TEMP_Korr = temp_korr
        _TEMPArtikelTOP = tempartikeltop
        _TempKalender = tempkalender
        _TEMPKdnDruck = tempkdndruck
        _TerminPlaner = terminplaner
        _TerminplanerGruppen = terminplanergruppen
        _TKB = tkb
        _Urlaub = urlaub
        _VertreterPLZ = vertreterplz
        _WarengruppenRabatte = warengruppenrabatte
        _WEBAuftrag = webauftrag
        _WEBAuftragPOS = webauftragpos
        ' The field name is written here in lower case. Because Visual Basic ignores case, this
        ' still refers to the same member, whatever capitalisation its declaration uses.
        _wiedervorlage = wiedervorlage
        _WordAutotexte = wordautotexte
        _Adressenzaehler = adressenzaehler
        ' There are ten numbered counters, 0 through 9. Each parameter auftragszaehlerN goes to
        ' the field with the same digit; for example, the eighth of them, auftragszaehler7, is
        ' stored in _AuftragsZaehler7. A shift by one position here moves every later value along
        ' with it.
        _AuftragsZaehler0 = auftragszaehler0
        _AuftragsZaehler1 = auftragszaehler1
        _AuftragsZaehler2 = auftragszaehler2
        _AuftragsZaehler3 = auftragszaehler3
        _AuftragsZaehler4 = auftragszaehler4
        _AuftragsZaehler5 = auftragszaehler5
        _AuftragsZaehler6 = auftragszaehler6
        _AuftragsZaehler7 = auftragszaehler7
        _AuftragsZaehler8 = auftragszaehler8
        _AuftragsZaehler9 = auftragszaehler9
        _TempStrukturliste = tempstrukturliste
        _TempJahr = tempjahr
        _VertreterProvision = vertreterprovision
        _LagerBewertung = lagerbewertung
        _AbgleichLoeschen = abgleichloeschen
        _Reklamation = reklamation
        _AnredeASP = anredeasp
        _Bankeinzug = bankeinzug
        _TKAbgleich = tkabgleich
        _Arbeitsschritt = arbeitsschritt
        _ArbeitsschrittArtikel = arbeitsschrittartikel
        _TEMPTelefonbuch = temptelefonbuch
        _CallCenter = callcenter
        _ArtikelPreisgruppe = artikelpreisgruppe
        _ArtikelSETemp = artikelsetemp
        _TempStueckliste = tempstueckliste
        _EasyLog = easylog
        _EasyLogDatei = easylogdatei
        _EasyLogKolli = easylogkolli
        _TempSHTMLEmail = tempshtmlemail
        _Nebenadressen = nebenadressen
        _TEMPRoute = temproute
        _DPDPaketnummern = dpdpaketnummern
        _UPSDatei = upsdatei
        _HE = he
        _StaffelpreiseWG = staffelpreisewg
        _TEMPProjekt = tempprojekt
        _DateiAnhang = dateianhang
        _Vertraege = vertraege
        ' The parameter artikelseleced and the field _ArtikelSeleced share the same spelling, so a
        ' rename has to change both together to keep the pairing readable.
        _ArtikelSeleced = artikelseleced
        _EingangsBelegKopf = eingangsbelegkopf
        _EingangsBelegPos = eingangsbelegpos
        _TempBGRPBestell = tempbgrpbestell
        _SMTP = smtp
        _KommissionsNo = kommissionsno
        _ProjektNummer = projektnummer
        _AngebotPosZusatzText = angebotposzusatztext
        _AuftragPosZusatzText = auftragposzusatztext
        _ArtikelZusatzText = artikelzusatztext
        _Ticket = ticket
        _TempSBDruck = tempsbdruck
        _ASPBankverbindung = aspbankverbindung
        _ManArtHist = manarthist
        _ZahlungsStatistik = zahlungsstatistik
        _Zeiterfassung = zeiterfassung
        _Belastungsanzeige = belastungsanzeige
        _LEK = lek
        _Feiertage = feiertage
        ' The parameter emismail is stored in _ALTATECMail. As with firmaemis, the parameter and
        ' field names differ, so keep the pairing when renaming.
        _ALTATECMail = emismail
        _TeileverwaltungKopf = teileverwaltungkopf
        _TeileverwaltungHistorie = teileverwaltunghistorie
        _ArtikelInventurStapel = artikelinventurstapel
        _Urlaubsnr = urlaubsnr
        _KundenWGRabatt = kundenwgrabatt
        _Rohstoffe = rohstoffe
        ' tstamp is the only Date argument. With Option Strict Off, a String passed here is
        ' converted at run time; text that cannot be read as a date raises InvalidCastException
        ' before the remaining assignments run.
        _TStamp = tstamp
        ' From this point the field names largely match their parameter names apart from the
        ' underscore. Since case does not matter, each name resolves to its field however it is
        ' capitalised.
        _egis_warenkorb = egis_warenkorb
        _wkauftragkopf = wkauftragkopf
        _wkauftragpos = wkauftragpos
        _Chargen = chargen
        _s_variablen = s_variablen
        _AdressenAnlagen = adressenanlagen
        _BestellPosZusatzText = bestellposzusatztext
        _PreisanfrageZusatzText = preisanfragezusatztext
        _Preisanfrage = preisanfrage
        _PreisanfragePOSArtikel = preisanfrageposartikel
        _PreisanfragePOSLieferant = preisanfrageposlieferant
        _rma_kopf = rma_kopf
        _rma_pos = rma_pos
        _adressentkanlagen = adressentkanlagen
        _PackListeStruktur = packlistestruktur
        _ChargenHistorie = chargenhistorie
        _projektsteuerungkopf = projektsteuerungkopf
        _projektsteuerungpos = projektsteuerungpos
        _schulungenkopf = schulungenkopf
        _schulungenpos = schulungenpos
        _projektsteuerungteilnehmer = projektsteuerungteilnehmer
        _egeko_kopf = egeko_kopf
        _egeko_pos = egeko_pos
        _montageplanung = montageplanung
        _montageberichte = montageberichte
        _montageberichte_stunden = montageberichte_stunden
        _dateianhang_ordner = dateianhang_ordner
        _montageplanung_mitarbeiter = montageplanung_mitarbeiter
        _serverdrucker = serverdrucker
        _montageplanung_kapazitaet = montageplanung_kapazitaet
        _akontopos = akontopos
        _ecommerce_artikel = ecommerce_artikel
        _ecommerce_warengruppen = ecommerce_warengruppen
        _rma_ersatzartikel = rma_ersatzartikel
        ' This is the last parameter. Appending a new value after it leaves every earlier position
        ' unchanged, although any caller that passes the arguments positionally still has to
        ' supply the added argument.
        _belegwasserzeichen = belegwasserzeichen
    End Sub

#Region "Eigenschaften"

    ''' <summary>
    ''' Nummer has no summary. It is the one value the parameterless constructor sets, to -1, and
    ''' the long constructor overwrites it with its first argument.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' The field is written before the notification. Any code reached through
            ' NotifyPropertyChanged that reads Nummer therefore already sees the new value.
            _Nummer = value
            ' The property name is passed as a plain string. Renaming the property without
            ' changing this literal leaves the notification reporting a name that no longer exists
            ' on the class.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _Nummer As Long

    ''' <summary>
    ''' Zähler Adressen
    ''' </summary>
    Public Property Adressen As Long
        Get
            Return _Adressen
        End Get
        Set(value As Long)
            ' The setter does not compare against the old value. Assigning 5 when Adressen already
            ' holds 5 still calls NotifyPropertyChanged("Adressen").
            _Adressen = value
            NotifyPropertyChanged("Adressen")
        End Set
    End Property
    Private _Adressen As Long

    ''' <summary>
    ''' Zähler AdressenRabatt
    ''' </summary>
    Public Property AdressenRabatt As Long
        Get
            Return _AdressenRabatt
        End Get
        Set(value As Long)
            ' No range check is made. Any Long is stored as given, including negatives such as -1
            ' and the largest value, 9,223,372,036,854,775,807.
            _AdressenRabatt = value
            NotifyPropertyChanged("AdressenRabatt")
        End Set
    End Property
    Private _AdressenRabatt As Long

    ''' <summary>
    ''' Zähler Angebotsnummern
    ''' </summary>
    Public Property AngebotKopf As Long
        Get
            Return _AngebotKopf
        End Get
        Set(value As Long)
            ' The same store-then-notify pattern applies here. Code that raises this counter, for
            ' example from 41 to 42, triggers exactly one NotifyPropertyChanged("AngebotKopf") per
            ' assignment.
            _AngebotKopf = value
            NotifyPropertyChanged("AngebotKopf")
        End Set
    End Property
    Private _AngebotKopf As Long

    ''' <summary>
    ''' Zähler AngebotsPos
    ''' </summary>
    Public Property AngebotPos As Long
        Get
            Return _AngebotPos
        End Get
        Set(value As Long)
            _AngebotPos = value
            NotifyPropertyChanged("AngebotPos")
        End Set
    End Property
    Private _AngebotPos As Long

    ''' <summary>
    ''' Zähler für Ansprechpartner
    ''' </summary>
    Public Property Ansprechpartner As Long
        Get
            Return _Ansprechpartner
        End Get
        Set(value As Long)
            ' Each assignment through this setter raises its own notification. Setting the value
            ' twice in a row, 7 and then 8, produces two calls, even if only the final value
            ' matters to the caller.
            _Ansprechpartner = value
            NotifyPropertyChanged("Ansprechpartner")
        End Set
    End Property
    Private _Ansprechpartner As Long

    ''' <summary>
    ''' Zähler Artikel ArtikeINr
    ''' </summary>
    Public Property Artikel As Long
        Get
            Return _Artikel
        End Get
        Set(value As Long)
            ' The getter simply returns the stored field. It never computes a value, so the
            ' reading is whatever the constructor or the last setter call left there, or 0 on a
            ' parameterless instance.
            _Artikel = value
            NotifyPropertyChanged("Artikel")
        End Set
    End Property
    Private _Artikel As Long

    ''' <summary>
    ''' kein Code
    ''' </summary>
    Public Property ArtikelKalkulation As Long
        Get
            Return _ArtikelKalkulation
        End Get
        Set(value As Long)
            ' Whatever the summary says, this property behaves like the counters around it: it
            ' stores any Long and raises NotifyPropertyChanged("ArtikelKalkulation").
            _ArtikelKalkulation = value
            NotifyPropertyChanged("ArtikelKalkulation")
        End Set
    End Property
    Private _ArtikelKalkulation As Long

    ''' <summary>
    ''' Zähler für ArtikelKategorie (STK,KG,M)
    ''' </summary>
    Public Property ArtikelKategorie As Long
        Get
            Return _ArtikelKategorie
        End Get
        Set(value As Long)
            _ArtikelKategorie = value
            NotifyPropertyChanged("ArtikelKategorie")
        End Set
    End Property
    Private _ArtikelKategorie As Long

    ''' <summary>
    ''' kein Zähler; Kunden Artikel LiefArt (Fremdartikel)
    ''' </summary>
    Public Property ArtikelKunde As Long
        Get
            Return _ArtikelKunde
        End Get
        Set(value As Long)
            ' Although the summary marks this value as not being a counter, the setter stores and
            ' notifies exactly as the counter properties do.
            _ArtikelKunde = value
            NotifyPropertyChanged("ArtikelKunde")
        End Set
    End Property
    Private _ArtikelKunde As Long

    ''' <summary>
    ''' Zähler Artikel Lagerorte
    ''' </summary>
    Public Property ArtikelLagerort As Long
        Get
            Return _ArtikelLagerort
        End Get
        Set(value As Long)
            _ArtikelLagerort = value
            NotifyPropertyChanged("ArtikelLagerort")
        End Set
    End Property
    Private _ArtikelLagerort As Long

    ''' <summary>
    ''' kein Zähler; Artikel Lieferant
    ''' </summary>
    Public Property ArtikelLieferant As Long
        Get
            Return _ArtikelLieferant
        End Get
        Set(value As Long)
            _ArtikelLieferant = value
            NotifyPropertyChanged("ArtikelLieferant")
        End Set
    End Property
    Private _ArtikelLieferant As Long

    ''' <summary>
    ''' Zähler Artikel Staffelpreise  ASPFolgeNr
    ''' </summary>
    Public Property ArtikelStaffelPreise As Long
        Get
            Return _ArtikelStaffelPreise
        End Get
        Set(value As Long)
            _ArtikelStaffelPreise = value
            NotifyPropertyChanged("ArtikelStaffelPreise")
        End Set
    End Property
    Private _ArtikelStaffelPreise As Long

    ''' <summary>
    ''' Zähler ASPGruppenzuordnung  Grp
    ''' </summary>
    Public Property ASPGruppenzuordnung As Long
        Get
            Return _ASPGruppenzuordnung
        End Get
        Set(value As Long)
            ' The notification string keeps the capital ASP prefix of the property name. Changing
            ' the capitalisation of the string would no longer match the property name exactly as
            ' it is declared.
            _ASPGruppenzuordnung = value
            NotifyPropertyChanged("ASPGruppenzuordnung")
        End Set
    End Property
    Private _ASPGruppenzuordnung As Long

    ''' <summary>
    ''' Zähler Auftragsnummer
    ''' </summary>
    Public Property Auftrag0 As Long
        Get
            Return _Auftrag0
        End Get
        Set(value As Long)
            _Auftrag0 = value
            NotifyPropertyChanged("Auftrag0")
        End Set
    End Property
    Private _Auftrag0 As Long

    ''' <summary>
    ''' Zähler Auftragsadressen ADR_Nr
    ''' </summary>
    Public Property AuftragAdressen As Long
        Get
            Return _AuftragAdressen
        End Get
        Set(value As Long)
            _AuftragAdressen = value
            NotifyPropertyChanged("AuftragAdressen")
        End Set
    End Property
    Private _AuftragAdressen As Long

    ''' <summary>
    ''' Zähler AuftragLager AuftrLagerNr
    ''' </summary>
    Public Property AuftragLager As Long
        Get
            Return _AuftragLager
        End Get
        Set(value As Long)
            _AuftragLager = value
            NotifyPropertyChanged("AuftragLager")
        End Set
    End Property
    Private _AuftragLager As Long

    ''' <summary>
    ''' Zähler Auftragspositionsnummer AuftrPos0
    ''' </summary>
    Public Property AuftragPos0 As Long
        Get
            Return _AuftragPos0
        End Get
        Set(value As Long)
            _AuftragPos0 = value
            NotifyPropertyChanged("AuftragPos0")
        End Set
    End Property
    Private _AuftragPos0 As Long

    ''' <summary>
    ''' Zähler AuftragsText
    ''' </summary>
    Public Property AuftragsText As Long
        Get
            Return _AuftragsText
        End Get
        Set(value As Long)
            _AuftragsText = value
            NotifyPropertyChanged("AuftragsText")
        End Set
    End Property
    Private _AuftragsText As Long

    ''' <summary>
    ''' Auswahlmenü has no summary. The ü appears in the property name, in the backing field and in
    ''' the notification string, so all three must keep the same spelling.
    ''' </summary>
    Public Property Auswahlmenü As Long
        Get
            Return _Auswahlmenü
        End Get
        Set(value As Long)
            _Auswahlmenü = value
            ' The umlaut in this literal has to survive however the source is saved. If the
            ' character changed, the name sent through NotifyPropertyChanged would differ from the
            ' property's name.
            NotifyPropertyChanged("Auswahlmenü")
        End Set
    End Property
    Private _Auswahlmenü As Long

    ''' <summary>
    ''' kein Zähler; Bestellnummer
    ''' </summary>
    Public Property Bestell As Long
        Get
            Return _Bestell
        End Get
        Set(value As Long)
            _Bestell = value
            NotifyPropertyChanged("Bestell")
        End Set
    End Property
    Private _Bestell As Long

    ''' <summary>
    ''' kein Zähler; Bestellnummer
    ''' </summary>
    Public Property BestellPos As Long
        Get
            ' BestellPos has its own backing field, separate from Bestell, even though the two
            ' share the same summary text. The two values change independently.
            Return _BestellPos
        End Get
        Set(value As Long)
            _BestellPos = value
            NotifyPropertyChanged("BestellPos")
        End Set
    End Property
    Private _BestellPos As Long

    ''' <summary>
    ''' kein Zähler; intern laut Code
    ''' </summary>
    Public Property Besuchsbericht As Long
        Get
            Return _Besuchsbericht
        End Get
        Set(value As Long)
            _Besuchsbericht = value
            NotifyPropertyChanged("Besuchsbericht")
        End Set
    End Property
    Private _Besuchsbericht As Long

    ''' <summary>
    ''' kein Zähler; Druckerzuordnung laut Code
    ''' </summary>
    Public Property Druckerzuordnung As Long
        Get
            Return _Druckerzuordnung
        End Get
        Set(value As Long)
            ' The setter stores any Long without validation. A value such as 0 is kept as given
            ' and reported through NotifyPropertyChanged("Druckerzuordnung").
            _Druckerzuordnung = value
            NotifyPropertyChanged("Druckerzuordnung")
        End Set
    End Property
    Private _Druckerzuordnung As Long

    ''' <summary>
    ''' Zähler für eigene Konten in Fibu
    ''' </summary>
    Public Property EigeneKonten As Long
        Get
            Return _EigeneKonten
        End Get
        Set(value As Long)
            _EigeneKonten = value
            NotifyPropertyChanged("EigeneKonten")
        End Set
    End Property
    Private _EigeneKonten As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property EMailProgramm As Long
        Get
            Return _EMailProgramm
        End Get
        Set(value As Long)
            _EMailProgramm = value
            NotifyPropertyChanged("EMailProgramm")
        End Set
    End Property
    Private _EMailProgramm As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property EMailZuordnung As Long
        Get
            Return _EMailZuordnung
        End Get
        Set(value As Long)
            _EMailZuordnung = value
            NotifyPropertyChanged("EMailZuordnung")
        End Set
    End Property
    Private _EMailZuordnung As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property FIBU As Long
        Get
            Return _FIBU
        End Get
        Set(value As Long)
            _FIBU = value
            NotifyPropertyChanged("FIBU")
        End Set
    End Property
    Private _FIBU As Long

    ''' <summary>
    ''' kein Zähler; Firma ALTATEC laut Code
    ''' </summary>
    Public Property FirmaALTATEC As Long
        Get
            Return _FirmaALTATEC
        End Get
        Set(value As Long)
            ' The long constructor fills this field from an argument with a different name. Only
            ' this setter and that constructor assignment write _FirmaALTATEC here.
            _FirmaALTATEC = value
            NotifyPropertyChanged("FirmaALTATEC")
        End Set
    End Property
    Private _FirmaALTATEC As Long

    ''' <summary>
    ''' Zähler Notizen
    ''' </summary>
    Public Property G_Notizen As Long
        Get
            Return _G_Notizen
        End Get
        Set(value As Long)
            _G_Notizen = value
            NotifyPropertyChanged("G_Notizen")
        End Set
    End Property
    Private _G_Notizen As Long

    ''' <summary>
    ''' kein Zähler; Gruppen laut Code
    ''' </summary>
    Public Property Gruppen As Long
        Get
            Return _Gruppen
        End Get
        Set(value As Long)
            _Gruppen = value
            NotifyPropertyChanged("Gruppen")
        End Set
    End Property
    Private _Gruppen As Long

    ''' <summary>
    ''' kein Zähler; Händelzuordnung laut Code
    ''' </summary>
    Public Property Haendelzuordnung As Long
        Get
            Return _Haendelzuordnung
        End Get
        Set(value As Long)
            _Haendelzuordnung = value
            NotifyPropertyChanged("Haendelzuordnung")
        End Set
    End Property
    Private _Haendelzuordnung As Long

    ''' <summary>
    ''' kein Zähler; IMPORT laut Code
    ''' </summary>
    Public Property IMPORT As Long
        Get
            Return _IMPORT
        End Get
        Set(value As Long)
            ' IMPORT is spelled in capitals. Visual Basic ignores case in identifiers, but the
            ' notification string passes "IMPORT" exactly as written, so the string and the
            ' declared name should stay identical.
            _IMPORT = value
            NotifyPropertyChanged("IMPORT")
        End Set
    End Property
    Private _IMPORT As Long

    ''' <summary>
    ''' kein Zähler; entfällt laut ALTATEC
    ''' </summary>
    Public Property InfoDB As Long
        Get
            Return _InfoDB
        End Get
        Set(value As Long)
            ' Despite the summary, the value is still stored and announced, so it travels with the
            ' object like any other counter.
            _InfoDB = value
            NotifyPropertyChanged("InfoDB")
        End Set
    End Property
    Private _InfoDB As Long

    ''' <summary>
    ''' kein Zähler; entfällt laut ALTATEC
    ''' </summary>
    Public Property InfoDBDatei As Long
        Get
            Return _InfoDBDatei
        End Get
        Set(value As Long)
            _InfoDBDatei = value
            NotifyPropertyChanged("InfoDBDatei")
        End Set
    End Property
    Private _InfoDBDatei As Long

    ''' <summary>
    ''' kein Zähler; entfällt laut ALTATEC
    ''' </summary>
    Public Property InternetDB As Long
        Get
            Return _InternetDB
        End Get
        Set(value As Long)
            _InternetDB = value
            NotifyPropertyChanged("InternetDB")
        End Set
    End Property
    Private _InternetDB As Long

    ''' <summary>
    ''' Zähler Kasse
    ''' </summary>
    Public Property Kasse As Long
        Get
            Return _Kasse
        End Get
        Set(value As Long)
            _Kasse = value
            NotifyPropertyChanged("Kasse")
        End Set
    End Property
    Private _Kasse As Long

    ''' <summary>
    ''' Zähler Kassenbuch
    ''' </summary>
    Public Property Kassenbuch As Long
        Get
            Return _Kassenbuch
        End Get
        Set(value As Long)
            _Kassenbuch = value
            NotifyPropertyChanged("Kassenbuch")
        End Set
    End Property
    Private _Kassenbuch As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property KasseScheckNummer As Long
        Get
            Return _KasseScheckNummer
        End Get
        Set(value As Long)
            _KasseScheckNummer = value
            NotifyPropertyChanged("KasseScheckNummer")
        End Set
    End Property
    Private _KasseScheckNummer As Long

    ''' <summary>
    ''' kein Zähler; KdnGruppenzuordnung laut Code
    ''' </summary>
    Public Property KdnGruppenzuordnung As Long
        Get
            Return _KdnGruppenzuordnung
        End Get
        Set(value As Long)
            _KdnGruppenzuordnung = value
            NotifyPropertyChanged("KdnGruppenzuordnung")
        End Set
    End Property
    Private _KdnGruppenzuordnung As Long

    ''' <summary>
    ''' kein Zähler; KHK Kunden Agumsätze laut Code
    ''' </summary>
    Public Property KHKKundenAGumsätze As Long
        Get
            Return _KHKKundenAGumsätze
        End Get
        Set(value As Long)
            ' The notification string contains ä and must match the property name character for
            ' character.
            _KHKKundenAGumsätze = value
            NotifyPropertyChanged("KHKKundenAGumsätze")
        End Set
    End Property
    Private _KHKKundenAGumsätze As Long

    ''' <summary>
    ''' kein Zähler; KHK Artikelumsätze laut Code
    ''' </summary>
    Public Property KHKKundenArtikelumsätze As Long
        Get
            Return _KHKKundenArtikelumsätze
        End Get
        Set(value As Long)
            _KHKKundenArtikelumsätze = value
            NotifyPropertyChanged("KHKKundenArtikelumsätze")
        End Set
    End Property
    Private _KHKKundenArtikelumsätze As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property KHKKundenumsätze As Long
        Get
            Return _KHKKundenumsätze
        End Get
        Set(value As Long)
            _KHKKundenumsätze = value
            NotifyPropertyChanged("KHKKundenumsätze")
        End Set
    End Property
    Private _KHKKundenumsätze As Long

    ''' <summary>
    ''' kein Zähler; Kilometergeld laut Code
    ''' </summary>
    Public Property KilometerGeld As Long
        Get
            Return _KilometerGeld
        End Get
        Set(value As Long)
            _KilometerGeld = value
            NotifyPropertyChanged("KilometerGeld")
        End Set
    End Property
    Private _KilometerGeld As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property KlickTelTemp As Long
        Get
            Return _KlickTelTemp
        End Get
        Set(value As Long)
            _KlickTelTemp = value
            NotifyPropertyChanged("KlickTelTemp")
        End Set
    End Property
    Private _KlickTelTemp As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property KlickTelTemp2 As Long
        Get
            Return _KlickTelTemp2
        End Get
        Set(value As Long)
            ' This setter raises its own notification name, so a change to KlickTelTemp2 does not
            ' announce KlickTelTemp, and the reverse is also true.
            _KlickTelTemp2 = value
            NotifyPropertyChanged("KlickTelTemp2")
        End Set
    End Property
    Private _KlickTelTemp2 As Long

    ''' <summary>
    ''' kein Zähler; Korrespondenz laut Code
    ''' </summary>
    Public Property Korrespondenz As Long
        Get
            Return _Korrespondenz
        End Get
        Set(value As Long)
            _Korrespondenz = value
            NotifyPropertyChanged("Korrespondenz")
        End Set
    End Property
    Private _Korrespondenz As Long

    ''' <summary>
    ''' kein Zähler; Lagerbewegung laut Code
    ''' </summary>
    Public Property Lagerbewegung As Long
        Get
            Return _Lagerbewegung
        End Get
        Set(value As Long)
            _Lagerbewegung = value
            NotifyPropertyChanged("Lagerbewegung")
        End Set
    End Property
    Private _Lagerbewegung As Long

    ''' <summary>
    ''' kein Zähler; Mandanten laut Code
    ''' </summary>
    Public Property Mandanten As Long
        Get
            Return _Mandanten
        End Get
        Set(value As Long)
            _Mandanten = value
            NotifyPropertyChanged("Mandanten")
        End Set
    End Property
    Private _Mandanten As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property MSNzuordnung As Long
        Get
            Return _MSNzuordnung
        End Get
        Set(value As Long)
            _MSNzuordnung = value
            NotifyPropertyChanged("MSNzuordnung")
        End Set
    End Property
    Private _MSNzuordnung As Long

    ''' <summary>
    ''' Zähler PAKopf
    ''' </summary>
    Public Property PAKopf As Long
        Get
            Return _PAKopf
        End Get
        Set(value As Long)
            ' The PAKopf and PAPos setters are independent. Setting one never touches or announces
            ' the other.
            _PAKopf = value
            NotifyPropertyChanged("PAKopf")
        End Set
    End Property
    Private _PAKopf As Long

    ''' <summary>
    ''' Zähler PAPos
    ''' </summary>
    Public Property PAPos As Long
        Get
            Return _PAPos
        End Get
        Set(value As Long)
            _PAPos = value
            NotifyPropertyChanged("PAPos")
        End Set
    End Property
    Private _PAPos As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property Plz As Long
        Get
            Return _Plz
        End Get
        Set(value As Long)
            ' The value is a Long, so with Option Strict Off a fractional number assigned here is
            ' rounded to the nearest even integer: 2.5 becomes 2 and 3.5 becomes 4.
            _Plz = value
            NotifyPropertyChanged("Plz")
        End Set
    End Property
    Private _Plz As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property Programmzuordnung As Long
        Get
            Return _Programmzuordnung
        End Get
        Set(value As Long)
            _Programmzuordnung = value
            NotifyPropertyChanged("Programmzuordnung")
        End Set
    End Property
    Private _Programmzuordnung As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property ProjektGruppen As Long
        Get
            Return _ProjektGruppen
        End Get
        Set(value As Long)
            _ProjektGruppen = value
            NotifyPropertyChanged("ProjektGruppen")
        End Set
    End Property
    Private _ProjektGruppen As Long

    ''' <summary>
    ''' kein Zähler; ProjektZeiterfassung laut Code
    ''' </summary>
    Public Property ProjektZeiterfassung As Long
        Get
            Return _ProjektZeiterfassung
        End Get
        Set(value As Long)
            _ProjektZeiterfassung = value
            NotifyPropertyChanged("ProjektZeiterfassung")
        End Set
    End Property
    Private _ProjektZeiterfassung As Long

    ''' <summary>
    ''' Zähler für S_Gruppen
    ''' </summary>
    Public Property S_Gruppen As Long
        Get
            Return _S_Gruppen
        End Get
        Set(value As Long)
            ' The S_ properties follow the same store-then-notify order as the rest, so any code
            ' reached through the notification reads the value that was just assigned.
            _S_Gruppen = value
            NotifyPropertyChanged("S_Gruppen")
        End Set
    End Property
    Private _S_Gruppen As Long

    ''' <summary>
    ''' Zähler für S_Logbuch ID
    ''' </summary>
    Public Property S_Logbuch As Long
        Get
            Return _S_Logbuch
        End Get
        Set(value As Long)
            _S_Logbuch = value
            NotifyPropertyChanged("S_Logbuch")
        End Set
    End Property
    Private _S_Logbuch As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property S_MSGOUT As Long
        Get
            Return _S_MSGOUT
        End Get
        Set(value As Long)
            _S_MSGOUT = value
            NotifyPropertyChanged("S_MSGOUT")
        End Set
    End Property
    Private _S_MSGOUT As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property S_User As Long
        Get
            Return _S_User
        End Get
        Set(value As Long)
            _S_User = value
            NotifyPropertyChanged("S_User")
        End Set
    End Property
    Private _S_User As Long

    ''' <summary>
    ''' kein Zähler; UserGruppen laut Code
    ''' </summary>
    Public Property S_UserGruppen As Long
        Get
            Return _S_UserGruppen
        End Get
        Set(value As Long)
            _S_UserGruppen = value
            NotifyPropertyChanged("S_UserGruppen")
        End Set
    End Property
    Private _S_UserGruppen As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property Seriennummern As Long
        Get
            Return _Seriennummern
        End Get
        Set(value As Long)
            ' The setter also accepts 0 and negative numbers. No code in this class rejects or
            ' adjusts them.
            _Seriennummern = value
            NotifyPropertyChanged("Seriennummern")
        End Set
    End Property
    Private _Seriennummern As Long

    ''' <summary>
    ''' kein Zähler; SeriennummerHistorie laut Code
    ''' </summary>
    Public Property SeriennummernHistorie As Long
        Get
            Return _SeriennummernHistorie
        End Get
        Set(value As Long)
            _SeriennummernHistorie = value
            NotifyPropertyChanged("SeriennummernHistorie")
        End Set
    End Property
    Private _SeriennummernHistorie As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property SMS As Long
        Get
            Return _SMS
        End Get
        Set(value As Long)
            _SMS = value
            NotifyPropertyChanged("SMS")
        End Set
    End Property
    Private _SMS As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property SMSDienst As Long
        Get
            Return _SMSDienst
        End Get
        Set(value As Long)
            _SMSDienst = value
            NotifyPropertyChanged("SMSDienst")
        End Set
    End Property
    Private _SMSDienst As Long

    ''' <summary>
    ''' Zähler für Spesen
    ''' </summary>
    Public Property Spesen As Long
        Get
            Return _Spesen
        End Get
        Set(value As Long)
            ' A notification is raised even when the value does not change, so assigning the
            ' current value again still produces a NotifyPropertyChanged("Spesen") call.
            _Spesen = value
            NotifyPropertyChanged("Spesen")
        End Set
    End Property
    Private _Spesen As Long

    ''' <summary>
    ''' kein Zähler; laut Code
    ''' </summary>
    Public Property SQL_Selects As Long
        Get
            Return _SQL_Selects
        End Get
        Set(value As Long)
            ' SQL_Selects is the last wrapped property. The fields declared after the
            ' Eigenschaften region have no getter or setter in this class file.
            _SQL_Selects = value
            NotifyPropertyChanged("SQL_Selects")
        End Set
    End Property
    Private _SQL_Selects As Long
#End Region

    ''' <summary>
    ''' From here to the end, the fields have no property wrapper in this class file. Within it only
    ''' the long constructor writes them, and changing them raises no NotifyPropertyChanged call.
    ''' </summary>
    Private _SQL_SelectsArtikel As Long
    Private _StammArtikel As Long
    Private _Telefoneinheiten As Long
    Private _TelefonExport As Long
    Private _TEMP_Etikett As Long
    Private _TEMP_Korr As Long
    Private _TEMPArtikelTOP As Long
    Private _TempKalender As Long
    Private _TEMPKdnDruck As Long
    Private _TerminPlaner As Long
    Private _TerminplanerGruppen As Long
    Private _TKB As Long
    Private _Urlaub As Long
    Private _VertreterPLZ As Long
    Private _WarengruppenRabatte As Long
    Private _WEBAuftrag As Long
    Private _WEBAuftragPOS As Long
    Private _WordAutotexte As Long
    Private _Adressenzaehler As Long
    ''' <summary>
    ''' These ten fields take the ten auftragszaehler arguments in order, 0 through 9. On a
    ''' parameterless instance each one reads 0.
    ''' </summary>
    Private _AuftragsZaehler0 As Long
    Private _AuftragsZaehler1 As Long
    Private _AuftragsZaehler2 As Long
    Private _AuftragsZaehler3 As Long
    Private _AuftragsZaehler4 As Long
    Private _AuftragsZaehler5 As Long
    Private _AuftragsZaehler6 As Long
    Private _AuftragsZaehler7 As Long
    Private _AuftragsZaehler8 As Long
    Private _AuftragsZaehler9 As Long
    Private _TempStrukturliste As Long
    Private _TempJahr As Long
    Private _VertreterProvision As Long
    Private _LagerBewertung As Long
    Private _AbgleichLoeschen As Long
    Private _Reklamation As Long
    Private _AnredeASP As Long
    Private _Bankeinzug As Long
    Private _TKAbgleich As Long
    Private _Arbeitsschritt As Long
    Private _ArbeitsschrittArtikel As Long
    Private _TEMPTelefonbuch As Long
    ''' <summary>
    ''' As with the other unwrapped fields, _CallCenter is set only from the constructor argument
    ''' callcenter. A parameterless instance leaves it at 0.
    ''' </summary>
    Private _CallCenter As Long
    Private _ArtikelPreisgruppe As Long
    Private _ArtikelSETemp As Long
    Private _TempStueckliste As Long
    Private _EasyLog As Long
    Private _EasyLogDatei As Long
    Private _EasyLogKolli As Long
    Private _TempSHTMLEmail As Long
    Private _Nebenadressen As Long
    Private _TEMPRoute As Long
    Private _DPDPaketnummern As Long
    Private _UPSDatei As Long
    Private _HE As Long
    Private _StaffelpreiseWG As Long
    Private _TEMPProjekt As Long
    ''' <summary>
    ''' _DateiAnhang is filled from the dateianhang argument. It has no property here, so no change
    ''' notification is tied to it.
    ''' </summary>
    Private _DateiAnhang As Long
    Private _Vertraege As Long
    Private _ArtikelSeleced As Long
    Private _EingangsBelegKopf As Long
    Private _EingangsBelegPos As Long
    Private _TempBGRPBestell As Long
    Private _SMTP As Long
    Private _KommissionsNo As Long
    Private _ProjektNummer As Long
    Private _AngebotPosZusatzText As Long
    Private _AuftragPosZusatzText As Long
    Private _ArtikelZusatzText As Long
    Private _Ticket As Long
    Private _TempSBDruck As Long
    Private _ASPBankverbindung As Long
    Private _ManArtHist As Long
    Private _ZahlungsStatistik As Long
    Private _Zeiterfassung As Long
    Private _Belastungsanzeige As Long
    Private _LEK As Long
    Private _Feiertage As Long
    Private _ALTATECMail As Long
    Private _TeileverwaltungKopf As Long
    Private _TeileverwaltungHistorie As Long
    Private _ArtikelInventurStapel As Long
    Private _Urlaubsnr As Long
    Private _KundenWGRabatt As Long
    Private _Rohstoffe As Long
    ''' <summary>
    ''' _TStamp is the only Date field. A parameterless instance leaves it at the Date default,
    ''' midnight on 1 January of year 1. The long constructor stores tstamp as given, after any
    ''' implicit conversion allowed by Option Strict Off.
    ''' </summary>
    Private _TStamp As Date
    Private _Chargen As Long
    Private _AdressenAnlagen As Long
    Private _BestellPosZusatzText As Long
    Private _PreisanfrageZusatzText As Long
    Private _Preisanfrage As Long
    Private _PreisanfragePOSArtikel As Long
    Private _PreisanfragePOSLieferant As Long
    Private _PackListeStruktur As Long
    ''' <summary>
    ''' _ChargenHistorie receives the chargenhistorie argument. Like every field in this block, it
    ''' keeps 0 when the parameterless constructor is used.
    ''' </summary>
    Private _ChargenHistorie As Long

End Class
