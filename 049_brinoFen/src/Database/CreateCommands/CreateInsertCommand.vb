Namespace Database.CreateCommands
    Public Class CreateInsertCommand
        Inherits Common.TryCatchCommand(Of DatabaseCommandArgs, String)

        ''' <summary>
        ''' Back-quotes each key of FormattedData as a field and appends its value unchanged, with
        ''' commas after every entry but the last; e.g. table t with a=1 and b='x' gives INSERT INTO
        ''' t (`a`,`b`) VALUES (1,'x');. Fields and values are built in one pass over the keys, so
        ''' their order always matches.
        ''' </summary>
        Protected Overrides Sub SafeExecute()
            Dim result As String = "INSERT INTO " & Args.Table_T & " "
            Dim counter As Integer = 0
            Dim fields As String = ""
            Dim values As String = ""
            Dim data As Dictionary(Of String, String) = Args.FormattedData()
            For Each key In data.Keys
                fields &= "`" & key & "`"
                values &= data(key)
                If Not counter = data.Count - 1 Then
                    fields &= ","
                    values &= ","
                End If
                counter += 1
            Next
            result &= "(" & fields & ") VALUES (" & values & ");"
            AddResult(result)
        End Sub

        Public Sub New(args As DatabaseCommandArgs)
            MyBase.New(args)
        End Sub

    End Class
End Namespace
