Imports System.Runtime.CompilerServices

''' <summary>
''' Adding and removing several items at once, for the lists the calendar (061) fills: any IList
''' (ObservableCollection, Collection, a list of time markers) and sets.
''' </summary>
Public Module CollectionExtensions

    ''' <summary>Adds the items one after the other.</summary>
    <Extension()>
    Public Sub AddRange(ByVal list As IList, ByVal items As IEnumerable)
        If items Is Nothing Then Return
        For Each item In items.Cast(Of Object)().ToList()
            list.Add(item)
        Next
    End Sub

    ''' <summary>Adds the items that the set does not hold yet.</summary>
    <Extension()>
    Public Sub AddRange(Of T)(ByVal menge As ISet(Of T), ByVal items As IEnumerable(Of T))
        If items Is Nothing Then Return
        menge.UnionWith(items)
    End Sub

    ''' <summary>Removes all items.</summary>
    <Extension()>
    Public Sub RemoveAll(ByVal list As IList)
        list.Clear()
    End Sub

    ''' <summary>Removes the items that match.</summary>
    <Extension()>
    Public Sub RemoveAll(Of T)(ByVal list As IList(Of T), ByVal match As Func(Of T, Boolean))
        For Each item In list.Where(match).ToList()
            list.Remove(item)
        Next
    End Sub

End Module
