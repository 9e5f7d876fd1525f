''' <summary>
''' Maps rows of the settings table to observable objects and writes them back with SQL text built
''' by string concatenation. Each column has a private field and a property whose setter stores the
''' value and raises the base class's NotifyPropertyChanged, so bound views refresh. Getsettings
''' runs a SELECT and fills one new object per row, tagging each with the Database it was read from.
''' Update chooses between INSERT and UPDATE after an existence check on Nummer, drawing a fresh
''' Nummer when the object still holds -1. Delete removes the row by Nummer, so Nummer is the value
''' that ties all three database operations together.
''' </summary>
Public Class settings
Inherits altatec.MVVM.EntitieBase
  Public Sub New()
      ' -1 marks an object without a stored row. Update replaces it with a new counter value when
      ' it inserts. Getsettings also starts every row object from this constructor, so a query
      ' that leaves Nummer out, or returns NULL for it, gives an object still holding -1.
      _Nummer = -1
  End Sub
  ''' <summary>
  ''' Fills every field in one call, assigning the backing fields directly so that no
  ''' PropertyChanged is raised while the object is built. Arguments follow the table's column
  ''' order. Their types must match the properties: Mahnung, Rabatt, AngebotZaehler, MaxUe and
  ''' ChargenJN are Long, while the other JN values are Integer. Strings, Nothing included, are
  ''' stored exactly as passed.
  ''' </summary>
  Public Sub New(ByVal nummer As Long, ByVal anzahl_lizenzen As String, ByVal mwst As String, ByVal waehrung As String, ByVal spesenvonstd1 As String, ByVal spesenvonstd2 As String, ByVal spesenvonstd3 As String, ByVal spesenbisstd1 As String, ByVal spesenbisstd2 As String, ByVal spesenbisstd3 As String, ByVal spesenbetrag1 As String, ByVal spesenbetrag2 As String, ByVal spesenbetrag3 As String, ByVal kilometergeld As String, ByVal mahnung1 As Long, ByVal mahnung2 As Long, ByVal mahnung3 As Long, ByVal mahnung4 As Long, ByVal angebotzaehler As Long, ByVal rabatt1 As Long, ByVal rabatt2 As Long, ByVal rabatt3 As Long, ByVal rabatt4 As Long, ByVal artikelnrfreieingabejn As Integer, ByVal artikelnrfreieingabeformat As String, ByVal artikelnrfreieingabelaenge As String, ByVal auftragnrohnekostenstellejn As Integer, ByVal rchngnurzählerjn As Integer, ByVal auftragnachliefersedit As Integer, ByVal erstewaehrung As String, ByVal lieferantenjn As Integer, ByVal kdnartikeljn As Integer, ByVal baugruppenjn As Integer, ByVal seriennummerjn As Integer, ByVal teillierferungjn As Integer, ByVal variantenjn As Integer, ByVal staffelpreisejn As Integer, ByVal variantenbez1 As String, ByVal variantenbez2 As String, ByVal mwstproartikeljn As Integer, ByVal webshop As Integer, ByVal nachkommastellen As Integer, ByVal freiekundennummerjn As Integer, ByVal akontojn As Integer, ByVal portnummer As String, ByVal auftraglöschen As Integer, ByVal maxue As Long, ByVal seriennummerjn2 As Integer, ByVal warengruppenrabattejn As Integer, ByVal khkjn As Integer, ByVal sammelrechnungenjn As Integer, ByVal chargenjn As Long, ByVal tstamp As Date)
      _Nummer = -1
      ' The argument overwrites the -1 set just before. A caller that passes -1 therefore gets the
      ' same unsaved state as the parameterless constructor, and Update will draw a new key for
      ' it.
      _Nummer = nummer
      _Anzahl_Lizenzen = anzahl_lizenzen
      _MwSt = mwst
      _Waehrung = waehrung
      _SpesenVonStd1 = spesenvonstd1
      _SpesenVonStd2 = spesenvonstd2
      _SpesenVonStd3 = spesenvonstd3
      _SpesenBisStd1 = spesenbisstd1
      _SpesenBisStd2 = spesenbisstd2
      _SpesenBisStd3 = spesenbisstd3
      _SpesenBetrag1 = spesenbetrag1
      _SpesenBetrag2 = spesenbetrag2
      _SpesenBetrag3 = spesenbetrag3
      _Kilometergeld = kilometergeld
      _Mahnung1 = mahnung1
      _Mahnung2 = mahnung2
      _Mahnung3 = mahnung3
      _Mahnung4 = mahnung4
      _AngebotZaehler = angebotzaehler
      _Rabatt1 = rabatt1
      _Rabatt2 = rabatt2
      _Rabatt3 = rabatt3
      _Rabatt4 = rabatt4
      _ArtikelNrFreieingabeJN = artikelnrfreieingabejn
      _ArtikelNrFreieingabeFormat = artikelnrfreieingabeformat
      _ArtikelNrFreieingabeLaenge = artikelnrfreieingabelaenge
      _AuftragNrOhneKostenstelleJN = auftragnrohnekostenstellejn
      _RchngNurZählerJN = rchngnurzählerjn
      _AuftragNachLiefersEdit = auftragnachliefersedit
      _ErsteWaehrung = erstewaehrung
      _LieferantenJN = lieferantenjn
      _KdnArtikelJN = kdnartikeljn
      _BaugruppenJN = baugruppenjn
      _SeriennummerJN = seriennummerjn
      _TeillierferungJN = teillierferungjn
      _VariantenJN = variantenjn
      _StaffelpreiseJN = staffelpreisejn
      _VariantenBez1 = variantenbez1
      _VariantenBez2 = variantenbez2
      _MwStProArtikelJN = mwstproartikeljn
      _WEBShop = webshop
      _NachKommaStellen = nachkommastellen
      _FreieKundennummerJN = freiekundennummerjn
      _AkontoJN = akontojn
      _PortNummer = portnummer
      _AuftragLöschen = auftraglöschen
      _MaxUe = maxue
      _SeriennummerJN2 = seriennummerjn2
      _WarengruppenRabatteJN = warengruppenrabattejn
      _KHKJN = khkjn
      _SammelrechnungenJN = sammelrechnungenjn
      _ChargenJN = chargenjn
      ' The TStamp argument is kept only in memory: neither the INSERT nor the UPDATE in Update
      ' includes this column.
      _TStamp = tstamp
