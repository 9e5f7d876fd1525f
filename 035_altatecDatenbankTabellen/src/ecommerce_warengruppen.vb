Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.Database.MySql
Imports MySql.Data.MySqlClient

Public Class ecommerce_warengruppen
    Inherits altatec.MVVM.EntitieBase
#Region "Declarations"
    
    ''' <summary>
    ''' Starts at -1 so that Update can tell a record that has no number yet and draw a fresh one
    ''' from the counter before inserting.
    ''' </summary>
    Private _Nummer As Long = -1 
    
    ''' <summary>
    ''' A value of 0 here can mean the column was NULL, because the loader leaves fields unset for
    ''' NULL columns.
    ''' </summary>
    Private _InterneArtikelNummer As Long 
    
    Private _AltatecWarengruppeID As Long 
    
    Private _AltatecWarengruppeName As String 
    
    Private _ExternerProvider As String 
    
    Private _ExterneID As String 
    
    Private _ExternerName As String 
    
    ''' <summary>
    ''' Only filled when loading. Update never writes this column, so any value set here stays in
    ''' memory only.
    ''' </summary>
    Private _TStamp As DateTime 
#End Region
#Region "Construktors"

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The emiswarengruppeid and emiswarengruppename arguments fill the AltatecWarengruppe fields.
    ''' Setting the fields directly raises no change notifications, unlike the property setters.
    ''' </summary>
    Public Sub New(nummer As Long, interneartikelnummer As Long, emiswarengruppeid As Long, emiswarengruppename As String, externerprovider As String, externeid As String, externername As String, tstamp As DateTime)
        _Nummer = nummer
        _InterneArtikelNummer = interneartikelnummer
        _AltatecWarengruppeID = emiswarengruppeid
        _AltatecWarengruppeName = emiswarengruppename
        _ExternerProvider = externerprovider
        _ExterneID = externeid
        _ExternerName = externername
        _TStamp = tstamp
    End Sub
