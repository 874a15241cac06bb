<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomGUIServiceOrderForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomGUIServiceOrderForm))
        Me.MessageBrowser = New System.Windows.Forms.WebBrowser()
        Me.OrderPlacement = New System.Windows.Forms.Button()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        Me.DurationDaysLabel = New System.Windows.Forms.Label()
        Me.DurationDays = New System.Windows.Forms.NumericUpDown()
        Me.PriceLabel = New System.Windows.Forms.Label()
        Me.ExpireDateLabel = New System.Windows.Forms.Label()
        Me.CurrentStateLabel = New System.Windows.Forms.Label()
        CType(Me.DurationDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MessageBrowser
        '
        Me.MessageBrowser.Location = New System.Drawing.Point(3, 9)
        Me.MessageBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MessageBrowser.Name = "MessageBrowser"
        Me.MessageBrowser.ScrollBarsEnabled = False
        Me.MessageBrowser.Size = New System.Drawing.Size(190, 534)
        Me.MessageBrowser.TabIndex = 1
        '
        'OrderPlacement
        '
        Me.OrderPlacement.Enabled = False
        Me.OrderPlacement.Location = New System.Drawing.Point(214, 324)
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
        Me.WhatToDoLabel.Location = New System.Drawing.Point(214, 375)
        Me.WhatToDoLabel.Name = "WhatToDoLabel"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(143, 168)
        Me.WhatToDoLabel.TabIndex = 5
        Me.WhatToDoLabel.Text = "--"
        '
        'DurationDaysLabel
        '
        Me.DurationDaysLabel.BackColor = System.Drawing.Color.Transparent
        Me.DurationDaysLabel.Location = New System.Drawing.Point(210, 137)
        Me.DurationDaysLabel.Name = "DurationDaysLabel"
        Me.DurationDaysLabel.Size = New System.Drawing.Size(147, 23)
        Me.DurationDaysLabel.TabIndex = 7
        Me.DurationDaysLabel.Text = "Διάρκεια συνδρομής"
        '
        'DurationDays
        '
        Me.DurationDays.Enabled = False
        Me.DurationDays.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.DurationDays.Location = New System.Drawing.Point(214, 163)
        Me.DurationDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.DurationDays.Name = "DurationDays"
        Me.DurationDays.Size = New System.Drawing.Size(143, 27)
        Me.DurationDays.TabIndex = 6
        '
        'PriceLabel
        '
        Me.PriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.PriceLabel.Location = New System.Drawing.Point(213, 265)
        Me.PriceLabel.Name = "PriceLabel"
        Me.PriceLabel.Size = New System.Drawing.Size(147, 56)
        Me.PriceLabel.TabIndex = 8
        Me.PriceLabel.Text = "-"
        Me.PriceLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ExpireDateLabel
        '
        Me.ExpireDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.ExpireDateLabel.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.ExpireDateLabel.Location = New System.Drawing.Point(213, 193)
        Me.ExpireDateLabel.Name = "ExpireDateLabel"
        Me.ExpireDateLabel.Size = New System.Drawing.Size(147, 56)
        Me.ExpireDateLabel.TabIndex = 9
        Me.ExpireDateLabel.Text = "-"
        '
        'CurrentStateLabel
        '
        Me.CurrentStateLabel.BackColor = System.Drawing.Color.Transparent
        Me.CurrentStateLabel.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.CurrentStateLabel.Location = New System.Drawing.Point(210, 9)
        Me.CurrentStateLabel.Name = "CurrentStateLabel"
        Me.CurrentStateLabel.Size = New System.Drawing.Size(147, 114)
        Me.CurrentStateLabel.TabIndex = 10
        Me.CurrentStateLabel.Text = "-"
        Me.CurrentStateLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CustomGUIServiceOrderForm
        '
        Me.ClientSize = New System.Drawing.Size(370, 548)
        Me.Controls.Add(Me.CurrentStateLabel)
        Me.Controls.Add(Me.ExpireDateLabel)
        Me.Controls.Add(Me.PriceLabel)
        Me.Controls.Add(Me.DurationDaysLabel)
        Me.Controls.Add(Me.DurationDays)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.OrderPlacement)
        Me.Controls.Add(Me.MessageBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CustomGUIServiceOrderForm"
        Me.Text = "Αγορά της υπηρεσίας Προσαρμοσμένης Εμφάνισης"
        CType(Me.DurationDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MessageBrowser As WebBrowser
    Friend WithEvents OrderPlacement As Button
    Friend WithEvents WhatToDoLabel As Label
    Friend WithEvents DurationDaysLabel As Label
    Friend WithEvents DurationDays As NumericUpDown
    Friend WithEvents PriceLabel As Label
    Friend WithEvents ExpireDateLabel As Label
    Friend WithEvents CurrentStateLabel As Label
End Class
