Imports System.Collections.Generic
Imports brinoFen.Database.CreateCommands

Namespace Database
''' <summary>
''' Inserts an entity by reading its Table and Column attributes through reflection, and returns the
''' new primary key as its result.
''' </summary>
Public Class InsertCommand
    Inherits brinoFen.Common.TryCatchCommand(Of IEntity, Long)

    ''' <summary>
    ''' CreateCommand writes this field and SafeExecute reads it, so SafeExecute must call
    ''' CreateCommand before adding the result.
    ''' </summary>
    Dim newID As Long = -1 ' Gebe diesem Wert irgendeinen validen Standardwert.
    Protected Overrides Sub SafeExecute()
        Dim result = CreateCommand()
        ' Without a TableAttribute the result is -1. When SQL generation fails, nothing is
        ' recorded.
        If result IsNot Nothing Then
            result.Execute()
            If result.ExecutedSuccessfully Then
                Dim execution = altatecClass.SQLExecute(result.Result, "", False) ' ist leer wenn kein fehler aufgetreten ist.
                If String.IsNullOrEmpty(execution) Then
                    AddResult(newID)
                Else
                    Throw New Exception(execution)
                End If
            End If

        Else
            AddResult(-1)
        End If
    End Sub

    Private Function CreateCommand() As CreateCommands.CreateInsertCommand
        ' TableAttribute is looked up including inherited attributes. Each property with a
        ' ColumnAttribute becomes one data entry, keyed by the column name.
        Dim attr() As Object = Args.GetType.GetCustomAttributes(GetType(Attributes.TableAttribute), True)
        If attr IsNot Nothing AndAlso attr.Length > 0 Then

            Dim props = Args.GetType.GetProperties
            Dim data As New Dictionary(Of String, String)
            newID = -1

            For Each prop In props
                Dim colAttr() As Object = prop.GetCustomAttributes(GetType(Attributes.ColumnAttribute), True)

                If colAttr IsNot Nothing AndAlso colAttr.Length > 0 Then
                    If Not DirectCast(colAttr(0), Attributes.ColumnAttribute).IsPrimaryKey Then
                        ' Null or empty values are stored as the empty string, which FormattedData
                        ' turns into NULL for nullable columns.
                        Dim value As String = prop.GetValue(Args, Nothing)
                        If String.IsNullOrEmpty(value) Then
                            value = ""
                        End If
                        data.Add(DirectCast(colAttr(0), Attributes.ColumnAttribute).Name, value)
                    Else
                        ' The primary key is never read from the entity. A fresh value comes from
                        ' ZaehlerID for the table and is passed to DatabaseCommandArgs as its ID.
                        newID = Database.Helpers.ZaehlerID(DirectCast(attr(0), Attributes.TableAttribute).Name)
                        If newID < 0 Then Throw New Exception("Neue ID für Primary Key der Tabelle " & DirectCast(colAttr(0), Attributes.ColumnAttribute).Name & " konnte nicht erzeugt werden")
                        data.Add(DirectCast(colAttr(0), Attributes.ColumnAttribute).Name, newID)
                    End If
                End If

            Next

            Return New CreateCommands.CreateInsertCommand(New DatabaseCommandArgs(DirectCast(attr(0), Attributes.TableAttribute).Name, data, newID))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the same insert SQL without executing it. Because it runs CreateCommand, ZaehlerID is
    ''' called again for the key.
    ''' </summary>
    Public Function ToSQL() As String
        Dim newCommand As CreateCommands.CreateInsertCommand = CreateCommand()
        If newCommand IsNot Nothing Then
            newCommand.Execute()
            If newCommand.ExecutedSuccessfully Then
                Return newCommand.Result
            End If
        End If
        Return ""
    End Function

    Public Sub New(entity As IEntity)
        MyBase.New(entity)
    End Sub
End Class
End Namespace
