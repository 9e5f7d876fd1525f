' Copies an e-mail's attachments into its project's document management once the user agrees. For
' each attachment, the user is asked for a subject, and the file is then passed to the shared
' document-saving instance.
Imports brinoFen
Imports brinoFen.altatecClass
Imports System.Windows
Imports EmailSenden.NET

Public Class ProjektDateianhang
    Public Shared Function MapEmailAnhangToProject(mail As EmailItem) As Boolean
        Try
            If MsgBox2("Wollen Sie die Dateianhänge dieser E-Mail zur Dokumentenverwaltung des Projekts '" & mail.Projektnummer & "' kopieren?",
                       MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                Dim anhangliste As List(Of String) = getEmailAttachments(mail.Nummer, False)

                For Each anhang As String In anhangliste
                    If FileExists(anhang) Then
                        ' Keeps the text after the last backslash. For example,
                        ' "C:\Mail\report.pdf" has its last backslash at position 8 of 18, so the
                        ' 10 rightmost characters give "report.pdf".
                        Dim sFName As String = Right(anhang, anhang.Length - InStrRev(anhang, "\"))

                        ' The singleton's fields are filled again for each attachment before
                        ' RunSaveDokument uses them.
                        altatecSET_Dokument.Instance.sDSNummer = getIDNummer(mail.Projektnummer)
                        altatecSET_Dokument.Instance.sBetreff = InputBox("Bitte geben Sie einen Betreff ein!", "Abfrage!", sFName)
                        altatecSET_Dokument.Instance.sQuellDatei = anhang
                        altatecSET_Dokument.Instance.sWAS = "Projekt"

                        altatecSET_Dokument.Instance.RunSaveDokument()
                    Else
                        MsgBox2("Datei '" & anhang & "' konnte nicht gefunden werden?", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                Next

                ' True only means the user agreed; attachments that are missing get a message but
                ' do not change the result.
                Return True
            End If

            Return False
        Catch ex As Exception
            WriteErrLog(ex, "MapEmailAnhangToProject", "")
            Return False
        End Try
    End Function
End Class
