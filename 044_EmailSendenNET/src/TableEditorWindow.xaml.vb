Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen.GardeBex
Imports brinoFen.GardeBex.Enums
Imports brinoFen.GardeBex.Classes
Imports System.Collections.ObjectModel
Imports brinoFen

''' <summary>
''' Dialog for designing an HTML table. The result is handed out through the shared Table field,
''' which holds the last preview state after "Tabelle erstellen" and is Nothing after any other way
''' of closing.
''' </summary>
Public Class TableEditorWindow

    ''' <summary>
    ''' Die erstellte Tabelle.
    ''' </summary>
    Public Shared Table As HTMLTableProperties

#Region "Variablen"

    Private tableBorder As CSSBorder
    Private thBorder As CSSBorder
    Private tdBorder As CSSBorder

    ''' <summary>
    ''' Gibt an, ob die temporären Daten, welche für die Darstellung im WebBrowser verwendet werden, beim Schließen niemals noch gebraucht werden.
    ''' </summary>
    Private _DisposeTable As Boolean
    ''' <summary>
    ''' Überlagerungsfeder, welches den WebBrowser beinhaltet.
    ''' </summary>
    Private _WBO As WebBrowserOverlayWindow

    ''' <summary>
    ''' Liste mit Spaltennamen.
    ''' </summary>
    Public Property ColumnHeaders As ObservableCollection(Of ListBoxTableHeaderItem)

#End Region

#Region "Konstruktor"

    Public Sub New()

        InitializeComponent()

        'Der WebBrowser darf nach dem Schließen durchaus dispensiert werden, da er nicht gebraucht wird.
        'Dies gilt nur für die Tabellenvorschau. Im zweiten Fenster wird der WebBrowser auch nach dem Fenster erstellen durchaus noch benötigt.
        _DisposeTable = True

        ' The overlay must exist before loadStandardValues runs. Its text assignments raise
        ' TextChanged, and those handlers read _WBO.Editor.IsLoaded.
        _WBO = New WebBrowserOverlayWindow(Me, bdrBrowserPlacementTarget)

        AddHandler _WBO.Editor.LoadCompleted, AddressOf khePreviewTable_LoadCompleted
        AddHandler _WBO.Editor.PreviewKeyDown, AddressOf khePreviewTable_PreviewKeyDown

        'Lädt die Standardwerte
        loadStandardValues()
        'Die Listen, welche die CSSBorders beinhalten, werden gefüllt.
        fillComboBoxWithCSSBorders()

    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Lädt die Felder mit Standardwerten.
    ''' </summary>
    Private Sub loadStandardValues()
        'Es wird der Liste nur ein Element hinzugefügt, welches dann später editiert wird.
        ColumnHeaders = New ObservableCollection(Of ListBoxTableHeaderItem)

        ' This single header matches the default column count of 1 set below.
        ColumnHeaders.Add(New ListBoxTableHeaderItem("Header", 0, 0))

        lbxColumnNames.ItemsSource = ColumnHeaders

        'Spalten & Reihen
        tbxTableColumns.Text = 1
        tbxTableRows.Text = 1

        'Border Styles
        Dim defaultStyle As String = cssBorderToString(CSSBorderStyle.Solid)

        'Farben
        Dim defaultColor As String = LantelixThemeManager.ColorToHexString(Windows.Media.Color.FromRgb(&H0, &H0, &H0))

        ' The borders are created before the border text boxes are filled below. Those assignments
        ' raise TextChanged, and setBorder writes into these objects.
        tableBorder = New CSSBorder(1, defaultStyle, defaultColor)
        thBorder = New CSSBorder(1, defaultStyle, defaultColor)
        tdBorder = New CSSBorder(1, defaultStyle, defaultColor)

        'Rahmendicke
        tbxTableBorder.Text = 1
        tbxTableHeaderBorder.Text = 1
        tbxTableDataBorder.Text = 1
    End Sub


    ''' <summary>
    ''' Gibt den String zu einem bestimmten CSSBorderStyle wieder.
    ''' </summary>
    Private Function cssBorderToString(ByVal border As CSSBorderStyle) As String
        If border = CSSBorderStyle.Double Then
            Return "Double"
        End If
        Return border.ToString
    End Function

    ''' <summary>
    ''' Gibt alle übertragbaren CSSBorders als Liste aus.
    ''' </summary>
    Private Function getCSSBorderList() As List(Of String)
        Dim returnList As New List(Of String)

        ' The ComboBox order follows the order of the enum values. The items are plain strings,
        ' later matched by IndexOf.
        For Each border In [Enum].GetValues(GetType(CSSBorderStyle))
            returnList.Add(cssBorderToString(border))
        Next

        Return returnList
    End Function

    ''' <summary>
    ''' Füllt eine bestimmte ComboBox namens "comboBox" mit den CSSBorders.
    ''' </summary>
    Private Sub fillSpecificComboBoxWithCSSBorders(ByVal comboBox As ComboBox, ByVal borders As List(Of String))
        comboBox.ItemsSource = borders
        ' Preselecting Solid raises SelectionChanged and stores the style into the border objects.
        ' That is why the borders are created in loadStandardValues first.
        comboBox.SelectedIndex = borders.IndexOf(cssBorderToString(CSSBorderStyle.Solid))
    End Sub

    ''' <summary>
    ''' Füllt die ComboBoxen mit den entsprechenden Eigenschaften.
    ''' </summary>
    Private Sub fillComboBoxWithCSSBorders()
        Dim borders As List(Of String) = getCSSBorderList()

        fillSpecificComboBoxWithCSSBorders(cbxTableBorderStyle, borders)
        fillSpecificComboBoxWithCSSBorders(cbxTableHeaderBorderStyle, borders)
        fillSpecificComboBoxWithCSSBorders(cbxTableDataBorderStyle, borders)

    End Sub

    ''' <summary>
    ''' Updatet die MoveButtons.
    ''' </summary>
    Private Sub updateMoveButtons()

        ' Both buttons start disabled and stay so with a single column. With 3 columns, index 0
        ' enables only down, index 2 only up, and index 1 both.
        btnMoveUp.IsEnabled = False
        btnMoveDown.IsEnabled = False

        Dim columns As Integer = Convert.ToInt32(tbxTableColumns.Text)

        If columns > 1 Then
            If lbxColumnNames.SelectedIndex = 0 Then
                btnMoveDown.IsEnabled = True
            ElseIf lbxColumnNames.SelectedIndex = lbxColumnNames.Items.Count - 1 Then
                btnMoveUp.IsEnabled = True
            Else
                btnMoveUp.IsEnabled = True
                btnMoveDown.IsEnabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updatet die Listbox, welche die Headernamen der einzelnen Spalten darstellt.
    ''' </summary>
    Private Sub updateColumnHeaderList()
        'Ignoriere alle Aufrufe vor dem endgültigen Laden.
        If Not _WBO.Editor.IsLoaded Then
            Return
        End If

        Dim stringColumns As String = tbxTableColumns.Text
        Dim intColumns As Integer = 0

        ' Empty or non-numeric column text is reset to 1. That assignment raises TextChanged
        ' again, which reruns this method and the preview with a valid value.
        If String.IsNullOrEmpty(stringColumns) Or Not Integer.TryParse(stringColumns, intColumns) Then
            tbxTableColumns.Text = 1
            Return
        End If

        ' A count of zero or below leaves the header list unchanged.
        If intColumns > 0 Then

            ' Headers are added and removed only at the end, so the names of the leading columns
            ' survive. For example, 3 headers and input 5 add two empty headers, while input 2
            ' removes the last one.
            If intColumns > ColumnHeaders.Count Then

                Dim countNew As Integer = intColumns - ColumnHeaders.Count
                For i As Integer = 1 To countNew
                    ColumnHeaders.Add(New ListBoxTableHeaderItem("", 0, 0))
                Next

            ElseIf intColumns < ColumnHeaders.Count Then
                Dim countDelete As Integer = ColumnHeaders.Count - intColumns
                For i As Integer = 1 To countDelete
                    ColumnHeaders.RemoveAt(ColumnHeaders.Count - 1)
                Next
            End If

            ' Selecting the first header raises SelectionChanged, which refreshes the move buttons
            ' for the new count.
            lbxColumnNames.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Erstellt eine Vorschau der Tabelle.
    ''' </summary>
    Private Sub createPreview()
        'Ignoriere alle Aufrufe vor dem endgültigen Laden.
        If Not _WBO.Editor.IsLoaded Then
            Return
        End If

        'Stylingqueue zurücksetzen.
        _WBO.Editor.Styling.Preview()

        Dim intRows As Integer = 0
        Dim intColumns As Integer = 0

        'Reihen und Spalten werden vom String zu einer Ganzahl konvertiert.
        If Not Integer.TryParse(tbxTableRows.Text, intRows) Then
            tbxTableRows.Text = 1
            Return
        End If

        ' A failed parse leaves 0 here. The column text box itself is corrected in
        ' updateColumnHeaderList.
        Integer.TryParse(tbxTableColumns.Text, intColumns)

        Dim columns As New List(Of HTMLTableColumnProperties)

        ' The list order is the column order, so moving a header moves its column.
        For Each column As ListBoxTableHeaderItem In _ColumnHeaders
            Dim td As New HTMLTableColumnProperties(column.HeaderName, column.HeaderWidth, column.HeaderHeight)
            columns.Add(td)
        Next

        'Tabellendaten werden erstellt.
        Dim thProperties As New HTMLTableHeaderProperties(thBorder, columns)

        Dim htmlTable As New HTMLTableProperties(intRows, intColumns, tableBorder, thProperties, tdBorder)

        If htmlTable.Rows > 0 AndAlso htmlTable.Columns > 0 Then
            _WBO.Editor.Styling.Table(htmlTable, "demo")
        End If

        ' Table is assigned even when rows or columns are zero. In that case the shared field
        ' reflects the current input, while the preview is left undrawn.
        Table = htmlTable

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Setzt die Borderfarben.
    ''' </summary>
    Private Sub setBorderColor(ByVal type As HTMLTableElementType, ByVal sender As Object)
        Dim color_selector As Telerik.Windows.Controls.RadColorSelector = sender

        ' Colours are stored as hex strings, the same form used for the black default.
        Dim borderColor As String = LantelixThemeManager.ColorToHexString(color_selector.SelectedColor)

        Select Case type
            Case HTMLTableElementType.Table
                tableBorder.BorderColor = borderColor
            Case HTMLTableElementType.TH
                thBorder.BorderColor = borderColor
            Case HTMLTableElementType.TD
                tdBorder.BorderColor = borderColor
            Case Else
                Return
        End Select

        createPreview()

    End Sub

    ''' <summary>
    ''' Setzt Rahmendicke.
    ''' </summary>
    Private Sub setBorder(ByVal type As HTMLTableElementType, ByVal sender As Object)
        Dim text_box As TextBox = sender

        Dim borderSize As Integer = 0

        ' Non-integer text keeps the previous width and skips the preview.
        If Not Integer.TryParse(sender.Text, borderSize) Then
            Return
        End If

        Select Case type
            Case HTMLTableElementType.Table
                tableBorder.Border = borderSize
            Case HTMLTableElementType.TH
                thBorder.Border = borderSize
            Case HTMLTableElementType.TD
                tdBorder.Border = borderSize
            Case Else
                Return
        End Select

        createPreview()

    End Sub

    ''' <summary>
    ''' Setzt den Rahmenstil.
    ''' </summary>
    Private Sub setBorderStyle(ByVal type As HTMLTableElementType, ByVal sender As Object)

        Dim combo_box As ComboBox = sender

        Select Case type
            Case HTMLTableElementType.Table
                ' SelectedItem is one of the strings from getCSSBorderList.
                tableBorder.BorderStyle = combo_box.SelectedItem
            Case HTMLTableElementType.TH
                thBorder.BorderStyle = combo_box.SelectedItem
            Case HTMLTableElementType.TD
                tdBorder.BorderStyle = combo_box.SelectedItem
            Case Else
                Return
        End Select

        createPreview()

    End Sub

    ''' <summary>
    ''' Fenster schließen
    ''' </summary>
    Private Sub Window_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Escape Then
            ' Table is cleared before closing. Window_Closed clears it again because _DisposeTable
            ' is still True.
            Table = Nothing
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Nur das aktuell ausgewählte Element darf auswählbar sein, daher ist dies auch das einzig markierte Element.
    ''' </summary>
    Protected Sub SelectCurrentItem(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs)

        'Finally select the current item
        Dim lbi As System.Windows.Controls.ListBoxItem = DirectCast(sender, System.Windows.Controls.ListBoxItem)

        ' Focusing the TextBox inside an item selects that item. This makes SelectedIndex point at
        ' the header being edited, which the move buttons rely on.
        lbi.IsSelected = True

    End Sub

    ''' <summary>
    ''' Event beim Verändern der Spaltenzahl.
    ''' </summary>
    Private Sub tbxTableColumns_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)

        updateColumnHeaderList()
        createPreview()

    End Sub

    ''' <summary>
    ''' Event beim Verändern der Zeilenzahl.
    ''' </summary>
    Private Sub tbxTableRows_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)

        createPreview()

    End Sub

    Private Sub khePreviewTable_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
        ' Every key press in the preview is marked handled, so the preview cannot be typed into.
        e.Handled = True
    End Sub
