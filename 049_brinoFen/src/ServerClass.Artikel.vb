' Recomputes per-article sales figures in artikelzusatz for five trailing windows of complete
' months (1, 6, 12, 24 and 36), and separately tidies the EAN codes in Artikel.
' ArtikelDurchschnitt_VK first zeroes all ten statistic columns, then calls
' ArtikelDurchschnitt_VK2 once per window with a BETWEEN date clause. VK2 sums order-position
' amounts and quantities per article and hands each group to ArtikelDurchschnitt_VK3, which writes
' the average price and the revenue. The zeroing must come first because VK3 only touches articles
' that have positions in a window. Errors are logged through altatecClass.altatecWriteLine and are
' not rethrown, and Option Compare Text makes string comparisons here case-insensitive.
Option Compare Text

Imports ADODB

Partial Public Class ServerClass

    ''' <summary>
    ''' Entry point for the sales statistics. The reset block and the five window runs are in
    ''' separate Try blocks, so the runs still execute even if a reset statement throws.
    ''' </summary>
    Public Shared Sub ArtikelDurchschnitt_VK()
        ' Each sRet holds the string returned by one reset statement. The code treats a non-empty
        ' result as error text, and a statement that never ran leaves its variable empty, so
        ' nothing is logged for it.
        Dim sRet1 As String = ""
        Dim sRet2 As String = ""
        Dim sRet3 As String = ""
        Dim sRet4 As String = ""
        Dim sRet5 As String = ""
        Dim sRet6 As String = ""
        Dim sRet7 As String = ""
        Dim sRet8 As String = ""
        Dim sRet9 As String = ""
        Dim sRet10 As String = ""

        altatecClass.altatecWriteLine("Starte Artikeldurchschnitt VK!", "weiss", 2000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)

        ' All ten resets share one Try, so an exception stops the remaining resets. The WHERE <>0
        ' filters limit the writes to rows that are not already zero.
        Try
            sRet1 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Durchschnitt1Monate = 0 WHERE (((artikelzusatz.Durchschnitt1Monate)<>0));", "", False)
            sRet2 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Durchschnitt6Monate = 0 WHERE (((artikelzusatz.Durchschnitt6Monate)<>0));", "", False)
            sRet3 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Durchschnitt12Monate = 0 WHERE (((artikelzusatz.Durchschnitt12Monate)<>0));", "", False)
            sRet4 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Durchschnitt24Monate = 0 WHERE (((artikelzusatz.Durchschnitt24Monate)<>0));", "", False)
            sRet5 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Durchschnitt36Monate = 0 WHERE (((artikelzusatz.Durchschnitt36Monate)<>0));", "", False)
            sRet6 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Umsatz1Monate = 0 WHERE (((artikelzusatz.Umsatz1Monate)<>0));", "", False)
            sRet7 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Umsatz6Monate = 0 WHERE (((artikelzusatz.Umsatz6Monate)<>0));", "", False)
            sRet8 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Umsatz12Monate = 0 WHERE (((artikelzusatz.Umsatz12Monate)<>0));", "", False)
            sRet9 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Umsatz24Monate = 0 WHERE (((artikelzusatz.Umsatz24Monate)<>0));", "", False)
            sRet10 = altatecClass.SQLExecute("UPDATE artikelzusatz SET artikelzusatz.Umsatz36Monate = 0 WHERE (((artikelzusatz.Umsatz36Monate)<>0));", "", False)

        Catch ex As Exception
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 1 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End Try

        ' Log labels follow a pattern: 2.n is the Durchschnitt column and 3.n the Umsatz column
        ' for the n-month window.
        If (sRet1.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 2.1 | " & sRet1, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If

        If (sRet2.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 2.6 | " & sRet2, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet3.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 2.12 | " & sRet3, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet4.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 2.24 | " & sRet4, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet5.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 2.36 | " & sRet5, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If


        If (sRet6.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3.1 | " & sRet6, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet7.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3.6 | " & sRet7, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet8.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3.12 | " & sRet8, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If

        If (sRet9.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3.24 | " & sRet9, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If
        If (sRet10.Trim <> "") Then
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3.36 | " & sRet10, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End If


        Try
            altatecClass.altatecWriteLine(" Lauf 1 von 5", "gelb", 2000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            ' The window always ends on the last day of the previous month, so the current month
            ' is excluded. For example, when this runs in March, the range is the first of
            ' February 00:00:00 to February's last day 23:59:59, with that day supplied by
            ' LetzterTagImMonat.
            ArtikelDurchschnitt_VK2("1", "'" & Now.AddMonths(-1).ToString("yyyy-MM") & "-01 00:00:00' and '" & Now.AddMonths(-1).ToString("yyyy-MM") & "-" & altatecClass.LetzterTagImMonat(CInt(Now.AddMonths(-1).ToString("yyyy")), CInt(Now.AddMonths(-1).ToString("MM"))) & " 23:59:59'")

            altatecClass.altatecWriteLine(" Lauf 2 von 5", "gelb", 2000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            ' Only the start moves back N months while the end stays at the close of last month,
            ' giving exactly N full months. Run in March, the 6-month window covers September
            ' through February.
            ArtikelDurchschnitt_VK2("6", "'" & Now.AddMonths(-6).ToString("yyyy-MM") & "-01 00:00:00' and '" & Now.AddMonths(-1).ToString("yyyy-MM") & "-" & altatecClass.LetzterTagImMonat(CInt(Now.AddMonths(-1).ToString("yyyy")), CInt(Now.AddMonths(-1).ToString("MM"))) & " 23:59:59'")


            altatecClass.altatecWriteLine(" Lauf 3 von 5", "gelb", 2000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            ArtikelDurchschnitt_VK2("12", "'" & Now.AddMonths(-12).ToString("yyyy-MM") & "-01 00:00:00' and '" & Now.AddMonths(-1).ToString("yyyy-MM") & "-" & altatecClass.LetzterTagImMonat(CInt(Now.AddMonths(-1).ToString("yyyy")), CInt(Now.AddMonths(-1).ToString("MM"))) & " 23:59:59'")

            altatecClass.altatecWriteLine(" Lauf 4 von 5", "gelb", 2000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            ArtikelDurchschnitt_VK2("24", "'" & Now.AddMonths(-24).ToString("yyyy-MM") & "-01 00:00:00' and '" & Now.AddMonths(-1).ToString("yyyy-MM") & "-" & altatecClass.LetzterTagImMonat(CInt(Now.AddMonths(-1).ToString("yyyy")), CInt(Now.AddMonths(-1).ToString("MM"))) & " 23:59:59'")

            altatecClass.altatecWriteLine(" Lauf 5 von 5", "gelb", 2000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            ArtikelDurchschnitt_VK2("36", "'" & Now.AddMonths(-36).ToString("yyyy-MM") & "-01 00:00:00' and '" & Now.AddMonths(-1).ToString("yyyy-MM") & "-" & altatecClass.LetzterTagImMonat(CInt(Now.AddMonths(-1).ToString("yyyy")), CInt(Now.AddMonths(-1).ToString("MM"))) & " 23:59:59'")

            altatecClass.altatecWriteLine("Fertig!", "weiss", 5000, False, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)


        Catch ex As Exception
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK 3 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End Try

    End Sub

    ''' <summary>
    ''' xMonate is pasted into the column names Durchschnitt{x}Monate and Umsatz{x}Monate.
    ''' sDatumBetween is inserted verbatim after BETWEEN, so it must be two quoted datetime literals
    ''' joined by "and".
    ''' </summary>
    Public Shared Sub ArtikelDurchschnitt_VK2(ByVal xMonate As String, ByVal sDatumBetween As String)
        Dim sSQL As String = ""
        ' sZeile is a progress marker included in the error log, showing which step was reached
        ' before a failure.
        Dim sZeile As String = "1000"
        Dim myConn As Connection = Nothing

        Try
            Dim recSet As New Recordset
            Dim recSet2 As New Recordset
            myConn = New Connection
            myConn.Open(altatecClass.mySQL_ConnString)
            ' A client-side cursor makes RecordCount return the real row count, which is printed
            ' below; with a server cursor ADO may report -1.
            recSet.CursorLocation = CursorLocationEnum.adUseClient

            sZeile = "1000"
            ' Groups positions of orders whose RngDruckDatum lies in the window by article,
            ' producing the total amount and total quantity per article.
            sSQL = "SELECT auftragpos0.InterneArtikelnummer, Sum(auftragpos0.dblGesamtPreisEuro) AS SUM_EUR, Sum(auftragpos0.Menge) AS SUM_Menge "
            sSQL = sSQL & "FROM auftrag0 INNER JOIN auftragpos0 ON "
            sSQL = sSQL & "auftrag0.Nummer = auftragpos0.InterneAuftragsnummer "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & "auftrag0.RngDruckDatum Between " & sDatumBetween & " "
            sSQL = sSQL & "GROUP BY auftragpos0.InterneArtikelnummer;"

            sZeile = "1010"
            recSet.Open(sSQL, myConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            sZeile = "1020"
            Console.WriteLine(" Anzahl: " & recSet.RecordCount & " / " & "Interne Artikelnummer:")

            sZeile = "1030"
            While Not recSet.EOF
                sZeile = "1040"
                ' Every grouped row leads to two separate UPDATE statements in VK3. VK3 catches
                ' its own exceptions, so one article failing does not stop the loop.
                ArtikelDurchschnitt_VK3(xMonate, recSet!InterneArtikelnummer.Value, recSet!SUM_EUR.Value, recSet!SUM_Menge.Value)
                sZeile = "1050"
                ' Console cursor calls can throw when there is no interactive console, for example
                ' with redirected output. They are wrapped so progress display never aborts the
                ' run.
                Try
                    sZeile = "1060"
                    Console.CursorLeft = 0
                    Console.CursorVisible = False
                    ' The trailing spaces overwrite any remaining characters of a longer article
                    ' number printed on the same line before.
                    Console.Write(" " & recSet!InterneArtikelnummer.Value & "                      ")
                    sZeile = "1070"
                Catch ex As Exception
                End Try

                recSet.MoveNext()
            End While
            sZeile = "1080"
            recSet.Close()
            myConn.Close()
            sZeile = "1090"
            Try
                Console.CursorLeft = 0
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' Logs the marker and the full SQL alongside the error, so a failing date clause can
            ' be seen as it was built.
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK2 | " & altatecClass.getErr(ex) & vbCrLf & "Zeile: " & sZeile & vbCrLf & "SQL: " & sSQL, "drot", 5000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        Finally
            ' Closes the connection when an exception skipped the normal Close calls above.
            If myConn IsNot Nothing AndAlso myConn.State <> ObjectStateEnum.adStateClosed Then
                myConn.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes the average price and the revenue for one article and window. Each update has its own
    ''' Try, so a failed average still lets the revenue be written.
    ''' </summary>
    Public Shared Sub ArtikelDurchschnitt_VK3(ByVal xMonate As String, ByVal siArtNo As String, ByVal dSummeEUR As Double, ByVal dSummeMenge As Double)
        Try
            Dim sRet1 As String = ""
            ' A zero total quantity writes 0 instead of dividing, which would otherwise yield
            ' Infinity or NaN for a Double.
            If (dSummeMenge = 0) Then
                sRet1 = altatecClass.SQLExecute("UPDATE artikelzusatz SET Durchschnitt" & xMonate & "Monate=0 WHERE Nummer=" & siArtNo & ";", "", False)
            Else
                ' The number is formatted with the current culture and then rewritten for SQL.
                ' With a comma-decimal culture, 150 EUR / 4 pieces = 37.5 formats as "37,5";
                ' dropping dots and turning the comma into a dot gives "37.5". Nummer is compared
                ' unquoted, so siArtNo must be numeric.
                sRet1 = altatecClass.SQLExecute("UPDATE artikelzusatz SET Durchschnitt" & xMonate & "Monate=" & (dSummeEUR / dSummeMenge).ToString.Replace(".", "").Replace(",", ".") & " WHERE Nummer=" & siArtNo & ";", "", False)
            End If


            If (sRet1.Trim <> "") Then
                altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK3.1-1 | " & sRet1, "drot", 1000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK3-1 | " & altatecClass.getErr(ex), "drot", 1000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End Try

        Try
            Dim sRet2 As String = ""
            ' Revenue is written even when the quantity was zero, using the same culture-to-SQL
            ' number rewriting as the average.
            sRet2 = altatecClass.SQLExecute("UPDATE artikelzusatz SET Umsatz" & xMonate & "Monate=" & dSummeEUR.ToString.Replace(".", "").Replace(",", ".") & " WHERE Nummer=" & siArtNo & ";", "", False)
            If (sRet2.Trim <> "") Then
                altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK3.2-2 | " & sRet2, "drot", 1000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
            End If

        Catch ex As Exception
            altatecClass.altatecWriteLine("ArtikelDurchschnitt_VK3-2 | " & altatecClass.getErr(ex), "drot", 1000, True, CStr(0), "", "", "ArtikelDurchschnitt_VK", False, True, False, "", "", 0L)
        End Try

    End Sub

    ''' <summary>
    ''' Walks every article through an updatable optimistic-lock recordset and edits the EANCode
    ''' field in place, saving only the rows whose value actually changes.
    ''' </summary>
    Public Shared Sub ArtikelEANCodeReOrg()

        Dim myConn As Connection = Nothing
        Try
            Dim sSQL As String = ""
            Dim recSet As New Recordset
            myConn = New Connection
            Dim sEANCode As String = ""

            myConn.Open(altatecClass.mySQL_ConnString)
            recSet.CursorLocation = CursorLocationEnum.adUseClient

            sSQL = "Select Nummer, EANCode From Artikel;"
            recSet.Open(sSQL, myConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            While Not recSet.EOF
                ' Appending "" turns a database null into an empty string, so articles without a
                ' code are skipped by the next check.
                sEANCode = CStr(recSet!EANCode.Value & "")

                If sEANCode <> "" Then

                    ' Zu bereinigende Zeichen: 
                    '     Enter und Leerzeichen
                    sEANCode = sEANCode.Replace(vbCr, "").Replace(vbLf, "").Trim

                    ' Only rows whose cleaned code differs are saved, so unchanged rows cost no
                    ' update. Because only line breaks and outer spaces are removed, a mismatch
                    ' always means such characters were present.
                    If recSet!EANCode.Value <> sEANCode Then
                        recSet!EANCode.Value = sEANCode
                        ' Each update has its own Try, so one rejected row is logged and the walk
                        ' continues with the next article.
                        Try
                            recSet.Update()
                        Catch ex As Exception
                            altatecClass.altatecWriteLine("ArtikelEANCodeReOrg 1 | " & altatecClass.getErr(ex), "drot", 5000, True, CStr(0), "", "", "ArtikelEANCodeReOrg", False, True, False, "", "", 0L)
                        End Try

                    End If

                End If

                recSet.MoveNext()
            End While
            recSet.Close()
            myConn.Close()
        Catch ex As Exception
            altatecClass.altatecWriteLine("ArtikelEANCodeReOrg 2 | " & altatecClass.getErr(ex), "drot", 15000, True, CStr(0), "", "", "ArtikelEANCodeReOrg", False, True, False, "", "", 0L)
        Finally
            ' Ensures the connection is closed when an exception left it open.
            If myConn IsNot Nothing AndAlso myConn.State <> ObjectStateEnum.adStateClosed Then
                myConn.Close()
            End If
        End Try
    End Sub


End Class
