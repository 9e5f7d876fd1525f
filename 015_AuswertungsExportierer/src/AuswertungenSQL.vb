Imports System.Text.RegularExpressions
Imports brinoFen

''' <summary>
''' AuswertungenSQL holds shared helpers that read and write the Auswertungen table and query the
''' schema, all through getDataTable and SQLExecute with statements built as strings.
''' </summary>
Public Class AuswertungenSQL


#Region "Properties"
    ''' <summary>
    ''' The module list is cached here and shared by ModulListe and ModulListeReloaded.
    ''' </summary>
    Private Shared _module As List(Of String)
    Private Shared _moduleReloaded As List(Of String)
#End Region


#Region "Getter"

    ''' <summary>
    ''' The query runs only on the first read. Later reads return the same list object, so modules
    ''' added afterwards stay invisible until ModulListeReloaded runs. If the first query yields no
    ''' table, the empty list stays cached.
    ''' </summary>
    Shared ReadOnly Property ModulListe As List(Of String)
        Get
            If _module Is Nothing Then
                _module = New List(Of String)
                Dim sStatement = "SELECT DISTINCT(modul) FROM auswertungen;"
                Dim sFehler = ""
                Dim dt As DataTable = getDataTable(sStatement, sFehler, "")
                If Not dt Is Nothing Then
                    For Each dr As DataRow In dt.Rows
                        _module.Add(dr("modul"))
                    Next
                End If
            End If
            Return _module
        End Get
    End Property

    'Alle Tabellen
    Shared ReadOnly Property TabellenListe As List(Of String)
        Get
            ' A new list is built from the first column of SHOW TABLES on every read, so nothing
            ' is cached.
            Dim liste As New List(Of String)
            Dim sStatement = "Show tables;"
            Dim sFehler = ""
            Dim dt As DataTable = getDataTable(sStatement, sFehler, "")
            If Not dt Is Nothing Then
                For Each dr As DataRow In dt.Rows
                    liste.Add(dr(0))
                Next
            End If
            Return liste
        End Get
    End Property

    Shared ReadOnly Property ModulListeReloaded As List(Of String)
        Get
            ' Replaces the shared cache, so later ModulListe reads see the fresh list. Callers
            ' still holding the previous list object keep the old contents.
            _module = New List(Of String)
            Dim sStatement = "SELECT DISTINCT(modul) FROM auswertungen;"
            Dim sFehler = ""
            Dim dt As DataTable = getDataTable(sStatement, sFehler, "")
            If Not dt Is Nothing Then
                For Each dr As DataRow In dt.Rows
                    _module.Add(dr("modul"))
                Next
            End If
            Return _module
        End Get

    End Property
