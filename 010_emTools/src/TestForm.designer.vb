<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestForm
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
        Me.SendTestEmail = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SendTestEmail
        '
        Me.SendTestEmail.Location = New System.Drawing.Point(8, 29)
        Me.SendTestEmail.Name = "SendTestEmail"
        Me.SendTestEmail.Size = New System.Drawing.Size(91, 40)
        Me.SendTestEmail.TabIndex = 0
        Me.SendTestEmail.Text = "Δοκιμαστικό email"
        Me.SendTestEmail.UseVisualStyleBackColor = True
        '
        'TestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 212)
        Me.Controls.Add(Me.SendTestEmail)
        Me.Name = "TestForm"
        Me.Text = "TestForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SendTestEmail As System.Windows.Forms.Button
End Class
