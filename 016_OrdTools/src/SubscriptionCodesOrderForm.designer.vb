<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriptionCodesOrderForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SubscriptionsList = New System.Windows.Forms.ComboBox()
        Me.SubscriptionsListLabel = New System.Windows.Forms.Label()
        Me.DurationDays = New System.Windows.Forms.NumericUpDown()
        Me.HoursLimit = New System.Windows.Forms.NumericUpDown()
        Me.DurationDaysLabel = New System.Windows.Forms.Label()
        Me.HoursLimitLabel = New System.Windows.Forms.Label()
        Me.CodesToBuy = New System.Windows.Forms.NumericUpDown()
        Me.CodesCountLabel = New System.Windows.Forms.Label()
        Me.curSubscriptionProductsList = New System.Windows.Forms.ListBox()
        Me.curSubscriptionProductsListLabel = New System.Windows.Forms.Label()
        Me.ClientCreditSumLabel = New System.Windows.Forms.Label()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        Me.OrderPlacement = New System.Windows.Forms.Button()
        Me.PriceLabel = New System.Windows.Forms.Label()
        Me.ExpireDateLabel = New System.Windows.Forms.Label()
        Me.SameSubscriptionRenewRadioButton = New System.Windows.Forms.RadioButton()
        Me.RenewAllWithSubscriptionSelectedRadioButton = New System.Windows.Forms.RadioButton()
        Me.SameSubscriptionRenewReportTextBox = New System.Windows.Forms.TextBox()
        CType(Me.DurationDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CodesToBuy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SubscriptionsList
        '
        Me.SubscriptionsList.Enabled = False
        Me.SubscriptionsList.FormattingEnabled = True
        Me.SubscriptionsList.Location = New System.Drawing.Point(8, 139)
        Me.SubscriptionsList.Name = "SubscriptionsList"
        Me.SubscriptionsList.Size = New System.Drawing.Size(365, 27)
        Me.SubscriptionsList.TabIndex = 0
        '
        'SubscriptionsListLabel
        '
        Me.SubscriptionsListLabel.BackColor = System.Drawing.Color.Transparent
        Me.SubscriptionsListLabel.Location = New System.Drawing.Point(8, 114)
        Me.SubscriptionsListLabel.Name = "SubscriptionsListLabel"
        Me.SubscriptionsListLabel.Size = New System.Drawing.Size(164, 22)
        Me.SubscriptionsListLabel.TabIndex = 1
        Me.SubscriptionsListLabel.Text = "Διαθέσιμες συνδρομές"
        '
        'DurationDays
        '
        Me.DurationDays.Location = New System.Drawing.Point(8, 209)
        Me.DurationDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.DurationDays.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.DurationDays.Name = "DurationDays"
        Me.DurationDays.Size = New System.Drawing.Size(120, 27)
        Me.DurationDays.TabIndex = 2
        Me.DurationDays.Visible = False
        '
        'HoursLimit
        '
        Me.HoursLimit.Location = New System.Drawing.Point(8, 305)
        Me.HoursLimit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.HoursLimit.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.HoursLimit.Name = "HoursLimit"
        Me.HoursLimit.Size = New System.Drawing.Size(120, 27)
        Me.HoursLimit.TabIndex = 3
        Me.HoursLimit.Visible = False
        '
        'DurationDaysLabel
        '
        Me.DurationDaysLabel.BackColor = System.Drawing.Color.Transparent
        Me.DurationDaysLabel.Location = New System.Drawing.Point(8, 183)
        Me.DurationDaysLabel.Name = "DurationDaysLabel"
        Me.DurationDaysLabel.Size = New System.Drawing.Size(203, 23)
        Me.DurationDaysLabel.TabIndex = 4
        Me.DurationDaysLabel.Text = "Διάρκεια συνδρομής (μέρες)"
        Me.DurationDaysLabel.Visible = False
        '
        'HoursLimitLabel
        '
        Me.HoursLimitLabel.BackColor = System.Drawing.Color.Transparent
        Me.HoursLimitLabel.Location = New System.Drawing.Point(8, 279)
        Me.HoursLimitLabel.Name = "HoursLimitLabel"
        Me.HoursLimitLabel.Size = New System.Drawing.Size(286, 23)
        Me.HoursLimitLabel.TabIndex = 5
        Me.HoursLimitLabel.Text = "Χρονικός περιορισμός συνδρομής (ώρες)"
        Me.HoursLimitLabel.Visible = False
        '
        'CodesToBuy
        '
        Me.CodesToBuy.Enabled = False
        Me.CodesToBuy.Location = New System.Drawing.Point(8, 364)
        Me.CodesToBuy.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CodesToBuy.Name = "CodesToBuy"
        Me.CodesToBuy.Size = New System.Drawing.Size(67, 27)
        Me.CodesToBuy.TabIndex = 6
        Me.CodesToBuy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CodesCountLabel
        '
        Me.CodesCountLabel.BackColor = System.Drawing.Color.Transparent
        Me.CodesCountLabel.Location = New System.Drawing.Point(8, 339)
        Me.CodesCountLabel.Name = "CodesCountLabel"
        Me.CodesCountLabel.Size = New System.Drawing.Size(179, 23)
        Me.CodesCountLabel.TabIndex = 7
        Me.CodesCountLabel.Text = "Πόσους κωδικούς θέλετε"
        '
        'curSubscriptionProductsList
        '
        Me.curSubscriptionProductsList.Font = New System.Drawing.Font("Calibri", 12.0!)
        Me.curSubscriptionProductsList.FormattingEnabled = True
        Me.curSubscriptionProductsList.ItemHeight = 19
        Me.curSubscriptionProductsList.Location = New System.Drawing.Point(8, 420)
        Me.curSubscriptionProductsList.Name = "curSubscriptionProductsList"
        Me.curSubscriptionProductsList.Size = New System.Drawing.Size(598, 194)
        Me.curSubscriptionProductsList.TabIndex = 8
        Me.curSubscriptionProductsList.Visible = False
        '
        'curSubscriptionProductsListLabel
        '
        Me.curSubscriptionProductsListLabel.BackColor = System.Drawing.Color.Transparent
        Me.curSubscriptionProductsListLabel.Location = New System.Drawing.Point(8, 394)
        Me.curSubscriptionProductsListLabel.Name = "curSubscriptionProductsListLabel"
        Me.curSubscriptionProductsListLabel.Size = New System.Drawing.Size(203, 23)
        Me.curSubscriptionProductsListLabel.TabIndex = 9
        Me.curSubscriptionProductsListLabel.Text = "Αρχικό προϊόν"
        Me.curSubscriptionProductsListLabel.Visible = False
        '
        'ClientCreditSumLabel
        '
        Me.ClientCreditSumLabel.BackColor = System.Drawing.Color.White
        Me.ClientCreditSumLabel.Location = New System.Drawing.Point(94, 9)
        Me.ClientCreditSumLabel.Name = "ClientCreditSumLabel"
        Me.ClientCreditSumLabel.Size = New System.Drawing.Size(421, 21)
        Me.ClientCreditSumLabel.TabIndex = 12
        Me.ClientCreditSumLabel.Text = "-"
        Me.ClientCreditSumLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WhatToDoLabel
        '
        Me.WhatToDoLabel.BackColor = System.Drawing.Color.Transparent
        Me.WhatToDoLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.WhatToDoLabel.Location = New System.Drawing.Point(463, 192)
        Me.WhatToDoLabel.Name = "WhatToDoLabel"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(143, 224)
        Me.WhatToDoLabel.TabIndex = 11
        '
        'OrderPlacement
        '
        Me.OrderPlacement.Enabled = False
        Me.OrderPlacement.Location = New System.Drawing.Point(463, 141)
        Me.OrderPlacement.Name = "OrderPlacement"
        Me.OrderPlacement.Size = New System.Drawing.Size(143, 48)
        Me.OrderPlacement.TabIndex = 10
        Me.OrderPlacement.Text = "Τοποθέτηση παραγγελίας"
        Me.OrderPlacement.UseVisualStyleBackColor = True
        '
        'PriceLabel
        '
        Me.PriceLabel.BackColor = System.Drawing.Color.White
        Me.PriceLabel.Location = New System.Drawing.Point(462, 79)
        Me.PriceLabel.Name = "PriceLabel"
        Me.PriceLabel.Size = New System.Drawing.Size(144, 50)
        Me.PriceLabel.TabIndex = 13
        Me.PriceLabel.Text = "-"
        Me.PriceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExpireDateLabel
        '
        Me.ExpireDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.ExpireDateLabel.Location = New System.Drawing.Point(8, 239)
        Me.ExpireDateLabel.Name = "ExpireDateLabel"
        Me.ExpireDateLabel.Size = New System.Drawing.Size(365, 23)
        Me.ExpireDateLabel.TabIndex = 15
        Me.ExpireDateLabel.Text = "Λήξη : "
        Me.ExpireDateLabel.Visible = False
        '
        'SameSubscriptionRenewRadioButton
        '
        Me.SameSubscriptionRenewRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.SameSubscriptionRenewRadioButton.Checked = True
        Me.SameSubscriptionRenewRadioButton.Location = New System.Drawing.Point(12, 43)
        Me.SameSubscriptionRenewRadioButton.Name = "SameSubscriptionRenewRadioButton"
        Me.SameSubscriptionRenewRadioButton.Size = New System.Drawing.Size(390, 30)
        Me.SameSubscriptionRenewRadioButton.TabIndex = 18
        Me.SameSubscriptionRenewRadioButton.TabStop = True
        Me.SameSubscriptionRenewRadioButton.Text = "Ανανέωση όπως ήταν κάθε κωδικός"
        Me.SameSubscriptionRenewRadioButton.UseVisualStyleBackColor = False
        Me.SameSubscriptionRenewRadioButton.Visible = False
        '
        'RenewAllWithSubscriptionSelectedRadioButton
        '
        Me.RenewAllWithSubscriptionSelectedRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.RenewAllWithSubscriptionSelectedRadioButton.Location = New System.Drawing.Point(12, 79)
        Me.RenewAllWithSubscriptionSelectedRadioButton.Name = "RenewAllWithSubscriptionSelectedRadioButton"
        Me.RenewAllWithSubscriptionSelectedRadioButton.Size = New System.Drawing.Size(408, 23)
        Me.RenewAllWithSubscriptionSelectedRadioButton.TabIndex = 19
        Me.RenewAllWithSubscriptionSelectedRadioButton.Text = "Ανανέωση όλων των κωδικών με την παρακάτω συνδρομή"
        Me.RenewAllWithSubscriptionSelectedRadioButton.UseVisualStyleBackColor = False
        Me.RenewAllWithSubscriptionSelectedRadioButton.Visible = False
        '
        'SameSubscriptionRenewReportTextBox
        '
        Me.SameSubscriptionRenewReportTextBox.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.SameSubscriptionRenewReportTextBox.Location = New System.Drawing.Point(8, 192)
        Me.SameSubscriptionRenewReportTextBox.Multiline = True
        Me.SameSubscriptionRenewReportTextBox.Name = "SameSubscriptionRenewReportTextBox"
        Me.SameSubscriptionRenewReportTextBox.ReadOnly = True
        Me.SameSubscriptionRenewReportTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SameSubscriptionRenewReportTextBox.Size = New System.Drawing.Size(449, 422)
        Me.SameSubscriptionRenewReportTextBox.TabIndex = 20
        Me.SameSubscriptionRenewReportTextBox.WordWrap = False
        '
        'SubscriptionCodesOrderForm
        '
        Me.ClientSize = New System.Drawing.Size(618, 627)
        Me.Controls.Add(Me.RenewAllWithSubscriptionSelectedRadioButton)
        Me.Controls.Add(Me.SameSubscriptionRenewRadioButton)
        Me.Controls.Add(Me.ExpireDateLabel)
        Me.Controls.Add(Me.PriceLabel)
        Me.Controls.Add(Me.ClientCreditSumLabel)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.OrderPlacement)
        Me.Controls.Add(Me.curSubscriptionProductsListLabel)
        Me.Controls.Add(Me.curSubscriptionProductsList)
        Me.Controls.Add(Me.CodesCountLabel)
        Me.Controls.Add(Me.CodesToBuy)
        Me.Controls.Add(Me.HoursLimitLabel)
        Me.Controls.Add(Me.DurationDaysLabel)
        Me.Controls.Add(Me.HoursLimit)
        Me.Controls.Add(Me.DurationDays)
        Me.Controls.Add(Me.SubscriptionsListLabel)
        Me.Controls.Add(Me.SubscriptionsList)
        Me.Controls.Add(Me.SameSubscriptionRenewReportTextBox)
        Me.Name = "SubscriptionCodesOrderForm"
        Me.Text = "Αγορά / Ανανέωση συνδρομητικών κωδικών"
        CType(Me.DurationDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CodesToBuy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SubscriptionsList As ComboBox
    Friend WithEvents SubscriptionsListLabel As Label
    Friend WithEvents DurationDays As NumericUpDown
    Friend WithEvents HoursLimit As NumericUpDown
    Friend WithEvents DurationDaysLabel As Label
    Friend WithEvents HoursLimitLabel As Label
    Friend WithEvents CodesToBuy As NumericUpDown
    Friend WithEvents CodesCountLabel As Label
    Friend WithEvents curSubscriptionProductsList As ListBox
    Friend WithEvents curSubscriptionProductsListLabel As Label
    Friend WithEvents ClientCreditSumLabel As Label
    Friend WithEvents WhatToDoLabel As Label
    Friend WithEvents OrderPlacement As Button
    Friend WithEvents PriceLabel As Label
    Friend WithEvents ExpireDateLabel As Label
    Friend WithEvents SameSubscriptionRenewRadioButton As RadioButton
    Friend WithEvents RenewAllWithSubscriptionSelectedRadioButton As RadioButton
    Friend WithEvents SameSubscriptionRenewReportTextBox As TextBox
End Class
