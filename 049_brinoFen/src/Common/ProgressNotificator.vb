' Runs a queue of actions one after another, publishing the current item's message as Status and a
' 0–100 percentage through ProcessChanged and PropertyChanged. Work added during a run is parked
' in a second queue. Every change of Started triggers FlushList, but only the reset to False moves
' parked work into the main queue, where it waits for the next Start.
Imports System.ComponentModel
Imports System.Threading
Namespace Common
    Public Class ProgressNotificator
        Inherits BindableBase
        Implements IProgressable

        Public Event ProcessChanged As ProgressChangedEventHandler


        Public Property Started As Boolean
            Get
                Return _started
            End Get
            Private Set(value As Boolean)
                _started = value
                OnPropertyChanged("Started")
                FlushList()
            End Set
        End Property
        Private _started As Boolean

        Public Property Status As String Implements IProgressable.Status
            Get
                Return _status
            End Get
            Set(value As String)
                _status = value
                OnPropertyChanged("Status")
            End Set
        End Property
        Private _status As String

        Private Property MaxItems As Integer
            Set(value As Integer)
                _maxItems = value
                OnPropertyChanged("MaxItems")
            End Set
            Get
                Return _maxItems
            End Get
        End Property
        Private _maxItems As Integer

        ''' <summary>
        ''' Reading this value also raises ProcessChanged. The percentage is done / total * 100,
        ''' where done is MaxItems minus the remaining queue length. With MaxItems 4 and one item
        ''' left, this gives 3 / 4 * 100 = 75. With MaxItems 0 it gives 100.
        ''' </summary>
        Public ReadOnly Property CurrentProgress As Integer Implements IProgressable.CurrentProgress
            Get
                Dim percentage As Integer = GetProcessPercentage(MaxItems - WorkItems.Count, MaxItems)
                RaiseEvent ProcessChanged(Me, New ProgressChangedEventArgs(percentage, Nothing))
                Return percentage
            End Get
        End Property

        Public ReadOnly Property MaxProgress As Integer
            Get
                Return 100
            End Get
        End Property

        Private Property WorkItems As Queue(Of WorkItem)
            Set(value As Queue(Of WorkItem))
                _workItems = value
                OnPropertyChanged("WorkItems")
                OnPropertyChanged("CurrentProgress")
            End Set
            Get
                Return _workItems
            End Get
        End Property
        Private _workItems As Queue(Of WorkItem)


        Public Sub New()
            _started = False
            _workItems = New Queue(Of WorkItem)
            _tempList = New Queue(Of WorkItem)
        End Sub

        Private _tempList As Queue(Of WorkItem)

        Private Sub FlushList()
            SyncLock _tempList
                If _tempList.Count > 0 Then
                    ' The upper bound is read once, so each parked item is dequeued exactly once.
                    ' While Started is True, AddWork parks the item again and the queue ends up
                    ' unchanged; while it is False, the item moves into WorkItems.
                    For i = 0 To _tempList.Count - 1
                        AddWork(_tempList.Dequeue)
                    Next
                End If
            End SyncLock
        End Sub

        Public Sub AddWork(work As WorkItem)
            If Not Started Then
                WorkItems.Enqueue(work)

                ' MaxItems follows the queue length, so the percentage base is the number of items
                ' queued when the run begins.
                MaxItems = WorkItems.Count
            Else
                _tempList.Enqueue(work)
            End If

        End Sub

        ''' <summary>
        ''' Takes the same lock as FlushList, so an Add cannot interleave with a flush of the parked
        ''' queue.
        ''' </summary>
        Public Sub Add(work As Action, message As String) Implements IProgressable.Add
            SyncLock _tempList
                AddWork(New WorkItem(work, message))
            End SyncLock
        End Sub

        Private Function GetProcessPercentage(P As Long, PMax As Long) As Integer
            Dim d_P As Double = CDbl(P)
            Dim d_PMax As Double = CDbl(PMax)
            Dim result As Double = 100
            ' A negative done count or a non-positive total leaves the result at 100. CInt rounds
            ' half to even; 1 of 3 gives 33 and 2 of 3 gives 67.
            If d_P >= 0 And d_PMax > 0 Then
                result = d_P / d_PMax * 100
            End If
            Return CInt(result)
        End Function

        Public Sub Start() Implements IProgressable.Start
            If Not Started Then
                Started = True

                SyncLock WorkItems
                    If Not WorkItems Is Nothing AndAlso WorkItems.Count > 0 Then
                        ' The count is taken once before dequeuing, and each item's Status is
                        ' published before the item executes.
                        For i = 0 To WorkItems.Count - 1
                            Dim item As WorkItem = WorkItems.Dequeue
                            Status = item.Status
                            item.Execute()
                            OnPropertyChanged("CurrentProgress")
                            RaiseEvent ProcessChanged(Me, New ProgressChangedEventArgs(GetProcessPercentage(MaxItems - WorkItems.Count, MaxItems), Nothing))

                        Next

                        ' Resets the base, so CurrentProgress reports 100 until new work is added.
                        MaxItems = 0

                    End If
                End SyncLock

                Started = False
            End If


        End Sub

        Public Sub StartAsync()
            ' A background thread does not keep the process alive. Events are raised on that
            ' thread, so UI handlers must marshal to the dispatcher themselves.
            Dim tStart As New System.Threading.Thread(AddressOf Start) With {.IsBackground = True}
            tStart.Start()
        End Sub
    End Class
End Namespace
