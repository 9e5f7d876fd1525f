Imports altatec.Database
Imports MySql.Data.MySqlClient
Imports altatec
Imports System.Collections.ObjectModel

''' <summary>
''' Holds one row of the projektzeiterfassung table as a bindable object. Every property setter
''' stores its value and raises a change notification through the base class.
''' Getprojektzeiterfassung fills new instances from a query, and Update and Delete write the
''' current instance back to the table, identified by Nummer.
''' </summary>
Public Class projektzeiterfassung
  Inherits altatec.MVVM.EntitieBase
  ''' <summary>
  ''' -1 marks an instance that has no key yet. Update replaces it with a value from the ZählerID
  ''' counter before it builds its INSERT, so a record made with the parameterless constructor gets
  ''' its key on its first save.
  ''' </summary>
  Private _Nummer As Long = -1
  Private _Datum As Date
  Private _Von As String
  Private _Bis As String
  Private _Minuten As Long
  Private _Anwender As String
  Private _Projektnummer As String
  Private _Projekt As String
  Private _Tätigkeit As String
  Private _Kategorie As String
  Private _Bemerkung As String
  Private _BerechnenJN As Integer
  Private _Ue47 As Integer
  Private _Ue48 As Integer
  Private _Ue49 As Integer
  Private _Ue50 As Integer
  Private _ALTATECNummer As Long
  Private _FB As String
  Private _ProjektnummerNeu As String
  Private _Auftragsnummer As Long
  Private _Stundenlohn As Double
  Private _Lohnkosten As Double
  Private _Pause As Double
  ''' <summary>
  ''' TStamp is read by Getprojektzeiterfassung but is in neither the INSERT nor the UPDATE column
  ''' list of Update, so a value set here never reaches the table.
  ''' </summary>
  Private _TStamp As Date
  Private _Bearbeiter As String
  Private _ASP As String
  Private _Tätigkeitskategorie As String
  Private _Berechnen As String
  Private _Aufschlag As String
  Private _Andrucken As String
  Private _TicketNummer As Long
  Private _AuftragsPos As String
  Private _AuftragsPosNummer As Long

  ''' <summary>
  ''' Leaves every field at its default, with Nummer at -1. Getprojektzeiterfassung creates each row
  ''' this way and then sets only the columns it reads.
  ''' </summary>
  Public Sub New()

  End Sub


  ''' <summary>
  ''' Assigns the backing fields directly instead of going through the properties, so building an
  ''' object this way raises no change notifications. The emisnummer argument is stored as
  ''' ALTATECNummer.
  ''' </summary>
  Public Sub New(
                 ByVal nummer As Long,
                 ByVal datum As Date,
                 ByVal von As String,
                 ByVal bis As String,
                 ByVal minuten As Long,
                 ByVal anwender As String,
                 ByVal projektnummer As String,
                 ByVal projekt As String,
                 ByVal tätigkeit As String,
                 ByVal kategorie As String,
                 ByVal bemerkung As String,
                 ByVal berechnenjn As Integer,
                 ByVal ue47 As Integer,
                 ByVal ue48 As Integer,
                 ByVal ue49 As Integer,
                 ByVal ue50 As Integer,
                 ByVal emisnummer As Long,
                 ByVal fb As String,
                 ByVal projektnummerneu As String,
                 ByVal auftragsnummer As Long,
                 ByVal stundenlohn As Double,
                 ByVal lohnkosten As Double,
                 ByVal pause As Double,
                 ByVal tstamp As Date,
                 ByVal bearbeiter As String,
                 ByVal asp As String,
                 ByVal tätigkeitskategorie As String,
                 ByVal berechnen As String,
                 ByVal aufschlag As String,
                 ByVal andrucken As String,
                 ByVal ticketnummer As Long,
                 ByVal auftragspos As String,
                 ByVal auftragsposnummer As Long)

    _Nummer = nummer
    _Datum = datum
    _Von = von
    _Bis = bis
    _Minuten = minuten
    _Anwender = anwender
    _Projektnummer = projektnummer
    _Projekt = projekt
    _Tätigkeit = tätigkeit
    _Kategorie = kategorie
    _Bemerkung = bemerkung
    _BerechnenJN = berechnenjn
    _Ue47 = ue47
    _Ue48 = ue48
    _Ue49 = ue49
    _Ue50 = ue50
    _ALTATECNummer = emisnummer
    _FB = fb
    _ProjektnummerNeu = projektnummerneu
    _Auftragsnummer = auftragsnummer
    _Stundenlohn = stundenlohn
    _Lohnkosten = lohnkosten
    _Pause = pause
    _TStamp = tstamp
    _Bearbeiter = bearbeiter
    _ASP = asp
    _Tätigkeitskategorie = tätigkeitskategorie
    _Berechnen = berechnen
    _Aufschlag = aufschlag
    _Andrucken = andrucken
    _TicketNummer = ticketnummer
    _AuftragsPos = auftragspos
    _AuftragsPosNummer = auftragsposnummer

  End Sub


  ''' <summary>
  ''' Nummer is the key that existsRecord checks and that Update and Delete put into their WHERE
  ''' clauses. Changing it on a loaded record points those statements at a different row.
  ''' </summary>
  Public Property Nummer() As Long
    Get
      Return _Nummer
    End Get
    Set(ByVal value As Long)
      _Nummer = value
      ' The string passed must match the property name exactly, because bindings look up the
      ' changed property by that name. Every setter below follows the same pattern.
      NotifyPropertyChanged("Nummer")
    End Set
  End Property


  ''' <summary>
  ''' Filled with GetDateTime when loaded and written through SqlDatum in Update.
  ''' </summary>
  Public Property Datum() As Date
    Get
      Return _Datum
    End Get
    Set(ByVal value As Date)
      _Datum = value
      NotifyPropertyChanged("Datum")
    End Set
  End Property


  ''' <summary>
  ''' Von and Bis are kept as text, not as times, and are written quoted after escaping. No link to
  ''' Minuten is computed in this class.
  ''' </summary>
  Public Property Von() As String
    Get
      Return _Von
    End Get
    Set(ByVal value As String)
      _Von = value
      NotifyPropertyChanged("Von")
    End Set
  End Property


  Public Property Bis() As String
    Get
      Return _Bis
    End Get
    Set(ByVal value As String)
      _Bis = value
      NotifyPropertyChanged("Bis")
    End Set
  End Property


  Public Property Minuten() As Long
    Get
      Return _Minuten
    End Get
    Set(ByVal value As Long)
      _Minuten = value
      NotifyPropertyChanged("Minuten")
    End Set
  End Property


  Public Property Anwender() As String
    Get
      Return _Anwender
    End Get
    Set(ByVal value As String)
      _Anwender = value
      NotifyPropertyChanged("Anwender")
    End Set
  End Property


  Public Property Projektnummer() As String
    Get
      Return _Projektnummer
    End Get
    Set(ByVal value As String)
      _Projektnummer = value
      NotifyPropertyChanged("Projektnummer")
    End Set
  End Property


  Public Property Projekt() As String
    Get
      Return _Projekt
    End Get
    Set(ByVal value As String)
      _Projekt = value
      NotifyPropertyChanged("Projekt")
    End Set
  End Property


  Public Property Tätigkeit() As String
    Get
      Return _Tätigkeit
    End Get
    Set(ByVal value As String)
      _Tätigkeit = value
      NotifyPropertyChanged("Tätigkeit")
    End Set
  End Property


  Public Property Kategorie() As String
    Get
      Return _Kategorie
    End Get
    Set(ByVal value As String)
      _Kategorie = value
      NotifyPropertyChanged("Kategorie")
    End Set
  End Property


  Public Property Bemerkung() As String
    Get
      Return _Bemerkung
    End Get
    Set(ByVal value As String)
      _Bemerkung = value
      NotifyPropertyChanged("Bemerkung")
    End Set
  End Property


  ''' <summary>
  ''' BerechnenJN and the Ue47 to Ue50 values are Integers that Update concatenates unquoted into
  ''' its SQL.
  ''' </summary>
  Public Property BerechnenJN() As Integer
    Get
      Return _BerechnenJN
    End Get
    Set(ByVal value As Integer)
      _BerechnenJN = value
      NotifyPropertyChanged("BerechnenJN")
    End Set
  End Property


  Public Property Ue47() As Integer
    Get
      Return _Ue47
    End Get
    Set(ByVal value As Integer)
      _Ue47 = value
      NotifyPropertyChanged("Ue47")
    End Set
  End Property


  Public Property Ue48() As Integer
    Get
      Return _Ue48
    End Get
    Set(ByVal value As Integer)
      _Ue48 = value
      NotifyPropertyChanged("Ue48")
    End Set
  End Property


  Public Property Ue49() As Integer
    Get
      Return _Ue49
    End Get
    Set(ByVal value As Integer)
      _Ue49 = value
      NotifyPropertyChanged("Ue49")
    End Set
  End Property


  Public Property Ue50() As Integer
    Get
      Return _Ue50
    End Get
    Set(ByVal value As Integer)
      _Ue50 = value
      NotifyPropertyChanged("Ue50")
    End Set
  End Property


  Public Property ALTATECNummer() As Long
    Get
      Return _ALTATECNummer
    End Get
    Set(ByVal value As Long)
      _ALTATECNummer = value
      NotifyPropertyChanged("ALTATECNummer")
    End Set
  End Property


  Public Property FB() As String
    Get
      Return _FB
    End Get
    Set(ByVal value As String)
      _FB = value
      NotifyPropertyChanged("FB")
    End Set
  End Property


  Public Property ProjektnummerNeu() As String
    Get
      Return _ProjektnummerNeu
    End Get
    Set(ByVal value As String)
      _ProjektnummerNeu = value
      NotifyPropertyChanged("ProjektnummerNeu")
    End Set
  End Property


  Public Property Auftragsnummer() As Long
    Get
      Return _Auftragsnummer
    End Get
    Set(ByVal value As Long)
      _Auftragsnummer = value
      NotifyPropertyChanged("Auftragsnummer")
    End Set
  End Property


  ''' <summary>
  ''' Stundenlohn, Lohnkosten and Pause are Doubles that Update formats through SqlZahl rather than
  ''' plain concatenation. None of them is derived from another value here.
  ''' </summary>
  Public Property Stundenlohn() As Double
    Get
      Return _Stundenlohn
    End Get
    Set(ByVal value As Double)
      _Stundenlohn = value
      NotifyPropertyChanged("Stundenlohn")
    End Set
  End Property


  Public Property Lohnkosten() As Double
    Get
      Return _Lohnkosten
    End Get
    Set(ByVal value As Double)
      _Lohnkosten = value
      NotifyPropertyChanged("Lohnkosten")
    End Set
  End Property


  Public Property Pause() As Double
    Get
      Return _Pause
    End Get
    Set(ByVal value As Double)
      _Pause = value
      NotifyPropertyChanged("Pause")
    End Set
  End Property


  Public Property TStamp() As Date
    Get
      Return _TStamp
    End Get
    Set(ByVal value As Date)
      _TStamp = value
      NotifyPropertyChanged("TStamp")
    End Set
  End Property


  Public Property Bearbeiter() As String
    Get
      Return _Bearbeiter
    End Get
    Set(ByVal value As String)
      _Bearbeiter = value
      NotifyPropertyChanged("Bearbeiter")
    End Set
  End Property


  Public Property ASP() As String
    Get
      Return _ASP
    End Get
    Set(ByVal value As String)
      _ASP = value
      NotifyPropertyChanged("ASP")
    End Set
  End Property


  Public Property Tätigkeitskategorie() As String
    Get
      Return _Tätigkeitskategorie
    End Get
    Set(ByVal value As String)
      _Tätigkeitskategorie = value
      NotifyPropertyChanged("Tätigkeitskategorie")
    End Set
  End Property


  ''' <summary>
  ''' Berechnen is a text column separate from the Integer BerechnenJN, and each is read and written
  ''' on its own.
  ''' </summary>
  Public Property Berechnen() As String
    Get
      Return _Berechnen
    End Get
    Set(ByVal value As String)
      _Berechnen = value
      NotifyPropertyChanged("Berechnen")
    End Set
  End Property


  Public Property Aufschlag() As String
    Get
      Return _Aufschlag
    End Get
    Set(ByVal value As String)
      _Aufschlag = value
      NotifyPropertyChanged("Aufschlag")
    End Set
  End Property


  Public Property Andrucken() As String
    Get
      Return _Andrucken
    End Get
    Set(ByVal value As String)
      _Andrucken = value
      NotifyPropertyChanged("Andrucken")
    End Set
  End Property


  Public Property TicketNummer() As Long
    Get
      Return _TicketNummer
    End Get
    Set(ByVal value As Long)
      _TicketNummer = value
      NotifyPropertyChanged("TicketNummer")
    End Set
  End Property


  Public Property AuftragsPos() As String
    Get
      Return _AuftragsPos
    End Get
    Set(ByVal value As String)
      _AuftragsPos = value
      NotifyPropertyChanged("AuftragsPos")
    End Set
  End Property


  Public Property AuftragsPosNummer() As Long
    Get
      Return _AuftragsPosNummer
    End Get
    Set(ByVal value As Long)
      _AuftragsPosNummer = value
      NotifyPropertyChanged("AuftragsPosNummer")
    End Set
  End Property

  ''' <summary>
  ''' gibt nur die gewählten Felder zurück (ObservableCollection Of projektzeiterfassung)
  ''' </summary>
  ''' <param name="sFelder">* für alle Felder oder durch Komma getrennt</param>
  ''' <param name="WhereBediengung">String.Empty für alle Datensätze oder WHERE ohne WHERE. Zum Beispiel: BEZEICHNUNG = 'Vogel'</param>
  ''' <returns>ObservableCollection(Of projektzeiterfassung)</returns>
  Public Function Getprojektzeiterfassung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of projektzeiterfassung)
    ' Stays empty when the query returns no rows, so callers get an empty collection rather than
    ' Nothing.
    Dim result As New ObservableCollection(Of projektzeiterfassung)
    altatecClient.Init(Nothing)
    Dim sSQL As String = String.Empty
    ' Upper-cases the requested list and strips a "PROJEKTZEITERFASSUNG." prefix so the names can
    ' be matched against the Case labels below. For example, "projektzeiterfassung.Nummer, Datum"
    ' becomes {"NUMMER", " DATUM"}, and Trim later removes the leading space. The SQL itself still
    ' uses sFelder unchanged.
    Dim sOneFeld As String() = Split(sFelder.ToUpper.Replace("PROJEKTZEITERFASSUNG.", ""), ",")

    ' Only the exact string "*" selects the positional read path below. Any other value, including
    ' "*" with surrounding spaces, goes through the per-field branch.
    If sFelder = "*" Then
      If WhereBediengung = String.Empty Then
        sSQL = "SELECT * FROM projektzeiterfassung;"
      Else
        ' The condition is inserted as-is after WHERE, so it must already be a valid MySQL
        ' expression over this table's columns.
        sSQL = String.Format("SELECT * FROM projektzeiterfassung WHERE {0}; ", WhereBediengung)
      End If
    Else
      If WhereBediengung = String.Empty Then
        sSQL = String.Format("SELECT {0} FROM projektzeiterfassung;", sFelder)
      Else
        sSQL = String.Format("SELECT {0} FROM projektzeiterfassung WHERE {1}; ", sFelder, WhereBediengung)
      End If

    End If
    ' This block assigns sSQL again, and its text is the statement that actually runs. For "*" it
    ' gives the same text as the branch above, because "SELECT {0}" with "*" yields "SELECT *
    ' ...".
    If WhereBediengung = String.Empty Then
      sSQL = String.Format("SELECT {0} FROM projektzeiterfassung;", sFelder)
    Else
      sSQL = String.Format("SELECT {0} FROM projektzeiterfassung WHERE {1}; ", sFelder, WhereBediengung)
    End If

    ' Using disposes the container, and with it the reader, when the loop ends or an exception
    ' leaves the block.
    Using Data As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
      ' HasRows guards the loop; on an empty result Read would also return False at once.
      If Data.Reader.HasRows Then
        While Data.Reader.Read
          Dim projektzeiterfassung As New projektzeiterfassung
          ' In the "*" case each column is tested for NULL by position but read by name. The table
          ' must therefore keep Nummer at ordinal 0 through AuftragsPosNummer at ordinal 32, in
          ' exactly this order. A NULL column leaves the property at its default: Nummer -1, an
          ' empty Date, Nothing or 0.
          If sFelder = "*" Then

            If Not Data.Reader.IsDBNull(0) Then
              ' Numeric columns are assigned from Object by implicit conversion to the property
              ' type, so a column value that cannot convert raises an exception here.
              projektzeiterfassung.Nummer = Data.Reader("Nummer")
            End If
            If Not Data.Reader.IsDBNull(1) Then
              ' Datum and TStamp use GetDateTime, so those columns must hold values the reader can
              ' return as DateTime.
              projektzeiterfassung.Datum = Data.Reader.GetDateTime("Datum")
            End If
            If Not Data.Reader.IsDBNull(2) Then
              ' Text columns go through ToString, and only NULL is skipped, so an empty column
              ' yields "".
              projektzeiterfassung.Von = Data.Reader("Von").ToString
            End If
            If Not Data.Reader.IsDBNull(3) Then
              projektzeiterfassung.Bis = Data.Reader("Bis").ToString
            End If
            If Not Data.Reader.IsDBNull(4) Then
              projektzeiterfassung.Minuten = Data.Reader("Minuten")
            End If
            If Not Data.Reader.IsDBNull(5) Then
              projektzeiterfassung.Anwender = Data.Reader("Anwender").ToString
            End If
            If Not Data.Reader.IsDBNull(6) Then
              projektzeiterfassung.Projektnummer = Data.Reader("Projektnummer").ToString
            End If
            If Not Data.Reader.IsDBNull(7) Then
              projektzeiterfassung.Projekt = Data.Reader("Projekt").ToString
            End If
            If Not Data.Reader.IsDBNull(8) Then
              projektzeiterfassung.Tätigkeit = Data.Reader("Tätigkeit").ToString
            End If
            If Not Data.Reader.IsDBNull(9) Then
              projektzeiterfassung.Kategorie = Data.Reader("Kategorie").ToString
            End If
            If Not Data.Reader.IsDBNull(10) Then
              projektzeiterfassung.Bemerkung = Data.Reader("Bemerkung").ToString
            End If
            If Not Data.Reader.IsDBNull(11) Then
              projektzeiterfassung.BerechnenJN = Data.Reader("BerechnenJN")
            End If
            If Not Data.Reader.IsDBNull(12) Then
              projektzeiterfassung.Ue47 = Data.Reader("Ue47")
            End If
            If Not Data.Reader.IsDBNull(13) Then
              projektzeiterfassung.Ue48 = Data.Reader("Ue48")
            End If
            If Not Data.Reader.IsDBNull(14) Then
              projektzeiterfassung.Ue49 = Data.Reader("Ue49")
            End If
            If Not Data.Reader.IsDBNull(15) Then
              projektzeiterfassung.Ue50 = Data.Reader("Ue50")
            End If
            If Not Data.Reader.IsDBNull(16) Then
              projektzeiterfassung.ALTATECNummer = Data.Reader("ALTATECNummer")
            End If
            If Not Data.Reader.IsDBNull(17) Then
              projektzeiterfassung.FB = Data.Reader("FB").ToString
            End If
            If Not Data.Reader.IsDBNull(18) Then
              projektzeiterfassung.ProjektnummerNeu = Data.Reader("ProjektnummerNeu").ToString
            End If
            If Not Data.Reader.IsDBNull(19) Then
              projektzeiterfassung.Auftragsnummer = Data.Reader("Auftragsnummer")
            End If
            If Not Data.Reader.IsDBNull(20) Then
              projektzeiterfassung.Stundenlohn = Data.Reader("Stundenlohn")
            End If
            If Not Data.Reader.IsDBNull(21) Then
              projektzeiterfassung.Lohnkosten = Data.Reader("Lohnkosten")
            End If
            If Not Data.Reader.IsDBNull(22) Then
              projektzeiterfassung.Pause = Data.Reader("Pause")
            End If
            If Not Data.Reader.IsDBNull(23) Then
              projektzeiterfassung.TStamp = Data.Reader.GetDateTime("TStamp")
            End If
            If Not Data.Reader.IsDBNull(24) Then
              projektzeiterfassung.Bearbeiter = Data.Reader("Bearbeiter").ToString
            End If
            If Not Data.Reader.IsDBNull(25) Then
              projektzeiterfassung.ASP = Data.Reader("ASP").ToString
            End If
            If Not Data.Reader.IsDBNull(26) Then
              projektzeiterfassung.Tätigkeitskategorie = Data.Reader("Tätigkeitskategorie").ToString
            End If
            If Not Data.Reader.IsDBNull(27) Then
              projektzeiterfassung.Berechnen = Data.Reader("Berechnen").ToString
            End If
            If Not Data.Reader.IsDBNull(28) Then
              projektzeiterfassung.Aufschlag = Data.Reader("Aufschlag").ToString
            End If
            If Not Data.Reader.IsDBNull(29) Then
              projektzeiterfassung.Andrucken = Data.Reader("Andrucken").ToString
            End If
            If Not Data.Reader.IsDBNull(30) Then
              projektzeiterfassung.TicketNummer = Data.Reader("TicketNummer")
            End If
            If Not Data.Reader.IsDBNull(31) Then
              projektzeiterfassung.AuftragsPos = Data.Reader("AuftragsPos").ToString
            End If
            If Not Data.Reader.IsDBNull(32) Then
              projektzeiterfassung.AuftragsPosNummer = Data.Reader("AuftragsPosNummer")
            End If

          Else
            ' Only the fields named in the list are read, and properties for all other columns
            ' keep their defaults. Names without a matching Case are ignored. Each listed name is
            ' looked up with GetOrdinal, which throws if the result set has no such column.
            For Each Feld As String In sOneFeld
              Select Case Feld.Trim
                Case "NUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Nummer")) Then projektzeiterfassung.Nummer = Data.Reader("Nummer")

                Case "DATUM"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Datum")) Then projektzeiterfassung.Datum = Data.Reader.GetDateTime("Datum")

                Case "VON"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Von")) Then projektzeiterfassung.Von = Data.Reader("Von").ToString

                Case "BIS"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Bis")) Then projektzeiterfassung.Bis = Data.Reader("Bis").ToString

                Case "MINUTEN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Minuten")) Then projektzeiterfassung.Minuten = Data.Reader("Minuten")

                Case "ANWENDER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Anwender")) Then projektzeiterfassung.Anwender = Data.Reader("Anwender").ToString

                Case "PROJEKTNUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Projektnummer")) Then projektzeiterfassung.Projektnummer = Data.Reader("Projektnummer").ToString

                Case "PROJEKT"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Projekt")) Then projektzeiterfassung.Projekt = Data.Reader("Projekt").ToString

                Case "TÄTIGKEIT"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Tätigkeit")) Then projektzeiterfassung.Tätigkeit = Data.Reader("Tätigkeit").ToString

                Case "KATEGORIE"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Kategorie")) Then projektzeiterfassung.Kategorie = Data.Reader("Kategorie").ToString

                Case "BEMERKUNG"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Bemerkung")) Then projektzeiterfassung.Bemerkung = Data.Reader("Bemerkung").ToString

                Case "BERECHNENJN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("BerechnenJN")) Then projektzeiterfassung.BerechnenJN = Data.Reader("BerechnenJN")

                Case "UE47"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Ue47")) Then projektzeiterfassung.Ue47 = Data.Reader("Ue47")

                Case "UE48"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Ue48")) Then projektzeiterfassung.Ue48 = Data.Reader("Ue48")

                Case "UE49"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Ue49")) Then projektzeiterfassung.Ue49 = Data.Reader("Ue49")

                Case "UE50"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Ue50")) Then projektzeiterfassung.Ue50 = Data.Reader("Ue50")

                ' Both names read the ALTATECNummer column, so that column must be in the result
                ' set whichever of the two names was requested.
                Case "EMISNUMMER", "ALTATECNUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("ALTATECNummer")) Then projektzeiterfassung.ALTATECNummer = Data.Reader("ALTATECNummer")

                Case "FB"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("FB")) Then projektzeiterfassung.FB = Data.Reader("FB").ToString

                Case "PROJEKTNUMMERNEU"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("ProjektnummerNeu")) Then projektzeiterfassung.ProjektnummerNeu = Data.Reader("ProjektnummerNeu").ToString

                Case "AUFTRAGSNUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Auftragsnummer")) Then projektzeiterfassung.Auftragsnummer = Data.Reader("Auftragsnummer")

                Case "STUNDENLOHN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Stundenlohn")) Then projektzeiterfassung.Stundenlohn = Data.Reader("Stundenlohn")

                Case "LOHNKOSTEN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Lohnkosten")) Then projektzeiterfassung.Lohnkosten = Data.Reader("Lohnkosten")

                Case "PAUSE"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Pause")) Then projektzeiterfassung.Pause = Data.Reader("Pause")

                Case "TSTAMP"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("TStamp")) Then projektzeiterfassung.TStamp = Data.Reader.GetDateTime("TStamp")

                Case "BEARBEITER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Bearbeiter")) Then projektzeiterfassung.Bearbeiter = Data.Reader("Bearbeiter").ToString

                Case "ASP"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("ASP")) Then projektzeiterfassung.ASP = Data.Reader("ASP").ToString

                Case "TÄTIGKEITSKATEGORIE"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Tätigkeitskategorie")) Then projektzeiterfassung.Tätigkeitskategorie = Data.Reader("Tätigkeitskategorie").ToString

                Case "BERECHNEN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Berechnen")) Then projektzeiterfassung.Berechnen = Data.Reader("Berechnen").ToString

                Case "AUFSCHLAG"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Aufschlag")) Then projektzeiterfassung.Aufschlag = Data.Reader("Aufschlag").ToString

                Case "ANDRUCKEN"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("Andrucken")) Then projektzeiterfassung.Andrucken = Data.Reader("Andrucken").ToString

                Case "TICKETNUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("TicketNummer")) Then projektzeiterfassung.TicketNummer = Data.Reader("TicketNummer")

                Case "AUFTRAGSPOS"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("AuftragsPos")) Then projektzeiterfassung.AuftragsPos = Data.Reader("AuftragsPos").ToString

                Case "AUFTRAGSPOSNUMMER"
                  If Not Data.Reader.IsDBNull(Data.Reader.GetOrdinal("AuftragsPosNummer")) Then projektzeiterfassung.AuftragsPosNummer = Data.Reader("AuftragsPosNummer")

              End Select

            Next
          End If
          ' Each loaded record remembers the Database it came from, in the base-class Database
          ' property.
          projektzeiterfassung.Database = Datenbank
          result.Add(projektzeiterfassung)
        End While
      End If
    End Using
    ' Rows come back in the order the database returns them, because no ORDER BY is added here.
    Return result
  End Function


  ''' <summary>
  ''' Chooses INSERT only when no row with this Nummer exists and AnlegenWennNeu is True. In every
  ''' other case it sends an UPDATE keyed by Nummer. If the row is missing and AnlegenWennNeu is
  ''' False, that UPDATE matches no row.
  ''' </summary>
  Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
    ' Looks up the current Nummer. An instance still at -1 normally finds no row, so it takes the
    ' INSERT path when AnlegenWennNeu allows it.
    Dim Rows As Boolean = altatec.Database.MySql.existsRecord("projektzeiterfassung", "Nummer", Nummer, Datenbank)
    Dim sSQL As String = String.Empty
    If Rows = False And AnlegenWennNeu Then
      ' When Datenbank is Nothing, a new Database instance supplies the counter. Assigning through
      ' the property raises a change notification, so a bound view sees the new key. For example,
      ' a new entry with Nummer -1 and AnlegenWennNeu True takes the next counter value, and that
      ' value is what the INSERT writes.
      If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("projektzeiterfassung")
      ' Text values are escaped by SqlText and wrapped in single quotes, while numbers are
      ' appended directly. A property left at Nothing is written as '' rather than NULL. For
      ' example, a Bemerkung of it's done becomes 'it\'s done'.
      sSQL = "INSERT INTO projektzeiterfassung(Nummer, Datum, Von, Bis, Minuten, Anwender, Projektnummer, Projekt, Tätigkeit, Kategorie, Bemerkung, BerechnenJN, Ue47, Ue48, Ue49, Ue50, ALTATECNummer, FB, ProjektnummerNeu, Auftragsnummer, Stundenlohn, Lohnkosten, Pause, Bearbeiter, ASP, Tätigkeitskategorie, Berechnen, Aufschlag, Andrucken, TicketNummer, AuftragsPos, AuftragsPosNummer) " &
             "VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(Von) & "', '" & SqlText(Bis) & "', " & Minuten & ", '" & SqlText(Anwender) & "', '" & SqlText(Projektnummer) & "', '" & SqlText(Projekt) & "', '" & SqlText(Tätigkeit) & "', '" & SqlText(Kategorie) & "', '" & SqlText(Bemerkung) & "', " & BerechnenJN & ", " & Ue47 & ", " & Ue48 & ", " & Ue49 & ", " & Ue50 & ", " & ALTATECNummer & ", '" & SqlText(FB) & "', '" & SqlText(ProjektnummerNeu) & "', " & Auftragsnummer & ", " & SqlZahl(Stundenlohn) & ", " & SqlZahl(Lohnkosten) & ", " & SqlZahl(Pause) & ", '" & SqlText(Bearbeiter) & "', '" & SqlText(ASP) & "', '" & SqlText(Tätigkeitskategorie) & "', '" & SqlText(Berechnen) & "', '" & SqlText(Aufschlag) & "', '" & SqlText(Andrucken) & "', " & TicketNummer & ", '" & SqlText(AuftragsPos) & "', " & AuftragsPosNummer & ");"
    Else
      ' Writes every column the INSERT lists, including Nummer set to its own value. TStamp is
      ' again left out.
      sSQL = "UPDATE projektzeiterfassung SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "', Von = '" & SqlText(Von) & "', Bis = '" & SqlText(Bis) & "', Minuten = " & Minuten & ", Anwender = '" & SqlText(Anwender) & "', Projektnummer = '" & SqlText(Projektnummer) & "', Projekt = '" & SqlText(Projekt) & "', Tätigkeit = '" & SqlText(Tätigkeit) & "', Kategorie = '" & SqlText(Kategorie) & "', Bemerkung = '" & SqlText(Bemerkung) & "', BerechnenJN = " & BerechnenJN & ", Ue47 = " & Ue47 & ", Ue48 = " & Ue48 & ", Ue49 = " & Ue49 & ", Ue50 = " & Ue50 & ", ALTATECNummer = " & ALTATECNummer & ", FB = '" & SqlText(FB) & "', ProjektnummerNeu = '" & SqlText(ProjektnummerNeu) & "', Auftragsnummer = " & Auftragsnummer & ", Stundenlohn = " & SqlZahl(Stundenlohn) & ", Lohnkosten = " & SqlZahl(Lohnkosten) & ", Pause = " & SqlZahl(Pause) & ", Bearbeiter = '" & SqlText(Bearbeiter) & "', ASP = '" & SqlText(ASP) & "', Tätigkeitskategorie = '" & SqlText(Tätigkeitskategorie) & "', Berechnen = '" & SqlText(Berechnen) & "', Aufschlag = '" & SqlText(Aufschlag) & "', Andrucken = '" & SqlText(Andrucken) & "', TicketNummer = " & TicketNummer & ", AuftragsPos = '" & SqlText(AuftragsPos) & "', AuftragsPosNummer = " & AuftragsPosNummer & " WHERE Nummer = " & Nummer & ";"
    End If
    ' The Boolean from ExecuteNonQuery is returned unchanged, so callers cannot tell from it
    ' whether the INSERT or the UPDATE ran.
    Return altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank)
  End Function

  Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
    ' Matches only on Nummer. For an instance that was never saved and still has Nummer -1, the
    ' statement targets Nummer = -1.
    Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM projektzeiterfassung WHERE Nummer = " & Nummer, Datenbank)
  End Function

  Private Shared Function SqlText(ByVal value As String) As String
    ' Nothing becomes an empty string, so the concatenation in Update always produces a quoted
    ' literal.
    If value Is Nothing Then Return String.Empty
    ' EscapeString backslash-escapes quotes and other special characters. The caller adds the
    ' surrounding single quotes.
    Return MySqlHelper.EscapeString(value)
  End Function


End Class
