#Region "Usings"
Imports brinoFen.Database

#End Region


Namespace Entities.Providers
''' <summary>
''' Per-user list of recently used addresses. Each entry is a Gruppen row with Gruppe = GROUP_NAME,
''' Gruppenname = the username and Gruppennummer = the ALTATECNummer. The list is trimmed to
''' MAX_COUNT.
''' </summary>
Public Class LastAddresses
    Inherits brinoFen.Common.BindableBase

#Region "Fields"
    Const GROUP_NAME As String = "LetzteALTATECNummer"
    Const MAX_COUNT As Integer = 20

    Private Property SelectedUser As User
    Private _items As EntitySelection(Of Gruppen)
#End Region

#Region "Properties"


    ''' <summary>
    ''' Queried on every read. Numbers 5 and 12 give "WHERE ALTATECNummer IN(5,12) ORDER BY
    ''' ALTATECNummer", so the result is ordered by number, not by recency.
    ''' </summary>
    Public ReadOnly Property Items As EntitySelection(Of Adressen)
        Get
            If Not _items Is Nothing AndAlso _items.Count > 0 Then
                Return New EntitySelection(Of Adressen)("WHERE ALTATECNummer IN(" &
                                                        String.Join(",", _items.Select(Function(g) g.Gruppennummer)) &
                                                        ") ORDER BY ALTATECNummer", True, "")
            Else
                Return New EntitySelection(Of Adressen)(New List(Of Adressen))
            End If
        End Get
    End Property
#End Region


#Region "Ctor"
    Public Sub New(ForUser As User)
        ' For a Nothing user, _items stays Nothing and no list is loaded.
        If Not ForUser Is Nothing Then
            SelectedUser = ForUser
            ReloadList()
        End If
    End Sub

#End Region


#Region "Methods"

    Private Sub ReloadList()
        Dim groups = New GroupProvider().Item(GROUP_NAME)
        ' Rows are keyed by Gruppen.ToString. That value must equal the username for the lookup
        ' below to find the user's rows.
        Dim dic = groups.GroupBy(Function(g) g.ToString) _
                        .ToDictionary(Function(g) g.Key)

        If dic.ContainsKey(SelectedUser.Username) Then
            Dim items = dic(SelectedUser.Username).ToList
            items.ToList.ForEach(Sub(grp)
                              'Prüft auf Doppeleinträge, Wenn vorhanden, dann löscht der ForEach
                              'den Gruppeneintrag aus den Items
                              If (items.FindAll(Function(g) g.Gruppennummer = grp.Gruppennummer).Count > 1) Then
                                  items.Remove(grp)
                              End If
                          End Sub)
            _items = New EntitySelection(Of Gruppen)(items)

        Else
            _items = New EntitySelection(Of Gruppen)(New List(Of Gruppen))
        End If
        dic.Clear()
        groups.Clear()
        RemoveOutOfBound()
    End Sub

    ''' <summary>
    ''' Example: with 23 entries, indices 0 to 2 are deleted from the database and then filtered
    ''' out. Entries whose delete fails stay, so the list can remain above MAX_COUNT.
    ''' </summary>
    Private Sub RemoveOutOfBound()
        If Not Me._items Is Nothing Then
            If Me._items.Count > MAX_COUNT Then
                For i As Integer = 0 To Me._items.Count - MAX_COUNT - 1
                    Dim del = Me._items(i)
                    If del.Delete(True) = True Then Me._items(i) = Nothing
                Next
            End If
            Me._items = New Database.EntitySelection(Of Gruppen)(From adr As Gruppen In _items Where Not adr Is Nothing _
                                                                 Select adr)
        End If

        ' Raised on every call, so Items is queried again even when nothing was removed.
        OnPropertyChanged("Items")
    End Sub

    ''' <summary>
    ''' Nothing is ignored. An address already in the user's list is neither added again nor moved.
    ''' A new entry is appended only after it has been saved, and the list is then trimmed from the
    ''' front.
    ''' </summary>
    Public Sub Add(adr As Adressen)
        If Not adr Is Nothing AndAlso Not SelectedUser Is Nothing Then
            'Prüfen ob Adresse bereits in Liste ist
            Dim entity = EntitySelection(Of Gruppen).GetSingleEntity("WHERE Gruppe = '" & LastAddresses.GROUP_NAME &
                                                               "' AND Gruppennummer = " & adr.ALTATECNummer &
                                                               " AND Gruppenname = '" & If(SelectedUser.Username, "").Replace("\", "\\").Replace("'", "''") &
                                                               "' ORDER BY TSTAMP DESC")
            'Wenn Adressenobject nicht in Liste vorhanden, dann...
            If entity Is Nothing Then
                entity = New Gruppen With {.Gruppennummer = adr.ALTATECNummer, .Gruppe = LastAddresses.GROUP_NAME,
                                           .Gruppenname = SelectedUser.Username}
                If entity.ToDatabase Then
                    Me._items.Add(entity)
                    RemoveOutOfBound()
                End If
            End If
        End If
    End Sub


#End Region
End Class
End Namespace
