Imports System.Threading.Tasks
Imports valmeVan.Library

''' <summary>
''' Start window: hosts one MonthImport as view model, runs its Start off the UI thread and shows
''' the GUIMessenger lines and the ProgressMessenger percent.
''' </summary>
Class MainWindow

    Private WithEvents Import As New MonthImport

    Public Sub New()
        InitializeComponent()
        DataContext = Import
        AddHandler GUIMessenger.Instance.MessageSubmitted, AddressOf OnMessage
        AddHandler ProgressMessenger.Instance.ProcessChanged, AddressOf OnProcess
    End Sub

    Private Sub cmdDatei_Click(sender As Object, e As RoutedEventArgs)
        Import.SelectCSVFile()
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As RoutedEventArgs)
        lstMeldungen.Items.Clear()
        Fortschritt.Value = 0
        Task.Run(Sub() Import.Start())
    End Sub

    Private Sub OnMessage(eventargs As GUIMessageEventArgs)
        Dispatcher.BeginInvoke(Sub()
                                   lstMeldungen.Items.Add(eventargs.Message)
                                   lstMeldungen.ScrollIntoView(eventargs.Message)
                               End Sub)
    End Sub

    Private Sub OnProcess(sender As Object, percent As Integer)
        Dispatcher.BeginInvoke(Sub() Fortschritt.Value = percent)
    End Sub

    Private Sub Import_FullImportFinished() Handles Import.FullImportFinished
        Dispatcher.BeginInvoke(Sub()
                                   Fortschritt.Value = 100
                                   lstMeldungen.Items.Add("Import abgeschlossen.")
                               End Sub)
    End Sub

    Private Sub Import_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles Import.PropertyChanged
        ' IsBusy changes on the import thread; NotIsBusy is derived from it, so the buttons follow.
        If e.PropertyName = "IsBusy" Then
            Dispatcher.BeginInvoke(Sub()
                                       DataContext = Nothing
                                       DataContext = Import
                                   End Sub)
        End If
    End Sub

End Class
