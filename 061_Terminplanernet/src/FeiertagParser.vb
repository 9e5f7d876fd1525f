' Downloads the public holidays of one year and one German state as JSON and turns them into
' Feiertag objects without a JSON library. Parse builds the request from URL, the year and a state
' code, cleans the text with ConvertCoding and CodeDots, and then walks every quoted token. A
' token that parses as a date becomes the date of the last entry, and any other token starts a new
' entry. BLConverter and GibLaender give callers the valid state codes.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' API z.B.: http://feiertage.jarmedia.de/api/?jahr=2010&nur_land=NI
''' </summary>
Public Class FeiertagParser

    ''' <summary>
    ''' Template: http://feiertage.jarmedia.de/api/?jahr=JAHR&nur_land=LAND
    ''' </summary>
    Public Const URL As String = "http://feiertage.jarmedia.de"

    ''' <summary>
    ''' Two-letter state codes sent as the nur_land query value; BLConverter maps the full German
    ''' state names to them.
    ''' </summary>
    Public Const BADEN_WUERRTEMBERG = "BW"
    Public Const BAYERN = "BY"
    Public Const BERLIN = "BE"
    Public Const BRANDENBURG = "BB"
    Public Const BREMEN = "HB"
    Public Const HAMBURG = "HH"
    Public Const HESSEN = "HE"
    Public Const MECKLENBURG_VORPOMMERN = "MV"
    Public Const NIEDERSACHSEN = "NI"
    Public Const NORDRHEIN_WESTFALEN = "NW"
    Public Const RHEINLAND_PFALZ = "RP"
    Public Const SAARLAND = "SL"
    Public Const SACHSEN = "SN"
    Public Const SACHSEN_ANHALT = "ST"
    Public Const SCHLESWIG_HOLSTEIN = "SH"
    Public Const THUERINGEN = "TH"

    Public Shared Property BLConverter As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
{"Baden-Württemberg", BADEN_WUERRTEMBERG},
{"Bayern", BAYERN},
{"Berlin", BERLIN},
{"Brandenburg", BRANDENBURG},
{"Bremen", BREMEN},
{"Hamburg", HAMBURG},
{"Hessen", HESSEN},
{"Mecklenburg-Vorpommern", MECKLENBURG_VORPOMMERN},
{"Niedersachsen", NIEDERSACHSEN},
{"Nordrhein-Westfalen", NORDRHEIN_WESTFALEN},
{"Rheinland-Pfalz", RHEINLAND_PFALZ},
{"Saarland", SAARLAND},
{"Sachsen", SACHSEN},
{"Sachsen-Anhalt", SACHSEN_ANHALT},
{"Schleswig-Holstein", SCHLESWIG_HOLSTEIN},
{"Thüringen", THUERINGEN}}

    ''' <summary>
    ''' Returns a new list on each call, in the same order as BLConverter.
    ''' </summary>
    Public Shared Function GibLaender() As List(Of String)
        Return New List(Of String) From {BADEN_WUERRTEMBERG, BAYERN, BERLIN, BRANDENBURG, BREMEN, HAMBURG, HESSEN, MECKLENBURG_VORPOMMERN,
                                         NIEDERSACHSEN, NORDRHEIN_WESTFALEN, RHEINLAND_PFALZ, SAARLAND, SACHSEN, SACHSEN_ANHALT,
                                         SCHLESWIG_HOLSTEIN, THUERINGEN}
    End Function

    ''' <summary>
    ''' Parst die JSON-Feiertage aus der angegebenen URL (feiertage.jarmedia.de)
    ''' </summary>
    ''' <param name="jahr">Jahr, für das die Feiertage einzulesen sind.</param>
    ''' <param name="land">Bundesland, für das die Feiertage einzulesen sind.</param>
    Public Shared Function Parse(jahr As String, land As String) As List(Of Feiertag)
        Dim json As String

        ' The query is built by plain concatenation, e.g. jahr "2010" and land "NI" give
        ' /api/?jahr=2010&nur_land=NI.
        Dim request As WebRequest = WebRequest.Create(URL & "/api/?jahr=" & jahr & "&nur_land=" & land)
        Using sr As New StreamReader(request.GetResponse.GetResponseStream, System.Text.Encoding.UTF8)
            json = sr.ReadToEnd
            json = ConvertCoding(json)
            json = CodeDots(json) ' Feiertageparser benutzt Punkte als Seperator in welchen Namen vorkommen, daher weichen wir diese auf, um sie nach der Verarbeitung zurückzusetzen
        End Using

        Dim List = New List(Of Feiertag)()
        ' Matches each double-quoted run of letters, digits, German umlauts, ß, §, space, dot,
        ' comma and hyphen, so keys, names and date strings each come out as separate matches.
        Dim patt As String = """[A-Za-z0-9 ÄäÖöÜüß§.,-]+"""
        Dim curMatch = Regex.Match(json, patt)
        ' The first quoted token is taken as the first holiday's name, so the list already holds
        ' one entry before the loop starts.
        List.Add(New Feiertag() With {.Name = curMatch.Value})
        curMatch = curMatch.NextMatch
        Dim [exit] As Boolean = False
        Do
            ' The datum and hinweis keys are skipped; the loop ends once a skipped or empty match
            ' has no non-empty match after it.
            If String.IsNullOrEmpty(curMatch.Value) Or ("""datum""".Equals(curMatch.Value) Or """hinweis""".Equals(curMatch.Value)) Then
                Dim nextMatch As Match = curMatch.NextMatch
                If Not String.IsNullOrEmpty(nextMatch.Value) Then
                    curMatch = nextMatch
                Else
                    [exit] = True
                End If
                Continue Do
            End If
            ' A token containing "schul" in any case discards the most recently added entry
            ' instead of adding anything.
            If curMatch.Value.ToLower.Contains("schul") Then
                If List.Count > 0 Then
                    List.RemoveAt(List.Count - 1)
                End If
            Else
                Dim parsedDate As Date
                ' Quotes are removed before a culture-dependent parse, e.g. "2010-01-01" sets the
                ' Datum of the preceding name, while "Neujahrstag" fails to parse and starts a new
                ' entry.
                If Date.TryParse(curMatch.Value.Replace("""", ""), parsedDate) Then
                    If List.Count > 0 Then
                        List(List.Count - 1).Datum = parsedDate
                    End If
                Else
                    ' Names keep their surrounding quotes; only the dot marker is restored.
                    List.Add(New Feiertag() With {.Name = DecodeDots(curMatch.Value)})
                End If
            End If
            curMatch = curMatch.NextMatch
        Loop Until [exit] = True

        Return List
    End Function

    Private Shared Function ConvertCoding(ByVal jsonStr As String) As String
        Return jsonStr.Replace("\u00fc", "ü").Replace("{", "") _
        .Replace("\u00c4", "Ä").Replace("\u00e4", "ä") _
        .Replace("\u00d6", "Ö").Replace("\u00dc", "Ü").Replace("\u00df", "ß") _
        .Replace("\u00f6", "ö").Replace("\u00a7", "§").Replace("[", "").Replace("]", "")
    End Function

    Private Shared Function CodeDots(str As String) As String
        Return str.Replace(".", "c3po")
    End Function

    Private Shared Function DecodeDots(str As String) As String
        Return str.Replace("c3po", ".")
    End Function

End Class

Public Class Feiertag

    Public Property Datum As Date
    Public Property Name As String = ""

End Class
