' Meldung serves both as one log entry from the s_mail_log table and as the set of filters used to
' query those entries. LadeMeldungen builds a SELECT from the Filter_ properties and drops each
' LIKE condition still set to COMBO_DEFAULT. It then maps each returned row into a new Meldung and
' updates Count on the instance it was called on. GibFeldInhalte supplies the distinct values of a
' column, headed by COMBO_DEFAULT, for the filter choices. PropertyChanged reports changes to
' Nummer, Count, Filter_Betreff, Filter_Computer, Filter_von and Filter_bis, while the other
' properties change without notice.
Imports brinoFen
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Partial Public Class Meldung
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Sentinel meaning "no restriction": every Filter_ string starts with it, and LadeMeldungen
    ''' removes any LIKE condition whose value is still exactly this text.
    ''' </summary>
    Public Const COMBO_DEFAULT As String = "-Alle-"


    Private _nummer As Long
    Private _Betreff As String
    Private _Bemerkung As String
    Private _Computer As String

    Private _Uhrzeit As Date

    Private _Anwender As String
    Private _Anwendung As String
    Private _Modul As String

    ''' <summary>
    ''' Set by LadeMeldungen on the instance that ran the query, not on the entries it returns.
    ''' </summary>
    Private _count As Long

    Public Property Nummer() As Long

        Get
            Return _nummer

        End Get
        Set(ByVal value As Long)

            _nummer = value
            myPropertyChanged("Nummer")
        End Set

    End Property

    Public Property Betreff() As String

        Get
            Return _Betreff

        End Get
        Set(ByVal value As String)

            _Betreff = value

        End Set

    End Property

    Public Property Bemerkung() As String

        Get
            Return _Bemerkung

        End Get
        Set(ByVal value As String)

            _Bemerkung = value

        End Set

    End Property

    Public Property Computer() As String

        Get
            Return _Computer
        End Get
        Set(ByVal value As String)
            _Computer = value

        End Set

    End Property

    Public Property Uhrzeit() As Date

        Get
            Return _Uhrzeit
        End Get
        Set(ByVal value As Date)
            _Uhrzeit = value

        End Set

    End Property

    Public Property Anwender() As String

        Get
            Return _Anwender

        End Get
        Set(ByVal value As String)
            _Anwender = value

        End Set

    End Property

    Public Property Anwendung() As String

        Get
            Return _Anwendung

        End Get

        Set(ByVal value As String)
            _Anwendung = value

        End Set

    End Property

    Public Property Modul() As String

        Get
            Return _Modul

        End Get
        Set(ByVal value As String)
            _Modul = value

        End Set

    End Property

    Public Property Count() As Long

        Get
            Return _count

        End Get
        Set(ByVal value As Long)

            _count = value
            myPropertyChanged("Count")

        End Set

    End Property

    Private _filter_Betreff As String = COMBO_DEFAULT

    Public Property Filter_Betreff() As String

        Get

            Return _filter_Betreff

        End Get

        Set(ByVal value As String)

            _filter_Betreff = value
            myPropertyChanged("Filter_Betreff")

        End Set

    End Property

    Private _filter_computer As String = COMBO_DEFAULT

    Public Property Filter_Computer As String

        Get

            Return _filter_computer

        End Get

        Set(ByVal value As String)

            _filter_computer = value
            myPropertyChanged("Filter_Computer")

        End Set

    End Property

    Private _Filter_Anwender As String = COMBO_DEFAULT

    Public Property Filter_Anwender() As String

        Get
            Return _Filter_Anwender

        End Get

        Set(ByVal value As String)
            _Filter_Anwender = value

        End Set

    End Property

    Private _Filter_Modul As String = COMBO_DEFAULT

    Public Property Filter_Modul() As String

        Get

            Return _Filter_Modul
        End Get

        Set(ByVal value As String)

            _Filter_Modul = value
        End Set

    End Property

    Private _Filter_Anwendung As String = COMBO_DEFAULT

    Public Property Filter_Anwendung() As String

        Get
            Return _Filter_Anwendung

        End Get

        Set(ByVal value As String)

            _Filter_Anwendung = value

        End Set

    End Property

    ''' <summary>
    ''' Nullable so the default can be filled in lazily; Nothing means no start has been chosen or
    ''' read yet.
    ''' </summary>
    Private _filter_von As Date?

    Public Property Filter_von() As Date

        Get

            ' On the first read without a prior set, the start is fixed at today 00:00:00 and
            ' keeps that value for the life of this instance, even after midnight.
            If Not _filter_von.HasValue Then

                _filter_von = Date.Now.Date

            End If

            Return _filter_von.Value

        End Get

        Set(ByVal value As Date)

            _filter_von = value
            myPropertyChanged("Filter_von")

        End Set

    End Property

    Private _filter_bis As Date?

    Public Property Filter_bis() As Date

        Get

            If Not _filter_bis.HasValue Then

                ' The default is today at 23:59:59, fixed on first read.
                _filter_bis = Date.Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            End If

            Return _filter_bis.Value

        End Get

        Set(ByVal value As Date)

            _filter_bis = value
            myPropertyChanged("Filter_bis")

        End Set

    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Returns up to 1000 entries, highest Nummer first. With ladeFehler False it first overwrites
    ''' Filter_Betreff with "Nachricht", raising PropertyChanged, so that value stays in the filter
    ''' for later calls as well.
    ''' </summary>
    Function LadeMeldungen(ladeFehler As Boolean) As List(Of Meldung)

        Dim result As New List(Of Meldung)

        'Lade alle Meldungen
        If ladeFehler = False Then

            Filter_Betreff = "Nachricht"
        End If

        Dim ErrMsg As String = ""
        Dim meldungen = "SELECT Nummer, Betreff, Messages, Computer, Uhrzeit, User, App, Modul " &
                        "FROM s_mail_log WHERE "
        ' Backslashes and quotes are escaped, and % and _ in a filter value match literally.
        meldungen += "Betreff LIKE '" & SqlText(Filter_Betreff) & "' AND "
        meldungen += "Computer LIKE '" & SqlText(Filter_Computer) & "' AND "
        meldungen += "User LIKE '" & SqlText(Filter_Anwender) & "' AND "
        meldungen += "Modul LIKE '" & SqlText(Filter_Modul) & "' AND "
        meldungen += "App LIKE '" & SqlText(Filter_Anwendung) & "' AND "
        ' Both bounds are inclusive, so with the defaults the query covers today from 00:00:00
        ' through 23:59:59.
        meldungen += "Uhrzeit BETWEEN '" & Format(Filter_von, "yyyy-MM-dd HH:mm:ss") & "' AND '" & Format(Filter_bis, "yyyy-MM-dd HH:mm:ss") & "' "
        ' The LIMIT caps the rows, so Count set below never exceeds 1000.
        meldungen += "ORDER BY Nummer DESC LIMIT 1000;"


        ' Example: with Filter_Computer at its default, "Computer LIKE '-Alle-' AND" becomes "true
        ' AND", which keeps the WHERE clause valid while dropping that test. SqlText leaves
        ' "-Alle-" unchanged, so the literal is still found here. The non-blank token before LIKE
        ' is taken as part of the match.
        Dim stringRegX As String = "[^\s]+(\s)+(LIKE)(\s)+('-Alle-')"
        Dim regx As New Regex(stringRegX)

        Dim MatchCollection As MatchCollection = regx.Matches(meldungen)

        Dim match As Match

        For Each match In MatchCollection

            meldungen = meldungen.Replace(match.Value, "true")

        Next

        ' Replaces a BETWEEN clause with true only when both bounds are the bare text '00:00:00',
        ' in the same way as the LIKE conditions above.
        stringRegX = "[^\s]+(\s)+(BETWEEN)(\s)+('00:00:00')(\s)+(AND)(\s)('00:00:00')"

        regx = New Regex(stringRegX)

        MatchCollection = regx.Matches(meldungen)

        For Each match In MatchCollection

            meldungen = meldungen.Replace(match.Value, "true")

        Next

        'Lade die Daten
        Dim Daten As DataTable = altatecClass.getDataTable(meldungen, ErrMsg)

        ' A Daten of Nothing is treated as a failed query: Count goes to 0, the ErrMsg text is
        ' shown and an empty list is returned.
        If Not Daten Is Nothing Then

            ' Count holds the number of rows loaded.
            Me.Count = Daten.Rows.Count

            For Each row As DataRow In Daten.Rows

                Dim m_temp As New Meldung
                ' Text columns that may be NULL pass through DBNullConverterString.
                m_temp.Nummer = row("Nummer")
                m_temp.Betreff = row("Betreff")
                m_temp.Bemerkung = altatecClass.DBNullConverterString(row("Messages"))
                m_temp.Computer = altatecClass.DBNullConverterString(row("Computer"))
                ' Uhrzeit, like Nummer and Betreff, is assigned without the NULL conversion, so
                ' those columns must hold values or the conversion from DBNull fails.
                m_temp.Uhrzeit = row("Uhrzeit")
                m_temp.Anwender = altatecClass.DBNullConverterString(row("User"))
                m_temp.Anwendung = altatecClass.DBNullConverterString(row("App"))
                m_temp.Modul = altatecClass.DBNullConverterString(row("Modul"))

                result.Add(m_temp)

            Next

        Else

            Me.Count = 0
            altatecClass.MsgBox2(ErrMsg, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error, MessageBoxOptions.None)

        End If

        Return result

    End Function

    ''' <summary>
    ''' Doubles backslashes and single quotes for use inside a quoted SQL literal, so O'Brien
    ''' becomes O''Brien, and escapes % and _ so they match literally in LIKE. Nothing is returned
    ''' as Nothing and concatenates as an empty string.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String

        If value Is Nothing Then Return value
        ' Backslashes are doubled first so that the backslashes added for % and _ are not doubled
        ' again. For example, "50%_x" becomes "50\%\_x".
        Return value.Replace("\", "\\").Replace("'", "''").Replace("%", "\%").Replace("_", "\_")

    End Function

    ''' <summary>
    ''' name is placed directly into the SQL text as the column expression. The list always begins
    ''' with COMBO_DEFAULT, so after a failed query it holds only that entry. NULL values pass
    ''' through DBNullConverterString.
    ''' </summary>
    Shared Function GibFeldInhalte(name As String) As List(Of String)

        Dim error_msg As String = ""
        Dim result As New List(Of String)

        result.Add(COMBO_DEFAULT)

        Dim tabelle As DataTable = altatecClass.getDataTable("SELECT DISTINCT(" & name & ") FROM s_mail_log ORDER BY " & name & ";",
                                                          error_msg)

        If Not tabelle Is Nothing Then

            For Each zeile As DataRow In tabelle.Rows

                result.Add(brinoFen.altatecClass.DBNullConverterString(zeile.Item(0)))

            Next

        End If

        Return result

    End Function


    ''' <summary>
    ''' The given name is passed unchanged as the event's PropertyName, so it has to match the
    ''' property a binding watches.
    ''' </summary>
    Public Sub myPropertyChanged(name As String)

        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))

    End Sub

    Public Sub DeleteLog()

        ' A Meldung that was never loaded has Nummer 0 and is skipped, so no DELETE is sent for
        ' it. Nummer is a Long formatted into the statement, so it needs no quoting.
        If Me.Nummer <= 0 Then Return
        altatecClass.SQLExecute(String.Format("DELETE FROM s_mail_log WHERE Nummer = {0};", Me.Nummer), "")

    End Sub

End Class
