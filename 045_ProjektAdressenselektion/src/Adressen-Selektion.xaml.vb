Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Windows.Threading
Imports ADODB
Imports System.Data.OleDb
Imports System.Xml.Serialization

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Saves the current filter as a new row in sql_selects. It rewrites column names in the query
    ''' to match the joins in use and escapes quotes and wildcards. It then takes MAX(Nummer) + 1 as
    ''' the number, inserts the row with the description from Wert, and refreshes the view. Errors
    ''' while numbering or saving are caught and not reported.
    ''' </summary>
    Public Sub Speichern()

        ' nr receives the single-row result of the MAX query and is closed before the connection
        ' that filled it.
        Dim nr As New ADODB.Recordset
        ' One Connection object serves two separate blocks: it is opened for numbering, closed,
        ' then opened again for the insert.
        Dim Conn As New ADODB.Connection
        Dim datatable As New DataTable
        ' This text is also the field name read back from the recordset, so changing its spacing
        ' or case changes that lookup as well.
        Dim sqlselect As String = ""
        ' Collects the final query text, which is read only after the rewrite Select and the
        ' escaping steps have run.
        Dim SQl_Befehl As String = ""
        ' The next Nummer is held as text from start to end, because it is bound below as a text
        ' parameter.
        Dim sqlgespeichert As String = ""

        ' This is the query text that gets rewritten; sSQLgesamt only decides which rewrite
        ' applies.
        GibSQLString = DatenGibSQL()

        ' Aenderungen is called after GibSQLString is fetched and before the rewrite. GibSQLString
        ' is a member, not a local, so any change Aenderungen makes to it is seen by the rewrite
        ' below.
        Call Aenderungen()

        ' Column list for a * in the query, prefixed with the table name temporaer. The joined
        ' cases swap that prefix for their alias before using the list. The leading space keeps it
        ' apart from the preceding SELECT.
        Dim alleFelder = " temporaer.ALTATECNummer, temporaer.FB1, temporaer.FB2, temporaer.FB3, temporaer.Land, temporaer.PLZ, temporaer.Strasse, temporaer.Ort, temporaer.Adressgruppe, temporaer.Brachne, temporaer.Telefon, temporaer.Telefax, temporaer.EMail, temporaer.MatchCode, temporaer.Kundennummer, temporaer.Lieferantennummer, temporaer.FIBUKontonummer, temporaer.EigeneKundenNr, temporaer.DMOffen, temporaer.Vertreter, temporaer.Sonstiges2, temporaer.UnterAdressgruppe, temporaer.Chance, temporaer.Adressart, temporaer.MwSt, temporaer.ZahlWahrenumsatzVVVJ, temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVJ, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlOffen, temporaer.Bemerkung, temporaer.Firmengroesse, temporaer.Kundenstatus, temporaer.Kontakt"
        ' The rewrite is picked by which of Adressgruppe2, Adressgruppe3 and ArtikelNR appear in
        ' sSQLgesamt. Each of the seven combinations has its own case, and none present falls to
        ' Case Else. Contains is case-sensitive, so a differently cased name counts as absent.
        Select Case True
            ' Select Case True runs the first case whose condition is True. The seven conditions
            ' exclude each other, so their order does not change the result. VB's And does not
            ' short-circuit, so all three Contains calls run, and a Nothing sSQLgesamt raises an
            ' exception before any case is chosen.
            Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("Adressgruppe3") = False And sSQLgesamt.Contains("ArtikelNR") = False
                ' Each of the ten combo entries is checked on its own. An empty entry leaves the
                ' query as it is, and the replace runs only when the entry names Adressgruppe2.
                ' The first match rewrites every occurrence, so later matching entries find
                ' nothing left to change.
                Select Case Comboeintrag1
                    Case ""
                    ' The entry must equal the name exactly. An entry with surrounding spaces or
                    ' any other text matches neither branch and changes nothing.
                    Case "Adressgruppe2"
                        ' \b limits the match to the whole word, so Adressgruppe20 stays
                        ' untouched. Example: Adressgruppe2 = 'A' becomes
                        ' KdnGruppenzuordnung.Gruppe = 'A'.
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                ' Only empty and Adressgruppe2 have a branch here. Entries that name other
                ' columns, such as PLZ, leave those columns unqualified in this case, unlike the
                ' two- and three-name cases further down, which prefix them.
                Select Case Comboeintrag2
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                End Select


                ' This assignment is replaced by the one after the Select, so the result of this
                ' case is carried only by GibSQLString.
                SQl_Befehl = GibSQLString

            ' This case applies only when Adressgruppe3 appears in sSQLgesamt on its own, without
            ' Adressgruppe2 or ArtikelNR.
            Case sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("Adressgruppe2") = False And sSQLgesamt.Contains("ArtikelNR") = False

                ' Same scheme as above, mapping Adressgruppe3 to aspgruppenzuordnung.Gruppe.
                Select Case Comboeintrag1
                    Case ""
                    Case "Adressgruppe3"
                        ' Example: Adressgruppe3 IN ('X') becomes aspgruppenzuordnung.Gruppe IN
                        ' ('X'). \b treats an underscore as a word character, so Adressgruppe3_alt
                        ' is left as it is.
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag2
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                End Select
                ' This case and the next leave their result in GibSQLString, which is where the
                ' text is read from after the Select.
                sSQLvonMain = GibSQLString


            ' This case is taken when ArtikelNR is the only one of the three names in sSQLgesamt.
            ' Each entry equal to ArtikelNR maps it to artikel.ArtikelNummerKunde.
            Case sSQLgesamt.Contains("ArtikelNR") = True And sSQLgesamt.Contains("Adressgruppe3") = False And sSQLgesamt.Contains("Adressgruppe2") = False

                Select Case Comboeintrag1
                    Case ""
                    Case "ArtikelNR"
                        ' Example: ArtikelNR = '100' becomes artikel.ArtikelNummerKunde = '100'. A
                        ' longer name such as ArtikelNRAlt has no word boundary after NR and is
                        ' left untouched.
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                        GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                End Select
                ' Neither this case nor the group-3-only case sets SQl_Befehl. Both also store a
                ' copy of the rewritten text in sSQLvonMain.
                sSQLvonMain = GibSQLString

            ' This case is taken when both group names appear and ArtikelNR does not. Here every
            ' non-empty entry changes the text, not only the group entries.
            Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = False

                ' With both group columns in use, the two group names map to Adressengruppe2 and
                ' Adressengruppe3. Every other chosen column is qualified with alias A2, e.g. PLZ
                ' becomes A2.PLZ, so it names the A2 copy of that column.
                Select Case Comboeintrag1
                    Case ""
                    Case "Adressgruppe2"
                        ' The new name Adressengruppe2 no longer matches \bAdressgruppe2\b. A
                        ' second entry naming the same group therefore finds nothing to change.
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    ' Worked trace: entry PLZ builds the pattern \bPLZ\b, so PLZ LIKE '53%'
                    ' becomes A2.PLZ LIKE '53%'. The replace covers the whole text, quoted values
                    ' included, so the same word inside quotes is prefixed too.
                    Case Else
                        ' The entry text becomes the regex pattern without escaping, so it is
                        ' expected to be a plain column name.
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag1 + "\b", "A2." & Comboeintrag1)
                End Select

                ' The regex boundary lies between the dot and the column name. If a second entry
                ' names the same column again, \bPLZ\b matches inside A2.PLZ and gives A2.A2.PLZ.
                Select Case Comboeintrag2
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag2 + "\b", "A2." & Comboeintrag2)
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag3 + "\b", "A2." & Comboeintrag3)
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag4 + "\b", "A2." & Comboeintrag4)
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag5 + "\b", "A2." & Comboeintrag5)
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag6 + "\b", "A2." & Comboeintrag6)
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag7 + "\b", "A2." & Comboeintrag7)
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag8 + "\b", "A2." & Comboeintrag8)
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag9 + "\b", "A2." & Comboeintrag9)
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag10 + "\b", "A2." & Comboeintrag10)
                End Select

                ' This must run before the * expansion below so the expanded list carries the same
                ' alias as the filter columns.
                If alleFelder.Contains("temporaer") Then alleFelder = alleFelder.Replace("temporaer", "A2")

                ' A * becomes the explicit column list under A2, so only that alias's columns are
                ' selected rather than those of every joined table. Every * in the text is
                ' replaced.
                If GibSQLString.Contains("*") Then GibSQLString = GibSQLString.Replace("*", alleFelder)
                ' SStufe is replaced as plain text, not as a whole word, so any name containing
                ' SStufe gets the prefix as well.
                If GibSQLString.Contains("SStufe") Then GibSQLString = GibSQLString.Replace("SStufe", "A2.SStufe")

                ' This assignment is replaced by the one after the Select. The text continues from
                ' GibSQLString.
                SQl_Befehl = GibSQLString

            ' This case is taken when Adressgruppe3 and ArtikelNR both appear and Adressgruppe2
            ' does not.
            Case sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = True And sSQLgesamt.Contains("Adressgruppe2") = False

                ' ArtikelNR entries are left unchanged here; group 3 is renamed and other chosen
                ' columns get alias A3.
                Select Case Comboeintrag1
                    Case ""
                    ' The empty ArtikelNR branch keeps that entry out of Case Else. Without it,
                    ' ArtikelNR would be rewritten to A3.ArtikelNR.
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        ' Example: entry Ort turns Ort = 'Bonn' into A3.Ort = 'Bonn'.
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag1 + "\b", "A3." & Comboeintrag1)
                End Select

                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag2 + "\b", "A3." & Comboeintrag2)
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag3 + "\b", "A3." & Comboeintrag3)
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag4 + "\b", "A3." & Comboeintrag4)
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag5 + "\b", "A3." & Comboeintrag5)
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag6 + "\b", "A3." & Comboeintrag6)
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag7 + "\b", "A3." & Comboeintrag7)
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag8 + "\b", "A3." & Comboeintrag8)
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag9 + "\b", "A3." & Comboeintrag9)
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag10 + "\b", "A3." & Comboeintrag10)
                End Select

                ' Same expansion as in the group 2 and 3 case, but under alias A3.
                If alleFelder.Contains("temporaer") Then alleFelder = alleFelder.Replace("temporaer", "A3")

                ' The expansion comes after all ten entry passes, so the listed names such as
                ' A3.PLZ are not matched and prefixed a second time. Every star is replaced,
                ' including one inside a quoted value such as 'Bon*', so such a star never reaches
                ' the wildcard conversion after the Select.
                If GibSQLString.Contains("*") Then GibSQLString = GibSQLString.Replace("*", alleFelder)
                ' The column list contains no SStufe, so this replace affects only occurrences
                ' that were already in the query text before the expansion.
                If GibSQLString.Contains("SStufe") Then GibSQLString = GibSQLString.Replace("SStufe", "A3.SStufe")

                ' This assignment is replaced by the one after the Select. The text continues from
                ' GibSQLString.
                SQl_Befehl = GibSQLString

            ' This case is taken when Adressgruppe2 and ArtikelNR both appear and Adressgruppe3
            ' does not.
            Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("ArtikelNR") = True And sSQLgesamt.Contains("Adressgruppe3") = False

                ' In this combination the other chosen columns are qualified with Artikelnummer
                ' instead of an A alias.
                Select Case Comboeintrag1
                    Case ""
                    ' As in the previous case, the empty branch keeps ArtikelNR from gaining a
                    ' prefix in Case Else.
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        ' Example: entry Ort turns Ort = 'Bonn' into Artikelnummer.Ort = 'Bonn'.
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag1 + "\b", "Artikelnummer." & Comboeintrag1)
                End Select

                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag2 + "\b", "Artikelnummer." & Comboeintrag2)
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag3 + "\b", "Artikelnummer." & Comboeintrag3)
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag4 + "\b", "Artikelnummer." & Comboeintrag4)
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag5 + "\b", "Artikelnummer." & Comboeintrag5)
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag6 + "\b", "Artikelnummer." & Comboeintrag6)
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag7 + "\b", "Artikelnummer." & Comboeintrag7)
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag8 + "\b", "Artikelnummer." & Comboeintrag8)
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag9 + "\b", "Artikelnummer." & Comboeintrag9)
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag10 + "\b", "Artikelnummer." & Comboeintrag10)
                End Select

                ' The column list and SStufe below take the Artikelnummer prefix to match the
                ' filter columns.
                If alleFelder.Contains("temporaer") Then alleFelder = alleFelder.Replace("temporaer", "Artikelnummer")

                ' After the rename, a star becomes the list " Artikelnummer.FB1,
                ' Artikelnummer.FB2, ..." for the whole column set. The expansion follows the
                ' entry passes, so no listed name gets a second prefix.
                If GibSQLString.Contains("*") Then GibSQLString = GibSQLString.Replace("*", alleFelder)
                ' Because this is a plain replace, an SStufe that an entry already prefixed
                ' through Case Else is matched again here.
                If GibSQLString.Contains("SStufe") Then GibSQLString = GibSQLString.Replace("SStufe", "Artikelnummer.SStufe")

                SQl_Befehl = GibSQLString

            ' This case is taken when all three names are present. It handles entries the same way
            ' as the two-group case, except that ArtikelNR has its own empty branch.
            Case sSQLgesamt.Contains("Adressgruppe2") = True And sSQLgesamt.Contains("Adressgruppe3") = True And sSQLgesamt.Contains("ArtikelNR") = True

                ' All three names present: ArtikelNR stays as is, both group names are renamed,
                ' and other columns get alias A2.
                Select Case Comboeintrag1
                    Case ""
                    ' The empty branch leaves ArtikelNR unqualified, while every other non-group
                    ' column gets A2.
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        ' Example: entry Ort turns Ort = 'Bonn' into A2.Ort = 'Bonn', the same as
                        ' in the two-group case.
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag1 + "\b", "A2." & Comboeintrag1)
                End Select

                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag2 + "\b", "A2." & Comboeintrag2)
                End Select

                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag3 + "\b", "A2." & Comboeintrag3)
                End Select

                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag4 + "\b", "A2." & Comboeintrag4)
                End Select

                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag5 + "\b", "A2." & Comboeintrag5)
                End Select

                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag6 + "\b", "A2." & Comboeintrag6)
                End Select

                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag7 + "\b", "A2." & Comboeintrag7)
                End Select

                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag8 + "\b", "A2." & Comboeintrag8)
                End Select

                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag9 + "\b", "A2." & Comboeintrag9)
                End Select

                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                    Case Else
                        GibSQLString = Regex.Replace(GibSQLString, "\b" + Comboeintrag10 + "\b", "A2." & Comboeintrag10)
                End Select

                ' alleFelder is a local set at the top of every call, so it still holds the
                ' temporaer prefix here. The rename happens once per call, and only in the case
                ' that is taken.
                If alleFelder.Contains("temporaer") Then alleFelder = alleFelder.Replace("temporaer", "A2")

                ' The star is expanded only after the A2 rename of the list, so the expanded
                ' columns match the A2-qualified filter columns.
                If GibSQLString.Contains("*") Then GibSQLString = GibSQLString.Replace("*", alleFelder)
                ' This runs after the star expansion, but the list holds no SStufe, so only SStufe
                ' names already in the filter text gain A2.
                If GibSQLString.Contains("SStufe") Then GibSQLString = GibSQLString.Replace("SStufe", "A2.SStufe")

                SQl_Befehl = GibSQLString

            ' None of the three names appears, so the query is saved unchanged apart from the
            ' escaping below.
            Case Else
                ' No column is qualified here, and no star is expanded, so stars stay in the text
                ' for the wildcard conversion after the escaping.
                SQl_Befehl = GibSQLString

        End Select

        ' Every case leaves its final text in GibSQLString, so the escaping always starts from
        ' that value.
        SQl_Befehl = GibSQLString
        ' In .NET regex, \' is simply a quote, and a backslash in the replacement string is copied
        ' as it is. This line turns '%' into \'%\'.
        SQl_Befehl = Regex.Replace(SQl_Befehl, "\'%'", "\'%\'")
        ' Turns a pair of quotes '' into \'\', written with literal backslashes in the same way.
        SQl_Befehl = Regex.Replace(SQl_Befehl, "\''", "\'\'")
        ' Puts a backslash before every quote, including quotes the two lines above already
        ' escaped. Trace: Ort LIKE '%' becomes Ort LIKE \'%\' after the first line, then Ort LIKE
        ' \\'%\\' here.
        SQl_Befehl = Regex.Replace(SQl_Befehl, "\'", "\'")
        ' Collapses each double backslash into one, which finishes the trace above as Ort LIKE
        ' \'%\'. Every quote then has one backslash in front of it. Any double backslash that was
        ' already in the query is collapsed as well.
        SQl_Befehl = SQl_Befehl.Replace("\\", "\")
        If SQl_Befehl.Contains("'NULL'") Then SQl_Befehl = SQl_Befehl.Replace("'", "NULL")
        ' After escaping, a quote still sits directly before the star. A leading * inside a quoted
        ' value thus becomes the SQL wildcard %, e.g. \'*bach becomes \'%bach. The next line does
        ' the same for a trailing star.
        If SQl_Befehl.Contains("'*") Then SQl_Befehl = SQl_Befehl.Replace("'*", "'%")
        If SQl_Befehl.Contains("*'") Then SQl_Befehl = SQl_Befehl.Replace("*'", "%'")

        ''Nummerierung
        Try
            ' The server computes the next number. If the highest Nummer is 12, the single field
            ' holds 13.
            sqlselect = "Select MAX(Nummer) + 1 FROM sql_selects;"
            ' The same shared connection string is used for the numbering read and for the insert.
            Conn.Open(brinoFen.altatecClass.mySQL_ConnString)

            ' With a client-side cursor, ADO fetches the whole one-row result at once. A client
            ' cursor is static whatever cursor type is requested in Open.
            nr.CursorLocation = CursorLocationEnum.adUseClient
            ' The query returns exactly one row, so the field can be read without moving or
            ' checking for EOF.
            nr.Open(sqlselect, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' The field is looked up by the expression text of the SELECT above, so the two
            ' strings must stay identical. With a highest Nummer of 7 this gives "8". On an empty
            ' table MAX yields NULL, DBNull converts to "", and the number becomes "0".
            sqlgespeichert = nr.Fields("MAX(Nummer) + 1").Value.ToString
            If sqlgespeichert = "" Then sqlgespeichert = "0"
            ' The recordset is closed before the connection that owns it.
            nr.Close()

            ' The connection is closed here so that the insert block below can open the same
            ' object again.
            Conn.Close()
        Catch
            ' Any failure to connect or read also gives "0", so the insert below still runs with
            ' that number.
            sqlgespeichert = "0"
            Conn.Close()
        End Try

        SQl_Befehl.Trim()

        '' Suchfeld speichern
        kontrolle = AddressField2 & AddressField3 & Artikel & SQl_Befehl
        ' A Wert of Nothing is stored as an empty description.
        Dim beschreibung As String = If(Wert, "")
        ' This reverses the backslash-quote form again, because the parameter carries the text as
        ' its value. The stored SQL_Code therefore holds plain quotes, e.g. Ort = 'Bonn'.
        Dim sqlCode As String = SQl_Befehl.Replace("\'", "'")
        ' The insert runs even when numbering failed, because the Catch above has set the number
        ' to "0" before this point.
        Try
            ' A new Command is created on each call, so parameters never carry over from an
            ' earlier save.
            Dim cmd As New ADODB.Command
            Conn.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' The command runs on the connection just opened. Opening it outside this block would
            ' leave the command without a live connection.
            cmd.ActiveConnection = Conn
            ' adCmdText sends the statement as plain SQL, with the ? markers filled from the
            ' Parameters collection.
            cmd.CommandType = CommandTypeEnum.adCmdText
            ' The saved query is passed only as a parameter value and is never joined into this
            ' statement, so its quotes do not end the INSERT text.
            cmd.CommandText = "INSERT INTO sql_selects (Nummer, Beschreibung, SQL_Code) VALUES (?, ?, ?)"
            ' All three values go in as text. A variable-length ADO parameter needs a size above
            ' zero, hence Math.Max(1, length): "8" gives 1, and an empty description gives 1
            ' instead of 0. ADO binds the three ? placeholders by position, so the order of Append
            ' must match the column list.
            cmd.Parameters.Append(cmd.CreateParameter("Nummer", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, sqlgespeichert.Length), sqlgespeichert))
            cmd.Parameters.Append(cmd.CreateParameter("Beschreibung", DataTypeEnum.adLongVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, beschreibung.Length), beschreibung))
            cmd.Parameters.Append(cmd.CreateParameter("SQL_Code", DataTypeEnum.adLongVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, sqlCode.Length), sqlCode))
            ' Execute sends the INSERT with the three bound values. Its result is not checked.
            cmd.Execute()
            ' The connection is closed only on success. The Catch below handles closing on
            ' failure.
            Conn.Close()
        Catch
            ' Open may itself have failed, so Close is only called on a connection that is not
            ' closed. Insert errors are dropped without a message.
            If Conn.State <> ObjectStateEnum.adStateClosed Then Conn.Close()
        End Try

        ' Runs whether or not the insert succeeded.
        Call aktuallisieren()

    End Sub
End Class
