<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlreadyInstalled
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.KeepFolder = New System.Windows.Forms.RadioButton()
        Me.NewFolder = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.InstallFolderLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'KeepFolder
        '
        Me.KeepFolder.AutoSize = True
        Me.KeepFolder.Checked = True
        Me.KeepFolder.Location = New System.Drawing.Point(38, 26)
        Me.KeepFolder.Name = "KeepFolder"
        Me.KeepFolder.TabIndex = 0
        Me.KeepFolder.TabStop = True
        Me.KeepFolder.Text = "Το προϊόν είναι ήδη εγκατεστημένο στον φάκελο που φαίνεται από κάτω. Να μείνει εκεί"
        Me.KeepFolder.UseVisualStyleBackColor = True
        '
        'NewFolder
        '
        Me.NewFolder.AutoSize = True
        Me.NewFolder.Location = New System.Drawing.Point(38, 104)
        Me.NewFolder.Name = "NewFolder"
        Me.NewFolder.TabIndex = 1
        Me.NewFolder.Text = "Θέλω να επιλέξω νέο φάκελο για την εγκατάσταση"
        Me.NewFolder.UseVisualStyleBackColor = True
        '
        'InstallFolderLabel
        '
        Me.InstallFolderLabel.AutoSize = True
        Me.InstallFolderLabel.Location = New System.Drawing.Point(35, 52)
        Me.InstallFolderLabel.Name = "InstallFolderLabel"
        Me.InstallFolderLabel.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.InstallFolderLabel)
        Me.GroupBox1.Controls.Add(Me.NewFolder)
        Me.GroupBox1.Controls.Add(Me.KeepFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(656, 148)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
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
        'AlreadyInstalled
        '
        Me.ClientSize = New System.Drawing.Size(688, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "AlreadyInstalled"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Το προϊόν είναι ήδη εγκατεστημένο"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KeepFolder As System.Windows.Forms.RadioButton
    Friend WithEvents NewFolder As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents InstallFolderLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
End Class
