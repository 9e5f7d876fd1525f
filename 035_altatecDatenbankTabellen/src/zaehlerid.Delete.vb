Partial Public Class zaehlerid
    Inherits MVVM.EntitieBase

    ''' <summary>
    ''' Löscht den Eintrag aus der Datenbank
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(Global.altatec.Database.MySql.ExecuteNonQuery("DELETE FROM zaehlerid WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
