' Describes how one column of an Auswertung is laid out in Excel output: heading, width, number
' format, colours, font size, data type, alignment, sum row and its SQL. These settings are stored
' in the table auswertungen_column. getFormat loads every row of one Auswertung ordered by Nummer.
' saveFormat inserts or updates a single row through SQLManager, and DeleteFormatSettings clears
' all rows of an Auswertung before they are saved again. getColumnID finds a row by
' auswertungen_id and column name, which is how an insert learns its new Nummer.
' getLetterCombination turns zero-based column indices into Excel letters for numeric SpaltenName
' values. getFieldLimit derives a suggested width from a field's declared length.
Imports brinoFen

<Serializable()>
Public Class SpaltenFormatierung
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Maps zero-based indices 0 to 25 to the letters A to Z; getLetterCombination uses it for both
    ''' letters of a column name.
    ''' </summary>
    Private Shared columnDictionary As Generic.Dictionary(Of Int16, Char) = New Generic.Dictionary(Of Int16, Char)() From
    {
            {0, "A"},
            {1, "B"},
            {2, "C"},
            {3, "D"},
            {4, "E"},
            {5, "F"},
            {6, "G"},
            {7, "H"},
            {8, "I"},
            {9, "J"},
            {10, "K"},
            {11, "L"},
            {12, "M"},
            {13, "N"},
            {14, "O"},
            {15, "P"},
            {16, "Q"},
            {17, "R"},
            {18, "S"},
            {19, "T"},
            {20, "U"},
            {21, "V"},
            {22, "W"},
            {23, "X"},
            {24, "Y"},
            {25, "Z"}
    }

    ''' <summary>
    ''' Die Version dieser Klasse
    ''' </summary>
    Public Const VERSION As Long = 0

    Private _ueberschrift As String
    Public Property Ueberschrift As String
        Get
            Return _ueberschrift
        End Get
        Set(value As String)
            _ueberschrift = value
        End Set
    End Property

    ''' <summary>
    ''' The default width of 20 matches the starting value of STANDARD_BREITE.
    ''' </summary>
    Private _Spaltenbreite As Double = 20
    Public Property Spaltenbreite As Double
        Get
            Return _Spaltenbreite
        End Get
        Set(value As Double)
            _Spaltenbreite = value
        End Set
    End Property

    Private _Formatierung As String
    Public Property Formatierung As String
        Get
            Return _Formatierung
        End Get
        Set(ByVal value As String)
            _Formatierung = value
        End Set
    End Property

    Private _SQLSpaltenname As String
    Public Property SQLSpaltenname As String
        Get
            Return _SQLSpaltenname
        End Get
        Set(ByVal value As String)
            _SQLSpaltenname = value
        End Set
    End Property

    Private _schriftfarbe As String
    Public Property Schriftfarbe As String
        Get
            Return _schriftfarbe
        End Get
        Set(value As String)
            _schriftfarbe = value
            ' Of the formatting properties, only the two colours raise PropertyChanged.
            myPropertyChanged("Schriftfarbe")
        End Set
    End Property

    Private _hintergrundfarbe As String
    Public Property Hintergrundfarbe As String
        Get
            Return _hintergrundfarbe
        End Get
        Set(value As String)
            _hintergrundfarbe = value
            myPropertyChanged("Hintergrundfarbe")
        End Set
    End Property

    Private _Schriftgroesse As Integer = 10
    Public Property Schriftgroesse As Integer
        Get
            Return _Schriftgroesse
        End Get
        Set(value As Integer)
            _Schriftgroesse = value
        End Set
    End Property

    Private _datentyp As ExcelTypen = ExcelTypen.Standard
    Public Property DatenTyp As ExcelTypen
        Get
            Return _datentyp
        End Get
        Set(value As ExcelTypen)
            _datentyp = value

            ' A date column without a format gets day.month.year. A format that is already set is
            ' kept, so the order of assignment matters: getFormat sets Formatierung before
            ' DatenTyp, so a stored format wins.
            If String.IsNullOrEmpty(Formatierung) AndAlso _datentyp = ExcelTypen.Datum Then
                Formatierung = "dd.MM.yyyy"
            End If
        End Set
    End Property

    Private _ausrichtung As HorizontalAusrichtung = HorizontalAusrichtung.Keine
    Public Property Ausrichtung As HorizontalAusrichtung
        Get
            ' This branch has no effect, so the getter always returns the stored value. Keine can
            ' only come back if the setter was never called, because the setter replaces Keine.
            If _ausrichtung = HorizontalAusrichtung.Keine Then
                If _datentyp = ExcelTypen.Zahl Or _datentyp = ExcelTypen.Bruch Then
                End If
            End If
            Return _ausrichtung
        End Get
        Set(value As HorizontalAusrichtung)
            ' Keine is resolved once, at set time, against the current data type: Zahl or Bruch
            ' gives Rechts, every other type gives Links. DatenTyp must therefore be set first,
            ' and a later change of DatenTyp does not recompute the alignment.
            If value = HorizontalAusrichtung.Keine Then
                If _datentyp = ExcelTypen.Zahl Or _datentyp = ExcelTypen.Bruch Then
                    _ausrichtung = HorizontalAusrichtung.Rechts
                Else
                    _ausrichtung = HorizontalAusrichtung.Links
                End If
            Else
                _ausrichtung = value
            End If
        End Set
    End Property

    Private _spaltenName As String
    Public Property SpaltenName As String
        Get
            ' A numeric stored name is returned as Excel letters, e.g. "3" gives "D" and "27"
            ' gives "AB"; any other text is returned unchanged.
            If (IsNumeric(_spaltenName)) Then
                Return getLetterCombination(_spaltenName)
            Else
                Return _spaltenName
            End If
        End Get
        Set(value As String)
            _spaltenName = value
        End Set
    End Property

    Private _AuswertungsNummer As Long
    Public Property AuswertungsNummer As Long
        Get
            Return _AuswertungsNummer
        End Get
        Set(value As Long)
            _AuswertungsNummer = value
        End Set
    End Property

    Private _Nummer As Long
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
        End Set
    End Property

    ''' <summary>
    ''' A shared, changeable default that getFieldLimit falls back to; the Catch branch there
    ''' returns a literal 20 instead.
    ''' </summary>
    Public Shared Property STANDARD_BREITE As Integer = 20


    Private _SQL As String = ""
    Public Property SQL As String
        Get
            Return _SQL
        End Get
        Set(ByVal value As String)
            _SQL = value
        End Set
    End Property

    Private _HatSummenFeld As Boolean = False
    ''' <summary>
    ''' Definiert ob für diese spalte eine Summenzeile gesetzt werden soll
    ''' </summary>
    Public Property HatSummenFeld As Boolean
        Get
            Return _HatSummenFeld
        End Get
        Set(ByVal value As Boolean)
            _HatSummenFeld = value
        End Set
    End Property

    ''' <summary>
    ''' Löscht alle Exceleinstellung einer Auswertung zur neuspeicherung
    ''' </summary>
    Public Shared Sub DeleteFormatSettings(auswertung As Auswertungen.Auswertung)
        ' Removes every stored column of the Auswertung, identified by its Nummer, so a following
        ' series of inserts rewrites the whole set.
        SQLExecute("DELETE FROM auswertungen_column WHERE auswertungen_id = " & auswertung.Nummer & ";", "", False)
    End Sub

    ''' <summary>
    ''' Speichert die Formatierung dieser Spalte
    ''' </summary>
    ''' <param name="commit"></param>
    ''' <returns>SpaltenId wenn insert</returns>
    ''' <remarks>-1 wenn insert fehlgeschlagen</remarks>
    Public Function saveFormat(ByVal commit As CommitType) As Long
        ' An update without a known Nummer first looks the row up by Auswertung and column name.
        ' If no row matches, Nummer becomes -1 and the update is addressed to -1.
        If commit = CommitType.Update And Nummer = 0 Then
            Nummer = getColumnID()
        End If

        Dim manager As New SQLManager
        manager.Add("L", "auswertungen_id", AuswertungsNummer)
        ' SpaltenName is read through its getter, so a numeric stored name is saved as letters;
        ' Ausrichtung and DatenTyp are likewise saved as their getter values.
        manager.Add("T", "column_spaltenname", SpaltenName)
        manager.Add("DO", "column_breite", Spaltenbreite)
        manager.Add("T", "column_title", Ueberschrift)
        manager.Add("T", "column_format", Formatierung)
        manager.Add("T", "column_schrift_color", Schriftfarbe)
        manager.Add("L", "column_schrift_size", Schriftgroesse)
        manager.Add("T", "column_background_color", Hintergrundfarbe)
        manager.Add("L", "column_type", DatenTyp)
        manager.Add("L", "column_ausrichtung", Ausrichtung)
        manager.Add("J", "SummeJN", HatSummenFeld)
        ' The column name is backtick-quoted here and in the SELECT of getFormat.
        manager.Add("T", "`SQL`", SQL)
        manager.Add("T", "column_sql", SQLSpaltenname)

        If commit = CommitType.Insert Then
            'Insert
            manager.Insert("auswertungen_column")
            ' The new id is found by matching Auswertung and column name. It is -1 when nothing
            ' matches, and it is the first row the query returns when several rows share that
            ' name.
            Return getColumnID()
        Else
            'Update
            manager.Update("auswertungen_column", "Nummer", Nummer)
            ' Updates always return -1; only the insert path yields an id.
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Sucht diesen Datensatz nach einen Insert heraus
    ''' </summary>
    ''' <returns>ColumID</returns>
    Public Function getColumnID() As Long
        Dim query As String = "SELECT Nummer FROM auswertungen_column " _
            & "WHERE auswertungen_id = " & AuswertungsNummer & " AND " _
            & "column_spaltenname = '" & Replace(Replace(SpaltenName, "\", "\\"), "'", "''") & "';"
        Dim fehler As String = ""
        Dim tbl As DataTable = getDataTable(query, fehler, "")

        If Not tbl Is Nothing AndAlso tbl.Rows.Count > 0 Then
            ' First column of the first row, which is Nummer, returned as the column id.
            Return tbl(0)(0)
        Else
            Return -1
        End If
    End Function

    Private Const base As Integer = 26

    ''' <summary>
    ''' Übersetzt Spalten Nummern in Buchstabenkombinationen
    ''' </summary>
    Public Shared Function getLetterCombination(ByVal number As Int32) As String
        Dim retVal As String = ""

        Dim ordi As New Generic.List(Of Int32)

        ' Covers indexes 0 to 701, i.e. A to ZZ. Index 702 and above returns an empty string.
        If number < base * base + base Then 'Greifen nur Buchstabenkombis in der gültigen Spaltenanzahl Spalten 
            ' Splits the index into a leading and a trailing digit in base 26. For 27 the digits
            ' are 1 and 1; because 27 >= 26, the leading letter uses index 0 and gives "AB". For 5
            ' only "F" is produced, and 701 gives digits 26 and 25, i.e. "ZZ".
            ordi.Add(number \ base)
            ordi.Add(number - ordi(0) * base)

            If number >= base Then
                retVal &= columnDictionary(ordi(0) - 1)
            End If
            retVal &= columnDictionary(ordi(ordi.Count - 1))

            ordi.Clear()
        End If
        Return retVal
    End Function

    Public Shared Function getFormat(ByVal auswertung As Auswertungen.Auswertung) As Generic.List(Of SpaltenFormatierung)

        ' Returns Nothing for a missing Auswertung, or for one with Nummer 0 and no Beschreibung.
        ' With Nummer 0 and a Beschreibung, the query still runs with id 0.
        If (auswertung Is Nothing OrElse (auswertung.Nummer = 0 And String.IsNullOrEmpty(auswertung.Beschreibung))) Then Return Nothing

        Dim result As New Generic.List(Of SpaltenFormatierung)
        Dim fehler As String = ""
        Dim tbl As DataTable = getDataTable("SELECT Nummer, auswertungen_id, column_spaltenname, column_breite, column_title, column_format, column_ausrichtung, column_schrift_color, column_schrift_size, column_background_color, column_type, SummeJN, `SQL`, column_sql FROM auswertungen_column " _
                                            & "WHERE auswertungen_id = " & auswertung.Nummer & " ORDER BY Nummer;", fehler, "")
        ' Callers receive Nothing both for a failed query and, further down, for an Auswertung
        ' without stored columns; an empty list is never returned.
        If tbl Is Nothing Then Return Nothing
        For Each row As DataRow In tbl.Rows
            Dim col As New SpaltenFormatierung

            ' Each field is checked for NULL, so missing values leave the defaults: width 20, font
            ' size 10 and type Standard.
            If Not IsDBNull(row("Nummer")) Then col.Nummer = row("Nummer")
            If Not IsDBNull(row("auswertungen_id")) Then col.AuswertungsNummer = row("auswertungen_id")
            If Not IsDBNull(row("column_spaltenname")) Then col.SpaltenName = row("column_spaltenname")
            If Not IsDBNull(row("column_breite")) Then col.Spaltenbreite = row("column_breite")
            If Not IsDBNull(row("column_title")) Then col.Ueberschrift = row("column_title")
            If Not IsDBNull(row("column_format")) Then col.Formatierung = row("column_format")
            If Not IsDBNull(row("column_schrift_color")) Then col.Schriftfarbe = row("column_schrift_color")
            If Not IsDBNull(row("column_schrift_size")) Then col.Schriftgroesse = row("column_schrift_size")
            If Not IsDBNull(row("column_background_color")) Then col.Hintergrundfarbe = row("column_background_color")
            ' The stored number is converted to ExcelTypen. Because Formatierung was set just
            ' before, the date default only applies when no format was stored.
            If Not IsDBNull(row("column_type")) Then col.DatenTyp = row("column_type")
            If Not IsDBNull(row("SummeJN")) Then col.HatSummenFeld = row("SummeJN")
            If Not IsDBNull(row("SQL")) Then col.SQL = row("SQL")
            If Not IsDBNull(row("column_sql")) Then col.SQLSpaltenname = row("column_sql")
            ' Alignment is set last so that a stored Keine is resolved against the data type
            ' loaded above.
            If Not IsDBNull(row("column_ausrichtung")) Then col.Ausrichtung = row("column_ausrichtung")

            result.Add(col)
        Next


        If result.Count > 0 Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Captures the digits directly between parentheses, without the parentheses themselves, e.g.
    ''' "45" from "varchar(45)".
    ''' </summary>
    Private Shared paraRegex As New System.Text.RegularExpressions.Regex("(?<=\()[0-9]+(?=\))")

    ''' <summary>
    ''' Versucht die Feldlänge eines Spaltennamens zu erfahren.
    ''' Rückgabewert ist max. 400 und min. 15
    ''' Im Fehlerfall wird default 20 zurückgegeben
    ''' </summary>
    Public Shared Function getFieldLimit(fieldName As String, tableName As String) As Integer
        Try
            Dim table As String = ""
            Dim field As String = ""

            fieldName = fieldName.Trim
            tableName = tableName.Trim

            ' If tableName has no space, it is used as is and the field is the last dot segment of
            ' fieldName. Otherwise both the table and the field are taken from a dotted fieldName,
            ' e.g. "kunden.name" gives table kunden and field name. When neither case applies,
            ' table stays empty.
            If Not tableName.Contains(" ") Then
                table = tableName

                If fieldName.Contains(".") Then
                    Dim splits As String() = fieldName.Split(".")
                    field = splits(splits.Length - 1)
                Else
                    field = fieldName
                End If
            ElseIf fieldName.Contains(".") Then
                Dim splits As String() = fieldName.Split(".")
                table = splits(0)
                field = splits(splits.Length - 1)
            End If

            Dim query As String
            query = "SHOW FIELDS FROM " & table & " " _
                & "WHERE field Like '" & Replace(Replace(field, "\", "\\"), "'", "''") & "';"

            Dim fehler As String = ""
            Dim tbl As DataTable = getDataTable(query, fehler, "")

            If Not tbl Is Nothing AndAlso tbl.Rows.Count > 0 Then
                ' The second column of a SHOW FIELDS row is the type text, such as varchar(255).
                Dim Limit As String = tbl(0)(1)

                Dim matches As System.Text.RegularExpressions.MatchCollection = paraRegex.Matches(Limit)
                If matches.Count > 0 Then
                    Dim num = Convert.ToInt32(matches(0).Value)
                    ' Accepts 16 to 400. For example, varchar(255) gives 255, while int(11) falls
                    ' back to STANDARD_BREITE because 11 is not above 15. decimal(10,2) has no
                    ' match at all and reaches the fallback further down.
                    If num <= 400 And num > 15 Then
                        Return num
                    Else
                        Return STANDARD_BREITE
                    End If
                End If
            End If

            Return STANDARD_BREITE

        Catch ex As Exception
            ' Also reached when fieldName or tableName is Nothing, because Trim fails on a null
            ' string.
            Return 20
        End Try
    End Function


    ''' <summary>
    ''' Public, so outside code can raise a notification for any property name, not only the colour
    ''' properties.
    ''' </summary>
    Public Sub myPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub
End Class
