' Copies a prepared holiday calendar for a state and year into a per-user working file, parses
' .ics text into ICSTermin objects, and writes appointment dictionaries back out as an .ics file.
' Parsing is plain string scanning: GoToNextEvent cuts the text to just after each BEGIN:VEVENT,
' and nextValue looks up one property by its enum name before the next END:VEVENT. The fields
' _file, _jahr and isFromSchulferienORG are shared state. getFerienICSFile sets the year and
' holiday flag that nextValue uses to shorten summaries, and ParseFromICS replaces _file, which
' Dispose and DeleteICSFile then delete.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Windows
Imports Microsoft.Win32
Imports brinoFen

Public Class ICSParser

    Public Const BADEN_WUERRTEMBERG As String = "Baden-Wuerttemberg"
    Public Const BAYERN As String = "Bayern"
    Public Const BERLIN As String = "Berlin"
    Public Const BRANDENBURG As String = "Brandenburg"
    Public Const BREMEN As String = "Bremen"
    Public Const HAMBURG As String = "Hamburg"
    Public Const HESSEN As String = "Hessen"
    Public Const MECKLENBURG_VORPOMMERN As String = "Mecklenburg-Vorpommern"
    Public Const NIEDERSACHSEN As String = "Niedersachsen"
    Public Const NORDRHEIN_WESTFALEN As String = "Nordrhein-Westfalen"
    Public Const RHEINLAND_PFALZ As String = "Rheinland-Pfalz"
    Public Const SAARLAND As String = "Saarland"
    Public Const SACHSEN As String = "Sachsen"
    Public Const SACHSEN_ANHALT As String = "Sachsen-Anhalt"
    Public Const SCHLESWIG_HOLSTEIN As String = "Schleswig-Holstein"
    Public Const THUERINGEN As String = "Thueringen"

    ''' <summary>
    ''' Maps state names as shown to the user onto the ASCII constants. Only the Baden-Württemberg
    ''' and Thüringen keys differ from their values; the others map to themselves.
    ''' </summary>
    Public Property BLConverter As Dictionary(Of String, String) = New Dictionary(Of String, String) From {{"Baden-Württemberg", BADEN_WUERRTEMBERG}, {BAYERN, BAYERN}, {BERLIN, BERLIN}, {BRANDENBURG, BRANDENBURG}, {BREMEN, BREMEN}, {HAMBURG, HAMBURG}, {HESSEN, HESSEN}, {MECKLENBURG_VORPOMMERN, MECKLENBURG_VORPOMMERN}, {NIEDERSACHSEN, NIEDERSACHSEN}, {NORDRHEIN_WESTFALEN, NORDRHEIN_WESTFALEN}, {RHEINLAND_PFALZ, RHEINLAND_PFALZ}, {SAARLAND, SAARLAND}, {SACHSEN, SACHSEN}, {SACHSEN_ANHALT, SACHSEN_ANHALT}, {SCHLESWIG_HOLSTEIN, SCHLESWIG_HOLSTEIN}, {"Thüringen", THUERINGEN}}

    Private username As String
    Private url As String = Path.Combine(altatecClass.gWAVPfad)
    Private _file As String
    ''' <summary>
    ''' Year of the copied holiday file; nextValue cuts holiday summaries after it.
    ''' </summary>
    Private _jahr As Short
    ''' <summary>
    ''' Set only by getFerienICSFile, and stays True for later parses by the same instance.
    ''' </summary>
    Private isFromSchulferienORG As Boolean = False
    ''' <summary>
    ''' Matches a line break followed by an uppercase name and ':' or ';', which is the start of the
    ''' next property line. Folded continuation lines begin with a space, so they do not match and
    ''' stay inside the value.
    ''' </summary>
    Private valueRegex As Regex = New Regex("\r?\n[A-Z-]+[:;]")

    ''' <summary>
    ''' The working copy's path is fixed here and its folders are created at once.
    ''' </summary>
    Public Sub New(nutzerName As String, wavPfad As String)
        username = nutzerName
        _file = getAndPrepareUserPath(wavPfad, username)
    End Sub

    Function getFerienICSFile(jahr As Integer, bundesland As String, Optional replace As Boolean = False, Optional passive As Boolean = False) As String
        ' Copies only when asked to replace or when no working copy exists yet.
        If replace Or Not altatecClass.FileExists(_file) Then
            If Not altatecClass.FileExists(_file) Then
                ' In passive mode a missing copy is not created, and the path is returned without
                ' setting the year or the holiday flag.
                If passive Then
                    Return _file
                End If
            End If
            ' File.Copy with overwrite replaces the old copy, and keeps it when the copy fails.
            url = Path.Combine(altatecClass.gWAVPfad) & "ferien_"
            ' The prefix is joined without a separator, so gWAVPfad must end with one.
            ' "Baden-Württemberg" and 2024 give "...ferien_Baden-Wuerttemberg_2024.ics",
            ' lowercased on the next line.
            url &= bundesland.Replace("ü", "ue") & "_" & jahr & ".ics"
            _jahr = jahr
            ' Lowercases the whole path, folder part included.
            url = url.ToLower
            Try
                File.Copy(url, _file, True)
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "getFerienICSFile", "")
            End Try
        End If

        _jahr = jahr
        isFromSchulferienORG = True
        Return _file
    End Function

    ''' <summary>
    ''' Passive, non-keep-alive FTP download read as text. Empty content writes nothing, and every
    ''' exception is swallowed.
    ''' </summary>
    Private Sub FTPDownloadFile(ByVal downloadpath As String, ByVal ftpuri As String, ByVal ftpusername As String, ByVal ftppassword As String)
        Try

            Dim request As FtpWebRequest = CType(WebRequest.Create(ftpuri), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.DownloadFile
            request.Credentials = New NetworkCredential(ftpusername, ftppassword)

            request.UsePassive = True
            request.KeepAlive = False
            Dim response = CType(request.GetResponse(), FtpWebResponse)
            Dim responseStream As Stream = response.GetResponseStream()
            Dim reader As StreamReader = New StreamReader(responseStream)
            Dim fileContents As String = reader.ReadToEnd()
            If Not String.IsNullOrEmpty(fileContents) Then
                My.Computer.FileSystem.WriteAllText(downloadpath, fileContents, False)
            End If
            reader.Close()
            response.Close()

        Catch ex As Exception
        End Try
    End Sub

    Public Function ParseFromICS(Optional ByVal myFile As String = "") As List(Of ICSTermin)
        Dim results As List(Of ICSTermin)
        ' "EXIT" returns an empty list without opening a dialog or touching _file.
        If "EXIT".Equals(myFile) Then
            Return New List(Of ICSTermin)
        End If
        results = New List(Of ICSTermin)
        Dim ofd As OpenFileDialog = New OpenFileDialog With {
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile),
            .Filter = "ICS-Dateien (*.ics)|*.ics"
        }

        ' A cancelled dialog leaves FileName empty. ReadAsString then fails quietly and returns
        ' "", so the result is an empty list.
        If String.IsNullOrEmpty(myFile) Then
            ofd.ShowDialog()
            _file = ofd.FileName
        Else
            _file = myFile
        End If

        Dim ics = ReadAsString()

        ' Each pass starts just after a BEGIN:VEVENT. Every property is searched from that point,
        ' so the order of the reads does not matter.
        ics = GoToNextEvent(ics)
        While Not String.IsNullOrEmpty(ics)
            Dim Termin As ICSTermin = New ICSTermin
            Termin.Name = nextValue(ics, ICSCodes.SUMMARY)
            Termin.Start = nextValue(ics, ICSCodes.DTSTART)
            Termin.Ende = nextValue(ics, ICSCodes.DTEND)
            Termin.Ort = nextValue(ics, ICSCodes.LOCATION)
            Termin.Beschreibung = nextValue(ics, ICSCodes.DESCRIPTION)
            Termin.Kategorie = nextValue(ics, ICSCodes.CATEGORIES)
            results.Add(Termin)
            ics = GoToNextEvent(ics)
        End While

        Return results
    End Function

    ''' <summary>
    ''' The path is built by plain concatenation, so wavPfad needs a trailing separator. "D:\Daten\"
    ''' with user "Team Nord" gives "D:\Daten\UserHome\TeamNord\Terminplaner\ferien.ics".
    ''' </summary>
    Public Shared Function getAndPrepareUserPath(ByVal wavPfad As String, ByVal username2 As String) As String
        Dim userPath As String = wavPfad
        userPath &= "UserHome"
        If Not Directory.Exists(userPath) Then
            Directory.CreateDirectory(userPath)
        End If
        userPath &= "\" & username2.Replace(" ", "")
        If Not Directory.Exists(userPath) Then
            Directory.CreateDirectory(userPath)
        End If
        userPath &= "\Terminplaner"
        If Not Directory.Exists(userPath) Then
            Directory.CreateDirectory(userPath)
        End If
        userPath &= "\ferien.ics"

        Return userPath
    End Function

    ''' <summary>
    ''' Searches only up to the end of the current event, but a code name inside an earlier value
    ''' also matches.
    ''' </summary>
    Private Function nextValue(ByVal str As String, ByVal atValue As ICSCodes)
        If String.IsNullOrEmpty(str) Then Return ""
        ' Finds the enum's name, such as "DTSTART", anywhere in the remaining text.
        Dim index As Integer = str.IndexOf(atValue.ToString)
        Dim eventEnd As Integer = str.IndexOf("END:VEVENT")
        ' A property found only after END:VEVENT belongs to a later event and yields "".
        If index = -1 OrElse (eventEnd <> -1 AndAlso index > eventEnd) Then Return ""
        str = str.Substring(index, str.Length - index)

        Select Case atValue
            Case ICSCodes.DTSTART, ICSCodes.DTEND
                ' "DTSTART;VALUE=DATE:20240729" gives "20240729" and 29 July 2024. With
                ' "20060224T083003Z" the trailing Z is dropped, so no time-zone conversion
                ' happens.
                Return ConvertDate(GetNextDate2(str))

            Case ICSCodes.SUMMARY
                ' The first ':' skips any parameters, so "SUMMARY;LANGUAGE=de:Text" yields
                ' "Text...".
                index = str.IndexOf(":")
                str = str.Substring(index + 1, str.Length - index - 1)
                If isFromSchulferienORG AndAlso str.IndexOf(_jahr & "") <> -1 Then
                    ' Keeps the text up to and including the year: "Sommerferien 2024 Bayern" with
                    ' year 2024 gives "Sommerferien 2024". If the year is absent, the summary is
                    ' cut like the other values.
                    index = str.IndexOf(_jahr & "") + 4
                    str = str.Substring(0, index)
                    Return str
                End If
                ' Cuts at the next line that begins with an uppercase word ending in ':' or ';'.
                ' "Raum\r\nDTSTART:..." gives "Raum".
                Dim firstStrangValue As String = valueRegex.Match(str).Value
                If Not String.IsNullOrEmpty(firstStrangValue) Then
                    index = str.IndexOf(firstStrangValue)
                    str = str.Substring(0, index)
                End If
                Return str
            Case ICSCodes.LOCATION, ICSCodes.DESCRIPTION, ICSCodes.CATEGORIES
                index = str.IndexOf(":")
                str = str.Substring(index + 1, str.Length - index - 1)
                Dim firstStrangValue As String = valueRegex.Match(str).Value
                If Not String.IsNullOrEmpty(firstStrangValue) Then
                    index = str.IndexOf(firstStrangValue)
                    str = str.Substring(0, index)
                End If
                Return str
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the text after the next "BEGIN:VEVENT", or "" when there is none, which ends the
    ''' loop in ParseFromICS.
    ''' </summary>
    Private Function GoToNextEvent(ByVal ics As String)
        Dim Index As Integer = ics.IndexOf("BEGIN:VEVENT")

        If Index = -1 Then Return ""
        Dim firstStrangValue As String = "BEGIN:VEVENT"
        Index += firstStrangValue.Length
        ics = ics.Substring(Index, ics.Length - Index)
        Return ics
    End Function


    Private Function ConvertDate(ByVal dt As String) As DateTime
        Try

            'Datum der Form 20060224T083003 in date konvertieren
            Dim result As DateTime
            If dt.Contains("T") Then
                ' Index 8 is the 'T'. For "20060224T083003", 9–10 is the hour, 11–12 the minutes
                ' and 13–14 the seconds, each string converted to Integer implicitly.
                result = New DateTime(dt.Substring(0, 4), dt.Substring(4, 2), dt.Substring(6, 2), dt.Substring(9, 2), dt.Substring(11, 2), dt.Substring(13, 2))
            Else
                result = New DateTime(dt.Substring(0, 4), dt.Substring(4, 2), dt.Substring(6, 2))
            End If
            Return result
        Catch ex As Exception
            altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgDatumformatInkorrekt)
            ' Nothing becomes DateTime.MinValue after the user has been shown a message.
            Return Nothing
        End Try
    End Function

    'Z.B. Startdate
    Private Function GetNextDate2(ByVal text As String) As String
        ' Takes the first eight-digit date, with an optional six-digit time after 'T'.
        Dim regexObj As New Regex("[0-9]{8}(T[0-9]{6})?")
        Return regexObj.Match(text).Value
    End Function

    Public Sub Dispose()
        ' _file may have been replaced by ParseFromICS, so this deletes the file parsed last.
        If File.Exists(_file) Then
            File.Delete(_file)
        End If
    End Sub

    Private Function ReadAsString() As String
        Dim strFileContent = ""

        Try
            ' Any read error, including an empty path, yields "".
            Using sr As New StreamReader(_file)
                strFileContent = sr.ReadToEnd()
            End Using
        Catch e As Exception
        End Try

        Return strFileContent
    End Function

    Public Function SaveToICSFile(ByVal terminListe As List(Of Dictionary(Of Integer, String)), Optional ByVal _path As String = Nothing) As String
        If _path Is Nothing Then
            Dim fbd As System.Windows.Forms.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
            ' Cancelling returns Nothing and writes nothing.
            If fbd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return Nothing
            _path = fbd.SelectedPath & "/"
        End If

        ' A given _path must end with a separator. The file name comes from the user name passed
        ' to the constructor.
        Dim filePath As String = _path & "Termine von " & username & ".ics"

        Try
            My.Computer.FileSystem.WriteAllText(filePath, writeICSContent(terminListe), False)

        Catch uae As UnauthorizedAccessException
            altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgKeinDateizugriff, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
        Return filePath
    End Function

    ''' <summary>
    ''' Keys: 0 UID, 1 DTSTAMP, 2 DTSTART, 3 DTEND, 4 SUMMARY, 5 LOCATION, 6 DESCRIPTION, 7
    ''' CATEGORIES. A missing key throws. Values are written unescaped, so a line break followed by
    ''' an uppercase word with a colon gets cut when read back.
    ''' </summary>
    Private Function writeICSContent(ByVal terminListe As List(Of Dictionary(Of Integer, String)))
        ' Lines end in CRLF, which the reader's "\r?\n" pattern accepts.
        Dim content As String = "BEGIN:VCALENDAR" & vbCrLf
        content = content & "PRODID:altatec.terminplaner" & vbCrLf
        content = content & "VERSION:2.0" & vbCrLf
        content = content & "METHOD:PUBLISH" & vbCrLf

        For Each termin As Dictionary(Of Integer, String) In terminListe
            content = content & "BEGIN:VEVENT" & vbCrLf
            ' SUMMARY comes first; ParseFromICS finds properties by name, so the order does not
            ' matter when reading back.
            content = content & ICSCodes.SUMMARY.ToString & ":" & termin(4) & vbCrLf
            content = content & ICSCodes.UID.ToString & ":" & termin(0) & vbCrLf
            content = content & ICSCodes.DTSTAMP.ToString & ":" & termin(1) & vbCrLf
            content = content & ICSCodes.DTSTART.ToString & ":" & termin(2) & vbCrLf
            content = content & ICSCodes.DTEND.ToString & ":" & termin(3) & vbCrLf
            content = content & ICSCodes.CATEGORIES.ToString & ":" & termin(7) & vbCrLf
            content = content & ICSCodes.DESCRIPTION.ToString & ":" & termin(6) & vbCrLf
            content = content & ICSCodes.LOCATION.ToString & ":" & termin(5) & vbCrLf
            content = content & "END:VEVENT" & vbCrLf
        Next

        content = content & "END:VCALENDAR"
        Return content
    End Function

    Public Sub DeleteICSFile()
        ' Deletes the current _file without the existence check that Dispose makes.
        File.Delete(_file)
    End Sub

End Class
