<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pcEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pcEdit))
        Me.ID = New System.Windows.Forms.TextBox()
        Me.ProductCode = New System.Windows.Forms.TextBox()
        Me.cboAvailableProductsID = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboKentroID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.KentroName = New System.Windows.Forms.Label()
        Me.PCName = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboPCsRecordedID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ExpireDateLabel = New System.Windows.Forms.Label()
        Me.Suspended = New System.Windows.Forms.CheckBox()
        Me.Sign = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SignCheck = New System.Windows.Forms.Button()
        Me.SubmitChanges = New System.Windows.Forms.Button()
        Me.ExpireDate = New System.Windows.Forms.DateTimePicker()
        Me.CreationDate = New System.Windows.Forms.DateTimePicker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.KBToDownloadAllowed = New System.Windows.Forms.NumericUpDown()
        Me.HoursLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ID
        '
        Me.ID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ID.Location = New System.Drawing.Point(12, 39)
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Size = New System.Drawing.Size(152, 31)
        Me.ID.TabIndex = 0
        '
        'ProductCode
        '
        Me.ProductCode.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductCode.Location = New System.Drawing.Point(12, 95)
        Me.ProductCode.Name = "ProductCode"
        Me.ProductCode.Size = New System.Drawing.Size(489, 31)
        Me.ProductCode.TabIndex = 1
        '
        'cboAvailableProductsID
        '
        Me.cboAvailableProductsID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cboAvailableProductsID.FormattingEnabled = True
        Me.cboAvailableProductsID.Location = New System.Drawing.Point(12, 151)
        Me.cboAvailableProductsID.Name = "cboAvailableProductsID"
        Me.cboAvailableProductsID.Size = New System.Drawing.Size(489, 31)
        Me.cboAvailableProductsID.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 19)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Κωδικός"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Προϊόν"
        '
        'cboKentroID
        '
        Me.cboKentroID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cboKentroID.Location = New System.Drawing.Point(12, 207)
        Me.cboKentroID.Name = "cboKentroID"
        Me.cboKentroID.Size = New System.Drawing.Size(106, 31)
        Me.cboKentroID.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "ID Κέντρου"
        '
        'KentroName
        '
        Me.KentroName.AutoSize = True
        Me.KentroName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentroName.Location = New System.Drawing.Point(128, 213)
        Me.KentroName.Name = "KentroName"
        Me.KentroName.Size = New System.Drawing.Size(109, 19)
        Me.KentroName.TabIndex = 8
        Me.KentroName.Text = "Όνομα κέντρου"
        '
        'PCName
        '
        Me.PCName.AutoSize = True
        Me.PCName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PCName.Location = New System.Drawing.Point(128, 269)
        Me.PCName.Name = "PCName"
        Me.PCName.Size = New System.Drawing.Size(133, 19)
        Me.PCName.TabIndex = 11
        Me.PCName.Text = "Όνομα υπολογιστή"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 241)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 19)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Η/Υ εγκατάστασης"
        '
        'cboPCsRecordedID
        '
        Me.cboPCsRecordedID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cboPCsRecordedID.Location = New System.Drawing.Point(12, 263)
        Me.cboPCsRecordedID.Name = "cboPCsRecordedID"
        Me.cboPCsRecordedID.ReadOnly = True
        Me.cboPCsRecordedID.Size = New System.Drawing.Size(106, 31)
        Me.cboPCsRecordedID.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 297)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(175, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Ημερομηνία δημιουργίας"
        '
        'ExpireDateLabel
        '
        Me.ExpireDateLabel.AutoSize = True
        Me.ExpireDateLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExpireDateLabel.Location = New System.Drawing.Point(12, 353)
        Me.ExpireDateLabel.Name = "ExpireDateLabel"
        Me.ExpireDateLabel.Size = New System.Drawing.Size(131, 19)
        Me.ExpireDateLabel.TabIndex = 15
        Me.ExpireDateLabel.Text = "Ημερομηνία λήξης"
        '
        'Suspended
        '
        Me.Suspended.AutoSize = True
        Me.Suspended.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Suspended.Location = New System.Drawing.Point(12, 412)
        Me.Suspended.Name = "Suspended"
        Me.Suspended.Size = New System.Drawing.Size(202, 27)
        Me.Suspended.TabIndex = 16
        Me.Suspended.Text = "Αναστολή λειτουργίας"
        Me.Suspended.UseVisualStyleBackColor = True
        '
        'Sign
        '
        Me.Sign.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Sign.Location = New System.Drawing.Point(517, 440)
        Me.Sign.Multiline = True
        Me.Sign.Name = "Sign"
        Me.Sign.Size = New System.Drawing.Size(262, 131)
        Me.Sign.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label7.Location = New System.Drawing.Point(513, 418)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(142, 19)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Ψηφιακή υπογραφή"
        '
        'SignCheck
        '
        Me.SignCheck.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SignCheck.Location = New System.Drawing.Point(517, 577)
        Me.SignCheck.Name = "SignCheck"
        Me.SignCheck.Size = New System.Drawing.Size(258, 32)
        Me.SignCheck.TabIndex = 19
        Me.SignCheck.Text = "Έλεγχος ψηφιακής υπογραφής"
        Me.SignCheck.UseVisualStyleBackColor = True
        '
        'SubmitChanges
        '
        Me.SubmitChanges.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SubmitChanges.Location = New System.Drawing.Point(16, 551)
        Me.SubmitChanges.Name = "SubmitChanges"
        Me.SubmitChanges.Size = New System.Drawing.Size(258, 32)
        Me.SubmitChanges.TabIndex = 20
        Me.SubmitChanges.Text = "Αποστολή αλλαγών"
        Me.SubmitChanges.UseVisualStyleBackColor = True
        '
        'ExpireDate
        '
        Me.ExpireDate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExpireDate.Location = New System.Drawing.Point(12, 375)
        Me.ExpireDate.Name = "ExpireDate"
        Me.ExpireDate.Size = New System.Drawing.Size(285, 27)
        Me.ExpireDate.TabIndex = 21
        '
        'CreationDate
        '
        Me.CreationDate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CreationDate.Location = New System.Drawing.Point(12, 319)
        Me.CreationDate.Name = "CreationDate"
        Me.CreationDate.Size = New System.Drawing.Size(285, 27)
        Me.CreationDate.TabIndex = 22
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(644, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(131, 134)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 446)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 19)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Όριο λήψης αρχείων (KB)"
        '
        'KBToDownloadAllowed
        '
        Me.KBToDownloadAllowed.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KBToDownloadAllowed.Increment = New Decimal(New Integer() {512000, 0, 0, 0})
        Me.KBToDownloadAllowed.Location = New System.Drawing.Point(16, 468)
        Me.KBToDownloadAllowed.Maximum = New Decimal(New Integer() {104857600, 0, 0, 0})
        Me.KBToDownloadAllowed.Name = "KBToDownloadAllowed"
        Me.KBToDownloadAllowed.Size = New System.Drawing.Size(120, 27)
        Me.KBToDownloadAllowed.TabIndex = 26
        '
        'HoursLimit
        '
        Me.HoursLimit.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.HoursLimit.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.HoursLimit.Location = New System.Drawing.Point(207, 468)
        Me.HoursLimit.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.HoursLimit.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.HoursLimit.Name = "HoursLimit"
        Me.HoursLimit.Size = New System.Drawing.Size(120, 27)
        Me.HoursLimit.TabIndex = 28
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label9.Location = New System.Drawing.Point(207, 446)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 19)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Όριο ωρών χρήσης"
        '
        'pcEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(787, 621)
        Me.Controls.Add(Me.HoursLimit)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.KBToDownloadAllowed)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CreationDate)
        Me.Controls.Add(Me.ExpireDate)
        Me.Controls.Add(Me.SubmitChanges)
        Me.Controls.Add(Me.SignCheck)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Sign)
        Me.Controls.Add(Me.Suspended)
        Me.Controls.Add(Me.ExpireDateLabel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PCName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboPCsRecordedID)
        Me.Controls.Add(Me.KentroName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboKentroID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboAvailableProductsID)
        Me.Controls.Add(Me.ProductCode)
        Me.Controls.Add(Me.ID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "pcEdit"
        Me.Text = "Επεξεργασία κωδικού προϊόντος"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents ProductCode As System.Windows.Forms.TextBox
    Friend WithEvents cboAvailableProductsID As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboKentroID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents KentroName As System.Windows.Forms.Label
    Friend WithEvents PCName As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboPCsRecordedID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ExpireDateLabel As System.Windows.Forms.Label
    Friend WithEvents Suspended As System.Windows.Forms.CheckBox
    Friend WithEvents Sign As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SignCheck As System.Windows.Forms.Button
    Friend WithEvents SubmitChanges As System.Windows.Forms.Button
    Friend WithEvents ExpireDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CreationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As Label
    Friend WithEvents KBToDownloadAllowed As NumericUpDown
    Friend WithEvents HoursLimit As NumericUpDown
    Friend WithEvents Label9 As Label
End Class
