' Fills the sixth filter row of the address selection window each time a field is chosen in
' FieldCombo6. The handler makes two passes over the same selection. The first loads
' Criterion6Value with the comparison operators that fit the field's group. The second maps the
' field label to a database column, builds a SELECT DISTINCT query in sSQLString and copies each
' returned value into Criterion6Combo3. Every branch of the second pass also strips "Adressgruppe
' 2" and "Adressgruppe 3" from Sortlist, the list that all three Sortieren boxes share.
' Comboeintrag6, sSQLString, Symbol6 and Sortlist are not local, so the values left here stay
' visible to the rest of the window.
Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen.altatecClass
Imports System.Net.Mail
Imports System.ComponentModel.DataAnnotations
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.HttpUtility


Imports System.Data.Odbc
Imports ADODB
Imports ADODB.CursorLocationEnum
Imports ADODB.LockTypeEnum
Imports ADODB.CursorTypeEnum
Imports ADODB.CompareEnum
Imports ADODB.SearchDirection
Imports ADODB.ObjectStateEnum


Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs on every selection change of FieldCombo6, including changes caused when code clears or
    ''' refills that box. It leaves the operator box, the value box, Sortlist and the shared
    ''' Comboeintrag6, sSQLString and Symbol6 updated for the newly chosen field.
    ''' </summary>
    Private Sub FieldCombo6_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles FieldCombo6.SelectionChanged
        ' VB's late-bound = treats an empty string like Nothing. So a cleared selection and a
        ' blank entry both end the handler before any box or shared field is touched.
        If FieldCombo6.SelectedValue = Nothing Then Exit Sub
        ' Both ADO objects are created before the Try, so that its Catch can check their State and
        ' close whichever one is still open.
        Dim rs As New ADODB.Recordset
        Dim Cn As New ADODB.Connection
        ' The default column name is the label itself. The second Select Case overwrites it for
        ' labels whose column is named differently; the Case Else branch and the
        ' TelefonJN/webkundejn branch rely on this default.
        Comboeintrag6 = FieldCombo6.SelectedValue
        ' Cleared up front. If the query later fails, the value box therefore stays empty instead
        ' of showing values of the previously chosen field.
        Criterion6Combo3.Items.Clear()
        ' First pass: picks the operator set. Select Case runs only the first matching Case, and
        ' the unquoted names in these lists are compared by their current values just like the
        ' quoted labels. A label that matches no Case, such as "TelefonJN" or "webkundejn", leaves
        ' Criterion6Value holding whatever operators it had before.
        Select Case FieldCombo6.SelectedItem
            Case ABC, "ABCKunde", "ABEmailAdresse", Adressart, Adressgruppe, "Angelegt_von", "AnredeA", Attraktivitätsfaktor, "AuftragsMemo", "AuftragZusatzText", "Bank", "BasisNr", "Beguenstigter1", "Beguenstigter2", "Bemerkung", "Bemerkung 1", "BIC", "BLZ", Brachne, "Bundesland", "CCStatus", "CCUser", "Chance", "customers_email", "EigeneKundenNr", "E-Mail", "EuroOffen", "Firmenbezeichnung 1", "Firmenbezeichnung 2", "Firmenbezeichnung 3", Firmengroesse, "Firmenschalter", "Geändert_von", "GeplanteSteigerung", "Home", "IBAN", "Internet", "IstSollPrognose", Kontakt, "KontoNummer", "KopienAB", "KopienGS", "KopienLI", "KopienRG", "KreditCardCVC", "KreditCardJahr", "KreditCardMonat", "KreditCardNr", "KreditCardTyp", "KreditEuro", "Kundenstatus", "Land", "LetzteAktion_Von", "LieferantenPortoEuro", "LieferantenPortoFreiEuro", "Lieferantenrabatt", "Lieferart", "Lieferbedingungen", "LLieferart", "LLieferbedingungen", "LZahlungsbedingungen", "Mahndurchschnitt", "MandantreferenzArt", "MandantreferenzDatum", "Mandantreferenznummer", "MatchCode", "MwSt", "Niederlassung", "Ort", "PLZ", "Postfach", "Postfach_PLZ", "Preisgruppe", "RngEmailAdresse", "SammelRngTage", "SBASPName", "SBMethode", "SBVorlage", "Soll", "Sonstiges 1", "Sonstiges 2", "Sonstiges 3", "SonstigesMemo01", "SonstigesMemo02", "SonstigesMemo03", "SonstigesMemo04", "SonstigesMemo05", "SonstigesMemo06", "SonstigesMemo07", "SonstigesMemo08", "SonstigesMemo09", "SonstigesMemo10", "SonstigesText01", "SonstigesText02", "SonstigesText03", "SonstigesText04", "SonstigesText05", "SonstigesText06", "SonstigesText07", "SonstigesText08", "SonstigesText09", "SonstigesText10", "SonstigesText11", "SonstigesText12", "StammRufNummer", "Steuernummer", "SteuerSchluessel", "Strasse", "Strasse2", "Synaxon Kdn. Nr.", "Telefax", "TelefaxBuchhaltung", "Telefon", "Telefon 2", "Telefon 3", "TourGebiet", "UnterAdressgruppe", "UPSKdNr", "UPSQVNEmail", "USTID", "USTIDBezeichnung", Vertreter, "Waehrung", "Wahrenumsatzgesamt", "Wahrenumsatzlj", "WEBKennwort", "WEBLogin", "Wie kam Kontakt zustande", "Zahlungsbedingungen", "Zollnummer"

                ' Text group: eleven operators, covering prefix, suffix and substring tests,
                ' ordering comparisons and the two emptiness checks. Nothing is preselected, so
                ' Symbol6 is left unchanged for these fields.
                Criterion6Value.Items.Clear()
                Criterion6Value.Items.Add("ist gleich")
                Criterion6Value.Items.Add("beginnt mit")
                Criterion6Value.Items.Add("endet mit")
                Criterion6Value.Items.Add("enthält")
                Criterion6Value.Items.Add("enthält nicht")
                Criterion6Value.Items.Add("ist größer als")
                Criterion6Value.Items.Add("ist kleiner als")
                Criterion6Value.Items.Add("ist gleich oder größer als")
                Criterion6Value.Items.Add("ist gleich oder kleiner als")
                Criterion6Value.Items.Add("ist leer")
                Criterion6Value.Items.Add("ist 'NULL'")
            Case "ABViaEmailJN", "Angelegt_am", "BesuchenAlleXTage", "CCNummer", "CCSort", "CCTermin", "customers_id", "dblEKNebenkosten", "dblEKZoll", "dblLiefGUmsatz", "dblLiefNettoTage", "dblLiefSkontoProzent", "dblLiefSkontoTage", "dblMindestBestellWert", "dblMindestverkaufsWert", "ALTATECNummer", "EOL", "FIBUKontonummer", "Geändert_am", "HasChanged", "HatLieferadrJN", "IstLieferJN", "KreditwuerdigJN", "Kundenart", "Kundennummer", "LetzteAktion_AM", "LetzteGN", "LetzterBesuch", "LetzterBesuchVon", "Lieferantennummer", "LogoJN", "MindermengenzuschlagJN", "NaechsterBesuch", "NichtKreditwürdigJN", "Oeffentlich", "Ortszeit", "Postfach_verwenden", "Privat", "Rabatt1", "Rabatt2", "Rabatt3", "Rabatt4", "RabattGruppe", "RngViaEmailJN", "SammelRechnungJN", "SBASPNummer", "SBJN", "SBWNJN", "Serienbrief", "SkontoProzent", "SkontoZiel", "SonstigesDate01", "SonstigesDate02", "SonstigesDate03", "SonstigesDate04", "SonstigesDatum01", "SonstigesDatum02", "SonstigesDatum03", "SonstigesDatum04", "SonstigesDatum05", "SonstigesDBL01", "SonstigesDBL02", "SonstigesDBL03", "SonstigesDBL04", "SonstigesDouble01", "SonstigesDouble02", "SonstigesJN01", "SonstigesJN02", "SonstigesJN03", "SonstigesJN04", "SonstigesJN05", "SonstigesJN06", "SonstigesJN07", "SonstigesJN08", "SonstigesJN09", "SonstigesJN10", "SonstigesJN11", "SonstigesJN12", "SonstigesJN13", "SonstigesJN14", "SonstigesJN15", "SonstigesJN16", "SStufe", "TempJN", "TransportversProzenz", "TStamp", "ZahlOffen", "Zahlungsgewohnheiten", "Zahlungsziel", "ZahlWahrenumsatzGesamt", "ZahlWahrenumsatzLJ", "ZahlWahrenumsatzVJ", "ZahlWahrenumsatzVVJ", "ZahlWahrenumsatzVVVJ"

                ' Second group: instead of the substring tests it offers "ist ungleich" and the
                ' date-part comparisons (month, day, year, day of year, week of year), thirteen
                ' entries in all. No entry is preselected here either.
                Criterion6Value.Items.Clear()
                Criterion6Value.Items.Add("ist gleich")
                Criterion6Value.Items.Add("ist ungleich")
                Criterion6Value.Items.Add("ist größer als")
                Criterion6Value.Items.Add("ist kleiner als")
                Criterion6Value.Items.Add("ist gleich oder größer als")
                Criterion6Value.Items.Add("ist gleich oder kleiner als")
                Criterion6Value.Items.Add("Monat ist gleich")
                Criterion6Value.Items.Add("Tag ist gleich")
                Criterion6Value.Items.Add("Jahr ist gleich")
                Criterion6Value.Items.Add("Tag im Jahr ist gleich")
                Criterion6Value.Items.Add("Woche im Jahr ist gleich")
                Criterion6Value.Items.Add("ist leer")
                Criterion6Value.Items.Add("ist 'NULL'")
            ' The group labels get only membership tests. That is two operators instead of the
            ' eleven or thirteen of the other groups.
            Case "Adressgruppe 2", "Adressgruppe 3"
                Criterion6Value.Items.Clear()
                Criterion6Value.Items.Add("enthält")
                Criterion6Value.Items.Add("enthält nicht")
                ' Index 0 is preselected, so the row never starts without an operator for these
                ' fields.
                Criterion6Value.SelectedIndex = 0
                ' Right after selecting index 0 this normally reads "enthält" and records Like in
                ' Symbol6. This handler never writes an operator for "enthält nicht".
                If Criterion6Value.SelectedValue = "enthält" Then
                    Symbol6 = "Like"
                End If
            ' Artikelnummer gets the same two operators and the same preselection, so its Symbol6
            ' also starts as Like.
            Case "Artikelnummer"
                Criterion6Value.Items.Clear()
                Criterion6Value.Items.Add("enthält")
                Criterion6Value.Items.Add("enthält nicht")
                Criterion6Value.SelectedIndex = 0
                If Criterion6Value.SelectedValue = "enthält" Then
                    Symbol6 = "Like"
                End If
        End Select

        ' Second pass. Building the query and reading the rows share one Try, so a failing query
        ' only shows the exception text and the handler still reaches the clean-up after End Try.
        Try
            ' Maps the label to the column or alias the query returns. Every branch ends with the
            ' same Sortlist block, so only the SELECT text and Comboeintrag6 differ between them.
            ' As in the first pass the Cases compare SelectedItem, while the default Comboeintrag6
            ' came from SelectedValue.
            Select Case FieldCombo6.SelectedItem

                Case "Firmenbezeichnung 1"
                    ' Comboeintrag6 serves as both the ORDER BY column and the field name read in
                    ' the loop below, so it must match the selected column exactly.
                    Comboeintrag6 = "FB1"
                    ' Example: choosing "Firmenbezeichnung 1" gives "Select DISTINCT FB1 From
                    ' adressen ORDER BY FB1 ASC ", and the loop then reads rs("FB1") for each row.
                    sSQLString = "Select DISTINCT FB1 From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        ' Takes "Adressgruppe 2" out of the shared sort list. The three Sortieren
                        ' boxes are unbound first and rebound once the list has changed. Assigning
                        ' ItemsSource the same list object again would not make WPF rebuild their
                        ' items, so the Nothing step is what makes them show the shortened list.
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            ' The removal happens only after all three boxes have let go of the
                            ' list, so no box is bound while its source shrinks.
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        ' A failure here is only reported. The handler carries on, and the query
                        ' below still runs.
                        MessageBox.Show(ex.ToString)
                    End Try
                    ' Sorting runs whether or not anything was removed. When nothing was removed,
                    ' the boxes are not unbound before the sort.
                    Sortlist.Sort()
                    Try
                        ' Same pattern for "Adressgruppe 3". After both checks neither group label
                        ' remains in Sortlist, whichever field was chosen.
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    ' All three boxes receive the very same list object, so any later change to
                    ' Sortlist concerns all three at once.
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Same steps as Firmenbezeichnung 1, with column FB2. The label contains a space
                ' and is not the column name, so the rename is required here.
                Case "Firmenbezeichnung 2"
                    Comboeintrag6 = "FB2"
                    sSQLString = "Select DISTINCT FB2 From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Third company-name line, read from column FB3 with the same Sortlist handling.
                Case "Firmenbezeichnung 3"
                    Comboeintrag6 = "FB3"
                    sSQLString = "Select DISTINCT FB3 From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' For ABC, Adressart, Adressgruppe, Attraktivitätsfaktor, Brachne, Firmengroesse,
                ' Kontakt and Vertreter, the Case compares by value. The branch then sets a fixed
                ' column name spelled the same way, which goes into the query without backticks.
                Case ABC
                    Comboeintrag6 = "ABC"
                    sSQLString = "Select DISTINCT ABC From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Adressart
                    Comboeintrag6 = "Adressart"
                    sSQLString = "Select DISTINCT Adressart From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Example: a selection equal to the value of Adressgruppe yields "Select DISTINCT
                ' Adressgruppe From adressen ORDER BY Adressgruppe ASC ", and rows are read
                ' through rs("Adressgruppe").
                Case Adressgruppe
                    Comboeintrag6 = "Adressgruppe"
                    sSQLString = "Select DISTINCT Adressgruppe From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Attraktivitätsfaktor, like the other fixed names, is written unquoted into the
                ' SELECT and ORDER BY, unlike the backtick-quoted names of Case Else.
                Case Attraktivitätsfaktor
                    Comboeintrag6 = "Attraktivitätsfaktor"

                    sSQLString = "Select DISTINCT Attraktivitätsfaktor From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Brachne
                    Comboeintrag6 = "Brachne"

                    sSQLString = "Select DISTINCT Brachne From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Firmengroesse
                    Comboeintrag6 = "Firmengroesse"

                    sSQLString = "Select DISTINCT Firmengroesse From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then

                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Kontakt
                    Comboeintrag6 = "Kontakt"

                    sSQLString = "Select DISTINCT Kontakt From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then

                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Vertreter
                    Comboeintrag6 = "Vertreter"

                    sSQLString = "Select DISTINCT Vertreter From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then

                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' The label and the column differ entirely: "Firmenschalter" is stored in
                ' Telefon3Bem. Both the SELECT and the field read in the loop therefore use
                ' Telefon3Bem.
                Case "Firmenschalter"
                    Comboeintrag6 = "Telefon3Bem"

                    sSQLString = "Select DISTINCT Telefon3Bem From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then

                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Likewise "Bemerkung 1" reads TelefonBem. Without this branch, Case Else would
                ' query a column literally named `Bemerkung 1`.
                Case "Bemerkung 1"
                    Comboeintrag6 = "TelefonBem"

                    sSQLString = "Select DISTINCT TelefonBem From adressen ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then

                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()


                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' Group values do not sit in adressen itself. They come from KdnGruppenzuordnung
                ' through an inner join on ALTATECNummer.
                Case "Adressgruppe 2"
                    Comboeintrag6 = "Adressgruppe2"

                    ' The inner join lists only groups assigned to at least one address, and
                    ' DISTINCT collapses a group shared by many addresses into one entry. The
                    ' alias Adressgruppe2 equals Comboeintrag6, which is how the loop finds the
                    ' column.
                    sSQLString = "Select DISTINCT KdnGruppenzuordnung.Gruppe AS 'Adressgruppe2' From adressen INNER JOIN KdnGruppenzuordnung ON Adressen.ALTATECNummer = KdnGruppenzuordnung.ALTATECNummer ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing

                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' The values come from aspgruppenzuordnung rather than KdnGruppenzuordnung. It is
                ' again an inner join, so only groups linked to an address row are listed.
                Case "Adressgruppe 3"
                    Comboeintrag6 = "Adressgruppe3"
                    ' The join key here is aspgruppenzuordnung.Nummer, not ALTATECNummer. The
                    ' alias Adressgruppe3 again matches Comboeintrag6.
                    sSQLString = "Select DISTINCT aspgruppenzuordnung.Gruppe AS 'Adressgruppe3' From adressen INNER JOIN aspgruppenzuordnung ON Adressen.ALTATECNummer = aspgruppenzuordnung.Nummer ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case "Artikelnummer"
                    Comboeintrag6 = "ArtikelNR"
                    ' Reads the artikel table alone, with no join to adressen. The list therefore
                    ' shows every distinct ArtikelNummerKunde, whether or not an address refers to
                    ' it. The alias ArtikelNR is the name Comboeintrag6 holds.
                    sSQLString = "Select DISTINCT artikel.ArtikelNummerKunde AS 'ArtikelNR' FROM artikel ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case "E-Mail"
                    ' The hyphen in E-Mail needs backtick quoting, so a hyphen-free alias EMail is
                    ' returned and the loop can read rs("EMail").
                    Comboeintrag6 = "EMail"
                    ' ORDER BY names the quoted source column `E-Mail`, not the alias. The rows
                    ' come back in the same order either way.
                    sSQLString = "Select DISTINCT `E-Mail` AS 'EMail' From adressen ORDER BY `E-Mail` ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                ' These two labels appear in neither list of the first Select Case, so
                ' Criterion6Value keeps its earlier operators for them.
                Case "TelefonJN", "webkundejn"
                    ' Comboeintrag6 still holds the raw label set at the start. Example:
                    ' "TelefonJN" gives "Select DISTINCT ansprechpartner.TelefonJN From
                    ' ansprechpartner ORDER BY TelefonJN ASC ", read through rs("TelefonJN").
                    sSQLString = "Select DISTINCT ansprechpartner." & Comboeintrag6 & " From ansprechpartner ORDER BY " & Comboeintrag6 & " ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist
                Case Else
                    ' Any other label is used directly as a backtick-quoted adressen column. This
                    ' is what lets labels with spaces, such as "Sonstiges 1" or "Wie kam Kontakt
                    ' zustande", work. Example: "PLZ" gives "Select DISTINCT `PLZ` From adressen
                    ' ORDER BY `PLZ` ASC ", and the loop reads rs("PLZ").
                    sSQLString = "Select DISTINCT `" & Comboeintrag6 & "` From adressen ORDER BY `" & Comboeintrag6 & "` ASC "
                    Try
                        If Sortlist.Contains("Adressgruppe 2") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 2")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()
                    Try
                        If Sortlist.Contains("Adressgruppe 3") Then
                            Me.Sortieren1.ItemsSource = Nothing
                            Me.Sortieren2.ItemsSource = Nothing
                            Me.Sortieren3.ItemsSource = Nothing
                            Sortlist.Remove("Adressgruppe 3")
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                    Sortlist.Sort()

                    Me.Sortieren1.ItemsSource = Sortlist
                    Me.Sortieren2.ItemsSource = Sortlist
                    Me.Sortieren3.ItemsSource = Sortlist

            End Select

            ' A new connection is opened on every selection change and closed again once the rows
            ' are read.
            Cn.Open(mySQL_ConnString)
            ' Client-side cursor: ADO fetches the result into the recordset, and at this location
            ' it supplies a static cursor whatever cursor type the Open call asks for.
            rs.CursorLocation = CursorLocationEnum.adUseClient
            ' Read-only locking is enough, because the rows are only copied into the combo box and
            ' never written back.
            rs.Open(sSQLString, Cn, adOpenDynamic, adLockReadOnly)
            ' Blank placeholder as the first entry. It is removed after End Try on both paths,
            ' after a successful read and after a caught error.
            Criterion6Combo3.Items.Add("")
            ' Reads until EOF. An empty result leaves only the placeholder, which the removal
            ' below takes away, so the box ends up empty.
            Do While rs.EOF <> True

                ' The value is looked up by the name in Comboeintrag6. If that name does not match
                ' the query's column or alias, the error lands in the Catch, and the values
                ' already added stay in the box.
                Criterion6Combo3.Items.Add(rs(Comboeintrag6).Value)
                rs.MoveNext()

            Loop
            ' Closed in reverse order of opening: recordset first, then connection.
            rs.Close()
            Cn.Close()
        Catch ex As Exception
            ' Shows the full exception text, then releases whatever is still open. Either object
            ' may already be closed if the failure came before or during its Open.
            MessageBox.Show(ex.ToString)
            ' State is checked first, because closing an ADO object that is not open raises its
            ' own error, which would escape this Catch.
            If rs.State = adStateOpen Then rs.Close()
            If Cn.State = adStateOpen Then Cn.Close()
        End Try
        ' ItemCollection.Remove takes out the first blank item, which is the placeholder added
        ' before the loop. A blank value read from the table, if there is one, stays in the list.
        Criterion6Combo3.Items.Remove("")
        ' Asks for a blank entry to be selected. After the removal above, only a blank value read
        ' from the table can match it.
        Criterion6Combo3.SelectedValue = ""

    End Sub

End Class
