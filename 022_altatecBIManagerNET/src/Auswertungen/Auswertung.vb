Imports System.ComponentModel
Namespace Auswertungen
''' <summary>
''' Holds one evaluation record as read from and written to the Auswertungen table. Setters of the
''' display properties raise PropertyChanged so bound views update, while Nummer, DistinctCount and
''' Inaktiv change without notification.
''' </summary>
<Serializable()>
Public Class Auswertung
    Implements INotifyPropertyChanged
    Implements ICloneable
    Public Const VERSION As Long = 0
    Private _Nummer As Long
    Private _isExpanded As Boolean = False
    Private _isSelected As Boolean = False
    Private _bezeichnung As String = ""
    Private _modul As String = ""
    ''' <summary>
    ''' Starts at 100 and is kept within 10 to 300 by the Skalierung setter.
    ''' </summary>
    Private _skalierung As Integer = 100
    Private _sql As String = ""
    Private _beschreibung As String = ""
    Private _DistinctCount As Long
    Private _Inaktiv As Boolean

    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
        End Set
    End Property

    Public Property IsExpanded() As Boolean
        Get
            Return _isExpanded
        End Get
        Set(ByVal value As Boolean)
            _isExpanded = value
            OnPropertyChanged("IsExpanded")
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)
            _isSelected = value
            OnPropertyChanged("IsSelected")
        End Set
    End Property

    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(ByVal value As String)
            _bezeichnung = value
            OnPropertyChanged("Bezeichnung")
        End Set
    End Property

    Public ReadOnly Property DateiBezeichnung() As String
        Get
            Return ""
        End Get

    End Property


    Public Property Modul() As String
        Get
            Return _modul
        End Get
        Set(ByVal value As String)
            _modul = value
            OnPropertyChanged("Modul")
        End Set
    End Property

    Public Property Skalierung() As Integer
        Get
            Return _skalierung
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are replaced rather than rejected: 5 becomes 25 (not 10), 10
            ' stays 10, and 450 becomes 300.
            If value < 10 Then
                _skalierung = 25
            ElseIf value > 300 Then
                _skalierung = 300
            Else
                _skalierung = value
            End If

            OnPropertyChanged("Skalierung")
        End Set
    End Property

    Public Property SQL() As String
        Get
            Return _sql
        End Get
        Set(ByVal value As String)
            _sql = value
            OnPropertyChanged("SQL")
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _beschreibung
        End Get
        Set(ByVal value As String)
            _beschreibung = value
            OnPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property DistinctCount() As Long
        Get
            Return _DistinctCount
        End Get
        Set(value As Long)
            _DistinctCount = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so callers get an Object. Single quotes and backslashes are doubled
    ''' so the text can sit inside a quoted SQL literal, e.g. It's becomes It''s. Unlike
    ''' AuswertungenSQL.SQLText, a Nothing Bezeichnung raises an exception here.
    ''' </summary>
    Public ReadOnly Property SQLBezeichnung()
        Get
            Return Bezeichnung.Replace("'", "''").Replace("\", "\\")
        End Get
    End Property
    Public ReadOnly Property SQLSQL()
        Get
            Return SQL.Replace("'", "''").Replace("\", "\\")
        End Get
    End Property
    Public ReadOnly Property SQLBeschreibung()
        Get
            Return Beschreibung.Replace("'", "''").Replace("\", "\\")
        End Get
    End Property

    Public Property Inaktiv() As Boolean
        Get
            Return _Inaktiv
        End Get
        Set(value As Boolean)
            _Inaktiv = value
        End Set
    End Property


    Event PropertyChanged _
       As PropertyChangedEventHandler _
       Implements INotifyPropertyChanged.PropertyChanged


    ''' <summary>
    ''' Public so outside code can raise a notification for a named property. With no subscribers
    ''' RaiseEvent does nothing.
    ''' </summary>
    Public Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone copies every field, including the backing field of the PropertyChanged
        ' event, so without the next line the copy would notify the original's subscribers. String
        ' fields are immutable, so editing the copy leaves the original unchanged.
        Dim kopie As Auswertung = CType(Me.MemberwiseClone(), Auswertung)
        kopie.PropertyChangedEvent = Nothing
        Return kopie
    End Function

End Class
End Namespace
