' Edits the database connection, the user name and password used for the login check, and the VPN
' entry in a WPF settings view. The constructor copies the current values from a new
' GlobalDatabase and from altatecClass into private fields, each setter raises a change
' notification, and the view acts through commands. The test command checks the database and then
' the login. The save command writes everything back, rebuilds the connection string and dials the
' VPN. The password boxes reach the controller through commands that receive the PasswordBox
' itself.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.Common
Imports Telerik.Windows.Controls

''' <summary>
''' Controller für die Verbindungseinstellungen
''' </summary>
Public Class ConnectionSettingsController
Inherits BindableBase
Implements brinoFen.Database.IConnectionString

''' <summary>
''' Each read builds a new command. The database check runs first and its result is always shown,
''' with an empty result meaning success; the login check follows whatever that result was.
''' </summary>
Public ReadOnly Property TestConnectionCommand() As ICommand
    Get
        Return New DelegateCommand(Sub()
                                       Dim str As String = altatecClass.CheckDBVerbindung()
                                       If String.IsNullOrEmpty(str) Then str = "Verbindung OK!"
                                       MsgBox(str, vbInformation, "Testverbindung")
                                       Try
                                           ' Creating a Session checks AltatecUser and
                                           ' AltatecPassword. Any exception means the login
                                           ' failed, and its message is shown.
                                           Dim sess As New brinoFen.Entities.Common.Session(AltatecUser, AltatecPassword)
                                           ' On success the database message is shown again, now
                                           ' under the login title.
                                           MsgBox(str, vbInformation, "Username und Passwort OK!")
                                       Catch ex As Exception
                                           MsgBox(ex.Message, vbInformation + vbOKOnly, "Achtung!")
                                       End Try
                                   End Sub)
    End Get

End Property

Public Property [Server]() As String Implements brinoFen.Database.IConnectionString.Server
    Get
        Return _server
    End Get
    Set(ByVal value As String)
        _server = value
        OnPropertyChanged("Server")
    End Set
End Property

Public Property [User]() As String Implements brinoFen.Database.IConnectionString.User
    Get
        Return _user
    End Get
    Set(ByVal value As String)
        _user = value
        OnPropertyChanged("User")
    End Set
End Property

''' <summary>
''' Stored in _name, not in a field named after the property.
''' </summary>
Public Property Database() As String Implements brinoFen.Database.IConnectionString.Database
    Get
        Return _name
    End Get
    Set(ByVal value As String)
        _name = value
        OnPropertyChanged("Database")
    End Set
End Property

''' <summary>
''' Unlike the other connection values, this one is not declared as part of IConnectionString, yet
''' it is loaded and saved with them.
''' </summary>
Public Property Password() As String
    Get
        Return _password
    End Get
    Set(ByVal value As String)
        _password = value
        OnPropertyChanged("Password")
    End Set
End Property

Public Property Port() As Integer Implements brinoFen.Database.IConnectionString.Port
    Get
        Return _port
    End Get
    Set(ByVal value As Integer)
        _port = value
        OnPropertyChanged("Port")
    End Set
End Property

Public Property AltatecUser() As String
    Get
        Return _altatecUser
    End Get
    Set(ByVal value As String)
        _altatecUser = value
        OnPropertyChanged("AltatecUser")
    End Set
End Property

Public Property AltatecPassword() As String
    Get
        Return _altatecPassword
    End Get
    Set(ByVal value As String)
        _altatecPassword = value
        OnPropertyChanged("AltatecPassword")
    End Set

End Property

Public Property VPNConnection() As String
    Get
        Return _vpnConnection
    End Get
    Set(ByVal value As String)
        _vpnConnection = value
        OnPropertyChanged("VPNConnection")
    End Set
End Property

Public Property Params() As Dictionary(Of String, String) Implements brinoFen.Database.IConnectionString.Params

