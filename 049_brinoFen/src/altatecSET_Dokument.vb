' Copies one file into its own numbered folder under gScannPfad and records it as a row in the
' dateianhang table. Callers set the public fields on the shared Instance and then call
' RunSaveDokument. That method draws a number from getZählerID, fills defaults for missing values,
' copies the file and inserts the row. The fields are cleared only after the insert has been sent,
' and the drawn number is returned as the new row's key.
Option Compare Text

Imports System.Windows
Imports ADODB

Public Class altatecSET_Dokument

    Public sDSNummer As String = "" '******* Pflichtangabe!
    Public sBetreff As String = "" '******* Pflichtangabe!
    Public sQuellDatei As String = "" '******* Pflichtangabe!
    Public sAnwender As String = ""
    Public sWAS As String = ""
    Public sSort As String = ""
    Public sSicherheitsStufe As String = ""

    Private Shared _instance As altatecSET_Dokument = New altatecSET_Dokument()

    ''' <summary>
    ''' Callers that go through Instance share one object, so fields left set after a failed copy or
    ''' a caught exception carry into the next call.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As altatecSET_Dokument
        Get
            If _instance Is Nothing Then
                _instance = New altatecSET_Dokument
            End If
            Return _instance
        End Get
    End Property

    Public Function RunSaveDokument() As String

        Dim sDateiName As String = ""
        Dim sDateiPfadComplete As String = ""

        ' The counter value is drawn before any check, so it is used up even when the copy fails
        ' and returned even when a later step fails.
        Dim sNewNummer As String = getZählerID("dateianhang")

        Try

            ' A non-numeric DSNummer, including the empty default, becomes 0 and the row is still
            ' saved with it; an empty WAS further down is likewise only reported.
            If IsNumeric(sDSNummer) = False Then
                sDSNummer = "0"
                MsgBox2("Keine 'DSNummer' vorhanden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            End If

            ' A missing file is only reported. FileCopy below then fails into its own message, and
            ' no row is inserted.
            If FileExists(sQuellDatei) = False Then
                MsgBox2("Konnte Datei '" & sQuellDatei & "' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            End If

            If sAnwender.Trim = "" Then
                sAnwender = Username
            End If

            If sWAS.Trim = "" Then '******* Pflichtangabe!
                MsgBox2("Es wurde keine Zuordnung übergeben!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            End If

            If IsNumeric(sSort) = False Then
                sSort = "99"
            End If

            If sSicherheitsStufe.Trim = "" Then
                sSicherheitsStufe = gStandardBStufe
            End If


            sBetreff = sBetreff.Trim '******* Pflichtangabe!
            sQuellDatei = sQuellDatei.Trim '******* Pflichtangabe!
            sAnwender = sAnwender.Trim
            sWAS = sWAS.Trim
            sSort = sSort.Trim
            sSicherheitsStufe = sSicherheitsStufe.Trim

            Try
                ' Errors from MkDir go to getErr and are not rethrown, so the copy is still tried
                ' when the folder cannot be made.
                MkDir(gScannPfad & "DA" & sNewNummer & "\")
            Catch ex As Exception
                getErr(ex)
            End Try

            ' The name is the text after the last backslash: for C:\Scan\brief.pdf (17 characters,
            ' last backslash at 8) Right keeps 9, which gives brief.pdf; without a backslash
            ' InStrRev gives 0 and the whole string is kept.
            sDateiName = Right(sQuellDatei, sQuellDatei.Length - (InStrRev(sQuellDatei, "\", , CompareMethod.Text)))
            sDateiPfadComplete = gScannPfad & "DA" & sNewNummer & "\" & sDateiName

            Try
                FileCopy(sQuellDatei, sDateiPfadComplete)
            Catch ex As Exception
                MsgBox2(getErr(ex), MessageBoxButton.OK, "RunSaveDokument-1", MessageBoxImage.Information)
                Return ""
            End Try

            ' Each entry joins a code letter such as L or T, the column name, the value and, for T
            ' entries, a size such as 255. Datei holds the path below gScannPfad, e.g.
            ' DA1234\brief.pdf.
            Dim sValues As String() = {
                   "L" & C _
                & "Nummer" & C _
                & sNewNummer _
                ,"L" & C _
                & "DSNummer" & C _
                & sDSNummer _
                ,"T" & C _
                & "Betreff" & C _
                & sBetreff & C _
                & "255" _
                ,"T" & C _
                & "Anwender" & C _
                & sAnwender & C _
                & "50" _
                ,"T" & C _
                & "WAS" & C _
                & sWAS & C _
                & "10" _
                ,"T" & C _
                & "Datei" & C _
                & "DA" & sNewNummer & "\" & sDateiName & C _
                & "255" _
                ,"D" & C _
                & "Datum" & C _
                & "" _
                ,"L" & C _
                & "Sort" & C _
                & sSort _
                ,"L" & C _
                & "SicherheitsStufe" & C _
                & sSicherheitsStufe _
                }

            SQLExecute(MakeInsertString("dateianhang", sValues), "", False)

            'final Clear
            sDSNummer = ""
            sBetreff = ""
            sQuellDatei = ""
            sAnwender = ""
            sWAS = ""
            sSort = ""
            sSicherheitsStufe = ""

        Catch ex As Exception

            MsgBox2(getErr(ex), MessageBoxButton.OK, "RunSaveDokument-2", MessageBoxImage.Information)

        End Try

        Return sNewNummer

    End Function

End Class
