Imports System.Threading

Namespace Common
    ''' <summary>
    ''' Couples an action with a status text; Status is publicly readable but only assigned by the
    ''' constructor.
    ''' </summary>
    Public Class WorkItem
        Public Property Status As String
            Private Set(value As String)
                _status = value
            End Set
            Get
                Return _status
            End Get
        End Property
        Private Property Work As Action
            Set(value As Action)
                _work = value
            End Set
            Get
                Return _work
            End Get
        End Property
        Private _status As String
        Private _work As Action

        ''' <summary>
        ''' Konstruktor der Klasse.
        ''' </summary>
        ''' <param name="work"></param>
        ''' <param name="status"></param>
        Public Sub New(work As Action, status As String)
            Me.Status = status
            Me.Work = work
        End Sub
        ''' <summary>
        ''' Führt die Aktion aus.
        ''' </summary>
        Public Sub Execute()
            ' Reads as (Work Is Nothing) = False, so a work item without an action does nothing.
            If Work Is Nothing = False Then
                Try
                    Work.Invoke()
                Catch ex As Exception
                    ' Exceptions from the action are swallowed: the calling thread sleeps five
                    ' seconds and Execute returns normally, so callers never see the failure.
                    Thread.Sleep(5000)
                End Try
            End If
        End Sub
    End Class
End Namespace
