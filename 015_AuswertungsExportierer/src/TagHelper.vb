Imports System.Text.RegularExpressions

''' <summary>
''' Generiert <seealso cref="SQLColumn"></seealso> aus einem SQL
''' </summary>
Public Class TagHelper

    ''' <summary>
    ''' Maps the tag number of a rewritten BETWEEN's lower bound to that of its upper bound;
    ''' SimplifySQLBetween fills it and CreateSQLColumnsByTags reads it. Being Shared, entries
    ''' persist across calls, and a key already present keeps its first partner.
    ''' </summary>
    Public Shared Property BetweenMapper As New Generic.Dictionary(Of Int16, Int16)


    ''' <summary>
    ''' TAG: #|#[nummer]#\#
    ''' z.b. 1. zu ersetztende Eintrag: #|#1#\#, nächster zu ersetztende Eintrag #|#2#\#
    ''' </summary>
    Private Shared regFindTag As New Regex("([A-Za-z0-9_.]+[ ]*(([=]{1})|([<]{1}[=]?)|([>]{1}[=]?)|(LIKE))[ ]*)(')?(\s)*(%)?#\|#([0-9]+)#\\#(%)?(\s)*(')?", RegexOptions.IgnoreCase)

    Private Shared regNumeric As New Regex("([0-9]+)")

    Private Shared wordRegex As New Regex("([A-Za-z0-9_äöü.]+)")

    ''' <summary>
    ''' Liefert den nächsten freien Tag: die kleinste im Text noch nicht verwendete Nummer, z.B. #|#1#\#
    ''' </summary>
    Public Shared Function FindNextTag(ByVal text As String) As String
        Dim r As Regex = New Regex("(')?(\s)*#\|#([0-9]+)#\\#(\s)*(')?")
        Dim nr As Regex = New Regex("([0-9]+)")

        Dim FoundNumbers As List(Of Integer) = New List(Of Integer)


        For Each t As Match In r.Matches(text)
            Dim nmatches = nr.Matches(t.Value)
            Dim nval = nmatches(0).Value
            Dim anr As Integer = CInt(nval)
            FoundNumbers.Add(anr)

        Next

        Dim Lowest As Integer = 0
        ' Picks the smallest unused number counting from 1: with tags 1, 2 and 4 present the
        ' result is #|#3#\#. If all of 1 to 10000 are taken, Lowest stays 0.
        For i As Short = 1 To 10000
            If Not FoundNumbers.Contains(i) Then
                Lowest = i
                Exit For
            End If
        Next


        Return "#|#" & Lowest & "#\#"

    End Function

    ''' <summary>
    ''' Replaces each whole comparison that carries a tag, field and operator included, with " true
    ''' ", so the query can run without filled values; a = '#|#1#\#' turns into " true ".
    ''' </summary>
    Public Shared Function IgnoreTags(ByVal sql As String) As String
        Dim matches As MatchCollection = regFindTag.Matches(sql)
        For Each m As Match In matches
            sql = sql.Replace(m.Value, " true ")
        Next

        Return sql

    End Function

    ''' <summary>
    ''' The text is passed ByRef because the caller receives the rewritten SQL: BETWEEN and then IN
    ''' are expanded into plain comparisons first, and the tags are read from that form so positions
    ''' and the von/bis labels line up.
    ''' </summary>
    Public Shared Function CreateSQLColumnsByTags(ByRef text As String, ByVal tableName As String) As List(Of SQLColumn)
        text = SimplifySQLBetween(text)
        text = SimplifyIn(text)


        'Vom Aufbau passt oder die Spaltennummer überlappt?
        Dim result As New List(Of SQLColumn)

        For Each m As Match In regFindTag.Matches(text)

            Dim txt = m.Value

            Dim word() As String
            Dim words As MatchCollection = wordRegex.Matches(txt)
            word = {words(0).Value, words(1).Value}

            ' With LIKE the second word token would be the keyword itself, so the text is split
            ' around it instead: for name LIKE '%#|#2#\#%' likeIndex is 5, the rest starts at 10
            ' and word(1) is '%#|#2#\#%'. Without LIKE, as in betrag <= '#|#3#\#', the two tokens
            ' are already the field and the tag number.
            If txt.ToLower.Contains(" like ") Then
                Dim likeIndex As String = "" & txt.ToLower.IndexOf("like")
                Dim nextwordIndex As String = "" & CDbl(likeIndex) + "like".Length + 1
                word = {
                    txt.Substring(0, CInt(likeIndex)),
                    txt.Substring(CInt(nextwordIndex), txt.Length - CDbl(nextwordIndex))
                }
            End If

            Dim position As Int16

            Dim msg As String = ""
            position = regNumeric.Matches(word(1).Trim)(0).Value
            msg &= word(0).Trim & "," & position
            Dim fieldName = word(0).Trim

            ' A lower BETWEEN bound is a key in BetweenMapper and an upper bound is a value, which
            ' decides the suffix; all other tags keep the bare field name.
            If BetweenMapper.ContainsKey(position) Then
                fieldName &= " von"
            ElseIf BetweenMapper.ContainsValue(position) Then
                fieldName &= " bis"
            End If


            ' Type and EntryCount are looked up with the bare field name, so the suffix only
            ' affects Name.
            result.Add(New SQLColumn With {.Name = fieldName,
                                           .Position = position,
                                           .Type = AuswertungenSQL.GetSQLColumnType(tableName, word(0).Trim),
                                           .Table = tableName,
                                           .EntryCount = AuswertungenSQL.GetDistinctCount(tableName, word(0).Trim)})

        Next


        Return result
    End Function

    ''' <summary>
    ''' Rewrites each field BETWEEN a AND b as field &gt;= a AND field &lt;= b, e.g. datum BETWEEN
    ''' '#|#1#\#' AND '#|#2#\#' becomes datum &gt;= '#|#1#\#' AND datum &lt;= '#|#2#\#', and records
    ''' 1 -&gt; 2 in BetweenMapper.
    ''' </summary>
    Public Shared Function SimplifySQLBetween(ByVal text As String) As String
        Dim result = text
        If Not text.ToLower.Contains("between") Then Return text

        Dim rg As New Regex("[A-Za-z0-9_äöü.]+[ ]*( BETWEEN )[ ]*[']?[^']+[']?[ ]*( AND )[ ]*[']?[^']+[']?", RegexOptions.IgnoreCase)
        Dim rgField As New Regex("[A-Za-z0-9_äöü.]+")

        For Each m As Match In rg.Matches(text)
            Dim Anweisung As String = m.Value
            Dim felder = rgField.Matches(m.Value)
            Dim FeldName As String = felder(0).Value

            Dim Wert1 As String = ""
            Dim Wert1Position As Integer = m.Value.ToLower.IndexOf("between") + "BETWEEN".Length
            Dim WertEndePosition As Integer = -1
            Dim Wert2 As String = ""

            Dim Texte As String = m.Value.ToLower
            Dim teiltext As String = ""
            Dim StartIndex As Integer = 0
            Dim foundAbort As Boolean = False
            While foundAbort = False
                'es kommt vor, dass in den grenzwerten AND geschrieben wird
                'darum prüfen wir ein teiltext immer erst ab dem ersten AND
                StartIndex = Texte.IndexOf(" and", StartIndex)
                If StartIndex < 0 Then Exit While

                'am Schluss wird die Bedingung erst später formuliert. WEnn wir das erste Mal ein AND finden wollen, welches aktuell nicht ausgefüllt ist, sind wir bereit zu aborten
                If EvenApostrophs(Texte.Substring(0, StartIndex)) = True Then
                    ' Reached only when an even number of apostrophes precedes this " and", so it
                    ' lies outside a quoted bound; the loop still records the position after it
                    ' and takes the rest as Wert2 before ending, while an AND inside quotes sends
                    ' the search on to the next one.
                    foundAbort = True
                End If

                StartIndex += 4 'and entfernen wir
                WertEndePosition = StartIndex

                Wert2 = m.Value.Substring(WertEndePosition, m.Value.Length - WertEndePosition)
            End While


            ' felder(1) is the BETWEEN keyword, so the lower bound is the text from its end up to
            ' the separator " and".
            Wert1 = m.Value.Substring(felder(1).Index + felder(1).Length, WertEndePosition - (felder(1).Index + felder(1).Length) - " and".Length).Trim

            Dim NeuerText As String = FeldName & " >= " & Wert1 & " AND " & FeldName & " <= " & Wert2 & " "

            result = result.Replace(Anweisung, NeuerText)

            ' FilterTagNumber yields -1 for a bound without digits, so such a bound is recorded
            ' under -1.
            Dim Wert1Number As Int16 = FilterTagNumber(Wert1)
            If Not BetweenMapper.ContainsKey(Wert1Number) Then
                BetweenMapper.Add(Wert1Number, FilterTagNumber(Wert2))
            End If

        Next

        Return result
    End Function

    ''' <summary>
    ''' Expands field IN (tag, tag, ...) into field = tag OR field = tag, taking the field as the
    ''' text before the first space; IN lists that hold no tag are left unchanged.
    ''' </summary>
    Public Shared Function SimplifyIn(ByVal text As String) As String
        Dim regTarget As Regex = New Regex("(')?(\s)*#\|#([0-9]+)#\\#(\s)*(')?")
        Dim result = text
        If Not text.ToLower.Contains(" in") Then Return text

        Dim regexPattern As String = "[A-Za-z0-9_äöü.]+(\s)*(IN)(\s)*\((.*?)\)"
        Dim regIn As Regex = New Regex(regexPattern, RegexOptions.IgnoreCase)

        For Each m As Match In regIn.Matches(text)
            Dim clause As String = m.Value
            Dim column As String = clause.Substring(0, clause.IndexOf(" "))
            Dim words As String = ""

            For Each w As Match In regTarget.Matches(clause)
                words &= column & " = " & w.Value & " OR "
            Next
            If regTarget.Matches(clause).Count = 0 Then
                Continue For
            End If
            words = words.Remove(words.Length - " OR ".Length)
            result = result.Replace(clause, words)
        Next

        Return result
    End Function

    Private Shared Function FilterTagNumber(ByVal tag As String) As Int16
        Dim reg As Regex = New Regex("\d+")


        Dim matches = reg.Matches(tag)
        If matches.Count > 0 Then
            Return matches(0).Value
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Toggles once per apostrophe, so it returns True for zero or an even count, meaning the end
    ''' of the text is outside a quoted literal.
    ''' </summary>
    Private Shared Function EvenApostrophs(ByVal text As String) As Boolean
        Dim evensplitTough As Boolean = True

        For Each x As Char In text
            If x = "'" Then
                evensplitTough = Not evensplitTough
            End If
        Next

        Return evensplitTough

    End Function


    Private Shared Function GetKeyWord(ByVal sql As String) As String
        Dim reg As New Regex("LIKE")


    End Function


    ''' <summary>
    ''' Ersetzt eine #|#[nr]#\# mit einer Füllgröße.
    ''' z.B. FA_Akte_ID ist LIKE %#|#3#\#% 
    ''' der Text würde ersetzt werden mit: FA_Akte_ID ist LIKE %2017% 
    ''' </summary>
    ''' <param name="col"></param>
    ''' <param name="text"></param>
    Public Shared Function ReplaceTag(ByVal col As SQLColumn, ByVal text As String) As String
        ' The closing #\# keeps tag 1 from matching inside tag 11; every occurrence of the tag is
        ' replaced, and a Nothing value makes String.Replace delete the tag.
        Dim search As String = "#|#" & col.Position & "#\#"
        Dim wert As String = col.Value
        If wert IsNot Nothing Then
            wert = AuswertungenSQL.SQLText(wert)
        End If
        Return text.Replace(search, wert)
    End Function


    ''' <summary>
    ''' Liefert die Feldliste zwischen SELECT und FROM eines SQL
    ''' </summary>
    ''' <param name="sSQL"></param>
    Public Shared Function GetFields(ByVal sSQL As String) As String
        ' Line breaks become spaces first because '.' in the patterns does not cross newlines.
        sSQL = sSQL.Replace(vbNewLine, " ")

        ' Removes each parenthesised expression up to the first ) followed by AS, so SELECT a,
        ' (x+1) AS b FROM t leaves the field list " a,  b "; the lazy match then stops at the
        ' first FROM.
        Dim reg As Regex = New Regex("(\().*?(\))(\s)*(AS)", RegexOptions.IgnoreCase)
        sSQL = reg.Replace(sSQL, "")
        Dim pattern As String = "(?<=\bSELECT\b).*?(?=\bFROM\b)"


        Dim select_reg As Regex = New Regex(pattern, RegexOptions.IgnoreCase)

        Dim match = select_reg.Matches(sSQL)


        If match.Count > 0 Then
            Return match.Item(0).Value
        End If
        Return ""

    End Function
End Class
