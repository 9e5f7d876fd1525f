' Main window that checks the database connection and export rights on start, shutting the
' application down if either check fails; otherwise it shows NutzerAnsicht in ContentPanel. The
' panel's first child decides the mode. F4 closes the window only from the user view, and F9 or
' the admin button opens the admin view for users with administrator rights. Closing from the
' admin view is refused while quitSaved is False; otherwise the user view is restored.
Imports brinoFen
Imports brinoFen.GardeBex
Imports brinoFen.GardeBex.LantelixWindow
Imports System.Windows

Class MainWindow

    Dim skipBool As Boolean = False

    Public Sub New()


        altatecClass.DatenLaden()

        ' Dieser Aufruf ist erforderlich.
        Me.InitializeComponent()
        ' A non-empty result from CheckDBVerbindung counts as a failed connection.
        If Not String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) Then
            altatecClass.MsgBox2("Keine Datenbankverbindung.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            Application.Current.Shutdown()
            Return
        End If

        If RechteLeser.ExportRecht = False Then
            altatecClass.MsgBox2("Sie haben keine Import-/ Exportrechte.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            Application.Current.Shutdown()
            Return
        End If

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ContentPanel.Children.Add(New NutzerAnsicht(Me))

    End Sub

#Region "Events"
    Private Sub LantelixWindowControl_Loaded(sender As Object, e As RoutedEventArgs)
        DirectCast(sender, LantelixWindowControl).TitleBarColor = AltatecFarben.TitelleistenHintergrund
    End Sub

    ''' <summary>
    ''' The handler is attached to both Me.Closing and MyBase.Closing, so it runs twice per close.
    ''' skipBool makes the first run return at once and the second run do the work, leaving the flag
    ''' False again.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing, MyBase.Closing
        If skipBool = False Then
            skipBool = Not skipBool
            Exit Sub
        End If

        skipBool = Not skipBool

        If ContentPanel.Children.Count > 0 AndAlso GetType(AdminAnsicht) = ContentPanel.Children(0).GetType() Then
            ' Cancels the close while the admin view reports quitSaved as False.
            If Not CType(ContentPanel.Children(0), AdminAnsicht).quitSaved Then
                e.Cancel = True
                Return
            End If
            OpenUserView()
        End If

    End Sub

    Private Sub btnAdmin_Click(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Click
        call_OpenAdmin()
    End Sub
#End Region

#Region "Methods"
    Private Sub call_OpenAdmin()
        If GetType(NutzerAnsicht) = ContentPanel.Children(0).GetType() Then
            CType(ContentPanel.Children(0), NutzerAnsicht).OpenAdminView()
        End If
    End Sub

    Private Sub MainWindow_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        Select Case e.Key
            Case Input.Key.F4
                If GetType(NutzerAnsicht) = ContentPanel.Children(0).GetType() Then
                    Me.Close()
                End If
                ' Left unhandled so the key event keeps routing.
                e.Handled = False
                Return

            Case Input.Key.F9
                ' Opens the admin view only if it is not already shown and the user has
                ' administrator rights. In the admin view, F9 passes through unhandled.
                If Not (GetType(AdminAnsicht) = ContentPanel.Children(0).GetType()) Then
                    If RechteLeser.AdministratorRecht Then call_OpenAdmin()
                    e.Handled = True
                    Return
                End If
                Return
        End Select
        e.Handled = False
    End Sub

    Private Sub btnAdmin_Loaded(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Loaded
        If RechteLeser.AdministratorRecht Then
            btnAdmin.Visibility = Windows.Visibility.Visible
        End If
    End Sub

#End Region

#Region "Methods"
    Public Sub OpenUserView()
        Me.ContentPanel.Children.Clear()
        Me.ContentPanel.Children.Add(New NutzerAnsicht(Me))
        LantelixWindow.TitleBarText = "BI Manager"
    End Sub

#End Region

End Class
