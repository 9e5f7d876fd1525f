Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
''' <summary>
''' Holds one row of shop_warengruppen (ID, ParentID, KatalogID, Name, Sort, Mandant, TStamp). The
''' row is loaded by Getshop_warengruppen, saved by Update and deleted by Delete, each addressing it
''' by ID.
''' </summary>
Public Class shop_warengruppen
    Inherits EntitieBase

#Region "Konstruktor"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sets the fields directly, so building the object raises no change notifications.
    ''' </summary>
    Public Sub New(ByVal id As Long,
                   ByVal parentid As Long,
                   ByVal katalogid As Long,
                   ByVal name As String,
                   ByVal sort As Long,
                   ByVal mandant As Long,
                   ByVal tstamp As DateTime)
        MyBase.New()
        _ID = id
        _ParentID = parentid
        _KatalogID = katalogid
        _Name = name
        _Sort = sort
        _Mandant = mandant
        _TStamp = tstamp
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' -1 stands for "no key yet". Update asks the table counter for a real ID before inserting.
    ''' </summary>
    Private _ID As Long = -1
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            _ID = value
            NotifyPropertyChanged("ID")
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 when never set or when the column is NULL, and is written as that number by
    ''' Update.
    ''' </summary>
    Private _ParentID As Long
    Public Property ParentID() As Long
        Get
            Return _ParentID
        End Get
        Set(ByVal value As Long)
            _ParentID = value
            NotifyPropertyChanged("ParentID")
        End Set
    End Property

    Private _KatalogID As Long
    Public Property KatalogID() As Long
        Get
            Return _KatalogID
        End Get
        Set(ByVal value As Long)
            _KatalogID = value
            NotifyPropertyChanged("KatalogID")
        End Set
    End Property

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _Sort As Long
    Public Property Sort() As Long
        Get
            Return _Sort
        End Get
        Set(ByVal value As Long)
            _Sort = value
            NotifyPropertyChanged("Sort")
        End Set
    End Property

    Private _Mandant As Long
    Public Property Mandant() As Long
        Get
            Return _Mandant
        End Get
        Set(ByVal value As Long)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    Private _TStamp As DateTime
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

#Region "SQL"

    ''' <summary>
    ''' Example: Getshop_warengruppen("ID, Name", "KatalogID = 3", db) sends "SELECT ID, Name FROM
    ''' shop_warengruppen WHERE KatalogID = 3; ". It returns one entity per row, with only ID and
    ''' Name filled and every other property at its default. An empty WhereBediengung drops the
    ''' WHERE clause.
    ''' </summary>
    Public Function Getshop_warengruppen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of shop_warengruppen)

        Dim ret As New ObservableCollection(Of shop_warengruppen)
        altatecClient.Init(Nothing)
        Dim stmt As String = String.Empty
        ' Upper-casing and removing the "SHOP_WARENGRUPPEN." prefix lets the Select Case below
        ' match column names however the caller wrote them. For example,
        ' "shop_warengruppen.ParentID" becomes "PARENTID".
        Dim sParsFelder() As String = Split(sFelder.ToUpper.Replace("SHOP_WARENGRUPPEN" & ".", ""), ",")
        Dim Eintrag As shop_warengruppen
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                stmt = "SELECT * FROM shop_warengruppen;"
            Else
                stmt = String.Format("SELECT * FROM shop_warengruppen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                stmt = String.Format("SELECT {0} FROM shop_warengruppen;", sFelder)
            Else
                stmt = String.Format("SELECT {0} FROM shop_warengruppen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' Builds the SELECT actually executed, with sFelder copied unchanged into the column list.
        If WhereBediengung = String.Empty Then
            stmt = String.Format("SELECT {0} FROM shop_warengruppen;", sFelder)
        Else
            stmt = String.Format("SELECT {0} FROM shop_warengruppen WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Daten As DisposableContainer = altatec.Database.MySql.GetContainer(stmt, Datenbank)
            If Daten.Reader.HasRows Then
                While Daten.Reader.Read
                    Eintrag = New shop_warengruppen

                    ' The NULL check uses positions 0 to 6 while values are read by name, so the
                    ' table's columns must be in the order ID, ParentID, KatalogID, Name, Sort,
                    ' Mandant, TStamp. Any NULL column leaves its property at the default.
                    If sFelder = "*" Then
                        If Not Daten.Reader.IsDBNull(0) Then Eintrag.ID = Daten.Reader.Item("ID")
                        If Not Daten.Reader.IsDBNull(1) Then Eintrag.ParentID = Daten.Reader.Item("ParentID")
                        If Not Daten.Reader.IsDBNull(2) Then Eintrag.KatalogID = Daten.Reader.Item("KatalogID")
                        If Not Daten.Reader.IsDBNull(3) Then Eintrag.Name = Daten.Reader.Item("Name").ToString
                        If Not Daten.Reader.IsDBNull(4) Then Eintrag.Sort = Daten.Reader.Item("Sort")
                        If Not Daten.Reader.IsDBNull(5) Then Eintrag.Mandant = Daten.Reader.Item("Mandant")
                        If Not Daten.Reader.IsDBNull(6) Then Eintrag.TStamp = Daten.Reader.GetDateTime("TStamp")
                    Else
                        ' For a column list, each name is resolved with GetOrdinal, so only
                        ' columns that were actually selected are touched. Names that match none
                        ' of the seven cases are ignored.
                        For Each sFeld As String In sParsFelder
                            Select Case sFeld.Trim
                                Case "ID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ID")) Then Eintrag.ID = Daten.Reader.Item("ID")
                                Case "PARENTID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ParentID")) Then Eintrag.ParentID = Daten.Reader.Item("ParentID")
                                Case "KATALOGID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("KatalogID")) Then Eintrag.KatalogID = Daten.Reader.Item("KatalogID")
                                Case "NAME"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Name")) Then Eintrag.Name = Daten.Reader.Item("Name").ToString
                                Case "SORT"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Sort")) Then Eintrag.Sort = Daten.Reader.Item("Sort")
                                Case "MANDANT"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Mandant")) Then Eintrag.Mandant = Daten.Reader.Item("Mandant")
                                Case "TSTAMP"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("TStamp")) Then Eintrag.TStamp = Daten.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Every loaded entity keeps a reference to the Datenbank it was read from.
                    Eintrag.Database = Datenbank
                    ret.Add(Eintrag)
                End While
            End If
        End Using
        Return ret
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' When existsRecord for this ID is False and AnlegenWennNeu is True, an INSERT is built.
        ' In every other case the statement is an UPDATE matched on ID.
        Dim isNew As Boolean = altatec.Database.MySql.existsRecord("shop_warengruppen", "ID", Me.ID, Datenbank)
        Dim stmt As String = String.Empty
        If Not isNew And AnlegenWennNeu Then
            ' Only an ID still at -1 is replaced by a counter value; a new Database instance is
            ' used when Datenbank is Nothing.
            If ID = -1 Then ID = If(Datenbank, New Database.Database()).ZählerID("shop_warengruppen")
            ' Name is escaped with MySqlHelper.EscapeString and single-quoted, and Nothing becomes
            ' ''. The numeric columns are concatenated without quotes. TStamp is not included.
            stmt = String.Concat("INSERT INTO shop_warengruppen(ID, ParentID, KatalogID, Name, Sort, Mandant", ") VALUES (", ID, ", ", ParentID, ", ", KatalogID, ", '", MySqlHelper.EscapeString(If(Name, String.Empty)), "', ", Sort, ", ", Mandant, ");")
        Else
            stmt = String.Concat("UPDATE shop_warengruppen SET ID = ", ID, ", ParentID = ", ParentID, ", KatalogID = ", KatalogID, ", Name = '", MySqlHelper.EscapeString(If(Name, String.Empty)), "', Sort = ", Sort, ", Mandant = ", Mandant, " WHERE ID = ", ID, ";")
        End If
        ' CBool maps a zero numeric result to False and any other number to True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(stmt, Datenbank))
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Deletes the single row whose ID matches; an entity still at -1 targets ID -1.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM shop_warengruppen WHERE ID = " & ID, Datenbank))
    End Function

#End Region
End Class
