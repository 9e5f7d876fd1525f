Imports altatec.Database.Extensions
Imports altatec.Database
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports System.Collections.ObjectModel

''' <summary>
''' Holds one row of the rma_pos table. Each private field matches one column. Getrma_pos builds
''' instances from query results, Update writes an instance back as an INSERT or UPDATE, and Delete
''' removes it. All three identify the row by Nummer. Every property setter stores the value and
''' then calls NotifyPropertyChanged from EntitieBase, so bound views see each change, including
''' changes made while a row is being loaded.
''' </summary>
Public Class rma_pos
Inherits EntitieBase

''' <summary>
''' -1 marks an entry that has no number yet. When Update inserts a row and still finds -1, it asks
''' the database counter for a new Nummer. Getrma_pos replaces the -1 only when the Nummer column is
''' selected and is not NULL, so items read without that column keep -1.
''' </summary>
Private _Nummer as long = -1
''' <summary>
''' Stored as Long and, like every whole-number field here, concatenated unquoted into the SQL that
''' Update builds. A value never set stays 0 and is written as 0.
''' </summary>
Private _RmaKopfNummer as long 
''' <summary>
''' String fields start as Nothing. They stay Nothing when their column is NULL or not selected.
''' SqlText writes Nothing as an empty quoted string, so a later Update stores '' and not NULL.
''' </summary>
Private _RmaNummer as string 
Private _ALTATECNummerKunde as long 
Private _ASPNummer as long 
Private _Artikelnummer as long 
Private _ArtikelNummerKunde as string 
Private _ArtikelnummerLieferant as string 
Private _Seriennummer as string 
Private _SeriennummerNeu as string 
''' <summary>
''' Double, so Update formats it through SqlZahl and does not concatenate it directly. The reader
''' value is converted to Double implicitly on assignment.
''' </summary>
Private _Menge as double 
Private _Mengeneinheit as string 
Private _Artikelbezeichnung as string 
''' <summary>
''' DateTime fields start at DateTime.MinValue. They keep that value when the column is NULL or not
''' selected. Update still sends that value through SqlDatum, so an unread date is written back as
''' whatever SqlDatum makes of MinValue.
''' </summary>
Private _Angelegt_Am as DateTime 
Private _Angelegt_Von as string 
Private _Geaendert_Am as DateTime 
Private _Geaendert_Von as string 
Private _Bestellnummer as long 
Private _Bestelldatum as DateTime 
Private _Auftragsnummer as long 
Private _Rechnungsnummer as string 
Private _BeschreibungDefekt as string 
Private _BeschreibungLieferant as string 
''' <summary>
''' Integer column values coming from the reader are narrowed to Integer on assignment. A stored
''' number outside the Integer range would raise an OverflowException while the row is being loaded.
''' </summary>
Private _ZurueckVonLieferant as integer 
Private _LieferscheinAnKunde as integer 
Private _DatumWareneingang as DateTime 
Private _DatumDruckBelegKunde as DateTime 
Private _DatumWarenausgang as DateTime 
Private _Reparatur_Austausch as integer 
Private _ErsatzAnKunde as integer 
Private _LeihAnKunde as integer 
Private _ReparaturAnKunde as integer 
Private _WareAbgebucht as integer 
Private _WareZugebucht as integer
''' <summary>
''' TStamp is filled only by Getrma_pos or the full constructor. Neither the INSERT nor the UPDATE
''' in Update includes this column, so changing the property never reaches the database.
''' </summary>
Private _TStamp as DateTime 
Private _Kundenadresse as string 
Private _KundenAnrede as string 
Private _GarantieStatus as integer 
Private _ChargenNummer as string 
''' <summary>
''' Kept as a string, so Update quotes and escapes it like any other text and does no numeric
''' formatting.
''' </summary>
Private _Kosten as string 
Private _BeschreibungDefektEN as string 
Private _BeschreibungLieferantEN as string 
Private _KaufdatumKunde as DateTime 
Private _TicketNummer as long 
Private _Aktiv as integer 
Private _AnkuftBeiLieferant as DateTime 
Private _DatumRuecklieferung as DateTime 
Private _InterneBemerkung as string 
Private _BestellNrKunde as string 
Private _FehlerbeschreibungHersteller as string 
Private _ALTATECNummerLieferant as long 
Private _OhneFehler as integer 
Private _SNBestaetigt as integer 
''' <summary>
''' Second Double field. Like Menge, Update sends it through SqlZahl.
''' </summary>
Private _ProformaBetrag as double 
Private _DatumWareneingangMandant as DateTime 
Private _FB1 as string 
Private _Ansprechpartner as string 
Private _ZurueckAnKunde as integer 
Private _ErsatzArtikel as long 
Private _Abgeschlossen as integer 
Private _Storniert as integer 
''' <summary>
''' Last column. In the "*" read it is checked at ordinal 61, the highest position Getrma_pos
''' expects.
''' </summary>
Private _AuftragPosNr as long 

