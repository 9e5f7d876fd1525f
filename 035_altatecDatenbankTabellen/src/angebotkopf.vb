Imports altatec.MVVM
Imports altatec.Database


''' <summary>
''' Holds one row of the angebotkopf table as a bindable object and moves it between that table and
''' code. Getangebotkopf builds a SELECT from a field list and a condition, turns each reader row
''' into a new angebotkopf and returns them in an ObservableCollection with the database attached.
''' Update asks whether a row with the same Nummer exists, then builds either an INSERT or an UPDATE
''' of every column, taking a counter value first when Nummer is still -1. Delete removes by Nummer,
''' and every property setter stores its field and then calls NotifyPropertyChanged with the
''' property's name.
''' </summary>
Public Class angebotkopf

    Inherits EntitieBase

    #Region "Konstruktor"

    ''' <summary>
    ''' Parameterless constructor, used by Getangebotkopf for each row it reads. Every field starts
    ''' at its declared or type default: Nummer is -1, strings are Nothing, numbers are 0 and dates
    ''' are DateTime.MinValue until something is assigned.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Fills every backing field from one argument each, in the same order as the positions read by
    ''' the full load in Getangebotkopf. The values go straight into the fields rather than through
    ''' the properties, so no NotifyPropertyChanged call is made while constructing. Passing nummer
    ''' -1 keeps the new-record marker that Update later replaces with a counter value.
    ''' </summary>
    Public Sub New(ByVal nummer As System.Int64, ByVal auftragstextintern As System.String, ByVal emisnummer As System.Int64, ByVal kundematchcode As System.String, ByVal fb1 As System.String, ByVal asp As System.String, ByVal adresse As System.String, ByVal anrede As System.String, ByVal kundenart As System.Int32, ByVal telefon As System.String, ByVal telefax As System.String, ByVal email As System.String, ByVal mwst As System.String, ByVal abgeschlossen As System.Int32, ByVal geändert_von As System.String, ByVal geändert_am As System.DateTime, ByVal angelegt_von As System.String, ByVal angelegt_am As System.DateTime, ByVal gültigbis As System.DateTime, ByVal angebot1 As System.String, ByVal angebot2 As System.String, ByVal nettoeuro As System.String, ByVal bruttoeuro As System.String, ByVal mwsteuro As System.String, ByVal dblnettoeuro As System.Double, ByVal dblbruttoeuro As System.Double, ByVal dblmwsteuro As System.Double, ByVal wertung As System.String, ByVal dblwertung As System.Double, ByVal telefaxanwahlstring As System.String, ByVal projektnummer As System.Double, ByVal projekt As System.String, ByVal mandant As System.String, ByVal de_en As System.Int32, ByVal ab1 As System.String, ByVal ab2 As System.String, ByVal gültigbis2 As System.String, ByVal lk_netto As System.Double, ByVal lk_brutto As System.Double, ByVal lk_porto As System.Double, ByVal lk_mwst As System.Double, ByVal kurs As System.Double, ByVal währung As System.String, ByVal ue48 As System.Int64, ByVal ue49 As System.Int32, ByVal ue50 As System.Int64, ByVal lost As System.Int32, ByVal sprache As System.String, ByVal drucklogo As System.Int64, ByVal wasdrucken As System.Int64, ByVal druckenmandant As System.Int64, ByVal projektbeschreibung As System.String, ByVal user As System.String, ByVal useremail As System.String, ByVal userzeichen As System.String, ByVal usertelefon As System.String, ByVal usertelefax As System.String, ByVal usermobil As System.String, ByVal usertitel As System.String, ByVal lieferantennummer As System.String, ByVal zahlungsbedingungen As System.String, ByVal lieferart As System.String, ByVal liefertermin As System.String, ByVal sonstiges1 As System.String, ByVal sonstiges2 As System.String, ByVal sonstiges3 As System.String, ByVal projektnr As System.String, ByVal lieferbedingungen As System.String, ByVal ihreanfrage As System.String, ByVal mwst1 As System.Double, ByVal mwst2 As System.Double, ByVal version As System.Double, ByVal versiongeaendert As System.Double, ByVal auftragno As System.Int64, ByVal beschreibung As System.String, ByVal dblek As System.Double, ByVal dblmarsche As System.Double, ByVal sonstigesjn01 As System.Int32, ByVal sonstigesjn02 As System.Int32, ByVal sonstigesjn03 As System.Int32, ByVal sonstigesjn04 As System.Int32, ByVal sonstigesjn05 As System.Int32, ByVal sonstigesjn06 As System.Int32, ByVal sonstigesjn07 As System.Int32, ByVal sonstigesjn08 As System.Int32, ByVal sonstigesjn09 As System.Int32, ByVal sonstigesjn10 As System.Int32, ByVal sonstigestext01 As System.String, ByVal sonstigestext02 As System.String, ByVal sonstigestext03 As System.String, ByVal sonstigestext04 As System.String, ByVal sonstigestext05 As System.String, ByVal sonstigestext06 As System.String, ByVal sonstigestext07 As System.String, ByVal sonstigestext08 As System.String, ByVal sonstigestext09 As System.String, ByVal sonstigestext10 As System.String, ByVal sonstigesmemo01 As System.String, ByVal sonstigesmemo02 As System.String, ByVal sonstigesmemo03 As System.String, ByVal sonstigesmemo04 As System.String, ByVal sonstigesmemo05 As System.String, ByVal sonstigesmemo06 As System.String, ByVal sonstigesmemo07 As System.String, ByVal sonstigesmemo08 As System.String, ByVal sonstigesmemo09 As System.String, ByVal sonstigesmemo10 As System.String, ByVal porto As System.String, ByVal ihrenachricht As System.String, ByVal ihrzeichen As System.String, ByVal vertreter As System.String, ByVal kommissionsno As System.String, ByVal belegdatum As System.String, ByVal gesamteuro As System.String, ByVal lk_gesamt As System.Double, ByVal gesamtprozent As System.Double, ByVal rabatt1 As System.Double, ByVal rabatt2 As System.Double, ByVal rabatt3 As System.Double, ByVal rabatt4 As System.Double, ByVal zahlungsbedingunglang As System.String, ByVal aspnummer As System.Int64, ByVal zusatzbem As System.String, ByVal useranrede As System.String, ByVal userabteilung As System.String, ByVal webangebotsnummer As System.String, ByVal vers_name1 As System.String, ByVal vers_name2 As System.String, ByVal vers_name3 As System.String, ByVal vers_strasse As System.String, ByVal vers_plz As System.String, ByVal vers_ort As System.String, ByVal vers_land As System.String, ByVal vers_asp As System.String, ByVal lieferanschrift As System.String, ByVal tstamp As System.DateTime, ByVal abweichendeliefansch As System.Int32, ByVal mwst3 As System.Double, ByVal realisierungsdatum As System.DateTime, ByVal dblchange As System.Double, ByVal vertriebsinfo As System.String, ByVal vers_emisnummer As System.String, ByVal vers_telefon As System.String, ByVal vers_telefax As System.String, ByVal ausschreibungstext1 As System.String, ByVal ausschreibungstext2 As System.String, ByVal ausschreibungshinweis As System.String)

        ' Nummer is the key that Update and Delete put in their WHERE clauses, so whatever value
        ' is passed here decides which row those methods read or change.
        _Nummer = nummer
        _AuftragstextIntern = auftragstextintern
        ' The argument named emisnummer fills ALTATECNummer; the named-field read in
        ' Getangebotkopf likewise accepts EMISNUMMER as a second spelling that reads the
        ' ALTATECNummer column.
        _ALTATECNummer = emisnummer
        _KundeMatchCode = kundematchcode
        _FB1 = fb1
        _ASP = asp
        _Adresse = adresse
        _Anrede = anrede
        _Kundenart = kundenart
        _Telefon = telefon
        _Telefax = telefax
        _EMail = email
        _MwSt = mwst
        _Abgeschlossen = abgeschlossen
        _Geändert_Von = geändert_von
        _Geändert_Am = geändert_am
        _Angelegt_Von = angelegt_von
        _Angelegt_Am = angelegt_am
        _GültigBis = gültigbis
        _Angebot1 = angebot1
        _Angebot2 = angebot2
        _NettoEuro = nettoeuro
        _BruttoEuro = bruttoeuro
        _MwStEuro = mwsteuro
        _dblNettoEuro = dblnettoeuro
        _dblBruttoEuro = dblbruttoeuro
        _dblMwStEuro = dblmwsteuro
        _Wertung = wertung
        _dblWertung = dblwertung
        _TelefaxAnwahlString = telefaxanwahlstring
        _Projektnummer = projektnummer
        _Projekt = projekt
        _Mandant = mandant
        _DE_EN = de_en
        _AB1 = ab1
        _AB2 = ab2
        _GültigBis2 = gültigbis2
        _LK_Netto = lk_netto
        _LK_Brutto = lk_brutto
        _LK_Porto = lk_porto
        _LK_MwSt = lk_mwst
        _Kurs = kurs
        _Währung = währung
        _Ue48 = ue48
        _Ue49 = ue49
        _Ue50 = ue50
        _Lost = lost
        _Sprache = sprache
        _DruckLogo = drucklogo
        _WasDrucken = wasdrucken
        _DruckenMandant = druckenmandant
        _ProjektBeschreibung = projektbeschreibung
        _User = user
        _UserEMail = useremail
        _UserZeichen = userzeichen
        _UserTelefon = usertelefon
        _UserTelefax = usertelefax
        _UserMobil = usermobil
        _UserTitel = usertitel
        _Lieferantennummer = lieferantennummer
        _Zahlungsbedingungen = zahlungsbedingungen
        _Lieferart = lieferart
        _Liefertermin = liefertermin
        _Sonstiges1 = sonstiges1
        _Sonstiges2 = sonstiges2
        _Sonstiges3 = sonstiges3
        _ProjektNr = projektnr
        _Lieferbedingungen = lieferbedingungen
        _IhreAnfrage = ihreanfrage
        _MwSt1 = mwst1
        _MwSt2 = mwst2
        _Version = version
        _VersionGeaendert = versiongeaendert
        _AuftragNo = auftragno
        _Beschreibung = beschreibung
        _dblEK = dblek
        _dblMarsche = dblmarsche
        _SonstigesJN01 = sonstigesjn01
        _SonstigesJN02 = sonstigesjn02
        _SonstigesJN03 = sonstigesjn03
        _SonstigesJN04 = sonstigesjn04
        _SonstigesJN05 = sonstigesjn05
        _SonstigesJN06 = sonstigesjn06
        _SonstigesJN07 = sonstigesjn07
        _SonstigesJN08 = sonstigesjn08
        _SonstigesJN09 = sonstigesjn09
        _SonstigesJN10 = sonstigesjn10
        _SonstigesText01 = sonstigestext01
        _SonstigesText02 = sonstigestext02
        _SonstigesText03 = sonstigestext03
        _SonstigesText04 = sonstigestext04
        _SonstigesText05 = sonstigestext05
        _SonstigesText06 = sonstigestext06
        _SonstigesText07 = sonstigestext07
        _SonstigesText08 = sonstigestext08
        _SonstigesText09 = sonstigestext09
        _SonstigesText10 = sonstigestext10
        _SonstigesMemo01 = sonstigesmemo01
        _SonstigesMemo02 = sonstigesmemo02
        _SonstigesMemo03 = sonstigesmemo03
        _SonstigesMemo04 = sonstigesmemo04
        _SonstigesMemo05 = sonstigesmemo05
        _SonstigesMemo06 = sonstigesmemo06
        _SonstigesMemo07 = sonstigesmemo07
        _SonstigesMemo08 = sonstigesmemo08
        _SonstigesMemo09 = sonstigesmemo09
        _SonstigesMemo10 = sonstigesmemo10
        _Porto = porto
        _IhreNachricht = ihrenachricht
        _IhrZeichen = ihrzeichen
        _Vertreter = vertreter
        _KommissionsNo = kommissionsno
        _Belegdatum = belegdatum
        _GesamtEuro = gesamteuro
        _LK_Gesamt = lk_gesamt
        _GesamtProzent = gesamtprozent
        _Rabatt1 = rabatt1
        _Rabatt2 = rabatt2
        _Rabatt3 = rabatt3
        _Rabatt4 = rabatt4
        _ZahlungsbedingungLang = zahlungsbedingunglang
        _ASPNummer = aspnummer
        _ZusatzBem = zusatzbem
        _UserAnrede = useranrede
        _UserAbteilung = userabteilung
        _WEBAngebotsNummer = webangebotsnummer
        _Vers_Name1 = vers_name1
        _Vers_Name2 = vers_name2
        _Vers_Name3 = vers_name3
        _Vers_Strasse = vers_strasse
        _Vers_PLZ = vers_plz
        _Vers_Ort = vers_ort
        _Vers_Land = vers_land
        _Vers_ASP = vers_asp
        _Lieferanschrift = lieferanschrift
        ' TStamp is taken here and read by Getangebotkopf, but neither the INSERT nor the UPDATE
        ' built by Update lists a TStamp column, so a value set on the object is never written
        ' back.
        _TStamp = tstamp
        _AbweichendeLiefAnsch = abweichendeliefansch
        _MwSt3 = mwst3
        _RealisierungsDatum = realisierungsdatum
        _dblChange = dblchange
        _Vertriebsinfo = vertriebsinfo
        ' vers_emisnummer fills Vers_ALTATECNummer, which is a String, unlike the Int64
        ' ALTATECNummer filled from emisnummer.
        _Vers_ALTATECNummer = vers_emisnummer
        _Vers_Telefon = vers_telefon
        _Vers_Telefax = vers_telefax
        _AusschreibungsText1 = ausschreibungstext1
        _AusschreibungsText2 = ausschreibungstext2
        _AusschreibungsHinweis = ausschreibungshinweis

    End Sub

    #End Region

    #Region "Eigenschaften"
    
    #Region "Schlüsselfeld"

    ''' <summary>
    ''' Key field, read from position 0 in the full load. -1 marks an object without a row: Update
    ''' checks for a row with this Nummer and, when none exists and creation is allowed, replaces -1
    ''' with ZählerID("angebotkopf") before inserting. An entry read without Nummer in its field
    ''' list also keeps -1, so calling Update(True, ...) on it inserts a new row instead of changing
    ''' the old one.
    ''' </summary>
    Dim _Nummer As System.Int64 = -1
    Public Property Nummer As System.Int64
        Get
            Return _Nummer
        End Get
        Set(value As System.Int64)
            _Nummer = value
            ' Raises the notification even when Update assigns the counter value, so anything
            ' bound to Nummer sees the new key as soon as it is taken.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    #End Region

    #Region "Normale Felder"

    ''' <summary>
    ''' Position 1 in the full load, read with ToString. Update writes it inside single quotes
    ''' through SqlText; a Nothing value turns into '' there, so a NULL column that was loaded comes
    ''' back as empty text.
    ''' </summary>
    Dim _AuftragstextIntern As System.String
    Public Property AuftragstextIntern As System.String
        Get
            Return _AuftragstextIntern
        End Get
        Set(value As System.String)
            _AuftragstextIntern = value
            ' The literal passed to NotifyPropertyChanged is the property name as written;
            ' renaming a property without changing its string leaves the two out of step, and the
            ' same holds for every setter in the class.
            NotifyPropertyChanged("AuftragstextIntern")
        End Set
    End Property

    ''' <summary>
    ''' Position 2 in the full load. An Int64 that Update concatenates without quotes, e.g. 20517
    ''' becomes ALTATECNummer = 20517. The reader value arrives as Object and is converted
    ''' implicitly, so a database value that does not fit Int64 throws OverflowException during the
    ''' load.
    ''' </summary>
    Dim _ALTATECNummer As System.Int64
    Public Property ALTATECNummer As System.Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(value As System.Int64)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 3, read with ToString. In Update the text passes through SqlText before it is
    ''' quoted, so an apostrophe inside the match code is escaped instead of ending the literal.
    ''' </summary>
    Dim _KundeMatchCode As System.String
    Public Property KundeMatchCode As System.String
        Get
            Return _KundeMatchCode
        End Get
        Set(value As System.String)
            _KundeMatchCode = value
            NotifyPropertyChanged("KundeMatchCode")
        End Set
    End Property

    ''' <summary>
    ''' Position 4. Text column; an unloaded or NULL value stays Nothing in the object and is
    ''' written back as an empty string by Update.
    ''' </summary>
    Dim _FB1 As System.String
    Public Property FB1 As System.String
        Get
            Return _FB1
        End Get
        Set(value As System.String)
            _FB1 = value
            NotifyPropertyChanged("FB1")
        End Set
    End Property

    ''' <summary>
    ''' Position 5, text. It is a separate column from the Int64 ASPNummer further down, and nothing
    ''' in this class keeps the two consistent with each other.
    ''' </summary>
    Dim _ASP As System.String
    Public Property ASP As System.String
        Get
            Return _ASP
        End Get
        Set(value As System.String)
            _ASP = value
            NotifyPropertyChanged("ASP")
        End Set
    End Property

    ''' <summary>
    ''' Position 6, text. The Vers_ fields and Lieferanschrift are separate columns that Update
    ''' writes independently of this one; no member here copies one address into the other.
    ''' </summary>
    Dim _Adresse As System.String
    Public Property Adresse As System.String
        Get
            Return _Adresse
        End Get
        Set(value As System.String)
            _Adresse = value
            NotifyPropertyChanged("Adresse")
        End Set
    End Property

    ''' <summary>
    ''' Position 7, text, quoted and escaped by Update like every other String field.
    ''' </summary>
    Dim _Anrede As System.String
    Public Property Anrede As System.String
        Get
            Return _Anrede
        End Get
        Set(value As System.String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property

    ''' <summary>
    ''' Position 8. Int32 written unquoted, e.g. 2 gives Kundenart = 2; an object that never had it
    ''' set writes 0.
    ''' </summary>
    Dim _Kundenart As System.Int32
    Public Property Kundenart As System.Int32
        Get
            Return _Kundenart
        End Get
        Set(value As System.Int32)
            _Kundenart = value
            NotifyPropertyChanged("Kundenart")
        End Set
    End Property

    ''' <summary>
    ''' Position 9, text read with ToString and written through SqlText.
    ''' </summary>
    Dim _Telefon As System.String
    Public Property Telefon As System.String
        Get
            Return _Telefon
        End Get
        Set(value As System.String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property

    ''' <summary>
    ''' Position 10, text; TelefaxAnwahlString and UserTelefax are separate columns with no link to
    ''' this one in the class.
    ''' </summary>
    Dim _Telefax As System.String
    Public Property Telefax As System.String
        Get
            Return _Telefax
        End Get
        Set(value As System.String)
            _Telefax = value
            NotifyPropertyChanged("Telefax")
        End Set
    End Property

    ''' <summary>
    ''' Position 11, text; UserEMail is a different column that Update writes separately.
    ''' </summary>
    Dim _EMail As System.String
    Public Property EMail As System.String
        Get
            Return _EMail
        End Get
        Set(value As System.String)
            _EMail = value
            NotifyPropertyChanged("EMail")
        End Set
    End Property

    ''' <summary>
    ''' Position 12, stored as text, whereas MwSt1, MwSt2 and MwSt3 are Double columns passed
    ''' through SqlZahl; the class does not convert between the text and the numbers.
    ''' </summary>
    Dim _MwSt As System.String
    Public Property MwSt As System.String
        Get
            Return _MwSt
        End Get
        Set(value As System.String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Position 13. Int32 taken from the reader by implicit conversion and written unquoted; with
    ''' no row value it stays 0 and Update writes Abgeschlossen = 0.
    ''' </summary>
    Dim _Abgeschlossen As System.Int32
    Public Property Abgeschlossen As System.Int32
        Get
            Return _Abgeschlossen
        End Get
        Set(value As System.Int32)
            _Abgeschlossen = value
            NotifyPropertyChanged("Abgeschlossen")
        End Set
    End Property

    ''' <summary>
    ''' Position 14, text. The class never fills it itself; Update writes whatever the caller
    ''' assigned, or an empty string when it is Nothing.
    ''' </summary>
    Dim _Geändert_Von As System.String
    Public Property Geändert_Von As System.String
        Get
            Return _Geändert_Von
        End Get
        Set(value As System.String)
            _Geändert_Von = value
            NotifyPropertyChanged("Geändert_Von")
        End Set
    End Property

    ''' <summary>
    ''' Position 15, read with GetDateTime rather than Item. Update hands it to SqlDatum and wraps
    ''' the result in quotes; a NULL column leaves DateTime.MinValue, which is what SqlDatum then
    ''' receives.
    ''' </summary>
    Dim _Geändert_Am As System.DateTime
    Public Property Geändert_Am As System.DateTime
        Get
            Return _Geändert_Am
        End Get
        Set(value As System.DateTime)
            _Geändert_Am = value
            NotifyPropertyChanged("Geändert_Am")
        End Set
    End Property

    ''' <summary>
    ''' Position 16, text, written in both the INSERT and the UPDATE, so a later Update overwrites
    ''' it with whatever the object holds.
    ''' </summary>
    Dim _Angelegt_Von As System.String
    Public Property Angelegt_Von As System.String
        Get
            Return _Angelegt_Von
        End Get
        Set(value As System.String)
            _Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
    End Property

    ''' <summary>
    ''' Position 17, read with GetDateTime. Because the UPDATE statement also lists this column,
    ''' saving an object whose value was never loaded writes DateTime.MinValue through SqlDatum over
    ''' the stored date.
    ''' </summary>
    Dim _Angelegt_Am As System.DateTime
    Public Property Angelegt_Am As System.DateTime
        Get
            Return _Angelegt_Am
        End Get
        Set(value As System.DateTime)
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
    End Property

    ''' <summary>
    ''' Position 18, a DateTime read with GetDateTime and written through SqlDatum; GültigBis2 is a
    ''' separate text column.
    ''' </summary>
    Dim _GültigBis As System.DateTime
    Public Property GültigBis As System.DateTime
        Get
            Return _GültigBis
        End Get
        Set(value As System.DateTime)
            _GültigBis = value
            NotifyPropertyChanged("GültigBis")
        End Set
    End Property

    ''' <summary>
    ''' Position 19, text written through SqlText.
    ''' </summary>
    Dim _Angebot1 As System.String
    Public Property Angebot1 As System.String
        Get
            Return _Angebot1
        End Get
        Set(value As System.String)
            _Angebot1 = value
            NotifyPropertyChanged("Angebot1")
        End Set
    End Property

    ''' <summary>
    ''' Position 20, text written through SqlText.
    ''' </summary>
    Dim _Angebot2 As System.String
    Public Property Angebot2 As System.String
        Get
            Return _Angebot2
        End Get
        Set(value As System.String)
            _Angebot2 = value
            NotifyPropertyChanged("Angebot2")
        End Set
    End Property

    ''' <summary>
    ''' Position 21, the text form of a net amount; dblNettoEuro holds the Double. The class stores
    ''' both as given and derives neither from the other, so callers keep them in step.
    ''' </summary>
    Dim _NettoEuro As System.String
    Public Property NettoEuro As System.String
        Get
            Return _NettoEuro
        End Get
        Set(value As System.String)
            _NettoEuro = value
            NotifyPropertyChanged("NettoEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 22, text; dblBruttoEuro is the separate Double column.
    ''' </summary>
    Dim _BruttoEuro As System.String
    Public Property BruttoEuro As System.String
        Get
            Return _BruttoEuro
        End Get
        Set(value As System.String)
            _BruttoEuro = value
            NotifyPropertyChanged("BruttoEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 23, text; dblMwStEuro is the separate Double column.
    ''' </summary>
    Dim _MwStEuro As System.String
    Public Property MwStEuro As System.String
        Get
            Return _MwStEuro
        End Get
        Set(value As System.String)
            _MwStEuro = value
            NotifyPropertyChanged("MwStEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 24. Double converted implicitly from the reader value; Update passes it through
    ''' SqlZahl instead of concatenating it directly as it does with the integer fields.
    ''' </summary>
    Dim _dblNettoEuro As System.Double
    Public Property dblNettoEuro As System.Double
        Get
            Return _dblNettoEuro
        End Get
        Set(value As System.Double)
            _dblNettoEuro = value
            NotifyPropertyChanged("dblNettoEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 25, Double written through SqlZahl.
    ''' </summary>
    Dim _dblBruttoEuro As System.Double
    Public Property dblBruttoEuro As System.Double
        Get
            Return _dblBruttoEuro
        End Get
        Set(value As System.Double)
            _dblBruttoEuro = value
            NotifyPropertyChanged("dblBruttoEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 26, Double written through SqlZahl.
    ''' </summary>
    Dim _dblMwStEuro As System.Double
    Public Property dblMwStEuro As System.Double
        Get
            Return _dblMwStEuro
        End Get
        Set(value As System.Double)
            _dblMwStEuro = value
            NotifyPropertyChanged("dblMwStEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 27, text; dblWertung is the Double companion and neither is computed from the other
    ''' here.
    ''' </summary>
    Dim _Wertung As System.String
    Public Property Wertung As System.String
        Get
            Return _Wertung
        End Get
        Set(value As System.String)
            _Wertung = value
            NotifyPropertyChanged("Wertung")
        End Set
    End Property

    ''' <summary>
    ''' Position 28, Double written through SqlZahl.
    ''' </summary>
    Dim _dblWertung As System.Double
    Public Property dblWertung As System.Double
        Get
            Return _dblWertung
        End Get
        Set(value As System.Double)
            _dblWertung = value
            NotifyPropertyChanged("dblWertung")
        End Set
    End Property

    ''' <summary>
    ''' Position 29, text, read with ToString and escaped by SqlText on write.
    ''' </summary>
    Dim _TelefaxAnwahlString As System.String
    Public Property TelefaxAnwahlString As System.String
        Get
            Return _TelefaxAnwahlString
        End Get
        Set(value As System.String)
            _TelefaxAnwahlString = value
            NotifyPropertyChanged("TelefaxAnwahlString")
        End Set
    End Property

    ''' <summary>
    ''' Position 30. Declared Double rather than an integer, so Update writes it through SqlZahl;
    ''' ProjektNr is a separate text column.
    ''' </summary>
    Dim _Projektnummer As System.Double
    Public Property Projektnummer As System.Double
        Get
            Return _Projektnummer
        End Get
        Set(value As System.Double)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 31, text written through SqlText.
    ''' </summary>
    Dim _Projekt As System.String
    Public Property Projekt As System.String
        Get
            Return _Projekt
        End Get
        Set(value As System.String)
            _Projekt = value
            NotifyPropertyChanged("Projekt")
        End Set
    End Property

    ''' <summary>
    ''' Position 32, text; DruckenMandant is a separate Int64 column.
    ''' </summary>
    Dim _Mandant As System.String
    Public Property Mandant As System.String
        Get
            Return _Mandant
        End Get
        Set(value As System.String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    ''' <summary>
    ''' Position 33, Int32 written unquoted; Sprache is a separate text column and the class does
    ''' not relate the two.
    ''' </summary>
    Dim _DE_EN As System.Int32
    Public Property DE_EN As System.Int32
        Get
            Return _DE_EN
        End Get
        Set(value As System.Int32)
            _DE_EN = value
            NotifyPropertyChanged("DE_EN")
        End Set
    End Property

    ''' <summary>
    ''' Position 34, text written through SqlText.
    ''' </summary>
    Dim _AB1 As System.String
    Public Property AB1 As System.String
        Get
            Return _AB1
        End Get
        Set(value As System.String)
            _AB1 = value
            NotifyPropertyChanged("AB1")
        End Set
    End Property

    ''' <summary>
    ''' Position 35, text written through SqlText.
    ''' </summary>
    Dim _AB2 As System.String
    Public Property AB2 As System.String
        Get
            Return _AB2
        End Get
        Set(value As System.String)
            _AB2 = value
            NotifyPropertyChanged("AB2")
        End Set
    End Property

    ''' <summary>
    ''' Position 36. Despite the name it is a String read with ToString and written through SqlText,
    ''' not SqlDatum like GültigBis.
    ''' </summary>
    Dim _GültigBis2 As System.String
    Public Property GültigBis2 As System.String
        Get
            Return _GültigBis2
        End Get
        Set(value As System.String)
            _GültigBis2 = value
            NotifyPropertyChanged("GültigBis2")
        End Set
    End Property

    ''' <summary>
    ''' Position 37, Double converted implicitly on load and written through SqlZahl.
    ''' </summary>
    Dim _LK_Netto As System.Double
    Public Property LK_Netto As System.Double
        Get
            Return _LK_Netto
        End Get
        Set(value As System.Double)
            _LK_Netto = value
            NotifyPropertyChanged("LK_Netto")
        End Set
    End Property

    ''' <summary>
    ''' Position 38, Double written through SqlZahl.
    ''' </summary>
    Dim _LK_Brutto As System.Double
    Public Property LK_Brutto As System.Double
        Get
            Return _LK_Brutto
        End Get
        Set(value As System.Double)
            _LK_Brutto = value
            NotifyPropertyChanged("LK_Brutto")
        End Set
    End Property

    ''' <summary>
    ''' Position 39, Double; Porto is the separate text column.
    ''' </summary>
    Dim _LK_Porto As System.Double
    Public Property LK_Porto As System.Double
        Get
            Return _LK_Porto
        End Get
        Set(value As System.Double)
            _LK_Porto = value
            NotifyPropertyChanged("LK_Porto")
        End Set
    End Property

    ''' <summary>
    ''' Position 40, Double written through SqlZahl.
    ''' </summary>
    Dim _LK_MwSt As System.Double
    Public Property LK_MwSt As System.Double
        Get
            Return _LK_MwSt
        End Get
        Set(value As System.Double)
            _LK_MwSt = value
            NotifyPropertyChanged("LK_MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Position 41, Double written through SqlZahl; no amount in the class is multiplied or divided
    ''' by it here.
    ''' </summary>
    Dim _Kurs As System.Double
    Public Property Kurs As System.Double
        Get
            Return _Kurs
        End Get
        Set(value As System.Double)
            _Kurs = value
            NotifyPropertyChanged("Kurs")
        End Set
    End Property

    ''' <summary>
    ''' Position 42, text, read with ToString and escaped by SqlText.
    ''' </summary>
    Dim _Währung As System.String
    Public Property Währung As System.String
        Get
            Return _Währung
        End Get
        Set(value As System.String)
            _Währung = value
            NotifyPropertyChanged("Währung")
        End Set
    End Property

    ''' <summary>
    ''' Position 43, Int64 written unquoted.
    ''' </summary>
    Dim _Ue48 As System.Int64
    Public Property Ue48 As System.Int64
        Get
            Return _Ue48
        End Get
        Set(value As System.Int64)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property

    ''' <summary>
    ''' Position 44. Unlike Ue48 and Ue50 it is Int32, so a stored value beyond the Int32 range
    ''' throws OverflowException when the row is loaded.
    ''' </summary>
    Dim _Ue49 As System.Int32
    Public Property Ue49 As System.Int32
        Get
            Return _Ue49
        End Get
        Set(value As System.Int32)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property

    ''' <summary>
    ''' Position 45, Int64 written unquoted.
    ''' </summary>
    Dim _Ue50 As System.Int64
    Public Property Ue50 As System.Int64
        Get
            Return _Ue50
        End Get
        Set(value As System.Int64)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property

    ''' <summary>
    ''' Position 46, Int32 written unquoted; 0 when never set.
    ''' </summary>
    Dim _Lost As System.Int32
    Public Property Lost As System.Int32
        Get
            Return _Lost
        End Get
        Set(value As System.Int32)
            _Lost = value
            NotifyPropertyChanged("Lost")
        End Set
    End Property

    ''' <summary>
    ''' Position 47, text written through SqlText.
    ''' </summary>
    Dim _Sprache As System.String
    Public Property Sprache As System.String
        Get
            Return _Sprache
        End Get
        Set(value As System.String)
            _Sprache = value
            NotifyPropertyChanged("Sprache")
        End Set
    End Property

    ''' <summary>
    ''' Position 48, Int64 written unquoted.
    ''' </summary>
    Dim _DruckLogo As System.Int64
    Public Property DruckLogo As System.Int64
        Get
            Return _DruckLogo
        End Get
        Set(value As System.Int64)
            _DruckLogo = value
            NotifyPropertyChanged("DruckLogo")
        End Set
    End Property

    ''' <summary>
    ''' Position 49, Int64 written unquoted.
    ''' </summary>
    Dim _WasDrucken As System.Int64
    Public Property WasDrucken As System.Int64
        Get
            Return _WasDrucken
        End Get
        Set(value As System.Int64)
            _WasDrucken = value
            NotifyPropertyChanged("WasDrucken")
        End Set
    End Property

    ''' <summary>
    ''' Position 50, Int64 written unquoted; separate from the text column Mandant.
    ''' </summary>
    Dim _DruckenMandant As System.Int64
    Public Property DruckenMandant As System.Int64
        Get
            Return _DruckenMandant
        End Get
        Set(value As System.Int64)
            _DruckenMandant = value
            NotifyPropertyChanged("DruckenMandant")
        End Set
    End Property

    ''' <summary>
    ''' Position 51, text; Beschreibung is a different column.
    ''' </summary>
    Dim _ProjektBeschreibung As System.String
    Public Property ProjektBeschreibung As System.String
        Get
            Return _ProjektBeschreibung
        End Get
        Set(value As System.String)
            _ProjektBeschreibung = value
            NotifyPropertyChanged("ProjektBeschreibung")
        End Set
    End Property

    ''' <summary>
    ''' Position 52. Column named User, read through Item("User") and written as User = '...' in the
    ''' UPDATE.
    ''' </summary>
    Dim _User As System.String
    Public Property User As System.String
        Get
            Return _User
        End Get
        Set(value As System.String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
    End Property

    ''' <summary>
    ''' Position 53, text written through SqlText.
    ''' </summary>
    Dim _UserEMail As System.String
    Public Property UserEMail As System.String
        Get
            Return _UserEMail
        End Get
        Set(value As System.String)
            _UserEMail = value
            NotifyPropertyChanged("UserEMail")
        End Set
    End Property

    ''' <summary>
    ''' Position 54, text written through SqlText.
    ''' </summary>
    Dim _UserZeichen As System.String
    Public Property UserZeichen As System.String
        Get
            Return _UserZeichen
        End Get
        Set(value As System.String)
            _UserZeichen = value
            NotifyPropertyChanged("UserZeichen")
        End Set
    End Property

    ''' <summary>
    ''' Position 55, text written through SqlText.
    ''' </summary>
    Dim _UserTelefon As System.String
    Public Property UserTelefon As System.String
        Get
            Return _UserTelefon
        End Get
        Set(value As System.String)
            _UserTelefon = value
            NotifyPropertyChanged("UserTelefon")
        End Set
    End Property

    ''' <summary>
    ''' Position 56, text written through SqlText.
    ''' </summary>
    Dim _UserTelefax As System.String
    Public Property UserTelefax As System.String
        Get
            Return _UserTelefax
        End Get
        Set(value As System.String)
            _UserTelefax = value
            NotifyPropertyChanged("UserTelefax")
        End Set
    End Property

    ''' <summary>
    ''' Position 57, text written through SqlText.
    ''' </summary>
    Dim _UserMobil As System.String
    Public Property UserMobil As System.String
        Get
            Return _UserMobil
        End Get
        Set(value As System.String)
            _UserMobil = value
            NotifyPropertyChanged("UserMobil")
        End Set
    End Property

    ''' <summary>
    ''' Position 58, text written through SqlText.
    ''' </summary>
    Dim _UserTitel As System.String
    Public Property UserTitel As System.String
        Get
            Return _UserTitel
        End Get
        Set(value As System.String)
            _UserTitel = value
            NotifyPropertyChanged("UserTitel")
        End Set
    End Property

    ''' <summary>
    ''' Position 59. Held as text despite the name, so Update quotes it; leading zeros survive the
    ''' round trip.
    ''' </summary>
    Dim _Lieferantennummer As System.String
    Public Property Lieferantennummer As System.String
        Get
            Return _Lieferantennummer
        End Get
        Set(value As System.String)
            _Lieferantennummer = value
            NotifyPropertyChanged("Lieferantennummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 60, text; ZahlungsbedingungLang is a separate column written alongside it.
    ''' </summary>
    Dim _Zahlungsbedingungen As System.String
    Public Property Zahlungsbedingungen As System.String
        Get
            Return _Zahlungsbedingungen
        End Get
        Set(value As System.String)
            _Zahlungsbedingungen = value
            NotifyPropertyChanged("Zahlungsbedingungen")
        End Set
    End Property

    ''' <summary>
    ''' Position 61, text written through SqlText.
    ''' </summary>
    Dim _Lieferart As System.String
    Public Property Lieferart As System.String
        Get
            Return _Lieferart
        End Get
        Set(value As System.String)
            _Lieferart = value
            NotifyPropertyChanged("Lieferart")
        End Set
    End Property

    ''' <summary>
    ''' Position 62, a String rather than a date, so Update quotes it through SqlText and never
    ''' through SqlDatum.
    ''' </summary>
    Dim _Liefertermin As System.String
    Public Property Liefertermin As System.String
        Get
            Return _Liefertermin
        End Get
        Set(value As System.String)
            _Liefertermin = value
            NotifyPropertyChanged("Liefertermin")
        End Set
    End Property

    ''' <summary>
    ''' Position 63, text written through SqlText.
    ''' </summary>
    Dim _Sonstiges1 As System.String
    Public Property Sonstiges1 As System.String
        Get
            Return _Sonstiges1
        End Get
        Set(value As System.String)
            _Sonstiges1 = value
            NotifyPropertyChanged("Sonstiges1")
        End Set
    End Property

    ''' <summary>
    ''' Position 64, text written through SqlText.
    ''' </summary>
    Dim _Sonstiges2 As System.String
    Public Property Sonstiges2 As System.String
        Get
            Return _Sonstiges2
        End Get
        Set(value As System.String)
            _Sonstiges2 = value
            NotifyPropertyChanged("Sonstiges2")
        End Set
    End Property

    ''' <summary>
    ''' Position 65, text written through SqlText.
    ''' </summary>
    Dim _Sonstiges3 As System.String
    Public Property Sonstiges3 As System.String
        Get
            Return _Sonstiges3
        End Get
        Set(value As System.String)
            _Sonstiges3 = value
            NotifyPropertyChanged("Sonstiges3")
        End Set
    End Property

    ''' <summary>
    ''' Position 66, text; the Double Projektnummer is stored separately.
    ''' </summary>
    Dim _ProjektNr As System.String
    Public Property ProjektNr As System.String
        Get
            Return _ProjektNr
        End Get
        Set(value As System.String)
            _ProjektNr = value
            NotifyPropertyChanged("ProjektNr")
        End Set
    End Property

    ''' <summary>
    ''' Position 67, text written through SqlText.
    ''' </summary>
    Dim _Lieferbedingungen As System.String
    Public Property Lieferbedingungen As System.String
        Get
            Return _Lieferbedingungen
        End Get
        Set(value As System.String)
            _Lieferbedingungen = value
            NotifyPropertyChanged("Lieferbedingungen")
        End Set
    End Property

    ''' <summary>
    ''' Position 68, text written through SqlText.
    ''' </summary>
    Dim _IhreAnfrage As System.String
    Public Property IhreAnfrage As System.String
        Get
            Return _IhreAnfrage
        End Get
        Set(value As System.String)
            _IhreAnfrage = value
            NotifyPropertyChanged("IhreAnfrage")
        End Set
    End Property

    ''' <summary>
    ''' Position 69, Double written through SqlZahl.
    ''' </summary>
    Dim _MwSt1 As System.Double
    Public Property MwSt1 As System.Double
        Get
            Return _MwSt1
        End Get
        Set(value As System.Double)
            _MwSt1 = value
            NotifyPropertyChanged("MwSt1")
        End Set
    End Property

    ''' <summary>
    ''' Position 70, Double written through SqlZahl.
    ''' </summary>
    Dim _MwSt2 As System.Double
    Public Property MwSt2 As System.Double
        Get
            Return _MwSt2
        End Get
        Set(value As System.Double)
            _MwSt2 = value
            NotifyPropertyChanged("MwSt2")
        End Set
    End Property

    ''' <summary>
    ''' Position 71, Double written through SqlZahl; the class never changes it, so any increase is
    ''' up to the caller before Update.
    ''' </summary>
    Dim _Version As System.Double
    Public Property Version As System.Double
        Get
            Return _Version
        End Get
        Set(value As System.Double)
            _Version = value
            NotifyPropertyChanged("Version")
        End Set
    End Property

    ''' <summary>
    ''' Position 72, Double written through SqlZahl.
    ''' </summary>
    Dim _VersionGeaendert As System.Double
    Public Property VersionGeaendert As System.Double
        Get
            Return _VersionGeaendert
        End Get
        Set(value As System.Double)
            _VersionGeaendert = value
            NotifyPropertyChanged("VersionGeaendert")
        End Set
    End Property

    ''' <summary>
    ''' Position 73, Int64 written unquoted.
    ''' </summary>
    Dim _AuftragNo As System.Int64
    Public Property AuftragNo As System.Int64
        Get
            Return _AuftragNo
        End Get
        Set(value As System.Int64)
            _AuftragNo = value
            NotifyPropertyChanged("AuftragNo")
        End Set
    End Property

    ''' <summary>
    ''' Position 74, text; ProjektBeschreibung is a separate column.
    ''' </summary>
    Dim _Beschreibung As System.String
    Public Property Beschreibung As System.String
        Get
            Return _Beschreibung
        End Get
        Set(value As System.String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    ''' <summary>
    ''' Position 75, Double written through SqlZahl.
    ''' </summary>
    Dim _dblEK As System.Double
    Public Property dblEK As System.Double
        Get
            Return _dblEK
        End Get
        Set(value As System.Double)
            _dblEK = value
            NotifyPropertyChanged("dblEK")
        End Set
    End Property

    ''' <summary>
    ''' Position 76, Double written through SqlZahl.
    ''' </summary>
    Dim _dblMarsche As System.Double
    Public Property dblMarsche As System.Double
        Get
            Return _dblMarsche
        End Get
        Set(value As System.Double)
            _dblMarsche = value
            NotifyPropertyChanged("dblMarsche")
        End Set
    End Property

    ''' <summary>
    ''' Position 77, the first of ten Int32 fields SonstigesJN01 to SonstigesJN10 at positions 77 to
    ''' 86. Each is written unquoted and is 0 when never set.
    ''' </summary>
    Dim _SonstigesJN01 As System.Int32
    Public Property SonstigesJN01 As System.Int32
        Get
            Return _SonstigesJN01
        End Get
        Set(value As System.Int32)
            _SonstigesJN01 = value
            NotifyPropertyChanged("SonstigesJN01")
        End Set
    End Property

    ''' <summary>
    ''' Position 78, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN02 As System.Int32
    Public Property SonstigesJN02 As System.Int32
        Get
            Return _SonstigesJN02
        End Get
        Set(value As System.Int32)
            _SonstigesJN02 = value
            NotifyPropertyChanged("SonstigesJN02")
        End Set
    End Property

    ''' <summary>
    ''' Position 79, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN03 As System.Int32
    Public Property SonstigesJN03 As System.Int32
        Get
            Return _SonstigesJN03
        End Get
        Set(value As System.Int32)
            _SonstigesJN03 = value
            NotifyPropertyChanged("SonstigesJN03")
        End Set
    End Property

    ''' <summary>
    ''' Position 80, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN04 As System.Int32
    Public Property SonstigesJN04 As System.Int32
        Get
            Return _SonstigesJN04
        End Get
        Set(value As System.Int32)
            _SonstigesJN04 = value
            NotifyPropertyChanged("SonstigesJN04")
        End Set
    End Property

    ''' <summary>
    ''' Position 81, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN05 As System.Int32
    Public Property SonstigesJN05 As System.Int32
        Get
            Return _SonstigesJN05
        End Get
        Set(value As System.Int32)
            _SonstigesJN05 = value
            NotifyPropertyChanged("SonstigesJN05")
        End Set
    End Property

    ''' <summary>
    ''' Position 82, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN06 As System.Int32
    Public Property SonstigesJN06 As System.Int32
        Get
            Return _SonstigesJN06
        End Get
        Set(value As System.Int32)
            _SonstigesJN06 = value
            NotifyPropertyChanged("SonstigesJN06")
        End Set
    End Property

    ''' <summary>
    ''' Position 83, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN07 As System.Int32
    Public Property SonstigesJN07 As System.Int32
        Get
            Return _SonstigesJN07
        End Get
        Set(value As System.Int32)
            _SonstigesJN07 = value
            NotifyPropertyChanged("SonstigesJN07")
        End Set
    End Property

    ''' <summary>
    ''' Position 84, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN08 As System.Int32
    Public Property SonstigesJN08 As System.Int32
        Get
            Return _SonstigesJN08
        End Get
        Set(value As System.Int32)
            _SonstigesJN08 = value
            NotifyPropertyChanged("SonstigesJN08")
        End Set
    End Property

    ''' <summary>
    ''' Position 85, Int32 written unquoted.
    ''' </summary>
    Dim _SonstigesJN09 As System.Int32
    Public Property SonstigesJN09 As System.Int32
        Get
            Return _SonstigesJN09
        End Get
        Set(value As System.Int32)
            _SonstigesJN09 = value
            NotifyPropertyChanged("SonstigesJN09")
        End Set
    End Property

    ''' <summary>
    ''' Position 86, the last of the Int32 group; the text group starts at position 87.
    ''' </summary>
    Dim _SonstigesJN10 As System.Int32
    Public Property SonstigesJN10 As System.Int32
        Get
            Return _SonstigesJN10
        End Get
        Set(value As System.Int32)
            _SonstigesJN10 = value
            NotifyPropertyChanged("SonstigesJN10")
        End Set
    End Property

    ''' <summary>
    ''' Position 87, the first of ten text fields SonstigesText01 to SonstigesText10 at positions 87
    ''' to 96, each read with ToString and written through SqlText.
    ''' </summary>
    Dim _SonstigesText01 As System.String
    Public Property SonstigesText01 As System.String
        Get
            Return _SonstigesText01
        End Get
        Set(value As System.String)
            _SonstigesText01 = value
            NotifyPropertyChanged("SonstigesText01")
        End Set
    End Property

    ''' <summary>
    ''' Position 88, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText02 As System.String
    Public Property SonstigesText02 As System.String
        Get
            Return _SonstigesText02
        End Get
        Set(value As System.String)
            _SonstigesText02 = value
            NotifyPropertyChanged("SonstigesText02")
        End Set
    End Property

    ''' <summary>
    ''' Position 89, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText03 As System.String
    Public Property SonstigesText03 As System.String
        Get
            Return _SonstigesText03
        End Get
        Set(value As System.String)
            _SonstigesText03 = value
            NotifyPropertyChanged("SonstigesText03")
        End Set
    End Property

    ''' <summary>
    ''' Position 90, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText04 As System.String
    Public Property SonstigesText04 As System.String
        Get
            Return _SonstigesText04
        End Get
        Set(value As System.String)
            _SonstigesText04 = value
            NotifyPropertyChanged("SonstigesText04")
        End Set
    End Property

    ''' <summary>
    ''' Position 91, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText05 As System.String
    Public Property SonstigesText05 As System.String
        Get
            Return _SonstigesText05
        End Get
        Set(value As System.String)
            _SonstigesText05 = value
            NotifyPropertyChanged("SonstigesText05")
        End Set
    End Property

    ''' <summary>
    ''' Position 92, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText06 As System.String
    Public Property SonstigesText06 As System.String
        Get
            Return _SonstigesText06
        End Get
        Set(value As System.String)
            _SonstigesText06 = value
            NotifyPropertyChanged("SonstigesText06")
        End Set
    End Property

    ''' <summary>
    ''' Position 93, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText07 As System.String
    Public Property SonstigesText07 As System.String
        Get
            Return _SonstigesText07
        End Get
        Set(value As System.String)
            _SonstigesText07 = value
            NotifyPropertyChanged("SonstigesText07")
        End Set
    End Property

    ''' <summary>
    ''' Position 94, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText08 As System.String
    Public Property SonstigesText08 As System.String
        Get
            Return _SonstigesText08
        End Get
        Set(value As System.String)
            _SonstigesText08 = value
            NotifyPropertyChanged("SonstigesText08")
        End Set
    End Property

    ''' <summary>
    ''' Position 95, text written through SqlText.
    ''' </summary>
    Dim _SonstigesText09 As System.String
    Public Property SonstigesText09 As System.String
        Get
            Return _SonstigesText09
        End Get
        Set(value As System.String)
            _SonstigesText09 = value
            NotifyPropertyChanged("SonstigesText09")
        End Set
    End Property

    ''' <summary>
    ''' Position 96, last of the SonstigesText group.
    ''' </summary>
    Dim _SonstigesText10 As System.String
    Public Property SonstigesText10 As System.String
        Get
            Return _SonstigesText10
        End Get
        Set(value As System.String)
            _SonstigesText10 = value
            NotifyPropertyChanged("SonstigesText10")
        End Set
    End Property

    ''' <summary>
    ''' Position 97, the first of ten SonstigesMemo fields at positions 97 to 106. They are handled
    ''' exactly like the SonstigesText fields: ToString on load, SqlText in quotes on save.
    ''' </summary>
    Dim _SonstigesMemo01 As System.String
    Public Property SonstigesMemo01 As System.String
        Get
            Return _SonstigesMemo01
        End Get
        Set(value As System.String)
            _SonstigesMemo01 = value
            NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property

    ''' <summary>
    ''' Position 98, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo02 As System.String
    Public Property SonstigesMemo02 As System.String
        Get
            Return _SonstigesMemo02
        End Get
        Set(value As System.String)
            _SonstigesMemo02 = value
            NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property

    ''' <summary>
    ''' Position 99, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo03 As System.String
    Public Property SonstigesMemo03 As System.String
        Get
            Return _SonstigesMemo03
        End Get
        Set(value As System.String)
            _SonstigesMemo03 = value
            NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property

    ''' <summary>
    ''' Position 100, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo04 As System.String
    Public Property SonstigesMemo04 As System.String
        Get
            Return _SonstigesMemo04
        End Get
        Set(value As System.String)
            _SonstigesMemo04 = value
            NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

    ''' <summary>
    ''' Position 101, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo05 As System.String
    Public Property SonstigesMemo05 As System.String
        Get
            Return _SonstigesMemo05
        End Get
        Set(value As System.String)
            _SonstigesMemo05 = value
            NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    ''' <summary>
    ''' Position 102, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo06 As System.String
    Public Property SonstigesMemo06 As System.String
        Get
            Return _SonstigesMemo06
        End Get
        Set(value As System.String)
            _SonstigesMemo06 = value
            NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    ''' <summary>
    ''' Position 103, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo07 As System.String
    Public Property SonstigesMemo07 As System.String
        Get
            Return _SonstigesMemo07
        End Get
        Set(value As System.String)
            _SonstigesMemo07 = value
            NotifyPropertyChanged("SonstigesMemo07")
        End Set
    End Property

    ''' <summary>
    ''' Position 104, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo08 As System.String
    Public Property SonstigesMemo08 As System.String
        Get
            Return _SonstigesMemo08
        End Get
        Set(value As System.String)
            _SonstigesMemo08 = value
            NotifyPropertyChanged("SonstigesMemo08")
        End Set
    End Property

    ''' <summary>
    ''' Position 105, text written through SqlText.
    ''' </summary>
    Dim _SonstigesMemo09 As System.String
    Public Property SonstigesMemo09 As System.String
        Get
            Return _SonstigesMemo09
        End Get
        Set(value As System.String)
            _SonstigesMemo09 = value
            NotifyPropertyChanged("SonstigesMemo09")
        End Set
    End Property

    ''' <summary>
    ''' Position 106, last of the SonstigesMemo group.
    ''' </summary>
    Dim _SonstigesMemo10 As System.String
    Public Property SonstigesMemo10 As System.String
        Get
            Return _SonstigesMemo10
        End Get
        Set(value As System.String)
            _SonstigesMemo10 = value
            NotifyPropertyChanged("SonstigesMemo10")
        End Set
    End Property

    ''' <summary>
    ''' Position 107, text; LK_Porto is the separate Double column.
    ''' </summary>
    Dim _Porto As System.String
    Public Property Porto As System.String
        Get
            Return _Porto
        End Get
        Set(value As System.String)
            _Porto = value
            NotifyPropertyChanged("Porto")
        End Set
    End Property

    ''' <summary>
    ''' Position 108, text written through SqlText.
    ''' </summary>
    Dim _IhreNachricht As System.String
    Public Property IhreNachricht As System.String
        Get
            Return _IhreNachricht
        End Get
        Set(value As System.String)
            _IhreNachricht = value
            NotifyPropertyChanged("IhreNachricht")
        End Set
    End Property

    ''' <summary>
    ''' Position 109, text; UserZeichen is a different column.
    ''' </summary>
    Dim _IhrZeichen As System.String
    Public Property IhrZeichen As System.String
        Get
            Return _IhrZeichen
        End Get
        Set(value As System.String)
            _IhrZeichen = value
            NotifyPropertyChanged("IhrZeichen")
        End Set
    End Property

    ''' <summary>
    ''' Position 110, text written through SqlText.
    ''' </summary>
    Dim _Vertreter As System.String
    Public Property Vertreter As System.String
        Get
            Return _Vertreter
        End Get
        Set(value As System.String)
            _Vertreter = value
            NotifyPropertyChanged("Vertreter")
        End Set
    End Property

    ''' <summary>
    ''' Position 111, text written through SqlText.
    ''' </summary>
    Dim _KommissionsNo As System.String
    Public Property KommissionsNo As System.String
        Get
            Return _KommissionsNo
        End Get
        Set(value As System.String)
            _KommissionsNo = value
            NotifyPropertyChanged("KommissionsNo")
        End Set
    End Property

    ''' <summary>
    ''' Position 112, a String rather than a DateTime, so it is read with ToString and written
    ''' through SqlText, not SqlDatum.
    ''' </summary>
    Dim _Belegdatum As System.String
    Public Property Belegdatum As System.String
        Get
            Return _Belegdatum
        End Get
        Set(value As System.String)
            _Belegdatum = value
            NotifyPropertyChanged("Belegdatum")
        End Set
    End Property

    ''' <summary>
    ''' Position 113, text; LK_Gesamt is the separate Double column.
    ''' </summary>
    Dim _GesamtEuro As System.String
    Public Property GesamtEuro As System.String
        Get
            Return _GesamtEuro
        End Get
        Set(value As System.String)
            _GesamtEuro = value
            NotifyPropertyChanged("GesamtEuro")
        End Set
    End Property

    ''' <summary>
    ''' Position 114, Double written through SqlZahl.
    ''' </summary>
    Dim _LK_Gesamt As System.Double
    Public Property LK_Gesamt As System.Double
        Get
            Return _LK_Gesamt
        End Get
        Set(value As System.Double)
            _LK_Gesamt = value
            NotifyPropertyChanged("LK_Gesamt")
        End Set
    End Property

    ''' <summary>
    ''' Position 115, Double written through SqlZahl.
    ''' </summary>
    Dim _GesamtProzent As System.Double
    Public Property GesamtProzent As System.Double
        Get
            Return _GesamtProzent
        End Get
        Set(value As System.Double)
            _GesamtProzent = value
            NotifyPropertyChanged("GesamtProzent")
        End Set
    End Property

    ''' <summary>
    ''' Position 116, the first of four Double fields Rabatt1 to Rabatt4 at positions 116 to 119;
    ''' the class stores them and computes nothing from them.
    ''' </summary>
    Dim _Rabatt1 As System.Double
    Public Property Rabatt1 As System.Double
        Get
            Return _Rabatt1
        End Get
        Set(value As System.Double)
            _Rabatt1 = value
            NotifyPropertyChanged("Rabatt1")
        End Set
    End Property

    ''' <summary>
    ''' Position 117, Double written through SqlZahl.
    ''' </summary>
    Dim _Rabatt2 As System.Double
    Public Property Rabatt2 As System.Double
        Get
            Return _Rabatt2
        End Get
        Set(value As System.Double)
            _Rabatt2 = value
            NotifyPropertyChanged("Rabatt2")
        End Set
    End Property

    ''' <summary>
    ''' Position 118, Double written through SqlZahl.
    ''' </summary>
    Dim _Rabatt3 As System.Double
    Public Property Rabatt3 As System.Double
        Get
            Return _Rabatt3
        End Get
        Set(value As System.Double)
            _Rabatt3 = value
            NotifyPropertyChanged("Rabatt3")
        End Set
    End Property

    ''' <summary>
    ''' Position 119, Double written through SqlZahl.
    ''' </summary>
    Dim _Rabatt4 As System.Double
    Public Property Rabatt4 As System.Double
        Get
            Return _Rabatt4
        End Get
        Set(value As System.Double)
            _Rabatt4 = value
            NotifyPropertyChanged("Rabatt4")
        End Set
    End Property

    ''' <summary>
    ''' Position 120, text written through SqlText.
    ''' </summary>
    Dim _ZahlungsbedingungLang As System.String
    Public Property ZahlungsbedingungLang As System.String
        Get
            Return _ZahlungsbedingungLang
        End Get
        Set(value As System.String)
            _ZahlungsbedingungLang = value
            NotifyPropertyChanged("ZahlungsbedingungLang")
        End Set
    End Property

    ''' <summary>
    ''' Position 121, Int64 written unquoted; the text column ASP is held separately.
    ''' </summary>
    Dim _ASPNummer As System.Int64
    Public Property ASPNummer As System.Int64
        Get
            Return _ASPNummer
        End Get
        Set(value As System.Int64)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 122, text written through SqlText.
    ''' </summary>
    Dim _ZusatzBem As System.String
    Public Property ZusatzBem As System.String
        Get
            Return _ZusatzBem
        End Get
        Set(value As System.String)
            _ZusatzBem = value
            NotifyPropertyChanged("ZusatzBem")
        End Set
    End Property

    ''' <summary>
    ''' Position 123, text written through SqlText.
    ''' </summary>
    Dim _UserAnrede As System.String
    Public Property UserAnrede As System.String
        Get
            Return _UserAnrede
        End Get
        Set(value As System.String)
            _UserAnrede = value
            NotifyPropertyChanged("UserAnrede")
        End Set
    End Property

    ''' <summary>
    ''' Position 124, text written through SqlText.
    ''' </summary>
    Dim _UserAbteilung As System.String
    Public Property UserAbteilung As System.String
        Get
            Return _UserAbteilung
        End Get
        Set(value As System.String)
            _UserAbteilung = value
            NotifyPropertyChanged("UserAbteilung")
        End Set
    End Property

    ''' <summary>
    ''' Position 125, text written through SqlText.
    ''' </summary>
    Dim _WEBAngebotsNummer As System.String
    Public Property WEBAngebotsNummer As System.String
        Get
            Return _WEBAngebotsNummer
        End Get
        Set(value As System.String)
            _WEBAngebotsNummer = value
            NotifyPropertyChanged("WEBAngebotsNummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 126, the first of the Vers_ text fields at positions 126 to 133, each written
    ''' through SqlText.
    ''' </summary>
    Dim _Vers_Name1 As System.String
    Public Property Vers_Name1 As System.String
        Get
            Return _Vers_Name1
        End Get
        Set(value As System.String)
            _Vers_Name1 = value
            NotifyPropertyChanged("Vers_Name1")
        End Set
    End Property

    ''' <summary>
    ''' Position 127, text written through SqlText.
    ''' </summary>
    Dim _Vers_Name2 As System.String
    Public Property Vers_Name2 As System.String
        Get
            Return _Vers_Name2
        End Get
        Set(value As System.String)
            _Vers_Name2 = value
            NotifyPropertyChanged("Vers_Name2")
        End Set
    End Property

    ''' <summary>
    ''' Position 128, text written through SqlText.
    ''' </summary>
    Dim _Vers_Name3 As System.String
    Public Property Vers_Name3 As System.String
        Get
            Return _Vers_Name3
        End Get
        Set(value As System.String)
            _Vers_Name3 = value
            NotifyPropertyChanged("Vers_Name3")
        End Set
    End Property

    ''' <summary>
    ''' Position 129, text written through SqlText.
    ''' </summary>
    Dim _Vers_Strasse As System.String
    Public Property Vers_Strasse As System.String
        Get
            Return _Vers_Strasse
        End Get
        Set(value As System.String)
            _Vers_Strasse = value
            NotifyPropertyChanged("Vers_Strasse")
        End Set
    End Property

    ''' <summary>
    ''' Position 130. Held as text, so a value with leading zeros keeps them on load and save.
    ''' </summary>
    Dim _Vers_PLZ As System.String
    Public Property Vers_PLZ As System.String
        Get
            Return _Vers_PLZ
        End Get
        Set(value As System.String)
            _Vers_PLZ = value
            NotifyPropertyChanged("Vers_PLZ")
        End Set
    End Property

    ''' <summary>
    ''' Position 131, text written through SqlText.
    ''' </summary>
    Dim _Vers_Ort As System.String
    Public Property Vers_Ort As System.String
        Get
            Return _Vers_Ort
        End Get
        Set(value As System.String)
            _Vers_Ort = value
            NotifyPropertyChanged("Vers_Ort")
        End Set
    End Property

    ''' <summary>
    ''' Position 132, text written through SqlText.
    ''' </summary>
    Dim _Vers_Land As System.String
    Public Property Vers_Land As System.String
        Get
            Return _Vers_Land
        End Get
        Set(value As System.String)
            _Vers_Land = value
            NotifyPropertyChanged("Vers_Land")
        End Set
    End Property

    ''' <summary>
    ''' Position 133, text written through SqlText.
    ''' </summary>
    Dim _Vers_ASP As System.String
    Public Property Vers_ASP As System.String
        Get
            Return _Vers_ASP
        End Get
        Set(value As System.String)
            _Vers_ASP = value
            NotifyPropertyChanged("Vers_ASP")
        End Set
    End Property

    ''' <summary>
    ''' Position 134, text; AbweichendeLiefAnsch is a separate Int32 column with no link to this one
    ''' in the class.
    ''' </summary>
    Dim _Lieferanschrift As System.String
    Public Property Lieferanschrift As System.String
        Get
            Return _Lieferanschrift
        End Get
        Set(value As System.String)
            _Lieferanschrift = value
            NotifyPropertyChanged("Lieferanschrift")
        End Set
    End Property

    ''' <summary>
    ''' Position 135, read with GetDateTime. Update never writes it, so assigning it has no effect
    ''' on the table through this class.
    ''' </summary>
    Dim _TStamp As System.DateTime
    Public Property TStamp As System.DateTime
        Get
            Return _TStamp
        End Get
        Set(value As System.DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Position 136, Int32 written unquoted; 0 when never set.
    ''' </summary>
    Dim _AbweichendeLiefAnsch As System.Int32
    Public Property AbweichendeLiefAnsch As System.Int32
        Get
            Return _AbweichendeLiefAnsch
        End Get
        Set(value As System.Int32)
            _AbweichendeLiefAnsch = value
            NotifyPropertyChanged("AbweichendeLiefAnsch")
        End Set
    End Property

    ''' <summary>
    ''' Position 137, Double written through SqlZahl, like MwSt1 and MwSt2.
    ''' </summary>
    Dim _MwSt3 As System.Double
    Public Property MwSt3 As System.Double
        Get
            Return _MwSt3
        End Get
        Set(value As System.Double)
            _MwSt3 = value
            NotifyPropertyChanged("MwSt3")
        End Set
    End Property

    ''' <summary>
    ''' Position 138, read with GetDateTime and written through SqlDatum inside quotes;
    ''' DateTime.MinValue when the column was NULL or not loaded.
    ''' </summary>
    Dim _RealisierungsDatum As System.DateTime
    Public Property RealisierungsDatum As System.DateTime
        Get
            Return _RealisierungsDatum
        End Get
        Set(value As System.DateTime)
            _RealisierungsDatum = value
            NotifyPropertyChanged("RealisierungsDatum")
        End Set
    End Property

    ''' <summary>
    ''' Position 139, Double written through SqlZahl.
    ''' </summary>
    Dim _dblChange As System.Double
    Public Property dblChange As System.Double
        Get
            Return _dblChange
        End Get
        Set(value As System.Double)
            _dblChange = value
            NotifyPropertyChanged("dblChange")
        End Set
    End Property

    ''' <summary>
    ''' Position 140, text written through SqlText.
    ''' </summary>
    Dim _Vertriebsinfo As System.String
    Public Property Vertriebsinfo As System.String
        Get
            Return _Vertriebsinfo
        End Get
        Set(value As System.String)
            _Vertriebsinfo = value
            NotifyPropertyChanged("Vertriebsinfo")
        End Set
    End Property

    ''' <summary>
    ''' Position 141. A String, unlike the Int64 ALTATECNummer; the named-field read accepts
    ''' VERS_EMISNUMMER as a second spelling for it.
    ''' </summary>
    Dim _Vers_ALTATECNummer As System.String
    Public Property Vers_ALTATECNummer As System.String
        Get
            Return _Vers_ALTATECNummer
        End Get
        Set(value As System.String)
            _Vers_ALTATECNummer = value
            NotifyPropertyChanged("Vers_ALTATECNummer")
        End Set
    End Property

    ''' <summary>
    ''' Position 142, text written through SqlText.
    ''' </summary>
    Dim _Vers_Telefon As System.String
    Public Property Vers_Telefon As System.String
        Get
            Return _Vers_Telefon
        End Get
        Set(value As System.String)
            _Vers_Telefon = value
            NotifyPropertyChanged("Vers_Telefon")
        End Set
    End Property

    ''' <summary>
    ''' Position 143, text written through SqlText.
    ''' </summary>
    Dim _Vers_Telefax As System.String
    Public Property Vers_Telefax As System.String
        Get
            Return _Vers_Telefax
        End Get
        Set(value As System.String)
            _Vers_Telefax = value
            NotifyPropertyChanged("Vers_Telefax")
        End Set
    End Property

    ''' <summary>
    ''' Position 144, text written through SqlText.
    ''' </summary>
    Dim _AusschreibungsText1 As System.String
    Public Property AusschreibungsText1 As System.String
        Get
            Return _AusschreibungsText1
        End Get
        Set(value As System.String)
            _AusschreibungsText1 = value
            NotifyPropertyChanged("AusschreibungsText1")
        End Set
    End Property

    ''' <summary>
    ''' Position 145, text written through SqlText.
    ''' </summary>
    Dim _AusschreibungsText2 As System.String
    Public Property AusschreibungsText2 As System.String
        Get
            Return _AusschreibungsText2
        End Get
        Set(value As System.String)
            _AusschreibungsText2 = value
            NotifyPropertyChanged("AusschreibungsText2")
        End Set
    End Property

    ''' <summary>
    ''' Position 146, the last position read by the full load and the last column in both Update
    ''' statements.
    ''' </summary>
    Dim _AusschreibungsHinweis As System.String
    Public Property AusschreibungsHinweis As System.String
        Get
            Return _AusschreibungsHinweis
        End Get
        Set(value As System.String)
            _AusschreibungsHinweis = value
            NotifyPropertyChanged("AusschreibungsHinweis")
        End Set
    End Property

    #End Region
    
    #End Region

    #Region "Methoden"

    ''' <summary>
    ''' Gibt eine Liste der Daten unter Spezifizierung der wiederzugebenden Felder und einer Bedingung zurück.
    ''' </summary>
    ''' <param name="sFelder">Die Liste der auszugebenden Felder oder * bei allen.</param>
    ''' <param name="WhereBediengung">Die Bedingung unter der die Datensätze wiedergegeben werden sollen.</param>
    ''' <param name="Datenbank">Die Datenbank in welcher gesucht wird.</param>
    ''' <returns>Eine Liste von Objekten.</returns>
    ''' <remarks>Für WhereBediengung gilt: Ohne WHERE-Schlüsselwort und ohne Punkt(.) oder Semikommata(;) am Ende.</remarks>
    Public Function Getangebotkopf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of angebotkopf)
        
        ' Created before the query runs, so a search that matches nothing returns an empty
        ' collection rather than Nothing.
        Dim erstellteListe As New System.Collections.ObjectModel.ObservableCollection(Of angebotkopf)
        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------
        altatecClient.Init(Nothing)
        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------

        Dim SQL As String = String.Empty

        ' Die auswählten Felder in ein Array aufteilen.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("ANGEBOTKOPF.", ""), ",")

        ' Compares the raw sFelder, so only exactly "*" takes the full-column path; " * " with
        ' spaces builds a list entry that trims to "*", which matches no Case and leaves every
        ' field at its default.
        If sFelder = "*" Then
            ' Visual Basic treats a Nothing string as equal to String.Empty, so passing Nothing
            ' for WhereBediengung also means no condition.
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM angebotkopf;"
            Else
                ' The condition is inserted as text after WHERE and a semicolon is appended, e.g.
                ' Nummer = 5 gives SELECT * FROM angebotkopf WHERE Nummer = 5; .
                SQL = String.Format("SELECT * FROM angebotkopf WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                ' sFelder goes into the statement as given, with its original case and any
                ' angebotkopf. prefixes; only the Felder array was upper-cased and stripped.
                SQL = String.Format("SELECT {0} FROM angebotkopf;", sFelder)
            Else
                ' Example: sFelder "Nummer, KundeMatchCode" and WhereBediengung "Abgeschlossen =
                ' 0" give SELECT Nummer, KundeMatchCode FROM angebotkopf WHERE Abgeschlossen = 0;
                ' .
                SQL = String.Format("SELECT {0} FROM angebotkopf WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The statement handed to GetContainer is the one set in this block. With sFelder "*" it
        ' reads SELECT * FROM angebotkopf; because the format simply inserts the asterisk.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM angebotkopf;", sFelder)
        Else
            ' Any text after WHERE, including an ORDER BY after the condition, becomes part of the
            ' statement, which also fixes the order in which entries are added.
            SQL = String.Format("SELECT {0} FROM angebotkopf WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'Suchen...
        Using Container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            ' Without rows the loop is skipped and the collection built above is returned empty.
            If Container.Reader.HasRows Then

                ' Each pass moves the reader one row and builds a fresh angebotkopf, so entries
                ' never share field values.
                While Container.Reader.Read = True
                    '-----------------------------------------------
                    '-----------------------------------------------
                    '-----------------------------------------------
                    Dim Eintrag As New angebotkopf

                    ' The same raw test on sFelder as above, repeated per row; it decides between
                    ' reading by position and reading the listed names.
                    If sFelder = "*" Then
                        ' In the full load IsDBNull checks by position 0 to 146 while Item reads
                        ' by name, so the table's column order has to match this sequence; a NULL
                        ' leaves the field at its default, e.g. Nummer stays -1.
                        If Container.Reader.IsDBNull(0) = False Then Eintrag.Nummer = Container.Reader.Item("Nummer")
                        ' ToString turns whatever the column holds into text, so a numeric column
                        ' mapped to a String field arrives as its printed form.
                        If Container.Reader.IsDBNull(1) = False Then Eintrag.AuftragstextIntern = Container.Reader.Item("AuftragstextIntern").ToString
                        If Container.Reader.IsDBNull(2) = False Then Eintrag.ALTATECNummer = Container.Reader.Item("ALTATECNummer")
                        If Container.Reader.IsDBNull(3) = False Then Eintrag.KundeMatchCode = Container.Reader.Item("KundeMatchCode").ToString
                        If Container.Reader.IsDBNull(4) = False Then Eintrag.FB1 = Container.Reader.Item("FB1").ToString
                        If Container.Reader.IsDBNull(5) = False Then Eintrag.ASP = Container.Reader.Item("ASP").ToString
                        If Container.Reader.IsDBNull(6) = False Then Eintrag.Adresse = Container.Reader.Item("Adresse").ToString
                        If Container.Reader.IsDBNull(7) = False Then Eintrag.Anrede = Container.Reader.Item("Anrede").ToString
                        ' Item returns Object; Visual Basic converts it to the Int32 field
                        ' implicitly and throws if the value cannot be converted.
                        If Container.Reader.IsDBNull(8) = False Then Eintrag.Kundenart = Container.Reader.Item("Kundenart")
                        If Container.Reader.IsDBNull(9) = False Then Eintrag.Telefon = Container.Reader.Item("Telefon").ToString
                        If Container.Reader.IsDBNull(10) = False Then Eintrag.Telefax = Container.Reader.Item("Telefax").ToString
                        If Container.Reader.IsDBNull(11) = False Then Eintrag.EMail = Container.Reader.Item("EMail").ToString
                        If Container.Reader.IsDBNull(12) = False Then Eintrag.MwSt = Container.Reader.Item("MwSt").ToString
                        If Container.Reader.IsDBNull(13) = False Then Eintrag.Abgeschlossen = Container.Reader.Item("Abgeschlossen")
                        If Container.Reader.IsDBNull(14) = False Then Eintrag.Geändert_Von = Container.Reader.Item("Geändert_Von").ToString
                        ' Date columns use GetDateTime instead of Item, so the reader has to
                        ' deliver a date value at this column.
                        If Container.Reader.IsDBNull(15) = False Then Eintrag.Geändert_Am = Container.Reader.GetDateTime("Geändert_Am")
                        If Container.Reader.IsDBNull(16) = False Then Eintrag.Angelegt_Von = Container.Reader.Item("Angelegt_Von").ToString
                        If Container.Reader.IsDBNull(17) = False Then Eintrag.Angelegt_Am = Container.Reader.GetDateTime("Angelegt_Am")
                        ' GültigBis is read as a date here, while GültigBis2 further down is read
                        ' as text.
                        If Container.Reader.IsDBNull(18) = False Then Eintrag.GültigBis = Container.Reader.GetDateTime("GültigBis")
                        If Container.Reader.IsDBNull(19) = False Then Eintrag.Angebot1 = Container.Reader.Item("Angebot1").ToString
                        If Container.Reader.IsDBNull(20) = False Then Eintrag.Angebot2 = Container.Reader.Item("Angebot2").ToString
                        If Container.Reader.IsDBNull(21) = False Then Eintrag.NettoEuro = Container.Reader.Item("NettoEuro").ToString
                        If Container.Reader.IsDBNull(22) = False Then Eintrag.BruttoEuro = Container.Reader.Item("BruttoEuro").ToString
                        If Container.Reader.IsDBNull(23) = False Then Eintrag.MwStEuro = Container.Reader.Item("MwStEuro").ToString
                        If Container.Reader.IsDBNull(24) = False Then Eintrag.dblNettoEuro = Container.Reader.Item("dblNettoEuro")
                        If Container.Reader.IsDBNull(25) = False Then Eintrag.dblBruttoEuro = Container.Reader.Item("dblBruttoEuro")
                        If Container.Reader.IsDBNull(26) = False Then Eintrag.dblMwStEuro = Container.Reader.Item("dblMwStEuro")
                        If Container.Reader.IsDBNull(27) = False Then Eintrag.Wertung = Container.Reader.Item("Wertung").ToString
                        If Container.Reader.IsDBNull(28) = False Then Eintrag.dblWertung = Container.Reader.Item("dblWertung")
                        If Container.Reader.IsDBNull(29) = False Then Eintrag.TelefaxAnwahlString = Container.Reader.Item("TelefaxAnwahlString").ToString
                        If Container.Reader.IsDBNull(30) = False Then Eintrag.Projektnummer = Container.Reader.Item("Projektnummer")
                        If Container.Reader.IsDBNull(31) = False Then Eintrag.Projekt = Container.Reader.Item("Projekt").ToString
                        If Container.Reader.IsDBNull(32) = False Then Eintrag.Mandant = Container.Reader.Item("Mandant").ToString
                        If Container.Reader.IsDBNull(33) = False Then Eintrag.DE_EN = Container.Reader.Item("DE_EN")
                        If Container.Reader.IsDBNull(34) = False Then Eintrag.AB1 = Container.Reader.Item("AB1").ToString
                        If Container.Reader.IsDBNull(35) = False Then Eintrag.AB2 = Container.Reader.Item("AB2").ToString
                        ' Read with ToString, unlike the date GültigBis read with GetDateTime.
                        If Container.Reader.IsDBNull(36) = False Then Eintrag.GültigBis2 = Container.Reader.Item("GültigBis2").ToString
                        If Container.Reader.IsDBNull(37) = False Then Eintrag.LK_Netto = Container.Reader.Item("LK_Netto")
                        If Container.Reader.IsDBNull(38) = False Then Eintrag.LK_Brutto = Container.Reader.Item("LK_Brutto")
                        If Container.Reader.IsDBNull(39) = False Then Eintrag.LK_Porto = Container.Reader.Item("LK_Porto")
                        If Container.Reader.IsDBNull(40) = False Then Eintrag.LK_MwSt = Container.Reader.Item("LK_MwSt")
                        If Container.Reader.IsDBNull(41) = False Then Eintrag.Kurs = Container.Reader.Item("Kurs")
                        If Container.Reader.IsDBNull(42) = False Then Eintrag.Währung = Container.Reader.Item("Währung").ToString
                        If Container.Reader.IsDBNull(43) = False Then Eintrag.Ue48 = Container.Reader.Item("Ue48")
                        If Container.Reader.IsDBNull(44) = False Then Eintrag.Ue49 = Container.Reader.Item("Ue49")
                        If Container.Reader.IsDBNull(45) = False Then Eintrag.Ue50 = Container.Reader.Item("Ue50")
                        If Container.Reader.IsDBNull(46) = False Then Eintrag.Lost = Container.Reader.Item("Lost")
                        If Container.Reader.IsDBNull(47) = False Then Eintrag.Sprache = Container.Reader.Item("Sprache").ToString
                        If Container.Reader.IsDBNull(48) = False Then Eintrag.DruckLogo = Container.Reader.Item("DruckLogo")
                        If Container.Reader.IsDBNull(49) = False Then Eintrag.WasDrucken = Container.Reader.Item("WasDrucken")
                        If Container.Reader.IsDBNull(50) = False Then Eintrag.DruckenMandant = Container.Reader.Item("DruckenMandant")
                        If Container.Reader.IsDBNull(51) = False Then Eintrag.ProjektBeschreibung = Container.Reader.Item("ProjektBeschreibung").ToString
                        ' The column is named User; it is read by that name like the others.
                        If Container.Reader.IsDBNull(52) = False Then Eintrag.User = Container.Reader.Item("User").ToString
                        If Container.Reader.IsDBNull(53) = False Then Eintrag.UserEMail = Container.Reader.Item("UserEMail").ToString
                        If Container.Reader.IsDBNull(54) = False Then Eintrag.UserZeichen = Container.Reader.Item("UserZeichen").ToString
                        If Container.Reader.IsDBNull(55) = False Then Eintrag.UserTelefon = Container.Reader.Item("UserTelefon").ToString
                        If Container.Reader.IsDBNull(56) = False Then Eintrag.UserTelefax = Container.Reader.Item("UserTelefax").ToString
                        If Container.Reader.IsDBNull(57) = False Then Eintrag.UserMobil = Container.Reader.Item("UserMobil").ToString
                        If Container.Reader.IsDBNull(58) = False Then Eintrag.UserTitel = Container.Reader.Item("UserTitel").ToString
                        If Container.Reader.IsDBNull(59) = False Then Eintrag.Lieferantennummer = Container.Reader.Item("Lieferantennummer").ToString
                        If Container.Reader.IsDBNull(60) = False Then Eintrag.Zahlungsbedingungen = Container.Reader.Item("Zahlungsbedingungen").ToString
                        If Container.Reader.IsDBNull(61) = False Then Eintrag.Lieferart = Container.Reader.Item("Lieferart").ToString
                        If Container.Reader.IsDBNull(62) = False Then Eintrag.Liefertermin = Container.Reader.Item("Liefertermin").ToString
                        If Container.Reader.IsDBNull(63) = False Then Eintrag.Sonstiges1 = Container.Reader.Item("Sonstiges1").ToString
                        If Container.Reader.IsDBNull(64) = False Then Eintrag.Sonstiges2 = Container.Reader.Item("Sonstiges2").ToString
                        If Container.Reader.IsDBNull(65) = False Then Eintrag.Sonstiges3 = Container.Reader.Item("Sonstiges3").ToString
                        If Container.Reader.IsDBNull(66) = False Then Eintrag.ProjektNr = Container.Reader.Item("ProjektNr").ToString
                        If Container.Reader.IsDBNull(67) = False Then Eintrag.Lieferbedingungen = Container.Reader.Item("Lieferbedingungen").ToString
                        If Container.Reader.IsDBNull(68) = False Then Eintrag.IhreAnfrage = Container.Reader.Item("IhreAnfrage").ToString
                        If Container.Reader.IsDBNull(69) = False Then Eintrag.MwSt1 = Container.Reader.Item("MwSt1")
                        If Container.Reader.IsDBNull(70) = False Then Eintrag.MwSt2 = Container.Reader.Item("MwSt2")
                        If Container.Reader.IsDBNull(71) = False Then Eintrag.Version = Container.Reader.Item("Version")
                        If Container.Reader.IsDBNull(72) = False Then Eintrag.VersionGeaendert = Container.Reader.Item("VersionGeaendert")
                        If Container.Reader.IsDBNull(73) = False Then Eintrag.AuftragNo = Container.Reader.Item("AuftragNo")
                        If Container.Reader.IsDBNull(74) = False Then Eintrag.Beschreibung = Container.Reader.Item("Beschreibung").ToString
                        If Container.Reader.IsDBNull(75) = False Then Eintrag.dblEK = Container.Reader.Item("dblEK")
                        If Container.Reader.IsDBNull(76) = False Then Eintrag.dblMarsche = Container.Reader.Item("dblMarsche")
                        If Container.Reader.IsDBNull(77) = False Then Eintrag.SonstigesJN01 = Container.Reader.Item("SonstigesJN01")
                        If Container.Reader.IsDBNull(78) = False Then Eintrag.SonstigesJN02 = Container.Reader.Item("SonstigesJN02")
                        If Container.Reader.IsDBNull(79) = False Then Eintrag.SonstigesJN03 = Container.Reader.Item("SonstigesJN03")
                        If Container.Reader.IsDBNull(80) = False Then Eintrag.SonstigesJN04 = Container.Reader.Item("SonstigesJN04")
                        If Container.Reader.IsDBNull(81) = False Then Eintrag.SonstigesJN05 = Container.Reader.Item("SonstigesJN05")
                        If Container.Reader.IsDBNull(82) = False Then Eintrag.SonstigesJN06 = Container.Reader.Item("SonstigesJN06")
                        If Container.Reader.IsDBNull(83) = False Then Eintrag.SonstigesJN07 = Container.Reader.Item("SonstigesJN07")
                        If Container.Reader.IsDBNull(84) = False Then Eintrag.SonstigesJN08 = Container.Reader.Item("SonstigesJN08")
                        If Container.Reader.IsDBNull(85) = False Then Eintrag.SonstigesJN09 = Container.Reader.Item("SonstigesJN09")
                        If Container.Reader.IsDBNull(86) = False Then Eintrag.SonstigesJN10 = Container.Reader.Item("SonstigesJN10")
                        If Container.Reader.IsDBNull(87) = False Then Eintrag.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                        If Container.Reader.IsDBNull(88) = False Then Eintrag.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                        If Container.Reader.IsDBNull(89) = False Then Eintrag.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                        If Container.Reader.IsDBNull(90) = False Then Eintrag.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                        If Container.Reader.IsDBNull(91) = False Then Eintrag.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                        If Container.Reader.IsDBNull(92) = False Then Eintrag.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                        If Container.Reader.IsDBNull(93) = False Then Eintrag.SonstigesText07 = Container.Reader.Item("SonstigesText07").ToString
                        If Container.Reader.IsDBNull(94) = False Then Eintrag.SonstigesText08 = Container.Reader.Item("SonstigesText08").ToString
                        If Container.Reader.IsDBNull(95) = False Then Eintrag.SonstigesText09 = Container.Reader.Item("SonstigesText09").ToString
                        If Container.Reader.IsDBNull(96) = False Then Eintrag.SonstigesText10 = Container.Reader.Item("SonstigesText10").ToString
                        If Container.Reader.IsDBNull(97) = False Then Eintrag.SonstigesMemo01 = Container.Reader.Item("SonstigesMemo01").ToString
                        If Container.Reader.IsDBNull(98) = False Then Eintrag.SonstigesMemo02 = Container.Reader.Item("SonstigesMemo02").ToString
                        If Container.Reader.IsDBNull(99) = False Then Eintrag.SonstigesMemo03 = Container.Reader.Item("SonstigesMemo03").ToString
                        If Container.Reader.IsDBNull(100) = False Then Eintrag.SonstigesMemo04 = Container.Reader.Item("SonstigesMemo04").ToString
                        If Container.Reader.IsDBNull(101) = False Then Eintrag.SonstigesMemo05 = Container.Reader.Item("SonstigesMemo05").ToString
                        If Container.Reader.IsDBNull(102) = False Then Eintrag.SonstigesMemo06 = Container.Reader.Item("SonstigesMemo06").ToString
                        If Container.Reader.IsDBNull(103) = False Then Eintrag.SonstigesMemo07 = Container.Reader.Item("SonstigesMemo07").ToString
                        If Container.Reader.IsDBNull(104) = False Then Eintrag.SonstigesMemo08 = Container.Reader.Item("SonstigesMemo08").ToString
                        If Container.Reader.IsDBNull(105) = False Then Eintrag.SonstigesMemo09 = Container.Reader.Item("SonstigesMemo09").ToString
                        If Container.Reader.IsDBNull(106) = False Then Eintrag.SonstigesMemo10 = Container.Reader.Item("SonstigesMemo10").ToString
                        If Container.Reader.IsDBNull(107) = False Then Eintrag.Porto = Container.Reader.Item("Porto").ToString
                        If Container.Reader.IsDBNull(108) = False Then Eintrag.IhreNachricht = Container.Reader.Item("IhreNachricht").ToString
                        If Container.Reader.IsDBNull(109) = False Then Eintrag.IhrZeichen = Container.Reader.Item("IhrZeichen").ToString
                        If Container.Reader.IsDBNull(110) = False Then Eintrag.Vertreter = Container.Reader.Item("Vertreter").ToString
                        If Container.Reader.IsDBNull(111) = False Then Eintrag.KommissionsNo = Container.Reader.Item("KommissionsNo").ToString
                        If Container.Reader.IsDBNull(112) = False Then Eintrag.Belegdatum = Container.Reader.Item("Belegdatum").ToString
                        If Container.Reader.IsDBNull(113) = False Then Eintrag.GesamtEuro = Container.Reader.Item("GesamtEuro").ToString
                        If Container.Reader.IsDBNull(114) = False Then Eintrag.LK_Gesamt = Container.Reader.Item("LK_Gesamt")
                        If Container.Reader.IsDBNull(115) = False Then Eintrag.GesamtProzent = Container.Reader.Item("GesamtProzent")
                        If Container.Reader.IsDBNull(116) = False Then Eintrag.Rabatt1 = Container.Reader.Item("Rabatt1")
                        If Container.Reader.IsDBNull(117) = False Then Eintrag.Rabatt2 = Container.Reader.Item("Rabatt2")
                        If Container.Reader.IsDBNull(118) = False Then Eintrag.Rabatt3 = Container.Reader.Item("Rabatt3")
                        If Container.Reader.IsDBNull(119) = False Then Eintrag.Rabatt4 = Container.Reader.Item("Rabatt4")
                        If Container.Reader.IsDBNull(120) = False Then Eintrag.ZahlungsbedingungLang = Container.Reader.Item("ZahlungsbedingungLang").ToString
                        If Container.Reader.IsDBNull(121) = False Then Eintrag.ASPNummer = Container.Reader.Item("ASPNummer")
                        If Container.Reader.IsDBNull(122) = False Then Eintrag.ZusatzBem = Container.Reader.Item("ZusatzBem").ToString
                        If Container.Reader.IsDBNull(123) = False Then Eintrag.UserAnrede = Container.Reader.Item("UserAnrede").ToString
                        If Container.Reader.IsDBNull(124) = False Then Eintrag.UserAbteilung = Container.Reader.Item("UserAbteilung").ToString
                        If Container.Reader.IsDBNull(125) = False Then Eintrag.WEBAngebotsNummer = Container.Reader.Item("WEBAngebotsNummer").ToString
                        If Container.Reader.IsDBNull(126) = False Then Eintrag.Vers_Name1 = Container.Reader.Item("Vers_Name1").ToString
                        If Container.Reader.IsDBNull(127) = False Then Eintrag.Vers_Name2 = Container.Reader.Item("Vers_Name2").ToString
                        If Container.Reader.IsDBNull(128) = False Then Eintrag.Vers_Name3 = Container.Reader.Item("Vers_Name3").ToString
                        If Container.Reader.IsDBNull(129) = False Then Eintrag.Vers_Strasse = Container.Reader.Item("Vers_Strasse").ToString
                        If Container.Reader.IsDBNull(130) = False Then Eintrag.Vers_PLZ = Container.Reader.Item("Vers_PLZ").ToString
                        If Container.Reader.IsDBNull(131) = False Then Eintrag.Vers_Ort = Container.Reader.Item("Vers_Ort").ToString
                        If Container.Reader.IsDBNull(132) = False Then Eintrag.Vers_Land = Container.Reader.Item("Vers_Land").ToString
                        If Container.Reader.IsDBNull(133) = False Then Eintrag.Vers_ASP = Container.Reader.Item("Vers_ASP").ToString
                        If Container.Reader.IsDBNull(134) = False Then Eintrag.Lieferanschrift = Container.Reader.Item("Lieferanschrift").ToString
                        ' TStamp is loaded here by position 135, although Update never writes it
                        ' back.
                        If Container.Reader.IsDBNull(135) = False Then Eintrag.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Container.Reader.IsDBNull(136) = False Then Eintrag.AbweichendeLiefAnsch = Container.Reader.Item("AbweichendeLiefAnsch")
                        If Container.Reader.IsDBNull(137) = False Then Eintrag.MwSt3 = Container.Reader.Item("MwSt3")
                        If Container.Reader.IsDBNull(138) = False Then Eintrag.RealisierungsDatum = Container.Reader.GetDateTime("RealisierungsDatum")
                        If Container.Reader.IsDBNull(139) = False Then Eintrag.dblChange = Container.Reader.Item("dblChange")
                        If Container.Reader.IsDBNull(140) = False Then Eintrag.Vertriebsinfo = Container.Reader.Item("Vertriebsinfo").ToString
                        If Container.Reader.IsDBNull(141) = False Then Eintrag.Vers_ALTATECNummer = Container.Reader.Item("Vers_ALTATECNummer").ToString
                        If Container.Reader.IsDBNull(142) = False Then Eintrag.Vers_Telefon = Container.Reader.Item("Vers_Telefon").ToString
                        If Container.Reader.IsDBNull(143) = False Then Eintrag.Vers_Telefax = Container.Reader.Item("Vers_Telefax").ToString
                        If Container.Reader.IsDBNull(144) = False Then Eintrag.AusschreibungsText1 = Container.Reader.Item("AusschreibungsText1").ToString
                        If Container.Reader.IsDBNull(145) = False Then Eintrag.AusschreibungsText2 = Container.Reader.Item("AusschreibungsText2").ToString
                        ' The last column read; a table with further columns after position 146
                        ' has them ignored by this load.
                        If Container.Reader.IsDBNull(146) = False Then Eintrag.AusschreibungsHinweis = Container.Reader.Item("AusschreibungsHinweis").ToString
                    Else
                        ' Felder came from the upper-cased sFelder with angebotkopf. removed,
                        ' split on commas; e.g. "angebotkopf.Nummer, kundematchcode" gives NUMMER
                        ' and " KUNDEMATCHCODE". Names with no Case are skipped, and a name listed
                        ' twice is simply read twice.
                        For Each aFeld In Felder
                            ' Trim removes the spaces left by the comma split; because the Case
                            ' labels are upper case, the earlier ToUpper makes the match ignore
                            ' the caller's casing.
                            Select Case aFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name in the result; if the
                                    ' result set has no such column the reader throws, so a name
                                    ' listed here must match a selected column.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) = False Then Eintrag.Nummer = Container.Reader.Item("Nummer")
                                Case "AUFTRAGSTEXTINTERN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AuftragstextIntern")) = False Then Eintrag.AuftragstextIntern = Container.Reader.Item("AuftragstextIntern").ToString
                                ' Both spellings read the result column named ALTATECNummer, so
                                ' the query has to return that column under exactly that name.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) = False Then Eintrag.ALTATECNummer = Container.Reader.Item("ALTATECNummer")
                                Case "KUNDEMATCHCODE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KundeMatchCode")) = False Then Eintrag.KundeMatchCode = Container.Reader.Item("KundeMatchCode").ToString
                                Case "FB1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("FB1")) = False Then Eintrag.FB1 = Container.Reader.Item("FB1").ToString
                                Case "ASP"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ASP")) = False Then Eintrag.ASP = Container.Reader.Item("ASP").ToString
                                Case "ADRESSE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Adresse")) = False Then Eintrag.Adresse = Container.Reader.Item("Adresse").ToString
                                Case "ANREDE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Anrede")) = False Then Eintrag.Anrede = Container.Reader.Item("Anrede").ToString
                                Case "KUNDENART"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kundenart")) = False Then Eintrag.Kundenart = Container.Reader.Item("Kundenart")
                                Case "TELEFON"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefon")) = False Then Eintrag.Telefon = Container.Reader.Item("Telefon").ToString
                                Case "TELEFAX"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Telefax")) = False Then Eintrag.Telefax = Container.Reader.Item("Telefax").ToString
                                Case "EMAIL"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EMail")) = False Then Eintrag.EMail = Container.Reader.Item("EMail").ToString
                                Case "MWST"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt")) = False Then Eintrag.MwSt = Container.Reader.Item("MwSt").ToString
                                Case "ABGESCHLOSSEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Abgeschlossen")) = False Then Eintrag.Abgeschlossen = Container.Reader.Item("Abgeschlossen")
                                ' ToUpper turns ä into Ä, so a list entry "geändert_von" reaches
                                ' this Case.
                                Case "GEÄNDERT_VON"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändert_Von")) = False Then Eintrag.Geändert_Von = Container.Reader.Item("Geändert_Von").ToString
                                Case "GEÄNDERT_AM"
                                    ' Date column read with GetDateTime, the same as in the full
                                    ' load.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Geändert_Am")) = False Then Eintrag.Geändert_Am = Container.Reader.GetDateTime("Geändert_Am")
                                Case "ANGELEGT_VON"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegt_Von")) = False Then Eintrag.Angelegt_Von = Container.Reader.Item("Angelegt_Von").ToString
                                Case "ANGELEGT_AM"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angelegt_Am")) = False Then Eintrag.Angelegt_Am = Container.Reader.GetDateTime("Angelegt_Am")
                                ' Ü comes from ToUpper of ü, so "gültigbis" in the field list
                                ' matches here.
                                Case "GÜLTIGBIS"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GültigBis")) = False Then Eintrag.GültigBis = Container.Reader.GetDateTime("GültigBis")
                                Case "ANGEBOT1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angebot1")) = False Then Eintrag.Angebot1 = Container.Reader.Item("Angebot1").ToString
                                Case "ANGEBOT2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Angebot2")) = False Then Eintrag.Angebot2 = Container.Reader.Item("Angebot2").ToString
                                Case "NETTOEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("NettoEuro")) = False Then Eintrag.NettoEuro = Container.Reader.Item("NettoEuro").ToString
                                Case "BRUTTOEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BruttoEuro")) = False Then Eintrag.BruttoEuro = Container.Reader.Item("BruttoEuro").ToString
                                Case "MWSTEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwStEuro")) = False Then Eintrag.MwStEuro = Container.Reader.Item("MwStEuro").ToString
                                Case "DBLNETTOEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblNettoEuro")) = False Then Eintrag.dblNettoEuro = Container.Reader.Item("dblNettoEuro")
                                Case "DBLBRUTTOEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblBruttoEuro")) = False Then Eintrag.dblBruttoEuro = Container.Reader.Item("dblBruttoEuro")
                                Case "DBLMWSTEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblMwStEuro")) = False Then Eintrag.dblMwStEuro = Container.Reader.Item("dblMwStEuro")
                                Case "WERTUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wertung")) = False Then Eintrag.Wertung = Container.Reader.Item("Wertung").ToString
                                Case "DBLWERTUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblWertung")) = False Then Eintrag.dblWertung = Container.Reader.Item("dblWertung")
                                Case "TELEFAXANWAHLSTRING"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TelefaxAnwahlString")) = False Then Eintrag.TelefaxAnwahlString = Container.Reader.Item("TelefaxAnwahlString").ToString
                                Case "PROJEKTNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Projektnummer")) = False Then Eintrag.Projektnummer = Container.Reader.Item("Projektnummer")
                                Case "PROJEKT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Projekt")) = False Then Eintrag.Projekt = Container.Reader.Item("Projekt").ToString
                                Case "MANDANT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Mandant")) = False Then Eintrag.Mandant = Container.Reader.Item("Mandant").ToString
                                Case "DE_EN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("DE_EN")) = False Then Eintrag.DE_EN = Container.Reader.Item("DE_EN")
                                Case "AB1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AB1")) = False Then Eintrag.AB1 = Container.Reader.Item("AB1").ToString
                                Case "AB2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AB2")) = False Then Eintrag.AB2 = Container.Reader.Item("AB2").ToString
                                ' The second date-like column is still read as text here, matching
                                ' its String field.
                                Case "GÜLTIGBIS2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GültigBis2")) = False Then Eintrag.GültigBis2 = Container.Reader.Item("GültigBis2").ToString
                                Case "LK_NETTO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_Netto")) = False Then Eintrag.LK_Netto = Container.Reader.Item("LK_Netto")
                                Case "LK_BRUTTO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_Brutto")) = False Then Eintrag.LK_Brutto = Container.Reader.Item("LK_Brutto")
                                Case "LK_PORTO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_Porto")) = False Then Eintrag.LK_Porto = Container.Reader.Item("LK_Porto")
                                Case "LK_MWST"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_MwSt")) = False Then Eintrag.LK_MwSt = Container.Reader.Item("LK_MwSt")
                                Case "KURS"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Kurs")) = False Then Eintrag.Kurs = Container.Reader.Item("Kurs")
                                Case "WÄHRUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Währung")) = False Then Eintrag.Währung = Container.Reader.Item("Währung").ToString
                                Case "UE48"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue48")) = False Then Eintrag.Ue48 = Container.Reader.Item("Ue48")
                                Case "UE49"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue49")) = False Then Eintrag.Ue49 = Container.Reader.Item("Ue49")
                                Case "UE50"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ue50")) = False Then Eintrag.Ue50 = Container.Reader.Item("Ue50")
                                Case "LOST"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lost")) = False Then Eintrag.Lost = Container.Reader.Item("Lost")
                                Case "SPRACHE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sprache")) = False Then Eintrag.Sprache = Container.Reader.Item("Sprache").ToString
                                Case "DRUCKLOGO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("DruckLogo")) = False Then Eintrag.DruckLogo = Container.Reader.Item("DruckLogo")
                                Case "WASDRUCKEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WasDrucken")) = False Then Eintrag.WasDrucken = Container.Reader.Item("WasDrucken")
                                Case "DRUCKENMANDANT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("DruckenMandant")) = False Then Eintrag.DruckenMandant = Container.Reader.Item("DruckenMandant")
                                Case "PROJEKTBESCHREIBUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ProjektBeschreibung")) = False Then Eintrag.ProjektBeschreibung = Container.Reader.Item("ProjektBeschreibung").ToString
                                ' A listed "user" matches here and reads the column User.
                                Case "USER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("User")) = False Then Eintrag.User = Container.Reader.Item("User").ToString
                                Case "USEREMAIL"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserEMail")) = False Then Eintrag.UserEMail = Container.Reader.Item("UserEMail").ToString
                                Case "USERZEICHEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserZeichen")) = False Then Eintrag.UserZeichen = Container.Reader.Item("UserZeichen").ToString
                                Case "USERTELEFON"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserTelefon")) = False Then Eintrag.UserTelefon = Container.Reader.Item("UserTelefon").ToString
                                Case "USERTELEFAX"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserTelefax")) = False Then Eintrag.UserTelefax = Container.Reader.Item("UserTelefax").ToString
                                Case "USERMOBIL"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserMobil")) = False Then Eintrag.UserMobil = Container.Reader.Item("UserMobil").ToString
                                Case "USERTITEL"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserTitel")) = False Then Eintrag.UserTitel = Container.Reader.Item("UserTitel").ToString
                                Case "LIEFERANTENNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferantennummer")) = False Then Eintrag.Lieferantennummer = Container.Reader.Item("Lieferantennummer").ToString
                                Case "ZAHLUNGSBEDINGUNGEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Zahlungsbedingungen")) = False Then Eintrag.Zahlungsbedingungen = Container.Reader.Item("Zahlungsbedingungen").ToString
                                Case "LIEFERART"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferart")) = False Then Eintrag.Lieferart = Container.Reader.Item("Lieferart").ToString
                                Case "LIEFERTERMIN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Liefertermin")) = False Then Eintrag.Liefertermin = Container.Reader.Item("Liefertermin").ToString
                                Case "SONSTIGES1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges1")) = False Then Eintrag.Sonstiges1 = Container.Reader.Item("Sonstiges1").ToString
                                Case "SONSTIGES2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges2")) = False Then Eintrag.Sonstiges2 = Container.Reader.Item("Sonstiges2").ToString
                                Case "SONSTIGES3"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Sonstiges3")) = False Then Eintrag.Sonstiges3 = Container.Reader.Item("Sonstiges3").ToString
                                Case "PROJEKTNR"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ProjektNr")) = False Then Eintrag.ProjektNr = Container.Reader.Item("ProjektNr").ToString
                                Case "LIEFERBEDINGUNGEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferbedingungen")) = False Then Eintrag.Lieferbedingungen = Container.Reader.Item("Lieferbedingungen").ToString
                                Case "IHREANFRAGE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("IhreAnfrage")) = False Then Eintrag.IhreAnfrage = Container.Reader.Item("IhreAnfrage").ToString
                                Case "MWST1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt1")) = False Then Eintrag.MwSt1 = Container.Reader.Item("MwSt1")
                                Case "MWST2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt2")) = False Then Eintrag.MwSt2 = Container.Reader.Item("MwSt2")
                                Case "VERSION"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Version")) = False Then Eintrag.Version = Container.Reader.Item("Version")
                                Case "VERSIONGEAENDERT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("VersionGeaendert")) = False Then Eintrag.VersionGeaendert = Container.Reader.Item("VersionGeaendert")
                                Case "AUFTRAGNO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AuftragNo")) = False Then Eintrag.AuftragNo = Container.Reader.Item("AuftragNo")
                                Case "BESCHREIBUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung")) = False Then Eintrag.Beschreibung = Container.Reader.Item("Beschreibung").ToString
                                Case "DBLEK"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblEK")) = False Then Eintrag.dblEK = Container.Reader.Item("dblEK")
                                Case "DBLMARSCHE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblMarsche")) = False Then Eintrag.dblMarsche = Container.Reader.Item("dblMarsche")
                                Case "SONSTIGESJN01"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN01")) = False Then Eintrag.SonstigesJN01 = Container.Reader.Item("SonstigesJN01")
                                Case "SONSTIGESJN02"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN02")) = False Then Eintrag.SonstigesJN02 = Container.Reader.Item("SonstigesJN02")
                                Case "SONSTIGESJN03"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN03")) = False Then Eintrag.SonstigesJN03 = Container.Reader.Item("SonstigesJN03")
                                Case "SONSTIGESJN04"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN04")) = False Then Eintrag.SonstigesJN04 = Container.Reader.Item("SonstigesJN04")
                                Case "SONSTIGESJN05"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN05")) = False Then Eintrag.SonstigesJN05 = Container.Reader.Item("SonstigesJN05")
                                Case "SONSTIGESJN06"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN06")) = False Then Eintrag.SonstigesJN06 = Container.Reader.Item("SonstigesJN06")
                                Case "SONSTIGESJN07"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN07")) = False Then Eintrag.SonstigesJN07 = Container.Reader.Item("SonstigesJN07")
                                Case "SONSTIGESJN08"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN08")) = False Then Eintrag.SonstigesJN08 = Container.Reader.Item("SonstigesJN08")
                                Case "SONSTIGESJN09"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN09")) = False Then Eintrag.SonstigesJN09 = Container.Reader.Item("SonstigesJN09")
                                Case "SONSTIGESJN10"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesJN10")) = False Then Eintrag.SonstigesJN10 = Container.Reader.Item("SonstigesJN10")
                                Case "SONSTIGESTEXT01"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText01")) = False Then Eintrag.SonstigesText01 = Container.Reader.Item("SonstigesText01").ToString
                                Case "SONSTIGESTEXT02"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText02")) = False Then Eintrag.SonstigesText02 = Container.Reader.Item("SonstigesText02").ToString
                                Case "SONSTIGESTEXT03"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText03")) = False Then Eintrag.SonstigesText03 = Container.Reader.Item("SonstigesText03").ToString
                                Case "SONSTIGESTEXT04"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText04")) = False Then Eintrag.SonstigesText04 = Container.Reader.Item("SonstigesText04").ToString
                                Case "SONSTIGESTEXT05"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText05")) = False Then Eintrag.SonstigesText05 = Container.Reader.Item("SonstigesText05").ToString
                                Case "SONSTIGESTEXT06"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText06")) = False Then Eintrag.SonstigesText06 = Container.Reader.Item("SonstigesText06").ToString
                                Case "SONSTIGESTEXT07"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText07")) = False Then Eintrag.SonstigesText07 = Container.Reader.Item("SonstigesText07").ToString
                                Case "SONSTIGESTEXT08"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText08")) = False Then Eintrag.SonstigesText08 = Container.Reader.Item("SonstigesText08").ToString
                                Case "SONSTIGESTEXT09"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText09")) = False Then Eintrag.SonstigesText09 = Container.Reader.Item("SonstigesText09").ToString
                                Case "SONSTIGESTEXT10"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesText10")) = False Then Eintrag.SonstigesText10 = Container.Reader.Item("SonstigesText10").ToString
                                Case "SONSTIGESMEMO01"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo01")) = False Then Eintrag.SonstigesMemo01 = Container.Reader.Item("SonstigesMemo01").ToString
                                Case "SONSTIGESMEMO02"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo02")) = False Then Eintrag.SonstigesMemo02 = Container.Reader.Item("SonstigesMemo02").ToString
                                Case "SONSTIGESMEMO03"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo03")) = False Then Eintrag.SonstigesMemo03 = Container.Reader.Item("SonstigesMemo03").ToString
                                Case "SONSTIGESMEMO04"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo04")) = False Then Eintrag.SonstigesMemo04 = Container.Reader.Item("SonstigesMemo04").ToString
                                Case "SONSTIGESMEMO05"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo05")) = False Then Eintrag.SonstigesMemo05 = Container.Reader.Item("SonstigesMemo05").ToString
                                Case "SONSTIGESMEMO06"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo06")) = False Then Eintrag.SonstigesMemo06 = Container.Reader.Item("SonstigesMemo06").ToString
                                Case "SONSTIGESMEMO07"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo07")) = False Then Eintrag.SonstigesMemo07 = Container.Reader.Item("SonstigesMemo07").ToString
                                Case "SONSTIGESMEMO08"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo08")) = False Then Eintrag.SonstigesMemo08 = Container.Reader.Item("SonstigesMemo08").ToString
                                Case "SONSTIGESMEMO09"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo09")) = False Then Eintrag.SonstigesMemo09 = Container.Reader.Item("SonstigesMemo09").ToString
                                Case "SONSTIGESMEMO10"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo10")) = False Then Eintrag.SonstigesMemo10 = Container.Reader.Item("SonstigesMemo10").ToString
                                Case "PORTO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Porto")) = False Then Eintrag.Porto = Container.Reader.Item("Porto").ToString
                                Case "IHRENACHRICHT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("IhreNachricht")) = False Then Eintrag.IhreNachricht = Container.Reader.Item("IhreNachricht").ToString
                                Case "IHRZEICHEN"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("IhrZeichen")) = False Then Eintrag.IhrZeichen = Container.Reader.Item("IhrZeichen").ToString
                                Case "VERTRETER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vertreter")) = False Then Eintrag.Vertreter = Container.Reader.Item("Vertreter").ToString
                                Case "KOMMISSIONSNO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("KommissionsNo")) = False Then Eintrag.KommissionsNo = Container.Reader.Item("KommissionsNo").ToString
                                Case "BELEGDATUM"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Belegdatum")) = False Then Eintrag.Belegdatum = Container.Reader.Item("Belegdatum").ToString
                                Case "GESAMTEURO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GesamtEuro")) = False Then Eintrag.GesamtEuro = Container.Reader.Item("GesamtEuro").ToString
                                Case "LK_GESAMT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("LK_Gesamt")) = False Then Eintrag.LK_Gesamt = Container.Reader.Item("LK_Gesamt")
                                Case "GESAMTPROZENT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GesamtProzent")) = False Then Eintrag.GesamtProzent = Container.Reader.Item("GesamtProzent")
                                Case "RABATT1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt1")) = False Then Eintrag.Rabatt1 = Container.Reader.Item("Rabatt1")
                                Case "RABATT2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt2")) = False Then Eintrag.Rabatt2 = Container.Reader.Item("Rabatt2")
                                Case "RABATT3"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt3")) = False Then Eintrag.Rabatt3 = Container.Reader.Item("Rabatt3")
                                Case "RABATT4"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Rabatt4")) = False Then Eintrag.Rabatt4 = Container.Reader.Item("Rabatt4")
                                Case "ZAHLUNGSBEDINGUNGLANG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZahlungsbedingungLang")) = False Then Eintrag.ZahlungsbedingungLang = Container.Reader.Item("ZahlungsbedingungLang").ToString
                                Case "ASPNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ASPNummer")) = False Then Eintrag.ASPNummer = Container.Reader.Item("ASPNummer")
                                Case "ZUSATZBEM"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ZusatzBem")) = False Then Eintrag.ZusatzBem = Container.Reader.Item("ZusatzBem").ToString
                                Case "USERANREDE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserAnrede")) = False Then Eintrag.UserAnrede = Container.Reader.Item("UserAnrede").ToString
                                Case "USERABTEILUNG"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("UserAbteilung")) = False Then Eintrag.UserAbteilung = Container.Reader.Item("UserAbteilung").ToString
                                Case "WEBANGEBOTSNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WEBAngebotsNummer")) = False Then Eintrag.WEBAngebotsNummer = Container.Reader.Item("WEBAngebotsNummer").ToString
                                Case "VERS_NAME1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Name1")) = False Then Eintrag.Vers_Name1 = Container.Reader.Item("Vers_Name1").ToString
                                Case "VERS_NAME2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Name2")) = False Then Eintrag.Vers_Name2 = Container.Reader.Item("Vers_Name2").ToString
                                Case "VERS_NAME3"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Name3")) = False Then Eintrag.Vers_Name3 = Container.Reader.Item("Vers_Name3").ToString
                                Case "VERS_STRASSE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Strasse")) = False Then Eintrag.Vers_Strasse = Container.Reader.Item("Vers_Strasse").ToString
                                Case "VERS_PLZ"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_PLZ")) = False Then Eintrag.Vers_PLZ = Container.Reader.Item("Vers_PLZ").ToString
                                Case "VERS_ORT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Ort")) = False Then Eintrag.Vers_Ort = Container.Reader.Item("Vers_Ort").ToString
                                Case "VERS_LAND"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Land")) = False Then Eintrag.Vers_Land = Container.Reader.Item("Vers_Land").ToString
                                Case "VERS_ASP"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_ASP")) = False Then Eintrag.Vers_ASP = Container.Reader.Item("Vers_ASP").ToString
                                Case "LIEFERANSCHRIFT"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Lieferanschrift")) = False Then Eintrag.Lieferanschrift = Container.Reader.Item("Lieferanschrift").ToString
                                Case "TSTAMP"
                                    ' Loading TStamp by name works like the full load; writing it
                                    ' is not part of Update.
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) = False Then Eintrag.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "ABWEICHENDELIEFANSCH"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AbweichendeLiefAnsch")) = False Then Eintrag.AbweichendeLiefAnsch = Container.Reader.Item("AbweichendeLiefAnsch")
                                Case "MWST3"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("MwSt3")) = False Then Eintrag.MwSt3 = Container.Reader.Item("MwSt3")
                                Case "REALISIERUNGSDATUM"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RealisierungsDatum")) = False Then Eintrag.RealisierungsDatum = Container.Reader.GetDateTime("RealisierungsDatum")
                                Case "DBLCHANGE"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblChange")) = False Then Eintrag.dblChange = Container.Reader.Item("dblChange")
                                Case "VERTRIEBSINFO"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vertriebsinfo")) = False Then Eintrag.Vertriebsinfo = Container.Reader.Item("Vertriebsinfo").ToString
                                ' Both spellings read the result column named Vers_ALTATECNummer
                                ' into the String field.
                                Case "VERS_EMISNUMMER", "VERS_ALTATECNUMMER"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_ALTATECNummer")) = False Then Eintrag.Vers_ALTATECNummer = Container.Reader.Item("Vers_ALTATECNummer").ToString
                                Case "VERS_TELEFON"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Telefon")) = False Then Eintrag.Vers_Telefon = Container.Reader.Item("Vers_Telefon").ToString
                                Case "VERS_TELEFAX"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vers_Telefax")) = False Then Eintrag.Vers_Telefax = Container.Reader.Item("Vers_Telefax").ToString
                                Case "AUSSCHREIBUNGSTEXT1"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AusschreibungsText1")) = False Then Eintrag.AusschreibungsText1 = Container.Reader.Item("AusschreibungsText1").ToString
                                Case "AUSSCHREIBUNGSTEXT2"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AusschreibungsText2")) = False Then Eintrag.AusschreibungsText2 = Container.Reader.Item("AusschreibungsText2").ToString
                                Case "AUSSCHREIBUNGSHINWEIS"
                                    If Container.Reader.IsDBNull(Container.Reader.GetOrdinal("AusschreibungsHinweis")) = False Then Eintrag.AusschreibungsHinweis = Container.Reader.Item("AusschreibungsHinweis").ToString
                            End Select
                        Next
                    End If

                    ' Each entry carries the database it came from; Update and Delete still take
                    ' their database as a parameter.
                    Eintrag.Database = Datenbank

                    ' Entries are added in the order the reader returns them, and the collection
                    ' is handed to the caller only after the Using block has disposed the
                    ' container.
                    erstellteListe.Add(Eintrag)

                    '-----------------------------------------------
                    '-----------------------------------------------
                    '-----------------------------------------------
                End While
            End If
        End Using

        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------
        Return erstellteListe
        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------
    End Function

    ''' <summary>
    ''' Maskiert einen Textwert für die Verwendung in einem SQL-Befehl.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' A Nothing value is returned unchanged; when it is then concatenated between quotes,
        ' Visual Basic treats it as an empty string, so the SQL gets ''.
        If Wert Is Nothing Then Return Wert
        ' MySqlHelper.EscapeString puts a backslash before quote and backslash characters, e.g.
        ' Zoll's becomes Zoll\'s, so the value can sit inside the single quotes built by Update.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Wenn das Objekt nicht vorhanden ist, wird es angelegt. Sonst wird es nur geändert.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Ob das Objekt in der Datenbank angelegt werden soll.</param>
    ''' <param name="Datenbank">Die Datenbank, wo der Datensatz geändert oder angelegt werden soll.</param>
    ''' <returns>True, wenn es erfolgreich ist. False, wenn nicht.</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The check uses the current Nummer, which is still -1 for an unsaved object. The method's
        ' result comes from Convert.ToBoolean on the ExecuteNonQuery result, which yields True
        ' exactly when a numeric result is non-zero.
        Dim angebotkopfExists As Boolean = altatec.Database.MySql.existsRecord("angebotkopf", "Nummer", Me.Nummer, Datenbank)

        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------
        Dim sSQL As String = String.Empty
        ' Three cases: the row exists, giving UPDATE; the row is missing and AnlegenWennNeu is
        ' True, giving INSERT; the row is missing and AnlegenWennNeu is False, giving an UPDATE
        ' whose WHERE matches the missing Nummer.
        If angebotkopfExists = False And AnlegenWennNeu = True Then

            ' Only -1 triggers a counter value; a positive Nummer that is not yet in the table is
            ' inserted as given.
            If Me.Nummer = -1 Then
                ' If returns Datenbank unless it is Nothing, and only then a new Database
                ' instance; the counter ID goes through the property, so the change notification
                ' fires.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("angebotkopf")
            End If

            ' Column list and value list run in the same order and have to stay aligned: text
            ' through SqlText in quotes, integers directly, Doubles through SqlZahl, dates through
            ' SqlDatum in quotes. E.g. Nummer 1042 and KundeMatchCode Bau'X give VALUES (1042,
            ' ..., 'Bau\'X', ...). TStamp appears in neither list.
            sSQL = "INSERT INTO angebotkopf(Nummer, AuftragstextIntern, ALTATECNummer, KundeMatchCode, FB1, ASP, Adresse, Anrede, Kundenart, Telefon, Telefax, EMail, MwSt, Abgeschlossen, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, GültigBis, Angebot1, Angebot2, NettoEuro, BruttoEuro, MwStEuro, dblNettoEuro, dblBruttoEuro, dblMwStEuro, Wertung, dblWertung, TelefaxAnwahlString, Projektnummer, Projekt, Mandant, DE_EN, AB1, AB2, GültigBis2, LK_Netto, LK_Brutto, LK_Porto, LK_MwSt, Kurs, Währung, Ue48, Ue49, Ue50, Lost, Sprache, DruckLogo, WasDrucken, DruckenMandant, ProjektBeschreibung, User, UserEMail, UserZeichen, UserTelefon, UserTelefax, UserMobil, UserTitel, Lieferantennummer, Zahlungsbedingungen, Lieferart, Liefertermin, Sonstiges1, Sonstiges2, Sonstiges3, ProjektNr, Lieferbedingungen, IhreAnfrage, MwSt1, MwSt2, Version, VersionGeaendert, AuftragNo, Beschreibung, dblEK, dblMarsche, SonstigesJN01, SonstigesJN02, SonstigesJN03, SonstigesJN04, SonstigesJN05, SonstigesJN06, SonstigesJN07, SonstigesJN08, SonstigesJN09, SonstigesJN10, SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, Porto, IhreNachricht, IhrZeichen, Vertreter, KommissionsNo, Belegdatum, GesamtEuro, LK_Gesamt, GesamtProzent, Rabatt1, Rabatt2, Rabatt3, Rabatt4, ZahlungsbedingungLang, ASPNummer, ZusatzBem, UserAnrede, UserAbteilung, WEBAngebotsNummer, Vers_Name1, Vers_Name2, Vers_Name3, Vers_Strasse, Vers_PLZ, Vers_Ort, Vers_Land, Vers_ASP, Lieferanschrift, AbweichendeLiefAnsch, MwSt3, RealisierungsDatum, dblChange, Vertriebsinfo, Vers_ALTATECNummer, Vers_Telefon, Vers_Telefax, AusschreibungsText1, AusschreibungsText2, AusschreibungsHinweis) VALUES (" & Nummer & ", '" & SqlText(AuftragstextIntern) & "', " & ALTATECNummer & ", '" & SqlText(KundeMatchCode) & "', '" & SqlText(FB1) & "', '" & SqlText(ASP) & "', '" & SqlText(Adresse) & "', '" & SqlText(Anrede) & "', " & Kundenart & ", '" & SqlText(Telefon) & "', '" & SqlText(Telefax) & "', '" & SqlText(EMail) & "', '" & SqlText(MwSt) & "', " & Abgeschlossen & ", '" & SqlText(Geändert_Von) & "', '" & SqlDatum(Geändert_Am) & "', '" & SqlText(Angelegt_Von) & "', '" & SqlDatum(Angelegt_Am) & "', '" & SqlDatum(GültigBis) & "', '" & SqlText(Angebot1) & "', '" & SqlText(Angebot2) & "', '" & SqlText(NettoEuro) & "', '" & SqlText(BruttoEuro) & "', '" & SqlText(MwStEuro) & "', " & SqlZahl(dblNettoEuro) & ", " & SqlZahl(dblBruttoEuro) & ", " & SqlZahl(dblMwStEuro) & ", '" & SqlText(Wertung) & "', " & SqlZahl(dblWertung) & ", '" & SqlText(TelefaxAnwahlString) & "', " & SqlZahl(Projektnummer) & ", '" & SqlText(Projekt) & "', '" & SqlText(Mandant) & "', " & DE_EN & ", '" & SqlText(AB1) & "', '" & SqlText(AB2) & "', '" & SqlText(GültigBis2) & "', " & SqlZahl(LK_Netto) & ", " & SqlZahl(LK_Brutto) & ", " & SqlZahl(LK_Porto) & ", " & SqlZahl(LK_MwSt) & ", " & SqlZahl(Kurs) & ", '" & SqlText(Währung) & "', " & Ue48 & ", " & Ue49 & ", " & Ue50 & ", " & Lost & ", '" & SqlText(Sprache) & "', " & DruckLogo & ", " & WasDrucken & ", " & DruckenMandant & ", '" & SqlText(ProjektBeschreibung) & "', '" & SqlText(User) & "', '" & SqlText(UserEMail) & "', '" & SqlText(UserZeichen) & "', '" & SqlText(UserTelefon) & "', '" & SqlText(UserTelefax) & "', '" & SqlText(UserMobil) & "', '" & SqlText(UserTitel) & "', '" & SqlText(Lieferantennummer) & "', '" & SqlText(Zahlungsbedingungen) & "', '" & SqlText(Lieferart) & "', '" & SqlText(Liefertermin) & "', '" & SqlText(Sonstiges1) & "', '" & SqlText(Sonstiges2) & "', '" & SqlText(Sonstiges3) & "', '" & SqlText(ProjektNr) & "', '" & SqlText(Lieferbedingungen) & "', '" & SqlText(IhreAnfrage) & "', " & SqlZahl(MwSt1) & ", " & SqlZahl(MwSt2) & ", " & SqlZahl(Version) & ", " & SqlZahl(VersionGeaendert) & ", " & AuftragNo & ", '" & SqlText(Beschreibung) & "', " & SqlZahl(dblEK) & ", " & SqlZahl(dblMarsche) & ", " & SonstigesJN01 & ", " & SonstigesJN02 & ", " & SonstigesJN03 & ", " & SonstigesJN04 & ", " & SonstigesJN05 & ", " & SonstigesJN06 & ", " & SonstigesJN07 & ", " & SonstigesJN08 & ", " & SonstigesJN09 & ", " & SonstigesJN10 & ", '" & SqlText(SonstigesText01) & "', '" & SqlText(SonstigesText02) & "', '" & SqlText(SonstigesText03) & "', '" & SqlText(SonstigesText04) & "', '" & SqlText(SonstigesText05) & "', '" & SqlText(SonstigesText06) & "', '" & SqlText(SonstigesText07) & "', '" & SqlText(SonstigesText08) & "', '" & SqlText(SonstigesText09) & "', '" & SqlText(SonstigesText10) & "', '" & SqlText(SonstigesMemo01) & "', '" & SqlText(SonstigesMemo02) & "', '" & SqlText(SonstigesMemo03) & "', '" & SqlText(SonstigesMemo04) & "', '" & SqlText(SonstigesMemo05) & "', '" & SqlText(SonstigesMemo06) & "', '" & SqlText(SonstigesMemo07) & "', '" & SqlText(SonstigesMemo08) & "', '" & SqlText(SonstigesMemo09) & "', '" & SqlText(SonstigesMemo10) & "', '" & SqlText(Porto) & "', '" & SqlText(IhreNachricht) & "', '" & SqlText(IhrZeichen) & "', '" & SqlText(Vertreter) & "', '" & SqlText(KommissionsNo) & "', '" & SqlText(Belegdatum) & "', '" & SqlText(GesamtEuro) & "', " & SqlZahl(LK_Gesamt) & ", " & SqlZahl(GesamtProzent) & ", " & SqlZahl(Rabatt1) & ", " & SqlZahl(Rabatt2) & ", " & SqlZahl(Rabatt3) & ", " & SqlZahl(Rabatt4) & ", '" & SqlText(ZahlungsbedingungLang) & "', " & ASPNummer & ", '" & SqlText(ZusatzBem) & "', '" & SqlText(UserAnrede) & "', '" & SqlText(UserAbteilung) & "', '" & SqlText(WEBAngebotsNummer) & "', '" & SqlText(Vers_Name1) & "', '" & SqlText(Vers_Name2) & "', '" & SqlText(Vers_Name3) & "', '" & SqlText(Vers_Strasse) & "', '" & SqlText(Vers_PLZ) & "', '" & SqlText(Vers_Ort) & "', '" & SqlText(Vers_Land) & "', '" & SqlText(Vers_ASP) & "', '" & SqlText(Lieferanschrift) & "', " & AbweichendeLiefAnsch & ", " & SqlZahl(MwSt3) & ", '" & SqlDatum(RealisierungsDatum) & "', " & SqlZahl(dblChange) & ", '" & SqlText(Vertriebsinfo) & "', '" & SqlText(Vers_ALTATECNummer) & "', '" & SqlText(Vers_Telefon) & "', '" & SqlText(Vers_Telefax) & "', '" & SqlText(AusschreibungsText1) & "', '" & SqlText(AusschreibungsText2) & "', '" & SqlText(AusschreibungsHinweis) & "');"

        Else
            ' Every column except TStamp is set, Nummer to its own value, and the row is chosen by
            ' WHERE Nummer. An entry loaded with only some fields therefore writes defaults (empty
            ' text, 0, DateTime.MinValue) into the columns it never read.
            sSQL = "UPDATE angebotkopf SET Nummer = " & Nummer & ", AuftragstextIntern = '" & SqlText(AuftragstextIntern) & "', ALTATECNummer = " & ALTATECNummer & ", KundeMatchCode = '" & SqlText(KundeMatchCode) & "', FB1 = '" & SqlText(FB1) & "', ASP = '" & SqlText(ASP) & "', Adresse = '" & SqlText(Adresse) & "', Anrede = '" & SqlText(Anrede) & "', Kundenart = " & Kundenart & ", Telefon = '" & SqlText(Telefon) & "', Telefax = '" & SqlText(Telefax) & "', EMail = '" & SqlText(EMail) & "', MwSt = '" & SqlText(MwSt) & "', Abgeschlossen = " & Abgeschlossen & ", Geändert_Von = '" & SqlText(Geändert_Von) & "', Geändert_Am = '" & SqlDatum(Geändert_Am) & "', Angelegt_Von = '" & SqlText(Angelegt_Von) & "', Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', GültigBis = '" & SqlDatum(GültigBis) & "', Angebot1 = '" & SqlText(Angebot1) & "', Angebot2 = '" & SqlText(Angebot2) & "', NettoEuro = '" & SqlText(NettoEuro) & "', BruttoEuro = '" & SqlText(BruttoEuro) & "', MwStEuro = '" & SqlText(MwStEuro) & "', dblNettoEuro = " & SqlZahl(dblNettoEuro) & ", dblBruttoEuro = " & SqlZahl(dblBruttoEuro) & ", dblMwStEuro = " & SqlZahl(dblMwStEuro) & ", Wertung = '" & SqlText(Wertung) & "', dblWertung = " & SqlZahl(dblWertung) & ", TelefaxAnwahlString = '" & SqlText(TelefaxAnwahlString) & "', Projektnummer = " & SqlZahl(Projektnummer) & ", Projekt = '" & SqlText(Projekt) & "', Mandant = '" & SqlText(Mandant) & "', DE_EN = " & DE_EN & ", AB1 = '" & SqlText(AB1) & "', AB2 = '" & SqlText(AB2) & "', GültigBis2 = '" & SqlText(GültigBis2) & "', LK_Netto = " & SqlZahl(LK_Netto) & ", LK_Brutto = " & SqlZahl(LK_Brutto) & ", LK_Porto = " & SqlZahl(LK_Porto) & ", LK_MwSt = " & SqlZahl(LK_MwSt) & ", Kurs = " & SqlZahl(Kurs) & ", Währung = '" & SqlText(Währung) & "', Ue48 = " & Ue48 & ", Ue49 = " & Ue49 & ", Ue50 = " & Ue50 & ", Lost = " & Lost & ", Sprache = '" & SqlText(Sprache) & "', DruckLogo = " & DruckLogo & ", WasDrucken = " & WasDrucken & ", DruckenMandant = " & DruckenMandant & ", ProjektBeschreibung = '" & SqlText(ProjektBeschreibung) & "', User = '" & SqlText(User) & "', UserEMail = '" & SqlText(UserEMail) & "', UserZeichen = '" & SqlText(UserZeichen) & "', UserTelefon = '" & SqlText(UserTelefon) & "', UserTelefax = '" & SqlText(UserTelefax) & "', UserMobil = '" & SqlText(UserMobil) & "', UserTitel = '" & SqlText(UserTitel) & "', Lieferantennummer = '" & SqlText(Lieferantennummer) & "', Zahlungsbedingungen = '" & SqlText(Zahlungsbedingungen) & "', Lieferart = '" & SqlText(Lieferart) & "', Liefertermin = '" & SqlText(Liefertermin) & "', Sonstiges1 = '" & SqlText(Sonstiges1) & "', Sonstiges2 = '" & SqlText(Sonstiges2) & "', Sonstiges3 = '" & SqlText(Sonstiges3) & "', ProjektNr = '" & SqlText(ProjektNr) & "', Lieferbedingungen = '" & SqlText(Lieferbedingungen) & "', IhreAnfrage = '" & SqlText(IhreAnfrage) & "', MwSt1 = " & SqlZahl(MwSt1) & ", MwSt2 = " & SqlZahl(MwSt2) & ", Version = " & SqlZahl(Version) & ", VersionGeaendert = " & SqlZahl(VersionGeaendert) & ", AuftragNo = " & AuftragNo & ", Beschreibung = '" & SqlText(Beschreibung) & "', dblEK = " & SqlZahl(dblEK) & ", dblMarsche = " & SqlZahl(dblMarsche) & ", SonstigesJN01 = " & SonstigesJN01 & ", SonstigesJN02 = " & SonstigesJN02 & ", SonstigesJN03 = " & SonstigesJN03 & ", SonstigesJN04 = " & SonstigesJN04 & ", SonstigesJN05 = " & SonstigesJN05 & ", SonstigesJN06 = " & SonstigesJN06 & ", SonstigesJN07 = " & SonstigesJN07 & ", SonstigesJN08 = " & SonstigesJN08 & ", SonstigesJN09 = " & SonstigesJN09 & ", SonstigesJN10 = " & SonstigesJN10 & ", SonstigesText01 = '" & SqlText(SonstigesText01) & "', SonstigesText02 = '" & SqlText(SonstigesText02) & "', SonstigesText03 = '" & SqlText(SonstigesText03) & "', SonstigesText04 = '" & SqlText(SonstigesText04) & "', SonstigesText05 = '" & SqlText(SonstigesText05) & "', SonstigesText06 = '" & SqlText(SonstigesText06) & "', SonstigesText07 = '" & SqlText(SonstigesText07) & "', SonstigesText08 = '" & SqlText(SonstigesText08) & "', SonstigesText09 = '" & SqlText(SonstigesText09) & "', SonstigesText10 = '" & SqlText(SonstigesText10) & "', SonstigesMemo01 = '" & SqlText(SonstigesMemo01) & "', SonstigesMemo02 = '" & SqlText(SonstigesMemo02) & "', SonstigesMemo03 = '" & SqlText(SonstigesMemo03) & "', SonstigesMemo04 = '" & SqlText(SonstigesMemo04) & "', SonstigesMemo05 = '" & SqlText(SonstigesMemo05) & "', SonstigesMemo06 = '" & SqlText(SonstigesMemo06) & "', SonstigesMemo07 = '" & SqlText(SonstigesMemo07) & "', SonstigesMemo08 = '" & SqlText(SonstigesMemo08) & "', SonstigesMemo09 = '" & SqlText(SonstigesMemo09) & "', SonstigesMemo10 = '" & SqlText(SonstigesMemo10) & "', Porto = '" & SqlText(Porto) & "', IhreNachricht = '" & SqlText(IhreNachricht) & "', IhrZeichen = '" & SqlText(IhrZeichen) & "', Vertreter = '" & SqlText(Vertreter) & "', KommissionsNo = '" & SqlText(KommissionsNo) & "', Belegdatum = '" & SqlText(Belegdatum) & "', GesamtEuro = '" & SqlText(GesamtEuro) & "', LK_Gesamt = " & SqlZahl(LK_Gesamt) & ", GesamtProzent = " & SqlZahl(GesamtProzent) & ", Rabatt1 = " & SqlZahl(Rabatt1) & ", Rabatt2 = " & SqlZahl(Rabatt2) & ", Rabatt3 = " & SqlZahl(Rabatt3) & ", Rabatt4 = " & SqlZahl(Rabatt4) & ", ZahlungsbedingungLang = '" & SqlText(ZahlungsbedingungLang) & "', ASPNummer = " & ASPNummer & ", ZusatzBem = '" & SqlText(ZusatzBem) & "', UserAnrede = '" & SqlText(UserAnrede) & "', UserAbteilung = '" & SqlText(UserAbteilung) & "', WEBAngebotsNummer = '" & SqlText(WEBAngebotsNummer) & "', Vers_Name1 = '" & SqlText(Vers_Name1) & "', Vers_Name2 = '" & SqlText(Vers_Name2) & "', Vers_Name3 = '" & SqlText(Vers_Name3) & "', Vers_Strasse = '" & SqlText(Vers_Strasse) & "', Vers_PLZ = '" & SqlText(Vers_PLZ) & "', Vers_Ort = '" & SqlText(Vers_Ort) & "', Vers_Land = '" & SqlText(Vers_Land) & "', Vers_ASP = '" & SqlText(Vers_ASP) & "', Lieferanschrift = '" & SqlText(Lieferanschrift) & "', AbweichendeLiefAnsch = " & AbweichendeLiefAnsch & ", MwSt3 = " & SqlZahl(MwSt3) & ", RealisierungsDatum = '" & SqlDatum(RealisierungsDatum) & "', dblChange = " & SqlZahl(dblChange) & ", Vertriebsinfo = '" & SqlText(Vertriebsinfo) & "', Vers_ALTATECNummer = '" & SqlText(Vers_ALTATECNummer) & "', Vers_Telefon = '" & SqlText(Vers_Telefon) & "', Vers_Telefax = '" & SqlText(Vers_Telefax) & "', AusschreibungsText1 = '" & SqlText(AusschreibungsText1) & "', AusschreibungsText2 = '" & SqlText(AusschreibungsText2) & "', AusschreibungsHinweis = '" & SqlText(AusschreibungsHinweis) & "' WHERE Nummer = " & Nummer & ";"
        End If

        '-----------------------------------------------
        '-----------------------------------------------
        '-----------------------------------------------
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht das Objekt.
    ''' </summary>
    ''' <returns>Ob erfolgreich oder nicht.</returns>
    ''' <remarks>Das Objekt muss initialisert sein.</remarks>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes rows whose Nummer equals this object's key; for an unsaved object that key is
        ' -1. The Boolean comes from Convert.ToBoolean on the ExecuteNonQuery result, as in
        ' Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM angebotkopf WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

    #End Region


End Class
