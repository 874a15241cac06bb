<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserUsageReport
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
        Me.ReportText = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'ReportText
        '
        Me.ReportText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportText.Location = New System.Drawing.Point(0, 0)
        Me.ReportText.Name = "ReportText"
        Me.ReportText.ReadOnly = True
        Me.ReportText.Size = New System.Drawing.Size(784, 561)
        Me.ReportText.TabIndex = 0
        Me.ReportText.Text = ""
        '
        'UserUsageReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.ReportText)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!)
        Me.Name = "UserUsageReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Συγκεντρωτική έκθεση"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ReportText As System.Windows.Forms.RichTextBox
End Class
