<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateTransaction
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
        Me.txt_OrderID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_UserID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Context = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_locale = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_amount = New System.Windows.Forms.TextBox()
        Me.btnGuteBoni = New System.Windows.Forms.Button()
        Me.btnSchlechteBoni = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_Land = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_PLZ = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Stadt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_Straße = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_company_email = New System.Windows.Forms.TextBox()
        Me.txt_companyName = New System.Windows.Forms.TextBox()
        Me.lblcompanyemail = New System.Windows.Forms.Label()
        Me.lblcompanyName = New System.Windows.Forms.Label()
        Me.cb_userType = New System.Windows.Forms.ComboBox()
        Me.lblStoreID = New System.Windows.Forms.Label()
        Me.btnGenIDs = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_dateOfBirth = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Email = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_Nachname = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_Vorname = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_Geschlecht = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnAbfrage = New System.Windows.Forms.Button()
        Me.btnGetBoni1 = New System.Windows.Forms.Button()
        Me.btnGetBoni2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_OrderID
        '
        Me.txt_OrderID.Location = New System.Drawing.Point(97, 18)
        Me.txt_OrderID.Name = "txt_OrderID"
        Me.txt_OrderID.Size = New System.Drawing.Size(100, 20)
        Me.txt_OrderID.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(44, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Order ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "User ID"
        '
        'txt_UserID
        '
        Me.txt_UserID.Location = New System.Drawing.Point(97, 44)
        Me.txt_UserID.Name = "txt_UserID"
        Me.txt_UserID.Size = New System.Drawing.Size(100, 20)
        Me.txt_UserID.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(40, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "userType"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(49, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "context"
        '
        'txt_Context
        '
        Me.txt_Context.Location = New System.Drawing.Point(97, 71)
        Me.txt_Context.Name = "txt_Context"
        Me.txt_Context.Size = New System.Drawing.Size(100, 20)
        Me.txt_Context.TabIndex = 8
        Me.txt_Context.Text = "ONLINE"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(56, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "locale"
        '
        'txt_locale
        '
        Me.txt_locale.Location = New System.Drawing.Point(97, 149)
        Me.txt_locale.Name = "txt_locale"
        Me.txt_locale.Size = New System.Drawing.Size(100, 20)
        Me.txt_locale.TabIndex = 14
        Me.txt_locale.Text = "DE"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(49, 126)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "amount"
        '
        'txt_amount
        '
        Me.txt_amount.Location = New System.Drawing.Point(97, 123)
        Me.txt_amount.Name = "txt_amount"
        Me.txt_amount.Size = New System.Drawing.Size(100, 20)
        Me.txt_amount.TabIndex = 12
        Me.txt_amount.Text = "20000"
        '
        'btnGuteBoni
        '
        Me.btnGuteBoni.Location = New System.Drawing.Point(189, 380)
        Me.btnGuteBoni.Name = "btnGuteBoni"
        Me.btnGuteBoni.Size = New System.Drawing.Size(189, 23)
        Me.btnGuteBoni.TabIndex = 16
        Me.btnGuteBoni.Text = "Gib gute Boni (vordefinierte Daten)"
        Me.btnGuteBoni.UseVisualStyleBackColor = True
        '
        'btnSchlechteBoni
        '
        Me.btnSchlechteBoni.Location = New System.Drawing.Point(384, 380)
        Me.btnSchlechteBoni.Name = "btnSchlechteBoni"
        Me.btnSchlechteBoni.Size = New System.Drawing.Size(189, 23)
        Me.btnSchlechteBoni.TabIndex = 17
        Me.btnSchlechteBoni.Text = "Gib schlechte Boni (vordef. Daten)"
        Me.btnSchlechteBoni.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_Land)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txt_PLZ)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txt_Stadt)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txt_Straße)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(249, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(324, 140)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Addressdaten"
        '
        'txt_Land
        '
        Me.txt_Land.Location = New System.Drawing.Point(51, 98)
        Me.txt_Land.Name = "txt_Land"
        Me.txt_Land.Size = New System.Drawing.Size(267, 20)
        Me.txt_Land.TabIndex = 7
        Me.txt_Land.Text = "DE"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 101)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Land:"
        '
        'txt_PLZ
        '
        Me.txt_PLZ.Location = New System.Drawing.Point(51, 72)
        Me.txt_PLZ.Name = "txt_PLZ"
        Me.txt_PLZ.Size = New System.Drawing.Size(267, 20)
        Me.txt_PLZ.TabIndex = 5
        Me.txt_PLZ.Text = "12345"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "PLZ:"
        '
        'txt_Stadt
        '
        Me.txt_Stadt.Location = New System.Drawing.Point(51, 46)
        Me.txt_Stadt.Name = "txt_Stadt"
        Me.txt_Stadt.Size = New System.Drawing.Size(267, 20)
        Me.txt_Stadt.TabIndex = 3
        Me.txt_Stadt.Text = "Musterstadt"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Stadt:"
        '
        'txt_Straße
        '
        Me.txt_Straße.Location = New System.Drawing.Point(51, 20)
        Me.txt_Straße.Name = "txt_Straße"
        Me.txt_Straße.Size = New System.Drawing.Size(267, 20)
        Me.txt_Straße.TabIndex = 1
        Me.txt_Straße.Text = "Musterstr. 11"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Straße:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_company_email)
        Me.GroupBox2.Controls.Add(Me.txt_companyName)
        Me.GroupBox2.Controls.Add(Me.lblcompanyemail)
        Me.GroupBox2.Controls.Add(Me.lblcompanyName)
        Me.GroupBox2.Controls.Add(Me.cb_userType)
        Me.GroupBox2.Controls.Add(Me.txt_OrderID)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txt_UserID)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_locale)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txt_amount)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_Context)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(231, 300)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Allg. Daten"
        '
        'txt_company_email
        '
        Me.txt_company_email.Location = New System.Drawing.Point(79, 217)
        Me.txt_company_email.Name = "txt_company_email"
        Me.txt_company_email.Size = New System.Drawing.Size(137, 20)
        Me.txt_company_email.TabIndex = 26
        '
        'txt_companyName
        '
        Me.txt_companyName.Location = New System.Drawing.Point(79, 192)
        Me.txt_companyName.Name = "txt_companyName"
        Me.txt_companyName.Size = New System.Drawing.Size(137, 20)
        Me.txt_companyName.TabIndex = 25
        '
        'lblcompanyemail
        '
        Me.lblcompanyemail.AutoSize = True
        Me.lblcompanyemail.Location = New System.Drawing.Point(7, 220)
        Me.lblcompanyemail.Name = "lblcompanyemail"
        Me.lblcompanyemail.Size = New System.Drawing.Size(67, 13)
        Me.lblcompanyemail.TabIndex = 24
        Me.lblcompanyemail.Text = "E-Mail Firma:"
        '
        'lblcompanyName
        '
        Me.lblcompanyName.AutoSize = True
        Me.lblcompanyName.Location = New System.Drawing.Point(7, 194)
        Me.lblcompanyName.Name = "lblcompanyName"
        Me.lblcompanyName.Size = New System.Drawing.Size(65, 13)
        Me.lblcompanyName.TabIndex = 23
        Me.lblcompanyName.Text = "CompName:"
        '
        'cb_userType
        '
        Me.cb_userType.FormattingEnabled = True
        Me.cb_userType.Items.AddRange(New Object() {"PRIVATE", "BUSINESS"})
        Me.cb_userType.Location = New System.Drawing.Point(97, 98)
        Me.cb_userType.Name = "cb_userType"
        Me.cb_userType.Size = New System.Drawing.Size(100, 21)
        Me.cb_userType.TabIndex = 22
        Me.cb_userType.Text = "PRIVATE"
        '
        'lblStoreID
        '
        Me.lblStoreID.AutoSize = True
        Me.lblStoreID.Location = New System.Drawing.Point(12, 360)
        Me.lblStoreID.Name = "lblStoreID"
        Me.lblStoreID.Size = New System.Drawing.Size(49, 13)
        Me.lblStoreID.TabIndex = 21
        Me.lblStoreID.Text = "StoreID: "
        '
        'btnGenIDs
        '
        Me.btnGenIDs.Location = New System.Drawing.Point(109, 380)
        Me.btnGenIDs.Name = "btnGenIDs"
        Me.btnGenIDs.Size = New System.Drawing.Size(75, 23)
        Me.btnGenIDs.TabIndex = 21
        Me.btnGenIDs.Text = "Gen IDs"
        Me.btnGenIDs.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_dateOfBirth)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.txt_Email)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txt_Nachname)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txt_Vorname)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.txt_Geschlecht)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Location = New System.Drawing.Point(249, 158)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(324, 154)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Persondaten"
        '
        'txt_dateOfBirth
        '
        Me.txt_dateOfBirth.Location = New System.Drawing.Point(77, 124)
        Me.txt_dateOfBirth.Name = "txt_dateOfBirth"
        Me.txt_dateOfBirth.Size = New System.Drawing.Size(241, 20)
        Me.txt_dateOfBirth.TabIndex = 9
        Me.txt_dateOfBirth.Text = "1990-12-31"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Geburtsdatum:"
        '
        'txt_Email
        '
        Me.txt_Email.Location = New System.Drawing.Point(77, 98)
        Me.txt_Email.Name = "txt_Email"
        Me.txt_Email.Size = New System.Drawing.Size(241, 20)
        Me.txt_Email.TabIndex = 7
        Me.txt_Email.Text = "m.mustermann@firma.example"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(30, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(39, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "E-Mail:"
        '
        'txt_Nachname
        '
        Me.txt_Nachname.Location = New System.Drawing.Point(77, 72)
        Me.txt_Nachname.Name = "txt_Nachname"
        Me.txt_Nachname.Size = New System.Drawing.Size(241, 20)
        Me.txt_Nachname.TabIndex = 5
        Me.txt_Nachname.Text = "Mustermann"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 75)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Nachname:"
        '
        'txt_Vorname
        '
        Me.txt_Vorname.Location = New System.Drawing.Point(77, 46)
        Me.txt_Vorname.Name = "txt_Vorname"
        Me.txt_Vorname.Size = New System.Drawing.Size(241, 20)
        Me.txt_Vorname.TabIndex = 3
        Me.txt_Vorname.Text = "Max"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 49)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Vorname:"
        '
        'txt_Geschlecht
        '
        Me.txt_Geschlecht.Location = New System.Drawing.Point(77, 20)
        Me.txt_Geschlecht.Name = "txt_Geschlecht"
        Me.txt_Geschlecht.Size = New System.Drawing.Size(241, 20)
        Me.txt_Geschlecht.TabIndex = 1
        Me.txt_Geschlecht.Text = "M"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Geschlecht:"
        '
        'btnAbfrage
        '
        Me.btnAbfrage.Location = New System.Drawing.Point(12, 329)
        Me.btnAbfrage.Name = "btnAbfrage"
        Me.btnAbfrage.Size = New System.Drawing.Size(561, 23)
        Me.btnAbfrage.TabIndex = 20
        Me.btnAbfrage.Text = "Abfrage durchführen"
        Me.btnAbfrage.UseVisualStyleBackColor = True
        '
        'btnGetBoni1
        '
        Me.btnGetBoni1.Location = New System.Drawing.Point(12, 439)
        Me.btnGetBoni1.Name = "btnGetBoni1"
        Me.btnGetBoni1.Size = New System.Drawing.Size(172, 23)
        Me.btnGetBoni1.TabIndex = 22
        Me.btnGetBoni1.Text = "Funktionsaufruf: GetBonität"
        Me.btnGetBoni1.UseVisualStyleBackColor = True
        '
        'btnGetBoni2
        '
        Me.btnGetBoni2.Location = New System.Drawing.Point(190, 439)
        Me.btnGetBoni2.Name = "btnGetBoni2"
        Me.btnGetBoni2.Size = New System.Drawing.Size(228, 23)
        Me.btnGetBoni2.TabIndex = 23
        Me.btnGetBoni2.Text = "Funktionsaufruf: GetBonität 2 (Business)"
        Me.btnGetBoni2.UseVisualStyleBackColor = True
        '
        'frmCreateTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 479)
        Me.Controls.Add(Me.btnGetBoni2)
        Me.Controls.Add(Me.btnGetBoni1)
        Me.Controls.Add(Me.btnAbfrage)
        Me.Controls.Add(Me.lblStoreID)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnGenIDs)
        Me.Controls.Add(Me.btnSchlechteBoni)
        Me.Controls.Add(Me.btnGuteBoni)
        Me.Name = "frmCreateTransaction"
        Me.Text = "frmCreateTransaction"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txt_OrderID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_UserID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Context As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_locale As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_amount As System.Windows.Forms.TextBox
    Friend WithEvents btnGuteBoni As System.Windows.Forms.Button
    Friend WithEvents btnSchlechteBoni As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_PLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Stadt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Straße As System.Windows.Forms.TextBox
    Friend WithEvents txt_Land As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Email As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_Nachname As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_Vorname As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_Geschlecht As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnAbfrage As System.Windows.Forms.Button
    Friend WithEvents btnGenIDs As System.Windows.Forms.Button
    Friend WithEvents lblStoreID As System.Windows.Forms.Label
    Friend WithEvents cb_userType As System.Windows.Forms.ComboBox
    Friend WithEvents txt_company_email As System.Windows.Forms.TextBox
    Friend WithEvents txt_companyName As System.Windows.Forms.TextBox
    Friend WithEvents lblcompanyemail As System.Windows.Forms.Label
    Friend WithEvents lblcompanyName As System.Windows.Forms.Label
    Friend WithEvents txt_dateOfBirth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnGetBoni1 As System.Windows.Forms.Button
    Friend WithEvents btnGetBoni2 As System.Windows.Forms.Button
End Class
