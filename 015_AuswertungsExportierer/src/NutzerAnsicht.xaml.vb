' Lets the user pick a report, either directly or through its module group in the tree, and send
' it to Excel, PDF or the printer. Each export first passes the report's SQL through
' Call_WhereTagFenster, which may open a filter dialog for tagged columns. An empty result there
' cancels the export. The export then runs on a new thread while the busy indicator is shown, and
' changes to controls from that thread go through the Dispatcher. For PDF and print the filtered
' SQL is put onto the report object itself, whereas Excel receives it as an argument.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Threading
Imports brinoFen
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView


Public Class NutzerAnsicht
#Region "Variable"
    Private parentWindow As MainWindow
#End Region

    Public Sub New(win As MainWindow)
        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()
        parentWindow = win
        Me.Focus()
        ' Wenn Adminrechte vorhanden, Schaltfläche anzeigen
        If RechteLeser.AdministratorRecht Then win.btnAdmin.Visibility = Visibility.Visible

    End Sub

    Private Sub NutzerAnsicht_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    End Sub

#Region "Event"
    Private Sub TreeViewModule_SelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs) Handles TreeViewModule.SelectionChanged
        ' The tree holds either a single report or a CollectionViewGroup per module. A single
        ' report is shown by wrapping it in a one-element list.
        If TreeViewModule.SelectedItem.GetType Is GetType(Auswertungen.Auswertung) Then
            Dim auswertungListe As New List(Of Auswertungen.Auswertung)
            auswertungListe.Add(CType(TreeViewModule.SelectedItem, Auswertungen.Auswertung))
            ListBoxBezeichnung.ItemsSource = auswertungListe
        Else
            ' For a group node, the group Name is used as the module key to load all reports of
            ' that module.
            Dim module1 As String = CType(TreeViewModule.SelectedItem, CollectionViewGroup).Name
            ListBoxBezeichnung.ItemsSource = AuswertungenSQL.gibAuswertungenVonModul(module1)
        End If

        ' Selecting and focusing the first entry lets Return and the F-keys act on it at once,
        ' without a click.
        If ListBoxBezeichnung.Items.Count > 0 Then
            ListBoxBezeichnung.SelectedItem = ListBoxBezeichnung.Items(0)
            ListBoxBezeichnung.Focus()
        End If
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As RoutedEventArgs) Handles btnExcel.Click
        callExcel()
    End Sub

    Private Sub callExcel()
        Dim auswertung As Auswertungen.Auswertung = ListBoxBezeichnung.SelectedItem
        ' The filter dialog runs on the UI thread before the worker starts, because it can show a
        ' modal window.
        Dim where As String = Call_WhereTagFenster(auswertung)
        ' WPF controls may only be touched on their own thread, so the worker sets the busy flag
        ' through Dispatcher.Invoke.
        Dim T As New Thread(Sub()
                                Me.Dispatcher.Invoke(Sub()
                                                         Me.TelerikBusyIndicator.IsBusy = True
                                                     End Sub)
                                If auswertung IsNot Nothing Then
                                    Dim l As New ExcelFunktionen
                                    ' Excel gets the filtered SQL as a parameter, so here the SQL
                                    ' of the report object stays unchanged.
                                    l.exportTableToExcel(where, True, False, SpaltenFormatierung.getFormat(auswertung))
                                    Me.Dispatcher.Invoke(Sub()
                                                             Me.TelerikBusyIndicator.IsBusy = False
                                                         End Sub)

                                End If
                            End Sub)

        ' An empty string means that no report is selected or that the filter dialog was aborted.
        ' In that case the thread is created but never started.
        If auswertung IsNot Nothing And String.IsNullOrEmpty(where) = False Then
            Me.TelerikBusyIndicator.IsBusy = True
            T.Start()
        End If
    End Sub

    Private Sub btnPDF_Click(sender As Object, e As RoutedEventArgs) Handles btnPDF.Click
        callPDFCreate()

    End Sub

    Private Sub callPDFCreate()
        Dim auswertung As Auswertungen.Auswertung = ListBoxBezeichnung.SelectedItem
        ' The filtered SQL replaces the SQL of the selected report object only while the export
        ' runs; the original text is restored afterwards.
        Dim where As String = Call_WhereTagFenster(auswertung)
        ' This is taken before the SQL is overwritten further down, so the worker has the
        ' unfiltered text to put back.
        Dim originalSQL As String = If(auswertung IsNot Nothing, auswertung.SQL, Nothing)
        Dim T As New Thread(Sub()

                                If auswertung IsNot Nothing Then
                                    Dim l As New ExcelFunktionen
                                    l.exportAsPDF(auswertung, Nothing)
                                End If
                                Me.Dispatcher.Invoke(Sub()
                                                         auswertung.SQL = originalSQL
                                                         Me.TelerikBusyIndicator.IsBusy = False
                                                     End Sub)
                            End Sub)

        If auswertung IsNot Nothing AndAlso String.IsNullOrEmpty(where) = False Then
            ' This is set before Start so that the worker's export already reads the filtered SQL
            ' from the report object.
            auswertung.SQL = where
            Me.TelerikBusyIndicator.IsBusy = True
            T.Start()
        End If
    End Sub

    Private Sub btnDrucken_Click(sender As Object, e As RoutedEventArgs) Handles btnDrucken.Click
        CallPrint()

    End Sub

    Private Sub CallPrint()
        Dim auswertung As Auswertungen.Auswertung = ListBoxBezeichnung.SelectedItem
        Dim where As String = Call_WhereTagFenster(auswertung)
        ' This is the same temporary swap as for PDF. Print reads the SQL from the report object,
        ' which is replaced before the start and restored through the Dispatcher.
        Dim originalSQL As String = If(auswertung IsNot Nothing, auswertung.SQL, Nothing)
        Dim T As New Thread(Sub()
                                If auswertung IsNot Nothing Then
                                    Dim l As New ExcelFunktionen
                                    l.Print(auswertung)
                                End If
                                Me.Dispatcher.Invoke(Sub()
                                                         auswertung.SQL = originalSQL
                                                         Me.TelerikBusyIndicator.IsBusy = False
                                                     End Sub)
                            End Sub)

        If auswertung IsNot Nothing AndAlso String.IsNullOrEmpty(where) = False Then
            auswertung.SQL = where
            Me.TelerikBusyIndicator.IsBusy = True
            T.Start()
        End If
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As RoutedEventArgs)
        parentWindow.Close()
    End Sub

    Public Shared Function Call_WhereTagFenster(auswertung As Auswertungen.Auswertung) As String
        If auswertung Is Nothing Then Return ""
        Dim SQLx = auswertung.SQL
        ' Tags in the SQL are turned into SQLColumn entries using the report's table. If there are
        ' no tags, no dialog is shown and the SQL only passes through IgnoreTags.
        Dim SQLColumns As List(Of SQLColumn) = TagHelper.CreateSQLColumnsByTags(SQLx, AuswertungenSQL.GetTable(auswertung))
        If SQLColumns.Count > 0 Then
            Dim l As New TagFilter(SQLColumns)
            l.SQL = SQLx
            ' The dialog is modal, so execution waits here until it closes. The Value of each
            ' column is read below.
            l.ShowDialog()

            If l.Aborted = False Then
                For Each tagColumn As SQLColumn In SQLColumns
                    ' Columns whose Value is still Nothing keep their tag in the text and are left
                    ' to IgnoreTags.
                    If tagColumn.Value IsNot Nothing Then SQLx = TagHelper.ReplaceTag(tagColumn, SQLx)
                Next

            End If
            If l.Aborted = True Then
                Return String.Empty
            End If
        End If
        ' BetweenMapper is shared state on TagHelper and is cleared on every path that is not
        ' aborted, before IgnoreTags runs.
        TagHelper.BetweenMapper.Clear()
        SQLx = TagHelper.IgnoreTags(SQLx)


        Return SQLx
    End Function

    Private Sub ListBoxBezeichnung_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles ListBoxBezeichnung.MouseDoubleClick
        callExcel()
    End Sub

    Private Sub btnAdmin_Loaded(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Loaded
        ' Wenn nicht admin, Button ausblenden
        If Not RechteLeser.AdministratorRecht Then btnAdmin.Visibility = Visibility.Collapsed
    End Sub
    Private Sub btnAdmin_Click(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Click
        OpenAdminView()
    End Sub

    Public Sub OpenAdminView()
        ' This assumes the view sits directly in a DockPanel. Its whole content is replaced by the
        ' admin view, which receives the currently selected report.
        Dim parentDockPanel As DockPanel = Me.Parent
        parentDockPanel.Children.Clear()
        parentDockPanel.Children.Add(New AdminAnsicht(parentWindow, ListBoxBezeichnung.SelectedItem))
        parentWindow.LantelixWindow.TitleBarText = "BI Manager (Adminbereich)"
    End Sub

    Private Sub UserControl_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)
        ' The shortcuts are Return or F2 for Excel, F3 for PDF and F6 for print. F4 ends the
        ' entire application.
        Select Case e.Key
            Case Input.Key.F2, Input.Key.Return
                callExcel()
            Case Input.Key.F3
                callPDFCreate()
            Case Input.Key.F6
                CallPrint()
            Case Input.Key.F4
                Application.Current.Shutdown()
        End Select
    End Sub
#End Region

End Class
