<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pcEditRestricted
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
        Me.ProductCodeLabel = New System.Windows.Forms.Label()
        Me.AvailableProductsToChange = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SendChanges = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ProductCodeLabel
        '
        Me.ProductCodeLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProductCodeLabel.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductCodeLabel.Location = New System.Drawing.Point(12, 11)
        Me.ProductCodeLabel.Name = "ProductCodeLabel"
        Me.ProductCodeLabel.Size = New System.Drawing.Size(483, 48)
        Me.ProductCodeLabel.TabIndex = 0
        Me.ProductCodeLabel.Text = "Κωδικός Προϊόντος"
        Me.ProductCodeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AvailableProductsToChange
        '
        Me.AvailableProductsToChange.FormattingEnabled = True
        Me.AvailableProductsToChange.ItemHeight = 19
        Me.AvailableProductsToChange.Location = New System.Drawing.Point(17, 135)
        Me.AvailableProductsToChange.Name = "AvailableProductsToChange"
        Me.AvailableProductsToChange.Size = New System.Drawing.Size(478, 175)
        Me.AvailableProductsToChange.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(13, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(210, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Αλλαγή προϊόντος του κωδικού"
        '
        'SendChanges
        '
        Me.SendChanges.Location = New System.Drawing.Point(397, 410)
        Me.SendChanges.Name = "SendChanges"
        Me.SendChanges.Size = New System.Drawing.Size(98, 58)
        Me.SendChanges.TabIndex = 3
        Me.SendChanges.Text = "Εφαρμογή αλλαγών"
        Me.SendChanges.UseVisualStyleBackColor = True
        '
        'pcEditRestricted
        '
        Me.ClientSize = New System.Drawing.Size(507, 480)
        Me.Controls.Add(Me.SendChanges)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AvailableProductsToChange)
        Me.Controls.Add(Me.ProductCodeLabel)
        Me.Name = "pcEditRestricted"
        Me.Text = "Επεξεργασία κωδικού προϊόντος"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProductCodeLabel As Label
    Friend WithEvents AvailableProductsToChange As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents SendChanges As Button
End Class
