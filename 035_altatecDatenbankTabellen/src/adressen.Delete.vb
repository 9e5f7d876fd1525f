Imports altatec.Database

Partial Public Class adressen
    Inherits MVVM.EntitieBase

#Region " Methods "

    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM adressen WHERE ALTATECNummer = " & ALTATECNummer, Datenbank))
    End Function

#End Region

End Class
