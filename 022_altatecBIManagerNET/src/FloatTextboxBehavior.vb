Imports System.Text.RegularExpressions
Imports System.Windows.Interactivity
Imports System.Windows.Controls
Imports System.Windows
''' <summary>
''' Limits a TextBox to an optional minus, up to 10 digits and up to 2 decimals after a dot.
''' </summary>
Public Class FloatTextboxBehavior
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
        Dim re As New Regex("(^[-]?\d{0,10}([.]?\d{0,2})?$)")
        ' Only the text added by the first change is checked, not the whole box. Typing "7"
        ' passes; pasting "1.234" is removed again.
        If Not re.IsMatch(txt.Text.Substring(e.Changes.ElementAtOrDefault(0).Offset, e.Changes.ElementAtOrDefault(0).AddedLength)) Then
            'Gültigen Text zurücksetzen
            txt.Text = txt.Text.Remove(e.Changes.ElementAtOrDefault(0).Offset, e.Changes.ElementAtOrDefault(0).AddedLength)
        End If
        ' The caret jumps to the end after every change.
        txt.CaretIndex = txt.Text.Length

    End Sub
End Class
