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
        ' The whole box is checked after each change; text added by a change that makes it
        ' invalid is removed again.
        If Not re.IsMatch(txt.Text) Then
            'Gültigen Text zurücksetzen
            txt.Text = txt.Text.Remove(e.Changes.ElementAtOrDefault(0).Offset, e.Changes.ElementAtOrDefault(0).AddedLength)
            ' The caret returns to where the rejected change was made.
            txt.CaretIndex = e.Changes.ElementAtOrDefault(0).Offset
        End If

    End Sub
End Class
