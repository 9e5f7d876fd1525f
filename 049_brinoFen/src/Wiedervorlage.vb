Imports brinoFen.altatecClass
Imports brinoFen.ALTATECGehilfe
Imports brinoFen.SQL
Imports brinoFen.UserSpecific
Imports brinoFen.Database.Attributes

''' <summary>
''' Maps one row of table wiedervorlage. Each property stores its value in EntityBase under its
''' column name, then raises a change under its property name. Renaming means changing the
''' attribute, both keys and the event name together.
''' </summary>
<Table("wiedervorlage")>
Public Class Wiedervorlage
  Inherits brinoFen.Entities.EntityBase

  ''' <summary>
  ''' nummer is the only column given a second argument, True.
  ''' </summary>
  <Column("nummer", True)>
  Public Property nummer As Long
    Get
      ' Reads the value stored under the nummer key as a Long. The key must match the one the
      ' setter writes and the one in the attribute, or the getter and setter would address
      ' different values.
      Return GetValue(Of Long)("nummer")
    End Get
    Set(value As Long)
      ' The stored key and the raised name are the same string here. That holds for every property
      ' except GeaendertAm, whose setter writes a differently spelled key.
      SetValue("nummer", value)
      ' Raised after SetValue, so handlers that read the property see the new value.
      OnPropertyChanged("nummer")
    End Set
  End Property

  ''' <summary>
  ''' The attribute, getter key, setter key and event name all spell von_mitarbeiter. A rename has
  ''' to change all four together.
  ''' </summary>
  <Column("von_mitarbeiter")>
  Public Property von_mitarbeiter As String
    Get
      Return GetValue(Of String)("von_mitarbeiter")
    End Get
    Set(value As String)
      SetValue("von_mitarbeiter", value)
      OnPropertyChanged("von_mitarbeiter")
    End Set
  End Property

  ''' <summary>
  ''' This block mirrors von_mitarbeiter and differs only in the prefix. When copying one block to
  ''' make the other, change every occurrence of the prefix.
  ''' </summary>
  <Column("an_mitarbeiter")>
  Public Property an_mitarbeiter As String
    Get
      Return GetValue(Of String)("an_mitarbeiter")
    End Get
    Set(value As String)
      SetValue("an_mitarbeiter", value)
      OnPropertyChanged("an_mitarbeiter")
    End Set
  End Property

  ''' <summary>
  ''' datum and uhrzeit are separate Date columns. Joining a date with a time of day is up to the
  ''' reader.
  ''' </summary>
  <Column("datum")>
  Public Property datum As Date
    Get
      ' The type argument repeats the declared type, Date, which is also the type the setter
      ' passes to SetValue. Changing the property type means changing both places.
      Return GetValue(Of Date)("datum")
    End Get
    Set(value As Date)
      SetValue("datum", value)
      OnPropertyChanged("datum")
    End Set
  End Property

  <Column("uhrzeit")>
  Public Property uhrzeit As Date
    Get
      ' uhrzeit reads its own key and does not depend on datum. Assigning one of them never
      ' changes the other.
      Return GetValue(Of Date)("uhrzeit")
    End Get
    Set(value As Date)
      SetValue("uhrzeit", value)
      OnPropertyChanged("uhrzeit")
    End Set
  End Property

  <Column("text")>
  Public Property text As String
    Get
      ' text and TextM are separate keys. Writing either leaves the other unchanged.
      Return GetValue(Of String)("text")
    End Get
    Set(value As String)
      SetValue("text", value)
      OnPropertyChanged("text")
    End Set
  End Property

  <Column("erledigt")>
  Public Property erledigt As Boolean
    Get
      ' This flag is stored separately from Erledigt_Von and dat_Erledigt_Am. Setting it to True
      ' does not fill in either of them.
      Return GetValue(Of Boolean)("erledigt")
    End Get
    Set(value As Boolean)
      SetValue("erledigt", value)
      OnPropertyChanged("erledigt")
    End Set
  End Property

  <Column("nichtmehr_erinnern")>
  Public Property nichtmehr_erinnern As Boolean
    Get
      Return GetValue(Of Boolean)("nichtmehr_erinnern")
    End Get
    Set(value As Boolean)
      ' Like every setter in this class, it writes only its own key. No other property is cleared
      ' or derived when this flag changes.
      SetValue("nichtmehr_erinnern", value)
      OnPropertyChanged("nichtmehr_erinnern")
    End Set
  End Property

  <Column("ALTATECNummer")>
  Public Property ALTATECNummer As Long
    Get
      ' ALTATECNummer is a Long like nummer, but only nummer carries the extra True argument in
      ' its Column attribute.
      Return GetValue(Of Long)("ALTATECNummer")
    End Get
    Set(value As Long)
      SetValue("ALTATECNummer", value)
      OnPropertyChanged("ALTATECNummer")
    End Set
  End Property

  <Column("Kunden_Name_1")>
  Public Property Kunden_Name_1 As String
    Get
      Return GetValue(Of String)("Kunden_Name_1")
    End Get
    Set(value As String)
      ' The key keeps the trailing _1 exactly as the column is named. The class has no other
      ' Kunden_Name column.
      SetValue("Kunden_Name_1", value)
      OnPropertyChanged("Kunden_Name_1")
    End Set
  End Property

  ''' <summary>
  ''' The column is spelled errinnern_am, and the key must keep that spelling to match.
  ''' </summary>
  <Column("errinnern_am")>
  Public Property errinnern_am As Date
    Get
      Return GetValue(Of Date)("errinnern_am")
    End Get
    Set(value As Date)
      ' This is a Date kept apart from datum and FaelligBis. Each of the three is read and written
      ' under its own key.
      SetValue("errinnern_am", value)
      OnPropertyChanged("errinnern_am")
    End Set
  End Property

  <Column("WAV")>
  Public Property WAV As String
    Get
      ' WAV is stored as plain text. The setter passes the value through unchanged.
      Return GetValue(Of String)("WAV")
    End Get
    Set(value As String)
      SetValue("WAV", value)
      OnPropertyChanged("WAV")
    End Set
  End Property

  <Column("AuftragJN")>
  Public Property AuftragJN As Boolean
    Get
      ' The key keeps the uppercase JN suffix, so the getter has to use the same casing as the
      ' setter and the attribute.
      Return GetValue(Of Boolean)("AuftragJN")
    End Get
    Set(value As Boolean)
      SetValue("AuftragJN", value)
      OnPropertyChanged("AuftragJN")
    End Set
  End Property

  ''' <summary>
  ''' Auftragsnummer, AuftragsMandantennummer and Projektnummer are text, while Angebotsnummer and
  ''' StepNummer are Long. Conversions between them are left to callers.
  ''' </summary>
  <Column("Auftragsnummer")>
  Public Property Auftragsnummer As String
    Get
      Return GetValue(Of String)("Auftragsnummer")
    End Get
    Set(value As String)
      ' The value is stored as text as given. Leading zeros or separators in a number string are
      ' kept as they are.
      SetValue("Auftragsnummer", value)
      OnPropertyChanged("Auftragsnummer")
    End Set
  End Property

  <Column("AuftragsMandantennummer")>
  Public Property AuftragsMandantennummer As String
    Get
      Return GetValue(Of String)("AuftragsMandantennummer")
    End Get
    Set(value As String)
      ' Stored as text, like Auftragsnummer. Neither setter checks or changes the other.
      SetValue("AuftragsMandantennummer", value)
      OnPropertyChanged("AuftragsMandantennummer")
    End Set
  End Property

  <Column("Projektnummer")>
  Public Property Projektnummer As String
    Get
      Return GetValue(Of String)("Projektnummer")
    End Get
    Set(value As String)
      ' Projektnummer is text, while PROJEKTSteuerungNr is an Integer with its own key. The two
      ' are never synchronized here.
      SetValue("Projektnummer", value)
      OnPropertyChanged("Projektnummer")
    End Set
  End Property

  <Column("TextM")>
  Public Property TextM As String
    Get
      Return GetValue(Of String)("TextM")
    End Get
    Set(value As String)
      SetValue("TextM", value)
      OnPropertyChanged("TextM")
    End Set
  End Property

  <Column("ASP")>
  Public Property ASP As String
    Get
      ' ASP holds text, and ASPNummer is a separate Long column. Setting one does not update the
      ' other.
      Return GetValue(Of String)("ASP")
    End Get
    Set(value As String)
      SetValue("ASP", value)
      OnPropertyChanged("ASP")
    End Set
  End Property

  <Column("Rueckmeldung")>
  Public Property Rueckmeldung As Boolean
    Get
      Return GetValue(Of Boolean)("Rueckmeldung")
    End Get
    Set(value As Boolean)
      ' This is a Boolean read and written under Rueckmeldung, with the same store-then-notify
      ' order as nummer.
      SetValue("Rueckmeldung", value)
      OnPropertyChanged("Rueckmeldung")
    End Set
  End Property

  <Column("FaelligBis")>
  Public Property FaelligBis As Date
    Get
      Return GetValue(Of Date)("FaelligBis")
    End Get
    Set(value As Date)
      ' FaelligBis is a Date of its own. Nothing here compares it with errinnern_am or datum.
      SetValue("FaelligBis", value)
      OnPropertyChanged("FaelligBis")
    End Set
  End Property

  <Column("Ue48")>
  Public Property Ue48 As Integer
    Get
      ' Ue48, Ue49 and Ue50 share one pattern and differ only in the number. For example, setting
      ' Ue49 to 3 stores 3 under Ue49 and raises Ue49, while Ue48 and Ue50 keep their values.
      Return GetValue(Of Integer)("Ue48")
    End Get
    Set(value As Integer)
      SetValue("Ue48", value)
      OnPropertyChanged("Ue48")
    End Set
  End Property

  <Column("Ue49")>
  Public Property Ue49 As Integer
    Get
      ' When copying this block, change the number in the attribute, both keys and the event name.
      Return GetValue(Of Integer)("Ue49")
    End Get
    Set(value As Integer)
      SetValue("Ue49", value)
      OnPropertyChanged("Ue49")
    End Set
  End Property

  <Column("Ue50")>
  Public Property Ue50 As Integer
    Get
      ' This is the last of the three Integer columns in the series. It follows the same pattern
      ' as Ue48.
      Return GetValue(Of Integer)("Ue50")
    End Get
    Set(value As Integer)
      SetValue("Ue50", value)
      OnPropertyChanged("Ue50")
    End Set
  End Property

  ''' <summary>
  ''' The attribute names both spellings. The getter reads key GeaendertAm, SetValue writes
  ''' GeändertAm and the event uses GeaendertAm, so keep each as it is when editing.
  ''' </summary>
  <Column("GeändertAm", "GeaendertAm")>
  Public Property GeaendertAm As Date
    Get
      Return GetValue(Of Date)("GeaendertAm")
    End Get
    Set(value As Date)
      SetValue("GeändertAm", value)
      OnPropertyChanged("GeaendertAm")
    End Set
  End Property

  ''' <summary>
  ''' TempZeit is text, not Date like the other time columns.
  ''' </summary>
  <Column("TempZeit")>
  Public Property TempZeit As String
    Get
      ' Because the value is a string, no date or time conversion happens on read or write.
      Return GetValue(Of String)("TempZeit")
    End Get
    Set(value As String)
      SetValue("TempZeit", value)
      OnPropertyChanged("TempZeit")
    End Set
  End Property

  <Column("TStamp")>
  Public Property TStamp As Date
    Get
      ' TStamp is a Date column read under the TStamp key. Its type argument must stay Date to
      ' match what the setter stores.
      Return GetValue(Of Date)("TStamp")
    End Get
    Set(value As Date)
      SetValue("TStamp", value)
      OnPropertyChanged("TStamp")
    End Set
  End Property

  <Column("AID")>
  Public Property AID As String
    Get
      ' AID is stored as text under its own key.
      Return GetValue(Of String)("AID")
    End Get
    Set(value As String)
      SetValue("AID", value)
      OnPropertyChanged("AID")
    End Set
  End Property

  <Column("ASPNummer")>
  Public Property ASPNummer As Long
    Get
      Return GetValue(Of Long)("ASPNummer")
    End Get
    Set(value As Long)
      SetValue("ASPNummer", value)
      OnPropertyChanged("ASPNummer")
    End Set
  End Property

  <Column("PROJEKTSteuerungNr")>
  Public Property PROJEKTSteuerungNr As Integer
    Get
      ' The value is an Integer here, unlike the text Projektnummer.
      Return GetValue(Of Integer)("PROJEKTSteuerungNr")
    End Get
    Set(value As Integer)
      SetValue("PROJEKTSteuerungNr", value)
      OnPropertyChanged("PROJEKTSteuerungNr")
    End Set
  End Property

  <Column("GrpNr")>
  Public Property GrpNr As Integer
    Get
      ' GrpNr is an Integer column with the usual store-then-notify setter.
      Return GetValue(Of Integer)("GrpNr")
    End Get
    Set(value As Integer)
      SetValue("GrpNr", value)
      OnPropertyChanged("GrpNr")
    End Set
  End Property

  <Column("TypWV")>
  Public Property TypWV As String
    Get
      ' TypWV, TypAdr and TypErledigt are three separate text columns. Each is written only by its
      ' own setter.
      Return GetValue(Of String)("TypWV")
    End Get
    Set(value As String)
      SetValue("TypWV", value)
      OnPropertyChanged("TypWV")
    End Set
  End Property

  <Column("TypAdr")>
  Public Property TypAdr As String
    Get
      ' TypAdr is read under its own key, independent of TypWV.
      Return GetValue(Of String)("TypAdr")
    End Get
    Set(value As String)
      SetValue("TypAdr", value)
      OnPropertyChanged("TypAdr")
    End Set
  End Property

  <Column("Vermerk")>
  Public Property Vermerk As String
    Get
      Return GetValue(Of String)("Vermerk")
    End Get
    Set(value As String)
      ' Vermerk is stored as text with no length or content checks in this setter.
      SetValue("Vermerk", value)
      OnPropertyChanged("Vermerk")
    End Set
  End Property

  <Column("AktionsDokument")>
  Public Property AktionsDokument As String
    Get
      Return GetValue(Of String)("AktionsDokument")
    End Get
    Set(value As String)
      ' The value is stored as a string, and nothing in this class interprets it.
      SetValue("AktionsDokument", value)
      OnPropertyChanged("AktionsDokument")
    End Set
  End Property

  <Column("Erledigt_Von")>
  Public Property Erledigt_Von As String
    Get
      Return GetValue(Of String)("Erledigt_Von")
    End Get
    Set(value As String)
      ' Erledigt_Von is text, kept apart from the erledigt flag and the dat_Erledigt_Am date.
      SetValue("Erledigt_Von", value)
      OnPropertyChanged("Erledigt_Von")
    End Set
  End Property

  <Column("dat_Gestartet")>
  Public Property dat_Gestartet As Date
    Get
      Return GetValue(Of Date)("dat_Gestartet")
    End Get
    Set(value As Date)
      ' dat_Gestartet and dat_Erledigt_Am are independent Date columns. No ordering between them
      ' is enforced here.
      SetValue("dat_Gestartet", value)
      OnPropertyChanged("dat_Gestartet")
    End Set
  End Property

  <Column("dat_Erledigt_Am")>
  Public Property dat_Erledigt_Am As Date
    Get
      Return GetValue(Of Date)("dat_Erledigt_Am")
    End Get
    Set(value As Date)
      ' Setting this date does not set erledigt or Erledigt_Von.
      SetValue("dat_Erledigt_Am", value)
      OnPropertyChanged("dat_Erledigt_Am")
    End Set
  End Property

  <Column("iArtikelNr")>
  Public Property iArtikelNr As Integer
    Get
      Return GetValue(Of Integer)("iArtikelNr")
    End Get
    Set(value As Integer)
      ' iArtikelNr is an Integer, so the getter asks GetValue for Integer.
      SetValue("iArtikelNr", value)
      OnPropertyChanged("iArtikelNr")
    End Set
  End Property

  <Column("TypErledigt")>
  Public Property TypErledigt As String
    Get
      Return GetValue(Of String)("TypErledigt")
    End Get
    Set(value As String)
      SetValue("TypErledigt", value)
      OnPropertyChanged("TypErledigt")
    End Set
  End Property

  <Column("Angebotsnummer")>
  Public Property Angebotsnummer As Long
    Get
      Return GetValue(Of Long)("Angebotsnummer")
    End Get
    Set(value As Long)
      ' Angebotsnummer is a Long, while Auftragsnummer is text.
      SetValue("Angebotsnummer", value)
      OnPropertyChanged("Angebotsnummer")
    End Set
  End Property

  <Column("Serviceplan")>
  Public Property Serviceplan As Integer
    Get
      Return GetValue(Of Integer)("Serviceplan")
    End Get
    Set(value As Integer)
      ' Serviceplan is an Integer column with the same getter and setter pattern as GrpNr.
      SetValue("Serviceplan", value)
      OnPropertyChanged("Serviceplan")
    End Set
  End Property

  <Column("StepNummer")>
  Public Property StepNummer As Long
    Get
      Return GetValue(Of Long)("StepNummer")
    End Get
    Set(value As Long)
      ' This is the last mapped column. A new column needs its own attribute, both keys and the
      ' event name in the same form.
      SetValue("StepNummer", value)
      OnPropertyChanged("StepNummer")
    End Set
  End Property


#Region "Constructors"

  ''' <summary>
  ''' Sets nothing. Every property reads whatever EntityBase holds until it is assigned.
  ''' </summary>
  Public Sub New()
  End Sub

#End Region


End Class
