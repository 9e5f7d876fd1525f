' Reacts to a choice in FieldCombo2, the field picker for the second selection criterion, by
' refilling two dependent lists. Criterion2Value gets the comparison operators that suit the
' field's kind, and Criterion2Combo3 gets the distinct values the database query returns for that
' field. The display name is mapped to a column or query alias in the shared Comboeintrag2, and
' the matching SELECT DISTINCT text is kept in the shared sSQLString, so Comboeintrag2 must always
' name the field the query returns. Every branch also strips "Adressgruppe 2" and "Adressgruppe 3"
' from the shared Sortlist and rebinds it to the sort combos Sortieren1 to Sortieren3. The query
' then runs over ADODB against mySQL_ConnString and its rows are copied into Criterion2Combo3,
' with any exception shown in a message box.
Imports System.Data.SqlClient
Imports System.Windows
Imports ADODB
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Persistence
Imports Telerik.Windows.Persistence.Services

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on each selection change of FieldCombo2, whether the user makes it or code sets the
    ''' selection. The operator set and the branch below are chosen from SelectedItem, while the
    ''' column name starts from SelectedValue; for plain string items without a SelectedValuePath
    ''' the two are the same string.
    ''' </summary>
    Private Sub FieldCombo2_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FieldCombo2.SelectionChanged
        ' A cleared selection yields Nothing and ends the handler, leaving both dependent lists as
        ' they were. Under VB's late-bound = an empty string also compares equal to Nothing, so an
        ' empty entry is skipped the same way.
        If FieldCombo2.SelectedValue = Nothing Then
            Exit Sub
        End If

        ' Both ADODB objects are created fresh on each call and are closed again at the end of the
        ' Try or in its Catch, so no connection outlives one selection.
        Dim reccb2 As New ADODB.Recordset
        Dim concb2 As New ADODB.Connection
        ' Comboeintrag2 holds the name used both in the SQL text and as the field name read back
        ' from the recordset. Most branches below overwrite it with a column or alias; the
        ' TelefonJN/webkundejn branch and Case Else keep this raw value as the column name.
        Comboeintrag2 = FieldCombo2.SelectedValue
        ' Cleared before any query so the values of the previously chosen field never remain, even
        ' when the query below fails.
        Criterion2Combo3.Items.Clear()

        ' Picks the operator set by the kind of field: text-like fields get pattern operators;
        ' numeric, date and yes/no fields get comparison and date-part operators; the two extra
        ' group fields and Artikelnummer get only contains/does-not-contain. A field that is in
        ' none of the lists leaves Criterion2Value with whatever it held before. Some entries,
        ' such as ABC or Kontakt, are unquoted members that are compared by their value rather
        ' than string literals.
        Select Case FieldCombo2.SelectedItem
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, _
                "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", _
                "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", _
                Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", _
                "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", _
                Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", _
                "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", _
                "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", _
                "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", _
                "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", _
                "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", _
                "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", _
                "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", _
                "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", _
                "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", _
                "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", _
                "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", _
                "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", _
                "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", _
                "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", _
                "Zollnummer"
                ' Text operators cover equality, prefix, suffix, substring and its negation,
                ' ordering comparisons, and the two emptiness tests. Unlike the numeric list, this
                ' set has no "ist ungleich".
                Criterion2Value.Items.Clear()
                Criterion2Value.Items.Add("ist gleich")
                Criterion2Value.Items.Add("beginnt mit")
                Criterion2Value.Items.Add("endet mit")
                Criterion2Value.Items.Add("enthält")
                Criterion2Value.Items.Add("enthält nicht")
                Criterion2Value.Items.Add("ist größer als")
                Criterion2Value.Items.Add("ist kleiner als")
                Criterion2Value.Items.Add("ist gleich oder größer als")
                Criterion2Value.Items.Add("ist gleich oder kleiner als")
                Criterion2Value.Items.Add("ist leer")
                Criterion2Value.Items.Add("ist 'NULL'")

            ' Numeric, date, timestamp and yes/no fields. This set drops the pattern operators and
            ' adds "ist ungleich" plus operators that compare only the month, day, year, day of
            ' year or week of year of a value.
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", _
                "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", _
                "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", _
                "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", _
                "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", _
                "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", _
                "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", _
                "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", _
                "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", _
                "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", _
                "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", _
                "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", _
                "SonstigesJN05", "SonstigesJN06", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", _
                "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN16", "SStufe", "TempJN", _
                "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", _
                "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                ' Each branch clears the list before adding, so switching between kinds of fields
                ' never merges two operator sets.
                Criterion2Value.Items.Clear()
                Criterion2Value.Items.Add("ist gleich")
                Criterion2Value.Items.Add("ist ungleich")
                Criterion2Value.Items.Add("ist größer als")
                Criterion2Value.Items.Add("ist kleiner als")
                Criterion2Value.Items.Add("ist gleich oder größer als")
                Criterion2Value.Items.Add("ist gleich oder kleiner als")
                Criterion2Value.Items.Add("Monat ist gleich")
                Criterion2Value.Items.Add("Tag ist gleich")
                Criterion2Value.Items.Add("Jahr ist gleich")
                Criterion2Value.Items.Add("Tag im Jahr ist gleich")
                Criterion2Value.Items.Add("Woche im Jahr ist gleich")
                Criterion2Value.Items.Add("ist leer")
                Criterion2Value.Items.Add("ist 'NULL'")
            ' The extra address groups come from assignment tables that the query below joins, so
            ' only membership tests are offered for them.
            Case "Adressgruppe 2", "Adressgruppe 3"
                Criterion2Value.Items.Clear()
                Criterion2Value.Items.Add("enthält")
                Criterion2Value.Items.Add("enthält nicht")
                ' Preselects "enthält" so that an operator is chosen without any action by the
                ' user.
                Criterion2Value.SelectedIndex = 0
                ' With string items and no SelectedValuePath, SelectedValue is the selected
                ' string, so after SelectedIndex = 0 this test holds and Symbol2 becomes "Like",
                ' matching the preselected operator. If the first item were anything else, Symbol2
                ' would keep its earlier value.
                If Criterion2Value.SelectedValue = "enthält" Then
                    Symbol2 = "Like"
                End If
            ' Artikelnummer uses the same two operators, the same preselection of "enthält" and
            ' the same Symbol2 = "Like" as the group fields.
            Case "Artikelnummer"
                Criterion2Value.Items.Clear()
                Criterion2Value.Items.Add("enthält")
                Criterion2Value.Items.Add("enthält nicht")
                Criterion2Value.SelectedIndex = 0
                If Criterion2Value.SelectedValue = "enthält" Then
                    Symbol2 = "Like"
                End If
        End Select

        ' Second pass: map the chosen display name to the column or alias the query returns, build
        ' sSQLString, and reset the sort lists. One Try covers the mapping, the query and the
        ' read, so a failure at any of these steps lands in the Catch at the end.
        Try
            Select Case FieldCombo2.SelectedItem
                ' Display names that differ from column names are mapped here; "Firmenbezeichnung
                ' 1" reads column FB1.
                Case "Firmenbezeichnung 1"
                    Comboeintrag2 = "FB1"
                    ' The ORDER BY is built from Comboeintrag2, so it must keep naming the same
                    ' column as the SELECT list. Here the text becomes: Select DISTINCT FB1 From
                    ' adressen ORDER BY FB1 ASC. DISTINCT collapses repeated names to one row
                    ' each, and all NULLs to a single row.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag2 & " ASC "
                    ' The three sort combos share the single Sortlist object as ItemsSource. Each
                    ' combo is detached before an entry is removed and rebound afterwards, because
                    ' assigning the same list object again would not change the property.
                    ' Detaching is what makes the combos pick up the shorter list.
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            ' The entry is removed whichever field was chosen, including
                            ' "Adressgruppe 2" itself, so after this handler has run the sort
                            ' combos do not offer this group.
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' The error is reported with ex.ToString, which gives type, message and
                        ' stack. The handler then carries on with the next step instead of
                        ' abandoning the query.
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sorted after each removal so the order is settled before the combos are
                    ' bound again.
                    Sortlist.Sort()
                    Try
                        ' The same detach-and-remove step for "Adressgruppe 3". It runs even when
                        ' the first removal showed an error.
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
                    ' All three combos are rebound to the same list object; a combo detached above
                    ' shows the reduced list again from here on.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Reads FB2 for "Firmenbezeichnung 2". Apart from the column, this branch matches
                ' the FB1 branch line for line.
                Case "Firmenbezeichnung 2"
                    Comboeintrag2 = "FB2"
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' Reads FB3 for "Firmenbezeichnung 3", following the same pattern.
                Case "Firmenbezeichnung 3"
                    Comboeintrag2 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' Case ABC matches the selected item against the value of the member ABC, while
                ' the column name is fixed as the literal "ABC". Both the operator list above and
                ' this branch key off the same member.
                Case ABC
                    Comboeintrag2 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' Adressart, Adressgruppe, Attraktivitätsfaktor, Brachne, Firmengroesse, Kontakt
                ' and Vertreter follow the ABC branch. The Case tests a member's value, and the
                ' column name is a literal with the same spelling, read from adressen.
                Case Adressart
                    Comboeintrag2 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' Adressgruppe is the group column stored on the address row itself. Groups 2 and
                ' 3 further down come from joined assignment tables instead.
                Case Adressgruppe
                    Comboeintrag2 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' Brachne is used exactly as spelled, both as the column in the SQL text and as
                ' the field name read from the recordset.
                Case Brachne
                    Comboeintrag2 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' The display name "Firmenschalter" is backed by column Telefon3Bem. Comboeintrag2
                ' takes the column name so that the recordset read further down finds the field.
                Case "Firmenschalter"
                    Comboeintrag2 = "Telefon3Bem"
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                ' "Bemerkung 1" is backed by column TelefonBem. Because Comboeintrag2 now holds
                ' that name, the read below uses it rather than the label.
                Case "Bemerkung 1"
                    Comboeintrag2 = "TelefonBem"
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag2 & " ASC "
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
                Case "Adressgruppe 2"
                    Comboeintrag2 = "Adressgruppe2"
                    ' Group 2 values come from KdnGruppenzuordnung, matched to addresses on
                    ' ALTATECNummer. Only groups assigned to at least one address are listed. The
                    ' alias must stay "Adressgruppe2" to match Comboeintrag2.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen " & _
                        "INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer " & _
                        "ORDER BY " & Comboeintrag2 & " ASC "
                    ' Both group branches also strip their own entry from Sortlist, so choosing a
                    ' group as a criterion never puts it among the sort options.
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
                    Comboeintrag2 = "Adressgruppe3"
                    ' Group 3 values come from aspgruppenzuordnung, whose Nummer is matched
                    ' against the address ALTATECNummer. The alias must stay "Adressgruppe3" to
                    ' match Comboeintrag2.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen " & _
                        "INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer " & _
                        "ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "ArtikelNR"
                    ' Article numbers come from ArtikelNummerKunde in the artikel table, not from
                    ' adressen, so every article number is listed whether or not it is linked to
                    ' an address. The alias ArtikelNR is the name Comboeintrag2 reads back.
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel " & _
                        "ORDER BY " & Comboeintrag2 & " ASC "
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
                    Comboeintrag2 = "EMail"
                    ' The column name contains a hyphen, so it is quoted with MySQL backticks. The
                    ' ORDER BY names the quoted column rather than the alias, and the alias EMail
                    ' gives the recordset a field name without the hyphen.
                    sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen " & _
                        "ORDER BY `E-Mail` ASC "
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
                ' These two fields are read from the ansprechpartner table rather than adressen.
                ' Comboeintrag2 keeps the raw SelectedValue, so the column is named exactly as it
                ' is listed in FieldCombo2.
                Case "TelefonJN", "webkundejn"
                    ' Any backtick in the name is doubled before the name is placed between
                    ' backticks, so that a`b becomes `a``b` and the name cannot close the quoted
                    ' identifier early.
                    sSQLString = "Select DISTINCT ansprechpartner.`" & Replace(Comboeintrag2, "`", "``") & "` From ansprechpartner " & _
                        "ORDER BY `" & Replace(Comboeintrag2, "`", "``") & "` ASC "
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
                    ' Every other field is read from adressen under its own name. For "Bemerkung"
                    ' the text becomes: Select DISTINCT `Bemerkung` From adressen ORDER BY
                    ' `Bemerkung` ASC. The backticks also let through names with spaces or dots,
                    ' such as "Sonstiges 1".
                    sSQLString = "Select DISTINCT `" & Replace(Comboeintrag2, "`", "``") & "` From adressen ORDER BY `" & Replace(Comboeintrag2, "`", "``") & "` ASC "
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

            ' The connection string comes from the shared mySQL_ConnString. The branches above
            ' only build text and never touch the connection.
            concb2.Open(mySQL_ConnString)
            ' ADO serves client-side cursors as static snapshots, so the adOpenDynamic requested
            ' below has no practical effect. The read-only lock suits the loop, which only reads
            ' and moves forward.
            reccb2.CursorLocation = CursorLocationEnum.adUseClient
            reccb2.Open(sSQLString, concb2, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


            ' A blank entry is put first and taken out again after the Try. The removal there
            ' targets the first "" in the list, which is this one.
            Criterion2Combo3.Items.Add("")
            ' The loop stops at EOF, so an empty result adds nothing after the blank entry.
            Do While Not reccb2.EOF
                ' Fields(Comboeintrag2) must match the column or alias that the SELECT returns,
                ' which is why each branch keeps the two in step. NULL values arrive from ADO as
                ' DBNull and are added as they are.
                Criterion2Combo3.Items.Add(reccb2.Fields(Comboeintrag2).Value)
                reccb2.MoveNext()
            Loop

            ' The recordset is closed before the connection it was opened on.
            reccb2.Close()
            concb2.Close()
        Catch ex As Exception
            ' Shows the full exception text. Any values added before the failure stay in
            ' Criterion2Combo3.
            MessageBox.Show(ex.ToString)
            ' Only objects that are still open are closed, since ADO raises an error when Close is
            ' called on a closed object. If Open itself threw, the object stays closed and its
            ' call is skipped.
            If reccb2.State <> ObjectStateEnum.adStateClosed Then reccb2.Close()
            If concb2.State <> ObjectStateEnum.adStateClosed Then concb2.Close()
        End Try


        ' Runs after the Try even when the query failed. Remove takes out only the first matching
        ' "", so an empty string returned by the database stays in the list.
        Criterion2Combo3.Items.Remove("")
        ' With no "" left, the value list ends with no item selected; if the database returned an
        ' empty string, that entry becomes the selection instead.
        Criterion2Combo3.SelectedValue = ""

    End Sub


End Class
