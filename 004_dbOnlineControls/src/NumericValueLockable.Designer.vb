<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericValueLockable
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
        Me.CheckPanel = New System.Windows.Forms.Panel()
        Me.MainLabel = New System.Windows.Forms.Label()
        Me.MainNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.DefaultCheckBox = New System.Windows.Forms.CheckBox()
        Me.LockCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckPanel.SuspendLayout()
        CType(Me.MainNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckPanel
        '
        Me.CheckPanel.Controls.Add(Me.MainLabel)
        Me.CheckPanel.Controls.Add(Me.MainNumericUpDown)
        Me.CheckPanel.Controls.Add(Me.LockCheckBox)
        Me.CheckPanel.Location = New System.Drawing.Point(3, 23)
        Me.CheckPanel.Name = "CheckPanel"
        Me.CheckPanel.Size = New System.Drawing.Size(216, 46)
        Me.CheckPanel.TabIndex = 0
        '
        'MainLabel
        '
        Me.MainLabel.Location = New System.Drawing.Point(3, 5)
        Me.MainLabel.Name = "MainLabel"
        Me.MainLabel.Size = New System.Drawing.Size(116, 33)
        Me.MainLabel.TabIndex = 4
        Me.MainLabel.Text = "Label1"
        Me.MainLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainNumericUpDown
        '
        Me.MainNumericUpDown.Location = New System.Drawing.Point(125, 12)
        Me.MainNumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MainNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MainNumericUpDown.Name = "MainNumericUpDown"
        Me.MainNumericUpDown.Size = New System.Drawing.Size(56, 23)
        Me.MainNumericUpDown.TabIndex = 3
        Me.MainNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DefaultCheckBox
        '
        Me.DefaultCheckBox.AutoSize = True
        Me.DefaultCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.DefaultCheckBox.Name = "DefaultCheckBox"
        Me.DefaultCheckBox.Size = New System.Drawing.Size(85, 19)
        Me.DefaultCheckBox.TabIndex = 1
        Me.DefaultCheckBox.Text = "CheckBox2"
        Me.DefaultCheckBox.UseVisualStyleBackColor = True
        '
        'LockCheckBox
        '
        Me.LockCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.LockCheckBox.Checked = True
        Me.LockCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LockCheckBox.FlatAppearance.BorderSize = 0
        Me.LockCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LockCheckBox.Image = My.Resources.Resources.lock_locked
        Me.LockCheckBox.Location = New System.Drawing.Point(187, 5)
        Me.LockCheckBox.Name = "LockCheckBox"
        Me.LockCheckBox.Size = New System.Drawing.Size(26, 33)
        Me.LockCheckBox.TabIndex = 2
        Me.LockCheckBox.UseVisualStyleBackColor = True
        '
        'NumericValueLockable
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.DefaultCheckBox)
        Me.Controls.Add(Me.CheckPanel)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "NumericValueLockable"
        Me.Size = New System.Drawing.Size(223, 84)
        Me.CheckPanel.ResumeLayout(False)
        CType(Me.MainNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckPanel As System.Windows.Forms.Panel
    Friend WithEvents DefaultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MainNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MainLabel As System.Windows.Forms.Label

End Class
