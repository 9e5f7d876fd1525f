' Builds the closing part of the address-selection SQL and test-runs a query for the window.
' Ordnen returns a fragment that limits rows to an SStufe no higher than the current security
' level. When a first sort field is chosen, it also adds an ORDER BY with up to three columns,
' each passed through SortSpalte so only plain or dotted identifiers get in. SQLCheck looks at the
' shared sSQLgesamt text; when exactly one of the markers Adressgruppe2, Adressgruppe3 or
' ArtikelNR appears there and a combo entry names it, it rewrites that marker to a qualified
' column before opening the query over ADODB. Its Boolean result tells whether the query could be
' opened at all.
Imports System.Data.SqlClient
Imports ADODB
Imports System.Net.Mail
Imports System.Windows.Threading
Imports System.Text.RegularExpressions
Imports brinoFen.altatecClass
Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Number of extra sort columns Ordnen appends after the first: 1 adds the second field, 2 adds
    ''' the second and third, and any other value leaves only the first.
    ''' </summary>
    Private sortabfragen As Integer

    Public Function Ordnen() As String
        ' Called before any fragment is assembled; the SortRichtung values read below are used as
        ' they stand after this call.
        Sortierungsrichtung()
        Dim sqlTeil3 As String = ""
        Dim SStufe As String = gSicherheitsStufe

        ' With neither a sort field nor a column chosen, the security filter is wrapped between
        ' OrderClause1 and ExpressionPart1 instead of starting with AND, e.g. level 3 gives
        ' OrderClause1 & "(SStufe <=3)" & ExpressionPart1.
        If Sortieren1.SelectedValue Is Nothing And ColumnSelector1.SelectedValue Is Nothing Then
            sqlTeil3 = OrderClause1 &
            "(SStufe <=" & SStufe & ")" & ExpressionPart1
        ElseIf Not Sortieren1.SelectedValue Is Nothing Then
            ' This fragment starts with AND, so the caller must append it after an existing WHERE
            ' condition.
            sqlTeil3 = sqlTeil3 & "AND (SStufe <=" & SStufe & ")"

            ' The combo's Text, not its SelectedValue, names the column; if SortSpalte rejects it
            ' and returns Nothing, the whole ORDER BY is dropped and only the security filter
            ' remains.
            Dim Spalte1 As String = SortSpalte(Sortieren1.Text)
            If Not Sortieren1.SelectedValue Is Nothing And Not Spalte1 Is Nothing Then
                ' Example: level 3, Sortieren1 text " Name " and direction ASC give "AND (SStufe
                ' <=3) ORDER BY Name ASC "; the trailing space lets the next ", column" piece join
                ' cleanly.
                sqlTeil3 = sqlTeil3 & " ORDER BY " & Spalte1 & " " & SortRichtung1 & " "

                Dim Spalte2 As String = SortSpalte(Sortieren2.Text)
                Dim Spalte3 As String = SortSpalte(Sortieren3.Text)
                ' Case 2 appends the third column even when the second was rejected, so the ORDER
                ' BY can go straight from the first to the third field.
                Select Case sortabfragen
                    Case 1
                        If Not Spalte2 Is Nothing Then sqlTeil3 = sqlTeil3 & ", " & Spalte2 & " " & SortRichtung2 & " "
                    Case 2
                        If Not Spalte2 Is Nothing Then sqlTeil3 = sqlTeil3 & ", " & Spalte2 & " " & SortRichtung2 & " "
                        If Not Spalte3 Is Nothing Then sqlTeil3 = sqlTeil3 & ", " & Spalte3 & " " & SortRichtung3 & " "
                End Select
            End If
        ElseIf Sortieren1.SelectedValue Is Nothing Then
            ' Reached when only ColumnSelector1 has a value: the fragment holds just the security
            ' filter, with no sorting.
            sqlTeil3 = sqlTeil3 & "AND (SStufe <=" & SStufe & ")"
        End If
        Return sqlTeil3
    End Function

    ''' <summary>
    ''' Trims the name and accepts only word characters, optionally in dot-separated parts:
    ''' "Adressen.Name" passes, while "Name DESC", "Name;" or an empty string give Nothing. Unlike
    ''' $, \z also rejects a trailing newline.
    ''' </summary>
    Private Shared Function SortSpalte(ByVal Spalte As String) As String
        If Spalte Is Nothing Then Return Nothing
        Spalte = Spalte.Trim()
        If Regex.IsMatch(Spalte, "^\w+(\.\w+)*\z") Then Return Spalte
        Return Nothing
    End Function

    ''' <summary>
    ''' The result tells whether DatenGibSQL could be opened, not whether rows came back. Because
    ''' DatenGibSQL is ByVal, the rewritten SQL is used only for this test and never reaches the
    ''' caller.
    ''' </summary>
    Public Function SQLCheck(ByVal DatenGibSQL As String) As Boolean  'Prüfung ob in sSQLgesamt Werte gefunden werden, wenn ja wird DatenSQLgibSQL verändert.
        Dim rs As New ADODB.Recordset
        Dim con As New Connection
        ' Schalter stays True, so each "= Schalter" test below simply checks its own condition.
        Dim Schalter As Boolean = True

        ' Rewriting happens only when exactly one of the three markers appears in sSQLgesamt; with
        ' two or more, or none, DatenGibSQL runs unchanged.
        If (sSQLgesamt.Contains("Adressgruppe2") And sSQLgesamt.Contains("Adressgruppe3") = False And sSQLgesamt.Contains("ArtikelNR") = False) = Schalter Then
            ' The ten combo entries are checked in turn. Regex.Replace swaps every whole-word
            ' occurrence, so the first matching entry does all the work and later matches find
            ' nothing left to replace. An empty or Nothing entry falls into the empty case and
            ' changes nothing.
            Select Case Comboeintrag1
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag2
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag3
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag4
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag5
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag6
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag7
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag8
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag9
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag10
                Case "", Nothing
                Case "Adressgruppe2"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
            End Select
        ElseIf (sSQLgesamt.Contains("Adressgruppe3") And sSQLgesamt.Contains("Adressgruppe2") = False And sSQLgesamt.Contains("ArtikelNR") = False) = Schalter Then
            Select Case Comboeintrag1
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "Adressgruppe3", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag2
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag3
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag4
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag5
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag6
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag7
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag8
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag9
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
            Select Case Comboeintrag10
                Case "", Nothing
                Case "Adressgruppe3"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
            End Select
        ElseIf (sSQLgesamt.Contains("ArtikelNR") And sSQLgesamt.Contains("Adressgruppe3") = False And sSQLgesamt.Contains("Adressgruppe2") = False) = Schalter Then
            Select Case Comboeintrag1
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag2
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag3
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag4
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag5
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag6
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag7
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag8
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag9
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
            Select Case Comboeintrag10
                Case "", Nothing
                Case "ArtikelNR"
                    DatenGibSQL = Regex.Replace(DatenGibSQL, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
            End Select
        End If

        Try
            ' mySQL_ConnString is shared state; if opening fails, the exception goes to the Catch
            ' and the method returns False.
            con.Open(mySQL_ConnString)
            ' A client-side cursor lets ADODB fill RecordCount with the real row count; a
            ' server-side cursor can report -1 instead.
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(DatenGibSQL, con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' Both branches return True, so an empty result and a filled one look the same; only
            ' an exception, such as a failed connection or invalid SQL, leads to False.
            If rs.RecordCount <> 0 Then
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
