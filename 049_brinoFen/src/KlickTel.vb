' Runs a pending address search against a line-based TCP server and stores each hit as a row in
' KlickTelTemp. KlickTelStarten reads the request from the gruppen row with Gruppe 'KTelSuche'.
' KlickTelStarten2 clears older hits for the computer name, builds the query text, hands it to
' KTSQuery and then deletes the request row. KTSQuery runs the exchange in a fixed order and
' passes each result line to SaveKlickTelTreffer. All reading goes through readLine and
' readKTSData, which share buffer, bufPos and bufLen. Option Compare Text makes the VB string
' comparisons here case-insensitive.
Option Compare Text

Imports System.Net.Sockets
Imports System.Text
Imports brinoFen.altatecClass

Public Class KlickTel
    ''' <summary>
    ''' Largest number of bytes asked for by one stream read in readKTSData.
    ''' </summary>
    Const BLOCK_SIZE As Integer = 32768
    ''' <summary>
    ''' Receive buffer shared by every caller; the bytes from bufPos up to bufLen have been received
    ''' but not yet consumed by readLine.
    ''' </summary>
    Public Shared buffer(BLOCK_SIZE) As Byte
    Public Shared bufPos As Integer = 0
    ''' <summary>
    ''' Count of valid bytes from the last read. Zero means that read returned nothing or failed,
    ''' and this is what ends the result loop in KTSQuery.
    ''' </summary>
    Public Shared bufLen As Integer = 0
    ''' <summary>
    ''' Only the first returned row is used; with no row or a failed query nothing is searched.
    ''' Name1, Name2 and Name3 become first name, last name and computer name, and Gruppenname
    ''' carries the phone number.
    ''' </summary>
    Public Shared Sub KlickTelStarten()

        Dim sFIRST_NAME As String = ""
        Dim sLAST_NAME As String = ""
        Dim sZIP_CODE As String = ""
        Dim sCITY As String = ""
        Dim sSTREET As String = ""
        Dim sTelefon As String = ""
        Dim sCOMP As String = ""

        Dim sSQL As String = ""
        ' Load from gruppen -> Gruppen "KTelSuche"
        sSQL = "Select Nummer, Name1, Name2, Name3, PLZ, Ort, Strasse, Gruppenname From gruppen Where Gruppe='KTelSuche';"

        Try
            Using dt = getDataTable(sSQL, "", "")

                If dt Is Nothing Then Exit Try

                If dt.Rows.Count = 0 Then Exit Try

                Dim sID = dt(0)("Nummer").ToString()
                sFIRST_NAME = dt(0)("Name1").ToString()
                sLAST_NAME = dt(0)("Name2").ToString()
                sZIP_CODE = dt(0)("PLZ").ToString()
                sCITY = dt(0)("Ort").ToString()
                sSTREET = dt(0)("Strasse").ToString()
                sTelefon = dt(0)("Gruppenname").ToString()
                sCOMP = dt(0)("Name3").ToString()

                'Jetzt suchen
                KlickTelStarten2(sFIRST_NAME, sLAST_NAME, sZIP_CODE, sCITY, sSTREET, sTelefon, sCOMP)

            End Using
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "Rot", 5000, True, 0, "", "", "KlickTelStarten", False, True, False, "", "", 0L)
        End Try


    End Sub

    ''' <summary>
    ''' Each step has its own Try, so the order always holds. Old KlickTelTemp rows for sCOMP are
    ''' removed first, so only this search's hits remain. The gruppen request row is removed at the
    ''' end even when the search itself failed.
    ''' </summary>
    Public Shared Sub KlickTelStarten2(sFIRST_NAME As String, sLAST_NAME As String, sZIP_CODE As String, sCITY As String, sSTREET As String, sTelefon As String, sCOMP As String)

        'vorher löschen
        Try
            Dim result = SQLExecute("Delete From KlickTelTemp Where Computername='" & SqlText(sCOMP) & "';", "", False)
            If result.Trim <> "" Then WriteLog("Fehler", result, "KlickTelStarten2", True)
        Catch ex As Exception
            WriteErrLog(ex, "KlickTelStarten2 2", "")
        End Try

        Try
            'https://www.klicktel.de/anfrage
            'ab sofort: ASCII TRENNTEXT
            'DOS: \r\n
            'UNIX: \n

            Dim sSQL As String = ""
            ' A non-blank phone number switches to a phone-only query and ignores every name and
            ' address field.
            If sTelefon.Trim = "" Then
                sSQL = "Select Addresses" & vbCrLf

                If sFIRST_NAME.Trim <> "" Then sSQL &= "FIELD_FIRST_NAME=" & sFIRST_NAME & vbCrLf
                If sLAST_NAME.Trim <> "" Then sSQL &= "FIELD_LAST_NAME=" & sLAST_NAME & vbCrLf
                ' The ZIP code wins over the city, which is sent only when the ZIP code is blank.
                ' Example: first name 'A', ZIP '12345' and city 'B' give 'Select Addresses',
                ' 'FIELD_FIRST_NAME=A', 'FIELD_ZIP_CODE=12345', a blank line and '.', each ended
                ' by CR LF.
                If sZIP_CODE.Trim <> "" Then
                    sSQL &= "FIELD_ZIP_CODE=" & sZIP_CODE & vbCrLf
                ElseIf sCITY.Trim <> "" Then
                    sSQL &= "FIELD_CITY=" & sCITY & vbCrLf
                End If
                If sSTREET.Trim <> "" Then sSQL &= "FIELD_STREET=" & sSTREET & vbCrLf

                ' The query is closed by a line holding only '.'.
                sSQL &= vbCrLf & "." & vbCrLf
            Else
                ' The number is passed through CheckTelefonNummer with 'DE' before it is sent.
                sTelefon = CheckTelefonNummer(sTelefon, "DE")
                sSQL = "Select Addresses" & vbCrLf
                sSQL &= "FIELD_PHONE_NO=" & sTelefon & vbCrLf
                sSQL &= "." & vbCrLf
            End If

            KTSQuery(sSQL, sCOMP)

        Catch ex As Exception
            WriteErrLog(ex, "KlickTelStarten2 3", "KlickTel")
        End Try

        Try
            'nach dem Suchen, die gruppen.KTelSuche wieder löschen
            Dim result = SQLExecute("Delete From gruppen Where Gruppe='KTelSuche' And Name3='" & SqlText(sCOMP) & "';", "", False)
            If result.Trim <> "" Then WriteLog("Fehler", result & vbCrLf & "KlickTelStarten2 4", "KlickTel", True)
        Catch ex As Exception
            WriteErrLog(ex, "KlickTelStarten2 5", "KlickTel")
        End Try

    End Sub

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling backslashes and single quotes; Nothing
    ''' becomes an empty string. Example: ab'c becomes ab''c.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function


    ''' <summary>
    ''' Connects to port 5000 of the host read from the 'klicktel_server' setting. The reads must
    ''' follow protocol order: the greeting and status lines are consumed before the query is
    ''' written, and the reply and hit-count lines are consumed before results are requested. A
    ''' failed connect logs the error and returns.
    ''' </summary>
    Public Shared Sub KTSQuery(ByVal sSQL As String, ByVal sCOMP As String)

        Dim networkStream As NetworkStream
        Dim tcpClient As System.Net.Sockets.TcpClient
        Dim line As String
        Dim LineOut() As Byte
        Dim sHost As String = altatecClass.getSVariable("klicktel_server", "KlickTel Server", "203.0.113.10", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

        Try
            tcpClient = New System.Net.Sockets.TcpClient()
            tcpClient.Connect(sHost, 5000)

            networkStream = tcpClient.GetStream()
            ' Resetting the positions keeps bytes left from an earlier session from being read as
            ' this server's lines.
            bufPos = 0
            bufLen = 0

        Catch ex As SocketException
            WriteLog("Fehler", "Host '" & sHost & ":" & 5000 & "' nicht gefunden.", "KTSQuery 1", True)
            Exit Sub
        Catch ex As Exception
            WriteLog("Fehler", "Verbindung zum Host '" & sHost & ":" & 5000 & "' nicht möglich.", "KTSQuery 2", True)
            Exit Sub
        End Try


        Try
            'Hi!! This is KlickTel SearchService (Version 0.9) - Version 1.0: 01 D 0
            readLine(networkStream)
        Catch ex As Exception
            WriteErrLog(ex, "KTSQuery 3", "KlickTel")
        End Try

        '00 OK:1 ConvertErrorLevel:0
        line = readLine(networkStream)
        'ConvertErrorLevel: 0!


        LineOut = Encoding.Default.GetBytes(sSQL)
        Try
            networkStream.Write(LineOut, 0, LineOut.Length)
        Catch ex As Exception
            WriteErrLog(ex, "KTSQuery 4", "KlickTel")
        End Try
        Try
            line = readLine(networkStream)

            ' A reply starting with 'E:' is handled as a rejected query: it is logged, the
            ' connection is closed and no rows are saved.
            If line.StartsWith("E:") Then
                WriteLog("Fehler", "Suche wurde mit Fehler: " & line & " beendet.", "KTSQuery 1", True)
                'ERROR_CODE: 8 -- ERROR_MESSAGE: The query syntax is invalid.
                tcpClient.Close()
                Exit Sub
            End If

            '> Anzahl der Treffer: 2
            line = readLine(networkStream)

            ' Asks for hits 0 to 64 sorted by last name. The FIELDS order fixes the '|'-separated
            ' positions that SaveKlickTelTreffer reads, so both must change together.
            LineOut = Encoding.ASCII.GetBytes("RESULTS" & vbCrLf & "FIELDS=Address, FIRST_NAME, LAST_NAME, ADD_NAME, PREFIX_NAME, " _
                                                     & "TRAILER_NAME, TITLE, DISTRICT, " _
                                                     & "STREET, STREET_NO, " _
                                                     & "ZIP_CODE, CITY, PHONE_AREA_CODE, PHONE_NO, PHONE_NO_ADD, TRADES, BUSINESS, TNA" & vbCrLf _
                                                     & "START=0" & vbCrLf _
                                                     & "END=64" & vbCrLf _
                                                     & "SORT=LAST_NAME" & vbCrLf & "." & vbCrLf)
            networkStream.Write(LineOut, 0, LineOut.Length)

            Do
                'Lesen im Loop bis "." kommt
                line = readLine(networkStream)

                ' A bufLen of 0 after readLine means the stream ended or the read failed, so the
                ' loop stops instead of spinning on empty lines.
                If bufLen = 0 Then Exit Do
                ' A line holding only '.', or '.' followed by a NUL character, marks the end of
                ' the result list.
                If line = "." Or line = "." & Chr(0) Then Exit Do

                SaveKlickTelTreffer(line, sCOMP)
            Loop

        Catch ex As Exception
            WriteErrLog(ex, "KTSQuery 5", "KlickTel")
        End Try

        Try
            tcpClient.Close()
        Catch ex As Exception
            WriteErrLog(ex, "KTSQuery 6", "KlickTel")
        End Try

    End Sub

    ''' <summary>
    ''' Turns one result line into a KlickTelTemp row tagged with the computer name. A line without
    ''' '|' is ignored.
    ''' </summary>
    Public Shared Sub SaveKlickTelTreffer(sResult As String, sComputername As String)

        Dim sAnredeCode As String = ""
        Dim sVorname As String = ""
        Dim sNachname As String = ""
        Dim sStrasse As String = ""
        Dim sHausnummer As String = ""
        Dim sPLZ As String = ""
        Dim sOrt As String = ""
        Dim sVorwahl As String = ""
        Dim sTelefon As String = ""
        Dim sTelefonadditiv As String = ""
        Dim sBranchen As String = ""
        Dim sZusatz As String = ""
        Dim sNameVorsatz As String = ""
        Dim sNameZusatz As String = ""
        Dim sTitel As String = ""
        Dim sOrtsteil As String = ""

        Try
            If sResult.Contains("|") Then
                ' The added '|' lets a line with only 17 fields still give index 17, as an empty
                ' string: 16 separators plus the added one make 18 parts. With fewer fields, the
                ' exception is logged and the fields read so far are still inserted below.
                sResult &= "|"
                Dim sResult2() As String = sResult.Split("|")
                ' The positions follow the FIELDS list sent in KTSQuery: 0 is the Address code, 1
                ' the first name, 2 the last name, and so on up to 17.
                sAnredeCode = sResult2(0)
                sVorname = sResult2(1)
                sNachname = sResult2(2)
                sZusatz = sResult2(3)
                sNameVorsatz = sResult2(4)
                sNameZusatz = sResult2(5)
                sTitel = sResult2(6)
                sOrtsteil = sResult2(7)
                sStrasse = sResult2(8)
                sHausnummer = sResult2(9)
                sPLZ = sResult2(10)
                sOrt = sResult2(11)
                sVorwahl = sResult2(12)
                sTelefon = sResult2(13)
                sTelefonadditiv = sResult2(14)
                sBranchen = sResult2(15)
                Dim sBusiness As String = sResult2(16)
                Dim sSonstigesAbgleichTNA As String = sResult2(17)
            Else
                Exit Sub
            End If
        Catch ex As Exception
            WriteErrLog(ex, "SaveKlickTelTreffer", "KlickTel")
        End Try

        Dim sTitel2 As String = ""
        Dim sAdel As String = ""
        Try
            ' A non-numeric code is copied as the salutation with Adel 'P', and an empty code
            ' gives Adel 'G'. Numeric codes are mapped below; a numeric code not listed leaves
            ' both values empty.
            If Not IsNumeric(sAnredeCode) Then
                If sAnredeCode <> "" Then
                    sTitel2 = sAnredeCode
                    sAdel = "P"
                Else
                    sTitel2 = ""
                    sAdel = "G"
                End If
            Else
                Select Case sAnredeCode

                    Case "00"
                        sTitel2 = "Herr"
                        sAdel = "P"

                    Case "01"
                        sTitel2 = "Frau"
                        sAdel = "P"

                    Case "02"
                        sTitel2 = ""
                        sAdel = "P"

                    Case "10"
                        sTitel2 = ""
                        sAdel = "G" 'Info-Telefon

                    Case "11"
                        sTitel2 = ""
                        sAdel = "G" 'Mobil-Telefon

                    Case "12"
                        sTitel2 = ""
                        sAdel = "G" 'Fax

                End Select
            End If
        Catch ex As Exception
            WriteErrLog(ex, "SaveKlickTelTreffer 2", "KlickTel")
        End Try

        Try
            ' A salutation is looked up from the first name through getGeschlecht only when the
            ' code produced none. So for codes 02 and 10 to 12, a non-empty first name still fills
            ' Anrede.
            If sTitel2.Trim = "" AndAlso sVorname.Trim <> "" Then
                sTitel2 = getGeschlecht(sVorname)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "SaveKlickTelTreffer 3", "KlickTel")
        End Try


        Try
            ' Each row gets a new key from getZählerID for KlickTelTemp.
            Dim sNummer As String = CStr(getZählerID("KlickTelTemp", ""))

            ' Each entry joins type, column, value and a number with Chr(7), the same separator
            ' SQLManager.Add uses for MakeInsertString. Pipes are stripped from Branchen, Titel
            ' takes the TITLE field, and Anrede takes the derived salutation.
            Dim sSQL As String = MakeInsertString("KlickTelTemp", {
"L" & Chr(7) & "Nummer" & Chr(7) & sNummer,
"T" & Chr(7) & "Name" & Chr(7) & sNachname & Chr(7) & "121",
"T" & Chr(7) & "Vorname" & Chr(7) & sVorname & Chr(7) & "50",
"T" & Chr(7) & "Zusatz" & Chr(7) & sZusatz & Chr(7) & "121",
"T" & Chr(7) & "Vorwahl" & Chr(7) & sVorwahl & Chr(7) & "50",
"T" & Chr(7) & "Telefon" & Chr(7) & sTelefon & Chr(7) & "50",
"T" & Chr(7) & "Titel" & Chr(7) & sTitel & Chr(7) & "50",
"T" & Chr(7) & "NameVorsatz" & Chr(7) & sNameVorsatz & Chr(7) & "50",
"T" & Chr(7) & "NameZusatz" & Chr(7) & sNameZusatz & Chr(7) & "50",
"T" & Chr(7) & "Ortsteil" & Chr(7) & sOrtsteil & Chr(7) & "50",
"T" & Chr(7) & "Strasse" & Chr(7) & sStrasse & Chr(7) & "50",
"T" & Chr(7) & "Hausnummer" & Chr(7) & sHausnummer & Chr(7) & "50",
"T" & Chr(7) & "PLZ" & Chr(7) & sPLZ & Chr(7) & "10",
"T" & Chr(7) & "Ort" & Chr(7) & sOrt & Chr(7) & "71",
"T" & Chr(7) & "TelZusatz" & Chr(7) & sTelefonadditiv & Chr(7) & "50",
"T" & Chr(7) & "Branchen" & Chr(7) & sBranchen.Replace("|", "") & Chr(7) & "101",
"T" & Chr(7) & "Computername" & Chr(7) & sComputername & Chr(7) & "50",
"T" & Chr(7) & "Adel" & Chr(7) & sAdel & Chr(7) & "50",
"T" & Chr(7) & "Anrede" & Chr(7) & sTitel2 & Chr(7) & "50"})


            Dim result As String = SQLExecute(sSQL, "", False)
            If result.Trim <> "" Then WriteLog("Fehler", result & vbCrLf & "SaveKlickTelTreffer 4", "KlickTel", True)
        Catch ex As Exception
            WriteErrLog(ex, "SaveKlickTelTreffer 5", "KlickTel")
        End Try

    End Sub

    ''' <summary>
    ''' Refills the shared buffer with one stream read of up to BLOCK_SIZE bytes and rewinds bufPos.
    ''' At end of stream Read returns 0, which leaves bufLen at 0. On an exception both counters are
    ''' zeroed and 0 is returned, so readLine treats a failure like end of stream.
    ''' </summary>
    Public Shared Function readKTSData(ByRef networkStream As NetworkStream) As Integer
        Dim i As Integer ' returnValue
        Try
            i = networkStream.Read(buffer, 0, BLOCK_SIZE)
            If i >= 0 Then
                bufLen = i
            Else
                bufLen = 0
            End If
            bufPos = 0
        Catch ex As Exception
            bufLen = 0
            bufPos = 0
            WriteErrLog(ex, "readKTSData", "KlickTel")
        End Try
        Return i
    End Function

    ''' <summary>
    ''' Collects bytes one at a time, decoding each with code page 1252 and refilling the buffer
    ''' when bufPos reaches bufLen. It stops once the text ends with LF, then strips the CR LF or
    ''' the LF. If data runs out first, the partial text is returned with nothing stripped, or an
    ''' empty string if nothing arrived.
    ''' </summary>
    Public Shared Function readLine(ByRef networkStream As NetworkStream) As String
        Dim ret As String = ""
        Try
            Do
                If bufPos >= bufLen Then
                    readKTSData(networkStream)
                    If bufPos >= bufLen Then
                        Exit Try
                    End If
                End If
                ret &= System.Text.Encoding.GetEncoding(1252).GetString(buffer, bufPos, 1)
                bufPos += 1
            Loop While Not ret.EndsWith(vbLf)
            If ret.EndsWith(vbCrLf) Then
                ret = ret.Remove(ret.Length - 2, 2)
            Else
                ret = ret.Remove(ret.Length - 1, 1)
            End If
            Return ret
        Catch ex As Exception
            WriteErrLog(ex, "readLine", "KlickTel")
        End Try
        Return ret
    End Function

End Class
