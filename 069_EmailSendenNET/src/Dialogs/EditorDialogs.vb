Imports System.Net
Imports SpiceLogic.WpfHtmlEditor.Domain.Dialogs

Namespace Dialogs
    ' The editor dialogs MainWindow hands to the HTML editor (MainWindow_OnLoaded,
    ' wpfHtmlEditor1.Dialog.Create*DialogMethod). Each asks for its input and gives back the markup
    ' to insert; Nothing means cancelled.

    Public Class ImageDialog
        Implements IImageDialog

        Public Function GetImageHtml(baseUrl As String) As String Implements IImageDialog.GetImageHtml
            Dim ofd As New Microsoft.Win32.OpenFileDialog With {
                .Filter = "Bilder|*.jpg;*.jpeg;*.png;*.gif;*.bmp|Alle Dateien|*.*",
                .InitialDirectory = If(baseUrl, "")}
            If ofd.ShowDialog() <> True Then Return Nothing
            Return "<img src=""" & WebUtility.HtmlEncode(ofd.FileName) & """>"
        End Function
    End Class

    Public Class HyperLinkDialog
        Implements IHyperlinkDialog

        Public Function GetHyperlinkHtml(selectedText As String) As String Implements IHyperlinkDialog.GetHyperlinkHtml
            Dim url = InputBox("Adresse des Links:", "Link einfügen", "http://")
            If url.Trim() = "" OrElse url.Trim() = "http://" Then Return Nothing
            Dim text = If(String.IsNullOrEmpty(selectedText), WebUtility.HtmlEncode(url), selectedText)
            Return "<a href=""" & WebUtility.HtmlEncode(url.Trim()) & """>" & text & "</a>"
        End Function
    End Class

    Public Class SearchWindow
        Implements ISearchDialog

        Public Function GetSearchText(selectedText As String) As String Implements ISearchDialog.GetSearchText
            Dim what = InputBox("Suchen nach:", "Suchen", selectedText)
            Return If(what = "", Nothing, what)
        End Function
    End Class

    ''' <summary>Checks the mail text with the altatec spell checker (RenleFen.exe, see SpellChecker).</summary>
    Public Class SpellCheckerDialog
        Implements ISpellCheckerDialog

        Public Function CheckSpelling(html As String) As String Implements ISpellCheckerDialog.CheckSpelling
            Return New SpellChecker().GetSpellCheckedText(html, True)
        End Function
    End Class

    Public Class SymbolDialog
        Implements ISymbolDialog

        Public Function GetSymbol() As String Implements ISymbolDialog.GetSymbol
            Dim symbol = InputBox("Sonderzeichen (z.B. © € § ° ±):", "Symbol einfügen", "€")
            Return If(symbol = "", Nothing, WebUtility.HtmlEncode(symbol))
        End Function
    End Class

    Public Class TableCellPropertiesDialog
        Implements ITableCellDialog

        Public Function GetCellAttributes(currentAttributes As String) As String Implements ITableCellDialog.GetCellAttributes
            Dim attributes = InputBox("Eigenschaften der Zelle (z.B. style=""background-color:#FFFF00""):", "Zelleneigenschaften", currentAttributes.Trim())
            Return If(attributes = "", Nothing, attributes)
        End Function
    End Class

    Public Class TablePropertiesDialog
        Implements ITableDialog

        Public Function GetTableHtml(currentAttributes As String) As String Implements ITableDialog.GetTableHtml
            If currentAttributes IsNot Nothing Then
                Dim attributes = InputBox("Eigenschaften der Tabelle (z.B. border=""1"" cellpadding=""2""):", "Tabelleneigenschaften", currentAttributes.Trim())
                Return If(attributes = "", Nothing, attributes)
            End If
            Dim size = InputBox("Zeilen x Spalten:", "Tabelle einfügen", "2x2").ToLower().Split("x"c)
            Dim rows, cols As Integer
            If size.Length <> 2 OrElse Not Integer.TryParse(size(0), rows) OrElse Not Integer.TryParse(size(1), cols) OrElse rows < 1 OrElse cols < 1 Then Return Nothing
            Dim html As New Text.StringBuilder("<table border=""1"" cellpadding=""2"" cellspacing=""0"">")
            For r = 1 To rows
                html.Append("<tr>")
                For c = 1 To cols
                    html.Append("<td>&nbsp;</td>")
                Next
                html.Append("</tr>")
            Next
            Return html.Append("</table>").ToString()
        End Function
    End Class

    Public Class YouTubeVideoInsertDialog
        Implements IYouTubeVideoInsertDialog

        Public Function GetVideoHtml() As String Implements IYouTubeVideoInsertDialog.GetVideoHtml
            Dim url = InputBox("Adresse des Videos (YouTube):", "Video einfügen", "https://www.youtube.com/watch?v=")
            If Not url.Contains("v=") OrElse url.EndsWith("v=") Then Return Nothing
            Dim link = WebUtility.HtmlEncode(url.Trim())
            Return "<a href=""" & link & """>" & link & "</a>"
        End Function
    End Class
End Namespace
