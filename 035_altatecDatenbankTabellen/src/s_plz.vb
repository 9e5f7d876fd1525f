' Maps rows of the s_plz table onto bindable objects and writes them back. Gets_plz builds a
' SELECT from a column list and a where text, runs it through the MySql helper container and turns
' each row into a new s_plz that keeps the Datenbank it was read from. Update checks whether a row
' with the current Nummer exists and then sends either an INSERT or an UPDATE. Before an INSERT it
' draws a new Nummer from the table counter if the object still holds -1. Delete removes the row
' by Nummer, and every text value written passes through SqlText.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports altatec.Database
Imports altatec.Database.MySql
Public Class s_plz
    Inherits EntitieBase

    ''' <summary>
    ''' -1 marks an object without a key yet; Update replaces it with a counter value before
    ''' inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _NeuePLZ As String
    Private _Stadt As String
    Private _Stadtteil As String
    Private _Land As String
    Private _TStamp As DateTime

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the fields directly, so no change notifications are raised while the object is built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal neueplz As String, ByVal stadt As String, ByVal stadtteil As String, ByVal land As String, ByVal tstamp As DateTime)
        _Nummer = nummer
        _NeuePLZ = neueplz
        _Stadt = stadt
        _Stadtteil = stadtteil
        _Land = land
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' Each setter raises the notification with its property name on every assignment, even when
    ''' the value is unchanged.
    ''' </summary>
    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property NeuePLZ() As String
        Get
            Return _NeuePLZ
        End Get
        Set(ByVal value As String)
            _NeuePLZ = value
            NotifyPropertyChanged("NeuePLZ")
        End Set
    End Property

    Property Stadt() As String
        Get
            Return _Stadt
        End Get
        Set(ByVal value As String)
            _Stadt = value
            NotifyPropertyChanged("Stadt")
        End Set
    End Property

    Property Stadtteil() As String
        Get
            Return _Stadtteil
        End Get
        Set(ByVal value As String)
            _Stadtteil = value
            NotifyPropertyChanged("Stadtteil")
        End Set
    End Property

    Property Land() As String
        Get
            Return _Land
        End Get
        Set(ByVal value As String)
            _Land = value
            NotifyPropertyChanged("Land")
        End Set
    End Property

    Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' sFelder is either * or a comma list of column names, optionally prefixed with s_plz.;
    ''' WhereBediengung goes in verbatim after WHERE, and an empty or Nothing value leaves WHERE
    ''' out. A query with no rows gives an empty collection.
    ''' </summary>
    Public Function Gets_plz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_plz)
        Dim result As New ObservableCollection(Of s_plz)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Upper-casing and dropping the table prefix lets the list match the Case labels below:
        ' s_plz.Stadt, Land becomes STADT and " LAND", trimmed when matched. A Nothing sFelder
        ' fails here.
        Dim FelderListe As String() = Split(sFelder.ToUpper.Replace("S_PLZ.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM s_plz;"
            Else
                sql = String.Format("SELECT * FROM s_plz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM s_plz;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM s_plz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This is the statement that is sent; for * with Nummer = 3 it reads SELECT * FROM s_plz
        ' WHERE Nummer = 3; as the branch above does.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM s_plz;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM s_plz WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using container = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim newT As New s_plz
                    ' With * the NULL checks go by position, so the table must hold Nummer,
                    ' NeuePLZ, Stadt, Stadtteil, Land and TStamp in that order. NULL columns leave
                    ' the defaults: -1 and Nothing.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then newT.Nummer = container.Reader.Item("Nummer")
                        If Not container.Reader.IsDBNull(1) Then newT.NeuePLZ = container.Reader.Item("NeuePLZ").ToString
                        If Not container.Reader.IsDBNull(2) Then newT.Stadt = container.Reader.Item("Stadt").ToString
                        If Not container.Reader.IsDBNull(3) Then newT.Stadtteil = container.Reader.Item("Stadtteil").ToString
                        If Not container.Reader.IsDBNull(4) Then newT.Land = container.Reader.Item("Land").ToString
                        If Not container.Reader.IsDBNull(5) Then newT.TStamp = container.Reader.GetDateTime("TStamp")
                    Else
                        ' Only listed columns are read; names without a Case label are skipped.
                        For Each strFeld In FelderListe
                            Select Case strFeld.Trim
                                Case "NUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then newT.Nummer = container.Reader.Item("Nummer")
                                Case "NEUEPLZ" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("NeuePLZ")) Then newT.NeuePLZ = container.Reader.Item("NeuePLZ").ToString
                                Case "STADT" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Stadt")) Then newT.Stadt = container.Reader.Item("Stadt").ToString
                                Case "STADTTEIL" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Stadtteil")) Then newT.Stadtteil = container.Reader.Item("Stadtteil").ToString
                                Case "LAND" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Land")) Then newT.Land = container.Reader.Item("Land").ToString
                                Case "TSTAMP" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then newT.TStamp = container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    newT.Database = Datenbank
                    result.Add(newT)
                End While
            End If
        End Using
        Return result
    End Function


    ''' <summary>
    ''' Returns what ExecuteNonQuery reports. If a row exists or AnlegenWennNeu is False, an UPDATE
    ''' keyed on Nummer is sent, and it changes nothing when no such row exists. Neither statement
    ''' writes TStamp.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        Dim exists = altatec.Database.MySql.existsRecord("s_plz", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            ' The existence check above ran with -1. When Datenbank is Nothing, the counter comes
            ' from a new Database instance.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_plz")
            End If
            sql = "INSERT INTO s_plz(Nummer, NeuePLZ, Stadt, Stadtteil, Land) VALUES (" & Nummer & ", '" & SqlText(NeuePLZ) & "', '" & SqlText(Stadt) & "', '" & SqlText(Stadtteil) & "', '" & SqlText(Land) & "');"
        Else
            sql = "UPDATE s_plz SET Nummer = " & Nummer & ", NeuePLZ = '" & SqlText(NeuePLZ) & "', Stadt = '" & SqlText(Stadt) & "', Stadtteil = '" & SqlText(Stadtteil) & "', Land = '" & SqlText(Land) & "' WHERE Nummer = " & Nummer & ";"
        End If
        result = altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' An object still holding -1 targets Nummer = -1.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        result = altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_plz WHERE Nummer = " & Nummer, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' Nothing is stored as '' rather than NULL; other text is escaped so an apostrophe in a city
    ''' name does not close the quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

End Class
