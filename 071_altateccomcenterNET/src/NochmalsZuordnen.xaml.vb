' Reassigns stored correspondence records to customer numbers again. The user picks a KZ (EE or
' EA) and an address column (eFrom or eTo), and can limit the run to one ALTATECNummer. Start then
' reads the matching korrespondenz rows. For each row it resolves the chosen address through
' altatecClass.getALTATECNummerFromEmailFax and writes ALTATECNummer, ASPNr and ASP back where the
' number changed. Edits are held in a client-side batch and sent with one UpdateBatch after the
' loop. F6 starts a run and F4 closes.
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen

Public Class NochmalsZuordnen


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub NochmalsZuordnen_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        ' These items are added on every Loaded event. The cboFeld values are also used as column
        ' names in Start, so they must be among the selected columns.
        Me.cboKZ.Items.Add("EE")
        Me.cboKZ.Items.Add("EA")

        Me.cboFeld.Items.Add("eFrom")
        Me.cboFeld.Items.Add("eTo")
    End Sub

    Private Sub BtnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Try
            Me.Close()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "btnWeiter_Click", "")
        End Try
    End Sub

    Private Sub BtnStart_Click(sender As Object, e As RoutedEventArgs) Handles btnStart.Click
        Try
            Start()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "btnWeiter_Click", "")
        End Try
    End Sub

    Private Sub Start()
        Dim MyRecordset As New ADODB.Recordset
        Dim MyConnection As New ADODB.Connection
        Try
            If Me.cboKZ.Text.Trim = "" Then
                altatecClass.MsgBox2("Bitte 'Kez:' ausfüllen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                Exit Sub
            End If
            If Me.cboFeld.Text.Trim = "" Then
                altatecClass.MsgBox2("Bitte 'Feld:' ausfüllen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                Exit Sub
            End If


            ' Example: filter "123" with KZ "EE" gives "... WHERE ALTATECNummer=? AND KZ=?;" with
            ' parameters "123","EE". An empty filter gives "... WHERE KZ=?;".
            Dim Stmt As String = ""
            MyConnection.Open(altatecClass.mySQL_ConnString)
            Dim MyCommand As New ADODB.Command
            MyCommand.ActiveConnection = MyConnection
            Stmt = "SELECT Nummer, ALTATECNummer, ASP, ASPNr, eFrom, eTo FROM korrespondenz WHERE "
            ' Without an ALTATECNummer filter, every record with the chosen KZ is reassigned.
            If Me.txtALTATECNummer.Text.Trim <> "" Then
                Stmt &= "ALTATECNummer=? AND "
                MyCommand.Parameters.Append(MyCommand.CreateParameter("ALTATECNummer", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Me.txtALTATECNummer.Text.Trim))
            End If
            ' ADODB binds ? placeholders by position, so the optional ALTATECNummer parameter must be
            ' appended before KZ.
            Stmt &= "KZ=?;"
            MyCommand.Parameters.Append(MyCommand.CreateParameter("KZ", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Me.cboKZ.Text.Trim))
            MyCommand.CommandText = Stmt

            ' With a client batch cursor and batch-optimistic locking, Update changes only the
            ' local copy. If an exception occurs inside the loop, UpdateBatch is skipped and the
            ' loop's edits are not written.
            MyRecordset.CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            MyRecordset.Open(MyCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            Do While Not MyRecordset.EOF
                txtStatus.Text = "Status: " & altatecClass.DBNullConverterString(MyRecordset.Fields(Me.cboFeld.Text.Trim).Value)

                ' After the lookup, whatever ASPNummer and ASP hold is written to ASPNr and ASP.
                Dim ALTATECNummer As Long = 999999999
                Dim ASPNummer As String = ""
                Dim ASP As String = ""

                ALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(altatecClass.DBNullConverterString(MyRecordset.Fields(Me.cboFeld.Text.Trim).Value), ASPNummer, ASP, "E", True)

                ' Only rows whose resolved number differs are changed. A row whose number already
                ' matches keeps its ASPNr and ASP.
                If ALTATECNummer <> MyRecordset.Fields("ALTATECNummer").Value Then
                    MyRecordset.Fields("ALTATECNummer").Value = ALTATECNummer
                    MyRecordset.Fields("ASPNr").Value = ASPNummer
                    MyRecordset.Fields("ASP").Value = ASP
                    MyRecordset.Update()
                End If

                ' Pumps pending window messages between rows, because the whole loop runs on the
                ' UI thread.
                System.Windows.Forms.Application.DoEvents()
                MyRecordset.MoveNext()
            Loop
            MyRecordset.UpdateBatch()
            MyRecordset.Close()
            MyConnection.Close()
            txtStatus.Text = "Fertig!"
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Start", "")
        Finally
            ' These closes run only for objects that are still open. That covers an exception
            ' partway through. After the early exits both objects are already closed, and on
            ' success both were closed above.
            If MyRecordset.State <> ADODB.ObjectStateEnum.adStateClosed Then MyRecordset.Close()
            If MyConnection.State <> ADODB.ObjectStateEnum.adStateClosed Then MyConnection.Close()
        End Try
    End Sub

    Private Sub NochmalsZuordnen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            Select Case e.Key
                Case Key.F6
                    Start()
                Case Key.F4
                    Close()
                Case Key.F11

            End Select
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "NochmalsZuordnen_KeyDown", "")
        End Try
    End Sub

End Class
