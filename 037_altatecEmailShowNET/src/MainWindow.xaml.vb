Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation
Imports altatec.comcenter.NET
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.Common
Imports brinoFen.GardeBex.Enums

Partial Public Class MainWindow
  Implements IMainWindow
  Implements INotifyPropertyChanged

  ''' <summary>
  ''' Restores and saves this window's position under the key "emailshow_Window". The constructor
  ''' calls FensterWiederherstellen once InitializeComponent has run, and btnSavePosition_Click
  ''' calls SpeichereFensterParameter.
  ''' </summary>
  Private winHelp As WindowHelper = New WindowHelper(Me, "emailshow_Window")
  ''' <summary>
  ''' Backing field for Email. Every button handler reads the shown mail from here, so most handlers
  ''' throw on a Nothing value and log the exception through their Catch.
  ''' </summary>
  Private _email As EmailItem
  ''' <summary>
  ''' Collects attachments whose last four characters, lowercased, are ".ics". Load_Attachments adds
  ''' to this list without clearing it, and CheckICS and btnALTATECImport_Click read it.
  ''' </summary>
  Private icsAttachments As New List(Of Anhangdatei)
  ''' <summary>
  ''' Fixed scratch file in the ALTATEC folder under My Documents. btnInBrowserOeffnen_Click writes
  ''' the raw HTML here and MainWindow_Closing deletes it again, so each open of the window reuses
  ''' one file name.
  ''' </summary>
  Private tmpPath As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "ALTATEC", "tempMail0000.html")

