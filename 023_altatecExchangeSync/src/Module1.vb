Imports brinoFen
Module Module1
    ''' <summary>
    ''' Each schedule array has bounds 0 to 6, indexed by configuration number. ZeitplanHolen
    ''' declares parameters with these same names, so inside that method the names refer to the
    ''' arrays passed in, not to these fields.
    ''' </summary>
    Private ZeitplanTermine(6) As String
    Private ZeitplanWiedervorlagen(6) As String
    Private ZeitplanPosteingang(6) As String
    Private ZeitplanGesendeteElemente(6) As String
    Private ZeitplanAnsprechpartner(6) As String

    ''' <summary>
    ''' Main reads the command line once, shows one of the help texts when asked, and otherwise runs
    ''' exactly one kind of synchronisation. For the file-based kinds it makes one call per
    ''' configuration file it finds, using the same arguments each time apart from the configuration
    ''' number. All work happens inside one Try, so the first exception ends the run.
    ''' </summary>
    Sub Main()

        ' Configuration files are looked up next to the executable, not in the current working
        ' directory, so a scheduled start from another folder still finds them.
        Dim ScannPfadEXE As String = My.Application.Info.DirectoryPath
        ' This flag is only passed to the inbox and sent-items calls. It stays False unless
        ' "OhneAnlegen" is found in the same start, so those branches default to full creation.
        Dim EmailAbspeichern As Boolean = False

        ' Chr(92) is a backslash. DirectoryPath usually has no trailing separator, so one is
        ' appended to let the ini file names be concatenated directly below.
        If Right(ScannPfadEXE, 1) <> Chr(92) Then ScannPfadEXE &= Chr(92)

        ' This holds all command-line arguments after the executable, glued together. Every later
        ' decision is a substring test on this one string, and the "T=" branch passes it on
        ' unchanged.
        Dim lastDB As String
        ' No explicit start value is needed, because a VB Integer local begins at 0. That is what
        ' makes the first loop pass, the executable path, fall through without being appended.
        Dim lastCounter As Integer

        ' The Try covers argument parsing, help output and every synchronisation call. An
        ' exception from any configuration jumps straight to the Catch at the end of Main.
        Try
            ' Without this line, lastDB would stay Nothing when no arguments are given, and the
            ' first Contains call would throw. The Catch would then print an error instead of the
            ' general help.
            lastDB = ""
            ' Element 0 of GetCommandLineArgs is the executable path, so lastCounter skips it. All
            ' remaining arguments are joined with no separator. For example, "Posteingang
            ' OhneAnlegen" becomes "PosteingangOhneAnlegen", and the checks below only ask whether
            ' a keyword occurs anywhere in that joined text.
            For Each wParam As String In System.Environment.GetCommandLineArgs
                ' The test uses the counter value before this pass increments it. Pass 1 sees 0
                ' and skips the executable path, and passes 2 onwards append their argument.
                If lastCounter > 0 Then
                    lastDB &= wParam ' Parameter von der SetupEXE
                End If
                ' The counter is only read as "greater than zero", so the number of arguments is
                ' never limited or checked.
                lastCounter += 1
            Next

            ' The specific help checks must stay ahead of the plain "?" check, because "?1" and
            ' "?2" also contain "?". Any "?" anywhere in the arguments shows help and ends the run
            ' before any synchronisation starts.
            If lastDB.Contains("?1") Then
                ' Key "1" selects the installation and setup text in getMSG.
                System.Console.WriteLine(getMSG("1"))
                ' ReadLine waits for Enter, so a help request blocks until someone presses a key.
                ' This matters when the program is started without a console user.
                System.Console.ReadLine()
                ' Exit Sub inside the Try leaves Main directly, so no configuration file is
                ' checked and no synchronisation runs.
                Exit Sub
            End If
            If lastDB.Contains("?2") Then
                ' Key "2" selects the full documentation text, the longest of the three help
                ' blocks.
                System.Console.WriteLine(getMSG("2"))
                System.Console.ReadLine()
                Exit Sub
            End If
            ' This catches every remaining "?", for example "Posteingang?" or a bare "?". Because
            ' of that, a keyword combined with a question mark shows the general help instead of
            ' synchronising.
            If lastDB.Contains("?") Then
                ' The empty key returns the short parameter overview, the same text as the
                ' fallback at the end of the dispatch chain.
                System.Console.WriteLine(getMSG(""))
                System.Console.ReadLine()
                Exit Sub
            End If

            ' Only the first matching branch of this ElseIf chain runs, so one start performs
            ' exactly one kind of synchronisation. Matching is by substring and case-sensitive.
            ' Any keyword contained in the joined text selects its branch, including a keyword
            ' that appears inside a user name given after "T=".
            If lastDB.Contains("Posteingang") Then
                ' EmailAbspeichern becomes True only when "OhneAnlegen" is also present. The
                ' general help describes this option as registering mails in altatec without creating
                ' them.
                If lastDB.Contains("OhneAnlegen") Then
                    ' The flag is set once before the configuration loop. Every inbox
                    ' configuration in this run therefore gets the same value.
                    EmailAbspeichern = True
                End If
                ' Each existing file, altatec.service.ini and altatec.service1.ini to altatec.service5.ini,
                ' is one configuration. Its suffix ("" or "1" to "5") is passed as the
                ' configuration number, and the configurations run one after another in this
                ' order. If a call throws, the Catch at the end ends the whole run, so the later
                ' configurations are skipped.
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "", EmailAbspeichern)
                ' Each existence check is independent, so gaps in the numbering are allowed. With
                ' only altatec.service.ini and altatec.service3.ini present, only the calls for ""
                ' and "3" run.
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "1", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "2", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "3", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "4", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(True, "5", EmailAbspeichern)
            ElseIf lastDB.Contains("Gesendete") Then
                ' "OhneAnlegen" has the same effect here as in the inbox branch. It is read
                ' separately because only one branch runs.
                If lastDB.Contains("OhneAnlegen") Then
                    EmailAbspeichern = True
                End If
                ' The configurations are visited in the same order as in the inbox branch: "",
                ' then "1" to "5".
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "1", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "2", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "3", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "4", EmailAbspeichern)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(True, "5", EmailAbspeichern)
            ElseIf lastDB.Contains("Adressen") Then
                ' The unnumbered configuration file is always tried first, so it is processed
                ' before any numbered one.
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "1")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "2")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "3")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "4")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(True, "5")
            ElseIf lastDB.Contains("Termine") Then
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "1")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "2")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "3")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "4")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, "5")
            ElseIf lastDB.Contains("Wiedervorlagen") Then
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "1")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "2")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "3")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "4")
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(True, "5")
            ElseIf lastDB.Contains("T=") Then
                ' The whole joined argument text is passed as the third argument, not just the
                ' part after "T=". For "-T=Willy_Testermann" the callee receives exactly that
                ' string, so extracting the user name is left to the method called here.
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "", lastDB)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service1.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "1", lastDB)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service2.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "2", lastDB)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service3.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "3", lastDB)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service4.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "4", lastDB)
                If altatecClass.FileExists(ScannPfadEXE & "altatec.service5.ini") = True Then altatecExchangeSyncStart.AlteTermineUebermitteln(True, "5", lastDB)
            ElseIf lastDB.Contains("midano") Then
                ' "midano_PE" and "midano_GE" are tested independently. When both are present, the
                ' inbox folder import runs first and the sent folder import second.
                If lastDB.Contains("midano_PE") Then
                    ' The folder name is passed as a fixed literal. The sent-items call below uses
                    ' "GesendeteObjekte", not the "Gesendete" keyword.
                    altatecExchangeSyncStart.midano_ImportOrdner("Posteingang")
                End If
                ' An argument of just "midano" without either suffix matches neither test, so the
                ' run ends silently without showing help.
                If lastDB.Contains("midano_GE") Then
                    altatecExchangeSyncStart.midano_ImportOrdner("GesendeteObjekte")
                End If

            Else
                ' No arguments, or no recognised keyword, shows the general help and waits for
                ' Enter.
                System.Console.WriteLine(getMSG(""))
                ' As with the other help paths, Main waits for Enter before it returns.
                System.Console.ReadLine()
            End If
        Catch ex As Exception
            ' The error is only written to the console. Main then returns normally, so the process
            ' exit code does not signal the failure to a caller or scheduler.
            System.Console.WriteLine(altatecClass.getErr(ex))
        End Try
    End Sub

    ''' <summary>
    ''' This fills one slot in each of the five arrays passed in. The slot index is sDBNummer
    ''' converted with CInt. Because arrays are passed by reference value, the caller sees the new
    ''' entries. Any error is swallowed by the empty Catch, and entries not yet assigned keep their
    ''' previous values.
    ''' </summary>
    Sub ZeitplanHolen(ByVal sDBNummer As String, ByVal ZeitplanTermine() As String, ByVal ZeitplanWiedervorlagen() As String, ByVal ZeitplanPosteingang() As String, ByVal ZeitplanGesendeteElemente() As String, ByVal ZeitplanAnsprechpartner() As String)
        ' The Try wraps both the configuration load and all five reads, so a failure at any step
        ' ends the method quietly.
        Try

            ' When no configuration can be loaded for this number, the method returns before
            ' touching any array, so the caller's entries stay unchanged.
            If altatecClass.StartLoadKonfig(sDBNummer) = False Then
                ' Debug.Write is compiled only when the DEBUG symbol is defined. In a release
                ' build, a missing configuration leaves no trace at all.
                System.Diagnostics.Debug.Write("Keine Konfiguarion gefunden.")
                ' The early exit happens before any CInt conversion, so an unusable number with no
                ' configuration never reaches the array indexing below.
                Exit Sub
            End If

            ' The third argument is the default schedule: times as HH:mm, each followed by "|".
            ' The Termine default runs at half past 00, 02, 04 and 06, then every hour from 07:30
            ' to 23:30, giving 21 slots. The defaults use different minutes for each kind (:15
            ' sent items, :30 appointments, :35 tasks, :45 inbox), so no two kinds share a default
            ' slot.
            ZeitplanTermine(CInt(sDBNummer)) = altatecClass.getSVariable("altatec_exchangesync_zeitplan_termine", "altatecExchangeSync Zeitplan für die Termine.", "00:30|02:30|04:30|06:30|07:30|08:30|09:30|10:30|11:30|12:30|13:30|14:30|15:30|16:30|17:30|18:30|19:30|20:30|21:30|22:30|23:30|", altatecClass.e_altatec_return_type.e_string, False, False, "", False)
            ' CInt converts the configuration number to the array index, for example "3" gives
            ' slot 3. A number outside 0 to 6 makes the first assignment raise an index error, and
            ' the empty Catch swallows it before any slot is written.
            ZeitplanWiedervorlagen(CInt(sDBNummer)) = altatecClass.getSVariable("altatec_exchangesync_zeitplan_wiedervorlagen", "altatecExchangeSync Zeitplan für die Wiedervorlagen.", "00:35|02:35|04:35|06:35|07:35|08:35|09:35|10:35|11:35|12:35|13:35|14:35|15:35|16:35|17:35|18:35|19:35|20:35|21:35|22:35|23:35|", altatecClass.e_altatec_return_type.e_string, False, False, "", False)
            ' The inbox default uses the same 21 hours as the other defaults but minute 45. It
            ' runs 15 minutes after the appointment slot and 10 minutes after the task slot of the
            ' same hour.
            ZeitplanPosteingang(CInt(sDBNummer)) = altatecClass.getSVariable("altatec_exchangesync_zeitplan_posteingang", "altatecExchangeSync Zeitplan für die Posteingang.", "00:45|02:45|04:45|06:45|07:45|08:45|09:45|10:45|11:45|12:45|13:45|14:45|15:45|16:45|17:45|18:45|19:45|20:45|21:45|22:45|23:45|", altatecClass.e_altatec_return_type.e_string, False, False, "", False)
            ' The sent-items default at minute 15 is the earliest of the four in each hour. Sent
            ' mail is thus the first of these kinds in each default hour.
            ZeitplanGesendeteElemente(CInt(sDBNummer)) = altatecClass.getSVariable("altatec_exchangesync_zeitplan_gesendeteelemente", "altatecExchangeSync Zeitplan für die GesendeteElemente.", "00:15|02:15|04:15|06:15|07:15|08:15|09:15|10:15|11:15|12:15|13:15|14:15|15:15|16:15|17:15|18:15|19:15|20:15|21:15|22:15|23:15|", altatecClass.e_altatec_return_type.e_string, False, False, "", False)
            ' Contacts default to only two slots a day, 01:15 and 12:00. The schedule string keeps
            ' the same pipe-terminated format as the others.
            ZeitplanAnsprechpartner(CInt(sDBNummer)) = altatecClass.getSVariable("altatec_exchangesync_zeitplan_ansprechpartner", "altatecExchangeSync Zeitplan für die Ansprechpartner.", "01:15|12:00|", altatecClass.e_altatec_return_type.e_string, False, False, "", False)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the help text for the given key: "" for the parameter overview, "1" for installation
    ''' and setup, "2" for the full documentation. Any other key returns an empty string. Each block
    ''' starts with a plain assignment rather than &amp;=, so only one text is ever returned.
    ''' </summary>
    Function getMSG(ByVal Nummer As String) As String
        ' This assignment ensures that a key matching none of the blocks returns an empty string
        ' rather than Nothing. Console.WriteLine then prints just a blank line.
        getMSG = ""
        If Nummer = "" Then
            ' Lines are separated with vbCrLf so the console output keeps the intended layout. The
            ' column alignment after each parameter name relies on the padding inside the
            ' literals.
            getMSG = "altatecExchangeSync.net.exe Parameter" & vbCrLf & vbCrLf
            ' From here on every line uses &=, so the overview is built by appending line after
            ' line onto the heading.
            getMSG &= "Verfügbare Parameter:" & vbCrLf
            ' Both "?1" and "?2" are listed with the same description, although Main sends them to
            ' different texts, the setup guide and the full documentation.
            getMSG &= "?1             = Ruft die Hilfe zu altatecExchangeSync auf" & vbCrLf
            getMSG &= "?2             = Ruft die Hilfe zu altatecExchangeSync auf" & vbCrLf
            ' The five keywords listed here are the same substrings Main tests for. The "T=" and
            ' "midano" branches are not mentioned in this overview.
            getMSG &= "Posteingang    = Synchronisation für den Posteingang " & vbCrLf
            getMSG &= "Gesendete      = Synchronisation für die Gesendete Elemente" & vbCrLf
            getMSG &= "Adressen       = Synchronisation für die Kontakte" & vbCrLf
            getMSG &= "Termine        = Synchronisation für die Termine" & vbCrLf
            ' The double vbCrLf leaves an empty line between the keyword list and the note on the
            ' extra option.
            getMSG &= "Wiedervorlagen = Synchronisation für die Wiedervorlagen" & vbCrLf & vbCrLf
            ' This describes the "OhneAnlegen" option that Main honours only together with
            ' "Posteingang" or "Gesendete".
            getMSG &= "Für 'Posteingang' und 'Gesendete' steht noch die Option" & vbCrLf
            getMSG &= "'OhneAnlegen' zur Verfügung. Hierbei werden die Emails" & vbCrLf
            getMSG &= "nur in altatec registriert aber NICHT angelegt." & vbCrLf
            getMSG &= "Diese Option ist nur in Ausnahmefällen zu verwenden!" & vbCrLf & vbCrLf
            getMSG &= "Weitere Informationen unter:" & vbCrLf
            getMSG &= "http://wiki.vendorix.example/index.php?title=AltatecExchangeSync"
        End If
        ' The blocks are separate If statements rather than an ElseIf chain. This is harmless
        ' because Nummer can equal only one of the three keys.
        If Nummer = "1" Then
            ' The block opens with = and not &=, so whatever an earlier block set is discarded. In
            ' practice the earlier block is never set, since only one key can match.
            getMSG = "Installation und Einrichtung von altatecExchangeSync.net bzw." & vbCrLf
            getMSG &= "altatecExchangeSyncSRV.net" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            ' Concatenating an empty string with vbCrLf just emits a blank line. It is used
            ' throughout as a paragraph break.
            getMSG &= "" & vbCrLf
            getMSG &= "Der altatecExchangeSync.net kann als EXE oder als Dienst gestartet werden. Mit" & vbCrLf
            getMSG &= "der EXE werden mehr Informationen ausgegeben. Im Problemfall also mal die EXE" & vbCrLf
            getMSG &= "ausführen." & vbCrLf
            getMSG &= "" & vbCrLf
            getMSG &= "- Der altatecExchangeSync.net funktioniert z.Z. NICHT mit der altatec" & vbCrLf
            getMSG &= "  Clusterkonfiguration, es können aber mehrere Konfigurationen angegeben" & vbCrLf
            getMSG &= "  werden!" & vbCrLf
            getMSG &= "- Der altatecExchangeSync.net (Dienst und EXE) schreibt Informationen" & vbCrLf
            getMSG &= "  In die altatec Datenbank, Tabelle: 's_mail_log'" & vbCrLf
            getMSG &= "- Der Dienst heißt 'altatecExchangeSyncSRV' und sollte" & vbCrLf
            getMSG &= "  'Automatisch' gestartet werden." & vbCrLf
            getMSG &= "- Name der EXE: 'altatecExchangeSync.net.exe'" & vbCrLf
            getMSG &= "- Name des Dienst: 'altatecExchangeSyncSRV.net.exe'" & vbCrLf
            getMSG &= "- Alle Programme und die dazugehörigen Dateien befinden sich" & vbCrLf
            getMSG &= "  im WAV Verzeichnis und sollten dort auch bleiben." & vbCrLf
            getMSG &= "- Wichtig ist, dass sich in diesem Pfad auch die" & vbCrLf
            getMSG &= "  aktuelle 'brinoFen.dll' befindet." & vbCrLf
            ' getMSG itself writes nothing to a log or the database. These lines only describe
            ' what the help text says the service and the EXE do.
            getMSG &= "- Im Fehlerfall schreibt der Dienst und die EXE Informationen in die" & vbCrLf
            getMSG &= "  Datei 'altatecServer.log'." & vbCrLf
            getMSG &= "- Der Pfad für die Registrierung des Dienstes darf NICHT auf ein" & vbCrLf
            getMSG &= "  Netzwerklaufwerk zeigen auch wenn die Freigabe am selben Rechner ist!" & vbCrLf
            getMSG &= "  Wenn altatec z.B. auf einem NAS-Server installiert ist gehen die Dienste" & vbCrLf
            getMSG &= "  dort nicht. In diesem Fall dann die EXE verwenden." & vbCrLf
            getMSG &= "- Der Dienst beendet sich wenn man ein altatec Update oder das altatec DB-Tool" & vbCrLf
            getMSG &= "  startet. Danach muss der Dienst wieder gestartet werden (am besten über" & vbCrLf
            getMSG &= "  den altatec.autostarter)." & vbCrLf
            ' The file names listed here must match the ones Main checks for. Renaming either side
            ' silently skips configurations.
            getMSG &= "- Im Verzeichnis muss sich die Datei 'altatec.service.ini' und / oder" & vbCrLf
            getMSG &= "  altatec.serviceX.ini (X = 1 - 5) vorhanden sein." & vbCrLf
            getMSG &= "" & vbCrLf
            getMSG &= "Alle altatec Dienste können mit dem Programm 'altatec.Dienstemanager'" & vbCrLf
            getMSG &= "konfiguriert und verwaltet werden!" & vbCrLf
            getMSG &= "" & vbCrLf
            getMSG &= "Dienst installieren (Eventuell als Admin ausführen!)" & vbCrLf
            ' The install and uninstall commands are printed as fixed text. The drive paths are
            ' not built from the executable directory that Main determines, so they do not adapt
            ' to the actual installation.
            getMSG &= "c:\Windows\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe E:\altatec_Produktiv\ALTATEC\WAV\altatecExchangeSyncSRV.exe" & vbCrLf
            getMSG &= "bzw." & vbCrLf
            getMSG &= "Dienst Deinstallieren (Eventuell als Admin ausführen!)" & vbCrLf
            getMSG &= "c:\Windows\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe E:\altatec_Produktiv\ALTATEC\WAV\altatecExchangeSyncSRV.exe /u" & vbCrLf
            getMSG &= "" & vbCrLf
            getMSG &= "Bei altatecExchangeSync.net (EXE):" & vbCrLf
            getMSG &= "Wenn die EXE verwendet wird, sollte das Programm 'altatecExchangeSync.net'" & vbCrLf
            getMSG &= "im altatec.autostarter eingetragen sein." & vbCrLf
            getMSG &= "" & vbCrLf
            getMSG &= "Bei altatecExchangeSyncSRV.net (Dienst):" & vbCrLf
            ' Nothing in getMSG checks whether the service is installed or running; this text is
            ' printed unconditionally.
            getMSG &= "altatecExchangeSyncSRV.net.net Dienst muss installiert und gestartet sein." & vbCrLf
            getMSG &= "" & vbCrLf
            ' The ini layout below is example text for the user only. Nothing in this method reads
            ' or validates it.
            getMSG &= "Aufbau der altatec.service.ini Datei:" & vbCrLf
            getMSG &= "WAVPfad=K:\ALTATEC\WAV\" & vbCrLf
            getMSG &= "SCANNPFAD=K:\ALTATEC\Scann\" & vbCrLf
            getMSG &= "REPORTPFAD=K:\ALTATEC\Reports\" & vbCrLf
            getMSG &= "Username=Administrator" & vbCrLf
            getMSG &= "DB_Server=192.168.17.200" & vbCrLf
            getMSG &= "DB_Datenbank=altatec" & vbCrLf
            getMSG &= "DB_User=root" & vbCrLf
            ' This line is sample text inside the help output and is not read or decrypted
            ' anywhere in this module.
            getMSG &= "DB_PWD=47110815 (Verschlüsselt)" & vbCrLf
            getMSG &= "DB_Port=3306" & vbCrLf & vbCrLf
            getMSG &= "Weitere Informationen unter:" & vbCrLf
            getMSG &= "http://wiki.vendorix.example/index.php?title=AltatecExchangeSync"
        End If
        ' Key "2" produces the full documentation, built in sections (configuration table, inbox,
        ' sent items, contacts, appointments, tasks, schedules), each followed by blank lines.
        If Nummer = "2" Then
            ' Like the other blocks, this one starts with = so the result holds only the
            ' documentation text.
            getMSG = "DOKU:" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Mit dem Produkt altatecExchangeSync werden Daten zwischen der" & vbCrLf
            getMSG &= "Exchange-(Outlook) Datenbank und der altatec-Datenbank synchronisiert." & vbCrLf
            getMSG &= "Die Exchange-Datenbank wird über Microsoft-Exchange-WEB-Service (EWS)" & vbCrLf
            getMSG &= "verbunden.Somit können alle aktuellen Exchange-Server" & vbCrLf
            getMSG &= "verwendet werden. Dies kann auch über das Internet stattfinden." & vbCrLf
            getMSG &= "Bei einem Provider gehosteten Exchange-Konten können auch verwendet werden." & vbCrLf
            getMSG &= "Das Programm kann als 'Windows-Dienst' aber auch als 'Konsolen-Programm'" & vbCrLf
            getMSG &= "gestartet werden. Zur Zeit werden folgende Daten teilweise in beide," & vbCrLf
            getMSG &= "teilweise nur In eine Richtung übertragen." & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Tabelle 's_exchange_sync', altatec-Tabelle zum Konfigurieren von altatecExchangeSync" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            ' The column list mirrors the table as described to users. This function does not
            ' query the table, so a change to the schema will not show up here automatically.
            getMSG &= "- Nummer = Wird automatisch vergeben!" & vbCrLf
            getMSG &= "- Anwender  =  Anwendername so wie In altatec angelegt." & vbCrLf
            getMSG &= "- Emailadresse  =  Zugangsdaten für Exchange-Server" & vbCrLf
            getMSG &= "- PWD  =  Zugangsdaten für Exchange-Server" & vbCrLf
            getMSG &= "- Domain  =  Zugangsdaten für Exchange-Server" & vbCrLf
            getMSG &= "- URL  =  Zugangsdaten für Exchange-Server" & vbCrLf
            getMSG &= "- Trace  =  Protokoliert mehr Informationen." & vbCrLf
            getMSG &= "  Nur im Problemfall auf '-1' setzen." & vbCrLf
            getMSG &= "- DefaultCredentials  =  Zugangsdaten für Exchange-Server" & vbCrLf
            ' The documented "on" value '-1' is what VB gives True when it is converted to an
            ' integer. That is why the flags are described with -1 rather than 1.
            getMSG &= "- Termine  =  Wenn '-1' werden die Termine synchronisiert." & vbCrLf
            getMSG &= "- Wiedervorlagen  =  Wenn '-1' werden die" & vbCrLf
            getMSG &= "  Wiedervorlagetermine / Aufgaben synchronisiert." & vbCrLf
            getMSG &= "- Adressen  =  Wenn '-1' werden die in altatec selektierten Adressen und" & vbCrLf
            getMSG &= "  Ansprechpartner synchronisiert." & vbCrLf
            getMSG &= "- ASPBild`  =  Wenn '-1' werden die Ansprechpartner-Bilder (falls vorhanden)" & vbCrLf
            getMSG &= "  von altatec nach Outlook übertragen." & vbCrLf
            getMSG &= "- EmailPosteingang  =  Wenn '-1' wird der Posteingang-Ordner von Outlook" & vbCrLf
            getMSG &= "  nach altatec übertragen." & vbCrLf
            getMSG &= "- DateianhaengePosteingang  =  Wenn '-1' werden die Dateianhänge auch" & vbCrLf
            getMSG &= "  nach altatec übertragen." & vbCrLf
            getMSG &= "- EMLFilePosteingang  =  Wenn '-1' wird die Outlookmail zusätzlich" & vbCrLf
            getMSG &= "  als.EML-Datei in altatec gespeichert." & vbCrLf
            getMSG &= "- EmailGesendeteElemente  =  Wenn '-1' werden die gesendeten Emails aus dem" & vbCrLf
            getMSG &= "  Ordner 'Gesendete Elemante' von Outlook nach altatec übertragen." & vbCrLf
            getMSG &= "- DateianhaengeGesendeteElemente  =  Wenn '-1' werden die Dateianhänge auch" & vbCrLf
            getMSG &= "  nach altatec übertragen." & vbCrLf
            getMSG &= "- EMLFileGesendeteElemente  =  Wenn '-1' wird die Outlookmail zusätzlich" & vbCrLf
            getMSG &= "  als.EML-Datei in altatec gespeichert." & vbCrLf
            getMSG &= "- Sort  =  Bestimmt die Reihenfolge in der die Konten abgearbeitet werden." & vbCrLf
            ' The numbers listed here are the values expected in the ExchangeVersion column, 0 to
            ' 5. The text is documentation only and is not checked against anything.
            getMSG &= "- ExchangeVersion  =  Exchange2007_SP1 = 0,  Exchange2010 = 1," & vbCrLf
            getMSG &= "  Exchange2010_SP1 = 2,  Exchange2010_SP2 = 3, Exchange2013 = 4," & vbCrLf
            getMSG &= "  Exchange2013_SP1 = 5" & vbCrLf
            getMSG &= "- TStamp  =  Wird automatisch vergeben!" & vbCrLf
            getMSG &= "- FSchluessel  =  Freischaltschlüssel. Wir durch 'VENDORIX' nach Erwerb" & vbCrLf
            getMSG &= "  einer Lizenz gesetzt." & vbCrLf
            getMSG &= "- EMailsLoeschen  =  Wenn '-1' werden die gelöschten Emails aus dem" & vbCrLf
            getMSG &= "  Outlook-Ordner 'Gelöschte Elemente' in altatec gelöscht." & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Posteingang:" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Hierbei werden alle Emails aus dem Outlook-Ordner 'Posteingang' einmalig" & vbCrLf
            getMSG &= "nach altatec übertragen." & vbCrLf
            getMSG &= "Emails von altatec werden nicht nach Outlook übermittelt." & vbCrLf
            getMSG &= "Es werden ausschließlich folgende Datenfelder von Outlook nach" & vbCrLf
            getMSG &= "altatec übertragen" & vbCrLf
            getMSG &= "- To" & vbCrLf
            getMSG &= "- Cc" & vbCrLf
            getMSG &= "- From" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            getMSG &= "- Nachricht" & vbCrLf
            getMSG &= "- Empfangs Datum/Uhrzeit" & vbCrLf
            getMSG &= "- Prio" & vbCrLf
            getMSG &= "- ALTATECNummer" & vbCrLf
            getMSG &= "- ASPNummer" & vbCrLf
            getMSG &= "- Ansprechpartnername" & vbCrLf
            getMSG &= "- Ordner immer 'Posteingang'" & vbCrLf
            getMSG &= "- Status immer 'Empfangen'" & vbCrLf
            ' Each section ends with three line breaks, so sections are separated by two empty
            ' lines on the console.
            getMSG &= "- KZ immer 'EE'" & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Gesendete Elemente:" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Hierbei werden alle Emails aus dem Outlook-Ordner 'Gesendete Elemente'" & vbCrLf
            getMSG &= "einmalig nach altatec übertragen." & vbCrLf
            getMSG &= "Emails von altatec werden nicht nach Outlook übermittelt." & vbCrLf
            getMSG &= "Es werden ausschließlich folgende Datenfelder von Outlook nach altatec übertragen" & vbCrLf
            getMSG &= "- To" & vbCrLf
            getMSG &= "- Cc" & vbCrLf
            getMSG &= "- From" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            getMSG &= "- Nachricht" & vbCrLf
            getMSG &= "- Sende Datum/Uhrzeit" & vbCrLf
            getMSG &= "- Prio" & vbCrLf
            getMSG &= "- ALTATECNummer" & vbCrLf
            getMSG &= "- ASPNummer" & vbCrLf
            getMSG &= "- Ansprechpartnername" & vbCrLf
            getMSG &= "- Ordner immer 'Gesendete Objekte'" & vbCrLf
            getMSG &= "- Status immer 'Gesendet!'" & vbCrLf
            getMSG &= "- KZ immer 'EA'" & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Adressen / Ansprechpartner:" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Hierbei werden nur die Adressen, welche Sie für die ActiveSync-Liste" & vbCrLf
            getMSG &= "ausgewählt haben, nach Outlook übertragen." & vbCrLf
            getMSG &= "Adress-/Ansprechpartner-Änderungen werden NICHT nach altatec übermittelt." & vbCrLf
            getMSG &= "Ansprechpartner (somit auch die jeweilige Adresse) können Sie im Programm" & vbCrLf
            getMSG &= "'ALTATEC-CRM' unter dem Menüpunkten 'Datei/ActiveSync-Liste' aufrufen." & vbCrLf
            ' The time stated here is fixed help text. It is independent of the schedule defaults
            ' that ZeitplanHolen reads for contacts.
            getMSG &= "Die Übermittlung der Daten findet nur einmal pro Tag (23:00 Uhr) statt." & vbCrLf
            getMSG &= "Es werden ausschließlich folgende Datenfelder von altatec nach Outlook übertragen" & vbCrLf
            getMSG &= "- adressen.Firmenbezeichnung 1" & vbCrLf
            getMSG &= "- adressen.Firmenbezeichnung 2" & vbCrLf
            getMSG &= "- adressen.Firmenbezeichnung 3" & vbCrLf
            getMSG &= "- adressen.MatchCode" & vbCrLf
            getMSG &= "- adressen.Bemerkung" & vbCrLf
            getMSG &= "- adressen.Strasse" & vbCrLf
            getMSG &= "- adressen.Land" & vbCrLf
            getMSG &= "- adressen.PLZ" & vbCrLf
            getMSG &= "- adressen.Ort" & vbCrLf
            getMSG &= "- adressen.Bundesland" & vbCrLf
            getMSG &= "- adressen.Telefon" & vbCrLf
            getMSG &= "- adressen.Telefax" & vbCrLf
            getMSG &= "- adressen.Internet" & vbCrLf
            getMSG &= "- ansprechpartner.Bild" & vbCrLf
            getMSG &= "- ansprechpartner.Vorname" & vbCrLf
            getMSG &= "- ansprechpartner.Nachname" & vbCrLf
            getMSG &= "- ansprechpartner.Telefon" & vbCrLf
            getMSG &= "- ansprechpartner.Telefax" & vbCrLf
            getMSG &= "- ansprechpartner.Mobiltelefon" & vbCrLf
            getMSG &= "- ansprechpartner.EMail" & vbCrLf
            getMSG &= "- ansprechpartner.Funktion" & vbCrLf
            getMSG &= "- ansprechpartner.Abteilung" & vbCrLf
            getMSG &= "- ansprechpartner.Bemerkung" & vbCrLf
            getMSG &= "- ansprechpartner.Geburtstag" & vbCrLf
            getMSG &= "- ansprechpartner.ASPASPNummer" & vbCrLf
            getMSG &= "- ansprechpartner.SkypeAdresse" & vbCrLf
            getMSG &= "- ansprechpartner.Strasse (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.Land (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.PLZ (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.Ort (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.Bundesland (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.Telefon (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.Telefax (Privat)" & vbCrLf
            getMSG &= "- ansprechpartner.EMail (Privat)" & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Termine:" & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Gelöschte Termine in Outlook werden in altatec gelöscht, wenn die in Outlook" & vbCrLf
            getMSG &= "gelöschten Termine, nicht händisch aus dem 'Gelöschte Elemente' Ordner" & vbCrLf
            getMSG &= "entfernt werden." & vbCrLf
            getMSG &= "Anschließend wird der gelöschte Termin in OL aus dem Ordner" & vbCrLf
            getMSG &= "'Gelöschte Elemente' endgültig gelöscht." & vbCrLf
            getMSG &= "Wenn Termine zur selben Zeit in altatec und Outlook geändert werden," & vbCrLf
            getMSG &= "dann ist der Termin In OL der Mastertermin!" & vbCrLf
            ' The help text states that recurring appointments are not supported. Nothing in this
            ' module filters them, so this is documented behaviour only.
            getMSG &= "Serientermine werden z.Z. nicht unterstützt." & vbCrLf & vbCrLf
            getMSG &= "Übertragungslogik:" & vbCrLf
            getMSG &= "1. Alle Termine im Ordner 'Gelöschte Elemente' werden in altatec" & vbCrLf
            getMSG &= "(wenn noch vorhanden) gelöscht und" & vbCrLf
            getMSG &= "   dann im Ordner 'Gelöschte Elemente' gelöscht." & vbCrLf
            getMSG &= "2. Alle Termine in Outlook werden, wenn noch nicht in altatec vorhanden," & vbCrLf
            getMSG &= "   in altatec angelegt. Wenn Termin schon in altatec vorhanden, wird überprüft ob" & vbCrLf
            getMSG &= "   der Termin verändert wurde. Wenn 'Ja' wird der Termin in altatec" & vbCrLf
            getMSG &= "   aktualisiert.Wenn 'Nein' wird nichts verändert." & vbCrLf
            getMSG &= "3. In altatec gelöschte Termine werden in Outlook gelöscht." & vbCrLf
            getMSG &= "4. Neue altatec-Termine werden nach Outlook übertragen." & vbCrLf
            getMSG &= "5. Geänderte altatec-Termine werden nach Outlook übertragen." & vbCrLf & vbCrLf
            getMSG &= "Übertragen werden folgende Felder:" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            getMSG &= "- Bemerkung" & vbCrLf
            getMSG &= "- Datum Uhrzeit Von - Bis" & vbCrLf
            getMSG &= "- Ort" & vbCrLf
            getMSG &= "- Hervorheben" & vbCrLf
            getMSG &= "- Erinnern" & vbCrLf
            getMSG &= "- Vorwarnzeit" & vbCrLf
            getMSG &= "- Privat Ja/Nein" & vbCrLf
            getMSG &= "Alle anderen Felder wie z.B. ALTATECNummer, Telefonnummer, LOG-Buch," & vbCrLf
            getMSG &= "Tätigkeit werden NICHT synchronisiert!" & vbCrLf
            getMSG &= "Folgende Trigger müssen In der altatec-Datenbank vorhanden sein" & vbCrLf
            getMSG &= "(werden mit dem altatec-Update eingerichtet)." & vbCrLf
            getMSG &= "- zzz_changesTP_D" & vbCrLf
            getMSG &= "- zzz_changesTP_U" & vbCrLf
            getMSG &= "- zzz_changesTP_I" & vbCrLf
            getMSG &= "Es werden ausschließlich folgende Datenfelder von altatec nach Outlook bzw." & vbCrLf
            getMSG &= "von Outlook nach altatec übertragen:" & vbCrLf
            getMSG &= "- Datum / Uhrzeit Von" & vbCrLf
            getMSG &= "- Datum / Uhrzeit Bis" & vbCrLf
            getMSG &= "- Anwender" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            ' The fixed values listed in this section, such as '999999999' and category '1', are
            ' documentation of the transferred fields. getMSG itself sets no data.
            getMSG &= "- ALTATECNummer immer '999999999'" & vbCrLf
            getMSG &= "- Bemerkung" & vbCrLf
            getMSG &= "- Ort" & vbCrLf
            getMSG &= "- Kategorie immer '1'" & vbCrLf
            getMSG &= "- HervorhebenJN" & vbCrLf
            getMSG &= "- Erinnern" & vbCrLf
            getMSG &= "- Vorwarnzeit" & vbCrLf
            getMSG &= "- Privat Ja/Nein" & vbCrLf
            getMSG &= "- Fahrzeit immer '0 Min.'" & vbCrLf & vbCrLf
            getMSG &= "Vor der ersten Einrichtung sollten Sie das Programm 'altatecExchangeSync.net.exe'" & vbCrLf
            getMSG &= "mit folgendem Parameter einmalmalig pro Benutzer starten." & vbCrLf
            ' The command shown here reaches the "T=" branch in Main, because only the substring
            ' "T=" is tested there.
            getMSG &= "altatecExchangeSync.net.exe –T=Anwendername" & vbCrLf
            ' The example uses a typographic dash before T= rather than a hyphen. That makes no
            ' difference to Main, which only searches for the substring "T=" anywhere in the
            ' joined arguments.
            getMSG &= "Beispiel: altatecExchangeSync.net –T=Willy_Testermann" & vbCrLf
            ' The underscore rule follows from how Main joins arguments: "T=Willy Testermann"
            ' arrives as two arguments and is rejoined without the space as "T=WillyTestermann".
            getMSG &= "Leerzeichen im Anwendernamen müssen durch ein Unterstrich (_) ersetzt werden." & vbCrLf
            getMSG &= "Somit werden alle Termine ab dem aktuellen Datum für den angegebenen" & vbCrLf
            getMSG &= "altatec.Anwender zur Übermittlung nach altatec vorgemerkt." & vbCrLf & vbCrLf & vbCrLf
            getMSG &= "Wiedervorlage / Aufgaben: " & vbCrLf
            getMSG &= "==============================================================================" & vbCrLf
            getMSG &= "Gelöschte Aufgaben in Outlook werden in altatec gelöscht, wenn die in Outlook" & vbCrLf
            getMSG &= "gelöschten Aufgaben, nicht händisch aus dem 'Gelöschte Elemente' Ordner" & vbCrLf
            getMSG &= "entfernt werden." & vbCrLf
            getMSG &= "Anschließend wird die gelöschte Aufgabe in OL aus dem Ordner" & vbCrLf
            getMSG &= "'Gelöschte Elemente' endgültig gelöscht. Wenn Aufgaben zur selben Zeit in altatec" & vbCrLf
            getMSG &= "und Outlook geändert werden, dann ist die Aufgabe In OL die Masteraufgabe!" & vbCrLf & vbCrLf
            getMSG &= "Übertragungslogik:" & vbCrLf
            getMSG &= "1. Alle Aufgaben im Ordner 'Gelöschte Elemente' werden in altatec" & vbCrLf
            getMSG &= "   (wenn noch vorhanden) gelöscht und" & vbCrLf
            getMSG &= "   dann im Ordner 'Gelöschte Elemente' gelöscht." & vbCrLf
            getMSG &= "2. Alle Aufgaben in Outlook werden, wenn noch nicht in altatec vorhanden, in" & vbCrLf
            getMSG &= "   altatec angelegt. Wenn Aufgaben schon in altatec vorhanden, wird überprüft," & vbCrLf
            getMSG &= "   ob die Aufgabe verändert wurde. Wenn 'Ja' wird die Aufgabe in altatec" & vbCrLf
            getMSG &= "   aktualisiert.Wenn 'Nein' wird nichts verändert." & vbCrLf
            getMSG &= "3. In altatec gelöschte Wiedervorlagen werden in Outlook gelöscht." & vbCrLf
            getMSG &= "4. Neue altatec-Wiedervorlagen werden nach Outlook übertragen." & vbCrLf
            getMSG &= "5. Geänderte altatec-Wiedervorlagen werden nach Outlook übertragen." & vbCrLf & vbCrLf
            getMSG &= "Übertragen werden folgende Felder:" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            getMSG &= "- Bemerkung" & vbCrLf
            getMSG &= "- Fällig am, wenn vorhanden, sonst aktuelles Datum." & vbCrLf
            getMSG &= "- Erinnern am  -->  'Erinnerung am/um' wenn vorhanden, sonst 'Beginnt am'" & vbCrLf
            getMSG &= "  wenn vorhanden, sonst aktuelles Datum." & vbCrLf
            getMSG &= "- Prio bzw. Wichtigkeit" & vbCrLf
            getMSG &= "Alle anderen Felder wie z.B. ALTATECNummer, Telefonnummer, LOG-Buch, Privat," & vbCrLf
            getMSG &= "Tätigkeit werden NICHT synchronisiert!" & vbCrLf
            getMSG &= "Folgende Trigger müssen In der altatec-Datenbank vorhanden sein" & vbCrLf
            getMSG &= "(werden mit dem altatec-Update eingerichtet)." & vbCrLf
            getMSG &= "- zzz_changesWV_D" & vbCrLf
            getMSG &= "- zzz_changesWV_U" & vbCrLf
            ' The section ends with one double line break rather than three, so the trigger list
            ' and the table list that follows are separated by just one empty line.
            getMSG &= "- zzz_changesWV_I" & vbCrLf & vbCrLf
            getMSG &= "Es werden ausschließlich folgende Datenfelder von altatec nach Outlook bzw." & vbCrLf
            getMSG &= "von Outlook nach altatec übertragen:" & vbCrLf
            getMSG &= "- Erledigt Ja / Nein" & vbCrLf
            getMSG &= "- Erinnern am" & vbCrLf
            getMSG &= "- Faellig bis" & vbCrLf
            getMSG &= "- Betreff" & vbCrLf
            getMSG &= "- ALTATECNummer immer '999999999'" & vbCrLf
            getMSG &= "- Bemerkung" & vbCrLf
            getMSG &= "- An-Mitarbeiter" & vbCrLf
            getMSG &= "- Von-Mitarbeiter immer eigener Anwender" & vbCrLf
            getMSG &= "- ASPNummer immer '0'" & vbCrLf
            getMSG &= "- Prio" & vbCrLf & vbCrLf
            getMSG &= "Folgende Tabellen müssen in der altatec-Datenbank vorhanden sein" & vbCrLf
            getMSG &= "(werden mit dem altatec-Update eingerichtet)." & vbCrLf
            getMSG &= "- s_exchange_sync" & vbCrLf
            getMSG &= "- s_exchange_sync_spooler" & vbCrLf & vbCrLf
            ' The release label is part of the help text only; no version check is made anywhere
            ' in this module.
            getMSG &= "Verfügbar ab der altatec -Version 2016.10.1" & vbCrLf & vbCrLf
            ' These variable names must match the keys read in ZeitplanHolen. Changing a key there
            ' without changing it here leaves the documentation pointing at a variable that is no
            ' longer read.
            getMSG &= "Sie können über die Systemvariablen" & vbCrLf
            getMSG &= "- 'altatec_exchangesync_zeitplan_termine'," & vbCrLf
            getMSG &= "- 'altatec_exchangesync_zeitplan_wiedervorlagen'," & vbCrLf
            getMSG &= "- 'altatec_exchangesync_zeitplan_posteingang'," & vbCrLf
            getMSG &= "- 'altatec_exchangesync_zeitplan_gesendeteelemente' und" & vbCrLf
            getMSG &= "- 'altatec_exchangesync_zeitplan_ansprechpartner'" & vbCrLf
            getMSG &= "einstellen wann, welche Daten zwischen Outlook und altatec synchronisiert" & vbCrLf
            ' The text documents that an empty schedule variable disables that kind of
            ' synchronisation. This function only prints that rule and does not enforce it.
            getMSG &= "werden sollen.Wenn Sie eine oder mehrere dieser Systemvariablen leer lassen" & vbCrLf
            getMSG &= "wird dieser Abgleich garn nicht ausgeführt." & vbCrLf & vbCrLf
            getMSG &= "Weitere Informationen unter:" & vbCrLf
            ' This is the last line of the documentation block, and, as in the other two blocks,
            ' it has no trailing vbCrLf. WriteLine in Main supplies the final line break.
            getMSG &= "http://wiki.vendorix.example/index.php?title=AltatecExchangeSync"
        End If
    End Function

End Module
