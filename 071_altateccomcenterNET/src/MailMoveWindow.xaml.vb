' Shows a folder tree for the user in MainWindow.SelectedUsername so one folder can be picked as a
' move target. The constructor fills Tree with the own-folder list and preselects its first node,
' and btnExtend swaps in a second list. Continue, through the button, F4 or a single item click,
' closes the window unless an Anwender node is selected. Cancel, through the button or F3, sets
' Abgebrochen first, so a caller can read SelectedPath and Abgebrochen after closing.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen

Public Class MailMoveWindow

    ''' <summary>
    ''' Only Abbruch sets this to True; closing through Weiter leaves it False.
    ''' </summary>
    Property Abgebrochen As Boolean = False

    ''' <summary>
    ''' Gives the tree's current selection, or Nothing when Tree does not exist yet or reading it
    ''' throws; the error is logged.
    ''' </summary>
    ReadOnly Property SelectedPath() As TreeViewModel.Basis
        Get
            Try
                If Tree IsNot Nothing Then
                    Return Tree.SelectedItem
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SelectedPath", "")
            End Try
            Return Nothing
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        LadeEigenenOrdner()
    End Sub


    Private Sub Abbruch()
        Abgebrochen = True
        Me.Close()
    End Sub


    Private Sub Weiter()
        Try
            ' An Anwender node is not accepted as a target, so the window stays open. An empty
            ' selection falls through and closes.
            If Tree.SelectedItem IsNot Nothing AndAlso Tree.SelectedItem.GetType = GetType(TreeViewModel.Anwender) Then
                Return
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MailMoveWindow/Weiter", "")
        End Try

        Me.Close()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub MailMoveWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Abbruch()

            Case Key.F4
                Weiter()

        End Select
    End Sub

    Private Sub LadeOrdner()
        Try
            ' Differs from LadeEigenenOrdner only in the fourth gibOrdner argument (False here,
            ' True there). The new list replaces the old one and the selection resets to its first
            ' node.
            Dim Ordner = OrdnerLader.gibOrdner(MainWindow.SelectedUsername, False, False, False, False)
            Tree.ItemsSource = Ordner
            If Tree.Items.Count > 0 Then
                Tree.SelectedItem = Tree.Items(0)

            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "LadeOrdner", "")
        End Try
    End Sub


    Private Sub LadeEigenenOrdner()
        Try
            Dim Ordner = OrdnerLader.gibOrdner(MainWindow.SelectedUsername, False, False, True, False)
            Tree.ItemsSource = Ordner
            If Tree.Items.Count > 0 Then
                Tree.SelectedItem = Tree.Items(0)

            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "LadeEigenenOrdner", "")
        End Try
    End Sub
    Private Sub btnExtend_Click(sender As Object, e As RoutedEventArgs) Handles btnExtend.Click
        ' LadeOrdner catches its own exceptions, so the arrow cursor is always restored.
        Cursor = Input.Cursors.Wait
        LadeOrdner()
        Cursor = Input.Cursors.Arrow
    End Sub


    ''' <summary>
    ''' One click on an item confirms at once, the same as btnWeiter or F4.
    ''' </summary>
    Private Sub Tree_ItemClick(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles Tree.ItemClick
        Weiter()
    End Sub


End Class
