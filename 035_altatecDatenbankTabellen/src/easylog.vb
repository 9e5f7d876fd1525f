#Region "Imports"

Imports altatec.Database
Imports altatec.Options

Imports System.Collections.ObjectModel

#End Region

''' <summary>
''' Holds one row of the easylog table as bindable properties and does its own data access.
''' Geteasylog builds a SELECT, reads each row into a fresh instance and returns the instances in an
''' ObservableCollection. Update chooses between INSERT and UPDATE by looking up Nummer, and Delete
''' removes rows by Nummer. Nummer is the only key in any WHERE clause this class writes, so two
''' instances with the same Nummer write to or delete the same row.
''' </summary>
Public Class easylog
    Inherits altatec.MVVM.EntitieBase

    ' --- Table Columns as Properties ----------------------------------------------
    Private _Nummer As Long = -1
    ''' <summary>
    ''' The string fields start as Nothing. Geteasylog leaves a field at Nothing when its column is
    ''' NULL or was not selected, so after a read a field can be either Nothing or an empty string.
    ''' </summary>
    Private _SendungsRefNr As String
    Private _AbsRefNr As String
    Private _AbsBemerkung As String
    Private _MandRefNr As String
    Private _Verfahren As String
    Private _Teilnahme As String
    Private _Kostenstelle As String
    ''' <summary>
    ''' Long fields start at 0 in a fresh instance. Update writes them unquoted, so a Long that was
    ''' never set is stored as 0 and never as NULL.
    ''' </summary>
    Private _Produkt As Long
    Private _Serviceliste As String
    Private _NNWaehrung As String
    Private _TVWaehrung As String
    Private _EmpfRefNr As String
    Private _EmpfName1 As String
    Private _EmpfName2 As String
    Private _EmpfName3 As String
    Private _EmpfPLZ As String
    Private _EmpfOrt As String
    Private _EmpfOrtsteil As String
    Private _EmpfStrasse As String
    Private _EmpfHausNr As String
    Private _EmpfTel As String
    Private _EmpfFax As String
    Private _EmpfAnPartner As String
    Private _EmpfBemerkung As String
    Private _UStUdNr As String
    Private _EmpfLand As String
    ''' <summary>
    ''' The weight is kept as text, so Update quotes and escapes it like the other strings and does
    ''' no numeric check on it.
    ''' </summary>
    Private _Gewicht As String
    Private _Sendungsanzahl As Long
    Private _Zollwarenart As Long
    Private _Zollinhaltserklärung As String
    Private _VorausverfNat As Long
    Private _Unzustellbarkeitsanzeige As Long
    Private _VorausverfInt As Long
    Private _Lagerfrist As String
    Private _Rücktransportart As String
    Private _VorausverfEUROPRE As Long
    Private _VorausverfDHLEUROPACK As Long
    Private _IdentitaetspruefungEmpf As String
    Private _AbWSendungen As String
    Private _AbWAuftragsnr As String
    ''' <summary>
    ''' This order-date field is a String and goes through QuoteMySql on write.
    ''' RechnungsdatumIntExp, by contrast, is a Date and goes through SqlDatum.
    ''' </summary>
    Private _AbWAuftragsdat As String
    Private _AbWbbnNummer As String
    Private _IFfuerKolli As Long
    Private _Zugangsnummer As String
    Private _Inhalt As String
    Private _Verwendungszweck As String
    Private _SendungsinhaltIntExp As String
    Private _RechnungsartIntExp As Long
    Private _RechnungsnrIntExp As String
    ''' <summary>
    ''' A Date that was never assigned holds Date.MinValue, the VB default. Update still passes it
    ''' through SqlDatum, so this column is never written as NULL.
    ''' </summary>
    Private _RechnungsdatumIntExp As Date
    Private _UnterzeichnerIntExp As String
    Private _ZolltarifnrIntExp As String
    Private _BemerkungenIntExp As String
    Private _ExportartIntExp As Long
    Private _ExportgrundIntExp As String
    Private _RechnungsposIntExp As String
    ''' <summary>
    ''' Only reads and the long constructor fill this field. Neither the INSERT nor the UPDATE built
    ''' in Update names this column, so a TStamp changed on the object is not stored.
    ''' </summary>
    Private _TStamp As Date

    '----------------------------------------------------------------------
    ' .Net-Properties für die Binding-Eigenschaft
    ' WPF-Properties haben immer den gleichen Namen wie die Tabellen Spalten 
    ' .Net-Property feuert immmer einen NotifyPropertyChanged-Event
    ' Die .Net-Property (public) greift immer auf eine Private .Net-Property (private) zu
    '
    ' z.B.:
    ' <property name> as <type>
    '   get 
    '       return _<property name>
    '   end get
    '   set (value as <type)
    '       _<property name> = value
    '       notifypropertychanged
    '   end set
    '----------------------------------------------------------------------
    Public Property Nummer As Long
        Get
            ' Nummer starts at -1 in an instance made with New(). Update reads -1 as "no number
            ' assigned yet" and replaces it with a counter value before inserting.
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The string passed must match the property name exactly, because bound views look the
            ' change up by that name. The event is raised on every assignment, even when the new
            ' value equals the old one.
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Read at ordinal 1 in the SELECT * path and converted with ToString, so the column arrives as
    ''' text whatever its database type. Update writes it back single-quoted after QuoteMySql.
    ''' </summary>
    Public Property SendungsRefNr As String
        Get
            Return _SendungsRefNr
        End Get
        Set(ByVal value As String)
            _SendungsRefNr = value
            Me.NotifyPropertyChanged("SendungsRefNr")
        End Set
    End Property
    ''' <summary>
    ''' In the field-list path this property is filled only when sFelder contains an entry that
    ''' becomes ABSREFNR after upper-casing, prefix removal and trimming. In the SELECT * path it is
    ''' ordinal 2.
    ''' </summary>
    Public Property AbsRefNr As String
        Get
            Return _AbsRefNr
        End Get
        Set(ByVal value As String)
            _AbsRefNr = value
            Me.NotifyPropertyChanged("AbsRefNr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 3 in the SELECT * read. A NULL in the column leaves the property at its previous
    ''' value, which is Nothing for a freshly created instance.
    ''' </summary>
    Public Property AbsBemerkung As String
        Get
            Return _AbsBemerkung
        End Get
        Set(ByVal value As String)
            _AbsBemerkung = value
            Me.NotifyPropertyChanged("AbsBemerkung")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 4 in the SELECT * read and matched by the label MANDREFNR in the field-list read.
    ''' </summary>
    Public Property MandRefNr As String
        Get
            Return _MandRefNr
        End Get
        Set(ByVal value As String)
            _MandRefNr = value
            Me.NotifyPropertyChanged("MandRefNr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 5 in the SELECT * read. Both INSERT and UPDATE write it as a quoted, escaped string.
    ''' </summary>
    Public Property Verfahren As String
        Get
            Return _Verfahren
        End Get
        Set(ByVal value As String)
            _Verfahren = value
            Me.NotifyPropertyChanged("Verfahren")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 6 in the SELECT * read and matched by the label TEILNAHME in the field-list read.
    ''' </summary>
    Public Property Teilnahme As String
        Get
            Return _Teilnahme
        End Get
        Set(ByVal value As String)
            _Teilnahme = value
            Me.NotifyPropertyChanged("Teilnahme")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 7 in the SELECT * read. The value is stored as text even if the column holds
    ''' numbers, because every read of it goes through ToString.
    ''' </summary>
    Public Property Kostenstelle As String
        Get
            Return _Kostenstelle
        End Get
        Set(ByVal value As String)
            _Kostenstelle = value
            Me.NotifyPropertyChanged("Kostenstelle")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 8 in the SELECT * read. The reader value is assigned to a Long by implicit
    ''' conversion, so a non-numeric column value would throw an exception there. Update
    ''' concatenates it unquoted; for example, 5 becomes "Produkt = 5".
    ''' </summary>
    Public Property Produkt As Long
        Get
            Return _Produkt
        End Get
        Set(ByVal value As Long)
            _Produkt = value
            Me.NotifyPropertyChanged("Produkt")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 9 in the SELECT * read and matched by the label SERVICELISTE in the field-list read.
    ''' </summary>
    Public Property Serviceliste As String
        Get
            Return _Serviceliste
        End Get
        Set(ByVal value As String)
            _Serviceliste = value
            Me.NotifyPropertyChanged("Serviceliste")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 10 in the SELECT * read. Like the other string columns, it is quoted on write.
    ''' </summary>
    Public Property NNWaehrung As String
        Get
            Return _NNWaehrung
        End Get
        Set(ByVal value As String)
            _NNWaehrung = value
            Me.NotifyPropertyChanged("NNWaehrung")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 11 in the SELECT * read and matched by the label TVWAEHRUNG in the field-list read.
    ''' </summary>
    Public Property TVWaehrung As String
        Get
            Return _TVWaehrung
        End Get
        Set(ByVal value As String)
            _TVWaehrung = value
            Me.NotifyPropertyChanged("TVWaehrung")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 12 in the SELECT * read. The first of the recipient block, which occupies ordinals
    ''' 12 through 26.
    ''' </summary>
    Public Property EmpfRefNr As String
        Get
            Return _EmpfRefNr
        End Get
        Set(ByVal value As String)
            _EmpfRefNr = value
            Me.NotifyPropertyChanged("EmpfRefNr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 13 in the SELECT * read and matched by EMPFNAME1. The digit survives ToUpper
    ''' unchanged.
    ''' </summary>
    Public Property EmpfName1 As String
        Get
            Return _EmpfName1
        End Get
        Set(ByVal value As String)
            _EmpfName1 = value
            Me.NotifyPropertyChanged("EmpfName1")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 14 in the SELECT * read and matched by EMPFNAME2 in the field-list read.
    ''' </summary>
    Public Property EmpfName2 As String
        Get
            Return _EmpfName2
        End Get
        Set(ByVal value As String)
            _EmpfName2 = value
            Me.NotifyPropertyChanged("EmpfName2")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 15 in the SELECT * read and matched by EMPFNAME3 in the field-list read.
    ''' </summary>
    Public Property EmpfName3 As String
        Get
            Return _EmpfName3
        End Get
        Set(ByVal value As String)
            _EmpfName3 = value
            Me.NotifyPropertyChanged("EmpfName3")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 16 in the SELECT * read. The value is kept as text, so leading zeros in a stored
    ''' postal code are preserved through ToString and the quoted write.
    ''' </summary>
    Public Property EmpfPLZ As String
        Get
            Return _EmpfPLZ
        End Get
        Set(ByVal value As String)
            _EmpfPLZ = value
            Me.NotifyPropertyChanged("EmpfPLZ")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 17 in the SELECT * read and matched by EMPFORT in the field-list read.
    ''' </summary>
    Public Property EmpfOrt As String
        Get
            Return _EmpfOrt
        End Get
        Set(ByVal value As String)
            _EmpfOrt = value
            Me.NotifyPropertyChanged("EmpfOrt")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 18 in the SELECT * read and matched by EMPFORTSTEIL in the field-list read.
    ''' </summary>
    Public Property EmpfOrtsteil As String
        Get
            Return _EmpfOrtsteil
        End Get
        Set(ByVal value As String)
            _EmpfOrtsteil = value
            Me.NotifyPropertyChanged("EmpfOrtsteil")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 19 in the SELECT * read and matched by EMPFSTRASSE in the field-list read.
    ''' </summary>
    Public Property EmpfStrasse As String
        Get
            Return _EmpfStrasse
        End Get
        Set(ByVal value As String)
            _EmpfStrasse = value
            Me.NotifyPropertyChanged("EmpfStrasse")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 20 in the SELECT * read. The value is text, so house numbers such as "12a"
    ''' round-trip unchanged.
    ''' </summary>
    Public Property EmpfHausNr As String
        Get
            Return _EmpfHausNr
        End Get
        Set(ByVal value As String)
            _EmpfHausNr = value
            Me.NotifyPropertyChanged("EmpfHausNr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 21 in the SELECT * read and matched by EMPFTEL in the field-list read.
    ''' </summary>
    Public Property EmpfTel As String
        Get
            Return _EmpfTel
        End Get
        Set(ByVal value As String)
            _EmpfTel = value
            Me.NotifyPropertyChanged("EmpfTel")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 22 in the SELECT * read and matched by EMPFFAX in the field-list read.
    ''' </summary>
    Public Property EmpfFax As String
        Get
            Return _EmpfFax
        End Get
        Set(ByVal value As String)
            _EmpfFax = value
            Me.NotifyPropertyChanged("EmpfFax")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 23 in the SELECT * read and matched by EMPFANPARTNER in the field-list read.
    ''' </summary>
    Public Property EmpfAnPartner As String
        Get
            Return _EmpfAnPartner
        End Get
        Set(ByVal value As String)
            _EmpfAnPartner = value
            Me.NotifyPropertyChanged("EmpfAnPartner")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 24 in the SELECT * read. Quoted and escaped on write like the other free-text
    ''' columns.
    ''' </summary>
    Public Property EmpfBemerkung As String
        Get
            Return _EmpfBemerkung
        End Get
        Set(ByVal value As String)
            _EmpfBemerkung = value
            Me.NotifyPropertyChanged("EmpfBemerkung")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 25 in the SELECT * read and matched by USTUDNR in the field-list read.
    ''' </summary>
    Public Property UStUdNr As String
        Get
            Return _UStUdNr
        End Get
        Set(ByVal value As String)
            _UStUdNr = value
            Me.NotifyPropertyChanged("UStUdNr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 26 in the SELECT * read, the last of the recipient block.
    ''' </summary>
    Public Property EmpfLand As String
        Get
            Return _EmpfLand
        End Get
        Set(ByVal value As String)
            _EmpfLand = value
            Me.NotifyPropertyChanged("EmpfLand")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 27 in the SELECT * read. Although the name suggests a number, the value is read
    ''' through ToString and written quoted.
    ''' </summary>
    Public Property Gewicht As String
        Get
            Return _Gewicht
        End Get
        Set(ByVal value As String)
            _Gewicht = value
            Me.NotifyPropertyChanged("Gewicht")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 28 in the SELECT * read. The value is converted implicitly to Long and written
    ''' unquoted.
    ''' </summary>
    Public Property Sendungsanzahl As Long
        Get
            Return _Sendungsanzahl
        End Get
        Set(ByVal value As Long)
            _Sendungsanzahl = value
            Me.NotifyPropertyChanged("Sendungsanzahl")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 29 in the SELECT * read. It is numeric, so the INSERT places it without quotes
    ''' between Sendungsanzahl and Zollinhaltserklärung.
    ''' </summary>
    Public Property Zollwarenart As Long
        Get
            Return _Zollwarenart
        End Get
        Set(ByVal value As Long)
            _Zollwarenart = value
            Me.NotifyPropertyChanged("Zollwarenart")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 30 in the SELECT * read. Its field-list label is ZOLLINHALTSERKLÄRUNG, which only
    ''' matches if ToUpper turns the user's ä into Ä.
    ''' </summary>
    Public Property Zollinhaltserklärung As String
        Get
            Return _Zollinhaltserklärung
        End Get
        Set(ByVal value As String)
            _Zollinhaltserklärung = value
            Me.NotifyPropertyChanged("Zollinhaltserklärung")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 31 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property VorausverfNat As Long
        Get
            Return _VorausverfNat
        End Get
        Set(ByVal value As Long)
            _VorausverfNat = value
            Me.NotifyPropertyChanged("VorausverfNat")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 32 in the SELECT * read. This is a Long, so a NULL column leaves it at 0 on a fresh
    ''' instance, and Update then writes 0.
    ''' </summary>
    Public Property Unzustellbarkeitsanzeige As Long
        Get
            Return _Unzustellbarkeitsanzeige
        End Get
        Set(ByVal value As Long)
            _Unzustellbarkeitsanzeige = value
            Me.NotifyPropertyChanged("Unzustellbarkeitsanzeige")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 33 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property VorausverfInt As Long
        Get
            Return _VorausverfInt
        End Get
        Set(ByVal value As Long)
            _VorausverfInt = value
            Me.NotifyPropertyChanged("VorausverfInt")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 34 in the SELECT * read. This is a String and is quoted on write.
    ''' </summary>
    Public Property Lagerfrist As String
        Get
            Return _Lagerfrist
        End Get
        Set(ByVal value As String)
            _Lagerfrist = value
            Me.NotifyPropertyChanged("Lagerfrist")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 35 in the SELECT * read. Its field-list label RÜCKTRANSPORTART depends on ToUpper
    ''' mapping ü to Ü.
    ''' </summary>
    Public Property Rücktransportart As String
        Get
            Return _Rücktransportart
        End Get
        Set(ByVal value As String)
            _Rücktransportart = value
            Me.NotifyPropertyChanged("Rücktransportart")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 36 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property VorausverfEUROPRE As Long
        Get
            Return _VorausverfEUROPRE
        End Get
        Set(ByVal value As Long)
            _VorausverfEUROPRE = value
            Me.NotifyPropertyChanged("VorausverfEUROPRE")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 37 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property VorausverfDHLEUROPACK As Long
        Get
            Return _VorausverfDHLEUROPACK
        End Get
        Set(ByVal value As Long)
            _VorausverfDHLEUROPACK = value
            Me.NotifyPropertyChanged("VorausverfDHLEUROPACK")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 38 in the SELECT * read and matched by IDENTITAETSPRUEFUNGEMPF in the field-list
    ''' read.
    ''' </summary>
    Public Property IdentitaetspruefungEmpf As String
        Get
            Return _IdentitaetspruefungEmpf
        End Get
        Set(ByVal value As String)
            _IdentitaetspruefungEmpf = value
            Me.NotifyPropertyChanged("IdentitaetspruefungEmpf")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 39 in the SELECT * read. It opens the AbW group, which occupies ordinals 39 through
    ''' 42.
    ''' </summary>
    Public Property AbWSendungen As String
        Get
            Return _AbWSendungen
        End Get
        Set(ByVal value As String)
            _AbWSendungen = value
            Me.NotifyPropertyChanged("AbWSendungen")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 40 in the SELECT * read and matched by ABWAUFTRAGSNR in the field-list read.
    ''' </summary>
    Public Property AbWAuftragsnr As String
        Get
            Return _AbWAuftragsnr
        End Get
        Set(ByVal value As String)
            _AbWAuftragsnr = value
            Me.NotifyPropertyChanged("AbWAuftragsnr")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 41 in the SELECT * read. Any date in this column arrives as the ToString text of the
    ''' reader value and is written back as that quoted text.
    ''' </summary>
    Public Property AbWAuftragsdat As String
        Get
            Return _AbWAuftragsdat
        End Get
        Set(ByVal value As String)
            _AbWAuftragsdat = value
            Me.NotifyPropertyChanged("AbWAuftragsdat")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 42 in the SELECT * read and matched by ABWBBNNUMMER in the field-list read.
    ''' </summary>
    Public Property AbWbbnNummer As String
        Get
            Return _AbWbbnNummer
        End Get
        Set(ByVal value As String)
            _AbWbbnNummer = value
            Me.NotifyPropertyChanged("AbWbbnNummer")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 43 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property IFfuerKolli As Long
        Get
            Return _IFfuerKolli
        End Get
        Set(ByVal value As Long)
            _IFfuerKolli = value
            Me.NotifyPropertyChanged("IFfuerKolli")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 44 in the SELECT * read and matched by ZUGANGSNUMMER in the field-list read.
    ''' </summary>
    Public Property Zugangsnummer As String
        Get
            Return _Zugangsnummer
        End Get
        Set(ByVal value As String)
            _Zugangsnummer = value
            Me.NotifyPropertyChanged("Zugangsnummer")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 45 in the SELECT * read and matched by INHALT in the field-list read.
    ''' </summary>
    Public Property Inhalt As String
        Get
            Return _Inhalt
        End Get
        Set(ByVal value As String)
            _Inhalt = value
            Me.NotifyPropertyChanged("Inhalt")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 46 in the SELECT * read. It is the last column in the first line of the INSERT
    ''' column list.
    ''' </summary>
    Public Property Verwendungszweck As String
        Get
            Return _Verwendungszweck
        End Get
        Set(ByVal value As String)
            _Verwendungszweck = value
            Me.NotifyPropertyChanged("Verwendungszweck")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 47 in the SELECT * read. It opens the IntExp group, which runs through ordinal 56
    ''' and forms the second line of the INSERT column list.
    ''' </summary>
    Public Property SendungsinhaltIntExp As String
        Get
            Return _SendungsinhaltIntExp
        End Get
        Set(ByVal value As String)
            _SendungsinhaltIntExp = value
            Me.NotifyPropertyChanged("SendungsinhaltIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 48 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property RechnungsartIntExp As Long
        Get
            Return _RechnungsartIntExp
        End Get
        Set(ByVal value As Long)
            _RechnungsartIntExp = value
            Me.NotifyPropertyChanged("RechnungsartIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 49 in the SELECT * read. This is a String and is quoted on write.
    ''' </summary>
    Public Property RechnungsnrIntExp As String
        Get
            Return _RechnungsnrIntExp
        End Get
        Set(ByVal value As String)
            _RechnungsnrIntExp = value
            Me.NotifyPropertyChanged("RechnungsnrIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 50 in the SELECT * read. It is read with GetDateTime rather than the indexer, so the
    ''' column must hold a value the reader can return as a DateTime. Update formats it with
    ''' SqlDatum inside single quotes.
    ''' </summary>
    Public Property RechnungsdatumIntExp As Date
        Get
            Return _RechnungsdatumIntExp
        End Get
        Set(ByVal value As Date)
            _RechnungsdatumIntExp = value
            Me.NotifyPropertyChanged("RechnungsdatumIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 51 in the SELECT * read and matched by UNTERZEICHNERINTEXP in the field-list read.
    ''' </summary>
    Public Property UnterzeichnerIntExp As String
        Get
            Return _UnterzeichnerIntExp
        End Get
        Set(ByVal value As String)
            _UnterzeichnerIntExp = value
            Me.NotifyPropertyChanged("UnterzeichnerIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 52 in the SELECT * read. It is kept as text, so tariff numbers keep any leading
    ''' zeros.
    ''' </summary>
    Public Property ZolltarifnrIntExp As String
        Get
            Return _ZolltarifnrIntExp
        End Get
        Set(ByVal value As String)
            _ZolltarifnrIntExp = value
            Me.NotifyPropertyChanged("ZolltarifnrIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 53 in the SELECT * read and matched by BEMERKUNGENINTEXP in the field-list read.
    ''' </summary>
    Public Property BemerkungenIntExp As String
        Get
            Return _BemerkungenIntExp
        End Get
        Set(ByVal value As String)
            _BemerkungenIntExp = value
            Me.NotifyPropertyChanged("BemerkungenIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 54 in the SELECT * read. This is a Long and is written unquoted.
    ''' </summary>
    Public Property ExportartIntExp As Long
        Get
            Return _ExportartIntExp
        End Get
        Set(ByVal value As Long)
            _ExportartIntExp = value
            Me.NotifyPropertyChanged("ExportartIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 55 in the SELECT * read and matched by EXPORTGRUNDINTEXP in the field-list read.
    ''' </summary>
    Public Property ExportgrundIntExp As String
        Get
            Return _ExportgrundIntExp
        End Get
        Set(ByVal value As String)
            _ExportgrundIntExp = value
            Me.NotifyPropertyChanged("ExportgrundIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 56 in the SELECT * read. It is the last value in both the INSERT and the UPDATE,
    ''' which is why it is followed by the closing parenthesis or the WHERE clause instead of a
    ''' comma.
    ''' </summary>
    Public Property RechnungsposIntExp As String
        Get
            Return _RechnungsposIntExp
        End Get
        Set(ByVal value As String)
            _RechnungsposIntExp = value
            Me.NotifyPropertyChanged("RechnungsposIntExp")
        End Set
    End Property
    ''' <summary>
    ''' Ordinal 57 in the SELECT * read, read with GetDateTime. Update never writes this column, so
    ''' its value comes only from the database or from the long constructor.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its declared default: Nummer at -1, Longs at 0, Strings at Nothing and
    ''' Dates at Date.MinValue. Geteasylog uses this constructor for each row before filling it.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes one argument per column in table order. It assigns the backing fields directly, so no
    ''' change notifications are raised and Database is not set on the new instance.
    ''' </summary>
    Public Sub New(ByVal nummer As Long,
                   ByVal sendungsrefnr As String,
                   ByVal absrefnr As String,
                   ByVal absbemerkung As String,
                   ByVal mandrefnr As String,
                   ByVal verfahren As String,
                   ByVal teilnahme As String,
                   ByVal kostenstelle As String,
                   ByVal produkt As Long,
                   ByVal serviceliste As String,
                   ByVal nnwaehrung As String,
                   ByVal tvwaehrung As String,
                   ByVal empfrefnr As String,
                   ByVal empfname1 As String,
                   ByVal empfname2 As String,
                   ByVal empfname3 As String,
                   ByVal empfplz As String,
                   ByVal empfort As String,
                   ByVal empfortsteil As String,
                   ByVal empfstrasse As String,
                   ByVal empfhausnr As String,
                   ByVal empftel As String,
                   ByVal empffax As String,
                   ByVal empfanpartner As String,
                   ByVal empfbemerkung As String,
                   ByVal ustudnr As String,
                   ByVal empfland As String,
                   ByVal gewicht As String,
                   ByVal sendungsanzahl As Long,
                   ByVal zollwarenart As Long,
                   ByVal zollinhaltserklärung As String,
                   ByVal vorausverfnat As Long,
                   ByVal unzustellbarkeitsanzeige As Long,
                   ByVal vorausverfint As Long,
                   ByVal lagerfrist As String,
                   ByVal rücktransportart As String,
                   ByVal vorausverfeuropre As Long,
                   ByVal vorausverfdhleuropack As Long,
                   ByVal identitaetspruefungempf As String,
                   ByVal abwsendungen As String,
                   ByVal abwauftragsnr As String,
                   ByVal abwauftragsdat As String,
                   ByVal abwbbnnummer As String,
                   ByVal iffuerkolli As Long,
                   ByVal zugangsnummer As String,
                   ByVal inhalt As String,
                   ByVal verwendungszweck As String,
                   ByVal sendungsinhaltintexp As String,
                   ByVal rechnungsartintexp As Long,
                   ByVal rechnungsnrintexp As String,
                   ByVal rechnungsdatumintexp As Date,
                   ByVal unterzeichnerintexp As String,
                   ByVal zolltarifnrintexp As String,
                   ByVal bemerkungenintexp As String,
                   ByVal exportartintexp As Long,
                   ByVal exportgrundintexp As String,
                   ByVal rechnungsposintexp As String,
                   ByVal tstamp As Date)
        ' Passing -1 here keeps the "unsaved" meaning that Update checks. Any other value is
        ' treated as an existing key or a chosen new key.
        _Nummer = nummer
        _SendungsRefNr = sendungsrefnr
        _AbsRefNr = absrefnr
        _AbsBemerkung = absbemerkung
        _MandRefNr = mandrefnr
        _Verfahren = verfahren
        _Teilnahme = teilnahme
        _Kostenstelle = kostenstelle
        _Produkt = produkt
        _Serviceliste = serviceliste
        _NNWaehrung = nnwaehrung
        _TVWaehrung = tvwaehrung
        _EmpfRefNr = empfrefnr
        _EmpfName1 = empfname1
        _EmpfName2 = empfname2
        _EmpfName3 = empfname3
        _EmpfPLZ = empfplz
        _EmpfOrt = empfort
        _EmpfOrtsteil = empfortsteil
        _EmpfStrasse = empfstrasse
        _EmpfHausNr = empfhausnr
        _EmpfTel = empftel
        _EmpfFax = empffax
        _EmpfAnPartner = empfanpartner
        _EmpfBemerkung = empfbemerkung
        _UStUdNr = ustudnr
        _EmpfLand = empfland
        _Gewicht = gewicht
        _Sendungsanzahl = sendungsanzahl
        _Zollwarenart = zollwarenart
        _Zollinhaltserklärung = zollinhaltserklärung
        _VorausverfNat = vorausverfnat
        _Unzustellbarkeitsanzeige = unzustellbarkeitsanzeige
        _VorausverfInt = vorausverfint
        _Lagerfrist = lagerfrist
        _Rücktransportart = rücktransportart
        _VorausverfEUROPRE = vorausverfeuropre
        _VorausverfDHLEUROPACK = vorausverfdhleuropack
        _IdentitaetspruefungEmpf = identitaetspruefungempf
        _AbWSendungen = abwsendungen
        _AbWAuftragsnr = abwauftragsnr
        _AbWAuftragsdat = abwauftragsdat
        _AbWbbnNummer = abwbbnnummer
        _IFfuerKolli = iffuerkolli
        _Zugangsnummer = zugangsnummer
        _Inhalt = inhalt
        _Verwendungszweck = verwendungszweck
        _SendungsinhaltIntExp = sendungsinhaltintexp
        _RechnungsartIntExp = rechnungsartintexp
        _RechnungsnrIntExp = rechnungsnrintexp
        _RechnungsdatumIntExp = rechnungsdatumintexp
        _UnterzeichnerIntExp = unterzeichnerintexp
        _ZolltarifnrIntExp = zolltarifnrintexp
        _BemerkungenIntExp = bemerkungenintexp
        _ExportartIntExp = exportartintexp
        _ExportgrundIntExp = exportgrundintexp
        _RechnungsposIntExp = rechnungsposintexp
        ' This is the only code path besides a read that sets _TStamp.
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Runs one SELECT against Datenbank and returns one new instance per result row, in reader
    ''' order. sFelder is either "*" or a comma-separated list of column names. WhereBediengung is
    ''' the text after WHERE, or empty for all rows. sFelder must not be Nothing, because ToUpper is
    ''' called on it before anything else.
    ''' </summary>
    Public Function Geteasylog(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of easylog)
        ' Created before the query runs, so a query with no rows returns this empty collection and
        ' never Nothing.
        Dim listeeasylog As New ObservableCollection(Of easylog)

        ' Called on every invocation, before the command is built or the database is touched.
        altatecClient.Init(Nothing)

        '----------------------------------------------------------------------------
        'Hat den select-befehel zusammenstellen
        '----------------------------------------------------------------------------
        Dim sCommand As String = String.Empty

        ' Turns the field list into the labels used by the Select Case below. For example,
        ' "easylog.Nummer, EmpfOrt" becomes "EASYLOG.NUMMER, EMPFORT" after ToUpper, then "NUMMER,
        ' EMPFORT" after the prefix is removed, then {"NUMMER", " EMPFORT"} after the split. The
        ' leading space is removed later by Trim. ToUpper uses the current culture, and the labels
        ' assume it maps ä, ü and i to Ä, Ü and I.
        Dim Felder As String() = Split(sFelder.ToUpper().Replace("EASYLOG.", ""), ",")

        ' The "*" test compares the original text, so " *" or "easylog.*" take the field-list
        ' branch instead.
        If sFelder = "*" Then
            ' VB's = operator treats Nothing and "" as equal for strings, so a Nothing
            ' WhereBediengung also produces a query without WHERE.
            If WhereBediengung = String.Empty Then
                sCommand = "SELECT * FROM easylog;"
            Else
                ' WhereBediengung is placed into the SQL text verbatim, so it must already be
                ' valid SQL that uses the table's column names and contains its own quoting.
                sCommand = String.Format("SELECT * FROM easylog WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                ' sFelder is inserted as written, not as the upper-cased copy, so the database
                ' receives the caller's original spelling.
                sCommand = String.Format("SELECT {0} FROM easylog;", sFelder)
            Else
                sCommand = String.Format("SELECT {0} FROM easylog WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        ' This assignment runs whatever the branch above chose and sets the final command text.
        ' With sFelder = "*" it yields the same "SELECT * FROM easylog" as before, with or without
        ' WHERE.
        If WhereBediengung = String.Empty Then
            sCommand = String.Format("SELECT {0} FROM easylog;", sFelder)
        Else
            sCommand = String.Format("SELECT {0} FROM easylog WHERE {1}; ", sFelder, WhereBediengung)
        End If


        '----------------------------------------------------------------------------
        'Datensätze holen
        '----------------------------------------------------------------------------
        Using container As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sCommand, Datenbank)

            ' With no rows, the loop is skipped and the collection stays empty.
            If container.Reader.HasRows Then
                Do While container.Reader.Read()
                    ' A new instance per row starts with Nummer -1 and empty fields. A column that
                    ' is NULL or not selected keeps that default.
                    Dim neueeasylog As New easylog

                    ' Chooses how columns are located. "*" reads by fixed ordinal, and anything
                    ' else looks each requested name up in the result.
                    If sFelder = "*" Then
                        'lese alle Datenfelder aus
                        If Not container.Reader.IsDBNull(0) Then
                            ' The reader returns an Object, and VB converts it implicitly to Long
                            ' on assignment. A non-numeric value would throw an exception here and
                            ' end the whole read.
                            neueeasylog.Nummer = container.Reader("Nummer")
                        End If
                        If Not container.Reader.IsDBNull(1) Then
                            neueeasylog.SendungsRefNr = container.Reader("SendungsRefNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(2) Then
                            neueeasylog.AbsRefNr = container.Reader("AbsRefNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(3) Then
                            neueeasylog.AbsBemerkung = container.Reader("AbsBemerkung").ToString
                        End If
                        If Not container.Reader.IsDBNull(4) Then
                            neueeasylog.MandRefNr = container.Reader("MandRefNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(5) Then
                            neueeasylog.Verfahren = container.Reader("Verfahren").ToString
                        End If
                        If Not container.Reader.IsDBNull(6) Then
                            neueeasylog.Teilnahme = container.Reader("Teilnahme").ToString
                        End If
                        If Not container.Reader.IsDBNull(7) Then
                            neueeasylog.Kostenstelle = container.Reader("Kostenstelle").ToString
                        End If
                        If Not container.Reader.IsDBNull(8) Then
                            ' Same implicit Object-to-Long conversion as for Nummer. The other
                            ' Long columns in this branch follow the same pattern.
                            neueeasylog.Produkt = container.Reader("Produkt")
                        End If
                        If Not container.Reader.IsDBNull(9) Then
                            neueeasylog.Serviceliste = container.Reader("Serviceliste").ToString
                        End If
                        If Not container.Reader.IsDBNull(10) Then
                            neueeasylog.NNWaehrung = container.Reader("NNWaehrung").ToString
                        End If
                        If Not container.Reader.IsDBNull(11) Then
                            neueeasylog.TVWaehrung = container.Reader("TVWaehrung").ToString
                        End If
                        If Not container.Reader.IsDBNull(12) Then
                            neueeasylog.EmpfRefNr = container.Reader("EmpfRefNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(13) Then
                            neueeasylog.EmpfName1 = container.Reader("EmpfName1").ToString
                        End If
                        If Not container.Reader.IsDBNull(14) Then
                            neueeasylog.EmpfName2 = container.Reader("EmpfName2").ToString
                        End If
                        If Not container.Reader.IsDBNull(15) Then
                            neueeasylog.EmpfName3 = container.Reader("EmpfName3").ToString
                        End If
                        If Not container.Reader.IsDBNull(16) Then
                            neueeasylog.EmpfPLZ = container.Reader("EmpfPLZ").ToString
                        End If
                        If Not container.Reader.IsDBNull(17) Then
                            neueeasylog.EmpfOrt = container.Reader("EmpfOrt").ToString
                        End If
                        If Not container.Reader.IsDBNull(18) Then
                            neueeasylog.EmpfOrtsteil = container.Reader("EmpfOrtsteil").ToString
                        End If
                        If Not container.Reader.IsDBNull(19) Then
                            neueeasylog.EmpfStrasse = container.Reader("EmpfStrasse").ToString
                        End If
                        If Not container.Reader.IsDBNull(20) Then
                            neueeasylog.EmpfHausNr = container.Reader("EmpfHausNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(21) Then
                            neueeasylog.EmpfTel = container.Reader("EmpfTel").ToString
                        End If
                        If Not container.Reader.IsDBNull(22) Then
                            neueeasylog.EmpfFax = container.Reader("EmpfFax").ToString
                        End If
                        If Not container.Reader.IsDBNull(23) Then
                            neueeasylog.EmpfAnPartner = container.Reader("EmpfAnPartner").ToString
                        End If
                        If Not container.Reader.IsDBNull(24) Then
                            neueeasylog.EmpfBemerkung = container.Reader("EmpfBemerkung").ToString
                        End If
                        If Not container.Reader.IsDBNull(25) Then
                            neueeasylog.UStUdNr = container.Reader("UStUdNr").ToString
                        End If
                        If Not container.Reader.IsDBNull(26) Then
                            neueeasylog.EmpfLand = container.Reader("EmpfLand").ToString
                        End If
                        If Not container.Reader.IsDBNull(27) Then
                            neueeasylog.Gewicht = container.Reader("Gewicht").ToString
                        End If
                        If Not container.Reader.IsDBNull(28) Then
                            neueeasylog.Sendungsanzahl = container.Reader("Sendungsanzahl")
                        End If
                        If Not container.Reader.IsDBNull(29) Then
                            neueeasylog.Zollwarenart = container.Reader("Zollwarenart")
                        End If
                        If Not container.Reader.IsDBNull(30) Then
                            neueeasylog.Zollinhaltserklärung = container.Reader("Zollinhaltserklärung").ToString
                        End If
                        If Not container.Reader.IsDBNull(31) Then
                            neueeasylog.VorausverfNat = container.Reader("VorausverfNat")
                        End If
                        If Not container.Reader.IsDBNull(32) Then
                            neueeasylog.Unzustellbarkeitsanzeige = container.Reader("Unzustellbarkeitsanzeige")
                        End If
                        If Not container.Reader.IsDBNull(33) Then
                            neueeasylog.VorausverfInt = container.Reader("VorausverfInt")
                        End If
                        If Not container.Reader.IsDBNull(34) Then
                            neueeasylog.Lagerfrist = container.Reader("Lagerfrist").ToString
                        End If
                        If Not container.Reader.IsDBNull(35) Then
                            neueeasylog.Rücktransportart = container.Reader("Rücktransportart").ToString
                        End If
                        If Not container.Reader.IsDBNull(36) Then
                            neueeasylog.VorausverfEUROPRE = container.Reader("VorausverfEUROPRE")
                        End If
                        If Not container.Reader.IsDBNull(37) Then
                            neueeasylog.VorausverfDHLEUROPACK = container.Reader("VorausverfDHLEUROPACK")
                        End If
                        If Not container.Reader.IsDBNull(38) Then
                            neueeasylog.IdentitaetspruefungEmpf = container.Reader("IdentitaetspruefungEmpf").ToString
                        End If
                        If Not container.Reader.IsDBNull(39) Then
                            neueeasylog.AbWSendungen = container.Reader("AbWSendungen").ToString
                        End If
                        If Not container.Reader.IsDBNull(40) Then
                            neueeasylog.AbWAuftragsnr = container.Reader("AbWAuftragsnr").ToString
                        End If
                        If Not container.Reader.IsDBNull(41) Then
                            neueeasylog.AbWAuftragsdat = container.Reader("AbWAuftragsdat").ToString
                        End If
                        If Not container.Reader.IsDBNull(42) Then
                            neueeasylog.AbWbbnNummer = container.Reader("AbWbbnNummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(43) Then
                            neueeasylog.IFfuerKolli = container.Reader("IFfuerKolli")
                        End If
                        If Not container.Reader.IsDBNull(44) Then
                            neueeasylog.Zugangsnummer = container.Reader("Zugangsnummer").ToString
                        End If
                        If Not container.Reader.IsDBNull(45) Then
                            neueeasylog.Inhalt = container.Reader("Inhalt").ToString
                        End If
                        If Not container.Reader.IsDBNull(46) Then
                            neueeasylog.Verwendungszweck = container.Reader("Verwendungszweck").ToString
                        End If
                        If Not container.Reader.IsDBNull(47) Then
                            neueeasylog.SendungsinhaltIntExp = container.Reader("SendungsinhaltIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(48) Then
                            neueeasylog.RechnungsartIntExp = container.Reader("RechnungsartIntExp")
                        End If
                        If Not container.Reader.IsDBNull(49) Then
                            neueeasylog.RechnungsnrIntExp = container.Reader("RechnungsnrIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(50) Then
                            ' GetDateTime by column name returns a typed DateTime directly instead
                            ' of going through the Object indexer and a conversion.
                            neueeasylog.RechnungsdatumIntExp = container.Reader.GetDateTime("RechnungsdatumIntExp")
                        End If
                        If Not container.Reader.IsDBNull(51) Then
                            neueeasylog.UnterzeichnerIntExp = container.Reader("UnterzeichnerIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(52) Then
                            neueeasylog.ZolltarifnrIntExp = container.Reader("ZolltarifnrIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(53) Then
                            neueeasylog.BemerkungenIntExp = container.Reader("BemerkungenIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(54) Then
                            neueeasylog.ExportartIntExp = container.Reader("ExportartIntExp")
                        End If
                        If Not container.Reader.IsDBNull(55) Then
                            neueeasylog.ExportgrundIntExp = container.Reader("ExportgrundIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(56) Then
                            neueeasylog.RechnungsposIntExp = container.Reader("RechnungsposIntExp").ToString
                        End If
                        If Not container.Reader.IsDBNull(57) Then
                            ' The last column, ordinal 57. A table with fewer columns would make
                            ' IsDBNull(57) throw an exception rather than skip the value.
                            neueeasylog.TStamp = container.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        'Spaltenname in Konsatante umwandeln
                        For Each Feld As String In Felder
                            ' Each trimmed label is compared with upper-case column names. An
                            ' entry that matches no Case, such as a misspelled name or "NUMMER AS
                            ' X", is ignored without error. A name listed twice is simply read
                            ' twice.
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the current result,
                                    ' so the order of entries in sFelder does not matter. A name
                                    ' that matches a Case here but is missing from the result
                                    ' would make GetOrdinal throw an exception.
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then
                                        neueeasylog.Nummer = container.Reader("Nummer")
                                    End If
                                Case "SENDUNGSREFNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SendungsRefNr")) Then
                                        neueeasylog.SendungsRefNr = container.Reader("SendungsRefNr").ToString
                                    End If
                                Case "ABSREFNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbsRefNr")) Then
                                        neueeasylog.AbsRefNr = container.Reader("AbsRefNr").ToString
                                    End If
                                Case "ABSBEMERKUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbsBemerkung")) Then
                                        neueeasylog.AbsBemerkung = container.Reader("AbsBemerkung").ToString
                                    End If
                                Case "MANDREFNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("MandRefNr")) Then
                                        neueeasylog.MandRefNr = container.Reader("MandRefNr").ToString
                                    End If
                                Case "VERFAHREN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Verfahren")) Then
                                        neueeasylog.Verfahren = container.Reader("Verfahren").ToString
                                    End If
                                Case "TEILNAHME"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Teilnahme")) Then
                                        neueeasylog.Teilnahme = container.Reader("Teilnahme").ToString
                                    End If
                                Case "KOSTENSTELLE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kostenstelle")) Then
                                        neueeasylog.Kostenstelle = container.Reader("Kostenstelle").ToString
                                    End If
                                Case "PRODUKT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Produkt")) Then
                                        neueeasylog.Produkt = container.Reader("Produkt")
                                    End If
                                Case "SERVICELISTE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Serviceliste")) Then
                                        neueeasylog.Serviceliste = container.Reader("Serviceliste").ToString
                                    End If
                                Case "NNWAEHRUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("NNWaehrung")) Then
                                        neueeasylog.NNWaehrung = container.Reader("NNWaehrung").ToString
                                    End If
                                Case "TVWAEHRUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TVWaehrung")) Then
                                        neueeasylog.TVWaehrung = container.Reader("TVWaehrung").ToString
                                    End If
                                Case "EMPFREFNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfRefNr")) Then
                                        neueeasylog.EmpfRefNr = container.Reader("EmpfRefNr").ToString
                                    End If
                                Case "EMPFNAME1"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfName1")) Then
                                        neueeasylog.EmpfName1 = container.Reader("EmpfName1").ToString
                                    End If
                                Case "EMPFNAME2"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfName2")) Then
                                        neueeasylog.EmpfName2 = container.Reader("EmpfName2").ToString
                                    End If
                                Case "EMPFNAME3"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfName3")) Then
                                        neueeasylog.EmpfName3 = container.Reader("EmpfName3").ToString
                                    End If
                                Case "EMPFPLZ"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfPLZ")) Then
                                        neueeasylog.EmpfPLZ = container.Reader("EmpfPLZ").ToString
                                    End If
                                Case "EMPFORT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfOrt")) Then
                                        neueeasylog.EmpfOrt = container.Reader("EmpfOrt").ToString
                                    End If
                                Case "EMPFORTSTEIL"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfOrtsteil")) Then
                                        neueeasylog.EmpfOrtsteil = container.Reader("EmpfOrtsteil").ToString
                                    End If
                                Case "EMPFSTRASSE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfStrasse")) Then
                                        neueeasylog.EmpfStrasse = container.Reader("EmpfStrasse").ToString
                                    End If
                                Case "EMPFHAUSNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfHausNr")) Then
                                        neueeasylog.EmpfHausNr = container.Reader("EmpfHausNr").ToString
                                    End If
                                Case "EMPFTEL"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfTel")) Then
                                        neueeasylog.EmpfTel = container.Reader("EmpfTel").ToString
                                    End If
                                Case "EMPFFAX"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfFax")) Then
                                        neueeasylog.EmpfFax = container.Reader("EmpfFax").ToString
                                    End If
                                Case "EMPFANPARTNER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfAnPartner")) Then
                                        neueeasylog.EmpfAnPartner = container.Reader("EmpfAnPartner").ToString
                                    End If
                                Case "EMPFBEMERKUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfBemerkung")) Then
                                        neueeasylog.EmpfBemerkung = container.Reader("EmpfBemerkung").ToString
                                    End If
                                Case "USTUDNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("UStUdNr")) Then
                                        neueeasylog.UStUdNr = container.Reader("UStUdNr").ToString
                                    End If
                                Case "EMPFLAND"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("EmpfLand")) Then
                                        neueeasylog.EmpfLand = container.Reader("EmpfLand").ToString
                                    End If
                                Case "GEWICHT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Gewicht")) Then
                                        neueeasylog.Gewicht = container.Reader("Gewicht").ToString
                                    End If
                                Case "SENDUNGSANZAHL"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Sendungsanzahl")) Then
                                        neueeasylog.Sendungsanzahl = container.Reader("Sendungsanzahl")
                                    End If
                                Case "ZOLLWARENART"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zollwarenart")) Then
                                        neueeasylog.Zollwarenart = container.Reader("Zollwarenart")
                                    End If
                                ' This label holds an upper-case Ä. It matches only when ToUpper
                                ' in the current culture turns the caller's ä into Ä.
                                Case "ZOLLINHALTSERKLÄRUNG"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zollinhaltserklärung")) Then
                                        neueeasylog.Zollinhaltserklärung = container.Reader("Zollinhaltserklärung").ToString
                                    End If
                                Case "VORAUSVERFNAT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VorausverfNat")) Then
                                        neueeasylog.VorausverfNat = container.Reader("VorausverfNat")
                                    End If
                                Case "UNZUSTELLBARKEITSANZEIGE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Unzustellbarkeitsanzeige")) Then
                                        neueeasylog.Unzustellbarkeitsanzeige = container.Reader("Unzustellbarkeitsanzeige")
                                    End If
                                Case "VORAUSVERFINT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VorausverfInt")) Then
                                        neueeasylog.VorausverfInt = container.Reader("VorausverfInt")
                                    End If
                                Case "LAGERFRIST"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Lagerfrist")) Then
                                        neueeasylog.Lagerfrist = container.Reader("Lagerfrist").ToString
                                    End If
                                ' This label holds an upper-case Ü, with the same dependency on
                                ' ToUpper as the Ä label above.
                                Case "RÜCKTRANSPORTART"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rücktransportart")) Then
                                        neueeasylog.Rücktransportart = container.Reader("Rücktransportart").ToString
                                    End If
                                Case "VORAUSVERFEUROPRE"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VorausverfEUROPRE")) Then
                                        neueeasylog.VorausverfEUROPRE = container.Reader("VorausverfEUROPRE")
                                    End If
                                Case "VORAUSVERFDHLEUROPACK"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("VorausverfDHLEUROPACK")) Then
                                        neueeasylog.VorausverfDHLEUROPACK = container.Reader("VorausverfDHLEUROPACK")
                                    End If
                                Case "IDENTITAETSPRUEFUNGEMPF"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IdentitaetspruefungEmpf")) Then
                                        neueeasylog.IdentitaetspruefungEmpf = container.Reader("IdentitaetspruefungEmpf").ToString
                                    End If
                                Case "ABWSENDUNGEN"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbWSendungen")) Then
                                        neueeasylog.AbWSendungen = container.Reader("AbWSendungen").ToString
                                    End If
                                Case "ABWAUFTRAGSNR"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbWAuftragsnr")) Then
                                        neueeasylog.AbWAuftragsnr = container.Reader("AbWAuftragsnr").ToString
                                    End If
                                Case "ABWAUFTRAGSDAT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbWAuftragsdat")) Then
                                        neueeasylog.AbWAuftragsdat = container.Reader("AbWAuftragsdat").ToString
                                    End If
                                Case "ABWBBNNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AbWbbnNummer")) Then
                                        neueeasylog.AbWbbnNummer = container.Reader("AbWbbnNummer").ToString
                                    End If
                                Case "IFFUERKOLLI"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("IFfuerKolli")) Then
                                        neueeasylog.IFfuerKolli = container.Reader("IFfuerKolli")
                                    End If
                                Case "ZUGANGSNUMMER"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Zugangsnummer")) Then
                                        neueeasylog.Zugangsnummer = container.Reader("Zugangsnummer").ToString
                                    End If
                                Case "INHALT"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Inhalt")) Then
                                        neueeasylog.Inhalt = container.Reader("Inhalt").ToString
                                    End If
                                Case "VERWENDUNGSZWECK"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Verwendungszweck")) Then
                                        neueeasylog.Verwendungszweck = container.Reader("Verwendungszweck").ToString
                                    End If
                                Case "SENDUNGSINHALTINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SendungsinhaltIntExp")) Then
                                        neueeasylog.SendungsinhaltIntExp = container.Reader("SendungsinhaltIntExp").ToString
                                    End If
                                Case "RECHNUNGSARTINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechnungsartIntExp")) Then
                                        neueeasylog.RechnungsartIntExp = container.Reader("RechnungsartIntExp")
                                    End If
                                Case "RECHNUNGSNRINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechnungsnrIntExp")) Then
                                        neueeasylog.RechnungsnrIntExp = container.Reader("RechnungsnrIntExp").ToString
                                    End If
                                ' Read with GetDateTime, as in the SELECT * branch, so the column
                                ' value must be returnable as a DateTime.
                                Case "RECHNUNGSDATUMINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechnungsdatumIntExp")) Then
                                        neueeasylog.RechnungsdatumIntExp = container.Reader.GetDateTime("RechnungsdatumIntExp")
                                    End If
                                Case "UNTERZEICHNERINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("UnterzeichnerIntExp")) Then
                                        neueeasylog.UnterzeichnerIntExp = container.Reader("UnterzeichnerIntExp").ToString
                                    End If
                                Case "ZOLLTARIFNRINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ZolltarifnrIntExp")) Then
                                        neueeasylog.ZolltarifnrIntExp = container.Reader("ZolltarifnrIntExp").ToString
                                    End If
                                Case "BEMERKUNGENINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BemerkungenIntExp")) Then
                                        neueeasylog.BemerkungenIntExp = container.Reader("BemerkungenIntExp").ToString
                                    End If
                                Case "EXPORTARTINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ExportartIntExp")) Then
                                        neueeasylog.ExportartIntExp = container.Reader("ExportartIntExp")
                                    End If
                                Case "EXPORTGRUNDINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ExportgrundIntExp")) Then
                                        neueeasylog.ExportgrundIntExp = container.Reader("ExportgrundIntExp").ToString
                                    End If
                                Case "RECHNUNGSPOSINTEXP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RechnungsposIntExp")) Then
                                        neueeasylog.RechnungsposIntExp = container.Reader("RechnungsposIntExp").ToString
                                    End If
                                ' TStamp can be requested and read here, even though Update never
                                ' writes it back.
                                Case "TSTAMP"
                                    If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then
                                        neueeasylog.TStamp = container.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' Assigned after all fields are set, so each returned instance carries the
                    ' database it was read from.
                    neueeasylog.Database = Datenbank
                    ' Instances are added in the order the reader returns rows. No ordering is
                    ' applied unless WhereBediengung supplies one.
                    listeeasylog.Add(neueeasylog)
                Loop
            End If
        End Using

        ' Returned after the Using block has disposed the container, so the instances hold copied
        ' values and no open reader.
        Return listeeasylog
    End Function

    ''' <summary>
    ''' Writes every column except TStamp for this instance. It inserts only when no row with this
    ''' Nummer exists and AnlegenWennNeu is True. In every other case it issues an UPDATE keyed on
    ''' Nummer. When the row is missing and AnlegenWennNeu is False, that UPDATE matches no row. The
    ''' result is the outcome of ExecuteNonQuery converted to Boolean.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The existence check runs first, so Nummer must already hold the key to look for. A new
        ' instance with -1 is looked up as -1.
        Dim bStatus As Boolean = altatec.Database.MySql.existsRecord("easylog", "Nummer", Me.Nummer, Datenbank)
        '--- wenn Nummer nicht vorhanden, dann Kopie eititeren (Speichern unter) ---------------------------------
        Dim Command As String = String.Empty
        ' VB's And evaluates both sides, which is harmless here because both are plain Booleans.
        ' Only this combination creates a row; any other combination falls through to the UPDATE.
        If Not bStatus And AnlegenWennNeu Then
            ' Only -1 triggers numbering, so a caller can insert with a chosen Nummer by setting
            ' it beforehand. The counter is taken from Datenbank, or from a new Database instance
            ' when Datenbank is Nothing. The new value is stored through the property, so bindings
            ' see it. For example, a fresh instance whose counter call returns 1234 is inserted as
            ' Nummer 1234 and keeps 1234 afterwards.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("easylog")

            ' The column list and the VALUES list are two separate sequences and must stay in the
            ' same order, 57 entries each. Long values are concatenated as plain digits, for
            ' example -1 becomes -1. Strings are escaped by QuoteMySql and wrapped in single
            ' quotes. The date goes through SqlDatum. The UPDATE in the Else branch uses the same
            ' value conversions, sets Nummer to its own value, and restricts the change to rows
            ' where Nummer equals Me.Nummer.
            Command = "INSERT INTO easylog(" _
                & "Nummer, SendungsRefNr, AbsRefNr, AbsBemerkung, MandRefNr, Verfahren, Teilnahme, Kostenstelle, Produkt, Serviceliste, NNWaehrung, TVWaehrung, EmpfRefNr, EmpfName1, EmpfName2, EmpfName3, EmpfPLZ, EmpfOrt, EmpfOrtsteil, EmpfStrasse, EmpfHausNr, EmpfTel, EmpfFax, EmpfAnPartner, EmpfBemerkung, UStUdNr, EmpfLand, Gewicht, Sendungsanzahl, Zollwarenart, Zollinhaltserklärung, VorausverfNat, Unzustellbarkeitsanzeige, VorausverfInt, Lagerfrist, Rücktransportart, VorausverfEUROPRE, VorausverfDHLEUROPACK, IdentitaetspruefungEmpf, AbWSendungen, AbWAuftragsnr, AbWAuftragsdat, AbWbbnNummer, IFfuerKolli, Zugangsnummer, Inhalt, Verwendungszweck, " _
                & "SendungsinhaltIntExp, RechnungsartIntExp, RechnungsnrIntExp, RechnungsdatumIntExp, UnterzeichnerIntExp, ZolltarifnrIntExp, BemerkungenIntExp, ExportartIntExp, ExportgrundIntExp, RechnungsposIntExp" _
                & ") VALUES (" _
                & Me.Nummer & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.SendungsRefNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbsRefNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbsBemerkung) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.MandRefNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Verfahren) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Teilnahme) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Kostenstelle) & "', " _
                & Me.Produkt & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Serviceliste) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.NNWaehrung) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.TVWaehrung) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfRefNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfName1) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfName2) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfName3) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfPLZ) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfOrt) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfOrtsteil) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfStrasse) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfHausNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfTel) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfFax) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfAnPartner) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfBemerkung) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.UStUdNr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.EmpfLand) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Gewicht) & "', " _
                & Me.Sendungsanzahl & ", " _
                & Me.Zollwarenart & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Zollinhaltserklärung) & "', " _
                & Me.VorausverfNat & ", " _
                & Me.Unzustellbarkeitsanzeige & ", " _
                & Me.VorausverfInt & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Lagerfrist) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Rücktransportart) & "', " _
                & Me.VorausverfEUROPRE & ", " _
                & Me.VorausverfDHLEUROPACK & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.IdentitaetspruefungEmpf) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbWSendungen) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbWAuftragsnr) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbWAuftragsdat) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.AbWbbnNummer) & "', " _
                & Me.IFfuerKolli & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Zugangsnummer) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Inhalt) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.Verwendungszweck) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.SendungsinhaltIntExp) & "', " _
                & Me.RechnungsartIntExp & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.RechnungsnrIntExp) & "', " _
                & "'" & SqlDatum(Me.RechnungsdatumIntExp) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.UnterzeichnerIntExp) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.ZolltarifnrIntExp) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.BemerkungenIntExp) & "', " _
                & Me.ExportartIntExp & ", " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.ExportgrundIntExp) & "', " _
                & "'" & altatec.Database.MySql.QuoteMySql(Me.RechnungsposIntExp) & "');"
        Else
            '--- sonst Update ----------------------------------------------------------------------------------------
            Command = "UPDATE easylog SET " _
                & "Nummer = " & Me.Nummer & ", " _
                & "SendungsRefNr = '" & altatec.Database.MySql.QuoteMySql(Me.SendungsRefNr) & "', " _
                & "AbsRefNr = '" & altatec.Database.MySql.QuoteMySql(Me.AbsRefNr) & "', " _
                & "AbsBemerkung = '" & altatec.Database.MySql.QuoteMySql(Me.AbsBemerkung) & "', " _
                & "MandRefNr = '" & altatec.Database.MySql.QuoteMySql(Me.MandRefNr) & "', " _
                & "Verfahren = '" & altatec.Database.MySql.QuoteMySql(Me.Verfahren) & "', " _
                & "Teilnahme = '" & altatec.Database.MySql.QuoteMySql(Me.Teilnahme) & "', " _
                & "Kostenstelle = '" & altatec.Database.MySql.QuoteMySql(Me.Kostenstelle) & "', " _
                & "Produkt = " & Me.Produkt & ", " _
                & "Serviceliste = '" & altatec.Database.MySql.QuoteMySql(Me.Serviceliste) & "', " _
                & "NNWaehrung = '" & altatec.Database.MySql.QuoteMySql(Me.NNWaehrung) & "', " _
                & "TVWaehrung = '" & altatec.Database.MySql.QuoteMySql(Me.TVWaehrung) & "', " _
                & "EmpfRefNr = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfRefNr) & "', " _
                & "EmpfName1 = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfName1) & "', " _
                & "EmpfName2 = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfName2) & "', " _
                & "EmpfName3 = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfName3) & "', " _
                & "EmpfPLZ = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfPLZ) & "', " _
                & "EmpfOrt = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfOrt) & "', " _
                & "EmpfOrtsteil = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfOrtsteil) & "', " _
                & "EmpfStrasse = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfStrasse) & "', " _
                & "EmpfHausNr = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfHausNr) & "', " _
                & "EmpfTel = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfTel) & "', " _
                & "EmpfFax = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfFax) & "', " _
                & "EmpfAnPartner = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfAnPartner) & "', " _
                & "EmpfBemerkung = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfBemerkung) & "', " _
                & "UStUdNr = '" & altatec.Database.MySql.QuoteMySql(Me.UStUdNr) & "', " _
                & "EmpfLand = '" & altatec.Database.MySql.QuoteMySql(Me.EmpfLand) & "', " _
                & "Gewicht = '" & altatec.Database.MySql.QuoteMySql(Me.Gewicht) & "', " _
                & "Sendungsanzahl = " & Me.Sendungsanzahl & ", " _
                & "Zollwarenart = " & Me.Zollwarenart & ", " _
                & "Zollinhaltserklärung = '" & altatec.Database.MySql.QuoteMySql(Me.Zollinhaltserklärung) & "', " _
                & "VorausverfNat = " & Me.VorausverfNat & ", " _
                & "Unzustellbarkeitsanzeige = " & Me.Unzustellbarkeitsanzeige & ", " _
                & "VorausverfInt = " & Me.VorausverfInt & ", " _
                & "Lagerfrist = '" & altatec.Database.MySql.QuoteMySql(Me.Lagerfrist) & "', " _
                & "Rücktransportart = '" & altatec.Database.MySql.QuoteMySql(Me.Rücktransportart) & "', " _
                & "VorausverfEUROPRE = " & Me.VorausverfEUROPRE & ", " _
                & "VorausverfDHLEUROPACK = " & Me.VorausverfDHLEUROPACK & ", " _
                & "IdentitaetspruefungEmpf = '" & altatec.Database.MySql.QuoteMySql(Me.IdentitaetspruefungEmpf) & "', " _
                & "AbWSendungen = '" & altatec.Database.MySql.QuoteMySql(Me.AbWSendungen) & "', " _
                & "AbWAuftragsnr = '" & altatec.Database.MySql.QuoteMySql(Me.AbWAuftragsnr) & "', " _
                & "AbWAuftragsdat = '" & altatec.Database.MySql.QuoteMySql(Me.AbWAuftragsdat) & "', " _
                & "AbWbbnNummer = '" & altatec.Database.MySql.QuoteMySql(Me.AbWbbnNummer) & "', " _
                & "IFfuerKolli = " & Me.IFfuerKolli & ", " _
                & "Zugangsnummer = '" & altatec.Database.MySql.QuoteMySql(Me.Zugangsnummer) & "', " _
                & "Inhalt = '" & altatec.Database.MySql.QuoteMySql(Me.Inhalt) & "', " _
                & "Verwendungszweck = '" & altatec.Database.MySql.QuoteMySql(Me.Verwendungszweck) & "', " _
                & "SendungsinhaltIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.SendungsinhaltIntExp) & "', " _
                & "RechnungsartIntExp = " & Me.RechnungsartIntExp & ", " _
                & "RechnungsnrIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.RechnungsnrIntExp) & "', " _
                & "RechnungsdatumIntExp = '" & SqlDatum(Me.RechnungsdatumIntExp) & "', " _
                & "UnterzeichnerIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.UnterzeichnerIntExp) & "', " _
                & "ZolltarifnrIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.ZolltarifnrIntExp) & "', " _
                & "BemerkungenIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.BemerkungenIntExp) & "', " _
                & "ExportartIntExp = " & Me.ExportartIntExp & ", " _
                & "ExportgrundIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.ExportgrundIntExp) & "', " _
                & "RechnungsposIntExp = '" & altatec.Database.MySql.QuoteMySql(Me.RechnungsposIntExp) & "' " _
                & "WHERE Nummer = " & Me.Nummer & ";"
        End If


        ' Convert.ToBoolean turns any nonzero numeric result into True and zero into False. If
        ' ExecuteNonQuery reports affected rows, an UPDATE that matches nothing therefore returns
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Command, Datenbank))
    End Function

    ''' <summary>
    ''' Removes every row whose Nummer equals this instance's Nummer, using Datenbank for the
    ''' command. The instance itself is not changed, so calling Update on it afterwards would go
    ''' down the insert or update path again.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is concatenated as plain digits. An instance that was never saved still has -1,
        ' so this deletes only rows whose Nummer is -1. The Boolean result follows the same
        ' Convert.ToBoolean rule as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM easylog WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

End Class
