Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports brinoFen

Namespace Auswertungen
''' <summary>
''' AuswertungsElementSammlung fills Liste with one Auswertung per row of the Auswertungen table as
''' soon as it is constructed. The ObservableCollection reports each Add to bound views.
''' </summary>
Public Class AuswertungsElementSammlung

#Region "Properties"
    ''' <summary>
    ''' Backing field for Liste. It is Nothing until first read, or after Nothing is assigned
    ''' through the setter.
    ''' </summary>
    Private _liste As ObservableCollection(Of Auswertung)
    Public Property Liste As ObservableCollection(Of Auswertung)
        Get
            ' Lazy creation means Liste never returns Nothing. If Nothing was assigned, the next
            ' read starts a new empty collection.
            If _liste Is Nothing Then
                _liste = New ObservableCollection(Of Auswertung)
            End If
            Return _liste
        End Get
        Set(value As ObservableCollection(Of Auswertung))
            _liste = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Loads every row regardless of module. The Count column then counts only the "Verkauf"
    ''' module.
    ''' </summary>
    Public Sub New()
        SetData(Nothing)
    End Sub

    ''' <summary>
    ''' Loads only rows whose Modul equals modul exactly, and counts distinct Bezeichnung within
    ''' that module.
    ''' </summary>
    Public Sub New(ByVal modul As String)
        SetData(modul)
    End Sub

    Private Sub SetData(Optional ByVal modul As String = Nothing)
        'Anzahl und Daten ermitteln für die Hauptübersicht
        Dim sFehler As String = ""
        ' Default module for the Count subquery when no module is given. The outer query stays
        ' unfiltered in that case.
        Dim sCountModul As String = "Verkauf"
        If Not modul Is Nothing Then
            ' Escapes the value for a quoted SQL literal: single quotes are doubled, then
            ' backslashes are doubled. For example, O'Neil\x becomes O''Neil\\x.
            sCountModul = modul.Replace("'", "''").Replace("\", "\\")
        End If
        ' The subquery does not depend on the outer row, so every loaded row carries the same
        ' Count value.
        Dim sStatement As String = "SELECT Nummer, Modul, Bezeichnung, SQLString, Beschreibung, " & _
                "(SELECT COUNT(DISTINCT Bezeichnung) FROM Auswertungen WHERE Modul = '" & sCountModul & "') As Count " & _
                "FROM Auswertungen"
        If Not modul Is Nothing Then
            sStatement &= " WHERE Modul = '" & modul.Replace("'", "''").Replace("\", "\\") & "'"
        End If
        ' sFehler is passed along but not read here. When no table comes back, Liste keeps
        ' whatever it already held.
        Dim dt As DataTable = getDataTable(sStatement, sFehler, "")

        If Not dt Is Nothing Then
            For Each dr As DataRow In dt.Rows
                ' The fields are assigned straight from the row values with implicit conversion. A
                ' DBNull in Nummer or Count cannot become Int64 and throws.
                Liste.Add(New Auswertung() With {.Nummer = dr("Nummer"),
                                                 .Modul = dr("Modul"),
                                                 .Bezeichnung = dr("Bezeichnung"),
                                                 .SQL = dr("SQLString"),
                                                 .Beschreibung = dr("Beschreibung"),
                                                 .DistinctCount = dr("Count")})
            Next
        End If

    End Sub

End Class

''' <summary>
''' Auswertung is one stored evaluation: its number, module, title, query text, description and a
''' distinct-title count. Setting Bezeichnung, Modul, SQL or Beschreibung raises PropertyChanged;
''' setting Nummer or DistinctCount does not, so bindings to those two do not refresh on change.
''' </summary>
Public Class Auswertung
    Implements INotifyPropertyChanged

#Region "Properties"
    Private _Nummer As Int64
    Private _bezeichnung As String
    Private _modul As String
    Private _sql As String
    Private _beschreibung As String
    Private _DistinctCount As Int64
#End Region

#Region "Getter; Setter"
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
        End Set
    End Property
    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(value As String)
            _bezeichnung = value
            OnPropertyChanged("Bezeichnung")
        End Set
    End Property
    Public Property Modul() As String
        Get
            Return _modul
        End Get
        Set(value As String)
            _modul = value
            OnPropertyChanged("Modul")
        End Set
    End Property
    Public Property SQL() As String
        Get
            Return _sql
        End Get
        Set(value As String)
            _sql = value
            OnPropertyChanged("SQL")
        End Set
    End Property
    Public Property Beschreibung As String
        Get
            Return _beschreibung
        End Get
        Set(value As String)
            _beschreibung = value
            OnPropertyChanged("Beschreibung")
        End Set
    End Property
    Public Property DistinctCount As Int64
        Get
            Return _DistinctCount
        End Get
        Set(value As Int64)
            _DistinctCount = value
        End Set
    End Property

    ''' <summary>
    ''' These SQL-prefixed properties return the values escaped the same way as SQLText, for
    ''' embedding in the string literals built by AuswertungenSQL. Unlike SQLText, they call Replace
    ''' on the raw value, so a Nothing value throws.
    ''' </summary>
    Public ReadOnly Property SQLBezeichnung
        Get
            Return Bezeichnung.replace("'", "''").Replace("\", "\\")
        End Get
    End Property
    Public ReadOnly Property SQLSQL
        Get
            Return SQL.Replace("'", "''").Replace("\", "\\")
        End Get
    End Property
    Public ReadOnly Property SQLBeschreibung
        Get
            Return Beschreibung.replace("'", "''").Replace("\", "\\")
        End Get
    End Property
#End Region

#Region "Events"
    ' Implementation of PropertyChanged
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Raises PropertyChanged with this instance as sender. RaiseEvent does nothing when no handler
    ''' is attached.
    ''' </summary>
    Public Sub OnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub
#End Region

End Class
End Namespace
