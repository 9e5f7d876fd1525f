Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.Threading
Imports Telerik.Windows.Controls
Imports brinoFen
Imports altatec.comcenter.NET.TreeViewModel
Imports Telerik.Windows
Imports brinoFen.comcenter
Imports System.Data.OleDb
Imports ADODB

Partial Public Class MainWindow
    Inherits System.Windows.Window

    Private Sub setzeProjektNummer()
        Try
            If Me.listEmails.SelectedItem IsNot Nothing Then
                If Me.listEmails.SelectedItems.Count > 1 Then
                    altatecClass.MsgBox2("Bitte wählen sie nur eine E-Mail aus.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Else
                    Try
                        Dim pnf As New ProjektAuswahlFenster()
                        pnf.ShowDialog()

                        Dim f As EmailItem = Me.listEmails.SelectedItem

                        If Not String.IsNullOrEmpty(pnf.Projektnummer) Then
                            f.Projektnummer = pnf.Nummer
                            ComcenterSQL.SetzeProjektnummer(f)
                        End If
                    Catch ex As Exception
                        altatecClass.MsgBox2("Projektnummer konnte nicht gesetzt werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End Try
                End If
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "setzeProjektNummer", "")
        End Try

    End Sub


    Private Sub TreeOrdner_PreviewSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles TreeOrdner.PreviewSelectionChanged
        'Drei Fälle:
        'a) Manuelle Anmeldung, anderer Benutzer wird ausgewählt
        'b) Anmeldung mit anderem Benutzer als dem eigenen
        'c) SelectionChanged

        If skipFirstTreeSelection Then
            skipFirstTreeSelection = False
            e.Handled = True
            Exit Sub

        End If

        If e.AddedItems.Count = 1 Then

            Dim itm As TreeViewModel.Basis = e.AddedItems.Item(0)

            Dim user As Anwender = Me.getUser(itm)

            If user IsNot Nothing Then
                Me.setting.Anwender = user.Name

                SelectedUsername = Me.setting.Anwender

            Else

                e.Handled = True
            End If
        Else

            e.Handled = True
        End If
    End Sub


    Public Shared Property SelectedUsername As String
        Get
            Return _SelectedUsername
        End Get
        Set(value As String)
            _SelectedUsername = value
        End Set
    End Property

    Private Sub TreeOrdner_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles TreeOrdner.SelectionChanged

        Try

            If allowSearchTextClear Then
                Me.txtSuche.Text = ""
                allowSearchTextClear = False
            End If


            Dim item As TreeViewModel.Basis = Me.TreeOrdner.SelectedItem
            SelectedPath = item

            If block Or blockWhileNavigating Then Exit Sub

            If Not item Is Nothing Then

                If DirectCast(item, TreeViewModel.Basis).IstArchiv Then

                    ArchivPage = 0

                Else

                    ArchivPage = -1

                End If
            Else

                ArchivPage = -1

            End If

            isExtendedSearch = False

            If Me.setting.HasUserChanged And Not isExtendedSearch Then

                Dim user As TreeViewModel.Anwender = Me.getUser

                If user IsNot Nothing Then Me.setting.Anwender = user.Name
            End If

            If e.AddedItems.Count > 0 AndAlso e.AddedItems(0).GetType() = GetType(TreeViewModel.Ordner) AndAlso DirectCast(e.AddedItems(0), TreeViewModel.Ordner).Parent IsNot Nothing Then

                SelectedUsername = DirectCast(e.AddedItems(0), TreeViewModel.Ordner).Parent.Name

            End If

            If Not item Is Nothing Then
                DirectCast(item, TreeViewModel.Basis).Selected = True
                SQL_Ordnerpfad = item.SQL_Ordnerpfad
            End If

            UpdateAfterTreeSelection()


        Catch ex As Exception

            altatecClass.WriteErrLog(ex, "Tree_SelectionChanged", "")

        End Try

    End Sub

    Private Sub EnableButtons()

        Dim buttonAll As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnAnworten,
                                                                                Me.btnAllenAntworten,
                                                                                Me.btnWeiterleiten,
                                                                                Me.btnDelete,
                                                                                Me.btnDrucken,
                                                                                Me.btnWiedervorlage,
                                                                                Me.btnMove,
                                                                                Me.btnMoveToPerson,
                                                                                Me.btnUngelesen,
                                                                                Me.btnGelesen,
                                                                                Me.btnKundeOeffnen,
                                                                                Me.btnErledigt}

        Dim buttonsFälle1 As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnAnworten,
                                                                                    Me.btnAllenAntworten,
                                                                                    Me.btnWeiterleiten,
                                                                                    Me.btnDrucken,
                                                                                    Me.btnMove, Me.btnMoveToPerson,
                                                                                    Me.btnErledigt}

        Dim buttonsFälle2 As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnDelete, Me.btnGelesen,
                                                                                    Me.btnUngelesen,
                                                                                    Me.btnKundeOeffnen}

        Dim buttonsFälle3 As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnAnworten,
                                                                                    Me.btnAllenAntworten,
                                                                                    Me.btnWeiterleiten,
                                                                                    Me.btnDrucken,
                                                                                    Me.btnWiedervorlage,
                                                                                    Me.btnKundeOeffnen}

        Dim buttonsFälle4 As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnDelete, Me.btnMove, Me.btnMoveToPerson, Me.btnUngelesen, Me.btnGelesen, Me.btnErledigt}

        Try

            If Me.listEmails.Items.Count = 0 Then
                For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonAll
                    b.IsEnabled = False
                Next
            Else

                Dim ord As String = DirectCast(Me.TreeOrdner.SelectedItem, TreeViewModel.Basis).SQL_Ordnerpfad

                Select Case ord
                    Case "Faxeingang", "Faxeingang\\Archiv", "Faxausgang", "Faxausgang\\Archiv", "Archiv", "SMS", "SMS\\SMS Log"

                        For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonsFälle1
                            b.IsEnabled = False
                        Next
                        For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonsFälle2
                            b.IsEnabled = True
                        Next
                        IsPrintable = False
                    Case Else

                        If Me.listEmails.SelectedItems.Count > 1 Then
                            For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonsFälle3
                                b.IsEnabled = False
                            Next
                            For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonsFälle4
                                b.IsEnabled = True
                            Next
                        Else
                            For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonAll
                                b.IsEnabled = True
                            Next
                        End If
                        IsPrintable = True
                End Select

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "EnableButtons", "")
        End Try

    End Sub

    Private Sub ForceEmptyEnabling()

        Dim buttonAll As brinoFen.GardeBex.LantelixCommandButtonWithIcon() = {Me.btnAnworten,
                                                                                Me.btnAllenAntworten,
                                                                                Me.btnWeiterleiten,
                                                                                Me.btnDelete,
                                                                                Me.btnDrucken,
                                                                                Me.btnWiedervorlage,
                                                                                Me.btnMove,
                                                                                Me.btnMoveToPerson,
                                                                                Me.btnUngelesen,
                                                                                Me.btnGelesen,
                                                                                Me.btnKundeOeffnen,
                                                                                Me.btnErledigt}

        For Each b As brinoFen.GardeBex.LantelixCommandButtonWithIcon In buttonAll
            b.IsEnabled = False
        Next
    End Sub

    Private Function getStandardHTML()

        Try

            Dim s As String = ""
            s &= "<!DOCTYPE html PUBLIC '-//W3C//DTD HTML 4.01 Transitional//EN' 'http://www.w3.org/TR/html4/loose.dtd'>" & vbCrLf
            s &= "<html>" & vbCrLf
            s &= "<head>" & vbCrLf
            s &= "<meta http-equiv='Content-Type' content='text/html; charset=ISO-8859-1'>" & vbCrLf
            s &= "<title>altatec.comcenter Vorschau</title>" & vbCrLf
            s &= "</head>" & vbCrLf
            s &= "<body style='font-family: Arial, Geneva;'>" & vbCrLf
            s &= "<div id='wrapper'>" & vbCrLf
            s &= "<table>" & vbCrLf
            s &= "<tr>" & vbCrLf
            s &= " <td><h2>Willkommen beim <span style='color:#8db8d8;'>altatec</span>.comcenter</h2></td>" & vbCrLf
            s &= " <td width='20px'>&nbsp;</td>" & vbCrLf
            s &= " <td><img src='" & altatecClass.gWAVPfad & "altatec_erfolg2.jpg' alt='altatec.logo' /></td>" & vbCrLf
            s &= "</tr>" & vbCrLf
            s &= "<tr>" & vbCrLf
            s &= " <td colspan='3' width='650px'>" & vbCrLf
            s &= " <p>Mit dem altatec.comcenter verwalten Sie ganz bequem Ihre E-Mails und Faxe. " & vbCrLf
            s &= " Sie haben Zugriff auf die Postf&auml;cher anderer Benutzer und k&ouml;nnen E-Mails ganz leicht" & vbCrLf
            s &= " in einer Ordnerstruktur organisieren. Die E-Mails sind nach wie vor in der " & vbCrLf
            s &= " <span style='color:#8db8d8; font-weight:bold;'>altatec</span>.korrespondenz gespeichert.</p>" & vbCrLf
            s &= " </td>" & vbCrLf
            s &= "</tr>" & vbCrLf
            s &= "</table>" & vbCrLf
            s &= "</div>" & vbCrLf
            s &= "</body>" & vbCrLf
            s &= "</html>" & vbCrLf
            Return s
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "getStandardHTML", "")
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Geht sicher, dass EMails nur für den aktuell ausgewählten Anwender angezeigt werden.
    ''' </summary>
    Private Sub UpdateAfterTreeSelection(Optional base As Basis = Nothing, Optional username As String = "")
        Try

            If String.IsNullOrEmpty(username) Then

                username = SelectedUsername
            End If

            If base Is Nothing Then base = Me.TreeOrdner.SelectedItem
            If Not base Is Nothing Then
                If Not base.GetType = GetType(TreeViewModel.Anwender) Then

                    Lade_EMails()
                Else
                    Dim anw As TreeViewModel.Anwender = base

                    'hack für problematische datensätze spezifisch für altatec 
                    'Faxeingang und Faxausgang werden immer angezeigt
                    If anw.Name = "Faxeingang" Or anw.Name = "Faxausgang" Then

                        Lade_EMails()

                    End If

                End If

            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "UpdateAfterTreeSelection", "")
        End Try

    End Sub

    Public Sub OeffneAnhang(mail As EmailItem)

        Try

            If mail IsNot Nothing Then
                If mail.HasAttachment Then
                    If altatecClass.getSVariable("comcenter_net_anhang_windows_explorer_oeffnen_jn",
                                              "Wenn 'Ja' wird im ComCenter (.net) beim Klick auf das Anhangssymbol der Windows Explorer geöffnet.", "false") = "false" Then
                        Dim anhängeWindow As New AnhangFenster(mail)
                        If Not anhängeWindow.Abgebrochen Then
                            anhängeWindow.ShowDialog()
                        End If
                    Else

                        Dim s As List(Of String) = altatecClass.getEmailAttachments(mail.Nummer, True)
                        Dim attachmentListe As New List(Of Anhangdatei)

                        If s.Count = 0 Then
                            altatecClass.MsgBox2("Die angehängten Dateien sind nicht mehr vorhanden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                            Exit Sub
                        End If

                        For Each i As String In s
                            Dim d As New Anhangdatei With {.Fullname = i}

                            attachmentListe.Add(d)
                        Next

                        If altatecClass.DirExists(attachmentListe.First.Path, False) Then
                            Process.Start("explorer.exe", attachmentListe.First.Path)
                        Else
                            altatecClass.MsgBox2("Die angehängten Dateien sind nicht mehr vorhanden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "OeffneAnhang", "")
        End Try

    End Sub

    Public Sub Lade_EMails(Optional nummer As Long = -1)

        Try


            If Not Me.isLoading Then
                Me.isLoading = True
            End If

            nummer = lastNumber

            'Timer: Wenn während des Tipping nicht innerhalb von 'i' Sekunden ein neuer Tipp-Event kommt, 
            'löst der Timer selbst den Abschluss des Tip-Events aus

            Me.timer.Stop()

            Dim loadAll As Boolean = False
            Dim suchTxt As String = Me.txtSuche.Text
            Dim emailFilter As String = String.Empty

            If Not Me.comboEmailFilter.SelectedValue Is Nothing Then
                emailFilter = Me.comboEmailFilter.SelectedValue
            End If

            Dim inPersonenOrdner As String = ""

            If (Not Me.TreeOrdner.SelectedItem Is Nothing) Then

                Me.isCentralFax = False

                If Me.TreeOrdner.SelectedItem.GetType() Is GetType(TreeViewModel.Anwender) Then
                    Dim user As Anwender = Me.TreeOrdner.SelectedItem

                    If Not ("Faxeingang" = user.SQL_Ordnerpfad Or "Faxausgang" = user.SQL_Ordnerpfad) Then
                        Exit Sub
                    Else
                        Me.isCentralFax = True
                        loadAll = True

                    End If
                ElseIf Me.TreeOrdner.SelectedItem.GetType() Is GetType(TreeViewModel.Ordner) Then

                    Dim user As Anwender = Me.getUser(Me.TreeOrdner.SelectedItem)

                    inPersonenOrdner = user.SQL_Ordnerpfad

                    If "Faxeingang" = inPersonenOrdner Or "Faxausgang" = inPersonenOrdner Then

                        Me.isCentralFax = True
                        loadAll = True

                    End If


                End If


                Dim itm As Basis = Me.TreeOrdner.SelectedItem
                loadAll = itm.IstFax
                If Me.isExtendedSearch Then
                    loadAll = False
                End If

                If Not Me.ordnerPfad.Equals(itm.SQL_Ordnerpfad) Then
                    ordnerPfad = itm.SQL_Ordnerpfad
                End If


                Dim subFolder As String = ""

                If Not Me.TreeOrdner.SelectedItem Is Nothing AndAlso Not Me.TreeOrdner.SelectedItem.GetType = GetType(Anwender) Then

                    subFolder = DirectCast(Me.TreeOrdner.SelectedItem, Basis).SQL_Ordnerpfad

                End If

                Me.Cursor = Cursors.Wait
                Me.ShowBusyIndicator()
                Dim t As New System.Threading.Thread(Sub()

                                                  Me.listEmails.Dispatcher.Invoke(New Action(Of IList(Of EmailItem))(
                                                                                  Sub(mailList As IList(Of EmailItem))
                                                                                      If Me.listEmails IsNot Nothing Then


                                                                                          For Each e As EmailItem In mailList
                                                                                              If e.ePfad = "Archiv\\Archiv" Then
                                                                                                  e.ePfad = "Archiv"
                                                                                              Else
                                                                                                  e.ePfad = e.ePfad.Replace("\\Archiv", "\Archiv")
                                                                                              End If
                                                                                          Next

                                                                                          Me.listEmails.ItemsSource = New ObservableCollection(Of EmailItem)(mailList)

                                                                                          If Not Me.isExtendedSearch Then

                                                                                              Me.TreeOrdner.Dispatcher.BeginInvoke(New Action(Sub()

                                                                                                                                                  Me.blockWhileNavigating = True
                                                                                                                                                  Me.TreeOrdner.SelectedItem = Nothing

                                                                                                                                                  Me.blockWhileNavigating = False
                                                                                                                                              End Sub))

                                                                                          End If

                                                                                          If Me.listEmails.Items.Count > 0 Then
                                                                                              Me.ZeigeEmailImBrowser()
                                                                                          End If

                                                                                      End If
                                                                                  End Sub), ComcenterSQL.GetMainListX(emailFilter, subFolder, loadAll, inPersonenOrdner, suchTxt, nummer, Me.setting, itm, Me.ArchivPage, Me.isExtendedSearch))


                                                  Me.isLoading = False

                                                  Me.OnLoadEnd()

                                              End Sub)


                t.Start()

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Lade_Emails", "")

        End Try
    End Sub


    Private Sub setUnreadButtonVisibility()
        Try
            If Me.listEmails.SelectedItems.Count > 0 Then
                Dim mail As EmailItem = Me.listEmails.SelectedItems(Me.listEmails.SelectedItems.Count - 1)

                If mail IsNot Nothing Then
                    If Not mail.IstUngelesen Then
                        Me.btnUngelesen.Visibility = System.Windows.Visibility.Visible
                    Else
                        Me.btnUngelesen.Visibility = System.Windows.Visibility.Collapsed
                    End If
                End If
            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "setUnreadButtonVisibility", "")
        End Try
    End Sub

    Private Sub ZeigeEmailImBrowser(Optional emailControl As AbstractEmailControl = Nothing)

        Dim betreff As String = ""
        Try
            betreff = DirectCast(emailControl, EmailGruppenTabelle).SelectedItem.Betreff
        Catch ex As Exception
            betreff = ""
        End Try


        Try

            If Me.rrvMain.IsBackstageOpen Then Return

            NavigateTo(getStandardHTML(), betreff)
            Dim email As EmailItem = Nothing
            If Not emailControl Is Nothing Then
                If emailControl.SelectedItems.Count > 0 Then
                    email = emailControl.SelectedItems(emailControl.SelectedItems.Count - 1)
                End If

                If Not email Is Nothing Then

                    Dim hasText As Boolean
                    Dim s As String = ComcenterSQL.GibHTMLText(email.Nummer)


                    hasText = s.ToLower.Contains("<html") Or s.ToLower.Contains("<table") Or s.ToLower.Contains("<div")
                    If Not hasText Then
                        s = ComcenterSQL.GibKlarText(email.Nummer)

                        Me.txtKlarText.Visibility = System.Windows.Visibility.Visible
                        Me.WebBrowser1.Visibility = System.Windows.Visibility.Collapsed

                        Me.txtKlarText.Text = Environment.NewLine & s
                    Else
                        Me.txtKlarText.Visibility = System.Windows.Visibility.Collapsed
                        Me.WebBrowser1.Visibility = System.Windows.Visibility.Visible

                    End If


                    Dim htmlS As String
                    If hasText Then
                        htmlS = String.Format("<html><head><meta charset=""UTF-8""><meta http-equiv=""X-UA-Compatible"" content=""IE=edge""><meta http-equiv=""cache-control"" content=""no-cache""></head><body>{0}</body></html>", s)
                    Else
                        htmlS = String.Format("<html><head><meta charset=""UTF-8""><meta http-equiv=""X-UA-Compatible"" content=""IE=edge""><meta http-equiv=""cache-control"" content=""no-cache""></head><body><pre>{0}</pre></body></html>", System.Net.WebUtility.HtmlEncode(s))

                    End If

                    If String.IsNullOrEmpty(s) Then

                        htmlS = ComcenterSQL.gibFaxInhalt(email.Nummer)
                        htmlS = String.Format("<html><head><meta charset=""UTF-8""><meta http-equiv=""X-UA-Compatible"" content=""IE=edge""><meta http-equiv=""cache-control"" content=""no-cache""></head><body><pre>{0}</pre></body></html>", System.Net.WebUtility.HtmlEncode(htmlS))

                    End If

                    If Not String.IsNullOrEmpty(htmlS) Then
                        NavigateTo(htmlS, betreff)
                    End If


                    If Me.AngezeigteEmailAlsGelesenMarkieren And (email.Anwender = altatecClass.Username) Then
                        email.IstUngelesen = False
                        ComcenterSQL.SetzeUnGelesen(email.Nummer, False)
                    End If
                Else
                    NavigateTo(getStandardHTML(), betreff)
                End If

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ZeigeEmailImBrowser", "")
        End Try

    End Sub

    Public Sub NavigateTo(html As String, sBetreff As String)

        If sBetreff.Contains("OFFIZIELLE GEWINNBENACHRITIGUNG") Then
            Me.WebBrowser1.NavigateToString("<HTML><BODY>Mail konnte nicht im HTML-Format geladen werden.<BR>Bitte &ouml;ffnen Sie zum lesen diese Email.</BODY></HTML>")
        Else
            Me.WebBrowser1.NavigateToString(html)
        End If
    End Sub

    Public Sub OpenFolder(srcItem As TreeViewModel.Basis)

        Try

            If Not srcItem Is Nothing Then
                Dim sourceType As Type = srcItem.GetType

                Dim p As altatec.comcenter.NET.TreeViewModel.Anwender

                Select Case sourceType

                    Case GetType(altatec.comcenter.NET.TreeViewModel.Anwender)
                        p = srcItem
                        p.Expanded = True
                        FindPath(p)

                    Case GetType(altatec.comcenter.NET.TreeViewModel.Archiv)
                        Dim i As altatec.comcenter.NET.TreeViewModel.Archiv = srcItem
                        p = i.Parent.Parent

                        FindPath(p)

                    Case GetType(altatec.comcenter.NET.TreeViewModel.Archiv2)
                        Dim i As altatec.comcenter.NET.TreeViewModel.Archiv2 = srcItem
                        p = i.Parent2.Parent.Parent

                        FindPath(p)

                    Case GetType(altatec.comcenter.NET.TreeViewModel.Ordner)
                        p = DirectCast(srcItem, altatec.comcenter.NET.TreeViewModel.Ordner).Parent
                        FindPath(p)
                End Select

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "OpenFolder", "")
        End Try

    End Sub

    Private Function getUser() As Anwender
        Try
            Return Me.getUser(Me.TreeOrdner.SelectedItem)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "getUser", "")
        End Try

        Return Nothing

    End Function

End Class
