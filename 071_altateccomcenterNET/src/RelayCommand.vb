' Adapts two delegates to WPF's ICommand. Execute runs the action and CanExecute calls the
' evaluator, and both ignore the command parameter.
Imports System.Windows.Input

Class RelayCommand
    Implements ICommand

    ReadOnly _canExecuteEvaluator As Func(Of Boolean)

    ReadOnly _methodToExecute As Action

    ''' <summary>
    ''' Handlers are forwarded to CommandManager.RequerySuggested, so WPF re-queries CanExecute on
    ''' its own schedule. The RaiseEvent block is empty, so raising this event directly notifies no
    ''' handler.
    ''' </summary>
    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged
        AddHandler(value As EventHandler)
            AddHandler CommandManager.RequerySuggested, value
        End AddHandler
        RemoveHandler(value As EventHandler)
            RemoveHandler CommandManager.RequerySuggested, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
        End RaiseEvent
    End Event

    Public Sub New(methodToExecute As Action, canExecuteEvaluator As Func(Of Boolean))
        _methodToExecute = methodToExecute
        _canExecuteEvaluator = canExecuteEvaluator
    End Sub

    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        Return _canExecuteEvaluator.Invoke()
    End Function

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _methodToExecute.Invoke()
    End Sub
End Class
