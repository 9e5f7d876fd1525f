' Keeps a stack of visited items, and derived classes perform the actual switch through
' NavigationRequested and GoBackRequested. Navigate calls the hook first and only then pushes the
' item and sets SelectedItem, which raises NavigationChanged and then PropertyChanged. GoBack pops
' the stack and reports the new top the same way. If a hook throws, for example through Abort,
' Navigate stops before the push, so History and SelectedItem keep their previous values.
Imports System.Reflection

Namespace Common

    Public MustInherit Class NavigationService(Of T)
        Inherits BindableBase

        Protected MustOverride Function GetDefaultT() As T

        Protected MustOverride Sub GoBackRequested(item As T)
        Protected MustOverride Sub NavigationRequested(item As T)

        Public Event NavigationChanged As Action(Of T)

        Public Property History As Stack(Of T)
            Get
                Return _history
            End Get
            Private Set(value As Stack(Of T))
                _history = value
            End Set
        End Property
        Private _history As Stack(Of T)

        Public Property SelectedItem As T
            Protected Set(value As T)
                _selectedItem = value

                RaiseEvent NavigationChanged(value)

                OnPropertyChanged("SelectedItem")
            End Set
            Get
                Return _selectedItem
            End Get
        End Property
        Private _selectedItem As T

        ''' <summary>
        ''' Changes the selection and notifies bindings without raising NavigationChanged or
        ''' touching History.
        ''' </summary>
        Protected Sub SetSelectedItem(item As T)
            _selectedItem = item
            OnPropertyChanged("SelectedItem")
        End Sub

        Public Sub New()
            _history = New Stack(Of T)()
        End Sub

        ''' <summary>
        ''' Only the top of the stack is compared. With history A, B, navigating to B does nothing,
        ''' while navigating to A pushes it again and gives A, B, A.
        ''' </summary>
        Public Sub Navigate(sender As MethodInfo, item As T)
            If History.Count > 0 Then
                If Not History.Peek().Equals(item) Then
                    NavigationRequested(item)
                    History.Push(item)
                    SelectedItem = item
                End If
            Else
                NavigationRequested(item)
                History.Push(item)
                SelectedItem = item
            End If
        End Sub

        Protected Overridable Function BackComparator(x As T, y As T) As Boolean
            If x IsNot Nothing And y IsNot Nothing Then
                Return x.Equals(y)
            End If
            Return True
        End Function

        Public Sub GoBack()
            ' The first entry is never popped, so GoBack does nothing while History holds a single
            ' item.
            If History.Count > 1 Then
                History.Pop()

                GoBackRequested(History.Peek())
                SelectedItem = History.Peek()
            End If
        End Sub

        Protected Sub Abort()
            Throw New NavigationAbortionException
        End Sub

        Public Sub SearchAndDestroy(obj As T)

            SyncLock History
                ' Stack.ToList lists items top first, so the list is reversed to bottom-first
                ' before the items are pushed back. For example, bottom-to-top A, B, A, C with obj
                ' A becomes B, C. SelectedItem stays unchanged even if it equalled obj.
                With History.ToList
                    .Reverse()
                    .RemoveAll(Function(replica As T) replica.Equals(obj))
                    History.Clear()

                    .ForEach(Sub(itm) History.Push(itm))

                End With
            End SyncLock

        End Sub

    End Class

    Public Class NavigationAbortionException
        Inherits Exception

        Public Sub New()
            MyBase.New("Navigation abgebrochen")
        End Sub

    End Class

End Namespace
