' Keeps the attached TextBox to whole numbers. On each text change it removes the added text if
' that text is not digits with an optional minus, or if a minus ends up anywhere but first.
Imports System.Windows.Controls
Imports System.Windows.Interactivity
Imports System.Text.RegularExpressions

Public Class NumberTextboxBehavior : Inherits Behavior(Of TextBox)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.TextChanged, AddressOf CheckText
    End Sub

    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.TextChanged, AddressOf CheckText
        MyBase.OnDetaching()
    End Sub

    Private Sub CheckText(sender As Object, e As TextChangedEventArgs)
        Dim Textbox As TextBox = CType(sender, TextBox)
        Dim GueltigRegex As New Regex("^-?\d*$")
        ' This holds the text without a leading minus, so any "-" still in it is in a wrong place.
        Dim MinusAmPunkt As String = ""
        If (Textbox.Text.StartsWith("-")) Then
            MinusAmPunkt = Textbox.Text.Substring(1, Textbox.Text.Length - 1)
        Else
            MinusAmPunkt = Textbox.Text
        End If
        ' Only the added span of the first change is checked. Typing "-" after "12" passes the
        ' pattern, but "12-" keeps its "-", so the minus is removed.
        If (Not GueltigRegex.IsMatch(Textbox.Text.Substring(e.Changes(0).Offset, e.Changes(0).AddedLength)) Or MinusAmPunkt.Contains("-")) Then
            Textbox.Text = Textbox.Text.Remove(e.Changes(0).Offset, e.Changes(0).AddedLength)
        End If
        ' The caret goes to the end after every change, including a valid edit in the middle.
        Textbox.CaretIndex = Textbox.Text.Length
    End Sub
End Class
