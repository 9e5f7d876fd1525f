Option Compare Text

Imports brinoFen.Entities.Providers

Namespace Entities.Common
    ''' <summary>
    ''' Holds the Gruppen entries of one group name and writes every change to the database first.
    ''' An insert, replacement or removal reaches the collection only when the database call returns
    ''' True; otherwise the change is dropped silently.
    ''' </summary>
    Public Class GruppenManager
        Inherits ObjectModel.ObservableCollection(Of Gruppen)

        Private _name As String
        Public Property Name As String
            Get
                Return _name
            End Get
            Private Set
                _name = Value
            End Set
        End Property

        ''' <summary>
        ''' Name must be set before the loop, because InsertItem compares each item against it. Each
        ''' loaded item goes through Add, then InsertItem, and so is written back with ToDatabase
        ''' once more.
        ''' </summary>
        Public Sub New(groupName As String)
            Name = groupName
            Dim provider As New GroupProvider
            provider.AddOrUpdateGroup(groupName)
            provider(groupName).ToList.ForEach(Sub(grp As Gruppen) Add(grp))
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Gruppen)
            ' Option Compare Text makes this comparison case-insensitive. An item from another
            ' group is ignored without any error.
            If item.Gruppe = Name Then
                If item.ToDatabase() Then
                    MyBase.InsertItem(index, item)
                End If
            End If
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            ' The item stays in the collection if Delete(True) reports failure.
            If Item(index).Delete(True) Then
                MyBase.RemoveItem(index)
            End If
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Gruppen)
            If item.Gruppe = Name Then
                If item.ToDatabase Then
                    MyBase.SetItem(index, item)
                End If
            End If
        End Sub
    End Class
End Namespace
