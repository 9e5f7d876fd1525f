Imports System.Collections.ObjectModel
Imports System.Data.Common
Imports altatec.Database
Imports altatec.MVVM

Public Class werkstattauftraglog
    Inherits EntitieBase
    ''' <summary>
    ''' -1 marks an entry that has no database number yet; Update replaces it with a newly issued
    ''' number before inserting.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _KopfNummer As Int64
    Private _Text As String
    Private _Anwender As String
    Private _Computer As String
    Private _TStamp As DateTime
    Private _Bearbeiter As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so building an entry this way raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(nummer As Int64, kopfnummer As Int64, text As String, anwender As String, computer As String, tstamp As DateTime, bearbeiter As String)
        _Nummer = nummer
        _KopfNummer = kopfnummer
        _Text = text
        _Anwender = anwender
        _Computer = computer
        _TStamp = tstamp
        _Bearbeiter = bearbeiter
    End Sub

    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            ' Notifies on every assignment, even when the value is unchanged, so the loader and
            ' Update's number assignment also raise change events.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property KopfNummer() As Int64
        Get
            Return _KopfNummer
        End Get
        Set(value As Int64)
            _KopfNummer = value
            NotifyPropertyChanged("KopfNummer")
        End Set
    End Property

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
            NotifyPropertyChanged("Text")
        End Set
    End Property

    Public Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set(value As String)
            _Anwender = value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property

    Public Property Computer() As String
        Get
            Return _Computer
        End Get
        Set(value As String)
            _Computer = value
            NotifyPropertyChanged("Computer")
        End Set
    End Property

    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Bearbeiter() As String
        Get
            Return _Bearbeiter
        End Get
        Set(value As String)
            _Bearbeiter = value
            NotifyPropertyChanged("Bearbeiter")
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty collection, never Nothing, when no row matches; a null sFelder fails at
    ''' ToUpper.
    ''' </summary>
    Function Getwerkstattauftraglog(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of werkstattauftraglog)
        Dim Result = New ObservableCollection(Of werkstattauftraglog)
        Dim s = String.Empty

        altatecClient.Init(Nothing)

        s = String.Empty

        ' Normalises the requested field list for matching below, e.g.
        ' "werkstattauftraglog.Nummer, Text" becomes {"NUMMER", " TEXT"}, whose entries are
        ' trimmed at the Select Case.
        Dim felder = Split(sFelder.ToUpper.Replace("WERKSTATTAUFTRAGLOG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                s = "SELECT * FROM werkstattauftraglog;"
            Else
                s = $"SELECT * FROM werkstattauftraglog WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                s = $"SELECT {sFelder} FROM werkstattauftraglog;"
            Else
                s = $"SELECT {sFelder} FROM werkstattauftraglog WHERE {WhereBediengung}; "
            End If
        End If

        ' This is the statement that is sent: sFelder and WhereBediengung go in verbatim, and
        ' because VB treats Nothing = String.Empty as True, a missing condition means no WHERE
        ' clause.
        If WhereBediengung = String.Empty Then
            s = $"SELECT {sFelder} FROM werkstattauftraglog;"
        Else
            s = $"SELECT {sFelder} FROM werkstattauftraglog WHERE {WhereBediengung}; "
        End If

        Using gcon = altatec.Database.MySql.GetContainer(s, Datenbank)
            If gcon.Reader.HasRows Then
                While gcon.Reader.Read
                    Dim Item = New werkstattauftraglog

                    ' With "*" the null checks use ordinals 0 to 6, so they depend on the table's
                    ' columns being in the order Nummer, KopfNummer, Text, Anwender, Computer,
                    ' TStamp, Bearbeiter.
                    If sFelder = "*" Then
                        If Not gcon.Reader.IsDBNull(0) Then
                            ' Reader returns Object, and VB converts it implicitly to Int64 here.
                            Item.Nummer = gcon.Reader("Nummer")
                        End If
                        If Not gcon.Reader.IsDBNull(1) Then
                            Item.KopfNummer = gcon.Reader("KopfNummer")
                        End If
                        If Not gcon.Reader.IsDBNull(2) Then
                            Item.Text = gcon.Reader("Text").ToString
                        End If
                        If Not gcon.Reader.IsDBNull(3) Then
                            Item.Anwender = gcon.Reader("Anwender").ToString
                        End If
                        If Not gcon.Reader.IsDBNull(4) Then
                            Item.Computer = gcon.Reader("Computer").ToString
                        End If
                        If Not gcon.Reader.IsDBNull(5) Then
                            Item.TStamp = gcon.Reader.GetDateTime("TStamp")
                        End If
                        If Not gcon.Reader.IsDBNull(6) Then
                            Item.Bearbeiter = gcon.Reader("Bearbeiter").ToString
                        End If
                    Else
                        ' Only listed fields are filled; the rest keep their defaults, e.g. Nummer
                        ' stays -1 if it was not selected. Names not in the cases below are
                        ' ignored.
                        For Each Feld In felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal throws if the listed column is not in the result,
                                    ' e.g. when it was selected under an alias.
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("Nummer")) Then
                                        Item.Nummer = gcon.Reader("Nummer")
                                    End If
                                Case "KOPFNUMMER"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("KopfNummer")) Then
                                        Item.KopfNummer = gcon.Reader("KopfNummer")
                                    End If
                                Case "TEXT"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("Text")) Then
                                        Item.Text = gcon.Reader("Text").ToString
                                    End If
                                Case "ANWENDER"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("Anwender")) Then
                                        Item.Anwender = gcon.Reader("Anwender").ToString
                                    End If
                                Case "COMPUTER"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("Computer")) Then
                                        Item.Computer = gcon.Reader("Computer").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("TStamp")) Then
                                        Item.TStamp = gcon.Reader.GetDateTime("TStamp")
                                    End If
                                Case "BEARBEITER"
                                    If Not gcon.Reader.IsDBNull(gcon.Reader.GetOrdinal("Bearbeiter")) Then
                                        Item.Bearbeiter = gcon.Reader("Bearbeiter").ToString
                                    End If
                            End Select
                        Next
                    End If

                    ' Each loaded item keeps the database it was read from.
                    Item.Database = Datenbank

                    Result.Add(Item)
                End While
            End If
        End Using

        Return Result
    End Function

    ''' <summary>
    ''' Makes a value fit inside a single-quoted MySQL literal: Nothing becomes an empty string, and
    ''' backslashes and quotes are doubled, e.g. it's a\b becomes it''s a\\b. Unset text fields are
    ''' therefore stored as empty strings, not NULL.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        Return If(value, String.Empty).Replace("\", "\\").Replace("'", "''")
    End Function

    Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim sql = String.Empty
        'prüfen ob Eintrag schon vorhanden ist
        'Wenn der Eintrag nicht vorhanden ist
        Dim neu = altatec.Database.MySql.existsRecord("werkstattauftraglog", "Nummer", Nummer, Datenbank)
        ' An INSERT is built only when existsRecord reports no row with this Nummer and
        ' AnlegenWennNeu is True; in every other case an UPDATE is built, which changes no row if
        ' the entry does not exist.
        If Not neu And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' The number comes from ZählerID on the given database, or on a new Database when
                ' Datenbank is Nothing.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("werkstattauftraglog")
            End If
            ' TStamp is written to the second with fractional seconds dropped; an unset TStamp is
            ' written as 0001-01-01 00:00:00.
            sql = $"INSERT INTO werkstattauftraglog(Nummer, KopfNummer, Text, Anwender, Computer, TStamp, Bearbeiter) VALUES ({Nummer}, {KopfNummer}, '{SqlText(Text)}', '{SqlText(Anwender)}', '{SqlText(Computer)}', '{TStamp:yyyy-MM-dd HH:mm:ss}', '{SqlText(Bearbeiter)}');"
        Else
            'Eintrag schon vorhanden
            sql = $"UPDATE werkstattauftraglog SET Nummer = {Nummer}, KopfNummer = {KopfNummer}, Text = '{SqlText(Text)}', Anwender = '{SqlText(Anwender)}', Computer = '{SqlText(Computer)}', TStamp = '{TStamp:yyyy-MM-dd HH:mm:ss}', Bearbeiter = '{SqlText(Bearbeiter)}' WHERE Nummer = {Nummer};"
        End If
        Return altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
    End Function

    Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Matches only on Nummer; the other fields play no part in which row is removed.
        Dim sql = "DELETE FROM werkstattauftraglog WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank))
    End Function

End Class
