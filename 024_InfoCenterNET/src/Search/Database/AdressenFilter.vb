' Builds an address search for the lowercase, space-free FB1 to FB3 text containing the keyword;
' dots are ignored unless the keyword has one, quotes and backslashes are escaped, and at most 50
' rows are returned.
Imports brinoFen.Entities

Namespace Search.Database
Public Class AdressenFilter
    Inherits DatabaseFilter(Of Adressen)

    Public Sub New(ByVal keyword As String)
        MyBase.New("WHERE " & If(keyword.Contains("."), "REPLACE(TRIM(CONCAT(LOWER(FB1),LOWER(FB2),LOWER(FB3))),' ','')", "REPLACE(REPLACE(TRIM(CONCAT(LOWER(FB1),LOWER(FB2),LOWER(FB3))),' ',''),'.','')") + " LIKE '%" + keyword.ToLower().Trim().Replace(" ", "").Replace("\", "\\").Replace("'", "''") + "%' LIMIT 50")

    End Sub
End Class
End Namespace
