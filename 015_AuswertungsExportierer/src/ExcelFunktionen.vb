' Turns the result of an evaluation's SQL query into an Excel workbook through Office interop. The
' workbook is then exported as a PDF, sent to Excel's print dialog, or returned to the caller.
' exportTableToExcel does the work: it loads a DataTable, starts a separate hidden Excel instance,
' writes a header row and all data in one bulk array assignment, and applies optional per-column
' formatting from a SpaltenFormatierung list. exportAsPDF and Print both call it and then quit the
' Excel instance it started through closeExcel.
Imports Microsoft.Office.Interop
Imports brinoFen
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Media

Public Class ExcelFunktionen

    ''' <summary>
    ''' Upper bound for the numbered PDF names tried in exportAsPDF, so the suffixes 0 to 10000 are
    ''' checked.
    ''' </summary>
    Const MAX_FILECOUNT As Long = 10000

    Public Sub New()
    End Sub

    Public Sub exportAsPDF(ByVal auswertung As Auswertungen.Auswertung, Optional ByVal file As String = Nothing)
        Dim objWB As Microsoft.Office.Interop.Excel.Workbook
        ' openExcel and Print are both False here, so Excel stays hidden while the PDF is
        ' produced.
        objWB = exportTableToExcel(auswertung.SQL, False, False, SpaltenFormatierung.getFormat(auswertung))

        Dim sUserHome As String = altatecClass.getUserHome(altatecClass.Username)

        Dim sfile As String = ""
        ' Picks the first free name in the user's home folder. For example, with BI Manager_0.pdf
        ' and BI Manager_1.pdf present, the export goes to BI Manager_2.pdf. If every suffix is
        ' taken, sfile stays empty.
        For i As Int16 = 0 To MAX_FILECOUNT
            If Not (IO.File.Exists(System.IO.Path.Combine(sUserHome, "BI Manager" & "_" & i & ".pdf")) = True) Then
                sfile = (System.IO.Path.Combine(sUserHome, "BI Manager" & "_" & i & ".pdf"))
                Exit For
            End If
        Next

        ' If exportTableToExcel returned Nothing (empty SQL, failed query, no rows or too much
        ' data), the export call throws here and the error is only logged. closeExcel then returns
        ' at once.
        Try
            objWB.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, sfile, Missing.Value,
                                               Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                               Missing.Value, Missing.Value)

            ' Opens the finished PDF with the program the system associates with .pdf files.
            Process.Start(sfile)
        Catch ex As Exception
            LoggingHelper.WriteErrorLog("exportAsPDF", ex.Message)
        Finally
            ' Runs even after a failed export, so the hidden Excel process is quit in every case.
            closeExcel(objWB)
        End Try
    End Sub

    Public Sub Print(ByVal auswertung As Auswertungen.Auswertung)
        ' The print dialog is shown inside exportTableToExcel. Once it is closed, the Excel
        ' instance is quit without saving.
        closeExcel(exportTableToExcel(auswertung.SQL, False, True, SpaltenFormatierung.getFormat(auswertung)))
    End Sub

    ''' <summary>
    ''' Returns the filled workbook. It returns Nothing when the SQL is empty, the query fails, the
    ''' query yields no rows or the data cannot be written; in the last three cases a message box
    ''' has already told the user.
    ''' </summary>
    Public Function exportTableToExcel(ByVal sSQL As String, Optional ByVal openExcel As Boolean = False,
                                       Optional ByVal Print As Boolean = False,
                                       Optional ByVal FormatierungsListe As List(Of SpaltenFormatierung) = Nothing) As Microsoft.Office.Interop.Excel.Workbook
        If String.IsNullOrEmpty(sSQL) Then
            Return Nothing
        End If

        Dim sErrorMSG As String = ""
        ' The extra connection-string option lets the query read zero date values.
        Dim dataTable As DataTable = altatecClass.getDataTable(sSQL, sErrorMSG, altatecClass.DB_ConnString & "; Allow Zero Datetime=true")

        ' Nothing means the query failed. The message shows the error text from getDataTable
        ' followed by the SQL.
        If dataTable Is Nothing Then
            altatecClass.MsgBox2(sErrorMSG & vbNewLine + vbNewLine & sSQL,
                              MessageBoxButton.OK,
                              "Fehler in der Abfrage",
                              MessageBoxImage.Information,
                              MessageBoxOptions.DefaultDesktopOnly)
            Return Nothing
        End If

        If dataTable.Rows.Count = 0 Then
            altatecClass.MsgBox2("Keine Einträge gefunden", MessageBoxButton.OK, "Hinweis",
                              MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            Return Nothing
        End If

        ' Each call starts its own Excel process. Screen updating and alerts are off so writing is
        ' faster and nothing prompts the user. The window is visible only when openExcel is True.
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application()
        xlApp.DefaultSaveFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlOpenXMLWorkbook
        xlApp.ScreenUpdating = False
        xlApp.DisplayAlerts = False
        xlApp.Visible = openExcel

        Dim Workbooks As Microsoft.Office.Interop.Excel.Workbooks = xlApp.Workbooks
        Dim wb As Microsoft.Office.Interop.Excel.Workbook
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet
        wb = Workbooks.Add
        ws = wb.ActiveSheet()

        ' Header names come from the SQL field list, split on commas and trimmed, not from the
        ' DataTable's column names.
        Dim fields() As String = TagHelper.GetFields(sSQL).Split(","c)
        Dim fieldsliste As New List(Of String)
        For Each fieldname As String In fields
            fieldsliste.Add(fieldname.Trim)
        Next

        ' --------------------------------------------------------------------------
        ' WRITE HEADER
        ' --------------------------------------------------------------------------
        For i As Int16 = 1 To fieldsliste.Count
            ' Excel cells are 1-based, so header column i takes field i - 1.
            ws.Cells(1, i) = fieldsliste(i - 1)
            formatHeaderCell(ws.Cells(1, i), System.Drawing.Color.Black, fieldsliste(i - 1).Length)
        Next

        ' --------------------------------------------------------------------------
        ' WRITE DATA FROM DATATABLE
        ' --------------------------------------------------------------------------
        Dim iROW As Integer = dataTable.Rows.Count - 1 + 2 ' kopfzeile und anfang 0
        ' iROW is the last sheet row: row 1 is the header and data starts at row 2. So 3 data rows
        ' give iROW = 4, and the target range spans rows 2 to 4.
        Dim cellsaa As Object = ws.Cells(2, 1)
        Dim cellsbb As Object = ws.Cells(iROW, dataTable.Columns.Count)
        Dim cellss As Object = ws.Range(cellsaa, cellsbb)

        Dim list As List(Of SpaltenFormatierung) = FormatierungsListe
        ' The array bounds are upper indexes, so 3 rows and 2 columns give a 5 by 3 array. Only
        ' the part that fits the target range is written.
        Dim values As Object = New String(iROW, dataTable.Columns.Count) {}

        For i As Integer = 0 To dataTable.Rows.Count() - 1
            Dim Row As DataRow
            Row = dataTable.Rows(i)

            For x As Integer = 0 To Row.ItemArray.Count() - 1

                If IsDBNull(Row(x)) = True Then
                    values(i, x) = String.Empty
                    Continue For
                End If
                Dim cell As String = Row.ItemArray(x).ToString

                ' Line breaks are flattened to spaces so each value stays on one line. CrLf is
                ' replaced first, so it becomes one space, not two.
                cell = cell.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                If dataTable.Columns(x).DataType Is GetType(Boolean) Then
                    ' Boolean columns show JA or NEIN; any text other than true gives NEIN.
                    If "true".Equals(cell.ToLower()) Then cell = "JA" Else cell = "NEIN"
                End If

                Dim dateHolder As Date
                ' The cell is rewritten with the column's pattern only when the column has a
                ' format string and the text parses as a date under the German culture set at
                ' startup. Other text is kept as is.
                If list IsNot Nothing AndAlso list(x) IsNot Nothing AndAlso Not String.IsNullOrEmpty(list(x).Formatierung) AndAlso Date.TryParse(cell, dateHolder) Then
                    cell = Format(dateHolder, list(x).Formatierung)
                End If

                values(i, x) = cell
            Next
        Next

        ' Sets black font and left/top alignment on the whole data block first. The per-column
        ' settings below may override the horizontal alignment.
        formatValueCell(cellss, System.Drawing.Color.Black)
        Try
            ' Writes everything in one bulk assignment instead of cell by cell. If Excel rejects
            ' it, the user is told, Excel is quit and Nothing is returned.
            cellss.Value2 = values
        Catch ex As Exception
            altatecClass.MsgBox2("Die Abfrage ist zu groß für Excel.",
                              MessageBoxButton.OK,
                              "Information!",
                              MessageBoxImage.Information,
                              MessageBoxOptions.DefaultDesktopOnly)
            closeExcel(wb)
            Return Nothing
        End Try


        ' Column i is paired with list entry j, and j always equals i - 1. Columns past the end of
        ' the list, and null entries, keep the defaults set above.
        If Not FormatierungsListe Is Nothing Then
            Dim j As Integer = 0
            Dim count As Integer = FormatierungsListe.Count
            For i As Int16 = 1 To fieldsliste.Count
                If i <= count Then
                    Dim xx As Microsoft.Office.Interop.Excel.Range = ws.Cells(1, i)

                    Dim listI As SpaltenFormatierung = FormatierungsListe(j)
                    If Not listI Is Nothing Then

                        ' Replaces the SQL field name with the configured heading. Setting
                        ' ColumnWidth on the header cell sizes the whole column.
                        ws.Cells(1, i) = listI.Ueberschrift
                        xx.ColumnWidth = listI.Spaltenbreite
                        ' Covers data rows 2 to iROW of this column only; j + 1 is the same column
                        ' as i.
                        Dim rng As Microsoft.Office.Interop.Excel.Range = ws.Range(ws.Cells(2, j + 1), ws.Cells(iROW, j + 1))
                        Select Case listI.Ausrichtung
                            Case HorizontalAusrichtung.Mitte
                                rng.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter

                            Case HorizontalAusrichtung.Rechts
                                rng.HorizontalAlignment = Excel.XlHAlign.xlHAlignRight

                            Case Else
                                rng.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

                        End Select

                        rng.Cells.Font.Size = listI.Schriftgroesse

                        If (Not String.IsNullOrEmpty(listI.Hintergrundfarbe)) Then
                            Dim converter As System.Drawing.ColorConverter = New System.Drawing.ColorConverter
                            ' The colour string is whatever ColorConverter accepts, such as a
                            ' colour name or hex value. ToOle turns it into the integer colour
                            ' Excel expects.
                            rng.Interior.Color = System.Drawing.ColorTranslator.ToOle(DirectCast(converter.ConvertFromString(listI.Hintergrundfarbe), System.Drawing.Color))
                        End If
                        If (Not String.IsNullOrEmpty(listI.Schriftfarbe)) Then
                            Dim converter As System.Drawing.ColorConverter = New System.Drawing.ColorConverter
                            rng.Font.Color = System.Drawing.ColorTranslator.ToOle(DirectCast(converter.ConvertFromString(listI.Schriftfarbe), System.Drawing.Color))
                        End If

                        ' Standard leaves Excel's own format. Benutzerdefiniert and Sonderformat
                        ' both pad numbers to five digits, so 42 shows as 00042.
                        Select Case listI.DatenTyp
                            Case ExcelTypen.Standard

                            Case ExcelTypen.Benutzerdefiniert
                                rng.NumberFormat = "00000"

                            Case ExcelTypen.Bruch
                                rng.NumberFormat = "0.00"

                            Case ExcelTypen.Buchhaltung
                                rng.NumberFormat = "_($* #,##0.00_);_($* (#,##0.00);_($* ""-""??_);_(@_)"

                            Case ExcelTypen.Datum
                                rng.NumberFormat = "DD.MM.YYYY"

                            Case ExcelTypen.Prozent
                                rng.NumberFormat = "0.00%"

                            Case ExcelTypen.Sonderformat
                                rng.NumberFormat = "00000"

                            Case ExcelTypen.Text
                                rng.NumberFormat = "@"

                            Case ExcelTypen.Uhrzeit
                                rng.NumberFormat = "[$-F400]h:mm:ss AM/PM"

                            Case ExcelTypen.Waehrung
                                rng.NumberFormat = "#,##0.00 $"

                            Case ExcelTypen.Wissenschaft
                                rng.NumberFormat = "0.00E+00"

                            Case ExcelTypen.Zahl
                                rng.NumberFormat = "0"

                        End Select

                    End If
                End If
                j += 1
            Next
        Else
            ' Without a format list, every column is sized to its content instead.
            ws.Cells.EntireColumn.AutoFit()
        End If

        If openExcel Then
            xlApp.ScreenUpdating = True ' freezes when screenupdating false
            xlApp.ActiveWindow.Activate()
            ' Minimising and then maximising leaves the visible Excel window maximised.
            xlApp.WindowState = Excel.XlWindowState.xlMinimized
            xlApp.WindowState = Excel.XlWindowState.xlMaximized
        End If
        If Print Then
            ' Shows Excel's print dialog and waits until it is closed before the workbook is
            ' returned.
            xlApp.Dialogs(Excel.XlBuiltInDialog.xlDialogPrint).Show()
        End If

        Return wb
    End Function

    Private Sub closeExcel(ByVal wb As Microsoft.Office.Interop.Excel.Workbook)
        ' Quits the whole Excel instance that owns the workbook, not just the workbook. Each
        ' exportTableToExcel call starts its own instance.
        If wb Is Nothing Then Return
        ' DisplayAlerts is off, so Quit closes the unsaved workbook without asking.
        wb.Application.Quit()
    End Sub

    ''' <summary>
    ''' Applies only font colour and alignment. It is used once, on the whole data range, before the
    ''' values are written.
    ''' </summary>
    Private Sub formatValueCell(ByRef rng As Microsoft.Office.Interop.Excel.Range, ByVal color As System.Drawing.Color)
        rng.Font.Color = System.Drawing.ColorTranslator.ToOle(color)
        rng.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
        rng.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
    End Sub

    ''' <summary>
    ''' Errors are logged instead of thrown, so a failing header cell does not stop the export.
    ''' </summary>
    Private Sub formatHeaderCell(ByRef rng As Microsoft.Office.Interop.Excel.Range, ByVal color As System.Drawing.Color, ByVal textLength As Int32)
        Try
            rng.Font.Color = System.Drawing.ColorTranslator.ToOle(color)
            rng.Cells.Font.Bold = True
        Catch ex As Exception
            LoggingHelper.WriteErrorLog("AuswertungsExportierer/ExcelFunktionen", ex.Message)
        End Try
    End Sub

End Class
