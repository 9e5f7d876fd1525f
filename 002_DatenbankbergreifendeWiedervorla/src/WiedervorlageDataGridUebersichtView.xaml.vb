' Code-behind for the table view, which has no logic of its own.
Imports System.Windows.Controls

Public Class WiedervorlageDataGridÜbersichtView

End Class
