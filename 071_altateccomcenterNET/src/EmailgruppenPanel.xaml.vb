' Shows a list of emails inside EmailPanel, either as a cached list-group control or as one shared
' table control, chosen by the shared Modus. Assigning Emails or ItemsSource runs AddGroups, which
' copies the emails into timeDictionary under a single "main" key and fills, binds and wires the
' matching child control. Selection queries and commands are passed on to the children of
' EmailPanel. ItemSelectionChanged re-raises child selection changes and uses the block flag to
' skip the nested events caused by deselecting other groups. Modus, MergeGroups and isFirst are
' Shared, so every instance of the panel sees the same values.
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports brinoFen

''' <summary>
''' Interaction logic for EmailgruppenPanel.xaml
''' </summary>
Public Class EmailgruppenPanel
    Implements INotifyPropertyChanged

    Public Shared SuppressUpdate As Boolean = False

    ''' <summary>
    ''' Shared, so one display mode applies to every panel instance; AddGroups, the grid-settings
    ''' methods, ManuallySelectItem, SelectAll and Refresh all branch on it, and it must be set
    ''' before emails are assigned.
    ''' </summary>
    Public Shared Property Modus As AnzeigeModus
    Public Shared Property MergeGroups As Boolean
    ''' <summary>
    ''' Returns only the first child of EmailPanel. It is Nothing when the panel is empty, or when
    ''' the cast fails, in which case the error is logged.
    ''' </summary>
    Public ReadOnly Property Container As AbstractEmailControl
        Get
            Try
                If Me.EmailPanel.Children.Count > 0 Then
                    Return CType(Me.EmailPanel.Children(0), AbstractEmailControl)
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "Container", "")
            End Try

            Return Nothing
        End Get
    End Property

    Private _selectedPath As TreeViewModel.Basis
    ''' <summary>
    ''' AddGroups reads AdressBezeichner and DatumsBezeichner from this value, so it must be set
    ''' before Emails; if it is Nothing, AddGroups throws before adding the group, logs the error
    ''' and leaves the panel empty.
    ''' </summary>
    Public Property SelectedPath As TreeViewModel.Basis
        Get
            Return _selectedPath
        End Get
        Set(value As TreeViewModel.Basis)
            _selectedPath = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SelectedPath"))
        End Set
    End Property

    ''' <summary>
    ''' Because MergeGroups is Shared, creating any panel resets it to False for all existing
    ''' panels.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        MergeGroups = False
    End Sub

    ''' <summary>
    ''' The setter rebuilds the display at once through AddGroups; PropertyChanged is not raised
    ''' here, only through ItemsSource.
    ''' </summary>
    Public Property Emails() As ObjectModel.ObservableCollection(Of EmailItem)
        Get
            Return _emails
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of EmailItem))
            _emails = value

            AddGroups()
        End Set
    End Property

    ''' <summary>
    ''' Works only in table mode and assumes the first child is the EmailGruppenTabelle; an empty
    ''' panel or a different child type makes it do nothing, with no log entry.
    ''' </summary>
    Public Sub SaveGridViewSettings()
        If Modus = AnzeigeModus.tabelle Then
            Try
                Dim gridEmail As EmailGruppenTabelle = Me.EmailPanel.Children(0)
                gridEmail.SaveGridSettings()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same guard and silent failure as SaveGridViewSettings, but it resets the grid layout instead
    ''' of saving it.
    ''' </summary>
    Public Sub ResetGridViewSettings()
        If Modus = AnzeigeModus.tabelle Then
            Try
                Dim gridEmail As EmailGruppenTabelle = Me.EmailPanel.Children(0)
                gridEmail.ResetGridSettings()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shared across instances: it is True only until the first key has been processed by any
    ''' panel, so only the first list group ever created gets IsFirst = True.
    ''' </summary>
    Private Shared isFirst As Boolean = True

