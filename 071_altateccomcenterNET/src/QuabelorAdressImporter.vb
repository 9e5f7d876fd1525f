' Window that reads a user-chosen text file as UTF-16 and feeds it line by line into parseLine,
' which collects one address record at a time in instance fields. A line like "12. Name" starts a
' new record, clears every field and stores the number and name. A line like "3: text" sets the AD
' text. A line like "[5] Label: value" goes to a field chosen by its label. Unknown labels are
' appended to the remark text, so results depend on the order of lines in the file.
Imports System.IO
Imports System.Text
Imports System.Windows

Partial Public Class QuabelorAdressImporter
    Inherits Window

    ''' <summary>
    ''' Matches a record header such as "12." at the start of a line.
    ''' </summary>
    Private reTpoCode As New System.Text.RegularExpressions.Regex("^\d+\.")
    ''' <summary>
    ''' Matches a whole non-empty line that does not itself begin with digits and a dot.
    ''' </summary>
    Private reTpoText As New System.Text.RegularExpressions.Regex("^(?!\d+\.).+")
    ''' <summary>
    ''' Matches a prefix such as "3: "; the space is required.
    ''' </summary>
    Private reADText As New System.Text.RegularExpressions.Regex("^\d+: ")
    ''' <summary>
    ''' Matches a prefix such as "[5] "; the space is required.
    ''' </summary>
    Private reGRText As New System.Text.RegularExpressions.Regex("^\[\d+] ")

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOpenFile.Click
        Dim openFIleDialog As New Microsoft.Win32.OpenFileDialog
        openFIleDialog.DefaultExt = "txt"
        openFIleDialog.Filter = "Text-Dateien|*.txt"
        ' ShowDialog returns a nullable Boolean; Nothing or False skips reading.
        If openFIleDialog.ShowDialog Then
            Using fs As New IO.FileStream(openFIleDialog.FileName, FileMode.Open)
                ' Encoding.Unicode is UTF-16 little-endian. A byte-order mark in the file still
                ' takes precedence over it.
                Using sr As New IO.StreamReader(fs, Encoding.Unicode)
                    While Not sr.EndOfStream
                        parseLine(sr.ReadLine)
                    End While
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' These fields carry state from one parseLine call to the next and describe only the record
    ''' currently being read.
    ''' </summary>
    Private tempTpoCode As Integer
    Private tempTpoText As String
    Private tempAdText As String
    Private tempPostfachAdresse As String
    Private tempPSAdresse As String
    Private tempStrasse As String
    Private tempStaat As String
    Private tempAnsprechparter As String
    Private tempAnsprechpartnerKAdresse1 As String
    Private tempAnsprechpartnerKAdresse2 As String
    Private tempAnsprechpartnerKAdresse3 As String
    Private tempAnsprechpartnerSAdresse1 As String
    Private tempAnsprechpartnerSAdresse2 As String
    Private tempEmail As String
    Private tempHomepage As String
    Private tempBemerkung As String
    Private tempSegIDs As List(Of String) = New List(Of String)


    Private Sub parseLine(ByVal line As String)
        Dim match As System.Text.RegularExpressions.Match
        match = reTpoCode.Match(line)
        If match.Success Then
            ' Everything is cleared before the new record's values are set, so no value from the
            ' previous record carries over.
            tempTpoText = String.Empty
            tempAdText = String.Empty
            tempPostfachAdresse = String.Empty
            tempPSAdresse = String.Empty
            tempStrasse = String.Empty
            tempStaat = String.Empty
            tempAnsprechparter = String.Empty
            tempAnsprechpartnerKAdresse1 = String.Empty
            tempAnsprechpartnerKAdresse2 = String.Empty
            tempAnsprechpartnerKAdresse3 = String.Empty
            tempAnsprechpartnerSAdresse1 = String.Empty
            tempAnsprechpartnerSAdresse2 = String.Empty
            tempEmail = String.Empty
            tempHomepage = String.Empty
            tempBemerkung = String.Empty
            tempSegIDs = New List(Of String)

            Dim newLine As String
            newLine = line.Remove(0, match.Value.Length)
            newLine = newLine.Trim
            ' For "12. Firma", match.Value "12." loses its dot and becomes 12. A digit run beyond
            ' the Integer range makes CInt throw, and the click handler does not catch it.
            tempTpoCode = CInt(match.Value.Trim(New Char() {"."c}))
            ' After "12." is removed and the rest trimmed, "Firma" is the record text. A bare
            ' "12." leaves an empty string, reTpoText fails and tempTpoText stays empty.
            match = reTpoText.Match(newLine)
            If match.Success Then
                tempTpoText = match.Value
            Else
                Exit Sub
            End If

        Else
            match = reADText.Match(line)
            If match.Success Then
                Dim newLine As String
                newLine = line.Remove(0, match.Value.Length)
                newLine = newLine.Trim
                tempAdText = newLine
            Else
                match = reGRText.Match(line)
                If match.Success Then
                    Dim newLine As String
                    newLine = line.Remove(0, match.Value.Length)
                    newLine = newLine.Trim
                    ' Select Case True takes the first matching case, so order matters. "E-Mail
                    ' Extern:" matches none of the three E-Mail prefixes above it and lands in the
                    ' ignored list.
                    Select Case True
                        Case newLine.StartsWith("Postfach-Adressat")
                            ' regel?
                            tempPostfachAdresse = getAdressDaten(newLine)
                        Case newLine.StartsWith("PS-Adresse")
                            tempPSAdresse = getAdressDaten(newLine)
                        ' The value after the label is kept only if it is non-empty and does not
                        ' start with Postfach-Adressat or PS-Adresse. A later line overwrites an
                        ' earlier one.
                        Case newLine.StartsWith("Ansprechpartner:")
                            Dim tempString As String
                            tempString = getAdressDaten(newLine)
                            Select Case True
                                Case tempString.StartsWith("Postfach-Adressat")
                                    ' zwei Strasseneinträge ?
                                Case tempString.StartsWith("PS-Adresse")
                                Case Else
                                    If tempString.Length > 0 Then
                                        tempAnsprechparter = tempString
                                    End If
                            End Select

                        Case newLine.StartsWith("Straße:")
                            tempStrasse = getAdressDaten(newLine)
                        Case newLine.StartsWith("Staat:")
                            tempStaat = getAdressDaten(newLine)
                        Case newLine.StartsWith("E-Mail:") Or newLine.StartsWith("E-Mail Details:") Or newLine.StartsWith("E-Mail Wkz.:")
                            tempEmail = getAdressDaten(newLine)
                        Case newLine.StartsWith("Homepage:")
                            tempHomepage = getAdressDaten(newLine)
                        Case newLine.StartsWith("TIMM-AdrID:")
                            ' IDs accumulate in the list; every other field is overwritten by a
                            ' later line.
                            tempSegIDs.Add(getAdressDaten(newLine))
                        Case newLine.StartsWith("Papier-Adressbereinigung:") _
                            Or newLine.StartsWith("TIMM-Fannummer:") _
                            Or newLine.StartsWith("Rundschreibennummer:") _
                            Or newLine.StartsWith("Gewählte/r Mitgliedschaft/en") _
                            Or newLine.StartsWith("Beitrag des Vereins an emma") _
                            Or newLine.StartsWith("Seminar-/Kongressreihe:") _
                            Or newLine.StartsWith("SEMIS-Stellenart:") _
                            Or newLine.StartsWith("E-Mail Extern:") _
                            Or newLine.StartsWith("Verlagsproduktinteressen:") _
                            Or newLine.StartsWith("Police:") _
                            Or newLine.StartsWith("Adressen-Umleitung:") _
                            Or newLine.StartsWith("Credit-Card-Nr.:")
                            ' ignore or log
                        Case Else
                            ' Unknown lines are joined with a carriage return only, with no line
                            ' feed. Example: "A" then "B" gives "A" & Chr(13) & "B".
                            If Not String.IsNullOrEmpty(tempBemerkung) Then
                                tempBemerkung = String.Format("{0}" & Chr(13) & "{1}", tempBemerkung, newLine)
                            Else
                                tempBemerkung = newLine
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefers ": " as the separator and falls back to a bare ":". IndexOf returns -1 when nothing
    ''' is found, so pos becomes 0 and that branch is skipped. For "Straße: Hauptweg 1", IndexOf
    ''' gives 6 and pos 7; the substring " Hauptweg 1" is trimmed to "Hauptweg 1". A line with no
    ''' colon yields an empty string.
    ''' </summary>
    Private Function getAdressDaten(ByVal newLine As String) As String
        Dim pos As Integer
        pos = newLine.IndexOf(": ") + 1
        If pos > 0 Then
            Dim substring As String
            substring = newLine.Substring(pos)
            substring = substring.Trim
            Return substring
        End If
        pos = newLine.IndexOf(":") + 1
        If pos > 0 Then
            Dim substring As String
            substring = newLine.Substring(pos)
            substring = substring.Trim
            Return substring
        End If
        Return String.Empty
    End Function


End Class
