' Extends the Telerik ScheduleView appointment with scheduling data such as contact, travel time,
' reminder, privacy flag and customer number. Most setters raise property-change notifications so
' bound views refresh. Several setters (AltatecNummer, Subject, Fahrzeit, FromServer, Privat,
' BemerkungsSicherung) compare the value with the object returned by Storage(Of Termin)() and
' write it there too when it differs. FB1, FB2 and AnsprechpartnerNummer fetch their values from
' the database through altatecClass when they are read. Option Compare Text makes the = and <>
' string comparisons in this class ignore case.
Option Compare Text
Imports System.Windows
Imports System.Windows.Media
Imports brinoFen
Imports Telerik.Windows.Controls

Public Class Termin : Inherits Telerik.Windows.Controls.ScheduleView.Appointment
    Public Const FAHRT_MASTER As Integer = -1
    Public Const STDMAXB_BREITE As Integer = 75
    Public Property Serviceplan As String ' altatec ServiceplanNummer als Verlinkung zu den Aufgaben 
        Get
            Return _serviceplan
        End Get
        Set(value As String)
            _serviceplan = value
        End Set
    End Property
    Public Property Ticketnummer As Long
        Get
            Return _ticketNr
        End Get
        Set(value As Long)
            _ticketNr = value
            OnPropertyChanged("Ticketnummer")
        End Set
    End Property
    Dim _serviceplan As String = ""
    Dim _ticketNr As Long
    Public Property AltatecNummer() As String
        Get
            ' Reads the field of the storage copy, not this instance's own _altatecNr.
            Return MyBase.Storage(Of Termin)()._altatecNr
        End Get
        Set(value As String)
            ' The field is set before the storage write. If Storage returns this same instance,
            ' the nested setter then finds the values equal and stops. The change is raised only
            ' when the storage value differed, with case ignored.
            Dim storage = MyBase.Storage(Of Termin)()
            Dim geaendert As Boolean = storage.AltatecNummer <> value
            _altatecNr = value
            If geaendert Then
                storage.AltatecNummer = value
                OnPropertyChanged("AltatecNummer")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The numeric literal is stored in its string form. It is above 1, which FB1 and FB2 require
    ''' before they query.
    ''' </summary>
    Dim _altatecNr As String = 999999999
    ''' <summary>
    ''' The field is shared across all instances. Setting BildMaxBreite on one Termin changes it for
    ''' every Termin, but only the instance that was set raises BildMaxBreite.
    ''' </summary>
    Private Shared _bildMaxBreite As Integer = Termin.STDMAXB_BREITE
    Public Property BildMaxBreite As Integer
        Get
            Return _bildMaxBreite
        End Get
        Set(value As Integer)
            _bildMaxBreite = value
            OnPropertyChanged("BildMaxBreite")
        End Set
    End Property

    Public Property Erinnern As Boolean
        Get
            Return _erinnern
        End Get
        Set(value As Boolean)
            ' ErinnernX is computed from Erinnern, so both names are raised together, and only on
            ' an actual change.
            If _erinnern <> value Then
                _erinnern = value
                OnPropertyChanged("Erinnern")
                OnPropertyChanged("ErinnernX")
            End If
        End Set
    End Property
    Dim _erinnern As Boolean
    Dim _ansprechpartner As String = ""
    Public Property Ansprechpartner As String
        Get
            Return _ansprechpartner
        End Get
        Set(value As String)
            _ansprechpartner = value
            OnPropertyChanged("Ansprechpartner")
        End Set
    End Property
    Public ReadOnly Property FB1 As String
        Get
            Dim ergebnis As String
            ' AltatecNummer is a String, converted to a number for this comparison. For values of 1
            ' or below, no query runs and the result is empty. The query runs on every read, with
            ' no caching.
            If AltatecNummer > 1 Then
                Dim SQL As String = String.Format("SELECT fb1 FROM adressen WHERE ALTATECNummer = {0};", AltatecNummer)
                Dim fehler As String = ""
                Dim dt As DataTable = altatecClass.getDataTable(SQL, fehler, "")
                ' A null table, no matching row or a database NULL each give an empty string.
                ' Otherwise the first column of the first row is converted to String.
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
                    ergebnis = dt.Rows(0)(0)
                Else
                    ergebnis = String.Empty
                End If
            Else
                ergebnis = String.Empty
            End If
            Return ergebnis
        End Get

    End Property
    Public ReadOnly Property FB2 As String
        Get
            Dim ergebnis As String
            ' Works like FB1 but reads column fb2. A non-numeric AltatecNummer makes this
            ' late-bound comparison throw an InvalidCastException instead of returning empty.
            If AltatecNummer > 1 Then
                Dim SQL As String = String.Format("SELECT fb2 FROM adressen WHERE ALTATECNummer = {0};", AltatecNummer)
                Dim fehler As String = ""
                Dim dt As DataTable = altatecClass.getDataTable(SQL, fehler, "")
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
                    ergebnis = dt.Rows(0)(0)
                Else
                    ergebnis = String.Empty
                End If
            Else
                ergebnis = String.Empty
            End If
            Return ergebnis
        End Get

    End Property
    ''' <summary>
    ''' -1 means not yet looked up. The getter then resolves the number from Ansprechpartner and
    ''' AltatecNummer. A failed lookup is swallowed and leaves -1, so the next read tries again.
    ''' </summary>
    Dim _ansprechpartnerNummer As Long = -1
    Public Property AnsprechpartnerNummer As Long
        Get
            If _ansprechpartnerNummer = -1 Then
                Try
                    Dim sms As New brinoFen.SMS.SMSVersender
                    ' The SMS helper trims the contact name first. The lookup then matches on both
                    ' that name and AltatecNummer.
                    _ansprechpartnerNummer = brinoFen.altatecClass.getASPNummerByNameAndEMISnr(sms.trimAnsprechpartnerName(Me.Ansprechpartner), Me.AltatecNummer)
                Catch ex As Exception

                End Try
            End If
            Return _ansprechpartnerNummer
        End Get
        Set(value As Long)
            _ansprechpartnerNummer = value
        End Set
    End Property
    Property Taetigkeit As String = ""
    Property Log As String
    Public Property Hervorheben As Boolean
    Public Property Vorwarnzeit As String = "0 Min."
    Public Property Bemerkung As String
        Get
            Return _bemerkung
        End Get
        Set(value As String)
            _bemerkung = value
            OnPropertyChanged("Bemerkung")
        End Set
    End Property
    Public Property AngelegtVon As String
    Public Property SchonErinnert As Boolean

    Dim _bild As Media.Imaging.BitmapImage
    Public Property Bild As Media.Imaging.BitmapImage
        Get
            Return _bild
        End Get
        Set(value As Media.Imaging.BitmapImage)
            _bild = value
            OnPropertyChanged("Bild")
        End Set
    End Property
    Property IstUrlaub As Boolean
    Property IstFeiertag As Boolean
    Dim _subject As String = ""
    Public Overrides Property Subject As String
        Get
            Return _subject
        End Get
        Set(value As String)
            Dim storage = MyBase.Storage(Of Termin)()
            ' Under Option Compare Text, a change only in letter case counts as equal, so it
            ' reaches neither _subject nor storage. Subject is still raised on every set.
            If storage.Subject <> value Then

                _subject = value
                storage.Subject = value
            End If
            OnPropertyChanged("Subject")
        End Set
    End Property
    ''' <summary>
    ''' Maps Erinnern to Visibility for binding. The property has no declared type, so the enum
    ''' value is returned boxed as Object.
    ''' </summary>
    Public ReadOnly Property ErinnernX
        Get
            If Erinnern Then
                Return Visibility.Visible
            Else
                Return Visibility.Collapsed
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same mapping as ErinnernX, based on Privat.
    ''' </summary>
    Public ReadOnly Property PrivatX
        Get
            If Privat Then
                Return Visibility.Visible
            Else
                Return Visibility.Collapsed
            End If
        End Get
    End Property
    Private _fahrzeit As String = "0 Min."
    Public Property Fahrzeit() As String
        Get
            Return _fahrzeit
        End Get
        Set(ByVal value As String)
            ' Uses the same storage pattern as AltatecNummer: the field first, then storage and
            ' notifications only when the stored value differed.
            Dim storage = MyBase.Storage(Of Termin)()
            Dim geaendert As Boolean = storage.Fahrzeit <> value
            _fahrzeit = value
            If geaendert Then
                storage.Fahrzeit = value
                OnPropertyChanged("Fahrzeit")
                OnPropertyChanged("FahrzeitX")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read-only alias for the base Start; Ende does the same for End.
    ''' </summary>
    Public ReadOnly Property Anfang As DateTime
        Get
            Return MyBase.Start
        End Get

    End Property
    Public ReadOnly Property Ende As DateTime
        Get
            ' Assigning to the property name sets its return value, the same as Return.
            Ende = MyBase.End
        End Get

    End Property
    Dim _AnwenderGruppenSelektion As Object
    Property AnwenderGruppenSelektion() As Object
        Get
            Return _AnwenderGruppenSelektion
        End Get
        Set(ByVal value As Object)
            _AnwenderGruppenSelektion = value
        End Set
    End Property

    Dim _fromServer As Boolean

    Public Property FromServer As Boolean
        Get
            Return _fromServer
        End Get
        Set(ByVal value As Boolean)
            ' IsLocal is also raised here, because IsLocal is the negation of _fromServer.
            Dim storage = MyBase.Storage(Of Termin)()
            Dim geaendert As Boolean = storage.FromServer <> value
            _fromServer = value
            If geaendert Then
                storage.FromServer = value
                OnPropertyChanged("FromServer")
                OnPropertyChanged("IsLocal")
            End If

        End Set
    End Property
    Public ReadOnly Property IsLocal As Boolean
        Get
            Return Not _fromServer
        End Get
    End Property
    Dim _HasChanged As Boolean
    Public Property HasChanged As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property
    ''' <summary>
    ''' SerienNummer starts at -1. Neither setAppointmentMembers nor CopyFrom copies it.
    ''' </summary>
    Dim _SerienNummer As Long = -1
    Public Property SerienNummer As Long
        Get
            Return _SerienNummer
        End Get
        Set(ByVal value As Long)
            _SerienNummer = value
        End Set
    End Property
    Dim _privat As Boolean

    ''' <summary>
    ''' Builds a new Termin and fills it through setAppointmentMembers. Anything that method skips
    ''' or fails on is missing from the result as well.
    ''' </summary>
    Public Shared Function copyAppointment(ByVal termin As Termin) As Termin

        Dim NewApp As New Termin

        setAppointmentMembers(NewApp, termin)

        Return NewApp
    End Function
    ''' <summary>
    ''' Copies members one by one from vorbild into termin. Serviceplan, Ticketnummer, SerienNummer,
    ''' AngelegtVon and SchonErinnert are not copied. UserList, Bild and other reference values end
    ''' up shared, not duplicated. Reading vorbild.AnsprechpartnerNummer may start its database
    ''' lookup if it is still -1. An exception is logged and skips the remaining assignments, so
    ''' termin can be left partly filled.
    ''' </summary>
    Public Shared Sub setAppointmentMembers(ByRef termin As Termin, vorbild As Termin)
        Try
            termin.Start = vorbild.Start
            termin.End = vorbild.End
            termin.Subject = vorbild.Subject
            termin.Ansprechpartner = vorbild.Ansprechpartner
            termin.AnsprechpartnerNummer = vorbild.AnsprechpartnerNummer
            termin.AnwenderGruppenSelektion = vorbild.AnwenderGruppenSelektion
            termin.BackgroundBrush = vorbild.BackgroundBrush
            termin.Bemerkung = vorbild.Bemerkung
            termin.Body = vorbild.Body
            termin.Category = vorbild.Category
            termin.AltatecNummer = vorbild.AltatecNummer
            termin.Erinnern = vorbild.Erinnern
            termin.Fahrzeit = vorbild.Fahrzeit
            termin.FromServer = vorbild.FromServer
            termin.HasChanged = vorbild.HasChanged
            termin.Hervorheben = vorbild.Hervorheben
            termin.Importance = vorbild.Importance
            termin.IsAllDayEvent = vorbild.IsAllDayEvent
            termin.IstFeiertag = vorbild.IstFeiertag
            termin.IstUrlaub = vorbild.IstUrlaub
            termin.Location = vorbild.Location
            termin.Log = vorbild.Log
            termin.Nummer = vorbild.Nummer
            termin.Ort = vorbild.Ort
            termin.Privat = vorbild.Privat
            termin.RecurrenceRule = vorbild.RecurrenceRule
            termin.Taetigkeit = vorbild.Taetigkeit
            termin.Telefon = vorbild.Telefon
            termin.TimeMarker = vorbild.TimeMarker
            termin.TimeZone = vorbild.TimeZone
            termin.FremdNummer = vorbild.FremdNummer
            termin.UniqueId = vorbild.UniqueId
            termin.Url = vorbild.Url
            termin.User = vorbild.User
            termin.UserList = vorbild.UserList
            termin.Vorwarnzeit = vorbild.Vorwarnzeit
            termin.Bild = vorbild.Bild
            ' The same Resource objects are added to the target's existing collection. A target
            ' that already holds resources keeps them and gains these as well.
            For Each RS As Resource In vorbild.Resources
                termin.Resources.Add(RS)
            Next

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "setAppointmentMembers", "")
        End Try

    End Sub
    Public Overrides Function Copy() As Telerik.Windows.Controls.ScheduleView.IAppointment
        ' Builds the copy through CopyFrom, so it only receives the members CopyFrom carries plus
        ' those of the base class.
        Dim r = New Termin
        r.CopyFrom(Me)
        Return r
    End Function
    ''' <summary>
    ''' Only AltatecNummer and Privat are carried over beyond the base members. Fahrzeit, Bemerkung,
    ''' Ansprechpartner and the other own fields are not copied here; setAppointmentMembers copies
    ''' them.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal other As Telerik.Windows.Controls.ScheduleView.IAppointment)
        Dim r = TryCast(other, Termin)
        If r IsNot Nothing Then
            ' These are set before the base copy runs. Their setters also update the storage
            ' object when the value differs.
            Me.AltatecNummer = r.AltatecNummer
            Me.Privat = r.Privat
        End If

        MyBase.CopyFrom(other)
    End Sub
    Public ReadOnly Property Betreff As String
        Get
            ' Entries whose category name is exactly Fahrt show an empty subject. String.Equals is
            ' case-sensitive and ignores Option Compare Text.
            If MyBase.Category IsNot Nothing Then

                If "Fahrt".Equals(MyBase.Category.CategoryName) Then

                    Return ""
                Else

                    Return Me.Subject
                End If
            Else
                Return Me.Subject
            End If

        End Get
    End Property

    Property UserList As List(Of String)
    Property User As String
        Get
            Return _user
        End Get
        Set(value As String)
            _user = value
            OnPropertyChanged("User")
        End Set
    End Property
    Dim _user As String
    Public Property Nummer As Long 'Nummer in Lokaler Tabelle
    Public Property FremdNummer As Long 'Nummer in altatec_eigene_termine
    Dim _ort As String = ""
    Public Property Ort As String
        Get
            Return _ort
        End Get
        Set(value As String)
            _ort = value
            OnPropertyChanged("Ort")
        End Set
    End Property

    Dim _telefon As String = ""
    Public Property Telefon As String
        Get
            Return _telefon
        End Get
        Set(value As String)
            _telefon = value
            OnPropertyChanged("Telefon")
        End Set
    End Property
    ''' <summary>
    ''' The property has no declared type but is backed by a Boolean field. A value that cannot
    ''' convert to Boolean throws on assignment, and the comparison with storage.Privat is
    ''' late-bound.
    ''' </summary>
    Public Property Privat
        Get
            Return _privat
        End Get
        Set(value)
            Dim storage = MyBase.Storage(Of Termin)()
            Dim geaendert As Boolean = Not storage.Privat = value
            _privat = value
            If geaendert Then
                storage.Privat = value
                OnPropertyChanged("Privat")
            End If
        End Set
    End Property

    Dim _background As Brush
    ''' <summary>
    ''' Also untyped, but backed by a Brush field. A non-Brush value fails on assignment, and
    ''' setting it raises no change.
    ''' </summary>
    Public Property BackgroundBrush
        Get
            Return _background
        End Get
        Set(value)
            _background = value
        End Set
    End Property
    Dim _bemerkung As String = ""


    ''' <summary>
    ''' Shares _bemerkung with Bemerkung but raises no notification. The field and storage are
    ''' written only when the storage value differs, with case ignored.
    ''' </summary>
    Public Property BemerkungsSicherung As String
        Get
            Return _bemerkung
        End Get
        Set(value As String)
            Dim storage = MyBase.Storage(Of Termin)()
            If storage.BemerkungsSicherung <> value Then
                _bemerkung = value
                storage.BemerkungsSicherung = value
            End If

        End Set
    End Property


End Class
