Imports System.Windows
Partial Class MainWindow
    ''' <summary>
    ''' InitializeComponent creates the named controls before any handler uses them.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


    End Sub
End Class
