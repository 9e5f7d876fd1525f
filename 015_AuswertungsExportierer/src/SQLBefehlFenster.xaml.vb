' Builds an SQL statement in txtScript from double-clicked table names, field names and operator
' tokens, and hands the text to the owning AdminAnsicht window. Selecting a table runs a DESCRIBE
' query and fills the field list. Each insertion picks its spacing from how the current text ends,
' then refocuses the box and moves the caret to the end. Weiter or F4 copies the text to the
' parent; F3 closes without copying.
Imports brinoFen
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class SQLBefehlFenster
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Set by the constructor; weiter writes the finished statement into its txtSQL.
    ''' </summary>
    Private parentWindow As AdminAnsicht

    ''' <summary>
    ''' These tokens fill the operator list, and InsertField checks the end of the script against
    ''' them to decide whether a comma goes before a new field.
    ''' </summary>
    Private operationsListe As List(Of String) = New List(Of String) From {"*", ",", "FROM", "WHERE", "FROM", "AND", "OR", "(", ")", "LIKE", "=", "<", ">", "<>", "IS NULL", """", ";", "ORDER", "BY"}

    Public Sub New(ByVal parent As AdminAnsicht)
        parentWindow = parent
        Me.InitializeComponent()
    End Sub

    Public ReadOnly Property SQL As TextBox
        Get
            Return txtScript
        End Get
    End Property

    Private Sub weiter()
        ' Only copies the text; the window stays open, so the user can keep editing and send it
        ' again.
        parentWindow.txtSQL.Text = txtScript.Text
    End Sub

    Private Sub InsertTable()
        ' Always appends after a single space with no comma, whatever the script ends with.
        txtScript.Text &= " " & listTabelle.SelectedValue
        txtScript.Focus()
        txtScript.CaretIndex = txtScript.Text.Length
    End Sub

    Private Sub InsertField()
        Dim lastOPisComma As Boolean = False
        Dim delimiter As String = ""
        Dim sqlCommand As String = txtScript.Text.Trim().ToUpper()
        Dim fieldAllowed As Boolean = True
        For Each op As String In operationsListe
            If sqlCommand.EndsWith(op) Then
                ' With fieldAllowed still True and lastOPisComma False, this always yields False,
                ' so ending on any listed token suppresses the comma.
                fieldAllowed = Not (fieldAllowed Or lastOPisComma)
                Exit For
            End If
        Next
        If fieldAllowed AndAlso sqlCommand.EndsWith("SELECT") Then
            fieldAllowed = False
        End If
        ' For "SELECT name" no token matches and the text doesn't end in SELECT, so
        ' double-clicking age gives "SELECT name, age"; for "SELECT" it gives "SELECT age "
        ' instead.
        If fieldAllowed Then
            delimiter = ", "
        End If
        txtScript.Text &= delimiter & listFelder.SelectedValue
        ' Without a comma, a trailing space is added so the next inserted token is not glued to
        ' the field name.
        If String.IsNullOrEmpty(delimiter) Then
            txtScript.Text &= " "
        End If
        txtScript.Focus()
        txtScript.CaretIndex = txtScript.Text.Length
    End Sub

    Private Sub InsertOperation(ByVal operation As String)
        ' Drops the comma left by a preceding "," operation, so "SELECT a , " followed by FROM
        ' becomes "SELECT a  FROM ". The comparison is ordinal and case-sensitive.
        If "FROM".Equals(operation) AndAlso txtScript.Text.EndsWith(", ", StringComparison.Ordinal) Then
            txtScript.Text = txtScript.Text.Substring(0, txtScript.Text.Length - 2)
        End If
        txtScript.Text &= " " & operation & " "
        Select Case operation
            ' Condition keywords start a new line, so each condition sits on its own line.
            Case "WHERE", "AND", "OR"
                txtScript.Text &= vbCrLf
            Case Else
        End Select

        txtScript.Focus()
        txtScript.CaretIndex = txtScript.Text.Length
    End Sub

    Private Sub listOperations_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles listOperations.MouseDoubleClick
        Dim operation As String = listOperations.SelectedValue
        ' The #|# entry appends a bare #, adding a space before it only when the script doesn't
        ' already end in one, instead of the padded form InsertOperation produces.
        If "#|#".Equals(operation) Then
            If txtScript.Text.EndsWith(" ") Then
                txtScript.AppendText("#")
            Else
                txtScript.AppendText(" ")
                txtScript.AppendText("#")
            End If
        Else
            InsertOperation(operation)
        End If

        txtScript.CaretIndex = txtScript.Text.Length
    End Sub

    Private Sub listFelder_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles listFelder.MouseDoubleClick
        InsertField()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        weiter()
    End Sub

    Private Sub SQLBefehlfenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Me.Close()
            Case Key.F4
                weiter()
        End Select
    End Sub

    Private Sub listTabelle_Loaded(sender As Object, e As RoutedEventArgs) Handles listTabelle.Loaded
        listTabelle.ItemsSource = AuswertungenSQL.TabellenListe

    End Sub

    Private Sub ListView_Loaded(sender As Object, e As RoutedEventArgs)
        Dim list As ListBox = sender
        ' Filling only an empty list keeps the tokens from being added again if Loaded fires more
        ' than once.
        If list.Items.Count = 0 Then
            For Each op As String In operationsListe
                list.Items.Add(op)
            Next
            list.Items.Add("#|#")
        End If
    End Sub

    Private Sub listTabelle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles listTabelle.SelectionChanged
        Dim tabelle As String = listTabelle.SelectedValue
        Dim anzahl As Integer
        Dim hinweis As String = ""

        ' Field names are taken from the first column of each result row; if Nothing comes back,
        ' listFelder keeps the fields of the previously selected table.
        Dim tblFelder As DataTable = AltatecClass.getDataTable("DESCRIBE " & tabelle, anzahl, hinweis)
        If tblFelder IsNot Nothing Then
            Dim felderList As List(Of String) = New List(Of String)()
            For Each row As DataRow In tblFelder.Rows
                felderList.Add(row.Item(0))
            Next
            listFelder.ItemsSource = felderList
        End If
    End Sub

    Private Sub listTabelle_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles listTabelle.MouseDoubleClick
        InsertTable()
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub MyOnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub
End Class