''' <summary>
''' Leaves every field at its default, with Nummer -1. Getrma_pos uses this constructor for each row
''' it reads. A caller can also use such an instance just to call Getrma_pos, because that is an
''' instance method that does not touch the instance's own fields.
''' </summary>
Public Sub New ()
'Standardkonstruktor
End Sub 


''' <summary>
''' Fills every field directly, without going through the properties, so no change notification is
''' raised during construction. The parameters follow the field order, which is also the column
''' order the "*" read relies on. Nothing is validated, and passing nummer -1 keeps the entry marked
''' as unnumbered for Update.
''' </summary>
Public Sub New (ByVal nummer as long, ByVal rmakopfnummer as long, ByVal rmanummer as string, ByVal emisnummerkunde as long, ByVal aspnummer as long, ByVal artikelnummer as long, ByVal artikelnummerkunde as string, ByVal artikelnummerlieferant as string, ByVal seriennummer as string, ByVal seriennummerneu as string, ByVal menge as double, ByVal mengeneinheit as string, ByVal artikelbezeichnung as string, ByVal angelegt_am as DateTime, ByVal angelegt_von as string, ByVal geaendert_am as DateTime, ByVal geaendert_von as string, ByVal bestellnummer as long, ByVal bestelldatum as DateTime, ByVal auftragsnummer as long, ByVal rechnungsnummer as string, ByVal beschreibungdefekt as string, ByVal beschreibunglieferant as string, ByVal zurueckvonlieferant as integer, ByVal lieferscheinankunde as integer, ByVal datumwareneingang as DateTime, ByVal datumdruckbelegkunde as DateTime, ByVal datumwarenausgang as DateTime, ByVal reparatur_austausch as integer, ByVal ersatzankunde as integer, ByVal leihankunde as integer, ByVal reparaturankunde as integer, ByVal wareabgebucht as integer, ByVal warezugebucht as integer, ByVal tstamp as DateTime, ByVal kundenadresse as string, ByVal kundenanrede as string, ByVal garantiestatus as integer, ByVal chargennummer as string, ByVal kosten as string, ByVal beschreibungdefekten as string, ByVal beschreibunglieferanten as string, ByVal kaufdatumkunde as DateTime, ByVal ticketnummer as long, ByVal aktiv as integer, ByVal ankuftbeilieferant as DateTime, ByVal datumruecklieferung as DateTime, ByVal internebemerkung as string, ByVal bestellnrkunde as string, ByVal fehlerbeschreibunghersteller as string, ByVal emisnummerlieferant as long, ByVal ohnefehler as integer, ByVal snbestaetigt as integer, ByVal proformabetrag as double, ByVal datumwareneingangmandant as DateTime, ByVal fb1 as string, ByVal ansprechpartner as string, ByVal zurueckankunde as integer, ByVal ersatzartikel as long, ByVal abgeschlossen as integer, ByVal storniert as integer, ByVal auftragposnr as long )
_Nummer = nummer
_RmaKopfNummer = rmakopfnummer
_RmaNummer = rmanummer
' The parameter named emisnummerkunde is stored in the ALTATECNummerKunde field. The reader
' accepts both spellings for this value too.
_ALTATECNummerKunde = emisnummerkunde
_ASPNummer = aspnummer
_Artikelnummer = artikelnummer
_ArtikelNummerKunde = artikelnummerkunde
_ArtikelnummerLieferant = artikelnummerlieferant
_Seriennummer = seriennummer
_SeriennummerNeu = seriennummerneu
_Menge = menge
_Mengeneinheit = mengeneinheit
_Artikelbezeichnung = artikelbezeichnung
_Angelegt_Am = angelegt_am
_Angelegt_Von = angelegt_von
_Geaendert_Am = geaendert_am
_Geaendert_Von = geaendert_von
_Bestellnummer = bestellnummer
_Bestelldatum = bestelldatum
_Auftragsnummer = auftragsnummer
_Rechnungsnummer = rechnungsnummer
_BeschreibungDefekt = beschreibungdefekt
_BeschreibungLieferant = beschreibunglieferant
_ZurueckVonLieferant = zurueckvonlieferant
_LieferscheinAnKunde = lieferscheinankunde
_DatumWareneingang = datumwareneingang
_DatumDruckBelegKunde = datumdruckbelegkunde
_DatumWarenausgang = datumwarenausgang
_Reparatur_Austausch = reparatur_austausch
_ErsatzAnKunde = ersatzankunde
_LeihAnKunde = leihankunde
_ReparaturAnKunde = reparaturankunde
_WareAbgebucht = wareabgebucht
_WareZugebucht = warezugebucht
_TStamp = tstamp
_Kundenadresse = kundenadresse
_KundenAnrede = kundenanrede
_GarantieStatus = garantiestatus
_ChargenNummer = chargennummer
_Kosten = kosten
_BeschreibungDefektEN = beschreibungdefekten
_BeschreibungLieferantEN = beschreibunglieferanten
_KaufdatumKunde = kaufdatumkunde
_TicketNummer = ticketnummer
_Aktiv = aktiv
_AnkuftBeiLieferant = ankuftbeilieferant
_DatumRuecklieferung = datumruecklieferung
_InterneBemerkung = internebemerkung
_BestellNrKunde = bestellnrkunde
_FehlerbeschreibungHersteller = fehlerbeschreibunghersteller
' Same pairing as for the customer number: the emisnummerlieferant parameter is stored in
' ALTATECNummerLieferant.
_ALTATECNummerLieferant = emisnummerlieferant
_OhneFehler = ohnefehler
_SNBestaetigt = snbestaetigt
_ProformaBetrag = proformabetrag
_DatumWareneingangMandant = datumwareneingangmandant
_FB1 = fb1
_Ansprechpartner = ansprechpartner
_ZurueckAnKunde = zurueckankunde
_ErsatzArtikel = ersatzartikel
_Abgeschlossen = abgeschlossen
_Storniert = storniert
' Last assignment. The constructor ends with every field set from its parameter and Database left
' untouched, so Database stays unset until a caller sets it.
_AuftragPosNr = auftragposnr
End Sub 

''' <summary>
''' Key used by Update (exists check, WHERE clause) and by Delete. Changing it on a loaded item
''' makes the next Update or Delete target the row with the new number.
''' </summary>
Public Property Nummer() as long
Get
    Return _Nummer
End get
Set(ByVal value as long)
    _Nummer = value
    ' The name passed is a literal and must match the property name exactly, otherwise listeners
    ' are told about the wrong property. The setter does not compare old and new values, so
    ' assigning an equal value still raises the notification.
    NotifyPropertyChanged("Nummer")
End Set
End Property

Public Property RmaKopfNummer() as long
Get
    Return _RmaKopfNummer
End get
Set(ByVal value as long)
    _RmaKopfNummer = value
    NotifyPropertyChanged("RmaKopfNummer")
End Set
End Property

Public Property RmaNummer() as String
Get
    Return _RmaNummer
End get
Set(ByVal value as String)
    _RmaNummer = value
    NotifyPropertyChanged("RmaNummer")
End Set
End Property

''' <summary>
''' Reached in a partial select by either field token EMISNUMMERKUNDE or ALTATECNUMMERKUNDE. Both
''' read the ALTATECNummerKunde column.
''' </summary>
Public Property ALTATECNummerKunde() as long
Get
    Return _ALTATECNummerKunde
End get
Set(ByVal value as long)
    _ALTATECNummerKunde = value
    NotifyPropertyChanged("ALTATECNummerKunde")
End Set
End Property

Public Property ASPNummer() as long
Get
    Return _ASPNummer
End get
Set(ByVal value as long)
    _ASPNummer = value
    NotifyPropertyChanged("ASPNummer")
End Set
End Property

Public Property Artikelnummer() as long
Get
    Return _Artikelnummer
End get
Set(ByVal value as long)
    _Artikelnummer = value
    NotifyPropertyChanged("Artikelnummer")
End Set
End Property

Public Property ArtikelNummerKunde() as String
Get
    Return _ArtikelNummerKunde
End get
Set(ByVal value as String)
    _ArtikelNummerKunde = value
    NotifyPropertyChanged("ArtikelNummerKunde")
End Set
End Property

Public Property ArtikelnummerLieferant() as String
Get
    Return _ArtikelnummerLieferant
End get
Set(ByVal value as String)
    _ArtikelnummerLieferant = value
    NotifyPropertyChanged("ArtikelnummerLieferant")
End Set
End Property

Public Property Seriennummer() as String
Get
    Return _Seriennummer
End get
Set(ByVal value as String)
    _Seriennummer = value
    NotifyPropertyChanged("Seriennummer")
End Set
End Property

Public Property SeriennummerNeu() as String
Get
    Return _SeriennummerNeu
End get
Set(ByVal value as String)
    _SeriennummerNeu = value
    NotifyPropertyChanged("SeriennummerNeu")
End Set
End Property

''' <summary>
''' Update writes this value unquoted through SqlZahl. Getrma_pos converts the database value to
''' Double implicitly.
''' </summary>
Public Property Menge() as double
Get
    Return _Menge
End get
Set(ByVal value as double)
    _Menge = value
    NotifyPropertyChanged("Menge")
End Set
End Property

Public Property Mengeneinheit() as String
Get
    Return _Mengeneinheit
End get
Set(ByVal value as String)
    _Mengeneinheit = value
    NotifyPropertyChanged("Mengeneinheit")
End Set
End Property

Public Property Artikelbezeichnung() as String
Get
    Return _Artikelbezeichnung
End get
Set(ByVal value as String)
    _Artikelbezeichnung = value
    NotifyPropertyChanged("Artikelbezeichnung")
End Set
End Property

''' <summary>
''' Holds DateTime.MinValue until a non-NULL value is read or assigned. Update writes it quoted
''' around the output of SqlDatum.
''' </summary>
Public Property Angelegt_Am() as DateTime
Get
    Return _Angelegt_Am
End get
Set(ByVal value as DateTime)
    _Angelegt_Am = value
    NotifyPropertyChanged("Angelegt_Am")
End Set
End Property

Public Property Angelegt_Von() as String
Get
    Return _Angelegt_Von
End get
Set(ByVal value as String)
    _Angelegt_Von = value
    NotifyPropertyChanged("Angelegt_Von")
End Set
End Property

''' <summary>
''' Update sends whatever this property holds. It does not fill the value itself, so callers must
''' set it before saving if it should change.
''' </summary>
Public Property Geaendert_Am() as DateTime
Get
    Return _Geaendert_Am
End get
Set(ByVal value as DateTime)
    _Geaendert_Am = value
    NotifyPropertyChanged("Geaendert_Am")
End Set
End Property

Public Property Geaendert_Von() as String
Get
    Return _Geaendert_Von
End get
Set(ByVal value as String)
    _Geaendert_Von = value
    NotifyPropertyChanged("Geaendert_Von")
End Set
End Property

Public Property Bestellnummer() as long
Get
    Return _Bestellnummer
End get
Set(ByVal value as long)
    _Bestellnummer = value
    NotifyPropertyChanged("Bestellnummer")
End Set
End Property

Public Property Bestelldatum() as DateTime
Get
    Return _Bestelldatum
End get
Set(ByVal value as DateTime)
    _Bestelldatum = value
    NotifyPropertyChanged("Bestelldatum")
End Set
End Property

Public Property Auftragsnummer() as long
Get
    Return _Auftragsnummer
End get
Set(ByVal value as long)
    _Auftragsnummer = value
    NotifyPropertyChanged("Auftragsnummer")
End Set
End Property

Public Property Rechnungsnummer() as String
Get
    Return _Rechnungsnummer
End get
Set(ByVal value as String)
    _Rechnungsnummer = value
    NotifyPropertyChanged("Rechnungsnummer")
End Set
End Property

Public Property BeschreibungDefekt() as String
Get
    Return _BeschreibungDefekt
End get
Set(ByVal value as String)
    _BeschreibungDefekt = value
    NotifyPropertyChanged("BeschreibungDefekt")
End Set
End Property

Public Property BeschreibungLieferant() as String
Get
    Return _BeschreibungLieferant
End get
Set(ByVal value as String)
    _BeschreibungLieferant = value
    NotifyPropertyChanged("BeschreibungLieferant")
End Set
End Property

Public Property ZurueckVonLieferant() as integer
Get
    Return _ZurueckVonLieferant
End get
Set(ByVal value as integer)
    _ZurueckVonLieferant = value
    NotifyPropertyChanged("ZurueckVonLieferant")
End Set
End Property

Public Property LieferscheinAnKunde() as integer
Get
    Return _LieferscheinAnKunde
End get
Set(ByVal value as integer)
    _LieferscheinAnKunde = value
    NotifyPropertyChanged("LieferscheinAnKunde")
End Set
End Property

Public Property DatumWareneingang() as DateTime
Get
    Return _DatumWareneingang
End get
Set(ByVal value as DateTime)
    _DatumWareneingang = value
    NotifyPropertyChanged("DatumWareneingang")
End Set
End Property

Public Property DatumDruckBelegKunde() as DateTime
Get
    Return _DatumDruckBelegKunde
End get
Set(ByVal value as DateTime)
    _DatumDruckBelegKunde = value
    NotifyPropertyChanged("DatumDruckBelegKunde")
End Set
End Property

Public Property DatumWarenausgang() as DateTime
Get
    Return _DatumWarenausgang
End get
Set(ByVal value as DateTime)
    _DatumWarenausgang = value
    NotifyPropertyChanged("DatumWarenausgang")
End Set
End Property

Public Property Reparatur_Austausch() as integer
Get
    Return _Reparatur_Austausch
End get
Set(ByVal value as integer)
    _Reparatur_Austausch = value
    NotifyPropertyChanged("Reparatur_Austausch")
End Set
End Property

Public Property ErsatzAnKunde() as integer
Get
    Return _ErsatzAnKunde
End get
Set(ByVal value as integer)
    _ErsatzAnKunde = value
    NotifyPropertyChanged("ErsatzAnKunde")
End Set
End Property

Public Property LeihAnKunde() as integer
Get
    Return _LeihAnKunde
End get
Set(ByVal value as integer)
    _LeihAnKunde = value
    NotifyPropertyChanged("LeihAnKunde")
End Set
End Property

Public Property ReparaturAnKunde() as integer
Get
    Return _ReparaturAnKunde
End get
Set(ByVal value as integer)
    _ReparaturAnKunde = value
    NotifyPropertyChanged("ReparaturAnKunde")
End Set
End Property

Public Property WareAbgebucht() as integer
Get
    Return _WareAbgebucht
End get
Set(ByVal value as integer)
    _WareAbgebucht = value
    NotifyPropertyChanged("WareAbgebucht")
End Set
End Property

Public Property WareZugebucht() as integer
Get
    Return _WareZugebucht
End get
Set(ByVal value as integer)
    _WareZugebucht = value
    NotifyPropertyChanged("WareZugebucht")
End Set
End Property

''' <summary>
''' Read-only as far as the database is concerned: Update leaves this column out of both statements,
''' so the property only reflects what was last loaded.
''' </summary>
Public Property TStamp() as DateTime
Get
    Return _TStamp
End get
Set(ByVal value as DateTime)
    _TStamp = value
    NotifyPropertyChanged("TStamp")
End Set
End Property

Public Property Kundenadresse() as String
Get
    Return _Kundenadresse
End get
Set(ByVal value as String)
    _Kundenadresse = value
    NotifyPropertyChanged("Kundenadresse")
End Set
End Property

Public Property KundenAnrede() as String
Get
    Return _KundenAnrede
End get
Set(ByVal value as String)
    _KundenAnrede = value
    NotifyPropertyChanged("KundenAnrede")
End Set
End Property

Public Property GarantieStatus() as integer
Get
    Return _GarantieStatus
End get
Set(ByVal value as integer)
    _GarantieStatus = value
    NotifyPropertyChanged("GarantieStatus")
End Set
End Property

Public Property ChargenNummer() as String
Get
    Return _ChargenNummer
End get
Set(ByVal value as String)
    _ChargenNummer = value
    NotifyPropertyChanged("ChargenNummer")
End Set
End Property

''' <summary>
''' Text property despite holding an amount-like name. It is written quoted and escaped by SqlText,
''' never through SqlZahl.
''' </summary>
Public Property Kosten() as String
Get
    Return _Kosten
End get
Set(ByVal value as String)
    _Kosten = value
    NotifyPropertyChanged("Kosten")
End Set
End Property

Public Property BeschreibungDefektEN() as String
Get
    Return _BeschreibungDefektEN
End get
Set(ByVal value as String)
    _BeschreibungDefektEN = value
    NotifyPropertyChanged("BeschreibungDefektEN")
End Set
End Property

Public Property BeschreibungLieferantEN() as String
Get
    Return _BeschreibungLieferantEN
End get
Set(ByVal value as String)
    _BeschreibungLieferantEN = value
    NotifyPropertyChanged("BeschreibungLieferantEN")
End Set
End Property

Public Property KaufdatumKunde() as DateTime
Get
    Return _KaufdatumKunde
End get
Set(ByVal value as DateTime)
    _KaufdatumKunde = value
    NotifyPropertyChanged("KaufdatumKunde")
End Set
End Property

Public Property TicketNummer() as long
Get
    Return _TicketNummer
End get
Set(ByVal value as long)
    _TicketNummer = value
    NotifyPropertyChanged("TicketNummer")
End Set
End Property

''' <summary>
''' Integer written unquoted by Update, and read from the reader with an implicit narrowing
''' conversion.
''' </summary>
Public Property Aktiv() as integer
Get
    Return _Aktiv
End get
Set(ByVal value as integer)
    _Aktiv = value
    NotifyPropertyChanged("Aktiv")
End Set
End Property

Public Property AnkuftBeiLieferant() as DateTime
Get
    Return _AnkuftBeiLieferant
End get
Set(ByVal value as DateTime)
    _AnkuftBeiLieferant = value
    NotifyPropertyChanged("AnkuftBeiLieferant")
End Set
End Property

Public Property DatumRuecklieferung() as DateTime
Get
    Return _DatumRuecklieferung
End get
Set(ByVal value as DateTime)
    _DatumRuecklieferung = value
    NotifyPropertyChanged("DatumRuecklieferung")
End Set
End Property

Public Property InterneBemerkung() as String
Get
    Return _InterneBemerkung
End get
Set(ByVal value as String)
    _InterneBemerkung = value
    NotifyPropertyChanged("InterneBemerkung")
End Set
End Property

Public Property BestellNrKunde() as String
Get
    Return _BestellNrKunde
End get
Set(ByVal value as String)
    _BestellNrKunde = value
    NotifyPropertyChanged("BestellNrKunde")
End Set
End Property

Public Property FehlerbeschreibungHersteller() as String
Get
    Return _FehlerbeschreibungHersteller
End get
Set(ByVal value as String)
    _FehlerbeschreibungHersteller = value
    NotifyPropertyChanged("FehlerbeschreibungHersteller")
End Set
End Property

Public Property ALTATECNummerLieferant() as long
Get
    Return _ALTATECNummerLieferant
End get
Set(ByVal value as long)
    _ALTATECNummerLieferant = value
    NotifyPropertyChanged("ALTATECNummerLieferant")
End Set
End Property

Public Property OhneFehler() as integer
Get
    Return _OhneFehler
End get
Set(ByVal value as integer)
    _OhneFehler = value
    NotifyPropertyChanged("OhneFehler")
End Set
End Property

Public Property SNBestaetigt() as integer
Get
    Return _SNBestaetigt
End get
Set(ByVal value as integer)
    _SNBestaetigt = value
    NotifyPropertyChanged("SNBestaetigt")
End Set
End Property

''' <summary>
''' Written through SqlZahl like Menge. A NULL column leaves it at 0.
''' </summary>
Public Property ProformaBetrag() as double
Get
    Return _ProformaBetrag
