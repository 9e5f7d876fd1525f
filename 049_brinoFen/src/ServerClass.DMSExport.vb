' Takes one correspondence record and either passes it on to Export_DMS3 or deletes its queued dms
' row. Export_DMS2 reads the korrespondenz row and looks up the company name. It turns the
' print-type and KZ codes into readable labels. Depending on KZ, it fills subject, amount and
' reference numbers from auftrag0, angebotkopf or bestell, or from the stored file path. Option
' Compare Text makes every string comparison here case-insensitive, including the Select Case
' branches, so "re" matches "RE".
Option Compare Text

Partial Public Class ServerClass

    ''' <summary>
    ''' sDMSNummer identifies the dms row that is deleted when nothing is exported. sKorrNummer
    ''' selects the korrespondenz row. Both go through CLng(Val(...)), so text that is not numeric
    ''' becomes 0, and "12.7" rounds to 13.
    ''' </summary>
    Public Shared Sub Export_DMS2(ByVal sDMSNummer As String, ByVal sKorrNummer As String)

        ' s is a progress marker that is updated before each step. The Catch block reports its
        ' last value, which shows where a failure happened.
        Dim s As String = ""
        Dim kNummer As String = ""

        s = "10000"
        altatecClass.altatecWriteLine("Exportiere: '" & sKorrNummer & "'", "weiß", 0, False, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)
        s = "10010"

        Dim sFehler As String = ""
        Dim ok As Boolean
        Dim sStatus As String = ""
        Dim sAnwender As String = ""
        Dim sASP As String = ""
        Dim sDruckart As String = ""
        Dim sZeit As String = ""
        Dim sDatum As String = ""
        Dim sBetrag As String = ""

        Dim sKorrNummer2 As String = ""
        Dim sPfad As String = ""
        Dim sZuweisung As String = ""
        Dim sKurzzeichen As String = ""
        Dim sBetreff As String = ""
        Dim sDMSNummer3 As String = ""
        Dim sKorrNummer3 As String = ""
        Dim sVorname As String = ""
        Dim sNachname As String = ""
        Dim sFirmaName As String = ""
        Dim sSicherheitsStufe As String = ""
        Dim sFirma2 As String = ""
        Dim sProjekt As String = ""

        Dim sSeriennummern As String = ""

        Try

            s = "10020"
            ' Only the first row is read. Note the crossed mapping: column Anwender goes into sASP
            ' and column ASP goes into sAnwender, and Export_DMS3 receives them in that order.
            Using dt As System.Data.DataTable = altatecClass.getDataTable("SELECT ALTATECNummer, Betreff, Uhrzeit, Cc, Anwender_Telefax, KZ, Druckart, WordPfad_TelefaxNummer, Status, Anwender, ASP, SicherheitsStufe FROM korrespondenz WHERE Nummer=" & CLng(Val(sKorrNummer)) & ";", sFehler, "")
                s = "10030"

                With dt
                    If .Rows.Count <> 0 Then
                        s = "10040"
                        kNummer = .Rows(0).Item("ALTATECNummer").ToString
                        s = "10050"
                        sBetreff = .Rows(0).Item("Betreff").ToString
                        s = "10060"
                        sZeit = .Rows(0).Item("Uhrzeit").ToString
                        s = "10070"
                        sDMSNummer3 = .Rows(0).Item("Cc").ToString
                        s = "10080"
                        sProjekt = .Rows(0).Item("Anwender_Telefax").ToString
                        s = "10090"
                        sPfad = .Rows(0).Item("WordPfad_TelefaxNummer").ToString
                        s = "10100"
                        sZuweisung = .Rows(0).Item("KZ").ToString
                        s = "10110"
                        sDruckart = .Rows(0).Item("Druckart").ToString
                        s = "10120"
                        sStatus = .Rows(0).Item("Status").ToString
                        s = "10130"
                        sASP = .Rows(0).Item("Anwender").ToString
                        s = "10140"
                        sAnwender = .Rows(0).Item("ASP").ToString
                        s = "10150"
                        sSicherheitsStufe = .Rows(0).Item("SicherheitsStufe").ToString
                        s = "10160"
                    Else
                        s = "10170"
                        ' When the correspondence row is missing, the dms row is deleted and the
                        ' method returns at once. The Using block still disposes the table on Exit
                        ' Sub.
                        altatecClass.altatecWriteLine("  KorrID '" & sKorrNummer & "' nicht gefunden.", "weiß", 1000, True, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)
                        s = "10180"
                        altatecClass.SQLExecute("DELETE FROM dms Where Nummer=" & CLng(Val(sDMSNummer)) & ";", "", False)
                        Exit Sub
                    End If
                End With
            End Using

            s = "10190"
            ' sFehler is passed to the query and is logged in red when it holds any text
            ' afterwards. The method still continues with whatever fields were read.
            If sFehler.Trim <> "" Then altatecClass.altatecWriteLine("Export_DMS2-1 | " & sFehler, "drot", 15000, True, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)
            s = "10200"
            ' A missing or non-numeric company number, such as an empty ALTATECNummer, is replaced by
            ' the fixed value, so the name lookup always gets a number.
            If Not IsNumeric(kNummer) Then kNummer = "999999999"

            s = "10205"
            ' After this call, sFirma2 is built from sVorname and sNachname. Trim removes the
            ' joining space when one part is empty, so "" and "Meier" give "Meier".
            sFirmaName = altatecClass.getFirmaName(kNummer, sNachname, sVorname)

            s = "10210"
            sFirma2 = Trim(sVorname & " " & sNachname)
            s = "10220"

            ' Only D, E, F and S are translated. Any other code, such as "V", keeps its raw value
            ' and so can still be tested below.
            Select Case sDruckart
                Case "D"
                    sDruckart = "Druck"
                Case "E"
                    sDruckart = "Email"
                Case "F"
                    sDruckart = "Telefax"
                Case "S"
                    sDruckart = "Gespeichert"
            End Select
            ' When the status is blank, the readable print type is used as the status.
            If sStatus.Trim = "" Then sStatus = sDruckart

            s = "10230"
            ' Telefax (incl. Anhang) merken, wenn nicht als PDF gespeichert
            ok = True
            ' "V" passes through the mapping above unchanged. Such records get no export, and
            ' their dms row is removed immediately.
            If sDruckart.ToUpper.Trim = "V" Then
                s = "10240"
                ' Übertrag unterdrücken, da nur Vormerkung
                ok = False
                altatecClass.SQLExecute("DELETE FROM dms Where Nummer=" & CLng(Val(sDMSNummer)) & ";", "", False)
                s = "10250"
            Else
                s = "10260"
                Select Case sZuweisung.ToUpper.Trim   ' Mit-Rechnungsnummer oder Mit-Seriennummer hinzufügen, wenn möglich
                    ' The thirteen billing and dunning codes share one lookup. sDMSNummer3, read
                    ' from the Cc column, is used as the auftrag0 number.
                    Case "RE", "SR", "GS", "LI", "AB", "M1", "M2", "M3", "M4", "A1", "A2", "A3", "A4"

                        Select Case sZuweisung.ToUpper.Trim
                            Case "RE" : sKorrNummer3 = "Rechnung"
                            Case "SR" : sKorrNummer3 = "Schlußrechnung"
                            Case "GS" : sKorrNummer3 = "Gutschrift"
                            Case "LI" : sKorrNummer3 = "Lieferschein"
                            Case "AB" : sKorrNummer3 = "Auftragsbestätigung"
                            Case "M1" : sKorrNummer3 = "1. Mahnung"
                            Case "M2" : sKorrNummer3 = "2. Mahnung"
                            Case "M3" : sKorrNummer3 = "3. Mahnung"
                            Case "M4" : sKorrNummer3 = "4. Mahnung"
                            Case "A1" : sKorrNummer3 = "1. Akontoforderung"
                            Case "A2" : sKorrNummer3 = "2. Akontoforderung"
                            Case "A3" : sKorrNummer3 = "3. Akontoforderung"
                            Case "A4" : sKorrNummer3 = "4. Akontoforderung"
                        End Select

                        s = "10270"
                        Using dt As System.Data.DataTable = altatecClass.getDataTable("SELECT Auftragsnummer, Rechnungsnummer, Auftragstext1, dblDruckNettoEuro FROM auftrag0 WHERE Nummer=" & CLng(Val(sDMSNummer3)) & ";", sFehler, "")

                            With dt
                                If .Rows.Count <> 0 Then
                                    s = "10280"
                                    ' Delivery notes, order confirmations and A1 to A4 use the
                                    ' order number. RE, SR, GS and M1 to M4 use the invoice
                                    ' number. If no auftrag0 row exists, both numbers stay empty
                                    ' and sBetreff keeps the correspondence subject.
                                    If sZuweisung.ToUpper.Trim = "LI" OrElse sZuweisung.ToUpper.Trim = "AB" OrElse sZuweisung.ToUpper.Trim = "A1" OrElse sZuweisung.ToUpper.Trim = "A2" OrElse sZuweisung.ToUpper.Trim = "A3" OrElse sZuweisung.ToUpper.Trim = "A4" Then
                                        sKorrNummer2 = .Rows(0).Item("Auftragsnummer").ToString
                                    Else
                                        sKorrNummer2 = .Rows(0).Item("Rechnungsnummer").ToString
                                    End If
                                    s = "10290"
                                    sKurzzeichen = .Rows(0).Item("Auftragsnummer").ToString
                                    s = "10300"
                                    sBetreff = .Rows(0).Item("Auftragstext1").ToString
                                    s = "10310"
                                    sBetrag = .Rows(0).Item("dblDruckNettoEuro").ToString
                                    s = "10320"
                                End If
                            End With
                        End Using
                        s = "10330"
                        If sFehler.Trim <> "" Then altatecClass.altatecWriteLine("Export_DMS2-2 | " & sFehler, "drot", 15000, True, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)

                        s = "10340"

                        ' Serial numbers are collected only for the MEDSER customisation. They are
                        ' joined in sort order with a trailing separator, so "A1" and "B2" give
                        ' "A1|B2|".
                        sSeriennummern = ""
                        If altatecClass.gAnpassungsnummer = "MEDSER" Then
                            ' The inner Try discards any exception from the serial-number query. A
                            ' failure there leaves sSeriennummern partly filled or empty and does
                            ' not stop the export.
                            Try
                                Using dt As System.Data.DataTable = altatecClass.getDataTable("SELECT Nummer, Seriennummer FROM seriennummern WHERE InterneAuftragsnummerNummer=" & CLng(Val(sDMSNummer3)) & " ORDER BY Seriennummer;", sFehler, "")
                                    If dt.Rows.Count <> 0 Then
                                        For i As Integer = 0 To dt.Rows.Count - 1
                                            sSeriennummern &= dt.Rows(i).Item("Seriennummer").ToString & "|"
                                        Next
                                    End If
                                End Using
                                If sFehler.Trim <> "" Then altatecClass.altatecWriteLine("Export_DMS | " & sFehler, "drot", 15000, True, CStr(0), "", "", "Export_DMS", False, True, False, "", "", 0L)
                            Catch ex As Exception
                            End Try
                        End If


                    ' For offers, the offer number from Cc is used both as Kurzzeichen and as the
                    ' document number. Subject and amount come from angebotkopf when the row
                    ' exists.
                    Case "AG"
                        s = "10350"
                        sKorrNummer3 = "Angebot"
                        Using dt As System.Data.DataTable = altatecClass.getDataTable("SELECT AuftragstextIntern, dblNettoEuro FROM angebotkopf WHERE Nummer=" & CLng(Val(sDMSNummer3)) & ";", sFehler, "")

                            s = "10360"
                            With dt
                                If .Rows.Count <> 0 Then
                                    s = "10370"
                                    sBetreff = .Rows(0).Item("AuftragstextIntern").ToString
                                    s = "10380"
                                    sBetrag = .Rows(0).Item("dblNettoEuro").ToString
                                    s = "10390"
                                End If
                            End With
                        End Using

                        s = "10400"
                        sKurzzeichen = sDMSNummer3
                        sKorrNummer2 = sDMSNummer3

                        s = "10410"
                    ' Purchase orders work like offers but read from bestell. The same Cc number
                    ' serves as Kurzzeichen and document number.
                    Case "BB"
                        s = "10420"
                        sKorrNummer3 = "Bestellung"
                        Using dt As System.Data.DataTable = altatecClass.getDataTable("SELECT Beschreibung, dblNettoEuro FROM bestell WHERE Nummer=" & CLng(Val(sDMSNummer3)) & ";", sFehler, "")

                            s = "10430"
                            With dt
                                If .Rows.Count <> 0 Then
                                    s = "10440"
                                    sBetreff = .Rows(0).Item("Beschreibung").ToString
                                    s = "10450"
                                    sBetrag = .Rows(0).Item("dblNettoEuro").ToString
                                    s = "10460"
                                End If
                            End With
                        End Using

                        s = "10470"
                        sKurzzeichen = sDMSNummer3
                        sKorrNummer2 = sDMSNummer3

                        s = "10480"
                    ' For fax entries, the stored path becomes the project value and the
                    ' correspondence number becomes the reference. Only paths ending in .PDF are
                    ' exported; any other fax leads to the delete branch further down.
                    Case "FF"
                        s = "10500"
                        sKorrNummer3 = "Telefax"   ' Pfad wurde hier in WordPfad_TelefaxNummer bereits eingesetzt
                        sProjekt = sPfad
                        sKurzzeichen = sKorrNummer
                        sKorrNummer2 = sKorrNummer
                        If Right(sPfad.ToUpper.Trim, 4) <> ".PDF" Then
                            ok = False
                        End If
                        s = "10510"
                    Case "AR"
                        s = "10520"
                        sKorrNummer3 = "Gescanntes Dokument"   ' Pfad wurde hier in WordPfad_TelefaxNummer bereits eingesetzt
                        sProjekt = sPfad
                        sKurzzeichen = sKorrNummer
                        sKorrNummer2 = sKorrNummer
                        ' Only the last four characters are compared. "scan.jpeg" ends in "JPEG",
                        ' which is not in the list, so that file is rejected even though ".JPG" is
                        ' accepted.
                        Select Case Right(sPfad.ToUpper.Trim, 4)
                            Case ".TIF", ".DOC", ".PDF", ".JPG", ".BMP", ".PNG"
                                ok = True
                            Case Else
                                ok = False
                        End Select
                        s = "10530"
                    ' Attached files are exported whatever their extension, because ok is left
                    ' True here.
                    Case "AH"
                        s = "10520"
                        sKorrNummer3 = "Angehängte Datei"   ' Pfad wurde hier in WordPfad_TelefaxNummer bereits eingesetzt
                        sProjekt = sPfad
                        sKurzzeichen = sKorrNummer
                        sKorrNummer2 = sKorrNummer
                        s = "10535"
                    ' Service reports take Kurzzeichen and document number from Cc. The project
                    ' value read from the correspondence is kept.
                    Case "SP"
                        s = "10540"
                        sKorrNummer3 = "Servicereport"
                        sProjekt = sProjekt
                        sKurzzeichen = sDMSNummer3
                        sKorrNummer2 = sDMSNummer3
                        s = "10550"

                End Select

                s = "10560"

                ' Zeit am Ende anpassen:
                If sZeit.Length < 10 Then sZeit = CType(Now, String)
                s = "10570"
                ' The first 10 characters are taken as the date part. A value shaped like
                ' "dd.mm.yyyy hh:mm" yields "dd.mm.yyyy".
                If sZeit.Length > 10 Then
                    sDatum = sZeit.Substring(0, 10)
                Else
                    sDatum = sZeit
                End If

                s = "10580"
                ' When the order lookup found nothing or the field was blank, the reference falls
                ' back to Kurzzeichen. A KZ value not listed above leaves both empty and
                ' sKorrNummer3 empty, yet ok stays True and the record is still exported.
                If sKorrNummer2.Trim = "" Then sKorrNummer2 = sKurzzeichen
                s = "10590"
                If ok Then
                    s = "10600"
                    ' All collected values are passed by position, so the argument order must
                    ' match the Export_DMS3 signature exactly.
                    Export_DMS3(sDMSNummer, sKorrNummer2, sKorrNummer3, sDatum, sKurzzeichen, kNummer, sFirmaName, sProjekt, sZuweisung, sKorrNummer, sBetreff, sStatus, sBetrag, sASP, sAnwender, sSicherheitsStufe, sFirma2, sSeriennummern, False)
                    s = "10610"
                Else
                    s = "10620"
                    ' A rejected record is logged together with its KZ, and then its dms row is
                    ' deleted.
                    altatecClass.altatecWriteLine("  KorrID '" & sKorrNummer & "' (KZ: '" & sZuweisung & "') nicht übertragen.", "weiß", 1000, True, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)
                    s = "10630"
                    altatecClass.SQLExecute("DELETE FROM dms Where Nummer=" & CLng(Val(sDMSNummer)) & ";", "", False)
                    s = "10640"
                End If
                s = "10650"

            End If

        Catch ex As Exception
            ' On any exception, the error and the last progress marker are logged. Unlike the
            ' rejection paths, this path leaves the dms row in place.
            altatecClass.altatecWriteLine("Export_DMS2-3 | Zeile: '" & s & "'" & vbNewLine & altatecClass.getErr(ex), "drot", 15000, True, CStr(0), "", "", "Export_DMS2", False, True, False, "", "", 0L)
        End Try

    End Sub

End Class
