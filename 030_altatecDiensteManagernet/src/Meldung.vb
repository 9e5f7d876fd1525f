' Loads entries from the s_mail_log table. Each instance serves as one log row as well as the
' filter and query object that produces rows. LadeMeldungen and LadeDBMeldungen build a SELECT,
' rewrite placeholder conditions to true with regular expressions, run it through the shared
' data-access helper and map each DataRow into a new Meldung, setting Count. GibFeldInhalte
' supplies combo-box choices headed by COMBO_DEFAULT, and Delete removes the row whose Nummer the
' instance carries.
Imports System.Text.RegularExpressions

Public Class Meldung
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Placeholder meaning no restriction: it heads each list from GibFeldInhalte, is the initial
    ''' value of each string Filter_ property, and a LIKE against it is rewritten to true before a
    ''' query runs.
    ''' </summary>
    Public Const COMBO_DEFAULT As String = "-Alle-"
    Private _nummer As Long
    Public Property Nummer() As Long
        Get
            Return _nummer
        End Get
        Set(ByVal value As Long)
            _nummer = value : myPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' These auto-properties raise no PropertyChanged; the loading methods fill them from a
    ''' DataRow.
    ''' </summary>
    Public Property Betreff As String
    Public Property Bemerkung As String
    Public Property Computer As String
    Public Property Uhrzeit As Date
    Public Property Anwender As String
    Public Property Anwendung As String
    Public Property Modul As String

    ''' <summary>
    ''' Row count of the latest query whose table was not Nothing; when the helper returns Nothing,
    ''' Count keeps its previous value and the list comes back empty.
    ''' </summary>
    Private _count As Long
    Public Property Count() As Long
        Get
            Return _count
        End Get
        Set(ByVal value As Long)
            _count = value : myPropertyChanged("Count")
        End Set
    End Property

    Private _filter_Betreff As String = COMBO_DEFAULT
    Public Property Filter_Betreff() As String
        Get
            Return _filter_Betreff
        End Get
        Set(ByVal value As String)
            _filter_Betreff = value : myPropertyChanged("Filter_Betreff")
        End Set
    End Property

    Private _filter_computer As String = COMBO_DEFAULT
    Public Property Filter_Computer() As String
        Get
            Return _filter_computer
        End Get
        Set(ByVal value As String)
            _filter_computer = value : myPropertyChanged("Filter_Computer")
        End Set
    End Property
    Public Property Filter_Anwender As String = COMBO_DEFAULT
    Public Property Filter_Modul As String = COMBO_DEFAULT
    Public Property Filter_Anwendung As String = COMBO_DEFAULT

    ''' <summary>
    ''' Nullable so the getter can detect that no value was ever set and lazily default to today at
    ''' 00:00; that default is stored without raising PropertyChanged.
    ''' </summary>
    Private _filter_von As Date?
    Public Property Filter_von() As Date
        Get
            If _filter_von Is Nothing Then _filter_von = Now.Date
            Return _filter_von
        End Get
        Set(ByVal value As Date)
            _filter_von = value : myPropertyChanged("Filter_von")
        End Set
    End Property

    ''' <summary>
    ''' The lazy default is today at 23:59 (midnight plus 23 h and 59 min), so together with
    ''' Filter_von the initial range covers the current day up to its last full minute.
    ''' </summary>
    Private _filter_bis As Date?
    Public Property Filter_bis() As Date
        Get
            If _filter_bis Is Nothing Then _filter_bis = Now.Date.AddHours(23).AddMinutes(59)
            Return _filter_bis
        End Get
        Set(ByVal value As Date)
            _filter_bis = value : myPropertyChanged("Filter_bis")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Maps a service name, as passed to LadeMeldungen, to the App value stored in the log; keys
    ''' must be unique because Dictionary.Add throws on a duplicate.
    ''' </summary>
    Public ServerDictionary As New Dictionary(Of String, String)

    Public Sub New()
        ServerDictionary.Add("altatecSMTPMailService", "altatecSMTPMailer.net")
        ServerDictionary.Add("altatecSMTPMailServiceSerie", "altatecSMTPMailerSRV_Serie.net")
        ServerDictionary.Add("altatecServerSRV.net", "altatecServerSRV.net")
        ServerDictionary.Add("altatecPOP3ReaderService", "altatecPOP3Reader.net")
        ServerDictionary.Add("altatecExchangeSync.net", "altatecExchangeSync.net")
        ServerDictionary.Add("valmeVanDienst", "valmeVanDienst.net")
        ServerDictionary.Add("altatecAutostarterService", "altatecAutostarterService.net")
    End Sub

    ''' <summary>
    ''' Returns up to 200 newest rows whose App matches the mapped name, srvName or, if given,
    ''' srvName2. Filter_Anwendung is overwritten on each call: an unknown name returns an empty
    ''' list and leaves the raw name there, otherwise it ends up holding the mapped value.
    ''' </summary>
    Public Function LadeMeldungen(serviceName As String, srvName As String, Optional srvName2 As String = "") As List(Of Meldung)
        Filter_Anwendung = serviceName
        Dim retVal As New List(Of Meldung)
        If Not ServerDictionary.ContainsKey(Filter_Anwendung) Then Return retVal
        Filter_Anwendung = ServerDictionary(Filter_Anwendung)

        Dim error_string As String = ""
        Dim SQL As String = "SELECT Nummer, Betreff, Messages, Computer, Uhrzeit, User, App, Modul FROM s_mail_log WHERE "
        ' Values are inlined between single quotes, and without % or _ in them each LIKE acts as
        ' an equality test; srvName2 adds a third alternative only when non-empty.
        SQL &= "App LIKE '" & Filter_Anwendung & "' Or App LIKE '" & srvName & "' " & If(String.IsNullOrEmpty(srvName2), "", "Or App LIKE '" & srvName2 & "' ")
        SQL &= "ORDER BY Nummer DESC LIMIT 200;"

        ' Each "column LIKE '-Alle-'" condition becomes the literal true. Example: srvName =
        ' "-Alle-" turns "App LIKE '-Alle-'" into "true", so the OR clause matches every row and
        ' the 200 newest entries of all applications come back.
        Dim ausdruck As String = "[^\s]+(\s)+(LIKE)(\s)+('" & COMBO_DEFAULT & "')"
        ' Likewise replaces a "column BETWEEN '00:00:00' AND '00:00:00'" condition with true; the
        ' pattern allows exactly one whitespace character after AND.
        Dim ausdruck2 As String = "[^\s]+(\s)+(BETWEEN)(\s)+('00:00:00')(\s)+(AND)(\s)('00:00:00')"
        Dim regex As New Regex(ausdruck)
        Dim matches As MatchCollection
        matches = regex.Matches(SQL)
        For Each xy As Match In matches
            SQL = SQL.Replace(xy.Value, "true")
        Next
        regex = New Regex(ausdruck2)
        matches = regex.Matches(SQL)
        For Each xy As Match In matches
            SQL = SQL.Replace(xy.Value, "true")
        Next
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(SQL, error_string, "")
        If dt IsNot Nothing Then
            Count = dt.Rows.Count
            For Each dr As DataRow In dt.Rows
                ' Each row becomes a fresh Meldung whose own filter fields start at their
                ' defaults; the columns Messages, User and App feed Bemerkung, Anwender and
                ' Anwendung.
                retVal.Add(New Meldung With {
                           .Nummer = dr("Nummer"),
                           .Betreff = dr("Betreff"),
                           .Bemerkung = dr("Messages"),
                           .Computer = dr("Computer"),
                           .Uhrzeit = CDate(dr("Uhrzeit")),
                           .Anwender = dr("User"),
                           .Anwendung = dr("App"),
                           .Modul = dr("Modul")
                       })
            Next
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Shared helper for filter combo boxes that returns COMBO_DEFAULT followed by the distinct
    ''' values of one column. name is inlined into the SQL, so it must be a column of s_mail_log; if
    ''' no table comes back, the list holds only COMBO_DEFAULT.
    ''' </summary>
    Public Shared Function GibFeldInhalte(ByVal name As String) As List(Of String)
        Dim error_string As String = "", SQL As String = "SELECT DISTINCT(" & name & ") FROM s_mail_log;"
        Dim retVal As List(Of String) = New List(Of String)
        retVal.Add(COMBO_DEFAULT)
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(SQL, error_string, "")
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                retVal.Add(dr(0))
            Next
        End If
        Return retVal
    End Function

    Public Sub myPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub

    ''' <summary>
    ''' Runs the same pipeline as LadeMeldungen, but selects rows with the fixed Modul value whose
    ''' spoolerid equals dbSicherungsNummer, appended as a numeric literal. The filter properties
    ''' are left untouched.
    ''' </summary>
    Public Function LadeDBMeldungen(dbSicherungsNummer As Long) As List(Of Meldung)
        Dim retVal As New List(Of Meldung)

        Dim error_string As String = ""
        Dim SQL As String = "SELECT Nummer, Betreff, Messages, Computer, Uhrzeit, User, App, Modul FROM s_mail_log WHERE "
        SQL &= "Modul LIKE 'mySQLBackup' AND "
        SQL &= "spoolerid = " & dbSicherungsNummer & " "
        SQL &= "ORDER BY Nummer DESC LIMIT 200;"

        Dim ausdruck As String = "[^\s]+(\s)+(LIKE)(\s)+('" & COMBO_DEFAULT & "')"
        Dim ausdruck2 As String = "[^\s]+(\s)+(BETWEEN)(\s)+('00:00:00')(\s)+(AND)(\s)('00:00:00')"
        Dim regex As New Regex(ausdruck)
        Dim matches As MatchCollection
        matches = regex.Matches(SQL)
        For Each xy As Match In matches
            SQL = SQL.Replace(xy.Value, "true")
        Next
        regex = New Regex(ausdruck2)
        matches = regex.Matches(SQL)
        For Each xy As Match In matches
            SQL = SQL.Replace(xy.Value, "true")
        Next
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(SQL, error_string, "")
        If dt IsNot Nothing Then
            Count = dt.Rows.Count
            For Each dr As DataRow In dt.Rows
                retVal.Add(New Meldung With {
                           .Nummer = dr("Nummer"),
                           .Betreff = dr("Betreff"),
                           .Bemerkung = dr("Messages"),
                           .Computer = dr("Computer"),
                           .Uhrzeit = CDate(dr("Uhrzeit")),
                           .Anwender = dr("User"),
                           .Anwendung = dr("App"),
                           .Modul = dr("Modul")
                       })
            Next
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Removes the stored row matching this instance's Nummer; the instance and any list holding it
    ''' stay unchanged.
    ''' </summary>
    Public Sub Delete()
        brinoFen.altatecClass.SQLExecute("DELETE FROM s_mail_log WHERE Nummer = " & Nummer & ";", "", False)
    End Sub

End Class
