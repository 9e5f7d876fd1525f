' Shows queued background work. Add forwards steps to an internal ProgressNotificator, Start shows
' the window and runs the steps on a new thread, and progress events update the percentage, the
' status text and a growing message log. The window binds to itself and cannot be closed until the
' run finishes, after which it hides rather than closes.
Imports brinoFen.Common
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Public Class ProgressWindow
    Implements INotifyPropertyChanged, IProgressable


    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Property ProgressLogic As IProgressable
        Get
            Return _progressLogic
        End Get
        Set(value As IProgressable)
            _progressLogic = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ProgressLogic"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CurrentProgress"))
        End Set
    End Property

    ''' <summary>
    ''' The constructor subscribes to this instance's ProcessChanged event, so progress reports come
    ''' from this object.
    ''' </summary>
    Private _progressLogic As New ProgressNotificator

    Private _currentProgress As Integer = 0
    Public ReadOnly Property CurrentProgress As Integer Implements IProgressable.CurrentProgress
        Get
            Return _currentProgress
        End Get
    End Property

    Public Property Status As String Implements IProgressable.Status
        Get
            Return ProgressLogic.Status
        End Get
        Set(value As String)
            ProgressLogic.Status = value
            ' Messages is bound to the UI, so each status is appended on the dispatcher thread.
            ' Setting Status therefore adds one log line every time, even when the text repeats.
            Application.Current.Dispatcher.Invoke(Sub() Messages.Add(value))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Status"))
        End Set
    End Property

    Private _messages As New ObservableCollection(Of String)
    Public Property Messages As ObservableCollection(Of String)
        Get
            Return _messages
        End Get
        Set(value As ObservableCollection(Of String))
            _messages = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Messages"))
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        DataContext = Me
        ' The window starts collapsed and becomes visible only when Start is called.
        Visibility = Windows.Visibility.Collapsed

        AddHandler _progressLogic.ProcessChanged, AddressOf OnProgressChanged

    End Sub

    Public Sub Add(work As Action, message As String) Implements IProgressable.Add
        ProgressLogic.Add(work, message)
    End Sub

    Public Sub Start() Implements IProgressable.Start
        Show()
        Visibility = Windows.Visibility.Visible
        Topmost = True
        ' ProgressLogic.Start runs on this thread so the UI thread stays free. Once it returns,
        ' closing is enabled and the window is hidden through the dispatcher.
        Dim starter As New System.Threading.Thread(
            Sub()
                ProgressLogic.Start()

                Application.Current.Dispatcher.Invoke(
                    Sub()
                        _canClose = True
                        Visibility = Windows.Visibility.Hidden
                    End Sub
                    )

            End Sub)

        starter.Start()
    End Sub

    Private _canClose As Boolean = False
    Private Sub ProgressWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If _canClose = False Then e.Cancel = True
    End Sub

    Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        _currentProgress = e.ProgressPercentage
        ' Re-setting Status copies the logic's current text into the log on each progress report.
        Status = ProgressLogic.Status
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CurrentProgress"))

        My.Application.Dispatcher.Invoke(
            Sub()
                ' A missing or empty list leaves nothing to select. Otherwise the last entry is
                ' selected and scrolled into view, so the newest message stays visible.
                If LogListBox Is Nothing OrElse LogListBox.Items Is Nothing OrElse LogListBox.Items.Count <= 0 Then Return
                LogListBox.SelectedItem = LogListBox.Items(LogListBox.Items.Count - 1)
                LogListBox.ScrollIntoView(LogListBox.SelectedItem)
            End Sub
            )

    End Sub


End Class