#Region "Gruppierung"
    ''' <summary>
    ''' Rebuilds the panel contents from Emails. Both modes put every email under the single key
    ''' "main", so the main loop runs once; for any other Modus value the dictionary stays empty and
    ''' the panel is left with no children.
    ''' </summary>
    Private Sub AddGroups()

        Try

            Dim timer As Stopwatch
            timer = New Stopwatch
            timer.Start()
            ' Children are cleared first so the reused controls can be added again without
            ' "already has a parent" conflicts inside the same panel.
            Me.EmailPanel.Children.Clear()

            If timeDictionary Is Nothing Then timeDictionary = New Dictionary(Of String, List(Of EmailItem)) Else Me.timeDictionary.Clear()

            ' GC.GetTotalMemory(True) forces a full collection before measuring, so every rebuild
            ' also pays for a garbage collection.
            Console.WriteLine("=== Total Memory Before Addgroups = " & GC.GetTotalMemory(True).ToString)

            Select Case Modus

                Case AnzeigeModus.liste
                    ' AddRange throws if Emails is Nothing; the outer Catch logs it and the panel
                    ' stays empty because the children were already cleared.
                    Dim l As List(Of EmailItem) = New List(Of EmailItem)
                    l.AddRange(Me.Emails)
                    timeDictionary.Add("main", l)

                Case AnzeigeModus.tabelle
                    Dim l As List(Of EmailItem) = New List(Of EmailItem)
                    l.AddRange(Me.Emails)

                    timeDictionary.Add("main", l)

            End Select

            ' Empties every cached list group, including any whose key does not come back, so old
            ' controls stop holding the previous emails.
            For Each gr In Me.gruppe.Values
                gr.ItemsSource.Clear()
            Next


            ' Titles of groups that are expanded automatically. With "main" as the only key none
            ' of them match, so in practice only the step that opens the first child expands a
            ' group.
            Dim openGroup As String() = {"Heute:",
                                       "Gestern:",
                                       "Diese Woche:",
                                       "Letzte Woche:",
                                       "Dieser Monat:",
                                       "Montag:",
                                       "Dienstag:",
                                       "Mittwoch:",
                                       "Donnerstag:",
                                       "Freitag:",
                                       "Samstag:",
                                       "Sonntag:"}

            For Each key As String In Me.timeDictionary.Keys

                Select Case Modus
                    Case AnzeigeModus.liste
                        ' List controls are cached per key in gruppe and reused on later rebuilds;
                        ' only a newly created control gets the height binding and the event
                        ' handlers.
                        If Not Me.gruppe.ContainsKey(key) Then
                            Me.gruppe.Add(key, New EmailgruppenControl With {
                                .Titel = key,
                                .ItemsSource = New ObjectModel.ObservableCollection(Of EmailItem),
                                .IsFirst = isFirst
                            })

                            ' Binding Height to this panel's ActualHeight makes the group fill the
                            ' panel's height and follow later resizes.
                            Dim bIndex As New Binding("ActualHeight")
                            bIndex.Source = Me
                            Me.gruppe(key).SetBinding(HeightProperty, bIndex)

                            ' Removing before adding keeps exactly one subscription per handler;
                            ' on a new control the removes do nothing.
                            RemoveHandler Me.gruppe(key).SelectionChanged, AddressOf Me.ItemSelectionChanged
                            RemoveHandler Me.gruppe(key).UnselectAllEvent, AddressOf Me.UnselectAllEventCalled

                            AddHandler Me.gruppe(key).SelectionChanged, AddressOf Me.ItemSelectionChanged
                            AddHandler Me.gruppe(key).UnselectAllEvent, AddressOf Me.UnselectAllEventCalled
                        Else
                            ' An existing control's collection is cleared again here; it was
                            ' already emptied by the loop above, so this only matters if that loop
                            ' changes.
                            Me.gruppe(key).ItemsSource.Clear()
                        End If

                        For Each e In Me.timeDictionary(key)
                            Me.gruppe(key).ItemsSource.Add(e)
                        Next

                        If (openGroup.Contains(key)) Then
                            Me.gruppe(key).IsOpen = True
                        End If

                        Me.gruppe(key).AdressBezeichner = SelectedPath.AdressBezeichner
                        Me.gruppe(key).DatumssBezeichner = SelectedPath.DatumsBezeichner

                        Me.EmailPanel.Children.Add(Me.gruppe(key))

                    Case AnzeigeModus.tabelle
                        ' Table mode always uses the single gruppeTabelle instance, so the binding
                        ' and handler wiring are repeated on every rebuild; the remove-then-add
                        ' pairs below prevent duplicate handlers.
                        Me.gruppeTabelle.ItemsSource.Clear()

                        Dim bIndex As New Binding("ActualHeight")
                        bIndex.Source = Me
                        gruppeTabelle.SetBinding(HeightProperty, bIndex)

                        Me.gruppeTabelle.ItemsSource.Clear()

                        For Each e In Me.timeDictionary(key)
                            Me.gruppeTabelle.ItemsSource.Add(e)
                        Next

                        Me.gruppeTabelle.Titel = key
                        If (openGroup.Contains(Me.gruppeTabelle.Titel)) Then
                            Me.gruppeTabelle.IsOpen = True
                        End If
                        Me.gruppeTabelle.AdressBezeichner = SelectedPath.AdressBezeichner
                        Me.gruppeTabelle.DatumssBezeichner = SelectedPath.DatumsBezeichner

                        Me.EmailPanel.Children.Add(Me.gruppeTabelle)

                        If Not Me.gruppeTabelle.ItemsSource Is Nothing Then
                            RemoveHandler gruppeTabelle.SelectionChanged, AddressOf Me.ItemSelectionChanged
                            RemoveHandler gruppeTabelle.UnselectAllEvent, AddressOf Me.UnselectAllEventCalled
                            AddHandler gruppeTabelle.SelectionChanged, AddressOf Me.ItemSelectionChanged
                            AddHandler gruppeTabelle.UnselectAllEvent, AddressOf Me.UnselectAllEventCalled
                        End If
                End Select

                ' Set after each key in both modes, so isFirst is False from the second key on and
                ' for every later panel.
                isFirst = False
            Next

            For Each child In EmailPanel.Children
                Dim gr As AbstractEmailControl = child
                Dim o = gr.IsOpen
            Next

            ' The first child is always opened, which is what makes the single "main" group
            ' visible even though its title is not in openGroup.
            If EmailPanel.Children.Count > 0 Then
                Dim aec As AbstractEmailControl = CType(EmailPanel.Children(0), AbstractEmailControl)
                aec.IsOpen = True
            End If

            Console.WriteLine("Addgroups dauerte: " & timer.ElapsedMilliseconds)


            Console.WriteLine("=== Total Memory After Addgroups = " & GC.GetTotalMemory(True).ToString)

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AddGroups", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handler for a child's UnselectAllEvent; it clears the selection in every child, not only in
    ''' the child that raised it.
    ''' </summary>
    Private Sub UnselectAllEventCalled()
        Try
            UnselectAll()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "UnselectAllEventCalled", "")
        End Try
    End Sub

#Region "Deklarationen"

    Private _emails As ObjectModel.ObservableCollection(Of EmailItem)

    Public gruppe As Dictionary(Of String, EmailgruppenControl) = New Dictionary(Of String, EmailgruppenControl)
    Public gruppeTabelle As EmailGruppenTabelle = New EmailGruppenTabelle With
    {.ItemsSource = New ObjectModel.ObservableCollection(Of EmailItem)()}
    Private timeDictionary As Dictionary(Of String, List(Of EmailItem))


#End Region 'Deklarationen

#End Region 'Gruppierung

#Region "Selektierung von Emails durch Tastatur"

    ''' <summary>
    ''' Backing event for SelectionChanged; subscribers added through the public event end up here,
    ''' and only ItemSelectionChanged raises it.
    ''' </summary>
    Protected Event _emailselectionChanged As SelectionChangedDelegate

    ''' <summary>
    ''' The RaiseEvent block is empty, so raising SelectionChanged directly notifies no one;
    ''' notifications go through _emailselectionChanged.
    ''' </summary>
    Public Custom Event SelectionChanged As SelectionChangedDelegate
        AddHandler(value As SelectionChangedDelegate)
            AddHandler _emailselectionChanged, value
        End AddHandler
        RemoveHandler(value As SelectionChangedDelegate)
            RemoveHandler _emailselectionChanged, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As SelectionChangedEventArgs)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Forwards the child's event with this panel as sender, then updates OneItemSelected before
    ''' anything else. A nested call that finds block set clears it and returns before the selection
    ''' logic, so deselecting other groups below does not start the same work again.
    ''' </summary>
    Private Sub ItemSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            RaiseEvent _emailselectionChanged(Me, e)
            EmailSingleton.Instance.OneItemSelected = SelectedItems.Count = 1

            If block Then
                block = False
                Exit Sub
            End If

            ' Only the first added item becomes SelectedItem; an event that only removes items
            ' leaves SelectedItem unchanged.
            Dim items As Integer = e.AddedItems.Count

            If items > 0 Then
                Dim ei As EmailItem = CType(e.AddedItems(0), EmailItem)

                If items > 0 Then

                    SelectedItem = ei
                End If

                ' In list mode without Shift the selection is kept to one group. For example,
                ' clicking an email in group B clears groups A and C, but not B. The loop casts
                ' sender to EmailgruppenControl, so the event must come from a list group.
                If Modus = AnzeigeModus.liste And Not My.Computer.Keyboard.ShiftKeyDown Then
                    block = True


                    For Each gruppenControl As EmailgruppenControl In Me.EmailPanel.Children
                        If CType(sender, EmailgruppenControl).Titel <> gruppenControl.Titel Then
                            gruppenControl.UnselectAll()
                        End If

                    Next
                    block = False

                    ' Recomputed because the other groups have just lost their selection, which
                    ' can change the total count.
                    EmailSingleton.Instance.OneItemSelected = SelectedItems.Count = 1

                End If
            End If
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "ItemSelectionChanged", "")
        End Try
    End Sub

