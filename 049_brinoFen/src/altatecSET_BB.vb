' Saves one visit report as a new row in the besuchsbericht table. Callers set the public fields
' on the shared object returned by Instance and then call RunSaveBB. It trims and checks the
' values, takes a row number from getZählerID, adds the row through an ADODB client-side recordset
' and returns that number as a string. All fields go back to their defaults afterwards, whether
' the insert worked or not.
Option Compare Text
Imports ADODB
Public Class altatecSET_BB


    Public sALTATECNummer As String = ""
    Public sASPNummer As String = ""
    Public sASP As String = ""
    Public sAnwender As String = ""
    Public sBetreff As String = ""
    Public sBemerkung As String = ""
    Public sSicherheitsStufe As String = "2"
    ''' <summary>
    ''' This is empty unless set. The current time is used when it is empty, and the reset after a
    ''' save clears it.
    ''' </summary>
    Public sUhrzeit As String = ""
    Public sProjektnummer As String = ""
    Public sBesucht_Am As String = ""


    ''' <summary>
    ''' Every caller of Instance shares this one object, so values set by one caller stay in place
    ''' until RunSaveBB clears them.
    ''' </summary>
    Private Shared _instance As New altatecSET_BB

    Public Shared ReadOnly Property Instance() As altatecSET_BB
        Get

            If _instance Is Nothing Then

                _instance = New altatecSET_BB

            End If

            Return _instance

        End Get

    End Property

    Function RunSaveBB() As String


        RunSaveBB = "0"

        sALTATECNummer = sALTATECNummer.Trim
        sASPNummer = sASPNummer.Trim
        sAnwender = sAnwender.Trim
        sASP = sASP.Trim
        sBesucht_Am = sBesucht_Am.Trim
        sBetreff = sBetreff.Trim
        sBemerkung = sBemerkung.Trim
        ' An empty remark takes the subject. If both are empty, both stay empty, because the
        ' subject fallback below reads the remark.
        If sBemerkung = "" Then
            sBemerkung = sBetreff
        End If
        sProjektnummer = sProjektnummer.Trim
        ' Keeps the level between 1 and 9. For example, "abc" becomes "2", "12" becomes "9" and
        ' "-3" becomes "1".
        If Not IsNumeric(sSicherheitsStufe) Then
            sSicherheitsStufe = "2"
        Else
            If CLng(sSicherheitsStufe) > 9 Then sSicherheitsStufe = "9"
            If CLng(sSicherheitsStufe) < 1 Then sSicherheitsStufe = "1"
        End If
        ' A non-numeric customer number becomes "999999999". A non-numeric contact number becomes
        ' "0", which also skips the name lookup below.
        If Not IsNumeric(sALTATECNummer) Then
            sALTATECNummer = "999999999"
        End If
        If Not IsNumeric(sASPNummer) Then
            sASPNummer = "0"
        End If
        ' An invalid visit date is cleared here, so the insert finds no date and stores Now
        ' instead.
        If Not IsDate(sBesucht_Am) Then
            sBesucht_Am = ""
        End If
        If sAnwender = "" Then
            sAnwender = Username
        End If

        ' The name is looked up only when none was given and the contact number is not "0". At
        ' this point the number has passed IsNumeric, so CLng gets a numeric string.
        If sASP = "" AndAlso Not sASPNummer = "0" Then sASP = getASPName(CLng(sASPNummer), 0, "")

        If sBetreff.Trim = "" Then
            ' The subject is built from the first 200 characters of the remark, with line breaks
            ' turned into spaces. The write below cuts it again at 250.
            sBetreff = Left(Replace(sBemerkung, vbCrLf, " "), 200)
        End If

        ' The number is drawn before the insert. If the insert fails, the error is logged and "0"
        ' is returned.
        RunSaveBB = getZählerID("besuchsbericht", "")

        Dim rec As New Recordset
        Dim myConn As New Connection
        Try
            Dim mySQL As String = ""
            myConn.Open(mySQL_ConnString)
            mySQL = "SELECT * from besuchsbericht Where Nummer=-1;"
            rec.CursorLocation = CursorLocationEnum.adUseClient
            rec.Open(mySQL, myConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rec.AddNew()
            rec.Fields("Nummer").Value = RunSaveBB
            rec.Fields("ALTATECNummer").Value = sALTATECNummer
            rec.Fields("ASPNummer").Value = sASPNummer
            rec.Fields("SicherheitsStufe").Value = sSicherheitsStufe
            rec.Fields("Anwender").Value = Left(sAnwender, 30)
            rec.Fields("Betreff").Value = Left(sBetreff, 250)
            If IsDate(sBesucht_Am) Then
                rec.Fields("Besucht_Am").Value = sBesucht_Am
            Else
                rec.Fields("Besucht_Am").Value = Now
            End If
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
            WriteErrLog(ex, "RunSaveBB", "")
            RunSaveBB = "0"
        Finally
            CloseQuietly(rec, myConn)
        End Try


        ' These resets run after both success and failure, so a failed save does not carry its
        ' values into the next call.
        sALTATECNummer = ""
        sASPNummer = ""
        sAnwender = ""
        sBetreff = ""
        sSicherheitsStufe = "2"
        sASP = ""
        sBesucht_Am = ""
        sBemerkung = ""
        sProjektnummer = ""
        sUhrzeit = ""

    End Function

End Class
