<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectProductWithEnotitaForm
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
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ProductsList = New System.Windows.Forms.ListBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelSelectionButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(12, 9)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(300, 23)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "Επιλέξτε το προϊόν του κωδικού"
        '
        'ProductsList
        '
        Me.ProductsList.FormattingEnabled = True
        Me.ProductsList.ItemHeight = 23
        Me.ProductsList.Location = New System.Drawing.Point(16, 40)
        Me.ProductsList.Name = "ProductsList"
        Me.ProductsList.Size = New System.Drawing.Size(560, 280)
        Me.ProductsList.TabIndex = 1
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(340, 332)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(115, 38)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "Εντάξει"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelSelectionButton
        '
        Me.CancelSelectionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelSelectionButton.Location = New System.Drawing.Point(461, 332)
        Me.CancelSelectionButton.Name = "CancelSelectionButton"
        Me.CancelSelectionButton.Size = New System.Drawing.Size(115, 38)
        Me.CancelSelectionButton.TabIndex = 3
        Me.CancelSelectionButton.Text = "Ακύρωση"
        Me.CancelSelectionButton.UseVisualStyleBackColor = True
        '
        'SelectProductWithEnotitaForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelSelectionButton
        Me.ClientSize = New System.Drawing.Size(592, 382)
        Me.Controls.Add(Me.CancelSelectionButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ProductsList)
        Me.Controls.Add(Me.TitleLabel)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectProductWithEnotitaForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Επιλογή προϊόντος"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ProductsList As System.Windows.Forms.ListBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelSelectionButton As System.Windows.Forms.Button
End Class
