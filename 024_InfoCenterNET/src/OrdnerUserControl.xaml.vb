' Code-behind for a folder view built around ItemsListView and a ContentCtrlFullDisplay control,
' placed in a Grid. When the selection changes, the selected child node of the wrapper in
' DataContext is stored as the hidden selection in TreeItemWrapperHistory. With no selection, the
' wrapper itself is stored. When ShowPreview is set, selecting or double-clicking an item
' rearranges the grid columns according to whether the item is a folder.
Imports brinoFen.Entities
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class OrdnerUserControl

    ''' <summary>
    ''' Registered without metadata, so ShowPreview defaults to False and the column layout is left
    ''' alone.
    ''' </summary>
    Public Shared ReadOnly ShowPreviewProperty As Object = DependencyProperty.Register("ShowPreview", GetType(Boolean), GetType(OrdnerUserControl))

    Public Property ShowPreview As Boolean
        Get
            Return GetValue(ShowPreviewProperty)

        End Get
        Set(value As Boolean)
            SetValue(ShowPreviewProperty, value)
        End Set
    End Property

    Private Sub ItemsListView_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles ItemsListView.MouseRightButtonUp

        If DataContext IsNot Nothing Then
            If ItemsListView.SelectedItem IsNot Nothing Then

                Try

                Catch
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, so a DataContext that isn't a TreeItemWrapper leaves the layout
    ''' unchanged.
    ''' </summary>
    Private Sub ItemsListView_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ItemsListView.SelectionChanged


        If ItemsListView.SelectedItem IsNot Nothing Then

            Try
                'select node
                CType(DataContext, Entities.TreeItemWrapper).Nodes.ToList.ForEach(Sub(itm)
                                                                                      ' Compares references, so only the very wrapper
                                                                                      ' object shown in the list is recorded.
                                                                                      If itm Is ItemsListView.SelectedItem Then
                                                                                          Entities.TreeItemWrapperHistory.Instance.SetHiddenSelection(Me, itm)
                                                                                      End If
                                                                                  End Sub)

                If ShowPreview Then

                    If CType(ItemsListView.SelectedItem, Entities.TreeItemWrapper).Item.GetType = GetType(Ordner) Then

                        ' A folder lets the list span both columns, and the content control moves
                        ' under it into column 0.
                        ItemsListView.SetValue(Grid.ColumnSpanProperty, 2)
                        ItemsListView.SetValue(Grid.ColumnProperty, 0)
                        ContentCtrlFullDisplay.SetValue(Grid.ColumnProperty, 0)

                    Else

                        ' Any other item keeps the list in column 0 and shows its content beside
                        ' it in column 1.
                        ItemsListView.SetValue(Grid.ColumnSpanProperty, 1)
                        ItemsListView.SetValue(Grid.ColumnProperty, 0)
                        ContentCtrlFullDisplay.SetValue(Grid.ColumnProperty, 1)

                    End If

                End If
            Catch
            End Try

        Else

            Try
                ' With nothing selected, the folder wrapper itself becomes the remembered
                ' selection.
                Entities.TreeItemWrapperHistory.Instance.SetHiddenSelection(Me, DataContext)
            Catch

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Like SelectionChanged, but here a non-folder item also moves the content control into column
    ''' 0, the list's column.
    ''' </summary>
    Private Sub ItemsListView_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles ItemsListView.MouseDoubleClick

        If ItemsListView.SelectedItem IsNot Nothing Then

            If ShowPreview Then

                If CType(ItemsListView.SelectedItem, Entities.TreeItemWrapper).Item.GetType = GetType(Ordner) Then

                    ItemsListView.SetValue(Grid.ColumnSpanProperty, 2)
                    ItemsListView.SetValue(Grid.ColumnProperty, 0)
                    ContentCtrlFullDisplay.SetValue(Grid.ColumnProperty, 0)

                Else
                    ItemsListView.SetValue(Grid.ColumnSpanProperty, 1)
                    ItemsListView.SetValue(Grid.ColumnProperty, 0)
                    ContentCtrlFullDisplay.SetValue(Grid.ColumnProperty, 0)

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached to the event.
    ''' </summary>
    Private Sub ItemsListView_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)

        If DataContext IsNot Nothing Then

            'Remember last Selection just before deselect
            If ItemsListView.SelectedItem IsNot Nothing Then
                Try
                    Entities.TreeItemWrapperHistory.Instance.SetHiddenSelection(Me, CType(ItemsListView.SelectedItem, Entities.TreeItemWrapper))
                Catch
                End Try

            End If
        End If

    End Sub

End Class