End get
Set(ByVal value as double)
    _ProformaBetrag = value
    NotifyPropertyChanged("ProformaBetrag")
End Set
End Property

Public Property DatumWareneingangMandant() as DateTime
Get
    Return _DatumWareneingangMandant
End get
Set(ByVal value as DateTime)
    _DatumWareneingangMandant = value
    NotifyPropertyChanged("DatumWareneingangMandant")
End Set
End Property

Public Property FB1() as String
Get
    Return _FB1
End get
Set(ByVal value as String)
    _FB1 = value
    NotifyPropertyChanged("FB1")
End Set
End Property

Public Property Ansprechpartner() as String
Get
    Return _Ansprechpartner
End get
Set(ByVal value as String)
    _Ansprechpartner = value
    NotifyPropertyChanged("Ansprechpartner")
End Set
End Property

Public Property ZurueckAnKunde() as integer
Get
    Return _ZurueckAnKunde
End get
Set(ByVal value as integer)
    _ZurueckAnKunde = value
    NotifyPropertyChanged("ZurueckAnKunde")
End Set
End Property

Public Property ErsatzArtikel() as long
Get
    Return _ErsatzArtikel
End get
Set(ByVal value as long)
    _ErsatzArtikel = value
    NotifyPropertyChanged("ErsatzArtikel")
