' Keeps a TextBox to an optional leading minus followed by digits by undoing each change whose
' inserted text breaks that rule; TextChanged is hooked on attach and unhooked on detach.
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interactivity

Public Class NumberTextboxBehavior
    Inherits Behavior(Of TextBox)
    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.TextChanged, AddressOf CheckText
    End Sub
    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.TextChanged, AddressOf CheckText
        MyBase.OnDetaching()
    End Sub

    Private Sub CheckText(sender As Object, e As TextChangedEventArgs)
        Dim txt As TextBox = sender
        Dim re As New Regex("^-?\d*$")

        Dim temp As String = ""
        If txt.Text.StartsWith("-") Then
            temp = txt.Text.Substring(1, txt.Text.Length - 1)
        Else
            temp = txt.Text
        End If
        ' Only the inserted text meets the pattern, so a lone "-" passes; temp, the text without a
        ' leading minus, catches one elsewhere: "-" typed before "12" stays, after it is undone.
        If Not re.IsMatch(txt.Text.Substring(e.Changes.ElementAtOrDefault(0).Offset, e.Changes.ElementAtOrDefault(0).AddedLength)) Or temp.Contains("-") Then
            'Gültigen Text zurücksetzen
            txt.Text = txt.Text.Remove(e.Changes.ElementAtOrDefault(0).Offset, e.Changes.ElementAtOrDefault(0).AddedLength)
        End If
        ' The caret goes to the end even when the change was accepted mid-text.
        txt.CaretIndex = txt.Text.Length

    End Sub
End Class