#Region "Ownes Functions"

  ''' <summary>
  ''' Raising PropertyChanged lets bindings refresh when the mail is replaced. Load_EMail also sets
  ''' DataContext to the same object, so XAML bindings read its members directly.
  ''' </summary>
  Public Property Email As EmailItem
    Get
      Return _email
    End Get
    Set(ByVal value As EmailItem)
      _email = value
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Email"))
    End Set
  End Property

  ''' <summary>
  ''' Order matters here. Controls exist only after InitializeComponent. Load_EMail needs them to
  ''' show the body and attachments. initTemplate fills the settings controls afterwards. An
  ''' exception at any step is logged under the label "EmailShow/Load_EMail", so the later steps of
  ''' the constructor are skipped.
  ''' </summary>
  Public Sub New()
    Try
      InitializeComponent()
      winHelp.FensterWiederherstellen(True, True)
      Load_EMail()

      initTemplate()

      ' The project button is shown only when gAnpassungsnummer equals "CALNEDEX" exactly. Any
      ' other value, including an empty one, collapses it.
      Select Case altatecClass.gAnpassungsnummer
        Case "CALNEDEX"
          btnProjektanlegen.Visibility = Visibility.Visible
        Case Else
          btnProjektanlegen.Visibility = Visibility.Collapsed
      End Select
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/Load_EMail", "")
    End Try
  End Sub

  ''' <summary>
  ''' Returns True as soon as any open WPF window of this application is the OS foreground window.
  ''' It returns False when none is, or when enumerating the windows throws.
  ''' </summary>
  Public Function IsApplicationActive() As Boolean Implements IMainWindow.IsApplicationActive
    Try
      For Each hWnd As Window In Application.Current.Windows.OfType(Of Window)()
        If isWindowActive(hWnd) Then
          Return True
        End If
      Next
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "IsApplicationActive", "")
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Compares the foreground window handle with the HWND that WindowInteropHelper reports for wnd.
  ''' A window without a handle yet gives IntPtr.Zero and only matches a zero foreground value.
  ''' </summary>
  Private Function isWindowActive(ByVal wnd As Window) As Boolean Implements IMainWindow.isWindowActive
    Try
      If wnd Is Nothing Then
        Return False
      Else
        Return New IntPtr(altatecClass.GetForegroundWindow()) = (New System.Windows.Interop.WindowInteropHelper(wnd)).Handle
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "isWindowActive", "")
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Runs once the first frame is on screen. It forces the hosted browser to repaint and then
  ''' brings this window to the front.
  ''' </summary>
  Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
    Try
      Me.ForceBrowserDraw()
      Me.Activate()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/MainWindow_ContentRendered", "")
    End Try
  End Sub

  ''' <summary>
  ''' Loads the mail for Application.KorrespondenzNummer. The picture is fetched on a background
  ''' thread and the body is chosen as HTML or plain text. Attachments are then filled in and the
  ''' mail is finally marked as read in the database.
  ''' </summary>
  Private Sub Load_EMail()
    Try
      Dim myadr As System.Windows.Media.Imaging.BitmapImage = Nothing
      ' Assigning through the property raises PropertyChanged, so any binding already attached
      ' sees the loaded mail.
      Email = ComcenterSQL.GibMail(Application.KorrespondenzNummer)

      If Email Is Nothing Then
        Application.Current.Shutdown()
      End If

      'Image im Hintergrund laden
      Dim threadAdressLoad = New System.Threading.Thread(Sub()
                                                           Try
                                                             myadr = New ImageHelper().getASPPic(Email.AnsprechpartnerNummer, 10, Email.ALTATECNummer, True)
                                                             ' Freeze makes the BitmapImage read-only so that the
                                                             ' UI thread may use an object created on this worker
                                                             ' thread. Without it, setting ImageUser.Source would
                                                             ' throw a cross-thread exception.
                                                             myadr.Freeze()
                                                             Me.Dispatcher.Invoke(Sub()
                                                                                    ImageUser.Source = myadr
                                                                                    ' The window title is set in the same dispatcher
                                                                                    ' call as the picture. If loading the picture fails,
                                                                                    ' the title stays at its XAML value. Line breaks in
                                                                                    ' the subject become spaces, e.g. "Angebot" & vbCrLf
                                                                                    ' & "Teil 2" becomes "Angebot Teil 2".
                                                                                    Title = "E-Mail: " & Email.Betreff.Replace(vbCrLf, " ")
                                                                                  End Sub)
                                                           Catch ex As Exception
                                                             altatecClass.WriteErrLog(ex, "Load_EMail", "")
                                                           End Try
                                                         End Sub)
      threadAdressLoad.Start()

      Dim body As String = ComcenterSQL.GibHTMLText(Email.Nummer)
      ' The check is a plain lowercase substring test. "<DIV class=x>Hi</DIV>" counts as HTML,
      ' while "Hallo<br>Gruß" contains none of the three markers and falls back to GibKlarText.
      Dim isHTML = body.ToLower.Contains("<html") Or body.ToLower.Contains("<table") Or body.ToLower.Contains("<div")

      If Not isHTML Then
        body = ComcenterSQL.GibKlarText(Email.Nummer)
      End If

      ' The match is case-sensitive. For such subjects the browser is never loaded: the plain text
      ' is shown and both toggle buttons are disabled, so the HTML view cannot be reached.
      If Email.Betreff.Contains("OFFIZIELLE GEWINNBENACHRITIGUNG") Then

        WebBrowser1.Visibility = Visibility.Collapsed
        txtKlarText.Text = Environment.NewLine & Email.eText
        txtKlarText.Visibility = Visibility.Visible
        btnTextHtml.Text = "HTML"
        btnTextHtml.Icon = Icons.Html_StrictDocument_160
        btnTextHtml.IsEnabled = False
        btnToggleKlartext.IsEnabled = False

      Else
        Dim html As String
        ' A meta tag asks the IE-based WebBrowser control for IE10 document mode, and the UTF-8
        ' charset keeps umlauts intact when the string is navigated to.
        If isHTML Then
          html = String.Format("<html><head><meta charset=""UTF-8""><meta http-equiv=""X-UA-Compatible"" content=""IE=10""></head><body>{0}</body></html>", body)
        Else
          ' In plain-text mode the text box shows eText while the browser still receives a <pre>
          ' version of the body. That way, unchecking the toggle later has content to display.
          txtKlarText.Text = Environment.NewLine & Email.eText
          btnToggleKlartext.IsChecked = True
          WebBrowser1.Visibility = Visibility.Collapsed
          btnTextHtml.Text = "Text"
          btnTextHtml.Icon = Icons.Text_160
          html = String.Format("<html><head><meta charset=""UTF-8""><meta http-equiv=""X-UA-Compatible"" content=""IE=10""></head><body><pre>{0}</pre></body></html>", body)
        End If

        WebBrowser1.NavigateToString(html)
      End If

      ' The DataContext is set after the body is shown. Load_Attachments needs Email already set,
      ' and the read flag is cleared only after the display steps have run.
      DataContext = Email
      Load_Attachments()
      ComcenterSQL.SetzeUnGelesen(Email.Nummer, False)

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "Load_EMail", "")
    End Try
  End Sub

  ''' <summary>
  ''' Navigating fires for every load, including NavigateToString. Repeating the call is harmless,
  ''' because HideScriptErrors does nothing while the inner browser object is still Nothing.
  ''' </summary>
  Private Sub WebBrowser1_Navigating(sender As Object, e As NavigatingCancelEventArgs) Handles WebBrowser1.Navigating
    HideScriptErrors(WebBrowser1, True)
  End Sub

  ''' <summary>
  ''' Uses reflection to reach the private field _axIWebBrowser2 of the WPF WebBrowser. It sets the
  ''' COM property Silent through late binding, which suppresses the control's script error dialogs.
  ''' If the field is not found or not yet created, nothing happens.
  ''' </summary>
  Sub HideScriptErrors(ByVal wb As WebBrowser, ByVal Hide As Boolean)
    Dim fld As FieldInfo = GetType(WebBrowser).GetField("_axIWebBrowser2", BindingFlags.Instance Or BindingFlags.NonPublic)
    If Not fld Is Nothing Then
      Dim obj As Object = fld.GetValue(wb)
      If Not obj Is Nothing Then
        obj.GetType.InvokeMember("Silent", BindingFlags.SetProperty, Nothing, obj, New Object() {Hide})
      End If
    End If
  End Sub

  ''' <summary>
  ''' This forward is triggered by a right click on the forward button. Unlike Weiterleiten, it
  ''' opens the send dialog with no address and no recipient, only the "WG: " subject, the quoted
  ''' body and the attachment list.
  ''' </summary>
  Sub Weiterleiten2()
    Try
      If Email IsNot Nothing Then
        ' Registry value "2" marks the send action as a forward before EmailVersenden runs, while
        ' Antworten and AllenAntworten write "1".
        WriteReg("SendEmail_EmailAktionArt", "2")
        altatecClass.EmailVersenden("-1", "-1", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, "WG: " & Email.Betreff, String.Empty, String.Empty, String.Empty, ComcenterSQL.getMailbody(Email), ComcenterSQL.getAttachmentsString(Email.Nummer), False, False, False, False, False, False, False, False, False, Email.Nummer, Email.Berechtigungsstufe, String.Empty, False, String.Empty, String.Empty, True, True, False, False)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "Weiterleiten", "")
    End Try
  End Sub

  ''' <summary>
  ''' Fills the attachment list from the database. When there are attachments, the header text boxes
  ''' are narrowed so the list column gets room. .ics entries are recorded and CheckICS always runs,
  ''' even after an error.
  ''' </summary>
  Private Sub Load_Attachments()
    Try
      Dim la As New List(Of Anhangdatei)
      Dim _anhänge As List(Of String) = ComcenterSQL.getAttachments(Email.Nummer)

      If _anhänge.Count > 0 Then
        lblAnlagen.Visibility = Visibility.Visible
        listviewAttachments.Visibility = Visibility.Visible
        ' The four header fields span into the attachment column by default. A span of 1 gives
        ' that column to lblAnlagen and listviewAttachments.
        txtVon.SetValue(Grid.ColumnSpanProperty, 1)
        txtAn.SetValue(Grid.ColumnSpanProperty, 1)
        txtCc.SetValue(Grid.ColumnSpanProperty, 1)
        txtBCc.SetValue(Grid.ColumnSpanProperty, 1)
      End If

      For Each a In _anhänge
        Dim c As New Anhangdatei With {.Fullname = a}
        la.Add(c)
      Next

      For Each attachment In _anhänge
        Dim extension As String = ""
        ' The extension is taken as the last four characters of the lowercased name, e.g.
        ' "Termin.ICS" gives ".ics". A name shorter than four characters makes Substring throw, so
        ' the Catch logs it and ItemsSource is not set.
        extension = attachment.ToLower.Substring(attachment.Length - 4, 4)
        Select Case extension
          Case ".ics"
            icsAttachments.Add(New Anhangdatei With {.Fullname = attachment})
        End Select
      Next

      ' A new list is assigned on every call, so reloading after a deletion replaces the previous
      ' items in the view.
      listviewAttachments.ItemsSource = la
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "Load_Attachments", "")
    End Try

    ' CheckICS is outside the Try, so it runs even when loading the attachments failed.
    CheckICS()
  End Sub

  ''' <summary>
  ''' Both branches set trrt_Termine to disabled and hidden, so the result does not depend on the
  ''' contents of icsAttachments.
  ''' </summary>
  Private Sub CheckICS()
    If icsAttachments.Count > 0 Then
      trrt_Termine.IsEnabled = False
      trrt_Termine.Visibility = Visibility.Hidden
    Else
      trrt_Termine.IsEnabled = False
      trrt_Termine.Visibility = Visibility.Hidden
    End If
  End Sub

  ''' <summary>
  ''' Fills the settings pages of the application menu: first the theme list, then the stored
  ''' connection values. An exception in either step is logged here, which keeps the constructor
  ''' running.
  ''' </summary>
  Private Sub initTemplate()
    Try
      fillThemes()
      fillConnectionSettings()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "initTemplate", "")
    End Try
  End Sub

  Private Sub fillThemes()
    Try
      ' Every Theme enum value except Undefined is offered. The current theme is then preselected,
      ' so the combo box shows the active one when the menu opens.
      For Each th As brinoFen.GardeBex.Enums.Theme In [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
        Select Case th
          Case brinoFen.GardeBex.Enums.Theme.Undefined
          Case Else
            cbxThemes.Items.Add(th)
        End Select
      Next

      cbxThemes.SelectedItem = brinoFen.GardeBex.LantelixThemeManager.Theme
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "fillThemes", "")
    End Try
  End Sub

  ''' <summary>
  ''' Reads the stored connection and user settings from the registry into the settings controls.
  ''' The two passwords are stored encrypted and decrypted with Entschlüsseln. The stored user name
  ''' also becomes altatecClass.Username.
  ''' </summary>
  Private Sub fillConnectionSettings()
    Try
      tbxServer.Text = altatecClass.getREG("ODBCSERVER", "")
      tbxDatabase.Text = altatecClass.getREG("ODBCDBName", "")
      tbxUser.Text = altatecClass.getREG("ODBCUser", "")
      pwbPasswordDatabase.PasswortFeld.Password = altatecClass.Entschlüsseln((altatecClass.getREG("ODBCKennwort", "")), 1)
      tbxPort.Text = altatecClass.getREG("ODBCPORT", "")
      tbxVPN.Text = altatecClass.getREG("VPNConnect", "")

      pwbPasswordUser.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("USERPWD_momentan", ""), 1)
      altatecClass.Username = altatecClass.getREG("USERNAME_momentan", "")
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "fillConnectionSettings", "")
    End Try
  End Sub

  ''' <summary>
  ''' Applies the chosen theme application-wide. It sets the theme manager value, re-initialises the
  ''' window control styling, and repaints the background of every open window with
  ''' AltatecHintergrund.
  ''' </summary>
  Private Sub cbxThemes_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
    Try

      ' The combo box holds boxed Theme values from fillThemes, so CType unboxes directly. A
      ' Nothing selection converts to the enum's zero value.
      Dim theme As brinoFen.GardeBex.Enums.Theme = CType(cbxThemes.SelectedItem, brinoFen.GardeBex.Enums.Theme)
      brinoFen.GardeBex.LantelixThemeManager.Theme = theme
      brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

      For Each win As Window In Application.Current.Windows
        win.Background = AltatecFarben.AltatecHintergrund
      Next
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "cbxThemes_SelectionChanged", "")
    End Try

  End Sub

  ''' <summary>
  ''' Builds a connection string from the unsaved form fields and runs "SELECT 1;" against it. A
  ''' non-Nothing DataTable counts as success. Nothing is written to the registry here.
  ''' </summary>
  Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
    Try
      Cursor = Cursors.Wait

      ' pooling=false makes the test open a fresh connection rather than reuse one from the pool,
      ' so the result reflects the values typed in.
      Dim myodbcconnstring As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", tbxServer.Text, tbxUser.Text, pwbPasswordDatabase.PasswortFeld.Password, tbxDatabase.Text, tbxPort.Text)
      Dim strError = String.Empty
      Dim testTable As DataTable
      testTable = altatecClass.getDataTable("SELECT 1;", strError, myodbcconnstring)

      If testTable IsNot Nothing Then
        altatecClass.MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      Else
        altatecClass.MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      End If

      Cursor = Cursors.Arrow
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnTestConnection_Click", "")
    End Try

  End Sub

  ''' <summary>
  ''' Saves the connection fields first and checks the user password afterwards. On a wrong password
  ''' the stored credentials are cleared and the method returns before getDBConn runs, but the
  ''' connection fields written above stay saved.
  ''' </summary>
  Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
    Try

      ' Clearing these two values resets the stored ComCenter user and tree state along with the
      ' new connection.
      WriteREG("ComCenterUserSave", "")
      WriteREG("ComCenterTreeSave", "")

      WriteREG("ODBCSERVER", tbxServer.Text)
      WriteREG("ODBCDBName", tbxDatabase.Text)
      WriteREG("ODBCUser", tbxUser.Text)
      WriteREG("ODBCKennwort", altatecClass.Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
      WriteREG("ODBCPORT", tbxPort.Text)
      WriteREG("VPNConnect", tbxVPN.Text)

      ' getUserPWD is looked up for the current Username, which fillConnectionSettings loaded from
      ' the registry. The typed password must match it exactly.
      Dim up As String = getUserPWD(Username)
      If pwbPasswordUser.PasswortFeld.Password <> up Then
        WriteREG("USERNAME_momentan", "")
        WriteREG("USERPWD_momentan", "")
        pwbPasswordUser.PasswortFeld.Password = ""

        altatecClass.MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Hand, MessageBoxOptions.None)

        Exit Sub
      End If

      WriteREG("USERNAME_momentan", cbxUsernameUser.Name)
      WriteREG("USERPWD_momentan", altatecClass.Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))
      altatecClass.Username = cbxUsernameUser.Name

      'Verbindung neu aufbauen
      getDBConn()

      ' getDBConn is called just before this message is shown, and the message tells the user that
      ' the settings take effect after a restart.
      altatecClass.MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbCrLf & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnSaveConnection_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Shows the version of the entry assembly, read from its file via AssemblyName.GetAssemblyName
  ''' rather than from the running assembly. Hosted in another executable, this therefore reports
  ''' that program's version.
  ''' </summary>
  Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
    Try
      Dim assembly = System.Reflection.Assembly.GetExecutingAssembly()
      Dim entryAssemblyName As String = System.Reflection.Assembly.GetEntryAssembly().Location
      Dim myVersion As Version = System.Reflection.AssemblyName.GetAssemblyName(entryAssemblyName).Version

      altatecClass.MsgBox2(myVersion.ToString, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnVersion_Click", "")
    End Try

  End Sub

  Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
    Try
      Me.Close()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "rbiClose_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Window-level key handling; all logic is in HandleKeyEvent, so the shortcuts work regardless of
  ''' which child control has focus, as long as it lets the key bubble up.
  ''' </summary>
  Private Sub MainWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Try
      HandleKeyEvent(e)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "MainWindow_KeyDown", "")
    End Try
  End Sub

  ''' <summary>
  ''' F5 deletes the mail and closes the window, F6 prints through the ComCenter MainWindow.Print
  ''' helper with the browser document, and F12 closes. Other keys pass through untouched.
  ''' </summary>
  Private Sub HandleKeyEvent(ByVal e As KeyEventArgs)
    Try
      Select Case e.Key
        Case Key.F5
          Delete()
        Case Key.F6
          Global.altatec.comcenter.NET.MainWindow.Print(Email, WebBrowser1.Document)
        Case Key.F12
          Me.Close()
      End Select
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "HandleKeyEvent", "")
    End Try

  End Sub

#End Region

#Region "Load & Close"

  ''' <summary>
  ''' Wired to the attachment items, so sender is the ListViewItem and its DataContext is the
  ''' Anhangdatei. Files blocked by EMAIL_ATT are not opened, and .vcf and .ics go to WordModul.exe
  ''' instead of the shell association.
  ''' </summary>
  Private Sub HandleDoubleClick(sender As Object, e As RoutedEventArgs)
    Try
      Dim obj As ListViewItem = CType(sender, ListViewItem)
      Dim a As Anhangdatei = CType(obj.DataContext, Anhangdatei)

      ' The missing-file message does not stop the method, so execution still reaches the open
      ' attempt below.
      If Not FileExists(a.Fullname) Then
        MsgBox2($"Konnte Datei '{a.Fullname}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      End If

      ' Guards the four-character extension slice below, e.g. "a.b" would make Substring throw.
      If a.Fullname.Length < 4 Then
        Exit Sub
      End If

      If Not EMAIL_ATT(a.Filename, True) Then

        Dim extension As String = a.Fullname.ToLower.Substring(a.Fullname.Length - 4, 4)
        Select Case extension
          Case ".vcf"
            Shell3("WordModul.exe", a.Fullname, "", "", False, ProcessWindowStyle.Normal, True)

          Case ".ics"
            Shell3("WordModul.exe", a.Fullname, "", "", False, ProcessWindowStyle.Normal, True)

          Case Else
            ' Process.Start with a file path opens it with the program registered for its
            ' extension.
            System.Diagnostics.Process.Start(a.Fullname)
        End Select
      End If

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/HandleDoubleClick", "")
    End Try
  End Sub

  Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
    Try
      Close()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/btnClose_Click", "")
    End Try
  End Sub

#End Region

#Region "Email Buttons & handels"

  ''' <summary>
  ''' Replies to the sender. The mail's address, contact, project and sender fields go into
  ''' EmailVersenden, with "AW: " prepended to the subject and the original body and attachments
  ''' passed along. The two-argument If turns a Nothing from CStr into an empty string.
  ''' </summary>
  Sub Antworten()
    Try
      If Email IsNot Nothing Then
        WriteReg("SendEmail_EmailAktionArt", "1")

        altatecClass.EmailVersenden(If(CStr(Email.ALTATECNummer), ""),
                                 If(CStr(Email.AnsprechpartnerNummer), ""),
                                 Email.Projektnummer,
                                 Email.Ansprechpartner,
                                 Email.eFrom,
                                 String.Empty,
                                 String.Empty,
                                 "AW: " & Email.Betreff,
                                 String.Empty,
                                 String.Empty,
                                 String.Empty,
                                 ComcenterSQL.getMailbody(Email),
                                 ComcenterSQL.getAttachmentsString(Email.Nummer), False, False, False, False, False, False, False, False, False, Email.Nummer, Email.Berechtigungsstufe, String.Empty, False, String.Empty, String.Empty, True, True, False, False)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/Antworten", "")
    End Try
  End Sub

  ''' <summary>
  ''' Reply-all variant. It differs from Antworten only by passing the original CC list. A Nothing
  ''' CC makes EndsWith throw, which lands in the Catch, and nothing is sent.
  ''' </summary>
  Sub AllenAntworten()
    Try

      Dim sCC As String = ""
      sCC = Email.CC
      If Not sCC.EndsWith(";") Then sCC = sCC & ";"

      WriteReg("SendEmail_EmailAktionArt", "1")

      altatecClass.EmailVersenden(Email.ALTATECNummer,
                               Email.AnsprechpartnerNummer,
                               Email.Projektnummer,
                               Email.Ansprechpartner,
                               Email.eFrom,
                               sCC,
                               String.Empty,
                               "AW: " & Email.Betreff,
                               String.Empty,
                               String.Empty,
                               String.Empty,
                               ComcenterSQL.getMailbody(Email),
                               ComcenterSQL.getAttachmentsString(Email.Nummer), False, False, False, False, False, False, False, False, False, Email.Nummer, Email.Berechtigungsstufe, String.Empty, False, String.Empty, String.Empty, True, True, False, False)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "AllenAntworten", "")
    End Try
  End Sub

  ''' <summary>
  ''' Forwards to a contact picked in AdressSuchMaske. The recipient address is looked up from the
  ''' chosen contact number, and the subject gets "WG: ". Cancelling the dialog returns without
  ''' writing the action type.
  ''' </summary>
  Sub Weiterleiten() Handles btnWeiterleiten.Click
    Try
      ' The constructor arguments 0 and four empty strings start the search without a preset, and
      ' the dialog is modal.
      Dim AdrSucheMaske As AdressSuchMaske = New AdressSuchMaske(0, "", "", "", "")
      AdrSucheMaske.ShowDialog()

      If Not AdrSucheMaske.Abgebrochen Then
        If Email IsNot Nothing Then

          Dim sEmpfaenger = getEmailByASPNummer(If(CStr(AdrSucheMaske.ASPNummer), ""))
          WriteReg("SendEmail_EmailAktionArt", "2")

          'ALTATECNummer
          'Ansprechpartnernummer
          'Projektnummer
          'Ansprechpartner (name)
          'EMpfänger
          altatecClass.EmailVersenden(If(CStr(AdrSucheMaske.ALTATECNummer), ""),
                                   If(CStr(AdrSucheMaske.ASPNummer), ""),
                                   Email.Projektnummer,
                                   AdrSucheMaske.AnsprechpartnerName,
                                   sEmpfaenger,
                                   String.Empty,
                                   String.Empty,
                                   "WG: " & Email.Betreff,
                                   String.Empty,
                                   String.Empty,
                                   String.Empty,
                                   ComcenterSQL.getMailbody(Email),
                                   ComcenterSQL.getAttachmentsString(Email.Nummer), False, False, False, False, False, False, False, False, False, Email.Nummer, Email.Berechtigungsstufe, String.Empty, False, String.Empty, String.Empty, True, True, False, False)
        End If
      Else
        Exit Sub
      End If

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/Weiterleiten", "")
    End Try
  End Sub

  Private Sub btnWeiterleiten_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles btnWeiterleiten.MouseRightButtonUp
    Weiterleiten2()
  End Sub

  Private Sub btnLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles btnLoeschen.Click
    Try
      Delete()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/btnLoeschen_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Public and without event arguments. It stores the current size and position through
  ''' WindowHelper, so the constructor's FensterWiederherstellen restores them next time.
  ''' </summary>
  Public Sub btnSavePosition_Click()
    winHelp.SpeichereFensterParameter()
  End Sub

  ''' <summary>
  ''' LoescheEmail takes a list, so the single shown mail is wrapped in one. The window closes only
  ''' when the delete call returns without an exception.
  ''' </summary>
  Private Sub Delete()
    Try
      Dim emls As List(Of EmailItem) = New List(Of EmailItem)
      emls.Add(Email)
      ComcenterSQL.LoescheEmail(emls, altatecClass.Username)
      Me.Close()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "Delete", "")
    End Try
  End Sub

  Private Sub btnDrucken_Click(sender As Object, e As RoutedEventArgs) Handles btnDrucken.Click
    Try
      Global.altatec.comcenter.NET.MainWindow.Print(Email, WebBrowser1.Document)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnDrucken_Click", "")
    End Try

  End Sub

