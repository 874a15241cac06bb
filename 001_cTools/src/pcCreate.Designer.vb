<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pcCreate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pcCreate))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IDKentrou = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAvailableProductsID = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ExpireDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RandomCodesCount = New System.Windows.Forms.TextBox()
        Me.CreateRandomCodes = New System.Windows.Forms.Button()
        Me.CreateFixedCodes = New System.Windows.Forms.Button()
        Me.FixedCodesCount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SingleCodeName = New System.Windows.Forms.TextBox()
        Me.CreateSingleCode = New System.Windows.Forms.Button()
        Me.FixedCodesPrefix = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.FixedCodesSuffix = New System.Windows.Forms.TextBox()
        Me.FixedCodeExample = New System.Windows.Forms.Label()
        Me.CreationProgress = New System.Windows.Forms.ProgressBar()
        Me.CreationStatusText = New System.Windows.Forms.Label()
        Me.CreationStatus = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.KBToDownloadAllowed = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.HoursLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.AoristouButton = New System.Windows.Forms.Button()
        Me.ProductInSubscriptions = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CreationStatus.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(769, 14)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(135, 141)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Οι κωδικοί να συνδεθούν με το κέντρο"
        '
        'IDKentrou
        '
        Me.IDKentrou.Location = New System.Drawing.Point(332, 14)
        Me.IDKentrou.Name = "IDKentrou"
        Me.IDKentrou.Size = New System.Drawing.Size(402, 31)
        Me.IDKentrou.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 74)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(293, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Να είναι συνδεδεμένοι με το προϊόν"
        '
        'cboAvailableProductsID
        '
        Me.cboAvailableProductsID.FormattingEnabled = True
        Me.cboAvailableProductsID.Location = New System.Drawing.Point(316, 66)
        Me.cboAvailableProductsID.Name = "cboAvailableProductsID"
        Me.cboAvailableProductsID.Size = New System.Drawing.Size(418, 31)
        Me.cboAvailableProductsID.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 126)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(229, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Να έχουν ημερομηνία λήξης"
        '
        'ExpireDate
        '
        Me.ExpireDate.Location = New System.Drawing.Point(316, 120)
        Me.ExpireDate.Name = "ExpireDate"
        Me.ExpireDate.Size = New System.Drawing.Size(418, 31)
        Me.ExpireDate.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Δημιούργησε"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(274, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(442, 23)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "τυχαίους κωδικούς της μορφής ΧΧΧΧΧΧ-ΧΧΧΧΧΧ-ΧΧΧΧΧΧ"
        '
        'RandomCodesCount
        '
        Me.RandomCodesCount.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RandomCodesCount.Location = New System.Drawing.Point(128, 31)
        Me.RandomCodesCount.Name = "RandomCodesCount"
        Me.RandomCodesCount.Size = New System.Drawing.Size(118, 27)
        Me.RandomCodesCount.TabIndex = 9
        '
        'CreateRandomCodes
        '
        Me.CreateRandomCodes.Location = New System.Drawing.Point(765, 22)
        Me.CreateRandomCodes.Name = "CreateRandomCodes"
        Me.CreateRandomCodes.Size = New System.Drawing.Size(122, 36)
        Me.CreateRandomCodes.TabIndex = 10
        Me.CreateRandomCodes.Text = "Εκτέλεση"
        Me.CreateRandomCodes.UseVisualStyleBackColor = True
        '
        'CreateFixedCodes
        '
        Me.CreateFixedCodes.Location = New System.Drawing.Point(782, 554)
        Me.CreateFixedCodes.Name = "CreateFixedCodes"
        Me.CreateFixedCodes.Size = New System.Drawing.Size(122, 36)
        Me.CreateFixedCodes.TabIndex = 14
        Me.CreateFixedCodes.Text = "Εκτέλεση"
        Me.CreateFixedCodes.UseVisualStyleBackColor = True
        Me.CreateFixedCodes.Visible = False
        '
        'FixedCodesCount
        '
        Me.FixedCodesCount.Enabled = False
        Me.FixedCodesCount.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FixedCodesCount.Location = New System.Drawing.Point(36, 563)
        Me.FixedCodesCount.Name = "FixedCodesCount"
        Me.FixedCodesCount.Size = New System.Drawing.Size(95, 27)
        Me.FixedCodesCount.TabIndex = 13
        Me.FixedCodesCount.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(137, 567)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 23)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "κωδικούς της μορφής"
        Me.Label6.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(184, 23)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Έναν κωδικό με όνομα"
        '
        'SingleCodeName
        '
        Me.SingleCodeName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SingleCodeName.Location = New System.Drawing.Point(222, 33)
        Me.SingleCodeName.Name = "SingleCodeName"
        Me.SingleCodeName.Size = New System.Drawing.Size(387, 27)
        Me.SingleCodeName.TabIndex = 16
        '
        'CreateSingleCode
        '
        Me.CreateSingleCode.Location = New System.Drawing.Point(765, 24)
        Me.CreateSingleCode.Name = "CreateSingleCode"
        Me.CreateSingleCode.Size = New System.Drawing.Size(122, 36)
        Me.CreateSingleCode.TabIndex = 17
        Me.CreateSingleCode.Text = "Εκτέλεση"
        Me.CreateSingleCode.UseVisualStyleBackColor = True
        '
        'FixedCodesPrefix
        '
        Me.FixedCodesPrefix.Enabled = False
        Me.FixedCodesPrefix.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FixedCodesPrefix.Location = New System.Drawing.Point(310, 563)
        Me.FixedCodesPrefix.Name = "FixedCodesPrefix"
        Me.FixedCodesPrefix.Size = New System.Drawing.Size(95, 27)
        Me.FixedCodesPrefix.TabIndex = 18
        Me.FixedCodesPrefix.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Enabled = False
        Me.Label8.Location = New System.Drawing.Point(411, 567)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 23)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "ΧΧΧΧ"
        Me.Label8.Visible = False
        '
        'FixedCodesSuffix
        '
        Me.FixedCodesSuffix.Enabled = False
        Me.FixedCodesSuffix.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FixedCodesSuffix.Location = New System.Drawing.Point(467, 563)
        Me.FixedCodesSuffix.Name = "FixedCodesSuffix"
        Me.FixedCodesSuffix.Size = New System.Drawing.Size(95, 27)
        Me.FixedCodesSuffix.TabIndex = 20
        Me.FixedCodesSuffix.Visible = False
        '
        'FixedCodeExample
        '
        Me.FixedCodeExample.AutoSize = True
        Me.FixedCodeExample.Enabled = False
        Me.FixedCodeExample.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FixedCodeExample.Location = New System.Drawing.Point(143, 600)
        Me.FixedCodeExample.Name = "FixedCodeExample"
        Me.FixedCodeExample.Size = New System.Drawing.Size(251, 17)
        Me.FixedCodeExample.TabIndex = 21
        Me.FixedCodeExample.Text = "π.χ. ΔΙΑΣ-0001-Core4 έως ΔΙΑΣ-9999-Core4"
        Me.FixedCodeExample.Visible = False
        '
        'CreationProgress
        '
        Me.CreationProgress.Location = New System.Drawing.Point(6, 64)
        Me.CreationProgress.Name = "CreationProgress"
        Me.CreationProgress.Size = New System.Drawing.Size(898, 39)
        Me.CreationProgress.TabIndex = 22
        '
        'CreationStatusText
        '
        Me.CreationStatusText.AutoSize = True
        Me.CreationStatusText.Location = New System.Drawing.Point(6, 27)
        Me.CreationStatusText.Name = "CreationStatusText"
        Me.CreationStatusText.Size = New System.Drawing.Size(60, 23)
        Me.CreationStatusText.TabIndex = 23
        Me.CreationStatusText.Text = "Label9"
        '
        'CreationStatus
        '
        Me.CreationStatus.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.CreationStatus.Controls.Add(Me.CreationStatusText)
        Me.CreationStatus.Controls.Add(Me.CreationProgress)
        Me.CreationStatus.Location = New System.Drawing.Point(310, 494)
        Me.CreationStatus.Name = "CreationStatus"
        Me.CreationStatus.Size = New System.Drawing.Size(371, 123)
        Me.CreationStatus.TabIndex = 24
        Me.CreationStatus.TabStop = False
        Me.CreationStatus.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RandomCodesCount)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.CreateRandomCodes)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 308)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(900, 75)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αυτόματη δημιουργία κωδικών"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CreateSingleCode)
        Me.GroupBox2.Controls.Add(Me.SingleCodeName)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 412)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(900, 82)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Χειροκίνητη δημιουγία κωδικών"
        '
        'KBToDownloadAllowed
        '
        Me.KBToDownloadAllowed.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KBToDownloadAllowed.Increment = New Decimal(New Integer() {512000, 0, 0, 0})
        Me.KBToDownloadAllowed.Location = New System.Drawing.Point(316, 189)
        Me.KBToDownloadAllowed.Maximum = New Decimal(New Integer() {104857600, 0, 0, 0})
        Me.KBToDownloadAllowed.Name = "KBToDownloadAllowed"
        Me.KBToDownloadAllowed.Size = New System.Drawing.Size(120, 31)
        Me.KBToDownloadAllowed.TabIndex = 28
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 191)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(207, 23)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Όριο λήψης αρχείων (KB)"
        '
        'HoursLimit
        '
        Me.HoursLimit.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.HoursLimit.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.HoursLimit.Location = New System.Drawing.Point(316, 247)
        Me.HoursLimit.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.HoursLimit.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.HoursLimit.Name = "HoursLimit"
        Me.HoursLimit.Size = New System.Drawing.Size(61, 31)
        Me.HoursLimit.TabIndex = 30
        Me.HoursLimit.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 249)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(157, 23)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Όριο ωρών χρήσης"
        '
        'AoristouButton
        '
        Me.AoristouButton.Location = New System.Drawing.Point(608, 157)
        Me.AoristouButton.Name = "AoristouButton"
        Me.AoristouButton.Size = New System.Drawing.Size(126, 32)
        Me.AoristouButton.TabIndex = 31
        Me.AoristouButton.Text = "Αορίστου"
        Me.AoristouButton.UseVisualStyleBackColor = True
        '
        'ProductInSubscriptions
        '
        Me.ProductInSubscriptions.FormattingEnabled = True
        Me.ProductInSubscriptions.Location = New System.Drawing.Point(565, 249)
        Me.ProductInSubscriptions.Name = "ProductInSubscriptions"
        Me.ProductInSubscriptions.Size = New System.Drawing.Size(334, 31)
        Me.ProductInSubscriptions.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label11.Location = New System.Drawing.Point(716, 223)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(183, 23)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Σύνδεση με συνδρομή"
        '
        'pcCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(916, 634)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ProductInSubscriptions)
        Me.Controls.Add(Me.AoristouButton)
        Me.Controls.Add(Me.HoursLimit)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.KBToDownloadAllowed)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CreationStatus)
        Me.Controls.Add(Me.FixedCodeExample)
        Me.Controls.Add(Me.FixedCodesSuffix)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.FixedCodesPrefix)
        Me.Controls.Add(Me.CreateFixedCodes)
        Me.Controls.Add(Me.FixedCodesCount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ExpireDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboAvailableProductsID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.IDKentrou)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "pcCreate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Δημιουργία κωδικών προϊόντων"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CreationStatus.ResumeLayout(False)
        Me.CreationStatus.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.KBToDownloadAllowed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents IDKentrou As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboAvailableProductsID As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ExpireDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents RandomCodesCount As TextBox
    Friend WithEvents CreateRandomCodes As Button
    Friend WithEvents CreateFixedCodes As Button
    Friend WithEvents FixedCodesCount As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents SingleCodeName As TextBox
    Friend WithEvents CreateSingleCode As Button
    Friend WithEvents FixedCodesPrefix As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents FixedCodesSuffix As TextBox
    Friend WithEvents FixedCodeExample As Label
    Friend WithEvents CreationProgress As ProgressBar
    Friend WithEvents CreationStatusText As Label
    Friend WithEvents CreationStatus As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents KBToDownloadAllowed As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents HoursLimit As NumericUpDown
    Friend WithEvents Label10 As Label
    Friend WithEvents AoristouButton As Button
    Friend WithEvents ProductInSubscriptions As ComboBox
    Friend WithEvents Label11 As Label
End Class
