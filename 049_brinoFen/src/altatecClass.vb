Imports System.IO
Imports System.Text

''' <summary>
''' Shared helpers of all altatec programs: start-up (InitAltatec), the connection data and the
''' user and firm globals, registry settings, the stored-password encoding, logging and messages.
''' The database members are in altatecClass.Database.vb, program starts in altatecClass.Shell.vb,
''' mail in altatecClass.Mail.vb and the text/number helpers in altatecClass.Text.vb.
''' </summary>
Partial Public Class altatecClass

#Region "Globals"

    ''' <summary>Separator of the entries MakeInsertString/MakeUpdateString take.</summary>
    Public Shared ReadOnly C As String = Chr(7)
    Public Shared ReadOnly gDelimiter As String = Chr(7)

    Public Shared DB_Server As String = ""
    Public Shared DB_Datenbank As String = ""
    Public Shared DB_User As String = ""
    Public Shared DB_PWD As String = ""
    Public Shared DB_Port As String = ""
    ''' <summary>MySql.Data connection string.</summary>
    Public Shared DB_ConnString As String = ""
    ''' <summary>ODBC-style connection string for ADODB.</summary>
    Public Shared mySQL_ConnString As String = ""

    Public Shared SAP_DB_Server As String = ""
    Public Shared SAP_DB_Datenbank As String = ""
    Public Shared SAP_DB_User As String = ""
    Public Shared SAP_DB_PWD As String = ""
    Public Shared SAP_DB_Port As String = ""
    Public Shared SAP_DB_ConnString As String = ""

    Public Shared Username As String = ""
    Public Shared Computer As String = Environment.MachineName
    Public Shared gConsoleJN As Boolean = False

    Public Shared gWAVPfad As String = ""
    Public Shared gLocalUserPath As String = ""
    Public Shared gLocalEXEPfad As String = ""
    Public Shared gScannPfad As String = ""
    Public Shared gReportPfad As String = ""
    Public Shared BilderPfad As String = ""
    Public Shared gPRIBETIXPfad As String = ""

    Public Shared gAnpassungsnummer As String = ""
    Public Shared gLW As String = "€"
    Public Shared gMwSt As String = "19"
    Public Shared gALTATECNummer As String = ""
    Public Shared gASPNummer As String = ""
    Public Shared gEmailAdr As String = ""
    Public Shared gProjektNo As String = ""
    Public Shared gSMTP_BCC As String = ""

    ' The user now logged on (s_user row of Username), filled by DatenLaden.
    Public Shared gAnrede As String = ""
    Public Shared gUserAnrede As String = ""
    Public Shared gUserTitel As String = ""
    Public Shared gUserAbteilung As String = ""
    Public Shared gUserEMail As String = ""
    Public Shared gUserTelefon As String = ""
    Public Shared gUserTelefax As String = ""
    Public Shared gUserMobil As String = ""
    Public Shared gUserZeichen As String = ""
    Public Shared gUserUnterschriftD As String = ""
    Public Shared gUserUnterschriftE As String = ""
    Public Shared gUserSMSUsername As String = ""
    Public Shared gUserSMSKennwort As String = ""
    Public Shared gSicherheitsStufe As String = "0"
    Public Shared gStandardBStufe As String = "0"
    Public Shared gMFGText As String = ""
    ''' <summary>The mail program of this computer (setting EMailPrg: 2 Outlook, 9 altatec SMTP ...).</summary>
    Public Shared gEMailPrg As String = "0"
    Public Shared gWEBAbfrageUSR As String = ""
    Public Shared gWEBAbfragePWD As String = ""
    Public Shared gVPNConnection As String = ""
    Public Shared gRDC As Boolean = False
    Public Shared gVelveTianEXE As String = ""
    Public Shared gMakeEmailBackup As Boolean = False

    ' The own firm (firmaemis, Nummer 1), filled by DatenLaden.
    Public Shared gFirmaFB1 As String = ""
    Public Shared gFirmaFB2 As String = ""
    Public Shared gFirmaStr As String = ""
    Public Shared gFirmaPLZ As String = ""
    Public Shared gFirmaOrt As String = ""
    Public Shared gFirmaLand As String = ""
    Public Shared gFirmaTel As String = ""
    Public Shared gFirmaFax As String = ""
    Public Shared gFirmaEMail As String = ""
    Public Shared gFirmaUrl As String = ""

    ' Licensed modules: nothing in the code base sets them, so they stay off.
    Public Shared gZeiterfassungJN As Boolean = False
    Public Shared gServiceverwaltungJN As Boolean = False
    ''' <summary>User right s_user.AuftragViewJN (set by the permission module 010), loaded by DatenLaden.</summary>
    Public Shared gAuftragViewJN As Boolean = False

    Public Enum e_altatec_return_type
        rt_string = 0
        r_string = 1
        e_string = 2
        e_boolean = 3
        wert = 4
        Text = 5
        Email = 6
        dokument = 7
    End Enum

    ''' <summary>Raised by FireDatenGeladen once DatenLaden has filled the globals.</summary>
    Public Shared Event DatenGeladen()

    Public Shared Sub FireDatenGeladen()
        RaiseEvent DatenGeladen()
    End Sub

