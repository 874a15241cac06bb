<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ServerSelect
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
        Me.ServersListBox = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'ServersListBox
        '
        Me.ServersListBox.FormattingEnabled = True
        Me.ServersListBox.ItemHeight = 19
        Me.ServersListBox.Location = New System.Drawing.Point(12, 12)
        Me.ServersListBox.Name = "ServersListBox"
        Me.ServersListBox.Size = New System.Drawing.Size(512, 175)
        Me.ServersListBox.TabIndex = 0
        '
        'ServerSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 200)
        Me.ControlBox = False
        Me.Controls.Add(Me.ServersListBox)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ServerSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλογή server"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ServersListBox As System.Windows.Forms.ListBox
End Class
