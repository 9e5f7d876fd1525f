' Imports customer data into the Adressen table through ADODB recordsets. Each method opens its
' own connection on mySQL_ConnString and closes it on success and in its Catch.
' FENVAVEL_NAV_Kunden_altatec2 creates or refreshes an address from one split row keyed by
' Kundennummer, and FENVAVEL_NAV_Kunden_altatec3 writes turnover, open-item and credit figures
' onto that address. FENVAVEL_NAV_Kunden_altatec_SB walks fenvavel_adressenzusatz and hands each
' row to FENVAVEL_NAV_Kunden_altatec_SB2. FENVAVEL_NAV_KuKr_altatec feeds each number from a code
' page 850 list to FENVAVEL_NAV_Kunden_GeAenderte. Errors are logged with the key and not
' rethrown, so one bad row does not stop a caller's loop; Option Compare Text makes = and <> on
' strings ignore case.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Exchange.WebServices.Data
Imports System.Data.Odbc
Imports Telerik.Windows.Controls
Imports System.IO
Imports ZUGFeRD


Partial Public Class FENVAVEL

    'Pfade der Eingabedateien



    Public Shared Sub FENVAVEL_NAV_Kunden_altatec2(Daten As String())
        ' Declared outside the Try so the Catch can still close the connection.
        Dim gConnection As New ADODB.Connection
        Try
            Dim sBasis As String = ""

            Dim gRSKunden As New ADODB.Recordset
            Dim sSQL As String = ""
            Dim MatchCode As String = ""

            Dim sPLZOrt As String = ""
            Dim sPLZ As String = ""
            Dim sOrt As String = ""

            gConnection.Open(mySQL_ConnString)
            ' CLng turns the key into a number before it enters the SQL text, so only digits reach
            ' the query; a key CLng cannot convert raises an error that goes straight to the
            ' Catch.
            sSQL = "SELECT * FROM Adressen Where Kundennummer=" & CLng(Daten(0)) & ";"

            gRSKunden.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            gRSKunden.Open(sSQL, gConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' The client cursor makes RecordCount exact. When it is zero, a new address is
            ' created, and only new addresses get an ALTATECNummer and creation stamps.
            If gRSKunden.RecordCount = 0 Then
                ' AddNew works on the empty result, and the value from getZählerID for
                ' Adressenzaehler becomes the new row's ALTATECNummer.
                gRSKunden.AddNew()
                MatchCode = getZählerID("Adressenzaehler", "")

                gRSKunden.Fields("ALTATECNummer").Value = MatchCode
                gRSKunden.Fields("Kundennummer").Value = Daten(0)
                gRSKunden.Fields("Angelegt_Von").Value = "System"
                ' Stamps are stored as Now.ToString, so their text follows the current culture's
                ' date format.
                gRSKunden.Fields("Angelegt_Am").Value = Now.ToString
                gRSKunden.Fields("Geändert_Von").Value = "System"
                gRSKunden.Fields("Geändert_Am").Value = Now.ToString

            End If

            ' From here on, every field is written on each import, whether the address is new or
            ' existing.
            gRSKunden.Fields("MatchCode").Value = Daten(22)

            gRSKunden.Fields("FB1").Value = Daten(1)
            gRSKunden.Fields("FB2").Value = Daten(2)
            gRSKunden.Fields("Strasse").Value = Daten(3)


            ' Postcode and town share one field and are split at the first space; for "12345
            ' Berlin Mitte" InStr gives 6, Left(6) trimmed is "12345" and Right(18 - 6) is "Berlin
            ' Mitte".
            sPLZOrt = Daten(4)
            If InStr(sPLZOrt, " ") Then
                sPLZ = (Left(sPLZOrt, InStr(sPLZOrt, " "))).Trim
                sOrt = (Right(sPLZOrt, sPLZOrt.Length - InStr(sPLZOrt, " "))).Trim
            Else
                ' With no space the whole text is taken as the town and the postcode stays empty.
                sPLZ = ""
                sOrt = sPLZOrt
            End If

            gRSKunden.Fields("PLZ").Value = sPLZ
            gRSKunden.Fields("Ort").Value = sOrt

            ' sBasis is passed into getLandISO2 and then stored in BasisNr.
            gRSKunden.Fields("Land").Value = getLandISO2(Daten(5), sBasis)
            gRSKunden.Fields("BasisNr").Value = sBasis

            ' The comparison ignores case, so "de" also selects 19 and tax key 1; any other value,
            ' including an empty country, gets 0 and key 4.
            If gRSKunden.Fields("Land").Value = "DE" Then
                gRSKunden.Fields("MwSt").Value = "19"
                gRSKunden.Fields("SteuerSchluessel").Value = "1"
            Else
                gRSKunden.Fields("MwSt").Value = "0"
                gRSKunden.Fields("SteuerSchluessel").Value = "4"
            End If


            If IsNumeric(Daten(0)) Then
                Dim tmpKundennummer As Long = CLng(Daten(0))
                ' And binds tighter than Or, so the groups are 40000–68999 and 80000–99999; for
                ' example, 50000 gives "Graf Barf" and 70000 gives "Kunde".
                If tmpKundennummer >= 40000 And tmpKundennummer <= 68999 Or tmpKundennummer >= 80000 And tmpKundennummer <= 99999 Then
                    gRSKunden.Fields("Adressgruppe").Value = "Graf Barf"
                Else
                    gRSKunden.Fields("Adressgruppe").Value = "Kunde"
                End If
            Else
                gRSKunden.Fields("Adressgruppe").Value = "Kunde"
            End If
            ' This counter rises on every import of the customer, and also in
            ' FENVAVEL_NAV_Kunden_GeAenderte.
            gRSKunden.Fields("Ue48").Value = DBNullConverterLong(gRSKunden.Fields("Ue48").Value) + 1

            ' Daten(20) fills both Rabatt1 and SonstigesText03, and Daten(29) fills both
            ' SonstigesText02 and TourGebiet.
            gRSKunden.Fields("Rabatt1").Value = Daten(20)
            gRSKunden.Fields("Rabatt2").Value = DBNullConverterInteger(Daten(15))
            gRSKunden.Fields("Rabatt3").Value = Daten(16)
            gRSKunden.Fields("Rabatt4").Value = Daten(17)
            gRSKunden.Fields("Waehrung").Value = Daten(26)
            gRSKunden.Fields("Lieferbedingungen").Value = Daten(12)
            gRSKunden.Fields("SonstigesText02").Value = Daten(29)
            gRSKunden.Fields("SonstigesText03").Value = Daten(20) 'Rabatttext
            gRSKunden.Fields("SonstigesText04").Value = Daten(23) 'Kundenklasse
            gRSKunden.Fields("SonstigesText05").Value = Daten(27) 'Abweichende Debitorennummer
            gRSKunden.Fields("Firmengroesse").Value = Daten(7)  'Teileanzahl
            ' A plus sign is stripped before NurZahlen, and FormatNumber rounds to two decimals
            ' using the current culture's separators; the fallback is the literal "0,00".
            If IsNumeric(Daten(14)) Then
                gRSKunden.Fields("Adressart").Value = FormatNumber(NurZahlen(Daten(14).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("Adressart").Value = "0,00"
            End If

            If IsNumeric(Daten(28)) Then
                gRSKunden.Fields("Brachne").Value = FormatNumber(NurZahlen(Daten(28).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("Brachne").Value = "0,00"
            End If

            gRSKunden.Fields("TourGebiet").Value = Daten(29)
            gRSKunden.Fields("Lieferart").Value = Daten(13)

            ' Until Update, every change exists only in the recordset; an error before it, such as
            ' Daten having fewer than 42 entries, leaves the row unsaved.
            gRSKunden.Fields("EigeneKundenNr").Value = Daten(34)
            gRSKunden.Fields("USTID").Value = Daten(41)

            gRSKunden.Update()
            gRSKunden.Close()
            gConnection.Close()

        Catch ex As Exception
            altatecWriteLine(getErr(ex) & vbCrLf & "Kundennummer: " & Daten(0), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec2", False, True, False, "", "", 0)
            ' The state is tested bitwise because Close on an already closed connection raises an
            ' error.
            If (gConnection.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then gConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Copies clerk (sb), bonus, class and the two yes/no flags from fenvavel_adressenzusatz onto
    ''' matching addresses.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Kunden_altatec_SB()
        Try
            Dim sStartZeit As String
            ' The start time is kept as text, and DateDiff parses it back to give the elapsed
            ' seconds in the closing log line.
            sStartZeit = Now.ToString
            Dim gRSKunden As New ADODB.Recordset
            Dim gConnection As New ADODB.Connection
            Dim sSQL As String = ""
            altatecWriteLine("Setze SB in Adressen...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec_SB", False, True, False, "", "", 0)
            ' NULLs are blanked first so that the <> comparisons in FENVAVEL_NAV_Kunden_altatec_SB2
            ' compare strings with strings. The yes/no fields are not normalised here.
            SQLExecute("UPDATE adressen SET Kontakt='' WHERE Kontakt Is NULL;", "", False)
            SQLExecute("UPDATE adressen SET SonstigesText06='' WHERE SonstigesText06 Is NULL;", "", False)
            SQLExecute("UPDATE adressen SET SonstigesText07='' WHERE SonstigesText07 Is NULL;", "", False)

            ' This connection serves only the read-only list; FENVAVEL_NAV_Kunden_altatec_SB2
            ' opens another connection for each row.
            gConnection.Open(mySQL_ConnString)
            sSQL = "SELECT ALTATECNummer, sb, bonus, kunden_klasse, referenz_kunde, inlandskunde FROM fenvavel_adressenzusatz;"

            gRSKunden.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            gRSKunden.Open(sSQL, gConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not gRSKunden.EOF
                ' FENVAVEL_NAV_Kunden_altatec_SB2 catches its own errors, so a failing row is
                ' logged and the loop moves on.
                FENVAVEL_NAV_Kunden_altatec_SB2(gRSKunden)
                gRSKunden.MoveNext()
            Loop
            gRSKunden.Close()
            gConnection.Close()
            altatecWriteLine("Ende SB in Adressen. Dauer: " & DateDiff("s", sStartZeit, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec_SB", False, True, False, "", "", 0)
        End Try

    End Sub


    Public Shared Sub FENVAVEL_NAV_Kunden_altatec_SB2(gRSAdrZusatz As ADODB.Recordset)
        ' sZeile is advanced before each step and printed in the error log to show where a failure
        ' happened.
        Dim sZeile As String = "1000"
        Dim gConnection As New ADODB.Connection
        Try
            Dim gRSKunden As New ADODB.Recordset
            Dim sSQL As String = ""
            gConnection.Open(mySQL_ConnString)
            sSQL = "SELECT ALTATECNummer, Kontakt, SonstigesText06, SonstigesText07, SonstigesJN01, SonstigesJN02 FROM Adressen Where ALTATECNummer='" & DBNullConverterString(gRSAdrZusatz.Fields("ALTATECNummer").Value).Replace("\", "\\").Replace("'", "''") & "';"

            ' This query is the one used. Backslashes and single quotes in the key are doubled
            ' before it goes inside the quoted literal; for example, O'B\1 becomes O''B\\1.
            sSQL = "SELECT * FROM Adressen Where ALTATECNummer='" & DBNullConverterString(gRSAdrZusatz.Fields("ALTATECNummer").Value).Replace("\", "\\").Replace("'", "''") & "';"

            sZeile = "1010"
            gRSKunden.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            sZeile = "1020"

            gRSKunden.Open(sSQL, gConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            sZeile = "1030"

            ' With no address for this key nothing is written, but the recordset and connection
            ' are still closed.
            If gRSKunden.RecordCount <> 0 Then
                sZeile = "1040"
                ' Fields are only assigned when they differ. The comparison ignores case, so
                ' "Müller" against "MÜLLER" counts as equal and is not rewritten.
                If gRSKunden.Fields("Kontakt").Value <> DBNullConverterString(gRSAdrZusatz.Fields("sb").Value) Then
                    gRSKunden.Fields("Kontakt").Value = DBNullConverterString(gRSAdrZusatz.Fields("sb").Value)
                End If
                sZeile = "1050"
                If gRSKunden.Fields("SonstigesText06").Value <> DBNullConverterString(gRSAdrZusatz.Fields("bonus").Value) Then
                    gRSKunden.Fields("SonstigesText06").Value = DBNullConverterString(gRSAdrZusatz.Fields("bonus").Value)
                End If
                sZeile = "1060"
                If gRSKunden.Fields("SonstigesText07").Value <> DBNullConverterString(gRSAdrZusatz.Fields("kunden_klasse").Value) Then
                    gRSKunden.Fields("SonstigesText07").Value = DBNullConverterString(gRSAdrZusatz.Fields("kunden_klasse").Value)
                End If
                sZeile = "1070"

                ' OrElse keeps a NULL flag away from <>, and any NULL flag is always replaced by
                ' the converted value.
                If IsDBNull(gRSKunden.Fields("SonstigesJN01").Value) OrElse gRSKunden.Fields("SonstigesJN01").Value <> DBNullConverterBoolean(gRSAdrZusatz.Fields("referenz_kunde").Value) Then
                    gRSKunden.Fields("SonstigesJN01").Value = DBNullConverterBoolean(gRSAdrZusatz.Fields("referenz_kunde").Value)
                End If
                sZeile = "1080"
                If IsDBNull(gRSKunden.Fields("SonstigesJN02").Value) OrElse gRSKunden.Fields("SonstigesJN02").Value <> DBNullConverterBoolean(gRSAdrZusatz.Fields("inlandskunde").Value) Then
                    gRSKunden.Fields("SonstigesJN02").Value = DBNullConverterBoolean(gRSAdrZusatz.Fields("inlandskunde").Value)
                End If

                sZeile = "1090"
                ' Update runs whenever a matching row exists, even if no field was changed.
                gRSKunden.Update()
                sZeile = "1100"
            End If
            sZeile = "1110"
            gRSKunden.Close()
            sZeile = "1120"
            gConnection.Close()
            sZeile = "1130"

        Catch ex As Exception
            ' The key and sZeile are logged together so the failing address and step can be found.
            altatecWriteLine(getErr(ex) & vbCrLf & "ALTATECNummer: " & gRSAdrZusatz.Fields("ALTATECNummer").Value & vbCrLf & "sZeile: " & sZeile, "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec_SB2", False, True, False, "", "", 0)
            If (gConnection.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then gConnection.Close()
        End Try

    End Sub


    Public Shared Sub FENVAVEL_NAV_Kunden_altatec3(Daten As String())
        Dim gConnection As New ADODB.Connection
        Try
            Dim gRSKunden As New ADODB.Recordset
            Dim sSQL As String = ""

            gConnection.Open(mySQL_ConnString)
            sSQL = "SELECT * FROM Adressen Where Kundennummer=" & CLng(Daten(0)) & ";"

            ' Unlike the other methods this uses a server cursor and never checks for a match, so
            ' an unknown Kundennummer makes the first field write fail, and that failure is
            ' logged.
            gRSKunden.CursorLocation = ADODB.CursorLocationEnum.adUseServer
            gRSKunden.Open(sSQL, gConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Daten(14) also feeds Adressart in FENVAVEL_NAV_Kunden_altatec2. Here the Euro field
            ' gets the formatted text and the Zahl field gets the NurZahlen result.
            If IsNumeric(Daten(14)) Then
                gRSKunden.Fields("WahrenumsatzLJEuro").Value = FormatNumber(NurZahlen(Daten(14).Replace("+", ""), True), 2)
                gRSKunden.Fields("ZahlWahrenumsatzLJ").Value = NurZahlen(Daten(14).Replace("+", ""), True)
            Else
                gRSKunden.Fields("WahrenumsatzLJEuro").Value = "0,00"
                gRSKunden.Fields("ZahlWahrenumsatzLJ").Value = 0
            End If

            ' For the previous year, both fields receive the formatted two-decimal text.
            If IsNumeric(Daten(24)) Then
                gRSKunden.Fields("WahrenumsatzVJEuro").Value = FormatNumber(NurZahlen(Daten(24).Replace("+", ""), True), 2)
                gRSKunden.Fields("ZahlWahrenumsatzVJ").Value = FormatNumber(NurZahlen(Daten(24).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("WahrenumsatzVJEuro").Value = "0,00"
                gRSKunden.Fields("ZahlWahrenumsatzVJ").Value = 0
            End If

            If IsNumeric(Daten(21)) Then
                gRSKunden.Fields("Zahlungsgewohnheiten").Value = FormatNumber(NurZahlen(Daten(21).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("Zahlungsgewohnheiten").Value = "0,00"
            End If

            ' Daten(10) holds the open amount and Daten(8) the credit; both use the same strip,
            ' format and "0,00" fallback.
            If IsNumeric(Daten(10)) Then
                gRSKunden.Fields("EuroOffen").Value = FormatNumber(NurZahlen(Daten(10).Replace("+", ""), True), 2)
                gRSKunden.Fields("ZahlOffen").Value = FormatNumber(NurZahlen(Daten(10).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("EuroOffen").Value = "0,00"
                gRSKunden.Fields("ZahlOffen").Value = 0

            End If

            If IsNumeric(Daten(8)) Then
                gRSKunden.Fields("KreditEuro").Value = FormatNumber(NurZahlen(Daten(8).Replace("+", ""), True), 2)
            Else
                gRSKunden.Fields("KreditEuro").Value = "0,00"
            End If

            ' Every figure is written in this one Update, so an error in any field above saves
            ' none of them.
            gRSKunden.Update()

            gRSKunden.Close()
            gConnection.Close()

        Catch ex As Exception
            altatecWriteLine(getErr(ex) & vbCrLf & "Kundennummer: " & Daten(0), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_altatec3", False, True, False, "", "", 0)
            If (gConnection.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then gConnection.Close()
        End Try
    End Sub


    Public Shared Sub FENVAVEL_NAV_KuKr_altatec()
        Try


            Dim sStartZeit As String
            sStartZeit = Now.ToString
            ' Code page 850 decides how the file's bytes are read as text.
            Dim DateiCodePage As Integer = 850


            altatecWriteLine("Start Import NavKuKr.TXT nach altatec ('" & gFENVAVEL_NaviKuKrPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_NAV_KuKr_altatec", False, True, False, "", "", 0)

            Dim DateiCodierung As System.Text.Encoding = System.Text.Encoding.GetEncoding(DateiCodePage)


            ' ReadAllLines loads the whole file at once; a missing or locked file raises an error,
            ' which is logged, and no line is processed.
            For Each zeile As String In System.IO.File.ReadAllLines(gFENVAVEL_NaviKuKrPfad, DateiCodierung)
                Console.WriteLine("  Kunde/Lieferant: " & zeile & "...")
                ' Only numeric lines are passed on, so blank or header lines are skipped.
                If IsNumeric(zeile) Then

                    FENVAVEL_NAV_Kunden_GeAenderte(zeile)

                End If
            Next
            altatecWriteLine("Ende Import NavKuKr.TXT nach altatec ('" & gFENVAVEL_NaviKuKrPfad & "'). Dauer: " & DateDiff("s", sStartZeit, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_NAV_KuKr_altatec", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_KuKr_altatec", False, True, False, "", "", 0)
        End Try

    End Sub

    Public Shared Sub FENVAVEL_NAV_Kunden_GeAenderte(KundenLieferrantenNummer As String)
        Dim gConnection As New ADODB.Connection
        Try
            Dim gRSAdrNav As New ADODB.Recordset
            Dim sSQL As String = ""

            gConnection.Open(mySQL_ConnString)
            ' Numbers above 69999 are looked up as Lieferantennummer and the rest as Kundennummer;
            ' 70000 finds a supplier and 69999 finds a customer.
            If CLng(KundenLieferrantenNummer) > 69999 Then
                sSQL = "SELECT * FROM Adressen Where Lieferantennummer=" & CLng(KundenLieferrantenNummer) & ";"
            Else
                sSQL = "SELECT * FROM Adressen Where Kundennummer=" & CLng(KundenLieferrantenNummer) & ";"
            End If

            gRSAdrNav.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            gRSAdrNav.Open(sSQL, gConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' An unknown number changes nothing.
            If Not gRSAdrNav.RecordCount = 0 Then
                gRSAdrNav.Fields("Ue48").Value = DBNullConverterLong(gRSAdrNav.Fields("Ue48").Value) + 1

                ' The comparison ignores case, so "nav" is left as it is, while Geändert_Am is
                ' refreshed on every match.
                If gRSAdrNav.Fields("Geändert_Von").Value <> "NAV" Then
                    gRSAdrNav.Fields("Geändert_Von").Value = "NAV"
                End If
                gRSAdrNav.Fields("Geändert_Am").Value = Now.ToString
                gRSAdrNav.Update()
            End If
            gRSAdrNav.Close()

            gConnection.Close()
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden_GeAenderte", False, True, False, "", "", 0)
            If (gConnection.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then gConnection.Close()
        End Try
    End Sub

End Class
