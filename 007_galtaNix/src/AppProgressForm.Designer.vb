<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppProgressForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppProgressForm))
        Me.AppProgressBar = New System.Windows.Forms.ProgressBar()
        Me.AppMainProgressLabel = New System.Windows.Forms.Label()
        Me.AppCurrentProgressLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'AppProgressBar
        '
        Me.AppProgressBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.AppProgressBar.Location = New System.Drawing.Point(0, 70)
        Me.AppProgressBar.Name = "AppProgressBar"
        Me.AppProgressBar.Size = New System.Drawing.Size(800, 51)
        Me.AppProgressBar.TabIndex = 0
        '
        'AppMainProgressLabel
        '
        Me.AppMainProgressLabel.AutoSize = True
        Me.AppMainProgressLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AppMainProgressLabel.Location = New System.Drawing.Point(12, 11)
        Me.AppMainProgressLabel.Name = "AppMainProgressLabel"
        Me.AppMainProgressLabel.Size = New System.Drawing.Size(52, 19)
        Me.AppMainProgressLabel.TabIndex = 1
        Me.AppMainProgressLabel.Text = "Label1"
        '
        'AppCurrentProgressLabel
        '
        Me.AppCurrentProgressLabel.AutoSize = True
        Me.AppCurrentProgressLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AppCurrentProgressLabel.Location = New System.Drawing.Point(12, 43)
        Me.AppCurrentProgressLabel.Name = "AppCurrentProgressLabel"
        Me.AppCurrentProgressLabel.Size = New System.Drawing.Size(52, 19)
        Me.AppCurrentProgressLabel.TabIndex = 2
        Me.AppCurrentProgressLabel.Text = "Label1"
        '
        'AppProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 121)
        Me.Controls.Add(Me.AppCurrentProgressLabel)
        Me.Controls.Add(Me.AppMainProgressLabel)
        Me.Controls.Add(Me.AppProgressBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AppProgressForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AppProgressBar As ProgressBar
    Friend WithEvents AppMainProgressLabel As Label
    Friend WithEvents AppCurrentProgressLabel As Label
End Class
