''' <summary>
''' Blocks until the element's dispatcher runs an empty action at Render priority, after queued work
''' of that priority or higher.
''' </summary>
Public Module UIElementExtension
    Public Sub ForceRedrawWindowWithHack(ByVal element As System.Windows.UIElement)
        element.Dispatcher.Invoke(System.Windows.Threading.DispatcherPriority.Render,
                             New Action(Sub()

                                        End Sub))
    End Sub
End Module
