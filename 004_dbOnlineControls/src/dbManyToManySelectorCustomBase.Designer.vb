<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbManyToManySelectorCustomBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dbManyToManySelectorCustomBase))
        Me.RevertAndClose = New System.Windows.Forms.Button()
        Me.SaveAndClose = New System.Windows.Forms.Button()
        Me.SaveSelection = New System.Windows.Forms.Button()
        Me.RevertChanges = New System.Windows.Forms.Button()
        Me.RecordsChecker = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'RevertAndClose
        '
        Me.RevertAndClose.FlatAppearance.BorderSize = 0
        Me.RevertAndClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RevertAndClose.Image = My.Resources.Resources.RevertAndExit
        Me.RevertAndClose.Location = New System.Drawing.Point(320, 14)
        Me.RevertAndClose.Name = "RevertAndClose"
        Me.RevertAndClose.Size = New System.Drawing.Size(40, 39)
        Me.RevertAndClose.TabIndex = 7
        Me.RevertAndClose.UseVisualStyleBackColor = True
        '
        'SaveAndClose
        '
        Me.SaveAndClose.FlatAppearance.BorderSize = 0
        Me.SaveAndClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveAndClose.Image = CType(resources.GetObject("SaveAndClose.Image"), System.Drawing.Image)
        Me.SaveAndClose.Location = New System.Drawing.Point(274, 14)
        Me.SaveAndClose.Name = "SaveAndClose"
        Me.SaveAndClose.Size = New System.Drawing.Size(40, 39)
        Me.SaveAndClose.TabIndex = 6
        Me.SaveAndClose.UseVisualStyleBackColor = True
        '
        'SaveSelection
        '
        Me.SaveSelection.FlatAppearance.BorderSize = 0
        Me.SaveSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveSelection.Image = My.Resources.Resources.save_smalldisk
        Me.SaveSelection.Location = New System.Drawing.Point(0, 14)
        Me.SaveSelection.Name = "SaveSelection"
        Me.SaveSelection.Size = New System.Drawing.Size(40, 39)
        Me.SaveSelection.TabIndex = 5
        Me.SaveSelection.UseVisualStyleBackColor = True
        '
        'RevertChanges
        '
        Me.RevertChanges.FlatAppearance.BorderSize = 0
        Me.RevertChanges.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RevertChanges.Image = My.Resources.Resources.revert_changes
        Me.RevertChanges.Location = New System.Drawing.Point(46, 17)
        Me.RevertChanges.Name = "RevertChanges"
        Me.RevertChanges.Size = New System.Drawing.Size(32, 32)
        Me.RevertChanges.TabIndex = 4
        Me.RevertChanges.UseVisualStyleBackColor = True
        '
        'RecordsChecker
        '
        Me.RecordsChecker.FormattingEnabled = True
        Me.RecordsChecker.Location = New System.Drawing.Point(3, 59)
        Me.RecordsChecker.Name = "RecordsChecker"
        Me.RecordsChecker.Size = New System.Drawing.Size(373, 354)
        Me.RecordsChecker.TabIndex = 8
        '
        'dbManyToManySelectorCustomBase
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.RecordsChecker)
        Me.Controls.Add(Me.RevertAndClose)
        Me.Controls.Add(Me.SaveAndClose)
        Me.Controls.Add(Me.SaveSelection)
        Me.Controls.Add(Me.RevertChanges)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "dbManyToManySelectorCustomBase"
        Me.Size = New System.Drawing.Size(376, 445)
        Me.ResumeLayout(False)

    End Sub

    Protected Friend WithEvents RevertAndClose As Button
    Protected Friend WithEvents SaveAndClose As Button
    Protected Friend WithEvents SaveSelection As Button
    Protected Friend WithEvents RevertChanges As Button
    Protected Friend WithEvents RecordsChecker As CheckedListBox
End Class
