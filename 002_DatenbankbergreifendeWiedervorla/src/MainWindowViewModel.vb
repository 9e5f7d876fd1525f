' Lets the operator pick a user or a user group and shows that choice's due, unfinished follow-up
' entries collected from every cluster database. MainWindowViewModel keeps two alternative views
' and swaps which one is loaded. On each selection change, refresh command or 60-second timer
' tick, it builds a new WiedervorlagenViewModel and sets it as the DataContext of both views.
' WiedervorlagenViewModel turns a username, or a comma-separated member list, into a WHERE clause
' and runs the query once per database in its constructor.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports altatec
Imports altatec.Collections
Imports altatec.Database
Imports altatec.Export
Imports altatec.GUI
Imports altatec.MVVM
Imports altatec.Search.LinqToSql

Public Class MainWindowViewModel
    Inherits EntitieBase

    ''' <summary>
    ''' Holds whichever of the two view instances is shown; switchView compares its type name to
    ''' decide which one comes next.
    ''' </summary>
    Dim m_LoadedControl As UserControl
    Public Property LoadedControl() As UserControl
        Set(ByVal Value As UserControl)
            m_LoadedControl = Value
            NotifyPropertyChanged("LoadedControl")
        End Set
        Get
            Return m_LoadedControl
        End Get
    End Property

    ''' <summary>
    ''' Holds the filtered users followed by one extra entry per distinct group, so it mixes s_user
    ''' and s_usergruppen objects, which LoadWiedervorlagen tells apart by type name.
    ''' </summary>
    Dim _Benutzer As New ImprovedCollection(Of EntitieBase)
    Public Property Benutzer() As ImprovedCollection(Of EntitieBase)
        Set(ByVal Value As ImprovedCollection(Of EntitieBase))
            _Benutzer = Value
            NotifyPropertyChanged("Benutzer")
        End Set
        Get
            Return _Benutzer
        End Get
    End Property

    Dim _SelectedBenutzer As New EntitieBase
    Public Property SelectedBenutzer() As EntitieBase
        Set(ByVal Value As EntitieBase)
            _SelectedBenutzer = Value
            ' Every selection change re-queries all databases at once; this also runs from the
            ' constructor when the current user is found.
            LoadWiedervorlagen()
            NotifyPropertyChanged("SelectedBenutzer")
        End Set
        Get
            Return _SelectedBenutzer
        End Get
    End Property

    Dim m_switchView As ICommand
    Public Property switchView() As ICommand
        Set(ByVal Value As ICommand)
            m_switchView = Value
        End Set
        Get
            Return m_switchView
        End Get
    End Property
    Dim m_closeApplication As ICommand
    Public Property closeApplication() As ICommand
        Set(ByVal Value As ICommand)
            m_closeApplication = Value
        End Set
        Get
            Return m_closeApplication
        End Get
    End Property

    Dim m_refreshWiedervorlagen As ICommand
    Public Property refreshWiedervorlagen() As ICommand
        Set(ByVal Value As ICommand)
            m_refreshWiedervorlagen = Value
        End Set
        Get
            Return m_refreshWiedervorlagen
        End Get
    End Property

    ''' <summary>
    ''' Both views are field initializers and exist before the constructor body runs, so
    ''' LoadWiedervorlagen can set their DataContext during construction.
    ''' </summary>
    Dim WiedervorlageDataGridÜbersichtView As New WiedervorlageDataGridÜbersichtView
    Dim WiedervorlagenListÜbersichtView As New WiedervorlagenListÜbersichtView

    Dim refreshTimer As New Threading.DispatcherTimer
    Public Sub New()
        closeApplication = New RelayCommand(Of Window)(Sub(mainWindow As Window) mainWindow.Close())
        refreshWiedervorlagen = New RelayCommand(Sub() LoadWiedervorlagen())

        switchView = New RelayCommand(Of Button)(Sub(button As Button)
                                                     ' Toggles by type name; the button text then names
                                                     ' the other view, the one the next click would load.
                                                     If LoadedControl.GetType().Name = "WiedervorlageDataGridÜbersichtView" Then
                                                         LoadedControl = WiedervorlagenListÜbersichtView
                                                         button.Content = "Tabellenansicht"
                                                     Else
                                                         LoadedControl = WiedervorlageDataGridÜbersichtView
                                                         button.Content = "Listenansicht"
                                                     End If
                                                 End Sub)

        altatecClient.Init(Nothing)

        ' Loads only active users whose Recht30 is -1 or 1, sorted by Sort and then Username.
        Benutzer.AddRange(New Datenbank.Tabellen.s_user().Gets_user("*", "AnwenderInaktiv=0 And (Recht30=-1 or Recht30=1) Order By Sort, Username;", Nothing))
        ' Only real users are checked, because groups are appended afterwards; if no username
        ' matches, nothing is selected and no entries load until a refresh or timer tick.
        For Each Benutzer1 As Datenbank.Tabellen.s_user In Benutzer
            If Benutzer1.Username = altatecClient.CurrentUser.Username Then
                SelectedBenutzer = Benutzer1
            End If
        Next
        ' Reduces the group rows to distinct, non-empty group names, each added once with a
        ' "Gruppe: " prefix that LoadWiedervorlagen strips again before querying.
        For Each Gruppe As String In New Datenbank.Tabellen.s_usergruppen().Gets_usergruppen("*", "", Nothing).Select(Function(f) f.Gruppe).Distinct
            If Gruppe <> "" Then
                Benutzer.Add(New Datenbank.Tabellen.s_usergruppen(-1, "Gruppe: " & Gruppe, "", Nothing))
            End If
        Next

        LoadedControl = WiedervorlagenListÜbersichtView

        ' DispatcherTimer ticks on the UI thread, so the reload can replace DataContext directly;
        ' each tick creates a new view model whose SelectedItem starts empty.
        refreshTimer.Interval = TimeSpan.FromSeconds(60)
        AddHandler refreshTimer.Tick, AddressOf refreshTimer_Tick
        refreshTimer.Start()
    End Sub

    ''' <summary>
    ''' Builds the name string: one username for a user, or each group member followed by a comma,
    ''' so members anna and ben give "anna,ben,". An unmatched type such as the initial EntitieBase
    ''' gives an empty string.
    ''' </summary>
    Public Sub LoadWiedervorlagen()
        Dim Benutzername As String = String.Empty
        Select Case SelectedBenutzer.GetType().Name
            Case "s_user"
                Benutzername = DirectCast(SelectedBenutzer, Datenbank.Tabellen.s_user).Username
            Case "s_usergruppen"
                For Each User As Datenbank.Tabellen.s_usergruppen In New Datenbank.Tabellen.s_usergruppen().Gets_usergruppen("*", "Gruppe='" & DirectCast(SelectedBenutzer, Datenbank.Tabellen.s_usergruppen).Gruppe.Replace("Gruppe: ", "").Replace("'", "''") & "';", Nothing)
                    Benutzername += User.User & ","
                Next
        End Select
        ' One shared view model feeds both views, so switching views shows the same list without a
        ' new query.
        Dim VM As New WiedervorlagenViewModel(Benutzername)
        WiedervorlageDataGridÜbersichtView.DataContext = VM
        WiedervorlagenListÜbersichtView.DataContext = VM
    End Sub

    Public Sub refreshTimer_Tick()
        LoadWiedervorlagen()
    End Sub
End Class

Public Class WiedervorlagenViewModel
    Inherits EntitieBase

    Dim _Wiedervorlagen As New ImprovedCollection(Of Datenbank.Tabellen.wiedervorlage)
    Public Property Wiedervorlagen() As ImprovedCollection(Of Datenbank.Tabellen.wiedervorlage)
        Set(ByVal Value As ImprovedCollection(Of Datenbank.Tabellen.wiedervorlage))
            _Wiedervorlagen = Value
            NotifyPropertyChanged("Wiedervorlagen")
        End Set
        Get
            Return _Wiedervorlagen
        End Get
    End Property

    Dim _SelectedItem As Datenbank.Tabellen.wiedervorlage
    Public Property SelectedItem() As Datenbank.Tabellen.wiedervorlage
        Set(ByVal Value As Datenbank.Tabellen.wiedervorlage)
            _SelectedItem = Value
            NotifyPropertyChanged("SelectedItem")
        End Set
        Get
            Return _SelectedItem
        End Get
    End Property

    Dim m_showDetails As ICommand
    Public Property showDetails() As ICommand
        Set(ByVal Value As ICommand)
            m_showDetails = Value
        End Set
        Get
            Return m_showDetails
        End Get
    End Property

    ''' <summary>
    ''' Does all loading here; any exception is shown in the exception window, and the list keeps
    ''' whatever was added before the failure.
    ''' </summary>
    Public Sub New(ByVal Benutzername As String)
        Try
            altatecClient.Init(Nothing)

            showDetails = New RelayCommand(Sub()
                                               Dim contentWindow As New ContentWindow(SelectedItem, New WiedervorlagenView)
                                               contentWindow.ShowDialog()
                                           End Sub)

            Wiedervorlagen.Clear()

            Dim Where As String
            ' For "anna,ben,", Split yields anna, ben and an empty piece, which is skipped;
            ' removing the trailing " OR " gives (an_mitarbeiter = 'anna' OR an_mitarbeiter =
            ' 'ben'). The trailing comma keeps even a one-member group on this branch.
            If Benutzername.Contains(",") Then
                Where = "("
                For Each User In Split(Benutzername, ",")
                    If User <> "" Then
                        Where &= "an_mitarbeiter = '" & User.Replace("'", "''") & "' OR "
                    End If
                Next
                If Where.EndsWith(" OR ") Then
                    Where = Where.Remove((Where.Length - 4))
                End If
                Where &= ")"
            Else
                Where = "an_mitarbeiter = '" & Benutzername.Replace("'", "''") & "'"
            End If

            ' Queries each database in turn for unfinished entries due at or before now; rows are
            ' appended per database, so they are sorted by errinnern_am only within each
            ' database's block.
            For Each DB As ClusterDatabase In altatecClient.ClusterDatabases
                Wiedervorlagen.AddRange(New Datenbank.Tabellen.wiedervorlage().Getwiedervorlage("*", String.Format("{0} AND erledigt = 0 AND errinnern_am <= '{1}' ORDER BY errinnern_am", Where, Date.Now.ToString("yyyy-MM-dd HH:mm:ss")), DB))
            Next

        Catch ex As Exception
            altatecClient.ShowExceptionWindow(ex)
        End Try
    End Sub
End Class
