' Shows and edits a device's stored properties in a modal dialog and can move the device into
' another group. On load it fills the group list, reads the device's row by its remote ID, and
' inserts a bare row if none was found. OK writes the text boxes back into that row and then moves
' the device if the chosen group differs from the one it came from. F3, F4 and F6 act as shortcuts
' for Cancel, OK and address search.
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen
Imports cytevia.DataType

Namespace eInputDialogs
Partial Public Class EigenschaftenDialog


    ''' <summary>
    ''' Groups returned by GetGroupsOfAccount; each one becomes an entry in cbGruppen unless its
    ''' name is filtered out.
    ''' </summary>
    Private tvGruppenNew As DataType.Group() = Nothing
    Private tvDeviceSettings As DataType.Device() = Nothing
    Private sSQL As String = ""
    ''' <summary>
    ''' Password exactly as stored in the row; only the result of Entschlüsseln is shown in the text
    ''' box.
    ''' </summary>
    Private entschlusselt As String = ""
    ''' <summary>
    ''' Device ID saved at load and later passed to MovetoGroup, so a group change moves the device
    ''' that was opened.
    ''' </summary>
    Private deviceIDforgroups As String = ""

    Private Sub EigenschaftenDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Drops the first nine characters of XName, so XName must be at least nine characters long
        ' or Substring throws.
        Me.txtTVAlias.Text = Window1.eigenschaften.XName.Substring(9).Trim
        deviceIDforgroups = Window1.eigenschaften.DevID
        Gruppenladen()
        If Window1.tvGruppeHerkunft = "Alle" Then
            tvDeviceSettings = GetDeviceforSettings(deviceIDforgroups)
            For Each device In tvDeviceSettings
            Next
        Else
            ' Puts the originating group in the combo box; BtnOK_Click compares against this same
            ' value to decide whether a move is needed.
            Me.cbGruppen.Text = Window1.tvGruppeHerkunft
        End If
        Dim sel As New ADODB.Recordset
        Dim cnn2 As New ADODB.Connection
        Try

            cnn2.Open(altatecClass.mySQL_ConnString)
            sSQL = String.Format("SELECT passwort, tv_id, emisnummer, aspnummer, Firma, Ansprechpartner FROM teamviewer WHERE tv_id={0};", SqlText(Window1.eigenschaften.TvRID))
            sel.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The client-side cursor makes RecordCount valid, so 0 reliably means no row exists
            ' for this ID.
            sel.Open(sSQL, cnn2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If sel.RecordCount <> 0 Then
                Me.txtTVID.Text = sel.Fields("tv_id").Value.ToString
                Me.txtALTATECNr.Text = sel.Fields("emisnummer").Value.ToString
                entschlusselt = sel.Fields("passwort").Value.ToString
                Me.txtASPNr.Text = sel.Fields("aspnummer").Value.ToString
                Me.txtFirma.Text = sel.Fields("Firma").Value.ToString
                Me.txtASPName.Text = sel.Fields("Ansprechpartner").Value.ToString
                Me.txtTVPW.Text = altatecClass.Entschlüsseln(entschlusselt, 1)
            End If
            sel.Close()
            cnn2.Close()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cytevia", "reader.read")
            If sel.State <> 0 Then sel.Close()
            If cnn2.State <> 0 Then cnn2.Close()
        End Try
        Try
            ' txtTVID stays empty when no row was read, including when the read above threw, so
            ' the insert creates the row that BtnOK_Click will update later.
            If Me.txtTVID.Text = "" Then
                Dim rc As String = altatecClass.SQLExecute(String.Format("INSERT INTO teamviewer (tv_id) VALUES ({0});", SqlText(Window1.eigenschaften.TvRID)), "", False)
                If rc.Trim <> "" Then altatecClass.WriteLog("Fehler", rc, "cytevia", True)
                Me.txtTVID.Text = Window1.eigenschaften.TvRID
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cytevia", "EigenschaftenDialog_Loaded")
        End Try
        ' Stored zeros are shown as empty fields. On OK, an empty ALTATEC number is saved as
        ' 999999999 and an empty ASP number as 0.
        If Me.txtASPNr.Text = "0" Then Me.txtASPNr.Text = ""
        If Me.txtALTATECNr.Text = "0" Then Me.txtALTATECNr.Text = ""
        If Me.txtTVPW.Text = "0" Then Me.txtTVPW.Text = ""

        ' Registered last, so the F-key shortcuts only work once the fields have been filled.
        Hotkeydefinitions()
    End Sub

    Private Sub Hotkeydefinitions()
        Dim myRoutedCommandF3 As New RoutedCommand
        Dim myRoutedCommandF4 As New RoutedCommand
        Dim myRoutedCommandF6 As New RoutedCommand

        myRoutedCommandF3.InputGestures.Add(New KeyGesture(Key.F3))
        myRoutedCommandF4.InputGestures.Add(New KeyGesture(Key.F4))
        myRoutedCommandF6.InputGestures.Add(New KeyGesture(Key.F6))

        Me.CommandBindings.Add(New CommandBinding(myRoutedCommandF3, AddressOf Me.BtnAbbruch_Click))
        Me.CommandBindings.Add(New CommandBinding(myRoutedCommandF4, AddressOf Me.BtnOK_Click))
        Me.CommandBindings.Add(New CommandBinding(myRoutedCommandF6, AddressOf Me.BtnAdrSuchen_Click))

    End Sub

    Private Sub PreviewTextInputX(sender As Object, e As TextCompositionEventArgs)

        Dim regex As New Regex("[^0-9]+")
        ' Handled = True rejects the typed text: "7" passes, while "7a" contains a non-digit and
        ' is discarded.
        e.Handled = regex.IsMatch(e.Text)


    End Sub

    Private Sub BtnOK_Click(sender As Object, e As RoutedEventArgs)
        Dim logstext As String = ""
        Try
            ' An empty or "0" number becomes 999999999, the same value BtnAdrSuchen_Click treats
            ' as no selection.
            If Me.txtALTATECNr.Text = "" Then Me.txtALTATECNr.Text = "999999999"
            If Me.txtALTATECNr.Text = "0" Then Me.txtALTATECNr.Text = "999999999"
            If Me.txtASPNr.Text = "" Then Me.txtASPNr.Text = "0"
            Dim cnn As New ADODB.Connection
            Try
                Dim upd As New ADODB.Recordset
                Dim strsel As String = ""
                ' logstext records the last step reached, so the error log shows where the update
                ' stopped, e.g. "1040" means the recordset opened.
                logstext = "1000"
                cnn.Open(altatecClass.mySQL_ConnString)
                logstext = "1010"
                strsel = "select tv_id, emisnummer, aspnummer, passwort, Firma, Ansprechpartner from teamviewer Where tv_id=" & SqlText(Window1.eigenschaften.TvRID) & ";"
                logstext = "1020"
                upd.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                logstext = "1030"
                upd.Open(strsel, cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                logstext = "1040"
                ' With no matching row nothing is written, and the dialog still closes with
                ' DialogResult True.
                If upd.RecordCount <> 0 Then
                    logstext = "1050"
                    upd.Fields("emisnummer").Value = Me.txtALTATECNr.Text
                    logstext = "1060"
                    upd.Fields("aspnummer").Value = Me.txtASPNr.Text
                    logstext = "1070"
                    upd.Fields("Firma").Value = Me.txtFirma.Text
                    logstext = "1080"
                    upd.Fields("Ansprechpartner").Value = Me.txtASPName.Text
                    logstext = "1090"
                    ' The password goes through Verschlüsseln before saving, the reverse of the
                    ' Entschlüsseln call used on load.
                    upd.Fields("passwort").Value = altatecClass.Verschlüsseln(Me.txtTVPW.Text, 1)
                    logstext = "1100"
                    upd.Update()
                    logstext = "1110"
                End If
                logstext = "1120"
                upd.Close()
                logstext = "1130"
                cnn.Close()
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "cytevia", "Zeile: " & logstext)
                ' Errors here are only logged; the group move and the positive DialogResult still
                ' follow.
                If cnn.State <> 0 Then cnn.Close()
            End Try
            Try
                If Me.cbGruppen.Text <> Window1.tvGruppeHerkunft Then
                    ' A move requires a selected GruppenData item; if none is selected, the
                    ' exception is caught and logged as a failed group change.
                    Dim itm As GruppenData = CType(cbGruppen.SelectedItem, GruppenData)
                    Dim move As New DataType.MoveGroupType With {.groupID = itm.GruppenID}
                    MovetoGroup(deviceIDforgroups, move)
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "cytevia", "Gruppe wechseln")
            End Try
            Me.DialogResult = True
            Me.Close()

        Catch ex As Exception
            ' Reached only by failures outside the two inner handlers, such as creating the
            ' connection object.
            altatecClass.MsgBox2("Verbindungsfehler (keine Datenbankverbindung? / ALTATEC installiert?)", MessageBoxButton.OK, "Datenbankfehler", MessageBoxImage.Hand, MessageBoxOptions.None)
            altatecClass.WriteErrLog(ex, "cytevia", "BTNOK_Click, Eigenschaftendialog")
            Me.Close()
        End Try
    End Sub

    Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub BtnAdrSuchen_Click(sender As Object, e As RoutedEventArgs) Handles btnAdrSuchen.Click
        Dim aspnr As Long = 0
        Dim emisnr As Long = 999999999
        Dim sDialog As AdressSuchMaske
        Try
            ' ShowDialog blocks until the search window closes, so its properties below hold the
            ' user's choice.
            sDialog = New AdressSuchMaske(0, "", "", "", "")
            sDialog.ShowDialog()
            sDialog.Focus()
            If sDialog.Abgebrochen = False Then
                emisnr = sDialog.ALTATECNummer
                aspnr = sDialog.ASPNummer
            Else
                Return
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "cytevia", "BtnAdrSuchen_Click")
            aspnr = 0
            emisnr = 0
        End Try
        ' 0 (the search failed) and 999999999 (nothing chosen) both leave the fields unchanged.
        If emisnr = 0 Or emisnr = 999999999 Then Return
        Me.txtALTATECNr.Text = emisnr.ToString
        Me.txtFirma.Text = altatecClass.getFirma(emisnr.ToString)
        Me.txtASPNr.Text = aspnr.ToString
        ' Firma and the contact name are looked up from the chosen numbers rather than typed.
        Me.txtASPName.Text = altatecClass.getASPName(aspnr, 0, "")
    End Sub

    Private Sub Gruppenladen()
        tvGruppenNew = GetGroupsOfAccount()

        If tvGruppenNew IsNot Nothing AndAlso tvGruppenNew.Length > 0 Then
            For Each item In tvGruppenNew
                If Not cbGruppen.Items.Contains(item.GroupName) Then
                    ' Groups whose names contain either text are never offered as move targets.
                    If item.GroupName.Contains("Meine Computer") Or item.GroupName.Contains("QuickSupport") Then Continue For
                    ' Each item keeps both name and ID, so BtnOK_Click can read GruppenID from the
                    ' selected item.
                    cbGruppen.Items.Add(New GruppenData(item.GroupName, item.GroupId))
                End If
            Next
        End If
    End Sub

    Private Shared Function SqlText(value As String) As String
        ' Wraps the value in single quotes after doubling backslashes and quotes: O'Neil\1 becomes
        ' 'O''Neil\\1'.
        Return "'" & Replace(Replace(value, "\", "\\"), "'", "''") & "'"
    End Function
End Class

End Namespace
