' Caches the Gruppen rows for each group name so they can be bound against. The default indexer
' loads a group on first use. AddOrUpdateGroup reloads a group by removing it and adding it again.
#Region "Usings"


#End Region


Namespace Entities.Providers
''' <summary>
''' A provider to quickly get the groups, you can then bind against.
''' </summary>
Public NotInheritable Class GroupProvider
    Inherits brinoFen.Common.BindableBase
    Private Property Groups As Dictionary(Of String, IList(Of Gruppen))
        Get
            Return Me._groups
        End Get
        Set(ByVal value As Dictionary(Of String, IList(Of Gruppen)))
            Me._groups = value
            Me.OnPropertyChanged("Groups")
        End Set
    End Property
    Private _groups As New Dictionary(Of String, IList(Of Gruppen))

    Default Public ReadOnly Property Item(ByVal groupName As String) As IList(Of Gruppen)
        Get
            If Not Me.Groups.ContainsKey(groupName) Then AddOrUpdateGroup(groupName)
            Return Me.Groups(groupName)
        End Get
    End Property

    Public Sub AddOrUpdateGroup(ByVal groupName As String)
        If Not Me.Groups.ContainsKey(groupName) Then
            ' Backslashes and single quotes are escaped before the name is placed in the WHERE
            ' clause.
            Me.Groups.Add(groupName, New Database.EntitySelection(Of Gruppen)("WHERE Gruppe = '" & groupName.Replace("\", "\\").Replace("'", "''") & "'"))
            Me.OnPropertyChanged("Groups")
        Else
            ' The existing entry is dropped and the call recurses once, which takes the add branch
            ' and queries the group again.
            Me.Groups.Remove(groupName)
            AddOrUpdateGroup(groupName)
        End If
    End Sub

    Public Sub AddOrUpdateGroupAsync(ByVal groupName As String)
        ' Runs the reload on a background thread and returns immediately. A background thread does
        ' not keep the process alive.
        Dim t As New System.Threading.Thread(AddressOf Me.AddOrUpdateGroup) With {.IsBackground = True}
        t.Start(groupName)
    End Sub
End Class
End Namespace
