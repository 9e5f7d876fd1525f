' Saves one note as a new row in the g_notizen table, using the same pattern as the visit report
' save. Callers fill the public fields of the shared Instance and call RunSaveGN. It normalises
' the values, takes a row number from getZählerID, inserts the row with an ADODB recordset and
' returns the number, or "0" when the insert throws. Every field is reset afterwards, so each save
' starts from the defaults.
Option Compare Text
Imports ADODB
Public Class altatecSET_GN


    Public sALTATECNummer As String = ""
    Public sASPNummer As String = ""
    Public sAnwender As String = ""
    Public sBetreff As String = ""
    Public sSicherheitsStufe As String = "2"
    ''' <summary>
    ''' When empty or not a date, the time of the save is used. The reset after a save empties it.
    ''' </summary>
    Public sUhrzeit As String = ""
    Public sASP As String = ""
    Public sArtDesAnrufs As String = ""
    Public sBemerkung As String = ""
    Public sProjektnummer As String = ""


    ''' <summary>
    ''' A single shared object holds the pending note, so callers must not interleave their field
    ''' settings with another caller's save.
    ''' </summary>
    Private Shared _instance As New altatecSET_GN

    Public Shared ReadOnly Property Instance() As altatecSET_GN
        Get

            If _instance Is Nothing Then

                _instance = New altatecSET_GN

            End If

            Return _instance

        End Get

    End Property

    Function RunSaveGN() As String

        RunSaveGN = "0"

        sALTATECNummer = sALTATECNummer.Trim
        sASPNummer = sASPNummer.Trim
        sAnwender = sAnwender.Trim
        sASP = sASP.Trim
        sArtDesAnrufs = sArtDesAnrufs.Trim
        sBetreff = sBetreff.Trim
        sBemerkung = sBemerkung.Trim
        ' Remark and subject fill each other. An empty remark copies the subject, and a
        ' still-empty subject is built from the remark below.
        If sBemerkung = "" Then
            sBemerkung = sBetreff
        End If
        sProjektnummer = sProjektnummer.Trim
        ' The level is forced into 1 to 9. A value of "15" is stored as "9", "0" as "1", and a
        ' non-number as "2".
        If Not IsNumeric(sSicherheitsStufe) Then
            sSicherheitsStufe = "2"
        Else
            If CLng(sSicherheitsStufe) > 9 Then sSicherheitsStufe = "9"
            If CLng(sSicherheitsStufe) < 1 Then sSicherheitsStufe = "1"
        End If
        ' The number fallbacks decide the lookup below. A contact number of "0" means no name is
        ' fetched.
        If Not IsNumeric(sALTATECNummer) Then
            sALTATECNummer = "999999999"
        End If
        If Not IsNumeric(sASPNummer) Then
            sASPNummer = "0"
        End If
        If sAnwender = "" Then
            sAnwender = Username
        End If

        If sASP = "" AndAlso Not sASPNummer = "0" Then sASP = getASPName(CLng(sASPNummer), 0, "")

        If sBetreff.Trim = "" Then
            ' A derived subject can be up to 200 characters, but the write below keeps only the
            ' first 50, so a 120-character remark gives a 50-character subject.
            sBetreff = Left(Replace(sBemerkung, vbCrLf, " "), 200)
        End If

        ' The number is drawn before the insert. If the insert fails, the error is logged and
        ' "0" is returned.
        RunSaveGN = getZählerID("g_notizen", "")

        Dim rec As New Recordset
        Dim myConn As New Connection
        Try
            Dim mySQL As String = ""
            myConn.Open(mySQL_ConnString)
            ' The filter Nummer=-1 is meant to match no rows, because the recordset only serves to
            ' add one.
            mySQL = "SELECT * from g_notizen Where Nummer=-1;"
            rec.CursorLocation = CursorLocationEnum.adUseClient
            rec.Open(mySQL, myConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rec.AddNew()
            rec.Fields("Nummer").Value = RunSaveGN
            rec.Fields("ALTATECNummer").Value = sALTATECNummer
            rec.Fields("ASPNummer").Value = sASPNummer
            rec.Fields("SicherheitsStufe").Value = sSicherheitsStufe
            rec.Fields("Anwender").Value = Left(sAnwender, 30)
            rec.Fields("Betreff").Value = Left(sBetreff, 50)
            ' Left with 9999 keeps the first 9999 characters of the call type.
            rec.Fields("ArtDesAnrufs").Value = Left(sArtDesAnrufs, 9999)
            rec.Fields("Bemerkungen").Value = sBemerkung
            rec.Fields("ASP").Value = Left(sASP, 100)
            If IsDate(sUhrzeit) Then
                rec.Fields("uhrzeit").Value = sUhrzeit
            Else
                rec.Fields("uhrzeit").Value = Now
            End If
            rec.Fields("Projektnummer").Value = Left(sProjektnummer, 60)
            rec.Update()
            rec.Close()
            myConn.Close()

        Catch ex As Exception
            ' On failure, the returned "0" stands in place of the number that was drawn before the
            ' insert.
            RunSaveGN = "0"
            WriteErrLog(ex, "RunSaveGN", "")
        Finally
            CloseQuietly(rec, myConn)
        End Try


        ' The reset is outside the Try block, so it also runs after a failed insert.
        sALTATECNummer = ""
        sASPNummer = ""
        sAnwender = ""
        sBetreff = ""
        sSicherheitsStufe = "2"
        sUhrzeit = ""
        sASP = ""
        sArtDesAnrufs = ""
        sBemerkung = ""
        sProjektnummer = ""

    End Function

End Class
