Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports altatec.BIManager.NET.Auswertungen
Public Class AuswertungenSQL

    ''' <summary>
    ''' Lazily filled cache of distinct module names, shared by all callers. ModulListeReloaded
    ''' replaces it with a fresh list.
    ''' </summary>
    Private Shared _module As List(Of String)

    Public Shared ReadOnly Property ModulListe As List(Of String)
        Get
            ' Only the first access queries the database; later calls return the same list object
            ' even if modules were added since. If the query fails, the empty list is cached and
            ' not retried.
            If _module Is Nothing Then
                _module = New List(Of String)
                Dim sql As String = "SELECT DISTINCT(modul) FROM auswertungen;"
                Dim errMsg As String = ""
                Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errMsg)
                If dt IsNot Nothing Then
                    For Each dr As DataRow In dt.Rows
                        _module.Add(dr.Item("modul"))
                    Next
                End If
            End If
            Return (_module)
        End Get
    End Property

    Public Shared ReadOnly Property TabellenListe As List(Of String)
        Get
            Dim res As New List(Of String)
            ' MySQL syntax; the table name is the first column of each result row. Nothing is
            ' cached, so every access runs the query.
            Dim sql As String = "Show tables;"
            Dim errMsg As String = ""
            Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errMsg)
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    res.Add(dr.Item(0))
                Next
            End If

            Return res
        End Get

    End Property

    Private Shared _moduleReloaded As List(Of String)
    Public Shared ReadOnly Property ModulListeReloaded As List(Of String)
        Get
            ' Always re-queries and assigns the result to the shared cache, so later ModulListe
            ' reads also see the refreshed list.
            _module = New List(Of String)
            Dim sql As String = "SELECT DISTINCT(modul) FROM auswertungen;"
            Dim errMsg As String = ""
            Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errMsg)
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    _module.Add(dr.Item("modul"))
                Next
            End If
            Return (_module)
        End Get
    End Property

    ''' <summary>
    ''' Maskiert einen Text für die Verwendung in einem SQL-String
    ''' </summary>
    Friend Shared Function SQLText(value As String) As String
        ' Nothing is passed through; concatenated into SQL it becomes an empty string, so a quoted
        ' literal built from it is ''.
        If value Is Nothing Then
            Return Nothing
        End If
        ' Single quotes and backslashes are doubled, e.g. a'b\c becomes a''b\\c, as MySQL string
        ' literals expect.
        Return value.Replace("'", "''").Replace("\", "\\")
    End Function

    Public Shared Sub DeleteByName(bezeichnung As String)
        Dim errMsg As String = ""
        ' Only the Nummer of the first matching row is kept; if nothing matches or it is not
        ' numeric, id stays -1.
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable("SELECT Nummer FROM auswertungen WHERE bezeichnung = '" + SQLText(bezeichnung) + "';", errMsg)
        Dim id As Long = -1
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso IsNumeric(dt(0)(0)) Then
            id = dt(0)(0)
        End If
        ' Dependent column rows are removed first, because this join needs the parent Auswertungen
        ' row to still exist.
        brinoFen.altatecClass.SQLExecute("DELETE auswertungen_column FROM auswertungen_column INNER JOIN auswertungen ON auswertungen_column.auswertungen_id = auswertungen.Nummer " +
                                               "WHERE Auswertungen.Bezeichnung = '" + SQLText(bezeichnung) + "';")

        ' Removes the BIUSER group entries keyed by the evaluation number; when no evaluation was
        ' found the condition is Gruppennummer = -1.
        brinoFen.altatecClass.SQLExecute("DELETE FROM Gruppen WHERE Gruppe = 'BIUSER' AND Gruppennummer = " & id & ";")
        brinoFen.altatecClass.SQLExecute("DELETE FROM auswertungen WHERE bezeichnung = '" + SQLText(bezeichnung) + "';")
    End Sub

    ''' <summary>
    ''' Fügt einen Eintrag in die Auswertungstabelle hinzu
    ''' </summary>
    ''' <param name="auswertung"></param>
    ''' <returns>Auswertungs Id (Nummer) oder -1 im fehlerfall</returns>
    Public Shared Function AuswertungAnlegen(auswertung As Auswertung) As Long
        Try
            ' Bezeichnung and Modul are trimmed, and Inaktiv is written through
            ' SQLBooleanConverter.ConvertBack. The INSERT itself returns no new id.
            brinoFen.altatecClass.SQLExecute("INSERT INTO Auswertungen (Bezeichnung, SQLString, Modul,Beschreibung,Inaktiv,Skalierung) VALUES " &
                                            "('" & auswertung.SQLBezeichnung.trim & "', '" & auswertung.SQLSQL & "', '" & SQLText(auswertung.Modul.Trim()) & "', '" & auswertung.SQLBeschreibung & "', " & New SQLBooleanConverter().ConvertBack(auswertung.Inaktiv, Nothing, Nothing, Nothing) & ", " & auswertung.Skalierung & ");")

            ' The new row is found again by matching every inserted value except Inaktiv. If an
            ' identical row already existed, the first match may be that older row's Nummer.
            Dim selSql As String = "SELECT Nummer FROM Auswertungen WHERE Bezeichnung = '" & auswertung.SQLBezeichnung.Trim & "' AND "
            Dim errMsg As String = ""
            Dim dt As DataTable = brinoFen.altatecClass.getDataTable(selSql & "SQLString = '" & auswertung.SQLSQL & "' AND Modul = '" & SQLText(auswertung.Modul.Trim()) & "' AND Beschreibung = '" & auswertung.SQLBeschreibung & "' AND Skalierung = " & auswertung.Skalierung & ";", errMsg)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' The database value is converted via its string form to Long. Exceptions from
                ' either statement are caught below and give -1.
                Return CLng(CStr(dt.Rows(0)(0)))
            Else
                Return -1
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "AUswertungenSQL/AuswertungAnlegen")
            Return -1
        End Try
    End Function
    Public Shared Function AuswertungSpeichern(auswertung As Auswertung) As Boolean
        ' SQLExecute's return text is treated as an error message: empty or Nothing means success.
        Dim bC = brinoFen.altatecClass.SQLExecute("UPDATE Auswertungen SET " &
                                            "Bezeichnung = '" & auswertung.SQLBezeichnung.trim & "', Modul = '" & SQLText(auswertung.Modul.Trim) & "', SQLString = '" & auswertung.SQLSQL & "', Beschreibung = '" & auswertung.SQLBeschreibung & "', Inaktiv = " & New SQLBooleanConverter().ConvertBack(auswertung.Inaktiv, Nothing, Nothing, Nothing) & ", Skalierung = " & auswertung.Skalierung & " " &
                                            "WHERE Nummer = " & auswertung.Nummer & ";")
        If Not String.IsNullOrEmpty(bC) Then
            ' Only a blank exception and the method name are logged; the returned error text is
            ' not written.
            brinoFen.altatecClass.WriteErrLog(New Exception, "AuswertungSpeichern")
        End If
        Return String.IsNullOrEmpty(bC)
    End Function

    Public Shared Function gibAuswertungenVonModul2(name As String)
        Dim auswertungen As New List(Of Auswertung)
        Dim errMsg As String = ""
        ' The Count subquery gives the number of distinct names within the module and is the same
        ' on every row. Inaktiv is not selected, so the returned objects keep Inaktiv False. The
        ' function has no declared type and returns the list as Object.
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable("SELECT Nummer, Modul, Bezeichnung, SQLString, Beschreibung, (SELECT COUNT(DISTINCT Bezeichnung) FROM Auswertungen WHERE Modul = '" + SQLText(name) + "') As Count, Skalierung FROM Auswertungen " +
                                                 "WHERE Modul = '" + SQLText(name) + "';", errMsg)


        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                auswertungen.Add(New Auswertung() With {.Bezeichnung = dr("Bezeichnung"), .Modul = dr("Modul"), .Nummer = dr("Nummer"), .SQL = dr("SQLString"), .Beschreibung = dr("Beschreibung"), .DistinctCount = dr("Count"), .Skalierung = dr("Skalierung")})
            Next
        End If


        Return auswertungen
    End Function

    Public Shared Function GetTable(auswertung As Auswertung) As String

        Return FilterFromStatement(auswertung.SQL.Replace(vbNewLine, " "))
    End Function

    Public Shared Function FilterFromStatement(sql As String) As String
        ' All line-break forms become spaces, because . in the patterns below does not match a
        ' newline.
        sql = sql.Replace(vbNewLine, " ").Replace(vbLf, " ").Replace(vbCr, " ")
        Dim klamRegex As New Regex("\((^\(\))*\)")
        ' Greedy .* runs from the first word FROM to the last WHERE/ORDER/LIMIT/GROUP keyword. For
        ' SELECT a FROM t1 JOIN t2 WHERE x=1 ORDER BY a it yields " t1 JOIN t2 WHERE x=1 ".
        Dim fromRegex As New Regex("(?<=\bfrom\b)(.*)\b(?=(?:WHERE|ORDER|LIMIT|GROUP)\b)", RegexOptions.IgnoreCase) 'From Statement die sich nur auf ein WHERE, ORDER BY, GROUP BY oder LIMIT Statment bezieht
        Dim fromRegexType2 As New Regex("(.+)(?=\b(?:WHERE|ORDER|LIMIT|GROUP)\b)", RegexOptions.IgnoreCase) 'From Statement das auf ein Unter From Statement trifft
        Dim fromRegexType3 As New Regex("(?<=\bfrom\b)(.*)", RegexOptions.IgnoreCase)  'From Statement das aisch auf einen SQL Query trifft ohne limit oder group oder where
        ' Parenthesised parts are removed first so subqueries and function arguments cannot supply
        ' FROM or WHERE keywords, e.g. FROM (SELECT b FROM c) x WHERE y becomes FROM  x WHERE y.
        sql = EntferneKlammern(sql)
        Dim matches As MatchCollection = fromRegex.Matches(sql)
        Dim res As String = ""
        If matches.Count > 0 Then
            res = matches(0).Value
            ' Each pass cuts the text back to before its last remaining keyword until none is
            ' left. Continuing the example, " t1 JOIN t2 WHERE x=1 " becomes " t1 JOIN t2 ".
            While fromRegexType2.Matches(res).Count > 0
                res = fromRegexType2.Matches(res)(0).Value
            End While
        Else
            ' Without a trailing clause, everything after the first FROM is taken: SELECT * FROM
            ' kunden; gives " kunden;". With no FROM at all, the result is empty.
            Dim matches2 = fromRegexType3.Matches(sql)
            If matches2.Count > 0 Then
                res = matches2(0).Value
            End If
        End If
        Return res.Replace(";", String.Empty)
    End Function

    ''' <summary>
    ''' Removes each outermost parenthesised group together with everything nested in it. SUM(a)
    ''' FROM t WHERE (x&gt;1) becomes "SUM FROM t WHERE " after two removals.
    ''' </summary>
    Public Shared Function EntferneKlammern(text As String) As String
        Dim input = text
