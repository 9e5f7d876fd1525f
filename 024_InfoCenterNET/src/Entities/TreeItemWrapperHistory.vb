' Keeps the navigation history of the folder tree and the state of its folder search box. One
' shared Instance is built by the private constructor, which waits for altatecClass.DatenGeladen
' before it creates the current user's recent-address list. Selecting a tree item runs
' SelectedItemChangedMethod, which calls Navigate and, for folders, adds the folder's address to
' that list. The overridden NavigationRequested and GoBackRequested refresh the entity of the item
' they receive and reload its child nodes. BackComparator counts two entries as equal when they
' wrap the very same EntityBase object, and Query with QueryColor drive a grey placeholder that
' the focus commands clear and restore.
Imports System.Reflection
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.Common
Imports brinoFen.Database
Imports brinoFen.Entities
Imports brinoFen.Entities.Providers

Imports Telerik.Windows.Controls

Namespace Entities
    Public NotInheritable Class TreeItemWrapperHistory
        Inherits NavigationService(Of TreeItemWrapper)

        Public ReadOnly Property SelectedItemChangedCommand() As DelegateCommand
            Get
                Return New DelegateCommand(Sub(a0 As Object) Me.SelectedItemChangedMethod(DirectCast(a0, TreeItemWrapper)))
            End Get
        End Property

#Region "Members"

        Private Const QUERY_PLACEHOLDER As String = "Im Ordner suchen..."
        Private _query As String = QUERY_PLACEHOLDER
        Private _queryColor As String = "Gray"

        ''' <summary>
        ''' Created on first use of the class; it is the only instance that subscribes to
        ''' DatenGeladen.
        ''' </summary>
        Private Shared _instance As New TreeItemWrapperHistory

        Public Shared ReadOnly Property Instance() As TreeItemWrapperHistory
            Get
                Return _instance
            End Get
        End Property

        ''' <summary>
        ''' Stays Nothing until data has loaded with a non-empty user name; until then
        ''' SelectedItemChangedMethod skips the recent-address step.
        ''' </summary>
        Private _currentLastAddresses As LastAddresses
        Public ReadOnly Property CurrentLastAddresses() As LastAddresses
            Get
                Return _currentLastAddresses
            End Get
        End Property

#End Region

#Region "Construction"

        Private Sub New()

            ' The recent-addresses list depends on altatecClass.Username, so it is built once data
            ' has loaded rather than here.
            AddHandler altatecClass.DatenGeladen, AddressOf LoadLastAddressesObject


        End Sub

        ''' <summary>
        ''' Builds a separate history that starts at the given item; it does not subscribe to
        ''' DatenGeladen, so its CurrentLastAddresses stays Nothing.
        ''' </summary>
        Public Sub New(ByVal item As TreeItemWrapper)
            MyBase.New()
            Navigate(MethodBase.GetCurrentMethod(), item)
        End Sub

