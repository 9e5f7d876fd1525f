Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM.Converter
Imports System.Windows.Media.Imaging
Imports System.Globalization.CultureInfo

''' <summary>
''' Entity that mirrors one row of the wiedervorlage table. Each column has a backing field and a
''' property that raises NotifyPropertyChanged from the base class. Getwiedervorlage turns query
''' rows into instances, and Update and Delete write an instance back, keyed by nummer.
''' </summary>
Public Class wiedervorlage : Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' Parameterless constructor that leaves every field at its default, so nummer stays -1 and
    ''' Update will draw a new number for it. Getwiedervorlage uses this constructor and then fills
    ''' the properties one by one.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so no NotifyPropertyChanged event fires while the
    ''' object is built. The arguments follow the same column order that the "*" branch of
    ''' Getwiedervorlage checks by position, 0 for nummer through 39 for Angebotsnummer.
    ''' </summary>
    Public Sub New(nummer As Long, von_mitarbeiter As String, an_mitarbeiter As String, datum As Date, uhrzeit As Date, text As String, erledigt As Integer, nichtmehr_erinnern As Integer, emisnummer As Long, kunden_name_1 As String, errinnern_am As Date, wav As String, auftragjn As Integer, auftragsnummer As String, auftragsmandantennummer As String, projektnummer As String, textm As String, asp As String, rueckmeldung As Integer, faelligbis As Date, ue48 As Long, ue49 As Long, ue50 As Long, geändertam As Date, tempzeit As String, tstamp As Date, aid As String, aspnummer As Long, projektsteuerungnr As Long, grpnr As Long, typwv As String, typadr As String, vermerk As String, aktionsdokument As String, erledigt_von As String, dat_gestartet As Date, dat_erledigt_am As Date, iartikelnr As Long, typerledigt As String, angebotsnummer As Long)
        _nummer = nummer
        _von_mitarbeiter = von_mitarbeiter
        _an_mitarbeiter = an_mitarbeiter
        _datum = datum
        _uhrzeit = uhrzeit
        _text = text
        _erledigt = erledigt
        _nichtmehr_erinnern = nichtmehr_erinnern
        ' The emisnummer argument is stored in ALTATECNummer. The field selector in
        ' Getwiedervorlage likewise accepts both EMISNUMMER and ALTATECNUMMER for this one column.
        _ALTATECNummer = emisnummer
        _Kunden_Name_1 = kunden_name_1
        _errinnern_am = errinnern_am
        _WAV = wav
        _AuftragJN = auftragjn
        _Auftragsnummer = auftragsnummer
        _AuftragsMandantennummer = auftragsmandantennummer
        _Projektnummer = projektnummer
        _TextM = textm
        _ASP = asp
        _Rueckmeldung = rueckmeldung
        _FaelligBis = faelligbis
        _Ue48 = ue48
        _Ue49 = ue49
        _Ue50 = ue50
        _GeändertAm = geändertam
        _TempZeit = tempzeit
        _TStamp = tstamp
        _AID = aid
        _ASPNummer = aspnummer
        _PROJEKTSteuerungNr = projektsteuerungnr
        _GrpNr = grpnr
        _TypWV = typwv
        _TypAdr = typadr
        _Vermerk = vermerk
        _AktionsDokument = aktionsdokument
        _Erledigt_Von = erledigt_von
        _dat_Gestartet = dat_gestartet
        _dat_Erledigt_Am = dat_erledigt_am
        _iArtikelNr = iartikelnr
        _TypErledigt = typerledigt
        _Angebotsnummer = angebotsnummer

    End Sub

