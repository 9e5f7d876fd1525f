Imports altatec.Database
Imports altatec.Database.MySql
Imports altatec.Options

Public Class devices   ' TABLE 
    Inherits MVVM.EntitieBase

#Region "Klassenlevel Variablen"
    ''' <summary>
    ''' Minus one marks a device without a key yet. Update swaps it for a counter value before an
    ''' INSERT, and Delete would otherwise target ID = -1.
    ''' </summary>
    Private _ID As Int64 = -1
    Private _Name As String
    Private _Seriennummer As String
    Private _Hash As String
    Private _TStamp As Date
#End Region
#Region "Construktoren"
    ''' <summary>
    ''' Leaves ID at -1, so a later Update with AnlegenWennNeu = True draws a new key.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the fields directly, so no NotifyPropertyChanged is raised while constructing.
    ''' </summary>
    Public Sub New(ByVal id As Int64, ByVal name As String, ByVal seriennummer As String, ByVal hash As String, ByVal tstamp As Date)
        _ID = id
        _Name = name
        _Seriennummer = seriennummer
        _Hash = hash
        _TStamp = tstamp
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Each setter below raises NotifyPropertyChanged with its property name after storing the
    ''' value, whether or not the value changed.
    ''' </summary>
    Public Property ID As Int64
        Get
            Return _ID
        End Get
        Set(value As Int64)
            _ID = value
            NotifyPropertyChanged("ID")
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
    Public Property Seriennummer As String
        Get
            Return _Seriennummer
        End Get
        Set(value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer")
        End Set
    End Property
    Public Property Hash As String
        Get
            Return _Hash
        End Get
        Set(value As String)
            _Hash = value
            NotifyPropertyChanged("Hash")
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
    ''' Queries devices with the given columns and WHERE text through GetContainer and returns one
    ''' devices object per row. No rows gives an empty collection. sFelder must not be Nothing,
    ''' since ToUpper is called on it.
    ''' </summary>
    Public Function Getdevices(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of devices)
        Dim liste As New ObjectModel.ObservableCollection(Of devices)

        altatecClient.Init(Nothing)

        Dim SqlBefehl As String = String.Empty
        ' For example, "devices.ID, Hash" becomes "ID" and " HASH", which the loop trims to ID and
        ' HASH. Column names are therefore compared in upper case, whatever case the caller used.
        Dim felder() As String = Split(sFelder.ToUpper.Replace("DEVICES.", ""), ",")
        Select Case sFelder
            Case "*"
                If WhereBediengung = String.Empty Then
                    SqlBefehl = "SELECT * FROM devices;"
                Else
                    SqlBefehl = String.Format("SELECT * FROM devices WHERE {0}; ", WhereBediengung)
                End If
            Case Else
                If WhereBediengung = String.Empty Then
                    SqlBefehl = String.Format("SELECT {0} FROM devices;", sFelder)
                Else
                    SqlBefehl = String.Format("SELECT {0} FROM devices WHERE {1}; ", sFelder, WhereBediengung)
                End If
        End Select

        ' With sFelder "ID, Name" and an empty WhereBediengung the statement is "SELECT ID, Name
        ' FROM devices;".
        If WhereBediengung = String.Empty Then
            SqlBefehl = String.Format("SELECT {0} FROM devices;", sFelder)
        Else
            SqlBefehl = String.Format("SELECT {0} FROM devices WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The container and its reader are disposed when the Using block ends, including when a
        ' read below throws.
        Using Reader = GetContainer(SqlBefehl, Datenbank)
            If Reader.Reader.HasRows Then
                Do While Reader.Reader.Read
                    Dim obj As New devices

                    ' Only the exact string "*" takes this branch. Any other text, including " *",
                    ' is read column by column below.
                    If sFelder = "*" Then

                        ' Positions 0 to 4 are checked for NULL but values are read by name, so
                        ' the table's column order must be ID, Name, Seriennummer, Hash, TStamp. A
                        ' NULL keeps the default, so ID stays -1 and Name stays Nothing.
                        If Reader.Reader.IsDBNull(0) Then
                        Else
                            obj.ID = Reader.Reader("ID")
                        End If
                        If Reader.Reader.IsDBNull(1) Then
                        Else
                            obj.Name = Reader.Reader("Name").ToString
                        End If
                        If Reader.Reader.IsDBNull(2) Then
                        Else
                            obj.Seriennummer = Reader.Reader("Seriennummer").ToString
                        End If
                        If Reader.Reader.IsDBNull(3) Then
                        Else
                            obj.Hash = Reader.Reader("Hash").ToString
                        End If
                        If Reader.Reader.IsDBNull(4) Then
                        Else
                            obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Unmatched names are ignored, so a column missing from this Select Case
                        ' is never copied into the object.
                        For Each item As String In felder
                            Select Case item.Trim
                                Case "ID"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("ID")) Then
                                    Else
                                        obj.ID = Reader.Reader("ID")
                                    End If

                                Case "NAME"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Name")) Then
                                    Else
                                        obj.Name = Reader.Reader("Name").ToString
                                    End If

                                Case "SERIENNUMMER"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Seriennummer")) Then
                                    Else
                                        obj.Seriennummer = Reader.Reader("Seriennummer").ToString
                                    End If

                                Case "HASH"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Hash")) Then
                                    Else
                                        obj.Hash = Reader.Reader("Hash").ToString
                                    End If

                                Case "TSTAMP"

                                    If Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) Then
                                    Else
                                        obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                                    End If

                            End Select
                        Next
                    End If
                    ' The Database passed in is stored on each object.
                    obj.Database = Datenbank
                    liste.Add(obj)
                Loop
            End If
        End Using
        Return liste
    End Function

    ''' <summary>
    ''' Aktualisiert den Datensatz in der Tabelle devices.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei TRUE wird bei fehlendem Recordset ein neues angelegt.</param>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by ID. A missing row with AnlegenWennNeu True gives an INSERT, with
        ' a new key drawn when ID is -1, using a new Database when Datenbank is Nothing. Otherwise
        ' an UPDATE on that ID is built, which matches no row if the device does not exist.
        Dim existiert As Boolean

        ' HINWEIS Für verschiedene Tabellen kann die Aktion anders aussehen
        existiert = existsRecord("devices", "ID", Me.ID, Datenbank)

        Dim sqlBefehl As String = String.Empty
        If existiert = False And AnlegenWennNeu = True Then
            ' Neuen Datensatz anlegen
            If ID = -1 Then ID = If(Datenbank, New Database.Database()).ZählerID("devices")
            ' TStamp is not written. The three text fields are escaped with SqlText and ID is
            ' concatenated as a number.
            sqlBefehl = "INSERT INTO devices(ID, Name, Seriennummer, Hash) VALUES (" & ID & ", '" & SqlText(Name) & "', '" & SqlText(Seriennummer) & "', '" & SqlText(Hash) & "');"
        Else
            ' Vorhandenen Datensatz aktualisieren
            sqlBefehl = "UPDATE devices SET ID = " & ID & ", Name = '" & SqlText(Name) & "', Seriennummer = '" & SqlText(Seriennummer) & "', Hash = '" & SqlText(Hash) & "' WHERE ID = " & ID & ";"
        End If

        ' A numeric 0 from ExecuteNonQuery turns into False, any other number into True.
        Return Convert.ToBoolean(ExecuteNonQuery(sqlBefehl, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht den Datensatz in der Tabelle devices der dem Suchkriterium enstpricht.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Removes only the row whose ID equals this object's ID, so an unsaved object with ID -1
        ' targets key -1.
        Dim sql As String = "DELETE FROM devices WHERE ID = " & ID
        Return Convert.ToBoolean(ExecuteNonQuery(sql, Datenbank))
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string and escapes quotes and backslashes in other text with
    ''' MySqlHelper.EscapeString, so the value can stand between single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

#End Region

End Class
