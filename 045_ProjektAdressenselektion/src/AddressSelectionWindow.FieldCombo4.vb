' Rebuilds the fourth filter row whenever a field is picked in FieldCombo4. It chooses which
' comparison operators Criterion4Value offers, maps the chosen entry to a database column or
' alias, builds a DISTINCT query for that column, and fills Criterion4Combo3 with the values the
' query returns. In every case it also removes the "Adressgruppe 2" and "Adressgruppe 3" entries
' from the shared Sortlist and rebinds the three sort combos to that list. Data moves from the
' selected entry to a column name, then to SQL text, then through a short-lived ADO connection and
' recordset into the value combo. The connection is opened only after the SQL text is complete,
' and it is closed on both the normal and the failing path.
Imports System.Windows
Imports ADODB
Imports brinoFen


Imports Telerik.Windows.Controls


Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on every selection change of FieldCombo4. Two Select Case blocks test the same selected
    ''' item. The first only chooses the operator list and the second only chooses the column and
    ''' query, so a field can be covered by one and not the other. For example, "TelefonJN" gets a
    ''' query, but Criterion4Value keeps whatever operators it held before.
    ''' </summary>
    Private Sub FieldCombo4_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FieldCombo4.SelectionChanged

        ' A missing selection skips the whole handler. Under VB's late-bound comparison, where
        ' Nothing compares equal to "", an empty-string selection is skipped too, leaving
        ' Criterion4Combo3 and Criterion4Value untouched.
        If Not FieldCombo4.SelectedValue = Nothing Then

            ' A fresh recordset and connection are created on every call and opened only inside
            ' the Try below, so the Catch can check their State before closing them.
            Dim objPGSQLADODatenübernahmecheck1 As New Recordset
            Dim ADOGlobalstr As New ADODB.Connection

            ' Starts as the display text of the selection. The second Select Case overwrites it
            ' with a column name or alias for the mapped fields, while Case Else and the
            ' "TelefonJN"/"webkundejn" case keep this text as the column name. Its final value is
            ' also the field name read from each recordset row, so it must match a column the
            ' query returns, and it stays set after the handler returns.
            Comboeintrag4 = CStr(FieldCombo4.SelectedValue)
            ' Cleared first, so values from the previously chosen field are gone even if the query
            ' below fails.
            Criterion4Combo3.Items.Clear()
            ' The Case values mix string literals with identifiers such as ABC, Adressart or
            ' Vertreter, and those identifiers are compared by their values, not their names.
            ' Select Case takes only the first matching Case, so an item in this list never
            ' reaches the later cases of this block.
            Select Case FieldCombo4.SelectedItem
                Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank",
                     "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3",
                     Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG",
                     "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro",
                     "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen",
                     "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ",
                     "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03",
                     "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05",
                     "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer",
                     "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3",
                     "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin",
                     "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"

                    ' Operator list for text-like fields, 11 entries. No entry is preselected and
                    ' Symbol4 is not set here, so the operator is left for the user to choose.
                    Criterion4Value.Items.Clear()
                    Criterion4Value.Items.Add("ist gleich")
                    Criterion4Value.Items.Add("beginnt mit")
                    Criterion4Value.Items.Add("endet mit")
                    Criterion4Value.Items.Add("enthält")
                    Criterion4Value.Items.Add("enthält nicht")
                    Criterion4Value.Items.Add("ist größer als")
                    Criterion4Value.Items.Add("ist kleiner als")
                    Criterion4Value.Items.Add("ist gleich oder größer als")
                    Criterion4Value.Items.Add("ist gleich oder kleiner als")
                    Criterion4Value.Items.Add("ist leer")
                    Criterion4Value.Items.Add("ist 'NULL'")

                Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage",
                    "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am",
                    "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon",
                    "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2",
                    "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02",
                    "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04",
                    "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN06", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10",
                    "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN16", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ",
                    "ZahlWahrenumsatzVVVJ"

                    ' Operator list for numeric, date and flag fields, 13 entries. Unlike the text
                    ' list it has "ist ungleich" and the date-part comparisons (month, day, year,
                    ' day of year, week of year), but no "beginnt mit", "endet mit" or "enthält".
                    Criterion4Value.Items.Clear()
                    Criterion4Value.Items.Add("ist gleich")
                    Criterion4Value.Items.Add("ist ungleich")
                    Criterion4Value.Items.Add("ist größer als")
                    Criterion4Value.Items.Add("ist kleiner als")
                    Criterion4Value.Items.Add("ist gleich oder größer als")
                    Criterion4Value.Items.Add("ist gleich oder kleiner als")
                    Criterion4Value.Items.Add("Monat ist gleich")
                    Criterion4Value.Items.Add("Tag ist gleich")
                    Criterion4Value.Items.Add("Jahr ist gleich")
                    Criterion4Value.Items.Add("Tag im Jahr ist gleich")
                    Criterion4Value.Items.Add("Woche im Jahr ist gleich")
                    Criterion4Value.Items.Add("ist leer")
                    Criterion4Value.Items.Add("ist 'NULL'")

                ' The two extra group fields offer only the two containment operators; their
                ' values are read through join tables in the second Select Case.
                Case "Adressgruppe 2", "Adressgruppe 3"
                    Criterion4Value.Items.Clear()
                    Criterion4Value.Items.Add("enthält")
                    Criterion4Value.Items.Add("enthält nicht")
                    ' The items are plain strings, so preselecting index 0 makes SelectedValue
                    ' "enthält". The check below therefore holds and Symbol4 becomes "Like"
                    ' without the user touching the operator combo.
                    Criterion4Value.SelectedIndex = 0
                    If Criterion4Value.SelectedValue = "enthält" Then
                        Symbol4 = "Like"
                    End If

                ' Same two-operator setup as the group fields; the values for this field come from
                ' the artikel table instead of adressen.
                Case "Artikelnummer"
                    Criterion4Value.Items.Clear()
                    Criterion4Value.Items.Add("enthält")
                    Criterion4Value.Items.Add("enthält nicht")
                    Criterion4Value.SelectedIndex = 0
                    If Criterion4Value.SelectedValue = "enthält" Then
                        Symbol4 = "Like"
                    End If

            End Select

            ' One Try covers building the SQL text, opening the connection and reading the rows.
            ' Any exception shows its text and falls through to the clean-up in the Catch.
            Try
                Select Case FieldCombo4.SelectedItem
                    ' Display names that differ from column names are mapped here.
                    ' "Firmenbezeichnung 1" reads column FB1, so the query becomes "Select
                    ' DISTINCT FB1 From adressen ORDER BY FB1 ASC " and each row is read with
                    ' Fields("FB1").
                    Case "Firmenbezeichnung 1"
                        Comboeintrag4 = "FB1"
                        ' The column name is inserted without backticks; that suits names like FB1
                        ' that have no spaces or hyphens, while the "E-Mail" and Case Else
                        ' branches quote theirs.
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
                        Try
                            ' Every branch repeats this Sortlist clean-up, whatever field was
                            ' picked, removing "Adressgruppe 2" and "Adressgruppe 3" from the list
                            ' shared by Sortieren1, Sortieren2 and Sortieren3. The three
                            ' ItemsSource bindings are set to Nothing first. Assigning Sortlist
                            ' again afterwards is then a real change of the property, so the
                            ' combos rebuild their items from the shortened list. Setting the same
                            ' reference while still bound would not count as a change.
                            If Sortlist.Contains("Adressgruppe 2") Then
                                Sortieren1.ItemsSource = Nothing
                                Sortieren2.ItemsSource = Nothing
                                Sortieren3.ItemsSource = Nothing
                                Sortlist.Remove("Adressgruppe 2")
                            End If
                        Catch ex As Exception
                            ' A failure here is shown to the user but does not stop the handler;
                            ' the query still runs afterwards.
                            MessageBox.Show(ex.ToString)
                        End Try
                        ' Sort uses the list's default comparer, so the sort combos show the
                        ' remaining entries in that order.
                        Sortlist.Sort()

                        ' Same pattern for "Adressgruppe 3". If neither entry is present, no
                        ' binding is cleared and the sort combos keep their current items.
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

                        ' All three sort combos point at the one Sortlist instance, so they always
                        ' offer identical entries. When the bindings were not cleared above, these
                        ' assignments repeat the same reference and change nothing.
                        Sortieren1.ItemsSource = Sortlist
                        Sortieren2.ItemsSource = Sortlist
                        Sortieren3.ItemsSource = Sortlist
                    ' "Firmenbezeichnung 2" maps to column FB2; the rest of the branch is the same
                    ' as for FB1.
                    Case "Firmenbezeichnung 2"
                        Comboeintrag4 = "FB2"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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
                    ' "Firmenbezeichnung 3" maps to column FB3 in the same way.
                    Case "Firmenbezeichnung 3"
                        Comboeintrag4 = "FB3"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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
                    ' Matches whatever value ABC holds, while the column queried is always the
                    ' literal text "ABC".
                    Case ABC
                        Comboeintrag4 = "ABC"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Same pattern: the Case compares against the value of Adressart, and the SQL
                    ' uses the literal column name "Adressart".
                    Case Adressart
                        Comboeintrag4 = "Adressart"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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


                    ' Column "Adressgruppe" is read straight from adressen, unlike "Adressgruppe
                    ' 2" and "Adressgruppe 3", which go through a join.
                    Case Adressgruppe
                        Comboeintrag4 = "Adressgruppe"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Same mapping pattern; the column name is the literal "Attraktivitätsfaktor".
                    Case Attraktivitätsfaktor
                        Comboeintrag4 = "Attraktivitätsfaktor"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' The Case matches the value of the identifier Brachne, while the SQL uses the
                    ' literal column name "Brachne".
                    Case Brachne
                        Comboeintrag4 = "Brachne"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Same pattern with the literal column name "Firmengroesse".
                    Case Firmengroesse
                        Comboeintrag4 = "Firmengroesse"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Same pattern with the literal column name "Kontakt".
                    Case Kontakt
                        Comboeintrag4 = "Kontakt"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Same pattern with the literal column name "Vertreter".
                    Case Vertreter
                        Comboeintrag4 = "Vertreter"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' "Firmenschalter" has no column of its own here; its values come from column
                    ' Telefon3Bem, so the combo lists the distinct Telefon3Bem entries.
                    Case "Firmenschalter"
                        Comboeintrag4 = "Telefon3Bem"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' "Bemerkung 1" reads column TelefonBem in the same way.
                    Case "Bemerkung 1"
                        Comboeintrag4 = "TelefonBem"
                        sSQLString = "Select DISTINCT " & Comboeintrag4 & " From adressen ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' Group values live in KdnGruppenzuordnung, linked to adressen through
                    ' ALTATECNummer. The inner join lists only groups that belong to at least one
                    ' address, and DISTINCT collapses repeats. ORDER BY and the Fields lookup both
                    ' use the alias 'Adressgruppe2', so Comboeintrag4 must equal it.
                    Case "Adressgruppe 2"
                        Comboeintrag4 = "Adressgruppe2"
                        sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag4 & " ASC "

                        Try
                            ' In this branch the shared clean-up removes from the sort lists the
                            ' same entry the user is filtering on, exactly as every other branch
                            ' does.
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
                        ' Works like "Adressgruppe 2", but aspgruppenzuordnung links through its
                        ' Nummer column instead of ALTATECNummer.
                        Comboeintrag4 = "Adressgruppe3"
                        sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag4 & " ASC "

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

                    ' Values come from the artikel table, not adressen, so no address join is
                    ' involved. ArtikelNummerKunde is aliased to ArtikelNR so the Fields lookup by
                    ' Comboeintrag4 finds it.
                    Case "Artikelnummer"
                        Comboeintrag4 = "ArtikelNR"
                        sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag4 & " ASC "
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

                    ' The hyphen in "E-Mail" requires backtick quoting in the SQL. The alias EMail
                    ' gives the recordset a field name without a hyphen, and Comboeintrag4 is set
                    ' to that name.
                    Case "E-Mail"
                        Comboeintrag4 = "EMail"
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

                    ' Comboeintrag4 is not reassigned here, so it still holds "TelefonJN" or
                    ' "webkundejn" from the selection. The values come from the ansprechpartner
                    ' table, and the recordset field carries that same name. Neither entry is
                    ' listed in the first Select Case, so the operator combo keeps its earlier
                    ' list.
                    Case "TelefonJN", "webkundejn"
                        sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag4 & " From ansprechpartner ORDER BY " & Comboeintrag4 & " ASC "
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


                    ' Every entry not named above ends here, including most of the fields the
                    ' first Select Case handles, such as "Kundennummer" or "Telefon 2". The
                    ' backticks let names with spaces, such as "Telefon 2", work as column names.
                    Case Else
                        ' Worked example: "Ort" gives "Select DISTINCT `Ort` From adressen ORDER BY
                        ' `Ort` ASC ". The display name is used directly as the column name.
                        sSQLString = "Select DISTINCT `" & Comboeintrag4 & "` From adressen ORDER BY `" & Comboeintrag4 & "` ASC "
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

                        ' Sorting happens even when nothing was removed, so Sortlist ends up
                        ' ordered after any selection.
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
                        ' The rebinding here ends the same as in every branch above, so after the
                        ' handler the sort combos never offer either group entry.
                        Sortieren1.ItemsSource = Sortlist
                        Sortieren2.ItemsSource = Sortlist
                        Sortieren3.ItemsSource = Sortlist
                End Select

                ' Opened only once sSQLString is final, because each branch above only assigns the
                ' text.
                ADOGlobalstr.Open(altatecClass.mySQL_ConnString)
                ' With adUseClient, ADO builds a static client-side cursor whatever cursor type is
                ' requested. The adOpenDynamic argument below therefore yields a static, read-only
                ' snapshot of the rows.
                objPGSQLADODatenübernahmecheck1.CursorLocation = CursorLocationEnum.adUseClient
                objPGSQLADODatenübernahmecheck1.Open(sSQLString, ADOGlobalstr, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                ' An empty placeholder goes in at index 0 before any row. Because it comes first,
                ' the Remove("") after the Try drops this placeholder, not an empty value that a
                ' row might add.
                Criterion4Combo3.Items.Add("")
                ' Rows are appended in the ORDER BY order of the query. A NULL column value
                ' arrives as DBNull and is added as it is.
                Do While objPGSQLADODatenübernahmecheck1.EOF = False
                    ' The field is looked up by name, so if the query's column or alias differs
                    ' from Comboeintrag4, an ADO error is raised here and the Catch shows it.
                    Criterion4Combo3.Items.Add(objPGSQLADODatenübernahmecheck1.Fields(Comboeintrag4).Value)
                    objPGSQLADODatenübernahmecheck1.MoveNext()
                Loop
                ' The recordset is closed before the connection it was opened on.
                objPGSQLADODatenübernahmecheck1.Close()
                ADOGlobalstr.Close()
            Catch ex As Exception
                ' Shows the full exception text, including the stack trace, and then cleans up
                ' instead of rethrowing.
                MessageBox.Show(ex.ToString)
                ' Either object may still be closed, depending on where the failure happened; for
                ' example, if the connection fails to open, the recordset was never opened.
                ' Closing an ADO object that is already closed raises an error, hence the State
                ' checks.
                If objPGSQLADODatenübernahmecheck1.State <> ObjectStateEnum.adStateClosed Then objPGSQLADODatenübernahmecheck1.Close()
                If ADOGlobalstr.State <> ObjectStateEnum.adStateClosed Then ADOGlobalstr.Close()
            End Try

            ' Runs after success and failure alike. Example: if the query returned "", "Bonn" and
            ' "Köln", the items before this line are "", "", "Bonn", "Köln", and afterwards "",
            ' "Bonn", "Köln".
            Criterion4Combo3.Items.Remove("")
            ' Selects an empty-string value if the table returned one; otherwise no item matches
            ' it.
            Criterion4Combo3.SelectedValue = ""

        End If

    End Sub


End Class
