''' <summary>
''' Extensions for LINQ.
''' </summary>
Public NotInheritable Class TreeToEnumerableEx

    ''' <summary>
    ''' The private constructor stops instances being made, so the class is used only through its
    ''' shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Provides a depth-first IEnumerable(Of T) over a hierarchical tree-like
    ''' structure.
    ''' </summary>
    ''' <typeparam name="T">The type of values stored in the tree.</typeparam>
    ''' <param name="head">The head node of the tree.</param>
    ''' <param name="childrenFunc">
    ''' A function that generates children of a given node in the tree.
    ''' </param>
    ''' <returns>
    ''' A depth-first IEnumerable(Of T) for iterating over the tree.
    ''' </returns>
    ''' <remarks>
    ''' The depth-first recursive enumeration of deep trees can cause stack
    ''' overflows. To guard against these types of errors, use of an iterative
    ''' approach should be considered.
    ''' </remarks>
    Public Shared Iterator Function AsDepthFirstEnumerable(Of T)(ByVal head As T, ByVal childrenFunc As Func(Of T, IEnumerable(Of T))) As IEnumerable(Of T)
        ' The head comes before its children, so the walk is pre-order.
        Yield head

        For Each subTree In childrenFunc(head)
            ' Each level of depth adds one nested iterator, and every item passes back up through
            ' all of them.
            For Each item In AsDepthFirstEnumerable(subTree, childrenFunc)
                Yield item
            Next
        Next
    End Function

    ''' <summary>
    ''' Provides a breadth-first IEnumerable(Of T) over a hierarchical tree-like
    ''' structure.
    ''' </summary>
    ''' <typeparam name="T">The type of values stored in the tree.</typeparam>
    ''' <param name="head">The head node of the tree.</param>
    ''' <param name="childrenFunc">
    ''' A function that generates children of a given node in the tree.
    ''' </param>
    ''' <returns>
    ''' A breadth-first IEnumerable(Of T) for iterating over the tree.
    ''' </returns>
    ''' <remarks>
    ''' Breadth-first iterating over a tree requires storing the entire levels
    ''' of the tree. For trees of relatively large breadth (or infinite
    ''' breadth), this could cause performance problems or memory overload.
    ''' </remarks>
    Public Shared Iterator Function AsBreadthFirstEnumerable(Of T)(ByVal head As T, ByVal childrenFunc As Func(Of T, IEnumerable(Of T))) As IEnumerable(Of T)
        Yield head

        ' The outer loop reads nodes from this same sequence as it grows, so children come out
        ' level by level.
        Dim last = head
        For Each node In AsBreadthFirstEnumerable(head, childrenFunc)
            ' childrenFunc may run more than once for the same node, so it should return the same
            ' children each time.
            For Each child In childrenFunc(node)
                Yield child
                last = child
            Next
            ' The walk stops when the node just read is the last one yielded and it had no
            ' children. Example: A has children B and C, and B has child D. After D is read, last
            ' is still D, so the walk ends. Nodes that compare equal under Equals can end it
            ' early.
            If last.Equals(node) Then
                Exit For
            End If
        Next
    End Function

End Class