1:
        Dim klammerCount = 0
        Dim klammerStartIndex = 0
        Dim klammerEndIndex = 0
        Dim currIndex = 0
        For Each chr As Char In input
            If chr = "(" Then
                If klammerCount = 0 Then
                    klammerStartIndex = currIndex
                End If
                klammerCount += 1
            ElseIf chr = ")" Then
                If klammerCount = 1 Then
                    klammerEndIndex = currIndex
                    Dim l As Integer = input.Length
                    Try
                        ' String.Replace removes every occurrence of this group's exact text, not
                        ' only the one at the scanned position.
                        input = (input.Replace(input.Substring(klammerStartIndex, klammerEndIndex - klammerStartIndex + 1), ""))
                    Catch ex As Exception
                        brinoFen.altatecClass.WriteErrLog(ex, "AuswertungenSQL/entferneKlammern")
                    End Try

                    ' Removal shifts all indices, so the scan restarts from the beginning with the
                    ' counters reset. The loop ends when a full pass finds no closed outer group.
                    GoTo 1
                End If
                klammerCount -= 1
            End If
            currIndex += 1
        Next

        Return input
    End Function


    Public Shared Function GetSQLColumnType(table As String, field As String) As String
        ' For a dotted name only the last two parts are used, so db.kunden.name gives table kunden
        ' and field name.
        If field.Contains(".") Then
            Dim tmp = field.Split(".")
            table = tmp(tmp.Length - 2)
            field = tmp(tmp.Length - 1)
        End If
        Dim sql As String = "SHOW FIELDS "
        sql &= "FROM " & table & " where Field ='" & SQLText(field) & "';"
        Dim errMsg As String = ""
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errMsg)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item("type").ToString
        Else
            ' This placeholder text, not Nothing, is returned when the field is not found or the
            ' query fails.
            Return "fakeType"
        End If
    End Function

    Public Shared Function GetDistinctCount(table As String, field As String) As Long
        Dim countQuery = "SELECT COUNT(DISTINCT " + field + ") FROM " + table + ";"
        Dim errMsg As String = ""
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(countQuery, errMsg)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' The count comes back as Object and is converted implicitly to Long; a failed query
            ' gives 0.
            Return dt.Rows(0)(0)
        Else : Return 0
        End If

    End Function

    Public Shared Function AuswertungIstEingetragen(nummer As Long) As Boolean
        Dim SucheSQL As String = "SELECT Nummer FROM auswertungen WHERE Nummer = " & nummer & ";"
        Dim errStr As String = ""
        Dim dt = brinoFen.altatecClass.getDataTable(SucheSQL, errStr)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' This overload looks up by name. It returns the Nummer of the first row whose Bezeichnung
    ''' equals the trimmed name, or -1 when none exists, the query fails or the Nummer is NULL.
    ''' </summary>
    Public Shared Function AuswertungIstEingetragen(bezeichnung As String) As Long
        Dim SucheSQL As String = "SELECT Nummer FROM auswertungen WHERE Bezeichnung = '" + SQLText(bezeichnung.Trim) + "';"
        Dim errStr As String = ""
        Dim dt = brinoFen.altatecClass.getDataTable(SucheSQL, errStr)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            Return dt.Rows(0)(0)
        Else
            Return -1
        End If
    End Function

