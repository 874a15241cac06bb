<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class c_CorrectionsBaseForm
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
        Me.MaxMarks_Label = New System.Windows.Forms.Label()
        Me.GiveMarks_Label = New System.Windows.Forms.Label()
        Me.MarksGiven = New System.Windows.Forms.NumericUpDown()
        Me.SubmitButton = New System.Windows.Forms.Button()
        Me.TeachersNotesText = New System.Windows.Forms.RichTextBox()
        Me.TeachersNotes_Label = New System.Windows.Forms.Label()
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MaxMarks_Label
        '
        Me.MaxMarks_Label.AutoSize = True
        Me.MaxMarks_Label.BackColor = System.Drawing.Color.Transparent
        Me.MaxMarks_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.MaxMarks_Label.Location = New System.Drawing.Point(7, 660)
        Me.MaxMarks_Label.Name = "MaxMarks_Label"
        Me.MaxMarks_Label.Size = New System.Drawing.Size(125, 27)
        Me.MaxMarks_Label.TabIndex = 0
        Me.MaxMarks_Label.Text = "Max Marks :"
        '
        'GiveMarks_Label
        '
        Me.GiveMarks_Label.AutoSize = True
        Me.GiveMarks_Label.BackColor = System.Drawing.Color.Transparent
        Me.GiveMarks_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.GiveMarks_Label.Location = New System.Drawing.Point(7, 702)
        Me.GiveMarks_Label.Name = "GiveMarks_Label"
        Me.GiveMarks_Label.Size = New System.Drawing.Size(125, 27)
        Me.GiveMarks_Label.TabIndex = 1
        Me.GiveMarks_Label.Text = "Give Marks :"
        '
        'MarksGiven
        '
        Me.MarksGiven.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.MarksGiven.Location = New System.Drawing.Point(138, 700)
        Me.MarksGiven.Name = "MarksGiven"
        Me.MarksGiven.Size = New System.Drawing.Size(79, 34)
        Me.MarksGiven.TabIndex = 2
        '
        'SubmitButton
        '
        Me.SubmitButton.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.SubmitButton.Location = New System.Drawing.Point(12, 783)
        Me.SubmitButton.Name = "SubmitButton"
        Me.SubmitButton.Size = New System.Drawing.Size(151, 67)
        Me.SubmitButton.TabIndex = 3
        Me.SubmitButton.Text = "Submit Corrections"
        Me.SubmitButton.UseVisualStyleBackColor = True
        '
        'TeachersNotesText
        '
        Me.TeachersNotesText.Location = New System.Drawing.Point(251, 564)
        Me.TeachersNotesText.Name = "TeachersNotesText"
        Me.TeachersNotesText.Size = New System.Drawing.Size(1121, 286)
        Me.TeachersNotesText.TabIndex = 4
        Me.TeachersNotesText.Text = ""
        '
        'TeachersNotes_Label
        '
        Me.TeachersNotes_Label.AutoSize = True
        Me.TeachersNotes_Label.BackColor = System.Drawing.Color.Transparent
        Me.TeachersNotes_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.TeachersNotes_Label.Location = New System.Drawing.Point(246, 531)
        Me.TeachersNotes_Label.Name = "TeachersNotes_Label"
        Me.TeachersNotes_Label.Size = New System.Drawing.Size(161, 27)
        Me.TeachersNotes_Label.TabIndex = 5
        Me.TeachersNotes_Label.Text = "Teachers Notes :"
        '
        'c_CorrectionsBaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.blank_background_1400x900
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.TeachersNotes_Label)
        Me.Controls.Add(Me.TeachersNotesText)
        Me.Controls.Add(Me.SubmitButton)
        Me.Controls.Add(Me.MarksGiven)
        Me.Controls.Add(Me.GiveMarks_Label)
        Me.Controls.Add(Me.MaxMarks_Label)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "c_CorrectionsBaseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "c_CorrectionsBaseForm"
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents MaxMarks_Label As System.Windows.Forms.Label
    Protected Friend WithEvents GiveMarks_Label As System.Windows.Forms.Label
    Protected Friend WithEvents MarksGiven As System.Windows.Forms.NumericUpDown
    Protected Friend WithEvents SubmitButton As System.Windows.Forms.Button
    Protected Friend WithEvents TeachersNotesText As System.Windows.Forms.RichTextBox
    Protected Friend WithEvents TeachersNotes_Label As System.Windows.Forms.Label
End Class
