Imports System.Windows
Imports System.Windows.Controls

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Builds the address query from the criterion rows in use. Row 1 counts once a field is
    ''' chosen, every further row while it is shown (its join is "und" or "oder") and has a field.
    ''' Each row gives OrderClauseN &amp; "(Feld Symbol 'Wert')" &amp; ExpressionPartN, stored in squeryN
    ''' and reworked by Aenderungen for the pattern and NULL choices; the rows are joined with
    ''' their AND/OR. The criteria are bracketed as a whole, so the radius filter and the security
    ''' level of Ordnen apply to every row. The whole statement is also kept in sSQLgesamt. The joins:
    ''' Adressgruppe2 (customer groups), Adressgruppe3 (contact groups) and ArtikelNR (articles
    ''' ordered) each join a derived table named as the rewrite of the callers reads it
    ''' (KdnGruppenzuordnung.Gruppe, aspgruppenzuordnung.Gruppe, artikel.ArtikelNummerKunde) that
    ''' holds only that column and the address key, so the address columns of criteria and sort stay
    ''' unambiguous; DISTINCT keeps one row per address. Two or three of them read the temporary
    ''' tables A2, A3 and Artikelnummer that SqlChecksave and the list build. Ordnen() (the level
    ''' and the sort order) stands unchanged at the end, so the checks can cut it off again.
    ''' </summary>
    Public Function DatenGibSQL() As String
        Dim felder() As String = {Comboeintrag1, Comboeintrag2, Comboeintrag3, Comboeintrag4, Comboeintrag5,
                                  Comboeintrag6, Comboeintrag7, Comboeintrag8, Comboeintrag9, Comboeintrag10}
        Dim symbole() As String = {Symbol, Symbol2, Symbol3, Symbol4, Symbol5, Symbol6, Symbol7, Symbol8, Symbol9, Symbol10}
        Dim werte() As ComboBox = {Criterion1Combo3, Criterion2Combo3, Criterion3Combo3, Criterion4Combo3, Criterion5Combo3,
                                   Criterion6Combo3, Criterion7Combo3, Criterion8Combo3, Criterion9Combo3, Criterion10Combo3}
        Dim zeilen() As Control = {ColumnSelector1, FieldCombo2, FieldCombo3, FieldCombo4, FieldCombo5,
                                   FieldCombo6, FieldCombo7, FieldCombo8, FieldCombo9, FieldCombo10}
        Dim bindeworte() As String = {"", Bindeworte1, Bindeworte2, Bindeworte3, Bindeworte4, Bindeworte5,
                                      Bindeworte6, Bindeworte7, Bindeworte8, Bindeworte9}
        Dim klammerAuf() As String = {OrderClause1, OrderClause2, OrderClause3, OrderClause4, OrderClause5,
                                      OrderClause6, OrderClause7, OrderClause8, OrderClause9, OrderClause10}
        Dim klammerZu() As String = {ExpressionPart1, ExpressionPart2, ExpressionPart3, ExpressionPart4, ExpressionPart5,
                                     ExpressionPart6, ExpressionPart7, ExpressionPart8, ExpressionPart9, ExpressionPart10}

        ' The clause of each row in use, "" for the others.
        Dim teile(9) As String
        Dim aktiv(9) As Boolean
        For i As Integer = 0 To 9
            aktiv(i) = felder(i) IsNot Nothing AndAlso felder(i) <> "" AndAlso
                       (i = 0 OrElse (zeilen(i).Visibility = Visibility.Visible AndAlso bindeworte(i) <> ""))
            If i > 0 AndAlso Not aktiv(i - 1) Then aktiv(i) = False
            If aktiv(i) Then
                Dim sWert As String = If(werte(i).Text, "").Replace("'", "''")
                teile(i) = "(" & felder(i) & " " & If(symbole(i) = "", "=", symbole(i)) & " '" & sWert & "')"
            Else
                teile(i) = ""
            End If
        Next
        squery1 = teile(0) : squery2 = teile(1) : squery3 = teile(2) : squery4 = teile(3) : squery5 = teile(4)
        squery6 = teile(5) : squery7 = teile(6) : squery8 = teile(7) : squery9 = teile(8) : squery10 = teile(9)

        ' Wildcards for "beginnt mit", "endet mit", "enthält", and the bare NULL.
        Aenderungen()
        teile = {squery1, squery2, squery3, squery4, squery5, squery6, squery7, squery8, squery9, squery10}

        Dim kriterien As String = ""
        For i As Integer = 0 To 9
            If Not aktiv(i) Then Exit For
            If i > 0 Then kriterien &= " " & bindeworte(i) & " "
            kriterien &= klammerAuf(i) & teile(i) & klammerZu(i)
        Next

        Dim a2 As Boolean = kriterien.Contains("Adressgruppe2")
        Dim a3 As Boolean = kriterien.Contains("Adressgruppe3")
        Dim art As Boolean = kriterien.Contains("ArtikelNR")
        Dim sFrom As String
        Select Case True
            Case a2 And a3 And art
                sFrom = "SELECT DISTINCT * FROM A2, A3, Artikelnummer"
            Case a2 And a3
                sFrom = "SELECT DISTINCT * FROM A2, A3"
            Case a3 And art
                sFrom = "SELECT DISTINCT * FROM A3, Artikelnummer"
            Case a2 And art
                sFrom = "SELECT DISTINCT * FROM Artikelnummer, A2"
            Case a2
                sFrom = "SELECT DISTINCT adressen.* FROM adressen JOIN (SELECT ALTATECNummer AS KdnAdresse, Gruppe FROM kdngruppenzuordnung) AS KdnGruppenzuordnung ON adressen.ALTATECNummer = KdnGruppenzuordnung.KdnAdresse"
            Case a3
                sFrom = "SELECT DISTINCT adressen.* FROM adressen JOIN (SELECT ansprechpartner.ALTATECNummer AS AspAdresse, aspgruppenzuordnung.Gruppe FROM ansprechpartner JOIN aspgruppenzuordnung ON ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer) AS aspgruppenzuordnung ON adressen.ALTATECNummer = aspgruppenzuordnung.AspAdresse"
            Case art
                sFrom = "SELECT DISTINCT adressen.* FROM adressen JOIN (SELECT auftrag0.ALTATECNummer AS ArtAdresse, artikel.ArtikelNummerKunde FROM auftrag0 JOIN auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer JOIN artikel ON auftragpos0.Nummer = artikel.Nummer) AS artikel ON adressen.ALTATECNummer = artikel.ArtAdresse"
            Case Else
                sFrom = "SELECT * FROM adressen"
        End Select

        ' The radius search leaves "AND PLZ IN (...) AND ", or "AND FALSE AND " for a postcode
        ' without coordinates.
        Dim sUmkreis As String = Umkreis.Trim
        If sUmkreis.StartsWith("AND ") Then sUmkreis = sUmkreis.Substring(4).Trim
        If sUmkreis.EndsWith(" AND") Then sUmkreis = sUmkreis.Substring(0, sUmkreis.Length - 4).Trim

        Dim sWhere As String = ""
        If kriterien <> "" Then sWhere = "(" & kriterien & ")"
        If sUmkreis <> "" Then sWhere &= If(sWhere = "", "", " AND ") & sUmkreis

        Dim sOrdnen As String = Ordnen()
        Dim sSQL As String = sFrom & " WHERE "
        If sWhere = "" Then
            ' Without a criterion the level condition opens the WHERE itself.
            If sOrdnen.StartsWith("AND ") Then sSQL &= sOrdnen.Substring(4) Else sSQL &= sOrdnen
        Else
            If sOrdnen.StartsWith("AND ") Then
                sSQL &= sWhere & " " & sOrdnen
            Else
                sSQL &= sWhere & " AND " & sOrdnen
            End If
        End If
        sSQLgesamt = sSQL
        Return sSQL
    End Function

    ''' <summary>
    ''' Reads what the window works with before anything else: the connection, the user and his
    ''' security level (altatecClass.InitAltatec), then the level used by the query.
    ''' </summary>
    Public Sub Lesen()
        brinoFen.altatecClass.InitAltatec(True)
        SStufe = CStr(brinoFen.altatecClass.gSicherheitsStufe)
    End Sub

End Class
