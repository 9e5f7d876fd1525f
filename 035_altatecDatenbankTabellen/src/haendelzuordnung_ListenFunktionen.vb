Imports altatec.Datenbank.Extensions
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Partial Public Class haendelzuordnung
    ''' <summary>
    ''' Wählt haendelzuordnung
    ''' </summary>
    Public Function Gethaendelzuordnung(sFelder As String, WhereBediengung As String,
                                Datenbank As altatec.Database.Database) As ObservableCollection(Of haendelzuordnung)
        ' This collection is returned as is, so a query with no rows gives an empty collection
        ' rather than Nothing.
        Dim Liste As New ObservableCollection(Of haendelzuordnung)

        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Turns the field list into upper-case names without the table prefix for the per-column
        ' branch. For example, "haendelzuordnung.Kunde, Datum" becomes "KUNDE" and " DATUM", and
        ' Trim later removes the leading space. For "*" the array holds only "*" and is not used.
        Dim SelektierteFelder() As String = Split(sFelder.ToUpper.Replace("HAENDELZUORDNUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM haendelzuordnung;"
            Else
                sSQL = String.Format("SELECT * FROM haendelzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM haendelzuordnung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM haendelzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement sets the final query text. WhereBediengung is placed after WHERE exactly
        ' as given, so it must be valid SQL for this table. Because Nothing equals String.Empty in
        ' VB, both mean no filter.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM haendelzuordnung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM haendelzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using readerTable = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' Without rows the loop is skipped and the empty list is returned.
            If readerTable.Reader.HasRows Then
                Do While readerTable.Reader.Read
                    Dim Eintrag As New haendelzuordnung

                    ' For "*" the NULL checks use positions 0 to 7 while the values are read by
                    ' name. The table's columns must therefore be in the order Nummer,
                    ' ALTATECNummer, Kunde, HaendlerNummer, Haendler, Seriennummer, Datum, TStamp.
                    ' A NULL value leaves the property at its default, so Nummer stays -1.
                    If sFelder = "*" Then
                        If Not readerTable.Reader.IsDBNull(0) Then
                            Eintrag.Nummer = CLng(readerTable.Reader("Nummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(1) Then
                            Eintrag.ALTATECNummer = CLng(readerTable.Reader("ALTATECNummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(2) Then
                            Eintrag.Kunde = readerTable.Reader("Kunde").ToString
                        End If
                        If Not readerTable.Reader.IsDBNull(3) Then
                            Eintrag.HaendlerNummer = CLng(readerTable.Reader("HaendlerNummer"))
                        End If
                        If Not readerTable.Reader.IsDBNull(4) Then
                            Eintrag.Haendler = readerTable.Reader("Haendler").ToString
                        End If
                        If Not readerTable.Reader.IsDBNull(5) Then
                            Eintrag.Seriennummer = readerTable.Reader("Seriennummer").ToString
                        End If
                        If Not readerTable.Reader.IsDBNull(6) Then
                            Eintrag.Datum = readerTable.Reader.GetDateTime("Datum")
                        End If
                        If Not readerTable.Reader.IsDBNull(7) Then
                            Eintrag.TStamp = readerTable.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Only requested names that match a Case are read. Other entries, such as
                        ' expressions or aliased columns, are skipped, and properties that were
                        ' not requested keep their defaults. GetOrdinal needs the named column to
                        ' be present in the result.
                        For Each Spalte As String In SelektierteFelder
                            Select Case Spalte.Trim
                                Case "NUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Nummer")) Then
                                        Eintrag.Nummer = CLng(readerTable.Reader("Nummer"))
                                    End If
                                ' Both spellings fill ALTATECNummer, but the value is always read
                                ' from a column called ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("ALTATECNummer")) Then
                                        Eintrag.ALTATECNummer = CLng(readerTable.Reader("ALTATECNummer"))
                                    End If
                                Case "KUNDE"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Kunde")) Then
                                        Eintrag.Kunde = readerTable.Reader("Kunde").ToString
                                    End If
                                Case "HAENDLERNUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("HaendlerNummer")) Then
                                        Eintrag.HaendlerNummer = CLng(readerTable.Reader("HaendlerNummer"))
                                    End If
                                Case "HAENDLER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Haendler")) Then
                                        Eintrag.Haendler = readerTable.Reader("Haendler").ToString
                                    End If
                                Case "SERIENNUMMER"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Seriennummer")) Then
                                        Eintrag.Seriennummer = readerTable.Reader("Seriennummer").ToString
                                    End If
                                Case "DATUM"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("Datum")) Then
                                        Eintrag.Datum = readerTable.Reader.GetDateTime("Datum")
                                    End If
                                Case "TSTAMP"
                                    If Not readerTable.Reader.IsDBNull(readerTable.Reader.GetOrdinal("TStamp")) Then
                                        Eintrag.TStamp = readerTable.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Stores the source database on each entry.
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
        ' Existence is decided by Nummer alone, so a new entry still at -1 is looked up under -1.
        Dim Vorhanden As Boolean = altatec.Database.MySql.existsRecord("haendelzuordnung", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' Inserts only when the row is missing and AnlegenWennNeu is True; every other case builds
        ' an UPDATE. A missing row with AnlegenWennNeu False therefore gives an UPDATE that
        ' matches no row.
        If Not Vorhanden And AnlegenWennNeu Then
            ' Takes a fresh number from ZählerID, using a new Database object when Datenbank is
            ' Nothing; a Nummer other than -1 is inserted unchanged. Setting Nummer here also
            ' raises its change notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("haendelzuordnung")
            ' Text fields are escaped with MySqlHelper.EscapeString and Nothing becomes an empty
            ' string. Numbers are written directly, Datum goes through SqlDatum, and TStamp is not
            ' written.
            SQL = String.Format("INSERT INTO haendelzuordnung(Nummer, ALTATECNummer, Kunde, HaendlerNummer, Haendler, Seriennummer, Datum) VALUES ({0}, {1}, '{2}', {3}, '{4}', '{5}', '{6}');",
                                Nummer, ALTATECNummer, MySqlHelper.EscapeString(If(Kunde, String.Empty)), HaendlerNummer, MySqlHelper.EscapeString(If(Haendler, String.Empty)), MySqlHelper.EscapeString(If(Seriennummer, String.Empty)), SqlDatum(Datum))
        Else
            ' Nummer is both set and used in the WHERE clause, so the row's own number cannot be
            ' changed through this call.
            SQL = String.Format("UPDATE haendelzuordnung SET Nummer = {0}, ALTATECNummer = {1}, Kunde = '{2}', HaendlerNummer = {3}, Haendler = '{4}', Seriennummer = '{5}', Datum = '{6}' WHERE Nummer = {0};",
                                Nummer, ALTATECNummer, MySqlHelper.EscapeString(If(Kunde, String.Empty)), HaendlerNummer, MySqlHelper.EscapeString(If(Haendler, String.Empty)), MySqlHelper.EscapeString(If(Seriennummer, String.Empty)), SqlDatum(Datum))
        End If

        ' CBool turns a zero result into False and any other number into True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht das Object in der Datenbank (Tabelle haendelzuordnung)
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row with this entry's Nummer; the object itself keeps its values.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM haendelzuordnung WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function

End Class
