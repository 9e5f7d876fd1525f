' Inserts styled HTML at the text range held by the shared Selection object: coloured spans,
' links, sized images and embedded iframes. Each method builds an element with the document's
' createElement, takes its markup as a string and pastes that over Selection.Range with pasteHTML.
' When no text range is set, Color and Image append markup to the end of the body's innerHTML
' instead. Results depend on the range that TrySelect last stored.
Imports System.Windows.Media

Namespace LantelixHTMLEditorControl
Public Class Styling
    ''' <summary>
    ''' Range, CurrentSelection and the document are read from this object at each call, so later
    ''' TrySelect calls change where the next insert lands.
    ''' </summary>
    Private _Selection As Selection

    Private _Span As mshtml.IHTMLSpanElement

    Public Sub New(editor As Selection)
        _Selection = editor
        _Span = Nothing
    End Sub

    Public Sub FontSize(size As Integer)

    End Sub

    Public Sub Color(color As String)

        If _Selection.Range Is Nothing Then

            If _Span IsNot Nothing Then
                Dim html As mshtml.IHTMLElement = _Selection._Doc.body
                html.innerHTML = html.innerHTML + "</span>"
                _Span = Nothing
            End If

            _Selection._Doc.body.innerHTML = _Selection._Doc.body.innerHTML + "<span style=""color: " + color + """>"

        Else

            ' htmlText keeps the selected markup, so formatting already inside the selection is
            ' wrapped rather than lost.
            Dim selText As String = _Selection.Range.htmlText

            Dim span As mshtml.IHTMLElement = _Selection._Doc.createElement("span")

            span.style.color = color

            span.innerHTML = selText

            Dim outher As String = span.outerHTML

            If _Span IsNot Nothing Then
                outher = "</span>" + outher
                _Span = Nothing
            End If

            ' Replaces the selected content with the coloured span's full markup.
            _Selection.Range.pasteHTML(outher)
        End If

    End Sub

    Public Sub Link(text As String, link As String, color As String)

        Dim linkElement As mshtml.IHTMLElement = _Selection._Doc.createElement("div")
        linkElement.innerHTML = "<a href=" + link + " style=""color: " + color + """>" + text + "</a>"
        ' Only the temporary div's inner markup is pasted, so the div itself never enters the
        ' document. Range must be set here, or the call throws.
        _Selection.Range.pasteHTML(linkElement.innerHTML)

    End Sub

    Public Sub Image(source As String, width As Integer, height As Integer)

        Dim InsertIMG As mshtml.IHTMLImgElement = _Selection._Doc.createElement("img")
        InsertIMG.src = source
        InsertIMG.height = height
        InsertIMG.width = width

        If _Selection.Range Is Nothing Then
            Dim doc As mshtml.IHTMLElement = _Selection._Doc.body
            ' outerHTML is reached through late binding on CObj, because the image element
            ' interface does not declare it.
            doc.innerHTML = doc.innerHTML + CObj(InsertIMG).outerHTML
        Else
            _Selection.Range.pasteHTML(CObj(InsertIMG).outerHTML)
        End If


    End Sub

    Public Sub Video(source As String)

        If _Selection.Range Is Nothing Then

            If TypeOf _Selection.CurrentSelection Is mshtml.IHTMLIFrameElement2 Then

            End If

        Else

            Dim Video = _Selection._Doc.createElement("div")
            Video.style.backgroundImage = "url('C:\Users\Entwicklung\Downloads\movie.png')"
            Video.style.height = 50
            Video.style.width = 50

            ' The iframe is fixed at 560 by 315 and sits inside a 50 by 50 div, whose outerHTML is
            ' pasted over the selection.
            Video.innerHTML = "<iframe width=""560"" height=""315"" src=""" + source + """ frameborder=""0"" allowfullscreen></iframe>"

            _Selection.Range.pasteHTML(Video.outerHTML)

        End If


    End Sub

End Class
End Namespace
