Imports brinoFen
Imports brinoFen.altatecClass

''' <summary>
''' The members of MainWindow that its other files, its XAML and 037 call and that stood nowhere:
''' start (constructor, timers, tree), the IMainWindow members, the joined events of the XAML.
''' </summary>
Partial Public Class MainWindow

    Public Sub ForceBrowserDraw() Implements IMainWindow.ForceBrowserDraw
        Dim t = New System.Threading.Thread(
            Sub()
                Me.Dispatcher.Invoke(Sub() RaiseEvent CallBrowserResize(Me, New EventArgs()))
                System.Threading.Thread.Sleep(100)
                Me.Dispatcher.Invoke(Sub() RaiseEvent CallBrowserResize(Me, New EventArgs()))
            End Sub)
        t.Start()
    End Sub

    Public Function IsApplicationActive() As Boolean Implements IMainWindow.IsApplicationActive
        Return WindowHandle.IsApplicationActive()
    End Function

    Public Function isWindowActive(ByVal wnd As Window) As Boolean Implements IMainWindow.isWindowActive
        Return WindowHandle.isActive(wnd)
    End Function

End Class
