' Moves consent (DSGVO) records from a separate server database into the local database and
' applies each one to the matching contact person. DSGVOImport reads up to 1000 server rows for
' this company's ID and passes each row to DSGVOImport2. DSGVOImport2 inserts a local dsgvo row,
' optionally messages the responsible user, and then either anonymises the contact through
' DSGVOImport3ASP_DatenLoeschen or stores the data through DSGVOImport3ASP_DatenSpeichern. A False
' result travels back up this chain and lets DSGVOImport delete the server row, while True keeps
' the row for the next run. Option Compare Text makes every string comparison here ignore case, so
' a setting value of "True" also passes the "true" checks.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Windows
Imports Telerik.Windows.Controls
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class ServerClass

    ''' <summary>
    ''' Runs the whole batch only when the setting DSGVO_ASP_Import_JN compares equal to "true".
    ''' </summary>
    Public Shared Sub DSGVOImport()
        ' DSGVO DATEN NACH ASP DATEN ÜBERTRAGEN
        ' ------------------------------------------
        ' Wenn es noch nicht beim ASP angekommen ist, dann einlesen...

        ' Daten schreiben!
        If getSVariable("DSGVO_ASP_Import_JN", "DSGVO Einstellungen", "true", e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
            ' The recordset and connection are declared outside Try so that the Catch block can
            ' still hand them to CloseQuietly after a failure at any step.
            Dim RS0 As New ADODB.Recordset
            Dim Conn0 As New ADODB.Connection
            Try
                Dim DBVariable As String
                Dim Cmd0 As New ADODB.Command
                Dim sFirmen_ID As String

                DBVariable = ""

                ' 1) Die Eindeutige FirmenID aus dem ALTATEC auslesen... Wenn die da ist weitermachen...
                sFirmen_ID = getSVariable("firmen_id", "Eindeutige FirmenID. Bitte nicht verändern!", "", e_altatec_return_type.rt_string, False, False, "", False)
                ' A blank company ID skips the server query entirely, but the finished message
                ' below is still written.
                If sFirmen_ID.Trim <> "" Then
                    ' The server is reached through an ODBC driver with its own connection string.
                    ' This is separate from mySQL_ConnString, which the other two methods use for
                    ' local writes.
                    Conn0.Open("DRIVER={MySql ODBC 5.1 Driver};server=203.0.113.10;user id=dsgvo; password=YOUR_PASSWORD; database=dsgvo; port=3306; pooling=false; default command timeout=1000;")

                    ' A client-side cursor fetches the rows into the recordset. That makes
                    ' RecordCount below a real count instead of -1, and the loop reads its own
                    ' copy while single rows are deleted on the server through a separate call.
                    RS0.CursorLocation = ADODB.CursorLocationEnum.adUseClient


                    ' The column `E-Mail` is aliased to Email so it can be read by a name without
                    ' a hyphen. DSGVOImport2 reads its fields by the names selected here.
                    DBVariable = "SELECT Nummer, ASPNummer, ALTATECNummer, FirmenID, TStamp, ErlaubnisJN, AnfrageArt, Vorname, Nachname, "
                    DBVariable = DBVariable & "Anrede, `E-Mail` As Email, Telefon, Mobiltelefon, altatecAnwender, FB_Quelle, FB_Ziel FROM dsgvo WHERE "
                    ' Rows are handled in ascending Nummer order, and LIMIT 1000 caps a single
                    ' run. Rows beyond the limit, and rows kept after a failure, are read again on
                    ' a later run.
                    DBVariable = DBVariable & "FirmenID=? Order By Nummer LIMIT 1000;"

                    Cmd0.ActiveConnection = Conn0
                    Cmd0.CommandText = DBVariable
                    ' The single ? placeholder is filled with the company ID. Math.Max keeps the
                    ' declared size of the variable-length text parameter at 1 or more, even for
                    ' an empty value.
                    Cmd0.Parameters.Append(Cmd0.CreateParameter("FirmenID", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sFirmen_ID)), sFirmen_ID))

                    RS0.Open(Cmd0, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    ' Progress output goes to the console, apart from the altatecWriteLine log.
                    System.Console.WriteLine(" DSGVO Datensätze werden eingelesen... Anzahl: " & RS0.RecordCount)

                    ' Each row is handed over while the recordset is positioned on it, and
                    ' DSGVOImport2 reads its fields directly from RS0.
                    Do While Not RS0.EOF
                        ' Zum ALTATEC weitermachen...
                        If Not DSGVOImport2(RS0) Then
                            ' Den Datensatz vom DSGVO-Server wieder löschen...
                            If getSVariable("DSGVO_ASP_Import_HE_DEL_JN", "DSGVO Einstellungen", "true", e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                                ' This runs only when DSGVOImport2 returned False (handled) and
                                ' DSGVO_ASP_Import_HE_DEL_JN is "true". The row is removed by its
                                ' Nummer, so Nummer 42 gives "... WHERE `Nummer`=42;". With the
                                ' setting off, handled rows stay on the server and are read again
                                ' on the next run.
                                SQLExecute("DELETE FROM `dsgvo`.`dsgvo` WHERE  `Nummer`=" & DBNullConverterLong(RS0.Fields("Nummer").Value) & ";", "server=203.0.113.10;user id=dsgvo; password=YOUR_PASSWORD; database=dsgvo; port=3306; pooling=false; default command timeout=1000;", False)
                            End If
                        End If

                        ' The loop advances whatever the outcome was, so a kept row is not retried
                        ' within the same run.
                        RS0.MoveNext()
                    Loop

                    RS0.Close()
                    Conn0.Close()
                End If

                ' Fertig...
                altatecWriteLine(" DSGVO Fertig!", "blau", 2000, False, "0", "", "", "DSGVOImport", False, True, False, "", "", 0L)
            Catch ex As Exception
                ' Any exception ends the loop, and rows not yet reached stay on the server. The
                ' error text is logged with the method name as a prefix.
                CloseQuietly(RS0, Conn0)
                altatecWriteLine("DSGVOImport | " & getErr(ex), "drot", 5000, True, "0", "", "", "DSGVOImport", False, True, False, "", "", 0L)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies one server record into the local dsgvo table, notifies altatecAnwender and updates the
    ''' contact person. Returns True to keep the server record for a retry. Because the local row is
    ''' inserted first, each retry inserts another one.
    ''' </summary>
    Public Shared Function DSGVOImport2(ByVal gRS0 As ADODB.Recordset) As Boolean
        ' DSGVO DATEN NACH ASP DATEN ÜBERTRAGEN
        ' ------------------------------------------
        ' Wenn es noch nicht beim ASP angekommen ist, dann einlesen...
        DSGVOImport2 = False

        ' Daten schreiben!
        Dim RS0 As New ADODB.Recordset
        ' Declared before Try so that the Catch block can close them. The result preset to False
        ' above means "handled, delete the server row"; only a failed follow-up step or an
        ' exception changes it to True.
        Dim Conn0 As New ADODB.Connection
        Try
            Dim DBVariable As String = ""
            Dim sText As String = ""
            Dim sALTATECAnwender As String
            Dim sASPNummer As String
            Dim sALTATECNummer As String
            Dim sVorname As String
            Dim sNachname As String
            Dim sAnrede As String
            Dim bEmail, bTelefon, bMobiltelefon As String
            Dim Zustimmung As Integer

            sALTATECAnwender = DBNullConverterString(gRS0.Fields("altatecAnwender").Value)
            ' ASPNummer and ALTATECNummer pass through the Long converter and are then held as
            ' text, so 1234 becomes "1234". DSGVOImport3ASP_DatenLoeschen compares these strings
            ' with "0" and "999999999".
            sASPNummer = DBNullConverterLong(gRS0.Fields("ASPNummer").Value)
            sALTATECNummer = DBNullConverterLong(gRS0.Fields("ALTATECNummer").Value)
            sVorname = DBNullConverterString(gRS0.Fields("Vorname").Value)
            sNachname = DBNullConverterString(gRS0.Fields("Nachname").Value)
            sAnrede = DBNullConverterString(gRS0.Fields("Anrede").Value)
            bEmail = DBNullConverterString(gRS0.Fields("EMail").Value)
            bTelefon = DBNullConverterString(gRS0.Fields("Telefon").Value)
            bMobiltelefon = DBNullConverterString(gRS0.Fields("Mobiltelefon").Value)
            ' Any non-zero ErlaubnisJN counts as consent in the branches below; only 0 is treated
            ' as refusal.
            Zustimmung = DBNullConverterLong(gRS0.Fields("ErlaubnisJN").Value)

            ' The inner Trim drops the gap left by an empty part. For example, Anrede "Herr",
            ' Vorname "" and Nachname "Maier" give "Herr", then "Herr Maier". The sentence is
            ' finished later with "zugestimmt!" or "NICHT zugestimmt!".
            sText = "Ansprechpartner: '" & Trim(Trim(sAnrede & " " & sVorname) & " " & sNachname) & "'" & vbNewLine
            sText = sText & "von der Firma/Adresse: '" & DBNullConverterString(gRS0.Fields("FB_Ziel").Value) & "'" & vbNewLine
            sText = sText & "hat der Speicherung seiner/ihrer Daten, nach DS-GVO, "

            ' Local writes use mySQL_ConnString, not the server connection opened in DSGVOImport.
            Conn0.Open(mySQL_ConnString)
            RS0.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            DBVariable = "SELECT Nummer, ID_Nummer, ASPNummer, ALTATECNummer, EingelesenJN, Datum, ErlaubnisJN, AnfrageArt, Vorname, Nachname, "
            DBVariable = DBVariable & "Anrede, EMail, Telefon, Mobiltelefon, altatecAnwender, FB_Quelle, FB_Ziel FROM dsgvo WHERE "
            ' Opens an updatable recordset over the local dsgvo columns, filtered on Nummer=-1, to
            ' serve as the target for AddNew below.
            DBVariable = DBVariable & "Nummer=-1;"

            RS0.Open(DBVariable, Conn0, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            RS0.AddNew()
            ' ID_Nummer stores the server's Nummer, linking the local row to the server record it
            ' came from.
            RS0.Fields("ID_Nummer").Value = DBNullConverterLong(gRS0.Fields("Nummer").Value)
            RS0.Fields("ASPNummer").Value = sASPNummer
            RS0.Fields("ALTATECNummer").Value = sALTATECNummer
            RS0.Fields("Datum").Value = DBNullConverterString(gRS0.Fields("TStamp").Value)
            RS0.Fields("ErlaubnisJN").Value = DBNullConverterLong(gRS0.Fields("ErlaubnisJN").Value)
            RS0.Fields("AnfrageArt").Value = DBNullConverterString(gRS0.Fields("AnfrageArt").Value)

            ' On refusal, the personal fields are stored empty, so the local row keeps only
            ' numbers, date, request type and the routing fields. The names still appear in the
            ' message text built above.
            If Zustimmung = 0 Then
                RS0.Fields("Vorname").Value = ""
                RS0.Fields("Nachname").Value = ""
                RS0.Fields("Anrede").Value = ""
                RS0.Fields("EMail").Value = ""
                RS0.Fields("Telefon").Value = ""
                RS0.Fields("Mobiltelefon").Value = ""
            Else
                RS0.Fields("Vorname").Value = sVorname
                RS0.Fields("Nachname").Value = sNachname
                RS0.Fields("Anrede").Value = sAnrede
                RS0.Fields("EMail").Value = bEmail
                RS0.Fields("Telefon").Value = bTelefon
                RS0.Fields("Mobiltelefon").Value = bMobiltelefon
            End If

            ' altatecAnwender, FB_Quelle and FB_Ziel are copied whether or not consent was given.
            RS0.Fields("altatecAnwender").Value = DBNullConverterString(gRS0.Fields("altatecAnwender").Value)
            RS0.Fields("FB_Quelle").Value = DBNullConverterString(gRS0.Fields("FB_Quelle").Value)
            RS0.Fields("FB_Ziel").Value = DBNullConverterString(gRS0.Fields("FB_Ziel").Value)

            ' The local row is committed before the follow-up step, so it remains even when that
            ' step fails and the method returns True.
            RS0.Update()
            RS0.Close()
            Conn0.Close()

            If Zustimmung = 0 Then
                ' **** NICHT ZUGESTIMMT! *****
                If getSVariable("DSGVO_ASP_Speichern_Nicht_zugestimmt_Meldung_JN", "DSGVO Einstellungen", "true", e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                    ' The message goes to the user named in altatecAnwender, and only when the
                    ' matching Meldung setting is "true".
                    MessagesSenden(sALTATECAnwender, sText & "NICHT zugestimmt!")
                End If
                ' Die Daten im ASP löschen...
                If DSGVOImport3ASP_DatenLoeschen(sASPNummer, sALTATECNummer) Then
                    ' A True result from the anonymisation step signals an error, so the server
                    ' row is kept.
                    DSGVOImport2 = True
                End If
            Else
                ' **** ZUGESTIMMT! *****
                If getSVariable("DSGVO_ASP_Speichern_Zugestimmt_Meldung_JN", "DSGVO Einstellungen", "true", e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                    MessagesSenden(sALTATECAnwender, sText & "zugestimmt!")
                End If
                ' Die Daten im ASP speichern...
                If DSGVOImport3ASP_DatenSpeichern(sASPNummer, sALTATECNummer, sVorname, sNachname, sAnrede, bEmail, bTelefon, bMobiltelefon) Then
                    ' The same rule applies to storing: a True result keeps the server row.
                    DSGVOImport2 = True
                End If
            End If
        Catch ex As Exception
            ' Any exception returns True, including one raised after the local insert, so
            ' DSGVOImport keeps the server row.
            CloseQuietly(RS0, Conn0)
            DSGVOImport2 = True
            altatecWriteLine("DSGVOImport2 | " & getErr(ex), "drot", 5000, True, "0", "", "", "DSGVOImport", False, True, False, "", "", 0L)
        End Try
    End Function

    ''' <summary>
    ''' Anonymises and locks one contact person, matched by Zähler and ALTATECNummer. False means done
    ''' or nothing to do, so the caller deletes the server record. True means an error, so the
    ''' record is kept.
    ''' </summary>
    Public Shared Function DSGVOImport3ASP_DatenLoeschen(ByVal sASPNummer As String, ByVal sALTATECNummer As String) As Boolean
        Dim Ergebnis As Boolean
        ' False is returned for every skip case and for success; only a logged error sets True.
        Ergebnis = False
        ' A contact number of "0", or an ALTATECNummer of "0" or "999999999", leaves no contact to
        ' change. Returning False still lets the caller delete the server row.
        If sASPNummer = "0" Then Return Ergebnis
        If sALTATECNummer = "0" Then Return Ergebnis
        If sALTATECNummer = "999999999" Then Return Ergebnis

        ' Daten im ASP löschen!
        If getSVariable("DSGVO_ASP_DatenLoeschen_JN", "DSGVO Einstellungen", "true", e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
            ' Reached only when DSGVO_ASP_DatenLoeschen_JN is "true". Otherwise the method also
            ' returns False, and the server row is deleted without touching the contact.
            Dim RS0 As New ADODB.Recordset
            Dim Conn0 As New ADODB.Connection
            Try
                Dim DBVariable As String = ""
                Dim Cmd0 As New ADODB.Command
                Dim lDSGVO_Status As Long

                Conn0.Open(mySQL_ConnString)
                RS0.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                ' The hyphenated columns `E-Mail` and `P_E-Mail` are aliased to Email and P_Email,
                ' and those fields are later written through the alias names.
                DBVariable = "SELECT Zähler, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname, Anrede, Anrede_Brief, `E-Mail` As Email, Telefon, Mobiltelefon, "
                DBVariable = DBVariable & "Bemerkung, P_Internet, P_Mobil, Sonstiges1, Sonstiges2, Sonstiges3, Sonstiges4, Sonstiges5, Sonstiges6, Geburtstag, Telefax, "
                DBVariable = DBVariable & "SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, "
                DBVariable = DBVariable & "SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, "
                DBVariable = DBVariable & "Famiilienstand, Gueterstand, Geburtsname, Geburtsort, Nationalität, SteuerdatenFinanzamt, SteuerdatenSteuernummer, SkypeAdresse, "
                DBVariable = DBVariable & "Funktion, Abteilung, Bild, Kurzname, Fuzzy, Titel, AdressartASP, webshoppwd, AnsprechpartnerVorname_verwenden, Serienbrief, "
                DBVariable = DBVariable & "Sperre_EMail, Sperre_Telefax, Sperre_Brief, Sperre_Telefon, Sperre_SMS, GEBMonat, SBJN, CleverreachGesperrtJN, KHKKZ, "
                DBVariable = DBVariable & "AusweisDukument, AusweisNummer, AusweisBehörde, AusweisAusstellungsort, AusweisAusstellungsdatum, AusweisGueltigBis, Beruf, "
                DBVariable = DBVariable & "Anrede, P_Strasse, P_Land, P_PLZ, P_Ort, P_Bemerkung, P_Telefon, P_Telefax, `P_E-Mail` As P_Email, DSGVO_Status, DSGVO_AnfrageGesendetAm FROM ansprechpartner WHERE "
                DBVariable = DBVariable & "Zähler=? AND ALTATECNummer=?;"

                Cmd0.ActiveConnection = Conn0
                Cmd0.CommandText = DBVariable
                ' Parameters bind by position: first Zähler, then ALTATECNummer.
                Cmd0.Parameters.Append(Cmd0.CreateParameter("ASPNummer", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sASPNummer)), sASPNummer))
                ' Both values arrive as text and are bound as adVarChar parameters. The row must
                ' match both Zähler and ALTATECNummer.
                Cmd0.Parameters.Append(Cmd0.CreateParameter("ALTATECNummer", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sALTATECNummer)), sALTATECNummer))

                ' An optimistic lock together with the client cursor makes the matched row
                ' updatable and gives RecordCount a real value for the check below.
                RS0.Open(Cmd0, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' Finding no matching contact is not an error: the recordset is closed and False
                ' is returned.
                If RS0.RecordCount <> 0 Then
                    lDSGVO_Status = DBNullConverterLong(RS0.Fields("DSGVO_Status").Value)
                    ' Only status 3 and 4 are left untouched. Any other status, including the 5
                    ' written below, causes the contact to be anonymised again.
                    If lDSGVO_Status = 3 Or lDSGVO_Status = 4 Then
                        ' Sind schon gelöscht...
                    Else
                        RS0.Fields("AnsprechpartnerVorname").Value = ""
                        RS0.Fields("AnsprechpartnerNachname").Value = ""
                        RS0.Fields("Funktion").Value = ""
                        RS0.Fields("Abteilung").Value = ""
                        ' Anrede_Brief and Anrede together now form the generic phrase "Sehr
                        ' geehrte Damen und Herren" in place of a personal salutation.
                        RS0.Fields("Anrede").Value = "Damen und Herren"
                        RS0.Fields("Anrede_Brief").Value = "Sehr geehrte"
                        RS0.Fields("Kurzname").Value = ""
                        RS0.Fields("Fuzzy").Value = ""
                        RS0.Fields("Titel").Value = ""
                        RS0.Fields("AdressartASP").Value = ""
                        RS0.Fields("webshoppwd").Value = ""
                        RS0.Fields("Email").Value = ""
                        RS0.Fields("Telefon").Value = ""
                        RS0.Fields("Telefax").Value = ""
                        RS0.Fields("Bemerkung").Value = ""
                        ' Geburtstag, like GEBMonat below, is cleared with DBNull rather than an
                        ' empty string.
                        RS0.Fields("Geburtstag").Value = DBNull.Value
                        RS0.Fields("P_Strasse").Value = ""
                        RS0.Fields("P_Land").Value = ""
                        RS0.Fields("P_PLZ").Value = ""
                        RS0.Fields("P_Ort").Value = ""
                        ' The note records today's date as text, formatted by Now.Date in the
                        ' current culture's date format.
                        RS0.Fields("P_Bemerkung").Value = "DS-GVO Erlaubnis wurde NICHT erteilt am: '" & Now.Date & "'"
                        RS0.Fields("P_Telefon").Value = ""
                        RS0.Fields("P_Telefax").Value = ""
                        RS0.Fields("P_Email").Value = ""
                        RS0.Fields("P_Internet").Value = ""
                        RS0.Fields("P_Mobil").Value = ""
                        RS0.Fields("Bild").Value = ""
                        RS0.Fields("Famiilienstand").Value = ""
                        RS0.Fields("Gueterstand").Value = ""
                        RS0.Fields("Geburtsname").Value = ""
                        RS0.Fields("Geburtsort").Value = ""
                        RS0.Fields("Nationalität").Value = ""
                        RS0.Fields("SteuerdatenFinanzamt").Value = ""
                        RS0.Fields("SteuerdatenSteuernummer").Value = ""
                        RS0.Fields("AusweisDukument").Value = ""
                        RS0.Fields("AusweisNummer").Value = ""
                        RS0.Fields("AusweisBehörde").Value = ""
                        RS0.Fields("AusweisAusstellungsort").Value = ""
                        RS0.Fields("AusweisAusstellungsdatum").Value = ""
                        RS0.Fields("AusweisGueltigBis").Value = ""
                        RS0.Fields("Beruf").Value = ""
                        RS0.Fields("SkypeAdresse").Value = ""
                        RS0.Fields("Sonstiges1").Value = ""
                        RS0.Fields("Sonstiges2").Value = ""
                        RS0.Fields("Sonstiges3").Value = ""
                        RS0.Fields("Sonstiges4").Value = ""
                        RS0.Fields("Sonstiges5").Value = ""
                        RS0.Fields("Sonstiges6").Value = ""
                        RS0.Fields("SonstigesText01").Value = ""
                        RS0.Fields("SonstigesText02").Value = ""
                        RS0.Fields("SonstigesText03").Value = ""
                        RS0.Fields("SonstigesText04").Value = ""
                        RS0.Fields("SonstigesText05").Value = ""
                        RS0.Fields("SonstigesText06").Value = ""
                        RS0.Fields("SonstigesText07").Value = ""
                        RS0.Fields("SonstigesText08").Value = ""
                        RS0.Fields("SonstigesText09").Value = ""
                        RS0.Fields("SonstigesText10").Value = ""
                        RS0.Fields("SonstigesMemo01").Value = ""
                        RS0.Fields("SonstigesMemo02").Value = ""
                        RS0.Fields("SonstigesMemo03").Value = ""
                        RS0.Fields("SonstigesMemo04").Value = ""
                        RS0.Fields("SonstigesMemo05").Value = ""
                        RS0.Fields("SonstigesMemo06").Value = ""
                        RS0.Fields("SonstigesMemo07").Value = ""
                        RS0.Fields("SonstigesMemo08").Value = ""
                        RS0.Fields("SonstigesMemo09").Value = ""
                        RS0.Fields("SonstigesMemo10").Value = ""
                        RS0.Fields("Mobiltelefon").Value = ""

                        ' Alle Sperren aktivieren...
                        RS0.Fields("Sperre_EMail").Value = -1
                        ' Yes/no fields use -1 for set and 0 for cleared, so all five contact
                        ' blocks are switched on here.
                        RS0.Fields("Sperre_Telefax").Value = -1
                        RS0.Fields("Sperre_Brief").Value = -1
                        RS0.Fields("Sperre_Telefon").Value = -1
                        RS0.Fields("Sperre_SMS").Value = -1

                        RS0.Fields("GEBMonat").Value = DBNull.Value
                        RS0.Fields("SBJN").Value = 0
                        RS0.Fields("CleverreachGesperrtJN").Value = -1
                        RS0.Fields("KHKKZ").Value = -1
                        RS0.Fields("AnsprechpartnerVorname_verwenden").Value = 0
                        RS0.Fields("Serienbrief").Value = 0
                        ' Status 5 is the value this method writes. The sent-request date is
                        ' cleared with DBNull.
                        RS0.Fields("DSGVO_Status").Value = 5
                        RS0.Fields("DSGVO_AnfrageGesendetAm").Value = DBNull.Value

                        ' All of these changes reach the database in one Update of the single
                        ' matched row.
                        RS0.Update()
                    End If
                End If
                RS0.Close()
                Conn0.Close()
            Catch ex As Exception
                CloseQuietly(RS0, Conn0)
                ' The error code is compared as text. For that one value, nothing is logged and
                ' False lets the caller delete the server row; any other error is logged and keeps
                ' the row.
                If CType(ex, System.Runtime.InteropServices.ExternalException).ErrorCode.ToString = "-2147217864" Then
                    ' DSGVO_Status ist noch nicht implementiert!
                    Ergebnis = False
                Else
                    Ergebnis = True
                    altatecWriteLine("DSGVOImport3ASP_DatenLoeschen | " & getErr(ex), "drot", 5000, True, "0", "", "", "DSGVOImport", False, True, False, "", "", 0L)
                End If
            End Try
        End If
        ' Also returns False when the setting is off or the contact was skipped.
        Return Ergebnis
    End Function

End Class
