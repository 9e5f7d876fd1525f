Public Class SortWrapperTests

    Private Shared Function Wrap(first As String, second As String) As SortWrapper
        Return New SortWrapper(New ListViewItem(New String() {first, second}), Nothing)
    End Function

    <Fact>
    Public Sub SortsTheListByTheSecondColumn()
        Dim zeta = Wrap("a", "Zeta"), alpha = Wrap("z", "Alpha"), mitte = Wrap("m", "Mitte")
        Dim list As New ArrayList From {zeta, alpha, mitte}
        list.Sort(New SortWrapper.SortComparer())
        Assert.Same(alpha, list(0))
        Assert.Same(mitte, list(1))
        Assert.Same(zeta, list(2))
    End Sub

End Class
