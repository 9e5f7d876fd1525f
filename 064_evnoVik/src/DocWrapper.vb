' Prints a Word document on the installed printer whose name contains the given text, switching
' the application's active printer temporarily and restoring it afterwards. Failed prints are
' retried a bounded number of times.
Imports Microsoft.Office.Interop.Word

Public Class DocWrapper
    Private Const _exceptionLimit As Integer = 4

    Public Sub PrintToSpecificPrinter(ByVal doc As _Document, ByVal printer As String)
        Dim exeptionCounter As Integer = 0
        Dim oldPrinter As String = doc.Application.ActivePrinter

        ' The case-insensitive substring test does not stop at the first hit, so the last matching
        ' printer wins; with no match, the current printer is used.
        For Each _printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If _printer.ToLower.Contains(printer.ToLower) Then
                doc.Application.ActivePrinter = _printer
            End If
        Next

        Dim retryPrint As Boolean = True

        ' With a limit of 4, at most four attempts run, and the notice below fires only after the
        ' fourth failure.
        While (retryPrint = True And exeptionCounter < _exceptionLimit)
            Try
                'Wait 500ms to let activePrinter property take effect
                System.Threading.Thread.Sleep(TimeSpan.FromMilliseconds(500))

                doc.PrintOut()
                retryPrint = False
            Catch ex As Exception
                retryPrint = True
                exeptionCounter += 1
                If exeptionCounter = _exceptionLimit Then
                    brinoFen.altatecClass.MsgBox2("Das Dokument konnte nicht ausgedruckt werden.", "Achtung", "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.DefaultDesktopOnly)
                End If
            End Try
        End While

        'Reset active Printer
        doc.Application.ActivePrinter = oldPrinter
    End Sub

End Class