#End Region

#Region "Theme buttons"

  ''' <summary>
  ''' The WebBrowser is an HWND-hosted control that paints over WPF content. It is collapsed while
  ''' the ribbon's application menu is open so the menu stays visible, and shown again when the menu
  ''' closes.
  ''' </summary>
  Private Sub rrvMain_ApplicationMenuOpenStateChanged(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles rrvMain.ApplicationMenuOpenStateChanged
    Try
      If rrvMain.IsApplicationMenuOpen Then
        WebBrowser1.Visibility = Visibility.Collapsed
      Else
        WebBrowser1.Visibility = Visibility.Visible
        dpMain.Background = AltatecFarben.AltatecHintergrund
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "rrvMain_ApplicationMenuOpenStateChanged", "")
    End Try
  End Sub

  ''' <summary>
  ''' The handler inverts IsChecked itself and then branches on the resulting value. Checked shows
  ''' eText in the text box, unchecked shows the browser and refocuses the window. The Checked and
  ''' Unchecked handlers update the button caption.
  ''' </summary>
  Private Sub btnToggleKlartext_Click(sender As Object, e As RoutedEventArgs) Handles btnToggleKlartext.Click
    Try
      Dim t As Primitives.ToggleButton = CType(sender, Primitives.ToggleButton)

      t.IsChecked = Not t.IsChecked

      If t.IsChecked Then
        WebBrowser1.Visibility = Visibility.Collapsed
        txtKlarText.Text = Email.eText
      Else
        WebBrowser1.Visibility = Visibility.Visible
        Focus()
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnToggleKlartext_Click", "")
    End Try

  End Sub

