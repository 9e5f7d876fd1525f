Imports System.Windows
Imports System.Windows.Controls
Imports ADODB
Imports brinoFen

Partial Public Class AddressSelectionWindow
    Inherits Window

    ''' <summary>
    ''' Runs when criterion row 7 gets a new field. It fills the operator list Criterion7Value to
    ''' suit the field's type and loads the field's distinct values into Criterion7Combo3. It also
    ''' takes "Adressgruppe 2" and "Adressgruppe 3" out of the sort-field lists.
    ''' </summary>
    Private Sub FieldCombo7_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FieldCombo7.SelectionChanged
        ' No field selected leaves both lists as they were. With late binding, Visual Basic also
        ' treats an empty string as equal to Nothing here.
        If FieldCombo7.SelectedValue = Nothing Then Exit Sub
        ' Both ADO objects are created before the Try so the Catch below can test their State and
        ' close them. Each call creates a fresh pair, so no recordset or connection carries over
        ' from an earlier selection.
        Dim ADODBcmd As New Recordset
        ' The connection stays unopened until the second Select has built sSQLString. A failure
        ' before that point therefore leaves it closed.
        Dim adoDBConnection As New Connection
        ' Starts as the selected value. For fields whose shown name is not the column name, the
        ' second Select below overwrites it with the column or alias name.
        Comboeintrag7 = FieldCombo7.SelectedValue
        ' The value list is cleared before the query, so a failed query leaves no values from the
        ' previously chosen field.
        Criterion7Combo3.Items.Clear()
        ' The operator list depends on which group the field falls in. Each case clears the list
        ' itself, so a field in none of the cases keeps the operators of the previously chosen
        ' field.
        Select Case FieldCombo7.SelectedItem
            ' Text-type fields get pattern matches and the empty and NULL tests. Entries without
            ' quotes are members matched by their value at run time. Membership here only picks
            ' operators; the column read for the value list is chosen in the second Select.
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                ' Clearing first stops the previous field's operators from piling up under the new
                ' ones. It also drops any operator selection, and this group sets no SelectedIndex
                ' afterwards, so no operator is preselected for text fields.
                Criterion7Value.Items.Clear()
                ' Items keep the order of the Add calls, so for text fields "ist gleich" is at
                ' index 0 and "ist 'NULL'" at index 10.
                Criterion7Value.Items.Add("ist gleich")
                Criterion7Value.Items.Add("beginnt mit")
                Criterion7Value.Items.Add("endet mit")
                ' The text group has "enthält" and "enthält nicht" but no "ist ungleich". The
                ' number group below has the reverse.
                Criterion7Value.Items.Add("enthält")
                Criterion7Value.Items.Add("enthält nicht")
                Criterion7Value.Items.Add("ist größer als")
                Criterion7Value.Items.Add("ist kleiner als")
                Criterion7Value.Items.Add("ist gleich oder größer als")
                Criterion7Value.Items.Add("ist gleich oder kleiner als")
                ' "ist leer" and "ist 'NULL'" are two separate entries. The single quotes around
                ' NULL are part of the shown text.
                Criterion7Value.Items.Add("ist leer")
                Criterion7Value.Items.Add("ist 'NULL'")
            ' Number, date and yes/no fields get plain comparisons, plus the month, day, year,
            ' day-of-year and week-of-year tests that apply to dates.
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN07", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN17", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                ' This list has 13 entries, from "ist gleich" at index 0 to "ist 'NULL'" at index
                ' 12. As with text fields, no entry is preselected after the Clear.
                Criterion7Value.Items.Clear()
                Criterion7Value.Items.Add("ist gleich")
                ' "ist ungleich" is offered only in this group.
                Criterion7Value.Items.Add("ist ungleich")
                Criterion7Value.Items.Add("ist größer als")
                Criterion7Value.Items.Add("ist kleiner als")
                Criterion7Value.Items.Add("ist gleich oder größer als")
                Criterion7Value.Items.Add("ist gleich oder kleiner als")
                ' The five date-part tests at indexes 6 to 10 are offered for every field of this
                ' Case, number and yes/no fields included, because they all share one branch.
                Criterion7Value.Items.Add("Monat ist gleich")
                Criterion7Value.Items.Add("Tag ist gleich")
                Criterion7Value.Items.Add("Jahr ist gleich")
                Criterion7Value.Items.Add("Tag im Jahr ist gleich")
                Criterion7Value.Items.Add("Woche im Jahr ist gleich")
                Criterion7Value.Items.Add("ist leer")
                Criterion7Value.Items.Add("ist 'NULL'")
            ' These group fields are read from separate assignment tables, so only contains and
            ' does-not-contain are offered. Index 0 preselects "enthält", and Symbol7 becomes
            ' "Like" only when the selection reads "enthält".
            Case "Adressgruppe 2", "Adressgruppe 3"
                ' With only two entries here, the SelectedIndex of 0 set below is always in range.
                Criterion7Value.Items.Clear()
                Criterion7Value.Items.Add("enthält")
                Criterion7Value.Items.Add("enthält nicht")
                ' Unlike the two larger groups, this one makes "enthält" the current choice at
                ' once, so an operator is already selected when the field changes.
                Criterion7Value.SelectedIndex = 0
                ' When no SelectedValuePath is set, SelectedValue is the item itself, here
                ' "enthält". Symbol7 is a field outside this method, and if the test fails it
                ' keeps whatever value it had before.
                If Criterion7Value.SelectedValue = "enthält" Then Symbol7 = "Like"
            ' Article numbers are offered the same two operators as the group fields, starting on
            ' "enthält".
            Case "Artikelnummer"
                ' "Artikelnummer" is matched in both Selects: here to pick its two operators, and
                ' below to read its values from the artikel table instead of adressen.
                Criterion7Value.Items.Clear()
                Criterion7Value.Items.Add("enthält")
                Criterion7Value.Items.Add("enthält nicht")
                Criterion7Value.SelectedIndex = 0
                ' As in the group case, this is the only place in this method that sets Symbol7
                ' for article numbers. Choosing "enthält nicht" afterwards does not change it
                ' here.
                If Criterion7Value.SelectedValue = "enthält" Then Symbol7 = "Like"
        End Select


        ' Any failure in the query or the read shows the exception text and closes whichever ADO
        ' object is still open. The handler then continues and removes the blank entry.
        Try
            ' This Select keys on SelectedItem again. Select Case takes the first matching Case,
            ' so the order of the Cases matters if a member such as ABC holds the same text as a
            ' quoted entry above it. Every path, Case Else included, assigns sSQLString, so the
            ' query run below always comes from this call.
            Select Case FieldCombo7.SelectedItem
                ' Shown names are mapped to real column names here. Comboeintrag7 gets the column
                ' name so that the ORDER BY and the Fields lookup below use it.
                Case "Firmenbezeichnung 1"
                    ' Example: with "Firmenbezeichnung 1" selected, Comboeintrag7 becomes "FB1"
                    ' and the query reads "Select DISTINCT FB1 From adressen ORDER BY FB1 ASC ".
                    ' Fields("FB1") then returns each row's value.
                    Comboeintrag7 = "FB1"
                    ' sSQLString is a field rather than a local, so after the handler it still
                    ' holds the last query built.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Sortieren1, Sortieren2 and Sortieren3 all bind to the one Sortlist
                        ' instance, so a removal changes all three. In WPF, assigning the same
                        ' list again raises no property change, and the combos would keep showing
                        ' the old items. They are therefore detached before the removal and
                        ' rebound below, which makes them read the shortened list. When the entry
                        ' is absent nothing is detached, and the rebind changes nothing.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            ' Example: if Sortlist holds "Ort", "Adressgruppe 3", "PLZ" and
                            ' "Adressgruppe 2", this removal leaves "Ort", "Adressgruppe 3",
                            ' "PLZ". The Sort gives "Adressgruppe 3", "Ort", "PLZ", and the second
                            ' block then leaves "Ort", "PLZ".
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' The exception text is shown in a modal box. The method then goes on to
                        ' the Sort and the second removal rather than stopping.
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sort reorders Sortlist in place after each possible removal, so the combos
                    ' show it in order once rebound.
                    Sortlist.Sort()

                    ' Each removal has its own Try, so a failure while taking out "Adressgruppe 2"
                    ' does not stop "Adressgruppe 3" from being removed.
                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        ' A failure here is also only shown. The rebind below still runs, so the
                        ' combos get Sortlist back even if it was detached just before the error.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' Contains and Remove each drop one entry. A list that held either group name
                    ' once no longer holds it after this block.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '---------------------------------------------------------------------------------------------------- 
                Case "Firmenbezeichnung 2"
                    ' Same mapping as the first company name, but to column FB2, and the Fields
                    ' lookup reads "FB2".
                    Comboeintrag7 = "FB2"
                    ' Comboeintrag7 is concatenated into the ORDER BY, so the SELECT and the ORDER
                    ' BY name the same column FB2.
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------

                    Try
                        ' After the first selection that reaches this Select, Contains finds
                        ' neither group name as long as nothing adds them back, so later
                        ' selections no longer detach the combos.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' Until the user closes the box, the handler waits here, and the value
                        ' list stays empty from the Clear at the top.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' The group-3 check runs against the list as the first block and its Sort left
                    ' it.
                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' ItemsSource is assigned only after both removals, so the combos never show
                    ' the list between the two steps.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
                Case "Firmenbezeichnung 3"
                    ' Example: with "Firmenbezeichnung 3" selected, the Fields lookup and the
                    ' ORDER BY both use "FB3".
                    Comboeintrag7 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' While ItemsSource is Nothing, each of the three combos shows no items.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' An error in this block does not reach the outer Catch. The query for FB3
                        ' is still built and run.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' Independent of the block above, this one looks for the second group name
                    ' only.
                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' All three combos get the same list instance, so each later removal from
                    ' Sortlist affects every one of them once they are rebound.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
                Case ABC
                    ' The Case compares against the run-time value of the member ABC, while the
                    ' column read is the literal name ABC. The two need not be the same text.
                    Comboeintrag7 = "ABC"
                    ' Example: the query reads "Select DISTINCT ABC From adressen ORDER BY ABC ASC
                    ' ". The rows come back in ascending order and are added to the value list in
                    ' that order.
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' Shown with the full exception text. Execution continues with the Sort
                        ' after the End Try.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' The Sort before this block is outside any inner Try. If it throws, the outer
                    ' Catch takes over and the query for this field is not run.
                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    ' Like the Sort, the rebind is outside the inner Try blocks, so an error here
                    ' also skips the query.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
                Case Adressart
                    ' As for ABC, matching uses the member's value. Comboeintrag7 gets the literal
                    ' column name, which the Fields lookup then needs.
                    Comboeintrag7 = "Adressart"
                    ' The column name is written unquoted in both places, unlike the Case Else
                    ' query, which wraps it in backticks.
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' Only the removal above is guarded by this handler. The address-type
                        ' query itself is guarded by the outer Try.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    ' Rebinding here leaves the sort combos holding Sortlist, whatever field was
                    ' chosen before.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
                Case Adressgruppe
                    ' This reads the plain Adressgruppe column of adressen. The numbered groups 2
                    ' and 3 come from assignment tables further down.
                    Comboeintrag7 = "Adressgruppe"
                    ' Example: "Select DISTINCT Adressgruppe From adressen ORDER BY Adressgruppe
                    ' ASC ". Each distinct group name appears once in the value list.
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sortlist is the shared list behind all three sort combos, so this Sort
                    ' changes what each of them shows once rebound.
                    Sortlist.Sort()

                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case Attraktivitätsfaktor
                    ' The column name contains the umlaut ä. It is written unquoted into the SQL
                    ' text and sent to the server as is.
                    Comboeintrag7 = "Attraktivitätsfaktor"
                    ' Example: "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY
                    ' Attraktivitätsfaktor ASC ". Fields("Attraktivitätsfaktor") reads each row.
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()


                    ' The same two-step removal as in the other branches. The two blank lines
                    ' above hold no code.
                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case Brachne
                    ' Comboeintrag7 is set to the spelling "Brachne", which must equal a column of
                    ' adressen for both the query and the Fields lookup to work.
                    Comboeintrag7 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Removal keeps the other entries in their order, and this Sort puts them in
                    ' the list's default order for the combos.
                    Sortlist.Sort()

                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case Firmengroesse
                    ' Branches of this kind differ only in the column name. A new field handled
                    ' this way needs a Case here and an entry in one of the operator groups of the
                    ' first Select.
                    Comboeintrag7 = "Firmengroesse"
                    ' Firmengroesse is both the selector member above and the literal column name
                    ' used here.
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case Kontakt
                    ' As in the other member cases, the Case compares against the value of
                    ' Kontakt, and the column read is the literal name Kontakt.
                    Comboeintrag7 = "Kontakt"
                    ' Example: "Select DISTINCT Kontakt From adressen ORDER BY Kontakt ASC ".
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' Showing the error does not undo the detach above. The rebind at the end
                        ' of this branch restores the combos.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case Vertreter
                    ' The last of the member cases. The column read and the Fields name are both
                    ' the literal Vertreter.
                    Comboeintrag7 = "Vertreter"
                    ' DISTINCT returns each representative value once. A NULL column value, if
                    ' present, comes back as one row of its own.
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "Firmenschalter"
                    ' The field is shown as "Firmenschalter", but its values come from column
                    ' Telefon3Bem.
                    Comboeintrag7 = "Telefon3Bem"
                    ' No alias is given, so the recordset field is named Telefon3Bem. That is the
                    ' name Comboeintrag7 holds for the Fields lookup.
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        If (Sortlist.Contains("Adressgruppe 2")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' A failure here leaves Comboeintrag7 already set to Telefon3Bem, so the
                        ' query below still reads that column.
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "Bemerkung 1"
                    ' The field is shown as "Bemerkung 1", but its values come from column
                    ' TelefonBem.
                    Comboeintrag7 = "TelefonBem"
                    ' As with Firmenschalter, no alias is used, so Fields("TelefonBem") finds the
                    ' column by its own name.
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Like every branch, this one removes both group names from the sort lists
                        ' regardless of which field was chosen.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '---------------------------------------------------------------------------------------------------- 
                Case "Adressgruppe 2"
                    ' "Adressgruppe2" has no space, so it can stand unquoted in the ORDER BY. The
                    ' shown name "Adressgruppe 2" serves only for the Case.
                    Comboeintrag7 = "Adressgruppe2"
                    ' Values of "Adressgruppe 2" come from KdnGruppenzuordnung joined on
                    ' ALTATECNummer, so only groups assigned to at least one address appear. The
                    ' alias Adressgruppe2 matches Comboeintrag7 for the ORDER BY and the Fields
                    ' lookup.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Choosing this field also removes "Adressgruppe 2" itself from the sort
                        ' lists. It can be filtered on in this row but not chosen as a sort field
                        ' afterwards.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "Adressgruppe 3"
                    ' "Adressgruppe3" has no space, for the same reason as Adressgruppe2. The
                    ' ORDER BY and the Fields lookup both use this alias.
                    Comboeintrag7 = "Adressgruppe3"
                    ' Values of "Adressgruppe 3" come from aspgruppenzuordnung joined on its
                    ' Nummer column. The alias Adressgruppe3 matches Comboeintrag7.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------

                    Try
                        ' The same removal runs here, so after choosing "Adressgruppe 3" neither
                        ' group name remains in the sort lists.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "Artikelnummer"
                    ' The query has no join to adressen. The list therefore holds every distinct
                    ' ArtikelNummerKunde value in artikel, whether or not it belongs to an
                    ' address.
                    Comboeintrag7 = "ArtikelNR"
                    ' Article numbers are read from the artikel table rather than adressen. The
                    ' alias ArtikelNR is the name the Fields lookup uses.
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Choosing article numbers also removes both group names from the sort
                        ' lists, although the values come from a different table.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "E-Mail"
                    ' Comboeintrag7 drops the hyphen, since the alias is what Fields reads. The
                    ' ORDER BY names the quoted column itself.
                    Comboeintrag7 = "EMail"
                    ' The column name contains a hyphen, so it is quoted with backticks. The ORDER
                    ' BY uses the quoted original name, while the alias EMail is what Fields
                    ' reads.
                    sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen ORDER BY `E-Mail` ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Same removal of the group names from the sort lists as in the other
                        ' branches.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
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
                    '----------------------------------------------------------------------------------------------------
                Case "TelefonJN", "webkundejn"
                    ' Comboeintrag7 keeps the selected value here, so that value names the column
                    ' in both the SELECT and the ORDER BY.
                    sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag7 & " From ansprechpartner ORDER BY " & Comboeintrag7 & " ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' In this branch the values come from the ansprechpartner table, not
                        ' adressen. Neither "TelefonJN" nor "webkundejn" appears in the first
                        ' Select, so the operator list keeps the previous field's entries.
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' Rebound as in every other branch, so the sort combos end up the same
                    ' whichever table supplied the values.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
                Case Else
                    ' Comboeintrag7 still holds the selected value here and goes straight into
                    ' both the SELECT and the ORDER BY, in backquotes. That value must therefore be a
                    ' column name of adressen, and it is also the field name read back below.
                    sSQLString = "Select DISTINCT `" & Comboeintrag7 & "` From adressen ORDER BY `" & Comboeintrag7 & "` ASC "
                    '[ Oberfläche ]--------------------------------------------------------------------------------------
                    Try
                        ' Example: with "Ort" selected, the query reads "Select DISTINCT `Ort`
                        ' From adressen ORDER BY `Ort` ASC " and each row is read with
                        ' Fields("Ort").
                        If (Sortlist.Contains("Adressgruppe 2")) Then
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
                        If (Sortlist.Contains("Adressgruppe 3")) Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    ' After this rebind, every Case of this Select has left Sortlist without
                    ' either group name, unless one of the guarded removals threw.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                    '----------------------------------------------------------------------------------------------------
            End Select


            ' A new connection is opened for each selection and closed after the read.
            adoDBConnection.Open(altatecClass.mySQL_ConnString)
            ' With a client-side cursor, ADO returns a static snapshot whatever cursor type is
            ' requested. That is enough for the single forward read below.
            ADODBcmd.CursorLocation = CursorLocationEnum.adUseClient
            ' The recordset runs sSQLString on the connection opened just above. An SQL error or
            ' unknown column throws here, before the blank entry is added, so the Remove after the
            ' Try finds nothing to take out.
            ADODBcmd.Open(sSQLString, adoDBConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            '------------------------------------------------------------------------------------
            'Combofüllung
            '------------------------------------------------------------------------------------
            Criterion7Combo3.Items.Add("")
            ' An empty result leaves only the blank entry. That entry is removed below, so the
            ' list then ends up empty.
            Do While ADODBcmd.EOF <> True

                ' Fields is looked up by Comboeintrag7, so every branch above must leave it equal
                ' to the column read or to the alias given in the query. A mismatch throws and
                ' lands in the Catch. The value list then ends up empty once the blank entry is
                ' removed.
                Criterion7Combo3.Items.Add(ADODBcmd.Fields(Comboeintrag7).Value)
                ' Moving to the next row is what lets EOF become True and ends the loop. A NULL
                ' value arrives as DBNull.Value and is added as an item of its own.
                ADODBcmd.MoveNext()
            Loop
            ' The recordset is closed before its connection. If the loop throws, these lines are
            ' skipped and the Catch closes both instead.
            ADODBcmd.Close()
            ' Once closed, the connection is not used again. The next selection opens a new one
            ' from the same connection string.
            adoDBConnection.Close()


        Catch ex As Exception
            ' ex.ToString includes the exception type, its message and the stack trace, not only
            ' the message.
            MessageBox.Show(ex.ToString)
            ' The State checks are needed because the failure may come before either object was
            ' opened, or after it was already closed.
            If ADODBcmd.State <> ObjectStateEnum.adStateClosed Then ADODBcmd.Close()
            ' Closed in the same order as on the normal path, recordset first, then connection.
            If adoDBConnection.State <> ObjectStateEnum.adStateClosed Then adoDBConnection.Close()

        End Try
        'leeren Eintrag wieder raus nehmen
        Criterion7Combo3.Items.Remove("")
        ' The blank entry added before the loop was taken out just above. Remove drops only the
        ' first "" item, which is that blank entry. An empty string read from the database
        ' therefore stays as a choice, and setting SelectedValue to "" selects it. Without such a
        ' value, nothing ends up selected.
        Criterion7Combo3.SelectedValue = ""


    End Sub

End Class
