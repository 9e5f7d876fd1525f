Imports System.Windows.Controls
Imports System.Windows.Interactivity
Imports System.Text.RegularExpressions

Public Class FloatTextboxBehavior : Inherits Behavior(Of TextBox)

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
        Dim GueltigRegex As New Regex("(^[-]?\d{0,10}([.]?\d{0,2})?$)")
        ' The whole text is checked after the first change. It allows an optional minus, up
        ' to ten digits and two decimals, e.g. "-123.45". Rejected input is removed again.
        If (Not GueltigRegex.IsMatch(Textbox.Text)) Then
            Textbox.Text = Textbox.Text.Remove(e.Changes(0).Offset, e.Changes(0).AddedLength)
            ' Setting Text moves the caret, so it is put back where the change was.
            Textbox.CaretIndex = e.Changes(0).Offset
        End If
    End Sub
End Class