#End Region

#Region "Designupdate"

  ' RIBBON-GRUPPE HOME

  ' - Öffnen

  Private Sub btnKundeOeffnen_Click(sender As Object, e As RoutedEventArgs) Handles btnKundeOeffnen.Click
    ' Opens the address record linked to the mail by its ALTATECNummer.
    Try
      AdresseOeffnen(Email.ALTATECNummer)

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnKundeOeffnen_Click", "")
    End Try
  End Sub

  ' - Erledigt

  Private Sub btnErledigt_Click(sender As Object, e As RoutedEventArgs) Handles btnErledigt.Click
    ' Marks the mail as done in the database and closes the viewer. If SetzeErledigt throws, the
    ' window stays open.
    Try
      ComcenterSQL.SetzeErledigt(Email.Nummer)
      Close()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnErledigt_Click", "")
    End Try
  End Sub

  ' RIBBON-GRUPPE TOOLS

  ' - Übersetzen
  ' - Vorlesen
  ' - Regelassistent

  Private Sub btnTranslate_Click(sender As Object, e As RoutedEventArgs) Handles btnTranslate.Click

    ' The selected text (or the whole text, see getSelectedText) is handed over through the
    ' TranslationQuelle registry value. The translation tool is then started on a worker thread so
    ' the UI is not blocked.
    Try
      Dim Quelltext As String = getSelectedText()
      WriteReg("TranslationQuelle", Quelltext)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnTranslate_Click", "")
    End Try
    ' The stored source and target language values are read first, with "en" and "de" as defaults.
    ' They are blanked and TranslationOhneUI is set to "0" for the call, then written back once
    ' Shell3 returns.
    Dim exe_Thread = New System.Threading.Thread(Sub()
                                                   Try
                                                     Dim Quelle As String = altatecClass.getREG("TranslationQuelleSpracheVon", "en")
                                                     Dim Dest As String = altatecClass.getREG("TranslationQuelleSpracheNach", "de")

                                                     WriteReg("TranslationQuelleSpracheVon", "")
                                                     WriteReg("TranslationQuelleSpracheNach", "")
                                                     WriteReg("TranslationOhneUI", "0")

                                                     altatecClass.Shell3("sysaLia.exe", "", "", "", True, ProcessWindowStyle.Normal, True)

                                                     WriteReg("TranslationQuelleSpracheVon", Quelle)
                                                     WriteReg("TranslationQuelleSpracheNach", Dest)

                                                   Catch ex As Exception
                                                     altatecClass.WriteErrLog(ex, "btnTranslate_Click/Thread", "")
                                                   End Try

                                                 End Sub)

    exe_Thread.Start()
  End Sub

  ''' <summary>
  ''' Writes the mail's user, subject, sender, recipient and text into the Regelassistent_* registry
  ''' values. It resets the two default-rule flags and the default folder, then starts WordModul.exe
  ''' with the Regelassistent argument.
  ''' </summary>
  Private Sub Oeffne_Regelassistent()
    Try
      Dim myEM As EmailItem = Email

      WriteREG("Regelassistent_User", myEM.Anwender)
      WriteREG("Regelassistent_Betreff", myEM.Betreff)
      WriteREG("Regelassistent_Absender", myEM.eFrom)
      WriteREG("Regelassistent_Empfaenger", myEM.eTo)
      WriteREG("Regelassistent_EText", myEM.eText)

      WriteREG("Regelassistent_DefaultRegel1", "0")
      WriteREG("Regelassistent_DefaultRegel2", "0")
      WriteREG("Regelassistent_DefaultOrdner", "")

      ' The third and fourth arguments are a window caption and a window class name.
      Shell3("WordModul.exe", "Regelassistent", "Email Regelassistent...", "ThunderRT6FormDC", False, ProcessWindowStyle.Normal, True)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "Oeffne_Regelassistent", "")
    End Try

  End Sub

  Private Sub btnRegelassistent_Click(sender As Object, e As RoutedEventArgs) Handles btnRegelassistent.Click
    Try
      Oeffne_Regelassistent()
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnRegelassistent_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Creates a follow-up entry for the mail: a German header with time, sender and subject, then
  ''' the plain text from GibKlarText. It is saved with the mail's contact, address, project and
  ''' mail number and the type "email".
  ''' </summary>
  Private Sub btnWVErstellen_Click(sender As Object, e As RoutedEventArgs) Handles btnWVErstellen.Click
    Try
      If Email IsNot Nothing Then
        Dim text As String = String.Empty
        ' Format uses the .NET custom pattern given here, so the spaces and colons inside "HH: mm
        ' : ss" appear literally in the text.
        text &= "Bitte beachten: Email vom " & Format(Email.Uhrzeit, "dd.MM.yyyy HH: mm : ss") & vbCrLf & vbCrLf
        text &= "Von:  " & Email.eFrom & vbCrLf
        text &= "Betreff: " & Email.Betreff & vbCrLf & vbCrLf

        text &= ComcenterSQL.GibKlarText(Email.Nummer)

        Dim sBetreff As String = $"Email: {Email.Betreff}"

        ' The current time and date are passed in several forms: long time, long date, and two
        ' "HH:mm" variants with and without the space.
        altatecClass.WiedervorlageSetzen(DateTime.Now.ToLongTimeString, DateTime.Now.ToLongDateString, Format(DateTime.Now, "HH:mm"), Format(DateTime.Now, "HH: mm"), sBetreff, Email.AnsprechpartnerNummer, Email.ALTATECNummer, Email.Ansprechpartner, text, Email.Projektnummer, Email.Nummer, "email")
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnWVErstellen_Click", "")
    End Try

  End Sub

#End Region

