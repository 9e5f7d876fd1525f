' Shows the attachments of one email item in a WPF window and lets the user open one, save the
' selected one, or copy all of them into a chosen folder. The constructor fills ListBoxAnhang with
' bare file names and keeps their directory in sPfad; Oeffnen, Save and SaveAll rebuild full paths
' by joining sPfad and a list entry. Key, double-click and button handlers all lead into those
' three methods, which catch exceptions and pass them to altatecClass.WriteErrLog.
Imports System.Windows
Imports brinoFen
Imports System.Windows.Input

Public Class AnhangFenster

    ''' <summary>
    ''' Position of the last left-button press on the list, taken relative to the window's root
    ''' because GetPosition is given Nothing.
    ''' </summary>
    Private start As Point
    ''' <summary>
    ''' Public so the creator can see, after construction, that no attachment files were found.
    ''' </summary>
    Public Property Abgebrochen As Boolean = False
    ''' <summary>
    ''' Directory prefix with its trailing backslash; only the last attachment's folder is kept, so
    ''' every list entry is resolved against that one folder.
    ''' </summary>
    Private sPfad As String = ""

    Public Sub New(mail As EmailItem)
        Try

            InitializeComponent()

            ' Returns full file paths for the mail identified by Nummer.
            Dim l As List(Of String) = altatecClass.getEmailAttachments(mail.Nummer, False)

            ' With no files the message appears and Abgebrochen is set, but construction still
            ' finishes with an empty list.
            If l.Count = 0 Then
                altatecClass.MsgBox2($"Die angehängten Dateien sind nicht mehr vorhanden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Abgebrochen = True
            End If

            For Each sFile As String In l
                ' For "C:\Temp\123\a.pdf" (17 chars) the last part "a.pdf" goes into the list and
                ' sPfad becomes the first 17 - 5 = 12 chars, "C:\Temp\123\"; Split returns at
                ' least one element, so the Length check always passes.
                Dim A() As String = sFile.Split(CChar("\"))
                If A.Length > 0 Then
                    ListBoxAnhang.Items.Add(A(A.Length - 1))
                    sPfad = sFile.Substring(0, sFile.Length - A(A.Length - 1).Length)
                End If
            Next

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "New", "")
        End Try
    End Sub

    Private Sub AnhangFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Enter opens the selection, F3 closes, F4 opens and then closes.
            Select Case e.Key
                Case Key.Enter
                    Oeffnen()
                Case Key.F3
                    Close()
                Case Key.F4
                    Oeffnen() : Close()
            End Select
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AnhangFenster_KeyDown", "")
        End Try
    End Sub

    ''' <summary>
    ''' Both close buttons only close the window.
    ''' </summary>
    Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As RoutedEventArgs)
        Try
            Close()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "LantelixCommandButtonWithIcon_Click", "")
        End Try
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click2(sender As Object, e As RoutedEventArgs)
        Try
            Close()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "LantelixCommandButtonWithIcon_Click2", "")
        End Try
    End Sub


    Private Sub ListBoxAnhang_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles ListBoxAnhang.MouseDoubleClick
        Try
            Oeffnen()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ListBoxAnhang_MouseDoubleClick", "")
        End Try
    End Sub

    Private Sub Oeffnen()

        Try

            ' Built before the selection check; with nothing selected it equals sPfad and is never
            ' used.
            Dim strTempDatei As String = $"{sPfad}{ListBoxAnhang.SelectedItem}"

            If ListBoxAnhang.SelectedItem IsNot Nothing Then
                ' Guards against the attachment folder having been removed since the window was
                ' filled.
                If IO.Directory.Exists(sPfad) = False Then
                    altatecClass.MsgBox2($"Der Pfad '{sPfad}' konnte nicht gefunden werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                    Exit Sub
                End If

                ' The file is opened only when EMAIL_ATT returns False for the bare name.
                If Not altatecClass.EMAIL_ATT(CStr(ListBoxAnhang.SelectedItem), True) Then
                    ' Lowercased last four characters, so "Card.VCF" gives ".vcf".
                    Dim sExt = strTempDatei.ToLower.Substring(strTempDatei.Length - 4, 4)

                    Select Case sExt

                        Case ".vcf"

                            ' Contact and calendar files go to Shell3 with WordModul.exe instead
                            ' of Process.Start.
                            altatecClass.Shell3("WordModul.exe", strTempDatei, "", "", False, ProcessWindowStyle.Normal, True)

                        Case ".ics"

                            altatecClass.Shell3("WordModul.exe", strTempDatei, "", "", False, ProcessWindowStyle.Normal, True)

                        Case Else

                            ' Any other extension is handed to Process.Start with the full path.
                            Process.Start(strTempDatei)

                    End Select
                End If
            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Oeffnen", "")
        End Try

    End Sub

    Private Sub MenuItemSave_Click(sender As Object, e As RoutedEventArgs)

        Save()

    End Sub

    ''' <summary>
    ''' Copies the selected attachment into a folder picked by the user, asking before replacing an
    ''' existing file and confirming only when a copy was made.
    ''' </summary>
    Private Sub Save()

        Try

            Dim bValue As Boolean = False

            Dim strFileName As String = CStr(ListBoxAnhang.SelectedItem)

            Dim dlg As Forms.FolderBrowserDialog

            dlg = New Forms.FolderBrowserDialog()

            ' The source is checked first; if it is gone, only the not-found message appears and
            ' no dialog opens.
            If altatecClass.FileExists(sPfad & strFileName) Then

                If Not altatecClass.EMAIL_ATT(strFileName, True) Then

                    dlg.ShowDialog()

                    ' An empty SelectedPath means no folder was chosen, and nothing further
                    ' happens.
                    If Not dlg.SelectedPath = "" Then

                        Dim strSelectPath As String = IO.Path.Combine(dlg.SelectedPath, strFileName)

                        If Not altatecClass.FileExists(strSelectPath) Then

                            IO.File.Copy(sPfad & strFileName, strSelectPath, True)

                            bValue = True

                        Else

                            Dim msg As MessageBoxResult = altatecClass.MsgBox2($"Die Datei '{strSelectPath}' ist schon vorhanden. Soll sie überschrieben werden?", MessageBoxButton.YesNo, "Achtung", MessageBoxImage.Asterisk, MessageBoxOptions.None)

                            If msg = MessageBoxResult.Yes Then

                                IO.File.Copy(sPfad & strFileName, strSelectPath, True)

                                bValue = True

                            End If

                        End If

                        ' Stays False when the user declined to overwrite, so no success message
                        ' is shown.
                        If bValue = True Then

                            altatecClass.MsgBox2("Die Datei wurde gespeichert.", MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.None)

                        End If

                    End If

                End If

            Else

                altatecClass.MsgBox2($"Die Datei ""{sPfad & strFileName}"" wurde nicht gefunden!", MessageBoxButton.OK, "Achtung", MessageBoxImage.Asterisk, MessageBoxOptions.None)

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MenuItemSave_Click", "")
        End Try

    End Sub

    ''' <summary>
    ''' Asks for the target folder once, then copies every listed attachment independently, with one
    ''' overwrite prompt per existing file.
    ''' </summary>
    Private Sub SaveAll()

        Try

            Dim bValue As Boolean = False

            Dim dlg As Forms.FolderBrowserDialog = New Forms.FolderBrowserDialog()

            dlg.ShowDialog()

            For Each strFolder As String In ListBoxAnhang.Items

                If altatecClass.FileExists(sPfad & strFolder) Then

                    If Not altatecClass.EMAIL_ATT(strFolder, True) Then

                        ' With no folder chosen every entry is skipped silently.
                        If Not dlg.SelectedPath = "" Then

                            Dim sSelectPath As String = IO.Path.Combine(dlg.SelectedPath, strFolder)

                            If Not altatecClass.FileExists(sSelectPath) Then

                                IO.File.Copy(sPfad & strFolder, sSelectPath, True)

                                bValue = True

                            Else

                                Dim msg As MessageBoxResult = altatecClass.MsgBox2($"Die Datei '{sSelectPath}' ist schon vorhanden. Soll sie überschrieben werden?", MessageBoxButton.YesNo, "Achtung", MessageBoxImage.Asterisk, MessageBoxOptions.None)

                                If msg = MessageBoxResult.Yes Then

                                    IO.File.Copy(sPfad & strFolder, sSelectPath, True)

                                    bValue = True

                                End If

                            End If

                        End If

                    End If
                End If
            Next

            ' One summary message when at least one file was copied.
            If bValue = True Then

                altatecClass.MsgBox2("Die Dateien wurden gespeichert.", MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.None)

            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MenuItemSave_Click", "")
        End Try

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As RoutedEventArgs) Handles btnOpen.Click
        Oeffnen()
    End Sub
    Private Sub btnSave_Click(sender As Object, e As RoutedEventArgs) Handles btnSave.Click
        Save()
    End Sub
    Private Sub btnSaveAll_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveAll.Click
        SaveAll()
    End Sub


    ''' <summary>
    ''' Records the press point, in the same coordinates as start.
    ''' </summary>
    Private Sub ListBoxAnhang_PreviewMouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        start = e.GetPosition(Nothing)
    End Sub


    Private Sub ListBoxAnhang_MouseMove(sender As Object, e As Input.MouseEventArgs)

    End Sub

End Class
