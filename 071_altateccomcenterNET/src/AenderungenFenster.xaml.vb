' Shows one record of the korrespondenz table, picked by the Nummer of the EmailItem passed in,
' and lets the user edit only its subject before saving it back. Each read-only property runs its
' own one-column query every time it is read, so it returns what the database holds at that
' moment. A missing row, a null column or an exception gives an empty string, and the exception is
' written to the error log. The window is its own DataContext, so its XAML bindings read these
' properties directly. Weiter (button or F4) saves Betreff and closes, while Abbruch (button or
' F3) closes without saving.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen

Public Class AenderungenFenster
    ''' <summary>
    ''' Key of the korrespondenz row, assigned once in the constructor and placed in the WHERE
    ''' clause of every query here.
    ''' </summary>
    Private Nummer As String

    Public ReadOnly Property Datum As String
        Get
            Try
                Dim err As String = ""
                Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT Uhrzeit FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                    Dim checkdatum As DateTime
                    ' TryParse uses the current culture, and a value it cannot parse falls through
                    ' to the empty string. A parsed value is shown as day.month.year
                    ' hours:minutes.
                    If DateTime.TryParse(tblUhrzeit.Rows(0)(0), checkdatum) Then
                        Return Format(checkdatum, "dd.MM.yyyy HH:mm")
                    End If
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AenderungenFenster/Datum", "")
            End Try
            Return ""
        End Get
    End Property
    Public ReadOnly Property Ansprechpartner As String
        Get
            Try
                Dim err As String = ""
                Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT ASP FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                    Return tblUhrzeit.Rows(0)(0)
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AenderungenFenster/Ansprechpartner", "")
            End Try
            Return ""
        End Get
    End Property
    Public ReadOnly Property Telefaxnummer As String
        Get
            Try
                Dim err As String = ""
                Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT Cc FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                    Return tblUhrzeit.Rows(0)(0)
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AenderungenFenster/Telefaxnummer", "")
            End Try
            Return ""
        End Get
    End Property
    Public ReadOnly Property Faxdatei As String
        Get
            Try
                Dim err As String = ""
                Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT WordPfad_TelefaxNummer FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                    ' The stored file name is joined to altatecClass.gWAVPfad. If the stored value
                    ' is already an absolute path, Path.Combine returns it unchanged.
                    Return IO.Path.Combine(altatecClass.gWAVPfad, tblUhrzeit.Rows(0)(0))
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AenderungenFenster/Faxdatei", "")
            End Try
            Return ""
        End Get
    End Property
    Private _betreff As String
    Public Property Betreff As String
        Get
            ' Betreff is loaded lazily and only while the backing field is null or empty. Once it
            ' holds text, later reads return the cached value, including user edits. If the user
            ' clears the text, the next read loads it from the database again.
            If String.IsNullOrEmpty(_betreff) Then
                Try
                    Dim err As String = ""
                    Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT Betreff FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                    If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                        _betreff = tblUhrzeit.Rows(0)(0)
                    End If
                Catch ex As Exception
                    altatecClass.WriteErrLog(ex, "AenderungenFenster/Betreff", "")
                End Try
            End If
            Return _betreff
        End Get
        Set(value As String)
            ' Bound edits land here only; nothing reaches the database until SpeichereBetreff
            ' runs.
            _betreff = value
        End Set
    End Property
    Public ReadOnly Property Bemerkung As String
        Get
            Try
                Dim err As String = ""
                Dim tblUhrzeit As DataTable = altatecClass.getDataTable(String.Format("SELECT Bemerkungen FROM korrespondenz WHERE Nummer = {0};", Nummer), err, "")
                If tblUhrzeit IsNot Nothing AndAlso tblUhrzeit.Rows.Count > 0 AndAlso Not IsDBNull(tblUhrzeit.Rows(0)(0)) Then
                    Return tblUhrzeit.Rows(0)(0)
                End If
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "AenderungenFenster/Bemerkung", "")
            End Try
            Return ""
        End Get
    End Property
    Public Sub New(email As EmailItem)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Binding to the window itself lets XAML paths name the properties above without any
        ' further view model.
        Me.DataContext = Me
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Nummer = email.Nummer
    End Sub
    Private Sub Abbruch()
        Me.Close()
    End Sub
    Private Sub Weiter()
        SpeichereBetreff()
        ' The save is attempted first, and the window closes even if it failed, because
        ' SpeichereBetreff only logs its exceptions.
        Me.Close()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub AenderungenFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Abbruch()
            Case Key.F4
                Weiter()
        End Select
    End Sub

    Private Sub SpeichereBetreff()
        Try
            ' Focus is moved to txtBemerkung before Betreff is read. An input that updates its
            ' binding when it loses focus has therefore pushed its current text into Betreff
            ' first.
            txtBemerkung.Focus()
            ' Each array entry describes one column as "T", the column name and the value, joined
            ' by ChrW(7). MakeUpdateString turns this into an UPDATE for the row whose Nummer
            ' matches.
            Dim _Documents() As String = {"T" & ChrW(7) & "Betreff" & ChrW(7) & Betreff}
            Dim sStr As String = altatecClass.MakeUpdateString("korrespondenz", _Documents, "Nummer", Nummer)
            altatecClass.SQLExecute(sStr, "", False)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "AenderungenFenster/SpeichereBetreff", "")
        End Try
    End Sub
End Class
