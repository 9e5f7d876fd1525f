Option Compare Text

Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Gilde holds only shared members and no instance state. It moves data between the local database
''' behind mySQL_ConnString and an external SQL Server database, whose connect string each worker
''' receives as sGildeConnectString. Outgoing work (articles, set lists, orders, purchase orders) is
''' driven by rows in the local s_Gilde_Spooler table, which are deleted once sent. Incoming work
''' (receipts, stock, picks, parcel numbers, documents) is driven by status_ID in the external
''' tables, which is moved on after processing. Option Compare Text makes every string = and
''' &lt;&gt; in this class case-insensitive.
''' </summary>
Public Class Gilde

    ''' <summary>
    ''' Master switch read by GildeConnect. It starts as False and nothing in this class sets it, so
    ''' it must be set to True from outside before any job can run. While it is False, each
    ''' GildeConnect call only writes the not-activated line.
    ''' </summary>
    Public Shared Gilde_JN As Boolean = False
    ''' <summary>
    ''' Wird abgefüllt wenn die Schnittstelle eine Bestellposition einliest
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared sMSGBestellpositionen As String = ""

    ''' <summary>
    ''' Single entry point that picks a job by the text in sWAS. Apart from "GildeDBTest", each case
    ''' first calls DBTest without messages and runs its job only when that returns True, so an
    ''' unreachable external database simply leaves the work for a later call. A value that matches
    ''' no Case does nothing. Because of Option Compare Text, the Case matching ignores case, so
    ''' "gildeartikel" also selects GildeArtikel.
    ''' </summary>
    Public Shared Sub GildeConnect(sWAS As String)

        If Gilde_JN Then

            Dim sConnString As String = ""

            ' The same string serves the ADODB connections as it stands. SQLServerExecute,
            ' WriteFileFromDB and GildeAuftragDokument2 use it only after "driver={SQL Server};"
            ' has been removed, so any change to its format must keep that exact prefix.
            sConnString = getSVariable("gilde_connectstring", "Gilde-Schnittstelle ConnectString.", "driver={SQL Server};server=127.0.0.1\dev_TRANS;uid=sa;pwd=pwd;database=DB-Name", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)

            Select Case sWAS

                Case "GildeDBTest"

                    ' The explicit test job also requires the system variable gilde_jn to read
                    ' "true". Under Option Compare Text, "TRUE" passes as well. DBTest is called
                    ' with bMSGJN True, so a success is reported on screen.
                    If getSVariable("gilde_jn", "Gilde-Schnittstelle aktivieren.", "false", altatecClass.e_altatec_return_type.rt_string, False, False, "", False) = "true" Then
                        DBTest(sConnString, True)
                    Else
                        altatecWriteLine("Gilde-Schnittstelle ('gilde_jn=true' in den Systemvariablen) ist noch nicht aktiviert!", "weiß", 4000, True, 0, "", "", "GildeConnect", False, True, False, "", "", 0)
                    End If

                Case "GildeArtikel"

                    ' Jobs that send data check the external database the same way as jobs that
                    ' read it. A failed check is logged by DBTest itself and the job is skipped.
                    If DBTest(sConnString, False) Then
                        GildeArtikel(sConnString)
                    End If

                Case "GildeStueli"

                    If DBTest(sConnString, False) Then
                        GildeStueli(sConnString)
                    End If

                Case "GildeAuftrag"

                    If DBTest(sConnString, False) Then
                        GildeAuftrag(sConnString)
                    End If

                Case "GildeBestellung"

                    If DBTest(sConnString, False) Then
                        GildeBestellung(sConnString)
                    End If

                Case "GildeAufZurueckEinlesen"

                    If DBTest(sConnString, False) Then
                        ' The case name speaks of reading back, but the work done is picks, parcel
                        ' numbers and the shipped flag for each finished order head.
                        GildeAufPosUndPaketNr(sConnString)
                    End If

                Case "GildeBestandsabgleich"

                    If DBTest(sConnString, False) Then
                        GildeBestandsabgleich(sConnString)
                    End If

                Case "GildeBestellPosEinlesen"

                    If DBTest(sConnString, False) Then
                        GildeBestellPosEinlesen(sConnString)
                        ' Documents are imported right after the received quantities, in the same
                        ' job. GildeBestellungDokument runs even when the position import found
                        ' nothing to book.
                        GildeBestellungDokument(sConnString)
                    End If

                Case "GildeAuftragVersendetReOrg"

                    If DBTest(sConnString, False) Then
                        ' Re-applies the local shipped flag for external heads that already
                        ' reached status 6, without changing anything on the external side.
                        GildeAuftragVersendetReOrg(sConnString)
                    End If

            End Select

        Else
            ' Reached whenever Gilde_JN is False, whatever sWAS asks for.
            altatecWriteLine("Gilde-Schnittstelle ('GILDE_JN=1' in der 'altatec.service.ini') ist noch nicht aktiviert!", "weiß", 4000, True, 0, "", "", "GildeConnect", False, True, False, "", "", 0)
        End If

    End Sub

    ''' <summary>
    ''' Es wird über den Bestellkopf die jeweilige Bestellpos aufgerufen und abgeglichen. (avis_kopf mit avis_positionen)
    ''' </summary>
    ''' <param name="sGildeConnectString"></param>
    ''' <remarks></remarks>
    Public Shared Sub GildeBestellPosEinlesen(sGildeConnectString As String)

        ' Imports received quantities. It selects external avis_positionen rows with status_ID 3,
        ' books each one through GildeBestellPosEinlesen2 and sets the row to status 6 only when
        ' that returns True, so a failed row is selected again on the next run. The shared text is
        ' cleared first because GildeBestellPosEinlesen2 appends one line per position. After the
        ' loop, a non-empty text is sent as a single notification through MakeNachricht.
        sMSGBestellpositionen = ""

        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            ' A client-side cursor makes ADO fetch the rows up front, so RecordCount below holds
            ' the real count instead of -1.
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT avis_pos_ID, bestellnummer, bestellposition, soll_menge, ist_menge From avis_positionen Where status_ID=3;"

            ' Read-only is enough here because status changes on the external rows go through
            ' SQLServerExecute, not through this recordset.
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    Dim sAVISPosID As String = rs.Fields("avis_pos_ID").Value
                    Dim sBestellnummer As String = rs.Fields("bestellnummer").Value
                    Dim sBestellPOSNummer As String = rs.Fields("bestellposition").Value
                    ' Both quantities start at 0, and each read has its own Try. A value that
                    ' cannot become a Double, such as a NULL column, leaves 0 instead of ending
                    ' the whole loop.
                    Dim dIST_Menge As Double = 0
                    Dim dSOLL_Menge As Double = 0

                    Try
                        dIST_Menge = rs.Fields("ist_menge").Value
                    Catch ex As Exception
                    End Try
                    Try
                        dSOLL_Menge = rs.Fields("soll_menge").Value
                    Catch ex As Exception
                    End Try

                    ' sBestellnummer only feeds the message and movement texts. sBestellPOSNummer
                    ' is the key that GildeBestellPosEinlesen2 looks up as bestellpos.Nummer.
                    If GildeBestellPosEinlesen2(sBestellnummer, sBestellPOSNummer, dIST_Menge, dSOLL_Menge, sGildeConnectString) Then

                        ' The ODBC "driver={SQL Server};" part is removed because SqlClient, used
                        ' by SQLServerExecute, does not accept a driver keyword. The result is not
                        ' checked, so a failed update leaves the row at status 3 and it is
                        ' selected again next run.
                        SQLServerExecute(sGildeConnectString.Replace("driver={SQL Server};", ""), "UPDATE avis_positionen SET status_ID=6 WHERE avis_pos_ID=" & sAVISPosID & ";")

                    End If

                    rs.MoveNext()

                End While
                ' Reported once after the loop, even when some positions returned False and stayed
                ' at status 3.
                altatecWriteLine("Bestellposition(en) wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellPosEinlesen)", False, True, False, "", "", 0)
            Else
                altatecWriteLine("Keine Bestellpositionen zum eingelesen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellPosEinlesen)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

            ' The header is prepended only now, so the notification reads header first and then
            ' one line per position, such as "Bestellnummer: 4711, Pos: 2, Soll: 10, Ist: 4".
            If sMSGBestellpositionen.Trim <> "" Then
                sMSGBestellpositionen = "Es wurde von 'GILDE Logistik' Ware von folgenden Bestellungen eingebucht." & vbNewLine & "Bitte überprüfen Sie die Bestellungen und bearbeiten Sie diese entsprechend weiter!" & vbNewLine & vbNewLine & sMSGBestellpositionen
                MakeNachricht(sMSGBestellpositionen, "")
            End If

        Catch ex As Exception
            altatecWriteLine("GildeBestellPosEinlesen | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellPosEinlesen)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeBestellPosEinlesen) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Liest die Bestellpos ein!
    ''' </summary>
    ''' <param name="sBestellkopf_ID"></param>
    ''' <param name="sBestellPOSNummer"></param>
    ''' <param name="dIST_Menge"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildeBestellPosEinlesen2(ByVal sBestellkopf_ID As String, ByVal sBestellPOSNummer As String, ByVal dIST_Menge As Double, ByVal dSOLL_Menge As Double, sGildeConnectString As String) As Boolean


        ' Books one received quantity into the local database. It returns True only when the
        ' bestellpos row exists and the 'Gilde' stock location was found and updated without
        ' error. The steps are: write the open quantity on bestellpos, add dIST_Menge to the
        ' Besand of the 'Gilde' location, then record a stock movement. The caller marks the
        ' external row as done only on True.
        Dim bBoolean As Boolean = True

        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' The filter is on Nummer, the position's own key, not on the order number. The value
            ' is concatenated unquoted, so it has to be numeric text.
            sSQL = "SELECT Nummer, Position, WareAufLagerGebucht, Menge, dblGesamtPreisDM, ArtikelnummerIntern FROM bestellpos WHERE Nummer=" & sBestellPOSNummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.RecordCount <> 0 Then

                ' The message line is added before any update, so a position that fails later
                ' still appears in the notification.
                sMSGBestellpositionen = sMSGBestellpositionen & "Bestellnummer: " & sBestellkopf_ID & ", Pos: " & rs.Fields("Position").Value & ", Soll: " & dSOLL_Menge & ", Ist: " & dIST_Menge & vbNewLine

                ' dblGesamtPreisDM is used here to hold the quantity still open: the ordered Menge
                ' minus the received dIST_Menge. For example, Menge 10 and Ist 4 give 6. The value
                ' is set, not decremented, so booking the same avis row twice still yields 6.
                If rs.Fields("dblGesamtPreisDM").Value <> rs.Fields("Menge").Value - dIST_Menge Then
                    rs.Fields("dblGesamtPreisDM").Value = rs.Fields("Menge").Value - dIST_Menge
                End If

                ' When nothing is open any more (for example Menge 10 and Ist 10 give 0), the
                ' position is flagged as booked to stock. A partial receipt leaves the flag as it
                ' was.
                If rs.Fields("dblGesamtPreisDM").Value = 0 AndAlso rs.Fields("WareAufLagerGebucht").Value <> True Then
                    rs.Fields("WareAufLagerGebucht").Value = True
                End If

                ' Writes the changed fields through the optimistic lock. ArtikelnummerIntern is
                ' then read from the same, still open row.
                rs.Update()

                'Lagerbestand "Gilde" bei Einbuchung der Avis bei GILDE erhöhen!
                Dim sArtikelNummer As String = rs.Fields("ArtikelnummerIntern").Value

                ' Stays 0 until the location row is found, so the error log below shows 0 when the
                ' failure came earlier.
                Dim lStellplatzNo As Long = 0

                Try
                    Dim rs2 As New ADODB.Recordset
                    Dim cn2 As New ADODB.Connection

                    cn2.Open(mySQL_ConnString)
                    rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                    ' A second connection reads the location named 'Gilde', the same name that
                    ' GildeBestandsabgleich2 passes to ArtikelLagerOrtAdd. The article number is
                    ' concatenated unquoted.
                    sSQL = "SELECT Nummer, Besand FROM artikellagerort WHERE Artikelnummer=" & sArtikelNummer & " and Stellplatz='Gilde';"

                    rs2.Open(sSQL, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs2.RecordCount <> 0 Then
                        lStellplatzNo = rs2.Fields("Nummer").Value
                        ' Adds the received amount to the stock: 20 on hand plus Ist 4 gives 24.
                        ' Without a 'Gilde' row, the result becomes False and no movement is
                        ' written, so the avis row stays open until such a location exists.
                        rs2.Fields("Besand").Value = rs2.Fields("Besand").Value + dIST_Menge
                        rs2.Update()
                    Else
                        bBoolean = False
                    End If

                    rs2.Close()
                    cn2.Close()
                Catch ex As Exception
                    'Fehler
                    bBoolean = False
                    altatecWriteLine("GildeBestellPosEinlesen2 | 1 " & getErr(ex) & vbNewLine & "sSQL: " & sSQL & vbNewLine & "lStellplatzNo: " & lStellplatzNo, "drot", 5000, True, 0, "", "", "GildeConnect(GildeBestellPosEinlesen2)", False, True, False, "", "", 0)
                End Try

                ' The movement is recorded only when the stock update succeeded. The quantity is
                ' passed negated, so a receipt of 4 goes in as -4, with kind "ZL". The two zeros
                ' sit where GildeReserviertLagerReduzieren passes its order head and position, and
                ' the purchase order number and position take the next two slots.
                If bBoolean Then AddToLagerbewegung(lStellplatzNo, sArtikelNummer, 0, 0, sBestellkopf_ID, sBestellPOSNummer, dIST_Menge * -1, "", "ZL", "Gilde", "Bestellung Nr.: " & sBestellkopf_ID & " / Bestellung (Lagerzugang)", mySQL_ConnString)

                altatecWriteLine(" Geliefertemenge wurde eingelesen!", "gelb", 0, False, 0, "", "", "GildeConnect(GildeBestellPosEinlesen2)", False, True, False, "", "", 0)

            Else
                ' When no bestellpos row exists, nothing is booked, and False keeps the external
                ' row at status 3.
                bBoolean = False
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeBestellPosEinlesen2 | 2 " & getErr(ex), "drot", 5000, True, 0, "", "", "GildeConnect(GildeBestellPosEinlesen2)", False, True, False, "", "", 0)
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Liest die Artikelmenge aus "Bestandsabgleich" ein.
    ''' </summary>
    ''' <param name="sGildeConnectString"></param>
    ''' <remarks></remarks>
    Public Shared Sub GildeBestandsabgleich(sGildeConnectString As String)

        ' Imports stock levels. It reads bestandsabgleich rows with status_ID 1, reduces each to
        ' two figures for GildeBestandsabgleich2, and moves the row to status 3 when that
        ' succeeds. A failed row stays at 1 and is tried again next run. An exception anywhere
        ' ends the whole run and sends a notification.
        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT warenbestand_ID, gilde_kurznummer, bestand_verraeumlager, bestand_zwischenlager, bestand_zentrallager, "
            sSQL = sSQL & "auftrag_bestand, kommissiorierte_menge From bestandsabgleich Where status_ID=1;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                ' RecordCount is meaningful here because of the client-side cursor set above.
                altatecWriteLine("Gilde-Bestände: '" & rs.RecordCount & "' Datensätze zum Einlesen vorhanden!", "weiß", 1000, False, 0, "", "", "GildeConnect(GildeBestandsabgleich)", False, True, False, "", "", 0)

                While rs.EOF = False

                    Dim sBestandsabgleichID As String = rs.Fields("warenbestand_ID").Value
                    Dim sArtNr As String = rs.Fields("gilde_kurznummer").Value
                    ' The five quantities are read into Long with no NULL handling. A NULL in any
                    ' of them throws and ends the whole loop through the outer Catch.
                    Dim lng_bestand_verraeumlager As Long = rs.Fields("bestand_verraeumlager").Value
                    Dim lng_bestand_zwischenlager As Long = rs.Fields("bestand_zwischenlager").Value
                    Dim lng_bestand_zentrallager As Long = rs.Fields("bestand_zentrallager").Value
                    Dim lng_auftrag_bestand As Long = rs.Fields("auftrag_bestand").Value
                    Dim lng_kommissiorierte_menge As Long = rs.Fields("kommissiorierte_menge").Value

                    ' Free stock is the three warehouse figures added together, minus what is tied
                    ' to orders. For example, 10 + 5 + 20 - 7 = 28 goes to 'Gilde', and the 7 goes
                    ' to 'Gilde reserviert'. The Long sums are narrowed to the Integer parameters,
                    ' so a figure beyond the Integer range throws an overflow.
                    If GildeBestandsabgleich2(sArtNr, lng_bestand_verraeumlager + lng_bestand_zwischenlager + lng_bestand_zentrallager - lng_auftrag_bestand, lng_auftrag_bestand, sGildeConnectString) Then
                        ' Here status 3, not 6 as in the other imports, closes the row. The query
                        ' above only takes status 1.
                        SQLServerExecute(sGildeConnectString.Replace("driver={SQL Server};", ""), "UPDATE bestandsabgleich SET status_ID=3 WHERE warenbestand_ID=" & sBestandsabgleichID & ";")
                    End If

                    rs.MoveNext()

                End While

                altatecWriteLine("Gilde-Bestände wurden eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestandsabgleich)", False, True, False, "", "", 0)

            Else
                altatecWriteLine("Keine Gilde-Bestände zum eingelesen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestandsabgleich)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeBestandsabgleich | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestandsabgleich)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeBestandsabgleich) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Trägt Lagerbestand (Zentrallager/Kommissionierter) in die Artikel_Lagerort-Tabelle ein!
    ''' </summary>
    ''' <param name="siArtikelNummer"></param>
    ''' <param name="iGildeLager"></param>
    ''' <param name="iGildeReserviertLager"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildeBestandsabgleich2(ByVal siArtikelNummer As String, ByVal iGildeLager As Integer, ByVal iGildeReserviertLager As Integer, sGildeConnectString As String) As Boolean

        ' Writes the two stock figures of one article. Articles that are not stock-kept, and set
        ' articles, are skipped entirely and still return True, so their bestandsabgleich row is
        ' closed too. For the others, ArtikelLagerOrtAdd is called for both location names before
        ' the two ArtikelLagerbestandEdit calls. A -1 from the first, a 0 from the second or an
        ' exception makes the result False, but the remaining steps still run.
        Dim bBoolean As Boolean = True


        ' AndAlso skips the set-article query when the article is not stock-kept.
        If IsArtikelLagerpflichtigJN(siArtikelNummer, mySQL_ConnString) AndAlso IsArtikelSETArtikelJN(siArtikelNummer, mySQL_ConnString) = False Then

            'Lagerort "Gilde" hinzufügen, wenn er nicht vorhanden ist
            Try
                If ArtikelLagerOrtAdd(siArtikelNummer, "Gilde", 0, "", mySQL_ConnString) = -1 Then
                    bBoolean = False
                End If
                If ArtikelLagerOrtAdd(siArtikelNummer, "Gilde reserviert", 0, "", mySQL_ConnString) = -1 Then
                    bBoolean = False
                End If
            Catch ex As Exception
                'Meldung
                bBoolean = False
            End Try

            Try
                ' Each edit has its own Try, so a failure on 'Gilde' still lets 'Gilde reserviert'
                ' be written. In both cases the method's result becomes False.
                If ArtikelLagerbestandEdit(siArtikelNummer, "Gilde", iGildeLager, mySQL_ConnString) = 0 Then
                    bBoolean = False
                End If
            Catch ex As Exception
                'Meldung
                bBoolean = False
            End Try

            Try
                If ArtikelLagerbestandEdit(siArtikelNummer, "Gilde reserviert", iGildeReserviertLager, mySQL_ConnString) = 0 Then
                    bBoolean = False
                End If
            Catch ex As Exception
                'Meldung
                bBoolean = False
            End Try

            ' Logged even when one of the steps above set the result to False.
            altatecWriteLine(" Bestandsabgleich wurde eingelesen! (iArtikelnummer: '" & siArtikelNummer & "')", "gelb", 0, False, 0, "", "", "GildeConnect(GildeBestandsabgleich2)", False, True, False, "", "", 0)

        End If

        Return bBoolean

    End Function
    ''' <summary>
    ''' Pickpos einlesen
    ''' Liest über den Auftragskopf (gilde_kurznummer) die jeweilgen Auftragspositionen aus!
    ''' </summary>
    ''' <param name="sAuftrag_ID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildeAufPosEinlesen1(sAuftrag_ID As String, sGildeConnectString As String) As Boolean

        ' Books picked quantities for one external order head. It reads the auftrag_positionen
        ' rows whose status_ID is NULL or anything but 6. For each row with a non-zero pick_menge,
        ' it lowers the reserved stock, writes the delivered amounts to the local order position,
        ' and then sets the external row to 6. The result is False only when an exception escapes.
        ' A single position failing in GildeAufPosEinlesen2 still returns True, so
        ' GildeAufPosUndPaketNr goes on to the parcel number.
        Dim bBoolean As Boolean = True

        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' The IS NULL branch is needed because status_ID<>6 is not true for NULL in SQL.
            ' Without it, positions that never got a status would be dropped.
            sSQL = "SELECT auftrag_pos_ID, Auftragskopf_ID_Ext, Auftragsposition_ID_Ext, pick_menge, gilde_kurznummer From auftrag_positionen Where auftrag_ID=" & sAuftrag_ID & " And (status_ID IS NULL Or status_ID<>6);"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    Dim sAuftragskopf_ID_Ext As String = DBNullConverterString(rs.Fields("Auftragskopf_ID_Ext").Value)
                    Dim sAuftragsPosID As String = DBNullConverterString(rs.Fields("auftrag_pos_ID").Value)
                    Dim siArtikelnummer As String = DBNullConverterString(rs.Fields("gilde_kurznummer").Value)
                    Dim sAuftragsPOSNummer As String = DBNullConverterString(rs.Fields("Auftragsposition_ID_Ext").Value)
                    Dim dPickmenge As Double

                    dPickmenge = DBNullConverterDouble(rs.Fields("pick_menge").Value)

                    ' A pick of 0 leaves the position untouched and not marked, so it is selected
                    ' again on the next run.
                    If dPickmenge <> 0 Then

                        ' Runs before GildeAufPosEinlesen2 and whatever that returns. It reports
                        ' no result, so a problem there shows only in its own log line.
                        GildeReserviertLagerReduzieren(sAuftragskopf_ID_Ext, sAuftragsPOSNummer, siArtikelnummer, dPickmenge)

                        ' Auftragsposition_ID_Ext carries the local auftragpos0 Nummer that
                        ' GildeAuftragPos2 stored, which is how the pick finds its local row.
                        If GildeAufPosEinlesen2(sAuftragsPOSNummer, dPickmenge, sGildeConnectString) Then
                            'Geladenes in Auftragspos gebucht!
                            SQLServerExecute(sGildeConnectString.Replace("driver={SQL Server};", ""), "UPDATE auftrag_positionen SET status_ID=6 WHERE auftrag_pos_ID=" & sAuftragsPosID & ";")
                        End If

                    End If

                    rs.MoveNext()

                End While
                ' Reported once per head after the loop, whether or not every position was marked.
                altatecWriteLine("Auftragsposition(en) wurde(n) eingelesen! (" & sAuftrag_ID & ")", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAufPosEinlesen1)", False, True, False, "", "", 0)

            Else
                altatecWriteLine("Keine Auftragspositionen zum eingelesen vorhanden! (" & sAuftrag_ID & ")", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAufPosEinlesen1)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeAufPosEinlesen1 | " & getErr(ex) & vbNewLine & "(" & sAuftrag_ID & ")", "drot", 15000, True, 0, "", "", "GildeConnect(GildeAufPosEinlesen1)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAufPosEinlesen1) aufgetreten!" & vbNewLine & "(" & sAuftrag_ID & ")" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Reserviertes Gildelager um @dPick_Menge reduzieren
    ''' </summary>
    ''' <param name="sAuftragskopf_ID_Ext"></param>
    ''' <param name="sAuftragsposition_ID_Ext"></param>
    ''' <param name="siArtikelNummer"></param>
    ''' <param name="dPick_Menge"></param>
    ''' <remarks></remarks>
    Public Shared Sub GildeReserviertLagerReduzieren(ByVal sAuftragskopf_ID_Ext As String, ByVal sAuftragsposition_ID_Ext As String, ByVal siArtikelNummer As String, ByVal dPick_Menge As Double)

        ' Takes dPick_Menge off the Besand of the 'Gilde reserviert' location: 12 reserved minus 5
        ' picked leaves 7. It then records a movement of kind "IV" with the order head and
        ' position. A pick of 0 does nothing. The movement call sits after the Try and runs
        ' whatever happened inside it, so when no location row exists the movement goes in with
        ' lStellplatzNo 0.
        If dPick_Menge <> 0 Then

            Dim lStellplatzNo As Long = 0

            Try
                Dim rs2 As New ADODB.Recordset
                Dim cn2 As New ADODB.Connection
                Dim sSQL As String

                cn2.Open(mySQL_ConnString)
                rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                sSQL = "SELECT Nummer, Besand FROM artikellagerort WHERE Artikelnummer=" & siArtikelNummer & " and Stellplatz='Gilde reserviert';"

                rs2.Open(sSQL, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Unlike the receipt booking, a missing location is not treated as a failure here.
                ' The stock change is simply left out.
                If rs2.RecordCount <> 0 Then
                    lStellplatzNo = rs2.Fields("Nummer").Value
                    rs2.Fields("Besand").Value = rs2.Fields("Besand").Value - dPick_Menge
                    rs2.Update()
                End If

                rs2.Close()
                cn2.Close()
            Catch ex As Exception
                'Fehler
                altatecWriteLine("GildeReserviertLagerReduzieren | 1 " & getErr(ex), "drot", 5000, True, 0, "", "", "GildeConnect(GildeReserviertLagerReduzieren)", False, True, False, "", "", 0)
            End Try

            ' The pick is passed as a positive amount, in the slot where GildeBestellPosEinlesen2
            ' passes its negated receipt. getAuftragsNummer supplies the number shown in the
            ' movement text.
            AddToLagerbewegung(lStellplatzNo, siArtikelNummer, sAuftragskopf_ID_Ext, sAuftragsposition_ID_Ext, 0, 0, dPick_Menge, "", "IV", "Gilde", "Auftrag Nr.: " & getAuftragsNummer(sAuftragskopf_ID_Ext) & " / Bei Gilde versendet", mySQL_ConnString)

        End If

    End Sub

    ''' <summary>
    ''' Liest von GILDE: pick_menge
    ''' </summary>
    ''' <param name="sAuftragsPOSNummer"></param>
    ''' <param name="dPickmenge"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildeAufPosEinlesen2(sAuftragsPOSNummer As String, dPickmenge As Double, sGildeConnectString As String) As Boolean

        ' Writes the delivered amount to one local auftragpos0 row. dPickmenge is taken as the
        ' total delivered, not an increment: MengeSchonGeliefert is set to it, and the four
        ' remaining-quantity fields are set to Menge minus it. For example, Menge 10 and pick 4
        ' give 4 delivered and 6 in each of the four fields. A field is assigned only when it
        ' differs. The method returns False when the row is missing or on error, and a pick of 0
        ' returns True without touching the database.
        Dim bBoolean As Boolean = True

        If dPickmenge <> 0 Then
            Try

                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(mySQL_ConnString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                ' Nummer is concatenated unquoted, so the external Auftragsposition_ID_Ext must
                ' hold a numeric key.
                sSQL = "SELECT Nummer, Menge, MengeLiefern, MengeSchonGeliefert, MengeNochzuliefern1, MengeNochzuliefern2, MengeLiefernText FROM auftragpos0 WHERE Nummer=" & sAuftragsPOSNummer & ";"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.RecordCount <> 0 Then

                    Dim dMenge As Double = rs.Fields("Menge").Value

                    If rs.Fields("MengeSchonGeliefert").Value <> dPickmenge Then
                        rs.Fields("MengeSchonGeliefert").Value = dPickmenge
                    End If
                    If rs.Fields("MengeNochzuliefern1").Value <> dMenge - dPickmenge Then
                        rs.Fields("MengeNochzuliefern1").Value = dMenge - dPickmenge
                    End If
                    If rs.Fields("MengeNochzuliefern2").Value <> dMenge - dPickmenge Then
                        rs.Fields("MengeNochzuliefern2").Value = dMenge - dPickmenge
                    End If
                    If rs.Fields("MengeLiefernText").Value <> dMenge - dPickmenge Then
                        rs.Fields("MengeLiefernText").Value = dMenge - dPickmenge
                    End If
                    If rs.Fields("MengeLiefern").Value <> dMenge - dPickmenge Then
                        rs.Fields("MengeLiefern").Value = dMenge - dPickmenge
                    End If
                    ' Saves the changed fields through the optimistic lock. If no field was
                    ' assigned above, the row is left as it was.
                    rs.Update()

                    altatecWriteLine(" Pickmenge wurde eingelesen!", "gelb", 0, False, 0, "", "", "GildeConnect(GildeAufPosEinlesen2)", False, True, False, "", "", 0)

                Else
                    bBoolean = False
                End If

                rs.Close()
                cn.Close()

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeAufPosEinlesen2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAufPosEinlesen2)", False, True, False, "", "", 0)
            End Try
        End If

        Return bBoolean

    End Function

    ''' <summary>
    ''' Liest von GILDE: auftrag_num und sendungs_nummer
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub GildeAufPosUndPaketNr(sGildeConnectString As String)

        ' Closes shipped orders. For each external auftrag_kopf row at status 3, three steps run
        ' in order: book the picks (GildeAufPosEinlesen1), store the parcel number locally
        ' (GildePaketNr2), and set the shipped flag (GildeAuftragVersendet). The head moves to
        ' status 6 only when all three return True. A False at any step skips the later ones and
        ' leaves the head at 3 for the next run.
        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String


            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' sendungs_nummer is read in the same pass as the head so that GildePaketNr2 gets the
            ' parcel number without a second query.
            sSQL = "SELECT auftrag_ID, auftrag_num, sendungs_nummer From auftrag_kopf Where status_ID=3;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    ' auftrag_ID is the external head key used to find the positions. auftrag_num
                    ' is the local order number that GildeAuftrag2 wrote there, and it is used for
                    ' the local updates.
                    Dim sAuftrag_ID As String = DBNullConverterString(rs.Fields("auftrag_ID").Value)
                    Dim siAuftragsNummer As String = DBNullConverterString(rs.Fields("auftrag_num").Value)
                    Dim sPaketnummer As String = DBNullConverterString(rs.Fields("sendungs_nummer").Value)

                    If GildeAufPosEinlesen1(sAuftrag_ID, sGildeConnectString) Then
                        If GildePaketNr2(siAuftragsNummer, sPaketnummer, sGildeConnectString) Then
                            If GildeAuftragVersendet(siAuftragsNummer) Then
                                ' The ODBC driver part is removed for SqlClient, as in the other
                                ' status updates.
                                SQLServerExecute(sGildeConnectString.Replace("driver={SQL Server};", ""), "UPDATE auftrag_kopf SET status_ID=6 WHERE auftrag_ID=" & sAuftrag_ID & ";")
                            End If
                        End If
                    End If

                    rs.MoveNext()

                End While
                altatecWriteLine("Paketnummer(n) wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAufPosUndPaketNr)", False, True, False, "", "", 0)

            Else
                altatecWriteLine("Keine Paketnummer zum eingelesen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAufPosUndPaketNr)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeAufPosUndPaketNr | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAufPosUndPaketNr)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAufPosUndPaketNr) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Goes over external heads that already reached status 6 and sets the local shipped flag again
    ''' for each one. No external status changes. Each successful head's external ID is printed.
    ''' When no head matches, nothing is logged at all, and errors are only logged, not sent as
    ''' notifications.
    ''' </summary>
    Public Shared Sub GildeAuftragVersendetReOrg(sGildeConnectString As String)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT auftrag_ID, auftrag_num, sendungs_nummer From auftrag_kopf Where status_ID=6;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    Dim sAuftrag_ID As String = DBNullConverterString(rs.Fields("auftrag_ID").Value)

                    ' A NULL auftrag_num becomes empty text here and ends up in the WHERE of
                    ' GildeAuftragVersendet's UPDATE.
                    If GildeAuftragVersendet(DBNullConverterString(rs.Fields("auftrag_num").Value)) Then
                        altatecWriteLine(sAuftrag_ID, "weiß", 0, False, 0, "", "", "ok", False, True, False, "", "", 0)
                    End If

                    rs.MoveNext()

                End While
                altatecWriteLine("Fertig!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAuftragVersendetReOrg)", False, True, False, "", "", 0)

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeAuftragVersendetReOrg | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragVersendetReOrg)", False, True, False, "", "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' Schreibt Paketnummer in Auftragskopf
    ''' </summary>
    ''' <param name="siAuftragsNummer"></param>
    ''' <param name="sPaketNummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildePaketNr2(siAuftragsNummer As String, sPaketNummer As String, sGildeConnectString As String) As Boolean

        ' Copies the parcel number into auftrag0.Trackingnummer of the local order. The write and
        ' its log line happen only when the stored value differs. Under Option Compare Text, a
        ' difference in case alone counts as equal and is not written. The result is True whenever
        ' the order row exists, whether or not it was written, and False when the row is missing
        ' or on error.
        Dim bBoolean As Boolean = True

        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' siAuftragsNummer is the internal order key from auftrag_kopf.auftrag_num,
            ' concatenated unquoted.
            sSQL = "SELECT Nummer, Trackingnummer FROM auftrag0 WHERE Nummer=" & siAuftragsNummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.RecordCount <> 0 Then
                If rs.Fields("Trackingnummer").Value <> sPaketNummer Then
                    rs.Fields("Trackingnummer").Value = sPaketNummer
                    rs.Update()
                    altatecWriteLine(" Paketnummer wurde eingelesen! ('" & sPaketNummer & "')", "gelb", 0, False, 0, "", "", "GildeConnect(GildePaketNr2)", False, True, False, "", "", 0)
                End If
            Else
                bBoolean = False
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildePaketNr2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildePaketNr2)", False, True, False, "", "", 0)
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Sets GildeAuftragVersendetJN on the local auftrag0zusatz row for the given internal order
    ''' number. SQLExecute's return is treated as an error text: empty means success, and anything
    ''' else is logged and gives False. The number of rows affected is not looked at.
    ''' </summary>
    Public Shared Function GildeAuftragVersendet(ByVal siAuftragsNummer As String) As Boolean

        Dim bBoolean As Boolean = True

        Try

            Dim sSQLErg As String = SQLExecute("UPDATE auftrag0zusatz SET GildeAuftragVersendetJN=-1 WHERE Nummer=" & siAuftragsNummer & ";", "", False)

            If sSQLErg.Trim <> "" Then
                bBoolean = False
                altatecWriteLine("GildeAuftragVersendet 1 | " & sSQLErg, "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragVersendet)", False, True, False, "", "", 0)
            End If

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeAuftragVersendet 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragVersendet)", False, True, False, "", "", 0)
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Sends purchase orders queued in s_Gilde_Spooler with Tabelle 'Bestellung', at most 500 per
    ''' run through the Limit clause. For each queue row, GildeBestellung2 writes the head and hands
    ''' back the external avis_ID through bestellID. GildeBestellungPos2 then writes the positions
    ''' with that ID. The queue row is deleted only when both return True; otherwise it stays and is
    ''' tried again next run.
    ''' </summary>
    Public Shared Sub GildeBestellung(sGildeConnectString As String)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' DS_ID holds the local bestell Nummer. Aktion and Notiz are passed through to the
            ' workers.
            sSQL = "SELECT Nummer, DS_ID, Aktion, Notiz From s_Gilde_Spooler Where Tabelle='Bestellung' Limit 500;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount = 0 Then
                altatecWriteLine("Keine Bestellung zu abgleichen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellung)", False, True, False, "", "", 0)
            Else

                While rs.EOF = False
                    ' Reset for each queue row, because GildeBestellung2 fills it by reference.
                    Dim bestellID As Long = 0
                    Dim sNummer As String = rs.Fields("Nummer").Value

                    ' Appending "" turns a NULL field into empty text before it is passed on.
                    If GildeBestellung2(rs.Fields("DS_ID").Value & "", rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, bestellID) = True Then
                        If GildeBestellungPos2(rs.Fields("DS_ID").Value & "", rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, bestellID) Then
                            ' The delete runs through the local SQLExecute, not through
                            ' SQLServerExecute, because the spooler lives in the local database.
                            SQLExecute("DELETE From s_Gilde_Spooler Where Nummer=" & sNummer & ";", "", False)
                        End If
                    End If

                    rs.MoveNext()
                End While

                altatecWriteLine("Bestellung(en) wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellung)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeConnect(GildeBestellung) | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellung)", False, True, False, "", "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' Creates or updates the external avis_kopf for one local purchase order. The local bestell
    ''' row is read first; if it does not exist, the method returns False and writes nothing.
    ''' Otherwise the external head is looked up by sendungsnummer equal to the order number and
    ''' added with status 1 when missing. Its dates and supplier are then refreshed from the local
    ''' row, and avis_ID is handed back through bestell_ID for GildeBestellungPos2.
    ''' </summary>
    Public Shared Function GildeBestellung2(sBestellnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String, ByRef bestell_ID As Long) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim sAngelegtAm As String = ""
        Dim sGeaendertAm As String = ""
        Dim sLieferant As String = ""

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT AngelegtAm, GeaendertAm, Lieferant From bestell Where Nummer=" & sBestellnummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                bPrimKeyExistLocal = True

                sAngelegtAm = DBNullConverterString(rs.Fields("AngelegtAm").Value)
                sGeaendertAm = DBNullConverterString(rs.Fields("GeaendertAm").Value)
                sLieferant = DBNullConverterString(rs.Fields("Lieferant").Value)

            Else
                bBoolean = False
                bPrimKeyExistLocal = False
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeBestellung2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellung2)", False, True, False, "", "", 0)
        End Try


        If bPrimKeyExistLocal Then
            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(sGildeConnectString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                sSQL = "SELECT avis_ID, sendungsnummer, erstelldatum, versanddatum, lieferant, "
                sSQL = sSQL & "lieferdatum, anzahl_packstuecke, status_ID, angelegt, letzte_aktualisierung "
                ' sendungsnummer is matched unquoted against the order number, so the order number
                ' must be numeric.
                sSQL = sSQL & "From dbo.avis_kopf Where sendungsnummer=" & sBestellnummer & ";"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.RecordCount = 0 Then
                    ' Only a new head gets sendungsnummer and status 1. An existing head keeps its
                    ' current status_ID.
                    rs.AddNew()
                    rs.Fields("sendungsnummer").Value = sBestellnummer
                    rs.Fields("status_ID").Value = 1
                End If

                ' erstelldatum and angelegt both take AngelegtAm. These fields are rewritten on
                ' every pass, for new and existing heads alike.
                rs.Fields("erstelldatum").Value = sAngelegtAm

                rs.Fields("lieferant").Value = sLieferant

                rs.Fields("angelegt").Value = sAngelegtAm
                rs.Fields("letzte_aktualisierung").Value = sGeaendertAm

                rs.Update()
                ' Read after Update so that a newly added head yields its key. The positions are
                ' linked to their head through this value.
                bestell_ID = rs.Fields("avis_ID").Value

                rs.Close()
                cn.Close()

                bPrimKeyExistLocal = True

                ' The text says new, but the same line is logged when an existing head was only
                ' updated.
                altatecWriteLine(" Neue Bestellung wurde angelegt: '" & sBestellnummer & "'", "gelb", 0, False, 0, "", "", "GildeConnect(GildeBestellung2)", False, True, False, "", "", 0)

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeBestellung2) 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellung2)", False, True, False, "", "", 0)
            End Try

        End If

        Return bBoolean

    End Function

    ''' <summary>
    ''' Mirrors the positions of one local purchase order into external avis_positionen. Local
    ''' bestellpos rows are read in Position, Nummer order. For each one, the EAN is fetched from
    ''' Artikel, and unless the internal article number has more than 6 digits, the external row
    ''' with the same bestellposition is updated, or added with status 1. The result is False when
    ''' the order has no positions or a position write throws. Positions skipped for length, or a
    ''' failed EAN lookup, do not change it.
    ''' </summary>
    Public Shared Function GildeBestellungPos2(sBestellnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String, bestell_ID As Long) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim sBestellungPOSNummer As String

        Dim lArtikelnummerIntern As Long = 0
        Dim sArtikelNr As String = ""
        Dim sEANCode As String = ""
        Dim sArtikelbezeichnung As String = ""

        Dim dMenge As Double = 0
        Dim dMengeVPE As Double = 1

        Dim sTStamp As String = ""
        Dim sPositionsnummer As String = ""

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' BestellNummer selects every position of the order. The sort gives a stable order for
            ' the log lines.
            sSQL = "SELECT Nummer, Artikelnummer, ArtikelnummerIntern, Artikelbezeichnung, Position, Menge, MengeVPE, TStamp FROM bestellpos WHERE BestellNummer=" & sBestellnummer & " ORDER BY Position, Nummer;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    bPrimKeyExistLocal = False
                    sBestellungPOSNummer = rs.Fields("Nummer").Value & ""

                    sArtikelNr = rs.Fields("Artikelnummer").Value & ""
                    ' The field is appended to "" and then converted to Long, so an empty
                    ' ArtikelnummerIntern throws here and ends the loop through the outer Catch.
                    lArtikelnummerIntern = rs.Fields("ArtikelnummerIntern").Value & ""
                    sArtikelbezeichnung = rs.Fields("Artikelbezeichnung").Value & ""

                    dMenge = rs.Fields("Menge").Value
                    dMengeVPE = rs.Fields("MengeVPE").Value

                    sTStamp = rs.Fields("TStamp").Value

                    sPositionsnummer = rs.Fields("Position").Value

                    Try

                        Dim rs2 As New ADODB.Recordset
                        Dim cn2 As New ADODB.Connection
                        Dim sSQL2 As String

                        cn2.Open(mySQL_ConnString)
                        rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                        ' A separate connection looks up the article by its internal number. A
                        ' lookup error is only logged and the position is still written.
                        sSQL2 = "SELECT EANCode From Artikel Where Nummer=" & lArtikelnummerIntern & ";"

                        rs2.Open(sSQL2, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                        If rs2.RecordCount <> 0 Then
                            sEANCode = rs2.Fields("EANCode").Value & ""
                        End If
                        rs2.Close()
                        cn2.Close()

                    Catch ex As Exception
                        altatecWriteLine("GildeConnect(GildeBestellungPos2) 4 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungPos2)", False, True, False, "", "", 0)
                    End Try


                    ' The check is on the number's digit count as text: 123456 passes, while
                    ' 1234567 is logged and skipped. gilde_kurznummer below receives this number.
                    If lArtikelnummerIntern.ToString.Length > 6 Then
                        altatecWriteLine("GildeBestellungPos2 1 | InterneArtikelnummer hat mehr wie 6 Stellen! ('" & lArtikelnummerIntern & "')", "drot", 5000, True, 0, "", "", "GildeConnect(GildeBestellungPos2)", False, True, False, "", "", 0)
                    Else

                        'dbo.avis_positionen
                        Try

                            Dim rs2 As New ADODB.Recordset
                            Dim cn2 As New ADODB.Connection
                            Dim sSQL2 As String

                            cn2.Open(sGildeConnectString)
                            rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                            sSQL2 = "SELECT avis_pos_ID, avis_ID, gilde_kurznummer, artikel_nummer, artikel_bezeichnung, ean, soll_menge, verpackungseinheit, anzahl_packstuecke, bestellnummer, "
                            sSQL2 = sSQL2 & "bestellposition, lieferschein_nummer, charge, status_ID, angelegt, letzte_aktualisierung "
                            ' The external match is on bestellposition alone, compared as text.
                            ' The local position key therefore identifies the row on both sides.
                            sSQL2 = sSQL2 & "From dbo.avis_positionen Where bestellposition='" & sBestellungPOSNummer & "';"

                            rs2.Open(sSQL2, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If rs2.RecordCount = 0 Then
                                ' Only a new row gets its keys and status 1. An existing row keeps
                                ' its status_ID, so a position already at 3 or 6 is not reset.
                                rs2.AddNew()

                                rs2.Fields("bestellposition").Value = sBestellungPOSNummer
                                rs2.Fields("bestellnummer").Value = sBestellnummer
                                rs2.Fields("status_ID").Value = 1

                            End If

                            ' These fields and the quantities below are rewritten on every pass,
                            ' which keeps a changed local position in step.
                            rs2.Fields("avis_ID").Value = bestell_ID
                            rs2.Fields("gilde_kurznummer").Value = lArtikelnummerIntern
                            rs2.Fields("artikel_nummer").Value = sArtikelNr
                            rs2.Fields("artikel_bezeichnung").Value = sArtikelbezeichnung

                            ' The EAN is normalised: line breaks are removed, the text is trimmed,
                            ' cut to 13 characters and then passed through NurZahlen. Only a
                            ' result of exactly 13 characters is stored, so "1234567890123"
                            ' followed by a line break is kept. Anything else is replaced by
                            ' thirteen zeros.
                            sEANCode = Left(sEANCode.Replace(vbCr, "").Replace(vbLf, "").Trim, 13)
                            sEANCode = NurZahlen(sEANCode, False)

                            If sEANCode.Length = 13 Then
                                rs2.Fields("ean").Value = sEANCode
                            Else
                                rs2.Fields("ean").Value = "0000000000000"
                            End If

                            rs2.Fields("soll_menge").Value = dMenge

                            rs2.Fields("verpackungseinheit").Value = dMengeVPE
                            ' angelegt and letzte_aktualisierung both take the local TStamp of the
                            ' position.
                            rs2.Fields("angelegt").Value = sTStamp
                            rs2.Fields("letzte_aktualisierung").Value = sTStamp

                            rs2.Update()

                            rs2.Close()
                            cn2.Close()

                            bPrimKeyExistLocal = True

                            altatecWriteLine("  Neue Bestellposition (POS: '" & sPositionsnummer & "') wurde angelegt!", "dunkelgelb", 0, False, 0, "", "", "GildeConnect(GildeBestellungPos2)", False, True, False, "", "", 0)

                        Catch ex As Exception
                            bBoolean = False
                            altatecWriteLine("GildeBestellungPos2 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungPos2)", False, True, False, "", "", 0)
                        End Try

                    End If

                    ' DoEvents lets pending window messages be handled between positions, so the
                    ' interface stays responsive on long orders.
                    System.Windows.Forms.Application.DoEvents()
                    rs.MoveNext()
                End While

            Else
                bBoolean = False
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeBestellungPos2) 3 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungPos2)", False, True, False, "", "", 0)
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Dokumente einlesen
    ''' </summary>
    ''' <param name="sGildeConnectString"></param>
    ''' <remarks></remarks>
    Public Shared Sub GildeBestellungDokument(sGildeConnectString As String)

        ' Imports documents. It reads avis_dokumente rows with status_id 1, gets the purchase
        ' order number from avis_kopf, writes the stored file into the scan folder through
        ' WriteFileFromDB, and then registers it locally through GildeBestellungDokument2. The row
        ' moves to status 6 only when a file name came back and the registration succeeded.
        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String


            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' The dokument column is not read here. WriteFileFromDB fetches it separately by
            ' avis_dokument_id.
            sSQL = "Select avis_dokument_id, avis_id, dokument_id, filename, status_id FROM avis_dokumente WHERE status_id=1;"


            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    ' An unknown avis_id gives empty text, which still goes into the
                    ' registration's subject and Cc.
                    Dim iBestellnummer As String = getBestellnummerFromAVISKopf(rs.Fields("avis_id").Value, sGildeConnectString)
                    Dim sFilename As String = rs.Fields("filename").Value
                    Dim sAvisDokID As String = rs.Fields("avis_dokument_id").Value
                    Dim sDokumentID As String = rs.Fields("dokument_id").Value '1=PDF / 2=XML

                    'Datei aus DB herausschreiben
                    sFilename = WriteFileFromDB(sAvisDokID, sFilename, sGildeConnectString)

                    ' AndAlso skips the registration when WriteFileFromDB returned "", which it
                    ' does for a rejected name and on error. The registered name may differ from
                    ' the stored one when a time prefix was added.
                    If sFilename <> "" AndAlso GildeBestellungDokument2(iBestellnummer, sFilename, sAvisDokID, sDokumentID) Then
                        SQLServerExecute(sGildeConnectString.Replace("driver={SQL Server};", ""), "UPDATE avis_dokumente SET status_ID=6 WHERE avis_dokument_id=" & sAvisDokID & ";")
                    End If

                    rs.MoveNext()

                End While
                altatecWriteLine("Bestelldokument(e) wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellungDokument)", False, True, False, "", "", 0)

            Else
                altatecWriteLine("Keine Bestelldokumente zum eingelesen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeBestellungDokument)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeBestellPosEinlesen | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungDokument)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeBestellPosEinlesen) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Schreibt Bestell-Dokumente in die DB
    ''' </summary>
    ''' <param name="Bestellnummer"></param>
    ''' <param name="ID"></param>
    ''' <param name="DokumentID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GildeBestellungDokument2(Bestellnummer As String, Filename As String, ID As String, DokumentID As String) As Boolean

        ' Creates one korrespondenz entry for a received document. The counter from getZählerID
        ' becomes Nummer, the address number comes from getALTATECNummerFromBestell, and the
        ' subject depends on DokumentID. The file name, the order number and fixed values fill the
        ' rest. The result is True only when Update succeeded.
        Dim bBoolean As Boolean = False
        ' Called before the Try. If it throws, the exception reaches GildeBestellungDokument's
        ' Catch and ends its loop.
        Dim lngAltatecNummer As Long = getALTATECNummerFromBestell(Bestellnummer)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String = ""

            cn.Open(mySQL_ConnString)

            ' The WHERE only serves to open an updatable recordset with these columns. AddNew
            ' follows whatever it returns.
            sSQL = "select Nummer, ALTATECNummer, Betreff, Uhrzeit, WordPfad_TelefaxNummer, Cc, Anwender, Anwender_Telefon, Anwender_Telefax, KZ, ASP, Projektnummer, SicherheitsStufe, DruckArt from korrespondenz Where ALTATECNummer=-1;"

            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            rs.AddNew()

            rs.Fields("Nummer").Value = getZählerID("korrespondenz", "")

            rs.Fields("ALTATECNummer").Value = lngAltatecNummer

            ' "1" gives a delivery-note subject, "2" an invoice subject, and any other value an
            ' order-confirmation subject. Each is followed by the order number.
            Select Case DokumentID
                Case "1"
                    rs.Fields("Betreff").Value = "Eingangslieferschein Nr.: " & Bestellnummer
                Case "2"
                    rs.Fields("Betreff").Value = "Eingangsrechnung Nr.: " & Bestellnummer
                Case Else
                    rs.Fields("Betreff").Value = "Bestellbestätigung Nr.: " & Bestellnummer
            End Select

            rs.Fields("Uhrzeit").Value = Now
            ' The file name goes to WordPfad_TelefaxNummer. Anwender_Telefon holds today's date as
            ' text in dd.MM.yyyy form.
            rs.Fields("WordPfad_TelefaxNummer").Value = Filename

            rs.Fields("Cc").Value = Bestellnummer 'Damit die Bestellbestätigung unten gefunden wird!

            rs.Fields("Anwender").Value = "Gilde"
            rs.Fields("Anwender_Telefon").Value = Now.ToString("dd.MM.yyyy")
            rs.Fields("Anwender_Telefax").Value = ""
            rs.Fields("KZ").Value = "AR"
            rs.Fields("ASP").Value = "Firma"
            rs.Fields("Projektnummer").Value = ""
            rs.Fields("SicherheitsStufe").Value = "1"

            rs.Fields("DruckArt").Value = "B" 'B=Bestellung

            rs.Update()

            rs.Close()
            cn.Close()

            bBoolean = True

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeBestellPosEinlesen2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungDokument2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeBestellPosEinlesen2) aufgetreten!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Schreibt Datei aus der Datenbank als Datei auf den Server
    ''' </summary>
    ''' <param name="lID"></param>
    ''' <param name="sFilename"></param>
    ''' <returns>Returns Filename (if a new Filename was created)</returns>
    ''' <remarks></remarks>
    Public Shared Function WriteFileFromDB(lID As String, sFilename As String, sGildeConnectString As String) As String

        ' Streams the dokument column of one avis_dokumente row into gScannPfad & sFilename and
        ' returns the name it used, or "" on rejection or error. The name is checked against the
        ' scan folder, given an HHmmss prefix if a file of that name exists ("lief.pdf" becomes
        ' "143015lief.pdf"), and checked again because the prefix changes the path.
        ' SequentialAccess lets the column be read in chunks instead of loading it whole.
        Dim sReturn As String = ""

        Dim sSQL As String
        Dim conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim rdr As System.Data.SqlClient.SqlDataReader = Nothing
        Dim fs As System.IO.FileStream = Nothing
        Dim bw As System.IO.BinaryWriter = Nothing

        ' The column is copied 100 bytes at a time. The buffer length and the loop test below must
        ' use the same value.
        Dim bufferSize As Integer = 100
        'The size of the BLOB buffer.

        Dim outbyte(bufferSize - 1) As Byte
        'The BLOB byte() buffer to be filled by GetBytes.

        Dim retval As Long
        'The bytes returned from GetBytes.

        Dim startIndex As Long = 0
        'The starting position in the BLOB output.

        Try

            If Not IsPfadImScannPfad(sFilename) Then
                Return ""
            End If

            If FileExists(gScannPfad & sFilename) Then
                'Wenn ein Dateiname mit dem Aufnahmedatum existiert
                sFilename = Now.ToString("HHmmss") & sFilename
            End If

            ' The second check covers the name as changed by the time prefix.
            If Not IsPfadImScannPfad(sFilename) Then
                Return ""
            End If

            sReturn = sFilename

            sSQL = "Select avis_dokument_id, dokument FROM avis_dokumente WHERE avis_dokument_id=" & lID & ";"

            ' SqlClient again needs the ODBC driver part removed.
            conn = New SqlClient.SqlConnection(sGildeConnectString.Replace("driver={SQL Server};", ""))
            cmd = conn.CreateCommand()
            cmd.CommandText = sSQL

            conn.Open()
            rdr = cmd.ExecuteReader(System.Data.CommandBehavior.SequentialAccess)

            While rdr.Read()

                fs = New System.IO.FileStream(gScannPfad & sFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
                bw = New System.IO.BinaryWriter(fs)

                'ein byte array holen, von 0 bis 99... das wird dann nacheinander in file geschrieben und start-index
                'wird für jeden datenblock um 100 hochgesetzt
                startIndex = 0
                ' GetBytes returns how many bytes it actually copied, so a full 100 means more may
                ' follow. A 250-byte document reads 100, 100 and then 50: the loop writes the two
                ' full chunks, and the Write after it writes the last 50. With exactly 200 bytes,
                ' the third call returns 0 and the final Write adds nothing.
                retval = rdr.GetBytes(1, startIndex, outbyte, 0, bufferSize)

                While retval = bufferSize
                    bw.Write(outbyte)
                    bw.Flush()
                    startIndex += bufferSize
                    retval = rdr.GetBytes(1, startIndex, outbyte, 0, bufferSize)
                End While

                ' Only retval bytes are written here, because past that count the buffer still
                ' holds bytes from the previous chunk.
                bw.Write(outbyte, 0, CType(retval, Integer))
                bw.Flush()

                bw.Close()
                fs.Close()

            End While

            rdr.Close()
            rdr.Dispose()
            cmd.Connection.Close()
            cmd.Connection.Dispose()
            cmd.Dispose()
            conn.Dispose()

        Catch ex As Exception
            ' An empty return tells GildeBestellungDokument to skip registration and leave the row
            ' at status 1.
            sReturn = ""
        Finally
            ' Finally closes whatever an exception left open. Objects already closed in the Try
            ' are closed again, which has no further effect.
            If bw IsNot Nothing Then bw.Close()
            If fs IsNot Nothing Then fs.Close()
            If rdr IsNot Nothing Then rdr.Close()
            If conn IsNot Nothing Then conn.Dispose()
        End Try

        Return sReturn

    End Function

    ''' <summary>
    ''' Returns True when gScannPfad &amp; sFilename resolves to a path inside the scan folder, with
    ''' at least one character after it. Appending "x" and taking the directory gives the folder
    ''' itself when gScannPfad ends with a separator: "C:\scan\" gives "C:\scan", and then
    ''' "C:\scan\" once the separator is added back. Without the trailing separator, "C:\scan" would
    ''' yield "C:\". A name such as "..\a.pdf" resolves outside and is refused, while "sub\a.pdf" is
    ''' accepted. Case is ignored.
    ''' </summary>
    Private Shared Function IsPfadImScannPfad(sFilename As String) As Boolean
        Dim sBasis As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(gScannPfad & "x"))
        Dim sZiel As String = System.IO.Path.GetFullPath(gScannPfad & sFilename)
        If Not sBasis.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sBasis &= System.IO.Path.DirectorySeparatorChar
        End If
        Return sZiel.StartsWith(sBasis, StringComparison.OrdinalIgnoreCase) AndAlso sZiel.Length > sBasis.Length
    End Function
    ''' <summary>
    ''' liefert die Bestellnummer aus dem AVIS_Kopf
    ''' </summary>
    ''' <param name="lID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getBestellnummerFromAVISKopf(lID As String, sGildeConnectString As String) As String

        ' Returns the sendungsnummer of the external avis_kopf with the given avis_ID.
        ' GildeBestellung2 stores the local order number there, so this maps a document back to
        ' its purchase order. The result is "" when the head is missing or on error.
        Dim sReturn As String = ""

        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "Select sendungsnummer From avis_kopf Where avis_ID=" & lID & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                sReturn = rs.Fields("sendungsnummer").Value

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("getBestellnummerFromAVISKopf | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeBestellungDokument)", False, True, False, "", "", 0)

        End Try

        Return sReturn

    End Function

    ''' <summary>
    ''' Sends orders queued in s_Gilde_Spooler with Tabelle 'Auftrag', up to 500 per run. For each
    ''' queue row, four steps run in order: the head (GildeAuftrag2, which returns the external
    ''' auftrag_ID and the carrier flag by reference), the positions (GildeAuftragPos2), and then
    ''' the newest delivery note ("L") and invoice ("R") through GildeAuftragDokument2. The queue
    ''' row is deleted only after all four succeed. The first failing step is logged and notified,
    ''' the later steps are skipped, and the row is kept.
    ''' </summary>
    Public Shared Sub GildeAuftrag(sGildeConnectString As String)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT Nummer, DS_ID, Aktion, Notiz From s_Gilde_Spooler Where Tabelle='Auftrag' Limit 500;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount = 0 Then
                altatecWriteLine("Kein Auftrag zu abgleichen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
            Else

                While rs.EOF = False

                    ' Both are reset for each queue row before GildeAuftrag2 fills them by
                    ' reference.
                    Dim lAuftrag_ID As Long = 0
                    Dim bSpeditionBTG_JN As Boolean = False

                    Dim sSSNummer As String = rs.Fields("Nummer").Value
                    Dim siAuftragsnummer As String = rs.Fields("DS_ID").Value & ""

                    If GildeAuftrag2(siAuftragsnummer, rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, lAuftrag_ID, bSpeditionBTG_JN) Then
                        If GildeAuftragPos2(siAuftragsnummer, rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, lAuftrag_ID, bSpeditionBTG_JN) Then
                            If GildeAuftragDokument2(siAuftragsnummer, rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, lAuftrag_ID, "L") Then
                                If GildeAuftragDokument2(siAuftragsnummer, rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString, lAuftrag_ID, "R") Then

                                    ' Deleting the queue row is the only record that the order was
                                    ' sent. A row kept by a failure repeats all four steps next
                                    ' run, and those steps update or skip existing external data.
                                    SQLExecute("DELETE From s_Gilde_Spooler Where Nummer=" & sSSNummer & ";", "", False)

                                Else
                                    altatecWriteLine("GildeConnect(GildeAuftragD) | Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde keine Rechnung an Gilde übertragen!", "drot", 5000, True, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
                                    MakeNachricht("Es ist ein Fehler (GildeAuftragD) aufgetreten!" & vbNewLine & "Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde keine Rechnung an Gilde übertragen!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!", "")
                                End If
                            Else
                                altatecWriteLine("GildeConnect(GildeAuftragD) | Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde kein Lieferschein an Gilde übertragen!", "drot", 5000, True, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
                                MakeNachricht("Es ist ein Fehler (GildeAuftragD) aufgetreten!" & vbNewLine & "Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde kein Lieferschein an Gilde übertragen!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!", "")
                            End If
                        Else
                            'Fehlermeldung
                            altatecWriteLine("GildeConnect(GildeAuftragP) | Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde ein Problem beim Übermitteln der Positionen festgestellt!", "drot", 5000, True, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
                            MakeNachricht("Es ist ein Fehler (GildeAuftragP) aufgetreten!" & vbNewLine & "Beim Auftrag '" & getAuftragsNummer(siAuftragsnummer) & "' wurde ein Problem beim Übermitteln der Positionen festgestellt!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!", "")
                        End If
                    Else
                        'Fehlermeldung
                        altatecWriteLine("GildeConnect(GildeAuftragK) | Beim Auftrag 'Interne Auftragsnr.: " & siAuftragsnummer & "' wurde ein Problem beim Übermitteln des Auftragskopf festgestellt!", "drot", 5000, True, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
                        MakeNachricht("Es ist ein Fehler (GildeAuftragK) aufgetreten!" & vbNewLine & "Beim Auftrag 'Interne Auftragsnr.: " & siAuftragsnummer & "' wurde ein Problem beim Übermitteln des Auftragskopf festgestellt!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!", "")
                    End If

                    rs.MoveNext()
                End While
                altatecWriteLine("Auftrag/Aufträge wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
            End If

            rs.Close()
            cn.Close()
        Catch ex As Exception
            altatecWriteLine("GildeConnect(GildeAuftrag) | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftrag)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAuftrag) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds or updates the external auftrag_kopf for one local order from three local reads.
    ''' auftrag0 gives the order data, Lieferart as the carrier text, the payment terms and the
    ''' gross price. Adressen gives the default delivery address. auftrag0zusatz gives an
    ''' alternative address, which replaces the default only when fully filled. The head is matched
    ''' by auftrag_num, added with status 1 when missing, and auftrag_ID is handed back. A failed
    ''' read sets False but later steps still run; only a missing auftrag0 row skips the write.
    ''' </summary>
    Public Shared Function GildeAuftrag2(siAuftragsnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String, ByRef auftrag_ID As Long, ByRef bSpeditionBTG_JN As Boolean) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim sOrderID As String = ""
        Dim sKundenID As String = ""
        Dim sPrio As String = ""
        Dim sPrioZeit As String = ""
        Dim sVDL_ID As String = ""

        Dim sBarnachnahme As String = ""
        Dim sLd_TelefAvis As String = ""

        Dim sKdNummer As String = ""
        Dim sLdName As String = ""
        Dim sLdName1 As String = ""
        Dim sLdStrasse As String = ""
        Dim sLdHausNr As String = ""
        Dim sLdTelefon As String = ""
        Dim sLdTelefax As String = ""

        Dim sLdEmail As String = ""
        Dim sLdPLZ As String = ""
        Dim sLdOrt As String = ""
        Dim sLdLand As String = ""
        Dim sStatusID As String = ""
        Dim sSammelnummer_ID As String = ""
        Dim sSendungsNummer As String = ""
        Dim sWTerminDatum As String = ""
        Dim sWTerminStart As String = ""
        Dim sWTerminEnde As String = ""
        Dim sWtermin_jn As String = ""
        Dim sAngelegtAm As String = ""
        Dim sGeaendertAm As String = ""
        Dim sBearbeiter As String = ""
        Dim sSpedName As String = ""
        Dim sLiefertermin As String = ""

        Dim dVerkaufspreis As Double = 0

        ' Cleared first because the caller's variable is passed by reference and is set to True
        ' only in the carrier branch below.
        bSpeditionBTG_JN = False

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT Auftragsnummer, ALTATECNummer, dblDruckBruttoEuro, Zahlungsbedingungen, Lieferart, Liefertag, Angelegt_Am2, Geändert_Am, Bearbeiter, Angelegt_Von, Telefon, SonstigesText03 From Auftrag0 Where Nummer=" & siAuftragsnummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                bPrimKeyExistLocal = True

                sOrderID = rs.Fields("Auftragsnummer").Value & ""
                sKundenID = rs.Fields("ALTATECNummer").Value & ""

                sLdTelefon = DBNullConverterString(rs.Fields("Telefon").Value)
                sLdEmail = DBNullConverterString(rs.Fields("SonstigesText03").Value)
                sLiefertermin = DBNullConverterString(rs.Fields("Liefertag").Value)
                sPrio = DBNullConverterString(rs.Fields("Lieferart").Value)

                sBarnachnahme = DBNullConverterString(rs.Fields("Zahlungsbedingungen").Value)

                sAngelegtAm = DBNullConverterString(rs.Fields("Angelegt_Am2").Value)
                sGeaendertAm = DBNullConverterString(rs.Fields("Geändert_Am").Value)

                sBearbeiter = DBNullConverterString(rs.Fields("Bearbeiter").Value)

                dVerkaufspreis = DBNullConverterDouble(rs.Fields("dblDruckBruttoEuro").Value)

                ' When no Bearbeiter is stored, the creator of the order becomes the recipient of
                ' the incomplete-address notification below.
                If sBearbeiter.Trim = "" Then
                    sBearbeiter = DBNullConverterString(rs.Fields("Angelegt_Von").Value)
                End If

            Else
                bBoolean = False
                bPrimKeyExistLocal = False

                MakeNachricht("Auftrag (Interne Auftragsnummer: '" & siAuftragsnummer & "') wurde nicht gefunden!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!", "")

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeAuftrag2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftrag2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAuftrag2-01) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try


        If bPrimKeyExistLocal Then

            'Kundennummer / Zusatzadresse holen
            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(mySQL_ConnString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                ' sKundenID, the ALTATECNummer from auftrag0, is concatenated unquoted. When no
                ' address row exists, the delivery fields stay empty.
                sSQL = "SELECT FB1, FB2, Strasse, Land, PLZ, Ort, Kundennummer From Adressen Where ALTATECNummer=" & sKundenID & ";"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                If rs.RecordCount <> 0 Then
                    sKdNummer = DBNullConverterString(rs.Fields("Kundennummer").Value)
                    sLdName = DBNullConverterString(rs.Fields("FB1").Value)
                    sLdName1 = DBNullConverterString(rs.Fields("FB2").Value)
                    sLdStrasse = DBNullConverterString(rs.Fields("Strasse").Value)
                    sLdPLZ = DBNullConverterString(rs.Fields("PLZ").Value)
                    sLdOrt = DBNullConverterString(rs.Fields("Ort").Value)
                    sLdLand = DBNullConverterString(rs.Fields("Land").Value)
                End If

                rs.Close()
                cn.Close()

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeAuftrag2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftrag2)", False, True, False, "", "", 0)
                MakeNachricht("Es ist ein Fehler (GildeAuftrag2-02) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
            End Try

            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(mySQL_ConnString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                'Falls abweichende Lieferanschrift vorhanden ist!
                sSQL = "SELECT Vers_Name1, Vers_Name2, Vers_Strasse, Vers_PLZ, Vers_Ort, Vers_Land, Anlieferungstag, AnlieferungsuhrzeitVon, AnlieferungsuhrzeitBis From auftrag0zusatz Where Nummer=" & siAuftragsnummer & ";"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                If rs.RecordCount <> 0 Then

                    ' All five parts must be non-blank; a missing postcode, for example, keeps the
                    ' customer address and sends a notification to sBearbeiter. Value.ToString
                    ' gives "" for DBNull, so NULL counts as blank. The delivery window is taken
                    ' only in this branch, so an order without a full alternative address gets no
                    ' window.
                    If rs.Fields("Vers_Name1").Value.ToString.Trim <> "" And rs.Fields("Vers_Strasse").Value.ToString.Trim <> "" And rs.Fields("Vers_PLZ").Value.ToString.Trim <> "" And rs.Fields("Vers_Ort").Value.ToString.Trim <> "" And rs.Fields("Vers_Land").Value.ToString.Trim <> "" Then

                        sLdName = DBNullConverterString(rs.Fields("Vers_Name1").Value)
                        sLdName1 = DBNullConverterString(rs.Fields("Vers_Name2").Value)
                        sLdStrasse = DBNullConverterString(rs.Fields("Vers_Strasse").Value)
                        sLdPLZ = DBNullConverterString(rs.Fields("Vers_PLZ").Value)
                        sLdOrt = DBNullConverterString(rs.Fields("Vers_Ort").Value)
                        sLdLand = DBNullConverterString(rs.Fields("Vers_Land").Value)

                        sWTerminDatum = DBNullConverterString(rs.Fields("Anlieferungstag").Value)
                        sWTerminStart = DBNullConverterString(rs.Fields("AnlieferungsuhrzeitVon").Value)
                        sWTerminEnde = DBNullConverterString(rs.Fields("AnlieferungsuhrzeitBis").Value)

                    Else
                        'Fehlermeldung
                        MakeNachricht("Beim Auftrag '" & sOrderID & "' wurde keine vollständige Lieferadresse gefunden!" & vbNewLine &
                                      "Es wurde die Adresse aus altatec.crm für die Lieferadresse verwendet!", sBearbeiter)
                    End If

                End If

                rs.Close()
                cn.Close()

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeAuftrag2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftrag2)", False, True, False, "", "", 0)
                MakeNachricht("Es ist ein Fehler (GildeAuftrag2-03) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
            End Try

            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(sGildeConnectString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                sSQL = "SELECT auftrag_ID, Verkaufspreis, order_ID, kunden_ID, prio, prio_zeit, versanddienstleister_ID, Ld_TelefAvis, Barnachnahme, "
                sSQL = sSQL & "versanddienstleister_Bezeichnung, KdNummer, LdName, LdName1, LdStrasse, LdHausNr, LdTelefon, LdEmail, "
                sSQL = sSQL & "LdPLZ, LdOrt, LdLand, status_ID, sammelnummer_ID, sendungs_nummer, Wtermin_datum, Wtermin_start, Wtermin_ende, Wtermin_jn, "
                sSQL = sSQL & "auftrag_num, angelegt, letzte_aktualisierung, Liefertermin  "
                ' auftrag_num is the local internal order number, matched unquoted.
                ' GildeAufPosUndPaketNr later reads it back for the local updates.
                sSQL = sSQL & "From dbo.auftrag_kopf Where auftrag_num=" & siAuftragsnummer & ";"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.RecordCount = 0 Then
                    rs.AddNew()
                    rs.Fields("auftrag_num").Value = siAuftragsnummer
                    rs.Fields("status_ID").Value = 1
                End If

                ' Text is cut to the external column widths with Left: a country "DEU" becomes
                ' "DE", and a 60-character order number keeps its first 50 characters.
                rs.Fields("order_ID").Value = Left(sOrderID, 50)
                rs.Fields("kunden_ID").Value = Left(sKundenID, 50)

                ' versanddienstleister_ID is fixed at 0. The carrier is passed only by name, taken
                ' from the local Lieferart.
                rs.Fields("versanddienstleister_ID").Value = 0
                rs.Fields("versanddienstleister_Bezeichnung").Value = Left(sPrio, 250)

                ' Liefertermin is written only when the local Liefertag parses as a date.
                ' Otherwise the external value is left as it was.
                If IsDate(sLiefertermin) Then
                    rs.Fields("Liefertermin").Value = sLiefertermin
                End If

                rs.Fields("KdNummer").Value = sKdNummer

                rs.Fields("LdName").Value = Left(sLdName, 250)
                rs.Fields("LdName1").Value = Left(sLdName1, 250)
                rs.Fields("LdStrasse").Value = Left(sLdStrasse, 250)
                rs.Fields("LdHausNr").Value = ""
                rs.Fields("LdPLZ").Value = Left(sLdPLZ, 50)
                rs.Fields("LdOrt").Value = Left(sLdOrt, 150)
                rs.Fields("LdTelefon").Value = Left(sLdTelefon, 50)
                rs.Fields("LdEmail").Value = Left(sLdEmail, 50)
                rs.Fields("LdLand").Value = Left(sLdLand, 2)

                rs.Fields("angelegt").Value = sAngelegtAm
                rs.Fields("letzte_aktualisierung").Value = sGeaendertAm

                ' Wtermin_jn shows whether a parsable delivery day was found. Start and end are
                ' written either way, as empty text when not set.
                If IsDate(sWTerminDatum) Then
                    rs.Fields("Wtermin_jn").Value = 1
                    rs.Fields("Wtermin_datum").Value = sWTerminDatum
                Else
                    rs.Fields("Wtermin_jn").Value = 0
                End If
                rs.Fields("Wtermin_start").Value = sWTerminStart
                rs.Fields("Wtermin_ende").Value = sWTerminEnde

                ' For the two carrier names listed, telephone notice is requested and
                ' bSpeditionBTG_JN is set, which makes GildeAuftragPos2 send unit prices. Cash on
                ' delivery, with the gross order value as the amount, is flagged only for those
                ' carriers and only when the payment terms equal "per barnachnahme", ignoring
                ' case.
                Select Case sPrio.ToLower
                    Case "spedition btg", "spedition gefco"
                        rs.Fields("Ld_TelefAvis").Value = 1
                        bSpeditionBTG_JN = True

                        If sBarnachnahme.ToLower = "per barnachnahme" Then
                            rs.Fields("Verkaufspreis").Value = dVerkaufspreis
                            rs.Fields("Barnachnahme").Value = 1
                        End If
                End Select

                rs.Update()
                ' Read after Update so that the positions and documents can reference the head.
                auftrag_ID = rs.Fields("auftrag_ID").Value

                rs.Close()
                cn.Close()

                bPrimKeyExistLocal = True

                altatecWriteLine(" Neuen Auftrag angelegt: '" & siAuftragsnummer & "'", "gelb", 0, False, 0, "", "", "GildeConnect(GildeAuftrag2)", False, True, False, "", "", 0)

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeAuftrag2) 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftrag2)", False, True, False, "", "", 0)
                MakeNachricht("Es ist ein Fehler (GildeAuftrag2-04) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
            End Try

        End If

        Return bBoolean

    End Function

    ''' <summary>
    ''' Mirrors the local auftragpos0 rows of one order into external auftrag_positionen, keyed by
    ''' Auftragsposition_ID_Ext equal to the local position Nummer. Only positions whose article is
    ''' stock-kept or a set article are sent; the others are skipped without affecting the result.
    ''' New rows get status 1 and both references. Each pass rewrites auftrag_ID, the article, the
    ''' quantity and the timestamps. An order without positions returns False and sends a
    ''' notification.
    ''' </summary>
    Public Shared Function GildeAuftragPos2(siAuftragsnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String, auftrag_ID As Long, bSpeditionBTGJN As Boolean) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim lArtikelnummer_Intern As Long = 0

        Dim sAuftragsPOSNummer As Long = 0
        Dim sAngelegtAm As String = ""
        Dim sPositionsnummer As String = ""

        Dim dMenge As Double = 0
        Dim dEK As Double = 0

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT Nummer, InterneArtikelnummer, Menge, dblEK, dblGEK, TStamp, Positionsnummer FROM auftragpos0 WHERE InterneAuftragsnummer=" & siAuftragsnummer & " ORDER BY Positionsnummer, Nummer;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    bPrimKeyExistLocal = False

                    ' Nummer passes through "" into a Long, so an empty value throws and ends the
                    ' loop through the outer Catch.
                    sAuftragsPOSNummer = rs.Fields("Nummer").Value & ""
                    lArtikelnummer_Intern = rs.Fields("InterneArtikelnummer").Value & ""
                    dMenge = DBNullConverterDouble(rs.Fields("Menge").Value)
                    sAngelegtAm = DBNullConverterString(rs.Fields("TStamp").Value)
                    sPositionsnummer = DBNullConverterString(rs.Fields("Positionsnummer").Value)
                    dEK = DBNullConverterDouble(rs.Fields("dblEK").Value)

                    ' Or evaluates both checks even when the first one is already True.
                    If IsArtikelLagerpflichtigJN(lArtikelnummer_Intern, mySQL_ConnString) = True Or IsArtikelSETArtikelJN(lArtikelnummer_Intern, mySQL_ConnString) = True Then
                        Try
                            Dim rs2 As New ADODB.Recordset
                            Dim cn2 As New ADODB.Connection
                            Dim sSQL2 As String

                            cn2.Open(sGildeConnectString)
                            rs2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                            sSQL2 = "SELECT auftrag_pos_ID, auftrag_ID, status_id, gilde_kurznummer, soll_menge, pick_menge, Einzelpreis, "
                            sSQL2 = sSQL2 & "angelegt, letzte_aktualisierung, Auftragskopf_ID_Ext, Auftragsposition_ID_Ext "
                            sSQL2 = sSQL2 & "From dbo.auftrag_positionen Where Auftragsposition_ID_Ext=" & sAuftragsPOSNummer & ";"

                            rs2.Open(sSQL2, cn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' Only a new row gets status 1 and its references. An existing row
                            ' keeps its status_ID, so picks already booked at 6 are not reopened.
                            If rs2.RecordCount = 0 Then
                                rs2.AddNew()

                                rs2.Fields("status_id").Value = 1

                                rs2.Fields("Auftragskopf_ID_Ext").Value = siAuftragsnummer
                                rs2.Fields("Auftragsposition_ID_Ext").Value = sAuftragsPOSNummer

                            End If

                            ' The unit price dEK is sent only for the carrier orders flagged by
                            ' GildeAuftrag2. Otherwise Einzelpreis is not touched.
                            If bSpeditionBTGJN Then rs2.Fields("Einzelpreis").Value = dEK
                            rs2.Fields("auftrag_ID").Value = auftrag_ID
                            rs2.Fields("gilde_kurznummer").Value = lArtikelnummer_Intern
                            rs2.Fields("soll_menge").Value = dMenge
                            rs2.Fields("angelegt").Value = sAngelegtAm
                            rs2.Fields("letzte_aktualisierung").Value = sAngelegtAm

                            rs2.Update()

                            rs2.Close()
                            cn2.Close()

                            altatecWriteLine("  Neue Auftragsposition (POS: '" & sPositionsnummer & "') wurde angelegt!", "dunkelgelb", 0, False, 0, "", "", "GildeConnect(GildeAuftragPos2)", False, True, False, "", "", 0)

                        Catch ex As Exception
                            bBoolean = False
                            altatecWriteLine("GildeAuftragPos2 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragPos2)", False, True, False, "", "", 0)
                            MakeNachricht("Es ist ein Fehler (GildeAuftragPos2-04) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
                        End Try
                    End If

                    ' Keeps the interface responsive between positions.
                    System.Windows.Forms.Application.DoEvents()
                    rs.MoveNext()

                End While

            Else
                bBoolean = False
                MakeNachricht("Beim Auftrag (Interne Auftragsnummer: '" & siAuftragsnummer & "') wurden keine Positionen gefunden!" & vbNewLine & "Bitte überprüfen Sie diesen Auftrag!", "")
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeAuftragPos2) 3 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragPos2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAuftragPos2-01) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Uploads the newest delivery note (L_R "L", KZ 'LI') or invoice (L_R "R", KZ 'RE') of an
    ''' order from korrespondenz into external auftrag_dokumente. The file is read from gWAVPfad
    ''' &amp; "Kopien\" plus the name stored in Anwender_Telefax. It is inserted through a
    ''' SqlDataAdapter with a SqlCommandBuilder, and only when no row with the same auftrag_ID and
    ''' filename exists, so repeated runs do not add duplicates. The result is False when no such
    ''' document exists locally or on error.
    ''' </summary>
    Public Shared Function GildeAuftragDokument2(siAuftragsnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String, auftrag_ID As Long, L_R As String) As Boolean

        Dim bBoolean As Boolean = True

        Dim sZeit As String = ""
        Dim sFilename As String = ""
        Dim sKZ As String = ""

        Try
            Dim sSQL As String = ""

            'Lief/Rechnung
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' Any L_R other than "L" or "R" leaves sSQL empty, so rs.Open throws and the outer
            ' Catch returns False.
            If L_R = "L" Then
                'Aktuellen Lieferschein holen!
                sSQL = "SELECT Uhrzeit, Anwender_Telefax, KZ FROM korrespondenz WHERE Cc='" & siAuftragsnummer & "' And KZ IN ('LI') ORDER BY Nummer DESC Limit 1;"
            End If

            If L_R = "R" Then
                'Aktuelle Rechnung holen!
                sSQL = "SELECT Uhrzeit, Anwender_Telefax, KZ FROM korrespondenz WHERE Cc='" & siAuftragsnummer & "' And KZ IN ('RE') ORDER BY Nummer DESC Limit 1;"
            End If

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                While rs.EOF = False

                    sFilename = rs.Fields("Anwender_Telefax").Value & ""
                    sKZ = rs.Fields("KZ").Value
                    sZeit = rs.Fields("Uhrzeit").Value

                    Dim cn2 As SqlConnection = Nothing
                    Dim fs As System.IO.FileStream = Nothing
                    Try
                        'dbo.auftrag_dokumente
                        sSQL = "Select auftrag_dokumente_ID, auftrag_ID, status_ID, dokument_ID, dokument, filename, angelegt, letzte_aktualisierung "
                        sSQL = sSQL & "From dbo.auftrag_dokumente Where auftrag_ID=@auftrag_ID And filename=@filename;"

                        cn2 = New SqlConnection(sGildeConnectString.Replace("driver={SQL Server};", ""))
                        ' auftrag_ID and filename are bound as parameters. The SqlCommandBuilder
                        ' derives the INSERT used by da.Update from this SELECT, and it needs the
                        ' key information that MissingSchemaAction.AddWithKey makes Fill load.
                        Dim da As New SqlDataAdapter(sSQL, cn2)
                        da.SelectCommand.Parameters.AddWithValue("@auftrag_ID", auftrag_ID)
                        da.SelectCommand.Parameters.AddWithValue("@filename", sFilename)
                        Dim cb As New SqlCommandBuilder(da)

                        Dim ds As New DataSet()

                        da.MissingSchemaAction = MissingSchemaAction.AddWithKey

                        fs = New System.IO.FileStream(gWAVPfad & "Kopien\" & sFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read)
                        ' The array is sized from the file length: 5000 bytes give indices 0 to
                        ' 4999. The whole file is then read in one call.
                        Dim barrImage(CInt(fs.Length) - 1) As Byte
                        fs.Read(barrImage, 0, CInt(fs.Length))
                        fs.Close()
                        cn2.Open()

                        ' Fill loads any existing row for this order and file name. The count
                        ' checked below is 0 only when the document has not been uploaded yet.
                        da.Fill(ds, "auftrag_dokumente")

                        Dim row As DataRow
                        row = ds.Tables("auftrag_dokumente").NewRow

                        row("auftrag_ID") = auftrag_ID

                        'Think your need to set all properties here as table need to satisfy constraint


                        row("status_ID") = 1

                        ' LI becomes dokument_ID 1 and RE becomes 2. No other KZ reaches this
                        ' point, because the query selects only these two.
                        Select Case sKZ.ToUpper
                            Case "LI"
                                row("dokument_ID") = 1
                            Case "RE"
                                row("dokument_ID") = 2
                        End Select

                        row("filename") = sFilename
                        row("angelegt") = sZeit
                        row("letzte_aktualisierung") = sZeit
                        row("dokument") = barrImage

                        ' When a match exists, the prepared row is dropped unsaved, so an existing
                        ' upload is neither replaced nor updated.
                        If ds.Tables("auftrag_dokumente").Rows.Count = 0 Then
                            ds.Tables("auftrag_dokumente").Rows.Add(row)
                            da.Update(ds, "auftrag_dokumente")
                        End If

                        fs = Nothing
                        ds = Nothing
                        da = Nothing

                        cn2.Close()
                        cn2 = Nothing

                        altatecWriteLine("  Neues Auftragsdokument ('" & sKZ & "') wurde angelegt!", "blau", 0, False, 0, "", "", "GildeConnect(GildeAuftragDokument2)", False, True, False, "", "", 0)

                    Catch ex As Exception
                        bBoolean = False
                        altatecWriteLine("GildeAuftragDokument2 2 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragDokument2)", False, True, False, "", "", 0)
                        MakeNachricht("Es ist ein Fehler (GildeAuftragDokument2-01) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
                    Finally
                        If fs IsNot Nothing Then fs.Close()
                        If cn2 IsNot Nothing Then cn2.Close()
                    End Try

                    System.Windows.Forms.Application.DoEvents()
                    rs.MoveNext()

                End While

            Else
                ' Without a matching korrespondenz entry the result is False, so GildeAuftrag logs
                ' the missing document and keeps the queue row.
                bBoolean = False
                MakeNachricht("Beim Auftrag (Interne Auftragsnummer: '" & siAuftragsnummer & "') wurden keine Positionen gefunden!" & vbNewLine & "Bitte überprüfen Sie diesen Auftrag!", "")
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeAuftragDokument2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeAuftragDokument2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeAuftragDokument2-02) aufgetreten! (Interne Auftragsnummer: '" & siAuftragsnummer & "')!" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Sends set-list changes queued with Tabelle 'Stueli', up to 500 per run. Notiz2 is read in
    ''' addition to Notiz because GildeStueli2 needs both keys for deletions. The queue row is
    ''' deleted once GildeStueli2 returns True.
    ''' </summary>
    Public Shared Sub GildeStueli(sGildeConnectString As String)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT Nummer, DS_ID, Aktion, Notiz, Notiz2 From s_Gilde_Spooler Where Tabelle='Stueli' Limit 500;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount = 0 Then
                altatecWriteLine("Keine Stüli zu abgleichen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeStueli)", False, True, False, "", "", 0)
            Else

                While rs.EOF = False

                    Dim iSSNummer As String = rs.Fields("Nummer").Value

                    If GildeStueli2(rs.Fields("DS_ID").Value & "", rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", rs.Fields("Notiz2").Value & "", sGildeConnectString) Then
                        SQLExecute("DELETE From s_Gilde_Spooler Where Nummer=" & iSSNummer & ";", "", False)
                    End If

                    rs.MoveNext()

                End While

                altatecWriteLine("Stüli´s wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeStueli)", False, True, False, "", "", 0)

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeConnect(GildeStueli) | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeStueli)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeStueli) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    Public Shared Function GildeStueli2(sDSNummer As String, sAktion As String, sNotiz As String, sNotiz2 As String, sGildeConnectString As String) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim stammartikel_ID As Long = 0
        Dim teilartikel_ID As Long = 0
        Dim menge As Integer = 0

        Dim sTSTamp As String = ""

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' sDSNummer is the queue's DS_ID, used here as the stammartikel Nummer.
            sSQL = "SELECT StammArtikelNummer, TeilArtikelNummer, UnterartikelMenge, TStamp From stammartikel Where Nummer=" & sDSNummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then
                bPrimKeyExistLocal = True
                stammartikel_ID = rs.Fields("StammArtikelNummer").Value
                teilartikel_ID = rs.Fields("TeilArtikelNummer").Value
                menge = rs.Fields("UnterartikelMenge").Value
                sTSTamp = rs.Fields("TStamp").Value
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeStueli2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeStueli2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeStueli2-01) aufgetreten!" & vbNewLine & "DSNummer: '" & sDSNummer & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        ' With a local row found, an action other than I, U or D still adds a record, carrying
        ' only the status, quantity and dates.
        If bPrimKeyExistLocal = True Or sAktion.ToUpper = "D" Then
            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(sGildeConnectString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                'dbo.set_artikel
                sSQL = "SELECT set_artikel_kurznummer, artikel_kurznummer, set_ID, menge, status_ID, vorgang_ID, angelegt, letzte_aktualisierung "
                ' The filter only serves to open an updatable recordset with these columns. AddNew
                ' follows whatever it returns.
                sSQL = sSQL & "From dbo.set_artikel Where set_ID=-1;"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()

                Select Case sAktion.ToUpper
                    Case "I"
                        rs.Fields("vorgang_ID").Value = 14
                        rs.Fields("set_artikel_kurznummer").Value = stammartikel_ID
                        rs.Fields("artikel_kurznummer").Value = teilartikel_ID
                    Case "U"
                        rs.Fields("vorgang_ID").Value = 15
                        rs.Fields("set_artikel_kurznummer").Value = stammartikel_ID
                        rs.Fields("artikel_kurznummer").Value = teilartikel_ID
                    Case "D"
                        rs.Fields("vorgang_ID").Value = 16
                        rs.Fields("set_artikel_kurznummer").Value = sNotiz 'stammartikel_ID
                        rs.Fields("artikel_kurznummer").Value = sNotiz2 'teilartikel_ID
                End Select
                rs.Fields("status_ID").Value = 1

                ' A stored quantity of 0, or no row found, which also leaves 0, is sent as 1.
                If menge = 0 Then
                    menge = 1
                End If
                rs.Fields("menge").Value = menge

                If sTSTamp.Trim <> "" Then
                    rs.Fields("angelegt").Value = sTSTamp
                    rs.Fields("letzte_aktualisierung").Value = sTSTamp
                Else
                    rs.Fields("angelegt").Value = Now
                    rs.Fields("letzte_aktualisierung").Value = Now
                End If

                rs.Update()

                rs.Close()
                cn.Close()

                bPrimKeyExistLocal = True

                altatecWriteLine(" Neuen Stueli-DS (" & sAktion.ToUpper & ") angelegt.", "gelb", 0, False, 0, "", "", "GildeConnect(GildeStueli2)", False, True, False, "", "", 0)

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeStueli2) 2 | " & getErr(ex), "drot", 5000, True, 0, "", "", "GildeConnect(GildeStueli2)", False, True, False, "", "", 0)
                MakeNachricht("Es ist ein Fehler (GildeStueli2-02) aufgetreten!" & vbNewLine & "DSNummer: '" & sDSNummer & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
            End Try
        End If

        Return bBoolean

    End Function

    ''' <summary>
    ''' Sends article changes queued with Tabelle 'Artikel', up to 500 per run. DS_ID is the local
    ''' article number, and the queue row is deleted once GildeArtikel2 returns True.
    ''' </summary>
    Public Shared Sub GildeArtikel(sGildeConnectString As String)

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT Nummer, DS_ID, Aktion, Notiz From s_Gilde_Spooler Where Tabelle='Artikel' Limit 500;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount = 0 Then
                altatecWriteLine("Keine Artikel zu abgleichen vorhanden!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeArtikel)", False, True, False, "", "", 0)
            Else

                While rs.EOF = False

                    Dim iSSNummer As String = rs.Fields("Nummer").Value

                    If GildeArtikel2(rs.Fields("DS_ID").Value & "", rs.Fields("Aktion").Value & "", rs.Fields("Notiz").Value & "", sGildeConnectString) Then
                        SQLExecute("DELETE From s_Gilde_Spooler Where Nummer=" & iSSNummer & ";", "", False)
                    End If

                    rs.MoveNext()

                End While

                altatecWriteLine("Artikel wurde(n) eingelesen!", "weiß", 3000, False, 0, "", "", "GildeConnect(GildeArtikel)", False, True, False, "", "", 0)

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeConnect(GildeArtikel) | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeArtikel)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeArtikel) aufgetreten!" & vbNewLine & "CS: '" & sGildeConnectString & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

    End Sub

    ''' <summary>
    ''' Appends one change record for an article to external dbo.artikel, with vorgang_ID 14, 15 or
    ''' 16 for I, U or D and the internal number as gilde_kurznummer. Data comes from the local
    ''' Artikel row; for D the record is written even without that row, and artikel_nummer comes
    ''' from sNotiz. Gaps are filled with defaults: missing dates become now, a package count of 0
    ''' or non-numeric becomes 1, an empty name becomes "leer", and a non-numeric VPE becomes "1".
    ''' </summary>
    Public Shared Function GildeArtikel2(ByVal siArtikelnummer As String, sAktion As String, sNotiz As String, sGildeConnectString As String) As Boolean

        Dim bBoolean As Boolean = True
        Dim bPrimKeyExistLocal As Boolean = False

        Dim sArtNummerKunden As String = ""
        Dim sArtBez As String = ""
        Dim sPacks As String = ""

        Dim sEANCode As String = ""
        Dim dMengeVPE As String = ""

        Dim sArtAngelegtAm As String = ""
        Dim sArtGeaendertAm As String = ""

        Try
            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(mySQL_ConnString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' siArtikelnummer is concatenated unquoted, so it has to be numeric text.
            sSQL = "SELECT ArtikelNummerKunde, Artikelbezeichnung, EANCode, MengeVPE, AnzPackstuecke, Geändert_Am, Angelegt_Am From Artikel Where Nummer=" & siArtikelnummer & ";"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then
                bPrimKeyExistLocal = True
                sArtNummerKunden = rs.Fields("ArtikelNummerKunde").Value & ""
                sArtBez = rs.Fields("Artikelbezeichnung").Value & ""
                sPacks = rs.Fields("AnzPackstuecke").Value & ""
                sEANCode = rs.Fields("EANCode").Value & ""
                dMengeVPE = rs.Fields("MengeVPE").Value & ""
                sArtAngelegtAm = rs.Fields("Angelegt_Am").Value & ""
                sArtGeaendertAm = rs.Fields("Geändert_Am").Value & ""
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            bBoolean = False
            altatecWriteLine("GildeConnect(GildeArtikel2) 1 | " & getErr(ex), "drot", 15000, True, 0, "", "", "GildeConnect(GildeArtikel2)", False, True, False, "", "", 0)
            MakeNachricht("Es ist ein Fehler (GildeArtikel2-01) aufgetreten!" & vbNewLine & "iArtikelnummer: '" & siArtikelnummer & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
        End Try

        If bPrimKeyExistLocal = True Or sAktion.ToUpper = "D" Then
            Try
                Dim rs As New ADODB.Recordset
                Dim cn As New ADODB.Connection
                Dim sSQL As String

                cn.Open(sGildeConnectString)
                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                'Die SatzID ist NICHT die gleiche ID wie in der altatec.crm (altatec.artikel --> satz_artikel.ID)

                'dbo.artikel
                sSQL = "SELECT artikel_ID,fehler,vorgang_ID, status_ID, gilde_kurznummer, artikel_nummer, artikel_bezeichnung, packstuecke, ean, menge, verpackungseinheit, angelegt, letzte_aktualisierung "
                ' As with set_artikel, this only opens an updatable recordset for the AddNew that
                ' follows.
                sSQL = sSQL & "From dbo.artikel Where artikel_ID=-1;"

                rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()

                'Falls keine Artikelnummer Kunde eingetragen ist, wird die interne Artikelnummer als Artikelnummer Kunde eingetragen
                If sArtNummerKunden.Trim = "" Then
                    sArtNummerKunden = siArtikelnummer
                End If

                Select Case sAktion.ToUpper
                    Case "I"
                        rs.Fields("vorgang_ID").Value = 14
                        rs.Fields("artikel_nummer").Value = sArtNummerKunden
                    Case "U"
                        rs.Fields("vorgang_ID").Value = 15
                        rs.Fields("artikel_nummer").Value = sArtNummerKunden
                    Case "D"
                        rs.Fields("vorgang_ID").Value = 16
                        ' For D, sNotiz replaces the customer-number fallback applied above.
                        rs.Fields("artikel_nummer").Value = sNotiz
                End Select
                rs.Fields("status_ID").Value = 1
                rs.Fields("fehler").Value = ""

                rs.Fields("gilde_kurznummer").Value = siArtikelnummer

                If sArtAngelegtAm.Trim <> "" Then
                    rs.Fields("angelegt").Value = sArtAngelegtAm
                Else
                    rs.Fields("angelegt").Value = Now
                End If
                If sArtGeaendertAm.Trim <> "" Then
                    rs.Fields("letzte_aktualisierung").Value = sArtGeaendertAm
                Else
                    rs.Fields("letzte_aktualisierung").Value = Now
                End If

                rs.Fields("menge").Value = 0
                ' IsNumeric guards the comparison with 0, which converts the text to a number: "0"
                ' becomes 1, "3" stays 3, and "abc" or "" gives 1.
                If IsNumeric(sPacks) Then
                    If sPacks = 0 Then
                        sPacks = 1
                    End If
                    rs.Fields("packstuecke").Value = sPacks
                Else
                    rs.Fields("packstuecke").Value = 1
                End If
                If sArtBez.Trim = "" Then
                    sArtBez = "leer"
                End If
                rs.Fields("artikel_bezeichnung").Value = sArtBez

                'Bug wird durch AndereDB herbeigeführt!
                sEANCode = Left(sEANCode.Replace(vbCr, "").Replace(vbLf, "").Trim, 13)
                sEANCode = NurZahlen(sEANCode, False)
                ' Unlike the order positions, an EAN that is not 13 characters leaves the ean
                ' column unset instead of sending zeros.
                If sEANCode.Length = 13 Then
                    rs.Fields("ean").Value = sEANCode
                End If

                ' A blank or non-numeric VPE is sent as "1", so verpackungseinheit is set on every
                ' record.
                If IsNumeric(dMengeVPE) = False Then
                    dMengeVPE = "1" 'Standard
                End If

                rs.Fields("verpackungseinheit").Value = dMengeVPE

                rs.Update()

                rs.Close()
                cn.Close()

                bPrimKeyExistLocal = True

                ' sArtNummerKunden can only be blank here when siArtikelnummer itself was blank,
                ' because of the fallback above; the log then shows "DEL".
                If sArtNummerKunden.Trim = "" Then
                    sArtNummerKunden = "DEL" 'Delete
                End If

                altatecWriteLine(" Neuen Artikel-DS (" & sAktion.ToUpper & ") angelegt: '" & sArtNummerKunden & "'", "gelb", 0, False, 0, "", "", "GildeConnect(GildeArtikel2)", False, True, False, "", "", 0)

            Catch ex As Exception
                bBoolean = False
                altatecWriteLine("GildeConnect(GildeArtikel2) 2 | " & getErr(ex), "drot", 5000, True, 0, "", "", "GildeConnect(GildeArtikel2)", False, True, False, "", "", 0)
                MakeNachricht("Es ist ein Fehler (GildeArtikel2-02) aufgetreten!" & vbNewLine & "iArtikelnummer: '" & siArtikelnummer & "'" & vbNewLine & "Bitte wenden Sie sich an den altatec-Support!" & vbNewLine & vbNewLine & getErr(ex), "")
            End Try
        End If

        Return bBoolean

    End Function

    ''' <summary>
    ''' Testet ob die eingetragene DB (sGildeConnectString) erreichbar und korrekt ist!
    ''' </summary>
    ''' <param name="sGildeConnectString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DBTest(sGildeConnectString As String, bMSGJN As Boolean) As Boolean
        ' Returns True when the external database opens and dbo.status returns at least one row.
        ' An empty table gives False, just like a failed connection. Errors are logged and not
        ' thrown. The success line appears only with bMSGJN, which GildeConnect sets only for the
        ' explicit test job.
        Dim bBoolean As Boolean = False
        Try

            Dim rs As New ADODB.Recordset
            Dim cn As New ADODB.Connection
            Dim sSQL As String

            cn.Open(sGildeConnectString)
            rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            sSQL = "SELECT status_ID, status, label From dbo.status;"

            rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.RecordCount <> 0 Then

                bBoolean = True

                If bMSGJN Then
                    altatecWriteLine("Datenbanktest war erfolgreich!", "gruen", 10000, False, 0, "", "", "GildeConnect(DBTest)", False, True, False, "", "", 0)
                End If

            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecWriteLine("GildeConnect(DBTest) | " & getErr(ex), "drot", 15000, False, 0, "", "", "GildeConnect(DBTest)", False, True, False, "", "", 0)
        End Try
        Return bBoolean
    End Function

    ''' <summary>
    ''' Creates follow-up entries through the shared altatecSET_WV instance. One goes to the
    ''' recipient in the system variable gilde_wiedervorlagen_an (default "Administrator"; a blank
    ''' value turns it off), and one goes to Bearbeiter when given. The three properties must be set
    ''' before RunSaveWV, since the instance carries them. Each recipient has its own Try, so a
    ''' failure for the first still lets the second be written; exceptions are discarded. With both
    ''' recipients set, the message is created twice.
    ''' </summary>
    Public Shared Sub MakeNachricht(MSG As String, Bearbeiter As String)

        Try
            Dim sAnMitarbeiter = getSVariable("gilde_wiedervorlagen_an", "Die Gilde-Schnittstelle sendet Wiedervorlage-Nachrichten an... (Wenn im Auftrag oder Bestellung kein Bearbeiter hinterlegt wurde)! Zum deaktivieren Feld 'leer' lassen.", "Administrator", altatecClass.e_altatec_return_type.rt_string, False, False, "", False)
            If sAnMitarbeiter.Trim <> "" Then
                altatecSET_WV.Instance.sAnMitarbeiter = sAnMitarbeiter
                altatecSET_WV.Instance.sBemerkung = MSG
                altatecSET_WV.Instance.sBetreff = "Nachricht von der Gilde-Schnittstelle!"
                altatecSET_WV.Instance.RunSaveWV()

            End If
        Catch ex As Exception
            Dim sFehlerMeldung As String
            sFehlerMeldung = ex.Message
        End Try

        Try
            If Bearbeiter.Trim <> "" Then
                altatecSET_WV.Instance.sAnMitarbeiter = Bearbeiter
                altatecSET_WV.Instance.sBemerkung = MSG
                altatecSET_WV.Instance.sBetreff = "Nachricht von der Gilde-Schnittstelle!"
                altatecSET_WV.Instance.RunSaveWV()

            End If
        Catch ex As Exception
            Dim sFehlerMeldung As String
            sFehlerMeldung = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Runs one non-query statement through SqlClient and returns False on any exception, after
    ''' logging it. sConn must be a SqlClient connection string, which is why the callers in this
    ''' class remove "driver={SQL Server};" first. None of those callers looks at the result.
    ''' </summary>
    Public Shared Function SQLServerExecute(sConn As String, sSQL As String) As Boolean
        Dim bBoolean As Boolean = True
        Dim cn As SqlClient.SqlConnection = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cn = New SqlClient.SqlConnection(sConn)
            cn.Open()
            cmd = cn.CreateCommand()
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            cn.Close()
        Catch ex As Exception
            bBoolean = False
            System.Console.Write(ex.Message)
            altatecWriteLine("SQLServerExecute | " & getErr(ex), "drot", 5000, False, 0, "", "", "SQLServerExecute", False, True, False, "", "", 0)
        Finally
            ' Finally disposes both objects again after the normal path, and disposes whatever an
            ' exception left open.
            If cmd IsNot Nothing Then cmd.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try

        Return bBoolean

    End Function

    ''' <summary>
    ''' Writes one row to s_gilde_differenzliste for a stock change. It stores the article number,
    ''' plus the customer number and name looked up through altatecClass, the before and after
    ''' figures and their difference (after minus before: 10 before and 8 after give -2).
    ''' Lagernummer is fixed at 0, the location name comes from Gilde_Gilde_reserviert, and the
    ''' current time is stored as yyyy-MM-dd HH:mm:ss. Text goes through getSQLConvert and numbers
    ''' through getSQL_DBL_Convert; iArtNo is inserted unquoted, so it must be numeric.
    ''' </summary>
    Public Shared Sub MakeGildeDiffListe(iArtNo As String, dBestandVor As Double, dBestandNach As Double, Gilde_Gilde_reserviert As String)

        Try

            Dim sErg As String

            Dim dBestandsDifferenz As Double = dBestandNach - dBestandVor

            Dim sArtBez As String = altatecClass.getArtikelbezeichnung(iArtNo, "", True, True, False)

            Dim sArtNr As String = altatecClass.getArtikelNummerKunde(iArtNo)

            sErg = altatecClass.SQLExecute("INSERT INTO s_gilde_differenzliste (`iArtikelnummer`, `Artikelnummer`, `Artikelbezeichung`, `BestandVor`, `BestandNach`, `Differenz`, `Lagernummer`, `Lagerbezeichnung`, `Angelegt_Am`) VALUES (" &
                                      iArtNo & ", '" & getSQLConvert(sArtNr) & "', '" & getSQLConvert(sArtBez) & "', " & getSQL_DBL_Convert(dBestandVor) & ", " & getSQL_DBL_Convert(dBestandNach) & ", " &
                                         getSQL_DBL_Convert(dBestandsDifferenz) & ", " & "0, " & "'" & getSQLConvert(Gilde_Gilde_reserviert) & "', " & "'" & Format(Date.Now, "yyyy-MM-dd HH:mm:ss") & "'" & ");", "", False)

            ' SQLExecute returns error text, and empty means success. A non-empty result is logged
            ' without being thrown.
            If sErg.Trim <> "" Then
                altatecWriteLine("MakeGildeDiffListe(SQLExecute) | " & sErg, "drot", 5000, False, 0, "", "", "MakeGildeDiffListe", False, True, False, "", "", 0)
            End If

        Catch ex As Exception

            altatecWriteLine("MakeGildeDiffListe | " & getErr(ex), "drot", 5000, False, 0, "", "", "MakeGildeDiffListe", False, True, False, "", "", 0)
        End Try

    End Sub

End Class
