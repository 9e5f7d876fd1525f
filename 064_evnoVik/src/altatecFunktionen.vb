' Supplies the Word ribbon for the add-in and the handlers behind its buttons. Word asks
' GetCustomUI for the ribbon markup, which is read from an embedded resource, passes the ribbon
' object to Ribbon_Load, then calls GetButtonImage and GetLabel for each control and the _Click
' methods when buttons are pressed. Printing and e-mail go through SpeichernUndEintragen and
' continue only when it returns True; otherwise the refusal text is shown if
' istKorrespondenzNummerGesetzt returns False. Printer names, the result of the external text
' module and mail merge settings are read through altatecClass.getREG, and for printer entries
' only the part before the first semicolon is used.
Imports Microsoft.Office.Interop.Word
Imports Word = Microsoft.Office.Interop.Word
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO
Imports System.Windows
Imports brinoFen

<ComVisible(True)> _
Partial Public Class altatecFunktionen
    Inherits StandardOleMarshalObject
    Implements IExposedMethods, Microsoft.Office.Core.IRibbonExtensibility
    ''' <summary>
    ''' Stays Nothing until Word calls Ribbon_Load with the loaded ribbon.
    ''' </summary>
    Private ribbon As Microsoft.Office.Core.IRibbonUI

    ''' <summary>
    ''' This text is shown when a function is refused because the document was not opened from altatec.
    ''' </summary>
    Private Const KEIN_EMISDOKUMENT As String = "Dies ist kein altatec - Dokument." + vbCrLf + "Um diese Funktion nützen zu können," + vbCrLf + "müssen Sie WORD aus altatec heraus starten."

    Private ofpe As New OnlineFaxPerEmail
    ' Die Funktion, die die XML-Definition des Fluent Ribbon Markup-Codes zurückgibt
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        ' The name is matched against the manifest resource names without regard to case; if none
        ' matches, Nothing is returned instead of markup.
        Return GetResourceText("evnoVik.altatecFunktionen.xml")
    End Function

    ' Einen Bezug zu Ribbons zurückgeben
    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        ribbon = ribbonUI
    End Sub

#Region "Hilfsvorgänge"

    ''' <summary>
    ''' Walks every manifest resource name of the executing assembly instead of requesting the
    ''' stream by name, so that the lookup ignores case; the first match is read completely as text
    ''' with StreamReader's default encoding detection.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        ' Reached when no resource name matches, so callers get Nothing rather than an empty
        ' string.
        Return Nothing
    End Function

