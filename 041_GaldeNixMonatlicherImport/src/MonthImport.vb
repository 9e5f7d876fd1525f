' Reads a semicolon-separated export into one flat list of cell strings, then walks that list in
' fixed blocks of eleven cells and builds one INSERT into gruppen per block. For each block the
' customer number is looked up in adressen, and a new address is created when none matches. Blocks
' whose insert fails, or whose customer number or amounts don't parse, are kept as
' MonthImportModel objects and retried through their own Insert after the main loop. Start reads
' only RealContent, so LoadCSV must run first, either from the path constructor or from
' SelectCSVFile. IsBusy blocks re-entry, and setting it back to false raises FullImportFinished
' for the view.
Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.ComponentModel
Imports System.Globalization
Imports brinoFen

Public Class MonthImport

    Implements INotifyPropertyChanged

#Region "CONSTANTS"

    ''' <summary>
    ''' Konstante vllt mal anpassen kann sein dass versiion x o y eine header zeile hat
    ''' </summary>
    Public Const DELTA As Integer = 1

    ''' <summary>
    ''' Kundennummer Index
    ''' </summary>
    Public Const KUNDENNUMMER_INDEX As Integer = 0

    ''' <summary>
    ''' Kundenname Index
    ''' </summary>
    Public Const KUNDENNAME_INDEX As Integer = 1

    ''' <summary>
    ''' PLZ Index
    ''' </summary>
    Public Const PLZ_INDEX As Integer = 2

    ''' <summary>
    ''' ORT Index
    ''' </summary>
    Public Const ORT_INDEX As Integer = 2

    ''' <summary>
    ''' Rechnungsnummer_Index
    ''' </summary>
    Public Const RECHNUNGSNUMMER_INDEX As Integer = 3

    ''' <summary>
    ''' Rechnungsdatum Index
    ''' </summary>
    Public Const RECHNUNGSDATUM_INDEX As Integer = 4

    ''' <summary>
    ''' artikel nummer
    ''' </summary>
    Public Const ARTIKELNUMMER_INDEX As Integer = 5

    ''' <summary>
    ''' artikelbezeichnung 
    ''' </summary>
    Public Const ARTIKELBEZEICHNUNG_INDEX As Integer = 6

    ''' <summary>
    ''' Menge
    ''' </summary>
    Public Const MENGE_INDEX As Integer = 7

    ''' <summary>
    ''' VK Netto
    ''' </summary>
    Public Const VKNETTO_INDEX As Integer = 8

    ''' <summary>
    ''' Provisionssatz
    ''' </summary>
    Public Const PROVISIONSSATZ_INDEX As Integer = 9

#End Region

