' Watches a WPF TextBox and, when its text contains a '##code ' token, replaces the token with the
' matching text looked up in the wordautotexte table. InsertAutoText runs on each text change,
' GiveAutoText finds the token, and Autotext runs the query.
Imports System.Text.RegularExpressions
Imports System.Windows.Controls
Imports System.Windows.Interactivity

''' <summary>
''' Verantwortlich, um im Outlook eingegebene AutoTexte zu erkennen und einen Text zurückzugeben
''' </summary>
Public Class AutoTextBehavior
    Inherits Behavior(Of TextBox)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        altatecClass.DatenLaden()
        AddHandler AssociatedObject.TextChanged, AddressOf InsertAutoText
    End Sub

    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.TextChanged, AddressOf InsertAutoText
        MyBase.OnDetaching()
    End Sub

    Private Sub InsertAutoText(sender As Object, e As TextChangedEventArgs)
        Dim BodyTextBox = DirectCast(sender, TextBox)
        ' This cheap pre-check means the regex and the database query only run once a '##' has
        ' been typed.
        If BodyTextBox.Text.Contains("##") Then
            Dim code As String = ""
            Dim text As String = GiveAutoText(BodyTextBox.Text, code).Trim
            If Not String.IsNullOrEmpty(text) Then
                BodyTextBox.Text = BodyTextBox.Text.Replace(code, text)
                ' Places the caret after the first occurrence of the inserted text.
                BodyTextBox.CaretIndex = BodyTextBox.Text.IndexOf(text) + text.Length
            End If
        End If
    End Sub

    Public Shared Function GiveAutoText(txt As String, ByRef code As String) As String
        ' Matches '##', one or more letters or digits, then a single space, so typing the space
        ' completes the token, e.g. '##mfg ' in 'Gruß ##mfg '.
        Dim reg As Regex = New Regex("##([A-Za-z0-9])+[ ]")
        Dim aMatch As Match = reg.Match(txt)
        If String.IsNullOrEmpty(aMatch.Value) Then
            Return ""
        Else
            code = aMatch.Value
            Dim autoTextWert = Autotext(aMatch.Value)
            If Not String.IsNullOrEmpty(autoTextWert) Then
                Return autoTextWert
            Else
                Return ""
            End If
        End If
    End Function

    Public Shared Function Autotext(Wert As String) As String
        Dim SQL = "SELECT Text From wordautotexte "
        ' Drops the leading '##' (the trailing space of the match stays in the key) and doubles
        ' backslashes and single quotes before building the SQL literal.
        SQL = SQL & "WHERE KurzText = '" & Wert.Substring(2, Wert.Length - 2).Replace("\", "\\").Replace("'", "''") & "';"
        Dim Ergebnis = ""
        Dim ErrMsg = ""
        Try
            Dim DatenTable = altatecClass.getDataTable(SQL, ErrMsg, "")
            ' Returns the first column of the first row; no row, or any exception, yields an empty
            ' string.
            If DatenTable.Rows.Count > 0 Then
                Ergebnis = CStr(DatenTable.Rows(0)(0))
            Else
                ErrMsg = ""
            End If
        Catch
            ErrMsg = ""
        End Try

        Return Ergebnis
    End Function
End Class
