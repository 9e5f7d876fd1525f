Namespace eInputDialogs

    ''' <summary>Asks for the TeamViewer ID and password of a computer to connect to.</summary>
    Partial Public Class TvConnectDialog

        Public Property cTVID As String = ""
        Public Property cTVPW As String = ""

        Private Sub BtnOK_Click(sender As Object, e As RoutedEventArgs)
            cTVID = txtTVID.Text.Replace(" ", "")
            cTVPW = txtTVPW.Password
            Me.DialogResult = True
        End Sub

    End Class

End Namespace