#End Region

#Region "Border Events"

    Private Sub Window_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs)
        'Prüfe ob Größe zuvor größer 0
        If e.PreviousSize.Height > 0 Then
            ' The browser height follows the window by the height difference. For example, going
            ' from 700 to 800 adds 100. The first layout reports a previous height of 0 and is
            ' skipped, so the full height is not added once.
            _WBO.Editor.Height += (e.NewSize.Height - e.PreviousSize.Height)
        End If

    End Sub

    Private Sub tbxTableBorder_TextChanged(sender As System.Object, e As TextChangedEventArgs)
        setBorder(HTMLTableElementType.Table, sender)
    End Sub

    Private Sub selTableBorderColor_SelectedColorChanged(sender As System.Object, e As System.EventArgs)
        setBorderColor(HTMLTableElementType.Table, sender)
    End Sub

    Private Sub cbxTableBorderStyle_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        setBorderStyle(HTMLTableElementType.Table, sender)
    End Sub

    Private Sub tbxTableHeaderBorder_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)
        setBorder(HTMLTableElementType.TH, sender)
    End Sub

    Private Sub selTableHeaderBorderColor_SelectedColorChanged(sender As System.Object, e As System.EventArgs)
        setBorderColor(HTMLTableElementType.TH, sender)
    End Sub

    Private Sub cbxTableHeaderBorderStyle_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        setBorderStyle(HTMLTableElementType.TH, sender)
    End Sub

    Private Sub tbxTableDataBorder_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)
        setBorder(HTMLTableElementType.TD, sender)
    End Sub

    Private Sub selTableDataBorderColor_SelectedColorChanged(sender As System.Object, e As System.EventArgs)
        setBorderColor(HTMLTableElementType.TD, sender)
    End Sub

    Private Sub cbxTableDataBorderStyle_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        setBorderStyle(HTMLTableElementType.TD, sender)
    End Sub

