' Fills a scheduler's appointment collection from the terminplaner table and offers shared
' routines that create, change, delete and export appointments. TermineAuslesen builds the query,
' gets rows as string lists from termineAusDatenbankLesen, passes each row to AddAppointment, adds
' absences through UrlaubAuslesen and then raises PropertyChanged for Appointments.
' TermineAuslesen also sets gruppe and the shared tools helper that AddAppointment and
' UrlaubAuslesen read, so a load must come before AddAppointment. erstelleTermin and
' speichereTermin check overlaps through testeKollisionen unless told to skip, then save and log
' the statement with SchreibeProtokoll. Option Compare Text makes = and <> on strings
' case-insensitive, while String.Equals stays case-sensitive.
Option Compare Text

Imports brinoFen
Imports brinoFen.altatecClass
Imports System.IO
Imports System.IO.File
Imports System.Data.OleDb
Imports System.Globalization
Imports Telerik
Imports Telerik.Windows.Controls
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Media
Imports Terminplaner.net.TimeMarkers

Public Class TermineModel
    Inherits Telerik.Windows.Controls.ViewModelBase

    ''' <summary>
    ''' Default load window in days when TermineAuslesen gets no dates: it runs from today minus 90
    ''' days to today plus 180 days. Both are declared without a type, so they are held as Object
    ''' and converted when they are passed to AddDays.
    ''' </summary>
    Dim dayRangeForward = 180
    Dim dayRangeBack = 90
#Region "Fields"
    ''' <summary>
    ''' Used as both subject and remark of private appointments that belong to a user other than the
    ''' one logged in, so their content is not loaded into the view.
    ''' </summary>
    Private Const PRIVAT_ERSATZTEXT As String = "Privater Termin"
    Private Shared _PrivateProperty As DependencyProperty
    ''' <summary>
    ''' Reset at the start of each TermineAuslesen call and set when mapping the loaded rows throws.
    ''' The return value of TermineAuslesen does not depend on it.
    ''' </summary>
    Dim hasError As Boolean = False
    ''' <summary>
    ''' Query text that TermineAuslesen and UrlaubAuslesen share through sSQL. UrlaubAuslesen clears
    ''' it, so after a load it holds the absence query, not the appointment query.
    ''' </summary>
    Dim _sqlString As String

    ''' <summary>
    ''' Backing store for Appointments. AddAppointment and UrlaubAuslesen append to it, and
    ''' TermineAuslesen removes entries by number before adding them again.
    ''' </summary>
    Private _appointments As New ObservableCollection(Of Termin)
    ''' <summary>
    ''' Shared by all instances. Each constructor replaces it, so ImportiereTermineAusICS matches
    ''' against the categories of the most recently constructed model.
    ''' </summary>
    Public Shared _categories As New ObservableCollection(Of Category)
    ''' <summary>
    ''' Resource grouping from the last TermineAuslesen call. When it is set, new appointments and
    ''' absences get the resource whose name equals their user.
    ''' </summary>
    Dim gruppe As ResourceType
    ''' <summary>
    ''' Image helper shared by all instances and created on the first TermineAuslesen call.
    ''' AddAppointment and UrlaubAuslesen load user pictures through it.
    ''' </summary>
    Shared tools As brinoFen.ImageHelper

#End Region

    ''' <summary>
    ''' Registers the Boolean dependency property "Privat" for this type once, when the type is
    ''' first used. WPF rejects a second registration of the same name and owner, so the
    ''' registration must stay in the shared constructor.
    ''' </summary>
    Shared Sub New()
        PrivateProperty = DependencyProperty.Register("Privat", GetType(Boolean), GetType(TermineModel), Nothing)
    End Sub

    Public Shared Property PrivateProperty() As DependencyProperty
        Get
            Return _PrivateProperty
        End Get
        Set(value As DependencyProperty)
            _PrivateProperty = value
        End Set
    End Property


    Private Property sSQL As String
        Get
            Return _sqlString
        End Get
        Set(value As String)
            _sqlString = value
        End Set
    End Property

    Public Property Appointments() As ObservableCollection(Of Termin)
        Get
            Return _appointments
        End Get
        Set(value As ObservableCollection(Of Termin))
            _appointments = value
        End Set
    End Property

    Public Property Categories() As ObservableCollection(Of Category)
        Get
            Return _categories
        End Get
        Set(value As ObservableCollection(Of Category))
            _categories = value
        End Set
    End Property


    ''' <summary>
    ''' The argument is converted to ObservableCollection(Of Category) at run time, so it must
    ''' already be one; any other sequence makes the constructor throw InvalidCastException. The
    ''' value replaces the shared category list for every instance.
    ''' </summary>
    Sub New(ByVal categories As IEnumerable(Of Category))
        _categories = categories
    End Sub


    ''' <summary>
    ''' Probes the connection with "SELECT 1;" through getDataTable. A Nothing result is taken as a
    ''' lost connection, and getDBConn is called to open a new one. Both branches return True, so
    ''' the result does not show whether a reconnect happened.
    ''' </summary>
    Function VerbindungReparieren(sqlStr As String) As Boolean
        'Prüfen, ob Verbindung noch besteht, sonst wird über Timer oder onClick wieder eine super Connection erstellt
        Dim sFehler As String = ""
        Dim accTemp As DataTable = getDataTable("SELECT 1;", sFehler, "")
        If accTemp Is Nothing Then
            getDBConn()
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads the appointments in a date window for one user, one named group or an explicit user
    ''' list, then the absences, and notifies the view. An empty anwenderGruppe returns False at
    ''' once with nothing loaded. Otherwise the result is True only when CheckDBVerbindung returns
    ''' Nothing or an empty string. When listeVonNummern is not "()", it is a bracketed number list
    ''' whose rows are added regardless of the other filters.
    ''' </summary>
    Public Function TermineAuslesen(ByVal cs1 As altatecConnectionString, ByVal anwName As String, ByVal grp As ResourceType, anwenderGruppe As List(Of String), Optional firstDay As Date = Nothing, Optional lastDay As Date = Nothing, Optional listeVonNummern As String = "()") As Boolean
        ' Declared outside the loops so the error log can report the number of the row that was
        ' being mapped when an exception occurred.
        Dim letzteTerminNummer As Long

        Try
            ' An omitted Date is Nothing, which is the minimum date value. Comparing with Nothing
            ' therefore picks the default window built from dayRangeBack and dayRangeForward.
            Dim sVon As Date = If(firstDay <> Nothing, firstDay, DateTime.Now.AddDays(-dayRangeBack))
            ' Year, month and day are written without zero padding, so the fifth day of the third
            ' month gives "-3-5" after the year. sBisConvDateTime is built the same way.
            Dim sVonConvDateTime As String = $"{sVon.Year}-{sVon.Month}-{sVon.Day}"
            Dim sBis As Date = If(lastDay <> Nothing, lastDay, DateTime.Now.AddDays(dayRangeForward))
            Dim sBisConvDateTime As String = $"{sBis.Year}-{sBis.Month}-{sBis.Day}"
            'Ansicht Terminplaner:
            '-------------------------------
            sSQL = "SELECT datum, von, bis, betreff, bemerkung, anwender, privat, kategorie, ort, telefonnummer, nummer, emisnummer, "
            ' Column order matters: the mapping loop reads values by position, from 0 for datum to
            ' 23 for Ticketnummer. Any column added or moved here must be matched by every
            ' terminMapping index below.
            sSQL += "errinnern, asp, taetigkeit, log, ue49, fahrt, ue48, AngelegtVon, Datumbis, SRNummer, Serviceplan, Ticketnummer "
            sSQL += "FROM terminplaner "
            sSQL += "WHERE datum BETWEEN '" & sVonConvDateTime & "' AND '" & sBisConvDateTime & "' "
            ' For the two customization codes listed, rows whose ticket is marked as closed are
            ' left out.
            Select Case brinoFen.altatecClass.gAnpassungsnummer
                Case "RALVALOR", "PELBERA" : sSQL += "and TicketAbgeschlossenJN=0 "
            End Select

            hasError = False 'flag leeren
            ' Created once and shared, because AddAppointment and UrlaubAuslesen load pictures
            ' through it.
            If tools Is Nothing Then tools = New brinoFen.ImageHelper()
            gruppe = grp
            Dim sWhereUsername As String = ""
            ' With no user list, anwName selects either the members of a named group (prefix
            ' "Gruppe: ") or a single user.
            If anwenderGruppe Is Nothing Then
                If anwName.StartsWith("Gruppe: ") Then
                    'Wenn anwName mit "Alle:" startet, sollen alle Benutzer aus der s_user Tabelle genommen werden. 
                    Dim sGruppenname As String = anwName.Substring(8)

                    ' The 8-character prefix "Gruppe: " is cut off, so "Gruppe: Technik" queries
                    ' the group "Technik". Single quotes are doubled so the name stays inside the
                    ' SQL literal.
                    sWhereUsername = "and anwender in(select user from s_usergruppen where gruppe='" & sGruppenname.Replace("'", "''") & "')"

                    If anwName.StartsWith("Alle:") Then
                        sWhereUsername = "and anwender in(SELECT s_user.Username FROM s_user WHERE s_user.AnwenderInaktiv = 0)"
                    End If

                Else
                    ' A single user is compared directly, after the name has passed through
                    ' getSQLConvert.
                    sWhereUsername = "and anwender='" & getSQLConvert(anwName) & "'"
                End If
            Else 'für mehr als einen USer: (Gruppenansicht)
                ' Builds a quoted IN list. Every name except the last gets a trailing comma, and
                ' the last one closes the bracket, so ["a", "b"] becomes ('a','b'). Quotes inside
                ' names are doubled.
                Dim str As String = "("
                For i = 0 To anwenderGruppe.Count - 2
                    str = str & "'" & anwenderGruppe(i).Replace("'", "''") & "',"
                Next
                ' Checked after the loop, which does not run for zero names. Returning here also
                ' skips the absences and the PropertyChanged notification.
                If anwenderGruppe.Count = 0 Then
                    Return False
                End If
                str = str & "'" & anwenderGruppe(anwenderGruppe.Count - 1).Replace("'", "''") & "')"
                sWhereUsername = "and anwender in" & str
            End If
            sSQL += sWhereUsername
            ' The OR is not bracketed, and AND binds tighter in SQL. Rows whose Nummer is in the
            ' list are therefore returned even outside the date window and the user filter.
            If Not listeVonNummern.Equals("()") Then
                'nummernliste->"neue Termine"
                sSQL += " OR Nummer In" & listeVonNummern
            End If
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/TermineAuslesen/Anfang", "")
        End Try

        Try
            ' termineAusDatenbankLesen gives an empty list when getDataTable returns Nothing, and
            ' Nothing when it throws. In the second case the For Each throws, and the Catch below
            ' records it.
            Dim terminliste As List(Of List(Of String)) = termineAusDatenbankLesen(sSQL)
            For Each terminZeile As List(Of String) In terminliste
                Dim terminMapping As String() = terminZeile.ToArray()
                ' Each value arrives as a string and is converted implicitly to the declared type
                ' of the variable it is assigned to.
                letzteTerminNummer = terminMapping(10)
                Dim terminStart As DateTime = convertFullDateTime(terminMapping(0), terminMapping(1))
                Dim terminEnde As DateTime = convertFullDateTime(terminMapping(0), terminMapping(2))
                ' An end time earlier than the start time is read as ending after midnight, so
                ' 22:00 to 01:30 ends at 01:30 on the next day. The Datumbis check below can
                ' replace this date again.
                If terminEnde.TimeOfDay < terminStart.TimeOfDay Then
                    terminEnde = terminEnde.AddDays(1)
                End If

                '3 - betreff
                Dim betreff As String = terminMapping(3)
                ' Column 22 is Serviceplan. It is passed to AddAppointment as its Serviceplan
                ' argument.
                Dim bezugsnummer As String = terminMapping(22)
                '4 - bemerkung
                Dim bemerkung As String = terminMapping(4)
                '5 - anwender
                Dim anwender As String = terminMapping(5)
                '6 - privat
                Dim terminIstPrivat As Boolean = terminMapping(6)
                '7 - kategorie
                Dim kategorie As String = terminMapping(7)
                ' Highlighting is encoded in the category: a numeric value with more than one
                ' character that ends in 1 counts as highlighted. "31" and "11" give True, while
                ' "1" and "3" give False. terminHervorheben and speichereTermin write the same
                ' encoding.
                Dim cat As Boolean
                If IsNumeric(kategorie) Then
                    If kategorie.EndsWith("1") And kategorie.Length > 1 Then
                        cat = True
                    Else
                        cat = False
                    End If
                Else
                    cat = False
                End If
                Dim kategorienListe As IEnumerable(Of Category) = MainWindow.KategorieSammlung.ToList()

                Dim ctx As String = kategorie

                '8 - ort
                Dim ort As String = terminMapping(8)
                '9 - telefonnummer
                Dim telefonnummer As String = terminMapping(9)
                '11 - altatecNr
                Dim altatecNr As String = terminMapping(11)
                ' An empty number is replaced with the same value AddAppointment uses as its
                ' altatecNr default.
                If String.IsNullOrEmpty(altatecNr) Then
                    altatecNr = "999999999"
                End If
                '12 - errinnern
                Dim errinnern As Boolean = terminMapping(12)
                '13 - Ansprechpartner
                Dim asp As String = terminMapping(13)
                '14 - Taetigkeit
                Dim taetigkeit As String = terminMapping(14)
                '15 - LOG
                Dim log As String = terminMapping(15)
                '16 - ue49 (Vorwarnzeit)
                Dim fahrt As String = New FahrzeitConverter().ConvertBack(terminMapping(16), Nothing, Nothing, Nothing)
                '17 - fahrt (Fahrzeit)
                Dim ue48 As String = terminMapping(17)
                Dim ue49% '18 - ue48
                ' Column 18 falls back to 0 when it is empty or not a number.
                If IsDBNull(terminMapping(18)) Or String.IsNullOrEmpty(terminMapping(18)) Then
                    '-> Nichts eingetragen?
                    ue49 = 0
                Else
                    '-> Wenn Nummer, dann übernehmen
                    If IsNumeric(terminMapping(18)) Then
                        ue49 = terminMapping(18)
                    Else
                        ue49 = 0 '-> nicht gültig, nichts vorhanden
                    End If
                End If

                'Leerer Terminbetreff, falls Termin pricat übergeben
                If terminIstPrivat And Not anwender.Equals(brinoFen.altatecClass.Username) Then
                    bemerkung = TermineModel.PRIVAT_ERSATZTEXT
                    betreff = TermineModel.PRIVAT_ERSATZTEXT
                End If
                Dim sAngelegtVon As String = ""
                If Not IsDBNull(terminMapping(19)) Then sAngelegtVon = terminMapping(19)

                'terminende aus addin übername:
                Dim dDatumBis As Date '-datumbis terminplaner - TerminEnde aus altem Add-In
                ' The end time of day is kept so that the date from Datumbis can replace the end
                ' date. A Datumbis that parses as dd.MM.yyyy, with an end time of 17:00, gives
                ' that day at 17:00 and overrides the after-midnight shift above. Any other format
                ' leaves terminEnde unchanged.
                Dim lTicksEnde As Long = terminEnde.TimeOfDay.Ticks
                If Date.TryParseExact(terminMapping(20), "dd.MM.yyyy", System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dDatumBis) Then
                    terminEnde = dDatumBis.AddTicks(lTicksEnde)
                End If

                Dim serienNr As Long = 0
                If Not IsDBNull(terminMapping(21)) Then serienNr = terminMapping(21)

                Dim sBezugsnummer As Long = -1
                ' Ticketnummer stays -1 unless the column holds a non-empty numeric value.
                If Not IsDBNull(terminMapping(23)) AndAlso IsNumeric(terminMapping(23)) And Not String.IsNullOrEmpty(terminMapping(23)) Then
                    sBezugsnummer = terminMapping(23)
                End If

                ' The predicate matches entries with this row's number. An entry loaded earlier,
                ' for example by a previous call, is therefore targeted before the row is added
                ' again.
                Appointments.RemoveAll(Function(t As Termin) t.Nummer = letzteTerminNummer)
                ' The highlighting digit is cut off to get the base category, so "31" becomes "3".
                ' "1" stays "1" because of the length check. AddAppointment looks up the category
                ' by this shortened name.
                If ctx.EndsWith("1") And ctx.Length > 1 Then ctx = ctx.Substring(0, ctx.Length - 1)
                ' Arguments are positional. asp fills both body and ansprechpartner, cat is the
                ' highlighting flag, and True marks the entry as coming from the server. The
                ' DateTime values are passed into String parameters and parsed back inside
                ' AddAppointment.
                AddAppointment(betreff, asp, terminStart, terminEnde, ctx, anwender, terminIstPrivat, False, ort, telefonnummer, letzteTerminNummer, altatecNr, errinnern, asp, taetigkeit, log, cat, fahrt, ue48, ue49, bemerkung, True, sAngelegtVon, serienNr, bezugsnummer, sBezugsnummer)
            Next
        Catch ex As Exception
            hasError = True 'Fehler aufgetreten
            WriteErrLog(ex, "TermineModel/TermineAuslesen/Haupt", "letzte Termin-Nummer: " & letzteTerminNummer)
        End Try
        ' Absences are added after the appointments, so UrlaubAuslesen skips any absence whose
        ' number already belongs to a loaded appointment.
        UrlaubAuslesen(anwenderGruppe, firstDay, lastDay)
        'Callback ausführen:
        OnPropertyChanged("Appointments")
        ' The result reflects only CheckDBVerbindung, not hasError. Failures while mapping rows
        ' can still return True.
        If String.IsNullOrEmpty(brinoFen.altatecClass.CheckDBVerbindung) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds absences from Zeiterfassung joined to urlaub for the given users, covering whole days
    ''' from firstDay to lastDay and limited to the listed Betreff values. names must not be
    ''' Nothing, and an empty list adds nothing. Each absence becomes an out-of-office Termin whose
    ''' subject carries the status text.
    ''' </summary>
    Private Sub UrlaubAuslesen(names As List(Of String), firstDay As Date, lastDay As Date)
        Dim sFehler = ""
        sSQL = ""
        ' Urlaubs-Ansicht:
        '-------------------------------
        Dim str As String = "("
        ' Uses the same IN-list scheme as TermineAuslesen, here with ", " between the names.
        For i = 0 To names.Count - 2
            str = str & "'" & names(i).Replace("'", "''") & "', "
        Next

        If names.Count <> 0 Then
            str = str & "'" & If(names(names.Count - 1), "").Replace("'", "''") & "')"
            ' Column positions used below: 2 is Anwender, 4 and 5 are both Datum, 6 is Kommen, 7
            ' is Gehen, 8 is the Zeiterfassung Nummer, 9 is Genemigt, and 10 is the status or its
            ' fallback text. Start and end therefore share one date.
            sSQL += "SELECT Kategorie, Betreff, Anwender, Datum, Datum As Datumvon, Datum As Datumbis, Kommen As Von, Gehen as Bis, zeiterfassung.Nummer, Genemigt,  Coalesce(Urlaub.Status, 'Urlaub (nicht genehmigt)') From Zeiterfassung "
            sSQL += "Join urlaub On urlaub.Nummer = zeiterfassung.Urlaubsnummer WHERE "
            sSQL += "Datum >= '" & firstDay.ToString("yyyy-MM-dd") & " 00:00:00' AND "
            sSQL += " Datum <= '" & lastDay.ToString("yyyy-MM-dd") & " 23:59:59' AND "
            sSQL += "Anwender In" & str & " AND "
            sSQL += "Betreff In ('SONDERURLAUB','URLAUB (BEANTRAGT)','URLAUB','KRANK', 'ZEITAUSGLEICH','ZEITAUSGLEICH (BEANTRAGT)');"

            Dim accTemp As DataTable = brinoFen.altatecClass.getDataTable(sSQL, sFehler, "")
            If Not accTemp Is Nothing Then
                Dim altatecNr = ""
                Try
                    ' The connection probe runs only after the rows have been read.
                    VerbindungReparieren(sSQL)
                    For Each accRow As DataRow In accTemp.Rows
                        ' Declared outside the row body so the log entry names the Zeiterfassung
                        ' number of the row that failed.
                        altatecNr = accRow(8)
                        ' Neue Termine in die Collection einfügen ("Icalendar"... wird zur Kommunikation genutzt)
                        '----------------------------------------------------------------------------------------
                        Dim musterF As Brush
                        Dim urlaubstext As String = ""
                        ' Column 10 holds the status text, not a number, and it ends up in the
                        ' subject. A null Status gives the subject "Urlaub (Urlaub (nicht
                        ' genehmigt))".
                        Dim zeiterfassungsnummer As String = accRow(10)
                        ' Only the brush depends on Genemigt: null and 0 give the same fixed
                        ' color, and any other value gives orange. The subject text is the same in
                        ' every branch.
                        If IsDBNull(accRow(9)) Then
                            'nix, alle "alten" einträge
                            musterF = New BrushConverter().ConvertFrom("#FCFF81")
                            urlaubstext &= "Urlaub" & " (" & zeiterfassungsnummer & ")" & vbNewLine
                        ElseIf accRow(9) = 0 Then
                            'Wenn genehmigt = 0 und nummer
                            '16.07.2018 Änderung: alles Gelb
                            musterF = New BrushConverter().ConvertFrom("#FCFF81")
                            urlaubstext &= "Urlaub" & " (" & zeiterfassungsnummer & ")" & vbNewLine
                        Else
                            musterF = Brushes.Orange
                            urlaubstext &= "Urlaub" & " (" & zeiterfassungsnummer & ")" & vbNewLine
                        End If
                        Dim urlaubsNr As Long = accRow(8)
                        Dim userImage = tools.getUserPic(accRow(2))
                        ' combineDate receives the DataRow values as strings. The current
                        ' culture's date text must therefore put day, month and year in dotted
                        ' form for it to parse.
                        Dim apmUrlaub As New Termin With {.Start = combineDate(accRow(4), accRow(6)), .End = combineDate(accRow(5), accRow(7)),
                                           .Subject = urlaubstext,
                                           .BackgroundBrush = musterF, .User = accRow(2), .IstUrlaub = True, .Nummer = urlaubsNr,
                                           .TimeMarker = TimeMarker.OutOfOffice, .Bild = userImage}
                        ' Matches resources by equal user name, the same way AddAppointment does.
                        If gruppe IsNot Nothing Then
                            Dim lst = gruppe.Resources.Where(Function(p As IResource) p.ResourceName = apmUrlaub.User)
                            If lst.Count > 0 Then
                                apmUrlaub.Resources.Add(lst.First)
                            End If
                        End If
                        ' Numbers of Zeiterfassung rows and terminplaner rows are compared within
                        ' one collection. An appointment already present with the same number
                        ' keeps the absence out, and a reload does not add the absence twice.
                        If Appointments.Where(Function(t As Termin) t.Nummer = urlaubsNr).Count = 0 Then
                            Appointments.Add(apmUrlaub)
                        End If
                    Next 'alle Termine erstellen
                Catch ex As Exception
                    WriteErrLog(ex, "TermineModel/UrlaubAuslesen", "zeiterfassung Nr: " & altatecNr)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a DateTime from a dotted date and a colon-separated time. The date text up to the
    ''' first space is split into day, month and year, and hours and minutes come from the time, so
    ''' seconds are dropped. Any failure is logged and returns DateTime.MinValue.
    ''' </summary>
    Private Function combineDate(ByVal dat As String, ByVal time As String) As Date
        Try
            'in dat nach einer Zeichenkette suchen. Das Ende der ersten soll datum sein!
            Dim datumString = dat.Split(" ")(0)
            Dim ty = datumString.Split(".")
            Dim tx = time.Split(":"c)
            Return New DateTime(ty(2), ty(1), ty(0), tx(0), tx(1), 0)
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/combineDate", "")
            Return DateTime.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Empties the collection in place. Anything holding the same collection instance sees the
    ''' removal through its change notifications.
    ''' </summary>
    Public Sub ClearAppointments()
        If Me.Appointments IsNot Nothing Then
            Me.Appointments.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Builds a Termin from loose values and appends it to Appointments. Start and end are strings
    ''' parsed with Date.Parse under the current culture. The category is looked up by name in
    ''' MainWindow.KategorieSammlung, defaults to "1" and falls back to the first entry, so that
    ''' collection must not be empty.
    ''' </summary>
    Public Sub AddAppointment(ByVal subject As String, ByVal body As String, ByVal startTime As String, ByVal endTime As String,
                              Optional ByVal cat As String = Nothing, Optional ByVal user As String = "root", Optional ByVal privat As Boolean = False,
                              Optional ByVal isAllDay As Boolean = False, Optional ByVal ort As String = "", Optional ByVal tel As String = "",
                              Optional ByVal nummer As Integer = 0, Optional ByVal altatecNr As String = "999999999",
                              Optional ByVal erinnern As Boolean = False, Optional ByVal ansprechpartner As String = " ",
                              Optional ByVal taetigkeit As String = "", Optional ByVal log As String = "", Optional ByVal hervorheben As Boolean = False,
                              Optional ByVal vorwarn As String = "0 Min.", Optional ByVal fahrzeit As String = "0 Min.",
                              Optional ByVal fremd As Integer = 0, Optional ByVal bemerkung As String = "", Optional ByVal isFromServer As Boolean = False,
                              Optional ByVal angelegtVon As String = "", Optional ByVal serienNr As Long = -1, Optional ByVal Serviceplan As String = "",
                              Optional ByVal ticketnummer As Long = -1)
        Dim kat As String = cat
        Dim newCat As ICategory = Nothing
        If String.IsNullOrEmpty(kat) Then kat = "1"
        ' Names are matched with =, so the match is case-insensitive under Option Compare Text.
        Dim lst = MainWindow.KategorieSammlung.Where(Function(c As Category) c.CategoryName = kat).Select(Function(c As Category) c)
        If lst.Count > 0 Then
            newCat = lst(0)
        End If
        If newCat Is Nothing Then newCat = MainWindow.KategorieSammlung(0)

        Dim privBrush As Brush = Nothing
        If privat Then
            privBrush = Brushes.LightGreen
        Else
            privBrush = Brushes.LightBlue
        End If
        Dim fahrzeitToTimmer As String = fahrzeit
        ' A numeric travel time goes through FahrzeitConverter and gets " Min." appended. An empty
        ' one becomes "0 Min.", and any other text is kept as given.
        If IsNumeric(fahrzeit) Then
            fahrzeitToTimmer = New FahrzeitConverter().Convert(fahrzeit, Nothing, Nothing, Nothing) & " Min."
        ElseIf String.IsNullOrEmpty(fahrzeit) Then
            fahrzeitToTimmer = "0 Min."
        End If

        Dim users As New List(Of String)
        users.Add(user)
        Dim newMustermuser As Brush = Nothing 'Nur für iCalendar kompatibilität (Wochenansicht) gespeichert!! 
        Dim userImage As System.Windows.Media.Imaging.BitmapImage
        Dim isUrlaub As Boolean
        ' The picture is chosen in this order: none for another user's private entry, then the
        ' contact person's when one is given, else the user's. The default ansprechpartner is a
        ' single space, which counts as given.
        If privat And Not user.Equals(brinoFen.altatecClass.Username) Then
            userImage = Nothing
        ElseIf Not String.IsNullOrEmpty(ansprechpartner) Then
            userImage = tools.NutzerBildLaden(ansprechpartner, False, altatecNr)
        Else
            userImage = tools.NutzerBildLaden(user, True, altatecNr)
        End If
        Dim terminEnde As Date = Date.Parse(endTime)
        ' Entries in category "Fahrt" show no picture. An "Anfahrt" that ends exactly at 00:00 on
        ' a day gets 23:59 on that same day: one minute back, then one day forward.
        If newCat IsNot Nothing AndAlso "Fahrt".Equals(newCat.CategoryName) Then
            userImage = Nothing
            If "Anfahrt".Equals(subject) Then
                'Anfahrt, wenn Endzeit beim Tagesende angefangen, Enddat einen Tag nach vorne schieben
                If terminEnde.Hour = 0 And terminEnde.Minute = 0 Then
                    terminEnde = terminEnde.AddMinutes(-1).AddDays(1)
                End If
            End If
        End If
        ' Body joins the contact person and the number with ChrW(7), the separator also used in
        ' the update arrays of speichereTermin. IstFeiertag is True only for category "5" with
        ' highlighting. A stored "51" reads back that way after TermineAuslesen strips the last
        ' digit.
        Dim terminNeu = New Termin With {
            .Serviceplan = Serviceplan,
            .Subject = subject, .Body = ansprechpartner & ChrW(7) & altatecNr, .Start = Date.Parse(startTime), .End = terminEnde, .Category = newCat, .IsAllDayEvent = isAllDay, .User = user, .Privat = privat, .UserList = users, .Ort = ort, .Telefon = tel, .Nummer = nummer, .Erinnern = erinnern,
            .Ansprechpartner = ansprechpartner, .AltatecNummer = altatecNr, .Taetigkeit = taetigkeit, .Log = log, .FromServer = isFromServer,
            .BackgroundBrush = newMustermuser, .Hervorheben = hervorheben, .Vorwarnzeit = vorwarn, .Location = ort, .Bemerkung = bemerkung,
            .Url = tel, .Fahrzeit = fahrzeitToTimmer, .IstFeiertag = IIf(newCat.CategoryName = "5" And hervorheben, True, False),
        .IstUrlaub = isUrlaub,
        .Bild = userImage, .FremdNummer = fremd, .AngelegtVon = angelegtVon, .SerienNummer = serienNr, .Ticketnummer = ticketnummer}
        ' Highlighted entries get their own time marker.
        If terminNeu.Hervorheben Then terminNeu.TimeMarker = AltatecTimeMarker.Hervorheben

        ' Attaches the first resource of the current grouping whose name equals the user. Without
        ' a grouping or a match, the entry has no resource.
        If gruppe IsNot Nothing Then
            Dim lstx = gruppe.Resources.Where(Function(p As IResource) p.ResourceName = terminNeu.User)
            If lstx.Count > 0 Then
                terminNeu.Resources.Add(lstx.First)
            End If
        End If
        Appointments.Add(terminNeu)
    End Sub

    ''' <summary>
    ''' Combines the date part of a database value with an "HH:mm" or "HH:mm:ss" time. Text after
    ''' the first space is dropped, the date is parsed with the current culture, and hours and
    ''' minutes are added, so "14:30:00" gives that day at 14:30. An unparsable date is turned into
    ''' an exception; like any other failure it is logged and yields DateTime.MinValue.
    ''' </summary>
    Private Function convertFullDateTime(ByVal _date As String, ByVal timeString As String) As DateTime
        Try
            'in _date nach einer Zeichenkette suchen. Das Ende der ersten soll datum sein!
            If _date.Contains(" ") Then _date = _date.Split(" ")(0)
            Dim datum As Date
            Date.TryParse(_date, datum)
            If datum = DateTime.MinValue Then Throw New ArgumentException("Das Datum ist nicht definiert")
            Dim cTime As DateTime = DateTime.Parse(_date)
            cTime = cTime.AddHours(Convert.ToInt32(timeString.Split(":")(0)))
            cTime = cTime.AddMinutes(Convert.ToInt32(timeString.Split(":")(1)))
            Return cTime
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/convertFullDateTime", "")
            Return DateTime.MinValue
        End Try
    End Function


    ''' <summary>
    ''' Reads a query into a list of rows, where each row is a list of its column values as strings
    ''' in column order. Values become text through ToString, so a null becomes "" and dates and
    ''' Booleans follow the current culture. Returns an empty list when getDataTable gives Nothing,
    ''' and Nothing when anything throws.
    ''' </summary>
    Private Function termineAusDatenbankLesen(ByVal sqlString As String) As List(Of List(Of String))
        Dim accTemp As DataTable
        Dim sFehler = ""
        Try
            accTemp = getDataTable(sqlString, sFehler, "")
            If accTemp Is Nothing Then
                Return New List(Of List(Of String))
            Else
                ' The connection probe runs only after a successful read.
                VerbindungReparieren(sqlString)
                Dim _accTemp As List(Of List(Of String)) = New List(Of List(Of String))
                If accTemp IsNot Nothing AndAlso Not accTemp.Rows Is Nothing AndAlso accTemp.Rows.Count > 0 Then
                    For Each accRow As DataRow In accTemp.Rows
                        Dim liste As New List(Of String)
                        ' ADO RecordSet durchlaufen
                        '-----------------------------------------------
                        For feldNummer As Integer = 0 To accRow.ItemArray.Count - 1
                            If Not String.IsNullOrEmpty(accRow(feldNummer).ToString) Then
                                liste.Add(accRow(feldNummer).ToString)
                            Else
                                liste.Add("")
                            End If
                        Next
                        _accTemp.Add(liste)
                    Next
                End If
                Return _accTemp
            End If
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/termineAusDatenbankLesen", "")
            Return Nothing
        End Try

    End Function

