<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderSystemSetForm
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
        Me.OrderButtonsEnable = New System.Windows.Forms.CheckBox()
        Me.BeaconEnable = New System.Windows.Forms.CheckBox()
        Me.SetCreditPolicy = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CreditSum = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FPA = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NoInvoiceClient = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CreditDaysOnOrderPayment = New System.Windows.Forms.NumericUpDown()
        Me.CreditStrategyOnOrderPayment = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CreditDaysOnOrderPlacement = New System.Windows.Forms.NumericUpDown()
        Me.CreditStrategyOnOrderPlacement = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.CreditSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreditDaysOnOrderPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreditDaysOnOrderPlacement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OrderButtonsEnable
        '
        Me.OrderButtonsEnable.AutoSize = True
        Me.OrderButtonsEnable.Location = New System.Drawing.Point(12, 27)
        Me.OrderButtonsEnable.Name = "OrderButtonsEnable"
        Me.OrderButtonsEnable.Size = New System.Drawing.Size(392, 23)
        Me.OrderButtonsEnable.TabIndex = 0
        Me.OrderButtonsEnable.Text = "Ενεργοποίηση κουμπιών για παραγγελίες και ανανέωση"
        Me.OrderButtonsEnable.UseVisualStyleBackColor = True
        '
        'BeaconEnable
        '
        Me.BeaconEnable.Location = New System.Drawing.Point(12, 431)
        Me.BeaconEnable.Name = "BeaconEnable"
        Me.BeaconEnable.Size = New System.Drawing.Size(407, 64)
        Me.BeaconEnable.TabIndex = 1
        Me.BeaconEnable.Text = "Ενεργοποίηση φάρου με προσωρινή διάρκεια 30 ημερών  (αυτή τη στιγμή είναι ανενεργό" & _
    "ς)"
        Me.BeaconEnable.UseVisualStyleBackColor = True
        Me.BeaconEnable.Visible = False
        '
        'SetCreditPolicy
        '
        Me.SetCreditPolicy.AutoSize = True
        Me.SetCreditPolicy.Location = New System.Drawing.Point(12, 77)
        Me.SetCreditPolicy.Name = "SetCreditPolicy"
        Me.SetCreditPolicy.Size = New System.Drawing.Size(189, 23)
        Me.SetCreditPolicy.TabIndex = 2
        Me.SetCreditPolicy.Text = "Θέσε πιστωτική πολιτική"
        Me.SetCreditPolicy.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CreditSum)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.FPA)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.NoInvoiceClient)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.CreditDaysOnOrderPayment)
        Me.Panel1.Controls.Add(Me.CreditStrategyOnOrderPayment)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.CreditDaysOnOrderPlacement)
        Me.Panel1.Controls.Add(Me.CreditStrategyOnOrderPlacement)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 106)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(403, 294)
        Me.Panel1.TabIndex = 3
        '
        'CreditSum
        '
        Me.CreditSum.DecimalPlaces = 2
        Me.CreditSum.Location = New System.Drawing.Point(158, 257)
        Me.CreditSum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.CreditSum.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.CreditSum.Name = "CreditSum"
        Me.CreditSum.Size = New System.Drawing.Size(60, 27)
        Me.CreditSum.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 259)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 19)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Πιστωτικό υπόλοιπο"
        '
        'FPA
        '
        Me.FPA.Location = New System.Drawing.Point(324, 218)
        Me.FPA.Name = "FPA"
        Me.FPA.Size = New System.Drawing.Size(60, 27)
        Me.FPA.TabIndex = 10
        Me.FPA.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(278, 220)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "ΦΠΑ"
        '
        'NoInvoiceClient
        '
        Me.NoInvoiceClient.AutoSize = True
        Me.NoInvoiceClient.Location = New System.Drawing.Point(17, 194)
        Me.NoInvoiceClient.Name = "NoInvoiceClient"
        Me.NoInvoiceClient.Size = New System.Drawing.Size(359, 23)
        Me.NoInvoiceClient.TabIndex = 8
        Me.NoInvoiceClient.Text = "Αυτός ο πελάτης δεν ζητάει τιμολόγιο (χωρίς ΦΠΑ)"
        Me.NoInvoiceClient.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(267, 157)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 19)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Μέρες"
        '
        'CreditDaysOnOrderPayment
        '
        Me.CreditDaysOnOrderPayment.Location = New System.Drawing.Point(324, 155)
        Me.CreditDaysOnOrderPayment.Name = "CreditDaysOnOrderPayment"
        Me.CreditDaysOnOrderPayment.Size = New System.Drawing.Size(60, 27)
        Me.CreditDaysOnOrderPayment.TabIndex = 6
        '
        'CreditStrategyOnOrderPayment
        '
        Me.CreditStrategyOnOrderPayment.FormattingEnabled = True
        Me.CreditStrategyOnOrderPayment.Location = New System.Drawing.Point(16, 122)
        Me.CreditStrategyOnOrderPayment.Name = "CreditStrategyOnOrderPayment"
        Me.CreditStrategyOnOrderPayment.Size = New System.Drawing.Size(368, 27)
        Me.CreditStrategyOnOrderPayment.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 19)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Στην πληρωμή"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(267, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Μέρες"
        '
        'CreditDaysOnOrderPlacement
        '
        Me.CreditDaysOnOrderPlacement.Location = New System.Drawing.Point(324, 64)
        Me.CreditDaysOnOrderPlacement.Name = "CreditDaysOnOrderPlacement"
        Me.CreditDaysOnOrderPlacement.Size = New System.Drawing.Size(60, 27)
        Me.CreditDaysOnOrderPlacement.TabIndex = 2
        '
        'CreditStrategyOnOrderPlacement
        '
        Me.CreditStrategyOnOrderPlacement.FormattingEnabled = True
        Me.CreditStrategyOnOrderPlacement.Location = New System.Drawing.Point(16, 31)
        Me.CreditStrategyOnOrderPlacement.Name = "CreditStrategyOnOrderPlacement"
        Me.CreditStrategyOnOrderPlacement.Size = New System.Drawing.Size(368, 27)
        Me.CreditStrategyOnOrderPlacement.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Στην παραγγελία"
        '
        'ApplyButton
        '
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(326, 514)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(93, 35)
        Me.ApplyButton.TabIndex = 4
        Me.ApplyButton.Text = "Εφαρμογή"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'OrderSystemSetForm
        '
        Me.ClientSize = New System.Drawing.Size(429, 577)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SetCreditPolicy)
        Me.Controls.Add(Me.BeaconEnable)
        Me.Controls.Add(Me.OrderButtonsEnable)
        Me.Name = "OrderSystemSetForm"
        Me.Text = "Ενεργοποίηση παραγγελιοληψίας πελάτη"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.CreditSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreditDaysOnOrderPayment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreditDaysOnOrderPlacement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OrderButtonsEnable As System.Windows.Forms.CheckBox
    Friend WithEvents BeaconEnable As System.Windows.Forms.CheckBox
    Friend WithEvents SetCreditPolicy As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CreditDaysOnOrderPlacement As System.Windows.Forms.NumericUpDown
    Friend WithEvents CreditStrategyOnOrderPlacement As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FPA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NoInvoiceClient As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CreditDaysOnOrderPayment As System.Windows.Forms.NumericUpDown
    Friend WithEvents CreditStrategyOnOrderPayment As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CreditSum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
