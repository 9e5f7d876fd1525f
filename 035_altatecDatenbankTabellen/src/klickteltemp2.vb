Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports MySql.Data
Imports MySql.Data.MySqlClient


Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' Maps rows of the MySQL table klickteltemp2 to objects whose property setters raise
''' NotifyPropertyChanged, and writes those objects back. Nummer is the key used by all three
''' database methods. Update asks whether a row with that Nummer exists, then builds an INSERT or an
''' UPDATE string whose text values pass through SqlText. Delete removes the row with the same
''' Nummer. Getklickteltemp2 builds a SELECT from a column list and a WHERE text, and creates one
''' new object per returned row, filling only the requested columns.
''' </summary>
Public Class klickteltemp2
    Inherits EntitieBase
#Region "Eigenschaften"
    ''' <summary>
    ''' The start value -1 marks an object without a number yet; Update replaces it with a counter
    ''' value before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Computername As String
    Private _Name As String
    Private _Strasse As String
    Private _PLZ As String
    Private _Ort As String
    Private _Telefon As String
    Private _TStamp As DateTime
    ''' <summary>
    ''' Every setter raises NotifyPropertyChanged with the property name, even when the new value
    ''' equals the old one.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            Me.NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Computername() As String
        Get
            Return Me._Computername
        End Get
        Set(ByVal value As String)
            Me._Computername = value
            Me.NotifyPropertyChanged("Computername")
        End Set
    End Property
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me._Name = value
            Me.NotifyPropertyChanged("Name")
        End Set
    End Property
    Public Property Strasse() As String
        Get
            Return Me._Strasse
        End Get
        Set(ByVal value As String)
            Me._Strasse = value
            Me.NotifyPropertyChanged("Strasse")
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return Me._PLZ
        End Get
        Set(ByVal value As String)
            Me._PLZ = value
            Me.NotifyPropertyChanged("PLZ")
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return Me._Ort
        End Get
        Set(ByVal value As String)
            Me._Ort = value
            Me.NotifyPropertyChanged("Ort")
        End Set
    End Property
    Public Property Telefon() As String
        Get
            Return Me._Telefon
        End Get
        Set(ByVal value As String)
            Me._Telefon = value
            Me.NotifyPropertyChanged("Telefon")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As DateTime)
            Me._TStamp = value
            Me.NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region "Konstruktoren"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes the backing fields directly, so building an object this way raises no change
    ''' notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal computername As String, ByVal name As String, ByVal strasse As String, ByVal plz As String, ByVal ort As String, ByVal telefon As String, ByVal tstamp As DateTime)
        Me._Nummer = nummer
        Me._Computername = computername
        Me._Name = name
        Me._Strasse = strasse
        Me._PLZ = plz
        Me._Ort = ort
        Me._Telefon = telefon
        Me._TStamp = tstamp
    End Sub
#End Region
#Region "Functions"
    ''' <summary>
    ''' Nothing becomes an empty string, so a missing value is stored as '' rather than NULL; other
    ''' text is escaped by MySqlHelper.EscapeString so it can sit inside single quotes.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function
    ''' <summary>
    ''' Legt einen neuen Datensatz in der Datenbank an, sollte er noch nicht vorhanden sein.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn auf True gesetzt wird, wird, wenn der Datensatz noch nicht in der DB vorhanden ist, ein neuer Datensatz angelegt, ansonsten wird lediglich ein Update auf einen bereits bestehenden Datensatz durchgeführt.</param>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is decided only by Nummer, so an object still holding -1 is checked against a
        ' row numbered -1.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("klickteltemp2", "Nummer", Me.Nummer, Datenbank)
        Dim strSQL As String = String.Empty
        ' INSERT runs only when the row is absent and AnlegenWennNeu is True. In every other case
        ' UPDATE runs; for example, with Nummer 5 absent and AnlegenWennNeu False, UPDATE ...
        ' WHERE Nummer = 5 matches no row.
        If exists = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then
                ' When Datenbank is Nothing, the counter is read through a newly created Database.
                ' The number is assigned through the property, which raises a change notification.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("klickteltemp2")
            End If
            ' TStamp is not part of the column list, so it is not written here.
            strSQL = "INSERT INTO klickteltemp2(Nummer, Computername, Name, Strasse, PLZ, Ort, Telefon) VALUES (" & Me.Nummer & ", '" & SqlText(Me.Computername) & "', '" & SqlText(Me.Name) & "', '" & SqlText(Me.Strasse) & "', '" & SqlText(Me.PLZ) & "', '" & SqlText(Me.Ort) & "', '" & SqlText(Me.Telefon) & "');"
        Else
            ' Nummer is set to its own value, so the key of the row does not change.
            strSQL = "UPDATE klickteltemp2 SET Nummer = " & Me.Nummer & ", Computername = '" & SqlText(Me.Computername) & "', Name = '" & SqlText(Me.Name) & "', Strasse = '" & SqlText(Me.Strasse) & "', PLZ = '" & SqlText(Me.PLZ) & "', Ort = '" & SqlText(Me.Ort) & "', Telefon = '" & SqlText(Me.Telefon) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' The result of ExecuteNonQuery goes through Convert.ToBoolean, so a numeric result of
        ' zero yields False and any other number yields True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Uses the current Nummer unquoted; an object never saved targets Nummer = -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM klickteltemp2 WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' Reads nothing from the current instance. sFelder is either "*" or a comma-separated column
    ''' list, optionally prefixed with the table name. WhereBediengung is inserted as written, and
    ''' an empty string means no WHERE clause.
    ''' </summary>
    Public Function Getklickteltemp2(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of klickteltemp2)
        '// Returnobjekt erstellen und Initialisieren
        Dim ListOfklickteltemp2 As New ObservableCollection(Of klickteltemp2)

        '// Zugriff auf den Altatec-Client holen.
        Dim tAltatecClient As Boolean = altatecClient.Init(Nothing)


        '// Select String erstellen
        Dim strSqlSelect As String = String.Empty

        ' Upper-cases the list and strips the table prefix, so "klickteltemp2.Name, Ort" becomes
        ' "NAME" and " ORT"; the spaces are removed by the Trim below. A Nothing sFelder throws
        ' here.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("KLICKTELTEMP2.", ""), ",")

        '// Anhand des Parameters, welche Spalten selektiert werden sollen, den SQL_String zusammenbauen
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSqlSelect = "SELECT * FROM klickteltemp2;"
            Else
                strSqlSelect = String.Format("SELECT * FROM klickteltemp2 WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                strSqlSelect = String.Format("SELECT {0} FROM klickteltemp2;", sFelder)
            Else
                strSqlSelect = String.Format("SELECT {0} FROM klickteltemp2 WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment decides the statement that runs. With "*" it gives the same text as the
        ' branch above, because {0} becomes *.
        If WhereBediengung = String.Empty Then
            strSqlSelect = String.Format("SELECT {0} FROM klickteltemp2;", sFelder)
        Else
            strSqlSelect = String.Format("SELECT {0} FROM klickteltemp2 WHERE {1}; ", sFelder, WhereBediengung)
        End If

        '// Datenbank durchsuchen und alle Dateien in den Rückgabe_String packen.
        Using container As DisposableContainer = altatec.Database.MySql.GetContainer(strSqlSelect, Datenbank)
            Dim reader As MySqlDataReader = container.Reader
            ' An empty result skips the loop, and the method returns an empty collection.
            If reader.HasRows Then
                While reader.Read
                    Dim tempklickteltemp2 As New klickteltemp2

                    ' The "*" path checks for NULL by position 0 to 7 but reads values by name, so
                    ' it relies on the table columns being in the order Nummer through TStamp.
                    If sFelder = "*" Then
                    If Not reader.IsDBNull(0) Then tempklickteltemp2.Nummer = CType(reader.Item("Nummer"), Long)
                    If Not reader.IsDBNull(1) Then tempklickteltemp2.Computername = reader.Item("Computername").ToString()
                    If Not reader.IsDBNull(2) Then tempklickteltemp2.Name = reader.Item("Name").ToString()
                    If Not reader.IsDBNull(3) Then tempklickteltemp2.Strasse = reader.Item("Strasse").ToString()
                    If Not reader.IsDBNull(4) Then tempklickteltemp2.PLZ = reader.Item("PLZ").ToString()
                    If Not reader.IsDBNull(5) Then tempklickteltemp2.Ort = reader.Item("Ort").ToString()
                    If Not reader.IsDBNull(6) Then tempklickteltemp2.Telefon = reader.Item("Telefon").ToString()
                    If Not reader.IsDBNull(7) Then tempklickteltemp2.TStamp = reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns are set. The others keep their defaults, such as
                        ' Nummer -1 and Nothing for strings, and names that match no Case are
                        ' ignored.
                        For Each Feld As String In Felder
                        Select Case Feld.Trim
                            Case "NUMMER" : If Not reader.IsDBNull(reader.GetOrdinal("Nummer")) Then tempklickteltemp2.Nummer = CType(reader.Item("Nummer"), Long)
                            Case "COMPUTERNAME" : If Not reader.IsDBNull(reader.GetOrdinal("Computername")) Then tempklickteltemp2.Computername = reader.Item("Computername").ToString()
                            Case "NAME" : If Not reader.IsDBNull(reader.GetOrdinal("Name")) Then tempklickteltemp2.Name = reader.Item("Name").ToString()
                            Case "STRASSE" : If Not reader.IsDBNull(reader.GetOrdinal("Strasse")) Then tempklickteltemp2.Strasse = reader.Item("Strasse").ToString()
                            Case "PLZ" : If Not reader.IsDBNull(reader.GetOrdinal("PLZ")) Then tempklickteltemp2.PLZ = reader.Item("PLZ").ToString()
                            Case "ORT" : If Not reader.IsDBNull(reader.GetOrdinal("Ort")) Then tempklickteltemp2.Ort = reader.Item("Ort").ToString()
                            Case "TELEFON" : If Not reader.IsDBNull(reader.GetOrdinal("Telefon")) Then tempklickteltemp2.Telefon = reader.Item("Telefon").ToString()
                            Case "TSTAMP" : If Not reader.IsDBNull(reader.GetOrdinal("TStamp")) Then tempklickteltemp2.TStamp = reader.GetDateTime("TStamp")
                        End Select
                    Next
                    End If

                    ' Each loaded object carries the Datenbank passed in, which may be Nothing.
                    tempklickteltemp2.Database = Datenbank

                    ListOfklickteltemp2.Add(tempklickteltemp2)
                End While
            End If
        End Using

        '// Liste zurückgeben.
        Return ListOfklickteltemp2
    End Function
#End Region
End Class
