<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DownloadProgress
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
        Me.TimeLeft = New System.Windows.Forms.Label()
        Me.CancelDownload = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 22)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(611, 39)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 0
        '
        'TimeLeft
        '
        Me.TimeLeft.AutoSize = True
        Me.TimeLeft.Location = New System.Drawing.Point(12, 77)
        Me.TimeLeft.Name = "TimeLeft"
        Me.TimeLeft.Size = New System.Drawing.Size(39, 13)
        Me.TimeLeft.TabIndex = 1
        Me.TimeLeft.Text = "Label1"
        '
        'CancelDownload
        '
        Me.CancelDownload.Location = New System.Drawing.Point(496, 74)
        Me.CancelDownload.Name = "CancelDownload"
        Me.CancelDownload.Size = New System.Drawing.Size(128, 28)
        Me.CancelDownload.TabIndex = 2
        Me.CancelDownload.Text = "Ακύρωση λήψης"
        Me.CancelDownload.UseVisualStyleBackColor = True
        '
        'DownloadProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.CancelDownload)
        Me.Controls.Add(Me.TimeLeft)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "DownloadProgress"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Πρόοδος λήψης αρχείου"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TimeLeft As Label
    Friend WithEvents CancelDownload As Button
End Class
