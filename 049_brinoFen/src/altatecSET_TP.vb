' Collects the fields of one appointment in public variables and writes them to the terminplaner
' table with RunSaveTP. A caller, usually through the shared Instance, sets the fields and then
' calls RunSaveTP. RunSaveTP tidies the values and takes a new number from getZählerID or uses
' lTerminPrimaryNummer. It packs each column into a Chr(7)-separated descriptor string, hands the
' array to MakeInsertString or MakeUpdateString, and runs the result through SQLExecute. Unless
' execution reports an error text, most fields are then reset, so the next save through the same
' object starts as a new appointment. Option Compare Text makes string comparisons such as the
' checks against "" and "-1" ignore case.
Option Compare Text

Public Class altatecSET_TP

    ''' <summary>
    ''' Holds today's date without a time at construction, is set back to today after each save, and
    ''' goes into the Datum column.
    ''' </summary>
    Public dDatum As Date = Date.Now.Date
    ''' <summary>
    ''' Zero marks a new appointment, so RunSaveTP draws a number and inserts; any other value
    ''' selects the row to update and is cleared after the save.
    ''' </summary>
    Public lTerminPrimaryNummer As Long = 0
    Public sVon As String = ""
    Public sBis As String = ""
    Public sAnwender As String = ""
    Public sBetreff As String = ""
    Public sALTATECNummer As String = ""
    Public sOrt As String = ""
    ''' <summary>
    ''' Default category. When bHervorhebenJN is set, RunSaveTP appends "1" to it, so "1" is saved
    ''' as "11".
    ''' </summary>
    Public sKategorie As String = "1"
    Public bErinnern As Boolean = False
    Public sBemerkung As String = ""
    Public sTelefonnummer As String = ""
    Public bPrivat As Boolean = False
    Public sAnsprechpartner As String = ""
    Public sTaetigkeit As String = ""
    Public sLOG As String = ""
    ''' <summary>
    ''' Decides whether the LOG column is written, which moves the creator and contact slots one
    ''' place up.
    ''' </summary>
    Public bLOGSpeichernJN As Boolean = True
    Public bHervorhebenJN As Boolean = False
    Public bSchonErinnertJN As Boolean = False
    Public lSerienNummer As Long = 0
    Public lVorwarnzeit As Long = 0
    Public sAngelegtVon As String = ""
    ''' <summary>
    ''' Stored in the Fahrt column as text; a Nothing value is saved as "0" without the unit.
    ''' </summary>
    Public sFahrzeit As String = "0 Min."
    Public lPrimInstanz As Long = 0
    ''' <summary>
    ''' Nothing here is DateTime.MinValue, the value RunSaveTP tests to decide whether to stamp the
    ''' current time.
    ''' </summary>
    Public dAngelegtAm As DateTime = Nothing
    ''' <summary>
    ''' Field initializers run in declaration order, so these take the date from dDatum above, which
    ''' is today at construction. The reset at the end of RunSaveTP leaves them, lVorwarnzeit,
    ''' sFahrzeit, lPrimInstanz, laspNummer, sAngelegtVon and bLOGSpeichernJN unchanged, so they
    ''' carry over to the next save. dAngelegtAm is emptied, and an empty one is saved as the time
    ''' of the save.
    ''' </summary>
    Public dDatumVon As DateTime = dDatum.Date
    Public dDatumBis As DateTime = dDatum.Date
    Public laspNummer As Long = 0
    Public sqlString As String = ""
    Public sOLID As String = ""
    Public sTID As String = ""
    Public sEntryID As String = ""


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Created when the type is first used, so Instance hands the same object to all callers and
    ''' they share its fields between saves; New stays public, so separate objects can still be
    ''' made.
    ''' </summary>
    Private Shared _instance As New altatecSET_TP
    Public Shared ReadOnly Property Instance() As altatecSET_TP
        Get
            If (_instance Is Nothing) Then
                _instance = New altatecSET_TP
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Inserts a new appointment when lTerminPrimaryNummer is 0, otherwise updates the row whose
    ''' Nummer equals it. Returns the number used, or "0" if tidying failed before a number was
    ''' obtained or the statement could not be built or executed.
    ''' </summary>
    Function RunSaveTP() As String

        ' Upper bound 31 gives 32 slots, 0 to 31; slots that are not filled stay Nothing.
        Dim sATermFelderWerte(31) As String
        RunSaveTP = "0"
        If dAngelegtAm = Nothing Then dAngelegtAm = Now

        Try
            ' Each text field below is replaced by a default when Nothing, otherwise trimmed of
            ' surrounding blanks.
            If sALTATECNummer Is Nothing Then
                sALTATECNummer = "999999999"
            Else
                sALTATECNummer = sALTATECNummer.Trim
            End If
            If sBetreff Is Nothing Then
                sBetreff = "kein Betreff"
            Else
                sBetreff = sBetreff.Trim
            End If
            If sVon Is Nothing Then
                sVon = "00:00"
            Else
                sVon = sVon.Trim
            End If
            If sBis Is Nothing Then
                sBis = "00:00"
            Else
                sBis = sBis.Trim
            End If
            If sAnwender Is Nothing Then
                sAnwender = ""
            Else
                sAnwender = sAnwender.Trim
            End If
            If sOrt Is Nothing Then
                sOrt = ""
            Else
                sOrt = sOrt.Trim
            End If

            If sKategorie Is Nothing Then
                sKategorie = "1"
            Else
                sKategorie = sKategorie.Trim
            End If
            ' Highlighting is stored by extending the category text, for example "3" becomes "31";
            ' the reset at the end puts the category back to "1".
            If bHervorhebenJN = True Then
                sKategorie += "1"
            End If
            If sBemerkung Is Nothing Then
                sBemerkung = ""
            Else
                sBemerkung = sBemerkung.Trim
            End If
            If sTelefonnummer Is Nothing Then
                sTelefonnummer = ""
            Else
                sTelefonnummer = sTelefonnummer.Trim
            End If
            If sAnsprechpartner Is Nothing Then
                sAnsprechpartner = ""
            Else
                sAnsprechpartner = sAnsprechpartner.Trim
            End If
            If sTaetigkeit Is Nothing Then
                sTaetigkeit = ""
            Else
                sTaetigkeit = sTaetigkeit.Trim
            End If
            If sLOG Is Nothing Then
                sLOG = ""
            Else
                sLOG = sLOG.Trim
            End If

            If sAngelegtVon Is Nothing Then
                sAngelegtVon = ""
            Else
                sAngelegtVon = sAngelegtVon.Trim
            End If

            If sFahrzeit Is Nothing Then
                sFahrzeit = "0"
            Else
                sFahrzeit = sFahrzeit.Trim
            End If

            ' A new appointment takes its number from the terminplaner counter; an existing one
            ' reuses its own number converted to text, for example 4711 becomes "4711".
            If lTerminPrimaryNummer = 0 Then
                RunSaveTP = getZählerID("terminplaner", "")
            Else
                RunSaveTP = lTerminPrimaryNummer
            End If

            If sBemerkung Is Nothing Then
                sBemerkung = ""
            Else
                sBemerkung = sBemerkung.Trim
            End If
            ' IsNumeric accepts "-1", so that value survives here and leaves slot 6 empty below; a
            ' blank or non-numeric number becomes "999999999".
            If Not IsNumeric(sALTATECNummer) Then
                sALTATECNummer = "999999999"
            End If

            ' Runs after trimming, so a user name made only of blanks is also replaced by
            ' Username.
            If sAnwender Is Nothing Then
                sAnwender = Username
            Else
                If sAnwender = "" Then
                    sAnwender = Username
                End If
            End If

        Catch ex As Exception
            ' A failure while tidying is only logged; the descriptors are still built from the
            ' fields as they stand.
            WriteErrLog(ex, "RunSaveTP", "")
        End Try


        'sFeldnamen
        Try
            ' Each descriptor joins a type letter, the column name and the value with Chr(7), and
            ' many add a fourth part holding a number; the statement builders read the letters as
            ' they stand.
            sATermFelderWerte(0) = "L" + Chr(7) + "Nummer" + Chr(7) + RunSaveTP
            ' The date is joined with its default string conversion, so its text follows the
            ' current culture; the trailing Chr(7) leaves an empty fourth part.
            sATermFelderWerte(1) = "D" + Chr(7) + "Datum" + Chr(7) & dDatum & Chr(7)
            sATermFelderWerte(2) = "Z" + Chr(7) + "Von" + Chr(7) + sVon
            sATermFelderWerte(3) = "Z" + Chr(7) + "Bis" + Chr(7) + sBis
            sATermFelderWerte(4) = "T" + Chr(7) + "Anwender" + Chr(7) + sAnwender + Chr(7) + "50"

            sATermFelderWerte(5) = "T" + Chr(7) + "Betreff" + Chr(7) + sBetreff + Chr(7) + "255"
            If sALTATECNummer = "-1" Then
                sATermFelderWerte(6) = ""
            Else
                sATermFelderWerte(6) = "T" + Chr(7) + "ALTATECNummer" + Chr(7) + sALTATECNummer
            End If
            sATermFelderWerte(7) = "M" + Chr(7) + "Bemerkung" + Chr(7) + sBemerkung

            sATermFelderWerte(8) = "T" + Chr(7) + "Ort" + Chr(7) + sOrt + Chr(7) + "100"
            sATermFelderWerte(9) = "T" + Chr(7) + "Kategorie" + Chr(7) + sKategorie + Chr(7) + "20"
            ' Booleans joined with & become the text "True" or "False".
            sATermFelderWerte(10) = "J" + Chr(7) + "Errinnern" + Chr(7) & bErinnern


            sATermFelderWerte(11) = "T" + Chr(7) + "Telefonnummer" + Chr(7) + sTelefonnummer + Chr(7) + "50"
            sATermFelderWerte(12) = "J" + Chr(7) + "Privat" + Chr(7) & bPrivat

            sATermFelderWerte(13) = "M" + Chr(7) + "Taetigkeit" + Chr(7) + sTaetigkeit

            sATermFelderWerte(14) = "J" + Chr(7) + "SchonErinnertJN" + Chr(7) & bSchonErinnertJN

            sATermFelderWerte(15) = "L" + Chr(7) + "SRNummer" + Chr(7) & lSerienNummer
            sATermFelderWerte(16) = "L" + Chr(7) + "ue49" + Chr(7) & lVorwarnzeit & Chr(7) + "5"

            sATermFelderWerte(17) = "T" + Chr(7) + "Fahrt" + Chr(7) + sFahrzeit + Chr(7) + "10"
            sATermFelderWerte(18) = "L" + Chr(7) + "ue48" + Chr(7) & lPrimInstanz & Chr(7) + "10"

            ' These text columns get the date only, as day, month and four-digit year separated by
            ' dots with leading zeros, while the two D slots below keep the full date and time.
            sATermFelderWerte(19) = "T" + Chr(7) + "Datumvon" + Chr(7) + Format(dDatumVon, "dd.MM.yyyy")
            sATermFelderWerte(20) = "T" + Chr(7) + "Datumbis" + Chr(7) + Format(dDatumBis, "dd.MM.yyyy")

            sATermFelderWerte(21) = "D" + Chr(7) + "DatumUhrzeitVon" + Chr(7) & dDatumVon
            sATermFelderWerte(22) = "D" + Chr(7) + "DatumUhrzeitBis" + Chr(7) & dDatumBis

            sATermFelderWerte(23) = "L" + Chr(7) + "ue50" + Chr(7) & laspNummer

            ' The column name contains an umlaut and is passed through DBFelderUmlauteConverter;
            ' the value is the current time as text, so it changes on every insert and update.
            sATermFelderWerte(24) = "T" + Chr(7) + DBFelderUmlauteConverter("GeändertAm") + Chr(7) + Format(Date.Now, "yyyy-MM-dd HH:mm:ss")

            sATermFelderWerte(25) = "T" + Chr(7) + "OLID" + Chr(7) + sOLID + Chr(7) + "255"
            sATermFelderWerte(26) = "T" + Chr(7) + "TID" + Chr(7) + sTID + Chr(7) + "255"
            sATermFelderWerte(27) = "T" + Chr(7) + "EntryID" + Chr(7) + sEntryID + Chr(7) + "255"

            ' Slots from 28 on are filled in order without gaps: the log entry when enabled, then
            ' creator name and creation time on insert only, then the contact unless it is "-1".
            ' Unused slots up to 31 stay Nothing, while slot 6 holds an empty string when the ALTATEC
            ' number is "-1".
            If bLOGSpeichernJN = True Then
                sATermFelderWerte(28) = "M" + Chr(7) + "LOG" + Chr(7) + sLOG
                If lTerminPrimaryNummer = 0 Then
                    sATermFelderWerte(29) = "T" + Chr(7) + "AngelegtVon" + Chr(7) + sAngelegtVon + Chr(7) + "30"
                    sATermFelderWerte(30) = "D" + Chr(7) + "AngelegtAm" + Chr(7) & dAngelegtAm

                    If Not sAnsprechpartner = "-1" Then sATermFelderWerte(31) = "T" + Chr(7) + "ASP" + Chr(7) + sAnsprechpartner + Chr(7) + "100"
                Else
                    If Not sAnsprechpartner = "-1" Then sATermFelderWerte(29) = "T" + Chr(7) + "ASP" + Chr(7) + sAnsprechpartner + Chr(7) + "100"
                End If
            Else
                If lTerminPrimaryNummer = 0 Then
                    sATermFelderWerte(28) = "T" + Chr(7) + "AngelegtVon" + Chr(7) + sAngelegtVon + Chr(7) + "30"
                    sATermFelderWerte(29) = "D" + Chr(7) + "AngelegtAm" + Chr(7) & dAngelegtAm

                    If Not sAnsprechpartner = "-1" Then sATermFelderWerte(30) = "T" + Chr(7) + "ASP" + Chr(7) + sAnsprechpartner + Chr(7) + "100"
                Else
                    If Not sAnsprechpartner = "-1" Then sATermFelderWerte(28) = "T" + Chr(7) + "ASP" + Chr(7) + sAnsprechpartner + Chr(7) + "100"
                End If
            End If

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveTP", "sFeld Intialisierung")
        End Try

        ' Each stage runs in its own Try; an error building the statement is logged. It, or a failed
        ' execution, ends the save with "0", leaving the entered fields in place.
        Try


            ' The choice uses lTerminPrimaryNummer, not the returned number; an update keys on the
            ' Nummer column with that number as text.
            If lTerminPrimaryNummer = 0 Then
                sqlString = MakeInsertString("terminplaner", sATermFelderWerte)
            Else
                sqlString = MakeUpdateString("terminplaner", sATermFelderWerte, "Nummer", CStr(lTerminPrimaryNummer))
            End If

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveTP/makeInsertString", "lTerminPrimaryNummer=" & lTerminPrimaryNummer)
            Return "0"
        End Try

        Try

            ' An exception from SQLExecute is only logged, after which the fields are reset and
            ' the number is still returned.
            If SQLExecute(sqlString, "", False) <> "" Then Return "0"

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveTP/SQLExecute", "")
        End Try


        Try
            ' Clearing lTerminPrimaryNummer and dAngelegtAm makes the next save on this object an
            ' insert with a fresh creation time.
            dDatum = Date.Now.Date
            sVon = ""
            sBis = ""
            sAnwender = ""
            sBetreff = ""
            sALTATECNummer = ""
            sOrt = ""
            sKategorie = "1"
            bErinnern = False
            sBemerkung = ""
            sTelefonnummer = ""
            bPrivat = False
            sAnsprechpartner = ""
            sTaetigkeit = ""
            sLOG = ""
            sOLID = ""
            sTID = ""
            sEntryID = ""
            bSchonErinnertJN = False
            bHervorhebenJN = False
            lSerienNummer = 0
            lTerminPrimaryNummer = 0
            dAngelegtAm = Nothing
        Catch ex As Exception
            WriteErrLog(ex, "RunSaveTP/Ende", "")
        End Try

    End Function


End Class
