Imports MySql.Data.MySqlClient

''' <summary>
''' Klasse für Datensätze in der Tabelle zaltatraasp
''' </summary>
Public Class zaltatraasp
    Inherits altatec.MVVM.EntitieBase

#Region "Klassenvariablen"
    ''' <summary>
    ''' Maps rows of the MySQL table zaltatraasp onto objects that raise change notifications, and
    ''' writes them back. Getzaltatraasp builds a SELECT from a field list and optional WHERE text,
    ''' reads each row through a container from altatec.Database.MySql, and returns the filled
    ''' objects tagged with their database. Update chooses INSERT or UPDATE by checking whether a
    ''' row with the current Nummer exists, and draws a new Nummer from ZählerID when the object
    ''' still holds -1. Delete removes the row by Nummer. Nummer starts at -1, which is the value
    ''' Update treats as not yet numbered.
    ''' </summary>
    Private _Nummer As Long = -1

#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Leaves Nummer at -1, so a later Update with AnlegenWennNeu assigns a counter value;
    ''' Getzaltatraasp creates each row object through this constructor.
    ''' </summary>
    Sub New() : End Sub

    ''' <summary>
    ''' Initialisiert eine Instanz der Klasse zaltatraasp
    ''' </summary>
    Sub New(ByVal nummer As Long,ByVal aspnummer As Long,ByVal test123 As String,ByVal tstamp As DateTime)
        ' Fields are set directly rather than through the properties, so construction raises no
        ' NotifyPropertyChanged calls.
        _Nummer = nummer
        _ASPNummer = aspnummer
        _Test123 = test123
        _TStamp = tstamp
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Property Nummer
    ''' </summary>
    ''' <remarks>Mapping auf das Feld Nummer in der Tabelle zaltatraasp</remarks>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _ASPNummer As Long
    ''' <summary>
    ''' Property ASPNummer
    ''' </summary>
    ''' <remarks>Mapping auf das Feld ASPNummer in der Tabelle zaltatraasp</remarks>
    Public Property ASPNummer() As Long
        Get
            Return _ASPNummer
        End Get
        Set(value As Long)
            _ASPNummer = value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Private _Test123 As String
    ''' <summary>
    ''' Property Test123
    ''' </summary>
    ''' <remarks>Mapping auf das Feld Test123 in der Tabelle zaltatraasp</remarks>
    Public Property Test123() As String
        Get
            Return _Test123
        End Get
        Set(value As String)
            _Test123 = value
            NotifyPropertyChanged("Test123")
        End Set
    End Property
    Private _TStamp As DateTime
    ''' <summary>
    ''' Property TStamp
    ''' </summary>
    ''' <remarks>Mapping auf das Feld TStamp in der Tabelle zaltatraasp</remarks>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methoden"
    '''<summary>
    ''' Gibt Datensätze aus der Tabelle zaltatraasp zurück
    '''</summary>
    Public Function Getzaltatraasp(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of zaltatraasp)
        Dim retcol As New ObjectModel.ObservableCollection(Of zaltatraasp)
        altatecClient.Init(Nothing)
        Dim Statement As String = String.Empty
        ' The field list is upper-cased and stripped of the table prefix, so "zaltatraasp.Nummer,
        ' TStamp" becomes "NUMMER" and " TSTAMP", which the Trim in the Select Case below matches;
        ' the unchanged sFelder still goes into the SQL text.
        Dim Felder() As String = Split(sFelder.ToUpper().Replace("ZALTATRAASP.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Statement = "SELECT * FROM zaltatraasp;"
            Else
                Statement = String.Format("SELECT * FROM zaltatraasp WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Statement = String.Format("SELECT {0} FROM zaltatraasp;", sFelder)
            Else
                Statement = String.Format("SELECT {0} FROM zaltatraasp WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        If WhereBediengung = String.Empty Then
            Statement = String.Format("SELECT {0} FROM zaltatraasp;", sFelder)
        Else
            Statement = String.Format("SELECT {0} FROM zaltatraasp WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The container is disposed at End Using, including when reading a row throws.
        Using Dispose = altatec.Database.MySql.GetContainer(Statement, Datenbank)
            If Dispose.Reader.HasRows Then
                While Dispose.Reader.Read
                    Dim zaltatraasp As New zaltatraasp
                    ' With "*", null checks use column positions 0 to 3, so they rely on the table
                    ' order Nummer, ASPNummer, Test123, TStamp, while the values are fetched by
                    ' name.
                    If sFelder = "*" Then
                        If Not Dispose.Reader.IsDBNull(0) Then zaltatraasp.Nummer = CType(Dispose.Reader.Item("Nummer"), Long)
                        If Not Dispose.Reader.IsDBNull(1) Then zaltatraasp.ASPNummer = CType(Dispose.Reader.Item("ASPNummer"), Long)
                        If Not Dispose.Reader.IsDBNull(2) Then zaltatraasp.Test123 = Dispose.Reader.Item("Test123").ToString
                        If Not Dispose.Reader.IsDBNull(3) Then zaltatraasp.TStamp = Dispose.Reader.GetDateTime("TStamp")
                    Else
                        ' Only requested columns are looked up by name, because GetOrdinal on a
                        ' column absent from the result set would fail; names that match no Case
                        ' are ignored and leave the default value.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Dispose.Reader.IsDBNull(Dispose.Reader.GetOrdinal("Nummer")) Then zaltatraasp.Nummer = CType(Dispose.Reader.Item("Nummer"), Long)
                                Case "ASPNUMMER"
                                    If Not Dispose.Reader.IsDBNull(Dispose.Reader.GetOrdinal("ASPNummer")) Then zaltatraasp.ASPNummer = CType(Dispose.Reader.Item("ASPNummer"), Long)
                                Case "TEST123"
                                    If Not Dispose.Reader.IsDBNull(Dispose.Reader.GetOrdinal("Test123")) Then zaltatraasp.Test123 = Dispose.Reader.Item("Test123").ToString
                                Case "TSTAMP"
                                    If Not Dispose.Reader.IsDBNull(Dispose.Reader.GetOrdinal("TStamp")) Then zaltatraasp.TStamp = Dispose.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each returned object records the database it was read from.
                    zaltatraasp.Database = Datenbank
                    retcol.Add(zaltatraasp)
                End While
            End If
        End Using
        Return retcol
    End Function

    '''<summary>
    ''' Aktualisiert einen Datensatz in der Tabelle zaltatraasp oder legt einen neuen Datensatz an
    '''</summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check by Nummer alone decides which statement is built.
        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("zaltatraasp", "Nummer", Nummer, Datenbank)
        Dim Statement As String = String.Empty
        ' When the row is missing and AnlegenWennNeu is False, the UPDATE branch is taken, and its
        ' WHERE clause matches no row.
        If Not Exists And AnlegenWennNeu Then
            ' If Datenbank is Nothing, a new Database object supplies the counter value; setting
            ' it through the property notifies listeners of the new Nummer.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("zaltatraasp")
            ' A Nothing Test123 is written as an empty string, and the text is escaped with
            ' MySqlHelper.EscapeString; TStamp is not part of the statement.
            Statement = "INSERT INTO zaltatraasp(Nummer, ASPNummer, Test123) VALUES (" & _
                Nummer & ", " & _
                ASPNummer & ", '" & _
                MySqlHelper.EscapeString(If(Test123, "")) & "');"
        Else
            Statement = "UPDATE zaltatraasp SET " & _
                "Nummer = " & Nummer & ", " & _
                "ASPNummer = " & ASPNummer & ", " & _
                "Test123 = '" & MySqlHelper.EscapeString(If(Test123, "")) & "' " & _
                "WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Statement, Datenbank))
    End Function

    '''<summary>
    ''' Löscht einen Datensatz aus der Tabelle zaltatraasp
    '''</summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The result is converted to Boolean the same way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM zaltatraasp WHERE Nummer = " & Nummer, Datenbank))
    End Function

#End Region

End Class
