' Main window contract for browser redraw, resize notification and activity checks.
Imports System.Windows

Public Interface IMainWindow

    Sub ForceBrowserDraw()
    Event CallBrowserResize As EventHandler
    Function IsApplicationActive() As Boolean
    Function isWindowActive(ByVal wnd As Window) As Boolean
End Interface