#Region "Termin Anzeigen, Anlegen, Loeschen und Speichern"

    ''' <summary>
    ''' Saves a new appointment through the shared altatecSET_TP instance. Returns "" when the user
    ''' declines an overlap or the appointment is another user's private one, the RunSaveTP
    ''' result on success, and "-1" when saving throws. The overlap check runs before the
    ''' privacy check.
    ''' </summary>
    Public Shared Function erstelleTermin(ByVal terminP As Termin, Optional ignoreCollision As Boolean = False) As String
        Dim kategorie As String
        'Kollisionen checken
        If Not ignoreCollision AndAlso Not testeKollisionen(terminP) Then
            Return ""
        ElseIf terminP.Privat And Not terminP.User.Equals(brinoFen.altatecClass.Username) Then
            brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgPrivatAnlegen,
                                         MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                         MessageBoxOptions.None)
            Return ""
        Else
            ' Without a category, a holiday is stored as "51" and anything else as "1". A named
            ' category is stored by its name.
            If terminP.Category IsNot Nothing Then
                kategorie = terminP.Category.CategoryName
            Else
                If terminP.IstFeiertag Then kategorie = "51" Else kategorie = "1"
            End If
            ' Fields are written onto the shared altatecSET_TP instance before RunSaveTP. Values
            ' that are skipped below because they are empty keep whatever that instance held
            ' before.
            brinoFen.altatecSET_TP.Instance.dDatum = terminP.Start.Date
            brinoFen.altatecSET_TP.Instance.sVon = Format(terminP.Start, "HH:mm:ss")
            brinoFen.altatecSET_TP.Instance.sBis = Format(terminP.End, "HH:mm:ss")
            brinoFen.altatecSET_TP.Instance.sAnwender = terminP.User
            brinoFen.altatecSET_TP.Instance.sBetreff = terminP.Subject
            brinoFen.altatecSET_TP.Instance.sALTATECNummer = terminP.AltatecNummer
            brinoFen.altatecSET_TP.Instance.sBemerkung = terminP.Bemerkung
            brinoFen.altatecSET_TP.Instance.sOrt = terminP.Ort
            'is hervorgehoben?
            If terminP.Hervorheben Then
                ' The category name is converted to Integer for terminHervorheben, so "3" is
                ' stored as "31".
                brinoFen.altatecSET_TP.Instance.sKategorie = terminHervorheben(kategorie)
            Else
                brinoFen.altatecSET_TP.Instance.sKategorie = kategorie
            End If
            brinoFen.altatecSET_TP.Instance.bErinnern = terminP.Erinnern
            If Not "".Equals(terminP.Telefon) Then
                brinoFen.altatecSET_TP.Instance.sTelefonnummer = terminP.Telefon
            End If
            brinoFen.altatecSET_TP.Instance.bPrivat = terminP.Privat
            If Not "".Equals(terminP.Ansprechpartner) Then
                brinoFen.altatecSET_TP.Instance.sAnsprechpartner = terminP.Ansprechpartner
            End If
            If Not "".Equals(terminP.Taetigkeit) Then
                brinoFen.altatecSET_TP.Instance.sTaetigkeit = terminP.Taetigkeit
            End If
            ' sLOG is appended to, not replaced. A copied entry records "Kopiert von" followed by
            ' its old log, while a new one records "Erstellt von".
            If Not String.IsNullOrEmpty(terminP.Log) Then
                brinoFen.altatecSET_TP.Instance.sLOG &= Date.Now.ToString & " | Kopiert von: " & MainWindow.anwenderName
                brinoFen.altatecSET_TP.Instance.sLOG &= vbCrLf & terminP.Log
            Else
                brinoFen.altatecSET_TP.Instance.sLOG &= Date.Now.ToString & " | Erstellt von: " & MainWindow.anwenderName
            End If
            brinoFen.altatecSET_TP.Instance.bSchonErinnertJN = terminP.SchonErinnert
            ' lVorwarnzeit takes the FahrzeitConverter result for the warning-time text.
            brinoFen.altatecSET_TP.Instance.lVorwarnzeit = (New FahrzeitConverter).Convert(terminP.Vorwarnzeit, Nothing, Nothing, Nothing)
            'Anpassungen 3 Schritt
            brinoFen.altatecSET_TP.Instance.sAngelegtVon = brinoFen.altatecClass.getREG("USERNAME_momentan", "")
            ' Localized unit words are replaced by the fixed forms before the value is stored.
            brinoFen.altatecSET_TP.Instance.sFahrzeit = ConvertFahrzeitUnit(terminP.Fahrzeit)
            brinoFen.altatecSET_TP.Instance.dDatumBis = terminP.End.Date
            brinoFen.altatecSET_TP.Instance.dDatumVon = terminP.Start.Date
            'Ticket Zuweisung
            brinoFen.altatecSET_TP.Instance.lPrimInstanz = 0
            If terminP.AnsprechpartnerNummer >= 0 Then
                'ansprechpartnerNummer zuweisen
                brinoFen.altatecSET_TP.Instance.laspNummer = terminP.AnsprechpartnerNummer
            End If
            Dim ausgefuehrtesSql As String = "-"
            Try
                Dim str As String = brinoFen.altatecSET_TP.Instance.RunSaveTP
                ausgefuehrtesSql = brinoFen.altatecSET_TP.Instance.sqlString
                ' The executed statement and the RunSaveTP result are written to the protocol file
                ' before the owner is notified.
                SchreibeProtokoll(terminP, ausgefuehrtesSql & If(Not String.IsNullOrEmpty(str), vbNewLine & str, ""))
                'Benachrichtigung an Anwender senden:
                SendeBenachrichtigung(terminP)
                Return str
            Catch ex As Exception
                WriteErrLog(ex, "erstelleTermin", "")
                GoTo ErrorHandler
            End Try
        End If
