' A keyboard provider for a Telerik grid that keeps the default commands for every key except
' Enter, F2, Left and Right. For those four keys it returns an empty list, so they trigger no grid
' command.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Input
Imports Telerik.Windows.Controls.GridView

Public Class MyGridViewKeyboardProvider 
    Inherits DefaultKeyboardCommandProvider
    Public Sub New(grid As GridViewDataControl)

        MyBase.New(grid)
    End Sub

    Public Overrides Function ProvideCommandsForKey(key__1 As Key) As IEnumerable(Of ICommand)
        ' ToList copies the base sequence into a list, so the result can be cleared in place
        ' before it is returned.
        Dim commands As IList(Of ICommand) = MyBase.ProvideCommandsForKey(key__1).ToList()
        If key__1 = Key.Enter Then
            commands.Clear()
        End If

        If key__1 = Key.F2 Then
            commands.Clear()
        End If

        Select Case key__1
            Case Key.Left
                commands.Clear()
                Exit Select
            Case Key.Right
                commands.Clear()
                Exit Select
        End Select
        Return commands
    End Function

End Class
