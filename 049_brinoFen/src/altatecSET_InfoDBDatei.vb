' Copies one file straight into gScannPfad under the name IDB, the new number, an underscore and
' the original name. It then records the file in the infodbdatei table under the number drawn from
' getZählerID. Callers set the two fields on the shared Instance and call RunSaveDokument, which
' returns that number, or "" when the copy fails.
Imports System.Windows
Imports ADODB

Public Class altatecSET_InfoDBDatei

    Public sInfoDBNummer As String = "" '******* Pflichtangabe!
    Public sQuellDatei As String = "" '******* Pflichtangabe!

    Private Shared _instance As altatecSET_InfoDBDatei = New altatecSET_InfoDBDatei()

    Public Shared ReadOnly Property Instance() As altatecSET_InfoDBDatei
        Get
            If _instance Is Nothing Then
                _instance = New altatecSET_InfoDBDatei
            End If
            Return _instance
        End Get
    End Property

    Public Function RunSaveDokument() As String

        Dim sDateiName As String = ""
        Dim sDateiPfadComplete As String = ""

        ' The number is drawn before the checks, so it is used up even when the copy fails and
        ' returned even when the insert fails.
        Dim sNewNummer As String = getZählerID("InfoDBDatei")

        Try

            ' A non-numeric InfoDBNummer, including the empty default, is saved as 0 after the
            ' message.
            If IsNumeric(sInfoDBNummer) = False Then
                sInfoDBNummer = "0"
                MsgBox2("Keine 'sInfoDBNummer' vorhanden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            End If

            ' The existence check uses the untrimmed path; trimming happens only afterwards,
            ' before the name is cut out and the copy runs.
            If FileExists(sQuellDatei) = False Then
                MsgBox2("Konnte Datei '" & sQuellDatei & "' nicht finden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
            End If

            sQuellDatei = sQuellDatei.Trim
            sDateiName = Right(sQuellDatei, sQuellDatei.Length - (InStrRev(sQuellDatei, "\", , CompareMethod.Text)))
            ' For number 57 and C:\Scan\brief.pdf the target is gScannPfad followed by
            ' IDB57_brief.pdf, with no subfolder.
            sDateiPfadComplete = gScannPfad & "IDB" & sNewNummer & "_" & sDateiName

            Try
                FileCopy(sQuellDatei, sDateiPfadComplete)
            Catch ex As Exception
                MsgBox2(getErr(ex), MessageBoxButton.OK, "RunSaveDokument-1", MessageBoxImage.Information)
                Return ""
            End Try

            ' Datei stores only the part of the target path after its last backslash, which is
            ' IDB57_brief.pdf when gScannPfad ends in a backslash. The two directory flags are
            ' fixed at 0 and -1.
            Dim sValues As String() = {
                   "L" & C _
                & "Nummer" & C _
                & sNewNummer _
                ,"L" & C _
                & "InfoDBNummer" & C _
                & sInfoDBNummer _
                ,"T" & C _
                & "Datei" & C _
                & Right(sDateiPfadComplete, sDateiPfadComplete.Length - (InStrRev(sDateiPfadComplete, "\", , CompareMethod.Text))) & C _
                & "255" _
                ,"L" & C _
                & "IstImWAVVerzeichnis" & C _
                & "0" _
                ,"L" & C _
                & "IstImSCANNVerzeichnis" & C _
                & "-1" _
                }

            SQLExecute(MakeInsertString("infodbdatei", sValues), "", False)

            'final Clear
            sInfoDBNummer = ""
            sQuellDatei = ""

        Catch ex As Exception

            MsgBox2(getErr(ex), MessageBoxButton.OK, "RunSaveDokument-2", MessageBoxImage.Information)

        End Try

        Return sNewNummer

    End Function

End Class
