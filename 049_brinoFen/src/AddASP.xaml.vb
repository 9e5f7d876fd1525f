' Dialog for entering a new contact person for the customer number held in gALTATECNummer. On load
' it fills the salutation, department and function combos from the gruppen table, shows the
' company name, clears the inputs and preloads the e-mail from gEmailAdr. Per-field handlers move
' focus on Enter and reformat names and phone numbers when a field loses focus. Weiter checks the
' required fields, copies every field into the shared altatecSET_ASP.Instance, saves it and leaves
' gALTATECNummer at 1, while Abbrechen leaves it at 0. Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls

Public Class AddASP
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts for the two buttons: F3 runs the same path as Abbruch and F4 the same
    ''' path as Weiter, including validation.
    ''' </summary>
    Private Sub AddASP_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If e.Key = Key.F3 Then
            Call Abbrechen()
        End If

        If e.Key = Key.F4 Then
            Call Weiter()
        End If
    End Sub
    '------------------------------------------------------------------------
    Private Sub AddASP_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            ' Each combo fill has its own Try, so a failing query for one group leaves that list
            ' without database entries but does not stop the other lists from loading.
            Call ComboFuellen("SELECT Gruppenname As ComboFeld FROM gruppen WHERE Gruppe='Anrede' Order By Gruppennummer;", Txt_Anrede, False)
        Catch ex As Exception
        Finally
            ' These sit in the Finally, so Frau and Herr are offered even if ComboFuellen throws.
            Txt_Anrede.Items.Add("Frau")
            Txt_Anrede.Items.Add("Herr")
        End Try
        Try
            Call ComboFuellen("SELECT Gruppenname As ComboFeld FROM gruppen WHERE Gruppe='Abteilung' Order By Gruppennummer;", Txt_Abteilung, False)
        Catch ex As Exception
        End Try
        Try
            Call ComboFuellen("SELECT Gruppenname As ComboFeld FROM gruppen WHERE Gruppe='Funktion' Order By Gruppennummer;", Txt_Funktion, False)
        Catch ex As Exception
        End Try
        Try
            Txt_ALTATECNummer.Text = gALTATECNummer
            ' CLng throws on a non-numeric customer number; the lookup has its own Try so the
            ' remaining resets and the initial focus still run.
            Try
                Txt_FB.Text = getFirmaName(CLng(gALTATECNummer), "", "")
            Catch ex1 As Exception
            End Try
            Txt_Vorname.Text = ""
            ' Resets the editable text after the items were added, so no salutation is preselected
            ' until the first-name handler or the user sets one.
            Txt_Anrede.Text = ""
            Txt_Nachname.Text = ""
            Txt_EMail.Text = gEmailAdr
            Txt_Telefon.Text = ""
            Txt_Telefax.Text = ""
            Txt_Mobil.Text = ""
            Txt_Funktion.Text = ""
            Txt_Abteilung.Text = ""
            Txt_Titel.Text = ""
            Txt_Vorname.Focus()
        Catch ex As Exception
        End Try
    End Sub
    '-------------------------------------------------------------------------
    Sub Abbrechen()
        ' Zero marks a cancelled dialog, as opposed to the 1 written after a successful save.
        gALTATECNummer = 0
        Close()
    End Sub
    '-------------------------------------------------------------------------
    Sub Weiter()
        ' Only salutation and last name are required; Trim makes a whitespace-only entry count as
        ' empty, and Exit Sub keeps the window open with focus on the missing field.
        If Txt_Anrede.Text.Trim = "" Then
            MsgBox2(My.Resources.AddASP.MsgEingabeAnrede, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Txt_Anrede.Focus()
            Exit Sub
        End If

        If Txt_Nachname.Text.Trim = "" Then
            MsgBox2(My.Resources.AddASP.MsgEingabeNachname, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Txt_Nachname.Focus()
            Exit Sub
        End If
        ' The customer number is read back from the read-only box filled in Loaded, because
        ' gALTATECNummer is overwritten with 1 further down.
        altatecSET_ASP.Instance.sALTATECNummer = Txt_ALTATECNummer.Text
        altatecSET_ASP.Instance.sVorname = Txt_Vorname.Text
        altatecSET_ASP.Instance.sAnrede = Txt_Anrede.Text
        altatecSET_ASP.Instance.sNachname = Txt_Nachname.Text
        altatecSET_ASP.Instance.sEmail = Txt_EMail.Text
        altatecSET_ASP.Instance.sTelefon = Txt_Telefon.Text
        altatecSET_ASP.Instance.sTelefax = Txt_Telefax.Text
        altatecSET_ASP.Instance.sMobil = Txt_Mobil.Text
        altatecSET_ASP.Instance.sTitel = Txt_Titel.Text
        altatecSET_ASP.Instance.sAbteilung = Txt_Abteilung.Text
        altatecSET_ASP.Instance.sFunktion = Txt_Funktion.Text
        ' All properties must be assigned before this call because the save reads them from the
        ' shared instance; the number it returns is kept in gASPNummer.
        gASPNummer = altatecSET_ASP.Instance.RunSaveASP()
        ' One marks a completed save, so after Close the value no longer holds the customer
        ' number.
        gALTATECNummer = 1
        Close()
    End Sub

    Private Sub BtnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles BtnWeiter.Click
        Call Weiter()
    End Sub

    Private Sub BtnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles BtnAbbruch.Click
        Call Abbrechen()
    End Sub

    Private Sub Txt_Vorname_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Vorname.KeyDown
        ' Enter walks the chain first name, last name, phone, fax, mobile, e-mail, then the Weiter
        ' button; salutation, title, department and function are outside this chain.
        If e.Key = Key.Enter Then
            Txt_Nachname.Focus()
        End If
    End Sub

    Private Sub Txt_Vorname_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_Vorname.LostFocus
        ' The name is capitalised first, then Vorname_M_W is asked for a gender guess; a result of
        ' "M" sets "Herr", "W" sets "Frau", and any other result leaves the salutation unchanged,
        ' so a manual choice survives an unknown first name.
        Txt_Vorname.Text = WortanfangGross(Txt_Vorname.Text)
        Dim sw As String = Vorname_M_W(Txt_Vorname.Text)
        If sw = "M" Then
            Txt_Anrede.Text = "Herr"
        End If
        If sw = "W" Then
            Txt_Anrede.Text = "Frau"
        End If
    End Sub

    Private Sub Txt_Nachname_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Nachname.KeyDown
        If e.Key = Key.Enter Then
            Txt_Telefon.Focus()
        End If
    End Sub

    Private Sub Txt_Nachname_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_Nachname.LostFocus

    End Sub

    Private Sub Txt_Telefon_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Telefon.KeyDown
        If e.Key = Key.Enter Then
            Txt_Telefax.Focus()
        End If
    End Sub

    Private Sub Txt_Telefon_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_Telefon.LostFocus
        ' The number is rewritten with the German country setting each time the box loses focus;
        ' fax and mobile below are handled the same way.
        Txt_Telefon.Text = CheckTelefonNummer(Txt_Telefon.Text, "DE")
    End Sub

    Private Sub Txt_Telefax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Telefax.KeyDown
        If e.Key = Key.Enter Then
            Txt_Mobil.Focus()
        End If
    End Sub

    Private Sub Txt_Telefax_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_Telefax.LostFocus
        Txt_Telefax.Text = CheckTelefonNummer(Txt_Telefax.Text, "DE")
    End Sub

    Private Sub Txt_Mobil_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Mobil.KeyDown
        If e.Key = Key.Enter Then
            Txt_EMail.Focus()
        End If
    End Sub

    Private Sub Txt_Mobil_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_Mobil.LostFocus
        Txt_Mobil.Text = CheckTelefonNummer(Txt_Mobil.Text, "DE")
    End Sub

    Private Sub Txt_EMail_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EMail.KeyDown
        If e.Key = Key.Enter Then
            BtnWeiter.Focus()
        End If
    End Sub

    Private Sub Txt_EMail_LostFocus(sender As Object, e As RoutedEventArgs) Handles Txt_EMail.LostFocus
        Dim EMail As String = Txt_EMail.Text
        ' Only a message is shown: focus is not moved back and Weiter does not repeat this check.
        If Check_Email_Adress(EMail) = False Then
            MsgBox2(My.Resources.AddASP.MsgEmainInkorrekt, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub
End Class