#End Region

        Protected Overrides Function GetDefaultT() As TreeItemWrapper
            Dim def As New TreeItemWrapper(Ordner.Root, Nothing)
            Return def
        End Function

        Protected Overrides Sub GoBackRequested(ByVal item As TreeItemWrapper)

            ' A null item is ignored; the refresh runs only for wrappers that hold an item, but
            ' nodes are reloaded for any non-null wrapper.
            If Not item Is Nothing Then
                If Not item.Item Is Nothing Then
                    item.RefreshCommand.Execute(Nothing)
                End If
                item.ReloadNodes()
            End If

        End Sub

        Protected Overrides Sub NavigationRequested(ByVal item As TreeItemWrapper)
            brinoFen.Common.UIServices.SetBusyState()
            If Not item Is Nothing Then
                If Not item.Item Is Nothing Then

                    item.RefreshCommand.Execute(Nothing)

                    ' Only types whose direct base type is EntityBase qualify; deeper subclasses
                    ' and other items skip the existence check.
                    If item.Item.[GetType]().BaseType = GetType(EntityBase) Then
                        If DirectCast(item.Item, EntityBase).WriteMode = EntityWriteMode.Static Then
                            ' A static entry that no longer exists is reported, the selection is
                            ' cleared with any error ignored, and the navigation is aborted.
                            If Not DirectCast(item.Item, EntityBase).Exists() Then
                                MsgBox("Der Eintrag '" & item.Item.ToString & "' wurde aus der DB entfernt", MsgBoxStyle.Exclamation)
                                Try
                                    SelectedItem = Nothing
                                Catch ex As Exception

                                End Try
                                Abort()

                            Else
                                'soll neuladen 

                                If Not SelectedItem Is Nothing Then
                                    ' Before the target is refreshed, a changed selected entity is
                                    ' refreshed and reassigned to its wrapper.
                                    If Not SelectedItem.Item Is Nothing Then
                                        If SelectedItem.Item.GetType.BaseType = GetType(EntityBase) Then
                                            If DirectCast(SelectedItem.Item, EntityBase).Changed Then
                                                DirectCast(SelectedItem.Item, EntityBase).Refresh()
                                                SelectedItem.ReassignItem(SelectedItem.Item)
                                            End If
                                        End If
                                    End If
                                End If
                                DirectCast(item.Item, EntityBase).Refresh()
                            End If
                        Else

                        End If
                    End If
                End If
            End If
            ' Also reached after Abort, so the nodes of a deleted entry are still reloaded.
            item.ReloadNodes()
        End Sub

        Protected Overrides Function BackComparator(ByVal x As TreeItemWrapper, ByVal y As TreeItemWrapper) As Boolean
            ' The base comparison decides first, and the rest can only add matches: two wrappers
            ' around one entity object compare equal here, while two separately loaded objects for
            ' the same row do not.
            If MyBase.BackComparator(x, y) = True Then Return True

            If x.Item Is Nothing OrElse y.Item Is Nothing Then Return False

            ' The interface found under the name IEntity must be the imported IEntity type, not
            ' just any interface with that name.
            If Not x.Item.[GetType]().GetInterface("IEntity") Is GetType(IEntity) OrElse Not y.Item.[GetType]().GetInterface("IEntity") Is GetType(IEntity) Then
                Return False
            End If

            If TypeOf x.Item Is EntityBase AndAlso x.Item Is y.Item Then
                Return True
            Else
                Return False
            End If

        End Function

        Private Sub LoadLastAddressesObject()
            If Not String.IsNullOrEmpty(altatecClass.Username) Then
                _currentLastAddresses = New LastAddresses(User.GetByName(altatecClass.Username))

                Try
                    ' Items is read once inside Try and any exception is dropped, so the new list
                    ' object is kept even when the read fails.
                    Dim items = _currentLastAddresses.Items


                Catch ex As Exception
                End Try

            End If


        End Sub

        Public Sub SetHiddenSelection(ByVal sender As Object, ByVal e As TreeItemWrapper)

            If Not sender Is Nothing And Not e Is Nothing Then
                ' Only calls from this object, or from objects whose exact type is
                ' OrdnerUserControl, MainWindow or TreeItemWrapper, change the selection;
                ' subclasses don't match.
                If sender Is Me Or sender.[GetType]() Is GetType(OrdnerUserControl) Or sender.[GetType]() Is GetType(MainWindow) Or sender.[GetType]() Is GetType(TreeItemWrapper) Then

                    ' Goes through SetSelectedItem rather than SelectedItemChangedMethod, so no
                    ' address is added to the recent list.
                    SetSelectedItem(e)
                End If
            End If


        End Sub

        Public Property [Query]() As String
            Get
                Return _query
            End Get
            Set(ByVal value As String)
                _query = value
                OnPropertyChanged("Query")
                ' Any text other than the placeholder turns the box black: typing "Meier" gives
                ' Black, and restoring the placeholder gives Gray.
                If Not value = QUERY_PLACEHOLDER Then
                    QueryColor = "Black"
                Else
                    QueryColor = "Gray"
                End If

            End Set
        End Property

        Public Property QueryColor() As String
            Get
                Return _queryColor
            End Get
            Set(ByVal value As String)
                _queryColor = value
                OnPropertyChanged("QueryColor")
            End Set
        End Property

        Public ReadOnly Property GotFocusCommand() As ICommand
            Get
                Return New DelegateCommand(Sub() If Query.Trim = QUERY_PLACEHOLDER Then Query = "")
            End Get

        End Property

        Public ReadOnly Property LostFocusCommand() As ICommand
            Get
                Return New DelegateCommand(Sub()
                                               If String.IsNullOrEmpty(Query) Then
                                                   Query = QUERY_PLACEHOLDER
                                               Else
                                               End If
                                           End Sub)
            End Get

        End Property

#Region "Command Methods"

        ''' <summary>
        ''' Navigation is recorded first. For folders, the address with the folder's ALTATECNummer is
        ''' then added to the recent addresses.
        ''' </summary>
        Private Sub SelectedItemChangedMethod(ByVal item As TreeItemWrapper)
            If Not item Is Nothing Then
                Navigate(MethodBase.GetCurrentMethod(), item)
                OnPropertyChanged("ShowSelectedItem")
                OnPropertyChanged("ShowList")

                If Not CurrentLastAddresses Is Nothing Then
                    If Not item.Item Is Nothing Then
                        If item.Item.[GetType]() Is GetType(Ordner) Then
                            _currentLastAddresses.Add(EntitySelection(Of Adressen).GetSingleEntity((DirectCast(item.Item, Ordner)).ALTATECNummer))

                        End If
                    End If
                End If

            End If

        End Sub


#End Region

    End Class
End Namespace
