Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
''' <summary>
''' One object stands for one row of the dpd_delisprint table. Each column has a private field and a
''' public property. Getdpd_delisprint fills new objects from a query, Update writes the current
''' property values back as a single INSERT or UPDATE, and Delete removes the row with the same ID.
''' The property names are also the column names in all three statements and the upper-cased labels
''' in the field-list switch. To rename a column you must change the field, the property, its
''' notification string, both reader branches, the INSERT column and value lists and the UPDATE SET
''' list together.
''' </summary>
Public Class dpd_delisprint
    Inherits EntitieBase

    ''' <summary>
    ''' Starts at -1 rather than 0 because Update treats -1 as "no number assigned yet" and only
    ''' then fetches one from ZählerID. An object made with the parameterless constructor keeps -1
    ''' until a caller sets ID, a loaded row overwrites it, or an insert through Update replaces it.
    ''' </summary>
    Private _ID As Int64 = -1
    ''' <summary>
    ''' Every String field starts as Nothing. Getdpd_delisprint leaves it Nothing when the column is
    ''' NULL or not selected. Update turns Nothing into an empty quoted string, because SqlText
    ''' passes Nothing through and the &amp; operator treats Nothing as "". A NULL text column
    ''' therefore comes back from a save as '' rather than NULL.
    ''' </summary>
    Private _AbsenderAdresse1 As String
    Private _AbsenderAdresse2 As String
    Private _AbsenderAnrede As String
    Private _AbsenderEmail As String
    Private _AbsenderFax As String
    Private _AbsenderFirma As String
    Private _AbsenderLand As String
    Private _AbsenderName As String
    Private _AbsenderOrt As String
    Private _AbsenderPLZ As String
    Private _AbsenderReferenz As String
    Private _AbsenderRegion As String
    Private _AbsenderTelefon As String
    Private _ABTAbteilung As String
    Private _ABTGebäude As String
    Private _ABTStockwerk As String
    Private _Adresse1 As String
    Private _Adresse2 As String
    Private _Anrede As String
    ''' <summary>
    ''' Kept as Double although it counts packages. It is read through an implicit Object-to-Double
    ''' conversion and written through SqlZahl, so a stored 3 arrives here as 3.0, and a NULL column
    ''' leaves 0, which a later save writes back.
    ''' </summary>
    Private _AnzahlPakete As Double
    Private _BankBankleitzahl As String
    Private _BankGeldinstitut As String
    Private _BankKontoinhaber As String
    Private _BankKontonummer As String
    Private _BemerkungAdr As String
    ''' <summary>
    ''' BIC and IBAN are ordinary text columns here: read with ToString, escaped by SqlText and
    ''' quoted on save. No format check happens anywhere in this class, so whatever text is assigned
    ''' is what gets stored.
    ''' </summary>
    Private _BIC As String
    Private _Email As String
    ''' <summary>
    ''' This Int32 field and the String field on the next line are separate columns with almost the
    ''' same name. The reader, the INSERT and the UPDATE each handle them independently: the Int32
    ''' one unquoted and unescaped, the String one escaped and quoted.
    ''' </summary>
    Private _ExportabwicklungBegleitdokument As Int32
    Private _ExportabwicklungBegleitdokumente As String
    ''' <summary>
    ''' Breite, Hoehe and Laenge share one treatment: Int32 values concatenated straight into the
    ''' SQL without quotes or SqlZahl. A width of 30 becomes the text 30, and a NULL column, read as
    ''' the default 0, is later written back as 0.
    ''' </summary>
    Private _ExportabwicklungBreite As Int32
    Private _ExportabwicklungCCC1 As String
    Private _ExportabwicklungCCC2 As String
    Private _ExportabwicklungCCC3 As String
    Private _ExportabwicklungCCC4 As String
    Private _ExportabwicklungCCC5 As String
    Private _ExportabwicklungFrankatur As String
    Private _ExportabwicklungHoehe As Int32
    Private _ExportabwicklungInhalt As String
    Private _ExportabwicklungInhaltsbeschreibung1 As String
    Private _ExportabwicklungInhaltsbeschreibung2 As String
    Private _ExportabwicklungInhaltsbeschreibung3 As String
    Private _ExportabwicklungInhaltsbeschreibung4 As String
    Private _ExportabwicklungInhaltsbeschreibung5 As String
    Private _ExportabwicklungKommentar As String
    Private _ExportabwicklungLaenge As Int32
    Private _ExportabwicklungPakettyp As String
    Private _ExportabwicklungRechnungAdresse1 As String
    Private _ExportabwicklungRechnungEmpfaenger As String
    Private _ExportabwicklungRechnungsID As String
    Private _ExportabwicklungRechnungLand As String
    Private _ExportabwicklungRechnungPLZ As String
    Private _ExportabwicklungRechnungRegion As String
    Private _ExportabwicklungRechnungStadt As String
    Private _ExportabwicklungSteuernummer As String
    Private _ExportabwicklungWaehrung As String
    ''' <summary>
    ''' Like the other Double amounts (AnzahlPakete, Gewicht, HVBetrag, NachnahmeBetrag), this goes
    ''' through SqlZahl in both statements instead of plain concatenation. How the number appears in
    ''' the SQL text therefore depends on that helper, not on the &amp; operator's default
    ''' conversion.
    ''' </summary>
    Private _ExportabwicklungWarenwert As Double
    Private _Fax As String
    Private _Firma As String
    ''' <summary>
    ''' Double amounts are written unquoted, so the text SqlZahl produces must be a valid numeric
    ''' literal on its own for the statement to parse.
    ''' </summary>
    Private _Gewicht As Double
    Private _HVBetrag As Double
    Private _HVWaehrung As String
    Private _HVWareninhalt As String
    Private _IBAN As String
    Private _IDCheckName As String
    Private _KundenID As String
    Private _Land As String
    Private _NachnahmeBetrag As Double
    Private _NachnahmeInkassoArt As String
    Private _NachnahmeVerwendungszweck As String
    Private _NachnameWaehrung As String
    Private _Name As String
    ''' <summary>
    ''' Paketscheinnummer and ODBCPaketscheinnummer are two independent text columns. Nothing in
    ''' this class copies one into the other or compares them.
    ''' </summary>
    Private _Paketscheinnummer As String
    Private _PLZ As String
    Private _RechnungAdresse1 As String
    Private _RechnungAdresse2 As String
    Private _RechnungEmail As String
    Private _RechnungFax As String
    Private _RechnungFirma As String
    Private _RechnungLand As String
    Private _RechungName As String
    Private _RechnungPLZ As String
    Private _RechnungPos As String
    Private _RechnungRef As String
    Private _RechnungStadt As String
    Private _RechnungTelefon As String
    Private _RechnungRegion As String
    Private _RefAdresse As String
    Private _Referenz1 As String
    Private _Referenz2 As String
    Private _Referenz3 As String
    Private _Referenz4 As String
    Private _Region As String
    ''' <summary>
    ''' Despite the ID in its name, this is a text column. It plays no part in the key logic, which
    ''' uses only the numeric ID for existence checks, updates and deletes.
    ''' </summary>
    Private _SendungsID As String
    Private _ShopAdresse1 As String
    Private _ShopAdresse2 As String
    Private _ShopFirma As String
    Private _ShopKundennummer As String
    Private _ShopLand As String
    Private _ShopName As String
    Private _ShopOrt As String
    Private _ShopPaketID As String
    Private _ShopPLZ As String
    Private _ShopRegion As String
    Private _ShopTelefon As String
    Private _SSCCNVE As String
    Private _Stadt As String
    Private _Telefon As String
    ''' <summary>
    ''' A Date field defaults to Date.MinValue and keeps it when the column is NULL or not selected.
    ''' Update passes that value through SqlDatum just like a real date, because neither statement
    ''' has a NULL branch for dates.
    ''' </summary>
    Private _Terminzustellung As Date
    Private _Versandart As String
    Private _Versanddatum As Date
    Private _VersenderScanID As String
    Private _ZuHaenden As String
    ''' <summary>
    ''' The three ODBC-prefixed columns are plain text like the address fields: read with ToString,
    ''' escaped by SqlText and written inside single quotes.
    ''' </summary>
    Private _ODBCStatus As String
    Private _ODBCVerknuepfung As String
    Private _ODBCPaketscheinnummer As String
    Private _dummy As String
    ''' <summary>
    ''' An Int64 written unquoted by direct concatenation, like ID. A NULL column leaves 0, and a
    ''' later save stores that 0.
    ''' </summary>
    Private _iAuftragNo As Int64
    ''' <summary>
    ''' Filled by Getdpd_delisprint via GetDateTime. Update lists this column neither in the INSERT
    ''' nor in the SET clause, so assigning TStamp changes only this object, never the table row.
    ''' </summary>
    Private _TStamp As DateTime
    ''' <summary>
    ''' An Int32 written unquoted. The reader converts whatever the column holds with Visual Basic's
    ''' conversion rules, so a value outside the Int32 range throws an OverflowException while
    ''' loading.
    ''' </summary>
    Private _ImportiertJN As Int32

    ''' <summary>
    ''' Leaves every field at its default: ID -1, numbers 0, strings Nothing, dates Date.MinValue.
    ''' Getdpd_delisprint uses this constructor for each row and then sets only the non-NULL columns
    ''' it reads.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies all 120 values straight into the backing fields, so unlike assignments through the
    ''' properties, none of them raises NotifyPropertyChanged. Passing id = -1 makes a later
    ''' Update(True, …) fetch a fresh number from ZählerID. Passing any other id is taken as given,
    ''' both for the existence check and for the INSERT.
    ''' </summary>
    Public Sub New(id As Int64, absenderadresse1 As String, absenderadresse2 As String, absenderanrede As String, absenderemail As String, absenderfax As String, absenderfirma As String, absenderland As String, absendername As String, absenderort As String, absenderplz As String, absenderreferenz As String, absenderregion As String, absendertelefon As String, abtabteilung As String, abtgebäude As String, abtstockwerk As String, adresse1 As String, adresse2 As String, anrede As String, anzahlpakete As Double, bankbankleitzahl As String, bankgeldinstitut As String, bankkontoinhaber As String, bankkontonummer As String, bemerkungadr As String, bic As String, email As String, exportabwicklungbegleitdokument As Int32, exportabwicklungbegleitdokumente As String, exportabwicklungbreite As Int32, exportabwicklungccc1 As String, exportabwicklungccc2 As String, exportabwicklungccc3 As String, exportabwicklungccc4 As String, exportabwicklungccc5 As String, exportabwicklungfrankatur As String, exportabwicklunghoehe As Int32, exportabwicklunginhalt As String, exportabwicklunginhaltsbeschreibung1 As String, exportabwicklunginhaltsbeschreibung2 As String, exportabwicklunginhaltsbeschreibung3 As String, exportabwicklunginhaltsbeschreibung4 As String, exportabwicklunginhaltsbeschreibung5 As String, exportabwicklungkommentar As String, exportabwicklunglaenge As Int32, exportabwicklungpakettyp As String, exportabwicklungrechnungadresse1 As String, exportabwicklungrechnungempfaenger As String, exportabwicklungrechnungsid As String, exportabwicklungrechnungland As String, exportabwicklungrechnungplz As String, exportabwicklungrechnungregion As String, exportabwicklungrechnungstadt As String, exportabwicklungsteuernummer As String, exportabwicklungwaehrung As String, exportabwicklungwarenwert As Double, fax As String, firma As String, gewicht As Double, hvbetrag As Double, hvwaehrung As String, hvwareninhalt As String, iban As String, idcheckname As String, kundenid As String, land As String, nachnahmebetrag As Double, nachnahmeinkassoart As String, nachnahmeverwendungszweck As String, nachnamewaehrung As String, name As String, paketscheinnummer As String, plz As String, rechnungadresse1 As String, rechnungadresse2 As String, rechnungemail As String, rechnungfax As String, rechnungfirma As String, rechnungland As String, rechungname As String, rechnungplz As String, rechnungpos As String, rechnungref As String, rechnungstadt As String, rechnungtelefon As String, rechnungregion As String, refadresse As String, referenz1 As String, referenz2 As String, referenz3 As String, referenz4 As String, region As String, sendungsid As String, shopadresse1 As String, shopadresse2 As String, shopfirma As String, shopkundennummer As String, shopland As String, shopname As String, shoport As String, shoppaketid As String, shopplz As String, shopregion As String, shoptelefon As String, ssccnve As String, stadt As String, telefon As String, terminzustellung As Date, versandart As String, versanddatum As Date, versenderscanid As String, zuhaenden As String, odbcstatus As String, odbcverknuepfung As String, odbcpaketscheinnummer As String, dummy As String, iauftragno As Int64, tstamp As DateTime, importiertjn As Int32)
        _ID = id
        _AbsenderAdresse1 = absenderadresse1
        _AbsenderAdresse2 = absenderadresse2
        _AbsenderAnrede = absenderanrede
        _AbsenderEmail = absenderemail
        _AbsenderFax = absenderfax
        _AbsenderFirma = absenderfirma
        _AbsenderLand = absenderland
        _AbsenderName = absendername
        _AbsenderOrt = absenderort
        _AbsenderPLZ = absenderplz
        _AbsenderReferenz = absenderreferenz
        _AbsenderRegion = absenderregion
        _AbsenderTelefon = absendertelefon
        _ABTAbteilung = abtabteilung
        _ABTGebäude = abtgebäude
        _ABTStockwerk = abtstockwerk
        _Adresse1 = adresse1
        _Adresse2 = adresse2
        _Anrede = anrede
        _AnzahlPakete = anzahlpakete
        _BankBankleitzahl = bankbankleitzahl
        _BankGeldinstitut = bankgeldinstitut
        _BankKontoinhaber = bankkontoinhaber
        _BankKontonummer = bankkontonummer
        _BemerkungAdr = bemerkungadr
        _BIC = bic
        _Email = email
        _ExportabwicklungBegleitdokument = exportabwicklungbegleitdokument
        _ExportabwicklungBegleitdokumente = exportabwicklungbegleitdokumente
        _ExportabwicklungBreite = exportabwicklungbreite
        _ExportabwicklungCCC1 = exportabwicklungccc1
        _ExportabwicklungCCC2 = exportabwicklungccc2
        _ExportabwicklungCCC3 = exportabwicklungccc3
        _ExportabwicklungCCC4 = exportabwicklungccc4
        _ExportabwicklungCCC5 = exportabwicklungccc5
        _ExportabwicklungFrankatur = exportabwicklungfrankatur
        _ExportabwicklungHoehe = exportabwicklunghoehe
        _ExportabwicklungInhalt = exportabwicklunginhalt
        _ExportabwicklungInhaltsbeschreibung1 = exportabwicklunginhaltsbeschreibung1
        _ExportabwicklungInhaltsbeschreibung2 = exportabwicklunginhaltsbeschreibung2
        _ExportabwicklungInhaltsbeschreibung3 = exportabwicklunginhaltsbeschreibung3
        _ExportabwicklungInhaltsbeschreibung4 = exportabwicklunginhaltsbeschreibung4
        _ExportabwicklungInhaltsbeschreibung5 = exportabwicklunginhaltsbeschreibung5
        _ExportabwicklungKommentar = exportabwicklungkommentar
        _ExportabwicklungLaenge = exportabwicklunglaenge
        _ExportabwicklungPakettyp = exportabwicklungpakettyp
        _ExportabwicklungRechnungAdresse1 = exportabwicklungrechnungadresse1
        _ExportabwicklungRechnungEmpfaenger = exportabwicklungrechnungempfaenger
        _ExportabwicklungRechnungsID = exportabwicklungrechnungsid
        _ExportabwicklungRechnungLand = exportabwicklungrechnungland
        _ExportabwicklungRechnungPLZ = exportabwicklungrechnungplz
        _ExportabwicklungRechnungRegion = exportabwicklungrechnungregion
        _ExportabwicklungRechnungStadt = exportabwicklungrechnungstadt
        _ExportabwicklungSteuernummer = exportabwicklungsteuernummer
        _ExportabwicklungWaehrung = exportabwicklungwaehrung
        _ExportabwicklungWarenwert = exportabwicklungwarenwert
        _Fax = fax
        _Firma = firma
        _Gewicht = gewicht
        _HVBetrag = hvbetrag
        _HVWaehrung = hvwaehrung
        _HVWareninhalt = hvwareninhalt
        _IBAN = iban
        _IDCheckName = idcheckname
        _KundenID = kundenid
        _Land = land
        _NachnahmeBetrag = nachnahmebetrag
        _NachnahmeInkassoArt = nachnahmeinkassoart
        _NachnahmeVerwendungszweck = nachnahmeverwendungszweck
        _NachnameWaehrung = nachnamewaehrung
        _Name = name
        _Paketscheinnummer = paketscheinnummer
        _PLZ = plz
        _RechnungAdresse1 = rechnungadresse1
        _RechnungAdresse2 = rechnungadresse2
        _RechnungEmail = rechnungemail
        _RechnungFax = rechnungfax
        _RechnungFirma = rechnungfirma
        _RechnungLand = rechnungland
        _RechungName = rechungname
        _RechnungPLZ = rechnungplz
        _RechnungPos = rechnungpos
        _RechnungRef = rechnungref
        _RechnungStadt = rechnungstadt
        _RechnungTelefon = rechnungtelefon
        _RechnungRegion = rechnungregion
        _RefAdresse = refadresse
        _Referenz1 = referenz1
        _Referenz2 = referenz2
        _Referenz3 = referenz3
        _Referenz4 = referenz4
        _Region = region
        _SendungsID = sendungsid
        _ShopAdresse1 = shopadresse1
        _ShopAdresse2 = shopadresse2
        _ShopFirma = shopfirma
        _ShopKundennummer = shopkundennummer
        _ShopLand = shopland
        _ShopName = shopname
        _ShopOrt = shoport
        _ShopPaketID = shoppaketid
        _ShopPLZ = shopplz
        _ShopRegion = shopregion
        _ShopTelefon = shoptelefon
        _SSCCNVE = ssccnve
        _Stadt = stadt
        _Telefon = telefon
        _Terminzustellung = terminzustellung
        _Versandart = versandart
        _Versanddatum = versanddatum
        _VersenderScanID = versenderscanid
        _ZuHaenden = zuhaenden
        _ODBCStatus = odbcstatus
        _ODBCVerknuepfung = odbcverknuepfung
        _ODBCPaketscheinnummer = odbcpaketscheinnummer
        _dummy = dummy
        _iAuftragNo = iauftragno
        ' Setting the timestamp here affects only the in-memory object, because no statement in
        ' Update includes this column.
        _TStamp = tstamp
        _ImportiertJN = importiertjn
    End Sub


    ''' <summary>
    ''' ID is the key for every write. Update checks it with existsRecord and puts it into the
    ''' INSERT values. Both the UPDATE and Delete limit their WHERE to ID = this value, so changing
    ''' ID on a loaded object sends the next save or delete to a different row.
    ''' </summary>
    Public Property ID As Int64
        Get
            Return _ID
        End Get
        Set(value As Int64)
            ' Like every setter in this class, it does not compare with the old value: assigning
            ' the same number again still calls NotifyPropertyChanged.
            _ID = value
            ' The string literal is the only link between this call and the property. If the
            ' property is renamed, the literal must change too, or the notification keeps carrying
            ' the old name.
            NotifyPropertyChanged("ID")
        End Set
    End Property
    ''' <summary>
    ''' The Absender group, from here through AbsenderTelefon, holds plain text columns. A NULL
    ''' leaves Nothing, any other value is read via ToString, and Update escapes each one with
    ''' SqlText and wraps it in single quotes.
    ''' </summary>
    Public Property AbsenderAdresse1 As String
        Get
            Return _AbsenderAdresse1
        End Get
        Set(value As String)
            _AbsenderAdresse1 = value
            NotifyPropertyChanged("AbsenderAdresse1")
        End Set
    End Property
    Public Property AbsenderAdresse2 As String
        Get
            Return _AbsenderAdresse2
        End Get
        Set(value As String)
            _AbsenderAdresse2 = value
            NotifyPropertyChanged("AbsenderAdresse2")
        End Set
    End Property
    Public Property AbsenderAnrede As String
        Get
            Return _AbsenderAnrede
        End Get
        Set(value As String)
            _AbsenderAnrede = value
            NotifyPropertyChanged("AbsenderAnrede")
        End Set
    End Property
    Public Property AbsenderEmail As String
        Get
            Return _AbsenderEmail
        End Get
        Set(value As String)
            _AbsenderEmail = value
            NotifyPropertyChanged("AbsenderEmail")
        End Set
    End Property
    Public Property AbsenderFax As String
        Get
            Return _AbsenderFax
        End Get
        Set(value As String)
            _AbsenderFax = value
            NotifyPropertyChanged("AbsenderFax")
        End Set
    End Property
    Public Property AbsenderFirma As String
        Get
            Return _AbsenderFirma
        End Get
        Set(value As String)
            _AbsenderFirma = value
            NotifyPropertyChanged("AbsenderFirma")
        End Set
    End Property
    Public Property AbsenderLand As String
        Get
            Return _AbsenderLand
        End Get
        Set(value As String)
            _AbsenderLand = value
            NotifyPropertyChanged("AbsenderLand")
        End Set
    End Property
    Public Property AbsenderName As String
        Get
            Return _AbsenderName
        End Get
        Set(value As String)
            _AbsenderName = value
            NotifyPropertyChanged("AbsenderName")
        End Set
    End Property
    Public Property AbsenderOrt As String
        Get
            Return _AbsenderOrt
        End Get
        Set(value As String)
            _AbsenderOrt = value
            NotifyPropertyChanged("AbsenderOrt")
        End Set
    End Property
    Public Property AbsenderPLZ As String
        Get
            Return _AbsenderPLZ
        End Get
        Set(value As String)
            _AbsenderPLZ = value
            NotifyPropertyChanged("AbsenderPLZ")
        End Set
    End Property
    Public Property AbsenderReferenz As String
        Get
            Return _AbsenderReferenz
        End Get
        Set(value As String)
            _AbsenderReferenz = value
            NotifyPropertyChanged("AbsenderReferenz")
        End Set
    End Property
    Public Property AbsenderRegion As String
        Get
            Return _AbsenderRegion
        End Get
        Set(value As String)
            _AbsenderRegion = value
            NotifyPropertyChanged("AbsenderRegion")
        End Set
    End Property
    Public Property AbsenderTelefon As String
        Get
            Return _AbsenderTelefon
        End Get
        Set(value As String)
            _AbsenderTelefon = value
            NotifyPropertyChanged("AbsenderTelefon")
        End Set
    End Property
    ''' <summary>
    ''' The three ABT columns follow the same text handling as the sender fields: NULL stays Nothing
    ''' on load and becomes '' on save.
    ''' </summary>
    Public Property ABTAbteilung As String
        Get
            Return _ABTAbteilung
        End Get
        Set(value As String)
            _ABTAbteilung = value
            NotifyPropertyChanged("ABTAbteilung")
        End Set
    End Property
    ''' <summary>
    ''' The property name contains an umlaut, and so do the column name in every SQL statement and
    ''' the Case label "ABTGEBÄUDE". The field-list branch finds it only because ToUpper turns a
    ''' requested "ABTGebäude" into "ABTGEBÄUDE". A request spelled with "ae" matches no Case, and
    ''' the value stays Nothing.
    ''' </summary>
    Public Property ABTGebäude As String
        Get
            Return _ABTGebäude
        End Get
        Set(value As String)
            _ABTGebäude = value
            NotifyPropertyChanged("ABTGebäude")
        End Set
    End Property
    Public Property ABTStockwerk As String
        Get
            Return _ABTStockwerk
        End Get
        Set(value As String)
            _ABTStockwerk = value
            NotifyPropertyChanged("ABTStockwerk")
        End Set
    End Property
    ''' <summary>
    ''' Adresse1, Adresse2 and Anrede, like the other recipient text fields, are assigned through
    ''' the property. Each load of a non-NULL value therefore raises one NotifyPropertyChanged per
    ''' column.
    ''' </summary>
    Public Property Adresse1 As String
        Get
            Return _Adresse1
        End Get
        Set(value As String)
            _Adresse1 = value
            NotifyPropertyChanged("Adresse1")
        End Set
    End Property
    Public Property Adresse2 As String
        Get
            Return _Adresse2
        End Get
        Set(value As String)
            _Adresse2 = value
            NotifyPropertyChanged("Adresse2")
        End Set
    End Property
    Public Property Anrede As String
        Get
            Return _Anrede
        End Get
        Set(value As String)
            _Anrede = value
            NotifyPropertyChanged("Anrede")
        End Set
    End Property
    ''' <summary>
    ''' Loaded by implicit conversion from the reader's Object. Any numeric column type converts,
    ''' while a non-numeric text value in that column throws InvalidCastException during loading.
    ''' </summary>
    Public Property AnzahlPakete As Double
        Get
            Return _AnzahlPakete
        End Get
        Set(value As Double)
            _AnzahlPakete = value
            NotifyPropertyChanged("AnzahlPakete")
        End Set
    End Property
    ''' <summary>
    ''' The bank columns are kept as strings, so leading zeros survive a load and a save unchanged.
    ''' For example, an account number "0012345" is written back as '0012345', not as a number.
    ''' </summary>
    Public Property BankBankleitzahl As String
        Get
            Return _BankBankleitzahl
        End Get
        Set(value As String)
            _BankBankleitzahl = value
            NotifyPropertyChanged("BankBankleitzahl")
        End Set
    End Property
    Public Property BankGeldinstitut As String
        Get
            Return _BankGeldinstitut
        End Get
        Set(value As String)
            _BankGeldinstitut = value
            NotifyPropertyChanged("BankGeldinstitut")
        End Set
    End Property
    Public Property BankKontoinhaber As String
        Get
            Return _BankKontoinhaber
        End Get
        Set(value As String)
            _BankKontoinhaber = value
            NotifyPropertyChanged("BankKontoinhaber")
        End Set
    End Property
    Public Property BankKontonummer As String
        Get
            Return _BankKontonummer
        End Get
        Set(value As String)
            _BankKontonummer = value
            NotifyPropertyChanged("BankKontonummer")
        End Set
    End Property
    Public Property BemerkungAdr As String
        Get
            Return _BemerkungAdr
        End Get
        Set(value As String)
            _BemerkungAdr = value
            NotifyPropertyChanged("BemerkungAdr")
        End Set
    End Property
    Public Property BIC As String
        Get
            Return _BIC
        End Get
        Set(value As String)
            _BIC = value
            NotifyPropertyChanged("BIC")
        End Set
    End Property
    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
            NotifyPropertyChanged("Email")
        End Set
    End Property
    ''' <summary>
    ''' An Int32 filled from the reader by Visual Basic conversion, which rounds half to even. A
    ''' stored 1.5 becomes 2 and a stored 2.5 also becomes 2. On save the value is concatenated
    ''' without quotes.
    ''' </summary>
    Public Property ExportabwicklungBegleitdokument As Int32
        Get
            Return _ExportabwicklungBegleitdokument
        End Get
        Set(value As Int32)
            _ExportabwicklungBegleitdokument = value
            NotifyPropertyChanged("ExportabwicklungBegleitdokument")
        End Set
    End Property
    ''' <summary>
    ''' The plural String counterpart of the Int32 property above, read with ToString and written
    ''' escaped and quoted.
    ''' </summary>
    Public Property ExportabwicklungBegleitdokumente As String
        Get
            Return _ExportabwicklungBegleitdokumente
        End Get
        Set(value As String)
            _ExportabwicklungBegleitdokumente = value
            NotifyPropertyChanged("ExportabwicklungBegleitdokumente")
        End Set
    End Property
    ''' <summary>
    ''' The Int32 dimension properties (Breite, Hoehe, Laenge) have no range check. A negative value
    ''' is stored as is, because the concatenation writes the minus sign into the SQL, for example
    ''' ExportabwicklungBreite = -5.
    ''' </summary>
    Public Property ExportabwicklungBreite As Int32
        Get
            Return _ExportabwicklungBreite
        End Get
        Set(value As Int32)
            _ExportabwicklungBreite = value
            NotifyPropertyChanged("ExportabwicklungBreite")
        End Set
    End Property
    ''' <summary>
    ''' CCC1 through CCC5 are five separate columns with identical handling. Each needs its own line
    ''' in both reader branches and in both write statements, because no loop covers them.
    ''' </summary>
    Public Property ExportabwicklungCCC1 As String
        Get
            Return _ExportabwicklungCCC1
        End Get
        Set(value As String)
            _ExportabwicklungCCC1 = value
            NotifyPropertyChanged("ExportabwicklungCCC1")
        End Set
    End Property
    Public Property ExportabwicklungCCC2 As String
        Get
            Return _ExportabwicklungCCC2
        End Get
        Set(value As String)
            _ExportabwicklungCCC2 = value
            NotifyPropertyChanged("ExportabwicklungCCC2")
        End Set
    End Property
    Public Property ExportabwicklungCCC3 As String
        Get
            Return _ExportabwicklungCCC3
        End Get
        Set(value As String)
            _ExportabwicklungCCC3 = value
            NotifyPropertyChanged("ExportabwicklungCCC3")
        End Set
    End Property
    Public Property ExportabwicklungCCC4 As String
        Get
            Return _ExportabwicklungCCC4
        End Get
        Set(value As String)
            _ExportabwicklungCCC4 = value
            NotifyPropertyChanged("ExportabwicklungCCC4")
        End Set
    End Property
    Public Property ExportabwicklungCCC5 As String
        Get
            Return _ExportabwicklungCCC5
        End Get
        Set(value As String)
            _ExportabwicklungCCC5 = value
            NotifyPropertyChanged("ExportabwicklungCCC5")
        End Set
    End Property
    Public Property ExportabwicklungFrankatur As String
        Get
            Return _ExportabwicklungFrankatur
        End Get
        Set(value As String)
            _ExportabwicklungFrankatur = value
            NotifyPropertyChanged("ExportabwicklungFrankatur")
        End Set
    End Property
    Public Property ExportabwicklungHoehe As Int32
        Get
            Return _ExportabwicklungHoehe
        End Get
        Set(value As Int32)
            _ExportabwicklungHoehe = value
            NotifyPropertyChanged("ExportabwicklungHoehe")
        End Set
    End Property
    ''' <summary>
    ''' ExportabwicklungInhalt and Inhaltsbeschreibung1 to 5 are text columns. Apostrophes in
    ''' descriptions are escaped by SqlText before they reach the quoted SQL literal.
    ''' </summary>
    Public Property ExportabwicklungInhalt As String
        Get
            Return _ExportabwicklungInhalt
        End Get
        Set(value As String)
            _ExportabwicklungInhalt = value
            NotifyPropertyChanged("ExportabwicklungInhalt")
        End Set
    End Property
    Public Property ExportabwicklungInhaltsbeschreibung1 As String
        Get
            Return _ExportabwicklungInhaltsbeschreibung1
        End Get
        Set(value As String)
            _ExportabwicklungInhaltsbeschreibung1 = value
            NotifyPropertyChanged("ExportabwicklungInhaltsbeschreibung1")
        End Set
    End Property
    Public Property ExportabwicklungInhaltsbeschreibung2 As String
        Get
            Return _ExportabwicklungInhaltsbeschreibung2
        End Get
        Set(value As String)
            _ExportabwicklungInhaltsbeschreibung2 = value
            NotifyPropertyChanged("ExportabwicklungInhaltsbeschreibung2")
        End Set
    End Property
    Public Property ExportabwicklungInhaltsbeschreibung3 As String
        Get
            Return _ExportabwicklungInhaltsbeschreibung3
        End Get
        Set(value As String)
            _ExportabwicklungInhaltsbeschreibung3 = value
            NotifyPropertyChanged("ExportabwicklungInhaltsbeschreibung3")
        End Set
    End Property
    Public Property ExportabwicklungInhaltsbeschreibung4 As String
        Get
            Return _ExportabwicklungInhaltsbeschreibung4
        End Get
        Set(value As String)
            _ExportabwicklungInhaltsbeschreibung4 = value
            NotifyPropertyChanged("ExportabwicklungInhaltsbeschreibung4")
        End Set
    End Property
    Public Property ExportabwicklungInhaltsbeschreibung5 As String
        Get
            Return _ExportabwicklungInhaltsbeschreibung5
        End Get
        Set(value As String)
            _ExportabwicklungInhaltsbeschreibung5 = value
            NotifyPropertyChanged("ExportabwicklungInhaltsbeschreibung5")
        End Set
    End Property
    Public Property ExportabwicklungKommentar As String
        Get
            Return _ExportabwicklungKommentar
        End Get
        Set(value As String)
            _ExportabwicklungKommentar = value
            NotifyPropertyChanged("ExportabwicklungKommentar")
        End Set
    End Property
    Public Property ExportabwicklungLaenge As Int32
        Get
            Return _ExportabwicklungLaenge
        End Get
        Set(value As Int32)
            _ExportabwicklungLaenge = value
            NotifyPropertyChanged("ExportabwicklungLaenge")
        End Set
    End Property
    Public Property ExportabwicklungPakettyp As String
        Get
            Return _ExportabwicklungPakettyp
        End Get
        Set(value As String)
            _ExportabwicklungPakettyp = value
            NotifyPropertyChanged("ExportabwicklungPakettyp")
        End Set
    End Property
    ''' <summary>
    ''' The ExportabwicklungRechnung columns from here on are separate from the Rechnung columns
    ''' further down. Saving one group never touches the other.
    ''' </summary>
    Public Property ExportabwicklungRechnungAdresse1 As String
        Get
            Return _ExportabwicklungRechnungAdresse1
        End Get
        Set(value As String)
            _ExportabwicklungRechnungAdresse1 = value
            NotifyPropertyChanged("ExportabwicklungRechnungAdresse1")
        End Set
    End Property
    Public Property ExportabwicklungRechnungEmpfaenger As String
        Get
            Return _ExportabwicklungRechnungEmpfaenger
        End Get
        Set(value As String)
            _ExportabwicklungRechnungEmpfaenger = value
            NotifyPropertyChanged("ExportabwicklungRechnungEmpfaenger")
        End Set
    End Property
    Public Property ExportabwicklungRechnungsID As String
        Get
            Return _ExportabwicklungRechnungsID
        End Get
        Set(value As String)
            _ExportabwicklungRechnungsID = value
            NotifyPropertyChanged("ExportabwicklungRechnungsID")
        End Set
    End Property
    Public Property ExportabwicklungRechnungLand As String
        Get
            Return _ExportabwicklungRechnungLand
        End Get
        Set(value As String)
            _ExportabwicklungRechnungLand = value
            NotifyPropertyChanged("ExportabwicklungRechnungLand")
        End Set
    End Property
    Public Property ExportabwicklungRechnungPLZ As String
        Get
            Return _ExportabwicklungRechnungPLZ
        End Get
        Set(value As String)
            _ExportabwicklungRechnungPLZ = value
            NotifyPropertyChanged("ExportabwicklungRechnungPLZ")
        End Set
    End Property
    Public Property ExportabwicklungRechnungRegion As String
        Get
            Return _ExportabwicklungRechnungRegion
        End Get
        Set(value As String)
            _ExportabwicklungRechnungRegion = value
            NotifyPropertyChanged("ExportabwicklungRechnungRegion")
        End Set
    End Property
    Public Property ExportabwicklungRechnungStadt As String
        Get
            Return _ExportabwicklungRechnungStadt
        End Get
        Set(value As String)
            _ExportabwicklungRechnungStadt = value
            NotifyPropertyChanged("ExportabwicklungRechnungStadt")
        End Set
    End Property
    Public Property ExportabwicklungSteuernummer As String
        Get
            Return _ExportabwicklungSteuernummer
        End Get
        Set(value As String)
            _ExportabwicklungSteuernummer = value
            NotifyPropertyChanged("ExportabwicklungSteuernummer")
        End Set
    End Property
    Public Property ExportabwicklungWaehrung As String
        Get
            Return _ExportabwicklungWaehrung
        End Get
        Set(value As String)
            _ExportabwicklungWaehrung = value
            NotifyPropertyChanged("ExportabwicklungWaehrung")
        End Set
    End Property
    ''' <summary>
    ''' A Double written through SqlZahl and read by implicit conversion. A stored decimal such as
    ''' 19.90 arrives as the Double 19.9.
    ''' </summary>
    Public Property ExportabwicklungWarenwert As Double
        Get
            Return _ExportabwicklungWarenwert
        End Get
        Set(value As Double)
            _ExportabwicklungWarenwert = value
            NotifyPropertyChanged("ExportabwicklungWarenwert")
        End Set
    End Property
    Public Property Fax As String
        Get
            Return _Fax
        End Get
        Set(value As String)
            _Fax = value
            NotifyPropertyChanged("Fax")
        End Set
    End Property
    Public Property Firma As String
        Get
            Return _Firma
        End Get
        Set(value As String)
            _Firma = value
            NotifyPropertyChanged("Firma")
        End Set
    End Property
    ''' <summary>
    ''' Gewicht is a Double like the amount fields. A NULL weight loads as 0 and, after a save, is
    ''' stored as 0.
    ''' </summary>
    Public Property Gewicht As Double
        Get
            Return _Gewicht
        End Get
        Set(value As Double)
            _Gewicht = value
            NotifyPropertyChanged("Gewicht")
        End Set
    End Property
    ''' <summary>
    ''' HVBetrag is a Double written through SqlZahl. Its currency lives in the separate text column
    ''' HVWaehrung, and nothing in this class links the two.
    ''' </summary>
    Public Property HVBetrag As Double
        Get
            Return _HVBetrag
        End Get
        Set(value As Double)
            _HVBetrag = value
            NotifyPropertyChanged("HVBetrag")
        End Set
    End Property
    Public Property HVWaehrung As String
        Get
            Return _HVWaehrung
        End Get
        Set(value As String)
            _HVWaehrung = value
            NotifyPropertyChanged("HVWaehrung")
        End Set
    End Property
    Public Property HVWareninhalt As String
        Get
            Return _HVWareninhalt
        End Get
        Set(value As String)
            _HVWareninhalt = value
            NotifyPropertyChanged("HVWareninhalt")
        End Set
    End Property
    Public Property IBAN As String
        Get
            Return _IBAN
        End Get
        Set(value As String)
            _IBAN = value
            NotifyPropertyChanged("IBAN")
        End Set
    End Property
    Public Property IDCheckName As String
        Get
            Return _IDCheckName
        End Get
        Set(value As String)
            _IDCheckName = value
            NotifyPropertyChanged("IDCheckName")
        End Set
    End Property
    Public Property KundenID As String
        Get
            Return _KundenID
        End Get
        Set(value As String)
            _KundenID = value
            NotifyPropertyChanged("KundenID")
        End Set
    End Property
    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property
    ''' <summary>
    ''' NachnahmeBetrag is a Double written through SqlZahl. The inkasso type, the purpose text and
    ''' the currency are three further text columns that are read and saved independently.
    ''' </summary>
    Public Property NachnahmeBetrag As Double
        Get
            Return _NachnahmeBetrag
        End Get
        Set(value As Double)
            _NachnahmeBetrag = value
            NotifyPropertyChanged("NachnahmeBetrag")
        End Set
    End Property
    Public Property NachnahmeInkassoArt As String
        Get
            Return _NachnahmeInkassoArt
        End Get
        Set(value As String)
            _NachnahmeInkassoArt = value
            NotifyPropertyChanged("NachnahmeInkassoArt")
        End Set
    End Property
    Public Property NachnahmeVerwendungszweck As String
        Get
            Return _NachnahmeVerwendungszweck
        End Get
        Set(value As String)
            _NachnahmeVerwendungszweck = value
            NotifyPropertyChanged("NachnahmeVerwendungszweck")
        End Set
    End Property
    ''' <summary>
    ''' The property name, the column name in all statements and the Case label "NACHNAMEWAEHRUNG"
    ''' use this exact spelling. All three must stay identical for loading and saving to reach the
    ''' same column.
    ''' </summary>
    Public Property NachnameWaehrung As String
        Get
            Return _NachnameWaehrung
        End Get
        Set(value As String)
            _NachnameWaehrung = value
            NotifyPropertyChanged("NachnameWaehrung")
        End Set
    End Property
    ''' <summary>
    ''' Written into the SQL as the bare column name Name, and matched in the field-list branch by
    ''' the Case label "NAME".
    ''' </summary>
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
            NotifyPropertyChanged("Name")
        End Set
    End Property
    Public Property Paketscheinnummer As String
        Get
            Return _Paketscheinnummer
        End Get
        Set(value As String)
            _Paketscheinnummer = value
            NotifyPropertyChanged("Paketscheinnummer")
        End Set
    End Property
    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Public Property RechnungAdresse1 As String
        Get
            Return _RechnungAdresse1
        End Get
        Set(value As String)
            _RechnungAdresse1 = value
            NotifyPropertyChanged("RechnungAdresse1")
        End Set
    End Property
    Public Property RechnungAdresse2 As String
        Get
            Return _RechnungAdresse2
        End Get
        Set(value As String)
            _RechnungAdresse2 = value
            NotifyPropertyChanged("RechnungAdresse2")
        End Set
    End Property
    Public Property RechnungEmail As String
        Get
            Return _RechnungEmail
        End Get
        Set(value As String)
            _RechnungEmail = value
            NotifyPropertyChanged("RechnungEmail")
        End Set
    End Property
    Public Property RechnungFax As String
        Get
            Return _RechnungFax
        End Get
        Set(value As String)
            _RechnungFax = value
            NotifyPropertyChanged("RechnungFax")
        End Set
    End Property
    Public Property RechnungFirma As String
        Get
            Return _RechnungFirma
        End Get
        Set(value As String)
            _RechnungFirma = value
            NotifyPropertyChanged("RechnungFirma")
        End Set
    End Property
    Public Property RechnungLand As String
        Get
            Return _RechnungLand
        End Get
        Set(value As String)
            _RechnungLand = value
            NotifyPropertyChanged("RechnungLand")
        End Set
    End Property
    ''' <summary>
    ''' The property, the column name in SELECT, INSERT and UPDATE, and the Case label "RECHUNGNAME"
    ''' all share this spelling. Changing only one of them breaks the match for that column.
    ''' </summary>
    Public Property RechungName As String
        Get
            Return _RechungName
        End Get
        Set(value As String)
            _RechungName = value
            NotifyPropertyChanged("RechungName")
        End Set
    End Property
    Public Property RechnungPLZ As String
        Get
            Return _RechnungPLZ
        End Get
        Set(value As String)
            _RechnungPLZ = value
            NotifyPropertyChanged("RechnungPLZ")
        End Set
    End Property
    Public Property RechnungPos As String
        Get
            Return _RechnungPos
        End Get
        Set(value As String)
            _RechnungPos = value
            NotifyPropertyChanged("RechnungPos")
        End Set
    End Property
    Public Property RechnungRef As String
        Get
            Return _RechnungRef
        End Get
        Set(value As String)
            _RechnungRef = value
            NotifyPropertyChanged("RechnungRef")
        End Set
    End Property
    Public Property RechnungStadt As String
        Get
            Return _RechnungStadt
        End Get
        Set(value As String)
            _RechnungStadt = value
            NotifyPropertyChanged("RechnungStadt")
        End Set
    End Property
    Public Property RechnungTelefon As String
        Get
            Return _RechnungTelefon
        End Get
        Set(value As String)
            _RechnungTelefon = value
            NotifyPropertyChanged("RechnungTelefon")
        End Set
    End Property
    Public Property RechnungRegion As String
        Get
            Return _RechnungRegion
        End Get
        Set(value As String)
            _RechnungRegion = value
            NotifyPropertyChanged("RechnungRegion")
        End Set
    End Property
    Public Property RefAdresse As String
        Get
            Return _RefAdresse
        End Get
        Set(value As String)
            _RefAdresse = value
            NotifyPropertyChanged("RefAdresse")
        End Set
    End Property
    ''' <summary>
    ''' Referenz1 to Referenz4 are four separate text columns, each with its own Case label and its
    ''' own place in both write statements.
    ''' </summary>
    Public Property Referenz1 As String
        Get
            Return _Referenz1
        End Get
        Set(value As String)
            _Referenz1 = value
            NotifyPropertyChanged("Referenz1")
        End Set
    End Property
    Public Property Referenz2 As String
        Get
            Return _Referenz2
        End Get
        Set(value As String)
            _Referenz2 = value
            NotifyPropertyChanged("Referenz2")
        End Set
    End Property
    Public Property Referenz3 As String
        Get
            Return _Referenz3
        End Get
        Set(value As String)
            _Referenz3 = value
            NotifyPropertyChanged("Referenz3")
        End Set
    End Property
    Public Property Referenz4 As String
        Get
            Return _Referenz4
        End Get
        Set(value As String)
            _Referenz4 = value
            NotifyPropertyChanged("Referenz4")
        End Set
    End Property
    Public Property Region As String
        Get
            Return _Region
        End Get
        Set(value As String)
            _Region = value
            NotifyPropertyChanged("Region")
        End Set
    End Property
    Public Property SendungsID As String
        Get
            Return _SendungsID
        End Get
        Set(value As String)
            _SendungsID = value
            NotifyPropertyChanged("SendungsID")
        End Set
    End Property
    ''' <summary>
    ''' The Shop group, from ShopAdresse1 through ShopTelefon, holds plain text columns with the
    ''' same NULL and escaping behaviour as the sender and recipient fields.
    ''' </summary>
    Public Property ShopAdresse1 As String
        Get
            Return _ShopAdresse1
        End Get
        Set(value As String)
            _ShopAdresse1 = value
            NotifyPropertyChanged("ShopAdresse1")
        End Set
    End Property
    Public Property ShopAdresse2 As String
        Get
            Return _ShopAdresse2
        End Get
        Set(value As String)
            _ShopAdresse2 = value
            NotifyPropertyChanged("ShopAdresse2")
        End Set
    End Property
    Public Property ShopFirma As String
        Get
            Return _ShopFirma
        End Get
        Set(value As String)
            _ShopFirma = value
            NotifyPropertyChanged("ShopFirma")
        End Set
    End Property
    Public Property ShopKundennummer As String
        Get
            Return _ShopKundennummer
        End Get
        Set(value As String)
            _ShopKundennummer = value
            NotifyPropertyChanged("ShopKundennummer")
        End Set
    End Property
    Public Property ShopLand As String
        Get
            Return _ShopLand
        End Get
        Set(value As String)
            _ShopLand = value
            NotifyPropertyChanged("ShopLand")
        End Set
    End Property
    Public Property ShopName As String
        Get
            Return _ShopName
        End Get
        Set(value As String)
            _ShopName = value
            NotifyPropertyChanged("ShopName")
        End Set
    End Property
    Public Property ShopOrt As String
        Get
            Return _ShopOrt
        End Get
        Set(value As String)
            _ShopOrt = value
            NotifyPropertyChanged("ShopOrt")
        End Set
    End Property
    Public Property ShopPaketID As String
        Get
            Return _ShopPaketID
        End Get
        Set(value As String)
            _ShopPaketID = value
            NotifyPropertyChanged("ShopPaketID")
        End Set
    End Property
    Public Property ShopPLZ As String
        Get
            Return _ShopPLZ
        End Get
        Set(value As String)
            _ShopPLZ = value
            NotifyPropertyChanged("ShopPLZ")
        End Set
    End Property
    Public Property ShopRegion As String
        Get
            Return _ShopRegion
        End Get
        Set(value As String)
            _ShopRegion = value
            NotifyPropertyChanged("ShopRegion")
        End Set
    End Property
    Public Property ShopTelefon As String
        Get
            Return _ShopTelefon
        End Get
        Set(value As String)
            _ShopTelefon = value
            NotifyPropertyChanged("ShopTelefon")
        End Set
    End Property
    ''' <summary>
    ''' A text column, so any string is stored as given after escaping. No length or digit check
    ''' happens in this class.
    ''' </summary>
    Public Property SSCCNVE As String
        Get
            Return _SSCCNVE
        End Get
        Set(value As String)
            _SSCCNVE = value
            NotifyPropertyChanged("SSCCNVE")
        End Set
    End Property
    Public Property Stadt As String
        Get
            Return _Stadt
        End Get
        Set(value As String)
            _Stadt = value
            NotifyPropertyChanged("Stadt")
        End Set
    End Property
    Public Property Telefon As String
        Get
            Return _Telefon
        End Get
        Set(value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon")
        End Set
    End Property
    ''' <summary>
    ''' A Date loaded with GetDateTime only after the IsDBNull test has passed. A NULL therefore
    ''' leaves Date.MinValue here, and Update writes that through SqlDatum.
    ''' </summary>
    Public Property Terminzustellung As Date
        Get
            Return _Terminzustellung
        End Get
        Set(value As Date)
            _Terminzustellung = value
            NotifyPropertyChanged("Terminzustellung")
        End Set
    End Property
    Public Property Versandart As String
        Get
            Return _Versandart
        End Get
        Set(value As String)
            _Versandart = value
            NotifyPropertyChanged("Versandart")
        End Set
    End Property
    ''' <summary>
    ''' Loaded the same way as Terminzustellung: GetDateTime after a NULL check. On save it is
    ''' wrapped in single quotes around SqlDatum's result, not passed through SqlText.
    ''' </summary>
    Public Property Versanddatum As Date
        Get
            Return _Versanddatum
        End Get
        Set(value As Date)
            _Versanddatum = value
            NotifyPropertyChanged("Versanddatum")
        End Set
    End Property
    Public Property VersenderScanID As String
        Get
            Return _VersenderScanID
        End Get
        Set(value As String)
            _VersenderScanID = value
            NotifyPropertyChanged("VersenderScanID")
        End Set
    End Property
    Public Property ZuHaenden As String
        Get
            Return _ZuHaenden
        End Get
        Set(value As String)
            _ZuHaenden = value
            NotifyPropertyChanged("ZuHaenden")
        End Set
    End Property
    Public Property ODBCStatus As String
        Get
            Return _ODBCStatus
        End Get
        Set(value As String)
            _ODBCStatus = value
            NotifyPropertyChanged("ODBCStatus")
        End Set
    End Property
    Public Property ODBCVerknuepfung As String
        Get
            Return _ODBCVerknuepfung
        End Get
        Set(value As String)
            _ODBCVerknuepfung = value
            NotifyPropertyChanged("ODBCVerknuepfung")
        End Set
    End Property
    Public Property ODBCPaketscheinnummer As String
        Get
            Return _ODBCPaketscheinnummer
        End Get
        Set(value As String)
            _ODBCPaketscheinnummer = value
            NotifyPropertyChanged("ODBCPaketscheinnummer")
        End Set
    End Property
    ''' <summary>
    ''' Handled like every other text column. The field-list branch still finds it under the label
    ''' "DUMMY" because the requested names are upper-cased before matching.
    ''' </summary>
    Public Property dummy As String
        Get
            Return _dummy
        End Get
        Set(value As String)
            _dummy = value
            NotifyPropertyChanged("dummy")
        End Set
    End Property
    ''' <summary>
    ''' An Int64 loaded by implicit conversion and concatenated without quotes on save. A NULL
    ''' column leaves 0.
    ''' </summary>
    Public Property iAuftragNo As Int64
        Get
            Return _iAuftragNo
        End Get
        Set(value As Int64)
            _iAuftragNo = value
            NotifyPropertyChanged("iAuftragNo")
        End Set
    End Property
    ''' <summary>
    ''' Can be loaded by both reader branches, but Update never writes it. A value set here lasts
    ''' only as long as this object.
    ''' </summary>
    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    ''' <summary>
    ''' An Int32 loaded by implicit conversion and written unquoted. A NULL column leaves 0, which a
    ''' later save stores.
    ''' </summary>
    Public Property ImportiertJN As Int32
        Get
            Return _ImportiertJN
        End Get
        Set(value As Int32)
            _ImportiertJN = value
            NotifyPropertyChanged("ImportiertJN")
        End Set
    End Property


    ''' <summary>
    ''' Builds a SELECT from sFelder and WhereBediengung, runs it against Datenbank and turns each
    ''' row into a new dpd_delisprint. With sFelder exactly "*", every column is read by fixed
    ''' position. Otherwise only the names listed in sFelder are copied, matched against upper-case
    ''' Case labels. The method uses no state of Me. sFelder must not be Nothing, since ToUpper is
    ''' called on it unconditionally.
    ''' </summary>
    Public Function Getdpd_delisprint(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of dpd_delisprint)
        ' Created first, so a query with no rows returns an empty collection, never Nothing.
        Dim out As New ObservableCollection(Of dpd_delisprint)
        altatecClient.Init(Nothing)
        Dim SQLString As String = String.Empty
        ' Prepares the requested names for the Case labels. For example, "dpd_delisprint.ID, Name"
        ' becomes "DPD_DELISPRINT.ID, NAME", then "ID, NAME", then the array {"ID", " NAME"}; Trim
        ' removes the blank later. Upper-casing first means the table prefix is removed whatever
        ' its spelling. Other prefixes or aliases such as "ID AS Nr" stay unmatched and are
        ' skipped.
        Dim tmp As String() = Split(sFelder.ToUpper.Replace("DPD_DELISPRINT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQLString = "SELECT * FROM dpd_delisprint;"
            Else
                SQLString = String.Format("SELECT * FROM dpd_delisprint WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQLString = String.Format("SELECT {0} FROM dpd_delisprint;", sFelder)
            Else
                SQLString = String.Format("SELECT {0} FROM dpd_delisprint WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' Builds the statement that is run. sFelder goes verbatim into the column list and
        ' WhereBediengung verbatim after WHERE. With "ID, Name" and "ID > 10" this gives "SELECT
        ' ID, Name FROM dpd_delisprint WHERE ID > 10; ". A WhereBediengung of Nothing counts as
        ' equal to String.Empty under the string = operator, so it also produces the form without
        ' WHERE.
        If WhereBediengung = String.Empty Then
            SQLString = String.Format("SELECT {0} FROM dpd_delisprint;", sFelder)
        Else
            SQLString = String.Format("SELECT {0} FROM dpd_delisprint WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Dispose is called on the container when the block ends, including when an exception
        ' leaves it. Every value has already been copied into the new objects by then, so the
        ' returned collection does not depend on the reader.
        Using c = altatec.Database.MySql.GetContainer(SQLString, Datenbank)
            ' With no rows the whole loop is skipped, and the caller receives the empty collection
            ' created above.
            If c.Reader.HasRows Then
                Do While c.Reader.Read
                    ' A fresh object per row starts with the parameterless constructor's defaults.
                    ' A NULL or unselected column therefore leaves -1 for ID, 0 for numbers,
                    ' Nothing for text and Date.MinValue for dates.
                    Dim tmpAusgabe As New dpd_delisprint
                    ' Tests sFelder itself, not the split array, so only exactly "*" takes this
                    ' branch. "dpd_delisprint.*" is reduced to "*" in the array, matches no Case
                    ' in the other branch, and every property stays at its default.
                    If sFelder = "*" Then
                        ' This branch tests for NULL by position, 0 to 119, but fetches each value
                        ' by name. It therefore depends on the table having exactly this column
                        ' order. If a column were inserted or moved, the test at a position would
                        ' check a different column from the one read.
                        If Not c.Reader.IsDBNull(0) Then tmpAusgabe.ID = c.Reader.Item("ID")
                        ' Text columns are read through ToString. A column holding numbers or
                        ' dates still arrives as its string form in the current culture.
                        If Not c.Reader.IsDBNull(1) Then tmpAusgabe.AbsenderAdresse1 = c.Reader.Item("AbsenderAdresse1").ToString
                        If Not c.Reader.IsDBNull(2) Then tmpAusgabe.AbsenderAdresse2 = c.Reader.Item("AbsenderAdresse2").ToString
                        If Not c.Reader.IsDBNull(3) Then tmpAusgabe.AbsenderAnrede = c.Reader.Item("AbsenderAnrede").ToString
                        If Not c.Reader.IsDBNull(4) Then tmpAusgabe.AbsenderEmail = c.Reader.Item("AbsenderEmail").ToString
                        If Not c.Reader.IsDBNull(5) Then tmpAusgabe.AbsenderFax = c.Reader.Item("AbsenderFax").ToString
                        If Not c.Reader.IsDBNull(6) Then tmpAusgabe.AbsenderFirma = c.Reader.Item("AbsenderFirma").ToString
                        If Not c.Reader.IsDBNull(7) Then tmpAusgabe.AbsenderLand = c.Reader.Item("AbsenderLand").ToString
                        If Not c.Reader.IsDBNull(8) Then tmpAusgabe.AbsenderName = c.Reader.Item("AbsenderName").ToString
                        If Not c.Reader.IsDBNull(9) Then tmpAusgabe.AbsenderOrt = c.Reader.Item("AbsenderOrt").ToString
                        If Not c.Reader.IsDBNull(10) Then tmpAusgabe.AbsenderPLZ = c.Reader.Item("AbsenderPLZ").ToString
                        If Not c.Reader.IsDBNull(11) Then tmpAusgabe.AbsenderReferenz = c.Reader.Item("AbsenderReferenz").ToString
                        If Not c.Reader.IsDBNull(12) Then tmpAusgabe.AbsenderRegion = c.Reader.Item("AbsenderRegion").ToString
                        If Not c.Reader.IsDBNull(13) Then tmpAusgabe.AbsenderTelefon = c.Reader.Item("AbsenderTelefon").ToString
                        If Not c.Reader.IsDBNull(14) Then tmpAusgabe.ABTAbteilung = c.Reader.Item("ABTAbteilung").ToString
                        ' The umlaut column is fetched by its exact name, the same spelling used
                        ' in both write statements.
                        If Not c.Reader.IsDBNull(15) Then tmpAusgabe.ABTGebäude = c.Reader.Item("ABTGebäude").ToString
                        If Not c.Reader.IsDBNull(16) Then tmpAusgabe.ABTStockwerk = c.Reader.Item("ABTStockwerk").ToString
                        If Not c.Reader.IsDBNull(17) Then tmpAusgabe.Adresse1 = c.Reader.Item("Adresse1").ToString
                        If Not c.Reader.IsDBNull(18) Then tmpAusgabe.Adresse2 = c.Reader.Item("Adresse2").ToString
                        If Not c.Reader.IsDBNull(19) Then tmpAusgabe.Anrede = c.Reader.Item("Anrede").ToString
                        ' Object-to-Double conversion: integer and decimal column types both
                        ' convert, and NULL never reaches this point because of the test in front
                        ' of it.
                        If Not c.Reader.IsDBNull(20) Then tmpAusgabe.AnzahlPakete = c.Reader.Item("AnzahlPakete")
                        If Not c.Reader.IsDBNull(21) Then tmpAusgabe.BankBankleitzahl = c.Reader.Item("BankBankleitzahl").ToString
                        If Not c.Reader.IsDBNull(22) Then tmpAusgabe.BankGeldinstitut = c.Reader.Item("BankGeldinstitut").ToString
                        If Not c.Reader.IsDBNull(23) Then tmpAusgabe.BankKontoinhaber = c.Reader.Item("BankKontoinhaber").ToString
                        If Not c.Reader.IsDBNull(24) Then tmpAusgabe.BankKontonummer = c.Reader.Item("BankKontonummer").ToString
                        If Not c.Reader.IsDBNull(25) Then tmpAusgabe.BemerkungAdr = c.Reader.Item("BemerkungAdr").ToString
                        If Not c.Reader.IsDBNull(26) Then tmpAusgabe.BIC = c.Reader.Item("BIC").ToString
                        If Not c.Reader.IsDBNull(27) Then tmpAusgabe.Email = c.Reader.Item("Email").ToString
                        ' Object-to-Int32 conversion rounds half to even, so a stored 2.5 becomes
                        ' 2 and a stored 3.5 becomes 4. A value beyond the Int32 range throws an
                        ' OverflowException.
                        If Not c.Reader.IsDBNull(28) Then tmpAusgabe.ExportabwicklungBegleitdokument = c.Reader.Item("ExportabwicklungBegleitdokument")
                        If Not c.Reader.IsDBNull(29) Then tmpAusgabe.ExportabwicklungBegleitdokumente = c.Reader.Item("ExportabwicklungBegleitdokumente").ToString
                        If Not c.Reader.IsDBNull(30) Then tmpAusgabe.ExportabwicklungBreite = c.Reader.Item("ExportabwicklungBreite")
                        If Not c.Reader.IsDBNull(31) Then tmpAusgabe.ExportabwicklungCCC1 = c.Reader.Item("ExportabwicklungCCC1").ToString
                        If Not c.Reader.IsDBNull(32) Then tmpAusgabe.ExportabwicklungCCC2 = c.Reader.Item("ExportabwicklungCCC2").ToString
                        If Not c.Reader.IsDBNull(33) Then tmpAusgabe.ExportabwicklungCCC3 = c.Reader.Item("ExportabwicklungCCC3").ToString
                        If Not c.Reader.IsDBNull(34) Then tmpAusgabe.ExportabwicklungCCC4 = c.Reader.Item("ExportabwicklungCCC4").ToString
                        If Not c.Reader.IsDBNull(35) Then tmpAusgabe.ExportabwicklungCCC5 = c.Reader.Item("ExportabwicklungCCC5").ToString
                        If Not c.Reader.IsDBNull(36) Then tmpAusgabe.ExportabwicklungFrankatur = c.Reader.Item("ExportabwicklungFrankatur").ToString
                        If Not c.Reader.IsDBNull(37) Then tmpAusgabe.ExportabwicklungHoehe = c.Reader.Item("ExportabwicklungHoehe")
                        If Not c.Reader.IsDBNull(38) Then tmpAusgabe.ExportabwicklungInhalt = c.Reader.Item("ExportabwicklungInhalt").ToString
                        If Not c.Reader.IsDBNull(39) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung1 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung1").ToString
                        If Not c.Reader.IsDBNull(40) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung2 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung2").ToString
                        If Not c.Reader.IsDBNull(41) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung3 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung3").ToString
                        If Not c.Reader.IsDBNull(42) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung4 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung4").ToString
                        If Not c.Reader.IsDBNull(43) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung5 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung5").ToString
                        If Not c.Reader.IsDBNull(44) Then tmpAusgabe.ExportabwicklungKommentar = c.Reader.Item("ExportabwicklungKommentar").ToString
                        If Not c.Reader.IsDBNull(45) Then tmpAusgabe.ExportabwicklungLaenge = c.Reader.Item("ExportabwicklungLaenge")
                        If Not c.Reader.IsDBNull(46) Then tmpAusgabe.ExportabwicklungPakettyp = c.Reader.Item("ExportabwicklungPakettyp").ToString
                        If Not c.Reader.IsDBNull(47) Then tmpAusgabe.ExportabwicklungRechnungAdresse1 = c.Reader.Item("ExportabwicklungRechnungAdresse1").ToString
                        If Not c.Reader.IsDBNull(48) Then tmpAusgabe.ExportabwicklungRechnungEmpfaenger = c.Reader.Item("ExportabwicklungRechnungEmpfaenger").ToString
                        If Not c.Reader.IsDBNull(49) Then tmpAusgabe.ExportabwicklungRechnungsID = c.Reader.Item("ExportabwicklungRechnungsID").ToString
                        If Not c.Reader.IsDBNull(50) Then tmpAusgabe.ExportabwicklungRechnungLand = c.Reader.Item("ExportabwicklungRechnungLand").ToString
                        If Not c.Reader.IsDBNull(51) Then tmpAusgabe.ExportabwicklungRechnungPLZ = c.Reader.Item("ExportabwicklungRechnungPLZ").ToString
                        If Not c.Reader.IsDBNull(52) Then tmpAusgabe.ExportabwicklungRechnungRegion = c.Reader.Item("ExportabwicklungRechnungRegion").ToString
                        If Not c.Reader.IsDBNull(53) Then tmpAusgabe.ExportabwicklungRechnungStadt = c.Reader.Item("ExportabwicklungRechnungStadt").ToString
                        If Not c.Reader.IsDBNull(54) Then tmpAusgabe.ExportabwicklungSteuernummer = c.Reader.Item("ExportabwicklungSteuernummer").ToString
                        If Not c.Reader.IsDBNull(55) Then tmpAusgabe.ExportabwicklungWaehrung = c.Reader.Item("ExportabwicklungWaehrung").ToString
                        If Not c.Reader.IsDBNull(56) Then tmpAusgabe.ExportabwicklungWarenwert = c.Reader.Item("ExportabwicklungWarenwert")
                        If Not c.Reader.IsDBNull(57) Then tmpAusgabe.Fax = c.Reader.Item("Fax").ToString
                        If Not c.Reader.IsDBNull(58) Then tmpAusgabe.Firma = c.Reader.Item("Firma").ToString
                        ' Gewicht, HVBetrag and NachnahmeBetrag use the same implicit Double
                        ' conversion as AnzahlPakete.
                        If Not c.Reader.IsDBNull(59) Then tmpAusgabe.Gewicht = c.Reader.Item("Gewicht")
                        If Not c.Reader.IsDBNull(60) Then tmpAusgabe.HVBetrag = c.Reader.Item("HVBetrag")
                        If Not c.Reader.IsDBNull(61) Then tmpAusgabe.HVWaehrung = c.Reader.Item("HVWaehrung").ToString
                        If Not c.Reader.IsDBNull(62) Then tmpAusgabe.HVWareninhalt = c.Reader.Item("HVWareninhalt").ToString
                        If Not c.Reader.IsDBNull(63) Then tmpAusgabe.IBAN = c.Reader.Item("IBAN").ToString
                        If Not c.Reader.IsDBNull(64) Then tmpAusgabe.IDCheckName = c.Reader.Item("IDCheckName").ToString
                        If Not c.Reader.IsDBNull(65) Then tmpAusgabe.KundenID = c.Reader.Item("KundenID").ToString
                        If Not c.Reader.IsDBNull(66) Then tmpAusgabe.Land = c.Reader.Item("Land").ToString
                        If Not c.Reader.IsDBNull(67) Then tmpAusgabe.NachnahmeBetrag = c.Reader.Item("NachnahmeBetrag")
                        If Not c.Reader.IsDBNull(68) Then tmpAusgabe.NachnahmeInkassoArt = c.Reader.Item("NachnahmeInkassoArt").ToString
                        If Not c.Reader.IsDBNull(69) Then tmpAusgabe.NachnahmeVerwendungszweck = c.Reader.Item("NachnahmeVerwendungszweck").ToString
                        If Not c.Reader.IsDBNull(70) Then tmpAusgabe.NachnameWaehrung = c.Reader.Item("NachnameWaehrung").ToString
                        If Not c.Reader.IsDBNull(71) Then tmpAusgabe.Name = c.Reader.Item("Name").ToString
                        If Not c.Reader.IsDBNull(72) Then tmpAusgabe.Paketscheinnummer = c.Reader.Item("Paketscheinnummer").ToString
                        If Not c.Reader.IsDBNull(73) Then tmpAusgabe.PLZ = c.Reader.Item("PLZ").ToString
                        If Not c.Reader.IsDBNull(74) Then tmpAusgabe.RechnungAdresse1 = c.Reader.Item("RechnungAdresse1").ToString
                        If Not c.Reader.IsDBNull(75) Then tmpAusgabe.RechnungAdresse2 = c.Reader.Item("RechnungAdresse2").ToString
                        If Not c.Reader.IsDBNull(76) Then tmpAusgabe.RechnungEmail = c.Reader.Item("RechnungEmail").ToString
                        If Not c.Reader.IsDBNull(77) Then tmpAusgabe.RechnungFax = c.Reader.Item("RechnungFax").ToString
                        If Not c.Reader.IsDBNull(78) Then tmpAusgabe.RechnungFirma = c.Reader.Item("RechnungFirma").ToString
                        If Not c.Reader.IsDBNull(79) Then tmpAusgabe.RechnungLand = c.Reader.Item("RechnungLand").ToString
                        ' Read under the column name RechungName, which must match the spelling in
                        ' the INSERT and UPDATE lists.
                        If Not c.Reader.IsDBNull(80) Then tmpAusgabe.RechungName = c.Reader.Item("RechungName").ToString
                        If Not c.Reader.IsDBNull(81) Then tmpAusgabe.RechnungPLZ = c.Reader.Item("RechnungPLZ").ToString
                        If Not c.Reader.IsDBNull(82) Then tmpAusgabe.RechnungPos = c.Reader.Item("RechnungPos").ToString
                        If Not c.Reader.IsDBNull(83) Then tmpAusgabe.RechnungRef = c.Reader.Item("RechnungRef").ToString
                        If Not c.Reader.IsDBNull(84) Then tmpAusgabe.RechnungStadt = c.Reader.Item("RechnungStadt").ToString
                        If Not c.Reader.IsDBNull(85) Then tmpAusgabe.RechnungTelefon = c.Reader.Item("RechnungTelefon").ToString
                        If Not c.Reader.IsDBNull(86) Then tmpAusgabe.RechnungRegion = c.Reader.Item("RechnungRegion").ToString
                        If Not c.Reader.IsDBNull(87) Then tmpAusgabe.RefAdresse = c.Reader.Item("RefAdresse").ToString
                        If Not c.Reader.IsDBNull(88) Then tmpAusgabe.Referenz1 = c.Reader.Item("Referenz1").ToString
                        If Not c.Reader.IsDBNull(89) Then tmpAusgabe.Referenz2 = c.Reader.Item("Referenz2").ToString
                        If Not c.Reader.IsDBNull(90) Then tmpAusgabe.Referenz3 = c.Reader.Item("Referenz3").ToString
                        If Not c.Reader.IsDBNull(91) Then tmpAusgabe.Referenz4 = c.Reader.Item("Referenz4").ToString
                        If Not c.Reader.IsDBNull(92) Then tmpAusgabe.Region = c.Reader.Item("Region").ToString
                        If Not c.Reader.IsDBNull(93) Then tmpAusgabe.SendungsID = c.Reader.Item("SendungsID").ToString
                        If Not c.Reader.IsDBNull(94) Then tmpAusgabe.ShopAdresse1 = c.Reader.Item("ShopAdresse1").ToString
                        If Not c.Reader.IsDBNull(95) Then tmpAusgabe.ShopAdresse2 = c.Reader.Item("ShopAdresse2").ToString
                        If Not c.Reader.IsDBNull(96) Then tmpAusgabe.ShopFirma = c.Reader.Item("ShopFirma").ToString
                        If Not c.Reader.IsDBNull(97) Then tmpAusgabe.ShopKundennummer = c.Reader.Item("ShopKundennummer").ToString
                        If Not c.Reader.IsDBNull(98) Then tmpAusgabe.ShopLand = c.Reader.Item("ShopLand").ToString
                        If Not c.Reader.IsDBNull(99) Then tmpAusgabe.ShopName = c.Reader.Item("ShopName").ToString
                        If Not c.Reader.IsDBNull(100) Then tmpAusgabe.ShopOrt = c.Reader.Item("ShopOrt").ToString
                        If Not c.Reader.IsDBNull(101) Then tmpAusgabe.ShopPaketID = c.Reader.Item("ShopPaketID").ToString
                        If Not c.Reader.IsDBNull(102) Then tmpAusgabe.ShopPLZ = c.Reader.Item("ShopPLZ").ToString
                        If Not c.Reader.IsDBNull(103) Then tmpAusgabe.ShopRegion = c.Reader.Item("ShopRegion").ToString
                        If Not c.Reader.IsDBNull(104) Then tmpAusgabe.ShopTelefon = c.Reader.Item("ShopTelefon").ToString
                        If Not c.Reader.IsDBNull(105) Then tmpAusgabe.SSCCNVE = c.Reader.Item("SSCCNVE").ToString
                        If Not c.Reader.IsDBNull(106) Then tmpAusgabe.Stadt = c.Reader.Item("Stadt").ToString
                        If Not c.Reader.IsDBNull(107) Then tmpAusgabe.Telefon = c.Reader.Item("Telefon").ToString
                        ' GetDateTime is used instead of Item so the value arrives typed as
                        ' DateTime. It is called only after IsDBNull has confirmed a value at
                        ' position 108.
                        If Not c.Reader.IsDBNull(108) Then tmpAusgabe.Terminzustellung = c.Reader.GetDateTime("Terminzustellung")
                        If Not c.Reader.IsDBNull(109) Then tmpAusgabe.Versandart = c.Reader.Item("Versandart").ToString
                        If Not c.Reader.IsDBNull(110) Then tmpAusgabe.Versanddatum = c.Reader.GetDateTime("Versanddatum")
                        If Not c.Reader.IsDBNull(111) Then tmpAusgabe.VersenderScanID = c.Reader.Item("VersenderScanID").ToString
                        If Not c.Reader.IsDBNull(112) Then tmpAusgabe.ZuHaenden = c.Reader.Item("ZuHaenden").ToString
                        If Not c.Reader.IsDBNull(113) Then tmpAusgabe.ODBCStatus = c.Reader.Item("ODBCStatus").ToString
                        If Not c.Reader.IsDBNull(114) Then tmpAusgabe.ODBCVerknuepfung = c.Reader.Item("ODBCVerknuepfung").ToString
                        If Not c.Reader.IsDBNull(115) Then tmpAusgabe.ODBCPaketscheinnummer = c.Reader.Item("ODBCPaketscheinnummer").ToString
                        If Not c.Reader.IsDBNull(116) Then tmpAusgabe.dummy = c.Reader.Item("dummy").ToString
                        ' Object-to-Int64 conversion with Visual Basic rules, the same as for ID
                        ' in the first line of this branch.
                        If Not c.Reader.IsDBNull(117) Then tmpAusgabe.iAuftragNo = c.Reader.Item("iAuftragNo")
                        ' Read here like the other dates, though Update never writes this column
                        ' back.
                        If Not c.Reader.IsDBNull(118) Then tmpAusgabe.TStamp = c.Reader.GetDateTime("TStamp")
                        ' The last positional read, at index 119, which is the 120th column. A
                        ' result with fewer columns fails at the first missing index.
                        If Not c.Reader.IsDBNull(119) Then tmpAusgabe.ImportiertJN = c.Reader.Item("ImportiertJN")
                    Else
                        ' Runs in the order the names appear in sFelder, not the table order. A
                        ' name listed twice is simply assigned twice with the same value.
                        For Each Feld As String In tmp
                            ' Trim removes the blanks left by splitting on commas. A name with no
                            ' matching Case, including "*" and misspellings, is skipped silently
                            ' because there is no Case Else.
                            Select Case Feld.Trim
                                Case "ID"
                                    ' Here the column is located by name with GetOrdinal, so its
                                    ' position in the SELECT does not matter. Every listed name
                                    ' that matches a Case must exist in the result under that
                                    ' name, or GetOrdinal cannot resolve it and the call fails.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ID")) Then tmpAusgabe.ID = c.Reader.Item("ID")
                                Case "ABSENDERADRESSE1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderAdresse1")) Then tmpAusgabe.AbsenderAdresse1 = c.Reader.Item("AbsenderAdresse1").ToString
                                Case "ABSENDERADRESSE2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderAdresse2")) Then tmpAusgabe.AbsenderAdresse2 = c.Reader.Item("AbsenderAdresse2").ToString
                                Case "ABSENDERANREDE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderAnrede")) Then tmpAusgabe.AbsenderAnrede = c.Reader.Item("AbsenderAnrede").ToString
                                Case "ABSENDEREMAIL"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderEmail")) Then tmpAusgabe.AbsenderEmail = c.Reader.Item("AbsenderEmail").ToString
                                Case "ABSENDERFAX"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderFax")) Then tmpAusgabe.AbsenderFax = c.Reader.Item("AbsenderFax").ToString
                                Case "ABSENDERFIRMA"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderFirma")) Then tmpAusgabe.AbsenderFirma = c.Reader.Item("AbsenderFirma").ToString
                                Case "ABSENDERLAND"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderLand")) Then tmpAusgabe.AbsenderLand = c.Reader.Item("AbsenderLand").ToString
                                Case "ABSENDERNAME"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderName")) Then tmpAusgabe.AbsenderName = c.Reader.Item("AbsenderName").ToString
                                Case "ABSENDERORT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderOrt")) Then tmpAusgabe.AbsenderOrt = c.Reader.Item("AbsenderOrt").ToString
                                Case "ABSENDERPLZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderPLZ")) Then tmpAusgabe.AbsenderPLZ = c.Reader.Item("AbsenderPLZ").ToString
                                Case "ABSENDERREFERENZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderReferenz")) Then tmpAusgabe.AbsenderReferenz = c.Reader.Item("AbsenderReferenz").ToString
                                Case "ABSENDERREGION"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderRegion")) Then tmpAusgabe.AbsenderRegion = c.Reader.Item("AbsenderRegion").ToString
                                Case "ABSENDERTELEFON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AbsenderTelefon")) Then tmpAusgabe.AbsenderTelefon = c.Reader.Item("AbsenderTelefon").ToString
                                Case "ABTABTEILUNG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ABTAbteilung")) Then tmpAusgabe.ABTAbteilung = c.Reader.Item("ABTAbteilung").ToString
                                Case "ABTGEBÄUDE"
                                    ' Reached only when the requested name upper-cases to
                                    ' "ABTGEBÄUDE" with the umlaut.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ABTGebäude")) Then tmpAusgabe.ABTGebäude = c.Reader.Item("ABTGebäude").ToString
                                Case "ABTSTOCKWERK"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ABTStockwerk")) Then tmpAusgabe.ABTStockwerk = c.Reader.Item("ABTStockwerk").ToString
                                Case "ADRESSE1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Adresse1")) Then tmpAusgabe.Adresse1 = c.Reader.Item("Adresse1").ToString
                                Case "ADRESSE2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Adresse2")) Then tmpAusgabe.Adresse2 = c.Reader.Item("Adresse2").ToString
                                Case "ANREDE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Anrede")) Then tmpAusgabe.Anrede = c.Reader.Item("Anrede").ToString
                                Case "ANZAHLPAKETE"
                                    ' Same implicit Double conversion as in the positional branch.
                                    ' The two branches must convert each column identically so
                                    ' that a partial load gives the same values as a full one.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("AnzahlPakete")) Then tmpAusgabe.AnzahlPakete = c.Reader.Item("AnzahlPakete")
                                Case "BANKBANKLEITZAHL"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BankBankleitzahl")) Then tmpAusgabe.BankBankleitzahl = c.Reader.Item("BankBankleitzahl").ToString
                                Case "BANKGELDINSTITUT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BankGeldinstitut")) Then tmpAusgabe.BankGeldinstitut = c.Reader.Item("BankGeldinstitut").ToString
                                Case "BANKKONTOINHABER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BankKontoinhaber")) Then tmpAusgabe.BankKontoinhaber = c.Reader.Item("BankKontoinhaber").ToString
                                Case "BANKKONTONUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BankKontonummer")) Then tmpAusgabe.BankKontonummer = c.Reader.Item("BankKontonummer").ToString
                                Case "BEMERKUNGADR"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BemerkungAdr")) Then tmpAusgabe.BemerkungAdr = c.Reader.Item("BemerkungAdr").ToString
                                Case "BIC"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("BIC")) Then tmpAusgabe.BIC = c.Reader.Item("BIC").ToString
                                Case "EMAIL"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Email")) Then tmpAusgabe.Email = c.Reader.Item("Email").ToString
                                Case "EXPORTABWICKLUNGBEGLEITDOKUMENT"
                                    ' Same Int32 conversion and rounding as the positional read of
                                    ' this column.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungBegleitdokument")) Then tmpAusgabe.ExportabwicklungBegleitdokument = c.Reader.Item("ExportabwicklungBegleitdokument")
                                Case "EXPORTABWICKLUNGBEGLEITDOKUMENTE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungBegleitdokumente")) Then tmpAusgabe.ExportabwicklungBegleitdokumente = c.Reader.Item("ExportabwicklungBegleitdokumente").ToString
                                Case "EXPORTABWICKLUNGBREITE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungBreite")) Then tmpAusgabe.ExportabwicklungBreite = c.Reader.Item("ExportabwicklungBreite")
                                Case "EXPORTABWICKLUNGCCC1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungCCC1")) Then tmpAusgabe.ExportabwicklungCCC1 = c.Reader.Item("ExportabwicklungCCC1").ToString
                                Case "EXPORTABWICKLUNGCCC2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungCCC2")) Then tmpAusgabe.ExportabwicklungCCC2 = c.Reader.Item("ExportabwicklungCCC2").ToString
                                Case "EXPORTABWICKLUNGCCC3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungCCC3")) Then tmpAusgabe.ExportabwicklungCCC3 = c.Reader.Item("ExportabwicklungCCC3").ToString
                                Case "EXPORTABWICKLUNGCCC4"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungCCC4")) Then tmpAusgabe.ExportabwicklungCCC4 = c.Reader.Item("ExportabwicklungCCC4").ToString
                                Case "EXPORTABWICKLUNGCCC5"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungCCC5")) Then tmpAusgabe.ExportabwicklungCCC5 = c.Reader.Item("ExportabwicklungCCC5").ToString
                                Case "EXPORTABWICKLUNGFRANKATUR"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungFrankatur")) Then tmpAusgabe.ExportabwicklungFrankatur = c.Reader.Item("ExportabwicklungFrankatur").ToString
                                Case "EXPORTABWICKLUNGHOEHE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungHoehe")) Then tmpAusgabe.ExportabwicklungHoehe = c.Reader.Item("ExportabwicklungHoehe")
                                Case "EXPORTABWICKLUNGINHALT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhalt")) Then tmpAusgabe.ExportabwicklungInhalt = c.Reader.Item("ExportabwicklungInhalt").ToString
                                Case "EXPORTABWICKLUNGINHALTSBESCHREIBUNG1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhaltsbeschreibung1")) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung1 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung1").ToString
                                Case "EXPORTABWICKLUNGINHALTSBESCHREIBUNG2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhaltsbeschreibung2")) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung2 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung2").ToString
                                Case "EXPORTABWICKLUNGINHALTSBESCHREIBUNG3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhaltsbeschreibung3")) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung3 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung3").ToString
                                Case "EXPORTABWICKLUNGINHALTSBESCHREIBUNG4"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhaltsbeschreibung4")) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung4 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung4").ToString
                                Case "EXPORTABWICKLUNGINHALTSBESCHREIBUNG5"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungInhaltsbeschreibung5")) Then tmpAusgabe.ExportabwicklungInhaltsbeschreibung5 = c.Reader.Item("ExportabwicklungInhaltsbeschreibung5").ToString
                                Case "EXPORTABWICKLUNGKOMMENTAR"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungKommentar")) Then tmpAusgabe.ExportabwicklungKommentar = c.Reader.Item("ExportabwicklungKommentar").ToString
                                Case "EXPORTABWICKLUNGLAENGE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungLaenge")) Then tmpAusgabe.ExportabwicklungLaenge = c.Reader.Item("ExportabwicklungLaenge")
                                Case "EXPORTABWICKLUNGPAKETTYP"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungPakettyp")) Then tmpAusgabe.ExportabwicklungPakettyp = c.Reader.Item("ExportabwicklungPakettyp").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGADRESSE1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungAdresse1")) Then tmpAusgabe.ExportabwicklungRechnungAdresse1 = c.Reader.Item("ExportabwicklungRechnungAdresse1").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGEMPFAENGER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungEmpfaenger")) Then tmpAusgabe.ExportabwicklungRechnungEmpfaenger = c.Reader.Item("ExportabwicklungRechnungEmpfaenger").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGSID"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungsID")) Then tmpAusgabe.ExportabwicklungRechnungsID = c.Reader.Item("ExportabwicklungRechnungsID").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGLAND"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungLand")) Then tmpAusgabe.ExportabwicklungRechnungLand = c.Reader.Item("ExportabwicklungRechnungLand").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGPLZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungPLZ")) Then tmpAusgabe.ExportabwicklungRechnungPLZ = c.Reader.Item("ExportabwicklungRechnungPLZ").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGREGION"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungRegion")) Then tmpAusgabe.ExportabwicklungRechnungRegion = c.Reader.Item("ExportabwicklungRechnungRegion").ToString
                                Case "EXPORTABWICKLUNGRECHNUNGSTADT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungRechnungStadt")) Then tmpAusgabe.ExportabwicklungRechnungStadt = c.Reader.Item("ExportabwicklungRechnungStadt").ToString
                                Case "EXPORTABWICKLUNGSTEUERNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungSteuernummer")) Then tmpAusgabe.ExportabwicklungSteuernummer = c.Reader.Item("ExportabwicklungSteuernummer").ToString
                                Case "EXPORTABWICKLUNGWAEHRUNG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungWaehrung")) Then tmpAusgabe.ExportabwicklungWaehrung = c.Reader.Item("ExportabwicklungWaehrung").ToString
                                Case "EXPORTABWICKLUNGWARENWERT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ExportabwicklungWarenwert")) Then tmpAusgabe.ExportabwicklungWarenwert = c.Reader.Item("ExportabwicklungWarenwert")
                                Case "FAX"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Fax")) Then tmpAusgabe.Fax = c.Reader.Item("Fax").ToString
                                Case "FIRMA"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Firma")) Then tmpAusgabe.Firma = c.Reader.Item("Firma").ToString
                                Case "GEWICHT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Gewicht")) Then tmpAusgabe.Gewicht = c.Reader.Item("Gewicht")
                                Case "HVBETRAG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("HVBetrag")) Then tmpAusgabe.HVBetrag = c.Reader.Item("HVBetrag")
                                Case "HVWAEHRUNG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("HVWaehrung")) Then tmpAusgabe.HVWaehrung = c.Reader.Item("HVWaehrung").ToString
                                Case "HVWARENINHALT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("HVWareninhalt")) Then tmpAusgabe.HVWareninhalt = c.Reader.Item("HVWareninhalt").ToString
                                Case "IBAN"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("IBAN")) Then tmpAusgabe.IBAN = c.Reader.Item("IBAN").ToString
                                Case "IDCHECKNAME"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("IDCheckName")) Then tmpAusgabe.IDCheckName = c.Reader.Item("IDCheckName").ToString
                                Case "KUNDENID"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("KundenID")) Then tmpAusgabe.KundenID = c.Reader.Item("KundenID").ToString
                                Case "LAND"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Land")) Then tmpAusgabe.Land = c.Reader.Item("Land").ToString
                                Case "NACHNAHMEBETRAG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("NachnahmeBetrag")) Then tmpAusgabe.NachnahmeBetrag = c.Reader.Item("NachnahmeBetrag")
                                Case "NACHNAHMEINKASSOART"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("NachnahmeInkassoArt")) Then tmpAusgabe.NachnahmeInkassoArt = c.Reader.Item("NachnahmeInkassoArt").ToString
                                Case "NACHNAHMEVERWENDUNGSZWECK"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("NachnahmeVerwendungszweck")) Then tmpAusgabe.NachnahmeVerwendungszweck = c.Reader.Item("NachnahmeVerwendungszweck").ToString
                                Case "NACHNAMEWAEHRUNG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("NachnameWaehrung")) Then tmpAusgabe.NachnameWaehrung = c.Reader.Item("NachnameWaehrung").ToString
                                Case "NAME"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Name")) Then tmpAusgabe.Name = c.Reader.Item("Name").ToString
                                Case "PAKETSCHEINNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Paketscheinnummer")) Then tmpAusgabe.Paketscheinnummer = c.Reader.Item("Paketscheinnummer").ToString
                                Case "PLZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("PLZ")) Then tmpAusgabe.PLZ = c.Reader.Item("PLZ").ToString
                                Case "RECHNUNGADRESSE1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungAdresse1")) Then tmpAusgabe.RechnungAdresse1 = c.Reader.Item("RechnungAdresse1").ToString
                                Case "RECHNUNGADRESSE2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungAdresse2")) Then tmpAusgabe.RechnungAdresse2 = c.Reader.Item("RechnungAdresse2").ToString
                                Case "RECHNUNGEMAIL"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungEmail")) Then tmpAusgabe.RechnungEmail = c.Reader.Item("RechnungEmail").ToString
                                Case "RECHNUNGFAX"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungFax")) Then tmpAusgabe.RechnungFax = c.Reader.Item("RechnungFax").ToString
                                Case "RECHNUNGFIRMA"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungFirma")) Then tmpAusgabe.RechnungFirma = c.Reader.Item("RechnungFirma").ToString
                                Case "RECHNUNGLAND"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungLand")) Then tmpAusgabe.RechnungLand = c.Reader.Item("RechnungLand").ToString
                                Case "RECHUNGNAME"
                                    ' The label keeps the property's spelling RECHUNGNAME. A
                                    ' request written "RechnungName" matches no Case and loads
                                    ' nothing.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechungName")) Then tmpAusgabe.RechungName = c.Reader.Item("RechungName").ToString
                                Case "RECHNUNGPLZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungPLZ")) Then tmpAusgabe.RechnungPLZ = c.Reader.Item("RechnungPLZ").ToString
                                Case "RECHNUNGPOS"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungPos")) Then tmpAusgabe.RechnungPos = c.Reader.Item("RechnungPos").ToString
                                Case "RECHNUNGREF"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungRef")) Then tmpAusgabe.RechnungRef = c.Reader.Item("RechnungRef").ToString
                                Case "RECHNUNGSTADT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungStadt")) Then tmpAusgabe.RechnungStadt = c.Reader.Item("RechnungStadt").ToString
                                Case "RECHNUNGTELEFON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungTelefon")) Then tmpAusgabe.RechnungTelefon = c.Reader.Item("RechnungTelefon").ToString
                                Case "RECHNUNGREGION"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RechnungRegion")) Then tmpAusgabe.RechnungRegion = c.Reader.Item("RechnungRegion").ToString
                                Case "REFADRESSE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("RefAdresse")) Then tmpAusgabe.RefAdresse = c.Reader.Item("RefAdresse").ToString
                                Case "REFERENZ1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Referenz1")) Then tmpAusgabe.Referenz1 = c.Reader.Item("Referenz1").ToString
                                Case "REFERENZ2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Referenz2")) Then tmpAusgabe.Referenz2 = c.Reader.Item("Referenz2").ToString
                                Case "REFERENZ3"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Referenz3")) Then tmpAusgabe.Referenz3 = c.Reader.Item("Referenz3").ToString
                                Case "REFERENZ4"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Referenz4")) Then tmpAusgabe.Referenz4 = c.Reader.Item("Referenz4").ToString
                                Case "REGION"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Region")) Then tmpAusgabe.Region = c.Reader.Item("Region").ToString
                                Case "SENDUNGSID"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("SendungsID")) Then tmpAusgabe.SendungsID = c.Reader.Item("SendungsID").ToString
                                Case "SHOPADRESSE1"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopAdresse1")) Then tmpAusgabe.ShopAdresse1 = c.Reader.Item("ShopAdresse1").ToString
                                Case "SHOPADRESSE2"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopAdresse2")) Then tmpAusgabe.ShopAdresse2 = c.Reader.Item("ShopAdresse2").ToString
                                Case "SHOPFIRMA"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopFirma")) Then tmpAusgabe.ShopFirma = c.Reader.Item("ShopFirma").ToString
                                Case "SHOPKUNDENNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopKundennummer")) Then tmpAusgabe.ShopKundennummer = c.Reader.Item("ShopKundennummer").ToString
                                Case "SHOPLAND"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopLand")) Then tmpAusgabe.ShopLand = c.Reader.Item("ShopLand").ToString
                                Case "SHOPNAME"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopName")) Then tmpAusgabe.ShopName = c.Reader.Item("ShopName").ToString
                                Case "SHOPORT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopOrt")) Then tmpAusgabe.ShopOrt = c.Reader.Item("ShopOrt").ToString
                                Case "SHOPPAKETID"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopPaketID")) Then tmpAusgabe.ShopPaketID = c.Reader.Item("ShopPaketID").ToString
                                Case "SHOPPLZ"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopPLZ")) Then tmpAusgabe.ShopPLZ = c.Reader.Item("ShopPLZ").ToString
                                Case "SHOPREGION"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopRegion")) Then tmpAusgabe.ShopRegion = c.Reader.Item("ShopRegion").ToString
                                Case "SHOPTELEFON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ShopTelefon")) Then tmpAusgabe.ShopTelefon = c.Reader.Item("ShopTelefon").ToString
                                Case "SSCCNVE"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("SSCCNVE")) Then tmpAusgabe.SSCCNVE = c.Reader.Item("SSCCNVE").ToString
                                Case "STADT"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Stadt")) Then tmpAusgabe.Stadt = c.Reader.Item("Stadt").ToString
                                Case "TELEFON"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Telefon")) Then tmpAusgabe.Telefon = c.Reader.Item("Telefon").ToString
                                Case "TERMINZUSTELLUNG"
                                    ' GetDateTime by name after the NULL test, as in the
                                    ' positional branch.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Terminzustellung")) Then tmpAusgabe.Terminzustellung = c.Reader.GetDateTime("Terminzustellung")
                                Case "VERSANDART"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Versandart")) Then tmpAusgabe.Versandart = c.Reader.Item("Versandart").ToString
                                Case "VERSANDDATUM"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("Versanddatum")) Then tmpAusgabe.Versanddatum = c.Reader.GetDateTime("Versanddatum")
                                Case "VERSENDERSCANID"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("VersenderScanID")) Then tmpAusgabe.VersenderScanID = c.Reader.Item("VersenderScanID").ToString
                                Case "ZUHAENDEN"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ZuHaenden")) Then tmpAusgabe.ZuHaenden = c.Reader.Item("ZuHaenden").ToString
                                Case "ODBCSTATUS"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ODBCStatus")) Then tmpAusgabe.ODBCStatus = c.Reader.Item("ODBCStatus").ToString
                                Case "ODBCVERKNUEPFUNG"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ODBCVerknuepfung")) Then tmpAusgabe.ODBCVerknuepfung = c.Reader.Item("ODBCVerknuepfung").ToString
                                Case "ODBCPAKETSCHEINNUMMER"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ODBCPaketscheinnummer")) Then tmpAusgabe.ODBCPaketscheinnummer = c.Reader.Item("ODBCPaketscheinnummer").ToString
                                Case "DUMMY"
                                    ' The label is upper-case while the column name passed to
                                    ' GetOrdinal and Item is lower-case. This works because the
                                    ' requested list was upper-cased and lookup by name is done
                                    ' with the column's own spelling.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("dummy")) Then tmpAusgabe.dummy = c.Reader.Item("dummy").ToString
                                Case "IAUFTRAGNO"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("iAuftragNo")) Then tmpAusgabe.iAuftragNo = c.Reader.Item("iAuftragNo")
                                Case "TSTAMP"
                                    ' TStamp can be selected and loaded through the field list
                                    ' even though it is never saved.
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("TStamp")) Then tmpAusgabe.TStamp = c.Reader.GetDateTime("TStamp")
                                Case "IMPORTIERTJN"
                                    If Not c.Reader.IsDBNull(c.Reader.GetOrdinal("ImportiertJN")) Then tmpAusgabe.ImportiertJN = c.Reader.Item("ImportiertJN")
                            End Select
                        Next
                    End If
                    ' Each object records the Datenbank its query ran against. Update and Delete
                    ' still take their own Datenbank argument and pass that one on, not this
                    ' property.
                    tmpAusgabe.Database = Datenbank
                    ' Rows are added in the order the reader returns them. The query has no ORDER
                    ' BY of its own, so ordering only comes from text the caller appends through
                    ' WhereBediengung, for example "ID > 0 ORDER BY ID".
                    out.Add(tmpAusgabe)
                Loop
            End If
        End Using
        ' Returned after the container has been disposed. The collection holds only new objects
        ' and is never Nothing.
        Return out
    End Function

    ''' <summary>
    ''' Escapes one text value so it can sit between the single quotes that Update places around it.
    ''' It is Shared because it uses no instance state.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing is passed through unchanged. The caller's & then renders it as an empty string,
        ' so the column receives '' rather than NULL.
        If value Is Nothing Then Return value
        ' MySqlHelper.EscapeString puts a backslash before quote characters and backslashes. For
        ' example, Haus 'A' becomes Haus \'A\', so the apostrophes no longer end the quoted
        ' literal that Update wraps around the value.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Saves the current property values as one statement. It runs an INSERT when existsRecord
    ''' reports no row with this ID and AnlegenWennNeu is True, and an UPDATE of the row with this
    ''' ID in every other case. With AnlegenWennNeu False and no existing row, the UPDATE still runs
    ''' and simply matches nothing. The result is Convert.ToBoolean of ExecuteNonQuery's return
    ''' value.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' Runs before any new ID is assigned, so for a fresh object the existence check is made
        ' for ID -1.
        Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("dpd_delisprint", "ID", ID, Datenbank)
        Dim SqlString As String = String.Empty
        ' The only path to an INSERT: both conditions must hold. An existing row always leads to
        ' the UPDATE, whatever AnlegenWennNeu is.
        If vorhanden = False And AnlegenWennNeu = True Then
            ' Only -1 marks an unassigned ID. Any other value, including 0, is inserted exactly as
            ' it is.
            If Me.ID = -1 Then
                ' When Datenbank is Nothing, If creates a separate Database object only to get the
                ' counter value; existsRecord and ExecuteNonQuery still receive the original
                ' Nothing. The ID is set through the property, so NotifyPropertyChanged("ID")
                ' fires before the INSERT runs, and the object keeps the new number even if the
                ' INSERT then fails.
                Me.ID = If(Datenbank, New Database.Database()).ZählerID("dpd_delisprint")
            End If
            ' Lists 119 columns, all but TStamp. Text goes through SqlText inside quotes, Doubles
            ' through SqlZahl unquoted, Int32 and Int64 values by direct concatenation, and dates
            ' through SqlDatum inside quotes. With ID 42, AbsenderName Nothing and
            ' ExportabwicklungBreite 30, the values read "(42, …, '', …, 30, …". The column list
            ' and the value list must stay in the same order.
            SqlString = "INSERT INTO dpd_delisprint(ID, AbsenderAdresse1, AbsenderAdresse2, AbsenderAnrede, AbsenderEmail, AbsenderFax, AbsenderFirma, AbsenderLand, AbsenderName, AbsenderOrt, AbsenderPLZ, AbsenderReferenz, AbsenderRegion, AbsenderTelefon, ABTAbteilung, ABTGebäude, ABTStockwerk, Adresse1, Adresse2, Anrede, AnzahlPakete, BankBankleitzahl, BankGeldinstitut, BankKontoinhaber, BankKontonummer, BemerkungAdr, BIC, Email, ExportabwicklungBegleitdokument, ExportabwicklungBegleitdokumente, ExportabwicklungBreite, ExportabwicklungCCC1, ExportabwicklungCCC2, ExportabwicklungCCC3, ExportabwicklungCCC4, ExportabwicklungCCC5, ExportabwicklungFrankatur, ExportabwicklungHoehe, ExportabwicklungInhalt, ExportabwicklungInhaltsbeschreibung1, ExportabwicklungInhaltsbeschreibung2, ExportabwicklungInhaltsbeschreibung3, ExportabwicklungInhaltsbeschreibung4, ExportabwicklungInhaltsbeschreibung5, ExportabwicklungKommentar, ExportabwicklungLaenge, ExportabwicklungPakettyp, ExportabwicklungRechnungAdresse1, ExportabwicklungRechnungEmpfaenger, ExportabwicklungRechnungsID, ExportabwicklungRechnungLand, ExportabwicklungRechnungPLZ, ExportabwicklungRechnungRegion, ExportabwicklungRechnungStadt, ExportabwicklungSteuernummer, ExportabwicklungWaehrung, ExportabwicklungWarenwert, Fax, Firma, Gewicht, HVBetrag, HVWaehrung, HVWareninhalt, IBAN, IDCheckName, KundenID, Land, NachnahmeBetrag, NachnahmeInkassoArt, NachnahmeVerwendungszweck, NachnameWaehrung, Name, Paketscheinnummer, PLZ, RechnungAdresse1, RechnungAdresse2, RechnungEmail, RechnungFax, RechnungFirma, RechnungLand, RechungName, RechnungPLZ, RechnungPos, RechnungRef, RechnungStadt, RechnungTelefon, RechnungRegion, RefAdresse, Referenz1, Referenz2, Referenz3, Referenz4, Region, SendungsID, ShopAdresse1, ShopAdresse2, ShopFirma, ShopKundennummer, ShopLand, ShopName, ShopOrt, ShopPaketID, ShopPLZ, ShopRegion, ShopTelefon, SSCCNVE, Stadt, Telefon, Terminzustellung, Versandart, Versanddatum, VersenderScanID, ZuHaenden, ODBCStatus, ODBCVerknuepfung, ODBCPaketscheinnummer, dummy, iAuftragNo, ImportiertJN) VALUES (" & ID & ", '" & SqlText(AbsenderAdresse1) & "', '" & SqlText(AbsenderAdresse2) & "', '" & SqlText(AbsenderAnrede) & "', '" & SqlText(AbsenderEmail) & "', '" & SqlText(AbsenderFax) & "', '" & SqlText(AbsenderFirma) & "', '" & SqlText(AbsenderLand) & "', '" & SqlText(AbsenderName) & "', '" & SqlText(AbsenderOrt) & "', '" & SqlText(AbsenderPLZ) & "', '" & SqlText(AbsenderReferenz) & "', '" & SqlText(AbsenderRegion) & "', '" & SqlText(AbsenderTelefon) & "', '" & SqlText(ABTAbteilung) & "', '" & SqlText(ABTGebäude) & "', '" & SqlText(ABTStockwerk) & "', '" & SqlText(Adresse1) & "', '" & SqlText(Adresse2) & "', '" & SqlText(Anrede) & "', " & SqlZahl(AnzahlPakete) & ", '" & SqlText(BankBankleitzahl) & "', '" & SqlText(BankGeldinstitut) & "', '" & SqlText(BankKontoinhaber) & "', '" & SqlText(BankKontonummer) & "', '" & SqlText(BemerkungAdr) & "', '" & SqlText(BIC) & "', '" & SqlText(Email) & "', " & ExportabwicklungBegleitdokument & ", '" & SqlText(ExportabwicklungBegleitdokumente) & "', " & ExportabwicklungBreite & ", '" & SqlText(ExportabwicklungCCC1) & "', '" & SqlText(ExportabwicklungCCC2) & "', '" & SqlText(ExportabwicklungCCC3) & "', '" & SqlText(ExportabwicklungCCC4) & "', '" & SqlText(ExportabwicklungCCC5) & "', '" & SqlText(ExportabwicklungFrankatur) & "', " & ExportabwicklungHoehe & ", '" & SqlText(ExportabwicklungInhalt) & "', '" & SqlText(ExportabwicklungInhaltsbeschreibung1) & "', '" & SqlText(ExportabwicklungInhaltsbeschreibung2) & "', '" & SqlText(ExportabwicklungInhaltsbeschreibung3) & "', '" & SqlText(ExportabwicklungInhaltsbeschreibung4) & "', '" & SqlText(ExportabwicklungInhaltsbeschreibung5) & "', '" & SqlText(ExportabwicklungKommentar) & "', " & ExportabwicklungLaenge & ", '" & SqlText(ExportabwicklungPakettyp) & "', '" & SqlText(ExportabwicklungRechnungAdresse1) & "', '" & SqlText(ExportabwicklungRechnungEmpfaenger) & "', '" & SqlText(ExportabwicklungRechnungsID) & "', '" & SqlText(ExportabwicklungRechnungLand) & "', '" & SqlText(ExportabwicklungRechnungPLZ) & "', '" & SqlText(ExportabwicklungRechnungRegion) & "', '" & SqlText(ExportabwicklungRechnungStadt) & "', '" & SqlText(ExportabwicklungSteuernummer) & "', '" & SqlText(ExportabwicklungWaehrung) & "', " & SqlZahl(ExportabwicklungWarenwert) & ", '" & SqlText(Fax) & "', '" & SqlText(Firma) & "', " & SqlZahl(Gewicht) & ", " & SqlZahl(HVBetrag) & ", '" & SqlText(HVWaehrung) & "', '" & SqlText(HVWareninhalt) & "', '" & SqlText(IBAN) & "', '" & SqlText(IDCheckName) & "', '" & SqlText(KundenID) & "', '" & SqlText(Land) & "', " & SqlZahl(NachnahmeBetrag) & ", '" & SqlText(NachnahmeInkassoArt) & "', '" & SqlText(NachnahmeVerwendungszweck) & "', '" & SqlText(NachnameWaehrung) & "', '" & SqlText(Name) & "', '" & SqlText(Paketscheinnummer) & "', '" & SqlText(PLZ) & "', '" & SqlText(RechnungAdresse1) & "', '" & SqlText(RechnungAdresse2) & "', '" & SqlText(RechnungEmail) & "', '" & SqlText(RechnungFax) & "', '" & SqlText(RechnungFirma) & "', '" & SqlText(RechnungLand) & "', '" & SqlText(RechungName) & "', '" & SqlText(RechnungPLZ) & "', '" & SqlText(RechnungPos) & "', '" & SqlText(RechnungRef) & "', '" & SqlText(RechnungStadt) & "', '" & SqlText(RechnungTelefon) & "', '" & SqlText(RechnungRegion) & "', '" & SqlText(RefAdresse) & "', '" & SqlText(Referenz1) & "', '" & SqlText(Referenz2) & "', '" & SqlText(Referenz3) & "', '" & SqlText(Referenz4) & "', '" & SqlText(Region) & "', '" & SqlText(SendungsID) & "', '" & SqlText(ShopAdresse1) & "', '" & SqlText(ShopAdresse2) & "', '" & SqlText(ShopFirma) & "', '" & SqlText(ShopKundennummer) & "', '" & SqlText(ShopLand) & "', '" & SqlText(ShopName) & "', '" & SqlText(ShopOrt) & "', '" & SqlText(ShopPaketID) & "', '" & SqlText(ShopPLZ) & "', '" & SqlText(ShopRegion) & "', '" & SqlText(ShopTelefon) & "', '" & SqlText(SSCCNVE) & "', '" & SqlText(Stadt) & "', '" & SqlText(Telefon) & "', '" & SqlDatum(Terminzustellung) & "', '" & SqlText(Versandart) & "', '" & SqlDatum(Versanddatum) & "', '" & SqlText(VersenderScanID) & "', '" & SqlText(ZuHaenden) & "', '" & SqlText(ODBCStatus) & "', '" & SqlText(ODBCVerknuepfung) & "', '" & SqlText(ODBCPaketscheinnummer) & "', '" & SqlText(dummy) & "', " & iAuftragNo & ", " & ImportiertJN & ");"
        Else
            ' Rewrites every column except TStamp, including ID itself, and the WHERE uses the
            ' current ID. After a partial load, fields still at their defaults overwrite stored
            ' values. For example, an object loaded with sFelder "ID, Name" saves '' into every
            ' other text column and 0 into every number column.
            SqlString = "UPDATE dpd_delisprint SET ID = " & ID & ", AbsenderAdresse1 = '" & SqlText(AbsenderAdresse1) & "', AbsenderAdresse2 = '" & SqlText(AbsenderAdresse2) & "', AbsenderAnrede = '" & SqlText(AbsenderAnrede) & "', AbsenderEmail = '" & SqlText(AbsenderEmail) & "', AbsenderFax = '" & SqlText(AbsenderFax) & "', AbsenderFirma = '" & SqlText(AbsenderFirma) & "', AbsenderLand = '" & SqlText(AbsenderLand) & "', AbsenderName = '" & SqlText(AbsenderName) & "', AbsenderOrt = '" & SqlText(AbsenderOrt) & "', AbsenderPLZ = '" & SqlText(AbsenderPLZ) & "', AbsenderReferenz = '" & SqlText(AbsenderReferenz) & "', AbsenderRegion = '" & SqlText(AbsenderRegion) & "', AbsenderTelefon = '" & SqlText(AbsenderTelefon) & "', ABTAbteilung = '" & SqlText(ABTAbteilung) & "', ABTGebäude = '" & SqlText(ABTGebäude) & "', ABTStockwerk = '" & SqlText(ABTStockwerk) & "', Adresse1 = '" & SqlText(Adresse1) & "', Adresse2 = '" & SqlText(Adresse2) & "', Anrede = '" & SqlText(Anrede) & "', AnzahlPakete = " & SqlZahl(AnzahlPakete) & ", BankBankleitzahl = '" & SqlText(BankBankleitzahl) & "', BankGeldinstitut = '" & SqlText(BankGeldinstitut) & "', BankKontoinhaber = '" & SqlText(BankKontoinhaber) & "', BankKontonummer = '" & SqlText(BankKontonummer) & "', BemerkungAdr = '" & SqlText(BemerkungAdr) & "', BIC = '" & SqlText(BIC) & "', Email = '" & SqlText(Email) & "', ExportabwicklungBegleitdokument = " & ExportabwicklungBegleitdokument & ", ExportabwicklungBegleitdokumente = '" & SqlText(ExportabwicklungBegleitdokumente) & "', ExportabwicklungBreite = " & ExportabwicklungBreite & ", ExportabwicklungCCC1 = '" & SqlText(ExportabwicklungCCC1) & "', ExportabwicklungCCC2 = '" & SqlText(ExportabwicklungCCC2) & "', ExportabwicklungCCC3 = '" & SqlText(ExportabwicklungCCC3) & "', ExportabwicklungCCC4 = '" & SqlText(ExportabwicklungCCC4) & "', ExportabwicklungCCC5 = '" & SqlText(ExportabwicklungCCC5) & "', ExportabwicklungFrankatur = '" & SqlText(ExportabwicklungFrankatur) & "', ExportabwicklungHoehe = " & ExportabwicklungHoehe & ", ExportabwicklungInhalt = '" & SqlText(ExportabwicklungInhalt) & "', ExportabwicklungInhaltsbeschreibung1 = '" & SqlText(ExportabwicklungInhaltsbeschreibung1) & "', ExportabwicklungInhaltsbeschreibung2 = '" & SqlText(ExportabwicklungInhaltsbeschreibung2) & "', ExportabwicklungInhaltsbeschreibung3 = '" & SqlText(ExportabwicklungInhaltsbeschreibung3) & "', ExportabwicklungInhaltsbeschreibung4 = '" & SqlText(ExportabwicklungInhaltsbeschreibung4) & "', ExportabwicklungInhaltsbeschreibung5 = '" & SqlText(ExportabwicklungInhaltsbeschreibung5) & "', ExportabwicklungKommentar = '" & SqlText(ExportabwicklungKommentar) & "', ExportabwicklungLaenge = " & ExportabwicklungLaenge & ", ExportabwicklungPakettyp = '" & SqlText(ExportabwicklungPakettyp) & "', ExportabwicklungRechnungAdresse1 = '" & SqlText(ExportabwicklungRechnungAdresse1) & "', ExportabwicklungRechnungEmpfaenger = '" & SqlText(ExportabwicklungRechnungEmpfaenger) & "', ExportabwicklungRechnungsID = '" & SqlText(ExportabwicklungRechnungsID) & "', ExportabwicklungRechnungLand = '" & SqlText(ExportabwicklungRechnungLand) & "', ExportabwicklungRechnungPLZ = '" & SqlText(ExportabwicklungRechnungPLZ) & "', ExportabwicklungRechnungRegion = '" & SqlText(ExportabwicklungRechnungRegion) & "', ExportabwicklungRechnungStadt = '" & SqlText(ExportabwicklungRechnungStadt) & "', ExportabwicklungSteuernummer = '" & SqlText(ExportabwicklungSteuernummer) & "', ExportabwicklungWaehrung = '" & SqlText(ExportabwicklungWaehrung) & "', ExportabwicklungWarenwert = " & SqlZahl(ExportabwicklungWarenwert) & ", Fax = '" & SqlText(Fax) & "', Firma = '" & SqlText(Firma) & "', Gewicht = " & SqlZahl(Gewicht) & ", HVBetrag = " & SqlZahl(HVBetrag) & ", HVWaehrung = '" & SqlText(HVWaehrung) & "', HVWareninhalt = '" & SqlText(HVWareninhalt) & "', IBAN = '" & SqlText(IBAN) & "', IDCheckName = '" & SqlText(IDCheckName) & "', KundenID = '" & SqlText(KundenID) & "', Land = '" & SqlText(Land) & "', NachnahmeBetrag = " & SqlZahl(NachnahmeBetrag) & ", NachnahmeInkassoArt = '" & SqlText(NachnahmeInkassoArt) & "', NachnahmeVerwendungszweck = '" & SqlText(NachnahmeVerwendungszweck) & "', NachnameWaehrung = '" & SqlText(NachnameWaehrung) & "', Name = '" & SqlText(Name) & "', Paketscheinnummer = '" & SqlText(Paketscheinnummer) & "', PLZ = '" & SqlText(PLZ) & "', RechnungAdresse1 = '" & SqlText(RechnungAdresse1) & "', RechnungAdresse2 = '" & SqlText(RechnungAdresse2) & "', RechnungEmail = '" & SqlText(RechnungEmail) & "', RechnungFax = '" & SqlText(RechnungFax) & "', RechnungFirma = '" & SqlText(RechnungFirma) & "', RechnungLand = '" & SqlText(RechnungLand) & "', RechungName = '" & SqlText(RechungName) & "', RechnungPLZ = '" & SqlText(RechnungPLZ) & "', RechnungPos = '" & SqlText(RechnungPos) & "', RechnungRef = '" & SqlText(RechnungRef) & "', RechnungStadt = '" & SqlText(RechnungStadt) & "', RechnungTelefon = '" & SqlText(RechnungTelefon) & "', RechnungRegion = '" & SqlText(RechnungRegion) & "', RefAdresse = '" & SqlText(RefAdresse) & "', Referenz1 = '" & SqlText(Referenz1) & "', Referenz2 = '" & SqlText(Referenz2) & "', Referenz3 = '" & SqlText(Referenz3) & "', Referenz4 = '" & SqlText(Referenz4) & "', Region = '" & SqlText(Region) & "', SendungsID = '" & SqlText(SendungsID) & "', ShopAdresse1 = '" & SqlText(ShopAdresse1) & "', ShopAdresse2 = '" & SqlText(ShopAdresse2) & "', ShopFirma = '" & SqlText(ShopFirma) & "', ShopKundennummer = '" & SqlText(ShopKundennummer) & "', ShopLand = '" & SqlText(ShopLand) & "', ShopName = '" & SqlText(ShopName) & "', ShopOrt = '" & SqlText(ShopOrt) & "', ShopPaketID = '" & SqlText(ShopPaketID) & "', ShopPLZ = '" & SqlText(ShopPLZ) & "', ShopRegion = '" & SqlText(ShopRegion) & "', ShopTelefon = '" & SqlText(ShopTelefon) & "', SSCCNVE = '" & SqlText(SSCCNVE) & "', Stadt = '" & SqlText(Stadt) & "', Telefon = '" & SqlText(Telefon) & "', Terminzustellung = '" & SqlDatum(Terminzustellung) & "', Versandart = '" & SqlText(Versandart) & "', Versanddatum = '" & SqlDatum(Versanddatum) & "', VersenderScanID = '" & SqlText(VersenderScanID) & "', ZuHaenden = '" & SqlText(ZuHaenden) & "', ODBCStatus = '" & SqlText(ODBCStatus) & "', ODBCVerknuepfung = '" & SqlText(ODBCVerknuepfung) & "', ODBCPaketscheinnummer = '" & SqlText(ODBCPaketscheinnummer) & "', dummy = '" & SqlText(dummy) & "', iAuftragNo = " & iAuftragNo & ", ImportiertJN = " & ImportiertJN & " WHERE ID = " & ID & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        ' The caller gets no other detail about the outcome.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SqlString, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose ID equals this object's current ID. The object keeps all its values
    ''' and its ID, so a later Update(True, …) with the same ID finds no row and inserts it again
    ''' under that number.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' The ID is concatenated as a number: ID 42 gives "DELETE FROM dpd_delisprint WHERE ID =
        ' 42", and an object still at the default -1 targets ID -1. The result goes through
        ' Convert.ToBoolean just as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM dpd_delisprint WHERE ID = " & ID, Datenbank))
    End Function
End Class
