' When a single "#" is typed into the attached TextBox, replaces it with the tag from
' TagHelper.FindNextTag and puts the caret after that tag.
Imports System.Windows.Controls
Imports System.Windows.Interactivity
Imports System.Text

Public Class SQLTextboxBehavior : Inherits Behavior(Of TextBox)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.TextChanged, AddressOf InsertTag
    End Sub

    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.TextChanged, AddressOf InsertTag
        MyBase.OnDetaching()
    End Sub

    Private Sub InsertTag(sender As Object, e As TextChangedEventArgs)
        ' Only one-character insertions count, so pasted text that contains "#" is left as it is.
        If (e.Changes(0).AddedLength = 1) Then
            Dim SQLTextbox As TextBox = CType(sender, TextBox)
            If (SQLTextbox.Text.Contains("#")) Then
                Dim Text As New StringBuilder(SQLTextbox.Text)
                ' The inserted character itself must be "#"; a "#" already elsewhere in the text
                ' is left alone.
                If (Text.ToString.Substring(e.Changes(0).Offset, 1) = "#") Then
                    ' The "#" is removed first, so FindNextTag works on text without the typed
                    ' marker.
                    Text = Text.Remove(e.Changes(0).Offset, 1)
                    Dim Tag As String = TagHelper.FindNextTag(Text.ToString)
                    Text = Text.Insert(e.Changes(0).Offset, Tag)
                    SQLTextbox.Text = Text.ToString
                    ' With "#" typed at offset 7 and a five-character tag, the caret lands at 12.
                    SQLTextbox.CaretIndex = e.Changes(0).Offset + Tag.Length
                End If
            End If
        End If
    End Sub
End Class
