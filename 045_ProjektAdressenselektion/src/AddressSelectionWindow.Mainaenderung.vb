Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Data
Imports brinoFen
Imports System.Net.Mail
Imports System.Text.RegularExpressions


Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    Sub Mainaenderung()
        altatecClass.SQLExecute("DROP TEMPORARY TABLE A2;", "", False)
        altatecClass.SQLExecute("DROP TEMPORARY TABLE A3;", "", False)
        altatecClass.SQLExecute("DROP TEMPORARY TABLE Artikelnummer;", "", False)
        AddressField2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select DISTINCT KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz & "From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
        AddressField2.Trim()
        Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR, " & Zusatz & "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
        Artikel.Trim()
        AddressField3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select  DISTINCT aspgruppenzuordnung.Gruppe AS Adressengruppe3, " & Zusatz & "From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
        AddressField3.Trim()

        GibSQLString = DatenGibSQL()
        '_____________Sternchen_übergeben_darf_im Sonderfall_nicht namen rein geschrieben werden
        Dim spalteTemporaer As String = " temporaer.ALTATECNummer, temporaer.FB1, temporaer.FB2, temporaer.FB3, temporaer.Land, temporaer.PLZ, temporaer.Strasse, temporaer.Ort, temporaer.Adressgruppe, temporaer.Brachne, temporaer.Telefon, temporaer.Telefax, temporaer.EMail, temporaer.MatchCode, temporaer.Kundennummer, temporaer.Lieferantennummer, temporaer.FIBUKontonummer, temporaer.EigeneKundenNr, temporaer.DMOffen, temporaer.Vertreter, temporaer.Sonstiges2, temporaer.UnterAdressgruppe, temporaer.Chance, temporaer.Adressart, temporaer.MwSt, temporaer.ZahlWahrenumsatzVVVJ, temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVJ, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlOffen, temporaer.Bemerkung, temporaer.Firmengroesse, temporaer.Kundenstatus, temporaer.Kontakt"
        Select Case sSQLgesamt.Contains("Adressgruppe2") And Not sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("ArtikelNR")      'Abfrage 1: Pool A2
            Case True
                Select Case Comboeintrag1
                    Case Is <> ""
                        Select Case Comboeintrag1
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag2
                    Case Is <> ""
                        Select Case Comboeintrag2
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag3
                    Case Is <> ""
                        Select Case Comboeintrag3
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag4
                    Case Is <> ""
                        Select Case Comboeintrag4
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag5
                    Case Is <> ""
                        Select Case Comboeintrag5
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag6
                    Case Is <> ""
                        Select Case Comboeintrag6
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select


                Select Case Comboeintrag7
                    Case Is <> ""
                        Select Case Comboeintrag7
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag8
                    Case Is <> ""
                        Select Case Comboeintrag8
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag9
                    Case Is <> ""
                        Select Case Comboeintrag9
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                Select Case Comboeintrag10
                    Case Is <> ""
                        Select Case Comboeintrag10
                            Case "Adressgruppe2"
                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                        End Select

                End Select

                sSQLvonMain = GibSQLString
                'sSQLvonMain= Zusatzvariable für ersetzten der Variablen
            Case Else
                Select Case sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("Adressgruppe2") And Not sSQLgesamt.Contains("ArtikelNR")      'Abfrage 2: Pool A3

                    Case True
                        Select Case Comboeintrag1
                            Case Is <> ""
                                Select Case Comboeintrag1
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select
                        End Select

                        Select Case Comboeintrag2
                            Case Is <> ""
                                Select Case Comboeintrag2
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag3
                            Case Is <> ""
                                Select Case Comboeintrag3
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag4
                            Case Is <> ""
                                Select Case Comboeintrag4
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag5
                            Case Is <> ""
                                Select Case Comboeintrag5
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select

                        Select Case Comboeintrag6
                            Case Is <> ""
                                Select Case Comboeintrag6
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag7
                            Case Is <> ""
                                Select Case Comboeintrag7
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select

                        Select Case Comboeintrag8
                            Case Is <> ""
                                Select Case Comboeintrag8
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag9
                            Case Is <> ""
                                Select Case Comboeintrag9
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select


                        Select Case Comboeintrag10
                            Case Is <> ""
                                Select Case Comboeintrag10
                                    Case "Adressgruppe3"
                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                                End Select

                        End Select

                        sSQLvonMain = GibSQLString

                    Case Else
                        Select Case sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("Adressgruppe2")

                            Case True
                                Select Case Comboeintrag1
                                    Case Is <> ""
                                        Select Case Comboeintrag1
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select
                                End Select

                                Select Case Comboeintrag2
                                    Case Is <> ""
                                        Select Case Comboeintrag2
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag3
                                    Case Is <> ""
                                        Select Case Comboeintrag3
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag4
                                    Case Is <> ""
                                        Select Case Comboeintrag4
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select

                                Select Case Comboeintrag5
                                    Case Is <> ""
                                        Select Case Comboeintrag5
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag6
                                    Case Is <> ""
                                        Select Case Comboeintrag6
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag7
                                    Case Is <> ""
                                        Select Case Comboeintrag7
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag8
                                    Case Is <> ""
                                        Select Case Comboeintrag8
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag9
                                    Case Is <> ""
                                        Select Case Comboeintrag9
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                Select Case Comboeintrag10
                                    Case Is <> ""
                                        Select Case Comboeintrag10
                                            Case "ArtikelNR"
                                                GibSQLString = Regex.Replace(GibSQLString, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                                        End Select

                                End Select


                                sSQLvonMain = GibSQLString

                            Case Else


                                Select Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And Not sSQLgesamt.Contains("ArtikelNR")      'Besonderer Fall, wenn in den Kriterien sowohl 2 als auch 3 vorkommen
                                    Case True

                                        Select Case Comboeintrag1
                                            Case Is <> ""
                                                Select Case Comboeintrag1
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag1 & "\b", "A2." & Comboeintrag1)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag2
                                            Case Is <> ""
                                                Select Case Comboeintrag2
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag2 & "\b", "A2." & Comboeintrag2)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag3
                                            Case Is <> ""
                                                Select Case Comboeintrag3
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag3 & "\b", "A2." & Comboeintrag3)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag4
                                            Case Is <> ""
                                                Select Case Comboeintrag4
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag4 & "\b", "A2." & Comboeintrag4)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag5
                                            Case Is <> ""
                                                Select Case Comboeintrag5
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag5 & "\b", "A2." & Comboeintrag5)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag6
                                            Case Is <> ""
                                                Select Case Comboeintrag6
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag6 & "\b", "A2." & Comboeintrag6)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag7
                                            Case Is <> ""
                                                Select Case Comboeintrag7
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag7 & "\b", "A2." & Comboeintrag7)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag8
                                            Case Is <> ""
                                                Select Case Comboeintrag8
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag8 & "\b", "A2." & Comboeintrag8)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag9
                                            Case Is <> ""
                                                Select Case Comboeintrag9
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag9 & "\b", "A2." & Comboeintrag9)

                                                End Select
                                        End Select

                                        Select Case Comboeintrag10
                                            Case Is <> ""
                                                Select Case Comboeintrag10
                                                    Case "Adressgruppe2"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                    Case "Adressgruppe3"
                                                        GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                    Case Else
                                                        GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag10 & "\b", "A2." & Comboeintrag10)

                                                End Select
                                        End Select

                                        If spalteTemporaer.Contains("temporaer") Then
                                            spalteTemporaer = spalteTemporaer.Replace("temporaer", "A2")
                                        End If

                                        If GibSQLString.Contains("*") Then
                                            GibSQLString = GibSQLString.Replace("*", spalteTemporaer)
                                        End If
                                        'Die endsprechende Tabelle kann je nach Fall ersetzt werden
                                        If GibSQLString.Contains("SStufe") Then
                                            GibSQLString = GibSQLString.Replace("SStufe", "A2.SStufe")
                                        End If

                                        sSQLvonMain = GibSQLString      'Zusatzvariable bei Fall 2 -> 3 wird sie sonst überschrieben

                                    Case Else

                                        Select Case sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe2")   ' 1 1 wie bei: A3 dazu Artikel, A2 nicht
                                            Case True
                                                Select Case Comboeintrag1
                                                    Case Is <> ""
                                                        Select Case Comboeintrag1
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag1 & "\b", "A3." & Comboeintrag1)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag2
                                                    Case Is <> ""
                                                        Select Case Comboeintrag2
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag2 & "\b", "A3." & Comboeintrag2)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag3
                                                    Case Is <> ""
                                                        Select Case Comboeintrag3
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag3 & "\b", "A3." & Comboeintrag3)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag4
                                                    Case Is <> ""
                                                        Select Case Comboeintrag4
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag4 & "\b", "A3." & Comboeintrag4)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag5
                                                    Case Is <> ""
                                                        Select Case Comboeintrag5
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag5 & "\b", "A3." & Comboeintrag5)
                                                        End Select
                                                End Select


                                                Select Case Comboeintrag6
                                                    Case Is <> ""
                                                        Select Case Comboeintrag6
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag6 & "\b", "A3." & Comboeintrag6)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag7
                                                    Case Is <> ""
                                                        Select Case Comboeintrag7
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag7 & "\b", "A3." & Comboeintrag7)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag8
                                                    Case Is <> ""
                                                        Select Case Comboeintrag8
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag8 & "\b", "A3." & Comboeintrag8)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag9
                                                    Case Is <> ""
                                                        Select Case Comboeintrag9
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag9 & "\b", "A3." & Comboeintrag9)
                                                        End Select
                                                End Select

                                                Select Case Comboeintrag10
                                                    Case Is <> ""
                                                        Select Case Comboeintrag10
                                                            Case "ArtikelNR"
                                                            Case "Adressgruppe3"
                                                                GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                            Case Else
                                                                GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag10 & "\b", "A3." & Comboeintrag10)
                                                        End Select
                                                End Select

                                                If spalteTemporaer.Contains("temporaer") Then
                                                    spalteTemporaer = spalteTemporaer.Replace("temporaer", "A3")
                                                End If

                                                If GibSQLString.Contains("*") Then
                                                    GibSQLString = GibSQLString.Replace("*", spalteTemporaer)
                                                End If
                                                'Die endsprechende Tabelle kann je nach Fall ersetzt werden
                                                If GibSQLString.Contains("SStufe") Then
                                                    GibSQLString = GibSQLString.Replace("SStufe", "A3.SStufe")
                                                End If

                                                sSQLvonMain = GibSQLString      'Zusatzvariable bei Fall 2 -> 3 wird sie sonst überschrieben

                                            Case Else
                                                If sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("ArtikelNR") And Not sSQLgesamt.Contains("Adressgruppe3") Then  '1 1

                                                    Select Case Comboeintrag1      'Pool A2 - Artikelnummer
                                                        Case Is <> ""
                                                            Select Case Comboeintrag1
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag1 & "\b", "Artikelnummer." & Comboeintrag1)
                                                            End Select
                                                    End Select


                                                    Select Case Comboeintrag2
                                                        Case Is <> ""
                                                            Select Case Comboeintrag2
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag2 & "\b", "Artikelnummer." & Comboeintrag2)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag3
                                                        Case Is <> ""
                                                            Select Case Comboeintrag3
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag3 & "\b", "Artikelnummer." & Comboeintrag3)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag4
                                                        Case Is <> ""
                                                            Select Case Comboeintrag4
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag4 & "\b", "Artikelnummer." & Comboeintrag4)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag5
                                                        Case Is <> ""
                                                            Select Case Comboeintrag5
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag5 & "\b", "Artikelnummer." & Comboeintrag5)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag6
                                                        Case Is <> ""
                                                            Select Case Comboeintrag6
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag6 & "\b", "Artikelnummer." & Comboeintrag6)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag7
                                                        Case Is <> ""
                                                            Select Case Comboeintrag7
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag7 & "\b", "Artikelnummer." & Comboeintrag7)
                                                            End Select
                                                    End Select


                                                    Select Case Comboeintrag8
                                                        Case Is <> ""
                                                            Select Case Comboeintrag8
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag8 & "\b", "Artikelnummer." & Comboeintrag8)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag9
                                                        Case Is <> ""
                                                            Select Case Comboeintrag9
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag9 & "\b", "Artikelnummer." & Comboeintrag9)
                                                            End Select
                                                    End Select

                                                    Select Case Comboeintrag10
                                                        Case Is <> ""
                                                            Select Case Comboeintrag10
                                                                Case "ArtikelNR"
                                                                Case "Adressgruppe2"
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                Case Else
                                                                    GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag10 & "\b", "Artikelnummer." & Comboeintrag10)
                                                            End Select
                                                    End Select


                                                    If spalteTemporaer.Contains("temporaer") Then
                                                        spalteTemporaer = spalteTemporaer.Replace("temporaer", "Artikelnummer")
                                                    End If

                                                    If GibSQLString.Contains("*") Then
                                                        GibSQLString = GibSQLString.Replace("*", spalteTemporaer)
                                                    End If
                                                    'Die entsprechende Tabelle kann je nach Fall ersetzt werden
                                                    If GibSQLString.Contains("SStufe") Then
                                                        GibSQLString = GibSQLString.Replace("SStufe", "Artikelnummer.SStufe")
                                                    End If

                                                    sSQLvonMain = GibSQLString      'Zusatzvariable bei Fall 2 -> 3 wird sie sonst überschrieben
                                                Else
                                                    Select Case sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("ArtikelNR")
                                                        Case True
                                                            Select Case Comboeintrag1
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag1
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag1 & "\b", "A2." & Comboeintrag1)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag2
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag2
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag2 & "\b", "A2." & Comboeintrag2)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag3
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag3
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag3 & "\b", "A2." & Comboeintrag3)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag4
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag4
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag4 & "\b", "A2." & Comboeintrag4)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag5
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag5
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag5 & "\b", "A2." & Comboeintrag5)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag6
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag6
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag6 & "\b", "A2." & Comboeintrag6)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag7
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag7
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag7 & "\b", "A2." & Comboeintrag7)
                                                                    End Select
                                                            End Select


                                                            Select Case Comboeintrag8
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag8
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag8 & "\b", "A2." & Comboeintrag8)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag9
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag9
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag9 & "\b", "A2." & Comboeintrag9)
                                                                    End Select
                                                            End Select

                                                            Select Case Comboeintrag10
                                                                Case Is <> ""
                                                                    Select Case Comboeintrag10
                                                                        Case "ArtikelNR"
                                                                        Case "Adressgruppe2"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe2\b", "Adressengruppe2")
                                                                        Case "Adressgruppe3"
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\bAdressgruppe3\b", "Adressengruppe3")
                                                                        Case Else
                                                                            GibSQLString = Regex.Replace(GibSQLString, "\b" & Comboeintrag10 & "\b", "A2." & Comboeintrag10)
                                                                    End Select
                                                            End Select

                                                            If spalteTemporaer.Contains("temporaer") Then
                                                                spalteTemporaer = spalteTemporaer.Replace("temporaer", "A2")
                                                            End If

                                                            If GibSQLString.Contains("*") Then
                                                                GibSQLString = GibSQLString.Replace("*", spalteTemporaer)
                                                            End If
                                                            'Die endsprechende Tabelle kann je nach Fall ersetzt werden
                                                            If GibSQLString.Contains("SStufe") Then
                                                                GibSQLString = GibSQLString.Replace("SStufe", "A2.SStufe")
                                                            End If

                                                            sSQLvonMain = GibSQLString      'Zusatzvariable bei Fall 2 -> 3 wird sie sonst überschrieben
                                                    End Select
                                                End If
                                        End Select

                                End Select

                        End Select

                End Select
        End Select

        sSQLvonMain = GibSQLString

        'Änderung von "NULL" in NULL und dem Operatoraustausch, um automatisch einen passenden Operator auszuwählen
        Select Case gedrückt
            Case "1"            'Initialausführung
                If sSQLvonMain.Contains("'NULL'") Then
                    sSQLvonMain = sSQLvonMain.Replace("'NULL'", "NULL")
                End If
                If sSQLvonMain.Contains("'*") Then
                    sSQLvonMain = sSQLvonMain.Replace("'*", "'%")
                End If

                If sSQLvonMain.Contains("*'") Then
                    sSQLvonMain = sSQLvonMain.Replace("*'", "%'")
                End If
            Case "2"
                If sqlcode.Contains("'NULL'") Then
                    sqlcode = sqlcode.Replace("'NULL'", "NULL")
                End If
                If sqlcode.Contains("'*") Then
                    sqlcode = sqlcode.Replace("'*", "'%")
                End If
                If sqlcode.Contains("*'") Then
                    sqlcode = sqlcode.Replace("*'", "%'")
                End If
        End Select

        sSQLvonMain.Trim()
        kontrolle = AddressField2 & AddressField3 & Artikel & sSQLvonMain

    End Sub
End Class
