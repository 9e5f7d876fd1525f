' Wraps one domain object (a folder, address, remote-maintenance entry, info record or file
' attachment) as a bindable WPF tree node. The node exposes its children, display text, image,
' context-menu actions and drag-and-drop handling. Children load on demand: reading Nodes on a
' folder with nothing loaded calls ReloadNodes. ReloadNodes queues a loader on a
' MultiThreadingActionCollection; its completion callback swaps in a new child list, moves the
' PerformVisualDelete wiring to the new children and stores the list as the search cache. Delete,
' folder-add, rename and drop handlers either edit _nodes directly or reload it, then raise change
' notifications. The add-entry commands instead hand a new, unsaved entity to the shared
' TreeItemWrapperHistory for editing.
Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.Common
Imports brinoFen.Database
Imports brinoFen.Entities
Imports GongSolutions.Wpf.DragDrop
Imports InfoCenter.NET.Search.Memory
Imports Telerik.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Input
Imports Microsoft.Win32

Namespace Entities
''' <summary>
''' Tree node around an arbitrary Item. It implements the drag-drop target and tree-menu interfaces,
''' so the view binds commands, icons and drop handling straight to the node.
''' </summary>
Public NotInheritable Class TreeItemWrapper
    Inherits BindableBase
    Implements IDropTarget, ITreeItemMenu
    ''' <summary>
    ''' Snapshot of the last fully loaded children. ReloadNodes sets it to the same collection
    ''' instance as _nodes, and SearchCommand puts it back when the query asks to search the folder.
    ''' </summary>
    Private _searchCache As ObservableCollection(Of TreeItemWrapper)
    ''' <summary>
    ''' Each read builds a new command. Executing it reloads the children, subject to ReloadNodes'
    ''' own guards: folders only, and no load already running.
    ''' </summary>
    Public ReadOnly Property RefreshCommand As ICommand
        Get
            Return New DelegateCommand(
               Sub(obj)
                   Me.ReloadNodes()
               End Sub)
        End Get
    End Property
    ''' <summary>
    ''' Removes the given child wrapper from the visible list without deleting its entity.
    ''' ObservableCollection.Remove uses the Equals override, so the match is on the identity of the
    ''' wrapped entity.
    ''' </summary>
    Public ReadOnly Property PerformDeleteCommand As ICommand
        Get
            Return New DelegateCommand(
                Sub(obj As TreeItemWrapper)
                    Me.Nodes.Remove(obj)
                    Me.OnPropertyChanged("Nodes")
                End Sub)
        End Get
    End Property
    ''' <summary>
    ''' GetCache and SetCache read and replace the snapshot that SearchCommand falls back to.
    ''' SetCache raises no change notification.
    ''' </summary>
    Public Function GetCache() As ObservableCollection(Of TreeItemWrapper)
        Return _searchCache
    End Function
    Public Sub SetCache(ByVal cache As ObservableCollection(Of TreeItemWrapper))
        _searchCache = cache
    End Sub
    ''' <summary>
    ''' The search runs on a new thread so the caller returns at once. A blank query reloads the
    ''' children from the database. A query containing 'im ordner suchen' restores the cached list.
    ''' Any other text runs TreeItemWrapperFilter over this node; only a successful filter replaces
    ''' _nodes with its result. Every branch ends with a Nodes notification.
    ''' </summary>
    Public ReadOnly Property SearchCommand As ICommand
        Get
            Return New DelegateCommand(
                Sub(obj As String)
                    Try
                        Dim searchInternalTask As Thread

                        Dim sb As Thread
                        sb = New Thread(
                        Sub()
                            If Not String.IsNullOrWhiteSpace(obj) Then
                                ' ToLower makes the match case-insensitive, so 'Im Ordner suchen'
                                ' also selects the cached list.
                                If obj.ToLower.Contains("im ordner suchen") Then
                                    Me._nodes = Me.GetCache
                                Else
                                    ' Marks the UI busy only on the filter path; the blank and
                                    ' cache branches skip this.
                                    brinoFen.Common.UIServices.SetBusyState()
                                    Dim filter As New TreeItemWrapperFilter(Me, obj)
                                    filter.Execute()

                                    ' A filter that did not succeed leaves the current children in
                                    ' place, and the notification below still fires.
                                    If filter.ExecutedSuccessfully Then Me._nodes = New ObservableCollection(Of TreeItemWrapper)(filter.Result)
                                End If
                            Else
                                Me.ReloadNodes()
                            End If

                            Me.OnPropertyChanged("Nodes")
                        End Sub)
                        ' As a background thread, an unfinished search does not keep the process
                        ' alive at shutdown.
                        sb.Name = "inMemorySearchThread"
                        sb.IsBackground = True
                        searchInternalTask = sb
                        searchInternalTask.Start()
                    Catch ex As Exception
                        Me.ReloadNodes()
                    End Try

                End Sub)
        End Get
    End Property
    Dim _parent As TreeItemWrapper

    ''' <summary>
    ''' A null item is rejected with an exception. The parent wrapper is stored as given; it is the
    ''' node whose list will hold this one.
    ''' </summary>
    Public Sub New(ByVal TreeItem As Object,
                   ByRef parentTreeItem As TreeItemWrapper)

        If TreeItem Is Nothing Then
            Throw New Exception("Objekt konnte nicht initialisiert werden")
        End If
        Me.Item = TreeItem
        Me.Parent = parentTreeItem
        ' GetInterface looks the interface up by its simple name. When it is found, the item's
        ' ObjectChanged event is forwarded as an Item change, so edits to the entity refresh the
        ' bound text.
        If Me.Item.GetType.GetInterface("IOrdnerReferenceable") IsNot Nothing Then AddHandler DirectCast(Me.Item, IOrdnerReferenceable).ObjectChanged, AddressOf Me.ItemChanged
    End Sub

    Private Sub ItemChanged()
        Me.OnPropertyChanged("Item")
    End Sub

    ''' <summary>
    ''' DeleteCommand routes through Parent, and the delete handler reloads Parent's children
    ''' afterwards.
    ''' </summary>
    Public Property Parent As TreeItemWrapper
        Get
            Return _parent
        End Get
        Set(ByVal value As TreeItemWrapper)
            _parent = value
            Me.OnPropertyChanged("Parent")
        End Set
    End Property
    Dim _item As Object
#Region "Methods"
    ''' <summary>
    ''' Builds the short text for Info, chosen by the item's runtime type. Addresses show number,
    ''' country, postal code, location and status. Folders show only their number.
    ''' Remote-maintenance entries show number, company, kind and remark. Info records show their
    ''' content, and attachments show the file name after 'Ordner: '. Unlisted types, and failures
    ''' inside a Try, give an empty string.
    ''' </summary>
    Private Function FetchSmallInfo() As String
        If Me.Item Is Nothing Then Return ""
        Dim ret As String = "Ordner: "
        ' Select Case on a Type compares with =, so only the exact runtime type matches; a
        ' subclass of a listed entity falls through to the empty result.
        Select Case Me.Item.GetType
            Case GetType(Adressen)
                Try
                    Return "ALTATECNummer:" & DirectCast(Me.Item, Adressen).ALTATECNummer & vbNewLine &
                           "Adresse: " & DirectCast(Me.Item, Adressen).Country & " " & DirectCast(Me.Item, Adressen).PostalCode & " " & DirectCast(Me.Item, Adressen).Location & vbNewLine &
                           DirectCast(Me.Item, Adressen).Kundenstatus
                Catch : End Try

            Case GetType(Dateianhang)
                Return ret & DirectCast(Me.Item, Dateianhang).Datei
            Case GetType(Ordner)
                Try
                    Return "ALTATECNummer: " & DirectCast(Me.Item, Ordner).ALTATECNummer
                Catch : End Try

            Case GetType(Fernwartung)
                Return "ALTATECNummer: " & DirectCast(Me.Item, Fernwartung).ALTATECNummer & vbNewLine &
                       "Adresse: " & DirectCast(Me.Item, Fernwartung).Firmenbezeichnung & vbNewLine &
                       "Fernwartungsart: " & DirectCast(Me.Item, Fernwartung).FEWAArt & vbNewLine &
                       DirectCast(Me.Item, Fernwartung).Bemerkung

            Case GetType(Infodb)
                Try
                    Return DirectCast(Me.Item, Infodb).Content
                Catch ex As Exception
                End Try

        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Longer variant that includes where the item sits in the folder tree. Attachments give their
    ''' path. Folders give their path plus the address looked up by ALTATECNummer.
    ''' Remote-maintenance entries are prefixed with their parent folder's path when they have one.
    ''' Info records are prefixed with the path of the folder matching their OrdnerID.
    ''' </summary>
    Private Function FetchInfo() As String
        If Me.Item Is Nothing Then Return ""
        Dim ret As String = "Ordner: "
        Select Case Me.Item.GetType
            Case GetType(Adressen)
                Try
                    Return "Adresse:" & DirectCast(Me.Item, Adressen).ALTATECNummer & vbNewLine &
                    DirectCast(Me.Item, Adressen).Country & " " & DirectCast(Me.Item, Adressen).PostalCode & " " & DirectCast(Me.Item, Adressen).Location & vbNewLine &
                    DirectCast(Me.Item, Adressen).Kundenstatus
                Catch : End Try

            Case GetType(Dateianhang)
                Return ret & DirectCast(Me.Item, Dateianhang).Path
            Case GetType(Ordner)
                Try
                    Return DirectCast(Me.Item, Ordner).Path & vbNewLine &
                           ret &
                            EntitySelection(Of Adressen).GetSingleEntity(DirectCast(Me.Item, Ordner).ALTATECNummer).ToString
                Catch : End Try

            Case GetType(Fernwartung)
                ' The inline Func yields 'Ordner: <path>/' and a line break when the entry has a
                ' parent folder, and an empty string otherwise. An orphaned entry's text therefore
                ' starts directly with 'Adresse:'.
                Return New Func(Of String)(Function()
                                               Dim parentOrdner As Ordner = DirectCast(Me.Item, Fernwartung).Parent
                                               If parentOrdner IsNot Nothing Then Return ret & parentOrdner.Path & "/" & vbNewLine Else Return String.Empty
                                           End Function).Invoke() & "Adresse: " & DirectCast(Me.Item, Fernwartung).Firmenbezeichnung & vbNewLine &
                       "Fernwartungsart: " & DirectCast(Me.Item, Fernwartung).FEWAArt & vbNewLine &
                       DirectCast(Me.Item, Fernwartung).Bemerkung
            Case GetType(Infodb)
                Try
                    ' If the folder lookup throws, or returns Nothing so that reading .Path
                    ' throws, the exception is caught and the method returns an empty string.
                    Return ret & EntitySelection(Of Ordner).GetSingleEntity(DirectCast(Me.Item, Infodb).OrdnerID).Path & vbNewLine &
                           DirectCast(Me.Item, Infodb).Content
                Catch ex As Exception
                End Try

        End Select
        Return ""

    End Function

