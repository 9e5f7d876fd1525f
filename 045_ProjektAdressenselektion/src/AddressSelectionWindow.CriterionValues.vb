' Turns the German comparison phrase chosen in each of eight criterion combo boxes into an
' operator string and prepares the value box that goes with it. Each CriterionNValue
' SelectionChanged handler reads SelectedValue and matches it against the same twelve fixed
' phrases. It writes the operator into its own field: Symbol for criterion 1, and Symbol2 to
' Symbol8 for the others. It then sets the text and enabled state of CriterionNCombo3. The
' handlers share no state, since criterion n touches only its own field and its own Combo3.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Criterion n Value holds the comparison in words, and Criterion n Combo3 holds the value it
    ''' is compared with. The handlers clear, fill and lock each Combo3 according to its own Value
    ''' list.
    ''' </summary>
    ' These controls are declared by Adressenselektion.xaml (x:Name); this older copy stays out of the build.
#If False Then
    ''' <summary>
    ''' The controls come in numbered pairs, 1 to 8. Each handler below names its Value box in the
    ''' Handles clause and changes only the Combo3 with the same number, so renaming a control means
    ''' changing both the clause and the handler body.
    ''' </summary>
    Friend WithEvents Criterion1Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion1Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion2Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion2Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion3Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion3Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion4Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion4Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion5Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion5Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion6Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion6Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion7Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion7Combo3 As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion8Value As System.Windows.Controls.ComboBox
    Friend WithEvents Criterion8Combo3 As System.Windows.Controls.ComboBox
