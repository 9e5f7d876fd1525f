' A WPF view model for a global search box that finds matching entries and lets the user pick one.
' Each edit to Query restarts a one-second delay. When the delay ends, the UI thread clears
' Results, adds any hits from ExternalQuery and starts a background search over Adressen, Ordner,
' Fernwartung and Infodb, as the Search flags allow. A publishing thread waits for that search and
' then replaces Results, unless a newer search has taken over. Choosing a hit resolves an address
' to its root folder, records history and resets the box to its placeholder.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Collections.ObjectModel
Imports InfoCenter.NET.Entities
Imports brinoFen.Common
Imports brinoFen.Entities
Imports System.Threading
Imports System.Windows
Imports System.Collections.Concurrent
Imports InfoCenter.NET.Common
Imports InfoCenter.NET.Search
Imports InfoCenter.NET.Search.Database
Imports brinoFen.Common.LogManagement
Imports brinoFen.altatecClass
Imports brinoFen.Database

Public Class DatabaseSearchController
    Inherits BindableBase

    Public Event SelectionChanged As Action(Of TreeItemWrapper)

    ''' <summary>
    ''' Each read builds a new DelegateCommand. The view passes the chosen TreeItemWrapper to
    ''' CommandSelectionChanged as the command parameter.
    ''' </summary>
    Public ReadOnly Property SelectedItemChangedCommand As ICommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(AddressOf CommandSelectionChanged)
        End Get
    End Property

    Public ReadOnly Property GotFocusCommand As ICommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(AddressOf CommandGotFocus)
        End Get
    End Property

    Public ReadOnly Property LostFocusCommand As ICommand
        Get
            Return New Telerik.Windows.Controls.DelegateCommand(AddressOf CommandLostFocus)
        End Get
    End Property


    Private _selectedItem As TreeItemWrapper
    Public Property SelectedItem As TreeItemWrapper
        Get
            Return _selectedItem
        End Get
        Set(value As TreeItemWrapper)
            _selectedItem = value
            OnPropertyChanged("SelectedItem")
        End Set
    End Property


    ''' <summary>
    ''' InitializeQuery invokes this on the UI thread at every search. If it is Nothing, or it
    ''' returns Nothing, no external hits are added.
    ''' </summary>
    Private _externalQuery As Func(Of ObservableCollection(Of TreeItemWrapper))
    ''' <summary>
    ''' Foreign Query to attach externally
    ''' </summary>
    Public Property ExternalQuery As Func(Of ObservableCollection(Of TreeItemWrapper))
        Get
            Return _externalQuery
        End Get
        Set(value As Func(Of ObservableCollection(Of TreeItemWrapper)))
            _externalQuery = value
        End Set
    End Property


    Private _results As New ObservableCollection(Of TreeItemWrapper)
    ''' <summary>
    ''' InternalQuery replaces the whole collection rather than adding to it, so bindings must
    ''' follow this property's change notification and not only collection events.
    ''' </summary>
    Public Property Results As ObservableCollection(Of TreeItemWrapper)
        Get
            Return _results
        End Get
        Private Set(value As ObservableCollection(Of TreeItemWrapper))
            _results = value
            OnPropertyChanged("Results")
            OnPropertyChanged("ShowResults")
        End Set
    End Property

    ''' <summary>
    ''' Collapsed both for a Nothing collection and for zero hits; one hit or more makes the list
    ''' Visible.
    ''' </summary>
    Public ReadOnly Property ShowResults As Visibility
        Get
            If Not Results Is Nothing Then
                If Results.Count > 0 Then
                    Return Visibility.Visible
                End If
            End If

            Return Visibility.Collapsed
        End Get
    End Property

    ''' <summary>
    ''' The placeholder doubles as the idle state. When Query holds this text, setting it skips the
    ''' search and turns the text gray.
    ''' </summary>
    Private Const QUERY_PLACEHOLDER As String = "Nach Eintrag global suchen..."

    Private _query As String = QUERY_PLACEHOLDER
    Public Property Query As String
        Get
            Return _query
        End Get
        Set(value As String)
            _query = value
            OnPropertyChanged("Query")

            ' Any other value restarts the delay and turns the text black. This includes the empty
            ' string set on focus.
            If Not value = QUERY_PLACEHOLDER Then
                PrepareQuery(1)
                QueryColor = "Black"
            Else
                QueryColor = "Gray"
            End If
        End Set
    End Property

    Private _queryColor As String = "Gray"
    Public Property QueryColor As String
        Get
            Return _queryColor
        End Get
        Set(value As String)
            _queryColor = value
            OnPropertyChanged("QueryColor")
        End Set
    End Property

    ''' <summary>
    ''' These four flags decide which filters InternalQuery runs. Each defaults to True, and the
    ''' constructor narrows them by Application.Mode.
    ''' </summary>
    Private _searchInfoDb As Boolean = True
    Public Property SearchInfoDb As Boolean
        Get
            Return _searchInfoDb
        End Get
        Set(value As Boolean)
            _searchInfoDb = value
            OnPropertyChanged("SearchInfoDb")
        End Set
    End Property

    Private _searchFernwartung As Boolean = True
    Public Property SearchFernwartung As Boolean
        Get
            Return _searchFernwartung
        End Get
        Set(value As Boolean)
            _searchFernwartung = value
            OnPropertyChanged("SearchFernwartung")
        End Set
    End Property

    Private _searchOrdner As Boolean = True
    Public Property SearchOrdner As Boolean
        Get
            Return _searchOrdner
        End Get
        Set(value As Boolean)
            _searchOrdner = value
            OnPropertyChanged("SearchOrdner")
        End Set
    End Property

    Private _searchAdressen As Boolean = True
    Public Property SearchAdressen As Boolean
        Get
            Return _searchAdressen
        End Get
        Set(value As Boolean)
            _searchAdressen = value
            OnPropertyChanged("SearchAdressen")
        End Set
    End Property


    ''' <summary>
    ''' Fernwartung mode searches only addresses and Fernwartung, and InfoDb mode searches only
    ''' Infodb and folders. In any other mode all four flags stay True.
    ''' </summary>
    Sub New()

        If Application.Mode = Common.ApplicationMode.Fernwartung Then
            SearchAdressen = True
            SearchFernwartung = True
            SearchInfoDb = False
            SearchOrdner = False
        End If

        If Application.Mode = Common.ApplicationMode.InfoDb Then
            SearchAdressen = False
            SearchFernwartung = False
            SearchInfoDb = True
            SearchOrdner = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by every PrepareQuery call. Each edit resets this stopwatch, so the waiting thread
    ''' fires only after the input has stayed unchanged for the whole delay.
    ''' </summary>
    Private _delayTimer As New Stopwatch
    Private _timerThread As Thread

    ''' <summary>
    ''' Debounce: for edits at 0.0 s, 0.4 s and 0.9 s, each call resets the stopwatch and replaces
    ''' the timer thread. The last thread waits until 1.9 s and then runs InitializeQuery.
    ''' </summary>
    Private Sub PrepareQuery(seconds As Double)
        Try
            _delayTimer.Reset()
            _delayTimer.Start()
            OnPropertyChanged("ShowResults")

            Try
                If _timerThread IsNot Nothing Then
                    ' Any exception from Abort is ignored, so the new timer thread is still
                    ' created.
                    _timerThread.Abort()
                End If
            Catch ex As Exception

            End Try

            _timerThread = New Thread(New ThreadStart(
             Sub()
                 ' SpinUntil has no timeout and polls the shared stopwatch. The work is sent to
                 ' the dispatcher because InitializeQuery touches the bound Results and calls
                 ' ExternalQuery.
                 SpinWait.SpinUntil(Function() _delayTimer.ElapsedMilliseconds >= TimeSpan.FromSeconds(seconds).TotalMilliseconds)
                 Application.Current.Dispatcher.Invoke(New Action(AddressOf InitializeQuery))
             End Sub))

            ' A background thread does not keep the process alive at exit while a delay is
            ' pending.
            _timerThread.IsBackground = True
            _timerThread.Name = "QueryTimerThread"
            _timerThread.Start()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Old hits disappear at once, external hits go in first, and only then
    ''' does the internal thread start. Its later publish therefore keeps external hits ahead of its
    ''' own.
    ''' </summary>
    Private Sub InitializeQuery()
        SyncLock Results
            Results.Clear()
        End SyncLock

        Dim internalTh As New Thread(
        Sub()
            Call InternalQuery()
        End Sub)

        internalTh.IsBackground = True
        internalTh.Name = "InternalQueryThread"

        ' External hits are added at once on the UI thread, before the internal search runs in the
        ' background.
        If ExternalQuery IsNot Nothing Then
            Dim externalTh As ObservableCollection(Of TreeItemWrapper) = ExternalQuery.Invoke()

            If externalTh IsNot Nothing Then
                For Each itm In externalTh
                    Results.Add(itm)
                Next
            End If
        End If

        internalTh.Start()
    End Sub

    Private _infoFernwartungThread As Thread

    ''' <summary>
    ''' Runs on a background thread and sets the busy state first. A query that is empty or only
    ''' spaces does no search.
    ''' </summary>
    Protected Overridable Sub InternalQuery()
        UIServices.SetBusyState()

        If Not String.IsNullOrEmpty(Query.Replace(" ", "")) Then
            ' Trims the backing field directly, because the Query setter would restart the delay
            ' timer.
            _query = _query.Trim

            ' Thread-safe because each ForAll below adds items from several threads at once.
            Dim coll As New BlockingCollection(Of TreeItemWrapper)

            If _infoFernwartungThread IsNot Nothing Then
                Try
                    _infoFernwartungThread.Abort()
                Catch ex As Exception

                End Try
            End If

            ' A captured copy, so the worker searches the text as it was here even if Query
            ' changes later.
            Dim searchQuery = Query

            _infoFernwartungThread = New Thread(
            Sub()
                '' Search by Number
                Dim number As Long
                ' A query of digits, such as "12 345", becomes 12345 and looks up one address by
                ' that number, even when SearchAdressen is off. It then skips the word searches
                ' for addresses and folders.
                If isNumeric(searchQuery.Replace(" ", "")) AndAlso Long.TryParse(searchQuery.Replace(" ", ""), number) Then
                    Dim foundAdress = EntitySelection(Of Adressen).GetSingleEntity(number)
                    If foundAdress IsNot Nothing Then
                        coll.Add(New TreeItemWrapper(foundAdress, Nothing))
                    End If
                Else

                    '' Search by Word
                    If SearchAdressen Then
                        Dim adrFilter = New AdressenFilter(searchQuery)
                        adrFilter.Execute()

                        ' ToList loads the results before PLINQ spreads them over threads. The
                        ' order in coll therefore need not match the filter's order.
                        Dim _adressen = adrFilter.Result.ToList.AsParallel
                        _adressen.ForAll(Sub(itm As Adressen)
                                             coll.Add(New TreeItemWrapper(itm, Nothing))
                                         End Sub)
                    End If

                    '' Ordner
                    If SearchOrdner Then
                        Dim ordFilter = New OrdnerFilter(searchQuery)
                        ordFilter.Execute()

                        Dim _ordner = ordFilter.Result.ToList.AsParallel
                        _ordner.ForAll(Sub(itm As Ordner)
                                           coll.Add(New TreeItemWrapper(itm, Nothing))
                                       End Sub)
                    End If
                End If

                '' Fernwartung
                If SearchFernwartung Then
                    Dim fwFilter = New FernwartungFilter(searchQuery)
                    fwFilter.Execute()

                    Dim _fernwartung = fwFilter.Result.ToList.AsParallel
                    _fernwartung.ForAll(Sub(itm As Fernwartung)
                                            coll.Add(New TreeItemWrapper(itm, Nothing))
                                        End Sub)
                End If

                '' InfoDB
                If SearchInfoDb Then
                    Dim infoFilter = New InfoDbFilter(searchQuery)
                    infoFilter.Execute()

                    Dim _infoDbs = infoFilter.Result.ToList.AsParallel
                    _infoDbs.ForAll(Sub(itm As Infodb)
                                        coll.Add(New TreeItemWrapper(itm, Nothing))
                                    End Sub)
                End If
            End Sub)

            _infoFernwartungThread.IsBackground = True
            ' The publishing thread keeps this reference so it can later compare it with the field
            ' and see whether a newer search replaced it.
            Dim worker As Thread = _infoFernwartungThread

            Dim t As New Thread(
            Sub()
                Try
                    If worker IsNot Nothing Then
                        worker.Start()
                        ' Waits for the worker to finish. A Nothing worker counts as finished.
                        SpinWait.SpinUntil(Function()
                                               If worker IsNot Nothing Then
                                                   Return Not worker.IsAlive
                                               End If
                                               Return True
                                           End Function)
                    End If

                    ' A newer search has replaced this one, so its hits are not published.
                    If worker IsNot _infoFernwartungThread Then Exit Sub

                    ' The collected hits are published as a new collection, after the external
                    ' hits already in Results. The Results setter already raises ShowResults.
                    Results = New ObservableCollection(Of TreeItemWrapper)(Results.ToArray.Concat(coll.ToArray))
                    OnPropertyChanged("ShowResults")
                Catch ex As Exception

                End Try
            End Sub)

            t.IsBackground = True
            t.Priority = System.Threading.ThreadPriority.Highest
            t.Name = "SearchResultThread"
            t.Start()
        Else
            ' A blank query leaves Results empty, since InitializeQuery already cleared it, so
            ' this collapses the list.
            OnPropertyChanged("ShowResults")
        End If
    End Sub

    ''' <summary>
    ''' An address hit is turned into its root Ordner, the one with the same ALTATECNummer and
    ''' ParentID 0. Any other hit is selected as it is.
    ''' </summary>
    Private Sub CommandSelectionChanged(item As TreeItemWrapper)
        Dim selected As TreeItemWrapper = item

        ' A Nothing parameter leaves the selection, results and query unchanged.
        If item Is Nothing Then Exit Sub

        If item.Item.GetType Is GetType(Adressen) Then
            Dim adr As Adressen = item.Item
            Dim existOrdner = New EntitySelection(Of Ordner)("WHERE ALTATECNummer=" & adr.ALTATECNummer &
                                                             " AND ParentID = 0", True, "")

            ' With no root folder yet, a new one is built from the address.
            If existOrdner.Count = 0 Then
                Dim Grafiken1 As Grafiken = Grafiken.FromEntity(Of Adressen)(adr)

                Dim Ordner1 As New Ordner()
                Ordner1.ALTATECNummer = adr.ALTATECNummer
                ' Becomes 0 when no Grafiken is found for the address.
                Ordner1.GrafikenID = If(Grafiken1?.ID, 0)
                Ordner1.Name = adr.ToString
                Ordner1.ParentID = 0
                Ordner1.SicherheitsStufe = adr.SStufe

                ' The "Dokumente" child and the Fernwartung link are written only if the save
                ' succeeds. The new folder is selected either way.
                If Ordner1.ToDatabase Then
                    Ordner1.Add("Dokumente")

                    SQLExecute("UPDATE fernwartung SET OrdnerID = " & Ordner1.ID & " WHERE ALTATECNummer=" & adr.ALTATECNummer, "")
                End If

                selected = New TreeItemWrapper(Ordner1, Nothing)

            Else
                ' The existing folder is renamed so its label follows the address's current text.
                existOrdner.Item(0).Name = adr.ToString
                existOrdner.Item(0).Update()
                selected = New TreeItemWrapper(existOrdner.Item(0), Nothing)
            End If

            ' Records the address in the recent-address list of the history singleton.
            TreeItemWrapperHistory.Instance.CurrentLastAddresses.Add(adr)
        End If

        SelectedItem = selected
        TreeItemWrapperHistory.Instance.Navigate(System.Reflection.MethodInfo.GetCurrentMethod, SelectedItem)
        Results.Clear()
        ' Assigning the placeholder through the property turns the text gray and does not start a
        ' search.
        Query = QUERY_PLACEHOLDER
        OnPropertyChanged("ShowResults")
    End Sub

    ''' <summary>
    ''' Replaces the placeholder with an empty string. That edit still goes through PrepareQuery, so
    ''' after the delay Results is cleared and the blank check skips the search.
    ''' </summary>
    Private Sub CommandGotFocus()
        If Query.Trim = QUERY_PLACEHOLDER Then
            Query = ""
        End If
    End Sub

    ''' <summary>
    ''' Restores the placeholder only for Nothing or an empty string; text made only of spaces
    ''' stays.
    ''' </summary>
    Private Sub CommandLostFocus()
        If String.IsNullOrEmpty(Query) Then
            Query = QUERY_PLACEHOLDER
        End If
    End Sub

End Class
