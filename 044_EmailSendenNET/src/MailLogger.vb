Public Class MailLogger
    Dim _Writer As System.IO.StreamWriter

    Public Sub New(Optional path As String = "maillogg.txt")
        ' If the file cannot be opened, _Writer stays Nothing and Log and Dispose do nothing; an
        ' existing file is overwritten.
        Try
            _Writer = New System.IO.StreamWriter(path)
            Me.Log("---- Neue Mail - " & Date.Now & " ----")

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Log(ByVal text As String)
        If _Writer Is Nothing Then Exit Sub
        _Writer.WriteLine(text)
    End Sub

    Public Sub Dispose()
        If _Writer Is Nothing Then Exit Sub
        Me.Log("----------------------------")
        Me.Log(vbNewLine)
        Me._Writer.Dispose()
    End Sub
End Class
