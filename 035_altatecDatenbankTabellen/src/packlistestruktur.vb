Imports altatec.Database
Imports altatec.Database.Database
Imports altatec.MVVM

''' <summary>
''' Maps rows of the packlistestruktur table to bindable objects that raise a change notification
''' from every property setter. Getpacklistestruktur builds a SELECT from a field list and an
''' optional WHERE text, runs it and copies each row's non-null columns into a new instance. The
''' database handle is attached to each instance. Update and Delete work on the record whose key
''' equals the instance's Nummer. Text values pass through SqlText before they are put into the
''' statement.
''' </summary>
Public Class packlistestruktur
    Inherits EntitieBase

    Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so building an object this way raises no change
    ''' notifications.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal iauftragsnummer As Long, ByVal iartikelnummer As Long, ByVal menge As Double, ByVal computername As String, ByVal artikelnummerdruck As String, ByVal sonstigestext1 As String, ByVal artikelbezeichnung As String, ByVal tstamp As DateTime)
        MyBase.New
        _Nummer = nummer
        _iAuftragsnummer = iauftragsnummer
        _iArtikelnummer = iartikelnummer
        _Menge = menge
        _Computername = computername
        _ArtikelNummerDruck = artikelnummerdruck
        _SonstigesText1 = sonstigestext1
        _Artikelbezeichnung = artikelbezeichnung
        _TStamp = tstamp
    End Sub
#Region " öffentliche Eigenschaften "
    ''' <summary>
    ''' -1 marks an object that has no key yet; Update replaces it with a new counter value before
    ''' an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Every setter here raises NotifyPropertyChanged even when the new value equals the old one.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get

        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _iAuftragsnummer As Long
    Public Property iAuftragsnummer As Long
        Get
            Return _iAuftragsnummer
        End Get

        Set(ByVal value As Long)
            _iAuftragsnummer = value
            NotifyPropertyChanged("iAuftragsnummer")
        End Set
    End Property

    Private _iArtikelnummer As Long
    Public Property iArtikelnummer As Long
        Get
            Return _iArtikelnummer
        End Get

        Set(ByVal value As Long)
            _iArtikelnummer = value
            NotifyPropertyChanged("iArtikelnummer")
        End Set
    End Property

    Private _Menge As Double
    Public Property Menge As Double
        Get
            Return _Menge
        End Get

        Set(ByVal value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Private _Computername As String
    Public Property Computername As String
        Get
            Return _Computername
        End Get

        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    Private _ArtikelNummerDruck As String
    Public Property ArtikelNummerDruck As String
        Get
            Return _ArtikelNummerDruck
        End Get

        Set(ByVal value As String)
            _ArtikelNummerDruck = value
            NotifyPropertyChanged("ArtikelNummerDruck")
        End Set
    End Property

    Private _SonstigesText1 As String
    Public Property SonstigesText1 As String
        Get
            Return _SonstigesText1
        End Get

        Set(ByVal value As String)
            _SonstigesText1 = value
            NotifyPropertyChanged("SonstigesText1")
        End Set
    End Property

    Private _Artikelbezeichnung As String
    Public Property Artikelbezeichnung As String
        Get
            Return _Artikelbezeichnung
        End Get

        Set(ByVal value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get

        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region " Öffentliche Funktionen "
    ''' <summary>
    ''' Uses no fields of this instance, so any instance, even an empty one, can run the query. With
    ''' no rows it returns an empty collection, never Nothing.
    ''' </summary>
    Public Function _
           Getpacklistestruktur(ByVal sFelder As String, _
                                ByVal WhereBediengung As String, _
                                ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of packlistestruktur)
        Dim ObsColl = New ObjectModel.ObservableCollection(Of packlistestruktur)

        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Normalises the requested field names for matching against the Case labels below. For
        ' example, "packlistestruktur.Menge, Nummer" becomes {"MENGE", " NUMMER"}; the leading
        ' space is removed later by Trim. The SQL itself still uses sFelder as given.
        Dim selectFelder() As String = Split(sFelder.ToUpper.Replace("PACKLISTESTRUKTUR.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM packlistestruktur;"
            Else
                sql = String.Format("SELECT * FROM packlistestruktur WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM packlistestruktur;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM packlistestruktur WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment replaces whatever the branches above produced, so this is the statement
        ' that runs. With sFelder "*" it produces the same text, e.g. "SELECT * FROM
        ' packlistestruktur WHERE Nummer = 5; ".
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM packlistestruktur;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM packlistestruktur WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using cont As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)

            If cont.Reader.HasRows Then

                While cont.Reader.Read
                    Dim OBj As New packlistestruktur
                    ' For "*" the null checks use positions 0 to 8, so the table's columns must
                    ' come in the order of the reads below. The values themselves are read by
                    ' name.
                    If sFelder = "*" Then
                        ' A NULL column leaves the property at its default, so Nummer stays -1 and
                        ' text properties stay Nothing.
                        If Not cont.Reader.IsDBNull(0) Then OBj.Nummer = cont.Reader("Nummer")
                        If Not cont.Reader.IsDBNull(1) Then OBj.iAuftragsnummer = cont.Reader("iAuftragsnummer")
                        If Not cont.Reader.IsDBNull(2) Then OBj.iArtikelnummer = cont.Reader("iArtikelnummer")
                        If Not cont.Reader.IsDBNull(3) Then OBj.Menge = cont.Reader("Menge")
                        If Not cont.Reader.IsDBNull(4) Then OBj.Computername = cont.Reader("Computername").ToString
                        If Not cont.Reader.IsDBNull(5) Then OBj.ArtikelNummerDruck = cont.Reader("ArtikelNummerDruck").ToString
                        If Not cont.Reader.IsDBNull(6) Then OBj.SonstigesText1 = cont.Reader("SonstigesText1").ToString
                        If Not cont.Reader.IsDBNull(7) Then OBj.Artikelbezeichnung = cont.Reader("Artikelbezeichnung").ToString
                        If Not cont.Reader.IsDBNull(8) Then OBj.TStamp = cont.Reader.GetDateTime("TStamp")
                    Else
                        ' Only fields that match a Case label are copied. Any other name in the
                        ' list is silently skipped, and properties that were not requested keep
                        ' their defaults.
                        For Each Feld As String In selectFelder

                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' Looks up the column position by name because in a partial
                                    ' select the column order follows sFelder.
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Nummer")) Then OBj.Nummer = cont.Reader("Nummer")
                                Case "IAUFTRAGSNUMMER"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("iAuftragsnummer")) Then OBj.iAuftragsnummer = cont.Reader("iAuftragsnummer")
                                Case "IARTIKELNUMMER"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("iArtikelnummer")) Then OBj.iArtikelnummer = cont.Reader("iArtikelnummer")
                                Case "MENGE"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Menge")) Then OBj.Menge = cont.Reader("Menge")
                                Case "COMPUTERNAME"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Computername")) Then OBj.Computername = cont.Reader("Computername").ToString
                                Case "ARTIKELNUMMERDRUCK"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("ArtikelNummerDruck")) Then OBj.ArtikelNummerDruck = cont.Reader("ArtikelNummerDruck").ToString
                                Case "SONSTIGESTEXT1"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("SonstigesText1")) Then OBj.SonstigesText1 = cont.Reader("SonstigesText1").ToString
                                Case "ARTIKELBEZEICHNUNG"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("Artikelbezeichnung")) Then OBj.Artikelbezeichnung = cont.Reader("Artikelbezeichnung").ToString
                                Case "TSTAMP"
                                    If Not cont.Reader.IsDBNull(cont.Reader.GetOrdinal("TStamp")) Then OBj.TStamp = cont.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Gives each loaded object the same database handle that served the query.
                    OBj.Database = Datenbank

                    ObsColl.Add(OBj)

                End While
            End If
        End Using
        Return ObsColl
    End Function

    ''' <summary>
    ''' NeuerSatz is True when a row with this Nummer already exists. An INSERT runs only when no
    ''' such row exists and AnlegenWennNeu is True; every other case runs an UPDATE. If the row is
    ''' missing and AnlegenWennNeu is False, that UPDATE matches no row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim NeuerSatz As Boolean = altatec.Database.MySql.existsRecord("packlistestruktur", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        ' Invariant culture keeps a point as the decimal separator. For example, 2.5 becomes "2.5"
        ' rather than "2,5" under a German culture, where the comma would split the value in the
        ' SQL.
        Dim sMenge As String = Menge.ToString(Globalization.CultureInfo.InvariantCulture)
        If Not NeuerSatz And AnlegenWennNeu Then
            ' Draws a fresh key only for objects still holding -1. If Datenbank is Nothing, a new
            ' Database instance supplies the counter.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("packlistestruktur")
            ' The statement writes eight columns; TStamp is not among them.
            sql = "INSERT INTO packlistestruktur(Nummer, iAuftragsnummer, iArtikelnummer, Menge, Computername, ArtikelNummerDruck, SonstigesText1, Artikelbezeichnung) " & _
                    "VALUES (" & Nummer & ", " & iAuftragsnummer & ", " & iArtikelnummer & ", " & sMenge & ", '" & SqlText(Computername) & "', '" & SqlText(ArtikelNummerDruck) & "', '" & SqlText(SonstigesText1) & "', '" & SqlText(Artikelbezeichnung) & "');"
        Else
            ' Sets Nummer to its own value and matches the row on that same Nummer, so the key
            ' never changes through this path.
            sql = "UPDATE packlistestruktur SET Nummer = " & Nummer & ", iAuftragsnummer = " & iAuftragsnummer & ", iArtikelnummer = " & iArtikelnummer & ", Menge = " & sMenge & ", Computername = '" & SqlText(Computername) & "', ArtikelNummerDruck = '" & SqlText(ArtikelNummerDruck) & "', SonstigesText1 = '" & SqlText(SonstigesText1) & "', Artikelbezeichnung = '" & SqlText(Artikelbezeichnung) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' The return value of ExecuteNonQuery is converted with Convert.ToBoolean, so a result of
        ' zero gives False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))

    End Function

    Public Function [Delete](ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes the row keyed by the current Nummer. An object still holding -1 deletes only a
        ' row whose Nummer is -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM packlistestruktur WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so missing text is written as '' rather than NULL. Other
    ''' values are escaped by the MySQL client helper before being placed between quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
#End Region
End Class
