' Drives the expandable rows of the address search filter form. Choosing "und" or "oder" in a
' row's conjunction combo reveals the next row's field, criterion, value and bracket controls and
' records "AND" or "OR" in the matching Bindeworte field. Choosing the empty entry hides and
' empties every later row, down to row 10. The three sort combos form a similar cascade: each one
' reveals its direction combo and the next level, and sortabfragen tracks how many sort levels
' beyond the first are chosen. The bracket text boxes accept only a single "(" or ")" and copy it
' into the OrderClause and ExpressionPart fields, so the database command receives either that
' bracket or an empty string for each row.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class AddressSelectionWindow
    Inherits Window


    'Neue Pos-Spalten hinzufügen
    '___________________________________________________________________________________________________________________
    Private Sub ConjunctionCombo4_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo4.SelectionChanged
        ' Row 4's conjunction controls row 5. The three tests are separate Ifs, but a selection
        ' can equal at most one of "und", "oder" and "", so at most one block acts per event. Any
        ' other item leaves the form unchanged, and rows 1 to 4 are never hidden by these
        ' handlers.
        If ConjunctionCombo4.SelectedItem = "und" Then
            FieldCombo5.Visibility = Visibility.Visible
            Criterion5Value.Visibility = Visibility.Visible
            Criterion5Combo3.Visibility = Visibility.Visible
            ConjunctionCombo5.Visibility = Visibility.Visible
            Text5Box1.Visibility = Visibility.Visible
            Text5Box2.Visibility = Visibility.Visible
            ' The stored value is the SQL keyword, not the German label shown in the combo, so the
            ' label text and the query keyword are mapped here and nowhere else in this code.
            Bindeworte4 = "AND"
        End If
        If ConjunctionCombo4.SelectedItem = "oder" Then
            FieldCombo5.Visibility = Visibility.Visible
            Criterion5Value.Visibility = Visibility.Visible
            Criterion5Combo3.Visibility = Visibility.Visible
            ConjunctionCombo5.Visibility = Visibility.Visible
            Text5Box1.Visibility = Visibility.Visible
            Text5Box2.Visibility = Visibility.Visible
            Bindeworte4 = "OR"
        End If
        ' The empty choice collapses the whole tail. Rows 5 to 10 are hidden, not just row 5,
        ' because rows 6 to 10 can only be opened through row 5's conjunction. Hidden keeps the
        ' layout space, unlike Collapsed. Bindeworte4 keeps its previous value in this branch.
        If ConjunctionCombo4.SelectedItem = "" Then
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
            ' Texts are wiped as well as hidden, so reopening any of these rows later starts with
            ' empty fields, criteria, values and brackets.
            FieldCombo5.Text = ""
            Criterion5Value.Text = ""
            Criterion5Combo3.Text = ""
            ConjunctionCombo5.Text = ""
            Text5Box1.Text = ""
            Text5Box2.Text = ""
            FieldCombo6.Text = ""
            Criterion6Value.Text = ""
            Criterion6Combo3.Text = ""
            ConjunctionCombo6.Text = ""
            Text6Box1.Text = ""
            Text6Box2.Text = ""
            FieldCombo7.Text = ""
            Criterion7Value.Text = ""
            Criterion7Combo3.Text = ""
            ConjunctionCombo7.Text = ""
            Text7Box1.Text = ""
            Text7Box2.Text = ""
            FieldCombo8.Text = ""
            Criterion8Value.Text = ""
            Criterion8Combo3.Text = ""
            ConjunctionCombo8.Text = ""
            Text8Box1.Text = ""
            Text8Box2.Text = ""
            FieldCombo9.Text = ""
            Criterion9Value.Text = ""
            Criterion9Combo3.Text = ""
            ConjunctionCombo9.Text = ""
            Text9Box1.Text = ""
            Text9Box2.Text = ""
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
            ' The value boxes of rows 5 to 9 are re-enabled, so a reopened row is editable even if
            ' its box was disabled before. Row 10's value box is not touched here.
            Criterion5Value.IsEnabled = True
            Criterion6Value.IsEnabled = True
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True

        End If
    End Sub
    ''' <summary>
    ''' This handler applies the same pattern one row further: row 5's conjunction reveals row 6 and
    ''' writes Bindeworte5.
    ''' </summary>
    Private Sub ConjunctionCombo5_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo5.SelectionChanged
        If ConjunctionCombo5.SelectedItem = "und" Then
            FieldCombo6.Visibility = Visibility.Visible
            Criterion6Value.Visibility = Visibility.Visible
            Criterion6Combo3.Visibility = Visibility.Visible
            ConjunctionCombo6.Visibility = Visibility.Visible
            Text6Box1.Visibility = Visibility.Visible
            Text6Box2.Visibility = Visibility.Visible
            Bindeworte5 = "AND"
        End If
        If ConjunctionCombo5.SelectedItem = "oder" Then
            FieldCombo6.Visibility = Visibility.Visible
            Criterion6Value.Visibility = Visibility.Visible
            Criterion6Combo3.Visibility = Visibility.Visible
            ConjunctionCombo6.Visibility = Visibility.Visible
            Text6Box1.Visibility = Visibility.Visible
            Text6Box2.Visibility = Visibility.Visible
            Bindeworte5 = "OR"
        End If
        ' Clearing row 5's conjunction hides and empties rows 6 to 10. For example, with rows up
        ' to 8 open, choosing the empty entry here hides rows 6, 7 and 8 and re-hides rows 9 and
        ' 10, which are already hidden.
        If ConjunctionCombo5.SelectedItem = "" Then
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
            FieldCombo6.Text = ""
            Criterion6Value.Text = ""
            Criterion6Combo3.Text = ""
            ConjunctionCombo6.Text = ""
            Text6Box1.Text = ""
            Text6Box2.Text = ""
            FieldCombo7.Text = ""
            Criterion7Value.Text = ""
            Criterion7Combo3.Text = ""
            ConjunctionCombo7.Text = ""
            Text7Box1.Text = ""
            Text7Box2.Text = ""
            FieldCombo8.Text = ""
            Criterion8Value.Text = ""
            Criterion8Combo3.Text = ""
            ConjunctionCombo8.Text = ""
            Text8Box1.Text = ""
            Text8Box2.Text = ""
            FieldCombo9.Text = ""
            Criterion9Value.Text = ""
            Criterion9Combo3.Text = ""
            ConjunctionCombo9.Text = ""
            Text9Box1.Text = ""
            Text9Box2.Text = ""
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
            ' This re-enables the value boxes of rows 6 to 9, matching the range that was just
            ' emptied, except row 10.
            Criterion6Value.IsEnabled = True
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Row 6's conjunction reveals row 7 and writes Bindeworte6. Rows 7 and up can only appear
    ''' after this handler has shown them.
    ''' </summary>
    Private Sub ConjunctionCombo6_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo6.SelectionChanged
        If ConjunctionCombo6.SelectedItem = "und" Then
            FieldCombo7.Visibility = Visibility.Visible
            Criterion7Value.Visibility = Visibility.Visible
            Criterion7Combo3.Visibility = Visibility.Visible
            ConjunctionCombo7.Visibility = Visibility.Visible
            Text7Box1.Visibility = Visibility.Visible
            Text7Box2.Visibility = Visibility.Visible
            Bindeworte6 = "AND"
        End If
        If ConjunctionCombo6.SelectedItem = "oder" Then
            FieldCombo7.Visibility = Visibility.Visible
            Criterion7Value.Visibility = Visibility.Visible
            Criterion7Combo3.Visibility = Visibility.Visible
            ConjunctionCombo7.Visibility = Visibility.Visible
            Text7Box1.Visibility = Visibility.Visible
            Text7Box2.Visibility = Visibility.Visible
            Bindeworte6 = "OR"
        End If
        ' This hides and empties rows 7 to 10, keeping the rule that no row stays visible after
        ' the row before it has lost its conjunction.
        If ConjunctionCombo6.SelectedItem = "" Then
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
            FieldCombo7.Text = ""
            Criterion7Value.Text = ""
            Criterion7Combo3.Text = ""
            ConjunctionCombo7.Text = ""
            Text7Box1.Text = ""
            Text7Box2.Text = ""
            FieldCombo8.Text = ""
            Criterion8Value.Text = ""
            Criterion8Combo3.Text = ""
            ConjunctionCombo8.Text = ""
            Text8Box1.Text = ""
            Text8Box2.Text = ""
            FieldCombo9.Text = ""
            Criterion9Value.Text = ""
            Criterion9Combo3.Text = ""
            ConjunctionCombo9.Text = ""
            Text9Box1.Text = ""
            Text9Box2.Text = ""
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
            ' Only rows 7 to 9 are re-enabled; row 10's value box has no IsEnabled reset in any of
            ' these branches.
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Row 7's conjunction reveals row 8 and writes Bindeworte7.
    ''' </summary>
    Private Sub ConjunctionCombo7_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo7.SelectionChanged
        If ConjunctionCombo7.SelectedItem = "und" Then
            FieldCombo8.Visibility = Visibility.Visible
            Criterion8Value.Visibility = Visibility.Visible
            Criterion8Combo3.Visibility = Visibility.Visible
            ConjunctionCombo8.Visibility = Visibility.Visible
            Text8Box1.Visibility = Visibility.Visible
            Text8Box2.Visibility = Visibility.Visible
            Bindeworte7 = "AND"
        End If
        If ConjunctionCombo7.SelectedItem = "oder" Then
            FieldCombo8.Visibility = Visibility.Visible
            Criterion8Value.Visibility = Visibility.Visible
            Criterion8Combo3.Visibility = Visibility.Visible
            ConjunctionCombo8.Visibility = Visibility.Visible
            Text8Box1.Visibility = Visibility.Visible
            Text8Box2.Visibility = Visibility.Visible
            Bindeworte7 = "OR"
        End If
        ' This hides and empties rows 8 to 10, then re-enables the value boxes of rows 8 and 9.
        If ConjunctionCombo7.SelectedItem = "" Then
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
            FieldCombo8.Text = ""
            Criterion8Value.Text = ""
            Criterion8Combo3.Text = ""
            ConjunctionCombo8.Text = ""
            Text8Box1.Text = ""
            Text8Box2.Text = ""
            FieldCombo9.Text = ""
            Criterion9Value.Text = ""
            Criterion9Combo3.Text = ""
            ConjunctionCombo9.Text = ""
            Text9Box1.Text = ""
            Text9Box2.Text = ""
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Row 8's conjunction reveals row 9, including its own conjunction combo, and writes
    ''' Bindeworte8.
    ''' </summary>
    Private Sub ConjunctionCombo8_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo8.SelectionChanged
        If ConjunctionCombo8.SelectedItem = "und" Then
            FieldCombo9.Visibility = Visibility.Visible
            Criterion9Value.Visibility = Visibility.Visible
            Criterion9Combo3.Visibility = Visibility.Visible
            ConjunctionCombo9.Visibility = Visibility.Visible
            Text9Box1.Visibility = Visibility.Visible
            Text9Box2.Visibility = Visibility.Visible
            Bindeworte8 = "AND"
        End If
        If ConjunctionCombo8.SelectedItem = "oder" Then
            FieldCombo9.Visibility = Visibility.Visible
            Criterion9Value.Visibility = Visibility.Visible
            Criterion9Combo3.Visibility = Visibility.Visible
            ConjunctionCombo9.Visibility = Visibility.Visible
            Text9Box1.Visibility = Visibility.Visible
            Text9Box2.Visibility = Visibility.Visible
            Bindeworte8 = "OR"
        End If
        ' Clearing row 8's conjunction affects only rows 9 and 10, which are hidden and emptied.
        If ConjunctionCombo8.SelectedItem = "" Then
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
            FieldCombo9.Text = ""
            Criterion9Value.Text = ""
            Criterion9Combo3.Text = ""
            ConjunctionCombo9.Text = ""
            Text9Box1.Text = ""
            Text9Box2.Text = ""
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
            ' Row 9's value box is the only one re-enabled from this branch.
            Criterion9Value.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' This is the last link of the chain. Row 10 has no conjunction combo, so revealing it shows
    ''' five controls instead of six and no further row can be opened. Ten conditions is therefore
    ''' the most the form offers.
    ''' </summary>
    Private Sub ConjunctionCombo9_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo9.SelectionChanged
        ' "und" and "oder" differ only in the keyword stored in Bindeworte9; both show the same
        ' row 10 controls.
        If ConjunctionCombo9.SelectedItem = "und" Then
            FieldCombo10.Visibility = Visibility.Visible
            Criterion10Value.Visibility = Visibility.Visible
            Criterion10Combo3.Visibility = Visibility.Visible
            Text10Box1.Visibility = Visibility.Visible
            Text10Box2.Visibility = Visibility.Visible
            Bindeworte9 = "AND"
        End If
        If ConjunctionCombo9.SelectedItem = "oder" Then
            FieldCombo10.Visibility = Visibility.Visible
            Criterion10Value.Visibility = Visibility.Visible
            Criterion10Combo3.Visibility = Visibility.Visible
            Text10Box1.Visibility = Visibility.Visible
            Text10Box2.Visibility = Visibility.Visible
            Bindeworte9 = "OR"
        End If
        ' Only row 10 needs hiding and emptying here, and no value box is re-enabled in this
        ' branch.
        If ConjunctionCombo9.SelectedItem = "" Then
            FieldCombo10.Visibility = Visibility.Hidden
            Criterion10Value.Visibility = Visibility.Hidden
            Criterion10Combo3.Visibility = Visibility.Hidden
            Text10Box1.Visibility = Visibility.Hidden
            Text10Box2.Visibility = Visibility.Hidden
            FieldCombo10.Text = ""
            Criterion10Value.Text = ""
            Criterion10Combo3.Text = ""
            Text10Box1.Text = ""
            Text10Box2.Text = ""
        End If
    End Sub

    'Sortieren
    '________________________________________________________________________________________________________________________
    Private Sub Sortieren1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Sortieren1.SelectionChanged
        ' This is the first sort level. Any selection shows its direction combo and the second
        ' level. sortabfragen is not changed here, so it counts only the second and third levels:
        ' 0, 1 or 2.
        If Sortieren1.SelectedValue IsNot Nothing Then
            Richtung1.Visibility = Visibility.Visible
            Sortieren2.Visibility = Visibility.Visible

        End If
        ' When the empty entry is picked, both tests can pass in turn. If the items are plain
        ' strings, SelectedValue is the empty string rather than Nothing, so the block above shows
        ' the controls and this block then hides them again. The later block's result is what
        ' remains.
        If Sortieren1.SelectedItem = "" Then
            Richtung1.Visibility = Visibility.Hidden
            Sortieren2.Visibility = Visibility.Hidden
            Richtung2.Visibility = Visibility.Hidden
            Sortieren3.Visibility = Visibility.Hidden
            Richtung3.Visibility = Visibility.Hidden
            ' Sortieren2 is hidden twice in this block. The second assignment has no further
            ' effect.
            Sortieren2.Visibility = Visibility.Hidden


            ' Deeper levels are cleared before shallower ones. Each assignment that changes a
            ' selection raises that combo's own SelectionChanged, so the Sortieren3 handler runs
            ' before the Sortieren2 handler. The sortabfragen value left behind is therefore the
            ' one the Sortieren2 handler writes.
            Sortieren3.SelectedItem = Nothing
            Richtung3.SelectedItem = Nothing
            Richtung2.SelectedItem = Nothing
            Sortieren2.SelectedItem = Nothing
            Richtung1.SelectedItem = Nothing

        End If
    End Sub
    ''' <summary>
    ''' This is the second sort level. A selection shows its direction and the third level and
    ''' records one extra sort level.
    ''' </summary>
    Private Sub Sortieren2_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Sortieren2.SelectionChanged
        If Sortieren2.SelectedValue IsNot Nothing Then
            Richtung2.Visibility = Visibility.Visible
            Sortieren3.Visibility = Visibility.Visible
            ' With the first and second levels chosen, sortabfragen is 1. Picking a third level
            ' raises it to 2 in the next handler.
            sortabfragen = 1
        End If
        ' For example, with three levels chosen, sortabfragen is 2. Emptying this combo clears the
        ' third level first, which runs the Sortieren3 handler and may write 1, and then the
        ' assignment of 0 below overrides that value.
        If Sortieren2.SelectedItem = "" Then
            Richtung2.Visibility = Visibility.Hidden
            Sortieren3.Visibility = Visibility.Hidden
            Richtung3.Visibility = Visibility.Hidden
            Sortieren3.SelectedItem = Nothing
            Richtung3.SelectedItem = Nothing
            Richtung2.SelectedItem = Nothing
            ' This assignment must stay after the Sortieren3 clearing above. Otherwise the
            ' Sortieren3 handler's 1 would be the final value.
            sortabfragen = 0
        End If
    End Sub
    ''' <summary>
    ''' This is the third and last sort level. Only a direction combo follows it, so sortabfragen
    ''' reaches its maximum of 2 here.
    ''' </summary>
    Private Sub Sortieren3_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Sortieren3.SelectionChanged
        If Sortieren3.SelectedValue IsNot Nothing Then
            Richtung3.Visibility = Visibility.Visible
            sortabfragen = 2
        End If
        ' Emptying the third level drops sortabfragen back to 1, which holds only while the second
        ' level is still set. When this runs from inside the Sortieren2 handler, that handler's
        ' later 0 replaces it.
        If Sortieren3.SelectedItem = "" Then
            Richtung3.Visibility = Visibility.Hidden

            Richtung3.SelectedItem = Nothing
            sortabfragen = 1
        End If
    End Sub

    'Klammersetzung
    '______________________________________________________________________________________________________________________
    'In Datenbankbefehl
    Private Sub Text1Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text1Box1.SelectionChanged
        ' The bracket boxes react to TextBox.SelectionChanged, which WPF raises on caret moves as
        ' well as text edits, so the check runs after each keystroke. Anything other than exactly
        ' one "(" is erased. Typing "x" or a second "(" empties the box and OrderClause1, while a
        ' lone "(" stores "(".
        If Text1Box1.Text <> "(" Then
            ' Writing Text here can raise SelectionChanged again from inside this handler. The
            ' nested call finds the box empty and writes the same empty values, so the result is
            ' unchanged.
            Text1Box1.Text = ""
            OrderClause1 = ""
        Else
            ' The field receives the literal bracket, ready to be placed before row 1's condition
            ' in the database command.
            OrderClause1 = "("
        End If
    End Sub
    ''' <summary>
    ''' This is the closing-bracket counterpart for row 1. Only a single ")" survives and is
    ''' mirrored into ExpressionPart1; any other text, including "()" or "))", empties both.
    ''' </summary>
    Private Sub Text1Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text1Box2.SelectionChanged
        If Text1Box2.Text <> ")" Then
            Text1Box2.Text = ""
            ExpressionPart1 = ""
        Else
            ExpressionPart1 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 2's opening bracket follows the same single-character rule as row 1 and stores into
    ''' OrderClause2.
    ''' </summary>
    Private Sub Text2Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text2Box1.SelectionChanged
        If Text2Box1.Text <> "(" Then
            Text2Box1.Text = ""
            OrderClause2 = ""
        Else
            OrderClause2 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 2's closing bracket stores ")" or an empty string into ExpressionPart2.
    ''' </summary>
    Private Sub Text2Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text2Box2.SelectionChanged
        If Text2Box2.Text <> ")" Then
            Text2Box2.Text = ""
            ExpressionPart2 = ""
        Else
            ExpressionPart2 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 3's opening bracket maps to OrderClause3. A pasted " (" with a leading space is
    ''' rejected, because the comparison is exact.
    ''' </summary>
    Private Sub Text3Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text3Box1.SelectionChanged
        If Text3Box1.Text <> "(" Then
            Text3Box1.Text = ""
            OrderClause3 = ""
        Else
            OrderClause3 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 3's closing bracket maps to ExpressionPart3.
    ''' </summary>
    Private Sub Text3Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text3Box2.SelectionChanged
        If Text3Box2.Text <> ")" Then
            Text3Box2.Text = ""
            ExpressionPart3 = ""
        Else
            ExpressionPart3 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 4's opening bracket maps to OrderClause4. Rows 1 to 4 are not hidden by the conjunction
    ''' handlers, so these boxes can be edited at any time.
    ''' </summary>
    Private Sub Text4Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text4Box1.SelectionChanged
        If Text4Box1.Text <> "(" Then
            Text4Box1.Text = ""
            OrderClause4 = ""
        Else
            OrderClause4 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 4's closing bracket maps to ExpressionPart4.
    ''' </summary>
    Private Sub Text4Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text4Box2.SelectionChanged
        If Text4Box2.Text <> ")" Then
            Text4Box2.Text = ""
            ExpressionPart4 = ""
        Else
            ExpressionPart4 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 5's opening bracket maps to OrderClause5. This box is visible only while
    ''' ConjunctionCombo4 holds "und" or "oder", and it is emptied when that combo returns to the
    ''' empty entry.
    ''' </summary>
    Private Sub Text5Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text5Box1.SelectionChanged
        If Text5Box1.Text <> "(" Then
            Text5Box1.Text = ""
            OrderClause5 = ""
        Else
            OrderClause5 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 5's closing bracket maps to ExpressionPart5. The box is reset by ConjunctionCombo4's
    ''' empty branch.
    ''' </summary>
    Private Sub Text5Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text5Box2.SelectionChanged
        If Text5Box2.Text <> ")" Then
            Text5Box2.Text = ""
            ExpressionPart5 = ""
        Else
            ExpressionPart5 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 6's opening bracket maps to OrderClause6. It is shown by ConjunctionCombo5 and emptied
    ''' by the empty branch of ConjunctionCombo4 or ConjunctionCombo5.
    ''' </summary>
    Private Sub Text6Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text6Box1.SelectionChanged
        If Text6Box1.Text <> "(" Then
            Text6Box1.Text = ""
            OrderClause6 = ""
        Else
            OrderClause6 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 6's closing bracket maps to ExpressionPart6.
    ''' </summary>
    Private Sub Text6Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text6Box2.SelectionChanged
        If Text6Box2.Text <> ")" Then
            Text6Box2.Text = ""
            ExpressionPart6 = ""
        Else
            ExpressionPart6 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 7's opening bracket maps to OrderClause7. It is shown only after ConjunctionCombo6 has a
    ''' conjunction.
    ''' </summary>
    Private Sub Text7Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text7Box1.SelectionChanged
        If Text7Box1.Text <> "(" Then
            Text7Box1.Text = ""
            OrderClause7 = ""
        Else
            OrderClause7 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 7's closing bracket maps to ExpressionPart7.
    ''' </summary>
    Private Sub Text7Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text7Box2.SelectionChanged
        If Text7Box2.Text <> ")" Then
            Text7Box2.Text = ""
            ExpressionPart7 = ""
        Else
            ExpressionPart7 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 8's opening bracket maps to OrderClause8. It is shown via ConjunctionCombo7.
    ''' </summary>
    Private Sub Text8Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text8Box1.SelectionChanged
        If Text8Box1.Text <> "(" Then
            Text8Box1.Text = ""
            OrderClause8 = ""
        Else
            OrderClause8 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 8's closing bracket maps to ExpressionPart8.
    ''' </summary>
    Private Sub Text8Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text8Box2.SelectionChanged
        If Text8Box2.Text <> ")" Then
            Text8Box2.Text = ""
            ExpressionPart8 = ""
        Else
            ExpressionPart8 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 9's opening bracket maps to OrderClause9. It is shown via ConjunctionCombo8 and emptied
    ''' by the empty branch of any conjunction combo from 4 to 8.
    ''' </summary>
    Private Sub Text9Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text9Box1.SelectionChanged
        If Text9Box1.Text <> "(" Then
            Text9Box1.Text = ""
            OrderClause9 = ""
        Else
            OrderClause9 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 9's closing bracket maps to ExpressionPart9.
    ''' </summary>
    Private Sub Text9Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text9Box2.SelectionChanged
        If Text9Box2.Text <> ")" Then
            Text9Box2.Text = ""
            ExpressionPart9 = ""
        Else
            ExpressionPart9 = ")"
        End If
    End Sub
    ''' <summary>
    ''' Row 10's opening bracket maps to OrderClause10. Row 10 is the last row, shown only through
    ''' ConjunctionCombo9.
    ''' </summary>
    Private Sub Text10Box1_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text10Box1.SelectionChanged
        If Text10Box1.Text <> "(" Then
            Text10Box1.Text = ""
            OrderClause10 = ""
        Else
            OrderClause10 = "("
        End If
    End Sub
    ''' <summary>
    ''' Row 10's closing bracket maps to ExpressionPart10. As in every bracket box, only an exact
    ''' ")" is kept and any other content leaves the field empty.
    ''' </summary>
    Private Sub Text10Box2_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles Text10Box2.SelectionChanged
        If Text10Box2.Text <> ")" Then
            Text10Box2.Text = ""
            ExpressionPart10 = ""
        Else
            ExpressionPart10 = ")"
        End If
    End Sub

End Class
