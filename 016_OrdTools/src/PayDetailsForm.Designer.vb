<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayDetailsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayDetailsForm))
        Me.PayMethodsPanel = New System.Windows.Forms.Panel()
        Me.PaymentBankPanel = New System.Windows.Forms.Panel()
        Me.DeclaredDT = New System.Windows.Forms.DateTimePicker()
        Me.Sum = New System.Windows.Forms.NumericUpDown()
        Me.BanksList = New System.Windows.Forms.ComboBox()
        Me.DeclarePayment = New System.Windows.Forms.Button()
        Me.WhatNextLabel = New System.Windows.Forms.Label()
        Me.PaymentInstructionsLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PaymentBankPanel.SuspendLayout()
        CType(Me.Sum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PayMethodsPanel
        '
        Me.PayMethodsPanel.Location = New System.Drawing.Point(12, 12)
        Me.PayMethodsPanel.Name = "PayMethodsPanel"
        Me.PayMethodsPanel.Size = New System.Drawing.Size(289, 182)
        Me.PayMethodsPanel.TabIndex = 0
        '
        'PaymentBankPanel
        '
        Me.PaymentBankPanel.Controls.Add(Me.Label1)
        Me.PaymentBankPanel.Controls.Add(Me.DeclaredDT)
        Me.PaymentBankPanel.Controls.Add(Me.Sum)
        Me.PaymentBankPanel.Controls.Add(Me.BanksList)
        Me.PaymentBankPanel.Location = New System.Drawing.Point(326, 12)
        Me.PaymentBankPanel.Name = "PaymentBankPanel"
        Me.PaymentBankPanel.Size = New System.Drawing.Size(386, 182)
        Me.PaymentBankPanel.TabIndex = 1
        Me.PaymentBankPanel.Visible = False
        '
        'DeclaredDT
        '
        Me.DeclaredDT.Location = New System.Drawing.Point(104, 77)
        Me.DeclaredDT.Name = "DeclaredDT"
        Me.DeclaredDT.Size = New System.Drawing.Size(279, 27)
        Me.DeclaredDT.TabIndex = 2
        '
        'Sum
        '
        Me.Sum.DecimalPlaces = 2
        Me.Sum.Enabled = False
        Me.Sum.Location = New System.Drawing.Point(3, 77)
        Me.Sum.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.Sum.Name = "Sum"
        Me.Sum.Size = New System.Drawing.Size(95, 27)
        Me.Sum.TabIndex = 1
        '
        'BanksList
        '
        Me.BanksList.FormattingEnabled = True
        Me.BanksList.Location = New System.Drawing.Point(3, 27)
        Me.BanksList.Name = "BanksList"
        Me.BanksList.Size = New System.Drawing.Size(380, 27)
        Me.BanksList.TabIndex = 0
        '
        'DeclarePayment
        '
        Me.DeclarePayment.BackColor = System.Drawing.Color.Transparent
        Me.DeclarePayment.Enabled = False
        Me.DeclarePayment.FlatAppearance.BorderSize = 0
        Me.DeclarePayment.Image = My.Resources.Resources.money
        Me.DeclarePayment.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DeclarePayment.Location = New System.Drawing.Point(557, 200)
        Me.DeclarePayment.Name = "DeclarePayment"
        Me.DeclarePayment.Size = New System.Drawing.Size(152, 50)
        Me.DeclarePayment.TabIndex = 2
        Me.DeclarePayment.Text = "Καταχώρηση πληρωμής"
        Me.DeclarePayment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DeclarePayment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DeclarePayment.UseVisualStyleBackColor = False
        '
        'WhatNextLabel
        '
        Me.WhatNextLabel.BackColor = System.Drawing.Color.Transparent
        Me.WhatNextLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.WhatNextLabel.Location = New System.Drawing.Point(566, 253)
        Me.WhatNextLabel.Name = "WhatNextLabel"
        Me.WhatNextLabel.Size = New System.Drawing.Size(143, 168)
        Me.WhatNextLabel.TabIndex = 6
        '
        'PaymentInstructionsLabel
        '
        Me.PaymentInstructionsLabel.BackColor = System.Drawing.Color.Transparent
        Me.PaymentInstructionsLabel.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold)
        Me.PaymentInstructionsLabel.Location = New System.Drawing.Point(12, 200)
        Me.PaymentInstructionsLabel.Name = "PaymentInstructionsLabel"
        Me.PaymentInstructionsLabel.Size = New System.Drawing.Size(289, 121)
        Me.PaymentInstructionsLabel.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Επιλέξτε την τράπεζα που κάνατε την κατάθεση"
        '
        'PayDetailsForm
        '
        Me.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.ClientSize = New System.Drawing.Size(724, 475)
        Me.Controls.Add(Me.PaymentInstructionsLabel)
        Me.Controls.Add(Me.WhatNextLabel)
        Me.Controls.Add(Me.DeclarePayment)
        Me.Controls.Add(Me.PaymentBankPanel)
        Me.Controls.Add(Me.PayMethodsPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PayDetailsForm"
        Me.Text = "Καταχώρηση πληρωμής"
        Me.PaymentBankPanel.ResumeLayout(False)
        CType(Me.Sum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PayMethodsPanel As Panel
    Friend WithEvents PaymentBankPanel As Panel
    Friend WithEvents BanksList As ComboBox
    Friend WithEvents DeclaredDT As DateTimePicker
    Friend WithEvents Sum As NumericUpDown
    Friend WithEvents DeclarePayment As Button
    Friend WithEvents WhatNextLabel As Label
    Friend WithEvents PaymentInstructionsLabel As Label
    Friend WithEvents Label1 As Label
End Class
