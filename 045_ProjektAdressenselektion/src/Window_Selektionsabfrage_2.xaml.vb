Imports System.Data.SqlClient
Imports ADODB
Imports System.Windows.Controls
Imports System.Windows
Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window


#Region "Eingabe Bedingungen 8"
    ''' <summary>
    ''' Runs when the field for condition 8 changes. It refreshes the operator list by field type,
    ''' loads that field's distinct stored values as value choices, and trims the three sort lists.
    ''' It writes the shared fields Comboeintrag8, Symbol8 and sSQLString.
    ''' </summary>
    Private Sub FieldCombo8_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles FieldCombo8.SelectionChanged
        ' Returning here leaves the operator list, the value list and the sort lists exactly as
        ' they were.
        If FieldCombo8.SelectedValue = Nothing Then Exit Sub
        ' Both ADO objects are created before and outside the Try block, so the error handler
        ' further down can check their State and close only what was opened. They are locals, so
        ' each selection change gets its own pair.
        Dim rst As New ADODB.Recordset
        Dim con As New ADODB.Connection

        ' Comboeintrag8 starts as the field name shown to the user. Later cases replace it with
        ' the real column name or alias, because the same variable is used both in ORDER BY and as
        ' the field key when reading rows.
        Comboeintrag8 = CStr(FieldCombo8.SelectedValue)

        ' The value choices are cleared before the query, so a failed query never leaves values of
        ' the previous field behind.
        Criterion8Combo3.Items.Clear()
        ' This selection is compared against the shown field name. A field missing from every case
        ' below leaves the operator list from the previous selection unchanged.
        Select Case FieldCombo8.SelectedItem
            ' Entries without quotes are compared against the values of those members, not against
            ' their literal text. Text fields get string matching plus the empty and NULL tests.
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                ' Clearing first means the operator list holds only this group's entries. Without
                ' it, switching between a text field and a numeric field would stack both sets.
                ' Nothing is preselected in this group, so this handler leaves Symbol8 with
                ' whatever value it had before.
                Criterion8Value.Items.Clear()
                ' The order of these Add calls is the order the user sees. "ist gleich" sits at
                ' index 0 in both the text list and the numeric list.
                Criterion8Value.Items.Add("ist gleich")
                Criterion8Value.Items.Add("beginnt mit")
                Criterion8Value.Items.Add("endet mit")
                Criterion8Value.Items.Add("enthält")
                Criterion8Value.Items.Add("enthält nicht")
                Criterion8Value.Items.Add("ist größer als")
                Criterion8Value.Items.Add("ist kleiner als")
                Criterion8Value.Items.Add("ist gleich oder größer als")
                Criterion8Value.Items.Add("ist gleich oder kleiner als")
                ' The text group ends with the two emptiness tests. In the eleven entries, "ist
                ' leer" is at index 9 and "ist 'NULL'" at index 10.
                Criterion8Value.Items.Add("ist leer")
                Criterion8Value.Items.Add("ist 'NULL'")
            ' One operator list serves numeric, date and yes/no fields alike, so the month, day,
            ' year and week operators appear for every field in this group.
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN08", "SonstigesJN08", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN18", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                ' Fields here get thirteen operators. "ist ungleich" is offered only in this
                ' group, while the text group has "enthält nicht" in its place. The list is
                ' cleared and rebuilt in full on every change, so selecting the same field again
                ' gives the same thirteen entries.
                Criterion8Value.Items.Clear()
                Criterion8Value.Items.Add("ist gleich")
                Criterion8Value.Items.Add("ist ungleich")
                Criterion8Value.Items.Add("ist größer als")
                Criterion8Value.Items.Add("ist kleiner als")
                Criterion8Value.Items.Add("ist gleich oder größer als")
                Criterion8Value.Items.Add("ist gleich oder kleiner als")
                ' The five date-part operators take indexes 6 to 10, from "Monat ist gleich" to
                ' "Woche im Jahr ist gleich". This pushes "ist leer" to index 11 and "ist 'NULL'"
                ' to index 12.
                Criterion8Value.Items.Add("Monat ist gleich")
                Criterion8Value.Items.Add("Tag ist gleich")
                Criterion8Value.Items.Add("Jahr ist gleich")
                Criterion8Value.Items.Add("Tag im Jahr ist gleich")
                Criterion8Value.Items.Add("Woche im Jahr ist gleich")
                Criterion8Value.Items.Add("ist leer")
                Criterion8Value.Items.Add("ist 'NULL'")
            ' The group fields offer only contains and does not contain. The first entry is
            ' preselected, so Symbol8 is set to Like here without any further user action.
            Case "Adressgruppe 2", "Adressgruppe 3"
                ' Only two operators are offered here, so index 0 is "enthält" and index 1 is
                ' "enthält nicht".
                Criterion8Value.Items.Clear()
                Criterion8Value.Items.Add("enthält")
                Criterion8Value.Items.Add("enthält nicht")
                ' Setting SelectedIndex makes "enthält" the current choice in code, before the
                ' user touches the list. The check on the next line reads that choice back.
                Criterion8Value.SelectedIndex = 0
                ' If no SelectedValuePath is set, a WPF ComboBox reports the selected item itself
                ' as SelectedValue. With index 0 selected, the test then compares "enthält" with
                ' "enthält".
                If Criterion8Value.SelectedValue = "enthält" Then
                    ' Symbol8 is written only in this case and in the Artikelnummer case. Every
                    ' other field leaves it unchanged in this handler.
                    Symbol8 = "Like"
                End If
            ' Artikelnummer gets the same two operators and the same preselection as the group
            ' fields. Its values, however, come from the artikel table further down.
            Case "Artikelnummer"
                Criterion8Value.Items.Clear()
                Criterion8Value.Items.Add("enthält")
                Criterion8Value.Items.Add("enthält nicht")
                Criterion8Value.SelectedIndex = 0
                If Criterion8Value.SelectedValue = "enthält" Then
                    Symbol8 = "Like"
                End If
        End Select

        ' Everything from building the query to reading the rows runs under this one handler. A
        ' failure anywhere in it shows the exception text and then closes any ADO object that is
        ' open. The sort-list edits inside each case have their own inner handlers, so a failure
        ' there shows a message but still lets the query run.
        Try
            ' This selection decides the SQL and the column name the rows are read by. Fields
            ' without their own case fall through to Case Else.
            Select Case FieldCombo8.SelectedItem
                ' Firmenbezeichnung 1 is also listed in the text group above. This field therefore
                ' gets the text operators, with its value choices read from FB1.
                Case "Firmenbezeichnung 1"
                    ' Firmenbezeichnung 1 is stored in the column FB1. The same pattern maps 2 and
                    ' 3 to FB2 and FB3.
                    Comboeintrag8 = "FB1"
                    ' DISTINCT returns each stored value once, sorted ascending. A NULL in the
                    ' column comes back as a single row, which MySQL sorts before all other
                    ' values.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag8 & " ASC "
                    Try
                        ' Every case runs the same sort-list step: Adressgruppe 2 and Adressgruppe
                        ' 3 are taken out of the choices offered in the three sort boxes. The
                        ' three boxes are detached before an entry is removed and reattached
                        ' afterwards, so they display the shortened list.
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Sortieren1.ItemsSource = Nothing
                            Sortieren2.ItemsSource = Nothing
                            Sortieren3.ItemsSource = Nothing
                            ' Contains guards the Remove. A list that already lacks Adressgruppe 2
                            ' is left as it is, and the boxes are not detached for it.
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sort runs whether or not anything was removed. On a list that is already
                    ' sorted it changes nothing; otherwise it keeps the choices in ascending order
                    ' after each removal.
                    Sortlist.Sort()
                    ' The second removal is checked separately from the first. A list that holds
                    ' only one of the two group entries still loses that one.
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
                    ' All three sort boxes share the same list instance, so they always offer
                    ' identical choices. Reassigning after the detach above makes them show the
                    ' current contents.
                    Sortieren1.ItemsSource = Sortlist
                    Sortieren2.ItemsSource = Sortlist
                    Sortieren3.ItemsSource = Sortlist
                ' Firmenbezeichnung 2 runs the same steps with column FB2. Comboeintrag8 and the
                ' SELECT column must name the same column, because the loop reads the field FB2
                ' from each row.
                Case "Firmenbezeichnung 2"
                    Comboeintrag8 = "FB2"
                    ' Example: sSQLString becomes "Select DISTINCT FB2 From adressen ORDER BY FB2
                    ' ASC ", with a trailing space after ASC.
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Firmenbezeichnung 3 maps to FB3 in the same way. The three company-name cases
                ' differ only in that digit.
                Case "Firmenbezeichnung 3"
                    Comboeintrag8 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' ABC is a member, not quoted text, so this case is taken when the shown field
                ' equals that member's value. The column queried is still the literal name ABC,
                ' whatever that value is.
                Case ABC
                    ' The row loop reads the field named ABC. No alias is used, so this is exactly
                    ' the column the SELECT returns.
                    Comboeintrag8 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' As with ABC, the match uses the member Adressart's value, while Comboeintrag8
                ' and the column are set to the literal text Adressart.
                Case Adressart
                    Comboeintrag8 = "Adressart"
                    ' The column name appears twice: written into the SELECT, and appended in
                    ' ORDER BY from Comboeintrag8. If one is renamed without the other, the query
                    ' sorts on a different column or the row lookup fails to find its field.
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Adressgruppe, without a number, reads the adressen column directly. Adressgruppe
                ' 2 and 3 instead take their values from joined tables further down.
                Case Adressgruppe
                    Comboeintrag8 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Attraktivitätsfaktor uses the same member-value match and literal column name as
                ' the cases before it. The column name is written unquoted in both the SELECT and
                ' the ORDER BY.
                Case Attraktivitätsfaktor
                    Comboeintrag8 = "Attraktivitätsfaktor"
                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Brachne is used exactly as written, both as the member compared and as the
                ' column queried.
                Case Brachne
                    Comboeintrag8 = "Brachne"
                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Firmengroesse follows the member-value pattern. Example: sSQLString becomes
                ' "Select DISTINCT Firmengroesse From adressen ORDER BY Firmengroesse ASC ".
                Case Firmengroesse
                    Comboeintrag8 = "Firmengroesse"
                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                    Comboeintrag8 = "Kontakt"
                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Vertreter is the last case matched against a member's value. All cases after it
                ' compare against quoted text.
                Case Vertreter
                    Comboeintrag8 = "Vertreter"
                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                    ' The shown field Firmenschalter is stored in the column Telefon3Bem. Changing
                    ' either name requires changing both the query and Comboeintrag8.
                    Comboeintrag8 = "Telefon3Bem"
                    ' No alias is used, so the loop reads Telefon3Bem, the name just assigned to
                    ' Comboeintrag8.
                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                    ' The shown field Bemerkung 1 is stored in the column TelefonBem.
                    Comboeintrag8 = "TelefonBem"
                    ' Example: selecting Bemerkung 1 runs "Select DISTINCT TelefonBem From
                    ' adressen ORDER BY TelefonBem ASC ". The loop then reads TelefonBem from each
                    ' row.
                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Choosing Adressgruppe 2 as a condition field runs the same sort step as every
                ' other field. That step takes Adressgruppe 2 and Adressgruppe 3 out of the sort
                ' choices.
                Case "Adressgruppe 2"
                    ' The alias drops the space, so Comboeintrag8 must be Adressgruppe2 without a
                    ' space to match the name the query returns. ORDER BY also refers to this
                    ' alias rather than to a real column.
                    Comboeintrag8 = "Adressgruppe2"
                    ' Group values do not come from adressen itself but from KdnGruppenzuordnung,
                    ' matched on ALTATECNummer. Because this is an inner join, only groups
                    ' assigned to at least one address appear.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag8 & " ASC "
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
                    ' As for Adressgruppe 2, the alias Adressgruppe3 has no space, and
                    ' Comboeintrag8 must match it exactly. Otherwise the row lookup fails to find
                    ' the field.
                    Comboeintrag8 = "Adressgruppe3"
                    ' Groups for this field come from aspgruppenzuordnung, whose Nummer column is
                    ' matched against the address ALTATECNummer. Again only groups with a matching
                    ' address are offered.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag8 & " ASC "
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
                ' Artikelnummer reads from artikel alone, with no join to adressen. Every stored
                ' ArtikelNummerKunde value is offered, whether or not any address refers to it.
                Case "Artikelnummer"
                    ' ArtikelNR must match the alias in the query below. The loop looks the value
                    ' up under this name, not under ArtikelNummerKunde.
                    Comboeintrag8 = "ArtikelNR"
                    ' Values for Artikelnummer are read from the artikel table, not from adressen.
                    ' The alias ArtikelNR is the key the row loop reads.
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag8 & " ASC "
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
                ' E-Mail is the only case whose ORDER BY does not use Comboeintrag8. It names the
                ' backquoted column directly, while Comboeintrag8 carries the alias used for
                ' reading rows.
                Case "E-Mail"
                    Comboeintrag8 = "EMail"
                    ' The hyphen means E-Mail must be backquoted in SQL. The alias EMail is what
                    ' the row loop looks up, so the alias and Comboeintrag8 have to stay
                    ' identical. ORDER BY uses the real column.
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
                ' These two fields are read from the ansprechpartner table, not adressen.
                ' Comboeintrag8 keeps the shown name set at the start, and since there is no
                ' alias, that name is also the returned column. Neither name appears in the first
                ' Select Case, so their operators are whatever the previous field left.
                Case "TelefonJN", "webkundejn"
                    ' Example: for TelefonJN the string becomes "Select DISTINCT
                    ' ansprechpartner.`TelefonJN` From ansprechpartner ORDER BY `TelefonJN` ASC ".
                    ' The backquote doubling is the same as in Case Else.
                    sSQLString = "Select DISTINCT ansprechpartner.`" & Comboeintrag8.Replace("`", "``") & "` From ansprechpartner ORDER BY `" & Comboeintrag8.Replace("`", "``") & "` ASC "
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
                    ' Fields not listed above use their shown name directly as the column name. It
                    ' is wrapped in backquotes so names with spaces work, and any backquote inside
                    ' is doubled to stay within the quoting, e.g. Sonstiges 1 becomes `Sonstiges
                    ' 1` and a`b becomes `a``b`.
                    sSQLString = "Select DISTINCT `" & Comboeintrag8.Replace("`", "``") & "` From adressen ORDER BY `" & Comboeintrag8.Replace("`", "``") & "` ASC "
                    ' The sort-list step in Case Else is the same as in the named cases. Every
                    ' field, listed or not, trims the sort lists in the same way.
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

            ' A new connection is opened for each selection and closed in both the success path
            ' and the error path.
            con.Open(brinoFen.altatecClass.mySQL_ConnString, "", "", -1)
            ' With a client-side cursor ADO delivers a static, fully fetched recordset even though
            ' a dynamic cursor is requested. The read-only lock fits, since rows are only read.
            rst.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The final -1 is adCmdUnspecified, so ADO works out the command type from the SQL
            ' text. Every path through the Select Case assigns sSQLString, Case Else included, so
            ' a query string is always present here.
            rst.Open(sSQLString, con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, -1)
            ' The placeholder goes in before any row, so it is item 0. It therefore comes before
            ' any empty string the column may hold.
            Criterion8Combo3.Items.Add("")
            ' On an empty result, EOF is true at once. The list then holds only the placeholder,
            ' and the Remove after the Try takes it out, leaving no value choices.
            Do Until rst.EOF
                ' The lookup key must be the column name or alias the query returns. Every case
                ' that aliases its column sets Comboeintrag8 to that same alias. If the name is
                ' missing from the result, ADO raises an error: the handler below shows it, and
                ' the list keeps whatever rows were already added.
                Criterion8Combo3.Items.Add(rst.Fields(Comboeintrag8).Value)
                ' The value added above goes in as returned, not converted to text. A date or
                ' numeric column fills the list with date or number objects, and a NULL adds
                ' DBNull. Without MoveNext the loop would never reach EOF.
                rst.MoveNext()
            Loop
            ' The recordset is closed before its connection. This path runs only when the loop
            ' finished; a failure partway through jumps to the handler instead.
            rst.Close()
            con.Close()
        Catch ex As Exception
            ' The message shows the full exception text, including type and stack trace. It
            ' appears before cleanup, so any open recordset and connection stay open until the box
            ' is dismissed.
            MessageBox.Show(ex.ToString)
            ' Only objects that actually opened are closed, so a failure in Open does not cause a
            ' second error inside the handler.
            If rst.State <> ADODB.ObjectStateEnum.adStateClosed Then rst.Close()
            ' The recordset is checked and closed first, then the connection. This is the same
            ' order as the success path.
            If con.State <> ADODB.ObjectStateEnum.adStateClosed Then con.Close()
        End Try
        ' Items.Remove drops only the first item equal to "", which is the placeholder added
        ' before the loop. An empty string read from the column stays a choice, and a NULL value
        ' does not compare equal to "". This line also runs after a failed query.
        Criterion8Combo3.Items.Remove("")
        ' If no SelectedValuePath is set, this value is matched against the items themselves. An
        ' empty string read from the column then becomes the selection; when there is none, no
        ' item matches.
        Criterion8Combo3.SelectedValue = ""
    End Sub
#End Region

End Class
