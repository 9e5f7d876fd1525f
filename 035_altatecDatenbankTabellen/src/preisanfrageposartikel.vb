Imports altatec.Database
Imports altatec.MVVM
Imports System.Collections.ObjectModel

''' <summary>
''' One row of the preisanfrageposartikel table as a bindable entity. Its properties mirror the
''' table columns. Getpreisanfrageposartikel builds instances from a SELECT, Update writes one back
''' as an INSERT or an UPDATE keyed on Nummer, and Delete removes it by the same key.
''' </summary>
Public Class preisanfrageposartikel
    Inherits EntitieBase

    ''' <summary>
    ''' Nummer starts at -1, which Update treats as "no number assigned yet" and replaces with a
    ''' value from ZählerID before inserting. A row read with a NULL Nummer also keeps -1.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _PreisanfrageNummer As Int64
    Private _ArtikelNummerIntern As Int64
    Private _ArtikelNummerKunde As String
    Private _ArtikelBezeichnung As String
    ''' <summary>
    ''' Menge is held as text, as are AngelegtAm and EKPreis, so Update writes these values quoted
    ''' and escaped through SqlText like the other string columns.
    ''' </summary>
    Private _Menge As String
    Private _Mengeneinheit As String
    Private _AngelegtAm As String
    Private _AngelegtVon As String
    ''' <summary>
    ''' TStamp is only ever filled when reading rows; neither the INSERT nor the UPDATE built in
    ''' Update includes this column.
    ''' </summary>
    Private _TStamp As DateTime
    ''' <summary>
    ''' The Angebots and Bestell numbers are plain Int64 values, so they stay 0 when unset or NULL
    ''' in the database, and Update then writes 0 for them.
    ''' </summary>
    Private _AngebotsKopfnummer As Int64
    Private _AngebotsPOSnummer As Int64
    Private _BestellKopfNummer As Int64
    Private _BestellPOSNummer As Int64
    Private _EKPreis As String
    Private _ArtikelnummerLieferant As String
    
    ''' <summary>
    ''' Leaves every field at its default (Nummer -1, the other numbers 0, strings Nothing). The
    ''' reader loop relies on this before filling columns one by one.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly rather than through the properties, so no
    ''' NotifyPropertyChanged call is made for any of these values.
    ''' </summary>
    Public Sub New(nummer As Int64, preisanfragenummer As Int64, artikelnummerintern As Int64, artikelnummerkunde As String, artikelbezeichnung As String, menge As String, mengeneinheit As String, angelegtam As String, angelegtvon As String, tstamp As DateTime, angebotskopfnummer As Int64, angebotsposnummer As Int64, bestellkopfnummer As Int64, bestellposnummer As Int64, ekpreis As String, artikelnummerlieferant As String)
            _Nummer = nummer
            _PreisanfrageNummer = preisanfragenummer
            _ArtikelNummerIntern = artikelnummerintern
            _ArtikelNummerKunde = artikelnummerkunde
            _ArtikelBezeichnung = artikelbezeichnung
            _Menge = menge
            _Mengeneinheit = mengeneinheit
            _AngelegtAm = angelegtam
            _AngelegtVon = angelegtvon
            _TStamp = tstamp
            _AngebotsKopfnummer = angebotskopfnummer
            _AngebotsPOSnummer = angebotsposnummer
            _BestellKopfNummer = bestellkopfnummer
            _BestellPOSNummer = bestellposnummer
            _EKPreis = ekpreis
            _ArtikelnummerLieferant = artikelnummerlieferant
    End Sub

#Region "Eigenschaften"

    ''' <summary>
    ''' Every property follows this pattern: the setter stores the value and then calls
    ''' NotifyPropertyChanged with the property's own name, without checking whether the value
    ''' changed. Filling rows in Getpreisanfrageposartikel therefore fires one notification per
    ''' non-null column read.
    ''' </summary>
    Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property PreisanfrageNummer As Int64
        Get
            Return _PreisanfrageNummer
        End Get
        Set(value As Int64)
            _PreisanfrageNummer = value
            NotifyPropertyChanged("PreisanfrageNummer")
        End Set
    End Property

    Property ArtikelNummerIntern As Int64
        Get
            Return _ArtikelNummerIntern
        End Get
        Set(value As Int64)
            _ArtikelNummerIntern = value
            NotifyPropertyChanged("ArtikelNummerIntern")
        End Set
    End Property

    Property ArtikelNummerKunde As String
        Get
            Return _ArtikelNummerKunde
        End Get
        Set(value As String)
            _ArtikelNummerKunde = value
            NotifyPropertyChanged("ArtikelNummerKunde")
        End Set
    End Property

    Property ArtikelBezeichnung As String
        Get
            Return _ArtikelBezeichnung
        End Get
        Set(value As String)
            _ArtikelBezeichnung = value
            NotifyPropertyChanged("ArtikelBezeichnung")
        End Set
    End Property

    Property Menge As String
        Get
            Return _Menge
        End Get
        Set(value As String)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Property Mengeneinheit As String
        Get
            Return _Mengeneinheit
        End Get
        Set(value As String)
            _Mengeneinheit = value
            NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property

    Property AngelegtAm As String
        Get
            Return _AngelegtAm
        End Get
        Set(value As String)
            _AngelegtAm = value
            NotifyPropertyChanged("AngelegtAm")
        End Set
    End Property

    Property AngelegtVon As String
        Get
            Return _AngelegtVon
        End Get
        Set(value As String)
            _AngelegtVon = value
            NotifyPropertyChanged("AngelegtVon")
        End Set
    End Property

    Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Property AngebotsKopfnummer As Int64
        Get
            Return _AngebotsKopfnummer
        End Get
        Set(value As Int64)
            _AngebotsKopfnummer = value
            NotifyPropertyChanged("AngebotsKopfnummer")
        End Set
    End Property

    Property AngebotsPOSnummer As Int64
        Get
            Return _AngebotsPOSnummer
        End Get
        Set(value As Int64)
            _AngebotsPOSnummer = value
            NotifyPropertyChanged("AngebotsPOSnummer")
        End Set
    End Property

    Property BestellKopfNummer As Int64
        Get
            Return _BestellKopfNummer
        End Get
        Set(value As Int64)
            _BestellKopfNummer = value
            NotifyPropertyChanged("BestellKopfNummer")
        End Set
    End Property

    Property BestellPOSNummer As Int64
        Get
            Return _BestellPOSNummer
        End Get
        Set(value As Int64)
            _BestellPOSNummer = value
            NotifyPropertyChanged("BestellPOSNummer")
        End Set
    End Property

    Property EKPreis As String
        Get
            Return _EKPreis
        End Get
        Set(value As String)
            _EKPreis = value
            NotifyPropertyChanged("EKPreis")
        End Set
    End Property

    Property ArtikelnummerLieferant As String
        Get
            Return _ArtikelnummerLieferant
        End Get
        Set(value As String)
            _ArtikelnummerLieferant = value
            NotifyPropertyChanged("ArtikelnummerLieferant")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Runs a SELECT on preisanfrageposartikel and turns each returned row into a new instance.
    ''' sFelder is either "*" or a comma-separated column list placed verbatim after SELECT.
    ''' WhereBediengung, when not empty, is placed verbatim after WHERE. The instance the method is
    ''' called on is not changed, and a query with no rows gives an empty collection.
    ''' </summary>
    Public Function Getpreisanfrageposartikel(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of preisanfrageposartikel)
        'AltatecClient neu initialisieren
        Dim preisanfrageposartikel1 As New ObservableCollection(Of preisanfrageposartikel)
        altatecClient.Init(Nothing)
        Dim anweisung As String = String.Empty

        'Überprüfen, ob in der Anfrage überhaupt eine Tabelle angegeben wurde. Wenn ja, löschen
        Dim felder() As String = Split(sFelder.ToUpper.Replace("PREISANFRAGEPOSARTIKEL.", ""), ",")
        ' The felder array built above only decides which columns are copied back into properties;
        ' the SQL text uses sFelder unchanged. Example: "Nummer, preisanfrageposartikel.Menge"
        ' becomes {"NUMMER", " MENGE"}, which after Trim matches the NUMMER and MENGE cases.
        If sFelder = "*" Then 'Einfache abfrage aller Felder
            If WhereBediengung = String.Empty Then
                anweisung = "SELECT * FROM preisanfrageposartikel;"
            Else
                anweisung = String.Format("SELECT * FROM preisanfrageposartikel WHERE {0}; ", WhereBediengung)
            End If
        Else 'Sonst bestimmte Felder abfragen
            If WhereBediengung = String.Empty Then
                anweisung = String.Format("SELECT {0} FROM preisanfrageposartikel;", sFelder)
            Else
                anweisung = String.Format("SELECT {0} FROM preisanfrageposartikel WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement executed is the one assigned here, which replaces the text from the
        ' branches above. For sFelder = "*" it produces the same "SELECT * FROM ..." text, so both
        ' paths send identical SQL.
        If WhereBediengung = String.Empty Then
            anweisung = String.Format("SELECT {0} FROM preisanfrageposartikel;", sFelder)
        Else
            anweisung = String.Format("SELECT {0} FROM preisanfrageposartikel WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container returned by GetContainer when the loop finishes
        ' or when an exception leaves the method.
        Using reader = altatec.Database.MySql.GetContainer(anweisung, Datenbank)

            ' When HasRows is false the loop is skipped, and the empty collection created at the
            ' start is returned.
            If reader.Reader.HasRows Then

                While reader.Reader.Read

                    Dim preisanfrageposartikel As New preisanfrageposartikel
                    ' With "*" every column is copied. The NULL check uses positions 0 to 15,
                    ' while the value is fetched by column name, so this relies on the table's
                    ' column order matching the order listed here. A NULL column leaves its
                    ' property at the default: -1 for Nummer, 0 for the other numbers, Nothing for
                    ' strings and DateTime.MinValue for TStamp.
                    If sFelder = "*" Then
                        'Hier alle Spalten abrufen
                        If reader.Reader.IsDBNull(0) = False Then
                            ' CLng converts whatever numeric type the driver returns for the
                            ' column into the Int64 the property expects.
                            preisanfrageposartikel.Nummer = CLng(reader.Reader.Item("Nummer"))
                        End If
                        If reader.Reader.IsDBNull(1) = False Then
                            preisanfrageposartikel.PreisanfrageNummer = CLng(reader.Reader.Item("PreisanfrageNummer"))
                        End If
                        If reader.Reader.IsDBNull(2) = False Then
                            preisanfrageposartikel.ArtikelNummerIntern = CLng(reader.Reader.Item("ArtikelNummerIntern"))
                        End If
                        If reader.Reader.IsDBNull(3) = False Then
                            preisanfrageposartikel.ArtikelNummerKunde = reader.Reader.Item("ArtikelNummerKunde").ToString()
                        End If
                        If reader.Reader.IsDBNull(4) = False Then
                            preisanfrageposartikel.ArtikelBezeichnung = reader.Reader.Item("ArtikelBezeichnung").ToString()
                        End If
                        If reader.Reader.IsDBNull(5) = False Then
                            preisanfrageposartikel.Menge = reader.Reader.Item("Menge").ToString()
                        End If
                        If reader.Reader.IsDBNull(6) = False Then
                            preisanfrageposartikel.Mengeneinheit = reader.Reader.Item("Mengeneinheit").ToString()
                        End If
                        If reader.Reader.IsDBNull(7) = False Then
                            preisanfrageposartikel.AngelegtAm = reader.Reader.Item("AngelegtAm").ToString()
                        End If
                        If reader.Reader.IsDBNull(8) = False Then
                            preisanfrageposartikel.AngelegtVon = reader.Reader.Item("AngelegtVon").ToString()
                        End If
                        If reader.Reader.IsDBNull(9) = False Then
                            ' GetDateTime requires the column to hold a date/time value. The
                            ' string properties use ToString instead, so they accept any column
                            ' type.
                            preisanfrageposartikel.TStamp = reader.Reader.GetDateTime("TStamp")
                        End If
                        If reader.Reader.IsDBNull(10) = False Then
                            preisanfrageposartikel.AngebotsKopfnummer = CLng(reader.Reader.Item("AngebotsKopfnummer"))
                        End If
                        If reader.Reader.IsDBNull(11) = False Then
                            preisanfrageposartikel.AngebotsPOSnummer = CLng(reader.Reader.Item("AngebotsPOSnummer"))
                        End If
                        If reader.Reader.IsDBNull(12) = False Then
                            preisanfrageposartikel.BestellKopfNummer = CLng(reader.Reader.Item("BestellKopfNummer"))
                        End If
                        If reader.Reader.IsDBNull(13) = False Then
                            preisanfrageposartikel.BestellPOSNummer = CLng(reader.Reader.Item("BestellPOSNummer"))
                        End If
                        If reader.Reader.IsDBNull(14) = False Then
                            preisanfrageposartikel.EKPreis = reader.Reader.Item("EKPreis").ToString()
                        End If
                        If reader.Reader.IsDBNull(15) = False Then
                            preisanfrageposartikel.ArtikelnummerLieferant = reader.Reader.Item("ArtikelnummerLieferant").ToString()
                        End If
                    Else
                        ' Only names matching a Case are copied. Names without a Case, including
                        ' expressions, are ignored here, and columns not requested keep their
                        ' defaults. Every column name passed to GetOrdinal must be present in the
                        ' result set.
                        For Each item As String In felder
                            'Nur bestimmte Spalten lesen
                            Select Case item.Trim
                                ' The Case labels are upper case because felder was upper-cased,
                                ' while GetOrdinal and Item use the column names as written in the
                                ' table.
                                Case "NUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("Nummer")) = False Then
                                        preisanfrageposartikel.Nummer = CLng(reader.Reader.Item("Nummer"))
                                    End If
                                Case "PREISANFRAGENUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("PreisanfrageNummer")) = False Then
                                        preisanfrageposartikel.PreisanfrageNummer = CLng(reader.Reader.Item("PreisanfrageNummer"))
                                    End If
                                Case "ARTIKELNUMMERINTERN"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("ArtikelNummerIntern")) = False Then
                                        preisanfrageposartikel.ArtikelNummerIntern = CLng(reader.Reader.Item("ArtikelNummerIntern"))
                                    End If
                                Case "ARTIKELNUMMERKUNDE"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("ArtikelNummerKunde")) = False Then
                                        preisanfrageposartikel.ArtikelNummerKunde = reader.Reader.Item("ArtikelNummerKunde").ToString()
                                    End If
                                Case "ARTIKELBEZEICHNUNG"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("ArtikelBezeichnung")) = False Then
                                        preisanfrageposartikel.ArtikelBezeichnung = reader.Reader.Item("ArtikelBezeichnung").ToString()
                                    End If
                                Case "MENGE"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("Menge")) = False Then
                                        preisanfrageposartikel.Menge = reader.Reader.Item("Menge").ToString()
                                    End If
                                Case "MENGENEINHEIT"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("Mengeneinheit")) = False Then
                                        preisanfrageposartikel.Mengeneinheit = reader.Reader.Item("Mengeneinheit").ToString()
                                    End If
                                Case "ANGELEGTAM"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("AngelegtAm")) = False Then
                                        preisanfrageposartikel.AngelegtAm = reader.Reader.Item("AngelegtAm").ToString()
                                    End If
                                Case "ANGELEGTVON"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("AngelegtVon")) = False Then
                                        preisanfrageposartikel.AngelegtVon = reader.Reader.Item("AngelegtVon").ToString()
                                    End If
                                Case "TSTAMP"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("TStamp")) = False Then
                                        preisanfrageposartikel.TStamp = reader.Reader.GetDateTime("TStamp")
                                    End If
                                Case "ANGEBOTSKOPFNUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("AngebotsKopfnummer")) = False Then
                                        preisanfrageposartikel.AngebotsKopfnummer = CLng(reader.Reader.Item("AngebotsKopfnummer"))
                                    End If
                                Case "ANGEBOTSPOSNUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("AngebotsPOSnummer")) = False Then
                                        preisanfrageposartikel.AngebotsPOSnummer = CLng(reader.Reader.Item("AngebotsPOSnummer"))
                                    End If
                                Case "BESTELLKOPFNUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("BestellKopfNummer")) = False Then
                                        preisanfrageposartikel.BestellKopfNummer = CLng(reader.Reader.Item("BestellKopfNummer"))
                                    End If
                                Case "BESTELLPOSNUMMER"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("BestellPOSNummer")) = False Then
                                        preisanfrageposartikel.BestellPOSNummer = CLng(reader.Reader.Item("BestellPOSNummer"))
                                    End If
                                Case "EKPREIS"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("EKPreis")) = False Then
                                        preisanfrageposartikel.EKPreis = reader.Reader.Item("EKPreis").ToString()
                                    End If
                                Case "ARTIKELNUMMERLIEFERANT"
                                    If reader.Reader.IsDBNull(reader.Reader.GetOrdinal("ArtikelnummerLieferant")) = False Then
                                        preisanfrageposartikel.ArtikelnummerLieferant = reader.Reader.Item("ArtikelnummerLieferant").ToString()
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded entity receives the Database it was read from, through the
                    ' inherited Database property, before being added to the result.
                    preisanfrageposartikel.Database = Datenbank
                    preisanfrageposartikel1.Add(preisanfrageposartikel)
                End While

            End If

        End Using

        Return preisanfrageposartikel1
    End Function

    ''' <summary>
    ''' Chooses between INSERT and UPDATE by asking existsRecord whether a row with the current
    ''' Nummer exists. An INSERT happens only when no such row exists and AnlegenWennNeu is True. In
    ''' every other case an UPDATE keyed on Nummer is sent, which matches nothing if the row is
    ''' missing and AnlegenWennNeu is False.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' The existence check runs before a new number is assigned, so an unsaved object still
        ' carrying -1 is checked against Nummer = -1.
        Dim bAnlegen As Boolean = altatec.Database.MySql.existsRecord("preisanfrageposartikel", "Nummer", Nummer, Datenbank)
        Dim anweisung As String = String.Empty
        If bAnlegen = False And AnlegenWennNeu = True Then
            'Neuer Datensatz
            If Nummer = -1 Then
                ' When Datenbank is Nothing, If(...) supplies a new Database instance only for
                ' calling ZählerID. The assignment goes through the property, so it also raises
                ' NotifyPropertyChanged("Nummer"), and the new number is then used in the INSERT
                ' text.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("preisanfrageposartikel")
            End If
            ' Int64 values are concatenated unquoted, and string values are wrapped in single
            ' quotes after passing through SqlText, so a Nothing string is stored as ''. Example:
            ' Nummer 17 and Menge "5" give "VALUES (17, ..., '5', ...".
            anweisung = "INSERT INTO preisanfrageposartikel(Nummer, PreisanfrageNummer, ArtikelNummerIntern, ArtikelNummerKunde, ArtikelBezeichnung, Menge, Mengeneinheit, AngelegtAm, AngelegtVon, AngebotsKopfnummer, AngebotsPOSnummer, BestellKopfNummer, BestellPOSNummer, EKPreis, ArtikelnummerLieferant) VALUES (" & Nummer & ", " & PreisanfrageNummer & ", " & ArtikelNummerIntern & ", '" & SqlText(ArtikelNummerKunde) & "', '" & SqlText(ArtikelBezeichnung) & "', '" & SqlText(Menge) & "', '" & SqlText(Mengeneinheit) & "', '" & SqlText(AngelegtAm) & "', '" & SqlText(AngelegtVon) & "', " & AngebotsKopfnummer & ", " & AngebotsPOSnummer & ", " & BestellKopfNummer & ", " & BestellPOSNummer & ", '" & SqlText(EKPreis) & "', '" & SqlText(ArtikelnummerLieferant) & "');"
        Else
            'Datensatz updaten.
            anweisung = "UPDATE preisanfrageposartikel SET Nummer = " & Nummer & ", PreisanfrageNummer = " & PreisanfrageNummer & ", ArtikelNummerIntern = " & ArtikelNummerIntern & ", ArtikelNummerKunde = '" & SqlText(ArtikelNummerKunde) & "', ArtikelBezeichnung = '" & SqlText(ArtikelBezeichnung) & "', Menge = '" & SqlText(Menge) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', AngelegtAm = '" & SqlText(AngelegtAm) & "', AngelegtVon = '" & SqlText(AngelegtVon) & "', AngebotsKopfnummer = " & AngebotsKopfnummer & ", AngebotsPOSnummer = " & AngebotsPOSnummer & ", BestellKopfNummer = " & BestellKopfNummer & ", BestellPOSNummer = " & BestellPOSNummer & ", EKPreis = '" & SqlText(EKPreis) & "', ArtikelnummerLieferant = '" & SqlText(ArtikelnummerLieferant) & "' WHERE Nummer = " & Nummer & ";"

        End If
        ' The UPDATE sets Nummer to the same value it filters on, so the row's key never changes.
        ' The ExecuteNonQuery result is converted with Convert.ToBoolean, so a numeric result of 0
        ' gives False and any other value gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(anweisung, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes the row whose Nummer equals this instance's Nummer and leaves the instance itself
    ''' untouched. For an object never saved (Nummer -1), the statement targets Nummer = -1. The
    ''' result is turned into a Boolean the same way as in Update.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM preisanfrageposartikel WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Prepares a string for use between single quotes in the SQL built by Update. Nothing becomes
    ''' an empty string, and anything else goes through MySqlHelper.EscapeString, which escapes
    ''' quote and backslash characters.
    ''' </summary>
    Private Shared Function SqlText(wert As String) As String
        If wert Is Nothing Then Return String.Empty
        ' The Global prefix makes MySql resolve to the root MySql.Data library rather than to a
        ' MySql name visible in this file, such as altatec.Database.MySql used above.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function


#End Region

End Class