#End Region
#Region "Properties"

    ''' <summary>
    ''' Each setter stores the value and raises NotifyPropertyChanged every time, even when the
    ''' value is unchanged. Loading rows through these setters therefore fires notifications too.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property InterneArtikelNummer() As Long
        Get
            Return _InterneArtikelNummer
        End Get
        Set(ByVal value As Long)
            _InterneArtikelNummer = value
            NotifyPropertyChanged("InterneArtikelNummer")
        End Set
    End Property
    Public Property AltatecWarengruppeID() As Long
        Get
            Return _AltatecWarengruppeID
        End Get
        Set(ByVal value As Long)
            _AltatecWarengruppeID = value
            NotifyPropertyChanged("AltatecWarengruppeID")
        End Set
    End Property
    Public Property AltatecWarengruppeName() As String
        Get
            Return _AltatecWarengruppeName
        End Get
        Set(ByVal value As String)
            _AltatecWarengruppeName = value
            NotifyPropertyChanged("AltatecWarengruppeName")
        End Set
    End Property
    Public Property ExternerProvider() As String
        Get
            Return _ExternerProvider
        End Get
        Set(ByVal value As String)
            _ExternerProvider = value
            NotifyPropertyChanged("ExternerProvider")
        End Set
    End Property
    Public Property ExterneID() As String
        Get
            Return _ExterneID
        End Get
        Set(ByVal value As String)
            _ExterneID = value
            NotifyPropertyChanged("ExterneID")
        End Set
    End Property
    Public Property ExternerName() As String
        Get
            Return _ExternerName
        End Get
        Set(ByVal value As String)
            _ExternerName = value
            NotifyPropertyChanged("ExternerName")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region
#Region "Functions"
    ''' <summary>
    ''' Builds a SELECT from a field list and an optional condition, reads each row into a new
    ''' entity and returns them all. sFelder must not be Nothing, because it is upper-cased before
    ''' use. An empty WhereBediengung means no WHERE clause. With no rows, the result is an empty
    ''' collection.
    ''' </summary>
    Public Function Getecommerce_warengruppen(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of ecommerce_warengruppen)
        Dim Liste As New ObservableCollection(Of ecommerce_warengruppen)

        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Normalises the field list for matching below. For example,
        ' "ecommerce_warengruppen.Nummer, ExterneID" becomes "NUMMER" and " EXTERNEID"; the
        ' leading space is trimmed later.
        Dim pSplitted() As String = Split(sFelder.ToUpper.Replace("ECOMMERCE_WARENGRUPPEN" & ".", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM ecommerce_warengruppen;" 
            Else
                sql = String.Format("SELECT * FROM ecommerce_warengruppen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM ecommerce_warengruppen;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM ecommerce_warengruppen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This decides the statement actually sent. sFelder and WhereBediengung are inserted as
        ' raw text, so callers must pass valid SQL fragments. With "*", it gives the same
        ' statement as the branch above.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM ecommerce_warengruppen;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM ecommerce_warengruppen WHERE {1}; ", sFelder, WhereBediengung)
        End If


        Using con As DisposableContainer = GetContainer(sql, Datenbank)
            If con.Reader.HasRows Then
                While con.Reader.Read 
                    Dim e As New ecommerce_warengruppen
                    ' For "*", NULL is tested by column position 0 to 7 while values are read by
                    ' name. This relies on the table's column order being Nummer,
                    ' InterneArtikelNummer, AltatecWarengruppeID, AltatecWarengruppeName,
                    ' ExternerProvider, ExterneID, ExternerName, TStamp.
                    If sFelder = "*" Then
                        If con.Reader.IsDBNull(0) = False Then e.Nummer = CType(con.Reader("Nummer"), Long)
                        If con.Reader.IsDBNull(1) = False Then e.InterneArtikelNummer = CType(con.Reader("InterneArtikelNummer"), Long)
                        If con.Reader.IsDBNull(2) = False Then e.AltatecWarengruppeID = CType(con.Reader("AltatecWarengruppeID"), Long)
                        If con.Reader.IsDBNull(3) = False Then e.AltatecWarengruppeName = con.Reader("AltatecWarengruppeName").ToString
                        If con.Reader.IsDBNull(4) = False Then e.ExternerProvider = con.Reader("ExternerProvider").ToString
                        If con.Reader.IsDBNull(5) = False Then e.ExterneID = con.Reader("ExterneID").ToString
                        If con.Reader.IsDBNull(6) = False Then e.ExternerName = con.Reader("ExternerName").ToString
                        If con.Reader.IsDBNull(7) = False Then e.TStamp = con.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the requested names are copied, each looked up by ordinal to test
                        ' for NULL. Names that match no case are ignored, and the fields they
                        ' would fill keep their defaults. A name matching a case but absent from
                        ' the result set makes GetOrdinal throw.
                        For Each s As String In pSplitted
                            Select Case s.Trim
                                Case "NUMMER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("Nummer")) = False Then e.Nummer = CType(con.Reader("Nummer"), Long)
                                Case "INTERNEARTIKELNUMMER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("InterneArtikelNummer")) = False Then e.InterneArtikelNummer = CType(con.Reader("InterneArtikelNummer"), Long)
                                ' The older EMIS spelling is accepted as an alias for the same
                                ' column, as is the case for the name column below.
                                Case "EMISWARENGRUPPEID", "ALTATECWARENGRUPPEID"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("AltatecWarengruppeID")) = False Then e.AltatecWarengruppeID = CType(con.Reader("AltatecWarengruppeID"), Long)
                                Case "EMISWARENGRUPPENAME", "ALTATECWARENGRUPPENAME"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("AltatecWarengruppeName")) = False Then e.AltatecWarengruppeName = con.Reader("AltatecWarengruppeName").ToString
                                Case "EXTERNERPROVIDER"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("ExternerProvider")) = False Then e.ExternerProvider = con.Reader("ExternerProvider").ToString
                                Case "EXTERNEID"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("ExterneID")) = False Then e.ExterneID = con.Reader("ExterneID").ToString
                                Case "EXTERNERNAME"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("ExternerName")) = False Then e.ExternerName = con.Reader("ExternerName").ToString
                                Case "TSTAMP"
                                    If con.Reader.IsDBNull(con.Reader.GetOrdinal("TStamp")) = False Then e.TStamp = con.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the database it came from, so later calls made
                    ' through it can reach the same database.
                    e.Database = Datenbank
                    Liste.Add(e)
                End While
            End If
        End Using
        Return Liste
    End Function
    
    ''' <summary>
    ''' Inserts when no row with this Nummer exists and AnlegenWennNeu is True. Otherwise it runs an
    ''' UPDATE keyed on Nummer. If the row is missing and AnlegenWennNeu is False, that UPDATE
    ''' matches nothing. TStamp is never written.
    ''' </summary>
    Public Overloads Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim exist As Boolean = existsRecord("ecommerce_warengruppen", "Nummer", Nummer, Datenbank)
        Dim sql As String = String.Empty
        If exist = False And AnlegenWennNeu Then
            ' A -1 number is replaced by the next counter value for this table before inserting.
            ' If Datenbank is Nothing, a new Database instance supplies the counter.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("ecommerce_warengruppen")
            ' Numeric fields are concatenated unquoted. Text fields pass through SqlText and are
            ' wrapped in single quotes, so a Nothing name is stored as an empty string, not NULL.
            sql = "INSERT INTO ecommerce_warengruppen(Nummer, InterneArtikelNummer, AltatecWarengruppeID, AltatecWarengruppeName, ExternerProvider, ExterneID, ExternerName) VALUES (" & Nummer & ", " & InterneArtikelNummer & ", " & AltatecWarengruppeID & ", '" & SqlText(AltatecWarengruppeName) & "', '" & SqlText(ExternerProvider) & "', '" & SqlText(ExterneID) & "', '" & SqlText(ExternerName) & "');"
        Else
            sql = "UPDATE ecommerce_warengruppen SET Nummer = " & Nummer & ", InterneArtikelNummer = " & InterneArtikelNummer & ", AltatecWarengruppeID = " & AltatecWarengruppeID & ", AltatecWarengruppeName = '" & SqlText(AltatecWarengruppeName) & "', ExternerProvider = '" & SqlText(ExternerProvider) & "', ExterneID = '" & SqlText(ExterneID) & "', ExternerName = '" & SqlText(ExternerName) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' The count returned by ExecuteNonQuery becomes the result. Any non-zero value gives True,
        ' and 0 gives False, for example when an UPDATE matched no row.
        Return Convert.ToBoolean(ExecuteNonQuery(sql, Datenbank))
    End Function
    Public Overloads Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes every row whose Nummer equals this entity's Nummer. On an unsaved entity with
        ' Nummer -1, this targets the row numbered -1.
        Return Convert.ToBoolean(ExecuteNonQuery("DELETE FROM ecommerce_warengruppen WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, then escapes quotes and backslashes with
    ''' MySqlHelper.EscapeString so the value can sit inside a quoted literal.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        Return MySqlHelper.EscapeString(If(value, String.Empty))
    End Function
#End Region
End Class
