' Keeps MenuSettings in MenuSettings.xml inside a SelectionMenu folder under the user's home,
' using one XmlSerializer. Construction creates the folder if needed, then either writes standard
' settings when no file exists or loads the file. Load and Import replace MenuSettings with a new
' object read from disk, while Save and Export write the current object and overwrite the target
' file.
Imports System.IO
Imports System.Xml.Serialization
Imports brinoFen.altatecClass

<Serializable> _
Public Class SettingsManager

#Region "Properties"
    Public Property Directory As String
    Public Property MenuSettings As MenuSettings

    Private _Serializer As XmlSerializer
    Private _File As String

#End Region

#Region "Constructors"
    Public Sub New()
        Me.Directory = Path.Combine(getUserHome(Username), "SelectionMenu")
        If Not System.IO.Directory.Exists(Me.Directory) Then
            System.IO.Directory.CreateDirectory(Me.Directory)
        End If

        _Serializer = New XmlSerializer(GetType(MenuSettings))
        _File = Path.Combine(Me.Directory, "MenuSettings.xml")
        If Not System.IO.File.Exists(_File) Then
            Me.MenuSettings = New MenuSettings()
            Me.MenuSettings.UseStandardSettings()
            Me.SaveSettings()
        Else
            ' If the file exists but fails to deserialize, the constructor throws, since nothing
            ' here catches the error.
            Me.LoadSettings()
        End If
    End Sub

#End Region

#Region "Methods"
    Private Sub deserialize(filename As String)
        Using fs As New System.IO.FileStream(filename, FileMode.Open, FileAccess.Read)
            Me.MenuSettings = DirectCast(_Serializer.Deserialize(fs), MenuSettings)
        End Using
    End Sub

    Public Sub LoadSettings()
        Me.deserialize(_File)
    End Sub

    Private Sub serialize(filename As String)
        Using writer As TextWriter = New StreamWriter(filename)
            _Serializer.Serialize(writer, Me.MenuSettings)
        End Using
    End Sub

    Public Sub SaveSettings()
        Me.serialize(_File)
    End Sub

    ''' <summary>
    ''' Import only replaces the in-memory settings; MenuSettings.xml keeps its old content until
    ''' SaveSettings is called.
    ''' </summary>
    Public Sub ImportSettings(filename As String)
        Me.deserialize(filename)
    End Sub

    Public Sub ExportSettings(filename As String)
        Me.serialize(filename)
    End Sub

#End Region

End Class
