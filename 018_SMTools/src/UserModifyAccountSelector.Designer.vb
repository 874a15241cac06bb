<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserModifyAccountSelector
    Inherits frmTools.BaseResizerForm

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
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.StudentNameLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 19
        Me.ListBox1.Items.AddRange(New Object() {"Ευπαθείς, Target B2", "Ευπαθείς , Target C1/C2", "Κανονικό, Target B2", "Κανονικό, Target C1/C2"})
        Me.ListBox1.Location = New System.Drawing.Point(12, 125)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(340, 99)
        Me.ListBox1.TabIndex = 0
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(206, 265)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(146, 34)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "Κάνε την αλλαγή"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(206, 332)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(146, 34)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "Άκυρο"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'StudentNameLabel
        '
        Me.StudentNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.StudentNameLabel.Location = New System.Drawing.Point(12, 26)
        Me.StudentNameLabel.Name = "StudentNameLabel"
        Me.StudentNameLabel.Size = New System.Drawing.Size(340, 63)
        Me.StudentNameLabel.TabIndex = 3
        Me.StudentNameLabel.Text = "Μαθητής"
        '
        'UserModifyAccountSelector
        '
        Me.ClientSize = New System.Drawing.Size(364, 378)
        Me.Controls.Add(Me.StudentNameLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ListBox1)
        Me.Name = "UserModifyAccountSelector"
        Me.Text = "Επιλογή πακέτου αλλαγής"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents StudentNameLabel As System.Windows.Forms.Label
End Class
