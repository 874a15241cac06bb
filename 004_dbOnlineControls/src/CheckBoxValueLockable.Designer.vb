<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckBoxValueLockable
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
        Me.MainCheckBox = New System.Windows.Forms.CheckBox()
        Me.LockCheckBox = New System.Windows.Forms.CheckBox()
        Me.DefaultCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckPanel
        '
        Me.CheckPanel.Controls.Add(Me.MainCheckBox)
        Me.CheckPanel.Controls.Add(Me.LockCheckBox)
        Me.CheckPanel.Location = New System.Drawing.Point(3, 23)
        Me.CheckPanel.Name = "CheckPanel"
        Me.CheckPanel.Size = New System.Drawing.Size(104, 30)
        Me.CheckPanel.TabIndex = 0
        '
        'MainCheckBox
        '
        Me.MainCheckBox.AutoSize = True
        Me.MainCheckBox.Location = New System.Drawing.Point(3, 5)
        Me.MainCheckBox.Name = "MainCheckBox"
        Me.MainCheckBox.Size = New System.Drawing.Size(85, 19)
        Me.MainCheckBox.TabIndex = 3
        Me.MainCheckBox.Text = "CheckBox1"
        Me.MainCheckBox.UseVisualStyleBackColor = True
        '
        'LockCheckBox
        '
        Me.LockCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.LockCheckBox.Checked = True
        Me.LockCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LockCheckBox.FlatAppearance.BorderSize = 0
        Me.LockCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LockCheckBox.Image = My.Resources.Resources.lock_locked
        Me.LockCheckBox.Location = New System.Drawing.Point(76, 0)
        Me.LockCheckBox.Name = "LockCheckBox"
        Me.LockCheckBox.Size = New System.Drawing.Size(26, 30)
        Me.LockCheckBox.TabIndex = 2
        Me.LockCheckBox.UseVisualStyleBackColor = True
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
        'CheckBoxValueLockable
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.DefaultCheckBox)
        Me.Controls.Add(Me.CheckPanel)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "CheckBoxValueLockable"
        Me.Size = New System.Drawing.Size(110, 56)
        Me.CheckPanel.ResumeLayout(False)
        Me.CheckPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckPanel As System.Windows.Forms.Panel
    Friend WithEvents DefaultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MainCheckBox As System.Windows.Forms.CheckBox

End Class
