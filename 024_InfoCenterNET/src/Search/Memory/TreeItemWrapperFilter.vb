' Filters tree nodes by name in memory. TreeItemWrapperFilter works on a snapshot of the context
' node's cache, taken while Nodes is locked, and returns the items whose trimmed, lower-cased name
' contains the trimmed, lower-cased keyword.
Imports InfoCenter.NET.Entities
Imports brinoFen.Common
Imports brinoFen.Entities
Imports System.Collections.ObjectModel

Namespace Search.Memory
Public Class TreeItemWrapperFilter
    Inherits TryCatchCommand(Of TreeItemWrapper, IEnumerable(Of TreeItemWrapper))

    Private _keyword As String

    Public Sub New(context As TreeItemWrapper, keyword As String)
        MyBase.New(context)
        _keyword = keyword
    End Sub

    Protected Overrides Sub SafeExecute()
        SyncLock Args.Nodes
            Dim nodes As New ObservableCollection(Of TreeItemWrapper)(Args.GetCache)
            ' A null or empty keyword adds no result at all.
            If String.IsNullOrEmpty(_keyword) Then

            Else
                ' Each item must implement IOrdnerReferenceable, or the cast throws. For example,
                ' the keyword ' Kunde ' matches a node named 'Kundenakte'.
                Dim result = From itm In nodes Where DirectCast(itm.Item, IOrdnerReferenceable).Name.ToLower.Trim.Contains(_keyword.ToLower.Trim) Select itm
                AddResult(result)
            End If
        End SyncLock
    End Sub
    
End Class

Public Class DeepTreeItemWrapperFilter
    Inherits TryCatchCommand(Of TreeItemWrapper, IEnumerable(Of TreeItemWrapper))

    Private _keyword As String

    Public Sub New(context As TreeItemWrapper, keyword As String)
        MyBase.New(context)
        _keyword = keyword
    End Sub

    Protected Overrides Sub SafeExecute()
    End Sub

    Private Function GetAllNodes(node As TreeItemWrapper) As ObservableCollection(Of TreeItemWrapper)

    End Function
    
End Class
End Namespace
