' Builds a year-over-year comparison: it totals figures for this year up to today and for the same
' span of last year, then stores each result as a row in the gruppen table under the group
' "Vorjahresvergleich". Auftragsstatistiken first collects the AuftraggeberID values of the
' accounts flagged for statistics. It then runs four independent sections (net revenue, income,
' expenses, balance), each in its own Try, so a failure in one is logged and the rest still run.
' Each section passes its current total, prior total and difference to WriteToGruppenDB, which
' inserts one row per call. Only the first call clears the group, so the net revenue section must
' stay first for a run to replace the previous set of rows.
Option Compare Text

Imports ADODB

Partial Public Class ServerClass

    ''' <summary>
    ''' One Recordset and one Connection serve every query. Each query opens and closes both, so a
    ''' step that throws leaves them open until CloseQuietly runs in that section's Catch.
    ''' </summary>
    Public Shared Sub Auftragsstatistiken()

        Dim MandantenNummern() As String
        ' Mandantenzähler stays 0 when no account matches or the first query fails. Every
        ' per-client loop below then runs zero times, and those sections write totals of 0.
        Dim Mandantenzähler As Integer
        ' Nummer is first the write index while the array is filled and later the loop counter of
        ' each per-client section.
        Dim Nummer As Integer
        Dim dSummeAktuell As Double = 0
        Dim dSummeVorher As Double = 0
        Dim dFehlbetrag As Double = 0

        Dim rst As New Recordset
        Dim Conn As New Connection
        Dim SQLString As String = ""

        'Auftraggeber Array prüfen
        Try
            SQLString = "SELECT Nummer, AuftraggeberID From eigenekonten WHERE AuftraggeberID<>0 AND Auftragsstatistik=-1;"

            Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
            rst.CursorLocation = CursorLocationEnum.adUseClient
            rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)

            ' With a client-side cursor RecordCount is known at once. MoveLast followed by
            ' MoveFirst leaves the cursor on the first record before the loop starts.
            If rst.RecordCount <> 0 Then
                rst.MoveLast()
                rst.MoveFirst()
                Mandantenzähler = rst.RecordCount
                ' ReDim with the count sets the upper bound to the count, so 3 accounts give
                ' indices 0 to 3. The loops below read only 0 to count-1, which leaves the last
                ' slot unused.
                ReDim MandantenNummern(Mandantenzähler)
                Do While rst.EOF = False
                    ' Ids are kept as strings and later concatenated unquoted into the SQL as
                    ' numeric comparisons.
                    MandantenNummern(Nummer) = rst.Fields("AuftraggeberID").Value
                    Nummer = Nummer + 1
                    rst.MoveNext()
                Loop
            End If

            rst.Close()
            Conn.Close()

        Catch ex As Exception
            ' The error is logged and execution continues into the statistics sections with
            ' whatever count was reached.
            altatecClass.altatecWriteLine("Auftragsstatistiken 'AuftraggeberID' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            CloseQuietly(rst, Conn)

        End Try

        'Auftragsstatistiken

        'Netto Umsatz-----------------------------------------------------------------------------------
        dFehlbetrag = 0
        dSummeAktuell = 0
        dSummeVorher = 0

        Try
            ' A SUM without GROUP BY returns one row even when no order matches, and its value is
            ' then NULL. That value goes through DBNullConverterDouble, and the RecordCount check
            ' passes.
            SQLString = "SELECT Sum(dblDruckNettoEuro) AS SummeWert From Auftrag0 WHERE "

            ' The period runs from 1 January to today at 23:59:59; the query at 76 uses the same
            ' month and day of the previous year, or 28 February when today is 29 February.
            ' Month and day are zero-padded to two digits.
            SQLString += "RngDruckDatum Between '" & Date.Now.Year & "-01-01 00:00:00' And '" & Date.Now.Year & "-" & Date.Now.Month.ToString("00") & "-" & Date.Now.Day.ToString("00") & " 23:59:59' And "
            SQLString += "Berechnet=-1;"
            Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
            rst.CursorLocation = CursorLocationEnum.adUseClient
            rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
            If rst.RecordCount <> 0 Then
                dSummeAktuell = altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
            End If
            rst.Close()
            Conn.Close()

            SQLString = "SELECT Sum(dblDruckNettoEuro) AS SummeWert From Auftrag0 WHERE "

            SQLString += "RngDruckDatum Between '" & Date.Now.Year - 1 & "-01-01 00:00:00' And '" & Date.Now.Year - 1 & "-" & Date.Now.AddYears(-1).Month.ToString("00") & "-" & Date.Now.AddYears(-1).Day.ToString("00") & " 23:59:59' And "
            SQLString += "Berechnet=-1;"

            Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
            rst.CursorLocation = CursorLocationEnum.adUseClient
            rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
            If rst.RecordCount <> 0 Then
                dSummeVorher = altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
            End If
            rst.Close()
            Conn.Close()

            ' A positive result means this year is ahead: 52,000 now against 48,000 last year
            ' gives 4,000.
            dFehlbetrag = dSummeAktuell - dSummeVorher

            ' DeleteGruppe is True only in this call, so the previous run's "Vorjahresvergleich"
            ' rows are removed before the first new row is written.
            WriteToGruppenDB("Netto Umsatz", dSummeAktuell, dSummeVorher, dFehlbetrag, "Vorjahresvergleich", True)

        Catch ex As Exception
            altatecClass.altatecWriteLine("Auftragsstatistiken 'Netto Umsatz' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            CloseQuietly(rst, Conn)
        End Try

        'Einnahmen--------------------------------------------------------------------------------------

        dFehlbetrag = 0
        dSummeAktuell = 0
        dSummeVorher = 0

        Try
            ' The totals cover all collected clients. dSummeAktuell and dSummeVorher were reset
            ' above and grow with +=, so each client adds its own year-to-date sum.
            For Nummer = 0 To Mandantenzähler - 1
                ' Income rows are gruppen entries of group SKR18 with Gruppennummer2=1 and the
                ' client id in Gruppennummer3. The expenses section uses Gruppennummer2=2 with the
                ' same shape.
                SQLString = "SELECT Sum(dblSonstiges04) AS SummeWert From gruppen WHERE "
                SQLString += "Gruppennummer2=1 AND "
                SQLString += "Gruppennummer3=" & MandantenNummern(Nummer) & " AND "
                SQLString += "Gruppe='SKR18' AND "

                SQLString += "Datum Between '" & Date.Now.Year & "-01-01 00:00:00' And '" & Date.Now.Year & "-" & Date.Now.Month.ToString("00") & "-" & Date.Now.Day.ToString("00") & " 23:59:59';"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                If rst.RecordCount <> 0 Then
                    dSummeAktuell += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()

                SQLString = "SELECT Sum(dblSonstiges04) AS SummeWert From gruppen WHERE "
                SQLString += "Gruppennummer2=1 AND "
                SQLString += "Gruppennummer3=" & MandantenNummern(Nummer) & " AND "
                SQLString += "Gruppe='SKR18' AND "

                SQLString += "Datum Between '" & Date.Now.Year - 1 & "-01-01 00:00:00' And '" & Date.Now.Year - 1 & "-" & Date.Now.AddYears(-1).Month.ToString("00") & "-" & Date.Now.AddYears(-1).Day.ToString("00") & " 23:59:59';"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                If rst.RecordCount <> 0 Then
                    dSummeVorher += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()
            Next

            dFehlbetrag = dSummeAktuell - dSummeVorher

            ' DeleteGruppe is False, so the Netto Umsatz row written just before is kept.
            WriteToGruppenDB("Einnahmen", dSummeAktuell, dSummeVorher, dFehlbetrag, "Vorjahresvergleich", False)

        Catch ex As Exception
            altatecClass.altatecWriteLine("Auftragsstatistiken 'Einnahmen' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            CloseQuietly(rst, Conn)
        End Try

        'Ausgaben---------------------------------------------------------------------------------------

        dFehlbetrag = 0
        dSummeAktuell = 0
        dSummeVorher = 0

        Try
            For Nummer = 0 To Mandantenzähler - 1
                SQLString = "SELECT Sum(dblSonstiges04) AS SummeWert From gruppen WHERE "
                SQLString += "Gruppennummer2=2 AND "
                SQLString += "Gruppennummer3=" & MandantenNummern(Nummer) & " AND "
                SQLString += "Gruppe='SKR18' AND "

                SQLString += "Datum Between '" & Date.Now.Year & "-01-01 00:00:00' And '" & Date.Now.Year & "-" & Date.Now.Month.ToString("00") & "-" & Date.Now.Day.ToString("00") & " 23:59:59';"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                If rst.RecordCount <> 0 Then
                    dSummeAktuell += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()

                SQLString = "SELECT Sum(dblSonstiges04) AS SummeWert From gruppen WHERE "
                SQLString += "Gruppennummer2=2 AND "
                SQLString += "Gruppennummer3=" & MandantenNummern(Nummer) & " AND "
                SQLString += "Gruppe='SKR18' AND "

                SQLString += "Datum Between '" & Date.Now.Year - 1 & "-01-01 00:00:00' And '" & Date.Now.Year - 1 & "-" & Date.Now.AddYears(-1).Month.ToString("00") & "-" & Date.Now.AddYears(-1).Day.ToString("00") & " 23:59:59';"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                If rst.RecordCount <> 0 Then
                    dSummeVorher += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()
            Next

            ' The subtraction is reversed so that lower expenses show as positive: 1,200 this year
            ' against 1,500 last year gives 300, and 1,800 against 1,500 gives -300.
            dFehlbetrag = dSummeVorher - dSummeAktuell

            WriteToGruppenDB("Ausgaben", dSummeAktuell, dSummeVorher, dFehlbetrag, "Vorjahresvergleich", False)

        Catch ex As Exception
            altatecClass.altatecWriteLine("Auftragsstatistiken 'Ausgaben' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            CloseQuietly(rst, Conn)
        End Try

        'Kontostand-------------------------------------------------------------------------------------

        dFehlbetrag = 0
        dSummeAktuell = 0
        dSummeVorher = 0

        Try
            For Nummer = 0 To Mandantenzähler - 1

                ' A balance is a snapshot, not a sum. For each client, the latest SKR19 row dated
                ' on or before the cut-off supplies dblSonstiges04. Here the client id is matched
                ' against Gruppennummer2, not Gruppennummer3.
                SQLString = "SELECT dblSonstiges04 AS SummeWert From gruppen Where Gruppe='SKR19' And Gruppennummer2="

                SQLString += MandantenNummern(Nummer)
                SQLString += " And Datum<= '"
                ' Month and day are appended without zero padding in this section, so 5 March
                ' becomes "-3-5" in the date string.
                SQLString += Date.Now.Year & "-"
                SQLString += Date.Now.Month & "-"
                SQLString += Date.Now.Day & "' ORDER BY Datum DESC Limit 1;"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                ' LIMIT 1 can return no row for a client with no balance entry by then, and that
                ' client then adds nothing.
                If rst.RecordCount <> 0 Then
                    dSummeAktuell += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()

                SQLString = "SELECT dblSonstiges04 AS SummeWert From gruppen Where Gruppe='SKR19' And Gruppennummer2="

                SQLString += MandantenNummern(Nummer)
                SQLString += " And Datum<= '"
                SQLString += Date.Now.Year - 1 & "-"
                SQLString += Date.Now.AddYears(-1).Month & "-"
                SQLString += Date.Now.AddYears(-1).Day & "' ORDER BY Datum DESC Limit 1;"

                Conn.Open(altatecClass.mySQL_ConnString, "", "", -1)
                rst.CursorLocation = CursorLocationEnum.adUseClient
                rst.Open(SQLString, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly, -1)
                If rst.RecordCount <> 0 Then
                    dSummeVorher += altatecClass.DBNullConverterDouble(rst.Fields("SummeWert").Value)
                End If
                rst.Close()
                Conn.Close()
            Next

            ' The per-client balances are summed, giving the combined balance today and on the
            ' same day last year.
            dFehlbetrag = dSummeAktuell - dSummeVorher

            WriteToGruppenDB("Kontostand", dSummeAktuell, dSummeVorher, dFehlbetrag, "Vorjahresvergleich", False)

        Catch ex As Exception
            altatecClass.altatecWriteLine("Auftragsstatistiken 'Kontostand' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            CloseQuietly(rst, Conn)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts one comparison row into gruppen. With DeleteGruppe set, it first deletes every row
    ''' whose Gruppe equals sGruppe, so callers pass True only for the first row of a set.
    ''' </summary>
    Public Shared Sub WriteToGruppenDB(sTitle As String, dWert1 As Double, dWert2 As Double, dWert3 As Double, sGruppe As String, Optional DeleteGruppe As Boolean = False)

        Dim GruppeNeu As String

        'Aktuellen Eintrag löschen
        Try
            If DeleteGruppe Then
                ' SQLExecute returns a string, and a non-blank result is treated as error text and
                ' logged. Exceptions thrown by the delete are swallowed, so the insert below still
                ' runs.
                GruppeNeu = altatecClass.SQLExecute("DELETE From gruppen WHERE Gruppe='" & sGruppe & "';", "", False)
                If GruppeNeu.Trim <> "" Then
                    altatecClass.altatecWriteLine("Auftragsstatistiken 'WriteToGruppenDB' | " & GruppeNeu, "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
                End If
            End If

        Catch ex As Exception

        End Try

        Try
            ' The new key comes from getZählerID for gruppen and is inserted unquoted. Each value
            ' is stored twice: Name1 to Name3 get German currency text, so 1234.5 becomes
            ' "1.234,50 €", while dblSonstigesM01 to M03 get invariant text "1234.5".
            ' TitelSonstigestT01 and T02 hold today's date and the date one year back as
            ' dd.MM.yyyy.
            Dim nummer As String = altatecClass.getZählerID("gruppen", "")
            'neuen Eintrag schreiben
            GruppeNeu = altatecClass.SQLExecute("INSERT INTO gruppen (Nummer, Gruppenname, Gruppe, TitelSonstigestT01, TitelSonstigestT02, Name1, Name2, Name3, dblSonstigesM01, dblSonstigesM02, dblSonstigesM03) VALUES (" & nummer & ", " &
                                                                   "'" & sTitle & "', " &
                                                                   "'" & sGruppe & "', " &
                                                                   "'" & Now.ToString("dd.MM.yyyy") & "', " &
                                                                   "'" & Now.AddYears(-1).ToString("dd.MM.yyyy") & "', " &
                                                                   "'" & dWert1.ToString("C2", System.Globalization.CultureInfo.CreateSpecificCulture("de")) & "', " &
                                                                   "'" & dWert2.ToString("C2", System.Globalization.CultureInfo.CreateSpecificCulture("de")) & "', " &
                                                                   "'" & dWert3.ToString("C2", System.Globalization.CultureInfo.CreateSpecificCulture("de")) & "', " &
                                                                   "'" & dWert1.ToString(System.Globalization.CultureInfo.InvariantCulture) & "', " &
                                                                   "'" & dWert2.ToString(System.Globalization.CultureInfo.InvariantCulture) & "', " &
                                                                   "'" & dWert3.ToString(System.Globalization.CultureInfo.InvariantCulture) & "');", "", False)
            ' A non-blank return from the insert is logged, following the same convention as the
            ' delete.
            If GruppeNeu.Trim <> "" Then
                altatecClass.altatecWriteLine("Auftragsstatistiken 'WriteToGruppenDB' | " & GruppeNeu, "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
            End If


        Catch ex As Exception
            ' Unlike the delete step, exceptions from key generation or the insert are logged, not
            ' swallowed.
            altatecClass.altatecWriteLine("Auftragsstatistiken 'WriteToGruppenDB' | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "Auftragsstatistiken", False, True, False, "", "", 0L)
        End Try

    End Sub

End Class