#Region " Eigentschafen "
    ''' <summary>
    ''' -1 marks a record that has no number yet. Update asks ZählerID for a fresh value only while
    ''' nummer is still -1, so a caller that assigns its own number before saving skips the counter.
    ''' </summary>
    Private _nummer As Long = -1
    ''' <summary>
    ''' nummer is the key for every write: the existence check in Update, the WHERE of the UPDATE
    ''' statement and Delete all use it. Changing it on a loaded object therefore points those
    ''' statements at a different row.
    ''' </summary>
    Public Property nummer As Long
        Get
            Return _nummer
        End Get
        Set(value As Long)
            ' Each setter stores the value first and then raises the notification, even when the
            ' new value equals the old one. Bound views are therefore told about every assignment,
            ' including the ones Getwiedervorlage makes while loading a row.
            _nummer = value
            NotifyPropertyChanged("nummer")
        End Set
    End Property
    Private _von_mitarbeiter As String
    Public Property von_mitarbeiter As String
        Get
            Return _von_mitarbeiter
        End Get
        Set(value As String)
            _von_mitarbeiter = value
            NotifyPropertyChanged("von_mitarbeiter")
        End Set
    End Property
    Private _an_mitarbeiter As String
    Public Property an_mitarbeiter As String
        Get
            Return _an_mitarbeiter
        End Get
        Set(value As String)
            _an_mitarbeiter = value
            NotifyPropertyChanged("an_mitarbeiter")
        End Set
    End Property
    ''' <summary>
    ''' datum is held as a full Date. It is read with GetDateTime and written through SqlDatum, and
    ''' the class itself never separates a date part from a time part.
    ''' </summary>
    Private _datum As Date
    Public Property datum As Date
        Get
            Return _datum
        End Get
        Set(value As Date)
            _datum = value
            NotifyPropertyChanged("datum")
        End Set
    End Property
    ''' <summary>
    ''' uhrzeit is also a full Date, not a TimeSpan. It is loaded and saved exactly like datum, so
    ''' the date portion it carries is whatever the column returned.
    ''' </summary>
    Private _uhrzeit As Date
    Public Property uhrzeit As Date
        Get
            Return _uhrzeit
        End Get
        Set(value As Date)
            _uhrzeit = value
            NotifyPropertyChanged("uhrzeit")
        End Set
    End Property
    Private _text As String
    Public Property text As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = value
            NotifyPropertyChanged("text")
        End Set
    End Property
    ''' <summary>
    ''' erledigt, nichtmehr_erinnern, AuftragJN and Rueckmeldung are Integer rather than Boolean.
    ''' Update writes them unquoted as plain numbers, so whatever values the table holds pass
    ''' through unchanged and are not limited to 0 and 1 here.
    ''' </summary>
    Private _erledigt As Integer
    Public Property erledigt As Integer
        Get
            Return _erledigt
        End Get
        Set(value As Integer)
            _erledigt = value
            NotifyPropertyChanged("erledigt")
        End Set
    End Property
    Private _nichtmehr_erinnern As Integer
    Public Property nichtmehr_erinnern As Integer
        Get
            Return _nichtmehr_erinnern
        End Get
        Set(value As Integer)
            _nichtmehr_erinnern = value
            NotifyPropertyChanged("nichtmehr_erinnern")
        End Set
    End Property
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Kunden_Name_1 and the other String fields stay Nothing when their column is NULL or not
    ''' selected. On write, Nothing becomes an empty quoted string, so a NULL read back from the
    ''' table is saved as ''.
    ''' </summary>
    Private _Kunden_Name_1 As String
    Public Property Kunden_Name_1 As String
        Get
            Return _Kunden_Name_1
        End Get
        Set(value As String)
            _Kunden_Name_1 = value
            NotifyPropertyChanged("Kunden_Name_1")
        End Set
    End Property
    ''' <summary>
    ''' errinnern_am keeps Date's default value (1 January of year 1) when the column is NULL.
    ''' Update writes that default through SqlDatum rather than writing NULL.
    ''' </summary>
    Private _errinnern_am As Date
    Public Property errinnern_am As Date
        Get
            Return _errinnern_am
        End Get
        Set(value As Date)
            _errinnern_am = value
            NotifyPropertyChanged("errinnern_am")
        End Set
    End Property
    Private _WAV As String
    Public Property WAV As String
        Get
            Return _WAV
        End Get
        Set(value As String)
            _WAV = value
            NotifyPropertyChanged("WAV")
        End Set
    End Property
    Private _AuftragJN As Integer
    Public Property AuftragJN As Integer
        Get
            Return _AuftragJN
        End Get
        Set(value As Integer)
            _AuftragJN = value
            NotifyPropertyChanged("AuftragJN")
        End Set
    End Property
    Private _Auftragsnummer As String
    Public Property Auftragsnummer As String
        Get
            Return _Auftragsnummer
        End Get
        Set(value As String)
            _Auftragsnummer = value
            NotifyPropertyChanged("Auftragsnummer")
        End Set
    End Property
    Private _AuftragsMandantennummer As String
    Public Property AuftragsMandantennummer As String
        Get
            Return _AuftragsMandantennummer
        End Get
        Set(value As String)
            _AuftragsMandantennummer = value
            NotifyPropertyChanged("AuftragsMandantennummer")
        End Set
    End Property
    Private _Projektnummer As String
    Public Property Projektnummer As String
        Get
            Return _Projektnummer
        End Get
        Set(value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property
    Private _TextM As String
    Public Property TextM As String
        Get
            Return _TextM
        End Get
        Set(value As String)
            _TextM = value
            NotifyPropertyChanged("TextM")
        End Set
    End Property
    Private _ASP As String
    Public Property ASP As String
        Get
            Return _ASP
        End Get
        Set(value As String)
            _ASP = value
            NotifyPropertyChanged("ASP")
        End Set
    End Property
    Private _Rueckmeldung As Integer
    Public Property Rueckmeldung As Integer
        Get
            Return _Rueckmeldung
        End Get
        Set(value As Integer)
            _Rueckmeldung = value
            NotifyPropertyChanged("Rueckmeldung")
        End Set
    End Property
    ''' <summary>
    ''' FaelligBis is loaded with GetDateTime by name and written through SqlDatum in quotes, like
    ''' every other Date field except TStamp.
    ''' </summary>
    Private _FaelligBis As Date
    Public Property FaelligBis As Date
        Get
            Return _FaelligBis
        End Get
        Set(value As Date)
            _FaelligBis = value
            NotifyPropertyChanged("FaelligBis")
        End Set
    End Property
    ''' <summary>
    ''' Ue48 to Ue50 are Long values. They are loaded by column name through VB's implicit
    ''' conversion and written unquoted like the other numeric fields.
    ''' </summary>
    Private _Ue48 As Long
    Public Property Ue48 As Long
        Get
            Return _Ue48
        End Get
        Set(value As Long)
            _Ue48 = value
            NotifyPropertyChanged("Ue48")
        End Set
    End Property
    Private _Ue49 As Long
    Public Property Ue49 As Long
        Get
            Return _Ue49
        End Get
        Set(value As Long)
            _Ue49 = value
            NotifyPropertyChanged("Ue49")
        End Set
    End Property
    Private _Ue50 As Long
    Public Property Ue50 As Long
        Get
            Return _Ue50
        End Get
        Set(value As Long)
            _Ue50 = value
            NotifyPropertyChanged("Ue50")
        End Set
    End Property
    Private _GeändertAm As Date
    Public Property GeändertAm As Date
        Get
            Return _GeändertAm
        End Get
        Set(value As Date)
            _GeändertAm = value
            NotifyPropertyChanged("GeändertAm")
        End Set
    End Property
    ''' <summary>
    ''' TempZeit is a String, not a Date. On write it is escaped by SqlText and quoted instead of
    ''' going through SqlDatum.
    ''' </summary>
    Private _TempZeit As String
    Public Property TempZeit As String
        Get
            Return _TempZeit
        End Get
        Set(value As String)
            _TempZeit = value
            NotifyPropertyChanged("TempZeit")
        End Set
    End Property
    ''' <summary>
    ''' TStamp is filled when reading, but neither the INSERT nor the UPDATE in Update lists this
    ''' column. Assigning it on the object therefore never reaches the table.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Private _AID As String
    Public Property AID As String
        Get
            Return _AID
        End Get
        Set(value As String)
            _AID = value
            NotifyPropertyChanged("AID")
        End Set
    End Property
    Private _ASPNummer As Long
    Public Property ASPNummer As Long
        Get
            Return _ASPNummer
        End Get
        Set(value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    ''' <summary>
    ''' PROJEKTSteuerungNr, GrpNr and ASPNummer are numeric keys that are stored and written as
    ''' plain Long values. No lookup or check against other tables happens in this class.
    ''' </summary>
    Private _PROJEKTSteuerungNr As Long
    Public Property PROJEKTSteuerungNr As Long
        Get
            Return _PROJEKTSteuerungNr
        End Get
        Set(value As Long)
            _PROJEKTSteuerungNr = value
            NotifyPropertyChanged("PROJEKTSteuerungNr")
        End Set
    End Property
    Private _GrpNr As Long
    Public Property GrpNr As Long
        Get
            Return _GrpNr
        End Get
        Set(value As Long)
            _GrpNr = value
            NotifyPropertyChanged("GrpNr")
        End Set
    End Property
    Private _TypWV As String
    Public Property TypWV As String
        Get
            Return _TypWV
        End Get
        Set(value As String)
            _TypWV = value
            NotifyPropertyChanged("TypWV")
        End Set
    End Property
    Private _TypAdr As String
    Public Property TypAdr As String
        Get
            Return _TypAdr
        End Get
        Set(value As String)
            _TypAdr = value
            NotifyPropertyChanged("TypAdr")
        End Set
    End Property
    Private _Vermerk As String
    Public Property Vermerk As String
        Get
            Return _Vermerk
        End Get
        Set(value As String)
            _Vermerk = value
            NotifyPropertyChanged("Vermerk")
        End Set
    End Property
    Private _AktionsDokument As String
    Public Property AktionsDokument As String
        Get
            Return _AktionsDokument
        End Get
        Set(value As String)
            _AktionsDokument = value
            NotifyPropertyChanged("AktionsDokument")
        End Set
    End Property
    Private _Erledigt_Von As String
    Public Property Erledigt_Von As String
        Get
            Return _Erledigt_Von
        End Get
        Set(value As String)
            _Erledigt_Von = value
            NotifyPropertyChanged("Erledigt_Von")
        End Set
    End Property
    ''' <summary>
    ''' dat_Gestartet and dat_Erledigt_Am follow the same Date handling as datum: left at the
    ''' default when NULL, and always written back through SqlDatum.
    ''' </summary>
    Private _dat_Gestartet As Date
    Public Property dat_Gestartet As Date
        Get
            Return _dat_Gestartet
        End Get
        Set(value As Date)
            _dat_Gestartet = value
            NotifyPropertyChanged("dat_Gestartet")
        End Set
    End Property
    Private _dat_Erledigt_Am As Date
    Public Property dat_Erledigt_Am As Date
        Get
            Return _dat_Erledigt_Am
        End Get
        Set(value As Date)
            _dat_Erledigt_Am = value
            NotifyPropertyChanged("dat_Erledigt_Am")
        End Set
    End Property
    Private _iArtikelNr As Long
    Public Property iArtikelNr As Long
        Get
            Return _iArtikelNr
        End Get
        Set(value As Long)
            _iArtikelNr = value
            NotifyPropertyChanged("iArtikelNr")
        End Set
    End Property
    Private _TypErledigt As String
    Public Property TypErledigt As String
        Get
            Return _TypErledigt
        End Get
        Set(value As String)
            _TypErledigt = value
            NotifyPropertyChanged("TypErledigt")
        End Set
    End Property
    ''' <summary>
    ''' Angebotsnummer is the last column, at position 39 of the "*" read. It is the last value in
    ''' both the INSERT list and the UPDATE SET list.
    ''' </summary>
    Private _Angebotsnummer As Long
    Public Property Angebotsnummer As Long
        Get
            Return _Angebotsnummer
        End Get
        Set(value As Long)
            _Angebotsnummer = value
            NotifyPropertyChanged("Angebotsnummer")
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Runs a SELECT on wiedervorlage and returns one new object per row, without reading the
    ''' instance it is called on. sFelder is either "*" or a comma-separated list of column names.
    ''' WhereBediengung is inserted verbatim after WHERE, and Datenbank selects the connection and
    ''' is stored on every result.
    ''' </summary>
    Public Function Getwiedervorlage(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of wiedervorlage)
        ' Each call builds a fresh collection. When no rows match, it is returned empty rather
        ' than Nothing.
        Dim liste As New ObservableCollection(Of wiedervorlage)
        ' Init on altatecClient is called with Nothing before any statement is built or executed.
        altatecClient.Init(Nothing)
        ' s collects the SQL text, and only its final assignment is executed.
        Dim s As String = String.Empty

        ' Normalises a copy of the field list for matching: it is uppercased, any "WIEDERVORLAGE."
        ' prefix is removed, and it is split on commas. For example, "wiedervorlage.Nummer, text"
        ' becomes "NUMMER" and " TEXT", and the Trim in the Select Case turns the second into
        ' "TEXT". A Nothing sFelder throws here, before any SQL is built.
        Dim f() As String = Split(sFelder.ToUpper.Replace("WIEDERVORLAGE.", ""), ",")
        ' Chooses a statement based on whether all columns are wanted and whether a condition was
        ' given. In VB, a Nothing WhereBediengung compares equal to String.Empty, so it counts as
        ' no condition.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                ' Without a condition, every row of the table is returned.
                s = "SELECT * FROM wiedervorlage;"
            Else
                ' The condition text is placed as given, so its syntax and quoting are the
                ' caller's responsibility.
                s = String.Format("SELECT * FROM wiedervorlage WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                ' An explicit list is sent in the caller's original spelling, prefix and case
                ' included; only the copy in f was normalised.
                s = String.Format("SELECT {0} FROM wiedervorlage;", sFelder)
            Else
                s = String.Format("SELECT {0} FROM wiedervorlage WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' s is assigned again from sFelder and WhereBediengung, so the statement executed is
        ' always "SELECT" plus sFelder plus "FROM wiedervorlage", with the optional WHERE. For
        ' "*", this text is identical to the one built above.
        If WhereBediengung = String.Empty Then
            s = String.Format("SELECT {0} FROM wiedervorlage;", sFelder)
        Else
            s = String.Format("SELECT {0} FROM wiedervorlage WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container at the end, also when a conversion below throws.
        ' Such an exception leaves the method, and the rows collected so far are not returned.
        Using db As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(s, Datenbank)
            ' HasRows guards the loop; without rows, the collection stays empty.
            If db.Reader.HasRows Then
                While db.Reader.Read
                    ' Each row starts from the parameterless constructor. Columns that are NULL or
                    ' not selected keep their defaults: -1 for nummer, Nothing for strings, 0 for
                    ' numbers and 1 January of year 1 for dates.
                    Dim neuwiedervorlage As New wiedervorlage
                    ' In the "*" branch, the NULL checks go by position 0 to 39 while the values
                    ' are read by name. The table's column order must therefore match this
                    ' sequence; if a column is added or moved, a NULL check looks at a different
                    ' column than the one being assigned.
                    If sFelder = "*" Then
                        If Not db.Reader.IsDBNull(0) Then
                            ' The reader returns Object, and the assignment relies on VB's
                            ' implicit conversion to Long. That conversion throws if the stored
                            ' value cannot be turned into a number.
                            neuwiedervorlage.nummer = db.Reader("nummer")
                        End If
                        If Not db.Reader.IsDBNull(1) Then
                            ' ToString is only reached for non-NULL values because of the IsDBNull
                            ' check. An empty string in the table therefore arrives as "", while
                            ' NULL leaves Nothing.
                            neuwiedervorlage.von_mitarbeiter = db.Reader("von_mitarbeiter").ToString
                        End If
                        If Not db.Reader.IsDBNull(2) Then
                            neuwiedervorlage.an_mitarbeiter = db.Reader("an_mitarbeiter").ToString
                        End If
                        If Not db.Reader.IsDBNull(3) Then
                            ' GetDateTime reads the column by name. A NULL date is skipped and
                            ' keeps Date's default value.
                            neuwiedervorlage.datum = db.Reader.GetDateTime("datum")
                        End If
                        If Not db.Reader.IsDBNull(4) Then
                            neuwiedervorlage.uhrzeit = db.Reader.GetDateTime("uhrzeit")
                        End If
                        If Not db.Reader.IsDBNull(5) Then
                            neuwiedervorlage.text = db.Reader("text").ToString
                        End If
                        If Not db.Reader.IsDBNull(6) Then
                            ' The Integer columns use the same implicit conversion as nummer, so a
                            ' value too large for Integer throws an overflow here.
                            neuwiedervorlage.erledigt = db.Reader("erledigt")
                        End If
                        If Not db.Reader.IsDBNull(7) Then
                            neuwiedervorlage.nichtmehr_erinnern = db.Reader("nichtmehr_erinnern")
                        End If
                        If Not db.Reader.IsDBNull(8) Then
                            neuwiedervorlage.ALTATECNummer = db.Reader("ALTATECNummer")
                        End If
                        If Not db.Reader.IsDBNull(9) Then
                            neuwiedervorlage.Kunden_Name_1 = db.Reader("Kunden_Name_1").ToString
                        End If
                        If Not db.Reader.IsDBNull(10) Then
                            neuwiedervorlage.errinnern_am = db.Reader.GetDateTime("errinnern_am")
                        End If
                        If Not db.Reader.IsDBNull(11) Then
                            neuwiedervorlage.WAV = db.Reader("WAV").ToString
                        End If
                        If Not db.Reader.IsDBNull(12) Then
                            neuwiedervorlage.AuftragJN = db.Reader("AuftragJN")
                        End If
                        If Not db.Reader.IsDBNull(13) Then
                            neuwiedervorlage.Auftragsnummer = db.Reader("Auftragsnummer").ToString
                        End If
                        If Not db.Reader.IsDBNull(14) Then
                            neuwiedervorlage.AuftragsMandantennummer = db.Reader("AuftragsMandantennummer").ToString
                        End If
                        If Not db.Reader.IsDBNull(15) Then
                            neuwiedervorlage.Projektnummer = db.Reader("Projektnummer").ToString
                        End If
                        If Not db.Reader.IsDBNull(16) Then
                            neuwiedervorlage.TextM = db.Reader("TextM").ToString
                        End If
                        If Not db.Reader.IsDBNull(17) Then
                            neuwiedervorlage.ASP = db.Reader("ASP").ToString
                        End If
                        If Not db.Reader.IsDBNull(18) Then
                            neuwiedervorlage.Rueckmeldung = db.Reader("Rueckmeldung")
                        End If
                        If Not db.Reader.IsDBNull(19) Then
                            neuwiedervorlage.FaelligBis = db.Reader.GetDateTime("FaelligBis")
                        End If
                        If Not db.Reader.IsDBNull(20) Then
                            neuwiedervorlage.Ue48 = db.Reader("Ue48")
                        End If
                        If Not db.Reader.IsDBNull(21) Then
                            neuwiedervorlage.Ue49 = db.Reader("Ue49")
                        End If
                        If Not db.Reader.IsDBNull(22) Then
                            neuwiedervorlage.Ue50 = db.Reader("Ue50")
                        End If
                        If Not db.Reader.IsDBNull(23) Then
                            ' The umlaut column name is passed unchanged to the reader, so the
                            ' result set must contain the column under exactly this name.
                            neuwiedervorlage.GeändertAm = db.Reader.GetDateTime("GeändertAm")
                        End If
                        If Not db.Reader.IsDBNull(24) Then
                            neuwiedervorlage.TempZeit = db.Reader("TempZeit").ToString
                        End If
                        If Not db.Reader.IsDBNull(25) Then
                            ' TStamp is read here even though Update never writes it, so its value
                            ' always reflects the table.
                            neuwiedervorlage.TStamp = db.Reader.GetDateTime("TStamp")
                        End If
                        If Not db.Reader.IsDBNull(26) Then
                            neuwiedervorlage.AID = db.Reader("AID").ToString
                        End If
                        If Not db.Reader.IsDBNull(27) Then
                            neuwiedervorlage.ASPNummer = db.Reader("ASPNummer")
                        End If
                        If Not db.Reader.IsDBNull(28) Then
                            neuwiedervorlage.PROJEKTSteuerungNr = db.Reader("PROJEKTSteuerungNr")
                        End If
                        If Not db.Reader.IsDBNull(29) Then
                            neuwiedervorlage.GrpNr = db.Reader("GrpNr")
                        End If
                        If Not db.Reader.IsDBNull(30) Then
                            neuwiedervorlage.TypWV = db.Reader("TypWV").ToString
                        End If
                        If Not db.Reader.IsDBNull(31) Then
                            neuwiedervorlage.TypAdr = db.Reader("TypAdr").ToString
                        End If
                        If Not db.Reader.IsDBNull(32) Then
                            neuwiedervorlage.Vermerk = db.Reader("Vermerk").ToString
                        End If
                        If Not db.Reader.IsDBNull(33) Then
                            neuwiedervorlage.AktionsDokument = db.Reader("AktionsDokument").ToString
                        End If
                        If Not db.Reader.IsDBNull(34) Then
                            neuwiedervorlage.Erledigt_Von = db.Reader("Erledigt_Von").ToString
                        End If
                        If Not db.Reader.IsDBNull(35) Then
                            neuwiedervorlage.dat_Gestartet = db.Reader.GetDateTime("dat_Gestartet")
                        End If
                        If Not db.Reader.IsDBNull(36) Then
                            neuwiedervorlage.dat_Erledigt_Am = db.Reader.GetDateTime("dat_Erledigt_Am")
                        End If
                        If Not db.Reader.IsDBNull(37) Then
                            neuwiedervorlage.iArtikelNr = db.Reader("iArtikelNr")
                        End If
                        If Not db.Reader.IsDBNull(38) Then
                            neuwiedervorlage.TypErledigt = db.Reader("TypErledigt").ToString
                        End If
                        If Not db.Reader.IsDBNull(39) Then
                            neuwiedervorlage.Angebotsnummer = db.Reader("Angebotsnummer")
                        End If

                    Else
                        ' For an explicit list, each name from f is handled on its own. Names
                        ' without a matching Case are skipped silently, and a name listed twice
                        ' sets the same property twice with the same value.
                        For Each Feld As String In f
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result, so the
                                    ' order of the SELECT list does not matter here. It throws if
                                    ' a listed name is absent from the result.
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("nummer")) Then
                                        neuwiedervorlage.nummer = db.Reader("nummer")
                                    End If
                                Case "VON_MITARBEITER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("von_mitarbeiter")) Then
                                        neuwiedervorlage.von_mitarbeiter = db.Reader("von_mitarbeiter").ToString
                                    End If
                                Case "AN_MITARBEITER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("an_mitarbeiter")) Then
                                        neuwiedervorlage.an_mitarbeiter = db.Reader("an_mitarbeiter").ToString
                                    End If
                                Case "DATUM"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("datum")) Then
                                        ' The same NULL rule as the "*" branch applies: a NULL
                                        ' column leaves the property at its default and raises no
                                        ' notification.
                                        neuwiedervorlage.datum = db.Reader.GetDateTime("datum")
                                    End If
                                Case "UHRZEIT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("uhrzeit")) Then
                                        neuwiedervorlage.uhrzeit = db.Reader.GetDateTime("uhrzeit")
                                    End If
                                Case "TEXT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("text")) Then
                                        neuwiedervorlage.text = db.Reader("text").ToString
                                    End If
                                Case "ERLEDIGT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("erledigt")) Then
                                        neuwiedervorlage.erledigt = db.Reader("erledigt")
                                    End If
                                Case "NICHTMEHR_ERINNERN"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("nichtmehr_erinnern")) Then
                                        neuwiedervorlage.nichtmehr_erinnern = db.Reader("nichtmehr_erinnern")
                                    End If
                                ' Both spellings map to the ALTATECNummer column, so either one
                                ' may appear in the list. The column name sent in the SQL must
                                ' still exist in the table.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("ALTATECNummer")) Then
                                        neuwiedervorlage.ALTATECNummer = db.Reader("ALTATECNummer")
                                    End If
                                Case "KUNDEN_NAME_1"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Kunden_Name_1")) Then
                                        neuwiedervorlage.Kunden_Name_1 = db.Reader("Kunden_Name_1").ToString
                                    End If
                                Case "ERRINNERN_AM"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("errinnern_am")) Then
                                        neuwiedervorlage.errinnern_am = db.Reader.GetDateTime("errinnern_am")
                                    End If
                                Case "WAV"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("WAV")) Then
                                        neuwiedervorlage.WAV = db.Reader("WAV").ToString
                                    End If
                                Case "AUFTRAGJN"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("AuftragJN")) Then
                                        neuwiedervorlage.AuftragJN = db.Reader("AuftragJN")
                                    End If
                                Case "AUFTRAGSNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Auftragsnummer")) Then
                                        neuwiedervorlage.Auftragsnummer = db.Reader("Auftragsnummer").ToString
                                    End If
                                Case "AUFTRAGSMANDANTENNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("AuftragsMandantennummer")) Then
                                        neuwiedervorlage.AuftragsMandantennummer = db.Reader("AuftragsMandantennummer").ToString
                                    End If
                                Case "PROJEKTNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Projektnummer")) Then
                                        neuwiedervorlage.Projektnummer = db.Reader("Projektnummer").ToString
                                    End If
                                Case "TEXTM"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TextM")) Then
                                        neuwiedervorlage.TextM = db.Reader("TextM").ToString
                                    End If
                                Case "ASP"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("ASP")) Then
                                        neuwiedervorlage.ASP = db.Reader("ASP").ToString
                                    End If
                                Case "RUECKMELDUNG"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Rueckmeldung")) Then
                                        neuwiedervorlage.Rueckmeldung = db.Reader("Rueckmeldung")
                                    End If
                                Case "FAELLIGBIS"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("FaelligBis")) Then
                                        neuwiedervorlage.FaelligBis = db.Reader.GetDateTime("FaelligBis")
                                    End If
                                Case "UE48"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue48")) Then
                                        neuwiedervorlage.Ue48 = db.Reader("Ue48")
                                    End If
                                Case "UE49"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue49")) Then
                                        neuwiedervorlage.Ue49 = db.Reader("Ue49")
                                    End If
                                Case "UE50"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Ue50")) Then
                                        neuwiedervorlage.Ue50 = db.Reader("Ue50")
                                    End If
                                ' The Case text is the uppercased form with the umlaut, matching
                                ' what ToUpper produced for the entry in f.
                                Case "GEÄNDERTAM"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("GeändertAm")) Then
                                        neuwiedervorlage.GeändertAm = db.Reader.GetDateTime("GeändertAm")
                                    End If
                                Case "TEMPZEIT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TempZeit")) Then
                                        neuwiedervorlage.TempZeit = db.Reader("TempZeit").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TStamp")) Then
                                        neuwiedervorlage.TStamp = db.Reader.GetDateTime("TStamp")
                                    End If
                                Case "AID"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("AID")) Then
                                        neuwiedervorlage.AID = db.Reader("AID").ToString
                                    End If
                                Case "ASPNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("ASPNummer")) Then
                                        neuwiedervorlage.ASPNummer = db.Reader("ASPNummer")
                                    End If
                                Case "PROJEKTSTEUERUNGNR"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("PROJEKTSteuerungNr")) Then
                                        neuwiedervorlage.PROJEKTSteuerungNr = db.Reader("PROJEKTSteuerungNr")
                                    End If
                                Case "GRPNR"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("GrpNr")) Then
                                        neuwiedervorlage.GrpNr = db.Reader("GrpNr")
                                    End If
                                Case "TYPWV"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TypWV")) Then
                                        neuwiedervorlage.TypWV = db.Reader("TypWV").ToString
                                    End If
                                Case "TYPADR"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TypAdr")) Then
                                        neuwiedervorlage.TypAdr = db.Reader("TypAdr").ToString
                                    End If
                                Case "VERMERK"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Vermerk")) Then
                                        neuwiedervorlage.Vermerk = db.Reader("Vermerk").ToString
                                    End If
                                Case "AKTIONSDOKUMENT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("AktionsDokument")) Then
                                        neuwiedervorlage.AktionsDokument = db.Reader("AktionsDokument").ToString
                                    End If
                                Case "ERLEDIGT_VON"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Erledigt_Von")) Then
                                        neuwiedervorlage.Erledigt_Von = db.Reader("Erledigt_Von").ToString
                                    End If
                                Case "DAT_GESTARTET"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("dat_Gestartet")) Then
                                        neuwiedervorlage.dat_Gestartet = db.Reader.GetDateTime("dat_Gestartet")
                                    End If
                                Case "DAT_ERLEDIGT_AM"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("dat_Erledigt_Am")) Then
                                        neuwiedervorlage.dat_Erledigt_Am = db.Reader.GetDateTime("dat_Erledigt_Am")
                                    End If
                                Case "IARTIKELNR"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("iArtikelNr")) Then
                                        neuwiedervorlage.iArtikelNr = db.Reader("iArtikelNr")
                                    End If
                                Case "TYPERLEDIGT"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("TypErledigt")) Then
                                        neuwiedervorlage.TypErledigt = db.Reader("TypErledigt").ToString
                                    End If
                                Case "ANGEBOTSNUMMER"
                                    If Not db.Reader.IsDBNull(db.Reader.GetOrdinal("Angebotsnummer")) Then
                                        neuwiedervorlage.Angebotsnummer = db.Reader("Angebotsnummer")
                                    End If

                            End Select
                        Next
                    End If
                    ' A new converter is created for every row. It turns von_mitarbeiter into a
                    ' picture, with Datenbank passed as the converter parameter. CType accepts a
                    ' BitmapSource or Nothing and throws for any other result type.
                    Dim converter As New UsernameToUserPictureConverter
                    ' This runs after the fields are filled, so von_mitarbeiter is Nothing when
                    ' the list did not select that column or it was NULL.
                    neuwiedervorlage.BitmapSource01 = CType(converter.Convert(neuwiedervorlage.von_mitarbeiter, Nothing, Datenbank, Nothing), BitmapSource)
                    ' Every object stores the connection it was loaded from, but Update and Delete
                    ' still take their own Datenbank argument.
                    neuwiedervorlage.Database = Datenbank
                    ' Rows are added in the order the reader delivers them; no sorting happens
                    ' here.
                    liste.Add(neuwiedervorlage)

                End While
            End If
        End Using
        ' The collection is returned after the Using block has released the reader.
        Return liste
    End Function
    ''' <summary>
    ''' Saves the object. If no row with this nummer exists and AnlegenWennNeu is True, it inserts;
    ''' in every other case it issues an UPDATE by nummer. With AnlegenWennNeu False and no matching
    ''' row, that UPDATE affects nothing. The Boolean is whatever ExecuteNonQuery reports.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean    'speichert das Objekt wiedervorlage
        ' Existence is checked with the current nummer, including -1 before a number has been
        ' drawn.
        Dim JaNeinExist As Boolean = altatec.Database.MySql.existsRecord("wiedervorlage", "nummer", Me.nummer, Datenbank)
        Dim strSQL As String = String.Empty
        ' And evaluates both sides. The insert branch is taken only when the row is missing and
        ' creation is allowed.
        If Not JaNeinExist And AnlegenWennNeu Then

            ' While nummer is still -1, a new number comes from ZählerID, called on Datenbank or
            ' on a new Database when Datenbank is Nothing. The value is assigned through the
            ' property, which raises the notification. For example, if the counter yields 512, the
            ' INSERT uses 512 and the object keeps it, so a second Update finds that row and takes
            ' the UPDATE path.
            If nummer = -1 Then nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("wiedervorlage")

            ' The column list and the values run in the same order. Strings go through SqlText
            ' inside single quotes, dates go through SqlDatum inside quotes, and numbers are
            ' appended unquoted. A Nothing string becomes '' because VB concatenation treats
            ' Nothing as empty. Adding a column means editing this list, its values and the UPDATE
            ' statement together.
            strSQL = "INSERT INTO wiedervorlage(nummer, von_mitarbeiter, an_mitarbeiter, datum, uhrzeit, text, erledigt, nichtmehr_erinnern, ALTATECNummer, Kunden_Name_1, errinnern_am, WAV, AuftragJN, Auftragsnummer, AuftragsMandantennummer, Projektnummer, TextM, ASP, Rueckmeldung, FaelligBis, Ue48, Ue49, Ue50, GeändertAm, TempZeit, AID, ASPNummer, PROJEKTSteuerungNr, GrpNr, TypWV, TypAdr, Vermerk, AktionsDokument, Erledigt_Von, dat_Gestartet, dat_Erledigt_Am, iArtikelNr, TypErledigt, Angebotsnummer) VALUES (" & nummer & ", '" & SqlText(von_mitarbeiter) & "', '" & SqlText(an_mitarbeiter) & "', '" & SqlDatum(datum) & "', '" & SqlDatum(uhrzeit) & "', '" & SqlText(text) & "', " & erledigt & ", " & nichtmehr_erinnern & ", " & ALTATECNummer & ", '" & SqlText(Kunden_Name_1) & "', '" & SqlDatum(errinnern_am) & "', '" & SqlText(WAV) & "', " & AuftragJN & ", '" & SqlText(Auftragsnummer) & "', '" & SqlText(AuftragsMandantennummer) & "', '" & SqlText(Projektnummer) & "', '" & SqlText(TextM) & "', '" & SqlText(ASP) & "', " & Rueckmeldung & ", '" & SqlDatum(FaelligBis) & "', " & Ue48 & ", " & Ue49 & ", " & Ue50 & ", '" & SqlDatum(GeändertAm) & "', '" & SqlText(TempZeit) & "', '" & SqlText(AID) & "', " & ASPNummer & ", " & PROJEKTSteuerungNr & ", " & GrpNr & ", '" & SqlText(TypWV) & "', '" & SqlText(TypAdr) & "', '" & SqlText(Vermerk) & "', '" & SqlText(AktionsDokument) & "', '" & SqlText(Erledigt_Von) & "', '" & SqlDatum(dat_Gestartet) & "', '" & SqlDatum(dat_Erledigt_Am) & "', " & iArtikelNr & ", '" & SqlText(TypErledigt) & "', " & Angebotsnummer & ");"


        Else
            ' Rewrites every column except TStamp, including nummer with its own value, for the
            ' row whose nummer equals the object's. For nummer 17, the statement ends with "WHERE
            ' nummer = 17;".
            strSQL = "UPDATE wiedervorlage SET nummer = " & nummer & ", von_mitarbeiter = '" & SqlText(von_mitarbeiter) & "', an_mitarbeiter = '" & SqlText(an_mitarbeiter) & "', datum = '" & SqlDatum(datum) & "', uhrzeit = '" & SqlDatum(uhrzeit) & "', text = '" & SqlText(text) & "', erledigt = " & erledigt & ", nichtmehr_erinnern = " & nichtmehr_erinnern & ", ALTATECNummer = " & ALTATECNummer & ", Kunden_Name_1 = '" & SqlText(Kunden_Name_1) & "', errinnern_am = '" & SqlDatum(errinnern_am) & "', WAV = '" & SqlText(WAV) & "', AuftragJN = " & AuftragJN & ", Auftragsnummer = '" & SqlText(Auftragsnummer) & "', AuftragsMandantennummer = '" & SqlText(AuftragsMandantennummer) & "', Projektnummer = '" & SqlText(Projektnummer) & "', TextM = '" & SqlText(TextM) & "', ASP = '" & SqlText(ASP) & "', Rueckmeldung = " & Rueckmeldung & ", FaelligBis = '" & SqlDatum(FaelligBis) & "', Ue48 = " & Ue48 & ", Ue49 = " & Ue49 & ", Ue50 = " & Ue50 & ", GeändertAm = '" & SqlDatum(GeändertAm) & "', TempZeit = '" & SqlText(TempZeit) & "', AID = '" & SqlText(AID) & "', ASPNummer = " & ASPNummer & ", PROJEKTSteuerungNr = " & PROJEKTSteuerungNr & ", GrpNr = " & GrpNr & ", TypWV = '" & SqlText(TypWV) & "', TypAdr = '" & SqlText(TypAdr) & "', Vermerk = '" & SqlText(Vermerk) & "', AktionsDokument = '" & SqlText(AktionsDokument) & "', Erledigt_Von = '" & SqlText(Erledigt_Von) & "', dat_Gestartet = '" & SqlDatum(dat_Gestartet) & "', dat_Erledigt_Am = '" & SqlDatum(dat_Erledigt_Am) & "', iArtikelNr = " & iArtikelNr & ", TypErledigt = '" & SqlText(TypErledigt) & "', Angebotsnummer = " & Angebotsnummer & " WHERE nummer = " & nummer & ";"

        End If
        ' The result of ExecuteNonQuery is passed through unchanged, with no further check here.
        Return altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank)
    End Function
    ''' <summary>
    ''' Removes the table row that has this object's nummer. The object itself and its properties
    ''' stay unchanged.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' The statement is keyed only by nummer. An object still at -1 therefore targets rows
        ' whose nummer is -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM wiedervorlage WHERE nummer = " & nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Escapes a value for use between single quotes via MySqlHelper.EscapeString, which puts a
    ''' backslash before quote and backslash characters. For example, it's becomes it\'s, so the
    ''' apostrophe no longer closes the quoted string in Update.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing is returned as Nothing rather than passed to EscapeString; the concatenation in
        ' Update then turns it into an empty string.
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

End Class
