''' <summary>
''' Process-wide progress messenger, the twin of GUIMessenger: the import reports its percent
''' through Instance.ChangeProcess, and the window subscribes to ProcessChanged on that same object.
''' </summary>
Public NotInheritable Class ProgressMessenger

    Public Shared Instance As New ProgressMessenger

    Private Sub New()
    End Sub

    Public Delegate Sub ProcessChangedEventHandler(sender As Object, percent As Integer)
    Public Event ProcessChanged As ProcessChangedEventHandler

    Public Sub ChangeProcess(sender As Object, percent As Integer)
        ' Handlers run on the caller's thread.
        RaiseEvent ProcessChanged(sender, percent)
    End Sub

End Class
