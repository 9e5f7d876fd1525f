' Maps rows of the s_region table, each holding a Nummer and a Bundesland, onto bindable objects.
' Gets_region turns a column list and a where text into a SELECT and builds one s_region per
' returned row, keeping the Datenbank on each. Update looks up the Nummer first and then inserts
' or updates. For an INSERT it fetches a new Nummer from the s_region counter when the object
' still holds -1. Delete removes by Nummer.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports altatec.Database
Imports altatec.Database.MySql
Public Class s_region
    Inherits EntitieBase

    ''' <summary>
    ''' Default -1 means no key assigned; Update treats it as the signal to draw one.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Bundesland As String
    Private _TStamp As DateTime

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns fields without raising notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal bundesland As String, ByVal tstamp As DateTime)
        _Nummer = nummer
        _Bundesland = bundesland
        _TStamp = tstamp
    End Sub

    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property Bundesland() As String
        Get
            Return _Bundesland
        End Get
        Set(ByVal value As String)
            _Bundesland = value
            NotifyPropertyChanged("Bundesland")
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
    ''' Takes * or a comma list such as s_region.Bundesland; an empty or Nothing where text selects
    ''' all rows, and no rows yield an empty collection.
    ''' </summary>
    Public Function Gets_region(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of s_region)
        Dim result As New ObservableCollection(Of s_region)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' The upper-cased, prefix-free list drives the Case matching below; entries are trimmed
        ' there, so spaces after commas do not matter.
        Dim FelderListe As String() = Split(sFelder.ToUpper.Replace("S_REGION.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM s_region;"
            Else
                sql = String.Format("SELECT * FROM s_region WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM s_region;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM s_region WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement sent is built here; for * it has the same text as the branch above.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM s_region;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM s_region WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using container = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read
                    Dim newT As New s_region
                    ' Positional NULL checks assume the column order Nummer, Bundesland, TStamp.
                    If sFelder = "*" Then
                        If Not container.Reader.IsDBNull(0) Then newT.Nummer = container.Reader.Item("Nummer")
                        If Not container.Reader.IsDBNull(1) Then newT.Bundesland = container.Reader.Item("Bundesland").ToString
                        If Not container.Reader.IsDBNull(2) Then newT.TStamp = container.Reader.GetDateTime("TStamp")
                    Else
                        ' Unlisted properties keep their defaults; unknown names are ignored.
                        For Each strFeld In FelderListe
                            Select Case strFeld.Trim
                                Case "NUMMER" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) Then newT.Nummer = container.Reader.Item("Nummer")
                                Case "BUNDESLAND" : If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bundesland")) Then newT.Bundesland = container.Reader.Item("Bundesland").ToString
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
    ''' INSERT only when no row with this Nummer exists and AnlegenWennNeu is True; otherwise an
    ''' UPDATE on Nummer, which matches nothing for an absent row. TStamp is not written.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        Dim exists = altatec.Database.MySql.existsRecord("s_region", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            ' Drawn after the existence check, which therefore looked for -1; a Nothing Datenbank
            ' falls back to a new Database instance.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_region")
            End If
            sql = "INSERT INTO s_region(Nummer, Bundesland) VALUES (" & Nummer & ", '" & SqlText(Bundesland) & "');"
        Else
            sql = "UPDATE s_region SET Nummer = " & Nummer & ", Bundesland = '" & SqlText(Bundesland) & "' WHERE Nummer = " & Nummer & ";"
        End If
        result = altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' Returns the result of ExecuteNonQuery for the delete by Nummer.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Dim result As Boolean
        result = altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_region WHERE Nummer = " & Nummer, Datenbank)
        Return result
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string and escapes quote characters so Bundesland stays inside
    ''' its literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function

End Class
