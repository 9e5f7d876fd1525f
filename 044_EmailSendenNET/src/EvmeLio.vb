' Builds HTML e-mail bodies for the CRM, looks up the user's mail accounts, signatures and SMTP
' settings in the Gruppen table, and writes outgoing mail, backups and attachment rows into the
' korrespondenz and attachments tables. E_View2 does the assembly: it merges the caller's HTML
' with a greeting and the account's signature template, and when the template asks for it, adds
' the link built by getAddressCheckEmailText, whose parameters pass through URLEncode. SendMail
' does the storage: it makes sure a korrespondenz row with the mail's number exists or will be
' inserted, then writes all columns in one SQLManager Execute, sending through Outlook first when
' gEMailPrg is 2. State passes between steps only through altatecClass globals such as Username,
' gALTATECNummer and gASPNummer, and through registry values. getAltatecASPNumber writes those
' registry values and E_Send may overwrite gASPNummer.
Option Strict Off
Option Explicit On

Imports System.Net.Mail
Imports System.Text
Imports System.Windows
Imports System.Collections.ObjectModel
Imports Telerik.Windows.Data
Imports brinoFen
Imports brinoFen.altatecClass
Imports System.IO.Path
Imports System.IO

''' <summary>
''' Shared helpers for building, storing and sending CRM e-mail. They take the logged-in user and
''' paths from altatecClass globals. Most methods swallow exceptions and return "", False or Nothing
''' instead of throwing.
''' </summary>
Public Class EvmeLio

    ''' <summary>
    ''' Shared read-only references, one per helper type, created during the class's shared
    ''' initialization and handed to every caller. The references can't be replaced, but the objects
    ''' they point to may still change state.
    ''' </summary>
    Public Shared ReadOnly AutoText As New altatec.EvmeLio.AutoText
    Public Shared ReadOnly Addressees As New Addressees
    Public Shared ReadOnly ProjectNumber As New ProjectNumber
    Public Shared ReadOnly Groups As New Groups
    Public Shared ReadOnly Favorits As New Favorits
    Public Shared ReadOnly SpellChecker As New SpellChecker
    Public Shared ReadOnly FavoritesDirectory As New FavoritesDirectory
    Public Shared ReadOnly PrintCopyDirectory As New PrintCopyDirectory
    Public Shared ReadOnly DocumentsManagement As New DocumentsManagement
    Public Shared ReadOnly InfoDB As New InfoDB

    ''' <summary>
    ''' Callers are steered to AddEmailAddi by the Obsolete attribute. The function reads the user's
    ''' Pop3 account from the URL column, then the Gruppen row of that user whose Ort equals that
    ''' value, and joins only its first two memo columns into the result. A missing row in either
    ''' query leaves the parts empty, so the caller gets "" rather than Nothing.
    ''' </summary>
    <Obsolete("Use AddEmailAddi instead")>
    Public Shared Function GetSignature() As String
        Try
            Dim sMailAccount As String = ""
            Dim sSQL As String = ""
            Dim sError As String = ""

            sSQL = "SELECT URL FROM `Gruppen` WHERE "
            sSQL = sSQL & "Gruppe='Pop3' AND "
            ' SqlText doubles every single quote in the user name, so a name such as "it's" still
            ' closes the SQL literal correctly.
            sSQL = sSQL & "TEMP='" & SqlText(altatecClass.Username) & "';"

            Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_Y Is Nothing Then
                    If dt_Y.Rows.Count > 0 Then
                        sMailAccount = dt_Y.Rows(0).Item("URL").ToString
                    End If
                End If
            End Using


            ' The second query is keyed on both the user (TEMP) and the account found by the first
            ' query (Ort). Only the first matching row is read.
            sSQL = "SELECT SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 FROM `Gruppen` WHERE "
            sSQL = sSQL & "TEMP='" & SqlText(altatecClass.Username) & "' AND "
            sSQL = sSQL & "Ort='" & SqlText(sMailAccount) & "';"

            Dim sSignature1 As String = ""
            Dim sSignature2 As String = ""
            Dim sSignature3 As String = ""
            Dim sSignature4 As String = ""

            sError = ""
            Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_Y Is Nothing Then
                    If dt_Y.Rows.Count > 0 Then
                        sSignature1 = dt_Y.Rows(0).Item("SonstigesMemo01").ToString
                        sSignature2 = dt_Y.Rows(0).Item("SonstigesMemo02").ToString

                        sSignature3 = dt_Y.Rows(0).Item("SonstigesMemo03").ToString
                        sSignature4 = dt_Y.Rows(0).Item("SonstigesMemo04").ToString
                    End If
                End If
            End Using

            ' The two memo texts are joined with no separator, so the second follows the first
            ' directly, e.g. "A" and "B" give "AB".
            Return sSignature1 & sSignature2

        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' The result of the address lookup is handed on only through the registry values
    ''' SendEmail_ASPNummer and SendEmail_ALTATECNummer. The Boolean only says whether they were
    ''' written. Anything without '@' is rejected.
    ''' </summary>
    Public Shared Function getAltatecASPNumber(ByVal mail As String) As Boolean
        Try
            ' Only the first entry of a ';' list is looked up: "a@x;b@y" is cut to "a@x" before
            ' the '@' check. A string without ';' is used whole, and a Nothing argument throws
            ' into the catch, which gives False.
            Dim iPos As Integer = mail.IndexOf(";")
            If iPos > -1 Then
                mail = mail.Substring(0, iPos)
            End If

            If Not mail.Contains("@") Then
                Return False
            End If

            Dim sSQL As String = ""
            Dim sError As String = ""

            ' Joins each firm (adressen) to its contacts (ansprechpartner) on ALTATECNummer and
            ' matches the address as a '*'-bounded pattern against two firm and two contact mail
            ' columns, so a row qualifies when any of those columns contains the address. The
            ' Zähler column name goes through DBFelderUmlauteConverter both here and where the
            ' value is read back, so the selected name and the read name match.
            sSQL = "SELECT adressen.ALTATECNummer, ansprechpartner." & altatecClass.DBFelderUmlauteConverter("Zähler") & ", ansprechpartner.Anrede, "
            sSQL = sSQL & "ansprechpartner.AnsprechpartnerVorname, ansprechpartner.AnsprechpartnerNachname FROM "
            sSQL = sSQL & "adressen INNER JOIN ansprechpartner ON adressen.ALTATECNummer = ansprechpartner.ALTATECNummer WHERE "
            sSQL = sSQL & "(((adressen.[E-Mail]) Like '*" & SqlText(mail) & "*')) OR "
            sSQL = sSQL & "(((adressen.RngEmailAdresse) Like '*" & SqlText(mail) & "*')) OR "
            sSQL = sSQL & "(((ansprechpartner.[E-Mail]) Like '*" & SqlText(mail) & "*')) OR "
            sSQL = sSQL & "(((ansprechpartner.[P_E-Mail]) Like '*" & SqlText(mail) & "*'));"

            Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_Y Is Nothing AndAlso dt_Y.Rows.Count > 0 Then
                    ' The second query repeats the match on the firm columns alone. A hit there
                    ' means the address belongs to a firm record rather than to a single contact,
                    ' so no contact number is recorded and False comes back. Only an address that
                    ' matches contact columns but no firm column reaches the registry writes.
                    sSQL = "SELECT adressen.ALTATECNummer FROM adressen WHERE "
                    sSQL = sSQL & "(((adressen.[E-Mail]) Like '*" & SqlText(mail) & "*')) OR "
                    sSQL = sSQL & "(((adressen.RngEmailAdresse) Like '*" & SqlText(mail) & "*'));"

                    sError = ""
                    Using dt_Z As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                        If Not dt_Z Is Nothing AndAlso dt_Z.Rows.Count > 0 Then
                            'Eindeutig keine ASP Nummer möglich, Emailadresse wurde schon für ein ALTATECNummer verwendet!
                            Return False
                        Else
                            ' The contact counter is stored with the ALTATECNummer of the first
                            ' joined row. With several matches, which row that is depends on the
                            ' query order.
                            altatecClass.WriteReg("SendEmail_ASPNummer", dt_Y(0)(altatecClass.DBFelderUmlauteConverter("Zähler")).ToString)

                            Dim altatecNummer As String = dt_Y(0)("ALTATECNummer").ToString
                            altatecClass.WriteReg("SendEmail_ALTATECNummer", altatecNummer)

                            Return True
                        End If

                    End Using
                Else
                    Dim asp As String = dt_Y(0)(altatecClass.DBFelderUmlauteConverter("Zähler")).ToString
                    altatecClass.WriteReg("SendEmail_ASPNummer", asp)

                    Dim altatecNummer As String = dt_Y(0)("ALTATECNummer").ToString

                    Return True
                End If

            End Using
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Shows SelectMailAccountDialog modally. While the dialog's shared Account value is still null
    ''' or empty after it closes, the method opens a new dialog with the same list by calling
    ''' itself. It returns only once a choice has been made, and each refusal adds one more stack
    ''' frame.
    ''' </summary>
    Private Shared Sub forceAccountSelection(ByVal accounts As List(Of String))
        Dim w As New SelectMailAccountDialog(accounts)
        w.ShowActivated = True
        w.ShowDialog()

        If String.IsNullOrEmpty(SelectMailAccountDialog.Account) Then
            forceAccountSelection(accounts)
        End If
    End Sub

    ''' <summary>
    ''' Builds the "location | country" display form that names an account elsewhere: Ort "A" with
    ''' Land "B" gives "A | B", and a blank or whitespace-only Land gives just "A". E_View2 and
    ''' getSMTPWerte split this form at the '|' again and trim the pieces. The catch only fires for
    ''' a Nothing country and then yields "".
    ''' </summary>
    Private Shared Function getMailAccountName(ByVal country As String, ByVal location As String) As String
        Try
            If Not country.Trim = "" Then
                Dim accountName As String = String.Format("{0} | {1}", location, country)
                Return accountName
            Else
                Return location
            End If
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Two-pass search over the user's POP3 rows in Gruppennummer order. The first pass takes all
    ''' rows. A single account is returned at once. With several accounts, the list is built and a
    ''' second pass repeats the query, limited to rows with dblSonstigesP05&lt;&gt;0, passing the
    ''' full list along. Example: three accounts with one flagged give a one-item list; with none
    ''' flagged, the second pass finds no rows and returns the three-item list it received. No
    ''' account at all, a failed query or an exception ends as Nothing.
    ''' </summary>
    Private Shared Function getMailAccount(ByVal filterInactive As Boolean, Optional ByVal unfilteredAddresses As List(Of String) = Nothing) As List(Of String)
        Try
            Dim sSQL As String = ""
            Dim err As String = ""

            sSQL = "SELECT Ort, Land From Gruppen WHERE "
            sSQL = sSQL & "Gruppe='" & "POP3" & "' AND "
            sSQL = sSQL & "TEMP='" & SqlText(altatecClass.Username) & "' "
            ' The activity condition is added only when filterInactive is False, i.e. on the
            ' second pass. IIf evaluates both branches, which costs nothing here because both are
            ' constant strings.
            sSQL = sSQL & IIf(filterInactive = False, "AND dblSonstigesP05<>0 ", "")
            sSQL = sSQL & "ORDER BY Gruppennummer;"

            Using dt As DataTable = altatecClass.getDataTable(sSQL, err, "")
                If dt IsNot Nothing Then
                    ' With no rows, the first pass retries filtered, which can only find a subset
                    ' and so also finds nothing. The second pass returns whatever list it was
                    ' handed: the full account list from a multi-row first pass, or Nothing when
                    ' called from this zero-row case.
                    If dt.Rows.Count = 0 Then
                        If filterInactive Then
                            Return getMailAccount(False, Nothing)
                        Else
                            Return unfilteredAddresses
                        End If
                    ElseIf dt.Rows.Count = 1 Then
                        Dim country As String = dt(0)("Land").ToString
                        Dim location As String = dt(0)("Ort").ToString

                        Return New List(Of String) From {getMailAccountName(country, location)}
                    Else

                        Dim accounts As New List(Of String)
                        For Each myROw As DataRow In dt.Rows
                            Dim country As String = myROw("Land").ToString
                            Dim location As String = myROw("Ort").ToString

                            accounts.Add(getMailAccountName(country, location))
                        Next

                        If filterInactive Then
                            Return getMailAccount(False, accounts)
                        Else
                            Return accounts
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Public entry point. Starting with filterInactive True makes the unfiltered query run first,
    ''' as the private overload expects.
    ''' </summary>
    Public Shared Function getMailAccount() As List(Of String)
        Return getMailAccount(True, Nothing)
    End Function

    ''' <summary>
    ''' Email für den AdressCheck erstellen
    ''' </summary>
    ''' <param name="altatecNumber">ALTATECNummer</param>
    ''' <param name="aspNumber">ASP.Number</param>
    ''' <param name="UsePrefixSuffix">->False->Kunde ohne Datenbank und Mailprogramm</param>
    ''' <param name="NurVorIMGSCR_JN">->True->Text bis zu Grafikzeile (z.B. für: E_View2())</param>
    ''' <param name="useSmallImage">True->Kleine AdressCheck Grafik verwenden</param>
    ''' <returns>Email (html)</returns>
    Public Shared Function getAddressCheckEmailText(ByVal altatecNumber As String, ByVal aspNumber As String, ByVal UsePrefixSuffix As Boolean, ByVal useSmallImage As Boolean, Optional ByVal NurVorIMGSCR_JN As Boolean = False) As String
        Dim sAdressCheckFromEmailadresse As String
        ' The sender for change notices comes from the adress_check_absender setting. A blank
        ' setting falls back to the user's own address in gUserEMail.
        sAdressCheckFromEmailadresse = altatecClass.getSVariable("adress_check_absender", "Geben Sie hier eine Emailadresse an an die die Adressänderungen gesendet werden sollen. Wenn Sie dieses Feld leer lassen wird Ihre Emailadresse verwendet.", "", altatecClass.e_altatec_return_type.Email, False, False, "", False)
        If sAdressCheckFromEmailadresse.Trim = "" Then
            sAdressCheckFromEmailadresse = altatecClass.gUserEMail
        End If

        ' IndexOf("@") below 1 rejects both a missing '@' (-1) and one in first place (0), e.g.
        ' "@x". The user is told and "" is returned. E_View2 treats "" as no link and leaves its
        ' ##AdressCheck## placeholder in the text.
        If sAdressCheckFromEmailadresse.IndexOf("@") < 1 Then
            altatecClass.MsgBox2("Ihre Emailadresse '" & sAdressCheckFromEmailadresse & "' ist ungültig!" & vbCrLf & "Funktion wird abgebrochen!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return ""
        End If
        ' The site value is followed directly by "emisnr=" when the link is built, so the stored
        ' setting has to end with a query-string separator such as '?' for the parameters to be
        ' read.
        Dim sAdressCheckWebside As String = altatecClass.getSVariable("adress_check_webside", "Bitte nicht verändern!", "http://www.adresscheck.example/eac/?", altatecClass.e_altatec_return_type.Email, False, False, "", False)

        ' The prefix is three settings concatenated in order, and the suffix is built the same
        ' way. The pieces are HTML fragments inserted without escaping, so their <BR> tags take
        ' effect in the mail.
        Dim sAdressCheckEmailPraefix1 As String = altatecClass.getSVariable("adress_check_einzel_email_praefix1", "Geben Sie hier den Text (Zeile 1) vor dem Link ein. (Email aus CRM)", "<BR><BR>helfen Sie uns Ihre hinterlegten Stammdaten auch in diesem Jahr auf dem aktuellsten Stand zu halten.<BR>", altatecClass.e_altatec_return_type.Email, False, False, "", False)
        sAdressCheckEmailPraefix1 = sAdressCheckEmailPraefix1 & altatecClass.getSVariable("adress_check_einzel_email_praefix2", "Geben Sie hier den Text (Zeile 2) vor dem Link ein. (Email aus CRM)", "Im unten stehenden Link finden Sie einen Auszug Ihrer Stammdaten. Wir bitten Sie diese kurz zu überprüfen,<BR>", altatecClass.e_altatec_return_type.Email, False, False, "", False)
        sAdressCheckEmailPraefix1 = sAdressCheckEmailPraefix1 & altatecClass.getSVariable("adress_check_einzel_email_praefix3", "Geben Sie hier den Text (Zeile 3) vor dem Link ein. (Email aus CRM)", "und gegeben falls, wenn nötig eine Korrektur Ihrer Daten vorzunehmen.<BR>Wir bedanken uns hierbei schon im Voraus für Ihre Mühe.<BR><BR>", altatecClass.e_altatec_return_type.Email, False, False, "", False)

        Dim sAdressCheckLinkText As String = altatecClass.getSVariable("adress_check_einzel_email_link_text", "Geben Sie hier den Linktextnamen ein. (Email aus CRM)", "Hier geht es zum Adresscheck...", altatecClass.e_altatec_return_type.Email, False, False, "", False)

        Dim sAdressCheckEmailSuffix1 As String = altatecClass.getSVariable("adress_check_einzel_email_suffix1", "Geben Sie hier den Text (Zeile 1) nach dem Link ein. (Email aus CRM)", "<BR><BR>Für weitere Fragen stehen wir Ihnen gerne zur Verfügung.", altatecClass.e_altatec_return_type.Email, False, False, "", False)
        sAdressCheckEmailSuffix1 = sAdressCheckEmailSuffix1 & altatecClass.getSVariable("adress_check_einzel_email_suffix2", "Geben Sie hier den Text (Zeile 2) nach dem Link ein. (Email aus CRM)", "", altatecClass.e_altatec_return_type.Email, False, False, "", False)
        sAdressCheckEmailSuffix1 = sAdressCheckEmailSuffix1 & altatecClass.getSVariable("adress_check_einzel_email_suffix3", "Geben Sie hier den Text (Zeile 3) nach dem Link ein. (Email aus CRM)", "", altatecClass.e_altatec_return_type.Email, False, False, "", False)

        Dim sAdressCheckLinkGrafikKlein As String = ""
        Dim sAdressCheckLinkGrafik As String = ""


        ' In the mode that stops at the image line, neither image is resolved and the anchor is
        ' left open later. The caller then gets text that ends right after the opening <a ...>
        ' tag.
        If NurVorIMGSCR_JN = False Then
            sAdressCheckLinkGrafikKlein = altatecClass.getSVariable("adress_check_link_grafik_klein", "Geben Sie hier den Dateinamen für die Linkgrafik (kleine Grafik) ein", "adresscheck2.jpg", altatecClass.e_altatec_return_type.Email, False, False, "", False)
            If sAdressCheckLinkGrafikKlein.Trim <> "" Then
                ' A value containing a backslash counts as a full path and is dropped when that
                ' file is missing. A bare file name is prefixed with gWAVPfad when it exists
                ' there; otherwise it is kept as the bare name, which still produces an <img> tag
                ' below.
                If sAdressCheckLinkGrafikKlein.Contains("\") Then
                    If altatecClass.FileExists(sAdressCheckLinkGrafikKlein) = False Then
                        sAdressCheckLinkGrafikKlein = ""
                    End If
                Else
                    If altatecClass.FileExists(Combine(altatecClass.gWAVPfad, sAdressCheckLinkGrafikKlein)) Then
                        ' gWAVPfad is joined by plain concatenation here. It therefore has to end
                        ' with a path separator for the stored path to equal the one checked
                        ' through Combine.
                        sAdressCheckLinkGrafikKlein = altatecClass.gWAVPfad & sAdressCheckLinkGrafikKlein
                    End If
                End If
            End If
            If sAdressCheckLinkGrafikKlein <> "" Then
                ' The alt text repeats the link text, so a client that doesn't load the image
                ' still shows a readable link label.
                sAdressCheckLinkGrafikKlein = "<img src=""" & sAdressCheckLinkGrafikKlein & """ alt=""" & sAdressCheckLinkText & """ style=""border-style: none""/>"
            End If

            sAdressCheckLinkGrafik = altatecClass.getSVariable("adress_check_link_grafik", "Geben Sie hier den Dateinamen für die Linkgrafik ein", "adresscheck.jpg", altatecClass.e_altatec_return_type.Email, False, False, "", False)

            If sAdressCheckLinkGrafik.Trim <> "" Then
                If InStr(1, sAdressCheckLinkGrafik, "\", CompareMethod.Binary) <> 0 Then
                    If altatecClass.FileExists(sAdressCheckLinkGrafik) = False Then
                        sAdressCheckLinkGrafik = ""
                    End If
                Else
                    ' Same resolution rules as for the small image, except that the existence
                    ' check uses the concatenated path directly instead of Combine.
                    If altatecClass.FileExists(altatecClass.gWAVPfad & sAdressCheckLinkGrafik) Then
                        sAdressCheckLinkGrafik = altatecClass.gWAVPfad & sAdressCheckLinkGrafik
                    End If
                End If
            End If
            If sAdressCheckLinkGrafik <> "" Then sAdressCheckLinkGrafik = "<img src=""" & sAdressCheckLinkGrafik & """ alt=""" & sAdressCheckLinkText & """ style=""border-style: none""/>"

        End If

        ' Every address and contact field defaults to "". When the firm or contact row is missing,
        ' the link is still built with all parameters present but empty.
        Dim sFB1 As String = ""
        Dim sFB2 As String = ""
        Dim sFB3 As String = ""

        Dim sStrasse As String = ""
        Dim sPLZ As String = ""
        Dim sOrt As String = ""
        Dim sLand As String = ""

        Dim sPostfach As String = ""
        Dim sPostfachPLZ As String = ""

        Dim sTelefon As String = ""
        Dim sTelefax As String = ""

        Dim sEMail As String = ""
        Dim sInternet As String = ""

        Dim sUST_ID As String = ""

        ' SqlNumber replaces a non-numeric number with "0", so the query then looks for
        ' ALTATECNummer 0 instead of running malformed SQL.
        Dim sSQL As String = "SELECT * From adressen WHERE ALTATECNummer=" & SqlNumber(altatecNumber) & ";"
        Dim sError As String = ""

        Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If Not dt_Y Is Nothing Then
                If dt_Y.Rows.Count > 0 Then
                    sFB1 = dt_Y(0)("FB1").ToString
                    sFB2 = dt_Y(0)("FB2").ToString
                    sFB3 = dt_Y(0)("FB3").ToString

                    sStrasse = dt_Y(0)("Strasse").ToString
                    sPLZ = dt_Y(0)("PLZ").ToString
                    sOrt = dt_Y(0)("Ort").ToString
                    sLand = dt_Y(0)("Land").ToString

                    sPostfach = dt_Y(0)("Postfach").ToString
                    sPostfachPLZ = dt_Y(0)("Postfach_PLZ").ToString

                    sTelefon = dt_Y(0)("Telefon").ToString
                    sTelefax = dt_Y(0)("Telefax").ToString

                    sEMail = dt_Y(0)("E-Mail").ToString
                    sInternet = dt_Y(0)("Internet").ToString

                    sUST_ID = dt_Y(0)("USTID").ToString
                End If
            End If
        End Using

        Dim sAnrede As String = ""
        Dim sVorname As String = ""
        Dim sNachname As String = ""
        Dim sTitel As String = ""
        Dim sFunktion As String = ""
        Dim sAbteilung As String = ""
        Dim sTelefonA As String = ""
        Dim sTelefaxA As String = ""
        Dim sMobiltelefonA As String = ""
        Dim sEMailA As String = ""
        Dim sGeburtstag As String = ""

        ' The contact is read by its Zähler key, and `E-Mail` is aliased to Email so it can be
        ' read by that plain name. sError still holds whatever the previous query left in it,
        ' because it isn't cleared in between.
        sSQL = "SELECT Anrede, AnsprechpartnerVorname, AnsprechpartnerNachname, Titel, Funktion, Abteilung, Telefon, Telefax, Mobiltelefon, `E-Mail` As Email, Geburtstag From ansprechpartner WHERE " & DBFelderUmlauteConverter("Zähler") & "=" & SqlNumber(aspNumber) & ";"

        Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If Not dt_Y Is Nothing Then
                If dt_Y.Rows.Count > 0 Then
                    sAnrede = dt_Y(0)("Anrede").ToString
                    sVorname = dt_Y(0)("AnsprechpartnerVorname").ToString
                    sNachname = dt_Y(0)("AnsprechpartnerNachname").ToString
                    sTitel = dt_Y(0)("Titel").ToString
                    sFunktion = dt_Y(0)("Funktion").ToString
                    sAbteilung = dt_Y(0)("Abteilung").ToString
                    sTelefonA = dt_Y(0)("Telefon").ToString
                    sTelefaxA = dt_Y(0)("Telefax").ToString
                    sMobiltelefonA = dt_Y(0)("Mobiltelefon").ToString
                    sEMailA = dt_Y(0)("Email").ToString
                    sGeburtstag = dt_Y(0)("Geburtstag").ToString
                End If
            End If
        End Using

        Dim sHTML As StringBuilder = New StringBuilder()

        ' False adds the configured prefix here and, after the link, the suffix. True, as E_View2
        ' passes it, produces only the link itself.
        If UsePrefixSuffix = False Then
            sHTML.Append(sAdressCheckEmailPraefix1 & vbCrLf)
        End If

        sHTML.Append("<a href=""")
        sHTML.Append(sAdressCheckWebside)

        ' The two numbers are appended without URLEncode, unlike every other parameter, so they
        ' are expected to be plain digits. The remaining values are encoded with %20 for spaces
        ' because False is passed.
        sHTML.Append("emisnr=" & altatecNumber)
        sHTML.Append("&aspnr=" & aspNumber)

        sHTML.Append("&abs=" & URLEncode(sAdressCheckFromEmailadresse, False))

        sHTML.Append("&fb1=" & URLEncode(sFB1, False))
        sHTML.Append("&fb2=" & URLEncode(sFB2, False))
        sHTML.Append("&fb3=" & URLEncode(sFB3, False))

        sHTML.Append("&strasse=" & URLEncode(sStrasse, False))
        sHTML.Append("&plz=" & URLEncode(sPLZ, False))
        sHTML.Append("&ort=" & URLEncode(sOrt, False))
        sHTML.Append("&land=" & URLEncode(sLand, False))

        sHTML.Append("&pfach=" & URLEncode(sPostfach, False))
        sHTML.Append("&pfach_plz=" & URLEncode(sPostfachPLZ, False))

        sHTML.Append("&tel=" & URLEncode(sTelefon, False))
        sHTML.Append("&fax=" & URLEncode(sTelefax, False))
        sHTML.Append("&email=" & URLEncode(sEMail, False))
        sHTML.Append("&www=" & URLEncode(sInternet, False))

        sHTML.Append("&ustid=" & URLEncode(sUST_ID, False))


        sHTML.Append("&a_anrede=" & URLEncode(sAnrede, False))
        sHTML.Append("&a_vorname=" & URLEncode(sVorname, False))
        sHTML.Append("&a_nachname=" & URLEncode(sNachname, False))
        sHTML.Append("&a_titel=" & URLEncode(sTitel, False))
        sHTML.Append("&a_funktion=" & URLEncode(sFunktion, False))
        sHTML.Append("&a_abteilung=" & URLEncode(sAbteilung, False))
        sHTML.Append("&a_tel=" & URLEncode(sTelefonA, False))
        sHTML.Append("&a_mobil=" & URLEncode(sMobiltelefonA, False))
        sHTML.Append("&a_fax=" & URLEncode(sTelefaxA, False))
        sHTML.Append("&a_email=" & URLEncode(sEMailA, False))
        sHTML.Append("&a_geb=" & URLEncode(sGeburtstag, False))


        ' Closes the href attribute and the opening tag. The trailing space becomes part of the
        ' link content.
        sHTML.Append(""">" & " ")

        If NurVorIMGSCR_JN = False Then
            ' useSmallImage picks which image is shown. When the chosen image is missing, the link
            ' falls back to the plain link text, not to the other image.
            If useSmallImage Then
                If sAdressCheckLinkGrafikKlein <> "" Then
                    sHTML.Append(sAdressCheckLinkGrafikKlein)
                Else
                    sHTML.Append(sAdressCheckLinkText)
                End If
            Else
                If sAdressCheckLinkGrafik <> "" Then
                    sHTML.Append(sAdressCheckLinkGrafik)
                Else
                    sHTML.Append(sAdressCheckLinkText)
                End If
            End If
            sHTML.Append("</a>")

            If UsePrefixSuffix = False Then
                sHTML.Append(vbCrLf & sAdressCheckEmailSuffix1)
            End If
        End If

        Return sHTML.ToString
    End Function

    Public Shared Function URLEncode(ByVal data As String, Optional ByVal usePlusRatherThanHexForSpace As Boolean = False) As String
        Dim sb As String = ""
        For i = 1 To data.Length
            'Get the char int rep.
            Dim c As Integer = Asc(Mid(data, i, 1))

            ' The nested IIf accepts codes 48-57, 65-90 and 97-122, which are '0'-'9', 'A'-'Z' and
            ' 'a'-'z' in ASCII.
            If (IIf(c >= 48 AndAlso c <= 57, True, IIf(c >= 65 AndAlso c <= 90, True, IIf(c >= 97 AndAlso c <= 122, True, False)))) Then
                sb = sb & Mid(data, i, 1)
            ElseIf c = 32 AndAlso usePlusRatherThanHexForSpace Then
                sb = sb & "+"
            Else
                'Insert the char as hex, precede it with %
                sb = sb & "%" & Hex(Asc(Mid(data, i, 1))).PadLeft(2, "0"c)
            End If
        Next

        Return sb
    End Function

    ''' <summary>
    ''' Writes the HTML into an MSHTML document and returns the body's outerText, i.e. the rendered
    ''' text with the tags removed. MakeBackup uses it to fill the plain-text columns. It needs the
    ''' MSHTML COM library on the machine.
    ''' </summary>
    Public Shared Function HtmlToText(ByVal html As String) As String
        Dim doc As New mshtml.HTMLDocument
        Dim doc2 As mshtml.IHTMLDocument2 = CType(doc, mshtml.IHTMLDocument2)
        doc2.write(html)
        Return doc2.body.outerText
    End Function

    ''' <summary>
    ''' Limits the user's backup rows in korrespondenz: while fewer than 100 exist, a new row is
    ''' inserted; otherwise the oldest one is reused. In both cases the mail's fields are then
    ''' written to that row in a single update.
    ''' </summary>
    Public Shared Sub MakeBackup(ByVal subject As String, ByVal projectNumber As String, ByVal permissionLevel As Integer, ByVal eTo As String, ByVal eCc As String, ByVal eBcc As String, ByVal content As String, ByVal asp As String)
        Try
            Dim sSQL As String = "SELECT Nummer, ALTATECNummer, Anwender, ProjektNummer, SicherheitsStufe, eFrom, eReturnPath, eReplyTo, ePfad, "
            sSQL = sSQL & "UnGelesenJN, COMPUTER, Status, Betreff, ASP, ASPNr, Ue50, Uhrzeit, "
            sSQL = sSQL & "Profilname, SpamPrio, DruckArt, eDate, eTo, eCc, eBCc, eText, eHTMLText From Korrespondenz where "
            ' Backup rows are told apart by ALTATECNummer -99999999 together with ePfad 'Backup'.
            ' Sorting by Uhrzeit puts the oldest first.
            sSQL = sSQL & "Anwender='" & SqlText(altatecClass.Username) & "' And ALTATECNummer=-99999999 And ePfad='Backup' Order By Uhrzeit;"

            Dim backupRow As DataRow = Nothing
            Dim sError As String = ""

            ' When the query returns Nothing, backupRow stays Nothing, reading its Nummer throws,
            ' and the catch drops the backup without notice.
            Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt Is Nothing Then
                    ' Example: with 99 backups a hundredth row is added. With 100, row 0 of the
                    ' Uhrzeit-sorted table, the oldest, is overwritten. Because its Uhrzeit is
                    ' then set to Now, the next call picks the next-oldest row.
                    If dt.Rows.Count < 100 Then
                        ' NewRow and Rows.Add only change the in-memory DataTable, which isn't
                        ' saved back. The row reaches the database through the parameterised
                        ' INSERT, and the in-memory copy only supplies the number for the update.
                        backupRow = dt.NewRow()
                        ' getZählerID supplies the next korrespondenz number, which becomes the
                        ' key that the later update addresses.
                        backupRow("Nummer") = altatecClass.getZählerID("Korrespondenz", "")
                        backupRow("ALTATECNummer") = -99999999
                        backupRow("Anwender") = altatecClass.Username
                        dt.Rows.Add(backupRow)
                        ' The new backup row is stored at once; the update below fills it.
                        Using con As New MySql.Data.MySqlClient.MySqlConnection(altatecClass.DB_ConnString), cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO korrespondenz (Nummer, ALTATECNummer, Anwender) VALUES (@n, -99999999, @u);", con)
                            cmd.Parameters.AddWithValue("@n", backupRow("Nummer")) : cmd.Parameters.AddWithValue("@u", altatecClass.Username)
                            con.Open() : cmd.ExecuteNonQuery()
                        End Using
                    Else
                        backupRow = dt(0)
                    End If
                End If

                ' Each entry pairs a type code with a column and a value for MakeUpdateString. The
                ' plain-text columns eText and Bemerkungen both get the HTML converted by
                ' HtmlToText, while eHTMLText keeps the original markup.
                Dim values As String() = {
                    altatecClass.MakeSQLSubString("T", "Betreff", subject),
                    altatecClass.MakeSQLSubString("DZ", "Uhrzeit", CStr(Now)),
                    altatecClass.MakeSQLSubString("T", "Projektnummer", projectNumber),
                    altatecClass.MakeSQLSubString("L", "SicherheitsStufe", CStr(permissionLevel)),
                    altatecClass.MakeSQLSubString("T", "ePfad", "Backup"),
                    altatecClass.MakeSQLSubString("L", "UnGelesenJN", CStr(0)),
                    altatecClass.MakeSQLSubString("T", "COMPUTER", altatecClass.Computer),
                    altatecClass.MakeSQLSubString("T", "STATUS", "Backup"),
                    altatecClass.MakeSQLSubString("L", "SpamPrio", CStr(0)),
                    altatecClass.MakeSQLSubString("T", "DruckArt", "E"),
                    altatecClass.MakeSQLSubString("T", "eTo", eTo),
                    altatecClass.MakeSQLSubString("T", "eCc", eCc),
                    altatecClass.MakeSQLSubString("T", "eBCc", eBcc),
                    altatecClass.MakeSQLSubString("T", "eText", HtmlToText(Trim(content))),
                    altatecClass.MakeSQLSubString("T", "Bemerkungen", HtmlToText(Trim(content))),
                    altatecClass.MakeSQLSubString("T", "eHTMLText", content),
                    altatecClass.MakeSQLSubString("T", "ASP", asp),
                    altatecClass.MakeSQLSubString("T", "ASPNr", altatecClass.gASPNummer)}

                ' The update targets the prepared row, or the oldest backup by Uhrzeit when that
                ' one is reused.
                Dim nummer As String = CStr(backupRow("Nummer"))
                altatecClass.SQLExecute(altatecClass.MakeUpdateString("korrespondenz", values, "Nummer", nummer), "", False)
            End Using
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try
    End Sub

    Public Shared Function ReplaceValuesInString(ByVal source As String, ByVal ticketNumber As String, ByVal aspNumber As String, ByVal aspName As String, ByVal altatecNumber As String, ByRef was As String) As String
        Dim result As String = source
        Try
            Dim link As String = ""
            Select Case altatecClass.gAnpassungsnummer
                Case "LANTELIX"
                    ' @@UPDATE@@ is tested first and returns at once, so a text holding both
                    ' markers keeps its @@UPDATELINK@@ unchanged.
                    If source.ToUpper.IndexOf("@@UPDATE@@") > -1 Then
                        link = "<a href="""
                        link = link & "http://www.vendor.example/zwischenupdate-anfordern/"
                        link = link & "?altatec_nr=" & altatecNumber
                        link = link & "&asp_id=" & aspNumber
                        link = link & "&ticket_nummer=" & ticketNumber
                        ' Only the contact name is URL-encoded here; the three numbers go into the
                        ' link as given.
                        link = link & "&asp_name=" & URLEncode(aspName, False)
                        link = link & """ target=""_blank""> "
                        link = link & "<img src=""" & altatecClass.gWAVPfad & "update_anfordern.jpg"" title=""Update anfordern"" alt=""Update anfordern"" style=""border-style: none""/></a>"

                        ' The ticket is flagged as soon as the marker is found, before any mail is
                        ' sent. A non-numeric ticket number becomes 0 through SqlNumber.
                        altatecClass.SQLExecute("UPDATE ticket SET UpdateJN=-1 WHERE Nummer=" & SqlNumber(ticketNumber) & ";", "", False)

                        was = "Updateformular"
                        Return Replace(source, "@@UPDATE@@", link, 1, -1, CompareMethod.Text)
                    End If

                    If source.ToUpper.IndexOf("@@UPDATELINK@@") > -1 Then
                        Dim updateUrl As String = ""
                        ' The download address comes from the Kundenstatus column of one fixed
                        ' adressen row; when that row is missing, a fixed default address is used.
                        ' A NULL Kundenstatus makes CStr throw, and the catch then returns source
                        ' with was unchanged.
                        Dim sSQL As String = "SELECT `Kundenstatus` FROM `adressen` WHERE `ALTATECNummer`=163;"
                        Dim sError As String = ""

                        Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                                updateUrl = CStr(dt(0)("Kundenstatus"))
                            Else
                                updateUrl = "http://vendor.example"
                            End If
                        End Using

                        was = "Updatelink"
                        Return Replace(source, "@@UPDATELINK@@", "<a href=""" & updateUrl & """><img src=""" & altatecClass.gWAVPfad & "update_download.jpg"" title=""Update Download"" alt=""Update Download"" style=""border-style: none""/></a>", 1, -1, CompareMethod.Text)
                    End If
            End Select
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Stores an address once per user as a Gruppen row of group EmailAddi, with the user name in
    ''' GruppennameE. The lookup turns a repeated call into a no-op, and a failed query that returns
    ''' Nothing also skips the insert.
    ''' </summary>
    Private Shared Sub addEmailAddi2(ByVal address As String)
        Dim sSQL As String = "SELECT Nummer, Gruppe, Gruppenname, GruppennameE From Gruppen"
        sSQL = sSQL & " where Gruppe='EmailAddi' And Gruppenname='" & SqlText(address) & "' And GruppennameE='" & SqlText(altatecClass.Username) & "';"
        Dim sError As String = ""

        Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If dt IsNot Nothing AndAlso dt.Rows.Count = 0 Then
                ' The new row takes the next Gruppen number from getZählerID and is inserted
                ' through MakeInsertString.
                Dim nummer As Long = altatecClass.getZählerID("Gruppen", "")
                Dim values As String() = {
                    altatecClass.MakeSQLSubString("L", "Nummer", CStr(nummer)),
                    altatecClass.MakeSQLSubString("T", "Gruppe", "EmailAddi"),
                    altatecClass.MakeSQLSubString("T", "Gruppenname", address),
                    altatecClass.MakeSQLSubString("T", "GruppennameE", altatecClass.Username)}
                altatecClass.SQLExecute(altatecClass.MakeInsertString("Gruppen", values), "", False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Splits a ';'-separated list and stores each trimmed entry. Each pass takes the text before
    ''' the first ';' and keeps the text after it, e.g. "a@x; b@y;" stores "a@x", then "b@y", and
    ''' the empty rest after the last ';' is skipped by the Trim test. A string without ';' is
    ''' stored as one entry. Errors, including a Nothing address, are swallowed.
    ''' </summary>
    Public Shared Sub AddEmailAddi(ByVal address As String)
        Try
            If address.IndexOf(";") <> 0 Then
                Do While address.IndexOf(";") <> -1
                    addEmailAddi2(Trim(Left(address, InStr(1, address, ";", CompareMethod.Binary) - 1)))
                    address = Right(address, Len(address) - InStr(1, address, ";", CompareMethod.Binary))
                Loop

                If address.Trim <> "" Then addEmailAddi2(Trim(address))
            Else
                addEmailAddi2(Trim(address))
            End If
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the finished mail HTML for a body. It picks a greeting according to textType, merges
    ''' the body into the account's signature template for the firm's language, fills
    ''' ##AdressCheck##, and points cid:myident image references to local files. E_View2 starts as
    ''' "", so an exception before the merge returns an empty string; a later one returns whatever
    ''' was built so far.
    ''' </summary>
    Public Shared Function E_View2(ByVal html As String, ByVal userMailAccount As String, ByVal altatecNumber As String, ByVal textType As Integer, Optional ByVal aspNumber As String = "") As String
        E_View2 = ""
        Try
            Dim sSQL As String = ""
            Dim sError As String = ""
            Dim sFertiger_Text As String = ""
            Dim sSignature1 As String = ""
            Dim sSignature2 As String = ""

            ' sMemo1 is the image folder: the Standardprofil subfolder of gWAVPfad when it exists,
            ' otherwise gWAVPfad itself. File names are later appended by concatenation, so the
            ' folder must end with a separator, which the trailing '\' provides in the first case.
            Dim sMemo1 As String = Path.Combine(gWAVPfad, "Standardprofil\")
            If DirExists(sMemo1, False) = False Then
                sMemo1 = gWAVPfad
            End If

            ' Stays True only when no firm row is found. A known firm clears it, and that decides
            ' further down whether ##AdressCheck## is filled with a link or simply removed.
            Dim JN_Adresscheck As Boolean = True

            Dim sSprache As String = ""

            sSQL = "SELECT BasisNr From Adressen WHERE ALTATECNummer=" & SqlNumber(altatecNumber) & ";"

            Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_Y Is Nothing Then
                    If dt_Y.Rows.Count > 0 Then
                        JN_Adresscheck = False
                        sSprache = dt_Y(0)("BasisNr").ToString
                    End If
                End If
            End Using

            ' BasisNr is read as the language: blank or "Deutsch" in any case selects German, and
            ' anything else selects English. An unknown firm therefore gets German.
            If sSprache = "" Or sSprache.ToUpper = "DEUTSCH" Then
                sSprache = "Deutsch"
            Else
                sSprache = "Englisch"
            End If

            Dim sGruss As String = ""

            ' The MFG registry value, default "1", switches the greeting on. CDbl throws on a
            ' non-numeric value, which ends the method with "".
            If IIf(CDbl(altatecClass.getREG("MFG", "1")) = 1, True, False) Then
                ' The contact-specific greeting for gASPNummer comes first, then the language's
                ' registry text, then the fixed German phrase when both are blank.
                sGruss = altatecClass.getASPAnredeGruss(altatecClass.gASPNummer)
                If sGruss.Trim = "" Then
                    sGruss = IIf(sSprache = "Deutsch", altatecClass.getREG("MFGText", "Mit freundlichen Grüßen"), altatecClass.getREG("MFGTextE", "Kind Regards"))

                    If sGruss.Trim = "" Then
                        sGruss = "Mit freundlichen Grüßen"
                    End If
                End If
            End If

            Dim sOrt As String = ""

            ' Under one customization code, when the greeting is still the default German phrase,
            ' a random text from the Gruppen rows of group MFG-Texte replaces it. Which Name1
            ' categories qualify depends on the firm's place and today's date, and the clauses are
            ' collected into one OR list.
            If gAnpassungsnummer = "LANTELIX" Then
                If sGruss = "Mit freundlichen Grüßen" Then
                    sSQL = "Select Ort from Adressen Where ALTATECNummer=" & SqlNumber(altatecNumber) & ";"

                    Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                        If Not dt_Y Is Nothing Then
                            If dt_Y.Rows.Count > 0 Then
                                sOrt = dt_Y(0)("Ort").ToString
                            End If
                        End If
                    End Using

                    sSQL = "SELECT Gruppenname From gruppen WHERE "
                    sSQL = sSQL & "Gruppe='" & "MFG-Texte" & "' AND ("
                    sSQL = sSQL & "Name1='" & "Immer" & "' Or "
                    ' Rows of category "Immer mit Ort" qualify only when the firm's Ort has more
                    ' than three characters and differs, ignoring case, from gFirmaOrt. Their
                    ' ##Ort## is later filled with that place.
                    If sOrt.Length > 3 Then
                        If sOrt.ToUpper <> gFirmaOrt.ToUpper Then
                            sSQL = sSQL & "Name1='" & "Immer mit Ort" & "' Or "
                        End If
                    End If

                    ' "dd.MM.yyyy" uses '.' as a literal, so Left(sDatun, 5) is always "dd.MM",
                    ' e.g. "22.12", whatever the culture.
                    Dim datum As Date = Date.Now
                    Dim sDatun As String = Date.Now.ToString("dd.MM.yyyy")

                    ' With Monday as the first day of the week, Weekday returns 1 for Monday and 5
                    ' for Friday.
                    If Weekday(datum, FirstDayOfWeek.Monday) = 1 Then
                        sSQL = sSQL & "Name1='" & "Montag" & "' Or "
                    End If

                    If Weekday(datum, FirstDayOfWeek.Monday) = 5 Then
                        sSQL = sSQL & "Name1='" & "Freitag" & "' Or "
                    End If

                    ' The four Select blocks are independent, so "20.12" falls into both
                    ' "01.12-20.12" and "20.12-24.12", and texts of both categories compete in the
                    ' random pick.
                    Select Case Left(sDatun, 5)

                        Case "01.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "02.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "03.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "04.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "05.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "06.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "07.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "08.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "09.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "10.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "11.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "12.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "13.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "14.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "15.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "16.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "17.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "18.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "19.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "
                        Case "20.12"
                            sSQL = sSQL & "Name1='" & "01.12-20.12" & "' Or "

                    End Select

                    Select Case Left(sDatun, 5)

                        Case "20.12"
                            sSQL = sSQL & "Name1='" & "20.12-24.12" & "' Or "
                        Case "21.12"
                            sSQL = sSQL & "Name1='" & "20.12-24.12" & "' Or "
                        Case "22.12"
                            sSQL = sSQL & "Name1='" & "20.12-24.12" & "' Or "
                        Case "23.12"
                            sSQL = sSQL & "Name1='" & "20.12-24.12" & "' Or "
                        Case "24.12"
                            sSQL = sSQL & "Name1='" & "20.12-24.12" & "' Or "
                    End Select

                    Select Case Left(sDatun, 5)

                        Case "25.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "26.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "27.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "28.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "29.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "30.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "
                        Case "31.12"
                            sSQL = sSQL & "Name1='" & "25.12-31.12" & "' Or "

                    End Select

                    Select Case Left(sDatun, 5)

                        Case "01.01"
                            sSQL = sSQL & "Name1='" & "01.01-05.01" & "' Or "
                        Case "02.01"
                            sSQL = sSQL & "Name1='" & "01.01-05.01" & "' Or "
                        Case "03.01"
                            sSQL = sSQL & "Name1='" & "01.01-05.01" & "' Or "
                        Case "04.01"
                            sSQL = sSQL & "Name1='" & "01.01-05.01" & "' Or "
                        Case "05.01"
                            sSQL = sSQL & "Name1='" & "01.01-05.01" & "' Or "
                    End Select

                    ' Every clause ends with " Or ", and the last one is cut before the bracket
                    ' closes. "Immer" is always present, so the bracket is never empty: on a
                    ' Monday with "03.12" and no qualifying place it reads (Name1='Immer' Or
                    ' Name1='Montag' Or Name1='01.12-20.12').
                    If Right(sSQL, 4) = " Or " Then sSQL = Left(sSQL, Len(sSQL) - 4)

                    sSQL = sSQL & ");"

                    Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                        If Not dt_Y Is Nothing Then
                            If dt_Y.Rows.Count > 0 Then
                                ' Random.Next(1, Count + 1) yields 1 to Count inclusive, e.g. 1, 2
                                ' or 3 for three rows, and the loop walks to that row. A blank
                                ' Gruppenname keeps the default greeting.
                                Dim Zufallswert As Integer = New Random().Next(1, dt_Y.Rows.Count + 1)

                                Dim iRow As Integer

                                iRow = 0
                                For Each dRow_Y As Object In dt_Y.Rows
                                    iRow = iRow + 1

                                    If iRow = Zufallswert Then
                                        If dRow_Y("Gruppenname").ToString.Trim = "" Then
                                        Else
                                            ' ##Ort## in the chosen text becomes the firm's place,
                                            ' which is "" when no firm row was found.
                                            sGruss = Replace(dRow_Y("Gruppenname") & "", "##Ort##", sOrt)
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End Using
                End If
            End If

            ' 1 and 2 append the greeting after two or four breaks. 3 puts it in place of the
            ' first gMFGText (LANTELIX only). 4 adds gAnrede and the greeting unless the registry
            ' switch turns this off. Other values leave html unchanged.
            Select Case textType
                Case 1
                    html = html & "<BR><BR>" & sGruss
                Case 2
                    html = html & "<BR><BR><BR><BR>" & sGruss
                Case 3
                    Select Case gAnpassungsnummer
                        Case "LANTELIX"
                            If Trim(sGruss) <> "" Then
                                ' Only the first occurrence of gMFGText, compared
                                ' case-insensitively, is swapped for the greeting plus two breaks.
                                ' An empty greeting leaves the text alone.
                                html = Replace(html, gMFGText, sGruss & "<BR><BR>", 1, 1, CompareMethod.Text)
                            End If
                    End Select
                Case 4
                    ' Case 4 appends gAnrede unless ZumSchlussKeinSgDuH_und_MFG_JN holds something
                    ' other than "0". The greeting is added only when MFG is exactly the string
                    ' "1".
                    If altatecClass.getREG("ZumSchlussKeinSgDuH_und_MFG_JN", "0") = "0" Then
                        If altatecClass.getREG("MFG", "1") = "1" Then
                            html = html & gAnrede & "<BR><BR><BR><BR>" & sGruss
                        Else
                            html = html & gAnrede & "<BR><BR><BR><BR>"
                        End If
                    End If
                Case 5

            End Select

            ' An account in "location | country" form, as getMailAccountName builds it, is split
            ' and matched on both Ort and Land. A plain name is matched on Ort alone.
            Dim mailAccounts() As String
            If userMailAccount.Contains(" | ") Then
                mailAccounts = userMailAccount.Split("|"c)
                sSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where Gruppe='POP3' AND Ort='" & SqlText(mailAccounts(0).Trim) & "' AND Land ='" & SqlText(mailAccounts(1).Trim) & "';"
            Else
                sSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where Gruppe='POP3' AND Ort='" & SqlText(userMailAccount) & "';"
            End If

            Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_Y Is Nothing Then
                    If dt_Y.Rows.Count > 0 Then
                        ' Memo columns 01 and 02 hold the German template and closing text, and 03
                        ' and 04 the English ones. Only the first matching row is used.
                        If sSprache = "Deutsch" Then
                            sSignature1 = dt_Y(0)("SonstigesMemo01").ToString
                            sSignature2 = dt_Y(0)("SonstigesMemo02").ToString
                        Else
                            sSignature1 = dt_Y(0)("SonstigesMemo03").ToString
                            sSignature2 = dt_Y(0)("SonstigesMemo04").ToString
                        End If
                    Else
                        ' Fallback when no account row matched: userMailAccount is taken as a user
                        ' name and matched against TEMP, and that user's first POP3 row supplies
                        ' the template.
                        sSQL = "Select SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04 from Gruppen Where "
                        sSQL = sSQL & "Gruppe='POP3' AND "
                        sSQL = sSQL & "TEMP='" & SqlText(userMailAccount) & "';"

                        Using dt_Z As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                            If Not dt_Z Is Nothing Then
                                ' When this also finds nothing, both signature parts stay "", and
                                ' the template below becomes just the text placeholder.
                                If dt_Z.Rows.Count = 0 Then
                                Else
                                    If sSprache = "Deutsch" Then
                                        sSignature1 = dt_Z(0)("SonstigesMemo01").ToString
                                        sSignature2 = dt_Z(0)("SonstigesMemo02").ToString
                                    Else
                                        sSignature1 = dt_Z(0)("SonstigesMemo03").ToString
                                        sSignature2 = dt_Z(0)("SonstigesMemo04").ToString
                                    End If
                                End If
                            End If
                        End Using
                    End If
                End If
            End Using

            ' The body is placed into this template. A template without the text placeholder,
            ' or a missing one, gets the body in front of it.
            sFertiger_Text = sSignature1
            If InStr(1, sFertiger_Text, "@#@Text@#@", CompareMethod.Binary) = 0 Then sFertiger_Text = "@#@Text@#@" & sFertiger_Text

            Select Case gAnpassungsnummer
                Case "LANTELIX"
                    ' Under one customization code, a logo file name in the template is swapped
                    ' for HTMLEmail1.png to HTMLEmail8.png, because Next(1, 9) excludes 9.
                    sFertiger_Text = Replace(sFertiger_Text, "logoink.jpg", "HTMLEmail" & New Random().Next(1, 9) & ".png")
            End Select

            Try
                ' A blank body discards the whole template, so the result is just the blank body.
                ' The inner Try only absorbs a Nothing html.
                If html.Trim = "" Then sFertiger_Text = "@#@Text@#@"
            Catch ex As Exception

            End Try

            ' Only the first placeholder receives the body and any further copies are removed. In
            ' the same way, the first @#@MFG@#@ receives the closing text from the second memo
            ' column and the rest are cleared.
            E_View2 = Replace(sFertiger_Text, "@#@Text@#@", html, 1, 1, CompareMethod.Binary)

            E_View2 = Replace(E_View2, "@#@Text@#@", "", 1, -1, CompareMethod.Binary)

            E_View2 = Replace(E_View2, "@#@MFG@#@", sSignature2, 1, 1, CompareMethod.Binary)
            E_View2 = Replace(E_View2, "@#@MFG@#@", "", 1, -1, CompareMethod.Binary)

            ' The link is built only for a known firm and a numeric aspNumber. If
            ' getAddressCheckEmailText returns "", the placeholder stays in the text; for an
            ' unknown firm it is removed.
            If InStr(1, E_View2, "##AdressCheck##", CompareMethod.Binary) <> 0 Then
                If JN_Adresscheck = False Then
                    If IsNumeric(aspNumber) Then
                        Dim sAdressCheck As String
                        sAdressCheck = getAddressCheckEmailText(altatecNumber, aspNumber, True, True, False)
                        If sAdressCheck.Trim <> "" Then
                            E_View2 = Replace(E_View2, "##AdressCheck##", sAdressCheck, 1, -1, CompareMethod.Binary)
                        End If
                    End If
                Else
                    E_View2 = Replace(E_View2, "##AdressCheck##", "", 1, -1, CompareMethod.Binary)
                End If
            End If
            Dim i As Integer

            ' Counting down from 20 matters because "cid:myident1" is a prefix of "cid:myident10"
            ' to "cid:myident19". Replacing 1 first would turn "cid:myident12" into
            ' "…HTMLEmail1.jpg2".
            For i = 20 To 1 Step -1
                If InStr(1, E_View2, "cid:myident" & i, CompareMethod.Binary) <> 0 Then
                    ' The extensions are tried in the order jpg, bmp, tif, gif. When no file
                    ' exists, the cid reference stays as it is.
                    If altatecClass.FileExists(sMemo1 & "HTMLEmail" & i & ".jpg") Then
                        E_View2 = Replace(E_View2, "cid:myident" & i, sMemo1 & "HTMLEmail" & i & ".jpg", 1, -1, CompareMethod.Binary)
                    Else
                        If altatecClass.FileExists(sMemo1 & "HTMLEmail" & i & ".bmp") Then
                            E_View2 = Replace(E_View2, "cid:myident" & i, sMemo1 & "HTMLEmail" & i & ".bmp", 1, -1, CompareMethod.Binary)
                        Else
                            If altatecClass.FileExists(sMemo1 & "HTMLEmail" & i & ".tif") Then
                                E_View2 = Replace(E_View2, "cid:myident" & i, sMemo1 & "HTMLEmail" & i & ".tif", 1, -1, CompareMethod.Binary)
                            Else
                                If altatecClass.FileExists(sMemo1 & "HTMLEmail" & i & ".gif") Then
                                    E_View2 = Replace(E_View2, "cid:myident" & i, sMemo1 & "HTMLEmail" & i & ".gif", 1, -1, CompareMethod.Binary)
                                End If
                            End If
                        End If

                    End If
                End If

            Next
        Catch ex As Exception
            Dim sMessage As String = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Relies on the MailAddress constructor: any exception, including those for Nothing or "",
    ''' gives False. Forms with a display name such as "Name &lt;a@b&gt;" are also accepted.
    ''' </summary>
    Public Shared Function IsValidEmailFormat(s As String) As Boolean
        Try
            Dim oMail As New MailAddress(s)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prefers the user's POP3 row flagged dblSonstigesP05=-1 and otherwise takes the first POP3
    ''' row by Gruppennummer. Everything from the first ':' on is cut off, so "x:y" yields "x". The
    ''' result is "" when the user has no row.
    ''' </summary>
    Private Shared Function getEmailFromGruppen(ByVal sUsername As String) As String
        Dim sEMail As String = ""

        Dim sSQL As String = "SELECT URL FROM gruppen Where "
        sSQL = sSQL & "Gruppe='POP3' And "
        sSQL = sSQL & "dblSonstigesP05=-1 And "
        sSQL = sSQL & "TEMP='" & SqlText(sUsername) & "' "
        sSQL = sSQL & "ORDER BY Gruppennummer;"

        Dim sError As String = ""

        Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    sEMail = dt.Rows(0)("URL").ToString
                End If
            End If
        End Using

        If sEMail.Trim = "" Then
            sSQL = "SELECT URL FROM gruppen Where Gruppe='POP3' And TEMP='" & SqlText(sUsername) & "' ORDER BY Gruppennummer;"

            Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        sEMail = dt.Rows(0)("URL").ToString
                    End If
                End If
            End Using
        End If


        If sEMail.Contains(":") Then
            sEMail = sEMail.Substring(0, sEMail.IndexOf(":"))
        End If

        Return sEMail
    End Function

    ''' <summary>
    ''' Reads the address stored for the user in S_User. A missing user row gives "".
    ''' </summary>
    Private Shared Function getEmailFromS_User(ByVal sUsername As String) As String
        Dim sEMail As String = ""

        Dim sSQL = "SELECT UserEMail From S_User WHERE Username='" & SqlText(sUsername) & "';"
        Dim sError As String = ""

        Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    sEMail = dt.Rows(0)("UserEMail").ToString
                End If
            End If
        End Using

        Return sEMail
    End Function

    ''' <summary>
    ''' Email legacy send.
    ''' </summary>
    ''' <param name="mail">The mail.</param>
    ''' <param name="attachments">The attachments as ObservableCollection(Of ListBoxAttachmentItem)</param>
    ''' <param name="bEntwurf">if set to <c>true</c> the mail will be stored and set as draft.</param>
    ''' <param name="bOeffnen">if set to <c>true</c> the mail will only be opened and not directly sent.</param>
    ''' <param name="SendeDatum">The send date.</param>
    ''' <param name="HTMLText">The HTML text.</param>
    ''' <returns>True</returns>
    Public Shared Function E_Send(mail As Mail, attachments As ObservableCollection(Of ListBoxAttachmentItem), bEntwurf As Boolean, bOeffnen As Boolean, SendeDatum As String, HTMLText As String) As Boolean
        Dim i As Integer = 0
        Dim image As String = ""
        Dim sNewHTML As String = ""
        Dim sPath As String = ""
        Dim MsgBody As String = ""
        Dim sTemp As String = ""
        Dim sALTATECNummerAdr As String = ""

        Dim allowed As Boolean = True

        sNewHTML = Replace(HTMLText, Chr(13) & Chr(10), "[% newline %]")
        sNewHTML = Replace(sNewHTML, "file:///", "")
        HTMLText = Replace(HTMLText, "file:///", "")

        ' Copied images go into a folder named by year and month, with a subfolder for the
        ' correspondence number. Both folders are created when missing.
        Dim sDir As String = Combine(sPath, DateTime.Now.ToString("yyyy_MM"))
        If Not Directory.Exists(sDir) Then
            Directory.CreateDirectory(sDir)
        End If
        sDir = Combine(sDir, mail.CorrespondenceNumber)
        If Not Directory.Exists(sDir) Then
            Directory.CreateDirectory(sDir)
        End If

        i = 1
        MsgBody = HTMLText
        Dim rndm As Integer = 0

        ' Walks the SRC= occurrences of the original HTML, moving i past each match. The 1000-pass
        ' counter ends the loop even if i stops advancing.
        Do Until MsgBody.ToUpper.IndexOf("SRC=", i) = -1
            rndm += 1
            If rndm > 1000 Then
                Exit Do
            End If

            ' Only quoted src values are handled, and sTemp becomes the text between the quotes,
            ' e.g. src="C:\img\a b.jpg" gives C:\img\a b.jpg.
            If Mid(MsgBody, InStr(i, UCase(MsgBody), "SRC=", CompareMethod.Binary) + 4, 1) = Chr(34) Then
            sTemp = Right(MsgBody, Len(MsgBody) - InStr(i, UCase(MsgBody), "SRC=", CompareMethod.Binary) - 4)
            sTemp = Left(sTemp, InStr(1, sTemp, Chr(34), CompareMethod.Binary) - 1)

            ' A relative src starting with ".." is mapped onto drive Z:, e.g. "..\img\a.jpg"
            ' becomes "Z:\img\a.jpg".
            If Left(sTemp, 2) = ".." Then
                sTemp = "Z:" & Right(sTemp, Len(sTemp) - 2)
            End If

            ' Remote http and https images are left alone. Paths inside gWAVPfad aren't copied,
            ' but their references are still shortened below.
            If InStr(sTemp, "http://", CompareMethod.Binary) = 0 And InStr(sTemp, "https://", CompareMethod.Binary) = 0 Then
                If InStr(sTemp, gWAVPfad, CompareMethod.Binary) = 0 Then
                    ' The copy's name is the source file name with spaces removed, e.g. "a b.jpg"
                    ' becomes "ab.jpg". The about:%%WAVPFAD%% placeholder is turned into gWAVPfad
                    ' before FileCopy reads the source.
                    Dim fileName As String = Path.GetFileName(sTemp).Replace(" ", "")
                    ' copy file to new location
                    Dim outFilepath As String = Combine(sDir, fileName)
                    sTemp = Replace(sTemp, Chr(34), "")
                    sTemp = Replace(sTemp, "%20", " ")
                    sTemp = sTemp.Replace("about:%%WAVPFAD%%", gWAVPfad)
                    FileCopy(sTemp, outFilepath)

                    ' image holds the lower-case file name without "htmlemail" and ".jpg", e.g.
                    ' "HTMLEmail3.jpg" gives "3".
                    image = Replace(Replace(LCase(fileName), "htmlemail", "", 1, -1, CompareMethod.Binary), ".jpg", "", 1, -1, CompareMethod.Binary)
                End If
                sTemp = Replace(sTemp, " ", "%20")
                ' Each variant of the full path, with '/' or '\' separators, is replaced in the
                ' rewritten HTML by its bare file name. "C:\img\a%20b.jpg" thus becomes
                ' "a%20b.jpg", and the following steps turn %20 in that name into '_'.
                sNewHTML = Replace(sNewHTML, sTemp, Right(sTemp, Len(sTemp) - InStrRev(sTemp, "/", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)
                sNewHTML = Replace(sNewHTML, sTemp, Right(sTemp, Len(sTemp) - InStrRev(sTemp, "\", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)
                sNewHTML = Replace(sNewHTML, Replace(sTemp, "\", "/"), Right(sTemp, Len(sTemp) - InStrRev(sTemp, "/", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)
                sNewHTML = Replace(sNewHTML, Replace(sTemp, "\", "/"), Right(sTemp, Len(sTemp) - InStrRev(sTemp, "\", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)

                sNewHTML = Replace(sNewHTML, sTemp, Right(sTemp, Len(sTemp) - InStrRev(sTemp, "/", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)
                sNewHTML = Replace(sNewHTML, sTemp, Right(sTemp, Len(sTemp) - InStrRev(sTemp, "\", -1, CompareMethod.Binary)), 1, -1, CompareMethod.Binary)

                sTemp = Right(sTemp, Len(sTemp) - InStrRev(sTemp, "\", -1, CompareMethod.Binary))
                sTemp = Right(sTemp, Len(sTemp) - InStrRev(sTemp, "/", -1, CompareMethod.Binary))
                sNewHTML = Replace(sNewHTML, sTemp, Replace(sTemp, "%20", "_"), 1, -1, CompareMethod.Binary)
                sTemp = Replace(sTemp, "/", "\")
            End If
            End If
            ' The next search starts one character after the current match.
            i = InStr(i, UCase(MsgBody), "SRC=") + 1
        Loop

        sNewHTML = Replace(sNewHTML, "[% newline %]", Chr(13) & Chr(10))
        ' Recipient lists are trimmed and given a trailing ';', so every entry is ';'-terminated,
        ' e.g. "a;b" becomes "a;b;".
        mail.MailTo = mail.MailTo.Trim
        mail.MailCc = mail.MailCc.Trim
        mail.MailBcc = mail.MailBcc.Trim

        If Not Microsoft.VisualBasic.Right(mail.MailTo, 1) = ";" Then mail.MailTo = mail.MailTo & ";"
        If Not Microsoft.VisualBasic.Right(mail.MailCc, 1) = ";" Then mail.MailCc = mail.MailCc & ";"
        If Not Microsoft.VisualBasic.Right(mail.MailBcc, 1) = ";" Then mail.MailBcc = mail.MailBcc & ";"

        Dim sendToASPNumber As Long = 0

        ' With no firm selected (gALTATECNummer "0"), the To list is looked up. When the lookup
        ' returns neither 0 nor 999999999, sendToASPNumber is copied into the global gASPNummer,
        ' which SendMail later stores as ASPNr.
        If gALTATECNummer = "0" Then
            Dim x As Long = 0

            sALTATECNummerAdr = mail.MailTo
            x = GetAltatecNummerByEmail(sALTATECNummerAdr, sendToASPNumber, "0")
            If Not x = 0 Then
                If Not x = 999999999 Then
                    gASPNummer = sendToASPNumber
                End If
            End If
        End If

        Return allowed
    End Function

    ''' <summary>
    ''' Inserts one attachments row per '|'-separated file in sDateien for correspondence
    ''' lKorrNummer, then sets attachmentjn=-1 on that korrespondenz row. Because of On Error Resume
    ''' Next, a failing step such as reading a file size or an insert is skipped, and execution goes
    ''' on with the next statement.
    ''' </summary>
    Private Shared Sub KorrAttachments(lKorrNummer As Long, sDateien As String, sPfad As String, sHTMLText As String)
        On Error Resume Next
        ' Anhänge in die Datenbank einfügen
        '***Subroutine zum Füllen der Attachmenttabelle mit den zum Korrespondenzsaz gehörenden Attachments

        If sDateien.Trim = "" Then
            Exit Sub
        End If

        Dim iAttachments As Object, iCounter As Integer, EMBEDDEDJN As Boolean, sDatName As String, SQL_String As String
        Dim objAccess As New SQLManager
        Dim sError As String = ""

        EMBEDDEDJN = False

        ' With sPfad given, every file is stored under that folder, rewritten to %%WAVPFAD%% plus
        ' the part after "\WAV\". Example: "D:\Daten\WAV\Backup\X" becomes "%%WAVPFAD%%Backup\X".
        If Trim(sPfad) <> "" Then  'unter Zwischenbericht zugefügte Anhänge sollen auf Backuppfad zeigen

            sPfad = "%%WAVPFAD%%" & Right(sPfad, Len(sPfad) - InStr(UCase(sPfad), "\WAV\", CompareMethod.Binary) - 4)
            iAttachments = Split(sDateien, "|", -1, CompareMethod.Binary)

            ' The query selects no real row. Its table only gates the loop and its rows aren't
            ' used.
            SQL_String = "SELECT * FROM attachments Where Nummer=-1;"
            Using dt As DataTable = altatecClass.getDataTable(SQL_String, sError, "")
                If Not dt Is Nothing Then
                    ' UBound - 1 skips the last element, so the list is expected to end with '|'.
                    ' "a.pdf|b.doc|" splits into three parts, and only a.pdf and b.doc are
                    ' processed.
                    For iCounter = 0 To UBound(iAttachments) - 1
                        If Trim(iAttachments(iCounter)) <> "" Then
                            objAccess.Add("L", "KorrNummer", lKorrNummer)
                            sDatName = iAttachments(iCounter)
                            ' Only the text after the last ':' is kept as the file name, which
                            ' removes a drive prefix.
                            If InStr(1, sDatName, ":", CompareMethod.Binary) <> 0 Then sDatName = Right(sDatName, Len(sDatName) - InStrRev(sDatName, ":", -1, CompareMethod.Binary))
                            objAccess.Add("T", "Dateiname", sDatName)

                            ' Dateityp is the upper-case extension, e.g. "report.pdf" gives "PDF".
                            ' A name without a dot yields the whole name, because InStrRev returns
                            ' 0.
                            objAccess.Add("T", "Dateityp", UCase(Right(sDatName, Len(sDatName) - InStrRev(sDatName, ".", -1, CompareMethod.Binary))))
                            If Right(sPfad, 1) <> Chr(92) Then sPfad = sPfad & Chr(92)
                            objAccess.Add("T", "Pfad", sPfad)

                            objAccess.Add("L", "Position", iCounter)

                            ' The size is read after %%WAVPFAD%% is swapped back to gWAVPfad, so
                            ' the stored Pfad and the real file location must agree.
                            Dim fileLength As Long = New System.IO.FileInfo(Replace(sPfad, "%%WAVPFAD%%", gWAVPfad) & sDatName).Length

                            objAccess.Add("L", "Dateigroesse", fileLength)
                            EMBEDDEDJN = False
                            ' A file counts as embedded when its name contains one of the fixed
                            ' inline image names, or when it appears anywhere in sHTMLText,
                            ' ignoring case.
                            If InStr(1, UCase(sDatName), "HTMLEMAIL1.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "HTMLEMAIL2.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "HTMLEMAIL3.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "HTMLEMAIL4.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "IMAGE001.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "IMAGE002.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "IMAGE003.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "IMAGE004.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                            If InStr(1, UCase(sDatName), "IMAGE005.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True

                            If InStr(1, sHTMLText, sDatName, CompareMethod.Text) <> 0 Then EMBEDDEDJN = True

                            objAccess.Add("L", "embeddedjn", EMBEDDEDJN)
                            objAccess.Insert("attachments")
                        End If
                    Next
                End If
            End Using

        Else

            iAttachments = Split(sDateien, "|", -1, CompareMethod.Binary)

            SQL_String = "SELECT Nummer FROM attachments Where Nummer=-1;"

            Using dt_Y As DataTable = altatecClass.getDataTable(SQL_String, sError, "")
                If Not dt_Y Is Nothing Then
                    For iCounter = 0 To UBound(iAttachments) - 1
                        Dim datei As String = "", dat As String = "", pfad As String = ""
                        Dim ext As String

                        If Trim(iAttachments(iCounter)) <> "" Then
                            'Typ Pfad prüfen
                            If InStr(UCase(iAttachments(iCounter)), "\WAV\", CompareMethod.Binary) <> 0 Then

                                'Pfad in die Attachments Tabelle rein
                                datei = "%%WAVPFAD%%" & Right(iAttachments(iCounter), Len(iAttachments(iCounter)) - InStr(UCase(iAttachments(iCounter)), "\WAV\", CompareMethod.Binary) - 4)

                                dat = Right(datei, Len(datei) - InStrRev(datei, "\", -1, CompareMethod.Binary))
                                pfad = Left(datei, InStrRev(datei, "\", -1, CompareMethod.Binary))
                            Else
                                dat = Right(iAttachments(iCounter), Len(iAttachments(iCounter)) - InStrRev(iAttachments(iCounter), "\", -1, CompareMethod.Binary))
                                pfad = Left(iAttachments(iCounter), InStrRev(iAttachments(iCounter), "\", -1, CompareMethod.Binary))
                            End If

                            If Trim(dat) <> "" Then

                                objAccess.Add("L", "KorrNummer", lKorrNummer)

                                objAccess.Add("T", "Dateiname", dat)
                                ext = UCase(Right(dat, Len(dat) - InStrRev(dat, ".", -1, CompareMethod.Binary)))
                                objAccess.Add("T", "Dateityp", ext)
                                objAccess.Add("T", "Pfad", pfad)
                                objAccess.Add("L", "Position", iCounter)
                                Dim fileLength As Long = New System.IO.FileInfo(Replace(pfad, "%%WAVPFAD%%", gWAVPfad) & dat).Length
                                objAccess.Add("L", "Dateigroesse", fileLength)
                                EMBEDDEDJN = False
                                ' In this branch only the fixed inline image names mark a file as
                                ' embedded, and sHTMLText isn't consulted.
                                If InStr(1, UCase(iAttachments(iCounter)), "HTMLEMAIL1.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "HTMLEMAIL2.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "HTMLEMAIL3.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "HTMLEMAIL4.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "IMAGE001.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "IMAGE002.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "IMAGE003.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "IMAGE004.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True
                                If InStr(1, UCase(iAttachments(iCounter)), "IMAGE005.JPG", CompareMethod.Binary) <> 0 Then EMBEDDEDJN = True

                                objAccess.Add("L", "embeddedjn", EMBEDDEDJN)
                                objAccess.Insert("attachments")
                            End If
                        End If
                    Next
                End If

            End Using

        End If

        ' Runs after both branches, however many inserts succeeded.
        SQL_String = "UPDATE korrespondenz SET attachmentjn=-1 WHERE Nummer=" & lKorrNummer & ";"
        SQLExecute(SQL_String, "", False)
    End Sub

    ''' <summary>
    ''' Creates and sends an Outlook MailItem directly. Body is set first and HTMLBody after it, so
    ''' the HTML version is what goes out. Errors are logged with the subject and not rethrown.
    ''' </summary>
    Private Shared Sub setEmailSend(sSubject As String, sBody As String, sTo As String, sCC As String, sAttachment As String, sALTATECNummer As String)
        Try
            Dim outlookApp As New Microsoft.Office.Interop.Outlook.Application
            Dim myMail As Microsoft.Office.Interop.Outlook.MailItem = outlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            myMail.Subject = sSubject
            myMail.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            myMail.Body = sBody
            myMail.HTMLBody = sBody
            myMail.To = sTo
            myMail.CC = sCC

            Dim aAttachment() As String

            ' Attachments arrive as a '|'-separated list; empty pieces, such as one after a
            ' trailing '|', are skipped.
            aAttachment = sAttachment.Split("|"c)
            For Each Datei As String In aAttachment
                If Datei <> "" Then
                    myMail.Attachments.Add(Datei, Type.Missing, Type.Missing, Type.Missing)
                End If
            Next

            ' ConversationIndex is read before Send, because the item can't be accessed reliably
            ' once Outlook has sent it. It is then passed with the firm number and user to
            ' OLEntryIDVorhandenJN.
            Dim ConversationIndex As String = myMail.ConversationIndex
            myMail.Send()
            altatecExchangeSyncStart.OLEntryIDVorhandenJN(ConversationIndex, CLng(sALTATECNummer), altatecClass.Username)

        Catch ex As Exception
            WriteErrLog(ex, "setEmailSend", sSubject)
        End Try
    End Sub

    ''' <summary>
    ''' A sender containing '@' is used as it is. Anything else is replaced by the user's account
    ''' address from Gruppen.
    ''' </summary>
    Private Shared Function getSender(sender As String, user As String) As String
        If Not sender.Contains("@") Then
            Return getEmailFromGruppen(user)
        Else
            Return sender
        End If
    End Function

    ''' <summary>
    ''' Finds the SMTP settings for a user. An account in "location | country" form is reduced to
    ''' its location, e.g. "A | DE" becomes "A". The exact account row is tried first, then the
    ''' user's first POP3 row. When neither exists, an optional message is shown and Nothing is
    ''' returned.
    ''' </summary>
    Private Shared Function getSMTPWerte(ByVal sUsername As String, ByVal sUserEmailAdr As String, Optional ByVal bMeldungJN As Boolean = True) As SMTPSettings
        Dim sSQL As String
        Dim sError As String = ""

        Dim sORT As String = ""

        If sUserEmailAdr.Contains("|") Then
            sORT = Microsoft.VisualBasic.Left(sUserEmailAdr, InStr(1, sUserEmailAdr, "|", CompareMethod.Binary) - 1)
            sORT = Microsoft.VisualBasic.Trim(sORT)
        Else
            sORT = sUserEmailAdr
        End If

        ' The aliases map Gruppen columns to SMTP fields: Ort is the sender address, Beschreibung
        ' the server, and SMTPKennwort and SMTPUsername the credentials.
        sSQL = "SELECT SMTPComputer, Ort as SMTPEmailAdr, Beschreibung as SMTPServer, SMTPKennwort as SMTPPWD, SMTPUsername as SMTPUser FROM gruppen WHERE "
        sSQL = sSQL & "Gruppe='POP3' AND "
        sSQL = sSQL & "TEMP='" & SqlText(sUsername) & "' AND "
        sSQL = sSQL & "Ort='" & SqlText(sORT) & "';"

        Using dt_Y As DataTable = altatecClass.getDataTable(sSQL, sError, "")
            If Not dt_Y Is Nothing AndAlso dt_Y.Rows.Count > 0 Then
                Dim mail As String = dt_Y(0)("SMTPEmailAdr").ToString
                Dim server As String = dt_Y(0)("SMTPServer").ToString
                Dim password As String = dt_Y(0)("SMTPPWD").ToString
                Dim user As String = dt_Y(0)("SMTPUser").ToString
                Dim computer As String = dt_Y(0)("SMTPComputer").ToString
                Return New SMTPSettings(mail, server, password, user, computer)
            End If

            sSQL = "SELECT SMTPComputer, Ort as SMTPEmailAdr, Beschreibung as SMTPServer, SMTPKennwort as SMTPPWD, SMTPUsername as SMTPUser FROM gruppen WHERE "
            sSQL = sSQL & "Gruppe='POP3' AND "
            sSQL = sSQL & "TEMP='" & SqlText(sUsername) & "';"

            Using dt_X As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt_X Is Nothing AndAlso dt_X.Rows.Count > 0 Then
                    Dim mail As String = dt_X(0)("SMTPEmailAdr").ToString
                    Dim server As String = dt_X(0)("SMTPServer").ToString
                    Dim password As String = dt_X(0)("SMTPPWD").ToString
                    Dim user As String = dt_X(0)("SMTPUser").ToString
                    Dim computer As String = dt_X(0)("SMTPComputer").ToString
                    Return New SMTPSettings(mail, server, password, user, computer)
                End If

                If bMeldungJN Then
                    MsgBox2("Ihr Emailaccount ist nicht konfiguriert!" & vbCrLf & "Email kann nicht versendet werden!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                End If

                Return Nothing
            End Using

        End Using
    End Function
    ''' <summary>
    ''' True only when a row with this number exists and has STATUS 'Entwurf'. A missing row,
    ''' another status or a failed query gives False.
    ''' </summary>
    Private Shared Function isDraftAwailable(correspondenceNumber As Object) As Boolean
        Dim sSQL As String = "SELECT Nummer From korrespondenz WHERE Nummer=" & correspondenceNumber & " AND STATUS='Entwurf';"
        Dim sErr As String = ""

        Using dt As DataTable = altatecClass.getDataTable(sSQL, sErr, "")
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    Return True
                End If
            End If
        End Using


        Return False
    End Function

    ''' <summary>
    ''' Truncates the value to the column's length from TableInfo, e.g. a 300-character subject into
    ''' a 255-character column keeps 255. A column name missing from the dictionary throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private Shared Sub addAlignedColumn(ByVal sql As SQLManager, ByVal columnLengths As Dictionary(Of String, Integer), ByVal columnName As String, ByVal value As String)
        sql.Add("T", columnName, Left(value, columnLengths(columnName)))
    End Sub

    ''' <summary>
    ''' Writes the correspondence row. With gEMailPrg 2, Outlook sends the mail right away. With 9,
    ''' the row is queued with SMTP settings and status 'Noch nicht gesendet!'. Errors are logged,
    ''' and shown only for LANTELIX.
    ''' </summary>
    Public Shared Sub SendMail(mail As Mail)
        Try
            Dim sSQL As String
            Dim sError As String = ""

            Dim sql As New SQLManager
            With sql
                .Table = "korrespondenz"
            End With
            ' Column lengths for korrespondenz, used by addAlignedColumn so text values fit their
            ' columns.
            Dim columns As Dictionary(Of String, Integer) = TableInfo.GetColumnLengths("korrespondenz")

            ' A mail that isn't a draft and doesn't match a stored draft gets its row created
            ' first, with a fresh number when it is 0 and only Nummer filled. The mode then
            ' switches to Update, so the final Execute fills that row. A stored draft is updated
            ' in place and becomes the sent mail.
            If Not mail.IsDraft Then
                If Not isDraftAwailable(mail.CorrespondenceNumber) Then
                    sql.Mode = ExecutionMode.Add
                    If mail.CorrespondenceNumber = 0 Then
                        mail.CorrespondenceNumber = getZählerID("korrespondenz", "")
                    End If
                    sql.Add("L", "Nummer", mail.CorrespondenceNumber)
                    sql.Execute()
                    sql.Mode = ExecutionMode.Update
                Else
                    sql.Mode = ExecutionMode.Update
                    sql.ColumnIDValue = mail.CorrespondenceNumber
                End If
            Else
                ' A draft keeps its row when one exists. Otherwise Add mode takes a new number,
                ' and the row is inserted with all its columns by the final Execute.
                sSQL = "SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";"

                Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then
                            sql.Mode = ExecutionMode.Update
                        Else
                            sql.Mode = ExecutionMode.Add
                            mail.CorrespondenceNumber = getZählerID("korrespondenz", "")
                            sql.Add("L", "Nummer", mail.CorrespondenceNumber)
                        End If
                    End If
                End Using
            End If

            ' With gEMailPrg 2, Outlook sends the mail before the row is written. 999999999 stands
            ' in for the firm number when none is selected, the same value the row receives below.
            If gEMailPrg = 2 Then
                If gALTATECNummer = 0 Then
                    setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, "999999999")
                Else
                    setEmailSend(mail.Subject, mail.HTML, mail.MailTo, mail.MailCc, mail.Attachment, gALTATECNummer)
                End If

                ' eCc is always written. Cc and eBCc are written only when longer than one
                ' character, so a lone ';' left by E_Send is skipped.
                sql.Add("M", "eCc", mail.MailCc)
                If mail.MailCc.Length > 1 Then sql.Add("M", "Cc", mail.MailCc)
                If mail.MailBcc.Length > 1 Then sql.Add("M", "eBCc", mail.MailBcc)

                sql.Add("L", "EMAIL_HTML_JN", "-1")
                sql.Add("L", "EMAIL_SHTML_JN", "0")

                sql.Add("T", "KZ", "EM")
            ElseIf gEMailPrg = 9 Then
                Dim smtpWerte As SMTPSettings

                ' mail.From may be in "location | country" form; getSMTPWerte looks the account up
                ' by its location part and shows a message when none is configured.
                smtpWerte = getSMTPWerte(mail.Username, mail.From, True)
                smtpWerte.Mail = smtpWerte.Mail.Trim

                ' Each SMTP field is truncated to its column length. The account address is
                ' written as sender, reply address and return path alike.
                addAlignedColumn(sql, columns, "SMTP_USER", smtpWerte.User)
                addAlignedColumn(sql, columns, "SMTP_PWD", smtpWerte.Password)
                addAlignedColumn(sql, columns, "SMTP_SERVER", smtpWerte.Server)
                addAlignedColumn(sql, columns, "SMTP_EMAIL", smtpWerte.Mail)
                addAlignedColumn(sql, columns, "SMTP_EMAILANTWORT", smtpWerte.Mail)
                addAlignedColumn(sql, columns, "eFrom", smtpWerte.Mail)
                addAlignedColumn(sql, columns, "eReturnPath", smtpWerte.Mail)
                addAlignedColumn(sql, columns, "eReplyTo", smtpWerte.Mail)

                mail.MailTo = Trim(mail.MailTo)
                ' A trailing ';' is removed before storing, e.g. "a;b;" becomes "a;b". A list that
                ' is blank after trimming adds no eTo column.
                If Microsoft.VisualBasic.Right(mail.MailTo, 1) = ";" Then mail.MailTo = Left(mail.MailTo, Len(mail.MailTo) - 1)
                If Trim(mail.MailTo) <> "" Then sql.Add("M", "eTo", mail.MailTo)

                mail.MailCc = Trim(mail.MailCc)
                If Microsoft.VisualBasic.Right(mail.MailCc, 1) = ";" Then mail.MailCc = Left(mail.MailCc, Len(mail.MailCc) - 1)
                If Trim(mail.MailCc) <> "" Then sql.Add("M", "eCc", mail.MailCc)

                If Trim(mail.MailCc) <> "" Then addAlignedColumn(sql, columns, "Cc", mail.MailCc)

                mail.MailBcc = Trim(mail.MailBcc)
                If Microsoft.VisualBasic.Right(mail.MailBcc, 1) = ";" Then mail.MailBcc = Left(mail.MailBcc, Len(mail.MailBcc) - 1)
                If Trim(mail.MailBcc) <> "" Then sql.Add("M", "eBcc", mail.MailBcc)

                sql.Add("L", "EMAIL_HTML_JN", "-1")
                sql.Add("L", "EMAIL_SHTML_JN", "0")

                addAlignedColumn(sql, columns, "Profilname", mail.ProfileName)

                ' A missing creation date becomes Now. The send and completion dates are written
                ' as Nothing, leaving the mail unsent.
                If Not IsDate(mail.CreationDate) Then mail.CreationDate = Now
                sql.Add("DZ", "DATUM_Erstelle", mail.CreationDate)
                sql.Add("DZ", "DATUM_Senden", Nothing)
                sql.Add("DZ", "DATUM_Fertig", Nothing)

                ' ReadReply is stored as "1" or "0" in Ue49.
                sql.Add("L", "Ue49", IIf(mail.ReadReply, "1", "0"))
                sql.Add("T", "DruckArt", "E")

                ' H, N, blank and L map to High, Normal, Normal and Low. Any other value adds no
                ' Importance column.
                Select Case mail.Prio
                    Case "H"
                        sql.Add("T", "Importance", "High")

                    Case "N", ""
                        sql.Add("T", "Importance", "Normal")

                    Case "L"
                        sql.Add("T", "Importance", "Low")

                End Select

                ' SendFromThisClient forces this machine's name. An account with a blank computer
                ' falls back to it as well.
                If mail.SendFromThisClient Then smtpWerte.Computer = Computer
                If smtpWerte.Computer.Trim = "" Then
                    sql.Add("T", "COMPUTER", Computer)
                Else
                    sql.Add("T", "COMPUTER", smtpWerte.Computer)
                End If

                If mail.ProjectNumber <> 0 Then sql.Add("T", "Projektnummer", mail.ProjectNumber)

                sql.Add("T", "KZ", "EA")

                ' A non-draft is queued in Postausgang with status 'Noch nicht gesendet!', and a
                ' draft is filed under Entwurf.
                If Not mail.IsDraft Then
                    sql.Add("T", "STATUS", "Noch nicht gesendet!")
                    sql.Add("T", "ePfad", "Postausgang")
                Else
                    sql.Add("T", "STATUS", "Entwurf")
                    sql.Add("T", "ePfad", "Entwurf")
                End If

                If Trim(mail.PlainText) <> "" Then sql.Add("M", "eText", mail.PlainText)

                If mail.HTML.Trim <> "" Then sql.Add("M", "eHTMLText", mail.HTML)
            End If

            ' The common columns are added only when the query runs and returns a table. The row
            ' need not exist yet, because in Add mode the insert happens at Execute.
            sSQL = "SELECT Nummer FROM korrespondenz where Nummer=" & mail.CorrespondenceNumber & ";"

            Using dt As DataTable = altatecClass.getDataTable(sSQL, sError, "")
                If Not dt Is Nothing Then

                    ' 999999999 is written when no firm is selected, matching the value passed to
                    ' Outlook above.
                    If gALTATECNummer = 0 Then
                        sql.Add("L", "ALTATECNummer", 999999999)
                    Else
                        sql.Add("L", "ALTATECNummer", gALTATECNummer)
                    End If

                    sql.Add("T", "Anwender", Trim(altatecClass.Username))
                    If gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columns, "Anwender_Telefon", gUserTelefon)
                    If gUserTelefon.Trim <> "" Then addAlignedColumn(sql, columns, "Anwender_Telefax", gUserTelefon)
                    sql.Add("L", "ASPNr", gASPNummer)
                    If Trim(mail.CorrespondenceNumber) <> 0 Then addAlignedColumn(sql, columns, "ASP", mail.CorrespondenceName)

                    ' HohePrio is written as 0 in both branches. Priority appears only as
                    ' Importance, which only the SMTP branch sets.
                    Dim prioWert As Integer = 0

                    sql.Add("L", "HohePrio", prioWert)
                    sql.Add("L", "SicherheitsStufe", mail.PermissionLevel)

                    If mail.Subject.Trim <> "" Then addAlignedColumn(sql, columns, "Betreff", mail.Subject)
                    If mail.MailTo.Trim <> "" Then
                        sql.Add("M", "WordPfad_TelefaxNummer", mail.MailTo)
                    End If

                    sql.Add("DZ", "Uhrzeit", Now())

                    ' Bemerkungen takes the plain text when it has content, and the notes
                    ' otherwise.
                    If mail.Notes.Trim <> "" Or mail.PlainText <> "" Then
                        If mail.PlainText.Trim = "" Then
                            sql.Add("M", "Bemerkungen", mail.Notes)
                        Else
                            sql.Add("M", "Bemerkungen", mail.PlainText)
                        End If
                    End If

                    If Trim(mail.Attachment) <> "" Then sql.Add("M", "AttachmentFiles", mail.Attachment)

                End If
            End Using

            ' The final Execute is keyed on Nummer: in Add mode it inserts the row, and in Update
            ' mode it updates the row with that number.
            sql.ColumnID = "Nummer"
            sql.ColumnIDValue = mail.CorrespondenceNumber


            sql.Execute()

        Catch ex As Exception
            ' The log entry carries the correspondence number. Only under one customization code
            ' is the error also shown to the user.
            altatecClass.WriteErrLog(ex, "SendMail", "Zeile: 17000" & vbCrLf & mail.CorrespondenceNumber)
            If gAnpassungsnummer = "LANTELIX" Then
                MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value fits inside '...', e.g. "it's" becomes "it''s".
    ''' Concatenating "" first turns Nothing into "".
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value & "", "'", "''")
    End Function

    ''' <summary>
    ''' Returns the text unchanged when IsNumeric accepts it, and "0" otherwise, so "abc" or ""
    ''' becomes 0 in the query.
    ''' </summary>
    Private Shared Function SqlNumber(ByVal value As String) As String
        If IsNumeric(value) Then
            Return value
        Else
            Return "0"
        End If
    End Function

End Class
