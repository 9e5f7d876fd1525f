''' <summary>
''' Distinguishes a whole HTML table from its header and data cells.
''' </summary>
Public Enum HTMLTableElementType As Integer
    Table = 0
    TH = 1
    TD = 2
End Enum
