' Drives a cascading filter form for selecting addresses. Each criterion row has a field combo, an
' operator combo (CriterionNValue), a value combo (CriterionNCombo3), two text boxes and a
' conjunction combo that decides whether the next row is shown. Operator handlers turn the German
' operator labels into comparison symbols kept in SymbolN and decide whether the value combo can
' be edited. Conjunction handlers store AND or OR in BindeworteN and reveal the following row;
' when the conjunction is blanked, they hide and clear every later row down to row 10. Rows
' therefore open strictly in order, one per chosen conjunction, and the Symbol and Bindeworte
' fields are the state these handlers leave behind.
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Resources
Imports brinoFen


Partial Public Class AddressSelectionWindow
    Inherits Window

    ''' <summary>
    ''' Turns the operator picked for row 9 into Symbol9 and decides whether the row 9 value combo
    ''' takes input. Every choice first wipes the value combo's text, so a value typed for the old
    ''' operator never carries over to the new one.
    ''' </summary>
    Private Sub Criterion9Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion9Value.SelectionChanged

        ' SelectedValue is an Object, so each Case compares it to the German label as text. A
        ' selection that matches no label, including no selection at all, leaves Symbol9 and the
        ' value combo untouched.
        Select Case Criterion9Value.SelectedValue
            Case "ist gleich"
                Symbol9 = "="
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol9 = "<>"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            ' Beginnt mit, endet mit and enthält all map to Like, so Symbol9 alone cannot tell
            ' these three apart; only the label chosen in Criterion9Value still does.
            Case "beginnt mit"
                Symbol9 = "Like"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "endet mit"
                Symbol9 = "Like"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "enthält"
                Symbol9 = "Like"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            ' Enthält nicht is the one negated pattern operator here; this list offers no negated
            ' form of beginnt mit or endet mit.
            Case "enthält nicht"
                Symbol9 = "Not Like"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            ' The four ordering operators map one to one onto >, <, >= and <=; for example, ist
            ' gleich oder größer als gives >=.
            Case "ist größer als"
                Symbol9 = ">"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol9 = "<"
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol9 = ">="
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol9 = "<="
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = True
            ' Ist leer reuses = with an empty value and disables the value combo, so the row
            ' compares against empty text and the user cannot type a value back in.
            Case "ist leer"
                Symbol9 = "="
                Criterion9Combo3.Text = ""
                Criterion9Combo3.IsEnabled = False
            ' The label is matched with its exact spelling, quotes and mixed case included. The
            ' value combo is filled with the literal text NUll and locked, so the row becomes =
            ' against that text.
            Case "ist 'NUll'"
                Symbol9 = "="
                Criterion9Combo3.Text = "NUll"
                Criterion9Combo3.IsEnabled = False
        End Select

    End Sub
    ''' <summary>
    ''' Row 10 follows the same mapping as row 9, writing Symbol10 and driving Criterion10Combo3. A
    ''' change to one operator list has to be repeated in both handlers to keep the rows consistent.
    ''' </summary>
    Private Sub Criterion10Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion10Value.SelectionChanged

        ' An unmatched or empty selection falls through every Case, so Symbol10 keeps whatever the
        ' previous choice set.
        Select Case Criterion10Value.SelectedValue
            Case "ist gleich"
                Symbol10 = "="
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol10 = "<>"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            ' As in row 9, three labels share Like here, so Symbol10 does not say whether the
            ' match is by prefix, suffix or substring.
            Case "beginnt mit"
                Symbol10 = "Like"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "endet mit"
                Symbol10 = "Like"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "enthält"
                Symbol10 = "Like"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol10 = "Not Like"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol10 = ">"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol10 = "<"
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol10 = ">="
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol10 = "<="
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = True
            Case "ist leer"
                Symbol10 = "="
                Criterion10Combo3.Text = ""
                Criterion10Combo3.IsEnabled = False
            ' Disabling the combo keeps the NUll text fixed until another operator is chosen; that
            ' choice clears the text and enables the combo again.
            Case "ist 'NUll'"
                Symbol10 = "="
                Criterion10Combo3.Text = "NUll"
                Criterion10Combo3.IsEnabled = False
        End Select

    End Sub
    ''' <summary>
    ''' Row 1's conjunction combo controls row 2. Und or oder reveals row 2 and records the joining
    ''' word in Bindeworte1, while an empty selection collapses rows 2 to 10.
    ''' </summary>
    Private Sub ConjunctionCombo1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo1.SelectionChanged

        ' SelectedItem is compared as text, so the item must equal und exactly. The three If
        ' blocks test values that exclude each other, so at most one of them runs per change.
        If ConjunctionCombo1.SelectedItem = "und" Then
            FieldCombo2.Visibility = Visibility.Visible
            Criterion2Value.Visibility = Visibility.Visible
            Criterion2Combo3.Visibility = Visibility.Visible
            ConjunctionCombo2.Visibility = Visibility.Visible
            Text2Box1.Visibility = Visibility.Visible
            Text2Box2.Visibility = Visibility.Visible
            ' Bindeworte1 holds the word AND or OR that joins row 1 to row 2; only the und and
            ' oder branches write it.
            Bindeworte1 = "AND"

        End If

        ' Oder shows the same row 2 controls as und; the two branches differ only in the word
        ' stored.
        If ConjunctionCombo1.SelectedItem = "oder" Then
            FieldCombo2.Visibility = Visibility.Visible
            Criterion2Value.Visibility = Visibility.Visible
            Criterion2Combo3.Visibility = Visibility.Visible
            ConjunctionCombo2.Visibility = Visibility.Visible
            Text2Box1.Visibility = Visibility.Visible
            Text2Box2.Visibility = Visibility.Visible
            Bindeworte1 = "OR"
        End If

        ' Besides a blank item, this test also matches when nothing is selected, because VB
        ' compares Nothing as equal to an empty string.
        If ConjunctionCombo1.SelectedItem = "" Then
            ' Hiding must reach every later row, not just row 2, because rows 3 to 10 may have
            ' been opened through the conjunction combos further down the chain.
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
            ' These lists touch no conjunction combo for row 10, so hiding row 10 stops at its
            ' field, operator, value and text controls.
            FieldCombo10.Visibility = Visibility.Hidden
            Criterion10Value.Visibility = Visibility.Hidden
            Criterion10Combo3.Visibility = Visibility.Hidden
            Text10Box1.Visibility = Visibility.Hidden
            Text10Box2.Visibility = Visibility.Hidden

            ' Clearing the texts after hiding means a row reopened later starts blank instead of
            ' showing old criteria.
            FieldCombo2.Text = ""
            Criterion2Value.Text = ""
            Criterion2Combo3.Text = ""
            ConjunctionCombo2.Text = ""
            Text2Box1.Text = ""
            Text2Box2.Text = ""
            FieldCombo3.Text = ""
            Criterion3Value.Text = ""
            Criterion3Combo3.Text = ""
            ConjunctionCombo3.Text = ""
            FieldCombo4.Text = ""
            Text3Box1.Text = ""
            Text3Box2.Text = ""
            Criterion4Value.Text = ""
            Criterion4Combo3.Text = ""
            ConjunctionCombo4.Text = ""
            Text4Box1.Text = ""
            Text4Box2.Text = ""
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
            ' The operator combos of rows 2 to 9 are enabled again, so each reopened row accepts a
            ' new operator.
            Criterion2Value.IsEnabled = True
            Criterion3Value.IsEnabled = True
            Criterion4Value.IsEnabled = True
            Criterion5Value.IsEnabled = True
            Criterion6Value.IsEnabled = True
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' Row 2's conjunction controls row 3 the same way row 1's controls row 2. It stores AND or OR
    ''' in Bindeworte2 and collapses rows 3 to 10 on an empty selection.
    ''' </summary>
    Private Sub ConjunctionCombo2_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo2.SelectionChanged

        If ConjunctionCombo2.SelectedItem = "und" Then
            FieldCombo3.Visibility = Visibility.Visible
            Criterion3Value.Visibility = Visibility.Visible
            Criterion3Combo3.Visibility = Visibility.Visible
            ConjunctionCombo3.Visibility = Visibility.Visible
            Text3Box1.Visibility = Visibility.Visible
            Text3Box2.Visibility = Visibility.Visible
            ' Bindeworte2 joins row 2 to row 3. For example, choosing oder here after und in row 1
            ' leaves Bindeworte1 = AND and Bindeworte2 = OR.
            Bindeworte2 = "AND"

        End If

        If ConjunctionCombo2.SelectedItem = "oder" Then
            FieldCombo3.Visibility = Visibility.Visible
            Criterion3Value.Visibility = Visibility.Visible
            Criterion3Combo3.Visibility = Visibility.Visible
            ConjunctionCombo3.Visibility = Visibility.Visible
            Text3Box1.Visibility = Visibility.Visible
            Text3Box2.Visibility = Visibility.Visible
            Bindeworte2 = "OR"

        End If

        ' The blank branch starts at row 3 and leaves row 2 and its values in place; only the rows
        ' that depend on this conjunction are hidden and cleared.
        If ConjunctionCombo2.SelectedItem = "" Then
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
            ' Text is cleared for the same rows that were just hidden, rows 3 to 10, so the reset
            ' and the visibility stay in step.
            FieldCombo3.Text = ""
            Criterion3Value.Text = ""
            Criterion3Combo3.Text = ""
            ConjunctionCombo3.Text = ""
            FieldCombo4.Text = ""
            Text3Box1.Text = ""
            Text3Box2.Text = ""
            Criterion4Value.Text = ""
            Criterion4Combo3.Text = ""
            ConjunctionCombo4.Text = ""
            Text4Box1.Text = ""
            Text4Box2.Text = ""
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
            ' Re-enabling runs from row 3 to row 9, matching the row where this branch starts.
            Criterion3Value.IsEnabled = True
            Criterion4Value.IsEnabled = True
            Criterion5Value.IsEnabled = True
            Criterion6Value.IsEnabled = True
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If

    End Sub
    ''' <summary>
    ''' Row 3's conjunction controls row 4 and writes Bindeworte3. On an empty selection it hides
    ''' and clears rows 4 to 10, while rows 1 to 3 stay as they are.
    ''' </summary>
    Private Sub ConjunctionCombo3_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ConjunctionCombo3.SelectionChanged

        ' Each handler in the chain reveals only the single next row, so reaching row 5 needs a
        ' conjunction picked here and then another one in row 4.
        If ConjunctionCombo3.SelectedItem = "und" Then
            FieldCombo4.Visibility = Visibility.Visible
            Criterion4Value.Visibility = Visibility.Visible
            Criterion4Combo3.Visibility = Visibility.Visible
            ConjunctionCombo4.Visibility = Visibility.Visible
            Text4Box1.Visibility = Visibility.Visible
            Text4Box2.Visibility = Visibility.Visible
            Bindeworte3 = "AND"

        End If

        If ConjunctionCombo3.SelectedItem = "oder" Then
            FieldCombo4.Visibility = Visibility.Visible
            Criterion4Value.Visibility = Visibility.Visible
            Criterion4Combo3.Visibility = Visibility.Visible
            ConjunctionCombo4.Visibility = Visibility.Visible
            Text4Box1.Visibility = Visibility.Visible
            Text4Box2.Visibility = Visibility.Visible
            Bindeworte3 = "OR"
        End If

        ' Collapsing from row 4 onward also hides any rows opened further down, so no row below
        ' row 4 stays visible after this branch runs.
        If ConjunctionCombo3.SelectedItem = "" Then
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

            ' Clearing includes conjunction combos 4 to 9, so a reopened row 4 starts with no
            ' conjunction chosen.
            FieldCombo4.Text = ""
            Criterion4Value.Text = ""
            Criterion4Combo3.Text = ""
            ConjunctionCombo4.Text = ""
            Text4Box1.Text = ""
            Text4Box2.Text = ""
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
            ' The operator combos of rows 4 to 9 are enabled again, so the reopened rows can take
            ' a new operator.
            Criterion4Value.IsEnabled = True
            Criterion5Value.IsEnabled = True
            Criterion6Value.IsEnabled = True
            Criterion7Value.IsEnabled = True
            Criterion8Value.IsEnabled = True
            Criterion9Value.IsEnabled = True
        End If

    End Sub
End Class
