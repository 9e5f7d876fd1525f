Option Explicit On
Imports altatec.Database

Public Class artikelzusatzrf
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Key that Update and Delete match on. The value -1 means no number has been assigned yet, and
    ''' Update replaces it with a counter value before inserting. A loaded row whose Nummer column
    ''' is NULL keeps -1, because the loader skips the assignment for NULL columns.
    ''' </summary>
    Private _Nummer As Int64 = -1
    ''' <summary>
    ''' Only loading fills this value. Neither the INSERT nor the UPDATE built in Update names this
    ''' column, so a TStamp changed in memory never reaches the stored row.
    ''' </summary>
    Private _TStamp As DateTime
    ''' <summary>
    ''' Staffel1 to Staffel5 are Int64 values. Update renders them with CStr and places them
    ''' unquoted in the SQL, e.g. 25 becomes the literal 25.
    ''' </summary>
    Private _Staffel1 As Int64
    Private _Staffel2 As Int64
    Private _Staffel3 As Int64
    Private _Staffel4 As Int64
    Private _Staffel5 As Int64
    ''' <summary>
    ''' PreisStaffel1 to PreisStaffel5 are Doubles. Update renders them through SqlZahl, unquoted,
    ''' unlike the Int64 fields next to them, which go through CStr.
    ''' </summary>
    Private _PreisStaffel1 As Double
    Private _PreisStaffel2 As Double
    Private _PreisStaffel3 As Double
    Private _PreisStaffel4 As Double
    Private _PreisStaffel5 As Double
    ''' <summary>
    ''' DateTime fields keep DateTime.MinValue until they are set or loaded. Update always writes
    ''' them through SqlDatum inside single quotes, so an unset date is written too, not skipped.
    ''' </summary>
    Private _PreisStaffel_Gueltig_seit As DateTime
    ''' <summary>
    ''' The class keeps no ordering between this value and SonderGueltig_bis. Each of the two
    ''' columns is read and written on its own.
    ''' </summary>
    Private _SonderGueltig_von As DateTime
    Private _SonderGueltig_bis As DateTime
    ''' <summary>
    ''' StaffelSonder1 to StaffelSonder5 mirror Staffel1 to Staffel5. They are Int64, loaded with
    ''' CLng and written with CStr.
    ''' </summary>
    Private _StaffelSonder1 As Int64
    Private _StaffelSonder2 As Int64
    Private _StaffelSonder3 As Int64
    Private _StaffelSonder4 As Int64
    Private _StaffelSonder5 As Int64
    ''' <summary>
    ''' PreisSonder1 to PreisSonder5 mirror PreisStaffel1 to PreisStaffel5. They are Doubles, loaded
    ''' with CDbl and written through SqlZahl.
    ''' </summary>
    Private _PreisSonder1 As Double
    Private _PreisSonder2 As Double
    Private _PreisSonder3 As Double
    Private _PreisSonder4 As Double
    Private _PreisSonder5 As Double
    ''' <summary>
    ''' BonusSonder1 to BonusSonder5 and BonusSonderWert are Int64. They follow the same
    ''' CLng-on-load and CStr-on-save path as the Staffel fields.
    ''' </summary>
    Private _BonusSonder1 As Int64
    Private _BonusSonder2 As Int64
    Private _BonusSonder3 As Int64
    Private _BonusSonder4 As Int64
    Private _BonusSonder5 As Int64
    Private _BonusSonderWert As Int64
    ''' <summary>
    ''' String fields start as Nothing. SqlText turns Nothing into empty text, so a string that was
    ''' never set is stored as '' and not as NULL.
    ''' </summary>
    Private _MatchCode_ArtikelAlt As String
    Private _LiefBestNr As String
    Private _KZEmailAktion As String
    ''' <summary>
    ''' Int32 flags and codes. Loading converts them with CInt, which throws OverflowException if
    ''' the stored value lies outside the Int32 range, and this aborts the whole load.
    ''' </summary>
    Private _VertriebsUnterdrueckung As Integer
    Private _Bestandsführung As Integer
    Private _Bestellbar As Integer
    ''' <summary>
    ''' Held as a String, not a number. Update therefore quotes it and escapes it through SqlText,
    ''' like every other String field.
    ''' </summary>
    Private _NR_OberArtikel As String
    Private _NR_PreisvergleichsArtikel As String
    ''' <summary>
    ''' This Double and the ones that follow go through CDbl on load and through SqlZahl on save,
    ''' with no quotes around them.
    ''' </summary>
    Private _Noralpreis As Double
    Private _Mindestbestellmenge As Double
    Private _Zusatzkosten As Double
    Private _Aufschlag As Double
    Private _Z_Bestand As Double
    Private _Z_EK_Letzter As Double
    Private _Z_ZusatzKosten As Double
    Private _Z_Aufschlag As Double
    ''' <summary>
    ''' An ordinary column here: Update and Delete key only on Nummer. ID is written exactly as
    ''' given, which is 0 unless set or loaded.
    ''' </summary>
    Private _ID As Int64
    Private _Ohnegeraetezwang As Integer
    Private _Exportieren As Integer
    Private _EigenerArtikel As Integer
    ''' <summary>
    ''' Written in quotes through SqlDatum like the other dates, and left at DateTime.MinValue when
    ''' the column is NULL on load.
    ''' </summary>
    Private _dat_Z_Ek_Letzter As DateTime
    Private _ArtikelCode As String
    Private _Hinweis_Lokal As String

    ''' <summary>
    ''' Paramterloser Konstruktor;
    ''' </summary>
    Public Sub New()
    ' The loader uses this constructor for every row it reads. All fields keep their declared
    ' defaults, so Nummer starts at -1, numbers at 0, strings at Nothing and dates at
    ' DateTime.MinValue.
    MyBase.New()
    End Sub

    ''' <summary>
    ''' Konstruktor mit allen Daten;
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal tstamp As DateTime, ByVal staffel1 As Int64, ByVal staffel2 As Int64, ByVal staffel3 As Int64, ByVal staffel4 As Int64, ByVal staffel5 As Int64, ByVal preisstaffel1 As Double, ByVal preisstaffel2 As Double, ByVal preisstaffel3 As Double, ByVal preisstaffel4 As Double, ByVal preisstaffel5 As Double, ByVal preisstaffel_gueltig_seit As DateTime, ByVal sondergueltig_von As DateTime, ByVal sondergueltig_bis As DateTime, ByVal staffelsonder1 As Int64, ByVal staffelsonder2 As Int64, ByVal staffelsonder3 As Int64, ByVal staffelsonder4 As Int64, ByVal staffelsonder5 As Int64, ByVal preissonder1 As Double, ByVal preissonder2 As Double, ByVal preissonder3 As Double, ByVal preissonder4 As Double, ByVal preissonder5 As Double, ByVal bonussonder1 As Int64, ByVal bonussonder2 As Int64, ByVal bonussonder3 As Int64, ByVal bonussonder4 As Int64, ByVal bonussonder5 As Int64, ByVal bonussonderwert As Int64, ByVal matchcode_artikelalt As String, ByVal liefbestnr As String, ByVal kzemailaktion As String, ByVal vertriebsunterdrueckung As Integer, ByVal bestandsführung As Integer, ByVal bestellbar As Integer, ByVal nr_oberartikel As String, ByVal nr_preisvergleichsartikel As String, ByVal noralpreis As Double, ByVal mindestbestellmenge As Double, ByVal zusatzkosten As Double, ByVal aufschlag As Double, ByVal z_bestand As Double, ByVal z_ek_letzter As Double, ByVal z_zusatzkosten As Double, ByVal z_aufschlag As Double, ByVal id As Int64, ByVal ohnegeraetezwang As Integer, ByVal exportieren As Integer, ByVal eigenerartikel As Integer, ByVal dat_z_ek_letzter As DateTime, ByVal artikelcode As String, ByVal hinweis_lokal As String)
    ' Assigns the backing fields directly instead of going through the property setters, so no
    ' property-change notification is raised during construction. Many parameters in a row share a
    ' type, so swapped arguments compile silently; the parameter order must follow the field
    ' order.
    MyBase.New()
            ' Passing -1 keeps the entity in the "no number yet" state, and the next Update with
            ' AnlegenWennNeu = True then draws a fresh counter value.
            _Nummer = nummer
            ' Setting the timestamp here only affects the object. Update does not send TStamp to
            ' the database.
            _TStamp = tstamp
            _Staffel1 = staffel1
            _Staffel2 = staffel2
            _Staffel3 = staffel3
            _Staffel4 = staffel4
            _Staffel5 = staffel5
            _PreisStaffel1 = preisstaffel1
            _PreisStaffel2 = preisstaffel2
            _PreisStaffel3 = preisstaffel3
            _PreisStaffel4 = preisstaffel4
            _PreisStaffel5 = preisstaffel5
            _PreisStaffel_Gueltig_seit = preisstaffel_gueltig_seit
            _SonderGueltig_von = sondergueltig_von
            _SonderGueltig_bis = sondergueltig_bis
            _StaffelSonder1 = staffelsonder1
            _StaffelSonder2 = staffelsonder2
            _StaffelSonder3 = staffelsonder3
            _StaffelSonder4 = staffelsonder4
            _StaffelSonder5 = staffelsonder5
            _PreisSonder1 = preissonder1
            _PreisSonder2 = preissonder2
            _PreisSonder3 = preissonder3
            _PreisSonder4 = preissonder4
            _PreisSonder5 = preissonder5
            _BonusSonder1 = bonussonder1
            _BonusSonder2 = bonussonder2
            _BonusSonder3 = bonussonder3
            _BonusSonder4 = bonussonder4
            _BonusSonder5 = bonussonder5
            _BonusSonderWert = bonussonderwert
            _MatchCode_ArtikelAlt = matchcode_artikelalt
            _LiefBestNr = liefbestnr
            _KZEmailAktion = kzemailaktion
            _VertriebsUnterdrueckung = vertriebsunterdrueckung
            _Bestandsführung = bestandsführung
            _Bestellbar = bestellbar
            _NR_OberArtikel = nr_oberartikel
            _NR_PreisvergleichsArtikel = nr_preisvergleichsartikel
            _Noralpreis = noralpreis
            _Mindestbestellmenge = mindestbestellmenge
            _Zusatzkosten = zusatzkosten
            _Aufschlag = aufschlag
            _Z_Bestand = z_bestand
            _Z_EK_Letzter = z_ek_letzter
            _Z_ZusatzKosten = z_zusatzkosten
            _Z_Aufschlag = z_aufschlag
            ' The ID given here is stored as is. Nothing in this class derives it from Nummer or
            ' checks that it is unique.
            _ID = id
            _Ohnegeraetezwang = ohnegeraetezwang
            _Exportieren = exportieren
            _EigenerArtikel = eigenerartikel
            _dat_Z_Ek_Letzter = dat_z_ek_letzter
            _ArtikelCode = artikelcode
            _Hinweis_Lokal = hinweis_lokal
    End Sub

    ''' <summary>
    ''' Nummer;
    ''' </summary>
    Public Property Nummer() As Int64
      Get
          ' Read by existsRecord, by the WHERE clause of the UPDATE and by the DELETE, so the
          ' value present at call time decides which row those statements target.
          Return _Nummer
      End Get
      Set (ByVal value As Int64)
        ' Update also assigns through this setter when it draws a counter value, so bound views
        ' see the new number as soon as the insert is prepared.
        _Nummer = value
        ' The field is stored before the notification goes out, so a handler that reads Nummer in
        ' response sees the new value. The literal name must match the property name exactly, or
        ' bindings miss the change.
        NotifyPropertyChanged("Nummer")
      End Set
    End Property
    ''' <summary>
    ''' TStamp;
    ''' </summary>
    Public Property TStamp() As DateTime
      Get
          ' The value comes from the last load or from an explicit assignment. It may be out of
          ' date with respect to the database after an Update, because Update does not refresh it.
          Return _TStamp
      End Get
      Set (ByVal value As DateTime)
        _TStamp = value
        NotifyPropertyChanged("TStamp")
      End Set
    End Property
    ''' <summary>
    ''' Staffel1;
    ''' </summary>
    Public Property Staffel1() As Int64
      Get
          Return _Staffel1
      End Get
      Set (ByVal value As Int64)
        ' Like every setter in this class, it assigns unconditionally and notifies even when the
        ' new value equals the old one.
        _Staffel1 = value
        NotifyPropertyChanged("Staffel1")
      End Set
    End Property
    ''' <summary>
    ''' Staffel2;
    ''' </summary>
    Public Property Staffel2() As Int64
      Get
          Return _Staffel2
      End Get
      Set (ByVal value As Int64)
        _Staffel2 = value
        NotifyPropertyChanged("Staffel2")
      End Set
    End Property
    ''' <summary>
    ''' Staffel3;
    ''' </summary>
    Public Property Staffel3() As Int64
      Get
          Return _Staffel3
      End Get
      Set (ByVal value As Int64)
        _Staffel3 = value
        NotifyPropertyChanged("Staffel3")
      End Set
    End Property
    ''' <summary>
    ''' Staffel4;
    ''' </summary>
    Public Property Staffel4() As Int64
      Get
          Return _Staffel4
      End Get
      Set (ByVal value As Int64)
        _Staffel4 = value
        NotifyPropertyChanged("Staffel4")
      End Set
    End Property
    ''' <summary>
    ''' Staffel5;
    ''' </summary>
    Public Property Staffel5() As Int64
      Get
          Return _Staffel5
      End Get
      Set (ByVal value As Int64)
        _Staffel5 = value
        NotifyPropertyChanged("Staffel5")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel1;
    ''' </summary>
    Public Property PreisStaffel1() As Double
      Get
          Return _PreisStaffel1
      End Get
      Set (ByVal value As Double)
        ' No rounding happens here. The Double is kept as given until SqlZahl formats it for the
        ' SQL text.
        _PreisStaffel1 = value
        NotifyPropertyChanged("PreisStaffel1")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel2;
    ''' </summary>
    Public Property PreisStaffel2() As Double
      Get
          Return _PreisStaffel2
      End Get
      Set (ByVal value As Double)
        _PreisStaffel2 = value
        NotifyPropertyChanged("PreisStaffel2")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel3;
    ''' </summary>
    Public Property PreisStaffel3() As Double
      Get
          Return _PreisStaffel3
      End Get
      Set (ByVal value As Double)
        _PreisStaffel3 = value
        NotifyPropertyChanged("PreisStaffel3")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel4;
    ''' </summary>
    Public Property PreisStaffel4() As Double
      Get
          Return _PreisStaffel4
      End Get
      Set (ByVal value As Double)
        _PreisStaffel4 = value
        NotifyPropertyChanged("PreisStaffel4")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel5;
    ''' </summary>
    Public Property PreisStaffel5() As Double
      Get
          Return _PreisStaffel5
      End Get
      Set (ByVal value As Double)
        _PreisStaffel5 = value
        NotifyPropertyChanged("PreisStaffel5")
      End Set
    End Property
    ''' <summary>
    ''' PreisStaffel_Gueltig_seit;
    ''' </summary>
    Public Property PreisStaffel_Gueltig_seit() As DateTime
      Get
          Return _PreisStaffel_Gueltig_seit
      End Get
      Set (ByVal value As DateTime)
        ' No validation on the date. Any DateTime, including MinValue, is kept and later written
        ' through SqlDatum.
        _PreisStaffel_Gueltig_seit = value
        NotifyPropertyChanged("PreisStaffel_Gueltig_seit")
      End Set
    End Property
    ''' <summary>
    ''' SonderGueltig_von;
    ''' </summary>
    Public Property SonderGueltig_von() As DateTime
      Get
          Return _SonderGueltig_von
      End Get
      Set (ByVal value As DateTime)
        ' Setting SonderGueltig_von does not touch SonderGueltig_bis, and the reverse holds too.
        ' Each setter raises only its own notification.
        _SonderGueltig_von = value
        NotifyPropertyChanged("SonderGueltig_von")
      End Set
    End Property
    ''' <summary>
    ''' SonderGueltig_bis;
    ''' </summary>
    Public Property SonderGueltig_bis() As DateTime
      Get
          Return _SonderGueltig_bis
      End Get
      Set (ByVal value As DateTime)
        _SonderGueltig_bis = value
        NotifyPropertyChanged("SonderGueltig_bis")
      End Set
    End Property
    ''' <summary>
    ''' StaffelSonder1;
    ''' </summary>
    Public Property StaffelSonder1() As Int64
      Get
          Return _StaffelSonder1
      End Get
      Set (ByVal value As Int64)
        ' Kept as an Int64 without range checks. Any value, including negatives, is written
        ' unchanged by CStr.
        _StaffelSonder1 = value
        NotifyPropertyChanged("StaffelSonder1")
      End Set
    End Property
    ''' <summary>
    ''' StaffelSonder2;
    ''' </summary>
    Public Property StaffelSonder2() As Int64
      Get
          Return _StaffelSonder2
      End Get
      Set (ByVal value As Int64)
        _StaffelSonder2 = value
        NotifyPropertyChanged("StaffelSonder2")
      End Set
    End Property
    ''' <summary>
    ''' StaffelSonder3;
    ''' </summary>
    Public Property StaffelSonder3() As Int64
      Get
          Return _StaffelSonder3
      End Get
      Set (ByVal value As Int64)
        _StaffelSonder3 = value
        NotifyPropertyChanged("StaffelSonder3")
      End Set
    End Property
    ''' <summary>
    ''' StaffelSonder4;
    ''' </summary>
    Public Property StaffelSonder4() As Int64
      Get
          Return _StaffelSonder4
      End Get
      Set (ByVal value As Int64)
        _StaffelSonder4 = value
        NotifyPropertyChanged("StaffelSonder4")
      End Set
    End Property
    ''' <summary>
    ''' StaffelSonder5;
    ''' </summary>
    Public Property StaffelSonder5() As Int64
      Get
          Return _StaffelSonder5
      End Get
      Set (ByVal value As Int64)
        _StaffelSonder5 = value
        NotifyPropertyChanged("StaffelSonder5")
      End Set
    End Property
    ''' <summary>
    ''' PreisSonder1;
    ''' </summary>
    Public Property PreisSonder1() As Double
      Get
          Return _PreisSonder1
      End Get
      Set (ByVal value As Double)
        ' Stored as given. This value and its four siblings are independent, and no ordering among
        ' the five special prices is enforced.
        _PreisSonder1 = value
        NotifyPropertyChanged("PreisSonder1")
      End Set
    End Property
    ''' <summary>
    ''' PreisSonder2;
    ''' </summary>
    Public Property PreisSonder2() As Double
      Get
          Return _PreisSonder2
      End Get
      Set (ByVal value As Double)
        _PreisSonder2 = value
        NotifyPropertyChanged("PreisSonder2")
      End Set
    End Property
    ''' <summary>
    ''' PreisSonder3;
    ''' </summary>
    Public Property PreisSonder3() As Double
      Get
          Return _PreisSonder3
      End Get
      Set (ByVal value As Double)
        _PreisSonder3 = value
        NotifyPropertyChanged("PreisSonder3")
      End Set
    End Property
    ''' <summary>
    ''' PreisSonder4;
    ''' </summary>
    Public Property PreisSonder4() As Double
      Get
          Return _PreisSonder4
      End Get
      Set (ByVal value As Double)
        _PreisSonder4 = value
        NotifyPropertyChanged("PreisSonder4")
      End Set
    End Property
    ''' <summary>
    ''' PreisSonder5;
    ''' </summary>
    Public Property PreisSonder5() As Double
      Get
          Return _PreisSonder5
      End Get
      Set (ByVal value As Double)
        _PreisSonder5 = value
        NotifyPropertyChanged("PreisSonder5")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonder1;
    ''' </summary>
    Public Property BonusSonder1() As Int64
      Get
          Return _BonusSonder1
      End Get
      Set (ByVal value As Int64)
        ' No link to BonusSonderWert is computed here. Each bonus value is a separate column
        ' written as an integer literal.
        _BonusSonder1 = value
        NotifyPropertyChanged("BonusSonder1")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonder2;
    ''' </summary>
    Public Property BonusSonder2() As Int64
      Get
          Return _BonusSonder2
      End Get
      Set (ByVal value As Int64)
        _BonusSonder2 = value
        NotifyPropertyChanged("BonusSonder2")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonder3;
    ''' </summary>
    Public Property BonusSonder3() As Int64
      Get
          Return _BonusSonder3
      End Get
      Set (ByVal value As Int64)
        _BonusSonder3 = value
        NotifyPropertyChanged("BonusSonder3")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonder4;
    ''' </summary>
    Public Property BonusSonder4() As Int64
      Get
          Return _BonusSonder4
      End Get
      Set (ByVal value As Int64)
        _BonusSonder4 = value
        NotifyPropertyChanged("BonusSonder4")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonder5;
    ''' </summary>
    Public Property BonusSonder5() As Int64
      Get
          Return _BonusSonder5
      End Get
      Set (ByVal value As Int64)
        _BonusSonder5 = value
        NotifyPropertyChanged("BonusSonder5")
      End Set
    End Property
    ''' <summary>
    ''' BonusSonderWert;
    ''' </summary>
    Public Property BonusSonderWert() As Int64
      Get
          Return _BonusSonderWert
      End Get
      Set (ByVal value As Int64)
        _BonusSonderWert = value
        NotifyPropertyChanged("BonusSonderWert")
      End Set
    End Property
    ''' <summary>
    ''' MatchCode_ArtikelAlt;
    ''' </summary>
    Public Property MatchCode_ArtikelAlt() As String
      Get
          Return _MatchCode_ArtikelAlt
      End Get
      Set (ByVal value As String)
        ' Nothing is accepted here. It becomes empty text only when Update passes it through
        ' SqlText.
        _MatchCode_ArtikelAlt = value
        NotifyPropertyChanged("MatchCode_ArtikelAlt")
      End Set
    End Property
    ''' <summary>
    ''' LiefBestNr;
    ''' </summary>
    Public Property LiefBestNr() As String
      Get
          Return _LiefBestNr
      End Get
      Set (ByVal value As String)
        _LiefBestNr = value
        NotifyPropertyChanged("LiefBestNr")
      End Set
    End Property
    ''' <summary>
    ''' KZEmailAktion;
    ''' </summary>
    Public Property KZEmailAktion() As String
      Get
          Return _KZEmailAktion
      End Get
      Set (ByVal value As String)
        ' Text of any length is kept. Update escapes it with SqlText before embedding it between
        ' single quotes.
        _KZEmailAktion = value
        NotifyPropertyChanged("KZEmailAktion")
      End Set
    End Property
    ''' <summary>
    ''' VertriebsUnterdrueckung;
    ''' </summary>
    Public Property VertriebsUnterdrueckung() As Integer
      Get
          Return _VertriebsUnterdrueckung
      End Get
      Set (ByVal value As Integer)
        ' Any Int32 is accepted. The class itself reads no meaning into the values of this flag.
        _VertriebsUnterdrueckung = value
        NotifyPropertyChanged("VertriebsUnterdrueckung")
      End Set
    End Property
    ''' <summary>
    ''' Bestandsführung;
    ''' </summary>
    Public Property Bestandsführung() As Integer
      Get
          Return _Bestandsführung
      End Get
      Set (ByVal value As Integer)
        ' The non-ASCII property name must match the notification string and the column name
        ' exactly. The loader's field-list path depends on ToUpper turning ü into Ü.
        _Bestandsführung = value
        NotifyPropertyChanged("Bestandsführung")
      End Set
    End Property
    ''' <summary>
    ''' Bestellbar;
    ''' </summary>
    Public Property Bestellbar() As Integer
      Get
          Return _Bestellbar
      End Get
      Set (ByVal value As Integer)
        _Bestellbar = value
        NotifyPropertyChanged("Bestellbar")
      End Set
    End Property
    ''' <summary>
    ''' NR_OberArtikel;
    ''' </summary>
    Public Property NR_OberArtikel() As String
      Get
          Return _NR_OberArtikel
      End Get
      Set (ByVal value As String)
        ' Stored as text even though the name suggests a number. SQL comparisons on it therefore
        ' follow the column's string rules.
        _NR_OberArtikel = value
        NotifyPropertyChanged("NR_OberArtikel")
      End Set
    End Property
    ''' <summary>
    ''' NR_PreisvergleichsArtikel;
    ''' </summary>
    Public Property NR_PreisvergleichsArtikel() As String
      Get
          Return _NR_PreisvergleichsArtikel
      End Get
      Set (ByVal value As String)
        _NR_PreisvergleichsArtikel = value
        NotifyPropertyChanged("NR_PreisvergleichsArtikel")
      End Set
    End Property
    ''' <summary>
    ''' Noralpreis;
    ''' </summary>
    Public Property Noralpreis() As Double
      Get
          Return _Noralpreis
      End Get
      Set (ByVal value As Double)
        ' Stored and written as given. The property name, the column name and the notification
        ' string all use this same spelling.
        _Noralpreis = value
        NotifyPropertyChanged("Noralpreis")
      End Set
    End Property
    ''' <summary>
    ''' Mindestbestellmenge;
    ''' </summary>
    Public Property Mindestbestellmenge() As Double
      Get
          Return _Mindestbestellmenge
      End Get
      Set (ByVal value As Double)
        ' Fractional quantities are allowed because the type is Double. No lower bound is checked.
        _Mindestbestellmenge = value
        NotifyPropertyChanged("Mindestbestellmenge")
      End Set
    End Property
    ''' <summary>
    ''' Zusatzkosten;
    ''' </summary>
    Public Property Zusatzkosten() As Double
      Get
          Return _Zusatzkosten
      End Get
      Set (ByVal value As Double)
        _Zusatzkosten = value
        NotifyPropertyChanged("Zusatzkosten")
      End Set
    End Property
    ''' <summary>
    ''' Aufschlag;
    ''' </summary>
    Public Property Aufschlag() As Double
      Get
          Return _Aufschlag
      End Get
      Set (ByVal value As Double)
        _Aufschlag = value
        NotifyPropertyChanged("Aufschlag")
      End Set
    End Property
    ''' <summary>
    ''' Z_Bestand;
    ''' </summary>
    Public Property Z_Bestand() As Double
      Get
          Return _Z_Bestand
      End Get
      Set (ByVal value As Double)
        ' No relation to the other Z_ values is maintained. Each one is set, loaded and saved
        ' separately.
        _Z_Bestand = value
        NotifyPropertyChanged("Z_Bestand")
      End Set
    End Property
    ''' <summary>
    ''' Z_EK_Letzter;
    ''' </summary>
    Public Property Z_EK_Letzter() As Double
      Get
          Return _Z_EK_Letzter
      End Get
      Set (ByVal value As Double)
        _Z_EK_Letzter = value
        NotifyPropertyChanged("Z_EK_Letzter")
      End Set
    End Property
    ''' <summary>
    ''' Z_ZusatzKosten;
    ''' </summary>
    Public Property Z_ZusatzKosten() As Double
      Get
          Return _Z_ZusatzKosten
      End Get
      Set (ByVal value As Double)
        _Z_ZusatzKosten = value
        NotifyPropertyChanged("Z_ZusatzKosten")
      End Set
    End Property
    ''' <summary>
    ''' Z_Aufschlag;
    ''' </summary>
    Public Property Z_Aufschlag() As Double
      Get
          Return _Z_Aufschlag
      End Get
      Set (ByVal value As Double)
        _Z_Aufschlag = value
        NotifyPropertyChanged("Z_Aufschlag")
      End Set
    End Property
    ''' <summary>
    ''' ID;
    ''' </summary>
    Public Property ID() As Int64
      Get
          Return _ID
      End Get
      Set (ByVal value As Int64)
        ' Changing ID does not change which row Update or Delete affects, since both key on
        ' Nummer.
        _ID = value
        NotifyPropertyChanged("ID")
      End Set
    End Property
    ''' <summary>
    ''' Ohnegeraetezwang;
    ''' </summary>
    Public Property Ohnegeraetezwang() As Integer
      Get
          Return _Ohnegeraetezwang
      End Get
      Set (ByVal value As Integer)
        _Ohnegeraetezwang = value
        NotifyPropertyChanged("Ohnegeraetezwang")
      End Set
    End Property
    ''' <summary>
    ''' Exportieren;
    ''' </summary>
    Public Property Exportieren() As Integer
      Get
          Return _Exportieren
      End Get
      Set (ByVal value As Integer)
        _Exportieren = value
        NotifyPropertyChanged("Exportieren")
      End Set
    End Property
    ''' <summary>
    ''' EigenerArtikel;
    ''' </summary>
    Public Property EigenerArtikel() As Integer
      Get
          Return _EigenerArtikel
      End Get
      Set (ByVal value As Integer)
        _EigenerArtikel = value
        NotifyPropertyChanged("EigenerArtikel")
      End Set
    End Property
    ''' <summary>
    ''' dat_Z_Ek_Letzter;
    ''' </summary>
    Public Property dat_Z_Ek_Letzter() As DateTime
      Get
          Return _dat_Z_Ek_Letzter
      End Get
      Set (ByVal value As DateTime)
        ' Set independently of Z_EK_Letzter. Updating the value does not update this date, and the
        ' reverse holds too.
        _dat_Z_Ek_Letzter = value
        NotifyPropertyChanged("dat_Z_Ek_Letzter")
      End Set
    End Property
    ''' <summary>
    ''' ArtikelCode;
    ''' </summary>
    Public Property ArtikelCode() As String
      Get
          Return _ArtikelCode
      End Get
      Set (ByVal value As String)
        ' Escaped by SqlText on save. A Nothing value is saved as empty text.
        _ArtikelCode = value
        NotifyPropertyChanged("ArtikelCode")
      End Set
    End Property
    ''' <summary>
    ''' Hinweis_Lokal;
    ''' </summary>
    Public Property Hinweis_Lokal() As String
      Get
          Return _Hinweis_Lokal
      End Get
      Set (ByVal value As String)
        ' Last property in the column list. Both the positional loader, at ordinal 53, and the
        ' INSERT statement expect it in last place.
        _Hinweis_Lokal = value
        NotifyPropertyChanged("Hinweis_Lokal")
      End Set
    End Property

    ''' <summary>
    ''' liefert ein ObservableCollection(Of artikelzusatzrf)  der Tabelle artikelzusatzrf; 
    ''' </summary>
    ''' <param name="sFelder">string mit allen Fieldnamen die in der Collection enthalten sein sollen durch Komma getrennt; "*" liefert alle; </param>
    ''' <param name="WhereBediengung">Where-Bedingung oder string.empty wenn keine angegeben werden soll; </param>
    ''' <param name="Datenbank">Database in der der Datensatz bearbeitet wird; Ist dieser Wert Nothing, dann wird der Default-Datenbankeintrag verwendet; </param>
    ''' <returns>ObservableCollection(Of artikelzusatzrf); Eine noch leere Collection wenn der Datensatz nicht existent; </returns>
    Public Function Getartikelzusatzrf(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of artikelzusatzrf)
    
        ' Created before the query runs and returned even when nothing matches. Callers therefore
        ' get an empty collection and never Nothing.
        Dim col As New System.Collections.ObjectModel.ObservableCollection(Of artikelzusatzrf)
        
        ' Called with Nothing on every call, before any SQL is built.
        altatecClient.Init(Nothing)
            
        Dim sSQL As String = String.Empty
        ' Normalises the field list for the name-based path. For example, "artikelzusatzrf.Nummer,
        ' Staffel1" becomes "NUMMER, STAFFEL1" and then splits into "NUMMER" and " STAFFEL1".
        ' Nothing for sFelder throws NullReferenceException here.
        Dim aFelder() As String = Split(sFelder.ToUpper().Replace("ARTIKELZUSATZRF.",""), ",")
        ' Only the exact text "*" selects the positional loading path. Something like " *" is
        ' treated as a field list, and its single entry matches no Case.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM artikelzusatzrf;"
            Else
                sSQL = String.Format("SELECT * FROM artikelzusatzrf WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM artikelzusatzrf;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM artikelzusatzrf WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
            
        ' Builds the final statement by inserting sFelder and WhereBediengung verbatim. For
        ' example, "Nummer, Bestellbar" with "Bestellbar = 1" gives SELECT Nummer, Bestellbar FROM
        ' artikelzusatzrf WHERE Bestellbar = 1;. In VB, Nothing = String.Empty is True, so a
        ' Nothing condition also omits the WHERE clause.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM artikelzusatzrf;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM artikelzusatzrf WHERE {1}; ", sFelder, WhereBediengung)
        End If
            
        
        ' The Using block disposes the container on every exit, including when a conversion throws
        ' mid-row. In that case the exception propagates, and the rows built so far are discarded
        ' with the local collection.
        Using cont As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped, and the empty collection is returned.
            If cont.Reader.HasRows = True Then
                While cont.Reader.Read
                    ' A fresh entity per row, starting from the parameterless defaults. Columns
                    ' that are NULL or not selected keep those defaults, e.g. Nummer stays -1.
                    Dim tmpData As New artikelzusatzrf
                    ' sFelder is tested again for every row. The choice between positional and
                    ' name-based mapping is the same for the whole result set.
                    If sFelder = "*" Then
                        
                        ' The NULL check uses fixed ordinals 0 to 53, while the value is read by
                        ' name. SELECT * must therefore return the columns in exactly this order,
                        ' or a NULL check would look at a different column than the one being
                        ' read.
                        If Not cont.Reader.IsDBNull(0) Then tmpData.Nummer = CLng(cont.Reader.Item("Nummer"))
                        ' Reads the date by column name. If the stored value cannot be read as a
                        ' DateTime, the reader throws and the load stops.
                        If Not cont.Reader.IsDBNull(1) Then tmpData.TStamp = cont.Reader.GetDateTime("TStamp")
                        If Not cont.Reader.IsDBNull(2) Then tmpData.Staffel1 = CLng(cont.Reader.Item("Staffel1"))
                        If Not cont.Reader.IsDBNull(3) Then tmpData.Staffel2 = CLng(cont.Reader.Item("Staffel2"))
                        If Not cont.Reader.IsDBNull(4) Then tmpData.Staffel3 = CLng(cont.Reader.Item("Staffel3"))
                        If Not cont.Reader.IsDBNull(5) Then tmpData.Staffel4 = CLng(cont.Reader.Item("Staffel4"))
                        If Not cont.Reader.IsDBNull(6) Then tmpData.Staffel5 = CLng(cont.Reader.Item("Staffel5"))
                        ' CDbl converts whatever numeric type the provider returns, e.g. a Decimal
                        ' 12.50 becomes the Double 12.5.
                        If Not cont.Reader.IsDBNull(7) Then tmpData.PreisStaffel1 = CDbl(cont.Reader.Item("PreisStaffel1"))
                        If Not cont.Reader.IsDBNull(8) Then tmpData.PreisStaffel2 = CDbl(cont.Reader.Item("PreisStaffel2"))
                        If Not cont.Reader.IsDBNull(9) Then tmpData.PreisStaffel3 = CDbl(cont.Reader.Item("PreisStaffel3"))
                        If Not cont.Reader.IsDBNull(10) Then tmpData.PreisStaffel4 = CDbl(cont.Reader.Item("PreisStaffel4"))
                        If Not cont.Reader.IsDBNull(11) Then tmpData.PreisStaffel5 = CDbl(cont.Reader.Item("PreisStaffel5"))
                        ' Date columns in this path are guarded by their ordinal position (12
                        ' here), which must line up with the table layout.
                        If Not cont.Reader.IsDBNull(12) Then tmpData.PreisStaffel_Gueltig_seit = cont.Reader.GetDateTime("PreisStaffel_Gueltig_seit")
                        If Not cont.Reader.IsDBNull(13) Then tmpData.SonderGueltig_von = cont.Reader.GetDateTime("SonderGueltig_von")
                        If Not cont.Reader.IsDBNull(14) Then tmpData.SonderGueltig_bis = cont.Reader.GetDateTime("SonderGueltig_bis")
                        If Not cont.Reader.IsDBNull(15) Then tmpData.StaffelSonder1 = CLng(cont.Reader.Item("StaffelSonder1"))
                        If Not cont.Reader.IsDBNull(16) Then tmpData.StaffelSonder2 = CLng(cont.Reader.Item("StaffelSonder2"))
                        If Not cont.Reader.IsDBNull(17) Then tmpData.StaffelSonder3 = CLng(cont.Reader.Item("StaffelSonder3"))
                        If Not cont.Reader.IsDBNull(18) Then tmpData.StaffelSonder4 = CLng(cont.Reader.Item("StaffelSonder4"))
                        If Not cont.Reader.IsDBNull(19) Then tmpData.StaffelSonder5 = CLng(cont.Reader.Item("StaffelSonder5"))
                        If Not cont.Reader.IsDBNull(20) Then tmpData.PreisSonder1 = CDbl(cont.Reader.Item("PreisSonder1"))
                        If Not cont.Reader.IsDBNull(21) Then tmpData.PreisSonder2 = CDbl(cont.Reader.Item("PreisSonder2"))
                        If Not cont.Reader.IsDBNull(22) Then tmpData.PreisSonder3 = CDbl(cont.Reader.Item("PreisSonder3"))
                        If Not cont.Reader.IsDBNull(23) Then tmpData.PreisSonder4 = CDbl(cont.Reader.Item("PreisSonder4"))
                        If Not cont.Reader.IsDBNull(24) Then tmpData.PreisSonder5 = CDbl(cont.Reader.Item("PreisSonder5"))
                        If Not cont.Reader.IsDBNull(25) Then tmpData.BonusSonder1 = CLng(cont.Reader.Item("BonusSonder1"))
                        If Not cont.Reader.IsDBNull(26) Then tmpData.BonusSonder2 = CLng(cont.Reader.Item("BonusSonder2"))
                        If Not cont.Reader.IsDBNull(27) Then tmpData.BonusSonder3 = CLng(cont.Reader.Item("BonusSonder3"))
                        If Not cont.Reader.IsDBNull(28) Then tmpData.BonusSonder4 = CLng(cont.Reader.Item("BonusSonder4"))
                        If Not cont.Reader.IsDBNull(29) Then tmpData.BonusSonder5 = CLng(cont.Reader.Item("BonusSonder5"))
                        If Not cont.Reader.IsDBNull(30) Then tmpData.BonusSonderWert = CLng(cont.Reader.Item("BonusSonderWert"))
                        ' Strings are taken via ToString of the returned object, so the column
                        ' value is converted to text even if the provider returns a non-string
                        ' type.
                        If Not cont.Reader.IsDBNull(31) Then tmpData.MatchCode_ArtikelAlt = cont.Reader.Item("MatchCode_ArtikelAlt").ToString()
                        If Not cont.Reader.IsDBNull(32) Then tmpData.LiefBestNr = cont.Reader.Item("LiefBestNr").ToString()
                        If Not cont.Reader.IsDBNull(33) Then tmpData.KZEmailAktion = cont.Reader.Item("KZEmailAktion").ToString()
                        ' CInt throws OverflowException for values outside the Int32 range, which
                        ' ends the whole load, not just this row.
                        If Not cont.Reader.IsDBNull(34) Then tmpData.VertriebsUnterdrueckung = CInt(cont.Reader.Item("VertriebsUnterdrueckung"))
                        If Not cont.Reader.IsDBNull(35) Then tmpData.Bestandsführung = CInt(cont.Reader.Item("Bestandsführung"))
                        If Not cont.Reader.IsDBNull(36) Then tmpData.Bestellbar = CInt(cont.Reader.Item("Bestellbar"))
                        If Not cont.Reader.IsDBNull(37) Then tmpData.NR_OberArtikel = cont.Reader.Item("NR_OberArtikel").ToString()
                        If Not cont.Reader.IsDBNull(38) Then tmpData.NR_PreisvergleichsArtikel = cont.Reader.Item("NR_PreisvergleichsArtikel").ToString()
                        If Not cont.Reader.IsDBNull(39) Then tmpData.Noralpreis = CDbl(cont.Reader.Item("Noralpreis"))
                        If Not cont.Reader.IsDBNull(40) Then tmpData.Mindestbestellmenge = CDbl(cont.Reader.Item("Mindestbestellmenge"))
                        If Not cont.Reader.IsDBNull(41) Then tmpData.Zusatzkosten = CDbl(cont.Reader.Item("Zusatzkosten"))
                        If Not cont.Reader.IsDBNull(42) Then tmpData.Aufschlag = CDbl(cont.Reader.Item("Aufschlag"))
                        If Not cont.Reader.IsDBNull(43) Then tmpData.Z_Bestand = CDbl(cont.Reader.Item("Z_Bestand"))
                        If Not cont.Reader.IsDBNull(44) Then tmpData.Z_EK_Letzter = CDbl(cont.Reader.Item("Z_EK_Letzter"))
                        If Not cont.Reader.IsDBNull(45) Then tmpData.Z_ZusatzKosten = CDbl(cont.Reader.Item("Z_ZusatzKosten"))
                        If Not cont.Reader.IsDBNull(46) Then tmpData.Z_Aufschlag = CDbl(cont.Reader.Item("Z_Aufschlag"))
                        ' ID is loaded like any other Int64 column and plays no part in selecting
                        ' or matching rows.
                        If Not cont.Reader.IsDBNull(47) Then tmpData.ID = CLng(cont.Reader.Item("ID"))
                        If Not cont.Reader.IsDBNull(48) Then tmpData.Ohnegeraetezwang = CInt(cont.Reader.Item("Ohnegeraetezwang"))
                        If Not cont.Reader.IsDBNull(49) Then tmpData.Exportieren = CInt(cont.Reader.Item("Exportieren"))
                        If Not cont.Reader.IsDBNull(50) Then tmpData.EigenerArtikel = CInt(cont.Reader.Item("EigenerArtikel"))
                        If Not cont.Reader.IsDBNull(51) Then tmpData.dat_Z_Ek_Letzter = cont.Reader.GetDateTime("dat_Z_Ek_Letzter")
                        If Not cont.Reader.IsDBNull(52) Then tmpData.ArtikelCode = cont.Reader.Item("ArtikelCode").ToString()
                        ' The highest ordinal used, 53, so SELECT * must return at least 54
                        ' columns, or IsDBNull throws.
                        If Not cont.Reader.IsDBNull(53) Then tmpData.Hinweis_Lokal = cont.Reader.Item("Hinweis_Lokal").ToString()
                    Else
                    
                        ' Assigns only the requested columns, in the order the caller listed them.
                        ' Each lookup goes by name, so the order of the SELECT list does not
                        ' matter.
                        For Each s As String In aFelder
                            
                            ' Trim removes the spaces left around the commas. Unknown names,
                            ' aliases such as "Nummer AS N" or expressions match no Case and are
                            ' skipped silently, so the entity keeps defaults for them. A name
                            ' listed twice is simply assigned twice.
                            Select Case s.Trim()
                            Case "NUMMER"
                                ' GetOrdinal finds the column by name in the result set, so the
                                ' name-based path works with any column order the SELECT produces.
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Nummer")) Then tmpData.Nummer = CLng(cont.Reader.Item("Nummer"))
                            Case "TSTAMP"
                                ' Reading TStamp this way fills the property, but the value still
                                ' never goes back to the database through Update.
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TStamp")) Then tmpData.TStamp = cont.Reader.GetDateTime("TStamp")
                            Case "STAFFEL1"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staffel1")) Then tmpData.Staffel1 = CLng(cont.Reader.Item("Staffel1"))
                            Case "STAFFEL2"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staffel2")) Then tmpData.Staffel2 = CLng(cont.Reader.Item("Staffel2"))
                            Case "STAFFEL3"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staffel3")) Then tmpData.Staffel3 = CLng(cont.Reader.Item("Staffel3"))
                            Case "STAFFEL4"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staffel4")) Then tmpData.Staffel4 = CLng(cont.Reader.Item("Staffel4"))
                            Case "STAFFEL5"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Staffel5")) Then tmpData.Staffel5 = CLng(cont.Reader.Item("Staffel5"))
                            Case "PREISSTAFFEL1"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel1")) Then tmpData.PreisStaffel1 = CDbl(cont.Reader.Item("PreisStaffel1"))
                            Case "PREISSTAFFEL2"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel2")) Then tmpData.PreisStaffel2 = CDbl(cont.Reader.Item("PreisStaffel2"))
                            Case "PREISSTAFFEL3"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel3")) Then tmpData.PreisStaffel3 = CDbl(cont.Reader.Item("PreisStaffel3"))
                            Case "PREISSTAFFEL4"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel4")) Then tmpData.PreisStaffel4 = CDbl(cont.Reader.Item("PreisStaffel4"))
                            Case "PREISSTAFFEL5"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel5")) Then tmpData.PreisStaffel5 = CDbl(cont.Reader.Item("PreisStaffel5"))
                            Case "PREISSTAFFEL_GUELTIG_SEIT"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisStaffel_Gueltig_seit")) Then tmpData.PreisStaffel_Gueltig_seit = cont.Reader.GetDateTime("PreisStaffel_Gueltig_seit")
                            Case "SONDERGUELTIG_VON"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SonderGueltig_von")) Then tmpData.SonderGueltig_von = cont.Reader.GetDateTime("SonderGueltig_von")
                            Case "SONDERGUELTIG_BIS"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SonderGueltig_bis")) Then tmpData.SonderGueltig_bis = cont.Reader.GetDateTime("SonderGueltig_bis")
                            Case "STAFFELSONDER1"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StaffelSonder1")) Then tmpData.StaffelSonder1 = CLng(cont.Reader.Item("StaffelSonder1"))
                            Case "STAFFELSONDER2"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StaffelSonder2")) Then tmpData.StaffelSonder2 = CLng(cont.Reader.Item("StaffelSonder2"))
                            Case "STAFFELSONDER3"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StaffelSonder3")) Then tmpData.StaffelSonder3 = CLng(cont.Reader.Item("StaffelSonder3"))
                            Case "STAFFELSONDER4"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StaffelSonder4")) Then tmpData.StaffelSonder4 = CLng(cont.Reader.Item("StaffelSonder4"))
                            Case "STAFFELSONDER5"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("StaffelSonder5")) Then tmpData.StaffelSonder5 = CLng(cont.Reader.Item("StaffelSonder5"))
                            Case "PREISSONDER1"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisSonder1")) Then tmpData.PreisSonder1 = CDbl(cont.Reader.Item("PreisSonder1"))
                            Case "PREISSONDER2"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisSonder2")) Then tmpData.PreisSonder2 = CDbl(cont.Reader.Item("PreisSonder2"))
                            Case "PREISSONDER3"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisSonder3")) Then tmpData.PreisSonder3 = CDbl(cont.Reader.Item("PreisSonder3"))
                            Case "PREISSONDER4"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisSonder4")) Then tmpData.PreisSonder4 = CDbl(cont.Reader.Item("PreisSonder4"))
                            Case "PREISSONDER5"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("PreisSonder5")) Then tmpData.PreisSonder5 = CDbl(cont.Reader.Item("PreisSonder5"))
                            Case "BONUSSONDER1"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonder1")) Then tmpData.BonusSonder1 = CLng(cont.Reader.Item("BonusSonder1"))
                            Case "BONUSSONDER2"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonder2")) Then tmpData.BonusSonder2 = CLng(cont.Reader.Item("BonusSonder2"))
                            Case "BONUSSONDER3"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonder3")) Then tmpData.BonusSonder3 = CLng(cont.Reader.Item("BonusSonder3"))
                            Case "BONUSSONDER4"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonder4")) Then tmpData.BonusSonder4 = CLng(cont.Reader.Item("BonusSonder4"))
                            Case "BONUSSONDER5"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonder5")) Then tmpData.BonusSonder5 = CLng(cont.Reader.Item("BonusSonder5"))
                            Case "BONUSSONDERWERT"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("BonusSonderWert")) Then tmpData.BonusSonderWert = CLng(cont.Reader.Item("BonusSonderWert"))
                            Case "MATCHCODE_ARTIKELALT"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("MatchCode_ArtikelAlt")) Then tmpData.MatchCode_ArtikelAlt = cont.Reader.Item("MatchCode_ArtikelAlt").ToString()
                            Case "LIEFBESTNR"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("LiefBestNr")) Then tmpData.LiefBestNr = cont.Reader.Item("LiefBestNr").ToString()
                            Case "KZEMAILAKTION"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("KZEmailAktion")) Then tmpData.KZEmailAktion = cont.Reader.Item("KZEmailAktion").ToString()
                            Case "VERTRIEBSUNTERDRUECKUNG"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("VertriebsUnterdrueckung")) Then tmpData.VertriebsUnterdrueckung = CInt(cont.Reader.Item("VertriebsUnterdrueckung"))
                            ' The Case label is upper-case because ToUpper maps ü to Ü.
                            ' "Bestandsführung" in the field list therefore arrives here as
                            ' "BESTANDSFÜHRUNG".
                            Case "BESTANDSFÜHRUNG"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Bestandsführung")) Then tmpData.Bestandsführung = CInt(cont.Reader.Item("Bestandsführung"))
                            Case "BESTELLBAR"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Bestellbar")) Then tmpData.Bestellbar = CInt(cont.Reader.Item("Bestellbar"))
                            Case "NR_OBERARTIKEL"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NR_OberArtikel")) Then tmpData.NR_OberArtikel = cont.Reader.Item("NR_OberArtikel").ToString()
                            Case "NR_PREISVERGLEICHSARTIKEL"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("NR_PreisvergleichsArtikel")) Then tmpData.NR_PreisvergleichsArtikel = cont.Reader.Item("NR_PreisvergleichsArtikel").ToString()
                            Case "NORALPREIS"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Noralpreis")) Then tmpData.Noralpreis = CDbl(cont.Reader.Item("Noralpreis"))
                            Case "MINDESTBESTELLMENGE"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Mindestbestellmenge")) Then tmpData.Mindestbestellmenge = CDbl(cont.Reader.Item("Mindestbestellmenge"))
                            Case "ZUSATZKOSTEN"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Zusatzkosten")) Then tmpData.Zusatzkosten = CDbl(cont.Reader.Item("Zusatzkosten"))
                            Case "AUFSCHLAG"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Aufschlag")) Then tmpData.Aufschlag = CDbl(cont.Reader.Item("Aufschlag"))
                            Case "Z_BESTAND"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Z_Bestand")) Then tmpData.Z_Bestand = CDbl(cont.Reader.Item("Z_Bestand"))
                            Case "Z_EK_LETZTER"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Z_EK_Letzter")) Then tmpData.Z_EK_Letzter = CDbl(cont.Reader.Item("Z_EK_Letzter"))
                            Case "Z_ZUSATZKOSTEN"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Z_ZusatzKosten")) Then tmpData.Z_ZusatzKosten = CDbl(cont.Reader.Item("Z_ZusatzKosten"))
                            Case "Z_AUFSCHLAG"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Z_Aufschlag")) Then tmpData.Z_Aufschlag = CDbl(cont.Reader.Item("Z_Aufschlag"))
                            ' Matches only the exact trimmed name ID. An entry such as
                            ' "artikelzusatzrf.ID" also works, because the table prefix was
                            ' removed before the split.
                            Case "ID"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ID")) Then tmpData.ID = CLng(cont.Reader.Item("ID"))
                            Case "OHNEGERAETEZWANG"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Ohnegeraetezwang")) Then tmpData.Ohnegeraetezwang = CInt(cont.Reader.Item("Ohnegeraetezwang"))
                            Case "EXPORTIEREN"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Exportieren")) Then tmpData.Exportieren = CInt(cont.Reader.Item("Exportieren"))
                            Case "EIGENERARTIKEL"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("EigenerArtikel")) Then tmpData.EigenerArtikel = CInt(cont.Reader.Item("EigenerArtikel"))
                            Case "DAT_Z_EK_LETZTER"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("dat_Z_Ek_Letzter")) Then tmpData.dat_Z_Ek_Letzter = cont.Reader.GetDateTime("dat_Z_Ek_Letzter")
                            Case "ARTIKELCODE"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArtikelCode")) Then tmpData.ArtikelCode = cont.Reader.Item("ArtikelCode").ToString()
                            ' Last Case. Any field name not covered by the labels above falls
                            ' through the Select without effect.
                            Case "HINWEIS_LOKAL"
                                If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Hinweis_Lokal")) Then tmpData.Hinweis_Lokal = cont.Reader.Item("Hinweis_Lokal").ToString()
                            End Select
                        Next 
                    End If

                    ' Each loaded entity remembers the database object it was read from. This is
                    ' Nothing when the caller relied on the default database.
                    tmpData.Database = Datenbank
                    ' Rows are added in the order the reader returns them. Without an ORDER BY in
                    ' WhereBediengung, that order is whatever the database supplies.
                    col.Add(tmpData)
            End While
            End If
        End Using
        ' Every entity in the collection is freshly created. The instance on which this method was
        ' called is neither filled nor changed.
        Return col
    End Function

    ''' <summary>
    ''' speichert die Daten in der Tabelle artikelzusatzrf; 
    ''' </summary>
    ''' <param name="AnlegenWennNeu">True oder False je nachdem ob bei nicht-vorhandenem Datensatz ein neuer Datensatz angelegt werden soll; </param>
    ''' <param name="Datenbank">Database in der der Datensatz bearbeitet wird; Ist dieser Wert Nothing, dann wird der Default-Datenbankeintrag verwendet; </param>
    ''' <returns>True wenn der Datensatz gespeichert wurde, False im Fehlerfall; </returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Decides between INSERT and UPDATE by looking up the current Nummer. For a new entity
        ' still at -1, this normally finds no row.
        Dim vorhanden As Boolean = altatec.Database.MySql.existsRecord("artikelzusatzrf", "Nummer", Nummer, Datenbank)
        
        Dim sSQL As String = String.Empty
            
        ' Not found with AnlegenWennNeu True gives an INSERT. Found gives an UPDATE. Not found
        ' with AnlegenWennNeu False still gives an UPDATE, whose WHERE clause matches no row.
        If vorhanden = False And AnlegenWennNeu = True Then
            ' Only the sentinel -1 triggers a counter draw, taken from Datenbank or from a new
            ' Database when Datenbank is Nothing. An explicitly set Nummer that does not exist yet
            ' is inserted unchanged.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelzusatzrf")
            ' The column list and the VALUES list must stay aligned one to one. Texts go through
            ' SqlText in quotes, dates through SqlDatum in quotes, Doubles through SqlZahl and
            ' integers through CStr, both without quotes. TStamp is the only field left out.
            sSQL = String.Concat("INSERT INTO artikelzusatzrf(Nummer, Staffel1, Staffel2, Staffel3, Staffel4, Staffel5, PreisStaffel1, PreisStaffel2, PreisStaffel3, PreisStaffel4, PreisStaffel5, PreisStaffel_Gueltig_seit, SonderGueltig_von, SonderGueltig_bis, StaffelSonder1, StaffelSonder2, StaffelSonder3, StaffelSonder4, StaffelSonder5, PreisSonder1, PreisSonder2, PreisSonder3, PreisSonder4, PreisSonder5, BonusSonder1, BonusSonder2, BonusSonder3, BonusSonder4, BonusSonder5, BonusSonderWert, MatchCode_ArtikelAlt, LiefBestNr, KZEmailAktion, VertriebsUnterdrueckung, Bestandsführung, Bestellbar, NR_OberArtikel, NR_PreisvergleichsArtikel, Noralpreis, Mindestbestellmenge, Zusatzkosten, Aufschlag, Z_Bestand, Z_EK_Letzter, Z_ZusatzKosten, Z_Aufschlag, ID, Ohnegeraetezwang, Exportieren, EigenerArtikel, dat_Z_Ek_Letzter, ArtikelCode, Hinweis_Lokal) VALUES (", CStr(Nummer), ", ", CStr(Staffel1), ", ", CStr(Staffel2), ", ", CStr(Staffel3), ", ", CStr(Staffel4), ", ", CStr(Staffel5), ", ", SqlZahl(PreisStaffel1), ", ", SqlZahl(PreisStaffel2), ", ", SqlZahl(PreisStaffel3), ", ", SqlZahl(PreisStaffel4), ", ", SqlZahl(PreisStaffel5), ", '", SqlDatum(PreisStaffel_Gueltig_seit), "', '", SqlDatum(SonderGueltig_von), "', '", SqlDatum(SonderGueltig_bis), "', ", CStr(StaffelSonder1), ", ", CStr(StaffelSonder2), ", ", CStr(StaffelSonder3), ", ", CStr(StaffelSonder4), ", ", CStr(StaffelSonder5), ", ", SqlZahl(PreisSonder1), ", ", SqlZahl(PreisSonder2), ", ", SqlZahl(PreisSonder3), ", ", SqlZahl(PreisSonder4), ", ", SqlZahl(PreisSonder5), ", ", CStr(BonusSonder1), ", ", CStr(BonusSonder2), ", ", CStr(BonusSonder3), ", ", CStr(BonusSonder4), ", ", CStr(BonusSonder5), ", ", CStr(BonusSonderWert), ", '", SqlText(MatchCode_ArtikelAlt), "', '", SqlText(LiefBestNr), "', '", SqlText(KZEmailAktion), "', ", CStr(VertriebsUnterdrueckung), ", ", CStr(Bestandsführung), ", ", CStr(Bestellbar), ", '", SqlText(NR_OberArtikel), "', '", SqlText(NR_PreisvergleichsArtikel), "', ", SqlZahl(Noralpreis), ", ", SqlZahl(Mindestbestellmenge), ", ", SqlZahl(Zusatzkosten), ", ", SqlZahl(Aufschlag), ", ", SqlZahl(Z_Bestand), ", ", SqlZahl(Z_EK_Letzter), ", ", SqlZahl(Z_ZusatzKosten), ", ", SqlZahl(Z_Aufschlag), ", ", CStr(ID), ", ", CStr(Ohnegeraetezwang), ", ", CStr(Exportieren), ", ", CStr(EigenerArtikel), ", '", SqlDatum(dat_Z_Ek_Letzter), "', '", SqlText(ArtikelCode), "', '", SqlText(Hinweis_Lokal), "');")
        Else
            ' Writes every column except TStamp, including Nummer set to its own value. The WHERE
            ' Nummer clause limits the statement to the row with the current key.
            sSQL = String.Concat("UPDATE artikelzusatzrf SET Nummer = ", CStr(Nummer), ", Staffel1 = ", CStr(Staffel1), ", Staffel2 = ", CStr(Staffel2), ", Staffel3 = ", CStr(Staffel3), ", Staffel4 = ", CStr(Staffel4), ", Staffel5 = ", CStr(Staffel5), ", PreisStaffel1 = ", SqlZahl(PreisStaffel1), ", PreisStaffel2 = ", SqlZahl(PreisStaffel2), ", PreisStaffel3 = ", SqlZahl(PreisStaffel3), ", PreisStaffel4 = ", SqlZahl(PreisStaffel4), ", PreisStaffel5 = ", SqlZahl(PreisStaffel5), ", PreisStaffel_Gueltig_seit = '", SqlDatum(PreisStaffel_Gueltig_seit), "', SonderGueltig_von = '", SqlDatum(SonderGueltig_von), "', SonderGueltig_bis = '", SqlDatum(SonderGueltig_bis), "', StaffelSonder1 = ", CStr(StaffelSonder1), ", StaffelSonder2 = ", CStr(StaffelSonder2), ", StaffelSonder3 = ", CStr(StaffelSonder3), ", StaffelSonder4 = ", CStr(StaffelSonder4), ", StaffelSonder5 = ", CStr(StaffelSonder5), ", PreisSonder1 = ", SqlZahl(PreisSonder1), ", PreisSonder2 = ", SqlZahl(PreisSonder2), ", PreisSonder3 = ", SqlZahl(PreisSonder3), ", PreisSonder4 = ", SqlZahl(PreisSonder4), ", PreisSonder5 = ", SqlZahl(PreisSonder5), ", BonusSonder1 = ", CStr(BonusSonder1), ", BonusSonder2 = ", CStr(BonusSonder2), ", BonusSonder3 = ", CStr(BonusSonder3), ", BonusSonder4 = ", CStr(BonusSonder4), ", BonusSonder5 = ", CStr(BonusSonder5), ", BonusSonderWert = ", CStr(BonusSonderWert), ", MatchCode_ArtikelAlt = '", SqlText(MatchCode_ArtikelAlt), "', LiefBestNr = '", SqlText(LiefBestNr), "', KZEmailAktion = '", SqlText(KZEmailAktion), "', VertriebsUnterdrueckung = ", CStr(VertriebsUnterdrueckung), ", Bestandsführung = ", CStr(Bestandsführung), ", Bestellbar = ", CStr(Bestellbar), ", NR_OberArtikel = '", SqlText(NR_OberArtikel), "', NR_PreisvergleichsArtikel = '", SqlText(NR_PreisvergleichsArtikel), "', Noralpreis = ", SqlZahl(Noralpreis), ", Mindestbestellmenge = ", SqlZahl(Mindestbestellmenge), ", Zusatzkosten = ", SqlZahl(Zusatzkosten), ", Aufschlag = ", SqlZahl(Aufschlag), ", Z_Bestand = ", SqlZahl(Z_Bestand), ", Z_EK_Letzter = ", SqlZahl(Z_EK_Letzter), ", Z_ZusatzKosten = ", SqlZahl(Z_ZusatzKosten), ", Z_Aufschlag = ", SqlZahl(Z_Aufschlag), ", ID = ", CStr(ID), ", Ohnegeraetezwang = ", CStr(Ohnegeraetezwang), ", Exportieren = ", CStr(Exportieren), ", EigenerArtikel = ", CStr(EigenerArtikel), ", dat_Z_Ek_Letzter = '", SqlDatum(dat_Z_Ek_Letzter), "', ArtikelCode = '", SqlText(ArtikelCode), "', Hinweis_Lokal = '", SqlText(Hinweis_Lokal), "' WHERE Nummer = ", CStr(Nummer), ";")
        End If
            
        ' Convert.ToBoolean maps a numeric zero to False and any other number to True. An UPDATE
        ' that matches no row therefore returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
        
    End Function

    ''' <summary>
    ''' löscht den Datensatz in der Tabelle artikelzusatzrf; 
    ''' </summary>
    ''' <param name="Datenbank">Database in der der Datensatz bearbeitet wird; Ist dieser Wert Nothing, dann wird der Default-Datenbankeintrag verwendet; </param>
    ''' <returns>True wenn der Datensatz gelöscht wurde, False im Fehlerfall; </returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Nummer is concatenated as an integer literal. An entity still at -1 therefore targets
        ' only rows whose Nummer is -1. The same zero-to-False conversion as in Update applies to
        ' the result.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelzusatzrf WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' maskiert einen Text für die Verwendung innerhalb eines SQL-Befehls; Nothing ergibt einen leeren Text; 
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing becomes empty text. Update places this between single quotes, so the column
        ' receives '' and not NULL.
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes quotes and backslashes, so the text stays inside the
        ' single quotes that Update writes around it.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function


End Class
