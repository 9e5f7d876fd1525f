Imports brinoFen.Common
Imports brinoFen.Entities
Imports brinoFen.Database
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports InfoCenter.NET.Entities
Imports GongSolutions.Wpf.DragDrop
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Threading
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Represents the main controller for the InfoCenter.NET
''' The main controller includes methodes to navidage through the tree and binded controls.
''' </summary>
''' <remarks></remarks>
Public Class InfoCenterController
    Inherits BindableBase
    Implements IDropTarget

#Region "Klassenvariablen"
    ''' <summary>
    ''' Represents the ALTATECNummer of the start entry of the InfoCenter
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _startALTATECNummer As Integer = -1
    ''' <summary>
    ''' Represents the ALTATECNummer of the administrative address
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ADMINISTRATIVE_ADRESSE_EMISNUMMER As Integer = 999999999
    ''' <summary>
    ''' Represents the ALTATECNummer of the selected Ordner
    ''' </summary>
    ''' <remarks></remarks>
    Private _selectedALTATECNummer As Integer
    ''' <summary>
    ''' Represents the root elements of the hierarchical item collection of the tree
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _hauptordner As ObservableCollection(Of TreeItemWrapper) = New ObservableCollection(Of TreeItemWrapper)

#End Region

    ''' <summary>
    ''' Represents the ALTATECNummer of the start entry of the InfoCenter
    ''' </summary>
    ''' <value>A whole number between 0 and 999999999</value>
    ''' <returns>The ALTATECNummer of the start entry of the InfoCenter</returns>
    ''' <remarks></remarks>
    Public Shared Property StartALTATECNummer() As String
        Get
            ' -1 marks "not set". The first read replaces it with 999999999, the administrative
            ' address. The property is a String over an Integer field, so the setter converts the
            ' text to a number and non-numeric text throws.
            If _startALTATECNummer = -1 Then
                _startALTATECNummer = ADMINISTRATIVE_ADRESSE_EMISNUMMER
            End If

            Return _startALTATECNummer
        End Get
        Set(ByVal value As String)
            _startALTATECNummer = value
        End Set
    End Property
    ''' <summary>
    ''' Represents the ALTATECNummer of the selected Ordner
    ''' </summary>
    ''' <value>A whole number between 0 and 999999999 (default is 999999999; administrative address)</value>
    ''' <returns>If no ALTATECNummer is declared returns the ALTATECNummer of the administrative address</returns>
    ''' <remarks></remarks>
    Public Property SelectedALTATECNummer() As Integer
        Get
            ' Any negative number falls back to the administrative address and is stored that way.
            If _selectedALTATECNummer < 0 Then
                _selectedALTATECNummer = ADMINISTRATIVE_ADRESSE_EMISNUMMER
            End If

            Return _selectedALTATECNummer
        End Get
        Set(ByVal value As Integer)
            _selectedALTATECNummer = value

            ' Changing the number rebuilds the whole root list. The collection is shared, so every
            ' instance sees the change.
            If Not Me.Hauptordner Is Nothing Then
                Me.Hauptordner.Clear()
                BeginLoadHaupordner()
            End If

            OnPropertyChanged("SelectedALTATECNummer")
        End Set
    End Property
#Region "Public Commands"
    ''' <summary>
    ''' Command to navigate to the previous object
    ''' </summary>
    ''' <value>The DelegateCommand GoBack</value>
    ''' <returns>The DelegateCommand GoBack</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GoBackCommand() As System.Windows.Input.ICommand
        Get
            ' Each read returns a new command instance.
            Return New DelegateCommand(AddressOf GoBack)
        End Get
    End Property
    ''' <summary>
    ''' Refresh command
    ''' </summary>
    ''' <value>The DelegateCommand Refresh</value>
    ''' <returns>The DelegateCommand Refresh</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RefreshCommand() As System.Windows.Input.ICommand
        Get
            Return New DelegateCommand(AddressOf RefreshAll)
        End Get
    End Property
    ''' <summary>
    ''' PasswordGenerator command
    ''' </summary>
    ''' <value>The DelegateCommand OpenPasswordGenerator</value>
    ''' <returns>The DelegateCommand OpenPasswordGenerator</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OpenPasswordGeneratorCommand() As System.Windows.Input.ICommand
        Get
            Return New DelegateCommand(Sub()
                                           Try
                                               Dim wndPasswortGenerator As PasswordGeneratorWindow = New PasswordGeneratorWindow()
                                               ' Modal. Any error while opening the window is
                                               ' swallowed.
                                               wndPasswortGenerator.ShowDialog()
                                           Catch ex As Exception

                                           End Try
                                       End Sub)
        End Get
    End Property

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Returns the current selected item
    ''' </summary>
    ''' <value>A TreeItemWrapper</value>
    ''' <returns>The current selected TreeItemWrapper</returns>
    ''' <remarks></remarks>
    Public Property SelectedItem() As TreeItemWrapper
        Get
            Return Me.Navigator.SelectedItem
        End Get
        Set(ByVal value As TreeItemWrapper)
            ' Before navigating away, the current entity is reloaded and rewrapped so its node
            ' shows the stored data. The item must be an EntityBase, or the cast throws.
            If Not Me.SelectedItem Is Nothing Then
                CType(Me.SelectedItem.Item, brinoFen.Entities.EntityBase).Refresh()
                Me.SelectedItem.ReassignItem(Me.SelectedItem.Item)
            End If

            ' Navigator is the shared TreeItemWrapperHistory instance, so selection history is
            ' common to all controllers.
            Me.Navigator.Navigate(System.Reflection.MethodInfo.GetCurrentMethod, value)
            OnPropertyChanged("SelectedItem")
        End Set
    End Property
    ''' <summary>
    ''' Represents the root elements of the hierarchical item collection of the tree
    ''' </summary>
    ''' <value>An observable collection of TreeItemWrapper objects</value>
    ''' <returns>An observable collection of root TreeItemWrapper objects</returns>
    ''' <remarks></remarks>
    Public Property Hauptordner() As ObservableCollection(Of TreeItemWrapper)
        Get
            Return _hauptordner
        End Get
        Set(ByVal value As ObservableCollection(Of TreeItemWrapper))
            _hauptordner = value

            RaiseEvent HauptordnerChanged()
        End Set
    End Property
    ''' <summary>
    ''' Shared event, so raising it makes every controller instance reload from the first root.
    ''' </summary>
    Public Shared Event HauptordnerChanged()
    Public Shared Sub FireHauptordnerChanged()
        RaiseEvent HauptordnerChanged()
    End Sub

    Private Sub OnHauptordnerChanged() Handles Me.HauptordnerChanged
        ' Expects at least one root folder. On an empty collection, index 0 throws.
        UpdateHauptordner(Hauptordner(0))
        OnPropertyChanged("Hauptordner")
    End Sub

#End Region

#Region "Private Properties"
    ''' <summary>
    ''' Represents the Navigator to manage the navigation in the tree
    ''' </summary>
    ''' <value>A TreeItemWrapperHistory</value>
    ''' <returns>The TreeItemWrapperHistory to manage the navigation in the tree</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Navigator() As TreeItemWrapperHistory
        Get
            Return TreeItemWrapperHistory.Instance
        End Get
    End Property
