' Attaches to a WPF TextBox through System.Windows.Interactivity and moves the caret to the end of
' the text whenever the box gets focus. The focus handler is added on attach and removed before
' detaching.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interactivity

Public Class PutCursorAtEndTextBoxBehavior
    Inherits Behavior(Of TextBox)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.GotFocus, AddressOf TextBoxGotFocus
    End Sub

    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.GotFocus, AddressOf TextBoxGotFocus
        MyBase.OnDetaching()
    End Sub

    Private Sub TextBoxGotFocus(ByVal sender As Object, ByVal routedEventArgs As RoutedEventArgs)
        AssociatedObject.CaretIndex = AssociatedObject.Text.Length
    End Sub
End Class
