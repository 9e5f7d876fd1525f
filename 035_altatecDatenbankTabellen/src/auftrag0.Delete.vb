' Deletes the auftrag0 row whose Nummer matches this instance's Nummer, using a non-query SQL
' command on the passed database.
Option Explicit On

Imports altatec.Database
Imports MySql.Data.MySqlClient

Partial Public Class auftrag0
    Inherits altatec.MVVM.EntitieBase

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' A nonzero numeric result converts to True, and zero converts to False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftrag0 WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
