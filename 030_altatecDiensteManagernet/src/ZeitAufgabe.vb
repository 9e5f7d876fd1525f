' Represents one scheduled report job, a row of the s_drucksheduler table. It holds the report
' file, the PDF target, selection formulas for the main report and five subreport slots, weekday
' flags, a time of day and e-mail fields. Each setter except Nummer, OhneDB, QuerFormat and
' Einstellungen raises PropertyChanged, so bound controls refresh. Einstellungen loads every row
' once into fresh ZeitAufgabe objects ordered by Uhrzeit. InsertAufgabe and UpdateAufgabe copy all
' fields onto the shared altatecSET_DB_DruckSheduler.Instance and then run its save or update
' call, while DeleteAufgabe sends SQL keyed on Nummer, so Nummer must identify the row before
' Update or Delete.
Imports System.ComponentModel

Public Class ZeitAufgabe
    Implements ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Raised by the notifying setters with the property name passed as a string literal. Renaming
    ''' a property without changing its literal makes bound controls stop refreshing for it.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Auto-property with no change notification. The constructor sets it to 999999999, a row read
    ''' in GibAufgabenEinstellungen overwrites it, and InsertAufgabe replaces it with the returned
    ''' value. UpdateAufgabe and DeleteAufgabe use it as the row key.
    ''' </summary>
    Public Property Nummer() As Long
    ''' <summary>
    ''' Store-then-notify pattern shared by every string property below. The event fires even when
    ''' the new value equals the old one, because there is no equality check.
    ''' </summary>
    Public Property Bezeichnung() As String
        Get
            Return _Bezeichnung
        End Get
        Set(ByVal value As String)
            _Bezeichnung = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Bezeichnung"))
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged as sRPTDatei on insert and update, and read from the RPTDatei column.
    ''' </summary>
    Public Property RPTDatei() As String
        Get
            Return _RPTDatei
        End Get
        Set(ByVal value As String)
            _RPTDatei = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RPTDatei"))
        End Set
    End Property
    ''' <summary>
    ''' The PDF folder and file name are kept in separate properties and columns. They are written
    ''' to separate singleton fields, so neither is combined with the other in this class.
    ''' </summary>
    Public Property PDFPfad() As String
        Get
            Return _PDFPfad
        End Get
        Set(ByVal value As String)
            _PDFPfad = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PDFPfad"))
        End Set
    End Property
    Public Property PDFDatei() As String
        Get
            Return _PDFDatei
        End Get
        Set(ByVal value As String)
            _PDFDatei = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PDFDatei"))
        End Set
    End Property
    ''' <summary>
    ''' Main-report selection formula, stored and saved as plain text without any parsing or
    ''' validation here.
    ''' </summary>
    Public Property SelectionFormula() As String
        Get
            Return _SelectionFormula
        End Get
        Set(ByVal value As String)
            _SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SelectionFormula"))
        End Set
    End Property
    Public Property ReportFormula() As String
        Get
            Return _ReportFormula
        End Get
        Set(ByVal value As String)
            _ReportFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ReportFormula"))
        End Set
    End Property
    ''' <summary>
    ''' Read from and written to the SortField column unchanged. Its content is not interpreted in
    ''' this class.
    ''' </summary>
    Public Property SortField() As String
        Get
            Return _SortField
        End Get
        Set(ByVal value As String)
            _SortField = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SortField"))
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from the five numbered subreport formulas and saved as its own field.
    ''' </summary>
    Public Property SubRepAllSelectionFormula() As String
        Get
            Return _SubRepAllSelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRepAllSelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRepAllSelectionFormula"))
        End Set
    End Property
    ''' <summary>
    ''' Five fixed subreport slots. Each SubRepNName pairs by number with SubRepNSelectionFormula.
    ''' Adding a slot means changing the property, the backing field, the DBNull read in
    ''' GibAufgabenEinstellungen and both copy blocks in InsertAufgabe and UpdateAufgabe.
    ''' </summary>
    Public Property SubRep1Name() As String
        Get
            Return _SubRep1Name
        End Get
        Set(ByVal value As String)
            _SubRep1Name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep1Name"))
        End Set
    End Property
    Public Property SubRep2Name() As String
        Get
            Return _SubRep2Name
        End Get
        Set(ByVal value As String)
            _SubRep2Name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep2Name"))
        End Set
    End Property
    Public Property SubRep3Name() As String
        Get
            Return _SubRep3Name
        End Get
        Set(ByVal value As String)
            _SubRep3Name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep3Name"))
        End Set
    End Property
    Public Property SubRep4Name() As String
        Get
            Return _SubRep4Name
        End Get
        Set(ByVal value As String)
            _SubRep4Name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep4Name"))
        End Set
    End Property
    Public Property SubRep5Name() As String
        Get
            Return _SubRep5Name
        End Get
        Set(ByVal value As String)
            _SubRep5Name = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep5Name"))
        End Set
    End Property
    ''' <summary>
    ''' The selection formula for the subreport named in SubRep1Name, matched only by the shared
    ''' digit.
    ''' </summary>
    Public Property SubRep1SelectionFormula() As String
        Get
            Return _SubRep1SelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRep1SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep1SelectionFormula"))
        End Set
    End Property
    Public Property SubRep2SelectionFormula() As String
        Get
            Return _SubRep2SelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRep2SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep2SelectionFormula"))
        End Set
    End Property
    Public Property SubRep3SelectionFormula() As String
        Get
            Return _SubRep3SelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRep3SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep3SelectionFormula"))
        End Set
    End Property
    Public Property SubRep4SelectionFormula() As String
        Get
            Return _SubRep4SelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRep4SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep4SelectionFormula"))
        End Set
    End Property
    Public Property SubRep5SelectionFormula() As String
        Get
            Return _SubRep5SelectionFormula
        End Get
        Set(ByVal value As String)
            _SubRep5SelectionFormula = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SubRep5SelectionFormula"))
        End Set
    End Property
    ''' <summary>
    ''' OhneDB and QuerFormat are auto-properties, so changing them raises no PropertyChanged. Bound
    ''' controls see new values only after a rebind.
    ''' </summary>
    Public Property OhneDB() As Boolean
    Public Property QuerFormat() As Boolean
    ''' <summary>
    ''' Weekday flags. Together they decide IstAktiv and are saved one by one as jMontag to
    ''' jSonntag.
    ''' </summary>
    Public Property Montag() As Boolean
        Get
            Return _Montag
        End Get
        Set(ByVal value As Boolean)
            _Montag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Montag"))
        End Set
    End Property
    Public Property Dienstag() As Boolean
        Get
            Return _Dienstag
        End Get
        Set(ByVal value As Boolean)
            _Dienstag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Dienstag"))
        End Set
    End Property
    Public Property Mittwoch() As Boolean
        Get
            Return _Mittwoch
        End Get
        Set(ByVal value As Boolean)
            _Mittwoch = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Mittwoch"))
        End Set
    End Property
    Public Property Donnerstag() As Boolean
        Get
            Return _Donnerstag
        End Get
        Set(ByVal value As Boolean)
            _Donnerstag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Donnerstag"))
        End Set
    End Property
    Public Property Freitag() As Boolean
        Get
            Return _Freitag
        End Get
        Set(ByVal value As Boolean)
            _Freitag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Freitag"))
        End Set
    End Property
    Public Property Samstag() As Boolean
        Get
            Return _Samstag
        End Get
        Set(ByVal value As Boolean)
            _Samstag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Samstag"))
        End Set
    End Property
    Public Property Sonntag() As Boolean
        Get
            Return _Sonntag
        End Get
        Set(ByVal value As Boolean)
            _Sonntag = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Sonntag"))
        End Set
    End Property
    ''' <summary>The list's "Aktiv" column: a job runs only on the weekdays ticked, so one with none never runs.</summary>
    Public ReadOnly Property IstAktiv() As Boolean
        Get
            ' OrElse stops at the first ticked day. With only Freitag set, the first four checks
            ' are False, Freitag is True, and the result is True. With all seven False the result
            ' is False. Changing a weekday raises only that day's name, not "IstAktiv".
            Return Montag OrElse Dienstag OrElse Mittwoch OrElse Donnerstag OrElse Freitag OrElse Samstag OrElse Sonntag
        End Get
    End Property
    ''' <summary>
    ''' Time of day for the job. The loader casts the Uhrzeit column straight to TimeSpan, and the
    ''' save methods write only hours and minutes, so any seconds are lost on the round trip.
    ''' </summary>
    Public Property Uhrzeit() As TimeSpan
        Get
            Return _uhrzeit
        End Get

        Set(ByVal value As TimeSpan)
            _uhrzeit = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Uhrzeit"))
        End Set
    End Property

    ''' <summary>
    ''' Holds the job's e-mail address and is read and saved like the other string properties.
    ''' </summary>
    Public Property EmailAdresse() As String
        Get
            Return _EmailAdresse
        End Get
        Set(value As String)
            _EmailAdresse = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailAdresse"))
        End Set
    End Property

    Public Property EmailBetreff() As String
        Get
            Return _EmailBetreff
        End Get
        Set(value As String)
            _EmailBetreff = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailBetreff"))
        End Set
    End Property

    ''' <summary>
    ''' Read from and saved to the EmailALTATECNummer column unchanged. No format is checked in this
    ''' class.
    ''' </summary>
    Public Property EmailALTATECNummer() As String
        Get
            Return _EmailALTATECNummer
        End Get
        Set(value As String)
            _EmailALTATECNummer = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailALTATECNummer"))
        End Set
    End Property

    Public Property EmailBody() As String
        Get
            Return _EmailBody
        End Get
        Set(value As String)
            _EmailBody = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EmailBody"))
        End Set
    End Property

    ''' <summary>
    ''' Lazy cache of all scheduled jobs. The first Get queries the database, and later Gets return
    ''' the same list even if the table has since changed. Setting Nothing forces a reload on the
    ''' next Get. The setter raises no event. Each instance has its own cache, and the objects in
    ''' the list start with an empty cache.
    ''' </summary>
    Public Property Einstellungen As List(Of ZeitAufgabe)
        Get
            ' If GibAufgabenEinstellungen throws, the field stays Nothing, so the next Get runs
            ' the query again instead of returning a half-built list.
            If _einstellungen Is Nothing Then
                _einstellungen = GibAufgabenEinstellungen()
            End If
            Return _einstellungen
        End Get
        Set(ByVal value As List(Of ZeitAufgabe))
            _einstellungen = value
        End Set
    End Property


    Private _Bezeichnung As String
    Private _RPTDatei As String
    Private _PDFPfad As String
    Private _PDFDatei As String
    Private _SelectionFormula As String
    Private _ReportFormula As String
    Private _SortField As String
    Private _SubRepAllSelectionFormula As String
    Private _SubRep1Name As String
    Private _SubRep2Name As String
    Private _SubRep3Name As String
    Private _SubRep4Name As String
    Private _SubRep5Name As String
    Private _SubRep1SelectionFormula As String
    Private _SubRep2SelectionFormula As String
    Private _SubRep3SelectionFormula As String
    Private _SubRep4SelectionFormula As String
    Private _SubRep5SelectionFormula As String
    Private _Montag As Boolean
    Private _Dienstag As Boolean
    Private _Mittwoch As Boolean
    Private _Donnerstag As Boolean
    Private _Freitag As Boolean
    Private _Samstag As Boolean
    Private _Sonntag As Boolean
    Private _uhrzeit As TimeSpan
    Private _EmailAdresse As String
    Private _EmailBetreff As String
    Private _EmailALTATECNummer As String
    Private _EmailBody As String

    ''' <summary>
    ''' Backing store for Einstellungen. Nothing means not loaded yet.
    ''' </summary>
    Private _einstellungen As List(Of ZeitAufgabe)

    ''' <summary>
    ''' Gives a new, unsaved job its starting Nummer before any row or insert supplies the real key.
    ''' </summary>
    Public Sub New()
        Nummer = 999999999
    End Sub

    ''' <summary>
    ''' Builds one ZeitAufgabe per row of s_drucksheduler, in the order given by ORDER BY Uhrzeit. A
    ''' DataTable of Nothing yields an empty list, and an error message from the query raises an
    ''' exception instead of returning rows.
    ''' </summary>
    Private Function GibAufgabenEinstellungen() As List(Of ZeitAufgabe)
        Dim lst As New List(Of ZeitAufgabe)
        Dim strErrMsg As String = String.Empty
        ' The code treats a non-empty strErrMsg after this call as failure. Every column is
        ' fetched with SELECT *, so the names indexed below must exist in the table, or DataRow
        ' indexing throws.
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable("SELECT * FROM s_drucksheduler ORDER BY Uhrzeit;", strErrMsg, "")
        ' Turns the reported error into an InvalidOperationException carrying the same text. No
        ' partially filled list is returned.
        If Not String.IsNullOrEmpty(strErrMsg) Then
            Throw New InvalidOperationException(strErrMsg)
        End If

        ' A missing table is handled as "no jobs" and returns an empty list rather than an error.
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows

                ' Each row gets a new instance whose constructor first sets Nummer to 999999999,
                ' and the next line overwrites it.
                Dim aufgabe As New ZeitAufgabe

                ' Nummer is read without a DBNull check, unlike every other column, so a row is
                ' expected to carry a number. The value is converted implicitly to Long.
                aufgabe.Nummer = dr("Nummer")
                ' Each nullable column is checked with IsDBNull before conversion. A NULL leaves
                ' the property at its default: Nothing for strings, False for Booleans,
                ' TimeSpan.Zero for Uhrzeit.
                If Not (IsDBNull(dr("Bezeichnung"))) Then
                    aufgabe.Bezeichnung = CType(dr("Bezeichnung"), String)
                End If
                If Not (IsDBNull(dr("RPTDatei"))) Then
                    aufgabe.RPTDatei = CType(dr("RPTDatei"), String)
                End If
                If Not (IsDBNull(dr("PDFPfad"))) Then
                    aufgabe.PDFPfad = CType(dr("PDFPfad"), String)
                End If
                If Not (IsDBNull(dr("PDFDatei"))) Then
                    aufgabe.PDFDatei = CType(dr("PDFDatei"), String)
                End If
                If Not (IsDBNull(dr("SelectionFormula"))) Then
                    aufgabe.SelectionFormula = CType(dr("SelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("ReportFormula"))) Then
                    aufgabe.ReportFormula = CType(dr("ReportFormula"), String)
                End If
                If Not (IsDBNull(dr("SortField"))) Then
                    aufgabe.SortField = CType(dr("SortField"), String)
                End If
                If Not (IsDBNull(dr("SubRepAllSelectionFormula"))) Then
                    aufgabe.SubRepAllSelectionFormula = CType(dr("SubRepAllSelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("SubRep1Name"))) Then
                    aufgabe.SubRep1Name = CType(dr("SubRep1Name"), String)
                End If
                If Not (IsDBNull(dr("SubRep2Name"))) Then
                    aufgabe.SubRep2Name = CType(dr("SubRep2Name"), String)
                End If
                If Not (IsDBNull(dr("SubRep3Name"))) Then
                    aufgabe.SubRep3Name = CType(dr("SubRep3Name"), String)
                End If
                If Not (IsDBNull(dr("SubRep4Name"))) Then
                    aufgabe.SubRep4Name = CType(dr("SubRep4Name"), String)
                End If
                If Not (IsDBNull(dr("SubRep5Name"))) Then
                    aufgabe.SubRep5Name = CType(dr("SubRep5Name"), String)
                End If
                If Not (IsDBNull(dr("SubRep1SelectionFormula"))) Then
                    aufgabe.SubRep1SelectionFormula = CType(dr("SubRep1SelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("SubRep2SelectionFormula"))) Then
                    aufgabe.SubRep2SelectionFormula = CType(dr("SubRep2SelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("SubRep3SelectionFormula"))) Then
                    aufgabe.SubRep3SelectionFormula = CType(dr("SubRep3SelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("SubRep4SelectionFormula"))) Then
                    aufgabe.SubRep4SelectionFormula = CType(dr("SubRep4SelectionFormula"), String)
                End If
                If Not (IsDBNull(dr("SubRep5SelectionFormula"))) Then
                    aufgabe.SubRep5SelectionFormula = CType(dr("SubRep5SelectionFormula"), String)
                End If
                ' A NULL Boolean column leaves the flag False. For the weekday columns that means
                ' the job is not scheduled on that day.
                If Not (IsDBNull(dr("OhneDB"))) Then
                    aufgabe.OhneDB = CType(dr("OhneDB"), Boolean)
                End If
                If Not (IsDBNull(dr("QuerFormat"))) Then
                    aufgabe.QuerFormat = CType(dr("QuerFormat"), Boolean)
                End If
                ' The weekday flags read here drive IstAktiv. A row with NULL or False in all
                ' seven columns yields a job whose IstAktiv is False.
                If Not (IsDBNull(dr("Montag"))) Then
                    aufgabe.Montag = CType(dr("Montag"), Boolean)
                End If
                If Not (IsDBNull(dr("Dienstag"))) Then
                    aufgabe.Dienstag = CType(dr("Dienstag"), Boolean)
                End If
                If Not (IsDBNull(dr("Mittwoch"))) Then
                    aufgabe.Mittwoch = CType(dr("Mittwoch"), Boolean)
                End If
                If Not (IsDBNull(dr("Donnerstag"))) Then
                    aufgabe.Donnerstag = CType(dr("Donnerstag"), Boolean)
                End If
                If Not (IsDBNull(dr("Freitag"))) Then
                    aufgabe.Freitag = CType(dr("Freitag"), Boolean)
                End If
                If Not (IsDBNull(dr("Samstag"))) Then
                    aufgabe.Samstag = CType(dr("Samstag"), Boolean)
                End If
                If Not (IsDBNull(dr("Sonntag"))) Then
                    aufgabe.Sonntag = CType(dr("Sonntag"), Boolean)
                End If
                ' CType to TimeSpan succeeds only when the data provider returns the column as a
                ' TimeSpan. A text or DateTime value would throw here, and the exception escapes
                ' the loader.
                If Not (IsDBNull(dr("Uhrzeit"))) Then
                    aufgabe.Uhrzeit = CType(dr("Uhrzeit"), TimeSpan)
                End If
                If Not (IsDBNull(dr("EmailAdresse"))) Then
                    aufgabe.EmailAdresse = CType(dr("EmailAdresse"), String)
                End If
                If Not (IsDBNull(dr("EmailBetreff"))) Then
                    aufgabe.EmailBetreff = CType(dr("EmailBetreff"), String)
                End If
                If Not (IsDBNull(dr("EmailALTATECNummer"))) Then
                    aufgabe.EmailALTATECNummer = CType(dr("EmailALTATECNummer"), String)
                End If
                If Not (IsDBNull(dr("EmailBody"))) Then
                    aufgabe.EmailBody = CType(dr("EmailBody"), String)
                End If

                ' The list keeps the query's Uhrzeit order because rows are appended one after
                ' another without sorting.
                lst.Add(aufgabe)

            Next
        End If

        Return lst
    End Function

    ''' <summary>
    ''' Saves this object as a new row. Every property is copied onto the shared singleton, and the
    ''' run call must come last because it reads those fields. Nummer is not copied. The key comes
    ''' back as the return value instead.
    ''' </summary>
    Public Sub InsertAufgabe()
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sBezeichnung = Bezeichnung
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sRPTDatei = RPTDatei
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sPDFPfad = PDFPfad
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sPDFDatei = PDFDatei
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSelectionFormula = SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sReportFormula = ReportFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSortField = SortField
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRepAllSelectionFormula = SubRepAllSelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep1Name = SubRep1Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep2Name = SubRep2Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep3Name = SubRep3Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep4Name = SubRep4Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep5Name = SubRep5Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep1SelectionFormula = SubRep1SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep2SelectionFormula = SubRep2SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep3SelectionFormula = SubRep3SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep4SelectionFormula = SubRep4SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep5SelectionFormula = SubRep5SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jOhneDB = OhneDB
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jQuerFormat = QuerFormat
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jMontag = Montag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jDienstag = Dienstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jMittwoch = Mittwoch
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jDonnerstag = Donnerstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jFreitag = Freitag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jSamstag = Samstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jSonntag = Sonntag
        ' New DateTime(Uhrzeit.Ticks) puts the span on 1 January of year 1, and "HH:mm" keeps
        ' hours and minutes. For example, 7 h 30 min 45 s becomes "07:30", and 1 day 2 h becomes
        ' "02:00". A negative span makes the DateTime constructor throw
        ' ArgumentOutOfRangeException.
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sUhrzeit = Format(New DateTime(Uhrzeit.Ticks), "HH:mm")
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailAdresse = EmailAdresse
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailBetreff = EmailBetreff
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailALTATECNummer = EmailALTATECNummer
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailBody = EmailBody
        ' The returned value becomes this object's Nummer, replacing 999999999, so a later
        ' UpdateAufgabe or DeleteAufgabe targets the row just inserted.
        Nummer = brinoFen.altatecSET_DB_DruckSheduler.Instance.RunSaveemisSET_DB_DruckSheduler()
    End Sub

    ''' <summary>
    ''' Writes this object's current values over the existing row identified by Nummer. Nummer is
    ''' copied first as lNummer. The remaining assignments repeat InsertAufgabe's list, so a field
    ''' added there must be added here as well.
    ''' </summary>
    Public Sub UpdateAufgabe()
        brinoFen.altatecSET_DB_DruckSheduler.Instance.lNummer = Nummer
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sBezeichnung = Bezeichnung
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sRPTDatei = RPTDatei
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sPDFPfad = PDFPfad
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sPDFDatei = PDFDatei
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSelectionFormula = SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sReportFormula = ReportFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSortField = SortField
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRepAllSelectionFormula = SubRepAllSelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep1Name = SubRep1Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep2Name = SubRep2Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep3Name = SubRep3Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep4Name = SubRep4Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep5Name = SubRep5Name
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep1SelectionFormula = SubRep1SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep2SelectionFormula = SubRep2SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep3SelectionFormula = SubRep3SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep4SelectionFormula = SubRep4SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sSubRep5SelectionFormula = SubRep5SelectionFormula
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jOhneDB = OhneDB
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jQuerFormat = QuerFormat
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jMontag = Montag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jDienstag = Dienstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jMittwoch = Mittwoch
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jDonnerstag = Donnerstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jFreitag = Freitag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jSamstag = Samstag
        brinoFen.altatecSET_DB_DruckSheduler.Instance.jSonntag = Sonntag
        ' Uses the same "HH:mm" formatting as InsertAufgabe, so inserted and updated rows store
        ' the time alike and seconds are dropped.
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sUhrzeit = Format(New DateTime(Uhrzeit.Ticks), "HH:mm")
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailAdresse = EmailAdresse
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailBetreff = EmailBetreff
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailALTATECNummer = EmailALTATECNummer
        brinoFen.altatecSET_DB_DruckSheduler.Instance.sEmailBody = EmailBody
        ' Nothing is returned and Nummer is left unchanged, since the row keeps its key.
        brinoFen.altatecSET_DB_DruckSheduler.Instance.RunUpdateemisSET_DB_DruckSheduler()
    End Sub

    ''' <summary>
    ''' Removes the row whose key equals this object's Nummer. The object keeps its property values,
    ''' and any Einstellungen list already loaded still contains it until that cache is reset to
    ''' Nothing.
    ''' </summary>
    Public Sub DeleteAufgabe


        Dim strErrMsg As String = String.Empty
        ' Nummer is a Long, so String.Format inserts only digits. With the constructor value still
        ' in place, the statement targets Nummer 999999999.
        brinoFen.altatecClass.SQLExecute(String.Format("DELETE FROM s_drucksheduler WHERE Nummer= {0};", Nummer), "", False)


    End Sub


End Class