#Region "Listview Anlagen Rechtsklick"

  ''' <summary>
  ''' Copies each selected attachment not flagged by EMAIL_ATT into a folder picked by the user.
  ''' Cancelling leaves SelectedPath empty and nothing is copied. File.Copy does not overwrite, so
  ''' an existing target name throws and the Catch shows a message for the whole batch.
  ''' </summary>
  Private Sub menuMarkierteAnlagenSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuMarkierteAnlagenSpeichern.Click
    Try
      If listviewAttachments.SelectedItems.Count > 0 Then

        Dim fbd As New System.Windows.Forms.FolderBrowserDialog()
        fbd.ShowDialog()

        If Not String.IsNullOrEmpty(fbd.SelectedPath) Then
          For Each item As Anhangdatei In listviewAttachments.SelectedItems

            If Not EMAIL_ATT(item.Filename, True) Then
              If FileExists(item.Fullname) Then
                System.IO.File.Copy(item.Fullname, IO.Path.Combine(fbd.SelectedPath, item.Filename))
              Else
                If Not FileExists(item.Fullname) Then
                  MsgBox2($"Konnte Datei '{item.Fullname}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                End If
              End If
            End If
          Next
        End If
      End If

    Catch ex As Exception
      altatecClass.MsgBox2("Die Anlagen können im ausgewählten Ordner nicht gespeichert werden.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      altatecClass.WriteErrLog(ex, "menuMarkierteAnlagenSpeichern_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Same as saving the marked attachments, but it iterates every item in the list. An exception on
  ''' one file stops the loop, so later files are not copied.
  ''' </summary>
  Private Sub menuAlleAnlagenSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuAlleAnlagenSpeichern.Click
    Try
      Dim fbd As New System.Windows.Forms.FolderBrowserDialog()
      fbd.ShowDialog()

      If Not String.IsNullOrEmpty(fbd.SelectedPath) Then
        For Each x As Anhangdatei In listviewAttachments.Items
          If Not EMAIL_ATT(x.Filename, True) Then
            If FileExists(x.Fullname) Then
              System.IO.File.Copy(x.Fullname, IO.Path.Combine(fbd.SelectedPath, x.Filename))
            Else
              If Not FileExists(x.Fullname) Then MsgBox2($"Konnte Datei '{x.Fullname}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            End If
          End If
        Next
      End If
    Catch ex As Exception
      altatecClass.MsgBox2("Die Anlagen können im ausgewählten Ordner nicht gespeichert werden.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      altatecClass.WriteErrLog(ex, "menuAlleAnlagenSpeichern_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Opens only SelectedItem, the first of several selected attachments, with its shell association
  ''' after the EMAIL_ATT check and an existence check.
  ''' </summary>
  Private Sub btnAnlageOeffnen_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles btnAnlageOeffnen.Click

    If listviewAttachments.SelectedItems.Count > 0 Then
      Try
        Dim x As Anhangdatei = listviewAttachments.SelectedItem

        If x IsNot Nothing Then
          If x.Fullname IsNot Nothing Then
            If Not EMAIL_ATT(x.Filename, True) Then
              If FileExists(x.Fullname) Then
                System.Diagnostics.Process.Start(x.Fullname)
              Else
                If Not FileExists(x.Fullname) Then MsgBox2($"Konnte Datei '{x.Fullname}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
              End If
            End If
          End If
        End If
      Catch ex As Exception
        altatecClass.WriteErrLog(ex, "EmailShow/btnAnlageOeffnen_Click", "")
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Saves the selected attachments as documents of the mail's own address. The EMAIL_ATT check
  ''' uses SelectedItem, while SaveDocument then stores every selected item.
  ''' </summary>
  Private Sub btnAnlageAlsKundendokumentSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles btnAnlageAlsKundendokumentSpeichern.Click
    Try
      If listviewAttachments.SelectedItems.Count > 0 Then
        Try
          Dim x As Anhangdatei
          x = TryCast(listviewAttachments.SelectedItem, Anhangdatei)
          If x IsNot Nothing Then
            If Not EMAIL_ATT(x.Filename, True) Then
              SaveAs_Customer_Document("ADRESSE")
            End If
          End If
        Catch ex As Exception
          altatecClass.WriteErrLog(ex, "EmailShow/btnAnlageAlsKundendokumentSpeichern_Click_Blacklist", "")
        End Try

      End If

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/btnAnlageAlsKundendokumentSpeichern_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves the selected attachments as documents of another address chosen in AdressSuchMaske.
  ''' mASPAuswahlJN is set on the type before the dialog is shown, so the search runs with contact
  ''' selection switched off.
  ''' </summary>
  Private Sub menuAnlagenAlsDokumentFuerAnderenKundenSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuAnlagenAlsDokumentFuerAnderenKundenSpeichern.Click
    Try
      If listviewAttachments.SelectedItems.Count > 0 Then
        Dim ALTATECNummber As Long = 0

        Dim AdrSucheMaske As AdressSuchMaske = New AdressSuchMaske(0, "", "", "", "")
        AdressSuchMaske.mASPAuswahlJN = False
        AdrSucheMaske.ShowDialog()

        If Not AdrSucheMaske.Abgebrochen Then
          Try
            Dim x As Anhangdatei
            x = TryCast(listviewAttachments.SelectedItem, Anhangdatei)
            If x IsNot Nothing Then
              If Not EMAIL_ATT(x.Filename, True) Then
                ALTATECNummber = AdrSucheMaske.ALTATECNummer
                SaveDocument(ALTATECNummber, "ADRESSE")
              End If
            End If
          Catch ex As Exception
            altatecClass.WriteErrLog(ex, "EmailShow/menuAnlagenAlsDokumentFuerAnderenKundenSpeichern_Click_Blacklist", "")
          End Try

        End If
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/menuAnlagenAlsDokumentFuerAnderenKundenSpeichern_Click", "")
    End Try

  End Sub

  ''' <summary>
  ''' Saves the selected attachments as project documents. A non-empty Projektnummer from
  ''' ProjektAuswahlFenster counts as a choice, but the value passed to SaveDocument is the dialog's
  ''' Nummer.
  ''' </summary>
  Private Sub menuAnlagenAlsDokumentProjektSpeichern_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuAnlagenAlsDokumentProjektSpeichern.Click
    Try
      If listviewAttachments.SelectedItems.Count > 0 Then

        Dim frmProjektAuswahl As New ProjektAuswahlFenster()
        frmProjektAuswahl.ShowDialog()

        If Not String.IsNullOrEmpty(frmProjektAuswahl.Projektnummer) Then

          Try
            Dim x As Anhangdatei
            x = TryCast(listviewAttachments.SelectedItem, Anhangdatei)
            If x IsNot Nothing Then
              If Not EMAIL_ATT(x.Filename, True) Then
                SaveDocument(frmProjektAuswahl.Nummer, "PROJEKT")
              End If
            End If
          Catch ex As Exception
            altatecClass.WriteErrLog(ex, "EmailShow/menuAnlagenAlsDokumentFuerAnderenKundenSpeichern_Click_Blacklist", "")
          End Try

        End If
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/menuAnlagenAlsDokumentFuerAnderenKundenSpeichern_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Shortcut for SaveDocument with the mail's own ALTATECNummer. sWAS selects the document area,
  ''' and only "ADRESSE" is passed in this window.
  ''' </summary>
  Private Sub SaveAs_Customer_Document(ByVal sWAS As String)
    Try
      Call SaveDocument(Email.ALTATECNummer, sWAS)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/SaveAs_Customer_Document", "")
    End Try
  End Sub

  ''' <summary>
  ''' For each selected attachment that exists on disk, it fills the shared altatecSET_Dokument
  ''' instance and calls RunSaveDokument. The subject comes from an InputBox that defaults to the
  ''' file name. Missing files are skipped without a message.
  ''' </summary>
  Private Sub SaveDocument(ByVal DS_ID_Nr As Long, ByVal WAS As String)
    Try
      For Each item As Anhangdatei In listviewAttachments.SelectedItems
        If FileExists(item.Fullname) Then
          ' The singleton instance is overwritten for every file, so the four assignments must all
          ' happen before RunSaveDokument on each pass.
          altatecSET_Dokument.Instance.sDSNummer = DS_ID_Nr
          altatecSET_Dokument.Instance.sBetreff = InputBox("Bitte geben Sie einen Betreff ein!", "Abfrage!", item.Filename)
          altatecSET_Dokument.Instance.sQuellDatei = item.Fullname
          altatecSET_Dokument.Instance.sWAS = WAS
          altatecSET_Dokument.Instance.RunSaveDokument()
        End If
      Next
    Catch ex As Exception
      altatecClass.MsgBox2("Ein Fehler ist beim Speichern aufgetreten." & vbCrLf & vbCrLf & ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
      altatecClass.WriteErrLog(ex, "EmailShow/SaveDocument", "")
    End Try
  End Sub

  ''' <summary>
  ''' Opens the folder that holds the attachments. If EMAIL_ATT flags any attachment, the folder is
  ''' refused with a warning. Exceptions during that check are swallowed, leaving the flag False.
  ''' </summary>
  Private Sub menuOrdnerOeffnen_Click(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuOrdnerOeffnen.Click
    Dim noZugriffMarker As Boolean = False

    Try

      For i As Integer = 0 To listviewAttachments.Items.Count - 1
        Dim itm As Anhangdatei = CType(listviewAttachments.Items(i), Anhangdatei)
        If EMAIL_ATT(itm.Filename, False) Then
          noZugriffMarker = True
          Exit For
        End If
      Next
    Catch ex As Exception : End Try

    If noZugriffMarker Then
      MsgBox2("Dieser Ordner kann aus Sicherheitsgründen nicht geöffnet werden. Für weitere Informationen wenden Sie sich bitte an Ihren altatec.administrator.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Exclamation, MessageBoxOptions.None)
      Exit Sub
    End If

    Try
      If listviewAttachments IsNot Nothing Then
        If listviewAttachments.Items.Count > 0 Then
          'Listviewitem anhand Index holen
          Dim a As Anhangdatei = CType(listviewAttachments.Items(0), Anhangdatei)

          ' The folder is found by cutting the file name out of the first item's full path:
          ' "C:\Mail\42\rechnung.pdf" minus "rechnung.pdf" gives "C:\Mail\42\". Only the first
          ' attachment's folder is used.
          Dim path As String = a.Fullname.Replace(a.Filename, "")

          'Prüfen ob die Datei vorhanden + ausführen
          If DirExists(path, False) Then
            Process.Start(path)
          Else
            If Not DirExists(a.Fullname, False) Then MsgBox2($"Konnte den Pfad '{a.Fullname}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
          End If
        End If
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/menuOrdnerOeffnen_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Deletes the selected attachment files permanently after a Yes/No confirmation, then reloads
  ''' the attachment list. Files that no longer exist produce a message per file instead.
  ''' </summary>
  Private Sub menuMarkierteAnlagenloeschen_Click(Sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles menuMarkierteAnlagenLoeschen.Click
    Dim frage As Boolean = False
    Dim toDeletePath As String

    Try
      frage = False
      If MsgBox2("Möchten Sie die markierten Anhänge löschen?", MessageBoxButton.YesNo, "Achtung!", MessageBoxImage.Exclamation, MessageBoxOptions.None) = MessageBoxResult.Yes Then
        frage = True
      Else
        frage = False
      End If

      If frage Then
        If listviewAttachments IsNot Nothing Then
          If listviewAttachments.Items.Count > 0 Then

            'Anhang selektiert (markiert)?
            If listviewAttachments.SelectedItems.Count = 1 Then
              Dim selItem As Anhangdatei = listviewAttachments.SelectedItem
              toDeletePath = selItem.Fullname

              If FileExists(toDeletePath) Then
                ' DeletePermanently bypasses the recycle bin. OnlyErrorDialogs with DoNothing on
                ' cancel means no progress UI is shown and a cancelled error dialog does not
                ' throw.
                My.Computer.FileSystem.DeleteFile(toDeletePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
              Else
                MsgBox2($"Konnte den Pfad '{toDeletePath}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
              End If
            Else
              For Each marked As Anhangdatei In listviewAttachments.SelectedItems
                toDeletePath = marked.Fullname

                If FileExists(toDeletePath) Then
                  My.Computer.FileSystem.DeleteFile(toDeletePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                Else
                  MsgBox2($"Konnte den Pfad '{toDeletePath}' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                End If
              Next
            End If

            Load_Attachments()
          End If
        End If
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/menuMarkierteAnlagenloeschen_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Opens the raw HTML body, without the wrapper added in Load_EMail, in the default program for
  ''' .html files. It writes the file only when the ALTATEC folder under My Documents already
  ''' exists.
  ''' </summary>
  Private Sub btnInBrowserOeffnen_Click(sender As Object, e As RoutedEventArgs) Handles btnInBrowserOeffnen.Click
    Try

      If DirExists(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "ALTATEC"), False) Then
        My.Computer.FileSystem.WriteAllText(tmpPath, ComcenterSQL.GibHTMLText(Email.Nummer), False)
        Process.Start(tmpPath)
      End If

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/btnInBrowserOeffnen_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Before closing, a non-empty remark is saved to the database and the temporary HTML file is
  ''' removed. Errors are logged and do not cancel the close.
  ''' </summary>
  Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    Try
      If Not txtBemerkungen.Text = "" Then
        Call UpdateBemerkung()
      End If

      If FileExists(tmpPath) Then
        File.Delete(tmpPath)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/MainWindow_Closing", "")
    End Try
  End Sub

#End Region

#Region "Listviews"

  ''' <summary>
  ''' Keeps the attachment context menu from opening when there are no attachments, since every
  ''' entry works on list items.
  ''' </summary>
  Private Sub _lviewMacroActionsContextMenu_Opening(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles _lviewMacroActionsContextMenu.Opening
    Try
      If listviewAttachments.Items.Count = 0 Then _lviewMacroActionsContextMenu.IsOpen = False
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/_lviewMacroActionsContextMenu_Opening", "")
    End Try
  End Sub

  ''' <summary>
  ''' Shows the customer status and branch for the mail's address. The background colour is derived
  ''' from the status text alone, before the branch is appended. Appending first would make the
  ''' exact string match in gibStatusFarbe fail.
  ''' </summary>
  Private Sub txtKundenstatus_Loaded(sender As Object, e As RoutedEventArgs) Handles txtKundenstatus.Loaded
    Try
      Dim tb As TextBlock = DirectCast(sender, TextBlock)

      tb.Text = ComcenterSQL.GibKundenstatus(Email)
      tb.Background = gibStatusFarbe(tb.Text)

      Dim branche = ComcenterSQL.GibBranche(Email)
      If Not String.IsNullOrEmpty(branche) Then
        ' The separator is used only when a status exists: status "Tippgeber" with branch "Handel"
        ' gives "Tippgeber | Handel", while an empty status gives just "Handel".
        tb.Text &= If(String.IsNullOrEmpty(tb.Text), "", " | ") & branche
      End If

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "txtKundenstatus_Loaded", "")
    End Try
  End Sub

  ''' <summary>
  ''' Maps exact status texts to a background brush: four texts give LightGreen, three give
  ''' LightPink, one gives Yellow. Any other text, including an empty one, gives LightBlue. Matching
  ''' is case- and punctuation-sensitive.
  ''' </summary>
  Private Function gibStatusFarbe(status As String) As SolidColorBrush
    Try
      Select Case status
        Case "Interessent - Bevorzugt behandeln!!", "Tippgeber", "Darf durchgestellt werden", "Neukunde bevorzugt behandeln"
          Return Brushes.LightGreen
        Case "Achtung! Mitbewerber!", "Problemkunde! Immer GN anlegen!", "Immer Vorkasse!"
          Return Brushes.LightPink
        Case "Kein WV! Support nur via Hotline!!!"
          Return Brushes.Yellow
        Case Else
          Return Brushes.LightBlue
      End Select
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "gibStatusFarbe", "")
    End Try

    Return Brushes.LightBlue
  End Function

  ''' <summary>
  ''' Hands the mail to the info database through registry values and then starts AltatecMail.exe
  ''' with "Info_Add".
  ''' </summary>
  Private Sub btnSendeZuInfoDB_Click(sender As Object, e As RoutedEventArgs) Handles btnSendeZuInfoDB.Click
    Try

      Dim dateien As String = ""
      Dim anhänge As List(Of String) = ComcenterSQL.getAttachments(Email.Nummer)
      ' Attachment paths are joined with a trailing "|": two files "a.pdf" and "b.doc" give
      ' "a.pdf|b.doc|", and no attachments give an empty string.
      For dInd As Integer = 0 To anhänge.Count - 1
        dateien &= anhänge.Item(dInd)
        dateien &= "|"
      Next

      WriteReg("Info_Add_Betreff", Email.Betreff)
      WriteReg("Info_Add_Body", Email.eText)
      WriteReg("Info_Add_Dateien", dateien)
      WriteReg("Info_Add_Quelle", "Aus Email von " & Email.Uhrzeit)

      Shell3("AltatecMail.exe", "Info_Add", "", "", False, ProcessWindowStyle.Normal, True)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnSendeZuInfoDB_Click", "")
    End Try

  End Sub

  ''' <summary>
  ''' Creates a project for the mail through AddProjektCalnedex. This happens only when no project
  ''' number is set yet and the ALTATECNummer is neither 999999999 nor 0. Attachments are then
  ''' mapped to the project and the number is stored on the mail.
  ''' </summary>
  Private Sub btnProjektanlegen_Click(sender As Object, e As RoutedEventArgs) Handles btnProjektanlegen.Click
    Try
      ' DBNullConverterString lets a DBNull or Nothing project number count as empty, so only
      ' those and whitespace-only values pass this check.
      If altatecClass.DBNullConverterString(Email.Projektnummer).Trim = "" Then
        If Email.ALTATECNummer <> 999999999 Then
          If Email.ALTATECNummer <> 0 Then

            Email.Projektnummer = altatecClass.AddProjektCalnedex(Email.ALTATECNummer, Email.AnsprechpartnerNummer)

            ' And evaluates both sides. Attachment mapping runs only when the mail has attachments
            ' and AddProjektCalnedex returned a non-empty number. The result is reported to the
            ' console only.
            If Email.HasAttachment And Email.Projektnummer <> "" Then
              Dim anhangUebertragen As Boolean = ProjektDateianhang.MapEmailAnhangToProject(Email)
              If anhangUebertragen Then
                Console.WriteLine("Anhang den Projekten zugeordnet")
              Else
                Console.WriteLine("Anhang den Projekten NICHT zugeordnet")
              End If
            End If


            ComcenterSQL.SetzeProjektnummer(Email)

          Else
            altatecClass.MsgBox2("Bitte ordnen Sie diese Email noch einer Adresse zu!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)

          End If
        Else
          altatecClass.MsgBox2("Bitte ordnen Sie diese Email noch einer Adresse zu!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End If
      Else
        altatecClass.MsgBox2("Diese Email wurde schon einem Projekt zugeordnet!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)

      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnProjektAnlegen_Click", "")
    End Try

  End Sub

  ''' <summary>
  ''' Lets the user pick a project for the mail. gProjektNo is set to the current number while the
  ''' dialog is open and reset to "" afterwards. An empty Projektnummer from the dialog means no
  ''' choice and nothing is stored.
  ''' </summary>
  Private Sub btnProjektzuordnen_Click(sender As Object, e As RoutedEventArgs) Handles btnProjektzuordnen.Click
    Try
      gProjektNo = Email.Projektnummer
      Dim frmProjektAuswahl As New ProjektAuswahlFenster()
      frmProjektAuswahl.ShowDialog()
      If Not String.IsNullOrEmpty(frmProjektAuswahl.Projektnummer) Then
        Email.Projektnummer = frmProjektAuswahl.Projektnummer
        ComcenterSQL.SetzeProjektnummer(Email)
      End If
      gProjektNo = ""
    Catch ex As Exception
      altatecClass.MsgBox2("Projektnummer konnte nicht gesetzt werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Try
  End Sub

  ''' <summary>
  ''' Opens the mail's project in the project management program. The Projektnummer is passed
  ''' through two registry values, and the program path is derived from the stored SUCHE value.
  ''' </summary>
  Private Sub btnProjektopen_Click(sender As Object, e As RoutedEventArgs) Handles btnProjektopen.Click
    Try
      'RegEintätrge schreiben
      If Not Email.Projektnummer.Trim = "" Then
        WriteREG("ProjektALTATECNummerOeffnen", "1")
        WriteREG("ProjektProjektNummerOeffnen", Email.Projektnummer)
        Dim path As String = getREG("SUCHE", "")
        ' The last 13 characters of the stored path are cut off and ALTATEC_.EXE appended:
        ' "C:\Prog\ABCDEFGHI.exe" becomes "C:\Prog\ALTATEC_.EXE". A value shorter than 13
        ' characters throws, and the Catch shows the message box.
        path = path.Substring(0, path.Length - 13)
        path &= "ALTATEC_.EXE"

        If FileExists(path) Then
          ShellWait(path, "Projektverwaltung", ProcessWindowStyle.Normal)
        End If
      End If
    Catch ex As Exception
      altatecClass.MsgBox2("Projektnummer konnte nicht gesetzt werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Try

  End Sub

#Region "Text-to-Speech"

  ''' <summary>
  ''' Reads aloud the selected text, or the whole text when nothing is selected, through
  ''' TextToSpeech.
  ''' </summary>
  Private Sub btnVorlesen_Click(sender As Object, e As RoutedEventArgs) Handles btnVorlesen.Click
    Try
      Dim selectedText As String = getSelectedText()
      TextToSpeech(selectedText)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnVorlesen_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' In plain-text mode it returns the text box selection or, if that is empty, the full text. In
  ''' HTML mode the browser selection is read through MSHTML. On an exception it returns an empty
  ''' string.
  ''' </summary>
  Private Function getSelectedText() As String
    Try
      If btnToggleKlartext.IsChecked Then
        If Not String.IsNullOrEmpty(txtKlarText.SelectedText) Then
          Return txtKlarText.SelectedText
        Else
          Return txtKlarText.Text
        End If
      Else
        Return getSelektierterTextFromWebbrowser(WebBrowser1)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "getSelectedText", "")
    End Try

    Return String.Empty
  End Function

  Public Sub TextToSpeech(sText As String)
    Try
      ' Text-to-Speech
      Dim TTS As String = getSVariable("texttospeech", "Wenn Ja wird die Sprachausgabe in altatec aktiviert!", "false", altatecClass.e_altatec_return_type.e_String, False, False, "", False)

      If TTS.Equals("true") Then
        Dim tempAuswahl As String = sText

        ' VB Trim removes only spaces, so trimming and cutting a leading CRLF alternate. "  " &
        ' vbCrLf & "  " & vbCrLf & "Hallo " becomes "Hallo" after two rounds. With seven rounds,
        ' at most seven leading line breaks are stripped.
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If

        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If
        tempAuswahl = Trim(tempAuswahl)
        If Strings.Left(tempAuswahl, 2) = vbCrLf Then
          tempAuswahl = Strings.Right(tempAuswahl, Len(tempAuswahl) - 2)
        End If

        tempAuswahl = Trim(tempAuswahl)
        sText = tempAuswahl

        ' The cleaned text is handed to lansaNo.exe through the SpeechText registry value before
        ' the program is started.
        WriteReg("SpeechText", sText)
        Shell3("lansaNo.exe", "", "", "", False, ProcessWindowStyle.Normal, True)
      Else
        HilfeOeffnenWIKI("Text-to-Speech", "", False)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "TextToSpeech", "")
    End Try
  End Sub

  ''' <summary>
  ''' On Error Resume Next skips any failing line, so a missing document or selection gives Nothing
  ''' instead of an exception. A selection whose type is not "text" (e.g. "None") returns the whole
  ''' body text, otherwise the selected range's text.
  ''' </summary>
  Public Function getSelektierterTextFromWebbrowser(ByVal WB As WebBrowser) As String
    On Error Resume Next
    Dim iDoc As mshtml.IHTMLDocument2 = DirectCast(WB.Document, mshtml.IHTMLDocument2)
    Dim sel As mshtml.IHTMLSelectionObject = iDoc.selection
    If sel Is Nothing Then
      Return Nothing
    End If
    If LCase(sel.type) <> "text" Then
      Return iDoc.body.innerText
    End If
    Dim rng As mshtml.IHTMLTxtRange = sel.createRange
    getSelektierterTextFromWebbrowser = rng.text
    rng = Nothing
    sel = Nothing
    iDoc = Nothing
  End Function

#End Region

  ''' <summary>
  ''' Opens the log dialog for this mail modally. The viewer is blocked until it closes.
  ''' </summary>
  Private Sub btnEmailLog_Click(sender As Object, e As RoutedEventArgs) Handles btnEmailLog.Click
    Try
      Dim dlg As frmEmailLog = New frmEmailLog(Email)
      dlg.ShowDialog()

    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnEmailLog_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves the plain text from the database, not what the browser shows. SaveFile asks for the
  ''' target file.
  ''' </summary>
  Private Sub btnSaveAsText_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveAsText.Click
    Try
      Dim tmp As mshtml.IHTMLDocument2
      tmp = WebBrowser1.Document
      Dim html As String = tmp.body.innerHTML
      Dim txt As String = ComcenterSQL.GibKlarText(Email.Nummer)
      SaveFile(txt)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnSaveAsText_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves only the body's innerHTML from the loaded document, so the head and meta tags added in
  ''' Load_EMail are not included.
  ''' </summary>
  Private Sub btnSaveAsHTML_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveAsHTML.Click
    Try
      Dim tmp As mshtml.IHTMLDocument2
      tmp = WebBrowser1.Document
      SaveFile(tmp.body.innerHTML, True)
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnSaveAsHTML_Click", "")
    End Try
  End Sub

  ''' <summary>
  ''' Asks for a target file with a .txt or .html filter and overwrites it with the text, since
  ''' append is False. Cancelling leaves FileName empty and nothing is written.
  ''' </summary>
  Private Sub SaveFile(txt As String, Optional isHTML As Boolean = False)
    Try
      Dim sfd As System.Windows.Forms.SaveFileDialog
      sfd = New System.Windows.Forms.SaveFileDialog
      If isHTML Then
        sfd.Filter = "HTML-Dateien (*.html)|*.html"
      Else
        sfd.Filter = "Textdateien (*.txt)|*.txt"
      End If
      sfd.ShowDialog()

      If Not sfd.FileName = "" Then
        My.Computer.FileSystem.WriteAllText(sfd.FileName, txt, False)
      End If
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "SaveFile", "")
    End Try
  End Sub

  ''' <summary>
  ''' Keeps the caption and icon of btnTextHtml in step with the toggle: checked means the text
  ''' view.
  ''' </summary>
  Private Sub btnToggleKlartext_Checked(sender As Object, e As RoutedEventArgs) Handles btnToggleKlartext.Checked
    Try
      btnTextHtml.Text = "Text"
      btnTextHtml.Icon = Icons.Text_160
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnToggleKlartext_Checked", "")
    End Try
  End Sub

  ''' <summary>
  ''' Unchecked means the browser view, so the caption switches back to "HTML".
  ''' </summary>
  Private Sub btnToggleKlartext_Unchecked(sender As Object, e As RoutedEventArgs) Handles btnToggleKlartext.Unchecked
    Try
      btnTextHtml.Text = "HTML"
      btnTextHtml.Icon = Icons.Html_StrictDocument_160
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "btnToggleKlartext_Unchecked", "")
    End Try
  End Sub

  ''' <summary>
  ''' Moves the mail to a folder chosen in MailMoveWindow. The dialog runs on its own STA thread,
  ''' which WPF needs for any window. Closing is sent back with Dispatcher.BeginInvoke because this
  ''' window belongs to the UI thread.
  ''' </summary>
  Private Sub btnMove_Click(sender As Object, e As RoutedEventArgs) Handles btnMove.Click
    Dim t = New System.Threading.Thread(
      Sub()
        Try
          Dim mMW = New MailMoveWindow()

          mMW.ShowDialog()

          If Not mMW.Abgebrochen Then
            ComcenterSQL.VerschiebeInOrdner(Email, mMW.SelectedPath.SQL_Ordnerpfad, mMW.SelectedPath.Anwender)
            Dispatcher.BeginInvoke(Sub()
                                     Me.Close()
                                   End Sub)
          End If
        Catch ex As Exception
          altatecClass.WriteErrLog(ex, "btnMove_Click", "")
        End Try
      End Sub)

    t.TrySetApartmentState(System.Threading.ApartmentState.STA)
    t.Start()
  End Sub

  ''' <summary>
  ''' Moves the mail into another user's "Posteingang" folder, using the same STA thread and
  ''' dispatcher pattern as btnMove_Click. The dialog's title text is replaced by the Titel
  ''' initializer after construction.
  ''' </summary>
  Private Sub btnMoveToPerson_Click(sender As Object, e As RoutedEventArgs) Handles btnMoveToPerson.Click
    Dim t = New System.Threading.Thread(
      Sub()
        Try
          Dim mMW = New PersonenauswahlFenster("Email kopieren zu...") With {.Titel = "E-Mail verschieben zu..."}
          mMW.ShowDialog()

          If Not mMW.Abgebrochen Then
            ComcenterSQL.VerschiebeInOrdner(Email, "Posteingang", mMW.Anwender.Name)
            Dispatcher.BeginInvoke(Sub()
                                     Me.Close()
                                   End Sub)
          End If
        Catch ex As Exception
          altatecClass.WriteErrLog(ex, "btnMoveToPerson_Click", "")
        End Try
      End Sub)

    t.TrySetApartmentState(System.Threading.ApartmentState.STA)
    t.Start()
  End Sub


#End Region

#Region "Designupdate 2"

  ''' <summary>
  ''' Raised twice by ForceBrowserDraw on the UI thread. Subscribers resize the browser so it
  ''' repaints.
  ''' </summary>
  Public Event CallBrowserResize As EventHandler Implements IMainWindow.CallBrowserResize
  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


  'Den Browser zwingen sich neu zu zeichnen
  Public Sub ForceBrowserDraw() Implements IMainWindow.ForceBrowserDraw
    ' Raises CallBrowserResize, waits 100 ms, then raises it again. The wait happens on a worker
    ' thread so the UI thread is not blocked, and each raise is marshalled with Dispatcher.Invoke
    ' because handlers touch UI elements.
    Dim t = New System.Threading.Thread(
      Sub()
        'Browser resizen damit er sich neu zeichnet
        Me.Dispatcher.Invoke(Sub()
                               RaiseEvent CallBrowserResize(Me, New EventArgs())
                             End Sub)

        'wait a bit
        System.Threading.Thread.Sleep(100)

        'Browser resizen damit er sich neu zeichnet
        Me.Dispatcher.Invoke(Sub()
                               RaiseEvent CallBrowserResize(Me, New EventArgs())
                             End Sub)
      End Sub)

    t.Start()
  End Sub

#End Region

#Region "Neu Buttons"

  Private Sub btnTicket_Click(sender As Object, e As RoutedEventArgs) Handles btnTicket.Click
    ' Ticket, order and quote creation each pass the mail number through the AddKorrID registry
    ' value. AltatecMail.exe is then started with the matching command and the start key from
    ' GetStartKey.
    altatecClass.WriteReg("AddKorrID", Email.Nummer.ToString)
    altatecClass.Shell3("AltatecMail.exe", "AddTicket " & altatecClass.GetStartKey(False), "", "", False, ProcessWindowStyle.Normal, True)
  End Sub

  Private Sub btnAuftrag_Click(sender As Object, e As RoutedEventArgs) Handles btnAuftrag.Click
    altatecClass.WriteReg("AddKorrID", Email.Nummer.ToString)
    altatecClass.Shell3("AltatecMail.exe", "AddAuftrag " & altatecClass.GetStartKey(False), "", "", False, ProcessWindowStyle.Normal, True)
  End Sub

  Private Sub btnAngebot_Click(sender As Object, e As RoutedEventArgs) Handles btnAngebot.Click
    altatecClass.WriteReg("AddKorrID", Email.Nummer.ToString)
    altatecClass.Shell3("AltatecMail.exe", "AddAngebot " & altatecClass.GetStartKey(False), "", "", False, ProcessWindowStyle.Normal, True)
  End Sub


#Region "ICS-Anhang"

  ''' <summary>
  ''' Passes the first collected .ics attachment to WordModul.exe. With no .ics attachment, Item(0)
  ''' throws and the Catch logs it.
  ''' </summary>
  Private Sub btnALTATECImport_Click(sender As Object, e As RoutedEventArgs) Handles btnALTATECImport.Click
    Try
      Dim a As Anhangdatei = icsAttachments.Item(0)
      If a.Fullname.Length < 4 Then
        Exit Sub
      End If

      Dim extension As String = a.Fullname.ToLower.Substring(a.Fullname.Length - 4, 4)
      Select Case extension
        Case ".ics"
          Shell3("WordModul.exe", a.Fullname, "", "", False, ProcessWindowStyle.Normal, True)

        Case Else
      End Select
    Catch ex As Exception
      altatecClass.WriteErrLog(ex, "EmailShow/btnALTATECImport", "")
    End Try
  End Sub

#End Region


#End Region

#Region "Bemerkung"

  ''' <summary>
  ''' Stores the remark text in InterneBemerkungen of the korrespondenz row for this mail.
  ''' Backslashes are doubled and single quotes doubled inside the SQL literal: O'Neil\A becomes
  ''' O''Neil\\A. Failures go to the database log instead of the error log.
  ''' </summary>
  Private Sub UpdateBemerkung()
    Try
      Dim interneBemerkung As String = String.Empty
      Dim text As String = txtBemerkungen.Text.Trim

      Dim sql As String = ""

      If text IsNot Nothing Then
        ' The replacements must happen in this order: doubling backslashes first keeps the quotes
        ' added by the second replacement from being affected.
        sql = "UPDATE korrespondenz SET InterneBemerkungen='" & text.Replace("\", "\\").Replace("'", "''") & "' WHERE Nummer=" & Email.Nummer & ";"
      Else
        sql = ""
      End If

      If sql = "" Then
        Exit Sub
      End If
      SQLExecute(sql, "", False)

    Catch ex As Exception
      altatecClass.WriteLineToDBLog(getErr(ex), Email.Nummer.ToString, "Fehler", "TxtBemerkungen_LostFocus", altatecClass.Username, True, False, "", "", 0L)
    End Try
  End Sub

#End Region

#Region "Admin Close Algorithmus"

  Public Property AdminClose As AdminCloseWatcher


  ''' <summary>
  ''' The admin close watcher is started once the window has loaded. The handler is attached before
  ''' CheckFile so an exit request raised during the first check is not missed.
  ''' </summary>
  Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    Try
      AdminClose = New AdminCloseWatcher()

      AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
      AdminClose.CheckFile()
    Catch ex As Exception
      System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())
    End Try
  End Sub

  Private Sub OnExitRequest()
    ' Invoked through the application dispatcher so the message box runs on the UI thread,
    ' whatever thread raises ExitRequest. It only shows a notice and does not close the window.
    My.Application.Dispatcher.Invoke(Sub()
                                       altatecClass.MsgBox2("Es stehen Wartungsarbeiten an. Bitte beenden Sie alle altatec-Programme.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                                     End Sub)
  End Sub

#End Region

End Class
