Option Compare Text
Namespace Database.CreateCommands
Public Class CreateUpdateCommand
    Inherits brinoFen.Common.TryCatchCommand(Of DatabaseCommandArgs, String)

    ''' <summary>
    ''' Diese Methode durchläuft die Schleifen, um einen Parameter zu erstellen. Es ist nur rudimentär getestet.
    ''' </summary>
    ''' <remarks>Falls es Fehler gibt, muss diese Methode angepasst werden</remarks>
    Protected Overrides Sub SafeExecute()
        Dim paramValue = ""
        Dim paramName = ""
        For Each col In Mapper.Instance.Item(Args.Table_T)
            If col.COLUMN_KEY = "PRI" Then
                Try
                    Dim v = Args.Data.First(Function(kv) kv.Key = col.COLUMN_NAME)
                    paramValue = v.Value
                    paramName = col.COLUMN_NAME
                    Exit For
                Catch ex As Exception

                End Try
            End If
        Next

        If String.IsNullOrEmpty(paramValue) Then
            Throw New System.Data.NoNullAllowedException
        End If

        Dim result = "UPDATE " & Args.Table_T & " SET "
        Dim updateSetString = ""
        Dim i As Integer = 0

        Dim formattedData = Args.FormattedData()
        For Each d In formattedData.Keys
            updateSetString &= "`" & d & "` = " & formattedData(d)
            If i <> formattedData.Count - 1 Then
                ' Ist halt nicht perfekt wegen komma signs.... aber da die reihwnfolge nicht zu beeinflussen ist, muss man das so tun.
                updateSetString &= ","
            End If
            i += 1
        Next

        result &= " " & updateSetString & " WHERE `" & paramName & "` = " & QuoteSqlValue(paramValue) & ";"


        AddResult(result)
    End Sub

    Private Shared Function QuoteSqlValue(ByVal value As String) As String
        Return "'" & value.Replace("\", "\\").Replace("'", "''") & "'"
    End Function

    Public Sub New(args As DatabaseCommandArgs)
        MyBase.New(args)
    End Sub
End Class
End Namespace