#End Region 'Selektierung von Emails durch Tastatur

#Region "Interface ISelector Support"

#Region "ManuallySelectItem"
    ''' <summary>
    ''' Selects the email whose Nummer matches. In table mode a negative nummer skips the search and
    ''' leaves the grid's current selection as it is. If more than one item matches, the last one
    ''' wins because the loop does not stop.
    ''' </summary>
    Public Sub ManuallySelectItem(nummer As Long)
        Try
            Select Case Modus
                Case AnzeigeModus.tabelle
                    If EmailPanel.Children.Count > 0 Then
                        Dim gruppenTabelle As EmailGruppenTabelle = EmailPanel.Children(0)
                        If nummer >= 0 Then
                            Try
                                gruppenTabelle.gridViewEmails.SelectedItem = Nothing
                                For Each item As EmailItem In gruppenTabelle.gridViewEmails.ItemsSource
                                    If item.Nummer = nummer Then
                                        gruppenTabelle.gridViewEmails.SelectedItem = item
                                    End If
                                Next
                            Catch ex As Exception

                            End Try

                        End If

                        'Selektion des ersten Elements
                        Dim ics = gruppenTabelle.gridViewEmails.ItemsSource


                        ' This checks the panel's own SelectedItem, not the grid's: if no
                        ' selection event has set it yet, the first email in the grid is selected
                        ' even when a match was found.
                        If SelectedItem Is Nothing Then
                            gruppenTabelle.gridViewEmails.SelectedItem = DirectCast(gruppenTabelle.gridViewEmails.ItemsSource, ObjectModel.ObservableCollection(Of EmailItem)).FirstOrDefault
                        End If
                    End If
                ' In list mode the groups are searched in panel order and the first match ends the
                ' method; an error inside one group is swallowed and the next group is tried.
                Case Else
                    For Each ctrl As EmailgruppenControl In EmailPanel.Children

                        Try
                            For Each item As EmailItem In ctrl.emailListBox.ItemsSource
                                If item.Nummer = nummer Then
                                    ctrl.emailListBox.SelectedItem = item
                                    Exit Sub
                                End If
                            Next
                        Catch ex As Exception

                        End Try

                    Next


                    ' Fallback when nothing matched: the unconditional Exit For means only the
                    ' first group is checked, and it gets its first item only if it has no
                    ' selection yet.
                    For Each ctrl As EmailgruppenControl In EmailPanel.Children
                        If ctrl.emailListBox.SelectedItem Is Nothing Then

                            If ctrl.emailListBox.Items.Count > 0 Then
                                ctrl.emailListBox.SelectedItem = ctrl.emailListBox.Items(0)
                                Exit For
                            End If
                        End If
                        Exit For
                    Next
            End Select
        Catch ex As Exception

        End Try
    End Sub

#End Region 'ManuallySelectItem

#Region "Items"

    ''' <summary>
    ''' Returns the Emails collection itself, not a copy, so changes made by callers affect the
    ''' collection AddGroups reads.
    ''' </summary>
    Public ReadOnly Property Items() As Object
        Get
            Return Me.Emails
        End Get
    End Property

#Region "SelectedIndex"
    ''' <summary>
    ''' Reads and writes the index on the first child only; the getter returns Nothing when the
    ''' panel is empty, and the setter does nothing then.
    ''' </summary>
    Public Property SelectedIndex() As Object
        Get
            Try
                If Not Me.EmailPanel Is Nothing AndAlso Me.EmailPanel.Children.Count > 0 Then
                    Return CType(Me.EmailPanel.Children(0), AbstractEmailControl).SelectedIndex
                End If
            Catch ex As Exception

            End Try

            Return Nothing
        End Get
        Set(ByVal value As Object)
            Try
                If Not Me.EmailPanel Is Nothing AndAlso Me.EmailPanel.Children.Count > 0 Then
                    CType(Me.EmailPanel.Children(0), AbstractEmailControl).SelectedIndex = value
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SelectedIndex", "")
            End Try
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Casts the first child to EmailgruppenControl, so in table mode the cast fails, the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Public ReadOnly Property ItemContainerGenerator() As Object
        Get
            Try
                If Not Me.EmailPanel Is Nothing AndAlso Me.EmailPanel.Children.Count > 0 Then
                    Return CType(Me.EmailPanel.Children(0), EmailgruppenControl).ItemContainerGenerator
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "ItemContainerGenerator", "")
            End Try

            Return Nothing
        End Get
    End Property
#End Region

#Region "SelectedItems"
    ''' <summary>
    ''' Assignment goes through Emails, so it triggers a full AddGroups rebuild before
    ''' PropertyChanged is raised.
    ''' </summary>
    Public Property ItemsSource As ObjectModel.ObservableCollection(Of altatec.comcenter.NET.EmailItem)
        Get
            Return _emails
        End Get
        Set(value As ObjectModel.ObservableCollection(Of altatec.comcenter.NET.EmailItem))
            Me.Emails = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ItemsSource"))
        End Set
    End Property

#Region "SelectedItem"
    Private _selectedItem As altatec.comcenter.NET.EmailItem
    ''' <summary>
    ''' Plain storage that ItemSelectionChanged sets; it raises no change notification and is not
    ''' pushed back to the child controls.
    ''' </summary>
    Public Property SelectedItem As EmailItem
        Get
            Return _selectedItem
        End Get
        Set(value As EmailItem)
            _selectedItem = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Re-entrancy guard shared between the outer ItemSelectionChanged call and the nested calls
    ''' caused by its UnselectAll loop.
    ''' </summary>
    Private block As Boolean = False

    Private obColl As New ObjectModel.ObservableCollection(Of altatec.comcenter.NET.EmailItem)
    ''' <summary>
    ''' The same obColl instance is returned on every read. Each read clears and refills it from all
    ''' children in panel order, so a reference obtained earlier changes its contents on the next
    ''' read.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As Object
        Get
            Try
                If Not Me.EmailPanel Is Nothing Then
                    obColl.Clear()
                    For Each gruppenControl As AbstractEmailControl In Me.EmailPanel.Children
                        For Each item As EmailItem In gruppenControl.SelectedItems
                            obColl.Add(item)
                        Next
                    Next

                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SelectedItems", "")
            End Try

            Return obColl

        End Get
    End Property

    Public Sub SelectItems(ByVal nummern As List(Of Long))

        Try
            For Each item As EmailItem In Me.ItemsSource
                If nummern.Contains(item.Nummer) Then
                End If
            Next

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "SelectItems", "")
        End Try
    End Sub

#Region "Selektierung und Deselektierung"

    ''' <summary>
    ''' In list mode each EmailItem's Selected flag is also set to True; in table mode only the
    ''' control's own SelectAll is relied on.
    ''' </summary>
    Public Sub SelectAll()
        Try
            If Not Me.EmailPanel Is Nothing Then
                For Each gruppenControl As AbstractEmailControl In Me.EmailPanel.Children
                    gruppenControl.SelectAll()
                    If Modus = AnzeigeModus.liste Then
                        For Each item As EmailItem In gruppenControl.ItemsSource
                            item.Selected = True
                        Next
                    End If
                Next

            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "SelectAll", "")
        End Try
    End Sub

    ''' <summary>
    ''' Passes the command to every child; the EmailItem.Selected flags set by SelectAll are not
    ''' touched here.
    ''' </summary>
    Public Sub UnselectAll()
        Try
            If Not Me.EmailPanel Is Nothing Then
                For Each gruppenControl As AbstractEmailControl In Me.EmailPanel.Children
                    gruppenControl.UnselectAll()
                Next

            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "UnselectAll", "")
        End Try
    End Sub

#End Region 'Selektierung und Deselektierung

#End Region 'SelectedItems

#End Region 'Interface ISelector Support

    ''' <summary>
    ''' Only list mode rebuilds; in table mode Refresh does nothing.
    ''' </summary>
    Friend Sub Refresh()
        Try
            If Modus = AnzeigeModus.liste Then

                Me.AddGroups()
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Refresh", "")
        End Try
    End Sub


    ''' <summary>
    ''' Negative numbers are ignored; otherwise each child is asked to move focus to the email with
    ''' that number.
    ''' </summary>
    Public Sub FocusAfterUpdate(ByVal nr As Long)
        If nr < 0 Then Exit Sub

        For Each gruppenControl As AbstractEmailControl In Me.EmailPanel.Children
            gruppenControl.UpdateFocus(nr)
        Next
    End Sub

    ''' <summary>
    ''' Asks every child control to save the comments of its selected email.
    ''' </summary>
    Public Sub UpdateSelectedComment()
        For Each gruppe As AbstractEmailControl In EmailPanel.Children
            gruppe.SaveCommentsOfSelectedEmail()
        Next
    End Sub

    ''' <summary>
    ''' Unlike SelectionChanged, this RaiseEvent block does raise the backing event, so ForwardPrint
    ''' reaches every subscriber; an exception from a handler is logged by ForwardPrint.
    ''' </summary>
    Public Custom Event PrintEvent As PrintDelegate
        AddHandler(value As PrintDelegate)
            AddHandler _printEvent, value
        End AddHandler
        RemoveHandler(value As PrintDelegate)
            RemoveHandler _printEvent, value
        End RemoveHandler
        RaiseEvent()
            RaiseEvent _printEvent()
        End RaiseEvent
    End Event

    Protected Event _printEvent As PrintDelegate

    Public Sub ForwardPrint()
        Try
            RaiseEvent PrintEvent()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ForwardPrint", "")
        End Try

    End Sub

#Region "Events und Delegates"
    ''' <summary>
    ''' Raised only by the SelectedPath and ItemsSource setters; setting Emails or SelectedItem
    ''' directly sends no notification.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Delegate Sub SelectionChangedDelegate(sender As Object, e As SelectionChangedEventArgs)

    Public Delegate Sub PrintDelegate()
#End Region 'Events und Delegates

End Class
