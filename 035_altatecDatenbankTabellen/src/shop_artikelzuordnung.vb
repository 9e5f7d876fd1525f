Imports altatec.MVVM
Imports altatec.Database
Imports System.Collections.ObjectModel
''' <summary>
''' Holds one row of shop_artikelzuordnung (ID, WarengruppeID, KatalogID, ArtikelID, Mandant,
''' TStamp). Instances are filled by Getshop_artikelzuordnung, written back by Update and removed by
''' Delete, and each of these locates the row by ID.
''' </summary>
Public Class shop_artikelzuordnung
    Inherits EntitieBase

#Region "Konstruktor"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no change
    ''' notifications while the object is being built.
    ''' </summary>
    Public Sub New(ByVal id As Long,
                   ByVal warengruppeid As Long,
                   ByVal katalogid As Long,
                   ByVal artikelid As Long,
                   ByVal mandant As Long,
                   ByVal tstamp As DateTime)
        MyBase.New()
        _ID = id
        _WarengruppeID = warengruppeid
        _KatalogID = katalogid
        _ArtikelID = artikelid
        _Mandant = mandant
        _TStamp = tstamp
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' -1 marks an entity that has no key yet; Update swaps it for a fresh counter value before
    ''' building an INSERT.
    ''' </summary>
    Private _ID As Long = -1
    ''' <summary>
    ''' Each setter stores the value and then raises a change notification under the property's own
    ''' name; views bound to the entity react to that name.
    ''' </summary>
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal value As Long)
            _ID = value
            NotifyPropertyChanged("ID")
        End Set
    End Property

    Private _WarengruppeID As Long
    Public Property WarengruppeID() As Long
        Get
            Return _WarengruppeID
        End Get
        Set(ByVal value As Long)
            _WarengruppeID = value
            NotifyPropertyChanged("WarengruppeID")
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

    Private _ArtikelID As Long
    Public Property ArtikelID() As Long
        Get
            Return _ArtikelID
        End Get
        Set(ByVal value As Long)
            _ArtikelID = value
            NotifyPropertyChanged("ArtikelID")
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
    ''' sFelder is either "*" or a comma list of column names, optionally prefixed with the table
    ''' name. WhereBediengung is placed verbatim after WHERE, and an empty string means no filter.
    ''' The result is a new collection of fresh entities, which is empty when no rows match.
    ''' </summary>
    Public Function Getshop_artikelzuordnung(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of shop_artikelzuordnung)

        Dim ret As New ObservableCollection(Of shop_artikelzuordnung)
        altatecClient.Init(Nothing)
        Dim stmt As String = String.Empty
        ' Example: "shop_artikelzuordnung.ID, ArtikelID" is upper-cased to
        ' "SHOP_ARTIKELZUORDNUNG.ID, ARTIKELID", loses the prefix to become "ID, ARTIKELID", and
        ' splits into "ID" and " ARTIKELID". The Trim in the loop then lets both match their
        ' cases.
        Dim sParsFelder() As String = Split(sFelder.ToUpper.Replace("SHOP_ARTIKELZUORDNUNG" & ".", ""), ",")
        Dim Eintrag As shop_artikelzuordnung
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                stmt = "SELECT * FROM shop_artikelzuordnung;"
            Else
                stmt = String.Format("SELECT * FROM shop_artikelzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                stmt = String.Format("SELECT {0} FROM shop_artikelzuordnung;", sFelder)
            Else
                stmt = String.Format("SELECT {0} FROM shop_artikelzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement that is sent is built here. For "*" it is the same text as above. For a
        ' column list, sFelder goes into the SELECT exactly as passed, so table prefixes and
        ' original casing are kept there.
        If WhereBediengung = String.Empty Then
            stmt = String.Format("SELECT {0} FROM shop_artikelzuordnung;", sFelder)
        Else
            stmt = String.Format("SELECT {0} FROM shop_artikelzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using Daten As DisposableContainer = altatec.Database.MySql.GetContainer(stmt, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If Daten.Reader.HasRows Then
                While Daten.Reader.Read
                    Eintrag = New shop_artikelzuordnung

                    ' NULL is checked by position 0 to 5 but values are read by name, so this
                    ' branch relies on the table's columns being in the order ID, WarengruppeID,
                    ' KatalogID, ArtikelID, Mandant, TStamp. A NULL column leaves its property at
                    ' the default; for example, ID stays -1.
                    If sFelder = "*" Then
                        If Not Daten.Reader.IsDBNull(0) Then Eintrag.ID = Daten.Reader.Item("ID")
                        If Not Daten.Reader.IsDBNull(1) Then Eintrag.WarengruppeID = Daten.Reader.Item("WarengruppeID")
                        If Not Daten.Reader.IsDBNull(2) Then Eintrag.KatalogID = Daten.Reader.Item("KatalogID")
                        If Not Daten.Reader.IsDBNull(3) Then Eintrag.ArtikelID = Daten.Reader.Item("ArtikelID")
                        If Not Daten.Reader.IsDBNull(4) Then Eintrag.Mandant = Daten.Reader.Item("Mandant")
                        If Not Daten.Reader.IsDBNull(5) Then Eintrag.TStamp = Daten.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns were selected, so each one is looked up by name.
                        ' Names outside these six cases are ignored, and their properties keep
                        ' their defaults.
                        For Each sFeld As String In sParsFelder
                            Select Case sFeld.Trim
                                Case "ID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ID")) Then Eintrag.ID = Daten.Reader.Item("ID")
                                Case "WARENGRUPPEID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("WarengruppeID")) Then Eintrag.WarengruppeID = Daten.Reader.Item("WarengruppeID")
                                Case "KATALOGID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("KatalogID")) Then Eintrag.KatalogID = Daten.Reader.Item("KatalogID")
                                Case "ARTIKELID"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ArtikelID")) Then Eintrag.ArtikelID = Daten.Reader.Item("ArtikelID")
                                Case "MANDANT"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Mandant")) Then Eintrag.Mandant = Daten.Reader.Item("Mandant")
                                Case "TSTAMP"
                                    If Not Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("TStamp")) Then Eintrag.TStamp = Daten.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the Datenbank it was read from.
                    Eintrag.Database = Datenbank
                    ret.Add(Eintrag)
                End While
            End If
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Builds an INSERT or an UPDATE from the current property values and runs it. AnlegenWennNeu
    ''' decides whether a missing row may be created.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' Holds the result of existsRecord for this ID. An INSERT is built only when that result
        ' is False and AnlegenWennNeu is True. In every other combination an UPDATE keyed by ID is
        ' built.
        Dim isNew As Boolean = altatec.Database.MySql.existsRecord("shop_artikelzuordnung", "ID", Me.ID, Datenbank)
        Dim stmt As String = String.Empty
        If Not isNew And AnlegenWennNeu Then
            ' A counter value for the table replaces the -1 placeholder. When Datenbank is
            ' Nothing, a new Database instance supplies it.
            If ID = -1 Then ID = If(Datenbank, New Database.Database()).ZählerID("shop_artikelzuordnung")
            ' All five columns are numeric and are concatenated unquoted. TStamp is not part of
            ' either statement; it is only ever read.
            stmt = String.Concat("INSERT INTO shop_artikelzuordnung(ID, WarengruppeID, KatalogID, ArtikelID, Mandant", ") VALUES (", ID, ", ", WarengruppeID, ", ", KatalogID, ", ", ArtikelID, ", ", Mandant, ");")
        Else
            stmt = String.Concat("UPDATE shop_artikelzuordnung SET ID = ", ID, ", WarengruppeID = ", WarengruppeID, ", KatalogID = ", KatalogID, ", ArtikelID = ", ArtikelID, ", Mandant = ", Mandant, " WHERE ID = ", ID, ";")
        End If
        ' CBool turns a numeric result of zero into False and any other number into True.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery(stmt, Datenbank))
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Removes the row whose ID equals this entity's ID. An entity still holding -1 targets ID
        ' -1.
        Return CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM shop_artikelzuordnung WHERE ID = " & ID, Datenbank))
    End Function

#End Region
End Class
