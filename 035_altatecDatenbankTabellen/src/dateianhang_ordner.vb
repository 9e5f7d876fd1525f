Imports altatec.Database
Imports altatec.Database.MySql
Imports altatec.Options

Public Class dateianhang_ordner   ' TABLE 
    Inherits MVVM.EntitieBase

#Region "Klassenlevel Variablen"
    ''' <summary>
    ''' Minus one marks a record that has no key yet. Update replaces it with a counter value before
    ''' inserting, and Delete would otherwise target Nummer = -1.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Name As String
    Private _Parent As Int64
    Private _Kommentar As String
    Private _Was As String
    Private _DSNummer As Int64
    Private _Sort As Int64
    Private _TStamp As Date
#End Region
#Region "Construktoren"
    ''' <summary>
    ''' A new object keeps Nummer at -1 and all other fields at their defaults. Update with
    ''' AnlegenWennNeu = True on it therefore draws a fresh key.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters this raises no
    ''' NotifyPropertyChanged events.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal name As String, ByVal parent As Int64, ByVal kommentar As String, ByVal was As String, ByVal dsnummer As Int64, ByVal sort As Int64, ByVal tstamp As Date)
        _Nummer = nummer
        _Name = name
        _Parent = parent
        _Kommentar = kommentar
        _Was = was
        _DSNummer = dsnummer
        _Sort = sort
        _TStamp = tstamp
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Every setter in this region stores the value and then raises NotifyPropertyChanged with the
    ''' property's name, even when the new value equals the old one.
    ''' </summary>
    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
            NotifyPropertyChanged("Name")
        End Set
    End Property
    Public Property Parent As Int64
        Get
            Return _Parent
        End Get
        Set(value As Int64)
            _Parent = value
            NotifyPropertyChanged("Parent")
        End Set
    End Property
    Public Property Kommentar As String
        Get
            Return _Kommentar
        End Get
        Set(value As String)
            _Kommentar = value
            NotifyPropertyChanged("Kommentar")
        End Set
    End Property
    Public Property Was As String
        Get
            Return _Was
        End Get
        Set(value As String)
            _Was = value
            NotifyPropertyChanged("Was")
        End Set
    End Property
    Public Property DSNummer As Int64
        Get
            Return _DSNummer
        End Get
        Set(value As Int64)
            _DSNummer = value
            NotifyPropertyChanged("DSNummer")
        End Set
    End Property
    Public Property Sort As Int64
        Get
            Return _Sort
        End Get
        Set(value As Int64)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region "Funktionen"
    ''' <summary>
    ''' Builds a SELECT on dateianhang_ordner from the column list and the WHERE text, runs it
    ''' through GetContainer and turns each row into a new dateianhang_ordner. An empty result gives
    ''' an empty collection, not Nothing. sFelder must not be Nothing, since ToUpper is called on
    ''' it.
    ''' </summary>
    Public Function Getdateianhang_ordner(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of dateianhang_ordner)
        Dim liste As New ObjectModel.ObservableCollection(Of dateianhang_ordner)

        altatecClient.Init(Nothing)

        Dim SqlBefehl As String = String.Empty
        ' Upper-cases the column list, drops any "DATEIANHANG_ORDNER." prefixes and splits on
        ' commas. For example, "dateianhang_ordner.Name, Sort" gives "NAME" and " SORT", which the
        ' Trim in the loop below turns into NAME and SORT.
        Dim felder() As String = Split(sFelder.ToUpper.Replace("DATEIANHANG_ORDNER.", ""), ",")
        Select Case sFelder
            Case "*"
                If WhereBediengung = String.Empty Then
                    SqlBefehl = "SELECT * FROM dateianhang_ordner;"
                Else
                    SqlBefehl = String.Format("SELECT * FROM dateianhang_ordner WHERE {0}; ", WhereBediengung)
                End If
            Case Else
                If WhereBediengung = String.Empty Then
                    SqlBefehl = String.Format("SELECT {0} FROM dateianhang_ordner;", sFelder)
                Else
                    SqlBefehl = String.Format("SELECT {0} FROM dateianhang_ordner WHERE {1}; ", sFelder, WhereBediengung)
                End If
        End Select

        ' The column list and WHERE text are inserted as given. With sFelder "*" and
        ' WhereBediengung "Parent = 3" this yields "SELECT * FROM dateianhang_ordner WHERE Parent
        ' = 3; ".
        If WhereBediengung = String.Empty Then
            SqlBefehl = String.Format("SELECT {0} FROM dateianhang_ordner;", sFelder)
        Else
            SqlBefehl = String.Format("SELECT {0} FROM dateianhang_ordner WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container and its reader when reading ends, also if a
        ' conversion below throws.
        Using Reader = GetContainer(SqlBefehl, Datenbank)
            If Reader.Reader.HasRows Then
                Do While Reader.Reader.Read
                    Dim obj As New dateianhang_ordner

                    ' Only the exact string "*" takes this branch. " *" or "Name,*" go to the
                    ' column loop, where "*" matches no Case and the fields stay at their
                    ' defaults.
                    If sFelder = "*" Then

                        ' The null checks use positions 0 to 7 while the values are read by name,
                        ' so this relies on SELECT * returning Nummer, Name, Parent, Kommentar,
                        ' Was, DSNummer, Sort and TStamp in that order. A NULL column leaves the
                        ' property at its default, so a NULL Nummer stays -1.
                        If Reader.Reader.IsDBNull(0) Then
                        Else
                            obj.Nummer = Reader.Reader("Nummer")
                        End If
                        If Reader.Reader.IsDBNull(1) Then
                        Else
                            obj.Name = Reader.Reader("Name").ToString
                        End If
                        If Reader.Reader.IsDBNull(2) Then
                        Else
                            obj.Parent = Reader.Reader("Parent")
                        End If
                        If Reader.Reader.IsDBNull(3) Then
                        Else
                            obj.Kommentar = Reader.Reader("Kommentar").ToString
                        End If
                        If Reader.Reader.IsDBNull(4) Then
                        Else
                            obj.Was = Reader.Reader("Was").ToString
                        End If
                        If Reader.Reader.IsDBNull(5) Then
                        Else
                            obj.DSNummer = Reader.Reader("DSNummer")
                        End If
                        If Reader.Reader.IsDBNull(6) Then
                        Else
                            obj.Sort = Reader.Reader("Sort")
                        End If
                        If Reader.Reader.IsDBNull(7) Then
                        Else
                            obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Names that match no Case, such as "NAME AS N" or a column of another
                        ' table, are skipped without error. A column listed twice is simply read
                        ' twice.
                        For Each item As String In felder
                            Select Case item.Trim
                                Case "NUMMER"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) Then
                                    Else
                                        obj.Nummer = Reader.Reader("Nummer")
                                    End If

                                Case "NAME"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Name")) Then
                                    Else
                                        obj.Name = Reader.Reader("Name").ToString
                                    End If

                                Case "PARENT"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Parent")) Then
                                    Else
                                        obj.Parent = Reader.Reader("Parent")
                                    End If

                                Case "KOMMENTAR"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Kommentar")) Then
                                    Else
                                        obj.Kommentar = Reader.Reader("Kommentar").ToString
                                    End If

                                Case "WAS"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Was")) Then
                                    Else
                                        obj.Was = Reader.Reader("Was").ToString
                                    End If

                                Case "DSNUMMER"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("DSNummer")) Then
                                    Else
                                        obj.DSNummer = Reader.Reader("DSNummer")
                                    End If

                                Case "SORT"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Sort")) Then
                                    Else
                                        obj.Sort = Reader.Reader("Sort")
                                    End If

                                Case "TSTAMP"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) Then
                                    Else
                                        obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                                    End If

                            End Select
                        Next
                    End If
                    ' Every returned object keeps the Database it was loaded from.
                    obj.Database = Datenbank
                    liste.Add(obj)
                Loop
            End If
        End Using
        Return liste
    End Function

    ''' <summary>
    ''' Aktualisiert den Datensatz in der Tabelle dateianhang_ordner.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei TRUE wird bei fehlendem Recordset ein neues angelegt.</param>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' If no row with this Nummer exists and AnlegenWennNeu is True, an INSERT is built. Before
        ' that a key is drawn when Nummer is still -1, from Datenbank or from a new Database when
        ' Datenbank is Nothing. In every other case an UPDATE on that Nummer is built, so a
        ' missing row with AnlegenWennNeu False leads to an UPDATE that matches no row.
        Dim existiert As Boolean

        ' HINWEIS Für verschiedene Tabellen kann die Aktion anders aussehen
        existiert = existsRecord("dateianhang_ordner", "Nummer", Me.Nummer, Datenbank)

        Dim sqlBefehl As String = String.Empty
        If existiert = False And AnlegenWennNeu = True Then
            ' Neuen Datensatz anlegen
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("dateianhang_ordner")
            ' Text values go through SqlText and numbers are concatenated as they are. TStamp is
            ' not in the column list, so this method never writes it.
            sqlBefehl = "INSERT INTO dateianhang_ordner(Nummer, Name, Parent, Kommentar, Was, DSNummer, Sort) VALUES (" & Nummer & ", '" & SqlText(Name) & "', " & Parent & ", '" & SqlText(Kommentar) & "', '" & SqlText(Was) & "', " & DSNummer & ", " & Sort & ");"
        Else
            ' Vorhandenen Datensatz aktualisieren
            sqlBefehl = "UPDATE dateianhang_ordner SET Nummer = " & Nummer & ", Name = '" & SqlText(Name) & "', Parent = " & Parent & ", Kommentar = '" & SqlText(Kommentar) & "', Was = '" & SqlText(Was) & "', DSNummer = " & DSNummer & ", Sort = " & Sort & " WHERE Nummer = " & Nummer & ";"
        End If

        ' The result of ExecuteNonQuery is passed through Convert.ToBoolean, which gives False for
        ' a numeric 0 and True for any other number.
        Return Convert.ToBoolean(ExecuteNonQuery(sqlBefehl, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht den Datensatz in der Tabelle dateianhang_ordner der dem Suchkriterium enstpricht.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone, so an object that still has Nummer -1 targets the row with key
        ' -1.
        Dim sql As String = "DELETE FROM dateianhang_ordner WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(ExecuteNonQuery(sql, Datenbank))
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so the statement gets '' rather than an exception. Other
    ''' text has its quote and backslash characters escaped by MySqlHelper.EscapeString so it can
    ''' sit between the single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

#End Region

End Class
