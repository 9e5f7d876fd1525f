Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports brinoFen
Imports brinoFen.GardeBex
Imports brinoFen.LantelixWPF.Controls
Imports Telerik.Windows.Controls
Public Class NutzerAnsicht
	Implements INotifyPropertyChanged

	Private parentWindow As MainWindow
	''' <summary>
	''' Filled only through AuswertungsElementSammlungsQuelle; the group branch of
	''' TreeViewModule_SelectionChanged reads this field directly and filters it by module name.
	''' </summary>
	Private auswertungsListe As ObservableCollection(Of Auswertungen.Auswertung)
	''' <summary>
	''' Number of the report to preselect when the view opens; -1 means none was requested. The
	''' default constructor takes it from the Application, the deeplink constructor from its
	''' argument, and both Loaded handlers only preselect when it is above -1.
	''' </summary>
	Private auswertungsNummerBeiAufruf As Long

	Private _Auswertung As Auswertungen.Auswertung
	''' <summary>
	''' The setter raises no change notification itself; ListBoxBezeichnung_SelectionChanged assigns
	''' it and then calls myOnPropertyChanged("Auswertung") so bindings pick up the new report.
	''' </summary>
	Public Property Auswertung As Auswertungen.Auswertung
		Get
			Return _Auswertung
		End Get
		Set(value As Auswertungen.Auswertung)
			_Auswertung = value
		End Set
	End Property


	''' <summary>
	''' Builds the report list once from a new AuswertungsElementSammlung and caches it, so every
	''' later read returns the same collection instance.
	''' </summary>
	Private ReadOnly Property AuswertungsElementSammlungsQuelle As ObservableCollection(Of Auswertungen.Auswertung)
		Get
			If auswertungsListe Is Nothing Then
				auswertungsListe = New Auswertungen.AuswertungsElementSammlung().Liste
			End If
			Return auswertungsListe
		End Get
	End Property


	Private _gefilterteAuswertungen As ObservableCollection(Of Auswertungen.Auswertung)
	''' <summary>
	''' The getter never reads _gefilterteAuswertungen. With no filter text, or before
	''' InitializeComponent has created txtFilter, it returns the full cached list. Otherwise it
	''' builds a new collection of reports whose Bezeichnung contains the filter text after both are
	''' lower-cased, so filter "um" matches "Umsatz". Each filtered read yields a fresh instance, so
	''' bindings only update after myOnPropertyChanged("GefilterteAuswertungen").
	''' </summary>
	Public Property GefilterteAuswertungen As ObservableCollection(Of Auswertungen.Auswertung)
		Get
			If txtFilter Is Nothing OrElse String.IsNullOrEmpty(txtFilter.Text) Then
				Return AuswertungsElementSammlungsQuelle
			Else
				Dim LoseTeileNamen As New ObservableCollection(Of Auswertungen.Auswertung)
				For Each element As Auswertungen.Auswertung In AuswertungsElementSammlungsQuelle
					If element.Bezeichnung.ToLower.Contains(txtFilter.Text.ToLower) Then
						LoseTeileNamen.Add(element)
					End If
				Next
				Return LoseTeileNamen
			End If
		End Get
		Set(value As ObservableCollection(Of Auswertungen.Auswertung))
			_gefilterteAuswertungen = value
		End Set
	End Property


	''' <summary>
	''' Control Init
	''' </summary>
	''' <param name="win"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal win As MainWindow)
		Try
			' Set before InitializeComponent so the XAML bindings resolve against this control's
			' own properties from the start.
			Me.DataContext = Me
			auswertungsNummerBeiAufruf = CType(System.Windows.Application.Current, Application).AuswertungsNummer
			' A value of -1 means no report was requested, and it also marks the tree change flag.
			If auswertungsNummerBeiAufruf = -1 Then
				ignoreFirstTreeChangeCall = True
			End If
			' ​Dieser Aufruf ist für den Designer erforderlich.
			InitializeComponent()
			' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
			Me.parentWindow = win
			Me.Focus()

			Dim adminRecht As Boolean = RechteLeser.AdministratorRecht
		Catch ex As Exception
			' Any exception during construction is logged and swallowed, so creating the view
			' never throws to the caller.
			Call altatecClass.WriteErrLog(ex, "Sub New(win As MainWindow)", "")
		End Try
	End Sub

	''' <summary>
	''' Beim Aufruf durch Deeplink direkter Aufruf eines Auswertungsfensters
	''' </summary>
	''' <param name="win"></param>
	''' <param name="auswertungsNummer"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal win As MainWindow, ByVal auswertungsNummer As Long)
		' ​Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		Me.parentWindow = win
		Me.Focus()
		Dim adminRecht As Boolean = RechteLeser.AdministratorRecht

		' Stored after InitializeComponent; only the Loaded handlers read it, and they use it to
		' select this report in the tree.
		auswertungsNummerBeiAufruf = auswertungsNummer
	End Sub


	Private Sub NutzerAnsicht_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		' Only a requested report number triggers the expand and select step here. The default
		' start relies on TreeViewModule_Loaded instead.
		If auswertungsNummerBeiAufruf > -1 Then
			ExpandSelectedTreeItem()
		End If
	End Sub

	''' <summary>
	''' SelectionChanged von Auswertungsliste
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub TreeViewModule_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TreeViewModule.SelectionChanged
		' The tree holds two kinds of item: a single report, or a CollectionViewGroup for a
		' module. A report gives the list box a one-element list. A group gives it every report
		' whose Modul equals the group name, with the first one selected, or Nothing when the
		' group matches none.
		If TreeViewModule.SelectedItem IsNot Nothing Then
			If TreeViewModule.SelectedItem.GetType = GetType(Auswertungen.Auswertung) Then
				'Einzelauswertung anzeigen:
				Dim auswertungsElmentSammlung As New List(Of Auswertungen.Auswertung)
				auswertungsElmentSammlung.Add(TreeViewModule.SelectedItem)
				Me.ListBoxBezeichnung.ItemsSource = auswertungsElmentSammlung
				Me.ListBoxBezeichnung.SelectedItem = TreeViewModule.SelectedItem
			Else
				Dim gruppe As CollectionViewGroup = TreeViewModule.SelectedItem
				Dim AspName As String = gruppe.Name
				Dim auswertungsElmentCollection As List(Of Auswertungen.Auswertung)
				' String.Equals against the Object overload is ordinal and case-sensitive, and a
				' report whose Modul is Nothing never matches.
				auswertungsElmentCollection = (From element As Auswertungen.Auswertung In auswertungsListe Where _
					AspName.Equals(element.Modul)).ToList
				ListBoxBezeichnung.ItemsSource = auswertungsElmentCollection
				ListBoxBezeichnung.SelectedItem = auswertungsElmentCollection.FirstOrDefault
			End If
		End If
	End Sub


	Private Sub btnExcel_Click(sender As Object, e As RoutedEventArgs) Handles btnExcel.Click
		callExcel()

	End Sub

	Public Sub callExcel()
		If ListBoxBezeichnung.SelectedItem IsNot Nothing Then
			' Cloned so that writing the dialog's SQL into it leaves the report in the list
			' unchanged for the next export.
			Dim selectedAuswertung As Auswertungen.Auswertung = ListBoxBezeichnung.SelectedItem.Clone()
			' Shows the modal filter dialog on the UI thread before any worker starts; Nothing
			' here means the user aborted.
			Dim result As WhereTag_Result = Call_WhereTagFenster(selectedAuswertung)
			If result IsNot Nothing Then
				selectedAuswertung.SQL = result.SQL
				Dim t1 As New System.Threading.Thread(Sub()
					' A new Thread starts with the process default culture, so the export's number
					' and date formatting is set to the application's culture explicitly.
					System.Threading.Thread.CurrentThread.CurrentCulture = Application.GetCultureInfo()
					' Busy indicator changes go through Dispatcher.Invoke because the indicator
					' belongs to the UI thread.
					Me.Dispatcher.Invoke(Sub()
						TelerikBusyIndicator.IsBusy = True
					End Sub)
					If (selectedAuswertung IsNot Nothing) Then
						Dim ExcelFunk As New ExcelFunktionen
						ExcelFunk.exportTableToExcel(selectedAuswertung, result, True, False, SpaltenFormatierung.getFormat(selectedAuswertung))
						Me.Dispatcher.Invoke(Sub()
							TelerikBusyIndicator.IsBusy = False
						End Sub)
					End If
				End Sub)
				' The worker is only started when the filtered SQL is non-empty; otherwise the
				' thread object is dropped and the busy flag is never set.
				If (selectedAuswertung IsNot Nothing) And Not String.IsNullOrEmpty(selectedAuswertung.SQL) Then
					TelerikBusyIndicator.IsBusy = True
					t1.Start()
				End If
			End If
		End If
	End Sub

	Private Sub btnPDF_Click(sender As Object, e As RoutedEventArgs) Handles btnPDF.Click
		callPDFCreate()


	End Sub


	''' <summary>
	''' Follows the same pattern as callExcel: clone, dialog, worker thread. Here the worker calls
	''' Application.SetLanguage instead of setting the culture, and resets the busy flag after the
	''' export call returns.
	''' </summary>
	Public Sub callPDFCreate()
		If ListBoxBezeichnung.SelectedItem IsNot Nothing Then
			Dim selectedAuswertung As Auswertungen.Auswertung
			selectedAuswertung = ListBoxBezeichnung.SelectedItem.Clone
			Dim result As WhereTag_Result = Call_WhereTagFenster(selectedAuswertung)
			If result IsNot Nothing Then
				selectedAuswertung.SQL = result.SQL
				Dim t1 As New System.Threading.Thread(Sub()
					Call Application.SetLanguage()
					If (selectedAuswertung IsNot Nothing) Then
						Dim ExcelFunk As New ExcelFunktionen
						ExcelFunk.exportAsPDF(selectedAuswertung, result)
					End If
					Me.Dispatcher.Invoke(Sub()
						TelerikBusyIndicator.IsBusy = False
					End Sub)
				End Sub)
				If (selectedAuswertung IsNot Nothing) Then
					TelerikBusyIndicator.IsBusy = True
					t1.Start()
				End If
			End If
		End If
	End Sub

	Private Sub btnDrucken_Click(sender As Object, e As RoutedEventArgs) Handles btnDrucken.Click
		CallPrint()

	End Sub


	''' <summary>
	''' Follows the same clone, dialog and worker pattern, with no culture or language setup on the
	''' worker thread.
	''' </summary>
	Public Sub CallPrint()
		If ListBoxBezeichnung.SelectedItem IsNot Nothing Then
			Dim selectedAuswertung As Auswertungen.Auswertung = ListBoxBezeichnung.SelectedItem.Clone()
			Dim result As WhereTag_Result = Call_WhereTagFenster(selectedAuswertung)
			If result IsNot Nothing Then
				selectedAuswertung.SQL = result.SQL

				Dim t1 As New System.Threading.Thread(Sub()
					If (selectedAuswertung IsNot Nothing) Then
						Dim ExcelFunk As New ExcelFunktionen
						ExcelFunk.Print(selectedAuswertung, result)
					End If
					Me.Dispatcher.Invoke(Sub()
						TelerikBusyIndicator.IsBusy = False
					End Sub)
				End Sub)
				If (selectedAuswertung IsNot Nothing) Then
					TelerikBusyIndicator.IsBusy = True
					t1.Start()
				End If
			End If
		End If
	End Sub

	Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As System.Windows.RoutedEventArgs)
		' Closes the whole host window, not just this view.
		parentWindow.Close()
	End Sub



	''' <summary>
	''' Shared, so it works on any report. It derives filter columns from the tags in the report SQL
	''' and its table. When any exist it shows a modal WhereClauseControl and returns Nothing on
	''' abort. Otherwise it returns the rewritten SQL together with name/value pairs describing the
	''' chosen criteria. With no columns, no dialog appears and the SQL still passes through
	''' IgnoreTags.
	''' </summary>
	Public Shared Function Call_WhereTagFenster(ByVal auswertung As Auswertungen.Auswertung) As WhereTag_Result
		If auswertung IsNot Nothing Then
			Dim result As New List(Of String())
			Dim sql As String = auswertung.SQL
			Dim columns As List(Of SQLColumn) = TagHelper.CreateSQLColumnsByTags(sql,
				AuswertungenSQL.GetTable(auswertung))



			If columns.Count > 0 Then
				Dim whereDialog As New WhereClauseControl(columns)
				whereDialog.SQL = sql
				whereDialog.ShowDialog()
				If Not whereDialog.Aborted Then
					' Instanz übertragen - gesetzte Werte übertragen

					For Each column As SQLColumn In columns

						If Not String.IsNullOrEmpty(column.Value) Then
							' The tag is replaced before the tinyint mapping below, so the SQL
							' receives the raw value, such as "0", while the criteria row shows
							' "NEIN".
							sql = TagHelper.ReplaceTag(column, sql)

							If column.Type.StartsWith("tinyint") Then

								' Any tinyint value other than "0" is shown as "JA".
								If column.Value = "0" Then
									column.Value = "NEIN"
								Else
									column.Value = "JA"
								End If
							End If

							Dim value As String = column.Value
							Dim dateTimeParseResult As DateTime
							If "datetime".Equals(column.Type) AndAlso DateTime.TryParse(column.Value, dateTimeParseResult) Then
								value = Format(dateTimeParseResult, "dd.MM.yyyy")
							End If

							' Splitting on the single quote takes part 0 as the start and part 2
							' as the end. If there are fewer than three parts, the exception is
							' caught and the value keeps its previous text. If a part fails to
							' parse, DateTime.MinValue is formatted in its place.
							If column.AddBetween Then
								Try
									Dim ValueParts() As String = value.Split(CChar("'"))
									Dim ValueDate1 As DateTime
									DateTime.TryParse(ValueParts(0), ValueDate1)
									Dim ValueDate2 As DateTime
									DateTime.TryParse(ValueParts(2), ValueDate2)
									value = "von " & Format(ValueDate1, "dd.MM.yyyy HH:mm") & " bis " & Format(ValueDate2, "dd.MM.yyyy HH:mm")

								Catch ex As Exception

								End Try
							End If

							result.Add(New String() {column.Name, value})
						Else
							' A column left empty is still listed, with "Alle", so the criteria
							' list always has one row per column.
							result.Add(New String() {column.Name, "Alle"})
						End If
					Next
				End If

				If whereDialog.Aborted Then Return Nothing
			End If

			' BetweenMapper is reached through the type, not an instance. It is cleared on every
			' path that reaches here, including when no columns were found; the aborted path
			' returns before this line.
			TagHelper.BetweenMapper.Clear()

			sql = TagHelper.IgnoreTags(sql)

			Return New WhereTag_Result With {.SQL = sql, .Kriterien = result}
		Else
			Return Nothing
		End If
	End Function

	Private Sub ListBoxBezeichnung_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles ListBoxBezeichnung.MouseDoubleClick
		callExcel()
	End Sub

	Private Sub btnAdmin_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnAdmin.Loaded
		'---Reihenfolge getauscht, da Button in erster Sequenz nicht sichtbar.
		If RechteLeser.AdministratorRecht = False Then
			' This check runs in the button's own Loaded event, not in the constructor.
			btnAdmin.Visibility = Windows.Visibility.Collapsed
		End If
	End Sub

	Private Sub btnAdmin_Click(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Click
		OpenAdminView()
	End Sub

	Public Sub OpenAdminView()
		prepareAdminView()
	End Sub

	Private Sub prepareAdminView()
		' Me.Parent must be a DockPanel, or this conversion throws. Clearing its children detaches
		' this view, and the admin view is opened with the current list selection.
		Dim dp As DockPanel = Me.Parent
		dp.Children.Clear()
		dp.Children.Add(New AdminAnsicht(Me.parentWindow, ListBoxBezeichnung.SelectedItem))
		parentWindow.LantelixWindow.TitleBarText = My.Resources.AdminAnsicht.LabelAdminBereich
	End Sub

	Private Sub UserControl_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
		' Return and F2 export to Excel, F3 creates a PDF, F6 prints, F4 shuts down the whole
		' application, and F5 does nothing.
		Select Case e.Key
			Case Input.Key.Return, Input.Key.F2  'F2
				callExcel()
				Exit Select
			Case Input.Key.F3  'F3
				callPDFCreate()
				Exit Select
			Case Input.Key.F6  'F6
				CallPrint()
			Case Input.Key.F4
				Application.Current.Shutdown()
			Case Input.Key.F5

		End Select
	End Sub


	Private Sub ExpandSelectedTreeItem()

		' Returns early only when there is neither a list selection nor a requested number.
		If ListBoxBezeichnung.SelectedItem Is Nothing And auswertungsNummerBeiAufruf = -1 Then
			Return
		End If

		' Expanding and then collapsing everything leaves every node closed before only the chosen
		' report is expanded.
		TreeViewModule.IsSingleExpandPath = True
		TreeViewModule.ExpandAll()
		TreeViewModule.CollapseAll()

		' When nothing matches, including the -1 of the default start, the first filtered report
		' is used instead.
		Dim selectedAuswertung As Auswertungen.Auswertung = (From a In GefilterteAuswertungen Where a.Nummer = auswertungsNummerBeiAufruf).FirstOrDefault

		If selectedAuswertung Is Nothing Then
			selectedAuswertung = GefilterteAuswertungen.FirstOrDefault
		End If


		If selectedAuswertung IsNot Nothing Then
			TreeViewModule.SelectedItem = selectedAuswertung
			CType(TreeViewModule.SelectedItem, Auswertungen.Auswertung).IsExpanded = True
		End If


	End Sub

	''' <summary>
	''' Set in the default constructor when no report number was given.
	''' </summary>
	Private ignoreFirstTreeChangeCall As Boolean = False
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	''' <summary>
	''' Raised by hand for Auswertung and GefilterteAuswertungen, because neither property setter
	''' notifies.
	''' </summary>
	Public Sub myOnPropertyChanged(name As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))

	End Sub

	Private Sub TreeViewModule_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles TreeViewModule.Loaded
		If auswertungsNummerBeiAufruf > -1 Then
			'Abweichender Start bei Aufruf mit Übergabeparameter
			Dim selectedAuswertung As Auswertungen.Auswertung = (From a In GefilterteAuswertungen Where a.Nummer = auswertungsNummerBeiAufruf).FirstOrDefault
			TreeViewModule.SelectedItem = selectedAuswertung
		Else
			' "Where True" keeps every item, so this is simply the first filtered report.
			Dim selectedAuswertung As Auswertungen.Auswertung = (From a In GefilterteAuswertungen Where True).FirstOrDefault
			TreeViewModule.SelectedItem = selectedAuswertung
		End If


		' BeginInvoke queues the calls to run after the work already pending on the dispatcher.
		' All three calls run back to back in that single callback.
		Me.Dispatcher.BeginInvoke(Sub()
			ExpandSelectedTreeItem()
			ExpandSelectedTreeItem()
			ExpandSelectedTreeItem()
		End Sub)
	End Sub

	Private Sub ListBoxBezeichnung_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ListBoxBezeichnung.SelectionChanged
		Auswertung = ListBoxBezeichnung.SelectedItem
		myOnPropertyChanged("Auswertung")
	End Sub

	Private Sub txtFilter_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtFilter.TextChanged
		' Makes bindings re-read the getter, which builds a new filtered collection from
		' txtFilter.
		myOnPropertyChanged("GefilterteAuswertungen")
		TreeViewModule.IsSingleExpandPath = False
		If Not String.IsNullOrEmpty(txtFilter.Text) Then
			TreeViewModule.ExpandAll()
			'Liste muss nach filterung neu gebildet werden
			ListBoxBezeichnung.ItemsSource = GefilterteAuswertungen
			If ListBoxBezeichnung.Items.Count > 0 Then
				ListBoxBezeichnung.SelectedItem = GefilterteAuswertungen.FirstOrDefault
			End If
		Else
			TreeViewModule.CollapseAll()
		End If
	End Sub

	''' <summary>
	''' Bei Doppelklick im RadTreeView Auswertung aufrufen, wenn auf einem Einzelauswertung kam 
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub TreeViewModule_PreviewMouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TreeViewModule.PreviewMouseDoubleClick
		' Only a double-click while a single report is selected starts the Excel export; a
		' selected module group is ignored.
		If TreeViewModule.SelectedItem.GetType = GetType(Auswertungen.Auswertung) Then
			Dim selectedAuswertungClassName As String = TreeViewModule.SelectedItem.GetType.Name
			callExcel()
		End If
	End Sub

End Class
