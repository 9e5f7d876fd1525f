Option Compare Text
Imports brinoFen.Database.Parameters

Namespace Database.CreateCommands
    ''' <summary>
    ''' Command der einen SQL-String zum Löschen eines Datensatzes erstellt.
    ''' </summary>
    Public Class CreateDeleteCommand
        Inherits brinoFen.Common.TryCatchCommand(Of DeleteCommandArgs, String)

        ''' <summary>
        ''' Standarkonstruktor der Klasse.
        ''' </summary>
        ''' <param name="args">Argumente des Commands.</param>
        Public Sub New(args As DeleteCommandArgs)
            MyBase.New(args)
        End Sub

        ''' <summary>
        ''' Rejects missing arguments, and IDs of zero or below, with ArgumentException before any
        ''' SQL is built.
        ''' </summary>
        Protected Overrides Sub SafeExecute()
            If Args Is Nothing Then
                Throw New ArgumentException("Keine ID oder Tabelle wurde eingegeben")
            End If
            If Args.ID <= 0 Then
                Throw New ArgumentException("Ungültige ID wurde mitgegeben")
            End If
            Dim PrimaryKey As String = ""
            ' Takes the first of the table's mapped columns marked PRI; if none is marked,
            ' PrimaryKey stays the empty string.
            For Each t In Mapper.Instance(Args.TableName)
                If t.COLUMN_KEY = "PRI" Then
                    PrimaryKey = t.COLUMN_NAME
                    Exit For
                End If
            Next
            ' Example: table orders, key ID and ID 5 give DELETE FROM orders WHERE ID = 5.
            Dim deleteString As String = "DELETE FROM " & Args.TableName & " WHERE " & PrimaryKey & " = " & Args.ID
            If Args.Data IsNot Nothing Then
                ' Each Data entry adds an AND condition with its value pasted in unchanged, so
                ' text values must arrive already quoted. For example, Status with 'open' adds AND
                ' Status = 'open' before the closing semicolon.
                For Each str As String In Args.Data.Keys
                    deleteString &= " AND " & str & " = " & Args.Data(str)
                Next
            End If
            AddResult(deleteString & ";")
        End Sub
    End Class
End Namespace