#End Region
    ''' <summary>
    ''' Display text comes from the wrapped entity, and the delete and rename prompts show it to the
    ''' user.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me.Item IsNot Nothing Then Return Me.Item.ToString Else Return MyBase.ToString
    End Function
    ''' <summary>
    ''' Only items implementing an interface named IDatei get a path, read through
    ''' IOrdnerReferenceable; everything else yields an empty string.
    ''' </summary>
    Public ReadOnly Property Path As Object
        Get
            If Me.Item IsNot Nothing Then
                If Me.Item.GetType.GetInterface("IDatei") IsNot Nothing Then Return DirectCast(Me.Item, IOrdnerReferenceable).Path
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' BaseType is compared exactly, so only direct subclasses of EntityBase supply an image; a
    ''' class two levels below EntityBase returns Nothing.
    ''' </summary>
    Public ReadOnly Property Image As BitmapImage
        Get
            If Me.Item Is Nothing Then Return Nothing
            If Me.Item.GetType.BaseType Is GetType(EntityBase) Then Return DirectCast(Me.Item, EntityBase).Image
            Return Nothing
        End Get
    End Property
#Region "Notifyers/Switches"
    ''' <summary>
    ''' ShowSelectedItem and ShowList are complementary. Exactly one of them is Visible, depending
    ''' on whether the shared history currently has a selection.
    ''' </summary>
    Public ReadOnly Property ShowSelectedItem As Visibility
        Get
            If TreeItemWrapperHistory.Instance.SelectedItem Is Nothing Then Return Visibility.Collapsed Else Return Visibility.Visible
        End Get
    End Property
    Public ReadOnly Property ShowList As Visibility
        Get
            If TreeItemWrapperHistory.Instance.SelectedItem Is Nothing Then Return Visibility.Visible Else Return Visibility.Collapsed
        End Get
    End Property
    ''' <summary>
    ''' Setting Item clears the cached Info text so it is rebuilt for the new entity, then
    ''' re-evaluates the border. The setter is private; other code swaps the item through
    ''' ReassignItem.
    ''' </summary>
    Property Item As Object
        Get
            Return _item
        End Get
        Private Set(ByVal value As Object)
            _item = value
            _info = ""
            Me.OnPropertyChanged("Item")
            Me.CheckBorder()
        End Set
    End Property
    ''' <summary>
    ''' Only folders are considered. This method only ever sets the radius to 1 and never lowers it.
    ''' </summary>
    Private Sub CheckBorder()

        If Me.Item Is Nothing Then Exit Sub
        If Me.Item.GetType Is GetType(Ordner) Then
            ' Both conditions are evaluated, because "And" does not short-circuit. For example,
            ' ALTATECNummer 12345 gives radius 1, while 0 or 999999999 leaves the radius unchanged.
            If DirectCast(Item, Ordner).ALTATECNummer > 0 And DirectCast(Item, Ordner).ALTATECNummer <> ALTATEC_MAGIC_NUMBER_VALUE Then
                Me.BorderRadius = 1
            End If

        End If
    End Sub
    ''' <summary>
    ''' VB names are case-insensitive, so the _borderRadius references in the property below read
    ''' and write this field.
    ''' </summary>
    Dim _borderradius As Double
    Property BorderRadius As Double
        Get
            Return _borderRadius
        End Get
        Private Set(ByVal value As Double)
            _borderRadius = value
            Me.OnPropertyChanged("BorderRadius")
        End Set
    End Property
    Dim _info As String
    ''' <summary>
    ''' Computed on first read and cached in _info. Emptiness is the "not cached" marker, so an item
    ''' whose text is empty is recomputed on every read.
    ''' </summary>
    Public ReadOnly Property Info As String
        Get
            If String.IsNullOrEmpty(_info) Then _info = FetchSmallInfo()
            Return _info
        End Get

    End Property
    Dim _nodes As ObservableCollection(Of TreeItemWrapper)
    ''' <summary>
    ''' Reading Nodes has side effects for folders. Top-level folders (ParentID 0) update their
    ''' main-folder name, while other folders refresh from storage; either way an Item change is
    ''' raised. If no children are loaded yet, ReloadNodes starts. The getter returns whatever
    ''' _nodes holds after that, and ReloadNodes raises Nodes again once its loader completes.
    ''' Exceptions are swallowed, so a failing refresh still returns the current list.
    ''' </summary>
    Public ReadOnly Property Nodes As ObservableCollection(Of TreeItemWrapper)
        Get
            Dim ordnerExpand As Boolean = False
            Try
                If Me.Item IsNot Nothing Then
                    If Me.Item.GetType Is GetType(Ordner) Then
                        ordnerExpand = True
                        If DirectCast(Me.Item, Ordner).ParentID = 0 Then
                            DirectCast(Me.Item, Ordner).UpdateHauptordnerName()

                        Else
                            DirectCast(Me.Item, Ordner).Refresh()
                        End If

                        ' Raised because the refresh may have changed the name or other displayed
                        ' fields.
                        Me.OnPropertyChanged("Item")
                    End If
                End If


                If Me._nodes Is Nothing Then
                    If ordnerExpand Then
                        'Nodes were erased ->repopulate

                        Me.ReloadNodes()
                    End If
                End If
            Catch ex As Exception

            End Try

            Return _nodes
        End Get
    End Property
    ''' <summary>
    ''' Same singleton as TreeItemWrapperHistory.Instance. It is exposed for binding and serves as
    ''' the selection and navigation hub for the add and delete commands.
    ''' </summary>
    Public ReadOnly Property Navigator As TreeItemWrapperHistory
        Get
            Return TreeItemWrapperHistory.Instance
        End Get
    End Property