#End Region

    '~~> Image
    Public Function GetButtonImage(ByVal control As Microsoft.Office.Core.IRibbonControl) As System.Drawing.Bitmap
        ' Maps the control Id to a bitmap from the project resources; an Id not listed here, or
        ' any exception while reading the Id or a resource, ends at the final Return Nothing, so
        ' the control has no image.
        Try
            Select Case control.Id
                Case "btnDrucken"
                    Return My.Resources.Printers_Faxes_icon
                Case "btnFaxen"
                    Return My.Resources.App_kde_print_fax_icon
                Case "btnEmail"
                    Return My.Resources.mail_14_icon
                Case "menu1"
                    Return My.Resources.kdeprintfax
                Case "btnPDF"
                    Return My.Resources.pdf_icon
                Case "btnWiedervorlage"
                    Return My.Resources.folder_documents_icon_1_
                Case "btnUnterschrift"
                    Return My.Resources.Mimetypes_application_pkcs7_signature_icon
                Case "btnAutotext"
                    Return My.Resources.textInsert
                Case "btnSpeichern"
                    Return My.Resources.gnome_media_floppy
                Case "btnVersion"
                    Return My.Resources.Orb_info_icon_1_
                Case "btnDokumentenverwaltung"
                    Return My.Resources.email_neu
            End Select


        Catch ex As Exception
        End Try

        Return Nothing

    End Function

    Public Function GetLabel(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        ' Starts empty, so the label is an empty string if getREG or Split throws.
        Dim lbl As String = ""

        Try
            ' Each print button is labelled with the first semicolon-separated part of its
            ' registry entry, so an entry "Office Printer;x" shows "Office Printer"; the default
            ' "<kein Drucker>" has no semicolon and is shown whole. Ids not listed use
            ' Drucker_Standard.
            Select Case control.Id

                Case "btnDrucken1"
                    lbl = altatecClass.getREG("Drucker_Standard", "<kein Drucker>").Split(";")(0)

                Case "btnDrucken2"
                    lbl = altatecClass.getREG("Drucker_Matrix", "<kein Drucker>").Split(";")(0)

                Case "btnDrucken3"
                    lbl = altatecClass.getREG("Drucker_Winword", "<kein Drucker>").Split(";")(0)

                Case "btnDrucken4"
                    lbl = altatecClass.getREG("Drucker_Winword4", "<kein Drucker>").Split(";")(0)

                Case "btnDrucken5"
                    lbl = altatecClass.getREG("Drucker_Winword5", "<kein Drucker>").Split(";")(0)

                Case Else
                    lbl = altatecClass.getREG("Drucker_Standard", "<kein Drucker>").Split(";")(0)

            End Select

        Catch ex As Exception
        End Try

        Return lbl
    End Function

    Public Sub btnDrucken_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Dim Druckername As String = ""

        Try
            ' btnDrucken and btnDrucken1 both read Drucker_Standard, while Ids not listed read
            ' Drucker_Winword5; in every case only the text before the first semicolon becomes the
            ' printer name.
            Select Case sender.Id
                Case "btnDrucken"
                    Druckername = altatecClass.getREG("Drucker_Standard", "mi").Split(";")(0)

                Case "btnDrucken1"
                    Druckername = altatecClass.getREG("Drucker_Standard", "mi").Split(";")(0)

                Case "btnDrucken2"
                    Druckername = altatecClass.getREG("Drucker_Matrix", "mi").Split(";")(0)

                Case "btnDrucken3"
                    Druckername = altatecClass.getREG("Drucker_Winword", "mi").Split(";")(0)

                Case "btnDrucken4"
                    Druckername = altatecClass.getREG("Drucker_Winword4", "mi").Split(";")(0)

                Case "btnDrucken5"
                    Druckername = altatecClass.getREG("Drucker_Winword5", "mi").Split(";")(0)

                Case Else
                    Druckername = altatecClass.getREG("Drucker_Winword5", "mi").Split(";")(0)

            End Select

            Dim docWrapper As New DocWrapper

            ' Printing happens only when SpeichernUndEintragen("D") returns True. When it returns
            ' False and istKorrespondenzNummerGesetzt also returns False, the refusal text is
            ' shown; when that check returns True, the handler ends without a message.
            If SpeichernUndEintragen("D") Then
                docWrapper.PrintToSpecificPrinter(Globals.ThisAddIn.Application.ActiveDocument, Druckername)
            Else
                If Not istKorrespondenzNummerGesetzt() Then
                    altatecClass.MsgBox2(KEIN_EMISDOKUMENT, MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
                End If
            End If

        Catch ex As Exception
            ' Every exception in the block, including ones raised while saving or printing, is
            ' reported with this registry message.
            altatecClass.MsgBox2("Der Registry-Eintrag für den ausgewählten Drucker ist fehlerhaft.", MessageBoxButton.OK, "Fehler", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
        End Try

    End Sub

    Public Sub btnPDF_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Dim doc As Word.Document = Globals.ThisAddIn.Application.ActiveDocument
        Dim FileName As String = ShowFileDialog()
        ' ShowFileDialog returns an empty string when the dialog is not confirmed with OK, so
        ' nothing is exported.
        If String.IsNullOrEmpty(FileName) Then
            Exit Sub
        End If
        Try
            ' Export errors are swallowed; the PDF is opened with the program Windows associates
            ' with its extension, and only if the file exists afterwards.
            doc.ExportAsFixedFormat(FileName, WdExportFormat.wdExportFormatPDF)
            If System.IO.File.Exists(FileName) = True Then
                System.Diagnostics.Process.Start(FileName)
            End If
        Catch e As Exception

        End Try

    End Sub

    Public Sub btnEMail_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' Same gate as printing, with "E" as argument; the e-mail window opens only when
        ' SpeichernUndEintragen returns True.
        If SpeichernUndEintragen("E") Then
            OeffneEmailFenster()
        Else
            If Not istKorrespondenzNummerGesetzt() Then
                altatecClass.MsgBox2(KEIN_EMISDOKUMENT, MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
            End If
        End If
    End Sub

    Public Sub btnDokumentenverwaltung_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Try
            Dim doc As Word.Document = Globals.ThisAddIn.Application.ActiveDocument
            ' A document whose FullName is not an existing file is first saved as Dokument.doc in
            ' the STANDARD_TEMP_PFAD folder, which also stores that path in the shared tempPfad;
            ' the following Save then writes the current content, so the file at FullName is up to
            ' date before the dialog opens.
            If Not altatecClass.FileExists(doc.FullName) Then
                tempPfad = DokumentenverwAuswahl.STANDARD_TEMP_PFAD & "Dokument.doc"
                doc.SaveAs2(tempPfad)
            End If
            doc.Save()
            Dim pop As New brinoFen.DokumentenverwAuswahl()
            ' The shared fields sBetreff and sDateiname must be set before ShowDialog; both
            ' receive the full path of the document.
            brinoFen.DokumentenverwAuswahl.sBetreff = doc.FullName
            brinoFen.DokumentenverwAuswahl.sDateiname = doc.FullName
            pop.ShowDialog()
        Catch ex As Exception

            ' Any failure while saving or showing the dialog is reported with the text from
            ' getErr.
            altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)

        End Try
    End Sub

    Public Sub btnUnterschrift_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Dim doc As Word.Document = Globals.ThisAddIn.Application.ActiveDocument

        ' Signatures may only be inserted into documents started from altatec.
        If IsAltatecDocument() Then
            Unterschrift()
        Else
            altatecClass.MsgBox2(KEIN_EMISDOKUMENT, MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
        End If
    End Sub

    Public Sub btnAutotext_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Dim AutoTextVerwPfad As String = altatecClass.gWAVPfad & "Wordmodul"
        Dim sInhalt As String = ""
        Dim bErfolg As Boolean = True
        Try
            ' The external program is started with the argument AT, and this handler blocks Word's
            ' ribbon callback by polling every 200 ms until the process exits.
            Dim si As New ProcessStartInfo
            si.FileName = AutoTextVerwPfad
            si.Arguments = "AT"
            si.WindowStyle = ProcessWindowStyle.Normal
            Dim pro As Process
            pro = Process.Start(si)
            Do While Not pro.HasExited
                System.Threading.Thread.Sleep(200)
            Loop

        Catch ex As Exception
            ' If the program cannot be started or waited on, nothing is inserted into the
            ' document.
            bErfolg = False
        End Try

        If bErfolg Then
            ' The result is read from the ResultAT registry value only after the process has
            ' exited.
            sInhalt = altatecClass.getREG("ResultAT")
            Dim er As Word.Range
            er = Globals.ThisAddIn.Application.Selection.Range
            ' InsertAfter extends the range over the new text; collapsing it to its end and
            ' selecting it leaves the cursor directly behind the inserted text.
            er.InsertAfter(sInhalt)
            er.Collapse(WdCollapseDirection.wdCollapseEnd)
            er.Select()
        End If

    End Sub

    Public Sub btnVersion_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Dim version As Version = Assembly.GetExecutingAssembly().GetName().Version
        altatecClass.MsgBox2(String.Format("altatec - WordAddin {0}.{1}.{2} ({3})", version.Major, version.Minor, version.Build, version.Revision), MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)

    End Sub

#Region "Serienbrief"
    ' versucht einen Serienbrief zu erzeugen in word 2007 geht es

    Private Sub call_setSB(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal app As Microsoft.Office.Interop.Word.Application)
        ' Turns the document into a form-letter main document, attaches the file named by the
        ' SSQDateiname registry value as data source, then inserts merge fields at bookmarks; the
        ' field names must match columns of that data source.
        doc.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdFormLetters
        Dim selec As Selection
        Dim objDataSource As String = altatecClass.getREG("SSQDateiname")

        ' 'Attaches a data source to a Microsoft Office Word document of type 
        'wdFormLetters. '-->

        doc.MailMerge.OpenDataSource(objDataSource)

        ' 'Converts a normal document to a main document of a mail merge, and 
        'sets the active window to the main document. If a document of type 
        'wdNormalDocument is already the active document, an error occurs. '-->

        doc.MailMerge.EditMainDocument()

        ' The address block is built at the Anschrift bookmark: each field is inserted at the
        ' selection and followed by a paragraph break, except between PLZ and Ort, which are
        ' separated by a space.
        selec = app.Selection

        'Moves the selection to a bookmark. '-->
        selec.GoTo(What:=Word.WdGoToItem.wdGoToBookmark, Name:="Anschrift")

        'Clears the search formatting from the Find and Replace dialog box. 
        'Word saves the most recent search text, effects, options, and 
        'wildcard settings when you use the Find and Replace command. The 
        'next time you use the Find and Replace command, the previous 
        'settings appear. You can clear the previous settings by using the 
        'ClearFormatting method.

        app.Selection.Find.ClearFormatting()

        doc.MailMerge.Fields.Add(app.Selection.Range, "FB1")

        app.Selection.TypeParagraph()

        doc.MailMerge.Fields.Add(app.Selection.Range, "FB2")
        app.Selection.TypeParagraph()


        doc.MailMerge.Fields.Add(app.Selection.Range, "FB3")
        app.Selection.TypeParagraph()

        ' Anpassungsnummer BENDS or DÄS inserts two salutation fields on separate lines; otherwise
        ' FirmaLand CH inserts ASPAnrede and ASPAnspracheADR on separate lines, and any other
        ' country only ASPAnspracheADR. UCase makes both comparisons case-insensitive.
        Select Case UCase(altatecClass.getREG("Anpassungsnummer"))
            Case "BENDS", "DÄS"
                doc.MailMerge.Fields.Add(app.Selection.Range, "ASPAnspracheADRFH")
                app.Selection.TypeParagraph()

                doc.MailMerge.Fields.Add(app.Selection.Range, "ASPAnspracheADRVN")
            Case Else

                Select Case UCase(altatecClass.getREG("FirmaLand"))
                    Case "CH"
                        doc.MailMerge.Fields.Add(app.Selection.Range, "ASPAnrede")
                        app.Selection.TypeParagraph()
                        doc.MailMerge.Fields.Add(app.Selection.Range, "ASPAnspracheADR")

                    Case Else
                        doc.MailMerge.Fields.Add(app.Selection.Range, "ASPAnspracheADR")
                End Select
        End Select


        app.Selection.TypeParagraph()

        doc.MailMerge.Fields.Add(app.Selection.Range, "ASPHauspostCode")
        app.Selection.TypeParagraph()

        doc.MailMerge.Fields.Add(app.Selection.Range, "Strasse")
        app.Selection.TypeParagraph()

        doc.MailMerge.Fields.Add(app.Selection.Range, "PLZ")
        app.Selection.TypeText(" ")

        doc.MailMerge.Fields.Add(app.Selection.Range, "Ort")
        app.Selection.TypeParagraph()


        doc.MailMerge.Fields.Add(app.Selection.Range, "LandLang")

        ' The remaining fields are placed at their own bookmarks through Enter, one field per
        ' bookmark.
        Enter(doc, app, "Anrede", "ASPAnspracheSg")

        Enter(doc, app, "TelefaxString", "FaxSWString")

        Enter(doc, app, "Firmenbezeichnung1", "FB1")

        Enter(doc, app, "Firmenbezeichnung2", "FB2")

        Enter(doc, app, "Firmenbezeichnung3", "FB3")

        Enter(doc, app, "Strasse", "Strasse")

        Enter(doc, app, "PLZ", "PLZ")

        Enter(doc, app, "Strasse", "Strasse")

        Enter(doc, app, "Ort", "Ort")

        Enter(doc, app, "Land", "Land")

        Enter(doc, app, "AnredeAdresse", "ASPAnspracheADR")


        With doc.MailMerge
            'If True, suppresses the mail merge main document, the header, and 
            'lines that contain no data if a mail merge data record is blank. '-->

            .SuppressBlankLines = True
        End With

    End Sub

    ''' <summary>
    ''' Moves the selection to the named bookmark and inserts the merge field there; any exception,
    ''' such as a bookmark that cannot be reached, is ignored, so that field is simply left out and
    ''' the remaining calls still run.
    ''' </summary>
    Private Sub Enter(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal app As Microsoft.Office.Interop.Word.Application, ByVal name As String, ByVal feld As String)
        Try
            app.Selection.GoTo(What:=Word.WdGoToItem.wdGoToBookmark, Name:=name)

            app.Selection.Find.ClearFormatting()

            doc.MailMerge.Fields.Add(app.Selection.Range, feld)
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Exportieren als PDF ohne acrobat"
    Private Function ShowFileDialog() As String

        ' Returns the full path chosen by the user, or an empty string when the dialog is closed
        ' without OK.
        Dim myDialog As New System.Windows.Forms.SaveFileDialog
        myDialog.Title = "PDF speichern"
        Dim dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\ALTATEC"
        myDialog.InitialDirectory = dir
        myDialog.Filter = "PDF Dateien (*.pdf)|*.pdf|All files (*.*)|*.*"
        myDialog.FileName = "AltatecDokument"
        Dim i As Integer = 1
        ' The dialog suggests the first name not yet in MyDocuments\ALTATEC: AltatecDokument, then
        ' AltatecDokument1, AltatecDokument2, and so on.
        Do While System.IO.File.Exists(dir & "\" & myDialog.FileName & ".pdf")

            ' If AltatecDokument.pdf and AltatecDokument1.pdf already exist, the loop stops with
            ' the suggestion AltatecDokument2.
            myDialog.FileName = "AltatecDokument" & CStr(i)
            i = i + 1

        Loop


        If myDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return ""
        End If
        Return myDialog.FileName

    End Function

    Public Shared Sub zeigeAltatecFunktionen()
        Dim objWord As Word.Document = Globals.ThisAddIn.Application.ActiveDocument
        Dim s As String
        Try
            s = ""
            ' Every document variable is listed as "name : value". A failure to read them is
            ' reported as a non-altatec document.
            For Each wv In objWord.Variables
                s = s & wv.Name & " : " & wv.Value & vbCrLf
            Next
            ' A document with no variables produces an empty message box.
            MsgBox(s)
        Catch ex As Exception
            MsgBox("altatec ist nicht drin")
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Shared by all instances; btnDokumentenverwaltung_Click sets it to the temporary path when it
    ''' saves a document that did not yet exist as a file.
    ''' </summary>
    Public Shared tempPfad As String
    Private versionID As Long = 6
    Private istSBGesetzt As Boolean = False


#Region "PDF-Export"

    Private Function ExportToPDF(doc As Document) As String
        ' Default target, kept when the document name has fewer than four underscore-separated
        ' parts.
        Dim result As String = altatecClass.gWAVPfad & "\Kopien\AltatecDokument.pdf"
        If Not String.IsNullOrEmpty(doc.FullName) Then
            Dim sValue() As String = doc.Name.Split("_")
            ' The third part of an underscore-separated name becomes the file number, so
            ' "a_b_123_c.docx" exports to "Kopien\Dokument123.pdf". Names with fewer than four
            ' parts keep the default name "AltatecDokument.pdf".
            If sValue.Length > 3 Then
                result = altatecClass.gWAVPfad & "\Kopien\Dokument" & sValue(2) & ".pdf"
            End If
        End If
        Try
            ' Export errors are swallowed, so the returned path can point to a file that was not
            ' written; callers have to check that it exists.
            doc.ExportAsFixedFormat(result, WdExportFormat.wdExportFormatPDF)
        Catch ex As Exception

        End Try
        Return result
    End Function


#End Region
End Class
