Imports System.Text.RegularExpressions
Imports brinoFen
''' <summary>
''' Diese Klasse hilft beim Verarbeiten von SQL-Tags... 
''' </summary>
Public Class TagHelper
    ''' <summary>
    ''' Shared by all callers for the whole process. SimplifySQLBetween fills it with the tag number
    ''' of a BETWEEN's lower bound mapped to the tag number of its upper bound. Keys are only added
    ''' and never overwritten or cleared here, so the first mapping for a lower tag stays.
    ''' </summary>
    Public Shared Property BetweenMapper As New Dictionary(Of Short, Short)

    ''' <summary>
    ''' Prefix of an old-style condition. It matches a column name (letters, digits, underscore,
    ''' dot, umlauts), then =, &lt;, &lt;=, &gt;, &gt;= or LIKE, then optional spaces, an opening
    ''' apostrophe and a %.
    ''' </summary>
    Private Shared preTagRegStr As String = "([A-Za-z0-9_.ÄäÖöÜü]+[ ]*(([=]{1})|([<]{1}[=]?)|([>]{1}[=]?)|(LIKE))[ ]*)(')?(\s)*(%)?"

    ''' <summary>
    ''' Matches a whole condition around a tag, e.g. "Kunde.Ort = '#|#3|Ort#\#'", including a
    ''' trailing %, whitespace and closing apostrophe. IgnoreCase lets lower-case "like" match too.
    ''' </summary>
    Private Shared regFindTag As New Regex(preTagRegStr & "#\|#([0-9]+)(|)?[^#]*#\\#(%)?(\s)*(')?", RegexOptions.IgnoreCase)

    Private Shared regNumeric As New Regex("([0-9]+)")

    Private Shared wordRegex As New Regex("([A-Za-z0-9_ÄÖÜäöüß.]+)")

    ''' <summary>
    ''' Sucht die nächste nicht benutzte TagNummer und erzeugt ein neues exceltreffendes Tag.
    ''' </summary>
    ''' <param name="text">Text über den die freie Tagnummer erlangt werden soll...</param>
    ''' <returns>Ein neues Tag</returns>
    ''' <remarks>Nutzt Regex um die Tags über klammerannahme zu finden... Siehe http://stackoverflow.com/questions/546433/regular-expression-to-match-balanced-parentheses </remarks>
    Public Shared Function FindNextTag(text As String, Optional titel As String = "") As String
        ' Collects the number of every tag already in the text. The match holds only an optional
        ' apostrophe and whitespace before "#|#", so its first digit run is the tag number.
        Dim regTagNumber As New Regex("(')?(\s)*#\|#([0-9]+)")
        Dim regNumeric As New Regex("([0-9]+)")
        Dim tagList As New List(Of Integer)

        For Each match As Match In regTagNumber.Matches(text)
            Dim tagNumber As Integer = regNumeric.Matches(match.Value)(0).Value
            tagList.Add(tagNumber)

        Next

        Dim tagNumberFound As Integer = 0
        ' Takes the smallest number from 1 to 10000 not in use. Example: with tags 1 and 3
        ' present, the result is "#|#2#\#", or "#|#2|Titel#\#" when a title is given. If all are
        ' taken, the number stays 0.
        For i As Short = 1 To 10000
            If Not tagList.Contains(i) Then
                tagNumberFound = i
                Exit For
            End If
        Next

        Dim erg As String
        If String.IsNullOrEmpty(titel) Then
            erg = "#|#" & tagNumberFound & "#\#"
        Else
            erg = "#|#" & tagNumberFound & "|" & titel & "#\#"

        End If
        Return erg

    End Function
    ''' <summary>
    ''' Entfernt alle Tags aus dem string
    ''' </summary>
    ''' <param name="sql">Sql String</param>
    ''' <returns>String ohne Tags</returns>
    Public Shared Function IgnoreTags(sql As String) As String
        Dim tagStringList As MatchCollection

        ' Each full condition found by regFindTag becomes " true ", which keeps the SQL valid with
        ' that filter switched off. For example, "WHERE Ort = '#|#1#\#'" turns into "WHERE  true
        ' ". Bare tags without a column and operator before them stay unchanged.
        tagStringList = regFindTag.Matches(sql)
        For Each tag As Match In tagStringList
            sql = sql.Replace(tag.Value, " true ")
        Next

        Return sql
    End Function

    ''' <summary>
    ''' Erstellt eine Liste von SQL columns jede entspricht einem Tag...
    ''' </summary>
    ''' <param name="text">Der Text der Analysiert werden soll...</param>
    ''' <returns>Liste von SQL columns</returns>
    ''' <remarks>Kann später auch für stellen verwendet werden....</remarks>
    Public Shared Function CreateSQLColumnsByTags(ByRef text As String, tableName As String) As List(Of SQLColumn)
        ' The text is ByRef, so the caller gets back the SQL with BETWEEN and IN already
        ' rewritten. The TagFound values of the returned columns refer to that rewritten text. As
        ' a side effect, this also fills BetweenMapper.
        text = SimplifySQLBetween(text)
        text = SimplifyIn(text)
        Dim sqlcolisOut As New List(Of SQLColumn)
        Dim newTagRegex As New Regex("#\|#([0-9]+)[^#]+#\\#")
        Dim regMatches As New List(Of String)
        'Regex für die Erkennung von zusammenengefügten Tags...

        For Each match As Match In regFindTag.Matches(text)
            regMatches.Add(match.Value)
        Next

        ' Second pass for bare tags. "[^#]+" needs at least one character after the number, such
        ' as "|Titel". A bare tag is added only when no full condition from the first pass already
        ' contains it, so each tag yields a single entry.
        For Each match As Match In newTagRegex.Matches(text)
            Dim isFound As Boolean = False
            For Each regMatch As String In regMatches
                If regMatch.Contains(match.Value) Then
                    isFound = True
                End If
            Next
            If Not isFound Then
                regMatches.Add(match.Value)
            End If
        Next

        'Für jeden Tag erstelle eine SQLColumn...
        For Each trimmedMatch As String In regMatches
            Dim sqlColumn As SQLColumn
            ' Entries from regFindTag begin with the column name, and those from the second pass
            ' begin with "#". This difference chooses between the old and the new parser.
            If Not trimmedMatch.StartsWith("#") Then
                sqlColumn = GiveTagOld(trimmedMatch, tableName)
            Else
                sqlColumn = GiveNewTag(trimmedMatch)
            End If
            If sqlColumn IsNot Nothing Then
                sqlcolisOut.Add(sqlColumn)
            End If
        Next

        Return sqlcolisOut

    End Function





    ''' <summary>
    ''' Die Methode gibt einen Tag zurück der dem neuen Tag Konzept enstpricht. (Preview und Tagsuche)
    ''' </summary>
    ''' <param name="trimmedMatch">Einzeltag als String</param>
    ''' <returns>SQLColumn</returns>
    Public Shared Function GiveNewTag(trimmedMatch As String) As SQLColumn
        ' The lookarounds take the text between "#|#" and "#\#". For example, "#|#4|Kunde#\#"
        ' gives "4|Kunde", which becomes Position 4 and Name "Kunde".
        Dim innerTagPattern As String = "(?<=#\|#)([0-9]+)[^#]+(?=#\\#)"
        Dim tagPatternRegex As New Regex(innerTagPattern)
        Dim tagMatches As MatchCollection = tagPatternRegex.Matches(trimmedMatch)


        If tagMatches.Count > 0 Then
            Dim tagParts As String() = tagMatches(0).Value.Split("|")

            ' A tag with no title, or with a second "|", does not split into exactly two parts. It
            ' returns Nothing and the caller drops it. New-style columns always get EntryCount 501
            ' and Type "varchar".
            If tagParts.Count = 2 Then
                Return New SQLColumn() With {.Name = tagParts(1), .Position = CInt(tagParts(0)), .TagFound = trimmedMatch, .EntryCount = 501, .Type = "varchar"}
            End If

        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Die Methode gibt einen Tag zurück der dem alten Konzept enstpricht. (Preview und Tagsuche)
    ''' </summary>
    ''' <param name="trimmedMatch">Einzeltag als String</param>
    ''' <returns>SQLColumn</returns>
    Public Shared Function GiveTagOld(trimmedMatch As String, tableName As String) As SQLColumn

        ' "|", "#", "=" and "'" are not word characters. So in "Kunde.Ort = '#|#3|Ort#\#'" the
        ' first two words are "Kunde.Ort" and "3", i.e. the column and the tag number.
        Dim wordMatches As MatchCollection = wordRegex.Matches(trimmedMatch)
        Dim splitting As String() = New String() {wordMatches(0).Value, wordMatches(1).Value}
        ' With LIKE, the second word would be "LIKE", so the text is split around " like "
        ' instead. "Name LIKE '%#|#2#\#%'" gives "Name " and "'%#|#2#\#%'".
        If trimmedMatch.ToLower.Contains(" like ") Then
            Dim indexLike As String = trimmedMatch.ToLower.IndexOf(" like ") + 1
            Dim restIndex As String = indexLike + "like".Length + 1
            splitting = New String() {trimmedMatch.Substring(0, indexLike), trimmedMatch.Substring(restIndex, trimmedMatch.Length - restIndex)}
        End If
        Dim canLink As New Regex("#\|#([0-9]+)[^#]*#\\#")
        Dim canLinkCollection As MatchCollection = canLink.Matches(trimmedMatch)
        Dim canLinkString As String = ""
        If canLinkCollection.Count > 0 Then
            canLinkString = canLinkCollection(0).Value

        End If

        Dim outString As String = ""

        ' The first digit run of the right-hand part is the tag number, which is used as the
        ' column position.
        Dim position As Short = regNumeric.Matches(splitting(1).Trim)(0).Value

        outString &= splitting(0).Trim & "," & position

        Dim name As String = splitting(0).Trim
        Dim spaltenname As String = name

        ' Takes what follows a "|" up to the next "#", and the last match wins. "#|#3|Ort#\#"
        ' gives "Ort". Without a title the name stays the column name, because right after "#|"
        ' comes "#".
        Dim nameReg As New Regex("(?<=\|)[^#]+")
        Dim nameCollection As MatchCollection = nameReg.Matches(trimmedMatch)
        For Each nameMatch As Match In nameCollection
            name = nameMatch.Value
        Next

        Dim value As String = Nothing
        ' A title such as "Ort|Berlin" splits into name "Ort" and preset value "Berlin". For
        ' "#|#3||Berlin#\#" the name part is empty, so the column name is used.
        If name.Contains("|") Then
            Dim parts = name.Split("|")
            If parts.Count > 1 Then

                If Not String.IsNullOrEmpty(parts(0)) Then
                    name = parts(0)
                Else
                    name = splitting(0).Trim
                End If
                value = parts(1)
            End If
        End If

        ' A qualified column such as "Kunde.Ort" replaces the given tableName with "Kunde". The
        ' type and distinct-count lookups below then use that table.
        If spaltenname.Contains(".") Then
            Dim spaltenparts As String() = spaltenname.Split(".")
            If spaltenparts.Count > 1 Then
                tableName = spaltenparts(0)
            End If
        End If

        ' Type and EntryCount come from AuswertungenSQL for the table and column. TagFound holds
        ' only the bare tag, so ReplaceTag later swaps just the tag and leaves the column,
        ' operator and quotes in place.
        Return New SQLColumn() With {.Name = name, .Position = position, .Type = AuswertungenSQL.GetSQLColumnType(tableName, splitting(0).Trim), .Table = tableName, .EntryCount = AuswertungenSQL.GetDistinctCount(tableName, splitting(0).Trim), .Spaltenname = spaltenname, .TagFound = canLinkString, .Value = value}

    End Function

    ''' <summary>
    ''' Versucht die Verwendung von Between zu ersetzen...
    ''' </summary>
    Public Shared Function SimplifySQLBetween(text As String) As String
        ' Line breaks become spaces so that the regexes see one line. The text is returned
        ' flattened even when it contains no BETWEEN.
        text = text.Replace(vbCrLf, " ").Replace(Chr(13), " ").Replace(vbLf, " ")
        Dim erg As String = text
        If text.ToLower.Contains("between") Then

            ' Matches "col BETWEEN x AND y", where each bound may be quoted.
            Dim regexString As New Regex("[A-Za-z0-9_äöü.]+[ ]*( BETWEEN )[ ]*[']?[^']+[']?[ ]*( AND )[ ]*[']?[^']+[']?", RegexOptions.IgnoreCase)
            Dim reg2 As New Regex("[A-Za-z0-9_äöü.]+")
            Dim matchCollection As MatchCollection = regexString.Matches(text)
            For Each match As Match In matchCollection
                Dim oldMatch As String = match.Value
                Dim orgField As MatchCollection = reg2.Matches(match.Value)
                Dim tagColumn As String = orgField(0).Value
                Dim von As String = ""
                Dim bis As String = ""
                Dim betweenIndex = match.Value.ToLower.IndexOf("between")
                Dim betweenOffSet As Integer = betweenIndex + "BETWEEN".Length
                Dim andIndex As Integer = -1
                Dim valueString As String = match.Value
                Dim apostrOffen As Boolean = False
                ' Walks through each " and " until the text before it has an even number of
                ' apostrophes. This skips an " and " that sits inside a quoted value. For "d
                ' BETWEEN 'a and b' AND 'c'", the first one is skipped and bis becomes " 'c'".
                While Not apostrOffen
                    Dim roughAndIndex As Integer = match.Value.ToLower.IndexOf(" and ", andIndex + 1)
                    If roughAndIndex < 0 Then Exit While
                    valueString = match.Value.Substring(0, roughAndIndex)
                    If EvenApostrophs(valueString) Then
                        apostrOffen = True
                    End If
                    andIndex = roughAndIndex + 4
                    bis = match.Value.Substring(andIndex, match.Value.Length - andIndex)

                End While

                ' The lower bound runs from the end of the second word, the BETWEEN keyword, to
                ' just before " and". So "col BETWEEN '#|#1#\#' AND '#|#2#\#'" becomes "col >=
                ' '#|#1#\#'", and BetweenMapper gets 1 → 2.
                Dim firstMatchIndex As Integer = orgField(1).Index + orgField(1).Length
                von = match.Value.Substring(firstMatchIndex, andIndex - firstMatchIndex - 4).Trim
                Dim replaceString As String = tagColumn & " >= " & von
                erg = erg.Replace(oldMatch, replaceString)
                ' The upper bound is left out of the SQL and survives only as a number in
                ' BetweenMapper. A literal bound such as 5 is stored as 5, and a bound without
                ' digits as -1.
                Dim tag1 As Short = FilterTagNumber(von)

                If Not BetweenMapper.ContainsKey(tag1) Then
                    BetweenMapper.Add(tag1, FilterTagNumber(bis))

                End If
            Next
            Return erg
        Else
            Return text
        End If

    End Function


    Public Shared Function SimplifyIn(text As String) As String
        ' Matches a tag together with optional surrounding apostrophes and whitespace.
        Dim regNewTag As New Regex("(')?(\s)*#\|#([0-9]+(|)?[^#]*)#\\#(\s)*(')?")

        Dim erg As String = text
        ' A quick pre-check. The regex below decides which parts really are "col IN (...)" lists,
        ' and the lazy match stops at the first ")".
        If text.ToLower.Contains(" in") Then
            Dim innerTagPattern As String = "[A-Za-z0-9_äöü.]+(\s)+(IN)(\s)*\((.*?)\)"

            Dim tagPatternRegex As New Regex(innerTagPattern, RegexOptions.IgnoreCase)
            Dim tagMatches As MatchCollection = tagPatternRegex.Matches(text)
            For Each tagMatch As Match In tagMatches
                Dim mtchStr As String = tagMatch.Value
                ' The pattern requires whitespace after the column, so the text before the first
                ' space is the column name.
                Dim columnName As String = mtchStr.Substring(0, mtchStr.IndexOf(" "))
                Dim replaceString As String = ""
                Dim regcontainsNewTag As MatchCollection = regNewTag.Matches(mtchStr)

                For Each match As Match In regcontainsNewTag
                    ' Each tag in the list becomes "col = tag", joined with OR. "Ort IN
                    ' ('#|#1#\#', '#|#2#\#')" becomes "Ort = '#|#1#\#' OR Ort = '#|#2#\#'".
                    ' Literal values in the list are not carried over.
                    replaceString += columnName + " = " + match.Value + " OR "
                Next
                ' Lists without tags are left unchanged. This check also stops the Remove below
                ' from running on an empty string.
                If regcontainsNewTag.Count = 0 Then
                    Continue For
                End If
                replaceString = replaceString.Remove(replaceString.Length - " OR ".Length)
                erg = erg.Replace(mtchStr, replaceString)
            Next

            Return erg
        Else
            Return text
        End If

    End Function
    ''' <summary>
    ''' Returns the first digit run as a Short, or -1 when the text has no digit.
    ''' </summary>
    Private Shared Function FilterTagNumber(tag As String) As Short
        Dim numberRegex As New Regex("\d+")
        Dim numberMatches As Object = numberRegex.Matches(tag)
        If numberMatches.Count > 0 Then
            Return numberMatches(0).Value
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Starts at True and flips at each apostrophe, so the result is True for an even count. "x 'a"
    ''' gives False.
    ''' </summary>
    Private Shared Function EvenApostrophs(text As String) As Boolean
        Dim erg As Boolean = True


        For Each c As Char In text
            If CStr(c) = "'" Then
                erg = Not erg
            End If
        Next
        Return erg
    End Function

    Public Shared Function ReplaceTag(col As SQLColumn, text As String) As String
        ' For float, double and real columns, a decimal comma becomes a point, so "3,5" turns into
        ' "3.5".
        If (col.Type.Contains("float") Or col.Type.Contains("double") Or col.Type.Contains("real")) AndAlso col.Value IsNot Nothing Then
            col.Value = col.Value.Replace(",", ".")
        End If

        ' An empty or missing value leaves the text and its tag unchanged.
        If Not String.IsNullOrEmpty(col.Value) Then
            Dim findTagString As String
            ' Regex.Escape makes "|", "#" and "\" in the tag literal. In between mode, the "=" or
            ' ">=", the opening apostrophe and the tag are all replaced together. "x >= '#|#1#\#'"
            ' becomes "x BETWEEN '" followed by the value, and the closing apostrophe stays.
            If col.AddBetween Then
                findTagString = "(<|>)?(=)(\s)*(')(" & Regex.Escape(col.TagFound) & ")"
            Else
                findTagString = "(" & Regex.Escape(col.TagFound) & ")"
            End If

            Dim regTagFinder As New Regex(findTagString)
            Dim matchCollection As MatchCollection = regTagFinder.Matches(text)
            For Each match As Match In matchCollection

                If col.AddBetween Then
                    text = text.Replace(match.Value, "BETWEEN '" & col.Value)
                Else
                    ' Every occurrence of the tag is replaced by the value after
                    ' MySqlHelper.EscapeString.
                    text = text.Replace(match.Value, MySql.Data.MySqlClient.MySqlHelper.EscapeString(col.Value))
                End If

            Next

            Return text
        Else

            Return text
        End If

    End Function

    ''' <summary>
    ''' Gibt die Felder des SQL Strings zurück
    ''' </summary>
    ''' <param name="sSQL">Text von dem Felder geholt werden sollen</param>
    ''' <returns>String von Feldern</returns>
    Public Shared Function GetFields(sSQL As String) As String
        ' Flattens the SQL to one line before the SELECT ... FROM search.
        sSQL = sSQL.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(Chr(13), " ")

        sSQL = AuswertungenSQL.EntferneKlammern(sSQL)

        Dim sRegExp As String = "(`)(.)+(`)|[^\s]+"
        Dim regHelper As New Regex(sRegExp)
        ' Takes everything between SELECT and FROM. The greedy ".*" reaches to the last FROM on
        ' the line.
        Dim findFieldsStr As String = "(?<=\bSELECT\b).*(?=\bFROM\b)"
        Dim findFieldsRegex As New Regex(findFieldsStr, RegexOptions.IgnoreCase)
        Dim matchCollectFields As MatchCollection = findFieldsRegex.Matches(sSQL)
        Dim fields As String = ""
        If matchCollectFields.Count > 0 Then
            Dim outString As String = matchCollectFields(0).Value
            ' Splits on commas and keeps the alias after " as ", with quotes removed, and strips
            ' backticks. "SELECT a, b AS 'Name' FROM t" returns " a, Name ", because the items are
            ' not trimmed.
            For Each match As String In outString.Split(",")
                If match.ToLower.Contains(" as ") Then
                    match = Regex.Split(match, " as ", RegexOptions.IgnoreCase).Last.Replace("""", String.Empty).Replace("'", String.Empty)

                End If
                fields += match.Replace("`", "") & ", "
            Next
            ' Cuts off the trailing ", ".
            If fields.Length > 0 Then
                fields = fields.Substring(0, fields.Length - 2)
            End If

        End If
        Return fields
    End Function

    Public Shared Function getLastFieldElement(text As String) As String
        Dim sRegExp As String = "[^\s'%]+"

        Dim regHelper As New Regex(sRegExp)
        Dim matchList = regHelper.Matches(text)
        ' The "=" is optional, so the lookahead accepts any word. The result is the last run of
        ' word characters plus any following apostrophe, whitespace and %. "WHERE Ort = '" returns
        ' "Ort ", and text with no such run returns "".
        Dim reg As String = "([A-Za-z0-9_.ÄäÖöÜü]+(?=[ ]*(([=]{0,1})|([<]{1}[=]?)|([>]{1}[=]?)|(LIKE)|(BETWEEN))[ ]*)(')?(\s)*(%)?)"
        Dim regex As New Regex(reg, RegexOptions.IgnoreCase)
        Dim regMatches As MatchCollection = regex.Matches(text)

        If regMatches.Count > 0 Then
            Return regMatches(regMatches.Count - 1).Value
        End If
        Return ""
    End Function


End Class
