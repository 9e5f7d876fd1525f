Imports brinoFen.Common

''' <summary>
''' The navigation history: an entry that is deleted leaves the history, the others keep their order.
''' </summary>
Public Class NavigationServiceTests

    Private Class PageHistory
        Inherits NavigationService(Of String)

        Protected Overrides Function GetDefaultT() As String
            Return ""
        End Function

        Protected Overrides Sub GoBackRequested(item As String)
        End Sub

        Protected Overrides Sub NavigationRequested(item As String)
        End Sub
    End Class

    <Fact>
    Public Sub SearchAndDestroyRemovesTheItemAndKeepsTheOrder()
        Dim history As New PageHistory()
        history.Navigate(Nothing, "Kunden")
        history.Navigate(Nothing, "Server")
        history.Navigate(Nothing, "Router")

        history.SearchAndDestroy("Server")

        Assert.Equal({"Router", "Kunden"}, history.History.ToArray())
    End Sub
End Class