#End Region

#Region "Moves Events"

    ''' <summary>
    ''' Verschiebt das Element eins nach oben.
    ''' </summary>
    Private Sub btnMoveUp_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        ' btnMoveUp is only enabled when the selection is not the first item, so selected - 1
        ' stays in range.
        Dim selected As Integer = lbxColumnNames.SelectedIndex
        ColumnHeaders.Move(selected, selected - 1)
        updateMoveButtons()
        createPreview()

    End Sub

    ''' <summary>
    ''' Verschiebt das Element eins nach unten.
    ''' </summary>
    Private Sub btnMoveDown_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        ' btnMoveDown is only enabled when the selection is not the last item, so selected + 1
        ' stays in range.
        Dim selected As Integer = lbxColumnNames.SelectedIndex
        ColumnHeaders.Move(selected, selected + 1)
        updateMoveButtons()
        createPreview()

    End Sub

    Private Sub lbxColumnNames_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        updateMoveButtons()
    End Sub

#End Region

#Region "Elementnamen Event"

    Private Sub tbxTableHeaderName_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)
        createPreview()
    End Sub

#End Region

#Region "Button Events"

    ''' <summary>
    ''' Tabelle erstellen
    ''' </summary>
    Private Sub btnAddTable_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' This flag must be cleared before Close, because Window_Closed runs inside Close and
        ' would otherwise clear Table.
        _DisposeTable = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Verwerfen
    ''' </summary>
    Private Sub btnAbort_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Me.Close()
    End Sub

#End Region

#Region "Browser Events"

    Private Sub khePreviewTable_LoadCompleted(sender As Object, e As System.Windows.Navigation.NavigationEventArgs)
        ' Earlier preview calls return before the browser is loaded, so the first table is drawn
        ' here.
        createPreview()
    End Sub

#End Region

#Region "Window Events"

    ''' <summary>
    ''' Abort, Escape and the title bar close all leave _DisposeTable True, so only
    ''' btnAddTable_Click keeps the table.
    ''' </summary>
    Private Sub Window_Closed(sender As System.Object, e As System.EventArgs)
        If _DisposeTable Then
            Table = Nothing
        End If
    End Sub

    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ''setzen von Hintergrundfarben
        TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
        Me.Background = AltatecFarben.AltatecHintergrund
    End Sub


#End Region

End Class
