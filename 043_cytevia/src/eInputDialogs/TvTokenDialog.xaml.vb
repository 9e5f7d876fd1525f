Namespace eInputDialogs

    ''' <summary>Asks for the access token of the TeamViewer account.</summary>
    Partial Public Class TvTokenDialog

        Public Property Antwort As String = ""

        Public Sub New(ByVal sToken As String, ByVal iModus As Integer)
            InitializeComponent()
            txtAntwort.Text = sToken
        End Sub

        Private Sub BtnOK_Click(sender As Object, e As RoutedEventArgs)
            Antwort = txtAntwort.Text.Trim
            Me.DialogResult = True
        End Sub

    End Class

End Namespace