End Class

Namespace Auswertungen
    ''' <summary>
    ''' Loads evaluations into an observable list at construction, either all of them or those of
    ''' one module, filtered by the current user's rights.
    ''' </summary>
    Public Class AuswertungsElementSammlung
        Public Sub New()
            SetData()
        End Sub

        Public Sub New(modul As String)
            SetData(modul)
        End Sub
        Private _liste As ObjectModel.ObservableCollection(Of Auswertung)
        Public Property Liste As ObjectModel.ObservableCollection(Of Auswertung)
            Get
                If _liste Is Nothing Then
                    _liste = New ObjectModel.ObservableCollection(Of Auswertung)
                End If
                Return _liste
            End Get
            Set(value As ObjectModel.ObservableCollection(Of Auswertung))
                _liste = value
            End Set
        End Property

        Private Sub SetData(Optional modul As String = Nothing)
            Try
                Dim errStr As String = ""
                ' When modul is Nothing, SQLText returns Nothing and the subquery compares against
                ' Modul = ''. Count then counts names with an empty module rather than all names.
                Dim sql As String = "SELECT Nummer, Modul, Bezeichnung, SQLString, Beschreibung, (SELECT COUNT(DISTINCT Bezeichnung) FROM Auswertungen WHERE Modul = '" + AuswertungenSQL.SQLText(modul) + "') As Count, Inaktiv, Skalierung FROM Auswertungen"
                If modul IsNot Nothing Then
                    sql += " WHERE Modul = '" + AuswertungenSQL.SQLText(modul) + "'"
                End If

                ' Non-administrators see only whitelisted numbers and only active entries;
                ' administrators also see inactive ones.
                If Not RechteLeser.AdministratorRecht Then
                    Dim whitelist As List(Of Long) = WhitelistHandler.GibZugelasseneAuswertungsNummern(brinoFen.altatecClass.Username)
                    If modul IsNot Nothing Then
                        sql += " AND Nummer IN("
                    Else
                        sql += " WHERE Nummer IN("
                    End If
                    For i = 0 To whitelist.Count - 1
                        sql += whitelist(i) & ","
                    Next
                    ' Drops the trailing comma; for a whitelist of 3 and 7 the clause reads Nummer
                    ' IN(3,7) AND Inaktiv = 0.
                    sql = sql.Substring(0, sql.Length - 1)
                    sql += ") AND "
                    sql += "Inaktiv = 0"

                End If

                Dim dt As DataTable = brinoFen.altatecClass.getDataTable(sql, errStr)

                If dt IsNot Nothing Then
                    For Each dr As DataRow In dt.Rows
                        ' Each row goes through the property setters, so Skalierung is clamped to
                        ' its range and Inaktiv is converted by SQLBooleanConverter.Convert.
                        Liste.Add(New Auswertung With {.Nummer = dr("Nummer"), .Modul = dr("Modul"), .Bezeichnung = dr("Bezeichnung"), .SQL = dr("SQLString"), .Beschreibung = dr("Beschreibung"), .DistinctCount = dr("Count"), .Inaktiv = New SQLBooleanConverter().Convert(dr("Inaktiv"), Nothing, Nothing, Nothing), .Skalierung = dr("Skalierung")})
                    Next
                End If
            Catch ex As Exception
                ' On error the exception is logged, and the list keeps whatever rows were added
                ' before it.
                brinoFen.altatecClass.WriteErrLog(ex, "AuswertungsElementSammlung/SetData")
            End Try
        End Sub

    End Class
End Namespace
