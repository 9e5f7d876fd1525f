' Collects named background threads and runs them together. Add and AddForAll register work, and
' Run starts every pending thread from a separate coordinating thread. It waits until none is
' alive, then invokes a final callback. IsRunning stays true from the call to Run until that
' callback has finished, and Add ignores any call made during that time. StopAll aborts the
' threads and disposes the shared Output collection.
Imports System.Threading

Public Class MultiThreadingActionCollection(Of T)
    Private Property ThreadList As New List(Of Thread)
    Public Property Output As New System.Collections.Concurrent.BlockingCollection(Of T)

    Private _isRunning As Boolean = False
    Public Property IsRunning As Boolean
        Get
            Return _isRunning
        End Get
        Private Set(value As Boolean)
            _isRunning = value
        End Set
    End Property

    Public Sub Add(name As String, actionToThread As Action)
        If Not IsRunning Then
            ThreadList.ForEach(Sub(t As Thread)
                                   If t IsNot Nothing Then
                                       ' Names are compared case-insensitively, so adding "Load"
                                       ' replaces an earlier "load".
                                       If t.Name.ToLower() = name.ToLower() Then
                                           Try
                                               t.Abort()
                                           Catch ex As Exception
                                           End Try
                                           t = Nothing
                                       End If
                                   End If
                               End Sub)
            ' Setting t to Nothing above only changes the lambda parameter. This filter is what
            ' drops the replaced thread, along with any Nothing entries.
            ThreadList = (From currentThread In ThreadList Where currentThread IsNot Nothing AndAlso currentThread.Name.ToLower() <> name.ToLower() Select currentThread).ToList()
            ' The thread is only created here and is started later by Run. IsBackground keeps it
            ' from holding the process open.
            Dim neuerThread As New Thread(New ThreadStart(AddressOf actionToThread.Invoke))
            neuerThread.IsBackground = True
            neuerThread.Name = name
            ThreadList.Add(neuerThread)
        End If
    End Sub

    Public Sub AddForAll(name As String, listObject As List(Of T), forAllAction As Action(Of T))
        ' The whole list becomes one named thread. Its PLINQ ForAll spreads items over worker
        ' threads and returns only after every item is processed, so Run's wait covers all of
        ' them.
        Add(name, Sub()
                      listObject.AsParallel.ForAll(Sub(obj As T)
                                                       forAllAction.Invoke(obj)
                                                   End Sub)
                  End Sub)
    End Sub

    Public Sub StopAll()
        ' Output is disposed when the Using block ends, after each thread has been sent Abort.
        ' Exceptions from Abort are ignored.
        Using Output
            ThreadList.ForEach(Sub(t As Thread)
                                   Try
                                       t.Abort()
                                   Catch ex As Exception
                                   End Try
                               End Sub)
        End Using
    End Sub

    Public Sub Run(finalAction As Action)
        IsRunning = True
        ' Run returns at once; starting the threads, waiting for them and calling the final
        ' callback all happen on this coordinating thread.
        Dim zw As New Thread(New ThreadStart(Sub()
                                                 Try
                                                     Dim threadRunner As Boolean = False
                                                     ThreadList.ForEach(Sub(t As Thread)
                                                                            Try
                                                                                ' Threads that are running or were aborted are
                                                                                ' skipped. A finished thread cannot be restarted,
                                                                                ' and its Start exception is caught below, so a
                                                                                ' second Run does not repeat completed work.
                                                                                If Not (t.IsAlive) And Not (t.ThreadState = System.Threading.ThreadState.Aborted) Then
                                                                                    t.Start()
                                                                                End If
                                                                            Catch ex As Exception
                                                                                Console.WriteLine("Boom!")
                                                                            End Try
                                                                        End Sub)
                                                     threadRunner = True
                                                     ' Polls until no listed thread is alive. Each pass
                                                     ' resets the flag to True and clears it if any
                                                     ' thread still runs.
                                                     System.Threading.SpinWait.SpinUntil(Function()
                                                                                             threadRunner = True
                                                                                             ThreadList.ForEach(Sub(t As Thread)
                                                                                                                    If t.IsAlive Then
                                                                                                                        threadRunner = False
                                                                                                                    End If
                                                                                                                End Sub)
                                                                                             Return threadRunner
                                                                                         End Function)
                                                     If finalAction IsNot Nothing Then
                                                         ' The callback runs on the coordinating thread, not
                                                         ' the caller's. Any exception it throws is swallowed
                                                         ' by the outer Catch.
                                                         finalAction.Invoke()
                                                     End If
                                                 Catch ex As Exception

                                                 End Try
                                                 ' Reset even after an exception, so Add is accepted
                                                 ' again.
                                                 IsRunning = False
                                             End Sub))
        zw.Start()
    End Sub
End Class
