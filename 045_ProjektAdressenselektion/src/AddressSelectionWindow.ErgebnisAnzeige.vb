' Handles the result and display buttons of the address selection window, either for the criteria
' currently entered or for a saved selection picked in DataGrid. Selecting a grid row stores that
' row's description in UeRow, and the saved-selection handlers use it as the key to load SQL_Code
' from sql_selects. The handlers share state through class fields: Reihenfolge is "1" for the
' current criteria and "2" for a saved selection, sqlcode and code hold the loaded text and its
' third ";"-separated part, and sSQLgesamt is checked before the current results are shown. A grid
' row must therefore be selected before either saved-selection button is used, because otherwise
' UeRow is empty and the lookup finds nothing.
Imports Microsoft
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Win32
Imports brinoFen.altatecClass
Imports brinoFen
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Data
Imports System.Windows.Markup
Imports System.Windows
Imports System.Collections.ObjectModel

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

#Region " Decleration "
#End Region

    ''' <summary>
    ''' Keeps UeRow in step with the grid so that the saved-selection handlers below always query
    ''' the description of the row last selected.
    ''' </summary>
    Private Sub DataGrid_SelectionChanged(ByVal sender As Object, ByVal e As Telerik.Windows.Controls.SelectionChangeEventArgs) Handles DataGrid.SelectionChanged
        Try
            ' When nothing is selected, or the item is not a BeschreibungClass, TryCast yields
            ' Nothing and reading Beschreibung throws, which the Catch turns into an empty UeRow.
            UeRow = (TryCast(DataGrid.SelectedItem, BeschreibungClass)).Beschreibung
        Catch
            UeRow = ""
        End Try
    End Sub
    ''' <summary>
    ''' Validates the criteria rows and the assembled SQL in stages, and opens the modal result list
    ''' only when every stage passes; each failing stage shows its own message and leaves without
    ''' opening it.
    ''' </summary>
    Private Sub cmdErgebniseAnzeigen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdErgebniseAnzeigen.Click 'Datenempfang nach Clicken des Buttons

        ' The list window is created before validation but is only shown at the end, so an early
        ' Exit Sub simply discards it.
        Dim Liste As New Liste
        ' "1" marks a run on the criteria currently entered, as opposed to "2", which the
        ' saved-selection handlers set.
        Reihenfolge = "1"

        ' The return value is discarded here; later stages call DatenGibSQL again wherever they
        ' need the SQL text.
        DatenGibSQL()

        ' Becomes "0" as soon as a required criterion has no value, which makes the matching
        ' branch abort.
        Dim dWhereCase As String = ""

        ' The Select expression is True while the window is visible, so the first Case whose combo
        ' is visible wins: the highest visible row, from FieldCombo10 down to ColumnSelector1. If
        ' the window were not visible, the first Case whose combo is hidden would match instead.
        Select Case Me.Visibility = Visibility.Visible
            ' Ten rows are visible, so Criterion1Value through Criterion10Value must all have a
            ' selected item.
            Case FieldCombo10.Visibility = Visibility.Visible
                ' Comparing Nothing against each SelectedItem matches the first criterion that has
                ' no selection. Because every arm sets the same flag, the position of the empty
                ' criterion does not matter: with FieldCombo4 visible and only Criterion2Value
                ' empty, the Criterion2Value arm matches and dWhereCase becomes "0".
                Select Case Nothing
                    Case Criterion10Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion9Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion8Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion7Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion6Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                ' Stops before any SQL checking, so an incomplete set of criteria never reaches
                ' the list.
                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If

            ' The remaining branches repeat the same test with one row fewer each time; only the
            ' criteria up to the highest visible row are required.
            Case FieldCombo9.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion9Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion8Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion7Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion6Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
            Case FieldCombo8.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion8Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion7Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion6Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
            Case FieldCombo7.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion7Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion6Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If

            Case FieldCombo6.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion6Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
            Case FieldCombo5.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion5Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
            Case FieldCombo4.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion4Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
            Case FieldCombo3.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion3Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If

            Case FieldCombo2.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion2Value.SelectedItem
                        dWhereCase = "0"
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If

            ' A single criteria row is visible; only Criterion1Value is checked. If none of the
            ' combos is visible, no Case matches and nothing is required.
            Case ColumnSelector1.Visibility = Visibility.Visible
                Select Case Nothing
                    Case Criterion1Value.SelectedItem
                        dWhereCase = "0"
                End Select


                If dWhereCase = "0" Then

                    MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub

                End If
        End Select

        ' Any case-sensitive occurrence of Day, Month, Year or DatePart in sSQLgesamt rejects the
        ' selection outright, and the list is not shown.
        If sSQLgesamt.Contains("Day") Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
        ElseIf sSQLgesamt.Contains("Month") Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
        ElseIf sSQLgesamt.Contains("Year") Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
        ElseIf sSQLgesamt.Contains("DatePart") Then
            MessageBox.Show("Selektion ist nicht korrekt!", "Achtung!")
        Else

            ' Any exception from the checks below ends the click without opening the list.
            Try
                ' FieldCombo2 being visible means there are at least two criteria rows; with a
                ' single row the plain SQLCheck path below is used.
                If FieldCombo2.Visibility = Visibility.Visible Then

                    ' The four Cases together cover every combination in which at least two of
                    ' Adressgruppe2, Adressgruppe3 and ArtikelNR occur in sSQLgesamt, and each of
                    ' them runs the same SqlChecksave test. For example, text containing
                    ' Adressgruppe2 and ArtikelNR but not Adressgruppe3 matches the third Case.
                    Select Case True
                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And (Not sSQLgesamt.Contains("ArtikelNR"))
                            Dim Ergebnis As Boolean
                            Ergebnis = SqlChecksave(DatenGibSQL())
                            If Ergebnis = False Then
                                MessageBox.Show("Daten anzeigen Fehlgeschlagen!", "Anzeige Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR") And (Not sSQLgesamt.Contains("Adressgruppe2"))
                            Dim Ergebnis As Boolean
                            Ergebnis = SqlChecksave(DatenGibSQL())
                            If Ergebnis = False Then
                                MessageBox.Show("Daten anzeigen Fehlgeschlagen!", "Anzeige Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("ArtikelNR") And (Not sSQLgesamt.Contains("Adressgruppe3"))
                            Dim Ergebnis As Boolean
                            Ergebnis = SqlChecksave(DatenGibSQL())
                            If Ergebnis = False Then
                                MessageBox.Show("Daten anzeigen Fehlgeschlagen!", "Anzeige Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            End If
                        Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR")
                            Dim Ergebnis As Boolean
                            Ergebnis = SqlChecksave(DatenGibSQL())
                            If Ergebnis = False Then
                                MessageBox.Show("Daten anzeigen Fehlgeschlagen!", "Anzeige Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                                Exit Sub
                            End If
                        ' With fewer than two of those terms present, no SQL check runs and the
                        ' list opens directly.
                        Case Else

                    End Select
                Else
                    ' Single-row path: here SQLCheck is used instead of SqlChecksave, and a
                    ' failure is reported as an incomplete selection rather than as a failed
                    ' display.
                    Dim Ergebnis As Boolean
                    Ergebnis = SQLCheck(DatenGibSQL())
                    If Ergebnis = False Then
                        MessageBox.Show("Unvollständige Selektion!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben.", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
                        Exit Sub
                    End If
                End If
            Catch
                MessageBox.Show("Daten anzeigen Fehlgeschlagen!", "Anzeige Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End Try

            ' Mainaenderung runs after every check has passed and immediately before the modal
            ' list opens; ShowDialog blocks until the list is closed.
            Mainaenderung()
            Liste.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Loads the stored SQL_Code whose Beschreibung equals UeRow and opens the result list in mode
    ''' "2". code is updated only when the stored text splits into exactly three parts.
    ''' </summary>
    Private Sub cmdErgebniseAnzeigen2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdErgebniseAnzeigen2.Click
        Dim sSicherheitsStufe As String = gSicherheitsStufe
        Dim myRecord As New ADODB.Recordset
        Dim myConn As New ADODB.Connection
        Dim sSearch As String = ""
        Try
            ' Refuses to run while no saved selections are listed. An exception raised here, for
            ' example by a Nothing list, is handled by the Catch below.
            If sListBeschreibung.Count = 0 Then
                MessageBox.Show("Keine gespeicherte Selektion vorhanden!", "Achtung!", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            Else

                ' The description is passed as an ADO parameter instead of being concatenated into
                ' the SQL text.
                sSearch = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                myConn.Open(mySQL_ConnString)
                Dim myCmd As New ADODB.Command
                myCmd.ActiveConnection = myConn
                myCmd.CommandText = sSearch
                ' Len of Nothing is 0, so the parameter size is raised to at least 1, and a
                ' Nothing UeRow is sent as an empty string.
                myCmd.Parameters.Append(myCmd.CreateParameter("Beschreibung", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(UeRow)), If(UeRow, "")))
                ' A client-side cursor reads the rows into a read-only recordset that is walked
                ' forward only once.
                myRecord.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                myRecord.Open(myCmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                ' If several rows share the description, the SQL_Code of the last row is kept.
                ' sqlcode is a class field and is cleared first, so when no row matches it is
                ' empty.
                sqlcode = ""
                While myRecord.EOF = False
                    sqlcode = myRecord.Fields("SQL_Code").Value.ToString
                    myRecord.MoveNext()
                End While

                ' In VB, a string compared with Nothing by = treats Nothing as the empty string,
                ' so both "no row" and an empty SQL_Code stop here. A DBNull value also converts
                ' to an empty string through ToString.
                If sqlcode = Nothing Then
                    MessageBox.Show("Diese abfrage ist leer.", "Fehler", MessageBoxButton.OK, MessageBoxImage.Error, MessageBoxResult.OK)
                    Exit Sub
                Else
                    ' The seven specific Cases are the seven non-empty combinations of A2, A3 and
                    ' Artikelnummer found in sqlcode. All of them do the same thing: they take the
                    ' third ";" part into code and open the list in mode "2".
                    Select Case True
                        ' A2 oder A3 oder A2 und A3
                        Case sqlcode.Contains("A2") And (Not sqlcode.Contains("A3")) And (Not sqlcode.Contains("Artikelnummer"))
                            Dim A2Split As String()
                            A2Split = sqlcode.Split(";"c)

                            ' Only a text with exactly two semicolons updates code. For "a;b;c",
                            ' code becomes "c"; with two or four parts code is left unchanged and
                            ' keeps whatever value it had before.
                            If A2Split.Count = 3 Then
                                code = A2Split(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()

                        Case sqlcode.Contains("A3") And (Not sqlcode.Contains("A2")) And (Not sqlcode.Contains("Artikelnummer"))
                            Dim A3Split As String()
                            A3Split = sqlcode.Split(";"c)

                            If A3Split.Count = 3 Then
                                code = A3Split(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()

                        Case sqlcode.Contains("Artikelnummer") And (Not sqlcode.Contains("A3")) And (Not sqlcode.Contains("A2"))
                            Dim ANrSplit As String()
                            ANrSplit = sqlcode.Split(";"c)

                            If ANrSplit.Count = 3 Then
                                code = ANrSplit(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()

                        Case sqlcode.Contains("A2") And sqlcode.Contains("A3") And (Not sqlcode.Contains("Artikelnummer"))
                            Dim AALLSplit As String()
                            AALLSplit = sqlcode.Split(";"c)

                            If AALLSplit.Count = 3 Then
                                code = AALLSplit(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()
                        Case sqlcode.Contains("A3") And sqlcode.Contains("Artikelnummer") And (Not sqlcode.Contains("A2"))
                            Dim A3ANrSplit As String()
                            A3ANrSplit = sqlcode.Split(";"c)

                            If A3ANrSplit.Count = 3 Then
                                code = A3ANrSplit(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()

                        Case sqlcode.Contains("A2") And sqlcode.Contains("Artikelnummer") And (Not sqlcode.Contains("A3"))
                            Dim A2ANrSplit As String()
                            A2ANrSplit = sqlcode.Split(";"c)

                            If A2ANrSplit.Count = 3 Then
                                code = A2ANrSplit(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()
                        Case sqlcode.Contains("A2") And sqlcode.Contains("A3") And sqlcode.Contains("Artikelnummer")
                            Dim splitted As String()
                            splitted = sqlcode.Split(";"c)

                            If splitted.Count = 3 Then
                                code = splitted(2).ToString
                            End If
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()
                        ' When none of the three markers appears, code is not touched before the
                        ' list opens.
                        Case Else
                            Dim Liste As New Liste
                            Reihenfolge = "2"
                            Liste.ShowDialog()
                    End Select
                End If
            End If
        Catch
            ' Every failure, including a connection or query error, is reported as a missing row
            ' selection, and UeRow is cleared.
            UeRow = ""
            MsgBox2("Bitte ein Datensatz aus der Tabelle auswählen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

        Finally
            ' Runs on every exit path, including the early Exit Sub, and closes only the objects
            ' that were actually opened.
            If myRecord.State <> ADODB.ObjectStateEnum.adStateClosed Then myRecord.Close()
            If myConn.State <> ADODB.ObjectStateEnum.adStateClosed Then myConn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Shows the SQL string for the criteria currently entered. sSQLvonMain is filled before the
    ''' modal window opens so that the window can read it.
    ''' </summary>
    Private Sub cmdStringsAnzeigen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdStringsAnzeigen.Click

        Dim Selection As New Selection
        Reihenfolge = "1"

        ' Reihenfolge is set to "1" before this call, matching the order used by
        ' cmdErgebniseAnzeigen_Click.
        sSQLvonMain = DatenGibSQL()

        Selection.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the saved selection named by UeRow, opens the Selection window in mode "2", and
    ''' refreshes the window when the dialog returns True.
    ''' </summary>
    Private Sub cmdStringsAnzeigen2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdStringsAnzeigen2.Click

        Dim Selection As New Selection
        Try
            ' A failure here, such as a Nothing list, is reported by the outer Catch as a damaged
            ' selection.
            If sListBeschreibung.Count = 0 Then
                MessageBox.Show("Keine gespeicherte Selektion vorhanden!", "Achtung!", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            Else
                Dim myRecord As New ADODB.Recordset
                Dim myConn As New ADODB.Connection
                Try

                    Dim sSearch As String = ""
                    Dim sGetRCode As String = ""

                    sSearch = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                    myConn.Open(mySQL_ConnString)
                    Dim myCmd As New ADODB.Command
                    myCmd.ActiveConnection = myConn
                    myCmd.CommandText = sSearch
                    ' Uses the same parameter sizing and Nothing handling as the lookup in
                    ' cmdErgebniseAnzeigen2_Click.
                    myCmd.Parameters.Append(myCmd.CreateParameter("Beschreibung", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(UeRow)), If(UeRow, "")))
                    myRecord.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    myRecord.Open(myCmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

                    ' Only the first matching row is read. If no row matches, the recordset is at
                    ' EOF, reading the field raises an error, and the inner Catch reports it as a
                    ' missing row selection.
                    sGetRCode = myRecord.Fields("SQL_Code").Value.ToString()

                    ' This handler tests only for A2 or A3; Artikelnummer alone falls through to
                    ' the Else branch, which leaves code unchanged.
                    If sGetRCode.Contains("A2") Or sGetRCode.Contains("A3") Then
                        Dim A2Split As String()
                        A2Split = sGetRCode.Split(";"c)

                        ' As in the result handler, code is replaced only when the text has
                        ' exactly three ";" parts.
                        If A2Split.Count = 3 Then
                            code = A2Split(2).ToString
                        End If

                        Reihenfolge = "2"

                        Selection.Focus()
                        ' ShowDialog returns a Nullable Boolean, so a dialog closed without a
                        ' DialogResult yields Nothing.
                        Dim bResults As Nullable(Of Boolean) = Selection.ShowDialog()

                        ' A Nothing result makes this comparison Nothing, which If treats as
                        ' False, so aktuallisieren runs only on an explicit True.
                        If bResults = True Then
                            aktuallisieren()
                        End If
                    Else
                        ' Both branches open the dialog the same way; they differ only in whether
                        ' code is updated first.
                        Reihenfolge = "2"

                        Selection.Focus()
                        Dim bResults As Nullable(Of Boolean) = Selection.ShowDialog()

                        If bResults = True Then
                            aktuallisieren()
                        End If
                    End If
                    ' After the dialog closes, the grid is scrolled back to its first item and
                    ' that item is made current, whether or not aktuallisieren ran.
                    DataGrid.ScrollIndexIntoView(0)
                    DataGrid.Items.MoveCurrentToFirst()
                Catch
                    ' Exit Sub still runs the Finally below, so the recordset and the connection
                    ' are closed on this path as well.
                    UeRow = ""
                    MessageBox.Show("Bitte ein Datensatz aus der Tabelle auswählen.")
                    Exit Sub

                Finally
                    If myRecord.State <> ADODB.ObjectStateEnum.adStateClosed Then myRecord.Close()
                    If myConn.State <> ADODB.ObjectStateEnum.adStateClosed Then myConn.Close()
                End Try
            End If
        Catch
            ' Catches errors outside the inner Try, including the emptiness check on
            ' sListBeschreibung; errors inside the inner Try have already been handled there.
            MessageBox.Show("Beschädigte Selektion!", "Fehlerhafte Selektion", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub
End Class