#End Region

    ''' <summary>
    ''' Turns Nothing into an empty literal body and doubles quotes and backslashes. For example,
    ''' a'b\c becomes a''b\\c.
    ''' </summary>
    Friend Shared Function SQLText(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Return text.Replace("'", "''").Replace("\", "\\")
    End Function

    ''' <summary>
    ''' Legt eine neue Auswertung
    ''' </summary>
    ''' <returns>Nummer der Auswertung</returns>
    Public Shared Function AuswertungAnlegen(ByVal auswertung As Auswertungen.Auswertung) As Int64
        ' Nummer is not inserted; the database supplies it.
        SQLExecute("INSERT INTO Auswertungen (Bezeichnung, SQLString, Modul,Beschreibung) " & _
                    "VALUES " &
                    "('" & auswertung.SQLBezeichnung & "', '" & auswertung.SQLSQL & "', '" & SQLText(auswertung.Modul) & "', '" & auswertung.SQLBeschreibung & "');", "")

        ' Finds the new row again by matching all four inserted values. Ordering by Nummer
        ' descending picks the highest number when identical rows already exist.
        Dim sStatement As String = "SELECT Nummer FROM Auswertungen WHERE Bezeichnung = '" & auswertung.SQLBezeichnung & "' AND "
        sStatement &= "SQLString = '" & auswertung.SQLSQL & "' AND "
        sStatement &= "Modul = '" & SQLText(auswertung.Modul) & "' AND "
        sStatement &= "Beschreibung = '" & auswertung.SQLBeschreibung & "' ORDER BY Nummer DESC;"

        Dim sFehler As String = ""
        Dim dt As DataTable = getDataTable(sStatement, sFehler, "")

        ' Returns -1 when the lookup finds nothing or returns no table.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item(0)
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Speichert eine Auswertung
    ''' </summary>
    Public Shared Function AuswertungSpeichern(ByVal auswertung As Auswertungen.Auswertung) As Boolean
        ' Overwrites the four text columns of the row whose Nummer matches. A Nummer that matches
        ' no row changes nothing.
        Dim sStatement = "UPDATE Auswertungen SET " & _
                        "Bezeichnung" & " = '" & auswertung.SQLBezeichnung & _
                        "', Modul = '" & SQLText(auswertung.Modul) & _
                        "', SQLString = '" & auswertung.SQLSQL & _
                        "', Beschreibung = '" & auswertung.SQLBeschreibung & "' " & _
                        "WHERE Nummer = " & auswertung.Nummer & ";"
        ' Returns True exactly when SQLExecute returns Nothing or an empty string.
        Return String.IsNullOrEmpty(SQLExecute(sStatement, ""))
    End Function

    ''' <summary>
    ''' Gibt alle Auswertungen eines Moduls wieder
    ''' </summary>
    Public Shared Function gibAuswertungenVonModul(ByVal name As String)
        ' Builds the same query as AuswertungsElementSammlung with a module filter. The function
        ' declares no return type, so callers receive the List as Object.
        Dim listeAuswertungen As New List(Of Auswertungen.Auswertung)
        Dim sStatement = "SELECT Nummer, Modul, Bezeichnung, SQLString, Beschreibung, " & _
            "(SELECT COUNT(DISTINCT Bezeichnung) FROM Auswertungen WHERE Modul = '" & SQLText(name) & "') As Count " & _
            "FROM Auswertungen " & _
            "WHERE Modul = '" & SQLText(name) & "';"
        Dim sFehler = ""
        Dim dt As DataTable = getDataTable(sStatement, sFehler, "")
        If Not dt Is Nothing Then
            For Each dr As DataRow In dt.Rows
                listeAuswertungen.Add(New Auswertungen.Auswertung() With {.Bezeichnung = dr("Bezeichnung"), _
                                                                      .Modul = dr("Modul"), _
                                                                      .Nummer = dr("Nummer"), _
                                                                      .SQL = dr("SQLString"), _
                                                                      .Beschreibung = dr("Beschreibung"), _
                                                                      .DistinctCount = dr("Count")})
            Next
        End If
        Return listeAuswertungen
    End Function

    Public Shared Function GetTable(ByVal auswertung As Auswertungen.Auswertung) As String
        ' Only CR-LF pairs become spaces. The regex dot stops at a newline, so a bare LF left in
        ' the text still cuts the matches short.
        Return FilterFromStatement(auswertung.SQL.Replace(vbCrLf, " "))
    End Function

    ''' <summary>
    ''' Returns the text between the first FROM and the following WHERE, ORDER, LIMIT or GROUP
    ''' keyword, with the surrounding spaces kept. For example, SELECT COUNT(x) FROM a JOIN (SELECT
    ''' y FROM b) c WHERE z ORDER BY q first becomes SELECT stub FROM a JOIN stub c WHERE z ORDER BY
    ''' q. The greedy match then yields " a JOIN stub c WHERE z ", which is trimmed to " a JOIN stub
    ''' c ".
    ''' </summary>
    Public Shared Function FilterFromStatement(ByVal sql As String)
        Dim patternWERTUNG As String = "\([^()]*\)"
        Dim bereichWERTUNG As New Regex(patternWERTUNG)

        'Pattern für die 1. WHERE - Klausel
        Dim patternWHERE As String = "(?<=\bfrom\b)(.*)\b(?=WHERE|ORDER|LIMIT|GROUP)\b" 'gefolgt von WHERE, ORDER, LIMIT oder GROUP
        Dim bereichWHERE As New Regex(patternWHERE, RegexOptions.IgnoreCase)

        Dim bereichWHERE_STUB As New Regex("(.+)(?=WHERE|ORDER|LIMIT|GROUP)", RegexOptions.IgnoreCase)
        Dim bereichWHERE_STUB1 As New Regex("(?<=\bfrom\b)(.*)", RegexOptions.IgnoreCase)

        ' Innermost parenthesised groups are replaced repeatedly until no pair is left. This keeps
        ' keywords inside subqueries and function calls out of the later matches.
        While bereichWERTUNG.IsMatch(sql)
            sql = bereichWERTUNG.Replace(sql, "stub")
        End While

        Dim Matches As MatchCollection = bereichWHERE.Matches(sql)
        Dim filter As String = ""

        If Matches.Count > 0 Then
            filter = Matches(0).Value
            ' The greedy match stops before the last keyword, so each pass drops the last keyword
            ' and what follows it. The loop ends once no keyword remains.
            While bereichWHERE_STUB.Matches(filter).Count > 0
                filter = bereichWHERE_STUB.Matches(filter)(0).Value
            End While
        Else
            ' With no following keyword, everything after the first FROM is taken. Without any
            ' FROM, the result is empty.
            Dim aMatches As MatchCollection = bereichWHERE_STUB1.Matches(sql)
            If aMatches.Count > 0 Then
                filter = aMatches(0).Value
            End If
        End If

        Return filter
    End Function

    ''' <summary>
    ''' Gibt den Typen eines sql-Feldes zurück
    ''' </summary>
    Public Shared Function GetSQLColumnType(table As String, field As String) As String
        ' For a dotted name such as db.tab.col, the last two parts are used, giving table tab and
        ' field col.
        If field.Contains(".") Then
            Dim tableDotFieldArray = field.Split(".")
            table = tableDotFieldArray(tableDotFieldArray.Length - 2)
            field = tableDotFieldArray(tableDotFieldArray.Length - 1)
        End If

        Dim errorText = ""
        Dim sqlCommand = "SHOW FIELDS "
        ' The table name is inserted as written; the field goes in as a quoted literal escaped by
        ' SQLText.
        sqlCommand &= "FROM " & table & " where Field ='" & SQLText(field) & "';"

        Dim data As DataTable = getDataTable(sqlCommand, errorText, "")

        If Not data Is Nothing AndAlso data.Rows.Count > 0 Then
            ' The type text of the first matching column is returned, or an empty string when no
            ' column matches.
            Return data.Rows(0)("type").ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Fragt die SQL-Tabelle nach der Anzahl unterschiedlicher Werte ab
    ''' </summary>
    Public Shared Function GetDistinctCount(ByVal table As String, ByVal field As String) As Int64
        ' Both table and field are inserted as written, so field may be any expression valid
        ' inside COUNT(DISTINCT ...).
        Dim sqlCommand As String = "SELECT COUNT(DISTINCT " & field & ") FROM " & table & ";"
        Dim errorText = ""
        Dim data As DataTable = getDataTable(sqlCommand, errorText, "")

        If Not data Is Nothing AndAlso data.Rows.Count > 0 Then
            ' The count is converted implicitly to Int64. A missing result gives 0, which cannot
            ' be told apart from an empty table.
            Return data.Rows(0).Item(0)
        Else
            Return 0
        End If
    End Function

End Class
