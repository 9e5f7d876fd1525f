' Stores Exchange mails as correspondence records and keeps the bookkeeping the sync needs around
' them. SchreibeMailInKorrespondenz fills the shared altatecSET_Korrespondenz instance field by
' field and saves it, creating a gruppen row for a new mail folder on the way.
' OLEntryIDVorhandenJN checks and records entry IDs in IMPORT so each one is imported once.
' getExchangesConnectionOK_JN probes an Exchange connection and returns error text, while
' AlteTermineUebermitteln queues a user's upcoming appointments in s_exchange_sync_spooler. Option
' Compare Text makes the VB string comparisons here, such as the KZ Select Case, case-insensitive.
Option Compare Text

Imports MySql.Data.MySqlClient
Imports System.Net.Http
Imports Newtonsoft.Json
Imports brinoFen.altatecClass
Imports brinoFen.altatecExchangeSyncStart
Imports brinoFen.def
Imports System.Runtime.Serialization.Json
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover

Partial Public Class altatecExchangeSyncStart

    ''' <summary>
    ''' Prepares text for embedding between single quotes in the concatenated SQL below, where
    ''' Nothing becomes an empty string instead of reaching MySqlHelper.
    ''' </summary>
    Private Shared Function EscapeSqlWert(ByVal sWert As String) As String
        If sWert Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(sWert)
    End Function

    ''' <summary>
    ''' Copies one mail into the shared altatecSET_Korrespondenz instance and saves it. The result
    ''' is True when RunSaveKorrespondenz does not return "-1". sMailOrdner must not be Nothing
    ''' because Trim is called on it.
    ''' </summary>
    Public Shared Function SchreibeMailInKorrespondenz(ByVal sSubject As String, ByVal sBody As String, ByVal sTextBody As String, ByVal KorrId As String, ByVal ALTATECNummer As String, ByVal ASPNummer As String, ByVal sASPName As String, _
                                               ByVal sFrom As String, ByVal sTo As String, ByVal sCc As String, ByVal sBcc As String, ByVal sPfad As String, ByVal Status As String, _
                                               ByVal KZ As String, ByVal sUhrzeit As String, ByVal sAttachments As String, ByVal sAttachDir As String, ByVal sProjektnummer As String, _
                                               ByVal sImportance As Importance, _
                                               ByVal sIdUniqueId As String, ByVal sAnwender As String, ByVal sMessageID As String, ByVal iUngelesenJN As Boolean, ByVal sMailOrdner As String, _
                                                ByVal sSicherheits_Stufe As String) As Boolean
        ' Despite its name, bError is what the function returns, so True means the mail was not
        ' saved.
        Dim bError = False
        Try
            ' Instance is shared across calls, so any field not assigned here keeps the value from
            ' the previous mail.
            altatecSET_Korrespondenz.Instance.sNummer = KorrId
            altatecSET_Korrespondenz.Instance.sALTATECNummer = ALTATECNummer
            altatecSET_Korrespondenz.Instance.lAspNr = ASPNummer
            altatecSET_Korrespondenz.Instance.sASP = sASPName

            altatecSET_Korrespondenz.Instance.sBetreff = sSubject
            altatecSET_Korrespondenz.Instance.sBemerkungen = sTextBody
            altatecSET_Korrespondenz.Instance.seText = sTextBody
            altatecSET_Korrespondenz.Instance.seHTMLText = sBody

            altatecSET_Korrespondenz.Instance.sAttachmentFiles = sAttachments
            altatecSET_Korrespondenz.Instance.sAttachDir = sAttachDir

            ' For "EE" and "OE" the sender is also stored as return path and the fax field is
            ' cleared. Every other KZ stores the recipient in sWordPfad_TelefaxNummer, and
            ' seReturnPath keeps whatever the shared instance held before.
            Select Case KZ
                Case "EE", "OE"
                    altatecSET_Korrespondenz.Instance.seFrom = sFrom
                    altatecSET_Korrespondenz.Instance.seTo = sTo
                    altatecSET_Korrespondenz.Instance.seCc = sCc
                    altatecSET_Korrespondenz.Instance.sCc = sCc
                    altatecSET_Korrespondenz.Instance.seBcc = sBcc
                    altatecSET_Korrespondenz.Instance.seReturnPath = sFrom
                    altatecSET_Korrespondenz.Instance.sWordPfad_TelefaxNummer = ""
                Case Else
                    altatecSET_Korrespondenz.Instance.seFrom = sFrom
                    altatecSET_Korrespondenz.Instance.seTo = sTo
                    altatecSET_Korrespondenz.Instance.seCc = sCc
                    altatecSET_Korrespondenz.Instance.sCc = sCc
                    altatecSET_Korrespondenz.Instance.seBcc = sBcc
                    altatecSET_Korrespondenz.Instance.sWordPfad_TelefaxNummer = sTo
            End Select

            altatecSET_Korrespondenz.Instance.sAnwender_Telefax = ""
            altatecSET_Korrespondenz.Instance.sAnwender_Zeichen = "-1"
            altatecSET_Korrespondenz.Instance.sSpamPrio = "0"
            altatecSET_Korrespondenz.Instance.iUe49 = 0
            altatecSET_Korrespondenz.Instance.iUe50 = 0
            altatecSET_Korrespondenz.Instance.sProjektnummer = sProjektnummer
            If sImportance = Importance.Low Then
                altatecSET_Korrespondenz.Instance.sImportance = "Low"
            End If
            If sImportance = Importance.High Then
                altatecSET_Korrespondenz.Instance.sImportance = "High"
            End If
            If sImportance = Importance.Normal Then
                altatecSET_Korrespondenz.Instance.sImportance = "Normal"
            End If

            ' A blank folder leaves the path unchanged. Otherwise the folder is appended, so sPfad
            ' "Inbox" and folder " Projects " give "Inbox\Projects".
            If sMailOrdner.Trim = "" Then
                altatecSET_Korrespondenz.Instance.sePfad = sPfad
            Else
                altatecSET_Korrespondenz.Instance.sePfad = sPfad & "\" & sMailOrdner.Trim
                ' In a MySQL literal "\\" is one backslash, so Gruppenname is matched as
                ' sPfad\sMailOrdner. A missing row is created with Gruppennummer 99, Gruppe
                ' 'Emailordner' and its number taken from getZaehlerID_GRP() on the server.
                If Not DatensaetzeExistsJN("Select Nummer FROM gruppen WHERE GruppennameE='" & EscapeSqlWert(sAnwender) & "' AND Gruppenname='" & EscapeSqlWert(sPfad) & "\\" & EscapeSqlWert(sMailOrdner) & "';") Then
                    SQLExecute("INSERT INTO gruppen (Nummer, Gruppennummer, Gruppenname, Gruppe, GruppennameE, Gruppennummer2, Gruppennummer3, Gruppennummer4, Datum) VALUES (getZaehlerID_GRP(), 99, '" & EscapeSqlWert(sPfad) & "\\" & EscapeSqlWert(sMailOrdner) & "', 'Emailordner', '" & EscapeSqlWert(sAnwender) & "', -1, -1, -1, " & getSQLDatumMitUhrzeit("") & ");", "", False)
                End If
            End If

            altatecSET_Korrespondenz.Instance.sKZ = KZ
            altatecSET_Korrespondenz.Instance.sStatus = Status
            altatecSET_Korrespondenz.Instance.sAnwender = sAnwender
            ' CDate throws on text it cannot parse as a date, which lands in the Catch and makes
            ' the call return True.
            altatecSET_Korrespondenz.Instance.sUhrzeit = CDate(sUhrzeit)
            ' A numeric argument wins. Otherwise the registry value StandardBStufe is used, and if
            ' that is not numeric either, the level falls back to 2.
            If IsNumeric(sSicherheits_Stufe) Then
                altatecSET_Korrespondenz.Instance.iSicherheitsstufe = sSicherheits_Stufe
            Else
                'die Stufe aus der Registry verwenden!
                If IsNumeric(getREG("StandardBStufe", "2")) Then
                    altatecSET_Korrespondenz.Instance.iSicherheitsstufe = getREG("StandardBStufe", "2")
                Else
                    altatecSET_Korrespondenz.Instance.iSicherheitsstufe = 2
                End If
            End If
            altatecSET_Korrespondenz.Instance.sComputername = Computer
            altatecSET_Korrespondenz.Instance.sDruckArt = "E"
            altatecSET_Korrespondenz.Instance.sMSGID = sIdUniqueId
            altatecSET_Korrespondenz.Instance.sMessageID = sMessageID
            altatecSET_Korrespondenz.Instance.bHTML_JN = True
            altatecSET_Korrespondenz.Instance.iUngelesenJN = iUngelesenJN
            ' RunSaveKorrespondenz signals success with the string "-1". Any other value is
            ' treated as a failed save.
            If altatecSET_Korrespondenz.Instance.RunSaveKorrespondenz() = "-1" Then
                'alles ok:
            Else
                bError = True
            End If

        Catch ex As Exception
            bError = True
            ' Exceptions are logged with the user and function name and are not rethrown, so
            ' callers see only the Boolean.
            altatecClass.altatecWriteLine("SchreibeMailInKorrespondenz | " & getErr(ex), "drot", 15000, True, 0, "", sAnwender, "SchreibeMailInKorrespondenz", False, True, False, "", "", 0L)
        End Try
        Return bError
    End Function

    ''' <summary>
    ''' Returns True if the entry ID is already in IMPORT. When it is not and lALTATECNummer is
    ''' non-zero, it is recorded at once, so a repeated call returns True.
    ''' </summary>
    Public Shared Function OLEntryIDVorhandenJN(ByVal sEntryID As String, ByVal lALTATECNummer As Long, Optional ByVal sAnwender As String = "") As Boolean
        ' Nothing assigned to a Boolean result is False, which is the value returned if no branch
        ' below changes it.
        OLEntryIDVorhandenJN = Nothing
        Dim connMySQL As New MySqlConnection
        Dim mySQL As String = ""
        ' IDs are cut to 255 characters before both the lookup and the insert, so IDs sharing
        ' their first 255 characters count as the same entry.
        sEntryID = Left(sEntryID, 255)
        ' The optional user defaults to "", which is replaced by the current Username before it is
        ' written to IMPORT.
        If sAnwender.Trim = "" Then sAnwender = Username
        Try
            ' BINARY makes MySQL compare Eintrag case-sensitively, independent of Option Compare
            ' Text, which affects only VB comparisons.
            mySQL = "Select Nummer from IMPORT where Eintrag = binary '" & EscapeSqlWert(sEntryID) & "';"
            connMySQL.ConnectionString = DB_ConnString
            connMySQL.Open()

            If DatensatzExists(mySQL, connMySQL, Nothing) Then
                OLEntryIDVorhandenJN = True
            Else
                OLEntryIDVorhandenJN = False
            End If

            ' The connection is closed only on this path. The insert below opens its own through
            ' SQLExecute.
            connMySQL.Close()
            connMySQL.Dispose()
        Catch ex As Exception
            ' If the lookup throws, the result is True, so the entry is neither recorded nor
            ' imported on this run.
            OLEntryIDVorhandenJN = True
        End Try

        ' Entries with lALTATECNummer 0 are only checked, never recorded. Failures of the insert
        ' are swallowed, and the result stays False so the caller still imports the entry.
        If OLEntryIDVorhandenJN = False And lALTATECNummer <> 0 Then
            Try
                SQLExecute("INSERT INTO `import` (`Nummer`, `Eintrag`, `ALTATECNummer`, `Anwender`, `WAS`) VALUES (" & getZählerID("IMPORT", "") & ", " & _
                                                       "'" & EscapeSqlWert(sEntryID) & "', " & _
                                                       "'" & lALTATECNummer & "', " & _
                                                       "'" & EscapeSqlWert(sAnwender) & "', " & _
                                                       "'E');", "", False)
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns "" when the connection works, otherwise the error text. iExchangeVersion is passed
    ''' to the ExchangeService constructor as the Exchange version.
    ''' </summary>
    Public Shared Function getExchangesConnectionOK_JN(ByVal iExchangeVersion As Integer, ByVal sEmailadresse As String, ByVal sPWD As String, ByVal sDomain As String, ByVal sURL As String, _
                                                       ByVal bDefaultCredentials As Boolean, ByVal bTrace As Boolean) As String
        Dim service As New ExchangeService(iExchangeVersion)
        Try
            ' If building the credentials fails, the error text is returned at once and no server
            ' is contacted.
            service.Credentials = New WebCredentials(sEmailadresse, sPWD, sDomain)

        Catch ex As Exception
            getExchangesConnectionOK_JN = getErr(ex)
            Exit Function
        End Try

        ' These settings are applied before the probe below, so the probe runs with them.
        If bDefaultCredentials Then
            service.UseDefaultCredentials = True
        End If

        If bTrace Then
            service.TraceEnabled = True
            service.TraceFlags = TraceFlags.All
        End If

        Try
            ' Without a URL the endpoint is found by Autodiscover for the mail address, with
            ' RedirectionUrlValidationCallback deciding which redirects are followed. Otherwise
            ' the given URL is used directly.
            If sURL = "" Then
                service.AutodiscoverUrl(sEmailadresse, New AutodiscoverRedirectionUrlValidationCallback(AddressOf RedirectionUrlValidationCallback))
            Else
                service.Url = New Uri(sURL)
            End If

            ' The folder search is only a probe: its result is discarded, and only whether it
            ' throws decides the outcome.
            service.FindFolders(WellKnownFolderName.Root, New SearchFilter.IsGreaterThan(FolderSchema.TotalCount, 0), New FolderView(10))
        Catch ex As Exception
            getExchangesConnectionOK_JN = getErr(ex)
            Exit Function
        End Try

        getExchangesConnectionOK_JN = ""
    End Function

    ''' <summary>
    ''' Loads the configuration for sDBNummer, then adds a spooler entry with action 'I' for each of
    ''' the user's appointments starting after today's midnight that has none yet.
    ''' </summary>
    Public Shared Sub AlteTermineUebermitteln(bConsoleJN As Boolean, sDBNummer As String, sParameter As String)
        ' The console flag is set globally before anything is logged.
        gConsoleJN = bConsoleJN

        If Not StartLoadKonfig(sDBNummer) Then
            Console.WriteLine("StartLoadKonfig (AlteTermine) = False   :-(")
            altatecWriteLine("StartLoadKonfig (AlteTermine) = False   :-(", "", 0, True, 0, "", "", "altatecExchangeSync", True, True, False, "", "", 0L)
            Exit Sub
        End If

        ' AT_Administrator, nicht NICHT negiert, //Administrator|AT|Text|Radio-Button|0|Alte Termine übertragen|True//
        ' /AT_c_skala_anwender, nicht negiert, //c_skala_anwender|SQL|Text|anwender-skalaX|S||False//
        ' /AT_c_username, Username eingesetzt, //c_username|NB|Text|Text|optional|||HintergrundFarbe=grau;Aktiv=False//
        Dim sAnwender = sParameter.Substring(2).Replace("_", " ")

        altatecWriteLine("altatecExchangeSync 'AlteTermine' wurde gestartet!", "", 0, True, 0, "", "", "altatecExchangeSync", False, True, False, "", "", 0L)

        Try
            Dim rs = New ADODB.Recordset
            Dim rs2 = New ADODB.Recordset
            Dim conn = New ADODB.Connection
            Dim conn2 = New ADODB.Connection
            conn.Open(mySQL_ConnString)
            Dim sql = "SELECT Nummer, Betreff FROM terminplaner WHERE "
            sql &= "Anwender = '" & EscapeSqlWert(sAnwender) & "' AND "
            ' The comparison is strictly greater than midnight, so an appointment starting exactly
            ' at 00:00 today is not selected.
            sql &= "DatumUhrzeitVon > '" & Now.Year & "-" & Now.Month & "-" & Now.Day & " 00:00:00';"
            ' A client-side cursor is used so RecordCount returns the real row count for the log
            ' line below.
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            altatecWriteLine(" Anzahl Termine, '" & rs.RecordCount & "'", "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L)
            While Not rs.EOF
                ' A second connection is opened and closed for each appointment, so the spooler
                ' lookup does not use conn while rs is still being read.
                conn2.Open(mySQL_ConnString)
                sql = "SELECT Nummer FROM s_exchange_sync_spooler WHERE TerminID=" & rs.Fields("Nummer").Value & ";"
                rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                rs2.Open(sql, conn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                ' Only appointments with no spooler row get one, so a repeated run adds no
                ' duplicates.
                If rs2.RecordCount = 0 Then
                    altatecWriteLine(" Termin, Betreff: '" & rs.Fields("Betreff").Value & "'", "grau", 0, False, 0, "", sAnwender, "altatecExchangeSync", False, True, False, "", "", 0L)
                    SQLExecute("INSERT INTO s_exchange_sync_spooler (`TerminID`, `Aktion`, `Anwender`) VALUES (" & rs.Fields("Nummer").Value & ", 'I', '" & EscapeSqlWert(sAnwender) & "');", "", False)
                End If
                rs2.Close()
                conn2.Close()

                ' DoEvents lets a hosting window process its messages during long loops.
                System.Windows.Forms.Application.DoEvents()
                rs.MoveNext()
            End While

            rs.Close()
            conn.Close()
        Catch ex As Exception
            ' Any failure in the loop stops the remaining appointments. Rows already inserted stay
            ' in the spooler.
            altatecWriteLine("AlteTermineUebermitteln(3) | " & getErr(ex), "drot", 15000, True, 0, "", "", "altatecExchangeSync", False, True, False, "", "", 0L)
        End Try

        altatecWriteLine("altatecExchangeSync 'AlteTermine' wird beendet!", "", 5000, False, 0, "", "", "altatecExchangeSync", False, True, False, "", "", 0L)
    End Sub


End Class
