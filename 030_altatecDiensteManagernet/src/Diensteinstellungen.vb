' Loads and saves the service settings as KEY=VALUE lines in altatec.service.ini inside the WAV
' folder, and exposes each value as a property that raises PropertyChanged for data binding. The
' constructor calls Lade_Einstellungen. It clears every field except WAV_Pfad, settles the folder
' (falling back to altatecClass.gWAVPfad) and reads the ini line by line, or takes the
' altatecClass members when no folder or file is found. Speichere_Einstellungen turns the
' non-empty properties back into lines, passes both passwords through altatecClass.Verschlüsseln
' and writes the file into WAV_Pfad. It copies the ini from gWAVPfad to Installationspfad when
' those two folders differ. Path properties are made to end with a backslash on every set.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports brinoFen
''' <summary>
''' View model for the services' settings. Values come from the ini file in the WAV folder, or from
''' the shared values in altatecClass when that file is missing, and are written back to the ini.
''' </summary>
Public Class Diensteinstellungen
    Implements INotifyPropertyChanged

#Region "Konstanten"
    ''' <summary>
    ''' Name of the settings file, always combined with WAV_Pfad when reading and writing, and also
    ''' used for the copy into Installationspfad.
    ''' </summary>
    Public Const ALTATEC_INI_FILE As String = "altatec.service.ini"
    ''' <summary>
    ''' The keys are matched with StartsWith against whole ini lines, so a line belongs to a key if
    ''' it begins with that text. The WAVPFAD key fills Installationspfad, not WAV_Pfad.
    ''' </summary>
    Public Const WAV_PFAD_STR = "WAVPFAD"
    Public Const REPORT_PFAD_STR = "REPORTPFAD"
    Public Const USERNAME_STR = "USERNAME"
    Public Const DB_SERVER_STR = "DB_SERVER"
    Public Const DB_DATENBANK_STR = "DB_DATENBANK"
    Public Const DB_USER_STR = "DB_USER"
    ''' <summary>
    ''' DB_PWD_STR and the SAP_* keys equal their property names, so they are also passed to
    ''' myPropertyChanged as the notified property name.
    ''' </summary>
    Public Const DB_PWD_STR = "DB_PWD"
    Public Const DB_PORT_STR = "DB_PORT"
    Public Const ANPASSUNGSNUMMER_STR = "ANPASSUNGSNUMMER"
    Public Const SAP_SERVER_STR = "SAP_DB_SERVER"
    Public Const SAP_DATENBANK_STR = "SAP_DB_DATENBANK"
    Public Const SAP_USER_STR = "SAP_DB_USER"
    Public Const SAP_PWD_STR = "SAP_DB_PWD"
    Public Const SAP_PORT_STR = "SAP_DB_PORT"
#End Region

    '************************************* Privates **************************************
