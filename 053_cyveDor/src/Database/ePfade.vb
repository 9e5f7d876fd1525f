Imports cyveDor.Database
Namespace Database
''' <summary>
''' Holds the server folder paths for one configuration. Every setter adds a trailing "\" and may
''' ask whether to create a missing folder, so constructing one object can open several dialogs.
''' </summary>
Public Class ePfade

    'Variable für das Sprachausgabe-Verzeichnis
    Private _WAV As String
    ''' <summary>
    ''' Pfad zum WAV-Ordner auf dem altatec Server - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property WAV() As String
        Get
            Return _WAV
        End Get
        Set(ByVal Value As String)
            ' If the user declines to create the folder, the path is still stored. If the check
            ' fails, Nothing is stored.
            _WAV = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property

    Private _UserHome As String
    ''' <summary>
    ''' Pfad zum eMenüEngine Programm auf dem altatec Server - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property UserHome() As String
        Get
            Return _UserHome
        End Get
        Set(ByVal Value As String)
            ' Value is ignored and the path always comes from the current WAV, e.g. WAV
            ' "\\srv\wav\" gives "\\srv\wav\UserHome\". WAV must therefore be set first.
            _UserHome = eCheck.CheckDirectoryPath(_WAV & "UserHome")
        End Set
    End Property

    Private _Report As String
    ''' <summary>
    ''' Pfad zum Report-Ordner auf dem altatec Server - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property Report() As String
        Get
            Return _Report
        End Get
        Set(ByVal Value As String)
            _Report = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property

    Private _Programm As String
    ''' <summary>
    ''' Pfad zum Programm-Ordner auf dem altatec Server - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property Programm() As String
        Get
            Return _Programm
        End Get
        Set(ByVal Value As String)
            _Programm = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property
    Private _Scann As String
    ''' <summary>
    ''' Pfad zum Scann-Ordner auf dem altatec Server - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property Scann() As String
        Get
            Return _Scann
        End Get
        Set(ByVal Value As String)
            _Scann = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property
    Private _Vorlagen As String
    ''' <summary>
    ''' Pfad zum Vorlagen-Ordner auf dem altatec Server (Updates) - Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property Vorlagen() As String
        Get
            Return _Vorlagen
        End Get
        Set(ByVal Value As String)
            _Vorlagen = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property
    Private _LocalUserPath As String
    ''' <summary>
    ''' lokaler Pfad zum altatec-Verzeichnis (MyDocuments\altatec) Pfad muss durch "\" abgeschlossen werden
    ''' </summary>
    Public Property LocalUserPath() As String
        Get
            Return _LocalUserPath
        End Get
        Set(ByVal Value As String)
            _LocalUserPath = eCheck.CheckDirectoryPath(Value)
        End Set
    End Property
    Public Sub New(ByVal sKonfignummer As String, ByVal dDB As eDatenbank)
        ' The setting name is the key followed by the configuration number, e.g. "Pfad_WAV" and
        ' "2" give "Pfad_WAV2".
        WAV = eReg.GetReg("Pfad_WAV" & sKonfignummer, "", dDB, False, "")
        UserHome = _WAV & "UserHome"
        Report = eReg.GetReg("Pfad_Report" & sKonfignummer, "", dDB, False, "")
        Programm = eReg.GetReg("Pfad_Programm" & sKonfignummer, "", dDB, False, "")
        Scann = eReg.GetReg("ScannPfad" & sKonfignummer, "", dDB, False, "")
        Vorlagen = eReg.GetReg("Pfad_Vorlagen" & sKonfignummer, "", dDB, False, "")
        ' The Documents path gets its backslash first so that "altatec\" is appended correctly.
        ' The setter then checks the combined folder.
        LocalUserPath = eCheck.CheckDirectoryPath(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)) & "altatec\"
    End Sub
End Class
End Namespace
