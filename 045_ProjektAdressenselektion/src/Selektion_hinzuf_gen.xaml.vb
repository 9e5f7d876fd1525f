' Partial WPF window code that manages saved address selections in the table sql_selects and the
' criteria form used to build them. aktuallisieren reads every Beschreibung over ADODB into the
' shared list sListBeschreibung, binds it to the grid and enables or disables the delete button.
' loeschen deletes the selected row's entry after the user confirms, but it does not reload the
' grid; calling aktuallisieren afterwards shows the change. Aufheben clears the shared selection
' state and the ten criterion rows. Aenderungen rewrites the prebuilt filter fragments squery1 to
' squery10 in place, so those fragments must exist before it runs.
Imports System.Data
Imports Telerik.Windows.Controls
Imports ADODB
Imports System.Windows.Controls
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Collections.ObjectModel
Imports brinoFen

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Deletes the saved selection whose description matches the grid's current item. The
    ''' description is stored in the shared field UeRow, which the rest of the class can also read.
    ''' </summary>
    Public Sub loeschen()
        Dim MyRec As Recordset = New ADODB.Recordset
        Dim CN As Connection = New Connection

        Try
            ' With no grid selection, SelectedItem is Nothing, so reading .Beschreibung throws. A
            ' selected item that is not a BeschreibungClass makes the cast throw. Either case
            ' lands in the Catch, which resets UeRow and shows a hint before leaving.
            UeRow = CType(DataGrid.SelectedItem, BeschreibungClass).Beschreibung
        Catch

            UeRow = ""
            Call altatecClass.MsgBox2("Bitte ein Datensatz aus der Tabelle auswählen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End Try

        Try

            ' Guards against an item whose Beschreibung property is Nothing, which would otherwise
            ' break the string concatenation and Replace below.
            If UeRow IsNot Nothing Then

                ' The last argument makes Yes the default button, so pressing Enter confirms the
                ' delete.
                Dim result As MessageBoxResult = MessageBox.Show("Wollen Sie die aktuelle Selektion '" & UeRow & "' wirklich löschen?", "Löschen der aktuellen Selektion!", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.Yes)
                If result = MessageBoxResult.Yes Then
                    ' Doubling single quotes keeps a description with an apostrophe inside the SQL
                    ' literal: O'Neil becomes 'O''Neil'. The WHERE clause matches by text, so
                    ' every row sharing that description is removed, not just one. Any error from
                    ' the delete is caught below and produces no message.
                    Call altatecClass.SQLExecute("DELETE FROM sql_selects WHERE Beschreibung='" & UeRow.Replace("'", "''") & "'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Environment.Exit ends the whole process with exit code 0, not just this window, so no code
    ''' after this call runs.
    ''' </summary>
    Public Sub Beenden()

        Environment.Exit(0)

    End Sub
    ''' <summary>
    ''' Reloads the description list from sql_selects and rebinds the grid. It then moves to the
    ''' first row and switches the delete button to match whether any entries exist.
    ''' </summary>
    Public Sub aktuallisieren()

        Dim MyRec As Recordset = New ADODB.Recordset
        Dim CN As Connection = New Connection
        Dim mySelects As New DataTable

        Try


            ' sSQLString is a shared field, so this call overwrites whatever statement it held
            ' before.
            sSQLString = "SELECT Beschreibung FROM sql_selects;"
            CN.Open(altatecClass.mySQL_ConnString)
            ' With a client-side cursor, ADO fetches the whole result to the client and gives a
            ' static cursor, whatever cursor type is requested in Open.
            MyRec.CursorLocation = CursorLocationEnum.adUseClient
            MyRec.Open(sSQLString, CN, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


            ' Clearing first keeps repeated refreshes from appending duplicate entries to the same
            ' list.
            sListBeschreibung.Clear()

            Do While MyRec.EOF = False
                ' Each record becomes one BeschreibungClass item. The field value goes through
                ' DBNullConverterString rather than being read directly.
                sListBeschreibung.Add(New BeschreibungClass() With
                                          {.Beschreibung = altatecClass.DBNullConverterString(MyRec.Fields("Beschreibung").Value)})

                ' Without MoveNext the loop would never reach EOF.
                MyRec.MoveNext()
            Loop

            ' The grid is bound to the shared list itself, so later changes to sListBeschreibung
            ' affect what the grid is bound to.
            DataGrid.ItemsSource = sListBeschreibung
            MyRec.Close()
            CN.Close()

        Catch ex As Exception
            ' Shows the full exception text. The recordset and connection are closed only if they
            ' are open, because the failure may have happened before either one was opened.
            MessageBox.Show(ex.ToString)
            If MyRec.State = ObjectStateEnum.adStateOpen Then MyRec.Close()
            If CN.State = ObjectStateEnum.adStateOpen Then CN.Close()
        End Try
        ' This runs whether or not loading succeeded, so after an error the grid still moves to
        ' its first row.
        Call Me.DataGrid.ScrollIndexIntoView(0)
        Me.DataGrid.Items.MoveCurrentToFirst()

        ' With no saved selections, the delete button shows the Minus icon and is disabled. The
        ' strings "False" and "True" are converted to Boolean by VB when they are assigned to
        ' IsEnabled.
        If sListBeschreibung.Count = 0 Then
            Me.cmdLoeschen.Icon = brinoFen.GardeBex.Enums.Icons.Minus
            Me.cmdLoeschen.IsEnabled = "False"
        Else
            Me.cmdLoeschen.Icon = brinoFen.GardeBex.Enums.Icons.SelectAll
            Me.cmdLoeschen.IsEnabled = "True"
        End If
    End Sub

    ''' <summary>
    ''' Resets the selection form to its empty state: the shared query text, the Umkreis value, the
    ''' ten Comboeintrag and ten Symbol fields, each criterion row's controls, and the three sort
    ''' fields.
    ''' </summary>
    Public Sub Aufheben()

        ' sSQLvonMain and Umkreis are shared fields, so this reset is visible to any code outside
        ' the window that reads them.
        sSQLvonMain = ""
        Umkreis = ""

        Comboeintrag1 = ""
        Comboeintrag2 = ""
        Comboeintrag3 = ""
        Comboeintrag4 = ""
        Comboeintrag5 = ""
        Comboeintrag6 = ""
        Comboeintrag7 = ""
        Comboeintrag8 = ""
        Comboeintrag9 = ""
        Comboeintrag10 = ""
        Symbol = ""
        Symbol2 = ""
        Symbol3 = ""
        Symbol4 = ""
        Symbol5 = ""
        Symbol6 = ""
        Symbol7 = ""
        Symbol8 = ""
        Symbol9 = ""
        Symbol10 = ""

        ' Each criterion row has a field combo, a criterion selector, a third combo and a
        ' conjunction combo. In row 1 the field combo is named ColumnSelector1.
        ColumnSelector1.Text = ""
        Criterion1Value.Text = ""
        Criterion1Combo3.Text = ""
        ConjunctionCombo1.Text = ""

        FieldCombo2.Text = ""
        Criterion2Value.Text = ""
        Criterion2Combo3.Text = ""
        ConjunctionCombo2.Text = ""

        FieldCombo3.Text = ""
        Criterion3Value.Text = ""
        Criterion3Combo3.Text = ""
        ConjunctionCombo3.Text = ""

        FieldCombo4.Text = ""
        Criterion4Value.Text = ""
        Criterion4Combo3.Text = ""
        ConjunctionCombo4.Text = ""

        FieldCombo5.Text = ""
        Criterion5Value.Text = ""
        Criterion5Combo3.Text = ""
        ConjunctionCombo5.Text = ""

        FieldCombo6.Text = ""
        Criterion6Value.Text = ""
        Criterion6Combo3.Text = ""
        ConjunctionCombo6.Text = ""

        FieldCombo7.Text = ""
        Criterion7Value.Text = ""
        Criterion7Combo3.Text = ""
        ConjunctionCombo7.Text = ""

        FieldCombo8.Text = ""
        Criterion8Value.Text = ""
        Criterion8Combo3.Text = ""
        ConjunctionCombo8.Text = ""

        FieldCombo9.Text = ""
        Criterion9Value.Text = ""
        Criterion9Combo3.Text = ""
        ConjunctionCombo9.Text = ""

        FieldCombo10.Text = ""
        Criterion10Value.Text = ""
        Criterion10Combo3.Text = ""

        ' Each criterion row also has a pair of text boxes, cleared here for rows 1 to 10.
        Text1Box1.Text = ""
        Text1Box2.Text = ""

        Text2Box1.Text = ""
        Text2Box2.Text = ""

        Text3Box1.Text = ""
        Text3Box2.Text = ""

        Text4Box1.Text = ""
        Text4Box2.Text = ""

        Text5Box1.Text = ""
        Text5Box2.Text = ""

        Text6Box1.Text = ""
        Text6Box2.Text = ""

        Text7Box1.Text = ""
        Text7Box2.Text = ""

        Text8Box1.Text = ""
        Text8Box2.Text = ""

        Text9Box1.Text = ""
        Text9Box2.Text = ""

        Text10Box1.Text = ""
        Text10Box2.Text = ""

        ' Clears the three sort fields, which are separate from the criterion rows.
        Sortieren1.Text = ""
        Sortieren2.Text = ""
        Sortieren3.Text = ""


    End Sub

    ''' <summary>
    ''' For each of the ten rows, reads the operator chosen in CriterionNValue and rewrites squeryN
    ''' so its LIKE literal carries the matching % wildcards. The fragment must already have the
    ''' form "... Like 'text')". When an operator matches, squeryN must not be Nothing, or Contains
    ''' throws. If the selector holds none of the listed texts, or holds Nothing, the fragment stays
    ''' as it is.
    ''' </summary>
    Public Sub Aenderungen()

        Dim query1 As String = Criterion1Value.SelectedValue
        Dim query2 As String = Criterion2Value.SelectedValue
        Dim query3 As String = Criterion3Value.SelectedValue
        Dim query4 As String = Criterion4Value.SelectedValue
        Dim query5 As String = Criterion5Value.SelectedValue
        Dim query6 As String = Criterion6Value.SelectedValue
        Dim query7 As String = Criterion7Value.SelectedValue
        Dim query8 As String = Criterion8Value.SelectedValue
        Dim query9 As String = Criterion9Value.SelectedValue
        Dim query10 As String = Criterion10Value.SelectedValue


        ' Row 1: squery1 is rewritten according to the operator in Criterion1Value.
        Select Case query1
            Case "endet mit"

                ' Puts % right after the opening quote, so the pattern matches any prefix. For
                ' example, (Name Like 'mann') becomes (Name Like '%mann'). Replace changes every
                ' occurrence, so a fragment with several LIKE literals gets the wildcard in each
                ' one.
                If squery1.Contains("Like '") Then
                    squery1 = squery1.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                ' Puts % before the closing quote and parenthesis: (Name Like 'Mei') becomes (Name
                ' Like 'Mei%'). This works only if the literal ends the fragment as "')".
                If squery1.Contains("')") Then
                    squery1 = squery1.Replace("')", "%')")

                End If
            ' Applies both rewrites, so (Name Like 'Mei') becomes (Name Like '%Mei%') and matches
            ' the text anywhere in the field.
            Case "enthält"

                If squery1.Contains("Like '") Then
                    squery1 = squery1.Replace("Like '", "Like '%")
                End If
                If squery1.Contains("')") Then
                    squery1 = squery1.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery1.Contains("''") Then
                    squery1 = squery1.Replace("''", "''")
                End If
            ' Removes every apostrophe in the fragment, so a quoted 'NULL' becomes the bare
            ' keyword NULL. Any other quoted text in the same fragment loses its quotes too.
            Case "ist 'NULL'"

                If squery1.Contains("'") Then
                    squery1 = squery1.Replace("'", "")
                End If

        End Select

        ' Row 2 uses the same rules, reading Criterion2Value and rewriting squery2.
        Select Case query2
            Case "endet mit"

                If squery2.Contains("Like '") Then
                    squery2 = squery2.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery2.Contains("')") Then
                    squery2 = squery2.Replace("')", "%')")

                End If
            Case "enthält"

                If squery2.Contains("Like '") Then
                    squery2 = squery2.Replace("Like '", "Like '%")
                End If
                If squery2.Contains("')") Then
                    squery2 = squery2.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery2.Contains("''") Then
                    squery2 = squery2.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery2.Contains("'") Then
                    squery2 = squery2.Replace("'", "")
                End If

        End Select

        ' Row 3 uses the same rules, reading Criterion3Value and rewriting squery3.
        Select Case query3
            Case "endet mit"

                If squery3.Contains("Like '") Then
                    squery3 = squery3.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery3.Contains("')") Then
                    squery3 = squery3.Replace("')", "%')")

                End If
            Case "enthält"

                If squery3.Contains("Like '") Then
                    squery3 = squery3.Replace("Like '", "Like '%")
                End If
                If squery3.Contains("')") Then
                    squery3 = squery3.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery3.Contains("''") Then
                    squery3 = squery3.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery3.Contains("'") Then
                    squery3 = squery3.Replace("'", "")
                End If

        End Select

        ' Row 4 uses the same rules, reading Criterion4Value and rewriting squery4.
        Select Case query4
            Case "endet mit"

                If squery4.Contains("Like '") Then
                    squery4 = squery4.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery4.Contains("')") Then
                    squery4 = squery4.Replace("')", "%')")

                End If
            Case "enthält"

                If squery4.Contains("Like '") Then
                    squery4 = squery4.Replace("Like '", "Like '%")
                End If
                If squery4.Contains("')") Then
                    squery4 = squery4.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery4.Contains("''") Then
                    squery4 = squery4.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery4.Contains("'") Then
                    squery4 = squery4.Replace("'", "")
                End If

        End Select

        ' Row 5 uses the same rules, reading Criterion5Value and rewriting squery5.
        Select Case query5
            Case "endet mit"

                If squery5.Contains("Like '") Then
                    squery5 = squery5.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery5.Contains("')") Then
                    squery5 = squery5.Replace("')", "%')")

                End If
            Case "enthält"

                If squery5.Contains("Like '") Then
                    squery5 = squery5.Replace("Like '", "Like '%")
                End If
                If squery5.Contains("')") Then
                    squery5 = squery5.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery5.Contains("''") Then
                    squery5 = squery5.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery5.Contains("'") Then
                    squery5 = squery5.Replace("'", "")
                End If

        End Select

        ' Row 6 uses the same rules, reading Criterion6Value and rewriting squery6.
        Select Case query6
            Case "endet mit"

                If squery6.Contains("Like '") Then
                    squery6 = squery6.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery6.Contains("')") Then
                    squery6 = squery6.Replace("')", "%')")

                End If
            Case "enthält"

                If squery6.Contains("Like '") Then
                    squery6 = squery6.Replace("Like '", "Like '%")
                End If
                If squery6.Contains("')") Then
                    squery6 = squery6.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery6.Contains("''") Then
                    squery6 = squery6.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery6.Contains("'") Then
                    squery6 = squery6.Replace("'", "")
                End If

        End Select

        ' Row 7 uses the same rules, reading Criterion7Value and rewriting squery7.
        Select Case query7
            Case "endet mit"

                If squery7.Contains("Like '") Then
                    squery7 = squery7.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery7.Contains("')") Then
                    squery7 = squery7.Replace("')", "%')")

                End If
            Case "enthält"

                If squery7.Contains("Like '") Then
                    squery7 = squery7.Replace("Like '", "Like '%")
                End If
                If squery7.Contains("')") Then
                    squery7 = squery7.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery7.Contains("''") Then
                    squery7 = squery7.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery7.Contains("'") Then
                    squery7 = squery7.Replace("'", "")
                End If

        End Select

        ' Row 8 uses the same rules, reading Criterion8Value and rewriting squery8.
        Select Case query8
            Case "endet mit"

                If squery8.Contains("Like '") Then
                    squery8 = squery8.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery8.Contains("')") Then
                    squery8 = squery8.Replace("')", "%')")

                End If
            Case "enthält"

                If squery8.Contains("Like '") Then
                    squery8 = squery8.Replace("Like '", "Like '%")
                End If
                If squery8.Contains("')") Then
                    squery8 = squery8.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery8.Contains("''") Then
                    squery8 = squery8.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery8.Contains("'") Then
                    squery8 = squery8.Replace("'", "")
                End If

        End Select

        ' Row 9 uses the same rules, reading Criterion9Value and rewriting squery9.
        Select Case query9
            Case "endet mit"

                If squery9.Contains("Like '") Then
                    squery9 = squery9.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery9.Contains("')") Then
                    squery9 = squery9.Replace("')", "%')")

                End If
            Case "enthält"

                If squery9.Contains("Like '") Then
                    squery9 = squery9.Replace("Like '", "Like '%")
                End If
                If squery9.Contains("')") Then
                    squery9 = squery9.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery9.Contains("''") Then
                    squery9 = squery9.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery9.Contains("'") Then
                    squery9 = squery9.Replace("'", "")
                End If

        End Select

        ' Row 10 uses the same rules, reading Criterion10Value and rewriting squery10. Each row is
        ' handled on its own, so any combination of operators across rows is allowed.
        Select Case query10
            Case "endet mit"

                If squery10.Contains("Like '") Then
                    squery10 = squery10.Replace("Like '", "Like '%")
                End If
            Case "beginnt mit"

                If squery10.Contains("')") Then
                    squery10 = squery10.Replace("')", "%')")

                End If
            Case "enthält"

                If squery10.Contains("Like '") Then
                    squery10 = squery10.Replace("Like '", "Like '%")
                End If
                If squery10.Contains("')") Then
                    squery10 = squery10.Replace("')", "%')")
                End If
            Case "ist leer"

                If squery10.Contains("''") Then
                    squery10 = squery10.Replace("''", "''")
                End If
            Case "ist 'NULL'"

                If squery10.Contains("'") Then
                    squery10 = squery10.Replace("'", "")
                End If

        End Select

    End Sub


End Class