#End Region

#Region "ContextMenü"
    ''' <summary>
    ''' Builds a new menu on each read, based on the item's type. Top-level and general-info folders
    ''' offer creating a subfolder. Dokumente folders offer only adding documents, ROOT only
    ''' refresh, and Normal folders create, delete and rename. Every folder type except Dokumente
    ''' and ROOT also gets the GetITreeItemMenu entries appended. Attachments get Open;
    ''' remote-maintenance entries get Start, Rename and Delete; info records get Rename and Delete.
    ''' A null Item yields Nothing rather than an empty list.
    ''' </summary>
    Public ReadOnly Property Actions As ObservableCollection(Of ContextAction)
        Get
            If Me.Item IsNot Nothing Then
                Dim ret As New ObservableCollection(Of ContextAction)
                If Me.Item.GetType = GetType(Ordner) Then
                    Select Case DirectCast(Me.Item, Ordner).GetOrdnerType
                        Case OrdnerType.Hauptordner, OrdnerType.AllgemeineInformationen
                            ret.Add(New ContextAction("hinzufügen.ico") With {.Name = "Ordner anlegen",
                                                                          .Action = Me.ShowAddOrdnerDialogCommand})
                        Case OrdnerType.Dokumente
                            ret.Add(New ContextAction("document.png") With {.Name = "Dokument hinzufügen",
                                                                          .Action = Me.ShowAddDateianhangCommand})
                            ' The early return skips the appended add-entry actions, so a
                            ' documents folder offers no info or remote-maintenance additions in
                            ' this menu.
                            Return ret
                        Case OrdnerType.ROOT
                            ret.Add(New ContextAction("aktualisieren.ico") With {.Name = "Aktualisieren",
                                                                         .Action = Me.RefreshCommand})
                            Return ret
                        Case OrdnerType.Normal
                            ret.Add(New ContextAction("hinzufügen.ico") With {.Name = "Ordner anlegen",
                                                                         .Action = Me.ShowAddOrdnerDialogCommand})
                            ret.Add(New ContextAction("abort22.ico") With {.Name = "Ordner löschen",
                                                                           .Action = Me.DeleteCommand})
                            ret.Add(New ContextAction("hinzufügen.ico") With {.Name = "Ordner umbenennen",
                                                                          .Action = Me.ShowRenameOrdnerDialogCommand})

                    End Select
                    ' The add-entry actions are appended after the type-specific ones, so they
                    ' appear below them in the menu.
                    GetITreeItemMenu.ForEach(AddressOf ret.Add)

                Else
                    Select Case Item.GetType
                        Case GetType(Dateianhang)
                            ret.Add(New ContextAction("auftrag_öffnen.ico") With {.Name = "Öffnen",
                                                                       .Action = DirectCast(Me.Item, Dateianhang).OpenCommand})

                        Case GetType(Fernwartung)
                            ret.Add(New ContextAction("play.ico") With {.Name = "Starten",
                                                                       .Action = DirectCast(Me.Item, Fernwartung).OpenCommand})
                            ret.Add(New ContextAction("hinzufügen.ico") With {.Name = "Umbenennen",
                                                                        .Action = Me.ShowRenameDialogCommand})
                            ret.Add(New ContextAction("abort22.ico") With {.Name = "Löschen",
                                                                       .Action = Me.DeleteCommand})

                        Case GetType(Infodb)
                            ret.Add(New ContextAction("hinzufügen.ico") With {.Name = "Umbenennen",
                                                                       .Action = Me.ShowRenameDialogCommand})
                            ret.Add(New ContextAction("abort22.ico") With {.Name = "Löschen",
                                                                       .Action = Me.DeleteCommand})
                    End Select
                End If


                Return ret
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Six add actions shared by folder menus: one info record and five remote-maintenance kinds.
    ''' Each is bound to a command that passes its own description, and for remote maintenance its
    ''' kind, to SaveInfoDb or SaveFernwartung.
    ''' </summary>
    Private Function GetITreeItemMenu() As List(Of ContextAction)
        Dim ret As New List(Of ContextAction)
        ret.Add(New ContextAction("info.ico") With {.Name = "Information hinzufügen",
                                                                   .Action = Me.AddInfoDbCommand})
        ret.Add(New ContextAction("teamviewer.png") With {.Name = "TeamViewer hinzufügen",
                                                                       .Action = Me.AddTeamViewerCommand})
        ret.Add(New ContextAction("rdpNew.png") With {.Name = "Remote Desktop Verbindung hinzufügen",
                                                                     .Action = Me.AddRemoteDesktopCommand})
        ret.Add(New ContextAction("wakeonlan2.png") With {.Name = "Wake On LAN hinzufügen",
                                                                     .Action = Me.AddWakeOnLanCommand})
        ret.Add(New ContextAction("webicon3.png") With {.Name = "Web Login hinzufügen",
                                                                        .Action = Me.AddWebsiteCommand})

        ret.Add(New ContextAction("ihr_programm.ico") With {.Name = "Programm hinzufügen",
                                                                      .Action = Me.AddProgrammCommand})

        Return ret
    End Function

#Region "Commands"
    ''' <summary>
    ''' Creates an unsaved remote-maintenance entity under the selected folder and navigates to it
    ''' for editing. If the navigator's selection differs from selectedOrdner, a hidden selection
    ''' switches to it first. The guards then check the navigator's selection, and ROOT folders are
    ''' refused. Number, folder id and security level are copied from the selected folder, and the
    ''' user name from altatecClass.
    ''' </summary>
    Private Sub SaveFernwartung(ByVal selectedOrdner As TreeItemWrapper, ByVal description As String, ByVal fewaArt As String)

        If Me.Navigator.SelectedItem IsNot selectedOrdner Then Me.Navigator.SetHiddenSelection(Me, selectedOrdner)
        If Me.Navigator.SelectedItem Is Nothing Then Exit Sub
        If Me.Navigator.SelectedItem.Item Is Nothing Then Exit Sub
        If Me.Navigator.SelectedItem.Item.GetType IsNot GetType(Ordner) Then Exit Sub

        ' Only ROOT exits. The other listed cases are empty and, like unlisted types, continue to
        ' creation.
        Select Case DirectCast(selectedOrdner.Item, Ordner).GetOrdnerType
            Case OrdnerType.Hauptordner, OrdnerType.AllgemeineInformationen

            Case OrdnerType.Dokumente

            Case OrdnerType.ROOT
                Exit Sub
        End Select


        Dim nItem As New Fernwartung With {.FEWAArt = fewaArt,
                                           .ALTATECNummer = DirectCast(Me.Navigator.SelectedItem.Item, Ordner).ALTATECNummer,
                                           .Name = description,
                                           .OrdnerID = DirectCast(Me.Navigator.SelectedItem.Item, Ordner).ID,
                                           .Sicherheitsstufe = DirectCast(Me.Navigator.SelectedItem.Item, Ordner).SicherheitsStufe,
                                           .Username = altatecClass.Username}
        ' When the new entity raises SaveCommandExecuted, this node reloads its children so the
        ' stored entry appears in the tree.
        AddHandler DirectCast(nItem, EntityBase).SaveCommandExecuted,
            Sub(itm As EntityBase)
                Me.ReloadNodes()
            End Sub
        Dim nEntry As New TreeItemWrapper(nItem, Me)

        ' Passes this method's reflection info along with the new entry to the navigator.
        Me.Navigator.Navigate(MethodInfo.GetCurrentMethod, nEntry)
        Me.OnPropertyChanged("SelectedItem")

    End Sub
    ''' <summary>
    ''' Same flow as SaveFernwartung, but for an info record. Here the guards check selectedOrdner
    ''' itself, and the record is stamped with the computer name and the current time. No save
    ''' handler is attached, so the children are not reloaded from this method.
    ''' </summary>
    Private Sub SaveInfoDb(ByVal selectedOrdner As TreeItemWrapper, ByVal description As String)
        If Me.Navigator.SelectedItem IsNot selectedOrdner Then Me.Navigator.SetHiddenSelection(Me, selectedOrdner)
        If selectedOrdner Is Nothing Then Exit Sub
        If selectedOrdner.Item Is Nothing Then Exit Sub
        If selectedOrdner.Item.GetType IsNot GetType(Ordner) Then Exit Sub

        Select Case DirectCast(selectedOrdner.Item, Ordner).GetOrdnerType
            Case OrdnerType.Hauptordner, OrdnerType.AllgemeineInformationen

            Case OrdnerType.Dokumente

            Case OrdnerType.ROOT
                Exit Sub
        End Select


        Dim nItem As New Infodb With {.Computername = My.Computer.Name,
                                      .Datum = Date.Now,
                                      .Kurzbeschreibung = description,
                                      .OrdnerID = DirectCast(selectedOrdner.Item, Ordner).ID,
                                      .Sicherheitsstufe = DirectCast(selectedOrdner.Item, Ordner).SicherheitsStufe,
                                      .Username = altatecClass.Username}
        ' Kategorie is set after the initializer, so OrdnerID is already assigned when Path is
        ' read.
        nItem.Kategorie = DirectCast(nItem, IOrdnerReferenceable).Path()
        Dim nEntry As New TreeItemWrapper(nItem, Me)
        Me.Navigator.Navigate(MethodInfo.GetCurrentMethod, nEntry)
        Me.OnPropertyChanged("SelectedItem")
    End Sub
#End Region

#End Region

#Region "Logic"

    ''' <summary>
    ''' Two wrappers are equal only when both wrap the very same instance of a direct EntityBase
    ''' subclass, compared by reference. Wrappers of other item types never compare equal, not even
    ''' to themselves, so Remove and Contains on such nodes find nothing.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj.GetType IsNot GetType(TreeItemWrapper) Then Return False
        If DirectCast(obj, TreeItemWrapper).Item Is Nothing Then Return False
        If Me.Item Is Nothing Then Return False
        If DirectCast(obj, TreeItemWrapper).Item.GetType.BaseType IsNot GetType(EntityBase) Then Return False
        If Me.Item.GetType.BaseType IsNot GetType(EntityBase) Then Return False
        Return DirectCast(DirectCast(obj, TreeItemWrapper).Item, EntityBase) Is DirectCast(Me.Item, EntityBase)
    End Function
    ''' <summary>
    ''' Public route to the private Item setter, so the cached Info is cleared and the border is
    ''' rechecked.
    ''' </summary>
    Public Sub ReassignItem(ByVal newItem As Object)
        Me.Item = newItem
    End Sub
    ''' <summary>
    ''' Holds the queued loader actions and their Output collection. ReloadNodes creates a fresh
    ''' Output after each run.
    ''' </summary>
    Private _multiThreader As New MultiThreadingActionCollection(Of TreeItemWrapper)
    ''' <summary>
    ''' Rebuilds this folder's children through the multithreader. Non-folder items return early, as
    ''' do calls made while a load is still running. ROOT folders load a combined list of folders
    ''' with open tickets plus the top-level folders of the recent addresses. Other folders load
    ''' subfolders, remote-maintenance entries, info records and attachments.
    ''' </summary>
    Public Sub ReloadNodes()
        ' The busy state is set before the guards, so it is set even when no reload happens.
        brinoFen.Common.UIServices.SetBusyState()
        If Me.Item.GetType IsNot GetType(Ordner) Then Exit Sub
        If Me._multiThreader Is Nothing Then Me._multiThreader = New MultiThreadingActionCollection(Of TreeItemWrapper)
        ' Prevents overlapping loads from adding into the same Output collection.
        If Me._multiThreader.IsRunning Then Exit Sub

        If DirectCast(Item, Ordner).GetOrdnerType = OrdnerType.ROOT Then 'special case->custom root folder read and combining unassigned and overall unassigned
            _multiThreader.Add("UpdateRootOrdner",
                                   Sub()
                                       ' The open-ticket folders are kept only if
                                       ' Navigator.CurrentLastAddresses is set. Otherwise nothing
                                       ' reaches Output, and the root ends up with an empty child
                                       ' list.
                                       Dim ordnerList = Ordner.GetAddressOrdnerTicketOpen
                                       If Navigator.CurrentLastAddresses IsNot Nothing Then
                                           ' Builds the comma-separated list for the SQL IN
                                           ' clause; for example, numbers 205 and 310 give
                                           ' '205,310'. With no recent addresses the list becomes
                                           ' 'NULL'; IN(NULL) matches no row, so only the
                                           ' ROOT_ORDNER_NAME part of the query can select.
                                           Dim addressList As String = String.Join(",", Navigator.CurrentLastAddresses.Items.Select(Function(grp) grp.ALTATECNummer))
                                           If String.IsNullOrEmpty(addressList) Then addressList = "NULL"
                                           ' The recent addresses go through AdressenImport before
                                           ' the folder query runs.
                                           Dim importer As New AdressenImport(Navigator.CurrentLastAddresses.Items)
                                           importer.Start()

                                           Dim ordnerDb As EntitySelection(Of Ordner)
                                           ' Selects the top-level folders (ParentID 0) with
                                           ' non-blank names for the recent addresses, excluding
                                           ' the ALTATEC_MAGIC_NUMBER_VALUE number. It also selects
                                           ' the top-level folder named ROOT_ORDNER_NAME.
                                           ordnerDb = New EntitySelection(Of Ordner)($"WHERE (ALTATECNummer IN({addressList}) AND ordner.ParentID = 0 AND TRIM(ordner.Name) <> '' AND ALTATECNummer <> {ALTATEC_MAGIC_NUMBER_VALUE}) OR (ParentID = 0 AND Name='{ROOT_ORDNER_NAME}') ORDER BY ordner.Name ASC", True, "")
                                           ordnerList.AddRange(ordnerDb.ToList)

                                           ' Duplicates are removed by ALTATECNummer, keeping the
                                           ' first. Entries from GetAddressOrdnerTicketOpen come
                                           ' before the query results, so they win. For example,
                                           ' two folders with ALTATECNummer 205 show up as one node.
                                           ' The ROOT_ORDNER_NAME folder is grouped by its
                                           ' ALTATECNummer in the same way.
                                           ordnerList = New EntitySelection(Of Ordner)(ordnerList.GroupBy(Function(x As Ordner) x.ALTATECNummer).Select(Function(y) y.FirstOrDefault).ToList)
                                           ' Null entries from FirstOrDefault are skipped. Each
                                           ' remaining folder becomes a child wrapper with this
                                           ' node as parent.
                                           ordnerList.ToList.ForEach(
                                               Sub(itm)
                                                   If itm IsNot Nothing Then
                                                       Me._multiThreader.Output.Add(New TreeItemWrapper(itm, Me))
                                                   End If
                                               End Sub)
                                       End If

                                   End Sub)
        Else
            _multiThreader.Add("UpdateNormalOrdner",
                                   Sub()
                                       ' Groups are added in the order subfolders,
                                       ' remote-maintenance entries, info records, attachments.
                                       ' Info records and attachments go through PLINQ ForAll, so
                                       ' their order within a group is not fixed, and Output must
                                       ' accept concurrent adds.
                                       DirectCast(Item, Ordner).GetSubOrdnerObjects.ToList.ForEach(
                                           Sub(itm As Ordner)
                                               Me._multiThreader.Output.Add(New TreeItemWrapper(itm, Me))
                                           End Sub)

                                       DirectCast(Item, Ordner).GetFernwartungObjects.ToList.ForEach(
                                           Sub(itm As Fernwartung)
                                               Me._multiThreader.Output.Add(New TreeItemWrapper(itm, Me))
                                           End Sub)

                                       DirectCast(Item, Ordner).GetInfoDbObjects.AsParallel.ForAll(
                                           Sub(itm As Infodb)
                                               Me._multiThreader.Output.Add(New TreeItemWrapper(itm, Me))
                                           End Sub)
                                       ' GetDateianhangObjects can return Nothing, which is
                                       ' handled here by adding no attachments.
                                       Dim dateiAnhangList As IEnumerable(Of Dateianhang) = DirectCast(Item, Ordner).GetDateianhangObjects
                                       If dateiAnhangList IsNot Nothing Then

                                           dateiAnhangList.AsParallel.ForAll(
                                               Sub(itm As Dateianhang)
                                                   Me._multiThreader.Output.Add(New TreeItemWrapper(itm, Me))
                                               End Sub)
                                       End If
                                   End Sub)
        End If
        ' The callback given to Run turns the filled Output into the visible child list.
        _multiThreader.Run(
            Sub()
                ' Handlers are detached from the old children before _nodes is replaced, so those
                ' wrappers no longer call OnNodeDeletion on this node.
                Me.DeregisterChangesFromParent()
                ' The Using block disposes the filled Output after copying it, which is why a
                ' fresh BlockingCollection is created for the next run.
                Using Me._multiThreader.Output
                    Me._nodes = New ObservableCollection(Of TreeItemWrapper)(Me._multiThreader.Output.ToArray)
                End Using

                Me._multiThreader.Output = New BlockingCollection(Of TreeItemWrapper)
                Me.RegisterChangesToParent()

                ' The cache shares the same collection instance as _nodes, so later adds or
                ' removals on _nodes also appear in the cache.
                Me._searchCache = Me._nodes
                Me.OnPropertyChanged("Nodes")
            End Sub)


    End Sub

#End Region

#Region "Drag/Drop Support"
    ''' <summary>
    ''' Only folder items accept drops, matching the guard at the start of Drop.
    ''' </summary>
    Public ReadOnly Property Droppable As Boolean
        Get
            If Me.Item Is Nothing Then Return False
            If Me.Item.GetType IsNot GetType(Ordner) Then Return False


            Return True
        End Get

    End Property
    ''' <summary>
    ''' Everything can be dragged except folders whose type is anything other than Normal.
    ''' </summary>
    Public ReadOnly Property Dragable As Boolean
        Get
            If Me.Item Is Nothing Then Return False
            If Me.Item.GetType Is GetType(Ordner) Then
                If DirectCast(Me.Item, Ordner).GetOrdnerType <> OrdnerType.Normal Then Return False
            End If
            Return True
        End Get

    End Property
    ''' <summary>
    ''' Dragging a wrapper around a non-Normal folder returns without setting Effects. Everything
    ''' else, including lists of wrappers, gets a highlight and a Move effect. The target's own type
    ''' is not checked here; Drop refuses non-folder targets.
    ''' </summary>
    Public Sub DragOver(dropInfo As IDropInfo) Implements IDropTarget.DragOver
        If dropInfo.Data IsNot Nothing Then
            If dropInfo.Data.GetType Is GetType(TreeItemWrapper) AndAlso DirectCast(dropInfo.Data, TreeItemWrapper).Item IsNot Nothing Then
                If DirectCast(dropInfo.Data, TreeItemWrapper).Item.GetType Is GetType(Ordner) AndAlso
                    DirectCast(DirectCast(dropInfo.Data, TreeItemWrapper).Item, Ordner).GetOrdnerType <> OrdnerType.Normal Then

                    Return

                End If
            End If
        End If
        dropInfo.DropTargetAdorner = DropTargetAdorners.Highlight
        dropInfo.Effects = DragDropEffects.Move
    End Sub
    ''' <summary>
    ''' Accepts a single wrapper or a List(Of TreeItemWrapper). Delete handlers on the current
    ''' children are detached while items move, then re-attached to all children, which also wires
    ''' the wrappers just added. Nodes is raised once per drop.
    ''' </summary>
    Public Sub Drop(ByVal dropInfo As IDropInfo) Implements GongSolutions.Wpf.DragDrop.IDropTarget.Drop
        If Me.Item Is Nothing Then Exit Sub
        If Me.Item.GetType IsNot GetType(Ordner) Then Exit Sub

        If dropInfo.Data Is Nothing Then Exit Sub


        If dropInfo.Data.GetType Is GetType(TreeItemWrapper) Then
            DeregisterChangesFromParent()
            DropLogic(DirectCast(dropInfo.Data, TreeItemWrapper))
            RegisterChangesToParent()
            Me.OnPropertyChanged("Nodes")
        End If
        If dropInfo.Data.GetType Is GetType(List(Of TreeItemWrapper)) Then
            DeregisterChangesFromParent()
            DirectCast(dropInfo.Data, List(Of TreeItemWrapper)).ForEach(
           Sub(treeItm)
               DropLogic(treeItm)
           End Sub)
            RegisterChangesToParent()
            Me.OnPropertyChanged("Nodes")
        End If

    End Sub
    ''' <summary>
    ''' Moves one entity. It reparents the entity to this folder, refreshes it, adds a new wrapper
    ''' here if the children are loaded, then asks the old wrapper to leave its former parent's list
    ''' via PerformVisualDelete. Any failure shows the exception message and skips the remaining
    ''' steps for that item only.
    ''' </summary>
    Private Sub DropLogic(ByVal treeItm As TreeItemWrapper)
        Try

            DirectCast(treeItm.Item, IOrdnerReferenceable).ChangeParent(DirectCast(Me.Item, Ordner))

            DirectCast(treeItm.Item, EntityBase).Refresh()
            ' If this folder was never expanded (_nodes is Nothing), no wrapper is added; the next
            ' Nodes read loads the moved item through ReloadNodes.
            If Me._nodes IsNot Nothing Then Me._nodes.Add(New TreeItemWrapper(treeItm.Item, Me))
            treeItm.Remove()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Subscribes OnNodeDeletion to each current child, so a child's Remove call takes it out of
    ''' this list.
    ''' </summary>
    Private Sub RegisterChangesToParent()
        If Me._nodes Is Nothing Then Exit Sub
        For i = 0 To _nodes.Count - 1
            AddHandler _nodes(i).PerformVisualDelete, AddressOf OnNodeDeletion
        Next I
    End Sub
    ''' <summary>
    ''' Must run before _nodes is replaced or edited in bulk; otherwise the old children keep
    ''' calling back into this node.
    ''' </summary>
    Private Sub DeregisterChangesFromParent()
        If Me._nodes Is Nothing Then Exit Sub
        For i = 0 To _nodes.Count - 1
            RemoveHandler _nodes(i).PerformVisualDelete, AddressOf OnnodeDeletion
        Next
    End Sub


#End Region


    ''' <summary>
    ''' Raised by Remove. The node whose list holds this wrapper subscribes and drops it from its
    ''' children.
    ''' </summary>
    Public Event PerformVisualDelete As Action(Of TreeItemWrapper)
    ''' <summary>
    ''' Removal goes through Equals, so it matches a child wrapping the same entity instance. Errors
    ''' are ignored.
    ''' </summary>
    Private Sub OnNodeDeletion(obj As TreeItemWrapper)
        Try
            If _nodes Is Nothing Then Exit Sub
            _nodes.Remove(obj)
            Me.OnPropertyChanged("Nodes")
        Catch : End Try
    End Sub
    ''' <summary>
    ''' Visual only: the entity is not deleted, it just leaves the parent's list.
    ''' </summary>
    Public Sub Remove()
        RaiseEvent PerformVisualDelete(Me)
    End Sub


