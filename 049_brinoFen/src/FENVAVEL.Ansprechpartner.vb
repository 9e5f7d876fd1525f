' Imports one contact person from a customer extra-info recordset into the Ansprechpartner table,
' and checks whether an address number has recent activity in any of several tables. The import
' reads one group of columns picked by a suffix. It fills a new row with a fresh counter key, a
' salutation, audit fields and a main-contact flag, saves the row, then assigns address groups for
' main contacts by that key. The check builds a midnight cutoff from today plus a day offset,
' queries the tables in a fixed order, and stops at the first hit after bumping that table's
' shared counter. Both routines log errors through the shared writer instead of throwing them.
Option Compare Text

Imports ADODB

Partial Public Class FENVAVEL

#Region "Notes since last version"

#End Region

    ''' <summary>
    ''' sASP123 is appended to every source column name, so "2" reads ansprechpartner2, telefon2,
    ''' EMail2, weiblich2 and so on. One call adds at most one contact row.
    ''' </summary>
    Public Shared Sub FENVAVEL_ImportAddAnsprechpartner(ByVal gCS1 As ADODB.Connection, ByVal sALTATECNummer As String, ByVal sASP123 As String, ByVal FENVAVEL_Kunden_Zusatzinformationen As ADODB.Recordset, ByVal sSprache As String)

        Dim rs1 As New ADODB.Recordset
        Try

            Dim sSQL As String = ""
            Dim sZähler1 As String = ""

            ' A blank or whitespace-only contact name skips the import entirely, so no row,
            ' counter key or group assignment is created.
            If altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("ansprechpartner" & sASP123).Value).Trim = "" Then
            Else

                ' ALTATECNummer=-1 is meant to load no existing contacts. The recordset only serves
                ' as the target for AddNew.
                sSQL = "SELECT * FROM Ansprechpartner Where ALTATECNummer=-1;"
                ' A server-side dynamic cursor with optimistic locking makes the recordset
                ' updatable, which AddNew and Update below need.
                rs1.CursorLocation = CursorLocationEnum.adUseServer
                rs1.Open(sSQL, gCS1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' The new key is drawn before AddNew and kept as a string, because the same value
                ' is reused for the group assignments after the row is saved.
                sZähler1 = CStr(altatecClass.getZählerID("Ansprechpartner", ""))
                rs1.AddNew()
                rs1.Fields("Zähler").Value = sZähler1
                rs1.Fields("ALTATECNummer").Value = sALTATECNummer
                rs1.Fields("AnsprechpartnerNachname").Value = altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("ansprechpartner" & sASP123).Value)
                rs1.Fields("Telefon").Value = altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("telefon" & sASP123).Value)
                rs1.Fields("Telefax").Value = altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("telefax" & sASP123).Value)
                rs1.Fields("E-Mail").Value = altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("EMail" & sASP123).Value)

                Try
                    ' IsDate judges the text by the current culture. A value it rejects leaves
                    ' Geburtstag unset, and the inner Try keeps a failed write from aborting the
                    ' whole contact.
                    If IsDate(altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("geburtstag" & sASP123).Value)) = True Then
                        rs1.Fields("Geburtstag").Value = altatecClass.DBNullConverterString(FENVAVEL_Kunden_Zusatzinformationen.Fields("geburtstag" & sASP123).Value)
                    End If
                Catch ex As Exception
                End Try

                ' Salutation example: weiblich True with sSprache "Deutsch" gives "Frau"/"Sehr
                ' geehrte". Any language other than deutsch gives the English forms. Any flag
                ' value not True is treated as male.
                If altatecClass.DBNullConverterBoolean(FENVAVEL_Kunden_Zusatzinformationen.Fields("weiblich" & sASP123).Value) = True Then
                    If LCase(sSprache) = "deutsch" Then
                        rs1.Fields("Anrede").Value = "Frau"
                        rs1.Fields("Anrede_Brief").Value = "Sehr geehrte"
                    Else
                        rs1.Fields("Anrede").Value = "Ms."
                        rs1.Fields("Anrede_Brief").Value = "Dear"
                    End If
                Else
                    If LCase(sSprache) = "deutsch" Then
                        rs1.Fields("Anrede").Value = "Herr"
                        rs1.Fields("Anrede_Brief").Value = "Sehr geehrter"
                    Else
                        rs1.Fields("Anrede").Value = "Mr."
                        rs1.Fields("Anrede_Brief").Value = "Dear"
                    End If
                End If

                ' Imported rows are marked as created and changed by "System", with both
                ' timestamps set to the current time as culture-formatted text.
                rs1.Fields("Angelegt_Von").Value = "System"
                rs1.Fields("Geändert_Von").Value = "System"
                rs1.Fields("Angelegt_Am").Value = Now.ToString
                rs1.Fields("Geändert_Am").Value = Now.ToString
                rs1.Fields("AnsprechpartnerVorname_verwenden").Value = False
                rs1.Fields("AnsprechpartnerVorname").Value = ""

                ' The main-contact flag is stored in SonstigesJN01, as the note below records.
                If altatecClass.DBNullConverterBoolean(FENVAVEL_Kunden_Zusatzinformationen.Fields("Hauptansprechpartner" & sASP123).Value) = True Then
                    rs1.Fields("SonstigesJN01").Value = True
                End If

                'JN01 = Hauptansprechpartner

                rs1.Update()
                rs1.Close()

                ' Group assignment runs only after the row has been written and closed, and it
                ' uses the same counter value as the saved row's Zähler.
                If altatecClass.DBNullConverterBoolean(FENVAVEL_Kunden_Zusatzinformationen.Fields("Hauptansprechpartner" & sASP123).Value) = True Then
                    altatecClass.setAdressgruppe3(sZähler1, "Hauptansprechspartner")
                    altatecClass.setAdressgruppe3(sZähler1, "Serienbrief")
                End If

            End If
        Catch ex As Exception
            ' Errors are logged rather than rethrown, so an import loop calling this goes on to
            ' the next contact.
            Call altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_ImportAddAnsprechpartner", False, True, False, "", "", 0L)
        Finally
            ' Runs on every path, including the early skip and the error case.
            CloseQuietly(rs1, Nothing)
        End Try
    End Sub

    '① Bestimmte Tage zu machen Datum inkl. Uhrzeit "00:00:00"

    Public Shared Function DatensaetzeExistsALTATECNummerJN(ByVal ALTATECNummer As String, ByVal iTage As Integer) As Boolean

        ' The default result is False and stays False for an unparsable number, when no table
        ' matches, or after an error.
        DatensaetzeExistsALTATECNummerJN = False

        Try

            Dim lALTATECNummer As Long
            ' Only text that parses as a whole integer is accepted. Anything else returns False
            ' before any query runs.
            If Not Long.TryParse(ALTATECNummer, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lALTATECNummer) Then
                Exit Function
            End If
            ' The number is re-rendered from the parsed Long, so the SQL gets digits (and possibly
            ' a minus sign) with no spaces or other characters.
            ALTATECNummer = lALTATECNummer.ToString(System.Globalization.CultureInfo.InvariantCulture)

            ' Cutoff example: iTage = -7 gives midnight six days back for adressen, because of the
            ' +1, and midnight seven days back for every later table. The comparison is strictly
            ' greater than, so a row stamped exactly at midnight does not count.
            If altatecClass.DatensaetzeExistsJN("SELECT ALTATECNummer FROM adressen WHERE Geändert_am>'" & Now.AddDays(iTage + 1).ToString("yyyy") & "-" & Now.AddDays(iTage + 1).ToString("MM") & "-" & Now.AddDays(iTage + 1).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_adressen = gNewInfoBlatt_adressen + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT ALTATECNummer FROM ansprechpartner WHERE Geändert_Am>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_ansprechpartner = gNewInfoBlatt_ansprechpartner + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM korrespondenz WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_korrespondenz = gNewInfoBlatt_korrespondenz + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT ALTATECNummer FROM telefoneinheiten WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_telefoneinheiten = gNewInfoBlatt_telefoneinheiten + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM wiedervorlage WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_wiedervorlage = gNewInfoBlatt_wiedervorlage + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM terminplaner WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_terminplaner = gNewInfoBlatt_terminplaner + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM besuchsbericht WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_besuchsbericht = gNewInfoBlatt_besuchsbericht + 1
                DatensaetzeExistsALTATECNummerJN = True
            ElseIf altatecClass.DatensaetzeExistsJN("SELECT Nummer FROM g_notizen WHERE TStamp>'" & Now.AddDays(iTage).ToString("yyyy") & "-" & Now.AddDays(iTage).ToString("MM") & "-" & Now.AddDays(iTage).ToString("dd") & " 00:00:00' AND ALTATECNummer=" & ALTATECNummer & " LIMIT 10;") = True Then
                gNewInfoBlatt_g_notizen = gNewInfoBlatt_g_notizen + 1
                DatensaetzeExistsALTATECNummerJN = True
            Else
                ' Reached only when none of the tables has a row newer than its cutoff.
                DatensaetzeExistsALTATECNummerJN = False
            End If

        Catch ex As Exception
            ' When a query fails, the error is logged and the function returns the value set so
            ' far.
            Call altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "DatensaetzeExistsALTATECNummerJN", False, True, False, "", "", 0L)
        End Try

    End Function

End Class
