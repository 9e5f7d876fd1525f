' Stores a follow-up task in the wiedervorlage table from the public fields of a shared Instance.
' RunSaveWV trims the fields, fills in defaults for missing users, dates and times, and looks up
' the contact and customer names. When lAufgabePrimaryNummer is 0, it inserts a new row under a
' number from getZählerID. Otherwise it updates the row with that number. The entries are built in
' one Chr(7)-separated array, which MakeInsertString or MakeUpdateString turns into SQL. All
' fields, including the task number, are reset afterwards.
Option Compare Text
Public Class altatecSET_WV

    ''' <summary>
    ''' A value of 0 means a new task. Any other value selects the existing row to update, and that
    ''' value is also returned.
    ''' </summary>
    Public lAufgabePrimaryNummer As Long = 0
    Public sALTATECNummer As String = ""
    Public sASPNummer As String = ""
    Public sAnMitarbeiter As String = ""
    Public sVonMitarbeiter As String = ""
    Public sBetreff As String = ""
    Public sDatum As String = ""
    Public sUhrzeit As String = ""
    Public sErinnernAm As String = ""
    Public sFaelligBis As String = ""
    Public sGeaendertAm As String = ""
    Public sASP As String = ""
    Public bAuftragJN As Boolean = False
    Public bErledigtJN As Boolean = False
    Public sKundenName As String = ""
    Public sBemerkung As String = ""
    Public sProjektnummer As String = ""
    ''' <summary>
    ''' Priority defaults to 2 and is written to column Ue50. The read receipt value goes to Ue49.
    ''' </summary>
    Public iPrio As Integer = 2
    Public iLesebestätigung As Integer
    Public sOLID As String = ""
    Public sAID As String = ""
    Public sEntryID As String = ""

    Private Shared _instance As New altatecSET_WV

    Public Shared ReadOnly Property Instance() As altatecSET_WV
        Get

            If _instance Is Nothing Then

                _instance = New altatecSET_WV

            End If

            Return _instance

        End Get

    End Property

    Function RunSaveWV() As String
        Dim sSQL As String
        Dim sArrayT() As String

        RunSaveWV = "0"

        sALTATECNummer = sALTATECNummer.Trim
        sASPNummer = sASPNummer.Trim
        sAnMitarbeiter = sAnMitarbeiter.Trim
        sVonMitarbeiter = sVonMitarbeiter.Trim
        sDatum = sDatum.Trim
        sErinnernAm = sErinnernAm.Trim
        sFaelligBis = sFaelligBis.Trim
        sGeaendertAm = sGeaendertAm.Trim
        sASP = sASP.Trim
        sKundenName = sKundenName.Trim
        sUhrzeit = sUhrzeit.Trim
        sBetreff = sBetreff.Trim
        sBemerkung = sBemerkung.Trim
        If sBemerkung = "" Then
            sBemerkung = sBetreff
        End If
        sProjektnummer = sProjektnummer.Trim
        If Not IsNumeric(sALTATECNummer) Then
            sALTATECNummer = "999999999"
        End If
        If Not IsNumeric(sASPNummer) Then
            sASPNummer = "0"
        End If
        ' Both sender and recipient fall back to Username when left empty.
        If sAnMitarbeiter = "" Then
            sAnMitarbeiter = Username
        End If
        If sVonMitarbeiter = "" Then
            sVonMitarbeiter = Username
        End If

        If Not IsDate(sDatum) Then
            ' A missing date becomes today's date with no time part, which is stored in the string
            ' field through an implicit conversion.
            sDatum = Date.Now.Date
        End If
        If Not IsDate(sErinnernAm) Then
            sErinnernAm = Date.Now.Date
        End If

        ' The reminder time is completed in two steps. A 16-character "date hh:mm" value gets
        ' ":00" added. A 10-character date only gets " 10:00:00". After the first step the length
        ' is 19, so the second step no longer applies.
        If Len(sErinnernAm) = 16 Then
            sErinnernAm = sErinnernAm & ":00"
        End If

        If Len(sErinnernAm) = 10 Then
            sErinnernAm = sErinnernAm & " 10:00:00"
        End If

        ' The due date falls back to the task date. The check below then keeps only its first 10
        ' characters, which drops any time part in a "dd.MM.yyyy hh:mm" style value.
        If Not IsDate(sFaelligBis) Then
            sFaelligBis = sDatum
        End If

        If Len(sFaelligBis) > 10 Then
            sFaelligBis = Left(sFaelligBis, 10)
        End If

        If Not IsDate(sGeaendertAm) Then
            sGeaendertAm = Date.Now
        End If

        If sUhrzeit = "" Then
            ' An empty time becomes the current time, zero-padded, so 9:05:07 gives "09:05:07". A
            ' non-empty time is kept as given.
            sUhrzeit = Format(Date.Now.Hour, "00") & ":" & Format(Date.Now.Minute, "00") & ":" & Format(Date.Now.Second, "00")
        End If

        If sASP = "" AndAlso Not sASPNummer = "0" Then sASP = getASPName(CLng(sASPNummer), 0, "")
        ' The customer name is looked up only when it is empty and the customer number is not the
        ' "999999999" fallback.
        If sKundenName = "" AndAlso Not sALTATECNummer = "999999999" Then sKundenName = getFirmaName(CLng(sALTATECNummer), "", "")

        If lAufgabePrimaryNummer = 0 Then
            RunSaveWV = getZählerID("wiedervorlage", "")
        Else
            ' The Long task number is converted to the function's String result.
            RunSaveWV = lAufgabePrimaryNummer
        End If
        ' ReDim 22 gives indices 0 to 22, and all 23 entries are filled before the SQL is built.
        ReDim sArrayT(22)
        sArrayT(0) = "L" & Chr(7) & "Nummer" & Chr(7) & RunSaveWV
        sArrayT(1) = "L" & Chr(7) & "ALTATECNummer" & Chr(7) & sALTATECNummer
        sArrayT(2) = "L" & Chr(7) & "ASPNummer" & Chr(7) & sASPNummer
        sArrayT(3) = "T" & Chr(7) & "von_mitarbeiter" & Chr(7) & sVonMitarbeiter & Chr(7) & "50"
        sArrayT(4) = "T" & Chr(7) & "an_mitarbeiter" & Chr(7) & sAnMitarbeiter & Chr(7) & "50"
        sArrayT(5) = "T" & Chr(7) & "text" & Chr(7) & sBetreff & Chr(7) & "250"
        sArrayT(6) = "T" & Chr(7) & "Kunden_Name_1" & Chr(7) & sKundenName & Chr(7) & "100"
        sArrayT(7) = "M" & Chr(7) & "TextM" & Chr(7) & sBemerkung
        sArrayT(8) = "T" & Chr(7) & "ASP" & Chr(7) & sASP & Chr(7) & "150"
        sArrayT(9) = "DZ" & Chr(7) & "datum" & Chr(7) & sDatum
        ' The stored time combines the task date and the time string, separated by a space.
        sArrayT(10) = "DZ" & Chr(7) & "uhrzeit" & Chr(7) & sDatum & " " & sUhrzeit
        sArrayT(11) = "DZ" & Chr(7) & "errinnern_am" & Chr(7) & sErinnernAm
        sArrayT(12) = "D" & Chr(7) & "FaelligBis" & Chr(7) & sFaelligBis
        ' This column name goes through DBFelderUmlauteConverter before it is placed in the entry.
        sArrayT(13) = "DZ" & Chr(7) & DBFelderUmlauteConverter("GeändertAm") & Chr(7) & sGeaendertAm
        sArrayT(14) = "J" & Chr(7) & "AuftragJN" & Chr(7) & bAuftragJN
        sArrayT(15) = "T" & Chr(7) & "Projektnummer" & Chr(7) & sProjektnummer & Chr(7) & "60"
        sArrayT(16) = "L" & Chr(7) & "Ue50" & Chr(7) & iPrio
        sArrayT(17) = "L" & Chr(7) & "Ue49" & Chr(7) & iLesebestätigung
        sArrayT(18) = "J" & Chr(7) & "erledigt" & Chr(7) & bErledigtJN
        ' The no-more-reminder flag is always written as "0", so an update also resets it.
        sArrayT(19) = "J" & Chr(7) & "nichtmehr_erinnern" & Chr(7) & "0"
        sArrayT(20) = "T" & Chr(7) & "OLID" & Chr(7) & sOLID & "" & Chr(7) & "255"
        sArrayT(21) = "T" & Chr(7) & "AID" & Chr(7) & sAID & "" & Chr(7) & "255"
        sArrayT(22) = "T" & Chr(7) & "EntryID" & Chr(7) & sEntryID & "" & Chr(7) & "255"

        If lAufgabePrimaryNummer = 0 Then
            sSQL = MakeInsertString("wiedervorlage", sArrayT)
            SQLExecute(sSQL, "", False)
        Else
            ' For an update, the row is matched on Nummer equal to lAufgabePrimaryNummer.
            sSQL = MakeUpdateString("wiedervorlage", sArrayT, "Nummer", CStr(lAufgabePrimaryNummer))
            SQLExecute(sSQL, "", False)
        End If

        Me.sALTATECNummer = ""
        Me.sASPNummer = ""
        Me.sAnMitarbeiter = ""
        Me.sVonMitarbeiter = ""
        Me.sBetreff = ""
        Me.sDatum = ""
        Me.sUhrzeit = ""
        Me.sErinnernAm = ""
        Me.sFaelligBis = ""
        Me.sGeaendertAm = ""
        Me.sASP = ""
        Me.bAuftragJN = False
        Me.bErledigtJN = False
        Me.sKundenName = ""
        Me.sBemerkung = ""
        Me.sProjektnummer = ""
        Me.iPrio = 2
        Me.iLesebestätigung = 0
        Me.sOLID = ""
        Me.sAID = ""
        Me.sEntryID = ""
        ' Clearing the task number makes the next call insert again unless a caller sets it first.
        lAufgabePrimaryNummer = 0


    End Function

End Class
