Imports altatec.Database
Imports System.Collections.ObjectModel


Partial Public Class wordautotexte

    ''' <summary>
    ''' Reads wordautotexte rows into new wordautotexte objects, one per row, in reader order.
    ''' sFelder ("*" or a column list) and the optional WhereBediengung text go straight into the
    ''' SELECT. No rows gives an empty collection.
    ''' </summary>
    Public Function Getwordautotexte(ByVal sFelder As String, Optional ByVal WhereBediengung As String = "", Optional ByVal Datenbank As altatec.Database.Database = Nothing) _
        As ObservableCollection(Of wordautotexte)
        Dim Collectionwordautotexte As New ObservableCollection(Of wordautotexte)
        Dim sqlAbfrage As String = String.Empty
        Dim EinzelneFelder() As String
        altatecClient.Init(Nothing)
        ' For example, "wordautotexte.KurzText,Text" becomes "KURZTEXT" and "TEXT", which are the
        ' names the Case branches below compare against.
        EinzelneFelder = Split(sFelder.ToUpper.Replace("WORDAUTOTEXTE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sqlAbfrage = "SELECT * FROM wordautotexte;"
            Else
                sqlAbfrage = String.Format("SELECT * FROM wordautotexte WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sqlAbfrage = String.Format("SELECT {0} FROM wordautotexte;", sFelder)
            Else
                sqlAbfrage = String.Format("SELECT {0} FROM wordautotexte WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' The query that is sent: "KurzText" with WhereBediengung "KZ = 'A'" gives "SELECT
        ' KurzText FROM wordautotexte WHERE KZ = 'A'; ".
        If WhereBediengung = String.Empty Then
            sqlAbfrage = String.Format("SELECT {0} FROM wordautotexte;", sFelder)
        Else
            sqlAbfrage = String.Format("SELECT {0} FROM wordautotexte WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The reader lives inside the container and is released when the Using block ends.
        Using Cont As DisposableContainer = altatec.Database.MySql.GetContainer(sqlAbfrage, Datenbank)
            If Cont.Reader.HasRows Then
                Do While Cont.Reader.Read
                    Dim neuewordautotexte As New wordautotexte
                    ' The ordinal checks need this column order in the table: Nummer at 0,
                    ' KurzText at 1, Text at 2, KZ at 3, TStamp at 4. NULL columns leave the
                    ' property unset.
                    If sFelder = "*" Then

                        If Not Cont.Reader.IsDBNull(0) Then
                            neuewordautotexte.Nummer = CType(Cont.Reader("Nummer"), Long)
                        End If

                        If Not Cont.Reader.IsDBNull(1) Then
                            neuewordautotexte.KurzText = Cont.Reader("KurzText").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(2) Then
                            neuewordautotexte.Text = Cont.Reader("Text").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(3) Then
                            neuewordautotexte.KZ = Cont.Reader("KZ").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(4) Then
                            neuewordautotexte.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End If


                    Else
                        ' Only listed fields are filled. Names that match no Case are skipped
                        ' without error.
                        For Each sFeld In EinzelneFelder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then
                                        neuewordautotexte.Nummer = CType(Cont.Reader("Nummer"), Long)

                                    End If

                                Case "KURZTEXT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("KurzText")) Then
                                        neuewordautotexte.KurzText = Cont.Reader("KurzText").ToString

                                    End If

                                Case "TEXT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text")) Then
                                        neuewordautotexte.Text = Cont.Reader("Text").ToString

                                    End If

                                Case "KZ"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("KZ")) Then
                                        neuewordautotexte.KZ = Cont.Reader("KZ").ToString

                                    End If

                                Case "TSTAMP"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then
                                        neuewordautotexte.TStamp = Cont.Reader.GetDateTime("TStamp")

                                    End If


                            End Select

                        Next
                    End If


                    ' Stores the Datenbank used for loading, or Nothing when none was passed.
                    neuewordautotexte.Database = Datenbank
                    Collectionwordautotexte.Add(neuewordautotexte)
                Loop
            End If
        End Using

        Return Collectionwordautotexte
    End Function


    ''' <summary>
    ''' Fügt ein neuen Datensatz in die Tabelle ein oder aktualisiert einen existierenden.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Optional ByVal Datenbank As altatec.Database.Database = Nothing) As Boolean
        Dim existiert As Boolean = altatec.Database.MySql.existsRecord("wordautotexte", "Nummer", Nummer, Datenbank)
        Dim sqlAbfrage As String = String.Empty

        ' INSERT only when no row with this Nummer exists and AnlegenWennNeu is True. Otherwise an
        ' UPDATE by Nummer runs, which changes nothing if the row is absent.
        If existiert = False And AnlegenWennNeu Then
            ' -1 means no ID yet. A new one is drawn from ZählerID, on a new Database when none
            ' was passed, and kept in Nummer.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("wordautotexte")
            End If

            ' All three text fields are escaped through SqlText and quoted. TStamp is not written,
            ' only read.
            sqlAbfrage = "INSERT INTO wordautotexte(" &
             "Nummer, KurzText, Text, KZ) VALUES (" &
             Nummer & ", '" &
            SqlText(KurzText) & "', '" &
            SqlText(Text) & "', '" &
            SqlText(KZ) & "');"

        Else
            sqlAbfrage = "UPDATE wordautotexte SET " &
            "Nummer = " & Nummer & ", " &
            "KurzText = '" & SqlText(KurzText) & "', " &
            "Text = '" & SqlText(Text) & "', " &
            "KZ = '" & SqlText(KZ) & "' WHERE Nummer = " & Nummer & ";"

        End If

        ' A numeric result of zero becomes False, any other number True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sqlAbfrage, Datenbank))
    End Function

    Public Function Delete(Optional ByVal Datenbank As altatec.Database.Database = Nothing) As Boolean
        ' Deletes the rows matching this object's Nummer and leaves the object unchanged.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM wordautotexte WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing is written as '' and other text is escaped so quotes cannot end the literal early.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

End Class
