Imports altatec.Datenbank.Tabellen.Artikel
Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' Artikel Data Class
''' </summary>
''' <remarks>
''' </remarks>
Partial Public Class artikel
    Inherits EntitieBase

    ''' <summary>
    ''' Löscht den Datensatz mit der Spalte 'Nummer = self.Nummer'
    ''' </summary>
    ''' <param name="Datenbank">Database</param>
    ''' <returns>True - if succeeded.</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim q As String = "DELETE FROM artikel WHERE Nummer = " & Nummer
        Return altatec.Database.MySql.ExecuteNonQuery(q, Datenbank)
    End Function


End Class
