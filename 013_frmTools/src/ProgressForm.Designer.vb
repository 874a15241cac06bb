<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
    Inherits BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
        Me.ProgressBarMain = New System.Windows.Forms.ProgressBar()
        Me.ProgressMainLabel = New System.Windows.Forms.Label()
        Me.ProgressSecLabel = New System.Windows.Forms.Label()
        Me.ProgressBarSec = New System.Windows.Forms.ProgressBar()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBarMain
        '
        Me.ProgressBarMain.Location = New System.Drawing.Point(165, 50)
        Me.ProgressBarMain.Name = "ProgressBarMain"
        Me.ProgressBarMain.Size = New System.Drawing.Size(375, 23)
        Me.ProgressBarMain.TabIndex = 0
        '
        'ProgressMainLabel
        '
        Me.ProgressMainLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProgressMainLabel.Location = New System.Drawing.Point(165, 9)
        Me.ProgressMainLabel.Name = "ProgressMainLabel"
        Me.ProgressMainLabel.Size = New System.Drawing.Size(375, 38)
        Me.ProgressMainLabel.TabIndex = 1
        Me.ProgressMainLabel.Text = "-"
        '
        'ProgressSecLabel
        '
        Me.ProgressSecLabel.AutoSize = True
        Me.ProgressSecLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProgressSecLabel.Location = New System.Drawing.Point(168, 86)
        Me.ProgressSecLabel.Name = "ProgressSecLabel"
        Me.ProgressSecLabel.Size = New System.Drawing.Size(14, 19)
        Me.ProgressSecLabel.TabIndex = 2
        Me.ProgressSecLabel.Text = "-"
        '
        'ProgressBarSec
        '
        Me.ProgressBarSec.Location = New System.Drawing.Point(165, 108)
        Me.ProgressBarSec.Name = "ProgressBarSec"
        Me.ProgressBarSec.Size = New System.Drawing.Size(375, 23)
        Me.ProgressBarSec.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.InProgress
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 136)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'ProgressForm
        '
        Me.ClientSize = New System.Drawing.Size(552, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ProgressBarSec)
        Me.Controls.Add(Me.ProgressSecLabel)
        Me.Controls.Add(Me.ProgressMainLabel)
        Me.Controls.Add(Me.ProgressBarMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProgressForm"
        Me.Text = "Progress"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBarMain As ProgressBar
    Friend WithEvents ProgressMainLabel As Label
    Friend WithEvents ProgressSecLabel As Label
    Friend WithEvents ProgressBarSec As ProgressBar
    Friend WithEvents PictureBox1 As PictureBox
End Class
