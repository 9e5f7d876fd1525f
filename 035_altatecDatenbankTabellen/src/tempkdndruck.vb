' Maps rows of the MySQL table tempkdndruck to change-notifying entity objects and writes them
' back. Gettempkdndruck builds a SELECT from a caller-supplied column list and WHERE text, then
' fills one object per row, copying only the columns it was asked for. Update checks whether a row
' with the object's Nummer exists and chooses INSERT or UPDATE from that. Delete removes by
' Nummer. String values pass through SqlWert before being quoted into the SQL text, and Nummer is
' the key that every write path uses.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class tempkdndruck
    Inherits altatec.MVVM.EntitieBase
    ''' <summary>
    ''' -1 marks an object whose key has not been assigned yet; Update swaps it for a counter value
    ''' before inserting.
    ''' </summary>
    Dim _Nummer As Long = -1
    Dim _ALTATECNummer As Long
    Dim _FB1 As String
    Dim _User As String
    Dim _TStamp As DateTime
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Writes the backing fields directly, so no property-change notification is raised during
    ''' construction.
    ''' </summary>
    Public Sub New(nummer As Long, emisnummer As Long, fb1 As String, user As String, tstamp As DateTime)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _FB1 = fb1
        _User = user
        _TStamp = tstamp
    End Sub
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with its own property
    ''' name, which also happens while Gettempkdndruck fills a freshly read object.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set
            _ALTATECNummer = Value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property FB1() As String
        Get
            Return _FB1
        End Get
        Set
            _FB1 = Value
            NotifyPropertyChanged("FB1")
        End Set
    End Property
    Public Property User() As String
        Get
            Return _User
        End Get
        Set
            _User = Value
            NotifyPropertyChanged("User")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Function Gettempkdndruck(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tempkdndruck)
        Dim returnList As New ObservableCollection(Of tempkdndruck)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' This upper-cased, prefix-stripped copy is used only to pick columns when reading; the
        ' SQL text keeps sFelder as given. Example: "tempkdndruck.Nummer, FB1" becomes "NUMMER,
        ' FB1", splits into "NUMMER" and " FB1", and both match after Trim.
        Dim felder As String() = Split(sFelder.ToUpper.Replace("TEMPKDNDRUCK" & ".", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempkdndruck;"
            Else
                sSQL = String.Format("SELECT * FROM tempkdndruck WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempkdndruck;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempkdndruck WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' In Visual Basic a WHERE text of Nothing also compares equal to String.Empty, so it
        ' yields a query without a WHERE clause.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempkdndruck;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempkdndruck WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using conti = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            Dim reader = conti.Reader
            ' With no rows the loop is skipped and an empty collection is returned; Using disposes
            ' the container either way.
            If reader.HasRows Then
                While reader.Read()
                    Dim neu As New tempkdndruck
                    ' With "*" the null checks go by position and rely on the column order Nummer,
                    ' ALTATECNummer, FB1, User, TStamp, while the values are fetched by name.
                    If sFelder = "*" Then
                        If Not reader.IsDBNull(0) Then neu.Nummer = CType(reader.Item("Nummer"), Long)
                        If Not reader.IsDBNull(1) Then neu.ALTATECNummer = CType(reader.Item("ALTATECNummer"), Long)
                        If Not reader.IsDBNull(2) Then neu.FB1 = reader.Item("FB1").ToString
                        If Not reader.IsDBNull(3) Then neu.User = reader.Item("User").ToString
                        If Not reader.IsDBNull(4) Then neu.TStamp = reader.GetDateTime("TStamp")

                    Else
                        ' Names the Select Case does not know are skipped. Properties that are not
                        ' listed keep their defaults, for example Nummer stays -1.
                        For Each Feld In felder
                            Select Case Feld.Trim

                                Case "NUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Nummer")) Then neu.Nummer = CType(reader.Item("Nummer"), Long)
                                ' Both spellings fill ALTATECNummer from the column of that name.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ALTATECNummer")) Then neu.ALTATECNummer = CType(reader.Item("ALTATECNummer"), Long)
                                Case "FB1"
                                    If Not reader.IsDBNull(reader.GetOrdinal("FB1")) Then neu.FB1 = reader.Item("FB1").ToString
                                Case "USER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("User")) Then neu.User = reader.Item("User").ToString
                                Case "TSTAMP"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TStamp")) Then neu.TStamp = reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Each object keeps the database it was read from.
                    neu.Database = Datenbank
                    returnList.Add(neu)
                End While
            End If
        End Using
        Return returnList
    End Function
    ''' <summary>
    ''' A row is inserted only when none with this Nummer exists and AnlegenWennNeu is True. In
    ''' every other case an UPDATE keyed on Nummer is sent, which changes nothing if the row is
    ''' missing. Convert.ToBoolean makes a non-zero result True.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim vorhandeneDatensatz As Boolean = altatec.Database.MySql.existsRecord("tempkdndruck", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If Not vorhandeneDatensatz And AnlegenWennNeu Then
            ' Draws a new key from ZählerID for this table; when Datenbank is Nothing, a new
            ' Database instance serves that call.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempkdndruck")
            End If

            ' A Nothing from SqlWert concatenates as an empty string, so a missing FB1 or User is
            ' stored as ''. TStamp is not in the column list.
            sSQL = "INSERT INTO tempkdndruck(Nummer, ALTATECNummer, FB1, User) VALUES (" & _
                Nummer & ", " & _
                ALTATECNummer & ", '" & _
                SqlWert(FB1) & "', '" & _
                SqlWert(User) & "');"
        Else

            sSQL = "UPDATE tempkdndruck SET Nummer = " & Nummer & _
                ", ALTATECNummer = " & ALTATECNummer & _
                ", FB1 = '" & SqlWert(FB1) & _
                "', User = '" & SqlWert(User) & _
                "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
    ''' <summary>
    ''' Deletes the row whose key equals the current Nummer and reports the result the same way
    ''' Update does.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempkdndruck WHERE Nummer = " & Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' MySqlHelper.EscapeString escapes quotes and other special characters so that the value can
    ''' sit between the single quotes the callers add.
    ''' </summary>
    Private Shared Function SqlWert(wert As String) As String
        If wert Is Nothing Then Return Nothing
        Return MySqlHelper.EscapeString(wert)
    End Function
End Class
