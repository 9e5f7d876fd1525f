''' <summary>
''' Excel number format of a report column (SpaltenFormatierung.DatenTyp, stored as auswertungen_column.column_type).
''' </summary>
Public Enum ExcelTypen
    Standard
    Benutzerdefiniert
    Bruch
    Buchhaltung
    Datum
    Prozent
    Sonderformat
    Text
    Uhrzeit
    Waehrung
    Wissenschaft
    Zahl
End Enum

''' <summary>
''' Horizontal alignment of a report column (stored as auswertungen_column.column_ausrichtung). Keine is resolved
''' by SpaltenFormatierung.Ausrichtung from the data type.
''' </summary>
Public Enum HorizontalAusrichtung
    Links
    Mitte
    Rechts
    Keine
End Enum

''' <summary>
''' How SpaltenFormatierung.saveFormat writes a column: a new row or an update of row Nummer.
''' </summary>
Public Enum CommitType
    Insert
    Update
End Enum

''' <summary>
''' What NutzerAnsicht.Call_WhereTagFenster returns: the report SQL with the filled-in tags replaced, and the
''' criteria as pairs {column title, value} for the Excel header block.
''' </summary>
Public Class WhereTag_Result
    Public Property SQL As String
    Public Property Kriterien As New List(Of String())
End Class

''' <summary>
''' Parameterless Sub handed to Dispatcher.Invoke (AdminAnsicht).
''' </summary>
Public Delegate Sub StuffDelegate()