#Region "FIELDS"

    ''' <summary>
    ''' Speichert den realen Inhalt der entsprechenden Zellen
    ''' </summary>
    Private _realContent As List(Of String) = New List(Of String)

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Property zum speichern des realen Inhaltes der entsprechenden Zellen
    ''' </summary>
    Public Property RealContent() As List(Of String)
        Get
            Return _realContent
        End Get
        Set(ByVal value As List(Of String))
            _realContent = value
        End Set
    End Property

    ''' <summary>
    ''' Diinwendiger Speicher der den Speicher Pfad zur ausgewählten Excel Datei speichert
    ''' </summary>
    Private _csvFilePath As String

    ''' <summary>
    ''' Öffentliche Schnittstelle zum Speicher Pfad zur ausgewählten Excel Datei
    ''' </summary>
    Public Property CSVFilePath() As String
        Get
            Return _csvFilePath
        End Get
        Set(ByVal value As String)
            ' Every assignment notifies bound views, including the one inside LoadCSV that cuts
            ' the value down to the bare file name.
            _csvFilePath = value
            NotifyPropertyChanged("CSVFilePath")
        End Set
    End Property


    ''' <summary>
    ''' Speichert die Adressgruppe
    ''' </summary>
    Private _adressgruppe As String

    ''' <summary>
    ''' Öffentliche Schnittstelle zum setzen und lesen der Adressgruppe
    ''' </summary>
    Public Property Adressgruppe() As String
        Get
            Return _adressgruppe
        End Get
        Set(ByVal value As String)
            _adressgruppe = value
        End Set
    End Property


    ''' <summary>
    ''' Gibt zurück ob der Import bereits im aktuellen Zeitpunkt vermerkt ist
    ''' </summary>
    Private _isBusy As Boolean = False

    ''' <summary>
    ''' Gibt zurück ob der Import bereits im aktuellen Zeitpunkt vermerkt ist
    ''' </summary>
    Public Property IsBusy As Boolean
        Get
            Return _isBusy
        End Get
        Private Set(ByVal value As Boolean)
            ' The field is written before notifying, so handlers that read IsBusy see the new
            ' value.
            _isBusy = value

            NotifyPropertyChanged("IsBusy")

            ' Any assignment of False raises FullImportFinished, even when the value was already
            ' False.
            If Not IsBusy Then
                RaiseEvent FullImportFinished()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gibt den Status von Is busy zurück
    ''' </summary>
    Public ReadOnly Property NotIsBusy As String
        Get
            ' The Boolean is converted to this property's String type, which gives the text "True"
            ' or "False".
            Return (Not Me.IsBusy)
        End Get
    End Property

    ''' <summary>
    ''' Dateiname welcher im View angezeigt werden soll
    ''' </summary>
    Private _fileName As String

    ''' <summary>
    ''' Dateiname welcher im View angezeigt werden soll
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(value As String)
            _fileName = value
            NotifyPropertyChanged("FileName")
            NotifyPropertyChanged("FileNameText")
        End Set
    End Property

    ''' <summary>
    ''' Gibt den aufbereiteRT Text für die Benutzeroberfläche zurück 
    ''' </summary>
    Public ReadOnly Property FileNameText As String
        Get
            ' FileNameText has no field of its own, so the FileName setter raises a notification
            ' for it as well.
            If Not String.IsNullOrEmpty(Me.FileName) Then
                Return "Ausgewählte Datei : " & FileName
            Else
                Return "Keine Datei ausgewählt"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Speichert die Objekte welche wärend dem Speichern fehlgeschlagen haben aus welchen Grund auch nich immer daher muss noch nachgearbeitet werden
    ''' </summary>
    Private _errorObjects As New List(Of MonthImportModel)

    ''' <summary>
    ''' Speichert die Objekte welche wärend dem Speichern fehlgeschlagen haben aus welchen Grund auch nich immer daher muss noch nachgearbeitet werden
    ''' </summary>
    Public Property ErrorObjects As List(Of MonthImportModel)
        Get
            Return _errorObjects
        End Get
        Set(value As List(Of MonthImportModel))
            _errorObjects = value
        End Set
    End Property

#End Region

#Region "EVENTS"

    ''' <summary>
    ''' triggert wenn der Gesammte Import fertig ist
    ''' </summary>
    Public Event FullImportFinished As Action

#End Region

#Region "CONSTRUCTOR"
    ''' <summary>
    ''' Standart Konstrukor
    ''' </summary>
    Public Sub New()
        ' This raises PropertyChanged and FullImportFinished, but inside the constructor nothing
        ' can have subscribed yet, so neither event is handled.
        Me.IsBusy = False
    End Sub

    ''' <summary>
    ''' Konstuktor mit Paramtern
    ''' </summary>
    Public Sub New(ByVal csvPath As String)

        ' An empty or missing path is rejected before any file access happens.
        If String.IsNullOrEmpty(csvPath) Then
            Throw New Exception("Ungültiger Pfad ausgewählt")
        End If

        Me.CSVFilePath = csvPath

        ' The file loads immediately, so an instance built this way can go straight to Start.
        LoadCSV()
    End Sub

