''' <summary>
''' GUIMessenger's report of an exception: a line for each exception of the inner chain.
''' </summary>
Public Class GUIMessengerTests

    <Fact>
    Public Sub ExceptionReport_ShowsTheInnerMessage_OfAWrappedException()
        Dim lines As New List(Of String)
        Dim handler As valmeVan.Library.GUIMessenger.MessageSubmittedEventHandler =
            Sub(e)
                SyncLock lines
                    lines.Add(e.Message)
                End SyncLock
            End Sub
        AddHandler valmeVan.Library.GUIMessenger.Instance.MessageSubmitted, handler
        Try
            ' Both are plain Exceptions, so they share the default HResult.
            valmeVan.Library.GUIMessenger.Instance.RegisterMessage(Me, New Exception("T019 Push fehlgeschlagen", New Exception("T019 Server nicht erreichbar")))
        Finally
            RemoveHandler valmeVan.Library.GUIMessenger.Instance.MessageSubmitted, handler
        End Try
        Assert.Contains("T019 Push fehlgeschlagen", lines)
        Assert.Contains("T019 Server nicht erreichbar", lines)
    End Sub

End Class
