''' <summary>
''' The mail list of EmailgruppenControl: a ListBox whose selection can be extended item by item
''' (EmailgruppenControl.AddSelectedItems).
''' </summary>
Public Class MyListBox
    Inherits ListBox

    Public Sub AddSelectedItems(ByVal itm As Object)
        If Not Me.SelectedItems.Contains(itm) Then Me.SelectedItems.Add(itm)
    End Sub
End Class
