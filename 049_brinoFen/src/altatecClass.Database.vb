Imports System.Globalization
Imports MySql.Data.MySqlClient

''' <summary>
''' Database members of altatecClass: statements, tables, INSERT/UPDATE builders for the
''' Chr(7)-separated entries, counters (zaehlerid), settings kept in s_variablen, value converters.
''' </summary>
Partial Public Class altatecClass

#Region "Statements and tables"

    Private Shared Function Verbindung(ByVal sConnString As String) As String
        If sConnString Is Nothing OrElse sConnString.Trim = "" Then
            If DB_ConnString = "" Then getDBConn()
            Return DB_ConnString
        End If
        Return sConnString.Trim
    End Function

    ''' <summary>
    ''' Runs a statement. Returns "" when it went through, else the error text (also logged and,
    ''' with bMeldung, shown).
    ''' </summary>
    Public Shared Function SQLExecute(ByVal sSQL As String, Optional ByVal sDB_ConnString As String = "", Optional ByVal bMeldung As Boolean = False) As String
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                Using cmd As New MySqlCommand(sSQL, con)
                    cmd.CommandTimeout = 0
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return ""
        Catch ex As Exception
            Dim sErr As String = ex.Message
            If gConsoleJN Then Console.WriteLine("SQLExecute | " & sErr & vbCrLf & sSQL)
            If bMeldung Then Meldung(sErr & vbNewLine & vbNewLine & sSQL, "SQLExecute", True)
            Return sErr
        End Try
    End Function

    ''' <summary>Reads a query into a SafeDataTable; on failure Nothing, and sErr holds the error text.</summary>
    Public Shared Function getDataTable(ByVal sSQL As String, Optional ByRef sErr As String = "", Optional ByVal sDB_ConnString As String = "") As SafeDataTable
        Dim dt As New SafeDataTable
        sErr = ""
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                Using da As New MySqlDataAdapter(sSQL, con)
                    da.SelectCommand.CommandTimeout = 0
                    da.Fill(dt)
                End Using
            End Using
        Catch ex As Exception
            sErr = ex.Message
            Return Nothing
        End Try
        Return dt
    End Function

    Public Shared Function getDataSet(ByVal sSQL As String, Optional ByVal sDB_ConnString As String = "") As DataSet
        Dim ds As New DataSet
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                Using da As New MySqlDataAdapter(sSQL, con)
                    da.Fill(ds)
                End Using
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "getDataSet", "")
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' A command on con whose values go in as the parameters @p0, @p1 ... in the order given
    ''' (Nothing as ""): the SQL that altatecClass builds itself.
    ''' </summary>
    Private Shared Function BefehlP(ByVal sSQL As String, ByVal con As MySqlConnection, ByVal oWerte() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sSQL, con) With {.CommandTimeout = 0}
        For i As Integer = 0 To oWerte.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(oWerte(i), ""))
        Next
        Return cmd
    End Function

    ''' <summary>getDataTable for a query with parameters @p0, @p1 ...</summary>
    Friend Shared Function TabelleP(ByVal sSQL As String, ByVal sDB_ConnString As String, ByRef sErr As String, ByVal ParamArray oWerte() As Object) As SafeDataTable
        Dim dt As New SafeDataTable
        sErr = ""
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                Using da As New MySqlDataAdapter(BefehlP(sSQL, con, oWerte))
                    da.Fill(dt)
                End Using
            End Using
        Catch ex As Exception
            sErr = ex.Message
        End Try
        Return dt
    End Function

    ''' <summary>getWertFromDBFeld for a query with parameters @p0, @p1 ...</summary>
    Friend Shared Function WertP(ByVal sSQL As String, ByVal sDB_ConnString As String, ByVal ParamArray oWerte() As Object) As String
        Dim dt = TabelleP(sSQL, sDB_ConnString, "", oWerte)
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
        Return CStr(dt.Rows(0)(0))
    End Function

    ''' <summary>DatensaetzeExistsJN for a query with parameters @p0, @p1 ...</summary>
    Private Shared Function ExistsP(ByVal sSQL As String, ByVal ParamArray oWerte() As Object) As Boolean
        Dim sErr As String = ""
        Dim dt = TabelleP(sSQL, "", sErr, oWerte)
        Return sErr = "" AndAlso dt.Rows.Count > 0
    End Function

    ''' <summary>SQLExecute for a statement with parameters @p0, @p1 ...: "" or the error text.</summary>
    Friend Shared Function ExecuteP(ByVal sSQL As String, ByVal sDB_ConnString As String, ByVal ParamArray oWerte() As Object) As String
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                BefehlP(sSQL, con, oWerte).ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            If gConsoleJN Then Console.WriteLine("SQLExecute | " & ex.Message & vbCrLf & sSQL)
            Return ex.Message
        End Try
    End Function

    ''' <summary>True when the query returns at least one row.</summary>
    Public Shared Function DatensaetzeExistsJN(ByVal sSQL As String, Optional ByVal sDB_ConnString As String = "") As Boolean
        Dim sErr As String = ""
        Dim dt = getDataTable(sSQL, sErr, sDB_ConnString)
        Return sErr = "" AndAlso dt.Rows.Count > 0
    End Function

    ''' <summary>True when sTabelle holds a row whose sFeld equals lWert.</summary>
    Public Shared Function DatensaetzeVorhandenJN(ByVal lWert As Long, ByVal sTabelle As String, ByVal sFeld As String, ByVal sSelectFeld As String, Optional ByVal sDB_ConnString As String = "") As Boolean
        Dim sErr As String = ""
        Dim dt = TabelleP("SELECT `" & sSelectFeld & "` FROM `" & sTabelle & "` WHERE `" & sFeld & "`=@p0 LIMIT 1;", sDB_ConnString, sErr, lWert)
        Return sErr = "" AndAlso dt.Rows.Count > 0
    End Function

    ''' <summary>Runs the query on the open connection; dr is left on the first row when there is one.</summary>
    Public Shared Function DatensatzExists(ByVal sSQL As String, ByVal con As MySqlConnection, ByRef dr As MySqlDataReader) As Boolean
        Try
            If con.State <> ConnectionState.Open Then con.Open()
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            Dim cmd As New MySqlCommand(sSQL, con)
            dr = cmd.ExecuteReader()
            If dr.Read() Then Return True
            dr.Close()
            Return False
        Catch ex As Exception
            WriteErrLog(ex, "DatensatzExists", "")
            Return False
        End Try
    End Function

    ''' <summary>First column of the first row as text ("" when none).</summary>
    Public Shared Function getWertFromDBFeld(ByVal sSQL As String, Optional ByVal sDB_ConnString As String = "") As String
        Dim sErr As String = ""
        Dim dt = getDataTable(sSQL, sErr, sDB_ConnString)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
        Return CStr(dt.Rows(0)(0))
    End Function

    ''' <summary>"" when the database answers, else the error text.</summary>
    Public Shared Function CheckDBVerbindung(Optional ByVal sDBName As String = "", Optional ByVal sServer As String = "", Optional ByVal sUser As String = "",
                                             Optional ByVal sPWD As String = "", Optional ByVal sPort As String = "") As String
        Dim sConn As String = DB_ConnString
        If sServer <> "" Then
            sConn = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", sServer, sUser, sPWD, sDBName, If(sPort = "", "3306", sPort))
        End If
        Try
            Using con As New MySqlConnection(Verbindung(sConn))
                con.Open()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Runs CHECK/ANALYZE/OPTIMIZE over all tables of the database.</summary>
    Public Shared Sub mySQLDBReOrg()
        Dim sErr As String = ""
        Dim dt = getDataTable("SHOW TABLE STATUS WHERE Comment <> 'VIEW';", sErr, "")
        If dt Is Nothing Then Return
        For Each r As DataRow In dt.Rows
            Dim sTab As String = CStr(r("Name")).Replace("`", "")
            For Each sCmd In {"CHECK TABLE", "ANALYZE TABLE", "OPTIMIZE TABLE"}
                Dim e = SQLExecute(sCmd & " `" & sTab & "`;", "", False)
                If e <> "" Then altatecWriteLine("mySQLDBReOrg | " & sTab & " | " & e, "rot", 0, True, "0", "", "", "mySQLDBReOrg", False, True, False, "", "", 0L)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Closes what a failed step left open, without throwing: a pending new or edited row is
    ''' cancelled first, then the recordset and the connection are closed. Either may be Nothing.
    ''' </summary>
    Friend Shared Sub CloseQuietly(rs As ADODB.Recordset, con As ADODB.Connection)
        Try
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If Not rs.EOF AndAlso rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        Catch
        End Try
        Try
            If con IsNot Nothing AndAlso con.State <> ADODB.ObjectStateEnum.adStateClosed Then con.Close()
        Catch
        End Try
    End Sub

#End Region

#Region "INSERT/UPDATE from Chr(7) entries"

    ''' <summary>Builds one entry: type Chr(7) column Chr(7) value.</summary>
    Public Shared Function MakeSQLSubString(ByVal sTyp As String, ByVal sFeld As String, ByVal sWert As String, Optional ByVal iMaxLaenge As Integer = 0) As String
        Return sTyp & C & sFeld & C & sWert & If(iMaxLaenge > 0, C & iMaxLaenge, "")
    End Function

    ''' <summary>INSERT INTO table from entries "type Chr(7) column Chr(7) value [Chr(7) maxLen]".</summary>
    Public Shared Function MakeInsertString(ByVal sTabelle As String, ByVal ParamArray sFelder() As String) As String
        Dim lFelder As New List(Of String)
        Dim lWerte As New List(Of String)
        For Each s In sFelder
            If s Is Nothing OrElse s.Trim = "" Then Continue For
            Dim t = s.Split(Chr(7))
            If t.Length < 2 Then Continue For
            lFelder.Add("`" & t(1).Trim.Trim("`"c) & "`")
            lWerte.Add(SQLWert(t))
        Next
        Return "INSERT INTO `" & sTabelle & "` (" & String.Join(", ", lFelder) & ") VALUES (" & String.Join(", ", lWerte) & ");"
    End Function

    ''' <summary>UPDATE table SET ... WHERE sIDFeld = sIDWert.</summary>
    Public Shared Function MakeUpdateString(ByVal sTabelle As String, ByVal sFelder() As String, ByVal sIDFeld As String, ByVal sIDWert As String) As String
        Dim lSet As New List(Of String)
        For Each s In sFelder
            If s Is Nothing OrElse s.Trim = "" Then Continue For
            Dim t = s.Split(Chr(7))
            If t.Length < 2 Then Continue For
            lSet.Add("`" & t(1).Trim.Trim("`"c) & "`=" & SQLWert(t))
        Next
        Dim sID As String = If(sIDWert, "")
        If Not IsNumeric(sID) Then sID = "'" & MySqlHelper.EscapeString(sID) & "'"
        Return "UPDATE `" & sTabelle & "` SET " & String.Join(", ", lSet) & " WHERE `" & sIDFeld & "`=" & sID & ";"
    End Function

    ''' <summary>
    ''' Runs INSERT INTO table from the entries MakeInsertString takes, the values going in as
    ''' parameters (ParamWert). "" or the error text.
    ''' </summary>
    Private Shared Function InsertP(ByVal sTabelle As String, ByVal sDB_ConnString As String, ByVal ParamArray sFelder() As String) As String
        Dim lFelder As New List(Of String)
        Dim lWerte As New List(Of Object)
        For Each s In sFelder
            If s Is Nothing OrElse s.Trim = "" Then Continue For
            Dim t = s.Split(Chr(7))
            If t.Length < 2 Then Continue For
            lFelder.Add("`" & t(1).Trim.Trim("`"c) & "`")
            lWerte.Add(ParamWert(t))
        Next
        Return ExecuteP("INSERT INTO `" & sTabelle & "` (" & String.Join(", ", lFelder) & ") VALUES (" &
                        String.Join(", ", lFelder.Select(Function(f, i) "@p" & i)) & ");", sDB_ConnString, lWerte.ToArray)
    End Function

    ''' <summary>The value of one entry as parameter value, by its type code, as SQLWert reads it.</summary>
    Private Shared Function ParamWert(ByVal t() As String) As Object
        Dim sTyp As String = t(0).Trim.ToUpper
        Dim sWert As String = If(t.Length > 2, t(2), "")
        Dim iMax As Integer = If(t.Length > 3 AndAlso IsNumeric(t(3)), CInt(t(3)), 0)
        Dim d As Date
        Select Case sTyp
            Case "L", "DO"
                Return Double.Parse(getSQL_DBL_Convert(sWert), CultureInfo.InvariantCulture)
            Case "J"
                Select Case sWert.Trim.ToLower
                    Case "true", "-1", "1", "j", "ja", "yes" : Return -1
                    Case Else : Return 0
                End Select
            Case "D", "DZ", "DN"
                If sWert.Trim = "" Then Return If(sTyp = "DN", DBNull.Value, CObj(Now.ToString("yyyy-MM-dd HH:mm:ss")))
                If Not DatumLesen(sWert, d) Then Return DBNull.Value
                Return If(sTyp = "DZ", d.ToString("yyyy-MM-dd HH:mm:ss"), d.ToString("yyyy-MM-dd"))
            Case "Z"
                If sWert.Trim = "" OrElse Not DatumLesen(sWert, d) Then Return DBNull.Value
                Return d.ToString("HH:mm:ss")
            Case Else ' T, M and the rest are text
                If iMax > 0 AndAlso sWert.Length > iMax Then sWert = sWert.Substring(0, iMax)
                Return sWert
        End Select
    End Function

    ''' <summary>The value of one entry as SQL literal, by its type code (SQLDataType).</summary>
    Private Shared Function SQLWert(ByVal t() As String) As String
        Dim sTyp As String = t(0).Trim.ToUpper
        Dim sWert As String = If(t.Length > 2, t(2), "")
        Dim iMax As Integer = If(t.Length > 3 AndAlso IsNumeric(t(3)), CInt(t(3)), 0)
        Select Case sTyp
            Case "L", "DO"
                If sWert.Trim = "" Then Return "0"
                Return getSQL_DBL_Convert(sWert)
            Case "J"
                Select Case sWert.Trim.ToLower
                    Case "true", "-1", "1", "j", "ja", "yes" : Return "-1"
                    Case Else : Return "0"
                End Select
            Case "D", "DZ", "DN"
                If sWert.Trim = "" Then Return If(sTyp = "DN", "NULL", "'" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "'")
                Dim d As Date
                If Not DatumLesen(sWert, d) Then Return "NULL"
                Return If(sTyp = "DZ", "'" & d.ToString("yyyy-MM-dd HH:mm:ss") & "'", "'" & d.ToString("yyyy-MM-dd") & "'")
            Case "Z"
                Dim d As Date
                If sWert.Trim = "" OrElse Not DatumLesen(sWert, d) Then Return "NULL"
                Return "'" & d.ToString("HH:mm:ss") & "'"
            Case Else ' T, M and the rest are text
                If iMax > 0 AndAlso sWert.Length > iMax Then sWert = sWert.Substring(0, iMax)
                Return "'" & MySqlHelper.EscapeString(sWert) & "'"
        End Select
    End Function

    Private Shared Function DatumLesen(ByVal s As String, ByRef d As Date) As Boolean
        s = s.Trim
        Return Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse
               Date.TryParse(s, New CultureInfo("de-DE"), DateTimeStyles.None, d) OrElse
               Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
    End Function

#End Region

#Region "Counters"

    ''' <summary>
    ''' Next number for sTabelle from the counter row zaehlerid (Nummer=1), -1 on failure.
    ''' </summary>
    Public Shared Function getZählerID(ByVal sTabelle As String, Optional ByVal sDB_ConnString As String = "") As Long
        Select Case sTabelle.ToLower
            Case "fernwartung" : sTabelle = "ArtikelLagerort"
            Case "grafiken" : sTabelle = "TEMPTelefonbuch"
        End Select
        sTabelle = sTabelle.Replace("`", "")
        Try
            Using con As New MySqlConnection(Verbindung(sDB_ConnString))
                con.Open()
                Using tr = con.BeginTransaction()
                    Dim lID As Long
                    Using cmd As New MySqlCommand("SELECT `" & sTabelle & "` FROM zaehlerid WHERE Nummer=1 FOR UPDATE;", con, tr)
                        Dim o = cmd.ExecuteScalar()
                        lID = If(o Is Nothing OrElse IsDBNull(o), 0, CLng(o))
                    End Using
                    lID += 1
                    Using cmd As New MySqlCommand("UPDATE zaehlerid SET `" & sTabelle & "`=@id WHERE Nummer=1;", con, tr)
                        cmd.Parameters.AddWithValue("@id", lID)
                        cmd.ExecuteNonQuery()
                    End Using
                    tr.Commit()
                    Return lID
                End Using
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "getZählerID(" & sTabelle & ")", "")
            Return -1
        End Try
    End Function

