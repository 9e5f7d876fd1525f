' Lets the user pick a colour theme and previews it live. Each combo box selection writes
' LantelixThemeManager.Theme and reloads the AltatecFarben resources straight away. Cancelling
' with AbbruchButton or F3 restores the theme that was current when the window was built.
' WeiterButton or F4 closes the window and keeps the theme just chosen.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen.GardeBex


Public Class StyleAuswahlFenster
    Dim themeHelper As New TelerikThemeSelection
    Dim oldTheme As Enums.Theme

#Region "Initialized"
    Public Sub New()
        InitializeComponent()
        ' The theme is captured here so that cancelling can go back to it after previews have
        ' changed it.
        oldTheme = LantelixThemeManager.Theme
    End Sub

#End Region

    Private Sub AuswahlCombobox_Initialized(sender As Object, e As EventArgs) Handles AuswahlCombobox.Initialized

        For Each enumItem As Enums.Theme In [Enum].GetValues(GetType(Enums.Theme))
            ' Theme.undefined is left out of the list, so only real themes can be chosen.
            If enumItem = Enums.Theme.undefined Then
            Else
                AuswahlCombobox.Items.Add(enumItem)
            End If
        Next
        ' Preselecting the current theme raises SelectionChanged, which applies that same theme
        ' again.
        AuswahlCombobox.SelectedItem = LantelixThemeManager.Theme
    End Sub
    Private Sub AuswahlCombobox_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles AuswahlCombobox.SelectionChanged
        Try
            If AuswahlCombobox.SelectedValue IsNot Nothing Then
                LantelixThemeManager.Theme = CType(AuswahlCombobox.SelectedValue, Enums.Theme)

                Me.Background = AltatecFarben.AltatecHintergrund
                TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
                ' WeiterButton can still be Nothing when the selection changes during
                ' initialization, so it is only focused when it exists.
                If WeiterButton IsNot Nothing Then WeiterButton.Focus()


            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub AbbruchButton_Click(sender As Object, e As RoutedEventArgs) Handles AbbruchButton.Click
        Try
            LantelixThemeManager.Theme = oldTheme
            TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
        Catch ex As Exception

        End Try
        ' Close runs outside the Try, so the window closes even if restoring the old theme throws.
        Me.Close()
    End Sub

    Private Sub WeiterButton_Click(sender As Object, e As RoutedEventArgs) Handles WeiterButton.Click
        Me.Close()
    End Sub

    Private Sub StyleAuswahlFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Try
                    LantelixThemeManager.Theme = oldTheme
                    TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
                Catch ex As Exception

                End Try
                Me.Close()
            ' F4 behaves like WeiterButton and keeps the previewed theme.
            Case Key.F4
                Me.Close()
        End Select

    End Sub

End Class
