Imports System.ComponentModel
Imports brinoFen

''' <summary>
''' One placeholder tag found in an SQL text: the field it filters on, the tag number it replaces,
''' and the value the user enters for it. Only setting Name raises PropertyChanged; the other
''' setters change silently.
''' </summary>
Public Class SQLColumn
    Implements INotifyPropertyChanged
    Public Const COMBO_LIMIT As Short = 2000

    Private _name As String
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _Type As String
    Public Property Type As String
        Get
            Return _Type
        End Get
        Set(value As String)
            _Type = value
        End Set
    End Property

    Private _Position As Integer
    ''' <summary>
    ''' Tag number taken from the #|#n#\# placeholder; ReplaceTag uses it to rebuild the exact tag
    ''' text to substitute.
    ''' </summary>
    Public Property Position() As Integer
        Get
            Return _Position
        End Get
        Set(ByVal value As Integer)
            _Position = value
        End Set
    End Property

    Private _value As String
    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            ' The raw text is stored first, so it is what remains when the column isn't a datetime
            ' or the text doesn't parse.
            _value = value
            ' Type must already be set when Value is assigned, otherwise no conversion happens;
            ' the comparison ignores case, so "DATETIME" counts as well.
            If Not String.IsNullOrEmpty(Me.Type) AndAlso Me.Type.ToLower.Equals("datetime") Then
                Dim mycultureinfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
                Dim datVon As Date
                ' Input is read with en-US rules and rewritten in a sortable form, e.g. "3/5/2021
                ' 2:07 PM" becomes "2021-03-05 14:07:00"; text that fails to parse is kept as
                ' typed.
                If Date.TryParse(value, mycultureinfo, Globalization.DateTimeStyles.None, datVon) Then
                    _value = Format(datVon, "yyyy-MM-dd HH:mm:ss")
                End If
            End If
        End Set
    End Property

    Private _Table As String
    Public Property Table As String
        Get
            Return _Table
        End Get
        Set(value As String)
            _Table = value
        End Set
    End Property

    Private _TagFound As String
    Public Property TagFound As String
        Get
            Return _TagFound
        End Get
        Set(value As String)
            _TagFound = value
        End Set
    End Property

    Private _diversity As Integer = -1
    Public ReadOnly Property Diversity() As Integer
        Get
            If _diversity = -1 AndAlso Not Me.Name Is Nothing Then
                Dim SQL As String = "SELECT COUNT(*) " &
                                "FROM (SELECT DISTINCT " & Me.Name & ") x"

            End If
            Return _diversity
        End Get
    End Property

    ''' <summary>
    ''' Runs a SELECT DISTINCT on Name in Table on every read, so each access queries the database
    ''' again; the list is empty when Name or Table is Nothing or getDataTable returns Nothing, and
    ''' NULL values are skipped.
    ''' </summary>
    Public ReadOnly Property ColumnEntries As List(Of String)
        Get
            Dim result As New List(Of String)
            If Not Me.Name Is Nothing And Not Me.Table Is Nothing Then
                Dim sql = "SELECT DISTINCT " & Me.Name & " FROM " & Me.Table & ";"
                Dim errtxt As String = ""
                Dim daten As DataTable = altatecClass.getDataTable(sql, errtxt, "")
                If Not daten Is Nothing Then
                    For Each row As DataRow In daten.Rows
                        If Not IsDBNull(row(0)) Then
                            result.Add(row(0))
                        End If
                    Next
                End If

            End If
            Return result
        End Get
    End Property

    Private _EntryCount As Long
    ''' <summary>
    ''' Filled by CreateSQLColumnsByTags from AuswertungenSQL.GetDistinctCount for the bare field
    ''' name, without any " von"/" bis" suffix.
    ''' </summary>
    Public Property EntryCount() As Long
        Get
            Return _EntryCount
        End Get
        Set(ByVal value As Long)
            _EntryCount = value
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


    'Create the NotifyPropertyChanged method to raise the event
    Private Sub NotifyPropertyChanged(Optional ByVal propertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
