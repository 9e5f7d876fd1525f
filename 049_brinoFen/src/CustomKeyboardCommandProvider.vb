Option Compare Text
Imports Telerik.Windows.Controls.GridView
Imports System.Windows.Input

''' <summary>
''' Keyboard command provider for a Telerik grid that keeps the default commands for every key,
''' except that Enter no longer moves down a row.
''' </summary>
Public Class CustomKeyboardCommandProvider
    Inherits DefaultKeyboardCommandProvider

    Private parentGrid As GridViewDataControl
    Private defaultKeyboardProvider As DefaultKeyboardCommandProvider
    Private customKeyboardProvider As CustomKeyboardCommandProvider

    Public Sub New(ByVal grid As GridViewDataControl)
        MyBase.New(grid)
        parentGrid = grid
    End Sub

    Public Overrides Function ProvideCommandsForKey(ByVal key__1 As System.Windows.Input.Key) As System.Collections.Generic.IEnumerable(Of System.Windows.Input.ICommand)
        Dim result As List(Of ICommand) = MyBase.ProvideCommandsForKey(key__1).ToList()
        ' Under Option Compare Text the name match ignores case. Only the first MoveDown is
        ' removed, and if none exists Remove receives Nothing and leaves the list unchanged.
        If key__1 = Key.Enter Then
            Dim moveDown As RoutedUICommand = Nothing
            For Each command As RoutedUICommand In result
                If command.Name = "MoveDown" Then
                    moveDown = command
                    Exit For
                End If
            Next
            result.Remove(moveDown)
        End If
        Return result
    End Function
End Class
