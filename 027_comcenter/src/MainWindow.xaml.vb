Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls

''' <summary>
''' Main mail window. The constructor reads the connection and user settings, may dial a VPN, loads
''' the Posteingang table and builds the folder tree and user list, either from cached setting
''' strings or from the database. Choosing a user in ComboUser rebuilds the tree for that user.
''' Choosing a folder calls LoadTabelle with that user and the folder path. Choosing a grid row
''' shows its message in WEBBrowser1 through EmailHTMLTextLaden. Ribbon buttons move or delete the
''' selected rows by changing korrespondenz, then reload the current folder.
''' </summary>
Public Class MainWindow

    Private TimerCounter1 As Long
    ''' <summary>
    ''' Set back to zero by mouse activity over the grid, ribbon and folder tree, by grid selection
    ''' changes and after deletes.
    ''' </summary>
    Private TimerCounter2 As Long
    ''' <summary>
    ''' Set True only at the end of the constructor's main Try block. ComboUser_SelectionChanged
    ''' checks it, so filling the user combo during start-up does not rebuild the tree. If any
    ''' start-up step throws, it stays False and later user changes never rebuild the tree.
    ''' </summary>
    Private mSchonGeladenJN As Boolean

    ''' <summary>
    ''' LoadTabelle writes the user and folder of the most recent table load into these two fields.
    ''' </summary>
    Private sLetzterUser As String = ""
    Private sLetzterOrdner As String = ""

    ''' <summary>
    ''' This is a field rather than a local because dispatcherTimer2_Tick must stop it.
    ''' MainWindow_Loaded starts it with a four-second interval.
    ''' </summary>
    Private dt2 As New System.Windows.Threading.DispatcherTimer

#Region "Grid Laden"

    ''' <summary>
    ''' DBGrid1 is bound to this collection. LoadTabelle clears it, then replaces it with a new
    ''' collection built from the query result and rebinds the grid each time.
    ''' </summary>
    Public Property Mails As New ObservableCollection(Of Korrespondenz)

