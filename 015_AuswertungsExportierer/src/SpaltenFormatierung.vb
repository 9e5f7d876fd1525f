Imports System.Collections.Generic
Imports AuswertungsExportierer.Auswertungen
''' <summary>
''' Excel formatting settings for one output column of an Auswertung, kept as one row per column in
''' auswertungen_column and read back by getFormat.
''' </summary>
Public Class SpaltenFormatierung


#Region "Felder"
    ''' <summary>
    ''' soll zu spalten konvertieren
    ''' </summary>
    Private columnDictionary As New Dictionary(Of Short, Char) From {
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


#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' These defaults stay in effect for every field whose database column is NULL, because
    ''' getFormat only assigns non-NULL values; Formatierung and Hintergrundfarbe get no default and
    ''' stay Nothing.
    ''' </summary>
    Public Sub New()
        Spaltenbreite = 20
        Ausrichtung = HorizontalAusrichtung.Links
        Schriftfarbe = "#000000"
        Schriftgroesse = 12
        DatenTyp = ExcelTypen.Standard
    End Sub

#End Region

#Region "Properties"

    Private _ueberschrift As String
    Public Property Ueberschrift() As String
        Get
            Return _ueberschrift
        End Get
        Set(ByVal value As String)
            _ueberschrift = value
        End Set
    End Property

    Private _Spaltenbreite As Double
    Public Property Spaltenbreite() As Double
        Get
            Return _Spaltenbreite
        End Get
        Set(ByVal value As Double)
            _Spaltenbreite = value
        End Set
    End Property

    Private _Formatierung As String
    Public Property Formatierung() As String
        Get
            Return _Formatierung
        End Get
        Set(ByVal value As String)
            _Formatierung = value
        End Set
    End Property

    Private _Ausrichtung As HorizontalAusrichtung
    Public Property Ausrichtung() As HorizontalAusrichtung
        Get
            Return _Ausrichtung
        End Get
        Set(ByVal value As HorizontalAusrichtung)
            _Ausrichtung = value
        End Set
    End Property


    Private _Schriftfarbe As String
    Public Property Schriftfarbe() As String
        Get
            Return _Schriftfarbe
        End Get
        Set(ByVal value As String)
            _Schriftfarbe = value
        End Set
    End Property


    Private _Hintergrundfarbe As String
    Public Property Hintergrundfarbe() As String
        Get
            Return _Hintergrundfarbe
        End Get
        Set(ByVal value As String)
            _Hintergrundfarbe = value
        End Set
    End Property


    Private _Schriftgroesse As Integer
    Public Property Schriftgroesse() As Integer
        Get
            Return _Schriftgroesse
        End Get
        Set(ByVal value As Integer)
            _Schriftgroesse = value
        End Set
    End Property

    Private _DatenTyp As ExcelTypen
    Public Property DatenTyp() As ExcelTypen
        Get
            Return _DatenTyp
        End Get
        Set(ByVal value As ExcelTypen)
            _DatenTyp = value
        End Set
    End Property


    Private _spaltenName As String
    Public Property SpaltenName() As String
        Get
            ' A name that altatecClass.isNumeric accepts is treated as a zero-based column index
            ' and returned as letters, e.g. "2" gives "C" and "27" gives "AB"; because saveFormat
            ' reads this getter, such names reach the database as letters.
            If brinoFen.altatecClass.isNumeric(_spaltenName) Then
                Return getLetterCombination(CInt(_spaltenName))
            Else
                Return _spaltenName
            End If
        End Get
        Set(ByVal value As String)
            _spaltenName = value
        End Set
    End Property

    Private _AuswertungsNummer As Long

    Public Property AuswertungsNummer() As Long
        Get
            Return _AuswertungsNummer
        End Get
        Set(ByVal value As Long)
            _AuswertungsNummer = value
        End Set
    End Property

    Private _Nummer As Long
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
        End Set
    End Property

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Number of letters A to Z in columnDictionary; getLetterCombination splits an index into two
    ''' base-26 digits with it.
    ''' </summary>
    Private base As Integer = 26

    ''' <summary>
    ''' Removes every stored column format of the given Auswertung in one statement; a non-empty
    ''' text returned by SQLExecute is treated as an error message and shown in a dialog rather than
    ''' thrown.
    ''' </summary>
    Public Shared Sub DeleteFormatSettings(ByVal auswertung As Auswertung)

        Dim result = brinoFen.altatecClass.SQLExecute("DELETE" & " FROM auswertungen_column " & "WHERE auswertungen_id" & " = " & auswertung.Nummer & ";", "")
        If Not String.IsNullOrEmpty(result) Then
            brinoFen.altatecClass.MsgBox2("ein Fehler ist aufgetreten:" & vbNewLine & vbNewLine & result, Windows.MessageBoxButton.OK, "Achtung", Windows.MessageBoxImage.Information, Windows.MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes all ten settings as one row; Ausrichtung and DatenTyp go in as their enum numbers,
    ''' which getFormat turns back with CInt. Insert creates a new row, any other CommitType updates
    ''' the row whose Nummer matches, so Nummer must come from an earlier load when updating.
    ''' </summary>
    Public Sub saveFormat(ByVal commit As CommitType)
        Dim sql As New brinoFen.SQLManager
        sql.Add("L", "auswertungen_id", AuswertungsNummer)
        sql.Add("T", "column_spaltenname", SpaltenName)
        sql.Add("DO", "column_breite", Spaltenbreite)
        sql.Add("T", "column_title", Ueberschrift)
        sql.Add("T", "column_format", Formatierung)
        sql.Add("L", "column_ausrichtung", Ausrichtung)
        sql.Add("T", "column_schrift_color", Schriftfarbe)
        sql.Add("L", "column_schrift_size", Schriftgroesse)
        sql.Add("T", "column_background_color", Hintergrundfarbe)
        sql.Add("L", "column_type", DatenTyp)
        If commit = CommitType.Insert Then
            sql.Insert("auswertungen_column")
        Else
            sql.Update("auswertungen_column", "Nummer", Nummer)
        End If
    End Sub


    ''' <summary>
    ''' Turns a zero-based column index into an Excel column name of one or two letters: 0 gives A,
    ''' 25 gives Z, 26 gives AA, 701 gives ZZ. Indices from 702 up would need three letters and
    ''' yield an empty string; a negative index finds no dictionary key and the lookup throws.
    ''' </summary>
    Function getLetterCombination(ByVal number As Integer) As String
        Dim result As String = ""
        Dim columnNumbers As New List(Of Integer)

        If number < 702 Then
            ' Leading digit: 27 / 26 truncates to 1; the trailing digit is the remainder, 27 - 1 *
            ' 26 = 1.
            columnNumbers.Add(Math.Truncate((number / base)))
            columnNumbers.Add(number - (columnNumbers(0) * base))

            ' Only indices of 26 and above get a leading letter; that digit counts from 1, so it
            ' is shifted down by one to map 1 to A, and with the trailing 1 mapping to B, 27
            ' becomes AB.
            If number >= base Then
                result &= columnDictionary(columnNumbers(0) - 1)
            End If

            result &= columnDictionary(columnNumbers.Last())


            columnNumbers.Clear()
        End If


        Return result

    End Function

    ''' <summary>
    ''' Builds one SpaltenFormatierung per stored row of the Auswertung, in the order the database
    ''' returns them.
    ''' </summary>
    Public Shared Function getFormat(ByVal auswertung As Auswertung) As List(Of SpaltenFormatierung)
        Dim result As New List(Of SpaltenFormatierung)
        Dim errtxt As String = ""

        Dim Daten As DataTable = brinoFen.altatecClass.getDataTable("SELECT Nummer, auswertungen_id, column_spaltenname, column_breite, column_title, column_format, column_ausrichtung, column_schrift_color, column_schrift_size, column_background_color, column_type " &
                                                                    "FROM auswertungen_column " &
                                                                    "WHERE auswertungen_id" & " = " & auswertung.Nummer, errtxt, "")

        For Each Zeile As DataRow In Daten.Rows

            Dim zw As New SpaltenFormatierung
            ' Each assignment is guarded, so NULL columns leave the constructor defaults in place
            ' instead of failing the conversion.
            If Not IsDBNull(Zeile("Nummer")) Then zw.Nummer = Zeile("Nummer")
            If Not IsDBNull(Zeile("auswertungen_id")) Then zw.AuswertungsNummer = Zeile("auswertungen_id")
            If Not IsDBNull(Zeile("column_spaltenname")) Then zw.SpaltenName = Zeile("column_spaltenname")
            If Not IsDBNull(Zeile("column_breite")) Then zw.Spaltenbreite = Zeile("column_breite")
            If Not IsDBNull(Zeile("column_title")) Then zw.Ueberschrift = Zeile("column_title")
            If Not IsDBNull(Zeile("column_format")) Then zw.Formatierung = Zeile("column_format")
            ' The integer codes written by saveFormat convert back to enum values here, the same
            ' way as DatenTyp below.
            If Not IsDBNull(Zeile("column_ausrichtung")) Then zw.Ausrichtung = CInt(Zeile("column_ausrichtung"))
            If Not IsDBNull(Zeile("column_schrift_color")) Then zw.Schriftfarbe = Zeile("column_schrift_color")
            If Not IsDBNull(Zeile("column_schrift_size")) Then zw.Schriftgroesse = CInt(Zeile("column_schrift_size"))
            If Not IsDBNull(Zeile("column_background_color")) Then zw.Hintergrundfarbe = Zeile("column_background_color")
            If Not IsDBNull(Zeile("column_type")) Then zw.DatenTyp = CInt(Zeile("column_type"))

            result.Add(zw)

        Next
        ' Callers get Nothing, not an empty list, when the Auswertung has no stored formats, and
        ' must check for it.
        If result.Count > 0 Then
            Return result
        Else
            Return Nothing
        End If

    End Function


#End Region

End Class
