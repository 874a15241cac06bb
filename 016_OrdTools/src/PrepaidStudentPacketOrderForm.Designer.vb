<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrepaidStudentPacketOrderForm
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
        Me.StudentPrepaidPacketsList = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HomePacketsPDFLink = New System.Windows.Forms.LinkLabel()
        Me.OrderPlacement = New System.Windows.Forms.Button()
        Me.PacketPriceLabel = New System.Windows.Forms.Label()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        Me.ClientCreditSumLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'StudentPrepaidPacketsList
        '
        Me.StudentPrepaidPacketsList.FormattingEnabled = True
        Me.StudentPrepaidPacketsList.ItemHeight = 19
        Me.StudentPrepaidPacketsList.Location = New System.Drawing.Point(12, 93)
        Me.StudentPrepaidPacketsList.Name = "StudentPrepaidPacketsList"
        Me.StudentPrepaidPacketsList.Size = New System.Drawing.Size(245, 232)
        Me.StudentPrepaidPacketsList.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Διαθέσιμα πακέτα"
        '
        'HomePacketsPDFLink
        '
        Me.HomePacketsPDFLink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.HomePacketsPDFLink.Location = New System.Drawing.Point(12, 341)
        Me.HomePacketsPDFLink.Name = "HomePacketsPDFLink"
        Me.HomePacketsPDFLink.Size = New System.Drawing.Size(245, 65)
        Me.HomePacketsPDFLink.TabIndex = 2
        Me.HomePacketsPDFLink.TabStop = True
        Me.HomePacketsPDFLink.Text = "Κατεβάστε το pdf με όλες τις πληροφορίες για τα Home πακέτα"
        Me.HomePacketsPDFLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OrderPlacement
        '
        Me.OrderPlacement.Enabled = False
        Me.OrderPlacement.Location = New System.Drawing.Point(267, 179)
        Me.OrderPlacement.Name = "OrderPlacement"
        Me.OrderPlacement.Size = New System.Drawing.Size(143, 48)
        Me.OrderPlacement.TabIndex = 5
        Me.OrderPlacement.Text = "Τοποθέτηση παραγγελίας"
        Me.OrderPlacement.UseVisualStyleBackColor = True
        '
        'PacketPriceLabel
        '
        Me.PacketPriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.PacketPriceLabel.Location = New System.Drawing.Point(267, 93)
        Me.PacketPriceLabel.Name = "PacketPriceLabel"
        Me.PacketPriceLabel.Size = New System.Drawing.Size(143, 63)
        Me.PacketPriceLabel.TabIndex = 6
        '
        'WhatToDoLabel
        '
        Me.WhatToDoLabel.BackColor = System.Drawing.Color.Transparent
        Me.WhatToDoLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.WhatToDoLabel.Location = New System.Drawing.Point(267, 230)
        Me.WhatToDoLabel.Name = "WhatToDoLabel"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(143, 224)
        Me.WhatToDoLabel.TabIndex = 7
        '
        'ClientCreditSumLabel
        '
        Me.ClientCreditSumLabel.BackColor = System.Drawing.Color.White
        Me.ClientCreditSumLabel.Location = New System.Drawing.Point(1, 20)
        Me.ClientCreditSumLabel.Name = "ClientCreditSumLabel"
        Me.ClientCreditSumLabel.Size = New System.Drawing.Size(421, 21)
        Me.ClientCreditSumLabel.TabIndex = 8
        Me.ClientCreditSumLabel.Text = "-"
        Me.ClientCreditSumLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrepaidStudentPacketOrderForm
        '
        Me.ClientSize = New System.Drawing.Size(422, 463)
        Me.Controls.Add(Me.ClientCreditSumLabel)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.PacketPriceLabel)
        Me.Controls.Add(Me.OrderPlacement)
        Me.Controls.Add(Me.HomePacketsPDFLink)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StudentPrepaidPacketsList)
        Me.Name = "PrepaidStudentPacketOrderForm"
        Me.Text = "Αγορά προπληρωμένου πακέτου μαθητών"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StudentPrepaidPacketsList As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents HomePacketsPDFLink As LinkLabel
    Friend WithEvents OrderPlacement As Button
    Friend WithEvents PacketPriceLabel As Label
    Friend WithEvents WhatToDoLabel As Label
    Friend WithEvents ClientCreditSumLabel As Label
End Class
