<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.BtnLayoutDel = New System.Windows.Forms.Button()
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.CrystalReport11 = New CrystalReport1()
        Me.BtnLayoutSave = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnInfo = New System.Windows.Forms.Button()
        Me.BtnHoehe = New System.Windows.Forms.Button()
        Me.BtnBreite = New System.Windows.Forms.Button()
        Me.Btn200 = New System.Windows.Forms.Button()
        Me.Btn150 = New System.Windows.Forms.Button()
        Me.Btn100 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnLayoutDel
        '
        Me.BtnLayoutDel.AccessibleDescription = ""
        Me.BtnLayoutDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLayoutDel.Image = CType(resources.GetObject("BtnLayoutDel.Image"), System.Drawing.Image)
        Me.BtnLayoutDel.Location = New System.Drawing.Point(959, 10)
        Me.BtnLayoutDel.Name = "BtnLayoutDel"
        Me.BtnLayoutDel.Size = New System.Drawing.Size(36, 34)
        Me.BtnLayoutDel.TabIndex = 1
        Me.BtnLayoutDel.UseVisualStyleBackColor = True
        '
        'CrystalReportViewer1
        '
        Me.CrystalReportViewer1.ActiveViewIndex = 0
        Me.CrystalReportViewer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrystalReportViewer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.ReportSource = Me.CrystalReport11
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(1004, 566)
        Me.CrystalReportViewer1.TabIndex = 0
        '
        'BtnLayoutSave
        '
        Me.BtnLayoutSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLayoutSave.Image = CType(resources.GetObject("BtnLayoutSave.Image"), System.Drawing.Image)
        Me.BtnLayoutSave.Location = New System.Drawing.Point(917, 10)
        Me.BtnLayoutSave.Name = "BtnLayoutSave"
        Me.BtnLayoutSave.Size = New System.Drawing.Size(36, 34)
        Me.BtnLayoutSave.TabIndex = 2
        Me.BtnLayoutSave.UseVisualStyleBackColor = True
        '
        'BtnInfo
        '
        Me.BtnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnInfo.Font = New System.Drawing.Font("Arial Rounded MT Bold", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnInfo.Location = New System.Drawing.Point(875, 10)
        Me.BtnInfo.Name = "BtnInfo"
        Me.BtnInfo.Size = New System.Drawing.Size(36, 34)
        Me.BtnInfo.TabIndex = 3
        Me.BtnInfo.Text = "!"
        Me.BtnInfo.UseVisualStyleBackColor = True
        '
        'BtnHoehe
        '
        Me.BtnHoehe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHoehe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnHoehe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnHoehe.Location = New System.Drawing.Point(770, 10)
        Me.BtnHoehe.Name = "BtnHoehe"
        Me.BtnHoehe.Size = New System.Drawing.Size(82, 34)
        Me.BtnHoehe.TabIndex = 4
        Me.BtnHoehe.Text = "Ganze Höhe"
        Me.BtnHoehe.UseVisualStyleBackColor = True
        '
        'BtnBreite
        '
        Me.BtnBreite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBreite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnBreite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnBreite.Location = New System.Drawing.Point(681, 10)
        Me.BtnBreite.Name = "BtnBreite"
        Me.BtnBreite.Size = New System.Drawing.Size(82, 34)
        Me.BtnBreite.TabIndex = 5
        Me.BtnBreite.Text = "Ganze Breite"
        Me.BtnBreite.UseVisualStyleBackColor = True
        '
        'Btn200
        '
        Me.Btn200.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn200.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Btn200.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn200.Location = New System.Drawing.Point(625, 10)
        Me.Btn200.Name = "Btn200"
        Me.Btn200.Size = New System.Drawing.Size(50, 34)
        Me.Btn200.TabIndex = 6
        Me.Btn200.Text = "200%"
        Me.Btn200.UseVisualStyleBackColor = True
        '
        'Btn150
        '
        Me.Btn150.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn150.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Btn150.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn150.Location = New System.Drawing.Point(569, 10)
        Me.Btn150.Name = "Btn150"
        Me.Btn150.Size = New System.Drawing.Size(50, 34)
        Me.Btn150.TabIndex = 7
        Me.Btn150.Text = "150%"
        Me.Btn150.UseVisualStyleBackColor = True
        '
        'Btn100
        '
        Me.Btn100.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Btn100.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn100.Location = New System.Drawing.Point(513, 10)
        Me.Btn100.Name = "Btn100"
        Me.Btn100.Size = New System.Drawing.Size(50, 34)
        Me.Btn100.TabIndex = 8
        Me.Btn100.Text = "100%"
        Me.Btn100.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 566)
        Me.Controls.Add(Me.Btn100)
        Me.Controls.Add(Me.Btn150)
        Me.Controls.Add(Me.Btn200)
        Me.Controls.Add(Me.BtnBreite)
        Me.Controls.Add(Me.BtnHoehe)
        Me.Controls.Add(Me.BtnInfo)
        Me.Controls.Add(Me.BtnLayoutSave)
        Me.Controls.Add(Me.BtnLayoutDel)
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "altatec - CRViewer.NET"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents CrystalReport11 As CrystalReport1
    Friend WithEvents BtnLayoutDel As System.Windows.Forms.Button
    Friend WithEvents BtnLayoutSave As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnInfo As System.Windows.Forms.Button
    Friend WithEvents BtnHoehe As System.Windows.Forms.Button
    Friend WithEvents BtnBreite As System.Windows.Forms.Button
    Friend WithEvents Btn200 As System.Windows.Forms.Button
    Friend WithEvents Btn150 As System.Windows.Forms.Button
    Friend WithEvents Btn100 As System.Windows.Forms.Button

End Class
