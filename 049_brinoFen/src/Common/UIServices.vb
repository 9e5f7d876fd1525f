Imports System.Windows.Input

Namespace Common
    Public NotInheritable Class UIServices
        ''' <summary>
        ''' State information.
        ''' </summary>
        Private Shared IsBusy As Boolean
        Private Sub New()
        End Sub
        ''' <summary>
        ''' Sets the busy state.
        ''' </summary>
        Public Shared Sub SetBusyState()
            SetBusyState(True)
        End Sub
        ''' <summary>
        ''' Sets the busy state.
        ''' </summary>
        Private Shared Sub SetBusyState(busy As Boolean)
            If busy <> IsBusy Then
                IsBusy = busy
                Dim mouseCursor = If(busy, Cursors.Wait, Nothing)
                Try
                    Mouse.OverrideCursor = mouseCursor
                    ' Bind to the Idle event so you can set the cursor to something else when the UI is idle.
                    If IsBusy Then
                        Dim t As New System.Windows.Threading.DispatcherTimer(TimeSpan.FromSeconds(0), System.Windows.Threading.DispatcherPriority.ApplicationIdle,
                                                                              AddressOf dispatcherTimer_Tick, System.Windows.Application.Current.Dispatcher)
                    End If
                Catch ex As Exception
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Resets the cursor.
        ''' </summary>
        Private Shared Sub dispatcherTimer_Tick(sender As Object, e As EventArgs)
            Dim dispatcherTimer As System.Windows.Threading.DispatcherTimer = TryCast(sender, System.Windows.Threading.DispatcherTimer)
            If dispatcherTimer IsNot Nothing Then
                SetBusyState(False)
                dispatcherTimer.Stop()
            End If
        End Sub
    End Class
End Namespace
