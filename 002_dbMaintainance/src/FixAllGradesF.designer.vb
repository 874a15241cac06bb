<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FixAllGrades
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
        Me.ProgressStatus = New System.Windows.Forms.ProgressBar()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.GradesFixed = New System.Windows.Forms.ListBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.OnlyCount = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ProgressStatus
        '
        Me.ProgressStatus.Location = New System.Drawing.Point(12, 78)
        Me.ProgressStatus.Name = "ProgressStatus"
        Me.ProgressStatus.Size = New System.Drawing.Size(401, 46)
        Me.ProgressStatus.TabIndex = 0
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(12, 44)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(95, 23)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.Text = "not started"
        '
        'GradesFixed
        '
        Me.GradesFixed.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GradesFixed.FormattingEnabled = True
        Me.GradesFixed.ItemHeight = 19
        Me.GradesFixed.Location = New System.Drawing.Point(454, 18)
        Me.GradesFixed.Name = "GradesFixed"
        Me.GradesFixed.Size = New System.Drawing.Size(435, 213)
        Me.GradesFixed.TabIndex = 2
        '
        'StartButton
        '
        Me.StartButton.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StartButton.Location = New System.Drawing.Point(16, 181)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(86, 35)
        Me.StartButton.TabIndex = 3
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'OnlyCount
        '
        Me.OnlyCount.AutoSize = True
        Me.OnlyCount.Checked = True
        Me.OnlyCount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnlyCount.Location = New System.Drawing.Point(128, 193)
        Me.OnlyCount.Name = "OnlyCount"
        Me.OnlyCount.Size = New System.Drawing.Size(285, 17)
        Me.OnlyCount.TabIndex = 4
        Me.OnlyCount.Text = "Μόνο μέτρημα να μην γίνουν διαγραφές εγγραφών"
        Me.OnlyCount.UseVisualStyleBackColor = True
        '
        'FixAllGrades
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(901, 250)
        Me.Controls.Add(Me.OnlyCount)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.GradesFixed)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ProgressStatus)
        Me.Name = "FixAllGrades"
        Me.Text = "FixAllGrades"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents GradesFixed As System.Windows.Forms.ListBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents OnlyCount As System.Windows.Forms.CheckBox
End Class
