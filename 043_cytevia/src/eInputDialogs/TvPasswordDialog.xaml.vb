Namespace eInputDialogs

    ''' <summary>Asks for the default password of the TeamViewer connections.</summary>
    Partial Public Class TvPasswordDialog

        Public Property Antwort As String = ""

        Public Sub New(ByVal sPasswort As String, ByVal iModus As Integer)
            InitializeComponent()
            txtAntwort.Password = sPasswort
        End Sub

        Private Sub BtnOK_Click(sender As Object, e As RoutedEventArgs)
            Antwort = txtAntwort.Password
            Me.DialogResult = True
        End Sub

    End Class

End Namespace
