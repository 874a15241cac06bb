<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncFolder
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.FilesLeft = New System.Windows.Forms.Label()
        Me.MBLeft = New System.Windows.Forms.Label()
        Me.TimeLeft = New System.Windows.Forms.Label()
        Me.AvSpeed = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(25, 53)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(595, 31)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 0
        '
        'FilesLeft
        '
        Me.FilesLeft.AutoSize = True
        Me.FilesLeft.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FilesLeft.Location = New System.Drawing.Point(22, 31)
        Me.FilesLeft.Name = "FilesLeft"
        Me.FilesLeft.Size = New System.Drawing.Size(0, 16)
        Me.FilesLeft.TabIndex = 1
        '
        'MBLeft
        '
        Me.MBLeft.AutoSize = True
        Me.MBLeft.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.MBLeft.Location = New System.Drawing.Point(410, 31)
        Me.MBLeft.Name = "MBLeft"
        Me.MBLeft.Size = New System.Drawing.Size(0, 16)
        Me.MBLeft.TabIndex = 2
        '
        'TimeLeft
        '
        Me.TimeLeft.AutoSize = True
        Me.TimeLeft.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TimeLeft.Location = New System.Drawing.Point(21, 87)
        Me.TimeLeft.Name = "TimeLeft"
        Me.TimeLeft.Size = New System.Drawing.Size(0, 19)
        Me.TimeLeft.TabIndex = 3
        '
        'AvSpeed
        '
        Me.AvSpeed.AutoSize = True
        Me.AvSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AvSpeed.Location = New System.Drawing.Point(22, 116)
        Me.AvSpeed.Name = "AvSpeed"
        Me.AvSpeed.Size = New System.Drawing.Size(0, 16)
        Me.AvSpeed.TabIndex = 4
        '
        'SyncFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.AvSpeed)
        Me.Controls.Add(Me.TimeLeft)
        Me.Controls.Add(Me.MBLeft)
        Me.Controls.Add(Me.FilesLeft)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "SyncFolder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Συγχρονισμός φακέλων"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents FilesLeft As System.Windows.Forms.Label
    Friend WithEvents MBLeft As System.Windows.Forms.Label
    Friend WithEvents TimeLeft As System.Windows.Forms.Label
    Friend WithEvents AvSpeed As System.Windows.Forms.Label

End Class
