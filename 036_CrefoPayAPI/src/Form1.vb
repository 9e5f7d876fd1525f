' Provides a small window for trying CrefoPay order calls. Two radio buttons pick a status lookup,
' and separate buttons start the cancel, finish and refund actions. Load initialises the altatec
' helper and CrefoPay once. The status lookup repeats both initialisations before it calls, while
' cancel, finish and refund rely on the setup done at Load. Each call takes a result string
' variable that is then shown to the user. The capture ID box is enabled only while capture status
' is the chosen lookup.
Imports brinoFen


Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sets the capture box to match whichever radio button starts checked, using the same rule
        ' the two CheckedChanged handlers apply.
        If rb_transactionstatus.Checked = True Then
            tbCaptureID.Enabled = False
        Else
            tbCaptureID.Enabled = True
        End If

        CALL altatecClass.InitAltatec(True)
        CALL CrefoPay.initCrefopay()

    End Sub


    ''' <summary>
    ''' A switch between the radio buttons raises both handlers, one for the button turning on and
    ''' one for the button turning off. Both set the box to the same state, so the two stay
    ''' consistent.
    ''' </summary>
    Private Sub RB_capturestatus_CheckedChanged(sender As Object, e As EventArgs) Handles rb_capturestatus.CheckedChanged
        If rb_capturestatus.Checked = True Then
            tbCaptureID.Enabled = True
        Else
            tbCaptureID.Enabled = False
        End If
    End Sub

    Private Sub RB_transactionstatus_CheckedChanged(sender As Object, e As EventArgs) Handles rb_transactionstatus.CheckedChanged
        If rb_transactionstatus.Checked = True Then
            tbCaptureID.Enabled = False
        Else
            tbCaptureID.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Start reads the radio choice at click time. Transaction status needs only the order ID,
    ''' capture status needs both IDs, and a missing value shows a German prompt instead of calling
    ''' CrefoPay.
    ''' </summary>
    Private Sub Btnstart_Click(sender As Object, e As EventArgs) Handles btnstart.Click
        CALL altatecClass.InitAltatec(True)

        'check if transaktions status selected
        If rb_transactionstatus.Checked = True Then
            If tbOrderID.Text <> "" Then
                Dim ret As String = ""
                Dim amount As String = ""
                ' initCrefopay runs again right before each lookup, not only at Load.
                CALL CrefoPay.initCrefopay()
                CALL CrefoPay.getTransactionStatus(tbOrderID.Text, ret, amount)
                CALL altatecClass.MsgBox2(ret, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            Else
                CALL altatecClass.MsgBox2("Bitte Order ID angeben.", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            End If
        Else
            If tbOrderID.Text <> "" AndAlso tbCaptureID.Text <> "" Then
                Dim ret As String = ""
                CALL CrefoPay.initCrefopay()
                CALL CrefoPay.getCaptureStatus(tbOrderID.Text, tbCaptureID.Text, ret)
                CALL altatecClass.MsgBox2(ret, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            Else
                CALL altatecClass.MsgBox2("Bitte Order ID und Capture ID angeben.", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            End If

        End If

    End Sub

    Private Sub BtnCreateTransaction_Click(sender As Object, e As EventArgs) Handles btnCreateTransaction.Click
        ' Shows the project's default instance of that form, so repeated clicks bring up the same
        ' window while it is open.
        frmCreateTransaction.Show()

    End Sub

    Private Sub BtnCancelTransaction_Click(sender As Object, e As EventArgs) Handles btnCancelTransaction.Click
        ' InputBox returns an empty string when the user cancels, and then nothing is sent to
        ' cancelTransaction, as in the Start lookup.
        Dim sOrderID As String = InputBox("Geben Sie die Order ID ein.", "Order ID Eingabe", "123456")
        If sOrderID = "" Then Exit Sub
        Dim sRetour As String = ""
        ' The returned string and the filled result string are shown together, with the result
        ' first.
        Dim sAufruf As String = CrefoPay.cancelTransaction(sOrderID, sRetour)
        MessageBox.Show(sRetour & " sAufruf: " & sAufruf)
    End Sub

    Private Sub BtnFinishTransaction_Click(sender As Object, e As EventArgs) Handles btnFinishTransaction.Click
        ' Follows the same prompt, stop-on-empty and show-both-strings pattern as cancel, but
        ' calls finishTransaction.
        Dim sOrderID As String = InputBox("Geben Sie die Order ID ein.", "Order ID Eingabe", "123456")
        If sOrderID = "" Then Exit Sub
        Dim sRetour As String = ""
        Dim sAufruf As String = CrefoPay.finishTransaction(sOrderID, sRetour)
        MessageBox.Show(sRetour & " sAufruf: " & sAufruf)

    End Sub

    Private Sub BtnrefundTransaction_Click(sender As Object, e As EventArgs) Handles btnrefundTransaction.Click
        ' Each of the three prompts may come back empty on Cancel, which stops the action; all
        ' three go to refundTransaction as text once the amount is checked to be numeric.
        Dim sOrderID As String = InputBox("Geben Sie die Order ID ein.", "Order ID Eingabe", "123456")
        If sOrderID = "" Then Exit Sub
        Dim sCaptureID As String = InputBox("Geben Sie die Capture ID ein.", "Capture ID Eingabe", "123456")
        If sCaptureID = "" Then Exit Sub
        Dim samount As String = InputBox("Geben Sie den Betrag ein.", "amount Eingabe", "12366")
        ' An empty amount from Cancel also fails IsNumeric, so it stops here too. A non-numeric
        ' entry such as 12abc likewise ends the action without any message.
        If Not IsNumeric(samount) Then Exit Sub
        Dim sRetour As String = ""
        Dim sAufruf As String = CrefoPay.refundTransaction(sOrderID, sCaptureID, samount, sRetour)
        MessageBox.Show(sRetour & " sAufruf: " & sAufruf)
    End Sub
End Class
