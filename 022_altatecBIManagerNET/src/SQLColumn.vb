' Holds the description of one database column used for filtering: its name, SQL name, table,
' type, position, current filter value and entry count. Setting Name or Value raises
' PropertyChanged so a bound view can refresh. ColumnEntries builds a SELECT DISTINCT on
' Spaltenname and Table and runs it through the imported getDataTable helper. The other properties
' only store values.
Imports brinoFen

Public Class SQLColumn
    Implements System.ComponentModel.INotifyPropertyChanged

    Private _AddBetween As Boolean

    ''' <summary>
    ''' Normalerweise ist der OP wenn mehrere Values ausgewählt sind IN, ist dieser Wert gesetzt
    ''' teilt er auf : x LIKE '%wert1%' AND x LIKE '%wert2%'
    ''' Used für Texte die zb. durch Leerzeichen oder Bindestriche gespalten sind.
    ''' </summary>
    Public Property AddBetween As Boolean
        Get
            Return _AddBetween
        End Get
        Set(ByVal value As Boolean)
            _AddBetween = value
        End Set
    End Property


    Public Const COMBO_LIMIT As Int16 = 500

    ''' <summary>
    ''' Dot-separated two-digit day and month followed by a four-digit year, the same pattern
    ''' SpaltenFormatierung.DatenTyp assigns to date columns.
    ''' </summary>
    Public Const STANDARD_DATUM_FORMAT As String = "dd.MM.yyyy"

    Private _name As String
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
            ' Only Name and Value raise change notifications; changes to Type, Table, Position,
            ' Spaltenname or EntryCount are not seen by bindings.
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _type As String
    Public Property Type As String
        Get
            Return _type
        End Get
        Set(value As String)
            _type = value
        End Set
    End Property

    Private _Position As Integer
    Public Property Position As Integer
        Get
            Return _Position
        End Get
        Set(value As Integer)
            _Position = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so an untouched column has a usable value.
    ''' </summary>
    Private _value As String = String.Empty
    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            ' The exact string "%%" is ignored: the previous value stays and no notification
            ' fires. Nothing is still accepted, because "%%".Equals(Nothing) is False.
            If Not "%%".Equals(value) Then
                _value = value
                NotifyPropertyChanged("Value")
            End If
        End Set
    End Property

    Private _table As String
    Public Property Table As String
        Get
            Return _table
        End Get
        Set(value As String)
            _table = value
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


    Private _diversity As Int32 = -1 '-1 -> Wurde noch nicht geprüft
    ''' <summary>
    ''' Gibt die Anzahl an unterschiedlichen Einträgen an
    ''' </summary>
    Public ReadOnly Property diversity As Int32
        Get
            If (diversity = -1 AndAlso Not Name Is Nothing) Then
                Dim sql As String = "select count(*) " &
                                    "from (select distinct " & Name & ") x"
            End If
            Return _diversity
        End Get
    End Property


    ''' <summary>
    ''' Read Only
    ''' </summary>
    ''' <returns>Eine Liste aller verschiedenen Einträge</returns>
    ''' <remarks>Gibt eine Liste mit allen verschiedenen Einträgen zurück</remarks>
    Public ReadOnly Property ColumnEntries As Generic.List(Of String)
        Get
            ' The list is never Nothing. It is empty when Name or Table is unset or when no table
            ' comes back.
            Dim result As New Generic.List(Of String)
            If Not Name Is Nothing And Not Table Is Nothing Then

                ' Nothing is cached, so every read of this property sends a new query to the
                ' database.
                Dim sql As String = "SELECT DISTINCT " & Spaltenname & " FROM " & Table & ";"
                Dim fehler As String = ""
                Dim tbl As DataTable = getDataTable(sql, fehler, "")

                ' Only a Nothing table is handled here; the fehler text filled by the call is not
                ' inspected.
                If Not tbl Is Nothing Then
                    For Each row As DataRow In tbl.Rows
                        ' NULL entries are skipped, so the list never holds an empty slot for
                        ' them. Each remaining cell is added through implicit conversion to
                        ' String.
                        If Not IsDBNull(row(0)) Then
                            result.Add(row(0))
                        End If
                    Next
                End If
            End If
            Return result
        End Get
    End Property

    Private _Spaltenname As String
    Public Property Spaltenname As String
        Get
            Return _Spaltenname
        End Get
        Set(value As String)
            _Spaltenname = value
        End Set
    End Property

    Private _EntryCount As Int64

    Public Property EntryCount As Int64
        Get
            Return _EntryCount
        End Get
        Set(value As Int64)
            _EntryCount = value
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Informiert alle Properties darüber, dass sich PropertyName geändert hat.
    ''' </summary>
    ''' <param name="propertyName">PropertyName der sich geändert hat.</param>
    Private Sub NotifyPropertyChanged(Optional ByVal propertyName As String = Nothing)
        ' Sender is this instance. When the optional name is left as Nothing, binding listeners
        ' treat it as "all properties changed".
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
