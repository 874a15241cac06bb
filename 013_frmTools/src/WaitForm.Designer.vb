<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitForm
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
        Me.components = New System.ComponentModel.Container()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.myTimer = New System.Windows.Forms.Timer(Me.components)
        Me.myProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LabelText
        '
        Me.LabelText.Font = New System.Drawing.Font("Calibri", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText.ForeColor = System.Drawing.Color.Black
        Me.LabelText.Location = New System.Drawing.Point(18, 32)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(791, 125)
        Me.LabelText.TabIndex = 0
        Me.LabelText.Text = "παρακαλώ περιμένετε ..."
        Me.LabelText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'myTimer
        '
        Me.myTimer.Enabled = True
        '
        'myProgress
        '
        Me.myProgress.Location = New System.Drawing.Point(12, 140)
        Me.myProgress.Name = "myProgress"
        Me.myProgress.Size = New System.Drawing.Size(803, 44)
        Me.myProgress.TabIndex = 1
        '
        'WaitForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Moccasin
        Me.ClientSize = New System.Drawing.Size(827, 189)
        Me.Controls.Add(Me.myProgress)
        Me.Controls.Add(Me.LabelText)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "WaitForm"
        Me.Opacity = 0.8R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Αναμονή για σύνδεση με τον mySQL Server"
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents LabelText As Label
    Friend WithEvents myTimer As Timer
    Friend WithEvents myProgress As ProgressBar
End Class
