''' <summary>
''' Kinds of recorded editing steps: selection changes and font name, size or color changes.
''' </summary>
Public Enum HistoryType As Integer
    SelectionCreate = 0
    SelectionClear = 1
    FontName = 2
    FontSize = 3
    FontColor = 4
End Enum