#End Region

#Region "Settings in s_variablen"

    ''' <summary>
    ''' Reads the setting sName from s_variablen. A missing setting is created with its default
    ''' and description, and the default comes back. bComputer keeps it per computer, bUser per
    ''' user (sUser, else Username); bMemo keeps the value in WertM.
    ''' </summary>
    Public Shared Function getSVariable(ByVal sName As String, Optional ByVal sBeschreibung As String = "", Optional ByVal sStandardWert As String = "",
                                        Optional ByVal ReturnType As e_altatec_return_type = e_altatec_return_type.rt_string,
                                        Optional ByVal bComputer As Boolean = False, Optional ByVal bUser As Boolean = False,
                                        Optional ByVal sUser As String = "", Optional ByVal bMemo As Boolean = False) As String
        Dim iKonf As Integer = 0
        Dim sComputer As String = ""
        SVariableBezug(bComputer, bUser, sUser, iKonf, sComputer)
        Try
            Using con As New MySqlConnection(Verbindung(""))
                con.Open()
                Using cmd As New MySqlCommand("SELECT Wert, WertM FROM s_variablen WHERE Name=@n AND ComputerKonf=@k AND Computername=@c LIMIT 1;", con)
                    cmd.Parameters.AddWithValue("@n", sName)
                    cmd.Parameters.AddWithValue("@k", iKonf)
                    cmd.Parameters.AddWithValue("@c", sComputer)
                    Using dr = cmd.ExecuteReader()
                        If dr.Read() Then
                            Dim o = If(bMemo, dr("WertM"), dr("Wert"))
                            Return If(IsDBNull(o), "", CStr(o))
                        End If
                    End Using
                End Using
                Using cmd As New MySqlCommand("INSERT INTO s_variablen (Name, Wert, WertM, StandardWert, Beschreibung, ComputerKonf, Computername) VALUES (@n, @w, @wm, @s, @b, @k, @c);", con)
                    cmd.Parameters.AddWithValue("@n", sName)
                    cmd.Parameters.AddWithValue("@w", If(bMemo, "", If(sStandardWert, "")))
                    cmd.Parameters.AddWithValue("@wm", If(bMemo, If(sStandardWert, ""), ""))
                    cmd.Parameters.AddWithValue("@s", If(sStandardWert, ""))
                    cmd.Parameters.AddWithValue("@b", If(sBeschreibung, ""))
                    cmd.Parameters.AddWithValue("@k", iKonf)
                    cmd.Parameters.AddWithValue("@c", sComputer)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "getSVariable(" & sName & ")", "")
        End Try
        Return sStandardWert
    End Function

    ''' <summary>Writes the setting sName (created when missing).</summary>
    Public Shared Function SetSVariable(ByVal sName As String, ByVal sWert As String, Optional ByVal sStandardWert As String = "", Optional ByVal sBeschreibung As String = "",
                                        Optional ByVal bUser As Boolean = False, Optional ByVal sUser As String = "", Optional ByVal bMemo As Boolean = False) As String
        Dim iKonf As Integer = 0
        Dim sComputer As String = ""
        SVariableBezug(False, bUser, sUser, iKonf, sComputer)
        Try
            Using con As New MySqlConnection(Verbindung(""))
                con.Open()
                Dim iAnz As Integer
                Using cmd As New MySqlCommand("UPDATE s_variablen SET " & If(bMemo, "WertM", "Wert") & "=@w WHERE Name=@n AND ComputerKonf=@k AND Computername=@c;", con)
                    cmd.Parameters.AddWithValue("@w", If(sWert, ""))
                    cmd.Parameters.AddWithValue("@n", sName)
                    cmd.Parameters.AddWithValue("@k", iKonf)
                    cmd.Parameters.AddWithValue("@c", sComputer)
                    iAnz = cmd.ExecuteNonQuery()
                End Using
                If iAnz = 0 AndAlso WertP("SELECT COUNT(*) FROM s_variablen WHERE Name=@p0 AND ComputerKonf=@p1 AND Computername=@p2;", "", sName, iKonf, sComputer) = "0" Then
                    Using cmd As New MySqlCommand("INSERT INTO s_variablen (Name, Wert, WertM, StandardWert, Beschreibung, ComputerKonf, Computername) VALUES (@n, @w, @wm, @s, @b, @k, @c);", con)
                        cmd.Parameters.AddWithValue("@n", sName)
                        cmd.Parameters.AddWithValue("@w", If(bMemo, "", If(sWert, "")))
                        cmd.Parameters.AddWithValue("@wm", If(bMemo, If(sWert, ""), ""))
                        cmd.Parameters.AddWithValue("@s", If(sStandardWert, ""))
                        cmd.Parameters.AddWithValue("@b", If(sBeschreibung, ""))
                        cmd.Parameters.AddWithValue("@k", iKonf)
                        cmd.Parameters.AddWithValue("@c", sComputer)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            End Using
            Return ""
        Catch ex As Exception
            WriteErrLog(ex, "SetSVariable(" & sName & ")", "")
            Return ex.Message
        End Try
    End Function

    Private Shared Sub SVariableBezug(bComputer As Boolean, bUser As Boolean, sUser As String, ByRef iKonf As Integer, ByRef sComputer As String)
        If bUser Then
            iKonf = 2 : sComputer = If(sUser Is Nothing OrElse sUser = "", Username, sUser)
        ElseIf bComputer Then
            iKonf = 1 : sComputer = Computer
        Else
            iKonf = 0 : sComputer = ""
        End If
    End Sub

