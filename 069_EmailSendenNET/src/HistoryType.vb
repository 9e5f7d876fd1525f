''' <summary>
''' History Typ
''' </summary>
Public Enum HistoryType
	''' <summary>
	''' Two selection kinds, then one kind for each font attribute changed.
	''' </summary>
	SelectionCreate = 0
	SelectionClear = 1
	FontName = 2
	FontSize = 3
	FontColor = 4
End Enum
