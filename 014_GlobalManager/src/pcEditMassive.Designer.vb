<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pcEditMassive
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pcEditMassive))
        Me.cboAvailableProductsID = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboKentroID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ExpireDateLabel = New System.Windows.Forms.Label()
        Me.Suspended = New System.Windows.Forms.CheckBox()
        Me.SubmitChanges = New System.Windows.Forms.Button()
        Me.ExpireDate = New System.Windows.Forms.DateTimePicker()
        Me.CreationDate = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.KBToDownloadAllowed = New System.Windows.Forms.NumericUpDown()
        Me.HoursLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.UpdateProduct = New System.Windows.Forms.CheckBox()
        Me.UpdateIDKentrou = New System.Windows.Forms.CheckBox()
        Me.UpdateCreationDate = New System.Windows.Forms.CheckBox()
        Me.UpdateExpireDate = New System.Windows.Forms.CheckBox()
        Me.UpdateSuspended = New System.Windows.Forms.CheckBox()
        Me.UpdateKB = New System.Windows.Forms.CheckBox()
        Me.UpdateHourLimit = New System.Windows.Forms.CheckBox()
        Me.CodesListBox = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AoristouButton = New System.Windows.Forms.Button()
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboAvailableProductsID
        '
        Me.cboAvailableProductsID.Enabled = False
        Me.cboAvailableProductsID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cboAvailableProductsID.FormattingEnabled = True
        Me.cboAvailableProductsID.Location = New System.Drawing.Point(100, 39)
        Me.cboAvailableProductsID.Name = "cboAvailableProductsID"
        Me.cboAvailableProductsID.Size = New System.Drawing.Size(489, 31)
        Me.cboAvailableProductsID.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(100, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Προϊόν"
        '
        'cboKentroID
        '
        Me.cboKentroID.Enabled = False
        Me.cboKentroID.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cboKentroID.Location = New System.Drawing.Point(100, 95)
        Me.cboKentroID.Name = "cboKentroID"
        Me.cboKentroID.Size = New System.Drawing.Size(106, 31)
        Me.cboKentroID.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(100, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "ID Κέντρου"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5.Location = New System.Drawing.Point(100, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(175, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Ημερομηνία δημιουργίας"
        '
        'ExpireDateLabel
        '
        Me.ExpireDateLabel.AutoSize = True
        Me.ExpireDateLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExpireDateLabel.Location = New System.Drawing.Point(100, 181)
        Me.ExpireDateLabel.Name = "ExpireDateLabel"
        Me.ExpireDateLabel.Size = New System.Drawing.Size(131, 19)
        Me.ExpireDateLabel.TabIndex = 15
        Me.ExpireDateLabel.Text = "Ημερομηνία λήξης"
        '
        'Suspended
        '
        Me.Suspended.AutoSize = True
        Me.Suspended.Enabled = False
        Me.Suspended.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Suspended.Location = New System.Drawing.Point(100, 260)
        Me.Suspended.Name = "Suspended"
        Me.Suspended.Size = New System.Drawing.Size(202, 27)
        Me.Suspended.TabIndex = 16
        Me.Suspended.Text = "Αναστολή λειτουργίας"
        Me.Suspended.UseVisualStyleBackColor = True
        '
        'SubmitChanges
        '
        Me.SubmitChanges.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SubmitChanges.Location = New System.Drawing.Point(48, 437)
        Me.SubmitChanges.Name = "SubmitChanges"
        Me.SubmitChanges.Size = New System.Drawing.Size(258, 32)
        Me.SubmitChanges.TabIndex = 20
        Me.SubmitChanges.Text = "Εφαρμογή αλλαγών"
        Me.SubmitChanges.UseVisualStyleBackColor = True
        '
        'ExpireDate
        '
        Me.ExpireDate.Enabled = False
        Me.ExpireDate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExpireDate.Location = New System.Drawing.Point(100, 203)
        Me.ExpireDate.Name = "ExpireDate"
        Me.ExpireDate.Size = New System.Drawing.Size(285, 27)
        Me.ExpireDate.TabIndex = 21
        '
        'CreationDate
        '
        Me.CreationDate.Enabled = False
        Me.CreationDate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CreationDate.Location = New System.Drawing.Point(100, 151)
        Me.CreationDate.Name = "CreationDate"
        Me.CreationDate.Size = New System.Drawing.Size(285, 27)
        Me.CreationDate.TabIndex = 22
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label8.Location = New System.Drawing.Point(100, 299)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 19)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Όριο λήψης αρχείων (KB)"
        '
        'KBToDownloadAllowed
        '
        Me.KBToDownloadAllowed.Enabled = False
        Me.KBToDownloadAllowed.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KBToDownloadAllowed.Increment = New Decimal(New Integer() {512000, 0, 0, 0})
        Me.KBToDownloadAllowed.Location = New System.Drawing.Point(100, 321)
        Me.KBToDownloadAllowed.Maximum = New Decimal(New Integer() {104857600, 0, 0, 0})
        Me.KBToDownloadAllowed.Name = "KBToDownloadAllowed"
        Me.KBToDownloadAllowed.Size = New System.Drawing.Size(120, 27)
        Me.KBToDownloadAllowed.TabIndex = 26
        '
        'HoursLimit
        '
        Me.HoursLimit.Enabled = False
        Me.HoursLimit.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.HoursLimit.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.HoursLimit.Location = New System.Drawing.Point(100, 385)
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
        Me.Label9.Location = New System.Drawing.Point(100, 363)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 19)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Όριο ωρών χρήσης"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(608, 17)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(131, 134)
        Me.PictureBox2.TabIndex = 29
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(654, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(131, 134)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(644, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(131, 134)
        Me.PictureBox3.TabIndex = 30
        Me.PictureBox3.TabStop = False
        '
        'UpdateProduct
        '
        Me.UpdateProduct.AutoSize = True
        Me.UpdateProduct.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateProduct.Location = New System.Drawing.Point(56, 48)
        Me.UpdateProduct.Name = "UpdateProduct"
        Me.UpdateProduct.Size = New System.Drawing.Size(15, 14)
        Me.UpdateProduct.TabIndex = 31
        Me.UpdateProduct.UseVisualStyleBackColor = True
        '
        'UpdateIDKentrou
        '
        Me.UpdateIDKentrou.AutoSize = True
        Me.UpdateIDKentrou.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateIDKentrou.Location = New System.Drawing.Point(56, 103)
        Me.UpdateIDKentrou.Name = "UpdateIDKentrou"
        Me.UpdateIDKentrou.Size = New System.Drawing.Size(15, 14)
        Me.UpdateIDKentrou.TabIndex = 32
        Me.UpdateIDKentrou.UseVisualStyleBackColor = True
        '
        'UpdateCreationDate
        '
        Me.UpdateCreationDate.AutoSize = True
        Me.UpdateCreationDate.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateCreationDate.Location = New System.Drawing.Point(56, 159)
        Me.UpdateCreationDate.Name = "UpdateCreationDate"
        Me.UpdateCreationDate.Size = New System.Drawing.Size(15, 14)
        Me.UpdateCreationDate.TabIndex = 33
        Me.UpdateCreationDate.UseVisualStyleBackColor = True
        '
        'UpdateExpireDate
        '
        Me.UpdateExpireDate.AutoSize = True
        Me.UpdateExpireDate.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateExpireDate.Location = New System.Drawing.Point(56, 211)
        Me.UpdateExpireDate.Name = "UpdateExpireDate"
        Me.UpdateExpireDate.Size = New System.Drawing.Size(15, 14)
        Me.UpdateExpireDate.TabIndex = 34
        Me.UpdateExpireDate.UseVisualStyleBackColor = True
        '
        'UpdateSuspended
        '
        Me.UpdateSuspended.AutoSize = True
        Me.UpdateSuspended.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateSuspended.Location = New System.Drawing.Point(56, 266)
        Me.UpdateSuspended.Name = "UpdateSuspended"
        Me.UpdateSuspended.Size = New System.Drawing.Size(15, 14)
        Me.UpdateSuspended.TabIndex = 35
        Me.UpdateSuspended.UseVisualStyleBackColor = True
        '
        'UpdateKB
        '
        Me.UpdateKB.AutoSize = True
        Me.UpdateKB.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateKB.Location = New System.Drawing.Point(56, 325)
        Me.UpdateKB.Name = "UpdateKB"
        Me.UpdateKB.Size = New System.Drawing.Size(15, 14)
        Me.UpdateKB.TabIndex = 36
        Me.UpdateKB.UseVisualStyleBackColor = True
        '
        'UpdateHourLimit
        '
        Me.UpdateHourLimit.AutoSize = True
        Me.UpdateHourLimit.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateHourLimit.Location = New System.Drawing.Point(56, 389)
        Me.UpdateHourLimit.Name = "UpdateHourLimit"
        Me.UpdateHourLimit.Size = New System.Drawing.Size(15, 14)
        Me.UpdateHourLimit.TabIndex = 37
        Me.UpdateHourLimit.UseVisualStyleBackColor = True
        '
        'CodesListBox
        '
        Me.CodesListBox.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CodesListBox.FormattingEnabled = True
        Me.CodesListBox.ItemHeight = 19
        Me.CodesListBox.Location = New System.Drawing.Point(401, 288)
        Me.CodesListBox.Name = "CodesListBox"
        Me.CodesListBox.Size = New System.Drawing.Size(374, 308)
        Me.CodesListBox.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(400, 266)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(375, 19)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Οι αλλαγές θα εφαρμοστούν στους παρακάτω κωδικούς"
        '
        'AoristouButton
        '
        Me.AoristouButton.Enabled = False
        Me.AoristouButton.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AoristouButton.Location = New System.Drawing.Point(394, 203)
        Me.AoristouButton.Name = "AoristouButton"
        Me.AoristouButton.Size = New System.Drawing.Size(83, 26)
        Me.AoristouButton.TabIndex = 40
        Me.AoristouButton.Text = "Αορίστου"
        Me.AoristouButton.UseVisualStyleBackColor = True
        '
        'pcEditMassive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(787, 621)
        Me.Controls.Add(Me.AoristouButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CodesListBox)
        Me.Controls.Add(Me.UpdateHourLimit)
        Me.Controls.Add(Me.UpdateKB)
        Me.Controls.Add(Me.UpdateSuspended)
        Me.Controls.Add(Me.UpdateExpireDate)
        Me.Controls.Add(Me.UpdateCreationDate)
        Me.Controls.Add(Me.UpdateIDKentrou)
        Me.Controls.Add(Me.UpdateProduct)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.HoursLimit)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.KBToDownloadAllowed)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CreationDate)
        Me.Controls.Add(Me.ExpireDate)
        Me.Controls.Add(Me.SubmitChanges)
        Me.Controls.Add(Me.Suspended)
        Me.Controls.Add(Me.ExpireDateLabel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboKentroID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboAvailableProductsID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "pcEditMassive"
        Me.Text = "Μαζική επεξεργασία κωδικών προϊόντων"
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboAvailableProductsID As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboKentroID As TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ExpireDateLabel As System.Windows.Forms.Label
    Friend WithEvents Suspended As System.Windows.Forms.CheckBox
    Friend WithEvents SubmitChanges As System.Windows.Forms.Button
    Friend WithEvents ExpireDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CreationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents KBToDownloadAllowed As System.Windows.Forms.NumericUpDown
    Friend WithEvents HoursLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents UpdateProduct As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateIDKentrou As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateCreationDate As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateExpireDate As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateSuspended As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateKB As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateHourLimit As System.Windows.Forms.CheckBox
    Friend WithEvents CodesListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AoristouButton As System.Windows.Forms.Button
End Class
