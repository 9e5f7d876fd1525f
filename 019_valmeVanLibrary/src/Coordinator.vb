''' <summary>
''' Holds a list of items and keeps the derived class's OnItemChanged handler subscribed to the
''' ObjectChanged event of each item in it. Every list member that adds, inserts, replaces, removes
''' or clears items also attaches or detaches that handler, so a subclass hears changes only from
''' current members. Dispose detaches the handler from the items still held but leaves the list
''' itself intact. RegisterObjects attaches the handler to every held item again, so calling it for
''' items already subscribed makes OnItemChanged run twice per change.
''' </summary>
Public MustInherit Class Coordinator(Of T As IObjectCoordinated)
    Implements IDisposable
    Implements IList(Of T)

    Private _items As New List(Of T)
    Public Sub RegisterObjects()
        For Each tb As T In _items
            AddHandler tb.ObjectChanged, AddressOf Me.OnItemChanged
        Next
    End Sub

    Public MustOverride Sub OnItemChanged(sender As Object, e As EventArgs)

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            For Each tb As T In Me._items
                Try
                    ' Any exception is swallowed so that one failing item does not stop the
                    ' remaining items from being detached.
                    RemoveHandler tb.ObjectChanged, AddressOf Me.OnItemChanged
                Catch
                End Try
            Next
        End If
        ' Set after the loop, so a second Dispose call skips detaching entirely.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#Region " IList Methods fully delegated to the collection property "
    Public Sub Add(item As T) Implements IList(Of T).Add
        _items.Add(item)
        AddHandler item.ObjectChanged, AddressOf Me.OnItemChanged
    End Sub

    Public Sub Clear() Implements IList(Of T).Clear
        For Each tb As T In _items
            RemoveHandler tb.ObjectChanged, AddressOf Me.OnItemChanged
        Next
        _items.Clear()
    End Sub

    Public Function Contains(item As T) As Boolean Implements IList(Of T).Contains
        Return _items.Contains(item)
    End Function

    Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements IList(Of T).CopyTo
        _items.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count As Integer Implements IList(Of T).Count
        Get
            Return _items.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements IList(Of T).IsReadOnly
        Get
            ' Writable, because every mutating member keeps the event subscriptions in step with
            ' the list.
            Return False
        End Get
    End Property

    Public Function Remove(item As T) As Boolean Implements IList(Of T).Remove
        Dim removed As Boolean = _items.Remove(item)
        ' Runs even when the item was not in the list; detaching a handler that is not attached
        ' changes nothing.
        RemoveHandler item.ObjectChanged, AddressOf Me.OnItemChanged
        Return removed
    End Function

    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Return _items.IndexOf(item)
    End Function

    Public Sub Insert(index As Integer, item As T) Implements IList(Of T).Insert
        _items.Insert(index, item)
        AddHandler item.ObjectChanged, AddressOf Me.OnItemChanged
    End Sub

    Default Public Property Item(index As Integer) As T Implements IList(Of T).Item
        Get
            Return _items(index)
        End Get
        Set(value As T)
            ' The old item is read before it is overwritten so its handler can be detached
            ' afterwards; a bad index throws here, before any change.
            Dim old As T = _items(index)
            _items(index) = value
            RemoveHandler old.ObjectChanged, AddressOf Me.OnItemChanged
            AddHandler value.ObjectChanged, AddressOf Me.OnItemChanged
        End Set
    End Property

    Public Sub RemoveAt(index As Integer) Implements IList(Of T).RemoveAt
        ' Captured before removal, because the index no longer refers to this item afterwards.
        Dim tb As T = _items(index)
        _items.RemoveAt(index)
        RemoveHandler tb.ObjectChanged, AddressOf Me.OnItemChanged
    End Sub

    Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The non-generic enumerator comes from the same list enumerator as the typed one.
        Return GetEnumerator()
    End Function
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
        Return _items.GetEnumerator()
    End Function
#End Region
End Class
