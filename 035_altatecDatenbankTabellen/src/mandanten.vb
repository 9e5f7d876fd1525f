Partial Public Class mandanten


    '! <summary>
    '! property for Nummer
    '! </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Key of the row. Getmandanten reads it from ordinal 0 on a full query, Update tests existence
    ''' and builds its WHERE clause from it, and Delete removes the row by it. The initializer -1
    ''' marks an entity without a number. Update replaces it through ZählerID only on the insert
    ''' path, so an UPDATE sent while it is still -1 targets a row stored under -1.
    ''' </summary>
    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Int64)
            _Nummer = Value
            ' Every setter in this class raises its notification unconditionally, even when the
            ' new value equals the old one. So when Update assigns a fresh number, bound views are
            ' told as well.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    '! <summary>
    '! property for MandantenNummer
    '! </summary>
    Private _MandantenNummer As String
    ''' <summary>
    ''' A string, unlike the Int64 Nummer key. It is filled from ordinal 1 on a full read, and
    ''' Update writes it escaped and in single quotes. As a result, Nothing ends up stored as an
    ''' empty string, not NULL.
    ''' </summary>
    Public Property MandantenNummer As String
        Get
            Return _MandantenNummer
        End Get
        Set(ByVal Value As String)
            _MandantenNummer = Value
            NotifyPropertyChanged("MandantenNummer")
        End Set
    End Property

    '! <summary>
    '! property for Mandanten
    '! </summary>
    Private _Mandanten As String
    ''' <summary>
    ''' Shares its name with the class and the table, so a field list entry MANDANTEN without a dot
    ''' survives the prefix removal in Getmandanten and still selects this column, as does
    ''' MANDANTEN.MANDANTEN. It sits at ordinal 2 on a full read.
    ''' </summary>
    Public Property Mandanten As String
        Get
            Return _Mandanten
        End Get
        Set(ByVal Value As String)
            _Mandanten = Value
            NotifyPropertyChanged("Mandanten")
        End Set
    End Property

    '! <summary>
    '! property for EasyLogMandant
    '! </summary>
    Private _EasyLogMandant As String
    ''' <summary>
    ''' Ordinal 3 on a full read. Like every string property here, it stays Nothing when the column
    ''' is NULL or was not requested, because the reader assigns it only when a value is present.
    ''' </summary>
    Public Property EasyLogMandant As String
        Get
            Return _EasyLogMandant
        End Get
        Set(ByVal Value As String)
            _EasyLogMandant = Value
            NotifyPropertyChanged("EasyLogMandant")
        End Set
    End Property

    '! <summary>
    '! property for EasyTeilnahme
    '! </summary>
    Private _EasyTeilnahme As String
    ''' <summary>
    ''' Ordinal 4. It is held and written as text, so Update quotes it even when its content is made
    ''' of digits.
    ''' </summary>
    Public Property EasyTeilnahme As String
        Get
            Return _EasyTeilnahme
        End Get
        Set(ByVal Value As String)
            _EasyTeilnahme = Value
            NotifyPropertyChanged("EasyTeilnahme")
        End Set
    End Property

    '! <summary>
    '! property for EasyKostenstelle
    '! </summary>
    Private _EasyKostenstelle As String
    ''' <summary>
    ''' Ordinal 5 on a full read, written by Update as an escaped, quoted string.
    ''' </summary>
    Public Property EasyKostenstelle As String
        Get
            Return _EasyKostenstelle
        End Get
        Set(ByVal Value As String)
            _EasyKostenstelle = Value
            NotifyPropertyChanged("EasyKostenstelle")
        End Set
    End Property

    '! <summary>
    '! property for EasyAbsender
    '! </summary>
    Private _EasyAbsender As String
    ''' <summary>
    ''' Ordinal 6, the last of the Easy group. In a field-list read it is matched by the upper-case
    ''' name EASYABSENDER, so the caller may spell it in any case.
    ''' </summary>
    Public Property EasyAbsender As String
        Get
            Return _EasyAbsender
        End Get
        Set(ByVal Value As String)
            _EasyAbsender = Value
            NotifyPropertyChanged("EasyAbsender")
        End Set
    End Property

    '! <summary>
    '! property for AusblendenJN
    '! </summary>
    Private _AusblendenJN As Int32
    ''' <summary>
    ''' Int32 read from ordinal 7 through an implicit conversion of the reader's value, so a stored
    ''' value outside the Int32 range throws during the read. Update appends it unquoted as a bare
    ''' number. An entity that never read this column holds 0, and Update stores that 0.
    ''' </summary>
    Public Property AusblendenJN As Int32
        Get
            Return _AusblendenJN
        End Get
        Set(ByVal Value As Int32)
            _AusblendenJN = Value
            NotifyPropertyChanged("AusblendenJN")
        End Set
    End Property

    '! <summary>
    '! property for TStamp
    '! </summary>
    Private _TStamp As DateTime
    ''' <summary>
    ''' Read from ordinal 8 with GetDateTime, where the other columns go through the indexer. Update
    ''' lists this column in neither statement, so changes made here are not written back. Without a
    ''' read it holds DateTime's default of midnight, 1 January of year 1.
    ''' </summary>
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    '! <summary>
    '! property for DruckVorlage
    '! </summary>
    Private _DruckVorlage As String
    ''' <summary>
    ''' Ordinals 9 to 11 hold DruckVorlage, DruckVorlageFax and DruckVorlageEmail, in that order.
    ''' All three are written as escaped, quoted strings.
    ''' </summary>
    Public Property DruckVorlage As String
        Get
            Return _DruckVorlage
        End Get
        Set(ByVal Value As String)
            _DruckVorlage = Value
            NotifyPropertyChanged("DruckVorlage")
        End Set
    End Property

    '! <summary>
    '! property for DruckVorlageFax
    '! </summary>
    Private _DruckVorlageFax As String
    ''' <summary>
    ''' Ordinal 10. In a field-list read it is matched by DRUCKVORLAGEFAX as a whole trimmed entry,
    ''' so it is never confused with DRUCKVORLAGE.
    ''' </summary>
    Public Property DruckVorlageFax As String
        Get
            Return _DruckVorlageFax
        End Get
        Set(ByVal Value As String)
            _DruckVorlageFax = Value
            NotifyPropertyChanged("DruckVorlageFax")
        End Set
    End Property

    '! <summary>
    '! property for DruckVorlageEmail
    '! </summary>
    Private _DruckVorlageEmail As String
    ''' <summary>
    ''' Ordinal 11. The property is named DruckVorlageEmail while the separate address column is
    ''' EMail; the two are distinct cases in the field-list Select Case.
    ''' </summary>
    Public Property DruckVorlageEmail As String
        Get
            Return _DruckVorlageEmail
        End Get
        Set(ByVal Value As String)
            _DruckVorlageEmail = Value
            NotifyPropertyChanged("DruckVorlageEmail")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrAN
    '! </summary>
    Private _IndividuelleNrAN As String
    ''' <summary>
    ''' First of five parallel groups, AN, AU, LI, RE and BE, each made of a text value, an Int32 JN
    ''' flag and an Int64 Zaehler. On a full read the AN group takes ordinals 12 to 14, and each
    ''' later group starts three positions further on, so BE ends at 26.
    ''' </summary>
    Public Property IndividuelleNrAN As String
        Get
            Return _IndividuelleNrAN
        End Get
        Set(ByVal Value As String)
            _IndividuelleNrAN = Value
            NotifyPropertyChanged("IndividuelleNrAN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrANJN
    '! </summary>
    Private _IndividuelleNrANJN As Int32
    ''' <summary>
    ''' Int32 at ordinal 13, appended unquoted by Update. It keeps 0 when the column was not read,
    ''' and Update then writes that 0.
    ''' </summary>
    Public Property IndividuelleNrANJN As Int32
        Get
            Return _IndividuelleNrANJN
        End Get
        Set(ByVal Value As Int32)
            _IndividuelleNrANJN = Value
            NotifyPropertyChanged("IndividuelleNrANJN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrANZaehler
    '! </summary>
    Private _IndividuelleNrANZaehler As Int64
    ''' <summary>
    ''' Int64 at ordinal 14. Getmandanten, Update and the constructor only copy this value; none of
    ''' them adds to it, so it changes only through this setter.
    ''' </summary>
    Public Property IndividuelleNrANZaehler As Int64
        Get
            Return _IndividuelleNrANZaehler
        End Get
        Set(ByVal Value As Int64)
            _IndividuelleNrANZaehler = Value
            NotifyPropertyChanged("IndividuelleNrANZaehler")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrAU
    '! </summary>
    Private _IndividuelleNrAU As String
    ''' <summary>
    ''' AU group text at ordinal 15, written quoted and escaped.
    ''' </summary>
    Public Property IndividuelleNrAU As String
        Get
            Return _IndividuelleNrAU
        End Get
        Set(ByVal Value As String)
            _IndividuelleNrAU = Value
            NotifyPropertyChanged("IndividuelleNrAU")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrAUJN
    '! </summary>
    Private _IndividuelleNrAUJN As Int32
    ''' <summary>
    ''' AU flag at ordinal 16, an Int32 written as a bare number.
    ''' </summary>
    Public Property IndividuelleNrAUJN As Int32
        Get
            Return _IndividuelleNrAUJN
        End Get
        Set(ByVal Value As Int32)
            _IndividuelleNrAUJN = Value
            NotifyPropertyChanged("IndividuelleNrAUJN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrAUZaehler
    '! </summary>
    Private _IndividuelleNrAUZaehler As Int64
    ''' <summary>
    ''' AU counter at ordinal 17, an Int64 written as a bare number. A stored value beyond the Int64
    ''' range cannot be converted by the read.
    ''' </summary>
    Public Property IndividuelleNrAUZaehler As Int64
        Get
            Return _IndividuelleNrAUZaehler
        End Get
        Set(ByVal Value As Int64)
            _IndividuelleNrAUZaehler = Value
            NotifyPropertyChanged("IndividuelleNrAUZaehler")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrLI
    '! </summary>
    Private _IndividuelleNrLI As String
    ''' <summary>
    ''' LI group text at ordinal 18, with its flag and counter at 19 and 20.
    ''' </summary>
    Public Property IndividuelleNrLI As String
        Get
            Return _IndividuelleNrLI
        End Get
        Set(ByVal Value As String)
            _IndividuelleNrLI = Value
            NotifyPropertyChanged("IndividuelleNrLI")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrLIJN
    '! </summary>
    Private _IndividuelleNrLIJN As Int32
    ''' <summary>
    ''' LI flag at ordinal 19. The implicit conversion on reading means a non-numeric stored value
    ''' throws instead of being skipped.
    ''' </summary>
    Public Property IndividuelleNrLIJN As Int32
        Get
            Return _IndividuelleNrLIJN
        End Get
        Set(ByVal Value As Int32)
            _IndividuelleNrLIJN = Value
            NotifyPropertyChanged("IndividuelleNrLIJN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrLIZaehler
    '! </summary>
    Private _IndividuelleNrLIZaehler As Int64
    ''' <summary>
    ''' LI counter at ordinal 20, copied unchanged between reader, property and SQL text.
    ''' </summary>
    Public Property IndividuelleNrLIZaehler As Int64
        Get
            Return _IndividuelleNrLIZaehler
        End Get
        Set(ByVal Value As Int64)
            _IndividuelleNrLIZaehler = Value
            NotifyPropertyChanged("IndividuelleNrLIZaehler")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrRE
    '! </summary>
    Private _IndividuelleNrRE As String
    ''' <summary>
    ''' RE group text at ordinal 21, with flag and counter at 22 and 23.
    ''' </summary>
    Public Property IndividuelleNrRE As String
        Get
            Return _IndividuelleNrRE
        End Get
        Set(ByVal Value As String)
            _IndividuelleNrRE = Value
            NotifyPropertyChanged("IndividuelleNrRE")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrREJN
    '! </summary>
    Private _IndividuelleNrREJN As Int32
    ''' <summary>
    ''' RE flag at ordinal 22, written unquoted.
    ''' </summary>
    Public Property IndividuelleNrREJN As Int32
        Get
            Return _IndividuelleNrREJN
        End Get
        Set(ByVal Value As Int32)
            _IndividuelleNrREJN = Value
            NotifyPropertyChanged("IndividuelleNrREJN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrREZaehler
    '! </summary>
    Private _IndividuelleNrREZaehler As Int64
    ''' <summary>
    ''' RE counter at ordinal 23, written unquoted.
    ''' </summary>
    Public Property IndividuelleNrREZaehler As Int64
        Get
            Return _IndividuelleNrREZaehler
        End Get
        Set(ByVal Value As Int64)
            _IndividuelleNrREZaehler = Value
            NotifyPropertyChanged("IndividuelleNrREZaehler")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrBE
    '! </summary>
    Private _IndividuelleNrBE As String
    ''' <summary>
    ''' BE group text at ordinal 24, the last of the five groups.
    ''' </summary>
    Public Property IndividuelleNrBE As String
        Get
            Return _IndividuelleNrBE
        End Get
        Set(ByVal Value As String)
            _IndividuelleNrBE = Value
            NotifyPropertyChanged("IndividuelleNrBE")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrBEJN
    '! </summary>
    Private _IndividuelleNrBEJN As Int32
    ''' <summary>
    ''' BE flag at ordinal 25, written unquoted.
    ''' </summary>
    Public Property IndividuelleNrBEJN As Int32
        Get
            Return _IndividuelleNrBEJN
        End Get
        Set(ByVal Value As Int32)
            _IndividuelleNrBEJN = Value
            NotifyPropertyChanged("IndividuelleNrBEJN")
        End Set
    End Property

    '! <summary>
    '! property for IndividuelleNrBEZaehler
    '! </summary>
    Private _IndividuelleNrBEZaehler As Int64
    ''' <summary>
    ''' BE counter at ordinal 26, the end of the group block. GeschaeftsJahrVon follows at 27.
    ''' </summary>
    Public Property IndividuelleNrBEZaehler As Int64
        Get
            Return _IndividuelleNrBEZaehler
        End Get
        Set(ByVal Value As Int64)
            _IndividuelleNrBEZaehler = Value
            NotifyPropertyChanged("IndividuelleNrBEZaehler")
        End Set
    End Property

    '! <summary>
    '! property for GeschaeftsJahrVon
    '! </summary>
    Private _GeschaeftsJahrVon As String
    ''' <summary>
    ''' Held as plain text, not as a date. No parsing or range check happens here, and Von and Bis
    ''' are never compared with each other. Ordinal 27 on a full read.
    ''' </summary>
    Public Property GeschaeftsJahrVon As String
        Get
            Return _GeschaeftsJahrVon
        End Get
        Set(ByVal Value As String)
            _GeschaeftsJahrVon = Value
            NotifyPropertyChanged("GeschaeftsJahrVon")
        End Set
    End Property

    '! <summary>
    '! property for GeschaeftsJahrBis
    '! </summary>
    Private _GeschaeftsJahrBis As String
    ''' <summary>
    ''' Ordinal 28, written escaped and quoted like GeschaeftsJahrVon.
    ''' </summary>
    Public Property GeschaeftsJahrBis As String
        Get
            Return _GeschaeftsJahrBis
        End Get
        Set(ByVal Value As String)
            _GeschaeftsJahrBis = Value
            NotifyPropertyChanged("GeschaeftsJahrBis")
        End Set
    End Property

    '! <summary>
    '! property for LetztesGeschaeftsJahrAN
    '! </summary>
    Private _LetztesGeschaeftsJahrAN As String
    ''' <summary>
    ''' One text value per group letter, AN through BE, at ordinals 29 to 33, in the same order as
    ''' the IndividuelleNr groups.
    ''' </summary>
    Public Property LetztesGeschaeftsJahrAN As String
        Get
            Return _LetztesGeschaeftsJahrAN
        End Get
        Set(ByVal Value As String)
            _LetztesGeschaeftsJahrAN = Value
            NotifyPropertyChanged("LetztesGeschaeftsJahrAN")
        End Set
    End Property

    '! <summary>
    '! property for LetztesGeschaeftsJahrAU
    '! </summary>
    Private _LetztesGeschaeftsJahrAU As String
    ''' <summary>
    ''' Ordinal 30.
    ''' </summary>
    Public Property LetztesGeschaeftsJahrAU As String
        Get
            Return _LetztesGeschaeftsJahrAU
        End Get
        Set(ByVal Value As String)
            _LetztesGeschaeftsJahrAU = Value
            NotifyPropertyChanged("LetztesGeschaeftsJahrAU")
        End Set
    End Property

    '! <summary>
    '! property for LetztesGeschaeftsJahrLI
    '! </summary>
    Private _LetztesGeschaeftsJahrLI As String
    ''' <summary>
    ''' Ordinal 31.
    ''' </summary>
    Public Property LetztesGeschaeftsJahrLI As String
        Get
            Return _LetztesGeschaeftsJahrLI
        End Get
        Set(ByVal Value As String)
            _LetztesGeschaeftsJahrLI = Value
            NotifyPropertyChanged("LetztesGeschaeftsJahrLI")
        End Set
    End Property

    '! <summary>
    '! property for LetztesGeschaeftsJahrRE
    '! </summary>
    Private _LetztesGeschaeftsJahrRE As String
    ''' <summary>
    ''' Ordinal 32.
    ''' </summary>
    Public Property LetztesGeschaeftsJahrRE As String
        Get
            Return _LetztesGeschaeftsJahrRE
        End Get
        Set(ByVal Value As String)
            _LetztesGeschaeftsJahrRE = Value
            NotifyPropertyChanged("LetztesGeschaeftsJahrRE")
        End Set
    End Property

    '! <summary>
    '! property for LetztesGeschaeftsJahrBE
    '! </summary>
    Private _LetztesGeschaeftsJahrBE As String
    ''' <summary>
    ''' Ordinal 33, the last of the LetztesGeschaeftsJahr values.
    ''' </summary>
    Public Property LetztesGeschaeftsJahrBE As String
        Get
            Return _LetztesGeschaeftsJahrBE
        End Get
        Set(ByVal Value As String)
            _LetztesGeschaeftsJahrBE = Value
            NotifyPropertyChanged("LetztesGeschaeftsJahrBE")
        End Set
    End Property

    '! <summary>
    '! property for UPDKdNr
    '! </summary>
    Private _UPDKdNr As String
    ''' <summary>
    ''' Ordinal 34 on a full read. In a field list it is matched by the upper-case name UPDKDNR.
    ''' </summary>
    Public Property UPDKdNr As String
        Get
            Return _UPDKdNr
        End Get
        Set(ByVal Value As String)
            _UPDKdNr = Value
            NotifyPropertyChanged("UPDKdNr")
        End Set
    End Property

    '! <summary>
    '! property for IBAN
    '! </summary>
    Private _IBAN As String
    ''' <summary>
    ''' IBAN, BIC, Bankname, BLZ and Kontonummer sit at ordinals 35 to 39. All are kept as text, and
    ''' no format check happens here; only SqlText's escaping is applied before writing.
    ''' </summary>
    Public Property IBAN As String
        Get
            Return _IBAN
        End Get
        Set(ByVal Value As String)
            _IBAN = Value
            NotifyPropertyChanged("IBAN")
        End Set
    End Property

    '! <summary>
    '! property for BIC
    '! </summary>
    Private _BIC As String
    ''' <summary>
    ''' Ordinal 36.
    ''' </summary>
    Public Property BIC As String
        Get
            Return _BIC
        End Get
        Set(ByVal Value As String)
            _BIC = Value
            NotifyPropertyChanged("BIC")
        End Set
    End Property

    '! <summary>
    '! property for Bankname
    '! </summary>
    Private _Bankname As String
    ''' <summary>
    ''' Ordinal 37. The escaping in SqlText lets names containing apostrophes be written without
    ''' ending the SQL literal early.
    ''' </summary>
    Public Property Bankname As String
        Get
            Return _Bankname
        End Get
        Set(ByVal Value As String)
            _Bankname = Value
            NotifyPropertyChanged("Bankname")
        End Set
    End Property

    '! <summary>
    '! property for BLZ
    '! </summary>
    Private _BLZ As String
    ''' <summary>
    ''' Ordinal 38, kept as text so leading zeros are preserved.
    ''' </summary>
    Public Property BLZ As String
        Get
            Return _BLZ
        End Get
        Set(ByVal Value As String)
            _BLZ = Value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property

    '! <summary>
    '! property for Kontonummer
    '! </summary>
    Private _Kontonummer As String
    ''' <summary>
    ''' Ordinal 39, kept as text so leading zeros are preserved.
    ''' </summary>
    Public Property Kontonummer As String
        Get
            Return _Kontonummer
        End Get
        Set(ByVal Value As String)
            _Kontonummer = Value
            NotifyPropertyChanged("Kontonummer")
        End Set
    End Property

    '! <summary>
    '! property for FB1
    '! </summary>
    Private _FB1 As String
    ''' <summary>
    ''' FB1 and FB2 sit at ordinals 40 and 41 and are written as escaped, quoted strings.
    ''' </summary>
    Public Property FB1 As String
        Get
            Return _FB1
        End Get
        Set(ByVal Value As String)
            _FB1 = Value
            NotifyPropertyChanged("FB1")
        End Set
    End Property

    '! <summary>
    '! property for FB2
    '! </summary>
    Private _FB2 As String
    ''' <summary>
    ''' Ordinal 41.
    ''' </summary>
    Public Property FB2 As String
        Get
            Return _FB2
        End Get
        Set(ByVal Value As String)
            _FB2 = Value
            NotifyPropertyChanged("FB2")
        End Set
    End Property

    '! <summary>
    '! property for Strasse
    '! </summary>
    Private _Strasse As String
    ''' <summary>
    ''' Address block at ordinals 42 to 45. Land comes before PLZ and Ort, both in a full read and
    ''' in the INSERT column list.
    ''' </summary>
    Public Property Strasse As String
        Get
            Return _Strasse
        End Get
        Set(ByVal Value As String)
            _Strasse = Value
            NotifyPropertyChanged("Strasse")
        End Set
    End Property

    '! <summary>
    '! property for Land
    '! </summary>
    Private _Land As String
    ''' <summary>
    ''' Ordinal 43.
    ''' </summary>
    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(ByVal Value As String)
            _Land = Value
            NotifyPropertyChanged("Land")
        End Set
    End Property

    '! <summary>
    '! property for PLZ
    '! </summary>
    Private _PLZ As String
    ''' <summary>
    ''' Ordinal 44, held as text so leading zeros survive.
    ''' </summary>
    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(ByVal Value As String)
            _PLZ = Value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property

    '! <summary>
    '! property for Ort
    '! </summary>
    Private _Ort As String
    ''' <summary>
    ''' Ordinal 45.
    ''' </summary>
    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(ByVal Value As String)
            _Ort = Value
            NotifyPropertyChanged("Ort")
        End Set
    End Property

    '! <summary>
    '! property for Telefon
    '! </summary>
    Private _Telefon As String
    ''' <summary>
    ''' Telefon, Telefax and EMail sit at ordinals 46 to 48.
    ''' </summary>
    Public Property Telefon As String
        Get
            Return _Telefon
        End Get
        Set(ByVal Value As String)
            _Telefon = Value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property

    '! <summary>
    '! property for Telefax
    '! </summary>
    Private _Telefax As String
    ''' <summary>
    ''' Ordinal 47.
    ''' </summary>
    Public Property Telefax As String
        Get
            Return _Telefax
        End Get
        Set(ByVal Value As String)
            _Telefax = Value
            NotifyPropertyChanged("Telefax")
        End Set
    End Property

    '! <summary>
    '! property for EMail
    '! </summary>
    Private _EMail As String
    ''' <summary>
    ''' Ordinal 48. It is matched as EMAIL in a field-list read, separately from DRUCKVORLAGEEMAIL.
    ''' </summary>
    Public Property EMail As String
        Get
            Return _EMail
        End Get
        Set(ByVal Value As String)
            _EMail = Value
            NotifyPropertyChanged("EMail")
        End Set
    End Property

    '! <summary>
    '! property for UStIdNo
    '! </summary>
    Private _UStIdNo As String
    ''' <summary>
    ''' UStIdNo, EORINummer and SteuerNummer sit at ordinals 49 to 51, all text.
    ''' </summary>
    Public Property UStIdNo As String
        Get
            Return _UStIdNo
        End Get
        Set(ByVal Value As String)
            _UStIdNo = Value
            NotifyPropertyChanged("UStIdNo")
        End Set
    End Property

    '! <summary>
    '! property for EORINummer
    '! </summary>
    Private _EORINummer As String
    ''' <summary>
    ''' Ordinal 50.
    ''' </summary>
    Public Property EORINummer As String
        Get
            Return _EORINummer
        End Get
        Set(ByVal Value As String)
            _EORINummer = Value
            NotifyPropertyChanged("EORINummer")
        End Set
    End Property

    '! <summary>
    '! property for SteuerNummer
    '! </summary>
    Private _SteuerNummer As String
    ''' <summary>
    ''' Ordinal 51.
    ''' </summary>
    Public Property SteuerNummer As String
        Get
            Return _SteuerNummer
        End Get
        Set(ByVal Value As String)
            _SteuerNummer = Value
            NotifyPropertyChanged("SteuerNummer")
        End Set
    End Property

    '! <summary>
    '! property for DruckServerWasserzeichenE
    '! </summary>
    Private _DruckServerWasserzeichenE As String
    ''' <summary>
    ''' Ordinal 52, with DruckServerWasserzeichenF at 53.
    ''' </summary>
    Public Property DruckServerWasserzeichenE As String
        Get
            Return _DruckServerWasserzeichenE
        End Get
        Set(ByVal Value As String)
            _DruckServerWasserzeichenE = Value
            NotifyPropertyChanged("DruckServerWasserzeichenE")
        End Set
    End Property

    '! <summary>
    '! property for DruckServerWasserzeichenF
    '! </summary>
    Private _DruckServerWasserzeichenF As String
    ''' <summary>
    ''' Ordinal 53 is the last position a full read inspects. A column placed after it in the table
    ''' is not copied by Getmandanten or written by Update.
    ''' </summary>
    Public Property DruckServerWasserzeichenF As String
        Get
            Return _DruckServerWasserzeichenF
        End Get
        Set(ByVal Value As String)
            _DruckServerWasserzeichenF = Value
            NotifyPropertyChanged("DruckServerWasserzeichenF")
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT on table mandanten, runs it on Datenbank and turns each returned row into a
    ''' new mandanten object, collected in reading order. The instance it is called on is neither
    ''' read nor changed. sFelder is either "*" or a comma-separated column list, and
    ''' WhereBediengung is placed unchanged after WHERE. A query with no rows returns an empty
    ''' collection, not Nothing.
    ''' </summary>
    Public Function Getmandanten(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of mandanten)

        Dim sqlBefehl As String = String.Empty
        Dim felder() As String

        Dim erg As New ObjectModel.ObservableCollection(Of mandanten)

        Dim tmp As mandanten

        altatecClient.Init(Nothing)

        sqlBefehl = String.Empty
        ' Normalises the requested names for matching only. For example, "mandanten.Nummer, IBAN"
        ' becomes "MANDANTEN.NUMMER, IBAN", then "NUMMER, IBAN", then the items "NUMMER" and "
        ' IBAN", which are trimmed in the Select Case below. The SQL keeps the caller's original
        ' text. sFelder must not be Nothing, since ToUpper is called on it.
        felder = Split(sFelder.ToUpper.Replace("MANDANTEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sqlBefehl = "SELECT * FROM mandanten;"
            Else
                sqlBefehl = String.Format("SELECT * FROM mandanten WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sqlBefehl = String.Format("SELECT {0} FROM mandanten;", sFelder)
            Else
                sqlBefehl = String.Format("SELECT {0} FROM mandanten WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment sets the statement that is actually run. With an empty condition and
        ' sFelder "Nummer, IBAN" it is "SELECT Nummer, IBAN FROM mandanten;", and with "*" it is
        ' "SELECT * FROM mandanten;". VB's = treats Nothing like an empty string, so a
        ' WhereBediengung of Nothing also drops the WHERE clause.
        If WhereBediengung = String.Empty Then
            sqlBefehl = String.Format("SELECT {0} FROM mandanten;", sFelder)
        Else
            ' With the condition "Nummer = 5" the text becomes "SELECT Nummer, IBAN FROM mandanten
            ' WHERE Nummer = 5; ". The condition is inserted as given, so any quoting or escaping
            ' inside it is up to the caller.
            sqlBefehl = String.Format("SELECT {0} FROM mandanten WHERE {1}; ", sFelder, WhereBediengung)
        End If


        ' The container is disposed when the Using block ends, so each row's values are copied
        ' into a new object inside the loop. The returned entities keep no reference to the
        ' reader.
        Using tmpContainer = altatec.Database.MySql.GetContainer(sqlBefehl, Datenbank)

            ' Without rows the loop is skipped entirely and erg is returned empty.
            If tmpContainer.Reader.HasRows Then
                While tmpContainer.Reader.Read
                    ' Each row starts from the parameterless constructor. Columns that are NULL or
                    ' not requested therefore keep Nummer -1, 0 for the JN and Zaehler numbers,
                    ' Nothing for strings and DateTime's default for TStamp.
                    tmp = New mandanten
                    If sFelder = "*" Then
                        ' A full read tests NULL by position 0 to 53 but reads each value by name,
                        ' so it relies on the table's columns being in exactly this order. If a
                        ' column were moved, the NULL test would look at a different column than
                        ' the one whose value is read.
                        If Not tmpContainer.Reader.IsDBNull(0) Then tmp.Nummer = tmpContainer.Reader("Nummer")
                        If Not tmpContainer.Reader.IsDBNull(1) Then tmp.MandantenNummer = tmpContainer.Reader("MandantenNummer").ToString
                        If Not tmpContainer.Reader.IsDBNull(2) Then tmp.Mandanten = tmpContainer.Reader("Mandanten").ToString
                        If Not tmpContainer.Reader.IsDBNull(3) Then tmp.EasyLogMandant = tmpContainer.Reader("EasyLogMandant").ToString
                        If Not tmpContainer.Reader.IsDBNull(4) Then tmp.EasyTeilnahme = tmpContainer.Reader("EasyTeilnahme").ToString
                        If Not tmpContainer.Reader.IsDBNull(5) Then tmp.EasyKostenstelle = tmpContainer.Reader("EasyKostenstelle").ToString
                        If Not tmpContainer.Reader.IsDBNull(6) Then tmp.EasyAbsender = tmpContainer.Reader("EasyAbsender").ToString
                        If Not tmpContainer.Reader.IsDBNull(7) Then tmp.AusblendenJN = tmpContainer.Reader("AusblendenJN")
                        ' The only column read with GetDateTime; the other columns go through the
                        ' reader's indexer, numbers by implicit conversion and texts by ToString.
                        If Not tmpContainer.Reader.IsDBNull(8) Then tmp.TStamp = tmpContainer.Reader.GetDateTime("TStamp")
                        If Not tmpContainer.Reader.IsDBNull(9) Then tmp.DruckVorlage = tmpContainer.Reader("DruckVorlage").ToString
                        If Not tmpContainer.Reader.IsDBNull(10) Then tmp.DruckVorlageFax = tmpContainer.Reader("DruckVorlageFax").ToString
                        If Not tmpContainer.Reader.IsDBNull(11) Then tmp.DruckVorlageEmail = tmpContainer.Reader("DruckVorlageEmail").ToString
                        If Not tmpContainer.Reader.IsDBNull(12) Then tmp.IndividuelleNrAN = tmpContainer.Reader("IndividuelleNrAN").ToString
                        If Not tmpContainer.Reader.IsDBNull(13) Then tmp.IndividuelleNrANJN = tmpContainer.Reader("IndividuelleNrANJN")
                        If Not tmpContainer.Reader.IsDBNull(14) Then tmp.IndividuelleNrANZaehler = tmpContainer.Reader("IndividuelleNrANZaehler")
                        If Not tmpContainer.Reader.IsDBNull(15) Then tmp.IndividuelleNrAU = tmpContainer.Reader("IndividuelleNrAU").ToString
                        If Not tmpContainer.Reader.IsDBNull(16) Then tmp.IndividuelleNrAUJN = tmpContainer.Reader("IndividuelleNrAUJN")
                        If Not tmpContainer.Reader.IsDBNull(17) Then tmp.IndividuelleNrAUZaehler = tmpContainer.Reader("IndividuelleNrAUZaehler")
                        If Not tmpContainer.Reader.IsDBNull(18) Then tmp.IndividuelleNrLI = tmpContainer.Reader("IndividuelleNrLI").ToString
                        If Not tmpContainer.Reader.IsDBNull(19) Then tmp.IndividuelleNrLIJN = tmpContainer.Reader("IndividuelleNrLIJN")
                        If Not tmpContainer.Reader.IsDBNull(20) Then tmp.IndividuelleNrLIZaehler = tmpContainer.Reader("IndividuelleNrLIZaehler")
                        If Not tmpContainer.Reader.IsDBNull(21) Then tmp.IndividuelleNrRE = tmpContainer.Reader("IndividuelleNrRE").ToString
                        If Not tmpContainer.Reader.IsDBNull(22) Then tmp.IndividuelleNrREJN = tmpContainer.Reader("IndividuelleNrREJN")
                        If Not tmpContainer.Reader.IsDBNull(23) Then tmp.IndividuelleNrREZaehler = tmpContainer.Reader("IndividuelleNrREZaehler")
                        If Not tmpContainer.Reader.IsDBNull(24) Then tmp.IndividuelleNrBE = tmpContainer.Reader("IndividuelleNrBE").ToString
                        If Not tmpContainer.Reader.IsDBNull(25) Then tmp.IndividuelleNrBEJN = tmpContainer.Reader("IndividuelleNrBEJN")
                        If Not tmpContainer.Reader.IsDBNull(26) Then tmp.IndividuelleNrBEZaehler = tmpContainer.Reader("IndividuelleNrBEZaehler")
                        If Not tmpContainer.Reader.IsDBNull(27) Then tmp.GeschaeftsJahrVon = tmpContainer.Reader("GeschaeftsJahrVon").ToString
                        If Not tmpContainer.Reader.IsDBNull(28) Then tmp.GeschaeftsJahrBis = tmpContainer.Reader("GeschaeftsJahrBis").ToString
                        If Not tmpContainer.Reader.IsDBNull(29) Then tmp.LetztesGeschaeftsJahrAN = tmpContainer.Reader("LetztesGeschaeftsJahrAN").ToString
                        If Not tmpContainer.Reader.IsDBNull(30) Then tmp.LetztesGeschaeftsJahrAU = tmpContainer.Reader("LetztesGeschaeftsJahrAU").ToString
                        If Not tmpContainer.Reader.IsDBNull(31) Then tmp.LetztesGeschaeftsJahrLI = tmpContainer.Reader("LetztesGeschaeftsJahrLI").ToString
                        If Not tmpContainer.Reader.IsDBNull(32) Then tmp.LetztesGeschaeftsJahrRE = tmpContainer.Reader("LetztesGeschaeftsJahrRE").ToString
                        If Not tmpContainer.Reader.IsDBNull(33) Then tmp.LetztesGeschaeftsJahrBE = tmpContainer.Reader("LetztesGeschaeftsJahrBE").ToString
                        If Not tmpContainer.Reader.IsDBNull(34) Then tmp.UPDKdNr = tmpContainer.Reader("UPDKdNr").ToString
                        If Not tmpContainer.Reader.IsDBNull(35) Then tmp.IBAN = tmpContainer.Reader("IBAN").ToString
                        If Not tmpContainer.Reader.IsDBNull(36) Then tmp.BIC = tmpContainer.Reader("BIC").ToString
                        If Not tmpContainer.Reader.IsDBNull(37) Then tmp.Bankname = tmpContainer.Reader("Bankname").ToString
                        If Not tmpContainer.Reader.IsDBNull(38) Then tmp.BLZ = tmpContainer.Reader("BLZ").ToString
                        If Not tmpContainer.Reader.IsDBNull(39) Then tmp.Kontonummer = tmpContainer.Reader("Kontonummer").ToString
                        If Not tmpContainer.Reader.IsDBNull(40) Then tmp.FB1 = tmpContainer.Reader("FB1").ToString
                        If Not tmpContainer.Reader.IsDBNull(41) Then tmp.FB2 = tmpContainer.Reader("FB2").ToString
                        If Not tmpContainer.Reader.IsDBNull(42) Then tmp.Strasse = tmpContainer.Reader("Strasse").ToString
                        If Not tmpContainer.Reader.IsDBNull(43) Then tmp.Land = tmpContainer.Reader("Land").ToString
                        If Not tmpContainer.Reader.IsDBNull(44) Then tmp.PLZ = tmpContainer.Reader("PLZ").ToString
                        If Not tmpContainer.Reader.IsDBNull(45) Then tmp.Ort = tmpContainer.Reader("Ort").ToString
                        If Not tmpContainer.Reader.IsDBNull(46) Then tmp.Telefon = tmpContainer.Reader("Telefon").ToString
                        If Not tmpContainer.Reader.IsDBNull(47) Then tmp.Telefax = tmpContainer.Reader("Telefax").ToString
                        If Not tmpContainer.Reader.IsDBNull(48) Then tmp.EMail = tmpContainer.Reader("EMail").ToString
                        If Not tmpContainer.Reader.IsDBNull(49) Then tmp.UStIdNo = tmpContainer.Reader("UStIdNo").ToString
                        If Not tmpContainer.Reader.IsDBNull(50) Then tmp.EORINummer = tmpContainer.Reader("EORINummer").ToString
                        If Not tmpContainer.Reader.IsDBNull(51) Then tmp.SteuerNummer = tmpContainer.Reader("SteuerNummer").ToString
                        If Not tmpContainer.Reader.IsDBNull(52) Then tmp.DruckServerWasserzeichenE = tmpContainer.Reader("DruckServerWasserzeichenE").ToString
                        If Not tmpContainer.Reader.IsDBNull(53) Then tmp.DruckServerWasserzeichenF = tmpContainer.Reader("DruckServerWasserzeichenF").ToString

                    Else
                        ' For a field list, only names found in the Select Case below are copied.
                        ' Any other entry, such as an expression, matches no Case and is skipped
                        ' without error. A name listed twice is simply copied twice with the same
                        ' value.
                        For Each feld In felder
                            Select Case feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result set, so
                                    ' the order of the names in sFelder does not matter here. Each
                                    ' Case compares the whole trimmed entry, so NUMMER and
                                    ' MANDANTENNUMMER never match each other.
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = tmpContainer.Reader("Nummer")
                                Case "MANDANTENNUMMER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("MandantenNummer")) Then tmp.MandantenNummer = tmpContainer.Reader("MandantenNummer").ToString
                                Case "MANDANTEN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Mandanten")) Then tmp.Mandanten = tmpContainer.Reader("Mandanten").ToString
                                Case "EASYLOGMANDANT"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EasyLogMandant")) Then tmp.EasyLogMandant = tmpContainer.Reader("EasyLogMandant").ToString
                                Case "EASYTEILNAHME"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EasyTeilnahme")) Then tmp.EasyTeilnahme = tmpContainer.Reader("EasyTeilnahme").ToString
                                Case "EASYKOSTENSTELLE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EasyKostenstelle")) Then tmp.EasyKostenstelle = tmpContainer.Reader("EasyKostenstelle").ToString
                                Case "EASYABSENDER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EasyAbsender")) Then tmp.EasyAbsender = tmpContainer.Reader("EasyAbsender").ToString
                                Case "AUSBLENDENJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("AusblendenJN")) Then tmp.AusblendenJN = tmpContainer.Reader("AusblendenJN")
                                Case "TSTAMP"
                                    ' TStamp is read with GetDateTime here too, so both read paths
                                    ' give it the same conversion.
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = tmpContainer.Reader.GetDateTime("TStamp")
                                Case "DRUCKVORLAGE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("DruckVorlage")) Then tmp.DruckVorlage = tmpContainer.Reader("DruckVorlage").ToString
                                Case "DRUCKVORLAGEFAX"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("DruckVorlageFax")) Then tmp.DruckVorlageFax = tmpContainer.Reader("DruckVorlageFax").ToString
                                Case "DRUCKVORLAGEEMAIL"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("DruckVorlageEmail")) Then tmp.DruckVorlageEmail = tmpContainer.Reader("DruckVorlageEmail").ToString
                                Case "INDIVIDUELLENRAN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrAN")) Then tmp.IndividuelleNrAN = tmpContainer.Reader("IndividuelleNrAN").ToString
                                Case "INDIVIDUELLENRANJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrANJN")) Then tmp.IndividuelleNrANJN = tmpContainer.Reader("IndividuelleNrANJN")
                                Case "INDIVIDUELLENRANZAEHLER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrANZaehler")) Then tmp.IndividuelleNrANZaehler = tmpContainer.Reader("IndividuelleNrANZaehler")
                                Case "INDIVIDUELLENRAU"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrAU")) Then tmp.IndividuelleNrAU = tmpContainer.Reader("IndividuelleNrAU").ToString
                                Case "INDIVIDUELLENRAUJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrAUJN")) Then tmp.IndividuelleNrAUJN = tmpContainer.Reader("IndividuelleNrAUJN")
                                Case "INDIVIDUELLENRAUZAEHLER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrAUZaehler")) Then tmp.IndividuelleNrAUZaehler = tmpContainer.Reader("IndividuelleNrAUZaehler")
                                Case "INDIVIDUELLENRLI"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrLI")) Then tmp.IndividuelleNrLI = tmpContainer.Reader("IndividuelleNrLI").ToString
                                Case "INDIVIDUELLENRLIJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrLIJN")) Then tmp.IndividuelleNrLIJN = tmpContainer.Reader("IndividuelleNrLIJN")
                                Case "INDIVIDUELLENRLIZAEHLER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrLIZaehler")) Then tmp.IndividuelleNrLIZaehler = tmpContainer.Reader("IndividuelleNrLIZaehler")
                                Case "INDIVIDUELLENRRE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrRE")) Then tmp.IndividuelleNrRE = tmpContainer.Reader("IndividuelleNrRE").ToString
                                Case "INDIVIDUELLENRREJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrREJN")) Then tmp.IndividuelleNrREJN = tmpContainer.Reader("IndividuelleNrREJN")
                                Case "INDIVIDUELLENRREZAEHLER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrREZaehler")) Then tmp.IndividuelleNrREZaehler = tmpContainer.Reader("IndividuelleNrREZaehler")
                                Case "INDIVIDUELLENRBE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrBE")) Then tmp.IndividuelleNrBE = tmpContainer.Reader("IndividuelleNrBE").ToString
                                Case "INDIVIDUELLENRBEJN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrBEJN")) Then tmp.IndividuelleNrBEJN = tmpContainer.Reader("IndividuelleNrBEJN")
                                Case "INDIVIDUELLENRBEZAEHLER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IndividuelleNrBEZaehler")) Then tmp.IndividuelleNrBEZaehler = tmpContainer.Reader("IndividuelleNrBEZaehler")
                                Case "GESCHAEFTSJAHRVON"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("GeschaeftsJahrVon")) Then tmp.GeschaeftsJahrVon = tmpContainer.Reader("GeschaeftsJahrVon").ToString
                                Case "GESCHAEFTSJAHRBIS"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("GeschaeftsJahrBis")) Then tmp.GeschaeftsJahrBis = tmpContainer.Reader("GeschaeftsJahrBis").ToString
                                Case "LETZTESGESCHAEFTSJAHRAN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LetztesGeschaeftsJahrAN")) Then tmp.LetztesGeschaeftsJahrAN = tmpContainer.Reader("LetztesGeschaeftsJahrAN").ToString
                                Case "LETZTESGESCHAEFTSJAHRAU"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LetztesGeschaeftsJahrAU")) Then tmp.LetztesGeschaeftsJahrAU = tmpContainer.Reader("LetztesGeschaeftsJahrAU").ToString
                                Case "LETZTESGESCHAEFTSJAHRLI"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LetztesGeschaeftsJahrLI")) Then tmp.LetztesGeschaeftsJahrLI = tmpContainer.Reader("LetztesGeschaeftsJahrLI").ToString
                                Case "LETZTESGESCHAEFTSJAHRRE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LetztesGeschaeftsJahrRE")) Then tmp.LetztesGeschaeftsJahrRE = tmpContainer.Reader("LetztesGeschaeftsJahrRE").ToString
                                Case "LETZTESGESCHAEFTSJAHRBE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("LetztesGeschaeftsJahrBE")) Then tmp.LetztesGeschaeftsJahrBE = tmpContainer.Reader("LetztesGeschaeftsJahrBE").ToString
                                Case "UPDKDNR"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("UPDKdNr")) Then tmp.UPDKdNr = tmpContainer.Reader("UPDKdNr").ToString
                                Case "IBAN"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("IBAN")) Then tmp.IBAN = tmpContainer.Reader("IBAN").ToString
                                Case "BIC"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("BIC")) Then tmp.BIC = tmpContainer.Reader("BIC").ToString
                                Case "BANKNAME"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Bankname")) Then tmp.Bankname = tmpContainer.Reader("Bankname").ToString
                                Case "BLZ"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("BLZ")) Then tmp.BLZ = tmpContainer.Reader("BLZ").ToString
                                Case "KONTONUMMER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Kontonummer")) Then tmp.Kontonummer = tmpContainer.Reader("Kontonummer").ToString
                                Case "FB1"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("FB1")) Then tmp.FB1 = tmpContainer.Reader("FB1").ToString
                                Case "FB2"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("FB2")) Then tmp.FB2 = tmpContainer.Reader("FB2").ToString
                                Case "STRASSE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Strasse")) Then tmp.Strasse = tmpContainer.Reader("Strasse").ToString
                                Case "LAND"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Land")) Then tmp.Land = tmpContainer.Reader("Land").ToString
                                Case "PLZ"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("PLZ")) Then tmp.PLZ = tmpContainer.Reader("PLZ").ToString
                                Case "ORT"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Ort")) Then tmp.Ort = tmpContainer.Reader("Ort").ToString
                                Case "TELEFON"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Telefon")) Then tmp.Telefon = tmpContainer.Reader("Telefon").ToString
                                Case "TELEFAX"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("Telefax")) Then tmp.Telefax = tmpContainer.Reader("Telefax").ToString
                                Case "EMAIL"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EMail")) Then tmp.EMail = tmpContainer.Reader("EMail").ToString
                                Case "USTIDNO"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("UStIdNo")) Then tmp.UStIdNo = tmpContainer.Reader("UStIdNo").ToString
                                Case "EORINUMMER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("EORINummer")) Then tmp.EORINummer = tmpContainer.Reader("EORINummer").ToString
                                Case "STEUERNUMMER"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("SteuerNummer")) Then tmp.SteuerNummer = tmpContainer.Reader("SteuerNummer").ToString
                                Case "DRUCKSERVERWASSERZEICHENE"
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("DruckServerWasserzeichenE")) Then tmp.DruckServerWasserzeichenE = tmpContainer.Reader("DruckServerWasserzeichenE").ToString
                                Case "DRUCKSERVERWASSERZEICHENF"
                                    ' Last case of the list. A requested column of the table that
                                    ' has no Case here is fetched by the SELECT but not copied
                                    ' into the entity.
                                    If Not tmpContainer.Reader.IsDBNull(tmpContainer.Reader.GetOrdinal("DruckServerWasserzeichenF")) Then tmp.DruckServerWasserzeichenF = tmpContainer.Reader("DruckServerWasserzeichenF").ToString

                            End Select
                        Next

                    End If
                    ' Each entity gets the Datenbank it was read from before it is added. Update
                    ' and Delete still take their own Datenbank argument.
                    tmp.Database = Datenbank
                    erg.Add(tmp)

                End While

            End If

        End Using

        ' Returned to the caller as the only result; nothing is cached between calls.
        Return erg

    End Function

    ''' <summary>
    ''' Writes the current property values to table mandanten. It sends an INSERT when no row with
    ''' this Nummer exists and AnlegenWennNeu is True; otherwise it sends an UPDATE with WHERE on
    ''' the current Nummer. With AnlegenWennNeu False and no matching row the UPDATE is still sent
    ''' and changes no row. The helper's result is returned converted to Boolean.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The existence check uses the Nummer held before any new number is assigned; for a fresh
        ' entity that is -1.
        Dim existiertDS As Boolean = altatec.Database.MySql.existsRecord("mandanten", "Nummer", Nummer, Datenbank)

        Dim sql As String = String.Empty

        ' The insert path needs both a missing row and permission to create it. Every other
        ' combination falls through to the UPDATE.
        If existiertDS = False And AnlegenWennNeu = True Then
            ' When Datenbank is Nothing, If() falls back to a newly created Database for ZählerID,
            ' while the INSERT below is still sent with the Datenbank argument as given. The new
            ' number is set through the property, so it stays on the entity whatever the INSERT
            ' returns.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("mandanten")

            ' Text columns go through SqlText and are wrapped in single quotes; numeric columns
            ' are appended as bare numbers. A Nothing string yields Nothing from SqlText, which &
            ' turns into an empty string, so the row gets '' rather than NULL. TStamp is not
            ' listed, so the table supplies that column's value on insert.
            sql = "INSERT INTO mandanten(Nummer, MandantenNummer, Mandanten, EasyLogMandant, EasyTeilnahme, EasyKostenstelle, EasyAbsender, AusblendenJN, DruckVorlage, DruckVorlageFax, DruckVorlageEmail, IndividuelleNrAN, IndividuelleNrANJN, IndividuelleNrANZaehler, IndividuelleNrAU, IndividuelleNrAUJN, IndividuelleNrAUZaehler, IndividuelleNrLI, IndividuelleNrLIJN, IndividuelleNrLIZaehler, IndividuelleNrRE, IndividuelleNrREJN, IndividuelleNrREZaehler, IndividuelleNrBE, IndividuelleNrBEJN, IndividuelleNrBEZaehler, GeschaeftsJahrVon, GeschaeftsJahrBis, LetztesGeschaeftsJahrAN, LetztesGeschaeftsJahrAU, LetztesGeschaeftsJahrLI, LetztesGeschaeftsJahrRE, LetztesGeschaeftsJahrBE, UPDKdNr, IBAN, BIC, Bankname, BLZ, Kontonummer, FB1, FB2, Strasse, Land, PLZ, Ort, Telefon, Telefax, EMail, UStIdNo, EORINummer, SteuerNummer, DruckServerWasserzeichenE, DruckServerWasserzeichenF) " & _
            "VALUES (" & Nummer & ", '" & SqlText(MandantenNummer) & "', '" & SqlText(Mandanten) & "', '" & SqlText(EasyLogMandant) & "', '" & SqlText(EasyTeilnahme) & "', '" & SqlText(EasyKostenstelle) & "', '" & SqlText(EasyAbsender) & "', " & AusblendenJN & ", '" & SqlText(DruckVorlage) & "', '" & SqlText(DruckVorlageFax) & "', '" & SqlText(DruckVorlageEmail) & "', '" & SqlText(IndividuelleNrAN) & "', " & IndividuelleNrANJN & ", " & IndividuelleNrANZaehler & ", '" & SqlText(IndividuelleNrAU) & "', " & IndividuelleNrAUJN & ", " & IndividuelleNrAUZaehler & ", '" & SqlText(IndividuelleNrLI) & "', " & IndividuelleNrLIJN & ", " & IndividuelleNrLIZaehler & ", '" & SqlText(IndividuelleNrRE) & "', " & IndividuelleNrREJN & ", " & IndividuelleNrREZaehler & ", '" & SqlText(IndividuelleNrBE) & "', " & IndividuelleNrBEJN & ", " & IndividuelleNrBEZaehler & ", '" & SqlText(GeschaeftsJahrVon) & "', '" & SqlText(GeschaeftsJahrBis) & "', '" & SqlText(LetztesGeschaeftsJahrAN) & "', '" & SqlText(LetztesGeschaeftsJahrAU) & "', '" & SqlText(LetztesGeschaeftsJahrLI) & "', '" & SqlText(LetztesGeschaeftsJahrRE) & "', '" & SqlText(LetztesGeschaeftsJahrBE) & "', '" & SqlText(UPDKdNr) & "', '" & SqlText(IBAN) & "', '" & SqlText(BIC) & "', '" & SqlText(Bankname) & "', '" & SqlText(BLZ) & "', '" & SqlText(Kontonummer) & "', '" & SqlText(FB1) & "', '" & SqlText(FB2) & "', '" & SqlText(Strasse) & "', '" & SqlText(Land) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Telefon) & "', '" & SqlText(Telefax) & "', '" & SqlText(EMail) & "', '" & SqlText(UStIdNo) & "', '" & SqlText(EORINummer) & "', '" & SqlText(SteuerNummer) & "', '" & SqlText(DruckServerWasserzeichenE) & "', '" & SqlText(DruckServerWasserzeichenF) & "');"

        Else
            ' Sets every column the INSERT lists, including Nummer to its own value, and again
            ' leaves TStamp out. For Nummer 7 the statement starts "UPDATE mandanten SET Nummer =
            ' 7, MandantenNummer = '…'" and ends "WHERE Nummer = 7;".
            sql = "UPDATE mandanten SET Nummer = " & Nummer & ", MandantenNummer = '" & SqlText(MandantenNummer) & "', Mandanten = '" & SqlText(Mandanten) & "', EasyLogMandant = '" & SqlText(EasyLogMandant) & "', EasyTeilnahme = '" & SqlText(EasyTeilnahme) & "', EasyKostenstelle = '" & SqlText(EasyKostenstelle) & "', EasyAbsender = '" & SqlText(EasyAbsender) & "', AusblendenJN = " & AusblendenJN & ", DruckVorlage = '" & SqlText(DruckVorlage) & "', DruckVorlageFax = '" & SqlText(DruckVorlageFax) & "', DruckVorlageEmail = '" & SqlText(DruckVorlageEmail) & "', IndividuelleNrAN = '" & SqlText(IndividuelleNrAN) & "', IndividuelleNrANJN = " & IndividuelleNrANJN & ", IndividuelleNrANZaehler = " & IndividuelleNrANZaehler & ", IndividuelleNrAU = '" & SqlText(IndividuelleNrAU) & "', IndividuelleNrAUJN = " & IndividuelleNrAUJN & ", IndividuelleNrAUZaehler = " & IndividuelleNrAUZaehler & ", IndividuelleNrLI = '" & SqlText(IndividuelleNrLI) & "', IndividuelleNrLIJN = " & IndividuelleNrLIJN & ", IndividuelleNrLIZaehler = " & IndividuelleNrLIZaehler & ", IndividuelleNrRE = '" & SqlText(IndividuelleNrRE) & "', IndividuelleNrREJN = " & IndividuelleNrREJN & ", IndividuelleNrREZaehler = " & IndividuelleNrREZaehler & ", IndividuelleNrBE = '" & SqlText(IndividuelleNrBE) & "', IndividuelleNrBEJN = " & IndividuelleNrBEJN & ", IndividuelleNrBEZaehler = " & IndividuelleNrBEZaehler & ", GeschaeftsJahrVon = '" & SqlText(GeschaeftsJahrVon) & "', GeschaeftsJahrBis = '" & SqlText(GeschaeftsJahrBis) & "', LetztesGeschaeftsJahrAN = '" & SqlText(LetztesGeschaeftsJahrAN) & "', LetztesGeschaeftsJahrAU = '" & SqlText(LetztesGeschaeftsJahrAU) & "', LetztesGeschaeftsJahrLI = '" & SqlText(LetztesGeschaeftsJahrLI) & "', LetztesGeschaeftsJahrRE = '" & SqlText(LetztesGeschaeftsJahrRE) & "', LetztesGeschaeftsJahrBE = '" & SqlText(LetztesGeschaeftsJahrBE) & "', UPDKdNr = '" & SqlText(UPDKdNr) & "', IBAN = '" & SqlText(IBAN) & "', BIC = '" & SqlText(BIC) & "', Bankname = '" & SqlText(Bankname) & "', BLZ = '" & SqlText(BLZ) & "', Kontonummer = '" & SqlText(Kontonummer) & "', FB1 = '" & SqlText(FB1) & "', FB2 = '" & SqlText(FB2) & "', Strasse = '" & SqlText(Strasse) & "', Land = '" & SqlText(Land) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Telefon = '" & SqlText(Telefon) & "', Telefax = '" & SqlText(Telefax) & "', EMail = '" & SqlText(EMail) & "', UStIdNo = '" & SqlText(UStIdNo) & "', EORINummer = '" & SqlText(EORINummer) & "', SteuerNummer = '" & SqlText(SteuerNummer) & "', DruckServerWasserzeichenE = '" & SqlText(DruckServerWasserzeichenE) & "', DruckServerWasserzeichenF = '" & SqlText(DruckServerWasserzeichenF) & "' WHERE Nummer = " & Nummer & ";"

        End If

        ' Convert.ToBoolean turns a numeric zero into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))

    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals the current property, for example "DELETE FROM mandanten
    ''' WHERE Nummer = 7". The object in memory keeps all its values. An entity still holding -1
    ''' matches only a row stored under -1. The result is converted to Boolean as in Update.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM mandanten WHERE Nummer = " & Nummer, Datenbank))

    End Function

    ''' <summary>
    ''' Escapes a value for the single-quoted SQL literals built in Update. MySqlHelper.EscapeString
    ''' puts a backslash before characters such as quotes and backslashes, so "a'b" becomes "a\'b"
    ''' and stays inside its literal. It is Shared because it uses no entity state.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing is returned without calling EscapeString; the caller's & then turns it into an
        ' empty string.
        If Wert Is Nothing Then Return Wert
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

End Class
