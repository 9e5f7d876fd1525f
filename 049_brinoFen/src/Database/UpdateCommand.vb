Imports System.Collections.Generic
Imports brinoFen.Database.CreateCommands
Imports Newtonsoft.Json

Namespace Database
''' <summary>
''' Updates an entity's row from its Column-attributed properties. The command result is an
''' Exception, added only when execution returns an error text, so a successful update leaves no
''' result.
''' </summary>
Public Class UpdateCommand
    Inherits brinoFen.Common.TryCatchCommand(Of IEntity, Exception)

    Public Sub New(args As IEntity)
        MyBase.New(args)
    End Sub

    Protected Overrides Sub SafeExecute()
        Dim result = CreateCommand()
        If result IsNot Nothing Then
            result.Execute()
            If result.ExecutedSuccessfully Then
                Dim execution As String = altatecClass.SQLExecute(result.Result, "", False) ' ist leer wenn kein fehler aufgetreten ist.
                If Not String.IsNullOrEmpty(execution) Then
                    AddResult(New Exception(execution))
                End If
            End If
        End If
    End Sub

    Private Function CreateCommand() As CreateCommands.CreateUpdateCommand
        ' Attributes are looked up without inheritance, unlike in InsertCommand.
        Dim attr() As Object = Args.GetType.GetCustomAttributes(GetType(Attributes.TableAttribute), False)
        If attr IsNot Nothing Then
            Dim props = Args.GetType.GetProperties
            Dim data As New Dictionary(Of String, String)
            For Each prop In props
                Dim colAttr() As Object = prop.GetCustomAttributes(GetType(Attributes.ColumnAttribute), False)
                ' Every column property is copied, the primary key included, with no empty-string
                ' substitution. A property value of Nothing stays Nothing, and FormattedData maps
                ' it to an empty string and then possibly to NULL.
                If colAttr IsNot Nothing AndAlso colAttr.Length > 0 Then data.Add(DirectCast(colAttr(0), Attributes.ColumnAttribute).Name, prop.GetValue(Args, Nothing))
            Next

            ' No id is passed, so DatabaseCommandArgs falls back to reading its ID from the data
            ' dictionary.
            Return New CreateCommands.CreateUpdateCommand(New DatabaseCommandArgs(DirectCast(attr(0), Attributes.TableAttribute).Name, data))
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the update SQL without executing it, or an empty string when generation fails.
    ''' </summary>
    Public Function ToSQL() As String
        Dim newcommand As CreateCommands.CreateUpdateCommand = CreateCommand()
        If newcommand IsNot Nothing Then
            newcommand.Execute()
            If newcommand.ExecutedSuccessfully Then
                Return newcommand.Result
            End If
        End If
        Return ""
    End Function
End Class
End Namespace
