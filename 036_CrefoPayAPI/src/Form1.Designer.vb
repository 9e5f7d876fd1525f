<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rb_capturestatus = New System.Windows.Forms.RadioButton()
        Me.rb_transactionstatus = New System.Windows.Forms.RadioButton()
        Me.tbCaptureID = New System.Windows.Forms.TextBox()
        Me.tbOrderID = New System.Windows.Forms.TextBox()
        Me.btnstart = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCreateTransaction = New System.Windows.Forms.Button()
        Me.btnCancelTransaction = New System.Windows.Forms.Button()
        Me.btnFinishTransaction = New System.Windows.Forms.Button()
        Me.btnrefundTransaction = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "CaptureID:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "OrderID:"
        '
        'rb_capturestatus
        '
        Me.rb_capturestatus.AutoSize = True
        Me.rb_capturestatus.Location = New System.Drawing.Point(149, 28)
        Me.rb_capturestatus.Name = "rb_capturestatus"
        Me.rb_capturestatus.Size = New System.Drawing.Size(92, 17)
        Me.rb_capturestatus.TabIndex = 11
        Me.rb_capturestatus.Text = "CaptureStatus"
        Me.rb_capturestatus.UseVisualStyleBackColor = True
        '
        'rb_transactionstatus
        '
        Me.rb_transactionstatus.AutoSize = True
        Me.rb_transactionstatus.Checked = True
        Me.rb_transactionstatus.Location = New System.Drawing.Point(25, 28)
        Me.rb_transactionstatus.Name = "rb_transactionstatus"
        Me.rb_transactionstatus.Size = New System.Drawing.Size(114, 17)
        Me.rb_transactionstatus.TabIndex = 10
        Me.rb_transactionstatus.TabStop = True
        Me.rb_transactionstatus.Text = "Transaktionsstatus"
        Me.rb_transactionstatus.UseVisualStyleBackColor = True
        '
        'tbCaptureID
        '
        Me.tbCaptureID.Location = New System.Drawing.Point(74, 86)
        Me.tbCaptureID.Name = "tbCaptureID"
        Me.tbCaptureID.Size = New System.Drawing.Size(215, 20)
        Me.tbCaptureID.TabIndex = 9
        '
        'tbOrderID
        '
        Me.tbOrderID.Location = New System.Drawing.Point(74, 53)
        Me.tbOrderID.Name = "tbOrderID"
        Me.tbOrderID.Size = New System.Drawing.Size(215, 20)
        Me.tbOrderID.TabIndex = 8
        '
        'btnstart
        '
        Me.btnstart.Location = New System.Drawing.Point(21, 117)
        Me.btnstart.Name = "btnstart"
        Me.btnstart.Size = New System.Drawing.Size(268, 23)
        Me.btnstart.TabIndex = 7
        Me.btnstart.Text = "Start"
        Me.btnstart.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnstart)
        Me.GroupBox2.Controls.Add(Me.tbOrderID)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.tbCaptureID)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.rb_transactionstatus)
        Me.GroupBox2.Controls.Add(Me.rb_capturestatus)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(314, 157)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Transaktionsstatus / Capturestatus"
        '
        'btnCreateTransaction
        '
        Me.btnCreateTransaction.Location = New System.Drawing.Point(11, 179)
        Me.btnCreateTransaction.Name = "btnCreateTransaction"
        Me.btnCreateTransaction.Size = New System.Drawing.Size(315, 23)
        Me.btnCreateTransaction.TabIndex = 23
        Me.btnCreateTransaction.Text = "createTransaction | Bonitätsabfrage"
        Me.btnCreateTransaction.UseVisualStyleBackColor = True
        '
        'btnCancelTransaction
        '
        Me.btnCancelTransaction.Location = New System.Drawing.Point(12, 237)
        Me.btnCancelTransaction.Name = "btnCancelTransaction"
        Me.btnCancelTransaction.Size = New System.Drawing.Size(314, 23)
        Me.btnCancelTransaction.TabIndex = 24
        Me.btnCancelTransaction.Text = "cancel Transaction (Pos2)"
        Me.btnCancelTransaction.UseVisualStyleBackColor = True
        '
        'btnFinishTransaction
        '
        Me.btnFinishTransaction.Location = New System.Drawing.Point(12, 267)
        Me.btnFinishTransaction.Name = "btnFinishTransaction"
        Me.btnFinishTransaction.Size = New System.Drawing.Size(314, 23)
        Me.btnFinishTransaction.TabIndex = 25
        Me.btnFinishTransaction.Text = "finish Transaction (Pos3)"
        Me.btnFinishTransaction.UseVisualStyleBackColor = True
        '
        'btnrefundTransaction
        '
        Me.btnrefundTransaction.Location = New System.Drawing.Point(12, 208)
        Me.btnrefundTransaction.Name = "btnrefundTransaction"
        Me.btnrefundTransaction.Size = New System.Drawing.Size(314, 23)
        Me.btnrefundTransaction.TabIndex = 26
        Me.btnrefundTransaction.Text = "refund Transaction (Pos1)"
        Me.btnrefundTransaction.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 302)
        Me.Controls.Add(Me.btnrefundTransaction)
        Me.Controls.Add(Me.btnFinishTransaction)
        Me.Controls.Add(Me.btnCancelTransaction)
        Me.Controls.Add(Me.btnCreateTransaction)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CrefoPay API"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents rb_capturestatus As RadioButton
    Friend WithEvents rb_transactionstatus As RadioButton
    Friend WithEvents tbCaptureID As TextBox
    Friend WithEvents tbOrderID As TextBox
    Friend WithEvents btnstart As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnCreateTransaction As Button
    Friend WithEvents btnCancelTransaction As Button
    Friend WithEvents btnFinishTransaction As Button
    Friend WithEvents btnrefundTransaction As Button
End Class
