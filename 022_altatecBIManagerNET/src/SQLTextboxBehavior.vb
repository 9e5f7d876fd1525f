' Adds tag insertion and word selection to a TextBox holding SQL text. Typing a single "#" asks
' for a title and value through TagTitleDialog, builds a tag with TagHelper and puts it, quoted
' and preceded by " = " unless a comparison sign comes first, in place of the "#". Double-clicking
' selects the space-delimited word at the caret. Both handlers are added on attach and removed on
' detach.
Imports System.Windows.Interactivity
Imports System.Windows.Controls
Imports System.Windows

Public Class SQLTextboxBehavior
    Inherits Behavior(Of TextBox)
    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()

        AddHandler AssociatedObject.TextChanged, AddressOf InsertTag
        AddHandler AssociatedObject.MouseDoubleClick, AddressOf ExtendSelection
    End Sub
    Protected Overrides Sub OnDetaching()
        RemoveHandler AssociatedObject.TextChanged, AddressOf InsertTag
        RemoveHandler AssociatedObject.MouseDoubleClick, AddressOf ExtendSelection
        MyBase.OnDetaching()
    End Sub

    Private Sub InsertTag(sender As Object, e As TextChangedEventArgs)
        ' Only one-character additions are handled, so a paste containing "#" inserts no tag.
        If e.Changes.ElementAtOrDefault(0).AddedLength = 1 Then
            Dim txt As TextBox = sender
            If txt.Text.Contains("#") Then
                Dim builder = New Text.StringBuilder(txt.Text)
                'letztes gechangtes Zeichen
                If builder.ToString().Substring(e.Changes.ElementAtOrDefault(0).Offset, 1) = "#" Then
                    Dim titel As String = Call_TitleDialog(txt.Text, e.Changes.ElementAtOrDefault(0).Offset)
                    'Insert Tag in textbox
                    Dim tag = "'" & GetTag(builder.ToString(), e.Changes.ElementAtOrDefault(0).Offset, titel) & "'"

                    ' LastChar is the last non-blank character before the "#": for "a.b >#" it is
                    ' ">" and no " = " is added, while for "a.b #" it is "b" and " = " goes in
                    ' front.
                    Dim LastChar As String = builder.ToString.Substring(0, e.Changes.ElementAtOrDefault(0).Offset).Trim().LastOrDefault
                    Dim equal = ""
                    If Not LastChar = "=" AndAlso Not LastChar = "<" AndAlso Not LastChar = ">" Then
                        equal = " = "
                    End If
                    tag = equal & tag
                    ' The tag goes in before the "#", which then sits at offset plus tag length;
                    ' the caret is put there and that one character removed, so the caret ends
                    ' after the tag.
                    builder = builder.Insert(e.Changes.ElementAtOrDefault(0).Offset, tag)
                    txt.Text = builder.ToString()
                    txt.CaretIndex = tag.Length + e.Changes.ElementAtOrDefault(0).Offset
                    txt.Text = txt.Text.Remove(txt.CaretIndex, 1)
                    txt.CaretIndex = tag.Length + e.Changes.ElementAtOrDefault(0).Offset
                End If
            End If
        End If
    End Sub
    Public Shared Function GetTag(text As String, caret As Int32, Optional titel As String = "") As String
        Try
            ' If caret is past the end, Remove throws and the text is used as it is.
            text = text.Remove(caret, 1)
        Catch ex As Exception
        End Try
        Return TagHelper.FindNextTag(text.ToString(), titel)
    End Function

    Public Shared Function Call_TitleDialog(text As String, caret As Int32)
        Dim typ As String = ""
        Dim feld As String = ""
        Dim tbl As String = ""

        Dim TagTitle As String = text.Substring(0, caret)
        ' The field before the caret is taken; a "table.field" form is split, its first two parts
        ' used, and the column type looked up for the dialog.
        TagTitle = TagHelper.getLastFieldElement(TagTitle)
        If Not String.IsNullOrEmpty(TagTitle) Then
            If TagTitle.Contains(".") Then
                Dim tmp = TagTitle.Split(CChar("."))
                tbl = tmp(0)
                feld = tmp(1)
                typ = AuswertungenSQL.GetSQLColumnType(tbl, feld)
            Else
                feld = TagTitle
            End If
        End If
        Dim dlg As New TagTitleDialog(feld, typ, tbl)
        dlg.ShowDialog()
        ' The result is "Titel|Wert", or "|Wert" without a title: title "Kunde" with value "5"
        ' gives "Kunde|5".
        Dim titel = dlg.Titel
        If Not String.IsNullOrEmpty(dlg.Titel) Then
            titel &= "|" & dlg.Wert
        Else
            titel = "|" & dlg.Wert
        End If

        Return titel
    End Function

    Private Sub ExtendSelection(sender As Object, e As RoutedEventArgs)
        Try
            Dim txt As TextBox = sender
            'ExtendSelektion um Wort
            Dim text As String = txt.Text
            Dim caret As Int32 = txt.CaretIndex
            Dim i As Int32
            Dim j As Int32

            'Find Start
            For i = caret To 0 Step -1
                If text.Chars(i) = " " Then
                    i = i + 1
                    Exit For
                End If
            Next

            'Find End
            For j = caret To text.Length - 1
                If text.Chars(j) = " " Then
                    Exit For
                End If
            Next

            If i < 0 Then
                i = 0
            End If
            If j > text.Length - 1 Then
                j = text.Length

            End If

            'Selektion setzen
            txt.[Select](i, j - i)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SQLTextboxBehavior/ExtendSelection", "")
        End Try


    End Sub
End Class
