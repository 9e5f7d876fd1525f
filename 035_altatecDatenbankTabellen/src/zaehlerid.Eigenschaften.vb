Partial Public Class zaehlerid
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Every property in this class has the same shape: a public Long property (TStamp is the only
    ''' DateTime) backed by a private field declared right after it. Its setter stores the value and
    ''' then raises a change notification under the property's own name. The setters accept any
    ''' value, including zero, negatives and the value already held, and they notify every time. For
    ''' example, if a counter holds 41 and a caller sets it to 41 again, a notification is still
    ''' raised. Copy this exact shape, including the string literal, when adding a counter, so that
    ''' all members behave alike for whatever listens to the notifications.
    ''' </summary>
    Public Property SQL_SelectsArtikel As Long
        Get
            ' Reading only returns the stored number. It raises no notification and changes
            ' nothing, so the getter can be called any number of times without listeners hearing
            ' of it, and two reads with no assignment in between give the same number.
            Return Me._SQL_SelectsArtikel
        End Get
        Set(value As Long)
            ' The field is written before the notification, so a listener that reads
            ' SQL_SelectsArtikel from inside its handler already sees the new value. Swapping the
            ' two lines would hand listeners the old value. The same order holds in every setter
            ' below.
            Me._SQL_SelectsArtikel = value
            ' The name is a plain string, and the compiler does not check it against the property.
            ' If the property is renamed and this literal is not, notifications go out under the
            ' old name, and anything watching the new name never hears of a change. Keep the
            ' spelling identical to the declaration, including odd spellings such as
            ' ArtikelSeleced, because listeners only ever see the string.
            NotifyPropertyChanged("SQL_SelectsArtikel")
        End Set
    End Property
    Public Property StammArtikel As Long
        Get
            ' Long is a value type, so the caller receives a copy. After Dim n = StammArtikel and
            ' then n += 1, StammArtikel still holds its old number and no notification goes out.
            ' Only an assignment to the property itself reaches the setter.
            Return Me._StammArtikel
        End Get
        Set(value As Long)
            Me._StammArtikel = value
            ' A compound assignment such as StammArtikel += 1 runs the getter once and then this
            ' setter once. Going from 41 to 42 therefore produces exactly one notification, under
            ' StammArtikel.
            NotifyPropertyChanged("StammArtikel")
        End Set
    End Property
    Public Property Telefoneinheiten As Long
        Get
            ' A caller that keeps the result in an Integer narrows it. CInt of 3,000,000,000
            ' throws an OverflowException because Integer stops at 2,147,483,647, although the
            ' Long here holds that number without trouble.
            Return Me._Telefoneinheiten
        End Get
        Set(value As Long)
            ' No range check is made, so 0 and negative numbers such as -1 are stored exactly as
            ' given. A caller that treats zero or a negative number as "not yet issued" has to
            ' test for that itself.
            Me._Telefoneinheiten = value
            NotifyPropertyChanged("Telefoneinheiten")
        End Set
    End Property
    Public Property TelefonExport As Long
        Get
            Return Me._TelefonExport
        End Get
        Set(value As Long)
            ' Assigning an Integer widens to Long without loss. With Option Strict Off, a Double
            ' is rounded on the way in by round-half-to-even, so 2.5 becomes 2 and 3.5 becomes 4.
            ' With Option Strict On, such an assignment does not compile without an explicit
            ' conversion.
            Me._TelefonExport = value
            NotifyPropertyChanged("TelefonExport")
        End Set
    End Property
    Public Property TEMP_Etikett As Long
        Get
            Return Me._TEMP_Etikett
        End Get
        Set(value As Long)
            ' Passing TEMP_Etikett to a ByRef parameter makes Visual Basic copy the value in and
            ' write it back through this setter when the call returns. A notification therefore
            ' follows even if the called method left the number as it was.
            Me._TEMP_Etikett = value
            NotifyPropertyChanged("TEMP_Etikett")
        End Set
    End Property
    Public Property TEMP_Korr As Long
        Get
            Return Me._TEMP_Korr
        End Get
        Set(value As Long)
            ' Passing a counter property to Interlocked.Increment compiles, but by the same
            ' copy-in, copy-out rule it increments a temporary and then writes back through this
            ' setter. The read, the add and the write are then three separate steps, not one
            ' atomic operation.
            Me._TEMP_Korr = value
            NotifyPropertyChanged("TEMP_Korr")
        End Set
    End Property
    Public Property TEMPArtikelTOP As Long
        Get
            Return Me._TEMPArtikelTOP
        End Get
        Set(value As Long)
            ' In a 32-bit process, reads and writes of a 64-bit Long are not guaranteed to happen
            ' in one step. A thread reading TEMPArtikelTOP while another assigns it can then see a
            ' mix of the old and new halves.
            Me._TEMPArtikelTOP = value
            NotifyPropertyChanged("TEMPArtikelTOP")
        End Set
    End Property
    Public Property TempKalender As Long
        Get
            Return Me._TempKalender
        End Get
        Set(value As Long)
            Me._TempKalender = value
            ' If a listener answers the TempKalender notification by assigning TempKalender again,
            ' this setter runs again and calls NotifyPropertyChanged again. Nothing here stops on
            ' an unchanged value, so such a handler must compare before it writes.
            NotifyPropertyChanged("TempKalender")
        End Set
    End Property
    Public Property TEMPKdnDruck As Long
        Get
            Return Me._TEMPKdnDruck
        End Get
        Set(value As Long)
            Me._TEMPKdnDruck = value
            NotifyPropertyChanged("TEMPKdnDruck")
        End Set
    End Property
    Public Property TerminPlaner As Long
        Get
            ' TerminPlaner and TerminplanerGruppen differ by more than case, so they are separate
            ' properties with separate storage. Assigning one leaves the other as it was.
            Return Me._TerminPlaner
        End Get
        Set(value As Long)
            Me._TerminPlaner = value
            NotifyPropertyChanged("TerminPlaner")
        End Set
    End Property
    Public Property TerminplanerGruppen As Long
        Get
            Return Me._TerminplanerGruppen
        End Get
        Set(value As Long)
            Me._TerminplanerGruppen = value
            ' This literal keeps its property's lower-case p, unlike TerminPlaner above. A
            ' listener that matches names as text treats the two spellings as different names.
            NotifyPropertyChanged("TerminplanerGruppen")
        End Set
    End Property
    Public Property TKB As Long
        Get
            Return Me._TKB
        End Get
        Set(value As Long)
            Me._TKB = value
            NotifyPropertyChanged("TKB")
        End Set
    End Property
    Public Property Urlaub As Long
        Get
            Return Me._Urlaub
        End Get
        Set(value As Long)
            Me._Urlaub = value
            ' Urlaub is assigned and reported on its own. A caller that issues a new number here
            ' and records it somewhere else needs two assignments, and each one reports only its
            ' own name.
            NotifyPropertyChanged("Urlaub")
        End Set
    End Property
    Public Property VertreterPLZ As Long
        Get
            Return Me._VertreterPLZ
        End Get
        Set(value As Long)
            Me._VertreterPLZ = value
            ' VertreterPLZ and VertreterProvision share a prefix but not storage. Setting
            ' VertreterPLZ from 12 to 13 leaves VertreterProvision untouched, and no notification
            ' names it.
            NotifyPropertyChanged("VertreterPLZ")
        End Set
    End Property
    Public Property WarengruppenRabatte As Long
        Get
            Return Me._WarengruppenRabatte
        End Get
        Set(value As Long)
            Me._WarengruppenRabatte = value
            ' WarengruppenRabatte, KundenWGRabatt and StaffelpreiseWG are three unrelated fields.
            ' Each setter reports only its own name, so a view that shows all three has to react
            ' to each of the three names.
            NotifyPropertyChanged("WarengruppenRabatte")
        End Set
    End Property
    Public Property WEBAuftrag As Long
        Get
            Return Me._WEBAuftrag
        End Get
        Set(value As Long)
            Me._WEBAuftrag = value
            ' WEBAuftrag and WEBAuftragPOS are stored separately. After WEBAuftrag moves from 10
            ' to 11, WEBAuftragPOS still holds whatever it held before, for example 250.
            NotifyPropertyChanged("WEBAuftrag")
        End Set
    End Property
    Public Property WEBAuftragPOS As Long
        Get
            Return Me._WEBAuftragPOS
        End Get
        Set(value As Long)
            Me._WEBAuftragPOS = value
            NotifyPropertyChanged("WEBAuftragPOS")
        End Set
    End Property
    Public Property wiedervorlage As Long
        Get
            ' The field is declared after this property. In Visual Basic the order of members in a
            ' class does not affect their use, so the getter can read it here.
            Return Me._wiedervorlage
        End Get
        Set(value As Long)
            Me._wiedervorlage = value
            NotifyPropertyChanged("wiedervorlage")
        End Set
    End Property
    ''' <summary>
    ''' A Long field that is never assigned holds 0. wiedervorlage therefore reads as 0 until an
    ''' assignment replaces it.
    ''' </summary>
    Private _wiedervorlage As Long
    Public Property WordAutotexte As Long
        Get
            Return Me._WordAutotexte
        End Get
        Set(value As Long)
            Me._WordAutotexte = value
            ' Like the other setters, this one returns nothing to the caller about success. A
            ' stored value can only be confirmed by reading WordAutotexte back.
            NotifyPropertyChanged("WordAutotexte")
        End Set
    End Property
    ''' <summary>
    ''' Long is a signed 64-bit type, with a maximum of 9,223,372,036,854,775,807. The setter does
    ''' no arithmetic of its own. A caller that advances a counter with + 1 past that maximum gets
    ''' an OverflowException, as long as Visual Basic's default integer overflow checks are left on.
    ''' </summary>
    Public Property Adressenzaehler As Long
        Get
            Return Me._Adressenzaehler
        End Get
        Set(value As Long)
            ' The setters take no lock and never read the old value. A caller that reads a
            ' counter, adds one and writes the result back must keep that whole sequence from
            ' running twice at once. Otherwise two callers can both read, say, 500, and both write
            ' 501, so the same number is handed out twice.
            Me._Adressenzaehler = value
            ' The number is stored before NotifyPropertyChanged runs, and nothing here catches
            ' exceptions. If the notification call throws, the new value has already been kept,
            ' and the exception passes out of the setter to the code that made the assignment.
            NotifyPropertyChanged("Adressenzaehler")
        End Set
    End Property
    ''' <summary>
    ''' AuftragsZaehler0 through AuftragsZaehler9 are ten independent fields, each with its own
    ''' notification name. Setting AuftragsZaehler3 raises a notification for AuftragsZaehler3 only.
    ''' Nothing here keeps the ten in step, orders them or stops two of them holding the same value.
    ''' </summary>
    Public Property AuftragsZaehler0 As Long
        Get
            ' None of these ten properties offers indexed access. A caller that picks one by a
            ' digit known only at run time has to map the digit to the right property itself, for
            ' example with Select Case, with 0 going to AuftragsZaehler0.
            Return Me._AuftragsZaehler0
        End Get
        Set(value As Long)
            Me._AuftragsZaehler0 = value
            ' A listener that shows a value derived from several of the ten, such as the largest
            ' of them, has to react to all ten names. Each setter reports only its own name.
            NotifyPropertyChanged("AuftragsZaehler0")
        End Set
    End Property
    Public Property AuftragsZaehler1 As Long
        Get
            Return Me._AuftragsZaehler1
        End Get
        Set(value As Long)
            Me._AuftragsZaehler1 = value
            NotifyPropertyChanged("AuftragsZaehler1")
        End Set
    End Property
    Public Property AuftragsZaehler2 As Long
        Get
            Return Me._AuftragsZaehler2
        End Get
        Set(value As Long)
            Me._AuftragsZaehler2 = value
            NotifyPropertyChanged("AuftragsZaehler2")
        End Set
    End Property
    Public Property AuftragsZaehler3 As Long
        Get
            Return Me._AuftragsZaehler3
        End Get
        Set(value As Long)
            Me._AuftragsZaehler3 = value
            ' Assigning AuftragsZaehler3 from 0 to 5 reports AuftragsZaehler3 once. The other nine
            ' counters and their listeners are not touched.
            NotifyPropertyChanged("AuftragsZaehler3")
        End Set
    End Property
    Public Property AuftragsZaehler4 As Long
        Get
            Return Me._AuftragsZaehler4
        End Get
        Set(value As Long)
            Me._AuftragsZaehler4 = value
            NotifyPropertyChanged("AuftragsZaehler4")
        End Set
    End Property
    Public Property AuftragsZaehler5 As Long
        Get
            Return Me._AuftragsZaehler5
        End Get
        Set(value As Long)
            Me._AuftragsZaehler5 = value
            NotifyPropertyChanged("AuftragsZaehler5")
        End Set
    End Property
    Public Property AuftragsZaehler6 As Long
        Get
            Return Me._AuftragsZaehler6
        End Get
        Set(value As Long)
            Me._AuftragsZaehler6 = value
            NotifyPropertyChanged("AuftragsZaehler6")
        End Set
    End Property
    Public Property AuftragsZaehler7 As Long
        Get
            Return Me._AuftragsZaehler7
        End Get
        Set(value As Long)
            Me._AuftragsZaehler7 = value
            NotifyPropertyChanged("AuftragsZaehler7")
        End Set
    End Property
    Public Property AuftragsZaehler8 As Long
        Get
            Return Me._AuftragsZaehler8
        End Get
        Set(value As Long)
            Me._AuftragsZaehler8 = value
            NotifyPropertyChanged("AuftragsZaehler8")
        End Set
    End Property
    Public Property AuftragsZaehler9 As Long
        Get
            Return Me._AuftragsZaehler9
        End Get
        Set(value As Long)
            Me._AuftragsZaehler9 = value
            ' AuftragsZaehler9 is the highest of the ten. A digit of 10 or more has no counter
            ' here to map to, so a Select Case over the digit needs its own Case Else.
            NotifyPropertyChanged("AuftragsZaehler9")
        End Set
    End Property
    Public Property TempStrukturliste As Long
        Get
            Return Me._TempStrukturliste
        End Get
        Set(value As Long)
            Me._TempStrukturliste = value
            ' TempStrukturliste and TempStueckliste are independent fields. Setting one from 7 to
            ' 8 leaves the other unchanged.
            NotifyPropertyChanged("TempStrukturliste")
        End Set
    End Property
    Public Property TempJahr As Long
        Get
            Return Me._TempJahr
        End Get
        Set(value As Long)
            Me._TempJahr = value
            ' No calendar or range check is made. 0, -1 and any other Long are kept exactly as
            ' assigned.
            NotifyPropertyChanged("TempJahr")
        End Set
    End Property
    Public Property VertreterProvision As Long
        Get
            Return Me._VertreterProvision
        End Get
        Set(value As Long)
            Me._VertreterProvision = value
            ' VertreterProvision is stored as a whole number. With Option Strict Off, a value such
            ' as 4.5 arrives as 4, because round-half-to-even applies.
            NotifyPropertyChanged("VertreterProvision")
        End Set
    End Property
    Public Property LagerBewertung As Long
        Get
            Return Me._LagerBewertung
        End Get
        Set(value As Long)
            Me._LagerBewertung = value
            NotifyPropertyChanged("LagerBewertung")
        End Set
    End Property
    Public Property AbgleichLoeschen As Long
        Get
            Return Me._AbgleichLoeschen
        End Get
        Set(value As Long)
            Me._AbgleichLoeschen = value
            ' The setter accepts the same number again without complaint. Assigning 3 when 3 is
            ' already held stores 3 and calls NotifyPropertyChanged once more.
            NotifyPropertyChanged("AbgleichLoeschen")
        End Set
    End Property
    Public Property Reklamation As Long
        Get
            Return Me._Reklamation
        End Get
        Set(value As Long)
            Me._Reklamation = value
            ' Reklamation and the rma_kopf, rma_pos and rma_ersatzartikel counters are all
            ' separate fields. Setting Reklamation changes none of the rma counters.
            NotifyPropertyChanged("Reklamation")
        End Set
    End Property
    Public Property AnredeASP As Long
        Get
            Return Me._AnredeASP
        End Get
        Set(value As Long)
            Me._AnredeASP = value
            ' AnredeASP and ASPBankverbindung are separate counters. Each reports only its own
            ' literal when set.
            NotifyPropertyChanged("AnredeASP")
        End Set
    End Property
    Public Property Bankeinzug As Long
        Get
            Return Me._Bankeinzug
        End Get
        Set(value As Long)
            Me._Bankeinzug = value
            NotifyPropertyChanged("Bankeinzug")
        End Set
    End Property
    Public Property TKAbgleich As Long
        Get
            Return Me._TKAbgleich
        End Get
        Set(value As Long)
            Me._TKAbgleich = value
            NotifyPropertyChanged("TKAbgleich")
        End Set
    End Property
    Public Property Arbeitsschritt As Long
        Get
            Return Me._Arbeitsschritt
        End Get
        Set(value As Long)
            Me._Arbeitsschritt = value
            ' Arbeitsschritt and ArbeitsschrittArtikel are separate. After Arbeitsschritt += 1,
            ' ArbeitsschrittArtikel is unchanged and no notification names it.
            NotifyPropertyChanged("Arbeitsschritt")
        End Set
    End Property
    Public Property ArbeitsschrittArtikel As Long
        Get
            Return Me._ArbeitsschrittArtikel
        End Get
        Set(value As Long)
            Me._ArbeitsschrittArtikel = value
            NotifyPropertyChanged("ArbeitsschrittArtikel")
        End Set
    End Property
    Public Property TEMPTelefonbuch As Long
        Get
            Return Me._TEMPTelefonbuch
        End Get
        Set(value As Long)
            Me._TEMPTelefonbuch = value
            NotifyPropertyChanged("TEMPTelefonbuch")
        End Set
    End Property
    Public Property CallCenter As Long
        Get
            Return Me._CallCenter
        End Get
        Set(value As Long)
            Me._CallCenter = value
            ' The getter and the setter take no lock. A caller on one thread that assigns
            ' CallCenter while another thread reads it gets no ordering guarantee from this code.
            NotifyPropertyChanged("CallCenter")
        End Set
    End Property
    Public Property ArtikelPreisgruppe As Long
        Get
            Return Me._ArtikelPreisgruppe
        End Get
        Set(value As Long)
            Me._ArtikelPreisgruppe = value
            NotifyPropertyChanged("ArtikelPreisgruppe")
        End Set
    End Property
    Public Property ArtikelSETemp As Long
        Get
            Return Me._ArtikelSETemp
        End Get
        Set(value As Long)
            Me._ArtikelSETemp = value
            ' ArtikelSETemp, ArtikelSeleced, ArtikelPreisgruppe and ArtikelZusatzText share the
            ' Artikel prefix only in name. Each holds and reports its own number.
            NotifyPropertyChanged("ArtikelSETemp")
        End Set
    End Property
    Public Property TempStueckliste As Long
        Get
            Return Me._TempStueckliste
        End Get
        Set(value As Long)
            Me._TempStueckliste = value
            NotifyPropertyChanged("TempStueckliste")
        End Set
    End Property
    Public Property EasyLog As Long
        Get
            Return Me._EasyLog
        End Get
        Set(value As Long)
            Me._EasyLog = value
            ' EasyLog, EasyLogDatei and EasyLogKolli share a prefix but not storage. A listener
            ' watching the name EasyLog is not told about the other two, because their literals
            ' are different strings.
            NotifyPropertyChanged("EasyLog")
        End Set
    End Property
    Public Property EasyLogDatei As Long
        Get
            Return Me._EasyLogDatei
        End Get
        Set(value As Long)
            Me._EasyLogDatei = value
            NotifyPropertyChanged("EasyLogDatei")
        End Set
    End Property
    Public Property EasyLogKolli As Long
        Get
            Return Me._EasyLogKolli
        End Get
        Set(value As Long)
            Me._EasyLogKolli = value
            NotifyPropertyChanged("EasyLogKolli")
        End Set
    End Property
    Public Property TempSHTMLEmail As Long
        Get
            Return Me._TempSHTMLEmail
        End Get
        Set(value As Long)
            Me._TempSHTMLEmail = value
            ' TempSHTMLEmail keeps its exact casing in the literal. The literal has to be copied
            ' letter for letter if the property is ever renamed.
            NotifyPropertyChanged("TempSHTMLEmail")
        End Set
    End Property
    Public Property Nebenadressen As Long
        Get
            Return Me._Nebenadressen
        End Get
        Set(value As Long)
            Me._Nebenadressen = value
            ' Nebenadressen is independent of Adressenzaehler. Setting Nebenadressen from 20 to 21
            ' leaves Adressenzaehler as it was.
            NotifyPropertyChanged("Nebenadressen")
        End Set
    End Property
    Public Property TEMPRoute As Long
        Get
            Return Me._TEMPRoute
        End Get
        Set(value As Long)
            Me._TEMPRoute = value
            NotifyPropertyChanged("TEMPRoute")
        End Set
    End Property
    Public Property DPDPaketnummern As Long
        Get
            Return Me._DPDPaketnummern
        End Get
        Set(value As Long)
            Me._DPDPaketnummern = value
            ' A Long holds numbers up to the maximum given above. A number one past it,
            ' 9,223,372,036,854,775,808, cannot be stored here, and converting it to Long throws
            ' an OverflowException before the setter runs.
            NotifyPropertyChanged("DPDPaketnummern")
        End Set
    End Property
    Public Property UPSDatei As Long
        Get
            Return Me._UPSDatei
        End Get
        Set(value As Long)
            Me._UPSDatei = value
            NotifyPropertyChanged("UPSDatei")
        End Set
    End Property
    Public Property HE As Long
        Get
            Return Me._HE
        End Get
        Set(value As Long)
            Me._HE = value
            ' HE is stored and reported like every other counter here, under the literal HE.
            NotifyPropertyChanged("HE")
        End Set
    End Property
    Public Property StaffelpreiseWG As Long
        Get
            Return Me._StaffelpreiseWG
        End Get
        Set(value As Long)
            Me._StaffelpreiseWG = value
            NotifyPropertyChanged("StaffelpreiseWG")
        End Set
    End Property
    Public Property TEMPProjekt As Long
        Get
            Return Me._TEMPProjekt
        End Get
        Set(value As Long)
            Me._TEMPProjekt = value
            ' TEMPProjekt and ProjektNummer are separate counters. Setting TEMPProjekt raises only
            ' TEMPProjekt, so code bound to ProjektNummer sees no change.
            NotifyPropertyChanged("TEMPProjekt")
        End Set
    End Property
    Public Property DateiAnhang As Long
        Get
            Return Me._DateiAnhang
        End Get
        Set(value As Long)
            Me._DateiAnhang = value
            ' DateiAnhang and dateianhang_ordner differ by the _ordner suffix, so they compile
            ' side by side as separate counters. Changing one does not move the other.
            NotifyPropertyChanged("DateiAnhang")
        End Set
    End Property
    Public Property Vertraege As Long
        Get
            Return Me._Vertraege
        End Get
        Set(value As Long)
            Me._Vertraege = value
            NotifyPropertyChanged("Vertraege")
        End Set
    End Property
    Public Property ArtikelSeleced As Long
        Get
            Return Me._ArtikelSeleced
        End Get
        Set(value As Long)
            Me._ArtikelSeleced = value
            NotifyPropertyChanged("ArtikelSeleced")
        End Set
    End Property
    ''' <summary>
    ''' Header and position counters come in pairs: EingangsBelegKopf and EingangsBelegPos, rma_kopf
    ''' and rma_pos, wkauftragkopf and wkauftragpos, egeko_kopf and egeko_pos, schulungenkopf and
    ''' schulungenpos, projektsteuerungkopf and projektsteuerungpos. Each member of a pair is stored
    ''' and reported on its own. Changing a header counter leaves its position counter as it was.
    ''' </summary>
    Public Property EingangsBelegKopf As Long
        Get
            Return Me._EingangsBelegKopf
        End Get
        Set(value As Long)
            Me._EingangsBelegKopf = value
            ' Reading EingangsBelegKopf and then EingangsBelegPos takes two separate reads.
            ' Another thread may change either of them in between, so the pair seen together may
            ' not be a pair that was set together.
            NotifyPropertyChanged("EingangsBelegKopf")
        End Set
    End Property
    Public Property EingangsBelegPos As Long
        Get
            Return Me._EingangsBelegPos
        End Get
        Set(value As Long)
            Me._EingangsBelegPos = value
            NotifyPropertyChanged("EingangsBelegPos")
        End Set
    End Property
    Public Property TempBGRPBestell As Long
        Get
            Return Me._TempBGRPBestell
        End Get
        Set(value As Long)
            Me._TempBGRPBestell = value
            ' TempBGRPBestell is assigned without reference to any other counter. Its value
            ' depends only on the last assignment made to it.
            NotifyPropertyChanged("TempBGRPBestell")
        End Set
    End Property
    Public Property SMTP As Long
        Get
            Return Me._SMTP
        End Get
        Set(value As Long)
            Me._SMTP = value
            ' SMTP is a Long counter like the rest. It carries no text, so a listener reading it
            ' after its notification gets a number.
            NotifyPropertyChanged("SMTP")
        End Set
    End Property
    Public Property KommissionsNo As Long
        Get
            Return Me._KommissionsNo
        End Get
        Set(value As Long)
            Me._KommissionsNo = value
            ' KommissionsNo and ProjektNummer are separate fields. Setting both means two
            ' assignments and two notifications, in the order the caller performs them.
            NotifyPropertyChanged("KommissionsNo")
        End Set
    End Property
    Public Property ProjektNummer As Long
        Get
            Return Me._ProjektNummer
        End Get
        Set(value As Long)
            Me._ProjektNummer = value
            NotifyPropertyChanged("ProjektNummer")
        End Set
    End Property
    Public Property AngebotPosZusatzText As Long
        Get
            Return Me._AngebotPosZusatzText
        End Get
        Set(value As Long)
            Me._AngebotPosZusatzText = value
            ' AngebotPosZusatzText, AuftragPosZusatzText, ArtikelZusatzText, BestellPosZusatzText
            ' and PreisanfrageZusatzText are five independent fields. Advancing one from 9 to 10
            ' leaves the other four unchanged.
            NotifyPropertyChanged("AngebotPosZusatzText")
        End Set
    End Property
    Public Property AuftragPosZusatzText As Long
        Get
            Return Me._AuftragPosZusatzText
        End Get
        Set(value As Long)
            Me._AuftragPosZusatzText = value
            NotifyPropertyChanged("AuftragPosZusatzText")
        End Set
    End Property
    Public Property ArtikelZusatzText As Long
        Get
            Return Me._ArtikelZusatzText
        End Get
        Set(value As Long)
            Me._ArtikelZusatzText = value
            NotifyPropertyChanged("ArtikelZusatzText")
        End Set
    End Property
    Public Property Ticket As Long
        Get
            Return Me._Ticket
        End Get
        Set(value As Long)
            Me._Ticket = value
            ' A caller that hands out Ticket numbers by reading, adding one and assigning needs
            ' the same exclusive access described for Adressenzaehler. Otherwise two callers can
            ' both store the same value, such as 77.
            NotifyPropertyChanged("Ticket")
        End Set
    End Property
    Public Property TempSBDruck As Long
        Get
            Return Me._TempSBDruck
        End Get
        Set(value As Long)
            Me._TempSBDruck = value
            NotifyPropertyChanged("TempSBDruck")
        End Set
    End Property
    Public Property ASPBankverbindung As Long
        Get
            Return Me._ASPBankverbindung
        End Get
        Set(value As Long)
            Me._ASPBankverbindung = value
            ' ASPBankverbindung is reported under exactly this mixed-case literal. A listener
            ' expecting a different casing is not matched if it compares names case-sensitively.
            NotifyPropertyChanged("ASPBankverbindung")
        End Set
    End Property
    Public Property ManArtHist As Long
        Get
            Return Me._ManArtHist
        End Get
        Set(value As Long)
            Me._ManArtHist = value
            NotifyPropertyChanged("ManArtHist")
        End Set
    End Property
    Public Property ZahlungsStatistik As Long
        Get
            Return Me._ZahlungsStatistik
        End Get
        Set(value As Long)
            Me._ZahlungsStatistik = value
            ' ZahlungsStatistik and Zeiterfassung are adjacent here but unrelated in storage. Each
            ' setter touches only its own field.
            NotifyPropertyChanged("ZahlungsStatistik")
        End Set
    End Property
    Public Property Zeiterfassung As Long
        Get
            Return Me._Zeiterfassung
        End Get
        Set(value As Long)
            Me._Zeiterfassung = value
            NotifyPropertyChanged("Zeiterfassung")
        End Set
    End Property
    Public Property Belastungsanzeige As Long
        Get
            Return Me._Belastungsanzeige
        End Get
        Set(value As Long)
            Me._Belastungsanzeige = value
            NotifyPropertyChanged("Belastungsanzeige")
        End Set
    End Property
    Public Property LEK As Long
        Get
            Return Me._LEK
        End Get
        Set(value As Long)
            Me._LEK = value
            ' LEK is stored and reported under its own three-letter literal, just like the longer
            ' names.
            NotifyPropertyChanged("LEK")
        End Set
    End Property
    Public Property Feiertage As Long
        Get
            Return Me._Feiertage
        End Get
        Set(value As Long)
            Me._Feiertage = value
            NotifyPropertyChanged("Feiertage")
        End Set
    End Property
    Public Property ALTATECMail As Long
        Get
            Return Me._ALTATECMail
        End Get
        Set(value As Long)
            Me._ALTATECMail = value
            ' The literal ALTATECMail is written in the same capitals as the property. A rename
            ' must keep the two in step.
            NotifyPropertyChanged("ALTATECMail")
        End Set
    End Property
    Public Property TeileverwaltungKopf As Long
        Get
            Return Me._TeileverwaltungKopf
        End Get
        Set(value As Long)
            Me._TeileverwaltungKopf = value
            ' TeileverwaltungKopf and TeileverwaltungHistorie are stored separately. A new Kopf
            ' number does not move the Historie counter.
            NotifyPropertyChanged("TeileverwaltungKopf")
        End Set
    End Property
    Public Property TeileverwaltungHistorie As Long
        Get
            Return Me._TeileverwaltungHistorie
        End Get
        Set(value As Long)
            Me._TeileverwaltungHistorie = value
            NotifyPropertyChanged("TeileverwaltungHistorie")
        End Set
    End Property
    Public Property ArtikelInventurStapel As Long
        Get
            Return Me._ArtikelInventurStapel
        End Get
        Set(value As Long)
            Me._ArtikelInventurStapel = value
            ' ArtikelInventurStapel accepts any Long. A caller that expects a positive number must
            ' check for 0 and negatives itself.
            NotifyPropertyChanged("ArtikelInventurStapel")
        End Set
    End Property
    ''' <summary>
    ''' Urlaubsnr is a separate field from Urlaub. Setting either one leaves the other unchanged and
    ''' raises only its own notification.
    ''' </summary>
    Public Property Urlaubsnr As Long
        Get
            Return Me._Urlaubsnr
        End Get
        Set(value As Long)
            Me._Urlaubsnr = value
            NotifyPropertyChanged("Urlaubsnr")
        End Set
    End Property
    Public Property KundenWGRabatt As Long
        Get
            Return Me._KundenWGRabatt
        End Get
        Set(value As Long)
            Me._KundenWGRabatt = value
            ' KundenWGRabatt is separate from WarengruppenRabatte. Setting one to 15 leaves the
            ' other at whatever it held.
            NotifyPropertyChanged("KundenWGRabatt")
        End Set
    End Property
    Public Property Rohstoffe As Long
        Get
            Return Me._Rohstoffe
        End Get
        Set(value As Long)
            Me._Rohstoffe = value
            NotifyPropertyChanged("Rohstoffe")
        End Set
    End Property
    ''' <summary>
    ''' TStamp is a value type, so it can never hold a missing value. Until it is assigned it holds
    ''' DateTime.MinValue, and assigning Nothing in Visual Basic also stores DateTime.MinValue. "Not
    ''' yet set" can only be recognised by comparing against that default. Is Nothing cannot be used
    ''' on this property.
    ''' </summary>
    Public Property TStamp As DateTime
        Get
            ' The comparison TStamp = Nothing is True exactly when the getter returns
            ' DateTime.MinValue. In Visual Basic, = Nothing on a value type compares against that
            ' type's default, so this test works where Is Nothing does not.
            Return Me._TStamp
        End Get
        Set(value As DateTime)
            ' The setter stores the DateTime exactly as passed, including its Kind, and does no
            ' conversion. Values written from local time and values written from UTC are kept as
            ' given. Any comparison between them has to take the Kind into account.
            Me._TStamp = value
            ' This is the only notification in the class whose value is not a counter. Listeners
            ' that treat every notification from this object as a number change must handle TStamp
            ' separately.
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property egis_warenkorb As Long
        Get
            Return Me._egis_warenkorb
        End Get
        Set(value As Long)
            Me._egis_warenkorb = value
            ' egis_warenkorb is spelled in lower case here and in its literal. Both have to change
            ' together.
            NotifyPropertyChanged("egis_warenkorb")
        End Set
    End Property
    ''' <summary>
    ''' Like every field declared in view here, _egis_warenkorb is a Long that starts at 0.
    ''' </summary>
    Private _egis_warenkorb As Long
    Public Property wkauftragkopf As Long
        Get
            Return Me._wkauftragkopf
        End Get
        Set(value As Long)
            Me._wkauftragkopf = value
            ' A caller that needs both a new wkauftragkopf number and a new wkauftragpos number
            ' makes two assignments and gets two notifications. The header is reported first if it
            ' is assigned first.
            NotifyPropertyChanged("wkauftragkopf")
        End Set
    End Property
    Private _wkauftragkopf As Long
    Public Property wkauftragpos As Long
        Get
            Return Me._wkauftragpos
        End Get
        Set(value As Long)
            Me._wkauftragpos = value
            NotifyPropertyChanged("wkauftragpos")
        End Set
    End Property
    Private _wkauftragpos As Long
    Public Property Chargen As Long
        Get
            Return Me._Chargen
        End Get
        Set(value As Long)
            Me._Chargen = value
            ' Chargen and ChargenHistorie are separate fields. Incrementing Chargen from 300 to
            ' 301 leaves ChargenHistorie unchanged.
            NotifyPropertyChanged("Chargen")
        End Set
    End Property
    Public Property s_variablen As Long
        Get
            Return Me._s_variablen
        End Get
        Set(value As Long)
            Me._s_variablen = value
            ' s_variablen is assigned and reported under its own lower-case literal. No other
            ' counter changes with it.
            NotifyPropertyChanged("s_variablen")
        End Set
    End Property
    Private _s_variablen As Long
    Public Property AdressenAnlagen As Long
        Get
            Return Me._AdressenAnlagen
        End Get
        Set(value As Long)
            Me._AdressenAnlagen = value
            ' AdressenAnlagen and adressentkanlagen are different names, not case variants of one
            ' name, so both compile. Each keeps and reports its own value.
            NotifyPropertyChanged("AdressenAnlagen")
        End Set
    End Property
    Public Property BestellPosZusatzText As Long
        Get
            Return Me._BestellPosZusatzText
        End Get
        Set(value As Long)
            Me._BestellPosZusatzText = value
            NotifyPropertyChanged("BestellPosZusatzText")
        End Set
    End Property
    Public Property PreisanfrageZusatzText As Long
        Get
            Return Me._PreisanfrageZusatzText
        End Get
        Set(value As Long)
            Me._PreisanfrageZusatzText = value
            NotifyPropertyChanged("PreisanfrageZusatzText")
        End Set
    End Property
    Public Property Preisanfrage As Long
        Get
            Return Me._Preisanfrage
        End Get
        Set(value As Long)
            Me._Preisanfrage = value
            ' Preisanfrage, PreisanfragePOSArtikel and PreisanfragePOSLieferant are three
            ' independent counters. Setting the header counter to 40 leaves both position counters
            ' as they were.
            NotifyPropertyChanged("Preisanfrage")
        End Set
    End Property
    Public Property PreisanfragePOSArtikel As Long
        Get
            Return Me._PreisanfragePOSArtikel
        End Get
        Set(value As Long)
            Me._PreisanfragePOSArtikel = value
            NotifyPropertyChanged("PreisanfragePOSArtikel")
        End Set
    End Property
    Public Property PreisanfragePOSLieferant As Long
        Get
            Return Me._PreisanfragePOSLieferant
        End Get
        Set(value As Long)
            Me._PreisanfragePOSLieferant = value
            NotifyPropertyChanged("PreisanfragePOSLieferant")
        End Set
    End Property
    Public Property rma_kopf As Long
        Get
            Return Me._rma_kopf
        End Get
        Set(value As Long)
            Me._rma_kopf = value
            NotifyPropertyChanged("rma_kopf")
        End Set
    End Property
    Private _rma_kopf As Long
    Public Property rma_pos As Long
        Get
            Return Me._rma_pos
        End Get
        Set(value As Long)
            Me._rma_pos = value
            NotifyPropertyChanged("rma_pos")
        End Set
    End Property
    ''' <summary>
    ''' _rma_pos starts at 0 like its header partner _rma_kopf. Either can be advanced without the
    ''' other.
    ''' </summary>
    Private _rma_pos As Long
    Public Property adressentkanlagen As Long
        Get
            Return Me._adressentkanlagen
        End Get
        Set(value As Long)
            Me._adressentkanlagen = value
            NotifyPropertyChanged("adressentkanlagen")
        End Set
    End Property
    Private _adressentkanlagen As Long
    Public Property PackListeStruktur As Long
        Get
            Return Me._PackListeStruktur
        End Get
        Set(value As Long)
            Me._PackListeStruktur = value
            ' PackListeStruktur is a Long counter with no range check. A value such as -5 is
            ' stored as -5.
            NotifyPropertyChanged("PackListeStruktur")
        End Set
    End Property
    Public Property ChargenHistorie As Long
        Get
            Return Me._ChargenHistorie
        End Get
        Set(value As Long)
            Me._ChargenHistorie = value
            NotifyPropertyChanged("ChargenHistorie")
        End Set
    End Property
    Public Property projektsteuerungkopf As Long
        Get
            Return Me._projektsteuerungkopf
        End Get
        Set(value As Long)
            Me._projektsteuerungkopf = value
            ' projektsteuerungkopf, projektsteuerungpos and projektsteuerungteilnehmer are three
            ' fields. Setting the header reports only projektsteuerungkopf.
            NotifyPropertyChanged("projektsteuerungkopf")
        End Set
    End Property
    Private _projektsteuerungkopf As Long
    Public Property projektsteuerungpos As Long
        Get
            Return Me._projektsteuerungpos
        End Get
        Set(value As Long)
            Me._projektsteuerungpos = value
            NotifyPropertyChanged("projektsteuerungpos")
        End Set
    End Property
    Private _projektsteuerungpos As Long
    Public Property schulungenkopf As Long
        Get
            Return Me._schulungenkopf
        End Get
        Set(value As Long)
            Me._schulungenkopf = value
            NotifyPropertyChanged("schulungenkopf")
        End Set
    End Property
    Private _schulungenkopf As Long
    Public Property schulungenpos As Long
        Get
            Return Me._schulungenpos
        End Get
        Set(value As Long)
            Me._schulungenpos = value
            NotifyPropertyChanged("schulungenpos")
        End Set
    End Property
    Private _schulungenpos As Long
    Public Property projektsteuerungteilnehmer As Long
        Get
            Return Me._projektsteuerungteilnehmer
        End Get
        Set(value As Long)
            Me._projektsteuerungteilnehmer = value
            ' projektsteuerungteilnehmer is separate from both halves of the projektsteuerung
            ' pair. Assigning it touches neither the header nor the position counter.
            NotifyPropertyChanged("projektsteuerungteilnehmer")
        End Set
    End Property
    Private _projektsteuerungteilnehmer As Long
    Public Property egeko_kopf As Long
        Get
            Return Me._egeko_kopf
        End Get
        Set(value As Long)
            Me._egeko_kopf = value
            ' egeko_kopf and egeko_pos use an underscore style that the literals copy exactly. A
            ' listener receives egeko_kopf, not EgekoKopf.
            NotifyPropertyChanged("egeko_kopf")
        End Set
    End Property
    Private _egeko_kopf As Long
    Public Property egeko_pos As Long
        Get
            Return Me._egeko_pos
        End Get
        Set(value As Long)
            Me._egeko_pos = value
            NotifyPropertyChanged("egeko_pos")
        End Set
    End Property
    Private _egeko_pos As Long
    Public Property montageplanung As Long
        Get
            Return Me._montageplanung
        End Get
        Set(value As Long)
            Me._montageplanung = value
            ' montageplanung, montageplanung_mitarbeiter and montageplanung_kapazitaet are three
            ' separate fields. Setting montageplanung reports only that exact name.
            NotifyPropertyChanged("montageplanung")
        End Set
    End Property
    Private _montageplanung As Long
    Public Property montageberichte As Long
        Get
            Return Me._montageberichte
        End Get
        Set(value As Long)
            Me._montageberichte = value
            ' montageberichte and montageberichte_stunden are separate counters. Moving one from 5
            ' to 6 leaves the other unchanged.
            NotifyPropertyChanged("montageberichte")
        End Set
    End Property
    Private _montageberichte As Long
    Public Property montageberichte_stunden As Long
        Get
            Return Me._montageberichte_stunden
        End Get
        Set(value As Long)
            Me._montageberichte_stunden = value
            ' montageberichte_stunden is a Long like the rest, so a fractional value cannot be
            ' kept. With Option Strict Off, 7.5 is stored as 8 by round-half-to-even.
            NotifyPropertyChanged("montageberichte_stunden")
        End Set
    End Property
    Private _montageberichte_stunden As Long
    ''' <summary>
    ''' Visual Basic ignores case in identifiers. A new property that differs from an existing one
    ''' only in case, for example one against DateiAnhang, will not compile. The literal passed to
    ''' NotifyPropertyChanged, however, is sent exactly as written. The mixed casing used across
    ''' this class (dateianhang_ordner, egis_warenkorb, montageplanung) therefore has to be copied
    ''' letter for letter between each property and its own literal.
    ''' </summary>
    Public Property dateianhang_ordner As Long
        Get
            Return Me._dateianhang_ordner
        End Get
        Set(value As Long)
            Me._dateianhang_ordner = value
            NotifyPropertyChanged("dateianhang_ordner")
        End Set
    End Property
    Private _dateianhang_ordner As Long
    Public Property montageplanung_mitarbeiter As Long
        Get
            Return Me._montageplanung_mitarbeiter
        End Get
        Set(value As Long)
            Me._montageplanung_mitarbeiter = value
            ' Assigning montageplanung_mitarbeiter reports that full name. A listener watching
            ' only montageplanung is not told.
            NotifyPropertyChanged("montageplanung_mitarbeiter")
        End Set
    End Property
    Private _montageplanung_mitarbeiter As Long
    Public Property serverdrucker As Long
        Get
            Return Me._serverdrucker
        End Get
        Set(value As Long)
            Me._serverdrucker = value
            ' serverdrucker accepts any Long, including 0 and negatives, and reports under its
            ' lower-case literal.
            NotifyPropertyChanged("serverdrucker")
        End Set
    End Property
    Private _serverdrucker As Long
    Public Property montageplanung_kapazitaet As Long
        Get
            Return Me._montageplanung_kapazitaet
        End Get
        Set(value As Long)
            Me._montageplanung_kapazitaet = value
            NotifyPropertyChanged("montageplanung_kapazitaet")
        End Set
    End Property
    Private _montageplanung_kapazitaet As Long
    Public Property akontopos As Long
        Get
            Return Me._akontopos
        End Get
        Set(value As Long)
            Me._akontopos = value
            ' akontopos starts at 0 on its field and changes only through an assignment to this
            ' property or to the field.
            NotifyPropertyChanged("akontopos")
        End Set
    End Property
    Private _akontopos As Long
    Public Property ecommerce_artikel As Long
        Get
            Return Me._ecommerce_artikel
        End Get
        Set(value As Long)
            Me._ecommerce_artikel = value
            ' ecommerce_artikel and ecommerce_warengruppen are separate fields. Setting one to 12
            ' leaves the other as it was.
            NotifyPropertyChanged("ecommerce_artikel")
        End Set
    End Property
    Private _ecommerce_artikel As Long
    Public Property ecommerce_warengruppen As Long
        Get
            Return Me._ecommerce_warengruppen
        End Get
        Set(value As Long)
            Me._ecommerce_warengruppen = value
            NotifyPropertyChanged("ecommerce_warengruppen")
        End Set
    End Property
    Private _ecommerce_warengruppen As Long
    Public Property rma_ersatzartikel As Long
        Get
            Return Me._rma_ersatzartikel
        End Get
        Set(value As Long)
            Me._rma_ersatzartikel = value
            ' rma_ersatzartikel is independent of rma_kopf and rma_pos. Advancing it reports only
            ' rma_ersatzartikel.
            NotifyPropertyChanged("rma_ersatzartikel")
        End Set
    End Property
    Private _rma_ersatzartikel As Long
    ''' <summary>
    ''' This is the last counter in the class. New counters appended after it follow the same
    ''' pattern: property, setter that stores and then notifies with the matching name, and private
    ''' field declared directly below.
    ''' </summary>
    Public Property belegwasserzeichen As Long
        Get
            Return Me._belegwasserzeichen
        End Get
        Set(value As Long)
            Me._belegwasserzeichen = value
            NotifyPropertyChanged("belegwasserzeichen")
        End Set
    End Property
    ''' <summary>
    ''' _belegwasserzeichen is a Long that reads as 0 until belegwasserzeichen is first assigned.
    ''' </summary>
    Private _belegwasserzeichen As Long

End Class
