' Creates and deletes permission groups in the s_gruppen_berechtigungen table. ComboBoxLoad
' rereads all group names into MainWindow.lstGruppen, which is shared with the main window, and
' binds that list to the delete combo box. It runs when the combo box loads and after each create
' or delete attempt. Button enablement follows the text box and the combo box selection, and
' navigation goes through Zurück and Beenden.
Imports brinoFen.altatecClass
Imports brinoFen
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class GruppenBearbeitenFenster

    ''' <summary>
    ''' Holds the last SQL text; cmdLoeschen_Click and ComboBoxLoad both overwrite it before use.
    ''' </summary>
    Dim query As String = ""
    Private Sub cbLoeschen_Loaded(sender As Object, e As RoutedEventArgs) Handles cbLoeschen.Loaded

        ComboBoxLoad()

    End Sub

    Private Sub cmdErstellen_Click(sender As Object, e As RoutedEventArgs) Handles cmdErstellen.Click

        Dim rs As New ADODB.Recordset
        Dim db As New ADODB.Connection

        Try
            ' Button.ClickMode defaults to Release, so this check passes unless the button's mode
            ' is changed in markup or code.
            If cmdErstellen.ClickMode = ClickMode.Release Then
                If txtGruppenname.Text IsNot Nothing Then

                    Dim Messageneu As MessageBoxResult = MessageBox.Show("Wollen Sie die Gruppe: " & txtGruppenname.Text & " wirklich erstellen?", "Achtung!", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.Yes)
                    ' Only an explicit No cancels; Yes continues to the insert.
                    If Messageneu = MessageBoxResult.No Then
                    Else

                        ' SqlText escapes the name so that an embedded quote stays inside the
                        ' string literal.
                        SQLExecute("INSERT INTO  s_gruppen_berechtigungen (Gruppenname) VALUES ('" & SqlText(txtGruppenname.Text) & "');")

                    End If


                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "altatec.Berechtigungsmodul", "cmdErstellen_Click")
        End Try
        ' These steps run outside the Try, so they follow even a failed or declined insert.
        ComboBoxLoad()
        txtGruppenname.Clear()
        Zurück()
    End Sub

    Private Sub cmdLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles cmdLoeschen.Click

        Dim rs As New ADODB.Recordset
        Dim db As New ADODB.Connection

        Try

            If cmdLoeschen.ClickMode = ClickMode.Release Then
                If cbLoeschen.SelectedItem IsNot Nothing Then
                    Dim Message As MessageBoxResult = MessageBox.Show("Wollen Sie diese Gruppe wirklich löschen?", "Achtung!", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.Yes)
                    If Message = MessageBoxResult.No Then

                    Else


                        db.Open(mySQL_ConnString)
                        ' Removes every row whose name equals the selected item's string form.
                        query = "DELETE FROM s_gruppen_berechtigungen WHERE Gruppenname='" & SqlText(cbLoeschen.SelectedItem.ToString) & "'"

                        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        rs.Open(query, db, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)



                        db.Close()

                    End If
                End If
            End If

        Catch ex As Exception
            WriteErrLog(ex, "altatec.Berechtigungsmodul", "cmdLoeschen_Click")
        Finally
            ' State is a bit mask, so the And test detects a connection that an exception left
            ' open.
            If (db.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then db.Close()
        End Try
        ComboBoxLoad()
    End Sub

    ''' <summary>
    ''' Doubles backslashes and single quotes for a single-quoted SQL literal, so A\B's becomes
    ''' A\\B''s; Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    Private Sub cmdAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdAbbrechen.Click

        Beenden()

    End Sub

    Private Sub cmdZurueck_Click(sender As Object, e As RoutedEventArgs) Handles cmdZurueck.Click
        Zurück()
    End Sub

    Public Sub Beenden()
        ' Ends the whole process, not only this window.
        System.Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' The shared group list is cleared first, so a failed read leaves it empty rather than stale.
    ''' </summary>
    Public Sub ComboBoxLoad()

        'Daten aus der Datenbank auslesen
        MainWindow.lstGruppen.Clear()

        Dim rs1 As New ADODB.Recordset
        Dim db1 As New ADODB.Connection


        Try


            query = "Select Gruppenname From s_gruppen_berechtigungen;"

            db1.Open(mySQL_ConnString)

            rs1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs1.Open(query, db1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            Do Until rs1.EOF

                'Combobox mit Datenbankdaten füllen
                MainWindow.lstGruppen.Add(New GruppenEintrag(rs1.Fields("Gruppenname").Value.ToString))

                rs1.MoveNext()
            Loop

            rs1.Close()
            db1.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            If (rs1.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rs1.Close()
            If (db1.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then db1.Close()
        End Try

        'ItemsSource füllen
        cbLoeschen.ItemsSource = MainWindow.lstGruppen
    End Sub
    Public Sub Zurück()
        ' A fresh MainWindow is created each time, while this window is only hidden and stays in
        ' memory.
        Dim NeueGruppe As New MainWindow
        NeueGruppe.Show()
        Me.Hide()


    End Sub


    Private Sub txtGruppenname_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtGruppenname.TextChanged

        ' Keeps the create button disabled while the name is empty.
        If txtGruppenname.Text.Length > 0 Then
            cmdErstellen.IsEnabled = True
        Else
            cmdErstellen.IsEnabled = False
        End If

    End Sub


    Private Sub cbLoeschen_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cbLoeschen.SelectionChanged

        ' The check below overrides this, so the button ends up enabled only while an item is
        ' selected.
        cmdLoeschen.IsEnabled = True
        If cbLoeschen.SelectedItem IsNot Nothing Then
            cmdLoeschen.IsEnabled = True
        Else
            cmdLoeschen.IsEnabled = False
        End If

    End Sub

    Private Sub Window1_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        ' Pressing F12 anywhere in the window quits the application through Beenden.
        If e.Key = Input.Key.F12 Then
            Beenden()
        End If

    End Sub

End Class
