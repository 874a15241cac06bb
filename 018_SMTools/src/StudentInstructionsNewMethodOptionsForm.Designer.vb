<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StudentInstructionsNewMethodOptionsForm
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StudentInstructionsOpenPDF = New System.Windows.Forms.CheckBox()
        Me.StudentInstructionDefaultSaveFolderChooseButton = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.StudentInstructionsSaveFolder = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(783, 204)
        Me.Button1.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(143, 45)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Εντάξει"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StudentInstructionsOpenPDF
        '
        Me.StudentInstructionsOpenPDF.AutoSize = True
        Me.StudentInstructionsOpenPDF.Location = New System.Drawing.Point(28, 105)
        Me.StudentInstructionsOpenPDF.Name = "StudentInstructionsOpenPDF"
        Me.StudentInstructionsOpenPDF.Size = New System.Drawing.Size(257, 27)
        Me.StudentInstructionsOpenPDF.TabIndex = 1
        Me.StudentInstructionsOpenPDF.Text = "Άνοιγμα μετά την δημιουργία"
        Me.StudentInstructionsOpenPDF.UseVisualStyleBackColor = True
        '
        'StudentInstructionDefaultSaveFolderChooseButton
        '
        Me.StudentInstructionDefaultSaveFolderChooseButton.Location = New System.Drawing.Point(840, 58)
        Me.StudentInstructionDefaultSaveFolderChooseButton.Name = "StudentInstructionDefaultSaveFolderChooseButton"
        Me.StudentInstructionDefaultSaveFolderChooseButton.Size = New System.Drawing.Size(86, 38)
        Me.StudentInstructionDefaultSaveFolderChooseButton.TabIndex = 14
        Me.StudentInstructionDefaultSaveFolderChooseButton.Text = "Επιλογή"
        Me.StudentInstructionDefaultSaveFolderChooseButton.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 37)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(345, 23)
        Me.Label23.TabIndex = 13
        Me.Label23.Text = "Φάκελος αποθήκευσης εγγράφων οδηγιών"
        '
        'StudentInstructionsSaveFolder
        '
        Me.StudentInstructionsSaveFolder.Location = New System.Drawing.Point(28, 63)
        Me.StudentInstructionsSaveFolder.Name = "StudentInstructionsSaveFolder"
        Me.StudentInstructionsSaveFolder.Size = New System.Drawing.Size(806, 30)
        Me.StudentInstructionsSaveFolder.TabIndex = 12
        '
        'StudentInstructionsNewMethodOptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 274)
        Me.ControlBox = False
        Me.Controls.Add(Me.StudentInstructionDefaultSaveFolderChooseButton)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.StudentInstructionsSaveFolder)
        Me.Controls.Add(Me.StudentInstructionsOpenPDF)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = "StudentInstructionsNewMethodOptionsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλογές για τα έγγραφα οδηγιών"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents StudentInstructionsOpenPDF As System.Windows.Forms.CheckBox
    Friend WithEvents StudentInstructionDefaultSaveFolderChooseButton As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents StudentInstructionsSaveFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
