Imports System.Environment
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.Odbc
Imports System.Windows
Imports Telerik.Windows.Controls
Imports brinoFen
Imports brinoFen.GardeBex


Partial Public Class MainWindow
    ''' <summary>
    ''' initTemplate needs the controls that InitializeComponent creates, so it must run after it.
    ''' It also runs before Application_Startup can lock the window to the connection page.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        initTemplate()
    End Sub

    ''' <summary>
    ''' guideToConnectionSettings sets rbiConnection.IsDefault, so this prompt appears after the
    ''' first render when Startup locked the window to the connection page.
    ''' </summary>
    Private Sub MainWindow_ContentRendered(ByVal sender As Object, ByVal e As EventArgs)
        If Me.rbiConnection.IsDefault Then
            altatecClass.MsgBox2("Überprüfen Sie Ihre Login-Daten",
                             MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                             MessageBoxOptions.DefaultDesktopOnly)
        End If
    End Sub
#Region "Initialisation"
    Private Sub initTemplate()
        fillThemes()
        fillConnectionSettings()
    End Sub
    Private Sub fillThemes()
        ' Lists every Theme value and then selects the current one. Setting SelectedItem raises
        ' cbxThemes_SelectionChanged, so the theme is reapplied once while the window is being
        ' constructed.
        For Each theme As GardeBex.Enums.Theme In [Enum].GetValues(GetType(GardeBex.Enums.Theme))
            cbxThemes.Items.Add(theme)
        Next

        cbxThemes.SelectedItem = GardeBex.LantelixThemeManager.Theme
    End Sub
    ''' <summary>
    ''' Loads the stored ODBC fields, the VPN entry and the start password from the registry, each
    ''' defaulting to empty. Both passwords are decoded with the argument 1, matching the
    ''' Verschlüsseln calls in btnSaveConnection_Click.
    ''' </summary>
    Private Sub fillConnectionSettings()
        Me.tbxServer.Text = altatecClass.getREG("ODBCSERVER", "")
        Me.tbxDatabase.Text = altatecClass.getREG("ODBCDBName", "")
        Me.tbxUser.Text = altatecClass.getREG("ODBCUser", "")
        Me.pwbPasswordDatabase.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("ODBCKennwort", ""), 1)
        Me.tbxPort.Text = altatecClass.getREG("ODBCPORT", "")
        Me.tbxVPN.Text = altatecClass.getREG("VPNConnect", "")

        Me.pwbPasswordUser.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("StartPWD", ""), 1)
        ' Sets the shared Username that btnSaveConnection_Click later passes to getUserPWD.
        altatecClass.Username = altatecClass.getREG("USERNAME_momentan", "")
    End Sub
#End Region
#Region "Change Theme"
    ''' <summary>
    ''' Applies the chosen theme and re-initialises the window control with its first flag True. It
    ''' then paints every open window with the theme background and forces this one to redraw.
    ''' </summary>
    Private Sub cbxThemes_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cbxThemes.SelectionChanged
        ' SelectedItem holds a boxed Theme, and CInt followed by CType converts it back to the
        ' enum.
        LantelixThemeManager.Theme = CType(CInt(cbxThemes.SelectedItem), Enums.Theme)
        GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

        For Each win As Window In Application.Current.Windows
            win.Background = AltatecFarben.AltatecHintergrund
        Next

        Me.InvalidateVisual()
        Me.UpdateLayout()
    End Sub
