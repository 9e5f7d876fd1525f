Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Input

Imports brinoFen
Imports altatec.BIManager.NET.Auswertungen

Partial Public Class SQLBefehlFenster
    Implements INotifyPropertyChanged

    Private parentWindow As AdminAnsicht
    Private guessedTableName As String
    Private followsField As Boolean = False

    ''' <summary>
    ''' Zeigt an, ob das Fenster über F3 oder die Abbrechen-Schaltfläche geschlossen wurde
    ''' </summary>
    ''' <value>True, wenn Fenster abgebrochen wurde</value>
    ''' <returns>True, wenn Fenster abgebrochen wurde</returns>
    Public Property Abgebrochen As Boolean = False

    ''' <summary>
    ''' Liste der Befehle zur Auswahl
    ''' </summary>
    Private operationsListe As New List(Of String)(New String() {"SELECT", "*", ", ", "FROM", "WHERE", "AND", "OR", "(", ")", "LIKE", "=", "<", ">", "<>", "BETWEEN", "%", "IS NULL", "'", ";", "ORDER BY", "INNER JOIN", "ON"})

    ''' <summary>
    ''' Generiert eiene Instanz von SQLBefehlFenster
    ''' </summary>
    ''' <param name="parent">Das Fenster, von dem aus die Instanz erzeugt wurde</param>
    ''' <param name="sql">Der vorgegebene SQL-String</param>
    Public Sub New(parent As AdminAnsicht, sql As String)

        parentWindow = parent
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        If Not String.IsNullOrEmpty(sql) Then
            txtScript.Text = sql
        End If
        ' The caret starts at the end, so the first picks append to the given SQL.
        txtScript.CaretIndex = txtScript.Text.Length

        guessedTableName = AuswertungenSQL.GetTable(New Auswertung() With {.SQL = sql}).Trim

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        listTabelle.Focus()

    End Sub

    ''' <summary>
    ''' Gibt über eine Property-Variable das W4F-Textfenster preis, in dem der SQL-String abgebildet wird
    ''' </summary>
    ''' <returns>SQL-Textfeld</returns>
    Public ReadOnly Property SQL As TextBox
        Get
            Return txtScript
        End Get
    End Property

    ''' <summary>
    ''' Etwas Postproduction im SQL:
    ''' Am Ende muss noch ein ; 
    ''' Dann wird der SQL-String in die Auswertung färbert.
    ''' </summary>
    Private Sub weiter()
        ' The semicolon is added only when missing, after trimming: "SELECT * FROM t " becomes
        ' "SELECT * FROM t;".
        If Not txtScript.Text.Trim.EndsWith(";") Then
            txtScript.Text = txtScript.Text.Trim & ";"
        End If
        parentWindow.txtSQL.Text = txtScript.Text
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fügt sowohl einen Leerschritt als auch den Tabellennamen in den SQL-String ein
    ''' </summary>
    Private Sub InsertTable()
        Dim myCaretPos As Integer = txtScript.CaretIndex
        Dim myTable As String = listTabelle.SelectedValue
        'Platzhalter vor Tabellennamen einfügen, wenn vor der Cursorposition kein Leerzeichen steht
        If myCaretPos > 0 Then
            If Not " ".Equals(txtScript.Text.Substring(myCaretPos - 1, 1)) Then
                myTable = " " & myTable
            End If
        End If
        txtScript.Text = txtScript.Text.Insert(myCaretPos, myTable)
        txtScript.Focus()
        ' The caret is put after the inserted text, leading space included.
        txtScript.CaretIndex = myCaretPos + myTable.Length
        followsField = False

    End Sub

    ''' <summary>
    ''' Fügt ein ", " ein, wenn zuvor bereits ein Feld eingefügt wurde.
    ''' Fügt dann vorn am Spaltennamen die Tabelle an und dann den Spaltennamen
    ''' </summary>
    Private Sub InsertField()

        Dim myCaretPos As Integer = txtScript.CaretIndex
        Dim myInsertion As String = ""
        ' followsField is True only right after a field pick, so only consecutive field picks are
        ' joined by ", ".
        If followsField Then
            myInsertion = ", "
        End If
        Dim split As String() = txtScript.Text.ToUpper.Substring(0, myCaretPos).Trim.Split(New Char() {CChar(" ")})
        Dim myField As String = listFelder.SelectedValue
        If myField Is Nothing Then Return
        ' Field names with a hyphen are backtick-quoted, otherwise SQL would read the hyphen as a
        ' minus.
        If myField.Contains("-") Then
            myField = "`" & myField & "`"
        End If
        Dim fullFieldText As String = myInsertion & listTabelle.SelectedValue & "." & myField

        'Platzhalter vor Feldnamen einfügen, wenn vor der Cursorposition kein Leerzeichen steht
        If myCaretPos > 0 Then
            Dim prevChar As String = txtScript.Text.Substring(myCaretPos - 1, 1)
            ' When followsField is set, the ", " prefix already separates, so no extra space is
            ' added.
            If " ".Equals(prevChar) Or followsField Then
            Else
                fullFieldText = " " & fullFieldText
            End If
        End If

        txtScript.Text = txtScript.Text.Insert(myCaretPos, fullFieldText)
        txtScript.Focus()
        txtScript.CaretIndex = myCaretPos + fullFieldText.Length
        followsField = True

    End Sub

    ''' <summary>
    ''' Fügt Operation an der Cursor-Position ein
    ''' </summary>
    ''' <param name="operation">Einzufügendes Statement "SELECT", "FROM", "IS NULL"...</param>
    Private Sub InsertOperation(operation As String)

        Dim myCaretPos As Integer = txtScript.CaretIndex
        Dim myOperation As String = ""

        'Wenn die Op FROM ist und die zwei Zeichen vor dem Cursor Komma + Leerzeichen sind, diese löschen
        If "FROM".Equals(operation) AndAlso myCaretPos >= 2 Then
            If ", ".Equals(txtScript.Text.Substring(myCaretPos - 2, 2)) Then
                txtScript.Text = txtScript.Text.Remove(myCaretPos - 2, 2)
                myCaretPos -= 2
            End If
        End If

        myOperation &= operation

        'Operation eingeben
        'Platzhalter vor Operator einfügen, wenn vor der Cursorposition kein Leerzeichen steht
        If myCaretPos > 0 Then
            Dim prevChar As String = txtScript.Text.Substring(myCaretPos - 1, 1)
            If " ".Equals(prevChar) Then
            Else
                myOperation = " " & myOperation
            End If
        End If

        'Nach WHERE, AND und OR einen Zeilenumbruch einfügen
        Select Case operation
            ' WHERE, AND and OR each end the line, so every condition starts on its own line.
            Case "WHERE", "AND", "OR"
                myOperation &= vbCrLf
        End Select

        'Wenn FROM, dann auch gleich Tabelle einfügen
        If listTabelle.SelectedValue IsNot Nothing AndAlso "FROM".Equals(operation) Then
            myOperation &= " " & listTabelle.SelectedValue
        End If
        txtScript.Focus()

        txtScript.Text = txtScript.Text.Insert(myCaretPos, myOperation)
        txtScript.CaretIndex = myCaretPos + myOperation.Length
        followsField = False

    End Sub

    ''' <summary>
    ''' Checkt, welches Operationsstatement gerade angewählt ist und reagiert beim Sonderoperator #|#
    ''' </summary>
    Private Sub prepareInsertOperation()

        Dim myOperation As String = listOperations.SelectedValue
        If Not "#|#".Equals(myOperation) Then
            InsertOperation(myOperation)
            Return
        End If
        'Wenn Spezialoperator vorhanden, vorgestellt Wert einfügen
        'Get Caret position
        Dim myCaretPos As Integer = txtScript.CaretIndex
        'Get Char before Crsr
        Dim charBeforeCrsr As String = txtScript.Text.Substring(0, myCaretPos).Trim.LastOrDefault
        Dim beginOperation As String = ""
        ' If the trimmed text before the caret ends in a comparison operator or one of these
        ' letters, no " = " is added. Otherwise it is, e.g. "t.a" becomes "t.a = 'tag'".
        Select Case charBeforeCrsr.ToUpper
            Case "=", "<", ">", "E", "R", "D", "N", "T", "M", "O", "S", "W", "Y", "L"
            Case Else
                beginOperation = " = "
        End Select

        Dim myTag As String = SQLTextboxBehavior.GetTag(txtScript.Text, myCaretPos, CStr(SQLTextboxBehavior.Call_TitleDialog(txtScript.Text, myCaretPos)))
        txtScript.Text = txtScript.Text.Insert(myCaretPos, beginOperation & "'" & myTag & "'")
        txtScript.Focus()
        txtScript.CaretIndex = myCaretPos + beginOperation.Length + myTag.Length + 2
    End Sub

    Private Sub prepareInsertTable()


    End Sub

    Private Sub listOperations_MouseDoubleClick(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles listOperations.MouseDoubleClick
        prepareInsertOperation()
    End Sub

    Private Sub listFelder_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles listFelder.MouseDoubleClick
        InsertField()
    End Sub

    Private Sub btnWeiter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        Me.weiter()
    End Sub

    Private Sub SQLBefehlFenster_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Me.Close()
                Abgebrochen = True
                Exit Select
            Case Key.F4
                Me.weiter()
        End Select
    End Sub

    Private Sub listTabelle_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles listTabelle.Loaded
        tabellenLaden()
    End Sub

    Private Sub tabellenLaden()
        ' The sort order is applied only when the table list is loaded.
        If checkSortTabellen.IsChecked.GetValueOrDefault Then
            Dim tabellen As List(Of String) = AuswertungenSQL.TabellenListe
            tabellen.Sort()
            listTabelle.ItemsSource = tabellen
        Else
            listTabelle.ItemsSource = AuswertungenSQL.TabellenListe
        End If
    End Sub

    Private Sub ListView_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim lb As ListBox = DirectCast(sender, ListBox)
        ' Items are added only while the list is empty, so a repeated Loaded event adds no
        ' duplicates. "#|#" always comes last and is the special entry handled in
        ' prepareInsertOperation.
        If lb.Items.Count = 0 Then
            For Each op In operationsListe
                lb.Items.Add(op)
            Next
            lb.Items.Add("#|#")
        End If
    End Sub

    Private Sub listTabelle_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles listTabelle.SelectionChanged
        loadListTabelle()
    End Sub
    ''' <summary>
    ''' Also bound to the field sort checkbox, so toggling it reloads and re-sorts the fields.
    ''' </summary>
    Private Sub loadListTabelle()
        ' Cleared first so a failed lookup never leaves the previous table's fields on show.
        listFelder.ItemsSource = Nothing
        Dim selectedTable As String = listTabelle.SelectedValue

        Dim fehler As String = ""
        ' Embedded backticks are doubled so the table name stays one quoted identifier. Column 0
        ' of each DESCRIBE row is taken as the field name; if the query returns Nothing, the field
        ' list stays empty.
        Dim result As DataTable = altatecClass.getDataTable("DESCRIBE `" & Replace(selectedTable, "`", "``") & "`", fehler, "")
        If Not result Is Nothing Then
            Dim fields As New List(Of String)
            For Each row As DataRow In result.Rows
                fields.Add(row.Item(0))
            Next
            If checkSortFelder.IsChecked.GetValueOrDefault Then
                fields.Sort()
            End If
            listFelder.ItemsSource = fields
        End If

    End Sub

    Private Sub listTabelle_MouseDoubleClick(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles listTabelle.MouseDoubleClick
        InsertTable()
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub MyOnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' The flag is set so the caller can tell a cancel from Weiter.
        Abgebrochen = True
        Me.Close()
    End Sub

    Private Sub SQLBefehlFenster_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' Only a name without spaces is tried as a table. If selecting it fails, the error is
            ' logged and the dialog still opens.
            If Not String.IsNullOrEmpty(Me.guessedTableName) AndAlso Not Me.guessedTableName.Contains(" ") Then
                Me.listTabelle.SelectedValue = guessedTableName
                Me.listTabelle.ScrollIntoView(Me.listTabelle.SelectedItem)
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "SQLBefehlFenster/Loaded", "")
        End Try

    End Sub

    Private Sub listTabelle_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles listTabelle.KeyDown

        Select Case e.Key
            Case Key.Space, Key.Return
                InsertTable()
        End Select

    End Sub

    Private Sub listFelder_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles listFelder.KeyDown
        Select Case e.Key
            Case Key.Space, Key.Return
                InsertField()
        End Select
    End Sub

    Private Sub listOperations_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles listOperations.KeyDown
        Select Case e.Key
            Case Key.Space, Key.Return
                prepareInsertOperation()
        End Select
    End Sub

    Private Sub txtScript_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txtScript.PreviewKeyDown
        ' Any key typed in the script ends a run of field picks, so the next field gets no leading
        ' ", ".
        followsField = False
        e.Handled = False
    End Sub

End Class
