Imports altatec.Datenbank.Extensions
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Partial Public Class he
    ''' <summary>
    ''' Wählt he
    ''' </summary>
    Public Function Gethe(sFelder As String, WhereBediengung As String,
                                Datenbank As altatec.Database.Database) As ObservableCollection(Of he)
        ' This collection is returned even when nothing is found, so callers get an empty
        ' collection, not Nothing.
        Dim Liste As New ObservableCollection(Of he)

        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Upper-cases the field list, drops every "HE." prefix and splits at commas. For example,
        ' "he.Menge, he.Datum" gives "MENGE" and " DATUM", which is trimmed later. With "*" this
        ' array is not used.
        Dim SelektierteFelder() As String = Split(sFelder.ToUpper.Replace("HE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM he;"
            Else
                sSQL = String.Format("SELECT * FROM he WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM he;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM he WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Produces the query that is actually sent. The WHERE text is inserted verbatim, so it has
        ' to be valid SQL for table he, and an empty or Nothing condition selects all rows.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM he;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM he WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using readerTable = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped and the list stays empty.
            If readerTable.Reader.HasRows Then
                Do While readerTable.Reader.Read
                    Dim Eintrag As New he

                    ' The NULL checks for "*" go by position 0 to 6 while values are read by name.
                    ' This relies on the column order Nummer, iAuftragsnummer, iArtikelnummer,
                    ' Menge, Datum, User, TStamp. NULL columns leave defaults such as Nummer = -1.
                    If sFelder = "*" Then
                        If Not readerTable.Reader.IsDBNull(0) Then
                            Eintrag.Nummer = CLng(readerTable.Reader("Nummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(1) Then
                            Eintrag.iAuftragsnummer = CLng(readerTable.Reader("iAuftragsnummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(2) Then
                            Eintrag.iArtikelnummer = CLng(readerTable.Reader("iArtikelnummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(3) Then
                            Eintrag.Menge = CDbl(readerTable.Reader("Menge"))
                        End If
                        If Not readerTable.Reader.IsDBNull(4) Then
                            Eintrag.Datum = readerTable.Reader.GetDateTime("Datum")
                        End If
                        If Not readerTable.Reader.IsDBNull(5) Then
                            Eintrag.User = readerTable.Reader("User").ToString
                        End If
                        If Not readerTable.Reader.IsDBNull(6) Then
                            Eintrag.TStamp = readerTable.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Each requested name is trimmed and matched. Names without a Case are
                        ' ignored, and properties that were not requested keep their defaults. A
                        ' matched name must also be a column of the result, because GetOrdinal
                        ' looks it up there.
                        For Each Spalte As String In SelektierteFelder
                            Select Case Spalte.Trim
                                Case "NUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Nummer")) Then
                                        Eintrag.Nummer = CLng(readerTable.Reader("Nummer"))
                                    End If
                                Case "IAUFTRAGSNUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("iAuftragsnummer")) Then
                                        Eintrag.iAuftragsnummer = CLng(readerTable.Reader("iAuftragsnummer"))
                                    End If
                                Case "IARTIKELNUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("iArtikelnummer")) Then
                                        Eintrag.iArtikelnummer = CLng(readerTable.Reader("iArtikelnummer"))
                                    End If
                                Case "MENGE"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Menge")) Then
                                        Eintrag.Menge = CDbl(readerTable.Reader("Menge"))
                                    End If
                                Case "DATUM"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Datum")) Then
                                        Eintrag.Datum = readerTable.Reader.GetDateTime("Datum")
                                    End If
                                Case "USER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("User")) Then
                                        Eintrag.User = readerTable.Reader("User").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("TStamp")) Then
                                        Eintrag.TStamp = readerTable.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each entry keeps the database it was loaded from.
                    Eintrag.Database = Datenbank
                    Liste.Add(Eintrag)
                Loop
            End If
        End Using

        Return Liste
    End Function

    ''' <summary>
    ''' Aktualisiert un eventuell anlegt
    ''' </summary>
    ''' <param name="AnlegenWennNeu">bei True wird geprüft ob Eintrag in der DB Existiert, wenn nein wird neu angelegt</param>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim Vorhanden As Boolean = altatec.Database.MySql.existsRecord("he", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' The existence check above uses only Nummer. An INSERT is built only for a missing row
        ' when AnlegenWennNeu is True; otherwise an UPDATE follows, which for a missing row
        ' changes nothing.
        If Not Vorhanden And AnlegenWennNeu Then
            ' Replaces -1 with a new value from ZählerID, creating a Database when Datenbank is
            ' Nothing; any other Nummer is inserted as given.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("he")
            ' Menge goes through SqlZahl and Datum through SqlDatum. User is escaped, with Nothing
            ' turned into an empty string. The number fields are formatted directly, and TStamp is
            ' left out.
            SQL = String.Format("INSERT INTO he(Nummer, iAuftragsnummer, iArtikelnummer, Menge, Datum, User) VALUES ({0}, {1}, {2}, {3}, '{4}', '{5}');",
                                Nummer, iAuftragsnummer, iArtikelnummer, SqlZahl(Menge), SqlDatum(Datum), MySqlHelper.EscapeString(If(User, String.Empty)))
        Else
            ' Because Nummer appears in both SET and WHERE, the number of an existing row is not
            ' changed here.
            SQL = String.Format("UPDATE he SET Nummer = {0}, iAuftragsnummer = {1}, iArtikelnummer = {2}, Menge = {3}, Datum = '{4}', User = '{5}' WHERE Nummer = {0};",
                                Nummer, iAuftragsnummer, iArtikelnummer, SqlZahl(Menge), SqlDatum(Datum), MySqlHelper.EscapeString(If(User, String.Empty)))
        End If

        ' A zero result becomes False and any other number becomes True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht das Object in der Datenbank (Tabelle he)
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by this entry's Nummer only; the in-memory object is left unchanged.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM he WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

End Class
