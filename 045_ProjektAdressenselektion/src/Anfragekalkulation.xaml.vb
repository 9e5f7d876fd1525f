' Fills the operator list and the value list for the ninth filter row whenever its field choice
' changes. A first pass chooses which comparison operators fit the chosen field. A second pass
' maps the field's display label to a column, or an alias, and builds a DISTINCT query. That query
' is run over ADODB against the connection string held by brinoFen.altatecClass, and each returned
' value goes into Criterion9Combo3. Along the way the two group pseudo-fields are removed from the
' shared sort list that feeds Sortieren1 to Sortieren3.
Option Strict Off
Option Explicit On

Imports System.Windows
Imports ADODB

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on every selection change of FieldCombo9 and rebuilds both dependent combos from
    ''' scratch, so nothing from the previous field is kept in the value list.
    ''' </summary>
    Private Sub FieldCombo9_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FieldCombo9.SelectionChanged

        ' With Option Strict Off this is a late-bound comparison, so an empty string value also
        ' counts as no selection and the handler does nothing.
        If FieldCombo9.SelectedValue = Nothing Then

        Else
            ' New objects are made on each call; they are closed after reading, or in the catch
            ' block if something fails.
            Dim oRs As New ADODB.Recordset
            Dim oConn As New ADODB.Connection

            ' Comboeintrag9 starts as the raw selected value; the second Select may replace it
            ' with the column or alias that the read loop looks up.
            Comboeintrag9 = FieldCombo9.SelectedValue
            Criterion9Combo3.Items.Clear()

            ' Chooses the operator set by field kind. Unquoted labels such as ABC or Vertreter are
            ' matched against the current values of those members. A field matched by no case,
            ' such as "TelefonJN", keeps whatever operators Criterion9Value already held.
            Select Case FieldCombo9.SelectedItem

                ' Text-like fields get string matching operators (begins, ends, contains) as well
                ' as ordering, empty and NULL tests.
                Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"
                    Criterion9Value.Items.Clear()
                    Criterion9Value.Items.Add("ist gleich")
                    Criterion9Value.Items.Add("beginnt mit")
                    Criterion9Value.Items.Add("endet mit")
                    Criterion9Value.Items.Add("enthält")
                    Criterion9Value.Items.Add("enthält nicht")
                    Criterion9Value.Items.Add("ist größer als")
                    Criterion9Value.Items.Add("ist kleiner als")
                    Criterion9Value.Items.Add("ist gleich oder größer als")
                    Criterion9Value.Items.Add("ist gleich oder kleiner als")
                    Criterion9Value.Items.Add("ist leer")
                    Criterion9Value.Items.Add("ist 'NULL'")

                ' Numeric, date and flag fields get "ist ungleich" and date-part tests (month,
                ' day, year, day of year, week) instead of string matching.
                Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN09", "SonstigesJN09", "SonstigesJN09", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN19", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"
                    Criterion9Value.Items.Clear()
                    Criterion9Value.Items.Add("ist gleich")
                    Criterion9Value.Items.Add("ist ungleich")
                    Criterion9Value.Items.Add("ist größer als")
                    Criterion9Value.Items.Add("ist kleiner als")
                    Criterion9Value.Items.Add("ist gleich oder größer als")
                    Criterion9Value.Items.Add("ist gleich oder kleiner als")
                    Criterion9Value.Items.Add("Monat ist gleich")
                    Criterion9Value.Items.Add("Tag ist gleich")
                    Criterion9Value.Items.Add("Jahr ist gleich")
                    Criterion9Value.Items.Add("Tag im Jahr ist gleich")
                    Criterion9Value.Items.Add("Woche im Jahr ist gleich")
                    Criterion9Value.Items.Add("ist leer")
                    Criterion9Value.Items.Add("ist 'NULL'")

                ' Group memberships only offer contains or not-contains, and the first entry is
                ' preselected so an operator is always set.
                Case "Adressgruppe 2", "Adressgruppe 3"
                    Criterion9Value.Items.Clear()
                    Criterion9Value.Items.Add("enthält")
                    Criterion9Value.Items.Add("enthält nicht")
                    Criterion9Value.SelectedIndex = 0
                    ' Symbol9 becomes "Like" only when the selected value reads "enthält";
                    ' choosing "enthält nicht" sets nothing here.
                    If Criterion9Value.SelectedValue = "enthält" Then Symbol9 = "Like"

                Case "Artikelnummer"
                    Criterion9Value.Items.Clear()
                    Criterion9Value.Items.Add("enthält")
                    Criterion9Value.Items.Add("enthält nicht")
                    Criterion9Value.SelectedIndex = 0
                    If Criterion9Value.SelectedValue = "enthält" Then Symbol9 = "Like"

            End Select

            Try

                ' Maps the display label to the name the recordset will expose, because the loop
                ' reads oRs.Fields(Comboeintrag9). For example, "Firmenbezeichnung 1" becomes FB1,
                ' so the query returns a column named FB1.
                Select Case FieldCombo9.SelectedItem

                    Case "Firmenbezeichnung 1"
                        Comboeintrag9 = "FB1"
                        sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Firmenbezeichnung 2"
                        Comboeintrag9 = "FB2"
                        sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Firmenbezeichnung 3"
                        Comboeintrag9 = "FB3"
                        sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case ABC
                        Comboeintrag9 = "ABC"
                        sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Adressart
                        Comboeintrag9 = "Adressart"
                        sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Adressgruppe
                        Comboeintrag9 = "Adressgruppe"
                        sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Attraktivitätsfaktor
                        Comboeintrag9 = "Attraktivitätsfaktor"
                        sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Brachne
                        Comboeintrag9 = "Brachne"
                        sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Firmengroesse
                        Comboeintrag9 = "Firmengroesse"
                        sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Kontakt
                        Comboeintrag9 = "Kontakt"
                        sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case Vertreter
                        Comboeintrag9 = "Vertreter"
                        sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    ' These labels read from columns with other names: "Firmenschalter" comes from
                    ' Telefon3Bem, and "Bemerkung 1" comes from TelefonBem.
                    Case "Firmenschalter"
                        Comboeintrag9 = "Telefon3Bem"
                        sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Bemerkung 1"
                        Comboeintrag9 = "TelefonBem"
                        sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Adressgruppe 2"
                        Comboeintrag9 = "Adressgruppe2"
                        ' The inner join lists only groups linked to at least one address; the
                        ' alias makes the field readable as Adressgruppe2.
                        sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Adressgruppe 3"
                        Comboeintrag9 = "Adressgruppe3"
                        sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag9 & " ASC "

                    Case "Artikelnummer"
                        Comboeintrag9 = "ArtikelNR"
                        ' Article numbers come from the artikel table, not adressen.
                        sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag9 & " ASC "

                    Case "E-Mail"
                        Comboeintrag9 = "EMail"
                        ' The hyphenated column needs backticks, and the alias EMail gives the
                        ' field lookup a plain name.
                        sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen ORDER BY `E-Mail` ASC "

                    Case "TelefonJN", "webkundejn"
                        ' These flags come from the ansprechpartner table, and Comboeintrag9 is
                        ' still the raw selected value.
                        sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag9 & " From ansprechpartner ORDER BY " & Comboeintrag9 & " ASC "

                    Case Else
                        ' Uses the selected value itself as the column name in backticks, so names
                        ' with spaces work. For example, "Sonstiges 1" gives: Select DISTINCT
                        ' `Sonstiges 1` From adressen ORDER BY `Sonstiges 1` ASC.
                        sSQLString = "Select DISTINCT `" & Comboeintrag9 & "` From adressen ORDER BY `" & Comboeintrag9 & "` ASC "

                End Select

                Try
                    ' Whatever field is chosen, the group pseudo-fields are removed from the sort
                    ' choices. The three combos are detached first, so that assigning the list
                    ' again below makes them rebuild their items.
                    If Sortlist.Contains("Adressgruppe 2") Then
                        Sortieren1.ItemsSource = Nothing
                        Sortieren2.ItemsSource = Nothing
                        Sortieren3.ItemsSource = Nothing

                        Sortlist.Remove("Adressgruppe 2")
                    End If
                Catch ex As Exception ' Jemand hat die Datenquelle nicht entfernt

                    MessageBox.Show(ex.ToString)
                End Try

                ' Keeps the shared list in sorted order after a possible removal.
                Sortlist.Sort()

                Try
                    If Sortlist.Contains("Adressgruppe 3") Then
                        Sortieren1.ItemsSource = Nothing
                        Sortieren2.ItemsSource = Nothing
                        Sortieren3.ItemsSource = Nothing

                        Sortlist.Remove("Adressgruppe 3")
                    End If

                Catch ex As Exception ' Jemand hat die Datenquelle nicht entfernt

                    MessageBox.Show(ex.ToString)

                End Try

                Sortlist.Sort()

                ' All three sort combos share the same list instance.
                Sortieren1.ItemsSource = Sortlist
                Sortieren2.ItemsSource = Sortlist
                Sortieren3.ItemsSource = Sortlist

                oConn.Open(brinoFen.altatecClass.mySQL_ConnString)
                ' A client-side cursor with a read-only lock; the results are only walked forward
                ' once.
                oRs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                oRs.Open(sSQLString, oConn, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)


                ' Adds a blank placeholder at index 0 before the data; it is taken out again after
                ' the load.
                Criterion9Combo3.Items.Add("")

                Do While Not oRs.EOF
                    ' Adds each row's value under the mapped name. NULL column values arrive as
                    ' DBNull and are added as they are, not as blanks.
                    Criterion9Combo3.Items.Add(oRs.Fields(Comboeintrag9).Value)

                    oRs.MoveNext()
                Loop

                ' The recordset is closed before its connection.
                oRs.Close()

                oConn.Close()

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                ' Closes only what is open, so a failure before or during opening does not raise a
                ' second error here.
                If oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
                If oConn.State = ADODB.ObjectStateEnum.adStateOpen Then oConn.Close()
            End Try

            ' Remove deletes the first matching item, which is the placeholder. A blank string
            ' returned by the query stays in the list, and if the load failed before the
            ' placeholder was added, nothing is removed.
            Criterion9Combo3.Items.Remove("")
            ' Asks for a blank selection; once the placeholder is gone, this can match only a
            ' blank value that came from the data.
            Criterion9Combo3.SelectedValue = ""

        End If

    End Sub


End Class
