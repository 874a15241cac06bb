<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbSingleRec
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.RecordControlsPanel = New System.Windows.Forms.Panel()
        Me.CancelAndCloseButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.RecordControlsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'RecordControlsPanel
        '
        Me.RecordControlsPanel.AutoScroll = True
        Me.RecordControlsPanel.Controls.Add(Me.CancelAndCloseButton)
        Me.RecordControlsPanel.Controls.Add(Me.SaveButton)
        Me.RecordControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RecordControlsPanel.Location = New System.Drawing.Point(0, 0)
        Me.RecordControlsPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.RecordControlsPanel.Name = "RecordControlsPanel"
        Me.RecordControlsPanel.Size = New System.Drawing.Size(544, 463)
        Me.RecordControlsPanel.TabIndex = 0
        '
        'CancelAndCloseButton
        '
        Me.CancelAndCloseButton.Location = New System.Drawing.Point(267, 416)
        Me.CancelAndCloseButton.Name = "CancelAndCloseButton"
        Me.CancelAndCloseButton.Size = New System.Drawing.Size(113, 44)
        Me.CancelAndCloseButton.TabIndex = 4
        Me.CancelAndCloseButton.Text = "Cancel"
        Me.CancelAndCloseButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(148, 416)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(113, 44)
        Me.SaveButton.TabIndex = 3
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'dbSingleRec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RecordControlsPanel)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "dbSingleRec"
        Me.Size = New System.Drawing.Size(544, 463)
        Me.RecordControlsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RecordControlsPanel As Panel
    Protected Friend WithEvents CancelAndCloseButton As Button
    Protected Friend WithEvents SaveButton As Button
End Class