#End If

    'Bearbeitungsbedingung 1
    Private Sub Criterion1Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion1Value.SelectionChanged
        ' SelectedValue is typed Object, and the cases compare it with strings. If it equals none
        ' of the twelve phrases, no case runs, and both Symbol and Criterion1Combo3 keep whatever
        ' state they had before.
        Dim Eigenschaft As Object = Criterion1Value.SelectedValue
        Select Case Eigenschaft
            ' Every case that enables Combo3 also sets its Text to empty first. Without that, a
            ' value entered under the previous operator would stay in the box under the new one.
            Case "ist gleich"
                Symbol = "="
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol = "<>"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            ' "beginnt mit", "endet mit" and "enthält" all store the same "Like". Symbol alone
            ' cannot tell these three apart; only the phrase still selected in Criterion1Value
            ' does.
            Case "beginnt mit"
                Symbol = "Like"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "endet mit"
                Symbol = "Like"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "enthält"
                Symbol = "Like"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            ' This is the only negated pattern operator. There is no "not begins with" or "not
            ' ends with" phrase to choose.
            Case "enthält nicht"
                Symbol = "Not Like"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            ' Example: choosing "ist größer als" sets Symbol to ">", clears Criterion1Combo3 and
            ' unlocks it so the user can type the bound.
            Case "ist größer als"
                Symbol = ">"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol = "<"
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol = ">="
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol = "<="
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = True
            ' "ist leer" reuses "=" but locks Combo3 with empty text. The criterion therefore
            ' compares against empty text, and the user cannot type a value.
            Case "ist leer"
                Symbol = "="
                Criterion1Combo3.Text = ""
                Criterion1Combo3.IsEnabled = False
            ' "ist 'NULL'" also uses "=", the same as "ist gleich" and "ist leer". The only
            ' difference is that Combo3 receives the literal text NULL and is then locked so it
            ' cannot be edited.
            Case "ist 'NULL'"
                Symbol = "="
                Criterion1Combo3.Text = "NULL"
                Criterion1Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 2
    Private Sub Criterion2Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion2Value.SelectionChanged
        ' Same twelve phrases and the same Combo3 handling as criterion 1, but the operator goes
        ' into Symbol2. Changing criterion 2 therefore never changes Symbol or the other
        ' criteria's fields.
        Dim Eigenschaft As Object = Criterion2Value.SelectedValue
        Select Case Eigenschaft
            ' Example: choosing "ist gleich" sets Symbol2 to "=", clears Criterion2Combo3 and
            ' enables it.
            Case "ist gleich"
                Symbol2 = "="
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol2 = "<>"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            ' This and the next two cases store "Like" in Symbol2. Which pattern is meant stays
            ' recorded only in Criterion2Value's selection.
            Case "beginnt mit"
                Symbol2 = "Like"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "endet mit"
                Symbol2 = "Like"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "enthält"
                Symbol2 = "Like"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol2 = "Not Like"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol2 = ">"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol2 = "<"
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol2 = ">="
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol2 = "<="
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = True
            ' Locked with empty text. Selecting a value-taking phrase again later clears the box
            ' and enables it again, so the lock never outlives the choice that set it.
            Case "ist leer"
                Symbol2 = "="
                Criterion2Combo3.Text = ""
                Criterion2Combo3.IsEnabled = False
            ' Fills in NULL and locks the box. If this phrase is later replaced by one that takes
            ' a value, the NULL text is wiped, because that case sets Text to empty before
            ' enabling the box.
            Case "ist 'NULL'"
                Symbol2 = "="
                Criterion2Combo3.Text = "NULL"
                Criterion2Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 3
    Private Sub Criterion3Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion3Value.SelectionChanged
        ' Handler for criterion 3. It writes only Symbol3 and Criterion3Combo3, and leaves both
        ' unchanged when SelectedValue matches none of the twelve phrases.
        Dim Eigenschaft As Object = Criterion3Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol3 = "="
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol3 = "<>"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol3 = "Like"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "endet mit"
                Symbol3 = "Like"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "enthält"
                Symbol3 = "Like"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol3 = "Not Like"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol3 = ">"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol3 = "<"
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            ' Example: choosing "ist gleich oder größer als" sets Symbol3 to ">=", empties
            ' Criterion3Combo3 and unlocks it.
            Case "ist gleich oder größer als"
                Symbol3 = ">="
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol3 = "<="
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = True
            ' Of the twelve phrases, only this one and the NULL phrase below set IsEnabled to
            ' False. Every other case leaves the value box open.
            Case "ist leer"
                Symbol3 = "="
                Criterion3Combo3.Text = ""
                Criterion3Combo3.IsEnabled = False
            Case "ist 'NULL'"
                Symbol3 = "="
                Criterion3Combo3.Text = "NULL"
                Criterion3Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 4
    Private Sub Criterion4Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion4Value.SelectionChanged
        ' Handler for criterion 4, with the same structure: the operator goes into Symbol4, and
        ' the text and lock go onto Criterion4Combo3.
        Dim Eigenschaft As Object = Criterion4Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol4 = "="
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol4 = "<>"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol4 = "Like"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "endet mit"
                Symbol4 = "Like"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "enthält"
                Symbol4 = "Like"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            ' "Not Like" is stored on its own, the same way as the other operators. The handler
            ' adds no wildcard or value to it; it only clears Criterion4Combo3.
            Case "enthält nicht"
                Symbol4 = "Not Like"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol4 = ">"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol4 = "<"
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol4 = ">="
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol4 = "<="
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = True
            Case "ist leer"
                Symbol4 = "="
                Criterion4Combo3.Text = ""
                Criterion4Combo3.IsEnabled = False
            ' The operator is "=", and Criterion4Combo3 receives fixed text and is locked. The
            ' case matches only the exact string written in its Case line.
            Case "ist 'NUll'"
                Symbol4 = "="
                Criterion4Combo3.Text = "NUll"
                Criterion4Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 5
    Private Sub Criterion5Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion5Value.SelectionChanged
        ' Handler for criterion 5: Symbol5 and Criterion5Combo3 change only in response to
        ' Criterion5Value.
        Dim Eigenschaft As Object = Criterion5Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol5 = "="
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol5 = "<>"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol5 = "Like"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "endet mit"
                Symbol5 = "Like"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "enthält"
                Symbol5 = "Like"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol5 = "Not Like"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol5 = ">"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            ' Example: choosing "ist kleiner als" sets Symbol5 to "<" and leaves Criterion5Combo3
            ' empty and enabled for the bound.
            Case "ist kleiner als"
                Symbol5 = "<"
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol5 = ">="
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol5 = "<="
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = True
            ' An empty locked box here means the criterion compares against empty text, not
            ' against a value the user typed.
            Case "ist leer"
                Symbol5 = "="
                Criterion5Combo3.Text = ""
                Criterion5Combo3.IsEnabled = False
            ' This case writes its fixed text into the box after setting "=" and then locks it.
            ' The user sees the value that will be compared but cannot edit it.
            Case "ist 'NUll'"
                Symbol5 = "="
                Criterion5Combo3.Text = "NUll"
                Criterion5Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 6
    Private Sub Criterion6Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion6Value.SelectionChanged
        ' Handler for criterion 6. It follows the same mapping, with the operator in Symbol6 and
        ' the box state on Criterion6Combo3.
        Dim Eigenschaft As Object = Criterion6Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol6 = "="
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            ' "<>" for inequality. Like every value-taking case, it clears the box before enabling
            ' it.
            Case "ist ungleich"
                Symbol6 = "<>"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol6 = "Like"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "endet mit"
                Symbol6 = "Like"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "enthält"
                Symbol6 = "Like"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol6 = "Not Like"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol6 = ">"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol6 = "<"
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            ' Example: choosing "ist gleich oder größer als" sets Symbol6 to ">=" and opens an
            ' empty Criterion6Combo3.
            Case "ist gleich oder größer als"
                Symbol6 = ">="
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol6 = "<="
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = True
            ' Selecting "ist leer" after typing a value discards that value, because Text is set
            ' to empty before the box is locked.
            Case "ist leer"
                Symbol6 = "="
                Criterion6Combo3.Text = ""
                Criterion6Combo3.IsEnabled = False
            Case "ist 'NUll'"
                Symbol6 = "="
                Criterion6Combo3.Text = "NUll"
                Criterion6Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 7
    Private Sub Criterion7Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion7Value.SelectionChanged
        ' Handler for criterion 7. It writes only Symbol7 and Criterion7Combo3, so the order in
        ' which the eight criteria are edited does not matter to these handlers.
        Dim Eigenschaft As Object = Criterion7Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol7 = "="
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol7 = "<>"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol7 = "Like"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "endet mit"
                Symbol7 = "Like"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            ' "Like", the same operator as "beginnt mit" and "endet mit". Only Criterion7Value's
            ' selection tells the three apart.
            Case "enthält"
                Symbol7 = "Like"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "enthält nicht"
                Symbol7 = "Not Like"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol7 = ">"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol7 = "<"
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol7 = ">="
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            ' Example: choosing "ist gleich oder kleiner als" sets Symbol7 to "<=" and clears and
            ' unlocks Criterion7Combo3.
            Case "ist gleich oder kleiner als"
                Symbol7 = "<="
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = True
            Case "ist leer"
                Symbol7 = "="
                Criterion7Combo3.Text = ""
                Criterion7Combo3.IsEnabled = False
            ' The box is locked showing fixed text. Only a new selection in Criterion7Value, which
            ' runs this handler again, can unlock it.
            Case "ist 'NUll'"
                Symbol7 = "="
                Criterion7Combo3.Text = "NUll"
                Criterion7Combo3.IsEnabled = False
        End Select
    End Sub

    'Bearbeitungsbedingung 8
    Private Sub Criterion8Value_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Criterion8Value.SelectionChanged
        ' Handler for criterion 8, the last pair. It has the same twelve cases, with the operator
        ' stored in Symbol8.
        Dim Eigenschaft As Object = Criterion8Value.SelectedValue
        Select Case Eigenschaft
            Case "ist gleich"
                Symbol8 = "="
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "ist ungleich"
                Symbol8 = "<>"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "beginnt mit"
                Symbol8 = "Like"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "endet mit"
                Symbol8 = "Like"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "enthält"
                Symbol8 = "Like"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            ' "Not Like". The value the user enters in the freshly cleared Criterion8Combo3 is
            ' left exactly as typed.
            Case "enthält nicht"
                Symbol8 = "Not Like"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "ist größer als"
                Symbol8 = ">"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "ist kleiner als"
                Symbol8 = "<"
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "ist gleich oder größer als"
                Symbol8 = ">="
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            Case "ist gleich oder kleiner als"
                Symbol8 = "<="
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = True
            ' "=", with Criterion8Combo3 cleared and disabled, so no value can be entered for this
            ' criterion.
            Case "ist leer"
                Symbol8 = "="
                Criterion8Combo3.Text = ""
                Criterion8Combo3.IsEnabled = False
            ' "=", with fixed text put into Criterion8Combo3 and the box locked. A SelectedValue
            ' that matches none of the cases leaves Symbol8 and the box unchanged.
            Case "ist 'NUll'"
                Symbol8 = "="
                Criterion8Combo3.Text = "NUll"
                Criterion8Combo3.IsEnabled = False
        End Select
    End Sub

End Class
