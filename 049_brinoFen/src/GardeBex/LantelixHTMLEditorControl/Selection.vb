' Captures the editor document's current selection and reports font details of a text selection.
' TrySelect must run first: it clears earlier state, then stores either a text range or the
' selected element. The font getters read the computed style of the range's parent element and
' fall back to defaults when no range is held.
Option Compare Text

Imports mshtml
Imports brinoFen.GardeBex.Enums

Namespace GardeBex.LantelixHTMLEditorControl
Public Class Selection

    Public Property Editor As LantelixHTMLEditor

    '-- Shortcuts --'
    Public ReadOnly Property _Doc As HTMLDocument
        Get
            Return Editor.Doc
        End Get
    End Property

    Public Property Type As SelectionType
    Public Property SelectedControl As IHTMLElement
    Public Property Range As IHTMLTxtRange

    Public Sub New(editor As LantelixHTMLEditor)
        Me.Editor = editor
    End Sub

    Public Sub TrySelect()
        Editor.Styling.lastC = Nothing
        SelectedControl = Nothing
        Range = Nothing

        Dim sel As IHTMLSelectionObject = _Doc.selection
        ' Option Compare Text makes these checks case-insensitive; any other selection type leaves
        ' Type as it was, with both Range and SelectedControl empty.
        If sel.type = "Text" Then
            Type = SelectionType.Text
            Range = sel.createRange()
        ElseIf sel.type = "Control" Then
            Type = SelectionType.Control
            Dim controlRange As IHTMLControlRange = sel.createRange()

            ' When several elements are selected, their common parent stands in for them; a single
            ' selection uses that element itself.
            If controlRange.length <> 1 Then
                SelectedControl = controlRange.commonParentElement()
            Else
                SelectedControl = controlRange.item(0)
            End If
        End If
    End Sub

    Private Function getParentElement() As IHTMLElement2
        If Range IsNot Nothing Then
            Return Range.parentElement()
        Else
            Return Nothing
        End If
    End Function


    Public Function GetFontName(doc As mshtml.HTMLDocument) As String
        Return getParentElement?.currentStyle.fontFamily
    End Function

    Public Function GetFontSize() As Integer

        Dim element As IHTMLCurrentStyle = getParentElement?.currentStyle

        If element IsNot Nothing Then
            ' Val reads the leading number, so "12pt" gives 12 and "10.6px" rounds to 11; a
            ' non-numeric or zero size falls through to -1.
            Dim size As Double = Val(CStr(element.fontSize))
            If size > 0 Then Return CInt(size)
        End If
        Return -1

    End Function

    Public Function GetFontColor() As System.Windows.Media.Color

        Dim element As IHTMLCurrentStyle = getParentElement?.currentStyle

        If element IsNot Nothing AndAlso TypeOf element.color Is String Then
            Return System.Windows.Media.ColorConverter.ConvertFromString(element.color)
        Else
            Return System.Windows.Media.Color.FromRgb(0, 0, 0)
        End If
    End Function

End Class
End Namespace
