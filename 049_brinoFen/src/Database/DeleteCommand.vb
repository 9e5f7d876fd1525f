Imports brinoFen.Database.CreateCommands

Namespace Database
''' <summary>
''' Deletes one row using the entity's table name and primary key value, and reports success as a
''' Boolean result.
''' </summary>
Public Class DeleteCommand
    Inherits brinoFen.Common.TryCatchCommand(Of IEntity, Boolean)

    Public Sub New(args As IEntity)
        MyBase.New(args)
    End Sub

    Protected Overrides Sub SafeExecute()
        Dim delete = New CreateCommands.CreateDeleteCommand(New Parameters.DeleteCommandArgs(Args.TableName, Args.GetPrimaryKey.Value))
        If delete.Execute AndAlso delete.ExecutedSuccessfully Then
            ' When an error text comes back, the result False is recorded before the exception is
            ' thrown. If SQL generation fails, nothing is recorded.
            Dim execution = altatecClass.SQLExecute(delete.Result, altatecClass.DB_ConnString, False) ' ist leer wenn kein fehler aufgetreten ist.
            If Not String.IsNullOrEmpty(execution) Then
                AddResult(False)
                Throw New Exception(execution)
            End If
            AddResult(True)
        End If

    End Sub
End Class
End Namespace
