''' <summary>
''' HTML Tabellen Element Typ
''' </summary>
Public Enum HTMLTableElementType
	''' <summary>
	''' Table is the whole table, TH a header cell, TD a data cell.
	''' </summary>
	Table = 0
	TH = 1
	TD = 2
End Enum
