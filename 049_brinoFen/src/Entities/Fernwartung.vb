' Maps one row of the fernwartung table to a bindable remote-maintenance entry for a customer
' number and acts on it. Column properties read and write through the base class's
' GetValue/SetValue and raise change notifications. Derived values (company name, folder, log,
' videos, RDP handler) are looked up on demand, some cached in private fields. Open turns the
' entry into a launch action through CreateLauncherCommand, runs it and, except for the type
' TeamViewer, saves a FEDI log row. CreateRemoteDesktopFile writes the .RDP file at the path
' RemoteDesktopFile uses, and Option Compare Text makes = and Select Case string comparisons in
' this file case-insensitive.
Option Compare Text

Imports System.Data
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows
Imports Telerik.Windows.Data
Imports System.Xml.Serialization
Imports brinoFen.Common.ThirdPartyApplications
Imports Telerik.Windows.Controls
Imports brinoFen.DataProtection
Imports brinoFen.Database
Imports brinoFen.Database.Attributes

Namespace Entities
    ''' <summary>
    ''' Implements IOrdnerReferenceable so the entry can sit in an Ordner folder and be moved
    ''' between folders, and IAddressable for the customer-related fields.
    ''' </summary>
    <Table("fernwartung")>
    Public Class Fernwartung
        Inherits EntityBase
        Implements IOrdnerReferenceable
        Implements brinoFen.Entities.Common.IAddressable

        '***************************************************************************************
        '*****************************   V A R I A B L E   S ***********************************
        '***************************************************************************************

        Private _firmenbezeichnung As String = ""
        ''' <summary>
        ''' Cached handler for the entry's .RDP file; built on the first read of RemoteDesktopFile
        ''' and dropped by RefreshRemoteDesktopFile.
        ''' </summary>
        Private _remoteDesktopFile As RemoteDesktopFileHandler

        ''' <summary>
        ''' IsAdmin and Console live only in memory, with no Column attribute, and setting ConsoleJN
        ''' to False resets both.
        ''' </summary>
        Private _isAdmin As Boolean
        Private _console As Boolean
		''' <summary>
		''' Stays Nothing until the background search started by TeamViewerVideos fills it.
		''' </summary>
		Private _teamViewerVideos As List(Of TeamViewerVideo)
        '***************************************************************************************
        '*************************   K O M M A N D O S   S *************************************
        '***************************************************************************************

        Public ReadOnly Property OpenCommand As Telerik.Windows.Controls.DelegateCommand
            Get
                ' A new command object is created on each read, bound to this entity's Open.
                Return New Telerik.Windows.Controls.DelegateCommand(AddressOf Open)
            End Get
        End Property

        '***************************************************************************************
        '*************************   P R O P E R T I E S   *************************************
        '***************************************************************************************

        <Column("Nummer", True)>
        Public Property ID As Long
            Get
                ' Stored under the column name Nummer and marked True in its Column attribute,
                ' unlike the other columns here; the change notification also uses Nummer, not ID.
                Return GetValue(Of Long)("Nummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Nummer", value)
                OnPropertyChanged("Nummer")
            End Set
        End Property

        <Column("ALTATECNummer", False)>
        Public Property ALTATECNummer As Long Implements brinoFen.Entities.Common.IAddressable.ALTATECNummer
            Get
                Return GetValue(Of Long)("ALTATECNummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("ALTATECNummer", value)
                OnPropertyChanged("ALTATECNummer")
                ' Changing the customer number clears the cached company name, so the next
                ' Firmenbezeichnung read queries it again.
                _firmenbezeichnung = ""
                OnPropertyChanged("Firmenbezeichnung")
            End Set
        End Property

        <Column("FEWAArt", False)>
        Public Property FEWAArt As String
            Get
                Return GetValue(Of String)("FEWAArt")
            End Get
            Set(value As String)
                SetValue(Of String)("FEWAArt", value)
                OnPropertyChanged("FEWAArt")
            End Set
        End Property

        <Column("IPAdresse", False)>
        Public Property IPAdresse As String
            Get
                Return GetValue(Of String)("IPAdresse")
            End Get
            Set(value As String)
                SetValue(Of String)("IPAdresse", value)
                OnPropertyChanged("IPAdresse")
            End Set
        End Property

        <Column("Sort", False)>
        Public Property Sort As Integer
            Get
                Return GetValue(Of Integer)("Sort")
            End Get
            Set(value As Integer)
                SetValue(Of Integer)("Sort", value)
                OnPropertyChanged("Sort")
            End Set
        End Property

        <Column("TSTAMP", False)>
        Public ReadOnly Property TSTAMP As DateTime
            Get
                Return GetValue(Of DateTime)("TSTAMP")
            End Get
        End Property

        Public ReadOnly Property EMail As String Implements brinoFen.Entities.Common.IAddressable.EMail
            Get
                ' No Column attribute and no setter; the value is read through GetValue under the
                ' key EMail.
                Return GetValue(Of String)("EMail")
            End Get
        End Property

        <Column("Bemerkung", False)>
        Public Property Bemerkung As String Implements brinoFen.Entities.Common.IAddressable.Bemerkung
            Get
                Return GetValue(Of String)("Bemerkung")
            End Get
            Set(value As String)
                SetValue(Of String)("Bemerkung", value)
                OnPropertyChanged("Bemerkung")

            End Set
        End Property

        <Column("Bezeichnung", False)>
        Public Property Name As String Implements IOrdnerReferenceable.Name
            Get
                Return GetValue(Of String)("Bezeichnung")
            End Get
            Set(value As String)
                SetValue(Of String)("Bezeichnung", value)
                ' Name is stored in the Bezeichnung column; the setter notifies under that column
                ' name and also raises ObjectChanged for IOrdnerReferenceable listeners.
                OnPropertyChanged("Bezeichnung")
                RaiseEvent ObjectChanged()
            End Set
        End Property

        <Column("Kennwort", False)>
        Public Property Kennwort As String
            Get
                Return GetValue(Of String)("Kennwort")
            End Get
            Set(value As String)
                ' CreateRemoteDesktopFile reads this value for the password line of the .RDP file.
                SetValue(Of String)("Kennwort", value)
                OnPropertyChanged("Kennwort")
            End Set
        End Property

        <Column("Username", False)>
        Public Property Username As String
            Get
                Return GetValue(Of String)("Username")
            End Get
            Set(value As String)
                SetValue(Of String)("Username", value)
                OnPropertyChanged("Username")
            End Set
        End Property

        <Column("ConsoleJN", False)>
        Public Property ConsoleJN As Boolean
            Get
                Return GetValue(Of Boolean)("ConsoleJN")
            End Get
            Set(value As Boolean)
                SetValue(Of Boolean)("ConsoleJN", value)

                ' Switching console access off also clears the two in-memory flags, whose setters
                ' raise their own notifications before ConsoleJN's.
                If value = False Then
                    IsAdmin = False
                    Console = False
                End If

                OnPropertyChanged("ConsoleJN")
            End Set
        End Property

        <Column("OrdnerID", False)>
        Public Property OrdnerID As Long
            Get
                Return GetValue(Of Long)("OrdnerID")
            End Get
            Set(value As Long)
                SetValue(Of Long)("OrdnerID", value)
                OnPropertyChanged("OrdnerID")
            End Set
        End Property

        Public Property Sicherheitsstufe As Integer Implements brinoFen.Entities.Common.IAddressable.Sicherheitsstufe
            Get
                ' Taken from the parent folder, which is queried by OrdnerID on each read; with no
                ' folder the level is 0, and the setter ignores any value.
                Dim ord As Ordner = Parent()

                If Not ord Is Nothing Then
                    Return ord.Sicherheitsstufe
                Else
                    Return 0
                End If

            End Get
            Set(value As Integer)
                'read-only
            End Set
        End Property

        Public ReadOnly Property Firmenbezeichnung
            Get
                ' An empty cache counts as not loaded, so the lookup runs again on each read until
                ' it yields a non-empty name.
                If String.IsNullOrEmpty(_firmenbezeichnung) Then
                    ' Joins FB1 and FB2 with a space, treating NULL as empty; TRIM drops the space
                    ' when a part is missing, e.g. FB1 'Alpha' and FB2 'Beta' give 'Alpha Beta',
                    ' while FB2 NULL gives 'Alpha'.
                    Dim strQuery As String = "SELECT TRIM(CONCAT(IFNULL(FB1,''),' ',IFNULL(FB2,''))) " & _
                                             "AS Firmenbezeichnung FROM adressen WHERE ALTATECNummer = " & Me.ALTATECNummer & ";"
                    Try

                        Dim errMsg As String = ""
                        Using _firmenbezeichnungTable As SafeDataTable = altatecClass.getDataTable(strQuery, errMsg, "")
                            ' Takes the first row; any exception raised here is swallowed by the
                            ' empty Catch, leaving the field unchanged.
                            _firmenbezeichnung = _firmenbezeichnungTable(0, "Firmenbezeichnung")
                        End Using

                    Catch ex As Exception

                    End Try
                End If

                Return _firmenbezeichnung
            End Get
        End Property

        Public ReadOnly Property Log As EntitySelection(Of FernwartungLog)
            Get
                ' A new selection is built on every read. It holds this entry's FEDI log rows for
                ' this ALTATECNummer, newest first.
                Return New EntitySelection(Of FernwartungLog)("WHERE Gruppe = 'FEDI' AND Gruppennummer2 = " & Me.ALTATECNummer & " AND Gruppennummer = " & Me.ID & " ORDER BY Datum DESC", True, "")
            End Get
        End Property

        Public ReadOnly Property Hasvideos As Boolean
            Get
                ' True only for the type TeamViewer; under Option Compare Text the match ignores
                ' case.
                If Me.FEWAArt = "TeamViewer" Then
                    Return True
                Else
                    Return False
                End If

            End Get
        End Property

        Public ReadOnly Property RemoteDesktopFile As RemoteDesktopFileHandler
            Get
                ' Only Remote Desktop entries get a handler, pointing at gWAVPfad\FEDI\<ID>.RDP,
                ' e.g. ID 42 gives FEDI\42.RDP, the same file CreateRemoteDesktopFile writes.
                If Me.FEWAArt = "Remote Desktop" Then
                    If _remoteDesktopFile Is Nothing Then
                        Dim path As String = System.IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", Me.ID & ".RDP")
                        _remoteDesktopFile = New RemoteDesktopFileHandler(path)
                    End If

                    Return _remoteDesktopFile
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Property IsAdmin As Boolean
            Get
                Return _isAdmin
            End Get

            Set(value As Boolean)
                _isAdmin = value
                OnPropertyChanged("IsAdmin")
            End Set
        End Property

        Public Property Console As Boolean
            Get
                Return _console
            End Get
            Set(value As Boolean)
                _console = value
                OnPropertyChanged("Console")
            End Set
        End Property

		Public ReadOnly Property TeamViewerVideos As List(Of TeamViewerVideo)
			Get
				' The first read returns Nothing and, for TeamViewer entries, starts a background
				' search; when it finishes it stores the list and raises TeamViewerVideos so
				' bindings read again and get the cached list. While the field is still Nothing,
				' each read starts another thread.
				If _teamViewerVideos Is Nothing Then
					If Me.FEWAArt = "TeamViewer" Then

                        Dim getTeamViewerVideosThread As New System.Threading.Thread(Sub()
                                                                                  If Not String.IsNullOrEmpty(IPAdresse) AndAlso Not String.IsNullOrEmpty(IPAdresse.Replace(" ", "").Trim) Then
                                                                                      Me._teamViewerVideos = Directory.GetFiles(altatecClass.getREG("TeamViewerVideosPfad", "C:/")).Where(Function(f) f.Replace(" ", "").Contains(IPAdresse.Replace(" ", ""))).Select(Function(f) New TeamViewerVideo(f)).OrderByDescending(Function(video) video.CreationTime).ToList
                                                                                      OnPropertyChanged("TeamViewerVideos")
                                                                                  End If
                                                                              End Sub) With {.Name = "getTeamViewerVideosThread", .IsBackground = True}
                        ' A background thread, so it does not keep the process alive on exit.
                        getTeamViewerVideosThread.Start()

                    End If
				Else
					Return _teamViewerVideos
				End If
				Return Nothing
			End Get
		End Property

		Public Sub RefreshVideos()
            ' Only re-notifies; the cached list is not cleared, so bindings get the same list
            ' back.
            OnPropertyChanged("TeamViewerVideos")
        End Sub

        Public Sub RefreshLog()
            ' Log builds a fresh selection on each read, so this notification is enough to reload
            ' it.
            OnPropertyChanged("Log")
        End Sub

#Region "Funktionen"
        Public ReadOnly Property Path As String Implements IOrdnerReferenceable.Path
            Get
                ' Walks up through each parent folder's Path, e.g. folder path 'Kunde / Server'
                ' and name 'RDP' give 'Kunde / Server / RDP'; Parent() queries the folder twice
                ' here.
                If Not Parent() Is Nothing Then
                    Return Parent().Path & " / " & Me.ToString
                Else
                    Return Me.ToString
                End If
            End Get
        End Property
        Public Sub ChangeParent(ordnerObj As Ordner) Implements IOrdnerReferenceable.ChangeParent
            ' A Nothing folder is ignored. Checks run in order: documents folders are refused,
            ' then the current folder, then a folder of another customer number; only then is
            ' OrdnerID set.
            If Not ordnerObj Is Nothing Then
                If ordnerObj.GetOrdnerType = OrdnerType.Dokumente Then
                    Throw New Exception("Es können keine Dateien in den Dokumenten Ordner verschoben werden")
                End If

                If Me.OrdnerID = ordnerObj.ID Then
                    Throw New Exception("Aktion ist nicht möglich." &
                                        "Der Fernwartungseintrag '" & Me.ToString & "' ist bereits im Ordner vorhanden.")
                End If

                If Me.ALTATECNummer <> ordnerObj.ALTATECNummer Then
                    Throw New Exception("Aktion ist nicht möglich." &
                                        "'" & Me.ToString & "' kann nicht einem anderen Kunden zugeordnet werden.")
                End If

                Me.OrdnerID = ordnerObj.ID
                ' Persists the move at once.
                Me.ToDatabase()
            End If
        End Sub

        Public Function Parent() As Ordner Implements IOrdnerReferenceable.Parent
            ' Looked up on every call, not cached.
            Return EntitySelection(Of Ordner).GetSingleEntity(OrdnerID)
        End Function

        Public Sub RefreshRemoteDesktopFile()
            ' Drops the cached handler so the next RemoteDesktopFile read builds a new one for the
            ' path.
            _remoteDesktopFile = Nothing
            OnPropertyChanged("RemoteDesktopFile")
        End Sub

        Public Sub CreateRemoteDesktopFile()
            ' Builds the .RDP text line by line, each setting written as name:type:value.
            Dim rdpFile As String = "RDC" & vbNewLine

            'falls im Log eine Domaine enthalten ist
            If Not String.IsNullOrEmpty(Username) Then
                If Username.Contains("\") Then
                    rdpFile += "domain:s:" & Username.Split("\")(0) & vbNewLine
                    rdpFile += "username:s:" & Username.Split("\")(1) & vbNewLine
                Else
                    rdpFile += "username:s:" & Username & vbNewLine
                End If
            End If
            If Not String.IsNullOrEmpty(IPAdresse) Then
                ' An address containing .rdp in any case gets no full address line.
                If (Not IPAdresse.ToLower.Contains(".rdp")) Then
                    rdpFile += "full address:s:" & IPAdresse & vbNewLine
                End If
            End If
            If Not String.IsNullOrEmpty(Kennwort) Then
                ' The password's UTF-16 bytes are encrypted with the machine-store DataProtector
                ' and written as uppercase hex, two digits per byte, e.g. bytes 0x0A and 0xFF
                ' become '0AFF'.
                Dim bin As Byte() = New DataProtection.DataProtector(DataProtection.DataProtector.Store.USE_MACHINE_STORE).Encrypt(Text.Encoding.Unicode.GetBytes(Kennwort), Nothing, "psw")
                rdpFile += "password 51:b:" & String.Concat(bin.Select(Function(b) b.ToString("X2"))) & vbNewLine
            End If

            ' Fixed display, redirection and security settings follow, the same for every entry.
            rdpFile += "screen mode id:i:2" & vbNewLine
            rdpFile += "session bpp:i:32" & vbNewLine
            rdpFile += "winposstr:s:0,3,0,0,800,600" & vbNewLine
            rdpFile += "compression:i:1" & vbNewLine
            rdpFile += "keyboardhook:i:2" & vbNewLine
            rdpFile += "displayconnectionbar:i:1" & vbNewLine
            rdpFile += "auto connect:i:1" & vbNewLine
            rdpFile += "disable wallpaper:i:1" & vbNewLine
            rdpFile += "disable full window drag:i:1" & vbNewLine
            rdpFile += "allow desktop composition:i:0" & vbNewLine
            rdpFile += "allow font smoothing:i:0" & vbNewLine
            rdpFile += "disable menu anims:i:1" & vbNewLine
            rdpFile += "disable themes:i:0" & vbNewLine
            rdpFile += "disable cursor setting:i:0" & vbNewLine
            rdpFile += "bitmapcachepersistenable:i:1" & vbNewLine
            rdpFile += "audiomode:i:0" & vbNewLine
            rdpFile += "redirectprinters:i:1" & vbNewLine
            rdpFile += "redirectcomports:i:0" & vbNewLine
            rdpFile += "redirectsmartcards:i:1" & vbNewLine
            rdpFile += "redirectclipboard:i:1" & vbNewLine
            rdpFile += "redirectposdevices:i:0" & vbNewLine
            rdpFile += "autoreconnection enabled:i:1" & vbNewLine
            rdpFile += "authentication level:i:2" & vbNewLine
            rdpFile += "prompt for credentials:i:0" & vbNewLine
            rdpFile += "negotiate security layer:i:1" & vbNewLine
            rdpFile += "remoteapplicationmode:i:0" & vbNewLine
            rdpFile += "alternate Shell : s" & vbNewLine
            rdpFile += "shell working directory:s:" & vbNewLine

            Try
                ' Overwrites (append False) the file at the path RemoteDesktopFile uses; WriteLine
                ' adds one more line break after the last setting. Write errors are shown to the
                ' user and not rethrown.
                Using _file As New StreamWriter(System.IO.Path.Combine(altatecClass.gWAVPfad, "FEDI", Me.ID & ".RDP"), False)
                    _file.WriteLine(rdpFile)
                End Using
            Catch ex As Exception
                altatecClass.MsgBox2(ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End Try
        End Sub

        Protected Overrides Sub SetImage()
            ' Picks the icon by type, ignoring letter case under Option Compare Text; any other
            ' type, PUTTY included, falls to Case Else with the same icon as PC Anywhere.
            Select Case Me.FEWAArt
                Case "Internetseite"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "webicon3.png", Nothing)
                Case "Microsoft VPN"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "notebook_abgleich.ico", Nothing)
                Case "PC Anywhere"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "folderremote.png", Nothing)
                Case "Programm"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "ihr_programm.ico", Nothing)
                Case "Remote Desktop"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "rdpNew.png", Nothing)
                Case "Router Konfiguration"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "router.ico", Nothing)
                Case "TeamViewer"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "teamviewer.png", Nothing)
                Case "Wake on LAN"
                    Image = New ImageConverter().Convert(Nothing, Nothing, "wakeonlan2.png", Nothing)
                Case Else
                    Image = New ImageConverter().Convert(Nothing, Nothing, "folderremote.png", Nothing)
            End Select
        End Sub

        Public Overrides Function ToString() As String
            ' Path and the error messages in ChangeParent use this name.
            Return Me.Name
        End Function
#End Region

        Public Event ObjectChanged() Implements IOrdnerReferenceable.ObjectChanged

        Private Sub Open()
            ' Does nothing when there is no address; for the type Programm this field holds a file
            ' path chosen in CheckOpenProgramm.
            If Not String.IsNullOrEmpty(IPAdresse) Then
                Dim creator As New CreateLauncherCommand(Me)
                ' Execute builds the launch action into Result; when Result stays Nothing, nothing
                ' is launched or logged.
                creator.Execute()

                Try
                    If Not creator.Result Is Nothing Then
                        creator.Result.Invoke()

                        ' TeamViewer launches are not logged here; other types write a FEDI row
                        ' tied to this entry and customer, and Log is re-notified only when the
                        ' save succeeds.
                        If Me.FEWAArt.ToLower <> "teamviewer" Then
                            Dim logEntry As New FernwartungLog
                            logEntry.StartSession = DateTime.Now
                            logEntry.Beschreibung = altatecClass.Username & " hat die Aktion " & FEWAArt &
                                    " ausgeführt und " & IPAdresse & " geöffnet"
                            logEntry.FernwartungID = ID
                            logEntry.ALTATECNummer = ALTATECNummer
                            logEntry.Gruppe = "FEDI"
                            If logEntry.ToDatabase Then OnPropertyChanged("Log")
                        End If
                    End If
                Catch ex As Exception
                    ' Errors from launching or logging are reported, not rethrown.
                    altatecClass.MsgBox2("Fehler: " & ex.Message, MsgBoxStyle.Critical, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                End Try
            End If
        End Sub

        Private Sub CheckOpenProgramm()
            If Me.FEWAArt = "Programm" Then
                Dim openFileDialog As New Microsoft.Win32.OpenFileDialog
                openFileDialog.ShowDialog()
                ' On cancel FileName stays empty, so IPAdresse keeps its value.
                If Not String.IsNullOrEmpty(openFileDialog.FileName) Then
                    Me.IPAdresse = openFileDialog.FileName
                End If
            End If
        End Sub

        Public ReadOnly Property CheckOpenProgrammCommand As DelegateCommand
            Get
                ' A new command per read, as with OpenCommand.
                Return New DelegateCommand(AddressOf CheckOpenProgramm)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Type names that the checks in Fernwartung compare against; they must match the strings
    ''' stored in the FEWAArt column.
    ''' </summary>
    Public Class FEWAArt
        Public Const TEAMVIEWER As String = "TeamViewer"
        Public Const PROGRAMM As String = "Programm"
        Public Const MICROSOFT_VPN As String = "Microsoft VPN"
        Public Const PC_ANYWHERE As String = "PC Anywhere"
        Public Const ROUTER_KONFIGURATION As String = "Router Konfiguration"
        Public Const REMOTE_DESKTOP As String = "Remote Desktop"
        Public Const INTERNETSEITE As String = "Internetseite"
        Public Const WAKE_ON_LAN As String = "Wake on LAN"
        Public Const PUTTY As String = "PUTTY"

        ''' <summary>
        ''' Holds seven of the constants in this order; PC_ANYWHERE and ROUTER_KONFIGURATION are not
        ''' in it.
        ''' </summary>
        Public Shared ReadOnly FEWAArtList As New List(Of String)({TEAMVIEWER, PROGRAMM, MICROSOFT_VPN, REMOTE_DESKTOP, INTERNETSEITE, WAKE_ON_LAN, PUTTY})
    End Class
End Namespace
