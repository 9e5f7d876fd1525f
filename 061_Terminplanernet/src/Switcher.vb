' Static relay that passes pages, with optional state, to the shared pageSwitcher, which must be
' assigned before any Switch call.
Imports Telerik.Windows.Controls

Friend Class Switcher
    Public Shared pageSwitcher As SerienterminSwitcher

    Public Shared Sub Switch(ByVal newPage As UserControl)
        pageSwitcher.Navigate(newPage)
    End Sub
    Public Shared Sub Switch(ByVal newPage As UserControl, ByVal state As Object)
        pageSwitcher.Navigate(newPage, state)
    End Sub
End Class
