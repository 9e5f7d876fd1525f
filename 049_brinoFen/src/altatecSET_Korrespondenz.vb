' Saves one correspondence record, with addresses, texts, attachment data and flags, into the
' Korrespondenz table from values that callers set on the shared Instance. RunSaveKorrespondenz
' trims and shortens the text fields, picks the row number, and sends one insert built from a list
' of column entries through MakeInsertString and SQLExecute. When that insert reports an error,
' the error is logged and the insert is repeated with the three long texts left empty; if the
' retry succeeds, those texts are then written by three separate updates. The method ends by
' resetting all fields to their starting values, so each call must set everything it needs.
Option Compare Text

Public Class altatecSET_Korrespondenz

    Public sNummer As String = ""
    Public sALTATECNummer As String = ""
    Public sBetreff As String = ""
    Public sBemerkungen As String = ""
    Public sAnwender As String = ""
    ''' <summary>
    ''' Nothing gives the Date type's default value, not a null, and that value reaches the insert
    ''' when no time is set. The date is turned into text by concatenation when its entry is built,
    ''' so its format follows the current culture.
    ''' </summary>
    Public sUhrzeit As Date = Nothing
    Public seTo As String = ""
    Public seCc As String = ""
    Public sCc As String = ""
    Public seBcc As String = ""
    Public sKZ As String = ""
    Public sASP As String = ""
    Public sWordPfad_TelefaxNummer As String = ""
    Public iSicherheitsstufe As Integer = 2
    Public sDruckArt As String = ""
    Public seText As String = ""
    Public seHTMLText As String = ""
    Public seFrom As String = ""
    Public sePfad As String = ""
    Public sComputername As String = ""
    Public sStatus As String = ""
    ''' <summary>
    ''' Goes into the ASPNr entry as a number; -1 is both its starting value and its reset value.
    ''' </summary>
    Public lAspNr As Long = -1
    Public sAttachmentFiles As String = ""
    Public sAttachDir As String = ""
    Public sMSGID As String = ""
    Public sMessageID As String = ""
    Public sImportance As String = ""
    Public iUe49 As Integer = 0
    Public iUe50 As Integer = 0
    ''' <summary>
    ''' Goes into UnGelesenJN as given; it is already a number, so unlike bHTML_JN it needs no CInt.
    ''' </summary>
    Public iUngelesenJN As Integer = 0
    Public seReturnPath As String = ""
    Public sAnwender_Telefax As String = ""
    Public sAnwender_Zeichen As String = ""
    Public sSpamPrio As Integer = 0
    Public sProjektnummer As String = ""
    ''' <summary>
    ''' Written to EMAIL_HTML_JN through CInt, which turns True into -1 and False into 0.
    ''' </summary>
    Public bHTML_JN As Boolean = False

    Private Shared _instance As altatecSET_Korrespondenz = New altatecSET_Korrespondenz()

    ''' <summary>
    ''' Callers that go through Instance share one object, so its fields act as the input for the
    ''' next RunSaveKorrespondenz call.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As altatecSET_Korrespondenz
        Get
            If _instance Is Nothing Then
                _instance = New altatecSET_Korrespondenz
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Returns "-1" without saving when ALTATECNummer is missing. Otherwise it returns the row
    ''' number, even if every insert failed.
    ''' </summary>
    Public Function RunSaveKorrespondenz() As String

        Dim sInsert As String = ""
        Dim sErg As String = ""
        Dim sNewNummer As String = ""

        ' This check runs before trimming. Nothing compares equal to "" here, but a value of only
        ' blanks passes. The early exit still goes through the reset at the end.
        If sALTATECNummer = "0" Or sALTATECNummer = "" Then
            ' No counter value has been drawn at this point, so the early exit uses up no number
            ' and returns "-1" after the reset.
            sNewNummer = "-1"
            GoTo ResetFields
        End If

        ' Each string is trimmed, and a Nothing value is replaced. Only sePfad and sStatus get
        ' non-empty defaults, Gesendete Objekte and Gesendet!, and only when they are Nothing,
        ' because an empty string stays empty. seText, seHTMLText, sComputername and
        ' sProjektnummer are passed on unchanged.
        If sALTATECNummer IsNot Nothing Then sALTATECNummer = sALTATECNummer.Trim Else sALTATECNummer = ""
        If sBetreff IsNot Nothing Then sBetreff = sBetreff.Trim Else sBetreff = ""
        If seFrom IsNot Nothing Then seFrom = seFrom.Trim Else seFrom = ""
        If seTo IsNot Nothing Then seTo = seTo.Trim Else seTo = ""
        If sCc IsNot Nothing Then sCc = sCc.Trim Else sCc = ""
        If seCc IsNot Nothing Then seCc = seCc.Trim Else seCc = ""
        If seBcc IsNot Nothing Then seBcc = seBcc.Trim Else seBcc = ""
        If sePfad IsNot Nothing Then sePfad = sePfad.Trim Else sePfad = "Gesendete Objekte"
        If sStatus IsNot Nothing Then sStatus = sStatus.Trim Else sStatus = "Gesendet!"
        If sKZ IsNot Nothing Then sKZ = sKZ.Trim Else sKZ = ""
        ' A Sicherheitsstufe of 0 is treated as unset and becomes 2; any other value, including a
        ' negative one, passes unchanged.
        If iSicherheitsstufe = 0 Then iSicherheitsstufe = 2
        If sWordPfad_TelefaxNummer IsNot Nothing Then sWordPfad_TelefaxNummer = sWordPfad_TelefaxNummer.Trim Else sWordPfad_TelefaxNummer = ""
        If sBemerkungen IsNot Nothing Then sBemerkungen = sBemerkungen.Trim Else sBemerkungen = ""
        If sAnwender IsNot Nothing Then sAnwender = sAnwender.Trim Else sAnwender = ""
        If sASP IsNot Nothing Then sASP = sASP.Trim Else sASP = ""
        If sDruckArt IsNot Nothing Then sDruckArt = sDruckArt.Trim Else sDruckArt = ""
        If sAttachmentFiles IsNot Nothing Then sAttachmentFiles = sAttachmentFiles.Trim Else sAttachmentFiles = ""
        If sAttachDir IsNot Nothing Then sAttachDir = sAttachDir.Trim Else sAttachDir = ""
        If sMSGID IsNot Nothing Then sMSGID = sMSGID.Trim Else sMSGID = ""
        If sMessageID IsNot Nothing Then sMessageID = sMessageID.Trim Else sMessageID = ""
        If sImportance IsNot Nothing Then sImportance = sImportance.Trim Else sImportance = ""
        If seReturnPath IsNot Nothing Then seReturnPath = seReturnPath.Trim Else seReturnPath = ""
        If sAnwender_Telefax IsNot Nothing Then sAnwender_Telefax = sAnwender_Telefax.Trim Else sAnwender_Telefax = ""
        If sAnwender_Zeichen IsNot Nothing Then sAnwender_Zeichen = sAnwender_Zeichen.Trim Else sAnwender_Zeichen = ""

        ' These Left calls cap values before the entries are built: Betreff, eFrom and ePfad at
        ' 255 and ASP at 100, matching the sizes given in their entries. Cc is also capped at 255
        ' and then cut again to 50 when its entry is built.
        sBetreff = Left(sBetreff, 255)
        sCc = Left(sCc, 255)
        sASP = Left(sASP, 100)
        seFrom = Left(seFrom, 255)
        sePfad = Left(sePfad, 255)

        ' An empty, Nothing or "0" sNummer draws a fresh counter value; any other value becomes
        ' the row's Nummer as given, e.g. "4711" gives Nummer 4711.
        If String.IsNullOrEmpty(sNummer) = True Then
            sNewNummer = getZählerID("Korrespondenz")
        ElseIf sNummer = "0" Then
            sNewNummer = getZählerID("Korrespondenz")
        Else
            sNewNummer = sNummer
        End If

        ' The 36 entries, at indexes 0 to 35, each join a code letter, the column name, the value
        ' and, for most T entries, a size. The retry below rewrites each index in place, so the
        ' order here must stay in step with it: Bemerkungen is 3, eText 14 and eHTMLText 15.
        Dim sValues As String() = {
                "L" & C _
                & "Nummer" & C _
                & sNewNummer _
                ,"L" & C _
                & "ALTATECNummer" & C _
                & sALTATECNummer _
                ,"T" & C _
                & "Betreff" & C _
                & sBetreff & C _
                & "255" _
                ,"M" & C _
                & "Bemerkungen" & C _
                & sBemerkungen _
                ,"T" & C _
                & "Anwender" & C _
                & sAnwender & C _
                & "30" _
                ,"DZ" & C _
                & "Uhrzeit" & C _
                & sUhrzeit _
                ,"M" & C _
                & "eTo" & C _
                & seTo _
                ,"M" & C _
                & "eCc" & C _
                & seCc _
                ,"T" & C _
                & "Cc" & C _
                & Left(sCc, 50) _
                ,"M" & C _
                & "eBcc" & C _
                & seBcc _
                ,"T" & C _
                & "KZ" & C _
                & sKZ & C _
                & "50" _
                ,"T" & C _
                & "ASP" & C _
                & sASP & C _
                & "100" _
                ,"M" & C _
                & "WordPfad_TelefaxNummer" & C _
                & sWordPfad_TelefaxNummer _
                ,"L" & C _
                & "Sicherheitsstufe" & C _
                & iSicherheitsstufe _
                ,"M" & C _
                & "eText" & C _
                & seText _
                ,"M" & C _
                & "eHTMLText" & C _
                & seHTMLText _
                ,"T" & C _
                & "eFrom" & C _
                & seFrom & C _
                & "255" _
               ,"T" & C _
                & "ePfad" & C _
                & sePfad & C _
                & "255" _
                ,"T" & C _
                & "COMPUTER" & C _
                & sComputername & C _
                & "50" _
                ,"T" & C _
                & "STATUS" & C _
                & sStatus & C _
                & "20" _
               ,"T" & C _
                & "DruckArt" & C _
                & sDruckArt & C _
                & "5" _
                ,"L" & C _
                & "ASPNr" & C _
                & lAspNr & C _
                ,"M" & C _
                & "AttachmentFiles" & C _
                & sAttachmentFiles _
                ,"T" & C _
                & "AttachDir" & C _
                & sAttachDir & C _
                & "255" _
                ,"T" & C _
                & "MSGID" & C _
                & sMSGID & C _
                & "255" _
                ,"T" & C _
                & "Importance" & C _
                & sImportance & C _
                & "10" _
                ,"L" & C _
                & "Ue49" & C _
                & iUe49 _
                ,"L" & C _
                & "Ue50" & C _
                & iUe50 _
                ,"T" & C _
                & "eReturnPath" & C _
                & seReturnPath & C _
                & "255" _
                ,"T" & C _
                & "Anwender_Telefax" & C _
                & sAnwender_Telefax & C _
                & "50" _
                ,"T" & C _
                & "Anwender_Zeichen" & C _
                & sAnwender_Zeichen & C _
                & "10" _
                ,"L" & C _
                & "SpamPrio" & C _
                & sSpamPrio _
                ,"T" & C _
                & "Projektnummer" & C _
                & sProjektnummer & C _
                & "60" _
                ,"T" & C _
                & "MessageID" & C _
                & sMessageID & C _
                & "255" _
                ,"J" & C _
                & "EMAIL_HTML_JN" & C _
                & CInt(bHTML_JN) & C _
                & "" _
                ,"J" & C _
                & "UnGelesenJN" & C _
                & iUngelesenJN _
                }

        ' The same MakeInsertString call is repeated for the retry with the rewritten array, and
        ' each statement is kept in sInsert so it can be logged.
        sInsert = MakeInsertString("Korrespondenz", sValues)
        sErg = SQLExecute(sInsert)

        ' Any non-blank text returned by SQLExecute counts as a failed insert.
        If sErg.Trim <> "" Then

            ' The returned text and the full statement are logged before the retry, so the first
            ' error stays visible even if the retry succeeds.
            altatecWriteLine("RunSaveKorrespondenz 1" & vbNewLine & sErg & vbNewLine & sInsert, "drot", 2000, True, , , , "SQLExecute")

            ' The retry refills every index from 0 to 35 from the same fields, so apart from the
            ' three texts the entries come out as in the first attempt.
            sValues(0) = "L" & C _
                & "Nummer" & C _
                & sNewNummer

            sValues(1) = "L" & C _
                & "ALTATECNummer" & C _
                & sALTATECNummer

            sValues(2) = "T" & C _
                & "Betreff" & C _
                & sBetreff & C _
                & "255"

            ' Bemerkungen, eText and eHTMLText get empty values here. Their real contents are
            ' still held in the fields and go out in the updates below.
            sValues(3) = "M" & C _
                & "Bemerkungen" & C _
                & ""

            sValues(4) = "T" & C _
                & "Anwender" & C _
                & sAnwender & C _
                & "30"

            sValues(5) = "DZ" & C _
                & "Uhrzeit" & C _
                & sUhrzeit

            sValues(6) = "M" & C _
                & "eTo" & C _
                & seTo

            sValues(7) = "M" & C _
                & "eCc" & C _
                & seCc

            sValues(8) = "T" & C _
                & "Cc" & C _
                & Left(sCc, 50)

            sValues(9) = "M" & C _
                & "eBcc" & C _
                & seBcc

            sValues(10) = "T" & C _
                & "KZ" & C _
                & sKZ & C _
                & "50"

            sValues(11) = "T" & C _
                & "ASP" & C _
                & sASP & C _
                & "100"

            sValues(12) = "M" & C _
                & "WordPfad_TelefaxNummer" & C _
                & sWordPfad_TelefaxNummer

            sValues(13) = "L" & C _
                & "Sicherheitsstufe" & C _
                & iSicherheitsstufe

            sValues(14) = "M" & C _
                & "eText" & C _
                & ""

            sValues(15) = "M" & C _
                & "eHTMLText" & C _
                & ""

            sValues(16) = "T" & C _
                & "eFrom" & C _
                & seFrom & C _
                & "255"

            sValues(17) = "T" & C _
                & "ePfad" & C _
                & sePfad & C _
                & "255"

            sValues(18) = "T" & C _
                & "COMPUTER" & C _
                & sComputername & C _
                & "50"

            sValues(19) = "T" & C _
                & "STATUS" & C _
                & sStatus & C _
                & "20"

            sValues(20) = "T" & C _
               & "DruckArt" & C _
               & sDruckArt & C _
               & "5"

            sValues(21) = "L" & C _
                & "ASPNr" & C _
                & lAspNr & C

            sValues(22) = "M" & C _
                & "AttachmentFiles" & C _
                & sAttachmentFiles

            sValues(23) = "T" & C _
                & "AttachDir" & C _
                & sAttachDir & C _
                & "255"

            sValues(24) = "T" & C _
                & "MSGID" & C _
                & sMSGID & C _
                & "255"

            sValues(25) = "T" & C _
                & "Importance" & C _
                & sImportance & C _
                & "10"

            sValues(26) = "L" & C _
                & "Ue49" & C _
                & iUe49

            sValues(27) = "L" & C _
                & "Ue50" & C _
                & iUe50

            sValues(28) = "T" & C _
                & "eReturnPath" & C _
                & seReturnPath & C _
                & "255"

            sValues(29) = "T" & C _
                & "Anwender_Telefax" & C _
                & sAnwender_Telefax & C _
                & "50"

            sValues(30) = "T" & C _
                & "Anwender_Zeichen" & C _
                & sAnwender_Zeichen & C _
                & "10"

            sValues(31) = "L" & C _
                & "SpamPrio" & C _
                & sSpamPrio

            sValues(32) = "T" & C _
                & "Projektnummer" & C _
                & sProjektnummer & C _
                & "60"
            sValues(33) = "T" & C _
                & "MessageID" & C _
                & sMessageID & C _
                & "255"

            sValues(34) = "J" & C _
                & "EMAIL_HTML_JN" & C _
                & CInt(bHTML_JN) & C _
                & ""

            sValues(35) = "J" & C _
                & "UnGelesenJN" & C _
                & iUngelesenJN

            sInsert = MakeInsertString("Korrespondenz", sValues)
            sErg = SQLExecute(sInsert)

            ' Only when this second insert succeeds are the three texts written back, each by its
            ' own UPDATE.
            If sErg.Trim <> "" Then

                ' If the retry fails too, it is logged and the three updates are skipped.
                altatecWriteLine("RunSaveKorrespondenz 2" & vbNewLine & sErg & vbNewLine & sInsert, "drot", 2000, True, , , , "SQLExecute")

            Else

                ' The text goes through getSQLConvert before it is placed between quotes. Nummer
                ' is written unquoted, so the row is found by the value of sNewNummer, e.g. WHERE
                ' Nummer=4711;.
                sInsert = "UPDATE korrespondenz " _
                        & "SET Bemerkungen='" & getSQLConvert(sBemerkungen) & "' " _
                        & "WHERE Nummer=" & sNewNummer & ";"

                sErg = SQLExecute(sInsert)

                ' Each update is checked and logged on its own, so a failed Bemerkungen update
                ' does not stop the eText and eHTMLText updates.
                If sErg.Trim <> "" Then

                    altatecWriteLine("RunSaveKorrespondenz 3" & vbNewLine & sErg & vbNewLine & sInsert, "drot", 2000, True, , , , "SQLExecute")

                End If

                sInsert = "UPDATE korrespondenz " _
                        & "SET eText='" & getSQLConvert(seText) & "' " _
                        & "WHERE Nummer=" & sNewNummer & ";"

                sErg = SQLExecute(sInsert)

                If sErg.Trim <> "" Then

                    altatecWriteLine("RunSaveKorrespondenz 4" & vbNewLine & sErg & vbNewLine & sInsert, "drot", 2000, True, , , , "SQLExecute")

                End If

                ' eHTMLText is the last of the three updates; after it the method falls through to
                ' the reset with sNewNummer as its result.
                sInsert = "UPDATE korrespondenz " _
                        & "SET eHTMLText='" & getSQLConvert(seHTMLText) & "' " _
                        & "WHERE Nummer=" & sNewNummer & ";"

                sErg = SQLExecute(sInsert)

                If sErg.Trim <> "" Then

                    altatecWriteLine("RunSaveKorrespondenz 5" & vbNewLine & sErg & vbNewLine & sInsert, "drot", 2000, True, , , , "SQLExecute")

                End If

            End If

        End If

        ' This resets the shared instance for the next caller.
ResetFields:
        ' Every field is set back to the value it is declared with, e.g. iSicherheitsstufe to 2,
        ' lAspNr to -1 and sUhrzeit to Nothing. Anything the next caller leaves unset therefore
        ' starts from the same defaults.
        sNummer = ""
        sALTATECNummer = ""
        sBetreff = ""
        sBemerkungen = ""
        sAnwender = ""
        seTo = ""
        seCc = ""
        sCc = ""
        seBcc = ""
        sKZ = ""
        sASP = ""
        sWordPfad_TelefaxNummer = ""
        iSicherheitsstufe = 2
        seText = ""
        seHTMLText = ""
        seFrom = ""
        sePfad = ""
        sComputername = ""
        sStatus = ""
        sUhrzeit = Nothing
        sDruckArt = ""
        sAttachmentFiles = ""
        sAttachDir = ""
        sMSGID = ""
        sMessageID = ""
        sImportance = ""
        iUe49 = 0
        iUe50 = 0
        iUngelesenJN = 0
        seReturnPath = ""
        sAnwender_Telefax = ""
        sAnwender_Zeichen = ""
        sSpamPrio = 0
        sProjektnummer = ""
        lAspNr = -1
        bHTML_JN = False

        Return sNewNummer

    End Function

End Class