#End Region
#Region "Connection"
    ''' <summary>
    ''' Uses the current form fields, not the saved registry values, so a connection can be tested
    ''' before it is saved. For example, server db1, user u and port 3306 give "server=db1;user
    ''' id=u; password=…; database=…; port=3306; pooling=false; Connect Timeout=1000;". With pooling
    ''' off, each test opens a fresh connection.
    ''' </summary>
    Private Function checkUserBConnection() As Boolean
        Dim odbc As String = _
             String.Format("server={0};" +
                           "user id={1}; " +
                           "password={2}; " +
                           "database={3}; " +
                           "port={4}; " +
                           "pooling=false; " +
                           "Connect Timeout=1000;",
                           tbxServer.Text,
                           tbxUser.Text,
                           pwbPasswordDatabase.PasswortFeld.Password,
                           tbxDatabase.Text,
                           tbxPort.Text)

        Dim errorMessage As String = String.Empty
        ' Any non-Nothing table counts as success. The error text is dropped, so callers only
        ' learn pass or fail.
        If altatecClass.getDataTable("SELECT 1;", errorMessage, odbc) IsNot Nothing Then
            Return True
        End If
        Return False
    End Function
    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnTestConnection.Click
        ' The check blocks the UI thread, so the wait cursor shows until the arrow cursor is set
        ' again below.
        Me.Cursor = System.Windows.Input.Cursors.Wait
        If checkUserBConnection() Then
            altatecClass.MsgBox2("Datenbankverbindung OK",
                                 MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                 MessageBoxOptions.DefaultDesktopOnly)
        Else
            altatecClass.MsgBox2("Keine Datenbankverbindung",
                             MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                             MessageBoxOptions.DefaultDesktopOnly)
        End If

        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub
    ''' <summary>
    ''' The connection fields are written unconditionally before the user password is checked. A
    ''' wrong password clears the stored user and start password and leaves before getDBConn, but
    ''' the connection settings stay saved.
    ''' </summary>
    Private Sub btnSaveConnection_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSaveConnection.Click
        ' Blanks both ComCenter entries on every save, before any validation.
        altatecClass.WriteReg("ComCenterUserSave", "")
        altatecClass.WriteReg("ComCenterTreeSave", "")

        altatecClass.WriteReg("ODBCSERVER", tbxServer.Text)
        altatecClass.WriteReg("ODBCDBName", tbxDatabase.Text)
        altatecClass.WriteReg("ODBCUser", tbxUser.Text)
        altatecClass.WriteReg("ODBCKennwort", altatecClass.Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
        altatecClass.WriteReg("ODBCPORT", tbxPort.Text)
        altatecClass.WriteReg("VPNConnect", tbxVPN.Text)

        ' Benutzerdaten zuweisen.
        Dim pswdb As String = altatecClass.getUserPWD(altatecClass.Username)

        ' The typed password is compared as entered against getUserPWD's result for
        ' altatecClass.Username. That name comes from fillConnectionSettings or from an earlier
        ' successful save.
        If pwbPasswordUser.PasswortFeld.Password = pswdb Then
            altatecClass.WriteReg("USERNAME_momentan", Me.cbxUsernameUser.Name)
            ' Stored with the argument 1, the same one fillConnectionSettings uses to decode it.
            altatecClass.WriteReg("StartPWD", altatecClass.Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))
            altatecClass.Username = Me.cbxUsernameUser.Name
        Else
            altatecClass.WriteReg("USERNAME_momentan", "")
            altatecClass.WriteReg("StartPWD", "")
            pwbPasswordUser.PasswortFeld.Password = ""
            altatecClass.MsgBox2("Anwenderpasswort ist falsch!",
                              MessageBoxButton.OK, "Achtung!", MessageBoxImage.Hand,
                              MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If

        ' Reached only after a matching password. The message states that the settings take effect
        ' on restart.
        altatecClass.getDBConn()


        altatecClass.MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." + vbNewLine +
                          "Diese werden beim Neustart aktiv!",
                             MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                             MessageBoxOptions.DefaultDesktopOnly)

    End Sub
#End Region
#Region "Version"
    Private Sub btnVersion_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnVersion.Click
        Dim execAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assemblyName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(System.Reflection.Assembly.GetEntryAssembly().Location)

        Dim versionInfo As System.Version = assemblyName.Version

        altatecClass.MsgBox2(String.Format("Version: {0}", versionInfo.ToString()),
                             MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                             MessageBoxOptions.DefaultDesktopOnly)
    End Sub
#End Region
#Region "Close"
    ''' <summary>
    ''' rbiClose is the one backstage item guideToConnectionSettings leaves enabled, so it is the
    ''' way out of the locked connection page.
    ''' </summary>
    Private Sub rbiClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles rbiClose.Click
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Tests the connection from the form fields first, and shows nothing if that fails. Unlike the
    ''' comparison in btnSaveConnection_Click, the password is encrypted with the argument 1 before
    ''' CheckUserLogin.
    ''' </summary>
    Private Sub btnTestUserLogin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnTestUserLogin.Click
        If checkUserBConnection() Then
            If altatecClass.CheckUserLogin(Me.cbxUsernameUser.Name,
                                        altatecClass.Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1)) Then
                altatecClass.MsgBox2("Benutzerzugangsdaten sind korrekt!",
                                  MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                  MessageBoxOptions.DefaultDesktopOnly)
            Else
                altatecClass.MsgBox2("Benutzerzugangsdaten sind nicht korrekt!",
                                  MessageBoxButton.OK, "Information!", MessageBoxImage.Information,
                                  MessageBoxOptions.DefaultDesktopOnly)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes this window, like rbiClose_Click.
    ''' </summary>
    Private Sub btnClose_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
