' Fills the first filter row of the address selection window each time a column is picked in
' ColumnSelector1. The handler resets the sort and direction boxes and fills Criterion1Value with
' the operators that fit the chosen column's group. It then maps the shown column name to a
' database column or alias, which it stores in the shared field Comboeintrag1. Next it builds a
' DISTINCT query in the shared field sSQLString, runs it over an ADODB connection and copies every
' returned value into Criterion1Combo3. Along the way it removes the two group entries from the
' shared Sortlist and binds the three sort boxes to it again, and errors are shown in a message
' box without stopping the handler.
Imports System.Collections.Generic
Imports ADODB
Imports System.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports brinoFen.altatecClass

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on each selection change of ColumnSelector1 and rebuilds the operator list, the value
    ''' list and the sort lists for filter row one. Comboeintrag1 must be final before the recordset
    ''' is read, because the loop at the end reads the field of that name, so every case below sets
    ''' the column name and the SQL together. Example: picking Firmenbezeichnung 1 gives
    ''' Comboeintrag1 = FB1 and the query Select DISTINCT FB1 From adressen ORDER BY FB1 ASC, which
    ''' yields one Criterion1Combo3 item per distinct FB1 value.
    ''' </summary>
    Private Sub ColumnSelector1_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ColumnSelector1.SelectionChanged
        ' Nothing below runs while no value is selected. Under VB comparison rules an empty string
        ' counts as equal to Nothing, so an empty selected value also leaves every box untouched.
        If ColumnSelector1.SelectedValue = Nothing Then
            Exit Sub
        End If

        'Löschen
        Sortieren1.Text = ""
        ' Together with the line above, this empties all three sort boxes and all three direction
        ' boxes, so a sort order picked for the previous column does not carry over to the new
        ' one.
        Sortieren2.Text = ""
        Sortieren3.Text = ""
        Richtung1.Text = ""
        Richtung2.Text = ""
        Richtung3.Text = ""
        'Löschen
        Dim rs As New Recordset
        ' A new recordset and a new connection are made on every call. Both are opened only inside
        ' the Try below and are closed there on success, or in its Catch on failure.
        Dim conn As New Connection

        'Combo2 wird mit dem Inhalt der Combo1 gefüllt
        Dim Val As Object
        ' Default column name: Case Else and the TelefonJN branch put this selected value straight
        ' into the SQL and read the field under the same name. The named cases below overwrite it
        ' with their own column or alias.
        Comboeintrag1 = ColumnSelector1.SelectedValue

        ' Emptied first so that values of the previous column never mix with the new ones. If the
        ' query later fails, the list keeps only what was added before the error.
        Criterion1Combo3.Items.Clear()

        ' The operator group is chosen from the selected item, while the column name above came
        ' from the selected value of the same selection.
        Val = ColumnSelector1.SelectedItem
        ' First group: each listed column gets the eleven operators below, including the pattern
        ' tests begins with, ends with and contains. The unquoted entries such as ABC, Adressart
        ' or Kontakt are members compared by their current values, not by their names. Val is an
        ' Object, so each = is a late-bound comparison, and the OrElse chain stops at the first
        ' match.
        If Val = ABC OrElse _
             Val = "ABCKunde" OrElse _
             Val = "ABEmailAdresse" OrElse _
             Val = Adressart OrElse _
             Val = Adressgruppe OrElse _
             Val = "Angelegt_von" OrElse _
             Val = "AnredeA" OrElse _
             Val = Attraktivitätsfaktor OrElse _
             Val = "AuftragsMemo" OrElse _
             Val = "AuftragZusatzText" OrElse _
             Val = "Bank" OrElse _
             Val = "BasisNr" OrElse _
             Val = "Beguenstigter1" OrElse _
             Val = "Beguenstigter2" OrElse _
             Val = "Bemerkung" OrElse _
             Val = "Bemerkung 1" OrElse _
             Val = "BIC" OrElse _
             Val = "BLZ" OrElse _
             Val = Brachne OrElse _
             Val = "Bundesland" OrElse _
             Val = "CCStatus" OrElse _
             Val = "CCUser" OrElse _
             Val = "Chance" OrElse _
             Val = "customers_email" OrElse _
             Val = "EigeneKundenNr" OrElse _
             Val = "E-Mail" OrElse _
             Val = "EuroOffen" OrElse _
             Val = "Firmenbezeichnung 1" OrElse _
             Val = "Firmenbezeichnung 2" OrElse _
             Val = "Firmenbezeichnung 3" OrElse _
             Val = Firmengroesse OrElse _
             Val = "Firmenschalter" OrElse _
             Val = "Geändert_von" OrElse _
             Val = "GeplanteSteigerung" OrElse _
             Val = "Home" OrElse _
             Val = "IBAN" OrElse _
             Val = "Internet" OrElse _
             Val = "IstSollPrognose" OrElse _
             Val = Kontakt OrElse _
             Val = "KontoNummer" OrElse _
             Val = "KopienAB" OrElse _
             Val = "KopienGS" OrElse _
             Val = "KopienLI" OrElse _
             Val = "KopienRG" OrElse _
             Val = "KreditCardCVC" OrElse _
             Val = "KreditCardJahr" OrElse _
             Val = "KreditCardMonat" OrElse _
             Val = "KreditCardNr" OrElse _
             Val = "KreditCardTyp" OrElse _
             Val = "KreditEuro" OrElse _
             Val = "Kundenstatus" OrElse _
             Val = "Land" OrElse _
             Val = "LetzteAktion_Von" OrElse _
             Val = "LieferantenPortoEuro" OrElse _
             Val = "LieferantenPortoFreiEuro" OrElse _
             Val = "Lieferantenrabatt" OrElse _
             Val = "Lieferart" OrElse _
             Val = "Lieferbedingungen" OrElse _
             Val = "LLieferart" OrElse _
             Val = "LLieferbedingungen" OrElse _
             Val = "LZahlungsbedingungen" OrElse _
             Val = "Mahndurchschnitt" OrElse _
             Val = "MandantreferenzArt" OrElse _
             Val = "MandantreferenzDatum" OrElse _
             Val = "Mandantreferenznummer" OrElse _
             Val = "MatchCode" OrElse _
             Val = "MwSt" OrElse _
             Val = "Niederlassung" OrElse _
             Val = "Ort" OrElse _
             Val = "PLZ" OrElse _
             Val = "Postfach" OrElse _
             Val = "Postfach_PLZ" OrElse _
             Val = "Preisgruppe" OrElse _
             Val = "RngEmailAdresse" OrElse _
             Val = "SammelRngTage" OrElse _
             Val = "SBASPName" OrElse _
             Val = "SBMethode" OrElse _
             Val = "SBVorlage" OrElse _
             Val = "Soll" OrElse _
             Val = "Sonstiges 1" OrElse _
             Val = "Sonstiges 2" OrElse _
             Val = "Sonstiges 3" OrElse _
             Val = "SonstigesMemo01" OrElse _
             Val = "SonstigesMemo02" OrElse _
             Val = "SonstigesMemo03" OrElse _
             Val = "SonstigesMemo04" OrElse _
             Val = "SonstigesMemo05" OrElse _
             Val = "SonstigesMemo06" OrElse _
             Val = "SonstigesMemo07" OrElse _
             Val = "SonstigesMemo08" OrElse _
             Val = "SonstigesMemo09" OrElse _
             Val = "SonstigesMemo10" OrElse _
             Val = "SonstigesText01" OrElse _
             Val = "SonstigesText02" OrElse _
             Val = "SonstigesText03" OrElse _
             Val = "SonstigesText04" OrElse _
             Val = "SonstigesText05" OrElse _
             Val = "SonstigesText06" OrElse _
             Val = "SonstigesText07" OrElse _
             Val = "SonstigesText08" OrElse _
             Val = "SonstigesText09" OrElse _
             Val = "SonstigesText10" OrElse _
             Val = "SonstigesText11" OrElse _
             Val = "SonstigesText12" OrElse _
             Val = "StammRufNummer" OrElse _
             Val = "Steuernummer" OrElse _
             Val = "SteuerSchluessel" OrElse _
             Val = "Strasse" OrElse _
             Val = "Strasse2" OrElse _
             Val = "Synaxon Kdn. Nr." OrElse _
             Val = "Telefax" OrElse _
             Val = "TelefaxBuchhaltung" OrElse _
             Val = "Telefon" OrElse _
             Val = "Telefon 2" OrElse _
             Val = "Telefon 3" OrElse _
             Val = "TourGebiet" OrElse _
             Val = "UnterAdressgruppe" OrElse _
             Val = "UPSKdNr" OrElse _
             Val = "UPSQVNEmail" OrElse _
             Val = "USTID" OrElse _
             Val = "USTIDBezeichnung" OrElse _
             Val = Vertreter OrElse _
             Val = "Waehrung" OrElse _
             Val = "Wahrenumsatzgesamt" OrElse _
             Val = "Wahrenumsatzlj" OrElse _
             Val = "WEBKennwort" OrElse _
             Val = "WEBLogin" OrElse _
             Val = "Wie kam Kontakt zustande" OrElse _
             Val = "Zahlungsbedingungen" OrElse _
             Val = "Zollnummer" Then

            'Combo2
            Criterion1Value.Items.Clear()
            ' The list was cleared just before, so after this block it holds exactly these eleven
            ' entries in this order. Unlike the group branches further down, no entry is
            ' preselected here.
            Criterion1Value.Items.Add("ist gleich")
            Criterion1Value.Items.Add("beginnt mit")
            Criterion1Value.Items.Add("endet mit")
            Criterion1Value.Items.Add("enthält")
            Criterion1Value.Items.Add("enthält nicht")
            ' The four ordering entries appear in the same order in both large groups: strictly
            ' greater, strictly less, then the two inclusive forms.
            Criterion1Value.Items.Add("ist größer als")
            Criterion1Value.Items.Add("ist kleiner als")
            Criterion1Value.Items.Add("ist gleich oder größer als")
            Criterion1Value.Items.Add("ist gleich oder kleiner als")
            ' Empty and NULL are offered as two separate entries, so a blank value and a missing
            ' value can be chosen apart. Here they sit at indexes 9 and 10.
            Criterion1Value.Items.Add("ist leer")
            Criterion1Value.Items.Add("ist 'NULL'")

        ElseIf _
             Val = "ABViaEmailJN" OrElse _
             Val = "Angelegt_am" OrElse _
             Val = "BesuchenAlleXTage" OrElse _
             Val = "CCNummer" OrElse _
             Val = "CCSort" OrElse _
             Val = "CCTermin" OrElse _
             Val = "customers_id" OrElse _
             Val = "dblEKNebenkosten" OrElse _
             Val = "dblEKZoll" OrElse _
             Val = "dblLiefGUmsatz" OrElse _
             Val = "dblLiefNettoTage" OrElse _
             Val = "dblLiefSkontoProzent" OrElse _
             Val = "dblLiefSkontoTage" OrElse _
             Val = "dblMindestBestellWert" OrElse _
             Val = "dblMindestverkaufsWert" OrElse _
             Val = "ALTATECNummer" OrElse _
             Val = "EOL" OrElse _
             Val = "FIBUKontonummer" OrElse _
             Val = "Geändert_am" OrElse _
             Val = "HasChanged" OrElse _
             Val = "HatLieferadrJN" OrElse _
             Val = "IstLieferJN" OrElse _
             Val = "KreditwuerdigJN" OrElse _
             Val = "Kundenart" OrElse _
             Val = "Kundennummer" OrElse _
             Val = "LetzteAktion_AM" OrElse _
             Val = "LetzteGN" OrElse _
             Val = "LetzterBesuch" OrElse _
             Val = "LetzterBesuchVon" OrElse _
             Val = "Lieferantennummer" OrElse _
             Val = "LogoJN" OrElse _
             Val = "MindermengenzuschlagJN" OrElse _
             Val = "NaechsterBesuch" OrElse _
             Val = "NichtKreditwürdigJN" OrElse _
             Val = "Oeffentlich" OrElse _
             Val = "Ortszeit" OrElse _
             Val = "Postfach_verwenden" OrElse _
             Val = "Privat" OrElse _
             Val = "Rabatt1" OrElse _
             Val = "Rabatt2" OrElse _
             Val = "Rabatt3" OrElse _
             Val = "Rabatt4" OrElse _
             Val = "RabattGruppe" OrElse _
             Val = "RngViaEmailJN" OrElse _
             Val = "SammelRechnungJN" OrElse _
             Val = "SBASPNummer" OrElse _
             Val = "SBJN" OrElse _
             Val = "SBWNJN" OrElse _
             Val = "Serienbrief" OrElse _
             Val = "SkontoProzent" OrElse _
             Val = "SkontoZiel" OrElse _
             Val = "SonstigesDate01" OrElse _
             Val = "SonstigesDate02" OrElse _
             Val = "SonstigesDate03" OrElse _
             Val = "SonstigesDate04" OrElse _
             Val = "SonstigesDatum01" OrElse _
             Val = "SonstigesDatum02" OrElse _
             Val = "SonstigesDatum03" OrElse _
             Val = "SonstigesDatum04" OrElse _
             Val = "SonstigesDatum05" OrElse _
             Val = "SonstigesDBL01" OrElse _
             Val = "SonstigesDBL02" OrElse _
             Val = "SonstigesDBL03" OrElse _
             Val = "SonstigesDBL04" OrElse _
             Val = "SonstigesDouble01" OrElse _
             Val = "SonstigesDouble02" OrElse _
             Val = "SonstigesJN01" OrElse _
             Val = "SonstigesJN02" OrElse _
             Val = "SonstigesJN03" OrElse _
             Val = "SonstigesJN04" OrElse _
             Val = "SonstigesJN05" OrElse _
             Val = "SonstigesJN06" OrElse _
             Val = "SonstigesJN07" OrElse _
             Val = "SonstigesJN08" OrElse _
             Val = "SonstigesJN09" OrElse _
             Val = "SonstigesJN10" OrElse _
             Val = "SonstigesJN11" OrElse _
             Val = "SonstigesJN12" OrElse _
             Val = "SonstigesJN13" OrElse _
             Val = "SonstigesJN14" OrElse _
             Val = "SonstigesJN15" OrElse _
             Val = "SonstigesJN16" OrElse _
             Val = "SStufe" OrElse _
             Val = "TempJN" OrElse _
             Val = "TransportversProzenz" OrElse _
             Val = "TStamp" OrElse _
             Val = "ZahlOffen" OrElse _
             Val = "Zahlungsgewohnheiten" OrElse _
             Val = "Zahlungsziel" OrElse _
             Val = "ZahlWahrenumsatzGesamt" OrElse _
             Val = "ZahlWahrenumsatzLJ" OrElse _
             Val = "ZahlWahrenumsatzVJ" OrElse _
             Val = "ZahlWahrenumsatzVVJ" OrElse _
             Val = "ZahlWahrenumsatzVVVJ" Then

            'Combo2
            Criterion1Value.Items.Clear()
            ' Second group, thirteen entries. It drops the begins, ends and contains tests of the
            ' first group, adds ist ungleich and offers date-part tests. Every column named in the
            ' ElseIf above gets this same list.
            Criterion1Value.Items.Add("ist gleich")
            Criterion1Value.Items.Add("ist ungleich")
            Criterion1Value.Items.Add("ist größer als")
            Criterion1Value.Items.Add("ist kleiner als")
            Criterion1Value.Items.Add("ist gleich oder größer als")
            Criterion1Value.Items.Add("ist gleich oder kleiner als")
            ' The five date-part entries (month, day, year, day of year, week of year) are offered
            ' for every column of this group, whatever the column holds.
            Criterion1Value.Items.Add("Monat ist gleich")
            Criterion1Value.Items.Add("Tag ist gleich")
            Criterion1Value.Items.Add("Jahr ist gleich")
            Criterion1Value.Items.Add("Tag im Jahr ist gleich")
            Criterion1Value.Items.Add("Woche im Jahr ist gleich")
            ' Empty and NULL close this list too, so they sit at the last two positions in both
            ' lists: indexes 9 and 10 in the first group, 11 and 12 here.
            Criterion1Value.Items.Add("ist leer")
            Criterion1Value.Items.Add("ist 'NULL'")

        ElseIf Val = "Adressgruppe 2" _
             OrElse Val = "Adressgruppe 3" Then
            'Combo2
            Criterion1Value.Items.Clear()
            ' Adressgruppe 2 and Adressgruppe 3 get only the two membership tests. Their values
            ' come from separate assignment tables that are joined in further down.
            Criterion1Value.Items.Add("enthält")
            Criterion1Value.Items.Add("enthält nicht")
            ' Index 0 is preselected so the row already has an operator; with only these two
            ' entries, that is always enthält.
            Criterion1Value.SelectedIndex = 0
            ' Symbol becomes Like only when the preselected entry shows as enthält in
            ' SelectedValue. Otherwise Symbol keeps whatever value it held before.
            If Criterion1Value.SelectedValue = "enthält" Then
                Symbol = "Like"
            End If
        ElseIf Val = "Artikelnummer" Then
            'Combo2
            Criterion1Value.Items.Clear()
            ' Artikelnummer gets the same two membership operators as the group columns. Its
            ' values are read from the artikel table, not from adressen.
            Criterion1Value.Items.Add("enthält")
            Criterion1Value.Items.Add("enthält nicht")
            Criterion1Value.SelectedIndex = 0
            ' Same preselection and Like assignment as for the group columns: index 0 is enthält,
            ' so Symbol is set to Like when SelectedValue reports that entry.
            If Criterion1Value.SelectedValue = "enthält" Then
                Symbol = "Like"
            End If

        End If
        ' There is no Else branch above, so a column that is in none of the lists keeps the
        ' operators left in Criterion1Value by the previous selection. Everything from here on
        ' (column mapping, sort list upkeep and the query) shares one Catch that reports the error
        ' and closes whatever is open.
        Try
            ' Maps the shown column to what the query returns. The field name read in the final
            ' loop must match the column or alias in the SELECT; otherwise rs.Fields raises an
            ' error and the outer Catch reports it.
            Select Case ColumnSelector1.SelectedItem
                ' The three company name fields have long display names but are stored as FB1, FB2
                ' and FB3 in adressen.
                Case "Firmenbezeichnung 1"
                    Comboeintrag1 = "FB1"
                    ' DISTINCT returns each stored value once and ORDER BY sorts the values
                    ' ascending. For example, three addresses sharing one FB1 value give a single
                    ' entry in the value box.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        ' The sort boxes are detached before the list changes and attached again
                        ' further down, so all three read Sortlist anew instead of keeping their
                        ' old items.
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            ' After this step no sort box offers Adressgruppe 2, whichever column
                            ' was picked.
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' A failure while changing the list is only shown; the handler then goes
                        ' on with the next step.
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' The list is sorted again whether or not anything was removed, so the sort
                    ' boxes always show Sortlist in its own sort order.
                    Sortlist.Sort()

                    Try
                        ' Same detach-and-remove step for Adressgruppe 3; after both steps neither
                        ' group entry is left in Sortlist.
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' All three boxes get the same list object, so every sort box offers the same
                    ' entries.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case "Firmenbezeichnung 2"
                    ' Same steps as for FB1; only the stored column name differs.
                    Comboeintrag1 = "FB2"
                    ' Comboeintrag1 is appended after ORDER BY, so it has to be the plain column
                    ' name; here the query ends in ORDER BY FB2 ASC.
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case "Firmenbezeichnung 3"
                    ' Third company name field, again the same steps with column FB3.
                    Comboeintrag1 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' ABC, Adressart, Adressgruppe, Attraktivitätsfaktor, Brachne, Firmengroesse,
                ' Kontakt and Vertreter are members, not literals. The case matches when the
                ' selected item equals the member's value, and the column name is then set as a
                ' fixed string.
                Case ABC
                    ' The column name is the literal ABC whatever the member holds, so the query
                    ' always reads the ABC column.
                    Comboeintrag1 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Adressart
                    ' Same pattern: the literal Adressart serves as both the column in the query
                    ' and the field name read back.
                    Comboeintrag1 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Adressgruppe
                    ' Adressgruppe without a number is a plain column of adressen, unlike
                    ' Adressgruppe 2 and 3, whose values come from joined tables.
                    Comboeintrag1 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Attraktivitätsfaktor
                    ' The column name with its umlaut goes into the SQL as written, and the field
                    ' is read back under the same spelling.
                    Comboeintrag1 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Brachne
                    ' Brachne is used as it stands, both for the column in adressen and for the
                    ' field name read back.
                    Comboeintrag1 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Firmengroesse
                    ' Firmengroesse follows the same pattern: member value as the Case, literal
                    ' column name for the query and the field.
                    Comboeintrag1 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Kontakt
                    ' Kontakt is likewise queried as a column of adressen under its literal name.
                    Comboeintrag1 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case Vertreter
                    ' Vertreter is the last member-based case; the steps are the same as for ABC.
                    Comboeintrag1 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Firmenschalter is the shown name, but the values live in column Telefon3Bem, so
                ' Comboeintrag1 is switched to the stored name before the query is built.
                Case "Firmenschalter"
                    Comboeintrag1 = "Telefon3Bem"
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Bemerkung 1 maps to column TelefonBem in the same way, so both the query and the
                ' field lookup use TelefonBem.
                Case "Bemerkung 1"
                    Comboeintrag1 = "TelefonBem"
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '############################################################################
                    '###                  KdGruppenzuordnung                                  ###
                    '############################################################################
                Case "Adressgruppe 2"

                    ' Set before the SQL string, because the string appends Comboeintrag1 to ORDER
                    ' BY, and ordering by the alias sorts the group names.
                    Comboeintrag1 = "Adressgruppe2"
                    ' Adressgruppe 2 comes from KdnGruppenzuordnung, joined on ALTATECNummer.
                    ' Because of the inner join only groups assigned to at least one address
                    ' appear. DISTINCT lists each group once however many addresses share it. The
                    ' alias matches Comboeintrag1 so the field can be read by name below.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag1 & " ASC "
                    ' Choosing Adressgruppe 2 as the filter column also removes it from the sort
                    ' choices, just as any other choice does.
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case "Adressgruppe 3"
                    'Hier wird die Tabelle eingebunden nach der sortiert werden
                    Comboeintrag1 = "Adressgruppe3"
                    ' Adressgruppe 3 comes from aspgruppenzuordnung, whose Nummer is matched
                    ' against the address ALTATECNummer. The alias 'Adressgruppe3' has to stay
                    ' equal to Comboeintrag1.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag1 & " ASC "

                    ' Same removals as in every other branch; the group columns drop out of the
                    ' sort boxes here too.
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                Case "Artikelnummer"
                    Comboeintrag1 = "ArtikelNR"
                    ' Artikelnummer reads from artikel alone, without a join to adressen, so the
                    ' value box offers every distinct ArtikelNummerKunde in that table. The alias
                    ' ArtikelNR matches Comboeintrag1 for the field lookup.
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag1 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' The stored column name contains a hyphen, so it is quoted with backticks in the
                ' query.
                Case "E-Mail"
                    Comboeintrag1 = "EMail"
                    ' The alias EMail matches Comboeintrag1 so the loop can read the field by that
                    ' name, while ORDER BY still names the original column.
                    sSQLString = "Select DISTINCT `E-Mail` As 'EMail' From adressen ORDER BY `E-Mail` ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' TelefonJN and webkundejn keep the selected value as Comboeintrag1 and read from
                ' the ansprechpartner table instead of adressen. Neither name appears in the
                ' operator groups above, so Criterion1Value keeps its previous entries for them.
                Case "TelefonJN", "webkundejn"
                    'Hier wird die Tabelle eingebunden nach der sortiert werden

                    sSQLString = "Select DISTINCT `" & Replace(Comboeintrag1, "`", "``") & "` From ansprechpartner ORDER BY `" & Replace(Comboeintrag1, "`", "``") & "` ASC "

                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Every other selection uses its selected value directly as a column of adressen.
                ' The name is wrapped in backticks with each inner backtick doubled, so it stays
                ' one quoted identifier. Example: selecting Ort gives Select DISTINCT `Ort` From
                ' adressen ORDER BY `Ort` ASC, and the loop reads field Ort.
                Case Else
                    'Hier wird die Tabelle eingebunden nach der sortiert werden

                    sSQLString = "Select DISTINCT `" & Replace(Comboeintrag1, "`", "``") & "` From adressen ORDER BY `" & Replace(Comboeintrag1, "`", "``") & "` ASC "

                    ' Sort list upkeep is the same in every branch, so Sortlist ends up without
                    ' both group entries whichever column was picked.
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
            End Select
            ' The connection opens only after the Select Case, when the query text is final. If
            ' Open fails, the Catch finds both objects still closed and closes nothing.
            conn.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' The client-side cursor is set before Open. With adUseClient, ADO supplies a static
            ' cursor whatever CursorType is requested, so the distinct values arrive as a complete
            ' snapshot.
            rs.CursorLocation = CursorLocationEnum.adUseClient
            ' Opened read-only; the recordset is only read forward once to fill the value box.
            rs.Open(sSQLString, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            'Combo2 wird mit dem Inhalt der Combo1 gefüllt

            Criterion1Combo3.Items.Add("")
            ' A blank first entry was added just above and is removed again after the Try. The
            ' loop stops at EOF, so an empty result leaves only that blank entry until it is
            ' removed.
            Do While Not rs.EOF = True
                ' Reads the field named by Comboeintrag1 in each row. A NULL row adds the database
                ' null value as an item.
                Criterion1Combo3.Items.Add(rs.Fields(Comboeintrag1).Value)
                ' Advances the cursor; without this step the loop would never reach EOF.
                rs.MoveNext()
            Loop
            ' Both objects are closed on the success path; the Catch does the same on failure.
            rs.Close()
            conn.Close()
        Catch ex As Exception
            ' Any failure in the mapping or the query is shown as full exception text, and the two
            ' lines after the Try still run.
            MessageBox.Show(ex.ToString)
            ' Closes only objects that are open; State stays adStateClosed when Open never
            ' succeeded, so nothing is closed twice.
            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
            If conn.State <> ObjectStateEnum.adStateClosed Then conn.Close()
        End Try

        ' Remove drops the first item equal to the empty string, which is the blank placeholder at
        ' index 0; an empty value from the database later in the list stays.
        Criterion1Combo3.Items.Remove("")
        ' Resets the value choice to the empty string after the list has been rebuilt.
        Criterion1Combo3.SelectedValue = ""

    End Sub

End Class