' Reached only from the Catch above, because the other branches return before this label.
ErrorHandler:
        Return "-1"
    End Function

    ''' <summary>
    ''' Maps the localized unit words from the TerminAnlegenFenster resources to the fixed forms
    ''' "Min", "Std", "Tag" and "Tage" that are stored in the Fahrt column. The replacements run in
    ''' this order, each on the result of the previous one.
    ''' </summary>
    Public Shared Function ConvertFahrzeitUnit(fahrzeit As String) As String
        Return fahrzeit.Replace(My.Resources.TerminAnlegenFenster.StringFahrzeitMinute, "Min").Replace(My.Resources.TerminAnlegenFenster.StringFahrzeitStunde, "Std").Replace(My.Resources.TerminAnlegenFenster.StringFahrzeitTag, "Tag").Replace(My.Resources.TerminAnlegenFenster.StringFahrzeitTage, "Tage")
    End Function

    ''' <summary>
    ''' Returns the Log text of the row with this number, or "" when there is no such row or the
    ''' value is null.
    ''' </summary>
    Public Shared Function GetLogByID(nummer As Long) As String
        Dim strFehler = ""
        Dim dt As DataTable = getDataTable("SELECT Log FROM Terminplaner WHERE Nummer = " & nummer, strFehler, "")
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            Return dt.Rows(0)(0)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Writes a changed appointment back as an UPDATE keyed by its number. Returns False when the
    ''' user rejects an overlap, when the entry is another user's private one, or when the subject
    ''' is empty. Otherwise it returns True, even if the update failed and was only logged. keepDay
    ''' skips the overlap check and leaves Datum, Datumvon and Datumbis untouched.
    ''' </summary>
    Public Shared Function speichereTermin(ByVal termin As Termin, Optional ByVal keepDay As Boolean = False) As Boolean
        Dim kategorie As String
        If Not keepDay AndAlso Not testeKollisionen(termin) Then
            'Kollisionn gefunden
            'aber wenn User jn sagt, Terminliste neu laden... sonst gar nicht erst im Plaver als Termin anzeigen
            Return False
        ElseIf termin.Privat And Not termin.User.Equals(brinoFen.altatecClass.Username) Then
            'geänderter Termin ist privater Terrmin und der angemeldete User nicht der Besitzer, dann änderung ablehnen
            brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgPrivateAendern,
                                         MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                         MessageBoxOptions.None)
            Return False
        Else
            If String.IsNullOrEmpty(termin.Subject) Then
                Return False
            End If
            kategorie = ""
            ' The highlighting digit is added or removed so the stored value matches the flag: "3"
            ' with highlighting becomes "31", and "31" without it becomes "3". A missing category
            ' is stored as "1".
            If termin.Category IsNot Nothing Then
                If termin.Category.CategoryName IsNot Nothing Then
                    kategorie = termin.Category.CategoryName
                End If
            Else
                kategorie = 1
            End If
            'Wünsche Hervorhebung einen Wert anfügen
            If termin.Hervorheben Then
                kategorie &= 1
            ElseIf kategorie.EndsWith("1") And kategorie.Length > 1 Then
                kategorie = kategorie.Substring(0, kategorie.Length - 1)
            End If
            Dim terminNr As Long = 0
            ' Entries without a number are looked up through getNummer by user, day, times and
            ' subject. A result of 0 means no row matched, and the update then targets number 0.
            If termin.Nummer > 0 Then
                terminNr = termin.Nummer
            Else
                terminNr = getNummer(termin)
            End If
            ' The owner is read before the update so MakeTicketGeprueft can tell whether the entry
            ' was handed to another user. Outside the two customization codes this is "".
            Dim tcline As String = getTerminAnwender(terminNr)
            ' The change line is put in front of the existing log, so the newest entry comes
            ' first.
            termin.Log = Date.Now.ToString & " | Geändert von: " & MainWindow.anwenderName & vbCrLf & termin.Log
            ' Each element holds a type letter, the column name and the value, joined by ChrW(7),
            ' in the form MakeUpdateString takes them. New String(21) has 22 slots for the full
            ' set, and New String(18) has 19 for the set without the three date columns.
            Dim arr = If(Not keepDay, New String(21) {}, New String(18) {})
            If Not keepDay Then
                arr(0) = "D" & ChrW(7) & "Datum" & ChrW(7) & termin.Start.Date
                arr(1) = "T" & ChrW(7) & "Von" & ChrW(7) & Format(termin.Start, "HH:mm:ss")
                arr(2) = "T" & ChrW(7) & "Bis" & ChrW(7) & Format(termin.End, "HH:mm:ss")
                arr(3) = "T" & ChrW(7) & "Betreff" & ChrW(7) & termin.Subject
                arr(4) = "M" & ChrW(7) & "Bemerkung" & ChrW(7) & termin.Bemerkung
                arr(5) = "T" & ChrW(7) & "Ort" & ChrW(7) & termin.Ort
                arr(6) = "T" & ChrW(7) & "Kategorie" & ChrW(7) & kategorie
                arr(7) = "J" & ChrW(7) & "Errinnern" & ChrW(7) & termin.Erinnern
                arr(8) = "T" & ChrW(7) & "Telefonnummer" & ChrW(7) & termin.Telefon
                arr(9) = "J" & ChrW(7) & "Privat" & ChrW(7) & termin.Privat
                arr(10) = "T" & ChrW(7) & "asp" & ChrW(7) & termin.Ansprechpartner
                arr(11) = "M" & ChrW(7) & "Taetigkeit" & ChrW(7) & termin.Taetigkeit
                arr(12) = "M" & ChrW(7) & "LOG" & ChrW(7) & termin.Log
                arr(13) = "J" & ChrW(7) & "SchonErinnertJN" & ChrW(7) & False
                arr(14) = "L" & ChrW(7) & "AltatecNummer" & ChrW(7) & termin.AltatecNummer
                arr(15) = "T" & ChrW(7) & "Fahrt" & ChrW(7) & ConvertFahrzeitUnit(termin.Fahrzeit)
                arr(16) = "L" & ChrW(7) & "Ue49" & ChrW(7) & New FahrzeitConverter().Convert(termin.Vorwarnzeit, Nothing, Nothing, Nothing)
                arr(17) = "T" & ChrW(7) & "Anwender" & ChrW(7) & termin.User
                arr(18) = "T" & ChrW(7) & "Datumbis" & ChrW(7) & Format(termin.End, "dd.MM.yyyy")
                arr(19) = "T" & ChrW(7) & "Datumvon" & ChrW(7) & Format(termin.Start, "dd.MM.yyyy")
                arr(20) = "L" & ChrW(7) & "Ue50" & ChrW(7) & termin.AnsprechpartnerNummer
                arr(21) = "T" & ChrW(7) & "GeändertAm" & ChrW(7) & Format(DateTime.Now, "yyyy-MM-dd HH:mm:ss") ' marker, dass im Zuge von TP Änderungen Termingeändert nicht aus AZ geschrieben werden darf
            Else
                arr(0) = "T" & ChrW(7) & "Von" & ChrW(7) & Format(termin.Start, "HH:mm:ss")
                arr(1) = "T" & ChrW(7) & "Bis" & ChrW(7) & Format(termin.End, "HH:mm:ss")
                arr(2) = "T" & ChrW(7) & "Betreff" & ChrW(7) & termin.Subject
                arr(3) = "M" & ChrW(7) & "Bemerkung" & ChrW(7) & termin.Bemerkung
                arr(4) = "T" & ChrW(7) & "Ort" & ChrW(7) & termin.Ort
                arr(5) = "T" & ChrW(7) & "Kategorie" & ChrW(7) & kategorie
                arr(6) = "J" & ChrW(7) & "Errinnern" & ChrW(7) & termin.Erinnern
                arr(7) = "T" & ChrW(7) & "Telefonnummer" & ChrW(7) & termin.Telefon
                arr(8) = "J" & ChrW(7) & "Privat" & ChrW(7) & termin.Privat
                arr(9) = "T" & ChrW(7) & "asp" & ChrW(7) & termin.Ansprechpartner
                arr(10) = "M" & ChrW(7) & "Taetigkeit" & ChrW(7) & termin.Taetigkeit
                arr(11) = "M" & ChrW(7) & "LOG" & ChrW(7) & termin.Log
                arr(12) = "J" & ChrW(7) & "SchonErinnertJN" & ChrW(7) & False
                arr(13) = "L" & ChrW(7) & "AltatecNummer" & ChrW(7) & termin.AltatecNummer
                arr(14) = "T" & ChrW(7) & "Fahrt" & ChrW(7) & ConvertFahrzeitUnit(termin.Fahrzeit)
                arr(15) = "L" & ChrW(7) & "Ue49" & ChrW(7) & New FahrzeitConverter().Convert(termin.Vorwarnzeit, Nothing, Nothing, Nothing)
                arr(16) = "T" & ChrW(7) & "Anwender" & ChrW(7) & termin.User
                arr(17) = "L" & ChrW(7) & "Ue50" & ChrW(7) & termin.AnsprechpartnerNummer
                arr(18) = "T" & ChrW(7) & "GeändertAm" & ChrW(7) & Format(DateTime.Now, "yyyy-MM-dd HH:mm:ss")
            End If

            Try
                Dim fehler = ""
                Dim s = brinoFen.altatecClass.MakeUpdateString("terminplaner", arr, "Nummer", terminNr)
                SchreibeProtokoll(termin, s)
                fehler = brinoFen.altatecClass.SQLExecute(s, "", False)
                ' A travel time starting with "0" removes the linked category 9 rows, meaning
                ' those whose ue48 holds this number. When Nummer is 0, the conditions ue48 = 0
                ' and NOT ue48 = 0 exclude each other, so nothing is removed.
                If termin.Fahrzeit.StartsWith("0") Then
                    Dim str = "DELETE FROM Terminplaner WHERE ue48 = " & termin.Nummer & " AND kategorie = 9 AND NOT ue48 = 0;"
                    brinoFen.altatecClass.getDataTable(str, fehler, "")
                    SchreibeProtokoll(termin, str)
                End If
                ' The ticket follow-up runs after the update and the delete, using the resolved
                ' number and the owner read earlier.
                MakeTicketLOG(termin, terminNr)
                MakeTicketGeprueft(termin, terminNr, tcline)
            Catch ex As Exception
                WriteErrLog(ex, "TermineModel/speichereTermin", "")
            End Try
            'Benachrichtigung an Anwender senden:
            SendeBenachrichtigung(termin)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sends a text summary of the appointment to its owner when the owner is not the logged-in
    ''' user. The names are compared case-sensitively with String.Equals.
    ''' </summary>
    Private Shared Sub SendeBenachrichtigung(term As Termin)
        'Wenn TerminUser nicht der Angemeldete User, dann Nachricht via Messaging senden!
        If Not brinoFen.altatecClass.Username.Equals(term.User) Then
            Dim Nachricht = ""
            Nachricht = brinoFen.altatecClass.Username & " hat Ihnen folgenden Termin im ALTATEC Terminplaner eingetragen!" & vbNewLine
            Nachricht &= "Von: " & Format(term.Start, "dd.MM.yyyy HH:mm") & vbNewLine
            Nachricht &= "Bis: " & Format(term.End, "dd.MM.yyyy HH:mm") & vbNewLine
            Nachricht &= "Kunde / Betreff: " & term.Subject & vbNewLine
            Nachricht &= "Ansprechpartner: " & term.Ansprechpartner & vbNewLine
            Nachricht &= "Ort: " & term.Ort & vbNewLine
            Nachricht &= "Bemerkung: " & term.Bemerkung & vbNewLine
            brinoFen.altatecClass.MessagesSenden(term.User, Nachricht)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the appointment and its linked category 9 rows. When other rows share its day,
    ''' start, end and subject, the user is first asked whether to delete those of all colleagues.
    ''' Holidays skip that question, and their shared rows stay. The final delete of the entry
    ''' itself runs in every case.
    ''' </summary>
    Public Shared Sub loescheTermin(ByVal termin As Termin)
        Dim sqlString As String

        Dim dicApp As Dictionary(Of String, Long) = gibTerminnummernDerKollegen(termin)

        ' The dictionary holds one number per user, including this entry's, so a count above one
        ' means colleagues share the entry.
        If dicApp.Count > 1 Then
            Dim loeschen = False
            If termin.IstFeiertag Then
                loeschen = False
            ElseIf brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgKollegenTerminLoeschen,
                                     MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel,
                                     MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                loeschen = True
            End If
            If loeschen Then
                'anwenderliste bereinigen:
                Dim whereIn As String = "("
                For n = 0 To dicApp.Count - 2
                    whereIn &= dicApp.Values(n) & ", "
                Next
                whereIn &= dicApp.Values(dicApp.Count - 1) & ")"
                brinoFen.altatecClass.SQLExecute("DELETE FROM terminplaner WHERE Nummer In" & whereIn &
                                                " Or (ue48 In " & whereIn & " And kategorie = 9 And Not ue48 = 0);", "", False)

            End If 'if loeschen Then
        End If 'termine der kollegen löschen!
        sqlString = "DELETE FROM terminplaner WHERE Nummer = " & termin.Nummer & " Or (ue48 = " & termin.Nummer & " And kategorie = 9 And Not ue48 = 0);"
        brinoFen.altatecClass.SQLExecute(sqlString, "", False)
        SchreibeProtokoll(termin, sqlString)
    End Sub
    ''' <summary>
    ''' Removes every row of the series, matched by SRNummer, and logs the statement.
    ''' </summary>
    Public Shared Sub loescheTerminSerie(term As Termin)
        Dim sqlStr As String = "DELETE FROM terminplaner where SRNummer = " & term.SerienNummer
        brinoFen.altatecClass.SQLExecute(sqlStr, "", False)
        SchreibeProtokoll(term, sqlStr)
    End Sub
    ''' <summary>
    ''' Stores a travel entry as category 9 through altatecSET_TP when the overlap check passes or
    ''' the user accepts the overlap. FremdNummer goes to lPrimInstanz, which links the row to its
    ''' appointment through ue48, as FahrzeitenAktualisieren and the deletes expect. Save errors are
    ''' logged, not raised.
    ''' </summary>
    Public Shared Sub speichereFahrtTermin(term As Termin, istAnfahrt As Boolean)
        If testeKollisionen(term) Then
            If istAnfahrt Then
                brinoFen.altatecSET_TP.Instance.dDatum = term.Start.Date
            Else
                brinoFen.altatecSET_TP.Instance.dDatum = term.Start.Date
            End If
            brinoFen.altatecSET_TP.Instance.sVon = Format(term.Start, "HH:mm:ss")
            brinoFen.altatecSET_TP.Instance.sBis = Format(term.End, "HH:mm:ss")
            brinoFen.altatecSET_TP.Instance.sAnwender = term.User
            brinoFen.altatecSET_TP.Instance.sBetreff = term.Subject
            brinoFen.altatecSET_TP.Instance.sKategorie = 9

            'lNummerPrimInstanz: setzt Ue48
            'falls Fahrtermin aus iCalender-Import dann Nummer von der Attribut FremdNUmmer übernehmen:
            brinoFen.altatecSET_TP.Instance.lPrimInstanz = term.FremdNummer
            ' Unlike erstelleTermin, this passes the full start and end including the time.
            brinoFen.altatecSET_TP.Instance.dDatumVon = term.Start
            brinoFen.altatecSET_TP.Instance.dDatumBis = term.End
            brinoFen.altatecSET_TP.Instance.sAngelegtVon = MainWindow.anwenderName
            Try
                brinoFen.altatecSET_TP.Instance.RunSaveTP()
            Catch ex As Exception
                WriteErrLog(ex, "TermineModel/speichereFahrtTermin", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored number. For a new entry (Nummer 0) it returns the number of the first row
    ''' with the same user, day, start, end and subject, or 0 when none matches. The day is written
    ''' without zero padding, as in TermineAuslesen.
    ''' </summary>
    Public Shared Function getNummer(ByVal trm As Termin)
        If trm.Nummer = 0 Then
            'hat noch keine Nummer
            Dim dat As String
            dat = trm.Start.Year & "-" & trm.Start.Month & "-" & trm.Start.Day
            Dim sSQL As String = "SELECT Nummer FROM terminplaner " &
                "WHERE anwender = '" & brinoFen.altatecClass.getSQLConvert(trm.User) & "' AND " &
                "Datum = '" & dat & "' AND " &
                "von = '" & Format(trm.Start, "HH:mm") & "' AND " &
                "bis = '" & Format(trm.End, "HH:mm") & "' AND " &
                "betreff = '" & trm.Subject.Replace("'", "''") & "'"
            Dim fehler = ""
            Dim acctTemp As DataTable = brinoFen.altatecClass.getDataTable(sSQL, fehler, "")

            If acctTemp IsNot Nothing AndAlso acctTemp.Rows.Count > 0 Then
                Return acctTemp.Rows(0).Item(0)
            Else
                Return 0
            End If
        Else
            Return trm.Nummer
        End If
    End Function

    ''' <summary>
    ''' Appends the highlighting digit, so category 3 becomes 31. TermineAuslesen and
    ''' speichereTermin undo this by dropping a trailing 1.
    ''' </summary>
    Private Shared Function terminHervorheben(ByVal kategorieNr As Integer) As Integer
        Return kategorieNr * 10 + 1
    End Function

#End Region

    ''' <summary>
    ''' Appends a timestamped block with user, subject and statement to TerminplanerLOG.txt in
    ''' gWAVPfad, but only when that folder exists. Write errors are swallowed, so logging never
    ''' stops the caller.
    ''' </summary>
    Public Shared Sub SchreibeProtokoll(ByVal termin As Termin, ByVal sqlStr As String)
        Try
            Dim pfad = brinoFen.altatecClass.gWAVPfad
            If Directory.Exists(pfad) Then
                My.Computer.FileSystem.WriteAllText(pfad & "\TerminplanerLOG.txt",
                                                    Format(DateTime.Now, "dd.MM.yyyy HH:mm:ss ") & " | " & termin.User & " | " & termin.Betreff & ":" & vbNewLine &
                                                    sqlStr & vbNewLine & "--------------------------------" & vbNewLine, True)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs only for the two customization codes. When the owner differs from sUserAlt, the linked
    ''' ticket has SonstigesJN01 cleared and its status set to a hand-over text. The ticket number
    ''' is read from the appointment row first, and a non-numeric value or "0" means there is no
    ''' ticket. Errors are swallowed.
    ''' </summary>
    Public Shared Sub MakeTicketGeprueft(termin As Termin, Terminnummer As String, sUserAlt As String)
        Select Case brinoFen.altatecClass.gAnpassungsnummer
            Case "RALVALOR", "PELBERA"
                Try
                    ' = is case-insensitive here under Option Compare Text, so a change in letter
                    ' case alone does not count as a hand-over.
                    If termin.User = sUserAlt Then Exit Sub    ' nur Übergeben abfangen
                    Dim rs As New ADODB.Recordset
                    Dim cn As New ADODB.Connection
                    Dim sql As String = ""
                    Dim sTicket As String = ""

                    cn.Open(brinoFen.altatecClass.mySQL_ConnString)
                    '1.) Ticketnummer auslesen
                    sql = "SELECT Nummer, Ticketnummer FROM Terminplaner WHERE Nummer= " & Terminnummer & ";"
                    ' A client-side cursor makes RecordCount return the real count, whereas
                    ' server-side cursors can report -1.
                    rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                    If rs.RecordCount <> 0 Then
                        sTicket = brinoFen.altatecClass.DBNullConverterString(rs.Fields("Ticketnummer").Value)
                    End If
                    rs.Close()
                    cn.Close()
                    '2.)Ticket "geprüft" Auf false setzen
                    If IsNumeric(sTicket) AndAlso sTicket <> "0" Then
                        cn.Open(brinoFen.altatecClass.mySQL_ConnString)
                        sql = "SELECT Nummer, SonstigesJN01, Status FROM Ticket WHERE Nummer= " & sTicket & ";"
                        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.RecordCount <> 0 Then
                            rs.Fields("SonstigesJN01").Value = False
                            rs.Fields("Status").Value = "Übergabe an Kollegen"

                            rs.Update()
                        End If
                        rs.Close()
                        cn.Close()
                    End If
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Runs only for the two customization codes. Appends a line with time, user, appointment span,
    ''' subject and owner to the LOG of the ticket linked to the appointment. Errors are swallowed.
    ''' </summary>
    Public Shared Sub MakeTicketLOG(termin As Termin, Terminnummer As String)

        Select Case brinoFen.altatecClass.gAnpassungsnummer
            Case "RALVALOR", "PELBERA"
                Try
                    Dim rs As New ADODB.Recordset
                    Dim cn As New ADODB.Connection
                    Dim sql As String = ""
                    Dim sTicket As String = ""

                    cn.Open(brinoFen.altatecClass.mySQL_ConnString)
                    '1.) Ticketnummer auslesen
                    sql = "SELECT Nummer, Ticketnummer FROM Terminplaner WHERE Nummer= " & Terminnummer & ";"
                    rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                    If rs.RecordCount <> 0 Then
                        sTicket = brinoFen.altatecClass.DBNullConverterString(rs.Fields("Ticketnummer").Value)
                    End If
                    rs.Close()
                    cn.Close()
                    '2.) Ticket-LOG ergänzen
                    If IsNumeric(sTicket) AndAlso sTicket <> "0" Then
                        cn.Open(brinoFen.altatecClass.mySQL_ConnString)
                        sql = "SELECT Nummer, LOG FROM Ticket WHERE Nummer= " & sTicket & ";"
                        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.RecordCount <> 0 Then
                            rs.Fields("LOG").Value = brinoFen.altatecClass.DBNullConverterString(rs.Fields("LOG").Value) & vbNewLine & Now() _
                                & " " & brinoFen.altatecClass.Username & " / Termin: " & termin.Start & "-" & termin.End & " (Betreff: " & termin.Betreff _
                                & " / Anwender: " & termin.User & ") wurde verändert."
                            rs.Update()
                        End If
                        rs.Close()
                        cn.Close()
                    End If
                Catch ex As Exception
                End Try
        End Select
    End Sub


    ''' <summary>
    ''' Returns the Anwender of the row with this number for the two customization codes. For any
    ''' other code, or on error, it returns "".
    ''' </summary>
    Public Shared Function getTerminAnwender(Terminnummer As String)
        Dim cUser = ""
        Select Case brinoFen.altatecClass.gAnpassungsnummer
            Case "RALVALOR", "PELBERA"
                Try
                    Dim rs As New ADODB.Recordset
                    Dim cn As New ADODB.Connection
                    Dim sql As String = ""

                    cn.Open(brinoFen.altatecClass.mySQL_ConnString)
                    '1.) Anwender auslesen
                    sql = "SELECT Nummer, Anwender FROM Terminplaner WHERE Nummer= " & Terminnummer & ";"
                    rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                    If rs.RecordCount <> 0 Then
                        cUser = brinoFen.altatecClass.DBNullConverterString(rs.Fields("Anwender").Value)
                    End If
                    rs.Close()
                    cn.Close()
                Catch ex As Exception
                End Try
        End Select
        Return cUser
    End Function

    ''' <summary>
    ''' Rebuilds the holidays for the user stored under Anwender_FT, defaulting to the logged-in
    ''' user. Existing category 51 appointments and Feiertag time entries are deleted from 1 January
    ''' of this year to 1 January six years later. Holidays for the stored Bundesland are then
    ''' created for years Y to Y+5, where Y is the current year.
    ''' </summary>
    Public Shared Sub SpeichereFeiertage()
        Dim anwender = ""
        Dim bw As String = ""
        Try
            bw = getREG("Bundesland", "")
            anwender = getREG("Anwender_FT", brinoFen.altatecClass.Username)
        Catch ex As Exception
            WriteErrLog(ex, "SpeichereFeiertage", "")
        End Try
        Dim anfang = New Date(Date.Now.Year, 1, 1)
        Dim sSQL = ""
        Try
            sSQL = "DELETE FROM terminplaner WHERE "
            sSQL += "kategorie=51 AND "
            sSQL += "anwender='" & If(anwender, "").Replace("'", "''") & "' AND "
            sSQL += "datum BETWEEN '" & Format(anfang, "yyyy-MM-dd") & "' AND '" & Format(anfang.AddYears(6), "yyyy-MM-dd") & "';"
            brinoFen.altatecClass.SQLExecute(sSQL, "", False)
        Catch ex As Exception
            WriteErrLog(ex, "SpeichereFeiertage", "")
        End Try
        Try
            sSQL = "DELETE FROM Zeiterfassung WHERE "
            sSQL += "Betreff Like 'Feiertag%' And "
            sSQL += "Anwender='" & If(anwender, "").Replace("'", "''") & "' And "
            sSQL += "Datum BETWEEN '" & Format(anfang, "yyyy-MM-dd") & "' AND '" & Format(anfang.AddYears(6), "yyyy-MM-dd") & "';"
            brinoFen.altatecClass.SQLExecute(sSQL, "", False)
        Catch ex As Exception
            WriteErrLog(ex, "SpeichereFeiertage1", "")
        End Try
        ' Stops at the first year the parser cannot deliver, leaving the later years empty.
        For i As Int16 = anfang.Year To anfang.Year + 5
            Dim feiertage As List(Of Feiertag) = Nothing
            Try
                feiertage = FeiertagParser.Parse(i, FeiertagParser.BLConverter(bw))
            Catch ex As Exception
                WriteErrLog(ex, "Terminplaner/TermineModel/SpeichereFeiertage()", "")
            End Try
            If feiertage Is Nothing Then Exit For
            For Each feiertag As Feiertag In feiertage
                ' A holiday spans 23 hours from the start of its day. No category is assigned
                ' here, and erstelleTermin stores an uncategorized holiday as "51". The overlap
                ' check is skipped.
                Dim newT = New Termin
                newT.Start = feiertag.Datum
                newT.End = feiertag.Datum.AddHours(23)
                newT.Subject = "Feiertag: " & feiertag.Name.Replace("""", "")
                newT.Bemerkung = "Gesetzlicher Feiertag"
                newT.IstFeiertag = True
                newT.User = anwender
                erstelleTermin(newT, True)
                ' Each holiday is also written as a time entry through
                ' altatecSET_ZeiterfassungFeiertage.
                brinoFen.altatecClass.altatecSET_ZeiterfassungFeiertage(feiertag.Name, feiertag.Datum, anwender)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Imports calendar entries from an ICS source as private appointments of the logged-in user,
    ''' saving each through erstelleTermin with its overlap prompt. A success message appears only
    ''' if at least one entry was read, and any exception shows the failure message.
    ''' </summary>
    Public Shared Sub ImportiereTermineAusICS()
        Try
            Dim parser As New ICSParser(brinoFen.altatecClass.Username, brinoFen.altatecClass.gWAVPfad)
            Dim imported As Boolean = False
            For Each icsT As ICSTermin In parser.ParseFromICS("")
                ' The category is matched by trimmed name in the shared list and stays Nothing
                ' when not found, which erstelleTermin stores as "1". In the description, literal
                ' \n sequences become line breaks before the remaining backslashes are removed.
                Dim term As New Termin With {
                    .Start = icsT.Start,
                    .End = icsT.Ende,
                    .Subject = icsT.Name.Replace("\", "").Replace("\n", vbNewLine),
                    .Bemerkung = icsT.Beschreibung.Replace("\n", vbNewLine).Replace("\", ""),
                    .User = brinoFen.altatecClass.Username,
                    .Privat = True,
                    .Ort = icsT.Ort,
                    .Category = _categories.Where(Function(c As Category) c.CategoryName.Equals(icsT.Kategorie.Trim)).FirstOrDefault
              }
                erstelleTermin(term)
                imported = True
            Next
            If imported Then
                brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgImportiert,
                                             MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                             MessageBoxOptions.None)
            End If
        Catch ex As Exception
            brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgImportiertFehler,
                                         MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                         MessageBoxOptions.None)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the logged-in user's open appointments in the date range as key-value rows for
    ''' calendar export. The keys are 0 for an id built from the current time and the user's e-mail,
    ''' 1 for the current time, 2 for start, 3 for end, 4 for subject, 5 for place, 6 for
    ''' description and 7 for category number. Keys 5 and 6 are added out of order, so the keys, not
    ''' the insertion order, carry the meaning. Returns Nothing on error.
    ''' </summary>
    Public Shared Function GibTermine(startDatum As Date, endDatum As Date) As List(Of Dictionary(Of Int32, String))
        Try
            Dim terminliste As New List(Of Dictionary(Of Int32, String))
            Dim sFehler = ""
            Dim sSQL = "SELECT DatumVon, DatumBis, Von, Bis, Betreff, Bemerkung, Kategorie, Ort FROM Terminplaner "
            ' Unlike TermineAuslesen, this filters out closed tickets for every customization
            ' code.
            sSQL += "WHERE Datum BETWEEN '" & Format(startDatum, "yyyy-MM-dd") & "' AND '" & Format(endDatum, "yyyy-MM-dd") & "' and TicketAbgeschlossenJN=0 AND "
            sSQL += "Anwender = '" & If(brinoFen.altatecClass.Username, "").Replace("'", "''") & "'"
            Dim accTemp As DataTable = getDataTable(sSQL, sFehler, "")
            If accTemp IsNot Nothing AndAlso accTemp.Rows.Count > 0 Then
                For Each accRow As DataRow In accTemp.Rows
                    Dim terminDic As New Dictionary(Of Int32, String)
                    terminDic.Add(0, ConvertDateToICS(Now(), "") & "-" & brinoFen.altatecClass.gUserEMail)
                    terminDic.Add(1, ConvertDateToICS(Now(), ""))
                    ' Start and end combine DatumVon or DatumBis with the matching time column
                    ' before conversion.
                    terminDic.Add(2, ConvertDateToICS(accRow(0), accRow(2)))
                    terminDic.Add(3, ConvertDateToICS(accRow(1), accRow(3)))
                    terminDic.Add(4, accRow(4))
                    terminDic.Add(6, accRow(5)) 'Beschreibung
                    terminDic.Add(5, accRow(7)) 'Ort
                    terminDic.Add(7, accRow(6)) 'Kategorie-Nummer
                    terminliste.Add(terminDic)
                Next
            End If
            Return terminliste
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/GibTermine", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the same key layout as GibTermine from one in-memory appointment. Category must be
    ''' set, because its name fills key 7.
    ''' </summary>
    Public Shared Function GibTerminNachParameter(term As Termin) As List(Of Dictionary(Of Int32, String))
        Dim terminliste As New List(Of Dictionary(Of Int32, String))
        Dim terminDic As New Dictionary(Of Int32, String)
        terminDic.Add(0, ConvertDateToICS(Now(), "") & "-" & brinoFen.altatecClass.gUserEMail)
        terminDic.Add(1, ConvertDateToICS(Now(), ""))
        ' The DateTime is passed into the String parameter of ConvertDateToICS and parsed back
        ' with the current culture.
        terminDic.Add(2, ConvertDateToICS(term.Start))
        terminDic.Add(3, ConvertDateToICS(term.End))
        terminDic.Add(4, term.Subject)
        terminDic.Add(6, term.Bemerkung)
        terminDic.Add(5, term.Ort)
        terminDic.Add(7, term.Category.CategoryName)
        terminliste.Add(terminDic)
        Return terminliste
    End Function

    ''' <summary>
    ''' Joins the date and time text, parses it with the current culture and formats it as yyyyMMdd,
    ''' a literal T and HHmmss, so a time of 14:30:00 ends in T143000. Unparsable text leaves the
    ''' minimum date, which gives 00010101T000000.
    ''' </summary>
    Private Shared Function ConvertDateToICS(ByVal datum As String, Optional ByVal zeit As String = "") As String
        Dim dat As Date
        Date.TryParse((datum & " " & zeit).Trim().Trim(), dat)
        Return Format(dat, "yyyyMMddTHHmmss")
    End Function

    ''' <summary>
    ''' Moves the two travel rows linked to the appointment through ue48 so they border it. The
    ''' first row found ends at Start and begins one travel time earlier; the second begins at End
    ''' and lasts the same time. With 30 minutes and 09:00 to 11:00, they become 08:30–09:00 and
    ''' 11:00–11:30. A zero travel time changes nothing. With only one row, the first update runs
    ''' and the second index fails, which is logged.
    ''' </summary>
    Public Shared Sub FahrzeitenAktualisieren(ByVal term As Termin)
        'Aktualisieren der Anfahrt "Zeitenverlauf"!
        '############################################
        Dim fahrtOffset = CInt(New FahrzeitConverter().Convert(term.Fahrzeit, Nothing, Nothing, Nothing))
        If Not fahrtOffset = 0 Then
            Try
                Dim str As String = "SELECT betreff, Nummer FROM Terminplaner WHERE " &
                                    "ue48 = " & term.Nummer & " AND " &
                                    "(betreff = 'Abfahrt' Or betreff = 'Anfahrt') "
                Dim fehler As String = ""
                Dim accTab As DataTable = brinoFen.altatecClass.getDataTable(str, fehler, "")
                If accTab IsNot Nothing Then
                    ' DatumVon and DatumBis use dd.MM.yyyy, the same format speichereTermin
                    ' writes. The owner is copied too, so the travel rows follow a reassigned
                    ' appointment.
                    Dim sqlA As String = "UPDATE terminplaner SET datum = '" & Format(term.Start.AddMinutes(-fahrtOffset), "yyyy-MM-dd") & "', Anwender = '" & term.User.Replace("'", "''") & "', "
                    sqlA &= "DatumVon = '" & Format(term.Start.AddMinutes(-fahrtOffset), "dd.MM.yyyy") & "', DatumBis = '" & Format(term.Start, "dd.MM.yyyy") & "', "
                    sqlA &= "Von = '" & Format(term.Start.AddMinutes(-fahrtOffset), "HH:mm:ss") & "', " &
                        "Bis = '" & Format(term.Start, "HH:mm:ss") & "' " &
                        "WHERE nummer = " & accTab.Rows(0).Item(1)
                    brinoFen.altatecClass.SQLExecute(sqlA, "", False)
                    Dim sqlA2 = "UPDATE terminplaner SET datum = '" & Format(term.End, "yyyy-MM-dd") & "', "
                    sqlA2 &= "DatumVon = '" & Format(term.End, "dd.MM.yyyy") & "', DatumBis = '" & Format(term.End.AddMinutes(fahrtOffset), "dd.MM.yyyy") & "', Anwender = '" & term.User.Replace("'", "''") & "', "
                    sqlA2 &= "Von = '" & Format(term.End, "HH:mm:ss") & "', " &
                        "Bis = '" & Format(term.End.AddMinutes(fahrtOffset), "HH:mm:ss") & "' " &
                        "WHERE nummer = " & accTab.Rows(1).Item(1)
                    brinoFen.altatecClass.SQLExecute(sqlA2, "", False)
                End If
            Catch ex As Exception
                WriteErrLog(ex, "TermineModel/FahrzeitenAktualisieren", "")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Maps each user to the number of a row with the same day, start and end (first five
    ''' characters, HH:mm) and subject as the given entry, including the entry itself. Only the
    ''' first row per user is kept. Returns Nothing on any error, including a Nothing table.
    ''' </summary>
    Public Shared Function gibTerminnummernDerKollegen(ByVal termin As Termin) As Dictionary(Of String, Long)
        Try
            Dim dicA As New Dictionary(Of String, Long)
            Dim fehler As String = ""
            Dim dt As DataTable = brinoFen.altatecClass.getDataTable("select terminplaner.Anwender, Nummer from terminplaner where " &
                                                    "datum = '" & Format(termin.Start.Date, "yyyy-MM-dd") & "' and " &
                                                    "substring(von, 1, 5) = '" & Format(termin.Start, "HH:mm") & "' and " &
                                                    "substring(bis, 1 ,5) = '" & Format(termin.End, "HH:mm") & "' and " &
                                                    "betreff = '" & termin.Subject.Replace("'", "''") & "'", fehler, "")
            For Each dr As DataRow In dt.Rows
                If Not dicA.ContainsKey(dr(0)) Then dicA.Add(dr(0), dr(1))
            Next
            Return dicA
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/gibTerminnummernDerKollegen", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same match as gibTerminnummernDerKollegen, but returns every matching row as a
    ''' Termin holding only Nummer and User, so several rows of one user all appear.
    ''' </summary>
    Public Shared Function GibTermineDerKollegen(_termin As Termin) As List(Of Termin)
        Try
            Dim lstTermin As New List(Of Termin)
            Dim fehler As String = ""
            Dim dt As DataTable = brinoFen.altatecClass.getDataTable("select Anwender, Nummer from terminplaner where " &
                                                    "datum = '" & Format(_termin.Start.Date, "yyyy-MM-dd") & "' and " &
                                                    "substring(von, 1, 5) = '" & Format(_termin.Start, "HH:mm") & "' and " &
                                                    "substring(bis, 1 ,5) = '" & Format(_termin.End, "HH:mm") & "' and " &
                                                    "betreff = '" & _termin.Subject.Replace("'", "''") & "'", fehler, "")
            For Each dr As DataRow In dt.Rows
                Dim term As New Termin
                term.Nummer = dr("Nummer")
                term.User = dr("Anwender")
                lstTermin.Add(term)
            Next
            Return lstTermin
        Catch ex As Exception
            WriteErrLog(ex, "TermineModel/gibTerminnummernDerKollegen", "")
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns True when no overlap exists or the user accepts it in the Yes/No prompt, and False
    ''' when the user answers No. Only the entry's own user is checked.
    ''' </summary>
    Private Shared Function testeKollisionen(term As Termin) As Boolean
        Dim berücksichtigen = False

        Dim users As New List(Of String)
        users.Add(term.User)
        If hatKollisionen2(term, users) Then berücksichtigen = True

        If berücksichtigen Then
            If brinoFen.altatecClass.MsgBox2(String.Format(My.Resources.MsgBoxes.MsgUeberschneidung, term.Subject, term.User),
                                MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information,
                                MessageBoxOptions.None) = MessageBoxResult.Yes Then
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reports whether any stored entry of the listed users on the start day overlaps the new one.
    ''' The list must hold at least one name, because the last element is read directly. For an
    ''' existing entry, its own row and the rows linked to it through ue48 are excluded.
    ''' </summary>
    Private Shared Function hatKollisionen2(neuerTermin As Termin, anwender As List(Of String)) As Boolean
        Dim sfehler = ""
        Dim sSQL = ""
        Dim str As String = "("

        For i = 0 To anwender.Count - 2
            str = str & "'" & If(anwender(i), "").Replace("'", "''") & "', "
        Next
        str = str & "'" & If(anwender(anwender.Count - 1), "").Replace("'", "''") & "')"

        ' Only stored entries dated on the day of Start are loaded for the comparison.
        sSQL = "SELECT Datum, Von, Bis, Anwender FROM Terminplaner WHERE "
        sSQL &= "Datum = '" & Format(neuerTermin.Start, "yyyy-MM-dd") & "' AND "
        sSQL &= "Anwender In" & str
        'Wenn nummer nicht = 0 dann if nicht nummer selber.....
        '---------------------------------------------------------------
        If Not neuerTermin.Nummer = 0 Then
            sSQL &= "AND "
            '16.07.2018 Neue Where Klausel damit nur "richtige" novale Termine (nicht die eigene Fahrt) entfernt werden... (auch reconnect von google ist so kein thema mehr)
            sSQL &= "NOT (ue48 = " & neuerTermin.Nummer & ") AND "
            sSQL &= "Not Nummer = " & neuerTermin.Nummer
        End If

        Dim accTemp As DataTable = brinoFen.altatecClass.getDataTable(sSQL, sfehler, "")
        Dim lstTermine As New List(Of Termin)
        If accTemp IsNot Nothing Then

            For Each accRow As DataRow In accTemp.Rows
                Try
                    ' Neue Termine in die Collection einfügen
                    '----------------------------------------------------------------------------------------
                    Dim terminStart As TimeSpan
                    ' TryParse failures leave a zero time or the minimum date. A malformed row
                    ' therefore yields an entry at midnight, of its own day or of year 1, instead
                    ' of stopping the check.
                    TimeSpan.TryParse(accRow(1), terminStart)
                    Dim terminEnde As TimeSpan
                    TimeSpan.TryParse(accRow(2), terminEnde)
                    Dim datum As Date
                    Date.TryParse(accRow(0), datum)
                    Dim user = ""
                    If Not IsDBNull(accRow(3)) Then user = accRow(3)
                    Dim t As New Termin With {.Start = datum.AddTicks(terminStart.Ticks), .End = datum.AddTicks(terminEnde.Ticks), .User = user}
                    lstTermine.Add(t)
                Catch ex As Exception
                    'doNotHing
                End Try
            Next
        End If
        ' And binds tighter than Or. An overlap means the stored entry starts within [new start,
        ' new end), or the new entry starts strictly inside the stored one. A new 10:00–11:00
        ' entry collides with 09:30–10:30 and with 10:00–10:30, but not with 11:00–12:00, because
        ' touching ends are allowed.
        If lstTermine.Where(Function(term As Termin) term.Start >= neuerTermin.Start And term.Start < neuerTermin.End _
                                                   Or neuerTermin.Start > term.Start And neuerTermin.Start < term.End).Count > 0 Then
            Return True
        End If
        Return False
    End Function
End Class
