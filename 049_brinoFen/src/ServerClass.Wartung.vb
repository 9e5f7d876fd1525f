' Nightly maintenance jobs for the server, all working on the MySQL database through ADODB
' recordsets or single SQL statements. One job re-links stored e-mails to addresses and contacts.
' Two remove or reset rows that point at records which no longer exist. One runs every *.SQL file
' from a folder. One writes each open web-shop order's payment status back into the order. Each
' job opens its own connection, logs a start and end line, and on failure logs the error and hands
' its recordset and connection to CloseQuietly. Option Compare Text makes the plain = and <>
' string comparisons and the Select Case tests below case-insensitive.
Option Compare Text

Imports System.IO
Imports Telerik.Windows.Controls
Imports Microsoft.Exchange.WebServices.Data
Imports MySql.Data.MySqlClient

Partial Public Class ServerClass

    ''' <summary>
    ''' Re-links e-mails of kind sKZ that still hold 999999999 in ALTATECNummer and have no language
    ''' set. It takes the matching address, contact number and contact name from the e-mail address
    ''' and writes them back into the same recordset row.
    ''' </summary>
    Public Shared Sub EmailsNochmalsZuordnen(ByVal sKZ As String)
        Dim rsKorr As New ADODB.Recordset
        Dim cnKorr As New ADODB.Connection
        Try

            ' Counts only rows whose ALTATECNummer changed, which is the figure shown in the
            ' closing log line.
            Dim lCount As Long = 0
            altatecClass.altatecWriteLine("Start EmailsNochmalsZuordnen (" & sKZ & ")...", "cyan", 200, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

            Dim sSQL As String

            cnKorr.Open(altatecClass.mySQL_ConnString)
            rsKorr.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' Backslashes and quotes in sKZ are escaped before it goes into the literal. Limit
            ' 5000 caps one run. Every processed row gets Sprache set below, so it drops out of
            ' this selection, and repeated runs work through a larger backlog 5000 rows at a time.
            sSQL = "SELECT Nummer, ALTATECNummer, ASP, ASPNr, Sprache, eFrom, eTo FROM korrespondenz WHERE ALTATECNummer=999999999 AND KZ='" & Replace(Replace(sKZ, "\", "\\"), "'", "''") & "' AND Sprache Is Null Limit 5000;"
            rsKorr.Open(sSQL, cnKorr, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The recordset uses a client cursor and optimistic locking, so field assignments
            ' followed by Update write back to korrespondenz without separate SQL.
            Do Until rsKorr.EOF
                Dim bWas As Boolean = False

                Dim lASPNummer As Long = 0
                ' These defaults remain when the address field is empty. Then ALTATECNummer stays
                ' 999999999, ASPNr is compared with 0 and the name is empty, so ASP falls back to
                ' the generic salutation.
                Dim lALTATECNummer As Long = 999999999
                Dim sASPName As String = ""

                ' For kind "EE" the sender (eFrom) is looked up; for every other kind the
                ' recipient (eTo) is used. The lookup returns the address number, and the code
                ' reads the contact number and name back from lASPNummer and sASPName afterwards.
                If sKZ = "EE" Then
                    If altatecClass.DBNullConverterString(rsKorr.Fields("eFrom").Value).Trim <> "" Then
                        lALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(rsKorr.Fields("eFrom").Value, lASPNummer, sASPName, "E", True)
                    End If
                Else
                    If altatecClass.DBNullConverterString(rsKorr.Fields("eTo").Value).Trim <> "" Then
                        lALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(rsKorr.Fields("eTo").Value, lASPNummer, sASPName, "E", True)
                    End If
                End If

                ' Appending "" before conversion lets a null field go through the string-to-long
                ' converter. A row that stays at 999999999 neither counts nor is written here.
                If lALTATECNummer <> altatecClass.DBNullConverterLong(rsKorr.Fields("ALTATECNummer").Value & "") Then
                    lCount += 1
                    rsKorr.Fields("ALTATECNummer").Value = lALTATECNummer
                    bWas = True
                End If
                If lASPNummer <> altatecClass.DBNullConverterLong(rsKorr.Fields("ASPNr").Value & "") Then
                    rsKorr.Fields("ASPNr").Value = lASPNummer
                    bWas = True
                End If

                ' With no contact name found, ASP gets the generic salutation "Damen und Herren".
                ' Otherwise the found name replaces ASP when it differs from the trimmed stored
                ' value.
                If sASPName.Trim = "" Then
                    If altatecClass.DBNullConverterString(rsKorr.Fields("ASP").Value) <> "Damen und Herren" Then
                        rsKorr.Fields("ASP").Value = "Damen und Herren"
                        bWas = True
                    End If
                Else
                    If sASPName <> Trim(altatecClass.DBNullConverterString(rsKorr.Fields("ASP").Value & "")) Then
                        rsKorr.Fields("ASP").Value = sASPName
                        bWas = True
                    End If
                End If

                ' Sprache is null for every selected row, so this branch always fires and
                ' guarantees bWas is True, so each processed row is updated.
                If "Deutsch" <> Trim(altatecClass.DBNullConverterString(rsKorr.Fields("Sprache").Value & "")) Then
                    rsKorr.Fields("Sprache").Value = "Deutsch"
                    bWas = True
                End If
                ' Update is called only when at least one field differed, which avoids needless
                ' writes.
                If bWas = True Then
                    rsKorr.Update()
                End If

                rsKorr.MoveNext()
            Loop

            rsKorr.Close()
            cnKorr.Close()
            altatecClass.altatecWriteLine("Fertig! (" & sKZ & ") " & lCount & " Zuordnungen gefunden!", "cyan", 6000, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "EmailsNochmalsZuordnen (" & sKZ & ")", "")
            ' Reached on any failure, including one midway through the loop. Rows already updated
            ' stay updated, and the remainder is picked up by the next run through the same
            ' selection.
            CloseQuietly(rsKorr, cnKorr)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes rows in grafiken whose owner no longer exists. sWAS selects both the Modul value to
    ''' scan and which table and key column are checked: ansprechpartner/Zähler,
    ''' Adressen/ALTATECNummer, artikel/Nummer or s_user/Nummer.
    ''' </summary>
    Public Shared Sub VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL(sWAS As String)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try
            altatecClass.altatecWriteLine("Start VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL (" & sWAS & ") ...", "cyan", 200, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
            Dim lCount As Long = 0
            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The recordset is read-only; deletions are sent as separate statements by ID while
            ' the client-side cursor keeps iterating its own copy of the selected rows.
            sSQL = "SELECT ID, Modul, ModulNummer FROM grafiken WHERE Modul='" & Replace(Replace(sWAS, "\", "\\"), "'", "''") & "';"
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            Do Until rs.EOF
                ' An sWAS value not listed here matches no case, so the rows are scanned but
                ' nothing is deleted and the count stays 0. A null ModulNummer makes CLng throw,
                ' which ends the whole run in the catch block.
                Select Case sWAS
                    Case "Ansprechpartner"
                        'Prüfen, ob die ID im Feld ModulNummer noch als Ansprechpartner vorhanden ist
                        'Wenn NICHT, dann DEL
                        If Not altatecClass.DatensaetzeVorhandenJN(CLng(rs.Fields("ModulNummer").Value), "ansprechpartner", "Zähler", "Zähler", "") Then
                            ' Deletes by primary key ID, so only this one graphic row is removed.
                            altatecClass.SQLExecute("DELETE From grafiken Where ID=" & rs.Fields("ID").Value & ";", "", False)
                            lCount += 1
                        End If
                    Case "Adressen"
                        'Prüfen, ob die ID im Feld ModulNummer noch als Adressen vorhanden ist
                        'Wenn NICHT, dann DEL
                        If Not altatecClass.DatensaetzeVorhandenJN(CLng(rs.Fields("ModulNummer").Value), "Adressen", "ALTATECNummer", "ALTATECNummer", "") Then
                            altatecClass.SQLExecute("DELETE From grafiken Where ID=" & rs.Fields("ID").Value & ";", "", False)
                            lCount += 1
                        End If
                    Case "Artikel"
                        'Prüfen, ob die ID im Feld ModulNummer noch als Artikel vorhanden ist
                        'Wenn NICHT, dann DEL
                        If Not altatecClass.DatensaetzeVorhandenJN(CLng(rs.Fields("ModulNummer").Value), "artikel", "Nummer", "Nummer", "") Then
                            altatecClass.SQLExecute("DELETE From grafiken Where ID=" & rs.Fields("ID").Value & ";", "", False)
                            lCount += 1
                        End If
                    Case "s_user"
                        'Prüfen, ob die ID im Feld ModulNummer noch als Benutzer vorhanden ist
                        'Wenn NICHT, dann DEL
                        If Not altatecClass.DatensaetzeVorhandenJN(CLng(rs.Fields("ModulNummer").Value), "s_user", "Nummer", "Nummer", "") Then
                            altatecClass.SQLExecute("DELETE From grafiken Where ID=" & rs.Fields("ID").Value & ";", "", False)
                            lCount += 1
                        End If
                End Select
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

            altatecClass.altatecWriteLine("Fertig (" & sWAS & ")! " & lCount & " verwaiste Datensätze gelöscht!", "cyan", 6000, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "VerwaisteFirmenlogosUndAnsprechpartnerBilderDEL (" & sWAS & ")", "")
            CloseQuietly(rs, cn)
        End Try
    End Sub

    ''' <summary>
    ''' Repairs emailzuordnung rows. "ASPNummer" resets rows with no valid contact to the generic
    ''' salutation and contact number 0. The existing comment covers "ALTATECNummer". Every row of
    ''' the table is read regardless of the mode.
    ''' </summary>
    Public Shared Sub VerwaisteEmailzuordnungenDEL(sWas As String)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Try

            altatecClass.altatecWriteLine("Start VerwaisteEmailzuordnungenDEL (" & sWas & ") ...", "cyan", 200, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
            Dim lCount As Long = 0
            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            sSQL = "SELECT Nummer, ALTATECNummer, ASP, ASPNummer FROM emailzuordnung;"
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            Do Until rs.EOF
                Select Case sWas
                    Case "ASPNummer"
                        ' A zero or null contact number counts as missing. The row is rewritten
                        ' only when ASP is not already the generic salutation, so already repaired
                        ' rows are skipped and not counted again.
                        If altatecClass.DBNullConverterLong(rs.Fields("ASPNummer").Value) = 0 Then
                            If altatecClass.DBNullConverterString(rs.Fields("ASP").Value).Trim <> "Damen und Herren" Then
                                'Mist, beide kaputt
                                altatecClass.SQLExecute("UPDATE emailzuordnung SET ASP='Damen und Herren', ASPNummer=0 WHERE Nummer=" & rs.Fields("Nummer").Value & ";", "", False)
                                lCount += 1
                            End If

                        Else
                            ' A non-zero contact number is checked against ansprechpartner.Zähler;
                            ' only if that contact is gone is the same reset applied.
                            If Not altatecClass.DatensaetzeVorhandenJN(CLng(rs.Fields("ASPNummer").Value), "ansprechpartner", "Zähler", "Zähler", "") Then
                                If altatecClass.DBNullConverterString(rs.Fields("ASP").Value).Trim <> "Damen und Herren" Then
                                    'Mist, beide kaputt
                                    altatecClass.SQLExecute("UPDATE emailzuordnung SET ASP='Damen und Herren', ASPNummer=0 WHERE Nummer=" & rs.Fields("Nummer").Value & ";", "", False)
                                    lCount += 1
                                End If
                            End If
                        End If

                    ' "ALTATECNummer" deletes the assignment row itself.
                    Case "ALTATECNummer"
                        'Emailzuordnungen, deren ALTATECNummer nicht mehr in der adressen vorhanden ist, löschen:
                        If Not altatecClass.DatensaetzeVorhandenJN(altatecClass.DBNullConverterLong(rs.Fields("ALTATECNummer").Value), "Adressen", "ALTATECNummer", "ALTATECNummer", "") Then
                            ' A null ALTATECNummer converts to 0 before the lookup, so such rows
                            ' are deleted when no address has number 0.
                            altatecClass.SQLExecute("DELETE From emailzuordnung Where Nummer=" & rs.Fields("Nummer").Value & ";", "", False)
                            lCount += 1
                        End If
                End Select
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

            altatecClass.altatecWriteLine("Fertig (" & sWas & ")! " & lCount & " verwaiste Datensätze gelöscht!", "cyan", 4000, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "VerwaisteEmailzuordnungenDEL (" & sWas & ")", "")
            CloseQuietly(rs, cn)
        End Try
    End Sub


    ''' <summary>
    ''' Runs every *.SQL file in the SQL-Sheduler folder below gWAVPfad, one file per SQL_Sheduler2
    ''' call. The folder and its ReadMe are created on first use. Files are not deleted afterwards,
    ''' so each one runs again on every call.
    ''' </summary>
    Public Shared Sub SQL_Sheduler()
        Try
            altatecClass.altatecWriteLine("Start SQL_Sheduler!", "cyan", 0, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

            Dim sPfad As String = ""
            Dim sReadMe As String = ""
            sReadMe = "Wichtige Hinweise!!!" & vbCrLf
            sReadMe += "=======================================" & vbCrLf & vbCrLf
            sReadMe += "Alle '*.SQL'-Dateien in diesem Verzeichnis werden jeden Tag um 06:45 Uhr ausgeführt!" & vbCrLf
            sReadMe += "Hierbei werden Daten in der altatec-Datenbank verändert oder gelöscht!" & vbCrLf
            sReadMe += "Aus diesem Grund sollte NUR geschultes Personal, Änderungen in diesem Verzeichns durchführen!" & vbCrLf
            sReadMe += "Sie können den Lauf auch manuell mit '...\WAV\altatecServer.net.exe SQL-Sheduler' starten." & vbCrLf
            sReadMe += "Möglich SQL Variablen: ##<JahreXXX##, ##<MonateXXX## und ##<TageXXX##"


            ' The folder paths are built by plain concatenation, so gWAVPfad must already end with
            ' a path separator.
            sPfad = altatecClass.gWAVPfad

            ' Errors while creating the folder or ReadMe are ignored here. If the folder is still
            ' missing, the DirectoryInfo enumeration below fails and the outer catch logs it.
            Try
                If Not altatecClass.DirExists(sPfad & "SQL-Sheduler", False) Then
                    MkDir(sPfad & "SQL-Sheduler")
                    File.WriteAllText(sPfad & "SQL-Sheduler/ReadMe.txt", sReadMe)
                End If
            Catch ex As Exception

            End Try

            Dim dfSourceDirectory As New DirectoryInfo(sPfad & "SQL-Sheduler")

            ' Each file is run in the order GetFiles returns them, which the framework does not
            ' guarantee to be sorted. One failing file is logged inside SQL_Sheduler2 and does not
            ' stop the others.
            For Each Datei As FileInfo In dfSourceDirectory.GetFiles("*.SQL")
                SQL_Sheduler2(sPfad & "SQL-Sheduler\" & Datei.Name)
            Next

            altatecClass.altatecWriteLine("SQL_Sheduler Fertig!", "cyan", 2000, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecClass.altatecWriteLine("SQL_Sheduler | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one script, replaces at most one kind of relative-date placeholder per unit with a
    ''' concrete date, and runs the whole text through SQLExecute. An empty return counts as
    ''' success.
    ''' </summary>
    Public Shared Sub SQL_Sheduler2(sDatei As String)
        Try
            altatecClass.altatecWriteLine(" Bearbeite Datei: '" & sDatei & "'", "grau", 0, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)

            Dim sSQL As String = File.ReadAllText(sDatei)
            Dim sTage As String = ""

            ' The three characters after the marker are taken as the count. With "##<Jahre002##"
            ' the marker is found at p, Right keeps the text from p+8 onward, and Left yields
            ' "002". That becomes "2 years before now", and every "##<Jahre002##" is replaced.
            ' "##<Jahre2##" yields "2##", which is not numeric, so it stays unchanged. Only the
            ' first occurrence decides the count.
            If InStr(sSQL, "##<Jahre", CompareMethod.Text) <> 0 Then

                sTage = Left(Right(sSQL, Len(sSQL) - InStr(sSQL, "##<Jahre", CompareMethod.Text) - 7), 3)
                If IsNumeric(sTage) Then
                    sSQL = sSQL.Replace("##<Jahre" & sTage & "##", altatecClass.getSQLDatum(CStr(Date.Now.AddYears(-CInt(sTage)))))
                End If
            End If

            ' Same scheme for months; the marker is 9 characters long, hence the offset 8.
            If InStr(sSQL, "##<Monate", CompareMethod.Text) <> 0 Then

                sTage = Left(Right(sSQL, Len(sSQL) - InStr(sSQL, "##<Monate", CompareMethod.Text) - 8), 3)
                If IsNumeric(sTage) Then
                    sSQL = sSQL.Replace("##<Monate" & sTage & "##", altatecClass.getSQLDatum(CStr(Date.Now.AddMonths(-CInt(sTage)))))
                End If
            End If

            ' Same scheme for days; the 7-character marker gives the offset 6.
            If InStr(sSQL, "##<Tage", CompareMethod.Text) <> 0 Then

                sTage = Left(Right(sSQL, Len(sSQL) - InStr(sSQL, "##<Tage", CompareMethod.Text) - 6), 3)
                If IsNumeric(sTage) Then
                    sSQL = sSQL.Replace("##<Tage" & sTage & "##", altatecClass.getSQLDatum(CStr(Date.Now.AddDays(-CInt(sTage)))))
                End If
            End If

            ' The third argument True makes the shown code treat the return value as an error
            ' text; a non-empty result is logged together with the script.
            Dim sReturn As String = altatecClass.SQLExecute(sSQL, "", True)
            If sReturn <> "" Then
                altatecClass.altatecWriteLine("SQL_Sheduler2 | Fehler in SQLExecute: " & sReturn & vbCrLf & "'" & sSQL & "'", "drot", 5000, True, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
            Else
                altatecClass.altatecWriteLine("  Script '" & sSQL & "' wurde ohne Fehler ausgeführt.", "gelb", 0, False, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
                'KEIN File.Delete(sDatei), nur einmal bei Installation durchführen!
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("SQL_Sheduler2 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "SQL_Sheduler", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Updates open web-shop orders with their current payment status, queried by the customer
    ''' order number.
    ''' </summary>
    Public Shared Sub CrefoPayAuftragsstatusAbfragen()
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Try
            Dim sSQL As String = ""
            Dim sStatusText As String = ""
            Dim sStatus As String = ""
            Dim sInfo As String = ""
            Dim bWas As Boolean = False
            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' Only client 0 orders whose WEBBestellNr starts with "WEB-Shop" and that are not yet
            ' closed, delivered or paid are selected.
            sSQL = "SELECT Nummer, Auftragsnummer, Angebot1, Angebot2, A1Rechnung2, Kundenbestellnummer FROM auftrag0 WHERE "
            sSQL += "WEBBestellNr like 'WEB-Shop%' AND "
            sSQL += "Mandant=0 And "
            sSQL += "Abgeschlossen=0 And "
            sSQL += "Geliefert=0 And "
            sSQL += "Bezahlt=0;"
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                sStatus = ""
                sStatusText = ""
                ' The call returns the status, and the code then reads sStatusText and sInfo,
                ' which it stores as well. This call sits outside the inner Try, so an exception
                ' here ends the loop and lands in the outer catch.
                sStatus = CrefoPay.GetTransactionStatus(altatecClass.DBNullConverterString(rs.Fields("Kundenbestellnummer").Value), sStatusText, sInfo)
                ' The inner Try lets one order whose write fails be logged while the loop goes on
                ' to the next order.
                Try
                    bWas = False
                    ' Because of Option Compare Text, a status that differs only in letter case is
                    ' treated as unchanged and not written.
                    If altatecClass.DBNullConverterString(rs.Fields("Angebot1").Value) <> sStatus Then
                        rs.Fields("Angebot1").Value = sStatus
                        bWas = True
                    End If
                    If altatecClass.DBNullConverterString(rs.Fields("Angebot2").Value) <> sStatusText Then
                        rs.Fields("Angebot2").Value = sStatusText
                        bWas = True
                    End If
                    If altatecClass.DBNullConverterString(rs.Fields("A1Rechnung2").Value) <> sInfo Then
                        rs.Fields("A1Rechnung2").Value = sInfo
                        bWas = True
                    End If
                    If bWas Then
                        rs.Update()
                    End If
                Catch ex As Exception
                    altatecClass.altatecWriteLine("CrefoPayAuftragsstatusAbfragen 1 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "CrefoPay", False, True, False, "", "", 0)
                End Try
                ' MoveNext is outside the inner Try, so the loop advances even after a failed
                ' update.
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.altatecWriteLine("CrefoPayAuftragsstatusAbfragen 2 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "CrefoPay", False, True, False, "", "", 0)
            CloseQuietly(rs, cn)
        End Try
    End Sub

End Class
