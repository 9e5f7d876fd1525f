' Lets the user choose where one or more files are filed in document management: an address, a
' contact person, an article, an order, an offer, a purchase order, a project or the info
' database. The files come either from the instance list sDateien or, when that is Nothing, from
' the shared sDateiname, so one of them must be set before the window is shown. The address and
' contact handlers open AdressSuchMaske modally, derive a subject from each file name and save
' each file separately. The other targets hand the files to SaveDokAsDokument or
' SaveDokumentInInfoDB, and then the window closes.
Option Compare Text
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Windows
Imports System.Windows.Input

Public Class DokumentenverwAuswahl
    Public Shared sDateiname As String
    Public Shared sBetreff As String
    Public sDateien As List(Of String)

    ''' <summary>
    ''' Evaluated once, when the class is first used, not each time the window opens.
    ''' </summary>
    Public Shared STANDARD_TEMP_PFAD As String = getUserHome(Username)

    Private Sub WeiterButton_Click(sender As Object, e As RoutedEventArgs) Handles WeiterButton.Click
        Me.Close()
    End Sub

    Private Sub AdresseButton_Click(sender As Object, e As RoutedEventArgs) Handles AdresseButton.Click
        BtnEnabled(False)
        Thread.Sleep(2)
        AdressSuchMaske.mASPAuswahlJN = False
        Dim dlg = New AdressSuchMaske(0, "", "", "", "")
        dlg.ShowDialog()

        ' Wraps the single file name in a one-element list so the loop below handles both cases;
        ' the list then stays set for the rest of this window's life.
        If sDateien Is Nothing Then
            sDateien = New List(Of String)
            sDateien.Add(sDateiname)
        End If
        If dlg.Abgebrochen = False Then
            For Each sDatei In sDateien
                sBetreff = sDatei
                If sBetreff.Contains("\") Then
                    ' Example: "C:\a\Bericht.v1.pdf" gives InStrRev 5 (1-based), and Substring(5)
                    ' returns "Bericht.v1.pdf"; Split keeps the text before the first dot,
                    ' "Bericht".
                    sBetreff = sBetreff.Substring(InStrRev(sBetreff, "\"))
                    If sBetreff.Contains(".") Then
                        sBetreff = sBetreff.Split(".")(0)
                    End If
                End If
                ' Files that no longer exist are skipped without notice. For each existing file
                ' the user confirms or edits the subject, and the shared instance is filled before
                ' RunSaveDokument is called.
                If FileExists(sDatei) Then
                    altatecSET_Dokument.Instance.sDSNummer = dlg.ALTATECNummer
                    altatecSET_Dokument.Instance.sBetreff = InputBox("Bitte geben Sie einen Betreff ein!", "Abfrage!", sBetreff)
                    altatecSET_Dokument.Instance.sQuellDatei = sDatei
                    altatecSET_Dokument.Instance.sWAS = "ADRESSE"
                    altatecSET_Dokument.Instance.RunSaveDokument()

                End If
            Next
            Me.Close()
        Else
            ' Only a cancelled search re-enables the buttons. BtnEnabled leaves AdresseButton,
            ' ProjektButton and AbbruchButton untouched.
            BtnEnabled(True)
        End If
    End Sub

    Private Sub AnsprechpartnerButton_Click(sender As Object, e As RoutedEventArgs) Handles AnsprechpartnerButton.Click
        BtnEnabled(False)
        Thread.Sleep(2)
        ' The shared flag is set before the dialog is built: True here and False in the address
        ' handler.
        AdressSuchMaske.mASPAuswahlJN = True
        Dim dlg = New AdressSuchMaske(0, "", "", "", "")
        dlg.ShowDialog()
        If sDateien Is Nothing Then
            sDateien = New List(Of String)
            sDateien.Add(sDateiname)
        End If
        If dlg.Abgebrochen = False Then
            For Each sDatei In sDateien
                sBetreff = sDatei
                If sBetreff.Contains("\") Then
                    sBetreff = sBetreff.Substring(InStrRev(sBetreff, "\"))
                    If sBetreff.Contains(".") Then
                        sBetreff = sBetreff.Split(".")(0)
                    End If
                End If
                ' Unlike the address path, there is no existence check or subject prompt; every
                ' file is saved with the derived subject.
                SaveAdressDokumentInDokument(dlg.AnsprechpartnerName, dlg.ASPNummer, sBetreff, dlg.ALTATECNummer, "", sDatei, "")
            Next
            Me.Close()
        Else
            BtnEnabled(True)
        End If

    End Sub

    Private Sub DokumentenverwAuswahl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        DatenLaden()


    End Sub

    Public Sub BtnEnabled(AnAus As Boolean)
        AnsprechpartnerButton.IsEnabled = AnAus
        InfoDBButton.IsEnabled = AnAus
        ArtikelButton.IsEnabled = AnAus
        AngebotButton.IsEnabled = AnAus
        AuftragButton.IsEnabled = AnAus
        BestellungButton.IsEnabled = AnAus
        WeiterButton.IsEnabled = AnAus
    End Sub

    Private Sub ArtikelButton_Click(sender As Object, e As RoutedEventArgs) Handles ArtikelButton.Click
        SaveDokAsDokument("Artikel")

    End Sub

    Private Sub AuftragButton_Click(sender As Object, e As RoutedEventArgs) Handles AuftragButton.Click
        SaveDokAsDokument("Auftrag")

    End Sub

    Private Sub InfoDBButton_Click(sender As Object, e As RoutedEventArgs) Handles InfoDBButton.Click
        'Ziel ist InfoDB
        If sDateien IsNot Nothing Then
            ' Exactly one of the two file arguments is passed and the other is Nothing, matching
            ' which source was set.
            SaveDokumentInInfoDB("InfoDB", Nothing, sDateien)
        Else
            SaveDokumentInInfoDB("InfoDB", sDateiname, Nothing)
        End If
        Me.Close()
    End Sub

    Private Sub AngebotButton_Click(sender As Object, e As RoutedEventArgs) Handles AngebotButton.Click
        SaveDokAsDokument("Angebot")
    End Sub

    Private Sub BestellungButton_Click(sender As Object, e As RoutedEventArgs) Handles BestellungButton.Click
        SaveDokAsDokument("Bestell")
    End Sub

    Private Sub AbbruchButton_Click(sender As Object, e As RoutedEventArgs) Handles AbbruchButton.Click
        Me.Close()
    End Sub

    Private Sub SaveDokAsDokument(name As String)
        If sDateien IsNot Nothing Then
            ' The fixed text "betreff" is passed as the subject for every target that goes through
            ' this method.
            SaveDokumentInDokument(name, Nothing, sDateien.ToArray, "betreff")
        Else
            SaveDokumentInDokument(name, sDateiname, Nothing, "betreff")
        End If

        Me.Close()
    End Sub

    Private Sub DokumentenverwAuswahl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            ' F3 and F4 both close the window without saving, the same as the cancel button.
            Case Key.F3
                Me.Close()
            Case Key.F4
                Me.Close()
        End Select
    End Sub

    Private Sub ProjektButton_Click(sender As Object, e As RoutedEventArgs) Handles ProjektButton.Click
        SaveDokAsDokument("Projekt")
    End Sub
End Class
