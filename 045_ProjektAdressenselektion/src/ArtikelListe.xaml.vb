' Shows the result of an address selection in a Telerik RadGridView and hands an SQL text back
' through altatecClass.WriteReg under the key SelectReturnString. When the grid loads,
' AddressSelectionWindow.Reihenfolge picks the source of the select. With "1" it is the text
' passed as sSQLvonMain, and with "2" it is the SQL_Code that sql_selects stores for UeRow. Any
' temporary tables A2, A3 or Artikelnummer that the select names are built first, using the column
' list Liste_Loaded put into Zusatz. Each result row is copied into sList, which the search boxes
' filter in memory, while keys and buttons move the current row, print, export, or write the
' result and leave.
Imports System
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Collections.ObjectModel
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports Telerik.Windows.Persistence
Imports Telerik.Windows.Persistence.Storage
Imports System.Windows.Markup
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Input
Imports System.Text.RegularExpressions
Imports ADODB
Imports brinoFen
Imports brinoFen.GardeBex

''' <summary>
''' Holds the loaded rows in sList and the SQL texts of the last load in sSQLString, A2, A3, Artikel
''' and Reg, so the keys and buttons can hand them back after RadGrid_Loaded has run.
''' </summary>
Public Class Liste


    ''' <summary>
    ''' Text of the select that RadGrid_Loaded runs. It is declared without As, so the field is
    ''' typed Object and the Contains and Replace calls on it are bound at run time.
    ''' </summary>
    Dim sSQLString = ""
    Dim Einträge As String
    Dim query As String = ""
    ''' <summary>
    ''' CREATE TEMPORARY TABLE text for A2 as last built by RadGrid_Loaded; the Reihenfolge "1"
    ''' branches put it in front of the select when they fill Reg.
    ''' </summary>
    Dim A2 As String = ""
    ''' <summary>
    ''' CREATE TEMPORARY TABLE text for A3 as last built by RadGrid_Loaded; for Reihenfolge "1" it
    ''' becomes part of Reg whenever the select names A3.
    ''' </summary>
    Dim A3 As String = ""
    ''' <summary>
    ''' Third ';'-separated piece of a stored SQL_Code text, kept when that text splits into exactly
    ''' three pieces; it then becomes the select that is run.
    ''' </summary>
    Dim code As String = ""
    ''' <summary>
    ''' Holds the text that Weiter writes under Reihenfolge "1", set by RadGrid_Loaded.
    ''' </summary>
    Dim Reg As String = ""
    ''' <summary>
    ''' CREATE TEMPORARY TABLE text for Artikelnummer, the distinct customer article numbers reached
    ''' from adressen through auftrag0, auftragpos0 and artikel.
    ''' </summary>
    Dim Artikel As String = ""
    ''' <summary>
    ''' Comma-separated column list of the address table. Liste_Loaded fills it with the prefix
    ''' temporaer., and the first RadGrid_Loaded branch that uses it rewrites the prefix in place;
    ''' being a field, the rewritten text stays for the life of the window.
    ''' </summary>
    Dim Zusatz As String = ""
    Dim kontrolle
    Dim stream As Stream
    ''' <summary>
    ''' Telerik persistence provider; cmdsave and cmdlöscht use it to write and delete persisted
    ''' control state in isolated storage.
    ''' </summary>
    Dim isoProvider As IsolatedStorageProvider = New IsolatedStorageProvider()
    Private dt As New DataTable
    ''' <summary>
    ''' Full list of loaded rows. The grid is first bound to it, and the search handlers bind the
    ''' grid to LINQ filters over it, so every new search starts again from all rows.
    ''' </summary>
    Private sList As ObservableCollection(Of AdressentabelleData) = New ObservableCollection(Of AdressentabelleData)

    ''' <summary>
    ''' Builds Zusatz when the window loads. RadGrid_Loaded splices this text into its CREATE
    ''' statements right after a column alias and right before "From", so it relies on Zusatz being
    ''' filled here first.
    ''' </summary>
    Private Sub Liste_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' SStufe gets an explicit alias; every other entry keeps its column name once the prefix
        ' is swapped, and each piece ends with ", " so the next += continues the list directly.
        Zusatz = "temporaer.ALTATECNummer, temporaer.SStufe As SStufe, temporaer.ABC, temporaer.ABCKunde, temporaer.ABEmailAdresse, temporaer.ABViaEmailJN, temporaer.Adressart, temporaer.Adressgruppe, temporaer.DMOffen, "
        Zusatz += "temporaer.Angelegt_am, temporaer.Angelegt_von, temporaer.AnredeA, temporaer.Firmengroesse, temporaer.attraktivitätsfaktor, temporaer.AuftragsMemo, temporaer.AuftragZusatzText, "
        Zusatz += "temporaer.Bank, temporaer.BasisNr, temporaer.Beguenstigter1, temporaer.Beguenstigter2, temporaer.Bemerkung, temporaer.TelefonBem, temporaer.BesuchenAlleXTage, temporaer.BIC, temporaer.BLZ, temporaer.Brachne, "
        Zusatz += "temporaer.Bundesland, temporaer.CCNummer, temporaer.CCSort, temporaer.CCStatus, temporaer.CCTermin, temporaer.CCUser, temporaer.Chance, temporaer.customers_email, temporaer.customers_id, "
        Zusatz += "temporaer.dblEKNebenkosten, temporaer.dblEKZoll,temporaer.dblLiefGUmsatz, temporaer.dblLiefNettoTage, temporaer.dblLiefSkontoProzent, temporaer.dblLiefSkontoTage, temporaer.dblMindestBestellWert, "
        ' `E-Mail` needs backtick quoting because of the hyphen, and the alias EMail is the name
        ' the temporary-table branches later read with Fields("EMail"); the Case Else branches
        ' read the raw select, which still calls it E-Mail.
        Zusatz += "temporaer.dblMindestverkaufsWert, temporaer.EigeneKundenNr, temporaer.`E-Mail` As EMail, temporaer.EOL, temporaer.EuroOffen, temporaer.FIBUKontonummer, temporaer.FB1, "
        Zusatz += "temporaer.FB2, temporaer.FB3, temporaer.Telefon3Bem, temporaer.Geändert_am, temporaer.Geändert_von, temporaer.GeplanteSteigerung, temporaer.HasChanged, "
        Zusatz += "temporaer.HatLieferadrJN, temporaer.Home, temporaer.IBAN, temporaer.Internet, temporaer.IstLieferJN, temporaer.IstSollPrognose, temporaer.KontoNummer, temporaer.KopienAB, temporaer.KopienGS, "
        Zusatz += "temporaer.KopienLI, temporaer.KopienRG, temporaer.KreditCardCVC, temporaer.KreditCardJahr, temporaer.KreditCardMonat, temporaer.KreditCardNr, temporaer.KreditCardTyp, temporaer.KreditEuro, temporaer.KreditwuerdigJN, "
        Zusatz += "temporaer.Kundenart, temporaer.Kundennummer, temporaer.Kundenstatus, temporaer.Land, temporaer.LetzteAktion_AM, temporaer.LetzteAktion_Von, temporaer.LetzteGN, temporaer.LetzterBesuch, "
        Zusatz += "temporaer.LetzterBesuchVon, temporaer.Lieferantennummer, temporaer.LieferantenPortoEuro, temporaer.LieferantenPortoFreiEuro, temporaer.Lieferantenrabatt, temporaer.Lieferart, "
        Zusatz += "temporaer.Lieferbedingungen, temporaer.LLieferart, temporaer.LLieferbedingungen, temporaer.LogoJN, temporaer.LZahlungsbedingungen, temporaer.Mahndurchschnitt, temporaer.MandantreferenzArt, "
        Zusatz += "temporaer.MandantreferenzDatum, temporaer.Mandantreferenznummer, temporaer.MatchCode, temporaer.MindermengenzuschlagJN, temporaer.MwSt, temporaer.NaechsterBesuch, temporaer.NichtKreditwürdigJN, "
        Zusatz += "temporaer.Niederlassung, temporaer.Oeffentlich, temporaer.Ort, temporaer.Ortszeit, temporaer.PLZ, temporaer.Postfach, temporaer.Postfach_PLZ, temporaer.Postfach_verwenden, temporaer.Preisgruppe, "
        Zusatz += "temporaer.Privat, temporaer.Rabatt1, temporaer.Rabatt2, temporaer.Rabatt3, temporaer.Rabatt4, temporaer.RabattGruppe, temporaer.RngEmailAdresse, temporaer.RngViaEmailJN, temporaer.SammelRechnungJN, "
        Zusatz += "temporaer.SammelRngTage, temporaer.SBASPName, temporaer.SBASPNummer, temporaer.SBJN, temporaer.SBMethode, temporaer.SBVorlage, temporaer.SBWNJN, temporaer.Serienbrief, temporaer.SkontoProzent, "
        Zusatz += "temporaer.SkontoZiel, temporaer.Soll, temporaer.Sonstiges1, temporaer.Sonstiges2, temporaer.Sonstiges3, temporaer.SonstigesDate01, temporaer.SonstigesDate02, temporaer.SonstigesDate03, "
        Zusatz += "temporaer.SonstigesDate04, temporaer.SonstigesDatum01, temporaer.SonstigesDatum02, temporaer.SonstigesDatum03, temporaer.SonstigesDatum04, temporaer.SonstigesDatum05, temporaer.SonstigesDBL01, "
        Zusatz += "temporaer.SonstigesDBL02, temporaer.SonstigesDBL03, temporaer.SonstigesDBL04, temporaer.SonstigesDouble01, temporaer.SonstigesDouble02, temporaer.SonstigesJN01, temporaer.SonstigesJN02, "
        Zusatz += "temporaer.SonstigesJN03, temporaer.SonstigesJN04, temporaer.SonstigesJN05, temporaer.SonstigesJN06, temporaer.SonstigesJN07, temporaer.SonstigesJN08, temporaer.SonstigesJN09, "
        Zusatz += "temporaer.SonstigesJN10, temporaer.SonstigesJN11, temporaer.SonstigesJN16, temporaer.SonstigesMemo01, temporaer.SonstigesMemo02, temporaer.SonstigesMemo03, temporaer.SonstigesMemo04, "
        Zusatz += "temporaer.SonstigesMemo05, temporaer.SonstigesMemo06, temporaer.SonstigesMemo07, temporaer.SonstigesMemo08, temporaer.SonstigesMemo09, temporaer.SonstigesMemo10, temporaer.SonstigesText01, "
        Zusatz += "temporaer.SonstigesText02, temporaer.SonstigesText03, temporaer.SonstigesText04, temporaer.SonstigesText05, temporaer.SonstigesText06, temporaer.SonstigesText07, temporaer.SonstigesText08, "
        Zusatz += "temporaer.SonstigesText11, temporaer.SonstigesText12, temporaer.StammRufNummer, temporaer.Steuernummer, temporaer.SteuerSchluessel, temporaer.Strasse, temporaer.Strasse2, "
        Zusatz += "temporaer.Telefax, temporaer.TelefaxBuchhaltung, temporaer.Telefon, temporaer.Telefon2, temporaer.Telefon3, temporaer.TempJN, temporaer.TourGebiet, temporaer.TransportversProzenz, "
        Zusatz += "temporaer.TStamp, temporaer.UnterAdressgruppe, temporaer.UPSKdNr, temporaer.UPSQVNEmail, temporaer.USTID, temporaer.USTIDBezeichnung, temporaer.Vertreter, temporaer.Waehrung, "
        Zusatz += "temporaer.Wahrenumsatzgesamt, temporaer.Wahrenumsatzlj, temporaer.Wahrenumsatzvj, temporaer.WEBKennwort, temporaer.WEBLogin, temporaer.Kontakt, temporaer.ZahlOffen, "
        Zusatz += "temporaer.Zahlungsbedingungen, temporaer.Zahlungsgewohnheiten, temporaer.Zahlungsziel, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzVJ, "
        ' The list ends with a space, not a comma, so the appended "From adressen ..." yields
        ' valid SQL, e.g. "adressen.Zollnummer From adressen JOIN ..." after the prefix swap.
        Zusatz += "temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVVVJ, temporaer.Zollnummer "


        cmdweiter.Width = 130

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts of the window. The Ctrl tests require Modifiers to equal exactly Control,
    ''' so Ctrl+Shift+F1 matches none of them, and each navigation branch returns early so that the
    ''' plain F3 and F4 tests below are not reached.
    ''' </summary>
    Private Sub MainWindow_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+F shows both search boxes with their watermark texts, the search label and the
        ' close button; cmdX_Click hides exactly these again.
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.F Then
            WatermakerFB1.Text = "Firmenbezeichnung 1"
            WatermakerNr.Text = "ALTATEC Nr."
            txtFB1.Visibility = Visibility.Visible
            txtALTATECNr.Visibility = Visibility.Visible
            lbSearch.Visibility = Visibility.Visible
            cmdX.Visibility = Visibility.Visible


        End If

        ' Ctrl+F1 scrolls index 0 into view and makes the first row current.
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.F1 Then
            RadGrid.ScrollIndexIntoView(0)
            Me.RadGrid.Items.MoveCurrentToFirst()
            Return
        End If

        ' Ctrl+F4 scrolls index Count - 1 into view and makes the last row current, e.g. index 41
        ' of a grid with 42 rows.
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.F4 Then
            RadGrid.ScrollIndexIntoView(RadGrid.Items.Count - 1)
            Me.RadGrid.Items.MoveCurrentToLast()
            Return
        End If

        ' Ctrl+F2 steps one row back; at position 0 it leaves at once, so the current row never
        ' moves above the top.
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.F2 Then
            If RadGrid.Items.CurrentPosition = 0 Then
                Exit Sub

            End If

            RadGrid.Items.MoveCurrentToPrevious()
            ' After the move the item at the new CurrentPosition is scrolled into view, so the
            ' current row stays visible.
            RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

            Return
        End If

        ' Ctrl+F3 steps forward unless the current row is the last; with 10 rows, position 9
        ' equals Count - 1 and the step is skipped, and an empty grid gives -1 on both sides and
        ' also leaves.
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso e.Key = Key.F3 Then
            If ((RadGrid.Items.Count - 1) = RadGrid.Items.CurrentPosition) Then
                Exit Sub

            End If
            RadGrid.Items.MoveCurrentToNext()
            RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

            Return
        End If

        ' Plain F4, i.e. any modifier state other than exactly Control, writes the result for the
        ' caller and then hides the window instead of closing it.
        If e.Key = Key.F4 And Keyboard.Modifiers <> ModifierKeys.Control Then

            Select Case AddressSelectionWindow.Reihenfolge
                Case "1"
                    ' The key is emptied before the new value is written, so a failing lookup in
                    ' the "2" case leaves an empty key rather than the value of an earlier
                    ' selection.
                    altatecClass.WriteReg("SelectReturnString", "")
                    ' For Reihenfolge "1" the key gets the passed select text itself, without the
                    ' CREATE statements that the Weiter handlers write through Reg.
                    altatecClass.WriteReg("SelectReturnString", AddressSelectionWindow.sSQLvonMain)

                Case "2"
                    altatecClass.WriteReg("SelectReturnString", "")
                    Dim Group_user As String = altatecClass.gSicherheitsStufe

                    Dim rs_user As New Recordset
                    Dim cn_user As New Connection
                    Dim SQLStringGroupUser As String = ""
                    Dim SQLString_Code As String = ""

                    Dim SQL_Selects As String = AddressSelectionWindow.UeRow
                    ' The stored SQL is found by its description, the UeRow value, which
                    ' CreateSelectCommand binds to the single ? as a parameter.
                    SQLStringGroupUser = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                    cn_user.Open(altatecClass.mySQL_ConnString)
                    ' A client-side cursor fetches the lookup result to the client before it is
                    ' read.
                    rs_user.CursorLocation = CursorLocationEnum.adUseClient
                    rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, SQL_Selects), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                    ' Reads SQL_Code of the first matching row without an EOF check, so a row with
                    ' this description has to exist.
                    SQLString_Code = rs_user.Fields("SQL_Code").Value.ToString()
                    altatecClass.WriteReg("SelectReturnString", SQLString_Code)

            End Select

            ' Hide keeps this window object and its loaded rows; Beenden and the Weiter handlers
            ' close it instead.
            Me.Hide()
            Exit Sub
        End If

        ' Plain F3 closes the window through Beenden without writing any result.
        If e.Key = Key.F3 And Keyboard.Modifiers <> ModifierKeys.Control Then

            Beenden()

        End If

    End Sub
    ''' <summary>
    ''' Loads the rows when the grid is first shown: it drops the temporary tables, opens its own
    ''' connection, picks the select by Reihenfolge, builds whichever temporary tables the select
    ''' names, runs it and copies each row into sList. Select Case True runs the first Case whose
    ''' test holds, and the tests only look for the texts A2, A3 and Artikelnummer anywhere in the
    ''' select; a select naming just one of them, e.g. only A2, falls to Case Else and runs
    ''' unchanged.
    ''' </summary>
    Private Sub RadGrid_Loaded(sender As Object, e As RoutedEventArgs) Handles RadGrid.Loaded

        Dim Group_user As String = altatecClass.gSicherheitsStufe

        Dim rs_user As New Recordset
        Dim cn_user As New Connection

        sSQLString = ""
        Dim ZusatzT = Zusatz

        ' Removes temporary tables named A2, A3 and Artikelnummer through altatecClass.SQLExecute
        ' before this load builds its own.
        altatecClass.SQLExecute("DROP TEMPORARY TABLE A2;", "", False)
        altatecClass.SQLExecute("DROP TEMPORARY TABLE A3;", "", False)
        altatecClass.SQLExecute("DROP TEMPORARY TABLE Artikelnummer;", "", False)


        ' Every CREATE statement and the final select run on this one connection; temporary tables
        ' are visible only to the session that made them, so the select can see A2, A3 and
        ' Artikelnummer only because they were created here.
        cn_user.Open(altatecClass.mySQL_ConnString)
        ' A client cursor makes RecordCount report the real number of rows, which each copy loop
        ' uses as its upper bound; with a server cursor ADO can report -1 there and the loop would
        ' not run.
        rs_user.CursorLocation = CursorLocationEnum.adUseClient

        Select Case AddressSelectionWindow.Reihenfolge

            Case "1"



                ' Reihenfolge "1": the select comes from AddressSelectionWindow.sSQLvonMain.
                sSQLString = AddressSelectionWindow.sSQLvonMain

                Select Case True

                    ' A2 and A3 named, Artikelnummer not: A2 carries the customer group plus all
                    ' Zusatz columns, while A3 carries only the contact-person group.
                    Case (sSQLString.Contains("A2") And sSQLString.Contains("A3") And (Not sSQLString.Contains("Artikelnummer")))


                        ' The columns are read from adressen, so the prefix is swapped, e.g.
                        ' temporaer.PLZ becomes adressen.PLZ; once swapped, Contains is false and
                        ' later branches leave the text alone.
                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If

                        ' Strips the A2. qualifier so the select names columns plainly, e.g.
                        ' A2.PLZ becomes PLZ; every occurrence of those three characters is
                        ' removed, wherever it stands.
                        If sSQLString.Contains("A2.") Then

                            sSQLString = sSQLString.Replace("A2.", "")

                        End If

                        ' A2 gets the customer group plus every address column in Zusatz, one row
                        ' per address and group assignment. The text before Zusatz ends in ", "
                        ' and Zusatz ends in a space, so the pieces join into "... As
                        ' Adressengruppe2, adressen.ALTATECNummer, ... adressen.Zollnummer From
                        ' adressen ...". IF NOT EXISTS keeps a table of that name already present
                        ' in this session instead of failing.
                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                 "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz &
                                 "From adressen JOIN " &
                                 "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()

                        ' A CREATE statement returns no rows, so the recordset stays closed and
                        ' can be opened again for the next statement.
                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' In this branch A3 holds only the contact-person group, from adressen
                        ' joined to ansprechpartner and to aspgruppenzuordnung on Zähler =
                        ' ASPNummer; the address columns come from A2.
                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From " &
                                    "adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()

                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' Runs the actual select read-only; its rows feed the copy loop below.
                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        ' Copies RecordCount rows, each value passing through
                        ' altatecClass.DBNullConverterString; every field name read here must
                        ' exist in the select's result, e.g. EMail from the Zusatz alias.
                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                      .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                      .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                      .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                      .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                      .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                      .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                      .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                      .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                      .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                      .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                      .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                      .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                      .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                      .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                      .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                      .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                      .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                      .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                      .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                      .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                      .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                      .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                      .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                      .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                      .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                      .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                      .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                      .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                      .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                      .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                      .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                      .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                      .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                      .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })
                            ' Advances after each copy; the loop bound was fixed from RecordCount
                            ' before the first pass.
                            rs_user.MoveNext()
                        Next
                        ' The grid shows sList itself, an ObservableCollection, so rows added to
                        ' it later also show up.
                        RadGrid.ItemsSource = sList
                        ' Keeps the CREATE texts and the select in the order they ran, e.g.
                        ' "CREATE ... A2 ...; CREATE ... A3 ...; SELECT ...", because both CREATE
                        ' texts end with "; ".
                        Reg = A2 + A3 & sSQLString

                    ' A3 and Artikelnummer named, A2 not: here A3 carries the Zusatz columns and
                    ' Artikelnummer only the distinct article numbers.
                    Case (sSQLString.Contains("A3") And sSQLString.Contains("Artikelnummer") And (Not sSQLString.Contains("A2")))

                        ' Replacing the bare word temporaer has the same effect as replacing
                        ' temporaer., because Zusatz uses the word only as that prefix.
                        If Zusatz.Contains("temporaer") Then

                            Zusatz = Zusatz.Replace("temporaer", "adressen")

                        End If

                        ' Strips the A3. qualifier, as A2. is stripped in the branch above, e.g.
                        ' A3.Ort becomes Ort.
                        If sSQLString.contains("A3.") Then

                            sSQLString = sSQLString.replace("A3.", "")
                        End If

                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3, " & Zusatz &
                                    "From adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()

                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' Artikelnummer holds the distinct ArtikelNummerKunde values under the
                        ' alias ArtikelNR, reached from adressen through auftrag0, auftragpos0 and
                        ' artikel.
                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR " &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                        .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                        .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                        .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                        .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                        .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                        .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                        .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                        .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                        .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                        .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                        .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                        .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                        .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                        .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                        .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                        .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                        .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                        .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                        .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                        .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                        .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                        .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                        .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                        .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                        .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                        .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                        .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                        .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                        .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                        .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                        .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                        .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                        .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                        .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                        .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                             })
                            rs_user.MoveNext()
                        Next


                        RadGrid.ItemsSource = sList

                        ' Stored order is the A3 text, then the Artikelnummer text, then the
                        ' select.
                        Reg = A3 + Artikel & sSQLString

                    ' A2 and Artikelnummer named, A3 not: the Zusatz columns go into
                    ' Artikelnummer, and A2 is built with its group column alone.
                    Case (sSQLString.Contains("A2") And sSQLString.Contains("Artikelnummer") And (Not sSQLString.Contains("A3")))
                        If Zusatz.Contains("temporaer") Then

                            Zusatz = Zusatz.Replace("temporaer", "adressen")

                        End If
                        ' Here the Artikelnummer. qualifier is stripped, since in this branch that
                        ' table carries the address columns.
                        If sSQLString.contains("Artikelnummer.") Then

                            sSQLString = sSQLString.replace("Artikelnummer.", "")
                        End If

                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR, " & Zusatz &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' Without Zusatz this A2 has the single column Adressengruppe2, so no
                        ' comma follows the alias.
                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                    "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2 " &
                                    "From adressen JOIN " &
                                    "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()

                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                      .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                      .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                      .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                      .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                      .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                      .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                      .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                      .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                      .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                      .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                      .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                      .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                      .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                      .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                      .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                      .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                      .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                      .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                      .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                      .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                      .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                      .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                      .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                      .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                      .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                      .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                      .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                      .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                      .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                      .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                      .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                      .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                      .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                      .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })
                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList

                        ' Stored as the A2 text, then the Artikelnummer text, then the select.
                        Reg = A2 + Artikel & sSQLString

                    ' All three named: only A2 gets the Zusatz columns, Artikelnummer and A3 get
                    ' one column each, and they are built in the order A2, Artikelnummer, A3.
                    Case (sSQLString.Contains("A2") And sSQLString.Contains("A3") And sSQLString.Contains("Artikelnummer"))
                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If
                        If sSQLString.Contains("A2.") Then

                            sSQLString = sSQLString.Replace("A2.", "")

                        End If

                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                 "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz &
                                 "From adressen JOIN " &
                                 "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()

                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR " &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From " &
                                    "adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()

                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                        kontrolle = sSQLString


                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                      .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                      .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                      .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                      .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                      .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                      .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                      .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                      .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                      .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                      .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                      .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                      .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                      .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                      .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                      .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                      .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                      .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                      .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                      .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                      .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                      .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                      .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                      .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                      .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                      .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                      .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                      .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                      .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                      .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                      .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                      .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                      .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                      .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                      .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })
                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList

                        ' Reg holds the A2, A3 and Artikelnummer texts in that order, followed by
                        ' the select.
                        Reg = A2 + A3 + Artikel & sSQLString

                    ' None of the four combinations holds: the passed select runs unchanged and no
                    ' temporary table is built.
                    Case Else
                        sSQLString = AddressSelectionWindow.sSQLvonMain
                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


                        For i = 0 To rs_user.RecordCount - 1

                            ' These rows are read with Value.ToString(), and the e-mail column
                            ' under its raw name E-Mail, since no Zusatz alias applies; a NULL
                            ' arrives from ADO as DBNull, whose ToString is an empty string.
                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = rs_user.Fields("ALTATECNummer").Value.ToString(),
                                      .FB1 = rs_user.Fields("FB1").Value.ToString(),
                                      .FB2 = rs_user.Fields("FB2").Value.ToString(),
                                      .FB3 = rs_user.Fields("FB3").Value.ToString(),
                                      .Land = rs_user.Fields("Land").Value.ToString(),
                                      .PLZ = rs_user.Fields("PLZ").Value.ToString(),
                                      .Strasse = rs_user.Fields("Strasse").Value.ToString(),
                                      .Ort = rs_user.Fields("Ort").Value.ToString(),
                                      .Adressgruppe = rs_user.Fields("Adressgruppe").Value.ToString(),
                                      .Brachne = rs_user.Fields("Brachne").Value.ToString(),
                                      .Telefon = rs_user.Fields("Telefon").Value.ToString(),
                                      .Telefax = rs_user.Fields("Telefax").Value.ToString(),
                                      .EMail = rs_user.Fields("E-Mail").Value.ToString(),
                                      .MatchCode = rs_user.Fields("MatchCode").Value.ToString(),
                                      .Kundennummer = rs_user.Fields("Kundennummer").Value.ToString(),
                                      .Lieferantennummer = rs_user.Fields("Lieferantennummer").Value.ToString(),
                                      .FIBUKontonummer = rs_user.Fields("FIBUKontonummer").Value.ToString(),
                                      .EigeneKundenNr = rs_user.Fields("EigeneKundenNr").Value.ToString(),
                                      .DMOffen = rs_user.Fields("DMOffen").Value.ToString(),
                                      .Vertreter = rs_user.Fields("Vertreter").Value.ToString(),
                                      .Sonstiges2 = rs_user.Fields("Sonstiges2").Value.ToString(),
                                      .UnterAdressgruppe = rs_user.Fields("UnterAdressgruppe").Value.ToString(),
                                      .Chance = rs_user.Fields("Chance").Value.ToString(),
                                      .Adressart = rs_user.Fields("Adressart").Value.ToString(),
                                      .MwSt = rs_user.Fields("MwSt").Value.ToString(),
                                      .ZahlWahrenumsatzVVVJ = rs_user.Fields("ZahlWahrenumsatzVVVJ").Value.ToString(),
                                      .ZahlWahrenumsatzVVJ = rs_user.Fields("ZahlWahrenumsatzVVJ").Value.ToString(),
                                      .ZahlWahrenumsatzVJ = rs_user.Fields("ZahlWahrenumsatzVJ").Value.ToString(),
                                      .ZahlWahrenumsatzLJ = rs_user.Fields("ZahlWahrenumsatzLJ").Value.ToString(),
                                      .ZahlWahrenumsatzGesamt = rs_user.Fields("ZahlWahrenumsatzGesamt").Value.ToString(),
                                      .ZahlOffen = rs_user.Fields("ZahlOffen").Value.ToString(),
                                      .Bemerkung = rs_user.Fields("Bemerkung").Value.ToString(),
                                      .Firmengroesse = rs_user.Fields("Firmengroesse").Value.ToString(),
                                      .Kundenstatus = rs_user.Fields("Kundenstatus").Value.ToString(),
                                      .Kontakt = rs_user.Fields("Kontakt").Value.ToString()
                         })
                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList
                        ' Reg gets only the select, because no CREATE statement was built.
                        Reg = sSQLString
                        Exit Sub


                End Select

            ' Reihenfolge "2": the select comes from the sql_selects row whose Beschreibung equals
            ' AddressSelectionWindow.UeRow.
            Case "2"

                Dim SQL_Selects As String = AddressSelectionWindow.UeRow
                Dim SQLStringGroupUser As String = ""
                Dim SQLString_Code As String = ""
                SQLStringGroupUser = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, SQL_Selects), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                ' With several matching rows the loop keeps the SQL_Code of the last one; with
                ' none, SQLString_Code stays empty, no Contains test holds, and Case Else runs the
                ' empty text.
                While Not rs_user.EOF

                    SQLString_Code = rs_user.Fields("SQL_Code").Value.ToString()
                    rs_user.MoveNext()

                End While
                ' The lookup returned rows and left the recordset open, so it has to be closed
                ' before the next Open on the same object.
                rs_user.Close()

                Select Case True

                    ' Same tests for A2, A3 and Artikelnummer as for Reihenfolge "1", now applied
                    ' to the stored SQL_Code text.
                    Case SQLString_Code.Contains("A2") And SQLString_Code.Contains("A3") And (Not SQLString_Code.Contains("Artikelnummer"))

                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If

                        If sSQLString.Contains("A2.") Then

                            sSQLString = sSQLString.Replace("A2.", "")

                        End If

                        ' A2 is built as in the matching Reihenfolge "1" branch, with the Zusatz
                        ' columns after the group alias.
                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                 "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz &
                                 "From adressen JOIN " &
                                 "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()

                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From " &
                                    "adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()

                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' Splits the stored text at each ';'. A text such as "CREATE ...; CREATE
                        ' ...; SELECT ..." gives three pieces, and only the third, the select, is
                        ' run; a trailing ';' would add a fourth, empty piece, and then the whole
                        ' text is run instead.
                        Dim CodeTeile = SQLString_Code.Split(";")

                        If CodeTeile.Count = 3 Then
                            If SQLString_Code.Contains("'") Then

                                ' Turns each quote that stands between two spaces into two quotes,
                                ' e.g. "a ' b" becomes "a''b"; quotes touching other characters
                                ' stay as they are.
                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            ' Index 2 is the third piece; it keeps the leading space left by the
                            ' split, which the SQL parser ignores.
                            code = CodeTeile(2).ToString()
                            sSQLString = code
                        Else
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            ' Any piece count other than three runs the full stored text as one
                            ' command.
                            sSQLString = SQLString_Code

                        End If

                        ' Runs the chosen select on cn_user, where the A2 and A3 created above are
                        ' visible.
                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                      .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                      .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                      .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                      .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                      .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                      .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                      .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                      .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                      .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                      .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                      .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                      .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                      .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                      .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                      .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                      .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                      .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                      .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                      .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                      .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                      .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                      .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                      .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                      .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                      .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                      .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                      .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                      .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                      .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                      .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                      .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                      .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                      .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                      .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })

                            rs_user.MoveNext()
                        Next
                        ' Unlike Reihenfolge "1", this path does not fill Reg; the "2" handoff
                        ' rereads SQL_Code from sql_selects instead.
                        RadGrid.ItemsSource = sList

                    ' A3 and Artikelnummer named, A2 not: A3 carries the Zusatz columns and
                    ' Artikelnummer only the distinct article numbers.
                    Case SQLString_Code.Contains("A3") And SQLString_Code.Contains("Artikelnummer") And (Not SQLString_Code.Contains("A2"))

                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If
                        If sSQLString.Contains("A3.") Then

                            sSQLString = sSQLString.Replace("A3.", "")

                        End If

                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3, " & Zusatz &
                                    "From adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()
                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR " &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        ' Same three-piece rule as above: exactly three pieces run the third, any
                        ' other count runs the full text.
                        Dim CodeTeile = SQLString_Code.Split(";")

                        If CodeTeile.Count = 3 Then
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            code = CodeTeile(2).ToString()
                            sSQLString = code
                        Else
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            sSQLString = SQLString_Code

                        End If

                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                     .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                     .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                     .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                     .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                     .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                     .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                     .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                     .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                     .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                     .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                     .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                     .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                     .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                     .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                     .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                     .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                     .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                     .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                     .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                     .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                     .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                     .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                     .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                     .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                     .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                     .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                     .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                     .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                     .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                     .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                     .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                     .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                     .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                     .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                     .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })

                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList

                    ' A2 and Artikelnummer named, A3 not: the Zusatz columns go into
                    ' Artikelnummer, and A2 holds the group column alone.
                    Case SQLString_Code.Contains("A2") And SQLString_Code.Contains("Artikelnummer") And (Not SQLString_Code.Contains("A3"))
                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If
                        If sSQLString.Contains("Artikelnummer.") Then

                            sSQLString = sSQLString.Replace("Artikelnummer.", "")

                        End If

                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR, " & Zusatz &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                    "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2 " &
                                    "From adressen JOIN " &
                                    "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()

                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Dim CodeTeile = SQLString_Code.Split(";")

                        If CodeTeile.Count = 3 Then
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            code = CodeTeile(2).ToString()
                            sSQLString = code
                        Else
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            sSQLString = SQLString_Code

                        End If

                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                     .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                     .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                     .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                     .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                     .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                     .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                     .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                     .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                     .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                     .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                     .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                     .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                     .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                     .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                     .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                     .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                     .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                     .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                     .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                     .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                     .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                     .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                     .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                     .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                     .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                     .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                     .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                     .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                     .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                     .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                     .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                     .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                     .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                     .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                     .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })

                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList

                    ' All three named: A2 carries the Zusatz columns, while Artikelnummer and A3
                    ' are built with one column each.
                    Case SQLString_Code.Contains("A2") And SQLString_Code.Contains("A3") And SQLString_Code.Contains("Artikelnummer")

                        If Zusatz.Contains("temporaer.") Then

                            Zusatz = Zusatz.Replace("temporaer.", "adressen.")

                        End If
                        If sSQLString.Contains("A2.") Then

                            sSQLString = sSQLString.Replace("A2.", "")

                        End If

                        A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS " &
                                 "(Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz &
                                 "From adressen JOIN " &
                                 "KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                        A2.Trim()
                        rs_user.Open(A2, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS " &
                                    "(SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR " &
                                    "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer " &
                                    "Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON " &
                                    "auftragpos0.Nummer = artikel.Nummer); "
                        Artikel.Trim()

                        rs_user.Open(Artikel, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS " &
                                    "(Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From " &
                                    "adressen Join ansprechpartner On " &
                                    "adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung " &
                                    "On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                        A3.Trim()

                        rs_user.Open(A3, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Dim CodeTeile = SQLString_Code.Split(";")

                        If CodeTeile.Count = 3 Then
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            code = CodeTeile(2).ToString()
                            sSQLString = code
                        Else
                            If SQLString_Code.Contains("'") Then

                                SQLString_Code = SQLString_Code.Replace(" ' ", "''")

                            End If

                            sSQLString = SQLString_Code

                        End If

                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


                        For i = 0 To rs_user.RecordCount - 1

                            sList.Add(New AdressentabelleData() With {
                                     .ALTATECNummer = altatecClass.DBNullConverterString(rs_user.Fields("ALTATECNummer").Value),
                                     .FB1 = altatecClass.DBNullConverterString(rs_user.Fields("FB1").Value),
                                     .FB2 = altatecClass.DBNullConverterString(rs_user.Fields("FB2").Value),
                                     .FB3 = altatecClass.DBNullConverterString(rs_user.Fields("FB3").Value),
                                     .Land = altatecClass.DBNullConverterString(rs_user.Fields("Land").Value),
                                     .PLZ = altatecClass.DBNullConverterString(rs_user.Fields("PLZ").Value),
                                     .Strasse = altatecClass.DBNullConverterString(rs_user.Fields("Strasse").Value),
                                     .Ort = altatecClass.DBNullConverterString(rs_user.Fields("Ort").Value),
                                     .Adressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("Adressgruppe").Value),
                                     .Brachne = altatecClass.DBNullConverterString(rs_user.Fields("Brachne").Value),
                                     .Telefon = altatecClass.DBNullConverterString(rs_user.Fields("Telefon").Value),
                                     .Telefax = altatecClass.DBNullConverterString(rs_user.Fields("Telefax").Value),
                                     .EMail = altatecClass.DBNullConverterString(rs_user.Fields("EMail").Value),
                                     .MatchCode = altatecClass.DBNullConverterString(rs_user.Fields("MatchCode").Value),
                                     .Kundennummer = altatecClass.DBNullConverterString(rs_user.Fields("Kundennummer").Value),
                                     .Lieferantennummer = altatecClass.DBNullConverterString(rs_user.Fields("Lieferantennummer").Value),
                                     .FIBUKontonummer = altatecClass.DBNullConverterString(rs_user.Fields("FIBUKontonummer").Value),
                                     .EigeneKundenNr = altatecClass.DBNullConverterString(rs_user.Fields("EigeneKundenNr").Value),
                                     .DMOffen = altatecClass.DBNullConverterString(rs_user.Fields("DMOffen").Value),
                                     .Vertreter = altatecClass.DBNullConverterString(rs_user.Fields("Vertreter").Value),
                                     .Sonstiges2 = altatecClass.DBNullConverterString(rs_user.Fields("Sonstiges2").Value),
                                     .UnterAdressgruppe = altatecClass.DBNullConverterString(rs_user.Fields("UnterAdressgruppe").Value),
                                     .Chance = altatecClass.DBNullConverterString(rs_user.Fields("Chance").Value),
                                     .Adressart = altatecClass.DBNullConverterString(rs_user.Fields("Adressart").Value),
                                     .MwSt = altatecClass.DBNullConverterString(rs_user.Fields("MwSt").Value),
                                     .ZahlWahrenumsatzVVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVVJ").Value),
                                     .ZahlWahrenumsatzVVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVVJ").Value),
                                     .ZahlWahrenumsatzVJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzVJ").Value),
                                     .ZahlWahrenumsatzLJ = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzLJ").Value),
                                     .ZahlWahrenumsatzGesamt = altatecClass.DBNullConverterString(rs_user.Fields("ZahlWahrenumsatzGesamt").Value),
                                     .ZahlOffen = altatecClass.DBNullConverterString(rs_user.Fields("ZahlOffen").Value),
                                     .Bemerkung = altatecClass.DBNullConverterString(rs_user.Fields("Bemerkung").Value),
                                     .Firmengroesse = altatecClass.DBNullConverterString(rs_user.Fields("Firmengroesse").Value),
                                     .Kundenstatus = altatecClass.DBNullConverterString(rs_user.Fields("Kundenstatus").Value),
                                     .Kontakt = altatecClass.DBNullConverterString(rs_user.Fields("Kontakt").Value)
                         })
                            rs_user.MoveNext()
                        Next

                        RadGrid.ItemsSource = sList

                    ' Stored SQL matching none of the combinations runs as it is, ';'-separated
                    ' pieces included, with no temporary table built.
                    Case Else
                        sSQLString = SQLString_Code
                        rs_user.Open(sSQLString, cn_user, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


                        For i = 0 To rs_user.RecordCount - 1

                            ' As in the Reihenfolge "1" fallback, values are read by ToString and
                            ' the e-mail column under its raw name E-Mail.
                            sList.Add(New AdressentabelleData() With {
                                      .ALTATECNummer = rs_user.Fields("ALTATECNummer").Value.ToString(),
                                      .FB1 = rs_user.Fields("FB1").Value.ToString(),
                                      .FB2 = rs_user.Fields("FB2").Value.ToString(),
                                      .FB3 = rs_user.Fields("FB3").Value.ToString(),
                                      .Land = rs_user.Fields("Land").Value.ToString(),
                                      .PLZ = rs_user.Fields("PLZ").Value.ToString(),
                                      .Strasse = rs_user.Fields("Strasse").Value.ToString(),
                                      .Ort = rs_user.Fields("Ort").Value.ToString(),
                                      .Adressgruppe = rs_user.Fields("Adressgruppe").Value.ToString(),
                                      .Brachne = rs_user.Fields("Brachne").Value.ToString(),
                                      .Telefon = rs_user.Fields("Telefon").Value.ToString(),
                                      .Telefax = rs_user.Fields("Telefax").Value.ToString(),
                                      .EMail = rs_user.Fields("E-Mail").Value.ToString(),
                                      .MatchCode = rs_user.Fields("MatchCode").Value.ToString(),
                                      .Kundennummer = rs_user.Fields("Kundennummer").Value.ToString(),
                                      .Lieferantennummer = rs_user.Fields("Lieferantennummer").Value.ToString(),
                                      .FIBUKontonummer = rs_user.Fields("FIBUKontonummer").Value.ToString(),
                                      .EigeneKundenNr = rs_user.Fields("EigeneKundenNr").Value.ToString(),
                                      .DMOffen = rs_user.Fields("DMOffen").Value.ToString(),
                                      .Vertreter = rs_user.Fields("Vertreter").Value.ToString(),
                                      .Sonstiges2 = rs_user.Fields("Sonstiges2").Value.ToString(),
                                      .UnterAdressgruppe = rs_user.Fields("UnterAdressgruppe").Value.ToString(),
                                      .Chance = rs_user.Fields("Chance").Value.ToString(),
                                      .Adressart = rs_user.Fields("Adressart").Value.ToString(),
                                      .MwSt = rs_user.Fields("MwSt").Value.ToString(),
                                      .ZahlWahrenumsatzVVVJ = rs_user.Fields("ZahlWahrenumsatzVVVJ").Value.ToString(),
                                      .ZahlWahrenumsatzVVJ = rs_user.Fields("ZahlWahrenumsatzVVJ").Value.ToString(),
                                      .ZahlWahrenumsatzVJ = rs_user.Fields("ZahlWahrenumsatzVJ").Value.ToString(),
                                      .ZahlWahrenumsatzLJ = rs_user.Fields("ZahlWahrenumsatzLJ").Value.ToString(),
                                      .ZahlWahrenumsatzGesamt = rs_user.Fields("ZahlWahrenumsatzGesamt").Value.ToString(),
                                      .ZahlOffen = rs_user.Fields("ZahlOffen").Value.ToString(),
                                      .Bemerkung = rs_user.Fields("Bemerkung").Value.ToString(),
                                      .Firmengroesse = rs_user.Fields("Firmengroesse").Value.ToString(),
                                      .Kundenstatus = rs_user.Fields("Kundenstatus").Value.ToString(),
                                      .Kontakt = rs_user.Fields("Kontakt").Value.ToString()
                         })
                            rs_user.MoveNext()
                        Next
                        RadGrid.ItemsSource = sList
                        Exit Sub

                End Select

        End Select
    End Sub


    ''' <summary>
    ''' Shows the number of grid items at the moment the label loads; nothing here updates it later,
    ''' so filtering through the search boxes leaves it unchanged.
    ''' </summary>
    Private Sub lbCount_Loaded(sender As Object, e As RoutedEventArgs) Handles lbCount.Loaded
        lbCount.Content = RadGrid.Items.Count
    End Sub

    ''' <summary>
    ''' Shows the search boxes as Ctrl+F does but leaves the close button cmdX as it is; its
    ''' watermark text for the number box is written without a space.
    ''' </summary>
    Private Sub Suchen_Click(sender As Object, e As RoutedEventArgs)
        WatermakerFB1.Text = "Firmenbezeichnung 1"
        WatermakerNr.Text = "ALTATECNr."
        txtFB1.Visibility = Visibility.Visible
        txtALTATECNr.Visibility = Visibility.Visible
        lbSearch.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Scrolls to the first row and makes it current, with the same steps as cmdErster_Click.
    ''' </summary>
    Private Sub Erster_Click(sender As Object, e As RoutedEventArgs)
        RadGrid.ScrollIntoView(RadGrid.Items(If(RadGrid.Items.Count = 0, -1, 0)))
        Me.RadGrid.Items.MoveCurrentToFirst()
        Return
    End Sub

    ''' <summary>
    ''' Scrolls to the item at index Count - 1 and makes the last row current.
    ''' </summary>
    Private Sub Letzter_Click(sender As Object, e As RoutedEventArgs)
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.Count - 1))
        Me.RadGrid.Items.MoveCurrentToLast()
        Return
    End Sub

    ''' <summary>
    ''' Steps one row back unless already at position 0, then scrolls the new current item into
    ''' view.
    ''' </summary>
    Private Sub Vorheriger_Click(sender As Object, e As RoutedEventArgs)
        If RadGrid.Items.CurrentPosition = 0 Then
            Exit Sub

        End If

        RadGrid.Items.MoveCurrentToPrevious()
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

        Return
    End Sub

    ''' <summary>
    ''' Steps one row forward unless the current row is the last, e.g. with 5 rows position 4 stops
    ''' it.
    ''' </summary>
    Private Sub Nächster_Click(sender As Object, e As RoutedEventArgs)
        If ((RadGrid.Items.Count - 1) = RadGrid.Items.CurrentPosition) Then
            Exit Sub

        End If
        RadGrid.Items.MoveCurrentToNext()
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

        Return
    End Sub

    ''' <summary>
    ''' Hides the window without writing SelectReturnString, so the key keeps whatever value it
    ''' already had.
    ''' </summary>
    Private Sub Abbruch_Click(sender As Object, e As RoutedEventArgs)
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Hands the selection back and then closes the window. For "1" it writes Reg, the CREATE
    ''' statements and select that RadGrid_Loaded ran; for "2" it writes the stored SQL_Code text
    ''' unchanged, not just the piece that was run.
    ''' </summary>
    Private Sub Weiter_Click(sender As Object, e As RoutedEventArgs)
        Select Case AddressSelectionWindow.Reihenfolge
            Case "1"
                ' Emptied before the new value is written, as in the F4 handler.
                altatecClass.WriteReg("SelectReturnString", "")
                altatecClass.WriteReg("SelectReturnString", Reg)

            Case "2"
                ' Clearing first means a failing sql_selects lookup leaves an empty key instead of
                ' an older value.
                altatecClass.WriteReg("SelectReturnString", "")
                Dim Group_user As String = altatecClass.gSicherheitsStufe

                Dim rs_user As New Recordset
                Dim cn_user As New Connection
                Dim SQLStringGroupUser As String = ""
                Dim SQLString_Code As String = ""
                Dim SQL_Selects As String = AddressSelectionWindow.UeRow
                SQLStringGroupUser = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                cn_user.Open(altatecClass.mySQL_ConnString)
                rs_user.CursorLocation = CursorLocationEnum.adUseClient
                ' Reads the first matching sql_selects row without an EOF check, so a row with
                ' this description has to exist.
                rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, SQL_Selects), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

                SQLString_Code = rs_user.Fields("SQL_Code").Value.ToString()
                altatecClass.WriteReg("SelectReturnString", SQLString_Code)

        End Select

        ' Close, unlike the Hide in the cancel handlers, ends this window instance, so a new Liste
        ' has to load its rows again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same steps as Erster_Click, attached to cmdErster through Handles.
    ''' </summary>
    Private Sub cmdErster_Click(sender As Object, e As RoutedEventArgs) Handles cmdErster.Click
        RadGrid.ScrollIntoView(RadGrid.Items(If(RadGrid.Items.Count = 0, -1, 0)))
        Me.RadGrid.Items.MoveCurrentToFirst()
        Return
    End Sub

    ''' <summary>
    ''' Same steps as Letzter_Click, attached to cmdLetzter through Handles.
    ''' </summary>
    Private Sub cmdLetzter_Click(sender As Object, e As RoutedEventArgs) Handles cmdLetzter.Click
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.Count - 1))
        Me.RadGrid.Items.MoveCurrentToLast()
        Return
    End Sub

    ''' <summary>
    ''' Steps back as Vorheriger_Click does, stopping at position 0.
    ''' </summary>
    Private Sub cmdVorheriger_Click(sender As Object, e As RoutedEventArgs) Handles cmdVorheriger.Click
        If RadGrid.Items.CurrentPosition = 0 Then
            Exit Sub

        End If

        RadGrid.Items.MoveCurrentToPrevious()
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

        Return
    End Sub

    ''' <summary>
    ''' Steps forward as Nächster_Click does, stopping at the last row.
    ''' </summary>
    Private Sub cmdNächster_Click(sender As Object, e As RoutedEventArgs) Handles cmdNächster.Click
        If ((RadGrid.Items.Count - 1) = RadGrid.Items.CurrentPosition) Then
            Exit Sub
        End If

        RadGrid.Items.MoveCurrentToNext()
        RadGrid.ScrollIntoView(RadGrid.Items(RadGrid.Items.CurrentPosition))

        Return
    End Sub

    ''' <summary>
    ''' Cancel: hides the window without writing a result.
    ''' </summary>
    Private Sub cmdabbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdabbrechen.Click


        Me.Hide()

    End Sub

    ''' <summary>
    ''' Same handoff as Weiter_Click: for "1" it writes Reg, for "2" it rereads and writes SQL_Code,
    ''' and then it closes the window.
    ''' </summary>
    Private Sub Cmdweiter_Click(sender As Object, e As RoutedEventArgs) Handles cmdweiter.Click
        Select Case AddressSelectionWindow.Reihenfolge
            Case "1"
                Reg.Trim()
                altatecClass.WriteReg("SelectReturnString", "")
                altatecClass.WriteReg("SelectReturnString", Reg)

            Case "2"
                altatecClass.WriteReg("SelectReturnString", "")
                Dim Group_user As String = altatecClass.gSicherheitsStufe

                Dim rs_user As New Recordset
                Dim cn_user As New Connection
                Dim SQLStringGroupUser As String = ""
                Dim SQLString_Code As String = ""
                Dim SQL_Selects As String = AddressSelectionWindow.UeRow
                SQLStringGroupUser = "Select SQL_Code FROM sql_selects WHERE Beschreibung=? "
                cn_user.Open(altatecClass.mySQL_ConnString)
                rs_user.CursorLocation = CursorLocationEnum.adUseClient
                rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, SQL_Selects), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                SQLString_Code = rs_user.Fields("SQL_Code").Value.ToString()
                altatecClass.WriteReg("SelectReturnString", SQLString_Code)

        End Select

        Me.Close()


    End Sub

    ''' <summary>
    ''' Starts an external program in a maximized window through altatecClass.Shell3; a result of 0
    ''' counts as failure and shows an error message.
    ''' </summary>
    Private Sub cmdgeo_Click(sender As Object, e As RoutedEventArgs) Handles cmdgeo.Click
        Dim BW As Boolean = altatecClass.Shell3("altatec.geo.net.exe", "", "", "ThunderRT6FormDC", False, ProcessWindowStyle.Maximized, True) <> 0
        If Not BW Then
            altatecClass.MsgBox2("Fehler, Programm konnte nicht gefunden werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid after checking the current user's Recht24 value in s_user.
    ''' </summary>
    Private Sub cmddrucken_Click(sender As Object, e As RoutedEventArgs) Handles cmddrucken.Click


        Dim rs_user As New Recordset
        Dim cn_user As New Connection
        Dim SQLStringGroupUser As String = ""

        ' The value "0" denies the function; any other text allows it, including an empty one from
        ' a NULL column.
        SQLStringGroupUser = "Select Recht24, Username From s_user Where Username=? "
        cn_user.Open(altatecClass.mySQL_ConnString)
        rs_user.CursorLocation = CursorLocationEnum.adUseClient
        rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, altatecClass.Username), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' The first row for altatecClass.Username is read without an EOF check, so that user has
        ' to exist in s_user.
        Dim recht As String = rs_user.Fields("Recht24").Value.ToString()

        If recht = "0" Then
            MessageBox.Show("Für diese Funktion haben Sie keine Berechtigung!" & vbCrLf & "Diese können Sie im Personalstamm einstellen.", "Achtung!(Security:24)", MessageBoxButton.OK, MessageBoxImage.Warning)
        Else

            ' Create a PrintDialog.
            Dim printDlg = New PrintDialog

            ' Display the dialog. This returns true if the user presses the Print button.
            Dim printDialogResult? As Boolean = printDlg.ShowDialog()
            If printDialogResult = True Then
                ' PrintVisual prints the grid as it is currently rendered on screen, with no
                ' paging over several sheets.
                printDlg.PrintVisual(RadGrid, "My First Print Job")
            End If


        End If
        ' The recordset and connection are closed on both the denied and the allowed path.
        rs_user.Close()
        cn_user.Close()

    End Sub

    ''' <summary>
    ''' Exports the grid to a file chosen by the user, after the same Recht24 check as
    ''' cmddrucken_Click.
    ''' </summary>
    Private Sub cmdexport_Click(sender As Object, e As RoutedEventArgs) Handles cmdexport.Click
        Dim rs_user As New Recordset
        Dim cn_user As New Connection
        Dim SQLStringGroupUser As String = ""

        SQLStringGroupUser = "Select Recht24, Username From s_user Where Username=? "
        cn_user.Open(altatecClass.mySQL_ConnString)
        rs_user.CursorLocation = CursorLocationEnum.adUseClient
        rs_user.Open(CreateSelectCommand(cn_user, SQLStringGroupUser, altatecClass.Username), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim recht As String = rs_user.Fields("Recht24").Value.ToString()

        If recht = "0" Then
            MessageBox.Show("Für diese Fuktion haben Sie keine Berechtigung!" & vbCrLf & "Diese können Sie im Personalstamm einstellen.", "Achtung!(Security:24)", MessageBoxButton.OK, MessageBoxImage.Warning)
        Else

            ' Default extension for a typed file name without one; the export itself always writes
            ' the Xlsx format with column headers and footers and without group footers, whichever
            ' file type the filter offers.
            Const dateiendung As String = "xlsx"

            ' erzeuge neues SaveFileDialog-Objekt 
            Dim datei_dialog = New Microsoft.Win32.SaveFileDialog()

            ' Standard Dateiendung
            datei_dialog.DefaultExt = dateiendung

            'Filter zur Kontrolle anzeigen 
            datei_dialog.Filter = String.Format("Exel-Arbeitsmappe(*.xlsx)|*.xlsx|Exel 97-2003-Arbeitsmappe(*.xls)|*.xls|CSV (Trennzeichen-getrennt) (*.csv)|*.csv|Chrome HTML Document (*.html)|*.html|Alle Dateien (.)|.")

            'Filter auf den ersten Eintrag legen
            datei_dialog.FilterIndex = 1

            'Dialog anzeigen 
            If datei_dialog.ShowDialog() = True Then

                ' Stream öffnen
                Using meine_datei As Stream = datei_dialog.OpenFile()

                    ' In Stream schreiben
                    RadGrid.Export(meine_datei, New GridViewExportOptions() With {.Format = ExportFormat.Xlsx, .ShowColumnHeaders = True, .ShowColumnFooters = True, .ShowGroupFooters = False})

                End Using
            End If


        End If
        ' Closed after the dialog, whether or not a file was written.
        rs_user.Close()
        cn_user.Close()

    End Sub

    ''' <summary>
    ''' Writes the state that the persistence provider tracks to isolated storage.
    ''' </summary>
    Private Sub cmdsave_Click(sender As Object, e As RoutedEventArgs) Handles cmdsave.Click
        isoProvider.SaveToStorage()
    End Sub

    ''' <summary>
    ''' Deletes the isolated-storage files of the persistence provider, discarding any saved state.
    ''' </summary>
    Private Sub cmdlöscht_Click(sender As Object, e As RoutedEventArgs) Handles cmdlöscht.Click
        isoProvider.DeleteIsolatedStorageFiles()
    End Sub

    ''' <summary>
    ''' A mouse press clears the box, which fires txtFB1_TextChanged with empty text; every FB1
    ''' contains the empty string, so the grid shows all rows again.
    ''' </summary>
    Private Sub txtFB1_OnPreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles txtFB1.PreviewMouseDown
        txtFB1.Clear()
    End Sub
    ''' <summary>
    ''' Marks typed input as handled when it holds any non-digit, so it never reaches the box; e.g.
    ''' "7" passes, "7a" or "-" is blocked.
    ''' </summary>
    Private Sub TxtALTATECNr_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)

        Dim regex = New Regex("[^0-9]+")
        e.Handled = regex.IsMatch(e.Text)

    End Sub

    ''' <summary>
    ''' Keeps rows whose FB1 contains the typed text in any letter case, e.g. "bau" matches "ABC
    ''' Bau" and "BAUHOF". The LINQ query is deferred and runs when the grid enumerates it, always
    ''' over the full sList.
    ''' </summary>
    Private Sub txtFB1_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtFB1.TextChanged
        Dim myString As String = txtFB1.Text
        Dim upperCase As String = UCase(myString)
        Dim lowerCase As String = LCase(myString)

        Dim selectedProducts = From Emp In sList Where Emp.FB1.Contains(upperCase,
                             StringComparison.OrdinalIgnoreCase) OrElse Emp.FB1.Contains(lowerCase,
                             StringComparison.OrdinalIgnoreCase) OrElse Emp.FB1.Contains(myString,
                             StringComparison.OrdinalIgnoreCase) OrElse Emp.FB1.Equals(upperCase) OrElse Emp.FB1.Equals(lowerCase) OrElse Emp.FB1.Equals(myString)

        Me.RadGrid.ItemsSource = selectedProducts
    End Sub

    ''' <summary>
    ''' Clears the number box on each mouse press, which resets its filter to all rows.
    ''' </summary>
    Private Sub txtALTATECNr_OnPreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles txtALTATECNr.PreviewMouseDown
        txtALTATECNr.Clear()
    End Sub

    ''' <summary>
    ''' Keeps rows whose ALTATECNummer contains the typed digits, e.g. "12" keeps 120 and 4512. It
    ''' filters the full sList, so it replaces any filter set through the FB1 box instead of
    ''' narrowing it.
    ''' </summary>
    Private Sub txtALTATECNr_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtALTATECNr.TextChanged
        Dim myString As String = txtALTATECNr.Text

        Dim selectedProducts = From Emp In sList Where Emp.ALTATECNummer.Contains(myString,
                               StringComparison.OrdinalIgnoreCase) OrElse Emp.ALTATECNummer.Equals(myString)

        Me.RadGrid.ItemsSource = selectedProducts
    End Sub

    ''' <summary>
    ''' Hides the search boxes, their watermarks, the label and this button, which Ctrl+F had shown.
    ''' </summary>
    Private Sub cmdX_Click(sender As Object, e As RoutedEventArgs) Handles cmdX.Click
        txtALTATECNr.Visibility = Visibility.Hidden
        txtFB1.Visibility = Visibility.Hidden
        WatermakerFB1.Text = ""
        WatermakerNr.Text = ""
        lbSearch.Visibility = Visibility.Hidden
        cmdX.Visibility = Visibility.Hidden


        ' Emptying both boxes fires their TextChanged handlers with empty text, which binds the
        ' grid to a filter matching every row of sList again.
        txtFB1.Text = ""
        txtALTATECNr.Text = ""

    End Sub

    ''' <summary>
    ''' Public way to close the window; plain F3 uses it.
    ''' </summary>
    Public Sub Beenden()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds a command whose single positional parameter fills the one ? in sql, on connection cn.
    ''' Nothing is sent as empty text. Recordset.Open receives this command without a connection
    ''' argument, so it runs on the command's ActiveConnection.
    ''' </summary>
    Private Shared Function CreateSelectCommand(cn As Connection, sql As String, value As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        Dim text As String = If(value, "")
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        ' The value goes in as Unicode text (adVarWChar), and the size is at least 1, since
        ' variable-length ADO parameters need a positive size; e.g. "" gives size 1 and "Kunden"
        ' gives size 6.
        cmd.Parameters.Append(cmd.CreateParameter("p1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(text)), text))
        Return cmd
    End Function
End Class