End Set
End Property

Public Property Abgeschlossen() as integer
Get
    Return _Abgeschlossen
End get
Set(ByVal value as integer)
    _Abgeschlossen = value
    NotifyPropertyChanged("Abgeschlossen")
End Set
End Property

Public Property Storniert() as integer
Get
    Return _Storniert
End get
Set(ByVal value as integer)
    _Storniert = value
    NotifyPropertyChanged("Storniert")
End Set
End Property

''' <summary>
''' Last property. Its value is the final item in both the INSERT VALUES list and the UPDATE SET
''' list, so it takes no trailing comma in either.
''' </summary>
Public Property AuftragPosNr() as long
Get
    Return _AuftragPosNr
End get
Set(ByVal value as long)
    _AuftragPosNr = value
    NotifyPropertyChanged("AuftragPosNr")
End Set
End Property


''' <summary>
''' Runs one SELECT on rma_pos and returns one rma_pos per result row, in the order the reader
''' returns them. sFelder is either "*" or a comma-separated column list. WhereBediengung is placed
''' after WHERE unchanged, and an empty value or Nothing leaves the WHERE out. Datenbank selects the
''' connection and is stored on every returned item.
''' </summary>
Public Function Getrma_pos(ByVal sFelder as String, ByVal WhereBediengung as string, ByVal Datenbank as altatec.Database.Database ) as ObservableCollection(Of rma_pos)
    ' Returned as is when the query yields no rows, so callers receive an empty collection rather
    ' than Nothing.
    Dim oList as New ObservableCollection(Of rma_pos)
    ' Called on every query, before the SQL is built and before the container is opened.
    altatecClient.Init(Nothing)
    Dim sSQL As string = string.empty
    ' Holds the requested field names for the partial read. For sFelder "rma_pos.Nummer, Menge",
    ' the upper-cased text becomes "RMA_POS.NUMMER, MENGE", the prefix is removed to give "NUMMER,
    ' MENGE", and the split yields "NUMMER" and " MENGE". The Trim in the loop then makes both
    ' match. sFelder must not be Nothing, because ToUpper is called on it.
    Dim sFelderArray() As String

    'Leerzeichen, unötige Punkte und Groß-kleinschreibung bereinigen!!!
    sFelderArray = Split(sFelder.ToUpper.Replace("RMA_POS.", ""), ",")

    ' The comparison is exact and case-sensitive on the untouched sFelder, so only a bare "*"
    ' selects the positional read of all columns further down.
    If sFelder = "*" Then
    ' VB string equality treats Nothing as equal to String.Empty, so a missing condition also
    ' produces the statement without a WHERE clause.
    If WhereBediengung = String.Empty Then
            sSQL = "SELECT * FROM rma_pos;"
        Else
            ' The condition is inserted into the SQL text as written, so it must already be valid
            ' MySQL, with any literals quoted by the caller.
            sSQL = string.Format("SELECT * FROM rma_pos WHERE {0}; ", WhereBediengung)
        End If
    Else
        If WhereBediengung = String.Empty Then
            sSQL = string.Format("SELECT {0} FROM rma_pos;", sFelder)
        Else
            ' The column list is also used as given. Its text, including any "rma_pos." prefixes,
            ' goes into the SELECT unchanged; only the copy used to pick properties is cleaned.
            sSQL = string.Format("SELECT {0} FROM rma_pos WHERE {1}; ", sFelder, WhereBediengung)
        End If
   End If

            'Query zusammenstellen:
    If WhereBediengung = String.Empty Then
        ' This block sets sSQL last, so its result is the statement that is executed. With sFelder
        ' "*" it yields the same text as the "*" branch above, for example "SELECT * FROM rma_pos
        ' WHERE Nummer = 5; " when that condition is given.
        sSQL = string.Format("SELECT {0} FROM rma_pos;", sFelder)
    Else
        sSQL = string.Format("SELECT {0} FROM rma_pos WHERE {1}; ", sFelder, WhereBediengung)
    End If 'Bedingung wird übergeben (Prüfung auf NULL in Funktion selbst)
    ' The container supplies the open reader. The Using block disposes it when reading ends or an
    ' exception leaves the block, and no item is added after that point.
    Using container As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank )
        ' With no rows the loop is skipped entirely and oList stays empty.
        If container.Reader.HasRows Then
            ' Read advances one row per pass and returns False after the last row, ending the
            ' loop.
            Do While container.Reader.Read
                ' A fresh instance per row, so fields not read for this row keep the defaults from
                ' the declarations (Nummer -1, numbers 0, strings Nothing, dates MinValue).
                Dim itm As New rma_pos
                    ' Full read. Each test checks a fixed column position from 0 to 61 but then
                    ' reads the value by column name. The two refer to the same value only while
                    ' the table's columns are in exactly this order, e.g. position 13 must be
                    ' Angelegt_Am.
                    If sFelder = "*" Then
         If Not container.Reader.IsDBNull(0) then
                    ' Item returns an Object, and assigning it to a Long property relies on VB's
                    ' implicit conversion at runtime. The IsDBNull guard keeps DBNull from
                    ' reaching that conversion.
                    itm.Nummer = container.Reader.Item("Nummer")
                End If
                If Not container.Reader.IsDBNull(1) then
                    itm.RmaKopfNummer = container.Reader.Item("RmaKopfNummer")
                End If
                If Not container.Reader.IsDBNull(2) then
                    ' Text columns go through ToString. Any non-NULL column type therefore becomes
                    ' its string form instead of failing the assignment.
                    itm.RmaNummer = container.Reader.Item("RmaNummer").ToString
                End If
                If Not container.Reader.IsDBNull(3) then
                    itm.ALTATECNummerKunde = container.Reader.Item("ALTATECNummerKunde")
                End If
                If Not container.Reader.IsDBNull(4) then
                    itm.ASPNummer = container.Reader.Item("ASPNummer")
                End If
                If Not container.Reader.IsDBNull(5) then
                    itm.Artikelnummer = container.Reader.Item("Artikelnummer")
                End If
                If Not container.Reader.IsDBNull(6) then
                    itm.ArtikelNummerKunde = container.Reader.Item("ArtikelNummerKunde").ToString
                End If
                If Not container.Reader.IsDBNull(7) then
                    itm.ArtikelnummerLieferant = container.Reader.Item("ArtikelnummerLieferant").ToString
                End If
                If Not container.Reader.IsDBNull(8) then
                    itm.Seriennummer = container.Reader.Item("Seriennummer").ToString
                End If
                If Not container.Reader.IsDBNull(9) then
                    itm.SeriennummerNeu = container.Reader.Item("SeriennummerNeu").ToString
                End If
                If Not container.Reader.IsDBNull(10) then
                    itm.Menge = container.Reader.Item("Menge")
                End If
                If Not container.Reader.IsDBNull(11) then
                    itm.Mengeneinheit = container.Reader.Item("Mengeneinheit").ToString
                End If
                If Not container.Reader.IsDBNull(12) then
                    itm.Artikelbezeichnung = container.Reader.Item("Artikelbezeichnung").ToString
                End If
                If Not container.Reader.IsDBNull(13) then
                    ' Dates are read with GetDateTime instead of Item. The preceding IsDBNull
                    ' check matters here, because a NULL date would otherwise fail in that call.
                    itm.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
                End If
                If Not container.Reader.IsDBNull(14) then
                    itm.Angelegt_Von = container.Reader.Item("Angelegt_Von").ToString
                End If
                If Not container.Reader.IsDBNull(15) then
                    itm.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
                End If
                If Not container.Reader.IsDBNull(16) then
                    itm.Geaendert_Von = container.Reader.Item("Geaendert_Von").ToString
                End If
                If Not container.Reader.IsDBNull(17) then
                    itm.Bestellnummer = container.Reader.Item("Bestellnummer")
                End If
                If Not container.Reader.IsDBNull(18) then
                    itm.Bestelldatum = container.Reader.GetDateTime("Bestelldatum")
                End If
                If Not container.Reader.IsDBNull(19) then
                    itm.Auftragsnummer = container.Reader.Item("Auftragsnummer")
                End If
                If Not container.Reader.IsDBNull(20) then
                    itm.Rechnungsnummer = container.Reader.Item("Rechnungsnummer").ToString
                End If
                If Not container.Reader.IsDBNull(21) then
                    itm.BeschreibungDefekt = container.Reader.Item("BeschreibungDefekt").ToString
                End If
                If Not container.Reader.IsDBNull(22) then
                    itm.BeschreibungLieferant = container.Reader.Item("BeschreibungLieferant").ToString
                End If
                If Not container.Reader.IsDBNull(23) then
                    itm.ZurueckVonLieferant = container.Reader.Item("ZurueckVonLieferant")
                End If
                If Not container.Reader.IsDBNull(24) then
                    itm.LieferscheinAnKunde = container.Reader.Item("LieferscheinAnKunde")
                End If
                If Not container.Reader.IsDBNull(25) then
                    itm.DatumWareneingang = container.Reader.GetDateTime("DatumWareneingang")
                End If
                If Not container.Reader.IsDBNull(26) then
                    itm.DatumDruckBelegKunde = container.Reader.GetDateTime("DatumDruckBelegKunde")
                End If
                If Not container.Reader.IsDBNull(27) then
                    itm.DatumWarenausgang = container.Reader.GetDateTime("DatumWarenausgang")
                End If
                If Not container.Reader.IsDBNull(28) then
                    itm.Reparatur_Austausch = container.Reader.Item("Reparatur_Austausch")
                End If
                If Not container.Reader.IsDBNull(29) then
                    itm.ErsatzAnKunde = container.Reader.Item("ErsatzAnKunde")
                End If
                If Not container.Reader.IsDBNull(30) then
                    itm.LeihAnKunde = container.Reader.Item("LeihAnKunde")
                End If
                If Not container.Reader.IsDBNull(31) then
                    itm.ReparaturAnKunde = container.Reader.Item("ReparaturAnKunde")
                End If
                If Not container.Reader.IsDBNull(32) then
                    itm.WareAbgebucht = container.Reader.Item("WareAbgebucht")
                End If
                If Not container.Reader.IsDBNull(33) then
                    itm.WareZugebucht = container.Reader.Item("WareZugebucht")
                End If
                If Not container.Reader.IsDBNull(34) then
                    ' Position 34 must be TStamp. It is loaded here, but Update never writes it
                    ' back.
                    itm.TStamp = container.Reader.GetDateTime("TStamp")
                End If
                If Not container.Reader.IsDBNull(35) then
                    itm.Kundenadresse = container.Reader.Item("Kundenadresse").ToString
                End If
                If Not container.Reader.IsDBNull(36) then
                    itm.KundenAnrede = container.Reader.Item("KundenAnrede").ToString
                End If
                If Not container.Reader.IsDBNull(37) then
                    itm.GarantieStatus = container.Reader.Item("GarantieStatus")
                End If
                If Not container.Reader.IsDBNull(38) then
                    itm.ChargenNummer = container.Reader.Item("ChargenNummer").ToString
                End If
                If Not container.Reader.IsDBNull(39) then
                    itm.Kosten = container.Reader.Item("Kosten").ToString
                End If
                If Not container.Reader.IsDBNull(40) then
                    itm.BeschreibungDefektEN = container.Reader.Item("BeschreibungDefektEN").ToString
                End If
                If Not container.Reader.IsDBNull(41) then
                    itm.BeschreibungLieferantEN = container.Reader.Item("BeschreibungLieferantEN").ToString
                End If
                If Not container.Reader.IsDBNull(42) then
                    itm.KaufdatumKunde = container.Reader.GetDateTime("KaufdatumKunde")
                End If
                If Not container.Reader.IsDBNull(43) then
                    itm.TicketNummer = container.Reader.Item("TicketNummer")
                End If
                If Not container.Reader.IsDBNull(44) then
                    itm.Aktiv = container.Reader.Item("Aktiv")
                End If
                If Not container.Reader.IsDBNull(45) then
                    itm.AnkuftBeiLieferant = container.Reader.GetDateTime("AnkuftBeiLieferant")
                End If
                If Not container.Reader.IsDBNull(46) then
                    itm.DatumRuecklieferung = container.Reader.GetDateTime("DatumRuecklieferung")
                End If
                If Not container.Reader.IsDBNull(47) then
                    itm.InterneBemerkung = container.Reader.Item("InterneBemerkung").ToString
                End If
                If Not container.Reader.IsDBNull(48) then
                    itm.BestellNrKunde = container.Reader.Item("BestellNrKunde").ToString
                End If
                If Not container.Reader.IsDBNull(49) then
                    itm.FehlerbeschreibungHersteller = container.Reader.Item("FehlerbeschreibungHersteller").ToString
                End If
                If Not container.Reader.IsDBNull(50) then
                    itm.ALTATECNummerLieferant = container.Reader.Item("ALTATECNummerLieferant")
                End If
                If Not container.Reader.IsDBNull(51) then
                    itm.OhneFehler = container.Reader.Item("OhneFehler")
                End If
                If Not container.Reader.IsDBNull(52) then
                    itm.SNBestaetigt = container.Reader.Item("SNBestaetigt")
                End If
                If Not container.Reader.IsDBNull(53) then
                    ' Position 53 holds the pro-forma amount. It is converted implicitly to Double
                    ' on assignment.
                    itm.ProformaBetrag = container.Reader.Item("ProformaBetrag")
                End If
                If Not container.Reader.IsDBNull(54) then
                    itm.DatumWareneingangMandant = container.Reader.GetDateTime("DatumWareneingangMandant")
                End If
                If Not container.Reader.IsDBNull(55) then
                    itm.FB1 = container.Reader.Item("FB1").ToString
                End If
                If Not container.Reader.IsDBNull(56) then
                    itm.Ansprechpartner = container.Reader.Item("Ansprechpartner").ToString
                End If
                If Not container.Reader.IsDBNull(57) then
                    itm.ZurueckAnKunde = container.Reader.Item("ZurueckAnKunde")
                End If
                If Not container.Reader.IsDBNull(58) then
                    itm.ErsatzArtikel = container.Reader.Item("ErsatzArtikel")
                End If
                If Not container.Reader.IsDBNull(59) then
                    itm.Abgeschlossen = container.Reader.Item("Abgeschlossen")
                End If
                If Not container.Reader.IsDBNull(60) then
                    itm.Storniert = container.Reader.Item("Storniert")
                End If
                If Not container.Reader.IsDBNull(61) then
                    ' Position 61 is the last one expected. A table with fewer columns fails at
                    ' the IsDBNull call for the first missing position.
                    itm.AuftragPosNr = container.Reader.Item("AuftragPosNr")
                End If
            Else
                    'Teilselect: Nur die Felder auslesen, welche übergeben wurden!!!
                    For Each Feld As String In sFelderArray
                        'robuster, bessere Performance
                        Select Case Feld.Trim
                            ' Partial read: each trimmed, upper-cased token is compared with the
                            ' upper-cased column name. A token that matches no Case, such as a
                            ' computed expression, is skipped silently. A name listed twice is
                            ' read twice into the same property.
                            Case "NUMMER"
                                ' GetOrdinal looks up the column by name for every token on every
                                ' row, so the order in sFelder does not matter. The column must be
                                ' present in the result, though.
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) then
                                    itm.Nummer = container.Reader.Item("Nummer")
                                End If
                            Case "RMAKOPFNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RmaKopfNummer")) then
                                    itm.RmaKopfNummer = container.Reader.Item("RmaKopfNummer")
                                End If
                            Case "RMANUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("RmaNummer")) then
                                    itm.RmaNummer = container.Reader.Item("RmaNummer").ToString
                                End If
                            ' Two tokens lead to the same property. Either spelling in the field
                            ' list fills ALTATECNummerKunde, but the value is always read from the
                            ' column named ALTATECNummerKunde.
                            Case "EMISNUMMERKUNDE", "ALTATECNUMMERKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummerKunde")) then
                                    itm.ALTATECNummerKunde = container.Reader.Item("ALTATECNummerKunde")
                                End If
                            Case "ASPNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ASPNummer")) then
                                    itm.ASPNummer = container.Reader.Item("ASPNummer")
                                End If
                            Case "ARTIKELNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Artikelnummer")) then
                                    itm.Artikelnummer = container.Reader.Item("Artikelnummer")
                                End If
                            Case "ARTIKELNUMMERKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelNummerKunde")) then
                                    itm.ArtikelNummerKunde = container.Reader.Item("ArtikelNummerKunde").ToString
                                End If
                            Case "ARTIKELNUMMERLIEFERANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelnummerLieferant")) then
                                    itm.ArtikelnummerLieferant = container.Reader.Item("ArtikelnummerLieferant").ToString
                                End If
                            Case "SERIENNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Seriennummer")) then
                                    itm.Seriennummer = container.Reader.Item("Seriennummer").ToString
                                End If
                            Case "SERIENNUMMERNEU"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SeriennummerNeu")) then
                                    itm.SeriennummerNeu = container.Reader.Item("SeriennummerNeu").ToString
                                End If
                            Case "MENGE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Menge")) then
                                    itm.Menge = container.Reader.Item("Menge")
                                End If
                            Case "MENGENEINHEIT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Mengeneinheit")) then
                                    itm.Mengeneinheit = container.Reader.Item("Mengeneinheit").ToString
                                End If
                            Case "ARTIKELBEZEICHNUNG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Artikelbezeichnung")) then
                                    itm.Artikelbezeichnung = container.Reader.Item("Artikelbezeichnung").ToString
                                End If
                            Case "ANGELEGT_AM"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Am")) then
                                    ' Date columns in the partial read also go through
                                    ' GetDateTime, guarded by the same IsDBNull test on the
                                    ' looked-up ordinal.
                                    itm.Angelegt_Am = container.Reader.GetDateTime("Angelegt_Am")
                                End If
                            Case "ANGELEGT_VON"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Angelegt_Von")) then
                                    itm.Angelegt_Von = container.Reader.Item("Angelegt_Von").ToString
                                End If
                            Case "GEAENDERT_AM"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Am")) then
                                    itm.Geaendert_Am = container.Reader.GetDateTime("Geaendert_Am")
                                End If
                            Case "GEAENDERT_VON"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Geaendert_Von")) then
                                    itm.Geaendert_Von = container.Reader.Item("Geaendert_Von").ToString
                                End If
                            Case "BESTELLNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestellnummer")) then
                                    itm.Bestellnummer = container.Reader.Item("Bestellnummer")
                                End If
                            Case "BESTELLDATUM"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bestelldatum")) then
                                    itm.Bestelldatum = container.Reader.GetDateTime("Bestelldatum")
                                End If
                            Case "AUFTRAGSNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Auftragsnummer")) then
                                    itm.Auftragsnummer = container.Reader.Item("Auftragsnummer")
                                End If
                            Case "RECHNUNGSNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Rechnungsnummer")) then
                                    itm.Rechnungsnummer = container.Reader.Item("Rechnungsnummer").ToString
                                End If
                            Case "BESCHREIBUNGDEFEKT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BeschreibungDefekt")) then
                                    itm.BeschreibungDefekt = container.Reader.Item("BeschreibungDefekt").ToString
                                End If
                            Case "BESCHREIBUNGLIEFERANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BeschreibungLieferant")) then
                                    itm.BeschreibungLieferant = container.Reader.Item("BeschreibungLieferant").ToString
                                End If
                            Case "ZURUECKVONLIEFERANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ZurueckVonLieferant")) then
                                    itm.ZurueckVonLieferant = container.Reader.Item("ZurueckVonLieferant")
                                End If
                            Case "LIEFERSCHEINANKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LieferscheinAnKunde")) then
                                    itm.LieferscheinAnKunde = container.Reader.Item("LieferscheinAnKunde")
                                End If
                            Case "DATUMWARENEINGANG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatumWareneingang")) then
                                    itm.DatumWareneingang = container.Reader.GetDateTime("DatumWareneingang")
                                End If
                            Case "DATUMDRUCKBELEGKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatumDruckBelegKunde")) then
                                    itm.DatumDruckBelegKunde = container.Reader.GetDateTime("DatumDruckBelegKunde")
                                End If
                            Case "DATUMWARENAUSGANG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatumWarenausgang")) then
                                    itm.DatumWarenausgang = container.Reader.GetDateTime("DatumWarenausgang")
                                End If
                            Case "REPARATUR_AUSTAUSCH"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Reparatur_Austausch")) then
                                    itm.Reparatur_Austausch = container.Reader.Item("Reparatur_Austausch")
                                End If
                            Case "ERSATZANKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ErsatzAnKunde")) then
                                    itm.ErsatzAnKunde = container.Reader.Item("ErsatzAnKunde")
                                End If
                            Case "LEIHANKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("LeihAnKunde")) then
                                    itm.LeihAnKunde = container.Reader.Item("LeihAnKunde")
                                End If
                            Case "REPARATURANKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ReparaturAnKunde")) then
                                    itm.ReparaturAnKunde = container.Reader.Item("ReparaturAnKunde")
                                End If
                            Case "WAREABGEBUCHT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("WareAbgebucht")) then
                                    itm.WareAbgebucht = container.Reader.Item("WareAbgebucht")
                                End If
                            Case "WAREZUGEBUCHT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("WareZugebucht")) then
                                    itm.WareZugebucht = container.Reader.Item("WareZugebucht")
                                End If
                            ' TStamp can be requested explicitly. It is filled like the other
                            ' dates but stays read-only for Update.
                            Case "TSTAMP"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) then
                                    itm.TStamp = container.Reader.GetDateTime("TStamp")
                                End If
                            Case "KUNDENADRESSE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kundenadresse")) then
                                    itm.Kundenadresse = container.Reader.Item("Kundenadresse").ToString
                                End If
                            Case "KUNDENANREDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KundenAnrede")) then
                                    itm.KundenAnrede = container.Reader.Item("KundenAnrede").ToString
                                End If
                            Case "GARANTIESTATUS"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("GarantieStatus")) then
                                    itm.GarantieStatus = container.Reader.Item("GarantieStatus")
                                End If
                            Case "CHARGENNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ChargenNummer")) then
                                    itm.ChargenNummer = container.Reader.Item("ChargenNummer").ToString
                                End If
                            Case "KOSTEN"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Kosten")) then
                                    itm.Kosten = container.Reader.Item("Kosten").ToString
                                End If
                            Case "BESCHREIBUNGDEFEKTEN"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BeschreibungDefektEN")) then
                                    itm.BeschreibungDefektEN = container.Reader.Item("BeschreibungDefektEN").ToString
                                End If
                            Case "BESCHREIBUNGLIEFERANTEN"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BeschreibungLieferantEN")) then
                                    itm.BeschreibungLieferantEN = container.Reader.Item("BeschreibungLieferantEN").ToString
                                End If
                            Case "KAUFDATUMKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("KaufdatumKunde")) then
                                    itm.KaufdatumKunde = container.Reader.GetDateTime("KaufdatumKunde")
                                End If
                            Case "TICKETNUMMER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TicketNummer")) then
                                    itm.TicketNummer = container.Reader.Item("TicketNummer")
                                End If
                            Case "AKTIV"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Aktiv")) then
                                    itm.Aktiv = container.Reader.Item("Aktiv")
                                End If
                            Case "ANKUFTBEILIEFERANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AnkuftBeiLieferant")) then
                                    itm.AnkuftBeiLieferant = container.Reader.GetDateTime("AnkuftBeiLieferant")
                                End If
                            Case "DATUMRUECKLIEFERUNG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatumRuecklieferung")) then
                                    itm.DatumRuecklieferung = container.Reader.GetDateTime("DatumRuecklieferung")
                                End If
                            Case "INTERNEBEMERKUNG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("InterneBemerkung")) then
                                    itm.InterneBemerkung = container.Reader.Item("InterneBemerkung").ToString
                                End If
                            Case "BESTELLNRKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("BestellNrKunde")) then
                                    itm.BestellNrKunde = container.Reader.Item("BestellNrKunde").ToString
                                End If
                            Case "FEHLERBESCHREIBUNGHERSTELLER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FehlerbeschreibungHersteller")) then
                                    itm.FehlerbeschreibungHersteller = container.Reader.Item("FehlerbeschreibungHersteller").ToString
                                End If
                            ' Same two-spelling mapping as for the customer number, here reading
                            ' the ALTATECNummerLieferant column.
                            Case "EMISNUMMERLIEFERANT", "ALTATECNUMMERLIEFERANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ALTATECNummerLieferant")) then
                                    itm.ALTATECNummerLieferant = container.Reader.Item("ALTATECNummerLieferant")
                                End If
                            Case "OHNEFEHLER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("OhneFehler")) then
                                    itm.OhneFehler = container.Reader.Item("OhneFehler")
                                End If
                            Case "SNBESTAETIGT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("SNBestaetigt")) then
                                    itm.SNBestaetigt = container.Reader.Item("SNBestaetigt")
                                End If
                            Case "PROFORMABETRAG"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ProformaBetrag")) then
                                    itm.ProformaBetrag = container.Reader.Item("ProformaBetrag")
                                End If
                            Case "DATUMWARENEINGANGMANDANT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("DatumWareneingangMandant")) then
                                    itm.DatumWareneingangMandant = container.Reader.GetDateTime("DatumWareneingangMandant")
                                End If
                            Case "FB1"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("FB1")) then
                                    itm.FB1 = container.Reader.Item("FB1").ToString
                                End If
                            Case "ANSPRECHPARTNER"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Ansprechpartner")) then
                                    itm.Ansprechpartner = container.Reader.Item("Ansprechpartner").ToString
                                End If
                            Case "ZURUECKANKUNDE"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ZurueckAnKunde")) then
                                    itm.ZurueckAnKunde = container.Reader.Item("ZurueckAnKunde")
                                End If
                            Case "ERSATZARTIKEL"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("ErsatzArtikel")) then
                                    itm.ErsatzArtikel = container.Reader.Item("ErsatzArtikel")
                                End If
                            Case "ABGESCHLOSSEN"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Abgeschlossen")) then
                                    itm.Abgeschlossen = container.Reader.Item("Abgeschlossen")
                                End If
                            Case "STORNIERT"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Storniert")) then
                                    itm.Storniert = container.Reader.Item("Storniert")
                                End If
                            ' Last Case. Any token after this point in the Select falls through
                            ' without effect.
                            Case "AUFTRAGPOSNR"
                                If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("AuftragPosNr")) then
                                    itm.AuftragPosNr = container.Reader.Item("AuftragPosNr")
                                End If
                        End Select
                    Next
                End If
                ' Each item keeps the Database it was loaded from. This is stored on the item,
                ' while Update and Delete take their own Datenbank argument.
                itm.Database = Datenbank
                ' Items are appended in reader order, so the collection follows the ORDER BY of
                ' the condition if one was given.
                oList.Add(itm)
            Loop
        End If
    End Using
    ' Returned after the container has been disposed. The items hold only copied values, not the
    ' reader.
    Return oList