#End Region


    Private Sub DBGrid1_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DBGrid1.MouseDown
        TimerCounter2 = 0
    End Sub
    Private Sub DBGrid1_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles DBGrid1.MouseEnter
        TimerCounter2 = 0
    End Sub
    Private Sub DBGrid1_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles DBGrid1.MouseLeave
        TimerCounter2 = 0
    End Sub


    Private Sub RadRibbonView1_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles RadRibbonView1.MouseMove
        TimerCounter2 = 0
    End Sub

    Private Sub Treeview1_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Treeview1.MouseMove
        TimerCounter2 = 0
    End Sub

    Private Sub DBGrid1_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles DBGrid1.MouseMove
        TimerCounter2 = 0
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so no Closing or Closed events of this window run;
    ''' Button_Beenden_Click does the same.
    ''' </summary>
    Private Sub btn_w_Exit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btn_w_Exit.Click
        End
    End Sub

    ''' <summary>
    ''' Caption buttons for the window. Restoring shows the maximize button and hides this one, and
    ''' btn_w_Max_Click does the reverse, so one of the two is visible at a time. DoEvents pumps the
    ''' Windows Forms message loop between steps so each change is processed before the next.
    ''' </summary>
    Private Sub btn_w_Fenster_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btn_w_Fenster.Click
        System.Windows.Forms.Application.DoEvents()
        Me.WindowState = System.Windows.WindowState.Normal
        System.Windows.Forms.Application.DoEvents()
        btn_w_Max.Visibility = System.Windows.Visibility.Visible
        System.Windows.Forms.Application.DoEvents()
        btn_w_Fenster.Visibility = System.Windows.Visibility.Collapsed
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub btn_w_Max_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btn_w_Max.Click
        System.Windows.Forms.Application.DoEvents()
        Me.WindowState = System.Windows.WindowState.Maximized
        System.Windows.Forms.Application.DoEvents()
        btn_w_Max.Visibility = System.Windows.Visibility.Collapsed
        System.Windows.Forms.Application.DoEvents()
        btn_w_Fenster.Visibility = System.Windows.Visibility.Visible
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub btn_w_Min_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btn_w_Min.Click
        System.Windows.Forms.Application.DoEvents()
        Me.WindowState = System.Windows.WindowState.Minimized
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub Button_Vorlesen_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Moves every selected grid row into the Erledigt subfolder of Posteingang and reloads the
    ''' current folder. The tree path gets its backslashes doubled, which LoadTabelle expects and
    ''' undoes. With no tree selection the cast throws and Posteingang is used instead.
    ''' </summary>
    Private Sub Button_Erledigt_Click(sender As Object, e As RoutedEventArgs)
        Dim sOrdner$ = ""
        Dim sUser$ = ""
        Try

            sOrdner = CType(Treeview1.SelectedItem, RadTreeViewItem).FullPath
            sOrdner = sOrdner.Replace("\", "\\")
        Catch
            sOrdner = "Posteingang"
        End Try

        ' The folder owner whose rows are reloaded comes from ComboUser, not from the signed-in
        ' user.
        Dim objUser As brinoFen.altatecUser = CType(ComboUser.SelectedItem, brinoFen.altatecUser)
        sUser = objUser.UserName

        ' Only the first three letters are compared, so Faxeingang, Faxausgang and their Archiv
        ' subfolders (paths such as "Faxeingang\\Archiv") are all refused.
        If sOrdner.Substring(0, 3).ToUpper = "FAX" Then
            brinoFen.altatecClass.MsgBox2("Diese Funktion kann nur auf Emails angewendet werden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, MessageBoxOptions.DefaultDesktopOnly)
        ElseIf DBGrid1.SelectedItems.Count = 0 Then
            brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine oder mehrere Emails in der Tabelle aus!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, MessageBoxOptions.DefaultDesktopOnly)
        Else
            For i As Integer = 0 To DBGrid1.SelectedItems.Count - 1
                ' Under MySQL's backslash escaping this literal is stored as Posteingang, one
                ' backslash and Erledigt. That is the same path form LoadTabelle queries after
                ' undoing the doubled backslashes.
                brinoFen.altatecClass.SQLExecute("UPDATE korrespondenz SET ePfad='Posteingang\\\Erledigt' WHERE Nummer=" & CType(DBGrid1.SelectedItems(i), Korrespondenz).Nummer & ";", "")
            Next
            ' Reloads the folder the user was viewing, so the moved rows drop out of the grid.
            LoadTabelle(sUser, sOrdner)
        End If
    End Sub

    Private Sub Button_Un_gelesen_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_Verschieben_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_Drucken_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' In the top-level Gelöschte Objekte and Spam folders, the selected rows are deleted from
    ''' korrespondenz after a Yes/No question. In every other folder they are only moved to
    ''' Gelöschte Objekte by changing ePfad. Either way the folder is reloaded and the preview
    ''' refreshed.
    ''' </summary>
    Private Sub Button_Loeschen_Click(sender As Object, e As RoutedEventArgs)
        Dim sOrdner$ = ""
        Dim sUser$ = ""
        Dim i As Integer
        Dim sNummern$ = ""

        Try
            sOrdner = CType(Treeview1.SelectedItem, RadTreeViewItem).FullPath
            sOrdner = sOrdner.Replace("\", "\\")
        Catch
            sOrdner = "Posteingang"
        End Try

        Dim objUser As brinoFen.altatecUser = CType(ComboUser.SelectedItem, brinoFen.altatecUser)
        sUser = objUser.UserName


        ' The comparison uses the doubled-backslash path, so only the top-level nodes themselves
        ' match exactly; any deeper path falls to Case Else.
        Select Case sOrdner
            Case "Gelöschte Objekte", "Spam"

                ' The question comes before the selection check, so with nothing selected the user
                ' first confirms and then sees the selection warning.
                If brinoFen.altatecClass.MsgBox2("Wollen Sie die ausgewählten Emails/Telefaxe wirklich endgültig löschen?", MessageBoxButton.YesNo, "Abfrage!", MessageBoxImage.Question, MessageBoxOptions.DefaultDesktopOnly) = MessageBoxResult.Yes Then
                    If DBGrid1.SelectedItems.Count = 0 Then
                        brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine oder mehrere Emails in der Tabelle aus!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, MessageBoxOptions.DefaultDesktopOnly)
                    Else
                        For i = 0 To DBGrid1.SelectedItems.Count - 1
                            ' Builds a comma list of row numbers for a single IN clause. Rows 12
                            ' and 15 give "12,15,", and the trim below turns it into "12,15". The
                            ' Count check above guarantees at least one entry, so the trim never
                            ' sees an empty string.
                            sNummern = sNummern & CType(DBGrid1.SelectedItems(i), Korrespondenz).Nummer & ","
                        Next
                        sNummern = sNummern.Substring(0, sNummern.Length - 1)
                        brinoFen.altatecClass.SQLExecute("DELETE From korrespondenz WHERE Nummer In (" & sNummern & ");", "")
                        LoadTabelle(sUser, sOrdner)
                    End If
                End If

            Case Else

                If DBGrid1.SelectedItems.Count = 0 Then
                    brinoFen.altatecClass.MsgBox2("Bitte wählen Sie zuerst eine oder mehrere Emails in der Tabelle aus!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Warning, MessageBoxOptions.DefaultDesktopOnly)
                Else
                    For i = 0 To DBGrid1.SelectedItems.Count - 1
                        sNummern = sNummern & CType(DBGrid1.SelectedItems(i), Korrespondenz).Nummer & ","
                    Next
                    sNummern = sNummern.Substring(0, sNummern.Length - 1)
                    ' Rows moved here stay in korrespondenz and are listed again when Gelöschte
                    ' Objekte is opened.
                    brinoFen.altatecClass.SQLExecute("UPDATE korrespondenz SET ePfad='Gelöschte Objekte' WHERE Nummer In (" & sNummern & ");", "")
                    LoadTabelle(sUser, sOrdner)
                End If
        End Select


        ' If the reloaded grid has no selected row, the cast throws and the empty Catch skips the
        ' preview.
        TimerCounter2 = 0
        Dim sNummer As String
        Try
            sNummer = CType(DBGrid1.SelectedItem, Korrespondenz).Nummer.ToString
            EmailHTMLTextLaden(sNummer)
        Catch
        End Try
    End Sub

    Private Sub Button_Weiterleiten_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_AllenAntworten_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_Antworten_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Opens Testform as a modal dialog; this window waits until it closes.
    ''' </summary>
    Private Sub Button_Neu_Click(sender As Object, e As RoutedEventArgs)
        Dim TestformX As New Testform
        TestformX.ShowDialog()
    End Sub

    Private Sub Button_Suche_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_KundeOpen_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_Wiedervorlage_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub Button_Beenden_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        End
    End Sub

    ''' <summary>
    ''' Tests the connection values typed in the backstage fields without saving them. It builds a
    ''' MySQL connection string with pooling off, opens and closes it, and reports success or the
    ''' MySqlException message. Only MySqlException is caught, so other errors from the string or
    ''' Open leave this handler.
    ''' </summary>
    Private Sub Button_BackStageTesten_OnClick(sender As Object, e As RoutedEventArgs) Handles Button_BackStageTesten.OnClick

        Me.Cursor = Cursors.Wait

        Dim sConString As String = ""
        Dim sSQLCon As String = "server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false"
        sConString = String.Format(sSQLCon, Text_Server.Text, Text_User.Text, Text_PWD.Password, Text_Datenbank.Text, Text_Port.Text)

        Dim Con4 As New MySqlConnection()

        Try
            Con4.ConnectionString = sConString
            Con4.Open()

        Catch ex As MySqlException
            Me.Cursor = Cursors.Arrow
            brinoFen.altatecClass.MsgBox2(ex.Message, MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End Try
        Con4.Close()
        brinoFen.altatecClass.MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
        Me.Cursor = Cursors.Arrow
    End Sub


    Private Sub Button_BackStageSpeichern_OnClick(sender As Object, e As RoutedEventArgs) Handles Button_BackStageSpeichern.OnClick
        DBEinstellungenSpeichern()
    End Sub

    ''' <summary>
    ''' Stores the tree column width and the height of grid row 3 as text. MainWindow_Loaded reads
    ''' them back with defaults of 220 and 500 and converts them to Double.
    ''' </summary>
    Private Sub Button_BackStageLayoutSpeichern_OnClick(sender As Object, e As RoutedEventArgs) Handles Button_BackStageLayoutSpeichern.OnClick
        brinoFen.altatecClass.WriteReg("ComCenterCol0Width", HauptGrid.ColumnDefinitions(0).Width.ToString)
        brinoFen.altatecClass.WriteReg("ComCenterRow3Height", HauptGrid.RowDefinitions(3).Height.ToString)

    End Sub

    ''' <summary>
    ''' Clearing both cached strings makes the next constructor run call TreeLadenDB and LadeUserDB,
    ''' which then write fresh caches.
    ''' </summary>
    Private Sub Button_BackStageTreeReload_OnClick(sender As Object, e As RoutedEventArgs) Handles Button_BackStageTreeReload.OnClick
        brinoFen.altatecClass.WriteReg("ComCenterUserSave", "")
        brinoFen.altatecClass.WriteReg("ComCenterTreeSave", "")
        brinoFen.altatecClass.MsgBox2("Wenn Sie nun das comcenter neu starten wird der Ordnerbaum neu aus der Datenbank gelsen!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
    End Sub

    ''' <summary>
    ''' Swaps the Telerik theme for the whole application by removing the merged dictionaries and
    ''' loading the nine theme dictionaries from the theme assembly. For example, "Office_Blue"
    ''' gives /Telerik.Windows.Themes.Office_Blue;component/Themes/System.Windows.xaml as the first
    ''' source.
    ''' </summary>
    Private Sub ChangesStyle(sTheme As String)
        sTheme = "/Telerik.Windows.Themes." & sTheme

        ' Clearing removes every application-level merged dictionary, not only an earlier theme,
        ' so anything else merged there is dropped as well.
        System.Windows.Application.Current.Resources.MergedDictionaries.Clear()
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/System.Windows.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.Input.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.Navigation.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.Data.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.DataVisualization.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.Docking.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.GridView.xaml", UriKind.RelativeOrAbsolute)})
        System.Windows.Application.Current.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = New System.Uri(sTheme & ";component/Themes/Telerik.Windows.Controls.RibbonView.xaml", UriKind.RelativeOrAbsolute)})
    End Sub

    ''' <summary>
    ''' The theme is set before InitializeComponent so controls are created with it. Then settings
    ''' are read, the VPN is dialled if needed, the Posteingang table is loaded, and the tree and
    ''' user list are built. Everything in the first Try shares one Catch, so a failure skips the
    ''' remaining start-up steps but the window still opens.
    ''' </summary>
    Public Sub New()
        Try

            StyleManager.ApplicationTheme = New Office_BlueTheme
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

            If brinoFen.altatecClass.DB_ConnString = "" Then
                ' Only runs when no connection string is held yet; LoadTabelle and every query
                ' below use DB_ConnString.
                brinoFen.altatecClass.DatenLaden()
            End If

            Text_Server.Text = brinoFen.altatecClass.getREG("ODBCSERVER", "localhost")
            Text_Datenbank.Text = brinoFen.altatecClass.getREG("ODBCDBName", "ALTATEC")
            Text_User.Text = brinoFen.altatecClass.getREG("ODBCUser", "root")
            ' Stored passwords go through Entschlüsseln before they are shown;
            ' DBEinstellungenSpeichern writes them back through Verschlüsseln with the same second
            ' argument.
            Text_PWD.Password = brinoFen.altatecClass.Entschlüsseln(brinoFen.altatecClass.getREG("ODBCKennwort", ""), 1)
            Text_Port.Text = brinoFen.altatecClass.getREG("ODBCPORT", "3306")
            Text_VPN.Text = brinoFen.altatecClass.getREG("VPNConnect", "")
            Text_AnwenderPWD.Password = brinoFen.altatecClass.Entschlüsseln(brinoFen.altatecClass.getREG("USERPWD_momentan", ""), 1)

            ' The stored current user becomes the shared Username used by LoadTabelle, TreeLadenDB
            ' and LadeUserDB.
            brinoFen.altatecClass.Username = brinoFen.altatecClass.getREG("USERNAME_momentan", "")
            Text_Anwender.Text = brinoFen.altatecClass.Username

            ' Runs before any query so the server can be reached when the table loads; the
            ' constructor blocks while it dials and polls.
            VPNConnect()

            ' The table is loaded before the tree exists, so the first view is the signed-in
            ' user's Posteingang.
            LoadTabelle(brinoFen.altatecClass.Username, "Posteingang")


            Dim sUserSave$
            Dim sTreeSave$


            'Zaehler zurücksetzen
            'Wen über 10 gekommen dann userliste und tree neu aus db nehmen
            Dim iAnzahlStarts As Integer = CInt(CLng(brinoFen.altatecClass.getREG("StartAnzahl", "0")))
            ' Start counter: stored values 0 to 10 are incremented, and the start that reads 11
            ' resets it to 0 and clears both caches. From a fresh 0, that means eleven starts use
            ' the caches and the twelfth rebuilds from the database.
            If iAnzahlStarts > 10 Then
                brinoFen.altatecClass.WriteReg("StartAnzahl", "0")

                brinoFen.altatecClass.WriteReg("ComCenterTreeSave", "")
                brinoFen.altatecClass.WriteReg("ComCenterUserSave", "")
            Else
                'zaehler hochzählen
                iAnzahlStarts += 1
                brinoFen.altatecClass.WriteReg("StartAnzahl", iAnzahlStarts.ToString)
            End If


            'Treeview laden
            sTreeSave = brinoFen.altatecClass.getREG("ComCenterTreeSave", "")
            ' An empty cache means the tree is built from the database, which also writes a new
            ' cache. The cache is empty on a first start, after the reset above, or after a
            ' backstage button cleared it.
            If sTreeSave = "" Then
                TreeLadenDB(brinoFen.altatecClass.Username)
            Else
                TreeLadenReg(sTreeSave)
            End If

            'Userliste laden
            sUserSave = brinoFen.altatecClass.getREG("ComCenterUserSave", "")
            If sUserSave = "" Then
                LadeUserDB()
            Else
                ' From the cache only the first user is loaded (True), so the combo starts with
                ' one entry. ComboUser_DropDownOpened then sees one item and loads the full list
                ' when the user opens it.
                LadeUserReg(sUserSave, True)
            End If

            mSchonGeladenJN = True

        Catch
            ' Resets the busy indicator and cursor that LoadTabelle sets, in case it threw before
            ' restoring them.
            DBGrid1.IsBusy = False
            Me.Cursor = Cursors.Arrow
        End Try

        Try

            ' The theme runs in its own Try, so a bad stored name only leaves the default theme
            ' and does not affect the start-up above.
            Dim sStyle As String = brinoFen.altatecClass.getREG("altatec_style", "")
            If sStyle.Trim <> "" Then
                Combo_Style.Text = sStyle
                ChangesStyle(sStyle)
            Else
                Combo_Style.Text = "Office_Blue"
            End If

        Catch
        End Try

        brinoFen.altatecClass.BilderLaden(True, Nothing)

    End Sub

    ''' <summary>
    ''' Restores the saved layout, starts the clock and preview timers, and sets the grid's default
    ''' sort and optional grouping. All steps share one Try, so if a stored width or height does not
    ''' convert to Double, none of the later steps run.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            HauptGrid.ColumnDefinitions(0).Width = New GridLength(CType(brinoFen.altatecClass.getREG("ComCenterCol0Width", "220"), Double))
            HauptGrid.RowDefinitions(3).Height = New GridLength(CType(brinoFen.altatecClass.getREG("ComCenterRow3Height", "500"), Double))

            Text_Status1.Text = "altatec.comcenter.net Version: " & My.Application.Info.Version.ToString
            Text_Status2.Text = ""
            ' Keeps the first 16 characters of the culture's date-time text. With a dd.MM.yyyy
            ' HH:mm:ss format, that is the date plus hours and minutes.
            Text_Status4.Text = Date.Now.ToString.Substring(0, 16)

            ' Create a DispatcherTimer with one minute interval
            Dim dt1 As New System.Windows.Threading.DispatcherTimer()
            ' The one-minute timer only refreshes the status clock through dispatcherTimer_Tick.
            AddHandler dt1.Tick, AddressOf dispatcherTimer_Tick
            dt1.Interval = New TimeSpan(0, 1, 0)
            dt1.Start()

            'Bei Selection Changed Inhalt anzeigen
            AddHandler dt2.Tick, AddressOf dispatcherTimer2_Tick
            ' Four seconds after load, the preview of the grid's current item is shown;
            ' dispatcherTimer2_Tick decides when the timer stops.
            dt2.Interval = New TimeSpan(0, 0, 4)
            dt2.Start()

            ' SortDescriptor viaXAML verzögert erzeugen
            Dim sortDescriptor1 As New Telerik.Windows.Data.SortDescriptor()
            ' Newest rows first, by Datum3 descending.
            sortDescriptor1.Member = "Datum3"
            sortDescriptor1.SortDirection = System.ComponentModel.ListSortDirection.Descending
            DBGrid1.SortDescriptors.Add(sortDescriptor1)


            ' The setting defaults to True, so grouping by Datum is on unless the checkbox was
            ' unchecked. Setting IsChecked here also fires the Checked handler, which writes True
            ' again.
            If CBool(brinoFen.altatecClass.getREG("StartDatumGruppiert", CStr(True))) Then
                Check_StartGruppe.IsChecked = True

                Dim grouper As New Telerik.Windows.Data.GroupDescriptor()
                grouper.Member = "Datum"
                grouper.SortDirection = System.ComponentModel.ListSortDirection.Ascending
                grouper.DisplayContent = "Gruppiert nach Datum"
                DBGrid1.GroupDescriptors.Add(grouper)
            End If

        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Fills ComboUser from the cached user string that LadeUserDB writes, one "name|picture path"
    ''' line per user. With Nur1LadenJN only the first line is used. A line with fewer than two
    ''' fields throws, and the outer Catch abandons the load before ItemsSource is set.
    ''' </summary>
    Private Sub LadeUserReg(s As String, Nur1LadenJN As Boolean)
        Try
            Dim userZeilen$()
            Dim userZeilen2$()
            Dim sUser$ = ""
            Dim sUserBild$ = ""

            Try
                ' Items.Clear throws while ItemsSource is set, as it is after any earlier load.
                ' The inner Catch swallows that, and the new ItemsSource below replaces the list
                ' anyway.
                ComboUser.Items.Clear()
            Catch
            End Try

            Dim Mailer As New ObservableCollection(Of brinoFen.altatecUser)

            ' Lines were written with vbCrLf. Splitting on CR leaves each LF at the start of the
            ' next piece, which Trim removes. The trailing empty piece is skipped by the blank
            ' check in the loop.
            userZeilen2 = s.Split(CType(vbCr, Char))
            If Nur1LadenJN = True Then
                userZeilen = userZeilen2(0).Split(CType("|", Char))
                sUser = userZeilen(0).Trim
                sUserBild = userZeilen(1).Trim
                Mailer.Add(New brinoFen.altatecUser(sUser, sUserBild))
            Else
                For i As Integer = 0 To userZeilen2.Length - 1
                    If userZeilen2(i).Trim <> "" Then
                        userZeilen = userZeilen2(i).Split(CType("|", Char))
                        sUser = userZeilen(0).Trim
                        sUserBild = userZeilen(1).Trim
                        Mailer.Add(New brinoFen.altatecUser(sUser, sUserBild))
                    End If
                Next
            End If

            ComboUser.ItemsSource = Mailer
            ' Selecting index 0 raises ComboUser_SelectionChanged, which rebuilds the tree only
            ' once mSchonGeladenJN is True.
            ComboUser.SelectedIndex = 0

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds ComboUser's list from the database. The current user comes first, then each user
    ''' listed for the current user under KontenSperren whose reverse entry has Gruppennummer2 equal
    ''' to "0". The list is bound to ComboUser and cached as "name|picture" lines for LadeUserReg.
    ''' </summary>
    Private Sub LadeUserDB()
        Dim sSQL As String = ""
        Dim sRegUser$ = ""
        Dim Mailer As ObservableCollection(Of brinoFen.altatecUser) = Nothing

        'eigentümer laden
        Try
            Dim Con9 As New MySqlConnection
            Try
                Con9.ConnectionString = brinoFen.altatecClass.DB_ConnString
                Con9.Open()
            Catch ex As MySqlException
                Exit Sub
            End Try

            Dim sTitle$ = ""
            Dim sAnrede$ = ""
            Dim Cmd As MySqlCommand
            Dim dr As MySqlDataReader = Nothing
            Dim iEigentuemer&

            ' The current user's number is looked up only to form the picture file name.
            sSQL = "SELECT Nummer FROM s_user Where Username=@Username;"
            Cmd = New MySqlCommand(sSQL, Con9)
            Cmd.Parameters.AddWithValue("@Username", If(brinoFen.altatecClass.Username, ""))
            dr = Cmd.ExecuteReader()
            ' With no s_user row, the list starts empty and Exit Try skips adding the current
            ' user, but the group query below still runs.
            If Not dr.Read() Then
                Con9.Close()
                Mailer = New ObservableCollection(Of brinoFen.altatecUser)
                Exit Try
            End If
            iEigentuemer = CType(dr.GetString("Nummer"), Int64)
            Con9.Close()

            Mailer = New ObservableCollection(Of brinoFen.altatecUser)
            Dim sFileName$ = ""

            ' The picture name is the database name, "_usr", the number and ".jpg" under
            ' BilderPfad, so database Mail and number 7 give Mail_usr7.jpg. Users from the group
            ' query use "_s_user" instead of "_usr".
            sFileName = System.IO.Path.Combine(brinoFen.altatecClass.BilderPfad, brinoFen.altatecClass.DB_Datenbank & "_usr" & iEigentuemer & ".jpg")
            Mailer.Add(New brinoFen.altatecUser(brinoFen.altatecClass.Username, sFileName))
            sRegUser = sRegUser & brinoFen.altatecClass.Username & "|" & sFileName & vbCrLf

        Catch
        End Try


        ' Two connections are needed because Dr1 stays open on Con1 while each per-user query
        ' runs, and MySQL Connector/NET allows one open reader per connection.
        Dim Con1 As New MySqlConnection
        Dim Con2 As New MySqlConnection
        Try
            Con1.ConnectionString = brinoFen.altatecClass.DB_ConnString
            Con1.Open()
        Catch ex As MySqlException
            Exit Sub
        End Try
        Try
            Con2.ConnectionString = brinoFen.altatecClass.DB_ConnString
            Con2.Open()
        Catch ex As MySqlException
            Con1.Close()
            Exit Sub
        End Try
        Try

            Dim Cmd1 As MySqlCommand
            Dim Cmd2 As MySqlCommand
            Dim Dr1 As MySqlDataReader = Nothing
            Dim Dr2 As MySqlDataReader = Nothing

            sSQL = "SELECT Gruppen.Name1 As User, Gruppen.Gruppennummer2, Gruppen.Gruppennummer3, s_user.Nummer As UserNummer, s_user.Anrede as UserAnrede "
            sSQL = sSQL & "FROM Gruppen INNER JOIN s_user ON Gruppen.Name1 = s_user.Username "
            ' Candidates are rows whose Gruppenname is the current user, in group KontenSperren,
            ' with Gruppennummer3 = 0. They are joined to s_user for each user's number.
            sSQL = sSQL & "WHERE (((Gruppen.Gruppenname)=@Username) AND ((Gruppen.Gruppe)='KontenSperren') AND ((Gruppen.Gruppennummer3)=0)) "
            sSQL = sSQL & "ORDER BY User;"

            Cmd1 = New MySqlCommand(sSQL, Con1)
            Cmd1.Parameters.AddWithValue("@Username", If(brinoFen.altatecClass.Username, ""))
            Dr1 = Cmd1.ExecuteReader

            While Dr1.Read = True

                ' Looks up the reverse row, with the candidate as Gruppenname and the current user
                ' as Name1. The candidate is added only if that row exists and its Gruppennummer2
                ' is "0".
                sSQL = "SELECT Gruppennummer2 FROM gruppen WHERE Gruppe = 'KontenSperren' AND Gruppenname = @Gruppenname AND Name1 = @Username;"
                Cmd2 = New MySqlCommand(sSQL, Con2)
                Cmd2.Parameters.AddWithValue("@Gruppenname", Dr1.GetString("User"))
                Cmd2.Parameters.AddWithValue("@Username", If(brinoFen.altatecClass.Username, ""))
                Dr2 = Cmd2.ExecuteReader()
                If Dr2.HasRows Then
                    Dr2.Read()
                    If Dr2.GetString("Gruppennummer2") = "0" Then
                        ' If the first block failed before Mailer was created, Mailer is Nothing
                        ' here. The Add then throws into the Catch below, which closes both
                        ' connections and writes no cache.
                        Mailer.Add(New brinoFen.altatecUser(Dr1.GetString("User"), System.IO.Path.Combine(brinoFen.altatecClass.BilderPfad, brinoFen.altatecClass.DB_Datenbank & "_s_user" & Dr1.GetString("UserNummer") & ".jpg")))
                        sRegUser = sRegUser & Dr1.GetString("User") & "|" & System.IO.Path.Combine(brinoFen.altatecClass.BilderPfad, brinoFen.altatecClass.DB_Datenbank & "_s_user" & Dr1.GetString("UserNummer") & ".jpg") & vbCrLf
                    End If
                End If
                Dr2.Close()

            End While
            Dr1.Close()

            Con1.Close()
            Con2.Close()

            ComboUser.ItemsSource = Mailer
            ComboUser.SelectedIndex = 0

            ' The cache is written only after the whole list was read, so a failure leaves the
            ' previous cache in place.
            brinoFen.altatecClass.WriteReg("ComCenterUserSave", sRegUser)

        Catch
            Con1.Close()
            Con2.Close()
        End Try
    End Sub

    Public Sub dispatcherTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Text_Status4.Text = Date.Now.ToString.Substring(0, 16)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shows the preview of the grid's current item, then stops dt2. If there is no current item
    ''' yet, the cast throws before Stop, so the timer keeps firing every four seconds until an item
    ''' is available.
    ''' </summary>
    Public Sub dispatcherTimer2_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim sNummer As String = CType(DBGrid1.Items.CurrentItem, Korrespondenz).Nummer
            EmailHTMLTextLaden(sNummer)

            dt2.Stop()

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Dials only when the VPN field has text and the database server does not answer a ping; the
    ''' field's content is only tested for being non-blank. It starts rasphone with -d and the fixed
    ''' entry name in the arguments, waits for it to exit, then polls with pings. A ping exception
    ''' ends the method through the Catch.
    ''' </summary>
    Private Sub VPNConnect()
        Try
            Dim myProcess As System.Diagnostics.Process
            Dim myProcessStartInfo As System.Diagnostics.ProcessStartInfo

            If Text_VPN.Text.Trim <> "" Then

                If My.Computer.Network.Ping(brinoFen.altatecClass.getREG("ODBCSERVER", "localhost")) = False Then

                    myProcessStartInfo = New System.Diagnostics.ProcessStartInfo("rasphone.exe", System.Convert.ToString(" -d ") & "Firmen-VPN")
                    myProcess = New System.Diagnostics.Process()
                    myProcess.StartInfo = myProcessStartInfo
                    myProcess.Start()
                    myProcess.WaitForExit()


                    Dim iCount1 As Int32
                    Do
                        iCount1 = iCount1 + 1
                        ' iCount1 starts at 0, so pings run for counts 1 to 15, with a one-second
                        ' sleep after each failed one, and count 16 exits. That is at most about
                        ' 15 seconds of waiting on the UI thread.
                        If iCount1 > 15 Then Exit Do
                        If My.Computer.Network.Ping(brinoFen.altatecClass.getREG("ODBCSERVER", "localhost")) = True Then
                            Exit Do
                        End If
                        System.Threading.Thread.Sleep(1000)

                    Loop While True

                End If
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the folder tree from the cached string that TreeLadenDB writes, one
    ''' "parent|folder|subfolder|image" line per entry, split on CR and trimmed as in LadeUserReg. A
    ''' line with fewer than four fields throws, and the Catch keeps the tree built so far. Nodes
    ''' are added to Treeview1 without clearing it first.
    ''' </summary>
    Private Sub TreeLadenReg(s As String)
        Try
            Dim treeZeilen$()
            Dim treeWörter$()
            Dim treeChild As RadTreeViewItem = Nothing
            Dim TreeChild2 As RadTreeViewItem = Nothing
            Dim TreeChild3 As RadTreeViewItem = Nothing
            Dim ParentFolder$ = ""
            Dim Folder1$ = ""
            Dim Folder2$ = ""
            Dim Bild$ = ""

            treeZeilen = s.Split(CType(vbCr, Char))

            For i As Integer = 0 To treeZeilen.Length - 1

                If treeZeilen(i).Trim <> "" Then
                    'Posteingang|Ausg|||
                    treeWörter = treeZeilen(i).Split(CType("|", Char))
                    ParentFolder = treeWörter(0).Trim
                    Folder1 = treeWörter(1).Trim
                    Folder2 = treeWörter(2).Trim
                    Bild = treeWörter(3).Trim

                    ' Posteingang lines depend on order. The line with empty folder fields creates
                    ' the Posteingang node, and later Posteingang lines add their folder, and
                    ' optional subfolder, under that node held in treeChild. TreeLadenDB writes
                    ' the root line before its subfolders.
                    If ParentFolder = "Posteingang" Then
                        If Folder1 = "" And Folder2 = "" Then
                            treeChild = New RadTreeViewItem()
                            treeChild.Header = ParentFolder
                            treeChild.FontSize = 16
                            treeChild.DefaultImageSrc = Bild
                            Treeview1.Items.Add(treeChild)
                            treeChild.IsExpanded = True
                        ElseIf Folder1.Trim <> "" Then
                            'Children
                            TreeChild2 = New RadTreeViewItem()
                            TreeChild2.Header = Folder1
                            TreeChild2.DefaultImageSrc = Bild
                            treeChild.Items.Add(TreeChild2)

                            If Folder2.Trim <> "" Then
                                TreeChild3 = New RadTreeViewItem()
                                TreeChild3.Header = Folder2
                                TreeChild3.DefaultImageSrc = Bild
                                TreeChild2.Items.Add(TreeChild3)
                            End If
                        End If
                    Else
                        ' Every other line creates its own top-level node. So "Gesendete
                        ' Objekte|Archiv||mail-settings-icon.png" yields the parent and its single
                        ' child together, both with the line's one image; a third level is not
                        ' built here.
                        treeChild = New RadTreeViewItem()
                        treeChild.Header = ParentFolder
                        treeChild.FontSize = 16
                        treeChild.DefaultImageSrc = Bild
                        Treeview1.Items.Add(treeChild)

                        'Children
                        If Folder1.Trim <> "" Then
                            TreeChild2 = New RadTreeViewItem()
                            TreeChild2.Header = Folder1
                            TreeChild2.DefaultImageSrc = Bild
                            treeChild.Items.Add(TreeChild2)
                        End If
                    End If


                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the folder tree for sUser: fixed top-level folders in a fixed order, then
    ''' Posteingang's subfolders from the Gruppen table, then more fixed folders. Alongside, it
    ''' builds the cache string for TreeLadenReg. The cache is written only when sUser is the
    ''' signed-in user, so browsing another user's folders does not replace the user's own cached
    ''' tree.
    ''' </summary>
    Private Sub TreeLadenDB(sUser As String)

        Treeview1.Items.Clear()

        Dim sSave$ = ""

        Dim treeChild As New RadTreeViewItem()
        treeChild.Header = "Gelöschte Objekte"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Papierkorb.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Gelöschte Objekte|||ComCenter_Papierkorb.png" & vbCrLf


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Gesendete Objekte"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Ausgang.png"
        Treeview1.Items.Add(treeChild)

        Dim TreeChild2 As New RadTreeViewItem()
        TreeChild2.Header = "Archiv"
        TreeChild2.DefaultImageSrc = "mail-settings-icon.png"
        treeChild.Items.Add(TreeChild2)
        ' Gesendete Objekte gets no cache line of its own. TreeLadenReg recreates it from this
        ' child line, so on a cached start it shows the child's image.
        sSave = sSave & "Gesendete Objekte|Archiv||mail-settings-icon.png" & vbCrLf

        Dim TreeChild3 As RadTreeViewItem


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Wird gesendet"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Ausgang.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Wird gesendet|||ComCenter_Ausgang.png" & vbCrLf


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Spam"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Achtung.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Spam|||ComCenter_Achtung.png" & vbCrLf


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Postausgang"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Ausgang.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Postausgang|||ComCenter_Ausgang.png" & vbCrLf


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Posteingang"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Eingang.png"
        Treeview1.Items.Add(treeChild)
        ' Posteingang is cached as its own line because TreeLadenReg needs the root line before
        ' the subfolder lines that follow.
        sSave = sSave & "Posteingang|||ComCenter_Eingang.png" & vbCrLf

        ' treeChild still refers to the Posteingang node, and the subfolders read below are added
        ' to it. If the connection cannot be opened, the method returns here with only the folders
        ' added so far and writes no cache.
        Dim Con4 As New MySqlConnection
        Try
            Con4.ConnectionString = brinoFen.altatecClass.DB_ConnString
            Con4.Open()
        Catch ex As MySqlException
            Exit Sub
        End Try


        Dim sPfadRoh$ = ""
        Dim sPfad$ = ""
        Dim dr As MySqlDataReader = Nothing
        ' Under MySQL escaping, the LIKE pattern matches names that start with Posteingang
        ' followed by a backslash. So only Posteingang's subfolders are returned, sorted by name.
        Dim sSQL$ = "SELECT Gruppenname FROM Gruppen Where Gruppe='Emailordner' AND GruppennameE=@User And Gruppenname Like 'Posteingang\\\%' Order by Gruppenname;"

        Dim cmd As New MySqlCommand(sSQL, Con4)
        cmd.Parameters.AddWithValue("@User", If(sUser, ""))

        dr = cmd.ExecuteReader
        While dr.Read
            sPfadRoh = dr.GetString("Gruppenname")
            ' Takes everything after the first backslash. For "Posteingang\Erledigt" (length 20),
            ' InStr returns 12 and Substring(12, 8) gives "Erledigt". A deeper name keeps its
            ' remaining backslashes in the header.
            sPfad = sPfadRoh.Substring(InStr(sPfadRoh, "\"), sPfadRoh.Length - InStr(sPfadRoh, "\", CompareMethod.Text))

            ' Subfolders whose name contains PRIVAT, in any letter case, are left out when another
            ' user's tree is shown.
            If sUser <> brinoFen.altatecClass.Username And sPfadRoh.ToUpper.Contains("PRIVAT") = True Then
                'Nix machen
            ElseIf sPfadRoh.Contains("\") = True Then
                TreeChild2 = New RadTreeViewItem()
                TreeChild2.Header = sPfad
                TreeChild2.DefaultImageSrc = "ComCenter_Eingang.png"
                treeChild.Items.Add(TreeChild2)

                ' Erledigt gets a fixed Archiv child, cached as a three-part line.
                If sPfad = "Erledigt" Then
                    TreeChild3 = New RadTreeViewItem()
                    TreeChild3.Header = "Archiv"
                    TreeChild3.DefaultImageSrc = "mail-settings-icon.png"
                    TreeChild2.Items.Add(TreeChild3)

                    sSave = sSave & "Posteingang|Erledigt|Archiv|mail-settings-icon.png" & vbCrLf
                Else
                    sSave = sSave & "Posteingang|" & sPfad & "||" & "ComCenter_Eingang.png" & vbCrLf
                End If

            End If

        End While
        Con4.Close()

        treeChild.IsExpanded = True

        treeChild = New RadTreeViewItem()
        treeChild.Header = "Entwurf"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Edit.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Entwurf|||ComCenter_Edit.png" & vbCrLf


        treeChild = New RadTreeViewItem()
        treeChild.Header = "Mail Delivery"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Achtung.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Mail Delivery|||ComCenter_Achtung.png" & vbCrLf

        treeChild = New RadTreeViewItem()
        treeChild.Header = "Fehler"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Achtung.png"
        Treeview1.Items.Add(treeChild)
        sSave = sSave & "Fehler|||ComCenter_Achtung.png" & vbCrLf

        'Backup
        If sUser = brinoFen.altatecClass.Username Then
            ' Backup appears only in the signed-in user's own tree.
            treeChild = New RadTreeViewItem()
            treeChild.Header = "Backup"
            treeChild.FontSize = 16
            treeChild.DefaultImageSrc = "ComCenter_Achtung.png"
            Treeview1.Items.Add(treeChild)
            sSave = sSave & "Backup|||ComCenter_Achtung.png" & vbCrLf
        End If

        'Faxausgang
        treeChild = New RadTreeViewItem()
        treeChild.Header = "Faxausgang"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Ausgang.png"
        Treeview1.Items.Add(treeChild)

        TreeChild2 = New RadTreeViewItem()
        TreeChild2.Header = "Archiv"
        TreeChild2.DefaultImageSrc = "mail-settings-icon.png"
        treeChild.Items.Add(TreeChild2)
        sSave = sSave & "Faxausgang|Archiv||mail-settings-icon.png" & vbCrLf


        'Faxeingang
        treeChild = New RadTreeViewItem()
        treeChild.Header = "Faxeingang"
        treeChild.FontSize = 16
        treeChild.DefaultImageSrc = "ComCenter_Eingang.png"
        Treeview1.Items.Add(treeChild)

        TreeChild2 = New RadTreeViewItem()
        TreeChild2.Header = "Archiv"
        TreeChild2.DefaultImageSrc = "mail-settings-icon.png"
        treeChild.Items.Add(TreeChild2)
        sSave = sSave & "Faxeingang|Archiv||mail-settings-icon.png" & vbCrLf

        If sUser = brinoFen.altatecClass.Username Then
            brinoFen.altatecClass.WriteReg("ComCenterTreeSave", sSave)
        End If
    End Sub

    ''' <summary>
    ''' Loads the grid for one user and folder path. Callers build sPfad from the tree's FullPath
    ''' with doubled backslashes, and the doubling is undone for the ePfad parameter:
    ''' "Posteingang\\Erledigt" is queried as "Posteingang\Erledigt". The inner join returns only
    ''' rows with a matching adressen row. There is no Catch, so a query error propagates to the
    ''' caller.
    ''' </summary>
    Private Sub LoadTabelle(sUser As String, sPfad As String)
        Me.Cursor = Cursors.Wait
        DBGrid1.IsBusy = True
        ' DoEvents lets the wait cursor and busy indicator render before the blocking query.
        System.Windows.Forms.Application.DoEvents()

        sLetzterUser = sUser
        sLetzterOrdner = sPfad

        Dim sFilter$ = ""
        ' Clearing first empties the grid's current binding before the new collection replaces it
        ' below.
        Mails.Clear()

        Using Con As New MySqlConnection(brinoFen.altatecClass.DB_ConnString)
            sFilter = "SELECT Nummer,korrespondenz.ALTATECNummer,Betreff,eTo,eFrom,Uhrzeit,Anwender,ASP,ASPNr,ePfad,STATUS,SpamPrio,Importance,"
            sFilter = sFilter & "attachmentjn,UnGelesenJN,GeantwortetJN,WeitergeleitetJN,FB1,FB2,FB3 FROM korrespondenz INNER JOIN adressen ON "
            sFilter = sFilter & "korrespondenz.ALTATECNummer = adressen.ALTATECNummer Where "
            sFilter = sFilter & "Anwender=@Anwender And "
            sFilter = sFilter & "ePfad=@ePfad "
            sFilter = sFilter & "ORDER BY korrespondenz.Uhrzeit DESC"
            Using Cmd As New MySqlCommand(sFilter, Con)
                Cmd.Parameters.AddWithValue("@Anwender", If(sUser, ""))
                Cmd.Parameters.AddWithValue("@ePfad", If(sPfad, "").Replace("\\", "\"))
                Using Adp As New MySqlDataAdapter(Cmd)
                    Adp.SelectCommand = Cmd
                    Using data As New DataSet
                        Adp.Fill(data)
                        Mails = New ObservableCollection(Of Korrespondenz)(From row As DataRow In data.Tables(0).Rows Select New Korrespondenz(row))
                        DBGrid1.ItemsSource = Mails
                    End Using
                End Using
            End Using
        End Using

        DBGrid1.IsBusy = False
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Saves the backstage settings. Both caches are cleared so the next start rebuilds the tree
    ''' and user list. The database values are written before any user check, so they are saved even
    ''' when the checks below stop the method.
    ''' </summary>
    Private Sub DBEinstellungenSpeichern()
        brinoFen.altatecClass.WriteReg("ComCenterUserSave", "")
        brinoFen.altatecClass.WriteReg("ComCenterTreeSave", "")

        brinoFen.altatecClass.WriteReg("ODBCSERVER", Text_Server.Text)
        brinoFen.altatecClass.WriteReg("ODBCDBName", Text_Datenbank.Text)
        brinoFen.altatecClass.WriteReg("ODBCUser", Text_User.Text)
        brinoFen.altatecClass.WriteReg("ODBCKennwort", brinoFen.altatecClass.Verschlüsseln(Text_PWD.Password, 1))
        brinoFen.altatecClass.WriteReg("ODBCPORT", Text_Port.Text)
        brinoFen.altatecClass.WriteReg("VPNConnect", Text_VPN.Text)

        If Text_Anwender.Text.Trim = "" Then
            brinoFen.altatecClass.MsgBox2("Bitte Anwender auswählen!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If

        ' The user is saved only if the name is not blank and the typed password equals
        ' getUserPWD's value. A blank stored password accepts a blank entry. On a mismatch, the
        ' saved user name and password are wiped.
        Dim sPWD As String = brinoFen.altatecClass.getUserPWD(Text_Anwender.Text)
        If sPWD.Trim <> "" AndAlso Text_AnwenderPWD.Password.Trim = "" Then
            brinoFen.altatecClass.MsgBox2("Bitte Anwenderpasswort eintragen!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If

        If Text_AnwenderPWD.Password <> sPWD Then
            brinoFen.altatecClass.WriteReg("USERNAME_momentan", "")
            brinoFen.altatecClass.WriteReg("USERPWD_momentan", "")
            Text_AnwenderPWD.Password = ""
            brinoFen.altatecClass.MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If

        brinoFen.altatecClass.WriteReg("USERNAME_momentan", Text_Anwender.Text)
        brinoFen.altatecClass.WriteReg("USERPWD_momentan", brinoFen.altatecClass.Verschlüsseln(Text_AnwenderPWD.Password, 1))
        brinoFen.altatecClass.Username = Text_Anwender.Text
        brinoFen.altatecClass.getDBConn()

        brinoFen.altatecClass.MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbCrLf & _
                                     "Diese werden beim Neustart aktiv!", _
                                     MessageBoxButton.OK, "Information!", MessageBoxImage.Information, _
                                     MessageBoxOptions.DefaultDesktopOnly)
    End Sub


    ''' <summary>
    ''' WEBBrowser1 hosts a native window that draws over WPF content. It is hidden while the
    ''' ribbon's application menu is open and shown again when the menu closes.
    ''' </summary>
    Private Sub RadRibbonView1_ApplicationMenuOpenStateChanged(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles RadRibbonView1.ApplicationMenuOpenStateChanged
        Try

            Dim radRibbonView As RadRibbonView = TryCast(sender, RadRibbonView)
            If radRibbonView.IsApplicationMenuOpen Then
                WEBBrowser1.Visibility = System.Windows.Visibility.Collapsed
            Else
                WEBBrowser1.Visibility = System.Windows.Visibility.Visible
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' One entry or fewer means the list came from the constructor's single-user cache load, or is
    ''' empty. The full list is then loaded from the cache, or from the database if the cache is
    ''' empty.
    ''' </summary>
    Private Sub ComboUser_DropDownOpened(sender As Object, e As EventArgs) Handles ComboUser.DropDownOpened
        Try
            'Wenn userliste leer, neu laden
            If ComboUser.Items.Count <= 1 Then
                Dim sUserSave$ = brinoFen.altatecClass.getREG("ComCenterUserSave", "")
                If sUserSave = "" Then
                    LadeUserDB()
                Else
                    LadeUserReg(sUserSave, False)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only the tree is rebuilt for the chosen user; the grid keeps its rows until a folder is
    ''' selected.
    ''' </summary>
    Private Sub ComboUser_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ComboUser.SelectionChanged
        Try
            If mSchonGeladenJN = True Then
                Me.Cursor = Cursors.Wait
                System.Windows.Forms.Application.DoEvents()
                If ComboUser IsNot Nothing Then
                    Dim selectedItem As brinoFen.altatecUser = TryCast(ComboUser.SelectedItem, brinoFen.altatecUser)
                    TreeLadenDB(selectedItem.UserName)
                End If
                Me.Cursor = Cursors.Arrow
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid for the selected folder of the user chosen in ComboUser. Selecting Erledigt
    ''' under Posteingang passes "Posteingang\\Erledigt". Any failure, including a missing user
    ''' selection or a query error, is swallowed here.
    ''' </summary>
    Private Sub Treeview1_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Treeview1.SelectionChanged
        Try
            Dim sOrdner$ = ""
            Dim sUser$ = ""

            Try
                sOrdner = CType(Treeview1.SelectedItem, RadTreeViewItem).FullPath
                sOrdner = sOrdner.Replace("\", "\\")
                Dim objUser As brinoFen.altatecUser = CType(ComboUser.SelectedItem, brinoFen.altatecUser)
                sUser = objUser.UserName
                LoadTabelle(sUser, sOrdner)
            Catch
            End Try

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shows the newly selected row's message at once; with no selected row the cast throws and the
    ''' preview is left as it was.
    ''' </summary>
    Private Sub DBGrid1_SelectionChanged(sender As Object, e As SelectionChangeEventArgs) Handles DBGrid1.SelectionChanged
        TimerCounter2 = 0
        Try
            Dim sNummer As String = CType(DBGrid1.SelectedItem, Korrespondenz).Nummer.ToString

            EmailHTMLTextLaden(sNummer)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads eHTMLText and eText for one korrespondenz number. It shows the HTML if there is any,
    ''' otherwise the plain text. If the connection fails, nothing changes. If the read fails (no
    ''' row or a NULL column), values already read are kept and the rest stay empty.
    ''' </summary>
    Private Sub EmailHTMLTextLaden(sNummer As String)
        Dim sHTML$ = ""
        Dim sText$ = ""

        Dim Con0 As New MySqlConnection
        Try
            Con0.ConnectionString = brinoFen.altatecClass.DB_ConnString
            Con0.Open()
        Catch ex As MySqlException
            Exit Sub
        End Try

        Try
            Dim dr00 As MySqlDataReader = Nothing
            Dim sSql00$ = "SELECT `eHTMLText`, `eText` FROM `korrespondenz` WHERE `Nummer`=@Nummer;"
            Dim Cmd00 As New MySqlCommand(sSql00, Con0)
            Cmd00.Parameters.AddWithValue("@Nummer", If(sNummer, ""))
            dr00 = Cmd00.ExecuteReader
            dr00.Read()
            sHTML = dr00.GetString("eHTMLText")
            sText = dr00.GetString("eText")
            Con0.Close()
        Catch
            Con0.Close()
        End Try

        WEBBrowser1.Navigate("about:blank")
        If WEBBrowser1.Document IsNot Nothing AndAlso WEBBrowser1.Document.body IsNot Nothing Then
            WEBBrowser1.Document.body.Style.border = "None"
        End If
        If sHTML.Trim <> "" Then
            WEBBrowser1.NavigateToString(sHTML)
        Else
            ' Plain text gets HTML line breaks so its lines stay apart, e.g. "Hello" & vbCrLf &
            ' "Bye" becomes "Hello<BR>Bye".
            sText = sText.Replace(vbCrLf, "<BR>")
            WEBBrowser1.NavigateToString(sText)
        End If
    End Sub


    ''' <summary>
    ''' Lets the window be dragged by a left press that reaches it. DragMove throws when the button
    ''' is no longer down, and the Catch ignores that.
    ''' </summary>
    Private Sub MainWindow_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles MyBase.MouseLeftButtonDown
        Try

            Me.DragMove()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' MainWindow_Loaded is the only reader of this value, so the checkbox affects date grouping
    ''' from the next start on.
    ''' </summary>
    Private Sub Check_StartGruppe_Checked(sender As Object, e As RoutedEventArgs) Handles Check_StartGruppe.Checked
        brinoFen.altatecClass.WriteReg("StartDatumGruppiert", CStr(True))
    End Sub


    Private Sub Check_StartGruppe_Unchecked(sender As Object, e As RoutedEventArgs) Handles Check_StartGruppe.Unchecked
        brinoFen.altatecClass.WriteReg("StartDatumGruppiert", CStr(False))
    End Sub

    ''' <summary>
    ''' Applies and stores the chosen theme, which the constructor re-applies on the next start. A
    ''' selected item that is not a RadComboBoxItem makes the cast throw, and nothing changes.
    ''' </summary>
    Private Sub Combo_Style_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles Combo_Style.SelectionChanged
        Try
            Dim sThema As String = CStr(CType(Combo_Style.SelectedItem, RadComboBoxItem).Content)
            ChangesStyle(sThema)
            brinoFen.altatecClass.WriteReg("altatec_style", sThema)
        Catch
        End Try
    End Sub
End Class
