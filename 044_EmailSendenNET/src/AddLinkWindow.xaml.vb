' Collects links entered by the user, each with its text, address and a colour brush, as
' ListBoxLinkItem entries in a Shared collection bound to the list box. The caller reads LinkList
' after the window closes. Abort sets it to Nothing, while the add button and Escape leave it
' intact. The colour picked in the Telerik selector is kept as a brush and is applied to every
' link added afterwards.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports Telerik.Windows.Controls
Imports brinoFen

Public Class AddLinksWindow
#Region "ATTRIBUTES"
    Private Shared _LinkList As ObservableCollection(Of ListBoxLinkItem)
    Public Shared Property LinkList As ObservableCollection(Of ListBoxLinkItem)
        Get
            Return _LinkList
        End Get
        Set(ByVal value As ObservableCollection(Of ListBoxLinkItem))
            _LinkList = value
        End Set
    End Property
    Private _SelectedBrush As SolidColorBrush
#End Region


#Region "EVENTHANDLER"
    Private Sub Window_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Escape Then Close()
    End Sub
    Private Sub tbxMarkedText_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        ' Every key is marked handled, so the box cannot be typed into.
        e.Handled = True
    End Sub
    Private Sub btnAddLinks_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub
    Private Sub btnAbort_Click(sender As Object, e As RoutedEventArgs)
        LinkList = Nothing
        Close()
    End Sub
    Private Sub selColor_SelectedColorChanged(sender As Object, e As EventArgs)
        Dim colorSelector As Telerik.Windows.Controls.RadColorSelector = CType(sender, RadColorSelector)
        _SelectedBrush = New SolidColorBrush(colorSelector.SelectedColor)


    End Sub
    Private Sub btnAddLink_Click(sender As Object, e As RoutedEventArgs)
        ' If no colour has been picked yet, _SelectedBrush is still Nothing and is passed as is.
        LinkList.Add(New ListBoxLinkItem(tbxText.Text, tbxLink.Text, _SelectedBrush))
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        brinoFen.TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
        Me.Background = brinoFen.AltatecFarben.AltatecHintergrund
    End Sub
#End Region
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Writes the text of the current selection to the console, but only when both the
        ' selection and its range exist.
        If _KHE.Selection IsNot Nothing Then
            If _KHE.Selection.Range Is Nothing = False Then
                System.Console.WriteLine(_KHE.Selection.Range.text)
            End If
        End If
        ' Each window starts with a new empty list, replacing any previous one.
        LinkList = New ObservableCollection(Of ListBoxLinkItem)
        lbxLinkList.ItemsSource = LinkList
    End Sub



End Class
