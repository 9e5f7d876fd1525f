' Runs the settings window for the sync tool. On load, the controls are filled from stored
' settings and the database. Save writes every control back, passing the password through
' Verschlüsseln with key 1, the counterpart of the Entschlüsseln call used on load. Start,
' new-folder and refresh each call Save first, so the external program and folder helpers read
' current values. The source-folder combo is filled by altatecFolderLaden for the chosen user, and
' the target combo by altatecExchangeSyncStart. The undo and mark buttons each run SQL built with
' SQLText and show the text SQLExecute returns.
Imports System.Windows
Imports System.Windows.Markup
Imports brinoFen
Imports brinoFen.altatecClass


Partial Public Class MainWindow
    Inherits Window


    ''' <summary>
    ''' The order matters here: the lists are filled before their Text is restored, so a saved value
    ''' can match an existing item.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        ' Called before any other altatecClass use on this screen.
        altatecClass.InitAltatec(True)

        ' Fill the user list before restoring the saved user, so the combo already holds that
        ' entry.
        altatecClass.UserComboLaden(txtAnwender_altatec)
        txtAnwender_altatec.Text = altatecClass.getREG("midano_altatec_Anwender", "")

        txtVersion_OL.Text = altatecClass.getREG("midano_ExchangeVersion", "1")

        txtUsername_OL.Text = altatecClass.getREG("midano_OL_Username", "")
        txtPWD_OL.Password = altatecClass.Entschlüsseln(altatecClass.getREG("midano_OL_Passwort", ""), 1)
        txtDomain_OL.Text = altatecClass.getREG("midano_OL_Domain", "")
        txtURL_OL.Text = altatecClass.getREG("midano_OL_URL", "")
        ' The default True means a missing setting turns the option on; the stored value is tested
        ' as a Boolean.
        If altatecClass.getREG("midano_KeinHTML", True) Then
            chkKeinHTML.IsChecked = True
        Else
            chkKeinHTML.IsChecked = False
        End If

        If altatecClass.getREG("midano_FileExportJN", True) Then
            chkFileExport.IsChecked = True
        Else
            chkFileExport.IsChecked = False
        End If
        txtExportpfad.Text = altatecClass.getREG("midano_Exportpfad", "")
        ' Source folders depend on the user, so they are loaded only after txtAnwender_altatec has
        ' its value.
        altatecFolderLaden(txtAnwender_altatec.Text)
        ' The blank entry lets the user pick no subfolder, which BtnUndo treats as the plain
        ' inbox.
        txtVonFolder.Items.Add("")
        altatecExchangeSyncStart.OL_FolderInCombo(txtToFolder)
        txtToFolder.Items.Add("")
        ' Restored last, after both combos have their items.
        txtVonFolder.Text = altatecClass.getREG("midano_UOrdner_altatec", "")
        txtToFolder.Text = altatecClass.getREG("midano_UOrdnerOutlook", "")
    End Sub

    Private Sub BtnExit_Click(sender As Object, e As RoutedEventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Save runs first, so the confirmation shows only after every setting has been written.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As RoutedEventArgs) Handles BtnSave.Click
        Save()
        altatecClass.MsgBox2("Daten wurden gespeichert!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Return
    End Sub

    Private Sub Save()
        altatecClass.WriteReg("midano_UOrdnerOutlook", txtToFolder.Text)
        altatecClass.WriteReg("midano_UOrdner_altatec", txtVonFolder.Text)
        altatecClass.WriteReg("midano_altatec_Anwender", txtAnwender_altatec.Text)
        altatecClass.WriteReg("midano_ExchangeVersion", txtVersion_OL.Text)
        altatecClass.WriteReg("midano_OL_Username", txtUsername_OL.Text)
        altatecClass.WriteReg("midano_OL_Passwort", altatecClass.Verschlüsseln(txtPWD_OL.Password, 1))
        altatecClass.WriteReg("midano_OL_Domain", txtDomain_OL.Text)
        altatecClass.WriteReg("midano_OL_URL", txtURL_OL.Text)
        altatecClass.WriteReg("midano_DefaultCredentials", False)
        altatecClass.WriteReg("midano_Trace", False)
        ' IsChecked is a nullable Boolean; an indeterminate (Nothing) state takes the Else branch
        ' and stores False.
        If chkKeinHTML.IsChecked Then
            altatecClass.WriteReg("midano_KeinHTML", True)
        Else
            altatecClass.WriteReg("midano_KeinHTML", False)
        End If

        ' Trimmed in the control itself, so the normalized path is both shown and saved.
        txtExportpfad.Text = txtExportpfad.Text.Trim
        ' An empty path switches file export off before the checkbox is stored below.
        If txtExportpfad.Text = "" Then
            chkFileExport.IsChecked = False
        ElseIf Not altatecClass.DirExists(txtExportpfad.Text, False) Then
            altatecClass.MsgBox2("Exportpfad konnte nicht gefunden werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            ' Existing paths get a trailing backslash, e.g. "C:\Export" becomes "C:\Export\".
            If Strings.Right(txtExportpfad.Text, 1) <> "\" Then
                txtExportpfad.Text = txtExportpfad.Text & "\"
            End If
        End If
        altatecClass.WriteReg("midano_Exportpfad", txtExportpfad.Text)
        If chkFileExport.IsChecked Then
            altatecClass.WriteReg("midano_FileExportJN", True)
        Else
            altatecClass.WriteReg("midano_FileExportJN", False)
        End If

        Return
    End Sub
    ''' <summary>
    ''' The source and target folder combos are usable only while Option1 is selected.
    ''' </summary>
    Private Sub Option1_Unchecked(sender As Object, e As RoutedEventArgs) Handles Option1.Unchecked
        Try
            txtVonFolder.IsEnabled = False
            txtToFolder.IsEnabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Option1_Checked(sender As Object, e As RoutedEventArgs) Handles Option1.Checked
        Try
            txtVonFolder.IsEnabled = True
            txtToFolder.IsEnabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnStart_Click(sender As Object, e As RoutedEventArgs) Handles BtnStart.Click
        ' Save first, so the launched program reads the settings now on screen.
        Save()

        ' Each option is checked on its own, so the launch and the SQL steps depend only on which
        ' options are set.
        If Option1.IsChecked Then
            altatecClass.Shell3("altatecExchangeSync.net.exe", "midano_PE", "altatecExchangeSync.net", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
        End If
        If Option2.IsChecked Then
            altatecClass.Shell3("altatecExchangeSync.net.exe", "midano_GE", "altatecExchangeSync.net", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
        End If
        If Option3.IsChecked Then
            ' The three statements run in this order against the spooler and terminplaner rows of
            ' the selected user.
            altatecClass.SQLExecute("DELETE FROM s_exchange_sync_spooler WHERE Modul='TP' and Anwender='" & SQLText(txtAnwender_altatec.Text) & "';", "", False)
            altatecClass.SQLExecute("update terminplaner SET TicketPrioritaetFarbe='1' where Anwender='" & SQLText(txtAnwender_altatec.Text) & "';", "", False)
            altatecClass.SQLExecute("UPDATE s_exchange_sync_spooler SET Aktion='I' WHERE Modul='TP' and Anwender='" & SQLText(txtAnwender_altatec.Text) & "';", "", False)
        End If
    End Sub

    Private Sub BtnNewFolder_Click(sender As Object, e As RoutedEventArgs) Handles BtnNewFolder.Click
        Save()
        Dim mStr As String
        mStr = InputBox("Bitte neuen Ordnername eingeben!", "Abfrage!")
        ' InputBox returns an empty string on cancel, so cancelling or entering blanks creates
        ' nothing.
        If mStr.Trim <> "" Then
            brinoFen.altatecExchangeSyncStart.Add_OL_Folder(mStr)
            ' Reloads the target combo so the new folder appears in it.
            brinoFen.altatecExchangeSyncStart.OL_FolderInCombo(txtToFolder)
        End If

    End Sub

    Private Sub txtAnwender_altatec_DropDownClosed(sender As Object, e As EventArgs) Handles txtAnwender_altatec.DropDownClosed
        altatecFolderLaden(txtAnwender_altatec.Text)
    End Sub

    Private Sub altatecFolderLaden(sAnwender As String)
        Try
            Dim RS As New ADODB.Recordset
            Dim DBC As New ADODB.Connection
            Dim mSQL As String = ""
            Dim ordner As String
            txtVonFolder.Items.Clear()
            DBC.Open(mySQL_ConnString)
            RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' In the SQL literal, '\\\%' leaves the LIKE pattern Posteingang\\%, which matches
            ' only group names that start with "Posteingang\".
            mSQL = "SELECT Gruppenname FROM Gruppen Where Gruppe='Emailordner' AND GruppennameE='" & SQLText(sAnwender) & "' And Gruppenname Like 'Posteingang\\\%' Order by Gruppenname;"
            RS.Open(mSQL, DBC, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            Do Until RS.EOF
                ordner = DBNullConverterString(RS.Fields("Gruppenname").Value)
                ' Strips the prefix for display, e.g. "Posteingang\Kunden" becomes "Kunden";
                ' BtnUndo adds it back.
                ordner = ordner.Replace("Posteingang\", "")
                txtVonFolder.Items.Add(ordner)
                RS.MoveNext()
            Loop
            RS.Close() : DBC.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnRefreshFolder_Click(sender As Object, e As RoutedEventArgs) Handles BtnRefreshFolder.Click
        Save()
        altatecExchangeSyncStart.OL_FolderInCombo(txtToFolder)
    End Sub

    Private Sub BtnUndo_Click(sender As Object, e As RoutedEventArgs) Handles BtnUndo.Click
        Dim mSQL As String = ""
        ' Options are tested in order and each match overwrites mSQL, so a later checked option
        ' decides the statement.
        If Option1.IsChecked Then
            If txtVonFolder.Text.Trim = "" Then
                mSQL = "UPDATE korrespondenz set Ue49=0 WHERE epfad='Posteingang' AND Anwender='" & SQLText(txtAnwender_altatec.Text) & "' AND (Ue49=99 OR Ue49=98);"
            Else
                ' In the SQL literal '\\' becomes one backslash, so this matches epfad
                ' "Posteingang\<folder>", the form altatecFolderLaden stripped.
                mSQL = "UPDATE korrespondenz set Ue49=0 WHERE epfad='Posteingang\\" & SQLText(txtVonFolder.Text.Trim) & "' AND Anwender='" & SQLText(txtAnwender_altatec.Text) & "' AND (Ue49=99 OR Ue49=98);"
            End If
        End If
        If Option2.IsChecked Then
            mSQL = "UPDATE korrespondenz set Ue49=0 WHERE epfad='Gesendete Objekte' AND Anwender='" & SQLText(txtAnwender_altatec.Text) & "' AND (Ue49=99 OR Ue49=98);"
        End If
        If Option3.IsChecked Then
            mSQL = "UPDATE terminplaner SET ExportJN=0 WHERE Anwender='" & SQLText(txtAnwender_altatec.Text) & "' AND ExportJN=2;"
        End If
        Dim sRet As String = ""
        ' Any non-blank text returned is shown as is; otherwise the user sees "Fertig!".
        sRet = altatecClass.SQLExecute(mSQL, "", False)

        If sRet.Trim <> "" Then
            altatecClass.MsgBox2(sRet, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            altatecClass.MsgBox2("Fertig!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub BtnStart_Copy_Click(sender As Object, e As RoutedEventArgs) Handles BtnStart_Copy.Click
        ' Sets Ue49 to 99 on korrespondenz rows of the listed KZ kinds dated before the fixed
        ' cutoff in the statement, skipping rows already at 99.
        Dim mSQL As String = "UPDATE korrespondenz SET Ue49=99 WHERE `Uhrzeit` < '2018-01-01 00:00:00' and Ue49<>99 AND KZ IN('EE','EA','OE','OA');"

        Dim sRet As String = ""
        sRet = altatecClass.SQLExecute(mSQL, "", False)

        If sRet.Trim <> "" Then
            altatecClass.MsgBox2(sRet, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            altatecClass.MsgBox2("Fertig!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string. Backslashes are doubled before quotes, so e.g. O'Brien\x
    ''' becomes O''Brien\\x inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function SQLText(sWert As String) As String
        If sWert Is Nothing Then Return ""
        Return sWert.Replace("\", "\\").Replace("'", "''")
    End Function
End Class