#End Region

#Region "PUBLIC METHOD"

    ''' <summary>
    ''' Lädt die CSV Datei und formatiert den Inhalt derart dass er brauchbar für den Import ist
    ''' </summary>
    Public Sub LoadCSV()

        Dim inhalt As String = ""

        Dim encoding_byte As Byte()

        ' The bytes are decoded with Encoding.Default, which on .NET Framework is the system ANSI
        ' code page.
        encoding_byte = IO.File.ReadAllBytes(Me.CSVFilePath)
        inhalt = Encoding.Default.GetString(encoding_byte)

        ' From here on CSVFilePath holds only the file name, so calling LoadCSV again needs the
        ' full path set first.
        Me.CSVFilePath = Path.GetFileName(CSVFilePath)

        ' Line breaks become separators, so the whole file turns into one list and records are
        ' found only by position. For example, "a;b" + CRLF + "c;d" gives the cells a, b, c, d.
        ' Only CR LF pairs are replaced, so a lone LF stays inside a cell.
        Me.RealContent = inhalt.Replace(vbNewLine, ";").Split(New Char() {";"c}).ToList
        ' Double quotes are stripped from every cell, so a field written as "Muster" with quotes
        ' arrives as Muster.
        Me.RealContent = New List(Of String)(Me.RealContent.Where(Function(csvValue) csvValue <> ";").Select(Function(csvValue) csvValue.Replace("""", "")))
    End Sub

    ''' <summary>
    ''' Öffnet einen Dialog zur Auswahl der CSV Datei und speichert den Pfad 
    ''' </summary>
    Public Sub SelectCSVFile()
        Dim openFileDialog As New Microsoft.Win32.OpenFileDialog()
        openFileDialog.DefaultExt = ".csv"

        Dim result? As Boolean
        ' ShowDialog returns a nullable Boolean. Cancelling gives False, and then the path, the
        ' name and the content all stay unchanged.
        result = openFileDialog.ShowDialog()

        If result Then
            Me.CSVFilePath = openFileDialog.FileName

            ' FileName is taken from the full path here, before LoadCSV shortens CSVFilePath.
            Me.FileName = Path.GetFileName(CSVFilePath)

            LoadCSV()
        End If
    End Sub

    ''' <summary>
    ''' Startet den Import
    ''' </summary>
    Public Sub Start()

        ' A second call while a run is active returns without doing anything.
        If Not Me.IsBusy Then

            Me.IsBusy = True
            ' The Finally block resets IsBusy even if an exception escapes, so FullImportFinished
            ' is raised in every case.
            Try
            If Me.RealContent IsNot Nothing Then

                If Me.RealContent.Count > 0 Then

                    ' The progress maximum is counted in cells, not records, and so is the loop
                    ' variable passed against it.
                    Dim Maxprogress As Integer = Me.RealContent.Count

                    ' Failures from an earlier run are cleared so they are not retried again.
                    If Not Me.ErrorObjects Is Nothing Then
                        Me.ErrorObjects.Clear()
                    End If

                    Dim reihe As Integer = 0

                    Dim importBezeichner As String = "Betriebsverwaltung Import"

                    Dim sql As String = ""
                    Dim kundenNummer As String = ""
                    Dim kundenname As String = ""
                    Dim rechnungsdatum As DateTime

                    Dim plz As String = ""
                    Dim isNUm As Boolean = True

                    Dim ort As String = ""
                    Dim menge As String
                    Dim preis As String
                    Dim provision As String
                    Dim mengeSql As String = ""
                    Dim preisSql As String = ""
                    Dim provisionSql As String = ""
                    Dim zahlenGültig As Boolean
                    Dim kundenNummerWert As Long
                    Dim kundenNummerGültig As Boolean

                    Dim altatecNummer As String = "NULL"
                    Dim dtemp As DataTable
                    Dim importFehler As MonthImportModel
                    Dim importSQLErg As String
                    Dim zähler_ID As Long
                    ' The loop starts at cell 11 and steps DELTA + 10 = 11 cells per record, which
                    ' skips the first eleven cells. A record uses offsets 0 to 9, so offset 10 of
                    ' each record is never read. For example, the first record spans cells 11 to
                    ' 20 and the second starts at 22.
                    For reihe = 11 To Me.RealContent.Count Step DELTA + 10

                        ' This stops when a record's last used cell would lie past the list. With
                        ' 40 cells, the record at 11 ends at 20 and the one at 22 ends at 31,
                        ' while the record at 33 would need cell 42, so the loop exits.
                        If reihe + PROVISIONSSATZ_INDEX >= Me.RealContent.Count Then
                            Exit For
                        End If

                        ' Values are appended below in this column order. Nummer gets the counter,
                        ' Gruppe the label, Gruppennummer the customer number, Name1 the name and
                        ' Gruppennummer3 the address number. PLZ and Ort follow, then Datum gets
                        ' the current time, SonstigesMemo01 the user, SonstigesMemo02 the invoice
                        ' number and Datum2 the invoice date. SonstigesMemo03 and SonstigesMemo04
                        ' get the article number and text, and the three dbl columns get quantity,
                        ' price and commission rate.
                        sql = "INSERT INTO gruppen (Nummer,Gruppe,Gruppennummer,Name1,Gruppennummer3,PLZ,Ort,Datum,SonstigesMemo01,SonstigesMemo02,Datum2,SonstigesMemo03,SonstigesMemo04,dblSonstiges01,dblSonstiges02,dblSonstiges03) VALUES "
                        sql &= "("
                        ' A counter value is fetched for every record, including ones that are
                        ' rejected further down.
                        sql &= altatecClass.getZählerID("gruppen").ToString & ","
                        sql &= "'" & importBezeichner & "',"
                        kundenNummerWert = 0
                        ' The cell is trimmed and parsed as an invariant integer; for example, "
                        ' 10023 " gives 10023. Text such as "K-1" fails and leaves 0 in the
                        ' statement, but the row is then not executed.
                        kundenNummerGültig = Long.TryParse(RealContent(reihe + KUNDENNUMMER_INDEX).Trim, NumberStyles.Integer, CultureInfo.InvariantCulture, kundenNummerWert)
                        sql &= kundenNummerWert.ToString(CultureInfo.InvariantCulture) & ","
                        isNUm = True
                        plz = ""
                        ort = ""
                        ' Postal code and city share one cell. From five characters up, the first
                        ' five (trimmed) are the postal code and the rest is the city. For
                        ' example, "12345 Berlin" gives 12345 and Berlin, while "Ulm" is shorter
                        ' than five and goes wholly to the city.
                        If RealContent(reihe + PLZ_INDEX).Length > 1 Then
                            If RealContent(reihe + PLZ_INDEX).Length >= 5 Then
                                plz = RealContent(reihe + PLZ_INDEX).Substring(0, 5).Trim

                                ' Char.IsNumber accepts any Unicode numeric character. Any other
                                ' character clears the postal code, but the city still takes the
                                ' remainder.
                                For Each c In plz
                                    isNUm = Char.IsNumber(c)
                                    If isNUm = False Then
                                        plz = ""
                                        Exit For
                                    End If
                                Next
                                ort = RealContent(reihe + PLZ_INDEX).Substring(5, RealContent(reihe + PLZ_INDEX).Length - 5)
                            Else
                                ort = RealContent(reihe + PLZ_INDEX)
                            End If
                            If Not ort Is Nothing Then
                                ort = ort.Trim
                            Else
                                ort = RealContent(reihe + PLZ_INDEX)
                            End If
                        Else
                            ' An empty or one-character cell is used as the city unchanged, with
                            ' no postal code.
                            ort = RealContent(reihe + PLZ_INDEX)
                        End If

                        ' Adresse prüfen
                        kundenNummer = kundenNummerWert.ToString(CultureInfo.InvariantCulture)
                        altatecNummer = "NULL"
                        kundenname = ""

                        ' Only the MatchCode gets the upper-cased name. Name1 and FB1 keep the
                        ' cell as written.
                        If Not String.IsNullOrEmpty(RealContent(reihe + 1)) Then
                            kundenname = RealContent(reihe + 1).ToUpper
                        End If

                        ' Without a valid number no lookup happens, and the address number stays
                        ' NULL.
                        If kundenNummerGültig Then
                            ' The number is concatenated from the parsed Long, so it contains only
                            ' digits and possibly a sign.
                            dtemp = altatecClass.GetDataTable("SELECT ALTATECNummer,Kundennummer FROM adressen WHERE Kundennummer = " & kundenNummer, altatecClass.getDBConn(), "")
                        Else
                            dtemp = Nothing
                        End If
                        Try
                            If Not dtemp Is Nothing Then
                                If dtemp.Rows.Count > 0 Then
                                    ' When the customer number already exists, the first matching
                                    ' row's address number is reused.
                                    altatecNummer = dtemp.Rows(0)("ALTATECNummer").ToString
                                Else
                                    ' With no match a new address number is drawn. An empty result
                                    ' or "-1" counts as none, and then NULL is written.
                                    zähler_ID = altatecClass.getZählerID("Adressenzaehler")
                                    altatecNummer = zähler_ID.ToString

                                    If Not String.IsNullOrEmpty(altatecNummer) AndAlso altatecNummer <> "-1" AndAlso Not String.IsNullOrEmpty(altatecNummer) Then
                                        ' Adressgruppe comes from the caller. If it is Nothing,
                                        ' the concatenation yields empty quotes.
                                        importSQLErg = altatecClass.SQLExecute("INSERT INTO adressen (ALTATECNummer,MatchCode,Adressgruppe,Kundennummer,FB1,Land,PLZ,Ort,Angelegt_von,Angelegt_am) VALUES (" & altatecNummer & ",'" & MonthImportModel.SqlText(kundenname) & "','" & MonthImportModel.SqlText(Adressgruppe) & "'," & kundenNummer & ",'" & MonthImportModel.SqlText(RealContent(reihe + 1)) & "','DE','" & MonthImportModel.SqlText(plz) & "','" & MonthImportModel.SqlText(ort) & "','" & MonthImportModel.SqlText(altatecClass.Username) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')", "")

                                        ' The code treats an empty result text as success, and
                                        ' only then does the follow-up call run for the new
                                        ' address number.
                                        If String.IsNullOrEmpty(importSQLErg) Then
                                            'Gleich darauf ASP anwerfen
                                            altatecSET_ASP.Instance.sALTATECNummer = altatecNummer
                                            Call altatecSET_ASP.Instance.RunSaveASP()
                                        Else
                                            ' The row fails, and its retry below creates the address.
                                            kundenNummerGültig = False
                                        End If
                                    Else
                                        altatecNummer = "NULL"
                                    End If
                                End If
                            End If
                        Finally
                            ' The table is disposed even if the address insert throws.
                            If Not dtemp Is Nothing Then dtemp.Dispose()
                        End Try

                        sql &= "'" & MonthImportModel.SqlText(RealContent(reihe + 1)) & "',"
                        sql &= altatecNummer & ","
                        sql &= "'" & MonthImportModel.SqlText(plz) & "',"
                        sql &= "'" & MonthImportModel.SqlText(ort) & "',"
                        sql &= "'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "',"
                        sql &= "'" & MonthImportModel.SqlText(altatecClass.Username) & "',"
                        sql &= "'" & MonthImportModel.SqlText(RealContent(reihe + RECHNUNGSNUMMER_INDEX)) & "',"
                        rechnungsdatum = Nothing
                        Try
                            ' Date.Parse uses the current culture, and the time part is dropped by
                            ' the format. A cell that can't be parsed writes NULL.
                            rechnungsdatum = Date.Parse(Me.RealContent(reihe + RECHNUNGSDATUM_INDEX))
                            sql &= "'" & rechnungsdatum.ToString("yyyy-MM-dd 00:00:00") & "',"
                        Catch ex As Exception
                            sql &= "NULL,"
                        End Try

                        sql &= "'" & MonthImportModel.SqlText(RealContent(reihe + ARTIKELNUMMER_INDEX)) & "',"
                        sql &= "'" & MonthImportModel.SqlText(RealContent(reihe + ARTIKELBEZEICHNUNG_INDEX)) & "',"

                        menge = Me.RealContent(reihe + MENGE_INDEX)

                        If String.IsNullOrEmpty(menge) Then
                            ' Assigning the number 0 to these String variables stores the text
                            ' "0", so empty cells become zero, not NULL.
                            menge = 0
                        End If

                        preis = Me.RealContent(reihe + VKNETTO_INDEX)

                        If String.IsNullOrEmpty(preis) Then
                            preis = 0
                        End If

                        provision = Me.RealContent(reihe + PROVISIONSSATZ_INDEX)

                        If String.IsNullOrEmpty(provision) Then
                            provision = 0
                        End If

                        ' Each SqlZahl call sits left of AndAlso, so all three always run and all
                        ' three outputs get set even after an earlier failure.
                        zahlenGültig = SqlZahl(menge, mengeSql)
                        zahlenGültig = SqlZahl(preis, preisSql) AndAlso zahlenGültig
                        zahlenGültig = SqlZahl(provision, provisionSql) AndAlso zahlenGültig

                        ' A value that failed to parse appears here as NULL, but such a row is not
                        ' executed.
                        sql &= "" & mengeSql & ","
                        sql &= "" & preisSql & ","
                        sql &= "" & provisionSql

                        sql &= ");"

                        ' Der eigentlichen SQL Insert 

                        If kundenNummerGültig AndAlso zahlenGültig Then
                            importSQLErg = altatecClass.SQLExecute(sql, "")
                        Else
                            ' This text is also used when the customer number or the address
                            ' insert was the cause.
                            importSQLErg = "Ungültiger Zahlenwert, Rechnungsnummer: " & RealContent(reihe + RECHNUNGSNUMMER_INDEX)
                        End If

                        ' A non-empty result is treated as failure: the message is shown and the
                        ' row is stored for the retry pass.
                        If Not String.IsNullOrEmpty(importSQLErg) Then
                            GUIMessenger.Instance.RegisterMessage(Me, importSQLErg)

                            importFehler = New MonthImportModel

                            With importFehler
                                .ImportName = importBezeichner
                                Try
                                    ' Kundennummer is an Integer, so the trimmed text is converted
                                    ' implicitly. Text that is not numeric or exceeds Integer
                                    ' range throws and stores -999999, and Insert skips the
                                    ' address lookup for that value.
                                    .Kundennummer = RealContent(reihe + 0).Trim
                                Catch ex As Exception
                                    .Kundennummer = -999999
                                End Try

                                .Kundenname = Me.RealContent(reihe + 1)
                                .PLZ = plz
                                .Ort = ort
                                .AngelegtAm = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                .AngelegtVon = altatecClass.Username
                                .Rechnungsnummer = RealContent(reihe + 3)
                                .Rechnungsdatum = RealContent(reihe + 4)
                                .Artikelnummer = Me.RealContent(reihe + ARTIKELNUMMER_INDEX)
                                .Artikelbezeichnung = Me.RealContent(reihe + ARTIKELBEZEICHNUNG_INDEX)
                                ' IsNumeric and CDbl follow the current culture, unlike SqlZahl.
                                ' Values they reject become 0, so the retry writes 0 where the
                                ' first attempt had NULL.
                                .Menge = If(IsNumeric(menge), CDbl(menge), 0)
                                .VKNetto = If(IsNumeric(preis), CDbl(preis), 0)
                                .Provisionssatz = If(IsNumeric(provision), CDbl(provision), 0)

                            End With
                            Me.ErrorObjects.Add(importFehler)
                        End If


                        System.Threading.Thread.Sleep(1)
                        ' Progress is the cell index over the cell count. The record at 11 of 40
                        ' cells gives 27.5, which rounds to 28.
                        TellProcessBar(reihe, Maxprogress)
                        ' Each record reports its name cell, article text and invoice number.
                        GUIMessenger.Instance.RegisterMessage(Me, Me.RealContent(reihe + 1) & " / " & RealContent(reihe + 6) & " / Rechnungsnummer:  " & RealContent(reihe + 3))


                        sql = String.Empty
                    Next


                    'Falls mal fehler bei der insert war blöd aber ist so 

                    If ErrorObjects.Count > 0 Then
                        ' Each stored row is inserted again through its own Insert, which repeats
                        ' the address lookup or creation. After a failure it waits 100 ms and
                        ' tries once more, and the second result is not checked.
                        For Each fehlerObj In ErrorObjects

                            importSQLErg = fehlerObj.Insert()

                            If Not String.IsNullOrEmpty(importSQLErg) Then
                                GUIMessenger.Instance.RegisterMessage(Me, importSQLErg)
                                Threading.Thread.Sleep(100)
                                fehlerObj.Insert()
                            End If
                        Next
                    End If


                End If
            End If

            Finally
            ' This runs whether the content was empty, the import completed or an exception
            ' escaped.
            Me.IsBusy = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Zeigt den Fortschritt in der progressbar an
    ''' </summary>
    Sub TellProcessBar(ByVal P As Long, ByVal PMax As Long)

        Dim ttal As Double = Convert.ToDouble(P)
        Dim vTall As Double = Convert.ToDouble(PMax)
        Dim Ergeb As Double = 100
        ' If either value is zero the result stays at 100, so the first record at cell 0 would
        ' show full progress.
        If ttal <> 0 And vTall <> 0 Then Ergeb = (ttal / vTall) * 100

        ' Convert.ToInt32 rounds halves to the nearest even number, so 27.5 becomes 28 and 26.5
        ' becomes 26.
        Dim ErgebInt As Integer = Convert.ToInt32(Ergeb)

        ProgressMessenger.Instance.ChangeProcess(Me, ErgebInt)
    End Sub

    ''' <summary>
    ''' Wandelt einen Zahlenwert aus der CSV Datei in ein SQL Zahlenliteral um
    ''' </summary>
    Private Shared Function SqlZahl(ByVal value As String, ByRef sqlWert As String) As Boolean
        Dim zahl As Decimal
        ' Commas become points before an invariant Float parse, so "12,5" gives 12.5. "1.234,5"
        ' becomes "1.234.5", which fails and yields NULL and False.
        If value IsNot Nothing AndAlso Decimal.TryParse(value.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, zahl) Then
            ' Invariant formatting keeps the decimal point, so the literal is valid in the SQL
            ' text regardless of the system culture.
            sqlWert = zahl.ToString(CultureInfo.InvariantCulture)
            Return True
        End If
        sqlWert = "NULL"
        Return False
    End Function

#End Region

#Region "PRIVATE METHODS"

    ''' <summary>
    ''' EventHandler welcher bei Änderung einer Property die UI mitführt
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Triggert den Bingen EventHandler und führt die View mit
    ''' </summary>
    ''' <param name="propertyName">Der Name der Eigenschaft welche geändert wurde</param>
    Private Sub NotifyPropertyChanged(ByVal propertyName As String)

        ' The view refreshes whichever binding has the given property name.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

End Class
