' Runs an address-selection window driven entirely by function keys, which builds, checks, saves,
' deletes and returns SQL selections. F5 checks the current criteria and saves the built SQL under
' a name in the sql_selects table. F6 deletes an entry, and F3, F7, F2 and F4 end the window in
' different ways. F2 and F4 hand the result back by writing it to the registry value
' SelectReturnString before closing. The steps share window state: sSQLgesamt holds the built SQL
' text, sListBeschreibung the saved entries, UeRow the chosen table row and Wert the name entered
' in the save dialog.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.GardeBex

Partial Public Class AddressSelectionWindow
    Inherits Window

#Region "Events"
    ''' <summary>
    ''' Each key is tested in its own If block, so only the branch for the pressed key does
    ''' anything. The Ctrl+F and Ctrl+X blocks at the end require Control to be the only modifier
    ''' held.
    ''' </summary>
    Private Sub MainWindow_KeyDown(sender As Object, e As Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' F3 hands off to Beenden; no other block below matches F3, so nothing else runs for this
        ' key.
        If e.Key = Key.F3 Then
            Call Beenden()
        End If

        ' F5 validates the current selection, asks for a save name, rejects names that already
        ' exist and stores the SQL. It then refreshes the list state and the delete button.
        If e.Key = Key.F5 Then
            ' DatenGibSQL is called before sSQLgesamt is inspected; its return value is dropped
            ' here, and the checks below read sSQLgesamt.
            Call DatenGibSQL()

            ' Any selection whose SQL text contains Day, Month, Year or DatePart is refused before
            ' saving. String.Contains is case-sensitive, so for example "day" in lower case does
            ' not trigger this check.
            If sSQLgesamt.Contains("Day") Then
                MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
                Exit Sub
            End If
            If sSQLgesamt.Contains("Month") Then
                MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
                Exit Sub
            End If
            If sSQLgesamt.Contains("Year") Then
                MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
                Exit Sub
            End If
            If sSQLgesamt.Contains("DatePart") Then
                MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
                Exit Sub
            End If
            ' sCheck stays empty unless one of the visible criterion value lists has no selected
            ' item. In that case it becomes "0" and the save is stopped.
            Dim sCheck As String = ""



            ' The comparison gives True while the window is visible, so this acts as Select Case
            ' True. The first Case whose visibility test is True wins, which means the
            ' highest-numbered visible field row decides how many criterion values must be filled.
            Select Case Me.Visibility = Visibility.Visible
                ' With row 10 visible, criteria 10 down to 1 are all checked. Select Case Nothing
                ' matches the first SelectedItem that equals Nothing. Any match sets sCheck to
                ' "0", so the order of these cases does not change the outcome.
                Case FieldCombo10.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion10Value.SelectedItem
                            sCheck = "0"
                        Case Criterion9Value.SelectedItem
                            sCheck = "0"
                        Case Criterion8Value.SelectedItem
                            sCheck = "0"
                        Case Criterion7Value.SelectedItem
                            sCheck = "0"
                        Case Criterion6Value.SelectedItem
                            sCheck = "0"
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    ' An incomplete selection ends the handler here, before the save dialog opens.
                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                ' The lower cases repeat the same pattern for fewer visible rows. For example, if
                ' row 4 is the highest visible row, only Criterion4Value to Criterion1Value must
                ' have a selected item.
                Case FieldCombo9.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion9Value.SelectedItem
                            sCheck = "0"
                        Case Criterion8Value.SelectedItem
                            sCheck = "0"
                        Case Criterion7Value.SelectedItem
                            sCheck = "0"
                        Case Criterion6Value.SelectedItem
                            sCheck = "0"
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo8.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion8Value.SelectedItem
                            sCheck = "0"
                        Case Criterion7Value.SelectedItem
                            sCheck = "0"
                        Case Criterion6Value.SelectedItem
                            sCheck = "0"
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo7.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion7Value.SelectedItem
                            sCheck = "0"
                        Case Criterion6Value.SelectedItem
                            sCheck = "0"
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo6.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion6Value.SelectedItem
                            sCheck = "0"
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If


                Case FieldCombo5.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion5Value.SelectedItem
                            sCheck = "0"
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo4.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion4Value.SelectedItem
                            sCheck = "0"
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo3.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion3Value.SelectedItem
                            sCheck = "0"
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                Case FieldCombo2.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion2Value.SelectedItem
                            sCheck = "0"
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If

                ' When only the first row (ColumnSelector1) is visible, just Criterion1Value must
                ' be selected.
                Case ColumnSelector1.Visibility = Visibility.Visible
                    Select Case Nothing
                        Case Criterion1Value.SelectedItem
                            sCheck = "0"
                    End Select

                    If sCheck = "0" Then
                        MessageBox.Show("Unvollständige Selektion!" + vbNewLine + "Bitte überprüfen Sie Ihre Angaben.",
                                        "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If
            End Select

            ' Abfrage is shown modally to collect the save name. ShowDialog returns a nullable
            ' Boolean, so this branch runs only when the dialog result is explicitly True.
            Dim Select_Save As New Abfrage
            Select_Save.Focus()
            If Select_Save.ShowDialog = True Then
                'Save check if string is empty
                If Wert = "" Then
                    ' Wert is read after the dialog has closed; an empty name stops the save
                    ' without touching the database.
                    MessageBox.Show("Geben Sie einen Speichernamen ein!", "Achtung")
                    Exit Sub
                End If

                Dim strSQLCount As String = ""
                ' MySQL's EXISTS returns 1 if a row with this Beschreibung already exists and 0
                ' otherwise, aliased as Duplicate. The name is passed as a parameter, not
                ' concatenated into the text.
                Dim EXIST As String = "SELECT EXISTS (Select Beschreibung From sql_selects Where Beschreibung=?) As Duplicate"
                Dim cmd As New ADODB.Recordset
                Dim con As New ADODB.Connection
                Dim existCommand As New ADODB.Command

                ' The connection is opened before the Try, so the Finally block only ever closes a
                ' connection that was opened.
                con.Open(altatecClass.mySQL_ConnString) 'mysql
                Try
                cmd.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                existCommand.ActiveConnection = con
                existCommand.CommandText = EXIST
                ' The parameter size is Len(Wert) but at least 1. For example, a 12-character name
                ' gives size 12, and an empty value would still give 1.
                existCommand.Parameters.Append(existCommand.CreateParameter("Beschreibung", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(Wert), 1), Wert))
                cmd.Open(existCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' The EXISTS query yields a single row, so the loop leaves strSQLCount holding
                ' that row's Duplicate value as text, "1" or "0".
                While cmd.EOF = False
                    strSQLCount = cmd.Fields("Duplicate").Value.ToString
                    cmd.MoveNext()
                End While

                ' strSQLCount is a string compared with the number 1. VB converts it implicitly,
                ' so "1" counts as a duplicate and "0" lets the save go ahead.
                If strSQLCount = 1 Then
                    MessageBox.Show("Dieser eintrag: " + Wert + " ist schon vorhanden!" + vbNewLine + "Bitte geben Sie ein andern Speichernamen ein.",
                                    "Achtung", MessageBoxButton.OK, MessageBoxImage.Information)
                ElseIf FieldCombo2.Visibility = Visibility.Visible Then
                    Select Case True
                        ' The first three cases each exclude the third token, and the fourth case
                        ' requires all three. Together they cover every pair or triple of the
                        ' tokens, and a selection with only one of them falls to Case Else.
                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("ArtikelNR") 'Filter A2 + A3 
                            ' DatenGibSQL is called again so the check receives freshly built SQL.
                            ' Speichern runs only if the check returns True. On failure the
                            ' handler exits, the Finally still closes the connection, and the list
                            ' refresh below is skipped.
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Speichern()
                            End If

                        Case sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe2") 'Filter A3 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Speichern()
                            End If

                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe3") 'Filter A2 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Speichern()
                            End If

                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR") 'Filter A2 + A3 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Speichern()
                            End If
                        Case Else
                            If SQLCheck(DatenGibSQL()) = False Then
                                MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Speichern()
                            End If
                    End Select
                Else
                    ' With only one field row visible, the SQLCheck path is always used.
                    If SQLCheck(DatenGibSQL()) = False Then
                        MessageBox.Show("Speichern Fehlgeschlagen!", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    Else : Speichern()
                    End If
                End If

                ' Recordset and connection are closed after the save decision, also when the handler leaves early.
                Finally
                    ' The recordset is closed only if it reached the open state, because cmd.Open
                    ' may have failed before that.
                    If cmd.State = ADODB.ObjectStateEnum.adStateOpen Then cmd.Close()
                    con.Close()
                End Try
            End If


            ' Aufheben runs after every save attempt that got this far, including a cancelled
            ' dialog or a duplicate name.
            Call Aufheben()
            ' The delete button follows the number of saved entries: with none, it gets the
            ' loeschen2 icon and is disabled. The string "False" or "True" is converted to Boolean
            ' by VB.
            If sListBeschreibung.Count = 0 Then
                cmdLoeschen.Icon = Enums.Icons.loeschen2
                cmdLoeschen.IsEnabled = "False"
            Else
                cmdLoeschen.Icon = Enums.Icons.loeschen
                cmdLoeschen.IsEnabled = "True"
            End If

            ' The grid is scrolled to its first row and that row is made current, so the next key
            ' action starts from the top of the list.
            DataGrid.ScrollIndexIntoView(0)
            DataGrid.Items.MoveCurrentToFirst() 'Fokus in Tabelle setzen
        End If


        ' F6 deletes only while the delete button is enabled and then reloads the list with
        ' aktuallisieren. Afterwards the button state is recomputed from sListBeschreibung in the
        ' same way as after a save.
        If e.Key = Key.F6 Then
            If cmdLoeschen.IsEnabled = True Then
                Call loeschen()
                Call aktuallisieren()
            Else
                MessageBox.Show("Kein Eintrag zum Löschen vorhanden", "Fehler", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

            If sListBeschreibung.Count = 0 Then
                cmdLoeschen.Icon = Enums.Icons.loeschen2
                cmdLoeschen.IsEnabled = "False"
            Else
                cmdLoeschen.Icon = Enums.Icons.loeschen
                cmdLoeschen.IsEnabled = "True"
            End If

            DataGrid.ScrollIndexIntoView(0)
            DataGrid.Items.MoveCurrentToFirst() 'Fokus in Tabelle setzen
        End If

        ' F7 leaves the window without a result: the registry value is emptied first, so no
        ' earlier selection can be picked up by the caller.
        If e.Key = Key.F7 Then

            altatecClass.WriteReg("SelectReturnString", "")
            Call Aufheben()
            Me.Close()
        End If

        If e.Key = Key.F2 Then

            altatecClass.WriteReg("SelectReturnString", "") 'Standartvorgabe für Return Value um sicherzugehen dass der Registry Eintrag nicht Zufällig ein Wert hat der unter Umständen bei der Weiterverarbeitung mitgegeben wird

            ' GibSQLString keeps the SQL built at the moment F2 was pressed, and gedrückt "1"
            ' marks the F2 path, while F4 sets "2".
            GibSQLString = DatenGibSQL()
            gedrückt = "1"
            Try
                ' The F2 tokens are "A2", "A3" and "Artikelnummer", not the longer names tested
                ' under F5. The case order follows the same pair-then-triple pattern, with
                ' SQLCheck as the fallback.
                If FieldCombo2.Visibility = Visibility.Visible Then
                    Select Case True
                        Case sSQLgesamt.Contains("A2") And sSQLgesamt.Contains("A3") And Not sSQLgesamt.Contains("Artikelnummer") 'Filter A2 + A3
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Call Mainaenderung()
                                altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                                Me.Close()
                            End If

                        Case sSQLgesamt.Contains("A3") And sSQLgesamt.Contains("Artikelnummer") And Not sSQLgesamt.Contains("Adressgruppe2") 'Filter A3 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Call Mainaenderung()
                                altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                                Me.Close()
                            End If

                        Case sSQLgesamt.Contains("A2") And sSQLgesamt.Contains("Artikelnummer") And Not sSQLgesamt.Contains("A3") 'Filter A2 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Call Mainaenderung()
                                altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                                Me.Close()
                            End If

                        Case sSQLgesamt.Contains("A2") And sSQLgesamt.Contains("A3") And sSQLgesamt.Contains("Artikelnummer") 'Filter A2 + A3 + Artikelnummer
                            If SqlChecksave(DatenGibSQL()) = False Then
                                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Call Mainaenderung()
                                altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                                Me.Close()
                            End If
                        Case Else
                            If SQLCheck(DatenGibSQL()) = False Then
                                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            Else : Call Mainaenderung()
                                altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                                Me.Close()
                            End If
                    End Select
                Else
                    ' With a single field row visible, F2 always uses the SQLCheck path before
                    ' handing the result back.
                    If SQLCheck(DatenGibSQL()) = False Then
                        MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    Else : Call Mainaenderung()
                        altatecClass.WriteReg("SelectReturnString", sSQLvonMain)
                        Me.Close()
                    End If
                End If
                ' Aufheben is reached only when no check failed, because each failure exits the
                ' Sub first. It runs after the window has already been asked to close.
                Call Aufheben()

            Catch
                ' Any exception in the F2 path, including from the checks, Mainaenderung or the
                ' registry write, ends here with the same message, and the window stays open.
                MessageBox.Show("Übergabe Fehlgeschlagen!", "Übergabe Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
            End Try

        End If

        'Gespeicherte Selektion ausgeben
        If e.Key = Key.F4 Then

            ' gedrückt "2" marks the F4 path, which returns a previously saved selection instead
            ' of building a new one.
            altatecClass.WriteReg("SelectReturnString", "") 'Standartvorgabe für Return Value um sicherzugehen dass der Registry Eintrag nicht Zufällig ein Wert hat der unter Umständen bei der Weiterverarbeitung mitgegeben wird
            gedrückt = "2"
            ' Without saved entries there is nothing to return, so no database access happens.
            If sListBeschreibung.Count = 0 Then
                MessageBox.Show("Keine gespeicherte Selektion vorhanden!", "Achtung!", MessageBoxButton.OK, MessageBoxImage.Information)
            Else : Try
                    'Return Selektion 
                    Dim gsicherheitsangabe As String = altatecClass.gSicherheitsStufe
                    ' The inner Try/Finally closes the recordset and connection. Its exceptions
                    ' still travel on to the outer Catch, which turns them into a prompt to pick a
                    ' row.
                    Dim cmd As New ADODB.Recordset
                    Dim con As New ADODB.Connection
                    Dim sqlCommand As String = ""

                    'Zugang zur DB ziehen
                    Dim sEigeneSelektionStringTemp As String = ""

                    ' The SQL text is looked up by UeRow, used as the saved Beschreibung.
                    sqlCommand = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                    con.Open(altatecClass.mySQL_ConnString) 'mysql
                    Try
                    cmd.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    Dim selectCommand As New ADODB.Command
                    selectCommand.ActiveConnection = con
                    selectCommand.CommandText = sqlCommand
                    ' If UeRow is empty the size still becomes 1. If no row matches, reading
                    ' Fields on the empty recordset raises an ADO error, which the outer Catch
                    ' handles.
                    selectCommand.Parameters.Append(selectCommand.CreateParameter("Beschreibung", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(UeRow), 1), UeRow))
                    cmd.Open(selectCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    sEigeneSelektionStringTemp = cmd.Fields("SQL_Code").Value.ToString
                    Finally
                        If cmd.State = ADODB.ObjectStateEnum.adStateOpen Then cmd.Close()
                        con.Close()
                    End Try
                    If Selection.Save = "1" Then
                        If sEigeneSelektionStringTemp.Contains("") Then
                            sEigeneSelektionStringTemp = sEigeneSelektionStringTemp.Replace("", "")
                        End If
                    End If

                    'Sicherheitsangabe entfernen

                    Mainaenderung()
                    ' The stored SQL_Code is written unchanged to SelectReturnString after
                    ' Mainaenderung has run, and the window then closes.
                    altatecClass.WriteReg("SelectReturnString", sEigeneSelektionStringTemp)
                    Me.Close()

                Catch
                    ' UeRow is cleared so that a later F4 press cannot reuse a stale row name.
                    UeRow = ""
                    altatecClass.MsgBox2("Bitte ein Datensatz aus der Tabelle auswählen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End Try
            End If
        End If

        ' Ctrl+F opens the grid's search panel; the equality test means Ctrl combined with Shift
        ' or Alt does not open it.
        If Keyboard.Modifiers = ModifierKeys.Control Then
            If e.Key = Key.F Then
                DataGrid.ShowSearchPanel = True
            End If
        End If

        ' Ctrl+X calls Aufheben directly, under the same Control-only rule, without saving or
        ' returning anything.
        If Keyboard.Modifiers = ModifierKeys.Control Then
            If e.Key = Key.X Then
                Call Aufheben()
            End If
        End If
    End Sub
#End Region

End Class
