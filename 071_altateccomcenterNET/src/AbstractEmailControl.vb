' Contract for a WPF email list view. Callers bind an observable collection of EmailItem, drive
' selection through the index, item and bulk methods, and receive selection-changed and
' unselect-all notifications through the two events. The address and date labels are settable
' strings.
Imports System.Collections.ObjectModel
Public Interface AbstractEmailControl
    Property ItemsSource() As ObservableCollection(Of EmailItem)
    Property IsOpen() As Boolean

    Property Titel() As String

    Delegate Sub SelectionChangedDelegate(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
    Event _emailselectionChanged As SelectionChangedDelegate
    Delegate Sub UnselectAllDelegate()
    Event _unselectAllEvent As UnselectAllDelegate

    Property ContentControl() As System.Windows.Controls.Control
    Sub AddSelectedItems(ByVal itm As EmailItem)
    ''' <summary>
    ''' Nullable, so the index can be Nothing.
    ''' </summary>
    Property SelectedIndex() As Nullable(Of Integer)
    Property SelectedItem() As EmailItem
    ReadOnly Property SelectedItems As Object

    Sub DeleteSelectedItems()
    Sub UnselectAll()
    Sub SelectAll()
    Sub SaveCommentsOfSelectedEmail()
    Sub UpdateFocus(nr As Long)
    Property AdressBezeichner() As String
    Property DatumssBezeichner() As String
End Interface
