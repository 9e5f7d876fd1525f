Imports brinoFen.Entities

Namespace Search.Database
Public Class OrdnerFilter
    Inherits DatabaseFilter(Of Ordner)

    Public Sub New(ByVal keyword As String)
        ' Only folders with ALTATECNummer 0 or 999999999 are searched, with at most 20 rows.
        MyBase.New("WHERE LOWER(Name) LIKE '%" & keyword.ToLower().Replace("\", "\\").Replace("'", "''") & "%' AND (ALTATECNummer = 0 OR ALTATECNummer = " & 999999999 & ") LIMIT 20")

    End Sub
End Class
End Namespace
