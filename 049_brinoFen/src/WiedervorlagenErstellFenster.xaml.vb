' Provides a dialog for creating or editing a follow-up record ("Wiedervorlage") for a customer
' contact. On Loaded, the dialog fills its fields from the shared WiedervorlageVariablen, builds
' the employee list and the contact list, and shows the recipient's appointments for the reminder
' date. Speichern checks the input and then either writes an UPDATE on table wiedervorlage for an
' existing ID, or copies every field into the shared altatecSET_WV.Instance and calls RunSaveWV.
' Edit handlers re-enable the save button. Once mGeladenJN is set, they also reload the
' appointment grid. Option Compare Text makes every = and <> on strings in this file
' case-insensitive, including those inside lambdas.
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls

Public Class WiedervorlagenErstellFenster
    Implements INotifyPropertyChanged

    Const HIGH_PRIORITY As Integer = 3
    Const MIDDLE_PRIORITY As Integer = 2
    Const LOW_PRIORITY As Integer = 1

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Property Ansprechpartner As New List(Of String)
    Property ASPListe As New List(Of ASPEintrag2)
    Dim tools As ImageHelper
    ''' <summary>
    ''' Becomes True only at the end of wvWindow_Loaded, so selection and date handlers fired while
    ''' the fields are first being filled do not reload the appointment grid.
    ''' </summary>
    Dim mGeladenJN As Boolean = False
    ''' <summary>
    ''' Error flag for a save. Speichern resets it, and only the catch block in WVSpeichern sets it.
    ''' Speichern reads it afterwards to decide its return value.
    ''' </summary>
    Dim mWVFehler As Boolean = False

    Public Sub New()
        ' DataContext is set before InitializeComponent, so bindings created by the XAML resolve
        ' against this window's own properties.
        Me.DataContext = Me
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Passed as the second argument to every getDataTable call in this class; nothing here assigns
    ''' it.
    ''' </summary>
    Dim s As String

    Private Sub wvWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles wvWindow.Loaded

        ' Empty sender or recipient defaults to the logged-in user, so the combo Loaded handlers
        ' can preselect that user.
        If String.IsNullOrEmpty(WiedervorlageVariablen.sVonMA) Then WiedervorlageVariablen.sVonMA = altatecClass.Username
        If String.IsNullOrEmpty(WiedervorlageVariablen.sAnMA) Then WiedervorlageVariablen.sAnMA = altatecClass.Username
        If IsDate(WiedervorlageVariablen.sErinnernUm) Then
            ' The time field takes the passed reminder time if it parses as a date, otherwise the
            ' current time, in both cases passed through MakeGeradeUhrzeit.
            ErinnernZeitRDTP.Text = altatecClass.MakeGeradeUhrzeit(WiedervorlageVariablen.sErinnernUm)
        Else
            ErinnernZeitRDTP.Text = altatecClass.MakeGeradeUhrzeit(DateTime.Now)
        End If
        If IsDate(WiedervorlageVariablen.sErinnernAm) Then
            ErinnernRDTP.Text = Format(CDate(WiedervorlageVariablen.sErinnernAm), "dd.MM.yyyy")
        Else
            ErinnernRDTP.Text = Format(DateTime.Now, "dd.MM.yyyy")
        End If
        If IsDate(WiedervorlageVariablen.sFaelligAm) Then
            FaelligRDTP.Text = Format(CDate(WiedervorlageVariablen.sFaelligAm), "dd.MM.yyyy")
        Else
            FaelligRDTP.Text = Format(DateTime.Now, "dd.MM.yyyy")
        End If

        BetreffTB.Text = WiedervorlageVariablen.sBetreff
        BemerkTB.Text = WiedervorlageVariablen.sBemerkung

        LadeAnsprechpartner(WiedervorlageVariablen.sALTATECNummer, WiedervorlageVariablen.sASPName)

        ' With no contact name given, the name is looked up from sASPNummer, so the combo text
        ' still shows a contact when only the number was supplied.
        If WiedervorlageVariablen.sASPName.Trim = "" Then ASPRCB.Text = getASPName(WiedervorlageVariablen.sASPNummer, 0, "") Else ASPRCB.Text = WiedervorlageVariablen.sASPName

        AltatecNrTB.Value = WiedervorlageVariablen.sALTATECNummer

        ' The company name is looked up by customer number only when no name was handed over.
        If WiedervorlageVariablen.sFirmenbezeichnung.Trim = "" Then FBTB.Text = getFirmaName(WiedervorlageVariablen.sALTATECNummer, "", "") Else FBTB.Text = WiedervorlageVariablen.sFirmenbezeichnung

        Dim strSQL As String

        ' The project description is looked up only when a project number exists but no
        ' description was passed. Without a number, both project fields are cleared.
        If Not WiedervorlageVariablen.sProjektNr.Trim = "" Then
            If WiedervorlageVariablen.sProjektbeschreibung.Trim = "" Then ProjektBeschrTB.Text = getProjektbezeichnung(WiedervorlageVariablen.sProjektNr) Else ProjektBeschrTB.Text = WiedervorlageVariablen.sProjektbeschreibung
            ProNrTB.Text = WiedervorlageVariablen.sProjektNr
        Else
            ProjektBeschrTB.Text = ""
            ProNrTB.Text = ""
        End If

        strSQL = "select `Username`, `Nummer`, `Anrede` from s_user where anwenderinaktiv=0 order by username;"

        Try
            Dim oc As New ObservableCollection(Of UserSelectionItem)

            Using dt As DataTable = getDataTable(strSQL, s, "")
                For i = 0 To dt.Rows.Count - 1
                    Dim sAnrede As String = ""
                    Dim sNummer As String = ""
                    Dim aBitmap As BitmapImage = New BitmapImage()

                    Dim sName As String = dt.Rows(i)("Username").ToString
                    sNummer = dt.Rows(i)("Nummer").ToString
                    sAnrede = dt.Rows(i)("Anrede").ToString

                    ' The employee photo path is built from BilderPfad, the database name read
                    ' from the registry (with a default), "_s_user" and the user number. When no
                    ' such file exists, a generic image is chosen from the salutation.
                    If (FileExists(BilderPfad & "\" & getREG("ODBCDBName", "altatec_vk_entw") & "_s_user" & sNummer & ".jpg")) Then
                        aBitmap = New BitmapImage(New Uri(BilderPfad & "\" & getREG("ODBCDBName", "altatec_vk_entw") & "_s_user" & sNummer & ".jpg"))
                    Else
                        Dim sA As String = sAnrede.ToUpper

                        ' Anrede is uppercased first and Option Compare Text applies as well, so
                        ' "herr" or "Herr" both pick the male image. Any other salutation,
                        ' including empty, gets the mixed image.
                        If sA = "HERR" Then
                            aBitmap = New ImageConverter().Convert("male.gif")
                        ElseIf sA = "FRAU" Then
                            aBitmap = New ImageConverter().Convert("female.gif")
                        Else
                            aBitmap = New ImageConverter().Convert("male_female.gif")
                        End If
                    End If

                    oc.Add(New UserSelectionItem With {.Bild = aBitmap,
                                                   .Name = dt.Rows(i)("Username")})
                Next
            End Using

            ' Both employee combos share one collection, so the same users and pictures appear as
            ' sender and recipient.
            vonMitarbRCB.ItemsSource = oc
            anMitarbRCB.ItemsSource = oc

            If WiedervorlageVariablen.sVonMA.Trim = "" Then vonMitarbRCB.Text = altatecClass.Username
            If WiedervorlageVariablen.sAnMA.Trim = "" Then anMitarbRCB.Text = altatecClass.Username
        Catch ex As Exception
            ' On failure both combos get empty collections rather than Nothing, so the combo
            ' Loaded handlers can still cast ItemsSource and call Where on it.
            vonMitarbRCB.ItemsSource = New ObservableCollection(Of UserSelectionItem)
            anMitarbRCB.ItemsSource = New ObservableCollection(Of UserSelectionItem)
            MsgBox2("Die Mitarbeiterliste konnte nicht geladen werden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End Try

        Try
            Dim as_sp As String = ""

            ' The contact list is rebuilt with a resolved name: the passed name, or the one looked
            ' up from sASPNummer. LadeAnsprechpartner can then select the matching entry. Errors
            ' here are ignored and leave the earlier list in place.
            If WiedervorlageVariablen.sASPName.Trim = "" Then
                as_sp = getASPName(WiedervorlageVariablen.sASPNummer, 0, "")
            Else
                as_sp = WiedervorlageVariablen.sASPName
            End If

            LadeAnsprechpartner(WiedervorlageVariablen.sALTATECNummer, as_sp)
        Catch ex As Exception
        End Try

        ' Maps the passed priority onto the three check boxes; values other than 1 to 3 leave them
        ' as they are.
        setPriorityButtons(WiedervorlageVariablen.sPrio)

        WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen

        ' From here on, recipient and reminder-date changes reload appointments; the first load is
        ' done explicitly on the next line.
        mGeladenJN = True

        TermineLaden()

        ' In update mode the save button is hidden, so saving happens through F2, F4 or WeiterB,
        ' all of which call Speichern.
        If WiedervorlageVariablen.Insert_Update = "Update" Then SpeichernB.Visibility = Visibility.Collapsed

    End Sub

    ''' <summary>
    ''' Fills ASPRCB with the customer's contacts in two display forms, separated by a dashed entry,
    ''' and selects the entry whose FB1 equals sASPName. If the query returns Nothing, the combo and
    ''' picture are left untouched.
    ''' </summary>
    Private Sub LadeAnsprechpartner(ByVal sALTATECNummer As String, ByVal sASPName As String)
        ' Selects number, customer number and both names for all contacts stored under the given
        ' customer number (column emisnummer). The number column's name is produced by
        ' DBFelderUmlauteConverter.
        Dim DTAsp As SafeDataTable = getDataTable("select " & DBFelderUmlauteConverter("Zähler") & ", ALTATECNummer, AnsprechpartnerNachname, AnsprechpartnerVorname " &
                        "FROM ansprechpartner " &
                        "where emisnummer = '" & MySqlHelper.EscapeString(sALTATECNummer) & "';", s, "")

        If DTAsp Is Nothing Then Exit Sub
        Dim aspList As New List(Of ASPEintrag2)

        For Each row In DTAsp.Rows
            If Not IsDBNull(row) Then
                Dim currentASP As New ASPEintrag2
                currentASP.ASPNummer = row(0)
                currentASP.ALTATECNummer = row(1)
                currentASP.Nachname = row(2)
                currentASP.Vorname = row(3)

                ' Only the last branch assigns FB1, in the form "Nachname, Vorname". The other
                ' three combinations assign nothing, so such a contact is kept only if FB1 already
                ' holds text.
                If String.IsNullOrWhiteSpace(currentASP.Vorname) And String.IsNullOrWhiteSpace(currentASP.Nachname) Then
                ElseIf Not String.IsNullOrWhiteSpace(currentASP.Vorname) And String.IsNullOrWhiteSpace(currentASP.Nachname) Then
                ElseIf String.IsNullOrWhiteSpace(currentASP.Vorname) And Not String.IsNullOrWhiteSpace(currentASP.Nachname) Then
                ElseIf Not String.IsNullOrWhiteSpace(currentASP.Vorname) And Not String.IsNullOrWhiteSpace(currentASP.Nachname) Then
                    currentASP.FB1 = currentASP.Nachname & ", " & currentASP.Vorname
                End If

                If Not String.IsNullOrEmpty(currentASP.FB1) Then aspList.Add(currentASP)

            End If
        Next

        ' The dashed separator entry is the value Speichern rejects through its "---" prefix
        ' check.
        aspList.Add(New ASPEintrag2 With {.FB1 = "----------", .ALTATECNummer = 999999999, .ASPNummer = 0})

        ' The upper bound is fixed when the loop starts. The list then holds n contacts plus the
        ' separator, so Count-2 equals n-1 and each contact is copied once in "Vorname Nachname"
        ' form. Example: entries "B, A" and "D, C" give B, A / D, C / ---------- / A B / C D.
        For i = 0 To aspList.Count - 2
            aspList.Add(New ASPEintrag2 With {.Vorname = aspList(i).Vorname, .Nachname = aspList(i).Nachname, .FB1 = aspList(i).Vorname & " " & aspList(i).Nachname, .ASPNummer = aspList(i).ASPNummer, .ALTATECNummer = aspList(i).ALTATECNummer})
        Next

        If aspList.Count > 0 Then
            ASPRCB.ItemsSource = Nothing
            ASPRCB.ItemsSource = aspList
            ASPRCB.DisplayMemberPath = "FB1"
            ' Matches either display form, case-insensitively under Option Compare Text. With no
            ' match, SelectedItem becomes Nothing and the picture step below does nothing.
            ASPRCB.SelectedItem = aspList.Where(Function(i) i.FB1 = sASPName).FirstOrDefault
        End If

        AnsprechpartnerBildAnzeigen()
    End Sub

    Private Sub AbbrechenB_Click(sender As Object, e As RoutedEventArgs) Handles AbbrechenB.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F2 saves and keeps the window open, F3 closes without saving, F4 closes only after a
    ''' successful save, and Enter moves focus to WeiterB.
    ''' </summary>
    Private Sub Window_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs)
        Select Case e.Key
            Case Key.F2
                Speichern()
            Case Key.F3
                Me.Close()
            Case Key.F4
                If Speichern() Then Me.Close()
            Case Key.Enter
                WeiterB.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' 1 checks hochBox, 2 checks mittelBox and 3 checks niedrigBox. WVAnlegen and WVSpeichern use
    ''' the same numbers when reading the boxes back.
    ''' </summary>
    Private Sub setPriorityButtons(prio As Integer)
        Select Case prio
            Case 1
                hochBox.IsChecked = True
                mittelBox.IsChecked = False
                niedrigBox.IsChecked = False
            Case 2
                hochBox.IsChecked = False
                mittelBox.IsChecked = True
                niedrigBox.IsChecked = False
            Case 3
                hochBox.IsChecked = False
                mittelBox.IsChecked = False
                niedrigBox.IsChecked = True
            Case Else

        End Select
    End Sub

    Private Sub vonMitarbRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles vonMitarbRCB.Loaded
        Dim combo = CType(sender, RadComboBox)
        Dim list = CType(combo.ItemsSource, ObservableCollection(Of UserSelectionItem))
        ' Preselects the user whose name equals the passed sender, case-insensitively. If there is
        ' no match, nothing is selected and the typed text is what counts.
        combo.SelectedItem = list.Where(Function(n) n.Name = WiedervorlageVariablen.sVonMA).FirstOrDefault
    End Sub

    Private Sub anMitarbRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles anMitarbRCB.Loaded
        Dim combo = CType(sender, RadComboBox)
        Dim list = CType(combo.ItemsSource, ObservableCollection(Of UserSelectionItem))
        combo.SelectedItem = list.Where(Function(n) n.Name = WiedervorlageVariablen.sAnMA).FirstOrDefault
    End Sub

    ''' <summary>
    ''' Works only when a TextBox has keyboard focus. The selection is copied to the clipboard, then
    ''' the text is rebuilt from the parts before and after the selection.
    ''' </summary>
    Private Sub CutRB_Click(sender As Object, e As RoutedEventArgs) Handles CutRB.Click
        Dim elem = Keyboard.FocusedElement
        If TypeOf elem Is TextBox Then

            Dim tb = CType(elem, TextBox)

            If Not tb Is Nothing Then
                Clipboard.SetText(tb.SelectedText)

                Dim oldText = tb.Text
                Dim start = tb.SelectionStart
                Dim length = tb.SelectionLength

                ' Cut the text out of the textbox and move to the the clipboard

                tb.Text = oldText.Substring(0, start) & oldText.Substring(start + length, oldText.Length - start - length)

                ' Make the caret be at the end of the text box so the user can continue typing

                tb.CaretIndex = tb.Text.Length
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies only the selected text of the focused TextBox; other focused controls are ignored.
    ''' </summary>
    Private Sub CopyRB_Click(sender As Object, e As RoutedEventArgs) Handles CopyRB.Click
        Dim elem = Keyboard.FocusedElement
        If TypeOf elem Is TextBox Then
            Dim tb = CType(elem, TextBox)
            If Not tb Is Nothing Then Clipboard.SetText(tb.SelectedText)
        End If
    End Sub

    ''' <summary>
    ''' Inserts clipboard text at the caret without replacing any selected text; the caret then
    ''' moves to the very end of the text, not just after the insert.
    ''' </summary>
    Private Sub PasteRB_Click(sender As Object, e As RoutedEventArgs) Handles PasteRB.Click
        Dim elem = Keyboard.FocusedElement
        If TypeOf elem Is TextBox Then
            Dim tb = CType(elem, TextBox)

            ' Get remaining text after the caret
            Dim remainingtext As String = tb.Text.Substring(tb.CaretIndex, tb.Text.Length - tb.CaretIndex)

            ' Replace the entire text with the portion before the caret, the pasted text, and the portion after the caret
            tb.Text = tb.Text.Substring(0, tb.CaretIndex) & Clipboard.GetText & remainingtext

            ' Put the caret at the end of the pasted text
            tb.CaretIndex = tb.Text.Length

        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when no entry is selected, the name contains " und ", or no row matches, because
    ''' every exception is swallowed. The entry's Vorname and Nachname are looked up together
    ''' with the customer number.
    ''' </summary>
    Private Function getASPNummer() As Long
        ' The -1 default survives every early exit, including a Nothing selection, which throws on
        ' the cast and is caught.
        Dim ret As Integer = -1
        Try
            Dim sASP As String = CType(ASPRCB.SelectedItem, ASPEintrag2).Vorname & " " & CType(ASPRCB.SelectedItem, ASPEintrag2).Nachname
            Dim Vorname As String = ""
            Dim Nachname As String = ""

            ' A combined entry such as two people joined by " und " cannot be resolved to one
            ' contact row, so -1 is kept.
            If sASP.Contains(" und ") Then
                Exit Try
            ElseIf sASP.Contains(",") Then
                Vorname = sASP.Split(",")(1).Trim
                Nachname = sASP.Split(",")(0).Trim
            Else
                Vorname = CType(ASPRCB.SelectedItem, ASPEintrag2).Vorname.Trim
                Nachname = CType(ASPRCB.SelectedItem, ASPEintrag2).Nachname.Trim
            End If

            ' Takes the first matching row's number. An empty result throws on Rows(0), which the
            ' catch turns into -1.
            ret = getDataTable("select " & DBFelderUmlauteConverter("Zähler") & " from ansprechpartner where " &
                                   "emisnummer = '" & MySqlHelper.EscapeString(WiedervorlageVariablen.sALTATECNummer) & "' " &
                                   "and ansprechpartnervorname = '" & MySqlHelper.EscapeString(Vorname) & "' and " &
                                   "ansprechpartnernachname = '" & MySqlHelper.EscapeString(Nachname) & "'", s, "").Rows(0)(0)
        Catch ex As Exception
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' The selected employee's name, or the typed text when nothing is selected.
    ''' </summary>
    Private Shared Function MitarbeiterName(combo As RadComboBox) As String
        Return If(combo.SelectedItem Is Nothing, combo.Text, CType(combo.SelectedItem, UserSelectionItem).Name)
    End Function

    ''' <summary>
    ''' altatecSET_WV.Instance is shared, so every field it saves is set here before RunSaveWV.
    ''' </summary>
    Private Sub WVAnlegen()
        ' Date and time are sent as empty strings; the reminder moment travels in sErinnernAm
        ' instead.
        altatecSET_WV.Instance.sDatum = ""
        altatecSET_WV.Instance.sUhrzeit = ""
        altatecSET_WV.Instance.sVonMitarbeiter = MitarbeiterName(vonMitarbRCB)
        altatecSET_WV.Instance.sAnMitarbeiter = MitarbeiterName(anMitarbRCB)
        altatecSET_WV.Instance.sASP = ASPRCB.Text
        ' Stores -1 when no matching contact row exists.
        altatecSET_WV.Instance.sASPNummer = getASPNummer()
        altatecSET_WV.Instance.sBetreff = BetreffTB.Text
        altatecSET_WV.Instance.sALTATECNummer = AltatecNrTB.Value
        altatecSET_WV.Instance.sKundenName = FBTB.Text
        ' Date and time text are joined with a space, e.g. "05.03.2024" and "14:30" become
        ' "05.03.2024 14:30".
        altatecSET_WV.Instance.sErinnernAm = ErinnernRDTP.Text & " " & ErinnernZeitRDTP.Text
        altatecSET_WV.Instance.sFaelligBis = FaelligRDTP.Text
        ' If no box is checked, iPrio keeps whatever value the shared instance already had.
        If hochBox.IsChecked Then altatecSET_WV.Instance.iPrio = 1
        If mittelBox.IsChecked Then altatecSET_WV.Instance.iPrio = 2
        If niedrigBox.IsChecked Then altatecSET_WV.Instance.iPrio = 3
        altatecSET_WV.Instance.sBemerkung = BemerkTB.Text
        altatecSET_WV.Instance.sProjektnummer = ProNrTB.Text
        ' mWVFehler is not touched on this path, so Speichern reports success after RunSaveWV
        ' returns.
        altatecSET_WV.Instance.RunSaveWV()
    End Sub

    ''' <summary>
    ''' Writes the form back to the existing row in table wiedervorlage whose Nummer equals
    ''' WiedervorlageVariablen.IDNummer.
    ''' </summary>
    Private Sub WVSpeichern()
        ' Twelve entries (0 to 11). Each is a type code, a column name and a value, separated by
        ' Chr(7), for MakeUpdateString to parse.
        Dim sAbfrage(11) As String

        sAbfrage(0) = "T" & Chr(7) & "text" & Chr(7) & BetreffTB.Text
        sAbfrage(1) = "M" & Chr(7) & "TextM" & Chr(7) & BemerkTB.Text
        sAbfrage(2) = "L" & Chr(7) & "AltatecNummer" & Chr(7) & AltatecNrTB.Value
        sAbfrage(3) = "T" & Chr(7) & "von_mitarbeiter" & Chr(7) & MitarbeiterName(vonMitarbRCB)
        sAbfrage(4) = "T" & Chr(7) & "an_mitarbeiter" & Chr(7) & MitarbeiterName(anMitarbRCB)
        sAbfrage(5) = "DZ" & Chr(7) & "errinnern_am" & Chr(7) & ErinnernRDTP.Text & " " & ErinnernZeitRDTP.Text
        sAbfrage(6) = "DZ" & Chr(7) & "FaelligBis" & Chr(7) & FaelligRDTP.Text
        sAbfrage(7) = "T" & Chr(7) & "Projektnummer" & Chr(7) & ProNrTB.Text
        ' If no priority box is checked, entry 8 stays Nothing.
        If hochBox.IsChecked Then sAbfrage(8) = "L" & Chr(7) & "Ue50" & Chr(7) & "1"
        If mittelBox.IsChecked Then sAbfrage(8) = "L" & Chr(7) & "Ue50" & Chr(7) & "2"
        If niedrigBox.IsChecked Then sAbfrage(8) = "L" & Chr(7) & "Ue50" & Chr(7) & "3"
        ' getASPNummer can yield -1 here, which is then written as the contact number.
        sAbfrage(9) = "L" & Chr(7) & "ASPNummer" & Chr(7) & getASPNummer()
        sAbfrage(10) = "T" & Chr(7) & "asp" & Chr(7) & ASPRCB.Text
        sAbfrage(11) = "T" & Chr(7) & "Kunden_Name_1" & Chr(7) & FBTB.Text

        Try
            Dim sAbf As String = MakeUpdateString("wiedervorlage", sAbfrage, "Nummer", WiedervorlageVariablen.IDNummer)
            ' SQLExecute reports failure as returned text. It is rethrown so the single catch
            ' below handles both kinds of error.
            Dim sErr As String = SQLExecute(sAbf, "", False)
            If sErr <> "" Then Throw New Exception(sErr)
        Catch ex As Exception
            ' Setting the flag makes Speichern return False, so F4 and WeiterB keep the window
            ' open.
            mWVFehler = True
            ' The message only distinguishes whether any network is available; it does not test
            ' the database connection itself.
            If My.Computer.Network.IsAvailable = True Then
                MsgBox2("SQL Fehler oder falsche Verbindungsdaten", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Else
                MsgBox2("Keine Internetverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            End If
        End Try
    End Sub

    Private Sub SpeichernB_Click(sender As Object, e As RoutedEventArgs) Handles SpeichernB.Click
        Speichern()
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes and the chosen save path did not set mWVFehler.
    ''' Each failed check shows a message and focuses the offending field.
    ''' </summary>
    Private Function Speichern() As Boolean
        Dim name As String = ""

        ' When an item is selected, the combo text shows the item's type name. In that case the
        ' name is read from SelectedItem; otherwise the typed text is used.
        If vonMitarbRCB.Text = "brinoFen.UserSelectionItem" Then name = CType(vonMitarbRCB.SelectedItem, UserSelectionItem).Name Else name = vonMitarbRCB.Text
        If name = "" Then
            MsgBox2("Bitte tragen Sie einen Mitarbeiter ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            vonMitarbRCB.Focus()
            Return False
        End If

        If anMitarbRCB.Text = "brinoFen.UserSelectionItem" Then name = CType(anMitarbRCB.SelectedItem, UserSelectionItem).Name Else name = anMitarbRCB.Text
        If name = "" Then
            MsgBox2("Bitte tragen Sie einen Mitarbeiter ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            anMitarbRCB.Focus()
            Return False
        End If

        If ASPRCB.Text = "brinoFen.UserSelectionItem" Then
            name = CType(ASPRCB.SelectedItem, ASPEintrag2).FB1
        Else
            name = ASPRCB.Text
        End If

        If name = "" Then
            MsgBox2("Bitte tragen Sie einen Ansprechpartner ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            ASPRCB.Focus()
            Return False
        ElseIf name.Trim.StartsWith("---") Then
            MsgBox2("Bitte tragen Sie einen korrekten Ansprechpartner ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            ASPRCB.Focus()
            Return False
        End If

        If Not IsDate(ErinnernRDTP.Text) Then
            MsgBox2("Bitte geben Sie ein Datum ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            ErinnernRDTP.Focus()
            Return False
        End If

        ' The time field is checked with IsDate as well, so "14:30" passes.
        If Not IsDate(ErinnernZeitRDTP.Text) Then
            MsgBox2("Bitte geben Sie ein Datum ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            ErinnernZeitRDTP.Focus()
            Return False
        End If

        If Not IsDate(FaelligRDTP.Text) Then
            MsgBox2("Bitte geben Sie ein Datum ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            FaelligRDTP.Focus()
            Return False
        End If

        If BetreffTB.Text.Trim = "" Then
            MsgBox2("Bitte geben Sie einen Betreff ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            BetreffTB.Focus()
            Return False
        End If

        ' An empty remark is filled with the trimmed subject before saving, so the stored remark
        ' is never blank.
        If BemerkTB.Text.Trim = "" Then BemerkTB.Text = BetreffTB.Text.Trim

        mWVFehler = False
        ' Update mode requires an ID that is neither "" nor "0". In insert mode an existing ID
        ' still leads to an update, and only a missing ID creates a new record through WVAnlegen.
        If WiedervorlageVariablen.Insert_Update = "Update" Then
            If WiedervorlageVariablen.IDNummer <> "" And WiedervorlageVariablen.IDNummer <> "0" Then
                WVSpeichern()
            Else
                MsgBox2("WV-ID nicht vorhanden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Return False
            End If
        Else
            If WiedervorlageVariablen.IDNummer <> "" And WiedervorlageVariablen.IDNummer <> "0" Then
                WVSpeichern()
            Else
                WVAnlegen()
            End If
        End If
        If mWVFehler Then Return False

        Try
            ' After a successful save the button stays disabled until something_Changed enables it
            ' again.
            SpeichernB.IsEnabled = False
        Catch ex As Exception

        End Try

        Return True

    End Function

    Private Sub anMitarbRCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles anMitarbRCB.SelectionChanged

        ' During the initial load mGeladenJN is False, so preselecting the recipient neither
        ' enables saving nor reloads appointments.
        If mGeladenJN = True Then
            something_Changed()

            TermineLaden()
        End If

    End Sub

    ''' <summary>
    ''' Shows the recipient's appointments for the reminder date, ordered by start time. The grid is
    ''' cleared first, so an invalid date, an empty name or any exception leaves it empty while the
    ''' label still names the user and date.
    ''' </summary>
    Private Sub TermineLaden()
        Try
            Dim mitarbeitername As String = ""

            If anMitarbRCB.Text = "brinoFen.UserSelectionItem" Then
                mitarbeitername = CType(anMitarbRCB.SelectedItem, UserSelectionItem).Name
            Else 'nur beim ersten Start
                mitarbeitername = anMitarbRCB.Text
            End If

            tabelle.ItemsSource = Nothing
            TerminLabel.Content = "Termine für: " & mitarbeitername & " am: " & ErinnernRDTP.Text

            Dim datum As String = ErinnernRDTP.Text

            If Not IsDate(datum) Then Exit Sub
            If mitarbeitername.Trim = "" Then Exit Sub

            ' The date goes through getSQLDatum and the user name is escaped with
            ' MySqlHelper.EscapeString before being placed in the query.
            Dim abfr As String = "SELECT Von, Bis, Betreff, Ort, ASP, Privat FROM terminplaner WHERE " &
                            "Datum = " & getSQLDatum(datum) & " AND " &
                            "Anwender = '" & MySqlHelper.EscapeString(mitarbeitername) & "' ORDER BY Von;"

            Dim o As New ObservableCollection(Of TerminMod)

            Using dt As DataTable = getDataTable(abfr, s, "")

                For i = 0 To dt.Rows.Count - 1
                    ' Text columns pass through NullConverter3. Privat passes through
                    ' NullConverterZahl3 and then CBool, so any non-zero number marks the
                    ' appointment as private.
                    o.Add(New TerminMod With {.Von = NullConverter3(dt.Rows(i)("Von")),
                                              .Bis = NullConverter3(dt.Rows(i)("Bis")),
                                              .Betreff = NullConverter3(dt.Rows(i)("Betreff")),
                                              .Ort = NullConverter3(dt.Rows(i)("Ort")),
                                              .Ansprechpartner = NullConverter3(dt.Rows(i)("ASP")),
                                              .Privat = CBool(NullConverterZahl3(dt.Rows(i)("Privat")))})
                Next
            End Using

            tabelle.ItemsSource = o
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub WeiterB_Click(sender As Object, e As RoutedEventArgs) Handles WeiterB.Click
        If Speichern() = True Then Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when no contact is selected, so the previous picture stays visible.
    ''' </summary>
    Private Sub AnsprechpartnerBildAnzeigen()
        If ASPRCB.SelectedItem IsNot Nothing Then
            WVImage.Source = New ImageHelper().getASPPic(CType(ASPRCB.SelectedItem, ASPEintrag2).ASPNummer, 0, AltatecNrTB.Value, True)
        End If
    End Sub

#Region "Change_Funktionen"

    ''' <summary>
    ''' Every edit handler funnels through here to make the save button usable again after a save
    ''' disabled it.
    ''' </summary>
    Private Sub something_Changed()
        Try
            SpeichernB.IsEnabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Wired to ValueChanged. The value is reassigned only when MakeGeradeUhrzeit changes it. The
    ''' event raised by that assignment then finds equal values, which stops the handler from
    ''' recursing.
    ''' </summary>
    Private Sub FaelligRDTP_SelectionChanged(sender As Object, e As Telerik.Windows.RadRoutedEventArgs) Handles FaelligRDTP.ValueChanged
        Dim aktuellerWert As DateTime? = FaelligRDTP.Value
        If aktuellerWert IsNot Nothing Then
            Dim gerundeterWert = CDate(altatecClass.MakeGeradeUhrzeit(FaelligRDTP.Value))
            ' VB evaluates this as (aktuellerWert = gerundeterWert) = False, i.e. the branch runs
            ' only when the two values differ.
            If aktuellerWert = gerundeterWert = False Then FaelligRDTP.Value = CDate(altatecClass.MakeGeradeUhrzeit(FaelligRDTP.Value))

            Try
                SpeichernB.IsEnabled = True
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub projektB_Click(sender As Object, e As RoutedEventArgs) Handles projektB.Click
        Dim myFenster As New ProjektAuswahlFenster
        myFenster.ShowDialog()

        ' A dialog closed with both values empty changes nothing. A blank number clears both
        ' fields. Otherwise the description is looked up again from the number, and the one
        ' returned by the dialog is ignored.
        If Not String.IsNullOrEmpty(myFenster.Projektnummer) Or Not String.IsNullOrEmpty(myFenster.Projektbeschreibung) Then
            If Not myFenster.Projektnummer.Trim = "" Then
                ProjektBeschrTB.Text = getProjektbezeichnung(myFenster.Projektnummer)
                ProNrTB.Text = myFenster.Projektnummer
            Else
                ProjektBeschrTB.Text = ""
                ProNrTB.Text = ""
            End If
        End If
    End Sub

    Private Sub date_Changed(sender As Object, e As Telerik.Windows.RadRoutedEventArgs)
        something_Changed()
    End Sub

    ''' <summary>
    ''' Normalises the reminder time, enables saving, reloads appointments once loading has
    ''' finished, and moves focus to the due date.
    ''' </summary>
    Private Sub erinnern_Changed()

        If ErinnernZeitRDTP.Value.HasValue Then ErinnernZeitRDTP.Value = CDate(altatecClass.MakeGeradeUhrzeit(ErinnernZeitRDTP.Value))

        something_Changed()

        If mGeladenJN = True Then TermineLaden()

        FaelligRDTP.Focus()
    End Sub

    Private Class TimeSelectionItem

        Public Property Text As String = ""

    End Class

    ''' <summary>
    ''' The list is rebuilt from the current clock each time the picker loads. The "Heute" entries
    ''' appear only while the current hour is before that time; at 11:20, for example, only 12, 14
    ''' and 16 Uhr are offered.
    ''' </summary>
    Private Sub timePicker_Loaded(sender As Object, e As RoutedEventArgs) Handles timePicker.Loaded

        Dim currentTime As DateTime = DateTime.Now
        Dim timeSelectionList = New List(Of TimeSelectionItem)

        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "5 Minuten"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "10 Minuten"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "30 Minuten"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "1 Stunde"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "2 Stunden"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "4 Stunden"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "24 Stunden"})

        If currentTime.Hour < 8 Then timeSelectionList.Add(New TimeSelectionItem() With {.Text = "Heute 8 Uhr"})
        If currentTime.Hour < 10 Then timeSelectionList.Add(New TimeSelectionItem() With {.Text = "Heute 10 Uhr"})
        If currentTime.Hour < 12 Then timeSelectionList.Add(New TimeSelectionItem() With {.Text = "Heute 12 Uhr"})
        If currentTime.Hour < 14 Then timeSelectionList.Add(New TimeSelectionItem() With {.Text = "Heute 14 Uhr"})
        If currentTime.Hour < 16 Then timeSelectionList.Add(New TimeSelectionItem() With {.Text = "Heute 16 Uhr"})

        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "2 Tage"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "4 Tage"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "8 Tage"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "15 Tage"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "30 Tage"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "3 Monate"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "6 Monate"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "9 Monate"})
        timeSelectionList.Add(New TimeSelectionItem() With {.Text = "12 Monate"})

        timePicker.ItemsSource = timeSelectionList

    End Sub

    ''' <summary>
    ''' Turns the chosen shortcut into a moment relative to now, and sets the reminder time,
    ''' reminder date and due date all to that moment. Unknown text leaves the current time.
    ''' </summary>
    Private Sub timePicker_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles timePicker.SelectionChanged

        Dim currentTime As DateTime = DateTime.Now
        Dim selText As String = CType(timePicker.SelectedItem, TimeSelectionItem).Text

        If selText = "5 Minuten" Then
            currentTime = currentTime.AddMinutes(5)
        ElseIf selText = "10 Minuten" Then
            currentTime = currentTime.AddMinutes(10)
        ElseIf selText = "30 Minuten" Then
            currentTime = currentTime.AddMinutes(30)
        ElseIf selText = "1 Stunde" Then
            currentTime = currentTime.AddHours(1)
        ElseIf selText = "2 Stunden" Then
            currentTime = currentTime.AddHours(2)
        ElseIf selText = "4 Stunden" Then
            currentTime = currentTime.AddHours(4)
        ElseIf selText = "24 Stunden" Then
            currentTime = currentTime.AddHours(24)
        ElseIf selText = "Heute 8 Uhr" Then
            ' The "Heute" entries start from midnight today, so "Heute 14 Uhr" gives 14:00 today
            ' regardless of the current minute.
            currentTime = currentTime.Date.AddHours(8)
        ElseIf selText = "Heute 10 Uhr" Then
            currentTime = currentTime.Date.AddHours(10)
        ElseIf selText = "Heute 12 Uhr" Then
            currentTime = currentTime.Date.AddHours(12)
        ElseIf selText = "Heute 14 Uhr" Then
            currentTime = currentTime.Date.AddHours(14)
        ElseIf selText = "Heute 16 Uhr" Then
            currentTime = currentTime.Date.AddHours(16)
        ElseIf selText = "2 Tage" Then
            currentTime = currentTime.AddDays(2)
        ElseIf selText = "4 Tage" Then
            currentTime = currentTime.AddDays(4)
        ElseIf selText = "8 Tage" Then
            currentTime = currentTime.AddDays(8)
        ElseIf selText = "15 Tage" Then
            currentTime = currentTime.AddDays(15)
        ElseIf selText = "30 Tage" Then
            currentTime = currentTime.AddDays(30)
        ElseIf selText = "3 Monate" Then
            ' AddMonths clamps to the target month's length, so 30 November plus 3 months gives
            ' the last day of February.
            currentTime = currentTime.AddMonths(3)
        ElseIf selText = "6 Monate" Then
            currentTime = currentTime.AddMonths(6)
        ElseIf selText = "9 Monate" Then
            currentTime = currentTime.AddMonths(9)
        ElseIf selText = "12 Monate" Then
            currentTime = currentTime.AddMonths(12)
        Else

        End If

        ErinnernZeitRDTP.Text = altatecClass.MakeGeradeUhrzeit(currentTime)
        ErinnernRDTP.Value = currentTime
        FaelligRDTP.Value = currentTime

        ' Called explicitly because the Text and Value assignments above do not themselves reload
        ' appointments or refocus.
        erinnern_Changed()

    End Sub

    Private Sub erinnernCalRB_Click(sender As Object, e As RoutedEventArgs) Handles erinnernCalRB.Click
        ErinnernPop.IsOpen = True
    End Sub

    ''' <summary>
    ''' The result is the picked calendar day with the hour and minute of the previous reminder
    ''' value, or midnight when there was none. For example, a previous value at 14:30 and a picked
    ''' 5th give 14:30 on the 5th.
    ''' </summary>
    Private Sub erinnernCal_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles erinnernCal.SelectionChanged
        If e.AddedItems.Count > 0 Then
            Dim newDate As DateTime = e.AddedItems(0)
            Dim hour As Integer = 0
            Dim minutes As Integer = 0

            If ErinnernRDTP.Value.HasValue Then
                hour = ErinnernRDTP.Value.Value.Hour
                minutes = ErinnernRDTP.Value.Value.Minute
                ErinnernRDTP.Value = ErinnernRDTP.Value.Value.AddHours(hour)
                ErinnernRDTP.Value = ErinnernRDTP.Value.Value.AddMinutes(minutes)
            End If

            ErinnernRDTP.Value = newDate
            ErinnernRDTP.Value = ErinnernRDTP.Value.Value.AddHours(hour)
            ErinnernRDTP.Value = ErinnernRDTP.Value.Value.AddMinutes(minutes)

            ErinnernPop.IsOpen = False

            erinnern_Changed()
        End If
    End Sub

    Private Sub FaelligPopRB_Click(sender As Object, e As RoutedEventArgs) Handles FaelligPopRB.Click
        FaelligPop.IsOpen = True
    End Sub

    ''' <summary>
    ''' Only the date is set here; FaelligRDTP's ValueChanged handler then normalises it and enables
    ''' saving.
    ''' </summary>
    Private Sub faelligCal_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles faelligCal.SelectionChanged
        If e.AddedItems.Count > 0 Then
            FaelligRDTP.Value = e.AddedItems(0)
            FaelligPop.IsOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Fills a time combo with 48 half-hour slots from "00:00" to "23:30"; addZero pads
    ''' single-digit numbers to two characters.
    ''' </summary>
    Private Sub RadComboBox_Loaded(senderP As Object, e As RoutedEventArgs)

        Dim addZero As Func(Of Integer, String) = Function(x As Integer)
                                                      If x < 10 Then Return "0" & x
                                                      Return x
                                                  End Function

        Dim sender = CType(senderP, RadComboBox)
        Dim ts As New List(Of String)

        For h = 0 To 23
            For m = 0 To 30 Step 30
                ts.Add(addZero(h) & ":" & addZero(m))
            Next
        Next

        sender.ItemsSource = ts

    End Sub

    ''' <summary>
    ''' Splits an "HH:mm" entry and sets the time field to the existing date (or today) plus those
    ''' hours and minutes. "09:30", for example, adds 9 hours and 30 minutes to midnight.
    ''' </summary>
    Private Sub erinnernZeitCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles erinnernZeitCB.SelectionChanged
        If e.AddedItems.Count > 0 Then
            Dim sTime As String() = e.AddedItems(0).split(":")
            If Not ErinnernZeitRDTP.Value.HasValue Then
                ErinnernZeitRDTP.Value = DateTime.Now.Date
            Else
                ErinnernZeitRDTP.Value = ErinnernZeitRDTP.Value.Value.Date
            End If

            ErinnernZeitRDTP.Value = ErinnernZeitRDTP.Value.Value.AddHours(sTime(0)).AddMinutes(sTime(1))
        End If
    End Sub

    ''' <summary>
    ''' Also fires when the Loaded handler fills the subject, so the button is enabled after
    ''' opening.
    ''' </summary>
    Private Sub BetreffTB_TextChanged(sender As Object, e As TextChangedEventArgs) Handles BetreffTB.TextChanged
        something_Changed()
    End Sub

    Private Sub BemerkTB_TextChanged(sender As Object, e As TextChangedEventArgs) Handles BemerkTB.TextChanged

        something_Changed()

    End Sub

    ''' <summary>
    ''' Shortcut that sets the reminder time, reminder date and due date to five minutes from now.
    ''' </summary>
    Private Sub timePickerButton_Click(sender As Object, e As RoutedEventArgs) Handles timePickerButton.Click

        Dim nTime As DateTime = DateTime.Now
        nTime = nTime.AddMinutes(5)

        ErinnernZeitRDTP.Text = altatecClass.MakeGeradeUhrzeit(nTime)
        ErinnernRDTP.Value = nTime
        FaelligRDTP.Value = nTime

        erinnern_Changed()

    End Sub

#End Region


End Class