''' <summary>
''' Does nothing when no VPN entry is set; otherwise it dials the named entry at once, without
''' saving.
''' </summary>
Public ReadOnly Property StartVPNCommand() As ICommand
    Get
        Return New DelegateCommand(Sub()
                                       If String.IsNullOrEmpty(VPNConnection) Then Exit Sub
                                       VPN.DialConnection(VPNConnection)
                                   End Sub)
    End Get
End Property

Public ReadOnly Property SaveCommand() As ICommand
    Get
        Return New DelegateCommand(Sub() Save())
    End Get

End Property

Public ReadOnly Property PasswordChangedCommand() As ICommand
    Get
        ' The view passes the PasswordBox itself, since its Password cannot be bound; a null
        ' parameter is ignored and leaves Password unchanged.
        Return New DelegateCommand(Sub(pBox As PasswordBox) If Not pBox Is Nothing Then Password = pBox.Password)
    End Get
End Property

Public ReadOnly Property UserPasswordChangedCommand() As ICommand
    Get
        Return New DelegateCommand(Sub(pBox As PasswordBox) If Not pBox Is Nothing Then AltatecPassword = pBox.Password)
    End Get
End Property

Public ReadOnly Property AltatecUserChangedCommand() As ICommand
    Get
        ' Takes the user name as a plain string parameter and stores it as given, null included.
        Return New DelegateCommand(Sub(userName As String) AltatecUser = userName)
    End Get
End Property


Public Sub New()
    ' A failure anywhere in the loading is shown in a message box; fields assigned before it keep
    ' their values, and the rest stay at their defaults.
    Try
        Dim _datenbank As New brinoFen.Entities.Common.GlobalDatabase

        With _datenbank
            Me.Server = .Server
            Me.Database = .Database
            Me.Params = .Params
            Me.Password = .Password
            Me.Port = .Port
            Me.User = .User
            ' User name and VPN entry come from altatecClass, not from GlobalDatabase.
            Me.AltatecUser = altatecClass.Username
            Me.VPNConnection = altatecClass.gVPNConnection
        End With


    Catch ex As Exception

        MsgBox(ex)
    End Try


End Sub

#Region "Methods"

''' <summary>
''' The database values are assigned first. Then the user name and VPN entry are stored with
''' WriteReg and in altatecClass. Only after DatenLaden is the connection string rebuilt.
''' AltatecPassword is used only by the connection test and is not written here.
''' </summary>
Private Sub Save()
    ' A fresh GlobalDatabase receives all six connection values; the object itself is not kept
    ' after Save returns.
    Dim _datenbank As New brinoFen.Entities.Common.GlobalDatabase

    With _datenbank

        .Server = Me.Server
        .Database = Me.Database
        .Params = Me.Params
        .Password = Me.Password
        .Port = Me.Port
        .User = Me.User

        altatecClass.Username = Me.AltatecUser
        altatecClass.WriteReg("USERNAME_momentan", Me.AltatecUser)
        altatecClass.WriteReg("VPNConnect", Me.VPNConnection)
        altatecClass.gVPNConnection = Me.VPNConnection

    End With
    altatecClass.DatenLaden()
    altatecClass.DB_ConnString = altatecClass.getDBConn()

    ' Unlike StartVPNCommand, this dials the entry stored in altatecClass rather than the
    ' controller field; the two are equal after the assignment above.
    If Not String.IsNullOrEmpty(altatecClass.gVPNConnection) Then VPN.DialConnection(altatecClass.gVPNConnection)

    ' Shown after every save, whether or not a VPN was dialled.
    MsgBox("Ihre Zugangsdaten wurden gespeichert. Bitte starten Sie Info Center neu.")


End Sub
#End Region

#Region "Members"

Private _server As String
Private _user As String
Private _name As String
Private _password As String
Private _port As Integer
Private _altatecUser As String
Private _altatecPassword As String
''' <summary>
''' Starts as an empty string, so StartVPNCommand does nothing until an entry is loaded or typed.
''' </summary>
Private _vpnConnection As String = ""

#End Region

End Class