#Region "Variablen"
    ''' <summary>
    ''' Kept only in memory. It is neither read from nor written to the ini.
    ''' </summary>
    Private _AdminPrivilege As Boolean
    ''' <summary>
    ''' Folder stored under the WAVPFAD key. It can differ from _wav_pfad, which is the folder the
    ''' ini itself lives in.
    ''' </summary>
    Private _installationsPfad As String
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private _report_Pfad As String
    ''' <summary>
    ''' Folder holding altatec.service.ini. Lade_Einstellungen keeps it across reloads and
    ''' Speichere_Einstellungen writes it to the registry value Pfad_WAV.
    ''' </summary>
    Private _wav_pfad As String
    Private _username As String
    Private _db_server As String
    Private _db_datenbank As String
    Private _db_user As String
    Private _db_pwd As String
    Private _db_port As String
    Private _anpassungsnummer As String
    Private _sap_db_server As String
    Private _sap_db_datenbank As String
    Private _sap_db_user As String
    Private _sap_db_pwd As String
    Private _sap_db_port As String

#End Region

    '***************************** Add my PropertyChanged Function ***********************
#Region "Properties"

    ''' <summary>
    ''' The setter raises no PropertyChanged, unlike the other properties.
    ''' </summary>
    Public Property AdminPrivilege As Boolean
        Get
            Return _AdminPrivilege
        End Get
        Set(value As Boolean)
            _AdminPrivilege = value
        End Set
    End Property

    Public Property Installationspfad As String
        Get
            Return _installationsPfad
        End Get
        Set(value As String)
            ' Normalized so that later Path.Combine and ToLower comparisons see one form, for
            ' example "C:\Dienste" becomes "C:\Dienste\".
            _installationsPfad = EndWithBackSlash(value)
            myPropertyChanged("Installationspfad")
        End Set
    End Property

    ''' <summary>
    ''' Appends a trailing backslash only when one is missing. Nothing and the empty string come
    ''' back unchanged, so clearing a path keeps it empty rather than "\".
    ''' </summary>
    Private Function EndWithBackSlash(ByVal pfad As String) As String
        If Not String.IsNullOrEmpty(pfad) Then
            If Not pfad.EndsWith("\") Then
                pfad &= "\"
            End If
        End If

        Return pfad
    End Function

    Public Property Report_Pfad As String
        Get
            Return _report_Pfad
        End Get
        Set(value As String)
            _report_Pfad = EndWithBackSlash(value)
            myPropertyChanged("Report_Pfad")
        End Set
    End Property

    Public Property WAV_Pfad As String
        Get
            Return _wav_pfad
        End Get
        Set(value As String)
            _wav_pfad = EndWithBackSlash(value)
            myPropertyChanged("WAV_Pfad")
        End Set
    End Property

    ''' <summary>
    ''' No type is declared, so the value is returned as Object. It is True only when Check_WAV_Pfad
    ''' finds normeRel.net.exe directly in WAV_Pfad.
    ''' </summary>
    Public ReadOnly Property IstWAV_Pfad_Gueltig
        Get
            If Check_WAV_Pfad(WAV_Pfad, True) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property Username As String
        Get
            Return _username
        End Get
        Set(value As String)
            _username = value
            myPropertyChanged("Username")
        End Set
    End Property

    Public Property DB_Server As String
        Get
            Return _db_server
        End Get
        Set(value As String)
            _db_server = value
            myPropertyChanged("DB_Server")
        End Set
    End Property

    Public Property DB_Datenbank As String
        Get
            Return _db_datenbank
        End Get
        Set(value As String)
            _db_datenbank = value
            myPropertyChanged("DB_Datenbank")
        End Set
    End Property

    Public Property DB_User As String
        Get
            Return _db_user
        End Get
        Set(value As String)
            _db_user = value
            myPropertyChanged("DB_User")
        End Set
    End Property

    Public Property DB_PWD As String
        Get
            Return _db_pwd
        End Get
        Set(value As String)
            _db_pwd = value
            ' Raises "DB_PWD", the value of DB_PWD_STR, which matches this property's name.
            myPropertyChanged(DB_PWD_STR)
        End Set
    End Property

    Public Property DB_Port As String
        Get
            Return _db_port
        End Get
        Set(value As String)
            _db_port = value
            myPropertyChanged("DB_Port")
        End Set
    End Property

    Public Property Anpassungsnummer As String
        Get
            Return _anpassungsnummer
        End Get
        Set(value As String)
            _anpassungsnummer = value
            myPropertyChanged("Anpassungsnummer")
        End Set
    End Property

    Public Property SAP_DB_SERVER As String
        Get
            Return _sap_db_server
        End Get
        Set(value As String)
            _sap_db_server = value
            myPropertyChanged(SAP_SERVER_STR)
        End Set
    End Property

    Public Property SAP_DB_DATENBANK As String
        Get
            Return _sap_db_datenbank
        End Get
        Set(value As String)
            _sap_db_datenbank = value
            myPropertyChanged(SAP_DATENBANK_STR)
        End Set
    End Property

    Public Property SAP_DB_USER As String
        Get
            Return _sap_db_user
        End Get
        Set(value As String)
            _sap_db_user = value
            myPropertyChanged(SAP_USER_STR)
        End Set
    End Property

    Public Property SAP_DB_PWD As String
        Get
            Return _sap_db_pwd
        End Get
        Set(value As String)
            _sap_db_pwd = value
            myPropertyChanged(SAP_PWD_STR)
        End Set
    End Property

    Public Property SAP_DB_PORT As String
        Get
            Return _sap_db_port
        End Get
        Set(value As String)
            _sap_db_port = value
            myPropertyChanged(SAP_PORT_STR)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' WAV_Pfad is still Nothing at this point, so Lade_Einstellungen takes its folder from
    ''' altatecClass.gWAVPfad.
    ''' </summary>
    Public Sub New()
        ' The result is discarded here and showMessage is False, so no dialog appears.
        Check_WAV_Pfad(altatecClass.gWAVPfad, False)
        Lade_Einstellungen()
    End Sub

#Region "ini"

    ''' <summary>
    ''' Returns True only if the folder exists and directly contains normeRel.net.exe. Subfolders
    ''' are not searched.
    ''' </summary>
    Public Shared Function Check_WAV_Pfad(ByVal pfad As String, Optional ByVal showMessage As Boolean = False) As Boolean
        'Prüft ob auch dienste vorhanden sind
        If Not String.IsNullOrEmpty(pfad) AndAlso altatecClass.DirExists(pfad, False) Then
            ' GetFiles returns full paths built from pfad, so they can be compared with
            ' Path.Combine(pfad, name). The Contains check is an exact, case-sensitive string
            ' match.
            Dim files() As String = Directory.GetFiles(pfad)
            If files.Contains(Path.Combine(pfad, "normeRel.net.exe")) Then
                Return True
            Else
                Return False
            End If
        Else
            If showMessage And Not String.IsNullOrEmpty(pfad) And False Then
                altatecClass.MsgBox2("""" & pfad & """" & " ist kein gültiger Pfad." & vbNewLine & "Bitte wählen Sie den Installationspfad der Dienste.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each assignment goes through its property setter, so every cleared field also raises
    ''' PropertyChanged. Passing False keeps WAV_Pfad, so the chosen folder survives a reload.
    ''' </summary>
    Private Sub clearTextBoxes(Optional ByVal clearWAV As Boolean = True)
        If clearWAV Then
            WAV_Pfad = String.Empty
        End If
        Report_Pfad = String.Empty
        Installationspfad = String.Empty
        Username = String.Empty
        DB_Server = String.Empty
        DB_Datenbank = String.Empty
        DB_User = String.Empty
        DB_PWD = String.Empty
        DB_Port = String.Empty
        Anpassungsnummer = String.Empty

        SAP_DB_SERVER = String.Empty
        SAP_DB_DATENBANK = String.Empty
        SAP_DB_USER = String.Empty
        SAP_DB_PWD = String.Empty
        SAP_DB_PORT = String.Empty
    End Sub

    Public Sub Lade_Einstellungen()
        ' Clears first so that keys missing from the ini, or a failed read, leave empty values
        ' instead of earlier ones.
        clearTextBoxes(False)
        Try

            ' Without a WAV folder, the global path is used. If that is empty too, the values come
            ' from altatecClass and no ini is read.
            If String.IsNullOrEmpty(WAV_Pfad) Then
                If String.IsNullOrEmpty(altatecClass.gWAVPfad) Then
                    LadeEinstellungAusRegistry()
                    Exit Sub
                Else
                    WAV_Pfad = altatecClass.gWAVPfad
                End If
            End If

            'Prüfen ob INI Datei existiert.
            Dim iniFile As String = Path.Combine(WAV_Pfad, ALTATEC_INI_FILE)
            ' Both conditions are evaluated (And, not AndAlso). Any other case falls back to
            ' altatecClass.
            If altatecClass.FileExists(iniFile) And iniFile.Contains("\") Then
                'Werte aus INI auslesen
                Using inifile_STR As StreamReader = New StreamReader(iniFile)

                ' Reads until Peek reports end of stream. Each line is tested against every key,
                ' and a key that appears twice keeps its last value.
                While inifile_STR.Peek() <> -1
                    Dim inizeile As String = inifile_STR.ReadLine

                    If inizeile.StartsWith(WAV_PFAD_STR) Then
                        Installationspfad = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(REPORT_PFAD_STR) Then
                        Report_Pfad = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(USERNAME_STR) Then
                        Username = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(DB_SERVER_STR) Then
                        DB_Server = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(DB_DATENBANK_STR) Then
                        DB_Datenbank = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(DB_USER_STR) Then
                        DB_User = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(DB_PWD_STR) Then
                        ' Passwords are stored transformed in the ini and are turned back with
                        ' Entschlüsseln(…, 1), the counterpart of the Verschlüsseln call used when
                        ' saving.
                        DB_PWD = altatecClass.Entschlüsseln(Get_Value(inizeile), 1)
                    End If
                    If inizeile.StartsWith(DB_PORT_STR) Then
                        DB_Port = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(ANPASSUNGSNUMMER_STR) Then
                        Anpassungsnummer = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(SAP_SERVER_STR) Then
                        SAP_DB_SERVER = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(SAP_DATENBANK_STR) Then
                        SAP_DB_DATENBANK = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(SAP_USER_STR) Then
                        SAP_DB_USER = Get_Value(inizeile)
                    End If
                    If inizeile.StartsWith(SAP_PWD_STR) Then
                        SAP_DB_PWD = altatecClass.Entschlüsseln(Get_Value(inizeile), 1)
                    End If
                    If inizeile.StartsWith(SAP_PORT_STR) Then
                        SAP_DB_PORT = Get_Value(inizeile)
                    End If
                End While
                End Using

            Else
                ' Reached when the ini does not exist in WAV_Pfad. WAV_Pfad keeps the folder, so a
                ' later save creates the file there.
                LadeEinstellungAusRegistry()
            End If
        Catch ex As Exception
            ' A failure is only logged. Properties read before the error keep their values and the
            ' rest stay empty.
            altatecClass.WriteErrLog(ex, "Diensteinstellungen.Lade_Einstellungen()", "")
        End Try

    End Sub

    ''' <summary>
    ''' Takes the values from altatecClass members. Installationspfad stays empty, and passwords are
    ''' taken as they are, without Entschlüsseln.
    ''' </summary>
    Private Sub LadeEinstellungAusRegistry()
        ' Passwords are copied as-is, while values read from the ini go through Entschlüsseln. Any
        ' failure is logged and leaves the remaining properties cleared.
        Try
            Report_Pfad = altatecClass.gReportPfad
            Username = altatecClass.Username
            DB_Server = altatecClass.DB_Server
            DB_Datenbank = altatecClass.DB_Datenbank
            DB_User = altatecClass.DB_User
            DB_PWD = altatecClass.DB_PWD
            DB_Port = altatecClass.DB_Port
            Anpassungsnummer = altatecClass.gAnpassungsnummer

            SAP_DB_SERVER = altatecClass.SAP_DB_Server
            SAP_DB_DATENBANK = altatecClass.SAP_DB_Datenbank
            SAP_DB_USER = altatecClass.SAP_DB_User
            SAP_DB_PWD = altatecClass.SAP_DB_PWD
            SAP_DB_PORT = altatecClass.SAP_DB_Port
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Diensteinstellungen.LadeEinstellungAusRegistry()", "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns True after the ini was written and the confirmation shown, and False when writing
    ''' failed. A key whose property is empty is left out of the file entirely.
    ''' </summary>
    Public Function Speichere_Einstellungen() As Boolean
        Dim istWavPfad As Boolean = False
        Dim content As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(Installationspfad) Then
                content &= WAV_PFAD_STR & "=" & Installationspfad & vbNewLine
            End If
            If Not String.IsNullOrEmpty(Report_Pfad) Then
                content &= REPORT_PFAD_STR & "=" & Report_Pfad & vbNewLine
            End If
            If Not String.IsNullOrEmpty(Username) Then
                content &= USERNAME_STR & "=" & Username & vbNewLine
            End If
            If Not String.IsNullOrEmpty(DB_Server) Then
                content &= DB_SERVER_STR & "=" & DB_Server & vbNewLine
            End If
            If Not String.IsNullOrEmpty(DB_Datenbank) Then
                content &= DB_DATENBANK_STR & "=" & DB_Datenbank & vbNewLine
            End If
            If Not String.IsNullOrEmpty(DB_User) Then
                content &= DB_USER_STR & "=" & DB_User & vbNewLine
            End If
            If Not String.IsNullOrEmpty(DB_PWD) Then
                ' Only the stored text is transformed. DB_PWD itself keeps the plain value.
                content &= DB_PWD_STR & "=" & altatecClass.Verschlüsseln(DB_PWD, 1) & vbNewLine
            End If
            If Not String.IsNullOrEmpty(DB_Port) Then
                content &= DB_PORT_STR & "=" & DB_Port & vbNewLine
            End If
            If Not String.IsNullOrEmpty(Anpassungsnummer) Then
                content &= ANPASSUNGSNUMMER_STR & "=" & Anpassungsnummer & vbNewLine
            End If
            If Not String.IsNullOrEmpty(SAP_DB_SERVER) Then
                content &= SAP_SERVER_STR & "=" & SAP_DB_SERVER & vbNewLine
            End If
            If Not String.IsNullOrEmpty(SAP_DB_DATENBANK) Then
                content &= SAP_DATENBANK_STR & "=" & SAP_DB_DATENBANK & vbNewLine
            End If
            If Not String.IsNullOrEmpty(SAP_DB_USER) Then
                content &= SAP_USER_STR & "=" & SAP_DB_USER & vbNewLine
            End If
            If Not String.IsNullOrEmpty(SAP_DB_PWD) Then
                content &= SAP_PWD_STR & "=" & altatecClass.Verschlüsseln(SAP_DB_PWD, 1) & vbNewLine
            End If
            If Not String.IsNullOrEmpty(SAP_DB_PORT) Then
                content &= SAP_PORT_STR & "=" & SAP_DB_PORT & vbNewLine
            End If
            'Hier wird die altatec.service.ini ins emispfad geschrieben
            If Not Installationspfad Is Nothing Then
                ' Compares the full ini paths in lower case, so a difference in case or in the
                ' trailing backslash does not count. Example: gWAVPfad "C:\Dienste" and
                ' Installationspfad "c:\dienste\" both give "c:\dienste\altatec.service.ini", so
                ' the result is True.
                istWavPfad = Path.Combine(altatecClass.gWAVPfad, ALTATEC_INI_FILE).ToLower.Equals(Path.Combine(Installationspfad, ALTATEC_INI_FILE).ToLower)
            End If
            ' An error anywhere in this block is only logged, and the save goes on with whatever
            ' content was built so far.
            altatecClass.WriteReg("Pfad_WAV", _wav_pfad)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Diensteinstellungen.Speichere_Einstellungen()1", "")
        End Try
        Try
            ' Overwrites (append False) the ini in WAV_Pfad with the new content. Failure here
            ' ends the save with the error message and False.
            My.Computer.FileSystem.WriteAllText(Path.Combine(WAV_Pfad, ALTATEC_INI_FILE), content, False)
            If Not istWavPfad Then
                Try
                    'Fall das der emispfad in den erweiterten Einstellungen geändert wurde,
                    'Wird die kopierte ini Datei wieder auf den ursprünglichen pfad kopiert.
                    If Not altatecClass.gWAVPfad.ToLower.Equals(Installationspfad.ToLower) Then
                        ' Copies the ini found in gWAVPfad, with overwrite, into
                        ' Installationspfad. Any failure in this block is swallowed, including a
                        ' Nothing Installationspfad reaching ToLower, so the save still reports
                        ' success.
                        File.Copy(Path.Combine(altatecClass.gWAVPfad, ALTATEC_INI_FILE), Path.Combine(Installationspfad, ALTATEC_INI_FILE), True)
                    End If
                Catch ex As Exception

                End Try
            End If
            altatecClass.MsgBox2("Die Einstellungen wurden gespeichert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return True
        Catch ex As Exception
            altatecClass.MsgBox2("Die Einstellungen konnten nicht gespeichert werden." + vbNewLine + vbNewLine + ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        End Try


    End Function

    Private Function Get_Value(ByVal line As String) As String
        Try
            ' A line without "=" yields "", so such a line sets its property to empty.
            If Not line.Contains("=") Then Return ""
            ' Returns only the text between the first and the second "=": "DB_PORT=1433" gives
            ' "1433", and "KEY=a=b" gives "a".
            Return line.Split("=")(1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The name must match the bound property's name for a binding to refresh.
    ''' </summary>
    Private Sub myPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

End Class
