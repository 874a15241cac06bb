<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewsItem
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.UploadDTLabel = New System.Windows.Forms.Label()
        Me.IntroTextLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TitleLabel.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(200, 17)
        Me.TitleLabel.TabIndex = 0
        '
        'UploadDTLabel
        '
        Me.UploadDTLabel.Font = New System.Drawing.Font("Cambria", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UploadDTLabel.ForeColor = System.Drawing.Color.Gray
        Me.UploadDTLabel.Location = New System.Drawing.Point(0, 17)
        Me.UploadDTLabel.Name = "UploadDTLabel"
        Me.UploadDTLabel.Size = New System.Drawing.Size(200, 14)
        Me.UploadDTLabel.TabIndex = 1
        '
        'IntroTextLabel
        '
        Me.IntroTextLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IntroTextLabel.Font = New System.Drawing.Font("Cambria", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IntroTextLabel.Location = New System.Drawing.Point(0, 31)
        Me.IntroTextLabel.Name = "IntroTextLabel"
        Me.IntroTextLabel.Size = New System.Drawing.Size(200, 14)
        Me.IntroTextLabel.TabIndex = 2
        '
        'NewsItem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Snow
        Me.Controls.Add(Me.IntroTextLabel)
        Me.Controls.Add(Me.UploadDTLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Name = "NewsItem"
        Me.Size = New System.Drawing.Size(200, 45)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TitleLabel As Label
    Friend WithEvents UploadDTLabel As Label
    Friend WithEvents IntroTextLabel As Label
End Class
