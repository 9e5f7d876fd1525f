Imports System.Windows.Media

Namespace LantelixHTMLEditorControl
''' <summary>
''' Records what is selected in the MSHTML document. It is refreshed by TrySelect and read by
''' Styling and the editor.
''' </summary>
Public Class Selection
    ' aktuell ausgewählte bzw. selektierte elemente 
    Public _Doc As mshtml.HTMLDocument

    Private _CurrentSelection As Object
    Private _Range As mshtml.IHTMLTxtRange

    Public Property CurrentSelection() As Object
        Get
            Return _CurrentSelection
        End Get
        Set(value As Object)
            _CurrentSelection = value
        End Set
    End Property

    Public Property Range() As mshtml.IHTMLTxtRange
        Get
            Return _Range
        End Get
        Set(value As mshtml.IHTMLTxtRange)
            _Range = value
        End Set
    End Property

    Public Sub New(doc As mshtml.HTMLDocument)
        _Doc = doc
    End Sub

    ''' <summary>
    ''' Versucht zu prüfen was genau selektiert wird
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TrySelect()
        ' Both fields are cleared first. A selection that is neither Text nor Control, such as
        ' "None", then leaves both Nothing. Callers test Range to tell a text selection apart from
        ' anything else.
        CurrentSelection = Nothing
        _Range = Nothing

        Dim selectionObject As mshtml.IHTMLSelectionObject
        Dim crange As mshtml.IHTMLControlRange
        Dim elm As mshtml.IHTMLElement

        selectionObject = _Doc.selection

        ' Ranges are the most common use. Ranges represent
        ' a piece of text.
        If (selectionObject.type = "Text") Then
            ' If it's a text range, testing the selected value is easy.
            ' You can use a TextRange to work with this selection.
            _Range = selectionObject.createRange()

            ' Control Ranges are used for multiple elements, typically
            ' images, as can be seen with this example.
        ElseIf (selectionObject.type = "Control") Then
            crange = selectionObject.createRange()

            ' Only a single selected element is stored. With several control elements,
            ' CurrentSelection stays Nothing.
            If (crange.length = 1) Then

                ' If it's just one item, we can get an IHTMLElement for it -- which 
                ' is the simplest way to manipulate it.
                elm = crange.item(0)
                CurrentSelection = elm
            Else
                ' But as with text ranges, there's a quick way to grab the common parent
                ' of the elements which are selected.
                elm = crange.commonParentElement()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the last TrySelect found a text range. The Get functions below then
    ''' give Nothing, -1 or black.
    ''' </summary>
    Private Function getParentElement() As mshtml.IHTMLElement2

        If Me.Range IsNot Nothing Then
            Return Me.Range.parentElement
        End If

        Return Nothing

    End Function

    Public Function GetFontName(doc As mshtml.HTMLDocument) As String

        Return Me.getParentElement?.currentStyle.fontFamily

    End Function

    ''' <summary>
    ''' A result of -1 means no size could be read.
    ''' </summary>
    Public Function GetFontSize() As Integer

        Dim helper = Me.getParentElement?.currentStyle

        If helper IsNot Nothing Then
            Dim size = CInt(Val(CStr(helper.fontSize)))
            If size > 0 Then Return size
        End If

        Return -1
    End Function

    Public Function GetFontColor() As Color

        Dim helper = Me.getParentElement?.currentStyle

        If helper IsNot Nothing Then
            Dim c = TryCast(helper.color, String)
            If c Is Nothing Then Return Nothing
            Return DirectCast(ColorConverter.ConvertFromString(c), Color)
        End If

        ' Black is the fallback when no style object is available.
        Return Color.FromRgb(0, 0, 0)
    End Function

End Class
End Namespace
