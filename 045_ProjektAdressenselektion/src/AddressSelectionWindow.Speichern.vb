' Handles the buttons of the address selection window that save, delete, hand over or discard a
' selection, and those that start the external map program. Saving and handing over follow one
' path. Each builds the SQL through DatenGibSQL and reads the shared text sSQLgesamt for marker
' words. It checks the SQL with SqlChecksave when row two is in use and certain combinations of
' helper-table markers appear, and with SQLCheck otherwise. Only after a passing check does it
' call Speichern or Mainaenderung. Saving and deleting both end by setting the delete button from
' the count of sListBeschreibung and moving the grid to its first row. Handing over and discarding
' report back through the SelectReturnString value written by WriteReg.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls

Imports ADODB

Imports brinoFen.altatecClass

Imports Microsoft.Win32


Partial Public Class AddressSelectionWindow
    Inherits Window

    ''' <summary>
    ''' Saves the current selection under a name from the Abfrage dialog. It runs only after the
    ''' date check, the completeness check of the visible rows, a non-empty name and a database
    ''' check for duplicate names have all passed.
    ''' </summary>
    Private Sub cmdSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles cmdSpeichern.Click
        ' The return value is not used here. The checks below read sSQLgesamt as it stands after
        ' this call, so the call must come first.
        DatenGibSQL()
        ' Contains is case-sensitive and matches anywhere in the SQL text, so any selection whose
        ' SQL holds one of these four words is refused before any dialog opens.
        If sSQLgesamt.Contains("Day") = True Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
            Exit Sub
        ElseIf sSQLgesamt.Contains("Month") = True Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
            Exit Sub
        ElseIf sSQLgesamt.Contains("Year") = True Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
            Exit Sub
        ElseIf sSQLgesamt.Contains("DatePart") = True Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
            Exit Sub
        End If

        ' LoeschCheck stays empty unless one of the completeness checks below finds a row without
        ' a chosen value. "0" is the only value tested.
        Dim AbfrageDialog As Abfrage
        Dim LoeschCheck As String = ""

        ' The test value is the Boolean result of comparing the window's Visibility with Visible,
        ' and each Case compares a row's own visibility result against it. With the window shown,
        ' the first case whose row is visible wins. Rows are tried from 10 down to 1, so the
        ' highest visible row picks the branch. For example, with rows 1 to 3 shown, the
        ' FieldCombo3 case runs.
        Select Case Visibility = Visibility.Visible
            Case FieldCombo10.Visibility = Visibility.Visible
                ' Select Case Nothing matches the first listed criterion whose SelectedItem
                ' compares equal to Nothing. One empty value among rows N down to 1 is enough to
                ' flag the selection. For example, rows 1 to 3 shown with Criterion2Value unchosen
                ' sets LoeschCheck here.
                Select Case Nothing
                    Case Criterion10Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion9Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion8Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion7Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion6Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                ' An incomplete selection stops the save before the name dialog opens. Aufheben
                ' and the button refresh at the end of the method are skipped as well.
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo9.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion9Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion8Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion7Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion6Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo8.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion8Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion7Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion6Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo7.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion7Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion6Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo6.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion6Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo5.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion5Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo4.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion4Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo3.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion3Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            Case FieldCombo2.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion2Value.SelectedItem
                        LoeschCheck = "0"
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
            ' Row one is tied to ColumnSelector1 rather than a FieldCombo, so a single visible row
            ' only needs Criterion1Value to be chosen.
            Case ColumnSelector1.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion1Value.SelectedItem
                        LoeschCheck = "0"
                End Select
                If LoeschCheck = "0" Then
                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine + "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                End If
        End Select
        ' ShowDialog blocks until the dialog closes. Only a True result continues the save; any
        ' other result falls through to Aufheben and the button refresh.
        AbfrageDialog = New Abfrage
        AbfrageDialog.Focus()
        If AbfrageDialog.ShowDialog = True Then
            ' Wert is read as the save name. An empty name ends the method before the connection
            ' is opened.
            If Wert = "" Then
                MessageBox.Show("Geben Sie einen Speichernamen ein!", "Achtung")
                Exit Sub
            End If
            Dim ZielWert As String = ""
            Dim rs As New Recordset
            Dim conn As New Connection
            ' The name is passed as a parameter bound to the question mark rather than joined into
            ' the text. EXISTS yields one row with 1 when a saved selection with that Beschreibung
            ' already exists, and 0 otherwise.
            Dim sqlSpeicheranfrage As String = "SELECT EXISTS (Select Beschreibung From sql_selects Where Beschreibung=?) As Duplicate"
            conn.Open(mySQL_ConnString)
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = sqlSpeicheranfrage
            ' The parameter length is the character count of Wert. For example, a name of 12
            ' characters is sent as a 12-character wide string.
            cmd.Parameters.Append(cmd.CreateParameter("Beschreibung", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Wert), Wert))
            rs.CursorLocation = CursorLocationEnum.adUseClientBatch
            rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' The loop keeps the value of the last row read. With the single EXISTS row, ZielWert
            ' ends as "1" or "0".
            Do While Not rs.EOF
                ZielWert = rs.Fields("Duplicate").Value.ToString
                rs.MoveNext()
            Loop
            ' ZielWert is a string compared with the number 1. VB converts it for the comparison,
            ' so "1" counts as a duplicate and "0" does not.
            If ZielWert = 1 Then
                MessageBox.Show("Dieser eintrag: " & Wert & " ist schon vorhanden!" + vbNewLine + "Bitte geben Sie ein andern Speichernamen ein.", "Achtung", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Else
                ' With only row one shown, the SQL always goes through SQLCheck. The marker-based
                ' choice applies only once row two is visible.
                If FieldCombo2.Visibility = Visibility.Visible Then
                    ' Each Case tests whether sSQLgesamt holds two or all three of Adressgruppe2,
                    ' Adressgruppe3 and ArtikelNR. Such selections are checked with SqlChecksave;
                    ' any other mix, including a single marker, drops to Case Else.
                    Select Case True
                        ' And evaluates all three Contains calls; the result is true only for
                        ' Adressgruppe2 and Adressgruppe3 without ArtikelNR.
                        Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = False
                            ' DatenGibSQL is called again here and its result is passed to the
                            ' check. Speichern runs only when the check returns True; a failed
                            ' check exits, which skips the closing of rs and conn below.
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                                Exit Sub
                            Else
                                Speichern()
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = True And sSQLgesamt.Contains("Adressgruppe2") = False
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                                Exit Sub
                            Else
                                Speichern()
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("ArtikelNR") = True And sSQLgesamt.Contains("Adressgruppe3") = False
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                                Exit Sub
                            Else
                                Speichern()
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = True
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                                Exit Sub
                            Else
                                Speichern()
                            End If
                        ' Selections with none or one of the three markers use SQLCheck, as a
                        ' single-row selection does.
                        Case Else
                            If SQLCheck(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                                Exit Sub
                            Else
                                Speichern()
                            End If
                    End Select
                Else
                    If SQLCheck(DatenGibSQL()) = False Then
                        MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                        Exit Sub
                    Else
                        Speichern()
                    End If
                End If
            End If

            ' Reached after a duplicate message or a successful Speichern; both close the
            ' recordset and the connection opened for the duplicate query.
            rs.Close()
            conn.Close()

        End If
        ' Aufheben runs both after a save attempt and after the Abfrage dialog is cancelled.
        Aufheben()
        ' The delete button is enabled only while sListBeschreibung holds at least one entry. The
        ' icon changes along with the enabled state, and 0 and 1 convert to False and True for
        ' IsEnabled.
        If sListBeschreibung.Count = 0 Then
            cmdLoeschen.Icon = 444
            cmdLoeschen.IsEnabled = 0
        Else
            cmdLoeschen.Icon = 443
            cmdLoeschen.IsEnabled = 1
        End If
        ' Moves the grid back to its first item so the list starts at the top after it changes.
        DataGrid.ScrollIndexIntoView(0)
        DataGrid.Items.MoveCurrentToFirst()
    End Sub

    ''' <summary>
    ''' Deletes through loeschen and refreshes through aktuallisieren. It then sets the button state
    ''' from the new count, as the save handler does.
    ''' </summary>
    Private Sub cmdLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles cmdLoeschen.Click
        ' The message branch runs only when the handler fires while the button reports itself
        ' disabled.
        If cmdLoeschen.IsEnabled Then
            loeschen()
            aktuallisieren()
        Else
            MessageBox.Show("Kein Eintrag zum Löschen vorhanden", "Fehler", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        End If
        ' The count is read after aktuallisieren, so deleting the last entry disables the button
        ' straight away.
        If sListBeschreibung.Count = 0 Then
            cmdLoeschen.Icon = 444
            cmdLoeschen.IsEnabled = 0
        Else
            cmdLoeschen.Icon = 443
            cmdLoeschen.IsEnabled = 1
        End If
        DataGrid.ScrollIndexIntoView(0)
        DataGrid.Items.MoveCurrentToFirst()
    End Sub

    ''' <summary>
    ''' Shows a file picker that allows several files to be chosen. The chosen files are not read in
    ''' this method.
    ''' </summary>
    Private Sub CmdDöffnen_Click(sender As Object, e As EventArgs) Handles cmdDöffnen.Click
        Dim fd As New OpenFileDialog
        fd.Multiselect = True
        fd.Title = "Bitte ALTATEC Select-Datei auswählen!"

        ' The description part before the bar is empty and the pattern after it limits the list to
        ' files ending in .ssp.
        fd.Filter = "|*.ssp"
        fd.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts the map program through Shell3, maximized. A False result is reported as the program
    ''' not being found.
    ''' </summary>
    Private Sub cmdgeo_Click(sender As Object, e As RoutedEventArgs) Handles cmdgeo.Click
        Dim MapStatus1 As Boolean
        MapStatus1 = Shell3("altatec.geo.net.exe", "", "", "ThunderRT6FormDC", False, ProcessWindowStyle.Maximized, True)
        If MapStatus1 = False Then MsgBox2("Fehler, Programm konnte nicht gefunden werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' Same launch as cmdgeo_Click, but only once at least one saved selection exists in
    ''' sListBeschreibung.
    ''' </summary>
    Private Sub cmdgeo2_Click(sender As Object, e As RoutedEventArgs) Handles cmdgeo2.Click
        If sListBeschreibung.Count = 0 Then
            MessageBox.Show("Keine gespeicherte Selektion vorhanden!", "Achtung!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
            Exit Sub
        End If
        Dim MapStatus As Boolean
        MapStatus = Shell3("altatec.geo.net.exe", "", "", "ThunderRT6FormDC", False, ProcessWindowStyle.Maximized, True)
        If MapStatus = False Then MsgBox2("Fehler, Programm konnte nicht gefunden werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' Leaves all ending work to Beenden; unlike cmdAufheben, it writes no SelectReturnString here.
    ''' </summary>
    Private Sub CmdAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdAbbrechen.Click
        Beenden()
    End Sub

    ''' <summary>
    ''' Clears the returned selection to an empty string before Aufheben runs and the window closes,
    ''' so the caller reads no SQL.
    ''' </summary>
    Private Sub cmdAufheben_Click(sender As Object, e As RoutedEventArgs) Handles cmdAufheben.Click
        WriteReg("SelectReturnString", "")
        Aufheben()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hands the current selection to the caller. The SQL must pass SqlChecksave or SQLCheck before
    ''' Mainaenderung runs and its result is written as SelectReturnString.
    ''' </summary>
    Private Sub cmdselection_Click(sender As Object, e As RoutedEventArgs) Handles cmdselection.Click

        ' The stored value is cleared first, so a failed check or an exception leaves it empty
        ' rather than holding an older selection.
        WriteReg("SelectReturnString", "")
        ' GibSQLString and gedrückt are set before any check, so they keep these values even when
        ' the hand-over fails.
        GibSQLString = DatenGibSQL()
        gedrückt = "1"
        Try
            ' With row two in use, the four marker combinations check the selection on the helper
            ' tables; any other selection is checked as a single-row one is.
            Dim einfach As Boolean = FieldCombo2.Visibility <> Visibility.Visible
            If Not einfach Then
                ' These cases test the shorter markers A2, A3 and Artikelnummer. The second case
                ' tests for the absence of Adressgruppe2 rather than A2.
                Select Case True
                    Case sSQLgesamt.Contains("A2") = True And sSQLgesamt.Contains("A3") = True And sSQLgesamt.Contains("Artikelnummer") = False
                        If SqlChecksave(DatenGibSQL()) = False Then
                            MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                            Exit Sub
                        Else
                            ' sSQLvonMain is written only after Mainaenderung has run, and closing
                            ' the window follows the write.
                            Mainaenderung()
                            WriteReg("SelectReturnString", sSQLvonMain)
                            Me.Close()
                        End If
                    Case sSQLgesamt.Contains("A3") = True And sSQLgesamt.Contains("Artikelnummer") = True And sSQLgesamt.Contains("Adressgruppe2") = False
                        If SqlChecksave(DatenGibSQL()) = False Then
                            MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                            Exit Sub
                        Else
                            Mainaenderung()
                            WriteReg("SelectReturnString", sSQLvonMain)
                            Me.Close()
                        End If
                    Case sSQLgesamt.Contains("A2") = True And sSQLgesamt.Contains("Artikelnummer") = True And sSQLgesamt.Contains("A3") = False
                        If SqlChecksave(DatenGibSQL()) = False Then
                            MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                            Exit Sub
                        Else
                            Mainaenderung()
                            WriteReg("SelectReturnString", sSQLvonMain)
                            Me.Close()
                        End If
                    Case sSQLgesamt.Contains("A2") = True And sSQLgesamt.Contains("A3") = True And sSQLgesamt.Contains("Artikelnummer") = True
                        If SqlChecksave(DatenGibSQL()) = False Then
                            MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                            Exit Sub
                        Else
                            Mainaenderung()
                            WriteReg("SelectReturnString", sSQLvonMain)
                            Me.Close()
                        End If
                    ' Setting einfach here sends every other mix of markers through SQLCheck in
                    ' the block below, the same way a single-row selection is handled.
                    Case Else
                        einfach = True
                End Select
            End If
            If einfach Then
                ' A failed check exits before Aufheben, leaving the window open so the selection
                ' can be changed.
                If SQLCheck(DatenGibSQL()) = False Then
                    MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Asterisk)
                    Exit Sub
                Else
                    Mainaenderung()
                    WriteReg("SelectReturnString", sSQLvonMain)
                    Me.Close()
                End If
            End If
            ' Aufheben also runs after the window has been closed.
            Aufheben()
        Catch
        End Try
    End Sub
End Class
