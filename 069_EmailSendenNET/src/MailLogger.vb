' Writes log lines to a text file opened in the constructor, replacing any earlier file of that
' name. If opening fails, Log and Dispose do nothing. Buffered lines are flushed when Dispose
' closes the writer.
Imports System.IO

Public Class MailLogger
    Private _Writer As StreamWriter
    Public Sub New(Optional ByVal path As String = "maillogg.txt")
        Try
            _Writer = New StreamWriter(path)
            Log("---- Neue Mail - " & DateTime.Now & " ----")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Log(ByVal text As String)
        If (_Writer IsNot Nothing) Then
            _Writer.WriteLine(text)
        End If
    End Sub

    Public Sub Dispose()
        If (_Writer IsNot Nothing) Then
            Log("----------------------------")
            Log(vbCrLf)
            _Writer.Dispose()
        End If

    End Sub

End Class
