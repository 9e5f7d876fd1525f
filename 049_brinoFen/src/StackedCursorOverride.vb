Imports System.Windows.Input

Public Class StackedCursorOverride
    Implements IDisposable
    Private Shared ReadOnly CursorStack As New Stack(Of Cursor)()

    Public Sub New(ByVal cursor As Cursor)
        ' Force the new cursor.
        StackedCursorOverride.CursorStack.Push(cursor)
        System.Windows.Input.Mouse.OverrideCursor = cursor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pop the cursor
        Dim originalCursor As Cursor = StackedCursorOverride.CursorStack.Pop()

        ' Check if it is the last one; null it
        If StackedCursorOverride.CursorStack.Count = 0 Then
            System.Windows.Input.Mouse.OverrideCursor = Nothing
            ' Otherwise, roll back a level if it has changed
        ElseIf StackedCursorOverride.CursorStack.Count > 0 AndAlso StackedCursorOverride.CursorStack.Peek() IsNot originalCursor Then
            System.Windows.Input.Mouse.OverrideCursor = StackedCursorOverride.CursorStack.Peek()
        End If
    End Sub
End Class
