Imports Microsoft.Office.Interop.Word
Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' The part of the ribbon functions that works on the altatec document: a document that altatec
''' opened in Word carries the document variables ALTATECNummer (the address) and KorrNummer (its
''' entry in korrespondenz). Printing, mailing and faxing save the document and record in that entry how it
''' went out (DruckArt D/E/F) and where the file lies (WordPfad_TelefaxNummer).
''' </summary>
Partial Public Class altatecFunktionen

    Private Const VAR_ALTATECNUMMER As String = "ALTATECNummer"
    Private Const VAR_KORRNUMMER As String = "KorrNummer"

    ''' <summary>A document variable of the active document, "" when it has none (or no document is open).</summary>
    Private Shared Function DokumentVariable(ByVal sName As String) As String
        Try
            Return CStr(Globals.ThisAddIn.Application.ActiveDocument.Variables(sName).Value)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>True when the active document was opened from altatec (it carries an ALTATEC number).</summary>
    Public Shared Function IsAltatecDocument() As Boolean
        Return DokumentVariable(VAR_ALTATECNUMMER).Trim <> ""
    End Function

    ''' <summary>True when the active document belongs to an entry in korrespondenz.</summary>
    Public Shared Function istKorrespondenzNummerGesetzt() As Boolean
        Return Val(DokumentVariable(VAR_KORRNUMMER)) > 0
    End Function

    ''' <summary>
    ''' Saves the active document and records the kind of dispatch (D = Druck, E = Email, F = Telefax) and the
    ''' file in its korrespondenz entry. False when the document has no entry, or saving or recording
    ''' failed.
    ''' </summary>
    Private Function SpeichernUndEintragen(ByVal sDruckArt As String) As Boolean
        If Not istKorrespondenzNummerGesetzt() Then Return False
        Try
            Dim doc As Document = Globals.ThisAddIn.Application.ActiveDocument
            doc.Save()
            If altatecClass.DB_ConnString = "" Then altatecClass.getDBConn()
            Using con As New MySqlConnection(altatecClass.DB_ConnString)
                con.Open()
                Using cmd As New MySqlCommand("UPDATE korrespondenz SET DruckArt=@art, WordPfad_TelefaxNummer=@pfad WHERE Nummer=@nr;", con)
                    cmd.Parameters.AddWithValue("@art", sDruckArt)
                    cmd.Parameters.AddWithValue("@pfad", doc.FullName)
                    cmd.Parameters.AddWithValue("@nr", CLng(Val(DokumentVariable(VAR_KORRNUMMER))))
                    Return cmd.ExecuteNonQuery() > 0
                End Using
            End Using
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "SpeichernUndEintragen", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Faxes the active document to the fax number of the address of its korrespondenz entry
    ''' (DruckArt F): as a PDF by mail to the online fax gateway when online fax is switched
    ''' on in s_variablen, else through FRITZ!fax.
    ''' </summary>
    Public Sub btnFaxen_Click(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        If Not SpeichernUndEintragen("F") Then
            If Not istKorrespondenzNummerGesetzt() Then
                altatecClass.MsgBox2(KEIN_EMISDOKUMENT, System.Windows.MessageBoxButton.OK, "Hinweis", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.DefaultDesktopOnly)
            End If
            Exit Sub
        End If
        Try
            Dim doc As Document = Globals.ThisAddIn.Application.ActiveDocument
            Dim dt = LeseKorrespondenz("SELECT k.ALTATECNummer, k.ASPNr, k.ASP, k.Projektnummer, k.Betreff, k.SicherheitsStufe, a.Telefax FROM korrespondenz k LEFT JOIN adressen a ON a.ALTATECNummer=k.ALTATECNummer WHERE k.Nummer=@nr;", CLng(Val(DokumentVariable(VAR_KORRNUMMER))))
            Dim r = dt.Rows(0)
            Dim sFaxNr As String = altatecClass.DBNullConverterString(r("Telefax"))
            If Not ofpe.MakeOnlineFax(sFaxNr, ExportToPDF(doc), altatecClass.DBNullConverterString(r("Betreff")), altatecClass.DBNullConverterString(r("ALTATECNummer")),
                                      altatecClass.DBNullConverterString(r("ASP")), altatecClass.DBNullConverterString(r("ASPNr")),
                                      altatecClass.DBNullConverterString(r("Projektnummer")), altatecClass.DBNullConverterString(r("SicherheitsStufe"))) Then
                ofpe.Fax_senden(sFaxNr, doc)
            End If
        Catch ex As Exception
            altatecClass.MsgBox2(altatecClass.getErr(ex), System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.DefaultDesktopOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the altatec mail window (EmailSenden) with the saved document attached, addressed to
    ''' the contact of the korrespondenz entry and recorded under that entry.
    ''' </summary>
    Private Sub OeffneEmailFenster()
        Dim doc As Document = Globals.ThisAddIn.Application.ActiveDocument
        Dim sKorrNummer As String = CStr(CLng(Val(DokumentVariable(VAR_KORRNUMMER))))
        Dim dt = LeseKorrespondenz("SELECT ALTATECNummer, ASPNr, ASP, Projektnummer, Betreff, SicherheitsStufe FROM korrespondenz WHERE Nummer=@nr;", CLng(sKorrNummer))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
        Dim r = dt.Rows(0)
        Dim sASPNummer As String = altatecClass.DBNullConverterString(r("ASPNr"))
        altatecClass.EmailVersenden(altatecClass.DBNullConverterString(r("ALTATECNummer")), sASPNummer, altatecClass.DBNullConverterString(r("Projektnummer")),
                                    altatecClass.DBNullConverterString(r("ASP")), altatecClass.getEmailByASPNummer(sASPNummer), "", "",
                                    altatecClass.DBNullConverterString(r("Betreff")), sAnhang:=doc.FullName, sKorrnummer:=sKorrNummer,
                                    sSicherheitsstufe:=altatecClass.DBNullConverterString(r("SicherheitsStufe")))
    End Sub

    ''' <summary>The rows of sSQL with the korrespondenz number lNummer as its parameter @nr (none when it fails).</summary>
    Private Shared Function LeseKorrespondenz(ByVal sSQL As String, ByVal lNummer As Long) As DataTable
        Dim dt As New DataTable
        Try
            If altatecClass.DB_ConnString = "" Then altatecClass.getDBConn()
            Using con As New MySqlConnection(altatecClass.DB_ConnString), da As New MySqlDataAdapter(sSQL, con)
                da.SelectCommand.Parameters.AddWithValue("@nr", lNummer)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "LeseKorrespondenz", "")
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Inserts the signature of the user logged on at the bookmark "Unterschrift", else behind the
    ''' selection.
    ''' </summary>
    Private Sub Unterschrift()
        Dim app = Globals.ThisAddIn.Application
        Dim er As Range
        Try
            er = app.Selection.GoTo(What:=WdGoToItem.wdGoToBookmark, Name:="Unterschrift")
        Catch ex As Exception
            er = app.Selection.Range
        End Try
        er.InsertAfter(altatecClass.getUnterschrift(DokumentVariable(VAR_ALTATECNUMMER)))
        er.Collapse(WdCollapseDirection.wdCollapseEnd)
        er.Select()
    End Sub

End Class
