' Searches Fernwartung rows whose Bemerkung or Bezeichnung, lowercased and without spaces,
' contains the keyword, also stripped of spaces; quotes and backslashes are escaped, and at most
' 50 rows are returned.
Imports brinoFen.Entities

Namespace Search.Database
Public Class FernwartungFilter
    Inherits DatabaseFilter(Of Fernwartung)

    Public Sub New(ByVal keyword As String)
        MyBase.New("WHERE REPLACE(TRIM(LOWER(Bemerkung)),' ','') LIKE '%" & keyword.ToLower().Replace(" ", "").Replace("\", "\\").Replace("'", "''") & "%' OR " & "REPLACE(TRIM(LOWER(Bezeichnung)),' ','') LIKE '%" + keyword.ToLower().Trim().Replace(" ", "").Replace("\", "\\").Replace("'", "''") + "%' LIMIT 50")

    End Sub

End Class
End Namespace
