' Searches Infodb rows by Quelle, compared with spaces kept, or by Kurzbeschreibung, compared
' without spaces on both sides; at most 50 rows are returned.
Imports brinoFen.Entities

Namespace Search.Database
Public Class InfoDbFilter
    Inherits DatabaseFilter(Of Infodb)

    Public Sub New(ByVal keyword As String)
        MyBase.New("WHERE LOWER(Quelle) LIKE '%" & keyword.ToLower().Replace("\", "\\").Replace("'", "''") & "%' OR REPLACE(TRIM(LOWER(Kurzbeschreibung)),' ','') LIKE '%" + keyword.ToLower().Replace(" ", "").Replace("\", "\\").Replace("'", "''") + "%' LIMIT 50")

    End Sub
End Class
End Namespace
