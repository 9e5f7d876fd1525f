' Plain option sets for button layout, CSS border styles, icon file types and HTML block formats,
' each numbered from zero.
Namespace GardeBex.Enums

Public Enum ButtonType
    Small = 0
    Tall = 1
    SmallWithText = 2
    TallWithText = 3
    Text = 4
End Enum

Public Enum CSSBorderStyle
    Dotted = 0
    Dashed = 1
    Solid = 2
    DoubleBorder = 3
    Groove = 4
    Ridge = 5
    Inset = 6
    Outset = 7
End Enum

Public Enum FileType
    ICO = 0
    PNG = 1
    GIF = 2
End Enum

''' <summary>
''' Member names are the HTML block tag names, so ToString gives the tag name directly.
''' </summary>
Public Enum FormatBlock
    p = 0
    h1 = 1
    h2 = 2
    h3 = 3
    h4 = 4
    h5 = 5
    h6 = 6
    address = 7
    pre = 8
End Enum

End Namespace
