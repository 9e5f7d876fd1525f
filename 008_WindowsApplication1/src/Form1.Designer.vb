<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.BtnBeenden = New System.Windows.Forms.Button()
        Me.BtnReOrgStarten = New System.Windows.Forms.Button()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Tabelle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aktion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Meldung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zeit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnBeenden
        '
        Me.BtnBeenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBeenden.ForeColor = System.Drawing.Color.Navy
        Me.BtnBeenden.Location = New System.Drawing.Point(633, 571)
        Me.BtnBeenden.Name = "BtnBeenden"
        Me.BtnBeenden.Size = New System.Drawing.Size(91, 31)
        Me.BtnBeenden.TabIndex = 0
        Me.BtnBeenden.Text = "Beenden"
        Me.BtnBeenden.UseVisualStyleBackColor = True
        '
        'BtnReOrgStarten
        '
        Me.BtnReOrgStarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnReOrgStarten.ForeColor = System.Drawing.Color.Navy
        Me.BtnReOrgStarten.Location = New System.Drawing.Point(459, 571)
        Me.BtnReOrgStarten.Name = "BtnReOrgStarten"
        Me.BtnReOrgStarten.Size = New System.Drawing.Size(168, 31)
        Me.BtnReOrgStarten.TabIndex = 4
        Me.BtnReOrgStarten.Text = "ReOrg starten..."
        Me.BtnReOrgStarten.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToOrderColumns = True
        Me.DataGridView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Tabelle, Me.Aktion, Me.Type, Me.Meldung, Me.Zeit})
        Me.DataGridView2.GridColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.DataGridView2.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.Size = New System.Drawing.Size(712, 553)
        Me.DataGridView2.TabIndex = 5
        '
        'Tabelle
        '
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Navy
        Me.Tabelle.DefaultCellStyle = DataGridViewCellStyle8
        Me.Tabelle.HeaderText = "Tabelle:"
        Me.Tabelle.Name = "Tabelle"
        Me.Tabelle.ReadOnly = True
        Me.Tabelle.Width = 220
        '
        'Aktion
        '
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Navy
        Me.Aktion.DefaultCellStyle = DataGridViewCellStyle9
        Me.Aktion.HeaderText = "Aktion:"
        Me.Aktion.Name = "Aktion"
        Me.Aktion.ReadOnly = True
        '
        'Type
        '
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Navy
        Me.Type.DefaultCellStyle = DataGridViewCellStyle10
        Me.Type.HeaderText = "Type:"
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        '
        'Meldung
        '
        Me.Meldung.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Navy
        Me.Meldung.DefaultCellStyle = DataGridViewCellStyle11
        Me.Meldung.HeaderText = "Meldung:"
        Me.Meldung.Name = "Meldung"
        Me.Meldung.ReadOnly = True
        '
        'Zeit
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Navy
        Me.Zeit.DefaultCellStyle = DataGridViewCellStyle12
        Me.Zeit.HeaderText = "Zeit:"
        Me.Zeit.Name = "Zeit"
        Me.Zeit.ReadOnly = True
        Me.Zeit.Width = 50
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 590)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(439, 11)
        Me.ProgressBar1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(13, 571)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Label1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(736, 614)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.BtnReOrgStarten)
        Me.Controls.Add(Me.BtnBeenden)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "altatec my.SQL Datenbank ReOrg..."
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnBeenden As System.Windows.Forms.Button
    Friend WithEvents BtnReOrgStarten As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tabelle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Aktion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Meldung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zeit As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
