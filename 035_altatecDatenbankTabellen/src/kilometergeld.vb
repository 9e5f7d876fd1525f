Imports altatec.Database.MySql
Imports altatec.Database

Public Class kilometergeld
    Inherits MVVM.EntitieBase
#Region "Felder"
    ''' <summary>
    ''' Starts at -1 to mark a record that has no number yet; Update replaces -1 with the next value
    ''' from ZählerID before inserting, so a new object must not be given a number by hand unless
    ''' that number is meant to be used.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Datum As DateTime
    Private _Kilometer As String
    Private _Betrag As Double
    Private _Ort As String
    Private _Kundennummer As Long
    Private _Mitarbeiter As String
    Private _Beschreibung As String
    Private _Projektnummer As String
    Private _TStamp As DateTime
    Private _Gedruckt As Integer


#End Region

#Region "Konstruktoren"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills every field directly, so no NotifyPropertyChanged events are raised while the object
    ''' is built.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal datum As DateTime, ByVal kilometer As String, ByVal betrag As Double, ByVal ort As String, ByVal kundennummer As Long, ByVal mitarbeiter As String, ByVal beschreibung As String, ByVal projektnummer As String, ByVal tstamp As DateTime, ByVal gedruckt As Integer)
        _Nummer = nummer
        _Datum = datum
        _Kilometer = kilometer
        _Betrag = betrag
        _Ort = ort
        _Kundennummer = kundennummer
        _Mitarbeiter = mitarbeiter
        _Beschreibung = beschreibung
        _Projektnummer = projektnummer
        _TStamp = tstamp
        _Gedruckt = gedruckt
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each property setter stores the value and then raises NotifyPropertyChanged with the
    ''' property name, so bound views refresh after each assignment.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property Datum As DateTime
        Get
            Return _Datum
        End Get
        Set(value As DateTime)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property Kilometer As String
        Get
            Return _Kilometer
        End Get
        Set(value As String)
            _Kilometer = value
            NotifyPropertyChanged("Kilometer")
        End Set
    End Property

    Public Property Betrag As Double
        Get
            Return _Betrag
        End Get
        Set(value As Double)
            _Betrag = value
            NotifyPropertyChanged("Betrag")
        End Set
    End Property

    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort")
        End Set
    End Property

    Public Property Kundennummer As Long
        Get
            Return _Kundennummer
        End Get
        Set(value As Long)
            _Kundennummer = value
            NotifyPropertyChanged("Kundennummer")
        End Set
    End Property

    Public Property Mitarbeiter As String
        Get
            Return _Mitarbeiter
        End Get
        Set(value As String)
            _Mitarbeiter = value
            NotifyPropertyChanged("Mitarbeiter")
        End Set
    End Property

    Public Property Beschreibung As String
        Get
            Return _Beschreibung
        End Get
        Set(value As String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Projektnummer As String
        Get
            Return _Projektnummer
        End Get
        Set(value As String)
            _Projektnummer = value
            NotifyPropertyChanged("Projektnummer")
        End Set
    End Property

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property Gedruckt As Integer
        Get
            Return _Gedruckt
        End Get
        Set(value As Integer)
            _Gedruckt = value
            NotifyPropertyChanged("Gedruckt")
        End Set
    End Property

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Runs a SELECT on kilometergeld and turns each returned row into a new kilometergeld, tagged
    ''' with the given Datenbank; when the query returns no rows, the result is an empty collection.
    ''' </summary>
    Function Getkilometergeld(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of kilometergeld)
        Dim Lista As New ObjectModel.ObservableCollection(Of kilometergeld)
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Column names are upper-cased and any table prefix is removed only for matching in the
        ' loop below, while the SQL still uses sFelder unchanged; for example,
        ' "kilometergeld.Nummer, Betrag" becomes "NUMMER" and " BETRAG", which Trim turns into the
        ' case labels.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("KILOMETERGELD.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = $"SELECT * FROM kilometergeld;"
            Else
                SQL = $"SELECT * FROM kilometergeld WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                SQL = $"SELECT {sFelder} FROM kilometergeld;"
            Else
                SQL = $"SELECT {sFelder} FROM kilometergeld WHERE {WhereBediengung}; "
            End If
        End If
        ' The statement actually sent is built here; a "*" in sFelder passes through as SELECT *,
        ' and WhereBediengung is pasted in as raw SQL text.
        If WhereBediengung = String.Empty Then
            SQL = $"SELECT {sFelder} FROM kilometergeld;"
        Else
            SQL = $"SELECT {sFelder} FROM kilometergeld WHERE {WhereBediengung}; "
        End If
        ' The Using block disposes the container and its reader when reading ends, including when
        ' a cast or a read throws.
        Using DB As DisposableContainer = GetContainer(SQL, Datenbank)
            ' HasRows is checked first, so an empty result skips the loop and returns the empty
            ' list.
            If DB.Reader.HasRows Then
                While DB.Reader.Read
                    Dim neuerEintrag As New kilometergeld
                    ' For "*", the null checks use ordinals 0 to 10 but the values are read by
                    ' name, so this relies on the table's columns being in the order Nummer,
                    ' Datum, Kilometer, Betrag, Ort, Kundennummer, Mitarbeiter, Beschreibung,
                    ' Projektnummer, TStamp, Gedruckt.
                    If sFelder = "*" Then
                        ' A NULL column leaves the field at its default, so Nummer stays -1 and
                        ' numbers stay 0.
                        If Not DB.Reader.IsDBNull(0) Then neuerEintrag.Nummer = DB.Reader.Item("Nummer")
                        If Not DB.Reader.IsDBNull(1) Then neuerEintrag.Datum = DB.Reader.GetDateTime("Datum")
                        If Not DB.Reader.IsDBNull(2) Then neuerEintrag.Kilometer = DB.Reader.Item("Kilometer").ToString
                        If Not DB.Reader.IsDBNull(3) Then neuerEintrag.Betrag = DB.Reader.Item("Betrag")
                        If Not DB.Reader.IsDBNull(4) Then neuerEintrag.Ort = DB.Reader.Item("Ort").ToString
                        If Not DB.Reader.IsDBNull(5) Then neuerEintrag.Kundennummer = DB.Reader.Item("Kundennummer")
                        If Not DB.Reader.IsDBNull(6) Then neuerEintrag.Mitarbeiter = DB.Reader.Item("Mitarbeiter").ToString
                        If Not DB.Reader.IsDBNull(7) Then neuerEintrag.Beschreibung = DB.Reader.Item("Beschreibung").ToString
                        If Not DB.Reader.IsDBNull(8) Then neuerEintrag.Projektnummer = DB.Reader.Item("Projektnummer").ToString
                        If Not DB.Reader.IsDBNull(9) Then neuerEintrag.TStamp = DB.Reader.GetDateTime("TStamp")
                        If Not DB.Reader.IsDBNull(10) Then neuerEintrag.Gedruckt = DB.Reader.Item("Gedruckt")
                    Else
                        ' Only the requested columns are copied; names that match no case are
                        ' skipped without error, and fields that were not selected keep their
                        ' defaults, so an entry loaded without NUMMER still has Nummer -1.
                        For Each Feld In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Nummer")) Then neuerEintrag.Nummer = DB.Reader.Item("Nummer")
                                Case "DATUM"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Datum")) Then neuerEintrag.Datum = DB.Reader.GetDateTime("Datum")
                                Case "KILOMETER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kilometer")) Then neuerEintrag.Kilometer = DB.Reader.Item("Kilometer").ToString
                                Case "BETRAG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Betrag")) Then neuerEintrag.Betrag = DB.Reader.Item("Betrag")
                                Case "ORT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Ort")) Then neuerEintrag.Ort = DB.Reader.Item("Ort").ToString
                                Case "KUNDENNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Kundennummer")) Then neuerEintrag.Kundennummer = DB.Reader.Item("Kundennummer")
                                Case "MITARBEITER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Mitarbeiter")) Then neuerEintrag.Mitarbeiter = DB.Reader.Item("Mitarbeiter").ToString
                                Case "BESCHREIBUNG"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Beschreibung")) Then neuerEintrag.Beschreibung = DB.Reader.Item("Beschreibung").ToString
                                Case "PROJEKTNUMMER"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Projektnummer")) Then neuerEintrag.Projektnummer = DB.Reader.Item("Projektnummer").ToString
                                Case "TSTAMP"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("TStamp")) Then neuerEintrag.TStamp = DB.Reader.GetDateTime("TStamp")
                                Case "GEDRUCKT"
                                    If Not DB.Reader.IsDBNull(DB.Reader.GetOrdinal("Gedruckt")) Then neuerEintrag.Gedruckt = DB.Reader.Item("Gedruckt")
                            End Select
                        Next
                    End If
                    ' Each entry keeps the connection it was read from, so later calls on it can
                    ' reach the same database.
                    neuerEintrag.Database = Datenbank
                    Lista.Add(neuerEintrag)
                End While
            End If
        End Using

        Return Lista
    End Function

    ''' <summary>
    ''' Saves this object by Nummer and returns True when ExecuteNonQuery returns a non-zero value.
    ''' </summary>
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked before any statement is built, so the choice between INSERT and
        ' UPDATE depends on what the table holds at that moment.
        Dim Vorhanden As Boolean = altatec.Database.MySql.existsRecord("kilometergeld", "Nummer", Nummer, Datenbank)
        Dim SQLUpdate As String = String.Empty
        ' A new row is inserted only when none exists and AnlegenWennNeu is True; a missing row
        ' with AnlegenWennNeu False falls through to UPDATE, which matches no row.
        If Not Vorhanden And AnlegenWennNeu Then
            ' When Datenbank is Nothing, a freshly constructed Database supplies the counter
            ' value, and assigning Nummer here raises its change notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("kilometergeld")
            ' Numeric fields go in unquoted, text goes through SqlText inside single quotes, and
            ' Datum and Betrag go through SqlDatum and SqlZahl; TStamp is written by neither this
            ' statement nor the UPDATE.
            SQLUpdate = "INSERT INTO kilometergeld(Nummer, Datum, Kilometer, Betrag, Ort, Kundennummer, Mitarbeiter, Beschreibung, Projektnummer, Gedruckt) VALUES (" & Nummer & ", '" & SqlDatum(Datum) & "', '" & SqlText(Kilometer) & "', " & SqlZahl(Betrag) & ", '" & SqlText(Ort) & "', " & Kundennummer & ", '" & SqlText(Mitarbeiter) & "', '" & SqlText(Beschreibung) & "', '" & SqlText(Projektnummer) & "', " & Gedruckt & ");"
        Else
            ' Nummer appears both in SET and in WHERE, so the row is rewritten with the same
            ' number it was found by.
            SQLUpdate = "UPDATE kilometergeld SET Nummer = " & Nummer & ", Datum = '" & SqlDatum(Datum) & "', Kilometer = '" & SqlText(Kilometer) & "', Betrag = " & SqlZahl(Betrag) & ", Ort = '" & SqlText(Ort) & "', Kundennummer = " & Kundennummer & ", Mitarbeiter = '" & SqlText(Mitarbeiter) & "', Beschreibung = '" & SqlText(Beschreibung) & "', Projektnummer = '" & SqlText(Projektnummer) & "', Gedruckt = " & Gedruckt & " WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(ExecuteNonQuery(SQLUpdate, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer matches this object and returns True when ExecuteNonQuery
    ''' returns non-zero; on an object that was never saved, this matches Nummer -1.
    ''' </summary>
    Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim SQL As String = "DELETE FROM kilometergeld WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(ExecuteNonQuery(SQL, Datenbank))
    End Function

    ''' <summary>
    ''' Used for values that the INSERT and UPDATE wrap in single quotes; Nothing becomes an empty
    ''' string, so a missing text is stored as '' rather than NULL.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes quotes and backslashes so that the value stays inside
        ' its quoted literal.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function
#End Region

End Class
