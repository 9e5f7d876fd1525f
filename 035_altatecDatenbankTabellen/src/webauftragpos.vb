Imports altatec.Database.MySql
Imports MySql.Data.MySqlClient

''' <summary>
''' Entity for one row of the webauftragpos table: every property raises a change notification
''' through the base class, and the class loads rows into observable collections and writes or
''' deletes a single row keyed by Nummer.
''' </summary>
Public Class webauftragpos
    Inherits MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1, so an instance built this way counts as not yet stored until Update
    ''' assigns a number.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Writes straight into the backing fields instead of the properties, so building a fully
    ''' filled instance raises no PropertyChanged events.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal posnummer As Long, ByVal bestellnummer As String, ByVal artikelnummer As String, ByVal variantennummer1 As String, ByVal variantennummer2 As String, ByVal artikelbezeichnung As String, ByVal menge As String, ByVal einzelpreis As String, ByVal gesamtpreis As String, ByVal auftragsnummer As Long, ByVal variantennummer As String, ByVal tstamp As System.DateTime)
        Nummer_value = nummer
        PosNummer_value = posnummer
        BestellNummer_value = bestellnummer
        Artikelnummer_value = artikelnummer
        VariantenNummer1_value = variantennummer1
        VariantenNummer2_value = variantennummer2
        ArtikelBezeichnung_value = artikelbezeichnung
        Menge_value = menge
        Einzelpreis_value = einzelpreis
        Gesamtpreis_value = gesamtpreis
        AuftragsNummer_value = auftragsnummer
        VariantenNummer_value = variantennummer
        TStamp_value = tstamp
    End Sub

    ''' <summary>
    ''' -1 is the marker for "no number yet"; Update replaces it with a counter value before
    ''' inserting, and a loaded row keeps -1 only when Nummer was not among the selected columns.
    ''' </summary>
    Private Nummer_value As Long = -1
    Property Nummer As Long
        Get
            Return Nummer_value
        End Get
        Set(ByVal value As Long)
            Nummer_value = value
            ' The notification is raised on every assignment, even when the new value equals the
            ' old one, so bound views refresh on each load.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private PosNummer_value As Long
    Property PosNummer As Long
        Get
            Return PosNummer_value
        End Get
        Set(ByVal value As Long)
            PosNummer_value = value
            NotifyPropertyChanged("PosNummer")
        End Set
    End Property

    Private BestellNummer_value As String
    Property BestellNummer As String
        Get
            Return BestellNummer_value
        End Get
        Set(ByVal value As String)
            BestellNummer_value = value
            NotifyPropertyChanged("BestellNummer")
        End Set
    End Property

    Private Artikelnummer_value As String
    Property Artikelnummer As String
        Get
            Return Artikelnummer_value
        End Get
        Set(ByVal value As String)
            Artikelnummer_value = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
    End Property

    Private VariantenNummer1_value As String
    Property VariantenNummer1 As String
        Get
            Return VariantenNummer1_value
        End Get
        Set(ByVal value As String)
            VariantenNummer1_value = value
            NotifyPropertyChanged("VariantenNummer1")
        End Set
    End Property

    Private VariantenNummer2_value As String
    Property VariantenNummer2 As String
        Get
            Return VariantenNummer2_value
        End Get
        Set(ByVal value As String)
            VariantenNummer2_value = value
            NotifyPropertyChanged("VariantenNummer2")
        End Set
    End Property

    Private ArtikelBezeichnung_value As String
    Property ArtikelBezeichnung As String
        Get
            Return ArtikelBezeichnung_value
        End Get
        Set(ByVal value As String)
            ArtikelBezeichnung_value = value
            NotifyPropertyChanged("ArtikelBezeichnung")
        End Set
    End Property

    ''' <summary>
    ''' Quantity and the two prices are held as text: the loader stores the column's ToString result
    ''' and Update writes them back as quoted string literals.
    ''' </summary>
    Private Menge_value As String
    Property Menge As String
        Get
            Return Menge_value
        End Get
        Set(ByVal value As String)
            Menge_value = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Private Einzelpreis_value As String
    Property Einzelpreis As String
        Get
            Return Einzelpreis_value
        End Get
        Set(ByVal value As String)
            Einzelpreis_value = value
            NotifyPropertyChanged("Einzelpreis")
        End Set
    End Property

    Private Gesamtpreis_value As String
    Property Gesamtpreis As String
        Get
            Return Gesamtpreis_value
        End Get
        Set(ByVal value As String)
            Gesamtpreis_value = value
            NotifyPropertyChanged("Gesamtpreis")
        End Set
    End Property

    Private AuftragsNummer_value As Long
    Property AuftragsNummer As Long
        Get
            Return AuftragsNummer_value
        End Get
        Set(ByVal value As Long)
            AuftragsNummer_value = value
            NotifyPropertyChanged("AuftragsNummer")
        End Set
    End Property

    Private VariantenNummer_value As String
    Property VariantenNummer As String
        Get
            Return VariantenNummer_value
        End Get
        Set(ByVal value As String)
            VariantenNummer_value = value
            NotifyPropertyChanged("VariantenNummer")
        End Set
    End Property

    ''' <summary>
    ''' Stays at DateTime.MinValue when the column is NULL or not selected; Update does not write
    ''' this column.
    ''' </summary>
    Private TStamp_value As System.DateTime
    Property TStamp As System.DateTime
        Get
            Return TStamp_value
        End Get
        Set(ByVal value As System.DateTime)
            TStamp_value = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT from a column list and an optional WHERE text, then maps each result row
    ''' onto a new instance. Pass "*" for all columns or a comma-separated list; an empty
    ''' WhereBediengung means no filter. The result is never Nothing: with no rows it is an empty
    ''' collection.
    ''' </summary>
    Public Function Getwebauftragpos(sFelder As String, WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of webauftragpos)
        Dim ret = New ObjectModel.ObservableCollection(Of webauftragpos)
        altatecClient.Init(Nothing)
        Dim sStatement As String = String.Empty
        ' Normalises the column list for the Select Case below; for example "webauftragpos.Menge,
        ' Einzelpreis" becomes "MENGE" and " EINZELPREIS", and the leading blank is removed by the
        ' Trim at the match.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("WEBAUFTRAGPOS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sStatement = "SELECT * FROM webauftragpos;"
            Else
                sStatement = String.Format("SELECT * FROM webauftragpos WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sStatement = String.Format("SELECT {0} FROM webauftragpos;", sFelder)
            Else
                sStatement = String.Format("SELECT {0} FROM webauftragpos WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement is the one executed. For sFelder "*" and WhereBediengung "AuftragsNummer
        ' = 7" it reads "SELECT * FROM webauftragpos WHERE AuftragsNummer = 7; ".
        If WhereBediengung = String.Empty Then
            sStatement = String.Format("SELECT {0} FROM webauftragpos;", sFelder)
        Else
            sStatement = String.Format("SELECT {0} FROM webauftragpos WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, when the loop ends or an
        ' exception leaves the block.
        Using Conn = altatec.Database.MySql.GetContainer(sStatement, Datenbank)
            If Conn.Reader.HasRows Then
                Do While Conn.Reader.Read()
                    Dim b = New webauftragpos
                    ' With "*" the NULL checks go by position 0 to 12 while the values are read by
                    ' name, so both agree only while the table keeps this column order from Nummer
                    ' through TStamp.
                    If sFelder = "*" Then
                        If Not Conn.Reader.IsDBNull(0) Then
                            ' The reader value is an Object and is converted implicitly to Long on
                            ' assignment.
                            b.Nummer = Conn.Reader("Nummer")
                        End If
                        If Not Conn.Reader.IsDBNull(1) Then
                            b.PosNummer = Conn.Reader("PosNummer")
                        End If
                        If Not Conn.Reader.IsDBNull(2) Then
                            b.BestellNummer = Conn.Reader("BestellNummer").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(3) Then
                            b.Artikelnummer = Conn.Reader("Artikelnummer").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(4) Then
                            b.VariantenNummer1 = Conn.Reader("VariantenNummer1").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(5) Then
                            b.VariantenNummer2 = Conn.Reader("VariantenNummer2").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(6) Then
                            b.ArtikelBezeichnung = Conn.Reader("ArtikelBezeichnung").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(7) Then
                            b.Menge = Conn.Reader("Menge").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(8) Then
                            b.Einzelpreis = Conn.Reader("Einzelpreis").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(9) Then
                            b.Gesamtpreis = Conn.Reader("Gesamtpreis").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(10) Then
                            b.AuftragsNummer = Conn.Reader("AuftragsNummer")
                        End If
                        If Not Conn.Reader.IsDBNull(11) Then
                            b.VariantenNummer = Conn.Reader("VariantenNummer").ToString
                        End If
                        If Not Conn.Reader.IsDBNull(12) Then
                            b.TStamp = Conn.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Only listed columns are copied; unlisted properties keep their defaults
                        ' (Nummer -1, strings Nothing), names that match no Case are skipped, and
                        ' a name listed twice is read twice with the same result.
                        For Each Entry As String In Felder
                            Select Case Entry.Trim()
                                Case "NUMMER"
                                    ' GetOrdinal needs the column under exactly this name in the
                                    ' result, so a column selected under an alias fails here
                                    ' instead of being skipped.
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Nummer")) Then
                                        b.Nummer = Conn.Reader("Nummer")
                                    End If
                                Case "POSNUMMER"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("PosNummer")) Then
                                        b.PosNummer = Conn.Reader("PosNummer")
                                    End If
                                Case "BESTELLNUMMER"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("BestellNummer")) Then
                                        b.BestellNummer = Conn.Reader("BestellNummer").ToString
                                    End If
                                Case "ARTIKELNUMMER"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Artikelnummer")) Then
                                        b.Artikelnummer = Conn.Reader("Artikelnummer").ToString
                                    End If
                                Case "VARIANTENNUMMER1"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("VariantenNummer1")) Then
                                        b.VariantenNummer1 = Conn.Reader("VariantenNummer1").ToString
                                    End If
                                Case "VARIANTENNUMMER2"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("VariantenNummer2")) Then
                                        b.VariantenNummer2 = Conn.Reader("VariantenNummer2").ToString
                                    End If
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("ArtikelBezeichnung")) Then
                                        b.ArtikelBezeichnung = Conn.Reader("ArtikelBezeichnung").ToString
                                    End If
                                Case "MENGE"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Menge")) Then
                                        b.Menge = Conn.Reader("Menge").ToString
                                    End If
                                Case "EINZELPREIS"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Einzelpreis")) Then
                                        b.Einzelpreis = Conn.Reader("Einzelpreis").ToString
                                    End If
                                Case "GESAMTPREIS"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("Gesamtpreis")) Then
                                        b.Gesamtpreis = Conn.Reader("Gesamtpreis").ToString
                                    End If
                                Case "AUFTRAGSNUMMER"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("AuftragsNummer")) Then
                                        b.AuftragsNummer = Conn.Reader("AuftragsNummer")
                                    End If
                                Case "VARIANTENNUMMER"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("VariantenNummer")) Then
                                        b.VariantenNummer = Conn.Reader("VariantenNummer").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not Conn.Reader.IsDBNull(Conn.Reader.GetOrdinal("TStamp")) Then
                                        b.TStamp = Conn.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the Database it came from.
                    b.Database = Datenbank
                    ret.Add(b)
                Loop
            End If
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Saves this instance: when no row with this Nummer exists and AnlegenWennNeu is True it
    ''' inserts, otherwise it runs an UPDATE keyed by Nummer. With AnlegenWennNeu False and no
    ''' existing row, that UPDATE matches nothing and the result is False.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before any number is assigned, so an instance still at -1 is
        ' looked up under -1.
        Dim bisvorhanden = existsRecord("webauftragpos", "Nummer", Me.Nummer, Datenbank)
        Dim sql = String.Empty

        If bisvorhanden = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' The If operator falls back to a new Database object when Datenbank is Nothing;
                ' the number returned by ZählerID for this table is set through the property,
                ' which raises PropertyChanged.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("webauftragpos")
            End If

            ' Numeric fields are joined in unquoted and text fields go through SqlText inside
            ' single quotes; TStamp is not among the twelve written columns. For example Nummer
            ' 12, PosNummer 1, Menge "3" gives "VALUES (12, 1, ..., '3', ...)".
            sql = "INSERT INTO webauftragpos(Nummer, PosNummer, BestellNummer, Artikelnummer, VariantenNummer1, VariantenNummer2, ArtikelBezeichnung, Menge, Einzelpreis, Gesamtpreis, AuftragsNummer, VariantenNummer) " & _
            "VALUES (" & Nummer & ", " & PosNummer & ", '" & SqlText(BestellNummer) & "', '" & SqlText(Artikelnummer) & "', '" & SqlText(VariantenNummer1) & "', '" & SqlText(VariantenNummer2) & "', '" & SqlText(ArtikelBezeichnung) & "', '" & SqlText(Menge) & "', '" & SqlText(Einzelpreis) & "', '" & SqlText(Gesamtpreis) & "', " & AuftragsNummer & ", '" & SqlText(VariantenNummer) & "');"
        Else
            ' Nummer appears both in SET and in WHERE with the same value, so the key column is
            ' rewritten with itself and the row cannot be renumbered through this method.
            sql = "UPDATE webauftragpos SET Nummer = " & Nummer & ", PosNummer = " & PosNummer & ", BestellNummer = '" & SqlText(BestellNummer) & "', Artikelnummer = '" & SqlText(Artikelnummer) & "', VariantenNummer1 = '" & SqlText(VariantenNummer1) & "', VariantenNummer2 = '" & SqlText(VariantenNummer2) & "', ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', Menge = '" & SqlText(Menge) & "', Einzelpreis = '" & SqlText(Einzelpreis) & "', Gesamtpreis = '" & SqlText(Gesamtpreis) & "', AuftragsNummer = " & AuftragsNummer & ", VariantenNummer = '" & SqlText(VariantenNummer) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' The execution result is converted to Boolean: a numeric zero, meaning no affected row,
        ' gives False and any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row whose Nummer equals this instance's Nummer; an instance still at -1
        ' removes only a row stored under -1, if one exists.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM webauftragpos WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Turns a text value into a fragment for a single-quoted literal: Nothing becomes an empty
    ''' string, so it is stored as '' and not as NULL, and quote and backslash characters are
    ''' escaped by MySqlHelper so they cannot end the literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

End Class
