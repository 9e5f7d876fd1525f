Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>Text, number, date and file helpers of altatecClass.</summary>
Partial Public Class altatecClass

    ''' <summary>First letter upper case.</summary>
    Public Shared Function ErsterBSgross(ByVal sText As String) As String
        If sText Is Nothing OrElse sText = "" Then Return ""
        Return sText.Substring(0, 1).ToUpper & sText.Substring(1)
    End Function

    ''' <summary>Funktion, die ein großes erstes Zeichen am Wortanfang erzwingt.</summary>
    Public Shared Function WortanfangGross(ByVal sText As String) As String
        Dim sErg As String = ""
        Dim i As Long
        Dim iAsc As Integer

        sText = If(sText, "").Trim
        If sText <> "" Then
            Do
                iAsc = AscW(sText.Substring(0, 1))
                Select Case iAsc
                    Case 65 To 90, 97 To 122, 192 To 255
                        Exit Do
                    Case Else
                        sErg = sErg & sText.Substring(0, 1)
                        sText = sText.Substring(1, sText.Length - 1)
                End Select
            Loop Until sText = ""

            If sText <> "" Then
                sErg = sErg & sText.ToUpper.Substring(0, 1)
                sText = sText.Substring(1, sText.Length - 1)
                i = 0
                Do While i < sText.Length
                    i = i + 1
                    If sText.Substring(CInt(i - 1), 1) = " " And i < sText.Length Then
                        iAsc = AscW(sText.Substring(CInt(i), 1))
                        If iAsc >= 97 And iAsc <= 122 Then
                            sText = sText.Substring(0, CInt(i - 1)) & " " & ChrW(iAsc).ToString.ToUpper & sText.Substring(CInt(i + 1), CInt(sText.Length - (i + 1)))
                        End If
                    End If
                Loop
                sErg = sErg & sText
            End If
        End If
        Return sErg
    End Function

    ''' <summary>Only the digits of the text; bKomma keeps the decimal separator and the sign.</summary>
    Public Shared Function NurZahlen(ByVal sText As String, Optional ByVal bKomma As Boolean = False) As String
        Dim sb As New StringBuilder
        For Each ch In If(sText, "")
            If Char.IsDigit(ch) OrElse (bKomma AndAlso (ch = ","c OrElse ch = "."c OrElse (ch = "-"c AndAlso sb.Length = 0))) Then sb.Append(ch)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' A phone number in the form +49 (0)... with the country's prefix (sLand "DE", "AT", "CH").
    ''' </summary>
    Public Shared Function CheckTelefonNummer(ByVal sNummer As String, Optional ByVal sLand As String = "DE") As String
        Dim s As String = If(sNummer, "").Trim
        If s = "" Then Return ""
        Dim sVorwahl As String = "+49"
        Select Case If(sLand, "").ToUpper
            Case "AT" : sVorwahl = "+43"
            Case "CH" : sVorwahl = "+41"
        End Select
        Dim sZiffern As String = (If(s.StartsWith("+"), "+", "") & NurZahlen(s, False))
        If sZiffern.StartsWith("00") Then sZiffern = "+" & sZiffern.Substring(2)
        If sZiffern.StartsWith("0") Then sZiffern = sVorwahl & sZiffern.Substring(1)
        If Not sZiffern.StartsWith("+") Then Return s
        Return sZiffern
    End Function

    ''' <summary>The time rounded up to the next full quarter hour, as "HH:mm".</summary>
    Public Shared Function MakeGeradeUhrzeit(ByVal dZeit As Object) As String
        Dim d As Date
        If dZeit Is Nothing OrElse Not IsDate(dZeit) Then d = Now Else d = CDate(dZeit)
        Dim iMin As Integer = d.Minute
        Dim iRest As Integer = iMin Mod 15
        If iRest <> 0 OrElse d.Second <> 0 Then d = d.AddMinutes(15 - iRest).AddSeconds(-d.Second)
        Return d.ToString("HH:mm")
    End Function

    Public Shared Function LetzterTagImMonat(ByVal iJahr As Integer, ByVal iMonat As Integer) As Integer
        Return Date.DaysInMonth(iJahr, iMonat)
    End Function

    ''' <summary>Cuts the text to iLaenge characters (bTrim trims first).</summary>
    Public Shared Function StringAbschneiden(ByVal sText As String, ByVal iLaenge As Integer, Optional ByVal bTrim As Boolean = True) As String
        sText = If(sText, "")
        If bTrim Then sText = sText.Trim
        If sText.Length > iLaenge Then sText = sText.Substring(0, iLaenge)
        Return sText
    End Function

    Public Shared Function isNumeric(ByVal o As Object) As Boolean
        Return Information.IsNumeric(o)
    End Function

    Public Shared Function IsValueSet(ByVal s As Object) As Boolean
        Return s IsNot Nothing AndAlso Not IsDBNull(s) AndAlso CStr(s).Trim <> ""
    End Function

    ''' <summary>
    ''' True when a result came back (044/069 ask it of the values other modules hand back), as IsValueSet.
    ''' </summary>
    Public Shared Function IsValueEmpty(ByVal s As Object) As Boolean
        Return IsValueSet(s)
    End Function

    ''' <summary>Plain text of HTML: tags removed, line breaks kept, entities decoded.</summary>
    Public Shared Function HTMLToText(ByVal sHTML As String) As String
        If sHTML Is Nothing Then Return ""
        Dim s As String = Regex.Replace(sHTML, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        s = Regex.Replace(s, "<br\s*/?>|</p>|</div>|</tr>|</h\d>", vbCrLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]+>", "")
        Return Net.WebUtility.HtmlDecode(s).Trim
    End Function

    ''' <summary>The e-mail addresses in a text, ";"-separated.</summary>
    Public Shared Function FilterEMail(ByVal sText As String) As String
        Dim l As New List(Of String)
        For Each m As Match In Regex.Matches(If(sText, ""), "[A-Za-z0-9._%+\-]+@[A-Za-z0-9.\-]+\.[A-Za-z]{2,}")
            If Not l.Contains(m.Value.ToLower) Then l.Add(m.Value.ToLower)
        Next
        Return String.Join(";", l)
    End Function

    Public Shared Function Check_Email_Adress(ByVal sEmail As String) As Boolean
        Return Regex.IsMatch(If(sEmail, "").Trim, "^[A-Za-z0-9._%+\-]+@[A-Za-z0-9.\-]+\.[A-Za-z]{2,}$")
    End Function

    ''' <summary>The valid addresses of a ";" or ","-separated list, ";"-separated.</summary>
    Public Shared Function Check_Email_Adress2(ByVal sListe As String) As String
        Dim l As New List(Of String)
        For Each s In If(sListe, "").Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim a = s.Trim
            If a.Contains("<") AndAlso a.Contains(">") Then a = a.Substring(a.IndexOf("<") + 1).Split(">"c)(0).Trim
            If Check_Email_Adress(a) Then l.Add(a)
        Next
        Return String.Join(";", l)
    End Function

    Public Shared Function FileExists(ByVal sDatei As String) As Boolean
        Try
            Return My.Computer.FileSystem.FileExists(sDatei)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>True when the folder exists; bAnlegen creates it when missing.</summary>
    Public Shared Function DirExists(ByVal sPfad As String, Optional ByVal bAnlegen As Boolean = False) As Boolean
        Try
            If sPfad Is Nothing OrElse sPfad.Trim = "" Then Return False
            If Directory.Exists(sPfad) Then Return True
            If bAnlegen Then
                Directory.CreateDirectory(sPfad)
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

    Public Shared Function getFileSize(ByVal sDatei As String) As Long
        Try
            Return New FileInfo(sDatei).Length
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>Full name of a PDF file sName in sPfad (else the user's temp folder of gWAVPfad).</summary>
    Public Shared Function GetPDFName(ByVal sName As String, Optional ByVal sPfad As String = "") As String
        If sPfad Is Nothing OrElse sPfad.Trim = "" Then sPfad = Path.Combine(If(gWAVPfad <> "", gWAVPfad, Path.GetTempPath), "PDF")
        DirExists(sPfad, True)
        For Each ch In Path.GetInvalidFileNameChars
            sName = sName.Replace(ch, "_"c)
        Next
        If Not sName.ToLower.EndsWith(".pdf") Then sName &= ".pdf"
        Return Path.Combine(sPfad, sName)
    End Function

    Public Shared Sub Sleep(ByVal iMS As Integer)
        Threading.Thread.Sleep(iMS)
    End Sub

    ''' <summary>An image resource of brinoFen (by its file name), Nothing when there is none.</summary>
    Public Shared Function getResourceImageStream(ByVal sName As String) As UnmanagedMemoryStream
        Dim asm = GetType(altatecClass).Assembly
        For Each r In asm.GetManifestResourceNames
            If r.EndsWith(sName, StringComparison.OrdinalIgnoreCase) Then Return TryCast(asm.GetManifestResourceStream(r), UnmanagedMemoryStream)
        Next
        Return Nothing
    End Function

End Class
