' Represents one Windows service for a bound view, handing control and status queries to
' ServiceControl by the service's Name. The four-argument constructor builds the executable path.
' If the service is installed, it also reads the description, display name and start type, and the
' read display name replaces the one passed in. IsRunning is queried on every read and IsInstalled
' once, then cached. State changes only through UpdateState, so callers refresh it after
' StartService or StopService.
Imports System.ServiceProcess
Imports System.IO

Public Class Service
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Only Name is set; every other property keeps its default.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal srvName As String)
        _name = name
    End Sub

    Public Sub New(ByVal name As String, ByVal fileName As String, ByVal rootDir As String, ByVal displayname As String)
        ' Any exception from combining the path or from the service queries is swallowed, and the
        ' properties assigned so far stay in place.
        Try
            _name = name
            _displayName = displayname
            File = Path.Combine(rootDir, fileName)
            If ServiceControl.IsInstalled(name) Then
                Beschreibung = ServiceControl.GetDescription(name)
                Me.DisplayName = ServiceControl.GetDisplayName(name)
                Beschreibung = ServiceControl.GetDescription(name)
                StartType = ServiceControl.GetStartyType(name)
            End If
        Catch ex As Exception
            'nada
        End Try
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            myPropertyChanged("Name")
        End Set
    End Property

    Public Property srvName As String
    Public Property srvName2 As String

    Private _displayName As String
    Public Property DisplayName() As String
        Get
            Return _displayName
        End Get
        Set(ByVal value As String)
            _displayName = value
            myPropertyChanged("DisplayName")
        End Set
    End Property

    Private _startType As Starttypen
    Public Property StartType() As Starttypen
        Get
            Return _startType
        End Get
        Set(ByVal value As Starttypen)
            _startType = value
            myPropertyChanged("StartType")
        End Set
    End Property

    Private _beschreibung As String
    Public Property Beschreibung() As String
        Get
            Return _beschreibung
        End Get
        Set(ByVal value As String)
            _beschreibung = value
            myPropertyChanged("Beschreibung")
        End Set
    End Property

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return ServiceControl.IsServiceRunning(Name)
        End Get
    End Property

    ''' <summary>
    ''' Full path of the executable; unlike the other backed setters, this one raises no
    ''' PropertyChanged.
    ''' </summary>
    Private _File As String
    Public Property File() As String
        Get
            Return _File
        End Get
        Set(ByVal value As String)
            _File = value
        End Set
    End Property

    Private _state As Integer
    Public Property State As Integer
        Get
            Return _state
        End Get
        Set(ByVal value As Integer)
            _state = value
            myPropertyChanged("State")
        End Set
    End Property

    ''' <summary>
    ''' Nothing until first read; the getter then caches the ServiceControl answer, while the setter
    ''' replaces the cache and notifies.
    ''' </summary>
    Private _isInstalled As Boolean?
    Public Property IsInstalled() As Boolean
        Get
            If Not _isInstalled.HasValue Then
                _isInstalled = ServiceControl.IsInstalled(Name)
            End If
            Return _isInstalled
        End Get
        Set(ByVal value As Boolean)
            _isInstalled = value
            myPropertyChanged("IsInstalled")
        End Set
    End Property

    ''' <summary>
    ''' Pulls the current state from ServiceControl; the State setter's notification lets bound
    ''' views follow.
    ''' </summary>
    Public Sub UpdateState()
        State = ServiceControl.GetServiceState(Name)
    End Sub

    Public Sub StartService()
        ServiceControl.StartService(Name)
    End Sub

    Public Sub StopService()
        ServiceControl.StopService(Name)
    End Sub

    Private Sub myPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub
End Class
