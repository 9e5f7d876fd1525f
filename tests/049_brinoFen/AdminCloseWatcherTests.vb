Imports System.Threading
Imports brinoFen

''' <summary>
''' The programs end when an administrator writes ADMINCLOSE.INI with 1 (or -1) into gWAVPfad.
''' </summary>
<Collection("brinoFen")>
Public Class AdminCloseWatcherTests

    Private Shared Function Folder() As String
        Dim dir = IO.Path.Combine(TestDatabase.RunFolder(), "adminclose-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub WatcherRequestsExitWhenTheFileAppears()
        Dim dir = Folder()
        altatecClass.gWAVPfad = dir & "/"
        Dim requested As New ManualResetEventSlim(False)
        Try
            Dim watcher As New Common.AdminCloseWatcher()
            AddHandler watcher.ExitRequest, Sub() requested.Set()

            IO.File.WriteAllText(IO.Path.Combine(dir, "ADMINCLOSE.INI"), "1" & vbCrLf)

            Assert.True(requested.Wait(15000))
        Finally
            altatecClass.gWAVPfad = TestDatabase.RunFolder() & "/"
        End Try
    End Sub

    <Fact>
    Public Sub CheckFileIgnoresOtherValues()
        Dim dir = Folder()
        Dim requested As Boolean = False
        IO.File.WriteAllText(IO.Path.Combine(dir, "ADMINCLOSE.INI"), "0")
        altatecClass.gWAVPfad = dir & "/"
        Try
            Dim watcher As New Common.AdminCloseWatcher()
            AddHandler watcher.ExitRequest, Sub() requested = True

            watcher.CheckFile()

            Assert.False(requested)
        Finally
            altatecClass.gWAVPfad = TestDatabase.RunFolder() & "/"
        End Try
    End Sub
End Class
