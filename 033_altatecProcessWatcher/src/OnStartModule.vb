Imports System.Diagnostics
Imports MySql.Data.MySqlClient
Imports altatec.ProcessWatcher.OpenWindowGetter

Module OnStartModule

    ''' <summary>
    ''' Connection settings that getDBConn fills from the registry on each call; DB_PWD holds the
    ''' password after decryption.
    ''' </summary>
    Public DB_Server As String = ""
    Public DB_Datenbank As String = ""
    Public DB_User As String = ""
    Public DB_PWD As String = ""
    Public DB_Port As String = ""

    ''' <summary>
    ''' _timeOutCounter counts the one-second polling passes made before any matching window has
    ''' been seen, and _timeOut is the limit for those passes.
    ''' </summary>
    Public Property _timeOutCounter As Integer = 0
    Public Property _timeOut As Integer = 30
    ''' <summary>
    ''' _processFound stays True once a matching title has appeared, and _continue ends the loop
    ''' when that window is gone again.
    ''' </summary>
    Public Property _processFound As Boolean = False
    Public Property _continue As Boolean = True

    ''' <summary>
    ''' Takes up to three command-line arguments (the name to match, the FEDI ID and the helper ID),
    ''' waits for a window whose title contains the name, and measures how long that window stays
    ''' open. It then records one row in the gruppen table. A missing argument becomes an empty
    ''' string through ElementAtOrDefault and the &amp; "" concatenation.
    ''' </summary>
    Sub Main()

        ' t1 starts as the program start time and is reset when the window is first seen, so after
        ' a timeout the duration covers the wait itself.
        Dim t1 As DateTime = Now
        Dim t2 As DateTime
        Dim List = My.Application.CommandLineArgs.ToList
        Dim TvName = List.ElementAtOrDefault(0) & ""
        Dim FEDI_ID = List.ElementAtOrDefault(1) & ""
        Dim HelferID = List.ElementAtOrDefault(2) & ""
        Dim ProcessName As String = ""

        'Löschen der Leerzeichen bei der Nummer
        TvName = TvName.Replace(" ", "").Trim
        '111 111 111
        If TvName.Length = 9 Then
            ' A nine-character name is regrouped 3-3-3, e.g. "123456789" becomes "123 456789" and
            ' then "123 456 789"; names of any other length keep no spaces.
            TvName = TvName.Insert(3, " ")
            TvName = TvName.Insert(7, " ")
        End If

        Dim sMessage As String = ""

        'Schleife um zu schauen ob der Prozess vorhanden ist
        Do While _continue = True
            Dim OneProcess As New Process
            Dim ProcessCount As Integer = 0
            Dim windowTitles = GetOpenWindows().ToList
            For Each s In windowTitles 'Prozesse durchlaufen
                ' This is a substring match, so every visible window whose title contains the name
                ' is counted.
                If Not s.Contains(TvName) Then Continue For
                ProcessCount += 1

                ' t1 is set only on the first pass that finds a match.
                If Not _processFound Then
                    t1 = Now
                End If

                _processFound = True

            Next s
            Threading.Thread.Sleep(1000)
            windowTitles.Clear()

            ' The loop stops only once the window has been seen and has then disappeared. While
            ' the window stays open, polling goes on without limit, because the timeout counter
            ' stops growing after the first match.
            If ProcessCount = 0 And _processFound = True Then

                _continue = False
            End If

            If _processFound = False Then
                _timeOutCounter += 1
            End If

            ' Each unmatched pass costs one second of Sleep plus the window enumeration, so 30
            ' passes take at least 30 seconds.
            If _timeOutCounter >= _timeOut Then '30x1000 = 30 Sekunden
                'Brechen, wenn die Reaktion zu lange dauert

                sMessage = "TimeOut von " & _timeOut & " Sekunden erreicht"
                Exit Do
            End If
        Loop
        'Gruppen eintrag damit es ne Statistics gibt ;-)
        t2 = Now
        ' If the counter lookup fails it returns -1, and nothing is written.
        Dim Nummer As Integer = getZählerID("Gruppen")
        If Nummer < 0 Then Exit Sub
        ' The doubled quotes become an escaped quote once the text is wrapped in quotes below. The
        ' duration is cut to four characters, e.g. 2.5416 minutes shows as "2.54".
        Dim Beschreibung As String = "Teamviewerverbindung zu ''" & MySqlHelper.EscapeString(TvName) & "'' gestartet!" & vbCrLf & "FEDI ID: " & MySqlHelper.EscapeString(FEDI_ID) & vbCrLf & "Dauer: " & Left((t2 - t1).TotalMinutes.ToString, 4) & " Minuten" & If(String.IsNullOrEmpty(sMessage), "", vbCrLf & sMessage)

        Dim dic As New Dictionary(Of String, String)
        ' Each value is stored as a ready SQL literal: strings are already quoted and escaped, and
        ' numbers are left bare.
        dic.Add("Nummer", Nummer)
        dic.Add("Gruppennummer", "'" & MySqlHelper.EscapeString(FEDI_ID) & "'")
        dic.Add("Gruppenname", "'" & MySqlHelper.EscapeString(getREG("Username", "Administrator")) & "'")
        dic.Add("Gruppe", "'FEDI'")
        dic.Add("Gruppennummer2", "'" & MySqlHelper.EscapeString(HelferID) & "'")
        ' The comma-to-dot replacement keeps the number valid SQL under a culture with a decimal
        ' comma, e.g. "2,54" becomes "2.54".
        dic.Add("Gewicht", (t2 - t1).TotalMinutes.ToString.Replace(",", "."))
        dic.Add("Beschreibung", "'" & Beschreibung & "'")
        dic.Add("Name1", "'TV'")
        dic.Add("Datum", "'" & t1.ToString("yyyy-MM-dd HH:mm:ss") & "'")
        dic.Add("Datum2", "'" & t2.ToString("yyyy-MM-dd HH:mm:ss") & "'")

        Dim SQL As String = "INSERT INTO gruppen ({0}) VALUES ({1})"

        ' Both joins enumerate the same dictionary, so the nth column name lines up with the nth
        ' value.
        Dim Felder As String = String.Join(",", dic.ToList.Select(Function(keyPair As KeyValuePair(Of String, String)) keyPair.Key).ToList)
        Dim Values As String = String.Join(",", dic.ToList.Select(Function(keyPair As KeyValuePair(Of String, String)) keyPair.Value).ToList)


        ' The returned error text is not used here; SQLExecute only traces failures.
        SQLExecute(String.Format(SQL, Felder, Values))

    End Sub


    ''' <summary>
    ''' Liest die Verbindungsdaten aus der Registry, entschlüsselt das Kennwort und gibt den ConnectionString zurück.
    ''' </summary>
    Public Function getDBConn() As String
        ' Any exception while reading or decrypting makes the function return an empty string
        ' instead of a connection string.
        Try
            DB_Server = getREG("ODBCSERVER", "localhost")
            DB_Datenbank = getREG("ODBCDBName", "ALTATEC")
            DB_User = getREG("ODBCUser", "root")
            ' The password is stored encoded in the registry and is decoded with the default
            ' offset of 1.
            DB_PWD = Entschlüsseln(getREG("ODBCKennwort", ""))
            DB_Port = getREG("ODBCPORT", "3306")
            getDBConn = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false",
                                      DB_Server, DB_User, DB_PWD, DB_Datenbank, DB_Port)

        Catch
            getDBConn = ""
        End Try
    End Function

    Public Function getREG(ByVal Key As String, ByVal DefaultVal As String) As String
        ' GetSetting reads from the current user's VB program-settings area of the registry, under
        ' a fixed application name and section, and returns DefaultVal when the key is absent.
        Return GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", Key, DefaultVal)
    End Function

    Public Sub WriteReg(ByVal sValue As String, ByVal sWert As String)
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", sValue, sWert)
    End Sub

    ''' <summary>
    ''' Reverses Verschlüsseln by cutting the input into three-digit groups and reversing each one.
    ''' Each group is then parsed, lowered by the offset and turned into a character, e.g. with
    ''' offset 1, "660" reverses to "066", and 66 - 1 = 65 gives "A". A malformed group ends
    ''' decoding, and the characters decoded up to that point are returned.
    ''' </summary>
    Public Function Entschlüsseln(ByVal Wert As String, Optional ByVal iPlus As Integer = 1) As String
        Dim i As Long
        Dim sTeil As String = ""
        Dim sErgebnis As String = ""
        Try
            ' The offset selector maps 2 to 8 and 4 to 5, while 3, 7 and any other value are used
            ' unchanged. Verschlüsseln uses the same table, so both directions must agree.
            Select Case iPlus
                Case 2 : iPlus = 8
                Case 3 : iPlus = 3
                Case 4 : iPlus = 5
                Case 7 : iPlus = 7
            End Select
            For i = 1 To Len(Wert) Step 3
                sTeil = Mid(Wert, i, 3)
                sTeil = StrReverse(sTeil)
                sTeil = CStr(CInt(sTeil) - iPlus)
                sTeil = Chr(CInt(sTeil))
                sErgebnis &= sTeil
            Next
        Catch
        End Try
        Return sErgebnis
    End Function

    ''' <summary>
    ''' Encodes each character as its code plus the offset, padded with zeros to three digits and
    ''' then reversed, e.g. "A" with offset 1 gives 66, then "066", then "660". Decoding reads fixed
    ''' three-digit groups.
    ''' </summary>
    Public Function Verschlüsseln(ByVal Wert As String, Optional ByVal iPlus As Integer = 1) As String
        Dim i As Long
        Dim sTeil As String = ""
        Dim sErgebnis As String = ""
        Try
            Select Case iPlus
                Case 2 : iPlus = 8
                Case 3 : iPlus = 3
                Case 4 : iPlus = 5
                Case 7 : iPlus = 7
            End Select
            For i = 1 To Len(Wert)
                sTeil = Mid(Wert, i, 1)
                sTeil = CStr(Asc(sTeil) + iPlus)
                Select Case sTeil.Length
                    Case 0 : sTeil = "000"
                    Case 1 : sTeil = "00" & sTeil
                    Case 2 : sTeil = "0" & sTeil
                End Select
                sTeil = StrReverse(sTeil)
                sErgebnis &= sTeil
            Next
        Catch
        End Try
        Return sErgebnis
    End Function

    ''' <summary>
    ''' Runs one non-query statement and returns "" on success or the exception message on failure.
    ''' An empty connection string falls back to getDBConn, and CommandTimeout 0 removes the command
    ''' time limit.
    ''' </summary>
    Function SQLExecute(ByVal sSQL As String, Optional ByVal sDB_ConnString As String = "") As String
        Dim myConnection As MySqlConnection = Nothing
        SQLExecute = ""

        Try
            'DB öffnen:
            If sDB_ConnString.Trim = "" Then
                myConnection = New MySqlConnection(getDBConn.Trim)
            Else
                myConnection = New MySqlConnection(sDB_ConnString.Trim)
            End If

            myConnection.Open()

            Dim sqlComm As New MySqlCommand(sSQL) With {
                .CommandTimeout = 0,
                .Connection = myConnection
            }
            'Ausführen:
            sqlComm.ExecuteNonQuery()
            'DB schliessen:
            sqlComm.Connection.Close()
            sqlComm.Connection.Dispose()
            sqlComm.Dispose()

            myConnection.Close()
            myConnection.Dispose()
            SQLExecute = ""
        Catch ex As Exception
            Trace.TraceError(ex.ToString)
            SQLExecute = ex.Message
        Finally
            ' This covers the error path; on success the connection was already disposed, and
            ' calling Dispose again is allowed.
            If myConnection IsNot Nothing Then myConnection.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Gives out the next number for a table by reading its counter column from the zaehlerid row
    ''' with Nummer=1. It adds one, writes the new value back and returns it, or returns -1 on any
    ''' error. Two table names map to counter columns with other names.
    ''' </summary>
    Function getZählerID(ByVal sTabelle As String) As Long
        '14.07.2014
        Dim myDB_Verbindung As New MySqlConnection
        Dim __lID As New Long?
        Dim __sSQL As String
        Select Case sTabelle.ToLower
            Case "fernwartung" : sTabelle = "ArtikelLagerort"
            Case "grafiken" : sTabelle = "TEMPTelefonbuch"
        End Select
        __sSQL = "SELECT " & sTabelle & " As TabellenID FROM zaehlerid Where Nummer=1;"
        Try
            myDB_Verbindung.ConnectionString = getDBConn()
            myDB_Verbindung.Open()
            Using myDB_Befehl As New MySqlCommand(__sSQL, myDB_Verbindung)
                'Zeitüberschreitung [=Sekunden] deaktivieren:
                myDB_Befehl.CommandTimeout = 0
                Using myDB_DataReader As MySqlDataReader = myDB_Befehl.ExecuteReader
                    ' If there is no such row, Read returns False and the field access throws, so
                    ' the function returns -1.
                    myDB_DataReader.Read()
                    Dim objekt As Object = myDB_DataReader("TabellenID")
                    ' A NULL counter is treated as 0, so the first number given out is 1.
                    If IsDBNull(objekt) Or objekt Is Nothing = True Then
                        __lID = 0
                    Else
                        __lID = myDB_DataReader.GetInt64("TabellenID")
                    End If
                    myDB_DataReader.Close()
                    myDB_DataReader.Dispose()
                End Using

                myDB_Befehl.Connection.Close()
                myDB_Befehl.Connection.Dispose()
                myDB_Befehl.Dispose()
            End Using
            myDB_Verbindung.Close()
            myDB_Verbindung.Dispose()
            __lID += 1
            __sSQL = "UPDATE zaehlerid SET " & sTabelle & "=" & __lID & " WHERE Nummer=1;"
            ' The update opens its own connection through SQLExecute, and the new number is
            ' returned whatever SQLExecute reports.
            SQLExecute(__sSQL)

            Return __lID
        Catch ex As Exception
            Trace.TraceError(ex.ToString)
            Return -1
        Finally
            myDB_Verbindung.Dispose()
        End Try

    End Function
End Module
