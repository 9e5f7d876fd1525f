Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Threading
''' <summary>
''' Steps through Wallpapers on _Timer. _PreviewTimer ticks are counted to raise PreviewChange ahead
''' of each change.
''' </summary>
Public Class WallpaperManager
    Event ChangingWallpaper()
    Event PreviewChange()

    Private _Index As Integer = 0
    Private _Counter As Integer = 0
    Private _Timer As New DispatcherTimer
    Private _PreviewTimer As New DispatcherTimer
    Private _Wallpapers As ObservableCollection(Of String)
    Private _Interval As Long
    Private _PreviewInterval As Long

    Property Wallpapers As ObservableCollection(Of String)
        Get
            Return Me._Wallpapers
        End Get
        Set(value As ObservableCollection(Of String))
            Me._Wallpapers = value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the interval in ticks. (100 nanoseconds)
    ''' 1 sec = 1'000 millisec
    ''' 1 sec = 1'000'000 microsec
    ''' 1 sec = 10'000'000 100 nanosec (microsec*10)
    ''' </summary>
    ''' <value>The interval in ticks.</value>
    Property Interval As Long
        Set(value As Long)
            _Interval = value
            ' TimeSpan(Long) takes ticks of 100 ns, so 10 seconds is 100,000,000.
            _Timer.Interval = New TimeSpan(value)
        End Set
        Get
            Return _Interval
        End Get
    End Property
    Property PreviewInterval As Long
        Set(value As Long)
            _PreviewInterval = value
            ' PreviewTimer_Tick treats each tick as one second. The notice lands five seconds
            ' early only when this is 10,000,000.
            _PreviewTimer.Interval = New TimeSpan(value)
        End Set
        Get
            Return _PreviewInterval
        End Get
    End Property
    ''' <summary>
    ''' Gets the current wallpaper.
    ''' </summary>
    ''' <value>The current wallpaper.</value>
    ReadOnly Property CurrentWallpaper As String
        Get
            ' Throws when Wallpapers is empty.
            Return Wallpapers(_Index)
        End Get
    End Property
    ''' <summary>
    ''' Gets the previous wallpaper.
    ''' </summary>
    ''' <value>The previous wallpaper.</value>
    ReadOnly Property PreviousWallpaper As String
        Get
            If Wallpapers.Count = 0 Then Return String.Empty

            If _Index > 0 Then
                Return Wallpapers(_Index - 1)
            Else
                ' Wraps: at index 0 the previous wallpaper is the last one.
                Return Wallpapers(Wallpapers.Count - 1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Gets the next wallpaper.
    ''' </summary>
    ''' <value>The next wallpaper.</value>
    ReadOnly Property NextWallpaper As String
        Get
            If Wallpapers.Count = 0 Then Return String.Empty

            If _Index = Wallpapers.Count - 1 Then
                Return Wallpapers(0)
            Else
                Try
                    Return Wallpapers(_Index + 1)
                Catch ex As Exception
                    Return Wallpapers(_Index)
                End Try
            End If
        End Get
    End Property
    ReadOnly Property IntervalInSec As Integer
        Get
            ' The division is floating point and is rounded to Integer: 100,000,000 ticks gives
            ' 10.
            Return (Interval / 1000 / 1000 / 10)
        End Get
    End Property

    ReadOnly Property IsEnabled As Boolean
        Get
            ' True only while both timers run.
            Return _Timer.IsEnabled And _PreviewTimer.IsEnabled
        End Get
    End Property

    Sub New()
        AddHandler _Timer.Tick, AddressOf Timer_Tick
        AddHandler _PreviewTimer.Tick, AddressOf PreviewTimer_Tick
        Wallpapers = New ObservableCollection(Of String)
    End Sub

    Sub SetIntervalInSec(sec As Integer)
        ' The product is Long arithmetic, so intervals beyond Integer.MaxValue ticks are allowed.
        Interval = CLng(sec) * 1000 * 1000 * 10
    End Sub
    Sub SetPreviewIntervalInSec(sec As Integer)
        PreviewInterval = CLng(sec) * 1000 * 1000 * 10
    End Sub
    ''' <summary>
    ''' Starts the WallpaperManager.
    ''' </summary>
    Sub Start()
        If Interval = 0 Then
            Throw New Exception("Interval not set.", New Exception("WallpaperManager"))
        End If

        _Counter = 0
        If _Index >= Wallpapers.Count Then _Index = 0
        _Timer.IsEnabled = True
        _PreviewTimer.IsEnabled = True
    End Sub
    ''' <summary>
    ''' Stops the WallpaperManager.
    ''' </summary>
    Sub [Stop]()
        _Timer.IsEnabled = False
        _PreviewTimer.IsEnabled = False
    End Sub

    Private Sub Timer_Tick()
        ' After the last wallpaper the index returns to 0.
        If _Index >= Wallpapers.Count - 1 Then
            _Index = 0
        Else
            _Index += 1
        End If


        ' Raised after the index moves, so handlers read the new CurrentWallpaper.
        RaiseEvent ChangingWallpaper()
    End Sub
    Private Sub PreviewTimer_Tick()
        _Counter += 1
        ' With a 10-second interval, the 5th tick raises PreviewChange and the 10th resets the
        ' count. Start resets _Counter, so the count begins again after a restart.
        If _Counter = (IntervalInSec - 5) Then
            RaiseEvent PreviewChange()
        End If
        If _Counter = IntervalInSec Then
            _Counter = 0
        End If
    End Sub

End Class
