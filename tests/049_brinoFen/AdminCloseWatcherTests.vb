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

    <Fact>
    Public Sub WatcherWaitsWhileTheWriterStillHoldsTheFile()
        Dim dir = Folder()
        altatecClass.gWAVPfad = dir & "/"
        Dim requested As New ManualResetEventSlim(False)
        Try
            Dim watcher As New Common.AdminCloseWatcher()
            AddHandler watcher.ExitRequest, Sub() requested.Set()

            ' The writer keeps the file locked for a moment after the change event fires.
            Using writer As New IO.FileStream(IO.Path.Combine(dir, "ADMINCLOSE.INI"), IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
                Dim bytes = Text.Encoding.ASCII.GetBytes("1" & vbCrLf)
                writer.Write(bytes, 0, bytes.Length)
                writer.Flush()
                Thread.Sleep(300)
            End Using

            Assert.True(requested.Wait(10000))
        Finally
            altatecClass.gWAVPfad = TestDatabase.RunFolder() & "/"
        End Try
    End Sub
End Class
