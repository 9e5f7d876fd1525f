' Reacts to a choice in the field combo FieldCombo5 by filling two dependent combos:
' Criterion5Value gets the comparison operators that suit the field, and Criterion5Combo3 gets the
' distinct values of that field read from the database. A first Select Case picks the operator
' set, and a second one maps the chosen field to a column name or alias and builds the query text.
' Both leave their result in shared fields: Comboeintrag5, sSQLString and, for some fields,
' Symbol5. Each branch also takes the two group fields out of Sortlist and rebinds the three sort
' combos Sortieren1 to Sortieren3. The query then runs over its own ADODB connection, which is
' opened and closed within the same call.
Imports System.Windows
Imports System.Windows.Controls
Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    'Wenn in der ersten Combobox FieldCombo5 ein Wert ausgewählt wird, erscheinen zuerst die vorhandenen Vergleichsarten (zum Beispiel Like zum Vergleichen mit Text oder Datum), dann die Inhalte von Criterion5Combo3
    Private Sub FieldCombo5_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FieldCombo5.SelectionChanged
        ' Leaves at once when no field is selected, so neither combo is cleared and no query runs,
        ' for example when the field list is reset.
        If (FieldCombo5.SelectedValue = Nothing) Then Exit Sub
        ' Both ADODB objects are created anew on every selection and closed before the handler
        ' ends, so no connection or open recordset is kept between two choices.
        Dim Rs As New ADODB.Recordset
        Dim AKon As New ADODB.Connection
        ' Comboeintrag5 starts out holding the selected value itself. The branches below replace
        ' it with a column name or alias. Only Case Else and the TelefonJN/webkundejn branch keep
        ' it, and they use it directly as the column in the query.
        Comboeintrag5 = FieldCombo5.SelectedValue
        ' The value list is emptied before the query runs. If the query fails, the combo therefore
        ' stays empty rather than showing values of the previously chosen field.
        Criterion5Combo3.Items.Clear()
        ' Chooses the operator list by field. Select Case takes the first matching Case, and the
        ' unquoted names in the lists are compared by their value, not by their spelling. A field
        ' that appears in none of these Cases keeps whatever operators were listed before, since
        ' Criterion5Value is only cleared inside a Case.
        Select Case FieldCombo5.SelectedItem
            ' Text-like fields get eleven operators, including the pattern tests begins with, ends
            ' with, contains and does not contain. No operator is preselected here, and Symbol5 is
            ' left as it was.
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                ' Clearing first keeps the lists from accumulating when the user switches between
                ' fields of the same kind.
                Criterion5Value.Items.Clear()
                Criterion5Value.Items.Add("ist gleich")
                Criterion5Value.Items.Add("beginnt mit")
                Criterion5Value.Items.Add("endet mit")
                Criterion5Value.Items.Add("enthält")
                Criterion5Value.Items.Add("enthält nicht")
                Criterion5Value.Items.Add("ist größer als")
                Criterion5Value.Items.Add("ist kleiner als")
                Criterion5Value.Items.Add("ist gleich oder größer als")
                Criterion5Value.Items.Add("ist gleich oder kleiner als")
                Criterion5Value.Items.Add("ist leer")
                Criterion5Value.Items.Add("ist 'NULL'")
            ' Numeric, date and yes/no fields get thirteen operators. Instead of the pattern tests
            ' they offer "ist ungleich" plus tests on the month, day, year, day of year and week
            ' of year. Again nothing is preselected.
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN06", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN16", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                Criterion5Value.Items.Clear()
                Criterion5Value.Items.Add("ist gleich")
                Criterion5Value.Items.Add("ist ungleich")
                Criterion5Value.Items.Add("ist größer als")
                Criterion5Value.Items.Add("ist kleiner als")
                Criterion5Value.Items.Add("ist gleich oder größer als")
                Criterion5Value.Items.Add("ist gleich oder kleiner als")
                Criterion5Value.Items.Add("Monat ist gleich")
                Criterion5Value.Items.Add("Tag ist gleich")
                Criterion5Value.Items.Add("Jahr ist gleich")
                Criterion5Value.Items.Add("Tag im Jahr ist gleich")
                Criterion5Value.Items.Add("Woche im Jahr ist gleich")
                Criterion5Value.Items.Add("ist leer")
                Criterion5Value.Items.Add("ist 'NULL'")
            ' The two joined group fields are limited to contains and does not contain, because
            ' their values come from assignment tables rather than from a column of adressen.
            Case "Adressgruppe 2", "Adressgruppe 3"
                Criterion5Value.Items.Clear()
                Criterion5Value.Items.Add("enthält")
                Criterion5Value.Items.Add("enthält nicht")
                ' Selecting index 0 makes "enthält" the current operator. Because the items are
                ' plain strings and no value path is set on this combo, SelectedValue returns the
                ' item itself, so the test below succeeds and Symbol5 becomes "Like".
                Criterion5Value.SelectedIndex = 0
                If Criterion5Value.SelectedValue = "enthält" Then
                    ' Symbol5 keeps the operator symbol for the fifth criterion in a shared field,
                    ' so it is set here without waiting for the user to pick an operator.
                    Symbol5 = "Like"
                End If
            ' Artikelnummer is handled exactly like the two group fields: two containment
            ' operators, the first one preselected and Symbol5 set to "Like".
            Case "Artikelnummer"
                Criterion5Value.Items.Clear()
                Criterion5Value.Items.Add("enthält")
                Criterion5Value.Items.Add("enthält nicht")
                Criterion5Value.SelectedIndex = 0
                If Criterion5Value.SelectedValue = "enthält" Then
                    Symbol5 = "Like"
                End If
        End Select

        ' The outer Try covers the query building and the database read. Any failure there ends in
        ' the Catch below, which shows the message and closes whatever is still open.
        Try
            ' Maps the chosen field to the name under which its values are read back. That name is
            ' stored in Comboeintrag5 and must match the column or alias that the query returns,
            ' because the read loop looks the field up by it.
            Select Case FieldCombo5.SelectedItem
                Case "Firmenbezeichnung 1"
                    ' Traced for "Firmenbezeichnung 1": Comboeintrag5 becomes FB1 and the query is
                    ' "Select DISTINCT FB1 From adressen ORDER BY FB1 ASC ", so the values come
                    ' back sorted ascending and without duplicates.
                    Comboeintrag5 = "FB1"
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag5 & " ASC "
                    ' Each branch repeats this block: it takes "Adressgruppe 2" and then
                    ' "Adressgruppe 3" out of Sortlist. As a result, after any field choice the
                    ' sort combos no longer offer the two joined group fields.
                    Try
                        ' The three sort combos are detached before the list shrinks. Assigning
                        ' the same list object again later would not count as a new ItemsSource,
                        ' so detaching first lets the combos rebuild from the changed list.
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sorting after each removal keeps Sortlist in alphabetical order for the
                    ' combos that display it.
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
                    ' All three sort combos are bound to the same list object, so they always
                    ' offer the same entries.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist

                Case "Firmenbezeichnung 2"
                    ' "Firmenbezeichnung 2" reads column FB2 in the same way, for example "Select
                    ' DISTINCT FB2 From adressen ORDER BY FB2 ASC ".
                    Comboeintrag5 = "FB2"
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                    ' "Firmenbezeichnung 3" reads column FB3. The query has the same shape as for
                    ' FB1 and FB2.
                    Comboeintrag5 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                ' This Case, like the other unquoted ones below, matches when the selected item
                ' equals the value of the name. The column read is then the literal name set on
                ' the next line.
                Case ABC
                    ' The column ABC is used both for selecting and for sorting, and the field is
                    ' read back under the same name.
                    Comboeintrag5 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                ' Adressart is read from a column of the same name in adressen.
                Case Adressart
                    Comboeintrag5 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                ' Adressgruppe, the first group field, is an ordinary column of adressen, unlike
                ' the second and third group fields, which are joined in from other tables.
                Case Adressgruppe
                    Comboeintrag5 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                    Comboeintrag5 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                ' The column name Brachne is taken exactly as written, both in the query and as
                ' the field name read back.
                Case Brachne
                    Comboeintrag5 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                ' Firmengroesse, Kontakt and Vertreter below follow the same pattern: the literal
                ' column name becomes both the query column and Comboeintrag5.
                Case Firmengroesse
                    Comboeintrag5 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                    Comboeintrag5 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                    Comboeintrag5 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                Case "Firmenschalter"
                    ' The label shown, "Firmenschalter", is stored in the column Telefon3Bem.
                    ' Comboeintrag5 therefore holds the column name, not the label, once the
                    ' handler has run.
                    Comboeintrag5 = "Telefon3Bem"
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag5 & " ASC "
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
                Case "Bemerkung 1"
                    ' The label "Bemerkung 1" is read from the column TelefonBem. After this
                    ' branch, Comboeintrag5 holds TelefonBem.
                    Comboeintrag5 = "TelefonBem"
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag5 & " ASC "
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

                ' Choosing the second group field still removes it from Sortlist, so it can be
                ' used as a criterion but not as a sort key.
                Case "Adressgruppe 2"
                    Comboeintrag5 = "Adressgruppe2"
                    ' Groups come from KdnGruppenzuordnung, linked by ALTATECNummer. The inner
                    ' join lists only groups assigned to at least one address. The alias must
                    ' equal Comboeintrag5 because the loop reads the field by that name, and ORDER
                    ' BY sorts on the alias.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag5 & " ASC "
                    ' The same Sortlist cleanup runs here, so the field just chosen disappears
                    ' from the sort combos too.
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

                ' The third group field likewise stays available as a criterion but is taken out
                ' of the sort choices.
                Case "Adressgruppe 3"
                    Comboeintrag5 = "Adressgruppe3"
                    ' The second group table works the same way, linked by its column Nummer to
                    ' ALTATECNummer. The alias Adressgruppe3 ties it to Comboeintrag5.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag5 & " ASC "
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
                ' Article numbers come from the table artikel, column ArtikelNummerKunde, with no
                ' link to adressen in this query. The alias ArtikelNR is what the read loop looks
                ' up.
                Case "Artikelnummer"
                    Comboeintrag5 = "ArtikelNR"
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag5 & " ASC "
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
                Case "E-Mail"
                    ' The alias EMail avoids the hyphen in the real column name, so the loop can
                    ' read the field under a plain name.
                    Comboeintrag5 = "EMail"
                    ' ORDER BY uses the original column in backquotes rather than the alias. The
                    ' result is the same ascending order of distinct addresses.
                    sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen ORDER BY `E-Mail` ASC "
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
                ' For these two names Comboeintrag5 keeps the selected value from the start of the
                ' handler. Neither name appears in the operator lists above, so the operators from
                ' the previous field stay in place.
                Case "TelefonJN", "webkundejn"
                    ' Reads from the table ansprechpartner instead of adressen. The selected value
                    ' serves as the column in both the SELECT and the ORDER BY, and also as the
                    ' field name read back.
                    sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag5 & " From ansprechpartner ORDER BY " & Comboeintrag5 & " ASC "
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

                ' Any field not mapped above ends here, including most of the text and numeric
                ' fields listed earlier. Comboeintrag5 still holds the selected value, which is
                ' used unchanged as the column name.
                Case Else
                    ' The selected value goes into the query in backquotes, as both the column and
                    ' the sort key, so it must be a column name of adressen. For "Ort" this
                    ' gives "Select DISTINCT `Ort` From adressen ORDER BY `Ort` ASC ".
                    sSQLString = "Select DISTINCT `" & Comboeintrag5 & "` From adressen ORDER BY `" & Comboeintrag5 & "` ASC "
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

            ' The connection string comes from brinoFen.altatecClass.mySQL_ConnString. Opening
            ' happens only after the query text is complete, so a mapping problem above never
            ' reaches the database.
            AKon.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' A client-side cursor makes ADO fetch the whole result into the client before the
            ' loop walks it.
            Rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The recordset uses the sSQLString just built, so this line always runs the query
            ' belonging to the branch that matched above.
            Rs.Open(sSQLString, AKon, ADODB.CursorTypeEnum.adOpenDynamic)
            ' An empty entry is put first, before any database value, and is taken out again after
            ' the Try.
            Criterion5Combo3.Items.Add("")


            ' Walks every row until EOF. An empty result leaves only the placeholder in the combo.
            Do While Rs.EOF = False
                ' Reads the column by the name stored in Comboeintrag5, which is why each alias
                ' above must match. A NULL value in the column arrives as a DBNull entry in the
                ' combo.
                Criterion5Combo3.Items.Add(Rs.Fields.Item(Comboeintrag5).Value)
                Rs.MoveNext()
            Loop
            ' Recordset and connection are closed on the normal path. The Catch below does the
            ' same on failure, checking the state first so that nothing is closed twice.
            Rs.Close()
            AKon.Close()
        Catch ex As Exception
            ' The full exception text is shown, including for a failed connection or an unknown
            ' column name from Case Else.
            MessageBox.Show(ex.ToString)
            ' Closes only what is still open. A failure during Open can leave either object
            ' closed, and closing a closed object would raise another error.
            If Rs.State <> ADODB.ObjectStateEnum.adStateClosed Then Rs.Close()
            If AKon.State <> ADODB.ObjectStateEnum.adStateClosed Then AKon.Close()
        End Try
        ' Remove takes out the first matching entry, which is the placeholder at index 0. If the
        ' column itself held an empty string, that later entry stays in the list.
        Criterion5Combo3.Items.Remove("")
        ' Setting the selection to an empty string leaves nothing selected, unless an empty
        ' database value remained in the list, in which case that entry becomes selected.
        Criterion5Combo3.SelectedValue = ""

    End Sub
End Class