#End Region

#Region "SQL value helpers"

    ''' <summary>Text for a '...' SQL literal: the quote becomes the backquote.</summary>
    Public Shared Function getSQLConvert(ByVal sWert As String) As String
        If sWert Is Nothing Then Return ""
        Return sWert.Replace("'", "`")
    End Function

    ''' <summary>A number as SQL literal (decimal point).</summary>
    Public Shared Function getSQL_DBL_Convert(ByVal dWert As Object) As String
        If dWert Is Nothing OrElse IsDBNull(dWert) Then Return "0"
        If TypeOf dWert Is String Then
            Dim s As String = CStr(dWert).Trim
            If s = "" Then Return "0"
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return d.ToString(CultureInfo.InvariantCulture)
            If Double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d.ToString(CultureInfo.InvariantCulture)
            Return "0"
        End If
        Return CDbl(dWert).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>'yyyy-MM-dd' of the given date; without a date the current moment.</summary>
    Public Shared Function getSQLDatum(Optional ByVal sWert As String = "") As String
        If sWert Is Nothing OrElse sWert.Trim = "" Then Return "'" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        Dim d As Date
        If Not DatumLesen(sWert, d) Then Return "NULL"
        Return "'" & d.ToString("yyyy-MM-dd") & "'"
    End Function

    ''' <summary>'yyyy-MM-dd HH:mm:ss' of the given moment; without one the current moment.</summary>
    Public Shared Function getSQLDatumMitUhrzeit(Optional ByVal sWert As String = "") As String
        Dim d As Date = Now
        If sWert IsNot Nothing AndAlso sWert.Trim <> "" AndAlso Not DatumLesen(sWert, d) Then Return "NULL"
        Return "'" & d.ToString("yyyy-MM-dd HH:mm:ss") & "'"
    End Function

    ''' <summary>A column name with umlauts, quoted for MySQL.</summary>
    Public Shared Function DBFelderUmlauteConverter(ByVal sFeld As String) As String
        Return "`" & sFeld.Replace("`", "") & "`"
    End Function

    ''' <summary>Sets a field of an ADODB recordset; bNullWennLeer writes Null for "".</summary>
    Public Shared Sub FieldUpdate(ByVal rs As Object, ByVal sFeld As String, ByVal oWert As Object, Optional ByVal bNullWennLeer As Boolean = False)
        If bNullWennLeer AndAlso (oWert Is Nothing OrElse CStr(oWert).Trim = "") Then
            rs.Fields(sFeld).Value = DBNull.Value
        Else
            rs.Fields(sFeld).Value = oWert
        End If
    End Sub

    Public Shared Function NullConverter(ByVal reader As IDataRecord, ByVal sFeld As String) As String
        Dim o = reader(sFeld)
        If o Is Nothing OrElse IsDBNull(o) Then Return ""
        Return CStr(o)
    End Function

    Public Shared Function NullZahlConverter(ByVal reader As IDataRecord, ByVal sFeld As String) As Double
        Dim o = reader(sFeld)
        If o Is Nothing OrElse IsDBNull(o) OrElse Not IsNumeric(o) Then Return 0
        Return CDbl(o)
    End Function

    Public Shared Function NullDatumConverter(ByVal reader As IDataRecord, ByVal sFeld As String) As String
        Dim o = reader(sFeld)
        If o Is Nothing OrElse IsDBNull(o) Then Return ""
        If TypeOf o Is MySql.Data.Types.MySqlDateTime Then
            Dim m = CType(o, MySql.Data.Types.MySqlDateTime)
            If Not m.IsValidDateTime Then Return ""
            Return m.GetDateTime.ToString
        End If
        Return CStr(o)
    End Function

    Public Shared Function NullConverter3(ByVal o As Object) As String
        If o Is Nothing OrElse IsDBNull(o) Then Return ""
        Return CStr(o)
    End Function

    Public Shared Function NullConverterZahl3(ByVal o As Object) As Double
        If o Is Nothing OrElse IsDBNull(o) OrElse Not IsNumeric(o) Then Return 0
        Return CDbl(o)
    End Function

    Public Shared Function DBNullConverterString(ByVal o As Object) As String
        Return NullConverter3(o)
    End Function

    Public Shared Function DBNullConverterDouble(ByVal o As Object) As Double
        Return NullConverterZahl3(o)
    End Function

    Public Shared Function DBNullConverterLong(ByVal o As Object) As Long
        Return CLng(NullConverterZahl3(o))
    End Function

    Public Shared Function DBNullConverterInteger(ByVal o As Object) As Integer
        Return CInt(NullConverterZahl3(o))
    End Function

    Public Shared Function DBNullConverterBoolean(ByVal o As Object) As Boolean
        If o Is Nothing OrElse IsDBNull(o) Then Return False
        If IsNumeric(o) Then Return CDbl(o) <> 0
        Dim b As Boolean
        Return Boolean.TryParse(CStr(o), b) AndAlso b
    End Function

#End Region

End Class