#Region "Implementation"

#Region "Delete"

    ''' <summary>
    ''' Uses the loaded children when present, converting each item with TryCast. Items that are not
    ''' IOrdnerReferenceable become Nothing entries but still count. With nothing loaded, Item must
    ''' be an Ordner, and the four child kinds are queried directly.
    ''' </summary>
    Private Function GetChildItems() As List(Of IOrdnerReferenceable)
        If Me._nodes IsNot Nothing Then Return Me._nodes.Select(Function(n) TryCast(n.Item, IOrdnerReferenceable)).ToList
        Dim o As Ordner = DirectCast(Me.Item, Ordner)
        Dim ret As New List(Of IOrdnerReferenceable)
        ret.AddRange(o.GetSubOrdnerObjects.Cast(Of IOrdnerReferenceable))
        ret.AddRange(o.GetFernwartungObjects.Cast(Of IOrdnerReferenceable))
        ret.AddRange(o.GetInfoDbObjects.Cast(Of IOrdnerReferenceable))
        Dim dateiAnhangList As IEnumerable(Of Dateianhang) = o.GetDateianhangObjects
        If dateiAnhangList IsNot Nothing Then ret.AddRange(dateiAnhangList.Cast(Of IOrdnerReferenceable))
        Return ret
    End Function

    ''' <summary>
    ''' Runs on the parent node, with the child to delete passed as target; DeleteCommand calls it
    ''' that way. For a folder with children, Yes deletes them too, No moves them to the customer
    ''' folder for the same ALTATECNummer, and Cancel aborts. Non-folder items are deleted right after
    ''' the first confirmation.
    ''' </summary>
    Public ReadOnly Property DeleteInternalCommand As ICommand
        Get
            Return New DelegateCommand(
           Sub(target As TreeItemWrapper)

               Try

                   If target Is Nothing Then Exit Sub
                   If Me.Item Is Nothing Then Exit Sub
                   ' Only Yes proceeds; No ends the command with nothing changed.
                   Select Case MsgBox($"Wollen Sie '{target.ToString}' wirklich löschen?", MsgBoxStyle.YesNo, "Achtung!")
                       Case MsgBoxResult.Yes
                           ' The remaining steps run synchronously on the UI thread through the
                           ' application dispatcher.
                           Application.Current.Dispatcher.Invoke(
                           Sub()
                               Console.WriteLine(target.ToString)
                               ' msgr only steers the handling of children. The deletion further
                               ' down runs for any direct EntityBase subclass, whatever msgr
                               ' holds.
                               Dim msgr As MsgBoxResult = MsgBoxResult.Cancel
                               If target.Item.GetType() Is GetType(Ordner) Then
                                   ' A folder can be deleted only if a customer folder exists for
                                   ' its ALTATECNummer, because that folder receives the children
                                   ' when the user answers No.
                                   Dim knr As Ordner = Ordner.GetKundenOrdner(CInt(DirectCast(target.Item, Ordner).ALTATECNummer))
                                   If knr Is Nothing Then
                                       MsgBox($"Der Kundenordner '{target.ToString}' nicht gefunden.Aktion wird abgebrochen", MsgBoxStyle.Exclamation, "Fehler")
                                       Exit Sub
                                   Else
                                       Dim childItems As List(Of IOrdnerReferenceable) = target.GetChildItems()
                                       ' Take a folder holding two info records: Yes calls
                                       ' DeleteAll on it, No moves both records to the customer
                                       ' folder found above, and Cancel leaves everything as it
                                       ' is.
                                       If childItems.Count > 0 Then
                                           msgr = MsgBox($"Im Ordner '{target.ToString}' befinden sich Dateien. Möchten Sie diese auch löschen?", MsgBoxStyle.YesNoCancel, "Achtung!")

                                           Select Case msgr
                                               Case MsgBoxResult.Yes
                                                   DirectCast(target.Item, Ordner).DeleteAll()
                                               Case MsgBoxResult.No
                                                   For Each knd In childItems
                                                       knd.ChangeParent(knr)
                                                   Next
                                               Case MsgBoxResult.Cancel
                                                   Exit Sub

                                           End Select
                                       End If
                                   End If
                               Else
                                   msgr = MsgBoxResult.Yes
                               End If
                               ' The navigator first drops the wrapper from its history, then the
                               ' entity is deleted. The target's parent, which is Me when called
                               ' via DeleteCommand, then reloads its children.
                               If target.Item.GetType.BaseType Is GetType(EntityBase) Then

                                   Me.Navigator.SearchAndDestroy(target)
                                   DirectCast(target.Item, EntityBase).Delete(True)
                                   target.Parent.ReloadNodes()
                               End If
                           End Sub)

                   End Select
               Catch ex As Exception
                   ' Exceptions are only written to the console; the user sees no message.
                   Console.WriteLine("DeleteInternalCommand:" & ex.Message)
               End Try

           End Sub)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the parent's DeleteInternalCommand with this wrapper as target, so the parent
    ''' both confirms and reloads. A node without Parent ignores the command.
    ''' </summary>
    Public ReadOnly Property DeleteCommand As ICommand Implements ITreeItemMenu.DeleteCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    If Me.Parent IsNot Nothing Then Me.Parent.DeleteInternalCommand.Execute(Me)
                End Sub)
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Top-level folder name that the ROOT loader adds to its query result.
    ''' </summary>
    Const ROOT_ORDNER_NAME As String = "Allgemeine Informationen"
    ''' <summary>
    ''' Number excluded from the root query and from the border and folder-rename checks.
    ''' </summary>
    Const ALTATEC_MAGIC_NUMBER_VALUE As Long = 999999999
#Region "Adding"

    ''' <summary>
    ''' Creates an unsaved info record in this folder, titled 'Neue Information'.
    ''' </summary>
    Public ReadOnly Property AddInfoDbCommand As ICommand Implements ITreeItemMenu.AddInfoDbCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveInfoDb(Me, "Neue Information")
                End Sub)
        End Get
    End Property
    ''' <summary>
    ''' This and the following add commands pass Me as the target folder, a default title, and the
    ''' kind string stored as FEWAArt on the new entity.
    ''' </summary>
    Public ReadOnly Property AddTeamViewerCommand As ICommand Implements ITreeItemMenu.AddTeamViewerCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveFernwartung(Me, "Neuer TeamViewer Eintrag", "TeamViewer")
                End Sub)
        End Get
    End Property
    Public ReadOnly Property AddRemoteDesktopCommand As ICommand Implements ITreeItemMenu.AddRemoteDesktopCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveFernwartung(Me, "Neue Remote Desktop Verbindung", "Remote Desktop")
                End Sub)
        End Get
    End Property
    Public ReadOnly Property AddProgrammCommand As ICommand Implements ITreeItemMenu.AddProgrammCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveFernwartung(Me, "Neuer Programm Eintrag", "Programm")
                End Sub)
        End Get
    End Property
    Public ReadOnly Property AddWebsiteCommand As ICommand Implements ITreeItemMenu.AddWebsiteCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveFernwartung(Me, "Neuer Web Eintrag", "Internetseite")
                End Sub)
        End Get
    End Property
    Public ReadOnly Property AddWakeOnLanCommand As ICommand Implements ITreeItemMenu.AddWakeOnLanCommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    Me.SaveFernwartung(Me, "Neuer Wake On LAN Eintrag", "Wake on LAN")
                End Sub)
        End Get
    End Property

    ''' <summary>
    ''' Only for Dokumente folders. It looks up the address by the folder's ALTATECNummer and lets
    ''' the user pick several files. Each file is registered with Dateianhang.Register against that
    ''' address, then the folder reloads. A failing file shows its error, and the loop continues
    ''' with the next one.
    ''' </summary>
    Public ReadOnly Property ShowAddDateianhangCommand As ICommand
        Get
            Return New DelegateCommand(
             Sub(target As TreeItemWrapper)
                 If Me.Item Is Nothing Then Exit Sub
                 If Me.Item.GetType IsNot GetType(Ordner) Then Exit Sub
                 If DirectCast(Me.Item, Ordner).GetOrdnerType <> OrdnerType.Dokumente Then Exit Sub

                 Dim adresse As Adressen = EntitySelection(Of Adressen).GetSingleEntity(DirectCast(Me.Item, Ordner).ALTATECNummer)
                 If adresse Is Nothing Then
                     MsgBox("Informationen aus der Adresse konnten nicht abgefragt werden", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                     Exit Sub
                 End If

                 Dim fileLauncher As OpenFileDialog
                 fileLauncher = New OpenFileDialog() With {.Multiselect = True}
                 ' Cancelling the dialog leaves FileNames empty, so nothing is registered but the
                 ' reload below still runs.
                 fileLauncher.ShowDialog()

                 fileLauncher.FileNames.ToList.ForEach(Sub(filePath)

                                                           Try
                                                               Dim di As Dateianhang = Dateianhang.Register(String.Empty, adresse, filePath)
                                                           Catch ex As Exception
                                                               MsgBox(ex.Message, MsgBoxStyle.Critical, "Achtung!")
                                                           End Try

                                                       End Sub)

                 ReloadNodes()
             End Sub)
        End Get
    End Property
    ''' <summary>
    ''' Prompts for a subfolder name; ROOT folders are refused. The callback creates the folder only
    ''' if the name is non-empty, contains only ASCII letters, digits and spaces, and does not
    ''' already exist here according to ExistsByName. For example, 'Server 2' passes, while 'Büro'
    ''' is refused because ü is outside a-z. A created folder is added to _nodes only when the
    ''' children are loaded.
    ''' </summary>
    Public ReadOnly Property ShowAddOrdnerDialogCommand As ICommand
        Get
            Return New DelegateCommand(
            Sub(target As TreeItemWrapper)
                If Me.Item Is Nothing Then Exit Sub
                If Me.Item.GetType IsNot GetType(Ordner) Then Exit Sub
                If DirectCast(Me.Item, Ordner).GetOrdnerType = OrdnerType.ROOT Then Exit Sub

                Dim sp As New Grid
                sp.Children.Add(New TextBlock With {.Text = "Bitte geben Sie einen neuen Ordner Namen ein:"})

                RadWindow.Prompt(sp, New EventHandler(Of WindowClosedEventArgs)(
                                     Sub(sender, e)
                                         Dim result As String = e.PromptResult
                                         Dim res2 As String = e.PromptResult
                                         ' The * also matches an empty string, but empty input is
                                         ' filtered out before the match.
                                         Dim reg As New Text.RegularExpressions.Regex("^[a-zA-Z0-9 ]*$")
                                         If Not String.IsNullOrEmpty(result) Then
                                             If reg.IsMatch(res2) Then
                                                 If Not DirectCast(Me.Item, Ordner).ExistsByName(result) Then
                                                     Dim a As Ordner = DirectCast(Me.Item, Ordner).Add(result)
                                                     If a IsNot Nothing Then
                                                         If Me._nodes IsNot Nothing Then Me._nodes.Add(New TreeItemWrapper(a, Me))
                                                         Me.OnPropertyChanged("Nodes")
                                                     End If
                                                 Else
                                                     altatecClass.MsgBox2($"Der Ordner {result} existiert bereits", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)

                                                 End If
                                             Else

                                                 MsgBox("Der Ordnername enthält ungültige Zeichen.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Achtung!")
                                             End If

                                         End If
                                     End Sub))
            End Sub)
        End Get
    End Property

#End Region

#Region "Renaming"
    Public ReadOnly Property ShowRenameOrdnerDialogCommand As ICommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    If Me.Item Is Nothing Then Exit Sub
                    If Me.Item.GetType IsNot GetType(Ordner) Then Exit Sub
                    ' Only subfolders can be renamed: ParentID must be above 0 and not
                    ' ALTATEC_MAGIC_NUMBER_VALUE.
                    If Not (DirectCast(Me.Item, Ordner).ParentID > 0 And DirectCast(Me.Item, Ordner).ParentID <> ALTATEC_MAGIC_NUMBER_VALUE) Then
                        MsgBox("Hauptordner können nicht umbenannt werden", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    ' The prompt callback applies the same character rule as folder creation and
                    ' then checks the parent folder for a sibling with the new name. The name is
                    ' written with ToDatabase; the children are then reloaded and the folder
                    ' refreshed so the display shows the stored name.
                    Dim sp As New Grid
                    sp.Children.Add(New TextBlock With {.Text = "Bitte geben Sie einen Namen für den Ordner:"})
                    RadWindow.Prompt(sp, New EventHandler(Of WindowClosedEventArgs)(
                                     Sub(sender, e)
                                         Dim result As String = e.PromptResult
                                         Dim reg As New Text.RegularExpressions.Regex("^[a-zA-Z0-9 ]*$")
                                         If Not String.IsNullOrEmpty(result) Then
                                             If reg.IsMatch(result) Then
                                                 Dim o As Ordner = DirectCast(Me.Item, Ordner)
                                                 If o Is Nothing Then Exit Sub
                                                 If o.ParentID > 0 Then
                                                     Dim p As Ordner = o.Parent
                                                     If p IsNot Nothing Then
                                                         If p.ExistsByName(result) Then
                                                             MsgBox($"Der Ordner {result} existiert bereits", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Achtung!")

                                                             Exit Sub
                                                         End If
                                                     End If
                                                 End If
                                                 o.Name = result
                                                 o.ToDatabase()
                                                 Me.ReloadNodes()
                                                 DirectCast(Me.Item, Ordner).Refresh()
                                                 Me.OnPropertyChanged("Item")
                                             Else
                                                 MsgBox("Der Ordnername enthält ungültige Zeichen.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Achtung!")

                                             End If
                                         End If
                                     End Sub))
                End Sub)
        End Get
    End Property
    ''' <summary>
    ''' Generic rename. Folders pass only when they are not top-level by the same ParentID rule as
    ''' the folder rename. The new name is set through IOrdnerReferenceable. This handler applies no
    ''' character check and calls no save method itself.
    ''' </summary>
    Public ReadOnly Property ShowRenameDialogCommand As ICommand
        Get
            Return New DelegateCommand(
                Sub(obj)
                    If Me.Item Is Nothing Then Exit Sub
                    If Me.Item.GetType Is GetType(Ordner) Then
                        If DirectCast(Me.Item, Ordner).ParentID <= 0 Or DirectCast(Me.Item, Ordner).ParentID = ALTATEC_MAGIC_NUMBER_VALUE Then
                            MsgBox("Hauptordner können nicht umbenannt werden", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                            Exit Sub
                        End If
                    End If

                    Dim sp As New Grid
                    sp.Children.Add(New TextBlock With {.Text = $"Bitte geben Sie einen Namen für '{Me.Item.ToString}' ein:"})


                    RadWindow.Prompt(sp, New EventHandler(Of WindowClosedEventArgs)(
                                    Sub(sender, e)
                                        Dim result As String = e.PromptResult
                                        ' Both conditions must hold. For example, renaming
                                        ' 'Server' to 'Server' changes nothing and raises no
                                        ' notification.
                                        If Not String.IsNullOrEmpty(result) And result <> DirectCast(Me.Item, IOrdnerReferenceable).Name Then

                                            DirectCast(Me.Item, IOrdnerReferenceable).Name = result
                                            Me.OnPropertyChanged("Item")

                                        End If
                                    End Sub))

                End Sub)
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Returns the wrapped item as T only when its runtime type is exactly T. A subclass of T, a
    ''' null wrapper or a null item all give the default of T, which is Nothing for reference types.
    ''' </summary>
    Public Shared Function Convert(Of T)(ByVal obj As TreeItemWrapper) As T
        If obj Is Nothing Then Return Nothing
        If obj.Item Is Nothing Then Return Nothing
        If obj.Item.GetType IsNot GetType(T) Then Return Nothing
        Return DirectCast(obj.Item, T)
    End Function

#End Region

End Class

End Namespace
