Imports MySql.Data.MySqlClient

''' <summary>
''' Mail and message members of altatecClass: the send queue in korrespondenz (sent by
''' SMTPMailerClass), the note shown to all users, texts.
''' </summary>
Partial Public Class altatecClass

    ''' <summary>Kind of a time entry (altatecSET_ZE.iArt).</summary>
    Public Enum myArt
        manuell = 0
    End Enum

    ''' <summary>Texts of the user interface; the German text is the key.</summary>
    Public Class altatecLanguage
        Public Shared Function GetString(ByVal sKey As String) As String
            Return sKey
        End Function
    End Class

    ''' <summary>
    ''' Puts a mail into the send queue: a korrespondenz row KZ 'EA' with STATUS 'Noch nicht
    ''' gesendet!' and the SMTP account (gruppen, Gruppe 'POP3') of the sending user, which
    ''' SMTPMailerClass sends. Returns the correspondence number (-1 on failure).
    ''' </summary>
    Public Shared Function Make_SMTP_Eintrag(ByVal lALTATECNummer As Long, ByVal lASPNummer As Long, ByVal sTo As String, ByVal sCc As String, ByVal sBcc As String,
                                             ByVal sBetreff As String, ByVal sText As String, ByVal sText2 As String, ByVal sHTMLText As String, ByVal sAnhaenge As String,
                                             ByVal bHTML As Boolean, ByVal bSHTML As Boolean, ByVal sAntwortAn As String, ByVal sProfilname As String,
                                             Optional ByVal s15 As String = "", Optional ByVal sHohePrio As String = "2", Optional ByVal sImportance As String = "N",
                                             Optional ByVal bBestaetigung As Boolean = False, Optional ByVal bEntwurf As Boolean = False, Optional ByVal b20 As Boolean = False,
                                             Optional ByVal s21 As String = "", Optional ByVal s22 As String = "", Optional ByVal o23 As Object = Nothing,
                                             Optional ByVal sASP As String = "", Optional ByVal oZeit As Object = Nothing, Optional ByVal sAnwender As String = "",
                                             Optional ByVal o27 As Object = Nothing, Optional ByVal o28 As Object = Nothing, Optional ByVal o29 As Object = Nothing,
                                             Optional ByVal o30 As Object = Nothing, Optional ByVal o31 As Object = Nothing, Optional ByVal o32 As Object = Nothing) As Long
        Try
            If sAnwender Is Nothing OrElse sAnwender = "" Then sAnwender = Username
            Dim sSQL As String = "SELECT SMTPUsername, SMTPKennwort, SMTPComputer, Emailname FROM gruppen WHERE Gruppe='POP3' AND TEMP=@p0" &
                                 If(sProfilname <> "", " ORDER BY (Name1=@p1) DESC", "") & " LIMIT 1;"
            Dim sErr As String = ""
            Dim dt = TabelleP(sSQL, "", sErr, sAnwender, sProfilname)
            Dim sUser As String = "", sPWD As String = "", sServer As String = "", sFrom As String = ""
            If dt.Rows.Count > 0 Then
                sUser = NullConverter3(dt.Rows(0)("SMTPUsername"))
                sPWD = NullConverter3(dt.Rows(0)("SMTPKennwort"))
                sServer = NullConverter3(dt.Rows(0)("SMTPComputer"))
                sFrom = sUser
            End If
            If sFrom = "" Then sFrom = gUserEMail
            Dim dZeit As Date = If(oZeit IsNot Nothing AndAlso IsDate(oZeit), CDate(oZeit), Now)

            Dim lNr As Long = getZählerID("korrespondenz", "")
            If lNr < 0 Then Return -1
            Dim e = InsertP("korrespondenz", "",
                "L" & C & "Nummer" & C & lNr,
                "L" & C & "ALTATECNummer" & C & lALTATECNummer,
                "L" & C & "ASPNr" & C & lASPNummer,
                "T" & C & "ASP" & C & sASP,
                "T" & C & "KZ" & C & "EA",
                "T" & C & "STATUS" & C & If(bEntwurf, "Entwurf", "Noch nicht gesendet!"),
                "T" & C & "ePfad" & C & If(bEntwurf, "Entwürfe", "Postausgang"),
                "T" & C & "Betreff" & C & sBetreff,
                "M" & C & "eText" & C & If(sText <> "", sText, sText2),
                "M" & C & "eHTMLText" & C & sHTMLText,
                "T" & C & "eFrom" & C & sFrom,
                "T" & C & "eReturnPath" & C & If(sAntwortAn <> "", sAntwortAn, sFrom),
                "M" & C & "eTo" & C & sTo,
                "M" & C & "eCc" & C & sCc,
                "M" & C & "eBCc" & C & sBcc,
                "M" & C & "AttachmentFiles" & C & sAnhaenge,
                "J" & C & "EMAIL_HTML_JN" & C & bHTML,
                "J" & C & "EMAIL_SHTML_JN" & C & bSHTML,
                "J" & C & "Ue49" & C & bBestaetigung,
                "T" & C & "Profilname" & C & sProfilname,
                "T" & C & "Importance" & C & sImportance,
                "L" & C & "HohePrio" & C & CInt(Val(sHohePrio)),
                "T" & C & "Anwender" & C & sAnwender,
                "T" & C & "SMTP_USER" & C & sUser,
                "T" & C & "SMTP_PWD" & C & sPWD,
                "T" & C & "SMTP_SERVER" & C & sServer,
                "T" & C & "Computer" & C & Computer,
                "DZ" & C & "Uhrzeit" & C & dZeit.ToString("yyyy-MM-dd HH:mm:ss"),
                "DZ" & C & "DATUM_Erstelle" & C & Now.AddSeconds(-1).ToString("yyyy-MM-dd HH:mm:ss"))
            If e <> "" Then
                WriteLineToDBLog("Make_SMTP_Eintrag | " & e, "0", "Fehler", "Make_SMTP_Eintrag", sAnwender)
                Return -1
            End If
            Return lNr
        Catch ex As Exception
            WriteErrLog(ex, "Make_SMTP_Eintrag", "")
            Return -1
        End Try
    End Function

    ''' <summary>The note shown to all altatec users (empty text removes it).</summary>
    Public Shared Sub setPostIT(ByVal sText As String)
        SetSVariable("altatec_postit", If(sText, ""), "", "Notiz, die allen altatec-Anwendern angezeigt wird.", False, "", True)
    End Sub

End Class
