Imports System.Windows
Imports brinoFen
Imports brinoFen.GardeBex
Imports Telerik.Windows.Controls

Partial Public Class Application
    Inherits System.Windows.Application

    ''' <summary>
    ''' Kept shared so Application_Exit can call Terminate on the same instance that startup
    ''' created; it stays Nothing if startup ends before assigning it.
    ''' </summary>
    Private Shared _Singleton As brinoFen.Singleton
    Private Const _GUID As String = "2bf806c9-e332-4997-ac3b-176eb1dc1c37"

    ''' <summary>
    ''' Loads the data and checks right 7 before any window exists. If the check fails, a message is
    ''' shown and shutdown is requested, but LantelixWindowControl.Init still runs afterwards.
    ''' </summary>
    Public Sub New()
        ' DatenLaden 
        brinoFen.altatecClass.DatenLaden()
        If Not brinoFen.altatecClass.GetRight(7) Then
            brinoFen.altatecClass.MsgBox2("Sie brauchen in ALTATEC Administratorrechte!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Me.Shutdown()
        End If

        LantelixWindow.LantelixWindowControl.Init(False, False, True)
    End Sub

    ''' <summary>
    ''' Puts the main window into a connection-only state. The connection item becomes the backstage
    ''' default and the backstage opens. All ribbon tabs and every backstage item except rbiClose
    ''' are disabled, and the window is fixed at 575 by 575.
    ''' </summary>
    Private Sub guideToConnectionSettings(window As MainWindow)

        ' rbiSettings not default anymore
        window.rbiSettings.IsDefault = False
        window.rbiConnection.IsDefault = True

        ' rrvMain will have it's backstage opened because of missing connection settings or missing login 
        window.rrvMain.IsBackstageOpen = True

        ' when login hasn't succeeded yet, disable every ribbon tab
        For Each item As RadRibbonTab In window.rrvMain.Items
            item.IsEnabled = False
        Next

        ' resize Window 
        window.Width = 575
        window.Height = 575
        window.LantelixWindow.ResizeMode = ResizeMode.NoResize

        ' when connection hasn't succeeded yet, disable every BackstageItem expect close 
        For Each item As RadRibbonBackstageItem In window.rrbBackstage.Items
            If item IsNot window.rbiClose Then item.IsEnabled = False
        Next
    End Sub

    ''' <summary>
    ''' Startup chooses which backstage page the window opens on. A non-empty result from
    ''' CheckDBVerbindung leads to the connection settings. Otherwise, with exactly one argument,
    ''' the literal "08154711" selects the settings item and any other value leads to the connection
    ''' settings. With zero or several arguments, the window opens unchanged.
    ''' </summary>
    Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        Try
            ' Singleton
            _Singleton = New brinoFen.Singleton(_GUID)
            ' When Check returns True, startup stops before any window is created.
            If _Singleton.Check Then
                ' bereits gestartet...
                Me.Shutdown()
                Exit Sub
            End If

            Dim wnd As New MainWindow
            If Not String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) Then
                guideToConnectionSettings(wnd)
            Else
                If e.Args.Length = 1 Then
                    If e.Args(0) = "08154711" Then
                        wnd.rbiSettings.IsDefault = True
                    Else
                        guideToConnectionSettings(wnd)
                    End If
                End If
            End If
            ' The window is shown only after its ribbon and backstage state has been set.
            wnd.Show()
        Catch exc As Exception
            ' Any startup failure is shown, logged under "Main" and ends the application.
            altatecClass.MsgBox2(exc.Message, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Information, MessageBoxOptions.None)
            altatecClass.WriteErrLog(exc, "Main", "")
            Me.Shutdown()
        End Try


    End Sub

    Private Sub Application_Exit(sender As Object, e As System.Windows.ExitEventArgs)
        ' The null check covers exits that happen before Application_Startup assigned the field.
        If _Singleton IsNot Nothing Then _Singleton.Terminate()
    End Sub

    ''' <summary>
    ''' Shows and logs the exception but neither sets e.Handled nor shuts down, so WPF's default
    ''' handling of unhandled exceptions still applies.
    ''' </summary>
    Private Sub Application_DispatcherUnhandledException(sender As Object, e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        altatecClass.MsgBox2(e.Exception.Message, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Information, MessageBoxOptions.None)
        altatecClass.WriteErrLog(e.Exception, "Main", "")
    End Sub

    <DebuggerHidden>
    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            ' Builds a new AssemblyInfo on each access from the executing assembly's metadata.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
