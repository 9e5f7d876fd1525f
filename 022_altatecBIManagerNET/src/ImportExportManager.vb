' Moves reports and their column formats between the database and files. ExportBySerialization
' wraps a report and its formats in a PortContainer and writes it as XML. ImportBySerialization
' reads such a file back. Both use a file dialog unless they are given a path. ExportAll clears a
' folder under gWAVPfad and writes every report there. ImportAll reads each file from that folder,
' replaces the stored report of the same name and reattaches the formats to the new report number.
' The obsolete region writes an older line-based text format.
Imports altatec.BIManager.NET.Auswertungen
Imports brinoFen.altatecClass
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization

Public Class ImportExportManager

    ''' <summary>
    ''' DELIMIT separates the report header lines from the column lines in the text format; SEMI
    ''' joins each key to its value.
    ''' </summary>
    Private Const DELIMIT As String = "^~^~^~^~^~^~^~^"
    Private Const LB As String = "^(altatec_vbCrLf)$"
    Private Const SEMI As String = ": "

    ''' <summary>
    ''' Computed once when the class is first used, from the current user's home folder.
    ''' </summary>
    Private Shared Pfad As String = Path.Combine(getUserHome(Username), "Export")

    Public Shared Function ExportBySerialization(ByVal auswertung As Auswertung, Optional ByVal fileName As String = "") As Boolean
        Dim FilePath As String

        Dim name = auswertung.Bezeichnung & ".bi"
        ' Removes spaces and characters that are not allowed in Windows file names. Example:
        ' "Umsatz 2/Monat" becomes "Umsatz2Monat.bi".
        name = name.Replace(" ", "").Replace("\", "").Replace("/", "").Replace("<", "").Replace(">", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("*", "")

        Try
            FilePath = Path.Combine(Pfad, name)

            ' An empty fileName opens a save dialog that suggests the cleaned name; cancelling
            ' returns False without writing. Otherwise fileName is used as the full path.
            If String.IsNullOrEmpty(fileName) Then
                Dim dlg As New Microsoft.Win32.SaveFileDialog()
                dlg.FileName = name
                dlg.DefaultExt = "bi"
                dlg.Filter = "altatec BI Dokument (.bi)|*.bi"
                If dlg.ShowDialog() = True Then
                    FilePath = dlg.FileName
                Else
                    Return False
                End If
            Else
                FilePath = fileName
            End If

            'get Columns and format infos
            Dim spalten As List(Of SpaltenFormatierung) = SpaltenFormatierung.getFormat(auswertung)

            'Create Object to Serialize
            Dim PortItem As PortContainer = New PortContainer()
            PortItem.Auswertung = auswertung
            PortItem.Formatierungen = spalten

            Dim writer As StreamWriter

            If Not Directory.Exists(Pfad) Then Directory.CreateDirectory(Pfad)
            writer = New StreamWriter(FilePath)

            ' Finally closes the file even when Serialize throws; the outer Catch then logs the
            ' error, shows the message and returns False.
            Try
                Dim xs As XmlSerializer = New XmlSerializer(PortItem.GetType())
                xs.Serialize(writer, PortItem)
            Finally
                writer.Close()
            End Try
            Return True
        Catch ex As Exception
            WriteErrLog(ex, NameOf(ImportExportManager) & "/" & NameOf(ExportBySerialization), "")
            MsgBox2(My.Resources.Msg.MsgFehlerSerialisierung, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled or any read fails. Failures are only logged,
    ''' without a message, and ImportAll skips a file when it gets Nothing.
    ''' </summary>
    Public Shared Function ImportBySerialization(Optional ByVal fileName As String = "") As PortContainer

        Dim FilePath As String
        Dim DateiName As String = "Auswertung.bi"

        Try
            FilePath = Path.Combine(Pfad, DateiName)

            If String.IsNullOrEmpty(fileName) Then
                Dim dlg As New Microsoft.Win32.OpenFileDialog()
                dlg.Filter = "altatec BI Dokument (.bi)|*.bi"
                If dlg.ShowDialog() = True Then
                    FilePath = dlg.FileName
                Else
                    Return Nothing
                End If
            Else
                FilePath = fileName
            End If

            'Deserialize in object PortContainer
            Dim xs As XmlSerializer = New XmlSerializer(GetType(PortContainer))
            ' FileMode.Open throws if the file is missing, which ends in the Catch. Using disposes
            ' the reader and its stream on every path.
            Using reader As StreamReader = New StreamReader(New FileStream(FilePath, FileMode.Open))

                Dim deserial = xs.Deserialize(reader)

                Return deserial
            End Using

        Catch ex As Exception
            WriteErrLog(ex, NameOf(ImportExportManager) & "/" & NameOf(ImportBySerialization), "")
            Return Nothing
        End Try

    End Function

    'Breaks 
    Private Shared Function breaksToTags(ByVal text As String) As String

        ' CrLf is replaced first so a Windows break becomes one marker, not two, e.g. "a" & CrLf &
        ' "b" becomes "a^(altatec_vbCrLf)$b".
        Return text.Replace(ControlChars.CrLf, LB).Replace(ControlChars.Cr, LB).Replace(ControlChars.Lf, LB)

    End Function

    ''' <summary>
    ''' Creates the folder if it is missing. With clear it deletes only the files directly inside an
    ''' existing folder, not subfolders, and then returns the path.
    ''' </summary>
    Private Shared Function PrepareFolder(Optional ByVal clear As Boolean = False) As String

        Dim folder = Path.Combine(gWAVPfad, "Auswertungen")

        If Not Directory.Exists(folder) Then
            'Ordner für Auswertungen anlegen
            Directory.CreateDirectory(folder)
        ElseIf clear = True Then
            ' Altbestand löschen
            Dim files = Directory.GetFiles(folder)

            For Each oldFile In files
                File.Delete(oldFile)
            Next
        End If

        Return folder

    End Function

    ''' <summary>
    ''' Each file is handled on its own. Unreadable files are skipped, and a negative number from
    ''' AuswertungAnlegen skips the formats of that report.
    ''' </summary>
    Public Shared Sub ImportAll()

        Dim folder = PrepareFolder()

        Dim listAuswertungen As New List(Of Auswertung)
        Dim files = Directory.GetFiles(folder)

        For Each currentFile In files
            'Serialize content to object and save with replace of Editor (if exists)
            Dim container = ImportBySerialization(currentFile)
            If container Is Nothing Then Continue For
            ' Deleting by name first means re-importing the same file replaces the report rather
            ' than adding a second copy.
            AuswertungenSQL.DeleteByName(container.Auswertung.Bezeichnung)

            Dim AuswertungsNummer As Long
            AuswertungsNummer = AuswertungenSQL.AuswertungAnlegen(container.Auswertung)
            If AuswertungsNummer < 0 Then Continue For

            ' Formatierung anlegen
            For Each Formatierung In container.Formatierungen
                ' Each stored format gets the number of the newly created report so it attaches to
                ' that report when saved.
                Formatierung.AuswertungsNummer = AuswertungsNummer
                Formatierung.saveFormat(CommitType.Insert)
            Next


        Next

    End Sub

    ''' <summary>
    ''' The folder is cleared first, so files of reports that no longer exist do not remain. Two
    ''' reports whose names are equal after cleaning share one file, and the later one overwrites
    ''' it.
    ''' </summary>
    Public Shared Sub ExportAll()
        Dim i As Integer = 0
        Dim folder = PrepareFolder(True)

        Dim sammlung = New AuswertungsElementSammlung()

        For Each eintrag As Auswertung In sammlung.Liste

            Dim name As String = eintrag.Bezeichnung.Replace(" ", "").Replace("\", "").Replace("/", "").Replace("<", "").Replace(">", "").Replace(":", "").Replace("""", "").Replace("?", "").Replace("*", "") & ".bi"
            Dim filePath As String = Path.Combine(folder, name)
            ' Passing a path skips the dialog. A failing report is logged and shows a message, and
            ' the loop continues with the next one.
            ImportExportManager.ExportBySerialization(eintrag, filePath)
            i = i + 1

        Next

    End Sub

#Region "Depracated based on EBULA Admin"

    ''' <summary>
    ''' Never overwrites: if the name exists it appends _1, _2 and so on to the full name. Example:
    ''' "a.txt" existing gives "a.txt_1". The file holds five header lines, DELIMIT, then 14 lines
    ''' per column, with line breaks in values turned into the marker.
    ''' </summary>
    <Obsolete("This method Is deprecated, use ExportBySerialization instead.")>
    Public Shared Sub AuswertungExportieren(ByVal auswertung As Auswertung, fileName As String)
        'get Columns and format infos
        Dim spalten As List(Of SpaltenFormatierung) = SpaltenFormatierung.getFormat(auswertung)

        Dim filePath As String = Path.Combine(Pfad, fileName)

        Dim dateiTest = filePath
        Dim i = 0

        While File.Exists(dateiTest)
            i += 1
            dateiTest = filePath & "_" & i
        End While

        ' Observe the sequence of these informations. They must be read in the same order.
        Dim Info As String = ""
        Info &= AuswertungsEigenschaften.Nummer.ToString & SEMI & auswertung.Nummer & vbNewLine
        Info &= AuswertungsEigenschaften.Bezeichnung.ToString & SEMI & breaksToTags(auswertung.Bezeichnung) & vbNewLine
        Info &= AuswertungsEigenschaften.SQLString.ToString & SEMI & breaksToTags(auswertung.SQL) & vbNewLine
        Info &= AuswertungsEigenschaften.Modul.ToString & SEMI & breaksToTags(auswertung.Modul) & vbNewLine
        Info &= AuswertungsEigenschaften.Beschreibung.ToString & SEMI & breaksToTags(auswertung.Beschreibung) & vbNewLine
        Info &= DELIMIT & vbNewLine


        For Each Spalte In spalten
            Info &= AuswertungsSpaltenEigenschaften.nummer.ToString & SEMI & Spalte.Nummer & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.auswertungen_id.ToString & SEMI & Spalte.AuswertungsNummer & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_spaltenname.ToString & SEMI & Spalte.SpaltenName & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_breite.ToString & SEMI & Spalte.Spaltenbreite & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_title.ToString & SEMI & breaksToTags(Spalte.Ueberschrift) & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_format.ToString & SEMI & Spalte.Formatierung & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_type.ToString & SEMI & Spalte.DatenTyp & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_ausrichtung.ToString & SEMI & Spalte.Ausrichtung & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_background_color.ToString & SEMI & Spalte.Hintergrundfarbe & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_schrift_size.ToString & SEMI & Spalte.Schriftgroesse & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_schrift_color.ToString & SEMI & Spalte.Schriftfarbe & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_sql.ToString & SEMI & breaksToTags(Spalte.SQL) & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.column_beschreibung.ToString & SEMI & Spalte.Nummer & vbNewLine
            Info &= AuswertungsSpaltenEigenschaften.SummeJN.ToString & SEMI & Spalte.HatSummenFeld & vbNewLine

        Next Spalte

        ' The final name was checked not to exist, so with append False this creates a new file.
        My.Computer.FileSystem.WriteAllText(dateiTest, Info, False)


    End Sub

    ''' <summary>
    ''' Member names are written as keys through ToString, so renaming a member changes the text
    ''' format; reading must follow the same order.
    ''' </summary>
    Private Enum AuswertungsEigenschaften
        Nummer
        Bezeichnung
        SQLString
        Modul
        Beschreibung
    End Enum

    Private Enum AuswertungsSpaltenEigenschaften
        nummer
        auswertungen_id
        column_spaltenname
        column_breite
        column_title
        column_format
        column_type
        column_ausrichtung
        column_background_color
        column_schrift_size
        column_schrift_color
        column_sql
        column_beschreibung
        SummeJN
    End Enum

#End Region
End Class
