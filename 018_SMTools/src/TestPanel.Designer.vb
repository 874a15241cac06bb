<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestPanel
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
        Me.CreateStudent = New System.Windows.Forms.Button
        Me.EditStudent = New System.Windows.Forms.Button
        Me.DeleteStudent = New System.Windows.Forms.Button
        Me.StudentPanel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CreateStudent
        '
        Me.CreateStudent.Location = New System.Drawing.Point(235, 50)
        Me.CreateStudent.Name = "CreateStudent"
        Me.CreateStudent.Size = New System.Drawing.Size(119, 83)
        Me.CreateStudent.TabIndex = 0
        Me.CreateStudent.Text = "Δημιουργία μαθητή"
        Me.CreateStudent.UseVisualStyleBackColor = True
        '
        'EditStudent
        '
        Me.EditStudent.Location = New System.Drawing.Point(360, 50)
        Me.EditStudent.Name = "EditStudent"
        Me.EditStudent.Size = New System.Drawing.Size(119, 83)
        Me.EditStudent.TabIndex = 1
        Me.EditStudent.Text = "Επεξεργασία μαθητή"
        Me.EditStudent.UseVisualStyleBackColor = True
        '
        'DeleteStudent
        '
        Me.DeleteStudent.Location = New System.Drawing.Point(485, 50)
        Me.DeleteStudent.Name = "DeleteStudent"
        Me.DeleteStudent.Size = New System.Drawing.Size(119, 83)
        Me.DeleteStudent.TabIndex = 2
        Me.DeleteStudent.Text = "Διαγραφή μαθητή"
        Me.DeleteStudent.UseVisualStyleBackColor = True
        '
        'StudentPanel
        '
        Me.StudentPanel.Location = New System.Drawing.Point(12, 50)
        Me.StudentPanel.Name = "StudentPanel"
        Me.StudentPanel.Size = New System.Drawing.Size(119, 83)
        Me.StudentPanel.TabIndex = 3
        Me.StudentPanel.Text = "Πάνελ Μαθητών"
        Me.StudentPanel.UseVisualStyleBackColor = True
        '
        'TestPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 236)
        Me.Controls.Add(Me.StudentPanel)
        Me.Controls.Add(Me.DeleteStudent)
        Me.Controls.Add(Me.EditStudent)
        Me.Controls.Add(Me.CreateStudent)
        Me.Name = "TestPanel"
        Me.Text = "TestPanel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CreateStudent As System.Windows.Forms.Button
    Friend WithEvents EditStudent As System.Windows.Forms.Button
    Friend WithEvents DeleteStudent As System.Windows.Forms.Button
    Friend WithEvents StudentPanel As System.Windows.Forms.Button
End Class