#End Region

#Region "Tree hierarchie updating"
    ''' <summary>
    ''' enables the irrelevant event handler
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        _selectedALTATECNummer = StartALTATECNummer()
        AddHandler Me.Navigator.NavigationChanged, AddressOf OnNavigationChanged
        Try
            RefreshAll()
            ' Any start number other than the administrative address switches the application to
            ' remote-maintenance mode. It then navigates to that customer's top-level folder.
            If Not SelectedALTATECNummer = ADMINISTRATIVE_ADRESSE_EMISNUMMER Then
                Application.Mode = Common.ApplicationMode.Fernwartung
                ' For customer number 12345 the clause is "WHERE ALTATECNummer =12345 AND ParentID =
                ' 0", which returns only that customer's top-level folders.
                Dim filterordner As EntitySelection(Of Ordner) = New EntitySelection(Of Ordner)("WHERE ALTATECNummer =" & SelectedALTATECNummer & " AND ParentID = 0", True, "")
                If Not filterordner Is Nothing Then
                    If filterordner.Count > 0 Then
                        Dim ordner As Ordner = filterordner(0)
                        Dim item As TreeItemWrapper
                        Dim tmp As TreeItemWrapper = Nothing

                        ' Created without a parent, so this node stands alone and is not part of
                        ' Hauptordner.
                        item = New TreeItemWrapper(ordner, tmp)

                        If Not item Is Nothing Then Me.Navigator.Navigate(Nothing, item)
                        OnPropertyChanged("SelectedItem")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RefreshAll()
        Dim itm As TreeItemWrapper = Me.Navigator.SelectedItem

        ' Clearing keeps the same collection instance that bindings hold. A new one is created
        ' only when none exists, and the property setter raises HauptordnerChanged.
        If Not _hauptordner Is Nothing Then
            _hauptordner.Clear()
        Else
            Me.Hauptordner = New ObservableCollection(Of TreeItemWrapper)
        End If

        BeginLoadHaupordner()
    End Sub

    ''' <summary>
    ''' Add or update a TreeItemWrapper
    ''' </summary>
    ''' <param name="newOrdner">The Ordner to add or update</param>
    ''' <remarks></remarks>
    Private Sub AddOrUpdateItem(newOrdner As Ordner)
        If Not newOrdner Is Nothing Then
            ' The "Mein InfoCenter" folder is the root itself and is never added or updated as a
            ' child.
            If newOrdner.Name = "Mein InfoCenter" Then

                Exit Sub
            End If
        End If

        If Not _hauptordner Is Nothing Then
            If _hauptordner.Count > 0 Then
                ' Ordner nodes match only when ALTATECNummer and ParentID equal those of newOrdner
                ' and ParentID is 0. Nodes without an item, or whose item is not an Ordner, never
                ' count as a match.
                Dim filterresult = _hauptordner(0).Nodes.Where(Function(itm)
                                                                   If Not itm.Item Is Nothing Then
                                                                       If itm.Item.GetType = GetType(Ordner) Then
                                                                           With CType(itm.Item, Ordner)
                                                                               Return (.ALTATECNummer = newOrdner.ALTATECNummer And .ParentID = newOrdner.ParentID And .ParentID = 0 And Not newOrdner.Name = "Mein InfoCenter")
                                                                           End With
                                                                       Else
                                                                           Return False
                                                                       End If
                                                                   Else
                                                                       Return False
                                                                   End If
                                                               End Function).Select(Function(itm) itm)

                If filterresult.Count = 0 Then
                    ' A new folder is added only when it is top-level and the first root is "Mein
                    ' InfoCenter".
                    If newOrdner.ParentID = 0 Then
                        If CType(_hauptordner(0).Item, Ordner).Name = "Mein InfoCenter" Then
                            _hauptordner(0).Nodes.Add(New TreeItemWrapper(newOrdner, Nothing))

                        End If

                    End If

                Else
                    ' Updates the first matching wrapper in place, so the node keeps its position
                    ' in Nodes.
                    Dim idx As Integer = _hauptordner(0).Nodes.IndexOf(filterresult.ElementAt(0))
                    If idx > -1 Then
                        _hauptordner(0).Nodes(idx).ReassignItem(newOrdner)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads this node's children, then reloads each child on its own background thread, one
    ''' thread per node at every level. The call returns before the subtree has finished loading.
    ''' </summary>
    Private Sub UpdateHauptordner(element As TreeItemWrapper)
        If element.Item Is Nothing Then Exit Sub
        element.ReloadNodes()
        If Not element.Nodes Is Nothing Then
            For Each itm In element.Nodes
                Dim tmp As New Thread(Sub() Me.UpdateHauptordner(itm))
                tmp.IsBackground = True
                tmp.Start()
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Lädt alle Datensätze aus der Datenbank wunsschalten oder be der ersten Verwendung.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BeginLoadHaupordner()
        ' The collection is bound to the UI, so it is cleared on the dispatcher thread. Invoke
        ' blocks until that is done, so the adds below happen after the clear.
        Application.Current.Dispatcher.Invoke(Sub()
                                                  If Not Me.Hauptordner Is Nothing Then
                                                      Me.Hauptordner.Clear()
                                                  End If
                                              End Sub)

        ' Runs the query on the calling thread. The results are added to the UI collection through
        ' the dispatcher.
        AddToHauptordnerIfNotExists(New EntitySelection(Of Ordner)("WHERE ID = 0 ORDER BY Name DESC", True, ""))
    End Sub

    Private Sub AddToHauptordnerIfNotExists(list As EntitySelection(Of Ordner))
        If Not list Is Nothing Then
            If list.Count > 0 Then
                For Each ordner In list
                    ' Skips a folder whose ALTATECNummer is already among the roots. Every root item
                    ' must be an Ordner for the cast.
                    Dim filter = Hauptordner.Where(Function(ord) CType(ord.Item, Ordner).ALTATECNummer = ordner.ALTATECNummer)
                    Dim result = filter.Select(Function(ord) ord)

                    If result.Count = 0 Then
                        Application.Current.Dispatcher.Invoke(Sub() Me.Hauptordner.Add(New TreeItemWrapper(ordner, Nothing)))
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub OnNavigationChanged(ByVal itm As TreeItemWrapper)
        OnPropertyChanged("SelectedItem")
    End Sub


    Public Sub DragOver(dropInfo As IDropInfo) Implements IDropTarget.DragOver
        If Not dropInfo.TargetItem Is Nothing Then
            If dropInfo.TargetItem.GetType Is GetType(TreeItemWrapper) Then

                If Not dropInfo.Data Is Nothing Then
                    If dropInfo.Data.GetType = GetType(TreeItemWrapper) Then
                        If Not CType(dropInfo.Data, TreeItemWrapper).Item Is Nothing Then
                            If CType(dropInfo.Data, TreeItemWrapper).Item.GetType = GetType(Ordner) Then
                                ' A top-level folder (ParentID 0) that belongs to a customer other
                                ' than the administrative address cannot be dragged. Returning
                                ' early leaves no effect set, so the drop is refused.
                                If CType(CType(dropInfo.Data, TreeItemWrapper).Item, Ordner).ParentID = 0 And Not CType(CType(dropInfo.Data, TreeItemWrapper).Item, Ordner).ALTATECNummer = ADMINISTRATIVE_ADRESSE_EMISNUMMER Then
                                    Exit Sub
                                End If

                            End If

                        End If
                    End If
                End If


                dropInfo.DropTargetAdorner = DropTargetAdorners.Highlight
                dropInfo.Effects = DragDropEffects.Move


            End If
        End If
    End Sub


    Public Sub Drop(dropInfo As IDropInfo) Implements IDropTarget.Drop
        If Not dropInfo Is Nothing Then
            If Not dropInfo.Data Is Nothing Then
                ' Accepts a single wrapper or a list of wrappers from a multi-selection. The
                ' target wrapper performs the move.
                If dropInfo.Data.GetType Is GetType(List(Of TreeItemWrapper)) Or dropInfo.Data.GetType Is GetType(TreeItemWrapper) Then
                    CType(dropInfo.TargetItem, TreeItemWrapper).Drop(dropInfo)

                End If
            End If
        End If

    End Sub

    Public ReadOnly Property DeleteCommand() As ICommand
        Get
            Return New DelegateCommand(Sub()
                                           Try
                                               If Not Me.Navigator.SelectedItem Is Nothing Then
                                                   ' Only items whose direct base type is EntityBase
                                                   ' are deleted. Deeper subclasses are ignored.
                                                   If Me.Navigator.SelectedItem.Item.GetType().BaseType Is GetType(brinoFen.Entities.EntityBase) Then
                                                       Me.Navigator.SelectedItem.DeleteCommand.Execute(Nothing)
                                                   End If
                                               End If
                                           Catch ex As Exception
                                           End Try
                                       End Sub)
        End Get
    End Property

    Private Sub GoBack()
        Try
            Me.Navigator.GoBack()
            ' Notifies only when the history still has a selected item after stepping back.
            If Not Me.Navigator.SelectedItem Is Nothing Then
                OnPropertyChanged("SelectedItem")
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
