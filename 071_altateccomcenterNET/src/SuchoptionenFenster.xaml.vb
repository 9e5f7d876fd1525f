' A modal WPF dialog for editing a FilterSetting for searching one folder: the caller passes in
' the folder and the setting, and reads Setting and Abgebrochen once the window has closed. The
' window binds to Setting and fills three checkboxes from its flags. Its combo box handlers write
' the chosen status and user back into Setting. Picking a user rebuilds the folder list through
' LadeOrdner. F4 closes the window as a confirmation, F3 closes it as a cancel, and Reset restores
' the default filter.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports altatec.comcenter.NET.TreeViewModel
Imports brinoFen
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Controls.Input
Imports EmailSenden.NET

Public Class SuchoptionenFenster
    ''' <summary>
    ''' Set to True only in Abbruch, so a window closed through Weiter or any other way reports
    ''' False.
    ''' </summary>
    Property Abgebrochen As Boolean
    ''' <summary>
    ''' Bindings and handlers write their results here, and the caller reads them after the dialog
    ''' closes.
    ''' </summary>
    Public Property Setting As FilterSetting

    Public Sub New(ordner As Basis, mySetting As FilterSetting)

        ' Dieser Aufruf ist nötig für den Designer.

        Try
            InitializeComponent()
            Setting = mySetting

            Main.Title = ordner.Name + " durchsuchen..."


            ' Setting must be assigned before this line so that the XAML bindings resolve against
            ' it.
            DataContext = Setting

            If Setting.nachBetreffSuchen Then
                chkBetreff.IsChecked = True
            End If

            If Setting.nachEmailadresseSuchen Then
                chkEmailadresse.IsChecked = True
            End If

            If Setting.nachEmailTextSuchen Then
                chkEmailText.IsChecked = True
            End If


        Catch ex As Exception
            WriteErrLog(ex, "New")
        End Try
        ' Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub Weiter()
        Try
            ' Weiter closes the window without setting Abgebrochen, so the caller treats the
            ' edited Setting as accepted.
            If Setting.Anwender = "Alle" And Not (Setting.DatumVon.HasValue) Or Not (Setting.DatumBis.HasValue) Then

            End If

            Me.Close()

        Catch ex As Exception
            WriteErrLog(ex, "Weiter")
        End Try
    End Sub

    Public Sub Abbruch()
        Try
            Abgebrochen = True
            Me.Close()

        Catch ex As Exception
            WriteErrLog(ex, "Abbruch")
        End Try
    End Sub

    Private Sub comboStatus_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles comboStatus.Loaded
        Try

            Dim states = New List(Of String)

            ' The combo box lists the enum descriptions rather than the values themselves, and
            ' comboStatus_SelectionChanged maps them back.
            For Each st As Status In [Enum].GetValues(GetType(Status))
                states.Add(st.GetDescription)

            Next

            comboStatus.ItemsSource = states
            ' First throws when the current status has no matching description; the catch then
            ' logs it and the combo box stays without a selection.
            comboStatus.SelectedItem = states.Where(Function(st) st.Equals(Setting.Status.GetDescription)).First

        Catch ex As Exception
            WriteErrLog(ex, "comboStatus_Loaded")
        End Try
    End Sub

    Private Sub SuchoptionenFenster_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Try

            Select Case e.Key

                Case Key.F3
                    Abbruch()
                Case Key.F4
                    Weiter()

                Case Key.F11

            End Select

        Catch ex As Exception
            WriteErrLog(ex, "SuchoptionenFenster_KeyDown")
        End Try
    End Sub

    Private Sub comboStatus_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboStatus.SelectionChanged
        Try

            For Each stat As Status In [Enum].GetValues(GetType(Status))
                ' Matches on description text, so if two Status values shared one description, the
                ' first one in enum order would win.
                If stat.GetDescription = comboStatus.SelectedValue Then
                    Setting.Status = stat
                    Exit For
                End If

            Next

        Catch ex As Exception
            WriteErrLog(ex, "comboStatus_SelectionChanged")
        End Try
    End Sub

    Private Sub comboAnwender_Loaded(sender As Object, e As RoutedEventArgs) Handles comboAnwender.Loaded
        Try
            Dim list = New List(Of SUser)
            ' The "Alle" pseudo-user is placed ahead of the database users, and LadeOrdner checks
            ' for this exact name.
            list.Add(New SUser With {.Name = "Alle", .Icon = New BitmapImage(New Uri("pack://application:,,,/brinoFen;component/Resources/icons.old/geburtstag.ico"))})
            list.AddRange(ComcenterSQL.GibAnwender)
            comboAnwender.ItemsSource = list

            For Each user As SUser In comboAnwender.ItemsSource
                ' If no user matches Setting.Anwender, nothing is selected, and the folder list
                ' stays unloaded until the user picks one.
                If user.Name = Setting.Anwender Then
                    comboAnwender.SelectedItem = user
                    Exit For
                End If
            Next

        Catch ex As Exception
            WriteErrLog(ex, "comboAnwender_Loaded")
        End Try
    End Sub

    Private Sub comboAnwender_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboAnwender.SelectionChanged
        Try

            ' The initial selection made in comboAnwender_Loaded has no removed item, so only a
            ' real switch between two users sets HasUserChanged.
            If e.RemovedItems.Count > 0 And e.AddedItems.Count > 0 Then
                Dim alterUser = CType(e.RemovedItems(0), SUser)
                Dim neuerUser = CType(e.AddedItems(0), SUser)
                If alterUser.Name <> neuerUser.Name Then
                    Setting.HasUserChanged = True
                End If
            End If

            If comboAnwender.SelectedItem Is Nothing Then Exit Sub

            Setting.Anwender = CType(comboAnwender.SelectedItem, SUser).Name
            ' Each user change rebuilds the folder choices, because the subfolders depend on the
            ' selected user.
            LadeOrdner()

        Catch ex As Exception
            WriteErrLog(ex, "comboAnwender_SelectionChanged")
        End Try
    End Sub


    Private Sub btnAltatecNr_Click(sender As Object, e As RoutedEventArgs) Handles btnAltatecNr.Click
        Try

            Dim altatec As New AdressSuchMaske(0, "", "", "", "")
            ' mASPAuswahlJN is set through the class rather than the instance; it is False here
            ' and True in btnAbsender_Click, and it must be set before ShowDialog.
            AdressSuchMaske.mASPAuswahlJN = False
            altatec.ShowDialog()
            ' Takes the number the search dialog holds once it closes.
            txtAltatecNr.Value = altatec.ALTATECNummer


        Catch ex As Exception
            WriteErrLog(ex, "btnAltatecNr_Click")
        End Try
    End Sub

    Private Sub txtAltatecNr_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles txtAltatecNr.PreviewKeyUp
        Try
            ' Clearing the text explicitly empties Setting.ALTATECNummer as well.
            If String.IsNullOrEmpty(txtAltatecNr.Text) Then
                Setting.ALTATECNummer = Nothing
            End If

        Catch ex As Exception
            WriteErrLog(ex, "txtAltatecNr_PreviewKeyUp")
        End Try
    End Sub

    Private Sub btnReset_Click(sender As Object, e As RoutedEventArgs) Handles btnReset.Click
        Try
            Reset()
        Catch ex As Exception
            WriteErrLog(ex, "btnReset_Click")
        End Try
    End Sub

    Private Sub Reset()
        Try

            Setting.DatumBis = Nothing
            Setting.DatumVon = Nothing
            Setting.ALTATECNummer = Nothing

            chkEmailText.IsChecked = True

            Setting.nachFirmenbezeichnungSuchen = False

            Setting.nachBetreffSuchen = False

            Setting.nachEmailadresseSuchen = False

            Setting.nachEmailTextSuchen = True

            txtAltatecNr.Text = String.Empty

            txtSuche.Text = String.Empty
            Setting.Suchtext = String.Empty

            txtAbsender.Text = String.Empty
            Setting.Absender = String.Empty

            comboOrdner.SelectedValue = String.Empty
            ' Index 0 selects the first status in enum declaration order.
            comboStatus.SelectedIndex = 0

            ' Selecting the user named by Username fires comboAnwender_SelectionChanged, which
            ' reloads the folders and may set HasUserChanged.
            For Each user As SUser In comboAnwender.ItemsSource
                If user.Name = Username Then
                    comboAnwender.SelectedItem = user
                    Exit For
                End If
            Next


        Catch ex As Exception
            WriteErrLog(ex, "Reset")
        End Try
    End Sub

    Private Sub comboOrdner_Loaded(sender As Object, e As RoutedEventArgs) Handles comboOrdner.Loaded

    End Sub

    Private Sub LadeOrdner()
        Try

            Dim list = New List(Of String)

            ' The "Alle" user only gets the catch-all entry, because no per-user folder tree
            ' applies.
            If Setting.Anwender = "Alle" Then
                list.Add("Alle Ordner")
                comboOrdner.ItemsSource = list
            Else

                list.Add("Alle Ordner")

                list.Add("Posteingang")
                list.Add("SMS/SMS-Log")

                Dim ordner = New Ordner("Posteingang", Username, True)

                ' The subfolders of Posteingang for the selected user are inserted between the
                ' fixed entries, so the list reads: Alle Ordner, Posteingang, SMS/SMS-Log,
                ' subfolders, Gesendete Objekte.
                For Each unterordner In ComcenterSQL.gibUnterordner(Setting.Anwender, ordner.Name, ordner)
                    list.Add(unterordner.Name)
                Next

                list.Add("Gesendete Objekte")

                comboOrdner.ItemsSource = list
            End If

            ' FirstOrDefault yields Nothing when Setting.Ordner is not in the rebuilt list, which
            ' clears the folder selection.
            comboOrdner.SelectedValue = CType(comboOrdner.ItemsSource, List(Of String)).Where(Function(s) s = Setting.Ordner).FirstOrDefault

        Catch ex As Exception
            WriteErrLog(ex, "comboOrdner_Loaded")
        End Try
    End Sub


    Private Sub btnAbsender_Click(sender As Object, e As RoutedEventArgs) Handles btnAbsender.Click
        Try

            Dim asm As New AdressSuchMaske(0, "", "", "", "")
            AdressSuchMaske.mASPAuswahlJN = True
            asm.ShowDialog()
            ' Stores the e-mail address chosen in the search dialog as the sender filter.
            Setting.Absender = asm.Email

        Catch ex As Exception
            WriteErrLog(ex, "btnAbsender_Click")
        End Try
    End Sub

    Private Sub txtAltatecNr_Loaded(sender As Object, e As RoutedEventArgs) Handles txtAltatecNr.Loaded
        ' A value of 0 is treated as having no number, so the field shows empty instead of 0.
        If txtAltatecNr.Value = 0 Then txtAltatecNr.Value = Nothing
    End Sub
End Class
