' Runs a report's SQL query and builds an Excel workbook from the result through COM interop. Rows
' 2 to 7 hold a title and user, date and selection block, row 9 the column titles, and rows from
' 10 the data, with an optional sum row below it. exportTableToExcel does all the building and
' decides from its flags whether Excel is shown, printed or kept alive. exportAsPDF and Print are
' thin callers that pass the report's column formatting. Only exportAsPDF asks for the workbook
' back (dispose:=False) and must then quit the Excel instance itself.
Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows
Imports altatec.BIManager.NET.Auswertungen
Imports brinoFen
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Telerik.Windows.Data

Public Class ExcelFunktionen
    ''' <summary>
    ''' Upper bound of the numeric suffix tried when looking for a free PDF file name.
    ''' </summary>
    Const MAX_FILECOUNT As Long = 10000
    ''' <summary>
    ''' Row of the column titles. Data starts one row below (row 10), and rows 1 to 8 form the
    ''' header block.
    ''' </summary>
    Private Const dataStartRowNumber = 9

    ''' <summary>
    ''' Builds the workbook hidden and kept alive, writes it as a PDF into the user's home directory
    ''' and opens that file. Returns silently when no workbook comes back: empty SQL, no rows,
    ''' oversized data or any logged error.
    ''' </summary>
    Public Sub exportAsPDF(auswertung As Auswertung, wtr As WhereTag_Result, Optional file As String = Nothing)
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = Me.exportTableToExcel(auswertung, wtr, Print:=False, openExcel:=False, FormatierungsListe:=SpaltenFormatierung.getFormat(auswertung), dispose:=False)
        If wb Is Nothing Then Exit Sub
        ' Landscape and zoom are set here because exportTableToExcel only applies them when Print
        ' is true.
        With CType(wb.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet).PageSetup
            .Orientation = XlPageOrientation.xlLandscape
            .Zoom = auswertung.Skalierung
        End With
        Dim UserDir As String = altatecClass.getUserHome(altatecClass.Username)
        Dim pfad As String = ""
        ' The first free name wins, e.g. "altatec.bi_0.pdf", then "_1", and so on. If all 10001
        ' names exist, pfad stays empty.
        For i As Int16 = 0 To MAX_FILECOUNT
            ' DateiBezeichnung is joined directly before the fixed part, so "Umsatz" yields
            ' "Umsatzaltatec.bi_0.pdf".
            Dim filename = IO.Path.Combine(UserDir, auswertung.DateiBezeichnung + "altatec.bi_" & i & ".pdf")
            If Not IO.File.Exists(filename) Then
                pfad = filename
                Exit For
            End If
        Next

        ' Failures of the export or of opening the file are only written to the error log.
        Try
            wb.ExportAsFixedFormat(XlFixedFormatType.xlTypePDF, pfad)
            Process.Start(pfad)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "exportAsPDF", "")
        Finally
            ' Quit sits in Finally so the Excel process left running by exportTableToExcel ends on
            ' success and on failure.
            wb.Application.Quit()
            wb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The returned workbook is discarded, and any exception is swallowed here; exportTableToExcel
    ''' logs its own failures.
    ''' </summary>
    Public Sub Print(auswertung As Auswertung, wtr As WhereTag_Result)
        Try
            ' Print:=True applies the page setup, shows the print dialog and quits Excel.
            exportTableToExcel(auswertung, wtr, Print:=True, openExcel:=False, FormatierungsListe:=SpaltenFormatierung.getFormat(auswertung), dispose:=True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for empty SQL, a null table, zero rows (after an information box), data
    ''' Excel refuses, or any exception (logged, Excel quit). Otherwise it returns the workbook only
    ''' when dispose is False. openExcel makes Excel visible, and Print shows the print dialog and
    ''' then quits Excel.
    ''' </summary>
    Public Function exportTableToExcel(auswertung As Auswertung, wtr As WhereTag_Result, Optional openExcel As Boolean = False, Optional Print As Boolean = False, Optional FormatierungsListe As List(Of SpaltenFormatierung) = Nothing, Optional dispose As Boolean = True) As Microsoft.Office.Interop.Excel.Workbook
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim firstColumnIndex As Object = Nothing
        Dim lastColumnIndex As Object = Nothing
        Dim xlRange As Microsoft.Office.Interop.Excel.Range = Nothing
        Dim xlRange2 As Microsoft.Office.Interop.Excel.Range = Nothing
        Dim xlRangeD As Microsoft.Office.Interop.Excel.Range = Nothing
        Dim xlRangeALL As Microsoft.Office.Interop.Excel.Range = Nothing
        Dim stopWatch As New Stopwatch
        Try
            If String.IsNullOrEmpty(auswertung.SQL) Then Return Nothing
            Dim errMsg As String = ""
            ' The extra option is appended only for this query's connection, not to the shared
            ' connection string.
            Dim table As System.Data.DataTable = altatecClass.getDataTable(auswertung.SQL, errMsg, altatecClass.DB_ConnString & "; Allow Zero Datetime=true")
            If table Is Nothing Then Return Nothing
            If table.Rows.Count = 0 Then
                altatecClass.MsgBox2(My.Resources.MainWindow.MsgKeineEintraege, MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelInformation, MessageBoxImage.Information, MessageBoxOptions.None)
                Return Nothing
            End If

            ' Each call starts its own Excel instance, which stays hidden unless openExcel is set.
            xlApp = New Microsoft.Office.Interop.Excel.Application
            Try
                xlApp.ErrorCheckingOptions.BackgroundChecking = False
                xlApp.ScreenUpdating = True
                ' Alerts are off so Excel raises no prompts while the sheet is built.
                xlApp.DisplayAlerts = False
                xlApp.Visible = openExcel
                xlWb = xlApp.Workbooks.Add
                xlWs = xlWb.ActiveSheet
                xlRangeD = xlWs.Cells
            Catch fwerr As Exception
                ' Rethrown to the outer handler, which logs the error and quits Excel.
                Throw
            End Try
            Try
                ' Sets the default save format to xlsx; a failure here is logged and the export
                ' continues.
                xlApp.DefaultSaveFormat = Excel.XlFileFormat.xlOpenXMLWorkbook
            Catch ex As Exception
                'WORKAROUND für Office 2003
                altatecClass.WriteErrLog(ex, "Excelfunktionen/exportTableToExcel/initialisieren", "")

            End Try
            If Print Then
                xlWs.PageSetup.Orientation = XlPageOrientation.xlLandscape
                xlWs.PageSetup.Zoom = auswertung.Skalierung
            End If
            Dim Spaltenliste As New List(Of String)
            Dim CheckBoxListe As New List(Of Integer)
            Dim spaltenTitel As String()
            ' Without a formatting list, titles come from the SQL field list split on commas;
            ' otherwise each entry's Ueberschrift is used in list order.
            If FormatierungsListe Is Nothing Then
                spaltenTitel = TagHelper.GetFields(auswertung.SQL).Split(CType(",", Char()))
            Else
                Dim Ueberschriften As New List(Of String)
                For Each x As SpaltenFormatierung In FormatierungsListe
                    Ueberschriften.Add(x.Ueberschrift)
                Next
                spaltenTitel = Ueberschriften.ToArray
            End If


            For Each spaltenTitelText As String In spaltenTitel
                Spaltenliste.Add(spaltenTitelText.Trim())
            Next
            ' Equals row count plus one. For 50 rows it is 51, so LastRowNumberInclusiveData is
            ' 60, the row just below data rows 10 to 59 that later holds the sums.
            Dim actTabellenlenge As Integer = table.Rows.Count - 1 + 2
            Dim LastRowNumberInclusiveData As Integer = actTabellenlenge + dataStartRowNumber
            ' xlRange spans row 10 to row actTabellenlenge+9 over all result columns, so for 50
            ' rows it covers rows 10 to 60, one row more than the data.
            firstColumnIndex = xlRangeD(dataStartRowNumber + 1, 1)
            lastColumnIndex = xlRangeD(actTabellenlenge + 9, table.Columns.Count)

            xlRange = xlWs.Range(firstColumnIndex, lastColumnIndex)
            Dim idx As Integer = table.Columns.Count

            ' Row 2 is merged across every result column for the report title.
            xlRange2 = xlWs.Range(xlRangeD(2, 1), xlRangeD(2, idx))
            xlRange2.Merge()
            xlRange2.Value = auswertung.Bezeichnung
            xlRange2.Font.Bold = True
            xlRange2.Font.Size = 36


            ' Rows 5 to 7 each put a label in column A and merge columns B to the last column for
            ' the value.
            xlRange2 = xlWs.Range(xlRangeD(5, 2), xlRangeD(5, idx))
            xlRangeD(5, 1) = "Anwender:"
            xlRange2.Merge()
            xlRange2.Value = altatecClass.Username

            xlRange2 = xlWs.Range(xlRangeD(6, 2), xlRangeD(6, idx))
            xlRangeD(6, 1) = "Druckdatum:"
            xlRange2.Merge()
            xlRange2.Value = Format(Date.Now, "dd.MM.yyyy")

            xlRangeALL = xlWs.Range(xlRangeD(7, 2), xlRangeD(7, idx))
            xlRangeALL.Merge()

            ' Abfragen
            Dim Selektion As String = ""
            xlRangeD(7, 1) = "Selektion:"
            ' Each criterion is a name/value pair. A value wrapped in % on both ends is shown
            ' without them, e.g. {"Kunde","%abc%"} gives "Kunde: abc". This changes the array held
            ' in wtr.Kriterien itself. Pairs are joined with ", ", and the trailing separator is
            ' cut below.
            For Each kvp As String() In wtr.Kriterien
                If kvp(1).StartsWith("%") And kvp(1).EndsWith("%") Then kvp(1) = kvp(1).Substring(1, kvp(1).Length - 2)
                Selektion &= kvp(0) & ": " & kvp(1) & ", "
            Next
            If Selektion.EndsWith(", ") Then Selektion = Selektion.Substring(0, Selektion.Length - 2)
            xlRangeALL.Value = Selektion

            xlWs.Activate()


            ' Covers the header block, rows 1 to 8, which is painted white below.
            Dim xlRangeKopf As Microsoft.Office.Interop.Excel.Range = xlWs.Range(xlRangeD(1, 1), xlRangeD(8, idx))

            ' Selecting A10 before FreezePanes freezes rows 1 to 9, so header and column titles
            ' stay visible while scrolling.
            xlWs.Range("A10").Select()
            ' Runs before any data is written, so the widths fit only the header block so far.
            xlWs.Columns.AutoFit()
            xlApp.ActiveWindow.FreezePanes = True
            xlRangeKopf.Interior.Color = ColorTranslator.ToOle(CType(New ColorConverter().ConvertFromString("#FFFFFF"), System.Drawing.Color))
            Dim Chk_Ja As String = Chr(252)
            Dim Chk_Nein As String = Chr(251)
            Dim localisierteFormatierung As List(Of SpaltenFormatierung) = FormatierungsListe
            ' After this loop, actTabellenlenge is left at the row count (e.g. 50), and the later
            ' per-column ranges use that value.
            Dim dattab(actTabellenlenge, table.Columns.Count) As Object
            For actTabellenlenge = 0 To table.Rows.Count - 1
                Dim dr As DataRow = table.Rows(actTabellenlenge)
                For j As Integer = 0 To dr.ItemArray.Count - 1
                    Dim cell As Object
                    ' Database nulls become empty strings so they do not reach Excel as DBNull.
                    If IsDBNull(dr.ItemArray(j)) Then
                        dattab(actTabellenlenge, j) = String.Empty
                    Else
                        cell = dr.ItemArray(j)
                        ' Line breaks are removed from text so each value stays on one line.
                        If cell.GetType() Is GetType(String) Then cell = cell.ToString.Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "")
                        ' Boolean columns are recorded 1-based, matching the column loop below,
                        ' and each value is replaced by Chk_Ja for true or Chk_Nein for false.
                        If table.Columns(j).DataType Is GetType(Boolean) Then
                            If Not CheckBoxListe.Contains(j + 1) Then CheckBoxListe.Add(j + 1)
                            If cell = True Then
                                cell = Chk_Ja
                            Else
                                cell = Chk_Nein
                            End If
                        End If
                        Dim geparstesDatum As Date
                        If Not localisierteFormatierung Is Nothing Then
                            ' When the column's formatting entry has a format string and the
                            ' value's text parses as a date, the cell becomes that formatted text
                            ' instead of the raw value.
                            If localisierteFormatierung.Count > j AndAlso Not String.IsNullOrEmpty(localisierteFormatierung(j).Formatierung) AndAlso Date.TryParse(cell.ToString(), geparstesDatum) Then
                                cell = Format(geparstesDatum, localisierteFormatierung(j).Formatierung)
                            End If
                        End If
                        dattab(actTabellenlenge, j) = cell

                    End If
                Next
            Next
            ' Sets base font, alignment and wrapping on the whole data range; the per-column
            ' settings below override the alignment.
            formatValueCell(xlRange, Color.Black)
            stopWatch.Start()

            If FormatierungsListe IsNot Nothing Then
                Dim verlauf As Integer = 0
                Dim FormatListCount As Integer = FormatierungsListe.Count
                ' i is the 1-based Excel column and verlauf the matching 0-based list index, so
                ' verlauf always equals i-1. Columns beyond the formatting list are skipped.
                For i As Int16 = 1 To Spaltenliste.Count
                    If i <= FormatListCount Then
                        xlRange2 = xlRangeD(dataStartRowNumber, i)
                        Dim frmCurrent As SpaltenFormatierung = FormatierungsListe.Item(verlauf)
                        If Not frmCurrent Is Nothing Then
                            xlRangeD(dataStartRowNumber, i) = frmCurrent.Ueberschrift
                            xlRange2.ColumnWidth = frmCurrent.Spaltenbreite

                            Dim fromCellIndex = xlRangeD(dataStartRowNumber + 1, verlauf + 1)
                            ' With actTabellenlenge now equal to the row count, this range ends at
                            ' the last data row: rows 10 to 59 for 50 rows.
                            Dim toCellIndex = xlRangeD(actTabellenlenge + 9, verlauf + 1)

                            xlRangeALL = xlWs.Range(fromCellIndex, toCellIndex)

                            Select Case frmCurrent.Ausrichtung
                                Case HorizontalAusrichtung.Mitte
                                    xlRangeALL.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                                Case HorizontalAusrichtung.Rechts
                                    xlRangeALL.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                                Case Else
                                    xlRangeALL.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                            End Select

                            xlRangeALL.Cells.Font.Size = frmCurrent.Schriftgroesse
                            ' Colours are applied only when the string contains a #RRGGBB pattern;
                            ' other values leave the range unchanged.
                            Dim rColor As New Regex("(#)([A-Fa-f0-9]{6})", RegexOptions.IgnoreCase)

                            If Not String.IsNullOrEmpty(frmCurrent.Hintergrundfarbe) Then
                                Dim farbConverter As New ColorConverter
                                If rColor.IsMatch(frmCurrent.Hintergrundfarbe) Then
                                    xlRangeALL.Interior.Color = ColorTranslator.ToOle(CType(farbConverter.ConvertFromString(frmCurrent.Hintergrundfarbe), System.Drawing.Color))
                                End If

                            End If
                            If Not String.IsNullOrEmpty(frmCurrent.Schriftfarbe) Then
                                Dim farbConverter As New ColorConverter
                                If rColor.IsMatch(frmCurrent.Schriftfarbe) Then
                                    xlRangeALL.Font.Color = ColorTranslator.ToOle(CType(farbConverter.ConvertFromString(frmCurrent.Schriftfarbe), System.Drawing.Color))
                                End If
                            End If
                            ' Checkbox columns are centred green Wingdings. The condition formula
                            ' appends row 10 to SpaltenName, so "C" gives =$C10="û". Because the
                            ' row reference is relative, each cell tests its own row and turns red
                            ' on a match.
                            If CheckBoxListe.Contains(i) Then
                                xlRangeALL.Font.Name = "WingDings"
                                xlRangeALL.Font.Color = ColorTranslator.ToOle(Color.Green)
                                CType(xlRangeALL.FormatConditions.Add(XlFormatConditionType.xlExpression, , "=$" & frmCurrent.SpaltenName & 10 & "=""û"""), Excel.FormatCondition).Font.Color = ColorTranslator.ToOle(Color.Red)
                                xlRangeALL.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
                            End If

                            ' Maps the column's data type to an Excel number format; any other
                            ' type keeps Excel's default.
                            Select Case CType(frmCurrent.DatenTyp, ExcelTypen)
                                Case ExcelTypen.Bruch
                                    xlRangeALL.NumberFormat = "#,##0.00"
                                Case ExcelTypen.Buchhaltung
                                    xlRangeALL.NumberFormat = "_($* #,##0.00_);_($* (#,##0.00);_($* ""-""??_);_(@_)"
                                Case ExcelTypen.Datum
                                    xlRangeALL.NumberFormat = "DD.MM.YYYY"
                                Case ExcelTypen.Prozent
                                    xlRangeALL.NumberFormat = "0.00%"
                                Case ExcelTypen.Text
                                    xlRangeALL.NumberFormat = "@"
                                Case ExcelTypen.Uhrzeit
                                    xlRangeALL.NumberFormat = "[$-F400]h:mm:ss AM/PM"
                                Case ExcelTypen.Waehrung
                                    xlRangeALL.NumberFormat = "#,##0.00 $"
                                Case ExcelTypen.Wissenschaft
                                    xlRangeALL.NumberFormat = "0.00E+00"
                                Case ExcelTypen.Zahl
                                    xlRangeALL.NumberFormat = "0"
                                Case Else

                            End Select
                        End If
                    End If
                    verlauf += 1
                Next
            Else
                ' Without a formatting list, the titles go into row 9 in order and all columns are
                ' auto-fitted.
                Dim z As Integer = 0
                Array.ForEach(Of String)(spaltenTitel, Sub(id)
                                                    xlRangeD(dataStartRowNumber, z + 1) = id
                                                    z += 1
                                                End Sub)
                xlRangeD.EntireColumn.AutoFit()

            End If


            Try
                ' The whole array is written in one call. If Excel rejects it, the user sees the
                ' too-large message, Excel quits and Nothing is returned.
                xlRange.Value = dattab
                xlRange.WrapText = False
            Catch ex As Exception
                altatecClass.MsgBox2(My.Resources.Msg.MsgZuGross, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                xlApp.Quit()
                Return Nothing
            End Try
            Dim i1 As Integer = 0
            ' A sum is added only for number, fraction, currency or accounting columns that are
            ' not checkbox columns and have HatSummenFeld set. For 50 rows it writes =SUM(X10:X59)
            ' into row 60, where X is the text getLetterCombination returns for i-1.
            If FormatierungsListe IsNot Nothing Then
                For i As Int16 = 1 To Spaltenliste.Count
                    Dim forma As SpaltenFormatierung = FormatierungsListe(i1)
                    If (forma.DatenTyp = ExcelTypen.Zahl Or forma.DatenTyp = ExcelTypen.Bruch Or forma.DatenTyp = ExcelTypen.Waehrung Or forma.DatenTyp = ExcelTypen.Buchhaltung) And Not CheckBoxListe.Contains(i) And forma.HatSummenFeld Then
                        Dim _buchstabe As String = SpaltenFormatierung.getLetterCombination(i - 1)
                        Dim formel As String = "=SUM(" & _buchstabe & 10 & ":" & _buchstabe & LastRowNumberInclusiveData - 1 & ")"
                        Dim formelRange As Excel.Range = xlWs.Cells(LastRowNumberInclusiveData, i)
                        formelRange.Formula = formel
                        formelRange.HorizontalAlignment = XlHAlign.xlHAlignRight
                        formelRange.Borders.LineStyle = XlLineStyle.xlContinuous
                    End If
                    i1 += 1
                Next
            End If


            ' Minimising and then maximising brings the Excel window to the front.
            If openExcel Or Print Then
                xlApp.ScreenUpdating = True
                xlApp.ActiveWindow.Activate()
                xlApp.WindowState = XlWindowState.xlMinimized
                xlApp.WindowState = XlWindowState.xlMaximized

            End If

            If Print Then
                xlApp.Dialogs(XlBuiltInDialog.xlDialogPrint).Show()
            End If
            If Print Then
                ' Excel is quit once the print dialog closes, whatever the user chose.
                xlApp.Quit()
            End If
            ' References are cleared and two collect-and-finalize passes run so the COM wrappers
            ' are released and the Excel process can end.
            xlApp = Nothing

            ' With dispose true the workbook reference is cleared too, so the function returns
            ' Nothing.
            If dispose Then xlWb = Nothing
            xlWs = Nothing
            firstColumnIndex = Nothing
            lastColumnIndex = Nothing
            xlRange = Nothing
            xlRange2 = Nothing
            xlRangeD = Nothing
            xlRangeALL = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return xlWb
        Catch exx As Exception
            ' On any error Excel is minimised, the error logged and the instance quit.
            If Not xlApp Is Nothing Then xlApp.WindowState = XlWindowState.xlMinimized
            altatecClass.WriteErrLog(exx, "Excel-Hauptfunktion", "")
            If Not xlApp Is Nothing Then xlApp.Quit()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets font colour, left and top alignment, and wrapping on the given range.
    ''' </summary>
    Private Sub formatValueCell(ByRef rng As Excel.Range, color As Color)
        rng.Font.Color = ColorTranslator.ToOle(color)
        rng.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
        rng.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
        rng.WrapText = True
    End Sub

    ''' <summary>
    ''' Sets the font colour and bold on the range, logging any failure instead of throwing.
    ''' </summary>
    Private Sub formatHeaderCell(ByRef rng As Excel.Range, color As Color, ByVal textLength As Integer)
        Try
            rng.Font.Color = ColorTranslator.ToOle(color)
            rng.Cells.Font.Bold = True
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AuswertungsExportierer/ExcelFunktionen", "")
        End Try
    End Sub


End Class
