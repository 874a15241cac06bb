<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreditOrderForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreditOrderForm))
        Me.MessageBrowser = New System.Windows.Forms.WebBrowser()
        Me.CreditSum = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OrderPlacement = New System.Windows.Forms.Button()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        CType(Me.CreditSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MessageBrowser
        '
        Me.MessageBrowser.Location = New System.Drawing.Point(3, 9)
        Me.MessageBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MessageBrowser.Name = "MessageBrowser"
        Me.MessageBrowser.ScrollBarsEnabled = False
        Me.MessageBrowser.Size = New System.Drawing.Size(190, 460)
        Me.MessageBrowser.TabIndex = 1
        '
        'CreditSum
        '
        Me.CreditSum.DecimalPlaces = 2
        Me.CreditSum.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CreditSum.Location = New System.Drawing.Point(214, 35)
        Me.CreditSum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.CreditSum.Name = "CreditSum"
        Me.CreditSum.Size = New System.Drawing.Size(143, 27)
        Me.CreditSum.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(210, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Ποσό"
        '
        'OrderPlacement
        '
        Me.OrderPlacement.Enabled = False
        Me.OrderPlacement.Location = New System.Drawing.Point(214, 181)
        Me.OrderPlacement.Name = "OrderPlacement"
        Me.OrderPlacement.Size = New System.Drawing.Size(143, 48)
        Me.OrderPlacement.TabIndex = 4
        Me.OrderPlacement.Text = "Τοποθέτηση παραγγελίας"
        Me.OrderPlacement.UseVisualStyleBackColor = True
        '
        'WhatToDoLabel
        '
        Me.WhatToDoLabel.BackColor = System.Drawing.Color.Transparent
        Me.WhatToDoLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.WhatToDoLabel.Location = New System.Drawing.Point(214, 232)
        Me.WhatToDoLabel.Name = "WhatToDoLabel"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(143, 168)
        Me.WhatToDoLabel.TabIndex = 5
        Me.WhatToDoLabel.Text = "--"
        '
        'CreditOrderForm
        '
        Me.ClientSize = New System.Drawing.Size(391, 481)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.OrderPlacement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CreditSum)
        Me.Controls.Add(Me.MessageBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CreditOrderForm"
        Me.Text = "Αγορά πιστωτικού υπολοίπου"
        CType(Me.CreditSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MessageBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents CreditSum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OrderPlacement As System.Windows.Forms.Button
    Friend WithEvents WhatToDoLabel As Label
End Class
