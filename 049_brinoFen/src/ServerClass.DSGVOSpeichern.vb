' Writes a contact person's data back into the ansprechpartner table and applies the
' data-protection settings to that row. The function skips placeholder IDs and checks a master
' setting. It then loads the one row that matches both IDs through an ADO recordset, overwrites
' the name and contact fields, and clears optional field groups according to further settings.
' Finally it marks the row with status 1 and lifts every contact block. Option Compare Text makes
' the = string comparisons in this file case-insensitive, so a setting value of "True" also passes
' the "true" checks.
Option Compare Text

Imports System.Globalization
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports Renci.SshNet
Imports MySql.Data.MySqlClient

Partial Public Class ServerClass

#Region "Module DSGVOImport3ASP"

    ''' <summary>
    ''' The result is an error flag, not a success flag: True comes only from the Catch block.
    ''' Skipped IDs, a disabled setting, a missing row, a protected status and a completed update
    ''' all return False.
    ''' </summary>
    Public Shared Function DSGVOImport3ASP_DatenSpeichern(sASPNummer As String, sALTATECNummer As String, sVorname As String, sNachname As String, sAnrede As String, sEMail As String, sTelefon As String, sMobiltelefon As String) As Boolean
        ' Stays False unless an exception reaches the Catch block below.
        Dim bErr As Boolean = False

        ' These contact and ALTATEC numbers are skipped before any setting or database access, and
        ' this is not reported as an error.
        If sASPNummer = "0" Then
            Return bErr
        End If

        If sALTATECNummer = "0" Then
            Return bErr
        End If

        If sALTATECNummer = "999999999" Then
            Return bErr
        End If

        ' Master switch: unless this setting compares equal to "true", no connection is opened and
        ' the function returns False without touching the database.
        If getSVariable("DSGVO_ASP_DatenSpeichern_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
            Dim rsANSPRECHPARTNER As New ADODB.Recordset
            Dim clnALTATEC As New ADODB.Connection
            Try
                Dim sSQL As String = ""
                clnALTATEC.Open(mySQL_ConnString)
                ' A client-side cursor makes ADO fetch the result set, so RecordCount below holds
                ' the real row count.
                rsANSPRECHPARTNER.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                ' Every column assigned further down must appear in this select list, or
                ' Fields(...) throws and the function returns True. The hyphenated columns are
                ' aliased so the code below can address them as Email and P_Email.
                sSQL = "SELECT Zähler, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname, Anrede, Anrede_Brief, `E-Mail` As Email, Telefon, Mobiltelefon, Telefax, "
                sSQL = sSQL & "Bemerkung, P_Internet, P_Mobil, Sonstiges1, Sonstiges2, Sonstiges3, Sonstiges4, Sonstiges5, Sonstiges6, Geburtstag, KHKKZ, "
                sSQL = sSQL & "SonstigesText01, SonstigesText02, SonstigesText03, SonstigesText04, SonstigesText05, SonstigesText06, SonstigesText07, SonstigesText08, SonstigesText09, SonstigesText10, "
                sSQL = sSQL & "SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06, SonstigesMemo07, SonstigesMemo08, SonstigesMemo09, SonstigesMemo10, "
                sSQL = sSQL & "Famiilienstand, Gueterstand, Geburtsname, Geburtsort, Nationalität, SteuerdatenFinanzamt, SteuerdatenSteuernummer, SkypeAdresse, "
                sSQL = sSQL & "Sperre_EMail, Sperre_Telefax, Sperre_Brief, Sperre_Telefon, Sperre_SMS, "
                sSQL = sSQL & "AusweisDukument, AusweisNummer, AusweisBehörde, AusweisAusstellungsort, AusweisAusstellungsdatum, AusweisGueltigBis, Beruf, Bild, "
                sSQL = sSQL & "Anrede, P_Strasse, P_Land, P_PLZ, P_Ort, P_Bemerkung, P_Telefon, P_Telefax, `P_E-Mail` As P_Email, DSGVO_Status, DSGVO_AnfrageGesendetAm FROM ansprechpartner WHERE "
                ' Both IDs are parsed to Long before they go into the SQL text. Non-numeric or
                ' overflowing input throws, the Catch below handles it, and the function returns
                ' True. Matching on both columns means a contact is only found under its own ALTATEC
                ' number.
                sSQL = sSQL & "Zähler=" & Long.Parse(sASPNummer, CultureInfo.InvariantCulture) & " AND ALTATECNummer=" & Long.Parse(sALTATECNummer, CultureInfo.InvariantCulture) & ";"

                ' The optimistic lock lets the field assignments below be written back to this row
                ' by Update.
                rsANSPRECHPARTNER.Open(sSQL, clnALTATEC, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' When no row matches both IDs, nothing is written and the function returns False,
                ' exactly as it does after a successful update.
                If rsANSPRECHPARTNER.RecordCount = 0 Then
                    'nichts finden...

                Else
                    ' DSGVO_Status is read through DBNullConverterLong so that a NULL column does
                    ' not fail the conversion. Rows with status 3 or 4 are left completely
                    ' untouched. Any other value, for example 2, lets the overwrite run and ends
                    ' with the status set to 1.
                    Dim DSGVO_Status As Long = DBNullConverterLong(rsANSPRECHPARTNER.Fields("DSGVO_Status").Value)
                    If DSGVO_Status <> 3 AndAlso DSGVO_Status <> 4 Then

                        rsANSPRECHPARTNER.Fields("AnsprechpartnerVorname").Value = sVorname
                        rsANSPRECHPARTNER.Fields("AnsprechpartnerNachname").Value = sNachname
                        rsANSPRECHPARTNER.Fields("Anrede").Value = sAnrede

                        ' The letter salutation is derived from the trimmed, lowercased
                        ' salutation, so " Herr " also matches. Any salutation other than herr or
                        ' frau leaves Anrede_Brief unchanged. A Nothing salutation throws here,
                        ' and the function returns True through the Catch block.
                        If sAnrede.ToLower.Trim = "herr" Then
                            rsANSPRECHPARTNER.Fields("Anrede_Brief").Value = "Sehr geehrter"
                        End If

                        If sAnrede.ToLower.Trim = "frau" Then
                            rsANSPRECHPARTNER.Fields("Anrede_Brief").Value = "Sehr geehrte"
                        End If

                        rsANSPRECHPARTNER.Fields("EMail").Value = sEMail
                        rsANSPRECHPARTNER.Fields("Telefon").Value = sTelefon
                        ' The fax number is cleared on every update, unlike the settings-driven
                        ' groups below.
                        rsANSPRECHPARTNER.Fields("Telefax").Value = ""

                        ' Each clear-out group is governed by its own setting and checked
                        ' separately, so any combination of groups can be cleared.
                        If getSVariable("DSGVO_ASP_Leeren_Bemerkungen_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then rsANSPRECHPARTNER.Fields("Bemerkung").Value = ""
                        If getSVariable("DSGVO_ASP_Leeren_Geburtstag_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then rsANSPRECHPARTNER.Fields("Geburtstag").Value = System.DBNull.Value

                        If getSVariable("DSGVO_ASP_Leeren_Privatdaten_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                            rsANSPRECHPARTNER.Fields("P_Strasse").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Land").Value = ""
                            rsANSPRECHPARTNER.Fields("P_PLZ").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Ort").Value = ""
                            ' Instead of being emptied, the private remark is replaced by a
                            ' consent note. The date is converted to text with the current
                            ' culture, so its format depends on the server's regional settings.
                            rsANSPRECHPARTNER.Fields("P_Bemerkung").Value = "DS-GVO Erlaubnis wurde erteilt am: '" & Now.Date & "'"
                            rsANSPRECHPARTNER.Fields("P_Telefon").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Telefax").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Email").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Internet").Value = ""
                            rsANSPRECHPARTNER.Fields("P_Mobil").Value = ""
                            rsANSPRECHPARTNER.Fields("Bild").Value = ""
                            rsANSPRECHPARTNER.Fields("Famiilienstand").Value = ""
                            rsANSPRECHPARTNER.Fields("Gueterstand").Value = ""
                            rsANSPRECHPARTNER.Fields("Geburtsname").Value = ""
                            rsANSPRECHPARTNER.Fields("Geburtsort").Value = ""
                            rsANSPRECHPARTNER.Fields("Nationalität").Value = ""
                            rsANSPRECHPARTNER.Fields("SteuerdatenFinanzamt").Value = ""
                            rsANSPRECHPARTNER.Fields("SteuerdatenSteuernummer").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisDukument").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisNummer").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisBehörde").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisAusstellungsort").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisAusstellungsdatum").Value = ""
                            rsANSPRECHPARTNER.Fields("AusweisGueltigBis").Value = ""
                            rsANSPRECHPARTNER.Fields("Beruf").Value = ""
                            rsANSPRECHPARTNER.Fields("SkypeAdresse").Value = ""
                        End If

                        ' The free fields Sonstiges1 to Sonstiges6 are emptied only when their own
                        ' setting is "true".
                        If getSVariable("DSGVO_ASP_Leeren_SonstigeFelder1bis6_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                            rsANSPRECHPARTNER.Fields("Sonstiges1").Value = ""
                            rsANSPRECHPARTNER.Fields("Sonstiges2").Value = ""
                            rsANSPRECHPARTNER.Fields("Sonstiges3").Value = ""
                            rsANSPRECHPARTNER.Fields("Sonstiges4").Value = ""
                            rsANSPRECHPARTNER.Fields("Sonstiges5").Value = ""
                            rsANSPRECHPARTNER.Fields("Sonstiges6").Value = ""
                        End If

                        ' The text fields SonstigesText01 to SonstigesText10 are emptied together
                        ' under one setting.
                        If getSVariable("DSGVO_ASP_Leeren_SonstigesText01bis10_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                            rsANSPRECHPARTNER.Fields("SonstigesText01").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText02").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText03").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText04").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText05").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText06").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText07").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText08").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText09").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesText10").Value = ""
                        End If

                        ' The memo fields SonstigesMemo01 to SonstigesMemo10 are emptied together
                        ' under one setting.
                        If getSVariable("DSGVO_ASP_Leeren_SonstigesMemo01bis10_JN", "DSGVO Einstellungen", "true", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                            rsANSPRECHPARTNER.Fields("SonstigesMemo01").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo02").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo03").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo04").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo05").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo06").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo07").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo08").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo09").Value = ""
                            rsANSPRECHPARTNER.Fields("SonstigesMemo10").Value = ""
                        End If

                        rsANSPRECHPARTNER.Fields("Mobiltelefon").Value = sMobiltelefon
                        rsANSPRECHPARTNER.Fields("KHKKZ").Value = 0
                        ' Setting the status to 1 does not protect the row from later calls,
                        ' because only 3 and 4 are excluded above. The same contact can therefore
                        ' be overwritten again by the next import.
                        rsANSPRECHPARTNER.Fields("DSGVO_Status").Value = 1
                        ' The request date is reset to NULL, whatever was stored before.
                        rsANSPRECHPARTNER.Fields("DSGVO_AnfrageGesendetAm").Value = System.DBNull.Value

                        ' All five contact blocks are reset to 0, which re-enables e-mail, fax,
                        ' letter, phone and SMS for this contact.
                        rsANSPRECHPARTNER.Fields("Sperre_EMail").Value = 0
                        rsANSPRECHPARTNER.Fields("Sperre_Telefax").Value = 0
                        rsANSPRECHPARTNER.Fields("Sperre_Brief").Value = 0
                        rsANSPRECHPARTNER.Fields("Sperre_Telefon").Value = 0
                        rsANSPRECHPARTNER.Fields("Sperre_SMS").Value = 0
                        ' All field changes above reach the database only through this single
                        ' Update. A failure here is handled by the Catch block, so the row keeps
                        ' its old values and the function returns True.
                        rsANSPRECHPARTNER.Update()
                    End If
                End If

                ' This explicit close covers the normal path. The Finally block still passes both
                ' objects to CloseQuietly on every path, including after an exception.
                rsANSPRECHPARTNER.Close()
                clnALTATEC.Close()
            Catch ex As Exception
                bErr = True
                ' Errors are not rethrown. They are logged with the function name as a prefix, and
                ' the caller only sees the True result.
                altatecWriteLine("DSGVOImport3ASP_DatenSpeichern | " & getErr(ex), "drot", 5000, True, "0", "", "", "DSGVOImport", False, True, False, "", "", 0L)
            Finally
                CloseQuietly(rsANSPRECHPARTNER, clnALTATEC)
            End Try
        End If

        ' The same variable serves the disabled-setting path and the database path, so both end
        ' here.
        Return bErr
    End Function
#End Region


End Class
