' Keeps the article tables in the MySQL database up to date through ADO recordsets, and each
' routine opens its own connection from mySQL_ConnString. One routine copies descriptions from an
' article row into its matching extra-info row, cleans up prices and bumps both version numbers.
' Another imports a semicolon-separated text file into the artikel table. Two reorganisation
' routines run over FENVAVEL_ArtikelPreise: the first adds a missing FENVAVEL_ArtikelPreise2 row
' for each price row, and the second recalculates the cash-sale price. Every routine catches
' exceptions and reports them through altatecWriteLine instead of passing them to the caller.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.IO
Imports System.Text
Imports ADODB
Imports Renci.SshNet
Imports System.Windows.Forms
Imports System.Math
Imports MySql.Data.MySqlClient

Partial Public Class FENVAVEL

    ''' <summary>
    ''' Runs sql as a parameterised ADO command on con and opens rs from it. Each value is bound, in
    ''' order, to the next "?" placeholder as an input varchar. A Nothing value is sent as an empty
    ''' string, and the declared size is never below 1, so an empty value still gets a usable
    ''' parameter size.
    ''' </summary>
    Private Shared Sub OpenRecordsetParameterized(rs As ADODB.Recordset, con As ADODB.Connection, sql As String, lockType As ADODB.LockTypeEnum, ParamArray values() As String)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = con
        cmd.CommandText = sql
        For Each value As String In values
            Dim text As String = If(value, "")
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, text.Length), text))
        Next
        ' Callers set adUseClient before calling, and ADO client-side cursors are static whatever
        ' cursor type is asked for. That is why callers can rely on RecordCount to tell an empty
        ' result from a found row.
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, lockType)
    End Sub

    ''' <summary>
    ''' Takes an article row that is already open and updatable, and changes both it and the
    ''' matching fenvavel_artikel_zusatzinformationen row. Nothing is written when no extra-info row
    ''' exists for the article number.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_Zusatzinformationen2(gRSArtikel As ADODB.Recordset)
        ' Artikel gemäß Angaben in fenvavel_artikel_zusatzinformationen nachziehen
        Dim rsArbeit As New ADODB.Recordset
        Dim conLokal As New ADODB.Connection
        Try
            Dim mysqlStr As String = ""

            conLokal.Open(mySQL_ConnString)

            mysqlStr = "SELECT * FROM fenvavel_artikel_zusatzinformationen WHERE artikelnummer=?;"
            rsArbeit.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            OpenRecordsetParameterized(rsArbeit, conLokal, mysqlStr, ADODB.LockTypeEnum.adLockOptimistic, DBNullConverterString(gRSArtikel.Fields("artikelnummer").Value))
            If rsArbeit.RecordCount <> 0 Then
                ' All four location-specific descriptions get the same artikelbezeichnung1 text.
                rsArbeit.Fields("Bezeichnung_1_3_Frankfurt").Value = DBNullConverterString(gRSArtikel.Fields("artikelbezeichnung1").Value)
                rsArbeit.Fields("Bezeichnung_1_3_Haendler").Value = DBNullConverterString(gRSArtikel.Fields("artikelbezeichnung1").Value)
                rsArbeit.Fields("Bezeichnung_1_3_Gefriergut").Value = DBNullConverterString(gRSArtikel.Fields("artikelbezeichnung1").Value)
                rsArbeit.Fields("Bezeichnung_1_3_Barverkauf").Value = DBNullConverterString(gRSArtikel.Fields("artikelbezeichnung1").Value)

                ' Empty values become defaults first, and non-numeric values are replaced after
                ' that. The FormatNumber step further down therefore always gets a convertible
                ' value for preis_pl1, preis_pl2 and MindestVK.
                If DBNullConverterString(gRSArtikel.Fields("preis_pl1").Value) = "" Then
                    gRSArtikel.Fields("preis_pl1").Value = "0.00"
                End If

                If DBNullConverterString(gRSArtikel.Fields("preis_pl2").Value) = "" Then
                    gRSArtikel.Fields("preis_pl2").Value = "0.00"
                End If

                If DBNullConverterString(rsArbeit.Fields("MindestVK").Value) = "" Then
                    rsArbeit.Fields("MindestVK").Value = "0.00"
                End If

                If DBNullConverterString(rsArbeit.Fields("M_Einheit").Value) = "" Then
                    rsArbeit.Fields("M_Einheit").Value = "1"
                End If

                If Not IsNumeric(DBNullConverterString(gRSArtikel.Fields("preis_pl1").Value)) Then
                    gRSArtikel.Fields("preis_pl1").Value = "0.00"
                End If

                If Not IsNumeric(DBNullConverterString(gRSArtikel.Fields("preis_pl2").Value)) Then
                    gRSArtikel.Fields("preis_pl2").Value = "0.00"
                End If

                If Not IsNumeric(DBNullConverterString(rsArbeit.Fields("MindestVK").Value)) Then
                    rsArbeit.Fields("MindestVK").Value = "0.00"
                End If

                If Not IsNumeric(DBNullConverterString(rsArbeit.Fields("M_Einheit").Value)) Then
                    rsArbeit.Fields("M_Einheit").Value = "1"
                End If

                ' FormatNumber writes the values back as text in the regional number format, for
                ' example 3.5 becomes "3.50" with two default decimals. The DM and Euro fields
                ' have no default step, so an empty value reaches them as whatever
                ' DBNullConverterDouble returns.
                gRSArtikel.Fields("preis_pl1").Value = FormatNumber(DBNullConverterDouble(gRSArtikel.Fields("preis_pl1").Value))
                gRSArtikel.Fields("preis_pl2").Value = FormatNumber(DBNullConverterDouble(gRSArtikel.Fields("preis_pl2").Value))
                rsArbeit.Fields("MindestVK").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("MindestVK").Value))
                rsArbeit.Fields("DM_BarVK").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("DM_BarVK").Value))
                rsArbeit.Fields("Euro_PL1").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("Euro_PL1").Value))
                rsArbeit.Fields("Euro_PL2").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("Euro_PL2").Value))
                rsArbeit.Fields("Euro_MVK").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("Euro_MVK").Value))
                rsArbeit.Fields("Euro_BarVK").Value = FormatNumber(DBNullConverterDouble(rsArbeit.Fields("Euro_BarVK").Value))


                'Versionen nachziehen
                rsArbeit.Fields("Version").Value = CLng(rsArbeit.Fields("Version").Value) + 1
                ' If either Version is null, CLng throws before the Update calls. Neither record
                ' is then saved, and the Catch logs the error.
                gRSArtikel.Fields("Version").Value = CLng(gRSArtikel.Fields("Version").Value) + 1

                rsArbeit.Update()
                gRSArtikel.Update()

            End If

            rsArbeit.Close()

            conLokal.Close()

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_Zusatzinformationen2", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rsArbeit, conLokal)
        End Try
    End Sub

    ''' <summary>
    ''' Imports the article text file line by line into artikel, reading it with code page 850 (DOS
    ''' Latin-1) so that umlauts decode correctly. An article number that is not yet in the table
    ''' gets a new row.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_altatec()
        ' Artikel gemäß Angaben in FENVAVEL Datei analysieren und nachziehen
        Dim rsArbeit As New ADODB.Recordset
        Dim conLokal As New ADODB.Connection
        Try
            Dim dtStart As String = Now.ToString
            Dim mysqlStr As String = ""
            Dim MyArray() As String

            Dim akt_encoding As Integer

            akt_encoding = 850

            altatecWriteLine("Start Import (altatec) NaviArtikel.TXT ('" & gFENVAVEL_NaviArtikelPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Artikel_altatec", False, True, False, "", "", 0)

            conLokal.Open(mySQL_ConnString)

            rsArbeit.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            Dim textEncoding As Encoding = Encoding.GetEncoding(akt_encoding)
            Dim lines() As String = File.ReadAllLines(gFENVAVEL_NaviArtikelPfad, textEncoding)

            'zeilenweise Daten bearbeiten
            'Aufbau:
            'Art_Nr;Art_Bez1;Art_Bez2;Art_Bez3;Menge_klein;Menge_Stk;Menge_Gross;Mengeneinheit i.d.R. "kg"
            '1;Tomame Burger;;;100g;1;400g
            For Each line As String In lines
                ' Each line must have at least eight fields, because index 7 is read further down.
                ' A shorter line throws, and the outer Catch ends the whole import at that line.
                MyArray = line.Split(";"c)
                mysqlStr = "SELECT * FROM artikel WHERE Nummer=?;"
                OpenRecordsetParameterized(rsArbeit, conLokal, mysqlStr, ADODB.LockTypeEnum.adLockOptimistic, MyArray(0))

                Console.WriteLine("  Artikel: " & MyArray(0) & " / " & MyArray(1) & "...")

                If rsArbeit.RecordCount = 0 Then
                    ' Only a new row gets its number, customer article number and a 20-character
                    ' Matchcode taken from the first description field. Existing rows keep theirs.
                    rsArbeit.AddNew()
                    rsArbeit.Fields("Nummer").Value = MyArray(0)
                    rsArbeit.Fields("ArtikelNummerKunde").Value = MyArray(0)
                    rsArbeit.Fields("Matchcode").Value = Left(MyArray(1), 20)
                End If
                ' For example "1;Burger;Rind;;100g;1;400g;kg" becomes "Rind", an empty line and
                ' three "Menge … Beutel" lines, joined by CRLF. Option Compare Text makes this
                ' comparison ignore case, so a change that only affects letter case is not
                ' written.
                If DBNullConverterString(rsArbeit.Fields("Artikelbezeichnung").Value) <> Left(MyArray(2), 50) & vbCrLf & Left(MyArray(3), 50) & vbCrLf & "Menge kleiner Beutel: " & MyArray(4) & vbCrLf & "Menge st. Beutel: " & MyArray(5) & vbCrLf & "Menge großer Beutel: " & MyArray(6) Then
                    rsArbeit.Fields("Artikelbezeichnung").Value = Left(MyArray(2), 50) & vbCrLf & Left(MyArray(3), 50) & vbCrLf & "Menge kleiner Beutel: " & MyArray(4) & vbCrLf & "Menge st. Beutel: " & MyArray(5) & vbCrLf & "Menge großer Beutel: " & MyArray(6)
                End If

                If DBNullConverterString(rsArbeit.Fields("Mengeneinheit").Value) <> Left(MyArray(7), 50) Then
                    rsArbeit.Fields("Mengeneinheit").Value = Left(MyArray(7), 50)
                End If

                ' Update runs for every line, even when nothing changed. The recordset has to be
                ' closed before the next line can reopen it.
                rsArbeit.Update()
                rsArbeit.Close()
            Next

            conLokal.Close()

            ' The start time was stored as text and is parsed back here, so the duration is given
            ' in whole seconds.
            altatecWriteLine("Ende Import (altatec) NaviArtikel.TXT ('" & gFENVAVEL_NaviArtikelPfad & "'). Dauer: " & DateDiff("s", dtStart, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Artikel_altatec", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_altatec", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rsArbeit, conLokal)
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure that each ArtikelNummer/ProdNr pair in FENVAVEL_ArtikelPreise has a row in
    ''' FENVAVEL_ArtikelPreise2.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_ReOrg1()
        Try
            Dim dtStart As String = Now.ToString
            Dim rsArbeit As New ADODB.Recordset
            Dim conLokal As New ADODB.Connection
            Dim mysqlStr As String = ""

            altatecWriteLine("Start Artikel-ReOrg 1...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg1", False, True, False, "", "", 0)

            conLokal.Open(mySQL_ConnString)

            ' Every price row gets a matching FENVAVEL_ArtikelPreise2 row. This table is only read,
            ' so it is opened read-only.
            mysqlStr = "SELECT ArtikelNummer, ProdNr from FENVAVEL_ArtikelPreise;"
            rsArbeit.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsArbeit.Open(mysqlStr, conLokal, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            While rsArbeit.EOF = False
                ' The helper opens its own connection for each row and logs its own errors, so a
                ' failure on one pair does not stop the loop. If the same pair appears twice, the
                ' second call finds the row already there and adds nothing.
                DS_Vorhanden_JN_ArtikelPreise2(DBNullConverterString(rsArbeit.Fields("ArtikelNummer").Value), DBNullConverterLong(rsArbeit.Fields("ProdNr").Value))
                rsArbeit.MoveNext()
            End While
            rsArbeit.Close()

            conLokal.Close()

            altatecWriteLine("Ende Artikel-ReOrg 1. Dauer: " & DateDiff("s", dtStart, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg1", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg1", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts an ArtikelPreise2 row with both price-list flags set to 0, but only when no row for
    ''' this article and product number exists yet. Existing rows are left unchanged.
    ''' </summary>
    Public Shared Sub DS_Vorhanden_JN_ArtikelPreise2(ArtikelNo As String, ProdNo As Long)
        Dim rsArbeit As New ADODB.Recordset
        Dim conLokal As New ADODB.Connection
        Try
            Dim mysqlStr As String = ""

            conLokal.Open(mySQL_ConnString)

            ' ProdNo is a Long, so it goes into the SQL text as a number. Only the article number
            ' is bound as a parameter.
            mysqlStr = "SELECT * from FENVAVEL_ArtikelPreise2 Where ArtikelNummer=? AND ProdNr=" & ProdNo & ";"
            rsArbeit.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            OpenRecordsetParameterized(rsArbeit, conLokal, mysqlStr, ADODB.LockTypeEnum.adLockOptimistic, ArtikelNo)
            If rsArbeit.RecordCount = 0 Then
                rsArbeit.AddNew()
                rsArbeit.Fields("ArtikelNummer").Value = ArtikelNo
                rsArbeit.Fields("ProdNr").Value = ProdNo
                rsArbeit.Fields("PreisPL01JN").Value = 0
                rsArbeit.Fields("PreisPL26JN").Value = 0
                rsArbeit.Update()
            End If
            rsArbeit.Close()

            conLokal.Close()

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "DS_Vorhanden_JN_ArtikelPreise2", False, True, False, "", "", 0)
        Finally
            CloseQuietly(rsArbeit, conLokal)
        End Try
    End Sub

    ''' <summary>
    ''' Sets BarverkaufPreis to PreisPL1 plus the margin percentage, with VAT added on top. Rows
    ''' whose PreisPL1 is 0 get a cash price of 0.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_ReOrg2()
        Try
            ' The margin is read as a percentage, with "2,2" as the default text, and converted to
            ' Double.
            Dim fenvavel_artikel_marge As Double = getSVariable("fenvavel_artikel_marge", "Marge für Artikelstamm z.B.: 2,2.", "2,2", e_altatec_return_type.rt_string, False, False, "", False)
            Dim BarverkaufP As Double = 0
            Dim dtStart As String = Now.ToString
            Dim rsArbeit As New ADODB.Recordset
            Dim conLokal As New ADODB.Connection
            Dim mysqlStr As String = ""
            Dim BarverkaufPneu As Double = 0
            Dim strReturn As String = ""

            altatecWriteLine("Start Artikel-ReOrg 2...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)

            ' These two UPDATE statements turn nulls into 0 before the loop reads the prices. A
            ' non-empty return from SQLExecute is treated as an error text and logged, and the
            ' routine carries on.
            strReturn = SQLExecute("UPDATE FENVAVEL_ArtikelPreise SET BarverkaufPreis=0 WHERE BarverkaufPreis Is Null;", "", False)
            If strReturn.Trim <> "" Then altatecWriteLine("SQLExecute 1" & vbCrLf & strReturn, "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)
            strReturn = SQLExecute("UPDATE FENVAVEL_ArtikelPreise SET PreisPL1=0 WHERE PreisPL1 Is Null;", "", False)
            If strReturn.Trim <> "" Then altatecWriteLine("SQLExecute 2" & vbCrLf & strReturn, "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)


            conLokal.Open(mySQL_ConnString)

            mysqlStr = "SELECT Nummer, BarverkaufPreis, PreisPL1, ArtikelNummer from FENVAVEL_ArtikelPreise;"
            rsArbeit.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsArbeit.Open(mysqlStr, conLokal, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While rsArbeit.EOF = False
                altatecWriteLine("  ID: " & rsArbeit.Fields("Nummer").Value, "weis", 0, False, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)
                BarverkaufP = DBNullConverterDouble(rsArbeit.Fields("PreisPL1").Value)
                If BarverkaufP <> 0 Then
                    ' The margin is applied first and VAT is added on the result. For example,
                    ' with PreisPL1 = 10 and a margin of 2.2, the price becomes 10.22, and with
                    ' gMwSt = 19 it becomes 10.22 + 1.9418 = 12.1618 before formatting.
                    BarverkaufPneu = (BarverkaufP * fenvavel_artikel_marge / 100) + BarverkaufP
                    BarverkaufPneu = (BarverkaufPneu * CDbl(gMwSt) / 100) + BarverkaufPneu
                    ' The stored value is compared with the formatted text. Update runs only when
                    ' they differ, so rows that are already correct are not rewritten.
                    If rsArbeit.Fields("BarverkaufPreis").Value <> FormatNumber(BarverkaufPneu) Then
                        rsArbeit.Fields("BarverkaufPreis").Value = FormatNumber(BarverkaufPneu)
                        rsArbeit.Update()
                    End If
                Else
                    If rsArbeit.Fields("BarverkaufPreis").Value <> FormatNumber(0) Then
                        rsArbeit.Fields("BarverkaufPreis").Value = FormatNumber(0)
                        rsArbeit.Update()
                    End If
                End If
                rsArbeit.MoveNext()
            End While
            rsArbeit.Close()

            conLokal.Close()

            altatecWriteLine("Ende Artikel-ReOrg 2. Dauer: " & DateDiff("s", dtStart, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Artikel_ReOrg2", False, True, False, "", "", 0)
        End Try
    End Sub

End Class
