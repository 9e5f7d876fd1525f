' Runs before any window opens. It sets the current thread's culture and UI culture to German,
' turns on AdminMode when the first command-line argument is "admin", and loads shared data and
' the theme colours into the application resources.
Imports brinoFen
Imports System.Globalization
Imports System.Threading

Public Class Application

#Region "Membervariablen"
    Private _AdminMode As Boolean = False
#End Region

#Region "Properties"
    Public Property AdminMode() As Boolean
        Get
            Return _AdminMode
        End Get
        Set(value As Boolean)
            _AdminMode = value
        End Set
    End Property

    <System.Diagnostics.DebuggerHidden()>
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
#End Region


    Public Sub New()

        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de")
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de")
        Dim commandlineArgs() As String = Environment.GetCommandLineArgs()

        ' Element 0 is the program path, so index 1 is the first real argument. Case and
        ' surrounding spaces are ignored, so " Admin " also matches.
        If commandlineArgs.Count > 1 AndAlso "admin".Equals(commandlineArgs(1).ToLower().Trim()) Then AdminMode = True

        altatecClass.DatenLaden()
        TelerikThemeSelection.LadeAltatecFarben(Me.Resources)
    End Sub


End Class
