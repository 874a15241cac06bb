<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StudentGradeBook
    Inherits System.Windows.Forms.Form

    'Form is overriding Dispose to clean up the component list.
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
        Me.EduTree = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'EduTree
        '
        Me.EduTree.Location = New System.Drawing.Point(7, 6)
        Me.EduTree.Margin = New System.Windows.Forms.Padding(5)
        Me.EduTree.Name = "EduTree"
        Me.EduTree.Size = New System.Drawing.Size(1373, 852)
        Me.EduTree.TabIndex = 0
        '
        'StudentGradeBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.blank_background_1400x900
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.EduTree)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "StudentGradeBook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "StudentGradeBook"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EduTree As System.Windows.Forms.TreeView
End Class
