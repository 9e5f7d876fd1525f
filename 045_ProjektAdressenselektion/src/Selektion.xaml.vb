Imports System.Data.SqlClient
Imports ADODB
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions


Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Tests whether the SQL text passed in can be executed against the database. It returns False
    ''' for an empty text or a failed execution, and True otherwise. Before running the text, the
    ''' method checks the class field sSQLgesamt to decide which of the temporary tables A2, A3 and
    ''' Artikelnummer the query needs. It then rewrites the column names held in Comboeintrag1 to
    ''' Comboeintrag10 so they point at the right table, and creates those tables on its own
    ''' connection. As a side effect it rewrites the fields Zusatz and sSQLString, and it closes its
    ''' recordset and connection in the Finally block.
    ''' </summary>
    Function SqlChecksave(DatenGibSQL As String) As Boolean
        Dim rSimulation As New Recordset
        Dim Connection5 As New Connection


        ' These three drops run first, even when the input turns out to be empty. They clear any
        ' temporary tables of these names left in the session that SQLExecute works on, so that
        ' the CREATE ... IF NOT EXISTS statements below do not keep an older table with stale
        ' columns.
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE A2;", "", False)
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE A3;", "", False)
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE Artikelnummer;", "", False)

        ' In Visual Basic, Nothing compares equal to "", so a Nothing argument also returns False
        ' here, before any connection is opened.
        If DatenGibSQL = "" Then
            Return False
        Else

            ' The connection is opened before the Try, so an exception from Open is not caught
            ' here and goes straight to the caller. The temporary tables created below belong to
            ' the session of this connection, which is why the final query must run on the same
            ' Connection5.
            Connection5.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' This outer Try has only a Finally. An exception from one of the CREATE statements is
            ' therefore not turned into False: it reaches the caller after the recordset and
            ' connection have been closed.
            Try

            ' A client-side cursor makes ADO fetch the whole result, so RecordCount holds the real
            ' row count instead of -1.
            rSimulation.CursorLocation = CursorLocationEnum.adUseClient

            ' The branch is chosen from sSQLgesamt, not from the parameter. Each branch covers one
            ' combination of the keywords Adressgruppe2, Adressgruppe3 and ArtikelNR, and needs at
            ' least two of them. With only one keyword, or none, no branch matches: no column is
            ' rewritten, no table is created, and DatenGibSQL runs with just the NULL and Ordnen()
            ' cleanup below.
            If (sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("ArtikelNR")) = True Then
                ' Each of the ten combo entries names a column used in the query. An empty entry
                ' is skipped, and ArtikelNR stays as it is. A group keyword is renamed to the
                ' column alias of its temporary table. Any other name is qualified with the table
                ' that receives the Zusatz columns in this branch, which is A2 here.
                Select Case Comboeintrag1
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        ' Adressengruppe2 is the alias given to KdnGruppenzuordnung.Gruppe when A2
                        ' is created below. Without this rename, the query would reference a
                        ' column the table does not have.
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        ' The entry is put into the pattern unescaped between word boundaries. For
                        ' example, with Comboeintrag1 = "Ort", "WHERE Ort = 'X'" becomes "WHERE
                        ' A2.Ort = 'X'", while "Ortsteil" does not match. If the same name arrives
                        ' through two entries, it gets prefixed twice ("A2.A2.Ort"), because \b
                        ' also matches right after the inserted dot.
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag1 & "\b", "A2." & Comboeintrag1)
                End Select
                ' Entries 2 to 10 follow exactly the same rules as entry 1. They work one after
                ' another on the already rewritten DatenGibSQL.
                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag2 & "\b", "A2." & Comboeintrag2)
                End Select
                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag3 & "\b", "A2." & Comboeintrag3)
                End Select
                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag4 & "\b", "A2." & Comboeintrag4)
                End Select
                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag5 & "\b", "A2." & Comboeintrag5)
                End Select
                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag6 & "\b", "A2." & Comboeintrag6)
                End Select
                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag7 & "\b", "A2." & Comboeintrag7)
                End Select
                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag8 & "\b", "A2." & Comboeintrag8)
                End Select
                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag9 & "\b", "A2." & Comboeintrag9)
                End Select
                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag10 & "\b", "A2." & Comboeintrag10)
                End Select


                ' Zusatz is a select list written against a table called temporaer. Inside the
                ' CREATE below, its columns must come from adressen, so "temporaer.Ort" becomes
                ' "adressen.Ort".
                If Zusatz.Contains("temporaer.") Then Zusatz = Zusatz.Replace("temporaer.", "adressen.")
                ' sSQLString is given back its unqualified column names. The A2. prefix is needed
                ' only in DatenGibSQL, which runs against the temporary table.
                If sSQLString.Contains("A2.") Then sSQLString = sSQLString.Replace("A2.", "")


                ' A2 holds one row per pair of address and customer group, with the Zusatz columns
                ' added. Zusatz is placed directly before "From" with no separator, so it must be
                ' non-empty and end with a space. For example, "adressen.Ort " gives "...,
                ' adressen.Ort From adressen", while an empty Zusatz would leave a comma right
                ' before From.
                AddressField2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz & "From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                AddressField2.Trim()

                ' The CREATE is executed through the recordset. It returns no rows, so the
                ' recordset stays closed and can be opened again for the next statement.
                rSimulation.Open(AddressField2, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' In this branch A3 gets only the contact group column, reached from adressen
                ' through ansprechpartner to aspgruppenzuordnung, because the Zusatz columns
                ' already live in A2.
                AddressField3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "


                AddressField3.Trim()
                rSimulation.Open(AddressField3, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            ElseIf (sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe2")) = True Then
                ' Here the Zusatz columns go into A3, so any other column name is qualified with
                ' "A3." and Adressgruppe3 is renamed to its alias. Adressgruppe2 has no case of
                ' its own in this branch and would fall into Case Else.
                Select Case Comboeintrag1
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        ' Example: Comboeintrag1 = "PLZ" turns "PLZ LIKE '1%'" into "A3.PLZ LIKE
                        ' '1%'".
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag1 & "\b", "A3." & Comboeintrag1)
                End Select
                ' Entries 2 to 10 repeat the rule of entry 1 on the rewritten text.
                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag2 & "\b", "A3." & Comboeintrag2)
                End Select
                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag3 & "\b", "A3." & Comboeintrag3)
                End Select
                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag4 & "\b", "A3." & Comboeintrag4)
                End Select
                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag5 & "\b", "A3." & Comboeintrag5)
                End Select
                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag6 & "\b", "A3." & Comboeintrag6)
                End Select
                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag7 & "\b", "A3." & Comboeintrag7)
                End Select
                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag8 & "\b", "A3." & Comboeintrag8)
                End Select
                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag9 & "\b", "A3." & Comboeintrag9)
                End Select
                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag10 & "\b", "A3." & Comboeintrag10)
                End Select


                ' Here the match is made on "temporaer" without the dot, so every occurrence in
                ' Zusatz is replaced, not only qualified column names.
                If Zusatz.Contains("temporaer") Then Zusatz = Zusatz.Replace("temporaer", "adressen")
                ' This removes the A3. prefix from sSQLString, just as A2. is removed in the first
                ' branch.
                If sSQLString.Contains("A3.") Then sSQLString = sSQLString.Replace("A3.", "")

                ' The same precondition applies as for A2 above: Zusatz needs a trailing space
                ' before "From" and must not be empty. The columns are taken per contact-group
                ' row, joined through ansprechpartner.
                AddressField3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3, " & Zusatz & "From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "

                AddressField3.Trim()

                rSimulation.Open(AddressField3, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                ' The Artikelnummer table lists each distinct customer article number reachable
                ' from adressen through auftrag0 and auftragpos0 to artikel. It exposes the column
                ' ArtikelNR, which is why that name is never rewritten.
                Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                Artikel.Trim()
                rSimulation.Open(Artikel, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ElseIf (sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe3")) = True Then
                ' In this branch the Zusatz columns go into the Artikelnummer table, so other
                ' column names are qualified with "Artikelnummer." and Adressgruppe2 is renamed to
                ' its alias.
                Select Case Comboeintrag1
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        ' Example: Comboeintrag1 = "Ort" turns "Ort = 'X'" into "Artikelnummer.Ort
                        ' = 'X'".
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag1 & "\b", "Artikelnummer." & Comboeintrag1)
                End Select
                ' Entries 2 to 10 repeat the rule of entry 1.
                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag2 & "\b", "Artikelnummer." & Comboeintrag2)
                End Select
                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag3 & "\b", "Artikelnummer." & Comboeintrag3)
                End Select
                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag4 & "\b", "Artikelnummer." & Comboeintrag4)
                End Select
                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag5 & "\b", "Artikelnummer." & Comboeintrag5)
                End Select
                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag6 & "\b", "Artikelnummer." & Comboeintrag6)
                End Select
                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag7 & "\b", "Artikelnummer." & Comboeintrag7)
                End Select
                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag8 & "\b", "Artikelnummer." & Comboeintrag8)
                End Select
                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag9 & "\b", "Artikelnummer." & Comboeintrag9)
                End Select
                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag10 & "\b", "Artikelnummer." & Comboeintrag10)
                End Select

                ' All occurrences of temporaer in Zusatz point to adressen, because the
                ' Artikelnummer table is built starting from adressen.
                If Zusatz.Contains("temporaer") Then Zusatz = Zusatz.Replace("temporaer", "adressen")
                ' sSQLString keeps bare column names without the Artikelnummer. prefix.
                If sSQLString.Contains("Artikelnummer.") Then sSQLString = sSQLString.Replace("Artikelnummer.", "")


                ' DISTINCT now covers ArtikelNR together with the Zusatz columns. One article
                ' number can therefore appear in several rows when its addresses differ in those
                ' columns.
                Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR, " & Zusatz & "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                Artikel.Trim()
                rSimulation.Open(Artikel, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                ' A2 is created without the Zusatz columns here, because they are in the
                ' Artikelnummer table in this branch.
                AddressField2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2 From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                AddressField2.Trim()
                rSimulation.Open(AddressField2, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            ElseIf (sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR")) = True Then
                ' With all three keywords present, the Zusatz columns go into A2 as in the first
                ' branch, so other columns get the "A2." prefix.
                Select Case Comboeintrag1
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag1 & "\b", "A2." & Comboeintrag1)
                End Select
                ' Entries 2 to 10 repeat the rule of entry 1.
                Select Case Comboeintrag2
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag2 & "\b", "A2." & Comboeintrag2)
                End Select
                Select Case Comboeintrag3
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag3 & "\b", "A2." & Comboeintrag3)
                End Select
                Select Case Comboeintrag4
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag4 & "\b", "A2." & Comboeintrag4)
                End Select
                Select Case Comboeintrag5
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag5 & "\b", "A2." & Comboeintrag5)
                End Select
                Select Case Comboeintrag6
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag6 & "\b", "A2." & Comboeintrag6)
                End Select
                Select Case Comboeintrag7
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag7 & "\b", "A2." & Comboeintrag7)
                End Select
                Select Case Comboeintrag8
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag8 & "\b", "A2." & Comboeintrag8)
                End Select
                Select Case Comboeintrag9
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag9 & "\b", "A2." & Comboeintrag9)
                End Select
                Select Case Comboeintrag10
                    Case ""
                    Case "ArtikelNR"
                    Case "Adressgruppe2"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "Adressengruppe2")
                    Case "Adressgruppe3"
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "Adressengruppe3")

                    Case Else
                        DatenGibSQL = Regex.Replace(DatenGibSQL, "\b" & Comboeintrag10 & "\b", "A2." & Comboeintrag10)
                End Select

                If Zusatz.Contains("temporaer.") Then Zusatz = Zusatz.Replace("temporaer.", "adressen.")
                If sSQLString.Contains("A2.") Then sSQLString = sSQLString.Replace("A2.", "")

                ' Same construction as in the first branch: the group column plus Zusatz, with
                ' Zusatz needing a trailing space.
                AddressField2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz & "From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                AddressField2.Trim()

                rSimulation.Open(AddressField2, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' The Artikelnummer table is built with ArtikelNR only, since the Zusatz columns
                ' are already in A2.
                Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                Artikel.Trim()
                rSimulation.Open(Artikel, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' A3 is created last. All three tables exist on Connection5 before the query below
                ' runs.
                AddressField3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                AddressField3.Trim()
                rSimulation.Open(AddressField3, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            End If


            ' A quoted 'NULL' literal is turned into the SQL NULL keyword. For example, "Ort =
            ' 'NULL'" becomes "Ort = NULL".
            If DatenGibSQL.Contains("'NULL'") Then DatenGibSQL = DatenGibSQL.Replace("'NULL'", "NULL")
            ' Each occurrence of the text returned by Ordnen() is removed, so the test query runs
            ' without that clause. Ordnen() is called twice, once for the check and once for the
            ' replacement.
            If DatenGibSQL.Contains(Ordnen()) Then DatenGibSQL = DatenGibSQL.Replace(Ordnen(), "")


            ' Only this inner Try turns a failure into False. It therefore covers just the
            ' execution of the final query.
            Try
                ' The query is opened read-only. It reads data and changes nothing.
                rSimulation.Open(DatenGibSQL, Connection5, CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)


                ' Both row-count outcomes return True. The result reports only whether the
                ' statement could be executed, and an empty result also counts as success.
                If rSimulation.RecordCount <> 0 Then

                    Return True
                Else

                    Return True

                End If
            Catch ex As Exception
                ' Any error while opening the query, such as a syntax error or an unknown column,
                ' returns False. Before that value reaches the caller, the outer Finally closes
                ' the recordset and connection.
                Return False
            End Try
            Finally
                ' The Finally runs after each Return above, so both objects are closed on every
                ' path once the connection has been opened. Each is closed only when it is not
                ' already closed, because calling Close on a closed ADO object raises an error.
                If rSimulation.State <> ObjectStateEnum.adStateClosed Then rSimulation.Close()
                ' Closing Connection5 ends its session, and the temporary tables created on it go
                ' away with it.
                If Connection5.State <> ObjectStateEnum.adStateClosed Then Connection5.Close()
            End Try


        End If
    End Function
End Class
