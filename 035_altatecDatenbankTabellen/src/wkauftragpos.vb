Imports altatec.Database
Imports System.Collections.ObjectModel


Partial Public Class wkauftragpos

    ''' <summary>
    ''' Reads rows of wkauftragpos into new wkauftragpos objects, one per row, in reader order.
    ''' sFelder is the column list (or "*") and goes straight into the SELECT. WhereBediengung, when
    ''' not empty, is appended as the WHERE clause text. An empty result gives an empty collection,
    ''' never Nothing.
    ''' </summary>
    Public Function Getwkauftragpos(ByVal sFelder As String, Optional ByVal WhereBediengung As String = "", Optional ByVal Datenbank As altatec.Database.Database = Nothing) _
        As ObservableCollection(Of wkauftragpos)
        Dim CollectionWkauftragpos As New ObservableCollection(Of wkauftragpos)
        Dim sqlAbfrage As String = String.Empty
        Dim EinzelneFelder() As String
        altatecClient.Init(Nothing)
        ' The per-field branch below matches against this list, which is uppercased and has the
        ' "WKAUFTRAGPOS." qualifier removed. For example, "wkauftragpos.Nummer, Menge" becomes
        ' "NUMMER" and " MENGE", and the later Trim turns the second into "MENGE".
        EinzelneFelder = Split(sFelder.ToUpper.Replace("WKAUFTRAGPOS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sqlAbfrage = "SELECT * FROM wkauftragpos;"
            Else
                sqlAbfrage = String.Format("SELECT * FROM wkauftragpos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sqlAbfrage = String.Format("SELECT {0} FROM wkauftragpos;", sFelder)
            Else
                sqlAbfrage = String.Format("SELECT {0} FROM wkauftragpos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the query that is sent. sFelder "Nummer, Menge" with WhereBediengung "KopfNummer
        ' = 5" gives "SELECT Nummer, Menge FROM wkauftragpos WHERE KopfNummer = 5; ". "*" with no
        ' condition gives "SELECT * FROM wkauftragpos;".
        If WhereBediengung = String.Empty Then
            sqlAbfrage = String.Format("SELECT {0} FROM wkauftragpos;", sFelder)
        Else
            sqlAbfrage = String.Format("SELECT {0} FROM wkauftragpos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Using disposes the container, and with it the reader, once the rows are read or an
        ' exception leaves the block.
        Using Cont As DisposableContainer = altatec.Database.MySql.GetContainer(sqlAbfrage, Datenbank)
            If Cont.Reader.HasRows Then
                Do While Cont.Reader.Read
                    Dim neuewkauftragpos As New wkauftragpos
                    ' With "*" the null checks go by ordinal, so they need the table's columns in
                    ' this order: Nummer at 0, KopfNummer, Position, Mengeneinheit,
                    ' iArtikelNummer, ArtikelNummer, ArtikelBezeichnung, Menge, EPreis, TStamp at
                    ' 9, MwSt, VorText, NachText, Seitenwechsel at 13. A NULL column leaves its
                    ' property at the value a new object starts with.
                    If sFelder = "*" Then

                        If Not Cont.Reader.IsDBNull(0) Then
                            neuewkauftragpos.Nummer = CType(Cont.Reader("Nummer"), Long)
                        End If

                        If Not Cont.Reader.IsDBNull(1) Then
                            neuewkauftragpos.KopfNummer = CType(Cont.Reader("KopfNummer"), Long)
                        End If

                        If Not Cont.Reader.IsDBNull(2) Then
                            neuewkauftragpos.Position = Cont.Reader("Position").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(3) Then
                            neuewkauftragpos.Mengeneinheit = Cont.Reader("Mengeneinheit").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(4) Then
                            neuewkauftragpos.iArtikelNummer = CType(Cont.Reader("iArtikelNummer"), Long)
                        End If

                        If Not Cont.Reader.IsDBNull(5) Then
                            neuewkauftragpos.ArtikelNummer = Cont.Reader("ArtikelNummer").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(6) Then
                            neuewkauftragpos.ArtikelBezeichnung = Cont.Reader("ArtikelBezeichnung").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(7) Then
                            neuewkauftragpos.Menge = CType(Cont.Reader("Menge"), Double)
                        End If

                        If Not Cont.Reader.IsDBNull(8) Then
                            neuewkauftragpos.EPreis = CType(Cont.Reader("EPreis"), Double)
                        End If

                        If Not Cont.Reader.IsDBNull(9) Then
                            neuewkauftragpos.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End If

                        If Not Cont.Reader.IsDBNull(10) Then
                            neuewkauftragpos.MwSt = CType(Cont.Reader("MwSt"), Double)
                        End If

                        If Not Cont.Reader.IsDBNull(11) Then
                            neuewkauftragpos.VorText = Cont.Reader("VorText").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(12) Then
                            neuewkauftragpos.NachText = Cont.Reader("NachText").ToString
                        End If

                        If Not Cont.Reader.IsDBNull(13) Then
                            neuewkauftragpos.Seitenwechsel = CType(Cont.Reader("Seitenwechsel"), Integer)
                        End If


                    Else
                        ' Only the listed names are read, so columns outside the SELECT are never
                        ' touched. A name that matches no Case, such as "MENGE AS M" from an
                        ' aliased column, is skipped without error and its property stays unset.
                        For Each sFeld In EinzelneFelder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then
                                        neuewkauftragpos.Nummer = CType(Cont.Reader("Nummer"), Long)

                                    End If

                                Case "KOPFNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("KopfNummer")) Then
                                        neuewkauftragpos.KopfNummer = CType(Cont.Reader("KopfNummer"), Long)

                                    End If

                                Case "POSITION"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Position")) Then
                                        neuewkauftragpos.Position = Cont.Reader("Position").ToString

                                    End If

                                Case "MENGENEINHEIT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Mengeneinheit")) Then
                                        neuewkauftragpos.Mengeneinheit = Cont.Reader("Mengeneinheit").ToString

                                    End If

                                Case "IARTIKELNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("iArtikelNummer")) Then
                                        neuewkauftragpos.iArtikelNummer = CType(Cont.Reader("iArtikelNummer"), Long)

                                    End If

                                Case "ARTIKELNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelNummer")) Then
                                        neuewkauftragpos.ArtikelNummer = Cont.Reader("ArtikelNummer").ToString

                                    End If

                                Case "ARTIKELBEZEICHNUNG"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelBezeichnung")) Then
                                        neuewkauftragpos.ArtikelBezeichnung = Cont.Reader("ArtikelBezeichnung").ToString

                                    End If

                                Case "MENGE"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Menge")) Then
                                        neuewkauftragpos.Menge = CType(Cont.Reader("Menge"), Double)

                                    End If

                                Case "EPREIS"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("EPreis")) Then
                                        neuewkauftragpos.EPreis = CType(Cont.Reader("EPreis"), Double)

                                    End If

                                Case "TSTAMP"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then
                                        neuewkauftragpos.TStamp = Cont.Reader.GetDateTime("TStamp")

                                    End If

                                Case "MWST"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("MwSt")) Then
                                        neuewkauftragpos.MwSt = CType(Cont.Reader("MwSt"), Double)

                                    End If

                                Case "VORTEXT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("VorText")) Then
                                        neuewkauftragpos.VorText = Cont.Reader("VorText").ToString

                                    End If

                                Case "NACHTEXT"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("NachText")) Then
                                        neuewkauftragpos.NachText = Cont.Reader("NachText").ToString

                                    End If

                                Case "SEITENWECHSEL"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Seitenwechsel")) Then
                                        neuewkauftragpos.Seitenwechsel = CType(Cont.Reader("Seitenwechsel"), Integer)

                                    End If


                            End Select

                        Next
                    End If


                    ' Each object keeps the Datenbank it was loaded through, or Nothing when none
                    ' was passed.
                    neuewkauftragpos.Database = Datenbank
                    CollectionWkauftragpos.Add(neuewkauftragpos)
                Loop
            End If
        End Using

        Return CollectionWkauftragpos
    End Function


    ''' <summary>
    ''' Fügt ein neuen Datensatz in die Tabelle ein oder aktualisiert einen existierenden.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Optional ByVal Datenbank As altatec.Database.Database = Nothing) As Boolean
        ' Existence is decided by the Nummer column alone, so the current value of Nummer picks
        ' between INSERT and UPDATE.
        Dim existiert As Boolean = altatec.Database.MySql.existsRecord("wkauftragpos", "Nummer", Nummer, Datenbank)
        Dim sqlAbfrage As String = String.Empty

        ' An INSERT is sent only when no row with this Nummer exists and AnlegenWennNeu is True.
        ' Every other case sends an UPDATE keyed by Nummer, so with AnlegenWennNeu False and no
        ' matching row, no row is changed.
        If existiert = False And AnlegenWennNeu Then
            ' A Nummer of -1 marks a record without an ID yet. The new ID comes from ZählerID on
            ' the given Datenbank, or on a newly created Database when none was passed. It is
            ' stored in Nummer before the INSERT, so the object carries the same key as the new
            ' row.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("wkauftragpos")
            End If

            ' Strings go through SqlText inside single quotes and doubles through SqlZahl, while
            ' Long and Integer values are concatenated as they are. TStamp is not written here; it
            ' is only read back by Getwkauftragpos.
            sqlAbfrage = "INSERT INTO wkauftragpos(" &
             "Nummer, KopfNummer, Position, Mengeneinheit, iArtikelNummer, ArtikelNummer, ArtikelBezeichnung, Menge, EPreis, MwSt, VorText, NachText, Seitenwechsel) VALUES (" &
             Nummer & ", " &
            KopfNummer & ", '" &
            SqlText(Position) & "', '" &
            SqlText(Mengeneinheit) & "', " &
            iArtikelNummer & ", '" &
            SqlText(ArtikelNummer) & "', '" &
            SqlText(ArtikelBezeichnung) & "', " &
            SqlZahl(Menge) & ", " &
            SqlZahl(EPreis) & ", " &
            SqlZahl(MwSt) & ", '" &
            SqlText(VorText) & "', '" &
            SqlText(NachText) & "', " &
            Seitenwechsel & ");"

        Else
            ' The SET list writes every column, including Nummer itself, which keeps its value
            ' because the WHERE clause selects by that same Nummer.
            sqlAbfrage = "UPDATE wkauftragpos SET " &
            "Nummer = " & Nummer & ", " &
            "KopfNummer = " & KopfNummer & ", " &
            "Position = '" & SqlText(Position) & "', " &
            "Mengeneinheit = '" & SqlText(Mengeneinheit) & "', " &
            "iArtikelNummer = " & iArtikelNummer & ", " &
            "ArtikelNummer = '" & SqlText(ArtikelNummer) & "', " &
            "ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', " &
            "Menge = " & SqlZahl(Menge) & ", " &
            "EPreis = " & SqlZahl(EPreis) & ", " &
            "MwSt = " & SqlZahl(MwSt) & ", " &
            "VorText = '" & SqlText(VorText) & "', " &
            "NachText = '" & SqlText(NachText) & "', " &
            "Seitenwechsel = " & Seitenwechsel & " WHERE Nummer = " & Nummer & ";"

        End If

        ' Convert.ToBoolean turns a numeric result of zero into False and any other number into
        ' True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sqlAbfrage, Datenbank))
    End Function

    Public Function Delete(Optional ByVal Datenbank As altatec.Database.Database = Nothing) As Boolean
        ' Removes the rows whose Nummer equals this object's Nummer. The object's own properties
        ' are left as they were.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM wkauftragpos WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so the quoted literal turns into '' instead of failing.
    ''' Other text is escaped by MySqlHelper.EscapeString, so quotes in the value stay inside the
    ''' literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

    ''' <summary>
    ''' Formats with the invariant culture, so 1.5 is written as "1.5" on any machine. Under a
    ''' German culture it would become "1,5", and the comma would split the value into two items of
    ''' the VALUES or SET list.
    ''' </summary>
    Private Shared Function SqlZahl(ByVal wert As Double) As String
        Return wert.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
