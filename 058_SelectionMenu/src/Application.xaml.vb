Imports System.Windows

Class Application

    ' Startup handler:
    Private Shared _Singleton As brinoFen.Singleton
    ''' <summary>
    ''' Every instance must pass this same value for the single-instance check to see the others.
    ''' </summary>
    Const _GUID As String = "f23bd663-d0f8-4a20-bd56-2fe503620ab4"

    Private Sub Application_Startup(sender As Object, e As StartupEventArgs)
        Try
            Application._Singleton = New brinoFen.Singleton(Application._GUID)
            ' A window opens only when Check returns False. A startup exception is shown, then the
            ' application ends.
            If Not Application._Singleton.Check Then
                Dim win As New MainWindow
                win.Show()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Shutdown()
        End Try

    End Sub
    ' Exit handler:
    Private Sub Application_Exit(sender As Object, e As ExitEventArgs)
        Application._Singleton.Terminate()


    End Sub

End Class