#End Region

#Region "Start"

    ''' <summary>
    ''' On first use the connection, the user and the paths come from the user's settings and the user's and firm's
    ''' globals are loaded, so a program that reads them before InitAltatec/DatenLaden (AdminCloseWatcher,
    ''' mySQL_ConnString, 055's filing) has them.
    ''' </summary>
    Shared Sub New()
        Try
            getDBConn()
            DatenLaden()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the connection and the paths from the registry settings and loads the user and
    ''' firm globals. Called first by every program.
    ''' </summary>
    Public Shared Sub InitAltatec(Optional ByVal bWPF As Boolean = True)
        Try
            Computer = Environment.MachineName
            getDBConn()
            ' All read anew: EinstellungenErgaenzen fills what is empty.
            Username = "" : gWAVPfad = "" : gReportPfad = "" : gScannPfad = "" : gLocalEXEPfad = "" : gLocalUserPath = "" : gEMailPrg = "0"
            EinstellungenErgaenzen()
            gVPNConnection = getREG("VPNConnect", "")
            BilderPfad = gLocalUserPath & "Bilder\"
            DirExists(gLocalUserPath, True)
            DatenLaden()
        Catch ex As Exception
            WriteErrLog(ex, "InitAltatec", "")
        End Try
    End Sub

    ''' <summary>
    ''' For services: loads configuration sDBNummer ("" or "0" for the base one, or a number) from altatec.service&lt;sDBNummer&gt;.ini
    ''' next to the program (WAVPFAD, REPORTPFAD, USERNAME, ANPASSUNGSNUMMER, DB_SERVER, DB_DATENBANK,
    ''' DB_USER, DB_PWD encrypted, DB_PORT, SAP_DB_*, as the services manager 030 writes it); what
    ''' that file does not name comes from the user's settings ODBC*&lt;sDBNummer&gt;. Then the user and firm globals. False when the database
    ''' cannot be reached.
    ''' </summary>
    Public Shared Function StartLoadKonfig(ByVal sDBNummer As String) As Boolean
        Dim sNr As String = If(sDBNummer, "").Trim
        If sNr = "0" Then sNr = ""
        Dim sIni As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "altatec.service" & sNr & ".ini")
        Computer = Environment.MachineName
        ' The user's settings of this configuration (key name plus number), each falling back to
        ' the plain key; the file overrides the values it names.
        DB_Server = getREG("ODBCSERVER" & sNr, getREG("ODBCSERVER", "localhost"))
        DB_Datenbank = getREG("ODBCDBName" & sNr, getREG("ODBCDBName", "ALTATEC"))
        DB_User = getREG("ODBCUser" & sNr, getREG("ODBCUser", "root"))
        DB_PWD = Entschlüsseln(getREG("ODBCKennwort" & sNr, getREG("ODBCKennwort", "")), 1)
        DB_Port = getREG("ODBCPORT" & sNr, getREG("ODBCPORT", "3306"))
        If File.Exists(sIni) Then
            For Each sZeile In File.ReadAllLines(sIni)
                Dim i As Integer = sZeile.IndexOf("="c)
                If i < 1 Then Continue For
                Dim sWert As String = sZeile.Substring(i + 1).Trim
                Select Case sZeile.Substring(0, i).Trim.ToUpper
                    Case "WAVPFAD" : gWAVPfad = MitBackslash(sWert)
                    Case "REPORTPFAD" : gReportPfad = MitBackslash(sWert)
                    Case "USERNAME" : Username = sWert
                    Case "ANPASSUNGSNUMMER" : gAnpassungsnummer = sWert
                    Case "DB_SERVER" : DB_Server = sWert
                    Case "DB_DATENBANK" : DB_Datenbank = sWert
                    Case "DB_USER" : DB_User = sWert
                    Case "DB_PWD" : DB_PWD = Entschlüsseln(sWert, 1)
                    Case "DB_PORT" : DB_Port = sWert
                    Case "SAP_DB_SERVER" : SAP_DB_Server = sWert
                    Case "SAP_DB_DATENBANK" : SAP_DB_Datenbank = sWert
                    Case "SAP_DB_USER" : SAP_DB_User = sWert
                    Case "SAP_DB_PWD" : SAP_DB_PWD = Entschlüsseln(sWert, 1)
                    Case "SAP_DB_PORT" : SAP_DB_Port = sWert
                    Case "SMTP_PORT" : SMTP_Port = sWert
                End Select
            Next
            If DB_Port = "" Then DB_Port = "3306"
            MakeConnStrings()
            If SAP_DB_Server <> "" Then
                SAP_DB_ConnString = String.Format("Data Source={0}{1};Initial Catalog={2};User ID={3};Password={4}", SAP_DB_Server,
                                                  If(SAP_DB_Port <> "", "," & SAP_DB_Port, ""), SAP_DB_Datenbank, SAP_DB_User, SAP_DB_PWD)
            End If
        Else
            MakeConnStrings()
            If Username = "" Then Username = getREG("USERNAME_momentan", "")
            gWAVPfad = MitBackslash(getREG("Pfad_WAV" & sNr, If(gWAVPfad <> "", gWAVPfad, getREG("Pfad_WAV", ""))))
            gReportPfad = MitBackslash(getREG("Pfad_Report" & sNr, If(gReportPfad <> "", gReportPfad, getREG("Pfad_Report", gWAVPfad))))
        End If
        If gReportPfad = "" Then gReportPfad = gWAVPfad
        If CheckDBVerbindung() <> "" Then Return False
        DatenLaden()
        Return True
    End Function

    ''' <summary>
    ''' Reads the connection data from the registry, decrypts the password and returns the
    ''' MySql.Data connection string (also kept in DB_ConnString, the ODBC form in mySQL_ConnString).
    ''' </summary>
    Public Shared Function getDBConn() As String
        Try
            DB_Server = getREG("ODBCSERVER", "localhost")
            DB_Datenbank = getREG("ODBCDBName", "ALTATEC")
            DB_User = getREG("ODBCUser", "root")
            DB_PWD = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
            DB_Port = getREG("ODBCPORT", "3306")
            MakeConnStrings()
            Return DB_ConnString
        Catch
            Return ""
        End Try
    End Function

    Private Shared Sub MakeConnStrings()
        DB_ConnString = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false",
                                      DB_Server, DB_User, DB_PWD, DB_Datenbank, DB_Port)
        mySQL_ConnString = String.Format("DRIVER={{MySQL ODBC 5.1 Driver}};SERVER={0};DATABASE={1};UID={2};PWD={3};PORT={4};OPTION=3",
                                         DB_Server, DB_Datenbank, DB_User, DB_PWD, DB_Port)
    End Sub

    ''' <summary>
    ''' The user, the paths, the mail program and the scanner program (017's altatec.scan.exe) from the user's settings where still empty (values already set,
    ''' e.g. from a service's ini, stay); so programs that start with DatenLaden alone (030, 071, 024, …) get them.
    ''' </summary>
    Private Shared Sub EinstellungenErgaenzen()
        If Username = "" Then Username = getREG("USERNAME_momentan", "")
        If gWAVPfad = "" Then
            gWAVPfad = MitBackslash(getREG("Pfad_WAV", ""))
            gEMailPrg = getREG("EMailPrg", gEMailPrg)
        End If
        If gReportPfad = "" Then gReportPfad = MitBackslash(getREG("Pfad_Report", gWAVPfad))
        If gScannPfad = "" Then gScannPfad = MitBackslash(getREG("ScannPfad", ""))
        If gLocalEXEPfad = "" Then gLocalEXEPfad = MitBackslash(getREG("Pfad_Programm", AppDomain.CurrentDomain.BaseDirectory))
        If gVelveTianEXE = "" Then gVelveTianEXE = "altatec.scan.exe"
        If gLocalUserPath = "" Then gLocalUserPath = MitBackslash(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "altatec"))
    End Sub

    ''' <summary>
    ''' Loads the globals of the user now logged on (s_user) and of the own firm (firmaemis),
    ''' then raises DatenGeladen.
    ''' </summary>
    Public Shared Sub DatenLaden()
        Dim sErr As String = ""
        EinstellungenErgaenzen()
        Try
            Dim dt = TabelleP("SELECT * FROM s_user WHERE Username=@p0 LIMIT 1;", "", sErr, Username)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim r = dt.Rows(0)
                gAnrede = Feld(r, "Anrede")
                gUserAnrede = gAnrede
                gUserTitel = Feld(r, "Titel")
                gUserAbteilung = Feld(r, "Abteilung")
                gUserEMail = Feld(r, "UserEMail")
                gUserTelefon = Feld(r, "Telefon")
                gUserTelefax = Feld(r, "Telefax")
                gUserMobil = Feld(r, "Mobil")
                gUserZeichen = Feld(r, "Zeichen")
                gUserUnterschriftD = Feld(r, "Unterschrift")
                gUserUnterschriftE = Feld(r, "UnterschriftEnglisch")
                gUserSMSUsername = Feld(r, "SMSUsername")
                gUserSMSKennwort = Entschlüsseln(Feld(r, "SMSKennwort"), 1)
                gSicherheitsStufe = If(Feld(r, "SicherheitsStufe") = "", "0", Feld(r, "SicherheitsStufe"))
                gStandardBStufe = If(Feld(r, "SSicherheitsstufe") = "", "0", Feld(r, "SSicherheitsstufe"))
                gAuftragViewJN = Val(Feld(r, "AuftragViewJN")) <> 0
            End If
            dt = getDataTable("SELECT * FROM firmaemis WHERE Nummer=1;", sErr, "")
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim r = dt.Rows(0)
                gFirmaFB1 = Feld(r, "FB1")
                gFirmaFB2 = Feld(r, "FB2")
                gFirmaStr = Feld(r, "Strasse")
                gFirmaPLZ = Feld(r, "PLZ")
                gFirmaOrt = Feld(r, "Ort")
                gFirmaLand = Feld(r, "Land")
                gFirmaTel = Feld(r, "Telefon")
                gFirmaFax = Feld(r, "Telefax")
                gFirmaEMail = Feld(r, "EMail")
                gFirmaUrl = Feld(r, "URL")
                If Feld(r, "Anpassungsnummer") <> "" Then gAnpassungsnummer = Feld(r, "Anpassungsnummer")
            End If
        Catch ex As Exception
            WriteErrLog(ex, "DatenLaden", "")
        End Try
        FireDatenGeladen()
    End Sub

    Private Shared Function Feld(r As DataRow, sFeld As String) As String
        If Not r.Table.Columns.Contains(sFeld) OrElse IsDBNull(r(sFeld)) Then Return ""
        Return CStr(r(sFeld))
    End Function

    Private Shared Function MitBackslash(ByVal s As String) As String
        If s Is Nothing OrElse s.Trim = "" Then Return ""
        s = s.Trim
        If Not s.EndsWith("\") AndAlso Not s.EndsWith("/") Then s &= "\"
        Return s
    End Function

#End Region

#Region "Registry"

    Public Shared Function getREG(ByVal Key As String, Optional ByVal DefaultVal As String = "") As String
        Return GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", Key, DefaultVal)
    End Function

    Public Shared Sub WriteReg(ByVal sValue As String, ByVal sWert As String)
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", sValue, sWert)
    End Sub

#End Region

#Region "Encoding of stored passwords"

    ''' <summary>Each character becomes its code plus iPlus as three reversed digits.</summary>
    Public Shared Function Verschlüsseln(ByVal Wert As String, Optional ByVal iPlus As Integer = 1) As String
        Dim i As Long
        Dim sTeil As String = ""
        Dim sErgebnis As String = ""
        Try
            Select Case iPlus
                Case 2 : iPlus = 8
                Case 3 : iPlus = 3
                Case 4 : iPlus = 5
                Case 7 : iPlus = 7
            End Select
            For i = 1 To Len(Wert)
                sTeil = Mid(Wert, i, 1)
                sTeil = CStr(Asc(sTeil) + iPlus)
                Select Case sTeil.Length
                    Case 0 : sTeil = "000"
                    Case 1 : sTeil = "00" & sTeil
                    Case 2 : sTeil = "0" & sTeil
                End Select
                sTeil = StrReverse(sTeil)
                sErgebnis &= sTeil
            Next
        Catch
        End Try
        Return sErgebnis
    End Function

    Public Shared Function Entschlüsseln(ByVal Wert As String, Optional ByVal iPlus As Integer = 1) As String
        Dim i As Long
        Dim sTeil As String = ""
        Dim sErgebnis As String = ""
        Try
            Select Case iPlus
                Case 2 : iPlus = 8
                Case 3 : iPlus = 3
                Case 4 : iPlus = 5
                Case 7 : iPlus = 7
            End Select
            For i = 1 To Len(Wert) Step 3
                sTeil = Mid(Wert, i, 3)
                sTeil = StrReverse(sTeil)
                sTeil = CStr(CInt(sTeil) - iPlus)
                sTeil = Chr(CInt(sTeil))
                sErgebnis &= sTeil
            Next
        Catch
        End Try
        Return sErgebnis
    End Function

#End Region

#Region "Errors, logs and messages"

    ''' <summary>Message, source and stack of an exception and its inner exceptions.</summary>
    Public Shared Function getErr(ByVal ex As Exception) As String
        If ex Is Nothing Then Return ""
        Dim sb As New StringBuilder
        Dim e As Exception = ex
        Do While e IsNot Nothing
            sb.AppendLine(e.GetType.Name & ": " & e.Message)
            e = e.InnerException
        Loop
        If ex.StackTrace IsNot Nothing Then sb.Append(ex.StackTrace)
        Return sb.ToString
    End Function

    Public Shared Function getFullException(ByVal ex As Exception) As String
        If ex Is Nothing Then Return ""
        Return ex.ToString
    End Function

    Private Shared ReadOnly LogLock As New Object

    ''' <summary>Appends a line to altatecServer.log in gWAVPfad (or the local user path).</summary>
    Private Shared Sub LogDatei(ByVal sText As String)
        Try
            Dim sDir As String = If(gWAVPfad <> "" AndAlso Directory.Exists(gWAVPfad), gWAVPfad,
                                    If(gLocalUserPath <> "", gLocalUserPath, Path.GetTempPath))
            SyncLock LogLock
                File.AppendAllText(Path.Combine(sDir, "altatecServer.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sText & vbCrLf)
            End SyncLock
        Catch
        End Try
    End Sub

    ''' <summary>Writes an error of sQuelle (sModul: module or detail) to the console, the log file and s_mail_log.</summary>
    Public Shared Sub WriteErrLog(ByVal ex As Exception, ByVal sQuelle As String, Optional ByVal sModul As String = "")
        Dim sText As String = sQuelle & If(String.IsNullOrEmpty(sModul), "", " (" & sModul & ")") & " | " & getErr(ex)
        If gConsoleJN Then Console.WriteLine(sText)
        LogDatei("Fehler " & sText)
        WriteLineToDBLog(sText, "0", "Fehler", If(String.IsNullOrEmpty(sModul), sQuelle, sModul), Username)
    End Sub

    ''' <summary>Writes a line (Betreff = sArt) to s_mail_log and the log file.</summary>
    Public Shared Sub WriteLog(ByVal sArt As String, ByVal sText As String, Optional ByVal sModul As String = "", Optional ByVal bDBLog As Boolean = True)
        If gConsoleJN Then Console.WriteLine(sArt & ": " & sText)
        LogDatei(sArt & " " & sModul & " " & sText)
        If bDBLog Then WriteLineToDBLog(sText, "0", sArt, sModul, Username)
    End Sub

    ''' <summary>Stores one row in the log table s_mail_log. Never throws.</summary>
    Public Shared Sub WriteLineToDBLog(ByVal sText As String, Optional ByVal sKorrNummer As String = "0", Optional ByVal sBetreff As String = "Nachricht",
                                       Optional ByVal sModul As String = "", Optional ByVal sUser As String = "", Optional ByVal bKannGeloeschtWerden As Boolean = True,
                                       Optional ByVal b7 As Boolean = False, Optional ByVal s8 As String = "", Optional ByVal s9 As String = "", Optional ByVal lNummer As Long = 0,
                                       Optional ByVal o11 As Object = Nothing)
        If DB_ConnString = "" Then Return
        Try
            Using con As New MySql.Data.MySqlClient.MySqlConnection(DB_ConnString)
                con.Open()
                Using cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO s_mail_log (Betreff, Messages, Computer, Uhrzeit, `User`, App, Modul, KorrNummer, KannDurchReOrgGeloeschtJN) " &
                                                                     "VALUES (@b, @m, @c, NOW(), @u, @a, @mo, @k, @kg);", con)
                    cmd.Parameters.AddWithValue("@b", If(sBetreff, ""))
                    cmd.Parameters.AddWithValue("@m", If(sText, ""))
                    cmd.Parameters.AddWithValue("@c", Computer)
                    cmd.Parameters.AddWithValue("@u", If(String.IsNullOrEmpty(sUser), If(Username, ""), sUser))
                    cmd.Parameters.AddWithValue("@a", AppName())
                    cmd.Parameters.AddWithValue("@mo", If(sModul, ""))
                    cmd.Parameters.AddWithValue("@k", CLng(Val(sKorrNummer)))
                    cmd.Parameters.AddWithValue("@kg", If(bKannGeloeschtWerden, -1, 0))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>The program's name as the service logs (030, 028) match it: without ".exe".</summary>
    Private Shared Function AppName() As String
        Dim s As String = AppDomain.CurrentDomain.FriendlyName
        If s.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(0, s.Length - 4)
        Return s
    End Function

    ''' <summary>
    ''' Status line of the services: shown in the console in the named colour (bConsole), written
    ''' to s_mail_log when bDBLog (red colours as "Fehler") and to the log file when bLogDatei.
    ''' </summary>
    Public Shared Sub altatecWriteLine(ByVal sText As String, Optional ByVal sFarbe As String = "", Optional ByVal iWarteMS As Integer = 0,
                                       Optional ByVal bConsole As Boolean = True, Optional ByVal sKorrNummer As String = "0", Optional ByVal sID As String = "",
                                       Optional ByVal sAnwender As String = "", Optional ByVal sModul As String = "", Optional ByVal bMsgBox As Boolean = False,
                                       Optional ByVal bDBLog As Boolean = True, Optional ByVal bLogDatei As Boolean = False, Optional ByVal s12 As String = "",
                                       Optional ByVal s13 As String = "", Optional ByVal lNummer As Long = 0, Optional ByVal o15 As Object = Nothing,
                                       Optional ByVal o16 As Object = Nothing)
        If bConsole AndAlso gConsoleJN Then
            Dim alt = Console.ForegroundColor
            Try
                Console.ForegroundColor = Farbe(sFarbe)
                Console.WriteLine(Now.ToString("HH:mm:ss") & " " & sText)
            Finally
                Console.ForegroundColor = alt
            End Try
        End If
        If bLogDatei Then LogDatei(sModul & " " & sText)
        If bDBLog Then WriteLineToDBLog(sText, sKorrNummer, If(If(sFarbe, "").ToLower.Contains("rot"), "Fehler", "Nachricht"), sModul, sAnwender)
        If bMsgBox Then Meldung(sText, sModul, False)
    End Sub

    Private Shared Function Farbe(ByVal s As String) As ConsoleColor
        Select Case (If(s, "")).ToLower
            Case "rot" : Return ConsoleColor.Red
            Case "drot" : Return ConsoleColor.DarkRed
            Case "gelb" : Return ConsoleColor.Yellow
            Case "dgelb" : Return ConsoleColor.DarkYellow
            Case "gruen", "grün" : Return ConsoleColor.Green
            Case "dgruen", "dgrün" : Return ConsoleColor.DarkGreen
            Case "blau" : Return ConsoleColor.Blue
            Case "dblau" : Return ConsoleColor.DarkBlue
            Case "cyan" : Return ConsoleColor.Cyan
            Case "dcyan" : Return ConsoleColor.DarkCyan
            Case "magenta" : Return ConsoleColor.Magenta
            Case "grau" : Return ConsoleColor.Gray
            Case "weiss", "weiß" : Return ConsoleColor.White
            Case Else : Return ConsoleColor.Gray
        End Select
    End Function

    ''' <summary>
    ''' A message of altatecClass itself: in console/service mode or without WPF (Mono) on the
    ''' console, else through MsgBox2. Kept apart from MsgBox2 so that methods that may show a
    ''' message still run where the WPF assemblies are missing.
    ''' </summary>
    Private Shared Sub Meldung(ByVal sText As String, ByVal sTitel As String, ByVal bFehler As Boolean)
        If gConsoleJN OrElse Not Environment.UserInteractive OrElse
           Type.GetType("System.Windows.MessageBox, PresentationFramework, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35") Is Nothing Then
            Console.WriteLine(sTitel & ": " & sText)
            Return
        End If
        MeldungFenster(sText, sTitel, bFehler)
    End Sub

    Private Shared Sub MeldungFenster(ByVal sText As String, ByVal sTitel As String, ByVal bFehler As Boolean)
        MsgBox2(sText, MessageBoxButton.OK, sTitel, If(bFehler, MessageBoxImage.Error, MessageBoxImage.Information), MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' MessageBox of the altatec programs. In console/service mode the text goes to the console
    ''' and the default answer is returned.
    ''' </summary>
    Public Shared Function MsgBox2(ByVal sText As String, Optional ByVal Buttons As MessageBoxButton = MessageBoxButton.OK, Optional ByVal sTitel As String = "",
                                   Optional ByVal Image As MessageBoxImage = MessageBoxImage.None, Optional ByVal Options As MessageBoxOptions = MessageBoxOptions.None,
                                   Optional ByVal DefaultResult As MessageBoxResult = MessageBoxResult.None) As MessageBoxResult
        If gConsoleJN OrElse Not Environment.UserInteractive Then
            Console.WriteLine(sTitel & ": " & sText)
            If DefaultResult <> MessageBoxResult.None Then Return DefaultResult
            Return If(Buttons = MessageBoxButton.YesNo OrElse Buttons = MessageBoxButton.YesNoCancel, MessageBoxResult.Yes, MessageBoxResult.OK)
        End If
        Return MessageBox.Show(sText, sTitel, Buttons, Image, DefaultResult, Options)
    End Function

#End Region

End Class