End Sub
    ''' <summary>
    ''' Key of the row. The existence check, the UPDATE's WHERE clause and Delete all match on this
    ''' value.
    ''' </summary>
    Private _Nummer As Long
    Public Property Nummer() As Long
        Get
               return    _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' Every property below follows this setter pattern. The field is assigned, then the
            ' change is announced under the literal property name without comparing old and new
            ' values, so listeners are notified even when the same value is set again. The literal
            ' must equal the property name for bindings to refresh, so renaming a property means
            ' changing this string too.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Held as text. Getsettings converts the column with ToString, and Update writes the value
    ''' between quotes after SqlText. Whatever the column's type, the value therefore makes the
    ''' round trip as a string, and this class does no numeric check on it.
    ''' </summary>
    Private _Anzahl_Lizenzen As String
    Public Property Anzahl_Lizenzen() As String
        Get
               return    _Anzahl_Lizenzen
        End Get
        Set(value As String)
            _Anzahl_Lizenzen = value
            NotifyPropertyChanged("Anzahl_Lizenzen")
        End Set
    End Property

    ''' <summary>
    ''' Like most string properties here, MwSt is written quoted through SqlText. A quote or
    ''' backslash in the value is escaped rather than ending the literal, and a value that was never
    ''' set is written as an empty string.
    ''' </summary>
    Private _MwSt As String
    Public Property MwSt() As String
        Get
               return    _MwSt
        End Get
        Set(value As String)
            _MwSt = value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property

    ''' <summary>
    ''' Waehrung and ErsteWaehrung are separate fields. Each is copied and written as given, and
    ''' this class keeps no relation between them.
    ''' </summary>
    Private _Waehrung As String
    Public Property Waehrung() As String
        Get
               return    _Waehrung
        End Get
        Set(value As String)
            _Waehrung = value
            NotifyPropertyChanged("Waehrung")
        End Set
    End Property

    ''' <summary>
    ''' SpesenVonStd, SpesenBisStd and SpesenBetrag each come in three numbered slots, all held as
    ''' strings. Nothing in this class links slot n of one group to slot n of another or compares
    ''' their values, so any such pairing is left to the code that uses them.
    ''' </summary>
    Private _SpesenVonStd1 As String
    Public Property SpesenVonStd1() As String
        Get
               return    _SpesenVonStd1
        End Get
        Set(value As String)
            _SpesenVonStd1 = value
            NotifyPropertyChanged("SpesenVonStd1")
        End Set
    End Property

    Private _SpesenVonStd2 As String
    Public Property SpesenVonStd2() As String
        Get
               return    _SpesenVonStd2
        End Get
        Set(value As String)
            _SpesenVonStd2 = value
            NotifyPropertyChanged("SpesenVonStd2")
        End Set
    End Property

    Private _SpesenVonStd3 As String
    Public Property SpesenVonStd3() As String
        Get
               return    _SpesenVonStd3
        End Get
        Set(value As String)
            _SpesenVonStd3 = value
            NotifyPropertyChanged("SpesenVonStd3")
        End Set
    End Property

    Private _SpesenBisStd1 As String
    Public Property SpesenBisStd1() As String
        Get
               return    _SpesenBisStd1
        End Get
        Set(value As String)
            _SpesenBisStd1 = value
            NotifyPropertyChanged("SpesenBisStd1")
        End Set
    End Property

    Private _SpesenBisStd2 As String
    Public Property SpesenBisStd2() As String
        Get
               return    _SpesenBisStd2
        End Get
        Set(value As String)
            _SpesenBisStd2 = value
            NotifyPropertyChanged("SpesenBisStd2")
        End Set
    End Property

    Private _SpesenBisStd3 As String
    Public Property SpesenBisStd3() As String
        Get
               return    _SpesenBisStd3
        End Get
        Set(value As String)
            _SpesenBisStd3 = value
            NotifyPropertyChanged("SpesenBisStd3")
        End Set
    End Property

    Private _SpesenBetrag1 As String
    Public Property SpesenBetrag1() As String
        Get
               return    _SpesenBetrag1
        End Get
        Set(value As String)
            _SpesenBetrag1 = value
            NotifyPropertyChanged("SpesenBetrag1")
        End Set
    End Property

    Private _SpesenBetrag2 As String
    Public Property SpesenBetrag2() As String
        Get
               return    _SpesenBetrag2
        End Get
        Set(value As String)
            _SpesenBetrag2 = value
            NotifyPropertyChanged("SpesenBetrag2")
        End Set
    End Property

    Private _SpesenBetrag3 As String
    Public Property SpesenBetrag3() As String
        Get
               return    _SpesenBetrag3
        End Get
        Set(value As String)
            _SpesenBetrag3 = value
            NotifyPropertyChanged("SpesenBetrag3")
        End Set
    End Property

    ''' <summary>
    ''' Kilometergeld is text, not a number, in both directions: read through ToString and written
    ''' quoted. Any decimal separator it contains reaches the database exactly as stored.
    ''' </summary>
    Private _Kilometergeld As String
    Public Property Kilometergeld() As String
        Get
               return    _Kilometergeld
        End Get
        Set(value As String)
            _Kilometergeld = value
            NotifyPropertyChanged("Kilometergeld")
        End Set
    End Property

    ''' <summary>
    ''' Mahnung1 to Mahnung4 are Long. Getsettings converts the column with CType, and Update
    ''' concatenates the value unquoted into the statement, so an object that never received a value
    ''' writes 0 rather than NULL.
    ''' </summary>
    Private _Mahnung1 As Long
    Public Property Mahnung1() As Long
        Get
               return    _Mahnung1
        End Get
        Set(value As Long)
            _Mahnung1 = value
            NotifyPropertyChanged("Mahnung1")
        End Set
    End Property

    Private _Mahnung2 As Long
    Public Property Mahnung2() As Long
        Get
               return    _Mahnung2
        End Get
        Set(value As Long)
            _Mahnung2 = value
            NotifyPropertyChanged("Mahnung2")
        End Set
    End Property

    Private _Mahnung3 As Long
    Public Property Mahnung3() As Long
        Get
               return    _Mahnung3
        End Get
        Set(value As Long)
            _Mahnung3 = value
            NotifyPropertyChanged("Mahnung3")
        End Set
    End Property

    Private _Mahnung4 As Long
    Public Property Mahnung4() As Long
        Get
               return    _Mahnung4
        End Get
        Set(value As Long)
            _Mahnung4 = value
            NotifyPropertyChanged("Mahnung4")
        End Set
    End Property

    ''' <summary>
    ''' A plain stored number. Nothing in this class increments it; it is only read and written back
    ''' as given, so any counting must happen in the calling code.
    ''' </summary>
    Private _AngebotZaehler As Long
    Public Property AngebotZaehler() As Long
        Get
               return    _AngebotZaehler
        End Get
        Set(value As Long)
            _AngebotZaehler = value
            NotifyPropertyChanged("AngebotZaehler")
        End Set
    End Property

    ''' <summary>
    ''' Rabatt1 to Rabatt4 are Long and are handled like the Mahnung values: cast with CType on
    ''' reading, and written bare on saving, so a default object stores 0 in each.
    ''' </summary>
    Private _Rabatt1 As Long
    Public Property Rabatt1() As Long
        Get
               return    _Rabatt1
        End Get
        Set(value As Long)
            _Rabatt1 = value
            NotifyPropertyChanged("Rabatt1")
        End Set
    End Property

    Private _Rabatt2 As Long
    Public Property Rabatt2() As Long
        Get
               return    _Rabatt2
        End Get
        Set(value As Long)
            _Rabatt2 = value
            NotifyPropertyChanged("Rabatt2")
        End Set
    End Property

    Private _Rabatt3 As Long
    Public Property Rabatt3() As Long
        Get
               return    _Rabatt3
        End Get
        Set(value As Long)
            _Rabatt3 = value
            NotifyPropertyChanged("Rabatt3")
        End Set
    End Property

    Private _Rabatt4 As Long
    Public Property Rabatt4() As Long
        Get
               return    _Rabatt4
        End Get
        Set(value As Long)
            _Rabatt4 = value
            NotifyPropertyChanged("Rabatt4")
        End Set
    End Property

    ''' <summary>
    ''' Like the other JN properties except ChargenJN, this is an Integer read with CType and
    ''' written as a bare number. The class does not limit it to 0 and 1; whatever integer is set is
    ''' stored.
    ''' </summary>
    Private _ArtikelNrFreieingabeJN As Integer
    Public Property ArtikelNrFreieingabeJN() As Integer
        Get
               return    _ArtikelNrFreieingabeJN
        End Get
        Set(value As Integer)
            _ArtikelNrFreieingabeJN = value
            NotifyPropertyChanged("ArtikelNrFreieingabeJN")
        End Set
    End Property

    ''' <summary>
    ''' The Format and Laenge values are both kept as text. This class neither checks nor applies
    ''' them; they are only loaded and saved.
    ''' </summary>
    Private _ArtikelNrFreieingabeFormat As String
    Public Property ArtikelNrFreieingabeFormat() As String
        Get
               return    _ArtikelNrFreieingabeFormat
        End Get
        Set(value As String)
            _ArtikelNrFreieingabeFormat = value
            NotifyPropertyChanged("ArtikelNrFreieingabeFormat")
        End Set
    End Property

    Private _ArtikelNrFreieingabeLaenge As String
    Public Property ArtikelNrFreieingabeLaenge() As String
        Get
               return    _ArtikelNrFreieingabeLaenge
        End Get
        Set(value As String)
            _ArtikelNrFreieingabeLaenge = value
            NotifyPropertyChanged("ArtikelNrFreieingabeLaenge")
        End Set
    End Property

    Private _AuftragNrOhneKostenstelleJN As Integer
    Public Property AuftragNrOhneKostenstelleJN() As Integer
        Get
               return    _AuftragNrOhneKostenstelleJN
        End Get
        Set(value As Integer)
            _AuftragNrOhneKostenstelleJN = value
            NotifyPropertyChanged("AuftragNrOhneKostenstelleJN")
        End Set
    End Property

    ''' <summary>
    ''' The umlaut is part of the column name in the SELECT field matching, where it is upper-cased
    ''' to RCHNGNURZÄHLERJN, in the reader lookup and in the INSERT and UPDATE text. The database
    ''' and connection must therefore accept this identifier exactly as written.
    ''' </summary>
    Private _RchngNurZählerJN As Integer
    Public Property RchngNurZählerJN() As Integer
        Get
               return    _RchngNurZählerJN
        End Get
        Set(value As Integer)
            _RchngNurZählerJN = value
            NotifyPropertyChanged("RchngNurZählerJN")
        End Set
    End Property

    Private _AuftragNachLiefersEdit As Integer
    Public Property AuftragNachLiefersEdit() As Integer
        Get
               return    _AuftragNachLiefersEdit
        End Get
        Set(value As Integer)
            _AuftragNachLiefersEdit = value
            NotifyPropertyChanged("AuftragNachLiefersEdit")
        End Set
    End Property

    Private _ErsteWaehrung As String
    Public Property ErsteWaehrung() As String
        Get
               return    _ErsteWaehrung
        End Get
        Set(value As String)
            _ErsteWaehrung = value
            NotifyPropertyChanged("ErsteWaehrung")
        End Set
    End Property

    Private _LieferantenJN As Integer
    Public Property LieferantenJN() As Integer
        Get
               return    _LieferantenJN
        End Get
        Set(value As Integer)
            _LieferantenJN = value
            NotifyPropertyChanged("LieferantenJN")
        End Set
    End Property

    ''' <summary>
    ''' KdnArtikelJN, BaugruppenJN, SeriennummerJN, TeillierferungJN, VariantenJN and
    ''' StaffelpreiseJN are independent Integer columns. None of the setters reads or changes
    ''' another property.
    ''' </summary>
    Private _KdnArtikelJN As Integer
    Public Property KdnArtikelJN() As Integer
        Get
               return    _KdnArtikelJN
        End Get
        Set(value As Integer)
            _KdnArtikelJN = value
            NotifyPropertyChanged("KdnArtikelJN")
        End Set
    End Property

    Private _BaugruppenJN As Integer
    Public Property BaugruppenJN() As Integer
        Get
               return    _BaugruppenJN
        End Get
        Set(value As Integer)
            _BaugruppenJN = value
            NotifyPropertyChanged("BaugruppenJN")
        End Set
    End Property

    Private _SeriennummerJN As Integer
    Public Property SeriennummerJN() As Integer
        Get
               return    _SeriennummerJN
        End Get
        Set(value As Integer)
            _SeriennummerJN = value
            NotifyPropertyChanged("SeriennummerJN")
        End Set
    End Property

    Private _TeillierferungJN As Integer
    Public Property TeillierferungJN() As Integer
        Get
               return    _TeillierferungJN
        End Get
        Set(value As Integer)
            _TeillierferungJN = value
            NotifyPropertyChanged("TeillierferungJN")
        End Set
    End Property

    Private _VariantenJN As Integer
    Public Property VariantenJN() As Integer
        Get
               return    _VariantenJN
        End Get
        Set(value As Integer)
            _VariantenJN = value
            NotifyPropertyChanged("VariantenJN")
        End Set
    End Property

    Private _StaffelpreiseJN As Integer
    Public Property StaffelpreiseJN() As Integer
        Get
               return    _StaffelpreiseJN
        End Get
        Set(value As Integer)
            _StaffelpreiseJN = value
            NotifyPropertyChanged("StaffelpreiseJN")
        End Set
    End Property

    ''' <summary>
    ''' VariantenBez1 and VariantenBez2 are stored whatever VariantenJN holds. The class does not
    ''' clear them when that value is 0.
    ''' </summary>
    Private _VariantenBez1 As String
    Public Property VariantenBez1() As String
        Get
               return    _VariantenBez1
        End Get
        Set(value As String)
            _VariantenBez1 = value
            NotifyPropertyChanged("VariantenBez1")
        End Set
    End Property

    Private _VariantenBez2 As String
    Public Property VariantenBez2() As String
        Get
               return    _VariantenBez2
        End Get
        Set(value As String)
            _VariantenBez2 = value
            NotifyPropertyChanged("VariantenBez2")
        End Set
    End Property

    Private _MwStProArtikelJN As Integer
    Public Property MwStProArtikelJN() As Integer
        Get
               return    _MwStProArtikelJN
        End Get
        Set(value As Integer)
            _MwStProArtikelJN = value
            NotifyPropertyChanged("MwStProArtikelJN")
        End Set
    End Property

    ''' <summary>
    ''' The Case label in Getsettings is WEBSHOP, the upper-cased form. Because the requested field
    ''' list is upper-cased first, asking for WebShop, webshop or WEBShop all match this property.
    ''' </summary>
    Private _WEBShop As Integer
    Public Property WEBShop() As Integer
        Get
               return    _WEBShop
        End Get
        Set(value As Integer)
            _WEBShop = value
            NotifyPropertyChanged("WEBShop")
        End Set
    End Property

    ''' <summary>
    ''' Stored only: no amount in this class is rounded with it. Like the other Integer columns it
    ''' is written unquoted.
    ''' </summary>
    Private _NachKommaStellen As Integer
    Public Property NachKommaStellen() As Integer
        Get
               return    _NachKommaStellen
        End Get
        Set(value As Integer)
            _NachKommaStellen = value
            NotifyPropertyChanged("NachKommaStellen")
        End Set
    End Property

    Private _FreieKundennummerJN As Integer
    Public Property FreieKundennummerJN() As Integer
        Get
               return    _FreieKundennummerJN
        End Get
        Set(value As Integer)
            _FreieKundennummerJN = value
            NotifyPropertyChanged("FreieKundennummerJN")
        End Set
    End Property

    Private _AkontoJN As Integer
    Public Property AkontoJN() As Integer
        Get
               return    _AkontoJN
        End Get
        Set(value As Integer)
            _AkontoJN = value
            NotifyPropertyChanged("AkontoJN")
        End Set
    End Property

    ''' <summary>
    ''' Kept as text and written quoted, so a value that is not numeric reaches the database
    ''' unchanged apart from escaping.
    ''' </summary>
    Private _PortNummer As String
    Public Property PortNummer() As String
        Get
               return    _PortNummer
        End Get
        Set(value As String)
            _PortNummer = value
            NotifyPropertyChanged("PortNummer")
        End Set
    End Property

    ''' <summary>
    ''' Contains an umlaut in its column name, with the same requirement as RchngNurZählerJN; its
    ''' Case label is AUFTRAGLÖSCHEN.
    ''' </summary>
    Private _AuftragLöschen As Integer
    Public Property AuftragLöschen() As Integer
        Get
               return    _AuftragLöschen
        End Get
        Set(value As Integer)
            _AuftragLöschen = value
            NotifyPropertyChanged("AuftragLöschen")
        End Set
    End Property

    ''' <summary>
    ''' MaxUe is a Long. It is read with CType and written unquoted, like the Mahnung values.
    ''' </summary>
    Private _MaxUe As Long
    Public Property MaxUe() As Long
        Get
               return    _MaxUe
        End Get
        Set(value As Long)
            _MaxUe = value
            NotifyPropertyChanged("MaxUe")
        End Set
    End Property

    ''' <summary>
    ''' SeriennummerJN2 is a column of its own. Setting it does not touch SeriennummerJN, and the
    ''' reverse holds as well.
    ''' </summary>
    Private _SeriennummerJN2 As Integer
    Public Property SeriennummerJN2() As Integer
        Get
               return    _SeriennummerJN2
        End Get
        Set(value As Integer)
            _SeriennummerJN2 = value
            NotifyPropertyChanged("SeriennummerJN2")
        End Set
    End Property

    Private _WarengruppenRabatteJN As Integer
    Public Property WarengruppenRabatteJN() As Integer
        Get
               return    _WarengruppenRabatteJN
        End Get
        Set(value As Integer)
            _WarengruppenRabatteJN = value
            NotifyPropertyChanged("WarengruppenRabatteJN")
        End Set
    End Property

    Private _KHKJN As Integer
    Public Property KHKJN() As Integer
        Get
               return    _KHKJN
        End Get
        Set(value As Integer)
            _KHKJN = value
            NotifyPropertyChanged("KHKJN")
        End Set
    End Property

    Private _SammelrechnungenJN As Integer
    Public Property SammelrechnungenJN() As Integer
        Get
               return    _SammelrechnungenJN
        End Get
        Set(value As Integer)
            _SammelrechnungenJN = value
            NotifyPropertyChanged("SammelrechnungenJN")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other JN flags, this one is Long, both here and in the reader cast. Code that
    ''' copies it into an Integer needs an explicit conversion.
    ''' </summary>
    Private _ChargenJN As Long
    Public Property ChargenJN() As Long
        Get
               return    _ChargenJN
        End Get
        Set(value As Long)
            _ChargenJN = value
            NotifyPropertyChanged("ChargenJN")
        End Set
    End Property

    ''' <summary>
    ''' Set only from the constructor or from Getsettings through GetDateTime. An object from the
    ''' parameterless constructor, or from a row with NULL here, holds the Date default of 1 January
    ''' 0001.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
               return    _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Returns a new collection with one new settings object per row. sFelder is either "*" or a
    ''' comma-separated list of column names, optionally prefixed with "settings."; it must not be
    ''' Nothing, because ToUpper is called on it at once. WhereBediengung, when not empty, is placed
    ''' after WHERE exactly as written. The instance this is called on is neither read nor changed.
    ''' </summary>
    Public Function Getsettings(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of settings)
        Dim ausgabe As new ObjectModel.ObservableCollection(Of settings)
        altatecClient.Init(Nothing)
        Dim sSQL= String.Empty
                 ' Example: "settings.Nummer, MwSt" becomes "SETTINGS.NUMMER, MWST", then "NUMMER,
                 ' MWST", then the pieces "NUMMER" and " MWST"; the Trim in the loop removes the
                 ' leading space. Only this list is upper-cased: the SELECT keeps sFelder in its
                 ' original spelling, and MySQL matches column names without regard to case.
                 Dim sFelderList() As String = split(sFelder.ToUpper.Replace("SETTINGS.", ""), ",")
                  ' Builds the SELECT for "*" here and for a field list in the other branch. WHERE
                  ' is appended only when the condition is not empty. In VB string comparison
                  ' Nothing equals String.Empty, so a Nothing condition also produces a statement
                  ' without WHERE.
                  If sFelder = "*" Then
                If WhereBediengung = String.Empty
                    sSQL = "SELECT * FROM settings;"
                Else 
                    sSQL = String.Format("SELECT * FROM settings WHERE {0}; ",WhereBediengung)
                End If
             Else
                If WhereBediengung= String.Empty
                    sSQL= String.Format("SELECT {0} FROM settings;",sFelder)
                Else
                    sSQL= String.Format("SELECT {0} FROM settings WHERE {1}; " ,sFelder,WhereBediengung)
                End If
             End If
             ' The statement is built again from sFelder, and this is the text that actually runs.
             ' Putting "*" into {0} gives the same text as the first branch, for example "SELECT *
             ' FROM settings WHERE Nummer = 1; ", so both paths end with the same query.
             If WhereBediengung= String.Empty
                    sSQL= String.Format("SELECT {0} FROM settings;",sFelder)
                Else
                    sSQL= String.Format("SELECT {0} FROM settings WHERE {1}; " ,sFelder,WhereBediengung)
                End If
        ' The container supplies the reader used below. It is disposed at End Using whether the
        ' loop finishes or a conversion inside it throws.
        Using MyConnection As altatec.Database.DisposableContainer  = altatec.Database.MySql.GetContainer(sSQL,Datenbank)
            ' With no rows the loop is skipped and the still empty collection is returned, never
            ' Nothing.
            If MyConnection.Reader.HasRows Then
                Do While MyConnection.Reader.Read
                    ' Each row gets a fresh object from the parameterless constructor. Nummer
                    ' starts at -1, and every field the row does not supply keeps that value or
                    ' its type's default.
                    Dim daten as new settings
                     ' With "*", IsDBNull checks ordinals 0 to 52 while the values are read by
                     ' name. The checks therefore assume Nummer is the first column and TStamp the
                     ' 53rd. If the table's column order changed, a NULL check and the read next
                     ' to it would refer to different columns.
                     If sFelder="*" Then
                         If Not MyConnection.Reader.IsDBNull(0) Then
                             ' CType converts the boxed database value to Long. A value that
                             ' cannot be converted throws, which ends the whole call; the rows
                             ' collected so far are not returned.
                             Daten.Nummer = CType(MyConnection.reader("Nummer"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(1) Then
                             ' NULL is skipped before ToString runs, so a NULL column leaves the
                             ' property as Nothing rather than turning it into an empty string.
                             Daten.Anzahl_Lizenzen = MyConnection.reader("Anzahl_Lizenzen").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(2) Then
                             Daten.MwSt = MyConnection.reader("MwSt").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(3) Then
                             Daten.Waehrung = MyConnection.reader("Waehrung").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(4) Then
                             Daten.SpesenVonStd1 = MyConnection.reader("SpesenVonStd1").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(5) Then
                             Daten.SpesenVonStd2 = MyConnection.reader("SpesenVonStd2").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(6) Then
                             Daten.SpesenVonStd3 = MyConnection.reader("SpesenVonStd3").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(7) Then
                             Daten.SpesenBisStd1 = MyConnection.reader("SpesenBisStd1").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(8) Then
                             Daten.SpesenBisStd2 = MyConnection.reader("SpesenBisStd2").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(9) Then
                             Daten.SpesenBisStd3 = MyConnection.reader("SpesenBisStd3").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(10) Then
                             Daten.SpesenBetrag1 = MyConnection.reader("SpesenBetrag1").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(11) Then
                             Daten.SpesenBetrag2 = MyConnection.reader("SpesenBetrag2").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(12) Then
                             Daten.SpesenBetrag3 = MyConnection.reader("SpesenBetrag3").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(13) Then
                             Daten.Kilometergeld = MyConnection.reader("Kilometergeld").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(14) Then
                             Daten.Mahnung1 = CType(MyConnection.reader("Mahnung1"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(15) Then
                             Daten.Mahnung2 = CType(MyConnection.reader("Mahnung2"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(16) Then
                             Daten.Mahnung3 = CType(MyConnection.reader("Mahnung3"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(17) Then
                             Daten.Mahnung4 = CType(MyConnection.reader("Mahnung4"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(18) Then
                             Daten.AngebotZaehler = CType(MyConnection.reader("AngebotZaehler"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(19) Then
                             Daten.Rabatt1 = CType(MyConnection.reader("Rabatt1"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(20) Then
                             Daten.Rabatt2 = CType(MyConnection.reader("Rabatt2"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(21) Then
                             Daten.Rabatt3 = CType(MyConnection.reader("Rabatt3"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(22) Then
                             Daten.Rabatt4 = CType(MyConnection.reader("Rabatt4"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(23) Then
                             ' The JN columns are converted to Integer. If the provider returns a
                             ' wider type holding a value outside Integer's range, CType throws an
                             ' OverflowException.
                             Daten.ArtikelNrFreieingabeJN = CType(MyConnection.reader("ArtikelNrFreieingabeJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(24) Then
                             Daten.ArtikelNrFreieingabeFormat = MyConnection.reader("ArtikelNrFreieingabeFormat").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(25) Then
                             Daten.ArtikelNrFreieingabeLaenge = MyConnection.reader("ArtikelNrFreieingabeLaenge").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(26) Then
                             Daten.AuftragNrOhneKostenstelleJN = CType(MyConnection.reader("AuftragNrOhneKostenstelleJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(27) Then
                             Daten.RchngNurZählerJN = CType(MyConnection.reader("RchngNurZählerJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(28) Then
                             Daten.AuftragNachLiefersEdit = CType(MyConnection.reader("AuftragNachLiefersEdit"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(29) Then
                             Daten.ErsteWaehrung = MyConnection.reader("ErsteWaehrung").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(30) Then
                             Daten.LieferantenJN = CType(MyConnection.reader("LieferantenJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(31) Then
                             Daten.KdnArtikelJN = CType(MyConnection.reader("KdnArtikelJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(32) Then
                             Daten.BaugruppenJN = CType(MyConnection.reader("BaugruppenJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(33) Then
                             Daten.SeriennummerJN = CType(MyConnection.reader("SeriennummerJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(34) Then
                             Daten.TeillierferungJN = CType(MyConnection.reader("TeillierferungJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(35) Then
                             Daten.VariantenJN = CType(MyConnection.reader("VariantenJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(36) Then
                             Daten.StaffelpreiseJN = CType(MyConnection.reader("StaffelpreiseJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(37) Then
                             Daten.VariantenBez1 = MyConnection.reader("VariantenBez1").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(38) Then
                             Daten.VariantenBez2 = MyConnection.reader("VariantenBez2").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(39) Then
                             Daten.MwStProArtikelJN = CType(MyConnection.reader("MwStProArtikelJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(40) Then
                             Daten.WEBShop = CType(MyConnection.reader("WEBShop"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(41) Then
                             Daten.NachKommaStellen = CType(MyConnection.reader("NachKommaStellen"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(42) Then
                             Daten.FreieKundennummerJN = CType(MyConnection.reader("FreieKundennummerJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(43) Then
                             Daten.AkontoJN = CType(MyConnection.reader("AkontoJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(44) Then
                             Daten.PortNummer = MyConnection.reader("PortNummer").ToString
                         End If
                         If Not MyConnection.Reader.IsDBNull(45) Then
                             Daten.AuftragLöschen = CType(MyConnection.reader("AuftragLöschen"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(46) Then
                             Daten.MaxUe = CType(MyConnection.reader("MaxUe"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(47) Then
                             Daten.SeriennummerJN2 = CType(MyConnection.reader("SeriennummerJN2"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(48) Then
                             Daten.WarengruppenRabatteJN = CType(MyConnection.reader("WarengruppenRabatteJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(49) Then
                             Daten.KHKJN = CType(MyConnection.reader("KHKJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(50) Then
                             Daten.SammelrechnungenJN = CType(MyConnection.reader("SammelrechnungenJN"),Integer)
                         End If
                         If Not MyConnection.Reader.IsDBNull(51) Then
                             ' ChargenJN is the one flag converted to Long instead of Integer,
                             ' matching its property type.
                             Daten.ChargenJN = CType(MyConnection.reader("ChargenJN"),Long)
                         End If
                         If Not MyConnection.Reader.IsDBNull(52) Then
                             ' Read as DateTime directly instead of through CType, so the column
                             ' must hold a type the reader can return as a DateTime.
                             Daten.TStamp = MyConnection.Reader.GetDateTime("TStamp")
                         End If
                     Else
                         ' Only the listed columns are looked up. A name with no Case, such as an
                         ' alias or an expression, is skipped silently and the property keeps its
                         ' default. A column listed twice is read twice with the same result.
                         For Each sFeld As String in sFelderList
                             Select Case sFeld.Trim
                                 Case "NUMMER"
                                     ' GetOrdinal finds the position by name, so the field list
                                     ' may come in any order. A listed name that the query did not
                                     ' return makes GetOrdinal throw, which ends the call.
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Nummer")) Then
                                         Daten.Nummer = CType(MyConnection.reader("Nummer"),Long)
                                      End If
                                 Case "ANZAHL_LIZENZEN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Anzahl_Lizenzen")) Then
                                         Daten.Anzahl_Lizenzen = MyConnection.reader("Anzahl_Lizenzen").ToString
                                      End If
                                 Case "MWST"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("MwSt")) Then
                                         Daten.MwSt = MyConnection.reader("MwSt").ToString
                                      End If
                                 Case "WAEHRUNG"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Waehrung")) Then
                                         Daten.Waehrung = MyConnection.reader("Waehrung").ToString
                                      End If
                                 Case "SPESENVONSTD1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenVonStd1")) Then
                                         Daten.SpesenVonStd1 = MyConnection.reader("SpesenVonStd1").ToString
                                      End If
                                 Case "SPESENVONSTD2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenVonStd2")) Then
                                         Daten.SpesenVonStd2 = MyConnection.reader("SpesenVonStd2").ToString
                                      End If
                                 Case "SPESENVONSTD3"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenVonStd3")) Then
                                         Daten.SpesenVonStd3 = MyConnection.reader("SpesenVonStd3").ToString
                                      End If
                                 Case "SPESENBISSTD1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBisStd1")) Then
                                         Daten.SpesenBisStd1 = MyConnection.reader("SpesenBisStd1").ToString
                                      End If
                                 Case "SPESENBISSTD2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBisStd2")) Then
                                         Daten.SpesenBisStd2 = MyConnection.reader("SpesenBisStd2").ToString
                                      End If
                                 Case "SPESENBISSTD3"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBisStd3")) Then
                                         Daten.SpesenBisStd3 = MyConnection.reader("SpesenBisStd3").ToString
                                      End If
                                 Case "SPESENBETRAG1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBetrag1")) Then
                                         Daten.SpesenBetrag1 = MyConnection.reader("SpesenBetrag1").ToString
                                      End If
                                 Case "SPESENBETRAG2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBetrag2")) Then
                                         Daten.SpesenBetrag2 = MyConnection.reader("SpesenBetrag2").ToString
                                      End If
                                 Case "SPESENBETRAG3"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SpesenBetrag3")) Then
                                         Daten.SpesenBetrag3 = MyConnection.reader("SpesenBetrag3").ToString
                                      End If
                                 Case "KILOMETERGELD"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Kilometergeld")) Then
                                         Daten.Kilometergeld = MyConnection.reader("Kilometergeld").ToString
                                      End If
                                 Case "MAHNUNG1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Mahnung1")) Then
                                         Daten.Mahnung1 = CType(MyConnection.reader("Mahnung1"),Long)
                                      End If
                                 Case "MAHNUNG2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Mahnung2")) Then
                                         Daten.Mahnung2 = CType(MyConnection.reader("Mahnung2"),Long)
                                      End If
                                 Case "MAHNUNG3"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Mahnung3")) Then
                                         Daten.Mahnung3 = CType(MyConnection.reader("Mahnung3"),Long)
                                      End If
                                 Case "MAHNUNG4"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Mahnung4")) Then
                                         Daten.Mahnung4 = CType(MyConnection.reader("Mahnung4"),Long)
                                      End If
                                 Case "ANGEBOTZAEHLER"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("AngebotZaehler")) Then
                                         Daten.AngebotZaehler = CType(MyConnection.reader("AngebotZaehler"),Long)
                                      End If
                                 Case "RABATT1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Rabatt1")) Then
                                         Daten.Rabatt1 = CType(MyConnection.reader("Rabatt1"),Long)
                                      End If
                                 Case "RABATT2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Rabatt2")) Then
                                         Daten.Rabatt2 = CType(MyConnection.reader("Rabatt2"),Long)
                                      End If
                                 Case "RABATT3"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Rabatt3")) Then
                                         Daten.Rabatt3 = CType(MyConnection.reader("Rabatt3"),Long)
                                      End If
                                 Case "RABATT4"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("Rabatt4")) Then
                                         Daten.Rabatt4 = CType(MyConnection.reader("Rabatt4"),Long)
                                      End If
                                 Case "ARTIKELNRFREIEINGABEJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("ArtikelNrFreieingabeJN")) Then
                                         Daten.ArtikelNrFreieingabeJN = CType(MyConnection.reader("ArtikelNrFreieingabeJN"),Integer)
                                      End If
                                 Case "ARTIKELNRFREIEINGABEFORMAT"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("ArtikelNrFreieingabeFormat")) Then
                                         Daten.ArtikelNrFreieingabeFormat = MyConnection.reader("ArtikelNrFreieingabeFormat").ToString
                                      End If
                                 Case "ARTIKELNRFREIEINGABELAENGE"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("ArtikelNrFreieingabeLaenge")) Then
                                         Daten.ArtikelNrFreieingabeLaenge = MyConnection.reader("ArtikelNrFreieingabeLaenge").ToString
                                      End If
                                 Case "AUFTRAGNROHNEKOSTENSTELLEJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("AuftragNrOhneKostenstelleJN")) Then
                                         Daten.AuftragNrOhneKostenstelleJN = CType(MyConnection.reader("AuftragNrOhneKostenstelleJN"),Integer)
                                      End If
                                 ' The label is written with the upper-case umlaut because ToUpper
                                 ' converted the requested name the same way.
                                 Case "RCHNGNURZÄHLERJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("RchngNurZählerJN")) Then
                                         Daten.RchngNurZählerJN = CType(MyConnection.reader("RchngNurZählerJN"),Integer)
                                      End If
                                 Case "AUFTRAGNACHLIEFERSEDIT"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("AuftragNachLiefersEdit")) Then
                                         Daten.AuftragNachLiefersEdit = CType(MyConnection.reader("AuftragNachLiefersEdit"),Integer)
                                      End If
                                 Case "ERSTEWAEHRUNG"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("ErsteWaehrung")) Then
                                         Daten.ErsteWaehrung = MyConnection.reader("ErsteWaehrung").ToString
                                      End If
                                 Case "LIEFERANTENJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("LieferantenJN")) Then
                                         Daten.LieferantenJN = CType(MyConnection.reader("LieferantenJN"),Integer)
                                      End If
                                 Case "KDNARTIKELJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("KdnArtikelJN")) Then
                                         Daten.KdnArtikelJN = CType(MyConnection.reader("KdnArtikelJN"),Integer)
                                      End If
                                 Case "BAUGRUPPENJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("BaugruppenJN")) Then
                                         Daten.BaugruppenJN = CType(MyConnection.reader("BaugruppenJN"),Integer)
                                      End If
                                 Case "SERIENNUMMERJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SeriennummerJN")) Then
                                         Daten.SeriennummerJN = CType(MyConnection.reader("SeriennummerJN"),Integer)
                                      End If
                                 Case "TEILLIERFERUNGJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("TeillierferungJN")) Then
                                         Daten.TeillierferungJN = CType(MyConnection.reader("TeillierferungJN"),Integer)
                                      End If
                                 Case "VARIANTENJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("VariantenJN")) Then
                                         Daten.VariantenJN = CType(MyConnection.reader("VariantenJN"),Integer)
                                      End If
                                 Case "STAFFELPREISEJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("StaffelpreiseJN")) Then
                                         Daten.StaffelpreiseJN = CType(MyConnection.reader("StaffelpreiseJN"),Integer)
                                      End If
                                 Case "VARIANTENBEZ1"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("VariantenBez1")) Then
                                         Daten.VariantenBez1 = MyConnection.reader("VariantenBez1").ToString
                                      End If
                                 Case "VARIANTENBEZ2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("VariantenBez2")) Then
                                         Daten.VariantenBez2 = MyConnection.reader("VariantenBez2").ToString
                                      End If
                                 Case "MWSTPROARTIKELJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("MwStProArtikelJN")) Then
                                         Daten.MwStProArtikelJN = CType(MyConnection.reader("MwStProArtikelJN"),Integer)
                                      End If
                                 Case "WEBSHOP"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("WEBShop")) Then
                                         Daten.WEBShop = CType(MyConnection.reader("WEBShop"),Integer)
                                      End If
                                 Case "NACHKOMMASTELLEN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("NachKommaStellen")) Then
                                         Daten.NachKommaStellen = CType(MyConnection.reader("NachKommaStellen"),Integer)
                                      End If
                                 Case "FREIEKUNDENNUMMERJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("FreieKundennummerJN")) Then
                                         Daten.FreieKundennummerJN = CType(MyConnection.reader("FreieKundennummerJN"),Integer)
                                      End If
                                 Case "AKONTOJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("AkontoJN")) Then
                                         Daten.AkontoJN = CType(MyConnection.reader("AkontoJN"),Integer)
                                      End If
                                 Case "PORTNUMMER"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("PortNummer")) Then
                                         Daten.PortNummer = MyConnection.reader("PortNummer").ToString
                                      End If
                                 Case "AUFTRAGLÖSCHEN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("AuftragLöschen")) Then
                                         Daten.AuftragLöschen = CType(MyConnection.reader("AuftragLöschen"),Integer)
                                      End If
                                 Case "MAXUE"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("MaxUe")) Then
                                         Daten.MaxUe = CType(MyConnection.reader("MaxUe"),Long)
                                      End If
                                 Case "SERIENNUMMERJN2"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SeriennummerJN2")) Then
                                         Daten.SeriennummerJN2 = CType(MyConnection.reader("SeriennummerJN2"),Integer)
                                      End If
                                 Case "WARENGRUPPENRABATTEJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("WarengruppenRabatteJN")) Then
                                         Daten.WarengruppenRabatteJN = CType(MyConnection.reader("WarengruppenRabatteJN"),Integer)
                                      End If
                                 Case "KHKJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("KHKJN")) Then
                                         Daten.KHKJN = CType(MyConnection.reader("KHKJN"),Integer)
                                      End If
                                 Case "SAMMELRECHNUNGENJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("SammelrechnungenJN")) Then
                                         Daten.SammelrechnungenJN = CType(MyConnection.reader("SammelrechnungenJN"),Integer)
                                      End If
                                 Case "CHARGENJN"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("ChargenJN")) Then
                                         Daten.ChargenJN = CType(MyConnection.reader("ChargenJN"),Long)
                                      End If
                                 ' TStamp is read here only when listed; without it the property
                                 ' keeps the Date default.
                                 Case "TSTAMP"
                                     If Not MyConnection.Reader.IsDBNull(MyConnection.Reader.GetOrdinal("TStamp")) Then
                                         Daten.TStamp = MyConnection.Reader.GetDateTime("TStamp")
                                      End If
                             End Select
                         Next
                     End If
                    ' Each row object records the Database it was loaded from through the
                    ' inherited Database member. Daten and Ausgabe are the same variables as daten
                    ' and ausgabe, because VB names are not case-sensitive.
                    Daten.Database = Datenbank
                    ' Rows are appended in the order the reader returns them.
                    Ausgabe.Add(Daten)
                Loop
            End If
        End Using
        ' The collection is handed back after the container has been disposed. Its objects hold
        ' only values copied out of the reader.
        Return ausgabe
    End Function

    ''' <summary>
    ''' Prepares a string property for the single quotes that Update writes around it. Nothing
    ''' becomes an empty string, so a property that was never set is stored as '' rather than NULL.
    ''' Any other value goes through MySqlHelper.EscapeString. For example, it's is returned as
    ''' it\'s, and the statement then contains 'it\'s'.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

    ''' <summary>
    ''' Writes every property except TStamp to the settings row identified by Nummer and returns the
    ''' statement's result converted to Boolean. The INSERT is built only when existsRecord returns
    ''' False and AnlegenWennNeu is True; every other combination builds the UPDATE keyed on Nummer.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The check uses the current Nummer, so an unsaved object asks about Nummer -1 before any
        ' new key is drawn.
        Dim bNeu = altatec.Database.MySql.existsRecord("settings","Nummer",Me.Nummer,Datenbank) 
        Dim sSQL As String = String.empty
        IF bNeu = false AND AnlegenWennNeu
            ' A new key is drawn only for the -1 default. A caller-chosen Nummer that fails the
            ' check is inserted as given.
            If Nummer = -1
                ' If() returns Datenbank, or a new Database when Datenbank is Nothing, and
                ' ZählerID on it supplies the key for the settings table. Assigning through the
                ' property raises PropertyChanged for Nummer before the statement runs.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("settings")
            End If
            ' Columns and values appear in the same order, 52 of each; TStamp is not among them.
            ' Strings go through SqlText inside quotes, and numbers are concatenated bare.
            ' Example: Nummer 7, MwSt "20" and Mahnung1 14 give "VALUES (7, ..., '20', ..., 14,
            ' ...". Adding a column means extending both lists at the same position.
            sSQL = "INSERT INTO settings(Nummer, Anzahl_Lizenzen, MwSt, Waehrung, SpesenVonStd1, SpesenVonStd2, SpesenVonStd3, SpesenBisStd1, SpesenBisStd2, SpesenBisStd3, SpesenBetrag1, SpesenBetrag2, SpesenBetrag3, Kilometergeld, Mahnung1, Mahnung2, Mahnung3, Mahnung4, AngebotZaehler, Rabatt1, Rabatt2, Rabatt3, Rabatt4, ArtikelNrFreieingabeJN, ArtikelNrFreieingabeFormat, ArtikelNrFreieingabeLaenge, AuftragNrOhneKostenstelleJN, RchngNurZählerJN, AuftragNachLiefersEdit, ErsteWaehrung, LieferantenJN, KdnArtikelJN, BaugruppenJN, SeriennummerJN, TeillierferungJN, VariantenJN, StaffelpreiseJN, VariantenBez1, VariantenBez2, MwStProArtikelJN, WEBShop, NachKommaStellen, FreieKundennummerJN, AkontoJN, PortNummer, AuftragLöschen, MaxUe, SeriennummerJN2, WarengruppenRabatteJN, KHKJN, SammelrechnungenJN, ChargenJN) VALUES (" & Nummer & ", '" & SqlText(Anzahl_Lizenzen) & "', '" & SqlText(MwSt) & "', '" & SqlText(Waehrung) & "', '" & SqlText(SpesenVonStd1) & "', '" & SqlText(SpesenVonStd2) & "', '" & SqlText(SpesenVonStd3) & "', '" & SqlText(SpesenBisStd1) & "', '" & SqlText(SpesenBisStd2) & "', '" & SqlText(SpesenBisStd3) & "', '" & SqlText(SpesenBetrag1) & "', '" & SqlText(SpesenBetrag2) & "', '" & SqlText(SpesenBetrag3) & "', '" & SqlText(Kilometergeld) & "', " & Mahnung1 & ", " & Mahnung2 & ", " & Mahnung3 & ", " & Mahnung4 & ", " & AngebotZaehler & ", " & Rabatt1 & ", " & Rabatt2 & ", " & Rabatt3 & ", " & Rabatt4 & ", " & ArtikelNrFreieingabeJN & ", '" & SqlText(ArtikelNrFreieingabeFormat) & "', '" & SqlText(ArtikelNrFreieingabeLaenge) & "', " & AuftragNrOhneKostenstelleJN & ", " & RchngNurZählerJN & ", " & AuftragNachLiefersEdit & ", '" & SqlText(ErsteWaehrung) & "', " & LieferantenJN & ", " & KdnArtikelJN & ", " & BaugruppenJN & ", " & SeriennummerJN & ", " & TeillierferungJN & ", " & VariantenJN & ", " & StaffelpreiseJN & ", '" & SqlText(VariantenBez1) & "', '" & SqlText(VariantenBez2) & "', " & MwStProArtikelJN & ", " & WEBShop & ", " & NachKommaStellen & ", " & FreieKundennummerJN & ", " & AkontoJN & ", '" & SqlText(PortNummer) & "', " & AuftragLöschen & ", " & MaxUe & ", " & SeriennummerJN2 & ", " & WarengruppenRabatteJN & ", " & KHKJN & ", " & SammelrechnungenJN & ", " & ChargenJN & ");"

        Else 
            ' Sets all 52 columns, including Nummer, which is assigned the same value its WHERE
            ' clause matches, so this statement never moves a row to a different key. Strings are
            ' escaped and quoted as in the INSERT, and TStamp is left out here too.
            sSQL = "UPDATE settings SET Nummer = " & Nummer & ", Anzahl_Lizenzen = '" & SqlText(Anzahl_Lizenzen) & "', MwSt = '" & SqlText(MwSt) & "', Waehrung = '" & SqlText(Waehrung) & "', SpesenVonStd1 = '" & SqlText(SpesenVonStd1) & "', SpesenVonStd2 = '" & SqlText(SpesenVonStd2) & "', SpesenVonStd3 = '" & SqlText(SpesenVonStd3) & "', SpesenBisStd1 = '" & SqlText(SpesenBisStd1) & "', SpesenBisStd2 = '" & SqlText(SpesenBisStd2) & "', SpesenBisStd3 = '" & SqlText(SpesenBisStd3) & "', SpesenBetrag1 = '" & SqlText(SpesenBetrag1) & "', SpesenBetrag2 = '" & SqlText(SpesenBetrag2) & "', SpesenBetrag3 = '" & SqlText(SpesenBetrag3) & "', Kilometergeld = '" & SqlText(Kilometergeld) & "', Mahnung1 = " & Mahnung1 & ", Mahnung2 = " & Mahnung2 & ", Mahnung3 = " & Mahnung3 & ", Mahnung4 = " & Mahnung4 & ", AngebotZaehler = " & AngebotZaehler & ", Rabatt1 = " & Rabatt1 & ", Rabatt2 = " & Rabatt2 & ", Rabatt3 = " & Rabatt3 & ", Rabatt4 = " & Rabatt4 & ", ArtikelNrFreieingabeJN = " & ArtikelNrFreieingabeJN & ", ArtikelNrFreieingabeFormat = '" & SqlText(ArtikelNrFreieingabeFormat) & "', ArtikelNrFreieingabeLaenge = '" & SqlText(ArtikelNrFreieingabeLaenge) & "', AuftragNrOhneKostenstelleJN = " & AuftragNrOhneKostenstelleJN & ", RchngNurZählerJN = " & RchngNurZählerJN & ", AuftragNachLiefersEdit = " & AuftragNachLiefersEdit & ", ErsteWaehrung = '" & SqlText(ErsteWaehrung) & "', LieferantenJN = " & LieferantenJN & ", KdnArtikelJN = " & KdnArtikelJN & ", BaugruppenJN = " & BaugruppenJN & ", SeriennummerJN = " & SeriennummerJN & ", TeillierferungJN = " & TeillierferungJN & ", VariantenJN = " & VariantenJN & ", StaffelpreiseJN = " & StaffelpreiseJN & ", VariantenBez1 = '" & SqlText(VariantenBez1) & "', VariantenBez2 = '" & SqlText(VariantenBez2) & "', MwStProArtikelJN = " & MwStProArtikelJN & ", WEBShop = " & WEBShop & ", NachKommaStellen = " & NachKommaStellen & ", FreieKundennummerJN = " & FreieKundennummerJN & ", AkontoJN = " & AkontoJN & ", PortNummer = '" & SqlText(PortNummer) & "', AuftragLöschen = " & AuftragLöschen & ", MaxUe = " & MaxUe & ", SeriennummerJN2 = " & SeriennummerJN2 & ", WarengruppenRabatteJN = " & WarengruppenRabatteJN & ", KHKJN = " & KHKJN & ", SammelrechnungenJN = " & SammelrechnungenJN & ", ChargenJN = " & ChargenJN & " WHERE Nummer = " & Nummer & ";"

        End IF
        ' Convert.ToBoolean maps a numeric result of 0 to False and any other number to True. If
        ' ExecuteNonQuery returns an affected-row count, a statement that matched no row gives
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL,Datenbank))
    End Function

    ''' <summary>
    ''' Deletes the row whose Nummer equals this object's Nummer and converts the result to Boolean,
    ''' as Update does. The object keeps all its values, Nummer included, so a later Update runs the
    ''' existence check again for the same key.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is a Long concatenated without quotes. An unsaved object targets Nummer -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM settings WHERE Nummer = " & Nummer,Datenbank))
    End Function
End Class
