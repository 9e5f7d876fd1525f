' Fills the selection window's third condition row whenever the user picks a field in FieldCombo3.
' The handler first chooses the list of comparison operators in Criterion3Value. It then maps the
' shown field name to a database column or alias in Comboeintrag3 and builds a DISTINCT query in
' the shared sSQLString. Through ADODB it loads each distinct stored value into Criterion3Combo3.
' Every branch also takes the two group entries out of Sortlist, which feeds the three sort
' combos. Symbol3 is set only for the group and article fields, so other code reading it sees a
' value from an earlier selection for every other field.
Imports System.Windows
Imports System.Windows.Controls
Imports ADODB
Imports brinoFen

Partial Public Class AddressSelectionWindow
    Inherits Window

    ''' <summary>
    ''' Runs in three stages on every selection change: operator list, column mapping with the
    ''' sort-list update, and the value read. The first two Select Case blocks both switch on the
    ''' same selected item but do not depend on each other. Only the value read needs the
    ''' Comboeintrag3 and sSQLString set by the second block.
    ''' </summary>
    Private Sub FieldCombo3_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FieldCombo3.SelectionChanged

        ' SelectedValue is compared loosely as an Object. When the selection is cleared the
        ' handler leaves at once, so both Criterion3Value and Criterion3Combo3 keep what the
        ' previous field put there.
        If FieldCombo3.SelectedValue = Nothing Then
            Exit Sub
        End If
        ' The recordset and connection are created outside the Try so the Catch block can still
        ' check their state and close them after a failure.
        Dim rs As Recordset = New ADODB.Recordset
        Dim conn As ADODB.Connection = New ADODB.Connection

        ' Comboeintrag3 starts as the shown field name. The mapped cases below replace it with a
        ' column name or alias, while Case Else and the TelefonJN/webkundejn case keep it.
        ' Whatever it holds when the query runs is also the field name read from each row, so the
        ' query must return a column of exactly that name.
        Comboeintrag3 = FieldCombo3.SelectedValue
        ' The value list is emptied only after the null check, so the rows read below never mix
        ' with the previous field's values.
        Criterion3Combo3.Items.Clear()

        ' The same selected item drives both Select Case blocks. The first block picks operators
        ' and the second picks the column, so the two must agree on the spelling of each field
        ' name.
        Dim SortNum As Object = FieldCombo3.SelectedItem
        ' Select Case takes the first matching case, so a name present in two lists would get the
        ' first list's operators. A name listed in none of the four cases, such as "TelefonJN",
        ' leaves Criterion3Value untouched, because each Clear happens inside a case.
        Select Case SortNum
            ' Entries without quotes are compared against whatever those members hold, not against
            ' their spelled names. The spelled strings must match the combo items character for
            ' character, including spaces and umlauts.
            Case = ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                ' Text-style operators: the first four compare by position of the typed text, and
                ' the size comparisons are offered as well. No "ist ungleich" entry is in this
                ' list, unlike the second one.
                Criterion3Value.Items.Clear()
                Criterion3Value.Items.Add("ist gleich")
                Criterion3Value.Items.Add("beginnt mit")
                Criterion3Value.Items.Add("endet mit")
                Criterion3Value.Items.Add("enthält")
                Criterion3Value.Items.Add("enthält nicht")
                Criterion3Value.Items.Add("ist größer als")
                Criterion3Value.Items.Add("ist kleiner als")
                Criterion3Value.Items.Add("ist gleich oder größer als")
                Criterion3Value.Items.Add("ist gleich oder kleiner als")
                Criterion3Value.Items.Add("ist leer")
                Criterion3Value.Items.Add("ist 'NULL'")
            ' Numeric, date, flag and key fields get equality and inequality, the size
            ' comparisons, and date-part tests. The same list serves every field named here,
            ' whatever its stored type.
            Case = "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN06", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN16", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                Criterion3Value.Items.Clear()
                Criterion3Value.Items.Add("ist gleich")
                Criterion3Value.Items.Add("ist ungleich")
                Criterion3Value.Items.Add("ist größer als")
                Criterion3Value.Items.Add("ist kleiner als")
                Criterion3Value.Items.Add("ist gleich oder größer als")
                Criterion3Value.Items.Add("ist gleich oder kleiner als")
                ' The five date-part entries compare one part of a stored date: month, day, year,
                ' day of the year or week of the year.
                Criterion3Value.Items.Add("Monat ist gleich")
                Criterion3Value.Items.Add("Tag ist gleich")
                Criterion3Value.Items.Add("Jahr ist gleich")
                Criterion3Value.Items.Add("Tag im Jahr ist gleich")
                Criterion3Value.Items.Add("Woche im Jahr ist gleich")
                Criterion3Value.Items.Add("ist leer")
                Criterion3Value.Items.Add("ist 'NULL'")
            ' Group fields offer only containment tests, because their values come from assignment
            ' tables rather than from one address column.
            Case = "Adressgruppe 2", "Adressgruppe 3"
                Criterion3Value.Items.Clear()
                Criterion3Value.Items.Add("enthält")
                Criterion3Value.Items.Add("enthält nicht")
                ' Selecting index 0 makes "enthält" the choice. The items are plain strings with
                ' no value path, so SelectedValue returns that string and Symbol3 becomes "Like"
                ' at once, before the user touches the operator list.
                Criterion3Value.SelectedIndex = 0
                If Criterion3Value.SelectedValue = "enthält" Then
                    Symbol3 = "Like"
                End If
            ' Article numbers also get only containment tests and the same preset of index 0 with
            ' Symbol3 = "Like".
            Case = "Artikelnummer"
                Criterion3Value.Items.Clear()
                Criterion3Value.Items.Add("enthält")
                Criterion3Value.Items.Add("enthält nicht")
                Criterion3Value.SelectedIndex = 0
                If Criterion3Value.SelectedValue = "enthält" Then
                    Symbol3 = "Like"
                End If
        End Select

        ' One Try covers both the column mapping and the database read. Any exception in either
        ' shows its full text in a message box, and the code after the Catch still runs.
        Try
            ' This block switches on the selected item again. It sets the column name or alias in
            ' Comboeintrag3 and builds the query in sSQLString that the read below uses.
            Dim ComboIN3 As Object = FieldCombo3.SelectedItem
            Select Case ComboIN3
                ' Example: choosing "Firmenbezeichnung 1" sets Comboeintrag3 to "FB1". The query
                ' then reads "Select DISTINCT FB1 From adressen ORDER BY FB1 ASC ", and each row's
                ' FB1 field becomes one value entry.
                Case Is = "Firmenbezeichnung 1"
                    Comboeintrag3 = "FB1"
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " + Comboeintrag3 + " ASC "
                    Try
                        ' Sortlist feeds all three sort combos. Choosing any field takes
                        ' "Adressgruppe 2" and then "Adressgruppe 3" out of it when present, and
                        ' all three sources are detached before each removal so no combo is bound
                        ' while the list changes. Example: a list of "Ort", "Adressgruppe 2",
                        ' "PLZ" ends as "Ort", "PLZ".
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sorting after each removal keeps the list in order for the combos. When
                    ' nothing was removed, the sort leaves an already ordered list as it is.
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
                    ' All three combos get the same list back. When neither group entry was
                    ' present, the sources were never cleared, so these lines set each one to the
                    ' reference it already had.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Same mapping as above with column FB2: the query selects and orders by FB2, and
                ' FB2 is read back.
                Case Is = "Firmenbezeichnung 2"
                    Comboeintrag3 = "FB2"
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Same mapping with column FB3 for the third company-name field.
                Case Is = "Firmenbezeichnung 3"
                    Comboeintrag3 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' The item is matched against whatever ABC holds, but the column name is always
                ' the literal "ABC", both in the query and for the field read back.
                Case Is = ABC
                    Comboeintrag3 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Adressart; the column and field read are the literal
                ' "Adressart".
                Case Is = Adressart
                    Comboeintrag3 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Adressgruppe; only the first group column of adressen
                ' is read here, while groups 2 and 3 use the join cases further down.
                Case Is = Adressgruppe
                    Comboeintrag3 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Attraktivitätsfaktor; the query uses the same
                ' spelling, umlaut included, as the column name.
                Case Is = Attraktivitätsfaktor
                    Comboeintrag3 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Brachne; the column and field read are both spelled
                ' "Brachne".
                Case Is = Brachne
                    Comboeintrag3 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Firmengroesse; the column is read under that literal
                ' name.
                Case Is = Firmengroesse
                    Comboeintrag3 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Kontakt; the column is read under that literal name.
                Case Is = Kontakt
                    Comboeintrag3 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Matched through the member Vertreter; the column is read under that literal
                ' name.
                Case Is = Vertreter
                    Comboeintrag3 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' The shown name "Firmenschalter" is read from column Telefon3Bem, so its values
                ' are the distinct Telefon3Bem entries.
                Case Is = "Firmenschalter"
                    Comboeintrag3 = "Telefon3Bem"
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                ' The shown name "Bemerkung 1" is read from column TelefonBem rather than from a
                ' column of that name.
                Case Is = "Bemerkung 1"
                    Comboeintrag3 = "TelefonBem"
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " + Comboeintrag3 + " ASC "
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
                Case Is = "Adressgruppe 2"
                    ' The query below aliases the group column as Adressgruppe2 and orders by that
                    ' alias. The alias must stay equal to this value, because the read loop looks
                    ' the field up by Comboeintrag3.
                    Comboeintrag3 = "Adressgruppe2"
                    ' The group values come from KdnGruppenzuordnung through an inner join on
                    ' ALTATECNummer. Only groups assigned to at least one address appear.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer" + " ORDER BY " + Comboeintrag3 + " ASC "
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
                Case Is = "Adressgruppe 3"
                    ' The alias Adressgruppe3 in the query below must match this value for the
                    ' field lookup in the read loop.
                    Comboeintrag3 = "Adressgruppe3"
                    ' Joins aspgruppenzuordnung through its Nummer column, not ALTATECNummer.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer" + " ORDER BY " + Comboeintrag3 + " ASC "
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
                ' Values come from the artikel table, not from adressen: ArtikelNummerKunde is
                ' aliased as ArtikelNR so the loop can read it under the name set here.
                Case Is = "Artikelnummer"
                    Comboeintrag3 = "ArtikelNR"
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " + Comboeintrag3 + " ASC "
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
                Case Is = "E-Mail"
                    ' The column name contains a hyphen, so the query backquotes it and aliases it
                    ' to EMail, the name read back. ORDER BY uses the quoted column itself rather
                    ' than the alias.
                    Comboeintrag3 = "EMail"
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
                ' Comboeintrag3 is not reassigned here, so it still holds the selected name.
                ' Example: "TelefonJN" gives "Select DISTINCT ansprechpartner.TelefonJN From
                ' ansprechpartner ORDER BY TelefonJN ASC ", reading from the contact-person table
                ' instead of adressen.
                Case Is = "TelefonJN", "webkundejn"
                    sSQLString = "Select DISTINCT ansprechpartner." + Comboeintrag3 + " From ansprechpartner" + " ORDER BY " + Comboeintrag3 + " ASC "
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
                Case Else
                    ' The selected value goes straight into the query as the column name and is
                    ' also the field name read back. It is backquoted so names with spaces or dots
                    ' are read as one column.
                    sSQLString = "Select DISTINCT `" + Comboeintrag3 + "` From adressen" + " ORDER BY `" + Comboeintrag3 + "` ASC "
                    ' Example for a name with a space: "Telefon 2" gives "Select DISTINCT `Telefon
                    ' 2` From adressen ORDER BY `Telefon 2` ASC ", and the field "Telefon 2" is
                    ' read from each row.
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

            ' The connection opens only after the query string is built, so a failure while
            ' mapping the column never leaves a connection open.
            conn.Open(altatecClass.mySQL_ConnString)
            With rs
                ' A client-side cursor fetches the whole result before the loop. ADO gives client
                ' cursors a static cursor, whatever cursor type is requested in the Open call.
                .CursorLocation = CursorLocationEnum.adUseClient
                .Open(sSQLString, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                ' A blank first entry is added before any value is read. It is removed again after
                ' the Try, so it never stays in the finished list.
                Criterion3Combo3.Items.Add("")
                ' Each distinct row adds one entry, in the order set by the query's ORDER BY. An
                ' empty result leaves only the blank entry.
                Do Until rs.EOF
                    ' Fields.Item looks the column up by name, so a name that the query does not
                    ' return throws and lands in the Catch, keeping the entries added so far. A
                    ' NULL column comes back as DBNull and is added as an item like any other
                    ' value.
                    Criterion3Combo3.Items.Add(rs.Fields.Item(Comboeintrag3).Value)
                    rs.MoveNext()
                Loop
                ' The recordset is closed before the connection, and both are closed inside the
                ' Try on success.
                rs.Close()
                conn.Close()
            End With
        Catch ex As Exception
            ' The error text is shown before cleanup. Execution then continues after the Try, so
            ' the placeholder is still removed.
            MessageBox.Show(ex.ToString)
            ' Close is only called on objects that are not already closed. This covers a failure
            ' before or after Open, and after the normal closes above.
            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
            If conn.State <> ObjectStateEnum.adStateClosed Then conn.Close()
        End Try
        ' Runs whether or not the read failed. Remove drops the first item equal to the empty
        ' string, which is the placeholder whenever that line was reached. An empty string read
        ' from the database stays, because it comes later in the list.
        Criterion3Combo3.Items.Remove("")
        ' With the placeholder gone, no item equals the empty string unless one was read from the
        ' database. In that case no value is selected, and the user must pick one.
        Criterion3Combo3.SelectedValue = ""

    End Sub

End Class
