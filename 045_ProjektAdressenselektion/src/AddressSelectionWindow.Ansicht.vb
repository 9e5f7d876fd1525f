' Runs a stored SQL selection picked by description and handles the criterion and sort controls of
' the selection window. The click handler looks up the SQL_Code saved for the description in UeRow
' and passes it on through the registry value SelectReturnString, then closes the window. That
' value is cleared first, so any early exit or failed lookup leaves it empty. Mainaenderung is
' called before the SQL is written back. Verstecken hides the optional criterion rows, and
' Sortierungsrichtung turns the direction choices into SQL keywords for the SortRichtung fields.
Imports ADODB
Imports Telerik.Windows.Controls
Imports System.Windows
Imports Telerik.Windows.Persistence
Imports brinoFen
Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    Private Sub cmdselection2_Click(sender As Object, e As RoutedEventArgs) Handles cmdselection2.Click
        ' Clearing before any check means a stale SQL string from an earlier run can never be
        ' returned when this handler exits early or fails.
        altatecClass.WriteReg("SelectReturnString", "")
        ' Set before the empty-list check, so the button is recorded even when the handler stops
        ' with the notice.
        gedrückt = "2"
        ' With no saved descriptions there is nothing to look up, so the handler returns before
        ' any connection is opened.
        If sListBeschreibung.Count = 0 Then
            MessageBox.Show("Keine gespeicherte Selektion vorhanden!", "Achtung!", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If
        Dim myDoc As ADODB.Recordset = New ADODB.Recordset
        Dim myConn As ADODB.Connection = New ADODB.Connection
        Try
            Dim SicherCheck As String = altatecClass.gSicherheitsStufe
            Dim mySelect As String = ""
            Dim mySQLCode As String = ""
            mySelect = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
            myConn.Open(altatecClass.mySQL_ConnString)
            Dim myCmd As ADODB.Command = New ADODB.Command
            myCmd.ActiveConnection = myConn
            myCmd.CommandText = mySelect
            ' Len of Nothing is 0, so Math.Max keeps the declared size at least 1, and If turns
            ' Nothing into an empty value. For example, a 13-character description gives size 13,
            ' while a null UeRow gives size 1.
            myCmd.Parameters.Append(myCmd.CreateParameter("Beschreibung", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(UeRow)), If(UeRow, "")))
            myDoc.CursorLocation = CursorLocationEnum.adUseClient
            myDoc.Open(myCmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' Only the first matching row is read. If no row matches, reading a field at EOF
            ' raises an ADO error. The Catch block turns that error into the prompt to choose a
            ' record.
            mySQLCode = myDoc.Fields("SQL_Code").Value.ToString

            If Selection.Save = "1" Then
                If mySQLCode.Contains("") Then
                    mySQLCode = mySQLCode.Replace("", "")
                End If
            End If

            Mainaenderung()

            altatecClass.WriteReg("SelectReturnString", mySQLCode)
            Me.Close()

        Catch ex As Exception
            UeRow = "" 'so kann das Makro am Anfang abbrechen !!!
            altatecClass.MsgBox2("Bitte ein Datensatz aus der Tabelle auswählen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Finally
            ' Either Open may have failed, and closing an ADO object that is not open raises an
            ' error, so each object is closed only if it is open.
            If myDoc.State <> ObjectStateEnum.adStateClosed Then myDoc.Close()
            If myConn.State <> ObjectStateEnum.adStateClosed Then myConn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the radius search window closes. Its result is not read here.
    ''' </summary>
    Private Sub cmdUmkreis_Click(sender As Object, e As RoutedEventArgs) Handles cmdUmkreis.Click
        Dim AWF As New Umkreissuche
        AWF.ShowDialog()
    End Sub

    ''' <summary>
    ''' Hides every control of criterion rows 2 to 10, the second and third sort fields, and all
    ''' three direction boxes. Row 10 has no conjunction combo, and Sortieren1 stays visible.
    ''' </summary>
    Sub Verstecken()
        FieldCombo2.Visibility = Visibility.Hidden
        Criterion2Value.Visibility = Visibility.Hidden
        Criterion2Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo2.Visibility = Visibility.Hidden
        Text2Box1.Visibility = Visibility.Hidden
        Text2Box2.Visibility = Visibility.Hidden
        FieldCombo3.Visibility = Visibility.Hidden
        Criterion3Value.Visibility = Visibility.Hidden
        Criterion3Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo3.Visibility = Visibility.Hidden
        Text3Box1.Visibility = Visibility.Hidden
        Text3Box2.Visibility = Visibility.Hidden
        FieldCombo4.Visibility = Visibility.Hidden
        Criterion4Value.Visibility = Visibility.Hidden
        Criterion4Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo4.Visibility = Visibility.Hidden
        Text4Box1.Visibility = Visibility.Hidden
        Text4Box2.Visibility = Visibility.Hidden
        FieldCombo5.Visibility = Visibility.Hidden
        Criterion5Value.Visibility = Visibility.Hidden
        Criterion5Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo5.Visibility = Visibility.Hidden
        Text5Box1.Visibility = Visibility.Hidden
        Text5Box2.Visibility = Visibility.Hidden
        FieldCombo6.Visibility = Visibility.Hidden
        Criterion6Value.Visibility = Visibility.Hidden
        Criterion6Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo6.Visibility = Visibility.Hidden
        Text6Box1.Visibility = Visibility.Hidden
        Text6Box2.Visibility = Visibility.Hidden
        FieldCombo7.Visibility = Visibility.Hidden
        Criterion7Value.Visibility = Visibility.Hidden
        Criterion7Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo7.Visibility = Visibility.Hidden
        Text7Box1.Visibility = Visibility.Hidden
        Text7Box2.Visibility = Visibility.Hidden
        FieldCombo8.Visibility = Visibility.Hidden
        Criterion8Value.Visibility = Visibility.Hidden
        Criterion8Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo8.Visibility = Visibility.Hidden
        Text8Box1.Visibility = Visibility.Hidden
        Text8Box2.Visibility = Visibility.Hidden
        FieldCombo9.Visibility = Visibility.Hidden
        Criterion9Value.Visibility = Visibility.Hidden
        Criterion9Combo3.Visibility = Visibility.Hidden
        ConjunctionCombo9.Visibility = Visibility.Hidden
        Text9Box1.Visibility = Visibility.Hidden
        Text9Box2.Visibility = Visibility.Hidden
        FieldCombo10.Visibility = Visibility.Hidden
        Criterion10Value.Visibility = Visibility.Hidden
        Criterion10Combo3.Visibility = Visibility.Hidden
        Text10Box1.Visibility = Visibility.Hidden
        Text10Box2.Visibility = Visibility.Hidden
        Sortieren2.Visibility = Visibility.Hidden
        Sortieren3.Visibility = Visibility.Hidden
        Richtung1.Visibility = Visibility.Hidden
        Richtung2.Visibility = Visibility.Hidden
        Richtung3.Visibility = Visibility.Hidden
    End Sub
    ''' <summary>
    ''' A box whose value is neither "aufsteigend" nor "absteigend" leaves its field unchanged. For
    ''' example, if Richtung2 is empty, SortRichtung2 keeps whatever value it had before.
    ''' </summary>
    Sub Sortierungsrichtung()
        If Richtung1.SelectedValue = "aufsteigend" Then SortRichtung1 = "ASC"
        If Richtung1.SelectedValue = "absteigend" Then SortRichtung1 = "DESC"
        If Richtung2.SelectedValue = "aufsteigend" Then SortRichtung2 = "ASC"
        If Richtung2.SelectedValue = "absteigend" Then SortRichtung2 = "DESC"
        If Richtung3.SelectedValue = "aufsteigend" Then SortRichtung3 = "ASC"
        If Richtung3.SelectedValue = "absteigend" Then SortRichtung3 = "DESC"
    End Sub

End Class
