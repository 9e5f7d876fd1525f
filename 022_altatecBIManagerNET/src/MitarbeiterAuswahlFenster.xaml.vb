' Edits which users belong to a report's whitelist. The window fills one list with the whitelisted
' users and another with the excluded ones, and lets the user move entries between them. On
' confirm it writes the differences through WhitelistHandler. whiteHandler is created in the
' Loaded handler, so saving relies on the window having loaded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports altatec.BIManager.NET.Auswertungen

Public Class MitarbeiterAuswahlFenster

    Private _auswertung As Auswertung

    Private whiteHandler As WhitelistHandler

    Public Sub New(auswertung As Auswertung)
        InitializeComponent()

        _auswertung = auswertung
    End Sub

    Private Sub MitarbeiterAuswahlFenster_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        whiteHandler = New WhitelistHandler(_auswertung)

        Dim list As New List(Of String)
        list.AddRange(whiteHandler.WhiteList)
        ListBoxSelektion.ItemsSource = list

        Dim list2 As New List(Of String)
        list2.AddRange(whiteHandler.AusgeschlosseneNutzer)
        ListBoxAlle.ItemsSource = list2
    End Sub


    Private Sub btnAbbruch_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch()
    End Sub

    Private Sub btnWeiter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    ''' <summary>
    ''' PreviewKeyDown sees Enter before focused child controls do, so Enter confirms from anywhere
    ''' in the window.
    ''' </summary>
    Private Sub MitarbeiterAuswahlFenster_PreviewKeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        Select Case e.Key
            Case Key.F3
                Abbruch()
            Case Key.F4, Key.Enter
                Weiter()
        End Select
    End Sub

    Private Sub Weiter()
        SaveChanges()
        Close()
    End Sub


    Private Sub Abbruch()
        Close()
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ListBoxAlle.SelectAll()
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click_1(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ListBoxSelektion.SelectAll()
    End Sub

    Private Sub btnAdd_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnAdd.Click
        MoveItems(ListBoxAlle, ListBoxSelektion)
    End Sub

    Private Sub btnRemove_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnRemove.Click
        MoveItems(ListBoxSelektion, ListBoxAlle)
    End Sub

    ''' <summary>
    ''' The bound lists are changed in place. Clearing ItemsSource and assigning it again makes the
    ''' ListBox redraw, because a plain List raises no change notice. The target is filled first
    ''' while the source selection is still intact, then the same items are removed from the source.
    ''' For example, selecting "A" and "B" in ListBoxAlle appends both to the whitelist and drops
    ''' them from the excluded list.
    ''' </summary>
    Private Sub MoveItems(source As ListBox, target As ListBox)
        Dim NewTargetSource As List(Of String) = target.ItemsSource
        For Each item As String In source.SelectedItems
            NewTargetSource.Add(item)
        Next

        target.ItemsSource = Nothing
        target.ItemsSource = NewTargetSource


        Dim NewSource As List(Of String) = source.ItemsSource
        For Each item As String In source.SelectedItems
            NewSource.Remove(item)
        Next
        source.ItemsSource = Nothing
        source.ItemsSource = NewSource
    End Sub

    Private Sub SaveChanges()
        ' With no excluded users left, ResetUsers is called instead of adding each user; otherwise
        ' only users not already in SavedWhiteList are added.
        If ListBoxAlle.Items.Count = 0 Then
            whiteHandler.ResetUsers(_auswertung)
        Else
            For Each item As String In ListBoxSelektion.ItemsSource
                If Not whiteHandler.SavedWhiteList.Contains(item) Then
                    whiteHandler.AddUser(_auswertung, item)
                End If
            Next
        End If

        ' Users in WhiteList that are no longer in the selection are removed, and this step runs
        ' after either branch above.
        Dim list As List(Of String) = ListBoxSelektion.ItemsSource
        For Each item As String In whiteHandler.WhiteList
            If Not list.Contains(item) Then
                whiteHandler.RemoveUser(_auswertung, item)

            End If
        Next

    End Sub


End Class
