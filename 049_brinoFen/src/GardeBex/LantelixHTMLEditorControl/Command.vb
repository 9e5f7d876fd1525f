' Lists HTML-editing commands under names identical to the browser's execCommand identifiers,
' numbered implicitly from backColor = 0 in declaration order, so reordering them changes their
' numbers.
Namespace GardeBex.LantelixHTMLEditorControl
Public Enum Command
    backColor
    bold
    createLink
    decreaseFontSize
    fontName
    fontSize
    foreColor
    formatBlock
    increaseFontSize
    insertImage
    insertOrderedList
    insertUnorderedList
    italic
    justifyCenter
    justifyFull
    justifyLeft
    justifyRight
    redo
    removeFormat
    strikeThrough
    subscript
    superscript
    underline
    undo
    unlink
    styleWithCSS
End Enum
End Namespace
