' Shapes for folder-based trees. One is a tree whose leaf type must derive from its branch type.
' Another is an item that sits in an Ordner, can move to another parent and raises ObjectChanged.
' The last is a node whose children are again trees of the same kind.
Imports System.Collections.ObjectModel

Namespace Entities

Public Interface IExtendedTree(Of TBranch, TLeaf As TBranch)
    ReadOnly Property Branches As ObservableCollection(Of TBranch)
    ReadOnly Property Leaves As ObservableCollection(Of TLeaf)
End Interface

Public Interface IOrdnerReferenceable
    ReadOnly Property Path As String

    Property Name As String

    Sub ChangeParent(ordnerObj As Ordner)

    Function Parent() As Ordner

    Event ObjectChanged()
End Interface

Public Interface ITree(Of T)
    ReadOnly Property Nodes As ObservableCollection(Of ITree(Of T))
End Interface

End Namespace
