Option Compare Text

Imports System.Net
Imports System.IO
Imports MySql.Data.MySqlClient


Namespace SMS
Public Class SMSVersender

    ''' <summary>
    ''' Immediate sends post to SMS_URL, and doSendSMS switches to CRON_URL only when a send date is
    ''' passed.
    ''' </summary>
    Const SMS_URL As String = "http://www.firmen-sms.de/smsv3/smsv3.php"
    Const CRON_URL As String = "http://www.firmen-sms.de/cronjob/send_repeat.php"
    ''' <summary>
    ''' These substrings are searched for in the gateway response to pick the stored status, and the
    ''' search ignores case.
    ''' </summary>
    Const NORMALE_SMS As String = "wurde erfolgreich an das Gateway"
    Const VERSAND_SMS As String = "Der Terminversand f"

    Dim s As String

    ''' <summary>
    ''' Builds a form-encoded body, POSTs it and returns the raw response text, which
    ''' KorrespondenzInDBSpeichern takes as sMsg to decide the status. Every field value goes
    ''' through FormWert.
    ''' </summary>
    Public Function doSendSMS(ByVal nummer As String, ByVal text As String, ByVal empfaenger As String, ByVal userName As String, ByVal kennwort As String, ByVal sAbsender As String, Optional datumMitZeit As Date? = Nothing) As String

        Dim urlString As String = SMS_URL
        Dim PostString As String = "email=" & FormWert(userName) & "&kennwort=" & FormWert(kennwort) & "&firma=" & FormWert(getREG("FirmaFB1", "")) & "&empfaenger=" & FormWert(nummer) & "&empfaengername=" & FormWert(empfaenger) & "&private=false&public=false" & "&version=ALTATEC ALTATEC" & "&text=" & FormWert(text) & "&absenderkennung=true&absender=" & FormWert(sAbsender) & "&statusmeldung=false&antwort=true&einlieferung=true"

        ' Len counts characters, so a 161-character text gets long=true and one of exactly 160
        ' gets long=false.
        If Len(text) > 160 Then
            PostString = PostString & "&long=true"
        Else
            PostString = PostString & "&long=false"
        End If

        If datumMitZeit.HasValue Then
            urlString = CRON_URL
            PostString = PostString & "&term=" & FormWert(Format(datumMitZeit, "yyyy-MM-dd HH:mm:ss")) & "&cronjobstring=0&enddate=0"
        End If

        ' FormWert has already percent-encoded the values, so this only changes spaces in the
        ' fixed parts, such as the version field.
        PostString = Replace(PostString, " ", "%20")

        Dim objrequest As HttpWebRequest = WebRequest.Create(urlString)
        objrequest.Method = "POST"
        objrequest.ContentType = "application/x-www-form-urlencoded"
        Dim datastrm As Stream
        ' ContentLength must match the UTF-8 byte count of the body written below.
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(PostString)
        objrequest.ContentLength = bytes.Length
        datastrm = objrequest.GetRequestStream()
        Try
            datastrm.Write(bytes, 0, bytes.Length)
        Finally
            datastrm.Close()
        End Try

        Dim returnString As String

        ' GetResponse throws a WebException for error statuses, and it reaches the caller
        ' unhandled.
        Using objresponse As HttpWebResponse = objrequest.GetResponse()
            datastrm = objresponse.GetResponseStream()

            Using reader As New StreamReader(datastrm)
                returnString = reader.ReadToEnd()
            End Using
        End Using

        Return returnString
    End Function

    ''' <summary>
    ''' Null becomes an empty string, and characters such as &amp;, = and space are percent-encoded,
    ''' so a value cannot split or end a form field.
    ''' </summary>
    Private Shared Function FormWert(wert As String) As String
        Return Uri.EscapeDataString(If(wert, ""))
    End Function

    ''' <summary>
    ''' Fills the shared altatecSET_Korrespondenz.Instance field by field and saves it with
    ''' RunSaveKorrespondenz, so each call overwrites the fields set here.
    ''' </summary>
    Public Sub KorrespondenzInDBSpeichern(ByVal altatecNr As Long, ByVal betreff As String, ByVal bemerkung As String, ByVal uhrzeit As DateTime, ByVal zielHandyNr As String, ByVal sMsg As String, ByVal aspName As String, Optional sicherheitsStufe As Short = 2, Optional aspNr As Long = -1)
        With altatecSET_Korrespondenz.Instance
            .sALTATECNummer = altatecNr
            .sBetreff = betreff
            .sBemerkungen = bemerkung
            .sUhrzeit = uhrzeit.ToString("yyyy-MM-dd HH:mm:ss")
            .sWordPfad_TelefaxNummer = zielHandyNr
            .sAnwender = Username
            .sePfad = "SMS"
            ' InStr returns a position, and any nonzero one counts as a match; a response with
            ' neither marker, or a null sMsg, is stored as Fehler.
            If InStr(1, sMsg, NORMALE_SMS, vbTextCompare) Then
                .sStatus = "Gesendet!"
            ElseIf InStr(1, sMsg, VERSAND_SMS, vbTextCompare) Then
                .sStatus = "Terminversand!"
            Else
                .sStatus = "Fehler"
            End If
            .sASP = aspName
            .iSicherheitsstufe = sicherheitsStufe
            ' The default -1 means no number was given, so the number is looked up from the
            ' contact name and ALTATEC number.
            If aspNr > -1 Then
                .lAspNr = aspNr
            Else
                .lAspNr = getASPNummerByNameAndEMISnr(aspName, altatecNr)
            End If
            .sKZ = "SM"
            .RunSaveKorrespondenz()
        End With
    End Sub

    Public Function gibMobilnummerVonAnsprechpartner(aspNr As Long) As String
        ' coalesce turns a NULL mobile number into an empty string, and no matching row also gives
        ' an empty string.
        Dim dataTable = getDataTable("SELECT coalesce(Mobiltelefon, '') FROM ansprechpartner WHERE " & DBFelderUmlauteConverter("Zähler") & " = " & aspNr, s)
        If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
            Return dataTable.Rows(0).Item(0)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Without a name it reads the SMSAntwort column of the current Username; with one it reads
    ''' that user's Mobil column. No return type is declared, so the result is an Object.
    ''' </summary>
    Public Function gibMobilnummerVomUser(Optional name As String = Nothing)
        Dim SQL As String
        If name Is Nothing Then
            SQL = String.Format("SELECT coalesce(s_user.SMSAntwort, '') FROM s_user WHERE Username = '{0}';", MySqlHelper.EscapeString(If(Username, "")))
        Else
            SQL = String.Format("SELECT coalesce(Mobil, '') FROM s_user WHERE Username = '{0}';", MySqlHelper.EscapeString(name))
        End If

        Dim dataTable As SafeDataTable = getDataTable(SQL, s)

        If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then
            Return dataTable.Rows(0).Item(0)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Removes a leading "Herr " or "Frau " (five characters) and trims, e.g. "Frau  Name " becomes
    ''' "Name".
    ''' </summary>
    Public Function trimAnsprechpartnerName(name As String) As String
        If name.StartsWith("Herr ") Or name.StartsWith("Frau ") Then
            Return name.Substring(5, name.Length - 5).Trim()
        Else
            Return name.Trim()
        End If
    End Function

    Public Shared Function getALTATECNr() As Long
        Dim sqlStr As String = "SELECT ALTATECNummer FROM ansprechpartner WHERE `E-Mail` = '" & MySqlHelper.EscapeString(If(gUserEMail, "")) & "'"
        Dim s As String = ""
        Dim dtt As DataTable = getDataTable(sqlStr, s)
        ' Falls back to 999999999 when the query gives no table or no row for gUserEMail.
        getALTATECNr = If((dtt IsNot Nothing AndAlso dtt.Rows.Count > 0), dtt.Rows(0)(0), 999999999)
    End Function
End Class
End Namespace
