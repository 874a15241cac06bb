<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WhereToInstall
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
        Me.DefaultInstall = New System.Windows.Forms.RadioButton()
        Me.NewFolderInstall = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DefaultFolderLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DefaultInstall
        '
        Me.DefaultInstall.AutoSize = True
        Me.DefaultInstall.Location = New System.Drawing.Point(38, 26)
        Me.DefaultInstall.Name = "DefaultInstall"
        Me.DefaultInstall.Size = New System.Drawing.Size(502, 23)
        Me.DefaultInstall.TabIndex = 0
        Me.DefaultInstall.TabStop = True
        Me.DefaultInstall.Text = "Η εγκατάσταση να γίνει στον εξ' ορισμού φάκελο που φαίνεται από κάτω"
        Me.DefaultInstall.UseVisualStyleBackColor = True
        '
        'NewFolderInstall
        '
        Me.NewFolderInstall.AutoSize = True
        Me.NewFolderInstall.Location = New System.Drawing.Point(38, 104)
        Me.NewFolderInstall.Name = "NewFolderInstall"
        Me.NewFolderInstall.Size = New System.Drawing.Size(437, 23)
        Me.NewFolderInstall.TabIndex = 1
        Me.NewFolderInstall.TabStop = True
        Me.NewFolderInstall.Text = "Θέλω να επιλέξω εγώ σε ποιόν φάκελο θα γίνει η εγκατάσταση"
        Me.NewFolderInstall.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DefaultFolderLabel)
        Me.GroupBox1.Controls.Add(Me.NewFolderInstall)
        Me.GroupBox1.Controls.Add(Me.DefaultInstall)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(656, 148)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'DefaultFolderLabel
        '
        Me.DefaultFolderLabel.AutoSize = True
        Me.DefaultFolderLabel.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DefaultFolderLabel.Location = New System.Drawing.Point(35, 52)
        Me.DefaultFolderLabel.Name = "DefaultFolderLabel"
        Me.DefaultFolderLabel.Size = New System.Drawing.Size(43, 15)
        Me.DefaultFolderLabel.TabIndex = 2
        Me.DefaultFolderLabel.Text = "Label1"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(529, 207)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(138, 39)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "Εντάξει"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'WhereToInstall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(688, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "WhereToInstall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Που να γίνει η εγκατάσταση;"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DefaultInstall As System.Windows.Forms.RadioButton
    Friend WithEvents NewFolderInstall As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DefaultFolderLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
End Class
