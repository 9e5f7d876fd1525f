Imports Terminplaner.net

Public Class ProbeTests
    <Fact>
    Public Sub Ics()
        Dim p As New ICSParser("probe", IO.Path.GetTempPath() & "/")
        Dim f = IO.Path.GetTempFileName()
        IO.File.WriteAllText(f, "BEGIN:VCALENDAR" & vbCrLf & "BEGIN:VEVENT" & vbCrLf & "SUMMARY:Ostern" & vbCrLf & "DTSTART;VALUE=DATE:20260330" & vbCrLf & "DTEND;VALUE=DATE:20260411" & vbCrLf & "END:VEVENT" & vbCrLf & "END:VCALENDAR")
        Dim l = p.ParseFromICS(f)
        Assert.Equal(1, l.Count)
    End Sub
    <Fact>
    Public Sub Termin()
        Dim t As New Termin With {.Nummer = 5}
        Assert.Equal(5, t.Nummer)
    End Sub
    <Fact>
    Public Sub Model()
        Dim m As New TermineModel(New List(Of Telerik.Windows.Controls.Category))
        Assert.NotNull(m)
    End Sub
    <Fact>
    Public Sub Fenster()
        Assert.NotNull(MainWindow.anwenderName)
    End Sub
End Class
Public Class ProbeTests2
    <Fact>
    Public Sub Felder()
        Dim t = GetType(Termin).Assembly.GetType("Terminplaner.net.MainWindow")
        Dim sb As New Text.StringBuilder
        Try
            For Each f In t.GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                Try
                    Dim n = f.FieldType.FullName
                Catch ex2 As Exception
                    sb.AppendLine(f.Name & ": " & ex2.Message)
                End Try
            Next
        Catch ex As Exception
            sb.AppendLine(ex.ToString)
        End Try
        IO.File.WriteAllText("/tmp/tpgen/felder.txt", sb.ToString & t.GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Length)
    End Sub
End Class
