Imports brinoFen

''' <summary>
''' The server service's entry point ServerClass.StartServer, run as a console command.
''' </summary>
<Collection("brinoFen")>
Public Class ServerClassTests

    ''' <summary>
    ''' SQL-Sheduler runs every *.SQL file in gWAVPfad\SQL-Sheduler on the database, with
    ''' ##&lt;TageXXX## replaced by the date XXX days back.
    ''' </summary>
    <Fact>
    Public Sub SqlShedulerRunsTheScriptsOfItsFolder()
        TestDatabase.Konfig()
        Dim id As Integer = 490000 + New Random().Next(9999)
        Dim folder = IO.Path.Combine(TestDatabase.RunFolder(), "SQL-Sheduler")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "t" & id & ".SQL"), "INSERT INTO session (eID, value) VALUES (" & id & ", ##<Tage030##);")
        Try
            ServerClass.StartServer(True, TestDatabase.DBNummer, "SQL-Sheduler")

            Assert.Equal(Date.Today.AddDays(-30).ToString("yyyy-MM-dd"), CStr(ErsterWert("SELECT value FROM session WHERE eID = @p0", id)))
        Finally
            IO.File.Delete(IO.Path.Combine(folder, "t" & id & ".SQL"))
            Sql("DELETE FROM session WHERE eID = @p0", id)
        End Try
    End Sub

    ''' <summary>
    ''' A placeholder whose day count is not three digits stays in the script as it is written.
    ''' </summary>
    <Fact>
    Public Sub SqlShedulerLeavesAMalformedPlaceholder()
        TestDatabase.Konfig()
        Dim id As Integer = 480000 + New Random().Next(9999)
        Dim folder = IO.Path.Combine(TestDatabase.RunFolder(), "SQL-Sheduler")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "m" & id & ".SQL"), "INSERT INTO session (eID, value) VALUES (" & id & ", '##<Tage30##');")
        Try
            ServerClass.StartServer(True, TestDatabase.DBNummer, "SQL-Sheduler")

            Assert.Equal("##<Tage30##", CStr(ErsterWert("SELECT value FROM session WHERE eID = @p0", id)))
        Finally
            IO.File.Delete(IO.Path.Combine(folder, "m" & id & ".SQL"))
            Sql("DELETE FROM session WHERE eID = @p0", id)
        End Try
    End Sub
End Class
