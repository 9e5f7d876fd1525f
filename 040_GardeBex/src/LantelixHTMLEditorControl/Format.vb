' Wraps the document's execCommand editing commands behind one method per formatting action.
' ApplyStyle maps each handled Command value to the command name with the same spelling and runs
' it on the held document. Commands that take an argument receive the string value, and the others
' receive Reflection.Missing.Value. Named methods such as Bold or FormatBlock forward to
' ApplyStyle. The Font helper created in the constructor calls back into ApplyStyle on this same
' object, so all formatting goes through one document reference.
Namespace LantelixHTMLEditorControl
Public Class Format
    ''' <summary>
    ''' This is the document on which every command runs. It is set by the constructor and never
    ''' reassigned in this class.
    ''' </summary>
    Private _Doc As mshtml.HTMLDocument
    Private _Font As Font


    Public Property Font() As Font
        Get
            Return _Font
        End Get
        Set(value As Font)
            _Font = value
        End Set
    End Property

    Public Sub New(doc As mshtml.HTMLDocument)
        _Doc = doc
        ' Font receives Me, so its Name, Size and Color calls route back into ApplyStyle here.
        _Font = New Font(Me)
    End Sub

    ''' <summary>
    ''' Überträgt den Style anhand des Übergaben Commands
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub ApplyStyle(cmd As Command, Optional value As String = "")
        ' Each command acts on the document's current selection or caret position. The False
        ' argument asks the browser to show no dialog of its own.
        Select Case cmd

            Case Command.bold
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("bold", False, Reflection.Missing.Value)    ' parameter cant be ommitted in .net

            Case Command.createLink
                ' The value is the link target. The selected text becomes the link.
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("createLink", False, value)

            Case Command.fontName
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("fontName", False, value)

            Case Command.fontSize
                ' fontSize receives the string exactly as passed, and Font.Size sends its integer
                ' as text.
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("fontSize", False, value)

            Case Command.foreColor
                ' This receives either the "#RRGGBB" text built by Font.Color or any other colour
                ' string passed through unchanged.
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("foreColor", False, value)

            Case Command.formatBlock
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("formatBlock", False, value)

            Case Command.insertImage
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("insertImage", False, value)

            Case Command.insertOrderedList
                ' Unlike the plain toggles, the list commands pass value, which is an empty string
                ' when called from InsertOrderedList or InsertUnorderedList.
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("insertOrderedList", False, value)

            Case Command.insertUnorderedList
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("insertUnorderedList", False, value)

            Case Command.italic
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("italic", False, Reflection.Missing.Value)

            Case Command.justifyCenter
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("justifyCenter", False, Reflection.Missing.Value)

            Case Command.justifyFull
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("justifyFull", False, Reflection.Missing.Value)

            Case Command.justifyLeft
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("justifyLeft", False, Reflection.Missing.Value)

            Case Command.justifyRight
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("justifyRight", False, Reflection.Missing.Value)

            Case Command.redo
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("redo", False, Reflection.Missing.Value)

            Case Command.removeFormat
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("removeFormat", False, Reflection.Missing.Value)

            Case Command.strikeThrough
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("strikeThrough", False, Reflection.Missing.Value)

            Case Command.underline
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("underline", False, Reflection.Missing.Value)

            Case Command.undo
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("undo", False, Reflection.Missing.Value)

            Case Command.unlink
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("unlink", False, Reflection.Missing.Value)

            Case Command.styleWithCSS
                ' No named method in this class sends styleWithCSS, so callers pass its value
                ' through ApplyStyle directly.
                DirectCast(_Doc, mshtml.DispHTMLDocument).execCommand("styleWithCSS", False, value)

        End Select
    End Sub

    Public Sub Bold()
        Me.ApplyStyle(Command.bold)
    End Sub

    Public Sub CreateLink(link As String)
        Me.ApplyStyle(Command.createLink, link)
    End Sub

    Public Sub DecreaseFontSize()
        Me.ApplyStyle(Command.decreaseFontSize)
    End Sub

    Public Sub FormatBlock(format As GardeBex.Enums.FormatBlock)
        ' formatBlock receives the enum member's name from ToString, not its numeric value.
        Me.ApplyStyle(Command.formatBlock, format.ToString)
    End Sub

    Public Sub IncreaseFontSize()
        Me.ApplyStyle(Command.increaseFontSize)
    End Sub

    Public Sub InsertImage(image As String)
        Me.ApplyStyle(Command.insertImage, image)
    End Sub

    Public Sub InsertOrderedList()
        Me.ApplyStyle(Command.insertOrderedList)
    End Sub

    Public Sub InsertUnorderedList()
        Me.ApplyStyle(Command.insertUnorderedList)
    End Sub

    Public Sub Italic()
        Me.ApplyStyle(Command.italic)
    End Sub

    Public Sub JustifyCenter()
        Me.ApplyStyle(Command.justifyCenter)
    End Sub

    Public Sub JustifyFull()
        Me.ApplyStyle(Command.justifyFull)
    End Sub

    Public Sub JustifyLeft()
        Me.ApplyStyle(Command.justifyLeft)
    End Sub

    Public Sub JustifyRight()
        Me.ApplyStyle(Command.justifyRight)
    End Sub

    Public Sub Redo()
        Me.ApplyStyle(Command.redo)
    End Sub

    Public Sub RemoveFormat()
        Me.ApplyStyle(Command.removeFormat)
    End Sub

    Public Sub StrikeThrough()
        Me.ApplyStyle(Command.strikeThrough)
    End Sub

    Public Sub Subscript()
        Me.ApplyStyle(Command.subscript)
    End Sub

    Public Sub Superscript()
        Me.ApplyStyle(Command.superscript)
    End Sub

    Public Sub Underline()
        Me.ApplyStyle(Command.underline)
    End Sub

    Public Sub Undo()
        Me.ApplyStyle(Command.undo)
    End Sub

    Public Sub Unlink()
        Me.ApplyStyle(Command.unlink)
    End Sub


End Class
End Namespace