End Function

''' <summary>
''' Prepares a string for placement between single quotes in the statements that Update builds.
''' </summary>
Private Shared Function SqlText(ByVal value As String) As String
    ' Nothing becomes an empty string, so unset text properties are stored as '' and not as NULL.
    If value Is Nothing Then Return String.Empty
    ' MySqlHelper.EscapeString puts a backslash before quote characters and backslashes, e.g. ab'c
    ' becomes ab\'c, which keeps the surrounding quotes balanced.
    Return MySqlHelper.EscapeString(value)
End Function

''' <summary>
''' Saves this entry by Nummer. If the row does not exist and AnlegenWennNeu is True, it builds an
''' INSERT. In every other case it builds an UPDATE whose WHERE targets the current Nummer. The
''' statement runs once through ExecuteNonQuery, and the helper's result is returned as a Boolean.
''' </summary>
Public  Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) as Boolean
    ' Checked with the Nummer as it is before any new number is fetched. An entry still at -1 is
    ' looked up as -1, which normally leads to the insert path.
    Dim bExists As Boolean = altatec.Database.MySql.existsRecord("rma_pos", "Nummer", Nummer, Datenbank)
    Dim Statment As String = String.empty
    ' Decision table: row exists leads to UPDATE regardless of the flag; row missing with the flag
    ' set leads to INSERT; row missing without the flag still leads to UPDATE, which then matches
    ' no row for this Nummer.
    If Not bExists And AnlegenWennNeu Then 'Neuen Datensatz einfügen
        ' Only an entry still marked -1 receives a generated number. A caller-chosen Nummer is
        ' inserted as given.
        If Nummer = -1 Then
            ' If() returns Datenbank when it is set and otherwise a new Database, so the counter
            ' call always has an instance to use.
            Dim db As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
            ' The new number is assigned through the property, so PropertyChanged fires for Nummer
            ' before the INSERT text is built. The INSERT then uses the new value.
            Nummer = db.ZählerID("rma_pos")
        End If
        ' Columns and values are listed in the same order. Whole numbers are concatenated
        ' unquoted, text is quoted after SqlText, dates are quoted around SqlDatum, and the two
        ' Doubles go through SqlZahl. Every field except TStamp is included.
        Statment = "INSERT INTO rma_pos(Nummer, RmaKopfNummer, RmaNummer, ALTATECNummerKunde, ASPNummer, Artikelnummer, " & _
        "ArtikelNummerKunde, ArtikelnummerLieferant, Seriennummer, SeriennummerNeu, Menge, Mengeneinheit, " & _
        "Artikelbezeichnung, Angelegt_Am, Angelegt_Von, Geaendert_Am, Geaendert_Von, Bestellnummer, Bestelldatum, " & _
        "Auftragsnummer, Rechnungsnummer, BeschreibungDefekt, BeschreibungLieferant, ZurueckVonLieferant, " & _
        "LieferscheinAnKunde, DatumWareneingang, DatumDruckBelegKunde, DatumWarenausgang, Reparatur_Austausch, " & _
        "ErsatzAnKunde, LeihAnKunde, ReparaturAnKunde, WareAbgebucht, WareZugebucht, Kundenadresse, " & _
        "KundenAnrede, GarantieStatus, ChargenNummer, Kosten, BeschreibungDefektEN, BeschreibungLieferantEN, " & _
        "KaufdatumKunde, TicketNummer, Aktiv, AnkuftBeiLieferant, DatumRuecklieferung, InterneBemerkung, " & _
        "BestellNrKunde, FehlerbeschreibungHersteller, ALTATECNummerLieferant, OhneFehler, SNBestaetigt, " & _
        "ProformaBetrag, DatumWareneingangMandant, FB1, Ansprechpartner, ZurueckAnKunde, ErsatzArtikel, " & _
        "Abgeschlossen, Storniert, AuftragPosNr) VALUES (" & _
        Nummer & ", " & _
        RmaKopfNummer & ", " & _
        "'" & SqlText(RmaNummer) & "', " & _
        ALTATECNummerKunde & ", " & _
        ASPNummer & ", " & _
        Artikelnummer & ", " & _
        "'" & SqlText(ArtikelNummerKunde) & "', " & _
        "'" & SqlText(ArtikelnummerLieferant) & "', " & _
        "'" & SqlText(Seriennummer) & "', " & _
        "'" & SqlText(SeriennummerNeu) & "', " & _
        SqlZahl(Menge) & ", " & _
        "'" & SqlText(Mengeneinheit) & "', " & _
        "'" & SqlText(Artikelbezeichnung) & "', " & _
        "'" & SqlDatum(Angelegt_Am) & "', " & _
        "'" & SqlText(Angelegt_Von) & "', " & _
        "'" & SqlDatum(Geaendert_Am) & "', " & _
        "'" & SqlText(Geaendert_Von) & "', " & _
        Bestellnummer & ", " & _
        "'" & SqlDatum(Bestelldatum) & "', " & _
        Auftragsnummer & ", " & _
        "'" & SqlText(Rechnungsnummer) & "', " & _
        "'" & SqlText(BeschreibungDefekt) & "', " & _
        "'" & SqlText(BeschreibungLieferant) & "', " & _
        ZurueckVonLieferant & ", " & _
        LieferscheinAnKunde & ", " & _
        "'" & SqlDatum(DatumWareneingang) & "', " & _
        "'" & SqlDatum(DatumDruckBelegKunde) & "', " & _
        "'" & SqlDatum(DatumWarenausgang) & "', " & _
        Reparatur_Austausch & ", " & _
        ErsatzAnKunde & ", " & _
        LeihAnKunde & ", " & _
        ReparaturAnKunde & ", " & _
        WareAbgebucht & ", " & _
        WareZugebucht & ", " & _
        "'" & SqlText(Kundenadresse) & "', " & _
        "'" & SqlText(KundenAnrede) & "', " & _
        GarantieStatus & ", " & _
        "'" & SqlText(ChargenNummer) & "', " & _
        "'" & SqlText(Kosten) & "', " & _
        "'" & SqlText(BeschreibungDefektEN) & "', " & _
        "'" & SqlText(BeschreibungLieferantEN) & "', " & _
        "'" & SqlDatum(KaufdatumKunde) & "', " & _
        TicketNummer & ", " & _
        Aktiv & ", " & _
        "'" & SqlDatum(AnkuftBeiLieferant) & "', " & _
        "'" & SqlDatum(DatumRuecklieferung) & "', " & _
        "'" & SqlText(InterneBemerkung) & "', " & _
        "'" & SqlText(BestellNrKunde) & "', " & _
        "'" & SqlText(FehlerbeschreibungHersteller) & "', " & _
        ALTATECNummerLieferant & ", " & _
        OhneFehler & ", " & _
        SNBestaetigt & ", " & _
        SqlZahl(ProformaBetrag) & ", " & _
        "'" & SqlDatum(DatumWareneingangMandant) & "', " & _
        "'" & SqlText(FB1) & "', " & _
        "'" & SqlText(Ansprechpartner) & "', " & _
        ZurueckAnKunde & ", " & _
        ErsatzArtikel & ", " & _
        Abgeschlossen & ", " & _
        Storniert & ", " & _
        AuftragPosNr & _
        ");"

    Else
        ' Rewrites every column except TStamp from the current property values, including Nummer
        ' itself. Properties never loaded, for example after a partial select, overwrite the
        ' stored values with their defaults.
        Statment = "UPDATE rma_pos " & _
        "SET Nummer = " & Nummer & ", " & _
        "RmaKopfNummer = " & RmaKopfNummer & ", " & _
        "RmaNummer = '" & SqlText(RmaNummer) & "', " & _
        "ALTATECNummerKunde = " & ALTATECNummerKunde & ", " & _
        "ASPNummer = " & ASPNummer & ", " & _
        "Artikelnummer = " & Artikelnummer & ", " & _
        "ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', " & _
        "ArtikelnummerLieferant = '" & SqlText(ArtikelnummerLieferant) & "', " & _
        "Seriennummer = '" & SqlText(Seriennummer) & "', " & _
        "SeriennummerNeu = '" & SqlText(SeriennummerNeu) & "', " & _
        "Menge = " & SqlZahl(Menge) & ", " & _
        "Mengeneinheit = '" & SqlText(Mengeneinheit) & "', " & _
        "Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "', " & _
        "Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
        "Angelegt_Von = '" & SqlText(Angelegt_Von) & "', " & _
        "Geaendert_Am = '" & SqlDatum(Geaendert_Am) & "', " & _
        "Geaendert_Von = '" & SqlText(Geaendert_Von) & "', " & _
        "Bestellnummer = " & Bestellnummer & ", " & _
        "Bestelldatum = '" & SqlDatum(Bestelldatum) & "', " & _
        "Auftragsnummer = " & Auftragsnummer & ", " & _
        "Rechnungsnummer = '" & SqlText(Rechnungsnummer) & "', " & _
        "BeschreibungDefekt = '" & SqlText(BeschreibungDefekt) & "', " & _
        "BeschreibungLieferant = '" & SqlText(BeschreibungLieferant) & "', " & _
        "ZurueckVonLieferant = " & ZurueckVonLieferant & ", " & _
        "LieferscheinAnKunde = " & LieferscheinAnKunde & ", " & _
        "DatumWareneingang = '" & SqlDatum(DatumWareneingang) & "', " & _
        "DatumDruckBelegKunde = '" & SqlDatum(DatumDruckBelegKunde) & "', " & _
        "DatumWarenausgang = '" & SqlDatum(DatumWarenausgang) & "', " & _
        "Reparatur_Austausch = " & Reparatur_Austausch & ", " & _
        "ErsatzAnKunde = " & ErsatzAnKunde & ", " & _
        "LeihAnKunde = " & LeihAnKunde & ", " & _
        "ReparaturAnKunde = " & ReparaturAnKunde & ", " & _
        "WareAbgebucht = " & WareAbgebucht & ", " & _
        "WareZugebucht = " & WareZugebucht & ", " & _
        "Kundenadresse = '" & SqlText(Kundenadresse) & "', " & _
        "KundenAnrede = '" & SqlText(KundenAnrede) & "', " & _
        "GarantieStatus = " & GarantieStatus & ", " & _
        "ChargenNummer = '" & SqlText(ChargenNummer) & "', " & _
        "Kosten = '" & SqlText(Kosten) & "', " & _
        "BeschreibungDefektEN = '" & SqlText(BeschreibungDefektEN) & "', " & _
        "BeschreibungLieferantEN = '" & SqlText(BeschreibungLieferantEN) & "', " & _
        "KaufdatumKunde = '" & SqlDatum(KaufdatumKunde) & "', " & _
        "TicketNummer = " & TicketNummer & ", " & _
        "Aktiv = " & Aktiv & ", " & _
        "AnkuftBeiLieferant = '" & SqlDatum(AnkuftBeiLieferant) & "', " & _
        "DatumRuecklieferung = '" & SqlDatum(DatumRuecklieferung) & "', " & _
        "InterneBemerkung = '" & SqlText(InterneBemerkung) & "', " & _
        "BestellNrKunde = '" & SqlText(BestellNrKunde) & "', " & _
        "FehlerbeschreibungHersteller = '" & SqlText(FehlerbeschreibungHersteller) & "', " & _
        "ALTATECNummerLieferant = " & ALTATECNummerLieferant & ", " & _
        "OhneFehler = " & OhneFehler & ", " & _
        "SNBestaetigt = " & SNBestaetigt & ", " & _
        "ProformaBetrag = " & SqlZahl(ProformaBetrag) & ", " & _
        "DatumWareneingangMandant = '" & SqlDatum(DatumWareneingangMandant) & "', " & _
        "FB1 = '" & SqlText(FB1) & "', " & _
        "Ansprechpartner = '" & SqlText(Ansprechpartner) & "', " & _
        "ZurueckAnKunde = " & ZurueckAnKunde & ", " & _
        "ErsatzArtikel = " & ErsatzArtikel & ", " & _
        "Abgeschlossen = " & Abgeschlossen & ", " & _
        "Storniert = " & Storniert & ", " & _
        "AuftragPosNr = " & AuftragPosNr & " " & _
        "WHERE Nummer = " & Nummer & ";"
    End If
' Convert.ToBoolean maps a numeric 0 to False and any other number to True. The result is True
' only when the helper reports a nonzero value for the executed statement.
return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Statment, Datenbank))
End Function

''' <summary>
''' Removes the row or rows whose Nummer equals this entry's Nummer, using the given Datenbank.
''' </summary>
Public  Function Delete(ByVal Datenbank As altatec.Database.Database) as Boolean
    ' Nummer is concatenated directly, so an unnumbered entry produces "WHERE Nummer = -1". The
    ' result goes through Convert.ToBoolean in the same way as in Update.
    Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM rma_pos WHERE Nummer = " & Nummer, Datenbank))
End Function

End Class
