''' <summary>
''' Loads and saves rows of the s_bl2 table, in which Bundesland is text. Each setter raises
''' NotifyPropertyChanged with the property name after storing the value. Gets_bl2 turns a field
''' list plus an optional WHERE text into a SELECT, reads each row into a new s_bl2 and sets its
''' Database to the one queried. Update writes back by Nummer, inserting or updating according to
''' existsRecord and AnlegenWennNeu, and Delete removes the row with that Nummer.
''' </summary>
Public Class s_bl2
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 is the unsaved marker that Update checks before asking ZählerID for a key.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Bundesland As String
    Private _Land As String
    Private _TStamp As DateTime

    Public Sub New()

    End Sub

    Public Sub New(nummer As Long, bundesland As String, land As String, tstamp As DateTime)
        _Nummer = nummer
        _Bundesland = bundesland
        _Land = land
        _TStamp = tstamp
    End Sub

    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property Bundesland() As String
        Get
            Return _Bundesland
        End Get
        Set(value As String)
            _Bundesland = value
            Me.NotifyPropertyChanged("Bundesland")
        End Set
    End Property

    Property Land() As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            Me.NotifyPropertyChanged("Land")
        End Set
    End Property

    Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' Passing "*" reads every column by position. Any other value is treated as a comma list of
    ''' names with an optional "s_bl2." prefix. An empty WhereBediengung leaves out the WHERE
    ''' clause.
    ''' </summary>
    Public Function Gets_bl2(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of altatec.Datenbank.Tabellen.s_bl2)
        Dim ret As New System.Collections.ObjectModel.ObservableCollection(Of s_bl2)

        altatec.altatecClient.Init(Nothing)

        Dim myBefehl As String = String.Empty 'Das SQL Statement

        ' For example "s_bl2.Land,TStamp" becomes "LAND" and "TSTAMP" for the Case labels.
        Dim listOfFields() = Split(sFelder.ToUpper.Replace("S_BL2.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                myBefehl = "SELECT * FROM s_bl2;"
            Else
                myBefehl = String.Format("SELECT * FROM s_bl2 WHERE {0}; ", WhereBediengung)
            End If
        ElseIf WhereBediengung = String.Empty Then
            myBefehl = String.Format("SELECT {0} FROM s_bl2;", sFelder)
        Else
            myBefehl = String.Format("SELECT {0} FROM s_bl2 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        If WhereBediengung = String.Empty Then
            myBefehl = String.Format("SELECT {0} FROM s_bl2;", sFelder)
        Else
            myBefehl = String.Format("SELECT {0} FROM s_bl2 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Rows are read forward once, and the Using block disposes the container afterwards.
        Using con = altatec.Database.MySql.GetContainer(myBefehl, Datenbank)
            If con.Reader.HasRows Then
                While con.Reader.Read = True
                    Dim tmp As New s_bl2


                    ' Ordinals 0 to 3 here rely on the columns arriving as Nummer, Bundesland,
                    ' Land, TStamp.
                    If sFelder = "*" Then

                        If Not con.Reader.IsDBNull(0) Then tmp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                        If Not con.Reader.IsDBNull(1) Then tmp.Bundesland = con.Reader.Item("Bundesland").ToString
                        If Not con.Reader.IsDBNull(2) Then tmp.Land = con.Reader.Item("Land").ToString
                        If Not con.Reader.IsDBNull(3) Then tmp.TStamp = con.Reader.GetDateTime("TStamp")
                    Else
                        ' Unmatched names are ignored, and properties whose columns are not listed
                        ' stay at their defaults. Each listed name must be a result column for
                        ' GetOrdinal to find it.
                        For Each feld As String In listOfFields
                            Select Case feld.Trim
                                Case "NUMMER"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) Then tmp.Nummer = CType(con.Reader.Item("Nummer"), Long)
                                Case "BUNDESLAND"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Bundesland")) Then tmp.Bundesland = con.Reader.Item("Bundesland").ToString
                                Case "LAND"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("Land")) Then tmp.Land = con.Reader.Item("Land").ToString
                                Case "TSTAMP"
                                    If Not con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) Then tmp.TStamp = con.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If

                    ' Binds the loaded object to the Datenbank that was queried.
                    tmp.Database = Datenbank
                    ret.Add(tmp)
                End While
            End If
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Returns ExecuteNonQuery's result. With no existing row and AnlegenWennNeu False, the UPDATE
    ''' branch runs and affects nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("s_bl2", "Nummer", Me.Nummer, Datenbank)
        Dim myStatement As String = String.Empty
        If exists = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database instance is used for ZählerID.
                Me.Nummer = If(Datenbank, New altatec.Database.Database).ZählerID("")
            End If
            ' Bundesland is text in this table, so, unlike in s_bl, it is quoted and escaped. A
            ' Nothing text becomes ''. TStamp is not written.
            myStatement = "INSERT INTO s_bl2(Nummer, Bundesland, Land) " &
            "VALUES (" & Me.Nummer & ", '" & SqlText(Me.Bundesland) & "', '" & SqlText(Me.Land) & "');"
        Else
            ' The WHERE uses the same Nummer that SET assigns, so the key does not change.
            myStatement = "UPDATE s_bl2 " &
            "SET Nummer = " & Me.Nummer & ", Bundesland = '" & SqlText(Me.Bundesland) & "', " &
            "Land = '" & SqlText(Me.Land) & "' " &
            "WHERE " &
            "Nummer = " & Me.Nummer & ";"
        End If
        Return altatec.Database.MySql.ExecuteNonQuery(myStatement, Datenbank)
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Deletes only by Nummer; the object's properties stay as they were.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_bl2 WHERE Nummer = " & Me.Nummer, Datenbank), Boolean)
    End Function

    ''' <summary>
    ''' Returns Nothing for Nothing, otherwise the MySqlHelper.EscapeString result, for use between
    ''' single quotes.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
End Class
