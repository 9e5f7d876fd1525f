Imports System.Windows
Imports System.Windows.Threading
Imports System.Runtime.CompilerServices

Public Module UIElementExtension
    ''' <summary>
    ''' This method forces a redraw, it is necessary because the html is drawn when the webbrowser is in another state an causes wrong drawn text (needs scrollbar for clearly missing text)
    ''' </summary>
    ''' <param name="element"></param>
    <Extension()>
    Public Sub ForceRedrawWindowWithHack(element As UIElement)
        ' Invoking an empty action at Render priority blocks until pending dispatcher work at
        ' Render priority and above, including layout and rendering, has run.
        Dim act As New Action(Sub()
                              End Sub)
        element.Dispatcher.Invoke(DispatcherPriority.Render, act)
    End Sub
End Module
