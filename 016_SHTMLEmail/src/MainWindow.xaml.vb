Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex.Enums
Imports Telerik.Windows.Controls
Imports System.Net
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports System.Threading
Imports System.Windows

Partial Public Class CleverReachWindow
    ''' <summary>
    ''' Query-string fragment of the form "token=...", appended after "?" or "&amp;" to every REST
    ''' URL. It is loaded from the stored settings in the Loaded handler and replaced after a
    ''' successful login in BtnToken_Click. Requests made while it is still empty go out without a
    ''' token.
    ''' </summary>
    Private sToken As String = ""
    ''' <summary>
    ''' Id of the group whose receivers are shown. "0" means no group has been picked yet;
    ''' ReceiverEinlesen returns at once for that value, so the filter option handlers do nothing
    ''' until a group row is selected.
    ''' </summary>
    Private gGruppe As String = "0"
    Private worker As New BackgroundWorker()
    ''' <summary>
    ''' Lets cbxThemes_SelectionChanged skip the restart notice for the first selection change it
    ''' sees.
    ''' </summary>
    Private firstChange As Boolean = True

    ''' <summary>
    ''' Fills the settings backstage (theme list, database fields, user fields) right after the XAML
    ''' is built, so those controls already hold the stored values before the Loaded handler runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        initTemplate()
    End Sub

    ''' <summary>
    ''' Does nothing while the connection item is in its default state. Otherwise it runs the
    ''' service setup only once per process, guarded by the shared flag gSchonGestartetJN: read the
    ''' stored settings, register the receiver attributes, load the groups. The local address grid
    ''' is filled on every load.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If rbiConnection.IsDefault = False Then
            BusyJaNein(True)
            ' DoEvents pumps pending window messages so the wait cursor appears before the
            ' blocking network calls start.
            System.Windows.Forms.Application.DoEvents()

            If gSchonGestartetJN = False Then
                gSchonGestartetJN = True

                txtKundennummer.Text = getSVariable("CleverReachKundennummer", "CleverReach Einstellung", "", , False, False, "", False)
                txtBenutzername.Text = getSVariable("CleverReachBenutzername", "CleverReach Einstellung", "", , False, False, "", False)
                ' The service password is stored encrypted. Entschlüsseln with second argument 1
                ' reverses the Verschlüsseln(..., 1) used when saving in MainWindow_Closing and
                ' BtnToken_Click.
                txtPasswort.Password = Entschlüsseln(getSVariable("CleverReachPasswort", "CleverReach Einstellung", "", , False, False, "", False), 1)
                txtToken.Text = getSVariable("CleverReachToken", "CleverReach Einstellung", "", , False, False, "", True)
                txtLoginURL.Text = getSVariable("CleverReachLoginURL", "CleverReach Einstellung", "", , False, False, "", False)

                sToken = txtToken.Text
                ' A token of 10 characters or fewer, including an empty one, counts as missing. No
                ' REST call is made and the user is told to enter the credentials in the settings.
                If sToken.Length > 10 Then
                    Dim uri As Uri
                    Dim byteData As Byte()

                    ' Each entry describes one custom receiver field: name, type "number" or
                    ' "text", description and an empty default. The same seven names appear as
                    ' columns in the CSV header that ReceiverAdd builds, so an import there can
                    ' fill them.
                    Dim attributes As New List(Of Attribute)

                    attributes.Add(New Attribute("ALTATECNummer", "number", "ALTATECNummer des Receivers", String.Empty))
                    attributes.Add(New Attribute("Firmenbezeichnung", "text", "Firmenbezeichnung des Receivers", String.Empty))
                    attributes.Add(New Attribute("ASPNummer", "number", "ASPNummer des Receivers", String.Empty))
                    attributes.Add(New Attribute("Anrede", "text", "Anrede des Receivers", String.Empty))
                    attributes.Add(New Attribute("Vorname", "text", "Vorname des Receivers", String.Empty))
                    attributes.Add(New Attribute("Nachname", "text", "Nachname des Receivers", String.Empty))
                    attributes.Add(New Attribute("Anredegruss", "text", "Anredegruss des Receivers", String.Empty))

                    Dim sAntwort As String = ""

                    ' Each attribute is posted on its own to the attribute endpoint of group 0,
                    ' with its ToString text as the body. SendRequest reports "100" for any
                    ' exception, including an HTTP error status, so the first failed post ends the
                    ' loop and the remaining attributes are not sent. The group list is loaded
                    ' afterwards either way.
                    For Each cAttribute As Attribute In attributes
                        uri = New Uri(RestURL + "groups.json/0/attributes?" + sToken)
                        byteData = Encoding.UTF8.GetBytes(cAttribute.ToString())
                        SendRequest(uri, byteData, "application/json", "POST", sAntwort)
                        If sAntwort = "100" Then Exit For
                    Next
                    'abholen der Gruppen
                    GruppenEinlesen()
                Else
                    MsgBox2("Sie haben noch keine 'CleverReach'-Zugangsdaten in den" + vbCrLf +
                          "Einstellungen hinterlegt! Bitte erstellen Sie (wenn noch nicht vorhanden) bei CleverReach ein (kostenloses) Konto." + vbCrLf +
                          "Sie erhalten dann von CleverReach eine Email mit Ihren Anmeldedaten." + vbCrLf +
                          "Diese Informationen tragen Sie dann bitte in diesem Programm in den Einstellungen ein.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            End If

            ' The busy state ends before the local database query, so the address grid loads with
            ' the normal cursor.
            BusyJaNein(False)

            txtAdressenLabel.Text = "altatec-Adressen/Ansprechpartner (0):"
            Try
                Dim sSQL As String
                ' Selects the current user's rows of the Gruppen table tagged 'CleverReach',
                ' ordered by Gruppennummer2. ReceiverAdd runs the same columns and filter and maps
                ' them onto receiver fields, so this grid shows exactly the rows an upload would
                ' send.
                sSQL = "Select Nummer, Strasse, Name2, Name3, Ort, Name1, URL, Gruppennummer, Gruppennummer2, Gruppe, Gruppenname, GruppennameE From Gruppen where Gruppenname=@Username And Gruppe='CleverReach' Order By Gruppennummer2;"

                Dim cnct As New MySqlConnection(DB_ConnString)
                Using cmd As New MySqlCommand(sSQL, cnct)
                    ' A CommandTimeout of 0 lets the query run without a time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@Username", Username)
                    Using da As New MySqlDataAdapter(cmd)
                        da.SelectCommand = cmd
                        Dim ds As New DataSet
                        da.Fill(ds)
                        ' The grid is bound to the whole DataSet and the label shows the resulting
                        ' item count. Any exception is swallowed and leaves the label at "(0)".
                        Me.tblemisDaten.ItemsSource = ds
                        txtAdressenLabel.Text = "altatec-Adressen/Ansprechpartner (" & tblemisDaten.Items.Count & "):"
                    End Using
                End Using
                cnct.Close()

            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The five service settings are written back only when a database connection string
        ' exists. The password goes through Verschlüsseln(..., 1) so the Loaded handler can
        ' decrypt it on the next start.
        If DB_ConnString <> "" Then
            SetSVariable("CleverReachKundennummer", txtKundennummer.Text, "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachBenutzername", txtBenutzername.Text, "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachPasswort", Verschlüsseln(txtPasswort.Password, 1), "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachLoginURL", txtLoginURL.Text, "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachToken", txtToken.Text, "", "CleverReach Einstellung", False, "", True)

        End If
    End Sub

    Private Sub BtnEinstellungen_Click(sender As Object, e As RoutedEventArgs) Handles BtnEinstellungen.Click
        ' All connection and user settings live in the ribbon backstage, which initTemplate fills
        ' at construction.
        rrvMain.IsBackstageOpen = True
    End Sub

    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)
        ' Shows a login hint under the same condition in which the Loaded handler skips all of its
        ' work.
        If rbiConnection.IsDefault = True Then
            MsgBox2("Überprüfen Sie Ihre Login-Daten", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub initTemplate()
        fillThemes()
        fillConnectionSettings()

    End Sub

    Private Sub fillThemes()
        ' Lists every Theme value except notSet, then selects the theme that LantelixThemeManager
        ' currently holds.
        For Each themeItem As brinoFen.GardeBex.Enums.Theme In [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
            If themeItem = brinoFen.GardeBex.Enums.Theme.notSet Then Continue For
            cbxThemes.Items.Add(themeItem)
        Next
        cbxThemes.SelectedItem = brinoFen.GardeBex.LantelixThemeManager.Theme
    End Sub

    Private Sub fillConnectionSettings()
        ' Values come from the registry through getREG, with an empty default. Both passwords are
        ' stored encrypted and are decoded with Entschlüsseln(..., 1), mirroring
        ' btnSaveConnection_Click. The shared Username set at the end is what the Loaded query and
        ' ReceiverAdd filter on.
        tbxServer.Text = getREG("ODBCSERVER", "")
        tbxDatabase.Text = getREG("ODBCDBName", "")
        tbxUser.Text = getREG("ODBCUser", "")
        pwbPasswordDatabase.PasswortFeld.Password = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
        tbxPort.Text = getREG("ODBCPORT", "")
        tbxVPN.Text = getREG("VPNConnect", "")
        pwbPasswordUser.PasswortFeld.Password = Entschlüsseln(getREG("StartPWD", ""), 1)
        Username = getREG("USERNAME_momentan", "")
    End Sub

    Private Sub cbxThemes_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        ' The first change seen here shows no notice. Each later change asks for a restart, but
        ' the theme below is applied in every case.
        If firstChange = True Then
            firstChange = False
        Else
            MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

        ' Applies the chosen theme, re-initialises the window control, then sets the background of
        ' every open window of the application to the same brush.
        brinoFen.GardeBex.LantelixThemeManager.Theme = CType(cbxThemes.SelectedItem, brinoFen.GardeBex.Enums.Theme)
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

        For Each wnd As Window In Application.Current.Windows
            wnd.Background = brinoFen.AltatecFarben.AltatecHintergrund
        Next
    End Sub

    Private Function checkUserBConnection() As Boolean
        ' Returns False at once when there is no connection string. Otherwise it runs the trivial
        ' query "SELECT 1;" and treats any non-Nothing result table from getDataTable as a
        ' reachable database.
        If DB_ConnString = String.Empty Then Return False
        Dim ConnectionString As String = String.Empty
        If Not getDataTable("SELECT 1;",
                    ConnectionString, DB_ConnString) Is Nothing Then
            Return True
        End If
        Return False
    End Function

    Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
        BusyJaNein(True)
        ' Builds the connection string from the backstage fields, with pooling disabled, and
        ' stores it in the shared DB_ConnString before testing. After a failed test the string is
        ' cleared, so the save and login-test handlers refuse to go on until a test succeeds.
        DB_ConnString =
            $"server={tbxServer.Text};user id={tbxUser.Text}; password={pwbPasswordDatabase.PasswortFeld.Password}; database={tbxDatabase.Text}; port={tbxPort.Text}; pooling=false"
        If checkUserBConnection() = True Then
            MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            ' On success the user combo box loads its users from the newly reachable database.
            cbxUsernameUser.LadeUserDB()
        Else
            MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            DB_ConnString = String.Empty
            cbxUsernameUser.Users.Clear()
        End If
        BusyJaNein(False)
    End Sub

    Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
        ' An empty DB_ConnString here means no connection test has succeeded since the last
        ' failure, so nothing is written.
        If DB_ConnString = String.Empty Then
            MsgBox2("Stellen Sie eine erfolgreiche Verbindung zur Datenbank her.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If
        WriteReg("ComCenterUserSave", "")
        WriteReg("ComCenterTreeSave", "") ' weil wenn änderungen oder löschen dann der letzte Anwender nicht wiedergefunden wird

        ' The database settings are written before the user password check below, so they stay
        ' saved even when that check fails.
        WriteReg("ODBCSERVER", tbxServer.Text)
        WriteReg("ODBCDBName", tbxDatabase.Text)
        WriteReg("ODBCUser", tbxUser.Text)
        WriteReg("ODBCKennwort", Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
        WriteReg("ODBCPORT", tbxPort.Text)
        WriteReg("VPNConnect", tbxVPN.Text)

        Username = cbxUsernameUser.Name
        Dim userPwd As String = getUserPWD(cbxUsernameUser.Name)
        ' An empty password, or one that differs from getUserPWD for the chosen user, clears the
        ' field and stops. Only a match writes the user name and the encrypted start password to
        ' the registry. Username has already been changed before the check in both cases.
        If String.IsNullOrEmpty(pwbPasswordUser.PasswortFeld.Password) OrElse pwbPasswordUser.PasswortFeld.Password <> userPwd Then
            pwbPasswordUser.PasswortFeld.Password = ""
            MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
            Exit Sub
        Else
            WriteReg("USERNAME_momentan", cbxUsernameUser.Name)
            WriteReg("StartPWD", Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))
        End If
        Username = Username
        ' getDBConn runs after the registry writes; the notice then says the settings take effect
        ' on the next start.
        getDBConn()

        MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbCrLf &
            "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub

    Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
        Dim currentAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' The version shown is read from the file of the entry assembly.
        Dim currentName As Reflection.AssemblyName = Reflection.AssemblyName.GetAssemblyName(Reflection.Assembly.GetEntryAssembly().Location)
        MsgBox2($"Version: {currentName.Version}", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub

    Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub

    Private Sub btnTestUserLogin_Click(sender As Object, e As RoutedEventArgs)
        If DB_ConnString = String.Empty Then
            MsgBox2("Stellen Sie eine erfolgreiche Verbindung zur Datenbank her.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        Else
            ' When the connection check fails here, no message is shown.
            If checkUserBConnection() = True Then
                ' The password is compared in encrypted form: CheckUserLogin receives the
                ' Verschlüsseln(..., 1) output, not the typed text.
                If CheckUserLogin(cbxUsernameUser.Name, Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1)) Then

                    Call MsgBox2("Benutzerzugangsdaten sind korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Else
                    Call MsgBox2("Benutzerzugangsdaten sind nicht korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes the body bytes with the given content type and method and returns the response text.
    ''' The status is written to the ByRef sStatusCode as a decimal string, e.g. OK becomes "200".
    ''' Any exception sets "100" and returns the exception message instead; that covers network
    ''' errors and HTTP error statuses, which GetResponse raises as a WebException. Callers
    ''' therefore test for "200" and may show the returned text as the error.
    ''' </summary>
    Private Function SendRequest(uri As Uri, jsonDataBytes As Byte(), contentType As String, method As String, ByRef sStatusCode As String) As String
        SendRequest = ""
        Try
            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = contentType
            request.Method = method
            ' A body is always written, so callers sending DELETE pass a one-byte array rather
            ' than an empty one.
            request.ContentLength = jsonDataBytes.Length
            Dim requestStream As Stream = request.GetRequestStream()
            requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
            requestStream.Close()

            Dim response As HttpWebResponse
            response = CType(request.GetResponse(), HttpWebResponse)
            sStatusCode = CInt(response.StatusCode)
            Dim responseStream As Stream
            responseStream = response.GetResponseStream()
            Dim streamReader = New StreamReader(responseStream)
            Dim responseString As String = streamReader.ReadToEnd()
            streamReader.Close()
            responseStream.Close()
            SendRequest = responseString
        Catch ex As Exception
            sStatusCode = "100"
            SendRequest = ex.Message
        End Try
    End Function

    Private Sub BtnToken_Click(sender As Object, e As RoutedEventArgs) Handles BtnToken.Click

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        BtnToken.IsEnabled = False

        ' The credentials typed in the form are saved first, when a database is configured, so
        ' they survive even if the login below fails.
        If DB_ConnString <> "" Then
            SetSVariable("CleverReachKundennummer", txtKundennummer.Text, "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachBenutzername", txtBenutzername.Text, "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachPasswort", Verschlüsseln(txtPasswort.Password, 1), "", "CleverReach Einstellung", False, "", False)
            SetSVariable("CleverReachLoginURL", txtLoginURL.Text, "", "CleverReach Einstellung", False, "", False)

        End If

        ' The JSON is built by concatenation as {"client_id": "...","login": "...","password":
        ' "..."}, with the three values inserted exactly as typed.
        Dim data As String = "{""client_id"": """ + txtKundennummer.Text + ""","
        data += """login"": """ + txtBenutzername.Text + ""","
        data += """password"": """ + txtPasswort.Password + """}"
        ' The current sToken is appended to the login URL as well. On a first login it is empty
        ' and the URL simply ends with "?".
        Dim uri As New Uri(RestURL + "login.json?" + sToken)
        Dim byteData As Byte() = Encoding.UTF8.GetBytes(data)

        Dim sStatusCode As String = ""

        Dim value = SendRequest(uri, byteData, "application/json", "POST", sStatusCode)
        BtnToken.IsEnabled = True

        BusyJaNein(False)
        System.Windows.Forms.Application.DoEvents()

        If sStatusCode = "200" Then
            ' The login response is a JSON string, so a leading and a trailing quote are removed
            ' separately. For example, the body "abc" in quotes becomes abc and the field becomes
            ' "token=abc", the form every other URL appends. The token is saved at once so the
            ' next start finds it.
            If value.Substring(0, 1) = """" Then value = value.Substring(1, value.Length - 1)
            If value.Substring(value.Length - 1, 1) = """" Then value = value.Substring(0, value.Length - 1)
            txtToken.Text = "token=" + value
            sToken = txtToken.Text
            SetSVariable("CleverReachToken", txtToken.Text, "", "CleverReach Einstellung", False, "", True)
            MsgBox2("Fertig!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            ' On failure the text shown is the return value of SendRequest, usually the exception
            ' message.
            MsgBox2(value, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    Private Sub BtnBeenden_Click(sender As Object, e As RoutedEventArgs) Handles BtnBeenden.Click
        Beenden()
    End Sub

    Private Sub Beenden()
        ' Sets the wait cursor and closes the window; MainWindow_Closing then saves the service
        ' settings.
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub



    Private Sub BtnAktualisieren_Click(sender As Object, e As RoutedEventArgs) Handles BtnAktualisieren.Click
        Aktualisieren()
    End Sub

    Private Sub Aktualisieren()
        ' Reloads only the group list; the receiver grid is left unchanged. Errors are swallowed.
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()
        Try
            GruppenEinlesen()
        Catch ex As Exception

        End Try
        BusyJaNein(False)
    End Sub


    Private Sub BtnWWWLogin_Click(sender As Object, e As RoutedEventArgs) Handles BtnWWWLogin.Click


        ' Opens the URL from the login URL field with the default handler. An empty or
        ' whitespace-only field shows a hint instead. CleverReachAnmeldung does the same and is
        ' also reached through F2.
        If txtLoginURL.Text.Trim <> "" Then
            BusyJaNein(True)
            System.Windows.Forms.Application.DoEvents()

            System.Diagnostics.Process.Start(txtLoginURL.Text)

            BusyJaNein(False)
        Else
            MsgBox2("Bitte geben Sie zuerst im Feld 'CleverReach Login Url' die Adresse ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    Private Sub Btnanmelden_Click(sender As Object, e As RoutedEventArgs) Handles Btnanmelden.Click

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        ' Opens a fixed sign-up page with the default handler.
        System.Diagnostics.Process.Start("http://www.cleverreach.de/land/testaccount?gclid=CKK_xpjdwsgCFeoJwwodUpAPlw")

        BusyJaNein(False)
    End Sub

    Private Sub BtnCleverReachAnmeldung_Click(sender As Object, e As RoutedEventArgs) Handles BtnCleverReachAnmeldung.Click
        CleverReachAnmeldung()
    End Sub

    Private Sub CleverReachAnmeldung()
        If txtLoginURL.Text.Trim <> "" Then
            BusyJaNein(True)
            System.Windows.Forms.Application.DoEvents()

            System.Diagnostics.Process.Start(txtLoginURL.Text)

            BusyJaNein(False)
        Else
            MsgBox2("Bitte geben Sie zuerst im Feld 'CleverReach Login Url' die Adresse ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub



    Private Sub GruppenEinlesen()
        Dim uri As Uri

        ' The label and the grid are reset first, so a failed load leaves an empty grid labelled
        ' "(0)".
        txtGruppenLabel.Text = "Gruppen (0):"

        Dim bSollDaten As Boolean = False

        BtnAktualisieren.IsEnabled = False
        System.Windows.Forms.Application.DoEvents()

        Try
            tblGruppen.ItemsSource = Nothing
        Catch ex As Exception
        End Try

        Try
            uri = New Uri(RestURL + "groups.json?" + sToken)
            Dim client = New WebClient
            ' DownloadString throws on an error status. The empty Catch below then leaves
            ' bSollDaten False.
            Dim returnList As List(Of Gruppe) = JsonConvert.DeserializeObject(Of List(Of Gruppe))(client.DownloadString(uri.ToString()))

            tblGruppen.ItemsSource = returnList

            txtGruppenLabel.Text = "Gruppen (" & tblGruppen.Items.Count & "):"

            bSollDaten = True

            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try

        ' The refresh button is always re-enabled. Group delete and receiver upload are enabled
        ' only after a successful load.
        BtnAktualisieren.IsEnabled = True
        BtnGrpDel.IsEnabled = bSollDaten
        BtnReceiverAdd.IsEnabled = bSollDaten
    End Sub


    Private Sub ReceiverEinlesen(GruppenID As String)
        ' "0" is the initial value of gGruppe, before any group has been selected.
        If GruppenID = "0" Then Exit Sub

        Dim uri As Uri

        Dim sLevelParam As String = ""
        ' The options are checked in order and the last checked one wins. With none checked, an
        ' empty type= is sent.
        If OptionAlle.IsChecked Then sLevelParam = "all"
        If OptionAktive.IsChecked Then sLevelParam = "active"
        If OptionBounces.IsChecked Then sLevelParam = "bounce"
        If OptionInaktive.IsChecked Then sLevelParam = "inactive"

        txtEmpfaengerLabel.Text = "Empfänger der markierten Gruppe (0):"

        BtnReceiverInfo.IsEnabled = False
        BtnReceiverDel.IsEnabled = False
        BtnReceiverDelAll.IsEnabled = False
        System.Windows.Forms.Application.DoEvents()

        Try
            tblReceiver.ItemsSource = Nothing
        Catch ex As Exception
        End Try

        Try

            Try
                uri = New Uri(RestURL + "groups.json/" + GruppenID + "/stats?" + sToken)
                Dim client1 = New WebClient
                ' Braces and quotes are stripped and the text is split on commas, then each piece
                ' on colons. Example: {"total_count":12,"active_count":10} gives "total_count:12",
                ' so the label reads "Alle (12)". Unknown keys are ignored. A value that itself
                ' holds a comma or colon is cut there.
                Dim response As String() = client1.DownloadString(uri.ToString()). _
                    Replace("{", ""). _
                    Replace("}", ""). _
                    Replace("""", ""). _
                    Split(",")

                Dim iZ As Integer = 0
                For iZ = 0 To response.Count - 1
                    Dim sTeil As String() = response(iZ).Split(":")
                    Select Case sTeil(0)
                        Case "total_count"
                            OptionAlle.Content = "Alle (" & sTeil(1) & ")"
                        Case "inactive_count"
                            OptionInaktive.Content = "Inaktive (" & sTeil(1) & ")"
                        Case "active_count"
                            OptionAktive.Content = "Aktive (" & sTeil(1) & ")"
                        Case "bounce_count"
                            OptionBounces.Content = "Bounces (" & sTeil(1) & ")"
                    End Select
                Next

            Catch ex1 As Exception
                ' A failure of the stats call only skips the label update; the receiver list below
                ' is still loaded.
                Dim s1 As String = ex1.Message
            End Try


            ' Only the first page of at most 10000 receivers of the chosen type is requested.
            uri = New Uri(RestURL + "groups.json/" + GruppenID + "/receivers?pagesize=10000&type=" & sLevelParam & "&" + sToken)
            Dim client = New WebClient
            Dim returnList As List(Of Receivers) = JsonConvert.DeserializeObject(Of List(Of Receivers))(client.DownloadString(uri.ToString()))

            tblReceiver.ItemsSource = returnList

            txtEmpfaengerLabel.Text = "Empfänger der markierten Gruppe (" & tblReceiver.Items.Count & "):"

            System.Windows.Forms.Application.DoEvents()
            ' The info and delete buttons come back only after the list has loaded. A failure
            ' leaves them disabled and the grid empty.
            BtnReceiverInfo.IsEnabled = True
            BtnReceiverDel.IsEnabled = True
            BtnReceiverDelAll.IsEnabled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnGrpAdd_Click(sender As Object, e As RoutedEventArgs) Handles BtnGrpAdd.Click
        GrpAdd()
    End Sub

    Private Sub GrpAdd()
        Dim uri As Uri
        Dim byteData As Byte()
        Dim response As String
        Dim sStatusCode As String = ""

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Try
            Dim sEingabe As String
            ' The InputBox default comes from the registry value SBBetreff. InputBox returns "" on
            ' Cancel, so Cancel and a blank entry both end without a request.
            sEingabe = InputBox("Bitte geben Sie den Namen der neuen Gruppe ein!", "Abfrage!", getREG("SBBetreff", ""))

            If sEingabe.Trim <> "" Then
                ' The group name goes into the JSON body exactly as typed.
                Dim data As String = "{ ""name"": """ + sEingabe + """}"
                uri = New Uri(RestURL + "groups.json?" + sToken)
                byteData = Encoding.UTF8.GetBytes(data)
                response = SendRequest(uri, byteData, "application/json", "POST", sStatusCode)

                ' On "200" the group list is reloaded so the new group appears; any other status
                ' shows the generic error.
                If sStatusCode = "200" Then
                    GruppenEinlesen()
                Else
                    MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            End If

        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        BusyJaNein(False)
    End Sub

    Private Sub BtnGrpDel_Click(sender As Object, e As RoutedEventArgs) Handles BtnGrpDel.Click
        Dim uri As Uri
        Dim byteData As Byte()
        Dim response As String
        Dim sStatusCode As String = ""

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Try
            Dim sGruppenID As String

            ' Exactly one group row must be selected, and the confirmation names that group.
            If tblGruppen.SelectedItems.Count = 1 Then
                If MsgBox2("Wollen Sie die Gruppe '" + DirectCast(tblGruppen.SelectedItem, Gruppe).Name + "' wirklich löschen?", MessageBoxButton.YesNo, "Abfrage", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                    sGruppenID = DirectCast(tblGruppen.SelectedItem, Gruppe).ID

                    uri = New Uri(RestURL + "groups.json/" + sGruppenID + "?" + sToken)
                    ' New Byte(0) {} is a one-element array, because VB gives the upper index.
                    ' SendRequest therefore sends a single zero byte as the DELETE body.
                    byteData = New Byte(0) {}
                    response = SendRequest(uri, byteData, "application/json", "DELETE", sStatusCode)

                    If sStatusCode = "200" Then
                        GruppenEinlesen()
                    Else
                        MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If

                End If


            Else
                MsgBox2("Bitte markieren Sie die gewünschte Gruppe!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        BusyJaNein(False)
    End Sub

    Private Sub tblGruppen_SelectionChanged(sender As Object, e As SelectionChangeEventArgs) Handles tblGruppen.SelectionChanged
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Dim sGruppenID As String

        ' A deselection, where SelectedItem is Nothing, leaves gGruppe and the receiver grid as
        ' they were.
        If tblGruppen.SelectedItem IsNot Nothing Then
            sGruppenID = CType(tblGruppen.SelectedItem, Gruppe).ID
            ' Storing the id lets the filter option handlers reload the same group later.
            gGruppe = sGruppenID
            ReceiverEinlesen(sGruppenID)
        End If

        BusyJaNein(False)
    End Sub

    Private Sub BtnReceiverAdd_Click(sender As Object, e As RoutedEventArgs) Handles BtnReceiverAdd.Click
        ReceiverAdd()
    End Sub

    Private Sub ReceiverAdd()
        Dim uri As Uri
        Dim byteData As Byte()
        Dim response As String
        Dim sStatusCode As String = ""

        ' Same query as the address grid in the Loaded handler. Username is escaped with
        ' MySqlHelper.EscapeString, and Nothing becomes "".
        Dim sGruppen As String = "Select Nummer, Strasse, Name2, Name3, Ort, Name1, URL, Gruppennummer, Gruppennummer2, Gruppe, Gruppenname, GruppennameE From Gruppen where Gruppenname='" & MySqlHelper.EscapeString(If(Username, "")) & "' And Gruppe='CleverReach' Order By Gruppennummer2;"

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Try
            Dim sGruppenID As String

            ' With no group selected, the cast yields Nothing and reading .ID throws, which ends
            ' in the generic error message below. The "choose a group" message is reached only
            ' when the id is empty.
            sGruppenID = CType(tblGruppen.SelectedItem, Gruppe).ID
            If sGruppenID <> "" Then

                Dim sError As String = ""
                Dim iZ As Integer = 0
                Dim sEingabe As String = ""

                ' The body is one JSON object whose "data" string holds CSV text. The header names
                ' the receiver fields, matching the attributes registered in the Loaded handler.
                sEingabe += "{"
                sEingabe += """data"": "
                sEingabe += """"
                sEingabe += "email;Anrede;Vorname;Nachname;Anredegruss;ASPNummer;ALTATECNummer;Firmenbezeichnung"

                Using dstX As DataTable = getDataTable(sGruppen,
                                                   sError, "")
                    ' With no rows, only the header line is uploaded.
                    If dstX.Rows.Count <> 0 Then
                        For iZ = 0 To dstX.Rows.Count - 1
                            ' "\n" is a literal backslash and n in VB; inside the JSON string it
                            ' decodes to a newline, so each table row becomes one CSV line.
                            ' Columns map URL→email, Strasse→Anrede, Name2→Vorname,
                            ' Name3→Nachname, GruppennameE→Anredegruss, GruppenNummer→ASPNummer,
                            ' Gruppennummer2→ALTATECNummer, Name1→Firmenbezeichnung. The two
                            ' number columns are not passed through ClearSonderzeichen.
                            sEingabe += "\n"
                            sEingabe += ClearSonderzeichen(dstX(iZ)("URL").ToString) + ";" +
                                        ClearSonderzeichen(dstX(iZ)("Strasse").ToString) + ";" +
                                        ClearSonderzeichen(dstX(iZ)("Name2").ToString) + ";" +
                                        ClearSonderzeichen(dstX(iZ)("Name3").ToString) + ";" +
                                        ClearSonderzeichen(dstX(iZ)("GruppennameE").ToString) + ";" +
                                        dstX(iZ)("GruppenNummer").ToString + ";" +
                                        dstX(iZ)("Gruppennummer2").ToString + ";" +
                                        ClearSonderzeichen(dstX(iZ)("Name1").ToString)
                        Next
                    End If
                End Using

                ' A database error is shown, but the upload still goes ahead with whatever text
                ' has been built.
                If Not String.IsNullOrEmpty(sError) Then
                    MsgBox2(sError, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                    sError = Nothing
                End If

                ' A ";" is appended after the last line, then the string and the object are
                ' closed. One row thus gives {"data": "email;...;Firmenbezeichnung\n<row>;"}.
                sEingabe += ";"
                sEingabe += """"
                sEingabe += "}"

                uri = New Uri(RestURL + "groups.json/" + sGruppenID + "/importcsv?" + sToken)
                byteData = Encoding.UTF8.GetBytes(sEingabe)
                response = SendRequest(uri, byteData, "application/json", "POST", sStatusCode)
                System.Windows.Forms.Application.DoEvents()

                If sStatusCode = "200" Then

                    MsgBox2("Die Empfänger wurden eingelesen!" + vbCrLf + vbCrLf +
                                "Info!" + vbCrLf +
                                "Es kann einige Minuten dauern, bis die Empfänger in der Tabelle angezeigt werden. " +
                                "Mit der Schaltfläche 'Aktualisieren' können Sie die Tabellen neu einlesen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    System.Windows.Forms.Application.DoEvents()
                    ' gGruppe is set to the uploaded group so the filter options reload the same
                    ' one. ReceiverEinlesen runs right after the notice is closed.
                    gGruppe = sGruppenID
                    ReceiverEinlesen(sGruppenID)
                Else
                    MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If
            Else
                MsgBox2("Bitte wählen Sie zuerst eine Gruppe aus!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If


        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        BusyJaNein(False)
    End Sub

    Private Function ClearSonderzeichen(sWert As String) As String
        ' Keeps each value inside one CSV field of one JSON string. Tab becomes a space, ";"
        ' becomes ",", a double quote becomes a single quote, CR LF pairs are removed, a backslash
        ' becomes a space, then the result is trimmed. Example: " A;B "C"<tab>" becomes "A,B 'C'".
        ' A lone CR or LF is not removed.
        ClearSonderzeichen = sWert.Replace(vbTab, " ").
                                   Replace(";", ",").
                                   Replace("""", "'").
                                   Replace(vbCrLf, "").
                                   Replace("\", " ").
                                   Trim
    End Function

    Private Sub BtnReceiverDel_Click(sender As Object, e As RoutedEventArgs) Handles BtnReceiverDel.Click
        Dim uri As Uri
        Dim byteData As Byte()
        Dim response As String
        Dim sStatusCode As String = ""

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Try
            Dim sReceiverID As String

            ' Exactly one receiver must be selected; the confirmation shows its e-mail.
            If tblReceiver.SelectedItems.Count = 1 Then
                If MsgBox2("Wollen Sie den Empfänger '" + DirectCast(tblReceiver.SelectedItem, Receivers).email + "' wirklich löschen?", MessageBoxButton.YesNo, "Abfrage", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                    sReceiverID = DirectCast(tblReceiver.SelectedItem, Receivers).ID

                    uri = New Uri(RestURL + "receivers.json/" + sReceiverID + "?" + sToken)
                    byteData = New Byte(0) {}
                    response = SendRequest(uri, byteData, "application/json", "DELETE", sStatusCode)
                    System.Windows.Forms.Application.DoEvents()

                    If sStatusCode = "200" Then
                        Dim sGruppenID As String

                        ' After a successful delete, the list is reloaded for the group currently
                        ' selected in the group grid.
                        sGruppenID = DirectCast(tblGruppen.SelectedItem, Gruppe).ID
                        gGruppe = sGruppenID
                        ReceiverEinlesen(sGruppenID)

                    Else
                        MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                End If
            Else
                MsgBox2("Bitte markieren Sie den gewünschte Empfänger!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        BusyJaNein(False)
    End Sub

    Private Sub BtnReceiverInfo_Click(sender As Object, e As RoutedEventArgs) Handles BtnReceiverInfo.Click
        ReceiverInfo()
    End Sub

    Private Sub ReceiverInfo()
        Dim uri As Uri
        Dim response As String()

        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        Try
            Dim sReceiverID As String

            If tblReceiver.SelectedItems.Count = 1 Then
                ' The details are fetched for the selected receiver id and shown in a message box.
                sReceiverID = DirectCast(tblReceiver.SelectedItem, Receivers).ID
                System.Windows.Forms.Application.DoEvents()

                Try
                    uri = New Uri(RestURL + "receivers.json/" + sReceiverID + "?" + sToken)
                    Dim client = New WebClient
                    Dim sANRBFirmenbez As String = ""
                    Dim sANRBEMISNummer As String = ""
                    Dim sANRBASPNummer As String = ""
                    Dim sANRBAnrede As String = ""
                    Dim sANRBVorName As String = ""
                    Dim sANRBNachName As String = ""
                    Dim sANRBAnredeGruss As String = ""

                    ' Both braces become commas, so the fields of nested objects split into the
                    ' same flat key:value pieces as top-level fields.
                    response = client.DownloadString(uri.ToString()). _
                        Replace("{", ","). _
                        Replace("}", ","). _
                        Split(",")


                    Dim iZ As Integer = 0
                    For iZ = 0 To response.Count - 1
                        ' Each piece goes through Ansi2UTF8, loses its quotes and is split on
                        ' colons. The key is trimmed and the value is the text between the first
                        ' and second colon, so a value containing a colon is cut there.
                        Dim sTeil As String() = Ansi2UTF8(response(iZ)).
                            Replace("""", "").
                            Split(":")
                        Select Case sTeil(0).Trim
                            Case "emisnummer"
                                sANRBEMISNummer = sTeil(1)
                            Case "firmenbezeichnung"
                                sANRBFirmenbez = sTeil(1)
                            Case "aspnummer"
                                sANRBASPNummer = sTeil(1)
                            Case "anrede"
                                sANRBAnrede = sTeil(1)
                            Case "vorname"
                                sANRBVorName = sTeil(1)
                            Case "nachname"
                                sANRBNachName = sTeil(1)
                            Case "anredegruss"
                                sANRBAnredeGruss = sTeil(1)
                        End Select
                    Next

                    ' A JSON null arrives as the text "null" and is blanked for the name and
                    ' company fields. The two number fields are shown as received.
                    If sANRBFirmenbez = "null" Then sANRBFirmenbez = ""
                    If sANRBAnrede = "null" Then sANRBAnrede = ""
                    If sANRBVorName = "null" Then sANRBVorName = ""
                    If sANRBNachName = "null" Then sANRBNachName = ""
                    If sANRBAnredeGruss = "null" Then sANRBAnredeGruss = ""

                    System.Windows.Forms.Application.DoEvents()

                    MsgBox2("" + "Anrede: " + sANRBAnrede + vbCrLf +
                                "Vorname: " + sANRBVorName + vbCrLf +
                                "Nachname: " + sANRBNachName + vbCrLf +
                                "AnredeGruss: " + sANRBAnredeGruss + vbCrLf +
                                "Firmenbezeichnung: " + sANRBFirmenbez + vbCrLf +
                                "ALTATECNummer: " + sANRBEMISNummer + vbCrLf +
                                "ASPNummer: " + sANRBASPNummer, MessageBoxButton.OK, "Weitere Informationen:", MessageBoxImage.Information, MessageBoxOptions.None)
                Catch ex As Exception
                End Try

                BusyJaNein(False)
            Else
                MsgBox2("Bitte markieren Sie den gewünschte Empfänger!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)

        End Try
        BusyJaNein(False)

    End Sub

    Private Sub BtnReceiverDelAll_Click(sender As Object, e As RoutedEventArgs) Handles BtnReceiverDelAll.Click
        Dim uri As Uri
        Dim byteData As Byte()
        Dim response As String
        Dim sStatusCode As String = ""

        BusyJaNein(True)
        Try
            Dim sGruppenID As String

            ' Proceeds only when exactly one receiver row is selected, although the request
            ' targets the whole group.
            If tblReceiver.SelectedItems.Count = 1 Then
                If MsgBox2("Wollen Sie wirklich alle Empfänger löschen?", MessageBoxButton.YesNo, "Abfrage", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                    sGruppenID = DirectCast(tblGruppen.SelectedItem, Gruppe).ID

                    ' A DELETE on the receivers collection of the selected group removes all of
                    ' its receivers. On "200" the list is reloaded for the same group.
                    uri = New Uri(RestURL + "groups.json/" + sGruppenID + "/receivers?" + sToken)
                    byteData = New Byte(0) {}
                    response = SendRequest(uri, byteData, "application/json", "DELETE", sStatusCode)
                    System.Windows.Forms.Application.DoEvents()

                    If sStatusCode = "200" Then
                        Dim sGruppenID1 As String

                        sGruppenID1 = DirectCast(tblGruppen.SelectedItem, Gruppe).ID
                        gGruppe = sGruppenID1

                        ReceiverEinlesen(sGruppenID1)
                    Else
                        MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                End If
            Else
                MsgBox2("Bitte markieren Sie den gewünschte Empfänger!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Catch ex As Exception
            MsgBox2("Es ist ein Fehler aufgetreten", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        BusyJaNein(False)
    End Sub

    Private Sub BusyJaNein(bJaNein As Boolean)
        ' Switches between the wait and arrow cursors, then pumps messages and sleeps 80 ms on the
        ' UI thread. Handlers call it twice, adding about 160 ms per action.
        If bJaNein = True Then
            Me.Cursor = System.Windows.Input.Cursors.Wait
        Else
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        End If
        System.Windows.Forms.Application.DoEvents()
        Thread.Sleep(80)
    End Sub

    Private Sub MainWindow_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        ' F1 shows receiver info, F2 opens the login URL, F3 adds a group, F5 refreshes, F6
        ' uploads receivers and F12 closes. F4 and F7–F11 have empty cases and stay unhandled, so
        ' the key passes on.
        Select Case e.Key
            Case System.Windows.Input.Key.F1
                ReceiverInfo()
                e.Handled = True
            Case System.Windows.Input.Key.F2
                CleverReachAnmeldung()
                e.Handled = True
            Case System.Windows.Input.Key.F3
                GrpAdd()
                e.Handled = True
            Case System.Windows.Input.Key.F4
            Case System.Windows.Input.Key.F5
                Aktualisieren()
                e.Handled = True
            Case System.Windows.Input.Key.F6
                ReceiverAdd()
                e.Handled = True
            Case System.Windows.Input.Key.F7
            Case System.Windows.Input.Key.F8
            Case System.Windows.Input.Key.F9
            Case System.Windows.Input.Key.F10
            Case System.Windows.Input.Key.F11
            Case System.Windows.Input.Key.F12
                Beenden()
                e.Handled = True
        End Select
    End Sub

    Private Sub OptionAlle_Checked(sender As Object, e As RoutedEventArgs) Handles OptionAlle.Checked
        ' Each filter option reloads gGruppe with the newly chosen type. Checked fires only for
        ' the option that becomes checked, and group "0" is ignored.
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        ReceiverEinlesen(gGruppe)

        BusyJaNein(False)
    End Sub

    Private Sub OptionAktive_Checked(sender As Object, e As RoutedEventArgs) Handles OptionAktive.Checked
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        ReceiverEinlesen(gGruppe)

        BusyJaNein(False)
    End Sub

    Private Sub OptionBounces_Checked(sender As Object, e As RoutedEventArgs) Handles OptionBounces.Checked
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        ReceiverEinlesen(gGruppe)

        BusyJaNein(False)
    End Sub

    Private Sub OptionInaktive_Checked(sender As Object, e As RoutedEventArgs) Handles OptionInaktive.Checked
        BusyJaNein(True)
        System.Windows.Forms.Application.DoEvents()

        ReceiverEinlesen(gGruppe)

        BusyJaNein(False)
    End Sub

    Private Sub tblReceiver_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles tblReceiver.MouseDoubleClick
        ' ReceiverInfo itself shows a hint when no single receiver is selected.
        ReceiverInfo()
    End Sub

    Private Sub BtnReceiverSperren_Click(sender As Object, e As RoutedEventArgs) Handles BtnReceiverSperren.Click
        Dim uri As Uri

        ' Fetches the first page of at most 10000 inactive receivers of gGruppe. Each one's
        ' matching contact rows in the local ansprechpartner table are then flagged, while a
        ' status panel fades in and out.
        uri = New Uri(RestURL + "groups.json/" + gGruppe + "/receivers?pagesize=10000&type=inactive&" + sToken)
        Dim client = New WebClient
        Dim returnList As List(Of Receivers) = JsonConvert.DeserializeObject(Of List(Of Receivers))(client.DownloadString(uri.ToString()))

        Dim iZ As Integer = 0

        ' An empty list ends the handler without any visible change.
        If returnList.Count > 0 Then

            txtStatus.Text = ""
            GridStatus.Opacity = 0.0
            GridStatus.Visibility = Visibility.Visible

            Dim A As Double
            ' The fade-in raises the opacity in steps of 0.1 with Sleep(50) between them, about
            ' ten steps or roughly half a second. DoEvents lets each step render, since the loop
            ' runs on the UI thread.
            A = 0.0
            Do
                GridStatus.Opacity = A
                System.Windows.Forms.Application.DoEvents()
                Sleep(50)
                A += 0.1
            Loop While A <= 0.9

            For iZ = 0 To returnList.Count - 1
                Try
                    Dim sFirmenNummer As String = ""
                    Dim sASPName As String = ""
                    Dim sReceiversID As String = returnList(iZ).ID
                    Dim sEmailAdr As String = returnList(iZ).email

                    Dim sALTATECNummer As String = ""
                    Dim sFirmenbezeichnung As String = ""
                    Dim sAnrede As String = ""
                    Dim sVorname As String = ""
                    Dim sNachname As String = ""
                    Dim sAnredeGruss As String = ""
                    ' getASPInfos fetches the receiver's details, updates txtStatus as progress,
                    ' and returns the ASP number used for the third update below.
                    sFirmenNummer = getASPInfos(sReceiversID, sEmailAdr, sALTATECNummer, sFirmenbezeichnung, sAnrede, sVorname, sNachname, sAnredeGruss, sASPName)

                    'CleverreachGesperrtJN in Tabelle 'Ansprechpartner' kennzeichnen
                    SQLExecute("UPDATE ansprechpartner SET CleverreachGesperrtJN=-1 WHERE `E-Mail`='" + MySqlHelper.EscapeString(If(returnList(iZ).email, "")) + "';", "", False)
                    ' Contact rows are matched on both e-mail columns, with the address escaped
                    ' and Nothing treated as "".
                    SQLExecute("UPDATE ansprechpartner SET CleverreachGesperrtJN=-1 WHERE `P_E-Mail`='" + MySqlHelper.EscapeString(If(returnList(iZ).email, "")) + "';", "", False)
                    ' The third update runs only when the ASP number is non-empty, not "0" and
                    ' parses as a Long, so it can be placed unquoted in WHERE `Zähler`=.
                    If sFirmenNummer.Length > 0 AndAlso sFirmenNummer <> "0" AndAlso Long.TryParse(sFirmenNummer, Nothing) Then
                        SQLExecute("UPDATE ansprechpartner SET CleverreachGesperrtJN=-1 WHERE `Zähler`=" + sFirmenNummer + ";", "", False)
                    End If
                Catch ex As Exception
                End Try
                ' Errors are caught per receiver inside the loop, so one failing receiver does not
                ' stop the rest. DoEvents keeps the status text repainting.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' After the loop the final text stays for 5 seconds, then the panel fades from 0.9
            ' down to about 0 and is hidden.
            Sleep(1000)
            txtStatus.Text = "Fertig, alle 'Inaktive' Empfänger der markierten Gruppe wurden in altatec als 'Inaktiv' markiert!"
            System.Windows.Forms.Application.DoEvents()
            Sleep(5000)
            A = 0.9
            Do
                GridStatus.Opacity = A
                System.Windows.Forms.Application.DoEvents()
                Sleep(50)
                A += -0.1
            Loop While A >= 0.0
            GridStatus.Visibility = Visibility.Hidden
        End If
    End Sub

    Private Function getASPInfos(sReceiversID As String, sEmailAdr As String, ByRef ALTATECNummer As String, ByRef Firmenbezeichnung As String,
                                ByRef Anrede As String, ByRef Vorname As String, ByRef Nachname As String, ByRef AnredeGruss As String, ByRef ASPName As String) As String
        Dim uri As Uri
        Dim response As String()

        ' Uses the same flat key:value parsing as ReceiverInfo, but fills the ByRef arguments
        ' instead of showing them.
        uri = New Uri(RestURL + "receivers.json/" + sReceiversID + "?" + sToken)
        Dim client = New WebClient

        Dim sASPNummer As String = ""

        response = client.DownloadString(uri.ToString()). _
                        Replace("{", ","). _
                        Replace("}", ","). _
                        Split(",")


        Dim iZ As Integer = 0
        For iZ = 0 To response.Count - 1
            Dim sTeil As String() = Ansi2UTF8(response(iZ)).
                            Replace("""", "").
                            Split(":")
            Select Case sTeil(0).Trim
                Case "emisnummer"
                    ALTATECNummer = sTeil(1)
                Case "firmenbezeichnung"
                    Firmenbezeichnung = sTeil(1)
                Case "aspnummer"
                    sASPNummer = sTeil(1)
                Case "anrede"
                    Anrede = sTeil(1)
                Case "vorname"
                    Vorname = sTeil(1)
                Case "nachname"
                    Nachname = sTeil(1)
                Case "anredegruss"
                    AnredeGruss = sTeil(1)
            End Select
        Next

        ' Only the text fields turn "null" into ""; the ASP number is returned as received.
        If Firmenbezeichnung = "null" Then Firmenbezeichnung = ""
        If Anrede = "null" Then Anrede = ""
        If Vorname = "null" Then Vorname = ""
        If Nachname = "null" Then Nachname = ""
        If AnredeGruss = "null" Then AnredeGruss = ""

        ' Example: Anrede "Herr", Vorname "" and Nachname "X" give Trim("Herr ") = "Herr", then
        ' "Herr X". All three empty give "".
        ASPName = Trim(Trim(Anrede & " " & Vorname) & " " & Nachname)
        ' This status line is the per-receiver progress shown by BtnReceiverSperren while its loop
        ' runs.
        txtStatus.Text = ASPName & " / " & sEmailAdr & " / " & Firmenbezeichnung
        Return sASPNummer

    End Function

    Private Sub BtnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles BtnHilfe.Click
        HilfeOeffnenWIKI("Altatec.CleverReach-Tool", "", False)
    End Sub

End Class
