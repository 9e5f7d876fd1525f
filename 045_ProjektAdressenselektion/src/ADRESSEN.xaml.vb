' Loads the stored values of whichever address field the user picks in FieldCombo10 into
' Criterion10Combo3, and swaps Criterion10Value's operator choices to suit that field's kind. The
' selection handler first chooses an operator list. It then maps the display name to a column or
' alias, builds a DISTINCT query in sSQLString, and removes the two group entries from Sortlist,
' which feeds the three sort combos. Finally it reads the query through ADODB into the value
' combo. Comboeintrag10, Symbol10 and sSQLString are kept outside the handler, so their last
' values remain after it returns.
Imports System.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports System.Data.OleDb
Imports Telerik.Windows.Controls.Animation
Imports Telerik.Windows
Imports System.Windows.Media.Animation
Imports ADODB
Imports System.Xml.Serialization
Imports brinoFen.altatecClass

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on every selection change of FieldCombo10 and does three things in order: resets the
    ''' operator list, rebuilds the sort combos' list, and reloads the value combo from the
    ''' database. These steps are linked only through Comboeintrag10. It starts as the chosen field
    ''' name and may be rewritten to the column or alias the query returns before the records are
    ''' read.
    ''' </summary>
    Private Sub FieldCombo10_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FieldCombo10.SelectionChanged 'Combobox Dropdown Feldauswahl

        ' In Visual Basic an empty string also compares equal to Nothing. So both "no selection"
        ' and a blank entry end the handler before any list is cleared or any connection is
        ' created.
        If FieldCombo10.SelectedValue = Nothing Then Exit Sub
        ' A new recordset and connection are made for each selection. Both are closed again on the
        ' normal path and, if still open, in the Catch block, so nothing is held between calls.
        Dim rs As New ADODB.Recordset
        Dim oConn As New ADODB.Connection


        ' The raw selected value is stored first. The Case Else and ansprechpartner branches below
        ' use it unchanged as the column name; the other branches replace it with the column or
        ' alias their query yields.
        Comboeintrag10 = FieldCombo10.SelectedValue
        ' Clearing before the query runs means a failed query leaves the value combo empty rather
        ' than showing values of the previously chosen field.
        Criterion10Combo3.Items.Clear()

        ' Picks the operator choices by field kind. Unquoted entries such as ABC, Kontakt or
        ' Vertreter are compared by their current values, not by their spelled names.
        Select Case FieldCombo10.SelectedItem
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                ' Clearing inside each Case branch, not before the Select, matters for unlisted
                ' fields. A field found in none of the four lists, such as "TelefonJN", keeps
                ' whatever operators the previous selection put into Criterion10Value.
                Criterion10Value.Items.Clear()
                Criterion10Value.Items.Add("ist gleich")
                Criterion10Value.Items.Add("beginnt mit")
                Criterion10Value.Items.Add("endet mit")
                Criterion10Value.Items.Add("enthält")
                Criterion10Value.Items.Add("enthält nicht")
                Criterion10Value.Items.Add("ist größer als")
                Criterion10Value.Items.Add("ist kleiner als")
                Criterion10Value.Items.Add("ist gleich oder größer als")
                Criterion10Value.Items.Add("ist gleich oder kleiner als")
                Criterion10Value.Items.Add("ist leer")
                Criterion10Value.Items.Add("ist 'NULL'")

            ' Fields in this list get "ist ungleich" instead of the four text operators ("beginnt
            ' mit", "endet mit", "enthält", "enthält nicht"). They also gain the month, day, year,
            ' day-of-year and week-of-year tests. "ist leer" and "ist 'NULL'" are offered by both
            ' lists, and neither list preselects an operator or touches Symbol10.
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN010", "SonstigesJN010", "SonstigesJN010", "SonstigesJN010", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN110", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                Criterion10Value.Items.Clear()
                Criterion10Value.Items.Add("ist gleich")
                Criterion10Value.Items.Add("ist ungleich")
                Criterion10Value.Items.Add("ist größer als")
                Criterion10Value.Items.Add("ist kleiner als")
                Criterion10Value.Items.Add("ist gleich oder größer als")
                Criterion10Value.Items.Add("ist gleich oder kleiner als")
                Criterion10Value.Items.Add("Monat ist gleich")
                Criterion10Value.Items.Add("Tag ist gleich")
                Criterion10Value.Items.Add("Jahr ist gleich")
                Criterion10Value.Items.Add("Tag im Jahr ist gleich")
                Criterion10Value.Items.Add("Woche im Jahr ist gleich")
                Criterion10Value.Items.Add("ist leer")
                Criterion10Value.Items.Add("ist 'NULL'")
            ' The two group fields are read from join tables further down, so only membership
            ' tests are offered for them.
            Case "Adressgruppe 2", "Adressgruppe 3"
                Criterion10Value.Items.Clear()
                Criterion10Value.Items.Add("enthält")
                Criterion10Value.Items.Add("enthält nicht")
                ' Preselecting index 0 makes "enthält" the active operator, so the If that follows
                ' finds it and stores "Like" in Symbol10.
                Criterion10Value.SelectedIndex = 0
                If Criterion10Value.SelectedValue = "enthält" Then
                    Symbol10 = "Like"
                End If
            ' Article numbers get the same two membership operators and the same preselection, so
            ' Symbol10 again becomes "Like". Their value list comes from the artikel table, not
            ' from adressen.
            Case "Artikelnummer"
                Criterion10Value.Items.Clear()
                Criterion10Value.Items.Add("enthält")
                Criterion10Value.Items.Add("enthält nicht")
                Criterion10Value.SelectedIndex = 0
                If Criterion10Value.SelectedValue = "enthält" Then
                    Symbol10 = "Like"
                End If
        End Select

        ' One Try covers the mapping, the Sortlist pruning and the database read. Any exception
        ' not caught by the inner blocks shows its full text and skips the rest of the loading.
        Try

            ' Second pass over the same selection. Each branch sets Comboeintrag10 to the name of
            ' the single column its query returns and writes the statement into sSQLString. The
            ' Sortlist pruning is identical in every branch, Case Else included, so it runs
            ' whichever field is chosen.
            Select Case FieldCombo10.SelectedItem
                ' The three company-name fields are stored as FB1, FB2 and FB3. The display name
                ' is swapped for the column name, which is also the name the read loop asks for.
                Case "Firmenbezeichnung 1"
                    Comboeintrag10 = "FB1"
                    ' ORDER BY reuses Comboeintrag10 just after it became FB1, so sorting is on
                    ' the selected column. DISTINCT gives one combo entry per stored value.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    ' Removing "Adressgruppe 2" and then "Adressgruppe 3" keeps both group fields
                    ' out of the three sort combos. The combos are detached only when an entry is
                    ' actually present and removed.
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
                            ' ItemsSource is set to Nothing before the list changes. Assigning the
                            ' same list again further down then counts as a new source and makes
                            ' the combos rebuild their items; if the list raises no change
                            ' notices, re-assigning an unchanged reference would leave the old
                            ' entries showing.
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' A failure here is only reported. Execution carries on to sort, handle
                        ' the second entry and still run the query.
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sorting after each removal and again before re-binding keeps the sort combos
                    ' in ascending order, whatever order the entries were added in.
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") = True Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    ' All three sort combos share one list instance, so any later change to
                    ' Sortlist reaches every one of them alike.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Same pattern as the FB1 branch, with the column FB2 used for SELECT, ORDER BY
                ' and the later field lookup.
                Case "Firmenbezeichnung 2"
                    Comboeintrag10 = "FB2"
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' FB3 is handled the same way; the three company-name branches differ only in the
                ' column name.
                Case "Firmenbezeichnung 3"
                    Comboeintrag10 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' Kontakt and Vertreter match by value. Each of these branches then sets
                ' Comboeintrag10 to a literal column name, used in both SELECT and ORDER BY.
                Case ABC
                    Comboeintrag10 = "ABC"

                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                    Comboeintrag10 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' The display name "Firmenschalter" is stored in the column Telefon3Bem, so the
                ' query and the read loop both use that column name instead.
                Case "Firmenschalter"
                    Comboeintrag10 = "Telefon3Bem"
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' "Bemerkung 1" likewise maps to the column TelefonBem. Without this branch, Case
                ' Else would query a column named after the display text itself.
                Case "Bemerkung 1"
                    Comboeintrag10 = "TelefonBem"
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' Group-2 values are not a column of adressen but rows of KdnGruppenzuordnung. The
                ' alias Adressgruppe2 names the result column so the read loop can fetch it
                ' through Comboeintrag10.
                Case "Adressgruppe 2"
                    Comboeintrag10 = "Adressgruppe2"
                    ' The INNER JOIN on ALTATECNummer returns only groups assigned to at least one
                    ' address. DISTINCT folds a group shared by several addresses into one entry,
                    ' and ORDER BY refers to the alias the result set defines.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen " &
                           "INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer " &
                           "ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' Group-3 values come from aspgruppenzuordnung, joined on its Nummer column rather
                ' than ALTATECNummer. The join still limits the list to groups linked to an
                ' existing address, returned under the alias Adressgruppe3.
                Case "Adressgruppe 3"
                    Comboeintrag10 = "Adressgruppe3"
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer " &
                           "ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' Article numbers are read from artikel.ArtikelNummerKunde with no join to
                ' adressen, so the list shows the customer number of every article. The alias
                ' ArtikelNR matches the name the read loop uses.
                Case "Artikelnummer"
                    Comboeintrag10 = "ArtikelNR"
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel " &
                           "ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' The column name contains a hyphen, so it is wrapped in backticks. The alias
                ' EMail gives the read loop a field name without the hyphen, while ORDER BY still
                ' names the original quoted column.
                Case "E-Mail"
                    Comboeintrag10 = "EMail"
                    sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen ORDER BY `E-Mail` ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' These two flags are read from the ansprechpartner table, not adressen.
                ' Comboeintrag10 is left as the raw selected name here, so the same text serves as
                ' column name in the query and as field name in the read loop.
                Case "TelefonJN", "webkundejn"
                    sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag10 & " From ansprechpartner ORDER BY " & Comboeintrag10 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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
                ' Any other field is queried as a column of adressen with the same name as its
                ' display text, for example "Telefon 2" or "Sonstiges 1". The backticks let names
                ' with spaces or umlauts through, and the result column keeps that name for the
                ' read loop.
                Case Else
                    sSQLString = "Select DISTINCT `" & Comboeintrag10 & "` From adressen ORDER BY `" & Comboeintrag10 & "` ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") = True Then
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
                        If Sortlist.Contains("Adressgruppe 3") = True Then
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

            ' The connection opens only after the statement is complete and the sort lists have
            ' been updated, so a connection failure leaves the Sortlist changes in place.
            oConn.Open(mySQL_ConnString)
            ' A client-side cursor fetches the whole result into memory. ADO then supplies a
            ' static cursor even though adOpenDynamic is requested, which is enough for the single
            ' forward pass below.
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(sSQLString, oConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' A blank placeholder goes in first and is taken out again after the loop.
            ' Items.Remove deletes only the first equal item, which is this placeholder, so an
            ' empty string returned by the query itself stays in the list.
            Criterion10Combo3.Items.Add("")
            ' Each row adds its value as the object ADO hands back; a NULL column arrives as
            ' DBNull and becomes an entry of its own. For example, stored values Bonn, Bonn, Köln
            ' and one NULL collapse under DISTINCT to three entries, one of them DBNull.
            While rs.EOF = False
                ' The field is looked up by name, so the column or alias chosen above must equal
                ' Comboeintrag10 exactly. A mismatch fails on the first row and jumps to the
                ' Catch, leaving the combo empty once the placeholder is removed.
                Criterion10Combo3.Items.Add(rs.Fields(Comboeintrag10).Value)
                rs.MoveNext()
            End While
            ' On success both objects are closed here, recordset before connection. The Catch
            ' block repeats this only for whichever is still open.
            rs.Close()
            oConn.Close()
        Catch ex As Exception
            ' ex.ToString includes the exception type, message and stack trace, so the user sees
            ' the full error text rather than just the message.
            MessageBox.Show(ex.ToString)
            ' ADO raises an error when Close is called on an object that is already closed, so the
            ' state is checked first. This also covers a failure inside Open, where the recordset
            ' never became open.
            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
            If oConn.State <> ObjectStateEnum.adStateClosed Then oConn.Close()
        End Try
        ' Runs on both paths. If the query failed before the placeholder was added, Remove finds
        ' no blank item and does nothing.
        Criterion10Combo3.Items.Remove("")
        ' With the placeholder gone, setting SelectedValue to "" selects nothing unless the query
        ' itself returned an empty string, so the combo normally starts with no value chosen.
        Criterion10Combo3.SelectedValue = ""
    End Sub
End Class
